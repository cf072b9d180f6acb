Partial Public Class frmÖverlåtelse
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmÖverlåtelse))
        Me.Panel_brf2 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.ImageList4 = New System.Windows.Forms.ImageList(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.ListView8 = New System.Windows.Forms.ListView()
        Me.ColumnHeader23 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader24 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Button_Nästa = New System.Windows.Forms.Button()
        Me.ImageList3 = New System.Windows.Forms.ImageList(Me.components)
        Me.Button_Tillbaka = New System.Windows.Forms.Button()
        Me.Button_Stäng = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel_brf = New System.Windows.Forms.Panel()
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
        Me.Panel_brf1 = New System.Windows.Forms.Panel()
        Me.ListView7 = New System.Windows.Forms.ListView()
        Me.ColumnHeader20 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader21 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader22 = New System.Windows.Forms.ColumnHeader()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Btn_läggtillägare = New System.Windows.Forms.Button()
        Me.Btn_ändraandel = New System.Windows.Forms.Button()
        Me.Btn_tabortägare = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Panel_brf3 = New System.Windows.Forms.Panel()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.Panel_brf4 = New System.Windows.Forms.Panel()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader9 = New System.Windows.Forms.ColumnHeader()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Panel_infj = New System.Windows.Forms.Panel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Panel_infj1 = New System.Windows.Forms.Panel()
        Me.ListView3 = New System.Windows.Forms.ListView()
        Me.ColumnHeader11 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader10 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader12 = New System.Windows.Forms.ColumnHeader()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Panel_infj2 = New System.Windows.Forms.Panel()
        Me.ListView4 = New System.Windows.Forms.ListView()
        Me.ColumnHeader13 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader14 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader15 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader17 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader16 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader18 = New System.Windows.Forms.ColumnHeader()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Panel_ytfj = New System.Windows.Forms.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox10 = New System.Windows.Forms.PictureBox()
        Me.PictureBox11 = New System.Windows.Forms.PictureBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Panel_ytfj1 = New System.Windows.Forms.Panel()
        Me.ListView5 = New System.Windows.Forms.ListView()
        Me.ColumnHeader19 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader25 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader26 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader27 = New System.Windows.Forms.ColumnHeader()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Panel_ytfj2 = New System.Windows.Forms.Panel()
        Me.ListView6 = New System.Windows.Forms.ListView()
        Me.ColumnHeader28 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader29 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader30 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader31 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader32 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader33 = New System.Windows.Forms.ColumnHeader()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Panel_nybrf = New System.Windows.Forms.Panel()
        Me.PictureBox12 = New System.Windows.Forms.PictureBox()
        Me.PictureBox13 = New System.Windows.Forms.PictureBox()
        Me.PictureBox14 = New System.Windows.Forms.PictureBox()
        Me.PictureBox15 = New System.Windows.Forms.PictureBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Panel_nybrf1 = New System.Windows.Forms.Panel()
        Me.ListView10 = New System.Windows.Forms.ListView()
        Me.ColumnHeader35 = New System.Windows.Forms.ColumnHeader()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.ListView9 = New System.Windows.Forms.ListView()
        Me.ColumnHeader34 = New System.Windows.Forms.ColumnHeader()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Panel_nybrf2 = New System.Windows.Forms.Panel()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.Panel_nybrf3 = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckBox9 = New System.Windows.Forms.CheckBox()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.Label158 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.DateTimePicker3 = New System.Windows.Forms.DateTimePicker()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.ListView11 = New System.Windows.Forms.ListView()
        Me.ColumnHeader36 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader37 = New System.Windows.Forms.ColumnHeader()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Panel_brf2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_brf.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_brf1.SuspendLayout()
        Me.Panel_brf3.SuspendLayout()
        Me.Panel_brf4.SuspendLayout()
        Me.Panel_infj.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_infj1.SuspendLayout()
        Me.Panel_infj2.SuspendLayout()
        Me.Panel_ytfj.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_ytfj1.SuspendLayout()
        Me.Panel_ytfj2.SuspendLayout()
        Me.Panel_nybrf.SuspendLayout()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox15, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_nybrf1.SuspendLayout()
        Me.Panel_nybrf2.SuspendLayout()
        Me.Panel_nybrf3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel_brf2
        '
        Me.Panel_brf2.Controls.Add(Me.Label2)
        Me.Panel_brf2.Controls.Add(Me.Label10)
        Me.Panel_brf2.Controls.Add(Me.TextBox3)
        Me.Panel_brf2.Controls.Add(Me.Button2)
        Me.Panel_brf2.Controls.Add(Me.Label3)
        Me.Panel_brf2.Controls.Add(Me.CheckBox5)
        Me.Panel_brf2.Controls.Add(Me.Label65)
        Me.Panel_brf2.Controls.Add(Me.ListView8)
        Me.Panel_brf2.Controls.Add(Me.Label64)
        Me.Panel_brf2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_brf2.Location = New System.Drawing.Point(0, 80)
        Me.Panel_brf2.Name = "Panel_brf2"
        Me.Panel_brf2.Size = New System.Drawing.Size(558, 333)
        Me.Panel_brf2.TabIndex = 39
        Me.Panel_brf2.Visible = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 240)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(520, 16)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "Markera en ägare och ange hur stor andel som skall överlåtas. Tryck på 'Spara knappen'."
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(320, 195)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(88, 16)
        Me.Label10.TabIndex = 32
        Me.Label10.Text = "Överlåt andel:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TextBox3
        '
        Me.TextBox3.Enabled = False
        Me.TextBox3.Location = New System.Drawing.Point(411, 192)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(32, 21)
        Me.TextBox3.TabIndex = 31
        Me.TextBox3.Text = "0"
        '
        'Button2
        '
        Me.Button2.Enabled = False
        Me.Button2.ImageIndex = 1
        Me.Button2.ImageList = Me.ImageList4
        Me.Button2.Location = New System.Drawing.Point(448, 192)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(32, 23)
        Me.Button2.TabIndex = 30
        Me.ToolTip1.SetToolTip(Me.Button2, "Spara andel som skall överlåtas")
        '
        'ImageList4
        '
        Me.ImageList4.ImageStream = CType(resources.GetObject("ImageList4.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList4.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList4.Images.SetKeyName(0, "")
        Me.ImageList4.Images.SetKeyName(1, "")
        Me.ImageList4.Images.SetKeyName(2, "")
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 288)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(488, 16)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "Kryssa i rutan ovan om ALLA ägare skall överlåta allt till ny(a) ägare."
        '
        'CheckBox5
        '
        Me.CheckBox5.Location = New System.Drawing.Point(16, 192)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(272, 24)
        Me.CheckBox5.TabIndex = 27
        Me.CheckBox5.Text = "Alla andelar skall överlåtas till ny(a) ägare."
        '
        'Label65
        '
        Me.Label65.Location = New System.Drawing.Point(16, 256)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(488, 16)
        Me.Label65.TabIndex = 18
        Me.Label65.Text = "Om överlåten andel =0 sker ingen överlåtelse."
        '
        'ListView8
        '
        Me.ListView8.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader23, Me.ColumnHeader24, Me.ColumnHeader5})
        Me.ListView8.FullRowSelect = True
        Me.ListView8.GridLines = True
        Me.ListView8.HideSelection = False
        Me.ListView8.Location = New System.Drawing.Point(16, 24)
        Me.ListView8.MultiSelect = False
        Me.ListView8.Name = "ListView8"
        Me.ListView8.Size = New System.Drawing.Size(464, 160)
        Me.ListView8.TabIndex = 17
        Me.ListView8.UseCompatibleStateImageBehavior = False
        Me.ListView8.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader23
        '
        Me.ColumnHeader23.Text = "Ägare"
        Me.ColumnHeader23.Width = 249
        '
        'ColumnHeader24
        '
        Me.ColumnHeader24.Text = "Andel"
        Me.ColumnHeader24.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader24.Width = 53
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Överlåt andel"
        Me.ColumnHeader5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader5.Width = 97
        '
        'Label64
        '
        Me.Label64.Location = New System.Drawing.Point(16, 8)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(80, 16)
        Me.Label64.TabIndex = 16
        Me.Label64.Text = "Säljare:"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.Button_Nästa)
        Me.Panel2.Controls.Add(Me.Button_Tillbaka)
        Me.Panel2.Controls.Add(Me.Button_Stäng)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 413)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(558, 88)
        Me.Panel2.TabIndex = 38
        '
        'Button_Nästa
        '
        Me.Button_Nästa.ImageIndex = 1
        Me.Button_Nästa.ImageList = Me.ImageList3
        Me.Button_Nästa.Location = New System.Drawing.Point(496, 8)
        Me.Button_Nästa.Name = "Button_Nästa"
        Me.Button_Nästa.Size = New System.Drawing.Size(44, 44)
        Me.Button_Nästa.TabIndex = 12
        '
        'ImageList3
        '
        Me.ImageList3.ImageStream = CType(resources.GetObject("ImageList3.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList3.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList3.Images.SetKeyName(0, "")
        Me.ImageList3.Images.SetKeyName(1, "")
        Me.ImageList3.Images.SetKeyName(2, "")
        Me.ImageList3.Images.SetKeyName(3, "Print preview.ico")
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
        '
        'Button_Stäng
        '
        Me.Button_Stäng.Location = New System.Drawing.Point(232, 40)
        Me.Button_Stäng.Name = "Button_Stäng"
        Me.Button_Stäng.Size = New System.Drawing.Size(104, 32)
        Me.Button_Stäng.TabIndex = 13
        Me.Button_Stäng.Text = "Stäng"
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
        Me.Panel1.Size = New System.Drawing.Size(558, 80)
        Me.Panel1.TabIndex = 37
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
        Me.Label1.Text = "Överlåtelse"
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
        '
        'Panel_brf
        '
        Me.Panel_brf.Controls.Add(Me.PictureBox6)
        Me.Panel_brf.Controls.Add(Me.PictureBox7)
        Me.Panel_brf.Controls.Add(Me.PictureBox8)
        Me.Panel_brf.Controls.Add(Me.PictureBox9)
        Me.Panel_brf.Controls.Add(Me.Label55)
        Me.Panel_brf.Controls.Add(Me.Label56)
        Me.Panel_brf.Controls.Add(Me.Label57)
        Me.Panel_brf.Controls.Add(Me.Label58)
        Me.Panel_brf.Controls.Add(Me.Label59)
        Me.Panel_brf.Controls.Add(Me.Label60)
        Me.Panel_brf.Controls.Add(Me.Label61)
        Me.Panel_brf.Controls.Add(Me.Label62)
        Me.Panel_brf.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_brf.Location = New System.Drawing.Point(0, 80)
        Me.Panel_brf.Name = "Panel_brf"
        Me.Panel_brf.Size = New System.Drawing.Size(558, 333)
        Me.Panel_brf.TabIndex = 40
        Me.Panel_brf.Visible = False
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(32, 175)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox6.TabIndex = 37
        Me.PictureBox6.TabStop = False
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        Me.PictureBox7.Location = New System.Drawing.Point(32, 150)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox7.TabIndex = 36
        Me.PictureBox7.TabStop = False
        '
        'PictureBox8
        '
        Me.PictureBox8.Image = CType(resources.GetObject("PictureBox8.Image"), System.Drawing.Image)
        Me.PictureBox8.Location = New System.Drawing.Point(32, 125)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox8.TabIndex = 35
        Me.PictureBox8.TabStop = False
        '
        'PictureBox9
        '
        Me.PictureBox9.Image = CType(resources.GetObject("PictureBox9.Image"), System.Drawing.Image)
        Me.PictureBox9.Location = New System.Drawing.Point(32, 100)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox9.TabIndex = 34
        Me.PictureBox9.TabStop = False
        '
        'Label55
        '
        Me.Label55.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.Location = New System.Drawing.Point(56, 175)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(305, 16)
        Me.Label55.TabIndex = 33
        Me.Label55.Text = "Klart"
        '
        'Label56
        '
        Me.Label56.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label56.Location = New System.Drawing.Point(56, 150)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(305, 16)
        Me.Label56.TabIndex = 32
        Me.Label56.Text = "Ange information om köparna"
        '
        'Label57
        '
        Me.Label57.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.Location = New System.Drawing.Point(56, 125)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(305, 16)
        Me.Label57.TabIndex = 31
        Me.Label57.Text = "Ange information om säljarna"
        '
        'Label58
        '
        Me.Label58.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.Location = New System.Drawing.Point(56, 100)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(305, 16)
        Me.Label58.TabIndex = 30
        Me.Label58.Text = "Välj vilken bostadsrätt överlåtelsen avser"
        '
        'Label59
        '
        Me.Label59.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.Location = New System.Drawing.Point(16, 310)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(484, 16)
        Me.Label59.TabIndex = 20
        Me.Label59.Text = "2006 © Exempeldata AB"
        '
        'Label60
        '
        Me.Label60.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.Location = New System.Drawing.Point(16, 220)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(305, 16)
        Me.Label60.TabIndex = 19
        Me.Label60.Text = "Klicka på pilen 'Nästa sida' för att gå vidare."
        '
        'Label61
        '
        Me.Label61.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label61.Location = New System.Drawing.Point(16, 29)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(524, 16)
        Me.Label61.TabIndex = 17
        Me.Label61.Text = "Ni har valt att utföra en överlåtelse"
        '
        'Label62
        '
        Me.Label62.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label62.Location = New System.Drawing.Point(16, 52)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(525, 34)
        Me.Label62.TabIndex = 16
        Me.Label62.Text = "Att utföra en överlåtelse sker i ett antal steg. Ni kan alltid gå tillbaka i dialogen om Ni vill ändra något."
        '
        'Panel_brf1
        '
        Me.Panel_brf1.Controls.Add(Me.ListView7)
        Me.Panel_brf1.Controls.Add(Me.Label63)
        Me.Panel_brf1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_brf1.Location = New System.Drawing.Point(0, 80)
        Me.Panel_brf1.Name = "Panel_brf1"
        Me.Panel_brf1.Size = New System.Drawing.Size(558, 333)
        Me.Panel_brf1.TabIndex = 41
        Me.Panel_brf1.Visible = False
        '
        'ListView7
        '
        Me.ListView7.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader20, Me.ColumnHeader21, Me.ColumnHeader22})
        Me.ListView7.FullRowSelect = True
        Me.ListView7.GridLines = True
        Me.ListView7.HideSelection = False
        Me.ListView7.Location = New System.Drawing.Point(16, 32)
        Me.ListView7.MultiSelect = False
        Me.ListView7.Name = "ListView7"
        Me.ListView7.Size = New System.Drawing.Size(528, 280)
        Me.ListView7.TabIndex = 0
        Me.ListView7.UseCompatibleStateImageBehavior = False
        Me.ListView7.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader20
        '
        Me.ColumnHeader20.Text = "Bostadsrätt"
        Me.ColumnHeader20.Width = 92
        '
        'ColumnHeader21
        '
        Me.ColumnHeader21.Text = "Typ"
        Me.ColumnHeader21.Width = 85
        '
        'ColumnHeader22
        '
        Me.ColumnHeader22.Text = "Nuv. ägare"
        Me.ColumnHeader22.Width = 332
        '
        'Label63
        '
        Me.Label63.Location = New System.Drawing.Point(16, 16)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(112, 16)
        Me.Label63.TabIndex = 16
        Me.Label63.Text = "Välj bostadsrätt:"
        '
        'Button3
        '
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button3.ImageIndex = 0
        Me.Button3.ImageList = Me.ImageList1
        Me.Button3.Location = New System.Drawing.Point(512, 100)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(32, 32)
        Me.Button3.TabIndex = 37
        Me.ToolTip1.SetToolTip(Me.Button3, "Skapa och lägg till köpare")
        '
        'Button4
        '
        Me.Button4.Enabled = False
        Me.Button4.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button4.ImageIndex = 4
        Me.Button4.ImageList = Me.ImageList1
        Me.Button4.Location = New System.Drawing.Point(512, 135)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(32, 32)
        Me.Button4.TabIndex = 38
        Me.ToolTip1.SetToolTip(Me.Button4, "Ta bort köpare")
        '
        'Button5
        '
        Me.Button5.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button5.ImageIndex = 7
        Me.Button5.ImageList = Me.ImageList1
        Me.Button5.Location = New System.Drawing.Point(512, 65)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(32, 32)
        Me.Button5.TabIndex = 39
        Me.ToolTip1.SetToolTip(Me.Button5, "Hämta befintlig person")
        '
        'Btn_läggtillägare
        '
        Me.Btn_läggtillägare.ImageIndex = 0
        Me.Btn_läggtillägare.ImageList = Me.ImageList1
        Me.Btn_läggtillägare.Location = New System.Drawing.Point(406, 83)
        Me.Btn_läggtillägare.Name = "Btn_läggtillägare"
        Me.Btn_läggtillägare.Size = New System.Drawing.Size(36, 33)
        Me.Btn_läggtillägare.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.Btn_läggtillägare, "Lägg till ägare")
        Me.Btn_läggtillägare.UseVisualStyleBackColor = True
        '
        'Btn_ändraandel
        '
        Me.Btn_ändraandel.Enabled = False
        Me.Btn_ändraandel.ImageIndex = 9
        Me.Btn_ändraandel.ImageList = Me.ImageList1
        Me.Btn_ändraandel.Location = New System.Drawing.Point(406, 122)
        Me.Btn_ändraandel.Name = "Btn_ändraandel"
        Me.Btn_ändraandel.Size = New System.Drawing.Size(36, 33)
        Me.Btn_ändraandel.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.Btn_ändraandel, "Ändra andel")
        Me.Btn_ändraandel.UseVisualStyleBackColor = True
        '
        'Btn_tabortägare
        '
        Me.Btn_tabortägare.Enabled = False
        Me.Btn_tabortägare.ImageIndex = 4
        Me.Btn_tabortägare.ImageList = Me.ImageList1
        Me.Btn_tabortägare.Location = New System.Drawing.Point(406, 160)
        Me.Btn_tabortägare.Name = "Btn_tabortägare"
        Me.Btn_tabortägare.Size = New System.Drawing.Size(36, 33)
        Me.Btn_tabortägare.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.Btn_tabortägare, "Ta bort ägare")
        Me.Btn_tabortägare.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.ImageIndex = 3
        Me.Button8.ImageList = Me.ImageList3
        Me.Button8.Location = New System.Drawing.Point(457, 235)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(44, 44)
        Me.Button8.TabIndex = 15
        Me.ToolTip1.SetToolTip(Me.Button8, "Skriv ut underlag för kontroll")
        '
        'Panel_brf3
        '
        Me.Panel_brf3.Controls.Add(Me.CheckBox4)
        Me.Panel_brf3.Controls.Add(Me.CheckBox3)
        Me.Panel_brf3.Controls.Add(Me.Label6)
        Me.Panel_brf3.Controls.Add(Me.TextBox2)
        Me.Panel_brf3.Controls.Add(Me.Label7)
        Me.Panel_brf3.Controls.Add(Me.CheckBox1)
        Me.Panel_brf3.Controls.Add(Me.Button1)
        Me.Panel_brf3.Controls.Add(Me.TextBox1)
        Me.Panel_brf3.Controls.Add(Me.Label8)
        Me.Panel_brf3.Controls.Add(Me.DateTimePicker1)
        Me.Panel_brf3.Controls.Add(Me.Label5)
        Me.Panel_brf3.Controls.Add(Me.ListView1)
        Me.Panel_brf3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_brf3.Location = New System.Drawing.Point(0, 80)
        Me.Panel_brf3.Name = "Panel_brf3"
        Me.Panel_brf3.Size = New System.Drawing.Size(558, 333)
        Me.Panel_brf3.TabIndex = 42
        Me.Panel_brf3.Visible = False
        '
        'CheckBox4
        '
        Me.CheckBox4.Location = New System.Drawing.Point(126, 239)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(346, 19)
        Me.CheckBox4.TabIndex = 39
        Me.CheckBox4.Text = "Avgiften skall debiteras säljaren."
        '
        'CheckBox3
        '
        Me.CheckBox3.Location = New System.Drawing.Point(126, 261)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(346, 17)
        Me.CheckBox3.TabIndex = 38
        Me.CheckBox3.Text = "Avgiften skall läggas på första avin för köparen."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Red
        Me.Label6.Location = New System.Drawing.Point(16, 288)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(44, 13)
        Me.Label6.TabIndex = 37
        Me.Label6.Text = "Label6"
        Me.Label6.Visible = False
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(16, 249)
        Me.TextBox2.MaxLength = 10
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(104, 21)
        Me.TextBox2.TabIndex = 36
        Me.TextBox2.Text = "0"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(16, 232)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(109, 13)
        Me.Label7.TabIndex = 35
        Me.Label7.Text = "Överlåtelseavgift:"
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(168, 18)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(328, 32)
        Me.CheckBox1.TabIndex = 34
        Me.CheckBox1.Text = "Överlåtelsen har skett genom arv, gåva, bodelning eller liknande"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(152, 64)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(104, 23)
        Me.Button1.TabIndex = 33
        Me.Button1.Text = "Uppdatera lista"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(16, 64)
        Me.TextBox1.MaxLength = 10
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(128, 21)
        Me.TextBox1.TabIndex = 32
        Me.TextBox1.Text = "0"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(16, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(139, 13)
        Me.Label8.TabIndex = 31
        Me.Label8.Text = "Tot. överlåtelsepris:"
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.DateTimePicker1.Location = New System.Drawing.Point(16, 24)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(128, 21)
        Me.DateTimePicker1.TabIndex = 30
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(16, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(154, 13)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "Datum för överlåtelse:"
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(16, 96)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(472, 128)
        Me.ListView1.TabIndex = 17
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Ägare"
        Me.ColumnHeader1.Width = 182
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Har andel"
        Me.ColumnHeader2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader2.Width = 67
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Överlåter andel"
        Me.ColumnHeader3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader3.Width = 102
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Pris"
        Me.ColumnHeader4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader4.Width = 90
        '
        'Panel_brf4
        '
        Me.Panel_brf4.Controls.Add(Me.CheckBox7)
        Me.Panel_brf4.Controls.Add(Me.CheckBox6)
        Me.Panel_brf4.Controls.Add(Me.DateTimePicker2)
        Me.Panel_brf4.Controls.Add(Me.Label11)
        Me.Panel_brf4.Controls.Add(Me.Label4)
        Me.Panel_brf4.Controls.Add(Me.Button5)
        Me.Panel_brf4.Controls.Add(Me.ListView2)
        Me.Panel_brf4.Controls.Add(Me.Button4)
        Me.Panel_brf4.Controls.Add(Me.Button3)
        Me.Panel_brf4.Controls.Add(Me.Label9)
        Me.Panel_brf4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_brf4.Location = New System.Drawing.Point(0, 80)
        Me.Panel_brf4.Name = "Panel_brf4"
        Me.Panel_brf4.Size = New System.Drawing.Size(558, 333)
        Me.Panel_brf4.TabIndex = 43
        Me.Panel_brf4.Visible = False
        '
        'CheckBox7
        '
        Me.CheckBox7.AutoSize = True
        Me.CheckBox7.Enabled = False
        Me.CheckBox7.Location = New System.Drawing.Point(32, 261)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(208, 17)
        Me.CheckBox7.TabIndex = 45
        Me.CheckBox7.Text = "Kopiera även kommande tillägg"
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Location = New System.Drawing.Point(16, 241)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(219, 17)
        Me.CheckBox6.TabIndex = 44
        Me.CheckBox6.Text = "Kopiera tillägg till det nya avtalet."
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.DateTimePicker2.Location = New System.Drawing.Point(16, 202)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(128, 21)
        Me.DateTimePicker2.TabIndex = 43
        Me.DateTimePicker2.Visible = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(16, 184)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(128, 13)
        Me.Label11.TabIndex = 42
        Me.Label11.Text = "Inflyttningsdatum:"
        Me.Label11.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(16, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 13)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "Köpare:"
        '
        'ListView2
        '
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader9})
        Me.ListView2.FullRowSelect = True
        Me.ListView2.GridLines = True
        Me.ListView2.HideSelection = False
        Me.ListView2.Location = New System.Drawing.Point(16, 48)
        Me.ListView2.MultiSelect = False
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(488, 128)
        Me.ListView2.TabIndex = 17
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Namn"
        Me.ColumnHeader6.Width = 182
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Köper andel"
        Me.ColumnHeader7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader7.Width = 86
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Pris"
        Me.ColumnHeader9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader9.Width = 106
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(16, 32)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 13)
        Me.Label9.TabIndex = 28
        Me.Label9.Text = "Köpare:"
        '
        'Panel_infj
        '
        Me.Panel_infj.Controls.Add(Me.PictureBox3)
        Me.Panel_infj.Controls.Add(Me.PictureBox4)
        Me.Panel_infj.Controls.Add(Me.PictureBox5)
        Me.Panel_infj.Controls.Add(Me.Label13)
        Me.Panel_infj.Controls.Add(Me.Label14)
        Me.Panel_infj.Controls.Add(Me.Label15)
        Me.Panel_infj.Controls.Add(Me.Label16)
        Me.Panel_infj.Controls.Add(Me.Label17)
        Me.Panel_infj.Controls.Add(Me.Label18)
        Me.Panel_infj.Controls.Add(Me.Label19)
        Me.Panel_infj.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_infj.Location = New System.Drawing.Point(0, 80)
        Me.Panel_infj.Name = "Panel_infj"
        Me.Panel_infj.Size = New System.Drawing.Size(558, 333)
        Me.Panel_infj.TabIndex = 44
        Me.Panel_infj.Visible = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(32, 150)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox3.TabIndex = 36
        Me.PictureBox3.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(32, 125)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox4.TabIndex = 35
        Me.PictureBox4.TabStop = False
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(32, 100)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox5.TabIndex = 34
        Me.PictureBox5.TabStop = False
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(56, 150)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(305, 16)
        Me.Label13.TabIndex = 32
        Me.Label13.Text = "Klart"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(56, 125)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(305, 16)
        Me.Label14.TabIndex = 31
        Me.Label14.Text = "Granska resultat"
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(56, 100)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(305, 16)
        Me.Label15.TabIndex = 30
        Me.Label15.Text = "Välj för vilken förening det skall skapas."
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(16, 310)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(484, 16)
        Me.Label16.TabIndex = 20
        Me.Label16.Text = "2006 © Exempeldata AB"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(16, 220)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(305, 16)
        Me.Label17.TabIndex = 19
        Me.Label17.Text = "Klicka på pilen 'Nästa sida' för att gå vidare."
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(16, 29)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(524, 16)
        Me.Label18.TabIndex = 17
        Me.Label18.Text = "Ni har valt att skapa bokföringsunderlag och journal för inre fond."
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(16, 52)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(525, 34)
        Me.Label19.TabIndex = 16
        Me.Label19.Text = "Att skapa bokföringsunderlag och journal sker i ett antal steg. Ni kan alltid gå tillbaka i dialogen om Ni vill ändra något."
        '
        'Panel_infj1
        '
        Me.Panel_infj1.Controls.Add(Me.ListView3)
        Me.Panel_infj1.Controls.Add(Me.Label12)
        Me.Panel_infj1.Controls.Add(Me.ComboBox1)
        Me.Panel_infj1.Controls.Add(Me.Label24)
        Me.Panel_infj1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_infj1.Location = New System.Drawing.Point(0, 80)
        Me.Panel_infj1.Name = "Panel_infj1"
        Me.Panel_infj1.Size = New System.Drawing.Size(558, 333)
        Me.Panel_infj1.TabIndex = 45
        Me.Panel_infj1.Visible = False
        '
        'ListView3
        '
        Me.ListView3.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader11, Me.ColumnHeader8, Me.ColumnHeader10, Me.ColumnHeader12})
        Me.ListView3.Location = New System.Drawing.Point(16, 64)
        Me.ListView3.Name = "ListView3"
        Me.ListView3.Size = New System.Drawing.Size(528, 256)
        Me.ListView3.TabIndex = 20
        Me.ListView3.UseCompatibleStateImageBehavior = False
        Me.ListView3.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "Bolag"
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Datum"
        Me.ColumnHeader8.Width = 78
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Belopp"
        Me.ColumnHeader10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader10.Width = 80
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = "Notering"
        Me.ColumnHeader12.Width = 265
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(16, 48)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(360, 16)
        Me.Label12.TabIndex = 19
        Me.Label12.Text = "Avsättningar/Uttag som ej är journalförda:"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Location = New System.Drawing.Point(16, 24)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(360, 21)
        Me.ComboBox1.TabIndex = 18
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(16, 8)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(80, 16)
        Me.Label24.TabIndex = 17
        Me.Label24.Text = "Förening:"
        '
        'Panel_infj2
        '
        Me.Panel_infj2.Controls.Add(Me.ListView4)
        Me.Panel_infj2.Controls.Add(Me.Label21)
        Me.Panel_infj2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_infj2.Location = New System.Drawing.Point(0, 80)
        Me.Panel_infj2.Name = "Panel_infj2"
        Me.Panel_infj2.Size = New System.Drawing.Size(558, 333)
        Me.Panel_infj2.TabIndex = 46
        Me.Panel_infj2.Visible = False
        '
        'ListView4
        '
        Me.ListView4.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader13, Me.ColumnHeader14, Me.ColumnHeader15, Me.ColumnHeader17, Me.ColumnHeader16, Me.ColumnHeader18})
        Me.ListView4.Location = New System.Drawing.Point(16, 24)
        Me.ListView4.Name = "ListView4"
        Me.ListView4.Size = New System.Drawing.Size(528, 296)
        Me.ListView4.TabIndex = 20
        Me.ListView4.UseCompatibleStateImageBehavior = False
        Me.ListView4.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader13
        '
        Me.ColumnHeader13.Text = "Bolag"
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "Datum"
        Me.ColumnHeader14.Width = 85
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Text = "Debetkonto"
        Me.ColumnHeader15.Width = 82
        '
        'ColumnHeader17
        '
        Me.ColumnHeader17.Text = "Belopp"
        Me.ColumnHeader17.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader17.Width = 80
        '
        'ColumnHeader16
        '
        Me.ColumnHeader16.Text = "Kreditkonto"
        Me.ColumnHeader16.Width = 80
        '
        'ColumnHeader18
        '
        Me.ColumnHeader18.Text = "Belopp"
        Me.ColumnHeader18.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader18.Width = 77
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(16, 8)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(144, 16)
        Me.Label21.TabIndex = 17
        Me.Label21.Text = "Bokföringsunderlag:"
        '
        'Panel_ytfj
        '
        Me.Panel_ytfj.Controls.Add(Me.PictureBox2)
        Me.Panel_ytfj.Controls.Add(Me.PictureBox10)
        Me.Panel_ytfj.Controls.Add(Me.PictureBox11)
        Me.Panel_ytfj.Controls.Add(Me.Label20)
        Me.Panel_ytfj.Controls.Add(Me.Label22)
        Me.Panel_ytfj.Controls.Add(Me.Label23)
        Me.Panel_ytfj.Controls.Add(Me.Label25)
        Me.Panel_ytfj.Controls.Add(Me.Label26)
        Me.Panel_ytfj.Controls.Add(Me.Label27)
        Me.Panel_ytfj.Controls.Add(Me.Label28)
        Me.Panel_ytfj.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_ytfj.Location = New System.Drawing.Point(0, 80)
        Me.Panel_ytfj.Name = "Panel_ytfj"
        Me.Panel_ytfj.Size = New System.Drawing.Size(558, 333)
        Me.Panel_ytfj.TabIndex = 47
        Me.Panel_ytfj.Visible = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(32, 150)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox2.TabIndex = 36
        Me.PictureBox2.TabStop = False
        '
        'PictureBox10
        '
        Me.PictureBox10.Image = CType(resources.GetObject("PictureBox10.Image"), System.Drawing.Image)
        Me.PictureBox10.Location = New System.Drawing.Point(32, 125)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox10.TabIndex = 35
        Me.PictureBox10.TabStop = False
        '
        'PictureBox11
        '
        Me.PictureBox11.Image = CType(resources.GetObject("PictureBox11.Image"), System.Drawing.Image)
        Me.PictureBox11.Location = New System.Drawing.Point(32, 100)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox11.TabIndex = 34
        Me.PictureBox11.TabStop = False
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(56, 150)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(305, 16)
        Me.Label20.TabIndex = 32
        Me.Label20.Text = "Klart"
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(56, 125)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(305, 16)
        Me.Label22.TabIndex = 31
        Me.Label22.Text = "Granska resultat"
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(56, 100)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(305, 16)
        Me.Label23.TabIndex = 30
        Me.Label23.Text = "Välj för vilken förening det skall skapas."
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(16, 310)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(484, 16)
        Me.Label25.TabIndex = 20
        Me.Label25.Text = "2006 © Exempeldata AB"
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(16, 220)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(305, 16)
        Me.Label26.TabIndex = 19
        Me.Label26.Text = "Klicka på pilen 'Nästa sida' för att gå vidare."
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(16, 29)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(524, 16)
        Me.Label27.TabIndex = 17
        Me.Label27.Text = "Ni har valt att skapa bokföringsunderlag och journal för yttre fond."
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(16, 52)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(525, 34)
        Me.Label28.TabIndex = 16
        Me.Label28.Text = "Att skapa bokföringsunderlag och journal sker i ett antal steg. Ni kan alltid gå tillbaka i dialogen om Ni vill ändra något."
        '
        'Panel_ytfj1
        '
        Me.Panel_ytfj1.Controls.Add(Me.ListView5)
        Me.Panel_ytfj1.Controls.Add(Me.Label29)
        Me.Panel_ytfj1.Controls.Add(Me.ComboBox2)
        Me.Panel_ytfj1.Controls.Add(Me.Label30)
        Me.Panel_ytfj1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_ytfj1.Location = New System.Drawing.Point(0, 80)
        Me.Panel_ytfj1.Name = "Panel_ytfj1"
        Me.Panel_ytfj1.Size = New System.Drawing.Size(558, 333)
        Me.Panel_ytfj1.TabIndex = 48
        Me.Panel_ytfj1.Visible = False
        '
        'ListView5
        '
        Me.ListView5.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader19, Me.ColumnHeader25, Me.ColumnHeader26, Me.ColumnHeader27})
        Me.ListView5.Location = New System.Drawing.Point(16, 64)
        Me.ListView5.Name = "ListView5"
        Me.ListView5.Size = New System.Drawing.Size(528, 256)
        Me.ListView5.TabIndex = 20
        Me.ListView5.UseCompatibleStateImageBehavior = False
        Me.ListView5.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader19
        '
        Me.ColumnHeader19.Text = "Bolag"
        '
        'ColumnHeader25
        '
        Me.ColumnHeader25.Text = "Datum"
        Me.ColumnHeader25.Width = 78
        '
        'ColumnHeader26
        '
        Me.ColumnHeader26.Text = "Belopp"
        Me.ColumnHeader26.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader26.Width = 80
        '
        'ColumnHeader27
        '
        Me.ColumnHeader27.Text = "Notering"
        Me.ColumnHeader27.Width = 265
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(16, 48)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(360, 16)
        Me.Label29.TabIndex = 19
        Me.Label29.Text = "Avsättningar/Uttag som ej är journalförda:"
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.Location = New System.Drawing.Point(16, 24)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(360, 21)
        Me.ComboBox2.TabIndex = 18
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(16, 8)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(80, 16)
        Me.Label30.TabIndex = 17
        Me.Label30.Text = "Förening:"
        '
        'Panel_ytfj2
        '
        Me.Panel_ytfj2.Controls.Add(Me.ListView6)
        Me.Panel_ytfj2.Controls.Add(Me.Label31)
        Me.Panel_ytfj2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_ytfj2.Location = New System.Drawing.Point(0, 80)
        Me.Panel_ytfj2.Name = "Panel_ytfj2"
        Me.Panel_ytfj2.Size = New System.Drawing.Size(558, 333)
        Me.Panel_ytfj2.TabIndex = 49
        Me.Panel_ytfj2.Visible = False
        '
        'ListView6
        '
        Me.ListView6.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader28, Me.ColumnHeader29, Me.ColumnHeader30, Me.ColumnHeader31, Me.ColumnHeader32, Me.ColumnHeader33})
        Me.ListView6.Location = New System.Drawing.Point(16, 24)
        Me.ListView6.Name = "ListView6"
        Me.ListView6.Size = New System.Drawing.Size(528, 296)
        Me.ListView6.TabIndex = 20
        Me.ListView6.UseCompatibleStateImageBehavior = False
        Me.ListView6.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader28
        '
        Me.ColumnHeader28.Text = "Bolag"
        '
        'ColumnHeader29
        '
        Me.ColumnHeader29.Text = "Datum"
        Me.ColumnHeader29.Width = 85
        '
        'ColumnHeader30
        '
        Me.ColumnHeader30.Text = "Debetkonto"
        Me.ColumnHeader30.Width = 82
        '
        'ColumnHeader31
        '
        Me.ColumnHeader31.Text = "Belopp"
        Me.ColumnHeader31.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader31.Width = 80
        '
        'ColumnHeader32
        '
        Me.ColumnHeader32.Text = "Kreditkonto"
        Me.ColumnHeader32.Width = 80
        '
        'ColumnHeader33
        '
        Me.ColumnHeader33.Text = "Belopp"
        Me.ColumnHeader33.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader33.Width = 77
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(16, 8)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(144, 16)
        Me.Label31.TabIndex = 17
        Me.Label31.Text = "Bokföringsunderlag:"
        '
        'Panel_nybrf
        '
        Me.Panel_nybrf.Controls.Add(Me.PictureBox12)
        Me.Panel_nybrf.Controls.Add(Me.PictureBox13)
        Me.Panel_nybrf.Controls.Add(Me.PictureBox14)
        Me.Panel_nybrf.Controls.Add(Me.PictureBox15)
        Me.Panel_nybrf.Controls.Add(Me.Label32)
        Me.Panel_nybrf.Controls.Add(Me.Label34)
        Me.Panel_nybrf.Controls.Add(Me.Label35)
        Me.Panel_nybrf.Controls.Add(Me.Label36)
        Me.Panel_nybrf.Controls.Add(Me.Label37)
        Me.Panel_nybrf.Controls.Add(Me.Label38)
        Me.Panel_nybrf.Controls.Add(Me.Label39)
        Me.Panel_nybrf.Controls.Add(Me.Label40)
        Me.Panel_nybrf.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_nybrf.Location = New System.Drawing.Point(0, 80)
        Me.Panel_nybrf.Name = "Panel_nybrf"
        Me.Panel_nybrf.Size = New System.Drawing.Size(558, 333)
        Me.Panel_nybrf.TabIndex = 50
        Me.Panel_nybrf.Visible = False
        '
        'PictureBox12
        '
        Me.PictureBox12.Image = CType(resources.GetObject("PictureBox12.Image"), System.Drawing.Image)
        Me.PictureBox12.Location = New System.Drawing.Point(32, 175)
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox12.TabIndex = 37
        Me.PictureBox12.TabStop = False
        '
        'PictureBox13
        '
        Me.PictureBox13.Image = CType(resources.GetObject("PictureBox13.Image"), System.Drawing.Image)
        Me.PictureBox13.Location = New System.Drawing.Point(32, 150)
        Me.PictureBox13.Name = "PictureBox13"
        Me.PictureBox13.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox13.TabIndex = 36
        Me.PictureBox13.TabStop = False
        '
        'PictureBox14
        '
        Me.PictureBox14.Image = CType(resources.GetObject("PictureBox14.Image"), System.Drawing.Image)
        Me.PictureBox14.Location = New System.Drawing.Point(32, 125)
        Me.PictureBox14.Name = "PictureBox14"
        Me.PictureBox14.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox14.TabIndex = 35
        Me.PictureBox14.TabStop = False
        '
        'PictureBox15
        '
        Me.PictureBox15.Image = CType(resources.GetObject("PictureBox15.Image"), System.Drawing.Image)
        Me.PictureBox15.Location = New System.Drawing.Point(32, 100)
        Me.PictureBox15.Name = "PictureBox15"
        Me.PictureBox15.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox15.TabIndex = 34
        Me.PictureBox15.TabStop = False
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(56, 175)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(305, 16)
        Me.Label32.TabIndex = 33
        Me.Label32.Text = "Klart"
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(56, 150)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(305, 16)
        Me.Label34.TabIndex = 32
        Me.Label34.Text = "Ange information om köparna"
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(56, 125)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(305, 16)
        Me.Label35.TabIndex = 31
        Me.Label35.Text = "Ange information om säljarna"
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(56, 100)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(322, 16)
        Me.Label36.TabIndex = 30
        Me.Label36.Text = "Välj vilka kategorier som skall motsvara bostadsrätter"
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(16, 310)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(484, 16)
        Me.Label37.TabIndex = 20
        Me.Label37.Text = "2006 © Exempeldata AB"
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(16, 220)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(305, 16)
        Me.Label38.TabIndex = 19
        Me.Label38.Text = "Klicka på pilen 'Nästa sida' för att gå vidare."
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(16, 29)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(524, 16)
        Me.Label39.TabIndex = 17
        Me.Label39.Text = "Ni har valt att ändra en fastighetsägare till en bostadsrättsförening"
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(16, 52)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(525, 34)
        Me.Label40.TabIndex = 16
        Me.Label40.Text = "För att förändringen skall utförs korrekt får Ni gå igenom ett  par steg. Ni kan alltid gå tillbaka om Ni behöver ändra något."
        '
        'Panel_nybrf1
        '
        Me.Panel_nybrf1.Controls.Add(Me.ListView10)
        Me.Panel_nybrf1.Controls.Add(Me.Label42)
        Me.Panel_nybrf1.Controls.Add(Me.ListView9)
        Me.Panel_nybrf1.Controls.Add(Me.Label41)
        Me.Panel_nybrf1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_nybrf1.Location = New System.Drawing.Point(0, 80)
        Me.Panel_nybrf1.Name = "Panel_nybrf1"
        Me.Panel_nybrf1.Size = New System.Drawing.Size(558, 333)
        Me.Panel_nybrf1.TabIndex = 51
        Me.Panel_nybrf1.Visible = False
        '
        'ListView10
        '
        Me.ListView10.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader35})
        Me.ListView10.FullRowSelect = True
        Me.ListView10.GridLines = True
        Me.ListView10.HideSelection = False
        Me.ListView10.Location = New System.Drawing.Point(270, 48)
        Me.ListView10.MultiSelect = False
        Me.ListView10.Name = "ListView10"
        Me.ListView10.Size = New System.Drawing.Size(210, 264)
        Me.ListView10.TabIndex = 17
        Me.ListView10.UseCompatibleStateImageBehavior = False
        Me.ListView10.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader35
        '
        Me.ColumnHeader35.Text = "Kategori"
        Me.ColumnHeader35.Width = 170
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(270, 16)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(206, 32)
        Me.Label42.TabIndex = 18
        Me.Label42.Text = "Välj den kategori som skall ersätta dessa:"
        '
        'ListView9
        '
        Me.ListView9.CheckBoxes = True
        Me.ListView9.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader34})
        Me.ListView9.FullRowSelect = True
        Me.ListView9.GridLines = True
        Me.ListView9.HideSelection = False
        Me.ListView9.Location = New System.Drawing.Point(16, 48)
        Me.ListView9.MultiSelect = False
        Me.ListView9.Name = "ListView9"
        Me.ListView9.Size = New System.Drawing.Size(210, 264)
        Me.ListView9.TabIndex = 0
        Me.ListView9.UseCompatibleStateImageBehavior = False
        Me.ListView9.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader34
        '
        Me.ColumnHeader34.Text = "Kategori"
        Me.ColumnHeader34.Width = 92
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(16, 16)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(206, 32)
        Me.Label41.TabIndex = 16
        Me.Label41.Text = "Markera de kategorier som skall motsvara en bostadsrätt:"
        '
        'Panel_nybrf2
        '
        Me.Panel_nybrf2.Controls.Add(Me.CheckBox2)
        Me.Panel_nybrf2.Controls.Add(Me.Label44)
        Me.Panel_nybrf2.Controls.Add(Me.TreeView1)
        Me.Panel_nybrf2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_nybrf2.Location = New System.Drawing.Point(0, 80)
        Me.Panel_nybrf2.Name = "Panel_nybrf2"
        Me.Panel_nybrf2.Size = New System.Drawing.Size(558, 333)
        Me.Panel_nybrf2.TabIndex = 52
        Me.Panel_nybrf2.Visible = False
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(16, 310)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(166, 17)
        Me.CheckBox2.TabIndex = 18
        Me.CheckBox2.Text = "Markera/Avmarkera alla"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(16, 16)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(325, 13)
        Me.Label44.TabIndex = 16
        Me.Label44.Text = "Markera de objekt som skall göras om till bostadsrätter"
        '
        'TreeView1
        '
        Me.TreeView1.CheckBoxes = True
        Me.TreeView1.Location = New System.Drawing.Point(16, 35)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(524, 269)
        Me.TreeView1.TabIndex = 17
        '
        'Panel_nybrf3
        '
        Me.Panel_nybrf3.Controls.Add(Me.GroupBox1)
        Me.Panel_nybrf3.Controls.Add(Me.Label43)
        Me.Panel_nybrf3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_nybrf3.Location = New System.Drawing.Point(0, 80)
        Me.Panel_nybrf3.Name = "Panel_nybrf3"
        Me.Panel_nybrf3.Size = New System.Drawing.Size(558, 333)
        Me.Panel_nybrf3.TabIndex = 53
        Me.Panel_nybrf3.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckBox9)
        Me.GroupBox1.Controls.Add(Me.TextBox15)
        Me.GroupBox1.Controls.Add(Me.Label158)
        Me.GroupBox1.Controls.Add(Me.TextBox4)
        Me.GroupBox1.Controls.Add(Me.DateTimePicker3)
        Me.GroupBox1.Controls.Add(Me.Label47)
        Me.GroupBox1.Controls.Add(Me.Label46)
        Me.GroupBox1.Controls.Add(Me.Label45)
        Me.GroupBox1.Controls.Add(Me.Button8)
        Me.GroupBox1.Controls.Add(Me.Button6)
        Me.GroupBox1.Controls.Add(Me.Button7)
        Me.GroupBox1.Controls.Add(Me.Label49)
        Me.GroupBox1.Controls.Add(Me.Label48)
        Me.GroupBox1.Controls.Add(Me.Btn_tabortägare)
        Me.GroupBox1.Controls.Add(Me.Btn_ändraandel)
        Me.GroupBox1.Controls.Add(Me.Btn_läggtillägare)
        Me.GroupBox1.Controls.Add(Me.ListView11)
        Me.GroupBox1.Location = New System.Drawing.Point(19, 35)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(517, 285)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        '
        'CheckBox9
        '
        Me.CheckBox9.Enabled = False
        Me.CheckBox9.Location = New System.Drawing.Point(366, 28)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Size = New System.Drawing.Size(145, 31)
        Me.CheckBox9.TabIndex = 3
        Me.CheckBox9.Text = "Skriv ut kvittens på uppl.avgift"
        Me.CheckBox9.Visible = False
        '
        'TextBox15
        '
        Me.TextBox15.Location = New System.Drawing.Point(254, 34)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(100, 21)
        Me.TextBox15.TabIndex = 2
        Me.TextBox15.Text = "0"
        '
        'Label158
        '
        Me.Label158.AutoSize = True
        Me.Label158.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label158.Location = New System.Drawing.Point(254, 18)
        Me.Label158.Name = "Label158"
        Me.Label158.Size = New System.Drawing.Size(103, 13)
        Me.Label158.TabIndex = 41
        Me.Label158.Text = "Upplåtelseavgift:"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(13, 34)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(112, 21)
        Me.TextBox4.TabIndex = 0
        Me.TextBox4.Text = "0"
        '
        'DateTimePicker3
        '
        Me.DateTimePicker3.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.DateTimePicker3.Location = New System.Drawing.Point(134, 34)
        Me.DateTimePicker3.Name = "DateTimePicker3"
        Me.DateTimePicker3.Size = New System.Drawing.Size(111, 21)
        Me.DateTimePicker3.TabIndex = 1
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(10, 65)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(109, 13)
        Me.Label47.TabIndex = 4
        Me.Label47.Text = "Ägarfördelning:"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(131, 18)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(84, 13)
        Me.Label46.TabIndex = 3
        Me.Label46.Text = "Köpedatum:"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.Location = New System.Drawing.Point(10, 18)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(52, 13)
        Me.Label45.TabIndex = 2
        Me.Label45.Text = "Insats:"
        '
        'Button6
        '
        Me.Button6.ImageIndex = 1
        Me.Button6.ImageList = Me.ImageList3
        Me.Button6.Location = New System.Drawing.Point(63, 235)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(44, 44)
        Me.Button6.TabIndex = 14
        '
        'Button7
        '
        Me.Button7.Enabled = False
        Me.Button7.ImageIndex = 0
        Me.Button7.ImageList = Me.ImageList3
        Me.Button7.Location = New System.Drawing.Point(13, 235)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(44, 44)
        Me.Button7.TabIndex = 13
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(10, 216)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(457, 13)
        Me.Label49.TabIndex = 10
        Me.Label49.Text = "Om ett avtal finns för objektet så anges köpedatum till avtalets fr.o.m.-datum."
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(10, 201)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(402, 13)
        Me.Label48.TabIndex = 9
        Me.Label48.Text = "Tar Ni bort en ägare så fördelas andelarna på de övriga automatiskt."
        '
        'ListView11
        '
        Me.ListView11.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader36, Me.ColumnHeader37})
        Me.ListView11.FullRowSelect = True
        Me.ListView11.GridLines = True
        Me.ListView11.Location = New System.Drawing.Point(13, 83)
        Me.ListView11.Name = "ListView11"
        Me.ListView11.Size = New System.Drawing.Size(387, 111)
        Me.ListView11.TabIndex = 5
        Me.ListView11.UseCompatibleStateImageBehavior = False
        Me.ListView11.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader36
        '
        Me.ColumnHeader36.Text = "Namn"
        Me.ColumnHeader36.Width = 296
        '
        'ColumnHeader37
        '
        Me.ColumnHeader37.Text = "Andel i %"
        Me.ColumnHeader37.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader37.Width = 77
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(16, 16)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(325, 13)
        Me.Label43.TabIndex = 16
        Me.Label43.Text = "Markera de objekt som skall göras om till bostadsrätter"
        '
        'frmÖverlåtelse
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(558, 501)
        Me.Controls.Add(Me.Panel_ytfj1)
        Me.Controls.Add(Me.Panel_infj2)
        Me.Controls.Add(Me.Panel_infj1)
        Me.Controls.Add(Me.Panel_brf3)
        Me.Controls.Add(Me.Panel_brf4)
        Me.Controls.Add(Me.Panel_brf2)
        Me.Controls.Add(Me.Panel_nybrf2)
        Me.Controls.Add(Me.Panel_nybrf)
        Me.Controls.Add(Me.Panel_brf1)
        Me.Controls.Add(Me.Panel_brf)
        Me.Controls.Add(Me.Panel_ytfj2)
        Me.Controls.Add(Me.Panel_ytfj)
        Me.Controls.Add(Me.Panel_nybrf3)
        Me.Controls.Add(Me.Panel_nybrf1)
        Me.Controls.Add(Me.Panel_infj)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmÖverlåtelse"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Utför överlåtelse"
        Me.Panel_brf2.ResumeLayout(False)
        Me.Panel_brf2.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_brf.ResumeLayout(False)
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_brf1.ResumeLayout(False)
        Me.Panel_brf3.ResumeLayout(False)
        Me.Panel_brf3.PerformLayout()
        Me.Panel_brf4.ResumeLayout(False)
        Me.Panel_brf4.PerformLayout()
        Me.Panel_infj.ResumeLayout(False)
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_infj1.ResumeLayout(False)
        Me.Panel_infj2.ResumeLayout(False)
        Me.Panel_ytfj.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_ytfj1.ResumeLayout(False)
        Me.Panel_ytfj2.ResumeLayout(False)
        Me.Panel_nybrf.ResumeLayout(False)
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox15, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_nybrf1.ResumeLayout(False)
        Me.Panel_nybrf2.ResumeLayout(False)
        Me.Panel_nybrf2.PerformLayout()
        Me.Panel_nybrf3.ResumeLayout(False)
        Me.Panel_nybrf3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
