' Plain designer part of this dialog (its original designer file is not in the repo): the
' controls its callers and its code use, placed one under the other.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddBesiktning
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.SuperTabControl1 = New System.Windows.Forms.TabControl()
        Me.SuperTabItem1 = New System.Windows.Forms.TabPage()
        Me.SuperTabItem2 = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DateTimeInput1 = New DevComponents.Editors.DateTimeAdv.DateTimeInput()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBoxX1 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.CheckBoxX1 = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBoxX2 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.CheckBoxX2 = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.CheckBoxX3 = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.CheckBoxX4 = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboBoxEx1 = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.CheckBoxX5 = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.DateTimeInput2 = New DevComponents.Editors.DateTimeAdv.DateTimeInput()
        Me.AdvTree1 = New DevComponents.AdvTree.AdvTree()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.SuperTabControl1.Location = New System.Drawing.Point(12, 12)
        Me.SuperTabControl1.Size = New System.Drawing.Size(480, 420)
        Me.SuperTabControl1.Name = "SuperTabControl1"
        Me.Controls.Add(Me.SuperTabControl1)
        Me.SuperTabItem1.Text = "Besiktning"
        Me.SuperTabItem1.Name = "SuperTabItem1"
        Me.SuperTabControl1.Controls.Add(Me.SuperTabItem1)
        Me.SuperTabItem2.Text = "Rum"
        Me.SuperTabItem2.Name = "SuperTabItem2"
        Me.SuperTabControl1.Controls.Add(Me.SuperTabItem2)
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Size = New System.Drawing.Size(480, 24)
        Me.Label1.Text = "Datum:"
        Me.Label1.Name = "Label1"
        Me.SuperTabItem1.Controls.Add(Me.Label1)
        Me.DateTimeInput1.Location = New System.Drawing.Point(12, 42)
        Me.DateTimeInput1.Size = New System.Drawing.Size(480, 24)
        Me.DateTimeInput1.Name = "DateTimeInput1"
        Me.SuperTabItem1.Controls.Add(Me.DateTimeInput1)
        Me.Label2.Location = New System.Drawing.Point(12, 72)
        Me.Label2.Size = New System.Drawing.Size(480, 24)
        Me.Label2.Text = "Avflyttande:"
        Me.Label2.Name = "Label2"
        Me.SuperTabItem1.Controls.Add(Me.Label2)
        Me.TextBoxX1.Location = New System.Drawing.Point(12, 102)
        Me.TextBoxX1.Size = New System.Drawing.Size(480, 24)
        Me.TextBoxX1.Name = "TextBoxX1"
        Me.SuperTabItem1.Controls.Add(Me.TextBoxX1)
        Me.CheckBoxX1.Location = New System.Drawing.Point(12, 132)
        Me.CheckBoxX1.Size = New System.Drawing.Size(480, 24)
        Me.CheckBoxX1.Text = "Närvarande"
        Me.CheckBoxX1.Name = "CheckBoxX1"
        Me.SuperTabItem1.Controls.Add(Me.CheckBoxX1)
        Me.Label3.Location = New System.Drawing.Point(12, 162)
        Me.Label3.Size = New System.Drawing.Size(480, 24)
        Me.Label3.Text = "Inflyttande:"
        Me.Label3.Name = "Label3"
        Me.SuperTabItem1.Controls.Add(Me.Label3)
        Me.TextBoxX2.Location = New System.Drawing.Point(12, 192)
        Me.TextBoxX2.Size = New System.Drawing.Size(480, 24)
        Me.TextBoxX2.Name = "TextBoxX2"
        Me.SuperTabItem1.Controls.Add(Me.TextBoxX2)
        Me.CheckBoxX2.Location = New System.Drawing.Point(12, 222)
        Me.CheckBoxX2.Size = New System.Drawing.Size(480, 24)
        Me.CheckBoxX2.Text = "Närvarande"
        Me.CheckBoxX2.Name = "CheckBoxX2"
        Me.SuperTabItem1.Controls.Add(Me.CheckBoxX2)
        Me.CheckBoxX3.Location = New System.Drawing.Point(12, 252)
        Me.CheckBoxX3.Size = New System.Drawing.Size(480, 24)
        Me.CheckBoxX3.Text = "Städat"
        Me.CheckBoxX3.Name = "CheckBoxX3"
        Me.SuperTabItem1.Controls.Add(Me.CheckBoxX3)
        Me.CheckBoxX4.Location = New System.Drawing.Point(12, 282)
        Me.CheckBoxX4.Size = New System.Drawing.Size(480, 24)
        Me.CheckBoxX4.Text = "Möblerat"
        Me.CheckBoxX4.Name = "CheckBoxX4"
        Me.SuperTabItem1.Controls.Add(Me.CheckBoxX4)
        Me.Label4.Location = New System.Drawing.Point(12, 312)
        Me.Label4.Size = New System.Drawing.Size(480, 24)
        Me.Label4.Text = "Ansvarig:"
        Me.Label4.Name = "Label4"
        Me.SuperTabItem1.Controls.Add(Me.Label4)
        Me.ComboBoxEx1.Location = New System.Drawing.Point(12, 342)
        Me.ComboBoxEx1.Size = New System.Drawing.Size(480, 24)
        Me.ComboBoxEx1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx1.Name = "ComboBoxEx1"
        Me.SuperTabItem1.Controls.Add(Me.ComboBoxEx1)
        Me.CheckBoxX5.Location = New System.Drawing.Point(12, 372)
        Me.CheckBoxX5.Size = New System.Drawing.Size(480, 24)
        Me.CheckBoxX5.Text = "Utförd"
        Me.CheckBoxX5.Name = "CheckBoxX5"
        Me.SuperTabItem1.Controls.Add(Me.CheckBoxX5)
        Me.DateTimeInput2.Location = New System.Drawing.Point(12, 402)
        Me.DateTimeInput2.Size = New System.Drawing.Size(480, 24)
        Me.DateTimeInput2.Name = "DateTimeInput2"
        Me.SuperTabItem1.Controls.Add(Me.DateTimeInput2)
        Me.AdvTree1.Location = New System.Drawing.Point(12, 12)
        Me.AdvTree1.Size = New System.Drawing.Size(480, 330)
        Me.AdvTree1.Name = "AdvTree1"
        Me.SuperTabItem2.Controls.Add(Me.AdvTree1)
        Me.Button1.Location = New System.Drawing.Point(12, 440)
        Me.Button1.Size = New System.Drawing.Size(160, 26)
        Me.Button1.Text = "OK"
        Me.Button1.Name = "Button1"
        Me.Controls.Add(Me.Button1)
        Me.Button2.Location = New System.Drawing.Point(12, 472)
        Me.Button2.Size = New System.Drawing.Size(160, 26)
        Me.Button2.Text = "Avbryt"
        Me.Button2.Name = "Button2"
        Me.Controls.Add(Me.Button2)
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(520, 554)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddBesiktning"
        Me.Text = "Besiktning"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents SuperTabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents SuperTabItem1 As System.Windows.Forms.TabPage
    Friend WithEvents SuperTabItem2 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DateTimeInput1 As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextBoxX1 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents CheckBoxX1 As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBoxX2 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents CheckBoxX2 As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents CheckBoxX3 As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents CheckBoxX4 As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxEx1 As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents CheckBoxX5 As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents DateTimeInput2 As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents AdvTree1 As DevComponents.AdvTree.AdvTree
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
