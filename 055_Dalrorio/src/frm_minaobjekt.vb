' Declares the state of a Windows Forms window: an ADO database connection, several collections,
' identifiers and flags kept between event handlers, and the controls it hosts. The controls come
' from Windows Forms, FlexCell, MaxTextBox and the DevComponents DotNetBar and AdvTree libraries.
' Most control fields use WithEvents, so methods with a Handles clause on them are attached
' automatically. Fields declared with Dim at class level are Private, while Public ones can be
' read or replaced by any code holding the form instance. Every field starts at its type default
' (Nothing, 0 or False) until code assigns it.
Imports FlexCell
Imports MaxTextBox
Imports kontrakt
Imports Avisering

Partial Public Class frm_minaobjekt
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Nothing until a Connection object is assigned, so any member call before that raises a
    ''' NullReferenceException.
    ''' </summary>
    Dim conn As ADODB.Connection
    ''' <summary>
    ''' A String field starts as Nothing, not as an empty string, so a comparison or method call
    ''' must allow for that.
    ''' </summary>
    Dim ISettings As String
    ''' <summary>
    ''' A 32-bit Integer that reads 0 until assigned.
    ''' </summary>
    Dim MyVersion As Integer
    Dim mybrftab As TabPage
    ''' <summary>
    ''' Public, so code outside the form can read or replace it. A Visual Basic Collection is
    ''' 1-based, so its first item is at index 1, and adding a key that is already present raises an
    ''' error.
    ''' </summary>
    Public ffdcoll As Collection
    ''' <summary>
    ''' Holds no object until one is assigned.
    ''' </summary>
    Dim MyAviBatch As Avibatch
    ''' <summary>
    ''' An ArrayList stores items as Object, so each item has to be cast back to its real type when
    ''' read.
    ''' </summary>
    Dim myepostaviercoll As ArrayList
    ''' <summary>
    ''' Long is 64-bit in Visual Basic, and the value reads 0 until assigned.
    ''' </summary>
    Dim current_fastighet As Long
    Dim mybokf As cl_skapa.BokfKto
    ''' <summary>
    ''' Starts as False, so it reads False until some code sets it.
    ''' </summary>
    Dim myAvtal_Changed As Boolean
    ''' <summary>
    ''' A 64-bit value that reads 0 until assigned, like current_fastighet and myavtid.
    ''' </summary>
    Dim myhoid As Long
    ''' <summary>
    ''' Nothing until assigned, like ISettings, so string operations on it before assignment must
    ''' handle Nothing.
    ''' </summary>
    Dim nl As String
    Dim myavtid As Long
    ''' <summary>
    ''' Public Boolean, so other code can set it on the form instance. It reads False until set.
    ''' </summary>
    Public UppdateraEjCombo4 As Boolean
    ''' <summary>
    ''' Public Integer that other code may set. It reads 0 until assigned.
    ''' </summary>
    Public avicolsort As Integer
    ''' <summary>
    ''' A Visual Basic identifier may contain Swedish letters such as Å, so this name is valid as
    ''' written.
    ''' </summary>
    Dim myÅtgCollection As cl_teknik.ÅtgColl
    Dim myKomihågCollection As cl_skapa.PostColl
    ''' <summary>
    ''' Declared as Long, so a value taken from a 32-bit control property such as Height widens to
    ''' it without loss.
    ''' </summary>
    Dim Fastheight As Long
#Region " Private variables "
    ''' <summary>
    ''' Private fields in this region are reachable only from inside the form class.
    ''' </summary>
    Private myMarkerathyresobjekt As cl_skapa.hyresobjekt
    ''' <summary>
    ''' An Integer reading 0 until assigned, so 0 is also what it holds before any row has been
    ''' stored.
    ''' </summary>
    Private oldrow As Integer
    ''' <summary>
    ''' Starts as Nothing, not an empty string.
    ''' </summary>
    Private oldtagg As String
#End Region
#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' For a WithEvents field, assigning a new object detaches the Handles-wired handlers from the
    ''' old object and attaches them to the new one. Setting the field to Nothing removes them.
    ''' </summary>
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Button35 As System.Windows.Forms.Button
    Friend WithEvents ComboBox6 As System.Windows.Forms.ComboBox
    Friend WithEvents Button36 As System.Windows.Forms.Button
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Butt_Förbrukning As System.Windows.Forms.Button
    Friend WithEvents Button41 As System.Windows.Forms.Button
    Friend WithEvents Btn_forskott As System.Windows.Forms.Button
    ''' <summary>
    ''' A ContextMenuStrip shows ToolStripMenuItem entries such as the two declared below. The older
    ''' ContextMenu type used for Listview1Menu1 shows MenuItem entries instead.
    ''' </summary>
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents VisaAviinformationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarkeraAvinFörInkassoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button42 As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader26 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Btn_nollställ As System.Windows.Forms.Button
    Friend WithEvents Button43 As System.Windows.Forms.Button
    Friend WithEvents Button44 As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents ListView8 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader27 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader28 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents Button28 As System.Windows.Forms.Button
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents ComboBox9 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox8 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' A plain Private Boolean placed among the control fields. It is not a control and has no
    ''' events, and it reads False until set.
    ''' </summary>
    Private mySöker As Boolean
    Friend WithEvents Button22 As System.Windows.Forms.Button
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents UnlockHGInfo As System.Windows.Forms.Button
    Friend WithEvents UnlockHOInfo As System.Windows.Forms.Button
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents Button27 As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    ''' <summary>
    ''' AdvTree nodes declared as fields can be referenced directly from code, not only through the
    ''' tree's node collection.
    ''' </summary>
    Friend WithEvents Node5 As DevComponents.AdvTree.Node
    Friend WithEvents Node6 As DevComponents.AdvTree.Node
    Friend WithEvents Node7 As DevComponents.AdvTree.Node
    Friend WithEvents Node8 As DevComponents.AdvTree.Node
    Friend WithEvents SuperTooltip1 As DevComponents.DotNetBar.SuperTooltip
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    ''' <summary>
    ''' AdvTree1 defines its columns through the AdvTree ColumnHeader fields declared after it, a
    ''' different type from the Windows Forms ColumnHeader.
    ''' </summary>
    Friend WithEvents AdvTree1 As DevComponents.AdvTree.AdvTree
    Friend WithEvents ColumnHeader29 As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents ColumnHeader30 As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents ColumnHeader31 As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents ColumnHeader32 As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents ColumnHeader33 As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents ColumnHeader34 As DevComponents.AdvTree.ColumnHeader
    ''' <summary>
    ''' The NodeConnector and ElementStyle are DevComponents objects that set how AdvTree lines and
    ''' elements are drawn.
    ''' </summary>
    Friend WithEvents NodeConnector1 As DevComponents.AdvTree.NodeConnector
    Friend WithEvents ElementStyle1 As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents Splitter3 As System.Windows.Forms.Splitter
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents ButtonX1 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX2 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents Button45 As System.Windows.Forms.Button
    Friend WithEvents ButtonX3 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ComboBoxEx1 As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents LabelItem1 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents LabelItem2 As DevComponents.DotNetBar.LabelItem
    ''' <summary>
    ''' A RibbonBar holds ButtonItem, CheckBoxItem, LabelItem and ItemContainer objects rather than
    ''' ordinary controls.
    ''' </summary>
    Friend WithEvents RibbonBar1 As DevComponents.DotNetBar.RibbonBar
    Friend WithEvents StyleManager1 As DevComponents.DotNetBar.StyleManager
    Friend WithEvents ButtonItem1 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem3 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem4 As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ItemContainer1 As DevComponents.DotNetBar.ItemContainer
    ''' <summary>
    ''' A DotNetBar CheckBoxItem exposes a Checked state that code can read like a CheckBox.
    ''' </summary>
    Friend WithEvents Sökbarapåhyresgäst As DevComponents.DotNetBar.CheckBoxItem
    Friend WithEvents Sökbarapåhyresobjekt As DevComponents.DotNetBar.CheckBoxItem
    Friend WithEvents ItemContainer2 As DevComponents.DotNetBar.ItemContainer
    Friend WithEvents LabelItem3 As DevComponents.DotNetBar.LabelItem
    ''' <summary>
    ''' These three CheckBoxItem fields are separate objects, so any of them can be checked alone or
    ''' together.
    ''' </summary>
    Friend WithEvents Visaouthyrda As DevComponents.DotNetBar.CheckBoxItem
    Friend WithEvents Visauthyrda As DevComponents.DotNetBar.CheckBoxItem
    Friend WithEvents Visainaktuella As DevComponents.DotNetBar.CheckBoxItem
    Friend WithEvents LabelItem4 As DevComponents.DotNetBar.LabelItem
    Friend WithEvents ButtonX4 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX7 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX5 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Button46 As System.Windows.Forms.Button
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox2 As System.Windows.Forms.RichTextBox
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TextBoxX2 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents TextBoxX1 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents Button29 As System.Windows.Forms.Button
    Friend WithEvents skallatt As System.Windows.Forms.ColumnHeader
    Friend WithEvents äratt As System.Windows.Forms.ColumnHeader
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A NotifyIcon shows an icon in the notification area only while its Visible property is True.
    ''' </summary>
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    ''' <summary>
    ''' Public field, so code outside the form can set or read it. It is Nothing until assigned.
    ''' </summary>
    Public CurrentFast As cl_skapa.Fastighet

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' This uses the older MenuItem-based ContextMenu type, unlike ContextMenuStrip1, which uses
    ''' ToolStripMenuItem entries.
    ''' </summary>
    Friend WithEvents Listview1Menu1 As System.Windows.Forms.ContextMenu
    ''' <summary>
    ''' Textstorlek holds submenu entries, and the three MenuItem fields after it sit under it.
    ''' </summary>
    Friend WithEvents Textstorlek As System.Windows.Forms.MenuItem
    Friend WithEvents Textstorlek_liten As System.Windows.Forms.MenuItem
    Friend WithEvents Textstorlek_mellan As System.Windows.Forms.MenuItem
    Friend WithEvents Textstorlek_Stor As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents Skapahyresobjekt As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' MaxTextBox.MaxBox fields are fully qualified, so they do not depend on the Imports at the
    ''' top.
    ''' </summary>
    Friend WithEvents BetalaAviBelopp As MaxTextBox.MaxBox
    ''' <summary>
    ''' A FlexCell.Grid, also fully qualified like the MaxBox fields.
    ''' </summary>
    Friend WithEvents Grid1 As FlexCell.Grid
    Friend WithEvents TextBox2 As MaxTextBox.MaxBox
    Friend WithEvents KrediteraAviBelopp As MaxTextBox.MaxBox
    Friend WithEvents TextBox4 As MaxTextBox.MaxBox
    Friend WithEvents TextBox1 As MaxTextBox.MaxBox
    Friend WithEvents MaxBox2 As MaxTextBox.MaxBox
    ''' <summary>
    ''' Each TabPage below is its own field, so code can select or change a page directly instead of
    ''' looking it up by index in TabPages.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Avtal As System.Windows.Forms.TabPage
    Friend WithEvents Tabort_Rad As System.Windows.Forms.Button
    Friend WithEvents Ny_Rad As System.Windows.Forms.Button
    Friend WithEvents Ändra_Rad As System.Windows.Forms.Button
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Avier As System.Windows.Forms.TabPage
    Friend WithEvents ListView3 As System.Windows.Forms.ListView
    Friend WithEvents HGInfo As System.Windows.Forms.TabPage
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents ListView5 As System.Windows.Forms.ListView
    Friend WithEvents ListView4 As System.Windows.Forms.ListView
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents HOInfo As System.Windows.Forms.TabPage
    Friend WithEvents Åtg As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Windows Forms ColumnHeader fields for ListView columns. A column's position comes from the
    ''' order in which headers are added to a ListView, not from this declaration order.
    ''' </summary>
    Friend WithEvents HO As System.Windows.Forms.ColumnHeader
    Friend WithEvents AvtText As System.Windows.Forms.ColumnHeader
    Friend WithEvents AvtFrom As System.Windows.Forms.ColumnHeader
    Friend WithEvents AvtTom As System.Windows.Forms.ColumnHeader
    Friend WithEvents AvtBelopp As System.Windows.Forms.ColumnHeader
    Friend WithEvents AvtMoms As System.Windows.Forms.ColumnHeader
    Friend WithEvents avino As System.Windows.Forms.ColumnHeader
    Friend WithEvents hyresgäst As System.Windows.Forms.ColumnHeader
    Friend WithEvents period As System.Windows.Forms.ColumnHeader
    Friend WithEvents belopp As System.Windows.Forms.ColumnHeader
    Friend WithEvents betalt As System.Windows.Forms.ColumnHeader
    Friend WithEvents rest As System.Windows.Forms.ColumnHeader
    Friend WithEvents ffdatum As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents namn As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button9 As System.Windows.Forms.Button
    ''' <summary>
    ''' A Splitter resizes the control docked next to it, so it relies on the docking order of its
    ''' neighbours.
    ''' </summary>
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents MaxBox1 As MaxTextBox.MaxBox
    Friend WithEvents MaxBox3 As MaxTextBox.MaxBox
    Friend WithEvents MaxBox4 As MaxTextBox.MaxBox
    Friend WithEvents MaxBox5 As MaxTextBox.MaxBox
    Friend WithEvents MaxBox6 As MaxTextBox.MaxBox
    Friend WithEvents MaxBox7 As MaxTextBox.MaxBox
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ListView7 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents MaxBox8 As MaxTextBox.MaxBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    ''' <summary>
    ''' Another ListView column header. Its placement among the columns follows the order in which
    ''' it is added to the ListView.
    ''' </summary>
    Friend WithEvents betdat As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
#End Region
End Class
