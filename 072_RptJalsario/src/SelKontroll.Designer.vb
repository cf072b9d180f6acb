<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class SelKontroll
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker

    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.Label1.Location = New System.Drawing.Point(15, 20) : Me.Label1.Size = New System.Drawing.Size(210, 18)
        Me.Label1.Text = "Fastighetsägare:"
        Me.ComboBox1.Location = New System.Drawing.Point(15, 40) : Me.ComboBox1.Size = New System.Drawing.Size(210, 22)
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Name = "ComboBox1"
        Me.Label2.Location = New System.Drawing.Point(15, 70) : Me.Label2.Size = New System.Drawing.Size(210, 18)
        Me.Label2.Text = "Datum:"
        Me.DateTimePicker1.Location = New System.Drawing.Point(15, 90) : Me.DateTimePicker1.Size = New System.Drawing.Size(210, 22)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.ComboBox1, Me.Label2, Me.DateTimePicker1})
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0) : Me.GroupBox1.Size = New System.Drawing.Size(240, 125)
        Me.GroupBox1.Text = "Urval"
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "SelKontroll"
        Me.Size = New System.Drawing.Size(240, 125)
    End Sub
End Class
