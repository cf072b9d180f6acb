' Declares the state and control fields of a Windows Forms form: a private ADO connection, private
' references to panels, agreement, property, sale and owner objects, untyped lists, a few public
' fields, and Friend WithEvents controls grouped around several panels. The constructor only runs
' InitializeComponent, so every WithEvents field stays Nothing until that call assigns it, and any
' code that reads the controls must run after construction. The public fields currägare, hocoll
' and tidigastdat can be set by code outside the form.
Imports Aspose.Words
Imports Aspose.Words.Reporting
Imports System.Web

Partial Public Class frmÖverlåtelse
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Private ADO connection that stays Nothing until something assigns it, so any call through it
    ''' before then raises a NullReferenceException.
    ''' </summary>
    Private myconn As ADODB.Connection

    ''' <summary>
    ''' InitializeComponent has to come first because the WithEvents control fields hold Nothing
    ''' until it assigns them, and assigning them is also what attaches any Handles-based event
    ''' handlers.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Dim at class level makes these fields Private, and each of them starts as Nothing; currpanel
    ''' and mystartpanel are only references to Panel objects.
    ''' </summary>
    Dim currpanel As Windows.Forms.Panel
    Dim nl As String
    Dim mystartpanel As Windows.Forms.Panel
    Dim MyCurrAvtal As cl_skapa.avtal
    Dim MyCurrObj As cl_skapa.hyresobjekt

    Dim nuvförsäljning As cl_brf.försäljning
    ''' <summary>
    ''' brfkatid is a Long, so assigning an Integer id to it widens without loss.
    ''' </summary>
    Dim brfkatid As Long
    Dim valdägare As cl_brf.ägare


    ''' <summary>
    ''' ArrayList stores items as Object, so code reading katcoll or uppcoll must cast each item,
    ''' and a wrong type fails only at run time; aktivtid is an Integer and starts at 0.
    ''' </summary>
    Dim katcoll As ArrayList
    Dim aktivtid As Integer
    Dim uppcoll As ArrayList
    ''' <summary>
    ''' These fields are Public, so code outside the form can set currägare and hocoll directly.
    ''' </summary>
    Public currägare As cl_skapa.Fastägare
    Public hocoll As cl_skapa.HOCollection

    ''' <summary>
    ''' WithEvents means that assigning a new control to one of these fields detaches Handles-based
    ''' handlers from the old instance and attaches them to the new one.
    ''' </summary>
    Friend WithEvents CheckBox9 As CheckBox
    Friend WithEvents TextBox15 As TextBox
    Friend WithEvents Label158 As Label
    Friend WithEvents CheckBox3 As CheckBox
    Friend WithEvents CheckBox4 As CheckBox
    Friend WithEvents CheckBox6 As CheckBox
    Friend WithEvents CheckBox7 As CheckBox

    ''' <summary>
    ''' Public String field that other code can set; it is Nothing until then.
    ''' </summary>
    Public tidigastdat As String

    Private components As System.ComponentModel.IContainer
    Friend WithEvents Panel_brf2 As Panel
    Friend WithEvents CheckBox5 As CheckBox
    Friend WithEvents Label65 As Label
    ''' <summary>
    ''' A ListView shows only the columns in its Columns collection, so the ColumnHeader fields that
    ''' follow are separate header objects that become columns only once they are added to a list.
    ''' </summary>
    Friend WithEvents ListView8 As ListView
    Friend WithEvents Label64 As Label
    Friend WithEvents ColumnHeader23 As ColumnHeader
    Friend WithEvents ColumnHeader24 As ColumnHeader
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Button_Nästa As Button
    Friend WithEvents Button_Tillbaka As Button
    Friend WithEvents Button_Stäng As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label33 As Label
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Label1 As Label
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents ImageList3 As ImageList
    Friend WithEvents Panel_brf As Panel
    Friend WithEvents PictureBox6 As PictureBox
    Friend WithEvents PictureBox7 As PictureBox
    Friend WithEvents PictureBox8 As PictureBox
    Friend WithEvents PictureBox9 As PictureBox
    Friend WithEvents Label55 As Label
    Friend WithEvents Label56 As Label
    Friend WithEvents Label57 As Label
    Friend WithEvents Label58 As Label
    Friend WithEvents Label59 As Label
    Friend WithEvents Label60 As Label
    Friend WithEvents Label61 As Label
    Friend WithEvents Label62 As Label
    Friend WithEvents Panel_brf1 As Panel
    Friend WithEvents ListView7 As ListView
    Friend WithEvents Label63 As Label
    Friend WithEvents ColumnHeader20 As ColumnHeader
    Friend WithEvents ColumnHeader21 As ColumnHeader
    Friend WithEvents ColumnHeader22 As ColumnHeader
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents Label3 As Label
    Friend WithEvents Panel_brf3 As Panel
    Friend WithEvents Label5 As Label
    Friend WithEvents ListView1 As ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents ColumnHeader3 As ColumnHeader
    ''' <summary>
    ''' DateTimePicker1 and DateTimePicker2 expose their Value as a DateTime rather than as text.
    ''' </summary>
    Friend WithEvents DateTimePicker1 As DateTimePicker
    Friend WithEvents Label8 As Label
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Button1 As Button
    Friend WithEvents ColumnHeader4 As ColumnHeader
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents ColumnHeader5 As ColumnHeader
    Friend WithEvents ImageList4 As ImageList
    Friend WithEvents Button2 As Button
    Friend WithEvents Panel_brf4 As Panel
    Friend WithEvents Label9 As Label
    Friend WithEvents ListView2 As ListView
    Friend WithEvents ColumnHeader6 As ColumnHeader
    Friend WithEvents ColumnHeader7 As ColumnHeader
    Friend WithEvents ColumnHeader9 As ColumnHeader
    Friend WithEvents Button3 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents Button5 As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents DateTimePicker2 As DateTimePicker
    Friend WithEvents Label11 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Panel_infj As Panel
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents PictureBox4 As PictureBox
    Friend WithEvents PictureBox5 As PictureBox
    Friend WithEvents Label13 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents Panel_infj1 As Panel
    Friend WithEvents Label24 As Label
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Label12 As Label
    Friend WithEvents ListView3 As ListView
    Friend WithEvents ColumnHeader8 As ColumnHeader
    Friend WithEvents ColumnHeader10 As ColumnHeader
    Friend WithEvents ColumnHeader11 As ColumnHeader
    Friend WithEvents ColumnHeader12 As ColumnHeader
    Friend WithEvents Panel_infj2 As Panel
    Friend WithEvents ListView4 As ListView
    Friend WithEvents Label21 As Label
    Friend WithEvents ColumnHeader13 As ColumnHeader
    Friend WithEvents ColumnHeader14 As ColumnHeader
    Friend WithEvents ColumnHeader15 As ColumnHeader
    Friend WithEvents ColumnHeader16 As ColumnHeader
    Friend WithEvents ColumnHeader17 As ColumnHeader
    Friend WithEvents ColumnHeader18 As ColumnHeader
End Class
