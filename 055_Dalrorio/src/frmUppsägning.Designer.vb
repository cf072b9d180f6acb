Partial Class frmUppsägning
    Inherits System.Windows.Forms.Form

    'OBS! Följande procedur måste ligga kvar för att Windows Form Designer ska fungera

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUppsägning))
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
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button2 = New System.Windows.Forms.Button
        Me.Add_ho = New System.Windows.Forms.Button
        Me.del_ho = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.Del_åtg = New System.Windows.Forms.Button
        Me.Add_åtg = New System.Windows.Forms.Button
        Me.ImageList4 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel_Avt1 = New System.Windows.Forms.Panel
        Me.ListView4 = New System.Windows.Forms.ListView
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader15 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel_Avt2 = New System.Windows.Forms.Panel
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Panel_Avt3 = New System.Windows.Forms.Panel
        Me.Button8 = New System.Windows.Forms.Button
        Me.Label57 = New System.Windows.Forms.Label
        Me.CheckBox5 = New System.Windows.Forms.CheckBox
        Me.Button7 = New System.Windows.Forms.Button
        Me.Label56 = New System.Windows.Forms.Label
        Me.Label55 = New System.Windows.Forms.Label
        Me.CheckBox4 = New System.Windows.Forms.CheckBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.Panel_Lok = New System.Windows.Forms.Panel
        Me.Label54 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Panel_Lok1 = New System.Windows.Forms.Panel
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Label18 = New System.Windows.Forms.Label
        Me.Panel_Lok2 = New System.Windows.Forms.Panel
        Me.Label26 = New System.Windows.Forms.Label
        Me.DateTimePicker3 = New System.Windows.Forms.DateTimePicker
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.ListView2 = New System.Windows.Forms.ListView
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Label19 = New System.Windows.Forms.Label
        Me.Panel_Lok3 = New System.Windows.Forms.Panel
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.Label51 = New System.Windows.Forms.Label
        Me.ListView3 = New System.Windows.Forms.ListView
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader12 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Label27 = New System.Windows.Forms.Label
        Me.Panel_Lok4 = New System.Windows.Forms.Panel
        Me.DateTimePicker4 = New System.Windows.Forms.DateTimePicker
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Button6 = New System.Windows.Forms.Button
        Me.Label37 = New System.Windows.Forms.Label
        Me.ListView5 = New System.Windows.Forms.ListView
        Me.ColumnHeader13 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader14 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader16 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader17 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader18 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Panel_Lok11 = New System.Windows.Forms.Panel
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.DateTimePicker5 = New System.Windows.Forms.DateTimePicker
        Me.Label47 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label50 = New System.Windows.Forms.Label
        Me.Panel_Åtg = New System.Windows.Forms.Panel
        Me.ListView6 = New System.Windows.Forms.ListView
        Me.ColumnHeader19 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Label53 = New System.Windows.Forms.Label
        Me.CheckBox6 = New System.Windows.Forms.CheckBox
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel_Avt.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_Avt1.SuspendLayout()
        Me.Panel_Avt2.SuspendLayout()
        Me.Panel_Avt3.SuspendLayout()
        Me.Panel_Lok.SuspendLayout()
        Me.Panel_Lok1.SuspendLayout()
        Me.Panel_Lok2.SuspendLayout()
        Me.Panel_Lok3.SuspendLayout()
        Me.Panel_Lok4.SuspendLayout()
        Me.Panel_Lok11.SuspendLayout()
        Me.Panel_Åtg.SuspendLayout()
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
        Me.Label1.Text = "Uppsägning"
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
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.Button_Nästa)
        Me.Panel2.Controls.Add(Me.Button_Tillbaka)
        Me.Panel2.Controls.Add(Me.Button_Stäng)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 415)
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
        Me.Panel_Avt.Controls.Add(Me.PictureBox5)
        Me.Panel_Avt.Controls.Add(Me.PictureBox4)
        Me.Panel_Avt.Controls.Add(Me.PictureBox3)
        Me.Panel_Avt.Controls.Add(Me.PictureBox2)
        Me.Panel_Avt.Controls.Add(Me.Label13)
        Me.Panel_Avt.Controls.Add(Me.Label12)
        Me.Panel_Avt.Controls.Add(Me.Label11)
        Me.Panel_Avt.Controls.Add(Me.Label10)
        Me.Panel_Avt.Controls.Add(Me.Label8)
        Me.Panel_Avt.Controls.Add(Me.Label7)
        Me.Panel_Avt.Controls.Add(Me.Label5)
        Me.Panel_Avt.Controls.Add(Me.Label4)
        Me.Panel_Avt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Avt.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Avt.Name = "Panel_Avt"
        Me.Panel_Avt.Size = New System.Drawing.Size(560, 335)
        Me.Panel_Avt.TabIndex = 3
        Me.Panel_Avt.Visible = False
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(32, 175)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox5.TabIndex = 37
        Me.PictureBox5.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(32, 150)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox4.TabIndex = 36
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(32, 125)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox3.TabIndex = 35
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(32, 100)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(17, 18)
        Me.PictureBox2.TabIndex = 34
        Me.PictureBox2.TabStop = False
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(56, 175)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(305, 16)
        Me.Label13.TabIndex = 33
        Me.Label13.Text = "Klart"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(56, 150)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(305, 16)
        Me.Label12.TabIndex = 32
        Me.Label12.Text = "Summering."
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(56, 125)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(305, 16)
        Me.Label11.TabIndex = 31
        Me.Label11.Text = "Ange datum för uppsägning."
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(56, 100)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(305, 16)
        Me.Label10.TabIndex = 30
        Me.Label10.Text = "Välj hyresobjekt för uppsägning."
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(16, 310)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(484, 16)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "2006 © Exempelbolaget AB"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(16, 220)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(305, 16)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "Klicka på pilen 'Nästa sida' för att gå vidare."
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(16, 29)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(524, 16)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Ni har valt att utföra en uppsägning av ett avtal."
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(16, 52)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(525, 34)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Uppsägning sker i ett antal steg. Ni kan alltid gå tillbaka i dialogen om Ni vill " & _
            "ändra något."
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
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(264, 247)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(104, 30)
        Me.Button2.TabIndex = 21
        Me.Button2.Text = "Se avier ..."
        Me.ToolTip1.SetToolTip(Me.Button2, "Visa avtalets avier")
        '
        'Add_ho
        '
        Me.Add_ho.ImageIndex = 0
        Me.Add_ho.ImageList = Me.ImageList1
        Me.Add_ho.Location = New System.Drawing.Point(500, 48)
        Me.Add_ho.Name = "Add_ho"
        Me.Add_ho.Size = New System.Drawing.Size(40, 40)
        Me.Add_ho.TabIndex = 19
        Me.ToolTip1.SetToolTip(Me.Add_ho, "Skapa nytt objekt")
        '
        'del_ho
        '
        Me.del_ho.Enabled = False
        Me.del_ho.ImageIndex = 4
        Me.del_ho.ImageList = Me.ImageList1
        Me.del_ho.Location = New System.Drawing.Point(500, 96)
        Me.del_ho.Name = "del_ho"
        Me.del_ho.Size = New System.Drawing.Size(40, 40)
        Me.del_ho.TabIndex = 20
        Me.ToolTip1.SetToolTip(Me.del_ho, "Ta bort objekt")
        '
        'Button5
        '
        Me.Button5.Enabled = False
        Me.Button5.ImageIndex = 7
        Me.Button5.ImageList = Me.ImageList1
        Me.Button5.Location = New System.Drawing.Point(500, 144)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(40, 40)
        Me.Button5.TabIndex = 24
        Me.ToolTip1.SetToolTip(Me.Button5, "Hämta befintligt objekt")
        Me.Button5.Visible = False
        '
        'Del_åtg
        '
        Me.Del_åtg.Enabled = False
        Me.Del_åtg.ImageIndex = 4
        Me.Del_åtg.ImageList = Me.ImageList1
        Me.Del_åtg.Location = New System.Drawing.Point(500, 72)
        Me.Del_åtg.Name = "Del_åtg"
        Me.Del_åtg.Size = New System.Drawing.Size(40, 40)
        Me.Del_åtg.TabIndex = 20
        Me.ToolTip1.SetToolTip(Me.Del_åtg, "Ta bort åtgärd")
        '
        'Add_åtg
        '
        Me.Add_åtg.ImageIndex = 0
        Me.Add_åtg.ImageList = Me.ImageList1
        Me.Add_åtg.Location = New System.Drawing.Point(500, 24)
        Me.Add_åtg.Name = "Add_åtg"
        Me.Add_åtg.Size = New System.Drawing.Size(40, 40)
        Me.Add_åtg.TabIndex = 19
        Me.ToolTip1.SetToolTip(Me.Add_åtg, "Skapa ny åtgärd")
        '
        'ImageList4
        '
        Me.ImageList4.ImageStream = CType(resources.GetObject("ImageList4.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList4.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList4.Images.SetKeyName(0, "")
        Me.ImageList4.Images.SetKeyName(1, "")
        '
        'Panel_Avt1
        '
        Me.Panel_Avt1.Controls.Add(Me.ListView4)
        Me.Panel_Avt1.Controls.Add(Me.Label2)
        Me.Panel_Avt1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Avt1.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Avt1.Name = "Panel_Avt1"
        Me.Panel_Avt1.Size = New System.Drawing.Size(560, 335)
        Me.Panel_Avt1.TabIndex = 23
        Me.Panel_Avt1.Visible = False
        '
        'ListView4
        '
        Me.ListView4.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader15})
        Me.ListView4.FullRowSelect = True
        Me.ListView4.GridLines = True
        Me.ListView4.HideSelection = False
        Me.ListView4.Location = New System.Drawing.Point(16, 32)
        Me.ListView4.MultiSelect = False
        Me.ListView4.Name = "ListView4"
        Me.ListView4.Size = New System.Drawing.Size(528, 280)
        Me.ListView4.TabIndex = 17
        Me.ListView4.UseCompatibleStateImageBehavior = False
        Me.ListView4.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Hyresobjekt"
        Me.ColumnHeader5.Width = 92
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Typ"
        Me.ColumnHeader6.Width = 85
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Text = "Nuv. hyresgäst"
        Me.ColumnHeader15.Width = 142
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 16)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Välj hyresobjekt:"
        '
        'Panel_Avt2
        '
        Me.Panel_Avt2.Controls.Add(Me.Button2)
        Me.Panel_Avt2.Controls.Add(Me.Label15)
        Me.Panel_Avt2.Controls.Add(Me.Label46)
        Me.Panel_Avt2.Controls.Add(Me.DateTimePicker2)
        Me.Panel_Avt2.Controls.Add(Me.DateTimePicker1)
        Me.Panel_Avt2.Controls.Add(Me.Label45)
        Me.Panel_Avt2.Controls.Add(Me.Label32)
        Me.Panel_Avt2.Controls.Add(Me.Label44)
        Me.Panel_Avt2.Controls.Add(Me.Label31)
        Me.Panel_Avt2.Controls.Add(Me.Label30)
        Me.Panel_Avt2.Controls.Add(Me.Label29)
        Me.Panel_Avt2.Controls.Add(Me.Label25)
        Me.Panel_Avt2.Controls.Add(Me.Label28)
        Me.Panel_Avt2.Controls.Add(Me.Label24)
        Me.Panel_Avt2.Controls.Add(Me.Label23)
        Me.Panel_Avt2.Controls.Add(Me.Label14)
        Me.Panel_Avt2.Controls.Add(Me.Label9)
        Me.Panel_Avt2.Controls.Add(Me.Label6)
        Me.Panel_Avt2.Controls.Add(Me.Label3)
        Me.Panel_Avt2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Avt2.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Avt2.Name = "Panel_Avt2"
        Me.Panel_Avt2.Size = New System.Drawing.Size(560, 335)
        Me.Panel_Avt2.TabIndex = 24
        Me.Panel_Avt2.Visible = False
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Red
        Me.Label15.Location = New System.Drawing.Point(264, 213)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(286, 32)
        Me.Label15.TabIndex = 20
        Me.Label15.Text = "Om Ni vill frigöra hyresobjektet tidigare måste Ni backa framtida avier."
        Me.Label15.Visible = False
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.ForeColor = System.Drawing.Color.Red
        Me.Label46.Location = New System.Drawing.Point(264, 196)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(219, 13)
        Me.Label46.TabIndex = 19
        Me.Label46.Text = "Avisering har skett t.o.m xxxx-xx-xx"
        Me.Label46.Visible = False
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker2.Location = New System.Drawing.Point(161, 192)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(98, 21)
        Me.DateTimePicker2.TabIndex = 18
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker1.Location = New System.Drawing.Point(151, 132)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(98, 21)
        Me.DateTimePicker1.TabIndex = 17
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(17, 293)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(523, 34)
        Me.Label45.TabIndex = 16
        Me.Label45.Text = "Avtalets t.o.m-datumet beräknas på uppsägningsdatum och uppsägningstid. Avtalets t." & _
            "o.m-datum kan inte vara tidigare än den senast aviserade perioden för avtalet."
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(472, 40)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(43, 13)
        Me.Label32.TabIndex = 15
        Me.Label32.Text = "datum"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(368, 40)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(100, 13)
        Me.Label44.TabIndex = 14
        Me.Label44.Text = "Fr.o.m-datum:"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(128, 166)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(21, 13)
        Me.Label31.TabIndex = 13
        Me.Label31.Text = "tid"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(16, 196)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(149, 13)
        Me.Label30.TabIndex = 11
        Me.Label30.Text = "Avtalets t.o.m-datum:"
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(120, 64)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(203, 62)
        Me.Label29.TabIndex = 8
        Me.Label29.Text = "gäster"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(280, 40)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(59, 13)
        Me.Label25.TabIndex = 7
        Me.Label25.Text = "Avtalsnr:"
        Me.Label25.Visible = False
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(104, 40)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(81, 13)
        Me.Label28.TabIndex = 6
        Me.Label28.Text = "Hyresobjekt:"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(16, 166)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(111, 13)
        Me.Label24.TabIndex = 5
        Me.Label24.Text = "Uppsägningstid:"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(16, 136)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(135, 13)
        Me.Label23.TabIndex = 4
        Me.Label23.Text = "Uppsägningsdatum:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(216, 40)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(66, 13)
        Me.Label14.TabIndex = 3
        Me.Label14.Text = "Avtalsnr:"
        Me.Label14.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(16, 64)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(103, 13)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Hyresgäst(er):"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(16, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(91, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Hyresobjekt:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(527, 14)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Ni vill säga upp följande avtal:"
        '
        'Panel_Avt3
        '
        Me.Panel_Avt3.Controls.Add(Me.CheckBox6)
        Me.Panel_Avt3.Controls.Add(Me.Button8)
        Me.Panel_Avt3.Controls.Add(Me.Label57)
        Me.Panel_Avt3.Controls.Add(Me.CheckBox5)
        Me.Panel_Avt3.Controls.Add(Me.Button7)
        Me.Panel_Avt3.Controls.Add(Me.Label56)
        Me.Panel_Avt3.Controls.Add(Me.Label55)
        Me.Panel_Avt3.Controls.Add(Me.CheckBox4)
        Me.Panel_Avt3.Controls.Add(Me.CheckBox1)
        Me.Panel_Avt3.Controls.Add(Me.Label16)
        Me.Panel_Avt3.Controls.Add(Me.Button1)
        Me.Panel_Avt3.Controls.Add(Me.CheckBox2)
        Me.Panel_Avt3.Controls.Add(Me.Label17)
        Me.Panel_Avt3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Avt3.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Avt3.Name = "Panel_Avt3"
        Me.Panel_Avt3.Size = New System.Drawing.Size(560, 335)
        Me.Panel_Avt3.TabIndex = 25
        Me.Panel_Avt3.Visible = False
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(433, 115)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(119, 24)
        Me.Button8.TabIndex = 69
        Me.Button8.Text = "Nyckelhantering..."
        Me.Button8.Visible = False
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.ForeColor = System.Drawing.Color.Red
        Me.Label57.Location = New System.Drawing.Point(16, 121)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(329, 14)
        Me.Label57.TabIndex = 68
        Me.Label57.Text = "Det finns 2 ej återlämnade nycklar på detta objekt."
        Me.Label57.Visible = False
        '
        'CheckBox5
        '
        Me.CheckBox5.Location = New System.Drawing.Point(16, 192)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(484, 18)
        Me.CheckBox5.TabIndex = 67
        Me.CheckBox5.Text = "Hyresgästen bor kvar efter uppsägning och objektet kan ej hyras ut igen."
        Me.CheckBox5.Visible = False
        '
        'Button7
        '
        Me.Button7.Enabled = False
        Me.Button7.Location = New System.Drawing.Point(433, 143)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(119, 24)
        Me.Button7.TabIndex = 66
        Me.Button7.Text = "Återbetala..."
        Me.Button7.Visible = False
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label56.ForeColor = System.Drawing.Color.Red
        Me.Label56.Location = New System.Drawing.Point(16, 148)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(372, 14)
        Me.Label56.TabIndex = 65
        Me.Label56.Text = "Detta avtal har en deposition inlagd som EJ är återbetald."
        Me.Label56.Visible = False
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.ForeColor = System.Drawing.Color.Red
        Me.Label55.Location = New System.Drawing.Point(16, 169)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(394, 14)
        Me.Label55.TabIndex = 64
        Me.Label55.Text = "Detta avtal aviseras med AUTOGIRO. Glöm ej makulera detta."
        Me.Label55.Visible = False
        '
        'CheckBox4
        '
        Me.CheckBox4.Location = New System.Drawing.Point(16, 210)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(355, 18)
        Me.CheckBox4.TabIndex = 63
        Me.CheckBox4.Text = "Uppsägningen sker p.g.a omförhandling/villkorsändring."
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(16, 248)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(526, 18)
        Me.CheckBox1.TabIndex = 62
        Me.CheckBox1.Text = "Skriv ut brev i samband med uppsägningen."
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(126, 274)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(416, 17)
        Me.Label16.TabIndex = 61
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(16, 270)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(103, 24)
        Me.Button1.TabIndex = 60
        Me.Button1.Text = "Välj brevmall"
        '
        'CheckBox2
        '
        Me.CheckBox2.Location = New System.Drawing.Point(16, 298)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(526, 18)
        Me.CheckBox2.TabIndex = 58
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(16, 16)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(531, 72)
        Me.Label17.TabIndex = 56
        Me.Label17.Text = "Avtalet 123213213 avseende hyresobjekt 123456789012345 sägs upp fr.o.m 2006-23-23." & _
            ""
        '
        'OpenFileDialog1
        '
        '
        'Panel_Lok
        '
        Me.Panel_Lok.Controls.Add(Me.Label54)
        Me.Panel_Lok.Controls.Add(Me.Label52)
        Me.Panel_Lok.Controls.Add(Me.Label36)
        Me.Panel_Lok.Controls.Add(Me.Label35)
        Me.Panel_Lok.Controls.Add(Me.Button4)
        Me.Panel_Lok.Controls.Add(Me.Button3)
        Me.Panel_Lok.Controls.Add(Me.Label39)
        Me.Panel_Lok.Controls.Add(Me.Label41)
        Me.Panel_Lok.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Lok.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Lok.Name = "Panel_Lok"
        Me.Panel_Lok.Size = New System.Drawing.Size(560, 335)
        Me.Panel_Lok.TabIndex = 27
        Me.Panel_Lok.Visible = False
        '
        'Label54
        '
        Me.Label54.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.Location = New System.Drawing.Point(104, 160)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(432, 21)
        Me.Label54.TabIndex = 26
        Me.Label54.Text = "Slå samman två eller fler outhyrda/uppsagda objekt."
        '
        'Label52
        '
        Me.Label52.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label52.Location = New System.Drawing.Point(104, 83)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(432, 21)
        Me.Label52.TabIndex = 25
        Me.Label52.Text = "Dela upp ett befintligt outhyrt/uppsagt objekt i två eller flera nya objekt."
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(104, 143)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(236, 16)
        Me.Label36.TabIndex = 24
        Me.Label36.Text = "Slå samman flera objekt till ett."
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(104, 64)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(242, 16)
        Me.Label35.TabIndex = 23
        Me.Label35.Text = "Dela upp ett objekt i flera andra."
        '
        'Button4
        '
        Me.Button4.ImageIndex = 2
        Me.Button4.ImageList = Me.ImageList2
        Me.Button4.Location = New System.Drawing.Point(16, 135)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(72, 64)
        Me.Button4.TabIndex = 22
        '
        'Button3
        '
        Me.Button3.ImageIndex = 2
        Me.Button3.ImageList = Me.ImageList2
        Me.Button3.Location = New System.Drawing.Point(16, 56)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(72, 64)
        Me.Button3.TabIndex = 21
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(16, 310)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(484, 16)
        Me.Label39.TabIndex = 20
        Me.Label39.Text = "2006 © Exempelbolaget AB"
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(16, 29)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(524, 16)
        Me.Label41.TabIndex = 17
        Me.Label41.Text = "Välj vad Ni vill göra:"
        '
        'Panel_Lok1
        '
        Me.Panel_Lok1.Controls.Add(Me.Label49)
        Me.Panel_Lok1.Controls.Add(Me.Label48)
        Me.Panel_Lok1.Controls.Add(Me.ComboBox1)
        Me.Panel_Lok1.Controls.Add(Me.ListView1)
        Me.Panel_Lok1.Controls.Add(Me.Label18)
        Me.Panel_Lok1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Lok1.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Lok1.Name = "Panel_Lok1"
        Me.Panel_Lok1.Size = New System.Drawing.Size(560, 335)
        Me.Panel_Lok1.TabIndex = 28
        Me.Panel_Lok1.Visible = False
        '
        'Label49
        '
        Me.Label49.ForeColor = System.Drawing.Color.Red
        Me.Label49.Location = New System.Drawing.Point(16, 312)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(520, 16)
        Me.Label49.TabIndex = 20
        Me.Label49.Text = "OBS! Det är enbart uppsagda/outhyrda hyresobjekt som visas."
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(16, 8)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(200, 16)
        Me.Label48.TabIndex = 19
        Me.Label48.Text = "Välj fastighet:"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Location = New System.Drawing.Point(16, 24)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(376, 21)
        Me.ComboBox1.TabIndex = 18
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(16, 64)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(528, 240)
        Me.ListView1.TabIndex = 17
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Hyresobjekt"
        Me.ColumnHeader1.Width = 92
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Typ"
        Me.ColumnHeader2.Width = 110
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Nuv. hyresgäst"
        Me.ColumnHeader3.Width = 170
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(16, 48)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(200, 16)
        Me.Label18.TabIndex = 16
        Me.Label18.Text = "Välj hyresobjekt som skall delas:"
        '
        'Panel_Lok2
        '
        Me.Panel_Lok2.Controls.Add(Me.Label26)
        Me.Panel_Lok2.Controls.Add(Me.Button5)
        Me.Panel_Lok2.Controls.Add(Me.DateTimePicker3)
        Me.Panel_Lok2.Controls.Add(Me.Label22)
        Me.Panel_Lok2.Controls.Add(Me.Label21)
        Me.Panel_Lok2.Controls.Add(Me.del_ho)
        Me.Panel_Lok2.Controls.Add(Me.Add_ho)
        Me.Panel_Lok2.Controls.Add(Me.Label20)
        Me.Panel_Lok2.Controls.Add(Me.ListView2)
        Me.Panel_Lok2.Controls.Add(Me.Label19)
        Me.Panel_Lok2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Lok2.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Lok2.Name = "Panel_Lok2"
        Me.Panel_Lok2.Size = New System.Drawing.Size(560, 335)
        Me.Panel_Lok2.TabIndex = 29
        Me.Panel_Lok2.Visible = False
        '
        'Label26
        '
        Me.Label26.ForeColor = System.Drawing.Color.Red
        Me.Label26.Location = New System.Drawing.Point(16, 240)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(336, 72)
        Me.Label26.TabIndex = 25
        Me.Label26.Text = "När skall ovanstående objekt ersätta det befintliga:"
        Me.Label26.Visible = False
        '
        'DateTimePicker3
        '
        Me.DateTimePicker3.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker3.Location = New System.Drawing.Point(68, 216)
        Me.DateTimePicker3.Name = "DateTimePicker3"
        Me.DateTimePicker3.Size = New System.Drawing.Size(120, 21)
        Me.DateTimePicker3.TabIndex = 22
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(16, 220)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(51, 13)
        Me.Label22.TabIndex = 23
        Me.Label22.Text = "Fr.o.m.:"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(16, 200)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(301, 13)
        Me.Label21.TabIndex = 21
        Me.Label21.Text = "När skall ovanstående objekt ersätta det befintliga:"
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(16, 24)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(520, 16)
        Me.Label20.TabIndex = 18
        Me.Label20.Text = "Ange vilka hyresobjekt som skall ersätta:"
        '
        'ListView2
        '
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4, Me.ColumnHeader9, Me.ColumnHeader7, Me.ColumnHeader8})
        Me.ListView2.FullRowSelect = True
        Me.ListView2.GridLines = True
        Me.ListView2.HideSelection = False
        Me.ListView2.Location = New System.Drawing.Point(16, 48)
        Me.ListView2.MultiSelect = False
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(472, 136)
        Me.ListView2.TabIndex = 17
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Hyresobjekt"
        Me.ColumnHeader4.Width = 121
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Kategori"
        Me.ColumnHeader9.Width = 97
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Typ"
        Me.ColumnHeader7.Width = 110
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Storlek:"
        Me.ColumnHeader8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader8.Width = 67
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(16, 8)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(400, 16)
        Me.Label19.TabIndex = 16
        Me.Label19.Text = "Ange vilka hyresobjekt som skall ersätta:"
        '
        'Panel_Lok3
        '
        Me.Panel_Lok3.Controls.Add(Me.ComboBox2)
        Me.Panel_Lok3.Controls.Add(Me.Label51)
        Me.Panel_Lok3.Controls.Add(Me.ListView3)
        Me.Panel_Lok3.Controls.Add(Me.Label27)
        Me.Panel_Lok3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Lok3.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Lok3.Name = "Panel_Lok3"
        Me.Panel_Lok3.Size = New System.Drawing.Size(560, 335)
        Me.Panel_Lok3.TabIndex = 30
        Me.Panel_Lok3.Visible = False
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.Location = New System.Drawing.Point(16, 23)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(320, 21)
        Me.ComboBox2.TabIndex = 18
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(16, 8)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(200, 16)
        Me.Label51.TabIndex = 20
        Me.Label51.Text = "Välj fastighet:"
        '
        'ListView3
        '
        Me.ListView3.CheckBoxes = True
        Me.ListView3.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader10, Me.ColumnHeader11, Me.ColumnHeader12})
        Me.ListView3.FullRowSelect = True
        Me.ListView3.GridLines = True
        Me.ListView3.HideSelection = False
        Me.ListView3.Location = New System.Drawing.Point(16, 63)
        Me.ListView3.MultiSelect = False
        Me.ListView3.Name = "ListView3"
        Me.ListView3.Size = New System.Drawing.Size(528, 256)
        Me.ListView3.TabIndex = 17
        Me.ListView3.UseCompatibleStateImageBehavior = False
        Me.ListView3.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Hyresobjekt"
        Me.ColumnHeader10.Width = 92
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "Typ"
        Me.ColumnHeader11.Width = 110
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = "Nuv. hyresgäst"
        Me.ColumnHeader12.Width = 170
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(16, 47)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(288, 16)
        Me.Label27.TabIndex = 16
        Me.Label27.Text = "Markera de hyresobjekt som skall slås samman:"
        '
        'Panel_Lok4
        '
        Me.Panel_Lok4.Controls.Add(Me.DateTimePicker4)
        Me.Panel_Lok4.Controls.Add(Me.Label40)
        Me.Panel_Lok4.Controls.Add(Me.Label42)
        Me.Panel_Lok4.Controls.Add(Me.Label43)
        Me.Panel_Lok4.Controls.Add(Me.Button6)
        Me.Panel_Lok4.Controls.Add(Me.Label37)
        Me.Panel_Lok4.Controls.Add(Me.ListView5)
        Me.Panel_Lok4.Controls.Add(Me.Label38)
        Me.Panel_Lok4.Controls.Add(Me.Label34)
        Me.Panel_Lok4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Lok4.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Lok4.Name = "Panel_Lok4"
        Me.Panel_Lok4.Size = New System.Drawing.Size(560, 335)
        Me.Panel_Lok4.TabIndex = 31
        Me.Panel_Lok4.Visible = False
        '
        'DateTimePicker4
        '
        Me.DateTimePicker4.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker4.Location = New System.Drawing.Point(72, 232)
        Me.DateTimePicker4.Name = "DateTimePicker4"
        Me.DateTimePicker4.Size = New System.Drawing.Size(120, 21)
        Me.DateTimePicker4.TabIndex = 29
        '
        'Label40
        '
        Me.Label40.ForeColor = System.Drawing.Color.Red
        Me.Label40.Location = New System.Drawing.Point(16, 256)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(528, 56)
        Me.Label40.TabIndex = 28
        Me.Label40.Text = "När skall ovanstående objekt ersätta det befintliga:"
        Me.Label40.Visible = False
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(16, 236)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(51, 13)
        Me.Label42.TabIndex = 27
        Me.Label42.Text = "Fr.o.m.:"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(16, 216)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(294, 13)
        Me.Label43.TabIndex = 26
        Me.Label43.Text = "När skall ovanstående objekt ersättas av det nya:"
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(16, 176)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(144, 32)
        Me.Button6.TabIndex = 21
        Me.Button6.Text = "Skapa nytt objekt"
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(16, 152)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(528, 16)
        Me.Label37.TabIndex = 20
        Me.Label37.Text = "[Inget objekt angivet]"
        '
        'ListView5
        '
        Me.ListView5.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader13, Me.ColumnHeader14, Me.ColumnHeader16, Me.ColumnHeader17, Me.ColumnHeader18})
        Me.ListView5.HideSelection = False
        Me.ListView5.Location = New System.Drawing.Point(16, 32)
        Me.ListView5.Name = "ListView5"
        Me.ListView5.Size = New System.Drawing.Size(528, 97)
        Me.ListView5.TabIndex = 19
        Me.ListView5.UseCompatibleStateImageBehavior = False
        Me.ListView5.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader13
        '
        Me.ColumnHeader13.Text = "Namn"
        Me.ColumnHeader13.Width = 92
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "Kategori"
        Me.ColumnHeader14.Width = 71
        '
        'ColumnHeader16
        '
        Me.ColumnHeader16.Text = "Typ"
        Me.ColumnHeader16.Width = 77
        '
        'ColumnHeader17
        '
        Me.ColumnHeader17.Text = "Storlek"
        Me.ColumnHeader17.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader17.Width = 70
        '
        'ColumnHeader18
        '
        Me.ColumnHeader18.Text = ""
        Me.ColumnHeader18.Width = 197
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(16, 136)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(120, 16)
        Me.Label38.TabIndex = 18
        Me.Label38.Text = "skall ersättas av:"
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(16, 16)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(136, 16)
        Me.Label34.TabIndex = 16
        Me.Label34.Text = "Följande hyresobjekt:"
        '
        'Panel_Lok11
        '
        Me.Panel_Lok11.Controls.Add(Me.CheckBox3)
        Me.Panel_Lok11.Controls.Add(Me.DateTimePicker5)
        Me.Panel_Lok11.Controls.Add(Me.Label47)
        Me.Panel_Lok11.Controls.Add(Me.TextBox1)
        Me.Panel_Lok11.Controls.Add(Me.Label50)
        Me.Panel_Lok11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Lok11.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Lok11.Name = "Panel_Lok11"
        Me.Panel_Lok11.Size = New System.Drawing.Size(560, 335)
        Me.Panel_Lok11.TabIndex = 32
        Me.Panel_Lok11.Visible = False
        '
        'CheckBox3
        '
        Me.CheckBox3.Location = New System.Drawing.Point(16, 176)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(144, 24)
        Me.CheckBox3.TabIndex = 24
        Me.CheckBox3.Text = "Detta är ett förslag"
        Me.CheckBox3.Visible = False
        '
        'DateTimePicker5
        '
        Me.DateTimePicker5.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker5.Location = New System.Drawing.Point(16, 144)
        Me.DateTimePicker5.Name = "DateTimePicker5"
        Me.DateTimePicker5.Size = New System.Drawing.Size(136, 21)
        Me.DateTimePicker5.TabIndex = 23
        '
        'Label47
        '
        Me.Label47.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(16, 128)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(192, 16)
        Me.Label47.TabIndex = 22
        Me.Label47.Text = "Start datum för ombyggnation:"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(16, 32)
        Me.TextBox1.MaxLength = 255
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(528, 88)
        Me.TextBox1.TabIndex = 21
        '
        'Label50
        '
        Me.Label50.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.Location = New System.Drawing.Point(16, 16)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(304, 16)
        Me.Label50.TabIndex = 17
        Me.Label50.Text = "Ange skäl för ombyggnationen:"
        '
        'Panel_Åtg
        '
        Me.Panel_Åtg.Controls.Add(Me.Del_åtg)
        Me.Panel_Åtg.Controls.Add(Me.Add_åtg)
        Me.Panel_Åtg.Controls.Add(Me.ListView6)
        Me.Panel_Åtg.Controls.Add(Me.Label53)
        Me.Panel_Åtg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Åtg.Location = New System.Drawing.Point(0, 80)
        Me.Panel_Åtg.Name = "Panel_Åtg"
        Me.Panel_Åtg.Size = New System.Drawing.Size(560, 335)
        Me.Panel_Åtg.TabIndex = 33
        Me.Panel_Åtg.Visible = False
        '
        'ListView6
        '
        Me.ListView6.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader19})
        Me.ListView6.FullRowSelect = True
        Me.ListView6.GridLines = True
        Me.ListView6.HideSelection = False
        Me.ListView6.Location = New System.Drawing.Point(16, 24)
        Me.ListView6.MultiSelect = False
        Me.ListView6.Name = "ListView6"
        Me.ListView6.Size = New System.Drawing.Size(472, 248)
        Me.ListView6.TabIndex = 17
        Me.ListView6.UseCompatibleStateImageBehavior = False
        Me.ListView6.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader19
        '
        Me.ColumnHeader19.Text = "Åtgärd"
        Me.ColumnHeader19.Width = 338
        '
        'Label53
        '
        Me.Label53.Location = New System.Drawing.Point(16, 8)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(400, 16)
        Me.Label53.TabIndex = 16
        Me.Label53.Text = "Ange eventuella åtgärder som utfördes vid ombyggnationen:"
        '
        'CheckBox6
        '
        Me.CheckBox6.Location = New System.Drawing.Point(16, 230)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(355, 18)
        Me.CheckBox6.TabIndex = 70
        Me.CheckBox6.Text = "Publicera till HomeQ"
        Me.CheckBox6.Visible = False
        '
        'frmUppsägning
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(560, 503)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel_Avt3)
        Me.Controls.Add(Me.Panel_Avt2)
        Me.Controls.Add(Me.Panel_Lok4)
        Me.Controls.Add(Me.Panel_Lok3)
        Me.Controls.Add(Me.Panel_Lok11)
        Me.Controls.Add(Me.Panel_Lok1)
        Me.Controls.Add(Me.Panel_Lok2)
        Me.Controls.Add(Me.Panel_Lok)
        Me.Controls.Add(Me.Panel_Avt1)
        Me.Controls.Add(Me.Panel_Avt)
        Me.Controls.Add(Me.Panel_Åtg)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmUppsägning"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Uppsägning"
        Me.Panel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel_Avt.ResumeLayout(False)
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_Avt1.ResumeLayout(False)
        Me.Panel_Avt2.ResumeLayout(False)
        Me.Panel_Avt2.PerformLayout()
        Me.Panel_Avt3.ResumeLayout(False)
        Me.Panel_Avt3.PerformLayout()
        Me.Panel_Lok.ResumeLayout(False)
        Me.Panel_Lok.PerformLayout()
        Me.Panel_Lok1.ResumeLayout(False)
        Me.Panel_Lok2.ResumeLayout(False)
        Me.Panel_Lok2.PerformLayout()
        Me.Panel_Lok3.ResumeLayout(False)
        Me.Panel_Lok4.ResumeLayout(False)
        Me.Panel_Lok4.PerformLayout()
        Me.Panel_Lok11.ResumeLayout(False)
        Me.Panel_Lok11.PerformLayout()
        Me.Panel_Åtg.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
