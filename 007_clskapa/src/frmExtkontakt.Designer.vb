' Designer part of frmExtkontakt: creates the controls its callers and code use, in a plain layout.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExtkontakt
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Owner_Namn = New MaxTextBox.MaxBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Kontaktperson = New MaxTextBox.MaxBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Owner_Orgnummer = New MaxTextBox.MaxBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Owner_Adress = New MaxTextBox.MaxBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Owner_Postnr = New MaxTextBox.MaxBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Owner_Ort = New MaxTextBox.MaxBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Owner_Telefon = New MaxTextBox.MaxBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.MaxBox2 = New MaxTextBox.MaxBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Owner_Telefax = New MaxTextBox.MaxBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Owner_Mobil = New MaxTextBox.MaxBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Owner_epost = New MaxTextBox.MaxBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.MaxBox1 = New MaxTextBox.MaxBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        'Label1
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.AutoSize = True
        Me.Label1.Text = "Namn:"
        Me.Controls.Add(Me.Label1)
        'Owner_Namn
        Me.Owner_Namn.Name = "Owner_Namn"
        Me.Owner_Namn.Location = New System.Drawing.Point(110, 12)
        Me.Owner_Namn.Size = New System.Drawing.Size(200, 20)
        Me.Owner_Namn.TabIndex = 0
        Me.Controls.Add(Me.Owner_Namn)
        'Label2
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(12, 43)
        Me.Label2.AutoSize = True
        Me.Label2.Text = "Kontaktperson:"
        Me.Controls.Add(Me.Label2)
        'Kontaktperson
        Me.Kontaktperson.Name = "Kontaktperson"
        Me.Kontaktperson.Location = New System.Drawing.Point(110, 40)
        Me.Kontaktperson.Size = New System.Drawing.Size(200, 20)
        Me.Kontaktperson.TabIndex = 1
        Me.Controls.Add(Me.Kontaktperson)
        'Label3
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(12, 71)
        Me.Label3.AutoSize = True
        Me.Label3.Text = "Org.nummer:"
        Me.Controls.Add(Me.Label3)
        'Owner_Orgnummer
        Me.Owner_Orgnummer.Name = "Owner_Orgnummer"
        Me.Owner_Orgnummer.Location = New System.Drawing.Point(110, 68)
        Me.Owner_Orgnummer.Size = New System.Drawing.Size(120, 20)
        Me.Owner_Orgnummer.TabIndex = 2
        Me.Controls.Add(Me.Owner_Orgnummer)
        'Label4
        Me.Label4.Name = "Label4"
        Me.Label4.Location = New System.Drawing.Point(12, 99)
        Me.Label4.AutoSize = True
        Me.Label4.Text = "Adress:"
        Me.Controls.Add(Me.Label4)
        'Owner_Adress
        Me.Owner_Adress.Name = "Owner_Adress"
        Me.Owner_Adress.Location = New System.Drawing.Point(110, 96)
        Me.Owner_Adress.Size = New System.Drawing.Size(200, 20)
        Me.Owner_Adress.TabIndex = 3
        Me.Controls.Add(Me.Owner_Adress)
        'Label5
        Me.Label5.Name = "Label5"
        Me.Label5.Location = New System.Drawing.Point(12, 127)
        Me.Label5.AutoSize = True
        Me.Label5.Text = "Postnr:"
        Me.Controls.Add(Me.Label5)
        'Owner_Postnr
        Me.Owner_Postnr.Name = "Owner_Postnr"
        Me.Owner_Postnr.Location = New System.Drawing.Point(110, 124)
        Me.Owner_Postnr.Size = New System.Drawing.Size(80, 20)
        Me.Owner_Postnr.TabIndex = 4
        Me.Controls.Add(Me.Owner_Postnr)
        'Label6
        Me.Label6.Name = "Label6"
        Me.Label6.Location = New System.Drawing.Point(12, 155)
        Me.Label6.AutoSize = True
        Me.Label6.Text = "Ort:"
        Me.Controls.Add(Me.Label6)
        'Owner_Ort
        Me.Owner_Ort.Name = "Owner_Ort"
        Me.Owner_Ort.Location = New System.Drawing.Point(110, 152)
        Me.Owner_Ort.Size = New System.Drawing.Size(200, 20)
        Me.Owner_Ort.TabIndex = 5
        Me.Controls.Add(Me.Owner_Ort)
        'Label7
        Me.Label7.Name = "Label7"
        Me.Label7.Location = New System.Drawing.Point(12, 183)
        Me.Label7.AutoSize = True
        Me.Label7.Text = "Telefon växel:"
        Me.Controls.Add(Me.Label7)
        'Owner_Telefon
        Me.Owner_Telefon.Name = "Owner_Telefon"
        Me.Owner_Telefon.Location = New System.Drawing.Point(110, 180)
        Me.Owner_Telefon.Size = New System.Drawing.Size(140, 20)
        Me.Owner_Telefon.TabIndex = 6
        Me.Controls.Add(Me.Owner_Telefon)
        'Label8
        Me.Label8.Name = "Label8"
        Me.Label8.Location = New System.Drawing.Point(12, 211)
        Me.Label8.AutoSize = True
        Me.Label8.Text = "Telefon direkt:"
        Me.Controls.Add(Me.Label8)
        'MaxBox2
        Me.MaxBox2.Name = "MaxBox2"
        Me.MaxBox2.Location = New System.Drawing.Point(110, 208)
        Me.MaxBox2.Size = New System.Drawing.Size(140, 20)
        Me.MaxBox2.TabIndex = 7
        Me.Controls.Add(Me.MaxBox2)
        'Label9
        Me.Label9.Name = "Label9"
        Me.Label9.Location = New System.Drawing.Point(12, 239)
        Me.Label9.AutoSize = True
        Me.Label9.Text = "Telefax:"
        Me.Controls.Add(Me.Label9)
        'Owner_Telefax
        Me.Owner_Telefax.Name = "Owner_Telefax"
        Me.Owner_Telefax.Location = New System.Drawing.Point(110, 236)
        Me.Owner_Telefax.Size = New System.Drawing.Size(140, 20)
        Me.Owner_Telefax.TabIndex = 8
        Me.Controls.Add(Me.Owner_Telefax)
        'Label10
        Me.Label10.Name = "Label10"
        Me.Label10.Location = New System.Drawing.Point(12, 267)
        Me.Label10.AutoSize = True
        Me.Label10.Text = "Mobil:"
        Me.Controls.Add(Me.Label10)
        'Owner_Mobil
        Me.Owner_Mobil.Name = "Owner_Mobil"
        Me.Owner_Mobil.Location = New System.Drawing.Point(110, 264)
        Me.Owner_Mobil.Size = New System.Drawing.Size(140, 20)
        Me.Owner_Mobil.TabIndex = 9
        Me.Controls.Add(Me.Owner_Mobil)
        'Label11
        Me.Label11.Name = "Label11"
        Me.Label11.Location = New System.Drawing.Point(12, 295)
        Me.Label11.AutoSize = True
        Me.Label11.Text = "E-post:"
        Me.Controls.Add(Me.Label11)
        'Owner_epost
        Me.Owner_epost.Name = "Owner_epost"
        Me.Owner_epost.Location = New System.Drawing.Point(110, 292)
        Me.Owner_epost.Size = New System.Drawing.Size(200, 20)
        Me.Owner_epost.TabIndex = 10
        Me.Controls.Add(Me.Owner_epost)
        'GroupBox1
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Location = New System.Drawing.Point(12, 320)
        Me.GroupBox1.Size = New System.Drawing.Size(316, 72)
        Me.GroupBox1.Text = "Typ"
        Me.Controls.Add(Me.GroupBox1)
        'RadioButton3
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Location = New System.Drawing.Point(12, 20)
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Text = "Leverantör"
        Me.RadioButton3.TabIndex = 11
        Me.RadioButton3.Checked = True
        Me.GroupBox1.Controls.Add(Me.RadioButton3)
        'RadioButton1
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Location = New System.Drawing.Point(150, 20)
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Text = "Långivare"
        Me.RadioButton1.TabIndex = 12
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        'RadioButton2
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Location = New System.Drawing.Point(12, 44)
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Text = "Förvaltare"
        Me.RadioButton2.TabIndex = 13
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        'RadioButton4
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Location = New System.Drawing.Point(150, 44)
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Text = "Annan"
        Me.RadioButton4.TabIndex = 14
        Me.GroupBox1.Controls.Add(Me.RadioButton4)
        'Label12
        Me.Label12.Name = "Label12"
        Me.Label12.Location = New System.Drawing.Point(12, 402)
        Me.Label12.AutoSize = True
        Me.Label12.Text = "Anteckning:"
        Me.Controls.Add(Me.Label12)
        'MaxBox1
        Me.MaxBox1.Name = "MaxBox1"
        Me.MaxBox1.Location = New System.Drawing.Point(110, 400)
        Me.MaxBox1.Size = New System.Drawing.Size(218, 60)
        Me.MaxBox1.TabIndex = 15
        Me.MaxBox1.Multiline = True
        Me.Controls.Add(Me.MaxBox1)
        'Button1
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(144, 470)
        Me.Button1.Size = New System.Drawing.Size(88, 28)
        Me.Button1.Text = "OK"
        Me.Button1.TabIndex = 16
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Controls.Add(Me.Button1)
        'Button2
        Me.Button2.Name = "Button2"
        Me.Button2.Location = New System.Drawing.Point(240, 470)
        Me.Button2.Size = New System.Drawing.Size(88, 28)
        Me.Button2.Text = "Avbryt"
        Me.Button2.TabIndex = 17
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Controls.Add(Me.Button2)
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(340, 510)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "frmExtkontakt"
        Me.Text = "Extern kontakt"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Owner_Namn As MaxTextBox.MaxBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Kontaktperson As MaxTextBox.MaxBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Owner_Orgnummer As MaxTextBox.MaxBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Owner_Adress As MaxTextBox.MaxBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Owner_Postnr As MaxTextBox.MaxBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Owner_Ort As MaxTextBox.MaxBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Owner_Telefon As MaxTextBox.MaxBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents MaxBox2 As MaxTextBox.MaxBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Owner_Telefax As MaxTextBox.MaxBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Owner_Mobil As MaxTextBox.MaxBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Owner_epost As MaxTextBox.MaxBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents MaxBox1 As MaxTextBox.MaxBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
