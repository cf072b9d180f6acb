' Plain designer part of this dialog (its original designer file is not in the repo): the
' controls its callers and its code use, placed one under the other.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBesiktning
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.MaxBox1 = New MaxTextBox.MaxBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.MaxBox2 = New MaxTextBox.MaxBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.MaxBox3 = New MaxTextBox.MaxBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBox7 = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ComboBox8 = New System.Windows.Forms.ComboBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Size = New System.Drawing.Size(480, 24)
        Me.Label1.Text = "Datum:"
        Me.Label1.Name = "Label1"
        Me.Controls.Add(Me.Label1)
        Me.DateTimePicker1.Location = New System.Drawing.Point(12, 42)
        Me.DateTimePicker1.Size = New System.Drawing.Size(480, 24)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Label2.Location = New System.Drawing.Point(12, 72)
        Me.Label2.Size = New System.Drawing.Size(480, 24)
        Me.Label2.Text = "Avflyttande hyresgäst:"
        Me.Label2.Name = "Label2"
        Me.Controls.Add(Me.Label2)
        Me.MaxBox1.Location = New System.Drawing.Point(12, 102)
        Me.MaxBox1.Size = New System.Drawing.Size(480, 22)
        Me.MaxBox1.Name = "MaxBox1"
        Me.Controls.Add(Me.MaxBox1)
        Me.CheckBox1.Location = New System.Drawing.Point(12, 130)
        Me.CheckBox1.Size = New System.Drawing.Size(480, 24)
        Me.CheckBox1.Text = "Närvarande"
        Me.CheckBox1.Name = "CheckBox1"
        Me.Controls.Add(Me.CheckBox1)
        Me.Label3.Location = New System.Drawing.Point(12, 160)
        Me.Label3.Size = New System.Drawing.Size(480, 24)
        Me.Label3.Text = "Inflyttande hyresgäst:"
        Me.Label3.Name = "Label3"
        Me.Controls.Add(Me.Label3)
        Me.MaxBox2.Location = New System.Drawing.Point(12, 190)
        Me.MaxBox2.Size = New System.Drawing.Size(480, 22)
        Me.MaxBox2.Name = "MaxBox2"
        Me.Controls.Add(Me.MaxBox2)
        Me.CheckBox2.Location = New System.Drawing.Point(12, 218)
        Me.CheckBox2.Size = New System.Drawing.Size(480, 24)
        Me.CheckBox2.Text = "Närvarande"
        Me.CheckBox2.Name = "CheckBox2"
        Me.Controls.Add(Me.CheckBox2)
        Me.CheckBox3.Location = New System.Drawing.Point(12, 248)
        Me.CheckBox3.Size = New System.Drawing.Size(480, 24)
        Me.CheckBox3.Text = "Möblerat"
        Me.CheckBox3.Name = "CheckBox3"
        Me.Controls.Add(Me.CheckBox3)
        Me.CheckBox4.Location = New System.Drawing.Point(12, 278)
        Me.CheckBox4.Size = New System.Drawing.Size(480, 24)
        Me.CheckBox4.Text = "Städat"
        Me.CheckBox4.Name = "CheckBox4"
        Me.Controls.Add(Me.CheckBox4)
        Me.Label4.Location = New System.Drawing.Point(12, 308)
        Me.Label4.Size = New System.Drawing.Size(480, 24)
        Me.Label4.Text = "Antal nycklar:"
        Me.Label4.Name = "Label4"
        Me.Controls.Add(Me.Label4)
        Me.MaxBox3.Location = New System.Drawing.Point(12, 338)
        Me.MaxBox3.Size = New System.Drawing.Size(480, 22)
        Me.MaxBox3.Name = "MaxBox3"
        Me.Controls.Add(Me.MaxBox3)
        Me.CheckBox7.Location = New System.Drawing.Point(12, 366)
        Me.CheckBox7.Size = New System.Drawing.Size(480, 24)
        Me.CheckBox7.Text = "Nycklar återlämnade"
        Me.CheckBox7.Name = "CheckBox7"
        Me.Controls.Add(Me.CheckBox7)
        Me.Label5.Location = New System.Drawing.Point(12, 396)
        Me.Label5.Size = New System.Drawing.Size(480, 24)
        Me.Label5.Text = "Ansvarig:"
        Me.Label5.Name = "Label5"
        Me.Controls.Add(Me.Label5)
        Me.ComboBox7.Location = New System.Drawing.Point(12, 426)
        Me.ComboBox7.Size = New System.Drawing.Size(480, 24)
        Me.ComboBox7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox7.Name = "ComboBox7"
        Me.Controls.Add(Me.ComboBox7)
        Me.Label6.Location = New System.Drawing.Point(12, 456)
        Me.Label6.Size = New System.Drawing.Size(480, 24)
        Me.Label6.Text = "Rum, rumsdelar och utrustning (dubbelklicka för utlåtande):"
        Me.Label6.Name = "Label6"
        Me.Controls.Add(Me.Label6)
        Me.ListView1.Location = New System.Drawing.Point(12, 486)
        Me.ListView1.Size = New System.Drawing.Size(480, 160)
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.FullRowSelect = True
        Me.ListView1.Name = "ListView1"
        Me.Controls.Add(Me.ListView1)
        Me.ComboBox8.Location = New System.Drawing.Point(12, 652)
        Me.ComboBox8.Size = New System.Drawing.Size(480, 24)
        Me.ComboBox8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox8.Name = "ComboBox8"
        Me.Controls.Add(Me.ComboBox8)
        Me.Button2.Location = New System.Drawing.Point(12, 682)
        Me.Button2.Size = New System.Drawing.Size(160, 26)
        Me.Button2.Text = "Lägg till rum..."
        Me.Button2.Name = "Button2"
        Me.Controls.Add(Me.Button2)
        Me.CheckBox5.Location = New System.Drawing.Point(12, 714)
        Me.CheckBox5.Size = New System.Drawing.Size(480, 24)
        Me.CheckBox5.Text = "Utförd"
        Me.CheckBox5.Name = "CheckBox5"
        Me.Controls.Add(Me.CheckBox5)
        Me.DateTimePicker2.Location = New System.Drawing.Point(12, 744)
        Me.DateTimePicker2.Size = New System.Drawing.Size(480, 24)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.Controls.Add(Me.DateTimePicker2)
        Me.CheckBox6.Location = New System.Drawing.Point(12, 774)
        Me.CheckBox6.Size = New System.Drawing.Size(480, 24)
        Me.CheckBox6.Text = "Publicera i mobil"
        Me.CheckBox6.Name = "CheckBox6"
        Me.Controls.Add(Me.CheckBox6)
        Me.Button10.Location = New System.Drawing.Point(12, 804)
        Me.Button10.Size = New System.Drawing.Size(160, 26)
        Me.Button10.Text = "Skriv ut"
        Me.Button10.Name = "Button10"
        Me.Controls.Add(Me.Button10)
        Me.Button1.Location = New System.Drawing.Point(12, 836)
        Me.Button1.Size = New System.Drawing.Size(160, 26)
        Me.Button1.Text = "OK"
        Me.Button1.Name = "Button1"
        Me.Controls.Add(Me.Button1)
        Me.Button3.Location = New System.Drawing.Point(12, 868)
        Me.Button3.Size = New System.Drawing.Size(160, 26)
        Me.Button3.Text = "Avbryt"
        Me.Button3.Name = "Button3"
        Me.Controls.Add(Me.Button3)
        Me.Button3.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.Button3
        Me.ClientSize = New System.Drawing.Size(520, 950)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBesiktning"
        Me.Text = "Besiktning"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MaxBox1 As MaxTextBox.MaxBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MaxBox2 As MaxTextBox.MaxBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MaxBox3 As MaxTextBox.MaxBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ComboBox8 As System.Windows.Forms.ComboBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
End Class
