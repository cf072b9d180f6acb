<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditor))
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TextEditorMenu = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrintPreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUndo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRedo = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFind = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRuler = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMainToolbar = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsert = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsertPicture = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsertDateTime = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmbDateTimeFormats = New System.Windows.Forms.ToolStripComboBox()
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFormat = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFont = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuColors = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTextColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHighlightColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.toolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.Toolbox_Formatting = New System.Windows.Forms.ToolStrip()
        Me.cmbFontName = New System.Windows.Forms.ToolStripComboBox()
        Me.cmbFontSize = New System.Windows.Forms.ToolStripComboBox()
        Me.sepTBFormatting1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnBold = New System.Windows.Forms.ToolStripButton()
        Me.btnItalic = New System.Windows.Forms.ToolStripButton()
        Me.btnUnderline = New System.Windows.Forms.ToolStripButton()
        Me.btnStrikeThrough = New System.Windows.Forms.ToolStripButton()
        Me.sepTBFormatting2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAlignLeft = New System.Windows.Forms.ToolStripButton()
        Me.btnAlignCenter = New System.Windows.Forms.ToolStripButton()
        Me.btnAlignRight = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnBulletedList = New System.Windows.Forms.ToolStripButton()
        Me.Toolbox_Main = New System.Windows.Forms.ToolStrip()
        Me.btnNew = New System.Windows.Forms.ToolStripButton()
        Me.btnOpen = New System.Windows.Forms.ToolStripButton()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.sepTBMain1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.btnPrintPreview = New System.Windows.Forms.ToolStripButton()
        Me.sepTBMain2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCut = New System.Windows.Forms.ToolStripButton()
        Me.btnCopy = New System.Windows.Forms.ToolStripButton()
        Me.btnPaste = New System.Windows.Forms.ToolStripButton()
        Me.sepTBMain3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnUndo = New System.Windows.Forms.ToolStripButton()
        Me.btnRedo = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.PanelEx1.SuspendLayout()
        Me.TextEditorMenu.SuspendLayout()
        Me.Toolbox_Formatting.SuspendLayout()
        Me.Toolbox_Main.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.PanelEx1.Controls.Add(Me.Button2)
        Me.PanelEx1.Controls.Add(Me.Button1)
        Me.PanelEx1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelEx1.Location = New System.Drawing.Point(0, 552)
        Me.PanelEx1.Name = "PanelEx1"
        Me.PanelEx1.Size = New System.Drawing.Size(853, 58)
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        Me.PanelEx1.TabIndex = 0
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button2.Location = New System.Drawing.Point(307, 11)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(107, 37)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Spara"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.Location = New System.Drawing.Point(430, 11)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(107, 37)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Avbryt"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Cut.png")
        Me.ImageList1.Images.SetKeyName(1, "Copy.png")
        Me.ImageList1.Images.SetKeyName(2, "Paste.png")
        '
        'TextEditorMenu
        '
        Me.TextEditorMenu.BackColor = System.Drawing.Color.Transparent
        Me.TextEditorMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuView, Me.mnuInsert, Me.mnuFormat})
        Me.TextEditorMenu.Location = New System.Drawing.Point(0, 0)
        Me.TextEditorMenu.Name = "TextEditorMenu"
        Me.TextEditorMenu.Padding = New System.Windows.Forms.Padding(7, 2, 0, 2)
        Me.TextEditorMenu.Size = New System.Drawing.Size(853, 24)
        Me.TextEditorMenu.TabIndex = 4
        Me.TextEditorMenu.Text = "menuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNew, Me.mnuOpen, Me.mnuSave, Me.mnuSaveAs, Me.toolStripMenuItem1, Me.mnuPrint, Me.mnuPrintPreview})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(46, 20)
        Me.mnuFile.Text = "Arkiv"
        '
        'mnuNew
        '
        Me.mnuNew.Image = CType(resources.GetObject("mnuNew.Image"), System.Drawing.Image)
        Me.mnuNew.Name = "mnuNew"
        Me.mnuNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuNew.Size = New System.Drawing.Size(173, 22)
        Me.mnuNew.Text = "Ny"
        '
        'mnuOpen
        '
        Me.mnuOpen.Image = CType(resources.GetObject("mnuOpen.Image"), System.Drawing.Image)
        Me.mnuOpen.Name = "mnuOpen"
        Me.mnuOpen.Size = New System.Drawing.Size(173, 22)
        Me.mnuOpen.Text = "Öppna..."
        '
        'mnuSave
        '
        Me.mnuSave.Image = CType(resources.GetObject("mnuSave.Image"), System.Drawing.Image)
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F12), System.Windows.Forms.Keys)
        Me.mnuSave.Size = New System.Drawing.Size(173, 22)
        Me.mnuSave.Text = "Spara"
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Name = "mnuSaveAs"
        Me.mnuSaveAs.ShortcutKeys = System.Windows.Forms.Keys.F12
        Me.mnuSaveAs.Size = New System.Drawing.Size(173, 22)
        Me.mnuSaveAs.Text = "Spara som..."
        '
        'toolStripMenuItem1
        '
        Me.toolStripMenuItem1.Name = "toolStripMenuItem1"
        Me.toolStripMenuItem1.Size = New System.Drawing.Size(170, 6)
        Me.toolStripMenuItem1.Visible = False
        '
        'mnuPrint
        '
        Me.mnuPrint.Image = CType(resources.GetObject("mnuPrint.Image"), System.Drawing.Image)
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuPrint.Size = New System.Drawing.Size(173, 22)
        Me.mnuPrint.Text = "Skriv ut..."
        Me.mnuPrint.Visible = False
        '
        'mnuPrintPreview
        '
        Me.mnuPrintPreview.Image = CType(resources.GetObject("mnuPrintPreview.Image"), System.Drawing.Image)
        Me.mnuPrintPreview.Name = "mnuPrintPreview"
        Me.mnuPrintPreview.Size = New System.Drawing.Size(173, 22)
        Me.mnuPrintPreview.Text = "Förhandsgranska..."
        Me.mnuPrintPreview.Visible = False
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUndo, Me.mnuRedo, Me.toolStripMenuItem2, Me.mnuCut, Me.mnuCopy, Me.mnuPaste, Me.toolStripMenuItem3, Me.mnuFind})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(65, 20)
        Me.mnuEdit.Text = "Redigera"
        '
        'mnuUndo
        '
        Me.mnuUndo.Image = CType(resources.GetObject("mnuUndo.Image"), System.Drawing.Image)
        Me.mnuUndo.Name = "mnuUndo"
        Me.mnuUndo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.mnuUndo.Size = New System.Drawing.Size(155, 22)
        Me.mnuUndo.Text = "Ångra"
        '
        'mnuRedo
        '
        Me.mnuRedo.Image = CType(resources.GetObject("mnuRedo.Image"), System.Drawing.Image)
        Me.mnuRedo.Name = "mnuRedo"
        Me.mnuRedo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.mnuRedo.Size = New System.Drawing.Size(155, 22)
        Me.mnuRedo.Text = "Gör om"
        '
        'toolStripMenuItem2
        '
        Me.toolStripMenuItem2.Name = "toolStripMenuItem2"
        Me.toolStripMenuItem2.Size = New System.Drawing.Size(152, 6)
        '
        'mnuCut
        '
        Me.mnuCut.Image = CType(resources.GetObject("mnuCut.Image"), System.Drawing.Image)
        Me.mnuCut.Name = "mnuCut"
        Me.mnuCut.Size = New System.Drawing.Size(155, 22)
        Me.mnuCut.Text = "Klipp ut"
        '
        'mnuCopy
        '
        Me.mnuCopy.Image = CType(resources.GetObject("mnuCopy.Image"), System.Drawing.Image)
        Me.mnuCopy.Name = "mnuCopy"
        Me.mnuCopy.Size = New System.Drawing.Size(155, 22)
        Me.mnuCopy.Text = "Kopiera"
        '
        'mnuPaste
        '
        Me.mnuPaste.Image = CType(resources.GetObject("mnuPaste.Image"), System.Drawing.Image)
        Me.mnuPaste.Name = "mnuPaste"
        Me.mnuPaste.Size = New System.Drawing.Size(155, 22)
        Me.mnuPaste.Text = "Klistra in"
        '
        'toolStripMenuItem3
        '
        Me.toolStripMenuItem3.Name = "toolStripMenuItem3"
        Me.toolStripMenuItem3.Size = New System.Drawing.Size(152, 6)
        '
        'mnuFind
        '
        Me.mnuFind.Image = CType(resources.GetObject("mnuFind.Image"), System.Drawing.Image)
        Me.mnuFind.Name = "mnuFind"
        Me.mnuFind.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuFind.Size = New System.Drawing.Size(155, 22)
        Me.mnuFind.Text = "Sök..."
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRuler, Me.mnuMainToolbar})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(40, 20)
        Me.mnuView.Text = "Visa"
        '
        'mnuRuler
        '
        Me.mnuRuler.Name = "mnuRuler"
        Me.mnuRuler.Size = New System.Drawing.Size(149, 22)
        Me.mnuRuler.Text = "Formatmeny"
        '
        'mnuMainToolbar
        '
        Me.mnuMainToolbar.Name = "mnuMainToolbar"
        Me.mnuMainToolbar.Size = New System.Drawing.Size(149, 22)
        Me.mnuMainToolbar.Text = "Verktygsmeny"
        '
        'mnuInsert
        '
        Me.mnuInsert.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuInsertPicture, Me.mnuInsertDateTime})
        Me.mnuInsert.Name = "mnuInsert"
        Me.mnuInsert.Size = New System.Drawing.Size(53, 20)
        Me.mnuInsert.Text = "Infoga"
        '
        'mnuInsertPicture
        '
        Me.mnuInsertPicture.Image = CType(resources.GetObject("mnuInsertPicture.Image"), System.Drawing.Image)
        Me.mnuInsertPicture.Name = "mnuInsertPicture"
        Me.mnuInsertPicture.Size = New System.Drawing.Size(132, 22)
        Me.mnuInsertPicture.Text = "Bild..."
        '
        'mnuInsertDateTime
        '
        Me.mnuInsertDateTime.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmbDateTimeFormats, Me.toolStripSeparator1})
        Me.mnuInsertDateTime.Image = CType(resources.GetObject("mnuInsertDateTime.Image"), System.Drawing.Image)
        Me.mnuInsertDateTime.Name = "mnuInsertDateTime"
        Me.mnuInsertDateTime.Size = New System.Drawing.Size(132, 22)
        Me.mnuInsertDateTime.Text = "Datum/Tid"
        '
        'cmbDateTimeFormats
        '
        Me.cmbDateTimeFormats.AutoSize = False
        Me.cmbDateTimeFormats.BackColor = System.Drawing.Color.OldLace
        Me.cmbDateTimeFormats.DropDownHeight = 200
        Me.cmbDateTimeFormats.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDateTimeFormats.IntegralHeight = False
        Me.cmbDateTimeFormats.Name = "cmbDateTimeFormats"
        Me.cmbDateTimeFormats.Size = New System.Drawing.Size(200, 23)
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(257, 6)
        '
        'mnuFormat
        '
        Me.mnuFormat.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFont, Me.mnuColors, Me.toolStripMenuItem4, Me.toolStripMenuItem5})
        Me.mnuFormat.Name = "mnuFormat"
        Me.mnuFormat.Size = New System.Drawing.Size(57, 20)
        Me.mnuFormat.Text = "Format"
        '
        'mnuFont
        '
        Me.mnuFont.Image = CType(resources.GetObject("mnuFont.Image"), System.Drawing.Image)
        Me.mnuFont.Name = "mnuFont"
        Me.mnuFont.Size = New System.Drawing.Size(126, 22)
        Me.mnuFont.Text = "Typsnitt..."
        '
        'mnuColors
        '
        Me.mnuColors.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTextColor, Me.mnuHighlightColor})
        Me.mnuColors.Name = "mnuColors"
        Me.mnuColors.Size = New System.Drawing.Size(126, 22)
        Me.mnuColors.Text = "Färger"
        '
        'mnuTextColor
        '
        Me.mnuTextColor.Image = CType(resources.GetObject("mnuTextColor.Image"), System.Drawing.Image)
        Me.mnuTextColor.Name = "mnuTextColor"
        Me.mnuTextColor.Size = New System.Drawing.Size(157, 22)
        Me.mnuTextColor.Text = "Text färg..."
        '
        'mnuHighlightColor
        '
        Me.mnuHighlightColor.Image = CType(resources.GetObject("mnuHighlightColor.Image"), System.Drawing.Image)
        Me.mnuHighlightColor.Name = "mnuHighlightColor"
        Me.mnuHighlightColor.Size = New System.Drawing.Size(157, 22)
        Me.mnuHighlightColor.Text = "Highlight färg..."
        '
        'toolStripMenuItem4
        '
        Me.toolStripMenuItem4.Name = "toolStripMenuItem4"
        Me.toolStripMenuItem4.Size = New System.Drawing.Size(123, 6)
        '
        'toolStripMenuItem5
        '
        Me.toolStripMenuItem5.Name = "toolStripMenuItem5"
        Me.toolStripMenuItem5.Size = New System.Drawing.Size(123, 6)
        '
        'Toolbox_Formatting
        '
        Me.Toolbox_Formatting.BackColor = System.Drawing.Color.Transparent
        Me.Toolbox_Formatting.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmbFontName, Me.cmbFontSize, Me.sepTBFormatting1, Me.btnBold, Me.btnItalic, Me.btnUnderline, Me.btnStrikeThrough, Me.sepTBFormatting2, Me.btnAlignLeft, Me.btnAlignCenter, Me.btnAlignRight, Me.toolStripSeparator2, Me.btnBulletedList})
        Me.Toolbox_Formatting.Location = New System.Drawing.Point(0, 49)
        Me.Toolbox_Formatting.Name = "Toolbox_Formatting"
        Me.Toolbox_Formatting.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.Toolbox_Formatting.Size = New System.Drawing.Size(853, 25)
        Me.Toolbox_Formatting.TabIndex = 6
        Me.Toolbox_Formatting.Text = "toolStrip1"
        '
        'cmbFontName
        '
        Me.cmbFontName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbFontName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbFontName.DropDownHeight = 300
        Me.cmbFontName.IntegralHeight = False
        Me.cmbFontName.Name = "cmbFontName"
        Me.cmbFontName.Size = New System.Drawing.Size(198, 25)
        '
        'cmbFontSize
        '
        Me.cmbFontSize.AutoSize = False
        Me.cmbFontSize.DropDownHeight = 200
        Me.cmbFontSize.IntegralHeight = False
        Me.cmbFontSize.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "30", "36", "48", "60", "72", "85", "100"})
        Me.cmbFontSize.MaxDropDownItems = 20
        Me.cmbFontSize.Name = "cmbFontSize"
        Me.cmbFontSize.Size = New System.Drawing.Size(58, 23)
        Me.cmbFontSize.Text = "8"
        '
        'sepTBFormatting1
        '
        Me.sepTBFormatting1.Name = "sepTBFormatting1"
        Me.sepTBFormatting1.Size = New System.Drawing.Size(6, 25)
        '
        'btnBold
        '
        Me.btnBold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnBold.Image = CType(resources.GetObject("btnBold.Image"), System.Drawing.Image)
        Me.btnBold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnBold.Name = "btnBold"
        Me.btnBold.Size = New System.Drawing.Size(23, 22)
        '
        'btnItalic
        '
        Me.btnItalic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnItalic.Image = CType(resources.GetObject("btnItalic.Image"), System.Drawing.Image)
        Me.btnItalic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnItalic.Name = "btnItalic"
        Me.btnItalic.Size = New System.Drawing.Size(23, 22)
        '
        'btnUnderline
        '
        Me.btnUnderline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUnderline.Image = CType(resources.GetObject("btnUnderline.Image"), System.Drawing.Image)
        Me.btnUnderline.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUnderline.Name = "btnUnderline"
        Me.btnUnderline.Size = New System.Drawing.Size(23, 22)
        '
        'btnStrikeThrough
        '
        Me.btnStrikeThrough.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnStrikeThrough.Image = CType(resources.GetObject("btnStrikeThrough.Image"), System.Drawing.Image)
        Me.btnStrikeThrough.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnStrikeThrough.Name = "btnStrikeThrough"
        Me.btnStrikeThrough.Size = New System.Drawing.Size(23, 22)
        '
        'sepTBFormatting2
        '
        Me.sepTBFormatting2.Name = "sepTBFormatting2"
        Me.sepTBFormatting2.Size = New System.Drawing.Size(6, 25)
        '
        'btnAlignLeft
        '
        Me.btnAlignLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAlignLeft.Image = CType(resources.GetObject("btnAlignLeft.Image"), System.Drawing.Image)
        Me.btnAlignLeft.ImageTransparentColor = System.Drawing.Color.Black
        Me.btnAlignLeft.Name = "btnAlignLeft"
        Me.btnAlignLeft.Size = New System.Drawing.Size(23, 22)
        '
        'btnAlignCenter
        '
        Me.btnAlignCenter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAlignCenter.Image = CType(resources.GetObject("btnAlignCenter.Image"), System.Drawing.Image)
        Me.btnAlignCenter.ImageTransparentColor = System.Drawing.Color.Black
        Me.btnAlignCenter.Name = "btnAlignCenter"
        Me.btnAlignCenter.Size = New System.Drawing.Size(23, 22)
        '
        'btnAlignRight
        '
        Me.btnAlignRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAlignRight.Image = CType(resources.GetObject("btnAlignRight.Image"), System.Drawing.Image)
        Me.btnAlignRight.ImageTransparentColor = System.Drawing.Color.Black
        Me.btnAlignRight.Name = "btnAlignRight"
        Me.btnAlignRight.Size = New System.Drawing.Size(23, 22)
        '
        'toolStripSeparator2
        '
        Me.toolStripSeparator2.Name = "toolStripSeparator2"
        Me.toolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnBulletedList
        '
        Me.btnBulletedList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnBulletedList.Image = CType(resources.GetObject("btnBulletedList.Image"), System.Drawing.Image)
        Me.btnBulletedList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnBulletedList.Name = "btnBulletedList"
        Me.btnBulletedList.Size = New System.Drawing.Size(23, 22)
        Me.btnBulletedList.Text = "toolStripButton2"
        '
        'Toolbox_Main
        '
        Me.Toolbox_Main.BackColor = System.Drawing.Color.Transparent
        Me.Toolbox_Main.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNew, Me.btnOpen, Me.btnSave, Me.sepTBMain1, Me.btnPrint, Me.btnPrintPreview, Me.sepTBMain2, Me.btnCut, Me.btnCopy, Me.btnPaste, Me.sepTBMain3, Me.btnUndo, Me.btnRedo, Me.toolStripSeparator6})
        Me.Toolbox_Main.Location = New System.Drawing.Point(0, 24)
        Me.Toolbox_Main.Name = "Toolbox_Main"
        Me.Toolbox_Main.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.Toolbox_Main.Size = New System.Drawing.Size(853, 25)
        Me.Toolbox_Main.TabIndex = 5
        Me.Toolbox_Main.Text = "toolStrip1"
        '
        'btnNew
        '
        Me.btnNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNew.Image = CType(resources.GetObject("btnNew.Image"), System.Drawing.Image)
        Me.btnNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(23, 22)
        '
        'btnOpen
        '
        Me.btnOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOpen.Image = CType(resources.GetObject("btnOpen.Image"), System.Drawing.Image)
        Me.btnOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(23, 22)
        '
        'btnSave
        '
        Me.btnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(23, 22)
        '
        'sepTBMain1
        '
        Me.sepTBMain1.Name = "sepTBMain1"
        Me.sepTBMain1.Size = New System.Drawing.Size(6, 25)
        '
        'btnPrint
        '
        Me.btnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPrint.Image = CType(resources.GetObject("btnPrint.Image"), System.Drawing.Image)
        Me.btnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(23, 22)
        Me.btnPrint.Visible = False
        '
        'btnPrintPreview
        '
        Me.btnPrintPreview.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPrintPreview.Image = CType(resources.GetObject("btnPrintPreview.Image"), System.Drawing.Image)
        Me.btnPrintPreview.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrintPreview.Name = "btnPrintPreview"
        Me.btnPrintPreview.Size = New System.Drawing.Size(23, 22)
        Me.btnPrintPreview.Visible = False
        '
        'sepTBMain2
        '
        Me.sepTBMain2.Name = "sepTBMain2"
        Me.sepTBMain2.Size = New System.Drawing.Size(6, 25)
        Me.sepTBMain2.Visible = False
        '
        'btnCut
        '
        Me.btnCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCut.Image = CType(resources.GetObject("btnCut.Image"), System.Drawing.Image)
        Me.btnCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCut.Name = "btnCut"
        Me.btnCut.Size = New System.Drawing.Size(23, 22)
        '
        'btnCopy
        '
        Me.btnCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCopy.Image = CType(resources.GetObject("btnCopy.Image"), System.Drawing.Image)
        Me.btnCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(23, 22)
        '
        'btnPaste
        '
        Me.btnPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPaste.Image = CType(resources.GetObject("btnPaste.Image"), System.Drawing.Image)
        Me.btnPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Size = New System.Drawing.Size(23, 22)
        '
        'sepTBMain3
        '
        Me.sepTBMain3.Name = "sepTBMain3"
        Me.sepTBMain3.Size = New System.Drawing.Size(6, 25)
        '
        'btnUndo
        '
        Me.btnUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUndo.Image = CType(resources.GetObject("btnUndo.Image"), System.Drawing.Image)
        Me.btnUndo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Size = New System.Drawing.Size(23, 22)
        '
        'btnRedo
        '
        Me.btnRedo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRedo.Image = CType(resources.GetObject("btnRedo.Image"), System.Drawing.Image)
        Me.btnRedo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRedo.Name = "btnRedo"
        Me.btnRedo.Size = New System.Drawing.Size(23, 22)
        '
        'toolStripSeparator6
        '
        Me.toolStripSeparator6.Name = "toolStripSeparator6"
        Me.toolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Location = New System.Drawing.Point(0, 74)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(853, 478)
        Me.RichTextBox1.TabIndex = 7
        Me.RichTextBox1.Text = ""
        '
        'PrintDialog1
        '
        Me.PrintDialog1.Document = Me.PrintDocument1
        Me.PrintDialog1.UseEXDialog = True
        '
        'PrintDocument1
        '
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Document = Me.PrintDocument1
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        '
        'frmEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(853, 610)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.Toolbox_Formatting)
        Me.Controls.Add(Me.Toolbox_Main)
        Me.Controls.Add(Me.TextEditorMenu)
        Me.Controls.Add(Me.PanelEx1)
        Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmEditor"
        Me.Text = "Redigera text"
        Me.PanelEx1.ResumeLayout(False)
        Me.TextEditorMenu.ResumeLayout(False)
        Me.TextEditorMenu.PerformLayout()
        Me.Toolbox_Formatting.ResumeLayout(False)
        Me.Toolbox_Formatting.PerformLayout()
        Me.Toolbox_Main.ResumeLayout(False)
        Me.Toolbox_Main.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
#Region "Components"
#Region "Menu"
    Private WithEvents TextEditorMenu As System.Windows.Forms.MenuStrip
#Region "File Menu"
    Private WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuNew As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuOpen As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuSaveAs As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents toolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mnuPrint As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuPrintPreview As System.Windows.Forms.ToolStripMenuItem
#End Region
#Region "Edit Menu"
    Private WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuUndo As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuRedo As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents toolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mnuCut As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuCopy As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuPaste As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents toolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mnuFind As System.Windows.Forms.ToolStripMenuItem
#End Region
#Region "View Menu"
    Private WithEvents mnuView As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuRuler As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuMainToolbar As System.Windows.Forms.ToolStripMenuItem
#End Region
#Region "Insert Menu"
    Private WithEvents mnuInsert As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuInsertPicture As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuInsertDateTime As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmbDateTimeFormats As System.Windows.Forms.ToolStripComboBox
    Private WithEvents toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
#End Region
#Region "Format Menu"
    Private WithEvents mnuFormat As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuFont As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuColors As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuTextColor As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuHighlightColor As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents toolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents toolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
#End Region
#End Region
#Region "Toolbox"
    Private WithEvents Toolbox_Formatting As System.Windows.Forms.ToolStrip
    Private WithEvents cmbFontName As System.Windows.Forms.ToolStripComboBox
    Private WithEvents cmbFontSize As System.Windows.Forms.ToolStripComboBox
    Private WithEvents sepTBFormatting1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents btnBold As System.Windows.Forms.ToolStripButton
    Private WithEvents btnItalic As System.Windows.Forms.ToolStripButton
    Private WithEvents btnUnderline As System.Windows.Forms.ToolStripButton
    Private WithEvents btnStrikeThrough As System.Windows.Forms.ToolStripButton
    Private WithEvents sepTBFormatting2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents btnAlignLeft As System.Windows.Forms.ToolStripButton
    Private WithEvents btnAlignCenter As System.Windows.Forms.ToolStripButton
    Private WithEvents btnAlignRight As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents btnBulletedList As System.Windows.Forms.ToolStripButton
    Private WithEvents Toolbox_Main As System.Windows.Forms.ToolStrip
    Private WithEvents btnNew As System.Windows.Forms.ToolStripButton
    Private WithEvents btnOpen As System.Windows.Forms.ToolStripButton
    Private WithEvents btnSave As System.Windows.Forms.ToolStripButton
    Private WithEvents sepTBMain1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents btnPrint As System.Windows.Forms.ToolStripButton
    Private WithEvents btnPrintPreview As System.Windows.Forms.ToolStripButton
    Private WithEvents sepTBMain2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents btnCut As System.Windows.Forms.ToolStripButton
    Private WithEvents btnCopy As System.Windows.Forms.ToolStripButton
    Private WithEvents btnPaste As System.Windows.Forms.ToolStripButton
    Private WithEvents sepTBMain3 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents btnUndo As System.Windows.Forms.ToolStripButton
    Private WithEvents btnRedo As System.Windows.Forms.ToolStripButton
    Private WithEvents toolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
#End Region
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
#End Region
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
