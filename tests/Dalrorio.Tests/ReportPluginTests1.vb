' Each test gets its own Jet database and drives one report plug-in the way the report host does.
' The constructor builds the schema, adds a handful of linked rows and builds a matching in-memory
' property. Plugin loads the plug-in's DLL by reflection, Del and Sätt reach the members of its
' selection control, and Kör runs GetRapport while a timer answers message boxes. PdfText exports
' the result and the tests match the text with regexes. The scheduled-run tests set
' prog.genereraautorapport around GetRapport(conn, False) to capture the query, store it as an
' AutoGenRapporter row, then call PrintRapport with print output pointed at the temp folder.
Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports Xunit

' Report plug-ins 015-049, each loaded by reflection from the Rapporter folder the build copies
' them into and driven as the report host drives it: properties set, GetRapportSelektering, the selection
' filled in, GetRapport; the report is exported to PDF and its text read with pdftotext. The database is
' made by cl_sql.DatabaseCreator.Skapatabeller with the few rows below.
<Collection("WinForms")>
Public Class ReportPluginTests1
    Implements IDisposable

    ''' <summary>
    ''' Holds the rapporter.mdb this instance opens and every PDF it exports. xUnit builds a new
    ''' instance for each test, so this field and the constructor's setup run once per test.
    ''' </summary>
    Private ReadOnly dir As String = TestHelpers.NewTempFolder()
    ''' <summary>
    ''' One connection used by the setup inserts, by the plug-ins and by the tests' own queries;
    ''' Dispose closes it.
    ''' </summary>
    Private ReadOnly conn As New ADODB.Connection
    ''' <summary>
    ''' Given to every plug-in in Plugin. Tests change fields on it (glömejdagar,
    ''' genereraautorapport) and read genereraautorapport_sql from it after GetRapport.
    ''' </summary>
    Private ReadOnly prog As New cl_skapa.progsettings
    Private ReadOnly ägare As New cl_skapa.Fastägare(1, "Brf Testgården")
    ''' <summary>
    ''' Assigned in the constructor with ID 1, the [Fastighets-ID] that every inserted row refers
    ''' to.
    ''' </summary>
    Private ReadOnly eken As cl_skapa.Fastighet

    ''' <summary>
    ''' The order matters: the schema must exist before the inserts, and the inserts refer to
    ''' earlier rows by IDs 1 and 2, so the rows must keep this order.
    ''' </summary>
    Public Sub New()
        conn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(dir, "rapporter.mdb") & ";")
        Call New cl_sql.DatabaseCreator().Skapatabeller(conn)
        ' Flat 1001 is let under agreement A-100 at 96000 and has the second tenant as
        ' co-resident, while flat 1002 has no agreement and so is vacant. Open end dates are
        ' written as '____-__-__', the text the reports print for them.
        For Each sql As String In {
            "INSERT INTO Fastighetsägare (Namn, KundnrAG) VALUES ('Brf Testgården', '4711')",
            "INSERT INTO Fastigheter (Fastighetsnummer, Fastighetsnamn, [Fastighetsägare-ID]) VALUES ('0001', 'Eken', 1)",
            "INSERT INTO FastighetsAdresser ([Fastighets-ID], Gata, Postnr, Ort) VALUES (1, 'Ekvägen 1', '12345', 'Byn')",
            "INSERT INTO Hyresgäster (Namn, Personnummer) VALUES ('Anna Andersson', '800101-1234')",
            "INSERT INTO Hyresgäster (Namn, Personnummer) VALUES ('Bertil Berg', '750202-5678')",
            "INSERT INTO Hyresobjekt (Namn, [Fastighets-ID], [Kategori-ID], [HyresobjektTyp-ID], Storlek, Hyra, Lghnr, Våning, [Adress-ID], Tom) VALUES ('Lgh 1001', 1, 1, 3, 65, 96000, '1001', '1', 1, '____-__-__')",
            "INSERT INTO Hyresobjekt (Namn, [Fastighets-ID], [Kategori-ID], [HyresobjektTyp-ID], Storlek, Hyra, Lghnr, Våning, [Adress-ID], Tom) VALUES ('Lgh 1002', 1, 1, 1, 45, 60000, '1002', '2', 1, '____-__-__')",
            "INSERT INTO Avtal (Avtalsnr, [Hyresgäst-ID], [Hyresobjekt-ID], Fromdatum, Tomdatum, Belopp, SOLRANIA, Månader) VALUES ('A-100', 1, 1, '2020-01-01', '____-__-__', 96000, 1, 12)",
            "INSERT INTO Avtalsrader ([Avtals-ID], Belopp, Fromdatum, Tomdatum, Momssats) VALUES (1, 96000, '2020-01-01', '____-__-__', 0)",
            "INSERT INTO Åtgärdskoder ([Kod-ID], Namn) VALUES (7, 'Målning')",
            "INSERT INTO PlaneradeÅtgärder ([Fastighets-ID], [Kod-ID], [Intervall-ID], caKostnad, Senastutförd) VALUES (1, 7, 5, 5000, '2024-03-10')",
            "INSERT INTO Medboende ([Avtals-ID], [Hyresgäst-ID]) VALUES (1, 2)"}
            conn.Execute(sql)
        Next
        ' The property the tests put in a selection's fastcoll; its ID must equal the database
        ' row's ID (1) for the plug-ins' filters to match it.
        eken = New cl_skapa.Fastighet("0001", "Eken", ägare)
        eken.ID = 1
        prog.stegversion = 2
        ' The owner and property lists as the program's start fills them.
        RapporterMdiTests.LäsSomStarten(prog, conn)
    End Sub

    ''' <summary>
    ''' Only closes the connection; the temp folder and its files stay behind.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        conn.Close()
    End Sub

    ' The plug-in in <dll> as the host makes it (frmRapporter.RegisterApplicationModule / SideBar1_ItemClick).
    Private Function Plugin(dll As String) As Rapporter.RapportData.IRapportData
        Dim root = AppDomain.CurrentDomain.BaseDirectory
        ' TrimEnd removes the separator that BaseDirectory ends with; without it the first
        ' GetDirectoryName call would only strip that separator instead of moving up a folder.
        Do Until Directory.Exists(Path.Combine(root, "014_Rapporter"))
            root = Path.GetDirectoryName(root.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim folder = Path.Combine(root, "014_Rapporter", "src", "bin", "Debug", "Rapporter")
        Dim asm = Assembly.LoadFrom(Path.GetFullPath(Path.Combine(folder, dll)))
        ' Takes the first concrete type that implements IRapportData. First throws if the DLL has
        ' none, and GetTypes throws if a type cannot be loaded.
        Dim typ = asm.GetTypes().First(Function(t) GetType(Rapporter.RapportData.IRapportData).IsAssignableFrom(t) AndAlso Not t.IsAbstract)
        ' Needs a public parameterless constructor, as the host uses.
        Dim rd = CType(Activator.CreateInstance(typ), Rapporter.RapportData.IRapportData)
        ' The same three properties the host sets before asking for the selection control. Avtcol
        ' starts empty unless a test adds agreements.
        rd.Avtcol = New cl_skapa.AvtalCollection
        rd.version = "test"
        rd.progsettings = prog
        Return rd
    End Function

    ' A member of the selection control (the designer's controls are Friend): field or property by name.
    Private Shared Function Del(o As Object, name As String) As Object
        Const flags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.IgnoreCase
        Dim p = o.GetType().GetProperty(name, flags)
        If p IsNot Nothing Then Return p.GetValue(o, Nothing)
        Return o.GetType().GetField(name, flags).GetValue(o)
    End Function

    ''' <summary>
    ''' Tries a field before a property, the reverse of Del. It is also used on a control that Del
    ''' returned, to set that control's Value property.
    ''' </summary>
    Private Shared Sub Sätt(o As Object, name As String, value As Object)
        Const flags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.IgnoreCase
        Dim f = o.GetType().GetField(name, flags)
        If f IsNot Nothing Then f.SetValue(o, value) Else o.GetType().GetProperty(name, flags).SetValue(o, value, Nothing)
    End Sub

    ''' <summary>
    ''' A new collection on each call holding only eken, which is what a property choice leaves in
    ''' fastcoll.
    ''' </summary>
    Private Function Fastigheter() As cl_skapa.FastCollection
        Dim c As New cl_skapa.FastCollection
        c.Add(eken)
        Return c
    End Function

    ' The report's text: exported to PDF as the host's Save does, read back with pdftotext.
    Private Function PdfText(rap As GrapeCity.ActiveReports.SectionReport) As String
        Assert.NotNull(rap)
        Dim pdf = Path.Combine(dir, Guid.NewGuid().ToString("N") & ".pdf")
        Call New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport().Export(rap.Document, pdf)
        Dim psi As New ProcessStartInfo("pdftotext", "-layout """ & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = System.Text.Encoding.UTF8}
        Using p = Process.Start(psi)
            Dim text = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return text
        End Using
    End Function

    ' Runs GetRapport while a WinForms timer answers its message boxes with OK; returns the report and the texts seen.
    Private Function MedSvar(run As Func(Of GrapeCity.ActiveReports.SectionReport), ByRef sett As List(Of String)) As GrapeCity.ActiveReports.SectionReport
        Dim texter As New List(Of String)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   ' ToList takes a snapshot, because the click closes the form
                                   ' and changes OpenForms while the loop runs.
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If f.Visible AndAlso f.GetType().Name = "MessageBoxForm" Then
                                           Dim fält = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                           ' Reads the private msgbox_text field when it exists;
                                           ' otherwise the form's title is recorded.
                                           texter.Add(If(fält Is Nothing, f.Text, CStr(fält.GetValue(f))))
                                           f.Controls.OfType(Of Button).First().PerformClick()
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            Return run()
        Finally
            timer.Stop()
            sett = texter
        End Try
    End Function

    ' GetRapport as the host's Preview calls it; a message box it shows is answered and reported on failure.
    Private Function Kör(rd As Rapporter.RapportData.IRapportData) As GrapeCity.ActiveReports.SectionReport
        Dim sett As List(Of String) = Nothing
        Dim rap = MedSvar(Function() rd.GetRapport(conn, True), sett)
        Assert.True(rap IsNot Nothing, "Ingen rapport: " & String.Join(" | ", sett))
        Return rap
    End Function

    <Fact>
    Public Sub Autogiro_lists_the_properties_autogiro_tenants()
        ' The Autogiro row belongs to tenant 1, the holder of agreement A-100 on Lgh 1001, which
        ' is why the regex expects those values on one line.
        Dim rd = Plugin("RptSolrania.dll")
        conn.Execute("INSERT INTO Autogiro ([Hyresgäst-ID], clearing, konto, Betaldag, betnr) VALUES (1, '8327', '1234567', 28, '5566')")
        Dim sel = rd.GetRapportSelektering(conn, "")
        CType(Del(sel, "RadioButton3"), RadioButton).Checked = True
        Dim text = PdfText(Kör(rd))
        Assert.Contains("Autogiro - hyresgäster", text)
        Assert.Matches("5566\s+Anna Andersson\s+800101-1234\s+8327\s+1234567\s+28\s+A-100\s+Lgh 1001", text)
        Assert.Contains("Brf Testgården", text)
    End Sub

    <Fact>
    Public Sub Avtalslista_shows_each_object_with_its_agreement_or_vacant_and_the_sums()
        Dim rd = Plugin("RptAvtalslistaAlrivel.dll")
        ' Checks the key the plug-in reports through nyckel, compared as a literal.
        Assert.Equal("ALRIVEL20080303", rd.nyckel)
        Dim sel = rd.GetRapportSelektering(conn, "")
        CType(Del(sel, "DateTimePicker1"), DateTimePicker).Value = New Date(2024, 6, 1)
        Dim text = PdfText(Kör(rd))
        ' The class [  ] holds two different space characters, so either separator the number
        ' format may put in 96 000 is accepted.
        Assert.Matches("Lgh 1001\s+2 rok\s+65\s+A-100\s+Anna Andersson\s+2020-01-01\s+____-__-__\s+96[  ]000,00", text)
        Assert.Matches("Lgh 1002\s+1 rok\s+45\s+Vakant", text)
        ' 110,00 is the area 65 + 45 of both flats. The amount 96 000 comes only from the let
        ' flat, because 1002 has no agreement.
        Assert.Matches("Totalt\s+110,00\s+96[  ]000,00", text)
    End Sub

    <Fact>
    Public Sub Garantitider_lists_warranties_running_out_within_the_period()
        ' One warranty ends two months after today, computed when the test runs, so the expected
        ' date moves with the clock. The other ended in 2012 and must not be listed.
        conn.Execute("INSERT INTO Hyresobjektsutrustning ([Hyresobjekt-ID], [Utrustning-ID], Leverantör, Modell, Installerad, Garantiförfaller, Tom) VALUES (1, 1, 'Spisbolaget', 'S-200', '2023-05-01', '" & Now.AddMonths(2).ToString("yyyy-MM-dd") & "', '____-__-__')")
        conn.Execute("INSERT INTO Hyresobjektsutrustning ([Hyresobjekt-ID], [Utrustning-ID], Leverantör, Modell, Installerad, Garantiförfaller, Tom) VALUES (1, 6, 'Kylbolaget', 'K-1', '2010-05-01', '2012-05-01', '____-__-__')")
        ' Set before the plug-in is made. The warranty that is listed ends at most 62 days ahead,
        ' and the other ended years before.
        prog.glömejdagar = 90
        Dim rd = Plugin("RptGarantitider.dll")
        Dim sel = rd.GetRapportSelektering(conn, "")
        CType(Del(sel, "RadioButton2"), RadioButton).Checked = True
        Sätt(sel, "fastcoll", Fastigheter())
        Dim text = PdfText(Kör(rd))
        Assert.Matches(Now.AddMonths(2).ToString("yyyy-MM-dd") & "\s+Spis\s+Spisbolaget\s+S-200\s+2023-05-01\s+Lgh 1001", text)
        Assert.DoesNotContain("Kylbolaget", text)
    End Sub

    ' A schedule saved 30 days ago without expired warranties: a warranty that ran out since then is not in today's run.
    <Fact>
    Public Sub Garantitider_scheduled_run_leaves_out_a_warranty_expired_since_it_was_saved()
        ' d(n) is today plus n days as yyyy-MM-dd, the form the saved query's dates are matched
        ' and replaced in.
        Dim d = Function(n As Integer) Now.AddDays(n).ToString("yyyy-MM-dd")
        conn.Execute("INSERT INTO Hyresobjektsutrustning ([Hyresobjekt-ID], [Utrustning-ID], Leverantör, Modell, Installerad, Garantiförfaller, Tom) VALUES (1, 1, 'Spisbolaget', 'S-200', '2023-05-01', '" & d(-10) & "', '____-__-__')")
        prog.glömejdagar = 90
        Dim rd = Plugin("RptGarantitider.dll")
        Dim sel = rd.GetRapportSelektering(conn, "")
        CType(Del(sel, "RadioButton2"), RadioButton).Checked = True
        Sätt(sel, "fastcoll", Fastigheter())
        ' With the flag on, GetRapport(conn, False) leaves the report's query in
        ' prog.genereraautorapport_sql. The flag is turned off again at once so later calls run
        ' normally.
        prog.genereraautorapport = True
        rd.GetRapport(conn, False)
        prog.genereraautorapport = False
        ' Shifts the saved query back 30 days: today becomes today−30 and today+90 becomes
        ' today+60. A warranty that ended 10 days ago lies inside that old window (−30 to +60),
        ' but today's run must still leave it out. This works only if the query contains those
        ' date literals.
        Dim sparad = prog.genereraautorapport_sql.Replace(d(90), d(60)).Replace(d(0), d(-30))
        ' Single quotes in the query are doubled for the SQL string literal. The table is new, so
        ' this row is the one PrintRapport is given as "1".
        conn.Execute("INSERT INTO AutoGenRapporter (Rapport, ersätt, visningsnamn, Datum, Tid, intervall, parametrar, rappdatum, rappfrom, rapptom, rappsql, dagar, månader, SkapadAv, Media, mottagare, mapp) " &
                     "VALUES ('Garantitider', 0, '', '" & d(0) & "', '06:00', 'Dagligen', '', '', '', '', '" & sparad.Replace("'", "''") & "', 0, 0, 0, 'skriv', '', '')")
        Dim förra As String = Environment.GetEnvironmentVariable("DALRORIO_PRINTDIR")
        ' Print output goes to the temp folder. The Finally block puts back the earlier value, and
        ' setting Nothing removes the variable when there was none.
        Environment.SetEnvironmentVariable("DALRORIO_PRINTDIR", Path.Combine(dir, "print"))
        Try
            Using dialoger As New DialogAnswerer
                Assert.Equal("1:", rd.PrintRapport(conn, "1", "", "", "", ""))   ' no rows
            End Using
        Finally
            Environment.SetEnvironmentVariable("DALRORIO_PRINTDIR", förra)
        End Try
    End Sub

    ''' <summary>
    ''' Both tenants are expected: the agreement holder and the Medboende row that links tenant 2 to
    ''' agreement 1. Flat 1002 has no agreement, so it is absent.
    ''' </summary>
    <Fact>
    Public Sub Trapplista_lists_floor_flat_and_all_tenants_of_the_agreement()
        Dim rd = Plugin("RptTrapplista.dll")
        Dim sel = rd.GetRapportSelektering(conn, "")
        Sätt(sel, "fastcoll", Fastigheter())
        Dim text = PdfText(Kör(rd))
        Assert.Contains("Ekvägen 1", text)
        Assert.Matches("1\s+1001\s+Bostad\s+Anna Andersson, Bertil Berg", text)
        Assert.DoesNotContain("1002", text)
    End Sub

    <Fact>
    Public Sub Lediga_objekt_lists_the_vacant_object_with_its_rent()
        ' Only flat 1002 has no agreement. 60 000 is its Hyra column.
        Dim rd = Plugin("RptLedigaobjekt.dll")
        Dim sel = rd.GetRapportSelektering(conn, "")
        CType(Del(sel, "RadioButton2"), RadioButton).Checked = True
        Sätt(sel, "fastcoll", Fastigheter())
        Dim text = PdfText(Kör(rd))
        Assert.Matches("Lgh 1002\s+Ekvägen 1\s+Byn\s+1 rok\s+Bostad\s+45\s+60[  ]000,00", text)
        Assert.DoesNotContain("Lgh 1001", text)
    End Sub

    ' A schedule made from the report (its query as GetRapport leaves it for the wizard) on day 31 of each month, run by
    ' the report agent (056) runs it after 31 January: the next run is the last day of February.
    <Fact>
    Public Sub Lediga_objekt_scheduled_on_day_31_moves_to_the_last_day_of_a_short_month()
        ' The interval 'Dag=31' with Datum 2025-01-31 asks for the next run on day 31. February
        ' has no such day, so the stored Datum is expected to become 2025-02-28.
        Dim rd = Plugin("RptLedigaobjekt.dll")
        Dim sel = rd.GetRapportSelektering(conn, "")
        CType(Del(sel, "RadioButton2"), RadioButton).Checked = True
        Sätt(sel, "fastcoll", Fastigheter())
        prog.genereraautorapport = True
        rd.GetRapport(conn, False)
        prog.genereraautorapport = False
        conn.Execute("INSERT INTO AutoGenRapporter (Rapport, ersätt, visningsnamn, Datum, Tid, intervall, parametrar, rappdatum, rappfrom, rapptom, rappsql, dagar, månader, SkapadAv, Media, mottagare, mapp) " &
                     "VALUES ('Lediga objekt', 0, '', '2025-01-31', '06:00', 'Dag=31', '', '', '', '', '" & prog.genereraautorapport_sql.Replace("'", "''") & "', 0, 0, 0, 'skriv', '', '')")
        Dim svar As String
        Dim förra As String = Environment.GetEnvironmentVariable("DALRORIO_PRINTDIR")
        Environment.SetEnvironmentVariable("DALRORIO_PRINTDIR", Path.Combine(dir, "print"))
        Try
            Using dialoger As New DialogAnswerer
                svar = rd.PrintRapport(conn, "1", "", "", "", "")
            End Using
        Finally
            Environment.SetEnvironmentVariable("DALRORIO_PRINTDIR", förra)
        End Try
        Assert.Equal("-1:", svar)
        ' The table holds only this one row, so the first record is the job that was just run.
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT Datum FROM AutoGenRapporter", conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        Assert.Equal("2025-02-28", CStr(rs.Fields("Datum").Value))
        rs.Close()
    End Sub

    <Fact>
    Public Sub Budget_sums_twelve_months_of_agreement_rows_and_the_rent_of_what_is_not_let()
        Dim rd = Plugin("RptBudget.dll")
        ' The ID 1 matches the agreement row. Without it, Avtcol would stay empty.
        rd.Avtcol.Add(New cl_skapa.avtal With {.ID = 1})   ' the host hands over the program's agreements
        Dim sel = rd.GetRapportSelektering(conn, "")
        CType(Del(sel, "RadioButton2"), RadioButton).Checked = True
        Sätt(sel, "fastcoll", Fastigheter())
        CType(Del(sel, "DateTimePicker1"), DateTimePicker).Value = New Date(2025, 1, 1)
        Dim text = PdfText(Kör(rd))
        ' A start of 2025-01-01 from DateTimePicker1 gives a twelve-month period ending
        ' 2025-12-31.
        Assert.Contains("Period: 2025-01-01 - 2025-12-31", text)
        ' 96 000 is the let flat's agreement row and 60 000 is the Hyra of vacant flat 1002. Both
        ' are Bostad, so the totals line repeats the same figures.
        Assert.Matches("Bostad\s+96[  ]000,00\s+0,00\s+60[  ]000,00", text)
        Assert.Matches("Totalt\s+96[  ]000,00\s+0,00\s+60[  ]000,00", text)
    End Sub

    <Fact>
    Public Sub Planerade_kostnader_counts_an_action_in_each_year_it_falls_due()
        Dim rd = Plugin("RptPAkostnader.dll")
        Dim sel = rd.GetRapportSelektering(conn, "")
        CType(Del(sel, "RadioButton3"), RadioButton).Checked = True
        Sätt(sel, "fastcoll", Fastigheter())
        ' The period is put straight into the selection's period field, covering two whole years.
        Sätt(sel, "period", New Rapporter.Rapportdatum With {.From = "2025-01-01", .Tom = "2026-12-31"})
        Dim text = PdfText(Kör(rd))
        ' The planned action costs 5000 and is expected once in 2025 and once in 2026, giving a
        ' total of 2 × 5000 = 10 000.
        Assert.Matches("År 2025\s+0001, Eken\s+Målning \(1 st\): 5[  ]000,00\s+5[  ]000,00", text)
        Assert.Contains("År 2026", text)
        Assert.Matches("Totalt\s+10[  ]000,00", text)
    End Sub

    <Fact>
    Public Sub Kostnadsdiagram_charts_each_year_and_sums_per_action()
        Dim rd = Plugin("Rpt_PÅGraf.dll")
        Dim sel = rd.GetRapportSelektering(conn, "")
        CType(Del(sel, "RadioButton2"), RadioButton).Checked = True
        Sätt(sel, "fastcoll", Fastigheter())
        Dim text = PdfText(Kör(rd))
        ' The years are taken from Now, so the expected labels follow the year the test runs in.
        ' Three years at 5000 each give the 15 000 asserted below.
        For i As Integer = 0 To 2
            Assert.Matches(Now.AddYears(i).Year & "\s+5[  ]000,00", text)
        Next
        Assert.Matches("Målning\s+15[  ]000,00", text)
        Assert.Matches("Totalt\s+15[  ]000,00", text)
    End Sub

    <Fact>
    Public Sub Teknisk_information_shows_the_objects_equipment_and_actions()
        conn.Execute("INSERT INTO Hyresobjektsutrustning ([Hyresobjekt-ID], [Utrustning-ID], Leverantör, Modell, Installerad, Garantiförfaller, [From], Tom) VALUES (1, 1, 'Spisbolaget', 'S-200', '2023-05-01', '2028-05-01', '2023-05-01', '____-__-__')")
        ' Jet stores True as −1, so Utförd −1 is a finished action, printed as Ja.
        conn.Execute("INSERT INTO Åtgärder (ho, Datum, Beskrivning, Utförd, Materialkostnad, Arbetskostnad, Resekostnad) VALUES (1, '2024-02-01', 'Bytt spisplatta', -1, 800, 1200, 0)")
        Dim rd = Plugin("RptTInfo.dll")
        Dim sel = rd.GetRapportSelektering(conn, "")
        CType(Del(sel, "RadioButton3"), RadioButton).Checked = True
        CType(Del(sel, "ComboBox3"), ComboBox).SelectedIndex = 0      ' Lgh 1001
        CType(Del(sel, "CheckBox1"), CheckBox).Checked = True         ' Inkludera åtgärder
        Dim text = PdfText(Kör(rd))
        Assert.Contains("Lgh 1001", text)
        ' The row's values, not where the heading "Garanti t.o.m." happens to wrap with the machine's font.
        Assert.Matches("Spis\s+Spisbolaget\s+S-200\s+2023-05-01\s", text)
        Assert.Matches("2028-05-01\s+2023-05-01", text)
        Assert.Matches("2024-02-01\s+Bytt spisplatta\s+Ja\s+800,00\s+1[  ]200,00", text)
    End Sub

    <Fact>
    Public Sub Serviceavtal_lists_the_propertys_service_agreements_with_supplier()
        conn.Execute("INSERT INTO Externakontakter (Namn, kontaktperson, Telefonvx) VALUES ('Hissbolaget AB', 'Kalle Hiss', '08-123')")
        conn.Execute("INSERT INTO Förlängning (Namn, Månader) VALUES ('1 år', 12)")
        conn.Execute("INSERT INTO Uppsägning (Namn, Månader) VALUES ('3 mån', 3)")
        ' The subqueries take the IDs of the rows just inserted, so the test does not depend on
        ' their AutoNumber values.
        conn.Execute("INSERT INTO Serviceavtal (Avtalstyp, Fastigheter, Fromdatum, Tomdatum, Belopp, Beloppstyp, [Kontakt-ID], [FörlängningsTid-ID], [UppsägningsTid-ID]) " &
                     "VALUES ('Hisservice', '1', '2024-01-01', '2025-12-31', 12000, 'per år', 1, (SELECT MAX([Förlängnings-ID]) FROM Förlängning), (SELECT MAX([Uppsägnings-ID]) FROM Uppsägning))")
        Dim rd = Plugin("RptServiceavtal.dll")
        Dim sel = rd.GetRapportSelektering(conn, "")
        CType(Del(sel, "RadioButton1"), RadioButton).Checked = True
        Sätt(sel, "fastcoll", Fastigheter())
        Dim text = PdfText(Kör(rd))
        Assert.Matches("Hisservice\s+2024-01-01\s+2025-12-31\s+12[  ]000,00\s+per år\s+3 mån\s+1 år\s+Hissbolaget AB\s+Kalle Hiss", text)
    End Sub

    <Fact>
    Public Sub Momsrapport_lists_an_unpaid_notice_of_the_period_with_its_vat()
        ' Account 2610 is set for owner 1 and equals Konto2 of the notice row, so its 2 500 is the
        ' VAT on the 12 500 notice (10 000 + 2 500).
        conn.Execute("INSERT INTO Bokföringskonton (MO, [Fastighetsägare-ID]) VALUES ('2610', 1)")
        conn.Execute("INSERT INTO Avier ([Avtals-ID], Avinummer, [From], Tom, Belopp, Rest, Fullbetald, Period, Backad) VALUES (1, '1001', '2025-01-01', '2025-01-31', 12500, 12500, '____-__-__', 'Januari 2025', 0)")
        conn.Execute("INSERT INTO Avirader ([Avi-ID], Konto1, Belopp1, Konto2, Belopp2, Datum) VALUES (1, '3012', 10000, '2610', 2500, '2025-01-01')")
        Dim rd = Plugin("RptMoms.dll")
        Dim sel = rd.GetRapportSelektering(conn, "")
        CType(Del(sel, "RadioButton2"), RadioButton).Checked = True
        Sätt(sel, "fastcoll", Fastigheter())
        ' dtFrom and dtTom are first fetched with Del; Sätt then sets the Value property of each.
        Sätt(Del(sel, "dtFrom"), "Value", New Date(2025, 1, 1))
        Sätt(Del(sel, "dtTom"), "Value", New Date(2025, 1, 31))
        Dim text = PdfText(Kör(rd))
        Assert.Contains("Period: 2025-01-01 - 2025-01-31", text)
        Assert.Matches("1001\s+Januari 2025\s+2025-01-01\s+2025-01-01\s+12[  ]500,00\s+0,00\s+12[  ]500,00\s+2[  ]500,00", text)
        Assert.Matches("Totalt\s+12[  ]500,00\s+0,00\s+2[  ]500,00", text)
    End Sub

    <Fact>
    Public Sub Avstamningslista_reconciles_the_agreements_notices_from_the_date()
        conn.Execute("INSERT INTO Avier ([Avtals-ID], Avinummer, [From], Tom, Belopp, Rest, Fullbetald, Period, Backad) VALUES (1, '1001', '2025-01-01', '2025-01-31', 12500, 12500, '____-__-__', 'Januari 2025', 0)")
        Dim rd = Plugin("RptAvstAlrivel.dll")
        Assert.Equal("ALRIVEL20080331", rd.nyckel)
        ' The agreement is given a start date and an empty tenant collection before the selection
        ' control is asked for.
        rd.Avtcol.Add(New cl_skapa.avtal With {.ID = 1, .From = "2020-01-01", .Hyresgäster = New cl_skapa.HGCollection})
        Dim sel = rd.GetRapportSelektering(conn, "")
        CType(Del(sel, "DateTimePicker1"), DateTimePicker).Value = New Date(2025, 1, 1)
        Dim text = PdfText(Kör(rd))
        Assert.Contains("Brf Testgården", text)
        ' [^\n]* keeps the amount on the same text line as Lgh 1001.
        Assert.Matches("Lgh 1001[^\n]*12[  ]500 kr", text)
    End Sub

    <Fact>
    Public Sub An_empty_property_selection_gives_no_report_and_says_so()
        Dim rd = Plugin("RptLedigaobjekt.dll")
        Dim sel = rd.GetRapportSelektering(conn, "")
        CType(Del(sel, "RadioButton2"), RadioButton).Checked = True
        ' An empty collection, unlike the one-property list the other tests use.
        Sätt(sel, "fastcoll", New cl_skapa.FastCollection)
        Dim sett As List(Of String) = Nothing
        ' MedSvar is called directly because Kör would fail the test on a Nothing report; here
        ' Nothing is the expected result.
        Assert.Null(MedSvar(Function() rd.GetRapport(conn, True), sett))
        Assert.Contains(sett, Function(s) s.StartsWith("Inget urval gjordes och ingen rapport kan visas."))
    End Sub
End Class
