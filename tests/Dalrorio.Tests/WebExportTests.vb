' Tests, against a fresh Jet database seeded in the constructor, the program's two portal import
' wizards, its Excel export, consumption import, audit log viewer and report plug-in listing.
' Portal tests first call StartaPortal, which launches a Python server on a free local port,
' stores its address in the program's registry setting and runs the test's setup SQL through
' Portalfråga; Dispose removes that setting and ends the process. Each wizard runs modally while a
' FormDriver, created in a Using block before the call, answers message boxes from a timer and
' feeds the wizard its queued steps. Results are checked with Värden on the Jet database and
' Portalfråga on the portal; Del, Klicka and Klicka1 reach designer controls by reflection.
Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.IO
Imports System.Linq
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports Xunit

' Web, export and small extension parts: the interest-application portal (009), the fault-report
' portal (034), the Excel export (047), consumption to surcharges (012), the log viewer (031) and the
' internal-customer plug-in (046). The portals are SQL Servers: here the SQL Server stand-in
' (stubs/SqlServerStandIn/server.py) on a local port, which the setting Databas\SQLconnstrWebfel points at.
' The program's database is a fresh one made by cl_sql.DatabaseCreator.Skapatabeller with the rows below.
' Wizards are shown as the program shows them and driven as a user would; their message boxes are answered
' (Yes/OK) by FormDriver, which also drives the modal wizards.
<Collection("WinForms")>
Public Class WebExportTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own temp folder, so the Jet file and exported files of one test
    ''' never meet another's.
    ''' </summary>
    Private ReadOnly dir As String = TestHelpers.NewTempFolder()
    ''' <summary>
    ''' One ADO connection serves the seeded rows, the tested classes (passed in as conn) and
    ''' Värden; it stays open until Dispose.
    ''' </summary>
    Private ReadOnly conn As New ADODB.Connection
    Private ReadOnly prog As New cl_skapa.progsettings
    ''' <summary>
    ''' Set only by StartaPortal; Dispose takes Nothing here to mean no portal setting was written.
    ''' </summary>
    Private portal As Process
    Private portalconn As String

    Public Sub New()
        conn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(dir, "web.mdb") & ";")
        ' The tables exist only after Skapatabeller, so it must run on the open connection before
        ' any row is inserted.
        Call New cl_sql.DatabaseCreator().Skapatabeller(conn)
        ' The tables start empty, so each first row gets ID 1, which the foreign keys here (owner,
        ' property, address, unit, tenant all 1) and the objects built by Ägare and Objekt assume.
        For Each sql As String In {
            "INSERT INTO Fastighetsägare (Namn) VALUES ('Brf Testgården')",
            "INSERT INTO Fastigheter (Fastighetsnummer, Fastighetsnamn, [Fastighetsägare-ID]) VALUES ('0001', 'Eken', 1)",
            "INSERT INTO FastighetsAdresser ([Fastighets-ID], Gata, Postnr, Ort) VALUES (1, 'Ekvägen 1', '12345', 'Byn')",
            "INSERT INTO Hyresobjekt (Namn, Lghnr, [Fastighets-ID], [Adress-ID], [Kategori-ID], [HyresobjektTyp-ID], Storlek, Hyra, Våning) VALUES ('Lgh 1001', '1001', 1, 1, 1, 3, 65, 96000, '1')",
            "INSERT INTO Hyresgäster (Namn, Personnummer) VALUES ('Anna Andersson', '800101-1234')",
            "INSERT INTO Avtal (Avtalsnr, [Hyresgäst-ID], [Hyresobjekt-ID], Fromdatum, Tomdatum, Belopp) VALUES ('A-100', 1, 1, '2020-01-01', '____-__-__', 96000)",
            "INSERT INTO Användare (Namn, [User], Password) VALUES ('Eva Ek', 'eva', 'x')"}
            ' Run one at a time in this order because later rows refer to the IDs of earlier ones.
            conn.Execute(sql)
        Next
        prog.stegversion = 2
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        conn.Close()
        ' The registry value and the process exist only if the test called StartaPortal.
        If portal IsNot Nothing Then
            Try
                ' Errors are swallowed so a missing value cannot stop the process cleanup below.
                DeleteSetting("Dalrorio", "Databas", "SQLconnstrWebfel")
            Catch ex As Exception
            End Try
            ' Kill only if the process is still running; Dispose then releases the process handle
            ' either way.
            If Not portal.HasExited Then portal.Kill()
            portal.Dispose()
        End If
    End Sub

    ' The portal: the SQL Server stand-in on a free port, with the tables the test sends it.
    Private Sub StartaPortal(ParamArray sql As String())
        Dim root As String = AppDomain.CurrentDomain.BaseDirectory
        ' Walks up from the test binaries' folder one directory at a time until the script's
        ' relative path exists below it, so the lookup works from any build output depth.
        Do Until File.Exists(Path.Combine(root, "stubs", "SqlServerStandIn", "server.py"))
            root = Path.GetDirectoryName(root.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim port As Integer = LedigPort()
        ' Runs python3 from the PATH with the script path quoted against spaces and the port as
        ' its one argument; UseShellExecute False starts it directly, without a shell.
        portal = Process.Start(New ProcessStartInfo("python3", """" & Path.Combine(root, "stubs", "SqlServerStandIn", "server.py") & """ " & port) With {.UseShellExecute = False})
        ' Waits until the port accepts a TCP connection: at most 100 tries 100 ms apart, about 10
        ' seconds; if it never does, the loop just ends and the first SQL below fails.
        For i As Integer = 1 To 100
            Try
                Using c As New TcpClient("127.0.0.1", port)
                End Using
                Exit For
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        ' Written under the same application, section and key that Dispose deletes; this string
        ' has no credentials or database, unlike portalconn, which only the test's own queries
        ' use.
        SaveSetting("Dalrorio", "Databas", "SQLconnstrWebfel", "server=127.0.0.1," & port & ";PersistSecurityInfo=True;MultipleActiveResultSets=True")
        portalconn = "server=127.0.0.1," & port & ";uid=test;pwd=test;database=garlalio"
        ' Each setup statement runs on its own connection in the given order, so a CREATE TABLE
        ' must come before its INSERTs.
        For Each s As String In sql
            Portalfråga(s)
        Next
    End Sub

    ' One column of every row a portal query returns.
    Private Function Portalfråga(sql As String) As List(Of String)
        Dim rader As New List(Of String)
        Using c As New SqlConnection(portalconn)
            c.Open()
            ' ExecuteReader serves both setup statements and queries: a CREATE or INSERT returns
            ' no rows and so gives an empty list.
            Using r As SqlDataReader = New SqlCommand(sql, c).ExecuteReader()
                While r.Read()
                    ' Only column 0 is kept; a result with no columns yields an empty string per
                    ' row.
                    rader.Add(If(r.FieldCount > 0, r(0).ToString(), ""))
                End While
            End Using
        End Using
        Return rader
    End Function

    ''' <summary>
    ''' Reads every row of a Jet query as its fields joined by '|', e.g. 'Namn|Personnummer', so
    ''' tests compare whole rows as strings in query order.
    ''' </summary>
    Private Function Värden(sql As String) As List(Of String)
        Dim ut As New List(Of String)
        Dim rs As New ADODB.Recordset
        ' Cursor type 2 and lock type 3 are ADO's dynamic cursor and optimistic locking.
        rs.Open(sql, conn, 2, 3)
        While Not rs.EOF
            Dim rad As New List(Of String)
            For i As Integer = 0 To rs.Fields.Count - 1
                ' Concatenating with "" turns a Null field into an empty string before CStr sees
                ' it.
                rad.Add(CStr(rs.Fields(i).Value & ""))
            Next
            ut.Add(String.Join("|", rad))
            rs.MoveNext()
        End While
        rs.Close()
        Return ut
    End Function

    ' A designer control (Friend) of a form or user control.
    Private Shared Function Del(Of T)(o As Object, name As String) As T
        Const flags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
        ' NonPublic is needed because designer controls are Friend; a property is tried first
        ' since WithEvents controls are properties over a hidden field, and a plain field is the
        ' fallback.
        Dim p = o.GetType().GetProperty(name, flags)
        If p IsNot Nothing Then Return CType(p.GetValue(o, Nothing), T)
        ' If neither member exists, GetField returns Nothing and this throws, failing the calling
        ' step or test.
        Return CType(o.GetType().GetField(name, flags).GetValue(o), T)
    End Function

    Private Shared Sub Klicka(f As Object, name As String)
        Del(Of Button)(f, name).PerformClick()
        ' DoEvents lets messages posted by the click run before the test reads the form.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' In-memory owner with ID 1, matching the seeded owner row.
    ''' </summary>
    Private Function Ägare() As cl_skapa.ÄGCollection
        Return New cl_skapa.ÄGCollection From {New cl_skapa.Fastägare(1, "Brf Testgården")}
    End Function

    Private Function Objekt() As cl_skapa.HOCollection
        ' Builds one unit matching the seeded Hyresobjekt row: unit 1 on property 1 of Ägare()'s
        ' owner, with type ID 3 as in the row's [HyresobjektTyp-ID].
        Dim fast As New cl_skapa.Fastighet("0001", "Eken", Ägare()(0))
        fast.ID = 1
        Dim ho As New cl_skapa.hyresobjekt("Lgh 1001")
        ho.HyresobjektID = 1
        ho.Fastighet = fast
        ho.Kategori = New cl_skapa.Kategori("Bostad", 1, "3011")
        ho.Typ = New cl_skapa.Typ("2 rok", 3)
        Return New cl_skapa.HOCollection From {ho}
    End Function

    ' ---- 009 cl_webintresse: applications downloaded from the portal's queue become tenants and Sökande rows ----

    <Fact>
    Public Sub Intresse_ImportStep_MakesNewApplicantsAndSökandeRows_ReusesAKnownTenant_AndEmptiesTheQueue()
        ' Three queued applications: two for customer 4711, one of them with the seeded tenant's
        ' personnummer, and one for customer 9999, which the import must leave alone.
        StartaPortal("CREATE TABLE garlalio.Intresse_Kunder (KundID INTEGER, Password TEXT, AntalKolumner TEXT, visapul INTEGER, pultext TEXT, Rubriker TEXT, Välkomsttxt TEXT, Avsluttxt TEXT)",
                     "INSERT INTO garlalio.Intresse_Kunder (KundID, Password) VALUES (4711, 'hemligt')",
                     "CREATE TABLE garlalio.Intresse_Kö ([KÖ-ID] INTEGER PRIMARY KEY, KundID INTEGER, Datum TEXT, Allt TEXT)",
                     "INSERT INTO garlalio.Intresse_Kö (KundID, Datum, Allt) VALUES (4711, '2026-01-10', 'Cecilia;Ceder;900303-3456;cecilia@example.se;Bostad')",
                     "INSERT INTO garlalio.Intresse_Kö (KundID, Datum, Allt) VALUES (4711, '2026-01-11', 'Anna;Andersson;800101-1234;;Bostad')",
                     "INSERT INTO garlalio.Intresse_Kö (KundID, Datum, Allt) VALUES (9999, '2026-01-12', 'Annan;Kund;700101-0000;;Bostad')")
        Dim sort As Integer = 0
        ' The five labels get Sortering 1 to 5 in the same order as the five ';'-separated parts
        ' of each queued Allt value.
        For Each fält As String In {"Sökande förnamn", "Sökande efternamn", "Sökande personnummer", "e-post", "Önskemål"}
            sort += 1
            conn.Execute("INSERT INTO Intressefält (Label, Synlig, Gruppering, Sortering, Typ, Visa, Låst, DDVal) VALUES ('" & fält & "', -1, 1, " & sort & ", 'Text', 0, 0, '')")
        Next
        ' Customer number and password equal the seeded Intresse_Kunder row, so the portal accepts
        ' the login.
        prog.intresseportal_kundid = "4711"
        prog.intresseportal_password = "hemligt"
        Dim anna As New cl_skapa.hyresgäst("Anna Andersson")
        anna.HyresgästID = 1
        anna.Personnummer = "800101-1234"
        ' The tenant collection already holds tenant 1 with the queued personnummer, the case that
        ' must not make a duplicate row.
        Dim wi As New cl_webintresse.Class1 With {.conn = conn, .progsettings = prog, .avtcoll = New cl_skapa.AvtalCollection,
            .ägcoll = Ägare(), .fastcoll = New cl_skapa.FastCollection, .hocoll = Objekt(), .hgcoll = New cl_skapa.HGCollection From {anna},
            .katcoll = New cl_skapa.KategoriCollection From {New cl_skapa.Kategori("Bostad", 1, "3011")},
            .typcoll = New cl_skapa.TypCollection, .omrcoll = New cl_skapa.områdescoll, .sökande = New cl_skapa.sökandecoll}
        Dim ändrat As Boolean
        ' The assembly filter picks cl_webintresse's frmFel, since cl_webfel has a form of the
        ' same name; three clicks walk the wizard, then the driver closes it.
        Using answer As New FormDriver("frmFel",
                Function(f) f.GetType().Assembly Is GetType(cl_webintresse.Class1).Assembly,
                Function(f) Klicka1(f, "ButtonX9"),
                Function(f) Klicka1(f, "ButtonX8"),
                Function(f) Klicka1(f, "Button_Nästa"))
            ändrat = wi.VisaFel()
            ' Reached only after VisaFel returns, which happens when the driver closes the wizard;
            ' Failure holds a step's exception or the timeout.
            Assert.Null(answer.Failure)
            Assert.Contains("2 intresseanmälningar sparades.", answer.Texts)
        End Using
        Assert.True(ändrat)
        ' One new tenant (Cecilia); Anna is known by her personnummer and gets no second row.
        Assert.Equal({"Anna Andersson|800101-1234", "Cecilia Ceder|900303-3456"}, Värden("SELECT Namn, Personnummer FROM Hyresgäster ORDER BY Namn").ToArray())
        ' The new tenant gets ID 2 after the seeded 1; each Sökande row's Inlagd is the Datum of
        ' its queue row.
        Assert.Equal({"1|1|2026-01-11", "2|1|2026-01-10"}, Värden("SELECT [Hyresgäst-ID], [Kategori-ID], Inlagd FROM Sökande ORDER BY [Hyresgäst-ID]").ToArray())
        ' The application's fields are stored as label:value text, so the e-post field shows as
        ' 'e-post:' followed by the address.
        Assert.Contains("e-post:cecilia@example.se", Värden("SELECT webönskemål FROM Sökande WHERE [Hyresgäst-ID] = 2")(0))
        ' The imported applications leave the portal's queue; another customer's stay.
        Assert.Equal({"9999"}, Portalfråga("SELECT KundID FROM garlalio.Intresse_Kö").ToArray())
    End Sub

    ' With a password the portal refuses, the wizard opens but its download button stays off.
    <Fact>
    Public Sub Intresse_WrongPassword_LeavesTheDownloadOff()
        ' Only the customer table is made; with the login refused no queue is read.
        StartaPortal("CREATE TABLE garlalio.Intresse_Kunder (KundID INTEGER, Password TEXT)",
                     "INSERT INTO garlalio.Intresse_Kunder (KundID, Password) VALUES (4711, 'hemligt')")
        prog.intresseportal_kundid = "4711"
        ' Differs from the seeded password, so the portal refuses the login.
        prog.intresseportal_password = "fel"
        Dim wi As New cl_webintresse.Class1 With {.conn = conn, .progsettings = prog, .ägcoll = Ägare(), .hgcoll = New cl_skapa.HGCollection,
            .katcoll = New cl_skapa.KategoriCollection, .typcoll = New cl_skapa.TypCollection, .omrcoll = New cl_skapa.områdescoll}
        ' The one step checks the download button and returns True; with the queue then empty, the
        ' next tick closes the wizard.
        Using answer As New FormDriver("frmFel",
                Function(f) f.GetType().Assembly Is GetType(cl_webintresse.Class1).Assembly,
                Function(f)
                    Assert.False(Del(Of Button)(f, "ButtonX9").Enabled)
                    Return True
                End Function)
            ' False because nothing was imported.
            Assert.False(wi.VisaFel())
            Assert.Null(answer.Failure)
        End Using
    End Sub

    ' ---- 034 cl_webfel: fault reports downloaded from the portal are saved in Felanmälningar ----

    <Fact>
    Public Sub Webfel_ImportStep_SavesTheReportsInFelanmälningar_AndRemovesThemFromThePortal()
        ' Two reports for customer 4711: one with nedladdad 0 and one already marked -1; only the
        ' first counts as new.
        StartaPortal("CREATE TABLE dinafastighet.Fel_Kunder (KundID INTEGER, Lösenord TEXT, Epost TEXT, Epostutskick INTEGER, Extracheckbox INTEGER, Extracheckboxtext TEXT)",
                     "INSERT INTO dinafastighet.Fel_Kunder (KundID, Lösenord) VALUES (4711, 'hemligt')",
                     "CREATE TABLE dinafastighet.Fel_Objekt (KundID INTEGER, HOID INTEGER, Hyresobjektsnr TEXT)",
                     "CREATE TABLE dinafastighet.Fel_Fel ([Fel-ID] INTEGER PRIMARY KEY, KundID INTEGER, HOID INTEGER, Datum TEXT, Beskrivning TEXT, Namn TEXT, Epost TEXT, Telefon TEXT, avserfastigheten INTEGER, Tillåtelse INTEGER, Skickaepost INTEGER, Extracheckbox TEXT, nedladdad INTEGER)",
                     "INSERT INTO dinafastighet.Fel_Fel (KundID, HOID, Datum, Beskrivning, Namn, Epost, Telefon, avserfastigheten, Tillåtelse, Skickaepost, Extracheckbox, nedladdad) VALUES (4711, 1, '2026-02-03 10:15', 'Droppande kran i köket', 'Anna Andersson', '', '070-1234567', 0, 1, 0, '0', 0)",
                     "INSERT INTO dinafastighet.Fel_Fel (KundID, HOID, Datum, Beskrivning, Namn, Epost, Telefon, avserfastigheten, Tillåtelse, Skickaepost, Extracheckbox, nedladdad) VALUES (4711, 1, '2026-02-04', 'Redan hämtad', 'Anna Andersson', '', '', 0, 0, 0, '0', -1)")
        prog.webfel_kundnr = "4711"
        prog.webfel_password = "hemligt"
        ' hocoll holds unit 1, the HOID of both reports.
        Dim wf As New cl_webfel.Class1 With {.conn = conn, .progsettings = prog, .avtcoll = New cl_skapa.AvtalCollection, .ägcoll = Ägare(),
            .fastcoll = New cl_skapa.FastCollection, .hocoll = Objekt(), .usercoll = New cl_skapa.userColl, .externcoll = New cl_skapa.extkontaktColl}
        Using answer As New FormDriver("frmFel",
                Function(f) f.GetType().Assembly Is GetType(cl_webfel.Class1).Assembly,
                Function(f) Klicka1(f, "ButtonX4"),
                Function(f) Klicka1(f, "ButtonX7"),
                Function(f)
                    ' Every listed report is ticked before Next, so each downloaded one is saved.
                    For Each i As ListViewItem In Del(Of ListView)(f, "ListViewEx1").Items
                        i.Checked = True
                    Next
                    Return Klicka1(f, "Button_Nästa")
                End Function)
            wf.VisaFel()
            Assert.Null(answer.Failure)
            ' The count of 1 shows the report marked -1 was not downloaded again.
            Assert.Contains("1 nya felanmälningar lästes ner.", answer.Texts)
            Assert.Contains("1 felanmälningar sparades i dinafastigheter", answer.Texts)
        End Using
        ' The saved row takes unit 1 from HOID and carries Löpnr 1 as the first row in
        ' Felanmälningar.
        Assert.Equal({"1|Droppande kran i köket|Anna Andersson|070-1234567|1"}, Värden("SELECT [Hyresobjekt-ID], Beskrivning, Namn, Telefon, Löpnr FROM Felanmälningar").ToArray())
        ' The saved report is gone from the portal; the one already downloaded stays.
        Assert.Equal({"Redan hämtad"}, Portalfråga("SELECT Beskrivning FROM dinafastighet.Fel_Fel").ToArray())
    End Sub

    ' ---- 047 cl_export: owners, units and contracts to an Excel file ----

    <Fact>
    Public Sub Export_WritesOwnersAndContractsToTheChosenFile()
        ' Each array holds table, column header and field name; the table name also fills Grupp.
        ' Four fields: owner name, unit name, contract number and start date.
        For Each f As String() In {New String() {"Fastighetsägare", "Fastighetsägare", "ÄGnamn"}, New String() {"Hyresobjekt", "Hyresobjekt", "HONamn"},
                                   New String() {"Avtal", "Avtalsnummer", "Avtalsnr"}, New String() {"Avtal", "Från", "Fromdatum"}}
            conn.Execute("INSERT INTO Exportfält (Uppslagstabell, Namn, Fältnamn, Grupp, Beskrivning) VALUES ('" & f(0) & "', '" & f(1) & "', '" & f(2) & "', '" & f(0) & "', '')")
        Next
        Dim fil As String = Path.Combine(dir, "export.xls")
        ' avtcoll starts empty; the contract in the file comes from the database rows.
        Dim ex As New cl_export.Class1 With {.conn = conn, .progsettings = prog, .avtcoll = New cl_skapa.AvtalCollection}
        ' The file name is typed before the fields are chosen, so the last step can start at once.
        Using answer As New FormDriver("FaultReportExportForm", Nothing,
                Function(f)
                    ' The first step types the path into TextBoxX1 and clicks Next; no assembly
                    ' filter is given, so the type name alone picks the form. Three Next clicks in
                    ' all.
                    Del(Of Control)(f, "TextBoxX1").Text = fil
                    Return Klicka1(f, "Button_Nästa")
                End Function,
                Function(f) Klicka1(f, "Button_Nästa"),
                Function(f) Klicka1(f, "Button_Nästa"))
            ex.VisaFel()
            Assert.Null(answer.Failure)
            ' Only the start of the message is compared.
            Assert.Contains(answer.Texts, Function(t) t.StartsWith("Excel-filen är skapad."))
        End Using
        ' The saved workbook (an XML spreadsheet): a header row and one row per unit and contract.
        Dim ns As XNamespace = "urn:schemas-microsoft-com:office:spreadsheet"
        ' Each Row element becomes its Cell values joined by '|'.
        Dim rader = XDocument.Load(fil).Descendants(ns + "Row").Select(Function(r) String.Join("|", r.Elements(ns + "Cell").Select(Function(c) c.Value))).ToArray()
        ' One data row because the seed has one owner, one unit and one contract.
        Assert.Equal({"Fastighetsägare|Hyresobjekt|Avtalsnummer|Från", "Brf Testgården|Lgh 1001|A-100|2020-01-01"}, rader)
    End Sub

    ' ---- 012 ext_forbrukning: a consumption file turned into surcharges ----

    <Fact>
    Public Sub Förbrukning_FileOfReadings_BecomesSurchargesOnTheContracts()
        ' The only surcharge code; its name and account reappear in the Tillägg row asserted
        ' below.
        conn.Execute("INSERT INTO Tilläggskoder (Namn, Konto) VALUES ('Värme', '3020')")
        Dim fil As String = Path.Combine(dir, "förbrukning.txt")
        ' Three lines: a valid reading for the seeded unit, a reading for a unit that does not
        ' exist, and a short line holding a non-number.
        File.WriteAllText(fil, "Lgh 1001;2026-01-01;1000;2026-03-31;1250;1,20;kWh" & vbCrLf &
                               "Lgh 9999;2026-01-01;10;2026-03-31;20;1,20;kWh" & vbCrLf &
                               "Lgh 1001;2026-01-01;inte ett tal" & vbCrLf, New Text.UTF8Encoding(False))
        Using answer As New FormDriver
            ' Shown modeless, so the test drives it directly; the FormDriver without a form name
            ' only answers message boxes.
            Dim frm As New ext_forbrukning.frmÖverlåtelse With {.conn = conn, .progsettings = prog}
            frm.Show()
            Try
                Klicka(frm, "Button_Nästa")
                ' Läsinfil gets the path directly instead of through a file dialog.
                frm.Läsinfil(fil)
                Dim lista As ListView = Del(Of ListView)(frm, "ListView3")
                Assert.Equal(3, lista.Items.Count)
                ' Worked numbers: 1250 − 1000 = 250 units, × 1,20 = 300,00; 20 − 10 = 10, × 1,20 =
                ' 12,00. The Replace turns '| ' into '|', so the expected notes carry no leading
                ' space.
                Assert.Equal({"Lgh 1001|2026-01-01|1000,00|2026-03-31|1250,00|250,00|1,20|300,00|", "Lgh 9999|2026-01-01|10,00|2026-03-31|20,00|10,00|1,20|12,00| Objektet finns inte", "Lgh 1001|||||||| Raden kunde inte läsas"}.Select(Function(s) s.Replace("| ", "|")),
                             lista.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))))
                ' Only the valid line is checked; the unknown unit and the unreadable line stay
                ' unchecked.
                Assert.Equal(1, lista.CheckedItems.Count)
                Del(Of ComboBox)(frm, "ComboBox1").SelectedIndex = 0
                ' Four more Next clicks take the wizard to its last step.
                For i As Integer = 1 To 4
                    Klicka(frm, "Button_Nästa")
                Next
                Assert.Contains("Tillägg för förbrukning skapades för 1 objekt.", answer.Texts)
            Finally
                frm.Close()
            End Try
        End Using
        ' The surcharge starts on the first of next month (the wizard's default date), after the contract's start.
        Dim start As Date = Today.AddMonths(1).AddDays(1 - Today.Day)
        ' start: on the 17th, for example, AddMonths(1) gives the 17th of next month and AddDays(1
        ' − 17) its 1st. The amount 3600 equals 12 × 300, the charge worked out in the list.
        Assert.Equal({"1|Värme|3600|3020|" & start.ToString("yyyy-MM-dd")}, Värden("SELECT [Avtals-ID], Text, Belopp, Konto, Fromdatum FROM Tillägg").ToArray())
        Assert.Equal({"1|1|kWh|2026-01-01|2026-03-31|1000|1250|300"}, Värden("SELECT [Avtals-ID], [Hyresobjekt-ID], enhet, Fromdatum, Tomdatum, fromvärde, tomvärde, Pris FROM Förbrukning").ToArray())
    End Sub

    ' ---- 031 ext_logg: the audit log ----

    <Fact>
    Public Sub Logg_ListsTheLoggedRows_WithTheNamesOfWhatAndWho()
        Dim skapa As New cl_skapa.Class1 With {.Conn = conn}
        Dim eva As New cl_skapa.user With {.ID = 1, .Namn = "Eva Ek"}
        ' Logged with a user and old and new values; the second entry has no user.
        skapa.AddLogg("Fastighetsägare", "Fastighetsägare", 1, "Ändrade bankgiro", eva, "111-1111", "222-2222")
        skapa.AddLogg("Fastighet", "Fastighet", 1, "Skapade hyresobjekt", Nothing, "", "Lgh 1001")
        Dim frm As New ext_logg.frmlogg With {.conn = conn, .prog = prog}
        frm.Show()
        Try
            Del(Of CheckBox)(frm, "CheckBox1").Checked = True
            Klicka(frm, "Button2")
            Dim grid As FlexCell.Grid = Del(Of FlexCell.Grid)(frm, "Grid1")
            ' Rows counts the header row, so 3 means two log rows.
            Assert.Equal(3, grid.Rows)
            ' Column 2 shows the logged table with the owner's name looked up by the logged ID 1;
            ' column 4 is not checked.
            Assert.Equal({"Ändrade bankgiro", "Fastighetsägare: Brf Testgården", "Eva Ek", "111-1111", "222-2222"}, {1, 2, 3, 5, 6}.Select(Function(c) grid.Cell(1, c).Text))
            ' The entry logged with Nothing as user shows an empty user cell.
            Assert.Equal({"Skapade hyresobjekt", "Fastighet: Eken", ""}, {1, 2, 3}.Select(Function(c) grid.Cell(2, c).Text))
            ' Filtered by action: only the bankgiro change.
            Del(Of ComboBox)(frm, "ComboBox2").SelectedItem = "Ändrade bankgiro"
            Klicka(frm, "Button2")
            ' Header plus the one matching entry.
            Assert.Equal(2, grid.Rows)
            Assert.Equal("Ändrade bankgiro", grid.Cell(1, 1).Text)
        Finally
            frm.Close()
        End Try
    End Sub

    ' ---- 046 ext_internakunder: the internal-customer plug-in in the report host ----

    <Fact>
    Public Sub InternaKunder_IsListedByTheReportHost()
        ' The host lists the plug-in DLLs of <folder of Rapporter.dll>\Rapporter, where the build copies them.
        Dim plugins As String = Path.Combine(Path.GetDirectoryName(GetType(Rapporter.frmRapporter).Assembly.Location), "Rapporter")
        ' CreateDirectory does nothing if the folder exists, and Copy overwrites, so reruns do not
        ' fail on an earlier copy.
        Directory.CreateDirectory(plugins)
        File.Copy(GetType(ext_internakunder.InternalCustomerReport).Assembly.Location, Path.Combine(plugins, "extinternakunder.dll"), True)
        conn.Execute("INSERT INTO Settings (egnarapporter) VALUES ('')")
        Using answer As New FormDriver
            Dim frm As New Rapporter.frmRapporter With {.progsettings = prog, .connobj = conn, .version = "test"}
            frm.Show()
            Try
                Dim bar As DevComponents.DotNetBar.SideBar = Del(Of DevComponents.DotNetBar.SideBar)(frm, "SideBar1")
                ' Polled with DoEvents between reads so the form's pending messages run; after 10
                ' seconds the loop gives up and the assert below fails.
                Dim until As Date = Now.AddSeconds(10)
                Dim namn As List(Of String) = Nothing
                Do
                    Application.DoEvents()
                    Threading.Thread.Sleep(20)
                    ' Entries are matched by Name within the Generella panel.
                    namn = bar.Panels.Item("Generella").SubItems.Cast(Of DevComponents.DotNetBar.BaseItem)().Select(Function(i) i.Name).ToList()
                Loop Until namn.Contains("Interna kunder") OrElse Now > until
                Assert.Contains("Interna kunder", namn)
            Finally
                frm.Close()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub InternaKunder_WithoutALicenceKey_ListsNoCustomersAndKeepsItsButtonsOff()
        ' GetSetting gives the default when the key is absent; the test then requires that no
        ' product key be stored, failing here rather than later.
        Dim key As String = GetSetting("Dalrorio", "Användarinformation", "productid", "")
        Assert.Equal("", key)
        Dim rd As New ext_internakunder.InternalCustomerReport
        Dim seen As Boolean = False
        ' seen proves the step ran: if the form never appeared the driver would do nothing and the
        ' asserts inside the step would never run.
        Using answer As New FormDriver("Form1",
                Function(f) f.GetType().Assembly Is GetType(ext_internakunder.InternalCustomerReport).Assembly,
                Function(f)
                    seen = True
                    Assert.False(Del(Of Button)(f, "Button1").Enabled)
                    Assert.False(Del(Of Button)(f, "Button2").Enabled)
                    Return True
                End Function)
            ' GetRapport returns only after the driver has closed the form.
            Assert.Null(rd.GetRapport(conn))
            Assert.Null(answer.Failure)
        End Using
        Assert.True(seen)
    End Sub

    ''' <summary>
    ''' Unlike Klicka it returns True, so the FormDriver dequeues the step, and it skips DoEvents
    ''' since the step already runs inside the form's message loop.
    ''' </summary>
    Private Shared Function Klicka1(f As Form, name As String) As Boolean
        Del(Of Button)(f, name).PerformClick()
        Return True
    End Function
End Class

' Answers message boxes (Yes/OK; their texts are kept in Texts) and drives a form step by step, from a timer that
' ticks inside the message loops: each step is posted to the form once the form is shown and no message box is open; after the last
' step the form is closed. A step that throws ends the run; its exception is kept in Failure, as is a timeout after
' 90 seconds. With no form named it only answers message boxes.
Friend Class FormDriver
    Implements IDisposable

    ''' <summary>
    ''' A WinForms timer ticks on the UI thread inside whatever message loop is pumping, including
    ''' modal dialogs and message boxes.
    ''' </summary>
    Private ReadOnly timer As New Timer With {.Interval = 150}
    ''' <summary>
    ''' A step that returns False stays at the head and runs again on a later tick, so a step can
    ''' wait for a condition.
    ''' </summary>
    Private ReadOnly steps As Queue(Of Func(Of Form, Boolean))
    ''' <summary>
    ''' Compared with the form's short type Name; Nothing means no form is driven.
    ''' </summary>
    Private ReadOnly typnamn As String
    ''' <summary>
    ''' Optional filter for when several assemblies hold a form of that name.
    ''' </summary>
    Private ReadOnly vilken As Func(Of Form, Boolean)
    ''' <summary>
    ''' True from posting a step until it finishes, so only one step runs at a time.
    ''' </summary>
    Private busy As Boolean
    Public Failure As Exception
    Public ReadOnly Texts As New List(Of String)

    ''' <summary>
    ''' The timer starts here, so the driver must exist before the code that shows the form and be
    ''' disposed after it.
    ''' </summary>
    Public Sub New(typnamn As String, vilken As Func(Of Form, Boolean), ParamArray steps As Func(Of Form, Boolean)())
        Me.typnamn = typnamn
        Me.vilken = vilken
        Me.steps = New Queue(Of Func(Of Form, Boolean))(steps)
        AddHandler timer.Tick, AddressOf Tick
        timer.Start()
    End Sub

    Public Sub New()
        ' No name, filter or steps: only message boxes are answered.
        Me.New(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' The field initialiser runs at construction, so the 90 seconds count from when the driver is
    ''' made.
    ''' </summary>
    Private ReadOnly deadline As Date = Now.AddSeconds(90)

    Private Sub Tick(sender As Object, e As EventArgs)
        ' A snapshot, so closing forms below does not change the collection being enumerated.
        Dim öppna = Application.OpenForms.Cast(Of Form)().ToList()
        If Now > deadline Then
            ' A run that never ends (a dialog nobody answers) is closed rather than left hanging.
            Failure = New TimeoutException("the form was not driven to its end: " & String.Join(", ", Texts))
            timer.Stop()
            ' Closing every message box and target form lets blocked dialog calls return, so the
            ' test ends and fails on Failure.
            For Each o As Form In öppna.Where(Function(x) x.GetType().Name = "MessageBoxForm" OrElse x.GetType().Name = typnamn)
                o.Close()
            Next
            Return
        End If
        ' Message boxes come before steps and only one is answered per tick, so a step never runs
        ' while a box is open.
        For Each m As Form In öppna.Where(Function(x) x.Visible AndAlso x.GetType().Name = "MessageBoxForm")
            ' Only Yes or OK buttons, with or without the & accelerator, English or Swedish; a box
            ' with neither stays open until the deadline.
            Dim knapp As Button = Knappar(m).FirstOrDefault(Function(b) {"&Yes", "Yes", "&Ja", "Ja", "OK", "&OK"}.Contains(b.Text))
            If knapp Is Nothing Then Continue For
            ' Text comes from the box's private msgbox_text field when it exists, otherwise its
            ' caption.
            Dim fält = m.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            Texts.Add(If(fält Is Nothing, m.Text, CStr(fält.GetValue(m))))
            knapp.PerformClick()
            Return
        Next
        ' While a posted step is pending nothing more is posted.
        If busy OrElse typnamn Is Nothing Then Return
        ' Only a visible form qualifies, so no step runs before the form is shown.
        Dim f As Form = öppna.FirstOrDefault(Function(x) x.GetType().Name = typnamn AndAlso x.Visible AndAlso (vilken Is Nothing OrElse vilken(x)))
        If f Is Nothing Then Return
        busy = True
        ' Posted, so a dialog the step opens runs outside this tick and the timer goes on answering.
        f.BeginInvoke(New MethodInvoker(Sub()
                                            Try
                                                ' After the last step is dequeued, the next posted
                                                ' call stops the timer and closes the form; that
                                                ' close is what ends a modal wizard.
                                                If steps.Count = 0 Then
                                                    timer.Stop()
                                                    f.Close()
                                                ElseIf steps.Peek()(f) Then
                                                    steps.Dequeue()
                                                End If
                                            Catch ex As Exception
                                                ' Any exception stops the run and closes the form so
                                                ' the test does not hang; the tests then assert
                                                ' Failure is Nothing.
                                                Failure = ex
                                                timer.Stop()
                                                f.Close()
                                            Finally
                                                busy = False
                                            End Try
                                        End Sub))
    End Sub

    ''' <summary>
    ''' Depth first over all nested controls, yielding only visible, enabled buttons.
    ''' </summary>
    Private Shared Iterator Function Knappar(c As Control) As IEnumerable(Of Button)
        For Each k As Control In c.Controls
            If TypeOf k Is Button AndAlso k.Visible AndAlso k.Enabled Then Yield CType(k, Button)
            For Each b As Button In Knappar(k)
                Yield b
            Next
        Next
    End Function

    ''' <summary>
    ''' Stopping first prevents another tick during disposal; steps left in the queue are dropped.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Stop()
        timer.Dispose()
    End Sub
End Class
