' Runs the report agent and the export agent against a fresh database built in the constructor,
' calling their private steps by reflection instead of waiting for their timers. Each test writes
' the registry settings it needs through Sätt, which records the earlier value so Dispose can
' write it back. The report tests schedule an AutoGenRapporter row and copy the test plug-in
' beside the agent. They then read the agent's log list, the PDF, a local SMTP listener's output
' and the stored Datum. The export tests either stop at the licence check, or run Läsdbs and the
' export, reading back what they produce.
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

' The two tray agents. 056_reportmanager (report_manager.Form1) runs the automatic reports that frmautoRapport
' schedules in AutoGenRapporter through the plug-in of their report name; 011_exportmobilinfo (export_mobilinfo.Form1)
' exports the register to the remote Mobil info server. Both check the registration key first: these tests begin
' behind that check, with the licence-derived settings a valid key gives (stegversion 2), and go on with the calls the
' start makes. The agents' fields and steps are private, so the tests reach them by name.
<Collection("WinForms")>
Public Class AgentTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own folder and database file, since xUnit builds the class again for
    ''' every test.
    ''' </summary>
    Private ReadOnly dir As String = TestHelpers.NewTempFolder()
    Private ReadOnly dbfil As String = Path.Combine(dir, "agent.mdb")
    Private ReadOnly conn As New ADODB.Connection
    ''' <summary>
    ''' Holds the earlier registry values as section, key and value, written back in Dispose in the
    ''' order they were saved.
    ''' </summary>
    Private ReadOnly sparade As New List(Of String())

    ''' <summary>
    ''' The single owner row gets key 1 in the new table. Later inserts refer to it as
    ''' Fastighetsägare-ID 1, and the report test expects its name in the PDF.
    ''' </summary>
    Public Sub New()
        conn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbfil & ";")
        Call New cl_sql.DatabaseCreator().Skapatabeller(conn)
        conn.Execute("INSERT INTO Fastighetsägare (Namn) VALUES ('Brf Agentgården')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each s As String() In sparade
            ' A setting that had no value before is written back as an empty string, not removed,
            ' because the empty GetSetting default was what got recorded.
            SaveSetting("Dalrorio", s(0), s(1), s(2))
        Next
        conn.Close()
    End Sub

    Private Sub Sätt(ByVal avsnitt As String, ByVal nyckel As String, ByVal värde As String)
        ' Settings live in the Visual Basic program settings under Dalrorio, where the agents read
        ' them, so the old value is recorded before it is overwritten.
        sparade.Add({avsnitt, nyckel, GetSetting("Dalrorio", avsnitt, nyckel, "")})
        SaveSetting("Dalrorio", avsnitt, nyckel, värde)
    End Sub

    ' A private field, or a control (WithEvents fields are properties in Visual Basic).
    Friend Shared Function Fält(ByVal o As Object, ByVal namn As String) As Object
        ' GetField with NonPublic finds private instance fields, and the property lookup covers
        ' WithEvents controls. A name that matches neither leaves GetProperty returning Nothing
        ' and the call throws.
        Dim f As FieldInfo = o.GetType().GetField(namn, BindingFlags.Instance Or BindingFlags.NonPublic)
        If f IsNot Nothing Then Return f.GetValue(o)
        Return o.GetType().GetProperty(namn, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(o, Nothing)
    End Function

    Friend Shared Sub SättFält(ByVal o As Object, ByVal namn As String, ByVal värde As Object)
        ' Sets fields only. A name without a field makes GetField return Nothing, and SetValue
        ' then throws.
        o.GetType().GetField(namn, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(o, värde)
    End Sub

    Friend Shared Function Kör(ByVal o As Object, ByVal namn As String, ParamArray args As Object()) As Object
        ' Finds the method by name alone, so a private method with overloads would raise
        ' AmbiguousMatchException.
        Return o.GetType().GetMethod(namn, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(o, args)
    End Function

    Friend Shared Function Rader(ByVal lv As ListView) As List(Of String)
        Dim l As New List(Of String)
        For Each i As ListViewItem In lv.Items
            ' The last subitem holds the message text, which is what the assertions compare.
            l.Add(i.SubItems(i.SubItems.Count - 1).Text)
        Next
        Return l
    End Function

    ' ---- 056 Rapport Manager ----

    ' The report agent behind its check: the licence-derived settings as a valid key gives them, then the start's
    ' own opening of the database (the setting databassökväg).
    Private Function Rapportagent() As report_manager.Form1
        Dim f As New report_manager.Form1
        Dim prog As New cl_skapa.progsettings
        prog.stegversion = 2
        prog.maxobjekt = 10000
        prog.antalanvändare = 1
        SättFält(f, "progsetting", prog)
        ' The database path must be stored before ÖppnaDatabas runs, since that step takes it from
        ' the settings.
        Sätt("Databas", "databassökväg", dbfil)
        Kör(f, "ÖppnaDatabas")
        Return f
    End Function

    ' The plug-in is put in the Rapporter folder beside the agent, as the build copies the report plug-ins there.
    Friend Shared Sub LäggInPlugin()
        Dim mapp As String = Path.Combine(Path.GetDirectoryName(GetType(report_manager.Form1).Assembly.Location), "Rapporter")
        ' CreateDirectory leaves an existing folder alone and File.Copy overwrites, so every test
        ' can call this again.
        Directory.CreateDirectory(mapp)
        Dim dll As String = GetType(AgentPlugin.AgentTestRapport).Assembly.Location
        File.Copy(dll, Path.Combine(mapp, Path.GetFileName(dll)), True)
    End Sub

    ' The mail settings (Settings) and the sender (the program's mail form) that SendEmailDirect uses.
    Private Sub Epostinställningar(ByVal port As Integer)
        conn.Execute("INSERT INTO Settings (egnarapporter, epostval, smtp, smtp_default, smtp_port, smtp_useaut, smtp_user, smtp_passw, SSL) VALUES ('', 0, '127.0.0.1', 0, " & port & ", 0, '', '', 0)")
        Sätt("Minaobjekt", "epost", "forvaltare@test.local")
        Sätt("Minaobjekt", "epostnamn", "Förvaltaren")
    End Sub

    Private Sub Schemalägg(ByVal datum As String, ByVal intervall As String, ByVal mottagare As String)
        ' Media epost sends the run through the plug-in's export-and-mail branch. Rapport is the
        ' plug-in's Namn, which is how the test plug-in is chosen, and the tests pass a past Datum
        ' so the row is already due.
        conn.Execute("INSERT INTO AutoGenRapporter (Rapport, ersätt, visningsnamn, Datum, Tid, intervall, parametrar, rappdatum, rappfrom, rapptom, rappsql, dagar, månader, SkapadAv, Media, mottagare, mapp) VALUES ('" & AgentPlugin.AgentTestRapport.Namn & "', 0, '', '" & datum & "', '06:00', '" & intervall & "', '', '', '', '', 'SELECT Namn FROM Fastighetsägare', 0, 0, 0, 'epost', '" & mottagare & "', '')")
    End Sub

    Private Function Datum() As String
        Dim rs As New ADODB.Recordset
        ' Reads only the first row, since each test schedules a single row.
        rs.Open("SELECT Datum FROM AutoGenRapporter", conn, 2, 3)
        Dim d As String = CStr(rs.Fields("Datum").Value)
        rs.Close()
        Return d
    End Function

    <Fact>
    Public Sub Rapportagent_RunsADueReport_MailsItsPdf_AndMovesItsDateOn()
        Dim port As Integer = LedigPort()
        ' aiosmtpd with -n and -d runs in debug mode and prints what it receives. Its stdout and
        ' stderr are captured line by line into mottaget.
        Dim sink As Process = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m aiosmtpd -n -d -l 127.0.0.1:" & port) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        Dim mottaget As New Text.StringBuilder
        Dim läs As DataReceivedEventHandler = Sub(s, e)
                                                    ' The output handlers run on other threads, so both
                                                    ' these writes and Text() lock mottaget.
                                                    SyncLock mottaget
                                                        mottaget.AppendLine(e.Data)
                                                    End SyncLock
                                                End Sub
        AddHandler sink.OutputDataReceived, läs
        AddHandler sink.ErrorDataReceived, läs
        sink.BeginOutputReadLine()
        sink.BeginErrorReadLine()
        Try
            WaitForPort(port)
            Epostinställningar(port)
            ' A Datum of yesterday with Dagligen makes the row due, and after the run the
            ' plug-in's loop leaves it at tomorrow.
            Schemalägg(Now.AddDays(-1).ToShortDateString, "Dagligen", "styrelsen@test.local")
            LäggInPlugin()
            Dim pdf As String = Path.Combine(Path.GetDirectoryName(GetType(AgentPlugin.AgentTestRapport).Assembly.Location), AgentPlugin.AgentTestRapport.Namn & ".pdf")
            ' An old PDF from an earlier run would let the text check pass even if this run wrote
            ' nothing.
            If File.Exists(pdf) Then File.Delete(pdf)

            Dim f As report_manager.Form1 = Rapportagent()
            ' Runs the agent's report step directly instead of waiting for its timer.
            Kör(f, "KörRapporter")

            Assert.Contains(AgentPlugin.AgentTestRapport.Namn & ": rapporten är uttagen.", Rader(CType(Fält(f, "ListView2"), ListView)))
            Assert.Contains("Brf Agentgården", PdfText(pdf))
            ' The listener may still be printing after KörRapporter returns, so the test polls for
            ' up to ten seconds for the attachment's MIME type.
            Dim until As Date = Now.AddSeconds(10)
            While Not Text(mottaget).Contains("application/pdf") AndAlso Now < until
                Threading.Thread.Sleep(100)
            End While
            Assert.Contains("styrelsen@test.local", Text(mottaget))
            Assert.Contains("application/pdf", Text(mottaget))
            ' Dagligen: the next run is tomorrow.
            Assert.Equal(Now.AddDays(1).ToShortDateString, Datum())
        Finally
            ' Stops the listener whether or not the assertions pass.
            If Not sink.HasExited Then sink.Kill()
        End Try
    End Sub

    ' frmautoRapport stores Söndag as Vecka=7; the plug-ins count the week as DayOfWeek does (Söndag = 0).
    <Fact>
    Public Sub Rapportagent_SundaySchedule_MovesToTheNextSunday()
        ' No mail server listens on this port: the mail fails, the run goes on to the next date as the plug-ins do.
        Epostinställningar(LedigPort())
        ' Yesterday makes the row due, and the next Sunday after it lies one to seven days later,
        ' whatever weekday the test runs on.
        Dim förra As Date = Today.AddDays(-1)
        Schemalägg(förra.ToShortDateString, "Vecka=7", "styrelsen@test.local")
        LäggInPlugin()
        Dim f As report_manager.Form1 = Rapportagent()
        Kör(f, "KörRapporter")
        Dim nästa As Date = CDate(Datum())
        Assert.Equal(DayOfWeek.Sunday, nästa.DayOfWeek)
        Assert.InRange((nästa - förra).TotalDays, 1, 7)
    End Sub

    <Fact>
    Public Sub Rapportagent_ReportNotInTheFolder_IsLoggedAndKeepsItsTime()
        Epostinställningar(LedigPort())
        ' This Rapport names no plug-in in the Rapporter folder.
        conn.Execute("INSERT INTO AutoGenRapporter (Rapport, Datum, Tid, intervall, Media, mottagare) VALUES ('Finns inte', '" & Now.AddDays(-1).ToShortDateString & "', '06:00', 'Dagligen', 'epost', 'a@test.local')")
        Dim f As report_manager.Form1 = Rapportagent()
        Kör(f, "KörRapporter")
        Assert.Contains("Finns inte: rapporten finns inte bland rapporterna.", Rader(CType(Fält(f, "ListView2"), ListView)))
        ' Datum stays at yesterday, so the row remains due for the next run.
        Assert.Equal(Now.AddDays(-1).ToShortDateString, Datum())
    End Sub

    <Fact>
    Public Sub Rapportagent_WithoutAKey_StopsAtTheLicenceCheck()
        ' An empty productid makes the key check in the form's start fail.
        Sätt("Användarinformation", "productid", "")
        Using f As New report_manager.Form1
            ' Show raises Load, where the check runs, and DoEvents lets pending window messages
            ' finish before the assertions.
            f.Show()
            Application.DoEvents()
            Assert.Contains("Produktid stämmer inte med Namn och företag. Inga rapporter tas ut.", Rader(CType(Fält(f, "ListView2"), ListView)))
            ' Timer1 stays off and conn is never opened, so no report can run.
            Assert.False(CType(Fält(f, "Timer1"), Timer).Enabled)
            Assert.Null(Fält(f, "conn"))
            f.Close()
        End Using
    End Sub

    ' ---- 011 Export Mobil info ----

    <Fact>
    Public Sub ExportMobilinfo_WithoutAKey_StopsBeforeTheExport()
        Sätt("Användarinformation", "productid", "")
        Sätt("Databas", "databassökväg", dbfil)
        Using f As New export_mobilinfo.Form1
            ' The start: Load, then Timer2 sends the window to the tray and runs the first check.
            f.Show()
            Dim lista As ListView = Fält(f, "ListView1")
            Dim until As Date = Now.AddSeconds(15)
            ' Timer2 only ticks through the message loop. The test therefore pumps DoEvents every
            ' 20 ms for up to 15 seconds, until the refusal line appears or time runs out.
            While Not Rader(lista).Contains("Produktid stämmer inte med Namn och företag. Ingen export görs.") AndAlso Now < until
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            End While
            Assert.Contains("Produktid stämmer inte med Namn och företag. Ingen export görs.", Rader(lista))
            Assert.Null(Fält(f, "conn"))
            Assert.False(CType(Fält(f, "Timer1"), Timer).Enabled)
            f.Close()
        End Using
    End Sub

    ' Behind the check: the register is read from the database (Läsdbs) and the export builds an object's agreement
    ' rows from it. The remote insert can't run here (no Mobil info server), so each built row ends in the list of
    ' rows the server refused, named by the object and category read from the database.
    <Fact>
    Public Sub ExportMobilinfo_BuildsTheObjectsRowsFromTheDatabase()
        conn.Execute("INSERT INTO Fastigheter (Fastighetsnummer, Fastighetsnamn, [Fastighetsägare-ID]) VALUES ('1:1', 'Agenten', 1)")
        conn.Execute("INSERT INTO Kategorier (KategoriNamn) VALUES ('Bostad')")
        ' '____-__-__' is the open-ended date marker the program's SQL matches on.
        conn.Execute("INSERT INTO Hyresobjekt (Namn, [Fastighets-ID], [Kategori-ID], Storlek, [From], Tom, exporteratillmobilinfo) VALUES ('Lgh 1001', 1, 1, 62, '2020-01-01', '____-__-__', -1)")
        conn.Execute("INSERT INTO Hyresgäster (Namn, Telefon_hem, Mobil, epost) VALUES ('Anna Andersson', '08-123', '070-1', 'anna@test.local')")
        conn.Execute("INSERT INTO Avtal ([Hyresobjekt-ID], [Hyresgäst-ID], Fromdatum, Tomdatum, Uppsagt) VALUES (1, 1, '2020-01-01', '____-__-__', 0)")
        conn.Execute("INSERT INTO Medboende ([Avtals-ID], [Hyresgäst-ID], Huvudperson) VALUES (1, 1, -1)")
        Using f As New export_mobilinfo.Form1
            Dim prog As New cl_skapa.progsettings
            prog.stegversion = 2
            prog.maxobjekt = 10000
            ' The start is skipped: the test itself supplies the settings, an empty log Collection
            ' and the open connection the steps use.
            SättFält(f, "progsetting", prog)
            SättFält(f, "logg", New Collection)
            SättFält(f, "conn", conn)
            Kör(f, "Läsdbs")
            Dim hocoll As cl_skapa.HOCollection = Fält(f, "MyHOCollection")
            ' Object 1 is taken from the collection Läsdbs filled. Its current agreement's first
            ' tenant shows that the tenant rows were joined in.
            Dim ho As cl_skapa.hyresobjekt = hocoll.GetObjektFromID(1)
            Assert.Equal("Anna Andersson", ho.nuvarandeavtal.Hyresgäster.Item(0).Namn)
            ' AddAvtInfo works on currho, so currho is set first.
            SättFält(f, "currho", ho)
            Kör(f, "AddAvtInfo", 0L, 7L, 1L, 1L)
            Dim refuserade As ListView = Fält(f, "ListView2")
            ' Every built row must land in ListView2 and carry the object name and category in its
            ' second column.
            Assert.NotEmpty(refuserade.Items)
            For Each rad As ListViewItem In refuserade.Items
                Assert.Equal("Lgh 1001, Bostad", rad.SubItems(1).Text)
            Next
        End Using
    End Sub

    ' The export against the Mobil info server (DALRORIO_MOBILHOST, the SQL Server stand-in): a service agreement due
    ' for notice goes out as the rows of its "Serviceavtal" page, under the customer's id.
    <Fact>
    Public Sub ExportMobilinfo_ExportsAServiceAgreementDueForNotice()
        Dim port As Integer = TestHelpers.LedigPort()
        Dim sql As Process = TestHelpers.SqlServerStandIn(port)
        Environment.SetEnvironmentVariable("DALRORIO_MOBILHOST", "127.0.0.1," & port)
        ' The test's own connection and DALRORIO_MOBILHOST both use SqlClient's host,port form for
        ' the process started on the free port.
        Dim mobil As String = "server=127.0.0.1," & port & ";uid=test;pwd=test;database=garlalio"
        ' Tomdatum is one month ahead. The expected last notice date is three months before it,
        ' already in the past, which makes the agreement due.
        Dim tom As String = Now.AddMonths(1).ToShortDateString
        Try
            ' The server gets one customer, 77, with the user and password the form is given, plus
            ' an empty KIH table for the export to fill.
            FjarrvardarTests.Utför(mobil, "CREATE TABLE Mobilinfo_Kunder (KundID int, Användare nvarchar(50), Lösenord nvarchar(50), Senastuppdaterad nvarchar(25))",
                                   "INSERT INTO Mobilinfo_Kunder VALUES (77, 'agent', 'hemligt', '')",
                                   "CREATE TABLE Mobilinfo_KIH ([ÖverKund-ID] int, [Kund-ID] int, [Hyresobjekt-ID] int, [Avtals-ID] int, Sidrubrik nvarchar(50), Rubrik nvarchar(50), Rad int, Kolumntext1 nvarchar(50), Kolumntext2 nvarchar(50), HJ int)")
            conn.Execute("INSERT INTO Fastigheter (Fastighetsnummer, Fastighetsnamn, [Fastighetsägare-ID]) VALUES ('1:1', 'Agenten', 1)")
            conn.Execute("INSERT INTO Externakontakter (Namn, kontaktperson, Telefonvx, Telefondirekt, epost, Mobil) VALUES ('Städ AB', 'Sara', '08-1', '08-2', 'sara@stad.test', '070-2')")
            conn.Execute("INSERT INTO Serviceavtal (Avtalstyp, Fastigheter, [Kontakt-ID], Fromdatum, Tomdatum, [UppsägningsTid-ID], [FörlängningsTid-ID], Uppsagt) VALUES ('Städning', '1', 1, '2020-01-01', '" & tom & "', 3, 4, 0)")
            Using f As New export_mobilinfo.Form1
                Dim prog As New cl_skapa.progsettings
                prog.stegversion = 2
                prog.maxobjekt = 10000
                SättFält(f, "progsetting", prog)
                SättFält(f, "logg", New Collection)
                SättFält(f, "conn", conn)
                ' What ÖppnaDatabas reads from the Settings row.
                SättFält(f, "kundid", 77L)
                SättFält(f, "user", "agent")
                SättFält(f, "passw", "hemligt")
                Kör(f, "Läsdbs")
                ' Läsdbs runs first, as in the test before, to load the register the export reads.
                Kör(f, "Exporteraobjekttillmobil")
            End Using
            Dim rader As New List(Of String)
            Using c As New SqlClient.SqlConnection(mobil)
                c.Open()
                ' Rows come back in Rad order, so the expected array follows the page's line
                ' order. ÖverKund-ID and Kund-ID are both 77 here.
                Using r = New SqlClient.SqlCommand("SELECT [ÖverKund-ID], [Kund-ID], Kolumntext1, Kolumntext2 FROM Mobilinfo_KIH WHERE Sidrubrik = 'Serviceavtal' ORDER BY Rad", c).ExecuteReader()
                    While r.Read()
                        rader.Add(String.Join(" ", r(0), r(1), r(2), r(3)))
                    End While
                End Using
            End Using
            Assert.Equal({"77 77 Fr.o.m.: 2020-01-01", "77 77 T.o.m.: " & tom, "77 77 Upps.tid: 3 månader", "77 77 Förl.tid: 3 månader", "77 77 Företag: Städ AB",
                          "77 77 Kontakt: Sara", "77 77 Tel.vx.: 08-1", "77 77 Tel.direkt: 08-2", "77 77 epost: sara@stad.test", "77 77 Mobil: 070-2",
                          "77 77 Senaste upps.: " & CDate(tom).AddMonths(-3).ToShortDateString}, rader)
        Finally
            ' The variable is cleared and the process killed even when an assertion fails, so
            ' later tests see no leftover host.
            Environment.SetEnvironmentVariable("DALRORIO_MOBILHOST", Nothing)
            sql.Kill()
        End Try
    End Sub

    ' In manager mode (förv) the rows of a deposit not paid back on a terminated contract, and of a notice with the
    ' collection agency, go out under the mobile customer id of the owner of their object.
    <Fact>
    Public Sub ExportMobilinfo_ManagerMode_DepositAndCollectionRowsUnderTheOwnersId()
        Dim port As Integer = TestHelpers.LedigPort()
        Dim sql As Process = TestHelpers.SqlServerStandIn(port)
        Environment.SetEnvironmentVariable("DALRORIO_MOBILHOST", "127.0.0.1," & port)
        Dim mobil As String = "server=127.0.0.1," & port & ";uid=test;pwd=test;database=garlalio"
        Try
            FjarrvardarTests.Utför(mobil, "CREATE TABLE Mobilinfo_Kunder (KundID int, Användare nvarchar(50), Lösenord nvarchar(50), Senastuppdaterad nvarchar(25))",
                                   "INSERT INTO Mobilinfo_Kunder VALUES (77, 'agent', 'hemligt', '')",
                                   "CREATE TABLE Mobilinfo_KIH ([ÖverKund-ID] int, [Kund-ID] int, [Hyresobjekt-ID] int, [Avtals-ID] int, Sidrubrik nvarchar(50), Rubrik nvarchar(50), Rad int, Kolumntext1 nvarchar(50), Kolumntext2 nvarchar(50), HJ int)")
            conn.Execute("INSERT INTO Fastighetsägare (Namn) VALUES ('AB Förvaltat')")
            ' The second owner gets key 2, so this UPDATE gives owners 1 and 2 the mobile ids 55
            ' and 56.
            conn.Execute("UPDATE Fastighetsägare SET mobilinfo_kundid = 54 + [Fastighetsägare-ID]")
            ' Each pass uses i as the key of the rows it makes, relying on fresh tables numbering
            ' from 1. Owner i thus gets property, object, tenant and agreement i, and both
            ' agreements are terminated (Uppsagt -1).
            For i As Integer = 1 To 2
                conn.Execute("INSERT INTO Fastigheter (Fastighetsnummer, Fastighetsnamn, [Fastighetsägare-ID]) VALUES ('1:" & i & "', 'Agenten', " & i & ")")
                conn.Execute("INSERT INTO Hyresobjekt (Namn, [Fastighets-ID], [Kategori-ID], Storlek, [From], Tom) VALUES ('Lgh 100" & i & "', " & i & ", 1, 62, '2020-01-01', '____-__-__')")
                conn.Execute("INSERT INTO Hyresgäster (Namn) VALUES ('Anna Andersson')")
                conn.Execute("INSERT INTO Avtal ([Hyresobjekt-ID], [Hyresgäst-ID], Fromdatum, Tomdatum, Uppsagt, UppsagtDatum) VALUES (" & i & ", " & i & ", '2020-01-01', '2020-12-31', -1, '2020-09-30')")
            Next
            ' Agreement 1 gets a deposit whose återbetaldnär is the blank masked date, so its
            ' deposit rows go under owner 1's id, 55.
            conn.Execute("INSERT INTO Deposition ([Avtals-ID], återbetaldnär, OrgBelopp, Belopp) VALUES (1, '    -  -', 5000, 5000)")
            ' Agreement 2 gets an avi with Inkasso 1, so its collection rows go under owner 2's
            ' id, 56.
            conn.Execute("INSERT INTO Avier ([Avtals-ID], Avinummer, Belopp, Rest, Inkasso) VALUES (2, '1001', 6000, 6000, 1)")
            Using f As New export_mobilinfo.Form1
                Dim prog As New cl_skapa.progsettings
                prog.stegversion = 2
                prog.maxobjekt = 10000
                SättFält(f, "progsetting", prog)
                SättFält(f, "logg", New Collection)
                SättFält(f, "conn", conn)
                SättFält(f, "kundid", 77L)
                SättFält(f, "user", "agent")
                SättFält(f, "passw", "hemligt")
                ' With förv set, the expected rows carry each owner's mobilinfo_kundid instead of
                ' kundid 77.
                SättFält(f, "förv", True)
                Kör(f, "Läsdbs")
                Kör(f, "Exporteraobjekttillmobil")
            End Using
            Dim rader As New List(Of String)
            Using c As New SqlClient.SqlConnection(mobil)
                c.Open()
                ' Serviceavtal rows are left out, so only the deposit and collection pages are
                ' compared, in Rad order.
                Using r = New SqlClient.SqlCommand("SELECT Sidrubrik, [Kund-ID], Kolumntext1 FROM Mobilinfo_KIH WHERE Sidrubrik <> 'Serviceavtal' ORDER BY Rad", c).ExecuteReader()
                    While r.Read()
                        rader.Add(String.Join(" ", r(0), r(1), r(2)))
                    End While
                End Using
            End Using
            Assert.Equal({"Ej återbet. dep. på uppsagda avtal 55 Deposition:", "Ej återbet. dep. på uppsagda avtal 55 Rest. dep.:",
                          "Avier på inkasso 56 Avinr:", "Avier på inkasso 56 Belopp:", "Avier på inkasso 56 Rest:", "Avier på inkasso 56 Telefon:",
                          "Avier på inkasso 56 Mobil:", "Avier på inkasso 56 epost:"}, rader)
        Finally
            Environment.SetEnvironmentVariable("DALRORIO_MOBILHOST", Nothing)
            sql.Kill()
        End Try
    End Sub

    Private Shared Function Text(ByVal sb As Text.StringBuilder) As String
        ' Uses the same lock as the output handlers, so the text is read as a whole.
        SyncLock sb
            Return sb.ToString()
        End SyncLock
    End Function

    Private Shared Function PdfText(ByVal file As String) As String
        ' pdftotext writes to stdout when the output name is -. The text is read to the end before
        ' WaitForExit, so a full pipe cannot stall the process.
        Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", "-enc UTF-8 """ & file & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = System.Text.Encoding.UTF8})
        Dim t As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return t
    End Function
End Class
