' Drives the program's forms and helpers against local servers and checks two things: what reaches
' those servers, and what the program's Access database holds afterwards. The constructor starts
' python's server.py on a free port and points FORTNOX_URL at it. It seeds two owners with
' balanced journal rows, closes the shared connection and saves the database path, so each test
' starts the program on the same file through Starta. Tests that need SQL Server or FTP start
' their own processes on free ports, point environment variables at them, and clear the variables
' and kill the processes in Finally. Modal dialogs are answered by StartDialogsvar steps built
' with Dialog and Förvaltarportalen. Värden flattens query results into one string for the
' assertions.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' The remote hosts, behind the licence check: Fortnox (the transfer from Kom ihåg and
''' FN2's window), the KPI fetch, Visma's company list and the Visma Business file, against the web
''' stand-in (stubs/WebApiStandIn/server.py) on a free port, found through FORTNOX_URL and the KPI
''' setting. Two owners with their own journal rows (SIE) as the journals write them.
''' </summary>
<Collection("Dalrorio-start")>
Public Class FjarrvardarTests
    Inherits MdiTest

    ''' <summary>
    ''' Read once at construction so Dispose can write the KPI service setting back after the KPI
    ''' tests point it at the local /kpi path. If no value existed, the empty default is what gets
    ''' saved back.
    ''' </summary>
    Private ReadOnly gammalKpi As String = GetSetting("Dalrorio", "KPI", "Tjänst", "")
    ''' <summary>
    ''' Database file made in the constructor; Starta starts the program on it, and tests that seed
    ''' rows reopen connobj on it with the Jet provider.
    ''' </summary>
    Private ReadOnly sökväg As String
    Private ReadOnly webbserver As Process
    Private ReadOnly url As String
    ''' <summary>
    ''' Row ids NyRad returns for the two owner rows. They become the Fastighetsägare-ID of the
    ''' journal rows and the filter of every per-owner query.
    ''' </summary>
    Private ek, asp As Long

    Public Sub New()
        ' Searches upward from the test output folder for the one that holds
        ' stubs/WebApiStandIn/server.py.
        Dim root As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(root, "stubs", "WebApiStandIn", "server.py"))
            ' TrimEnd comes first because GetDirectoryName on a path ending in a separator returns
            ' the same folder without it. For example, ".../bin/Debug/" would yield
            ' ".../bin/Debug" and the loop would not climb. If no ancestor holds the script,
            ' GetDirectoryName eventually returns Nothing and Path.Combine throws.
            root = Path.GetDirectoryName(root.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim port As Integer = LedigPort()
        ' The script path is quoted so folders with spaces survive as one argument; the port goes
        ' as the second argument. UseShellExecute False starts python3 directly as a child process
        ' that Dispose can kill.
        webbserver = Process.Start(New ProcessStartInfo("python3", """" & Path.Combine(root, "stubs", "WebApiStandIn", "server.py") & """ " & port) With {.UseShellExecute = False})
        ' No request may be sent before the server listens, as in Server below.
        WaitForPort(port)
        url = "http://127.0.0.1:" & port
        ' Set on this process, so code of the program running in the same process reads the local
        ' server's address from FORTNOX_URL.
        Environment.SetEnvironmentVariable("FORTNOX_URL", url)

        ' The licence is made valid before the database is created and rows are added, and again
        ' in Starta before each start.
        StartHelper.GiltigLicens(1)
        sökväg = StartHelper.ÖppnaNyDatabas(mapp)
        ' The fortnoxtoken values differ per owner so a test can tell from the request log whose
        ' token was sent ("Bearer tok-asp" further down).
        ek = StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Ek", "Orgnummer", "556000-0001", "fortnoxtoken", "tok-ek")
        asp = StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Fastighets AB Asp", "Orgnummer", "556000-0002", "fortnoxtoken", "tok-asp")
        ' Each call pair is one balanced voucher. The first owner's journal 12 moves 8000 between
        ' 1510 and 3011, giving it two rows.
        Sie(ek, "2026-11-01", "12", "1510", 8000, 0) : Sie(ek, "2026-11-01", "12", "3011", 0, 8000)
        ' The second owner gets two vouchers, four rows in all. Journal 13 books 5000 as 1510
        ' against 3011, and journal I4 books 5000 as 1930 against 1510. The transfer tests count
        ' on these four rows against the first owner's two.
        Sie(asp, "2026-11-01", "13", "1510", 5000, 0) : Sie(asp, "2026-11-01", "13", "3011", 0, 5000)
        Sie(asp, "2026-11-15", "I4", "1930", 5000, 0) : Sie(asp, "2026-11-15", "I4", "1510", 0, 5000)
        ' Closing and clearing the shared connection releases the file, so the program's own start
        ' opens it. Tests that must add rows before a start reopen connobj themselves and close it
        ' again first.
        DalrorioMDI.connobj.Close()
        DalrorioMDI.connobj = Nothing
        ' Saved under Databas\databassökväg, the setting that holds the database path.
        SaveSetting("Dalrorio", "Databas", "databassökväg", sökväg)
    End Sub

    Public Overrides Sub Dispose()
        ' The base class is disposed first, then the server process is killed and waited for, so
        ' the process has exited before the next test class starts another one.
        MyBase.Dispose()
        webbserver.Kill()
        webbserver.WaitForExit()
        Environment.SetEnvironmentVariable("FORTNOX_URL", Nothing)
        ' Puts back the KPI service value captured in the field initializer.
        SaveSetting("Dalrorio", "KPI", "Tjänst", gammalKpi)
    End Sub

    ''' <summary>A journal row as the journals write it into SIE.</summary>
    Private Shared Sub Sie(ägid As Long, datum As String, journal As String, konto As String, debet As Double, kredit As Double)
        ' Every row goes into series "A" and is inserted without Överförd. The tests read the
        ' untouched rows back as 0, so only rows a transfer marked show -1.
        StartHelper.NyRad("SIE", "", "Fastighetsägare-ID", ägid, "Datum", datum, "Journal", journal, "Konto", konto, "Debet", debet, "Kredit", kredit, "Serie", "A")
    End Sub

    ''' <summary>The program started on the database, with what the licence key gives (licens) set as a valid key would.</summary>
    Private Sub Starta(Optional licens As Action(Of cl_skapa.progsettings) = Nothing)
        ' The licence is made valid again because a test may have changed state since the
        ' constructor.
        StartHelper.GiltigLicens(1)
        ' The module flags are applied to the shared progsetting before StartaPå, so the program
        ' starts with them already set.
        If licens IsNot Nothing Then licens(DalrorioMDI.progsetting)
        ' mdi belongs to the base class; the tests use it to reach the main window's menu items
        ' and toolbar buttons.
        mdi = StartHelper.StartaPå(sökväg)
    End Sub

    Private Shared Function Värden(sql As String) As String
        Dim rs As New ADODB.Recordset
        ' Runs on the shared connection, so it needs connobj open. After Starta that is the
        ' program's connection; in tests without a start, the test opens it itself.
        rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim ut As New List(Of String)
        Do Until rs.EOF
            Dim rad As New List(Of String)
            For i As Integer = 0 To rs.Fields.Count - 1
                rad.Add(Convert.ToString(rs.Fields(i).Value))
            Next
            ' Columns of a row are joined by a space and rows by "; ". For example, two rows with
            ' Överförd true read back as "-1; -1", since Jet stores a true Boolean as -1. No rows
            ' give "".
            ut.Add(String.Join(" ", rad))
            rs.MoveNext()
        Loop
        rs.Close()
        Return String.Join("; ", ut)
    End Function

    ''' <summary>
    ''' Talks to the local web server. Its /_requests path returns the log of requests it received,
    ''' and its /3/... paths return what the program posted.
    ''' </summary>
    Private Function Webb(metod As String, väg As String, Optional kropp As String = Nothing) As String
        Using w As New WebClient With {.Encoding = Text.Encoding.UTF8}
            w.Headers(HttpRequestHeader.ContentType) = "application/json"
            w.Headers(HttpRequestHeader.Authorization) = "Bearer test"
            ' With no body this is a plain GET and metod is not used; with a body the text is sent
            ' with the given method. Every request carries a JSON content type and a bearer
            ' header.
            Return If(kropp Is Nothing, w.DownloadString(url & väg), w.UploadString(url & väg, metod, kropp))
        End Using
    End Function

    ''' <summary>A step for the modal form of the type, once shown: fyll runs, then the button with the text is clicked after the step returns.</summary>
    Private Shared Function Dialog(Of T As Form)(fyll As Action(Of T), knapp As String) As Func(Of Form, Boolean)
        ' The returned predicate is one step for StartDialogsvar.
        Return Function(f As Form)
                   ' Returning False for other form types, or for a form not yet visible, leaves
                   ' the step for a later window.
                   If Not TypeOf f Is T OrElse Not f.Visible Then Return False
                   fyll(CType(f, T))
                   ' The click is posted to the form's message queue instead of being made here.
                   ' That way the step returns before the button's handler runs, and the handler
                   ' may open the next modal window the following step must answer.
                   f.BeginInvoke(New Action(Sub() StartDialogsvar.Klicka(f, knapp)))
                   Return True
               End Function
    End Function

    ' Fortnox from Kom ihåg: the node of untransferred rows opens the transfer; the chosen owner's
    ' vouchers reach Fortnox with its token, and its rows (only its) are marked transferred.
    <Fact>
    Public Sub Fortnox_från_Komihåg_skickar_ägarens_verifikationer_och_markerar_dem()
        ' koppling_fortnox is the module flag this path needs; it is set before start through
        ' Starta's callback.
        Starta(Sub(p) p.koppling_fortnox = True)
        Dim f As frmGlömej
        ' An answer set with no steps is in effect while the reminder window opens.
        Using svar As New StartDialogsvar()
            CType(StartHelper.Medlem(mdi, "But_Komihåg"), ToolStripButton).PerformClick()
            f = Application.OpenForms.OfType(Of frmGlömej)().First()
        End Using
        Dim träd As TreeView = CType(StartHelper.Medlem(f, "TreeView1"), TreeView)
        ' The node is found by its exact text, and the selection is made before the double-click
        ' handler runs, so the handler sees it.
        träd.SelectedNode = träd.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "Reskontraposter för överföring till Fortnox")
        ' Three steps in order: the transfer window with the second owner chosen, then the result
        ' message, then the transfer window shown again. An empty list in that last window means
        ' none of that owner's rows is left untransferred.
        Using svar As New StartDialogsvar(
                Dialog(Of Avisering.frmSIEÖverföring)(Sub(w) w.ComboBox1.SelectedIndex = w.ComboBox1.FindStringExact("Fastighets AB Asp"), "Överför"),
                StartDialogsvar.Meddelande("Överföring av reskontra till Fortnox", "OK"),
                Dialog(Of Avisering.frmSIEÖverföring)(Sub(w) Assert.Equal(0, w.ListView1.Items.Count), "Stäng"))
            ' The private double-click handler is called through reflection with the tree as
            ' sender, in place of a real mouse double-click.
            f.GetType.GetMethod("TreeView1_DoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, New Object() {träd, EventArgs.Empty})
            ' A non-zero Kvar means a scripted step was never reached; Visade is shown as the
            ' failure message.
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        ' The vouchers the server received: both of the second owner's vouchers are present,
        ' including the 1930 debit of 5000 from journal I4.
        Dim mottagna As String = Webb("GET", "/3/vouchers")
        Assert.Contains("""TransactionDate"": ""2026-11-01""", mottagna)
        Assert.Contains("""TransactionDate"": ""2026-11-15""", mottagna)
        Assert.Contains("""Account"": ""1930"", ""Debit"": 5000.0", mottagna)
        ' "8000" occurs only in the first owner's voucher, so its absence shows that owner's rows
        ' were not sent.
        Assert.DoesNotContain("8000", mottagna)
        Assert.Contains("Bearer tok-asp", Webb("GET", "/_requests"))
        ' The second owner's four rows are marked -1 and the first owner's two stay 0, so marking
        ' follows the chosen owner only.
        Assert.Equal("-1; -1; -1; -1", Värden("SELECT Överförd FROM SIE WHERE [Fastighetsägare-ID] = " & asp))
        Assert.Equal("0; 0", Värden("SELECT Överförd FROM SIE WHERE [Fastighetsägare-ID] = " & ek))
    End Sub
    ' FN2's own window: Hämta Token trades the API code, Hämta Kontoplan and Hämta Serie read what
    ' Fortnox holds, ID sends the owner's vouchers and marks its rows.
    <Fact>
    Public Sub FN2_fönstret_hämtar_token_och_skickar_ägarens_verifikationer()
        ' FN2's window is created and shown on its own, without Starta, so the program's
        ' connection is still closed from the constructor.
        Dim w As New FN2.Formstart
        w.Show()
        ' Finds a control anywhere in the window by name. Indexing (0) throws if no control has
        ' that name.
        Dim fält = Function(namn As String) w.Controls.Find(namn, True)(0)
        ' The API code typed here is what the token request must carry; the escaped body checked
        ' below is that request.
        fält("tbAPIkod").Text = "kod-ek"
        CType(fält("btnHämtaToken"), Button).PerformClick()
        ' The first owner's id and token are filled in before btnIDoDat sends that owner's
        ' vouchers.
        fält("tbFastighetsagare").Text = CStr(ek)
        fält("tb_Token").Text = "tok-ek"
        CType(fält("btnIDoDat"), Button).PerformClick()
        CType(fält("button1"), Button).PerformClick()
        CType(fält("buttonSerie"), Button).PerformClick()
        w.Close()
        Dim begärda As String = Webb("GET", "/_requests")
        ' The log holds each request body as a JSON string, so the inner quotes of
        ' {"code":"kod-ek"} appear escaped.
        Assert.Contains("""body"": ""{\""code\"":\""kod-ek\""}""", begärda)
        Assert.Contains("""path"": ""/3/accounts""", begärda)
        Assert.Contains("""path"": ""/3/voucherseries""", begärda)
        ' The first owner's credit line of 8000 on 3011 reached the voucher endpoint.
        Assert.Contains("""Account"": ""3011"", ""Debit"": 0.0, ""Credit"": 8000.0", Webb("GET", "/3/vouchers"))
        ' The whole JSON the server answers for the account path is compared, so any other account
        ' number in it fails the test.
        Assert.Equal("{""Accounts"": [{""Number"": ""1510""}, {""Number"": ""3011""}]}", Webb("GET", "/3/accounts"))
        ' The constructor left connobj as Nothing and no start happened, so the test opens its own
        ' connection to read the marks.
        DalrorioMDI.connobj = New ADODB.Connection
        DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sökväg & ";")
        ' The mirror of the Kom ihåg test: here the first owner's two rows are marked and the
        ' second owner's four stay 0.
        Assert.Equal("-1; -1", Värden("SELECT Överförd FROM SIE WHERE [Fastighetsägare-ID] = " & ek))
        Assert.Equal("0; 0; 0; 0", Värden("SELECT Överförd FROM SIE WHERE [Fastighetsägare-ID] = " & asp))
    End Sub
    ' Register > Konsumentprisindex > Hämta KPI: the service's figures for the base years 1980 and
    ' 2000 land in the KPI table by year (the 2000-based series, read last, is what stays).
    <Fact>
    Public Sub Hämta_KPI_sparar_tjänstens_tal_per_år()
        ' Twelve months of 1980-based figures at 100.00 and twelve of 2000-based figures at
        ' 250.00, plus three months of the current series, make up the payload.
        Dim tal As New List(Of String)
        For m As Integer = 1 To 12
            tal.Add("{""key"":[""1980M" & m.ToString("00") & """],""values"":[""100.00""]}")
            tal.Add("{""key"":[""2000M" & m.ToString("00") & """],""values"":[""250.00""]}")
        Next
        tal.AddRange({"{""key"":[""2026M01""],""values"":[""400.00""]}", "{""key"":[""2026M02""],""values"":[""402.50""]}", "{""key"":[""2026M03""],""values"":[""405.00""]}"})
        ' The body is posted to /kpi before the program starts, so the fetch reads these figures.
        Webb("POST", "/kpi", "{""data"":[" & String.Join(",", tal) & "]}")
        ' The program's KPI fetch is pointed at the local path. Dispose restores the earlier
        ' value.
        SaveSetting("Dalrorio", "KPI", "Tjänst", url & "/kpi")
        Starta()
        ' The first step checks the title and clicks Hämta KPI. The second matches the same window
        ' type without a visibility check and closes it.
        Using svar As New StartDialogsvar(Dialog(Of minahyresgäster)(Sub(w) Assert.Equal("Konsumentprisindex", w.Text), "Hämta KPI"),
                                          Function(w As Form) TypeOf w Is minahyresgäster AndAlso Stäng(w))
            CType(StartHelper.Medlem(mdi, "Visa_KPI"), MenuItem).PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        ' The expected figures are each posted value times 100 divided by 250, the 2000 figure.
        ' For example, 100 gives 40, 250 gives 100, and 400, 402.50 and 405 give 160, 161 and 162.
        ' The fourth month was not posted and stays 0.
        Assert.Equal("1980 40 40 40 40; 2000 100 100 100 100; 2026 160 161 162 0", Värden("SELECT År, Index1, Index2, Index3, Index4 FROM KPI ORDER BY År"))
    End Sub
    ' The 2000-based series keeps both decimals of a figure, as the 1980-based one does, and leaves the
    ' months of the year still to come at 0.
    <Fact>
    Public Sub Hämta_KPI_behåller_två_decimaler()
        ' Here the 2000 figures are 100.00, so the single current month keeps its own value of
        ' 123.45 under that scaling.
        Webb("POST", "/kpi", "{""data"":[" & String.Join(",", Enumerable.Range(1, 12).Select(Function(m) "{""key"":[""2000M" & m.ToString("00") & """],""values"":[""100.00""]}")) & ",{""key"":[""2026M01""],""values"":[""123.45""]}]}")
        SaveSetting("Dalrorio", "KPI", "Tjänst", url & "/kpi")
        Starta()
        Using svar As New StartDialogsvar(Dialog(Of minahyresgäster)(Sub(w) Assert.Equal("Konsumentprisindex", w.Text), "Hämta KPI"), Function(w As Form) TypeOf w Is minahyresgäster AndAlso Stäng(w))
            CType(StartHelper.Medlem(mdi, "Visa_KPI"), MenuItem).PerformClick()
        End Using
        ' "123,45" shows both decimals kept. The comma comes from Convert.ToString under a culture
        ' that uses a decimal comma. Index12 is a month not posted and stays 0.
        Assert.Equal("123,45 0", Värden("SELECT Index1, Index12 FROM KPI WHERE År = '2026'"))
    End Sub

    ''' <summary>
    ''' Returning True lets a step end with "TypeOf w Is X AndAlso Stäng(w)", which closes the
    ''' window and uses the step up in one expression.
    ''' </summary>
    Private Shared Function Stäng(w As Form) As Boolean
        w.Close()
        Return True
    End Function
    ' VismaKoppling1's window, Sök Företag: every company in the accounting program's company
    ' folder (the ADK stand-in's) is listed, with no company chosen beforehand.
    <Fact>
    Public Sub Visma_Sök_företag_listar_företagsmappens_företag()
        ' Each company is a folder holding an ftg.ini whose ADK_COMPANY_NAME line carries the
        ' company name; the lines end in a bare LF.
        Dim företag As String = Path.Combine(mapp, "Företag")
        For Each namn As String In {"Björken", "Eken"}
            Directory.CreateDirectory(Path.Combine(företag, namn))
            File.WriteAllText(Path.Combine(företag, namn, "ftg.ini"), "ADK_COMPANY_NAME=Fastighets AB " & namn & vbLf)
        Next
        ' Both the 32-bit view (Wow6432Node) and the native App Paths key are written, so the
        ' lookup finds one whichever view it reads.
        Dim nycklar As String() = {"Software\Wow6432Node\Microsoft\Windows\CurrentVersion\App Paths\SpcsAdm.Exe",
                                   "Software\Microsoft\Windows\CurrentVersion\App Paths\SpcsAdm.Exe"}
        ' Only keys that did not exist beforehand are remembered, so Finally deletes just what
        ' this test created. Writing under LocalMachine needs rights to that hive.
        Dim nya As String() = nycklar.Where(Function(n) Microsoft.Win32.Registry.LocalMachine.OpenSubKey(n) Is Nothing).ToArray()
        Dim gammalt As String = GetSetting("Dalrorio", "Användarinformation", "company", "")
        ' The saved company is a name neither folder has, so the list cannot come from a company
        ' chosen beforehand.
        SaveSetting("Dalrorio", "Användarinformation", "company", "Förvaltning AB")
        Try
            For Each nyckel As String In nycklar
                Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(nyckel)
                    ' AdkDll and Path point at the test folder with a trailing "/", and both
                    ' company path values point at the folder holding the two companies.
                    k.SetValue("AdkDll", mapp & "/") : k.SetValue("Path", mapp & "/")
                    k.SetValue("DefaultCompanyPath", företag) : k.SetValue("CommonFiles", företag)
                End Using
            Next
            Dim w As New VismaKoppling1.Formstart
            w.Show()
            CType(w.Controls.Find("btnSokForetag", True)(0), Button).PerformClick()
            ' The listed companies are read from the window's private ftg field through
            ' reflection, not from a visible control.
            Dim lista = CType(w.GetType.GetField("ftg", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(w), ObjectModel.Collection(Of VismaKoppling1.Foretag))
            w.Close()
            ' The names are sorted first, so the order in which folders are enumerated does not
            ' matter.
            Assert.Equal({"Fastighets AB Björken", "Fastighets AB Eken"}, lista.Select(Function(f) f.Namn).OrderBy(Function(n) n).ToArray())
        Finally
            For Each nyckel As String In nya
                ' The False argument stops DeleteSubKeyTree from throwing if a key is already
                ' gone.
                Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(nyckel, False)
            Next
            ' The saved company value is put back even when an assertion above failed.
            SaveSetting("Dalrorio", "Användarinformation", "company", gammalt)
        End Try
    End Sub
    ' The Visma Business file (frmSIEÖverföring, Skapa fil), as the journals open it: with the
    ' owner's Visma_Business row the owner's vouchers are written to <custno>.txt in its folder, the
    ' voucher counter goes on and the rows are marked.
    <Fact>
    Public Sub Visma_Business_fil_skrivs_med_ägarens_verifikationer()
        Dim ut As String = Path.Combine(mapp, "visma")
        Directory.CreateDirectory(ut)
        ' koppling_vismabusiness is set before start through Starta's callback.
        Starta(Sub(p) p.koppling_vismabusiness = True)
        ' The export row for the second owner. custno K200 names the file K200.txt in the ut
        ' folder, serieno B is the series written into the lines, and verno 7 is the first voucher
        ' number used.
        StartHelper.NyRad("Visma_Business", "", "Fastighetsägare-ID", asp, "Sökväg", ut, "custno", "K200", "serieno", "B", "verno", 7)
        Dim visade As New List(Of String)
        ' In order: the transfer window with the second owner chosen and Skapa fil clicked, then
        ' the result form whose first list item (captured) is the written path, then the transfer
        ' window again, now empty, closed.
        Using svar As New StartDialogsvar(
                Dialog(Of Avisering.frmSIEÖverföring)(Sub(w) w.ComboBox1.SelectedIndex = w.ComboBox1.FindStringExact("Fastighets AB Asp"), "Skapa fil"),
                Dialog(Of Avisering.SieForm)(Sub(w) visade.Add(CStr(w.ListBox1.Items(0))), "OK"),
                Dialog(Of Avisering.frmSIEÖverföring)(Sub(w) Assert.Equal(0, w.ListView1.Items.Count), "Stäng"))
            ' Class1 is built directly with the program's connection, settings and version, so the
            ' transfer window opens as the journals open it rather than through a menu.
            Dim avi As New Avisering.Class1 With {.conn = DalrorioMDI.connobj, .progsetting = DalrorioMDI.progsetting, .progversion = DalrorioMDI.progversion}
            avi.VisaVismaData(DalrorioMDI.Database_ägarecoll, DalrorioMDI.Database_kontoplan, 0)
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        ' The file is read as ISO-8859-15 so Swedish letters in it decode.
        Dim fil As String = File.ReadAllText(Path.Combine(ut, "K200.txt"), Text.Encoding.GetEncoding("ISO-8859-15"))
        ' Backslashes in the shown path are turned into "/" so it compares equal to Path.Combine's
        ' result on this platform.
        Assert.Equal(Path.Combine(ut, "K200.txt"), visade(0).Replace("\", "/"))
        ' The header line carries today's date as yyyyMMdd and series B.
        Assert.Contains("H;" & Today.ToString("yyyyMMdd") & ";B;dinafastigheter;", fil)
        ' The vouchers are numbered from verno in voucher order: journal 13 gets 7 and journal I4
        ' gets 8, each with its date as yyyyMMdd and the 5000 debit line.
        Assert.Contains("L;7;20261101;;B;;Journal 13;3;1510;;;;;;;;;;;5000;", fil)
        Assert.Contains("L;8;20261115;;B;;Journal I4;3;1930;;;;;;;;;;;5000;", fil)
        ' Two vouchers starting at 7 used 7 and 8, so the counter stored for the next file is 9.
        Assert.Equal("9", Värden("SELECT verno FROM Visma_Business"))
        Assert.Equal("-1; -1; -1; -1", Värden("SELECT Överförd FROM SIE WHERE [Fastighetsägare-ID] = " & asp))
    End Sub
    ' A termination with "publish to HomeQ": the estate and the apartment reach HomeQ, the
    ' apartment number "01" padded to four characters ("0001"), with no word of a missing number.
    <Fact>
    Public Sub Uppsägning_publicerar_på_HomeQ_med_utfyllt_lägenhetsnummer()
        ' HOMEQ_URL points at the same local web server, so the publish requests land in its
        ' request log. Finally clears it.
        Environment.SetEnvironmentVariable("HOMEQ_URL", url)
        ' The test's own connection adds the rows the termination needs and is closed before the
        ' start, so the program opens the file itself.
        DalrorioMDI.connobj = New ADODB.Connection
        DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sökväg & ";")
        Dim fa As Long = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", ek, "Fastighetsnummer", "1", "Fastighetsnamn", "Kvarnen 1")
        Dim adr As Long = StartHelper.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan 12", "Postnr", "111 22", "Ort", "Staden")
        ' Lghnr "01" is the two-character apartment number whose padded form is checked at the
        ' end; the yearly rent is 96000.
        Dim ho As Long = StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1", "Lghnr", "01", "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Storlek", 60, "Hyra", 96000)
        Dim hg As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Eva Hyresgäst", "Personnummer", "19700101-0000")
        Dim avtid As Long = StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho, "Hyresgäst-ID", hg, "Avtalsnr", "A-1", "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2026-01-01", "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1)
        StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avtid, "Belopp", 96000, "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Textpåavi", "Hyra")
        ' The settings row with the HomeQ account, as the settings dialog saves it.
        StartHelper.NyRad("Settings", "", "homeq_user", "hyresvärd", "homeq_password", "hemligt")
        DalrorioMDI.connobj.Close()
        Try
            ' harhomeq is set before start; visakontrollfråga is changed afterwards on the
            ' settings object the program loaded.
            Starta(Sub(p) p.harhomeq = True)
            DalrorioMDI.progsetting.visakontrollfråga = False
            ' The termination form is wired by hand: contract and object from the program's
            ' contract collection by id, the program's connection and Database_upps, and the
            ' contract panel as both current and start panel.
            Dim f As New frmUppsägning
            Dim avtal As cl_skapa.avtal = DalrorioMDI.Database_avtalcoll.GetObjektFromID(avtid)
            f.AktivtObjekt = avtal.Hyresobjekt
            f.AktivtAvtal = avtal
            f.conn = DalrorioMDI.connobj
            f.Database_upps = DalrorioMDI.Database_upps
            f.CurrentPanel = CType(StartHelper.Medlem(f, "Panel_Avt2"), Panel)
            f.StartPanel = f.CurrentPanel
            f.Show()
            ' Lets the shown form finish its pending messages before its controls are changed.
            Application.DoEvents()
            Dim datum As DateTimePicker = CType(StartHelper.Medlem(f, "DateTimePicker2"), DateTimePicker)
            ' MinDate is lowered first because setting Value below a DateTimePicker's MinDate
            ' throws ArgumentOutOfRangeException.
            datum.MinDate = DateTimePicker.MinimumDateTime
            datum.Value = CDate("2026-06-30")
            CType(StartHelper.Medlem(f, "Button_Nästa"), Button).PerformClick()
            ' The checkbox is set on the second panel, after the first Nästa.
            CType(StartHelper.Medlem(f, "CheckBox6"), CheckBox).Checked = True
            ' The answers are used in order: "No" to the removal question, then two "Klart"
            ' messages answered OK.
            Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Ta bort/Säg upp avtal", "No"), StartDialogsvar.Meddelande("Klart", "OK"), StartDialogsvar.Meddelande("Klart", "OK"))
                CType(StartHelper.Medlem(f, "Button_Nästa"), Button).PerformClick()
                ' Beyond using every step, the test fails if any window was logged with the
                ' "oväntad" prefix.
                Assert.True(svar.Kvar = 0 AndAlso Not svar.Visade.Any(Function(v) v.StartsWith("oväntad")), String.Join("; ", svar.Visade))
            End Using
            Dim begärda As String = Webb("GET", "/_requests")
            ' The apartment number appears escaped because the log stores the request body as a
            ' JSON string; "01" went out as "0001".
            Assert.Contains("apartment_number\"": \""0001\""", begärda)
            Assert.Contains("""path"": ""/api/v4/estate""", begärda)
        Finally
            Environment.SetEnvironmentVariable("HOMEQ_URL", Nothing)
        End Try
    End Sub
    ''' <summary>A local server started for a test (the python with the arguments; Debian's for pyftpdlib), once it takes connections on the port.</summary>
    Friend Shared Function Server(python As String, argument As String, port As Integer) As Process
        ' The caller owns the returned process and kills it when done.
        Dim p As Process = Process.Start(New ProcessStartInfo(python, argument) With {.UseShellExecute = False})
        ' The process is returned only after WaitForPort sees the port, so the first connection
        ' attempt does not race the server's start.
        WaitForPort(port)
        Return p
    End Function

    ''' <summary>The statements run in order on the stand-in's database named by the connection string.</summary>
    Friend Shared Sub Utför(ByVal anslutning As String, ByVal ParamArray sql() As String)
        ' All statements share one connection and run in the given order, so a CREATE TABLE must
        ' come before the INSERTs into it. A failing statement throws, and the ones after it do
        ' not run.
        Using c As New SqlClient.SqlConnection(anslutning)
            c.Open()
            For Each s As String In sql
                Call New SqlClient.SqlCommand(s, c).ExecuteNonQuery()
            Next
        End Using
    End Sub

    ''' <summary>Förvaltarportalen from the menu: Kunder, the tree row named, then Ändra (Button7); efter answers what follows.</summary>
    Friend Shared Function Förvaltarportalen(rad As String, ParamArray efter As Func(Of Form, Boolean)()) As StartDialogsvar
        ' The steps are used in list order: first the portal window, then the caller's steps, then
        ' a close of the portal window.
        Dim steg As New List(Of Func(Of Form, Boolean)) From {
            Function(w As Form)
                ' The step waits for the portal window to be visible before touching it.
                If Not TypeOf w Is frmForvaltarportalen OrElse Not w.Visible Then Return False
                ' Button3 is clicked first so the tree holds the customer rows searched next.
                CType(StartHelper.Medlem(w, "Button3"), Button).PerformClick()
                Dim träd = CType(StartHelper.Medlem(w, "AdvTree1"), DevComponents.AdvTree.AdvTree)
                ' Only top-level nodes and their direct children are searched. A node matches when
                ' its text or any of its cells equals rad; First throws when no node matches.
                Dim nod = träd.Nodes.Cast(Of DevComponents.AdvTree.Node)().SelectMany(Function(n) {n}.Concat(n.Nodes.Cast(Of DevComponents.AdvTree.Node)())).First(Function(n) n.Text = rad OrElse n.Cells.Cast(Of DevComponents.AdvTree.Cell)().Any(Function(c) c.Text = rad))
                ' The private mouse-down handler is called with a single left click on the found
                ' node, which is how the row is selected here.
                w.GetType.GetMethod("AdvTree1_NodeMouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(w, New Object() {träd, New DevComponents.AdvTree.TreeNodeMouseEventArgs(nod, MouseButtons.Left, 1, 0, 0)})
                ' The Ändra click is posted so this step returns before the edit dialog opens and
                ' the caller's steps answer it.
                w.BeginInvoke(New Action(Sub() CType(StartHelper.Medlem(w, "Button7"), Button).PerformClick()))
                Return True
            End Function}
        steg.AddRange(efter)
        ' The last step closes the portal window once control returns to it, so the menu click
        ' that opened it can return.
        steg.Add(Function(w As Form) TypeOf w Is frmForvaltarportalen AndAlso Stäng(w))
        Return New StartDialogsvar(steg.ToArray())
    End Function

    ' Förvaltarportalen, Ändra on an owner: a portal user added in its dialog goes into the portal's
    ' database (the SQL Server stand-in at the portal host of the settings) and the program's
    ' Portalkunder, and Spara makes the user's folder on the portal's FTP server.
    <Fact>
    Public Sub Förvaltarportalen_Ändra_lägger_till_portalanvändare_och_katalog()
        ' Two free ports: one for SQL Server, one for FTP.
        Dim sqlport As Integer = LedigPort(), ftpport As Integer = LedigPort()
        Dim ftprot As String = Path.Combine(mapp, "ftp")
        ' The Portal folder exists under the FTP root beforehand; the user's folder is expected
        ' inside it.
        Directory.CreateDirectory(Path.Combine(ftprot, "Portal"))
        Dim sql As Process = SqlServerStandIn(sqlport)
        ' pyftpdlib is started bound to the loopback address on the chosen port, with write access
        ' (-w) and the test folder as its root (-d).
        Dim ftp As Process = Server("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p " & ftpport & " -w -d """ & ftprot & """ -u ""<ftp-user>"" -P ""<ftp-password>""", ftpport)
        Dim portal As String = "server=127.0.0.1," & sqlport & ";uid=test;pwd=test;database=portaldb"
        ' The user table exists before the start, since the dialog inserts into it.
        Utför(portal, "CREATE TABLE Portal_Användare (UserID int, KundID nvarchar(50), Användarnamn nvarchar(50), Lösenord nvarchar(50), Namn nvarchar(100), Förnamn nvarchar(50), Efternamn nvarchar(50), Upplagd nvarchar(25), tabortfiler int, tabortnyheter int, kanattestera int)")
        ' The SQL host is written as "host,port", the form SqlClient takes, while the FTP host
        ' uses "host:port".
        Environment.SetEnvironmentVariable("DALRORIO_PORTALHOST", "127.0.0.1," & sqlport)
        Environment.SetEnvironmentVariable("DALRORIO_PORTALFTP", "127.0.0.1:" & ftpport)
        Try
            Starta()
            ' The user dialog gets a user name, password and first name; its Button3 is pressed
            ' before Spara is clicked by the step.
            Using svar As StartDialogsvar = Förvaltarportalen("Bostads AB Ek", Dialog(Of frmAddForvKund)(Sub(w)
                                                                                                               CType(StartHelper.Medlem(w, "TextBox2"), TextBox).Text = "ekförvaltare"
                                                                                                               CType(StartHelper.Medlem(w, "TextBox3"), TextBox).Text = "hemligt1"
                                                                                                               CType(StartHelper.Medlem(w, "TextBox6"), TextBox).Text = "Eva"
                                                                                                               CType(StartHelper.Medlem(w, "Button3"), Button).PerformClick()
                                                                                                           End Sub, "Spara"))
                CType(StartHelper.Medlem(mdi, "menu_forvaltarportalen"), MenuItem).PerformClick()
                Assert.True(svar.Kvar = 0 AndAlso Not svar.Visade.Any(Function(v) v.StartsWith("oväntad")), String.Join("; ", svar.Visade))
            End Using
            Using c As New SqlClient.SqlConnection(portal)
                c.Open()
                Using r = New SqlClient.SqlCommand("SELECT UserID, Användarnamn, Namn, Förnamn FROM Portal_Användare", c).ExecuteReader()
                    Assert.True(r.Read())
                    ' The portal row ties the user to the first owner: its UserID is that owner's
                    ' id and Namn is the owner's name.
                    Assert.Equal(ek & " ekförvaltare Bostads AB Ek Eva", String.Join(" ", r(0), r(1), r(2), r(3)))
                End Using
            End Using
            ' The program's own Portalkunder row records folder 1 and the user name; the FTP
            ' folder checked next has the same number.
            Assert.Equal("1 ekförvaltare", Värden("SELECT Katalog, username FROM Portalkunder WHERE [Fastighetsägare-ID] = " & ek))
            Assert.True(Directory.Exists(Path.Combine(ftprot, "Portal", "1")))
        Finally
            Environment.SetEnvironmentVariable("DALRORIO_PORTALHOST", Nothing)
            Environment.SetEnvironmentVariable("DALRORIO_PORTALFTP", Nothing)
            ' Both server processes are killed whether or not the assertions passed.
            sql.Kill() : ftp.Kill()
        End Try
    End Sub

    ' With the portal's server not answering, Ändra says so as the other portal screens do.
    <Fact>
    Public Sub Förvaltarportalen_Ändra_utan_portalserver_säger_att_kommunikationen_inte_fungerade()
        ' A freshly found free port has nothing listening, so the connection to the portal's
        ' database fails and the error message titled "Fel" is the expected answer.
        Environment.SetEnvironmentVariable("DALRORIO_PORTALHOST", "127.0.0.1," & LedigPort())
        Try
            Starta()
            Using svar As StartDialogsvar = Förvaltarportalen("Bostads AB Ek", StartDialogsvar.Meddelande("Fel", "OK"))
                CType(StartHelper.Medlem(mdi, "menu_forvaltarportalen"), MenuItem).PerformClick()
                Assert.True(svar.Kvar = 0 AndAlso Not svar.Visade.Any(Function(v) v.StartsWith("oväntad")), String.Join("; ", svar.Visade))
            End Using
        Finally
            Environment.SetEnvironmentVariable("DALRORIO_PORTALHOST", Nothing)
        End Try
    End Sub
    ' Kom ihåg's check of the interest portal: the applications waiting for this customer on the
    ' mobile data server (DALRORIO_MOBILHOST, the SQL Server stand-in) are counted in its tree.
    <Fact>
    Public Sub Komihåg_räknar_intresseanmälningar_på_mobilservern()
        ' Each SQL Server test starts its own server on a free port and kills it in Finally.
        Dim sqlport As Integer = LedigPort()
        Dim sql As Process = SqlServerStandIn(sqlport)
        Environment.SetEnvironmentVariable("DALRORIO_MOBILHOST", "127.0.0.1," & sqlport)
        Try
            ' Two waiting rows belong to customer 77 and one to 78, so with 77 in the settings the
            ' expected count is 2.
            Utför("server=127.0.0.1," & sqlport & ";uid=test;pwd=test;database=garlalio", "CREATE TABLE Intresse_Kö (KundID int, Datum nvarchar(10), Namn nvarchar(50))",
                                                                                          "INSERT INTO Intresse_Kö VALUES (77, '2026-11-02', 'Anna'), (77, '2026-11-01', 'Bo'), (78, '2026-11-01', 'Cecilia')")
            DalrorioMDI.connobj = New ADODB.Connection
            DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sökväg & ";")
            ' The settings row with the portal's customer number, as the settings dialog saves it.
            StartHelper.NyRad("Settings", "", "intresseportal_kundid", "77")
            DalrorioMDI.connobj.Close()
            Starta(Sub(p) p.intresseportal = True)
            Dim f As frmGlömej
            Using svar As New StartDialogsvar()
                CType(StartHelper.Medlem(mdi, "But_Komihåg"), ToolStripButton).PerformClick()
                f = Application.OpenForms.OfType(Of frmGlömej)().First()
                ' Opening the reminder window must not show any dialog.
                Assert.Empty(svar.Visade)
            End Using
            Dim träd As TreeView = CType(StartHelper.Medlem(f, "TreeView1"), TreeView)
            ' The count comes from the node's text among the top-level nodes of the tree.
            Assert.Contains("Nya intresseanmälningar att hämta: 2 st", träd.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
        Finally
            Environment.SetEnvironmentVariable("DALRORIO_MOBILHOST", Nothing)
            sql.Kill()
        End Try
    End Sub
    ' Kom ihåg's news check: the web news on the mobile data server (DALRORIO_MOBILHOST, the SQL
    ' Server stand-in) that fit this installation are copied into the program's Nyheter.
    <Fact>
    Public Sub Komihåg_hämtar_webbnyheter_från_mobilservern()
        Dim sqlport As Integer = LedigPort()
        Dim sql As Process = SqlServerStandIn(sqlport)
        Environment.SetEnvironmentVariable("DALRORIO_MOBILHOST", "127.0.0.1," & sqlport)
        Try
            Utför("server=127.0.0.1," & sqlport & ";uid=test;pwd=test;database=garlalio", "CREATE TABLE Nyheter ([Nyhet-ID] int, steg int, tf int, brf int, webfel int, webintresse int, admin int, Datum nvarchar(10), Rubrik nvarchar(100), Text nvarchar(255), url nvarchar(100))",
                                                                                          "INSERT INTO Nyheter VALUES (5, 0, 0, 0, 0, 0, 0, '2026-11-20', 'Ny version', 'Nytt i versionen', ''), (6, 0, 0, -1, 0, 0, 0, '2026-11-21', 'För bostadsrättsföreningar', 'Bara brf', '')")
            DalrorioMDI.connobj = New ADODB.Connection
            DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sökväg & ";")
            ' The settings row with the news check on, as the settings dialog saves it.
            StartHelper.NyRad("Settings", "", "checkfornew_nyheter", -1)
            DalrorioMDI.connobj.Close()
            Starta()
            Using svar As New StartDialogsvar()
                CType(StartHelper.Medlem(mdi, "But_Komihåg"), ToolStripButton).PerformClick()
                Assert.Empty(svar.Visade)
            End Using
            ' The server's key is [Nyhet-ID], and it lands in the program's [Nyheter-ID]; only the
            ' row with id 5 is found.
            Assert.Equal("5 Ny version", Värden("SELECT [Nyheter-ID], Rubrik FROM Nyheter"))
        Finally
            Environment.SetEnvironmentVariable("DALRORIO_MOBILHOST", Nothing)
            sql.Kill()
        End Try
    End Sub
    ' Kom ihåg, "Uppdaterade uppgifter från boende": the admin picker lists the tenants of this
    ' manager who changed their details on the residents' portal (DALRORIO_DATAHOST, the SQL Server
    ' stand-in); Stäng copies them into Hyresgäster and clears the portal's flag.
    <Fact>
    Public Sub Komihåg_uppdaterar_boende_från_boendeportalen()
        Dim sqlport As Integer = LedigPort()
        Dim sql As Process = SqlServerStandIn(sqlport)
        Environment.SetEnvironmentVariable("DALRORIO_DATAHOST", "127.0.0.1," & sqlport)
        Try
            DalrorioMDI.connobj = New ADODB.Connection
            DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sökväg & ";")
            ' Both local tenants start with an old e-mail and an empty mobile, so a copied change
            ' is visible.
            Dim anna As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Anna Ek", "epost", "anna@gammal.se", "Mobil", "")
            Dim bo As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Bo Asp", "epost", "bo@gammal.se", "Mobil", "")
            ' The settings row with the portal's manager number, as the settings dialog saves it.
            StartHelper.NyRad("Settings", "", "boendeportal_användarnamn", "501", "boendeportal_lösenord", "hemligt")
            DalrorioMDI.connobj.Close()
            ' Manager 3 has number 501, matching the settings; manager 4 has another number.
            ' Customer 10 belongs to 3 and customer 11 to 4. Row 900 is the first tenant under
            ' customer 10 and row 901 the second under 11, both flagged -1 as updated.
            Utför("server=127.0.0.1," & sqlport & ";uid=test;pwd=test;database=Boendeportal", "CREATE TABLE Boendeportal_Förvaltare (FörvID int, Förvaltarenummer nvarchar(20), Lösenord nvarchar(20))",
                                                                                              "CREATE TABLE Boendeportal_Kunder ([Kund-ID] int, FörvID int)",
                                                                                              "CREATE TABLE Boendeportal_Hyresgäster (HGID int, [Kund-ID] int, [Hyresgäst-ID] int, Namn nvarchar(50), Personnummer nvarchar(13), Attention nvarchar(50), Telefon_hem nvarchar(20), Telefon_arbete nvarchar(20), Mobil nvarchar(20), epost nvarchar(50), Telefax nvarchar(20), UppdateradAvHG int, UppdateradAvHGNär nvarchar(20))",
                                                                                              "INSERT INTO Boendeportal_Förvaltare VALUES (3, '501', 'hemligt'), (4, '502', 'annat')",
                                                                                              "INSERT INTO Boendeportal_Kunder VALUES (10, 3), (11, 4)",
                                                                                              "INSERT INTO Boendeportal_Hyresgäster VALUES (900, 10, " & anna & ", 'Anna Ek', '', '', '08-111', '08-222', '070-333', 'anna@ny.se', '', -1, '2026-11-30'), (901, 11, " & bo & ", 'Bo Asp', '', '', '1', '2', '3', 'bo@ny.se', '', -1, '2026-11-30')")
            Starta(Sub(p) p.boendeportal = True)
            Dim f As frmGlömej
            Using svar As New StartDialogsvar()
                CType(StartHelper.Medlem(mdi, "But_Komihåg"), ToolStripButton).PerformClick()
                f = Application.OpenForms.OfType(Of frmGlömej)().First()
                Assert.Empty(svar.Visade)
            End Using
            Dim träd As TreeView = CType(StartHelper.Medlem(f, "TreeView1"), TreeView)
            ' ImageIndex 0 picks the intended node when more than one has this text.
            träd.SelectedNode = träd.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "Uppdaterade uppgifter från boende" AndAlso n.ImageIndex = 0)
            Dim listade As New List(Of String)
            Using svar As New StartDialogsvar(
                    Dialog(Of frmVäljBoendeportaladmin)(Sub(w) listade.AddRange(CType(StartHelper.Medlem(w, "ListView1"), ListView).Items.Cast(Of ListViewItem)().Select(Function(i) i.Text)), "Stäng"),
                    StartDialogsvar.Meddelande("Klart", "OK"))
                f.GetType.GetMethod("TreeView1_DoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, New Object() {träd, EventArgs.Empty})
                Assert.True(svar.Kvar = 0 AndAlso Not svar.Visade.Any(Function(v) v.StartsWith("oväntad")), String.Join("; ", svar.Visade))
            End Using
            ' Only the tenant under this manager's customer is listed.
            Assert.Equal({"Anna Ek"}, listade)
            ' The first tenant gets the portal's e-mail, home phone and mobile. The second keeps
            ' the old e-mail and empty phones, because its portal row belongs to another manager.
            Assert.Equal("anna@ny.se 08-111 070-333; bo@gammal.se  ", Värden("SELECT epost, Telefon_hem, Mobil FROM Hyresgäster ORDER BY [Hyresgäst-ID]"))
            Using c As New SqlClient.SqlConnection("server=127.0.0.1," & sqlport & ";uid=test;pwd=test;database=Boendeportal")
                c.Open()
                ' The flag is cleared only on the copied row; row 901 still reads -1.
                Assert.Equal(0L, CLng(New SqlClient.SqlCommand("SELECT UppdateradAvHG FROM Boendeportal_Hyresgäster WHERE HGID = 900", c).ExecuteScalar()))
                Assert.Equal(-1L, CLng(New SqlClient.SqlCommand("SELECT UppdateradAvHG FROM Boendeportal_Hyresgäster WHERE HGID = 901", c).ExecuteScalar()))
            End Using
        Finally
            Environment.SetEnvironmentVariable("DALRORIO_DATAHOST", Nothing)
            sql.Kill()
        End Try
    End Sub
    ' The same update for a tenant who left the work phone and mobile empty on the portal (NULL
    ' there): the tenant is listed and the given details are copied.
    <Fact>
    Public Sub Komihåg_uppdaterar_boende_utan_telefon_från_boendeportalen()
        Dim sqlport As Integer = LedigPort()
        Dim sql As Process = SqlServerStandIn(sqlport)
        Environment.SetEnvironmentVariable("DALRORIO_DATAHOST", "127.0.0.1," & sqlport)
        Try
            DalrorioMDI.connobj = New ADODB.Connection
            DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sökväg & ";")
            Dim anna As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Anna Ek", "epost", "anna@gammal.se", "Mobil", "")
            StartHelper.NyRad("Settings", "", "boendeportal_användarnamn", "501", "boendeportal_lösenord", "hemligt")
            DalrorioMDI.connobj.Close()
            Utför("server=127.0.0.1," & sqlport & ";uid=test;pwd=test;database=Boendeportal", "CREATE TABLE Boendeportal_Förvaltare (FörvID int, Förvaltarenummer nvarchar(20), Lösenord nvarchar(20))",
                                                                                              "CREATE TABLE Boendeportal_Kunder ([Kund-ID] int, FörvID int)",
                                                                                              "CREATE TABLE Boendeportal_Hyresgäster (HGID int, [Kund-ID] int, [Hyresgäst-ID] int, Namn nvarchar(50), Personnummer nvarchar(13), Attention nvarchar(50), Telefon_hem nvarchar(20), Telefon_arbete nvarchar(20), Mobil nvarchar(20), epost nvarchar(50), Telefax nvarchar(20), UppdateradAvHG int, UppdateradAvHGNär nvarchar(20))",
                                                                                              "INSERT INTO Boendeportal_Förvaltare VALUES (3, '501', 'hemligt')",
                                                                                              "INSERT INTO Boendeportal_Kunder VALUES (10, 3)",
                                                                                              "INSERT INTO Boendeportal_Hyresgäster VALUES (900, 10, " & anna & ", 'Anna Ek', '', '', '08-111', NULL, NULL, 'anna@ny.se', '', -1, '2026-11-30')")
            Starta(Sub(p) p.boendeportal = True)
            Dim f As frmGlömej
            Using svar As New StartDialogsvar()
                CType(StartHelper.Medlem(mdi, "But_Komihåg"), ToolStripButton).PerformClick()
                f = Application.OpenForms.OfType(Of frmGlömej)().First()
            End Using
            Dim träd As TreeView = CType(StartHelper.Medlem(f, "TreeView1"), TreeView)
            träd.SelectedNode = träd.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = "Uppdaterade uppgifter från boende" AndAlso n.ImageIndex = 0)
            Dim listade As New List(Of String)
            Using svar As New StartDialogsvar(
                    Dialog(Of frmVäljBoendeportaladmin)(Sub(w) listade.AddRange(CType(StartHelper.Medlem(w, "ListView1"), ListView).Items.Cast(Of ListViewItem)().Select(Function(i) i.Text)), "Stäng"),
                    StartDialogsvar.Meddelande("Klart", "OK"))
                f.GetType.GetMethod("TreeView1_DoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, New Object() {träd, EventArgs.Empty})
                Assert.True(svar.Kvar = 0 AndAlso Not svar.Visade.Any(Function(v) v.StartsWith("oväntad")), String.Join("; ", svar.Visade))
            End Using
            Assert.Equal({"Anna Ek"}, listade)
            ' The e-mail and home phone are copied, and the local mobile stays empty rather than
            ' taking a NULL.
            Assert.Equal("anna@ny.se 08-111 ", Värden("SELECT epost, Telefon_hem, Mobil FROM Hyresgäster"))
        Finally
            Environment.SetEnvironmentVariable("DALRORIO_DATAHOST", Nothing)
            sql.Kill()
        End Try
    End Sub
    ' Mobil information > Hämta från mobilen: the action made on a phone for this customer on the
    ' mobile data server (DALRORIO_MOBILHOST, the SQL Server stand-in) is listed, Nästa saves it
    ' in Åtgärder on its object and clears its flags on the server, linking the saved action.
    <Fact>
    Public Sub Mobil_hämtar_åtgärd_från_mobilservern_och_sparar_den()
        Dim sqlport As Integer = LedigPort()
        Dim sql As Process = SqlServerStandIn(sqlport)
        Environment.SetEnvironmentVariable("DALRORIO_MOBILHOST", "127.0.0.1," & sqlport)
        Dim mobil As String = "server=127.0.0.1," & sqlport & ";uid=test;pwd=test;database=mobildata"
        Try
            DalrorioMDI.connobj = New ADODB.Connection
            DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sökväg & ";")
            ' The estate and object ids are written into the server's rows below, so the fetched
            ' action can be matched to a local object.
            Dim fa As Long = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", ek, "Fastighetsnummer", "1", "Fastighetsnamn", "Kvarnen 1", "Kst", "10")
            Dim ho As Long = StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Namn", "Lgh 1001", "Kategori-ID", 1, "HyresobjektTyp-ID", 3)
            ' The settings row with the mobile customer, as Skapa's mobile settings step saves it.
            StartHelper.NyRad("Settings", "", "mobilinfo_kundid", 77, "mobilinfo_användarnamn", "mob", "mobilinfo_lösenord", "hemligt")
            DalrorioMDI.connobj.Close()
            ' Action 41 belongs to customer 77 and action 42 to 78. Both are marked as created on
            ' the phone, with no local action id yet.
            Utför(mobil, "CREATE TABLE Mobilinfo_Kunder (KundID int)", "INSERT INTO Mobilinfo_Kunder VALUES (77), (78)",
                         "CREATE TABLE Mobilinfo_Åtgärder ([Åtg-ID] int, [Kund-ID] int, [Åtgärds-ID] int, [Hyresobjekt-ID] int, [Fastighets-ID] int, SkapadFrånMobil int, UppdateradIMobil int, [Kod-ID] int, Åtgärdskod nvarchar(20), Datum nvarchar(10), Beskrivning nvarchar(100), Utförd int, Ansvarig nvarchar(50))",
                         "INSERT INTO Mobilinfo_Åtgärder VALUES (41, 77, NULL, " & ho & ", " & fa & ", -1, 0, NULL, NULL, '2026-11-20', 'Byt packning i köket', 0, ''), (42, 78, NULL, " & ho & ", " & fa & ", -1, 0, NULL, NULL, '2026-11-21', 'Annan kund', 0, '')",
                         "CREATE TABLE Mobilinfo_Felanmälningar ([Fel-ID] int, [Kund-ID] int, SkapadFrånMobilinfo int, UppdateradIMobil int)",
                         "CREATE TABLE Mobilinfo_Bilder ([Bild-ID] int, [Kund-ID] int, [Åtg-ID] int, [Fel-ID] int, nybild int, bildnamn nvarchar(50), Sökväg nvarchar(100))")
            Starta(Sub(p) p.harmobilaenheter = True)
            Dim listade As New List(Of String)
            Using svar As New StartDialogsvar(
                    Function(w As Form)
                        ' First step: on the visible Skapa window, Button34 is clicked and the
                        ' Button35 click is posted, so this step returns first.
                        If Not TypeOf w Is Skapa OrElse Not w.Visible Then Return False
                        CType(StartHelper.Medlem(w, "Button34"), Button).PerformClick()
                        w.BeginInvoke(New Action(Sub() CType(StartHelper.Medlem(w, "Button35"), Button).PerformClick()))
                        Return True
                    End Function,
                    StartDialogsvar.Meddelande("Felanmälningar", "OK"),
                    Function(w As Form)
                        ' This step has no visibility check, so it matches Skapa when control
                        ' comes back to it. It reads the list of fetched actions, clicks Nästa to
                        ' save them, and closes the window.
                        If Not TypeOf w Is Skapa Then Return False
                        ' Each entry is the object name followed by the action text from the first
                        ' sub-item.
                        listade.AddRange(CType(StartHelper.Medlem(w, "ListView12"), ListView).Items.Cast(Of ListViewItem)().Select(Function(i) i.Text & " " & i.SubItems(1).Text))
                        CType(StartHelper.Medlem(w, "Button_Nästa"), Button).PerformClick()
                        Return Stäng(w)
                    End Function)
                CType(StartHelper.Medlem(mdi, "Menu_dfmobil"), MenuItem).PerformClick()
                Assert.True(svar.Kvar = 0 AndAlso Not svar.Visade.Any(Function(v) v.StartsWith("oväntad")), String.Join("; ", svar.Visade))
            End Using
            ' Only customer 77's action is listed.
            Assert.Equal({"Lgh 1001 Byt packning i köket"}, listade)
            Dim åtgid As String = Värden("SELECT [Åtg-ID] FROM Åtgärder")
            ' The saved action keeps the object id in its ho column.
            Assert.Equal(ho & " Byt packning i köket", Värden("SELECT ho, Beskrivning FROM Åtgärder"))
            Using c As New SqlClient.SqlConnection(mobil)
                c.Open()
                Using r = New SqlClient.SqlCommand("SELECT [Åtg-ID], SkapadFrånMobil, [Åtgärds-ID] FROM Mobilinfo_Åtgärder ORDER BY [Åtg-ID]", c).ExecuteReader()
                    Dim rader As New List(Of String)
                    While r.Read()
                        rader.Add(String.Join(" ", r(0), r(1), r(2)))
                    End While
                    ' Action 41 has its created-on-phone flag cleared to 0 and is linked to the
                    ' local action id. Action 42 keeps -1, and its NULL id joins as empty text,
                    ' hence "42 -1 ".
                    Assert.Equal({"41 0 " & åtgid, "42 -1 "}, rader)
                End Using
            End Using
        Finally
            Environment.SetEnvironmentVariable("DALRORIO_MOBILHOST", Nothing)
            sql.Kill()
        End Try
    End Sub
    ' The owner's summary for the mobile data server (Skapa's AddÄgInfo): a service agreement on one of the
    ' owner's properties gives its contractor's name and phone on the Företag and Telefon rows.
    <Fact>
    Public Sub Mobilens_ägarinfo_visar_serviceavtalets_företag_och_telefon()
        Dim sqlport As Integer = LedigPort()
        Dim sql As Process = SqlServerStandIn(sqlport)
        Environment.SetEnvironmentVariable("DALRORIO_MOBILHOST", "127.0.0.1," & sqlport)
        Dim mobil As String = "server=127.0.0.1," & sqlport & ";uid=test;pwd=test;database=mobildata"
        Try
            DalrorioMDI.connobj = New ADODB.Connection
            DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sökväg & ";")
            Dim fa As Long = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", ek, "Fastighetsnummer", "1", "Fastighetsnamn", "Kvarnen 1")
            Dim städ As Long = StartHelper.NyRad("Externakontakter", "Kontakt-ID", "Namn", "Städ AB", "Telefonvx", "08-123 45")
            ' The agreement names the estate by its id in the Fastigheter text column and points
            ' at the contact whose name and switchboard number are expected below.
            StartHelper.NyRad("Serviceavtal", "Savtal-ID", "Avtalstyp", "Städning", "Kontakt-ID", städ, "Fastigheter", CStr(fa), "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "UppsägningsTid-ID", 1, "FörlängningsTid-ID", 1)
            ' The target table starts empty, so the rows read later can only come from this call.
            Utför(mobil, "CREATE TABLE Mobilinfo_Ägarinfo ([ÖverKund-ID] int, [Kund-ID] int, [Fastighetsägare-ID] int, Rubrik nvarchar(50), Rad int, Kolumntext1 nvarchar(50), Kolumntext2 nvarchar(50), HJ int)")
            ' Skapa is created but never shown, and its private AddÄgInfo is called through
            ' reflection with Long arguments (0, 77 and the first owner's id); its Boolean result
            ' must be True.
            Using s As New Skapa
                Assert.True(CBool(GetType(Skapa).GetMethod("AddÄgInfo", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(s, New Object() {0L, 77L, ek})))
            End Using
            Using c As New SqlClient.SqlConnection(mobil)
                c.Open()
                ' The filter keeps the service agreement's contractor rows, ordered by Rad, so the
                ' contractor line comes before the phone line.
                Using r = New SqlClient.SqlCommand("SELECT Kolumntext1, Kolumntext2 FROM Mobilinfo_Ägarinfo WHERE Rubrik = 'Serviceavtal' AND Kolumntext1 IN ('Företag', 'Telefon') ORDER BY Rad", c).ExecuteReader()
                    Dim rader As New List(Of String)
                    While r.Read()
                        rader.Add(r(0) & " " & r(1))
                    End While
                    Assert.Equal({"Företag Städ AB", "Telefon 08-123 45"}, rader)
                End Using
            End Using
        Finally
            Environment.SetEnvironmentVariable("DALRORIO_MOBILHOST", Nothing)
            sql.Kill()
        End Try
    End Sub
    ' Avisering (toolbar) for January next year, with the residents' portal: saving the notices
    ' sends the notice of the owner with a portal customer (Bostads AB Ek) and its row to the
    ' portal's database (DALRORIO_FILESHOST, the SQL Server stand-in); Asp's notice stays out.
    <Fact>
    Public Sub Avisering_skickar_ägarens_avi_till_boendeportalen()
        Dim sqlport As Integer = LedigPort()
        Dim sql As Process = SqlServerStandIn(sqlport)
        Environment.SetEnvironmentVariable("DALRORIO_FILESHOST", "127.0.0.1," & sqlport)
        Dim portal As String = "server=127.0.0.1," & sqlport & ";uid=test;pwd=test;database=Boendeportal"
        Try
            DalrorioMDI.connobj = New ADODB.Connection
            DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sökväg & ";")
            ' The owners' bank details as the owner dialog saves them; Ek's portal customer as the settings' Boendeportal step stores it.
            DalrorioMDI.connobj.Execute("UPDATE Fastighetsägare SET Bankgiro = '5050-1055', Adress = 'Box 1', Postnr = '111 11', Ort = 'Staden'")
            ' Only the first owner has the portal switched on, with customer number 601.
            DalrorioMDI.connobj.Execute("UPDATE Fastighetsägare SET har_boendeportal = -1, boendeportal_användarnamn = '601', boendeportal_lösenord = '59499' WHERE [Fastighetsägare-ID] = " & ek)
            Dim avtal As New List(Of Long)
            For Each äg As Long In {ek, asp}
                Dim fa As Long = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", CStr(äg), "Fastighetsnamn", "Kvarnen " & äg, "Kst", "10")
                Dim adr As Long = StartHelper.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan 1", "Postnr", "111 22", "Ort", "Staden")
                Dim ho As Long = StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 100" & äg, "Kategori-ID", 1, "HyresobjektTyp-ID", 3)
                Dim hg As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Hyresgäst " & äg, "Personnummer", "19700101-000" & äg)
                ' Each owner gets one monthly contract with OCR payment. Its yearly row of 96000
                ' gives a January notice of 96000 / 12 = 8000, the amount expected in the portal.
                avtal.Add(StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho, "Hyresgäst-ID", hg, "Avtalsnr", "A-" & äg, "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2026-01-01", "bgpg", "bgocr", "Månader", 12, "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1))
                StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avtal.Last, "Belopp", 96000, "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Textpåavi", "Hyra")
            Next
            StartHelper.NyRad("Settings", "", "Journalval", 1, "skrivjournalerdirekt", 0, "visakomihåg", -1)
            DalrorioMDI.connobj.Close()
            ' The first owner's contract is portal contract 5 under 601, and the second owner's is
            ' 6 under 602. The notice tables start empty.
            Utför(portal, "CREATE TABLE Boendeportal_Avtal (AvtalID INTEGER PRIMARY KEY, [Kund-ID] nvarchar(20), [Avtals-ID] int)",
                          "INSERT INTO Boendeportal_Avtal VALUES (5, '601', " & avtal(0) & "), (6, '602', " & avtal(1) & ")",
                          "CREATE TABLE Boendeportal_Avier (AviID INTEGER PRIMARY KEY, [Kund-ID] nvarchar(20), [Avi-ID] int, Avinummer nvarchar(20), Period nvarchar(20), [From] nvarchar(10), Tom nvarchar(10), Belopp float, Rest float, FFDatum nvarchar(10), Fullbetald nvarchar(10), OCR nvarchar(30), avimeddelande nvarchar(100), AvtalID int, bgpg nvarchar(20))",
                          "CREATE TABLE Boendeportal_Avirader (AviID int, Text nvarchar(100), Belopp float, [Kund-ID] nvarchar(20))")
            Starta(Sub(p) p.boendeportal = True)
            DalrorioMDI.progsetting.visakontrollfråga = False
            Dim visade As New List(Of String)
            ' The toolbar click below does not return until the wizard closes, so the wizard is
            ' driven from a timer. The timer ticks inside the wizard's message loop every 100 ms
            ' until the window is visible.
            Dim tim As New Timer With {.Interval = 100}
            AddHandler tim.Tick, Sub()
                                     Dim f As Avisera = Application.OpenForms.OfType(Of Avisera)().FirstOrDefault()
                                     If f Is Nothing OrElse Not f.Visible Then Exit Sub
                                     ' The timer is stopped first, so the wizard is driven once.
                                     tim.Stop()
                                     ' Message boxes and other windows are noted and answered or closed; the wizard itself is left open.
                                     Using svar As New StartDialogsvar(Function(x As Form)
                                                                           If x IsNot f AndAlso x.GetType.Name <> "MessageBoxForm" Then
                                                                               visade.Add("oväntad " & x.GetType.Name & ":" & x.Text)
                                                                               x.DialogResult = DialogResult.Cancel
                                                                               x.Close()
                                                                           End If
                                                                           ' Returning False keeps this catch-all step active
                                                                           ' for every later window, so it never counts as
                                                                           ' used.
                                                                           Return False
                                                                       End Function)
                                         Dim nästa = Sub() CType(StartHelper.Medlem(f, "Button_Nästa"), Button).PerformClick()
                                         nästa()
                                         ' After the first Nästa, next year is chosen as the year
                                         ' and January checked.
                                         CType(StartHelper.Medlem(f, "AviÅr"), ComboBox).SelectedItem = CStr(Today.Year + 1)
                                         CType(StartHelper.Medlem(f, "M1"), CheckBox).Checked = True
                                         ' Setting Checked does not raise Click, so M1's Click
                                         ' handler is invoked by reflection to run what a real
                                         ' click would.
                                         f.GetType.GetMethod("M1_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).Invoke(f, New Object() {StartHelper.Medlem(f, "M1"), EventArgs.Empty})
                                         nästa()
                                         For Each äg As DevComponents.AdvTree.Node In CType(StartHelper.Medlem(f, "AdvTree1"), DevComponents.AdvTree.AdvTree).Nodes
                                             For Each ho As DevComponents.AdvTree.Node In äg.Nodes
                                                 ' The first child of each object under each owner is
                                                 ' checked, so notices are made for both owners'
                                                 ' contracts.
                                                 ho.Nodes(0).Checked = True
                                             Next
                                         Next
                                         nästa() : nästa()
                                         CType(StartHelper.Medlem(f, "ComboBox1"), ComboBox).SelectedIndex = 0
                                         nästa()
                                         ' Waits up to 20 seconds for ListView1 to receive items;
                                         ' DoEvents keeps the window processing meanwhile.
                                         Dim slut As Date = Now.AddSeconds(20)
                                         Do Until CType(StartHelper.Medlem(f, "ListView1"), ListView).Items.Count > 0 OrElse Now > slut
                                             Application.DoEvents()
                                         Loop
                                         nästa()
                                         visade.AddRange(svar.Visade)
                                     End Using
                                     ' Closing the wizard lets the toolbar click return and the
                                     ' test continue.
                                     f.Close()
                                 End Sub
            tim.Start()
            CType(StartHelper.Medlem(mdi, "But_Avisering"), ToolStripButton).PerformClick()
            tim.Dispose()
            ' Only the notices' print dialog came up (cancelled); no message.
            Assert.Equal({"oväntad DialogForm:Print"}, visade)
            Using c As New SqlClient.SqlConnection(portal)
                c.Open()
                Using r = New SqlClient.SqlCommand("SELECT a.[Kund-ID], a.AvtalID, a.Avinummer, a.Belopp, r.Text, r.Belopp FROM Boendeportal_Avier a JOIN Boendeportal_Avirader r ON r.AviID = a.AviID", c).ExecuteReader()
                    Dim rader As New List(Of String)
                    While r.Read()
                        rader.Add(String.Join(" ", r(0), r(1), r(2), r(3), r(4), r(5)))
                    End While
                    ' Exactly one joined row is expected: customer 601, portal contract 5, the
                    ' notice number the program stored for the first owner's contract, 8000 and
                    ' the row "Hyra" at 8000. The second owner's notice does not appear.
                    Assert.True(rader.SequenceEqual({"601 5 " & Värden("SELECT Avinummer FROM Avier WHERE [Avtals-ID] = " & avtal(0)) & " 8000 Hyra 8000"}), String.Join("; ", rader) & " | " & String.Join("; ", visade))
                End Using
            End Using
        Finally
            Environment.SetEnvironmentVariable("DALRORIO_FILESHOST", Nothing)
            sql.Kill()
        End Try
    End Sub
    ' Inställningar > Boendeportal, the owner with a portal customer exported (the portal's database named by
    ' Databas\SQLconnstrBoendeportal, the SQL Server stand-in): a contract with two tenants is in the portal once,
    ' with its notice and the notice's row once, and both tenants are residents.
    <Fact>
    Public Sub Boendeportalexport_tar_avtal_med_två_hyresgäster_en_gång()
        Dim sqlport As Integer = LedigPort()
        Dim sql As Process = SqlServerStandIn(sqlport)
        ' MultipleActiveResultSets lets more than one reader be open on one connection at a time.
        Dim portal As String = "server=127.0.0.1," & sqlport & ";MultipleActiveResultSets=True;uid=test;pwd=test;database=Boendeportal"
        ' The connection setting is saved before and restored in Finally, so later runs get their
        ' own value back.
        Dim gammal As String = GetSetting("Dalrorio", "Databas", "SQLconnstrBoendeportal", "")
        SaveSetting("Dalrorio", "Databas", "SQLconnstrBoendeportal", portal)
        Try
            DalrorioMDI.connobj = New ADODB.Connection
            DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sökväg & ";")
            ' Ek's portal customer as an earlier export left it; Anna's contract with Bo as co-tenant and its December notice.
            DalrorioMDI.connobj.Execute("UPDATE Fastighetsägare SET har_boendeportal = -1, boendeportal_användarnamn = '601', boendeportal_lösenord = '59499' WHERE [Fastighetsägare-ID] = " & ek)
            Dim fa As Long = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", ek, "Fastighetsnummer", "1", "Fastighetsnamn", "Kvarnen 1", "Bankgiro", "5050-1055")
            Dim adr As Long = StartHelper.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan 1", "Postnr", "111 22", "Ort", "Staden")
            Dim ho As Long = StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1001", "Kategori-ID", 1, "HyresobjektTyp-ID", 3)
            Dim anna As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Anna Ek", "Personnummer", "19700101-0000")
            Dim bo As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Bo Ek", "Personnummer", "19710101-0000")
            Dim avt As Long = StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho, "Hyresgäst-ID", anna, "Avtalsnr", "A-1", "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2026-01-01", "bgpg", "bgocr", "Månader", 12, "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1)
            StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt, "Belopp", 96000, "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Textpåavi", "Hyra")
            ' Both tenants are on the one contract at 50% each; only the first is the main person.
            StartHelper.NyRad("Medboende", "", "Avtals-ID", avt, "Hyresgäst-ID", anna, "Huvudperson", 1, "Procent", 50, "PåAvi", 1)
            StartHelper.NyRad("Medboende", "", "Avtals-ID", avt, "Hyresgäst-ID", bo, "Huvudperson", 0, "Procent", 50, "PåAvi", 1)
            Dim aviid As Long = StartHelper.NyRad("Avier", "Avi-ID", "Avtals-ID", avt, "Avinummer", "101", "Period", "202612", "From", "2026-12-01", "Tom", "2026-12-31", "FFDatum", "2026-11-30",
                                                  "Belopp", 8000, "Rest", 8000, "Fullbetald", "", "OCR", "10155", "betsätt", "bgocr")
            ' The notice has two rows, "Avi 101" and "Hyra"; only "Hyra" is expected in the
            ' portal.
            For Each text As String In {"Avi 101", "Hyra"}
                StartHelper.NyRad("Avirader", "Avirad-ID", "Avi-ID", aviid, "Datum", "2026-12-01", "radtext", text, "Belopp1", 8000, "Belopp2", 8000, "Konto1", "1510", "Konto2", "3011")
            Next
            ' The settings row with the portal's manager number, as the settings dialog saves it.
            StartHelper.NyRad("Settings", "", "boendeportal_användarnamn", "501", "boendeportal_lösenord", "hemligt")
            DalrorioMDI.connobj.Close()
            ' Manager 501 and customer 601 exist beforehand, with the matching number and
            ' password; the other portal tables are created empty or minimal so the export has
            ' somewhere to write.
            Utför(portal, "CREATE TABLE Boendeportal_Förvaltare (FörvID int, Förvaltarenummer nvarchar(20), Lösenord nvarchar(20))",
                          "INSERT INTO Boendeportal_Förvaltare VALUES (3, '501', 'hemligt')",
                          "CREATE TABLE Boendeportal_Kunder ([Kund-ID] int, Namn nvarchar(50), password nvarchar(20), FörvID int, url nvarchar(50), epost nvarchar(50), telefon nvarchar(20), visafelanmälan int)",
                          "INSERT INTO Boendeportal_Kunder VALUES (601, 'Bostads AB Ek', '59499', 3, '', '', '', 0)",
                          "CREATE TABLE Boendeportal_Bestunderlag ([Kund-ID] int, Rapportnamn nvarchar(50), Brf int, Boendeval int)",
                          "INSERT INTO Boendeportal_Bestunderlag VALUES (601, 'Obetalda avier', 2, 0), (601, 'Hyresgästlista', 0, 0)",
                          "CREATE TABLE Boendeportal_Avtal (AvtalID INTEGER PRIMARY KEY, [Kund-ID] int, [Avtals-ID] int, Avtalsnr nvarchar(20), [Hyresgäst-ID] int, HONamn nvarchar(50), Kategori nvarchar(50), Typ nvarchar(50), [From] nvarchar(10), Tom nvarchar(10), UppsTid nvarchar(50), FörlTid nvarchar(50), UppsagtAvHG int, UppsagdAvHGNär nvarchar(20), UppdateratAvHG int, UppdateradAvHGNär nvarchar(20), Brf int)",
                          "CREATE TABLE Boendeportal_Förbrukning ([Kund-ID] int, [Avtals-ID] int, HONamn nvarchar(50), fromdatum nvarchar(10), tomdatum nvarchar(10), fromvärde float, tomvärde float, förbrukning float, apris float, Pris float, enhet nvarchar(10), [Hyresobjekt-ID] int)",
                          "CREATE TABLE Boendeportal_Avier (AviID INTEGER PRIMARY KEY, [Kund-ID] int, [Avi-ID] int, Avinummer nvarchar(20), Period nvarchar(20), [From] nvarchar(10), Tom nvarchar(10), Belopp float, Rest float, FFDatum nvarchar(10), Fullbetald nvarchar(10), OCR nvarchar(30), avimeddelande nvarchar(100), AvtalID int, bgpg nvarchar(20), bgpgnr nvarchar(20))",
                          "CREATE TABLE Boendeportal_Avirader (AviID int, Text nvarchar(100), Belopp float, [Kund-ID] int)",
                          "CREATE TABLE Boendeportal_Medboende ([Kund-ID] int)", "CREATE TABLE Boendeportal_Postit ([Kund-ID] int)", "CREATE TABLE Boendeportal_Postitbilder ([Kund-ID] int)",
                          "CREATE TABLE Boendeportal_Hyresgäster (HGID INTEGER PRIMARY KEY, [Kund-ID] int, [Hyresgäst-ID] int, Namn nvarchar(50), Personnummer nvarchar(13), Attention nvarchar(50), Telefon_hem nvarchar(20), Telefon_arbete nvarchar(20), Mobil nvarchar(20), epost nvarchar(50), Telefax nvarchar(20), UppdateradAvHG int, UppdateradAvHGNär nvarchar(20), Admin int DEFAULT 0)")
            Starta()
            ' The residents' portal module, as a licence key that includes it gives.
            DalrorioMDI.progsetting.boendeportal = True
            Dim fel As Exception = Nothing
            Using svar As New StartDialogsvar(
                    Function(f As Form)
                        If Not TypeOf f Is frm_inställningar OrElse Not f.Visible Then Return False
                        ' The page work is posted so it runs after this step returns, inside the
                        ' settings window's loop.
                        f.BeginInvoke(New Action(Sub()
                                                     Try
                                                         InstallningarTests.Sida(f, "Boendeportal")
                                                         CType(StartHelper.Medlem(f, "ListView3"), ListView).Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "Bostads AB Ek").Checked = True
                                                         CType(StartHelper.Medlem(f, "Button70"), Button).PerformClick()
                                                     Catch ex As Exception
                                                         fel = ex
                                                     End Try
                                                     ' The window is closed whether or not the page work
                                                     ' failed, so the menu click can return.
                                                     f.Close()
                                                 End Sub))
                        Return True
                    End Function,
                    StartDialogsvar.Meddelande("Exportera", "Yes"),
                    Dialog(Of frmVäljBoendeportaladmin)(Sub(w)
                                                         End Sub, "Stäng"),
                    StartDialogsvar.Meddelande("Klart", "OK"))
                CType(StartHelper.Medlem(mdi, "Visa_Inställningar"), MenuItem).PerformClick()
                ' Rethrows the captured failure together with the windows that were shown.
                If fel IsNot Nothing Then Throw New Exception(fel.Message & " | " & String.Join("; ", svar.Visade), fel)
                Assert.True(svar.Kvar = 0 AndAlso Not svar.Visade.Any(Function(v) v.StartsWith("oväntad")), String.Join("; ", svar.Visade))
            End Using
            Using c As New SqlClient.SqlConnection(portal)
                c.Open()
                Dim antal = Function(tabell As String) CInt(New SqlClient.SqlCommand("SELECT COUNT(*) FROM " & tabell, c).ExecuteScalar())
                ' One contract, one notice and one notice row, although the contract has two
                ' tenants, so the export does not repeat them per tenant.
                Assert.Equal({1, 1, 1}, {antal("Boendeportal_Avtal"), antal("Boendeportal_Avier"), antal("Boendeportal_Avirader")})
                Assert.Equal("Hyra", CStr(New SqlClient.SqlCommand("SELECT Text FROM Boendeportal_Avirader", c).ExecuteScalar()))
                ' Both tenants reach the portal's tenant table.
                Assert.Equal(2, antal("Boendeportal_Hyresgäster"))
            End Using
        Finally
            SaveSetting("Dalrorio", "Databas", "SQLconnstrBoendeportal", gammal)
            sql.Kill()
        End Try
    End Sub
End Class
