<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SelKontroll
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents ComboTree1 As DevComponents.DotNetBar.Controls.ComboTree
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents ComboTree2 As DevComponents.DotNetBar.Controls.ComboTree
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox

    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.ComboTree1 = New DevComponents.DotNetBar.Controls.ComboTree
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.ComboTree2 = New DevComponents.DotNetBar.Controls.ComboTree
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.Label2 = New System.Windows.Forms.Label
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.RadioButton1.Location = New System.Drawing.Point(15, 20)
        Me.RadioButton1.Size = New System.Drawing.Size(210, 20)
        Me.RadioButton1.Text = "Fastighetsägare"
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Checked = True
        Me.ComboTree1.Location = New System.Drawing.Point(15, 42)
        Me.ComboTree1.Size = New System.Drawing.Size(210, 22)
        Me.ComboTree1.Name = "ComboTree1"
        Me.RadioButton2.Location = New System.Drawing.Point(15, 72)
        Me.RadioButton2.Size = New System.Drawing.Size(210, 20)
        Me.RadioButton2.Text = "Fastigheter"
        Me.RadioButton2.Name = "RadioButton2"
        Me.ComboTree2.Location = New System.Drawing.Point(15, 94)
        Me.ComboTree2.Size = New System.Drawing.Size(210, 22)
        Me.ComboTree2.Name = "ComboTree2"
        Me.ComboTree2.Enabled = False
        Me.RadioButton3.Location = New System.Drawing.Point(15, 124)
        Me.RadioButton3.Size = New System.Drawing.Size(210, 20)
        Me.RadioButton3.Text = "Hyresgäst"
        Me.RadioButton3.Name = "RadioButton3"
        Me.ComboBox3.Location = New System.Drawing.Point(15, 146)
        Me.ComboBox3.Size = New System.Drawing.Size(210, 22)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.Enabled = False
        Me.Label1.Location = New System.Drawing.Point(15, 176)
        Me.Label1.Size = New System.Drawing.Size(210, 18)
        Me.Label1.Text = "Från datum:"
        Me.Label1.Name = "Label1"
        Me.DateTimePicker1.Location = New System.Drawing.Point(15, 196)
        Me.DateTimePicker1.Size = New System.Drawing.Size(210, 22)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.Label2.Location = New System.Drawing.Point(15, 224)
        Me.Label2.Size = New System.Drawing.Size(210, 18)
        Me.Label2.Text = "Till datum:"
        Me.Label2.Name = "Label2"
        Me.DateTimePicker2.Location = New System.Drawing.Point(15, 244)
        Me.DateTimePicker2.Size = New System.Drawing.Size(210, 22)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.CheckBox1.Location = New System.Drawing.Point(15, 272)
        Me.CheckBox1.Size = New System.Drawing.Size(210, 20)
        Me.CheckBox1.Text = "Visa reskontra"
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox2.Location = New System.Drawing.Point(15, 296)
        Me.CheckBox2.Size = New System.Drawing.Size(210, 20)
        Me.CheckBox2.Text = "Visa händelser"
        Me.CheckBox2.Name = "CheckBox2"
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Size = New System.Drawing.Size(240, 330)
        Me.GroupBox1.Text = "Urval"
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.RadioButton1, Me.ComboTree1, Me.RadioButton2, Me.ComboTree2, Me.RadioButton3, Me.ComboBox3, Me.Label1, Me.DateTimePicker1, Me.Label2, Me.DateTimePicker2, Me.CheckBox1, Me.CheckBox2})
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "SelKontroll"
        Me.Size = New System.Drawing.Size(240, 330)
    End Sub
End Class
