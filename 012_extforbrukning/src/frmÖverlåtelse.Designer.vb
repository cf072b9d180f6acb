Partial Public Class frmÖverlåtelse
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmÖverlåtelse))
        Me.Panel_inl2 = New System.Windows.Forms.Panel()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.ImageList3 = New System.Windows.Forms.ImageList(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ImageList4 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button_Nästa = New System.Windows.Forms.Button()
        Me.Button_Tillbaka = New System.Windows.Forms.Button()
        Me.Button_Stäng = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel_inl = New System.Windows.Forms.Panel()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Panel_inl1 = New System.Windows.Forms.Panel()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.ListView3 = New System.Windows.Forms.ListView()
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader12 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader13 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader14 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader15 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader16 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader17 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button3 = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Panel_inl3 = New System.Windows.Forms.Panel()
        Me.IntegerInput1 = New DevComponents.Editors.IntegerInput()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Panel_inl4 = New System.Windows.Forms.Panel()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Panel_inl2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_inl.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_inl1.SuspendLayout()
        Me.Panel_inl3.SuspendLayout()
        CType(Me.IntegerInput1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_inl4.SuspendLayout()
        Me.SuspendLayout()
        ' 
        ' Panel_inl2
        ' 
        Me.Panel_inl2.Controls.Add(Me.Label19)
        Me.Panel_inl2.Controls.Add(Me.RadioButton2)
        Me.Panel_inl2.Controls.Add(Me.GroupBox4)
        Me.Panel_inl2.Controls.Add(Me.Label11)
        Me.Panel_inl2.Controls.Add(Me.RadioButton1)
        Me.Panel_inl2.Controls.Add(Me.Label9)
        Me.Panel_inl2.Controls.Add(Me.GroupBox2)
        Me.Panel_inl2.Controls.Add(Me.GroupBox3)
        Me.Panel_inl2.Controls.Add(Me.GroupBox1)
        Me.Panel_inl2.Controls.Add(Me.Label16)
        Me.Panel_inl2.Controls.Add(Me.Button1)
        Me.Panel_inl2.Controls.Add(Me.TextBox6)
        Me.Panel_inl2.Controls.Add(Me.CheckBox4)
        Me.Panel_inl2.Controls.Add(Me.Label17)
        Me.Panel_inl2.Controls.Add(Me.Label14)
        Me.Panel_inl2.Controls.Add(Me.ComboBox3)
        Me.Panel_inl2.Controls.Add(Me.TextBox3)
        Me.Panel_inl2.Controls.Add(Me.Label3)
        Me.Panel_inl2.Controls.Add(Me.Label10)
        Me.Panel_inl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_inl2.Location = New System.Drawing.Point(0, 80)
        Me.Panel_inl2.Name = "Panel_inl2"
        Me.Panel_inl2.Size = New System.Drawing.Size(811, 426)
        Me.Panel_inl2.TabIndex = 39
        Me.Panel_inl2.Visible = False
        ' 
        ' Label19
        ' 
        Me.Label19.AutoSize = True
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(20, 306)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(0, 13)
        Me.Label19.TabIndex = 64
        Me.Label19.Visible = False
        ' 
        ' RadioButton2
        ' 
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(524, 68)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(196, 17)
        Me.RadioButton2.TabIndex = 54
        Me.RadioButton2.Text = "Jag vill tilläggsavisera avtalen"
        Me.RadioButton2.UseVisualStyleBackColor = True
        ' 
        ' GroupBox4
        ' 
        Me.GroupBox4.Controls.Add(Me.TextBox2)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Location = New System.Drawing.Point(518, 81)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(224, 112)
        Me.GroupBox4.TabIndex = 55
        Me.GroupBox4.TabStop = False
        ' 
        ' TextBox2
        ' 
        Me.TextBox2.Enabled = False
        Me.TextBox2.Location = New System.Drawing.Point(16, 36)
        Me.TextBox2.MaxLength = 16
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(150, 21)
        Me.TextBox2.TabIndex = 46
        Me.TextBox2.Text = "Tilläggsavi"
        ' 
        ' Label12
        ' 
        Me.Label12.AutoSize = True
        Me.Label12.Enabled = False
        Me.Label12.Location = New System.Drawing.Point(16, 18)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(110, 13)
        Me.Label12.TabIndex = 45
        Me.Label12.Text = "Rubrik tilläggsavi:"
        ' 
        ' Label11
        ' 
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Red
        Me.Label11.Location = New System.Drawing.Point(300, 306)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(184, 13)
        Me.Label11.TabIndex = 63
        Me.Label11.Text = "Denna text är för lång (30 tkn)"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label11.Visible = False
        ' 
        ' RadioButton1
        ' 
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(19, 68)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(350, 17)
        Me.RadioButton1.TabIndex = 53
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Jag vill spara inläst förbrukning som ett tillägg på avtalet"
        Me.RadioButton1.UseVisualStyleBackColor = True
        ' 
        ' Label9
        ' 
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(20, 306)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(257, 13)
        Me.Label9.TabIndex = 62
        Me.Label9.Text = "Omgjord textlängd får max vara 60 tecken."
        ' 
        ' GroupBox2
        ' 
        Me.GroupBox2.Controls.Add(Me.TextBox5)
        Me.GroupBox2.Font = New System.Drawing.Font("Verdana", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        Me.GroupBox2.Location = New System.Drawing.Point(518, 207)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(224, 180)
        Me.GroupBox2.TabIndex = 50
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Värdefält"
        ' 
        ' TextBox5
        ' 
        Me.TextBox5.Font = New System.Drawing.Font("Verdana", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        Me.TextBox5.Location = New System.Drawing.Point(15, 19)
        Me.TextBox5.Multiline = True
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.ReadOnly = True
        Me.TextBox5.Size = New System.Drawing.Size(192, 154)
        Me.TextBox5.TabIndex = 41
        Me.TextBox5.Text = "[startdatum] t.ex. 2009-01-01" & vbCrLf & "[startvärde] t.ex 12345,56" & vbCrLf & "[slutdatum] t.ex 2009-01-31" & vbCrLf & "[slutvärde] " & "t.ex 14098,34" & vbCrLf & "[förbrukning] t.ex 1752,78" & vbCrLf & "[apris] t.ex" & " 1,08 kr" & vbCrLf & "[pris] t.ex 1893" & vbCrLf & "[enhet] t.ex kwh"
        ' 
        ' GroupBox3
        ' 
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.CheckBox3)
        Me.GroupBox3.Location = New System.Drawing.Point(19, 331)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(482, 70)
        Me.GroupBox3.TabIndex = 49
        Me.GroupBox3.TabStop = False
        ' 
        ' Label15
        ' 
        Me.Label15.Location = New System.Drawing.Point(14, 40)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(465, 36)
        Me.Label15.TabIndex = 44
        Me.Label15.Text = "Kryssa här om Ni vill att förbrukningen skall sparas för objektet så att Ni t.ex. k" & "an ta ut en rapport för ett visst tidsintervall samt se historisk förbrukning."
        ' 
        ' CheckBox3
        ' 
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Checked = True
        Me.CheckBox3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox3.Location = New System.Drawing.Point(17, 20)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(274, 17)
        Me.CheckBox3.TabIndex = 43
        Me.CheckBox3.Text = "Jag vill spara inläst förbrukning på objektet"
        Me.CheckBox3.UseVisualStyleBackColor = True
        ' 
        ' GroupBox1
        ' 
        Me.GroupBox1.Controls.Add(Me.Button5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.CheckBox5)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.DateTimePicker1)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.ComboBox1)
        Me.GroupBox1.Location = New System.Drawing.Point(19, 81)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(482, 112)
        Me.GroupBox1.TabIndex = 47
        Me.GroupBox1.TabStop = False
        ' 
        ' Button5
        ' 
        Me.Button5.Enabled = False
        Me.Button5.ImageIndex = 2
        Me.Button5.ImageList = Me.ImageList3
        Me.Button5.Location = New System.Drawing.Point(412, 56)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(44, 44)
        Me.Button5.TabIndex = 64
        Me.ToolTip1.SetToolTip(Me.Button5, "Spara tilläggskod till vald enhet")
        Me.Button5.Visible = False
        ' 
        ' ImageList3
        ' 
        Me.ImageList3.ImageStream = CType(resources.GetObject("ImageList3.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList3.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList3.Images.SetKeyName(0, "")
        Me.ImageList3.Images.SetKeyName(1, "")
        Me.ImageList3.Images.SetKeyName(2, "")
        Me.ImageList3.Images.SetKeyName(3, "Print preview.ico")
        ' 
        ' Label4
        ' 
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(19, 244)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 13)
        Me.Label4.TabIndex = 57
        Me.Label4.Text = "dfsdfsdf"
        ' 
        ' CheckBox5
        ' 
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(208, 79)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(124, 17)
        Me.CheckBox5.TabIndex = 61
        Me.CheckBox5.Text = "Moms tillkommer"
        Me.CheckBox5.UseVisualStyleBackColor = True
        ' 
        ' Label8
        ' 
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(33, 62)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(162, 13)
        Me.Label8.TabIndex = 60
        Me.Label8.Text = "Lägg till på avtalet tidigast:"
        ' 
        ' DateTimePicker1
        ' 
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker1.Location = New System.Drawing.Point(36, 79)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(112, 21)
        Me.DateTimePicker1.TabIndex = 59
        ' 
        ' Button2
        ' 
        Me.Button2.Location = New System.Drawing.Point(355, 34)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(41, 21)
        Me.Button2.TabIndex = 38
        Me.Button2.Text = "..."
        Me.ToolTip1.SetToolTip(Me.Button2, "Lägg till ny kod")
        Me.Button2.UseVisualStyleBackColor = True
        ' 
        ' Label2
        ' 
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(33, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(310, 13)
        Me.Label2.TabIndex = 37
        Me.Label2.Text = "Förbrukningen skall sparas med följande tilläggskod:"
        ' 
        ' ComboBox1
        ' 
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(36, 34)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(313, 21)
        Me.ComboBox1.TabIndex = 36
        ' 
        ' Label16
        ' 
        Me.Label16.ForeColor = System.Drawing.Color.Red
        Me.Label16.Location = New System.Drawing.Point(148, 31)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(652, 34)
        Me.Label16.TabIndex = 45
        Me.Label16.Text = "T.ex. kwh, m³"
        ' 
        ' Button1
        ' 
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(419, 258)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(41, 21)
        Me.Button1.TabIndex = 58
        Me.Button1.Text = "Visa"
        Me.ToolTip1.SetToolTip(Me.Button1, "Lägg till ny kod")
        Me.Button1.UseVisualStyleBackColor = True
        ' 
        ' TextBox6
        ' 
        Me.TextBox6.Location = New System.Drawing.Point(31, 28)
        Me.TextBox6.MaxLength = 10
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(105, 21)
        Me.TextBox6.TabIndex = 44
        Me.TextBox6.Text = "kwh"
        ' 
        ' CheckBox4
        ' 
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(22, 239)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(91, 17)
        Me.CheckBox4.TabIndex = 56
        Me.CheckBox4.Text = "Tilläggstext"
        Me.CheckBox4.UseVisualStyleBackColor = True
        ' 
        ' Label17
        ' 
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(31, 12)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(274, 13)
        Me.Label17.TabIndex = 43
        Me.Label17.Text = "Enhet som skall användas för denna inläsning:"
        ' 
        ' Label14
        ' 
        Me.Label14.AutoSize = True
        Me.Label14.ForeColor = System.Drawing.Color.Red
        Me.Label14.Location = New System.Drawing.Point(19, 283)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(330, 13)
        Me.Label14.TabIndex = 55
        Me.Label14.Text = "T.ex. ""Avser förbrukningen [startdatum] till [slutdatum]"""
        ' 
        ' ComboBox3
        ' 
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Location = New System.Drawing.Point(31, 30)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(111, 21)
        Me.ComboBox3.TabIndex = 51
        Me.ComboBox3.Visible = False
        ' 
        ' TextBox3
        ' 
        Me.TextBox3.Location = New System.Drawing.Point(22, 259)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(391, 21)
        Me.TextBox3.TabIndex = 54
        ' 
        ' Label3
        ' 
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 207)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(465, 13)
        Me.Label3.TabIndex = 52
        Me.Label3.Text = "Om Ni vill kan Ni skapa en tilläggstext för tillägget baserat på inläst informatio" & "n."
        ' 
        ' Label10
        ' 
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(19, 223)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(375, 13)
        Me.Label10.TabIndex = 53
        Me.Label10.Text = "Texten skapar Ni genom att kombinera värdefälten, med fritext."
        ' 
        ' ImageList4
        ' 
        Me.ImageList4.ImageStream = CType(resources.GetObject("ImageList4.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList4.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList4.Images.SetKeyName(0, "")
        Me.ImageList4.Images.SetKeyName(1, "")
        Me.ImageList4.Images.SetKeyName(2, "")
        ' 
        ' Panel2
        ' 
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.Button4)
        Me.Panel2.Controls.Add(Me.Button_Nästa)
        Me.Panel2.Controls.Add(Me.Button_Tillbaka)
        Me.Panel2.Controls.Add(Me.Button_Stäng)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 506)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(811, 88)
        Me.Panel2.TabIndex = 38
        ' 
        ' Button4
        ' 
        Me.Button4.Enabled = False
        Me.Button4.ImageIndex = 3
        Me.Button4.ImageList = Me.ImageList3
        Me.Button4.Location = New System.Drawing.Point(638, 8)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(44, 44)
        Me.Button4.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.Button4, "Skriv ut listan")
        Me.Button4.Visible = False
        ' 
        ' Button_Nästa
        ' 
        Me.Button_Nästa.ImageIndex = 1
        Me.Button_Nästa.ImageList = Me.ImageList3
        Me.Button_Nästa.Location = New System.Drawing.Point(754, 8)
        Me.Button_Nästa.Name = "Button_Nästa"
        Me.Button_Nästa.Size = New System.Drawing.Size(44, 44)
        Me.Button_Nästa.TabIndex = 12
        ' 
        ' Button_Tillbaka
        ' 
        Me.Button_Tillbaka.Enabled = False
        Me.Button_Tillbaka.ImageIndex = 0
        Me.Button_Tillbaka.ImageList = Me.ImageList3
        Me.Button_Tillbaka.Location = New System.Drawing.Point(696, 8)
        Me.Button_Tillbaka.Name = "Button_Tillbaka"
        Me.Button_Tillbaka.Size = New System.Drawing.Size(44, 44)
        Me.Button_Tillbaka.TabIndex = 11
        ' 
        ' Button_Stäng
        ' 
        Me.Button_Stäng.Location = New System.Drawing.Point(352, 40)
        Me.Button_Stäng.Name = "Button_Stäng"
        Me.Button_Stäng.Size = New System.Drawing.Size(104, 32)
        Me.Button_Stäng.TabIndex = 13
        Me.Button_Stäng.Text = "Stäng"
        ' 
        ' Panel1
        ' 
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Label33)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(811, 80)
        Me.Panel1.TabIndex = 37
        ' 
        ' Label33
        ' 
        Me.Label33.Location = New System.Drawing.Point(95, 59)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(455, 14)
        Me.Label33.TabIndex = 16
        Me.Label33.Text = "Avtal"
        Me.Label33.Visible = False
        ' 
        ' PictureBox1
        ' 
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(20, 16)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        ' 
        ' Label1
        ' 
        Me.Label1.Font = New System.Drawing.Font("Verdana", 21.75F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CByte(0))
        Me.Label1.Location = New System.Drawing.Point(92, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(455, 40)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Inläsning förbrukning"
        ' 
        ' ImageList1
        ' 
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
        Me.ImageList1.Images.SetKeyName(8, "")
        Me.ImageList1.Images.SetKeyName(9, "")
        ' 
        ' Panel_inl
        ' 
        Me.Panel_inl.Controls.Add(Me.PictureBox6)
        Me.Panel_inl.Controls.Add(Me.PictureBox7)
        Me.Panel_inl.Controls.Add(Me.PictureBox8)
        Me.Panel_inl.Controls.Add(Me.PictureBox9)
        Me.Panel_inl.Controls.Add(Me.Label55)
        Me.Panel_inl.Controls.Add(Me.Label56)
        Me.Panel_inl.Controls.Add(Me.Label57)
        Me.Panel_inl.Controls.Add(Me.Label58)
        Me.Panel_inl.Controls.Add(Me.Label59)
        Me.Panel_inl.Controls.Add(Me.Label60)
        Me.Panel_inl.Controls.Add(Me.Label61)
        Me.Panel_inl.Controls.Add(Me.Label62)
        Me.Panel_inl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_inl.Location = New System.Drawing.Point(0, 80)
        Me.Panel_inl.Name = "Panel_inl"
        Me.Panel_inl.Size = New System.Drawing.Size(811, 426)
        Me.Panel_inl.TabIndex = 40
        ' 
        ' PictureBox6
        ' 
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(32, 175)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox6.TabIndex = 37
        Me.PictureBox6.TabStop = False
        ' 
        ' PictureBox7
        ' 
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        Me.PictureBox7.Location = New System.Drawing.Point(32, 150)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox7.TabIndex = 36
        Me.PictureBox7.TabStop = False
        ' 
        ' PictureBox8
        ' 
        Me.PictureBox8.Image = CType(resources.GetObject("PictureBox8.Image"), System.Drawing.Image)
        Me.PictureBox8.Location = New System.Drawing.Point(32, 125)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox8.TabIndex = 35
        Me.PictureBox8.TabStop = False
        ' 
        ' PictureBox9
        ' 
        Me.PictureBox9.Image = CType(resources.GetObject("PictureBox9.Image"), System.Drawing.Image)
        Me.PictureBox9.Location = New System.Drawing.Point(32, 100)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox9.TabIndex = 34
        Me.PictureBox9.TabStop = False
        ' 
        ' Label55
        ' 
        Me.Label55.Font = New System.Drawing.Font("Verdana", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CByte(0))
        Me.Label55.Location = New System.Drawing.Point(56, 175)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(305, 16)
        Me.Label55.TabIndex = 33
        Me.Label55.Text = "Klart"
        ' 
        ' Label56
        ' 
        Me.Label56.Font = New System.Drawing.Font("Verdana", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CByte(0))
        Me.Label56.Location = New System.Drawing.Point(56, 150)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(305, 16)
        Me.Label56.TabIndex = 32
        Me.Label56.Text = "Skapa tillägg och spara inläsning"
        ' 
        ' Label57
        ' 
        Me.Label57.Font = New System.Drawing.Font("Verdana", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CByte(0))
        Me.Label57.Location = New System.Drawing.Point(56, 125)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(305, 16)
        Me.Label57.TabIndex = 31
        Me.Label57.Text = "Välj fil för inläsning och granska resultatet"
        ' 
        ' Label58
        ' 
        Me.Label58.Font = New System.Drawing.Font("Verdana", 8.25F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CByte(0))
        Me.Label58.Location = New System.Drawing.Point(56, 100)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(305, 16)
        Me.Label58.TabIndex = 30
        Me.Label58.Text = "Ange vilken typ av inläsning det avser"
        ' 
        ' Label59
        ' 
        Me.Label59.Font = New System.Drawing.Font("Verdana", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(0))
        Me.Label59.Location = New System.Drawing.Point(16, 310)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(484, 16)
        Me.Label59.TabIndex = 20
        Me.Label59.Text = "2009 © Nordplan Data AB"
        ' 
        ' Label60
        ' 
        Me.Label60.Font = New System.Drawing.Font("Verdana", 9.0F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        Me.Label60.Location = New System.Drawing.Point(16, 220)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(305, 16)
        Me.Label60.TabIndex = 19
        Me.Label60.Text = "Klicka på pilen 'Nästa sida' för att gå vidare."
        ' 
        ' Label61
        ' 
        Me.Label61.Font = New System.Drawing.Font("Verdana", 9.0F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        Me.Label61.Location = New System.Drawing.Point(16, 29)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(524, 16)
        Me.Label61.TabIndex = 17
        Me.Label61.Text = "Ni har valt att läsa in förbrukning"
        ' 
        ' Label62
        ' 
        Me.Label62.Font = New System.Drawing.Font("Verdana", 9.0F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        Me.Label62.Location = New System.Drawing.Point(16, 52)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(525, 34)
        Me.Label62.TabIndex = 16
        Me.Label62.Text = "Att läsa in förbrukning sker i ett antal steg. Ni kan alltid gå tillbaka i dialogen" & " om Ni vill ändra något."
        ' 
        ' Panel_inl1
        ' 
        Me.Panel_inl1.Controls.Add(Me.CheckBox6)
        Me.Panel_inl1.Controls.Add(Me.Button6)
        Me.Panel_inl1.Controls.Add(Me.ListView3)
        Me.Panel_inl1.Controls.Add(Me.TextBox4)
        Me.Panel_inl1.Controls.Add(Me.Label63)
        Me.Panel_inl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_inl1.Location = New System.Drawing.Point(0, 80)
        Me.Panel_inl1.Name = "Panel_inl1"
        Me.Panel_inl1.Size = New System.Drawing.Size(811, 426)
        Me.Panel_inl1.TabIndex = 41
        Me.Panel_inl1.Visible = False
        ' 
        ' CheckBox6
        ' 
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Location = New System.Drawing.Point(15, 401)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(166, 17)
        Me.CheckBox6.TabIndex = 20
        Me.CheckBox6.Text = "Markera/Avmarkera alla"
        Me.CheckBox6.UseVisualStyleBackColor = True
        ' 
        ' Button6
        ' 
        Me.Button6.Location = New System.Drawing.Point(697, 25)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(101, 21)
        Me.Button6.TabIndex = 19
        Me.Button6.Text = "Bläddra..."
        Me.Button6.UseVisualStyleBackColor = True
        ' 
        ' ListView3
        ' 
        Me.ListView3.CheckBoxes = True
        Me.ListView3.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader8, Me.ColumnHeader10, Me.ColumnHeader11, Me.ColumnHeader12, Me.ColumnHeader13, Me.ColumnHeader14, Me.ColumnHeader15, Me.ColumnHeader16, Me.ColumnHeader17})
        Me.ListView3.FullRowSelect = True
        Me.ListView3.GridLines = True
        Me.ListView3.Location = New System.Drawing.Point(15, 56)
        Me.ListView3.Name = "ListView3"
        Me.ListView3.Size = New System.Drawing.Size(784, 339)
        Me.ListView3.TabIndex = 18
        Me.ListView3.UseCompatibleStateImageBehavior = False
        Me.ListView3.View = System.Windows.Forms.View.Details
        ' 
        ' ColumnHeader8
        ' 
        Me.ColumnHeader8.Text = "Objekt"
        Me.ColumnHeader8.Width = 103
        ' 
        ' ColumnHeader10
        ' 
        Me.ColumnHeader10.Text = "Start"
        Me.ColumnHeader10.Width = 90
        ' 
        ' ColumnHeader11
        ' 
        Me.ColumnHeader11.Text = "Startvärde"
        Me.ColumnHeader11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader11.Width = 87
        ' 
        ' ColumnHeader12
        ' 
        Me.ColumnHeader12.Text = "Slut"
        Me.ColumnHeader12.Width = 80
        ' 
        ' ColumnHeader13
        ' 
        Me.ColumnHeader13.Text = "Slutvärde"
        Me.ColumnHeader13.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader13.Width = 86
        ' 
        ' ColumnHeader14
        ' 
        Me.ColumnHeader14.Text = "Förbrukning"
        Me.ColumnHeader14.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader14.Width = 87
        ' 
        ' ColumnHeader15
        ' 
        Me.ColumnHeader15.Text = "á pris"
        Me.ColumnHeader15.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader15.Width = 71
        ' 
        ' ColumnHeader16
        ' 
        Me.ColumnHeader16.Text = "Pris"
        Me.ColumnHeader16.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader16.Width = 76
        ' 
        ' ColumnHeader17
        ' 
        Me.ColumnHeader17.Text = "Anmärkning"
        Me.ColumnHeader17.Width = 200
        ' 
        ' TextBox4
        ' 
        Me.TextBox4.Location = New System.Drawing.Point(15, 25)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ReadOnly = True
        Me.TextBox4.Size = New System.Drawing.Size(676, 21)
        Me.TextBox4.TabIndex = 17
        ' 
        ' Label63
        ' 
        Me.Label63.Location = New System.Drawing.Point(12, 9)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(112, 16)
        Me.Label63.TabIndex = 16
        Me.Label63.Text = "Fil för inläsning:"
        ' 
        ' Button3
        ' 
        Me.Button3.Enabled = False
        Me.Button3.Location = New System.Drawing.Point(341, 72)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(41, 21)
        Me.Button3.TabIndex = 41
        Me.Button3.Text = "..."
        Me.ToolTip1.SetToolTip(Me.Button3, "Lägg till ny kod")
        Me.Button3.UseVisualStyleBackColor = True
        ' 
        ' OpenFileDialog1
        ' 
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        ' 
        ' Panel_inl3
        ' 
        Me.Panel_inl3.Controls.Add(Me.IntegerInput1)
        Me.Panel_inl3.Controls.Add(Me.Label64)
        Me.Panel_inl3.Controls.Add(Me.Label13)
        Me.Panel_inl3.Controls.Add(Me.ListView1)
        Me.Panel_inl3.Controls.Add(Me.Label7)
        Me.Panel_inl3.Controls.Add(Me.TextBox1)
        Me.Panel_inl3.Controls.Add(Me.Label6)
        Me.Panel_inl3.Controls.Add(Me.CheckBox1)
        Me.Panel_inl3.Controls.Add(Me.Button3)
        Me.Panel_inl3.Controls.Add(Me.Label5)
        Me.Panel_inl3.Controls.Add(Me.ComboBox2)
        Me.Panel_inl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_inl3.Location = New System.Drawing.Point(0, 80)
        Me.Panel_inl3.Name = "Panel_inl3"
        Me.Panel_inl3.Size = New System.Drawing.Size(811, 426)
        Me.Panel_inl3.TabIndex = 44
        Me.Panel_inl3.Visible = False
        ' 
        ' IntegerInput1
        ' 
        ' 
        ' 
        ' 
        Me.IntegerInput1.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.IntegerInput1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.IntegerInput1.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.IntegerInput1.Location = New System.Drawing.Point(634, 49)
        Me.IntegerInput1.MaxValue = 12
        Me.IntegerInput1.MinValue = 1
        Me.IntegerInput1.Name = "IntegerInput1"
        Me.IntegerInput1.ShowUpDown = True
        Me.IntegerInput1.Size = New System.Drawing.Size(44, 21)
        Me.IntegerInput1.TabIndex = 79
        Me.IntegerInput1.Value = 1
        ' 
        ' Label64
        ' 
        Me.Label64.Location = New System.Drawing.Point(680, 54)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(76, 20)
        Me.Label64.TabIndex = 78
        Me.Label64.Text = "månader."
        ' 
        ' Label13
        ' 
        Me.Label13.Location = New System.Drawing.Point(428, 54)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(211, 20)
        Me.Label13.TabIndex = 76
        Me.Label13.Text = "Fördela förbrukningskostnaden på"
        ' 
        ' ListView1
        ' 
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.Location = New System.Drawing.Point(19, 167)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(779, 238)
        Me.ListView1.TabIndex = 46
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.Visible = False
        ' 
        ' ColumnHeader1
        ' 
        Me.ColumnHeader1.Text = "Objekt"
        Me.ColumnHeader1.Width = 106
        ' 
        ' ColumnHeader2
        ' 
        Me.ColumnHeader2.Text = "Tillägg skapat"
        Me.ColumnHeader2.Width = 99
        ' 
        ' ColumnHeader3
        ' 
        Me.ColumnHeader3.Text = "Notering"
        Me.ColumnHeader3.Width = 531
        ' 
        ' Label7
        ' 
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(148, 125)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(67, 13)
        Me.Label7.TabIndex = 45
        Me.Label7.Text = "kr/månad."
        ' 
        ' TextBox1
        ' 
        Me.TextBox1.Enabled = False
        Me.TextBox1.Location = New System.Drawing.Point(22, 120)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(123, 21)
        Me.TextBox1.TabIndex = 44
        Me.TextBox1.Text = "0"
        ' 
        ' Label6
        ' 
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(22, 103)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(51, 13)
        Me.Label6.TabIndex = 43
        Me.Label6.Text = "Belopp:"
        ' 
        ' CheckBox1
        ' 
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(22, 27)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(308, 17)
        Me.CheckBox1.TabIndex = 42
        Me.CheckBox1.Text = "Jag vill lägga på en fast kostnad förutom tillägget"
        Me.CheckBox1.UseVisualStyleBackColor = True
        ' 
        ' Label5
        ' 
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(22, 54)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(346, 13)
        Me.Label5.TabIndex = 40
        Me.Label5.Text = "Den fasta kostnaden skall sparas med följande tilläggskod:"
        ' 
        ' ComboBox2
        ' 
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.Enabled = False
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(22, 72)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(313, 21)
        Me.ComboBox2.TabIndex = 39
        ' 
        ' Panel_inl4
        ' 
        Me.Panel_inl4.Controls.Add(Me.ListView2)
        Me.Panel_inl4.Controls.Add(Me.Label18)
        Me.Panel_inl4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_inl4.Location = New System.Drawing.Point(0, 80)
        Me.Panel_inl4.Name = "Panel_inl4"
        Me.Panel_inl4.Size = New System.Drawing.Size(811, 426)
        Me.Panel_inl4.TabIndex = 48
        Me.Panel_inl4.Visible = False
        ' 
        ' ListView2
        ' 
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader9})
        Me.ListView2.FullRowSelect = True
        Me.ListView2.GridLines = True
        Me.ListView2.Location = New System.Drawing.Point(19, 31)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(779, 383)
        Me.ListView2.TabIndex = 46
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        ' 
        ' ColumnHeader4
        ' 
        Me.ColumnHeader4.Text = "Objekt"
        Me.ColumnHeader4.Width = 106
        ' 
        ' ColumnHeader5
        ' 
        Me.ColumnHeader5.Text = "Tillägg"
        Me.ColumnHeader5.Width = 370
        ' 
        ' ColumnHeader6
        ' 
        Me.ColumnHeader6.Text = "Belopp"
        Me.ColumnHeader6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader6.Width = 98
        ' 
        ' ColumnHeader7
        ' 
        Me.ColumnHeader7.Text = "Fast kostnad"
        Me.ColumnHeader7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        ' 
        ' ColumnHeader9
        ' 
        Me.ColumnHeader9.Text = "Moms tillkommer"
        Me.ColumnHeader9.Width = 126
        ' 
        ' Label18
        ' 
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(19, 12)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(41, 13)
        Me.Label18.TabIndex = 40
        Me.Label18.Text = "Utfall:"
        ' 
        ' frmÖverlåtelse
        ' 
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(811, 594)
        Me.Controls.Add(Me.Panel_inl2)
        Me.Controls.Add(Me.Panel_inl1)
        Me.Controls.Add(Me.Panel_inl)
        Me.Controls.Add(Me.Panel_inl4)
        Me.Controls.Add(Me.Panel_inl3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmÖverlåtelse"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Utför inläsning av förbrukning"
        Me.Panel_inl2.ResumeLayout(False)
        Me.Panel_inl2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_inl.ResumeLayout(False)
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_inl1.ResumeLayout(False)
        Me.Panel_inl1.PerformLayout()
        Me.Panel_inl3.ResumeLayout(False)
        Me.Panel_inl3.PerformLayout()
        CType(Me.IntegerInput1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_inl4.ResumeLayout(False)
        Me.Panel_inl4.PerformLayout()
        Me.ResumeLayout(False)
    End Sub
End Class
