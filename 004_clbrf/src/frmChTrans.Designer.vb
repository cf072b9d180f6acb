<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChTrans
    Inherits DevComponents.DotNetBar.Office2007Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.LabelX1.Location = New System.Drawing.Point(12, 9)
        Me.LabelX1.Size = New System.Drawing.Size(150, 18)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Text = "Säljare:"
        Me.ComboBoxEx1 = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.ComboBoxEx1.Location = New System.Drawing.Point(12, 28)
        Me.ComboBoxEx1.Size = New System.Drawing.Size(261, 21)
        Me.ComboBoxEx1.Name = "ComboBoxEx1"
        Me.ComboBoxEx1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TextBoxX1 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.TextBoxX1.Location = New System.Drawing.Point(12, 28)
        Me.TextBoxX1.Size = New System.Drawing.Size(261, 21)
        Me.TextBoxX1.Name = "TextBoxX1"
        Me.TextBoxX1.ButtonCustom.Visible = True
        Me.TextBoxX1.ReadOnly = True
        Me.TextBoxX1.Visible = False
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.LabelX2.Location = New System.Drawing.Point(12, 54)
        Me.LabelX2.Size = New System.Drawing.Size(150, 18)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Text = "Köpare:"
        Me.TextBoxX2 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.TextBoxX2.Location = New System.Drawing.Point(12, 72)
        Me.TextBoxX2.Size = New System.Drawing.Size(261, 21)
        Me.TextBoxX2.Name = "TextBoxX2"
        Me.TextBoxX2.ReadOnly = True
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.LabelX3.Location = New System.Drawing.Point(12, 98)
        Me.LabelX3.Size = New System.Drawing.Size(112, 18)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Text = "Datum:"
        Me.DateTimeInput1 = New DevComponents.Editors.DateTimeAdv.DateTimeInput
        Me.DateTimeInput1.Location = New System.Drawing.Point(12, 116)
        Me.DateTimeInput1.Size = New System.Drawing.Size(112, 21)
        Me.DateTimeInput1.Name = "DateTimeInput1"
        Me.CheckBoxX1 = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.CheckBoxX1.Location = New System.Drawing.Point(140, 115)
        Me.CheckBoxX1.Size = New System.Drawing.Size(90, 23)
        Me.CheckBoxX1.Name = "CheckBoxX1"
        Me.CheckBoxX1.Text = "Arv"
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX
        Me.LabelX4.Location = New System.Drawing.Point(12, 142)
        Me.LabelX4.Size = New System.Drawing.Size(85, 18)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Text = "Andel:"
        Me.DoubleInput3 = New DevComponents.Editors.DoubleInput
        Me.DoubleInput3.Location = New System.Drawing.Point(12, 160)
        Me.DoubleInput3.Size = New System.Drawing.Size(85, 21)
        Me.DoubleInput3.Name = "DoubleInput3"
        Me.DoubleInput3.MinValue = 0
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX
        Me.LabelX5.Location = New System.Drawing.Point(110, 142)
        Me.LabelX5.Size = New System.Drawing.Size(100, 18)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Text = "Belopp:"
        Me.DoubleInput2 = New DevComponents.Editors.DoubleInput
        Me.DoubleInput2.Location = New System.Drawing.Point(110, 160)
        Me.DoubleInput2.Size = New System.Drawing.Size(100, 21)
        Me.DoubleInput2.Name = "DoubleInput2"
        Me.DoubleInput2.MinValue = 0
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX
        Me.LabelX6.Location = New System.Drawing.Point(223, 142)
        Me.LabelX6.Size = New System.Drawing.Size(100, 18)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Text = "Upplåtelseavgift:"
        Me.DoubleInput1 = New DevComponents.Editors.DoubleInput
        Me.DoubleInput1.Location = New System.Drawing.Point(223, 160)
        Me.DoubleInput1.Size = New System.Drawing.Size(100, 21)
        Me.DoubleInput1.Name = "DoubleInput1"
        Me.DoubleInput1.MinValue = 0
        Me.ButtonX1 = New DevComponents.DotNetBar.ButtonX
        Me.ButtonX1.Location = New System.Drawing.Point(84, 200)
        Me.ButtonX1.Size = New System.Drawing.Size(90, 36)
        Me.ButtonX1.Name = "ButtonX1"
        Me.ButtonX1.Text = "Spara"
        Me.ButtonX1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonX1.Enabled = False
        Me.ButtonX2 = New DevComponents.DotNetBar.ButtonX
        Me.ButtonX2.Location = New System.Drawing.Point(192, 200)
        Me.ButtonX2.Size = New System.Drawing.Size(90, 36)
        Me.ButtonX2.Name = "ButtonX2"
        Me.ButtonX2.Text = "Avbryt"
        Me.ButtonX2.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Me.Controls.Add(Me.LabelX1)
        Me.Controls.Add(Me.ComboBoxEx1)
        Me.Controls.Add(Me.TextBoxX1)
        Me.Controls.Add(Me.LabelX2)
        Me.Controls.Add(Me.TextBoxX2)
        Me.Controls.Add(Me.LabelX3)
        Me.Controls.Add(Me.DateTimeInput1)
        Me.Controls.Add(Me.CheckBoxX1)
        Me.Controls.Add(Me.LabelX4)
        Me.Controls.Add(Me.DoubleInput3)
        Me.Controls.Add(Me.LabelX5)
        Me.Controls.Add(Me.DoubleInput2)
        Me.Controls.Add(Me.LabelX6)
        Me.Controls.Add(Me.DoubleInput1)
        Me.Controls.Add(Me.ButtonX1)
        Me.Controls.Add(Me.ButtonX2)
        Me.ClientSize = New System.Drawing.Size(365, 250)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChTrans"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Ändra transaktion"
    End Sub
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ComboBoxEx1 As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents TextBoxX1 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBoxX2 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents DateTimeInput1 As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents CheckBoxX1 As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents DoubleInput3 As DevComponents.Editors.DoubleInput
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents DoubleInput2 As DevComponents.Editors.DoubleInput
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents DoubleInput1 As DevComponents.Editors.DoubleInput
    Friend WithEvents ButtonX1 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX2 As DevComponents.DotNetBar.ButtonX
End Class
