Partial Class frmForvaltarportalen
    Inherits System.Windows.Forms.Form

    'OBS: Följande procedur krävs av Windows Form Designer 
    'Den kan ändras i Windows Form Designer.  
    'Ändra den inte i kodredigeraren.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmForvaltarportalen))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.panel_kundinfo = New System.Windows.Forms.Panel()
        Me.Label165 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.panel_addkund = New System.Windows.Forms.Panel()
        Me.AdvTree1 = New DevComponents.AdvTree.AdvTree()
        Me.ColumnHeader10 = New DevComponents.AdvTree.ColumnHeader()
        Me.ColumnHeader11 = New DevComponents.AdvTree.ColumnHeader()
        Me.ColumnHeader12 = New DevComponents.AdvTree.ColumnHeader()
        Me.ColumnHeader13 = New DevComponents.AdvTree.ColumnHeader()
        Me.ColumnHeader4 = New DevComponents.AdvTree.ColumnHeader()
        Me.ColumnHeader5 = New DevComponents.AdvTree.ColumnHeader()
        Me.ColumnHeader27 = New DevComponents.AdvTree.ColumnHeader()
        Me.Node1 = New DevComponents.AdvTree.Node()
        Me.NodeConnector1 = New DevComponents.AdvTree.NodeConnector()
        Me.ElementStyle1 = New DevComponents.DotNetBar.ElementStyle()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Del_Nyhet = New System.Windows.Forms.Button()
        Me.Change_Nyhet = New System.Windows.Forms.Button()
        Me.Add_Nyhet = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.panel_addnews = New System.Windows.Forms.Panel()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Panel_texter = New System.Windows.Forms.Panel()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TextBoxX1 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Panel_rapporter = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader21 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader22 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader25 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.ListView4 = New System.Windows.Forms.ListView()
        Me.ColumnHeader18 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader19 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader20 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader23 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader24 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader26 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Button16 = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Panel_Add = New System.Windows.Forms.Panel()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Panel_addlink = New System.Windows.Forms.Panel()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.ListView3 = New System.Windows.Forms.ListView()
        Me.ColumnHeader14 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader15 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader16 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader17 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.panel_kundinfo.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.panel_addkund.SuspendLayout()
        CType(Me.AdvTree1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panel_addnews.SuspendLayout()
        Me.Panel_texter.SuspendLayout()
        Me.Panel_rapporter.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel_Add.SuspendLayout()
        Me.Panel_addlink.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 435)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(551, 93)
        Me.Panel1.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(225, 35)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(98, 44)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Stäng"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label17)
        Me.Panel2.Controls.Add(Me.Button13)
        Me.Panel2.Controls.Add(Me.Label13)
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.Button5)
        Me.Panel2.Controls.Add(Me.Button4)
        Me.Panel2.Controls.Add(Me.Button3)
        Me.Panel2.Controls.Add(Me.Button2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(551, 435)
        Me.Panel2.TabIndex = 1
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(155, 374)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(329, 35)
        Me.Label17.TabIndex = 9
        Me.Label17.Text = "Visar de rapporter och dokument som Ni exporterat."
        '
        'Button13
        '
        Me.Button13.Enabled = False
        Me.Button13.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button13.ImageIndex = 6
        Me.Button13.ImageList = Me.ImageList1
        Me.Button13.Location = New System.Drawing.Point(15, 343)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(124, 80)
        Me.Button13.TabIndex = 8
        Me.Button13.Text = "Exporterade rapporter"
        Me.Button13.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button13.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "INFO.ico")
        Me.ImageList1.Images.SetKeyName(1, "Add user.ico")
        Me.ImageList1.Images.SetKeyName(2, "Connect network.ico")
        Me.ImageList1.Images.SetKeyName(3, "Arrow1.ico")
        Me.ImageList1.Images.SetKeyName(4, "Add file.ico")
        Me.ImageList1.Images.SetKeyName(5, "Write.ico")
        Me.ImageList1.Images.SetKeyName(6, "Print file.ico")
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(155, 201)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(383, 35)
        Me.Label13.TabIndex = 7
        Me.Label13.Text = "Lägg till/Redigera de texter som Era kunder skall se på Er portal."
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(155, 274)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(383, 43)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Lägg till en nyhet, meddelande eller de länkar som skall visas på portalen för Er" & _
            "a kunder."
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(155, 112)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(383, 31)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Administrera de fastighetsägare som Ni vill skall kunna använda portalen."
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(155, 34)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(329, 31)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Visa/Redigera Era kunduppgifter för dinafastigheters förvaltarportal."
        '
        'Button5
        '
        Me.Button5.Enabled = False
        Me.Button5.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button5.ImageIndex = 5
        Me.Button5.ImageList = Me.ImageList1
        Me.Button5.Location = New System.Drawing.Point(15, 174)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(124, 70)
        Me.Button5.TabIndex = 3
        Me.Button5.Text = "Texter"
        Me.Button5.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button4.ImageIndex = 4
        Me.Button4.ImageList = Me.ImageList1
        Me.Button4.Location = New System.Drawing.Point(15, 254)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(124, 68)
        Me.Button4.TabIndex = 2
        Me.Button4.Text = "Lägg till/Redigera"
        Me.Button4.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button3.ImageIndex = 1
        Me.Button3.ImageList = Me.ImageList1
        Me.Button3.Location = New System.Drawing.Point(15, 94)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(124, 70)
        Me.Button3.TabIndex = 1
        Me.Button3.Text = "Kunder"
        Me.Button3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button2.ImageIndex = 0
        Me.Button2.ImageList = Me.ImageList1
        Me.Button2.Location = New System.Drawing.Point(15, 14)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(124, 70)
        Me.Button2.TabIndex = 0
        Me.Button2.Text = "Era kunduppgifter"
        Me.Button2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button2.UseVisualStyleBackColor = True
        '
        'panel_kundinfo
        '
        Me.panel_kundinfo.Controls.Add(Me.Label165)
        Me.panel_kundinfo.Controls.Add(Me.GroupBox1)
        Me.panel_kundinfo.Controls.Add(Me.TextBox3)
        Me.panel_kundinfo.Controls.Add(Me.Label12)
        Me.panel_kundinfo.Controls.Add(Me.TextBox2)
        Me.panel_kundinfo.Controls.Add(Me.Label7)
        Me.panel_kundinfo.Controls.Add(Me.Button10)
        Me.panel_kundinfo.Controls.Add(Me.Label6)
        Me.panel_kundinfo.Controls.Add(Me.Label5)
        Me.panel_kundinfo.Controls.Add(Me.Label4)
        Me.panel_kundinfo.Controls.Add(Me.Label3)
        Me.panel_kundinfo.Controls.Add(Me.Button9)
        Me.panel_kundinfo.Controls.Add(Me.TextBox1)
        Me.panel_kundinfo.Controls.Add(Me.Label1)
        Me.panel_kundinfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panel_kundinfo.Location = New System.Drawing.Point(0, 0)
        Me.panel_kundinfo.Name = "panel_kundinfo"
        Me.panel_kundinfo.Size = New System.Drawing.Size(551, 435)
        Me.panel_kundinfo.TabIndex = 2
        Me.panel_kundinfo.Visible = False
        '
        'Label165
        '
        Me.Label165.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label165.Location = New System.Drawing.Point(12, 307)
        Me.Label165.Name = "Label165"
        Me.Label165.Size = New System.Drawing.Size(536, 28)
        Me.Label165.TabIndex = 57
        Me.Label165.Text = "För att automatiska rapporter skall kunna exporteras måste agenten för automatrap" & _
            "porter" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "vara igång. Med fördel kan agenten läggas på en serv" & _
            "er."
        Me.Label165.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextBox7)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.TextBox8)
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 173)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(348, 113)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "E-postuppgifter för förvaltare"
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(16, 80)
        Me.TextBox7.MaxLength = 100
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(313, 21)
        Me.TextBox7.TabIndex = 19
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(13, 64)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(155, 13)
        Me.Label22.TabIndex = 18
        Me.Label22.Text = "Avsändare, e-postadress:"
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(16, 39)
        Me.TextBox8.MaxLength = 100
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(313, 21)
        Me.TextBox8.TabIndex = 17
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(13, 23)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(113, 13)
        Me.Label23.TabIndex = 16
        Me.Label23.Text = "Avsändare, namn:"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(163, 37)
        Me.TextBox3.MaxLength = 10
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(138, 21)
        Me.TextBox3.TabIndex = 11
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(160, 21)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(81, 13)
        Me.Label12.TabIndex = 10
        Me.Label12.Text = "Ert lösenord:"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(15, 78)
        Me.TextBox2.MaxLength = 10
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(138, 21)
        Me.TextBox2.TabIndex = 9
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 62)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(103, 13)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Er portalkatalog:"
        '
        'Button10
        '
        Me.Button10.ImageIndex = 3
        Me.Button10.ImageList = Me.ImageList1
        Me.Button10.Location = New System.Drawing.Point(15, 371)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(123, 58)
        Me.Button10.TabIndex = 7
        Me.Button10.Text = "Tillbaka"
        Me.Button10.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(484, 138)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(28, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "OK!"
        Me.Label6.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(484, 118)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(28, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "OK!"
        Me.Label5.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(311, 138)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(165, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Kontrollerar kundnummer..."
        Me.Label4.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(311, 118)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(127, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Testar uppkoppling..."
        Me.Label3.Visible = False
        '
        'Button9
        '
        Me.Button9.Enabled = False
        Me.Button9.ImageIndex = 2
        Me.Button9.ImageList = Me.ImageList1
        Me.Button9.Location = New System.Drawing.Point(15, 105)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(277, 58)
        Me.Button9.TabIndex = 2
        Me.Button9.Text = "Testa kommunikation med portalen"
        Me.Button9.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button9.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(15, 37)
        Me.TextBox1.MaxLength = 10
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(138, 21)
        Me.TextBox1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(141, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Ert portalkundnummer:"
        '
        'panel_addkund
        '
        Me.panel_addkund.Controls.Add(Me.AdvTree1)
        Me.panel_addkund.Controls.Add(Me.Button12)
        Me.panel_addkund.Controls.Add(Me.Button11)
        Me.panel_addkund.Controls.Add(Me.Button8)
        Me.panel_addkund.Controls.Add(Me.Button7)
        Me.panel_addkund.Controls.Add(Me.Label2)
        Me.panel_addkund.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panel_addkund.Location = New System.Drawing.Point(0, 0)
        Me.panel_addkund.Name = "panel_addkund"
        Me.panel_addkund.Size = New System.Drawing.Size(551, 435)
        Me.panel_addkund.TabIndex = 3
        Me.panel_addkund.Visible = False
        '
        'AdvTree1
        '
        Me.AdvTree1.AccessibleRole = System.Windows.Forms.AccessibleRole.Outline
        Me.AdvTree1.AllowDrop = True
        Me.AdvTree1.BackColor = System.Drawing.SystemColors.Window
        '
        '
        '
        Me.AdvTree1.BackgroundStyle.Class = "TreeBorderKey"
        Me.AdvTree1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.AdvTree1.Columns.Add(Me.ColumnHeader10)
        Me.AdvTree1.Columns.Add(Me.ColumnHeader11)
        Me.AdvTree1.Columns.Add(Me.ColumnHeader12)
        Me.AdvTree1.Columns.Add(Me.ColumnHeader13)
        Me.AdvTree1.Columns.Add(Me.ColumnHeader4)
        Me.AdvTree1.Columns.Add(Me.ColumnHeader5)
        Me.AdvTree1.Columns.Add(Me.ColumnHeader27)
        Me.AdvTree1.LicenseKey = "YOUR-LICENSE-KEY"
        Me.AdvTree1.Location = New System.Drawing.Point(15, 37)
        Me.AdvTree1.Name = "AdvTree1"
        Me.AdvTree1.Nodes.AddRange(New DevComponents.AdvTree.Node() {Me.Node1})
        Me.AdvTree1.NodesConnector = Me.NodeConnector1
        Me.AdvTree1.NodeStyle = Me.ElementStyle1
        Me.AdvTree1.PathSeparator = ";"
        Me.AdvTree1.Size = New System.Drawing.Size(434, 280)
        Me.AdvTree1.Styles.Add(Me.ElementStyle1)
        Me.AdvTree1.TabIndex = 10
        Me.AdvTree1.Text = "AdvTree1"
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Name = "ColumnHeader10"
        Me.ColumnHeader10.Text = "Namn"
        Me.ColumnHeader10.Width.Absolute = 150
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Name = "ColumnHeader11"
        Me.ColumnHeader11.Text = "Katalog"
        Me.ColumnHeader11.Width.Absolute = 50
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Name = "ColumnHeader12"
        Me.ColumnHeader12.Text = "Användarnamn"
        Me.ColumnHeader12.Width.Absolute = 60
        '
        'ColumnHeader13
        '
        Me.ColumnHeader13.Name = "ColumnHeader13"
        Me.ColumnHeader13.Text = "Namn"
        Me.ColumnHeader13.Width.Absolute = 60
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Name = "ColumnHeader4"
        Me.ColumnHeader4.Text = "Ta bort dokument"
        Me.ColumnHeader4.Width.Absolute = 150
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Name = "ColumnHeader5"
        Me.ColumnHeader5.Text = "Ta bort nyheter"
        Me.ColumnHeader5.Width.Absolute = 150
        '
        'ColumnHeader27
        '
        Me.ColumnHeader27.Name = "ColumnHeader27"
        Me.ColumnHeader27.Text = "Kan attestera"
        Me.ColumnHeader27.Width.Absolute = 150
        '
        'Node1
        '
        Me.Node1.Expanded = True
        Me.Node1.Name = "Node1"
        Me.Node1.Text = "Node1"
        '
        'NodeConnector1
        '
        Me.NodeConnector1.LineColor = System.Drawing.SystemColors.ControlText
        '
        'ElementStyle1
        '
        Me.ElementStyle1.Class = ""
        Me.ElementStyle1.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyle1.Name = "ElementStyle1"
        Me.ElementStyle1.TextColor = System.Drawing.SystemColors.ControlText
        '
        'Button12
        '
        Me.Button12.Enabled = False
        Me.Button12.ImageIndex = 3
        Me.Button12.ImageList = Me.ImageList2
        Me.Button12.Location = New System.Drawing.Point(463, 211)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(75, 62)
        Me.Button12.TabIndex = 9
        Me.Button12.Text = "Ladda upp"
        Me.Button12.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.Button12, "Ladda upp fastighetsägaren på portalen")
        Me.Button12.UseVisualStyleBackColor = True
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "Add user.ico")
        Me.ImageList2.Images.SetKeyName(1, "Delete user.ico")
        Me.ImageList2.Images.SetKeyName(2, "Arrow1.ico")
        Me.ImageList2.Images.SetKeyName(3, "Exchange.ico")
        Me.ImageList2.Images.SetKeyName(4, "Delete_Red_1.png")
        '
        'Button11
        '
        Me.Button11.ImageIndex = 3
        Me.Button11.ImageList = Me.ImageList1
        Me.Button11.Location = New System.Drawing.Point(15, 371)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(123, 58)
        Me.Button11.TabIndex = 8
        Me.Button11.Text = "Tillbaka"
        Me.Button11.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Enabled = False
        Me.Button8.ImageIndex = 1
        Me.Button8.ImageList = Me.ImageList2
        Me.Button8.Location = New System.Drawing.Point(463, 105)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(75, 62)
        Me.Button8.TabIndex = 4
        Me.Button8.Text = "Ta bort"
        Me.Button8.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.Button8, "Ta bort fastighetsägaren från tjänsten")
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.Enabled = False
        Me.Button7.ImageIndex = 2
        Me.Button7.ImageList = Me.ImageList2
        Me.Button7.Location = New System.Drawing.Point(463, 37)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(75, 62)
        Me.Button7.TabIndex = 3
        Me.Button7.Text = "Ändra"
        Me.Button7.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.Button7, "Ändra informationen")
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(298, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Fastighetsägare/Föreningar som utnyttjar tjänsten:"
        '
        'Del_Nyhet
        '
        Me.Del_Nyhet.Enabled = False
        Me.Del_Nyhet.ImageIndex = 1
        Me.Del_Nyhet.ImageList = Me.ImageList2
        Me.Del_Nyhet.Location = New System.Drawing.Point(465, 173)
        Me.Del_Nyhet.Name = "Del_Nyhet"
        Me.Del_Nyhet.Size = New System.Drawing.Size(75, 62)
        Me.Del_Nyhet.TabIndex = 4
        Me.Del_Nyhet.Text = "Ta bort"
        Me.Del_Nyhet.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.Del_Nyhet, "Ta bort fastighetsägaren från tjänsten")
        Me.Del_Nyhet.UseVisualStyleBackColor = True
        '
        'Change_Nyhet
        '
        Me.Change_Nyhet.Enabled = False
        Me.Change_Nyhet.ImageIndex = 2
        Me.Change_Nyhet.ImageList = Me.ImageList2
        Me.Change_Nyhet.Location = New System.Drawing.Point(465, 105)
        Me.Change_Nyhet.Name = "Change_Nyhet"
        Me.Change_Nyhet.Size = New System.Drawing.Size(75, 62)
        Me.Change_Nyhet.TabIndex = 3
        Me.Change_Nyhet.Text = "Ändra"
        Me.Change_Nyhet.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.Change_Nyhet, "Ändra informationen")
        Me.Change_Nyhet.UseVisualStyleBackColor = True
        '
        'Add_Nyhet
        '
        Me.Add_Nyhet.ImageIndex = 0
        Me.Add_Nyhet.ImageList = Me.ImageList2
        Me.Add_Nyhet.Location = New System.Drawing.Point(465, 37)
        Me.Add_Nyhet.Name = "Add_Nyhet"
        Me.Add_Nyhet.Size = New System.Drawing.Size(75, 62)
        Me.Add_Nyhet.TabIndex = 2
        Me.Add_Nyhet.Text = "Lägg till"
        Me.Add_Nyhet.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.Add_Nyhet, "Lägg till en fastighetsägare till tjänsten")
        Me.Add_Nyhet.UseVisualStyleBackColor = True
        '
        'Button17
        '
        Me.Button17.Enabled = False
        Me.Button17.ImageIndex = 4
        Me.Button17.ImageList = Me.ImageList2
        Me.Button17.Location = New System.Drawing.Point(463, 82)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(75, 62)
        Me.Button17.TabIndex = 11
        Me.Button17.Text = "Ta bort"
        Me.Button17.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.Button17, "Ta bort dokumentet från portalen")
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Button22
        '
        Me.Button22.Enabled = False
        Me.Button22.ImageIndex = 1
        Me.Button22.ImageList = Me.ImageList2
        Me.Button22.Location = New System.Drawing.Point(465, 173)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(75, 62)
        Me.Button22.TabIndex = 4
        Me.Button22.Text = "Ta bort"
        Me.Button22.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.Button22, "Ta bort fastighetsägaren från tjänsten")
        Me.Button22.UseVisualStyleBackColor = True
        '
        'Button23
        '
        Me.Button23.Enabled = False
        Me.Button23.ImageIndex = 2
        Me.Button23.ImageList = Me.ImageList2
        Me.Button23.Location = New System.Drawing.Point(465, 105)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(75, 62)
        Me.Button23.TabIndex = 3
        Me.Button23.Text = "Ändra"
        Me.Button23.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.Button23, "Ändra informationen")
        Me.Button23.UseVisualStyleBackColor = True
        '
        'Button24
        '
        Me.Button24.ImageIndex = 0
        Me.Button24.ImageList = Me.ImageList2
        Me.Button24.Location = New System.Drawing.Point(465, 37)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(75, 62)
        Me.Button24.TabIndex = 2
        Me.Button24.Text = "Lägg till"
        Me.Button24.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.Button24, "Lägg till en fastighetsägare till tjänsten")
        Me.Button24.UseVisualStyleBackColor = True
        '
        'panel_addnews
        '
        Me.panel_addnews.Controls.Add(Me.Button14)
        Me.panel_addnews.Controls.Add(Me.Del_Nyhet)
        Me.panel_addnews.Controls.Add(Me.Change_Nyhet)
        Me.panel_addnews.Controls.Add(Me.Add_Nyhet)
        Me.panel_addnews.Controls.Add(Me.ListView2)
        Me.panel_addnews.Controls.Add(Me.Label11)
        Me.panel_addnews.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panel_addnews.Location = New System.Drawing.Point(0, 0)
        Me.panel_addnews.Name = "panel_addnews"
        Me.panel_addnews.Size = New System.Drawing.Size(551, 435)
        Me.panel_addnews.TabIndex = 4
        Me.panel_addnews.Visible = False
        '
        'Button14
        '
        Me.Button14.ImageIndex = 3
        Me.Button14.ImageList = Me.ImageList1
        Me.Button14.Location = New System.Drawing.Point(15, 371)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(123, 58)
        Me.Button14.TabIndex = 8
        Me.Button14.Text = "Tillbaka"
        Me.Button14.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button14.UseVisualStyleBackColor = True
        '
        'ListView2
        '
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader8, Me.ColumnHeader9})
        Me.ListView2.FullRowSelect = True
        Me.ListView2.GridLines = True
        Me.ListView2.HideSelection = False
        Me.ListView2.Location = New System.Drawing.Point(15, 37)
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Size = New System.Drawing.Size(434, 328)
        Me.ListView2.TabIndex = 1
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Rubrik"
        Me.ColumnHeader6.Width = 90
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Text"
        Me.ColumnHeader7.Width = 150
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Till"
        Me.ColumnHeader8.Width = 70
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Skapad"
        Me.ColumnHeader9.Width = 120
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(12, 21)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(208, 13)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Publicerade nyheter/meddelanden:"
        '
        'Panel_texter
        '
        Me.Panel_texter.Controls.Add(Me.TextBox6)
        Me.Panel_texter.Controls.Add(Me.Label16)
        Me.Panel_texter.Controls.Add(Me.TextBoxX1)
        Me.Panel_texter.Controls.Add(Me.TextBox4)
        Me.Panel_texter.Controls.Add(Me.Label14)
        Me.Panel_texter.Controls.Add(Me.TextBox5)
        Me.Panel_texter.Controls.Add(Me.Label15)
        Me.Panel_texter.Controls.Add(Me.Button6)
        Me.Panel_texter.Controls.Add(Me.Label20)
        Me.Panel_texter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_texter.Location = New System.Drawing.Point(0, 0)
        Me.Panel_texter.Name = "Panel_texter"
        Me.Panel_texter.Size = New System.Drawing.Size(551, 435)
        Me.Panel_texter.TabIndex = 5
        Me.Panel_texter.Visible = False
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(15, 248)
        Me.TextBox6.MaxLength = 150
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(523, 21)
        Me.TextBox6.TabIndex = 15
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(12, 232)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(45, 13)
        Me.Label16.TabIndex = 14
        Me.Label16.Text = "Sidfot:"
        '
        'TextBoxX1
        '
        '
        '
        '
        Me.TextBoxX1.Border.Class = "TextBoxBorder"
        Me.TextBoxX1.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX1.ButtonCustom.Visible = True
        Me.TextBoxX1.ButtonCustom2.Image = CType(resources.GetObject("TextBoxX1.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBoxX1.ButtonCustom2.Visible = True
        Me.TextBoxX1.Location = New System.Drawing.Point(15, 37)
        Me.TextBoxX1.MaxLength = 255
        Me.TextBoxX1.Name = "TextBoxX1"
        Me.TextBoxX1.Size = New System.Drawing.Size(407, 22)
        Me.TextBoxX1.TabIndex = 13
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(15, 121)
        Me.TextBox4.MaxLength = 0
        Me.TextBox4.Multiline = True
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox4.Size = New System.Drawing.Size(523, 106)
        Me.TextBox4.TabIndex = 11
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(12, 105)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(148, 13)
        Me.Label14.TabIndex = 10
        Me.Label14.Text = "Välkomstbeskrivning:"
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(15, 78)
        Me.TextBox5.MaxLength = 50
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(407, 21)
        Me.TextBox5.TabIndex = 9
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(12, 62)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(97, 13)
        Me.Label15.TabIndex = 8
        Me.Label15.Text = "Välkomsttext:"
        '
        'Button6
        '
        Me.Button6.ImageIndex = 3
        Me.Button6.ImageList = Me.ImageList1
        Me.Button6.Location = New System.Drawing.Point(15, 371)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(123, 58)
        Me.Button6.TabIndex = 7
        Me.Button6.Text = "Tillbaka"
        Me.Button6.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(12, 21)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(64, 13)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "Logotype:"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Panel_rapporter
        '
        Me.Panel_rapporter.Controls.Add(Me.TabControl1)
        Me.Panel_rapporter.Controls.Add(Me.Button17)
        Me.Panel_rapporter.Controls.Add(Me.Button16)
        Me.Panel_rapporter.Controls.Add(Me.ComboBox1)
        Me.Panel_rapporter.Controls.Add(Me.Button15)
        Me.Panel_rapporter.Controls.Add(Me.Label24)
        Me.Panel_rapporter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_rapporter.Location = New System.Drawing.Point(0, 0)
        Me.Panel_rapporter.Name = "Panel_rapporter"
        Me.Panel_rapporter.Size = New System.Drawing.Size(551, 435)
        Me.Panel_rapporter.TabIndex = 6
        Me.Panel_rapporter.Visible = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 62)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(445, 301)
        Me.TabControl1.TabIndex = 12
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ListView1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(437, 275)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Genererade rapporter"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader21, Me.ColumnHeader22, Me.ColumnHeader25})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(3, 3)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(431, 269)
        Me.ListView1.TabIndex = 10
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Rapport"
        Me.ColumnHeader1.Width = 180
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Senast skapad när"
        Me.ColumnHeader2.Width = 145
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Skapad av"
        Me.ColumnHeader3.Width = 130
        '
        'ColumnHeader21
        '
        Me.ColumnHeader21.Text = "Borttagen"
        Me.ColumnHeader21.Width = 125
        '
        'ColumnHeader22
        '
        Me.ColumnHeader22.Text = "Borttagen av"
        Me.ColumnHeader22.Width = 130
        '
        'ColumnHeader25
        '
        Me.ColumnHeader25.Text = "Borttagen när"
        Me.ColumnHeader25.Width = 130
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.ListView4)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(437, 275)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Felaktiga rapporter"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'ListView4
        '
        Me.ListView4.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader18, Me.ColumnHeader19, Me.ColumnHeader20, Me.ColumnHeader23, Me.ColumnHeader24, Me.ColumnHeader26})
        Me.ListView4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView4.FullRowSelect = True
        Me.ListView4.GridLines = True
        Me.ListView4.HideSelection = False
        Me.ListView4.Location = New System.Drawing.Point(3, 3)
        Me.ListView4.Name = "ListView4"
        Me.ListView4.Size = New System.Drawing.Size(431, 269)
        Me.ListView4.TabIndex = 11
        Me.ListView4.UseCompatibleStateImageBehavior = False
        Me.ListView4.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader18
        '
        Me.ColumnHeader18.Text = "Rapport"
        Me.ColumnHeader18.Width = 180
        '
        'ColumnHeader19
        '
        Me.ColumnHeader19.Text = "Senast skapad när"
        Me.ColumnHeader19.Width = 145
        '
        'ColumnHeader20
        '
        Me.ColumnHeader20.Text = "Fel"
        Me.ColumnHeader20.Width = 130
        '
        'ColumnHeader23
        '
        Me.ColumnHeader23.Text = "Borttagen"
        Me.ColumnHeader23.Width = 125
        '
        'ColumnHeader24
        '
        Me.ColumnHeader24.Text = "Borttagen av"
        Me.ColumnHeader24.Width = 130
        '
        'ColumnHeader26
        '
        Me.ColumnHeader26.Text = "Borttagen när"
        Me.ColumnHeader26.Width = 130
        '
        'Button16
        '
        Me.Button16.Enabled = False
        Me.Button16.ImageIndex = 6
        Me.Button16.ImageList = Me.ImageList1
        Me.Button16.Location = New System.Drawing.Point(408, 371)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(130, 58)
        Me.Button16.TabIndex = 10
        Me.Button16.Text = "Skriv ut"
        Me.Button16.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button16.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(12, 37)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(526, 21)
        Me.ComboBox1.TabIndex = 8
        '
        'Button15
        '
        Me.Button15.ImageIndex = 3
        Me.Button15.ImageList = Me.ImageList1
        Me.Button15.Location = New System.Drawing.Point(15, 371)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(123, 58)
        Me.Button15.TabIndex = 7
        Me.Button15.Text = "Tillbaka"
        Me.Button15.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button15.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(12, 21)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(123, 13)
        Me.Label24.TabIndex = 0
        Me.Label24.Text = "Välj ägare/förening:"
        '
        'Panel_Add
        '
        Me.Panel_Add.Controls.Add(Me.Button18)
        Me.Panel_Add.Controls.Add(Me.Label19)
        Me.Panel_Add.Controls.Add(Me.Label21)
        Me.Panel_Add.Controls.Add(Me.Button19)
        Me.Panel_Add.Controls.Add(Me.Button20)
        Me.Panel_Add.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Add.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Add.Name = "Panel_Add"
        Me.Panel_Add.Size = New System.Drawing.Size(551, 435)
        Me.Panel_Add.TabIndex = 11
        Me.Panel_Add.Visible = False
        '
        'Button18
        '
        Me.Button18.ImageIndex = 3
        Me.Button18.ImageList = Me.ImageList1
        Me.Button18.Location = New System.Drawing.Point(15, 371)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(123, 58)
        Me.Button18.TabIndex = 9
        Me.Button18.Text = "Tillbaka"
        Me.Button18.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button18.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(155, 130)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(383, 27)
        Me.Label19.TabIndex = 7
        Me.Label19.Text = "Lägg till/Redigera de länkar Era kunder skall se på Er portal."
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(155, 39)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(383, 43)
        Me.Label21.TabIndex = 6
        Me.Label21.Text = "Lägg till en nyhet eller meddelande som skall visas på portalen för Era kunder."
        '
        'Button19
        '
        Me.Button19.Image = CType(resources.GetObject("Button19.Image"), System.Drawing.Image)
        Me.Button19.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button19.Location = New System.Drawing.Point(15, 104)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(124, 70)
        Me.Button19.TabIndex = 3
        Me.Button19.Text = "Länkar"
        Me.Button19.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button19.UseVisualStyleBackColor = True
        '
        'Button20
        '
        Me.Button20.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button20.ImageIndex = 4
        Me.Button20.ImageList = Me.ImageList1
        Me.Button20.Location = New System.Drawing.Point(15, 14)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(124, 80)
        Me.Button20.TabIndex = 2
        Me.Button20.Text = "Lägg till nyhet/meddelande"
        Me.Button20.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button20.UseVisualStyleBackColor = True
        '
        'Panel_addlink
        '
        Me.Panel_addlink.Controls.Add(Me.Button21)
        Me.Panel_addlink.Controls.Add(Me.Button22)
        Me.Panel_addlink.Controls.Add(Me.Button23)
        Me.Panel_addlink.Controls.Add(Me.Button24)
        Me.Panel_addlink.Controls.Add(Me.ListView3)
        Me.Panel_addlink.Controls.Add(Me.Label18)
        Me.Panel_addlink.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_addlink.Location = New System.Drawing.Point(0, 0)
        Me.Panel_addlink.Name = "Panel_addlink"
        Me.Panel_addlink.Size = New System.Drawing.Size(551, 435)
        Me.Panel_addlink.TabIndex = 12
        Me.Panel_addlink.Visible = False
        '
        'Button21
        '
        Me.Button21.ImageIndex = 3
        Me.Button21.ImageList = Me.ImageList1
        Me.Button21.Location = New System.Drawing.Point(15, 371)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(123, 58)
        Me.Button21.TabIndex = 8
        Me.Button21.Text = "Tillbaka"
        Me.Button21.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button21.UseVisualStyleBackColor = True
        '
        'ListView3
        '
        Me.ListView3.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader14, Me.ColumnHeader15, Me.ColumnHeader16, Me.ColumnHeader17})
        Me.ListView3.FullRowSelect = True
        Me.ListView3.GridLines = True
        Me.ListView3.HideSelection = False
        Me.ListView3.Location = New System.Drawing.Point(15, 37)
        Me.ListView3.Name = "ListView3"
        Me.ListView3.Size = New System.Drawing.Size(434, 328)
        Me.ListView3.TabIndex = 1
        Me.ListView3.UseCompatibleStateImageBehavior = False
        Me.ListView3.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "Rubrik"
        Me.ColumnHeader14.Width = 110
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Text = "URL"
        Me.ColumnHeader15.Width = 150
        '
        'ColumnHeader16
        '
        Me.ColumnHeader16.Text = "Till"
        Me.ColumnHeader16.Width = 70
        '
        'ColumnHeader17
        '
        Me.ColumnHeader17.Text = "Skapad"
        Me.ColumnHeader17.Width = 120
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(12, 21)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(118, 13)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "Publicerade länkar:"
        '
        'frmForvaltarportalen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(551, 528)
        Me.Controls.Add(Me.panel_kundinfo)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.panel_addkund)
        Me.Controls.Add(Me.Panel_rapporter)
        Me.Controls.Add(Me.panel_addnews)
        Me.Controls.Add(Me.Panel_Add)
        Me.Controls.Add(Me.Panel_texter)
        Me.Controls.Add(Me.Panel_addlink)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmForvaltarportalen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Förvaltarportalen"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.panel_kundinfo.ResumeLayout(False)
        Me.panel_kundinfo.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.panel_addkund.ResumeLayout(False)
        Me.panel_addkund.PerformLayout()
        CType(Me.AdvTree1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panel_addnews.ResumeLayout(False)
        Me.panel_addnews.PerformLayout()
        Me.Panel_texter.ResumeLayout(False)
        Me.Panel_texter.PerformLayout()
        Me.Panel_rapporter.ResumeLayout(False)
        Me.Panel_rapporter.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.Panel_Add.ResumeLayout(False)
        Me.Panel_addlink.ResumeLayout(False)
        Me.Panel_addlink.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
