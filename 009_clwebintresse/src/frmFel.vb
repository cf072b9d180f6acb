' Designer half of a DotNetBar-styled Windows Forms dialog, declaring its buttons, labels, text
' boxes and check boxes, public slots for the record collections, settings and database
' connections it works with, and private state for list hover tracking, field lists and flags.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFel
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods in the class bind to these controls through Handles clauses,
    ''' and each control stays Nothing until InitializeComponent creates it.
    ''' </summary>
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ButtonX10 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX11 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Panel_User As DevComponents.DotNetBar.PanelEx
    Friend WithEvents TextBoxX6 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX17 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX18 As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBoxX8 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX19 As DevComponents.DotNetBar.LabelX
    Friend WithEvents GroupPanel1 As DevComponents.DotNetBar.Controls.GroupPanel
    Friend WithEvents CheckBoxX4 As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents CheckBoxX3 As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents ButtonX4 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ButtonX6 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX6 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ButtonX12 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TextBoxX1 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents CheckBoxX5 As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents LabelX13 As DevComponents.DotNetBar.LabelX

    ''' <summary>
    ''' These fields are Public and get no value here, so each stays Nothing until code holding a
    ''' reference to the form assigns it.
    ''' </summary>
    Public ägcoll As cl_skapa.ÄGCollection 'ägare
    Public omrcoll As cl_skapa.områdescoll
    Public hocoll As cl_skapa.HOCollection
    Public fastcoll As cl_skapa.FastCollection 'bostad
    Public avtcoll As cl_skapa.AvtalCollection
    Public katcoll As cl_skapa.KategoriCollection
    Public typcoll As cl_skapa.TypCollection 'för avtal
    Public progsetting As cl_skapa.progsettings
    Public hgcoll As cl_skapa.HGCollection
    Public sökande As cl_skapa.sökandecoll
    ''' <summary>Applications saved by the import step (Class1.VisaFel tells its caller).</summary>
    Public importerade As Integer = 0

    ''' <summary>
    ''' Neither connection is created or opened in this file, so both start as Nothing.
    ''' </summary>
    Public conn As ADODB.Connection
    Public mysqlconn As SqlClient.SqlConnection = Nothing

    ' !!! Variable for saving the reference to the hover item 
    Private mintScrollDirection As Integer
    Private mobjHoverItem As System.Windows.Forms.ListViewItem
    Private mintSavedHoverIndex As Integer

    Private fältarr As ArrayList = Nothing
    Private rubriker As String = ""

    Private intressearr As ArrayList = Nothing
    Private felintressearr As ArrayList = Nothing
    Private sqlconn As SqlClient.SqlConnection = Nothing

    ''' <summary>
    ''' vbNewLine is a carriage return followed by a line feed.
    ''' </summary>
    Dim nl As String = vbNewLine
    Private currpanel As Panel = PanelEx3
    Private showerr As Boolean = True

    Private Ändradefält As Boolean = False

    ''' <summary>
    ''' InitializeComponent builds every control, so it must run before any code reads or changes
    ''' them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form dispose itself even if disposing the component
        ' container throws. When disposing is False, as when called from a finalizer, the
        ' container is left alone.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
