Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' Issues 38 and 45: the MDI's Rapporter (frmRapporter) with the report plug-ins, their print, the report agent (056),
''' the web interest wizard (009) and the mobile export's guard (011), behind the licence check: StartHelper starts the
''' program on a database with one owner, property, a let and a vacant object, a tenant, a contract and a notice.
''' The plug-ins are in the Rapporter folder beside the host, as the build puts them beside the program.
''' </summary>
<Collection("Dalrorio-start")>
Public Class RapporterMdiTests
    Implements IDisposable

    Private ReadOnly gammalSökväg As String = GetSetting("Dalrorio", "Databas", "databassökväg", "")
    Private ReadOnly mapp As String = NewTempFolder()
    Private ReadOnly mdi As DalrorioMDI
    Private ReadOnly öppnade As New List(Of Form)

    Public Sub New()
        StartHelper.GiltigLicens(1)
        DalrorioMDI.progsetting.hartf = True   ' a key with technical management (the TF reports)
        Dim sökväg As String = StartHelper.NyDatabas(mapp)
        DalrorioMDI.connobj = New ADODB.Connection
        DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sökväg & ";")
        Dim äg As Long = StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Rapport", "Orgnummer", "556000-0001")
        Dim fa As Long = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", "Kvarnen 1", "Fastighetsnamn", "Kvarnen")
        Dim adr As Long = StartHelper.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan 1", "Postnr", "111 22", "Ort", "Staden")
        Dim ho As Long = StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1001", "Lghnr", "1001", "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Hyra", 96000, "Storlek", 60, "From", "2000-01-01", "Tom", "____-__-__")
        StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1002", "Lghnr", "1002", "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Hyra", 84000, "Storlek", 50, "From", "2000-01-01", "Tom", "____-__-__")
        Dim hg As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Eva Hyresgäst", "Personnummer", "19700101-0000")
        Dim avt As Long = StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho, "Hyresgäst-ID", hg, "Avtalsnr", "A-1", "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2020-01-01", "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1, "Belopp", 96000)
        StartHelper.NyRad("Medboende", "", "Avtals-ID", avt, "Hyresgäst-ID", hg, "Huvudperson", -1, "PåAvi", -1)
        StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt, "Belopp", 96000, "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__")
        StartHelper.NyRad("Felanmälningar", "Fel-ID", "Fastighets-ID", fa, "Hyresobjekt-ID", ho, "Skapad", "2026-11-05", "Beskrivning", "Droppande kran", "Namn", "Eva Hyresgäst")
        DalrorioMDI.connobj.Close()
        SaveSetting("Dalrorio", "Databas", "databassökväg", sökväg)
        SaveSetting("Dalrorio", "Avtal", "Visa", "False")
        ' The plug-ins beside the host, as the build copies them beside the program (Rapporter.Plugins.props).
        Dim rot As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(rot, "055_Dalrorio"))
            rot = Path.GetDirectoryName(rot.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim plugins As String = Path.Combine(Path.GetDirectoryName(GetType(Rapporter.frmRapporter).Assembly.Location), "Rapporter")
        Directory.CreateDirectory(plugins)
        For Each dll As String In Directory.GetFiles(Path.Combine(rot, "055_Dalrorio", "src", "bin", "Debug", "Rapporter"), "*.dll")
            File.Copy(dll, Path.Combine(plugins, Path.GetFileName(dll)), True)
        Next
        mdi = StartHelper.NyMDI()
        Using svar As New StartDialogsvar()
            Assert.True(StartHelper.Starta(mdi))
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In öppnade
            f.Dispose()
        Next
        mdi.Dispose()
        Try
            DalrorioMDI.connobj.Close()
        Catch
        End Try
        DalrorioMDI.connobj = Nothing
        SaveSetting("Dalrorio", "Databas", "databassökväg", gammalSökväg)
    End Sub

    Private Shared Function Del(Of T)(ByVal o As Object, ByVal namn As String) As T
        Const flags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.IgnoreCase
        Dim p As PropertyInfo = o.GetType().GetProperty(namn, flags)
        If p IsNot Nothing Then Return CType(p.GetValue(o, Nothing), T)
        Return CType(o.GetType().GetField(namn, flags).GetValue(o), T)
    End Function

    ''' <summary>The toolbar's Rapporter, as the user presses it; the host once Load has listed the reports.</summary>
    Private Function Rapporter() As Rapporter.frmRapporter
        Del(Of ToolStripButton)(mdi, "But_Rapporter").PerformClick()
        Dim frm As Rapporter.frmRapporter = Application.OpenForms.OfType(Of Rapporter.frmRapporter)().Last()
        öppnade.Add(frm)
        Dim until As Date = Now.AddSeconds(20)
        While Rapportknapp(frm, "Hyresobjektlista") Is Nothing AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return frm
    End Function

    Private Shared Function Rapportknapp(ByVal frm As Rapporter.frmRapporter, ByVal namn As String) As DevComponents.DotNetBar.ButtonItem
        Dim bar As DevComponents.DotNetBar.SideBar = Del(Of DevComponents.DotNetBar.SideBar)(frm, "SideBar1")
        For Each p As DevComponents.DotNetBar.SideBarPanelItem In bar.Panels
            For Each i As DevComponents.DotNetBar.BaseItem In p.SubItems
                If i.Text = namn AndAlso TypeOf i Is DevComponents.DotNetBar.ButtonItem Then Return CType(i, DevComponents.DotNetBar.ButtonItem)
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>Chooses the report in the list; its selection control, as the host shows it.</summary>
    Private Shared Function Välj(ByVal frm As Rapporter.frmRapporter, ByVal namn As String) As Control
        Dim knapp As DevComponents.DotNetBar.ButtonItem = Rapportknapp(frm, namn)
        Assert.True(knapp IsNot Nothing, namn & " finns inte i listan")
        knapp.RaiseClick()
        Return Del(Of Panel)(frm, "Panel6").Controls(0)
    End Function

    ''' <summary>Ticks the named entry of a selection's drop-down list and closes it, as the user does.</summary>
    Private Shared Sub Kryssa(ByVal sel As Control, ByVal träd As String, ByVal text As String)
        Dim ct As DevComponents.DotNetBar.Controls.ComboTree = CType(sel.Controls.Find(träd, True)(0), DevComponents.DotNetBar.Controls.ComboTree)
        Dim visa As MethodInfo = ct.GetType().GetMethod("ShowPopup", BindingFlags.Instance Or BindingFlags.NonPublic)
        visa.Invoke(ct, Nothing)
        ct.Nodes.Cast(Of DevComponents.AdvTree.Node)().First(Function(n) n.Text = text).Checked = True
        visa.Invoke(ct, Nothing)
    End Sub

    ''' <summary>Save (Button4) as PDF into the test folder; the PDF's text.</summary>
    Private Function Spara(ByVal frm As Rapporter.frmRapporter) As String
        Dim pdf As String = Path.Combine(mapp, Guid.NewGuid().ToString("N") & ".pdf")
        Using svar As New DialogAnswerer
            Del(Of SaveFileDialog)(frm, "SaveFileDialog1").FileName = pdf
            Del(Of Button)(frm, "Button4").PerformClick()
        End Using
        Return PdfText(pdf)
    End Function

    Private Shared Function PdfText(ByVal file As String) As String
        Assert.True(System.IO.File.Exists(file), "ingen fil " & file)
        Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", "-enc UTF-8 -layout """ & file & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = System.Text.Encoding.UTF8})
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
        Dim tabeller As New List(Of String)
        Dim rs As New ADODB.Recordset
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
                Dim tom As String = If(typ.Contains("char") Or typ.Contains("text"), "''", "0")
                conn.Execute("UPDATE [" & tabell & "] SET [" & CStr(info.Fields("name").Value) & "] = " & tom & " WHERE [" & CStr(info.Fields("name").Value) & "] IS NULL")
                info.MoveNext()
            Loop
            info.Close()
        Next
        Dim förraProg As cl_skapa.progsettings = DalrorioMDI.progsetting
        Dim förraConn As ADODB.Connection = DalrorioMDI.connobj
        DalrorioMDI.progsetting = prog
        DalrorioMDI.connobj = conn
        Try
            GetType(DalrorioMDI).GetMethod("LäsAllt", BindingFlags.Static Or BindingFlags.NonPublic).Invoke(Nothing, Nothing)
        Finally
            DalrorioMDI.progsetting = förraProg
            DalrorioMDI.connobj = förraConn
        End Try
    End Sub

    ' ---- 38.1: the owner and property lists come from the start ----

    <Fact>
    Public Sub Rapporter_Hyresobjektlista_ListsTheOwnersFromTheStart_AndItsObjectsAndRents()
        Dim frm As Rapporter.frmRapporter = Rapporter()
        Dim sel As Control = Välj(frm, "Hyresobjektlista")
        CType(sel.Controls.Find("RadioButton1", True)(0), RadioButton).Checked = True
        Kryssa(sel, "ComboTree1", "Bostads AB Rapport")
        Dim text As String = Spara(frm)
        Assert.Contains("Lgh 1001", text)
        Assert.Contains("Lgh 1002", text)
        Assert.Matches("180[  ]000,00", text)   ' rent 96000 + 84000
    End Sub

    ' ---- 38.3: Print with no printer set up leaves a print file ----

    <Fact>
    Public Sub Rapporter_Print_WritesThePrintFile_WhereNoPrinterIsSetUp()
        Dim utskrifter As String = Path.Combine(mapp, "print")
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
            Dim filer As String() = If(Directory.Exists(utskrifter), Directory.GetFiles(utskrifter, "*.pdf"), New String() {})
            Assert.True(filer.Length = 1, "Sett: " & String.Join(" / ", svar.Visade))
            Dim text As String = PdfText(filer(0))
            Assert.Contains("Lgh 1001", text)
            Assert.Matches("180[  ]000,00", text)
        Finally
            Environment.SetEnvironmentVariable("DALRORIO_PRINTDIR", förra)
        End Try
    End Sub

    ' ---- 38.2, 38.4: a plug-in without a selection; a fault on an object printed once ----

    <Fact>
    Public Sub Rapporter_InternaKunder_OpensWithAnEmptySelection()
        Dim frm As Rapporter.frmRapporter = Rapporter()
        Dim sel As Control = Välj(frm, "Interna kunder")
        Assert.Empty(sel.Controls)
        Assert.True(Del(Of Button)(frm, "Button3").Enabled)
    End Sub

    <Fact>
    Public Sub Rapporter_Felanmalningar_PrintsAFaultOnAnObjectOnce()
        Dim frm As Rapporter.frmRapporter = Rapporter()
        Dim sel As Control = Välj(frm, "Felanmälningar")
        CType(sel.Controls.Find("RadioButton1", True)(0), RadioButton).Checked = True
        Kryssa(sel, "ComboTree1", "Bostads AB Rapport")
        CType(sel.Controls.Find("from", True)(0), DateTimePicker).Value = #11/1/2026#
        CType(sel.Controls.Find("tom", True)(0), DateTimePicker).Value = #11/30/2026#
        Dim text As String = Spara(frm)
        Assert.Single(System.Text.RegularExpressions.Regex.Matches(text, "Droppande kran").Cast(Of Object)())
        Assert.Contains("Lgh 1001", text)
    End Sub
End Class
