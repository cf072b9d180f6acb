<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPantbrev
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Size = New System.Drawing.Size(100, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Långivare:"
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.ComboBox1.Location = New System.Drawing.Point(120, 12)
        Me.ComboBox1.Size = New System.Drawing.Size(228, 21)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label3.Location = New System.Drawing.Point(12, 41)
        Me.Label3.Size = New System.Drawing.Size(100, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Nummer:"
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.TextBox1.Location = New System.Drawing.Point(120, 38)
        Me.TextBox1.Size = New System.Drawing.Size(228, 20)
        Me.TextBox1.Name = "TextBox1"
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label4.Location = New System.Drawing.Point(12, 67)
        Me.Label4.Size = New System.Drawing.Size(100, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Fr.o.m.:"
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.DateTimePicker1.Location = New System.Drawing.Point(120, 64)
        Me.DateTimePicker1.Size = New System.Drawing.Size(110, 20)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label5.Location = New System.Drawing.Point(12, 93)
        Me.Label5.Size = New System.Drawing.Size(100, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "T.o.m.:"
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker
        Me.DateTimePicker2.Location = New System.Drawing.Point(120, 90)
        Me.DateTimePicker2.Size = New System.Drawing.Size(110, 20)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.CheckBox1.Location = New System.Drawing.Point(240, 90)
        Me.CheckBox1.Size = New System.Drawing.Size(108, 20)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Text = "Tillsvidare"
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.CheckBox2.Location = New System.Drawing.Point(12, 125)
        Me.CheckBox2.Size = New System.Drawing.Size(336, 20)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Text = "Lägg pantsättningsavgift på avin"
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label6.Location = New System.Drawing.Point(12, 155)
        Me.Label6.Size = New System.Drawing.Size(100, 18)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "Kod:"
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.ComboBox2.Location = New System.Drawing.Point(120, 152)
        Me.ComboBox2.Size = New System.Drawing.Size(228, 21)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label7.Location = New System.Drawing.Point(12, 181)
        Me.Label7.Size = New System.Drawing.Size(100, 18)
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "Belopp:"
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox2.Location = New System.Drawing.Point(120, 178)
        Me.TextBox2.Size = New System.Drawing.Size(100, 20)
        Me.TextBox2.Name = "TextBox2"
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label8.Location = New System.Drawing.Point(12, 207)
        Me.Label8.Size = New System.Drawing.Size(100, 18)
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "Text på avin:"
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TextBox3.Location = New System.Drawing.Point(120, 204)
        Me.TextBox3.Size = New System.Drawing.Size(228, 20)
        Me.TextBox3.Name = "TextBox3"
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label9.Location = New System.Drawing.Point(12, 233)
        Me.Label9.Size = New System.Drawing.Size(100, 18)
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "Första avi:"
        Me.DateTimePicker3 = New System.Windows.Forms.DateTimePicker
        Me.DateTimePicker3.Location = New System.Drawing.Point(120, 230)
        Me.DateTimePicker3.Size = New System.Drawing.Size(110, 20)
        Me.DateTimePicker3.Name = "DateTimePicker3"
        Me.DateTimePicker3.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button1.Location = New System.Drawing.Point(192, 283)
        Me.Button1.Size = New System.Drawing.Size(75, 25)
        Me.Button1.Name = "Button1"
        Me.Button1.Text = "OK"
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button2.Location = New System.Drawing.Point(273, 283)
        Me.Button2.Size = New System.Drawing.Size(75, 25)
        Me.Button2.Name = "Button2"
        Me.Button2.Text = "Avbryt"
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel

        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.DateTimePicker2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.DateTimePicker3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(360, 320)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPantbrev"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Pantsättning"
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker3 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
