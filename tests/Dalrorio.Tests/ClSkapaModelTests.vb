' Checks the cl_skapa model classes against a database that cl_sql.DatabaseCreator.Skapatabeller
' builds for every test, since xUnit makes a new instance of the class around each test and so
' runs the constructor and Dispose each time. Most tests go one of two ways: they write through a
' model's Save and read the raw row back through ÖppnaSettings or a recordset, or they seed raw
' rows with AddRow and read them through the model. The Efakturabanker tests need no database and
' only fill lists in memory.
Imports System.IO
Imports Xunit

' cl_skapa's model classes against a database made by the program's own
' cl_sql.DatabaseCreator.Skapatabeller, through the ADODB stand-in (SQLite).
' Pending: needs 007_clskapa and 022_clsql to build (rename to .vb and add their ProjectReferences).
Public Class ClSkapaModelTests
    Implements IDisposable

    ''' <summary>
    ''' The GUID in "N" form (32 hex digits, no dashes) gives each test instance its own file, so no
    ''' test sees rows another one left behind.
    ''' </summary>
    Private ReadOnly file As String = Path.Combine(Path.GetTempPath(), "dalrorio_model_" & Guid.NewGuid().ToString("N") & ".mdb")
    ''' <summary>
    ''' Opened in the constructor and closed in Dispose; every helper and model call in a test goes
    ''' through this one connection.
    ''' </summary>
    Private ReadOnly conn As New ADODB.Connection

    ''' <summary>
    ''' Tables are created before any test body runs, so each test starts from what Skapatabeller
    ''' alone creates and counts rows on top of that.
    ''' </summary>
    Public Sub New()
        conn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & file & ";")
        Dim creator As New cl_sql.DatabaseCreator
        creator.Skapatabeller(conn)
    End Sub

    ''' <summary>
    ''' The connection is closed before the file is deleted, because that connection is the one
    ''' using the file.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        conn.Close()
        System.IO.File.Delete(file)
    End Sub

    ''' <summary>
    ''' Opens the whole Settings table with a dynamic cursor and optimistic locking; the caller owns
    ''' the recordset, reads the record it stands on and closes it.
    ''' </summary>
    Private Function ÖppnaSettings() As ADODB.Recordset
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM Settings;", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Return rs
    End Function

    ''' <summary>
    ''' Adds one row to the table from values taken as column/value pairs, e.g. AddRow("Avtal",
    ''' "Avtals-ID", "Avtalsnr", "1003") sets Avtalsnr to "1003" and returns the new row's
    ''' Avtals-ID; an odd count of values leaves the last name without a value and fails on values(i
    ''' + 1).
    ''' </summary>
    Private Function AddRow(table As String, key As String, ParamArray values As Object()) As Object
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM " & table, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.AddNew()
        For i As Integer = 0 To values.Length - 1 Step 2
            rs.Fields(values(i)).Value = values(i + 1)
        Next
        rs.Update()
        ' After Update the key is read from the record the recordset stands on, which the tests
        ' take to be the row just added; a Nothing key skips the read and returns Nothing.
        Dim id As Object = If(key Is Nothing, Nothing, rs.Fields(key).Value)
        rs.Close()
        Return id
    End Function

    ' The settings dialog's reload (055 DalrorioMDI.Visainställningar) reads these columns into
    ' progsetting; the same assignments are made here on a fresh object.
    <Fact>
    Public Sub Progsettings_Save_WritesTheRowTheSettingsLoaderReadsBack()
        ' Three properties map to columns with other names (header to aviheader, glömejdagar to
        ' glömejdgr, AJIJval to Journalval), so the read-back below uses the column names and a
        ' rename on either side breaks the match.
        Dim prog As New cl_skapa.progsettings
        prog.aviseringserie = "A"
        prog.skrivjournalerdirekt = True
        prog.hanteraöverskottmax = 250.5
        prog.header = 2
        prog.glömejdagar = 45
        prog.AJIJval = 3
        prog.AG_kundnummer = "123456"
        prog.webfel_kundnr = "K-17"
        Assert.True(prog.Save(conn))

        ' The raw field values are assigned straight into typed properties, which relies on VB's
        ' implicit conversion from Object.
        Dim rs As ADODB.Recordset = ÖppnaSettings()
        Dim läst As New cl_skapa.progsettings
        läst.aviseringserie = rs.Fields("aviseringserie").Value
        läst.skrivjournalerdirekt = rs.Fields("skrivjournalerdirekt").Value
        läst.hanteraöverskottmax = rs.Fields("hanteraöverskottmax").Value
        läst.header = rs.Fields("aviheader").Value
        läst.glömejdagar = rs.Fields("glömejdgr").Value
        läst.AJIJval = rs.Fields("Journalval").Value
        läst.AG_kundnummer = rs.Fields("AG_Kundnummer").Value
        läst.webfel_kundnr = rs.Fields("webfel_kundnr").Value
        rs.Close()

        Assert.Equal("A", läst.aviseringserie)
        Assert.True(läst.skrivjournalerdirekt)
        ' 250.5 is exact in binary floating point, so an exact equality check on the read-back
        ' double holds.
        Assert.Equal(250.5, läst.hanteraöverskottmax)
        Assert.Equal(2, läst.header)
        Assert.Equal(45, läst.glömejdagar)
        Assert.Equal(3, läst.AJIJval)
        Assert.Equal("123456", läst.AG_kundnummer)
        Assert.Equal("K-17", läst.webfel_kundnr)
    End Sub

    ' Settings is a one-row table: a second Save changes that row instead of adding one.
    <Fact>
    Public Sub Progsettings_SecondSave_UpdatesTheOneRow()
        Dim prog As New cl_skapa.progsettings
        prog.inbetalningsserie = "B"
        ' Both saves use the same object; afterwards the table must hold exactly one row, and it
        ' must carry the later value "C".
        Assert.True(prog.Save(conn))
        prog.inbetalningsserie = "C"
        Assert.True(prog.Save(conn))

        Dim rs As ADODB.Recordset = ÖppnaSettings()
        Dim rader As Integer = 0
        Dim serie As String = ""
        ' Every row is counted and serie keeps the value of the last one read, so an extra row
        ' shows up in rader even if the last row has the right value.
        While Not rs.EOF
            rader += 1
            serie = rs.Fields("inbetalningsserie").Value
            rs.MoveNext()
        End While
        rs.Close()
        Assert.Equal(1, rader)
        Assert.Equal("C", serie)
    End Sub

    ' The SQL Server location is only stored when the program runs on SQL Server.
    <Fact>
    Public Sub Progsettings_Save_StoresTheSqlServerOnlyWhenRunningOnSql()
        Dim prog As New cl_skapa.progsettings
        prog.SQLserver = "server1"
        ' The same object is saved twice, first with SQL False and then with SQL True, and the
        ' stored SQLserver is checked after each save.
        prog.SQL = False
        Assert.True(prog.Save(conn))
        Dim rs As ADODB.Recordset = ÖppnaSettings()
        ' OrElse stops at DBNull, so the string comparison only runs on a non-null value; an empty
        ' string and a null both count as not stored.
        Assert.True(rs.Fields("SQLserver").Value Is DBNull.Value OrElse rs.Fields("SQLserver").Value = "")
        rs.Close()

        prog.SQL = True
        Assert.True(prog.Save(conn))
        rs = ÖppnaSettings()
        Assert.Equal("server1", rs.Fields("SQLserver").Value)
        rs.Close()
    End Sub

    <Fact>
    Public Sub Progsettings_Save_ReturnsFalseWhenTheRowCannotBeWritten()
        ' Without its table the write has to fail; the test needs Save to report that as False,
        ' since an exception would end the test before Assert.False.
        conn.Execute("DROP TABLE Settings")
        Assert.False(New cl_skapa.progsettings().Save(conn))
    End Sub

    ' An avtal's first notice date comes from its own notices (Avier rows), skipping backed-out ones.
    <Fact>
    Public Sub Avtal_Förstaavidatum_IsTheEarliestNoticeThatIsNotBackedOut()
        ' Contract 1001 has notices from 2024-02-01 (kept), 2024-01-01 (Backad -1, the true value,
        ' so skipped) and 2024-03-01 (kept), giving 2024-02-01; contract 1002's 2023-12-01 notice
        ' is earlier still and must be ignored because it belongs to another contract.
        Dim avtid As Object = AddRow("Avtal", "Avtals-ID", "Avtalsnr", "1001", "Fromdatum", "2024-01-01", "Tomdatum", "____-__-__")
        AddRow("Avier", Nothing, "Avtals-ID", avtid, "From", "2024-02-01", "Tom", "2024-02-29", "Backad", 0)
        AddRow("Avier", Nothing, "Avtals-ID", avtid, "From", "2024-01-01", "Tom", "2024-01-31", "Backad", -1)
        AddRow("Avier", Nothing, "Avtals-ID", avtid, "From", "2024-03-01", "Tom", "2024-03-31", "Backad", 0)
        Dim annat As Object = AddRow("Avtal", "Avtals-ID", "Avtalsnr", "1002")
        AddRow("Avier", Nothing, "Avtals-ID", annat, "From", "2023-12-01", "Tom", "2023-12-31", "Backad", 0)

        Dim avt As New cl_skapa.avtal
        avt.ID = avtid
        Assert.Equal("2024-02-01", avt.Förstaavidatum(conn))
    End Sub

    <Fact>
    Public Sub Avtal_Förstaavidatum_IsEmptyBeforeTheFirstNotice()
        Dim avt As New cl_skapa.avtal
        ' A contract with no Avier rows at all must give an empty string, not Nothing.
        avt.ID = AddRow("Avtal", "Avtals-ID", "Avtalsnr", "1003")
        Assert.Equal("", avt.Förstaavidatum(conn))
    End Sub

    ' kpital.Save adds a year that is not stored and changes a stored year in place.
    <Fact>
    Public Sub Kpital_Save_AddsANewYearAndUpdatesAStoredOne()
        Dim k As New cl_skapa.kpital
        ' The year is a string, and the check below selects it as text ('2030'); the first Save
        ' inserts the year, the second changes only Index12 to 411, and afterwards exactly one row
        ' must exist with Index1 still 400.5.
        k.år = "2030"
        k.index1 = 400.5
        k.index12 = 410.25
        Assert.True(k.Save(conn))
        k.index12 = 411
        Assert.True(k.Save(conn))

        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM KPI WHERE År = '2030';", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim rader As Integer = 0
        Dim jan As Double, dec As Double
        While Not rs.EOF
            rader += 1
            jan = rs.Fields("Index1").Value
            dec = rs.Fields("Index12").Value
            rs.MoveNext()
        End While
        rs.Close()
        Assert.Equal(1, rader)
        Assert.Equal(400.5, jan)
        Assert.Equal(411.0, dec)
    End Sub

    ' The e-invoice banks' list finds a bank by its id.
    <Fact>
    Public Sub Efakturabanker_GetObjektFromID_FindsTheBankWithThatId()
        Dim banker As New cl_skapa.Efakturabanker
        ' The list is filled in memory and searched without any database access.
        banker.Add(New cl_skapa.efakturabank With {.id = 1, .Namn = "Banken"})
        banker.Add(New cl_skapa.efakturabank With {.id = 2, .Namn = "Sparbanken"})
        Assert.Equal("Sparbanken", banker.GetObjektFromID(2).Namn)
    End Sub

    ' ... and by its orgid, looking among the banks.
    <Fact>
    Public Sub Efakturabanker_GetObjektFromOrgID_FindsTheBankWithThatOrgid()
        Dim banker As New cl_skapa.Efakturabanker
        banker.Add(New cl_skapa.efakturabank With {.id = 1, .Namn = "Banken"})
        ' Only the second bank has orgid 7, so finding it shows the lookup goes by orgid and not
        ' by id or position.
        banker.Add(New cl_skapa.efakturabank With {.id = 2, .Namn = "Sparbanken", .orgid = 7})
        Assert.Equal("Sparbanken", banker.GetObjektFromOrgID(7).Namn)
    End Sub

    ' An association's reload reads its managers from Föreningsuppgifter, also into an owner made
    ' without them (as the owner search and the portal export make theirs).
    <Fact>
    Public Sub Fastägare_Refresh_ReadsTheAssociationsManagers()
        ' The owner row is marked as an association with Brf -1 (true in a yes/no column), and its
        ' text columns are given empty strings.
        Dim id As Long = CLng(AddRow("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Brf Tallen", "Brf", -1, "Orgnummer", "", "Momsreg", "", "Adress", "", "Postnr", "", "Ort", "",
                                     "Telefon", "", "Telefax", "", "Mobil", "", "Plusgiro", "", "Bankgiro", "", "epost", "", "www", "", "KundnrAG", ""))
        AddRow("Föreningsuppgifter", Nothing, "Fastighetsägare-ID", id, "beskrivning", "", "Bildades", "2019", "visaIFtext", "", "ekförvaltare-ID", 7, "tekförvaltare-ID", 8)
        ' The owner object gets only its id and an empty name, so managers 7 and 8 can come only
        ' from Refresh reading the Föreningsuppgifter row.
        Dim äg As New cl_skapa.Fastägare(id, "")
        äg.Refresh(conn)
        ' Both manager IDs go into arrays so one Assert.Equal compares them element by element,
        ' ekförvaltare then tekförvaltare.
        Assert.Equal(New Long() {7, 8}, New Long() {äg.ekförvaltare.ID, äg.tekförvaltare.ID})
    End Sub
End Class
