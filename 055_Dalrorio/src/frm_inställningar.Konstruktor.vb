' Declares part of a Windows Form: its WithEvents control fields, two helper fields, a constructor
' and a Dispose override. The constructor stores its optional string argument and then calls
' InitializeComponent to build the controls. Dispose releases the form's component container and
' then hands off to the base Form. The Spreadsheet alias lets code in this class name
' FlexCell.Grid by a shorter name.
Imports Spreadsheet = FlexCell.Grid
Imports DevExpress


Partial Public Class frm_inställningar
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets handlers in this class attach to these controls through Handles clauses.
    ''' Each field stays Nothing until it is assigned, so events can only fire after the controls
    ''' are created.
    ''' </summary>
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Mobilbesiktning As System.Windows.Forms.GroupBox
    Friend WithEvents Button73 As System.Windows.Forms.Button
    Friend WithEvents Button74 As System.Windows.Forms.Button
    Friend WithEvents ListView4 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader13 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label101 As System.Windows.Forms.Label
    Friend WithEvents Label102 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
    Friend WithEvents Button75 As System.Windows.Forms.Button
    Friend WithEvents Label104 As System.Windows.Forms.Label
    Friend WithEvents Label103 As System.Windows.Forms.Label
    Friend WithEvents ComboBox18 As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox43 As System.Windows.Forms.CheckBox
    Friend WithEvents Button77 As System.Windows.Forms.Button
    Friend WithEvents Button76 As System.Windows.Forms.Button
    Friend WithEvents homeq As System.Windows.Forms.GroupBox
    Friend WithEvents MaxBox11 As MaxTextBox.MaxBox
    Friend WithEvents Label110 As System.Windows.Forms.Label
    Friend WithEvents Button79 As System.Windows.Forms.Button
    Friend WithEvents MaxBox13 As MaxTextBox.MaxBox
    Friend WithEvents Label113 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader16 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader17 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Button78 As System.Windows.Forms.Button
    Friend WithEvents inkasso As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox21 As System.Windows.Forms.ComboBox
    Friend WithEvents Label109 As System.Windows.Forms.Label
    Friend WithEvents Button81 As System.Windows.Forms.Button
    Friend WithEvents Label112 As System.Windows.Forms.Label
    Friend WithEvents ComboBox20 As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox50 As System.Windows.Forms.CheckBox
    Friend WithEvents MaxBox15 As MaxTextBox.MaxBox
    Friend WithEvents Label115 As System.Windows.Forms.Label
    Friend WithEvents Button80 As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader18 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader19 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label111 As System.Windows.Forms.Label
    ''' <summary>
    ''' Unlike the other buttons, SimpleButton1 is a DevExpress XtraEditors control, so the form
    ''' needs that library referenced to load.
    ''' </summary>
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton

    ''' <summary>
    ''' oldlitem starts as Nothing, so any code that reads it must handle the case where no
    ''' ListViewItem has been stored yet.
    ''' </summary>
    Dim oldlitem As System.Windows.Forms.ListViewItem = Nothing
    ''' <summary>
    ''' nl caches vbNewLine, which on Windows is the carriage return plus line feed pair, for
    ''' building multi-line text.
    ''' </summary>
    Dim nl As String = vbNewLine

    ''' <summary>
    ''' When called without an argument, var defaults to an empty string, so myvar always receives a
    ''' non-Nothing value. It is assigned before InitializeComponent, so the value is already in
    ''' place while the controls are being built.
    ''' </summary>
    Public Sub New(Optional ByVal var As String = "")
        myvar = var
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Managed components are released only when disposing is True. On a finalizer call (False),
    ''' other managed objects must not be touched. The components check skips forms that never
    ''' created a container.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call sits outside both If blocks, so Form cleanup runs on every path, including
        ' when components is Nothing.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' These fields are declared the same way as the group above. They are placed after Dispose but
    ''' belong to the same form.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Generella As System.Windows.Forms.GroupBox
    Friend WithEvents Avier As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Ekonomi As System.Windows.Forms.GroupBox
End Class
