' Plain designer part of this dialog (its original designer file is not in the repo): the
' controls its callers and its code use, placed one under the other.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddRondering
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.MaxBox1 = New MaxTextBox.MaxBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Size = New System.Drawing.Size(380, 24)
        Me.Label1.Text = "Händelse:"
        Me.Label1.Name = "Label1"
        Me.Controls.Add(Me.Label1)
        Me.ComboBox1.Location = New System.Drawing.Point(12, 42)
        Me.ComboBox1.Size = New System.Drawing.Size(380, 24)
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Name = "ComboBox1"
        Me.Controls.Add(Me.ComboBox1)
        Me.Label2.Location = New System.Drawing.Point(12, 72)
        Me.Label2.Size = New System.Drawing.Size(380, 24)
        Me.Label2.Text = "Fastighet:"
        Me.Label2.Name = "Label2"
        Me.Controls.Add(Me.Label2)
        Me.ComboBox5.Location = New System.Drawing.Point(12, 102)
        Me.ComboBox5.Size = New System.Drawing.Size(380, 24)
        Me.ComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox5.Name = "ComboBox5"
        Me.Controls.Add(Me.ComboBox5)
        Me.Label3.Location = New System.Drawing.Point(12, 132)
        Me.Label3.Size = New System.Drawing.Size(380, 24)
        Me.Label3.Text = "Ansvarig:"
        Me.Label3.Name = "Label3"
        Me.Controls.Add(Me.Label3)
        Me.ComboBox3.Location = New System.Drawing.Point(12, 162)
        Me.ComboBox3.Size = New System.Drawing.Size(380, 24)
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.Name = "ComboBox3"
        Me.Controls.Add(Me.ComboBox3)
        Me.Label4.Location = New System.Drawing.Point(12, 192)
        Me.Label4.Size = New System.Drawing.Size(380, 24)
        Me.Label4.Text = "Beskrivning:"
        Me.Label4.Name = "Label4"
        Me.Controls.Add(Me.Label4)
        Me.MaxBox1.Location = New System.Drawing.Point(12, 222)
        Me.MaxBox1.Size = New System.Drawing.Size(380, 22)
        Me.MaxBox1.Name = "MaxBox1"
        Me.Controls.Add(Me.MaxBox1)
        Me.Label5.Location = New System.Drawing.Point(12, 250)
        Me.Label5.Size = New System.Drawing.Size(380, 24)
        Me.Label5.Text = "Intervall:"
        Me.Label5.Name = "Label5"
        Me.Controls.Add(Me.Label5)
        Me.NumericUpDown1.Location = New System.Drawing.Point(12, 280)
        Me.NumericUpDown1.Size = New System.Drawing.Size(380, 24)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.Controls.Add(Me.NumericUpDown1)
        Me.ComboBox2.Location = New System.Drawing.Point(12, 310)
        Me.ComboBox2.Size = New System.Drawing.Size(380, 24)
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.Name = "ComboBox2"
        Me.Controls.Add(Me.ComboBox2)
        Me.CheckBox1.Location = New System.Drawing.Point(12, 340)
        Me.CheckBox1.Size = New System.Drawing.Size(380, 24)
        Me.CheckBox1.Text = "Visa påminnelse"
        Me.CheckBox1.Name = "CheckBox1"
        Me.Controls.Add(Me.CheckBox1)
        Me.CheckBox2.Location = New System.Drawing.Point(12, 370)
        Me.CheckBox2.Size = New System.Drawing.Size(380, 24)
        Me.CheckBox2.Text = "Händelse"
        Me.CheckBox2.Name = "CheckBox2"
        Me.Controls.Add(Me.CheckBox2)
        Me.Label6.Location = New System.Drawing.Point(12, 400)
        Me.Label6.Size = New System.Drawing.Size(380, 24)
        Me.Label6.Text = "Datum:"
        Me.Label6.Name = "Label6"
        Me.Controls.Add(Me.Label6)
        Me.DateTimePicker1.Location = New System.Drawing.Point(12, 430)
        Me.DateTimePicker1.Size = New System.Drawing.Size(380, 24)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.Controls.Add(Me.DateTimePicker1)
        Me.Label7.Location = New System.Drawing.Point(12, 460)
        Me.Label7.Size = New System.Drawing.Size(380, 24)
        Me.Label7.Text = "Planerad:"
        Me.Label7.Name = "Label7"
        Me.Controls.Add(Me.Label7)
        Me.DateTimePicker2.Location = New System.Drawing.Point(12, 490)
        Me.DateTimePicker2.Size = New System.Drawing.Size(380, 24)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.Controls.Add(Me.DateTimePicker2)
        Me.CheckBox3.Location = New System.Drawing.Point(12, 520)
        Me.CheckBox3.Size = New System.Drawing.Size(380, 24)
        Me.CheckBox3.Text = "Utförd"
        Me.CheckBox3.Name = "CheckBox3"
        Me.Controls.Add(Me.CheckBox3)
        Me.Button1.Location = New System.Drawing.Point(12, 550)
        Me.Button1.Size = New System.Drawing.Size(160, 26)
        Me.Button1.Text = "OK"
        Me.Button1.Name = "Button1"
        Me.Controls.Add(Me.Button1)
        Me.Button2.Location = New System.Drawing.Point(12, 582)
        Me.Button2.Size = New System.Drawing.Size(160, 26)
        Me.Button2.Text = "Avbryt"
        Me.Button2.Name = "Button2"
        Me.Controls.Add(Me.Button2)
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(420, 664)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddRondering"
        Me.Text = "Rondering"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MaxBox1 As MaxTextBox.MaxBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
