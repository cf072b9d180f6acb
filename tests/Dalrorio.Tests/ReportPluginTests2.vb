' All tests in this class share one ReportDb fixture: one Jet database, one progsettings and one
' owner, created once and disposed after the last test. Plugin creates plug-in types by name, and
' the tests then change their selection controls through Controls.Find and late-bound members on
' Object. Rapporttext runs GetRapport inside a Meddelandesvar, fails on any message box and
' returns the PDF text. Because the database is shared, tests that add rows (Krav, Settings,
' AutoGenRapporter) or change Prog fields undo it in a Finally block. Two tests skip the provider
' and run the HO_Lista report itself on a DataSet they fill.
Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Xunit

' Report plug-ins 057-082. Each test runs a plug-in as the report host (014 frmRapporter) does: it makes
' the plug-in (public parameterless constructor, through IRapportData), hands it progsettings, asks for its
' selection control with GetRapportSelektering(conn, ""), makes the selection a user would, calls GetRapport(conn)
' and exports the report to PDF; the PDF's text (pdftotext) must hold the rows and totals of the database that
' ReportDb made with cl_sql.DatabaseCreator.Skapatabeller and the rows it adds.
<Collection("WinForms")>
Public Class ReportPluginTests2
    Implements IClassFixture(Of ReportDb)

    ''' <summary>
    ''' The same instance for every test in the class. Rows a test adds stay visible to later tests
    ''' unless that test removes them.
    ''' </summary>
    Private ReadOnly db As ReportDb

    Public Sub New(fixture As ReportDb)
        db = fixture
    End Sub

    ' The plug-in as the host makes it: the type implementing IRapportData, created through its parameterless constructor.
    Private Function Plugin(Of T)() As Rapporter.RapportData.IRapportData
        ' CType throws if T does not implement IRapportData. CreateInstance needs a public
        ' parameterless constructor.
        Dim rd As Rapporter.RapportData.IRapportData = CType(Activator.CreateInstance(GetType(T)), Rapporter.RapportData.IRapportData)
        rd.progsettings = db.Prog
        rd.version = "test"
        rd.Avtcol = New cl_skapa.AvtalCollection
        Return rd
    End Function

    ''' <summary>
    ''' Searches nested containers too. First throws when no control has that name.
    ''' </summary>
    Private Shared Function Find(sel As Control, name As String) As Control
        Return sel.Controls.Find(name, True).First()
    End Function

    ' GetRapport as the host's preview button calls it, then the text of the report's PDF. A message box the plug-in
    ' shows is answered and fails the test with its title.
    Private Function Rapporttext(rd As Rapporter.RapportData.IRapportData) As String
        Dim rpt As GrapeCity.ActiveReports.SectionReport
        Using svar As New Meddelandesvar
            rpt = rd.GetRapport(db.Conn, True)
            Assert.True(svar.Sett.Count = 0, "Meddelande: " & String.Join(" | ", svar.Sett))
        End Using
        Return Pdftext(rpt)
    End Function

    ''' <summary>
    ''' -enc UTF-8, together with a UTF-8 reader on the raw stream, keeps å, ä and ö intact. The
    ''' whole output is read before WaitForExit so the pipe cannot fill and block pdftotext.
    ''' </summary>
    Private Function Pdftext(rpt As GrapeCity.ActiveReports.SectionReport) As String
        Assert.NotNull(rpt)
        Dim pdf As String = Path.Combine(db.Dir, Guid.NewGuid().ToString("N") & ".pdf")
        Call New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport().Export(rpt.Document, pdf)
        Dim p As New Process
        p.StartInfo = New ProcessStartInfo("pdftotext", "-enc UTF-8 -layout """ & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        p.Start()
        Dim text As String = New StreamReader(p.StandardOutput.BaseStream, System.Text.Encoding.UTF8).ReadToEnd()
        p.WaitForExit()
        Return text
    End Function

    ' The owners selection (RadioButton1) with the test owner checked, as closing the owner list leaves it.
    Private Function Ägarurval(rd As Rapporter.RapportData.IRapportData) As Object
        Dim sel As Object = rd.GetRapportSelektering(db.Conn, "")
        CType(Find(sel, "RadioButton1"), RadioButton).Checked = True
        sel.ägcoll = New cl_skapa.ÄGCollection From {db.Ägare}
        Return sel
    End Function

    ''' <summary>
    ''' In a custom format string "-" is a literal, so the stored strings are yyyy-MM-dd whatever
    ''' the culture's date separator.
    ''' </summary>
    Private Shared Sub SättPeriod(sel As Object, from As Date, tom As Date)
        Dim r As New Rapporter.Rapportdatum
        r.From = from.ToString("yyyy-MM-dd")
        r.Tom = tom.ToString("yyyy-MM-dd")
        sel.period = r
    End Sub

    <Fact>
    Public Sub Atgarder_ListsTheActionsOfThePeriod_WithCostTotals()
        Dim rd = Plugin(Of Rpt_Atgarder.ActionReportData)()
        Dim sel As Object = Ägarurval(rd)
        ' November takes in the actions of 11-10 and 11-20. The October inspection, with 900 in
        ' work, stays out, which the 3 300 total relies on.
        SättPeriod(sel, #11/1/2026#, #11/30/2026#)
        Dim text As String = Rapporttext(rd)
        Assert.Contains("Byte av kran", text)
        Assert.Contains("Målning av hall", text)
        Assert.Contains("1 650,00", text)   ' material 450 + 1200
        Assert.Contains("3 300,00", text)   ' work 800 + 2500
    End Sub

    <Fact>
    Public Sub ObetaldaAvier_ListsNoticesUnpaidOnTheDate_WithTheirRest()
        Dim rd = Plugin(Of Rpt_ObetaldaAvier.UnpaidNoticeReport)()
        Dim sel As Object = Ägarurval(rd)
        ' A one-day period: the report is asked for the state on that date.
        SättPeriod(sel, #12/14/2026#, #12/14/2026#)
        Dim text As String = Rapporttext(rd)
        Assert.Contains("5001", text)
        Assert.Contains("5002", text)
        Assert.DoesNotContain("5003", text)  ' paid before the date
        Assert.Contains("6 500,00", text)    ' rest 5100 + 1400
    End Sub

    <Fact>
    Public Sub Fel_ListsTheFaultReportsOfThePeriod_WithTheirActions()
        Dim rd = Plugin(Of Rpt_Fel.FaultReport)()
        Dim sel As Object = Ägarurval(rd)
        ' Fault reports are chosen by Skapad: the 11-05 report falls inside November.
        SättPeriod(sel, #11/1/2026#, #11/30/2026#)
        CType(Find(sel, "CheckBox1"), CheckBox).Checked = True
        Dim text As String = Rapporttext(rd)
        Assert.Contains("Droppande kran", text)
        Assert.Contains("Anna Andersson", text)
        Assert.Contains("Byte av kran", text)        ' the action booked on the fault
        Assert.DoesNotContain("Trasig dörr", text)   ' reported in October
    End Sub

    <Fact>
    Public Sub Hyresobjektlista_ListsTheOwnersUnits_WithAreaAndRentTotals()
        Dim rd = Plugin(Of Rpt_Sollazo.HoListReportProvider)()
        Ägarurval(rd)
        Dim text As String = Rapporttext(rd)
        Assert.Contains("Hyresobjektlista", text)
        Assert.Contains("Lgh 1001", text)
        Assert.Contains("Lgh 2001", text)
        ' Lgh 2001's Hyra is 0, so the sum comes from the two rental flats.
        Assert.Contains("11 500,00", text)   ' rent 5100 + 6400 + 0
    End Sub

    <Fact>
    Public Sub Lagenhetsforteckning_ListsTheCooperativesFlats_WithPledges()
        Dim rd = Plugin(Of Rpt_Lghförteckning.ApartmentListReport)()
        Ägarurval(rd)
        Dim text As String = Rapporttext(rd)
        Assert.Contains("Lgh 2001", text)
        Assert.DoesNotContain("Lgh 1001", text)   ' a rental flat, not a cooperative one
        ' The Pantbrev row points to Hyresobjekt-ID 3, the third flat inserted (Lgh 2001), and to
        ' Långivare-ID 1, the only Externakontakter row.
        Assert.Contains("PB-17", text)            ' the pledge sub-report
        Assert.Contains("Swedbank", text)
        Assert.Matches("Bildades:\s*2019", text)   ' Föreningsuppgifter.Bildades, which the report binds
        ' The owner filter that GetRapport left in Prog, built from owner ID 1.
        Assert.Equal("(((Fastighetsägare.[Fastighetsägare-ID])=1))", db.Prog.genereraautorapport_mottagare)
    End Sub

    ' The one cooperative flat of the database is the single flat the report is run for, without a choice to make.
    <Fact>
    Public Sub Lagenhetsforteckning_TheOnlyCooperativeFlat_IsTheChosenSingleFlat()
        Dim rd = Plugin(Of Rpt_Lghförteckning.ApartmentListReport)()
        Dim sel As Control = rd.GetRapportSelektering(db.Conn, "")
        ' No flat is picked after checking RadioButton2; the report must still find one.
        CType(Find(sel, "RadioButton2"), RadioButton).Checked = True
        Dim text As String = Rapporttext(rd)
        Assert.Contains("Lgh 2001", text)
        Assert.Contains("PB-17", text)
    End Sub

    <Fact>
    Public Sub Reskontralista_ListsTheNoticesOfThePeriod_WithRestAndPayments()
        Dim rd = Plugin(Of Rpt_ReskLista.ResklistaReport)()
        Dim sel As Object = Ägarurval(rd)
        SättPeriod(sel, #11/1/2026#, #11/30/2026#)
        ' The Avirader row for notice 2 is a payment of 5000 on 2026-11-05, giving the Inbetalt
        ' line and its rest of 6400 − 5000 = 1400.
        CType(Find(sel, "CheckBox1"), CheckBox).Checked = True
        Dim text As String = Rapporttext(rd)
        Assert.Contains("5001", text)
        Assert.Contains("5002", text)
        Assert.DoesNotContain("5003", text)       ' December
        Assert.Contains("11 500,00", text)        ' amount 5100 + 6400
        Assert.Contains("6 500,00", text)         ' rest 5100 + 1400
        Assert.Contains("Inbetalt 2026-11-05", text)
    End Sub

    ' One tenant's list, then another tenant chosen in the list and the report run again.
    <Fact>
    Public Sub Reskontralista_AnotherTenantChosen_ListsThatTenantsNotices()
        Dim rd = Plugin(Of Rpt_ReskLista.ResklistaReport)()
        Dim sel As Control = rd.GetRapportSelektering(db.Conn, "")
        CType(Find(sel, "RadioButton3"), RadioButton).Checked = True
        CType(Find(sel, "DateTimePicker1"), DateTimePicker).Value = #11/1/2026#
        CType(Find(sel, "DateTimePicker2"), DateTimePicker).Value = #11/30/2026#
        Dim hg As ComboBox = CType(Find(sel, "ComboBox3"), ComboBox)
        ' The items are hyresgäst objects. StartsWith allows text after the name. FindIndex gives
        ' −1 when nothing matches, which clears the selection. The same control is reused for the
        ' second run.
        hg.SelectedIndex = hg.Items.Cast(Of cl_skapa.hyresgäst)().ToList().FindIndex(Function(h) h.Namn.StartsWith("Anna Andersson"))
        Assert.Contains("5001", Rapporttext(rd))
        hg.SelectedIndex = hg.Items.Cast(Of cl_skapa.hyresgäst)().ToList().FindIndex(Function(h) h.Namn.StartsWith("Bertil Berg"))
        Dim text As String = Rapporttext(rd)
        Assert.Contains("5002", text)
        Assert.DoesNotContain("5001", text)
    End Sub

    <Fact>
    Public Sub RumOchUtrustning_ListsEachUnitsRoomsAndEquipment_OnTheDate()
        Dim rd = Plugin(Of Rpt_RumoUtr.RoomEquipmentReport)()
        Dim sel As Object = Ägarurval(rd)
        ' On the chosen date the dishwasher's Tom is still open, while the other stove's Tom is
        ' 2024-01-01, before that date.
        CType(Find(sel, "DateTimePicker1"), DateTimePicker).Value = #12/1/2026#
        Dim text As String = Rapporttext(rd)
        Assert.Contains("Rum: Kokvrå", text)
        Assert.Contains("Diskmaskin Bosch", text)
        Assert.DoesNotContain("Vedspis", text)    ' removed before the date; no history asked for
    End Sub

    <Fact>
    Public Sub Sokande_ListsTheApplicants_WithTheirWishes()
        Dim rd = Plugin(Of Rpt_Sokande.ApplicantReport)()
        ' The control is created only so the plug-in has one; the default selection is kept.
        rd.GetRapportSelektering(db.Conn, "")
        Dim text As String = Rapporttext(rd)
        Assert.Contains("Bertil Berg", text)
        ' The Sökande row has tenant 2 as applicant and tenant 1 as co-applicant.
        Assert.Contains("Anna Andersson", text)   ' co-applicant
        Assert.Contains("Centrum", text)
    End Sub

    <Fact>
    Public Sub InAvflyttning_ListsMovesInThePeriod()
        Dim rd = Plugin(Of Rpt_UtflInfl.MovementListReport)()
        Dim sel As Object = Ägarurval(rd)
        ' Agreement 2 starts 2026-11-01, inside the period. Agreement 1 started in 2021 and so is
        ' not a move in this period.
        SättPeriod(sel, #11/1/2026#, #12/31/2026#)
        Dim text As String = Rapporttext(rd)
        Assert.Contains("Bertil Berg", text)
        Assert.Contains("Inflyttning", text)      ' moved in 2026-11-01 (and gave notice for 2026-12-31)
        Assert.DoesNotContain("Anna Andersson", text)
    End Sub

    <Fact>
    Public Sub AvtalOchDebitering_UnitsWithNoRunningAgreement_AreListedVacant_InTheOwnersTotal()
        Dim rd = Plugin(Of Rpt_Avtal.AgreementReportProvider)()
        Dim sel As Object = Ägarurval(rd)
        SättPeriod(sel, #12/14/2026#, #12/14/2026#)
        Dim text As String = Rapporttext(rd)
        Assert.Contains("Lgh 1001", text)
        Assert.Contains("Outhyrt", text)
        Assert.Contains("11 500 kr", text)        ' vacant rent 5100 + 6400 + 0
    End Sub

    ' A scheduled e-mail job whose mail server does not answer: the run says it failed and the job stays due.
    <Fact>
    Public Sub Hyresobjektlista_ScheduledMailThatFails_IsAFailureAndKeepsTheDate()
        Dim rd = Plugin(Of Rpt_Sollazo.HoListReportProvider)()
        Ägarurval(rd)
        ' The flag is on only around GetRapport, which leaves the query in genereraautorapport_sql
        ' and the date in genereraautorapport_dat for the job row below.
        db.Prog.genereraautorapport = True
        rd.GetRapport(db.Conn, False)
        db.Prog.genereraautorapport = False
        Dim port As Integer = LedigPort()
        Dim idag As String = Today.ToString("yyyy-MM-dd")
        db.Conn.Execute("INSERT INTO Settings (smtp, smtp_port, smtp_default) VALUES ('127.0.0.1', " & port & ", 0)")
        db.Conn.Execute("INSERT INTO AutoGenRapporter (Rapport, ersätt, visningsnamn, Datum, Tid, intervall, parametrar, rappdatum, rappfrom, rapptom, rappsql, dagar, månader, SkapadAv, Media, mottagare, mapp) " &
                        "VALUES ('Hyresobjektlista', 0, '', '" & idag & "', '06:00', 'Dagligen', '', '" & db.Prog.genereraautorapport_dat & "', '', '', '" & db.Prog.genereraautorapport_sql.Replace("'", "''") & "', 0, 0, 0, 'epost', 'styrelsen@test.local', '')")
        Dim rs As New ADODB.Recordset
        Try
            db.Prog.smtp = "127.0.0.1"
            db.Prog.portalförvaltar_epost = "forvaltare@test.local"
            ' MAX([Auto-ID]) picks the newest row, the job just inserted.
            rs.Open("SELECT MAX([Auto-ID]) AS id FROM AutoGenRapporter", db.Conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            Dim id As String = CStr(rs.Fields("id").Value)
            rs.Close()
            ' After the failed send, the job's Datum must still be today.
            Assert.StartsWith("0:", rd.PrintRapport(db.Conn, id, "", "", "", ""))
            rs.Open("SELECT Datum FROM AutoGenRapporter WHERE [Auto-ID] = " & id, db.Conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            Assert.Equal(idag, CStr(rs.Fields("Datum").Value))
            rs.Close()
        Finally
            db.Prog.smtp = ""
            db.Prog.portalförvaltar_epost = ""
            db.Conn.Execute("DELETE FROM Settings")
            db.Conn.Execute("DELETE FROM AutoGenRapporter")
        End Try
    End Sub

    <Fact>
    Public Sub Debiteringslista_ListsTheAgreementsRunningInThePeriod()
        Dim rd = Plugin(Of Rpt_DeblistaYear.DebitListReport)()
        Dim sel As Object = Ägarurval(rd)
        SättPeriod(sel, #11/1/2026#, #11/30/2026#)
        Dim text As String = Rapporttext(rd)
        Assert.Contains("Anna Andersson", text)
        Assert.Contains("Bertil Berg", text)
        Assert.Contains("Lgh 1002", text)
    End Sub

    ' The monthly report (071 has no provider, so it runs as made) with one category chosen: the overdue notices count.
    <Fact>
    Public Sub Manadsrapport_ACategoryChosen_CountsTheOverdueNotices()
        ' The report is given its connection, settings, period and one category directly, where a
        ' provider would otherwise set them.
        Dim rpt As New Rpt_Monthreportfogel.HO_Lista With {.Conn = db.Conn, .progsettings = db.Prog,
            .datum = New Rapporter.Rapportdatum With {.From = "2026-11-01", .Tom = "2026-11-30"},
            .katcoll = New cl_skapa.KategoriCollection From {New cl_skapa.Kategori("Bostad", 1, "3011")}}
        Dim ds As New DataSet
        ' A separate OleDbConnection is built from the ADODB connection string. Fill opens and
        ' closes it. The rows are the owner-and-property join the report uses as its detail data.
        Call New OleDb.OleDbDataAdapter("SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn FROM Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]", New OleDb.OleDbConnection(db.Conn.ConnectionString)).Fill(ds)
        rpt.DataSource = ds
        rpt.DataMember = ds.Tables(0).TableName
        rpt.Run()
        ' Hyra, Aviserat, Inbetalt, Förfallet: notices 5001 and 5002 (5100 + 6400) unpaid before the period.
        Assert.Matches("101\s+11500\s+11500\s+\d+\s+11500\s", Pdftext(rpt))
    End Sub

    ' The monthly report: demands made in two runs of the period (notice 5001's, on 5 and 12 November) count 2 in Krav.
    <Fact>
    Public Sub Manadsrapport_DemandsOfTwoRuns_CountInKrav()
        ' Both demands are on notice 1 and inside November. They are deleted in Finally so other
        ' tests' counts are unaffected.
        db.Conn.Execute("INSERT INTO Krav ([Avi-ID], SkapadNär, Text) VALUES (1, '2026-11-05 10:00', 'Krav')")
        db.Conn.Execute("INSERT INTO Krav ([Avi-ID], SkapadNär, Text) VALUES (1, '2026-11-12 09:30', 'Krav')")
        Try
            Dim rpt As New Rpt_Monthreportfogel.HO_Lista With {.Conn = db.Conn, .progsettings = db.Prog,
                .datum = New Rapporter.Rapportdatum With {.From = "2026-11-01", .Tom = "2026-11-30"},
                .katcoll = New cl_skapa.KategoriCollection From {New cl_skapa.Kategori("[Alla]", 0, "")}}
            Dim ds As New DataSet
            Call New OleDb.OleDbDataAdapter("SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn FROM Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]", New OleDb.OleDbConnection(db.Conn.ConnectionString)).Fill(ds)
            rpt.DataSource = ds
            rpt.DataMember = ds.Tables(0).TableName
            rpt.Run()
            Dim text As String = Pdftext(rpt)
            ' AO and Krav, the row's last two columns.
            Assert.Matches("(?m)^\s*101\s.*\s2\s+2\s*$", text)
        Finally
            db.Conn.Execute("DELETE FROM Krav")
        End Try
    End Sub

    <Fact>
    Public Sub Atgarder_NoOwnerChecked_ShowsTheSelectionMessage_AndGivesNoReport()
        Dim rd = Plugin(Of Rpt_Atgarder.ActionReportData)()
        Dim sel As Object = rd.GetRapportSelektering(db.Conn, "")
        CType(Find(sel, "RadioButton1"), RadioButton).Checked = True
        sel.ägcoll = New cl_skapa.ÄGCollection
        Using svar As New Meddelandesvar
            ' GetRapport is called with False here, unlike Rapporttext.
            Assert.Null(rd.GetRapport(db.Conn, False))
            ' Single fails unless exactly one box was shown. Each entry starts with the form's
            ' title, so StartsWith checks the title.
            Assert.StartsWith("Fel", svar.Sett.Single())
        End Using
    End Sub
End Class

''' <summary>Answers the message boxes the plug-ins show (OK), as a user would, and keeps their titles.</summary>
Friend Class Meddelandesvar
    Implements IDisposable

    ''' <summary>
    ''' A WinForms timer, so Tick runs on the UI thread while a modal box pumps messages.
    ''' </summary>
    Private ReadOnly timer As New Timer With {.Interval = 100}
    Public ReadOnly Sett As New List(Of String)

    ''' <summary>
    ''' The timer starts as soon as the object is created, so the object is created right before the
    ''' call that may show a box.
    ''' </summary>
    Public Sub New()
        AddHandler timer.Tick, AddressOf Tick
        timer.Start()
    End Sub

    ''' <summary>
    ''' Unlike MedSvar, this closes the form instead of clicking a button and does not check
    ''' Visible. It records the title and every child control's text. ToList takes a snapshot
    ''' because Close changes OpenForms.
    ''' </summary>
    Private Sub Tick(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                Sett.Add(f.Text & ": " & String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                f.Close()
            End If
        Next
    End Sub

    ''' <summary>
    ''' The timer is stopped first so no Tick runs during disposal.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Stop()
        timer.Dispose()
    End Sub
End Class

''' <summary>One database for the plug-in tests: the program's schema (Skapatabeller) and a few rows of one owner.</summary>
Public Class ReportDb
    Implements IDisposable

    ''' <summary>
    ''' Folder for the shared database and every PDF the class exports.
    ''' </summary>
    Public ReadOnly Dir As String = TestHelpers.NewTempFolder()
    Public ReadOnly Conn As New ADODB.Connection
    Public ReadOnly Prog As New cl_skapa.progsettings
    Public ReadOnly Ägare As New cl_skapa.Fastägare(1, "Brf Tallen")
    Public ReadOnly Fastighet As cl_skapa.Fastighet

    ''' <summary>
    ''' Row order fixes the IDs the rows refer to. Hyresobjekt 1 and 2 are the rental flats, and Lgh
    ''' 2001, inserted later, is 3 (Pantbrev uses 3). Avier 1 to 3 are notices 5001 to 5003. The
    ''' INSERT…SELECT rows look up the Rum and Utrustning IDs by name, so those AutoNumber values
    ''' need not be known.
    ''' </summary>
    Public Sub New()
        Conn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(Dir, "rapporter.mdb") & ";")
        Call New cl_sql.DatabaseCreator().Skapatabeller(Conn)
        For Each sql As String In {
            "INSERT INTO Fastighetsägare (Namn) VALUES ('Brf Tallen')",
            "INSERT INTO Fastigheter (Fastighetsnummer, Fastighetsnamn, [Fastighetsägare-ID]) VALUES ('101', 'Tallgården', 1)",
            "INSERT INTO FastighetsAdresser ([Fastighets-ID], Gata, Postnr, Ort) VALUES (1, 'Tallvägen 3', '12345', 'Tallby')",
            "INSERT INTO Hyresobjekt (Namn, Lghnr, [Fastighets-ID], [Adress-ID], [Kategori-ID], [HyresobjektTyp-ID], Storlek, Hyra, Våning, [From], Tom) VALUES ('Lgh 1001', '1001', 1, 1, 1, 3, 61, 5100, '1', '2020-01-01', '____-__-__')",
            "INSERT INTO Hyresobjekt (Namn, Lghnr, [Fastighets-ID], [Adress-ID], [Kategori-ID], [HyresobjektTyp-ID], Storlek, Hyra, Våning, [From], Tom) VALUES ('Lgh 1002', '1002', 1, 1, 1, 4, 74, 6400, '2', '2020-01-01', '____-__-__')",
            "INSERT INTO Hyresgäster (Namn, Personnummer) VALUES ('Anna Andersson', '800101-1234')",
            "INSERT INTO Hyresgäster (Namn, Personnummer) VALUES ('Bertil Berg', '750202-2345')",
            "INSERT INTO Avtal ([Hyresgäst-ID], [Hyresobjekt-ID], Fromdatum, Tomdatum, Belopp, Uppsagt, Omförhandling) VALUES (1, 1, '2021-03-01', '____-__-__', 61200, 0, 0)",
            "INSERT INTO Avtal ([Hyresgäst-ID], [Hyresobjekt-ID], Fromdatum, Tomdatum, Belopp, Uppsagt, Omförhandling) VALUES (2, 2, '2026-11-01', '2026-12-31', 76800, -1, 0)",
            "INSERT INTO Avier (Avinummer, [Avtals-ID], [From], Tom, Belopp, FFDatum, Rest, Fullbetald, Period, Backad, Tilläggsavi) VALUES ('5001', 1, '2026-11-01', '2026-11-30', 5100, '2026-10-31', 5100, '____-__-__', 'November', 0, 0)",
            "INSERT INTO Avier (Avinummer, [Avtals-ID], [From], Tom, Belopp, FFDatum, Rest, Fullbetald, Period, Backad, Tilläggsavi) VALUES ('5002', 2, '2026-11-01', '2026-11-30', 6400, '2026-10-31', 1400, '____-__-__', 'November', 0, 0)",
            "INSERT INTO Avier (Avinummer, [Avtals-ID], [From], Tom, Belopp, FFDatum, Rest, Fullbetald, Period, Backad, Tilläggsavi) VALUES ('5003', 1, '2026-12-01', '2026-12-31', 5100, '2026-11-30', 0, '2026-11-25', 'December', 0, 0)",
            "INSERT INTO Åtgärder (ho, Datum, Beskrivning, Utförd, Materialkostnad, Arbetskostnad, Resekostnad, [Fel-ID]) VALUES (1, '2026-11-10', 'Byte av kran', -1, 450, 800, 100, 1)",
            "INSERT INTO Åtgärder (ho, Datum, Beskrivning, Utförd, Materialkostnad, Arbetskostnad, Resekostnad) VALUES (2, '2026-11-20', 'Målning av hall', 0, 1200, 2500, 0)",
            "INSERT INTO Åtgärder (ho, Datum, Beskrivning, Utförd, Materialkostnad, Arbetskostnad, Resekostnad) VALUES (2, '2026-10-02', 'Besiktning', -1, 0, 900, 0)",
            "INSERT INTO Felanmälningar ([Fastighets-ID], [Hyresobjekt-ID], Skapad, Beskrivning, Namn, Utförd) VALUES (1, 1, '2026-11-05', 'Droppande kran', 'Anna Andersson', '')",
            "INSERT INTO Felanmälningar ([Fastighets-ID], [Hyresobjekt-ID], Skapad, Beskrivning, Namn, Utförd) VALUES (1, 2, '2026-10-05', 'Trasig dörr', 'Bertil Berg', '')",
            "INSERT INTO Avirader ([Avi-ID], Datum, Belopp1, betalning) VALUES (2, '2026-11-05', 5000, -1)",
            "INSERT INTO Hyresobjekt (Namn, Lghnr, [Fastighets-ID], [Adress-ID], [Kategori-ID], [HyresobjektTyp-ID], Storlek, Hyra, insats, Våning, [From], Tom) VALUES ('Lgh 2001', '2001', 1, 1, 6, 3, 58, 0, 450000, '3', '2020-01-01', '____-__-__')",
            "INSERT INTO Föreningsuppgifter ([Fastighetsägare-ID], ekonomiskplan, Bildades) VALUES (1, '2019-05-01', '2019')",
            "INSERT INTO Externakontakter (Namn, Orgnummer, långivare) VALUES ('Swedbank', '502017-7753', -1)",
            "INSERT INTO Pantbrev ([Hyresobjekt-ID], [Långivare-ID], nr, [From], Tom) VALUES (3, 1, 'PB-17', '2022-06-01', '____-__-__')",
            "INSERT INTO Rum (Namn) VALUES ('Kokvrå')",
            "INSERT INTO Utrustning (Namn) VALUES ('Diskmaskin')",
            "INSERT INTO Utrustning (Namn) VALUES ('Vedspis')",
            "INSERT INTO Hyresobjektsrum ([Hyresobjekt-ID], [Rum-ID]) SELECT 1, [Rum-ID] FROM Rum WHERE Namn = 'Kokvrå'",
            "INSERT INTO Hyresobjektsutrustning ([Hyresobjekt-ID], [Utrustning-ID], [Rum-ID], Modell, Installerad, Tom) SELECT 1, [Utrustning-ID], 0, 'Bosch', '2024-01-01', '____-__-__' FROM Utrustning WHERE Namn = 'Diskmaskin'",
            "INSERT INTO Hyresobjektsutrustning ([Hyresobjekt-ID], [Utrustning-ID], [Rum-ID], Modell, Installerad, Tom) SELECT 1, [Utrustning-ID], 0, 'Electrolux', '2015-01-01', '2024-01-01' FROM Utrustning WHERE Namn = 'Vedspis'",
            "INSERT INTO Sökande ([Sökande-ID], [Hyresgäst-ID], [Medsökande-ID], [Kategori-ID], Inlagd, Maxhyra, Minstorlek, Typer, Område) VALUES (1, 2, 1, 1, '2026-10-01', 7000, 50, '2 rok', 'Centrum')"}
            Conn.Execute(sql)
        Next
        ' Built with ID 1 and three units. Each HyresobjektID is Count + 1 before Add, giving 1, 2
        ' and 3 in the order the Hyresobjekt rows were inserted.
        Fastighet = New cl_skapa.Fastighet("101", "Tallgården", Ägare)
        Fastighet.ID = 1
        Fastighet.hocoll = New cl_skapa.HOCollection
        For Each namn As String In {"Lgh 1001", "Lgh 1002", "Lgh 2001"}
            Dim ho As New cl_skapa.hyresobjekt(namn)
            ho.HyresobjektID = Fastighet.hocoll.Count + 1
            Fastighet.hocoll.Add(ho)
        Next
        Prog.stegversion = 2
        ' The owner and property lists as the program's start fills them.
        RapporterMdiTests.LäsSomStarten(Prog, Conn)
    End Sub

    ''' <summary>
    ''' xUnit calls this once, after the last test of the class that uses the fixture.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Conn.Close()
    End Sub
End Class
