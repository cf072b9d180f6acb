' Declares part of a Windows Forms window. The constructor builds the window's controls through
' InitializeComponent, and Dispose releases the designer's component container before the base
' form cleans up. The remaining fields hold those controls, and the form exposes one public
' string, curräg.
Imports System.Data.OleDb
Imports System.Web

Partial Public Class frmÄndrahyra
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fields declared without New start as Nothing, so the control fields below stay Nothing until
    ''' InitializeComponent assigns them. Nothing should touch a control before this call returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' NL holds character 13 followed by character 10, the carriage-return and line-feed pair that
    ''' Windows uses as a line break.
    ''' </summary>
    Dim NL As String = Chr(13) & Chr(10)
    ''' <summary>
    ''' curräg starts as Nothing, so any reader must handle that case until something assigns it.
    ''' </summary>
    Public curräg As String = Nothing

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only when disposing is True, which is an explicit
        ' Dispose call; on the finalizer path they are left alone.
        If disposing Then
            ' components is Nothing when no container-tracked component was created, and this
            ' check avoids a NullReferenceException.
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        ' The base form's Dispose runs last and runs in both cases, so its own cleanup always
        ' happens.
        MyBase.Dispose(disposing)
    End Sub
    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these fields. Assigning a new control to a field
    ''' moves those handlers to it.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Button_Stäng As System.Windows.Forms.Button
    Friend WithEvents Button_Tillbaka As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Panel_Avt As System.Windows.Forms.Panel
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label33 As Label
    Friend WithEvents Panel_Avt1 As Panel
    Friend WithEvents Panel_Avt2 As Panel
    Friend WithEvents Panel_Avt3 As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents ImageList3 As ImageList
    Friend WithEvents Label14 As Label
    Friend WithEvents ImageList4 As ImageList
    Friend WithEvents ColumnHeader5 As ColumnHeader
    Friend WithEvents ColumnHeader6 As ColumnHeader
    Friend WithEvents Label6 As Label
    Friend WithEvents ColumnHeader7 As ColumnHeader
    Friend WithEvents Label9 As Label
    Friend WithEvents ColumnHeader8 As ColumnHeader
    Friend WithEvents Label25 As Label
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label29 As Label
    Friend WithEvents Timer6 As Timer
    Friend WithEvents Panel_proc2 As Panel
    Friend WithEvents Button18 As Button
    Friend WithEvents ColumnHeader72 As ColumnHeader
    Friend WithEvents ColumnHeader73 As ColumnHeader
    Friend WithEvents ColumnHeader75 As ColumnHeader
    Friend WithEvents ColumnHeader76 As ColumnHeader
    Friend WithEvents ColumnHeader77 As ColumnHeader
    Friend WithEvents CheckBox11 As CheckBox
    Friend WithEvents Label114 As Label
    Friend WithEvents Label115 As Label
    Friend WithEvents Label116 As Label
    Friend WithEvents Button19 As Button
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents DateTimePicker5 As DateTimePicker
    Friend WithEvents Label117 As Label
    Friend WithEvents CheckBox12 As CheckBox
    Friend WithEvents ColumnHeader74 As ColumnHeader
    Friend WithEvents CheckBox13 As CheckBox
    Friend WithEvents ComboBox5 As ComboBox
    Friend WithEvents ComboBox6 As ComboBox
    Friend WithEvents ComboBox7 As ComboBox
    Friend WithEvents ComboBox8 As ComboBox
    Friend WithEvents ComboBox9 As ComboBox
    Friend WithEvents ComboBox10 As ComboBox
    Friend WithEvents ComboBox11 As ComboBox
    Friend WithEvents Label98 As Label
End Class
