Partial Class frmFel
    Inherits System.Windows.Forms.Form

    'Obs! Följande procedur krävs av Windows Form Designer
    'Den kan ändras med hjälp av Windows Form Designer.  
    'Ändra inte med Code Editor.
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
        Me.ButtonX6 = New DevComponents.DotNetBar.ButtonX
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX
        Me.ButtonX11 = New DevComponents.DotNetBar.ButtonX
        Me.ButtonX9 = New DevComponents.DotNetBar.ButtonX
        Me.LabelX12 = New DevComponents.DotNetBar.LabelX
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX
        Me.ImageList3 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel_export1 = New DevComponents.DotNetBar.PanelEx
        Me.ButtonX12 = New DevComponents.DotNetBar.ButtonX
        Me.ButtonX10 = New DevComponents.DotNetBar.ButtonX
        Me.CheckBoxX1 = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.ButtonX8 = New DevComponents.DotNetBar.ButtonX
        Me.ListViewEx3 = New DevComponents.DotNetBar.Controls.ListViewEx
        Me.Panel_Import = New DevComponents.DotNetBar.PanelEx
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX
        Me.ButtonX4 = New DevComponents.DotNetBar.ButtonX
        Me.ButtonX3 = New DevComponents.DotNetBar.ButtonX
        Me.ButtonX2 = New DevComponents.DotNetBar.ButtonX
        Me.ButtonX7 = New DevComponents.DotNetBar.ButtonX
        Me.ButtonX5 = New DevComponents.DotNetBar.ButtonX
        Me.ListViewEx2 = New DevComponents.DotNetBar.Controls.ListViewEx
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX
        Me.ListViewEx1 = New DevComponents.DotNetBar.Controls.ListViewEx
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.Panel_Texter = New DevComponents.DotNetBar.PanelEx
        Me.ComboBoxEx1 = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.ComboItem1 = New DevComponents.Editors.ComboItem
        Me.ComboItem2 = New DevComponents.Editors.ComboItem
        Me.ComboItem3 = New DevComponents.Editors.ComboItem
        Me.ComboItem4 = New DevComponents.Editors.ComboItem
        Me.ComboItem5 = New DevComponents.Editors.ComboItem
        Me.ComboItem6 = New DevComponents.Editors.ComboItem
        Me.ComboItem7 = New DevComponents.Editors.ComboItem
        Me.ComboItem8 = New DevComponents.Editors.ComboItem
        Me.ComboItem9 = New DevComponents.Editors.ComboItem
        Me.LabelX15 = New DevComponents.DotNetBar.LabelX
        Me.TextBoxX5 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX
        Me.TextBoxX3 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX10 = New DevComponents.DotNetBar.LabelX
        Me.LabelX14 = New DevComponents.DotNetBar.LabelX
        Me.PanelEx4 = New DevComponents.DotNetBar.PanelEx
        Me.LabelX11 = New DevComponents.DotNetBar.LabelX
        Me.CheckBoxX2 = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.ListViewEx4 = New DevComponents.DotNetBar.Controls.ListViewEx
        Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader12 = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.SuperTooltip1 = New DevComponents.DotNetBar.SuperTooltip
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel_User = New DevComponents.DotNetBar.PanelEx
        Me.LabelX13 = New DevComponents.DotNetBar.LabelX
        Me.TextBoxX1 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.CheckBoxX5 = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.TextBoxX8 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.GroupPanel1 = New DevComponents.DotNetBar.Controls.GroupPanel
        Me.CheckBoxX4 = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.CheckBoxX3 = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.TextBoxX6 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX17 = New DevComponents.DotNetBar.LabelX
        Me.LabelX18 = New DevComponents.DotNetBar.LabelX
        Me.LabelX19 = New DevComponents.DotNetBar.LabelX
        Me.PanelEx1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelEx2.SuspendLayout()
        Me.PanelEx3.SuspendLayout()
        Me.Panel_export1.SuspendLayout()
        Me.Panel_Import.SuspendLayout()
        Me.Panel_Texter.SuspendLayout()
        Me.PanelEx4.SuspendLayout()
        Me.Panel_User.SuspendLayout()
        Me.GroupPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.PanelEx1.Controls.Add(Me.PictureBox1)
        Me.PanelEx1.Controls.Add(Me.LabelX1)
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelEx1.Location = New System.Drawing.Point(0, 0)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(690, 75)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelEx1.Style.BorderSide = CType(0, DevComponents.DotNetBar.eBorderSide)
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
        Me.LabelX1.Size = New System.Drawing.Size(474, 38)
        Me.LabelX1.TabIndex = 0
        Me.LabelX1.Text = "Intresseanmälan via Internet"
        '
        'PanelEx2
        '
        Me.PanelEx2.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx2.ColorSchemeStyle = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.PanelEx2.Controls.Add(Me.Button_Tillbaka)
        Me.PanelEx2.Controls.Add(Me.Button_Nästa)
        Me.PanelEx2.Controls.Add(Me.ButtonX1)
        Me.PanelEx2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelEx2.Location = New System.Drawing.Point(0, 483)
        Me.PanelEx2.Name = "PanelEx2"
        Me.PanelEx2.Size = New System.Drawing.Size(690, 110)
        Me.PanelEx2.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx2.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelEx2.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(239, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelEx2.Style.BorderSide = CType(0, DevComponents.DotNetBar.eBorderSide)
        Me.PanelEx2.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx2.Style.GradientAngle = 90
        Me.PanelEx2.TabIndex = 1
        '
        'Button_Tillbaka
        '
        Me.Button_Tillbaka.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.Button_Tillbaka.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.Button_Tillbaka.Enabled = False
        Me.Button_Tillbaka.Image = CType(resources.GetObject("Button_Tillbaka.Image"), System.Drawing.Image)
        Me.Button_Tillbaka.Location = New System.Drawing.Point(552, 6)
        Me.Button_Tillbaka.Name = "Button_Tillbaka"
        Me.Button_Tillbaka.Size = New System.Drawing.Size(58, 62)
        Me.Button_Tillbaka.Style = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.Button_Tillbaka.TabIndex = 2
        Me.Button_Tillbaka.Tooltip = "Tillbaka"
        '
        'Button_Nästa
        '
        Me.Button_Nästa.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.Button_Nästa.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.Button_Nästa.Enabled = False
        Me.Button_Nästa.Image = CType(resources.GetObject("Button_Nästa.Image"), System.Drawing.Image)
        Me.Button_Nästa.Location = New System.Drawing.Point(616, 6)
        Me.Button_Nästa.Name = "Button_Nästa"
        Me.Button_Nästa.Size = New System.Drawing.Size(58, 62)
        Me.Button_Nästa.Style = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.Button_Nästa.TabIndex = 1
        Me.Button_Nästa.Tooltip = "Nästa"
        '
        'ButtonX1
        '
        Me.ButtonX1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX1.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.ButtonX1.Location = New System.Drawing.Point(306, 47)
        Me.ButtonX1.Name = "ButtonX1"
        Me.ButtonX1.Size = New System.Drawing.Size(75, 40)
        Me.ButtonX1.Style = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.ButtonX1.TabIndex = 0
        Me.ButtonX1.Text = "Stäng"
        '
        'PanelEx3
        '
        Me.PanelEx3.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx3.ColorSchemeStyle = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.PanelEx3.Controls.Add(Me.ButtonX6)
        Me.PanelEx3.Controls.Add(Me.LabelX5)
        Me.PanelEx3.Controls.Add(Me.ButtonX11)
        Me.PanelEx3.Controls.Add(Me.ButtonX9)
        Me.PanelEx3.Controls.Add(Me.LabelX12)
        Me.PanelEx3.Controls.Add(Me.LabelX7)
        Me.PanelEx3.Controls.Add(Me.LabelX2)
        Me.PanelEx3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx3.Location = New System.Drawing.Point(0, 75)
        Me.PanelEx3.Name = "PanelEx3"
        Me.PanelEx3.Size = New System.Drawing.Size(690, 408)
        Me.PanelEx3.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx3.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelEx3.Style.BorderSide = CType(0, DevComponents.DotNetBar.eBorderSide)
        Me.PanelEx3.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx3.Style.GradientAngle = 90
        Me.PanelEx3.TabIndex = 2
        '
        'ButtonX6
        '
        Me.ButtonX6.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX6.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.ButtonX6.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.ButtonX6.Image = CType(resources.GetObject("ButtonX6.Image"), System.Drawing.Image)
        Me.ButtonX6.Location = New System.Drawing.Point(16, 178)
        Me.ButtonX6.Name = "ButtonX6"
        Me.ButtonX6.Size = New System.Drawing.Size(58, 62)
        Me.ButtonX6.Style = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.ButtonX6.TabIndex = 16
        '
        'LabelX5
        '
        '
        '
        '
        Me.LabelX5.BackgroundStyle.Class = ""
        Me.LabelX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX5.Location = New System.Drawing.Point(80, 191)
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Size = New System.Drawing.Size(464, 37)
        Me.LabelX5.TabIndex = 15
        Me.LabelX5.Text = "Gå till köhantering"
        '
        'ButtonX11
        '
        Me.ButtonX11.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX11.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.ButtonX11.Image = CType(resources.GetObject("ButtonX11.Image"), System.Drawing.Image)
        Me.ButtonX11.Location = New System.Drawing.Point(15, 250)
        Me.ButtonX11.Name = "ButtonX11"
        Me.ButtonX11.Size = New System.Drawing.Size(58, 62)
        Me.ButtonX11.Style = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.ButtonX11.TabIndex = 14
        '
        'ButtonX9
        '
        Me.ButtonX9.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX9.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.ButtonX9.Enabled = False
        Me.ButtonX9.Image = CType(resources.GetObject("ButtonX9.Image"), System.Drawing.Image)
        Me.ButtonX9.Location = New System.Drawing.Point(15, 87)
        Me.ButtonX9.Name = "ButtonX9"
        Me.ButtonX9.Size = New System.Drawing.Size(58, 62)
        Me.ButtonX9.Style = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.ButtonX9.TabIndex = 13
        Me.ButtonX9.Tooltip = "Hämta nya intresseanmälningar"
        '
        'LabelX12
        '
        '
        '
        '
        Me.LabelX12.BackgroundStyle.Class = ""
        Me.LabelX12.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX12.Location = New System.Drawing.Point(79, 100)
        Me.LabelX12.Name = "LabelX12"
        Me.LabelX12.Size = New System.Drawing.Size(464, 37)
        Me.LabelX12.TabIndex = 11
        Me.LabelX12.Text = "Hämta nya intresseanmälningar."
        '
        'LabelX7
        '
        '
        '
        '
        Me.LabelX7.BackgroundStyle.Class = ""
        Me.LabelX7.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX7.Location = New System.Drawing.Point(79, 262)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(208, 37)
        Me.LabelX7.TabIndex = 9
        Me.LabelX7.Text = "<b>Användarinställningar</b>"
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
        Me.LabelX2.Size = New System.Drawing.Size(614, 37)
        Me.LabelX2.TabIndex = 0
        Me.LabelX2.Text = "För att kunna använda <b>Intresseanmälan via Internet</b> måste Ni ha ett kundnumm" & _
            "er och lösenord." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Detta får Ni a" & _
            "v Nordbyte Data när Ni beställt modulen."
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
        '
        'Panel_export1
        '
        Me.Panel_export1.CanvasColor = System.Drawing.SystemColors.Control
        Me.Panel_export1.ColorSchemeStyle = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.Panel_export1.Controls.Add(Me.ButtonX12)
        Me.Panel_export1.Controls.Add(Me.ButtonX10)
        Me.Panel_export1.Controls.Add(Me.CheckBoxX1)
        Me.Panel_export1.Controls.Add(Me.ButtonX8)
        Me.Panel_export1.Controls.Add(Me.ListViewEx3)
        Me.Panel_export1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_export1.Location = New System.Drawing.Point(0, 75)
        Me.Panel_export1.Name = "Panel_export1"
        Me.Panel_export1.Size = New System.Drawing.Size(690, 408)
        Me.Panel_export1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.Panel_export1.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel_export1.Style.BorderSide = CType(0, DevComponents.DotNetBar.eBorderSide)
        Me.Panel_export1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.Panel_export1.Style.GradientAngle = 90
        Me.Panel_export1.TabIndex = 3
        '
        'ButtonX12
        '
        Me.ButtonX12.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX12.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.ButtonX12.Enabled = False
        Me.ButtonX12.Image = CType(resources.GetObject("ButtonX12.Image"), System.Drawing.Image)
        Me.ButtonX12.Location = New System.Drawing.Point(620, 128)
        Me.ButtonX12.Name = "ButtonX12"
        Me.ButtonX12.Size = New System.Drawing.Size(58, 62)
        Me.ButtonX12.Style = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.ButtonX12.TabIndex = 19
        Me.ButtonX12.Tooltip = "Skriv ut <u>förkryssade</u> intresseanmälningar."
        '
        'ButtonX10
        '
        Me.ButtonX10.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX10.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.ButtonX10.Enabled = False
        Me.ButtonX10.Image = CType(resources.GetObject("ButtonX10.Image"), System.Drawing.Image)
        Me.ButtonX10.Location = New System.Drawing.Point(620, 53)
        Me.ButtonX10.Name = "ButtonX10"
        Me.ButtonX10.Size = New System.Drawing.Size(58, 62)
        Me.ButtonX10.Style = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.ButtonX10.TabIndex = 18
        Me.ButtonX10.Tooltip = "Ta bort <u>förkryssade</u> intresseanmälningar. Dessa kommer inte importeras."
        '
        'CheckBoxX1
        '
        '
        '
        '
        Me.CheckBoxX1.BackgroundStyle.Class = ""
        Me.CheckBoxX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxX1.Location = New System.Drawing.Point(16, 372)
        Me.CheckBoxX1.Name = "CheckBoxX1"
        Me.CheckBoxX1.Size = New System.Drawing.Size(182, 21)
        Me.CheckBoxX1.Style = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.CheckBoxX1.TabIndex = 15
        Me.CheckBoxX1.Text = "Markera/Avmarkera alla"
        '
        'ButtonX8
        '
        Me.ButtonX8.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX8.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.ButtonX8.Location = New System.Drawing.Point(16, 15)
        Me.ButtonX8.Name = "ButtonX8"
        Me.ButtonX8.Size = New System.Drawing.Size(214, 32)
        Me.ButtonX8.Style = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.ButtonX8.TabIndex = 14
        Me.ButtonX8.Text = "Hämta nya intresseanmälningar"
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
        Me.ListViewEx3.ForeColor = System.Drawing.Color.Black
        Me.ListViewEx3.FullRowSelect = True
        Me.ListViewEx3.GridLines = True
        Me.ListViewEx3.Location = New System.Drawing.Point(16, 53)
        Me.ListViewEx3.Name = "ListViewEx3"
        Me.ListViewEx3.Size = New System.Drawing.Size(594, 313)
        Me.ListViewEx3.TabIndex = 13
        Me.ListViewEx3.UseCompatibleStateImageBehavior = False
        Me.ListViewEx3.View = System.Windows.Forms.View.Details
        '
        'Panel_Import
        '
        Me.Panel_Import.CanvasColor = System.Drawing.SystemColors.Control
        Me.Panel_Import.ColorSchemeStyle = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.Panel_Import.Controls.Add(Me.LabelX6)
        Me.Panel_Import.Controls.Add(Me.LabelX4)
        Me.Panel_Import.Controls.Add(Me.ButtonX4)
        Me.Panel_Import.Controls.Add(Me.ButtonX3)
        Me.Panel_Import.Controls.Add(Me.ButtonX2)
        Me.Panel_Import.Controls.Add(Me.ButtonX7)
        Me.Panel_Import.Controls.Add(Me.ButtonX5)
        Me.Panel_Import.Controls.Add(Me.ListViewEx2)
        Me.Panel_Import.Controls.Add(Me.LabelX9)
        Me.Panel_Import.Controls.Add(Me.LabelX3)
        Me.Panel_Import.Controls.Add(Me.ListViewEx1)
        Me.Panel_Import.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Import.Location = New System.Drawing.Point(0, 75)
        Me.Panel_Import.Name = "Panel_Import"
        Me.Panel_Import.Size = New System.Drawing.Size(690, 408)
        Me.Panel_Import.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.Panel_Import.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel_Import.Style.BorderSide = CType(0, DevComponents.DotNetBar.eBorderSide)
        Me.Panel_Import.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.Panel_Import.Style.GradientAngle = 90
        Me.Panel_Import.TabIndex = 4
        '
        'LabelX6
        '
        '
        '
        '
        Me.LabelX6.BackgroundStyle.Class = ""
        Me.LabelX6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX6.Location = New System.Drawing.Point(318, 379)
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Size = New System.Drawing.Size(311, 23)
        Me.LabelX6.TabIndex = 22
        Me.LabelX6.Text = "Ni kan sortera fält genom att <i>dra och släppa</i> dem."
        '
        'LabelX4
        '
        '
        '
        '
        Me.LabelX4.BackgroundStyle.Class = ""
        Me.LabelX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX4.Location = New System.Drawing.Point(16, 379)
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Size = New System.Drawing.Size(243, 23)
        Me.LabelX4.TabIndex = 21
        Me.LabelX4.Text = "* Fält med <i>kursiv text</i> måste vara med."
        '
        'ButtonX4
        '
        Me.ButtonX4.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX4.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.ButtonX4.Enabled = False
        Me.ButtonX4.Image = CType(resources.GetObject("ButtonX4.Image"), System.Drawing.Image)
        Me.ButtonX4.Location = New System.Drawing.Point(636, 276)
        Me.ButtonX4.Name = "ButtonX4"
        Me.ButtonX4.Size = New System.Drawing.Size(44, 46)
        Me.ButtonX4.Style = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.ButtonX4.TabIndex = 20
        Me.ButtonX4.Tooltip = "Ändra rubrik"
        '
        'ButtonX3
        '
        Me.ButtonX3.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX3.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.ButtonX3.Enabled = False
        Me.ButtonX3.Image = CType(resources.GetObject("ButtonX3.Image"), System.Drawing.Image)
        Me.ButtonX3.Location = New System.Drawing.Point(636, 224)
        Me.ButtonX3.Name = "ButtonX3"
        Me.ButtonX3.Size = New System.Drawing.Size(44, 46)
        Me.ButtonX3.Style = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.ButtonX3.TabIndex = 19
        Me.ButtonX3.Tooltip = "Markera/Avmarkera fält som obligatoriska fält."
        '
        'ButtonX2
        '
        Me.ButtonX2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX2.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.ButtonX2.Enabled = False
        Me.ButtonX2.Image = CType(resources.GetObject("ButtonX2.Image"), System.Drawing.Image)
        Me.ButtonX2.Location = New System.Drawing.Point(266, 158)
        Me.ButtonX2.Name = "ButtonX2"
        Me.ButtonX2.Size = New System.Drawing.Size(44, 46)
        Me.ButtonX2.Style = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.ButtonX2.TabIndex = 18
        Me.ButtonX2.Tooltip = "Uppdatera listan"
        Me.ButtonX2.Visible = False
        '
        'ButtonX7
        '
        Me.ButtonX7.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX7.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.ButtonX7.Enabled = False
        Me.ButtonX7.Image = CType(resources.GetObject("ButtonX7.Image"), System.Drawing.Image)
        Me.ButtonX7.Location = New System.Drawing.Point(636, 154)
        Me.ButtonX7.Name = "ButtonX7"
        Me.ButtonX7.Size = New System.Drawing.Size(44, 46)
        Me.ButtonX7.Style = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.ButtonX7.TabIndex = 17
        Me.ButtonX7.Tooltip = "Ta bort <u>markerad</u> rubrik."
        '
        'ButtonX5
        '
        Me.ButtonX5.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX5.ColorTable = CType(3, DevComponents.DotNetBar.eButtonColor)
        Me.ButtonX5.Enabled = False
        Me.ButtonX5.Image = CType(resources.GetObject("ButtonX5.Image"), System.Drawing.Image)
        Me.ButtonX5.Location = New System.Drawing.Point(636, 101)
        Me.ButtonX5.Name = "ButtonX5"
        Me.ButtonX5.Size = New System.Drawing.Size(44, 46)
        Me.ButtonX5.Style = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.ButtonX5.TabIndex = 16
        Me.ButtonX5.Tooltip = "Infoga ny rubrik <u>under</u> markerat fält."
        '
        'ListViewEx2
        '
        Me.ListViewEx2.AllowDrop = True
        Me.ListViewEx2.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.ListViewEx2.Border.Class = "ListViewBorder"
        Me.ListViewEx2.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ListViewEx2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader6, Me.ColumnHeader9})
        Me.ListViewEx2.ForeColor = System.Drawing.Color.Black
        Me.ListViewEx2.FullRowSelect = True
        Me.ListViewEx2.GridLines = True
        Me.ListViewEx2.Location = New System.Drawing.Point(318, 39)
        Me.ListViewEx2.Name = "ListViewEx2"
        Me.ListViewEx2.Size = New System.Drawing.Size(311, 339)
        Me.ListViewEx2.TabIndex = 13
        Me.ListViewEx2.UseCompatibleStateImageBehavior = False
        Me.ListViewEx2.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Namn"
        Me.ColumnHeader6.Width = 102
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Måste fyllas i på intresseanmälan"
        Me.ColumnHeader9.Width = 189
        '
        'LabelX9
        '
        '
        '
        '
        Me.LabelX9.BackgroundStyle.Class = ""
        Me.LabelX9.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX9.Location = New System.Drawing.Point(318, 6)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(341, 27)
        Me.LabelX9.TabIndex = 12
        Me.LabelX9.Text = "Sortera i vilken ordning fälten skall visas." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Ni kan gruppera fält " & _
            "genom att infoga en ny rubrik."
        '
        'LabelX3
        '
        '
        '
        '
        Me.LabelX3.BackgroundStyle.Class = ""
        Me.LabelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX3.Location = New System.Drawing.Point(15, 6)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(226, 27)
        Me.LabelX3.TabIndex = 11
        Me.LabelX3.Text = "Kryssa de fält Ni vill ha med på Er" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " intresseanmälan."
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
        Me.ListViewEx1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4, Me.ColumnHeader5})
        Me.ListViewEx1.ForeColor = System.Drawing.Color.Black
        Me.ListViewEx1.FullRowSelect = True
        Me.ListViewEx1.GridLines = True
        Me.ListViewEx1.Location = New System.Drawing.Point(15, 39)
        Me.ListViewEx1.Name = "ListViewEx1"
        Me.ListViewEx1.Size = New System.Drawing.Size(245, 339)
        Me.ListViewEx1.TabIndex = 10
        Me.ListViewEx1.UseCompatibleStateImageBehavior = False
        Me.ListViewEx1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Namn"
        Me.ColumnHeader4.Width = 132
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Anm."
        Me.ColumnHeader5.Width = 84
        '
        'Panel_Texter
        '
        Me.Panel_Texter.CanvasColor = System.Drawing.SystemColors.Control
        Me.Panel_Texter.ColorSchemeStyle = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.Panel_Texter.Controls.Add(Me.ComboBoxEx1)
        Me.Panel_Texter.Controls.Add(Me.LabelX15)
        Me.Panel_Texter.Controls.Add(Me.TextBoxX5)
        Me.Panel_Texter.Controls.Add(Me.LabelX8)
        Me.Panel_Texter.Controls.Add(Me.TextBoxX3)
        Me.Panel_Texter.Controls.Add(Me.LabelX10)
        Me.Panel_Texter.Controls.Add(Me.LabelX14)
        Me.Panel_Texter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Texter.Location = New System.Drawing.Point(0, 75)
        Me.Panel_Texter.Name = "Panel_Texter"
        Me.Panel_Texter.Size = New System.Drawing.Size(690, 408)
        Me.Panel_Texter.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.Panel_Texter.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel_Texter.Style.BorderSide = CType(0, DevComponents.DotNetBar.eBorderSide)
        Me.Panel_Texter.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.Panel_Texter.Style.GradientAngle = 90
        Me.Panel_Texter.TabIndex = 5
        '
        'ComboBoxEx1
        '
        Me.ComboBoxEx1.DisplayMember = "Text"
        Me.ComboBoxEx1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx1.FormattingEnabled = True
        Me.ComboBoxEx1.ItemHeight = 15
        Me.ComboBoxEx1.Items.AddRange(New Object() {Me.ComboItem1, Me.ComboItem2, Me.ComboItem3, Me.ComboItem4, Me.ComboItem5, Me.ComboItem6, Me.ComboItem7, Me.ComboItem8, Me.ComboItem9})
        Me.ComboBoxEx1.Location = New System.Drawing.Point(16, 317)
        Me.ComboBoxEx1.Name = "ComboBoxEx1"
        Me.ComboBoxEx1.Size = New System.Drawing.Size(156, 21)
        Me.ComboBoxEx1.Style = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.SuperTooltip1.SetSuperTooltip(Me.ComboBoxEx1, New DevComponents.DotNetBar.SuperTooltipInfo("Datumbegränsning", "", "Intresseanmälan gäller så länge som Ni anger, uträknat från det datum den regist" & _
                    "rerades. Har den inte förnyats så tas den bort.", Nothing, Nothing, CType(17, DevComponents.DotNetBar.eTooltipColor)))
        Me.ComboBoxEx1.TabIndex = 11
        '
        'ComboItem1
        '
        Me.ComboItem1.Text = "Tillsvidare"
        '
        'ComboItem2
        '
        Me.ComboItem2.Text = "3 månader"
        '
        'ComboItem3
        '
        Me.ComboItem3.Text = "6 månader"
        '
        'ComboItem4
        '
        Me.ComboItem4.Text = "9 månader"
        '
        'ComboItem5
        '
        Me.ComboItem5.Text = "1 år"
        '
        'ComboItem6
        '
        Me.ComboItem6.Text = "2 år"
        '
        'ComboItem7
        '
        Me.ComboItem7.Text = "3 år"
        '
        'ComboItem8
        '
        Me.ComboItem8.Text = "4 år"
        '
        'ComboItem9
        '
        Me.ComboItem9.Text = "5 år"
        '
        'LabelX15
        '
        '
        '
        '
        Me.LabelX15.BackgroundStyle.Class = ""
        Me.LabelX15.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX15.Location = New System.Drawing.Point(16, 297)
        Me.LabelX15.Name = "LabelX15"
        Me.LabelX15.Size = New System.Drawing.Size(240, 13)
        Me.LabelX15.TabIndex = 10
        Me.LabelX15.Text = "Hur länge skall en intresseanmälan gälla:"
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
        Me.TextBoxX5.Location = New System.Drawing.Point(15, 203)
        Me.TextBoxX5.Multiline = True
        Me.TextBoxX5.Name = "TextBoxX5"
        Me.TextBoxX5.Size = New System.Drawing.Size(578, 81)
        Me.TextBoxX5.TabIndex = 7
        Me.TextBoxX5.Text = resources.GetString("TextBoxX5.Text")
        '
        'LabelX8
        '
        '
        '
        '
        Me.LabelX8.BackgroundStyle.Class = ""
        Me.LabelX8.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX8.Location = New System.Drawing.Point(15, 186)
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Size = New System.Drawing.Size(231, 13)
        Me.LabelX8.TabIndex = 6
        Me.LabelX8.Text = "Text för mottagen intresseanmälan:"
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
        Me.TextBoxX3.Location = New System.Drawing.Point(15, 94)
        Me.TextBoxX3.Multiline = True
        Me.TextBoxX3.Name = "TextBoxX3"
        Me.TextBoxX3.Size = New System.Drawing.Size(578, 75)
        Me.TextBoxX3.TabIndex = 5
        Me.TextBoxX3.Text = resources.GetString("TextBoxX3.Text")
        '
        'LabelX10
        '
        '
        '
        '
        Me.LabelX10.BackgroundStyle.Class = ""
        Me.LabelX10.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX10.Location = New System.Drawing.Point(15, 77)
        Me.LabelX10.Name = "LabelX10"
        Me.LabelX10.Size = New System.Drawing.Size(95, 13)
        Me.LabelX10.TabIndex = 3
        Me.LabelX10.Text = "Välkomsttext:"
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
        Me.LabelX14.Size = New System.Drawing.Size(578, 25)
        Me.LabelX14.TabIndex = 0
        Me.LabelX14.Text = "Nedan kan Ni ange de texter och meddelanden som visas i Er <b>Intresseanmälan via " & _
            "Internet</b>."
        '
        'PanelEx4
        '
        Me.PanelEx4.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx4.ColorSchemeStyle = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.PanelEx4.Controls.Add(Me.LabelX11)
        Me.PanelEx4.Controls.Add(Me.CheckBoxX2)
        Me.PanelEx4.Controls.Add(Me.ListViewEx4)
        Me.PanelEx4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelEx4.Location = New System.Drawing.Point(0, 75)
        Me.PanelEx4.Name = "PanelEx4"
        Me.PanelEx4.Size = New System.Drawing.Size(690, 408)
        Me.PanelEx4.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx4.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PanelEx4.Style.BorderSide = CType(0, DevComponents.DotNetBar.eBorderSide)
        Me.PanelEx4.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx4.Style.GradientAngle = 90
        Me.PanelEx4.TabIndex = 6
        Me.PanelEx4.Visible = False
        '
        'LabelX11
        '
        '
        '
        '
        Me.LabelX11.BackgroundStyle.Class = ""
        Me.LabelX11.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX11.Location = New System.Drawing.Point(16, 14)
        Me.LabelX11.Name = "LabelX11"
        Me.LabelX11.Size = New System.Drawing.Size(658, 29)
        Me.LabelX11.TabIndex = 16
        Me.LabelX11.Text = "Kontrollera uppgifterna och spara sedan intresseanmälningar i databasen." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Sök" & _
            "ande kommer skapas med angivna önskemål och läggs upp i köhanteringen i den ordn" & _
            "ing de registrerats."
        '
        'CheckBoxX2
        '
        '
        '
        '
        Me.CheckBoxX2.BackgroundStyle.Class = ""
        Me.CheckBoxX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxX2.Location = New System.Drawing.Point(16, 372)
        Me.CheckBoxX2.Name = "CheckBoxX2"
        Me.CheckBoxX2.Size = New System.Drawing.Size(182, 21)
        Me.CheckBoxX2.Style = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.CheckBoxX2.TabIndex = 15
        Me.CheckBoxX2.Text = "Markera/Avmarkera alla"
        '
        'ListViewEx4
        '
        Me.ListViewEx4.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.ListViewEx4.Border.Class = "ListViewBorder"
        Me.ListViewEx4.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ListViewEx4.CheckBoxes = True
        Me.ListViewEx4.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader11, Me.ColumnHeader1, Me.ColumnHeader3, Me.ColumnHeader2, Me.ColumnHeader10, Me.ColumnHeader12})
        Me.ListViewEx4.ForeColor = System.Drawing.Color.Black
        Me.ListViewEx4.FullRowSelect = True
        Me.ListViewEx4.GridLines = True
        Me.ListViewEx4.Location = New System.Drawing.Point(16, 53)
        Me.ListViewEx4.Name = "ListViewEx4"
        Me.ListViewEx4.Size = New System.Drawing.Size(628, 313)
        Me.ListViewEx4.TabIndex = 13
        Me.ListViewEx4.UseCompatibleStateImageBehavior = False
        Me.ListViewEx4.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "Registrerad"
        Me.ColumnHeader11.Width = 125
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Sökande"
        Me.ColumnHeader1.Width = 83
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Personnummer"
        Me.ColumnHeader3.Width = 110
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Medsökande"
        Me.ColumnHeader2.Width = 110
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Personnummer"
        Me.ColumnHeader10.Width = 108
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = ""
        Me.ColumnHeader12.Width = 90
        '
        'SuperTooltip1
        '
        Me.SuperTooltip1.LicenseKey = "<DOTNETBAR_LICENSE_KEY>"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Ok_Blue.png")
        Me.ImageList1.Images.SetKeyName(1, "Next_2.png")
        '
        'Panel_User
        '
        Me.Panel_User.CanvasColor = System.Drawing.SystemColors.Control
        Me.Panel_User.ColorSchemeStyle = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.Panel_User.Controls.Add(Me.LabelX13)
        Me.Panel_User.Controls.Add(Me.TextBoxX1)
        Me.Panel_User.Controls.Add(Me.CheckBoxX5)
        Me.Panel_User.Controls.Add(Me.TextBoxX8)
        Me.Panel_User.Controls.Add(Me.GroupPanel1)
        Me.Panel_User.Controls.Add(Me.TextBoxX6)
        Me.Panel_User.Controls.Add(Me.LabelX17)
        Me.Panel_User.Controls.Add(Me.LabelX18)
        Me.Panel_User.Controls.Add(Me.LabelX19)
        Me.Panel_User.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_User.Location = New System.Drawing.Point(0, 75)
        Me.Panel_User.Name = "Panel_User"
        Me.Panel_User.Size = New System.Drawing.Size(690, 408)
        Me.Panel_User.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.Panel_User.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel_User.Style.BorderSide = CType(0, DevComponents.DotNetBar.eBorderSide)
        Me.Panel_User.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.Panel_User.Style.GradientAngle = 90
        Me.Panel_User.TabIndex = 8
        Me.Panel_User.Visible = False
        '
        'LabelX13
        '
        '
        '
        '
        Me.LabelX13.BackgroundStyle.Class = ""
        Me.LabelX13.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX13.Enabled = False
        Me.LabelX13.Location = New System.Drawing.Point(36, 245)
        Me.LabelX13.Name = "LabelX13"
        Me.LabelX13.Size = New System.Drawing.Size(115, 15)
        Me.LabelX13.TabIndex = 27
        Me.LabelX13.Text = "Kryssrutans text:"
        '
        'TextBoxX1
        '
        '
        '
        '
        Me.TextBoxX1.Border.Class = "TextBoxBorder"
        Me.TextBoxX1.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX1.Enabled = False
        Me.TextBoxX1.Location = New System.Drawing.Point(36, 264)
        Me.TextBoxX1.Multiline = True
        Me.TextBoxX1.Name = "TextBoxX1"
        Me.TextBoxX1.Size = New System.Drawing.Size(404, 52)
        Me.TextBoxX1.TabIndex = 26
        '
        'CheckBoxX5
        '
        '
        '
        '
        Me.CheckBoxX5.BackgroundStyle.Class = ""
        Me.CheckBoxX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxX5.Location = New System.Drawing.Point(16, 221)
        Me.CheckBoxX5.Name = "CheckBoxX5"
        Me.CheckBoxX5.Size = New System.Drawing.Size(424, 23)
        Me.CheckBoxX5.Style = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.CheckBoxX5.TabIndex = 25
        Me.CheckBoxX5.Text = "Visa kryssruta för godkännande av att uppgifter sparas i en databas."
        '
        'TextBoxX8
        '
        Me.TextBoxX8.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBoxX8.Border.Class = "TextBoxBorder"
        Me.TextBoxX8.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX8.ForeColor = System.Drawing.Color.Black
        Me.TextBoxX8.Location = New System.Drawing.Point(15, 92)
        Me.TextBoxX8.Name = "TextBoxX8"
        Me.TextBoxX8.Size = New System.Drawing.Size(100, 21)
        Me.TextBoxX8.TabIndex = 19
        '
        'GroupPanel1
        '
        Me.GroupPanel1.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.GroupPanel1.CanvasColor = System.Drawing.SystemColors.Control
        Me.GroupPanel1.ColorSchemeStyle = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.GroupPanel1.Controls.Add(Me.CheckBoxX4)
        Me.GroupPanel1.Controls.Add(Me.CheckBoxX3)
        Me.GroupPanel1.Location = New System.Drawing.Point(15, 128)
        Me.GroupPanel1.Name = "GroupPanel1"
        Me.GroupPanel1.Size = New System.Drawing.Size(278, 76)
        '
        '
        '
        Me.GroupPanel1.Style.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.GroupPanel1.Style.BackColorGradientAngle = 90
        Me.GroupPanel1.Style.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.GroupPanel1.Style.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel1.Style.BorderBottomWidth = 1
        Me.GroupPanel1.Style.BorderColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.GroupPanel1.Style.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel1.Style.BorderLeftWidth = 1
        Me.GroupPanel1.Style.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel1.Style.BorderRightWidth = 1
        Me.GroupPanel1.Style.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.GroupPanel1.Style.BorderTopWidth = 1
        Me.GroupPanel1.Style.Class = ""
        Me.GroupPanel1.Style.CornerDiameter = 4
        Me.GroupPanel1.Style.CornerType = DevComponents.DotNetBar.eCornerType.Rounded
        Me.GroupPanel1.Style.TextAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Center
        Me.GroupPanel1.Style.TextColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.GroupPanel1.Style.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
        '
        '
        '
        Me.GroupPanel1.StyleMouseDown.Class = ""
        Me.GroupPanel1.StyleMouseDown.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.GroupPanel1.StyleMouseOver.Class = ""
        Me.GroupPanel1.StyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.GroupPanel1.TabIndex = 24
        Me.GroupPanel1.Text = "Utseende/Presentation av intresseanmälan"
        '
        'CheckBoxX4
        '
        '
        '
        '
        Me.CheckBoxX4.BackgroundStyle.Class = ""
        Me.CheckBoxX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxX4.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
        Me.CheckBoxX4.Checked = True
        Me.CheckBoxX4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxX4.CheckValue = "Y"
        Me.CheckBoxX4.Location = New System.Drawing.Point(112, 11)
        Me.CheckBoxX4.Name = "CheckBoxX4"
        Me.CheckBoxX4.Size = New System.Drawing.Size(100, 23)
        Me.CheckBoxX4.Style = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.CheckBoxX4.TabIndex = 25
        Me.CheckBoxX4.Text = "2 kolumner"
        '
        'CheckBoxX3
        '
        '
        '
        '
        Me.CheckBoxX3.BackgroundStyle.Class = ""
        Me.CheckBoxX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxX3.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
        Me.CheckBoxX3.Location = New System.Drawing.Point(12, 11)
        Me.CheckBoxX3.Name = "CheckBoxX3"
        Me.CheckBoxX3.Size = New System.Drawing.Size(100, 23)
        Me.CheckBoxX3.Style = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.CheckBoxX3.TabIndex = 24
        Me.CheckBoxX3.TabStop = False
        Me.CheckBoxX3.Text = "1 kolumn"
        '
        'TextBoxX6
        '
        Me.TextBoxX6.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBoxX6.Border.Class = "TextBoxBorder"
        Me.TextBoxX6.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX6.ForeColor = System.Drawing.Color.Black
        Me.TextBoxX6.Location = New System.Drawing.Point(135, 92)
        Me.TextBoxX6.Name = "TextBoxX6"
        Me.TextBoxX6.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxX6.Size = New System.Drawing.Size(100, 21)
        Me.TextBoxX6.TabIndex = 20
        '
        'LabelX17
        '
        '
        '
        '
        Me.LabelX17.BackgroundStyle.Class = ""
        Me.LabelX17.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX17.Location = New System.Drawing.Point(15, 70)
        Me.LabelX17.Name = "LabelX17"
        Me.LabelX17.Size = New System.Drawing.Size(95, 23)
        Me.LabelX17.TabIndex = 17
        Me.LabelX17.Text = "Kundnummer:"
        '
        'LabelX18
        '
        '
        '
        '
        Me.LabelX18.BackgroundStyle.Class = ""
        Me.LabelX18.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX18.Location = New System.Drawing.Point(135, 70)
        Me.LabelX18.Name = "LabelX18"
        Me.LabelX18.Size = New System.Drawing.Size(95, 23)
        Me.LabelX18.TabIndex = 18
        Me.LabelX18.Text = "Lösenord:"
        '
        'LabelX19
        '
        '
        '
        '
        Me.LabelX19.BackgroundStyle.Class = ""
        Me.LabelX19.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX19.Location = New System.Drawing.Point(15, 39)
        Me.LabelX19.Name = "LabelX19"
        Me.LabelX19.Size = New System.Drawing.Size(445, 25)
        Me.LabelX19.TabIndex = 0
        Me.LabelX19.Text = "Ange de inställningar som skall gälla för  <b>Intresseanmälan via Internet</b>."
        '
        'frmFel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(690, 593)
        Me.Controls.Add(Me.Panel_User)
        Me.Controls.Add(Me.Panel_Texter)
        Me.Controls.Add(Me.Panel_export1)
        Me.Controls.Add(Me.Panel_Import)
        Me.Controls.Add(Me.PanelEx4)
        Me.Controls.Add(Me.PanelEx3)
        Me.Controls.Add(Me.PanelEx2)
        Me.Controls.Add(Me.PanelEx1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmFel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Intresseanmälan via Internet"
        Me.PanelEx1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelEx2.ResumeLayout(False)
        Me.PanelEx3.ResumeLayout(False)
        Me.Panel_export1.ResumeLayout(False)
        Me.Panel_Import.ResumeLayout(False)
        Me.Panel_Texter.ResumeLayout(False)
        Me.PanelEx4.ResumeLayout(False)
        Me.Panel_User.ResumeLayout(False)
        Me.GroupPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
