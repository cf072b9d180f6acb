Partial Class frmBRF
  Inherits System.Windows.Forms.Form

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBRF))
    Me.Panel1 = New System.Windows.Forms.Panel()
    Me.ComboBox1 = New System.Windows.Forms.ComboBox()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Panel2 = New System.Windows.Forms.Panel()
    Me.Button1 = New System.Windows.Forms.Button()
    Me.TabControl1 = New System.Windows.Forms.TabControl()
    Me.TabPage1 = New System.Windows.Forms.TabPage()
    Me.MaxBox3 = New MaxTextBox.MaxBox()
    Me.Label11 = New System.Windows.Forms.Label()
    Me.Label10 = New System.Windows.Forms.Label()
    Me.Button9 = New System.Windows.Forms.Button()
    Me.CheckBox4 = New System.Windows.Forms.CheckBox()
    Me.CheckBox3 = New System.Windows.Forms.CheckBox()
    Me.Button7 = New System.Windows.Forms.Button()
    Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
    Me.MaxBox6 = New MaxTextBox.MaxBox()
    Me.Label146 = New System.Windows.Forms.Label()
    Me.CheckBox1 = New System.Windows.Forms.CheckBox()
    Me.Button2 = New System.Windows.Forms.Button()
    Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
    Me.MaxBox1 = New MaxTextBox.MaxBox()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.kundnrag = New MaxTextBox.MaxBox()
    Me.Label89 = New System.Windows.Forms.Label()
    Me.Owner_Bolag = New MaxTextBox.MaxBox()
    Me.Label70 = New System.Windows.Forms.Label()
    Me.Owner_Momsreg = New MaxTextBox.MaxBox()
    Me.Label69 = New System.Windows.Forms.Label()
    Me.Owner_Mobil = New MaxTextBox.MaxBox()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.Owner_Postnr = New MaxTextBox.MaxBox()
    Me.Owner_Bankgiro = New MaxTextBox.MaxBox()
    Me.Owner_Plusgiro = New MaxTextBox.MaxBox()
    Me.Owner_epost = New MaxTextBox.MaxBox()
    Me.Owner_Telefax = New MaxTextBox.MaxBox()
    Me.Owner_Telefon = New MaxTextBox.MaxBox()
    Me.Owner_Ort = New MaxTextBox.MaxBox()
    Me.Owner_Adress = New MaxTextBox.MaxBox()
    Me.Owner_Orgnummer = New MaxTextBox.MaxBox()
    Me.Owner_Namn = New MaxTextBox.MaxBox()
    Me.Label19 = New System.Windows.Forms.Label()
    Me.Label26 = New System.Windows.Forms.Label()
    Me.Label27 = New System.Windows.Forms.Label()
    Me.Label25 = New System.Windows.Forms.Label()
    Me.Label23 = New System.Windows.Forms.Label()
    Me.Label24 = New System.Windows.Forms.Label()
    Me.Label22 = New System.Windows.Forms.Label()
    Me.Label21 = New System.Windows.Forms.Label()
    Me.Label20 = New System.Windows.Forms.Label()
    Me.Label18 = New System.Windows.Forms.Label()
    Me.TabPage8 = New System.Windows.Forms.TabPage()
    Me.ListView5 = New System.Windows.Forms.ListView()
    Me.ColumnHeader14 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.ColumnHeader15 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.ColumnHeader16 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.Panel8 = New System.Windows.Forms.Panel()
    Me.CheckBox2 = New System.Windows.Forms.CheckBox()
    Me.Panel7 = New System.Windows.Forms.Panel()
    Me.Button8 = New System.Windows.Forms.Button()
    Me.Btn_brevmedlemmar = New System.Windows.Forms.Button()
    Me.Btn_epostmedlemmar = New System.Windows.Forms.Button()
    Me.Btn_delmedlem = New System.Windows.Forms.Button()
    Me.Btn_addmedlem = New System.Windows.Forms.Button()
    Me.TabPage2 = New System.Windows.Forms.TabPage()
    Me.Panel3 = New System.Windows.Forms.Panel()
    Me.Btn_brev = New System.Windows.Forms.Button()
    Me.Btn_epost = New System.Windows.Forms.Button()
    Me.Btn_tabortsty = New System.Windows.Forms.Button()
    Me.Btn_ändrasty = New System.Windows.Forms.Button()
    Me.Btn_läggtillsty = New System.Windows.Forms.Button()
    Me.ListView1 = New System.Windows.Forms.ListView()
    Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.TabPage6 = New System.Windows.Forms.TabPage()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.Button25 = New System.Windows.Forms.Button()
    Me.Label40 = New System.Windows.Forms.Label()
    Me.TextBox4 = New System.Windows.Forms.TextBox()
    Me.ComboBox6 = New System.Windows.Forms.ComboBox()
    Me.Label38 = New System.Windows.Forms.Label()
    Me.TabPage4 = New System.Windows.Forms.TabPage()
    Me.ListView3 = New System.Windows.Forms.ListView()
    Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.ColumnHeader13 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.Panel5 = New System.Windows.Forms.Panel()
    Me.Btn_tabortytt = New System.Windows.Forms.Button()
    Me.Btn_ändraytt = New System.Windows.Forms.Button()
    Me.Btn_läggtillytt = New System.Windows.Forms.Button()
    Me.TabPage3 = New System.Windows.Forms.TabPage()
    Me.ListView2 = New System.Windows.Forms.ListView()
    Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.Panel4 = New System.Windows.Forms.Panel()
    Me.Btn_tabortkap = New System.Windows.Forms.Button()
    Me.Btn_ändrakap = New System.Windows.Forms.Button()
    Me.Btn_läggtillkap = New System.Windows.Forms.Button()
    Me.TabPage5 = New System.Windows.Forms.TabPage()
    Me.ListView4 = New System.Windows.Forms.ListView()
    Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.ColumnHeader12 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
    Me.Panel6 = New System.Windows.Forms.Panel()
    Me.Button3 = New System.Windows.Forms.Button()
    Me.Button6 = New System.Windows.Forms.Button()
    Me.btn_ändraandelstal = New System.Windows.Forms.Button()
    Me.TabPage7 = New System.Windows.Forms.TabPage()
    Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.Button5 = New System.Windows.Forms.Button()
    Me.Button4 = New System.Windows.Forms.Button()
    Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.TabPage9 = New System.Windows.Forms.TabPage()
    Me.GroupBox2 = New System.Windows.Forms.GroupBox()
    Me.ComboBox3 = New System.Windows.Forms.ComboBox()
    Me.Label9 = New System.Windows.Forms.Label()
    Me.Label92 = New System.Windows.Forms.Label()
    Me.TextBox21 = New System.Windows.Forms.TextBox()
    Me.GroupBox1 = New System.Windows.Forms.GroupBox()
    Me.ComboBox2 = New System.Windows.Forms.ComboBox()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.TextBox20 = New System.Windows.Forms.TextBox()
    Me.Label91 = New System.Windows.Forms.Label()
    Me.TextBox6 = New System.Windows.Forms.TextBox()
    Me.Button28 = New System.Windows.Forms.Button()
    Me.Label41 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.TextBox1 = New System.Windows.Forms.TextBox()
    Me.Button26 = New System.Windows.Forms.Button()
    Me.CheckBox12 = New System.Windows.Forms.CheckBox()
    Me.CheckBox11 = New System.Windows.Forms.CheckBox()
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.Button10 = New System.Windows.Forms.Button()
    Me.Panel1.SuspendLayout()
    Me.Panel2.SuspendLayout()
    Me.TabControl1.SuspendLayout()
    Me.TabPage1.SuspendLayout()
    Me.TabPage8.SuspendLayout()
    Me.Panel8.SuspendLayout()
    Me.Panel7.SuspendLayout()
    Me.TabPage2.SuspendLayout()
    Me.Panel3.SuspendLayout()
    Me.TabPage6.SuspendLayout()
    Me.TabPage4.SuspendLayout()
    Me.Panel5.SuspendLayout()
    Me.TabPage3.SuspendLayout()
    Me.Panel4.SuspendLayout()
    Me.TabPage5.SuspendLayout()
    Me.Panel6.SuspendLayout()
    Me.TabPage7.SuspendLayout()
    Me.TabPage9.SuspendLayout()
    Me.GroupBox2.SuspendLayout()
    Me.GroupBox1.SuspendLayout()
    Me.SuspendLayout()
    'Panel1
    Me.Panel1.Controls.Add(Me.ComboBox1)
    Me.Panel1.Controls.Add(Me.Label1)
    Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
    Me.Panel1.Location = New System.Drawing.Point(0, 0)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(675, 48)
    Me.Panel1.TabIndex = 0
    'ComboBox1
    Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.ComboBox1.FormattingEnabled = True
    Me.ComboBox1.Location = New System.Drawing.Point(12, 23)
    Me.ComboBox1.Name = "ComboBox1"
    Me.ComboBox1.Size = New System.Drawing.Size(416, 21)
    Me.ComboBox1.TabIndex = 2
    'Label1
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(8, 5)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(61, 13)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = "Förening:"
    'Panel2
    Me.Panel2.Controls.Add(Me.Button1)
    Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.Panel2.Location = New System.Drawing.Point(0, 461)
    Me.Panel2.Name = "Panel2"
    Me.Panel2.Size = New System.Drawing.Size(675, 56)
    Me.Panel2.TabIndex = 1
    'Button1
    Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Button1.Location = New System.Drawing.Point(224, 16)
    Me.Button1.Name = "Button1"
    Me.Button1.Size = New System.Drawing.Size(80, 32)
    Me.Button1.TabIndex = 0
    Me.Button1.Text = "Stäng"
    'TabControl1
    Me.TabControl1.Controls.Add(Me.TabPage1)
    Me.TabControl1.Controls.Add(Me.TabPage8)
    Me.TabControl1.Controls.Add(Me.TabPage2)
    Me.TabControl1.Controls.Add(Me.TabPage6)
    Me.TabControl1.Controls.Add(Me.TabPage4)
    Me.TabControl1.Controls.Add(Me.TabPage3)
    Me.TabControl1.Controls.Add(Me.TabPage5)
    Me.TabControl1.Controls.Add(Me.TabPage7)
    Me.TabControl1.Controls.Add(Me.TabPage9)
    Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TabControl1.Location = New System.Drawing.Point(0, 48)
    Me.TabControl1.Name = "TabControl1"
    Me.TabControl1.SelectedIndex = 0
    Me.TabControl1.Size = New System.Drawing.Size(675, 413)
    Me.TabControl1.TabIndex = 2
    'TabPage1
    Me.TabPage1.Controls.Add(Me.MaxBox3)
    Me.TabPage1.Controls.Add(Me.Label11)
    Me.TabPage1.Controls.Add(Me.Label10)
    Me.TabPage1.Controls.Add(Me.Button9)
    Me.TabPage1.Controls.Add(Me.CheckBox4)
    Me.TabPage1.Controls.Add(Me.CheckBox3)
    Me.TabPage1.Controls.Add(Me.Button7)
    Me.TabPage1.Controls.Add(Me.DateTimePicker2)
    Me.TabPage1.Controls.Add(Me.MaxBox6)
    Me.TabPage1.Controls.Add(Me.Label146)
    Me.TabPage1.Controls.Add(Me.CheckBox1)
    Me.TabPage1.Controls.Add(Me.Button2)
    Me.TabPage1.Controls.Add(Me.MaxBox1)
    Me.TabPage1.Controls.Add(Me.Label3)
    Me.TabPage1.Controls.Add(Me.kundnrag)
    Me.TabPage1.Controls.Add(Me.Label89)
    Me.TabPage1.Controls.Add(Me.Owner_Bolag)
    Me.TabPage1.Controls.Add(Me.Label70)
    Me.TabPage1.Controls.Add(Me.Owner_Momsreg)
    Me.TabPage1.Controls.Add(Me.Label69)
    Me.TabPage1.Controls.Add(Me.Owner_Mobil)
    Me.TabPage1.Controls.Add(Me.Label4)
    Me.TabPage1.Controls.Add(Me.Owner_Postnr)
    Me.TabPage1.Controls.Add(Me.Owner_Bankgiro)
    Me.TabPage1.Controls.Add(Me.Owner_Plusgiro)
    Me.TabPage1.Controls.Add(Me.Owner_epost)
    Me.TabPage1.Controls.Add(Me.Owner_Telefax)
    Me.TabPage1.Controls.Add(Me.Owner_Telefon)
    Me.TabPage1.Controls.Add(Me.Owner_Ort)
    Me.TabPage1.Controls.Add(Me.Owner_Adress)
    Me.TabPage1.Controls.Add(Me.Owner_Orgnummer)
    Me.TabPage1.Controls.Add(Me.Owner_Namn)
    Me.TabPage1.Controls.Add(Me.Label19)
    Me.TabPage1.Controls.Add(Me.Label26)
    Me.TabPage1.Controls.Add(Me.Label27)
    Me.TabPage1.Controls.Add(Me.Label25)
    Me.TabPage1.Controls.Add(Me.Label23)
    Me.TabPage1.Controls.Add(Me.Label24)
    Me.TabPage1.Controls.Add(Me.Label22)
    Me.TabPage1.Controls.Add(Me.Label21)
    Me.TabPage1.Controls.Add(Me.Label20)
    Me.TabPage1.Controls.Add(Me.Label18)
    Me.TabPage1.Location = New System.Drawing.Point(4, 22)
    Me.TabPage1.Name = "TabPage1"
    Me.TabPage1.Size = New System.Drawing.Size(667, 387)
    Me.TabPage1.TabIndex = 0
    Me.TabPage1.Text = "Uppgifter"
    Me.TabPage1.UseVisualStyleBackColor = True
    'MaxBox3
    Me.MaxBox3.Location = New System.Drawing.Point(336, 184)
    Me.MaxBox3.MaxLength = 15
    Me.MaxBox3.Name = "MaxBox3"
    Me.MaxBox3.Size = New System.Drawing.Size(144, 21)
    Me.MaxBox3.TabIndex = 170
    Me.MaxBox3.Visible = False
    'Label11
    Me.Label11.AutoSize = True
    Me.Label11.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label11.Location = New System.Drawing.Point(336, 168)
    Me.Label11.Name = "Label11"
    Me.Label11.Size = New System.Drawing.Size(156, 13)
    Me.Label11.TabIndex = 171
    Me.Label11.Text = "Kundnr Colligent Inkasso:"
    Me.Label11.Visible = False
    'Label10
    Me.Label10.AutoSize = True
    Me.Label10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label10.ForeColor = System.Drawing.Color.Red
    Me.Label10.Location = New System.Drawing.Point(358, 310)
    Me.Label10.Name = "Label10"
    Me.Label10.Size = New System.Drawing.Size(93, 13)
    Me.Label10.TabIndex = 166
    Me.Label10.Text = "Export pågår..."
    Me.Label10.Visible = False
    'Button9
    Me.Button9.Enabled = False
    Me.Button9.Location = New System.Drawing.Point(358, 275)
    Me.Button9.Name = "Button9"
    Me.Button9.Size = New System.Drawing.Size(140, 32)
    Me.Button9.TabIndex = 165
    Me.Button9.Text = "Exportera information"
    Me.Button9.Visible = False
    'CheckBox4
    Me.CheckBox4.AutoSize = True
    Me.CheckBox4.Location = New System.Drawing.Point(340, 256)
    Me.CheckBox4.Name = "CheckBox4"
    Me.CheckBox4.Size = New System.Drawing.Size(270, 17)
    Me.CheckBox4.TabIndex = 164
    Me.CheckBox4.Text = "Ägaren skall ha tillgång till boendeportalen"
    Me.CheckBox4.UseVisualStyleBackColor = True
    Me.CheckBox4.Visible = False
    'CheckBox3
    Me.CheckBox3.AutoSize = True
    Me.CheckBox3.Location = New System.Drawing.Point(305, 26)
    Me.CheckBox3.Name = "CheckBox3"
    Me.CheckBox3.Size = New System.Drawing.Size(178, 17)
    Me.CheckBox3.TabIndex = 162
    Me.CheckBox3.Text = "Detta är en oäkta förening"
    Me.CheckBox3.UseVisualStyleBackColor = True
    'Button7
    Me.Button7.Location = New System.Drawing.Point(511, 326)
    Me.Button7.Name = "Button7"
    Me.Button7.Size = New System.Drawing.Size(101, 34)
    Me.Button7.TabIndex = 161
    Me.Button7.Text = "Sidfot..."
    Me.ToolTip1.SetToolTip(Me.Button7, "Ändra informationen på aviernas sidfot.")
    Me.Button7.UseVisualStyleBackColor = True
    'DateTimePicker2
    Me.DateTimePicker2.Enabled = False
    Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
    Me.DateTimePicker2.Location = New System.Drawing.Point(24, 272)
    Me.DateTimePicker2.Name = "DateTimePicker2"
    Me.DateTimePicker2.Size = New System.Drawing.Size(96, 21)
    Me.DateTimePicker2.TabIndex = 158
    'MaxBox6
    Me.MaxBox6.Location = New System.Drawing.Point(198, 272)
    Me.MaxBox6.MaxLength = 15
    Me.MaxBox6.Name = "MaxBox6"
    Me.MaxBox6.Size = New System.Drawing.Size(136, 21)
    Me.MaxBox6.TabIndex = 159
    Me.MaxBox6.Text = "0"
    'Label146
    Me.Label146.AutoSize = True
    Me.Label146.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label146.Location = New System.Drawing.Point(195, 257)
    Me.Label146.Name = "Label146"
    Me.Label146.Size = New System.Drawing.Size(77, 13)
    Me.Label146.TabIndex = 160
    Me.Label146.Text = "Total insats:"
    'CheckBox1
    Me.CheckBox1.Location = New System.Drawing.Point(8, 256)
    Me.CheckBox1.Name = "CheckBox1"
    Me.CheckBox1.Size = New System.Drawing.Size(184, 17)
    Me.CheckBox1.TabIndex = 157
    Me.CheckBox1.Text = "Ekonomisk plan registrerad"
    'Button2
    Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.Button2.ImageIndex = 5
    Me.Button2.ImageList = Me.ImageList1
    Me.Button2.Location = New System.Drawing.Point(8, 320)
    Me.Button2.Name = "Button2"
    Me.Button2.Size = New System.Drawing.Size(128, 40)
    Me.Button2.TabIndex = 156
    Me.Button2.Text = "Spara uppgifter"
    Me.Button2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    'ImageList1
    Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
    Me.ImageList1.Images.SetKeyName(0, "")
    Me.ImageList1.Images.SetKeyName(1, "")
    Me.ImageList1.Images.SetKeyName(2, "")
    Me.ImageList1.Images.SetKeyName(3, "")
    Me.ImageList1.Images.SetKeyName(4, "")
    Me.ImageList1.Images.SetKeyName(5, "")
    Me.ImageList1.Images.SetKeyName(6, "")
    Me.ImageList1.Images.SetKeyName(7, "")
    Me.ImageList1.Images.SetKeyName(8, "Home.ico")
    Me.ImageList1.Images.SetKeyName(9, "Previous_2.png")
    'MaxBox1
    Me.MaxBox1.Location = New System.Drawing.Point(248, 224)
    Me.MaxBox1.MaxLength = 30
    Me.MaxBox1.Name = "MaxBox1"
    Me.MaxBox1.Size = New System.Drawing.Size(232, 21)
    Me.MaxBox1.TabIndex = 140
    'Label3
    Me.Label3.AutoSize = True
    Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label3.Location = New System.Drawing.Point(248, 208)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(61, 13)
    Me.Label3.TabIndex = 155
    Me.Label3.Text = "Hemsida:"
    'kundnrag
    Me.kundnrag.Location = New System.Drawing.Point(216, 184)
    Me.kundnrag.MaxLength = 6
    Me.kundnrag.Name = "kundnrag"
    Me.kundnrag.Size = New System.Drawing.Size(104, 21)
    Me.kundnrag.TabIndex = 138
    Me.kundnrag.Visible = False
    'Label89
    Me.Label89.AutoSize = True
    Me.Label89.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label89.Location = New System.Drawing.Point(216, 168)
    Me.Label89.Name = "Label89"
    Me.Label89.Size = New System.Drawing.Size(109, 13)
    Me.Label89.TabIndex = 154
    Me.Label89.Text = "Kundnr Autogirot:"
    Me.Label89.Visible = False
    'Owner_Bolag
    Me.Owner_Bolag.Location = New System.Drawing.Point(240, 64)
    Me.Owner_Bolag.MaxLength = 6
    Me.Owner_Bolag.Name = "Owner_Bolag"
    Me.Owner_Bolag.Size = New System.Drawing.Size(72, 21)
    Me.Owner_Bolag.TabIndex = 129
    Me.Owner_Bolag.Visible = False
    'Label70
    Me.Label70.AutoSize = True
    Me.Label70.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label70.Location = New System.Drawing.Point(240, 48)
    Me.Label70.Name = "Label70"
    Me.Label70.Size = New System.Drawing.Size(123, 13)
    Me.Label70.TabIndex = 153
    Me.Label70.Text = "Bolag/Kostn.bärare:"
    Me.Label70.Visible = False
    'Owner_Momsreg
    Me.Owner_Momsreg.Location = New System.Drawing.Point(112, 64)
    Me.Owner_Momsreg.MaxLength = 15
    Me.Owner_Momsreg.Name = "Owner_Momsreg"
    Me.Owner_Momsreg.Size = New System.Drawing.Size(120, 21)
    Me.Owner_Momsreg.TabIndex = 128
    'Label69
    Me.Label69.AutoSize = True
    Me.Label69.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label69.Location = New System.Drawing.Point(112, 48)
    Me.Label69.Name = "Label69"
    Me.Label69.Size = New System.Drawing.Size(129, 13)
    Me.Label69.TabIndex = 152
    Me.Label69.Text = "Momsregistreringsnr:"
    'Owner_Mobil
    Me.Owner_Mobil.Location = New System.Drawing.Point(216, 144)
    Me.Owner_Mobil.MaxLength = 15
    Me.Owner_Mobil.Name = "Owner_Mobil"
    Me.Owner_Mobil.Size = New System.Drawing.Size(104, 21)
    Me.Owner_Mobil.TabIndex = 135
    'Label4
    Me.Label4.AutoSize = True
    Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label4.Location = New System.Drawing.Point(216, 128)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(41, 13)
    Me.Label4.TabIndex = 151
    Me.Label4.Text = "Mobil:"
    'Owner_Postnr
    Me.Owner_Postnr.Location = New System.Drawing.Point(256, 104)
    Me.Owner_Postnr.MaxLength = 10
    Me.Owner_Postnr.Name = "Owner_Postnr"
    Me.Owner_Postnr.Size = New System.Drawing.Size(72, 21)
    Me.Owner_Postnr.TabIndex = 131
    'Owner_Bankgiro
    Me.Owner_Bankgiro.Location = New System.Drawing.Point(112, 184)
    Me.Owner_Bankgiro.MaxLength = 15
    Me.Owner_Bankgiro.Name = "Owner_Bankgiro"
    Me.Owner_Bankgiro.Size = New System.Drawing.Size(96, 21)
    Me.Owner_Bankgiro.TabIndex = 137
    'Owner_Plusgiro
    Me.Owner_Plusgiro.Location = New System.Drawing.Point(8, 184)
    Me.Owner_Plusgiro.MaxLength = 15
    Me.Owner_Plusgiro.Name = "Owner_Plusgiro"
    Me.Owner_Plusgiro.Size = New System.Drawing.Size(96, 21)
    Me.Owner_Plusgiro.TabIndex = 136
    'Owner_epost
    Me.Owner_epost.Location = New System.Drawing.Point(8, 224)
    Me.Owner_epost.MaxLength = 50
    Me.Owner_epost.Name = "Owner_epost"
    Me.Owner_epost.Size = New System.Drawing.Size(232, 21)
    Me.Owner_epost.TabIndex = 139
    'Owner_Telefax
    Me.Owner_Telefax.Location = New System.Drawing.Point(112, 144)
    Me.Owner_Telefax.MaxLength = 15
    Me.Owner_Telefax.Name = "Owner_Telefax"
    Me.Owner_Telefax.Size = New System.Drawing.Size(96, 21)
    Me.Owner_Telefax.TabIndex = 134
    'Owner_Telefon
    Me.Owner_Telefon.Location = New System.Drawing.Point(8, 144)
    Me.Owner_Telefon.MaxLength = 15
    Me.Owner_Telefon.Name = "Owner_Telefon"
    Me.Owner_Telefon.Size = New System.Drawing.Size(96, 21)
    Me.Owner_Telefon.TabIndex = 133
    'Owner_Ort
    Me.Owner_Ort.Location = New System.Drawing.Point(336, 104)
    Me.Owner_Ort.MaxLength = 50
    Me.Owner_Ort.Name = "Owner_Ort"
    Me.Owner_Ort.Size = New System.Drawing.Size(192, 21)
    Me.Owner_Ort.TabIndex = 132
    'Owner_Adress
    Me.Owner_Adress.Location = New System.Drawing.Point(8, 104)
    Me.Owner_Adress.MaxLength = 50
    Me.Owner_Adress.Name = "Owner_Adress"
    Me.Owner_Adress.Size = New System.Drawing.Size(240, 21)
    Me.Owner_Adress.TabIndex = 130
    'Owner_Orgnummer
    Me.Owner_Orgnummer.Location = New System.Drawing.Point(8, 64)
    Me.Owner_Orgnummer.MaxLength = 11
    Me.Owner_Orgnummer.Name = "Owner_Orgnummer"
    Me.Owner_Orgnummer.Size = New System.Drawing.Size(96, 21)
    Me.Owner_Orgnummer.TabIndex = 127
    'Owner_Namn
    Me.Owner_Namn.BackColor = System.Drawing.Color.White
    Me.Owner_Namn.Location = New System.Drawing.Point(8, 24)
    Me.Owner_Namn.MaxLength = 50
    Me.Owner_Namn.Name = "Owner_Namn"
    Me.Owner_Namn.Size = New System.Drawing.Size(272, 21)
    Me.Owner_Namn.TabIndex = 126
    'Label19
    Me.Label19.AutoSize = True
    Me.Label19.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label19.Location = New System.Drawing.Point(8, 8)
    Me.Label19.Name = "Label19"
    Me.Label19.Size = New System.Drawing.Size(48, 13)
    Me.Label19.TabIndex = 141
    Me.Label19.Text = "Namn:"
    'Label26
    Me.Label26.AutoSize = True
    Me.Label26.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label26.Location = New System.Drawing.Point(8, 128)
    Me.Label26.Name = "Label26"
    Me.Label26.Size = New System.Drawing.Size(54, 13)
    Me.Label26.TabIndex = 150
    Me.Label26.Text = "Telefon:"
    'Label27
    Me.Label27.AutoSize = True
    Me.Label27.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label27.Location = New System.Drawing.Point(112, 128)
    Me.Label27.Name = "Label27"
    Me.Label27.Size = New System.Drawing.Size(54, 13)
    Me.Label27.TabIndex = 149
    Me.Label27.Text = "Telefax:"
    'Label25
    Me.Label25.AutoSize = True
    Me.Label25.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label25.Location = New System.Drawing.Point(8, 208)
    Me.Label25.Name = "Label25"
    Me.Label25.Size = New System.Drawing.Size(48, 13)
    Me.Label25.TabIndex = 148
    Me.Label25.Text = "e-post:"
    'Label23
    Me.Label23.AutoSize = True
    Me.Label23.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label23.Location = New System.Drawing.Point(8, 168)
    Me.Label23.Name = "Label23"
    Me.Label23.Size = New System.Drawing.Size(57, 13)
    Me.Label23.TabIndex = 147
    Me.Label23.Text = "Plusgiro:"
    'Label24
    Me.Label24.AutoSize = True
    Me.Label24.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label24.Location = New System.Drawing.Point(112, 168)
    Me.Label24.Name = "Label24"
    Me.Label24.Size = New System.Drawing.Size(63, 13)
    Me.Label24.TabIndex = 146
    Me.Label24.Text = "Bankgiro:"
    'Label22
    Me.Label22.AutoSize = True
    Me.Label22.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label22.Location = New System.Drawing.Point(256, 88)
    Me.Label22.Name = "Label22"
    Me.Label22.Size = New System.Drawing.Size(53, 13)
    Me.Label22.TabIndex = 145
    Me.Label22.Text = "Postnr:"
    'Label21
    Me.Label21.AutoSize = True
    Me.Label21.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label21.Location = New System.Drawing.Point(336, 88)
    Me.Label21.Name = "Label21"
    Me.Label21.Size = New System.Drawing.Size(31, 13)
    Me.Label21.TabIndex = 144
    Me.Label21.Text = "Ort:"
    'Label20
    Me.Label20.AutoSize = True
    Me.Label20.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label20.Location = New System.Drawing.Point(8, 88)
    Me.Label20.Name = "Label20"
    Me.Label20.Size = New System.Drawing.Size(56, 13)
    Me.Label20.TabIndex = 143
    Me.Label20.Text = "Adress:"
    'Label18
    Me.Label18.AutoSize = True
    Me.Label18.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label18.Location = New System.Drawing.Point(8, 48)
    Me.Label18.Name = "Label18"
    Me.Label18.Size = New System.Drawing.Size(92, 13)
    Me.Label18.TabIndex = 142
    Me.Label18.Text = "Org.nummer:"
    'TabPage8
    Me.TabPage8.Controls.Add(Me.ListView5)
    Me.TabPage8.Controls.Add(Me.Panel8)
    Me.TabPage8.Controls.Add(Me.Panel7)
    Me.TabPage8.Location = New System.Drawing.Point(4, 22)
    Me.TabPage8.Name = "TabPage8"
    Me.TabPage8.Size = New System.Drawing.Size(667, 387)
    Me.TabPage8.TabIndex = 7
    Me.TabPage8.Text = "Medlemmar"
    Me.TabPage8.UseVisualStyleBackColor = True
    'ListView5
    Me.ListView5.CheckBoxes = True
    Me.ListView5.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader14, Me.ColumnHeader15, Me.ColumnHeader16})
    Me.ListView5.Dock = System.Windows.Forms.DockStyle.Fill
    Me.ListView5.FullRowSelect = True
    Me.ListView5.GridLines = True
    Me.ListView5.HideSelection = False
    Me.ListView5.Location = New System.Drawing.Point(0, 0)
    Me.ListView5.MultiSelect = False
    Me.ListView5.Name = "ListView5"
    Me.ListView5.Size = New System.Drawing.Size(603, 357)
    Me.ListView5.TabIndex = 6
    Me.ListView5.UseCompatibleStateImageBehavior = False
    Me.ListView5.View = System.Windows.Forms.View.Details
    'ColumnHeader14
    Me.ColumnHeader14.Text = "Namn"
    Me.ColumnHeader14.Width = 200
    'ColumnHeader15
    Me.ColumnHeader15.Text = "Medlem sedan"
    Me.ColumnHeader15.Width = 140
    'ColumnHeader16
    Me.ColumnHeader16.Text = "Boende"
    Me.ColumnHeader16.Width = 150
    'Panel8
    Me.Panel8.Controls.Add(Me.CheckBox2)
    Me.Panel8.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.Panel8.Location = New System.Drawing.Point(0, 357)
    Me.Panel8.Name = "Panel8"
    Me.Panel8.Size = New System.Drawing.Size(603, 30)
    Me.Panel8.TabIndex = 5
    'CheckBox2
    Me.CheckBox2.AutoSize = True
    Me.CheckBox2.Location = New System.Drawing.Point(8, 6)
    Me.CheckBox2.Name = "CheckBox2"
    Me.CheckBox2.Size = New System.Drawing.Size(166, 17)
    Me.CheckBox2.TabIndex = 0
    Me.CheckBox2.Text = "Markera/Avmarkera alla"
    Me.CheckBox2.UseVisualStyleBackColor = True
    'Panel7
    Me.Panel7.Controls.Add(Me.Button8)
    Me.Panel7.Controls.Add(Me.Btn_brevmedlemmar)
    Me.Panel7.Controls.Add(Me.Btn_epostmedlemmar)
    Me.Panel7.Controls.Add(Me.Btn_delmedlem)
    Me.Panel7.Controls.Add(Me.Btn_addmedlem)
    Me.Panel7.Dock = System.Windows.Forms.DockStyle.Right
    Me.Panel7.Location = New System.Drawing.Point(603, 0)
    Me.Panel7.Name = "Panel7"
    Me.Panel7.Size = New System.Drawing.Size(64, 387)
    Me.Panel7.TabIndex = 4
    'Button8
    Me.Button8.ImageIndex = 9
    Me.Button8.ImageList = Me.ImageList1
    Me.Button8.Location = New System.Drawing.Point(11, 61)
    Me.Button8.Name = "Button8"
    Me.Button8.Size = New System.Drawing.Size(40, 40)
    Me.Button8.TabIndex = 5
    Me.ToolTip1.SetToolTip(Me.Button8, "Hämta befintlig person")
    'Btn_brevmedlemmar
    Me.Btn_brevmedlemmar.DialogResult = System.Windows.Forms.DialogResult.No
    Me.Btn_brevmedlemmar.Enabled = False
    Me.Btn_brevmedlemmar.ImageIndex = 4
    Me.Btn_brevmedlemmar.ImageList = Me.ImageList1
    Me.Btn_brevmedlemmar.Location = New System.Drawing.Point(11, 208)
    Me.Btn_brevmedlemmar.Name = "Btn_brevmedlemmar"
    Me.Btn_brevmedlemmar.Size = New System.Drawing.Size(40, 40)
    Me.Btn_brevmedlemmar.TabIndex = 4
    Me.ToolTip1.SetToolTip(Me.Btn_brevmedlemmar, "Skapa/Skicka brev till markerade medlemmar")
    'Btn_epostmedlemmar
    Me.Btn_epostmedlemmar.Enabled = False
    Me.Btn_epostmedlemmar.ImageIndex = 3
    Me.Btn_epostmedlemmar.ImageList = Me.ImageList1
    Me.Btn_epostmedlemmar.Location = New System.Drawing.Point(11, 162)
    Me.Btn_epostmedlemmar.Name = "Btn_epostmedlemmar"
    Me.Btn_epostmedlemmar.Size = New System.Drawing.Size(40, 40)
    Me.Btn_epostmedlemmar.TabIndex = 3
    Me.ToolTip1.SetToolTip(Me.Btn_epostmedlemmar, "Skicka e-post till markerade medlemmar")
    'Btn_delmedlem
    Me.Btn_delmedlem.Enabled = False
    Me.Btn_delmedlem.ImageIndex = 1
    Me.Btn_delmedlem.ImageList = Me.ImageList1
    Me.Btn_delmedlem.Location = New System.Drawing.Point(11, 104)
    Me.Btn_delmedlem.Name = "Btn_delmedlem"
    Me.Btn_delmedlem.Size = New System.Drawing.Size(40, 40)
    Me.Btn_delmedlem.TabIndex = 2
    Me.ToolTip1.SetToolTip(Me.Btn_delmedlem, "Ta bort")
    'Btn_addmedlem
    Me.Btn_addmedlem.ImageIndex = 0
    Me.Btn_addmedlem.ImageList = Me.ImageList1
    Me.Btn_addmedlem.Location = New System.Drawing.Point(11, 18)
    Me.Btn_addmedlem.Name = "Btn_addmedlem"
    Me.Btn_addmedlem.Size = New System.Drawing.Size(40, 40)
    Me.Btn_addmedlem.TabIndex = 0
    Me.ToolTip1.SetToolTip(Me.Btn_addmedlem, "Lägg till medlem")
    'TabPage2
    Me.TabPage2.Controls.Add(Me.Panel3)
    Me.TabPage2.Controls.Add(Me.ListView1)
    Me.TabPage2.Location = New System.Drawing.Point(4, 22)
    Me.TabPage2.Name = "TabPage2"
    Me.TabPage2.Size = New System.Drawing.Size(667, 387)
    Me.TabPage2.TabIndex = 1
    Me.TabPage2.Text = "Styrelse"
    Me.TabPage2.UseVisualStyleBackColor = True
    'Panel3
    Me.Panel3.Controls.Add(Me.Btn_brev)
    Me.Panel3.Controls.Add(Me.Btn_epost)
    Me.Panel3.Controls.Add(Me.Btn_tabortsty)
    Me.Panel3.Controls.Add(Me.Btn_ändrasty)
    Me.Panel3.Controls.Add(Me.Btn_läggtillsty)
    Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
    Me.Panel3.Location = New System.Drawing.Point(603, 0)
    Me.Panel3.Name = "Panel3"
    Me.Panel3.Size = New System.Drawing.Size(64, 387)
    Me.Panel3.TabIndex = 3
    'Btn_brev
    Me.Btn_brev.DialogResult = System.Windows.Forms.DialogResult.No
    Me.Btn_brev.ImageIndex = 4
    Me.Btn_brev.ImageList = Me.ImageList1
    Me.Btn_brev.Location = New System.Drawing.Point(11, 214)
    Me.Btn_brev.Name = "Btn_brev"
    Me.Btn_brev.Size = New System.Drawing.Size(40, 40)
    Me.Btn_brev.TabIndex = 4
    Me.ToolTip1.SetToolTip(Me.Btn_brev, "Skapa/Skicka brev till markerade styrelsemedlemmar")
    'Btn_epost
    Me.Btn_epost.ImageIndex = 3
    Me.Btn_epost.ImageList = Me.ImageList1
    Me.Btn_epost.Location = New System.Drawing.Point(11, 168)
    Me.Btn_epost.Name = "Btn_epost"
    Me.Btn_epost.Size = New System.Drawing.Size(40, 40)
    Me.Btn_epost.TabIndex = 3
    Me.ToolTip1.SetToolTip(Me.Btn_epost, "Skicka e-post till markerade styrelsemedlemmar")
    'Btn_tabortsty
    Me.Btn_tabortsty.Enabled = False
    Me.Btn_tabortsty.ImageIndex = 1
    Me.Btn_tabortsty.ImageList = Me.ImageList1
    Me.Btn_tabortsty.Location = New System.Drawing.Point(11, 106)
    Me.Btn_tabortsty.Name = "Btn_tabortsty"
    Me.Btn_tabortsty.Size = New System.Drawing.Size(40, 40)
    Me.Btn_tabortsty.TabIndex = 2
    Me.ToolTip1.SetToolTip(Me.Btn_tabortsty, "Ta bort")
    'Btn_ändrasty
    Me.Btn_ändrasty.Enabled = False
    Me.Btn_ändrasty.ImageIndex = 2
    Me.Btn_ändrasty.ImageList = Me.ImageList1
    Me.Btn_ändrasty.Location = New System.Drawing.Point(11, 62)
    Me.Btn_ändrasty.Name = "Btn_ändrasty"
    Me.Btn_ändrasty.Size = New System.Drawing.Size(40, 40)
    Me.Btn_ändrasty.TabIndex = 1
    Me.ToolTip1.SetToolTip(Me.Btn_ändrasty, "Ändra")
    'Btn_läggtillsty
    Me.Btn_läggtillsty.ImageIndex = 0
    Me.Btn_läggtillsty.ImageList = Me.ImageList1
    Me.Btn_läggtillsty.Location = New System.Drawing.Point(11, 18)
    Me.Btn_läggtillsty.Name = "Btn_läggtillsty"
    Me.Btn_läggtillsty.Size = New System.Drawing.Size(40, 40)
    Me.Btn_läggtillsty.TabIndex = 0
    Me.ToolTip1.SetToolTip(Me.Btn_läggtillsty, "Lägg till styrelsemedlem")
    'ListView1
    Me.ListView1.CheckBoxes = True
    Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
    Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.ListView1.FullRowSelect = True
    Me.ListView1.GridLines = True
    Me.ListView1.HideSelection = False
    Me.ListView1.Location = New System.Drawing.Point(0, 0)
    Me.ListView1.MultiSelect = False
    Me.ListView1.Name = "ListView1"
    Me.ListView1.Size = New System.Drawing.Size(667, 387)
    Me.ListView1.TabIndex = 2
    Me.ListView1.UseCompatibleStateImageBehavior = False
    Me.ListView1.View = System.Windows.Forms.View.Details
    'ColumnHeader1
    Me.ColumnHeader1.Text = "Namn"
    Me.ColumnHeader1.Width = 129
    'ColumnHeader2
    Me.ColumnHeader2.Text = "Uppgift"
    Me.ColumnHeader2.Width = 87
    'ColumnHeader3
    Me.ColumnHeader3.Text = "Telefon"
    Me.ColumnHeader3.Width = 85
    'ColumnHeader4
    Me.ColumnHeader4.Text = "E-post"
    Me.ColumnHeader4.Width = 155
    'TabPage6
    Me.TabPage6.Controls.Add(Me.Label7)
    Me.TabPage6.Controls.Add(Me.Button25)
    Me.TabPage6.Controls.Add(Me.Label40)
    Me.TabPage6.Controls.Add(Me.TextBox4)
    Me.TabPage6.Controls.Add(Me.ComboBox6)
    Me.TabPage6.Controls.Add(Me.Label38)
    Me.TabPage6.Location = New System.Drawing.Point(4, 22)
    Me.TabPage6.Name = "TabPage6"
    Me.TabPage6.Size = New System.Drawing.Size(667, 387)
    Me.TabPage6.TabIndex = 5
    Me.TabPage6.Text = "Inre fond"
    Me.TabPage6.UseVisualStyleBackColor = True
    'Label7
    Me.Label7.Location = New System.Drawing.Point(8, 147)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(514, 30)
    Me.Label7.TabIndex = 158
    Me.Label7.Text = "Under Register-Inställningar-Bostadsrätt kan Ni ställa in om behållningen skall s" & _
    "ynas på avin."
    'Button25
    Me.Button25.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.Button25.ImageIndex = 5
    Me.Button25.ImageList = Me.ImageList1
    Me.Button25.Location = New System.Drawing.Point(8, 88)
    Me.Button25.Name = "Button25"
    Me.Button25.Size = New System.Drawing.Size(128, 40)
    Me.Button25.TabIndex = 157
    Me.Button25.Text = "Spara uppgifter"
    Me.Button25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    'Label40
    Me.Label40.AutoSize = True
    Me.Label40.Enabled = False
    Me.Label40.Location = New System.Drawing.Point(96, 59)
    Me.Label40.Name = "Label40"
    Me.Label40.Size = New System.Drawing.Size(169, 13)
    Me.Label40.TabIndex = 8
    Me.Label40.Text = "% på den aviserad avgiften."
    'TextBox4
    Me.TextBox4.Enabled = False
    Me.TextBox4.Location = New System.Drawing.Point(8, 56)
    Me.TextBox4.MaxLength = 8
    Me.TextBox4.Name = "TextBox4"
    Me.TextBox4.Size = New System.Drawing.Size(80, 21)
    Me.TextBox4.TabIndex = 7
    Me.TextBox4.Text = "0"
    'ComboBox6
    Me.ComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.ComboBox6.Items.AddRange(New Object() {"[Ingen avsättning skall ske]", "- procent på avgiften", "- med ett fast belopp, samma för alla bostadsrätter", "- med ett belopp fördelat per andelstal"})
    Me.ComboBox6.Location = New System.Drawing.Point(8, 24)
    Me.ComboBox6.Name = "ComboBox6"
    Me.ComboBox6.Size = New System.Drawing.Size(328, 21)
    Me.ComboBox6.TabIndex = 5
    'Label38
    Me.Label38.AutoSize = True
    Me.Label38.Location = New System.Drawing.Point(8, 8)
    Me.Label38.Name = "Label38"
    Me.Label38.Size = New System.Drawing.Size(318, 13)
    Me.Label38.TabIndex = 6
    Me.Label38.Text = "Avsättning till den inre fonden sker vid avisering med:"
    'TabPage4
    Me.TabPage4.Controls.Add(Me.ListView3)
    Me.TabPage4.Controls.Add(Me.Panel5)
    Me.TabPage4.Location = New System.Drawing.Point(4, 22)
    Me.TabPage4.Name = "TabPage4"
    Me.TabPage4.Size = New System.Drawing.Size(667, 387)
    Me.TabPage4.TabIndex = 3
    Me.TabPage4.Text = "Yttre fond"
    Me.TabPage4.UseVisualStyleBackColor = True
    'ListView3
    Me.ListView3.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7, Me.ColumnHeader8, Me.ColumnHeader13})
    Me.ListView3.Dock = System.Windows.Forms.DockStyle.Fill
    Me.ListView3.FullRowSelect = True
    Me.ListView3.GridLines = True
    Me.ListView3.HideSelection = False
    Me.ListView3.Location = New System.Drawing.Point(0, 0)
    Me.ListView3.Name = "ListView3"
    Me.ListView3.Size = New System.Drawing.Size(595, 387)
    Me.ListView3.TabIndex = 5
    Me.ListView3.UseCompatibleStateImageBehavior = False
    Me.ListView3.View = System.Windows.Forms.View.Details
    'ColumnHeader7
    Me.ColumnHeader7.Text = "Datum"
    Me.ColumnHeader7.Width = 88
    'ColumnHeader8
    Me.ColumnHeader8.Text = "Belopp"
    Me.ColumnHeader8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    Me.ColumnHeader8.Width = 124
    'ColumnHeader13
    Me.ColumnHeader13.Text = "Notering"
    Me.ColumnHeader13.Width = 209
    'Panel5
    Me.Panel5.Controls.Add(Me.Btn_tabortytt)
    Me.Panel5.Controls.Add(Me.Btn_ändraytt)
    Me.Panel5.Controls.Add(Me.Btn_läggtillytt)
    Me.Panel5.Dock = System.Windows.Forms.DockStyle.Right
    Me.Panel5.Location = New System.Drawing.Point(595, 0)
    Me.Panel5.Name = "Panel5"
    Me.Panel5.Size = New System.Drawing.Size(72, 387)
    Me.Panel5.TabIndex = 6
    'Btn_tabortytt
    Me.Btn_tabortytt.Enabled = False
    Me.Btn_tabortytt.ImageIndex = 1
    Me.Btn_tabortytt.ImageList = Me.ImageList1
    Me.Btn_tabortytt.Location = New System.Drawing.Point(16, 112)
    Me.Btn_tabortytt.Name = "Btn_tabortytt"
    Me.Btn_tabortytt.Size = New System.Drawing.Size(40, 40)
    Me.Btn_tabortytt.TabIndex = 4
    'Btn_ändraytt
    Me.Btn_ändraytt.Enabled = False
    Me.Btn_ändraytt.ImageIndex = 2
    Me.Btn_ändraytt.ImageList = Me.ImageList1
    Me.Btn_ändraytt.Location = New System.Drawing.Point(16, 64)
    Me.Btn_ändraytt.Name = "Btn_ändraytt"
    Me.Btn_ändraytt.Size = New System.Drawing.Size(40, 40)
    Me.Btn_ändraytt.TabIndex = 3
    'Btn_läggtillytt
    Me.Btn_läggtillytt.ImageIndex = 0
    Me.Btn_läggtillytt.ImageList = Me.ImageList1
    Me.Btn_läggtillytt.Location = New System.Drawing.Point(16, 16)
    Me.Btn_läggtillytt.Name = "Btn_läggtillytt"
    Me.Btn_läggtillytt.Size = New System.Drawing.Size(40, 40)
    Me.Btn_läggtillytt.TabIndex = 2
    'TabPage3
    Me.TabPage3.Controls.Add(Me.ListView2)
    Me.TabPage3.Controls.Add(Me.Panel4)
    Me.TabPage3.Location = New System.Drawing.Point(4, 22)
    Me.TabPage3.Name = "TabPage3"
    Me.TabPage3.Size = New System.Drawing.Size(667, 387)
    Me.TabPage3.TabIndex = 2
    Me.TabPage3.Text = "Kapitaltillskott"
    Me.TabPage3.UseVisualStyleBackColor = True
    'ListView2
    Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6})
    Me.ListView2.Dock = System.Windows.Forms.DockStyle.Fill
    Me.ListView2.FullRowSelect = True
    Me.ListView2.GridLines = True
    Me.ListView2.HideSelection = False
    Me.ListView2.Location = New System.Drawing.Point(0, 0)
    Me.ListView2.Name = "ListView2"
    Me.ListView2.Size = New System.Drawing.Size(595, 387)
    Me.ListView2.TabIndex = 3
    Me.ListView2.UseCompatibleStateImageBehavior = False
    Me.ListView2.View = System.Windows.Forms.View.Details
    'ColumnHeader5
    Me.ColumnHeader5.Text = "Datum"
    Me.ColumnHeader5.Width = 88
    'ColumnHeader6
    Me.ColumnHeader6.Text = "Belopp"
    Me.ColumnHeader6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    Me.ColumnHeader6.Width = 124
    'Panel4
    Me.Panel4.Controls.Add(Me.Btn_tabortkap)
    Me.Panel4.Controls.Add(Me.Btn_ändrakap)
    Me.Panel4.Controls.Add(Me.Btn_läggtillkap)
    Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
    Me.Panel4.Location = New System.Drawing.Point(595, 0)
    Me.Panel4.Name = "Panel4"
    Me.Panel4.Size = New System.Drawing.Size(72, 387)
    Me.Panel4.TabIndex = 4
    'Btn_tabortkap
    Me.Btn_tabortkap.Enabled = False
    Me.Btn_tabortkap.ImageIndex = 1
    Me.Btn_tabortkap.ImageList = Me.ImageList1
    Me.Btn_tabortkap.Location = New System.Drawing.Point(16, 112)
    Me.Btn_tabortkap.Name = "Btn_tabortkap"
    Me.Btn_tabortkap.Size = New System.Drawing.Size(40, 40)
    Me.Btn_tabortkap.TabIndex = 4
    'Btn_ändrakap
    Me.Btn_ändrakap.Enabled = False
    Me.Btn_ändrakap.ImageIndex = 2
    Me.Btn_ändrakap.ImageList = Me.ImageList1
    Me.Btn_ändrakap.Location = New System.Drawing.Point(16, 64)
    Me.Btn_ändrakap.Name = "Btn_ändrakap"
    Me.Btn_ändrakap.Size = New System.Drawing.Size(40, 40)
    Me.Btn_ändrakap.TabIndex = 3
    'Btn_läggtillkap
    Me.Btn_läggtillkap.ImageIndex = 0
    Me.Btn_läggtillkap.ImageList = Me.ImageList1
    Me.Btn_läggtillkap.Location = New System.Drawing.Point(16, 16)
    Me.Btn_läggtillkap.Name = "Btn_läggtillkap"
    Me.Btn_läggtillkap.Size = New System.Drawing.Size(40, 40)
    Me.Btn_läggtillkap.TabIndex = 2
    'TabPage5
    Me.TabPage5.Controls.Add(Me.ListView4)
    Me.TabPage5.Controls.Add(Me.Panel6)
    Me.TabPage5.Location = New System.Drawing.Point(4, 22)
    Me.TabPage5.Name = "TabPage5"
    Me.TabPage5.Size = New System.Drawing.Size(667, 387)
    Me.TabPage5.TabIndex = 4
    Me.TabPage5.Text = "Andelstal"
    Me.TabPage5.UseVisualStyleBackColor = True
    'ListView4
    Me.ListView4.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader9, Me.ColumnHeader12, Me.ColumnHeader10, Me.ColumnHeader11})
    Me.ListView4.Dock = System.Windows.Forms.DockStyle.Fill
    Me.ListView4.FullRowSelect = True
    Me.ListView4.GridLines = True
    Me.ListView4.HideSelection = False
    Me.ListView4.Location = New System.Drawing.Point(0, 0)
    Me.ListView4.Name = "ListView4"
    Me.ListView4.Size = New System.Drawing.Size(595, 387)
    Me.ListView4.TabIndex = 7
    Me.ListView4.UseCompatibleStateImageBehavior = False
    Me.ListView4.View = System.Windows.Forms.View.Details
    'ColumnHeader9
    Me.ColumnHeader9.Text = "Objekt"
    Me.ColumnHeader9.Width = 179
    'ColumnHeader12
    Me.ColumnHeader12.Text = "m²"
    Me.ColumnHeader12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    'ColumnHeader10
    Me.ColumnHeader10.Text = "Andelstal"
    Me.ColumnHeader10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
    Me.ColumnHeader10.Width = 76
    'ColumnHeader11
    Me.ColumnHeader11.Text = ""
    Me.ColumnHeader11.Width = 139
    'Panel6
    Me.Panel6.Controls.Add(Me.Button10)
    Me.Panel6.Controls.Add(Me.Button3)
    Me.Panel6.Controls.Add(Me.Button6)
    Me.Panel6.Controls.Add(Me.btn_ändraandelstal)
    Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
    Me.Panel6.Location = New System.Drawing.Point(595, 0)
    Me.Panel6.Name = "Panel6"
    Me.Panel6.Size = New System.Drawing.Size(72, 387)
    Me.Panel6.TabIndex = 8
    'Button3
    Me.Button3.ImageIndex = 7
    Me.Button3.ImageList = Me.ImageList1
    Me.Button3.Location = New System.Drawing.Point(16, 117)
    Me.Button3.Name = "Button3"
    Me.Button3.Size = New System.Drawing.Size(40, 40)
    Me.Button3.TabIndex = 5
    Me.ToolTip1.SetToolTip(Me.Button3, "Utför ny fördelning av andelstal baserat på insatsen")
    'Button6
    Me.Button6.ImageIndex = 8
    Me.Button6.ImageList = Me.ImageList1
    Me.Button6.Location = New System.Drawing.Point(16, 68)
    Me.Button6.Name = "Button6"
    Me.Button6.Size = New System.Drawing.Size(40, 40)
    Me.Button6.TabIndex = 4
    Me.ToolTip1.SetToolTip(Me.Button6, "Utför ny fördelning av andelstal baserat på ytan")
    'btn_ändraandelstal
    Me.btn_ändraandelstal.Enabled = False
    Me.btn_ändraandelstal.ImageIndex = 2
    Me.btn_ändraandelstal.ImageList = Me.ImageList1
    Me.btn_ändraandelstal.Location = New System.Drawing.Point(16, 19)
    Me.btn_ändraandelstal.Name = "btn_ändraandelstal"
    Me.btn_ändraandelstal.Size = New System.Drawing.Size(40, 40)
    Me.btn_ändraandelstal.TabIndex = 3
    Me.ToolTip1.SetToolTip(Me.btn_ändraandelstal, "Ändra andelstal")
    'TabPage7
    Me.TabPage7.Controls.Add(Me.DateTimePicker1)
    Me.TabPage7.Controls.Add(Me.Label6)
    Me.TabPage7.Controls.Add(Me.Button5)
    Me.TabPage7.Controls.Add(Me.Button4)
    Me.TabPage7.Controls.Add(Me.RichTextBox1)
    Me.TabPage7.Controls.Add(Me.Label5)
    Me.TabPage7.Location = New System.Drawing.Point(4, 22)
    Me.TabPage7.Name = "TabPage7"
    Me.TabPage7.Size = New System.Drawing.Size(667, 387)
    Me.TabPage7.TabIndex = 6
    Me.TabPage7.Text = "Beskrivning"
    Me.TabPage7.UseVisualStyleBackColor = True
    'DateTimePicker1
    Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
    Me.DateTimePicker1.Location = New System.Drawing.Point(8, 24)
    Me.DateTimePicker1.Name = "DateTimePicker1"
    Me.DateTimePicker1.Size = New System.Drawing.Size(104, 21)
    Me.DateTimePicker1.TabIndex = 160
    'Label6
    Me.Label6.AutoSize = True
    Me.Label6.Location = New System.Drawing.Point(8, 8)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(112, 13)
    Me.Label6.TabIndex = 159
    Me.Label6.Text = "Förening bildades:"
    'Button5
    Me.Button5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.Button5.ImageIndex = 6
    Me.Button5.ImageList = Me.ImageList1
    Me.Button5.Location = New System.Drawing.Point(8, 248)
    Me.Button5.Name = "Button5"
    Me.Button5.Size = New System.Drawing.Size(144, 40)
    Me.Button5.TabIndex = 158
    Me.Button5.Text = "Bilder"
    Me.Button5.Visible = False
    'Button4
    Me.Button4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.Button4.ImageIndex = 5
    Me.Button4.ImageList = Me.ImageList1
    Me.Button4.Location = New System.Drawing.Point(8, 200)
    Me.Button4.Name = "Button4"
    Me.Button4.Size = New System.Drawing.Size(144, 40)
    Me.Button4.TabIndex = 157
    Me.Button4.Text = "Spara beskrivning"
    Me.Button4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    'RichTextBox1
    Me.RichTextBox1.Location = New System.Drawing.Point(8, 64)
    Me.RichTextBox1.Name = "RichTextBox1"
    Me.RichTextBox1.Size = New System.Drawing.Size(528, 128)
    Me.RichTextBox1.TabIndex = 1
    Me.RichTextBox1.Text = ""
    'Label5
    Me.Label5.AutoSize = True
    Me.Label5.Location = New System.Drawing.Point(8, 48)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(79, 13)
    Me.Label5.TabIndex = 0
    Me.Label5.Text = "Beskrivning:"
    'TabPage9
    Me.TabPage9.Controls.Add(Me.GroupBox2)
    Me.TabPage9.Controls.Add(Me.GroupBox1)
    Me.TabPage9.Controls.Add(Me.TextBox6)
    Me.TabPage9.Controls.Add(Me.Button28)
    Me.TabPage9.Controls.Add(Me.Label41)
    Me.TabPage9.Controls.Add(Me.Label2)
    Me.TabPage9.Controls.Add(Me.TextBox1)
    Me.TabPage9.Controls.Add(Me.Button26)
    Me.TabPage9.Controls.Add(Me.CheckBox12)
    Me.TabPage9.Controls.Add(Me.CheckBox11)
    Me.TabPage9.Location = New System.Drawing.Point(4, 22)
    Me.TabPage9.Name = "TabPage9"
    Me.TabPage9.Size = New System.Drawing.Size(667, 387)
    Me.TabPage9.TabIndex = 8
    Me.TabPage9.Text = "Inställningar"
    Me.TabPage9.UseVisualStyleBackColor = True
    'GroupBox2
    Me.GroupBox2.Controls.Add(Me.ComboBox3)
    Me.GroupBox2.Controls.Add(Me.Label9)
    Me.GroupBox2.Controls.Add(Me.Label92)
    Me.GroupBox2.Controls.Add(Me.TextBox21)
    Me.GroupBox2.Location = New System.Drawing.Point(390, 144)
    Me.GroupBox2.Name = "GroupBox2"
    Me.GroupBox2.Size = New System.Drawing.Size(241, 114)
    Me.GroupBox2.TabIndex = 186
    Me.GroupBox2.TabStop = False
    Me.GroupBox2.Text = "Pantsättningsavgift"
    'ComboBox3
    Me.ComboBox3.FormattingEnabled = True
    Me.ComboBox3.Location = New System.Drawing.Point(16, 80)
    Me.ComboBox3.Name = "ComboBox3"
    Me.ComboBox3.Size = New System.Drawing.Size(206, 21)
    Me.ComboBox3.TabIndex = 186
    'Label9
    Me.Label9.AutoSize = True
    Me.Label9.Location = New System.Drawing.Point(13, 64)
    Me.Label9.Name = "Label9"
    Me.Label9.Size = New System.Drawing.Size(76, 13)
    Me.Label9.TabIndex = 185
    Me.Label9.Text = "Tilläggskod:"
    'Label92
    Me.Label92.AutoSize = True
    Me.Label92.Location = New System.Drawing.Point(13, 23)
    Me.Label92.Name = "Label92"
    Me.Label92.Size = New System.Drawing.Size(120, 13)
    Me.Label92.TabIndex = 184
    Me.Label92.Text = "Pantsättningsavgift:"
    'TextBox21
    Me.TextBox21.Enabled = False
    Me.TextBox21.Location = New System.Drawing.Point(16, 40)
    Me.TextBox21.Name = "TextBox21"
    Me.TextBox21.Size = New System.Drawing.Size(100, 21)
    Me.TextBox21.TabIndex = 183
    Me.TextBox21.Text = "0"
    'GroupBox1
    Me.GroupBox1.Controls.Add(Me.ComboBox2)
    Me.GroupBox1.Controls.Add(Me.Label8)
    Me.GroupBox1.Controls.Add(Me.TextBox20)
    Me.GroupBox1.Controls.Add(Me.Label91)
    Me.GroupBox1.Location = New System.Drawing.Point(390, 14)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(241, 114)
    Me.GroupBox1.TabIndex = 185
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "Överlåtelse"
    'ComboBox2
    Me.ComboBox2.FormattingEnabled = True
    Me.ComboBox2.Location = New System.Drawing.Point(16, 80)
    Me.ComboBox2.Name = "ComboBox2"
    Me.ComboBox2.Size = New System.Drawing.Size(206, 21)
    Me.ComboBox2.TabIndex = 184
    'Label8
    Me.Label8.AutoSize = True
    Me.Label8.Location = New System.Drawing.Point(13, 64)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(76, 13)
    Me.Label8.TabIndex = 183
    Me.Label8.Text = "Tilläggskod:"
    'TextBox20
    Me.TextBox20.Enabled = False
    Me.TextBox20.Location = New System.Drawing.Point(16, 40)
    Me.TextBox20.Name = "TextBox20"
    Me.TextBox20.Size = New System.Drawing.Size(100, 21)
    Me.TextBox20.TabIndex = 181
    Me.TextBox20.Text = "0"
    'Label91
    Me.Label91.AutoSize = True
    Me.Label91.Location = New System.Drawing.Point(13, 23)
    Me.Label91.Name = "Label91"
    Me.Label91.Size = New System.Drawing.Size(109, 13)
    Me.Label91.TabIndex = 182
    Me.Label91.Text = "Överlåtelseavgift:"
    'TextBox6
    Me.TextBox6.Enabled = False
    Me.TextBox6.Location = New System.Drawing.Point(24, 181)
    Me.TextBox6.MaxLength = 50
    Me.TextBox6.Name = "TextBox6"
    Me.TextBox6.ReadOnly = True
    Me.TextBox6.Size = New System.Drawing.Size(301, 21)
    Me.TextBox6.TabIndex = 178
    'Button28
    Me.Button28.Enabled = False
    Me.Button28.Location = New System.Drawing.Point(332, 180)
    Me.Button28.Name = "Button28"
    Me.Button28.Size = New System.Drawing.Size(30, 21)
    Me.Button28.TabIndex = 180
    Me.Button28.Text = "..."
    Me.Button28.UseVisualStyleBackColor = True
    'Label41
    Me.Label41.AutoSize = True
    Me.Label41.ForeColor = System.Drawing.SystemColors.ControlText
    Me.Label41.Location = New System.Drawing.Point(21, 166)
    Me.Label41.Name = "Label41"
    Me.Label41.Size = New System.Drawing.Size(331, 13)
    Me.Label41.TabIndex = 179
    Me.Label41.Text = "Spara data-filer i följande bibliotek (info.ku, kured mm):"
    'Label2
    Me.Label2.AutoSize = True
    Me.Label2.ForeColor = System.Drawing.Color.Red
    Me.Label2.Location = New System.Drawing.Point(24, 62)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(251, 13)
    Me.Label2.TabIndex = 177
    Me.Label2.Text = "Datum och belopp tillkommer efter texten."
    'TextBox1
    Me.TextBox1.Enabled = False
    Me.TextBox1.Location = New System.Drawing.Point(24, 38)
    Me.TextBox1.MaxLength = 50
    Me.TextBox1.Name = "TextBox1"
    Me.TextBox1.Size = New System.Drawing.Size(328, 21)
    Me.TextBox1.TabIndex = 176
    Me.TextBox1.Text = "Behållning i inre fond vid aviseringstillfälle"
    'Button26
    Me.Button26.Enabled = False
    Me.Button26.Location = New System.Drawing.Point(24, 118)
    Me.Button26.Name = "Button26"
    Me.Button26.Size = New System.Drawing.Size(152, 36)
    Me.Button26.TabIndex = 175
    Me.Button26.Text = "Journalinställningar"
    'CheckBox12
    Me.CheckBox12.Enabled = False
    Me.CheckBox12.Location = New System.Drawing.Point(8, 86)
    Me.CheckBox12.Name = "CheckBox12"
    Me.CheckBox12.Size = New System.Drawing.Size(328, 32)
    Me.CheckBox12.TabIndex = 174
    Me.CheckBox12.Text = "Jag vill ta ut journaler för överföring av bokförings- underlag."
    'CheckBox11
    Me.CheckBox11.Enabled = False
    Me.CheckBox11.Location = New System.Drawing.Point(8, 14)
    Me.CheckBox11.Name = "CheckBox11"
    Me.CheckBox11.Size = New System.Drawing.Size(280, 24)
    Me.CheckBox11.TabIndex = 173
    Me.CheckBox11.Text = "Visa innestående medel i inre fond på avin"
    'Button10
    Me.Button10.Enabled = False
    Me.Button10.ImageIndex = 1
    Me.Button10.ImageList = Me.ImageList1
    Me.Button10.Location = New System.Drawing.Point(16, 166)
    Me.Button10.Name = "Button10"
    Me.Button10.Size = New System.Drawing.Size(40, 40)
    Me.Button10.TabIndex = 6
    Me.ToolTip1.SetToolTip(Me.Button10, "Ta bort andelstal")
    'frmBRF
    Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
    Me.ClientSize = New System.Drawing.Size(675, 517)
    Me.Controls.Add(Me.TabControl1)
    Me.Controls.Add(Me.Panel2)
    Me.Controls.Add(Me.Panel1)
    Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Name = "frmBRF"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Föreningsuppgifter"
    Me.Panel1.ResumeLayout(False)
    Me.Panel1.PerformLayout()
    Me.Panel2.ResumeLayout(False)
    Me.TabControl1.ResumeLayout(False)
    Me.TabPage1.ResumeLayout(False)
    Me.TabPage1.PerformLayout()
    Me.TabPage8.ResumeLayout(False)
    Me.Panel8.ResumeLayout(False)
    Me.Panel8.PerformLayout()
    Me.Panel7.ResumeLayout(False)
    Me.TabPage2.ResumeLayout(False)
    Me.Panel3.ResumeLayout(False)
    Me.TabPage6.ResumeLayout(False)
    Me.TabPage6.PerformLayout()
    Me.TabPage4.ResumeLayout(False)
    Me.Panel5.ResumeLayout(False)
    Me.TabPage3.ResumeLayout(False)
    Me.Panel4.ResumeLayout(False)
    Me.TabPage5.ResumeLayout(False)
    Me.Panel6.ResumeLayout(False)
    Me.TabPage7.ResumeLayout(False)
    Me.TabPage7.PerformLayout()
    Me.TabPage9.ResumeLayout(False)
    Me.TabPage9.PerformLayout()
    Me.GroupBox2.ResumeLayout(False)
    Me.GroupBox2.PerformLayout()
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    Me.ResumeLayout(False)

  End Sub

End Class
