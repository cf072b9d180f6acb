Partial Class frmSetting
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetting))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label33 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Button_Nästa = New System.Windows.Forms.Button
        Me.ImageList3 = New System.Windows.Forms.ImageList(Me.components)
        Me.Button_Tillbaka = New System.Windows.Forms.Button
        Me.Button_Stäng = New System.Windows.Forms.Button
        Me.Panel_Avt = New System.Windows.Forms.Panel
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX
        Me.LabelX10 = New DevComponents.DotNetBar.LabelX
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label50 = New System.Windows.Forms.Label
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label53 = New System.Windows.Forms.Label
        Me.Kont_HG = New System.Windows.Forms.Label
        Me.Kont_HO = New System.Windows.Forms.Label
        Me.Kont_AvtDatum = New System.Windows.Forms.Label
        Me.Kont_Avisätt = New System.Windows.Forms.Label
        Me.Kont_Betalning = New System.Windows.Forms.Label
        Me.Kont_Hyra = New System.Windows.Forms.Label
        Me.Add_Kategori = New System.Windows.Forms.Button
        Me.Del_Kategori = New System.Windows.Forms.Button
        Me.Del_Typ = New System.Windows.Forms.Button
        Me.Add_Typ = New System.Windows.Forms.Button
        Me.Del_Förl = New System.Windows.Forms.Button
        Me.Add_Förl = New System.Windows.Forms.Button
        Me.Del_Upps = New System.Windows.Forms.Button
        Me.Add_Upps = New System.Windows.Forms.Button
        Me.Add_KategoriKonto = New System.Windows.Forms.Button
        Me.Ändra_Upps = New System.Windows.Forms.Button
        Me.Ändra_Förl = New System.Windows.Forms.Button
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.ListView2 = New System.Windows.Forms.ListView
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Button7 = New System.Windows.Forms.Button
        Me.ImageList5 = New System.Windows.Forms.ImageList(Me.components)
        Me.Button8 = New System.Windows.Forms.Button
        Me.Button9 = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label57 = New System.Windows.Forms.Label
        Me.Label62 = New System.Windows.Forms.Label
        Me.Label64 = New System.Windows.Forms.Label
        Me.Label65 = New System.Windows.Forms.Label
        Me.Panel_Avt1 = New System.Windows.Forms.Panel
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Panel_Avt2 = New System.Windows.Forms.Panel
        Me.Label14 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ListView3 = New System.Windows.Forms.ListView
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Panel_Avt3 = New System.Windows.Forms.Panel
        Me.Label17 = New System.Windows.Forms.Label
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Label56 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.Label45 = New System.Windows.Forms.Label
        Me.hf = New System.Windows.Forms.TextBox
        Me.yttre = New System.Windows.Forms.TextBox
        Me.Label47 = New System.Windows.Forms.Label
        Me.inre = New System.Windows.Forms.TextBox
        Me.Label48 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.ImageList4 = New System.Windows.Forms.ImageList(Me.components)
        Me.pgocr = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.bgocr = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.ka = New System.Windows.Forms.TextBox
        Me.Label41 = New System.Windows.Forms.Label
        Me.pg = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.bg = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.mo = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Get_Förlkonto = New System.Windows.Forms.Button
        Me.Get_Bokfkonto = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label42 = New System.Windows.Forms.Label
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Label43 = New System.Windows.Forms.Label
        Me.Panel_Avt4 = New System.Windows.Forms.Panel
        Me.Label19 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Förllista = New System.Windows.Forms.ListBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Uppslista = New System.Windows.Forms.ListBox
        Me.Panel_Avt5 = New System.Windows.Forms.Panel
        Me.LinkLabel6 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel5 = New System.Windows.Forms.LinkLabel
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.LinkLabel4 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel
        Me.Panel_Avt6 = New System.Windows.Forms.Panel
        Me.Button2 = New System.Windows.Forms.Button
        Me.Panel_Avt11 = New System.Windows.Forms.Panel
        Me.Label44 = New System.Windows.Forms.Label
        Me.ListView4 = New System.Windows.Forms.ListView
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.Panel_Avt01 = New System.Windows.Forms.Panel
        Me.Label55 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Button4 = New System.Windows.Forms.Button
        Me.Label58 = New System.Windows.Forms.Label
        Me.Label59 = New System.Windows.Forms.Label
        Me.Label60 = New System.Windows.Forms.Label
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.Panel_Visma1 = New System.Windows.Forms.Panel
        Me.LabelX11 = New DevComponents.DotNetBar.LabelX
        Me.ButtonX1 = New DevComponents.DotNetBar.ButtonX
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel_Avt.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Avt1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Avt2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel_Avt3.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.Panel_Avt4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Panel_Avt5.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Avt6.SuspendLayout()
        Me.Panel_Avt11.SuspendLayout()
        Me.Panel_Avt01.SuspendLayout()
        Me.Panel_Visma1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Label33)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(560, 80)
        Me.Panel1.TabIndex = 16
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(95, 59)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(455, 14)
        Me.Label33.TabIndex = 16
        Me.Label33.Text = "Avtal"
        Me.Label33.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(20, 16)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 21.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(92, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(455, 40)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Inställningar"
        '
        'ImageList1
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
        Me.ImageList1.Images.SetKeyName(10, "")
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.Button_Nästa)
        Me.Panel2.Controls.Add(Me.Button_Tillbaka)
        Me.Panel2.Controls.Add(Me.Button_Stäng)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 469)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(560, 88)
        Me.Panel2.TabIndex = 18
        '
        'Button_Nästa
        '
        Me.Button_Nästa.ImageIndex = 1
        Me.Button_Nästa.ImageList = Me.ImageList3
        Me.Button_Nästa.Location = New System.Drawing.Point(496, 8)
        Me.Button_Nästa.Name = "Button_Nästa"
        Me.Button_Nästa.Size = New System.Drawing.Size(44, 44)
        Me.Button_Nästa.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.Button_Nästa, "Nästa sida")
        '
        'ImageList3
        '
        Me.ImageList3.ImageStream = CType(resources.GetObject("ImageList3.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList3.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList3.Images.SetKeyName(0, "")
        Me.ImageList3.Images.SetKeyName(1, "")
        Me.ImageList3.Images.SetKeyName(2, "")
        '
        'Button_Tillbaka
        '
        Me.Button_Tillbaka.Enabled = False
        Me.Button_Tillbaka.ImageIndex = 0
        Me.Button_Tillbaka.ImageList = Me.ImageList3
        Me.Button_Tillbaka.Location = New System.Drawing.Point(440, 8)
        Me.Button_Tillbaka.Name = "Button_Tillbaka"
        Me.Button_Tillbaka.Size = New System.Drawing.Size(44, 44)
        Me.Button_Tillbaka.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.Button_Tillbaka, "Föregående sida")
        '
        'Button_Stäng
        '
        Me.Button_Stäng.Location = New System.Drawing.Point(232, 40)
        Me.Button_Stäng.Name = "Button_Stäng"
        Me.Button_Stäng.Size = New System.Drawing.Size(104, 32)
        Me.Button_Stäng.TabIndex = 13
        Me.Button_Stäng.Text = "Stäng"
        '
        'Panel_Avt
        '
        Me.Panel_Avt.Controls.Add(Me.LabelX9)
        Me.Panel_Avt.Controls.Add(Me.LabelX10)
        Me.Panel_Avt.Controls.Add(Me.LabelX7)
        Me.Panel_Avt.Controls.Add(Me.PictureBox6)
        Me.Panel_Avt.Controls.Add(Me.LabelX6)
        Me.Panel_Avt.Controls.Add(Me.LabelX5)
        Me.Panel_Avt.Controls.Add(Me.LabelX4)
        Me.Panel_Avt.Controls.Add(Me.LabelX3)
        Me.Panel_Avt.Controls.Add(Me.LabelX2)
        Me.Panel_Avt.Controls.Add(Me.PictureBox5)
        Me.Panel_Avt.Controls.Add(Me.LabelX1)
        Me.Panel_Avt.Controls.Add(Me.Label8)
        Me.Panel_Avt.Controls.Add(Me.Label7)
        Me.Panel_Avt.Controls.Add(Me.Label2)
        Me.Panel_Avt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Avt.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Avt.Name = "Panel_Avt"
        Me.Panel_Avt.Size = New System.Drawing.Size(560, 389)
        Me.Panel_Avt.TabIndex = 3
        Me.Panel_Avt.Visible = False
        '
        'LabelX9
        '
        Me.LabelX9.BackgroundStyle.Class = ""
        Me.LabelX9.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX9.Location = New System.Drawing.Point(238, 140)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(229, 21)
        Me.LabelX9.TabIndex = 33
        Me.LabelX9.Text = "<b>Intresseanmälan via Internet</b>"
        '
        'LabelX10
        '
        Me.LabelX10.BackgroundStyle.Class = ""
        Me.LabelX10.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX10.Location = New System.Drawing.Point(238, 115)
        Me.LabelX10.Name = "LabelX10"
        Me.LabelX10.Size = New System.Drawing.Size(229, 21)
        Me.LabelX10.TabIndex = 32
        Me.LabelX10.Text = "<b>Felanmälan via Internet</b>"
        '
        'LabelX7
        '
        Me.LabelX7.BackgroundStyle.Class = ""
        Me.LabelX7.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX7.Location = New System.Drawing.Point(19, 256)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(211, 21)
        Me.LabelX7.TabIndex = 31
        Me.LabelX7.Text = "<b>Integration mot FORTNOX</b>"
        '
        'PictureBox6
        '
        Me.PictureBox6.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(19, 277)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(198, 27)
        Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox6.TabIndex = 30
        Me.PictureBox6.TabStop = False
        '
        'LabelX6
        '
        Me.LabelX6.BackgroundStyle.Class = ""
        Me.LabelX6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX6.Location = New System.Drawing.Point(19, 192)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(297, 21)
        Me.LabelX6.TabIndex = 29
        Me.LabelX6.Text = "<b>Integration mot Visma Administration</b>"
        '
        'LabelX5
        '
        Me.LabelX5.BackgroundStyle.Class = ""
        Me.LabelX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX5.Location = New System.Drawing.Point(18, 88)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(470, 24)
        Me.LabelX5.TabIndex = 28
        Me.LabelX5.Text = "Förutom grundprogrammet finns följande moduler:"
        '
        'LabelX4
        '
        Me.LabelX4.BackgroundStyle.Class = ""
        Me.LabelX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX4.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX4.Location = New System.Drawing.Point(18, 55)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(470, 24)
        Me.LabelX4.TabIndex = 27
        Me.LabelX4.Text = "Tack för att Ni väljer att arbeta i <b>dina</b>fastigheter."
        '
        'LabelX3
        '
        Me.LabelX3.BackgroundStyle.Class = ""
        Me.LabelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX3.Location = New System.Drawing.Point(19, 165)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(229, 21)
        Me.LabelX3.TabIndex = 26
        Me.LabelX3.Text = "<b>Fastighetsägarna dokument</b>"
        Me.ToolTip1.SetToolTip(Me.LabelX3, "Lägg in användaruppgifter inne i programmet.")
        '
        'LabelX2
        '
        Me.LabelX2.BackgroundStyle.Class = ""
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX2.Location = New System.Drawing.Point(18, 140)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(229, 21)
        Me.LabelX2.TabIndex = 25
        Me.LabelX2.Text = "<b>Bostadsrätt</b>"
        '
        'PictureBox5
        '
        Me.PictureBox5.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(19, 213)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(155, 37)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox5.TabIndex = 24
        Me.PictureBox5.TabStop = False
        '
        'LabelX1
        '
        Me.LabelX1.BackgroundStyle.Class = ""
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.Location = New System.Drawing.Point(18, 115)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(229, 21)
        Me.LabelX1.TabIndex = 23
        Me.LabelX1.Text = "<b>Teknisk förvaltning</b>"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(16, 353)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(484, 16)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "2006 © Exempelföretaget AB"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(16, 319)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(484, 16)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "Klicka på pilen 'Nästa sida' för att gå vidare."
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(15, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(131, 20)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Välkommen!"
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "")
        Me.ImageList2.Images.SetKeyName(1, "")
        Me.ImageList2.Images.SetKeyName(2, "")
        Me.ImageList2.Images.SetKeyName(3, "")
        Me.ImageList2.Images.SetKeyName(4, "")
        Me.ImageList2.Images.SetKeyName(5, "")
        Me.ImageList2.Images.SetKeyName(6, "")
        Me.ImageList2.Images.SetKeyName(7, "")
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.Location = New System.Drawing.Point(16, 176)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(247, 13)
        Me.Label50.TabIndex = 17
        Me.Label50.Text = "Utbildning och användarseminarium:"
        Me.ToolTip1.SetToolTip(Me.Label50, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.Location = New System.Drawing.Point(16, 16)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(188, 14)
        Me.Label51.TabIndex = 18
        Me.Label51.Text = "Nu är inställningarna klara!"
        Me.ToolTip1.SetToolTip(Me.Label51, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label53.Location = New System.Drawing.Point(16, 112)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(93, 13)
        Me.Label53.TabIndex = 20
        Me.Label53.Text = "Kundsupport:"
        Me.ToolTip1.SetToolTip(Me.Label53, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Kont_HG
        '
        Me.Kont_HG.AutoSize = True
        Me.Kont_HG.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Kont_HG.Location = New System.Drawing.Point(16, 32)
        Me.Kont_HG.Name = "Kont_HG"
        Me.Kont_HG.Size = New System.Drawing.Size(0, 13)
        Me.Kont_HG.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.Kont_HG, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Kont_HO
        '
        Me.Kont_HO.AutoSize = True
        Me.Kont_HO.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Kont_HO.Location = New System.Drawing.Point(16, 72)
        Me.Kont_HO.Name = "Kont_HO"
        Me.Kont_HO.Size = New System.Drawing.Size(0, 13)
        Me.Kont_HO.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.Kont_HO, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Kont_AvtDatum
        '
        Me.Kont_AvtDatum.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Kont_AvtDatum.Location = New System.Drawing.Point(16, 40)
        Me.Kont_AvtDatum.Name = "Kont_AvtDatum"
        Me.Kont_AvtDatum.Size = New System.Drawing.Size(520, 24)
        Me.Kont_AvtDatum.TabIndex = 24
        Me.Kont_AvtDatum.Text = "Inställningarna kan ändras och kompletteras när som helst inne i programmet."
        Me.ToolTip1.SetToolTip(Me.Kont_AvtDatum, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Kont_Avisätt
        '
        Me.Kont_Avisätt.AutoSize = True
        Me.Kont_Avisätt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Kont_Avisätt.Location = New System.Drawing.Point(16, 128)
        Me.Kont_Avisätt.Name = "Kont_Avisätt"
        Me.Kont_Avisätt.Size = New System.Drawing.Size(231, 13)
        Me.Kont_Avisätt.TabIndex = 25
        Me.Kont_Avisätt.Text = "Support via e-post. Skicka din fråga till"
        Me.ToolTip1.SetToolTip(Me.Kont_Avisätt, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Kont_Betalning
        '
        Me.Kont_Betalning.AutoSize = True
        Me.Kont_Betalning.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Kont_Betalning.Location = New System.Drawing.Point(16, 144)
        Me.Kont_Betalning.Name = "Kont_Betalning"
        Me.Kont_Betalning.Size = New System.Drawing.Size(82, 13)
        Me.Kont_Betalning.TabIndex = 26
        Me.Kont_Betalning.Text = "eller gå in på"
        Me.ToolTip1.SetToolTip(Me.Kont_Betalning, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Kont_Hyra
        '
        Me.Kont_Hyra.AutoSize = True
        Me.Kont_Hyra.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Kont_Hyra.Location = New System.Drawing.Point(16, 192)
        Me.Kont_Hyra.Name = "Kont_Hyra"
        Me.Kont_Hyra.Size = New System.Drawing.Size(286, 13)
        Me.Kont_Hyra.TabIndex = 27
        Me.Kont_Hyra.Text = "Läs om utbildningar och användarseminarium på"
        Me.ToolTip1.SetToolTip(Me.Kont_Hyra, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Add_Kategori
        '
        Me.Add_Kategori.ImageIndex = 0
        Me.Add_Kategori.ImageList = Me.ImageList1
        Me.Add_Kategori.Location = New System.Drawing.Point(229, 41)
        Me.Add_Kategori.Name = "Add_Kategori"
        Me.Add_Kategori.Size = New System.Drawing.Size(38, 36)
        Me.Add_Kategori.TabIndex = 51
        Me.ToolTip1.SetToolTip(Me.Add_Kategori, "Lägg till ny kategori")
        '
        'Del_Kategori
        '
        Me.Del_Kategori.Enabled = False
        Me.Del_Kategori.ImageIndex = 4
        Me.Del_Kategori.ImageList = Me.ImageList1
        Me.Del_Kategori.Location = New System.Drawing.Point(229, 82)
        Me.Del_Kategori.Name = "Del_Kategori"
        Me.Del_Kategori.Size = New System.Drawing.Size(38, 36)
        Me.Del_Kategori.TabIndex = 52
        Me.ToolTip1.SetToolTip(Me.Del_Kategori, "Ta bort markerad kategori")
        '
        'Del_Typ
        '
        Me.Del_Typ.Enabled = False
        Me.Del_Typ.ImageIndex = 4
        Me.Del_Typ.ImageList = Me.ImageList1
        Me.Del_Typ.Location = New System.Drawing.Point(229, 81)
        Me.Del_Typ.Name = "Del_Typ"
        Me.Del_Typ.Size = New System.Drawing.Size(38, 36)
        Me.Del_Typ.TabIndex = 52
        Me.ToolTip1.SetToolTip(Me.Del_Typ, "Ta bort markerad typ")
        '
        'Add_Typ
        '
        Me.Add_Typ.ImageIndex = 0
        Me.Add_Typ.ImageList = Me.ImageList1
        Me.Add_Typ.Location = New System.Drawing.Point(229, 41)
        Me.Add_Typ.Name = "Add_Typ"
        Me.Add_Typ.Size = New System.Drawing.Size(38, 36)
        Me.Add_Typ.TabIndex = 51
        Me.ToolTip1.SetToolTip(Me.Add_Typ, "Lägg till ny typ")
        '
        'Del_Förl
        '
        Me.Del_Förl.Enabled = False
        Me.Del_Förl.ImageIndex = 4
        Me.Del_Förl.ImageList = Me.ImageList1
        Me.Del_Förl.Location = New System.Drawing.Point(229, 104)
        Me.Del_Förl.Name = "Del_Förl"
        Me.Del_Förl.Size = New System.Drawing.Size(38, 36)
        Me.Del_Förl.TabIndex = 52
        Me.ToolTip1.SetToolTip(Me.Del_Förl, "Ta bort markerad förlängningstid")
        '
        'Add_Förl
        '
        Me.Add_Förl.ImageIndex = 0
        Me.Add_Förl.ImageList = Me.ImageList1
        Me.Add_Förl.Location = New System.Drawing.Point(229, 24)
        Me.Add_Förl.Name = "Add_Förl"
        Me.Add_Förl.Size = New System.Drawing.Size(38, 36)
        Me.Add_Förl.TabIndex = 51
        Me.ToolTip1.SetToolTip(Me.Add_Förl, "Lägg till ny förlängningstid")
        '
        'Del_Upps
        '
        Me.Del_Upps.Enabled = False
        Me.Del_Upps.ImageIndex = 4
        Me.Del_Upps.ImageList = Me.ImageList1
        Me.Del_Upps.Location = New System.Drawing.Point(229, 104)
        Me.Del_Upps.Name = "Del_Upps"
        Me.Del_Upps.Size = New System.Drawing.Size(38, 36)
        Me.Del_Upps.TabIndex = 52
        Me.ToolTip1.SetToolTip(Me.Del_Upps, "Ta bort markerad uppsägningstid")
        '
        'Add_Upps
        '
        Me.Add_Upps.ImageIndex = 0
        Me.Add_Upps.ImageList = Me.ImageList1
        Me.Add_Upps.Location = New System.Drawing.Point(229, 24)
        Me.Add_Upps.Name = "Add_Upps"
        Me.Add_Upps.Size = New System.Drawing.Size(38, 36)
        Me.Add_Upps.TabIndex = 51
        Me.ToolTip1.SetToolTip(Me.Add_Upps, "Lägg till ny uppsägningstid")
        '
        'Add_KategoriKonto
        '
        Me.Add_KategoriKonto.Enabled = False
        Me.Add_KategoriKonto.ImageIndex = 1
        Me.Add_KategoriKonto.ImageList = Me.ImageList1
        Me.Add_KategoriKonto.Location = New System.Drawing.Point(273, 88)
        Me.Add_KategoriKonto.Name = "Add_KategoriKonto"
        Me.Add_KategoriKonto.Size = New System.Drawing.Size(38, 36)
        Me.Add_KategoriKonto.TabIndex = 53
        Me.ToolTip1.SetToolTip(Me.Add_KategoriKonto, "Spara bokföringskonto för markerad kategori")
        '
        'Ändra_Upps
        '
        Me.Ändra_Upps.Enabled = False
        Me.Ändra_Upps.ImageIndex = 10
        Me.Ändra_Upps.ImageList = Me.ImageList1
        Me.Ändra_Upps.Location = New System.Drawing.Point(229, 64)
        Me.Ändra_Upps.Name = "Ändra_Upps"
        Me.Ändra_Upps.Size = New System.Drawing.Size(38, 36)
        Me.Ändra_Upps.TabIndex = 54
        Me.ToolTip1.SetToolTip(Me.Ändra_Upps, "Ändra markerad uppsägningstid")
        '
        'Ändra_Förl
        '
        Me.Ändra_Förl.Enabled = False
        Me.Ändra_Förl.ImageIndex = 10
        Me.Ändra_Förl.ImageList = Me.ImageList1
        Me.Ändra_Förl.Location = New System.Drawing.Point(229, 64)
        Me.Ändra_Förl.Name = "Ändra_Förl"
        Me.Ändra_Förl.Size = New System.Drawing.Size(38, 36)
        Me.Ändra_Förl.TabIndex = 55
        Me.ToolTip1.SetToolTip(Me.Ändra_Förl, "Ändra markerad förlängningstid")
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(16, 224)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(254, 13)
        Me.Label18.TabIndex = 33
        Me.Label18.Text = "Läs mer om Fastighetsägarna i Sverige på:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ToolTip1.SetToolTip(Me.Label18, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(16, 72)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(0, 13)
        Me.Label26.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.Label26, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(16, 32)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(0, 13)
        Me.Label27.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.Label27, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(16, 48)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(536, 24)
        Me.Label20.TabIndex = 26
        Me.Label20.Text = "Ert nästa steg är att lägga in Ert bestånd av fastigheter och hyresobjekt."
        Me.ToolTip1.SetToolTip(Me.Label20, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(16, 80)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(504, 24)
        Me.Label21.TabIndex = 28
        Me.Label21.Text = "Trycka på pilen 'Nästa sida' för att öppna en guide som hjälper Er skapa Er först" & _
            "a:"
        Me.ToolTip1.SetToolTip(Me.Label21, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(16, 232)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(536, 24)
        Me.Label22.TabIndex = 29
        Me.Label22.Text = "Ni hittar alla funktioner för att skapa eller utföra något i knappraden överst i " & _
            "huvudfönstret."
        Me.ToolTip1.SetToolTip(Me.Label22, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(16, 64)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(336, 24)
        Me.Label15.TabIndex = 34
        Me.Label15.Text = "Läs nedan information och klicka på 'Spara inställningar'."
        Me.ToolTip1.SetToolTip(Me.Label15, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(271, 144)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(240, 13)
        Me.Label34.TabIndex = 36
        Me.Label34.Text = "för kontaktuppgifter till vår kundsupport."
        Me.ToolTip1.SetToolTip(Me.Label34, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(16, 240)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(253, 13)
        Me.Label35.TabIndex = 39
        Me.Label35.Text = "För information om kontraktsmallar besök:"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.ToolTip1.SetToolTip(Me.Label35, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(32, 112)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(128, 17)
        Me.Label36.TabIndex = 31
        Me.Label36.Text = "- Fastighetsägare"
        Me.ToolTip1.SetToolTip(Me.Label36, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(32, 128)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(112, 17)
        Me.Label37.TabIndex = 32
        Me.Label37.Text = "- Fastighet"
        Me.ToolTip1.SetToolTip(Me.Label37, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(32, 144)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(113, 17)
        Me.Label38.TabIndex = 33
        Me.Label38.Text = "- Hyresobjekt"
        Me.ToolTip1.SetToolTip(Me.Label38, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(32, 160)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(88, 17)
        Me.Label39.TabIndex = 34
        Me.Label39.Text = "- Hyresgäst"
        Me.ToolTip1.SetToolTip(Me.Label39, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(32, 176)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(64, 17)
        Me.Label40.TabIndex = 35
        Me.Label40.Text = "- Avtal"
        Me.ToolTip1.SetToolTip(Me.Label40, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'ListView2
        '
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.ListView2.FullRowSelect = True
        Me.ListView2.HideSelection = False
        Me.ListView2.Location = New System.Drawing.Point(8, 24)
        Me.ListView2.MultiSelect = False
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(258, 232)
        Me.ListView2.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.ListView2, "Markera en rad om Ni vill ändra kontot.")
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Namn"
        Me.ColumnHeader2.Width = 98
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Bokf.konto"
        Me.ColumnHeader3.Width = 78
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Förl.konto"
        Me.ColumnHeader4.Width = 0
        '
        'Button7
        '
        Me.Button7.Enabled = False
        Me.Button7.ImageIndex = 1
        Me.Button7.ImageList = Me.ImageList5
        Me.Button7.Location = New System.Drawing.Point(512, 136)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(38, 36)
        Me.Button7.TabIndex = 13
        Me.ToolTip1.SetToolTip(Me.Button7, "Ta bort användare")
        '
        'ImageList5
        '
        Me.ImageList5.ImageStream = CType(resources.GetObject("ImageList5.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList5.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList5.Images.SetKeyName(0, "")
        Me.ImageList5.Images.SetKeyName(1, "")
        Me.ImageList5.Images.SetKeyName(2, "")
        Me.ImageList5.Images.SetKeyName(3, "")
        '
        'Button8
        '
        Me.Button8.Enabled = False
        Me.Button8.ImageIndex = 2
        Me.Button8.ImageList = Me.ImageList5
        Me.Button8.Location = New System.Drawing.Point(512, 96)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(38, 36)
        Me.Button8.TabIndex = 12
        Me.ToolTip1.SetToolTip(Me.Button8, "Ändra användare")
        '
        'Button9
        '
        Me.Button9.ImageIndex = 0
        Me.Button9.ImageList = Me.ImageList1
        Me.Button9.Location = New System.Drawing.Point(512, 56)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(38, 36)
        Me.Button9.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.Button9, "Lägg till användare")
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(27, 279)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 17)
        Me.Label3.TabIndex = 35
        Me.Label3.Text = "- Avtal"
        Me.ToolTip1.SetToolTip(Me.Label3, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(27, 263)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 17)
        Me.Label4.TabIndex = 34
        Me.Label4.Text = "- Hyresgäst"
        Me.ToolTip1.SetToolTip(Me.Label4, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(27, 247)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(113, 17)
        Me.Label23.TabIndex = 33
        Me.Label23.Text = "- Hyresobjekt"
        Me.ToolTip1.SetToolTip(Me.Label23, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(27, 231)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(112, 17)
        Me.Label24.TabIndex = 32
        Me.Label24.Text = "- Fastighet"
        Me.ToolTip1.SetToolTip(Me.Label24, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Label57
        '
        Me.Label57.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.Location = New System.Drawing.Point(27, 215)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(128, 17)
        Me.Label57.TabIndex = 31
        Me.Label57.Text = "- Fastighetsägare"
        Me.ToolTip1.SetToolTip(Me.Label57, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Label62
        '
        Me.Label62.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label62.Location = New System.Drawing.Point(11, 187)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(515, 27)
        Me.Label62.TabIndex = 28
        Me.Label62.Text = "Annars trycker Ni på pilen 'Nästa sida' för att öppna en guide som hjälper Er ska" & _
            "pa Er första:"
        Me.ToolTip1.SetToolTip(Me.Label62, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label64.Location = New System.Drawing.Point(16, 72)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(0, 13)
        Me.Label64.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.Label64, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label65.Location = New System.Drawing.Point(16, 32)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(0, 13)
        Me.Label65.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.Label65, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Panel_Avt1
        '
        Me.Panel_Avt1.Controls.Add(Me.PictureBox2)
        Me.Panel_Avt1.Controls.Add(Me.Label32)
        Me.Panel_Avt1.Controls.Add(Me.Label31)
        Me.Panel_Avt1.Controls.Add(Me.Label30)
        Me.Panel_Avt1.Controls.Add(Me.PictureBox3)
        Me.Panel_Avt1.Controls.Add(Me.Label29)
        Me.Panel_Avt1.Controls.Add(Me.Label25)
        Me.Panel_Avt1.Controls.Add(Me.Label28)
        Me.Panel_Avt1.Controls.Add(Me.Label9)
        Me.Panel_Avt1.Controls.Add(Me.Label6)
        Me.Panel_Avt1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Avt1.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Avt1.Name = "Panel_Avt1"
        Me.Panel_Avt1.Size = New System.Drawing.Size(560, 389)
        Me.Panel_Avt1.TabIndex = 23
        Me.Panel_Avt1.Visible = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(300, 91)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox2.TabIndex = 5
        Me.PictureBox2.TabStop = False
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(320, 91)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(208, 16)
        Me.Label32.TabIndex = 9
        Me.Label32.Text = "'Föregående sida' för att ändra."
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(16, 91)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(288, 16)
        Me.Label31.TabIndex = 8
        Me.Label31.Text = "för att gå vidare till nästa steg eller knappen"
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(437, 72)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(128, 16)
        Me.Label30.TabIndex = 7
        Me.Label30.Text = "'Nästa sida'"
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(413, 72)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox3.TabIndex = 6
        Me.PictureBox3.TabStop = False
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(16, 144)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(536, 32)
        Me.Label29.TabIndex = 4
        Me.Label29.Text = "Respektive inställning Ni utför här kan ändras eller redigeras i efterhand inne i" & _
            " programmet."
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(16, 288)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(312, 24)
        Me.Label25.TabIndex = 3
        Me.Label25.Text = "Klicka på pilen 'Nästa sida' för att gå vidare."
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(16, 72)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(400, 16)
        Me.Label28.TabIndex = 2
        Me.Label28.Text = "Följ anvisningarna vid varje steg och därefter använd knappen"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(16, 120)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(496, 16)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Går det inte att klicka på 'Nästa sida' finns det val i dialogen som måste göras." & _
            ""
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(16, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(520, 32)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Innan Ni kan börja arbeta i programmet måste inställningar utföras i sex steg och " & _
            "detta görs bara en gång."
        '
        'Panel_Avt2
        '
        Me.Panel_Avt2.Controls.Add(Me.Label14)
        Me.Panel_Avt2.Controls.Add(Me.GroupBox2)
        Me.Panel_Avt2.Controls.Add(Me.GroupBox1)
        Me.Panel_Avt2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Avt2.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Avt2.Name = "Panel_Avt2"
        Me.Panel_Avt2.Size = New System.Drawing.Size(560, 389)
        Me.Panel_Avt2.TabIndex = 24
        Me.Panel_Avt2.Visible = False
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(10, 326)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(493, 44)
        Me.Label14.TabIndex = 53
        Me.Label14.Text = "Komplettera ovanstående listor med de kategorier och typer som Ni anser saknas. Om" & _
            " Ni är osäker kan Ni göra detta senare inne i programmet."
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Del_Typ)
        Me.GroupBox2.Controls.Add(Me.Add_Typ)
        Me.GroupBox2.Controls.Add(Me.ListView1)
        Me.GroupBox2.Location = New System.Drawing.Point(280, 15)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(272, 299)
        Me.GroupBox2.TabIndex = 52
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Typer"
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(3, 24)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(216, 264)
        Me.ListView1.TabIndex = 18
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Namn"
        Me.ColumnHeader1.Width = 209
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Del_Kategori)
        Me.GroupBox1.Controls.Add(Me.Add_Kategori)
        Me.GroupBox1.Controls.Add(Me.ListView3)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(272, 299)
        Me.GroupBox1.TabIndex = 51
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Kategorier"
        '
        'ListView3
        '
        Me.ListView3.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader9})
        Me.ListView3.FullRowSelect = True
        Me.ListView3.HideSelection = False
        Me.ListView3.Location = New System.Drawing.Point(8, 24)
        Me.ListView3.MultiSelect = False
        Me.ListView3.Name = "ListView3"
        Me.ListView3.Size = New System.Drawing.Size(216, 264)
        Me.ListView3.TabIndex = 18
        Me.ListView3.UseCompatibleStateImageBehavior = False
        Me.ListView3.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Namn"
        Me.ColumnHeader9.Width = 210
        '
        'Panel_Avt3
        '
        Me.Panel_Avt3.Controls.Add(Me.Label17)
        Me.Panel_Avt3.Controls.Add(Me.GroupBox6)
        Me.Panel_Avt3.Controls.Add(Me.GroupBox5)
        Me.Panel_Avt3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Avt3.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Avt3.Name = "Panel_Avt3"
        Me.Panel_Avt3.Size = New System.Drawing.Size(560, 389)
        Me.Panel_Avt3.TabIndex = 25
        Me.Panel_Avt3.Visible = False
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(10, 343)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(542, 29)
        Me.Label17.TabIndex = 56
        Me.Label17.Text = "För att reskontra och bokföringsunderlag skall bli korrekt, krävs att Ni anger ett" & _
            " intäktskonto till samtliga kategorier och fyller i konton under övriga bokförin" & _
            "gskonton."
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.TextBox4)
        Me.GroupBox6.Controls.Add(Me.Label56)
        Me.GroupBox6.Controls.Add(Me.TextBox3)
        Me.GroupBox6.Controls.Add(Me.Label45)
        Me.GroupBox6.Controls.Add(Me.hf)
        Me.GroupBox6.Controls.Add(Me.yttre)
        Me.GroupBox6.Controls.Add(Me.Label47)
        Me.GroupBox6.Controls.Add(Me.inre)
        Me.GroupBox6.Controls.Add(Me.Label48)
        Me.GroupBox6.Controls.Add(Me.Button1)
        Me.GroupBox6.Controls.Add(Me.pgocr)
        Me.GroupBox6.Controls.Add(Me.Label5)
        Me.GroupBox6.Controls.Add(Me.bgocr)
        Me.GroupBox6.Controls.Add(Me.Label16)
        Me.GroupBox6.Controls.Add(Me.ka)
        Me.GroupBox6.Controls.Add(Me.Label41)
        Me.GroupBox6.Controls.Add(Me.pg)
        Me.GroupBox6.Controls.Add(Me.Label13)
        Me.GroupBox6.Controls.Add(Me.bg)
        Me.GroupBox6.Controls.Add(Me.Label12)
        Me.GroupBox6.Controls.Add(Me.mo)
        Me.GroupBox6.Controls.Add(Me.Label11)
        Me.GroupBox6.Controls.Add(Me.Label10)
        Me.GroupBox6.Location = New System.Drawing.Point(365, 16)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(188, 310)
        Me.GroupBox6.TabIndex = 53
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Övriga bokföringskonton"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(104, 270)
        Me.TextBox4.MaxLength = 5
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(52, 21)
        Me.TextBox4.TabIndex = 67
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(20, 274)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(86, 13)
        Me.Label56.TabIndex = 66
        Me.Label56.Text = "Periodisering:"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(103, 245)
        Me.TextBox3.MaxLength = 5
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(52, 21)
        Me.TextBox3.TabIndex = 65
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(25, 249)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(81, 13)
        Me.Label45.TabIndex = 64
        Me.Label45.Text = "Hyresförlust:"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'hf
        '
        Me.hf.Location = New System.Drawing.Point(104, 22)
        Me.hf.MaxLength = 5
        Me.hf.Name = "hf"
        Me.hf.Size = New System.Drawing.Size(52, 21)
        Me.hf.TabIndex = 9
        '
        'yttre
        '
        Me.yttre.Location = New System.Drawing.Point(104, 220)
        Me.yttre.MaxLength = 5
        Me.yttre.Name = "yttre"
        Me.yttre.Size = New System.Drawing.Size(52, 21)
        Me.yttre.TabIndex = 63
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(42, 224)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(64, 13)
        Me.Label47.TabIndex = 62
        Me.Label47.Text = "Yttrefond:"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'inre
        '
        Me.inre.Location = New System.Drawing.Point(104, 196)
        Me.inre.MaxLength = 5
        Me.inre.Name = "inre"
        Me.inre.Size = New System.Drawing.Size(52, 21)
        Me.inre.TabIndex = 61
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(45, 199)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(61, 13)
        Me.Label48.TabIndex = 60
        Me.Label48.Text = "Inrefond:"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Button1
        '
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button1.ImageIndex = 0
        Me.Button1.ImageList = Me.ImageList4
        Me.Button1.Location = New System.Drawing.Point(159, 22)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(22, 22)
        Me.Button1.TabIndex = 59
        '
        'ImageList4
        '
        Me.ImageList4.ImageStream = CType(resources.GetObject("ImageList4.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList4.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList4.Images.SetKeyName(0, "")
        Me.ImageList4.Images.SetKeyName(1, "Yes.png")
        Me.ImageList4.Images.SetKeyName(2, "Stop.png")
        '
        'pgocr
        '
        Me.pgocr.Location = New System.Drawing.Point(104, 172)
        Me.pgocr.MaxLength = 5
        Me.pgocr.Name = "pgocr"
        Me.pgocr.Size = New System.Drawing.Size(52, 21)
        Me.pgocr.TabIndex = 21
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(19, 175)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(87, 13)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Plusgiro OCR:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'bgocr
        '
        Me.bgocr.Location = New System.Drawing.Point(104, 147)
        Me.bgocr.MaxLength = 5
        Me.bgocr.Name = "bgocr"
        Me.bgocr.Size = New System.Drawing.Size(52, 21)
        Me.bgocr.TabIndex = 19
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(13, 150)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(93, 13)
        Me.Label16.TabIndex = 18
        Me.Label16.Text = "Bankgiro OCR:"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ka
        '
        Me.ka.Location = New System.Drawing.Point(104, 122)
        Me.ka.MaxLength = 5
        Me.ka.Name = "ka"
        Me.ka.Size = New System.Drawing.Size(52, 21)
        Me.ka.TabIndex = 17
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(60, 125)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(46, 13)
        Me.Label41.TabIndex = 16
        Me.Label41.Text = "Kassa:"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pg
        '
        Me.pg.Location = New System.Drawing.Point(104, 97)
        Me.pg.MaxLength = 5
        Me.pg.Name = "pg"
        Me.pg.Size = New System.Drawing.Size(52, 21)
        Me.pg.TabIndex = 15
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(49, 101)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(57, 13)
        Me.Label13.TabIndex = 14
        Me.Label13.Text = "Plusgiro:"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'bg
        '
        Me.bg.Location = New System.Drawing.Point(104, 72)
        Me.bg.MaxLength = 5
        Me.bg.Name = "bg"
        Me.bg.Size = New System.Drawing.Size(52, 21)
        Me.bg.TabIndex = 13
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(38, 75)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(63, 13)
        Me.Label12.TabIndex = 12
        Me.Label12.Text = "Bankgiro:"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mo
        '
        Me.mo.Location = New System.Drawing.Point(104, 47)
        Me.mo.MaxLength = 5
        Me.mo.Name = "mo"
        Me.mo.Size = New System.Drawing.Size(52, 21)
        Me.mo.TabIndex = 11
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(61, 51)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(45, 13)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Moms:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(4, 26)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(102, 13)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Hyresfordringar:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Add_KategoriKonto)
        Me.GroupBox5.Controls.Add(Me.Get_Förlkonto)
        Me.GroupBox5.Controls.Add(Me.Get_Bokfkonto)
        Me.GroupBox5.Controls.Add(Me.TextBox1)
        Me.GroupBox5.Controls.Add(Me.Label42)
        Me.GroupBox5.Controls.Add(Me.TextBox2)
        Me.GroupBox5.Controls.Add(Me.Label43)
        Me.GroupBox5.Controls.Add(Me.ListView2)
        Me.GroupBox5.Location = New System.Drawing.Point(8, 16)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(353, 310)
        Me.GroupBox5.TabIndex = 52
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Kategorier"
        '
        'Get_Förlkonto
        '
        Me.Get_Förlkonto.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Get_Förlkonto.ImageIndex = 0
        Me.Get_Förlkonto.ImageList = Me.ImageList4
        Me.Get_Förlkonto.Location = New System.Drawing.Point(326, 99)
        Me.Get_Förlkonto.Name = "Get_Förlkonto"
        Me.Get_Förlkonto.Size = New System.Drawing.Size(22, 22)
        Me.Get_Förlkonto.TabIndex = 59
        Me.Get_Förlkonto.Visible = False
        '
        'Get_Bokfkonto
        '
        Me.Get_Bokfkonto.Enabled = False
        Me.Get_Bokfkonto.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Get_Bokfkonto.ImageIndex = 0
        Me.Get_Bokfkonto.ImageList = Me.ImageList4
        Me.Get_Bokfkonto.Location = New System.Drawing.Point(326, 58)
        Me.Get_Bokfkonto.Name = "Get_Bokfkonto"
        Me.Get_Bokfkonto.Size = New System.Drawing.Size(22, 22)
        Me.Get_Bokfkonto.TabIndex = 58
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(273, 99)
        Me.TextBox1.MaxLength = 5
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(52, 21)
        Me.TextBox1.TabIndex = 57
        Me.TextBox1.Visible = False
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(273, 84)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(69, 13)
        Me.Label42.TabIndex = 56
        Me.Label42.Text = "Förl.konto:"
        Me.Label42.Visible = False
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(273, 58)
        Me.TextBox2.MaxLength = 5
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(52, 21)
        Me.TextBox2.TabIndex = 55
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(273, 43)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(74, 13)
        Me.Label43.TabIndex = 54
        Me.Label43.Text = "Bokf.konto:"
        '
        'Panel_Avt4
        '
        Me.Panel_Avt4.Controls.Add(Me.Label19)
        Me.Panel_Avt4.Controls.Add(Me.GroupBox3)
        Me.Panel_Avt4.Controls.Add(Me.GroupBox4)
        Me.Panel_Avt4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Avt4.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Avt4.Name = "Panel_Avt4"
        Me.Panel_Avt4.Size = New System.Drawing.Size(560, 389)
        Me.Panel_Avt4.TabIndex = 26
        Me.Panel_Avt4.Visible = False
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(10, 321)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(456, 39)
        Me.Label19.TabIndex = 58
        Me.Label19.Text = "Komplettera uppsägnings- och förlängningstider om Ni anser något saknas. Om Ni är " & _
            "osäker kan Ni göra detta senare inne i programmet."
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Ändra_Förl)
        Me.GroupBox3.Controls.Add(Me.Förllista)
        Me.GroupBox3.Controls.Add(Me.Del_Förl)
        Me.GroupBox3.Controls.Add(Me.Add_Förl)
        Me.GroupBox3.Location = New System.Drawing.Point(280, 15)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(272, 296)
        Me.GroupBox3.TabIndex = 56
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Förlängningstider"
        '
        'Förllista
        '
        Me.Förllista.Location = New System.Drawing.Point(8, 24)
        Me.Förllista.Name = "Förllista"
        Me.Förllista.Size = New System.Drawing.Size(216, 264)
        Me.Förllista.TabIndex = 54
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Ändra_Upps)
        Me.GroupBox4.Controls.Add(Me.Uppslista)
        Me.GroupBox4.Controls.Add(Me.Del_Upps)
        Me.GroupBox4.Controls.Add(Me.Add_Upps)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 16)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(272, 296)
        Me.GroupBox4.TabIndex = 55
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Uppsägningstider"
        '
        'Uppslista
        '
        Me.Uppslista.Location = New System.Drawing.Point(8, 24)
        Me.Uppslista.Name = "Uppslista"
        Me.Uppslista.Size = New System.Drawing.Size(216, 264)
        Me.Uppslista.TabIndex = 53
        '
        'Panel_Avt5
        '
        Me.Panel_Avt5.Controls.Add(Me.Label35)
        Me.Panel_Avt5.Controls.Add(Me.LinkLabel6)
        Me.Panel_Avt5.Controls.Add(Me.LinkLabel5)
        Me.Panel_Avt5.Controls.Add(Me.Label34)
        Me.Panel_Avt5.Controls.Add(Me.PictureBox4)
        Me.Panel_Avt5.Controls.Add(Me.Label15)
        Me.Panel_Avt5.Controls.Add(Me.Label18)
        Me.Panel_Avt5.Controls.Add(Me.LinkLabel4)
        Me.Panel_Avt5.Controls.Add(Me.LinkLabel3)
        Me.Panel_Avt5.Controls.Add(Me.LinkLabel2)
        Me.Panel_Avt5.Controls.Add(Me.Kont_Hyra)
        Me.Panel_Avt5.Controls.Add(Me.Kont_Betalning)
        Me.Panel_Avt5.Controls.Add(Me.Kont_Avisätt)
        Me.Panel_Avt5.Controls.Add(Me.Kont_AvtDatum)
        Me.Panel_Avt5.Controls.Add(Me.Kont_HO)
        Me.Panel_Avt5.Controls.Add(Me.Kont_HG)
        Me.Panel_Avt5.Controls.Add(Me.Label53)
        Me.Panel_Avt5.Controls.Add(Me.Label51)
        Me.Panel_Avt5.Controls.Add(Me.Label50)
        Me.Panel_Avt5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Avt5.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Avt5.Name = "Panel_Avt5"
        Me.Panel_Avt5.Size = New System.Drawing.Size(560, 389)
        Me.Panel_Avt5.TabIndex = 27
        Me.Panel_Avt5.Visible = False
        '
        'LinkLabel6
        '
        Me.LinkLabel6.AutoSize = True
        Me.LinkLabel6.Location = New System.Drawing.Point(271, 240)
        Me.LinkLabel6.Name = "LinkLabel6"
        Me.LinkLabel6.Size = New System.Drawing.Size(249, 13)
        Me.LinkLabel6.TabIndex = 38
        Me.LinkLabel6.TabStop = True
        Me.LinkLabel6.Text = "http://www.fastighetsagarnadokument.se/"
        '
        'LinkLabel5
        '
        Me.LinkLabel5.AutoSize = True
        Me.LinkLabel5.Location = New System.Drawing.Point(300, 192)
        Me.LinkLabel5.Name = "LinkLabel5"
        Me.LinkLabel5.Size = New System.Drawing.Size(177, 13)
        Me.LinkLabel5.TabIndex = 37
        Me.LinkLabel5.TabStop = True
        Me.LinkLabel5.Text = "http://www.hyresprogrammet.example"
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(350, 63)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(24, 16)
        Me.PictureBox4.TabIndex = 35
        Me.PictureBox4.TabStop = False
        '
        'LinkLabel4
        '
        Me.LinkLabel4.AutoSize = True
        Me.LinkLabel4.Location = New System.Drawing.Point(96, 144)
        Me.LinkLabel4.Name = "LinkLabel4"
        Me.LinkLabel4.Size = New System.Drawing.Size(177, 13)
        Me.LinkLabel4.TabIndex = 32
        Me.LinkLabel4.TabStop = True
        Me.LinkLabel4.Text = "http://www.hyresprogrammet.example"
        '
        'LinkLabel3
        '
        Me.LinkLabel3.AutoSize = True
        Me.LinkLabel3.Location = New System.Drawing.Point(246, 128)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(190, 13)
        Me.LinkLabel3.TabIndex = 31
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "kundsupport@hyresprogrammet.example"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(271, 224)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(187, 13)
        Me.LinkLabel2.TabIndex = 30
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "http://www.fastighetsagarna.se"
        '
        'Panel_Avt6
        '
        Me.Panel_Avt6.Controls.Add(Me.Label40)
        Me.Panel_Avt6.Controls.Add(Me.Label39)
        Me.Panel_Avt6.Controls.Add(Me.Label38)
        Me.Panel_Avt6.Controls.Add(Me.Label37)
        Me.Panel_Avt6.Controls.Add(Me.Label36)
        Me.Panel_Avt6.Controls.Add(Me.Button2)
        Me.Panel_Avt6.Controls.Add(Me.Label22)
        Me.Panel_Avt6.Controls.Add(Me.Label21)
        Me.Panel_Avt6.Controls.Add(Me.Label20)
        Me.Panel_Avt6.Controls.Add(Me.Label26)
        Me.Panel_Avt6.Controls.Add(Me.Label27)
        Me.Panel_Avt6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Avt6.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Avt6.Name = "Panel_Avt6"
        Me.Panel_Avt6.Size = New System.Drawing.Size(560, 389)
        Me.Panel_Avt6.TabIndex = 28
        Me.Panel_Avt6.Visible = False
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button2.ImageIndex = 7
        Me.Button2.ImageList = Me.ImageList2
        Me.Button2.Location = New System.Drawing.Point(392, 128)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(72, 72)
        Me.Button2.TabIndex = 30
        Me.Button2.Text = "Ägare"
        Me.Button2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button2.Visible = False
        '
        'Panel_Avt11
        '
        Me.Panel_Avt11.Controls.Add(Me.Label44)
        Me.Panel_Avt11.Controls.Add(Me.Button8)
        Me.Panel_Avt11.Controls.Add(Me.Button9)
        Me.Panel_Avt11.Controls.Add(Me.ListView4)
        Me.Panel_Avt11.Controls.Add(Me.Label49)
        Me.Panel_Avt11.Controls.Add(Me.Label54)
        Me.Panel_Avt11.Controls.Add(Me.Button7)
        Me.Panel_Avt11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Avt11.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Avt11.Name = "Panel_Avt11"
        Me.Panel_Avt11.Size = New System.Drawing.Size(560, 389)
        Me.Panel_Avt11.TabIndex = 29
        Me.Panel_Avt11.Visible = False
        '
        'Label44
        '
        Me.Label44.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(20, 288)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(468, 32)
        Me.Label44.TabIndex = 14
        Me.Label44.Text = "Den användare Ni skapar första, kommer få administrationsrättigheter. Det är också" & _
            " denna användare Ni blir i den fortsatta inställningsprocessen."
        '
        'ListView4
        '
        Me.ListView4.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7})
        Me.ListView4.FullRowSelect = True
        Me.ListView4.GridLines = True
        Me.ListView4.Location = New System.Drawing.Point(16, 56)
        Me.ListView4.Name = "ListView4"
        Me.ListView4.Size = New System.Drawing.Size(488, 224)
        Me.ListView4.TabIndex = 4
        Me.ListView4.UseCompatibleStateImageBehavior = False
        Me.ListView4.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Namn"
        Me.ColumnHeader5.Width = 224
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Användarnamn"
        Me.ColumnHeader6.Width = 107
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Administratör"
        Me.ColumnHeader7.Width = 94
        '
        'Label49
        '
        Me.Label49.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.Location = New System.Drawing.Point(16, 40)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(104, 16)
        Me.Label49.TabIndex = 2
        Me.Label49.Text = "Användare:"
        '
        'Label54
        '
        Me.Label54.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.Location = New System.Drawing.Point(16, 16)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(520, 16)
        Me.Label54.TabIndex = 0
        Me.Label54.Text = "Ni har en"
        '
        'Panel_Avt01
        '
        Me.Panel_Avt01.Controls.Add(Me.Label55)
        Me.Panel_Avt01.Controls.Add(Me.Label52)
        Me.Panel_Avt01.Controls.Add(Me.Label46)
        Me.Panel_Avt01.Controls.Add(Me.Button4)
        Me.Panel_Avt01.Controls.Add(Me.Label58)
        Me.Panel_Avt01.Controls.Add(Me.Label59)
        Me.Panel_Avt01.Controls.Add(Me.Label60)
        Me.Panel_Avt01.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Avt01.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Avt01.Name = "Panel_Avt01"
        Me.Panel_Avt01.Size = New System.Drawing.Size(560, 389)
        Me.Panel_Avt01.TabIndex = 30
        Me.Panel_Avt01.Visible = False
        '
        'Label55
        '
        Me.Label55.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label55.Location = New System.Drawing.Point(32, 143)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(326, 16)
        Me.Label55.TabIndex = 8
        Me.Label55.Text = "T.ex. X:\dinafastigheter"
        '
        'Label52
        '
        Me.Label52.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label52.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label52.Location = New System.Drawing.Point(126, 104)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(423, 16)
        Me.Label52.TabIndex = 7
        '
        'Label46
        '
        Me.Label46.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label46.Location = New System.Drawing.Point(32, 127)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(442, 16)
        Me.Label46.TabIndex = 6
        Me.Label46.Text = "Katalogen skall ha samma sökväg för alla användare på resp. klientdator."
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(35, 96)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(85, 30)
        Me.Button4.TabIndex = 5
        Me.Button4.Text = "Välj ..."
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Label58
        '
        Me.Label58.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.Location = New System.Drawing.Point(16, 45)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(523, 30)
        Me.Label58.TabIndex = 2
        Me.Label58.Text = "I denna katalog kommer flera underkataloger också skapas där olika filerna kommer " & _
            "sparas."
        '
        'Label59
        '
        Me.Label59.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.Location = New System.Drawing.Point(16, 80)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(252, 16)
        Me.Label59.TabIndex = 1
        Me.Label59.Text = "Välj den gemensamma katalogen"
        '
        'Label60
        '
        Me.Label60.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.Location = New System.Drawing.Point(16, 11)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(520, 32)
        Me.Label60.TabIndex = 0
        Me.Label60.Text = "I SQL versionen av dinafastigheter måste Ni ange en katalog där alla filer sparas" & _
            " som genereras ur dinafastigheter."
        '
        'Panel_Visma1
        '
        Me.Panel_Visma1.Controls.Add(Me.LabelX11)
        Me.Panel_Visma1.Controls.Add(Me.ButtonX1)
        Me.Panel_Visma1.Controls.Add(Me.LabelX8)
        Me.Panel_Visma1.Controls.Add(Me.Label3)
        Me.Panel_Visma1.Controls.Add(Me.Label4)
        Me.Panel_Visma1.Controls.Add(Me.Label23)
        Me.Panel_Visma1.Controls.Add(Me.Label24)
        Me.Panel_Visma1.Controls.Add(Me.Label57)
        Me.Panel_Visma1.Controls.Add(Me.Label62)
        Me.Panel_Visma1.Controls.Add(Me.Label64)
        Me.Panel_Visma1.Controls.Add(Me.Label65)
        Me.Panel_Visma1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Visma1.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Visma1.Name = "Panel_Visma1"
        Me.Panel_Visma1.Size = New System.Drawing.Size(560, 389)
        Me.Panel_Visma1.TabIndex = 31
        Me.Panel_Visma1.Visible = False
        '
        'LabelX11
        '
        Me.LabelX11.BackgroundStyle.Class = ""
        Me.LabelX11.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX11.Location = New System.Drawing.Point(14, 56)
        Me.LabelX11.Name = "LabelX11"
        Me.LabelX11.Size = New System.Drawing.Size(219, 21)
        Me.LabelX11.TabIndex = 38
        Me.LabelX11.Text = "Klicka i så fall på knappen nedan."
        '
        'ButtonX1
        '
        Me.ButtonX1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX1.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX1.Image = CType(resources.GetObject("ButtonX1.Image"), System.Drawing.Image)
        Me.ButtonX1.Location = New System.Drawing.Point(14, 90)
        Me.ButtonX1.Name = "ButtonX1"
        Me.ButtonX1.Size = New System.Drawing.Size(125, 48)
        Me.ButtonX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButtonX1.TabIndex = 37
        Me.ButtonX1.Text = "Importera..."
        Me.ButtonX1.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Right
        '
        'LabelX8
        '
        Me.LabelX8.BackgroundStyle.Class = ""
        Me.LabelX8.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX8.Location = New System.Drawing.Point(14, 11)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(489, 53)
        Me.LabelX8.TabIndex = 36
        Me.LabelX8.Text = "Då Ni har koppling till Visma Administration så kan Ni välja att importera in bola" & _
            "g från Visma till <b>dina</b>fastigheter."
        '
        'frmSetting
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(560, 557)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel_Avt5)
        Me.Controls.Add(Me.Panel_Avt6)
        Me.Controls.Add(Me.Panel_Avt11)
        Me.Controls.Add(Me.Panel_Avt1)
        Me.Controls.Add(Me.Panel_Avt01)
        Me.Controls.Add(Me.Panel_Avt)
        Me.Controls.Add(Me.Panel_Visma1)
        Me.Controls.Add(Me.Panel_Avt4)
        Me.Controls.Add(Me.Panel_Avt2)
        Me.Controls.Add(Me.Panel_Avt3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSetting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Inställningar"
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel_Avt.ResumeLayout(False)
        Me.Panel_Avt.PerformLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Avt1.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Avt2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel_Avt3.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.Panel_Avt4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.Panel_Avt5.ResumeLayout(False)
        Me.Panel_Avt5.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Avt6.ResumeLayout(False)
        Me.Panel_Avt6.PerformLayout()
        Me.Panel_Avt11.ResumeLayout(False)
        Me.Panel_Avt01.ResumeLayout(False)
        Me.Panel_Visma1.ResumeLayout(False)
        Me.Panel_Visma1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
