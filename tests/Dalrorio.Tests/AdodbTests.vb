' Checks that a database built from scratch by the program's table creator accepts rows written
' through ADODB recordsets. It also checks that the program's join queries read those rows back,
' both through ADODB and through an OleDb DataSet fill. Each test gets its own database file,
' opened in the constructor and deleted in Dispose. Rows are inserted parent first, so each new
' key can feed the next table's foreign key.
Imports System.Data
Imports System.IO
Imports Xunit

' A new database is made by the program's own DatabaseCreator.Skapatabeller through the ADODB
' stand-in (SQLite), then filled and read with the program's own kind of SQL.
Public Class AdodbTests
    Implements IDisposable

    ''' <summary>
    ''' A new GUID for each instance gives every test its own file, since xUnit constructs the class
    ''' once per test.
    ''' </summary>
    Private ReadOnly file As String = Path.Combine(Path.GetTempPath(), "dalrorio_" & Guid.NewGuid().ToString("N") & ".mdb")
    Private ReadOnly conn As New ADODB.Connection

    Public Sub New()
        conn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & file & ";")
        Dim creator As New cl_sql.DatabaseCreator
        creator.Skapatabeller(conn)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The connection is closed first so the file is no longer held open when it is deleted.
        conn.Close()
        System.IO.File.Delete(file)
    End Sub

    ' Adds one row through an updatable recordset and returns its new autoincrement key.
    Private Function AddRow(table As String, key As String, ParamArray values As Object()) As Object
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM " & table, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.AddNew()
        ' values is read as name/value pairs, so an odd count runs past the end at values(i + 1).
        For i As Integer = 0 To values.Length - 1 Step 2
            rs.Fields(values(i)).Value = values(i + 1)
        Next
        rs.Update()
        ' The key is read after Update, by which point the new row carries its assigned
        ' autoincrement number.
        Dim id As Object = rs.Fields(key).Value
        rs.Close()
        Return id
    End Function

    <Fact>
    Public Sub NewDatabase_TakesRowsThroughRecordset_AndTheProgramsJoinReadsThemBack()
        Dim owner As New ADODB.Recordset
        owner.Open("SELECT * FROM Fastighetsägare", conn, 2, 3)
        owner.AddNew()
        owner.Fields("Namn").Value = "Brf Eken"
        owner.Fields("Brf").Value = True
        owner.Update()
        Dim ägid As Object = owner.Fields("Fastighetsägare-ID").Value
        owner.Close()
        ' The owner is the first row in a fresh table, so its autoincrement key is 1.
        Assert.Equal(1, ägid)

        Dim fastid As Object = AddRow("Fastigheter", "Fastighets-ID", "Fastighetsnamn", "Eken 1", "Fastighetsnummer", "12", "Fastighetsägare-ID", ägid)
        ' Kategori-ID 6 is the seeded Bostadsrätt (Brf = -1), 2 is P-plats; HyresobjektTyp-ID 3 is "2 rok".
        AddRow("Hyresobjekt", "HyresObjekt-ID", "Namn", "Lgh 1001", "Fastighets-ID", fastid, "Kategori-ID", 6, "HyresobjektTyp-ID", 3)
        AddRow("Hyresobjekt", "HyresObjekt-ID", "Namn", "P 7", "Fastighets-ID", fastid, "Kategori-ID", 2, "HyresobjektTyp-ID", 9)

        ' 004_clbrf frmBRFHistorik: the owner's apartments whose category has Brf = -1.
        Dim sSQL As String = "SELECT Hyresobjekt.Namn, Hyresobjekt.[HyresObjekt-ID], Kategorier.KategoriNamn, Kategorier.Brf, HyresobjektTyper.TypNamn, Fastigheter.[Fastighetsägare-ID]"
        sSQL = sSQL & " FROM ((Hyresobjekt INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
        ' The Brf = -1 filter drops P 7, whose category is 2, so only the apartment comes back.
        ' MoveNext then reaching EOF confirms there is exactly one row.
        sSQL = sSQL & " WHERE (((Fastigheter.[Fastighetsägare-ID])=" & ägid & ") AND ((Kategorier.Brf)=-1))"
        sSQL = sSQL & " ORDER BY Hyresobjekt.Namn;"
        Dim rs As New ADODB.Recordset
        ' Opened with the same dynamic cursor and optimistic locking the program's screens use.
        rs.Open(sSQL, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Assert.False(rs.EOF)
        ' The three joined columns are concatenated so one assert checks the object, its category
        ' and its type together.
        Assert.Equal("Lgh 1001, Bostadsrätt, 2 rok", rs("Namn").Value & ", " & rs("KategoriNamn").Value & ", " & rs("TypNamn").Value)
        Assert.True(rs("Brf").Value = True)
        rs.MoveNext()
        Assert.True(rs.EOF)
        rs.Close()

        ' The True written through the recordset is the Jet -1 the program's SQL asks for.
        rs.Open("SELECT * FROM Fastighetsägare WHERE Brf=-1 ORDER BY Namn;", conn, 2, 3)
        Assert.Equal("Brf Eken", rs("Namn").Value)
        rs.Close()
    End Sub

    <Fact>
    Public Sub AutogiroReportSql_FillsDataSetThroughOleDb()
        Dim ägid As Object = AddRow("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Fastighets AB Ek")
        Dim fastid As Object = AddRow("Fastigheter", "Fastighets-ID", "Fastighetsnamn", "Eken 1", "Fastighetsnummer", "12", "Fastighetsägare-ID", ägid)
        Dim hoid As Object = AddRow("Hyresobjekt", "HyresObjekt-ID", "Namn", "Lgh 1001", "Fastighets-ID", fastid, "Kategori-ID", 1)
        Dim hgid As Object = AddRow("Hyresgäster", "Hyresgäst-ID", "Namn", "Åsa Öberg", "Personnummer", "19700101-1234")
        ' The Autogiro row needs no key read back, so it goes in as plain SQL. betnr takes the
        ' tenant's key as text.
        conn.Execute("INSERT INTO Autogiro ([Hyresgäst-ID], clearing, konto, Betaldag, betnr) VALUES (" & hgid & ", '8327', '123456789', 28, '" & hgid & "')")
        AddRow("Avtal", "Avtals-ID", "Avtalsnr", "A-1", "Hyresobjekt-ID", hoid, "Hyresgäst-ID", hgid, "SOLRANIA", hgid, "Tomdatum", "____-__-__")
        ' This adds a second agreement on the same object: A-1 above carries the open-ended
        ' placeholder, and A-0 ended 2020-03-31.
        AddRow("Avtal", "Avtals-ID", "Avtalsnr", "A-0", "Hyresobjekt-ID", hoid, "Hyresgäst-ID", hgid, "SOLRANIA", hgid, "Tomdatum", "2020-03-31")

        ' 025_RptSolrania AutogiroReport, mode 3: agreements still running or open-ended.
        Dim tempstr As String = "(((Fastigheter.[Fastighets-ID])=" & fastid & "))"
        Dim sql As String = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastighetsägare.KundnrAG, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Autogiro.[Hyresgäst-ID], Hyresgäster.Namn AS HGNamn, Hyresgäster.Personnummer, Autogiro.clearing, Autogiro.Konto, Autogiro.Betaldag, Autogiro.betnr, Autogiro.sekel, Avtal.[Avtals-ID], Avtal.Avtalsnr, Hyresobjekt.Namn AS HONamn"
        sql = sql & " FROM ((((Autogiro INNER JOIN Hyresgäster ON Autogiro.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Avtal ON Autogiro.[Hyresgäst-ID] = Avtal.SOLRANIA) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[Hyresobjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
        ' Tomdatum is text, so this compares yyyy-MM-dd strings, which sort like dates. A-0's
        ' 2020-03-31 falls below today and drops out, and A-1 passes through the placeholder,
        ' leaving one row.
        sql = sql & " WHERE " & tempstr & " AND (Avtal.Tomdatum >= '" & Date.Today.ToString("yyyy-MM-dd") & "' OR Avtal.Tomdatum = '____-__-__')"
        sql = sql & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Autogiro.betnr, Hyresgäster.Namn;"

        Dim datasource As New DataSet
        ' A separate OleDb connection on the same connection string. Fill opens and closes it on
        ' its own.
        Dim oConn As New OleDb.OleDbConnection(conn.ConnectionString)
        Dim da As New OleDb.OleDbDataAdapter(sql, oConn)
        da.Fill(datasource)

        Dim rows As DataRowCollection = datasource.Tables(0).Rows
        Assert.Equal(1, rows.Count)
        Assert.Equal("A-1", rows(0)("Avtalsnr"))
        Assert.Equal("Åsa Öberg", rows(0)("HGNamn"))
        Assert.Equal("Lgh 1001", rows(0)("HONamn"))
        ' 28S is needed because Assert.Equal compares the values as objects here, so the column
        ' must come back as a Short for the two to be equal.
        Assert.Equal(28S, rows(0)("Betaldag"))
    End Sub
End Class
