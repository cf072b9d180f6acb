' Keeps the window running in the system tray: Button2 hides the form and shows a notification
' icon with a balloon, double-clicking that icon brings the window back to the front with focus,
' and Button3 ends the whole process after a yes/no confirmation. Hiding the window leaves the
' tray icon as the only way back, and restoring the window does not hide the icon again. The many
' collection and database fields belong to each form instance; those declared with New are built
' with the form, and the rest start as Nothing.
Imports cl_skapa
Imports cl_teknik
Imports cl_brf
Imports Rapporter
Imports ADODB


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Variabler"

    Private progsetting As progsettings
    Private AvtCollection As AvtalCollection
    ''' <summary>
    ''' nl is used to build multi-line MsgBox texts, as in the exit prompt of Button3_Click.
    ''' </summary>
    Private nl As String = vbNewLine 'New Line
    Private namn As String
    Private lic As String
    Private comp As String
    Private sammakatalog As String = "0"
    ''' <summary>
    ''' conn and rst hold an ADODB connection and recordset; rst is set to Nothing explicitly, and
    ''' conn is Nothing until it is assigned.
    ''' </summary>
    Private conn As ADODB.Connection
    Private rst As Recordset = Nothing
#End Region

#Region " Web Form Designer Generated Code "
    Private version As String = ""


    Private Myverksamhetcollection As VerksamhetColl

    Private Myportalkundcollection As portalkundcoll

    Private Myrondnoteringscollection As rondnoteringcoll

    Private Myronddokumentcollection As ronddokumentcoll

    Private Myrondhändelsetypcollection As rondhändelsetypcollection

    Private Myronderingcollection As ronderingcollection

    Private Myronderinghändelsecollection As rondhändelsecollection

    Private MyPlanÅtgKodCollection As planåtgkodColl

    Private MyIntervallCollection As IntervallColl

    Private MyPlanÅtgCollection As planåtgColl
    Private MyBesiktningarCollection As BesiktningCollection
    ''' <summary>
    ''' Fields declared with New, like this one, are constructed along with the form before the
    ''' constructor body runs. Fields such as MyBesiktningarCollection, MyBokfkonton and
    ''' mymotpartcollection stay Nothing until they are assigned.
    ''' </summary>
    Private MyBildCollection As New BildCollection
    Private MyBrevmallCollection As New brevmallcoll
    Private MyÅtgärdsCollection As New ÅtgColl

    Private MyKomihågCollection As New PostColl

    Private MyRumsTypCollection As New RumsTypCollection

    Private MyRumsDelCollection As New rumsdelcollection


    Private MyUtrustningCollection As New UtrustningsColl

    Private MyFelCollection As New FelCollection

    Private MyUserCollection As New userColl

    Private MySökandeCollection As New sökandecoll

    Private MyTypCollection As New TypCollection

    Private MyPåmtextCollection As New PåmtextColl

    Private MyKategoriCollection As New KategoriCollection
    Private MyUppsCollection As New UppsCollection
    Private MyFörlCollection As New FörlCollection
    Private MyHOCollection As New HOCollection

    Private MyNyckeltypCollection As New nyckeltypCollection

    Private MyNyckelCollection As New NyckelCollection

    Private MyOmrådeCollection As New områdescoll


    Private MyBokfkonton As BokfKto

    'skapa en global instans av klassen HGCollection
    Private MyHgCollection As New HGCollection


    'skapa en global instans av klassen FastCollection
    Private MyFastCollection As New FastCollection

    Private MyFastAdrCollection As New FastAdrCollection

    Private MyÄGCollection As New ÄGCollection

    Private MyextkontaktColl As New extkontaktColl

    Private MypantbrevColl As New pantbrevColl


    Private MyAviCollection As New Avisering.AviCollection


    'skapa en global instans av klassen AvtalCollection
    Private MyAvtalsCollection As New AvtalCollection

    Private MyKontoCollection As New KontoColl

    Private MyKoderCollection As New KoderCollection


    Private Mydokumenttypcoll As New dokumenttypcoll

    ''' <summary>
    ''' mymotpartcollection is a plain VB Collection declared without New, so using it before it is
    ''' assigned raises a NullReferenceException.
    ''' </summary>
    Private mymotpartcollection As Collection

    Private läsomant As Integer = 0

#End Region

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader

    ''' <summary>
    ''' InitializeComponent must run first: it creates the controls and assigns the WithEvents
    ''' fields, which is what connects the Handles clauses on Button2, Button3 and NotifyIcon1.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

#Region " Knapofferhochner [skickaepostclick] "

    ''' <summary>
    ''' The tray icon is made visible before the balloon is requested, because a balloon tip cannot
    ''' appear on a hidden notification icon. After this handler the tray icon is the only way to
    ''' get the window back.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Visible = False 'döljer formuläret
        NotifyIcon1.Visible = True
        NotifyIcon1.ShowBalloonTip(1500) ' Infobubbla visas endast under 1,5 sekund
    End Sub

    ''' <summary>
    ''' Reverses Button2_Click, but the tray icon stays visible afterwards, so a later Button2 click
    ''' only needs to hide the form and show the balloon again.
    ''' </summary>
    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick

        Me.Visible = True

        Me.WindowState = FormWindowState.Normal ' formen får nödv. storlek och position
        MyBase.Show() ' formen visas
        Me.BringToFront() ' fönstret blir aktivt fönster
        Me.Focus() ' fönstret får tangentbordsstyrning

    End Sub


    ''' <summary>
    ''' End stops the process at once without raising FormClosing or running other cleanup.
    ''' Answering No leaves the form and the tray icon exactly as they were.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        'helt stänger ner applicationen om man tycker det
        If MsgBox("Om Ni stänger 'Rapport Manager' så kommer inte rapporterna genereras." & nl & nl & "Avsluta ändå?", vbQuestion Or vbYesNo, "Avsluta") = vbYes Then
            End
        End If

    End Sub
#End Region

End Class
