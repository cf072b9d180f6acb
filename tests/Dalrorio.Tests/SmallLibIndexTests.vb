' Each test runs against a fresh database: the constructor opens a connection to a file in its own
' folder and builds the tables with Skapatabeller, and AddRow seeds the rows a test needs. The
' tests then call cyvovel's calculation and register methods on that connection. Where a method
' opens forms, a SmallLibDialoger answers them as scripted steps and message-box replies. The
' assertions check both the returned objects and what was written back to the tables.
Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Xunit

' cyvovel (029): index increases, the KPI register and ending an index clause, on a database made by
' the program's own cl_sql.DatabaseCreator.Skapatabeller through the ADODB stand-in (SQLite).
' Dialogs are answered by SmallLibDialoger (SmallLibTests.vb).
' Pending: needs 029_cyvovel to build (it waits for frmIndex in 007, see the report); then rename to .vb and add its ProjectReference.
<Collection("WinForms")>
Public Class SmallLibIndexTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit constructs one instance per test, so each test gets its own folder and database file.
    ''' </summary>
    Private ReadOnly folder As String = NewTempFolder()
    Private ReadOnly conn As New ADODB.Connection

    Public Sub New()
        ' The connection must be open before Skapatabeller, which creates the tables on it. The
        ' Assert makes setup fail if that call returns False.
        conn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(folder, "index.mdb") & ";")
        Assert.True(New cl_sql.DatabaseCreator().Skapatabeller(conn))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        conn.Close()
    End Sub

    ''' <summary>
    ''' values alternate field name and field value. For example, ("KPI", "År", "2020", "Index10",
    ''' 300) fills two fields of one new row. An odd count makes values(i + 1) run past the end of
    ''' the array.
    ''' </summary>
    Private Sub AddRow(table As String, ParamArray values As Object())
        Dim rs As New ADODB.Recordset
        ' The table is opened with an updatable cursor so that AddNew and Update can write the
        ' row.
        rs.Open("SELECT * FROM " & table, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.AddNew()
        For i As Integer = 0 To values.Length - 1 Step 2
            rs.Fields(values(i)).Value = values(i + 1)
        Next
        rs.Update()
        rs.Close()
    End Sub

    Private Shared Function Ctl(Of T As Control)(f As Form, name As String) As T
        ' Searching with True includes nested controls. Single throws unless exactly one control
        ' has that name, and DirectCast throws if it is not a T.
        Return DirectCast(f.Controls.Find(name, True).Single(), T)
    End Function

    ' ---- 029 cyvovel ------------------------------------------------------------------------------

    Private Sub KpiRad(år As String, index10 As Double)
        AddRow("KPI", "År", år, "Index10", index10)
    End Sub

    <Fact>
    Public Sub Räknauttillägg_IndexIncreaseOnTheIndexedPart()
        KpiRad("2020", 300)
        KpiRad("2021", 306)
        KpiRad("2022", 315)
        Dim idx As New cl_skapa.indexuppräkning With {.Typ = 0, .basår = "2020", .bashyra = 10000, .procent = 75, .skillnad = 2, .avtal = New cl_skapa.avtal}
        Dim calc As New cyvovel.Class1 With {.conn = conn, .progsettings = New cl_skapa.progsettings}
        ' By hand: 75 % of 10000 is 7500; KPI 300 -> 315 is +5 %, 7500 * 0.05 = 375.
        Assert.Equal(375.0, calc.Räknauttillägg(idx, ""))
    End Sub

    <Fact>
    Public Sub Räknauttillägg_ChangeBelowTheThreshold_GivesNoIncrease()
        KpiRad("2020", 300)
        KpiRad("2021", 306)
        Dim idx As New cl_skapa.indexuppräkning With {.Typ = 0, .basår = "2020", .bashyra = 10000, .procent = 100, .skillnad = 10, .avtal = New cl_skapa.avtal}
        Dim calc As New cyvovel.IndexCalculator With {.conn = conn}
        ' +6 index points is below the 10-point threshold.
        Assert.Equal(0.0, calc.Räknauttillägg(idx, ""))
    End Sub

    <Fact>
    Public Sub KpiRow_AddedThroughSkapakpital_ThenRemoved()
        Dim calc As New cyvovel.Class1 With {.conn = conn, .progsettings = New cl_skapa.progsettings}
        Dim kp As cl_skapa.kpital
        ' The single step fills the "Skapa nytt kpi" form and clicks Button1. The assertions below
        ' expect the comma text "310,2" to be read as 310.2.
        Using d As New SmallLibDialoger(
            SmallLibDialoger.Steg("Skapa nytt kpi", Sub(f)
                                                       Ctl(Of TextBox)(f, "basår").Text = "2023"
                                                       Ctl(Of TextBox)(f, "TextBox1").Text = "310,2"
                                                       Ctl(Of TextBox)(f, "TextBox10").Text = "320,5"
                                                       SmallLibDialoger.Klicka(f, "Button1")
                                                   End Sub))
            ' The call has to run inside the Using block so the scripted answers are in place
            ' while its form is shown. LäsKPI is empty here.
            kp = calc.Skapakpital(calc.LäsKPI())
            d.AssertKlar()
        End Using
        ' The row reaches the table only through Save. After that, Single requires exactly one
        ' stored KPI row.
        Assert.True(kp.Save(conn))
        Dim läst As cl_skapa.kpital = calc.LäsKPI().Cast(Of cl_skapa.kpital).Single()
        Assert.Equal("2023", läst.år)
        Assert.Equal(310.2, läst.index1)
        Assert.Equal(320.5, läst.index10)
        ' index2 was left blank on the form and is expected back as zero.
        Assert.Equal(0.0, läst.index2)

        ' Removed the way the program's KPI register does it.
        Dim rs As New ADODB.Recordset
        ' The row is selected by year and deleted through the recordset, so the register should be
        ' empty again.
        rs.Open("SELECT * FROM KPI WHERE År = '2023';", conn, 2, 3)
        rs.Delete(ADODB.AffectEnum.adAffectCurrent)
        rs.Close()
        Assert.Equal(0, calc.LäsKPI().Count)
    End Sub

    <Fact>
    Public Sub Skapakpital_YearAlreadyStored_IsRefused()
        ' The year 2023 is already stored before the form is filled. The script enters it, answers
        ' the message box titled "KPI" with OK, and then closes the reopened form with Button2.
        ' The method is expected to return Nothing.
        KpiRad("2023", 320)
        Dim calc As New cyvovel.Class1 With {.conn = conn, .progsettings = New cl_skapa.progsettings}
        Dim kp As cl_skapa.kpital = Nothing
        Using d As New SmallLibDialoger(
            SmallLibDialoger.Steg("Skapa nytt kpi", Sub(f)
                                                       Ctl(Of TextBox)(f, "basår").Text = "2023"
                                                       SmallLibDialoger.Klicka(f, "Button1")
                                                   End Sub),
            SmallLibDialoger.Svar("KPI", DialogResult.OK),
            SmallLibDialoger.Steg("Skapa nytt kpi", Sub(f) SmallLibDialoger.Klicka(f, "Button2")))
            kp = calc.Skapakpital(calc.LäsKPI())
            d.AssertKlar()
        End Using
        Assert.Null(kp)
    End Sub

    <Fact>
    Public Sub Tabortindex_EndsTheOpenIndexClauseOnTheChosenDate()
        ' The stored row is linked through Avtals-ID 9, which matches avt.ID below.
        AddRow("Indexuppräkning", "Avtals-ID", 9, "Bashyra", 8000, "Basår", "2020", "Procent", 100, "Skillnad", 0, "From", "2020-01-01", "Tom", "____-__-__", "Tillårochmånad", "")
        Dim avt As New cl_skapa.avtal With {.ID = 9, .From = "2020-01-01"}
        Dim calc As New cyvovel.Class1 With {.conn = conn, .progsettings = New cl_skapa.progsettings}
        Dim idx As cl_skapa.indexuppräkning
        Using d As New SmallLibDialoger(
            SmallLibDialoger.Steg("Avsluta index", Sub(f)
                                                      ' The calendar date differs from the "2024-01-01"
                                                      ' passed to Tabortindex. The asserts show that tom
                                                      ' comes from the calendar and bashyra from the
                                                      ' stored row.
                                                      Ctl(Of MonthCalendar)(f, "MonthCalendar1").SetDate(New Date(2024, 6, 30))
                                                      SmallLibDialoger.Klicka(f, "Button1")
                                                  End Sub))
            idx = calc.Tabortindex(avt, "2024-01-01")
            d.AssertKlar()
        End Using
        Assert.Equal("2024-06-30", idx.tom)
        Assert.Equal(8000.0, idx.bashyra)
        ' Reading Tom back from the table checks that the end date was written to the database,
        ' not only set on the returned object.
        Dim rs As ADODB.Recordset = conn.Execute("SELECT Tom FROM Indexuppräkning WHERE [Avtals-ID] = 9")
        Assert.Equal("2024-06-30", rs.Fields("Tom").Value)
        rs.Close()
    End Sub
End Class
