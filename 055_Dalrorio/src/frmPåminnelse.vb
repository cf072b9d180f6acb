' Declares part of a Windows Forms form class: its controls, held in WithEvents fields, a
' constructor, a small set of per-instance state fields and a Dispose override. The constructor
' runs InitializeComponent as its first step, and any further setup belongs after that call.
' Disposal releases the components container first and then hands over to the base Form. The
' Imports bring in the MaxTextBox, ADODB and kontrakt.Nyckeltal namespaces so that their types can
' be named without qualification.
#Region "Imports"
Imports MaxTextBox
Imports ADODB
Imports kontrakt.Nyckeltal
#End Region

Partial Public Class frmPåminnelse
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each WithEvents field is Nothing until a control is assigned to it. Assigning one hooks up
    ''' every handler that names the field in a Handles clause, and replacing the control moves
    ''' those handlers to the new object.
    ''' </summary>
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader17 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label59 As System.Windows.Forms.Label

    ''' <summary>
    ''' InitializeComponent must run before any code reads these control fields. Otherwise they are
    ''' still Nothing, and any use would throw a NullReferenceException.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Holds vbCrLf, the Windows carriage-return plus line-feed pair, so multi-line text can be
    ''' joined with a short name.
    ''' </summary>
    Dim NL As String = vbCrLf
    ''' <summary>
    ''' Created once for each form instance when the form is constructed, so every open form has its
    ''' own collection rather than a shared one.
    ''' </summary>
    Dim avt_till As New cl_skapa.TilläggCollection
    ''' <summary>
    ''' Typed as Object and starting as Nothing, so members called on it are late-bound. Any use
    ''' must allow for it still being Nothing.
    ''' </summary>
    Dim curräg As Object = Nothing
    ''' <summary>
    ''' Starts as False for every new instance.
    ''' </summary>
    Dim visaej As Boolean = False

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed resources are released only when disposing is True, meaning Dispose was called
        ' explicitly. When a finalizer calls it, other managed objects may already be gone.
        If disposing Then
            ' The Nothing check lets Dispose run even when no container was ever created.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs on both paths, so the base Form always releases its window handle and child
        ' controls.
        MyBase.Dispose(disposing)
    End Sub
    ''' <summary>
    ''' Further control fields. As with the ones above, handlers attach when InitializeComponent
    ''' assigns each field.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Button_Stäng As System.Windows.Forms.Button
    Friend WithEvents Button_Tillbaka As System.Windows.Forms.Button
    Friend WithEvents Button_Nästa As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Panel_Avt As System.Windows.Forms.Panel
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Panel_Avt1 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Avt2 As System.Windows.Forms.Panel
    Friend WithEvents Panel_Avt3 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ImageList3 As System.Windows.Forms.ImageList
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents ImageList4 As System.Windows.Forms.ImageList
    Friend WithEvents ListView4 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' MaxBox2 below uses the same type, which comes from the imported MaxTextBox namespace.
    ''' </summary>
    Friend WithEvents MaxBox1 As MaxTextBox.MaxBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents MaxBox2 As MaxTextBox.MaxBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
