Partial Class frm_minaobjekt
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_minaobjekt))
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New System.Windows.Forms.ListViewItem.ListViewSubItem() {New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "Fastighetsägare", System.Drawing.SystemColors.WindowText, System.Drawing.SystemColors.Window, New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))), New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "", System.Drawing.SystemColors.WindowText, System.Drawing.SystemColors.Window, New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte)))}, -1)
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New System.Windows.Forms.ListViewItem.ListViewSubItem() {New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "Fastighet", System.Drawing.SystemColors.WindowText, System.Drawing.SystemColors.Window, New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))), New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "", System.Drawing.SystemColors.WindowText, System.Drawing.SystemColors.Window, New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte)))}, -1)
        Dim ListViewItem3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New System.Windows.Forms.ListViewItem.ListViewSubItem() {New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "Hyresobjekt", System.Drawing.SystemColors.WindowText, System.Drawing.SystemColors.Window, New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))), New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, "", System.Drawing.SystemColors.WindowText, System.Drawing.SystemColors.Window, New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte)))}, -1)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.ButtonX4 = New DevComponents.DotNetBar.ButtonX()
        Me.RibbonBar1 = New DevComponents.DotNetBar.RibbonBar()
        Me.ButtonItem1 = New DevComponents.DotNetBar.ButtonItem()
        Me.LabelItem4 = New DevComponents.DotNetBar.LabelItem()
        Me.ItemContainer1 = New DevComponents.DotNetBar.ItemContainer()
        Me.Sökbarapåhyresgäst = New DevComponents.DotNetBar.CheckBoxItem()
        Me.Sökbarapåhyresobjekt = New DevComponents.DotNetBar.CheckBoxItem()
        Me.LabelItem3 = New DevComponents.DotNetBar.LabelItem()
        Me.ItemContainer2 = New DevComponents.DotNetBar.ItemContainer()
        Me.Visaouthyrda = New DevComponents.DotNetBar.CheckBoxItem()
        Me.Visauthyrda = New DevComponents.DotNetBar.CheckBoxItem()
        Me.Visainaktuella = New DevComponents.DotNetBar.CheckBoxItem()
        Me.ComboBoxEx1 = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.ButtonX3 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX2 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX1 = New DevComponents.DotNetBar.ButtonX()
        Me.LabelItem1 = New DevComponents.DotNetBar.LabelItem()
        Me.LabelItem2 = New DevComponents.DotNetBar.LabelItem()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.MaxBox9 = New MaxTextBox.MaxBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ImageList3 = New System.Windows.Forms.ImageList(Me.components)
        Me.Listview1Menu1 = New System.Windows.Forms.ContextMenu()
        Me.Skapahyresobjekt = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.Textstorlek = New System.Windows.Forms.MenuItem()
        Me.Textstorlek_liten = New System.Windows.Forms.MenuItem()
        Me.Textstorlek_mellan = New System.Windows.Forms.MenuItem()
        Me.Textstorlek_Stor = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Tabort_Rad = New System.Windows.Forms.Button()
        Me.Ny_Rad = New System.Windows.Forms.Button()
        Me.Ändra_Rad = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.BetalaAvi = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Butt_Uppsägning = New System.Windows.Forms.Button()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Kvittavi = New System.Windows.Forms.Button()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.ImageList4 = New System.Windows.Forms.ImageList(Me.components)
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.Tabort_Dokument = New System.Windows.Forms.Button()
        Me.Add_Dokument = New System.Windows.Forms.Button()
        Me.Ändra_Dokument = New System.Windows.Forms.Button()
        Me.Öppna_Dokument = New System.Windows.Forms.Button()
        Me.Button31 = New System.Windows.Forms.Button()
        Me.Butt_2hand = New System.Windows.Forms.Button()
        Me.Butt_Borgen = New System.Windows.Forms.Button()
        Me.Skriv_Kontrakt = New System.Windows.Forms.Button()
        Me.Button32 = New System.Windows.Forms.Button()
        Me.TillAvisering1 = New System.Windows.Forms.Button()
        Me.Button34 = New System.Windows.Forms.Button()
        Me.Nyckelhantering = New System.Windows.Forms.Button()
        Me.Btn_Inrefond = New System.Windows.Forms.Button()
        Me.Btn_Pantbrev = New System.Windows.Forms.Button()
        Me.Btn_Andelstal = New System.Windows.Forms.Button()
        Me.Butt_Överlåtelse = New System.Windows.Forms.Button()
        Me.Btn_Ägarfördelning = New System.Windows.Forms.Button()
        Me.Button35 = New System.Windows.Forms.Button()
        Me.Button36 = New System.Windows.Forms.Button()
        Me.Butt_Förbrukning = New System.Windows.Forms.Button()
        Me.Button41 = New System.Windows.Forms.Button()
        Me.Btn_forskott = New System.Windows.Forms.Button()
        Me.Button42 = New System.Windows.Forms.Button()
        Me.Btn_nollställ = New System.Windows.Forms.Button()
        Me.Button43 = New System.Windows.Forms.Button()
        Me.Button44 = New System.Windows.Forms.Button()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.UnlockHGInfo = New System.Windows.Forms.Button()
        Me.UnlockHOInfo = New System.Windows.Forms.Button()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Button45 = New System.Windows.Forms.Button()
        Me.Button46 = New System.Windows.Forms.Button()
        Me.Button29 = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Avtal = New System.Windows.Forms.TabPage()
        Me.ButtonX7 = New DevComponents.DotNetBar.ButtonX()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.HO = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.AvtText = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.AvtFrom = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.AvtTom = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.AvtBelopp = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.AvtMoms = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader26 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Brf = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.ComboBox6 = New System.Windows.Forms.ComboBox()
        Me.Button40 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ListView11 = New System.Windows.Forms.ListView()
        Me.ColumnHeader20 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader25 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TextBoxX2 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.TextBoxX1 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Button37 = New System.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.HOInfo = New System.Windows.Forms.TabPage()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ListView7 = New System.Windows.Forms.ListView()
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label23 = New System.Windows.Forms.Label()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.HGInfo = New System.Windows.Forms.TabPage()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.ListView5 = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ListView4 = New System.Windows.Forms.ListView()
        Me.namn = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader24 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label16 = New System.Windows.Forms.Label()
        Me.RichTextBox2 = New System.Windows.Forms.RichTextBox()
        Me.Avier = New System.Windows.Forms.TabPage()
        Me.ButtonX5 = New DevComponents.DotNetBar.ButtonX()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ListView3 = New System.Windows.Forms.ListView()
        Me.avino = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.hyresgäst = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.betdat = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.period = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.belopp = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.betalt = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.rest = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ffdatum = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Åtg = New System.Windows.Forms.TabPage()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.AdvTree1 = New DevComponents.AdvTree.AdvTree()
        Me.ColumnHeader29 = New DevComponents.AdvTree.ColumnHeader()
        Me.ColumnHeader30 = New DevComponents.AdvTree.ColumnHeader()
        Me.ColumnHeader31 = New DevComponents.AdvTree.ColumnHeader()
        Me.ColumnHeader32 = New DevComponents.AdvTree.ColumnHeader()
        Me.ColumnHeader33 = New DevComponents.AdvTree.ColumnHeader()
        Me.ColumnHeader34 = New DevComponents.AdvTree.ColumnHeader()
        Me.NodeConnector1 = New DevComponents.AdvTree.NodeConnector()
        Me.ElementStyle1 = New DevComponents.DotNetBar.ElementStyle()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.Splitter3 = New System.Windows.Forms.Splitter()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.TF = New System.Windows.Forms.TabPage()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.ComboBox9 = New System.Windows.Forms.ComboBox()
        Me.ComboBox8 = New System.Windows.Forms.ComboBox()
        Me.ComboBox7 = New System.Windows.Forms.ComboBox()
        Me.ListView8 = New System.Windows.Forms.ListView()
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader12 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader27 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader28 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Splitter2 = New System.Windows.Forms.Splitter()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Button33 = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.MaxBox10 = New MaxTextBox.MaxBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.ListView9 = New System.Windows.Forms.ListView()
        Me.ColumnHeader14 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader13 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader15 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader16 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader17 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Dok = New System.Windows.Forms.TabPage()
        Me.ListView10 = New System.Windows.Forms.ListView()
        Me.ColumnHeader19 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader21 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader22 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader23 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.skallatt = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.äratt = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label10 = New System.Windows.Forms.Label()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.Skapa_Felanmälan = New System.Windows.Forms.MenuItem()
        Me.Skapa_Besiktning = New System.Windows.Forms.MenuItem()
        Me.Skapa_Åtgärd = New System.Windows.Forms.MenuItem()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.VisaAviinformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MarkeraAvinFörInkassoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Grid1 = New FlexCell.Grid()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.Node5 = New DevComponents.AdvTree.Node()
        Me.Node6 = New DevComponents.AdvTree.Node()
        Me.Node7 = New DevComponents.AdvTree.Node()
        Me.Node8 = New DevComponents.AdvTree.Node()
        Me.SuperTooltip1 = New DevComponents.DotNetBar.SuperTooltip()
        Me.StyleManager1 = New DevComponents.DotNetBar.StyleManager(Me.components)
        Me.ButtonItem3 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem4 = New DevComponents.DotNetBar.ButtonItem()
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.Avtal.SuspendLayout()
        Me.Brf.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.HOInfo.SuspendLayout()
        Me.HGInfo.SuspendLayout()
        Me.Avier.SuspendLayout()
        Me.Åtg.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.AdvTree1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.TF.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Dok.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CheckBox8)
        Me.Panel1.Controls.Add(Me.ButtonX4)
        Me.Panel1.Controls.Add(Me.RibbonBar1)
        Me.Panel1.Controls.Add(Me.ComboBoxEx1)
        Me.Panel1.Controls.Add(Me.ButtonX3)
        Me.Panel1.Controls.Add(Me.ButtonX2)
        Me.Panel1.Controls.Add(Me.ButtonX1)
        Me.Panel1.Controls.Add(Me.CheckBox7)
        Me.Panel1.Controls.Add(Me.CheckBox3)
        Me.Panel1.Controls.Add(Me.CheckBox2)
        Me.Panel1.Controls.Add(Me.CheckBox5)
        Me.Panel1.Controls.Add(Me.CheckBox1)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Button18)
        Me.Panel1.Controls.Add(Me.MaxBox9)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1184, 73)
        Me.Panel1.TabIndex = 0
        '
        'CheckBox8
        '
        Me.CheckBox8.Location = New System.Drawing.Point(575, 49)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(163, 24)
        Me.CheckBox8.TabIndex = 95
        Me.CheckBox8.Text = "Sök bara på avier"
        '
        'ButtonX4
        '
        Me.ButtonX4.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX4.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.ButtonX4.Location = New System.Drawing.Point(287, 34)
        Me.ButtonX4.Name = "ButtonX4"
        Me.ButtonX4.Size = New System.Drawing.Size(142, 30)
        Me.ButtonX4.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.ButtonX4.TabIndex = 94
        Me.ButtonX4.Text = "Uppdatera lista..."
        Me.ButtonX4.Visible = False
        '
        'RibbonBar1
        '
        Me.RibbonBar1.AutoOverflowEnabled = True
        Me.RibbonBar1.BackgroundMouseOverStyle.Class = ""
        Me.RibbonBar1.BackgroundMouseOverStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.RibbonBar1.BackgroundStyle.Class = ""
        Me.RibbonBar1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.RibbonBar1.ContainerControlProcessDialogKey = True
        Me.RibbonBar1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ButtonItem1})
        Me.RibbonBar1.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.RibbonBar1.Location = New System.Drawing.Point(375, 3)
        Me.RibbonBar1.Name = "RibbonBar1"
        Me.RibbonBar1.Size = New System.Drawing.Size(194, 29)
        Me.RibbonBar1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.RibbonBar1.TabIndex = 93
        Me.RibbonBar1.Text = "RibbonBar1"
        Me.RibbonBar1.TitleStyle.Class = ""
        Me.RibbonBar1.TitleStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.RibbonBar1.TitleStyleMouseOver.Class = ""
        Me.RibbonBar1.TitleStyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.RibbonBar1.TitleVisible = False
        Me.RibbonBar1.Visible = False
        '
        'ButtonItem1
        '
        Me.ButtonItem1.AutoExpandOnClick = True
        Me.ButtonItem1.FontBold = True
        Me.ButtonItem1.Name = "ButtonItem1"
        Me.ButtonItem1.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.LabelItem4, Me.ItemContainer1, Me.LabelItem3, Me.ItemContainer2})
        Me.ButtonItem1.SubItemsExpandWidth = 14
        Me.ButtonItem1.Text = "Inställning Sök/Selektera"
        '
        'LabelItem4
        '
        Me.LabelItem4.BackColor = System.Drawing.Color.FromArgb(CType(CType(217, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.LabelItem4.BorderType = DevComponents.DotNetBar.eBorderType.Etched
        Me.LabelItem4.Name = "LabelItem4"
        Me.LabelItem4.Text = "Sök"
        '
        'ItemContainer1
        '
        Me.ItemContainer1.BackgroundStyle.Class = ""
        Me.ItemContainer1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer1.Name = "ItemContainer1"
        Me.ItemContainer1.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.Sökbarapåhyresgäst, Me.Sökbarapåhyresobjekt})
        '
        'Sökbarapåhyresgäst
        '
        Me.Sökbarapåhyresgäst.Name = "Sökbarapåhyresgäst"
        Me.Sökbarapåhyresgäst.Text = "Sök bara på Hyresgäst"
        '
        'Sökbarapåhyresobjekt
        '
        Me.Sökbarapåhyresobjekt.Name = "Sökbarapåhyresobjekt"
        Me.Sökbarapåhyresobjekt.Text = "Sök bara på Hyresobjekt"
        '
        'LabelItem3
        '
        Me.LabelItem3.BackColor = System.Drawing.Color.FromArgb(CType(CType(217, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.LabelItem3.BorderType = DevComponents.DotNetBar.eBorderType.Etched
        Me.LabelItem3.Name = "LabelItem3"
        Me.LabelItem3.Text = "Visa"
        '
        'ItemContainer2
        '
        Me.ItemContainer2.BackgroundStyle.Class = ""
        Me.ItemContainer2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer2.Name = "ItemContainer2"
        Me.ItemContainer2.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.Visaouthyrda, Me.Visauthyrda, Me.Visainaktuella})
        '
        'Visaouthyrda
        '
        Me.Visaouthyrda.Name = "Visaouthyrda"
        Me.Visaouthyrda.Text = "Outhyrda objekt"
        '
        'Visauthyrda
        '
        Me.Visauthyrda.Name = "Visauthyrda"
        Me.Visauthyrda.Text = "Uthyrda objekt"
        '
        'Visainaktuella
        '
        Me.Visainaktuella.Name = "Visainaktuella"
        Me.Visainaktuella.Text = "Inaktuella objekt"
        '
        'ComboBoxEx1
        '
        Me.ComboBoxEx1.DisplayMember = "Text"
        Me.ComboBoxEx1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx1.DropDownHeight = 210
        Me.ComboBoxEx1.FormattingEnabled = True
        Me.ComboBoxEx1.IntegralHeight = False
        Me.ComboBoxEx1.ItemHeight = 15
        Me.ComboBoxEx1.Location = New System.Drawing.Point(287, 44)
        Me.ComboBoxEx1.MaxDropDownItems = 55
        Me.ComboBoxEx1.Name = "ComboBoxEx1"
        Me.ComboBoxEx1.Size = New System.Drawing.Size(232, 21)
        Me.ComboBoxEx1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.ComboBoxEx1.TabIndex = 92
        '
        'ButtonX3
        '
        Me.ButtonX3.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX3.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.ButtonX3.Image = CType(resources.GetObject("ButtonX3.Image"), System.Drawing.Image)
        Me.ButtonX3.Location = New System.Drawing.Point(980, 19)
        Me.ButtonX3.Name = "ButtonX3"
        Me.ButtonX3.Shape = New DevComponents.DotNetBar.EllipticalShapeDescriptor()
        Me.ButtonX3.Size = New System.Drawing.Size(47, 47)
        Me.ButtonX3.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.SuperTooltip1.SetSuperTooltip(Me.ButtonX3, New DevComponents.DotNetBar.SuperTooltipInfo("Inloggad användare", "", "", Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.Yellow))
        Me.ButtonX3.TabIndex = 88
        '
        'ButtonX2
        '
        Me.ButtonX2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX2.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.ButtonX2.Image = CType(resources.GetObject("ButtonX2.Image"), System.Drawing.Image)
        Me.ButtonX2.Location = New System.Drawing.Point(864, 19)
        Me.ButtonX2.Name = "ButtonX2"
        Me.ButtonX2.Shape = New DevComponents.DotNetBar.EllipticalShapeDescriptor()
        Me.ButtonX2.Size = New System.Drawing.Size(47, 47)
        Me.ButtonX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.SuperTooltip1.SetSuperTooltip(Me.ButtonX2, New DevComponents.DotNetBar.SuperTooltipInfo("Visa/Sortera kolumner i Mina Objekt", "", "Välj vilka kolumner som skall visas och i vilken ordning.", Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.Yellow))
        Me.ButtonX2.TabIndex = 87
        '
        'ButtonX1
        '
        Me.ButtonX1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX1.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.ButtonX1.Image = CType(resources.GetObject("ButtonX1.Image"), System.Drawing.Image)
        Me.ButtonX1.Location = New System.Drawing.Point(916, 19)
        Me.ButtonX1.Name = "ButtonX1"
        Me.ButtonX1.Shape = New DevComponents.DotNetBar.EllipticalShapeDescriptor()
        Me.ButtonX1.Size = New System.Drawing.Size(47, 47)
        Me.ButtonX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.ButtonX1.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.LabelItem1, Me.LabelItem2})
        Me.SuperTooltip1.SetSuperTooltip(Me.ButtonX1, New DevComponents.DotNetBar.SuperTooltipInfo("Skriv ut/Exportera Mina Objekt", "", "Visad lista kan förhandsgranskas och exporteras till olika format.", Nothing, Nothing, DevComponents.DotNetBar.eTooltipColor.Yellow))
        Me.ButtonX1.TabIndex = 86
        '
        'LabelItem1
        '
        Me.LabelItem1.Name = "LabelItem1"
        Me.LabelItem1.Text = "Förhandsgranska"
        '
        'LabelItem2
        '
        Me.LabelItem2.Name = "LabelItem2"
        Me.LabelItem2.Text = "Exportera till Excel"
        '
        'CheckBox7
        '
        Me.CheckBox7.Location = New System.Drawing.Point(744, 6)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(116, 24)
        Me.CheckBox7.TabIndex = 84
        Me.CheckBox7.Text = "Uthyrda objekt"
        Me.ToolTip1.SetToolTip(Me.CheckBox7, "Visa bara uthyrda objekt")
        '
        'CheckBox3
        '
        Me.CheckBox3.Location = New System.Drawing.Point(575, 6)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(170, 24)
        Me.CheckBox3.TabIndex = 83
        Me.CheckBox3.Text = "Sök bara på Hyresobjekt"
        '
        'CheckBox2
        '
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.Location = New System.Drawing.Point(575, 27)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(163, 24)
        Me.CheckBox2.TabIndex = 82
        Me.CheckBox2.Text = "Sök bara på Hyresgäst"
        '
        'CheckBox5
        '
        Me.CheckBox5.Location = New System.Drawing.Point(744, 46)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(130, 21)
        Me.CheckBox5.TabIndex = 12
        Me.CheckBox5.Text = "Inaktuella objekt"
        Me.ToolTip1.SetToolTip(Me.CheckBox5, "Visa bara inaktuella objekt")
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(744, 27)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(124, 21)
        Me.CheckBox1.TabIndex = 10
        Me.CheckBox1.Text = "Outhyrda objekt"
        Me.ToolTip1.SetToolTip(Me.CheckBox1, "Visa bara outhyrda objekt")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(880, 1)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(145, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Du är inloggad som Demo"
        Me.Label4.Visible = False
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(527, 42)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(40, 21)
        Me.Button18.TabIndex = 8
        Me.Button18.Text = "Sök"
        '
        'MaxBox9
        '
        Me.MaxBox9.BackColor = System.Drawing.Color.White
        Me.MaxBox9.Location = New System.Drawing.Point(287, 42)
        Me.MaxBox9.Name = "MaxBox9"
        Me.MaxBox9.Size = New System.Drawing.Size(232, 21)
        Me.MaxBox9.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(287, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 16)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Sök/Selektera:"
        Me.ToolTip1.SetToolTip(Me.Label3, "Skriv in sökord eller välj bolag/fastighet i listan")
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 21.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(74, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(204, 40)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Mina Objekt"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(20, 6)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'ImageList3
        '
        Me.ImageList3.ImageStream = CType(resources.GetObject("ImageList3.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList3.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList3.Images.SetKeyName(0, "")
        Me.ImageList3.Images.SetKeyName(1, "")
        Me.ImageList3.Images.SetKeyName(2, "")
        Me.ImageList3.Images.SetKeyName(3, "")
        Me.ImageList3.Images.SetKeyName(4, "")
        Me.ImageList3.Images.SetKeyName(5, "")
        Me.ImageList3.Images.SetKeyName(6, "")
        Me.ImageList3.Images.SetKeyName(7, "")
        Me.ImageList3.Images.SetKeyName(8, "")
        Me.ImageList3.Images.SetKeyName(9, "")
        Me.ImageList3.Images.SetKeyName(10, "")
        Me.ImageList3.Images.SetKeyName(11, "")
        Me.ImageList3.Images.SetKeyName(12, "")
        Me.ImageList3.Images.SetKeyName(13, "Flag_Green.gif")
        Me.ImageList3.Images.SetKeyName(14, "Ball_Green_1.png")
        Me.ImageList3.Images.SetKeyName(15, "Ball_Red_1.png")
        Me.ImageList3.Images.SetKeyName(16, "Ball_Blue_1.png")
        Me.ImageList3.Images.SetKeyName(17, "File2.ico")
        '
        'Listview1Menu1
        '
        Me.Listview1Menu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Skapahyresobjekt, Me.MenuItem1, Me.Textstorlek, Me.MenuItem2, Me.MenuItem3})
        '
        'Skapahyresobjekt
        '
        Me.Skapahyresobjekt.Index = 0
        Me.Skapahyresobjekt.Text = "Skapa hyresobjekt"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 1
        Me.MenuItem1.Text = "-"
        '
        'Textstorlek
        '
        Me.Textstorlek.Index = 2
        Me.Textstorlek.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Textstorlek_liten, Me.Textstorlek_mellan, Me.Textstorlek_Stor})
        Me.Textstorlek.Text = "Textstorlek"
        '
        'Textstorlek_liten
        '
        Me.Textstorlek_liten.Index = 0
        Me.Textstorlek_liten.Text = "Liten"
        '
        'Textstorlek_mellan
        '
        Me.Textstorlek_mellan.Index = 1
        Me.Textstorlek_mellan.Text = "Mellan"
        '
        'Textstorlek_Stor
        '
        Me.Textstorlek_Stor.Index = 2
        Me.Textstorlek_Stor.Text = "Stor"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 3
        Me.MenuItem2.Text = "Skapa hyresgäst"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 4
        Me.MenuItem3.Text = "Skapa Kontrakt"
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
        Me.ImageList2.Images.SetKeyName(8, "")
        Me.ImageList2.Images.SetKeyName(9, "")
        Me.ImageList2.Images.SetKeyName(10, "")
        Me.ImageList2.Images.SetKeyName(11, "")
        Me.ImageList2.Images.SetKeyName(12, "")
        Me.ImageList2.Images.SetKeyName(13, "")
        Me.ImageList2.Images.SetKeyName(14, "New mail.ico")
        Me.ImageList2.Images.SetKeyName(15, "Lock.ico")
        Me.ImageList2.Images.SetKeyName(16, "Unlock_1.ico")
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
        Me.ImageList1.Images.SetKeyName(5, "Calendar.ico")
        '
        'Tabort_Rad
        '
        Me.Tabort_Rad.Enabled = False
        Me.Tabort_Rad.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Tabort_Rad, "html\hs48.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Tabort_Rad, System.Windows.Forms.HelpNavigator.Topic)
        Me.Tabort_Rad.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Tabort_Rad.ImageIndex = 8
        Me.Tabort_Rad.ImageList = Me.ImageList2
        Me.Tabort_Rad.Location = New System.Drawing.Point(648, 116)
        Me.Tabort_Rad.Name = "Tabort_Rad"
        Me.HelpProvider1.SetShowHelp(Me.Tabort_Rad, True)
        Me.Tabort_Rad.Size = New System.Drawing.Size(48, 42)
        Me.Tabort_Rad.TabIndex = 6
        Me.Tabort_Rad.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Tabort_Rad, "Ta bort")
        '
        'Ny_Rad
        '
        Me.Ny_Rad.Enabled = False
        Me.Ny_Rad.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Ny_Rad, "html\hs63.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Ny_Rad, System.Windows.Forms.HelpNavigator.Topic)
        Me.Ny_Rad.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Ny_Rad.ImageIndex = 3
        Me.Ny_Rad.ImageList = Me.ImageList2
        Me.Ny_Rad.Location = New System.Drawing.Point(648, 24)
        Me.Ny_Rad.Name = "Ny_Rad"
        Me.HelpProvider1.SetShowHelp(Me.Ny_Rad, True)
        Me.Ny_Rad.Size = New System.Drawing.Size(48, 42)
        Me.Ny_Rad.TabIndex = 5
        Me.Ny_Rad.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Ny_Rad, "Skapa nytt tillägg")
        '
        'Ändra_Rad
        '
        Me.Ändra_Rad.Enabled = False
        Me.Ändra_Rad.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Ändra_Rad, "html\hs53.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Ändra_Rad, System.Windows.Forms.HelpNavigator.Topic)
        Me.Ändra_Rad.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Ändra_Rad.ImageIndex = 0
        Me.Ändra_Rad.ImageList = Me.ImageList2
        Me.Ändra_Rad.Location = New System.Drawing.Point(648, 70)
        Me.Ändra_Rad.Name = "Ändra_Rad"
        Me.HelpProvider1.SetShowHelp(Me.Ändra_Rad, True)
        Me.Ändra_Rad.Size = New System.Drawing.Size(48, 42)
        Me.Ändra_Rad.TabIndex = 4
        Me.Ändra_Rad.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Ändra_Rad, "Ändra")
        '
        'Button1
        '
        Me.Button1.Enabled = False
        Me.Button1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Button1, "html\hs43.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button1, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.ImageIndex = 0
        Me.Button1.ImageList = Me.ImageList2
        Me.Button1.Location = New System.Drawing.Point(552, 24)
        Me.Button1.Name = "Button1"
        Me.HelpProvider1.SetShowHelp(Me.Button1, True)
        Me.Button1.Size = New System.Drawing.Size(48, 42)
        Me.Button1.TabIndex = 5
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button1, "Ändra information")
        '
        'Button9
        '
        Me.HelpProvider1.SetHelpKeyword(Me.Button9, "html\hs67.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button9, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button9.ImageIndex = 1
        Me.Button9.ImageList = Me.ImageList3
        Me.Button9.Location = New System.Drawing.Point(712, 92)
        Me.Button9.Name = "Button9"
        Me.HelpProvider1.SetShowHelp(Me.Button9, True)
        Me.Button9.Size = New System.Drawing.Size(144, 32)
        Me.Button9.TabIndex = 70
        Me.Button9.Text = "Ångra uppsägning"
        Me.Button9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button9, "Ångra uppsägning")
        Me.Button9.Visible = False
        '
        'ComboBox3
        '
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.Enabled = False
        Me.ComboBox3.Location = New System.Drawing.Point(712, 24)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(288, 21)
        Me.ComboBox3.TabIndex = 69
        Me.ToolTip1.SetToolTip(Me.ComboBox3, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Enabled = False
        Me.Label19.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(712, 8)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(200, 13)
        Me.Label19.TabIndex = 70
        Me.Label19.Text = "Kommande/Tidigare hyresgäster:"
        Me.ToolTip1.SetToolTip(Me.Label19, "Skall avtalet aviseras månad eller kvartalsvis")
        '
        'Button10
        '
        Me.Button10.Enabled = False
        Me.Button10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Button10, "html\hs43.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button10, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button10.ImageIndex = 0
        Me.Button10.ImageList = Me.ImageList2
        Me.Button10.Location = New System.Drawing.Point(624, 24)
        Me.Button10.Name = "Button10"
        Me.HelpProvider1.SetShowHelp(Me.Button10, True)
        Me.Button10.Size = New System.Drawing.Size(48, 42)
        Me.Button10.TabIndex = 10
        Me.Button10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button10, "Ändra information")
        '
        'Button2
        '
        Me.Button2.Enabled = False
        Me.Button2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Button2, "html\hs49.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button2, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button2.ImageList = Me.ImageList3
        Me.Button2.Location = New System.Drawing.Point(904, 67)
        Me.Button2.Name = "Button2"
        Me.HelpProvider1.SetShowHelp(Me.Button2, True)
        Me.Button2.Size = New System.Drawing.Size(88, 35)
        Me.Button2.TabIndex = 65
        Me.Button2.Text = "Ångra/Återbetala avi"
        Me.ToolTip1.SetToolTip(Me.Button2, "Ångra betalning")
        '
        'BetalaAvi
        '
        Me.BetalaAvi.Enabled = False
        Me.BetalaAvi.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.BetalaAvi, "html\hs46.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.BetalaAvi, System.Windows.Forms.HelpNavigator.Topic)
        Me.BetalaAvi.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BetalaAvi.ImageList = Me.ImageList3
        Me.BetalaAvi.Location = New System.Drawing.Point(904, 27)
        Me.BetalaAvi.Name = "BetalaAvi"
        Me.HelpProvider1.SetShowHelp(Me.BetalaAvi, True)
        Me.BetalaAvi.Size = New System.Drawing.Size(88, 35)
        Me.BetalaAvi.TabIndex = 69
        Me.BetalaAvi.Text = "Inbetalning"
        Me.ToolTip1.SetToolTip(Me.BetalaAvi, "Registrera inbetalning")
        '
        'Button8
        '
        Me.Button8.Enabled = False
        Me.HelpProvider1.SetHelpKeyword(Me.Button8, "html\hs65.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button8, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button8.ImageIndex = 2
        Me.Button8.ImageList = Me.ImageList3
        Me.Button8.Location = New System.Drawing.Point(712, 56)
        Me.Button8.Name = "Button8"
        Me.HelpProvider1.SetShowHelp(Me.Button8, True)
        Me.Button8.Size = New System.Drawing.Size(144, 32)
        Me.Button8.TabIndex = 71
        Me.Button8.Text = "Avtalsinformation"
        Me.Button8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button8, "Visa/Ändra Avtalsinformation")
        '
        'Button11
        '
        Me.Button11.Enabled = False
        Me.Button11.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Button11, "html\hs44.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button11, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button11.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button11.ImageList = Me.ImageList3
        Me.Button11.Location = New System.Drawing.Point(816, 67)
        Me.Button11.Name = "Button11"
        Me.HelpProvider1.SetShowHelp(Me.Button11, True)
        Me.Button11.Size = New System.Drawing.Size(80, 35)
        Me.Button11.TabIndex = 70
        Me.Button11.Text = "Kreditera"
        Me.ToolTip1.SetToolTip(Me.Button11, "Kreditera avi")
        '
        'Button4
        '
        Me.Button4.Enabled = False
        Me.Button4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Button4, "html\hs50.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button4, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button4.ImageList = Me.ImageList3
        Me.Button4.Location = New System.Drawing.Point(816, 27)
        Me.Button4.Name = "Button4"
        Me.HelpProvider1.SetShowHelp(Me.Button4, True)
        Me.Button4.Size = New System.Drawing.Size(80, 35)
        Me.Button4.TabIndex = 68
        Me.Button4.Text = "Backa"
        Me.ToolTip1.SetToolTip(Me.Button4, "Backa avi")
        '
        'Button3
        '
        Me.Button3.Enabled = False
        Me.Button3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Button3, "html\hs52.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button3, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button3.ImageList = Me.ImageList3
        Me.Button3.Location = New System.Drawing.Point(816, 147)
        Me.Button3.Name = "Button3"
        Me.HelpProvider1.SetShowHelp(Me.Button3, True)
        Me.Button3.Size = New System.Drawing.Size(80, 35)
        Me.Button3.TabIndex = 71
        Me.Button3.Text = "Visa"
        Me.ToolTip1.SetToolTip(Me.Button3, "Visa avi")
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(0, 433)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(1184, 8)
        Me.Splitter1.TabIndex = 7
        Me.Splitter1.TabStop = False
        Me.ToolTip1.SetToolTip(Me.Splitter1, "Flytta upp/ner för att ändra storlek på fönstren")
        '
        'Button12
        '
        Me.Button12.Enabled = False
        Me.Button12.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Button12, "html\hs43.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button12, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button12.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button12.ImageIndex = 8
        Me.Button12.ImageList = Me.ImageList2
        Me.Button12.Location = New System.Drawing.Point(624, 72)
        Me.Button12.Name = "Button12"
        Me.HelpProvider1.SetShowHelp(Me.Button12, True)
        Me.Button12.Size = New System.Drawing.Size(48, 42)
        Me.Button12.TabIndex = 13
        Me.Button12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button12, "Ta bort")
        '
        'Button13
        '
        Me.Button13.Enabled = False
        Me.HelpProvider1.SetHelpKeyword(Me.Button13, "html\hs70.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button13, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button13.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button13.ImageIndex = 8
        Me.Button13.ImageList = Me.ImageList3
        Me.Button13.Location = New System.Drawing.Point(712, 128)
        Me.Button13.Name = "Button13"
        Me.HelpProvider1.SetShowHelp(Me.Button13, True)
        Me.Button13.Size = New System.Drawing.Size(144, 32)
        Me.Button13.TabIndex = 72
        Me.Button13.Text = "Aviseringsadress"
        Me.Button13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button13, "Ange annan aviseringsadress")
        '
        'Button14
        '
        Me.Button14.Enabled = False
        Me.Button14.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Button14, "html\hs43.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button14, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button14.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button14.ImageIndex = 3
        Me.Button14.ImageList = Me.ImageList2
        Me.Button14.Location = New System.Drawing.Point(552, 72)
        Me.Button14.Name = "Button14"
        Me.HelpProvider1.SetShowHelp(Me.Button14, True)
        Me.Button14.Size = New System.Drawing.Size(48, 42)
        Me.Button14.TabIndex = 8
        Me.Button14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button14, "Lägg till medboende")
        '
        'Button15
        '
        Me.Button15.Enabled = False
        Me.Button15.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Button15, "html\hs43.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button15, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button15.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button15.ImageIndex = 8
        Me.Button15.ImageList = Me.ImageList2
        Me.Button15.Location = New System.Drawing.Point(552, 120)
        Me.Button15.Name = "Button15"
        Me.HelpProvider1.SetShowHelp(Me.Button15, True)
        Me.Button15.Size = New System.Drawing.Size(48, 42)
        Me.Button15.TabIndex = 9
        Me.Button15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button15, "Ta bort medboende")
        '
        'Button16
        '
        Me.Button16.Enabled = False
        Me.HelpProvider1.SetHelpKeyword(Me.Button16, "html\hs69.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button16, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button16.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button16.ImageIndex = 8
        Me.Button16.ImageList = Me.ImageList3
        Me.Button16.Location = New System.Drawing.Point(872, 128)
        Me.Button16.Name = "Button16"
        Me.HelpProvider1.SetShowHelp(Me.Button16, True)
        Me.Button16.Size = New System.Drawing.Size(128, 32)
        Me.Button16.TabIndex = 73
        Me.Button16.Text = "Påminnelse"
        Me.Button16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button16, "Visar påminnelser avseende markerat avtal")
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Location = New System.Drawing.Point(79, 5)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(73, 21)
        Me.ComboBox1.TabIndex = 72
        Me.ToolTip1.SetToolTip(Me.ComboBox1, "Välj ett år för att minimera antal avier")
        '
        'Button17
        '
        Me.Button17.Enabled = False
        Me.Button17.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Button17, "html\hs51.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button17, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button17.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button17.ImageList = Me.ImageList3
        Me.Button17.Location = New System.Drawing.Point(904, 107)
        Me.Button17.Name = "Button17"
        Me.HelpProvider1.SetShowHelp(Me.Button17, True)
        Me.Button17.Size = New System.Drawing.Size(88, 35)
        Me.Button17.TabIndex = 72
        Me.Button17.Text = "Avijournal"
        Me.ToolTip1.SetToolTip(Me.Button17, "Visa avijournalen för markerad avi")
        '
        'Button19
        '
        Me.Button19.Enabled = False
        Me.HelpProvider1.SetHelpKeyword(Me.Button19, "html\hs66.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button19, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button19.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button19.ImageIndex = 8
        Me.Button19.ImageList = Me.ImageList3
        Me.Button19.Location = New System.Drawing.Point(872, 56)
        Me.Button19.Name = "Button19"
        Me.HelpProvider1.SetShowHelp(Me.Button19, True)
        Me.Button19.Size = New System.Drawing.Size(128, 32)
        Me.Button19.TabIndex = 74
        Me.Button19.Text = "Samavisering"
        Me.Button19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button19, "Samavisera avtalet med andra avtal")
        '
        'Butt_Uppsägning
        '
        Me.Butt_Uppsägning.Enabled = False
        Me.HelpProvider1.SetHelpKeyword(Me.Butt_Uppsägning, "html\hs67.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Butt_Uppsägning, System.Windows.Forms.HelpNavigator.Topic)
        Me.Butt_Uppsägning.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Butt_Uppsägning.ImageIndex = 9
        Me.Butt_Uppsägning.ImageList = Me.ImageList3
        Me.Butt_Uppsägning.Location = New System.Drawing.Point(712, 92)
        Me.Butt_Uppsägning.Name = "Butt_Uppsägning"
        Me.HelpProvider1.SetShowHelp(Me.Butt_Uppsägning, True)
        Me.Butt_Uppsägning.Size = New System.Drawing.Size(144, 32)
        Me.Butt_Uppsägning.TabIndex = 75
        Me.Butt_Uppsägning.Text = "Uppsägning"
        Me.Butt_Uppsägning.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Butt_Uppsägning, "Säg upp avtal")
        '
        'Button20
        '
        Me.Button20.Enabled = False
        Me.HelpProvider1.SetHelpKeyword(Me.Button20, "html\hs85.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button20, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button20.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button20.ImageIndex = 8
        Me.Button20.ImageList = Me.ImageList3
        Me.Button20.Location = New System.Drawing.Point(872, 92)
        Me.Button20.Name = "Button20"
        Me.HelpProvider1.SetShowHelp(Me.Button20, True)
        Me.Button20.Size = New System.Drawing.Size(128, 32)
        Me.Button20.TabIndex = 76
        Me.Button20.Text = "Hyresfria mån."
        Me.Button20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button20, "Ange hyres-/debiteringsfria månader")
        '
        'Kvittavi
        '
        Me.Kvittavi.Enabled = False
        Me.Kvittavi.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Kvittavi, "html\hs84.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Kvittavi, System.Windows.Forms.HelpNavigator.Topic)
        Me.Kvittavi.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Kvittavi.ImageList = Me.ImageList3
        Me.Kvittavi.Location = New System.Drawing.Point(816, 107)
        Me.Kvittavi.Name = "Kvittavi"
        Me.HelpProvider1.SetShowHelp(Me.Kvittavi, True)
        Me.Kvittavi.Size = New System.Drawing.Size(80, 35)
        Me.Kvittavi.TabIndex = 73
        Me.Kvittavi.Text = "Kvitta"
        Me.ToolTip1.SetToolTip(Me.Kvittavi, "Kvitta avi")
        '
        'Button24
        '
        Me.Button24.Enabled = False
        Me.Button24.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Button24, "html\hs48.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button24, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button24.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button24.ImageIndex = 1
        Me.Button24.ImageList = Me.ImageList4
        Me.Button24.Location = New System.Drawing.Point(714, 155)
        Me.Button24.Name = "Button24"
        Me.HelpProvider1.SetShowHelp(Me.Button24, True)
        Me.Button24.Size = New System.Drawing.Size(40, 40)
        Me.Button24.TabIndex = 33
        Me.Button24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button24, "Ta bort")
        '
        'ImageList4
        '
        Me.ImageList4.ImageStream = CType(resources.GetObject("ImageList4.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList4.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList4.Images.SetKeyName(0, "")
        Me.ImageList4.Images.SetKeyName(1, "")
        Me.ImageList4.Images.SetKeyName(2, "")
        Me.ImageList4.Images.SetKeyName(3, "")
        Me.ImageList4.Images.SetKeyName(4, "")
        Me.ImageList4.Images.SetKeyName(5, "")
        Me.ImageList4.Images.SetKeyName(6, "")
        Me.ImageList4.Images.SetKeyName(7, "")
        Me.ImageList4.Images.SetKeyName(8, "Chart_1.ico")
        Me.ImageList4.Images.SetKeyName(9, "Email_1.ico")
        Me.ImageList4.Images.SetKeyName(10, "Calendar.ico")
        Me.ImageList4.Images.SetKeyName(11, "Calendar.ico")
        Me.ImageList4.Images.SetKeyName(12, "Maintenance man_1.ico")
        Me.ImageList4.Images.SetKeyName(13, "Engineer_1.ico")
        Me.ImageList4.Images.SetKeyName(14, "Write.ico")
        '
        'Button25
        '
        Me.Button25.Enabled = False
        Me.Button25.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Button25, "html\hs63.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button25, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button25.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button25.ImageIndex = 0
        Me.Button25.ImageList = Me.ImageList4
        Me.Button25.Location = New System.Drawing.Point(714, 71)
        Me.Button25.Name = "Button25"
        Me.HelpProvider1.SetShowHelp(Me.Button25, True)
        Me.Button25.Size = New System.Drawing.Size(40, 40)
        Me.Button25.TabIndex = 32
        Me.Button25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button25, "Skapa ny felanmälan/besiktning/åtgärd")
        '
        'Button26
        '
        Me.Button26.Enabled = False
        Me.Button26.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Button26, "html\hs53.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button26, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button26.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button26.ImageIndex = 3
        Me.Button26.ImageList = Me.ImageList4
        Me.Button26.Location = New System.Drawing.Point(714, 113)
        Me.Button26.Name = "Button26"
        Me.HelpProvider1.SetShowHelp(Me.Button26, True)
        Me.Button26.Size = New System.Drawing.Size(40, 40)
        Me.Button26.TabIndex = 31
        Me.Button26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button26, "Ändra")
        '
        'Tabort_Dokument
        '
        Me.Tabort_Dokument.Enabled = False
        Me.Tabort_Dokument.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Tabort_Dokument, "html\hs48.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Tabort_Dokument, System.Windows.Forms.HelpNavigator.Topic)
        Me.Tabort_Dokument.ImageIndex = 1
        Me.Tabort_Dokument.ImageList = Me.ImageList4
        Me.Tabort_Dokument.Location = New System.Drawing.Point(920, 120)
        Me.Tabort_Dokument.Name = "Tabort_Dokument"
        Me.HelpProvider1.SetShowHelp(Me.Tabort_Dokument, True)
        Me.Tabort_Dokument.Size = New System.Drawing.Size(40, 40)
        Me.Tabort_Dokument.TabIndex = 36
        Me.Tabort_Dokument.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Tabort_Dokument, "Ta bort dokument")
        '
        'Add_Dokument
        '
        Me.Add_Dokument.Enabled = False
        Me.Add_Dokument.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Add_Dokument, "html\hs63.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Add_Dokument, System.Windows.Forms.HelpNavigator.Topic)
        Me.Add_Dokument.ImageIndex = 0
        Me.Add_Dokument.ImageList = Me.ImageList4
        Me.Add_Dokument.Location = New System.Drawing.Point(920, 24)
        Me.Add_Dokument.Name = "Add_Dokument"
        Me.HelpProvider1.SetShowHelp(Me.Add_Dokument, True)
        Me.Add_Dokument.Size = New System.Drawing.Size(40, 40)
        Me.Add_Dokument.TabIndex = 35
        Me.Add_Dokument.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Add_Dokument, "Lägg till dokument")
        '
        'Ändra_Dokument
        '
        Me.Ändra_Dokument.Enabled = False
        Me.Ändra_Dokument.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Ändra_Dokument, "html\hs53.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Ändra_Dokument, System.Windows.Forms.HelpNavigator.Topic)
        Me.Ändra_Dokument.ImageIndex = 3
        Me.Ändra_Dokument.ImageList = Me.ImageList4
        Me.Ändra_Dokument.Location = New System.Drawing.Point(920, 72)
        Me.Ändra_Dokument.Name = "Ändra_Dokument"
        Me.HelpProvider1.SetShowHelp(Me.Ändra_Dokument, True)
        Me.Ändra_Dokument.Size = New System.Drawing.Size(40, 40)
        Me.Ändra_Dokument.TabIndex = 34
        Me.Ändra_Dokument.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Ändra_Dokument, "Ändra")
        '
        'Öppna_Dokument
        '
        Me.Öppna_Dokument.Enabled = False
        Me.Öppna_Dokument.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Öppna_Dokument, "html\hs48.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Öppna_Dokument, System.Windows.Forms.HelpNavigator.Topic)
        Me.Öppna_Dokument.ImageIndex = 5
        Me.Öppna_Dokument.ImageList = Me.ImageList4
        Me.Öppna_Dokument.Location = New System.Drawing.Point(968, 24)
        Me.Öppna_Dokument.Name = "Öppna_Dokument"
        Me.HelpProvider1.SetShowHelp(Me.Öppna_Dokument, True)
        Me.Öppna_Dokument.Size = New System.Drawing.Size(41, 40)
        Me.Öppna_Dokument.TabIndex = 37
        Me.Öppna_Dokument.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Öppna_Dokument, "Öppna dokument")
        '
        'Button31
        '
        Me.Button31.Enabled = False
        Me.Button31.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Button31, "html\hs43.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button31, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button31.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button31.ImageIndex = 12
        Me.Button31.ImageList = Me.ImageList2
        Me.Button31.Location = New System.Drawing.Point(624, 127)
        Me.Button31.Name = "Button31"
        Me.HelpProvider1.SetShowHelp(Me.Button31, True)
        Me.Button31.Size = New System.Drawing.Size(48, 42)
        Me.Button31.TabIndex = 15
        Me.Button31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button31, "Skapa kontraktförslag")
        '
        'Butt_2hand
        '
        Me.Butt_2hand.Enabled = False
        Me.HelpProvider1.SetHelpKeyword(Me.Butt_2hand, "html\hs69.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Butt_2hand, System.Windows.Forms.HelpNavigator.Topic)
        Me.Butt_2hand.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Butt_2hand.ImageIndex = 8
        Me.Butt_2hand.ImageList = Me.ImageList3
        Me.Butt_2hand.Location = New System.Drawing.Point(872, 164)
        Me.Butt_2hand.Name = "Butt_2hand"
        Me.HelpProvider1.SetShowHelp(Me.Butt_2hand, True)
        Me.Butt_2hand.Size = New System.Drawing.Size(128, 32)
        Me.Butt_2hand.TabIndex = 78
        Me.Butt_2hand.Text = "Andrahandsuth."
        Me.Butt_2hand.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Butt_2hand, "Uthyrning i andrahand")
        '
        'Butt_Borgen
        '
        Me.Butt_Borgen.Enabled = False
        Me.HelpProvider1.SetHelpKeyword(Me.Butt_Borgen, "html\hs70.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Butt_Borgen, System.Windows.Forms.HelpNavigator.Topic)
        Me.Butt_Borgen.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Butt_Borgen.ImageIndex = 8
        Me.Butt_Borgen.ImageList = Me.ImageList3
        Me.Butt_Borgen.Location = New System.Drawing.Point(712, 165)
        Me.Butt_Borgen.Name = "Butt_Borgen"
        Me.HelpProvider1.SetShowHelp(Me.Butt_Borgen, True)
        Me.Butt_Borgen.Size = New System.Drawing.Size(144, 32)
        Me.Butt_Borgen.TabIndex = 77
        Me.Butt_Borgen.Text = "Borgen"
        Me.Butt_Borgen.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Butt_Borgen, "Borgen")
        '
        'Skriv_Kontrakt
        '
        Me.Skriv_Kontrakt.Enabled = False
        Me.Skriv_Kontrakt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Skriv_Kontrakt, "html\hs43.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Skriv_Kontrakt, System.Windows.Forms.HelpNavigator.Topic)
        Me.Skriv_Kontrakt.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Skriv_Kontrakt.ImageIndex = 12
        Me.Skriv_Kontrakt.ImageList = Me.ImageList2
        Me.Skriv_Kontrakt.Location = New System.Drawing.Point(648, 170)
        Me.Skriv_Kontrakt.Name = "Skriv_Kontrakt"
        Me.HelpProvider1.SetShowHelp(Me.Skriv_Kontrakt, True)
        Me.Skriv_Kontrakt.Size = New System.Drawing.Size(48, 42)
        Me.Skriv_Kontrakt.TabIndex = 79
        Me.Skriv_Kontrakt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Skriv_Kontrakt, "Skapa/Skriv ut kontrakt")
        '
        'Button32
        '
        Me.Button32.Enabled = False
        Me.Button32.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Button32, "html\hs48.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button32, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button32.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button32.ImageIndex = 10
        Me.Button32.ImageList = Me.ImageList4
        Me.Button32.Location = New System.Drawing.Point(671, 26)
        Me.Button32.Name = "Button32"
        Me.HelpProvider1.SetShowHelp(Me.Button32, True)
        Me.Button32.Size = New System.Drawing.Size(40, 40)
        Me.Button32.TabIndex = 45
        Me.ToolTip1.SetToolTip(Me.Button32, "Visa planerade åtgärder")
        '
        'TillAvisering1
        '
        Me.TillAvisering1.Enabled = False
        Me.HelpProvider1.SetHelpKeyword(Me.TillAvisering1, "html\hs70.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.TillAvisering1, System.Windows.Forms.HelpNavigator.Topic)
        Me.TillAvisering1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TillAvisering1.ImageIndex = 12
        Me.TillAvisering1.ImageList = Me.ImageList3
        Me.TillAvisering1.Location = New System.Drawing.Point(872, 200)
        Me.TillAvisering1.Name = "TillAvisering1"
        Me.HelpProvider1.SetShowHelp(Me.TillAvisering1, True)
        Me.TillAvisering1.Size = New System.Drawing.Size(128, 32)
        Me.TillAvisering1.TabIndex = 80
        Me.TillAvisering1.Text = "Tilläggsavisering"
        Me.TillAvisering1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.TillAvisering1, "Tilläggsavisera avtalet")
        '
        'Button34
        '
        Me.Button34.Enabled = False
        Me.Button34.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Button34, "html\hs51.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button34, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button34.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button34.ImageList = Me.ImageList3
        Me.Button34.Location = New System.Drawing.Point(904, 147)
        Me.Button34.Name = "Button34"
        Me.HelpProvider1.SetShowHelp(Me.Button34, True)
        Me.Button34.Size = New System.Drawing.Size(88, 35)
        Me.Button34.TabIndex = 74
        Me.Button34.Text = "Skriv ut reskontran"
        Me.ToolTip1.SetToolTip(Me.Button34, "Skriv ut Reskontralistan för hyresgästen")
        '
        'Nyckelhantering
        '
        Me.Nyckelhantering.Enabled = False
        Me.Nyckelhantering.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Nyckelhantering.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Nyckelhantering.ImageIndex = 6
        Me.Nyckelhantering.ImageList = Me.ImageList4
        Me.Nyckelhantering.Location = New System.Drawing.Point(8, 125)
        Me.Nyckelhantering.Name = "Nyckelhantering"
        Me.Nyckelhantering.Size = New System.Drawing.Size(160, 34)
        Me.Nyckelhantering.TabIndex = 16
        Me.Nyckelhantering.Text = "Nyckelhantering"
        Me.Nyckelhantering.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Nyckelhantering, "Visa nycklar kopplade till detta objekt")
        '
        'Btn_Inrefond
        '
        Me.Btn_Inrefond.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Inrefond.Location = New System.Drawing.Point(176, 133)
        Me.Btn_Inrefond.Name = "Btn_Inrefond"
        Me.Btn_Inrefond.Size = New System.Drawing.Size(160, 24)
        Me.Btn_Inrefond.TabIndex = 20
        Me.Btn_Inrefond.Text = "Inre fond"
        Me.ToolTip1.SetToolTip(Me.Btn_Inrefond, "Visa inrefond insättning/uttag")
        '
        'Btn_Pantbrev
        '
        Me.Btn_Pantbrev.Enabled = False
        Me.Btn_Pantbrev.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Pantbrev.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Pantbrev.ImageList = Me.ImageList4
        Me.Btn_Pantbrev.Location = New System.Drawing.Point(8, 163)
        Me.Btn_Pantbrev.Name = "Btn_Pantbrev"
        Me.Btn_Pantbrev.Size = New System.Drawing.Size(160, 24)
        Me.Btn_Pantbrev.TabIndex = 19
        Me.Btn_Pantbrev.Text = "Pantsättning"
        Me.ToolTip1.SetToolTip(Me.Btn_Pantbrev, "Visa pantsättning")
        '
        'Btn_Andelstal
        '
        Me.Btn_Andelstal.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Btn_Andelstal.Location = New System.Drawing.Point(8, 133)
        Me.Btn_Andelstal.Name = "Btn_Andelstal"
        Me.Btn_Andelstal.Size = New System.Drawing.Size(160, 24)
        Me.Btn_Andelstal.TabIndex = 21
        Me.Btn_Andelstal.Text = "Andelstal"
        Me.ToolTip1.SetToolTip(Me.Btn_Andelstal, "Visa/Ändra andelstal")
        '
        'Butt_Överlåtelse
        '
        Me.Butt_Överlåtelse.Enabled = False
        Me.HelpProvider1.SetHelpKeyword(Me.Butt_Överlåtelse, "html\hs67.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Butt_Överlåtelse, System.Windows.Forms.HelpNavigator.Topic)
        Me.Butt_Överlåtelse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Butt_Överlåtelse.ImageList = Me.ImageList3
        Me.Butt_Överlåtelse.Location = New System.Drawing.Point(176, 163)
        Me.Butt_Överlåtelse.Name = "Butt_Överlåtelse"
        Me.HelpProvider1.SetShowHelp(Me.Butt_Överlåtelse, True)
        Me.Butt_Överlåtelse.Size = New System.Drawing.Size(160, 24)
        Me.Butt_Överlåtelse.TabIndex = 76
        Me.Butt_Överlåtelse.Text = "Överlåtelse"
        Me.ToolTip1.SetToolTip(Me.Butt_Överlåtelse, "Skapa överlåtelse")
        '
        'Btn_Ägarfördelning
        '
        Me.Btn_Ägarfördelning.ImageIndex = 7
        Me.Btn_Ägarfördelning.ImageList = Me.ImageList4
        Me.Btn_Ägarfördelning.Location = New System.Drawing.Point(320, 40)
        Me.Btn_Ägarfördelning.Name = "Btn_Ägarfördelning"
        Me.Btn_Ägarfördelning.Size = New System.Drawing.Size(40, 40)
        Me.Btn_Ägarfördelning.TabIndex = 78
        Me.ToolTip1.SetToolTip(Me.Btn_Ägarfördelning, "Visa nuv./historisk ägarfördelning")
        '
        'Button35
        '
        Me.Button35.Enabled = False
        Me.Button35.ImageIndex = 4
        Me.Button35.ImageList = Me.ImageList4
        Me.Button35.Location = New System.Drawing.Point(199, 20)
        Me.Button35.Name = "Button35"
        Me.Button35.Size = New System.Drawing.Size(38, 33)
        Me.Button35.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.Button35, "Skriv ut")
        Me.Button35.UseVisualStyleBackColor = True
        '
        'Button36
        '
        Me.HelpProvider1.SetHelpKeyword(Me.Button36, "html\hs67.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button36, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button36.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button36.Location = New System.Drawing.Point(8, 192)
        Me.Button36.Name = "Button36"
        Me.HelpProvider1.SetShowHelp(Me.Button36, True)
        Me.Button36.Size = New System.Drawing.Size(161, 24)
        Me.Button36.TabIndex = 80
        Me.Button36.Text = "Lås för utmätning"
        Me.ToolTip1.SetToolTip(Me.Button36, "Markera/Avmarkera objekt för utmätning")
        '
        'Butt_Förbrukning
        '
        Me.Butt_Förbrukning.Enabled = False
        Me.Butt_Förbrukning.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Butt_Förbrukning.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Butt_Förbrukning.ImageIndex = 8
        Me.Butt_Förbrukning.ImageList = Me.ImageList4
        Me.Butt_Förbrukning.Location = New System.Drawing.Point(8, 165)
        Me.Butt_Förbrukning.Name = "Butt_Förbrukning"
        Me.Butt_Förbrukning.Size = New System.Drawing.Size(160, 34)
        Me.Butt_Förbrukning.TabIndex = 17
        Me.Butt_Förbrukning.Text = "Förbrukning"
        Me.Butt_Förbrukning.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Butt_Förbrukning, "Visar förbrukning för markerat objekt")
        Me.Butt_Förbrukning.Visible = False
        '
        'Button41
        '
        Me.Button41.Enabled = False
        Me.Button41.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Button41, "html\hs43.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button41, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button41.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button41.ImageIndex = 14
        Me.Button41.ImageList = Me.ImageList2
        Me.Button41.Location = New System.Drawing.Point(552, 168)
        Me.Button41.Name = "Button41"
        Me.HelpProvider1.SetShowHelp(Me.Button41, True)
        Me.Button41.Size = New System.Drawing.Size(48, 42)
        Me.Button41.TabIndex = 11
        Me.Button41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button41, "Skicka epost till hyresgäst ")
        '
        'Btn_forskott
        '
        Me.Btn_forskott.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Btn_forskott, "html\hs51.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Btn_forskott, System.Windows.Forms.HelpNavigator.Topic)
        Me.Btn_forskott.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_forskott.ImageIndex = 8
        Me.Btn_forskott.ImageList = Me.ImageList3
        Me.Btn_forskott.Location = New System.Drawing.Point(712, 200)
        Me.Btn_forskott.Name = "Btn_forskott"
        Me.HelpProvider1.SetShowHelp(Me.Btn_forskott, True)
        Me.Btn_forskott.Size = New System.Drawing.Size(144, 32)
        Me.Btn_forskott.TabIndex = 81
        Me.Btn_forskott.Text = "Förskott"
        Me.Btn_forskott.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Btn_forskott, "Lägg in förskottsbetalning på hyresgäst")
        Me.Btn_forskott.Visible = False
        '
        'Button42
        '
        Me.Button42.Enabled = False
        Me.Button42.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Button42, "html\hs52.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button42, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button42.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button42.ImageList = Me.ImageList3
        Me.Button42.Location = New System.Drawing.Point(904, 187)
        Me.Button42.Name = "Button42"
        Me.HelpProvider1.SetShowHelp(Me.Button42, True)
        Me.Button42.Size = New System.Drawing.Size(88, 35)
        Me.Button42.TabIndex = 75
        Me.Button42.Text = "Inkasso"
        Me.ToolTip1.SetToolTip(Me.Button42, "Markera/Avmarkera avin för inkasso")
        '
        'Btn_nollställ
        '
        Me.Btn_nollställ.Enabled = False
        Me.Btn_nollställ.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Btn_nollställ, "html\hs46.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Btn_nollställ, System.Windows.Forms.HelpNavigator.Topic)
        Me.Btn_nollställ.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_nollställ.ImageList = Me.ImageList3
        Me.Btn_nollställ.Location = New System.Drawing.Point(816, 187)
        Me.Btn_nollställ.Name = "Btn_nollställ"
        Me.HelpProvider1.SetShowHelp(Me.Btn_nollställ, True)
        Me.Btn_nollställ.Size = New System.Drawing.Size(80, 35)
        Me.Btn_nollställ.TabIndex = 76
        Me.Btn_nollställ.Text = "Nollställ avi"
        Me.ToolTip1.SetToolTip(Me.Btn_nollställ, "Registrera inbetalning")
        Me.Btn_nollställ.Visible = False
        '
        'Button43
        '
        Me.Button43.Enabled = False
        Me.Button43.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Button43, "html\hs48.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button43, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button43.ImageIndex = 9
        Me.Button43.ImageList = Me.ImageList4
        Me.Button43.Location = New System.Drawing.Point(968, 72)
        Me.Button43.Name = "Button43"
        Me.HelpProvider1.SetShowHelp(Me.Button43, True)
        Me.Button43.Size = New System.Drawing.Size(40, 40)
        Me.Button43.TabIndex = 38
        Me.Button43.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button43, "Skicka dokument")
        '
        'Button44
        '
        Me.Button44.Enabled = False
        Me.Button44.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Button44, "html\hs48.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button44, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button44.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button44.ImageIndex = 11
        Me.Button44.ImageList = Me.ImageList4
        Me.Button44.Location = New System.Drawing.Point(628, 26)
        Me.Button44.Name = "Button44"
        Me.HelpProvider1.SetShowHelp(Me.Button44, True)
        Me.Button44.Size = New System.Drawing.Size(40, 40)
        Me.Button44.TabIndex = 47
        Me.ToolTip1.SetToolTip(Me.Button44, "Visa rondering")
        '
        'Button21
        '
        Me.Button21.Enabled = False
        Me.Button21.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Button21, "html\hs48.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button21, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button21.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button21.ImageIndex = 2
        Me.Button21.ImageList = Me.ImageList4
        Me.Button21.Location = New System.Drawing.Point(373, 72)
        Me.Button21.Name = "Button21"
        Me.HelpProvider1.SetShowHelp(Me.Button21, True)
        Me.Button21.Size = New System.Drawing.Size(40, 40)
        Me.Button21.TabIndex = 45
        Me.ToolTip1.SetToolTip(Me.Button21, "Rum & utrustning")
        '
        'Button28
        '
        Me.Button28.Enabled = False
        Me.Button28.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Button28, "html\hs48.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button28, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button28.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button28.ImageIndex = 4
        Me.Button28.ImageList = Me.ImageList4
        Me.Button28.Location = New System.Drawing.Point(714, 197)
        Me.Button28.Name = "Button28"
        Me.HelpProvider1.SetShowHelp(Me.Button28, True)
        Me.Button28.Size = New System.Drawing.Size(40, 40)
        Me.Button28.TabIndex = 42
        Me.ToolTip1.SetToolTip(Me.Button28, "Skriv ut")
        '
        'Button22
        '
        Me.Button22.Enabled = False
        Me.Button22.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Button22, "")
        Me.HelpProvider1.SetHelpNavigator(Me.Button22, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button22.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button22.ImageIndex = 9
        Me.Button22.ImageList = Me.ImageList4
        Me.Button22.Location = New System.Drawing.Point(714, 26)
        Me.Button22.Name = "Button22"
        Me.HelpProvider1.SetShowHelp(Me.Button22, True)
        Me.Button22.Size = New System.Drawing.Size(40, 40)
        Me.Button22.TabIndex = 48
        Me.ToolTip1.SetToolTip(Me.Button22, "Skicka med epost")
        '
        'UnlockHGInfo
        '
        Me.UnlockHGInfo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.UnlockHGInfo, "html\hs43.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.UnlockHGInfo, System.Windows.Forms.HelpNavigator.Topic)
        Me.UnlockHGInfo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.UnlockHGInfo.ImageIndex = 0
        Me.UnlockHGInfo.ImageList = Me.ImageList2
        Me.UnlockHGInfo.Location = New System.Drawing.Point(966, 24)
        Me.UnlockHGInfo.Name = "UnlockHGInfo"
        Me.HelpProvider1.SetShowHelp(Me.UnlockHGInfo, True)
        Me.UnlockHGInfo.Size = New System.Drawing.Size(48, 42)
        Me.UnlockHGInfo.TabIndex = 12
        Me.UnlockHGInfo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.UnlockHGInfo, "Ändra anteckningar om markerad hyresgäst")
        '
        'UnlockHOInfo
        '
        Me.UnlockHOInfo.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.UnlockHOInfo, "html\hs43.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.UnlockHOInfo, System.Windows.Forms.HelpNavigator.Topic)
        Me.UnlockHOInfo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.UnlockHOInfo.ImageIndex = 0
        Me.UnlockHOInfo.ImageList = Me.ImageList2
        Me.UnlockHOInfo.Location = New System.Drawing.Point(966, 24)
        Me.UnlockHOInfo.Name = "UnlockHOInfo"
        Me.HelpProvider1.SetShowHelp(Me.UnlockHOInfo, True)
        Me.UnlockHOInfo.Size = New System.Drawing.Size(48, 42)
        Me.UnlockHOInfo.TabIndex = 18
        Me.UnlockHOInfo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.UnlockHOInfo, "Ändra anteckningar om markerad hyresobjekt")
        '
        'Button27
        '
        Me.Button27.Enabled = False
        Me.Button27.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Button27, "html\hs43.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button27, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button27.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button27.ImageIndex = 16
        Me.Button27.ImageList = Me.ImageList2
        Me.Button27.Location = New System.Drawing.Point(624, 182)
        Me.Button27.Name = "Button27"
        Me.HelpProvider1.SetShowHelp(Me.Button27, True)
        Me.Button27.Size = New System.Drawing.Size(48, 42)
        Me.Button27.TabIndex = 19
        Me.Button27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button27, "Vind-/förrådsutrymmen")
        '
        'Button5
        '
        Me.Button5.Enabled = False
        Me.Button5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button5.ImageIndex = 8
        Me.Button5.ImageList = Me.ImageList2
        Me.Button5.Location = New System.Drawing.Point(6, 125)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(48, 42)
        Me.Button5.TabIndex = 56
        Me.Button5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button5, "Ta bort")
        '
        'Button6
        '
        Me.Button6.Enabled = False
        Me.Button6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Button6, "html\hs11.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button6, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button6.ImageIndex = 3
        Me.Button6.ImageList = Me.ImageList2
        Me.Button6.Location = New System.Drawing.Point(6, 29)
        Me.Button6.Name = "Button6"
        Me.HelpProvider1.SetShowHelp(Me.Button6, True)
        Me.Button6.Size = New System.Drawing.Size(48, 42)
        Me.Button6.TabIndex = 55
        Me.Button6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button6, "Lägg till")
        '
        'Button7
        '
        Me.Button7.Enabled = False
        Me.Button7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Button7, "html\hs13.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button7, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button7.ImageIndex = 0
        Me.Button7.ImageList = Me.ImageList2
        Me.Button7.Location = New System.Drawing.Point(6, 77)
        Me.Button7.Name = "Button7"
        Me.HelpProvider1.SetShowHelp(Me.Button7, True)
        Me.Button7.Size = New System.Drawing.Size(48, 42)
        Me.Button7.TabIndex = 54
        Me.Button7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button7, "Ändra")
        '
        'Button23
        '
        Me.Button23.Enabled = False
        Me.Button23.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button23.Image = CType(resources.GetObject("Button23.Image"), System.Drawing.Image)
        Me.Button23.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button23.Location = New System.Drawing.Point(6, 173)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(48, 42)
        Me.Button23.TabIndex = 57
        Me.Button23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button23, "Skriv ut")
        '
        'Button45
        '
        Me.Button45.Enabled = False
        Me.Button45.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button45.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button45.ImageIndex = 12
        Me.Button45.ImageList = Me.ImageList4
        Me.Button45.Location = New System.Drawing.Point(195, 125)
        Me.Button45.Name = "Button45"
        Me.Button45.Size = New System.Drawing.Size(160, 34)
        Me.Button45.TabIndex = 20
        Me.Button45.Text = "Serviceavtal"
        Me.Button45.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button45, "Visar serviceavtal för markerad fastighet")
        Me.Button45.Visible = False
        '
        'Button46
        '
        Me.Button46.Enabled = False
        Me.Button46.ImageIndex = 13
        Me.Button46.ImageList = Me.ImageList4
        Me.Button46.Location = New System.Drawing.Point(320, 88)
        Me.Button46.Name = "Button46"
        Me.Button46.Size = New System.Drawing.Size(40, 40)
        Me.Button46.TabIndex = 81
        Me.ToolTip1.SetToolTip(Me.Button46, "Gör markerad ägare till 'huvudägare'")
        '
        'Button29
        '
        Me.Button29.Enabled = False
        Me.Button29.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.Button29, "html\hs48.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.Button29, System.Windows.Forms.HelpNavigator.Topic)
        Me.Button29.ImageIndex = 14
        Me.Button29.ImageList = Me.ImageList4
        Me.Button29.Location = New System.Drawing.Point(969, 120)
        Me.Button29.Name = "Button29"
        Me.HelpProvider1.SetShowHelp(Me.Button29, True)
        Me.Button29.Size = New System.Drawing.Size(40, 40)
        Me.Button29.TabIndex = 39
        Me.Button29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button29, "Skicka dokument för e-underskrift")
        Me.Button29.Visible = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.Avtal)
        Me.TabControl1.Controls.Add(Me.Brf)
        Me.TabControl1.Controls.Add(Me.HOInfo)
        Me.TabControl1.Controls.Add(Me.HGInfo)
        Me.TabControl1.Controls.Add(Me.Avier)
        Me.TabControl1.Controls.Add(Me.Åtg)
        Me.TabControl1.Controls.Add(Me.TF)
        Me.TabControl1.Controls.Add(Me.Dok)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TabControl1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider1.SetHelpKeyword(Me.TabControl1, "html\hs43.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.TabControl1, System.Windows.Forms.HelpNavigator.Topic)
        Me.TabControl1.ImageList = Me.ImageList3
        Me.TabControl1.ItemSize = New System.Drawing.Size(74, 21)
        Me.TabControl1.Location = New System.Drawing.Point(0, 441)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.HelpProvider1.SetShowHelp(Me.TabControl1, True)
        Me.TabControl1.Size = New System.Drawing.Size(1184, 264)
        Me.TabControl1.TabIndex = 3
        '
        'Avtal
        '
        Me.Avtal.Controls.Add(Me.ButtonX7)
        Me.Avtal.Controls.Add(Me.Btn_forskott)
        Me.Avtal.Controls.Add(Me.TillAvisering1)
        Me.Avtal.Controls.Add(Me.Skriv_Kontrakt)
        Me.Avtal.Controls.Add(Me.Butt_2hand)
        Me.Avtal.Controls.Add(Me.Butt_Borgen)
        Me.Avtal.Controls.Add(Me.Button20)
        Me.Avtal.Controls.Add(Me.Butt_Uppsägning)
        Me.Avtal.Controls.Add(Me.Button19)
        Me.Avtal.Controls.Add(Me.Button16)
        Me.Avtal.Controls.Add(Me.Button13)
        Me.Avtal.Controls.Add(Me.Button8)
        Me.Avtal.Controls.Add(Me.ComboBox3)
        Me.Avtal.Controls.Add(Me.Label19)
        Me.Avtal.Controls.Add(Me.Tabort_Rad)
        Me.Avtal.Controls.Add(Me.Ny_Rad)
        Me.Avtal.Controls.Add(Me.Ändra_Rad)
        Me.Avtal.Controls.Add(Me.ListView2)
        Me.Avtal.Controls.Add(Me.Label2)
        Me.Avtal.Controls.Add(Me.Button9)
        Me.Avtal.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Avtal.Location = New System.Drawing.Point(4, 25)
        Me.Avtal.Name = "Avtal"
        Me.Avtal.Size = New System.Drawing.Size(1176, 235)
        Me.Avtal.TabIndex = 1
        Me.Avtal.Text = "Avtal"
        Me.Avtal.UseVisualStyleBackColor = True
        '
        'ButtonX7
        '
        Me.ButtonX7.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX7.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.ButtonX7.Image = CType(resources.GetObject("ButtonX7.Image"), System.Drawing.Image)
        Me.ButtonX7.Location = New System.Drawing.Point(1015, 24)
        Me.ButtonX7.Name = "ButtonX7"
        Me.ButtonX7.Shape = New DevComponents.DotNetBar.EllipticalShapeDescriptor()
        Me.ButtonX7.Size = New System.Drawing.Size(36, 38)
        Me.ButtonX7.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.ButtonX7.TabIndex = 83
        Me.ButtonX7.Visible = False
        '
        'ListView2
        '
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.HO, Me.AvtText, Me.AvtFrom, Me.AvtTom, Me.AvtBelopp, Me.AvtMoms, Me.ColumnHeader26})
        Me.ListView2.FullRowSelect = True
        Me.ListView2.GridLines = True
        Me.HelpProvider1.SetHelpKeyword(Me.ListView2, "html\hs43.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.ListView2, System.Windows.Forms.HelpNavigator.Topic)
        Me.ListView2.HideSelection = False
        Me.ListView2.Location = New System.Drawing.Point(8, 24)
        Me.ListView2.MultiSelect = False
        Me.ListView2.Name = "ListView2"
        Me.HelpProvider1.SetShowHelp(Me.ListView2, True)
        Me.ListView2.Size = New System.Drawing.Size(632, 153)
        Me.ListView2.TabIndex = 2
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'HO
        '
        Me.HO.Text = "Hyresobjekt"
        Me.HO.Width = 90
        '
        'AvtText
        '
        Me.AvtText.Text = "Text"
        Me.AvtText.Width = 150
        '
        'AvtFrom
        '
        Me.AvtFrom.Text = "Fr.o.m"
        Me.AvtFrom.Width = 80
        '
        'AvtTom
        '
        Me.AvtTom.Text = "T.o.m"
        Me.AvtTom.Width = 90
        '
        'AvtBelopp
        '
        Me.AvtBelopp.Text = "Belopp"
        Me.AvtBelopp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.AvtBelopp.Width = 90
        '
        'AvtMoms
        '
        Me.AvtMoms.Text = "Moms"
        '
        'ColumnHeader26
        '
        Me.ColumnHeader26.Text = ""
        Me.ColumnHeader26.Width = 100
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(127, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Kontraktbeskrivning:"
        '
        'Brf
        '
        Me.Brf.Controls.Add(Me.GroupBox3)
        Me.Brf.Controls.Add(Me.Button40)
        Me.Brf.Controls.Add(Me.GroupBox2)
        Me.Brf.Controls.Add(Me.GroupBox1)
        Me.Brf.Location = New System.Drawing.Point(4, 25)
        Me.Brf.Name = "Brf"
        Me.Brf.Size = New System.Drawing.Size(1176, 235)
        Me.Brf.TabIndex = 9
        Me.Brf.Text = "BRF"
        Me.Brf.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label28)
        Me.GroupBox3.Controls.Add(Me.Button35)
        Me.GroupBox3.Controls.Add(Me.ComboBox6)
        Me.GroupBox3.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(724, 8)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(249, 96)
        Me.GroupBox3.TabIndex = 18
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Rapporter - snabbval"
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(6, 57)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(237, 29)
        Me.Label28.TabIndex = 17
        Me.Label28.Text = "Rapporterna tas ut för markerat objekt och för innevarande år."
        '
        'ComboBox6
        '
        Me.ComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox6.FormattingEnabled = True
        Me.ComboBox6.Items.AddRange(New Object() {"Mäklarbild", "Kontrolluppgift - KU55"})
        Me.ComboBox6.Location = New System.Drawing.Point(6, 27)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(187, 21)
        Me.ComboBox6.TabIndex = 0
        '
        'Button40
        '
        Me.Button40.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button40.Location = New System.Drawing.Point(724, 112)
        Me.Button40.Name = "Button40"
        Me.Button40.Size = New System.Drawing.Size(160, 32)
        Me.Button40.TabIndex = 17
        Me.Button40.Text = "Generella inställningar ..."
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Button46)
        Me.GroupBox2.Controls.Add(Me.Button36)
        Me.GroupBox2.Controls.Add(Me.Btn_Ägarfördelning)
        Me.GroupBox2.Controls.Add(Me.Butt_Överlåtelse)
        Me.GroupBox2.Controls.Add(Me.ListView11)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Btn_Andelstal)
        Me.GroupBox2.Controls.Add(Me.Btn_Inrefond)
        Me.GroupBox2.Controls.Add(Me.Btn_Pantbrev)
        Me.GroupBox2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(368, 224)
        Me.GroupBox2.TabIndex = 16
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Objektinformation"
        '
        'ListView11
        '
        Me.ListView11.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader20, Me.ColumnHeader25})
        Me.ListView11.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView11.FullRowSelect = True
        Me.ListView11.GridLines = True
        Me.HelpProvider1.SetHelpKeyword(Me.ListView11, "html\hs43.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.ListView11, System.Windows.Forms.HelpNavigator.Topic)
        Me.ListView11.HideSelection = False
        Me.ListView11.Location = New System.Drawing.Point(8, 40)
        Me.ListView11.Name = "ListView11"
        Me.HelpProvider1.SetShowHelp(Me.ListView11, True)
        Me.ListView11.Size = New System.Drawing.Size(304, 88)
        Me.ListView11.TabIndex = 23
        Me.ListView11.UseCompatibleStateImageBehavior = False
        Me.ListView11.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader20
        '
        Me.ColumnHeader20.Text = "Namn"
        Me.ColumnHeader20.Width = 199
        '
        'ColumnHeader25
        '
        Me.ColumnHeader25.Text = "Ägarandel"
        Me.ColumnHeader25.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeader25.Width = 94
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(8, 24)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(161, 13)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "Nuvarande ägarfördelning:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextBoxX2)
        Me.GroupBox1.Controls.Add(Me.TextBoxX1)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label27)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Button37)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(384, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(320, 224)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Förvaltning"
        '
        'TextBoxX2
        '
        Me.TextBoxX2.Border.Class = "TextBoxBorder"
        Me.TextBoxX2.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX2.ButtonCustom.Visible = True
        Me.TextBoxX2.ButtonCustom2.Image = CType(resources.GetObject("TextBoxX2.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBoxX2.ButtonCustom2.Visible = True
        Me.TextBoxX2.Location = New System.Drawing.Point(8, 169)
        Me.TextBoxX2.Name = "TextBoxX2"
        Me.TextBoxX2.Size = New System.Drawing.Size(289, 22)
        Me.TextBoxX2.TabIndex = 21
        '
        'TextBoxX1
        '
        Me.TextBoxX1.Border.Class = "TextBoxBorder"
        Me.TextBoxX1.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX1.ButtonCustom.Visible = True
        Me.TextBoxX1.ButtonCustom2.Image = CType(resources.GetObject("TextBoxX1.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBoxX1.ButtonCustom2.Visible = True
        Me.TextBoxX1.Location = New System.Drawing.Point(8, 127)
        Me.TextBoxX1.Name = "TextBoxX1"
        Me.TextBoxX1.Size = New System.Drawing.Size(289, 22)
        Me.TextBoxX1.TabIndex = 20
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(128, 80)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(0, 13)
        Me.Label13.TabIndex = 19
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(128, 64)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(169, 13)
        Me.Label27.TabIndex = 18
        Me.Label27.Text = "Ekonomisk plan registrerad:"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(8, 80)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(0, 13)
        Me.Label21.TabIndex = 17
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(8, 64)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(112, 13)
        Me.Label14.TabIndex = 16
        Me.Label14.Text = "Förening bildades:"
        '
        'Button37
        '
        Me.Button37.Location = New System.Drawing.Point(8, 24)
        Me.Button37.Name = "Button37"
        Me.Button37.Size = New System.Drawing.Size(160, 32)
        Me.Button37.TabIndex = 15
        Me.Button37.Text = "Föreningsuppgifter ..."
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(8, 152)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(56, 13)
        Me.Label20.TabIndex = 10
        Me.Label20.Text = "Teknisk:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(8, 112)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(74, 13)
        Me.Label15.TabIndex = 9
        Me.Label15.Text = "Ekonomisk:"
        '
        'HOInfo
        '
        Me.HOInfo.Controls.Add(Me.Button45)
        Me.HOInfo.Controls.Add(Me.Button27)
        Me.HOInfo.Controls.Add(Me.UnlockHOInfo)
        Me.HOInfo.Controls.Add(Me.Butt_Förbrukning)
        Me.HOInfo.Controls.Add(Me.Nyckelhantering)
        Me.HOInfo.Controls.Add(Me.Button31)
        Me.HOInfo.Controls.Add(Me.Button12)
        Me.HOInfo.Controls.Add(Me.Label26)
        Me.HOInfo.Controls.Add(Me.Button10)
        Me.HOInfo.Controls.Add(Me.Label22)
        Me.HOInfo.Controls.Add(Me.ListView1)
        Me.HOInfo.Controls.Add(Me.ListView7)
        Me.HOInfo.Controls.Add(Me.Label23)
        Me.HOInfo.Controls.Add(Me.RichTextBox1)
        Me.HOInfo.Location = New System.Drawing.Point(4, 25)
        Me.HOInfo.Name = "HOInfo"
        Me.HOInfo.Size = New System.Drawing.Size(1176, 235)
        Me.HOInfo.TabIndex = 4
        Me.HOInfo.Text = "Hyresobjekt-/Fastighetsinformation"
        Me.HOInfo.UseVisualStyleBackColor = True
        Me.HOInfo.Visible = False
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(688, 8)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(116, 16)
        Me.Label26.TabIndex = 11
        Me.Label26.Text = "Anteckningar:"
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(368, 8)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(116, 16)
        Me.Label22.TabIndex = 9
        Me.Label22.Text = "Information:"
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5})
        Me.ListView1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView1.GridLines = True
        Me.HelpProvider1.SetHelpKeyword(Me.ListView1, "html\hs43.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.ListView1, System.Windows.Forms.HelpNavigator.Topic)
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(368, 24)
        Me.ListView1.Name = "ListView1"
        Me.HelpProvider1.SetShowHelp(Me.ListView1, True)
        Me.ListView1.Size = New System.Drawing.Size(248, 201)
        Me.ListView1.TabIndex = 8
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = ""
        Me.ColumnHeader5.Width = 243
        '
        'ListView7
        '
        Me.ListView7.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader6, Me.ColumnHeader7})
        Me.ListView7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView7.FullRowSelect = True
        Me.ListView7.GridLines = True
        Me.HelpProvider1.SetHelpKeyword(Me.ListView7, "html\hs43.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.ListView7, System.Windows.Forms.HelpNavigator.Topic)
        Me.ListView7.HideSelection = False
        ListViewItem1.UseItemStyleForSubItems = False
        ListViewItem2.UseItemStyleForSubItems = False
        ListViewItem3.UseItemStyleForSubItems = False
        Me.ListView7.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2, ListViewItem3})
        Me.ListView7.Location = New System.Drawing.Point(8, 24)
        Me.ListView7.Name = "ListView7"
        Me.HelpProvider1.SetShowHelp(Me.ListView7, True)
        Me.ListView7.Size = New System.Drawing.Size(347, 88)
        Me.ListView7.TabIndex = 7
        Me.ListView7.UseCompatibleStateImageBehavior = False
        Me.ListView7.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = ""
        Me.ColumnHeader6.Width = 120
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = ""
        Me.ColumnHeader7.Width = 210
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(8, 8)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(184, 16)
        Me.Label23.TabIndex = 6
        Me.Label23.Text = "Hyresobjekt/Fastighet/Ägare:"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Location = New System.Drawing.Point(688, 24)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.Size = New System.Drawing.Size(272, 200)
        Me.RichTextBox1.TabIndex = 21
        Me.RichTextBox1.Text = ""
        '
        'HGInfo
        '
        Me.HGInfo.Controls.Add(Me.UnlockHGInfo)
        Me.HGInfo.Controls.Add(Me.Button41)
        Me.HGInfo.Controls.Add(Me.Button15)
        Me.HGInfo.Controls.Add(Me.Button14)
        Me.HGInfo.Controls.Add(Me.Label25)
        Me.HGInfo.Controls.Add(Me.Button1)
        Me.HGInfo.Controls.Add(Me.Label17)
        Me.HGInfo.Controls.Add(Me.ListView5)
        Me.HGInfo.Controls.Add(Me.ListView4)
        Me.HGInfo.Controls.Add(Me.Label16)
        Me.HGInfo.Controls.Add(Me.RichTextBox2)
        Me.HGInfo.Location = New System.Drawing.Point(4, 25)
        Me.HGInfo.Name = "HGInfo"
        Me.HGInfo.Size = New System.Drawing.Size(1176, 235)
        Me.HGInfo.TabIndex = 3
        Me.HGInfo.Text = "Hyresgästinformation"
        Me.HGInfo.UseVisualStyleBackColor = True
        Me.HGInfo.Visible = False
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(616, 8)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(368, 16)
        Me.Label25.TabIndex = 6
        Me.Label25.Text = "Anteckningar:"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(360, 8)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(116, 16)
        Me.Label17.TabIndex = 3
        Me.Label17.Text = "Information:"
        '
        'ListView5
        '
        Me.ListView5.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.ListView5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView5.GridLines = True
        Me.HelpProvider1.SetHelpKeyword(Me.ListView5, "html\hs43.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.ListView5, System.Windows.Forms.HelpNavigator.Topic)
        Me.ListView5.HideSelection = False
        Me.ListView5.Location = New System.Drawing.Point(360, 24)
        Me.ListView5.Name = "ListView5"
        Me.HelpProvider1.SetShowHelp(Me.ListView5, True)
        Me.ListView5.Size = New System.Drawing.Size(184, 200)
        Me.ListView5.TabIndex = 2
        Me.ListView5.UseCompatibleStateImageBehavior = False
        Me.ListView5.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = ""
        Me.ColumnHeader2.Width = 175
        '
        'ListView4
        '
        Me.ListView4.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.namn, Me.ColumnHeader1, Me.ColumnHeader24})
        Me.ListView4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView4.FullRowSelect = True
        Me.ListView4.GridLines = True
        Me.HelpProvider1.SetHelpKeyword(Me.ListView4, "html\hs43.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.ListView4, System.Windows.Forms.HelpNavigator.Topic)
        Me.ListView4.HideSelection = False
        Me.ListView4.Location = New System.Drawing.Point(8, 24)
        Me.ListView4.Name = "ListView4"
        Me.HelpProvider1.SetShowHelp(Me.ListView4, True)
        Me.ListView4.Size = New System.Drawing.Size(347, 200)
        Me.ListView4.TabIndex = 1
        Me.ListView4.UseCompatibleStateImageBehavior = False
        Me.ListView4.View = System.Windows.Forms.View.Details
        '
        'namn
        '
        Me.namn.Text = "Namn"
        Me.namn.Width = 187
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Fr.o.m"
        Me.ColumnHeader1.Width = 94
        '
        'ColumnHeader24
        '
        Me.ColumnHeader24.Text = "På avin"
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(8, 8)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(328, 16)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Hyresgäster för objekt"
        '
        'RichTextBox2
        '
        Me.RichTextBox2.Location = New System.Drawing.Point(616, 24)
        Me.RichTextBox2.Name = "RichTextBox2"
        Me.RichTextBox2.ReadOnly = True
        Me.RichTextBox2.Size = New System.Drawing.Size(344, 200)
        Me.RichTextBox2.TabIndex = 25
        Me.RichTextBox2.Text = ""
        '
        'Avier
        '
        Me.Avier.Controls.Add(Me.ButtonX5)
        Me.Avier.Controls.Add(Me.Btn_nollställ)
        Me.Avier.Controls.Add(Me.Button42)
        Me.Avier.Controls.Add(Me.Button34)
        Me.Avier.Controls.Add(Me.Label5)
        Me.Avier.Controls.Add(Me.ComboBox1)
        Me.Avier.Controls.Add(Me.ListView3)
        Me.Avier.Controls.Add(Me.Label24)
        Me.Avier.Controls.Add(Me.Button17)
        Me.Avier.Controls.Add(Me.Button11)
        Me.Avier.Controls.Add(Me.Button4)
        Me.Avier.Controls.Add(Me.Button2)
        Me.Avier.Controls.Add(Me.Button3)
        Me.Avier.Controls.Add(Me.BetalaAvi)
        Me.Avier.Controls.Add(Me.Kvittavi)
        Me.Avier.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Avier.Location = New System.Drawing.Point(4, 25)
        Me.Avier.Name = "Avier"
        Me.Avier.Size = New System.Drawing.Size(1176, 235)
        Me.Avier.TabIndex = 2
        Me.Avier.Text = "Avier/Reskontra"
        Me.Avier.UseVisualStyleBackColor = True
        Me.Avier.Visible = False
        '
        'ButtonX5
        '
        Me.ButtonX5.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX5.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.ButtonX5.Image = CType(resources.GetObject("ButtonX5.Image"), System.Drawing.Image)
        Me.ButtonX5.Location = New System.Drawing.Point(998, 27)
        Me.ButtonX5.Name = "ButtonX5"
        Me.ButtonX5.Shape = New DevComponents.DotNetBar.EllipticalShapeDescriptor()
        Me.ButtonX5.Size = New System.Drawing.Size(36, 38)
        Me.ButtonX5.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2007
        Me.ButtonX5.TabIndex = 84
        Me.ButtonX5.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(816, 8)
        Me.Label5.Name = "Label5"
        Me.HelpProvider1.SetShowHelp(Me.Label5, False)
        Me.Label5.Size = New System.Drawing.Size(62, 13)
        Me.Label5.TabIndex = 73
        Me.Label5.Text = "Jag vill ..."
        '
        'ListView3
        '
        Me.ListView3.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.avino, Me.hyresgäst, Me.betdat, Me.period, Me.belopp, Me.betalt, Me.rest, Me.ffdatum, Me.ColumnHeader8})
        Me.ListView3.FullRowSelect = True
        Me.ListView3.GridLines = True
        Me.HelpProvider1.SetHelpKeyword(Me.ListView3, "html\hs43.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.ListView3, System.Windows.Forms.HelpNavigator.Topic)
        Me.ListView3.HideSelection = False
        Me.ListView3.Location = New System.Drawing.Point(8, 27)
        Me.ListView3.MultiSelect = False
        Me.ListView3.Name = "ListView3"
        Me.HelpProvider1.SetShowHelp(Me.ListView3, True)
        Me.ListView3.Size = New System.Drawing.Size(792, 256)
        Me.ListView3.SmallImageList = Me.ImageList3
        Me.ListView3.TabIndex = 0
        Me.ListView3.UseCompatibleStateImageBehavior = False
        Me.ListView3.View = System.Windows.Forms.View.Details
        '
        'avino
        '
        Me.avino.Text = "Avinummer"
        Me.avino.Width = 85
        '
        'hyresgäst
        '
        Me.hyresgäst.Text = "Hyresgäst"
        Me.hyresgäst.Width = 129
        '
        'betdat
        '
        Me.betdat.Text = "Betaldatum"
        Me.betdat.Width = 90
        '
        'period
        '
        Me.period.Text = "Avser period"
        Me.period.Width = 89
        '
        'belopp
        '
        Me.belopp.Text = "Belopp"
        Me.belopp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.belopp.Width = 89
        '
        'betalt
        '
        Me.betalt.Text = "Betalt"
        Me.betalt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.betalt.Width = 78
        '
        'rest
        '
        Me.rest.Text = "Restbelopp"
        Me.rest.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.rest.Width = 97
        '
        'ffdatum
        '
        Me.ffdatum.Text = "FF.datum"
        Me.ffdatum.Width = 90
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Notering"
        Me.ColumnHeader8.Width = 120
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(8, 8)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(72, 13)
        Me.Label24.TabIndex = 66
        Me.Label24.Text = "Visa för år:"
        '
        'Åtg
        '
        Me.Åtg.Controls.Add(Me.Panel5)
        Me.Åtg.Controls.Add(Me.Splitter3)
        Me.Åtg.Controls.Add(Me.Panel4)
        Me.Åtg.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Åtg.Location = New System.Drawing.Point(4, 25)
        Me.Åtg.Name = "Åtg"
        Me.Åtg.Size = New System.Drawing.Size(1176, 235)
        Me.Åtg.TabIndex = 5
        Me.Åtg.Text = "Åtgärder"
        Me.Åtg.UseVisualStyleBackColor = True
        Me.Åtg.Visible = False
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.AdvTree1)
        Me.Panel5.Controls.Add(Me.CheckBox4)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(815, 235)
        Me.Panel5.TabIndex = 44
        '
        'AdvTree1
        '
        Me.AdvTree1.AccessibleRole = System.Windows.Forms.AccessibleRole.Outline
        Me.AdvTree1.AllowDrop = True
        Me.AdvTree1.BackColor = System.Drawing.SystemColors.Window
        Me.AdvTree1.BackgroundStyle.Class = "TreeBorderKey"
        Me.AdvTree1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.AdvTree1.Columns.Add(Me.ColumnHeader29)
        Me.AdvTree1.Columns.Add(Me.ColumnHeader30)
        Me.AdvTree1.Columns.Add(Me.ColumnHeader31)
        Me.AdvTree1.Columns.Add(Me.ColumnHeader32)
        Me.AdvTree1.Columns.Add(Me.ColumnHeader33)
        Me.AdvTree1.Columns.Add(Me.ColumnHeader34)
        Me.AdvTree1.GridRowLines = True
        Me.AdvTree1.ImageList = Me.ImageList3
        Me.AdvTree1.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.AdvTree1.Location = New System.Drawing.Point(8, 29)
        Me.AdvTree1.Name = "AdvTree1"
        Me.AdvTree1.NodesConnector = Me.NodeConnector1
        Me.AdvTree1.NodeStyle = Me.ElementStyle1
        Me.AdvTree1.PathSeparator = ";"
        Me.AdvTree1.Size = New System.Drawing.Size(678, 246)
        Me.AdvTree1.Styles.Add(Me.ElementStyle1)
        Me.AdvTree1.TabIndex = 52
        Me.AdvTree1.Text = "AdvTree1"
        Me.AdvTree1.Visible = False
        '
        'ColumnHeader29
        '
        Me.ColumnHeader29.Name = "ColumnHeader29"
        Me.ColumnHeader29.Width.Absolute = 150
        '
        'ColumnHeader30
        '
        Me.ColumnHeader30.Name = "ColumnHeader30"
        Me.ColumnHeader30.Text = "Datum"
        Me.ColumnHeader30.Width.Absolute = 75
        '
        'ColumnHeader31
        '
        Me.ColumnHeader31.Name = "ColumnHeader31"
        Me.ColumnHeader31.Text = "Beskrivning"
        Me.ColumnHeader31.Width.Absolute = 150
        '
        'ColumnHeader32
        '
        Me.ColumnHeader32.Name = "ColumnHeader32"
        Me.ColumnHeader32.Text = "Ansvarig"
        Me.ColumnHeader32.Width.Absolute = 80
        '
        'ColumnHeader33
        '
        Me.ColumnHeader33.Name = "ColumnHeader33"
        Me.ColumnHeader33.Text = "Åtgärdskod"
        Me.ColumnHeader33.Width.Absolute = 80
        '
        'ColumnHeader34
        '
        Me.ColumnHeader34.Name = "ColumnHeader34"
        Me.ColumnHeader34.Text = "Kostnader"
        Me.ColumnHeader34.Width.Absolute = 80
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
        'CheckBox4
        '
        Me.CheckBox4.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox4.Location = New System.Drawing.Point(8, 7)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(120, 16)
        Me.CheckBox4.TabIndex = 50
        Me.CheckBox4.Text = "Visa även utfört"
        '
        'Splitter3
        '
        Me.Splitter3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter3.Location = New System.Drawing.Point(815, 0)
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter3.Size = New System.Drawing.Size(10, 235)
        Me.Splitter3.TabIndex = 43
        Me.Splitter3.TabStop = False
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Button23)
        Me.Panel4.Controls.Add(Me.Button5)
        Me.Panel4.Controls.Add(Me.Button6)
        Me.Panel4.Controls.Add(Me.Button7)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel4.Location = New System.Drawing.Point(825, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(351, 235)
        Me.Panel4.TabIndex = 42
        '
        'TF
        '
        Me.TF.Controls.Add(Me.Panel3)
        Me.TF.Controls.Add(Me.Splitter2)
        Me.TF.Controls.Add(Me.Panel2)
        Me.TF.Location = New System.Drawing.Point(4, 25)
        Me.TF.Name = "TF"
        Me.TF.Size = New System.Drawing.Size(1176, 235)
        Me.TF.TabIndex = 7
        Me.TF.Text = "Teknisk förvaltning"
        Me.TF.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label30)
        Me.Panel3.Controls.Add(Me.Label29)
        Me.Panel3.Controls.Add(Me.ComboBox9)
        Me.Panel3.Controls.Add(Me.ComboBox8)
        Me.Panel3.Controls.Add(Me.Button21)
        Me.Panel3.Controls.Add(Me.ComboBox7)
        Me.Panel3.Controls.Add(Me.ListView8)
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(772, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(404, 235)
        Me.Panel3.TabIndex = 2
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(106, 37)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(135, 13)
        Me.Label30.TabIndex = 49
        Me.Label30.Text = "Rumsdel/delutrymme:"
        Me.Label30.Visible = False
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(171, 11)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(70, 13)
        Me.Label29.TabIndex = 48
        Me.Label29.Text = "Utrustning:"
        '
        'ComboBox9
        '
        Me.ComboBox9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox9.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox9.Items.AddRange(New Object() {"[Alla]", "Felanmälningar", "Besiktningar", "Åtgärder"})
        Me.ComboBox9.Location = New System.Drawing.Point(247, 33)
        Me.ComboBox9.Name = "ComboBox9"
        Me.ComboBox9.Size = New System.Drawing.Size(165, 21)
        Me.ComboBox9.TabIndex = 47
        Me.ComboBox9.Visible = False
        '
        'ComboBox8
        '
        Me.ComboBox8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox8.Location = New System.Drawing.Point(247, 6)
        Me.ComboBox8.Name = "ComboBox8"
        Me.ComboBox8.Size = New System.Drawing.Size(165, 21)
        Me.ComboBox8.TabIndex = 46
        '
        'ComboBox7
        '
        Me.ComboBox7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox7.Location = New System.Drawing.Point(6, 6)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.Size = New System.Drawing.Size(155, 21)
        Me.ComboBox7.TabIndex = 44
        '
        'ListView8
        '
        Me.ListView8.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader10, Me.ColumnHeader11, Me.ColumnHeader12, Me.ColumnHeader27, Me.ColumnHeader28})
        Me.ListView8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView8.FullRowSelect = True
        Me.ListView8.GridLines = True
        Me.HelpProvider1.SetHelpKeyword(Me.ListView8, "html\hs43.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.ListView8, System.Windows.Forms.HelpNavigator.Topic)
        Me.ListView8.HideSelection = False
        Me.ListView8.Location = New System.Drawing.Point(6, 72)
        Me.ListView8.MultiSelect = False
        Me.ListView8.Name = "ListView8"
        Me.HelpProvider1.SetShowHelp(Me.ListView8, True)
        Me.ListView8.Size = New System.Drawing.Size(361, 156)
        Me.ListView8.SmallImageList = Me.ImageList3
        Me.ListView8.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ListView8.TabIndex = 31
        Me.ListView8.UseCompatibleStateImageBehavior = False
        Me.ListView8.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Datum"
        Me.ColumnHeader10.Width = 92
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = ""
        Me.ColumnHeader11.Width = 90
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = "Beskrivning"
        Me.ColumnHeader12.Width = 124
        '
        'ColumnHeader27
        '
        Me.ColumnHeader27.Text = "Utförd"
        Me.ColumnHeader27.Width = 70
        '
        'ColumnHeader28
        '
        Me.ColumnHeader28.Text = ""
        Me.ColumnHeader28.Width = 200
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(6, 56)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(263, 16)
        Me.Label6.TabIndex = 32
        Me.Label6.Text = "Rum/Utrymmen/Rumsdelar och utrustning:"
        '
        'Splitter2
        '
        Me.Splitter2.Location = New System.Drawing.Point(764, 0)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(8, 235)
        Me.Splitter2.TabIndex = 1
        Me.Splitter2.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Button22)
        Me.Panel2.Controls.Add(Me.Button44)
        Me.Panel2.Controls.Add(Me.Button33)
        Me.Panel2.Controls.Add(Me.Button32)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.ComboBox5)
        Me.Panel2.Controls.Add(Me.Button28)
        Me.Panel2.Controls.Add(Me.MaxBox10)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.CheckBox6)
        Me.Panel2.Controls.Add(Me.ComboBox2)
        Me.Panel2.Controls.Add(Me.Button24)
        Me.Panel2.Controls.Add(Me.Button25)
        Me.Panel2.Controls.Add(Me.Button26)
        Me.Panel2.Controls.Add(Me.ListView9)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(764, 235)
        Me.Panel2.TabIndex = 0
        '
        'Button33
        '
        Me.Button33.Enabled = False
        Me.Button33.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button33.Location = New System.Drawing.Point(320, 32)
        Me.Button33.Name = "Button33"
        Me.Button33.Size = New System.Drawing.Size(48, 21)
        Me.Button33.TabIndex = 46
        Me.Button33.Text = "Sök"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(144, 9)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(94, 13)
        Me.Label11.TabIndex = 44
        Me.Label11.Text = "i rum/utrymme"
        '
        'ComboBox5
        '
        Me.ComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox5.Items.AddRange(New Object() {"[Alla]", "Felanmälningar", "Besiktningar", "Åtgärder"})
        Me.ComboBox5.Location = New System.Drawing.Point(240, 6)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(127, 21)
        Me.ComboBox5.TabIndex = 43
        '
        'MaxBox10
        '
        Me.MaxBox10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaxBox10.Location = New System.Drawing.Point(216, 32)
        Me.MaxBox10.Name = "MaxBox10"
        Me.MaxBox10.Size = New System.Drawing.Size(100, 21)
        Me.MaxBox10.TabIndex = 41
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(184, 35)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(34, 13)
        Me.Label8.TabIndex = 40
        Me.Label8.Text = "Sök:"
        '
        'CheckBox6
        '
        Me.CheckBox6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox6.Location = New System.Drawing.Point(16, 34)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(120, 16)
        Me.CheckBox6.TabIndex = 38
        Me.CheckBox6.Text = "Visa även utfört"
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox2.Items.AddRange(New Object() {"[Alla]", "Felanmälningar", "Besiktningar", "Åtgärder"})
        Me.ComboBox2.Location = New System.Drawing.Point(16, 6)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(126, 21)
        Me.ComboBox2.TabIndex = 37
        '
        'ListView9
        '
        Me.ListView9.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader14, Me.ColumnHeader13, Me.ColumnHeader15, Me.ColumnHeader16, Me.ColumnHeader17})
        Me.ListView9.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView9.FullRowSelect = True
        Me.ListView9.GridLines = True
        Me.HelpProvider1.SetHelpKeyword(Me.ListView9, "html\hs43.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.ListView9, System.Windows.Forms.HelpNavigator.Topic)
        Me.ListView9.HideSelection = False
        Me.ListView9.Location = New System.Drawing.Point(8, 72)
        Me.ListView9.MultiSelect = False
        Me.ListView9.Name = "ListView9"
        Me.HelpProvider1.SetShowHelp(Me.ListView9, True)
        Me.ListView9.Size = New System.Drawing.Size(699, 155)
        Me.ListView9.SmallImageList = Me.ImageList3
        Me.ListView9.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.ListView9.TabIndex = 29
        Me.ListView9.UseCompatibleStateImageBehavior = False
        Me.ListView9.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "Datum"
        Me.ColumnHeader14.Width = 92
        '
        'ColumnHeader13
        '
        Me.ColumnHeader13.Text = ""
        Me.ColumnHeader13.Width = 90
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Text = "Beskrivning"
        Me.ColumnHeader15.Width = 114
        '
        'ColumnHeader16
        '
        Me.ColumnHeader16.Text = "Utförd"
        Me.ColumnHeader16.Width = 70
        '
        'ColumnHeader17
        '
        Me.ColumnHeader17.Text = ""
        Me.ColumnHeader17.Width = 200
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(8, 56)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(232, 16)
        Me.Label7.TabIndex = 30
        Me.Label7.Text = "Besiktningar/Felanmälningar/Åtgärder:"
        '
        'Dok
        '
        Me.Dok.Controls.Add(Me.Button29)
        Me.Dok.Controls.Add(Me.Button43)
        Me.Dok.Controls.Add(Me.Öppna_Dokument)
        Me.Dok.Controls.Add(Me.Tabort_Dokument)
        Me.Dok.Controls.Add(Me.Add_Dokument)
        Me.Dok.Controls.Add(Me.Ändra_Dokument)
        Me.Dok.Controls.Add(Me.ListView10)
        Me.Dok.Controls.Add(Me.Label10)
        Me.Dok.Location = New System.Drawing.Point(4, 25)
        Me.Dok.Name = "Dok"
        Me.Dok.Size = New System.Drawing.Size(1176, 235)
        Me.Dok.TabIndex = 8
        Me.Dok.Text = "Dokument"
        Me.Dok.UseVisualStyleBackColor = True
        '
        'ListView10
        '
        Me.ListView10.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader19, Me.ColumnHeader21, Me.ColumnHeader22, Me.ColumnHeader23, Me.ColumnHeader3, Me.skallatt, Me.äratt})
        Me.ListView10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView10.FullRowSelect = True
        Me.ListView10.GridLines = True
        Me.HelpProvider1.SetHelpKeyword(Me.ListView10, "html\hs43.htm")
        Me.HelpProvider1.SetHelpNavigator(Me.ListView10, System.Windows.Forms.HelpNavigator.Topic)
        Me.ListView10.HideSelection = False
        Me.ListView10.Location = New System.Drawing.Point(8, 24)
        Me.ListView10.MultiSelect = False
        Me.ListView10.Name = "ListView10"
        Me.HelpProvider1.SetShowHelp(Me.ListView10, True)
        Me.ListView10.Size = New System.Drawing.Size(702, 153)
        Me.ListView10.TabIndex = 4
        Me.ListView10.UseCompatibleStateImageBehavior = False
        Me.ListView10.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader19
        '
        Me.ColumnHeader19.Text = "Typ"
        Me.ColumnHeader19.Width = 104
        '
        'ColumnHeader21
        '
        Me.ColumnHeader21.Text = "Kopplat till"
        Me.ColumnHeader21.Width = 150
        '
        'ColumnHeader22
        '
        Me.ColumnHeader22.Text = "Beskrivning"
        Me.ColumnHeader22.Width = 177
        '
        'ColumnHeader23
        '
        Me.ColumnHeader23.Text = "Fil"
        Me.ColumnHeader23.Width = 153
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "för export"
        Me.ColumnHeader3.Width = 82
        '
        'skallatt
        '
        Me.skallatt.Text = "Skall attesteras"
        Me.skallatt.Width = 70
        '
        'äratt
        '
        Me.äratt.Text = "Attesterad"
        Me.äratt.Width = 70
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(8, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(71, 13)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "Dokument:"
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "dinafastigheter.chm"
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Skapa_Felanmälan, Me.Skapa_Besiktning, Me.Skapa_Åtgärd})
        '
        'Skapa_Felanmälan
        '
        Me.Skapa_Felanmälan.Index = 0
        Me.Skapa_Felanmälan.Text = "Felanmälan"
        '
        'Skapa_Besiktning
        '
        Me.Skapa_Besiktning.Index = 1
        Me.Skapa_Besiktning.Text = "Besiktning"
        '
        'Skapa_Åtgärd
        '
        Me.Skapa_Åtgärd.Index = 2
        Me.Skapa_Åtgärd.Text = "Åtgärd"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VisaAviinformationToolStripMenuItem, Me.MarkeraAvinFörInkassoToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(217, 48)
        '
        'VisaAviinformationToolStripMenuItem
        '
        Me.VisaAviinformationToolStripMenuItem.Enabled = False
        Me.VisaAviinformationToolStripMenuItem.Name = "VisaAviinformationToolStripMenuItem"
        Me.VisaAviinformationToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.VisaAviinformationToolStripMenuItem.Text = "Visa aviinformation"
        '
        'MarkeraAvinFörInkassoToolStripMenuItem
        '
        Me.MarkeraAvinFörInkassoToolStripMenuItem.Enabled = False
        Me.MarkeraAvinFörInkassoToolStripMenuItem.Name = "MarkeraAvinFörInkassoToolStripMenuItem"
        Me.MarkeraAvinFörInkassoToolStripMenuItem.Size = New System.Drawing.Size(216, 22)
        Me.MarkeraAvinFörInkassoToolStripMenuItem.Text = "Markera avin för inkasso"
        '
        'Grid1
        '
        Me.Grid1.AllowUserReorderColumn = True
        Me.Grid1.AllowUserSort = True
        Me.Grid1.CheckedImage = CType(resources.GetObject("Grid1.CheckedImage"), System.Drawing.Bitmap)
        Me.Grid1.DefaultFont = New System.Drawing.Font("Verdana", 8.25!)
        Me.Grid1.DisplayFocusRect = False
        Me.Grid1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Grid1.GridColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Grid1.Location = New System.Drawing.Point(0, 72)
        Me.Grid1.Name = "Grid1"
        Me.Grid1.Size = New System.Drawing.Size(1355, 350)
        Me.Grid1.TabIndex = 8
        Me.Grid1.UncheckedImage = CType(resources.GetObject("Grid1.UncheckedImage"), System.Drawing.Bitmap)
        '
        'Node5
        '
        Me.Node5.Image = CType(resources.GetObject("Node5.Image"), System.Drawing.Image)
        Me.Node5.Name = "Node5"
        Me.Node5.Text = "qwdqwd"
        '
        'Node6
        '
        Me.Node6.Name = "Node6"
        Me.Node6.Text = "qwdqwd"
        '
        'Node7
        '
        Me.Node7.Name = "Node7"
        Me.Node7.Text = "wdqwdqwd"
        '
        'Node8
        '
        Me.Node8.Name = "Node8"
        Me.Node8.Text = "sdfsdf"
        '
        'SuperTooltip1
        '
        Me.SuperTooltip1.DefaultFont = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuperTooltip1.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        '
        'StyleManager1
        '
        Me.StyleManager1.ManagerStyle = DevComponents.DotNetBar.eStyle.Office2007Blue
        Me.StyleManager1.MetroColorParameters = New DevComponents.DotNetBar.Metro.ColorTables.MetroColorGeneratorParameters(System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(163, Byte), Integer), CType(CType(26, Byte), Integer)))
        '
        'ButtonItem3
        '
        Me.ButtonItem3.Name = "ButtonItem3"
        Me.ButtonItem3.Text = "New Item"
        '
        'ButtonItem4
        '
        Me.ButtonItem4.Name = "ButtonItem4"
        Me.ButtonItem4.Text = "New Item"
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Text = "NotifyIcon1"
        Me.NotifyIcon1.Visible = True
        '
        'frm_minaobjekt
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.ClientSize = New System.Drawing.Size(1184, 705)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.Grid1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frm_minaobjekt"
        Me.Text = "Mina Objekt"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.Avtal.ResumeLayout(False)
        Me.Avtal.PerformLayout()
        Me.Brf.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.HOInfo.ResumeLayout(False)
        Me.HGInfo.ResumeLayout(False)
        Me.Avier.ResumeLayout(False)
        Me.Avier.PerformLayout()
        Me.Åtg.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        CType(Me.AdvTree1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.TF.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Dok.ResumeLayout(False)
        Me.Dok.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
