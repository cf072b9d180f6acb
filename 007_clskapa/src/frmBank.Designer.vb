' Designer part of frmBank: creates the controls its callers and code use, in a plain layout.
' TextEdit1-3 are read and set only through Text, so they are plain text boxes.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBank
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextEdit1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextEdit2 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextEdit3 = New System.Windows.Forms.TextBox()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton2 = New DevExpress.XtraEditors.SimpleButton()
        Me.SuspendLayout()
        'Label1
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.AutoSize = True
        Me.Label1.Text = "Namn:"
        Me.Controls.Add(Me.Label1)
        'TextEdit1
        Me.TextEdit1.Name = "TextEdit1"
        Me.TextEdit1.Location = New System.Drawing.Point(100, 12)
        Me.TextEdit1.Size = New System.Drawing.Size(208, 20)
        Me.TextEdit1.TabIndex = 0
        Me.Controls.Add(Me.TextEdit1)
        'Label2
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.AutoSize = True
        Me.Label2.Text = "Kod:"
        Me.Controls.Add(Me.Label2)
        'TextEdit2
        Me.TextEdit2.Name = "TextEdit2"
        Me.TextEdit2.Location = New System.Drawing.Point(100, 40)
        Me.TextEdit2.Size = New System.Drawing.Size(120, 20)
        Me.TextEdit2.TabIndex = 1
        Me.Controls.Add(Me.TextEdit2)
        'Label3
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(12, 71)
        Me.Label3.AutoSize = True
        Me.Label3.Text = "Identitet:"
        Me.Controls.Add(Me.Label3)
        'TextEdit3
        Me.TextEdit3.Name = "TextEdit3"
        Me.TextEdit3.Location = New System.Drawing.Point(100, 68)
        Me.TextEdit3.Size = New System.Drawing.Size(208, 20)
        Me.TextEdit3.TabIndex = 2
        Me.Controls.Add(Me.TextEdit3)
        'SimpleButton1
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.Location = New System.Drawing.Point(124, 100)
        Me.SimpleButton1.Size = New System.Drawing.Size(88, 28)
        Me.SimpleButton1.Text = "OK"
        Me.SimpleButton1.TabIndex = 3
        Me.SimpleButton1.UseVisualStyleBackColor = True
        Me.SimpleButton1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Controls.Add(Me.SimpleButton1)
        'SimpleButton2
        Me.SimpleButton2.Name = "SimpleButton2"
        Me.SimpleButton2.Location = New System.Drawing.Point(220, 100)
        Me.SimpleButton2.Size = New System.Drawing.Size(88, 28)
        Me.SimpleButton2.Text = "Avbryt"
        Me.SimpleButton2.TabIndex = 4
        Me.SimpleButton2.UseVisualStyleBackColor = True
        Me.SimpleButton2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Controls.Add(Me.SimpleButton2)
        Me.AcceptButton = Me.SimpleButton1
        Me.CancelButton = Me.SimpleButton2
        Me.ClientSize = New System.Drawing.Size(320, 140)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmBank"
        Me.Text = "Bank för e-faktura"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextEdit1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextEdit2 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextEdit3 As System.Windows.Forms.TextBox
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton2 As DevExpress.XtraEditors.SimpleButton
End Class
