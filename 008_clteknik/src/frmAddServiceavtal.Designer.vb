' Plain designer part of this dialog (its original designer file is not in the repo): the
' controls its callers and its code use, placed one under the other.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddServiceavtal
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboTree1 = New DevComponents.DotNetBar.Controls.ComboTree()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBoxEx1 = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Avt_Hyra = New MaxTextBox.MaxBox()
        Me.TextBoxDropDown1 = New DevComponents.DotNetBar.Controls.TextBoxDropDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ComboBoxEx2 = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.ComboBoxEx3 = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.MaxBox1 = New MaxTextBox.MaxBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Size = New System.Drawing.Size(440, 24)
        Me.Label1.Text = "Fastigheter:"
        Me.Label1.Name = "Label1"
        Me.Controls.Add(Me.Label1)
        Me.ComboTree1.Location = New System.Drawing.Point(12, 42)
        Me.ComboTree1.Size = New System.Drawing.Size(440, 24)
        Me.ComboTree1.Name = "ComboTree1"
        Me.Controls.Add(Me.ComboTree1)
        Me.Label2.Location = New System.Drawing.Point(12, 72)
        Me.Label2.Size = New System.Drawing.Size(440, 24)
        Me.Label2.Text = "Leverantör:"
        Me.Label2.Name = "Label2"
        Me.Controls.Add(Me.Label2)
        Me.ComboBoxEx1.Location = New System.Drawing.Point(12, 102)
        Me.ComboBoxEx1.Size = New System.Drawing.Size(440, 24)
        Me.ComboBoxEx1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx1.Name = "ComboBoxEx1"
        Me.Controls.Add(Me.ComboBoxEx1)
        Me.Label3.Location = New System.Drawing.Point(12, 132)
        Me.Label3.Size = New System.Drawing.Size(440, 24)
        Me.Label3.Text = "Avtalstyp:"
        Me.Label3.Name = "Label3"
        Me.Controls.Add(Me.Label3)
        Me.TextBox1.Location = New System.Drawing.Point(12, 162)
        Me.TextBox1.Size = New System.Drawing.Size(440, 22)
        Me.TextBox1.Name = "TextBox1"
        Me.Controls.Add(Me.TextBox1)
        Me.Label4.Location = New System.Drawing.Point(12, 190)
        Me.Label4.Size = New System.Drawing.Size(440, 24)
        Me.Label4.Text = "Belopp och beloppstyp:"
        Me.Label4.Name = "Label4"
        Me.Controls.Add(Me.Label4)
        Me.Avt_Hyra.Location = New System.Drawing.Point(12, 220)
        Me.Avt_Hyra.Size = New System.Drawing.Size(440, 22)
        Me.Avt_Hyra.Name = "Avt_Hyra"
        Me.Controls.Add(Me.Avt_Hyra)
        Me.TextBoxDropDown1.Location = New System.Drawing.Point(12, 248)
        Me.TextBoxDropDown1.Size = New System.Drawing.Size(440, 24)
        Me.TextBoxDropDown1.Name = "TextBoxDropDown1"
        Me.Controls.Add(Me.TextBoxDropDown1)
        Me.Label5.Location = New System.Drawing.Point(12, 278)
        Me.Label5.Size = New System.Drawing.Size(440, 24)
        Me.Label5.Text = "Från / till:"
        Me.Label5.Name = "Label5"
        Me.Controls.Add(Me.Label5)
        Me.DateTimePicker1.Location = New System.Drawing.Point(12, 308)
        Me.DateTimePicker1.Size = New System.Drawing.Size(440, 24)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.Controls.Add(Me.DateTimePicker1)
        Me.DateTimePicker2.Location = New System.Drawing.Point(12, 338)
        Me.DateTimePicker2.Size = New System.Drawing.Size(440, 24)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.Controls.Add(Me.DateTimePicker2)
        Me.CheckBox1.Location = New System.Drawing.Point(12, 368)
        Me.CheckBox1.Size = New System.Drawing.Size(440, 24)
        Me.CheckBox1.Text = "Tillsvidare"
        Me.CheckBox1.Name = "CheckBox1"
        Me.Controls.Add(Me.CheckBox1)
        Me.Label6.Location = New System.Drawing.Point(12, 398)
        Me.Label6.Size = New System.Drawing.Size(440, 24)
        Me.Label6.Text = "Uppsägningstid / förlängning:"
        Me.Label6.Name = "Label6"
        Me.Controls.Add(Me.Label6)
        Me.ComboBoxEx2.Location = New System.Drawing.Point(12, 428)
        Me.ComboBoxEx2.Size = New System.Drawing.Size(440, 24)
        Me.ComboBoxEx2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx2.Name = "ComboBoxEx2"
        Me.Controls.Add(Me.ComboBoxEx2)
        Me.ComboBoxEx3.Location = New System.Drawing.Point(12, 458)
        Me.ComboBoxEx3.Size = New System.Drawing.Size(440, 24)
        Me.ComboBoxEx3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx3.Name = "ComboBoxEx3"
        Me.Controls.Add(Me.ComboBoxEx3)
        Me.CheckBox2.Location = New System.Drawing.Point(12, 488)
        Me.CheckBox2.Size = New System.Drawing.Size(440, 24)
        Me.CheckBox2.Text = "Säg upp avtal"
        Me.CheckBox2.Name = "CheckBox2"
        Me.Controls.Add(Me.CheckBox2)
        Me.Label7.Location = New System.Drawing.Point(12, 518)
        Me.Label7.Size = New System.Drawing.Size(440, 24)
        Me.Label7.Text = "Anteckningar:"
        Me.Label7.Name = "Label7"
        Me.Controls.Add(Me.Label7)
        Me.MaxBox1.Location = New System.Drawing.Point(12, 548)
        Me.MaxBox1.Size = New System.Drawing.Size(440, 44)
        Me.MaxBox1.Name = "MaxBox1"
        Me.Controls.Add(Me.MaxBox1)
        Me.Button4.Location = New System.Drawing.Point(12, 598)
        Me.Button4.Size = New System.Drawing.Size(160, 26)
        Me.Button4.Text = "Bilder..."
        Me.Button4.Name = "Button4"
        Me.Controls.Add(Me.Button4)
        Me.Label8.Location = New System.Drawing.Point(12, 630)
        Me.Label8.Size = New System.Drawing.Size(440, 24)
        Me.Label8.Name = "Label8"
        Me.Controls.Add(Me.Label8)
        Me.Button1.Location = New System.Drawing.Point(12, 660)
        Me.Button1.Size = New System.Drawing.Size(160, 26)
        Me.Button1.Text = "OK"
        Me.Button1.Name = "Button1"
        Me.Controls.Add(Me.Button1)
        Me.Button2.Location = New System.Drawing.Point(12, 692)
        Me.Button2.Size = New System.Drawing.Size(160, 26)
        Me.Button2.Text = "Avbryt"
        Me.Button2.Name = "Button2"
        Me.Controls.Add(Me.Button2)
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(480, 774)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddServiceavtal"
        Me.Text = "Serviceavtal"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboTree1 As DevComponents.DotNetBar.Controls.ComboTree
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxEx1 As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Avt_Hyra As MaxTextBox.MaxBox
    Friend WithEvents TextBoxDropDown1 As DevComponents.DotNetBar.Controls.TextBoxDropDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxEx2 As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ComboBoxEx3 As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents MaxBox1 As MaxTextBox.MaxBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
