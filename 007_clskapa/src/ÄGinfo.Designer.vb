' Designer part of ÄGinfo: creates the controls its callers and code use, in a plain layout.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ÄGinfo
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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Owner_Namn = New MaxTextBox.MaxBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Owner_Orgnummer = New MaxTextBox.MaxBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Owner_Momsreg = New MaxTextBox.MaxBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Owner_Bolag = New MaxTextBox.MaxBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Owner_Adress = New MaxTextBox.MaxBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Owner_Postnr = New MaxTextBox.MaxBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Owner_Ort = New MaxTextBox.MaxBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Owner_Bankgiro = New MaxTextBox.MaxBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Owner_Plusgiro = New MaxTextBox.MaxBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Owner_Telefon = New MaxTextBox.MaxBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Owner_Telefax = New MaxTextBox.MaxBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Owner_Mobil = New MaxTextBox.MaxBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Owner_epost = New MaxTextBox.MaxBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.MaxBox1 = New MaxTextBox.MaxBox()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.kundnrag = New MaxTextBox.MaxBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.MaxBox2 = New MaxTextBox.MaxBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.MaxBox3 = New MaxTextBox.MaxBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        'TabControl1
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Size = New System.Drawing.Size(384, 588)
        Me.Controls.Add(Me.TabControl1)
        'TabPage1
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Location = New System.Drawing.Point(0, 0)
        Me.TabPage1.Size = New System.Drawing.Size(200, 20)
        Me.TabPage1.Text = "Uppgifter"
        Me.TabControl1.Controls.Add(Me.TabPage1)
        'TabPage2
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Location = New System.Drawing.Point(0, 0)
        Me.TabPage2.Size = New System.Drawing.Size(200, 20)
        Me.TabPage2.Text = "Moms"
        Me.TabControl1.Controls.Add(Me.TabPage2)
        'Label26
        Me.Label26.Name = "Label26"
        Me.Label26.Location = New System.Drawing.Point(12, 15)
        Me.Label26.AutoSize = True
        Me.Label26.Text = "Namn:"
        Me.TabPage1.Controls.Add(Me.Label26)
        'Owner_Namn
        Me.Owner_Namn.Name = "Owner_Namn"
        Me.Owner_Namn.Location = New System.Drawing.Point(150, 12)
        Me.Owner_Namn.Size = New System.Drawing.Size(200, 20)
        Me.Owner_Namn.TabIndex = 0
        Me.TabPage1.Controls.Add(Me.Owner_Namn)
        'Label8
        Me.Label8.Name = "Label8"
        Me.Label8.Location = New System.Drawing.Point(12, 43)
        Me.Label8.AutoSize = True
        Me.Label8.Text = "Org.nummer:"
        Me.TabPage1.Controls.Add(Me.Label8)
        'Owner_Orgnummer
        Me.Owner_Orgnummer.Name = "Owner_Orgnummer"
        Me.Owner_Orgnummer.Location = New System.Drawing.Point(150, 40)
        Me.Owner_Orgnummer.Size = New System.Drawing.Size(120, 20)
        Me.Owner_Orgnummer.TabIndex = 1
        Me.TabPage1.Controls.Add(Me.Owner_Orgnummer)
        'Label9
        Me.Label9.Name = "Label9"
        Me.Label9.Location = New System.Drawing.Point(12, 71)
        Me.Label9.AutoSize = True
        Me.Label9.Text = "Momsreg.nr:"
        Me.TabPage1.Controls.Add(Me.Label9)
        'Owner_Momsreg
        Me.Owner_Momsreg.Name = "Owner_Momsreg"
        Me.Owner_Momsreg.Location = New System.Drawing.Point(150, 68)
        Me.Owner_Momsreg.Size = New System.Drawing.Size(140, 20)
        Me.Owner_Momsreg.TabIndex = 2
        Me.TabPage1.Controls.Add(Me.Owner_Momsreg)
        'Label70
        Me.Label70.Name = "Label70"
        Me.Label70.Location = New System.Drawing.Point(12, 99)
        Me.Label70.AutoSize = True
        Me.Label70.Text = "Bolag:"
        Me.TabPage1.Controls.Add(Me.Label70)
        'Owner_Bolag
        Me.Owner_Bolag.Name = "Owner_Bolag"
        Me.Owner_Bolag.Location = New System.Drawing.Point(150, 96)
        Me.Owner_Bolag.Size = New System.Drawing.Size(80, 20)
        Me.Owner_Bolag.TabIndex = 3
        Me.TabPage1.Controls.Add(Me.Owner_Bolag)
        'Label10
        Me.Label10.Name = "Label10"
        Me.Label10.Location = New System.Drawing.Point(12, 127)
        Me.Label10.AutoSize = True
        Me.Label10.Text = "Adress:"
        Me.TabPage1.Controls.Add(Me.Label10)
        'Owner_Adress
        Me.Owner_Adress.Name = "Owner_Adress"
        Me.Owner_Adress.Location = New System.Drawing.Point(150, 124)
        Me.Owner_Adress.Size = New System.Drawing.Size(200, 20)
        Me.Owner_Adress.TabIndex = 4
        Me.TabPage1.Controls.Add(Me.Owner_Adress)
        'Label11
        Me.Label11.Name = "Label11"
        Me.Label11.Location = New System.Drawing.Point(12, 155)
        Me.Label11.AutoSize = True
        Me.Label11.Text = "Postnr:"
        Me.TabPage1.Controls.Add(Me.Label11)
        'Owner_Postnr
        Me.Owner_Postnr.Name = "Owner_Postnr"
        Me.Owner_Postnr.Location = New System.Drawing.Point(150, 152)
        Me.Owner_Postnr.Size = New System.Drawing.Size(80, 20)
        Me.Owner_Postnr.TabIndex = 5
        Me.TabPage1.Controls.Add(Me.Owner_Postnr)
        'Label12
        Me.Label12.Name = "Label12"
        Me.Label12.Location = New System.Drawing.Point(12, 183)
        Me.Label12.AutoSize = True
        Me.Label12.Text = "Ort:"
        Me.TabPage1.Controls.Add(Me.Label12)
        'Owner_Ort
        Me.Owner_Ort.Name = "Owner_Ort"
        Me.Owner_Ort.Location = New System.Drawing.Point(150, 180)
        Me.Owner_Ort.Size = New System.Drawing.Size(200, 20)
        Me.Owner_Ort.TabIndex = 6
        Me.TabPage1.Controls.Add(Me.Owner_Ort)
        'Label13
        Me.Label13.Name = "Label13"
        Me.Label13.Location = New System.Drawing.Point(12, 211)
        Me.Label13.AutoSize = True
        Me.Label13.Text = "Bankgiro:"
        Me.TabPage1.Controls.Add(Me.Label13)
        'Owner_Bankgiro
        Me.Owner_Bankgiro.Name = "Owner_Bankgiro"
        Me.Owner_Bankgiro.Location = New System.Drawing.Point(150, 208)
        Me.Owner_Bankgiro.Size = New System.Drawing.Size(120, 20)
        Me.Owner_Bankgiro.TabIndex = 7
        Me.TabPage1.Controls.Add(Me.Owner_Bankgiro)
        'Label14
        Me.Label14.Name = "Label14"
        Me.Label14.Location = New System.Drawing.Point(12, 239)
        Me.Label14.AutoSize = True
        Me.Label14.Text = "Plusgiro:"
        Me.TabPage1.Controls.Add(Me.Label14)
        'Owner_Plusgiro
        Me.Owner_Plusgiro.Name = "Owner_Plusgiro"
        Me.Owner_Plusgiro.Location = New System.Drawing.Point(150, 236)
        Me.Owner_Plusgiro.Size = New System.Drawing.Size(120, 20)
        Me.Owner_Plusgiro.TabIndex = 8
        Me.TabPage1.Controls.Add(Me.Owner_Plusgiro)
        'Label15
        Me.Label15.Name = "Label15"
        Me.Label15.Location = New System.Drawing.Point(12, 267)
        Me.Label15.AutoSize = True
        Me.Label15.Text = "Telefon:"
        Me.TabPage1.Controls.Add(Me.Label15)
        'Owner_Telefon
        Me.Owner_Telefon.Name = "Owner_Telefon"
        Me.Owner_Telefon.Location = New System.Drawing.Point(150, 264)
        Me.Owner_Telefon.Size = New System.Drawing.Size(140, 20)
        Me.Owner_Telefon.TabIndex = 9
        Me.TabPage1.Controls.Add(Me.Owner_Telefon)
        'Label16
        Me.Label16.Name = "Label16"
        Me.Label16.Location = New System.Drawing.Point(12, 295)
        Me.Label16.AutoSize = True
        Me.Label16.Text = "Telefax:"
        Me.TabPage1.Controls.Add(Me.Label16)
        'Owner_Telefax
        Me.Owner_Telefax.Name = "Owner_Telefax"
        Me.Owner_Telefax.Location = New System.Drawing.Point(150, 292)
        Me.Owner_Telefax.Size = New System.Drawing.Size(140, 20)
        Me.Owner_Telefax.TabIndex = 10
        Me.TabPage1.Controls.Add(Me.Owner_Telefax)
        'Label17
        Me.Label17.Name = "Label17"
        Me.Label17.Location = New System.Drawing.Point(12, 323)
        Me.Label17.AutoSize = True
        Me.Label17.Text = "Mobil:"
        Me.TabPage1.Controls.Add(Me.Label17)
        'Owner_Mobil
        Me.Owner_Mobil.Name = "Owner_Mobil"
        Me.Owner_Mobil.Location = New System.Drawing.Point(150, 320)
        Me.Owner_Mobil.Size = New System.Drawing.Size(140, 20)
        Me.Owner_Mobil.TabIndex = 11
        Me.TabPage1.Controls.Add(Me.Owner_Mobil)
        'Label18
        Me.Label18.Name = "Label18"
        Me.Label18.Location = New System.Drawing.Point(12, 351)
        Me.Label18.AutoSize = True
        Me.Label18.Text = "E-post:"
        Me.TabPage1.Controls.Add(Me.Label18)
        'Owner_epost
        Me.Owner_epost.Name = "Owner_epost"
        Me.Owner_epost.Location = New System.Drawing.Point(150, 348)
        Me.Owner_epost.Size = New System.Drawing.Size(200, 20)
        Me.Owner_epost.TabIndex = 12
        Me.TabPage1.Controls.Add(Me.Owner_epost)
        'Label19
        Me.Label19.Name = "Label19"
        Me.Label19.Location = New System.Drawing.Point(12, 379)
        Me.Label19.AutoSize = True
        Me.Label19.Text = "Hemsida:"
        Me.TabPage1.Controls.Add(Me.Label19)
        'MaxBox1
        Me.MaxBox1.Name = "MaxBox1"
        Me.MaxBox1.Location = New System.Drawing.Point(150, 376)
        Me.MaxBox1.Size = New System.Drawing.Size(200, 20)
        Me.MaxBox1.TabIndex = 13
        Me.TabPage1.Controls.Add(Me.MaxBox1)
        'Label89
        Me.Label89.Name = "Label89"
        Me.Label89.Location = New System.Drawing.Point(12, 407)
        Me.Label89.AutoSize = True
        Me.Label89.Text = "Kundnr autogiro:"
        Me.TabPage1.Controls.Add(Me.Label89)
        'kundnrag
        Me.kundnrag.Name = "kundnrag"
        Me.kundnrag.Location = New System.Drawing.Point(150, 404)
        Me.kundnrag.Size = New System.Drawing.Size(80, 20)
        Me.kundnrag.TabIndex = 14
        Me.TabPage1.Controls.Add(Me.kundnrag)
        'Label6
        Me.Label6.Name = "Label6"
        Me.Label6.Location = New System.Drawing.Point(12, 435)
        Me.Label6.AutoSize = True
        Me.Label6.Text = "BGC-Invoice avtalsnr:"
        Me.TabPage1.Controls.Add(Me.Label6)
        'MaxBox2
        Me.MaxBox2.Name = "MaxBox2"
        Me.MaxBox2.Location = New System.Drawing.Point(150, 432)
        Me.MaxBox2.Size = New System.Drawing.Size(120, 20)
        Me.MaxBox2.TabIndex = 15
        Me.TabPage1.Controls.Add(Me.MaxBox2)
        'Label7
        Me.Label7.Name = "Label7"
        Me.Label7.Location = New System.Drawing.Point(12, 463)
        Me.Label7.AutoSize = True
        Me.Label7.Text = "Colligent kundnr:"
        Me.Label7.Visible = False
        Me.TabPage1.Controls.Add(Me.Label7)
        'MaxBox3
        Me.MaxBox3.Name = "MaxBox3"
        Me.MaxBox3.Location = New System.Drawing.Point(150, 460)
        Me.MaxBox3.Size = New System.Drawing.Size(120, 20)
        Me.MaxBox3.TabIndex = 16
        Me.MaxBox3.Visible = False
        Me.TabPage1.Controls.Add(Me.MaxBox3)
        'CheckBox1
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Location = New System.Drawing.Point(150, 488)
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Text = "Bostadsrättsförening"
        Me.CheckBox1.TabIndex = 17
        Me.CheckBox1.Visible = False
        Me.TabPage1.Controls.Add(Me.CheckBox1)
        'CheckBox2
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Location = New System.Drawing.Point(12, 512)
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Text = "Ägaren skall ha tillgång till boendeportalen"
        Me.CheckBox2.TabIndex = 18
        Me.CheckBox2.Visible = False
        Me.TabPage1.Controls.Add(Me.CheckBox2)
        'Button4
        Me.Button4.Name = "Button4"
        Me.Button4.Location = New System.Drawing.Point(12, 534)
        Me.Button4.Size = New System.Drawing.Size(160, 28)
        Me.Button4.Text = "Exportera information"
        Me.Button4.TabIndex = 19
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        Me.TabPage1.Controls.Add(Me.Button4)
        'Label3
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(12, 15)
        Me.Label3.AutoSize = True
        Me.Label3.Text = "Momsredovisningsperiod:"
        Me.TabPage2.Controls.Add(Me.Label3)
        'ComboBox1
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Location = New System.Drawing.Point(160, 12)
        Me.ComboBox1.Size = New System.Drawing.Size(120, 20)
        Me.ComboBox1.TabIndex = 20
        Me.ComboBox1.Items.AddRange(New Object() {"Månad", "Kvartal", "År"})
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TabPage2.Controls.Add(Me.ComboBox1)
        'Label5
        Me.Label5.Name = "Label5"
        Me.Label5.Location = New System.Drawing.Point(12, 44)
        Me.Label5.AutoSize = True
        Me.Label5.Text = "Ange konto för ingående moms under bokföringskonton."
        Me.Label5.Visible = False
        Me.TabPage2.Controls.Add(Me.Label5)
        'Button3
        Me.Button3.Name = "Button3"
        Me.Button3.Location = New System.Drawing.Point(12, 606)
        Me.Button3.Size = New System.Drawing.Size(88, 28)
        Me.Button3.Text = "Sidfot..."
        Me.Button3.TabIndex = 21
        Me.Button3.UseVisualStyleBackColor = True
        Me.Controls.Add(Me.Button3)
        'Button1
        Me.Button1.Name = "Button1"
        Me.Button1.Location = New System.Drawing.Point(204, 606)
        Me.Button1.Size = New System.Drawing.Size(88, 28)
        Me.Button1.Text = "OK"
        Me.Button1.TabIndex = 22
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Controls.Add(Me.Button1)
        'Button2
        Me.Button2.Name = "Button2"
        Me.Button2.Location = New System.Drawing.Point(300, 606)
        Me.Button2.Size = New System.Drawing.Size(88, 28)
        Me.Button2.Text = "Avbryt"
        Me.Button2.TabIndex = 23
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Controls.Add(Me.Button2)
        Me.AcceptButton = Me.Button1
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(400, 648)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "ÄGinfo"
        Me.Text = "Fastighetsägare"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Owner_Namn As MaxTextBox.MaxBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Owner_Orgnummer As MaxTextBox.MaxBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Owner_Momsreg As MaxTextBox.MaxBox
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Owner_Bolag As MaxTextBox.MaxBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Owner_Adress As MaxTextBox.MaxBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Owner_Postnr As MaxTextBox.MaxBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Owner_Ort As MaxTextBox.MaxBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Owner_Bankgiro As MaxTextBox.MaxBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Owner_Plusgiro As MaxTextBox.MaxBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Owner_Telefon As MaxTextBox.MaxBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Owner_Telefax As MaxTextBox.MaxBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Owner_Mobil As MaxTextBox.MaxBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Owner_epost As MaxTextBox.MaxBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents MaxBox1 As MaxTextBox.MaxBox
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents kundnrag As MaxTextBox.MaxBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents MaxBox2 As MaxTextBox.MaxBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents MaxBox3 As MaxTextBox.MaxBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
