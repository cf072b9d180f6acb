' Holds a Windows Forms form's state as fields that its methods share: two ADODB connections, an
' untyped ArrayList, two Long values, a running Double total, a string, and the controls the form
' shows.
Imports ADODB
Imports System.Drawing.Printing
Imports Aspose.Words
Imports Aspose.Words.Themes

Partial Public Class frmBRF
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Private myäg As Fastägare
    Private myconn As ADODB.Connection
    ''' <summary>
    ''' ArrayList stores every item as Object, so code that reads an element must cast it back to
    ''' its real type; until a method assigns a list, the field is Nothing.
    ''' </summary>
    Private mybrevhgcoll As ArrayList

    Private nl As String
    ''' <summary>
    ''' Like valt_atid below, this Long starts at 0 and keeps that value until a method assigns one.
    ''' </summary>
    Private valt_hoid As Long
    Private valt_atid As Long

#End Region
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Each WithEvents control field binds any Handles clause naming it to the control the field
    ''' currently holds, so assigning a new control to the field moves those handlers to that
    ''' control.
    ''' </summary>
    Friend WithEvents Owner_Ort As MaxTextBox.MaxBox
    Friend WithEvents Owner_Adress As MaxTextBox.MaxBox
    Friend WithEvents Owner_Orgnummer As MaxTextBox.MaxBox
    Friend WithEvents Owner_Namn As MaxTextBox.MaxBox
    Friend WithEvents Label19 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Button2 As Button
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Btn_brev As Button
    Friend WithEvents Btn_epost As Button
    Friend WithEvents ListView1 As ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents ColumnHeader3 As ColumnHeader
    Friend WithEvents ColumnHeader4 As ColumnHeader
    Friend WithEvents ListView2 As ListView
    Friend WithEvents ColumnHeader5 As ColumnHeader
    Friend WithEvents ColumnHeader6 As ColumnHeader
    Friend WithEvents Panel4 As Panel
    Friend WithEvents ListView3 As ListView
    Friend WithEvents ColumnHeader7 As ColumnHeader
    Friend WithEvents ColumnHeader8 As ColumnHeader
    Friend WithEvents Panel5 As Panel
    Friend WithEvents Btn_läggtillsty As Button
    Friend WithEvents Btn_tabortsty As Button
    Friend WithEvents Btn_ändrasty As Button
    Friend WithEvents Btn_tabortkap As Button
    Friend WithEvents Btn_ändrakap As Button
    Friend WithEvents Btn_läggtillkap As Button
    Friend WithEvents Btn_tabortytt As Button
    Friend WithEvents Btn_ändraytt As Button
    Friend WithEvents Btn_läggtillytt As Button
    Friend WithEvents ListView4 As ListView
    Friend WithEvents ColumnHeader9 As ColumnHeader
    Friend WithEvents ColumnHeader10 As ColumnHeader
    Friend WithEvents Panel6 As Panel
    Friend WithEvents ColumnHeader11 As ColumnHeader
    Friend WithEvents btn_ändraandelstal As Button
    Friend WithEvents TabPage6 As TabPage
    Friend WithEvents Label40 As Label
    Friend WithEvents TextBox4 As TextBox
    Friend WithEvents ComboBox6 As ComboBox
    Friend WithEvents Label38 As Label
    Friend WithEvents Button25 As Button
    Friend WithEvents TabPage7 As TabPage
    Friend WithEvents Label5 As Label
    Friend WithEvents RichTextBox1 As RichTextBox
    Friend WithEvents Button4 As Button
    Friend WithEvents Button5 As Button
    Friend WithEvents Label6 As Label
    Friend WithEvents DateTimePicker1 As DateTimePicker
    Friend WithEvents Button6 As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents ColumnHeader12 As ColumnHeader
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents DateTimePicker2 As DateTimePicker

    ''' <summary>
    ''' These three fields are Public, so any code holding a reference to the form can read or
    ''' replace them, unlike the private myconn above, which only the class itself reaches.
    ''' </summary>
    Public prog As progsettings
    Public conn As ADODB.Connection
    Public hgcol As HGCollection
    ''' <summary>
    ''' This Double starts at 0.0 and only the class's own methods can change it.
    ''' </summary>
    Private totarsum As Double

End Class
