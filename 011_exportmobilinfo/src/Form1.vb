' Holds the export form's state and opens the program database for it. ÖppnaDatabas reads the
' database location, user name, company and product id from the per-user registry settings. If the
' product id is rejected it stops early. Otherwise it opens an ADODB connection and loads the
' customer id, credentials, a day count and the last update time from the Settings table. Each
' step appends a timestamped line to the logg collection, and Savelogg rewrites that whole
' collection to logg.txt; status rows also go to the top of ListView1.
Imports ADODB
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports DevComponents.DotNetBar

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits System.Windows.Forms.Form
    Dim nl As String = vbNewLine
    Dim progsetting As cl_skapa.progsettings
    Dim conn As ADODB.Connection
    Dim rst As ADODB.Recordset = Nothing
    Dim rst1 As ADODB.Recordset = Nothing
    Dim rst2 As ADODB.Recordset = Nothing
    ''' <summary>
    ''' Text of Settings.mobilinfo_lastupdate as last read, kept alongside Label3; stays "" when the
    ''' column is null or no row exists.
    ''' </summary>
    Dim lasttime As String = ""
    Public testconn As New SqlConnection
    ''' <summary>
    ''' Customer id, user name and password for the export, filled from the single Settings row read
    ''' in ÖppnaDatabas.
    ''' </summary>
    Dim kundid As Long
    Dim user As String = ""
    Dim passw As String = ""
    Dim förv As Boolean = False
    ''' <summary>
    ''' Day count taken from Settings.glömejdgr; remains 0 until a Settings row has been read.
    ''' </summary>
    Dim glömejdagar As Integer = 0
    Dim comp As String
    Dim ho As cl_skapa.hyresobjekt
    Dim hg As cl_skapa.hyresgäst
    Dim lic As String = ""
    Dim äg As cl_skapa.Fastägare = Nothing
    Dim fast As cl_skapa.Fastighet
    Dim av As Avisering.avi
    Dim currho As cl_skapa.hyresobjekt = Nothing
    Dim fastadr As cl_skapa.Fastighetsadress
    Dim fastadrcol As cl_skapa.FastAdrCollection
    Dim förrådscoll As Collection
    ''' <summary>
    ''' Created with no New here, so it must hold a Collection before ÖppnaDatabas or Savelogg runs,
    ''' or the first Add or For Each throws.
    ''' </summary>
    Dim logg As Collection
    Dim Myverksamhetcollection As cl_skapa.VerksamhetColl
    Dim Myportalkundcollection As cl_skapa.portalkundcoll
    Dim Myrondnoteringscollection As cl_teknik.rondnoteringcoll
    Dim Myronddokumentcollection As cl_teknik.ronddokumentcoll
    Dim Myrondhändelsetypcollection As cl_teknik.rondhändelsetypcollection
    Dim Myronderingcollection As cl_teknik.ronderingcollection
    Dim Myronderinghändelsecollection As cl_teknik.rondhändelsecollection
    Dim MyPlanÅtgKodCollection As cl_skapa.planåtgkodColl
    Dim MyIntervallCollection As cl_skapa.IntervallColl
    Dim MyPlanÅtgCollection As cl_skapa.planåtgColl
    Dim MyBesiktningarCollection As cl_teknik.BesiktningCollection
    Dim MyBildCollection As New cl_teknik.BildCollection
    Dim MyBrevmallCollection As New cl_skapa.brevmallcoll
    Dim MyÅtgärdsCollection As New cl_teknik.ÅtgColl
    Dim MyKomihågCollection As New cl_skapa.PostColl
    Dim MyRumsTypCollection As New cl_teknik.RumsTypCollection
    Dim MyRumsDelCollection As New cl_teknik.rumsdelcollection
    Dim MyUtrustningCollection As New cl_teknik.UtrustningsColl
    Dim MyFelCollection As New cl_teknik.FelCollection
    Dim MyUserCollection As New cl_skapa.userColl
    Dim MySökandeCollection As New cl_skapa.sökandecoll
    Dim MyTypCollection As New cl_skapa.TypCollection
    Dim MyPåmtextCollection As New cl_skapa.PåmtextColl
    Dim MyKategoriCollection As New cl_skapa.KategoriCollection
    Dim MyUppsCollection As New cl_skapa.UppsCollection
    Dim MyFörlCollection As New cl_skapa.FörlCollection
    Dim MyHOCollection As New cl_skapa.HOCollection
    Dim MyNyckeltypCollection As New cl_teknik.nyckeltypCollection
    Dim MyNyckelCollection As New cl_teknik.NyckelCollection
    Dim MyOmrådeCollection As New cl_skapa.områdescoll
    Dim MyBokfkonton As cl_skapa.BokfKto
    Dim MyHgCollection As New cl_skapa.HGCollection
    Dim MyFastCollection As New cl_skapa.FastCollection
    Dim MyFastAdrCollection As New cl_skapa.FastAdrCollection
    Dim MyÄGCollection As New cl_skapa.ÄGCollection
    Dim MyextkontaktColl As New cl_skapa.extkontaktColl
    Dim MypantbrevColl As New cl_brf.pantbrevColl
    Dim MyAviCollection As New Avisering.AviCollection
    Dim MyAvtalsCollection As New cl_skapa.AvtalCollection
    Dim MyKontoCollection As New cl_skapa.KontoColl
    Dim MyKoderCollection As New cl_skapa.KoderCollection
    Dim Mydokumenttypcoll As New cl_skapa.dokumenttypcoll
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Dim mymotpartcollection As Collection

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DateTimeInput1 As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader

    ''' <summary>
    ''' InitializeComponent must run first because ÖppnaDatabas writes to ListView1, Label3 and
    ''' Timer1.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub ÖppnaDatabas()
        Dim sökväg As String = ""
        Dim connstr As String = ""
        Dim ok As Boolean = False
        Dim sql As String = ""
        ' Both variables read the same registry key: in Jet mode the value is a database file path
        ' wrapped into a provider string below, and when progsetting.SQL is True it is used
        ' unchanged as the full connection string.
        sökväg = GetSetting("Dalrorio", "Databas", "databassökväg", "")
        connstr = GetSetting("Dalrorio", "Databas", "databassökväg", "")
        Me.Name = GetSetting("Dalrorio", "Användarinformation", "username", "")
        comp = GetSetting("Dalrorio", "Användarinformation", "company", "")
        lic = GetSetting("Dalrorio", "Användarinformation", "productid", "")
        ' A key that fails the check stops the export (Kontrollera cannot read a key shorter than its "99-").
        If lic.Length < 3 OrElse Not Kontrollera() Then
            ' Rows are inserted at index 0 so the newest message is on top; the first column holds
            ' date and time, the sub-item the message.
            Dim rad As ListViewItem = ListView1.Items.Insert(0, Now.ToShortDateString & " " & Now.ToShortTimeString)
            rad.SubItems.Add("Produktid stämmer inte med Namn och företag. Ingen export görs.")
            logg.Add(Now.ToShortDateString & " " & Now.ToShortTimeString & " - Produktid stämmer inte med Namn och företag. Ingen export görs.")
            Savelogg()
            ' On rejection conn stays Nothing, Timer1 stops and the form is shown restored so the
            ' user sees the message instead of running hidden.
            conn = Nothing
            Timer1.Enabled = False
            Me.Visible = True
            Me.WindowState = FormWindowState.Normal
            Exit Sub
        End If
        conn = New ADODB.Connection
        ' Example: with progsetting.SQL False and a stored path ending in .mdb, the connection
        ' string becomes the Jet 4.0 provider followed by "Data Source=" and that path.
        If Not progsetting.SQL Then connstr = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sökväg & ";"
        conn.ConnectionString = connstr
        Try
            ' A failed Open is logged and conn is set to Nothing, so the block below is skipped.
            conn.Open()
            logg.Add(Now.ToShortDateString & " " & Now.ToShortTimeString & " - Databas öppnas")
        Catch ex As Exception
            logg.Add(Now.ToShortDateString & " " & Now.ToShortTimeString & " - Databas gick ej att öppna")
            conn = Nothing
        End Try
        If conn IsNot Nothing Then
            Try
                Dim item As ListViewItem = ListView1.Items.Insert(0, Now.ToShortDateString & " " & Now.ToShortTimeString)
                item.SubItems.Add("Databas öppnad")
                ListView1.Refresh()
                sql = "SELECT glömejdgr, mobilinfo_lastupdate, mobilinfo_kundid, mobilinfo_användarnamn, mobilinfo_lösenord FROM Settings;"
                rst = New ADODB.Recordset
                ' Only the first row is read; an empty Settings table skips all assignments and
                ' leaves the defaults 0 and "" while conn stays open.
                rst.Open(sql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If Not rst.EOF Then
                    Try
                        ' CLng, CStr and CInt throw on DBNull or non-numeric text, so a null in
                        ' any of these four columns lands in the catch below.
                        kundid = CLng(rst.Fields("mobilinfo_kundid").Value)
                        user = CStr(rst.Fields("mobilinfo_användarnamn").Value)
                        passw = CStr(rst.Fields("mobilinfo_lösenord").Value)
                        glömejdagar = CInt(rst.Fields("glömejdgr").Value)
                    Catch ex As Exception
                        ' This failure is treated harder than a failed open: after logging and
                        ' saving, End terminates the whole application rather than only clearing
                        ' conn.
                        logg.Add(Now.ToShortDateString & " " & Now.ToShortTimeString & " - Gick ej läsa uppgifter från databas")
                        rst.Close()
                        rst = Nothing
                        Savelogg()
                        End
                    End Try
                    ' Checked separately because a null last-update is allowed; Label3 and
                    ' lasttime then keep their previous values.
                    If Not rst.Fields("mobilinfo_lastupdate").Value Is DBNull.Value Then
                        Label3.Text = CStr(rst.Fields("mobilinfo_lastupdate").Value)
                        lasttime = Label3.Text
                    End If
                End If
                rst.Close()
                rst = Nothing
            Catch ex As Exception
                ' Any other read error, such as a missing table or column, leaves conn Nothing,
                ' the same state as a failed open.
                conn = Nothing
                logg.Add(Now.ToShortDateString & " " & Now.ToShortTimeString & " - Gick ej läsa uppgifter från databas")
            End Try
        End If
        ' Reached on every path that gets past the product id check, so the open or failure lines
        ' are written to disk.
        Savelogg()
    End Sub

    Private Sub Savelogg()
        ' The log file is placed next to the running assembly rather than in the working
        ' directory.
        Dim sökväg As String = System.Reflection.Assembly.GetExecutingAssembly().Location
        Dim sw As System.IO.StreamWriter
        Try
            ' Drops the last 20 characters of the assembly path, which leaves just the folder only
            ' when the executable's file name is exactly 20 characters long; for example ...\app\
            ' plus a 20-character name becomes ...\app\, then ...\app\logg.txt.
            sökväg = sökväg.Substring(0, sökväg.Length - 20)
            sökväg &= "logg.txt"
            ' The file is replaced on each call and the whole collection rewritten, so logg.txt
            ' always mirrors logg in full rather than growing across calls.
            If System.IO.File.Exists(sökväg) Then System.IO.File.Delete(sökväg)
            ' ISO-8859-15 covers the Swedish letters å, ä and ö used in the log messages.
            sw = New System.IO.StreamWriter(sökväg, False, System.Text.Encoding.GetEncoding("ISO-8859-15"))
            For Each rad As String In logg
                sw.WriteLine(rad)
            Next
            sw.Close()
            sw = Nothing
        Catch ex As Exception
        End Try
    End Sub
End Class
