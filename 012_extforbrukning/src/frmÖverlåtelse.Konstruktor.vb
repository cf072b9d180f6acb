' Part of a Windows Forms form: it holds the form's state flags and strings, declares its
' WithEvents controls, builds the controls in the constructor through InitializeComponent, and
' disposes the component container when the form is disposed.
Partial Public Class frmÖverlåtelse
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Carriage return plus line feed, the Windows line break, for building multi-line text.
    ''' </summary>
    Dim nl As String = Chr(13) & Chr(10)
    ''' <summary>
    ''' These instance fields start False or empty for each new form.
    ''' </summary>
    Dim summ3 As Boolean = False
    Dim hogia As Boolean = False
    Dim c As Boolean = False
    Dim essfil As Boolean = False
    Dim infometricfil As Boolean = False
    Dim namn As String = ""
    Dim comp As String = ""
    Dim licn As String = ""
    Dim okkör As Boolean = False
    Dim tvättfil As Boolean = False
    Dim chinbofil As Boolean = False
    Dim elvacofil As Boolean = False
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Public tidigastdat As String = ""
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' InitializeComponent runs first so the WithEvents control fields are assigned before anything
    ''' uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The component container is released only on an explicit Dispose; the finalizer path
        ' passes False.
        If disposing Then
            ' The container may never have been created, so it is checked first.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls, and assigning a new instance to a
    ''' field moves the handlers to it.
    ''' </summary>
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Button_Stäng As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ImageList3 As System.Windows.Forms.ImageList
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents ImageList4 As System.Windows.Forms.ImageList
End Class
