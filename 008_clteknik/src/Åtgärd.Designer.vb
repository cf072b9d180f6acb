' Plain designer part of this dialog (its original designer file is not in the repo): the
' controls its callers and its code use, placed one under the other.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Åtgärd
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.MaxBox1 = New MaxTextBox.MaxBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.ComboBox6 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBox7 = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ArbKost = New MaxTextBox.MaxBox()
        Me.MatKost = New MaxTextBox.MaxBox()
        Me.ResKost = New MaxTextBox.MaxBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.hgkost = New MaxTextBox.MaxBox()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label3.Location = New System.Drawing.Point(12, 12)
        Me.Label3.Size = New System.Drawing.Size(440, 24)
        Me.Label3.Name = "Label3"
        Me.Controls.Add(Me.Label3)
        Me.ComboBox1.Location = New System.Drawing.Point(12, 42)
        Me.ComboBox1.Size = New System.Drawing.Size(440, 24)
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Name = "ComboBox1"
        Me.Controls.Add(Me.ComboBox1)
        Me.Label1.Location = New System.Drawing.Point(12, 72)
        Me.Label1.Size = New System.Drawing.Size(440, 24)
        Me.Label1.Text = "Åtgärdskod:"
        Me.Label1.Name = "Label1"
        Me.Controls.Add(Me.Label1)
        Me.ComboBox4.Location = New System.Drawing.Point(12, 102)
        Me.ComboBox4.Size = New System.Drawing.Size(440, 24)
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.Name = "ComboBox4"
        Me.Controls.Add(Me.ComboBox4)
        Me.Label2.Location = New System.Drawing.Point(12, 132)
        Me.Label2.Size = New System.Drawing.Size(440, 24)
        Me.Label2.Text = "Beskrivning:"
        Me.Label2.Name = "Label2"
        Me.Controls.Add(Me.Label2)
        Me.MaxBox1.Location = New System.Drawing.Point(12, 162)
        Me.MaxBox1.Size = New System.Drawing.Size(440, 44)
        Me.MaxBox1.Name = "MaxBox1"
        Me.Controls.Add(Me.MaxBox1)
        Me.Label9.Location = New System.Drawing.Point(12, 212)
        Me.Label9.Size = New System.Drawing.Size(440, 24)
        Me.Label9.Text = "i rum:"
        Me.Label9.Name = "Label9"
        Me.Controls.Add(Me.Label9)
        Me.ComboBox2.Location = New System.Drawing.Point(12, 242)
        Me.ComboBox2.Size = New System.Drawing.Size(440, 24)
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.Name = "ComboBox2"
        Me.Controls.Add(Me.ComboBox2)
        Me.Label4.Location = New System.Drawing.Point(12, 272)
        Me.Label4.Size = New System.Drawing.Size(440, 24)
        Me.Label4.Text = "Utrustning / rumsdel:"
        Me.Label4.Name = "Label4"
        Me.Controls.Add(Me.Label4)
        Me.ComboBox5.Location = New System.Drawing.Point(12, 302)
        Me.ComboBox5.Size = New System.Drawing.Size(440, 24)
        Me.ComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox5.Name = "ComboBox5"
        Me.Controls.Add(Me.ComboBox5)
        Me.ComboBox6.Location = New System.Drawing.Point(12, 332)
        Me.ComboBox6.Size = New System.Drawing.Size(440, 24)
        Me.ComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox6.Name = "ComboBox6"
        Me.Controls.Add(Me.ComboBox6)
        Me.Label5.Location = New System.Drawing.Point(12, 362)
        Me.Label5.Size = New System.Drawing.Size(440, 24)
        Me.Label5.Text = "Ansvarig:"
        Me.Label5.Name = "Label5"
        Me.Controls.Add(Me.Label5)
        Me.ComboBox7.Location = New System.Drawing.Point(12, 392)
        Me.ComboBox7.Size = New System.Drawing.Size(440, 24)
        Me.ComboBox7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox7.Name = "ComboBox7"
        Me.Controls.Add(Me.ComboBox7)
        Me.Label6.Location = New System.Drawing.Point(12, 422)
        Me.Label6.Size = New System.Drawing.Size(440, 24)
        Me.Label6.Text = "Datum:"
        Me.Label6.Name = "Label6"
        Me.Controls.Add(Me.Label6)
        Me.DateTimePicker1.Location = New System.Drawing.Point(12, 452)
        Me.DateTimePicker1.Size = New System.Drawing.Size(440, 24)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.Controls.Add(Me.DateTimePicker1)
        Me.CheckBox1.Location = New System.Drawing.Point(12, 482)
        Me.CheckBox1.Size = New System.Drawing.Size(440, 24)
        Me.CheckBox1.Text = "Planerad"
        Me.CheckBox1.Name = "CheckBox1"
        Me.Controls.Add(Me.CheckBox1)
        Me.Label8.Location = New System.Drawing.Point(12, 512)
        Me.Label8.Size = New System.Drawing.Size(440, 24)
        Me.Label8.Text = "Arbets-, material- och resekostnad:"
        Me.Label8.Name = "Label8"
        Me.Controls.Add(Me.Label8)
        Me.ArbKost.Location = New System.Drawing.Point(12, 542)
        Me.ArbKost.Size = New System.Drawing.Size(440, 22)
        Me.ArbKost.Name = "ArbKost"
        Me.Controls.Add(Me.ArbKost)
        Me.MatKost.Location = New System.Drawing.Point(12, 570)
        Me.MatKost.Size = New System.Drawing.Size(440, 22)
        Me.MatKost.Name = "MatKost"
        Me.Controls.Add(Me.MatKost)
        Me.ResKost.Location = New System.Drawing.Point(12, 598)
        Me.ResKost.Size = New System.Drawing.Size(440, 22)
        Me.ResKost.Name = "ResKost"
        Me.Controls.Add(Me.ResKost)
        Me.CheckBox3.Location = New System.Drawing.Point(12, 626)
        Me.CheckBox3.Size = New System.Drawing.Size(440, 24)
        Me.CheckBox3.Text = "Debitera hyresgästen"
        Me.CheckBox3.Name = "CheckBox3"
        Me.Controls.Add(Me.CheckBox3)
        Me.Label7.Location = New System.Drawing.Point(12, 656)
        Me.Label7.Size = New System.Drawing.Size(440, 24)
        Me.Label7.Text = "Kostnad för hyresgästen och kod:"
        Me.Label7.Name = "Label7"
        Me.Controls.Add(Me.Label7)
        Me.hgkost.Location = New System.Drawing.Point(12, 686)
        Me.hgkost.Size = New System.Drawing.Size(440, 22)
        Me.hgkost.Name = "hgkost"
        Me.Controls.Add(Me.hgkost)
        Me.ComboBox3.Location = New System.Drawing.Point(12, 714)
        Me.ComboBox3.Size = New System.Drawing.Size(440, 24)
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.Name = "ComboBox3"
        Me.Controls.Add(Me.ComboBox3)
        Me.CheckBox2.Location = New System.Drawing.Point(12, 744)
        Me.CheckBox2.Size = New System.Drawing.Size(440, 24)
        Me.CheckBox2.Text = "Utförd"
        Me.CheckBox2.Name = "CheckBox2"
        Me.Controls.Add(Me.CheckBox2)
        Me.CheckBox4.Location = New System.Drawing.Point(12, 774)
        Me.CheckBox4.Size = New System.Drawing.Size(440, 24)
        Me.CheckBox4.Text = "Publicera i mobil"
        Me.CheckBox4.Name = "CheckBox4"
        Me.Controls.Add(Me.CheckBox4)
        Me.Button4.Location = New System.Drawing.Point(12, 804)
        Me.Button4.Size = New System.Drawing.Size(160, 26)
        Me.Button4.Text = "Lägg till bild..."
        Me.Button4.Name = "Button4"
        Me.Controls.Add(Me.Button4)
        Me.Button1.Location = New System.Drawing.Point(12, 836)
        Me.Button1.Size = New System.Drawing.Size(160, 26)
        Me.Button1.Text = "OK"
        Me.Button1.Name = "Button1"
        Me.Controls.Add(Me.Button1)
        Me.Button2.Location = New System.Drawing.Point(12, 868)
        Me.Button2.Size = New System.Drawing.Size(160, 26)
        Me.Button2.Text = "Avbryt"
        Me.Button2.Name = "Button2"
        Me.Controls.Add(Me.Button2)
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(480, 950)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Åtgärd"
        Me.Text = "Åtgärd"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MaxBox1 As MaxTextBox.MaxBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ArbKost As MaxTextBox.MaxBox
    Friend WithEvents MatKost As MaxTextBox.MaxBox
    Friend WithEvents ResKost As MaxTextBox.MaxBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents hgkost As MaxTextBox.MaxBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
