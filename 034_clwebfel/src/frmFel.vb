' Holds the designer-declared half of the frmFel form: its DotNetBar checkbox, label, textbox,
' tab, button and list view controls, plus fields for data collections, settings and database
' connections that other code can read or assign. The constructor builds the controls through
' InitializeComponent and then points currpanel at PanelEx3. Dispose releases the designer
' component container before the base form cleans up.
Imports GrapeCity.ActiveReports.Export.Pdf
Imports System.Math
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports cl_teknik.Teknik
Imports DevComponents.AdvTree
Imports System.Data.SqlClient
Imports cl_skapa

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmFel
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base form's Dispose run even if disposing the components throws.
        Try
            ' Components are released only on an explicit Dispose (disposing True), and only when
            ' the container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CheckBoxX4 As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents LabelX15 As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBoxX6 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents CheckBoxX3 As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.LabelX
    Friend WithEvents TabControl2 As DevComponents.DotNetBar.TabControl
    Friend WithEvents TabControlPanel1 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TabItem1 As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabControlPanel2 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TabItem2 As DevComponents.DotNetBar.TabItem
    Friend WithEvents ButtonX6 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ListViewEx3 As DevComponents.DotNetBar.Controls.ListViewEx
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader13 As System.Windows.Forms.ColumnHeader

    ''' <summary>
    ''' Public fields, so code outside this class can assign these collections and connections;
    ''' nothing here fills them.
    ''' </summary>
    Public ägcoll As cl_skapa.ÄGCollection
    Public hocoll As cl_skapa.HOCollection
    Public fastcoll As cl_skapa.FastCollection
    Public avtcoll As cl_skapa.AvtalCollection
    Public usercoll As cl_skapa.userColl
    Public externcoll As cl_skapa.extkontaktColl
    Private felcoll As cl_teknik.FelCollection

    Public progsetting As cl_skapa.progsettings
    Public conn As ADODB.Connection
    Public mysqlconn As System.Data.SqlClient.SqlConnection = Nothing
    Private sqlconn As System.Data.SqlClient.SqlConnection = Nothing
    ''' <summary>
    ''' A carriage return plus line feed, the Windows line break.
    ''' </summary>
    Dim nl As String = (Chr(13) & Chr(10))

    Dim currpanel As Panel

    Public Sub New()
        InitializeComponent()
        ' This runs after InitializeComponent, so currpanel takes whatever value that call left in
        ' PanelEx3.
        currpanel = PanelEx3
    End Sub

End Class
