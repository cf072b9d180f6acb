' Designer part of frmAddEpostMott: creates the controls its callers and code use, in a plain layout.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddEpostMott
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
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.TextBoxX1 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.TextBoxX2 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.ButtonX1 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX2 = New DevComponents.DotNetBar.ButtonX()
        Me.SuspendLayout()
        'LabelX1
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Location = New System.Drawing.Point(12, 15)
        Me.LabelX1.AutoSize = True
        Me.LabelX1.Text = "Namn:"
        Me.Controls.Add(Me.LabelX1)
        'TextBoxX1
        Me.TextBoxX1.Name = "TextBoxX1"
        Me.TextBoxX1.Location = New System.Drawing.Point(100, 12)
        Me.TextBoxX1.Size = New System.Drawing.Size(208, 20)
        Me.TextBoxX1.TabIndex = 0
        Me.Controls.Add(Me.TextBoxX1)
        'LabelX2
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Location = New System.Drawing.Point(12, 43)
        Me.LabelX2.AutoSize = True
        Me.LabelX2.Text = "E-post:"
        Me.Controls.Add(Me.LabelX2)
        'TextBoxX2
        Me.TextBoxX2.Name = "TextBoxX2"
        Me.TextBoxX2.Location = New System.Drawing.Point(100, 40)
        Me.TextBoxX2.Size = New System.Drawing.Size(208, 20)
        Me.TextBoxX2.TabIndex = 1
        Me.Controls.Add(Me.TextBoxX2)
        'ButtonX1
        Me.ButtonX1.Name = "ButtonX1"
        Me.ButtonX1.Location = New System.Drawing.Point(124, 72)
        Me.ButtonX1.Size = New System.Drawing.Size(88, 28)
        Me.ButtonX1.Text = "OK"
        Me.ButtonX1.TabIndex = 2
        Me.ButtonX1.UseVisualStyleBackColor = True
        Me.ButtonX1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Controls.Add(Me.ButtonX1)
        'ButtonX2
        Me.ButtonX2.Name = "ButtonX2"
        Me.ButtonX2.Location = New System.Drawing.Point(220, 72)
        Me.ButtonX2.Size = New System.Drawing.Size(88, 28)
        Me.ButtonX2.Text = "Avbryt"
        Me.ButtonX2.TabIndex = 3
        Me.ButtonX2.UseVisualStyleBackColor = True
        Me.ButtonX2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Controls.Add(Me.ButtonX2)
        Me.AcceptButton = Me.ButtonX1
        Me.CancelButton = Me.ButtonX2
        Me.ClientSize = New System.Drawing.Size(320, 110)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmAddEpostMott"
        Me.Text = "Lägg till e-postmottagare"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBoxX1 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBoxX2 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents ButtonX1 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX2 As DevComponents.DotNetBar.ButtonX
End Class
