' Designer part of frmVäljserie: creates the controls its callers and code use, in a plain layout.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVäljserie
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
        Me.ComboBoxEx1 = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.TextBoxX1 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.ButtonX1 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX2 = New DevComponents.DotNetBar.ButtonX()
        Me.SuspendLayout()
        'LabelX1
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Location = New System.Drawing.Point(12, 8)
        Me.LabelX1.Size = New System.Drawing.Size(296, 40)
        Me.LabelX1.Text = "Välj serie."
        Me.Controls.Add(Me.LabelX1)
        'ComboBoxEx1
        Me.ComboBoxEx1.Name = "ComboBoxEx1"
        Me.ComboBoxEx1.Location = New System.Drawing.Point(12, 54)
        Me.ComboBoxEx1.Size = New System.Drawing.Size(200, 20)
        Me.ComboBoxEx1.TabIndex = 0
        Me.ComboBoxEx1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Controls.Add(Me.ComboBoxEx1)
        'TextBoxX1
        Me.TextBoxX1.Name = "TextBoxX1"
        Me.TextBoxX1.Location = New System.Drawing.Point(12, 54)
        Me.TextBoxX1.Size = New System.Drawing.Size(200, 20)
        Me.TextBoxX1.TabIndex = 1
        Me.Controls.Add(Me.TextBoxX1)
        'ButtonX1
        Me.ButtonX1.Name = "ButtonX1"
        Me.ButtonX1.Location = New System.Drawing.Point(124, 100)
        Me.ButtonX1.Size = New System.Drawing.Size(88, 28)
        Me.ButtonX1.Text = "OK"
        Me.ButtonX1.TabIndex = 2
        Me.ButtonX1.UseVisualStyleBackColor = True
        Me.ButtonX1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Controls.Add(Me.ButtonX1)
        'ButtonX2
        Me.ButtonX2.Name = "ButtonX2"
        Me.ButtonX2.Location = New System.Drawing.Point(220, 100)
        Me.ButtonX2.Size = New System.Drawing.Size(88, 28)
        Me.ButtonX2.Text = "Avbryt"
        Me.ButtonX2.TabIndex = 3
        Me.ButtonX2.UseVisualStyleBackColor = True
        Me.ButtonX2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Controls.Add(Me.ButtonX2)
        Me.AcceptButton = Me.ButtonX1
        Me.CancelButton = Me.ButtonX2
        Me.ClientSize = New System.Drawing.Size(320, 140)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmVäljserie"
        Me.Text = "Välj serie"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ComboBoxEx1 As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents TextBoxX1 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents ButtonX1 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX2 As DevComponents.DotNetBar.ButtonX
End Class
