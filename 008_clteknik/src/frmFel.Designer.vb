' Plain designer part of this dialog (its original designer file is not in the repo): the
' controls its callers and its code use, placed one under the other.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFel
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
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBoxEx1 = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.MaxBox1 = New MaxTextBox.MaxBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.MaxBox2 = New MaxTextBox.MaxBox()
        Me.MaxBox3 = New MaxTextBox.MaxBox()
        Me.MaxBox4 = New MaxTextBox.MaxBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.MaxBox6 = New MaxTextBox.MaxBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.MaxBox5 = New MaxTextBox.MaxBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Size = New System.Drawing.Size(440, 24)
        Me.Label1.Text = "Felanmälan avser:"
        Me.Label1.Name = "Label1"
        Me.Controls.Add(Me.Label1)
        Me.ComboBox1.Location = New System.Drawing.Point(12, 42)
        Me.ComboBox1.Size = New System.Drawing.Size(440, 24)
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Name = "ComboBox1"
        Me.Controls.Add(Me.ComboBox1)
        Me.Label12.Location = New System.Drawing.Point(12, 72)
        Me.Label12.Size = New System.Drawing.Size(440, 24)
        Me.Label12.Text = "Adress:"
        Me.Label12.Name = "Label12"
        Me.Controls.Add(Me.Label12)
        Me.ComboBox3.Location = New System.Drawing.Point(12, 102)
        Me.ComboBox3.Size = New System.Drawing.Size(440, 24)
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.Name = "ComboBox3"
        Me.Controls.Add(Me.ComboBox3)
        Me.Label2.Location = New System.Drawing.Point(12, 132)
        Me.Label2.Size = New System.Drawing.Size(440, 24)
        Me.Label2.Text = "Anmält av:"
        Me.Label2.Name = "Label2"
        Me.Controls.Add(Me.Label2)
        Me.ComboBoxEx1.Location = New System.Drawing.Point(12, 162)
        Me.ComboBoxEx1.Size = New System.Drawing.Size(440, 24)
        Me.ComboBoxEx1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx1.Name = "ComboBoxEx1"
        Me.Controls.Add(Me.ComboBoxEx1)
        Me.MaxBox1.Location = New System.Drawing.Point(12, 192)
        Me.MaxBox1.Size = New System.Drawing.Size(440, 22)
        Me.MaxBox1.Name = "MaxBox1"
        Me.Controls.Add(Me.MaxBox1)
        Me.Label3.Location = New System.Drawing.Point(12, 220)
        Me.Label3.Size = New System.Drawing.Size(440, 24)
        Me.Label3.Text = "Telefon / mobil / e-post:"
        Me.Label3.Name = "Label3"
        Me.Controls.Add(Me.Label3)
        Me.MaxBox2.Location = New System.Drawing.Point(12, 250)
        Me.MaxBox2.Size = New System.Drawing.Size(440, 22)
        Me.MaxBox2.Name = "MaxBox2"
        Me.Controls.Add(Me.MaxBox2)
        Me.MaxBox3.Location = New System.Drawing.Point(12, 278)
        Me.MaxBox3.Size = New System.Drawing.Size(440, 22)
        Me.MaxBox3.Name = "MaxBox3"
        Me.Controls.Add(Me.MaxBox3)
        Me.MaxBox4.Location = New System.Drawing.Point(12, 306)
        Me.MaxBox4.Size = New System.Drawing.Size(440, 22)
        Me.MaxBox4.Name = "MaxBox4"
        Me.Controls.Add(Me.MaxBox4)
        Me.Label4.Location = New System.Drawing.Point(12, 334)
        Me.Label4.Size = New System.Drawing.Size(440, 24)
        Me.Label4.Text = "Beskrivning:"
        Me.Label4.Name = "Label4"
        Me.Controls.Add(Me.Label4)
        Me.MaxBox6.Location = New System.Drawing.Point(12, 364)
        Me.MaxBox6.Size = New System.Drawing.Size(440, 60)
        Me.MaxBox6.Name = "MaxBox6"
        Me.Controls.Add(Me.MaxBox6)
        Me.Label5.Location = New System.Drawing.Point(12, 430)
        Me.Label5.Size = New System.Drawing.Size(440, 24)
        Me.Label5.Text = "Ansvarig:"
        Me.Label5.Name = "Label5"
        Me.Controls.Add(Me.Label5)
        Me.ComboBox2.Location = New System.Drawing.Point(12, 460)
        Me.ComboBox2.Size = New System.Drawing.Size(440, 24)
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.Name = "ComboBox2"
        Me.Controls.Add(Me.ComboBox2)
        Me.CheckBox1.Location = New System.Drawing.Point(12, 490)
        Me.CheckBox1.Size = New System.Drawing.Size(440, 24)
        Me.CheckBox1.Text = "Får gå in med nyckel"
        Me.CheckBox1.Name = "CheckBox1"
        Me.Controls.Add(Me.CheckBox1)
        Me.CheckBox2.Location = New System.Drawing.Point(12, 520)
        Me.CheckBox2.Size = New System.Drawing.Size(440, 24)
        Me.CheckBox2.Text = "Avslutad"
        Me.CheckBox2.Name = "CheckBox2"
        Me.Controls.Add(Me.CheckBox2)
        Me.Label10.Location = New System.Drawing.Point(12, 550)
        Me.Label10.Size = New System.Drawing.Size(440, 24)
        Me.Label10.Text = "Utförd:"
        Me.Label10.Name = "Label10"
        Me.Controls.Add(Me.Label10)
        Me.MaxBox5.Location = New System.Drawing.Point(12, 580)
        Me.MaxBox5.Size = New System.Drawing.Size(440, 22)
        Me.MaxBox5.Name = "MaxBox5"
        Me.Controls.Add(Me.MaxBox5)
        Me.CheckBox4.Location = New System.Drawing.Point(12, 608)
        Me.CheckBox4.Size = New System.Drawing.Size(440, 24)
        Me.CheckBox4.Name = "CheckBox4"
        Me.Controls.Add(Me.CheckBox4)
        Me.CheckBox5.Location = New System.Drawing.Point(12, 638)
        Me.CheckBox5.Size = New System.Drawing.Size(440, 24)
        Me.CheckBox5.Text = "Publicera i mobil"
        Me.CheckBox5.Name = "CheckBox5"
        Me.Controls.Add(Me.CheckBox5)
        Me.CheckBox3.Location = New System.Drawing.Point(12, 668)
        Me.CheckBox3.Size = New System.Drawing.Size(440, 24)
        Me.CheckBox3.Text = "Skicka till ansvarig"
        Me.CheckBox3.Name = "CheckBox3"
        Me.Controls.Add(Me.CheckBox3)
        Me.Label7.Location = New System.Drawing.Point(12, 698)
        Me.Label7.Size = New System.Drawing.Size(440, 24)
        Me.Label7.Name = "Label7"
        Me.Controls.Add(Me.Label7)
        Me.Button5.Location = New System.Drawing.Point(12, 728)
        Me.Button5.Size = New System.Drawing.Size(160, 26)
        Me.Button5.Text = "OK och skriv ut"
        Me.Button5.Name = "Button5"
        Me.Controls.Add(Me.Button5)
        Me.Button1.Location = New System.Drawing.Point(12, 760)
        Me.Button1.Size = New System.Drawing.Size(160, 26)
        Me.Button1.Text = "OK"
        Me.Button1.Name = "Button1"
        Me.Controls.Add(Me.Button1)
        Me.Button2.Location = New System.Drawing.Point(12, 792)
        Me.Button2.Size = New System.Drawing.Size(160, 26)
        Me.Button2.Text = "Avbryt"
        Me.Button2.Name = "Button2"
        Me.Controls.Add(Me.Button2)
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(480, 874)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFel"
        Me.Text = "Felanmälan"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxEx1 As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents MaxBox1 As MaxTextBox.MaxBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents MaxBox2 As MaxTextBox.MaxBox
    Friend WithEvents MaxBox3 As MaxTextBox.MaxBox
    Friend WithEvents MaxBox4 As MaxTextBox.MaxBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MaxBox6 As MaxTextBox.MaxBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents MaxBox5 As MaxTextBox.MaxBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
