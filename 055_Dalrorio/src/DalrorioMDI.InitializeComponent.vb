Partial Public Class DalrorioMDI
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DalrorioMDI))
        Me.ContextMenu2 = New System.Windows.Forms.ContextMenu()
        Me.Visa_Fastighetsägare = New System.Windows.Forms.MenuItem()
        Me.Menu_Stadsdel = New System.Windows.Forms.MenuItem()
        Me.Menu_Verksamhet = New System.Windows.Forms.MenuItem()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.Visa_Fastigheter = New System.Windows.Forms.MenuItem()
        Me.Visa_Område = New System.Windows.Forms.MenuItem()
        Me.Visa_Hyresgäster = New System.Windows.Forms.MenuItem()
        Me.Sep_ext = New System.Windows.Forms.MenuItem()
        Me.Visa_externa = New System.Windows.Forms.MenuItem()
        Me.LED_KÖ_SEP = New System.Windows.Forms.MenuItem()
        Me.Visa_KÖ = New System.Windows.Forms.MenuItem()
        Me.Visa_LO = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.Visa_Kategorier = New System.Windows.Forms.MenuItem()
        Me.Visa_Typer = New System.Windows.Forms.MenuItem()
        Me.Visa_Koder = New System.Windows.Forms.MenuItem()
        Me.Menu_Vind = New System.Windows.Forms.MenuItem()
        Me.Visa_AviPåmtexter = New System.Windows.Forms.MenuItem()
        Me.TF_Koder = New System.Windows.Forms.MenuItem()
        Me.TF_Intervall = New System.Windows.Forms.MenuItem()
        Me.Menu_Hyresomkostnader = New System.Windows.Forms.MenuItem()
        Me.Visa_motpart = New System.Windows.Forms.MenuItem()
        Me.Menu_prioritering = New System.Windows.Forms.MenuItem()
        Me.Visa_KPI = New System.Windows.Forms.MenuItem()
        Me.MenuNycklarSep = New System.Windows.Forms.MenuItem()
        Me.Menu_serviceavtal = New System.Windows.Forms.MenuItem()
        Me.MenuNycklar = New System.Windows.Forms.MenuItem()
        Me.Visa_Nyckeltyper = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.Visa_Kontoplan = New System.Windows.Forms.MenuItem()
        Me.Visa_Bokföringskonton = New System.Windows.Forms.MenuItem()
        Me.MenuItem19 = New System.Windows.Forms.MenuItem()
        Me.VisaAjournaler = New System.Windows.Forms.MenuItem()
        Me.VisaIjournaler = New System.Windows.Forms.MenuItem()
        Me.Visabrfjournalersep = New System.Windows.Forms.MenuItem()
        Me.VIsaINFjournaler = New System.Windows.Forms.MenuItem()
        Me.VIsaYTFjournaler = New System.Windows.Forms.MenuItem()
        Me.Dep_Sep = New System.Windows.Forms.MenuItem()
        Me.VisaDepJournaler = New System.Windows.Forms.MenuItem()
        Me.sep_outhyrt = New System.Windows.Forms.MenuItem()
        Me.Visa_Outhyrt = New System.Windows.Forms.MenuItem()
        Me.MenuItem18 = New System.Windows.Forms.MenuItem()
        Me.Visa_Uppsägningstider = New System.Windows.Forms.MenuItem()
        Me.Visa_Förlängningstider = New System.Windows.Forms.MenuItem()
        Me.MenuItem10 = New System.Windows.Forms.MenuItem()
        Me.Visa_Dokumenttyper = New System.Windows.Forms.MenuItem()
        Me.Sep_Dokumenttyper = New System.Windows.Forms.MenuItem()
        Me.TF = New System.Windows.Forms.MenuItem()
        Me.TF_Rum = New System.Windows.Forms.MenuItem()
        Me.TF_Rumsdelar = New System.Windows.Forms.MenuItem()
        Me.TF_Utrustning = New System.Windows.Forms.MenuItem()
        Me.TF_Händelsetyper = New System.Windows.Forms.MenuItem()
        Me.Sep_TF = New System.Windows.Forms.MenuItem()
        Me.Visa_Inställningar = New System.Windows.Forms.MenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.MenuItem12 = New System.Windows.Forms.MenuItem()
        Me.MenuItem13 = New System.Windows.Forms.MenuItem()
        Me.MenuItem14 = New System.Windows.Forms.MenuItem()
        Me.MenuItem16 = New System.Windows.Forms.MenuItem()
        Me.MenuItem17 = New System.Windows.Forms.MenuItem()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.Arkiv = New System.Windows.Forms.MenuItem()
        Me.Avsluta = New System.Windows.Forms.MenuItem()
        Me.Menu_Visa = New System.Windows.Forms.MenuItem()
        Me.Menu_Visa_MO = New System.Windows.Forms.MenuItem()
        Me.Menu_Visa_INB = New System.Windows.Forms.MenuItem()
        Me.MenuItem26 = New System.Windows.Forms.MenuItem()
        Me.Skapa_Ägare = New System.Windows.Forms.MenuItem()
        Me.Skapa_fastighet = New System.Windows.Forms.MenuItem()
        Me.Skapa_Hyresobjekt = New System.Windows.Forms.MenuItem()
        Me.Skapa_Hyresgäst = New System.Windows.Forms.MenuItem()
        Me.Skapa_Avtal = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.Taenbackup = New System.Windows.Forms.MenuItem()
        Me.Återställenbackup = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuItem11 = New System.Windows.Forms.MenuItem()
        Me.Senddatabase = New System.Windows.Forms.MenuItem()
        Me.Getdatabase = New System.Windows.Forms.MenuItem()
        Me.sep_fjarrsupport = New System.Windows.Forms.MenuItem()
        Me.Fjarrsupport = New System.Windows.Forms.MenuItem()
        Me.Beställ_Aviblanketter = New System.Windows.Forms.MenuItem()
        Me.MenuItem15 = New System.Windows.Forms.MenuItem()
        Me.HJÄLP = New System.Windows.Forms.MenuItem()
        Me.Hjälp_Index = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.Userinfo = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.Refresh_dbs = New System.Windows.Forms.MenuItem()
        Me.MenuItem25 = New System.Windows.Forms.MenuItem()
        Me.Statistik = New System.Windows.Forms.MenuItem()
        Me.OM = New System.Windows.Forms.MenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.ContextMenu3 = New System.Windows.Forms.ContextMenu()
        Me.Menu_Indexräknare = New System.Windows.Forms.MenuItem()
        Me.MenuItem21 = New System.Windows.Forms.MenuItem()
        Me.MenuItem22 = New System.Windows.Forms.MenuItem()
        Me.MenuItem23 = New System.Windows.Forms.MenuItem()
        Me.Menu_Webfelanmälan = New System.Windows.Forms.MenuItem()
        Me.Menu_Webintresse_sep = New System.Windows.Forms.MenuItem()
        Me.Menu_Webintresse = New System.Windows.Forms.MenuItem()
        Me.sep_dfmobil = New System.Windows.Forms.MenuItem()
        Me.Menu_dfmobil = New System.Windows.Forms.MenuItem()
        Me.Menu_Lghsep = New System.Windows.Forms.MenuItem()
        Me.Menu_Lghregister = New System.Windows.Forms.MenuItem()
        Me.Uppdelningytor_sep = New System.Windows.Forms.MenuItem()
        Me.Uppdelningytor = New System.Windows.Forms.MenuItem()
        Me.Menu_Historiksep = New System.Windows.Forms.MenuItem()
        Me.Menu_Historik = New System.Windows.Forms.MenuItem()
        Me.BRF_Historik = New System.Windows.Forms.MenuItem()
        Me.MenuItem24 = New System.Windows.Forms.MenuItem()
        Me.MenuItem20 = New System.Windows.Forms.MenuItem()
        Me.Menu_Skrivutavier = New System.Windows.Forms.MenuItem()
        Me.sep_extprog = New System.Windows.Forms.MenuItem()
        Me.Extprog = New System.Windows.Forms.MenuItem()
        Me.menu_inläsning = New System.Windows.Forms.MenuItem()
        Me.menu_inläsningsep = New System.Windows.Forms.MenuItem()
        Me.menu_shis = New System.Windows.Forms.MenuItem()
        Me.menu_exporttillexcel = New System.Windows.Forms.MenuItem()
        Me.menu_shissep = New System.Windows.Forms.MenuItem()
        Me.menu_forvportsep = New System.Windows.Forms.MenuItem()
        Me.menu_forvaltarportalen = New System.Windows.Forms.MenuItem()
        Me.menu_autorapporter = New System.Windows.Forms.MenuItem()
        Me.Sep_HGPortal = New System.Windows.Forms.MenuItem()
        Me.Menu_HGPortal = New System.Windows.Forms.MenuItem()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.But_Minaobjekt = New System.Windows.Forms.ToolStripButton()
        Me.But_Inbetalningar = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.But_Visa = New System.Windows.Forms.ToolStripButton()
        Me.But_Rapporter = New System.Windows.Forms.ToolStripButton()
        Me.But_Verktyg = New System.Windows.Forms.ToolStripButton()
        Me.But_Verktyg1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.IndexräknareToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SIEÖverföringToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WebfelanmälanToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LägenhetsregisterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UppdelningSammanslagningAvLokalytorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HistorikToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SkapaBrevToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExternaProgramToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AaaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FörvaltarportalenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DinafastigheterMobilToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.But_SkapaÄgare = New System.Windows.Forms.ToolStripButton()
        Me.But_SkapaFastighet = New System.Windows.Forms.ToolStripButton()
        Me.But_SkapaHyresobjekt = New System.Windows.Forms.ToolStripButton()
        Me.But_SkapaHyresgäst = New System.Windows.Forms.ToolStripButton()
        Me.But_SkapaAvtal = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.But_Komihåg = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.But_Avisering = New System.Windows.Forms.ToolStripButton()
        Me.But_Hyresförändring = New System.Windows.Forms.ToolStripButton()
        Me.But_Påminnelse = New System.Windows.Forms.ToolStripButton()
        Me.ItemContainer5 = New DevComponents.DotNetBar.ItemContainer()
        Me.CheckBoxItem3 = New DevComponents.DotNetBar.CheckBoxItem()
        Me.CheckBoxItem4 = New DevComponents.DotNetBar.CheckBoxItem()
        Me.ItemContainer4 = New DevComponents.DotNetBar.ItemContainer()
        Me.CheckBoxItem1 = New DevComponents.DotNetBar.CheckBoxItem()
        Me.CheckBoxItem2 = New DevComponents.DotNetBar.CheckBoxItem()
        Me.TextBoxItem1 = New DevComponents.DotNetBar.TextBoxItem()
        Me.ComboBoxItem4 = New DevComponents.DotNetBar.ComboBoxItem()
        Me.ButtonItem1 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem11 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem12 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem13 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem4 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem5 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem8 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem9 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem10 = New DevComponents.DotNetBar.ButtonItem()
        Me.ItemContainer8 = New DevComponents.DotNetBar.ItemContainer()
        Me.LabelItem4 = New DevComponents.DotNetBar.LabelItem()
        Me.ComboBoxItem3 = New DevComponents.DotNetBar.ComboBoxItem()
        Me.ButtonItem3 = New DevComponents.DotNetBar.ButtonItem()
        Me.ItemContainer6 = New DevComponents.DotNetBar.ItemContainer()
        Me.LabelItem1 = New DevComponents.DotNetBar.LabelItem()
        Me.ComboBoxItem1 = New DevComponents.DotNetBar.ComboBoxItem()
        Me.LabelItem2 = New DevComponents.DotNetBar.LabelItem()
        Me.TextBoxItem2 = New DevComponents.DotNetBar.TextBoxItem()
        Me.ItemContainer7 = New DevComponents.DotNetBar.ItemContainer()
        Me.LabelItem3 = New DevComponents.DotNetBar.LabelItem()
        Me.ComboBoxItem2 = New DevComponents.DotNetBar.ComboBoxItem()
        Me.ButtonItem2 = New DevComponents.DotNetBar.ButtonItem()
        Me.StyleManager1 = New DevComponents.DotNetBar.StyleManager(Me.components)
        Me.UserTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Menu_MO = New System.Windows.Forms.ContextMenu()
        Me.MO_ChangeÄG = New System.Windows.Forms.MenuItem()
        Me.MO_ChangeFA = New System.Windows.Forms.MenuItem()
        Me.MO_ChangeHO = New System.Windows.Forms.MenuItem()
        Me.MenuItem37 = New System.Windows.Forms.MenuItem()
        Me.MO_Visaavtalsinfo = New System.Windows.Forms.MenuItem()
        Me.MenuItem39 = New System.Windows.Forms.MenuItem()
        Me.MO_Changekol = New System.Windows.Forms.MenuItem()
        Me.MenuItem41 = New System.Windows.Forms.MenuItem()
        Me.MO_Skrivut = New System.Windows.Forms.MenuItem()
        Me.MO_Export = New System.Windows.Forms.MenuItem()
        Me.ButtonItem39 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem40 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem6 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem20 = New DevComponents.DotNetBar.ButtonItem()
        Me.CheckBoxItem10 = New DevComponents.DotNetBar.CheckBoxItem()
        Me.CheckBoxItem11 = New DevComponents.DotNetBar.CheckBoxItem()
        Me.CheckBoxItem12 = New DevComponents.DotNetBar.CheckBoxItem()
        Me.LabelItem5 = New DevComponents.DotNetBar.LabelItem()
        Me.ComboBoxItem5 = New DevComponents.DotNetBar.ComboBoxItem()
        Me.TextBoxItem4 = New DevComponents.DotNetBar.TextBoxItem()
        Me.CheckBoxItem5 = New DevComponents.DotNetBar.CheckBoxItem()
        Me.CheckBoxItem6 = New DevComponents.DotNetBar.CheckBoxItem()
        Me.Button_Skapaägare = New DevComponents.DotNetBar.ButtonItem()
        Me.Button_Skapafastighet = New DevComponents.DotNetBar.ButtonItem()
        Me.Button_Skapahyresobjekt = New DevComponents.DotNetBar.ButtonItem()
        Me.Button_Skapahyresgäst = New DevComponents.DotNetBar.ButtonItem()
        Me.Button_Skapaavtal = New DevComponents.DotNetBar.ButtonItem()
        Me.LabelItem6 = New DevComponents.DotNetBar.LabelItem()
        Me.ComboBoxItem6 = New DevComponents.DotNetBar.ComboBoxItem()
        Me.LabelItem7 = New DevComponents.DotNetBar.LabelItem()
        Me.TextBoxItem3 = New DevComponents.DotNetBar.TextBoxItem()
        Me.LabelItem10 = New DevComponents.DotNetBar.LabelItem()
        Me.LabelItem8 = New DevComponents.DotNetBar.LabelItem()
        Me.ComboBoxItem7 = New DevComponents.DotNetBar.ComboBoxItem()
        Me.LabelItem9 = New DevComponents.DotNetBar.LabelItem()
        Me.ButtonItem7 = New DevComponents.DotNetBar.ButtonItem()
        Me.StyleManager2 = New DevComponents.DotNetBar.StyleManager(Me.components)
        Me.MenuItem27 = New System.Windows.Forms.MenuItem()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenu2
        '
        Me.ContextMenu2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Visa_Fastighetsägare, Me.Menu_Stadsdel, Me.Menu_Verksamhet, Me.MenuItem8, Me.Visa_Fastigheter, Me.Visa_Område, Me.Visa_Hyresgäster, Me.Sep_ext, Me.Visa_externa, Me.MenuItem27, Me.LED_KÖ_SEP, Me.Visa_KÖ, Me.Visa_LO, Me.MenuItem3, Me.Visa_Kategorier, Me.Visa_Typer, Me.Visa_Koder, Me.Menu_Vind, Me.Menu_Hyresomkostnader, Me.Visa_AviPåmtexter, Me.TF_Koder, Me.TF_Intervall, Me.Visa_motpart, Me.Menu_prioritering, Me.Visa_KPI, Me.MenuNycklarSep, Me.Menu_serviceavtal, Me.MenuNycklar, Me.Visa_Nyckeltyper, Me.MenuItem6, Me.Visa_Kontoplan, Me.Visa_Bokföringskonton, Me.MenuItem19, Me.MenuItem18, Me.Visa_Uppsägningstider, Me.Visa_Förlängningstider, Me.MenuItem10, Me.Visa_Dokumenttyper, Me.Sep_Dokumenttyper, Me.TF, Me.Sep_TF, Me.Visa_Inställningar})
        '
        'Visa_Fastighetsägare
        '
        Me.Visa_Fastighetsägare.Index = 0
        Me.Visa_Fastighetsägare.Text = "Fastighetsägare"
        '
        'Menu_Stadsdel
        '
        Me.Menu_Stadsdel.Index = 1
        Me.Menu_Stadsdel.Text = "Stadsdelsförvaltningar"
        Me.Menu_Stadsdel.Visible = False
        '
        'Menu_Verksamhet
        '
        Me.Menu_Verksamhet.Index = 2
        Me.Menu_Verksamhet.Text = "Verksamhetsinriktning"
        Me.Menu_Verksamhet.Visible = False
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 3
        Me.MenuItem8.Text = "-"
        '
        'Visa_Fastigheter
        '
        Me.Visa_Fastigheter.Index = 4
        Me.Visa_Fastigheter.Text = "Fastigheter"
        '
        'Visa_Område
        '
        Me.Visa_Område.Index = 5
        Me.Visa_Område.Text = "Område"
        Me.Visa_Område.Visible = False
        '
        'Visa_Hyresgäster
        '
        Me.Visa_Hyresgäster.Index = 6
        Me.Visa_Hyresgäster.Text = "Hyresgäster"
        '
        'Sep_ext
        '
        Me.Sep_ext.Index = 7
        Me.Sep_ext.Text = "-"
        Me.Sep_ext.Visible = False
        '
        'Visa_externa
        '
        Me.Visa_externa.Index = 8
        Me.Visa_externa.Text = "Externa kontakter"
        Me.Visa_externa.Visible = False
        '
        'LED_KÖ_SEP
        '
        Me.LED_KÖ_SEP.Index = 10
        Me.LED_KÖ_SEP.Text = "-"
        Me.LED_KÖ_SEP.Visible = False
        '
        'Visa_KÖ
        '
        Me.Visa_KÖ.Index = 11
        Me.Visa_KÖ.Text = "Sökande/Köhantering"
        Me.Visa_KÖ.Visible = False
        '
        'Visa_LO
        '
        Me.Visa_LO.Index = 12
        Me.Visa_LO.Text = "Lediga objekt"
        Me.Visa_LO.Visible = False
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 13
        Me.MenuItem3.Text = "-"
        '
        'Visa_Kategorier
        '
        Me.Visa_Kategorier.Index = 14
        Me.Visa_Kategorier.Text = "Kategorier"
        '
        'Visa_Typer
        '
        Me.Visa_Typer.Index = 15
        Me.Visa_Typer.Text = "Typer"
        '
        'Visa_Koder
        '
        Me.Visa_Koder.Index = 16
        Me.Visa_Koder.Text = "Tilläggskoder"
        '
        'Menu_Vind
        '
        Me.Menu_Vind.Index = 17
        Me.Menu_Vind.Text = "Vinds- och Förrådsutrymmen"
        '
        'Visa_AviPåmtexter
        '
        Me.Visa_AviPåmtexter.Index = 18
        Me.Visa_AviPåmtexter.Text = "Avi-/ och påminnelsetexter"
        Me.Visa_AviPåmtexter.Visible = False
        '
        'TF_Koder
        '
        Me.TF_Koder.Index = 19
        Me.TF_Koder.Text = "Åtgärdskoder"
        '
        'Visa_motpart
        '
        Me.Visa_motpart.Index = 20
        Me.Visa_motpart.Text = "Motpart"
        Me.Visa_motpart.Visible = False
        '
        'Menu_prioritering
        '
        Me.Menu_prioritering.Index = 21
        Me.Menu_prioritering.Text = "Prioritering"
        Me.Menu_prioritering.Visible = False
        '
        'Visa_KPI
        '
        Me.Visa_KPI.Index = 22
        Me.Visa_KPI.Text = "Konsumentprisindex - KPI"
        '
        'MenuNycklarSep
        '
        Me.MenuNycklarSep.Index = 23
        Me.MenuNycklarSep.Text = "-"
        '
        'Menu_serviceavtal
        '
        Me.Menu_serviceavtal.Index = 24
        Me.Menu_serviceavtal.Text = "Serviceavtal"
        Me.Menu_serviceavtal.Visible = False
        '
        'MenuNycklar
        '
        Me.MenuNycklar.Index = 25
        Me.MenuNycklar.Text = "Nyckelhantering"
        '
        'Visa_Nyckeltyper
        '
        Me.Visa_Nyckeltyper.Index = 26
        Me.Visa_Nyckeltyper.Text = "Nyckeltyper"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 27
        Me.MenuItem6.Text = "-"
        '
        'Visa_Kontoplan
        '
        Me.Visa_Kontoplan.Index = 28
        Me.Visa_Kontoplan.Text = "Kontoplan"
        '
        'Visa_Bokföringskonton
        '
        Me.Visa_Bokföringskonton.Index = 29
        Me.Visa_Bokföringskonton.Text = "Bokföringskonton"
        '
        'MenuItem19
        '
        Me.MenuItem19.Index = 30
        Me.MenuItem19.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.VisaAjournaler, Me.VisaIjournaler, Me.Visabrfjournalersep, Me.VIsaINFjournaler, Me.VIsaYTFjournaler, Me.Dep_Sep, Me.VisaDepJournaler, Me.sep_outhyrt, Me.Visa_Outhyrt})
        Me.MenuItem19.Text = "Journaler"
        '
        'VisaAjournaler
        '
        Me.VisaAjournaler.Index = 0
        Me.VisaAjournaler.Text = "Aviseringsjournaler"
        '
        'VisaIjournaler
        '
        Me.VisaIjournaler.Index = 1
        Me.VisaIjournaler.Text = "Inbetalningsjournaler"
        '
        'Visabrfjournalersep
        '
        Me.Visabrfjournalersep.Index = 2
        Me.Visabrfjournalersep.Text = "-"
        Me.Visabrfjournalersep.Visible = False
        '
        'VIsaINFjournaler
        '
        Me.VIsaINFjournaler.Index = 3
        Me.VIsaINFjournaler.Text = "Inrefondjournaler"
        Me.VIsaINFjournaler.Visible = False
        '
        'VIsaYTFjournaler
        '
        Me.VIsaYTFjournaler.Index = 4
        Me.VIsaYTFjournaler.Text = "Yttrefondjournaler"
        Me.VIsaYTFjournaler.Visible = False
        '
        'Dep_Sep
        '
        Me.Dep_Sep.Index = 5
        Me.Dep_Sep.Text = "-"
        Me.Dep_Sep.Visible = False
        '
        'VisaDepJournaler
        '
        Me.VisaDepJournaler.Index = 6
        Me.VisaDepJournaler.Text = "Depositionsjournaler"
        Me.VisaDepJournaler.Visible = False
        '
        'sep_outhyrt
        '
        Me.sep_outhyrt.Index = 7
        Me.sep_outhyrt.Text = "-"
        Me.sep_outhyrt.Visible = False
        '
        'Visa_Outhyrt
        '
        Me.Visa_Outhyrt.Index = 8
        Me.Visa_Outhyrt.Text = "Outhyrt journaler"
        Me.Visa_Outhyrt.Visible = False
        '
        'MenuItem18
        '
        Me.MenuItem18.Index = 31
        Me.MenuItem18.Text = "-"
        '
        'Visa_Uppsägningstider
        '
        Me.Visa_Uppsägningstider.Index = 32
        Me.Visa_Uppsägningstider.Text = "Uppsägningstider"
        '
        'Visa_Förlängningstider
        '
        Me.Visa_Förlängningstider.Index = 33
        Me.Visa_Förlängningstider.Text = "Förlängningstider"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 34
        Me.MenuItem10.Text = "-"
        '
        'Visa_Dokumenttyper
        '
        Me.Visa_Dokumenttyper.Index = 35
        Me.Visa_Dokumenttyper.Text = "Dokumenttyper"
        Me.Visa_Dokumenttyper.Visible = False
        '
        'Sep_Dokumenttyper
        '
        Me.Sep_Dokumenttyper.Index = 36
        Me.Sep_Dokumenttyper.Text = "-"
        Me.Sep_Dokumenttyper.Visible = False
        '
        'TF
        '
        Me.TF.Index = 37
        Me.TF.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.TF_Rum, Me.TF_Rumsdelar, Me.TF_Utrustning, Me.TF_Händelsetyper})
        Me.TF.Text = "Teknisk förvaltning"
        Me.TF.Visible = False
        '
        'TF_Rum
        '
        Me.TF_Rum.Index = 0
        Me.TF_Rum.Text = "Rumstyper"
        '
        'TF_Rumsdelar
        '
        Me.TF_Rumsdelar.Index = 1
        Me.TF_Rumsdelar.Text = "Rumsdelar"
        '
        'TF_Utrustning
        '
        Me.TF_Utrustning.Index = 2
        Me.TF_Utrustning.Text = "Utrustning/Material"
        '
        'TF_Händelsetyper
        '
        Me.TF_Händelsetyper.Index = 3
        Me.TF_Händelsetyper.Text = "Händelsetyper"
        '
        'Sep_TF
        '
        Me.Sep_TF.Index = 38
        Me.Sep_TF.Text = "-"
        Me.Sep_TF.Visible = False
        '
        'Visa_Inställningar
        '
        Me.Visa_Inställningar.Index = 39
        Me.Visa_Inställningar.Text = "Inställningar"
        '
        'Menu_Hyresomkostnader
        '
        Me.Menu_Hyresomkostnader.Index = 18
        Me.Menu_Hyresomkostnader.Text = "Hyresomkostnader"
        '
        'TF_Intervall
        '
        Me.TF_Intervall.Index = 21
        Me.TF_Intervall.Text = "Underhållsintervall"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.White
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
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem9, Me.MenuItem17})
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 0
        Me.MenuItem9.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem12, Me.MenuItem13, Me.MenuItem14, Me.MenuItem16})
        Me.MenuItem9.Text = "Skapa ..."
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 0
        Me.MenuItem12.Text = "Fastighetsägare"
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 1
        Me.MenuItem13.Text = "Fastigheter"
        '
        'MenuItem14
        '
        Me.MenuItem14.Index = 2
        Me.MenuItem14.Text = "Hyresobjekt"
        '
        'MenuItem16
        '
        Me.MenuItem16.Index = 3
        Me.MenuItem16.Text = "Hyresgäster"
        '
        'MenuItem17
        '
        Me.MenuItem17.Index = 1
        Me.MenuItem17.Text = "Avisera"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Arkiv, Me.Menu_Visa, Me.MenuItem26, Me.MenuItem1})
        '
        'Arkiv
        '
        Me.Arkiv.Index = 0
        Me.Arkiv.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Avsluta})
        Me.Arkiv.Text = "Arkiv"
        '
        'Avsluta
        '
        Me.Avsluta.Index = 0
        Me.Avsluta.Shortcut = System.Windows.Forms.Shortcut.None
        Me.Avsluta.Text = "Avsluta"
        '
        'Menu_Visa
        '
        Me.Menu_Visa.Enabled = False
        Me.Menu_Visa.Index = 1
        Me.Menu_Visa.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Menu_Visa_MO, Me.Menu_Visa_INB})
        Me.Menu_Visa.Text = "Visa"
        '
        'Menu_Visa_MO
        '
        Me.Menu_Visa_MO.Index = 0
        Me.Menu_Visa_MO.Shortcut = System.Windows.Forms.Shortcut.F4
        Me.Menu_Visa_MO.Text = "Mina objekt"
        '
        'Menu_Visa_INB
        '
        Me.Menu_Visa_INB.Index = 1
        Me.Menu_Visa_INB.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.Menu_Visa_INB.Text = "Inbetalningar"
        '
        'MenuItem26
        '
        Me.MenuItem26.Index = 2
        Me.MenuItem26.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Skapa_Ägare, Me.Skapa_fastighet, Me.Skapa_Hyresobjekt, Me.Skapa_Hyresgäst, Me.Skapa_Avtal})
        Me.MenuItem26.Text = "Skapa"
        Me.MenuItem26.Visible = False
        '
        'Skapa_Ägare
        '
        Me.Skapa_Ägare.Index = 0
        Me.Skapa_Ägare.Text = "Fastighetsägare"
        '
        'Skapa_fastighet
        '
        Me.Skapa_fastighet.Index = 1
        Me.Skapa_fastighet.Text = "Fastighet"
        '
        'Skapa_Hyresobjekt
        '
        Me.Skapa_Hyresobjekt.Index = 2
        Me.Skapa_Hyresobjekt.Text = "Hyresobjekt"
        '
        'Skapa_Hyresgäst
        '
        Me.Skapa_Hyresgäst.Index = 3
        Me.Skapa_Hyresgäst.Text = "Hyresgäst"
        '
        'Skapa_Avtal
        '
        Me.Skapa_Avtal.Index = 4
        Me.Skapa_Avtal.Text = "Avtal"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 3
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem4, Me.MenuItem2, Me.MenuItem11, Me.Beställ_Aviblanketter, Me.MenuItem15, Me.HJÄLP, Me.Hjälp_Index, Me.MenuItem5, Me.Userinfo, Me.MenuItem7, Me.Refresh_dbs, Me.MenuItem25, Me.Statistik, Me.OM})
        Me.MenuItem1.Text = "Hjälp"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 0
        Me.MenuItem4.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Taenbackup, Me.Återställenbackup})
        Me.MenuItem4.Text = "Backup"
        '
        'Taenbackup
        '
        Me.Taenbackup.Index = 0
        Me.Taenbackup.Text = "Gör en backup-kopia"
        '
        'Återställenbackup
        '
        Me.Återställenbackup.Index = 1
        Me.Återställenbackup.Text = "Återställ en backup-kopia"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "-"
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 2
        Me.MenuItem11.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Senddatabase, Me.Getdatabase, Me.sep_fjarrsupport, Me.Fjarrsupport})
        Me.MenuItem11.Text = "Support"
        '
        'Senddatabase
        '
        Me.Senddatabase.Index = 0
        Me.Senddatabase.Text = "Skicka databas ..."
        '
        'Getdatabase
        '
        Me.Getdatabase.Index = 1
        Me.Getdatabase.Text = "Hämta databas ..."
        '
        'sep_fjarrsupport
        '
        Me.sep_fjarrsupport.Index = 2
        Me.sep_fjarrsupport.Text = "-"
        '
        'Fjarrsupport
        '
        Me.Fjarrsupport.Index = 3
        Me.Fjarrsupport.Text = "Fjärrsupport"
        '
        'Beställ_Aviblanketter
        '
        Me.Beställ_Aviblanketter.Index = 3
        Me.Beställ_Aviblanketter.Text = "Beställ Avi-blanketter"
        '
        'MenuItem15
        '
        Me.MenuItem15.Index = 4
        Me.MenuItem15.Text = "-"
        '
        'HJÄLP
        '
        Me.HJÄLP.Index = 5
        Me.HJÄLP.Shortcut = System.Windows.Forms.Shortcut.CtrlF1
        Me.HJÄLP.Text = "Innehåll"
        '
        'Hjälp_Index
        '
        Me.Hjälp_Index.Index = 6
        Me.Hjälp_Index.Shortcut = System.Windows.Forms.Shortcut.AltF1
        Me.Hjälp_Index.Text = "Index"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 7
        Me.MenuItem5.Text = "-"
        '
        'Userinfo
        '
        Me.Userinfo.Index = 8
        Me.Userinfo.Text = "Användarinformation"
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 9
        Me.MenuItem7.Text = "-"
        '
        'Refresh_dbs
        '
        Me.Refresh_dbs.Index = 10
        Me.Refresh_dbs.Text = "Uppdatera databas"
        '
        'MenuItem25
        '
        Me.MenuItem25.Index = 11
        Me.MenuItem25.Text = "-"
        '
        'Statistik
        '
        Me.Statistik.Index = 12
        Me.Statistik.Text = "Statistik"
        '
        'OM
        '
        Me.OM.Index = 13
        Me.OM.Text = "Om"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "mdb"
        Me.OpenFileDialog1.Filter = "Databas|*.mdb"
        Me.OpenFileDialog1.Title = "Öppna databas"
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
        '
        'ContextMenu3
        '
        Me.ContextMenu3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Menu_Indexräknare, Me.MenuItem21, Me.MenuItem22, Me.MenuItem23, Me.Menu_Webfelanmälan, Me.Menu_Webintresse_sep, Me.Menu_Webintresse, Me.sep_dfmobil, Me.Menu_dfmobil, Me.Menu_Lghsep, Me.Menu_Lghregister, Me.Uppdelningytor_sep, Me.Uppdelningytor, Me.Menu_Historiksep, Me.Menu_Historik, Me.BRF_Historik, Me.MenuItem24, Me.MenuItem20, Me.Menu_Skrivutavier, Me.sep_extprog, Me.Extprog, Me.menu_forvportsep, Me.menu_forvaltarportalen, Me.menu_autorapporter, Me.Sep_HGPortal, Me.Menu_HGPortal})
        '
        'Menu_Indexräknare
        '
        Me.Menu_Indexräknare.Index = 0
        Me.Menu_Indexräknare.Text = "Indexräknare"
        '
        'MenuItem21
        '
        Me.MenuItem21.Index = 1
        Me.MenuItem21.Text = "-"
        '
        'MenuItem22
        '
        Me.MenuItem22.Index = 2
        Me.MenuItem22.Text = "SIE-överföring"
        '
        'MenuItem23
        '
        Me.MenuItem23.Index = 3
        Me.MenuItem23.Text = "-"
        '
        'Menu_Webfelanmälan
        '
        Me.Menu_Webfelanmälan.Index = 4
        Me.Menu_Webfelanmälan.Text = "Felanmälan via  Internet"
        '
        'Menu_Webintresse_sep
        '
        Me.Menu_Webintresse_sep.Index = 5
        Me.Menu_Webintresse_sep.Text = "-"
        Me.Menu_Webintresse_sep.Visible = False
        '
        'Menu_Webintresse
        '
        Me.Menu_Webintresse.Index = 6
        Me.Menu_Webintresse.Text = "Intresseanmälan via Internet"
        '
        'sep_dfmobil
        '
        Me.sep_dfmobil.Index = 7
        Me.sep_dfmobil.Text = "-"
        Me.sep_dfmobil.Visible = False
        '
        'Menu_dfmobil
        '
        Me.Menu_dfmobil.Index = 8
        Me.Menu_dfmobil.Text = "Mobil information"
        Me.Menu_dfmobil.Visible = False
        '
        'Menu_Lghsep
        '
        Me.Menu_Lghsep.Index = 9
        Me.Menu_Lghsep.Text = "-"
        '
        'Menu_Lghregister
        '
        Me.Menu_Lghregister.Index = 10
        Me.Menu_Lghregister.Text = "Lägenhetsregister"
        '
        'Uppdelningytor_sep
        '
        Me.Uppdelningytor_sep.Index = 11
        Me.Uppdelningytor_sep.Text = "-"
        Me.Uppdelningytor_sep.Visible = False
        '
        'Uppdelningytor
        '
        Me.Uppdelningytor.Index = 12
        Me.Uppdelningytor.Text = "Uppdelning/Sammanslagning av lokalytor"
        Me.Uppdelningytor.Visible = False
        '
        'Menu_Historiksep
        '
        Me.Menu_Historiksep.Index = 13
        Me.Menu_Historiksep.Text = "-"
        '
        'Menu_Historik
        '
        Me.Menu_Historik.Index = 14
        Me.Menu_Historik.Text = "Historik"
        '
        'BRF_Historik
        '
        Me.BRF_Historik.Index = 15
        Me.BRF_Historik.Text = "Historik Bostadsrätter Transaktioner och ägarbyten"
        Me.BRF_Historik.Visible = False
        '
        'MenuItem24
        '
        Me.MenuItem24.Index = 16
        Me.MenuItem24.Text = "-"
        '
        'MenuItem20
        '
        Me.MenuItem20.Index = 17
        Me.MenuItem20.Text = "Skapa brev"
        '
        'sep_extprog
        '
        Me.sep_extprog.Index = 18
        Me.sep_extprog.Text = "-"
        Me.sep_extprog.Visible = False
        '
        'Extprog
        '
        Me.Extprog.Index = 19
        Me.Extprog.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menu_inläsning, Me.menu_inläsningsep, Me.menu_shis, Me.menu_exporttillexcel, Me.menu_shissep})
        Me.Extprog.Text = "Externa program"
        '
        'menu_inläsning
        '
        Me.menu_inläsning.Index = 0
        Me.menu_inläsning.Text = "Inläsning av förbrukningsdata"
        '
        'menu_inläsningsep
        '
        Me.menu_inläsningsep.Index = 1
        Me.menu_inläsningsep.Text = "-"
        '
        'menu_shis
        '
        Me.menu_shis.Index = 2
        Me.menu_shis.Text = "Tilläggsavisering av stöd- och referensboende."
        Me.menu_shis.Visible = False
        '
        'menu_exporttillexcel
        '
        Me.menu_exporttillexcel.Index = 3
        Me.menu_exporttillexcel.Text = "Export av data till Excel"
        Me.menu_exporttillexcel.Visible = False
        '
        'menu_shissep
        '
        Me.menu_shissep.Index = 4
        Me.menu_shissep.Text = "-"
        Me.menu_shissep.Visible = False
        '
        'menu_forvportsep
        '
        Me.menu_forvportsep.Index = 20
        Me.menu_forvportsep.Text = "-"
        '
        'menu_forvaltarportalen
        '
        Me.menu_forvaltarportalen.Index = 21
        Me.menu_forvaltarportalen.Text = "Förvaltarportalen"
        Me.menu_forvaltarportalen.Visible = False
        '
        'menu_autorapporter
        '
        Me.menu_autorapporter.Index = 22
        Me.menu_autorapporter.Text = "Automatgenererade rapporter"
        Me.menu_autorapporter.Visible = False
        '
        'Sep_HGPortal
        '
        Me.Sep_HGPortal.Index = 23
        Me.Sep_HGPortal.Text = "-"
        Me.Sep_HGPortal.Visible = False
        '
        'Menu_HGPortal
        '
        Me.Menu_HGPortal.Index = 24
        Me.Menu_HGPortal.Text = "Hyresgästportal"
        Me.Menu_HGPortal.Visible = False
        '
        'Menu_Skrivutavier
        '
        Me.Menu_Skrivutavier.Index = 18
        Me.Menu_Skrivutavier.Text = "Skriv ut avier"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Verdana", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(32, 136)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(795, 23)
        Me.Label15.TabIndex = 8
        Me.Label15.Text = "Om Ni ser denna text klicka på ikonerna Mina objekt eller Inbetalningar"
        Me.Label15.Visible = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(48, 48)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.But_Minaobjekt, Me.But_Inbetalningar, Me.ToolStripSeparator1, Me.But_Visa, Me.But_Rapporter, Me.But_Verktyg, Me.But_Verktyg1, Me.ToolStripSeparator2, Me.But_SkapaÄgare, Me.But_SkapaFastighet, Me.But_SkapaHyresobjekt, Me.But_SkapaHyresgäst, Me.But_SkapaAvtal, Me.ToolStripSeparator4, Me.But_Komihåg, Me.ToolStripSeparator3, Me.But_Avisering, Me.But_Hyresförändring, Me.But_Påminnelse})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1376, 78)
        Me.ToolStrip1.Stretch = True
        Me.ToolStrip1.TabIndex = 10
        Me.ToolStrip1.Text = "ToolStrip1"
        Me.ToolStrip1.Visible = False
        '
        'But_Minaobjekt
        '
        Me.But_Minaobjekt.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.But_Minaobjekt.Image = CType(resources.GetObject("But_Minaobjekt.Image"), System.Drawing.Image)
        Me.But_Minaobjekt.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.But_Minaobjekt.Name = "But_Minaobjekt"
        Me.But_Minaobjekt.Size = New System.Drawing.Size(77, 75)
        Me.But_Minaobjekt.Text = "Mina objekt"
        Me.But_Minaobjekt.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.But_Minaobjekt.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'But_Inbetalningar
        '
        Me.But_Inbetalningar.Image = CType(resources.GetObject("But_Inbetalningar.Image"), System.Drawing.Image)
        Me.But_Inbetalningar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.But_Inbetalningar.Name = "But_Inbetalningar"
        Me.But_Inbetalningar.Size = New System.Drawing.Size(87, 75)
        Me.But_Inbetalningar.Text = "Inbetalningar"
        Me.But_Inbetalningar.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.But_Inbetalningar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 78)
        '
        'But_Visa
        '
        Me.But_Visa.Image = CType(resources.GetObject("But_Visa.Image"), System.Drawing.Image)
        Me.But_Visa.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.But_Visa.Name = "But_Visa"
        Me.But_Visa.Size = New System.Drawing.Size(58, 75)
        Me.But_Visa.Text = "Register"
        Me.But_Visa.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.But_Visa.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'But_Rapporter
        '
        Me.But_Rapporter.Image = CType(resources.GetObject("But_Rapporter.Image"), System.Drawing.Image)
        Me.But_Rapporter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.But_Rapporter.Name = "But_Rapporter"
        Me.But_Rapporter.Size = New System.Drawing.Size(68, 75)
        Me.But_Rapporter.Text = "Rapporter"
        Me.But_Rapporter.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.But_Rapporter.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'But_Verktyg
        '
        Me.But_Verktyg.Image = CType(resources.GetObject("But_Verktyg.Image"), System.Drawing.Image)
        Me.But_Verktyg.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.But_Verktyg.Name = "But_Verktyg"
        Me.But_Verktyg.Size = New System.Drawing.Size(55, 75)
        Me.But_Verktyg.Text = "Verktyg"
        Me.But_Verktyg.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.But_Verktyg.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'But_Verktyg1
        '
        Me.But_Verktyg1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IndexräknareToolStripMenuItem, Me.SIEÖverföringToolStripMenuItem, Me.WebfelanmälanToolStripMenuItem, Me.LägenhetsregisterToolStripMenuItem, Me.UppdelningSammanslagningAvLokalytorToolStripMenuItem, Me.HistorikToolStripMenuItem, Me.SkapaBrevToolStripMenuItem, Me.ExternaProgramToolStripMenuItem, Me.FörvaltarportalenToolStripMenuItem, Me.DinafastigheterMobilToolStripMenuItem})
        Me.But_Verktyg1.Image = CType(resources.GetObject("But_Verktyg1.Image"), System.Drawing.Image)
        Me.But_Verktyg1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.But_Verktyg1.Name = "But_Verktyg1"
        Me.But_Verktyg1.Size = New System.Drawing.Size(64, 75)
        Me.But_Verktyg1.Text = "Verktyg"
        Me.But_Verktyg1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.But_Verktyg1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.But_Verktyg1.Visible = False
        '
        'IndexräknareToolStripMenuItem
        '
        Me.IndexräknareToolStripMenuItem.Name = "IndexräknareToolStripMenuItem"
        Me.IndexräknareToolStripMenuItem.Size = New System.Drawing.Size(312, 22)
        Me.IndexräknareToolStripMenuItem.Text = "Indexräknare"
        '
        'SIEÖverföringToolStripMenuItem
        '
        Me.SIEÖverföringToolStripMenuItem.Name = "SIEÖverföringToolStripMenuItem"
        Me.SIEÖverföringToolStripMenuItem.Size = New System.Drawing.Size(312, 22)
        Me.SIEÖverföringToolStripMenuItem.Text = "SIE-Överföring"
        '
        'WebfelanmälanToolStripMenuItem
        '
        Me.WebfelanmälanToolStripMenuItem.Name = "WebfelanmälanToolStripMenuItem"
        Me.WebfelanmälanToolStripMenuItem.Size = New System.Drawing.Size(312, 22)
        Me.WebfelanmälanToolStripMenuItem.Text = "Web-felanmälan"
        '
        'LägenhetsregisterToolStripMenuItem
        '
        Me.LägenhetsregisterToolStripMenuItem.Name = "LägenhetsregisterToolStripMenuItem"
        Me.LägenhetsregisterToolStripMenuItem.Size = New System.Drawing.Size(312, 22)
        Me.LägenhetsregisterToolStripMenuItem.Text = "Lägenhetsregister"
        '
        'UppdelningSammanslagningAvLokalytorToolStripMenuItem
        '
        Me.UppdelningSammanslagningAvLokalytorToolStripMenuItem.Name = "UppdelningSammanslagningAvLokalytorToolStripMenuItem"
        Me.UppdelningSammanslagningAvLokalytorToolStripMenuItem.Size = New System.Drawing.Size(312, 22)
        Me.UppdelningSammanslagningAvLokalytorToolStripMenuItem.Text = "Uppdelning/Sammanslagning av lokalytor"
        '
        'HistorikToolStripMenuItem
        '
        Me.HistorikToolStripMenuItem.Name = "HistorikToolStripMenuItem"
        Me.HistorikToolStripMenuItem.Size = New System.Drawing.Size(312, 22)
        Me.HistorikToolStripMenuItem.Text = "Historik"
        '
        'SkapaBrevToolStripMenuItem
        '
        Me.SkapaBrevToolStripMenuItem.Name = "SkapaBrevToolStripMenuItem"
        Me.SkapaBrevToolStripMenuItem.Size = New System.Drawing.Size(312, 22)
        Me.SkapaBrevToolStripMenuItem.Text = "Skapa brev"
        '
        'ExternaProgramToolStripMenuItem
        '
        Me.ExternaProgramToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AaaToolStripMenuItem})
        Me.ExternaProgramToolStripMenuItem.Name = "ExternaProgramToolStripMenuItem"
        Me.ExternaProgramToolStripMenuItem.Size = New System.Drawing.Size(312, 22)
        Me.ExternaProgramToolStripMenuItem.Text = "Externa program"
        '
        'AaaToolStripMenuItem
        '
        Me.AaaToolStripMenuItem.Name = "AaaToolStripMenuItem"
        Me.AaaToolStripMenuItem.Size = New System.Drawing.Size(95, 22)
        Me.AaaToolStripMenuItem.Text = "aaa"
        '
        'FörvaltarportalenToolStripMenuItem
        '
        Me.FörvaltarportalenToolStripMenuItem.Name = "FörvaltarportalenToolStripMenuItem"
        Me.FörvaltarportalenToolStripMenuItem.Size = New System.Drawing.Size(312, 22)
        Me.FörvaltarportalenToolStripMenuItem.Text = "Förvaltarportalen"
        '
        'DinafastigheterMobilToolStripMenuItem
        '
        Me.DinafastigheterMobilToolStripMenuItem.Name = "DinafastigheterMobilToolStripMenuItem"
        Me.DinafastigheterMobilToolStripMenuItem.Size = New System.Drawing.Size(312, 22)
        Me.DinafastigheterMobilToolStripMenuItem.Text = "dinafastigheter - Mobil"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 78)
        '
        'But_SkapaÄgare
        '
        Me.But_SkapaÄgare.Image = CType(resources.GetObject("But_SkapaÄgare.Image"), System.Drawing.Image)
        Me.But_SkapaÄgare.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.But_SkapaÄgare.Name = "But_SkapaÄgare"
        Me.But_SkapaÄgare.Size = New System.Drawing.Size(52, 75)
        Me.But_SkapaÄgare.Text = "Ägare"
        Me.But_SkapaÄgare.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.But_SkapaÄgare.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'But_SkapaFastighet
        '
        Me.But_SkapaFastighet.Image = CType(resources.GetObject("But_SkapaFastighet.Image"), System.Drawing.Image)
        Me.But_SkapaFastighet.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.But_SkapaFastighet.Name = "But_SkapaFastighet"
        Me.But_SkapaFastighet.Size = New System.Drawing.Size(61, 75)
        Me.But_SkapaFastighet.Text = "Fastighet"
        Me.But_SkapaFastighet.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.But_SkapaFastighet.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'But_SkapaHyresobjekt
        '
        Me.But_SkapaHyresobjekt.Image = CType(resources.GetObject("But_SkapaHyresobjekt.Image"), System.Drawing.Image)
        Me.But_SkapaHyresobjekt.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.But_SkapaHyresobjekt.Name = "But_SkapaHyresobjekt"
        Me.But_SkapaHyresobjekt.Size = New System.Drawing.Size(80, 75)
        Me.But_SkapaHyresobjekt.Text = "Hyresobjekt"
        Me.But_SkapaHyresobjekt.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.But_SkapaHyresobjekt.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'But_SkapaHyresgäst
        '
        Me.But_SkapaHyresgäst.Image = CType(resources.GetObject("But_SkapaHyresgäst.Image"), System.Drawing.Image)
        Me.But_SkapaHyresgäst.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.But_SkapaHyresgäst.Name = "But_SkapaHyresgäst"
        Me.But_SkapaHyresgäst.Size = New System.Drawing.Size(68, 75)
        Me.But_SkapaHyresgäst.Text = "Hyresgäst"
        Me.But_SkapaHyresgäst.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.But_SkapaHyresgäst.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'But_SkapaAvtal
        '
        Me.But_SkapaAvtal.Image = CType(resources.GetObject("But_SkapaAvtal.Image"), System.Drawing.Image)
        Me.But_SkapaAvtal.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.But_SkapaAvtal.Name = "But_SkapaAvtal"
        Me.But_SkapaAvtal.Size = New System.Drawing.Size(52, 75)
        Me.But_SkapaAvtal.Text = "Avtal"
        Me.But_SkapaAvtal.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.But_SkapaAvtal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 78)
        '
        'But_Komihåg
        '
        Me.But_Komihåg.Image = CType(resources.GetObject("But_Komihåg.Image"), System.Drawing.Image)
        Me.But_Komihåg.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.But_Komihåg.Name = "But_Komihåg"
        Me.But_Komihåg.Size = New System.Drawing.Size(65, 75)
        Me.But_Komihåg.Text = "Kom ihåg"
        Me.But_Komihåg.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.But_Komihåg.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 78)
        '
        'But_Avisering
        '
        Me.But_Avisering.Image = CType(resources.GetObject("But_Avisering.Image"), System.Drawing.Image)
        Me.But_Avisering.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.But_Avisering.Name = "But_Avisering"
        Me.But_Avisering.Size = New System.Drawing.Size(64, 75)
        Me.But_Avisering.Text = "Avisering"
        Me.But_Avisering.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.But_Avisering.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'But_Hyresförändring
        '
        Me.But_Hyresförändring.Image = CType(resources.GetObject("But_Hyresförändring.Image"), System.Drawing.Image)
        Me.But_Hyresförändring.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.But_Hyresförändring.Name = "But_Hyresförändring"
        Me.But_Hyresförändring.Size = New System.Drawing.Size(103, 75)
        Me.But_Hyresförändring.Text = "Hyresförändring"
        Me.But_Hyresförändring.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.But_Hyresförändring.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'But_Påminnelse
        '
        Me.But_Påminnelse.Image = CType(resources.GetObject("But_Påminnelse.Image"), System.Drawing.Image)
        Me.But_Påminnelse.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.But_Påminnelse.Name = "But_Påminnelse"
        Me.But_Påminnelse.Size = New System.Drawing.Size(76, 75)
        Me.But_Påminnelse.Text = "Påminnelse"
        Me.But_Påminnelse.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.But_Påminnelse.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ItemContainer5
        '
        Me.ItemContainer5.BackgroundStyle.Class = ""
        Me.ItemContainer5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer5.LayoutOrientation = DevComponents.DotNetBar.eOrientation.Vertical
        Me.ItemContainer5.Name = "ItemContainer5"
        Me.ItemContainer5.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.CheckBoxItem3, Me.CheckBoxItem4})
        Me.ItemContainer5.VerticalItemAlignment = DevComponents.DotNetBar.eVerticalItemsAlignment.Middle
        '
        'CheckBoxItem3
        '
        Me.CheckBoxItem3.Name = "CheckBoxItem3"
        Me.CheckBoxItem3.Text = "Visa bara outhyrda objekt"
        '
        'CheckBoxItem4
        '
        Me.CheckBoxItem4.Name = "CheckBoxItem4"
        Me.CheckBoxItem4.Text = "Visa bara inaktuella objekt"
        '
        'ItemContainer4
        '
        Me.ItemContainer4.BackgroundStyle.Class = ""
        Me.ItemContainer4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer4.LayoutOrientation = DevComponents.DotNetBar.eOrientation.Vertical
        Me.ItemContainer4.Name = "ItemContainer4"
        Me.ItemContainer4.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.CheckBoxItem1, Me.CheckBoxItem2, Me.TextBoxItem1, Me.ComboBoxItem4})
        Me.ItemContainer4.Text = "Sökinställningar"
        Me.ItemContainer4.VerticalItemAlignment = DevComponents.DotNetBar.eVerticalItemsAlignment.Middle
        '
        'CheckBoxItem1
        '
        Me.CheckBoxItem1.Name = "CheckBoxItem1"
        Me.CheckBoxItem1.Text = "Sök bara på hyresgäst"
        '
        'CheckBoxItem2
        '
        Me.CheckBoxItem2.Name = "CheckBoxItem2"
        Me.CheckBoxItem2.Text = "Sök bara på hyresobjekt"
        '
        'TextBoxItem1
        '
        Me.TextBoxItem1.Name = "TextBoxItem1"
        Me.TextBoxItem1.WatermarkColor = System.Drawing.SystemColors.GrayText
        '
        'ComboBoxItem4
        '
        Me.ComboBoxItem4.DropDownHeight = 106
        Me.ComboBoxItem4.ItemHeight = 16
        Me.ComboBoxItem4.Name = "ComboBoxItem4"
        Me.ComboBoxItem4.Text = "ComboBoxItem4"
        Me.ComboBoxItem4.Visible = False
        '
        'ButtonItem1
        '
        Me.ButtonItem1.Icon = CType(resources.GetObject("ButtonItem1.Icon"), System.Drawing.Icon)
        Me.ButtonItem1.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.ButtonItem1.Name = "ButtonItem1"
        Me.ButtonItem1.Text = "Sök"
        '
        'ButtonItem11
        '
        Me.ButtonItem11.Icon = CType(resources.GetObject("ButtonItem11.Icon"), System.Drawing.Icon)
        Me.ButtonItem11.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.ButtonItem11.Name = "ButtonItem11"
        Me.ButtonItem11.SubItemsExpandWidth = 14
        Me.ButtonItem11.Text = "Avisering"
        '
        'ButtonItem12
        '
        Me.ButtonItem12.Icon = CType(resources.GetObject("ButtonItem12.Icon"), System.Drawing.Icon)
        Me.ButtonItem12.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.ButtonItem12.Name = "ButtonItem12"
        Me.ButtonItem12.SubItemsExpandWidth = 14
        Me.ButtonItem12.Text = "Hyresförändring"
        '
        'ButtonItem13
        '
        Me.ButtonItem13.Icon = CType(resources.GetObject("ButtonItem13.Icon"), System.Drawing.Icon)
        Me.ButtonItem13.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.ButtonItem13.Name = "ButtonItem13"
        Me.ButtonItem13.SubItemsExpandWidth = 14
        Me.ButtonItem13.Text = "Påminnelse/Krav"
        '
        'ButtonItem4
        '
        Me.ButtonItem4.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.ButtonItem4.Icon = CType(resources.GetObject("ButtonItem4.Icon"), System.Drawing.Icon)
        Me.ButtonItem4.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.ButtonItem4.Name = "ButtonItem4"
        Me.ButtonItem4.SubItemsExpandWidth = 14
        Me.ButtonItem4.Text = "Fastighetsägare"
        '
        'ButtonItem5
        '
        Me.ButtonItem5.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.ButtonItem5.Icon = CType(resources.GetObject("ButtonItem5.Icon"), System.Drawing.Icon)
        Me.ButtonItem5.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.ButtonItem5.Name = "ButtonItem5"
        Me.ButtonItem5.SubItemsExpandWidth = 14
        Me.ButtonItem5.Text = "Fastighet"
        '
        'ButtonItem8
        '
        Me.ButtonItem8.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.ButtonItem8.Icon = CType(resources.GetObject("ButtonItem8.Icon"), System.Drawing.Icon)
        Me.ButtonItem8.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.ButtonItem8.Name = "ButtonItem8"
        Me.ButtonItem8.SubItemsExpandWidth = 14
        Me.ButtonItem8.Text = "Hyresobjekt"
        '
        'ButtonItem9
        '
        Me.ButtonItem9.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.ButtonItem9.Icon = CType(resources.GetObject("ButtonItem9.Icon"), System.Drawing.Icon)
        Me.ButtonItem9.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.ButtonItem9.Name = "ButtonItem9"
        Me.ButtonItem9.SubItemsExpandWidth = 14
        Me.ButtonItem9.Text = "Hyresgäst"
        '
        'ButtonItem10
        '
        Me.ButtonItem10.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.ButtonItem10.Icon = CType(resources.GetObject("ButtonItem10.Icon"), System.Drawing.Icon)
        Me.ButtonItem10.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.ButtonItem10.Name = "ButtonItem10"
        Me.ButtonItem10.SubItemsExpandWidth = 14
        Me.ButtonItem10.Text = "Avtal"
        '
        'ItemContainer8
        '
        Me.ItemContainer8.BackgroundStyle.Class = ""
        Me.ItemContainer8.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer8.LayoutOrientation = DevComponents.DotNetBar.eOrientation.Vertical
        Me.ItemContainer8.Name = "ItemContainer8"
        Me.ItemContainer8.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.LabelItem4, Me.ComboBoxItem3})
        Me.ItemContainer8.VerticalItemAlignment = DevComponents.DotNetBar.eVerticalItemsAlignment.Middle
        '
        'LabelItem4
        '
        Me.LabelItem4.Name = "LabelItem4"
        Me.LabelItem4.Text = "Inläsning av betalningsfil:"
        '
        'ComboBoxItem3
        '
        Me.ComboBoxItem3.DropDownHeight = 106
        Me.ComboBoxItem3.ItemHeight = 16
        Me.ComboBoxItem3.Name = "ComboBoxItem3"
        Me.ComboBoxItem3.Text = "ComboBoxItem3"
        '
        'ButtonItem3
        '
        Me.ButtonItem3.Icon = CType(resources.GetObject("ButtonItem3.Icon"), System.Drawing.Icon)
        Me.ButtonItem3.ImagePaddingHorizontal = 22
        Me.ButtonItem3.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.ButtonItem3.Name = "ButtonItem3"
        Me.ButtonItem3.SubItemsExpandWidth = 14
        Me.ButtonItem3.Text = "Välj fil..."
        '
        'ItemContainer6
        '
        Me.ItemContainer6.BackgroundStyle.Class = ""
        Me.ItemContainer6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer6.LayoutOrientation = DevComponents.DotNetBar.eOrientation.Vertical
        Me.ItemContainer6.Name = "ItemContainer6"
        Me.ItemContainer6.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.LabelItem1, Me.ComboBoxItem1, Me.LabelItem2, Me.TextBoxItem2})
        Me.ItemContainer6.VerticalItemAlignment = DevComponents.DotNetBar.eVerticalItemsAlignment.Middle
        '
        'LabelItem1
        '
        Me.LabelItem1.Name = "LabelItem1"
        Me.LabelItem1.Text = "Inbetalningarna avser ett visst bankgiro/plusgiro:"
        '
        'ComboBoxItem1
        '
        Me.ComboBoxItem1.DropDownHeight = 106
        Me.ComboBoxItem1.ItemHeight = 16
        Me.ComboBoxItem1.Name = "ComboBoxItem1"
        Me.ComboBoxItem1.Text = "ComboBoxItem1"
        '
        'LabelItem2
        '
        Me.LabelItem2.Name = "LabelItem2"
        Me.LabelItem2.Text = "Fri söktext:"
        '
        'TextBoxItem2
        '
        Me.TextBoxItem2.Name = "TextBoxItem2"
        Me.TextBoxItem2.WatermarkColor = System.Drawing.SystemColors.GrayText
        '
        'ItemContainer7
        '
        Me.ItemContainer7.BackgroundStyle.Class = ""
        Me.ItemContainer7.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ItemContainer7.LayoutOrientation = DevComponents.DotNetBar.eOrientation.Vertical
        Me.ItemContainer7.Name = "ItemContainer7"
        Me.ItemContainer7.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.LabelItem3, Me.ComboBoxItem2, Me.ButtonItem2})
        Me.ItemContainer7.Text = "Sök"
        Me.ItemContainer7.VerticalItemAlignment = DevComponents.DotNetBar.eVerticalItemsAlignment.Middle
        '
        'LabelItem3
        '
        Me.LabelItem3.Name = "LabelItem3"
        Me.LabelItem3.Text = "LabelItem3"
        '
        'ComboBoxItem2
        '
        Me.ComboBoxItem2.DropDownHeight = 106
        Me.ComboBoxItem2.ItemHeight = 16
        Me.ComboBoxItem2.Name = "ComboBoxItem2"
        Me.ComboBoxItem2.Text = "ComboBoxItem2"
        '
        'ButtonItem2
        '
        Me.ButtonItem2.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.TextOnlyAlways
        Me.ButtonItem2.ColorTable = DevComponents.DotNetBar.eButtonColor.Orange
        Me.ButtonItem2.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.ButtonItem2.Name = "ButtonItem2"
        Me.ButtonItem2.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor(2)
        Me.ButtonItem2.Text = "Sök"
        '
        'StyleManager1
        '
        Me.StyleManager1.ManagerStyle = DevComponents.DotNetBar.eStyle.Office2007Blue
        Me.StyleManager1.MetroColorParameters = New DevComponents.DotNetBar.Metro.ColorTables.MetroColorGeneratorParameters(System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(163, Byte), Integer), CType(CType(26, Byte), Integer)))
        '
        'UserTimer
        '
        Me.UserTimer.Interval = 60000
        '
        'Menu_MO
        '
        Me.Menu_MO.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MO_ChangeÄG, Me.MO_ChangeFA, Me.MO_ChangeHO, Me.MenuItem37, Me.MO_Visaavtalsinfo, Me.MenuItem39, Me.MO_Changekol, Me.MenuItem41, Me.MO_Skrivut, Me.MO_Export})
        '
        'MO_ChangeÄG
        '
        Me.MO_ChangeÄG.Enabled = False
        Me.MO_ChangeÄG.Index = 0
        Me.MO_ChangeÄG.Text = "Ändra fastighetsägare"
        '
        'MO_ChangeFA
        '
        Me.MO_ChangeFA.Enabled = False
        Me.MO_ChangeFA.Index = 1
        Me.MO_ChangeFA.Text = "Ändra fastighet"
        '
        'MO_ChangeHO
        '
        Me.MO_ChangeHO.Enabled = False
        Me.MO_ChangeHO.Index = 2
        Me.MO_ChangeHO.Text = "Ändra hyresobjekt"
        '
        'MenuItem37
        '
        Me.MenuItem37.Index = 3
        Me.MenuItem37.Text = "-"
        '
        'MO_Visaavtalsinfo
        '
        Me.MO_Visaavtalsinfo.Enabled = False
        Me.MO_Visaavtalsinfo.Index = 4
        Me.MO_Visaavtalsinfo.Text = "Visa avtalsinformation"
        '
        'MenuItem39
        '
        Me.MenuItem39.Index = 5
        Me.MenuItem39.Text = "-"
        Me.MenuItem39.Visible = False
        '
        'MO_Changekol
        '
        Me.MO_Changekol.Index = 6
        Me.MO_Changekol.Text = "Ändra kolumner"
        Me.MO_Changekol.Visible = False
        '
        'MenuItem41
        '
        Me.MenuItem41.Index = 7
        Me.MenuItem41.Text = "-"
        '
        'MO_Skrivut
        '
        Me.MO_Skrivut.Index = 8
        Me.MO_Skrivut.Text = "Skriv ut 'Mina objekt'"
        '
        'MO_Export
        '
        Me.MO_Export.Index = 9
        Me.MO_Export.Text = "Exportera 'MIna objekt' till Excel"
        '
        'ButtonItem39
        '
        Me.ButtonItem39.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.ButtonItem39.Image = CType(resources.GetObject("ButtonItem39.Image"), System.Drawing.Image)
        Me.ButtonItem39.Name = "ButtonItem39"
        Me.ButtonItem39.Text = "Skriv ut"
        '
        'ButtonItem40
        '
        Me.ButtonItem40.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.ButtonItem40.Image = CType(resources.GetObject("ButtonItem40.Image"), System.Drawing.Image)
        Me.ButtonItem40.Name = "ButtonItem40"
        Me.ButtonItem40.RibbonWordWrap = False
        Me.ButtonItem40.Text = "Excel"
        '
        'ButtonItem6
        '
        Me.ButtonItem6.Image = CType(resources.GetObject("ButtonItem6.Image"), System.Drawing.Image)
        Me.ButtonItem6.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.ButtonItem6.Name = "ButtonItem6"
        Me.ButtonItem6.Shape = New DevComponents.DotNetBar.EllipticalShapeDescriptor()
        Me.ButtonItem6.Text = "Kolumner"
        '
        'ButtonItem20
        '
        Me.ButtonItem20.Image = CType(resources.GetObject("ButtonItem20.Image"), System.Drawing.Image)
        Me.ButtonItem20.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.ButtonItem20.Name = "ButtonItem20"
        Me.ButtonItem20.RibbonWordWrap = False
        Me.ButtonItem20.Text = "Logga ut/Lås"
        '
        'CheckBoxItem10
        '
        Me.CheckBoxItem10.Name = "CheckBoxItem10"
        Me.CheckBoxItem10.Text = "Uthyrda objekt"
        '
        'CheckBoxItem11
        '
        Me.CheckBoxItem11.Name = "CheckBoxItem11"
        Me.CheckBoxItem11.Text = "Outhyrda objekt"
        '
        'CheckBoxItem12
        '
        Me.CheckBoxItem12.Name = "CheckBoxItem12"
        Me.CheckBoxItem12.Text = "Inaktuella objekt"
        '
        'LabelItem5
        '
        Me.LabelItem5.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelItem5.Name = "LabelItem5"
        Me.LabelItem5.PaddingLeft = 4
        Me.LabelItem5.Text = "Välj/Sök:"
        '
        'ComboBoxItem5
        '
        Me.ComboBoxItem5.DropDownHeight = 106
        Me.ComboBoxItem5.Name = "ComboBoxItem5"
        Me.ComboBoxItem5.Text = "ComboBoxItem5"
        '
        'TextBoxItem4
        '
        Me.TextBoxItem4.Name = "TextBoxItem4"
        Me.TextBoxItem4.WatermarkColor = System.Drawing.SystemColors.GrayText
        '
        'CheckBoxItem5
        '
        Me.CheckBoxItem5.Name = "CheckBoxItem5"
        Me.CheckBoxItem5.Text = "Sök bara på hyresobjekt"
        '
        'CheckBoxItem6
        '
        Me.CheckBoxItem6.Name = "CheckBoxItem6"
        Me.CheckBoxItem6.Text = "Sök bara på hyresgäst"
        '
        'Button_Skapaägare
        '
        Me.Button_Skapaägare.Image = CType(resources.GetObject("Button_Skapaägare.Image"), System.Drawing.Image)
        Me.Button_Skapaägare.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.Button_Skapaägare.Name = "Button_Skapaägare"
        Me.Button_Skapaägare.SubItemsExpandWidth = 14
        Me.Button_Skapaägare.Text = "Ägare"
        '
        'Button_Skapafastighet
        '
        Me.Button_Skapafastighet.Image = CType(resources.GetObject("Button_Skapafastighet.Image"), System.Drawing.Image)
        Me.Button_Skapafastighet.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.Button_Skapafastighet.Name = "Button_Skapafastighet"
        Me.Button_Skapafastighet.SubItemsExpandWidth = 14
        Me.Button_Skapafastighet.Text = "Fastighet"
        '
        'Button_Skapahyresobjekt
        '
        Me.Button_Skapahyresobjekt.Image = CType(resources.GetObject("Button_Skapahyresobjekt.Image"), System.Drawing.Image)
        Me.Button_Skapahyresobjekt.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.Button_Skapahyresobjekt.Name = "Button_Skapahyresobjekt"
        Me.Button_Skapahyresobjekt.SubItemsExpandWidth = 14
        Me.Button_Skapahyresobjekt.Text = "Hyresobjekt"
        '
        'Button_Skapahyresgäst
        '
        Me.Button_Skapahyresgäst.Image = CType(resources.GetObject("Button_Skapahyresgäst.Image"), System.Drawing.Image)
        Me.Button_Skapahyresgäst.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.Button_Skapahyresgäst.Name = "Button_Skapahyresgäst"
        Me.Button_Skapahyresgäst.SubItemsExpandWidth = 14
        Me.Button_Skapahyresgäst.Text = "Hyresgäst"
        '
        'Button_Skapaavtal
        '
        Me.Button_Skapaavtal.Image = CType(resources.GetObject("Button_Skapaavtal.Image"), System.Drawing.Image)
        Me.Button_Skapaavtal.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
        Me.Button_Skapaavtal.Name = "Button_Skapaavtal"
        Me.Button_Skapaavtal.SubItemsExpandWidth = 14
        Me.Button_Skapaavtal.Text = "Avtal"
        '
        'LabelItem6
        '
        Me.LabelItem6.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelItem6.Name = "LabelItem6"
        Me.LabelItem6.Text = "Inbetalningarna avser ett visst bankgiro/plusgiro:"
        '
        'ComboBoxItem6
        '
        Me.ComboBoxItem6.DropDownHeight = 106
        Me.ComboBoxItem6.Name = "ComboBoxItem6"
        Me.ComboBoxItem6.Text = "ComboBoxItem6"
        '
        'LabelItem7
        '
        Me.LabelItem7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelItem7.Name = "LabelItem7"
        Me.LabelItem7.Text = "Fritextsökning:"
        '
        'TextBoxItem3
        '
        Me.TextBoxItem3.Name = "TextBoxItem3"
        Me.TextBoxItem3.WatermarkColor = System.Drawing.SystemColors.GrayText
        '
        'LabelItem10
        '
        Me.LabelItem10.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelItem10.Name = "LabelItem10"
        Me.LabelItem10.Text = "Ange inbetalningsdatum:"
        '
        'LabelItem8
        '
        Me.LabelItem8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelItem8.Name = "LabelItem8"
        Me.LabelItem8.Text = "Period:"
        '
        'ComboBoxItem7
        '
        Me.ComboBoxItem7.DropDownHeight = 106
        Me.ComboBoxItem7.Name = "ComboBoxItem7"
        Me.ComboBoxItem7.Text = "ComboBoxItem7"
        '
        'LabelItem9
        '
        Me.LabelItem9.Name = "LabelItem9"
        '
        'ButtonItem7
        '
        Me.ButtonItem7.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.ButtonItem7.Image = CType(resources.GetObject("ButtonItem7.Image"), System.Drawing.Image)
        Me.ButtonItem7.Name = "ButtonItem7"
        Me.ButtonItem7.Text = "Sök..."
        '
        'StyleManager2
        '
        Me.StyleManager2.ManagerStyle = DevComponents.DotNetBar.eStyle.Office2007Blue
        Me.StyleManager2.MetroColorParameters = New DevComponents.DotNetBar.Metro.ColorTables.MetroColorGeneratorParameters(System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(163, Byte), Integer), CType(CType(26, Byte), Integer)))
        '
        'MenuItem27
        '
        Me.MenuItem27.Index = 9
        Me.MenuItem27.Text = "E-faktura banker"
        Me.MenuItem27.Visible = False
        '
        'DalrorioMDI
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1376, 505)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Label15)
        Me.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.Menu = Me.MainMenu1
        Me.Name = "DalrorioMDI"
        Me.Text = "dinafastigheter"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
