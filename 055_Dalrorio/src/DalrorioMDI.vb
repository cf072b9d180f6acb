' Holds the state of the main MDI window form, as field declarations only. Shared fields keep one
' copy for the whole process: the OLE DB connection, adapter and DataSet, a second ADODB
' connection, cached collections, settings, and form references. Every instance of the form sees
' the same copy of these. Instance fields hold each window's own export writer, connection,
' strings and flags. The WithEvents fields hold the classic menu items, ToolStrip buttons and
' DotNetBar items whose events handlers attach to. Nothing here runs, so each field keeps its
' type's default value until other code assigns it.
Imports ADODB
Imports System.Net.Mail
Imports System.Drawing.Imaging

Partial Public Class DalrorioMDI
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' Shared, so one connection serves every DalrorioMDI instance and every caller. It is Nothing
    ''' until assigned, and closing it closes it for all users at once.
    ''' </summary>
    Public Shared myOleDbConnection As System.Data.OleDb.OleDbConnection
    ''' <summary>
    ''' Shared like the connection above, so every instance uses the same adapter. Replacing it in
    ''' one place replaces it for all callers. It is Nothing until assigned.
    ''' </summary>
    Public Shared myOleDbDataAdapter As System.Data.OleDb.OleDbDataAdapter
    ''' <summary>
    ''' String fields start as Nothing, not an empty string, so calling a member such as Length on
    ''' this one throws until it is assigned.
    ''' </summary>
    Private expfil As String
	''' <summary>
	''' A StreamWriter buffers its text, so output is only sure to reach the file after Flush, Close
	''' or Dispose. While assigned, it keeps its file open.
	''' </summary>
	Private sw As System.IO.StreamWriter
	''' <summary>
	''' Each window gets its own ADODB connection here, unlike conn1 further down, which is Shared
	''' and so a single connection for the whole process.
	''' </summary>
	Private conn As ADODB.Connection
	Private connstr As String
    Private NL As String
    ''' <summary>
    ''' Starts False. Its value changes only when code assigns it, so it does not follow the state
    ''' of conn or any other connection by itself.
    ''' </summary>
    Private dbsopen As Boolean
    'kollektioner och vissa inställningar i programmet
    Public Shared myDataSet As System.Data.DataSet
    ''' <summary>
    ''' A Visual Basic Collection is indexed from 1, not 0, and adding an item under a key that is
    ''' already present throws an ArgumentException.
    ''' </summary>
    Private Shared areas As Collection
    Private Shared myver As String
	Private Shared myHelpFileName As String
    ''' <summary>
    ''' Shared, so a settings object loaded by one window is the one every other window reads. It is
    ''' Nothing until loaded.
    ''' </summary>
    Private Shared myprogsetting As cl_skapa.progsettings
	''' <summary>
	''' As a Shared field, it holds at most one Tools form reference for the process. Closing a
	''' non-modal form disposes it, but the field keeps pointing at it until reassigned, so
	''' IsDisposed tells whether the reference can still be shown.
	''' </summary>
	Private Shared currfrmtl As Tools 'tools formuläret används av både manuell och yttre hantering
    Private Shared Mykpicoll As cl_skapa.kpicoll
    Private Shared MyVersion As Integer 'används ej
    ''' <summary>
    ''' Public and Shared, so any code in the program can read or change this flag. It starts False.
    ''' </summary>
    Public Shared NewKPICalc As Boolean
    ''' <summary>
    ''' Each of the Shared collection fields that follow is Nothing until filled. Because there is
    ''' one copy per process, loading a new collection into any of them replaces it for every open
    ''' window.
    ''' </summary>
    Private Shared Myverksamhetcollection As cl_skapa.VerksamhetColl
    Private Shared Myportalkundcollection As cl_skapa.portalkundcoll
    Private Shared Myrondnoteringscollection As cl_teknik.rondnoteringcoll
    Private Shared Myronddokumentcollection As cl_teknik.ronddokumentcoll
    Private Shared Myrondhändelsetypcollection As cl_teknik.rondhändelsetypcollection
    Private Shared Myronderingcollection As cl_teknik.ronderingcollection
    Private Shared Myronderinghändelsecollection As cl_teknik.rondhändelsecollection
    Private Shared MyPlanÅtgKodCollection As cl_skapa.planåtgkodColl
    Private Shared MyIntervallCollection As cl_skapa.IntervallColl
    Private Shared MyPlanÅtgCollection As cl_skapa.planåtgColl
    Private Shared MyBesiktningarCollection As cl_teknik.BesiktningCollection
    Private Shared MyBokfkonton As cl_skapa.BokfKto
    ''' <summary>
    ''' A Visual Basic Collection like areas, so the same 1-based indexing and duplicate-key rule
    ''' apply.
    ''' </summary>
    Private Shared mymotpartcollection As Collection
    Private Shared MyRegisterinfo As cl_skapa.registerinfo
    ''' <summary>
    ''' Shared ADODB connection, one for the process, separate from each instance's conn. Closing
    ''' this one affects every caller that uses it.
    ''' </summary>
    Private Shared conn1 As ADODB.Connection
    ''' <summary>
    ''' Shared Boolean, False until set, so one visibility flag covers all instances.
    ''' </summary>
    Private Shared minaobjekt_visible As Boolean
    ''' <summary>
    ''' Both this Shared field and the instance field below have the frm_minaobjekt type. They are
    ''' separate references and can point to different forms or one of them can be Nothing.
    ''' </summary>
    Private Shared Myfrmminaobjekt As frm_minaobjekt
    Private mina_obj As frm_minaobjekt
    ''' <summary>
    ''' Same pattern as the two frm_minaobjekt fields: one Shared and one per instance reference of
    ''' type frmBetalningar, set independently.
    ''' </summary>
    Private Shared MyfrmMinaBet As frmBetalningar
    Private mina_bet As frmBetalningar
    Private mina_tf As Form ' frmTF is in no part of the repo; the field is never used
    ''' <summary>
    ''' Point is a value type, so this field is never Nothing; it starts as Point.Empty, with X and
    ''' Y both 0.
    ''' </summary>
    Private btpt As Point
    ''' <summary>
    ''' These four Shared fields share one type and are separate objects once assigned. Each is
    ''' Nothing until set.
    ''' </summary>
    Private Shared mybgocr1 As Avisering.avimarginaler
    Private Shared mypgocr1 As Avisering.avimarginaler
    Private Shared mybgocr3 As Avisering.avimarginaler
    Private Shared mypgocr3 As Avisering.avimarginaler
    ''' <summary>
    ''' Public and Shared, so code outside the form can add to or replace this Collection. Indexing
    ''' is 1-based and duplicate keys throw.
    ''' </summary>
    Public Shared förrådscoll As Collection
    ''' <summary>
    ''' Has this form's own type but is not set to Me automatically. It is Nothing until some code
    ''' assigns a window to it.
    ''' </summary>
    Private ThisWindow As DalrorioMDI
#End Region

    ''' <summary>
    ''' A Boolean field starts False, so this flag reads False until code sets it True.
    ''' </summary>
    Private firsttime As Boolean
    ''' <summary>
    ''' Color is a structure whose default is Color.Empty (IsEmpty is True), not black, so painting
    ''' with it before assignment draws nothing visible.
    ''' </summary>
    Private myColor As Color
    ''' <summary>
    ''' A Date field starts at Date.MinValue. Comparisons against it before assignment treat it as
    ''' earlier than any real date.
    ''' </summary>
    Private mylicensdatum As Date
    Friend WithEvents mi As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A WithEvents field lets methods attach to its events with Handles clauses. Assigning a new
    ''' object to it detaches those handlers from the old object and attaches them to the new one,
    ''' so a handler survives the control being replaced.
    ''' </summary>
    Friend WithEvents sep_extprog As System.Windows.Forms.MenuItem
    Friend WithEvents Extprog As System.Windows.Forms.MenuItem
    Private mykanejavisera As Boolean
    Friend WithEvents menu_inläsning As System.Windows.Forms.MenuItem
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Refresh_dbs As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem25 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem26 As System.Windows.Forms.MenuItem
    Friend WithEvents Skapa_Ägare As System.Windows.Forms.MenuItem
    Friend WithEvents Skapa_fastighet As System.Windows.Forms.MenuItem
    Friend WithEvents Skapa_Hyresobjekt As System.Windows.Forms.MenuItem
    Friend WithEvents Skapa_Hyresgäst As System.Windows.Forms.MenuItem
    Friend WithEvents Skapa_Avtal As System.Windows.Forms.MenuItem
    Friend WithEvents menu_forvportsep As System.Windows.Forms.MenuItem
    Friend WithEvents menu_forvaltarportalen As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_Visa As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_Visa_MO As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_Visa_INB As System.Windows.Forms.MenuItem
    Friend WithEvents TF_Rumsdelar As System.Windows.Forms.MenuItem
	Friend WithEvents sep_dfmobil As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_dfmobil As System.Windows.Forms.MenuItem
    Friend WithEvents Fjarrsupport As System.Windows.Forms.MenuItem
    Friend WithEvents sep_fjarrsupport As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' These ToolStrip items sit alongside the classic MenuItem fields, so the form mixes the older
    ''' menu model with ToolStrip buttons for its commands.
    ''' </summary>
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents But_Minaobjekt As System.Windows.Forms.ToolStripButton
    Friend WithEvents But_Inbetalningar As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents But_Visa As System.Windows.Forms.ToolStripButton
    Friend WithEvents But_Rapporter As System.Windows.Forms.ToolStripButton
    Friend WithEvents But_Verktyg As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents But_SkapaÄgare As System.Windows.Forms.ToolStripButton
    Friend WithEvents But_SkapaFastighet As System.Windows.Forms.ToolStripButton
    Friend WithEvents But_SkapaHyresobjekt As System.Windows.Forms.ToolStripButton
    Friend WithEvents But_SkapaHyresgäst As System.Windows.Forms.ToolStripButton
    Friend WithEvents But_SkapaAvtal As System.Windows.Forms.ToolStripButton
    Friend WithEvents But_Komihåg As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents But_Avisering As System.Windows.Forms.ToolStripButton
    Friend WithEvents But_Hyresförändring As System.Windows.Forms.ToolStripButton
    Friend WithEvents But_Påminnelse As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' A drop-down button owns the menu items below it in its DropDownItems. Their Click events
    ''' fire for the chosen entry, and the button's own Click does not.
    ''' </summary>
    Friend WithEvents But_Verktyg1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents IndexräknareToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SIEÖverföringToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WebfelanmälanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The StyleManager and the following ButtonItem, LabelItem, ComboBoxItem, CheckBoxItem and
    ''' TextBoxItem fields come from the DotNetBar library. They are a third set of UI items next to
    ''' the MenuItem and ToolStrip ones.
    ''' </summary>
    Friend WithEvents StyleManager2 As DevComponents.DotNetBar.StyleManager
    Friend WithEvents Button_Skapaägare As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents Button_Skapafastighet As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents Button_Skapahyresobjekt As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents Button_Skapahyresgäst As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents Button_Skapaavtal As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents LabelItem5 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents ComboBoxItem5 As DevComponents.DotNetBar.ComboBoxItem
    Friend WithEvents CheckBoxItem5 As DevComponents.DotNetBar.CheckBoxItem
    Friend WithEvents CheckBoxItem6 As DevComponents.DotNetBar.CheckBoxItem
    Friend WithEvents CheckBoxItem10 As DevComponents.DotNetBar.CheckBoxItem
    Friend WithEvents CheckBoxItem11 As DevComponents.DotNetBar.CheckBoxItem
    Friend WithEvents CheckBoxItem12 As DevComponents.DotNetBar.CheckBoxItem
    Friend WithEvents ButtonItem6 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem20 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents LabelItem6 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents ComboBoxItem6 As DevComponents.DotNetBar.ComboBoxItem
    Friend WithEvents LabelItem7 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents TextBoxItem3 As DevComponents.DotNetBar.TextBoxItem
    Friend WithEvents LabelItem8 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents ComboBoxItem7 As DevComponents.DotNetBar.ComboBoxItem
    Friend WithEvents LabelItem9 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents ButtonItem7 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents TextBoxItem4 As DevComponents.DotNetBar.TextBoxItem
    Friend WithEvents LabelItem10 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents ButtonItem39 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem40 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents Visa_motpart As System.Windows.Forms.MenuItem
    Friend WithEvents Dep_Sep As System.Windows.Forms.MenuItem
    Friend WithEvents VisaDepJournaler As System.Windows.Forms.MenuItem
	Friend WithEvents sep_outhyrt As System.Windows.Forms.MenuItem
    Friend WithEvents Visa_Outhyrt As System.Windows.Forms.MenuItem
	Friend WithEvents Menu_prioritering As System.Windows.Forms.MenuItem
	Friend WithEvents BRF_Historik As System.Windows.Forms.MenuItem
	Friend WithEvents menu_autorapporter As System.Windows.Forms.MenuItem
	Friend WithEvents TF_Händelsetyper As System.Windows.Forms.MenuItem
	Friend WithEvents menu_inläsningsep As System.Windows.Forms.MenuItem
	Friend WithEvents menu_shis As System.Windows.Forms.MenuItem
	Friend WithEvents menu_shissep As System.Windows.Forms.MenuItem
	Friend WithEvents menu_exporttillexcel As System.Windows.Forms.MenuItem
	Friend WithEvents MenuItem27 As System.Windows.Forms.MenuItem

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Arkiv As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' ShowDialog returns a DialogResult, and FileName holds the chosen path only when that result
    ''' is OK.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Avsluta As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handler can touch controls
    ''' directly. It raises nothing until Enabled is True or Start is called.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    ''' <summary>
    ''' A ContextMenu shows only when assigned to a control's ContextMenu property or when Show is
    ''' called with a position.
    ''' </summary>
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenu2 As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents Visa_Kontoplan As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents Visa_Koder As System.Windows.Forms.MenuItem
    Friend WithEvents Visa_Fastigheter As System.Windows.Forms.MenuItem
    Friend WithEvents Visa_Hyresgäster As System.Windows.Forms.MenuItem
    Friend WithEvents Visa_Kategorier As System.Windows.Forms.MenuItem
    Friend WithEvents Visa_Typer As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents HJÄLP As System.Windows.Forms.MenuItem
    Friend WithEvents OM As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents Taenbackup As System.Windows.Forms.MenuItem
    Friend WithEvents Återställenbackup As System.Windows.Forms.MenuItem
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents Visa_Fastighetsägare As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents Userinfo As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents Visa_Bokföringskonton As System.Windows.Forms.MenuItem
    Friend WithEvents Visa_Inställningar As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents Visa_Uppsägningstider As System.Windows.Forms.MenuItem
    Friend WithEvents Visa_Förlängningstider As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents Senddatabase As System.Windows.Forms.MenuItem
    Friend WithEvents Getdatabase As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents VisaAjournaler As System.Windows.Forms.MenuItem
    Friend WithEvents VisaIjournaler As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Like the open dialog, FileName is meaningful only after ShowDialog returns OK.
    ''' OverwritePrompt decides whether choosing an existing file asks for confirmation first.
    ''' </summary>
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    ''' <summary>
    ''' A HelpProvider opens help for a control when F1 is pressed. It uses its HelpNamespace
    ''' together with the keyword or navigator set for that control.
    ''' </summary>
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents Hjälp_Index As System.Windows.Forms.MenuItem
    Friend WithEvents ContextMenu3 As System.Windows.Forms.ContextMenu
    Friend WithEvents Menu_Indexräknare As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_Webfelanmälan As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem23 As System.Windows.Forms.MenuItem
    Friend WithEvents Visa_AviPåmtexter As System.Windows.Forms.MenuItem
    Friend WithEvents Visa_Dokumenttyper As System.Windows.Forms.MenuItem
    Friend WithEvents Sep_Dokumenttyper As System.Windows.Forms.MenuItem
    Friend WithEvents Visa_KÖ As System.Windows.Forms.MenuItem
    Friend WithEvents LED_KÖ_SEP As System.Windows.Forms.MenuItem
    Friend WithEvents Visa_LO As System.Windows.Forms.MenuItem
    Friend WithEvents TF As System.Windows.Forms.MenuItem
    Friend WithEvents TF_Rum As System.Windows.Forms.MenuItem
    Friend WithEvents TF_Utrustning As System.Windows.Forms.MenuItem
    Friend WithEvents Sep_TF As System.Windows.Forms.MenuItem
    Friend WithEvents TF_Koder As System.Windows.Forms.MenuItem
    Friend WithEvents TF_Intervall As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_Hyresomkostnader As System.Windows.Forms.MenuItem
    Friend WithEvents Statistik As System.Windows.Forms.MenuItem
#End Region
End Class
