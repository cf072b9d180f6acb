' Tests the database creator, the pledge and notice-date functions, the collection-file export and
' a hover button, all against tables built fresh for each test. xUnit creates a new SmallLibTests
' for every test, so the constructor builds the tables in a new folder and Dispose closes the
' connection. Tests insert rows with AddRow and read them back with Rader. Dialogs opened by the
' code under test are driven by SmallLibDialoger, whose UI-thread timer finds each expected form
' by caption while the tested call waits for it. The WinForms collection keeps these tests from
' running in parallel with each other.
Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Xunit

' The small libraries cl_brf (004), cl_coll (005), cl_sql (022) and cyvovel (029) on a database made
' by the program's own cl_sql.DatabaseCreator.Skapatabeller through the ADODB stand-in (SQLite).
' Their dialogs are answered as a user would, by SmallLibDialoger below.
' Pending: rename to .vb once the test project references 004_clbrf, 005_clcoll and 022_clsql (all build).
<Collection("WinForms")>
Public Class SmallLibTests
    Implements IDisposable

    ''' <summary>
    ''' Each instance gets its own folder, so the databases made by the constructor and by single
    ''' tests never collide between tests.
    ''' </summary>
    Private ReadOnly folder As String = NewTempFolder()
    ''' <summary>
    ''' This one connection is used by AddRow and Rader and is handed to the library objects through
    ''' their conn property.
    ''' </summary>
    Private ReadOnly conn As New ADODB.Connection

    ''' <summary>
    ''' Runs before every test; if Skapatabeller reports False, the Assert fails every test here
    ''' rather than letting it run on a half-built database.
    ''' </summary>
    Public Sub New()
        conn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(folder, "smalllib.mdb") & ";")
        ' Later tests rely on the rows this seeds, such as the Uppsägning month list and the
        ' category and object-type rows that are referenced by number.
        Assert.True(New cl_sql.DatabaseCreator().Skapatabeller(conn))
    End Sub

    ''' <summary>
    ''' Closes only the per-test connection; connections opened inside single tests are closed by
    ''' those tests.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        conn.Close()
    End Sub

    ''' <summary>
    ''' values holds alternating field names and values, so its length must be even or values(i + 1)
    ''' runs past the end. key names the column whose generated value is returned; pass Nothing when
    ''' no ID is needed.
    ''' </summary>
    Private Function AddRow(table As String, key As String, ParamArray values As Object()) As Object
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM " & table, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.AddNew()
        ' Step 2 walks the pairs: index 0 is a name and 1 its value, 2 the next name, and so on.
        For i As Integer = 0 To values.Length - 1 Step 2
            rs.Fields(values(i)).Value = values(i + 1)
        Next
        rs.Update()
        ' The key is read after Update while the recordset still sits on the new row, which is how
        ' the database-assigned ID is obtained before Close.
        Dim id As Object = If(key Is Nothing, Nothing, rs.Fields(key).Value)
        rs.Close()
        Return id
    End Function

    ''' <summary>
    ''' Returns each row as a map from field name to value. A query with no rows gives an empty
    ''' list, so the tests' .Single() calls also assert that exactly one row exists.
    ''' </summary>
    Private Function Rader(sql As String) As List(Of Dictionary(Of String, Object))
        Dim rs As New ADODB.Recordset
        Dim res As New List(Of Dictionary(Of String, Object))
        rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        While Not rs.EOF
            ' The case-insensitive comparer lets tests look up columns without matching the
            ' database's spelling of case.
            Dim rad As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            For Each f As ADODB.Field In rs.Fields
                rad(f.Name) = f.Value
            Next
            res.Add(rad)
            rs.MoveNext()
        End While
        rs.Close()
        Return res
    End Function

    Private Shared Function Ctl(Of T As Control)(f As Form, name As String) As T
        ' Find with True searches nested containers. Single throws when the name matches no
        ' control or several, and DirectCast throws on a wrong type, so a bad name fails the test
        ' at once.
        Return DirectCast(f.Controls.Find(name, True).Single(), T)
    End Function

    ' ---- 022 cl_sql -------------------------------------------------------------------------------

    <Fact>
    Public Sub Skapatabeller_NewDatabase_HasTablesSeedsAndReturnsTrue()
        ' A second database separate from the constructor's, so creation is checked from an empty
        ' file.
        Dim nyconn As New ADODB.Connection
        nyconn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(folder, "ny.mdb") & ";")
        Try
            Assert.True(New cl_sql.DatabaseCreator().Skapatabeller(nyconn))
            ' Ordering by the ID gives insertion order, so the asserted list checks both the
            ' seeded values and their order.
            Dim rs As ADODB.Recordset = nyconn.Execute("SELECT Namn, Månader FROM Uppsägning ORDER BY [Uppsägnings-ID]")
            Dim månader As New List(Of Integer)
            While Not rs.EOF
                månader.Add(CInt(rs.Fields("Månader").Value))
                rs.MoveNext()
            End While
            rs.Close()
            Assert.Equal({1, 2, 3, 6, 9, 12, 24}, månader.ToArray())
            ' The Settings table exists but is created with no rows; EOF on the first read means
            ' it is empty.
            Assert.True(nyconn.Execute("SELECT * FROM Settings").EOF)
        Finally
            nyconn.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CreateDbs_UseExisting_ReturnsTheChosenDatabase_AndRefusesOneWithoutTables()
        ' The old value is kept so Finally can restore it, because environment variables are
        ' shared by the whole test process.
        Dim gammal As String = Environment.GetEnvironmentVariable(ADODB.SqliteMapping.DataFolderVariable)
        ' For this test the ADODB mapping's data folder is the test's own folder, so the databases
        ' it opens or creates by name are placed there.
        Environment.SetEnvironmentVariable(ADODB.SqliteMapping.DataFolderVariable, folder)
        Try
            Dim befintlig As New ADODB.Connection
            ' Fastigheter1 is first given the program's tables, so CreateDbs below finds an
            ' existing database that qualifies.
            befintlig.Open("Provider=SQLOLEDB;Data Source=localhost;User ID=sa;Password=x;Initial Catalog=Fastigheter1")
            Call New cl_sql.DatabaseCreator().Skapatabeller(befintlig)
            befintlig.Close()

            Dim prog As New cl_skapa.progsettings With {.SQLserver = "localhost", .SQLuser = "sa", .SQLpassword = "x", .SQLdatabas = "Fastigheter1"}
            Dim creator As New cl_sql.DatabaseCreator With {.progsetting = prog}
            Dim db As cl_sql.databas
            ' One expected dialog: on the SQL-databas form Button2 is clicked, which takes the
            ' existing database, so the result has ny False.
            Using d As New SmallLibDialoger(
                SmallLibDialoger.Steg("SQL-databas", Sub(f) SmallLibDialoger.Klicka(f, "Button2")))
                db = creator.CreateDbs("localhost", "Fastigheter1")
                d.AssertKlar()
            End Using
            Assert.Equal("Fastigheter1", db.namn)
            Assert.False(db.ny)
            ' Anslutning builds the connection string and must name the chosen catalog.
            Assert.Contains("Initial Catalog=Fastigheter1", db.Anslutning())

            ' A database without the program's tables is not taken; the user then cancels.
            Using d As New SmallLibDialoger(
                SmallLibDialoger.Steg("SQL-databas", Sub(f)
                                                       Ctl(Of TextBox)(f, "TextBox4").Text = "Tom"
                                                       SmallLibDialoger.Klicka(f, "Button2")
                                                   End Sub),
                SmallLibDialoger.Svar("Databas", DialogResult.OK),
                SmallLibDialoger.Steg("SQL-databas", Sub(f) SmallLibDialoger.Klicka(f, "Button3")))
                ' Tom has no tables, so after Button2 a Databas message appears. It is answered
                ' OK, the SQL-databas form returns, and Button3 cancels, so CreateDbs returns
                ' Nothing. The steps must stay in this order, because only the caption at the head
                ' of the queue is looked for.
                db = creator.CreateDbs("localhost", "Tom")
                d.AssertKlar()
            End Using
            Assert.Null(db)
        Finally
            Environment.SetEnvironmentVariable(ADODB.SqliteMapping.DataFolderVariable, gammal)
        End Try
    End Sub

    <Fact>
    Public Sub CreateDbs_CreateNew_MakesTheDatabaseWithAllTables()
        Dim gammal As String = Environment.GetEnvironmentVariable(ADODB.SqliteMapping.DataFolderVariable)
        ' Same data-folder redirection as the previous test, restored in Finally.
        Environment.SetEnvironmentVariable(ADODB.SqliteMapping.DataFolderVariable, folder)
        Try
            Dim prog As New cl_skapa.progsettings With {.SQLserver = "localhost", .SQLuser = "sa", .SQLpassword = "x", .SQLdatabas = "Nya"}
            Dim creator As New cl_sql.DatabaseCreator With {.progsetting = prog}
            Dim db As cl_sql.databas
            ' Button1 on the SQL-databas form takes the create-new path, so the returned databas
            ' has ny True.
            Using d As New SmallLibDialoger(SmallLibDialoger.Steg("SQL-databas", Sub(f) SmallLibDialoger.Klicka(f, "Button1")))
                db = creator.CreateDbs("localhost", "Nya")
                d.AssertKlar()
            End Using
            Assert.True(db.ny)
            Dim nyconn As New ADODB.Connection
            nyconn.Open(db.Anslutning())
            ' Opening the returned connection string and finding seeded Uppsägning rows shows that
            ' the new database received all tables and seeds.
            Assert.False(nyconn.Execute("SELECT * FROM Uppsägning").EOF)
            nyconn.Close()
        Finally
            Environment.SetEnvironmentVariable(ADODB.SqliteMapping.DataFolderVariable, gammal)
        End Try
    End Sub

    ' ---- 004 cl_brf -------------------------------------------------------------------------------

    <Fact>
    Public Sub Pantbrev_AddedWithFee_ThenChanged_KeepsItsDocuments()
        ' The object ID 7 and the lender ID 3 are the numbers expected in the stored row below.
        Dim ho As New cl_skapa.hyresobjekt("Lgh 1001") With {.HyresobjektID = 7}
        Dim bank As New cl_skapa.extkontakt(3, "Banken") With {.långivare = True}
        Dim kontakter As New cl_skapa.extkontaktColl
        ' Two contacts are given and only the bank has långivare set, which is why the lender list
        ' below must hold exactly one item.
        kontakter.Add(New cl_skapa.extkontakt(4, "Snickaren"))
        kontakter.Add(bank)
        Dim koder As New cl_skapa.KoderCollection
        ' The fee code's KodID 12 is what the row's avgiftkod must hold.
        koder.Add(New cl_skapa.Koder("Pantsättningsavgift", "3990") With {.KodID = 12})
        ' AviFrom is passed in and becomes the initial value of DateTimePicker3, checked inside
        ' the dialog step.
        Dim avtdat As New cl_skapa.Avtalsdatum With {.AviFrom = "2024-05-01"}
        Dim brf As New cl_brf.Class1 With {.conn = conn, .progsettings = New cl_skapa.progsettings}

        Dim pant As cl_brf.pantbrev
        Using d As New SmallLibDialoger(
            SmallLibDialoger.Steg("Ny pantsättning", Sub(f)
                                                        Dim långivare As ComboBox = Ctl(Of ComboBox)(f, "ComboBox1")
                                                        Assert.Equal(1, långivare.Items.Count)
                                                        långivare.SelectedIndex = 0
                                                        Ctl(Of TextBox)(f, "TextBox1").Text = "PB 1"
                                                        Ctl(Of DateTimePicker)(f, "DateTimePicker1").Value = New Date(2024, 4, 15)
                                                        ' CheckBox2 together with ComboBox2 index 0 and
                                                        ' TextBox2 "500" give the row addavgift True, avgift
                                                        ' 500 and avgiftkod 12.
                                                        Ctl(Of CheckBox)(f, "CheckBox2").Checked = True
                                                        Ctl(Of ComboBox)(f, "ComboBox2").SelectedIndex = 0
                                                        Ctl(Of TextBox)(f, "TextBox2").Text = "500"
                                                        Assert.Equal(New Date(2024, 5, 1), Ctl(Of DateTimePicker)(f, "DateTimePicker3").Value.Date)
                                                        ' Klicka posts the click, so this step finishes
                                                        ' before the dialog closes and Add_Pantbrev returns.
                                                        SmallLibDialoger.Klicka(f, "Button1")
                                                    End Sub))
            pant = brf.Add_Pantbrev(ho, kontakter, koder, avtdat)
            d.AssertKlar()
        End Using
        Dim rad As Dictionary(Of String, Object) = Rader("SELECT * FROM Pantbrev").Single()
        Assert.Equal(pant.id, CLng(rad("Pantbrev-ID")))
        Assert.Equal("PB 1", rad("nr"))
        Assert.Equal(7L, CLng(rad("Hyresobjekt-ID")))
        Assert.Equal(3L, CLng(rad("Långivare-ID")))
        Assert.Equal("2024-04-15", rad("From"))
        ' No end date was set in the add dialog, so Tom holds the masked empty-date text rather
        ' than a date.
        Assert.Equal("____-__-__", rad("Tom"))
        Assert.True(CBool(rad("addavgift")))
        Assert.Equal(500.0, CDbl(rad("avgift")))
        Assert.Equal(12L, CLng(rad("avgiftkod")))
        Assert.Equal("2024-05-01", pant.avifrom)

        ' As the program loads it: no documents in memory, one stored.
        conn.Execute("INSERT INTO Pantdokument ([Pantbrev-ID], dokument) VALUES (" & pant.id & ", 'pantbrev.pdf')")
        ' Clearing dokument copies how a loaded pledge looks, with its documents only in
        ' Pantdokument; the last assert checks that Change_Pantbrev keeps that stored document.
        pant.dokument = Nothing
        Using d As New SmallLibDialoger(
            SmallLibDialoger.Steg("Ändra pantsättning", Sub(f)
                                                           Assert.Equal("PB 1", Ctl(Of TextBox)(f, "TextBox1").Text)
                                                           Ctl(Of TextBox)(f, "TextBox1").Text = "PB 2"
                                                           ' With CheckBox1 cleared and DateTimePicker2 set,
                                                           ' the picked date is what Tom must hold after the
                                                           ' change.
                                                           Ctl(Of CheckBox)(f, "CheckBox1").Checked = False
                                                           Ctl(Of DateTimePicker)(f, "DateTimePicker2").Value = New Date(2030, 12, 31)
                                                           SmallLibDialoger.Klicka(f, "Button1")
                                                       End Sub))
            ' Change_Pantbrev returns the same object it was given, updated in place.
            Assert.Same(pant, brf.Change_Pantbrev(pant, kontakter, koder))
            d.AssertKlar()
        End Using
        rad = Rader("SELECT * FROM Pantbrev").Single()
        Assert.Equal("PB 2", rad("nr"))
        Assert.Equal("2030-12-31", rad("Tom"))
        Assert.Equal("pantbrev.pdf", Rader("SELECT * FROM Pantdokument WHERE [Pantbrev-ID] = " & pant.id).Single()("dokument"))
    End Sub

    <Fact>
    Public Sub GetBRFAviDatum_FollowsTheLastNoticeNotBackedOut_ElseTheFirstWholeMonth()
        Dim brf As New cl_brf.Class1 With {.conn = conn, .progsettings = New cl_skapa.progsettings}
        Dim avt As New cl_skapa.avtal With {.ID = 5, .From = "2024-02-15"}
        ' A contract starting on the 15th with no notices gives the first of the following month,
        ' the first whole month.
        Assert.Equal("2024-03-01", brf.GetBRFAviDatum(avt).AviFrom)

        ' The last notice that is not backed out ends on the 31st, so AviFrom is the next day, the
        ' 1st. The backed-out notice beginning that same day does not push the date past its end.
        AddRow("Avier", Nothing, "Avtals-ID", 5, "From", "2024-03-01", "Tom", "2024-03-31", "Backad", 0)
        AddRow("Avier", Nothing, "Avtals-ID", 5, "From", "2024-04-01", "Tom", "2024-06-30", "Backad", 1)
        Dim d As cl_skapa.Avtalsdatum = brf.GetBRFAviDatum(avt)
        Assert.Equal("2024-04-01", d.AviFrom)
        ' The returned Avtalsdatum keeps a reference to the contract passed in.
        Assert.Same(avt, d.avtal)
    End Sub

    ' ---- 005 cl_coll ------------------------------------------------------------------------------

    <Fact>
    Public Sub Inkassofil_DefaultFormat_TwoUnpaidNotices_IsWrittenAndMarkedSent()
        ' The owner's KundnrCollector K100 becomes the first field of every exported line for its
        ' notices.
        Dim ägid As Object = AddRow("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Brf Eken", "KundnrCollector", "K100")
        Dim fastid As Object = AddRow("Fastigheter", "Fastighets-ID", "Fastighetsnamn", "Eken 1", "Fastighetsägare-ID", ägid)
        Dim adrid As Object = AddRow("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fastid, "Gata", "Ekvägen 1", "Postnr", "123 45", "Ort", "Eken")
        ' Kategori-ID 6 is the seeded Bostadsrätt, HyresobjektTyp-ID 3 the seeded "2 rok".
        Dim hoid As Object = AddRow("Hyresobjekt", "HyresObjekt-ID", "Namn", "Lgh 1001", "Fastighets-ID", fastid, "Adress-ID", adrid, "Kategori-ID", 6, "HyresobjektTyp-ID", 3, "Storlek", 55)
        Dim hgid As Object = AddRow("Hyresgäster", "Hyresgäst-ID", "Namn", "Svensson Anna", "Personnummer", "8001011234")
        Dim avtid As Object = AddRow("Avtal", "Avtals-ID", "Hyresgäst-ID", hgid, "Betalar-ID", hgid, "Hyresobjekt-ID", hoid)
        ' Inkasso 1 marks a notice for collection. Rest is what stays unpaid: the whole 5000 here,
        ' and 2500 of 5100 on the next one.
        Dim avi1 As Object = AddRow("Avier", "Avi-ID", "Avtals-ID", avtid, "Avinummer", "1001", "OCR", "10015", "Skapad", "2024-03-01 10:00", "FFDatum", "2024-03-31", "Belopp", 5000, "Rest", 5000, "Period", "April 2024", "Inkasso", 1)
        Dim avi2 As Object = AddRow("Avier", "Avi-ID", "Avtals-ID", avtid, "Avinummer", "1002", "OCR", "10023", "Skapad", "2024-04-01 10:00", "FFDatum", "2024-04-30", "Belopp", 5100, "Rest", 2500, "Period", "Maj 2024", "Inkasso", 1)
        ' Inkasso 0 keeps this notice out of the list and out of the file.
        AddRow("Avier", "Avi-ID", "Avtals-ID", avtid, "Avinummer", "1003", "FFDatum", "2024-05-31", "Belopp", 5100, "Rest", 5100, "Inkasso", 0)
        ' An unpaid notice of an owner with no customer number at the agency gets no line, so it is not marked sent.
        Dim fast2 As Object = AddRow("Fastigheter", "Fastighets-ID", "Fastighetsnamn", "Asken 1", "Fastighetsägare-ID", AddRow("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Brf Asken"))
        Dim ho2 As Object = AddRow("Hyresobjekt", "HyresObjekt-ID", "Namn", "Lgh 2001", "Fastighets-ID", fast2, "Adress-ID", adrid, "Kategori-ID", 6, "HyresobjektTyp-ID", 3)
        AddRow("Avier", "Avi-ID", "Avtals-ID", AddRow("Avtal", "Avtals-ID", "Hyresgäst-ID", hgid, "Betalar-ID", hgid, "Hyresobjekt-ID", ho2), "Avinummer", "1004", "FFDatum", "2024-06-30", "Belopp", 900, "Rest", 900, "Inkasso", 1)
        Dim fil As String = Path.Combine(folder, "inkasso.txt")

        ' An empty owner collection and default settings, which give the default text format that
        ' the test name refers to.
        Dim coll As New cl_coll.Class1 With {.conn = conn, .prog = New cl_skapa.progsettings, .ägcoll = New cl_skapa.ÄGCollection}
        Using d As New SmallLibDialoger(
            SmallLibDialoger.Steg("Skapa inkassofil på obetalda avier", Sub(f)
                                                                          ' Index 0 of ComboBox2 is the format the dialog
                                                                          ' opens with.
                                                                          Assert.Equal(0, Ctl(Of ComboBox)(f, "ComboBox2").SelectedIndex)
                                                                          Dim lista As ListView = Ctl(Of ListView)(f, "ListView1")
                                                                          ' 1004 is listed because it is unpaid and marked for
                                                                          ' collection, even though its owner later gets no
                                                                          ' line; 1003 is absent because of Inkasso 0.
                                                                          Assert.Equal({"1001", "1002", "1004"}, lista.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
                                                                          Ctl(Of TextBox)(f, "TextBox1").Text = fil
                                                                          SmallLibDialoger.Klicka(f, "Button1")
                                                                      End Sub),
            SmallLibDialoger.Svar("Rubriker", DialogResult.Yes),
            SmallLibDialoger.Svar("Klart", DialogResult.OK))
            ' The caption passed here is the dialog's caption, which the first step waits for.
            ' Answering Rubriker with Yes is what puts the header line first in the file.
            coll.Visaavier("Skapa inkassofil på obetalda avier")
            d.AssertKlar()
        End Using

        ' The file is read as ISO-8859-15 so that the Swedish letters in names and addresses
        ' compare equal.
        Dim linjer() As String = File.ReadAllLines(fil, System.Text.Encoding.GetEncoding("ISO-8859-15"))
        ' Three lines: the header, then 1001 and 1002. 1004 gets no line because its owner has no
        ' customer number.
        Assert.Equal(3, linjer.Length)
        Assert.StartsWith("Kundnummer;Avinummer;OCR;", linjer(0))
        Dim f1() As String = linjer(1).Split(";"c)
        ' Every data line has 33 semicolon-separated fields, so one value containing a semicolon
        ' would shift all fields after it.
        Assert.Equal(33, f1.Length)
        ' The fields run: customer number, notice number, OCR, created, due date, amount,
        ' remainder, tenant name, personal number, street, postcode, town, category and object
        ' type joined by ", ", period, object name, size.
        Assert.Equal({"K100", "1001", "10015", "2024-03-01 10:00", "2024-03-31", "5000", "5000", "Svensson Anna", "8001011234", "Ekvägen 1", "123 45", "Eken", "Bostadsrätt, 2 rok", "April 2024", "Lgh 1001", "55"}, f1.Take(16).ToArray())
        Dim f2() As String = linjer(2).Split(";"c)
        Assert.Equal({"K100", "1002", "10023"}, f2.Take(3).ToArray())
        ' Index 6 is the remainder, so the partly paid notice sends 2500, not its amount of 5100.
        Assert.Equal("2500", f2(6))

        For Each id As Object In {avi1, avi2}
            ' A sent notice gets a non-empty inkassoskickat; only 1001 and 1002 qualify.
            Assert.NotEqual("", Rader("SELECT inkassoskickat FROM Avier WHERE [Avi-ID] = " & CLng(id)).Single()("inkassoskickat"))
        Next
        Assert.Equal({"", ""}, Rader("SELECT inkassoskickat FROM Avier WHERE Avinummer IN ('1003', '1004')").Select(Function(r) CStr(r("inkassoskickat"))).ToArray())
    End Sub

    ' The agency's XML format: a tenant and a co-tenant without a home phone (null) are still written.
    <Fact>
    Public Sub Inkassofil_ResultatFinans_TenantsWithoutHomePhone_IsWritten()
        Dim fastid As Object = AddRow("Fastigheter", "Fastighets-ID", "Fastighetsnamn", "Eken 1", "Fastighetsägare-ID", AddRow("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Brf Eken", "KundnrCollector", "K100"))
        Dim adrid As Object = AddRow("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fastid, "Gata", "Ekvägen 1", "Postnr", "123 45", "Ort", "Eken")
        Dim hoid As Object = AddRow("Hyresobjekt", "HyresObjekt-ID", "Namn", "Lgh 1001", "Fastighets-ID", fastid, "Adress-ID", adrid, "Kategori-ID", 6, "HyresobjektTyp-ID", 3, "Storlek", 55)
        Dim hgid As Object = AddRow("Hyresgäster", "Hyresgäst-ID", "Namn", "Svensson Anna", "Personnummer", "8001011234")
        Dim avtid As Object = AddRow("Avtal", "Avtals-ID", "Hyresgäst-ID", hgid, "Betalar-ID", hgid, "Hyresobjekt-ID", hoid)
        ' The co-tenant is linked with Huvudperson 0, and neither tenant row has a home phone, so
        ' that field is null for both.
        AddRow("Medboende", Nothing, "Avtals-ID", avtid, "Hyresgäst-ID", AddRow("Hyresgäster", "Hyresgäst-ID", "Namn", "Svensson Per", "Personnummer", "7901011234"), "Huvudperson", 0)
        AddRow("Avier", "Avi-ID", "Avtals-ID", avtid, "Avinummer", "1001", "OCR", "10015", "Skapad", "2024-03-01 10:00", "FFDatum", "2024-03-31", "Belopp", 5000, "Rest", 5000, "Inkasso", 1)
        Dim fil As String = Path.Combine(folder, "inkasso.xml")

        ' The company name is set in the settings, and Visaavier is called with an empty caption.
        ' The dialog then opens captioned Avier för inkasso, and the file is written as XML, as
        ' the asserts show.
        Dim coll As New cl_coll.Class1 With {.conn = conn, .prog = New cl_skapa.progsettings With {.company = "Granlunda Bostäder HB"}, .ägcoll = New cl_skapa.ÄGCollection}
        Using d As New SmallLibDialoger(
            SmallLibDialoger.Steg("Avier för inkasso", Sub(f)
                                                           Ctl(Of TextBox)(f, "TextBox1").Text = fil
                                                           SmallLibDialoger.Klicka(f, "Button1")
                                                       End Sub),
            SmallLibDialoger.Svar("Klart", DialogResult.OK))
            coll.Visaavier("")
            d.AssertKlar()
        End Using

        Dim xml As String = File.ReadAllText(fil, System.Text.Encoding.GetEncoding("ISO-8859-15"))
        ' The tenant's stored name, surname first, is split so the surname gets its own lastname
        ' element.
        Assert.Contains("<lastname>Svensson</lastname>", xml)
        Assert.Contains("<referencenumber>1001</referencenumber>", xml)
        Assert.NotEqual("", CStr(Rader("SELECT inkassoskickat FROM Avier").Single()("inkassoskickat")))
    End Sub

    ' ---- 021 HooverBtn ----------------------------------------------------------------------------

    ' A form's handlers on a MaxButton: the pointer moved onto it and a click reach them.
    <Fact>
    Public Sub MaxButton_PointerMovedOnAndClicked_ReachesTheFormsHandlers()
        ' The button sits at 20,20 with size 100 by 40, so point 50,20 in its own coordinates lies
        ' inside it.
        Dim b As New HooverBtn.MaxButton With {.MaxPushButton = True, .Bounds = New Drawing.Rectangle(20, 20, 100, 40)}
        Dim rörelser As Integer = 0, klick As Integer = 0
        AddHandler b.MouseMove, Sub() rörelser += 1
        AddHandler b.Click, Sub() klick += 1
        Using f As New Form
            f.Controls.Add(b)
            f.Show()
            ' The pointer goes first to the screen corner, then into the button. After each move,
            ' twenty rounds of DoEvents with 20 ms sleeps (about 400 ms) give the mouse-move
            ' messages time to arrive.
            For Each p In {New Drawing.Point(0, 0), b.PointToScreen(New Drawing.Point(50, 20))}
                Cursor.Position = p
                For i As Integer = 1 To 20 : Application.DoEvents() : Threading.Thread.Sleep(20) : Next
            Next
            ' PerformClick raises Click directly, so exactly one click is counted whatever the
            ' pointer did.
            b.PerformClick()
        End Using
        ' Only more than zero is required, because the number of move messages delivered varies.
        Assert.True(rörelser > 0)
        Assert.Equal(1, klick)
    End Sub

End Class

''' <summary>
''' Answers the modal dialogs the code under test opens, in order: each step waits until a visible
''' form with its caption is open and acts on it (a message box is answered with a result).
''' </summary>
Friend NotInheritable Class SmallLibDialoger
    Implements IDisposable

    ''' <summary>
    ''' Caption and action pairs. Only the head of the queue is matched, so the steps must be listed
    ''' in the order the dialogs appear.
    ''' </summary>
    Private ReadOnly kö As New Queue(Of KeyValuePair(Of String, Action(Of Form)))
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread through whichever message loop is running,
    ''' including that of an open modal dialog.
    ''' </summary>
    Private WithEvents timer As New Timer With {.Interval = 50}
    ''' <summary>
    ''' The first exception raised by a posted click; once it is set, no further steps run.
    ''' </summary>
    Private fel As Exception

    Public Shared Function Steg(rubrik As String, gör As Action(Of Form)) As KeyValuePair(Of String, Action(Of Form))
        Return New KeyValuePair(Of String, Action(Of Form))(rubrik, gör)
    End Function

    Public Shared Function Svar(rubrik As String, resultat As DialogResult) As KeyValuePair(Of String, Action(Of Form))
        ' Setting DialogResult on a shown modal form ends its ShowDialog with that value.
        Return Steg(rubrik, Sub(f) f.DialogResult = resultat)
    End Function

    ''' <summary>Clicks the button after the step (the click may open further dialogs).</summary>
    Public Shared Sub Klicka(f As Form, knapp As String)
        Dim b As Button = DirectCast(f.Controls.Find(knapp, True).Single(), Button)
        ' BeginInvoke queues the click, so the step and the tick return first. The click then runs
        ' from the message loop, and any dialog it opens is matched on a later tick.
        f.BeginInvoke(New MethodInvoker(AddressOf b.PerformClick))
    End Sub

    ''' <summary>
    ''' The timer starts here, so the object must exist before the call that opens the first dialog,
    ''' which is why each test wraps that call in Using.
    ''' </summary>
    Public Sub New(ParamArray s() As KeyValuePair(Of String, Action(Of Form)))
        For Each x In s
            kö.Enqueue(x)
        Next
        ' Unhandled exceptions from UI handlers, such as the posted clicks, are routed to Fångat.
        AddHandler Application.ThreadException, AddressOf Fångat
        timer.Start()
    End Sub

    Private Sub timer_Tick(sender As Object, e As EventArgs) Handles timer.Tick
        ' Nothing is done once all steps are used or after an exception.
        If kö.Count = 0 Or fel IsNot Nothing Then Exit Sub
        ' LastOrDefault takes the most recently opened visible form whose caption matches exactly.
        ' If none is open yet, the next tick tries again.
        Dim f As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Visible AndAlso x.Text = kö.Peek().Key)
        If f Is Nothing Then Exit Sub
        ' The step is removed before its action runs, so a step that throws is not retried.
        kö.Dequeue().Value.Invoke(f)
    End Sub

    ' An exception in a clicked handler ends the dialogs; AssertKlar reports it.
    Private Sub Fångat(sender As Object, e As System.Threading.ThreadExceptionEventArgs)
        ' Cancelling every modal form unwinds the waiting ShowDialog calls, so the tested method
        ' returns and AssertKlar can report the error.
        fel = e.Exception
        ' ToArray copies the list, because closing forms changes OpenForms during the loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If f.Modal Then f.DialogResult = DialogResult.Cancel
        Next
    End Sub

    Public Sub AssertKlar()
        ' An exception is reported first. Then every queued step must have run, and the message
        ' names the first caption that never appeared.
        If fel IsNot Nothing Then Throw New Exception("Exception in a dialog", fel)
        Assert.True(kö.Count = 0, "Dialog not shown: " & If(kö.Count > 0, kö.Peek().Key, ""))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopping the timer and removing the handler keep this instance from acting on later
        ' tests' dialogs or exceptions.
        timer.Stop()
        timer.Dispose()
        RemoveHandler Application.ThreadException, AddressOf Fångat
    End Sub
End Class
