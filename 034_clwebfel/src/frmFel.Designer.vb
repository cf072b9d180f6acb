Partial Class frmFel
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFel))
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX
        Me.PanelEx2 = New DevComponents.DotNetBar.PanelEx
        Me.Button_Tillbaka = New DevComponents.DotNetBar.ButtonX
        Me.Button_Nästa = New DevComponents.DotNetBar.ButtonX
        Me.ButtonX1 = New DevComponents.DotNetBar.ButtonX
        Me.PanelEx3 = New DevComponents.DotNetBar.PanelEx
        Me.LabelX15 = New DevComponents.DotNetBar.LabelX
        Me.TextBoxX6 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.CheckBoxX3 = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.ButtonX10 = New DevComponents.DotNetBar.ButtonX
        Me.LabelX13 = New DevComponents.DotNetBar.LabelX
        Me.ButtonX4 = New DevComponents.DotNetBar.ButtonX
        Me.ButtonX5 = New DevComponents.DotNetBar.ButtonX
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.ImageList3 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel_export1 = New DevComponents.DotNetBar.PanelEx
        Me.TabControl2 = New DevComponents.DotNetBar.TabControl
        Me.TabControlPanel1 = New DevComponents.DotNetBar.TabControlPanel
        Me.AdvTree1 = New DevComponents.AdvTree.AdvTree
        Me.NodeConnector1 = New DevComponents.AdvTree.NodeConnector
        Me.ElementStyle1 = New DevComponents.DotNetBar.ElementStyle
        Me.TabItem1 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel2 = New DevComponents.DotNetBar.TabControlPanel
        Me.ButtonX6 = New DevComponents.DotNetBar.ButtonX
        Me.ListViewEx3 = New DevComponents.DotNetBar.Controls.ListViewEx
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader11 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader13 = New System.Windows.Forms.ColumnHeader
        Me.TabItem2 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.LabelX11 = New DevComponents.DotNetBar.LabelX
        Me.Panel_Import = New DevComponents.DotNetBar.PanelEx
        Me.ListViewEx1 = New DevComponents.DotNetBar.Controls.ListViewEx
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX
        Me.ButtonX9 = New DevComponents.DotNetBar.ButtonX
        Me.CheckBoxX1 = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.ButtonX7 = New DevComponents.DotNetBar.ButtonX
        Me.Panel_Texter = New DevComponents.DotNetBar.PanelEx
        Me.TextBoxX4 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX12 = New DevComponents.DotNetBar.LabelX
        Me.TextBoxX5 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX
        Me.TextBoxX3 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX10 = New DevComponents.DotNetBar.LabelX
        Me.LabelX14 = New DevComponents.DotNetBar.LabelX
        Me.PanelEx4 = New DevComponents.DotNetBar.PanelEx
        Me.ButtonX8 = New DevComponents.DotNetBar.ButtonX
        Me.ButtonX3 = New DevComponents.DotNetBar.ButtonX
        Me.ButtonX2 = New DevComponents.DotNetBar.ButtonX
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX
        Me.CheckBoxX2 = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.ListViewEx2 = New DevComponents.DotNetBar.Controls.ListViewEx
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader9 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader10 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader12 = New System.Windows.Forms.ColumnHeader
        Me.Panel_User = New DevComponents.DotNetBar.PanelEx
        Me.TextBoxX7 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX16 = New DevComponents.DotNetBar.LabelX
        Me.CheckBoxX4 = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.TextBoxX2 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX
        Me.TextBoxX1 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX18 = New DevComponents.DotNetBar.LabelX
        Me.PanelEx1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelEx2.SuspendLayout()
        Me.PanelEx3.SuspendLayout()
        Me.Panel_export1.SuspendLayout()
        CType(Me.TabControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl2.SuspendLayout()
        Me.TabControlPanel1.SuspendLayout()
        CType(Me.AdvTree1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControlPanel2.SuspendLayout()
        Me.Panel_Import.SuspendLayout()
        Me.Panel_Texter.SuspendLayout()
        Me.PanelEx4.SuspendLayout()
        Me.Panel_User.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.PanelEx1.Controls.Add(Me.PictureBox1)
        Me.PanelEx1.Controls.Add(Me.LabelX1)
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelEx1.Location = New System.Drawing.Point(0, 0)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(608, 75)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BorderSide = DevComponents.DotNetBar.eBorderSide.None
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 0
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(15, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'LabelX1
        '
        '
        '
        '
        Me.LabelX1.BackgroundStyle.Class = ""
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.Font = New System.Drawing.Font("Verdana", 21.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX1.Location = New System.Drawing.Point(69, 19)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(355, 38)
        Me.LabelX1.TabIndex = 0
        Me.LabelX1.Text = "Felanmälan via Internet"
        '
        'PanelEx2
        '
        Me.PanelEx2.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx2.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.PanelEx2.Controls.Add(Me.Button_Tillbaka)
        Me.PanelEx2.Controls.Add(Me.Button_Nästa)
        Me.PanelEx2.Controls.Add(Me.ButtonX1)
        Me.PanelEx2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelEx2.Location = New System.Drawing.Point(0, 483)
        Me.PanelEx2.Name = "PanelEx2"
        Me.PanelEx2.Size = New System.Drawing.Size(608, 110)
        Me.PanelEx2.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx2.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelEx2.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelEx2.Style.BorderSide = DevComponents.DotNetBar.eBorderSide.None
        Me.PanelEx2.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx2.Style.GradientAngle = 90
        Me.PanelEx2.TabIndex = 1
        '
        'Button_Tillbaka
        '
        Me.Button_Tillbaka.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.Button_Tillbaka.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.Button_Tillbaka.Enabled = False
        Me.Button_Tillbaka.Image = CType(resources.GetObject("Button_Tillbaka.Image"), System.Drawing.Image)
        Me.Button_Tillbaka.Location = New System.Drawing.Point(474, 6)
        Me.Button_Tillbaka.Name = "Button_Tillbaka"
        Me.Button_Tillbaka.Size = New System.Drawing.Size(58, 62)
        Me.Button_Tillbaka.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.Button_Tillbaka.TabIndex = 2
        Me.Button_Tillbaka.Tooltip = "Tillbaka"
        '
        'Button_Nästa
        '
        Me.Button_Nästa.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.Button_Nästa.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.Button_Nästa.Enabled = False
        Me.Button_Nästa.Image = CType(resources.GetObject("Button_Nästa.Image"), System.Drawing.Image)
        Me.Button_Nästa.Location = New System.Drawing.Point(538, 6)
        Me.Button_Nästa.Name = "Button_Nästa"
        Me.Button_Nästa.Size = New System.Drawing.Size(58, 62)
        Me.Button_Nästa.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.Button_Nästa.TabIndex = 1
        Me.Button_Nästa.Tooltip = "Nästa"
        '
        'ButtonX1
        '
        Me.ButtonX1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX1.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX1.Location = New System.Drawing.Point(266, 47)
        Me.ButtonX1.Name = "ButtonX1"
        Me.ButtonX1.Size = New System.Drawing.Size(75, 40)
        Me.ButtonX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.ButtonX1.TabIndex = 0
        Me.ButtonX1.Text = "Stäng"
        '
        'PanelEx3
        '
        Me.PanelEx3.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx3.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.PanelEx3.Controls.Add(Me.LabelX15)
        Me.PanelEx3.Controls.Add(Me.TextBoxX6)
        Me.PanelEx3.Controls.Add(Me.CheckBoxX3)
        Me.PanelEx3.Controls.Add(Me.ButtonX10)
        Me.PanelEx3.Controls.Add(Me.LabelX13)
        Me.PanelEx3.Controls.Add(Me.ButtonX4)
        Me.PanelEx3.Controls.Add(Me.ButtonX5)
        Me.PanelEx3.Controls.Add(Me.LabelX6)
        Me.PanelEx3.Controls.Add(Me.LabelX3)
        Me.PanelEx3.Controls.Add(Me.LabelX2)
        Me.PanelEx3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx3.Location = New System.Drawing.Point(0, 75)
        Me.PanelEx3.Name = "PanelEx3"
        Me.PanelEx3.Size = New System.Drawing.Size(608, 408)
        Me.PanelEx3.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx3.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelEx3.Style.BorderSide = DevComponents.DotNetBar.eBorderSide.None
        Me.PanelEx3.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx3.Style.GradientAngle = 90
        Me.PanelEx3.TabIndex = 2
        '
        'LabelX15
        '
        '
        '
        '
        Me.LabelX15.BackgroundStyle.Class = ""
        Me.LabelX15.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX15.Location = New System.Drawing.Point(79, 361)
        Me.LabelX15.Name = "LabelX15"
        Me.LabelX15.Size = New System.Drawing.Size(84, 23)
        Me.LabelX15.TabIndex = 25
        Me.LabelX15.Text = "E-post adress:"
        '
        'TextBoxX6
        '
        Me.TextBoxX6.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBoxX6.Border.Class = "TextBoxBorder"
        Me.TextBoxX6.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX6.Enabled = False
        Me.TextBoxX6.ForeColor = System.Drawing.Color.Black
        Me.TextBoxX6.Location = New System.Drawing.Point(163, 364)
        Me.TextBoxX6.Name = "TextBoxX6"
        Me.TextBoxX6.Size = New System.Drawing.Size(298, 21)
        Me.TextBoxX6.TabIndex = 26
        Me.TextBoxX6.WatermarkText = "Ange e-post adress."
        '
        'CheckBoxX3
        '
        '
        '
        '
        Me.CheckBoxX3.BackgroundStyle.Class = ""
        Me.CheckBoxX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxX3.Location = New System.Drawing.Point(79, 340)
        Me.CheckBoxX3.Name = "CheckBoxX3"
        Me.CheckBoxX3.Size = New System.Drawing.Size(415, 17)
        Me.CheckBoxX3.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.CheckBoxX3.TabIndex = 24
        Me.CheckBoxX3.Text = "Jag vill ha nya felanmälningar skickade till följande e-post adress."
        '
        'ButtonX10
        '
        Me.ButtonX10.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX10.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX10.Image = CType(resources.GetObject("ButtonX10.Image"), System.Drawing.Image)
        Me.ButtonX10.Location = New System.Drawing.Point(15, 250)
        Me.ButtonX10.Name = "ButtonX10"
        Me.ButtonX10.Size = New System.Drawing.Size(58, 62)
        Me.ButtonX10.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.ButtonX10.TabIndex = 12
        '
        'LabelX13
        '
        '
        '
        '
        Me.LabelX13.BackgroundStyle.Class = ""
        Me.LabelX13.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX13.Location = New System.Drawing.Point(79, 263)
        Me.LabelX13.Name = "LabelX13"
        Me.LabelX13.Size = New System.Drawing.Size(173, 37)
        Me.LabelX13.TabIndex = 11
        Me.LabelX13.Text = "<b>Användarinställningar</b>"
        '
        'ButtonX4
        '
        Me.ButtonX4.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX4.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX4.Enabled = False
        Me.ButtonX4.Image = CType(resources.GetObject("ButtonX4.Image"), System.Drawing.Image)
        Me.ButtonX4.Location = New System.Drawing.Point(15, 87)
        Me.ButtonX4.Name = "ButtonX4"
        Me.ButtonX4.Size = New System.Drawing.Size(58, 62)
        Me.ButtonX4.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.ButtonX4.TabIndex = 8
        '
        'ButtonX5
        '
        Me.ButtonX5.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX5.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX5.Enabled = False
        Me.ButtonX5.Image = CType(resources.GetObject("ButtonX5.Image"), System.Drawing.Image)
        Me.ButtonX5.Location = New System.Drawing.Point(15, 178)
        Me.ButtonX5.Name = "ButtonX5"
        Me.ButtonX5.Size = New System.Drawing.Size(58, 62)
        Me.ButtonX5.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.ButtonX5.TabIndex = 7
        '
        'LabelX6
        '
        '
        '
        '
        Me.LabelX6.BackgroundStyle.Class = ""
        Me.LabelX6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX6.Location = New System.Drawing.Point(79, 92)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(483, 52)
        Me.LabelX6.TabIndex = 6
        Me.LabelX6.Text = "Klicka på knappen för att hämta nya felanmälningar."
        '
        'LabelX3
        '
        '
        '
        '
        Me.LabelX3.BackgroundStyle.Class = ""
        Me.LabelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX3.Location = New System.Drawing.Point(79, 185)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(483, 49)
        Me.LabelX3.TabIndex = 1
        Me.LabelX3.Text = "Klicka på knappen för att exportera Era fastigheter och objekt." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Detta skall gö" & _
            "ras första gången eller om Ni lagt till eller tagit bort någon fastighet" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "eller objekt."
        '
        'LabelX2
        '
        '
        '
        '
        Me.LabelX2.BackgroundStyle.Class = ""
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX2.Location = New System.Drawing.Point(15, 39)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(517, 37)
        Me.LabelX2.TabIndex = 0
        Me.LabelX2.Text = "För att kunna använda <b>Felanmälan via Internet</b> måste Ni ha ett kundnummer o" & _
            "ch lösenord." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Detta får Ni av Exempelbolaget när Ni beställt modulen web" & _
            "b-felanmälan."
        '
        'ImageList3
        '
        Me.ImageList3.ImageStream = CType(resources.GetObject("ImageList3.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList3.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList3.Images.SetKeyName(0, "Next_2.png")
        Me.ImageList3.Images.SetKeyName(1, "Previous_2.png")
        Me.ImageList3.Images.SetKeyName(2, "OK_1.png")
        '
        'Panel_export1
        '
        Me.Panel_export1.CanvasColor = System.Drawing.SystemColors.Control
        Me.Panel_export1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.Panel_export1.Controls.Add(Me.TabControl2)
        Me.Panel_export1.Controls.Add(Me.LabelX11)
        Me.Panel_export1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_export1.Location = New System.Drawing.Point(0, 75)
        Me.Panel_export1.Name = "Panel_export1"
        Me.Panel_export1.Size = New System.Drawing.Size(608, 408)
        Me.Panel_export1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.Panel_export1.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel_export1.Style.BorderSide = DevComponents.DotNetBar.eBorderSide.None
        Me.Panel_export1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.Panel_export1.Style.GradientAngle = 90
        Me.Panel_export1.TabIndex = 3
        Me.Panel_export1.Visible = False
        '
        'TabControl2
        '
        Me.TabControl2.BackColor = System.Drawing.Color.Transparent
        Me.TabControl2.CanReorderTabs = True
        Me.TabControl2.Controls.Add(Me.TabControlPanel1)
        Me.TabControl2.Controls.Add(Me.TabControlPanel2)
        Me.TabControl2.ForeColor = System.Drawing.Color.Black
        Me.TabControl2.Location = New System.Drawing.Point(15, 55)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedTabFont = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.TabControl2.SelectedTabIndex = 1
        Me.TabControl2.Size = New System.Drawing.Size(578, 341)
        Me.TabControl2.TabIndex = 10
        Me.TabControl2.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.FixedWithNavigationBox
        Me.TabControl2.Tabs.Add(Me.TabItem1)
        Me.TabControl2.Tabs.Add(Me.TabItem2)
        Me.TabControl2.Text = "TabControl2"
        '
        'TabControlPanel1
        '
        Me.TabControlPanel1.Controls.Add(Me.AdvTree1)
        Me.TabControlPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel1.Location = New System.Drawing.Point(0, 26)
        Me.TabControlPanel1.Name = "TabControlPanel1"
        Me.TabControlPanel1.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel1.Size = New System.Drawing.Size(578, 315)
        Me.TabControlPanel1.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.TabControlPanel1.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel1.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
        Me.TabControlPanel1.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel1.Style.GradientAngle = 90
        Me.TabControlPanel1.TabIndex = 1
        Me.TabControlPanel1.TabItem = Me.TabItem1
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
        Me.AdvTree1.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.AdvTree1.Location = New System.Drawing.Point(7, 4)
        Me.AdvTree1.Name = "AdvTree1"
        Me.AdvTree1.NodesConnector = Me.NodeConnector1
        Me.AdvTree1.NodeStyle = Me.ElementStyle1
        Me.AdvTree1.PathSeparator = ";"
        Me.AdvTree1.Size = New System.Drawing.Size(562, 305)
        Me.AdvTree1.Styles.Add(Me.ElementStyle1)
        Me.AdvTree1.TabIndex = 9
        Me.AdvTree1.Text = "AdvTree1"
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
        'TabItem1
        '
        Me.TabItem1.AttachedControl = Me.TabControlPanel1
        Me.TabItem1.Name = "TabItem1"
        Me.TabItem1.Text = "Exportera objekt"
        '
        'TabControlPanel2
        '
        Me.TabControlPanel2.Controls.Add(Me.ButtonX6)
        Me.TabControlPanel2.Controls.Add(Me.ListViewEx3)
        Me.TabControlPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControlPanel2.Location = New System.Drawing.Point(0, 26)
        Me.TabControlPanel2.Name = "TabControlPanel2"
        Me.TabControlPanel2.Padding = New System.Windows.Forms.Padding(1)
        Me.TabControlPanel2.Size = New System.Drawing.Size(578, 315)
        Me.TabControlPanel2.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(142, Byte), Integer), CType(CType(179, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.TabControlPanel2.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TabControlPanel2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel2.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(97, Byte), Integer), CType(CType(156, Byte), Integer))
        Me.TabControlPanel2.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Right) _
                    Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel2.Style.GradientAngle = 90
        Me.TabControlPanel2.TabIndex = 2
        Me.TabControlPanel2.TabItem = Me.TabItem2
        '
        'ButtonX6
        '
        Me.ButtonX6.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX6.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX6.Image = CType(resources.GetObject("ButtonX6.Image"), System.Drawing.Image)
        Me.ButtonX6.Location = New System.Drawing.Point(531, 26)
        Me.ButtonX6.Name = "ButtonX6"
        Me.ButtonX6.Size = New System.Drawing.Size(40, 47)
        Me.ButtonX6.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.ButtonX6.TabIndex = 1
        Me.ButtonX6.Tooltip = "Ta bort förkryssade objekt från webfelanmälan."
        '
        'ListViewEx3
        '
        Me.ListViewEx3.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.ListViewEx3.Border.Class = "ListViewBorder"
        Me.ListViewEx3.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ListViewEx3.CheckBoxes = True
        Me.ListViewEx3.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7, Me.ColumnHeader11, Me.ColumnHeader13})
        Me.ListViewEx3.ForeColor = System.Drawing.Color.Black
        Me.ListViewEx3.FullRowSelect = True
        Me.ListViewEx3.GridLines = True
        Me.ListViewEx3.Location = New System.Drawing.Point(7, 4)
        Me.ListViewEx3.Name = "ListViewEx3"
        Me.ListViewEx3.Size = New System.Drawing.Size(518, 305)
        Me.ListViewEx3.TabIndex = 0
        Me.ListViewEx3.UseCompatibleStateImageBehavior = False
        Me.ListViewEx3.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Hyresobjekt"
        Me.ColumnHeader7.Width = 90
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "Typ"
        Me.ColumnHeader11.Width = 90
        '
        'ColumnHeader13
        '
        Me.ColumnHeader13.Text = "Hyresgäst"
        Me.ColumnHeader13.Width = 212
        '
        'TabItem2
        '
        Me.TabItem2.AttachedControl = Me.TabControlPanel2
        Me.TabItem2.Name = "TabItem2"
        Me.TabItem2.Text = "Visa/Ta bort exporterade objekt"
        '
        'LabelX11
        '
        '
        '
        '
        Me.LabelX11.BackgroundStyle.Class = ""
        Me.LabelX11.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX11.Location = New System.Drawing.Point(15, 5)
        Me.LabelX11.Name = "LabelX11"
        Me.LabelX11.Size = New System.Drawing.Size(582, 44)
        Me.LabelX11.TabIndex = 0
        Me.LabelX11.Text = resources.GetString("LabelX11.Text")
        '
        'Panel_Import
        '
        Me.Panel_Import.CanvasColor = System.Drawing.SystemColors.Control
        Me.Panel_Import.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.Panel_Import.Controls.Add(Me.ListViewEx1)
        Me.Panel_Import.Controls.Add(Me.LabelX7)
        Me.Panel_Import.Controls.Add(Me.ButtonX9)
        Me.Panel_Import.Controls.Add(Me.CheckBoxX1)
        Me.Panel_Import.Controls.Add(Me.ButtonX7)
        Me.Panel_Import.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Import.Location = New System.Drawing.Point(0, 75)
        Me.Panel_Import.Name = "Panel_Import"
        Me.Panel_Import.Size = New System.Drawing.Size(608, 408)
        Me.Panel_Import.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.Panel_Import.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel_Import.Style.BorderSide = DevComponents.DotNetBar.eBorderSide.None
        Me.Panel_Import.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.Panel_Import.Style.GradientAngle = 90
        Me.Panel_Import.TabIndex = 4
        Me.Panel_Import.Visible = False
        '
        'ListViewEx1
        '
        Me.ListViewEx1.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.ListViewEx1.Border.Class = "ListViewBorder"
        Me.ListViewEx1.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ListViewEx1.CheckBoxes = True
        Me.ListViewEx1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.ListViewEx1.ForeColor = System.Drawing.Color.Black
        Me.ListViewEx1.FullRowSelect = True
        Me.ListViewEx1.GridLines = True
        Me.ListViewEx1.Location = New System.Drawing.Point(15, 92)
        Me.ListViewEx1.MultiSelect = False
        Me.ListViewEx1.Name = "ListViewEx1"
        Me.ListViewEx1.Size = New System.Drawing.Size(517, 277)
        Me.ListViewEx1.TabIndex = 10
        Me.ListViewEx1.UseCompatibleStateImageBehavior = False
        Me.ListViewEx1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Skapad"
        Me.ColumnHeader4.Width = 120
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Avser"
        Me.ColumnHeader5.Width = 160
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Beskrivning"
        Me.ColumnHeader6.Width = 248
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Anmäld av"
        Me.ColumnHeader1.Width = 120
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Mobil"
        Me.ColumnHeader2.Width = 90
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "e-post"
        Me.ColumnHeader3.Width = 120
        '
        'LabelX7
        '
        '
        '
        '
        Me.LabelX7.BackgroundStyle.Class = ""
        Me.LabelX7.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX7.Location = New System.Drawing.Point(15, 51)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(517, 42)
        Me.LabelX7.TabIndex = 18
        Me.LabelX7.Text = "Markera de felanmälningar Ni vill spara ner i dinafastigheter." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Klicka sedan på 'N" & _
            "ästa' knappen. För att radera använd 'Ta bort' knappen."
        '
        'ButtonX9
        '
        Me.ButtonX9.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX9.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX9.Image = CType(resources.GetObject("ButtonX9.Image"), System.Drawing.Image)
        Me.ButtonX9.Location = New System.Drawing.Point(540, 93)
        Me.ButtonX9.Name = "ButtonX9"
        Me.ButtonX9.Size = New System.Drawing.Size(58, 62)
        Me.ButtonX9.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.ButtonX9.TabIndex = 17
        Me.ButtonX9.Tooltip = "Ta bort <u>förkryssade</u> felanmälningar. Dessa kommer inte importeras."
        '
        'CheckBoxX1
        '
        '
        '
        '
        Me.CheckBoxX1.BackgroundStyle.Class = ""
        Me.CheckBoxX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxX1.Location = New System.Drawing.Point(15, 375)
        Me.CheckBoxX1.Name = "CheckBoxX1"
        Me.CheckBoxX1.Size = New System.Drawing.Size(182, 21)
        Me.CheckBoxX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.CheckBoxX1.TabIndex = 12
        Me.CheckBoxX1.Text = "Markera/Avmarkera alla"
        '
        'ButtonX7
        '
        Me.ButtonX7.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX7.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX7.Location = New System.Drawing.Point(15, 14)
        Me.ButtonX7.Name = "ButtonX7"
        Me.ButtonX7.Size = New System.Drawing.Size(182, 32)
        Me.ButtonX7.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.ButtonX7.TabIndex = 11
        Me.ButtonX7.Text = "Hämta nya felanmälningar"
        '
        'Panel_Texter
        '
        Me.Panel_Texter.CanvasColor = System.Drawing.SystemColors.Control
        Me.Panel_Texter.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.Panel_Texter.Controls.Add(Me.TextBoxX4)
        Me.Panel_Texter.Controls.Add(Me.LabelX12)
        Me.Panel_Texter.Controls.Add(Me.TextBoxX5)
        Me.Panel_Texter.Controls.Add(Me.LabelX8)
        Me.Panel_Texter.Controls.Add(Me.TextBoxX3)
        Me.Panel_Texter.Controls.Add(Me.LabelX10)
        Me.Panel_Texter.Controls.Add(Me.LabelX14)
        Me.Panel_Texter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Texter.Location = New System.Drawing.Point(0, 75)
        Me.Panel_Texter.Name = "Panel_Texter"
        Me.Panel_Texter.Size = New System.Drawing.Size(608, 408)
        Me.Panel_Texter.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.Panel_Texter.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel_Texter.Style.BorderSide = DevComponents.DotNetBar.eBorderSide.None
        Me.Panel_Texter.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.Panel_Texter.Style.GradientAngle = 90
        Me.Panel_Texter.TabIndex = 5
        Me.Panel_Texter.Visible = False
        '
        'TextBoxX4
        '
        Me.TextBoxX4.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBoxX4.Border.Class = "TextBoxBorder"
        Me.TextBoxX4.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX4.ForeColor = System.Drawing.Color.Black
        Me.TextBoxX4.Location = New System.Drawing.Point(15, 302)
        Me.TextBoxX4.MaxLength = 150
        Me.TextBoxX4.Multiline = True
        Me.TextBoxX4.Name = "TextBoxX4"
        Me.TextBoxX4.Size = New System.Drawing.Size(578, 64)
        Me.TextBoxX4.TabIndex = 9
        Me.TextBoxX4.Text = "Vi har tagit emot din felanmälan och kommer åtgärda felet snarast."
        '
        'LabelX12
        '
        '
        '
        '
        Me.LabelX12.BackgroundStyle.Class = ""
        Me.LabelX12.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX12.Location = New System.Drawing.Point(15, 285)
        Me.LabelX12.Name = "LabelX12"
        Me.LabelX12.Size = New System.Drawing.Size(325, 13)
        Me.LabelX12.TabIndex = 8
        Me.LabelX12.Text = "E-post svar när felanmälan är motagen i dinafastigheter:"
        '
        'TextBoxX5
        '
        Me.TextBoxX5.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBoxX5.Border.Class = "TextBoxBorder"
        Me.TextBoxX5.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX5.ForeColor = System.Drawing.Color.Black
        Me.TextBoxX5.Location = New System.Drawing.Point(15, 204)
        Me.TextBoxX5.MaxLength = 150
        Me.TextBoxX5.Multiline = True
        Me.TextBoxX5.Name = "TextBoxX5"
        Me.TextBoxX5.Size = New System.Drawing.Size(578, 53)
        Me.TextBoxX5.TabIndex = 7
        Me.TextBoxX5.Text = "Din felanmälan är registrerad. Vi kommer nu att behandla ditt ärende så fort som m" & _
            "öjligt."
        '
        'LabelX8
        '
        '
        '
        '
        Me.LabelX8.BackgroundStyle.Class = ""
        Me.LabelX8.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX8.Location = New System.Drawing.Point(15, 187)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(380, 13)
        Me.LabelX8.TabIndex = 6
        Me.LabelX8.Text = "Svar för nyinlagd anmälan på <b>Felanmälan via Internet</b>:"
        '
        'TextBoxX3
        '
        Me.TextBoxX3.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBoxX3.Border.Class = "TextBoxBorder"
        Me.TextBoxX3.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX3.ForeColor = System.Drawing.Color.Black
        Me.TextBoxX3.Location = New System.Drawing.Point(15, 105)
        Me.TextBoxX3.Multiline = True
        Me.TextBoxX3.Name = "TextBoxX3"
        Me.TextBoxX3.Size = New System.Drawing.Size(578, 75)
        Me.TextBoxX3.TabIndex = 5
        Me.TextBoxX3.Text = "Skriv in för vilket hyresobjekt felanmälan görs genom att antingen fylla i hyresob" & _
            "jektnummer eller adress och lägenhetsnummer." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Klicka sedan på Hämtaknap" & _
            "pen och kontrollera att rätt objekt är valt. "
        '
        'LabelX10
        '
        '
        '
        '
        Me.LabelX10.BackgroundStyle.Class = ""
        Me.LabelX10.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX10.Location = New System.Drawing.Point(15, 88)
        Me.LabelX10.Name = "LabelX10"
        Me.LabelX10.Size = New System.Drawing.Size(407, 13)
        Me.LabelX10.TabIndex = 3
        Me.LabelX10.Text = "Välkomsttext som visas överst på Er <b>Felanmälan via Internet</b>:"
        '
        'LabelX14
        '
        '
        '
        '
        Me.LabelX14.BackgroundStyle.Class = ""
        Me.LabelX14.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX14.Location = New System.Drawing.Point(15, 39)
        Me.LabelX14.Name = "LabelX14"
        Me.LabelX14.Size = New System.Drawing.Size(534, 25)
        Me.LabelX14.TabIndex = 0
        Me.LabelX14.Text = "Nedan kan Ni ange de texter och meddelanden som visas i Er <b>Felanmälan via Intern" & _
            "et</b>."
        '
        'PanelEx4
        '
        Me.PanelEx4.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx4.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.PanelEx4.Controls.Add(Me.ButtonX8)
        Me.PanelEx4.Controls.Add(Me.ButtonX3)
        Me.PanelEx4.Controls.Add(Me.ButtonX2)
        Me.PanelEx4.Controls.Add(Me.LabelX9)
        Me.PanelEx4.Controls.Add(Me.CheckBoxX2)
        Me.PanelEx4.Controls.Add(Me.ListViewEx2)
        Me.PanelEx4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx4.Location = New System.Drawing.Point(0, 75)
        Me.PanelEx4.Name = "PanelEx4"
        Me.PanelEx4.Size = New System.Drawing.Size(608, 408)
        Me.PanelEx4.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx4.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelEx4.Style.BorderSide = DevComponents.DotNetBar.eBorderSide.None
        Me.PanelEx4.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx4.Style.GradientAngle = 90
        Me.PanelEx4.TabIndex = 6
        '
        'ButtonX8
        '
        Me.ButtonX8.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX8.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX8.Enabled = False
        Me.ButtonX8.Image = CType(resources.GetObject("ButtonX8.Image"), System.Drawing.Image)
        Me.ButtonX8.Location = New System.Drawing.Point(540, 188)
        Me.ButtonX8.Name = "ButtonX8"
        Me.ButtonX8.Size = New System.Drawing.Size(58, 62)
        Me.ButtonX8.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.ButtonX8.TabIndex = 17
        Me.ButtonX8.Tooltip = "<u>Förkryssade</u> felanmälningar skrivs ut."
        '
        'ButtonX3
        '
        Me.ButtonX3.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX3.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX3.Enabled = False
        Me.ButtonX3.Image = CType(resources.GetObject("ButtonX3.Image"), System.Drawing.Image)
        Me.ButtonX3.Location = New System.Drawing.Point(540, 120)
        Me.ButtonX3.Name = "ButtonX3"
        Me.ButtonX3.Size = New System.Drawing.Size(58, 62)
        Me.ButtonX3.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.ButtonX3.TabIndex = 16
        Me.ButtonX3.Tooltip = "<u>Förkryssade</u> felanmälningar skickas till angiven e-post adress."
        '
        'ButtonX2
        '
        Me.ButtonX2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX2.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX2.Enabled = False
        Me.ButtonX2.Image = CType(resources.GetObject("ButtonX2.Image"), System.Drawing.Image)
        Me.ButtonX2.Location = New System.Drawing.Point(540, 52)
        Me.ButtonX2.Name = "ButtonX2"
        Me.ButtonX2.Size = New System.Drawing.Size(58, 62)
        Me.ButtonX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.ButtonX2.TabIndex = 15
        Me.ButtonX2.Tooltip = "Ange ansvarig för <u>förkryssade</u>felanmälningar."
        '
        'LabelX9
        '
        '
        '
        '
        Me.LabelX9.BackgroundStyle.Class = ""
        Me.LabelX9.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX9.Location = New System.Drawing.Point(15, 6)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(590, 41)
        Me.LabelX9.TabIndex = 13
        Me.LabelX9.Text = resources.GetString("LabelX9.Text")
        '
        'CheckBoxX2
        '
        '
        '
        '
        Me.CheckBoxX2.BackgroundStyle.Class = ""
        Me.CheckBoxX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxX2.Location = New System.Drawing.Point(15, 371)
        Me.CheckBoxX2.Name = "CheckBoxX2"
        Me.CheckBoxX2.Size = New System.Drawing.Size(182, 21)
        Me.CheckBoxX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.CheckBoxX2.TabIndex = 12
        Me.CheckBoxX2.Text = "Markera/Avmarkera alla"
        '
        'ListViewEx2
        '
        Me.ListViewEx2.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.ListViewEx2.Border.Class = "ListViewBorder"
        Me.ListViewEx2.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ListViewEx2.CheckBoxes = True
        Me.ListViewEx2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader8, Me.ColumnHeader9, Me.ColumnHeader10, Me.ColumnHeader12})
        Me.ListViewEx2.ForeColor = System.Drawing.Color.Black
        Me.ListViewEx2.FullRowSelect = True
        Me.ListViewEx2.GridLines = True
        Me.ListViewEx2.Location = New System.Drawing.Point(15, 52)
        Me.ListViewEx2.Name = "ListViewEx2"
        Me.ListViewEx2.Size = New System.Drawing.Size(517, 313)
        Me.ListViewEx2.TabIndex = 10
        Me.ListViewEx2.UseCompatibleStateImageBehavior = False
        Me.ListViewEx2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Avser"
        Me.ColumnHeader8.Width = 128
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Beskrivning"
        Me.ColumnHeader9.Width = 168
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Ansvarig"
        Me.ColumnHeader10.Width = 136
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = "e-post"
        Me.ColumnHeader12.Width = 120
        '
        'Panel_User
        '
        Me.Panel_User.CanvasColor = System.Drawing.SystemColors.Control
        Me.Panel_User.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.Panel_User.Controls.Add(Me.TextBoxX7)
        Me.Panel_User.Controls.Add(Me.LabelX16)
        Me.Panel_User.Controls.Add(Me.CheckBoxX4)
        Me.Panel_User.Controls.Add(Me.TextBoxX2)
        Me.Panel_User.Controls.Add(Me.LabelX4)
        Me.Panel_User.Controls.Add(Me.LabelX5)
        Me.Panel_User.Controls.Add(Me.TextBoxX1)
        Me.Panel_User.Controls.Add(Me.LabelX18)
        Me.Panel_User.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_User.Location = New System.Drawing.Point(0, 75)
        Me.Panel_User.Name = "Panel_User"
        Me.Panel_User.Size = New System.Drawing.Size(608, 408)
        Me.Panel_User.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.Panel_User.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel_User.Style.BorderSide = DevComponents.DotNetBar.eBorderSide.None
        Me.Panel_User.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.Panel_User.Style.GradientAngle = 90
        Me.Panel_User.TabIndex = 7
        Me.Panel_User.Visible = False
        '
        'TextBoxX7
        '
        Me.TextBoxX7.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBoxX7.Border.Class = "TextBoxBorder"
        Me.TextBoxX7.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX7.Enabled = False
        Me.TextBoxX7.ForeColor = System.Drawing.Color.Black
        Me.TextBoxX7.Location = New System.Drawing.Point(99, 150)
        Me.TextBoxX7.MaxLength = 100
        Me.TextBoxX7.Name = "TextBoxX7"
        Me.TextBoxX7.Size = New System.Drawing.Size(435, 21)
        Me.TextBoxX7.TabIndex = 26
        Me.TextBoxX7.WatermarkText = "Ange text för extra checkbox"
        '
        'LabelX16
        '
        '
        '
        '
        Me.LabelX16.BackgroundStyle.Class = ""
        Me.LabelX16.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX16.Location = New System.Drawing.Point(67, 148)
        Me.LabelX16.Name = "LabelX16"
        Me.LabelX16.Size = New System.Drawing.Size(35, 23)
        Me.LabelX16.TabIndex = 25
        Me.LabelX16.Text = "Text:"
        '
        'CheckBoxX4
        '
        '
        '
        '
        Me.CheckBoxX4.BackgroundStyle.Class = ""
        Me.CheckBoxX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxX4.Location = New System.Drawing.Point(15, 126)
        Me.CheckBoxX4.Name = "CheckBoxX4"
        Me.CheckBoxX4.Size = New System.Drawing.Size(564, 17)
        Me.CheckBoxX4.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.CheckBoxX4.TabIndex = 24
        Me.CheckBoxX4.Text = "Jag vill ha en extra checkbox på min <b>Felanmälan via Internet</b>"
        '
        'TextBoxX2
        '
        Me.TextBoxX2.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBoxX2.Border.Class = "TextBoxBorder"
        Me.TextBoxX2.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX2.ForeColor = System.Drawing.Color.Black
        Me.TextBoxX2.Location = New System.Drawing.Point(135, 92)
        Me.TextBoxX2.Name = "TextBoxX2"
        Me.TextBoxX2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxX2.Size = New System.Drawing.Size(100, 21)
        Me.TextBoxX2.TabIndex = 20
        '
        'LabelX4
        '
        '
        '
        '
        Me.LabelX4.BackgroundStyle.Class = ""
        Me.LabelX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX4.Location = New System.Drawing.Point(15, 70)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(95, 23)
        Me.LabelX4.TabIndex = 17
        Me.LabelX4.Text = "Kundnummer:"
        '
        'LabelX5
        '
        '
        '
        '
        Me.LabelX5.BackgroundStyle.Class = ""
        Me.LabelX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX5.Location = New System.Drawing.Point(135, 70)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(95, 23)
        Me.LabelX5.TabIndex = 18
        Me.LabelX5.Text = "Lösenord:"
        '
        'TextBoxX1
        '
        Me.TextBoxX1.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBoxX1.Border.Class = "TextBoxBorder"
        Me.TextBoxX1.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX1.ForeColor = System.Drawing.Color.Black
        Me.TextBoxX1.Location = New System.Drawing.Point(15, 92)
        Me.TextBoxX1.Name = "TextBoxX1"
        Me.TextBoxX1.Size = New System.Drawing.Size(100, 21)
        Me.TextBoxX1.TabIndex = 19
        '
        'LabelX18
        '
        '
        '
        '
        Me.LabelX18.BackgroundStyle.Class = ""
        Me.LabelX18.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX18.Location = New System.Drawing.Point(15, 39)
        Me.LabelX18.Name = "LabelX18"
        Me.LabelX18.Size = New System.Drawing.Size(446, 25)
        Me.LabelX18.TabIndex = 0
        Me.LabelX18.Text = "Ange de inställningar som skall gälla för Er <b>Felanmälan via Internet</b>."
        '
        'frmFel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(608, 593)
        Me.Controls.Add(Me.Panel_Import)
        Me.Controls.Add(Me.PanelEx3)
        Me.Controls.Add(Me.Panel_export1)
        Me.Controls.Add(Me.Panel_User)
        Me.Controls.Add(Me.Panel_Texter)
        Me.Controls.Add(Me.PanelEx4)
        Me.Controls.Add(Me.PanelEx2)
        Me.Controls.Add(Me.PanelEx1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmFel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "dinafastigheter - Felanmälan via Internet"
        Me.PanelEx1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelEx2.ResumeLayout(False)
        Me.PanelEx3.ResumeLayout(False)
        Me.Panel_export1.ResumeLayout(False)
        CType(Me.TabControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl2.ResumeLayout(False)
        Me.TabControlPanel1.ResumeLayout(False)
        CType(Me.AdvTree1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControlPanel2.ResumeLayout(False)
        Me.Panel_Import.ResumeLayout(False)
        Me.Panel_Texter.ResumeLayout(False)
        Me.PanelEx4.ResumeLayout(False)
        Me.Panel_User.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
