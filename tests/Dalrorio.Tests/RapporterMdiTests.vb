' Drives the Rapporter window opened from the MDI toolbar. Tests pick report plug-ins by their
' side-bar button text, fill the plug-in's selection control, and save or print to PDF, whose text
' pdftotext returns for regex checks. The constructor seeds the database and copies the plug-in
' DLLs before the start, so the window lists them when it loads. Agent tests schedule reports
' through the window's Button6 and mark them due. They then call the agent form's non-public
' methods by reflection, with mail sent to a local aiosmtpd process, and count PDF attachments in
' its output. The portal tests start a python server on a free port and point the program at it
' through a registry setting or an environment variable, and restore the old value in Finally.
' Opened windows and the server process are kept in fields so that Dispose can clean them up.
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' The MDI's Rapporter (frmRapporter) with the report plug-ins, their print, the report agent (056),
''' the web interest wizard (009) and the mobile export's guard (011), behind the licence check: StartHelper starts the
''' program on a database with one owner, property, a let and a vacant object, a tenant, a contract and a notice.
''' The plug-ins are in the Rapporter folder beside the host, as the build puts them beside the program.
''' </summary>
<Collection("Dalrorio-start")>
Public Class RapporterMdiTests
    Inherits MdiTest

    ''' <summary>
    ''' Every window Rapporter opens, disposed in Dispose because the tests do not close them.
    ''' </summary>
    Private ReadOnly öppnade As New List(Of Form)
    ''' <summary>
    ''' The python server Portal starts; Dispose kills it if it is still running.
    ''' </summary>
    Private portalprocess As Process

    ''' <summary>
    ''' The parameterless form xUnit calls; no extra step runs before the start.
    ''' </summary>
    Public Sub New()
        Me.New(Nothing)
    End Sub

    ''' <summary>As New(), with före run just before the start (a key's settings, rows an earlier session stored).</summary>
    Friend Sub New(ByVal före As Action)
        ' The order matters: licence, technical-management flag, database, rows, setting,
        ' plug-ins, then före, and the start last.
        StartHelper.GiltigLicens(1)
        DalrorioMDI.progsetting.hartf = True   ' a key with technical management (the TF reports)
        Dim sökväg As String = StartHelper.ÖppnaNyDatabas(mapp)
        ' The owner's e-mail becomes the recipient of scheduled reports; the agent test expects it
        ' in AutoGenRapporter.
        Dim äg As Long = StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Rapport", "Orgnummer", "556000-0001", "epost", "styrelsen@test.local")
        Dim fa As Long = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", "Kvarnen 1", "Fastighetsnamn", "Kvarnen")
        Dim adr As Long = StartHelper.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan 1", "Postnr", "111 22", "Ort", "Staden")
        Dim ho As Long = StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1001", "Lghnr", "1001", "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Hyra", 96000, "Storlek", 60, "From", "2000-01-01", "Tom", "____-__-__")
        StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1002", "Lghnr", "1002", "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Hyra", 84000, "Storlek", 50, "From", "2000-01-01", "Tom", "____-__-__")
        Dim hg As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Eva Hyresgäst", "Personnummer", "19700101-0000", "bgcinvoice_sekelsiffra", 19)
        ' With 96 000 a year over 12 months, a month's charge is 8 000, the figure the agent test
        ' expects.
        Dim avt As Long = StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho, "Hyresgäst-ID", hg, "Avtalsnr", "A-1", "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2020-01-01", "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1, "Belopp", 96000, "Månader", 12, "adressförtillägg", 0)
        StartHelper.NyRad("Medboende", "", "Avtals-ID", avt, "Hyresgäst-ID", hg, "Huvudperson", -1, "PåAvi", -1)
        StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt, "Belopp", 96000, "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__")
        ' Dated in the month the Felanmälningar test selects.
        StartHelper.NyRad("Felanmälningar", "Fel-ID", "Fastighets-ID", fa, "Hyresobjekt-ID", ho, "Skapad", "2026-11-05", "Beskrivning", "Droppande kran", "Namn", "Eva Hyresgäst")
        SaveSetting("Dalrorio", "Avtal", "Visa", "False")
        ' Copied before the start, so the window finds the DLLs when it loads.
        KopieraPlugins()
        ' Runs after the rows and before the start, so a caller can add rows or settings the start
        ' then reads.
        If före IsNot Nothing Then före()
        mdi = StartHelper.StartaPå(sökväg)
    End Sub

    ''' <summary>The plug-ins beside the host and the report agent, as the build copies them (Rapporter.Plugins.props).</summary>
    Friend Shared Sub KopieraPlugins()
        ' Walks up from the test's base directory to the first folder that holds 055_Dalrorio. If
        ' no ancestor does, GetDirectoryName ends with Nothing and Path.Combine throws.
        Dim rot As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(rot, "055_Dalrorio"))
            ' The trailing separator is trimmed first, so GetDirectoryName goes up a level: /x/y/
            ' becomes /x/y and then /x.
            rot = Path.GetDirectoryName(rot.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        ' Both the Rapporter window's assembly and the agent's assembly get their own Rapporter
        ' folder with the same DLLs.
        For Each värd As Type In {GetType(Rapporter.frmRapporter), GetType(report_manager.Form1)}
            Dim plugins As String = Path.Combine(Path.GetDirectoryName(värd.Assembly.Location), "Rapporter")
            Directory.CreateDirectory(plugins)
            ' Copies from the Debug build output; overwrite is on, so a second constructor run
            ' does not fail on existing files.
            For Each dll As String In Directory.GetFiles(Path.Combine(rot, "055_Dalrorio", "src", "bin", "Debug", "Rapporter"), "*.dll")
                File.Copy(dll, Path.Combine(plugins, Path.GetFileName(dll)), True)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Kills the server if it is still running, disposes every window opened, then runs the base
    ''' cleanup.
    ''' </summary>
    Public Overrides Sub Dispose()
        If portalprocess IsNot Nothing AndAlso Not portalprocess.HasExited Then portalprocess.Kill()
        For Each f As Form In öppnade
            f.Dispose()
        Next
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' A property is tried first, then a field, public or not and ignoring case. If neither exists,
    ''' GetField returns Nothing and the call throws.
    ''' </summary>
    Private Shared Function Del(Of T)(ByVal o As Object, ByVal namn As String) As T
        Const flags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.IgnoreCase
        Dim p As PropertyInfo = o.GetType().GetProperty(namn, flags)
        If p IsNot Nothing Then Return CType(p.GetValue(o, Nothing), T)
        Return CType(o.GetType().GetField(namn, flags).GetValue(o), T)
    End Function

    ''' <summary>The toolbar's Rapporter, as the user presses it; the host once Load has listed the reports.</summary>
    Friend Function Rapporter() As Rapporter.frmRapporter
        ' Clicks the toolbar button and takes the newest Rapporter window, so earlier windows from
        ' the same test are not picked.
        Del(Of ToolStripButton)(mdi, "But_Rapporter").PerformClick()
        Dim frm As Rapporter.frmRapporter = Application.OpenForms.OfType(Of Rapporter.frmRapporter)().Last()
        öppnade.Add(frm)
        ' Polls every 20 ms for up to 20 s until the Felanmälningar button exists, which shows the
        ' list has loaded. After the timeout the window is returned anyway.
        Dim until As Date = Now.AddSeconds(20)
        While Rapportknapp(frm, "Felanmälningar") Is Nothing AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return frm
    End Function

    ''' <summary>
    ''' Searches every panel of SideBar1 for a ButtonItem whose text matches exactly; returns
    ''' Nothing when none does.
    ''' </summary>
    Friend Shared Function Rapportknapp(ByVal frm As Rapporter.frmRapporter, ByVal namn As String) As DevComponents.DotNetBar.ButtonItem
        Dim bar As DevComponents.DotNetBar.SideBar = Del(Of DevComponents.DotNetBar.SideBar)(frm, "SideBar1")
        For Each p As DevComponents.DotNetBar.SideBarPanelItem In bar.Panels
            For Each i As DevComponents.DotNetBar.BaseItem In p.SubItems
                If i.Text = namn AndAlso TypeOf i Is DevComponents.DotNetBar.ButtonItem Then Return CType(i, DevComponents.DotNetBar.ButtonItem)
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>Chooses the report in the list; its selection control, as the host shows it.</summary>
    Friend Shared Function Välj(ByVal frm As Rapporter.frmRapporter, ByVal namn As String) As Control
        Dim knapp As DevComponents.DotNetBar.ButtonItem = Rapportknapp(frm, namn)
        Assert.True(knapp IsNot Nothing, namn & " finns inte i listan")
        ' Clicked through RaiseClick as a user would. The window then shows the report's selection
        ' as the first control of Panel6.
        knapp.RaiseClick()
        Return Del(Of Panel)(frm, "Panel6").Controls(0)
    End Function

    ''' <summary>Ticks the named entry of a selection's drop-down list and closes it, as the user does.</summary>
    Friend Shared Sub Kryssa(ByVal sel As Control, ByVal träd As String, ByVal text As String)
        ' Searches the selection's whole control tree by name; index 0 throws if nothing is found.
        Dim ct As DevComponents.DotNetBar.Controls.ComboTree = CType(sel.Controls.Find(träd, True)(0), DevComponents.DotNetBar.Controls.ComboTree)
        ' ShowPopup is non-public and is called both before and after ticking; the second call is
        ' the one that closes the list.
        Dim visa As MethodInfo = ct.GetType().GetMethod("ShowPopup", BindingFlags.Instance Or BindingFlags.NonPublic)
        visa.Invoke(ct, Nothing)
        ' First throws when no node has that exact text.
        ct.Nodes.Cast(Of DevComponents.AdvTree.Node)().First(Function(n) n.Text = text).Checked = True
        visa.Invoke(ct, Nothing)
    End Sub

    ''' <summary>Save (Button4) as PDF into the test folder; the PDF's text.</summary>
    Private Function Spara(ByVal frm As Rapporter.frmRapporter) As String
        ' A new GUID name per call, so several saves in one test never share a file.
        Dim pdf As String = Path.Combine(mapp, Guid.NewGuid().ToString("N") & ".pdf")
        Using svar As New DialogAnswerer
            ' The path is put in the window's SaveFileDialog before Button4, so the save writes
            ' there.
            Del(Of SaveFileDialog)(frm, "SaveFileDialog1").FileName = pdf
            Del(Of Button)(frm, "Button4").PerformClick()
        End Using
        Return PdfText(pdf)
    End Function

    Private Shared Function PdfText(ByVal file As String) As String
        Assert.True(System.IO.File.Exists(file), "ingen fil " & file)
        ' -layout keeps a row's columns on one line, so the regexes can match a label followed by
        ' its amount. "-" sends the text to standard output, read as UTF-8 so å, ä and ö survive.
        Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", "-enc UTF-8 -layout """ & file & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = System.Text.Encoding.UTF8})
        ' Reads all output before WaitForExit, so a full pipe cannot stall the process.
        Dim t As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return t
    End Function

    ''' <summary>
    ''' For the plug-in tests that start from a bare database: the start's own loading (DalrorioMDI.LäsAllt, after the
    ''' licence check) run on conn with prog as the program's settings, so prog's owner and property lists are the ones
    ''' the start fills. The rows written by plain INSERTs are first made as the program writes them (no empty fields
    ''' left NULL: '' or 0 by the column's type, as StartHelper.NyRad writes a row).
    ''' </summary>
    Public Shared Sub LäsSomStarten(ByVal prog As cl_skapa.progsettings, ByVal conn As ADODB.Connection)
        ' Lists the user tables, replaces each column's NULLs with an empty value, then runs the
        ' loader with prog and conn in place of the MDI's own settings and connection.
        Dim tabeller As New List(Of String)
        Dim rs As New ADODB.Recordset
        ' Names beginning with sqlite are left out, so SQLite's internal tables are not touched.
        rs.Open("SELECT name FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite%'", conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        Do Until rs.EOF
            tabeller.Add(CStr(rs.Fields("name").Value))
            rs.MoveNext()
        Loop
        rs.Close()
        For Each tabell As String In tabeller
            Dim info As New ADODB.Recordset
            info.Open("PRAGMA table_info([" & tabell & "])", conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
            Do Until info.EOF
                Dim typ As String = CStr(info.Fields("type").Value).ToLower
                ' A declared type containing char or text gets an empty string, and any other type
                ' gets 0: VARCHAR(50) gets '', while INTEGER, REAL or DATE gets 0.
                Dim tom As String = If(typ.Contains("char") Or typ.Contains("text"), "''", "0")
                ' One UPDATE per column, changing only rows where that column is NULL.
                conn.Execute("UPDATE [" & tabell & "] SET [" & CStr(info.Fields("name").Value) & "] = " & tom & " WHERE [" & CStr(info.Fields("name").Value) & "] IS NULL")
                info.MoveNext()
            Loop
            info.Close()
        Next
        ' The MDI's settings and connection are saved here and restored in Finally, even if the
        ' loader throws, so the running program keeps its own.
        Dim förraProg As cl_skapa.progsettings = DalrorioMDI.progsetting
        Dim förraConn As ADODB.Connection = DalrorioMDI.connobj
        DalrorioMDI.progsetting = prog
        DalrorioMDI.connobj = conn
        Try
            ' LäsAllt is private and shared, so it is reached by reflection; an exception inside
            ' it arrives wrapped in a TargetInvocationException.
            GetType(DalrorioMDI).GetMethod("LäsAllt", BindingFlags.Static Or BindingFlags.NonPublic).Invoke(Nothing, Nothing)
        Finally
            DalrorioMDI.progsetting = förraProg
            DalrorioMDI.connobj = förraConn
        End Try
    End Sub

    ' ---- The owner and property lists come from the start ----

    <Fact>
    Public Sub Rapporter_Hyresobjektlista_ListsTheOwnersFromTheStart_AndItsObjectsAndRents()
        Dim frm As Rapporter.frmRapporter = Rapporter()
        Dim sel As Control = Välj(frm, "Hyresobjektlista")
        CType(sel.Controls.Find("RadioButton1", True)(0), RadioButton).Checked = True
        ' The owner is ticked by its name as the start loaded it.
        Kryssa(sel, "ComboTree1", "Bostads AB Rapport")
        Dim text As String = Spara(frm)
        Assert.Contains("Lgh 1001", text)
        Assert.Contains("Lgh 1002", text)
        Assert.Matches("180[  ]000,00", text)   ' rent 96000 + 84000
    End Sub

    <Fact>
    Public Sub Rapporter_EveryListedReport_OpensItsSelection()
        Dim frm As Rapporter.frmRapporter = Rapporter()
        Dim bar As DevComponents.DotNetBar.SideBar = Del(Of DevComponents.DotNetBar.SideBar)(frm, "SideBar1")
        Dim fel As New List(Of String)
        Dim antal As Integer = 0
        Using svar As New DialogAnswerer
            For Each p As DevComponents.DotNetBar.SideBarPanelItem In bar.Panels
                ' Only ButtonItems with a Tag count as reports. The list is copied with ToList
                ' before any clicks.
                For Each knapp As DevComponents.DotNetBar.ButtonItem In p.SubItems.OfType(Of DevComponents.DotNetBar.ButtonItem)().Where(Function(i) i.Tag IsNot Nothing).ToList()
                    antal += 1
                    Try
                        knapp.RaiseClick()
                        ' A report fails if, after its click, neither print (Button2) nor save
                        ' (Button4) is enabled.
                        If Not Del(Of Button)(frm, "Button2").Enabled AndAlso Not Del(Of Button)(frm, "Button4").Enabled Then fel.Add(knapp.Text & ": inga knappar")
                    Catch ex As Exception
                        ' GetBaseException unwraps inner exceptions down to the first cause's
                        ' message.
                        fel.Add(knapp.Text & ": " & ex.GetBaseException().Message)
                    End Try
                Next
            Next
            ' No dialog may appear while any selection opens.
            Assert.Empty(svar.Seen)
        End Using
        ' At least 20 reports must be counted, so an empty or partly loaded list fails here rather
        ' than passing with nothing checked.
        Assert.True(antal >= 20, "bara " & antal)
        Assert.Empty(fel)
    End Sub

    <Fact>
    Public Sub Rapporter_Budget_AddsEveryRowOfAContractWithAnIncreaseToItsCategory()
        ' A second row on A-1 (1 000 a month) and a percentage increase of 0 %, as Skapa saves them; Uppdatera databas reads them in.
        StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", 1, "Belopp", 12000, "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__")
        StartHelper.NyRad("Procentuppräkning", "Proc-ID", "Avtals-ID", 1, "Procent", 0, "Datum", "2020-01-01", "Bashyra", 96000, "Basår", "2020")
        ' Refresh_dbs reloads the new rows before the window opens.
        Del(Of MenuItem)(mdi, "Refresh_dbs").PerformClick()
        Dim frm As Rapporter.frmRapporter = Rapporter()
        Dim sel As Control = Välj(frm, "Budgetrapport")
        CType(sel.Controls.Find("RadioButton2", True)(0), RadioButton).Checked = True
        Kryssa(sel, "ComboTree2", "Kvarnen 1, Kvarnen")
        CType(sel.Controls.Find("DateTimePicker1", True)(0), DateTimePicker).Value = #1/1/2025#
        Dim text As String = Spara(frm)
        ' Both rows of the let object over the year, and the vacant object's rent as not let.
        Assert.Matches("Bostad\s+108[  ]000,00\s+0,00\s+84[  ]000,00", text)
        ' Exactly one zero increase line must appear, so the increase is not repeated for each
        ' row.
        Assert.Single(System.Text.RegularExpressions.Regex.Matches(text, "Procentuellt tillägg\s+0,00").Cast(Of Object)())
    End Sub

    <Fact>
    Public Sub Rapporter_Budget_AppliesAQuarterlyIndexFromTheQuarterAfterItsFigure()
        ' KPI 100 through 2024 and 110 in 2025; A-1 gets a quarterly index (Typ 1) on 12 000 from January 2024, as Skapa saves
        ' it; Uppdatera databas reads them in.
        StartHelper.NyRad("KPI", "", "År", "2024", "Index1", 100, "Index4", 100, "Index7", 100, "Index10", 100)
        StartHelper.NyRad("KPI", "", "År", "2025", "Index1", 110, "Index4", 110, "Index7", 110, "Index10", 110)
        StartHelper.NyRad("Indexuppräkning", "", "Avtals-ID", 1, "Typ", 1, "Basår", "2024", "Basmånad", 1, "Bashyra", 12000, "Procent", 100,
                          "From", "2020-01-01", "Tom", "____-__-__", "Tillårochmånad", "")
        ' Reloaded before the window opens, so the report sees the index rows.
        Del(Of MenuItem)(mdi, "Refresh_dbs").PerformClick()
        Dim frm As Rapporter.frmRapporter = Rapporter()
        Dim sel As Control = Välj(frm, "Budgetrapport")
        CType(sel.Controls.Find("RadioButton2", True)(0), RadioButton).Checked = True
        Kryssa(sel, "ComboTree2", "Kvarnen 1, Kvarnen")
        CType(sel.Controls.Find("DateTimePicker1", True)(0), DateTimePicker).Value = #1/1/2025#
        Dim text As String = Spara(frm)
        ' 10 % on 12 000 a year is 100 a month, from April (January-March still take 2024's last quarter): 9 months.
        Assert.Matches("Index tillägg\s+900,00", text)
    End Sub

    <Fact>
    Public Sub Rapporter_Budget_ShowsTheErrorOfAPeriodInsteadOfAReportWithoutIt()
        ' A-1 pays a parking supplement; the Rapporter window is open while Lgh 1002 is let (Uppdatera databas reads the
        ' new contract in, as saving it in Skapa does), so the window's contracts lack the new one and each period fails on it.
        Dim kod As Long = StartHelper.NyRad("Tilläggskoder", "Kod-ID", "Namn", "Parkering")
        StartHelper.NyRad("Tillägg", "Tilläggs-ID", "Avtals-ID", 1, "Kod-ID", kod, "Belopp", 6000, "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__")
        Dim frm As Rapporter.frmRapporter = Rapporter()
        Dim hg As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Olle Hyresgäst", "Personnummer", "19800101-0000")
        Dim avt As Long = StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", 2, "Hyresgäst-ID", hg, "Avtalsnr", "A-2", "Fromdatum", "2025-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2025-01-01", "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1, "Belopp", 84000, "Månader", 12, "adressförtillägg", 0)
        StartHelper.NyRad("Medboende", "", "Avtals-ID", avt, "Hyresgäst-ID", hg, "Huvudperson", -1, "PåAvi", -1)
        StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt, "Belopp", 84000, "Fromdatum", "2025-01-01", "Tomdatum", "____-__-__")
        ' The reload makes the program know the new contract while the open window still holds its
        ' old list.
        Del(Of MenuItem)(mdi, "Refresh_dbs").PerformClick()
        Dim sel As Control = Välj(frm, "Budgetrapport")
        CType(sel.Controls.Find("RadioButton2", True)(0), RadioButton).Checked = True
        Kryssa(sel, "ComboTree2", "Kvarnen 1, Kvarnen")
        CType(sel.Controls.Find("DateTimePicker1", True)(0), DateTimePicker).Value = #1/1/2025#
        Dim pdf As String = Path.Combine(mapp, "budget.pdf")
        Using svar As New DialogAnswerer
            Del(Of SaveFileDialog)(frm, "SaveFileDialog1").FileName = pdf
            Del(Of Button)(frm, "Button4").PerformClick()
            ' The report's error message (caption Skriv ut), not Klart over a saved report lacking the supplement.
            Assert.Equal({"Skriv ut"}, svar.Seen)
        End Using
        ' No file is written when the report fails.
        Assert.False(File.Exists(pdf))
    End Sub

    ' ---- Print with no printer set up leaves a print file ----

    <Fact>
    Public Sub Rapporter_Print_WritesThePrintFile_WhereNoPrinterIsSetUp()
        Dim utskrifter As String = Path.Combine(mapp, "print")
        ' The previous value is saved here and restored in Finally.
        Dim förra As String = Environment.GetEnvironmentVariable("DALRORIO_PRINTDIR")
        Environment.SetEnvironmentVariable("DALRORIO_PRINTDIR", utskrifter)
        Try
            Dim frm As Rapporter.frmRapporter = Rapporter()
            Dim sel As Control = Välj(frm, "Hyresobjektlista")
            CType(sel.Controls.Find("RadioButton1", True)(0), RadioButton).Checked = True
            Kryssa(sel, "ComboTree1", "Bostads AB Rapport")
            ' The print dialog is answered with OK.
            Dim svar As New StartDialogsvar()
            Del(Of Button)(frm, "Button2").PerformClick()
            svar.Dispose()
            ' The folder may not exist when nothing was printed; the empty array then lets the
            ' count assert report it.
            Dim filer As String() = If(Directory.Exists(utskrifter), Directory.GetFiles(utskrifter, "*.pdf"), New String() {})
            Assert.True(filer.Length = 1, "Sett: " & String.Join(" / ", svar.Visade))
            Dim text As String = PdfText(filer(0))
            Assert.Contains("Lgh 1001", text)
            Assert.Matches("180[  ]000,00", text)
        Finally
            Environment.SetEnvironmentVariable("DALRORIO_PRINTDIR", förra)
        End Try
    End Sub

    ' ---- A plug-in without a selection; a fault on an object printed once ----

    <Fact>
    Public Sub Rapporter_InternaKunder_OpensWithAnEmptySelection()
        Dim frm As Rapporter.frmRapporter = Rapporter()
        Dim sel As Control = Välj(frm, "Interna kunder")
        ' This report's selection has no child controls, yet Button3 must be enabled.
        Assert.Empty(sel.Controls)
        Assert.True(Del(Of Button)(frm, "Button3").Enabled)
    End Sub

    <Fact>
    Public Sub Rapporter_Felanmalningar_PrintsAFaultOnAnObjectOnce()
        Dim frm As Rapporter.frmRapporter = Rapporter()
        Dim sel As Control = Välj(frm, "Felanmälningar")
        CType(sel.Controls.Find("RadioButton1", True)(0), RadioButton).Checked = True
        Kryssa(sel, "ComboTree1", "Bostads AB Rapport")
        ' The dates span the month of the seeded fault; the Single assert then checks it is
        ' printed once.
        CType(sel.Controls.Find("from", True)(0), DateTimePicker).Value = #11/1/2026#
        CType(sel.Controls.Find("tom", True)(0), DateTimePicker).Value = #11/30/2026#
        Dim text As String = Spara(frm)
        Assert.Single(System.Text.RegularExpressions.Regex.Matches(text, "Droppande kran").Cast(Of Object)())
        Assert.Contains("Lgh 1001", text)
    End Sub

    ' The tenants' list holds one tenant: it is the one chosen when the user picks Hyresgäst.
    <Fact>
    Public Sub Rapporter_Avtalslista_PerTenant_TakesTheOnlyTenant()
        Dim frm As Rapporter.frmRapporter = Rapporter()
        Dim sel As Control = Välj(frm, "Avtal- och debiteringslista")
        CType(sel.Controls.Find("RadioButton3", True)(0), RadioButton).Checked = True
        Dim text As String = Spara(frm)
        Assert.Contains("Eva Hyresgäst", text)
        Assert.Contains("Lgh 1001", text)
    End Sub

    ' ---- Automatic reports made from Rapporter, run and mailed by the report agent (056) ----

    ''' <summary>The chosen report scheduled through Skapa automatisk rapport (Button6), its wizard gone through with Nästa.</summary>
    Friend Shared Sub Schemalägg(ByVal frm As Rapporter.frmRapporter)
        Using svar As New DialogAnswerer
            Del(Of Button)(frm, "Button6").PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub Rapportagent_MailsTheReportsScheduledFromRapporter_WithTheContractsFigures()
        ' Skapa automatisk rapport shows only with progsettings.autorapporter, which nothing in the program sets (README).
        DalrorioMDI.progsetting.autorapporter = True
        ' A tenant moves into Lgh 1002 this month (the month the schedules report on).
        Dim inflytt As String = Today.ToString("yyyy-MM-01")
        Dim hg As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Olle Inflyttare", "Personnummer", "19900101-0000", "bgcinvoice_sekelsiffra", 19)
        Dim avt As Long = StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", 2, "Hyresgäst-ID", hg, "Avtalsnr", "A-2", "Fromdatum", inflytt, "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", inflytt, "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1, "Belopp", 84000, "Månader", 12, "adressförtillägg", 0)
        StartHelper.NyRad("Medboende", "", "Avtals-ID", avt, "Hyresgäst-ID", hg, "Huvudperson", -1, "PåAvi", -1)
        StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt, "Belopp", 84000, "Fromdatum", inflytt, "Tomdatum", "____-__-__")
        Dim frm As Rapporter.frmRapporter = Rapporter()
        ' Both reports are scheduled from one window. For the move list, its from date is set to
        ' the move-in day.
        For Each namn As String In {"Debiteringslista (Specifik)", "In-/Avflyttningslista"}
            Dim sel As Control = Välj(frm, namn)
            CType(sel.Controls.Find("RadioButton1", True)(0), RadioButton).Checked = True
            Kryssa(sel, "ComboTree1", "Bostads AB Rapport")
            ' Only the move list has a from date to set here.
            If namn.StartsWith("In-") Then CType(sel.Controls.Find("from", True)(0), DateTimePicker).Value = CDate(inflytt)
            Schemalägg(frm)
        Next
        Dim rader As New List(Of String)
        Dim rs As New ADODB.Recordset
        ' 2 and 3 are ADO's adOpenDynamic and adLockOptimistic.
        rs.Open("SELECT Rapport, mottagare FROM AutoGenRapporter ORDER BY [Auto-ID]", DalrorioMDI.connobj, 2, 3)
        Do Until rs.EOF
            ' Each row becomes report:recipient, in Auto-ID order, which is the order of
            ' scheduling.
            rader.Add(rs.Fields("Rapport").Value & ":" & rs.Fields("mottagare").Value)
            rs.MoveNext()
        Loop
        rs.Close()
        Assert.Equal({"Debiteringslista (Specifik):styrelsen@test.local", "In-/Avflyttningslista:styrelsen@test.local"}, rader.ToArray())
        Dim logg As List(Of String) = Nothing
        ' Two PDFs must reach the mail sink, one for each scheduled report.
        Assert.Equal(2, KörAgenten(False, logg))
        Assert.Contains("Debiteringslista (Specifik): rapporten är uttagen.", logg)
        Assert.Contains("In-/Avflyttningslista: rapporten är uttagen.", logg)
        ' Each plug-in writes the mailed PDF beside its own DLL.
        Dim deb As String = PdfText(Path.Combine(Pluginmapp("RptDeblistaYear"), "Debiteringslista (Specifik).pdf"))
        Assert.Matches("Lgh 1001\s+Eva Hyresgäst\s+8[  ]000 kr", deb)      ' the month of 96 000 a year
        Assert.Matches("Lgh 1002\s+Olle Inflyttare\s+7[  ]000 kr", deb)    ' and of 84 000 a year
        ' 8 000 + 7 000 = 15 000 for the property.
        Assert.Matches("Summa fastighet:\s+15[  ]000 kr", deb)
        ' The slash in the report's name becomes an underscore in its file name.
        Assert.Contains("Olle Inflyttare", PdfText(Path.Combine(Pluginmapp("RptUtflInfl"), "In-_Avflyttningslista.pdf")))
    End Sub

    ' Skapa automatisk rapport by e-mail, the recipient unticked on the last page: nothing is scheduled, and the
    ' wizard does not say that it was saved.
    <Fact>
    Public Sub Autorapport_PerEpost_UtanMarkeradMottagare_SparasInte()
        ' Needed for the Skapa automatisk rapport button to show.
        DalrorioMDI.progsetting.autorapporter = True
        Dim frm As Rapporter.frmRapporter = Rapporter()
        Dim sel As Control = Välj(frm, "Debiteringslista (Specifik)")
        CType(sel.Controls.Find("RadioButton1", True)(0), RadioButton).Checked = True
        Kryssa(sel, "ComboTree1", "Bostads AB Rapport")
        ' A Windows Forms timer ticks on the UI thread while the modal wizard runs, so it can act
        ' on the wizard's controls.
        Dim användare As New Timer With {.Interval = 50}
        Using svar As New DialogAnswerer
            AddHandler användare.Tick, Sub()
                                          For Each f As Form In Application.OpenForms.OfType(Of Rapporter.frmautoRapport)().ToList()
                                              ' On the last page (Skicka/spara) the user unticks the recipient.
                                              If Del(Of Object)(f, "currentpanel") Is Del(Of Object)(f, "Panel_4") Then
                                                  ' While the last page is shown, every recipient is
                                                  ' unticked on each tick.
                                                  For Each rad As ListViewItem In Del(Of ListView)(f, "ListViewEx2").Items
                                                      rad.Checked = False
                                                  Next
                                              End If
                                              ' Once a dialog captioned Fel has been seen and no
                                              ' other modal form is open, the wizard is closed,
                                              ' which lets the blocking click return.
                                              If svar.Seen.Contains("Fel") AndAlso Not Application.OpenForms.Cast(Of Form)().Any(Function(m) m.Modal AndAlso m IsNot f) Then f.Close()
                                          Next
                                      End Sub
            ' Started before the click because the click does not return until the wizard closes.
            användare.Start()
            Del(Of Button)(frm, "Button6").PerformClick()
            användare.Stop()
            Assert.DoesNotContain("Klart", svar.Seen)
            Assert.Contains("Fel", svar.Seen)
        End Using
        Assert.Null(Värde("SELECT Rapport FROM AutoGenRapporter"))
    End Sub

    <Fact>
    Public Sub Rapportagent_FindsTheBrfObjektlista_AndPrintsThePeriodItComputed()
        DalrorioMDI.progsetting.autorapporter = True
        DalrorioMDI.progsetting.brf = True   ' a BRF key: 065 is called Objektlista
        ' Code 7 is what the planned-action row below refers to.
        StartHelper.NyRad("Åtgärdskoder", "", "Kod-ID", 7, "Namn", "Målning")
        StartHelper.NyRad("PlaneradeÅtgärder", "", "Fastighets-ID", 1, "Kod-ID", 7, "Intervall-ID", 5, "caKostnad", 5000, "Senastutförd", "2024-03-10")
        Dim frm As Rapporter.frmRapporter = Rapporter()
        ' Listed as Hyresobjektlista (the list asks a plug-in with no settings); scheduled as Objektlista.
        Dim sel As Control = Välj(frm, "Hyresobjektlista")
        CType(sel.Controls.Find("RadioButton1", True)(0), RadioButton).Checked = True
        Kryssa(sel, "ComboTree1", "Bostads AB Rapport")
        Schemalägg(frm)
        sel = Välj(frm, "Kostnader för planerade åtgärder")
        CType(sel.Controls.Find("RadioButton2", True)(0), RadioButton).Checked = True
        Kryssa(sel, "ComboTree1", "Bostads AB Rapport")
        Schemalägg(frm)
        Dim logg As List(Of String) = Nothing
        ' True gives the agent the brf setting, under which the list is scheduled as Objektlista.
        Dim n As Integer = KörAgenten(True, logg)
        Assert.True(n = 2, n & ": " & String.Join(" | ", logg))
        Assert.Contains("Objektlista: rapporten är uttagen.", logg)
        Assert.Contains("Kostnader för planerade åtgärder: rapporten är uttagen.", logg)
        ' Scheduled for the current month (the wizard's choice): the report says that month, not today to today.
        Dim månad As Date = New Date(Today.Year, Today.Month, 1)
        ' From the first of the month to the day before the next first: for a 30-day month, days 1
        ' to 30.
        Assert.Contains("Period: " & månad.ToString("yyyy-MM-dd") & " - " & månad.AddMonths(1).AddDays(-1).ToString("yyyy-MM-dd"),
                        PdfText(Path.Combine(Pluginmapp("RptPAkostnader"), "Kostnader för planerade åtgärder.pdf")))
    End Sub

    <Fact>
    Public Sub Rapporter_Serviceavtal_PerAgreement_ShowsThePropertysName()
        Dim kontakt As Long = StartHelper.NyRad("Externakontakter", "Kontakt-ID", "Namn", "Hissbolaget AB", "kontaktperson", "Kalle Hiss")
        Dim förl As Long = StartHelper.NyRad("Förlängning", "Förlängnings-ID", "Namn", "1 år", "Månader", 12)
        Dim upps As Long = StartHelper.NyRad("Uppsägning", "Uppsägnings-ID", "Namn", "3 mån", "Månader", 3)
        ' Fastigheter holds "1", the id of the one seeded property.
        StartHelper.NyRad("Serviceavtal", "Savtal-ID", "Avtalstyp", "Hisservice", "Fastigheter", "1", "Fromdatum", "2024-01-01", "Tomdatum", "2025-12-31",
                          "Belopp", 12000, "Beloppstyp", "per år", "Kontakt-ID", kontakt, "FörlängningsTid-ID", förl, "UppsägningsTid-ID", upps)
        Dim frm As Rapporter.frmRapporter = Rapporter()
        Dim sel As Control = Välj(frm, "Serviceavtal")
        CType(sel.Controls.Find("RadioButton2", True)(0), RadioButton).Checked = True
        Dim avtal As DevComponents.DotNetBar.Controls.ComboBoxEx = CType(sel.Controls.Find("ComboBoxEx1", True)(0), DevComponents.DotNetBar.Controls.ComboBoxEx)
        ' Chosen by its text; FindIndex gives -1 if it is missing.
        avtal.SelectedIndex = avtal.Items.Cast(Of Object)().ToList().FindIndex(Function(i) i.ToString() = "Hisservice")
        Dim text As String = Spara(frm)
        ' The property's name must come before the agreement type and its start date.
        Assert.Matches("Kvarnen\s+Hisservice\s+2024-01-01", text)
    End Sub

    <Fact>
    Public Sub Rapportagent_ADayPastTheNextMonthsEnd_MovesTheRunDateToThatMonthsLastDay()
        DalrorioMDI.progsetting.autorapporter = True
        StartHelper.NyRad("Åtgärdskoder", "", "Kod-ID", 7, "Namn", "Målning")
        StartHelper.NyRad("PlaneradeÅtgärder", "", "Fastighets-ID", 1, "Kod-ID", 7, "Intervall-ID", 5, "caKostnad", 5000, "Senastutförd", "2024-03-10")
        Dim frm As Rapporter.frmRapporter = Rapporter()
        Dim sel As Control = Välj(frm, "Kostnader för planerade åtgärder")
        CType(sel.Controls.Find("RadioButton2", True)(0), RadioButton).Checked = True
        Kryssa(sel, "ComboTree1", "Bostads AB Rapport")
        Schemalägg(frm)
        ' Day 31 of each month, as frmAutorapport stores it; last due on a 31 January, so the next run falls in February.
        DalrorioMDI.connobj.Execute("UPDATE AutoGenRapporter SET intervall = 'Dag=31'")
        ' The previous year, so the whole schedule lies in the past.
        Dim år As Integer = Today.Year - 1
        Dim logg As List(Of String) = Nothing
        KörAgenten(False, logg, False, år & "-01-31")
        Assert.Contains("Kostnader för planerade åtgärder: rapporten är uttagen.", logg)
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT Datum FROM AutoGenRapporter", DalrorioMDI.connobj, 2, 3)
        Dim nästa As String = CStr(rs.Fields("Datum").Value)
        rs.Close()
        ' DaysInMonth gives 28 or 29, so day 31 moves to February's last day.
        Assert.Equal(New Date(år, 2, Date.DaysInMonth(år, 2)).ToString("yyyy-MM-dd"), nästa)
    End Sub

    <Fact>
    Public Sub Rapportagent_AWeeklyScheduleWeeksBehind_MovesTheRunDatePastToday()
        DalrorioMDI.progsetting.autorapporter = True
        Dim frm As Rapporter.frmRapporter = Rapporter()
        Dim sel As Control = Välj(frm, "Obetalda avier")
        CType(sel.Controls.Find("RadioButton1", True)(0), RadioButton).Checked = True
        Kryssa(sel, "ComboTree1", "Bostads AB Rapport")
        Schemalägg(frm)
        ' Every Wednesday, as frmAutorapport stores it; last due three weeks ago (the agent was not running since).
        DalrorioMDI.connobj.Execute("UPDATE AutoGenRapporter SET intervall = 'Vecka=3'")
        Dim logg As List(Of String) = Nothing
        ' Due 21 days ago; the next run must be after today, within a week, and on a Wednesday.
        KörAgenten(False, logg, False, Today.AddDays(-21).ToString("yyyy-MM-dd"))
        Assert.Contains("Obetalda avier: rapporten är uttagen.", logg)
        Dim nästa As Date = CDate(Värde("SELECT Datum FROM AutoGenRapporter"))
        Assert.True(nästa > Today AndAlso nästa <= Today.AddDays(7), "nästa körning " & nästa.ToString("yyyy-MM-dd"))
        Assert.Equal(DayOfWeek.Wednesday, nästa.DayOfWeek)
    End Sub

    <Fact>
    Public Sub Rapportagent_Momsrapport_TakesTheNoticesOfTheScheduledMonth()
        DalrorioMDI.progsetting.autorapporter = True
        ' An unpaid notice of this month with its VAT on the VAT account (2610) of Bokföringskonton.
        Dim första As New Date(Today.Year, Today.Month, 1)
        ' Belopp 12 500 is the sum of the two lines below, 10 000 + 2 500. Rest equals Belopp.
        Dim avi As Long = StartHelper.NyRad("Avier", "Avi-ID", "Avtals-ID", 1, "Avinummer", "7001", "From", första.ToString("yyyy-MM-dd"), "Tom", första.AddMonths(1).AddDays(-1).ToString("yyyy-MM-dd"),
                                            "Belopp", 12500, "Rest", 12500, "Fullbetald", "____-__-__", "Period", "Denna månad", "Backad", 0)
        StartHelper.NyRad("Avirader", "", "Avi-ID", avi, "Konto1", "3012", "Belopp1", 10000, "Konto2", "2610", "Belopp2", 2500, "Datum", första.ToString("yyyy-MM-dd"))
        Dim frm As Rapporter.frmRapporter = Rapporter()
        Dim sel As Control = Välj(frm, "Momsrapport")
        CType(sel.Controls.Find("RadioButton1", True)(0), RadioButton).Checked = True
        ' The period of the notices the schedule is made on (the selection starts on last month).
        CType(sel.Controls.Find("dtFrom", True)(0), DevComponents.Editors.DateTimeAdv.DateTimeInput).Value = första
        CType(sel.Controls.Find("dtTom", True)(0), DevComponents.Editors.DateTimeAdv.DateTimeInput).Value = första.AddMonths(1).AddDays(-1)
        Schemalägg(frm)
        Dim logg As List(Of String) = Nothing
        KörAgenten(False, logg)
        Assert.Contains("Momsrapport: rapporten är uttagen.", logg)
        Dim text As String = PdfText(Path.Combine(Pluginmapp("RptMoms"), "Momsrapport.pdf"))
        Assert.Contains("Period: " & första.ToString("yyyy-MM-dd") & " - " & första.AddMonths(1).AddDays(-1).ToString("yyyy-MM-dd"), text)
        ' The notice's line must carry the 2 500 VAT.
        Assert.Matches("7001\s+Denna månad[^\n]*2[  ]500,00", text)
    End Sub

    <Fact>
    Public Sub Rapportagent_Felanmalningar_ADaysSelectionScheduledForTheMonth_TakesTheWholeMonth()
        DalrorioMDI.progsetting.autorapporter = True
        ' The second day of the current month. The selection covers only that day, while the
        ' schedule is expected to cover the whole month.
        Dim dag As Date = New Date(Today.Year, Today.Month, 1).AddDays(1)
        StartHelper.NyRad("Felanmälningar", "Fel-ID", "Fastighets-ID", 1, "Hyresobjekt-ID", 1, "Skapad", dag.ToString("yyyy-MM-dd"), "Beskrivning", "Trasig dörr", "Namn", "Eva Hyresgäst")
        Dim frm As Rapporter.frmRapporter = Rapporter()
        Dim sel As Control = Välj(frm, "Felanmälningar")
        CType(sel.Controls.Find("RadioButton1", True)(0), RadioButton).Checked = True
        Kryssa(sel, "ComboTree1", "Bostads AB Rapport")
        ' One day, from and to the same; the wizard schedules it for the current month (its choice).
        CType(sel.Controls.Find("from", True)(0), DateTimePicker).Value = dag
        CType(sel.Controls.Find("tom", True)(0), DateTimePicker).Value = dag
        Schemalägg(frm)
        Dim logg As List(Of String) = Nothing
        KörAgenten(False, logg)
        Assert.Contains("Felanmälningar: rapporten är uttagen.", logg)
        Assert.Contains("Trasig dörr", PdfText(Path.Combine(Pluginmapp("RptFel"), "Felanmälningar.pdf")))
    End Sub

    ''' <summary>
    ''' The scheduled reports made due, the mail server of the settings a local sink, the report agent run behind its
    ''' licence check (the settings a key gives, with technical management as the MDI's, brf and the managers' portal as asked) on the program's database; returns the number of PDFs
    ''' mailed and the agent's log.
    ''' </summary>
    Friend Function KörAgenten(ByVal brf As Boolean, ByRef logg As List(Of String), Optional ByVal portal As Boolean = False, Optional ByVal datum As String = Nothing) As Integer
        ' Makes every scheduled row due: yesterday, or datum when given.
        DalrorioMDI.connobj.Execute("UPDATE AutoGenRapporter SET Datum = '" & If(datum, Today.AddDays(-1).ToString("yyyy-MM-dd")) & "'")
        Dim port As Integer = LedigPort()
        ' The mail server of the Settings row is the loopback sink on the free port.
        StartHelper.NyRad("Settings", "", "smtp", "127.0.0.1", "smtp_port", port, "smtp_default", 0, "egnarapporter", "")
        ' -n skips changing user, and -d writes debug output that includes the messages, so
        ' "application/pdf" can be counted in it.
        Dim sink As Process = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m aiosmtpd -n -d -l 127.0.0.1:" & port) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        Dim mottaget As New System.Text.StringBuilder
        ' One handler serves both streams. The lock guards the builder because the events fire on
        ' other threads.
        Dim läs As DataReceivedEventHandler = Sub(o, e)
                                                    SyncLock mottaget
                                                        mottaget.AppendLine(e.Data)
                                                    End SyncLock
                                                End Sub
        AddHandler sink.OutputDataReceived, läs
        AddHandler sink.ErrorDataReceived, läs
        sink.BeginOutputReadLine()
        sink.BeginErrorReadLine()
        ' The previous sender setting is saved here and restored in Finally.
        Dim förraAvs As String = GetSetting("Dalrorio", "Minaobjekt", "epost", "")
        Try
            ' The sink must accept connections before the agent sends.
            WaitForPort(port)
            SaveSetting("Dalrorio", "Minaobjekt", "epost", "forvaltare@test.local")
            Using agent As New report_manager.Form1
                Dim prog As New cl_skapa.progsettings With {.stegversion = 2, .maxobjekt = 100000, .antalanvändare = 1, .brf = brf, .hartf = True, .harförvaltarportal = portal}
                ' The private settings field must be set before ÖppnaDatabas, and the database
                ' opened before KörRapporter runs.
                agent.GetType().GetField("progsetting", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(agent, prog)
                agent.GetType().GetMethod("ÖppnaDatabas", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(agent, Nothing)
                agent.GetType().GetMethod("KörRapporter", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(agent, Nothing)
                ' The log is read from ListView2's second column before the Using disposes the
                ' agent.
                logg = Del(Of ListView)(agent, "ListView2").Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text).ToList()
            End Using
            ' Waits up to 20 s and stops once two attachments are seen; the count returned may be
            ' below 2 after the timeout.
            Dim until As Date = Now.AddSeconds(20)
            Dim antal As Integer = 0
            Do
                antal = System.Text.RegularExpressions.Regex.Matches(Inkommet(mottaget), "application/pdf").Count
                If antal >= 2 OrElse Now > until Then Exit Do
                Threading.Thread.Sleep(100)
            Loop
            Return antal
        Finally
            SaveSetting("Dalrorio", "Minaobjekt", "epost", förraAvs)
            If Not sink.HasExited Then sink.Kill()
        End Try
    End Function

    ' ---- The report agent's Dölj (Button2) ----

    <Fact>
    Public Sub Rapportagent_Dolj_HidesTheWindowToItsTrayIcon()
        Using f As New report_manager.Form1
            f.Show()
            Application.DoEvents()
            ' The Rapporter tab, where the button is (a start that stops at the check shows the log tab).
            Del(Of TabControl)(f, "TabControl1").SelectedIndex = 0
            Application.DoEvents()
            ' Button2 is pressed on the tab that contains it.
            Del(Of Button)(f, "Button2").PerformClick()
            Assert.False(f.Visible)
            Assert.True(Del(Of NotifyIcon)(f, "NotifyIcon1").Visible)
        End Using
    End Sub

    ' ---- The web interest wizard's first step; the mobile export's guard ----

    ''' <summary>The SQL Server stand-in on a free port with the tables sent; its address (127.0.0.1,port).</summary>
    Friend Function Portal(ByVal sql As String()) As String
        ' Walks up from the base directory until a folder holds stubs/SqlServerStandIn/server.py,
        ' the same way KopieraPlugins walks.
        Dim rot As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(rot, "stubs", "SqlServerStandIn", "server.py"))
            rot = Path.GetDirectoryName(rot.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim port As Integer = LedigPort()
        ' The script takes the port and a SQLite file in the test folder.
        portalprocess = Process.Start(New ProcessStartInfo("python3", """" & Path.Combine(rot, "stubs", "SqlServerStandIn", "server.py") & """ " & port & " """ & Path.Combine(mapp, "portal.db") & """") With {.UseShellExecute = False})
        WaitForPort(port)
        ' Each statement is run in order on one connection.
        Using c As New System.Data.SqlClient.SqlConnection("server=127.0.0.1," & port & ";uid=test;pwd=test;database=garlalio")
            c.Open()
            For Each q As String In sql
                Call New System.Data.SqlClient.SqlCommand(q, c).ExecuteNonQuery()
            Next
        End Using
        ' SqlClient's host,port form, which callers build their connection strings from.
        Return "127.0.0.1," & port
    End Function

    ''' <summary>
    ''' Runs one scalar query, such as a COUNT, and converts the result to Integer.
    ''' </summary>
    Friend Shared Function Portalrader(ByVal server As String, ByVal sql As String) As Integer
        Using c As New System.Data.SqlClient.SqlConnection("server=" & server & ";uid=test;pwd=test;database=garlalio")
            c.Open()
            Return CInt(New System.Data.SqlClient.SqlCommand(sql, c).ExecuteScalar())
        End Using
    End Function

    <Fact>
    Public Sub Intresse_FromTheMenu_StartsOnItsFirstStep_AndImportsTheApplications()
        ' One customer row and one queued application for that customer, with its five parts
        ' separated by semicolons.
        Dim server As String = Portal({"CREATE TABLE Intresse_Kunder (KundID INTEGER, Password TEXT, AntalKolumner TEXT, visapul INTEGER, pultext TEXT, Rubriker TEXT, Välkomsttxt TEXT, Avsluttxt TEXT)",
                                       "INSERT INTO Intresse_Kunder (KundID, Password) VALUES (4711, 'hemligt')",
                                       "CREATE TABLE Intresse_Kö ([KÖ-ID] INTEGER PRIMARY KEY, KundID INTEGER, Datum TEXT, Allt TEXT)",
                                       "INSERT INTO Intresse_Kö (KundID, Datum, Allt) VALUES (4711, '2026-12-01', 'Cecilia;Ceder;900303-3456;cecilia@example.se;Bostad')"})
        ' The previous connection string is saved here and restored in Finally.
        Dim förra As String = GetSetting("Dalrorio", "Databas", "SQLconnstrWebfel", "")
        SaveSetting("Dalrorio", "Databas", "SQLconnstrWebfel", "server=" & server & ";PersistSecurityInfo=True;MultipleActiveResultSets=True")
        Dim sort As Integer = 0
        ' Five fields with Sortering 1 to 5 in the same order as the parts of the queued
        ' application.
        For Each fält As String In {"Sökande förnamn", "Sökande efternamn", "Sökande personnummer", "e-post", "Önskemål"}
            sort += 1
            StartHelper.NyRad("Intressefält", "Fält-ID", "Label", fält, "Synlig", -1, "Gruppering", 1, "Sortering", sort, "Typ", "Text")
        Next
        ' The customer number and password as the wizard's settings save them.
        DalrorioMDI.progsetting.intresseportal_kundid = "4711"
        DalrorioMDI.progsetting.intresseportal_password = "hemligt"
        ' Written to the database before the wizard opens.
        DalrorioMDI.progsetting.Save(DalrorioMDI.connobj)
        Try
            Dim start As String = ""
            Using skapa As New FormDriver("Skapa", Nothing)
                Using guide As New FormDriver("frmFel", Nothing,
                        Function(f)
                            ' Four flags are recorded as text when the wizard is first seen:
                            ' PanelEx3 and Panel_Texter visible, the current panel, and the
                            ' button's state.
                            start = Del(Of Control)(f, "PanelEx3").Visible & ":" & Del(Of Control)(f, "Panel_Texter").Visible & ":" & (Del(Of Object)(f, "currpanel") Is Del(Of Control)(f, "PanelEx3")) & ":" & Del(Of Control)(f, "ButtonX9").Enabled
                            Return Klick(f, "ButtonX9")    ' log in and fetch
                        End Function,
                        Function(f) Klick(f, "ButtonX8"),
                        Function(f) Klick(f, "Button_Nästa"))
                    Del(Of MenuItem)(mdi, "Menu_Webintresse").PerformClick()
                    Assert.Null(guide.Failure)
                    ' The wizard opened on its first step, PanelEx3 (log in and fetch), with its log-in button on.
                    Assert.Equal("True:False:True:True", start)
                    ' The success text may appear in the wizard's messages or in Skapa's.
                    Assert.Contains("1 intresseanmälningar sparades.", guide.Texts.Concat(skapa.Texts))
                End Using
            End Using
            Dim rs As New ADODB.Recordset
            ' The applicant is saved as a tenant linked through Sökande, named from the first and
            ' last name parts.
            rs.Open("SELECT Hyresgäster.Namn FROM Sökande INNER JOIN Hyresgäster ON Sökande.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]", DalrorioMDI.connobj, 2, 3)
            Assert.Equal("Cecilia Ceder", rs.Fields(0).Value)
            rs.Close()
            ' The queue on the server is empty after the import.
            Assert.Equal(0, Portalrader(server, "SELECT COUNT(*) FROM Intresse_Kö"))
        Finally
            SaveSetting("Dalrorio", "Databas", "SQLconnstrWebfel", förra)
        End Try
    End Sub

    ''' <summary>
    ''' Always returns True, so it can serve as a step of type Func(Of Form, Boolean).
    ''' </summary>
    Private Shared Function Klick(ByVal f As Form, ByVal namn As String) As Boolean
        Del(Of Button)(f, namn).PerformClick()
        Return True
    End Function

    <Fact>
    Public Sub ExportMobilinfo_AnUnfetchedActionInTheApp_StopsTheExport_AndTheRowStays()
        ' An action created in the app, marked -1, and not marked as updated.
        Dim server As String = Portal({"CREATE TABLE Mobilinfo_Kunder (KundID INTEGER, Användare TEXT, Lösenord TEXT)",
                                       "INSERT INTO Mobilinfo_Kunder (KundID, Användare, Lösenord) VALUES (77, 'mobil', 'hemligt')",
                                       "CREATE TABLE Mobilinfo_Åtgärder ([ÖverKund-ID] INTEGER, [Kund-ID] INTEGER, Beskrivning TEXT, SkapadFrånMobil INTEGER, UppdateradIMobil INTEGER)",
                                       "INSERT INTO Mobilinfo_Åtgärder ([ÖverKund-ID], [Kund-ID], Beskrivning, SkapadFrånMobil, UppdateradIMobil) VALUES (77, 77, 'Bytt lampa i appen', -1, 0)",
                                       "CREATE TABLE Mobilinfo_Felanmälningar ([ÖverKund-ID] INTEGER, [Kund-ID] INTEGER, SkapadFrånMobilInfo INTEGER, UppdateradIMobil INTEGER)"})
        ' The previous host value is saved here and restored in Finally.
        Dim förra As String = Environment.GetEnvironmentVariable("DALRORIO_MOBILHOST")
        Environment.SetEnvironmentVariable("DALRORIO_MOBILHOST", server)
        Try
            Using f As New export_mobilinfo.Form1
                ' Behind its licence check: the settings a valid key gives, the database, and the customer id, user and
                ' password that ÖppnaDatabas reads from Settings.
                Dim sätt = Sub(namn As String, v As Object) f.GetType().GetField(namn, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(f, v)
                ' The fields are set by reflection in place of the form's own start.
                sätt("progsetting", New cl_skapa.progsettings With {.stegversion = 2, .maxobjekt = 100000})
                sätt("logg", New Collection)
                sätt("conn", DalrorioMDI.connobj)
                sätt("kundid", 77L)
                sätt("user", "mobil")
                sätt("passw", "hemligt")
                ' False means the export stops at the check.
                Assert.False(CBool(f.GetType().GetMethod("Kollaåtgärder", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, Nothing)))
                Dim logg As List(Of String) = Del(Of ListView)(f, "ListView1").Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text).ToList()
                Assert.Contains("Det finns nya eller uppdaterade åtgärder som inte är hämtade.", logg)
            End Using
            ' The action row is still on the server.
            Assert.Equal(1, Portalrader(server, "SELECT COUNT(*) FROM Mobilinfo_Åtgärder"))
        Finally
            Environment.SetEnvironmentVariable("DALRORIO_MOBILHOST", förra)
        End Try
    End Sub

    ''' <summary>
    ''' The folder of the loaded assembly with that simple name. First throws if it has not been
    ''' loaded.
    ''' </summary>
    Private Shared Function Pluginmapp(ByVal namn As String) As String
        Return Path.GetDirectoryName(AppDomain.CurrentDomain.GetAssemblies().First(Function(a) a.GetName().Name = namn).Location)
    End Function

    ''' <summary>
    ''' Locks the same builder as the output handler, so reading never overlaps an append.
    ''' </summary>
    Private Shared Function Inkommet(ByVal sb As System.Text.StringBuilder) As String
        SyncLock sb
            Return sb.ToString()
        End SyncLock
    End Function
End Class
