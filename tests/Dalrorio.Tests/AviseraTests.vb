Imports System.IO
Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit
Imports System.Net
Imports System.Net.Sockets
Imports DocumentFormat.OpenXml.Packaging
Imports W = DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' Notices, journals, late charges, letters and the notice lock, and reminders, demands, e-mail
''' notices and Kom ihåg, behind the licence check: the program is started with StartHelper on a
''' database holding one owner, property, rental object, tenant and agreement (8 000 kr a month, bankgiro OCR).
''' </summary>
<Collection("Dalrorio-start")>
Public Class AviseraTests
    Implements IDisposable

    ''' <summary>
    ''' The database path setting as it was before this test changed it; Dispose writes it back so
    ''' the setting is left as the test found it.
    ''' </summary>
    Private ReadOnly gammalSökväg As String = GetSetting("Dalrorio", "Databas", "databassökväg", "")
    ''' <summary>
    ''' xUnit makes a new instance for each fact, so each test gets its own folder: Starta puts the
    ''' database here, and the tests read the program's output from its subfolders Avier, Journaler,
    ''' Mallar and Dokument.
    ''' </summary>
    Private ReadOnly mapp As String = NewTempFolder()
    Private mdi As DalrorioMDI
    ''' <summary>
    ''' Avtals-ID of the agreement Starta inserts; the assertions filter Avier, Tillägg and the
    ''' letter rows on it.
    ''' </summary>
    Private avtid As Long

    ''' <summary>
    ''' Runs after each fact, even one that failed before or during Starta, so each step has to
    ''' tolerate a program that never started.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList copies the form list first, because disposing a form takes it out of
        ' Application.OpenForms and would break the enumeration; the MDI window is left for last.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f Is mdi Then f.Dispose()
        Next
        If mdi IsNot Nothing Then mdi.Dispose()
        ' Close throws when connobj is Nothing or already closed; the empty Catch lets the cleanup
        ' go on to reset the field and the setting.
        Try
            DalrorioMDI.connobj.Close()
        Catch
        End Try
        ' Cleared so the next fact's Starta begins without a connection from this one.
        DalrorioMDI.connobj = Nothing
        SaveSetting("Dalrorio", "Databas", "databassökväg", gammalSökväg)
    End Sub

    ''' <summary>
    ''' Appends one row through an updatable recordset and returns its key. värden holds field names
    ''' and values in turn, e.g. "Namn", "Anna" sets Namn to Anna, so an odd count overruns at i +
    ''' 1. After Update the new row's idfält is read back as the generated key; an empty idfält
    ''' returns 0 for tables whose key no test needs.
    ''' </summary>
    Private Shared Function NyRad(ByVal tabell As String, ByVal idfält As String, ByVal ParamArray värden() As Object) As Long
        Dim rs As New ADODB.Recordset
        ' The whole table is opened only to append to it; a dynamic cursor with optimistic locking
        ' is what allows AddNew and Update, and the brackets let table names hold hyphens or
        ' non-ASCII letters.
        rs.Open("SELECT * FROM [" & tabell & "]", DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.AddNew()
        For i As Integer = 0 To värden.Length - 1 Step 2
            rs.Fields(CStr(värden(i))).Value = värden(i + 1)
        Next
        rs.Update()
        Dim id As Long = If(idfält = "", 0, CLng(rs.Fields(idfält).Value))
        rs.Close()
        Return id
    End Function

    ''' <summary>
    ''' First column of the first row, or Nothing when the query returns no rows; callers convert
    ''' with CInt or CDbl, which turn Nothing into 0, so a missing row reads as zero.
    ''' </summary>
    Private Shared Function Värde(ByVal sql As String) As Object
        Dim rs As New ADODB.Recordset
        rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim v As Object = If(rs.EOF, Nothing, rs.Fields(0).Value)
        rs.Close()
        Return v
    End Function

    ''' <summary>The database with the agreement, then the program started on it (one user, or users for the lock).</summary>
    Private Sub Starta(Optional ByVal antalanvändare As Integer = 1, Optional ByVal epost As String = "")
        ' Called first, before the database and the program exist, with the user count the lock
        ' test needs.
        StartHelper.GiltigLicens(antalanvändare)
        Dim sökväg As String = StartHelper.NyDatabas(mapp)
        ' A connection of the test's own on the new Jet database, used only to insert the starting
        ' data before the program opens the database itself.
        DalrorioMDI.connobj = New ADODB.Connection
        DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sökväg & ";")
        ' The inserts form a chain: each row takes the key returned by the one before, owner to
        ' property to address to rental object to tenant to agreement to agreement row, so the
        ' order can't change.
        Dim äg As Long = NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Test", "Orgnummer", "556000-0001", "Bankgiro", "5050-1055", "Adress", "Box 1", "Postnr", "111 11", "Ort", "Staden", "epost", "info@bostad.test")
        Dim fa As Long = NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", "1", "Fastighetsnamn", "Kvarnen 1", "Bankgiro", "5050-1055", "Kst", "10")
        Dim adr As Long = NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan 1", "Postnr", "111 22", "Ort", "Staden")
        Dim ho As Long = NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1001", "Kategori-ID", 1, "HyresobjektTyp-ID", 3)
        ' The e-mail flag is -1 (a true Jet boolean) only when an address is passed; only the
        ' e-mail test passes one.
        Dim hg As Long = NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Eva Hyresgäst", "Personnummer", "19700101-0000", "epost", epost, "Skickaavipåepost", If(epost = "", 0, -1))
        ' The dates and the monthly setting decide which periods can be noticed; the wizard later
        ' picks January of next year, which lies inside an agreement starting 2026-01-01.
        avtid = NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho, "Hyresgäst-ID", hg, "Avtalsnr", "A-1", "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2026-01-01", "bgpg", "bgocr", "Månader", 12, "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1)
        ' The agreement row's amount is 96 000; with monthly notices the tests expect 96 000 / 12
        ' = 8 000 per notice.
        NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avtid, "Belopp", 96000, "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Textpåavi", "Hyra")
        ' The seeding connection is closed and dropped before the program starts, so the program
        ' opens the file through its own connection.
        DalrorioMDI.connobj.Close()
        DalrorioMDI.connobj = Nothing
        ' The new database's path goes into the same setting read at construction, so the program
        ' started next runs on it.
        SaveSetting("Dalrorio", "Databas", "databassökväg", sökväg)
        mdi = StartHelper.NyMDI()
        Using svar As New StartDialogsvar()
            Assert.True(StartHelper.Starta(mdi))
        End Using
        ' Switched off after the start, on the settings the program loaded.
        DalrorioMDI.progsetting.visakontrollfråga = False
    End Sub

    ''' <summary>A click on a check box as the user makes it: checked, then its Click handler.</summary>
    Private Shared Sub Klick(ByVal f As Form, ByVal namn As String)
        ' Setting Checked in code raises CheckedChanged but not Click, so the form's Click handler
        ' is called by reflection as well; a form without a handler named namn_Click makes
        ' GetMethod return Nothing and Invoke fail.
        CType(StartHelper.Medlem(f, namn), CheckBox).Checked = True
        f.GetType.GetMethod(namn & "_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).Invoke(f, New Object() {StartHelper.Medlem(f, namn), EventArgs.Empty})
    End Sub

    ''' <summary>A step for the print dialog the slips are printed through: cancelled (the PDFs are the test's output).</summary>
    Private Shared Function Utskrift() As Func(Of Form, Boolean)
        ' Any form not titled "Print" is refused (False) and left to the other steps; the print
        ' dialog gets DialogResult Cancel, which closes it.
        Return Function(f As Form)
                   If f.Text <> "Print" Then Return False
                   f.DialogResult = DialogResult.Cancel
                   Return True
               End Function
    End Function

    Private Shared Function Knapp(ByVal f As Form, ByVal namn As String) As Button
        Return CType(StartHelper.Medlem(f, namn), Button)
    End Function

    ''' <summary>Waits (pumping messages) until the condition holds or 20 s have passed.</summary>
    Private Shared Sub Vänta(ByVal villkor As Func(Of Boolean))
        ' Gives up silently after 20 seconds; the assertion that follows each wait is what reports
        ' a condition that never came true.
        Dim slut As Date = Now.AddSeconds(20)
        Do Until villkor() OrElse Now > slut
            ' Pumps the message loop so work the forms queue on it can run while the test waits;
            ' the short sleep keeps the loop from spinning.
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>
    ''' Mod-10 check from the rightmost digit, doubling every second digit; d \ 10 + d Mod 10 adds
    ''' the digits of a doubled value, e.g. 7 × 2 = 14 gives 1 + 4 = 5. For "18": 8, then 1 × 2 = 2,
    ''' sum 10, so valid. A non-digit makes CInt throw.
    ''' </summary>
    Private Shared Function LuhnRätt(ByVal ocr As String) As Boolean
        Dim summa As Integer = 0
        For i As Integer = 0 To ocr.Length - 1
            Dim d As Integer = CInt(ocr(ocr.Length - 1 - i).ToString()) * If(i Mod 2 = 0, 1, 2)
            summa += d \ 10 + d Mod 10
        Next
        Return summa Mod 10 = 0
    End Function

    Private Shared Function PdfText(ByVal fil As String) As String
        ' pdftotext writes the text to standard output ("-"); -layout keeps the columns in their
        ' positions, and the path gets forward slashes.
        Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", "-enc UTF-8 -layout """ & fil.Replace("\", "/") & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = System.Text.Encoding.UTF8})
        ' Standard output is read to the end before WaitForExit, so the process is never left
        ' blocked on a full pipe.
        Dim utdata As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        ' No-break spaces become spaces and runs of spaces collapse to one, so "8 000" matches
        ' whatever separator or layout padding the PDF has.
        Return System.Text.RegularExpressions.Regex.Replace(utdata.Replace(ChrW(160), " "), "[ ]+", " ")
    End Function

    ''' <summary>The notice wizard from the start through month, agreement, texts and paper to the calculated notices.</summary>
    Private Function TillUnderlag(ByVal månad As Integer, ByVal väljAvtal As Boolean) As Avisera
        ' Each Next moves the wizard one panel on, so clicks and selections must come in this
        ' order.
        Dim f As New Avisera
        ' Shown and given DoEvents so the form has loaded before its buttons are clicked.
        f.Show()
        Application.DoEvents()
        Knapp(f, "Button_Nästa").PerformClick()
        Dim år As ComboBox = CType(StartHelper.Medlem(f, "AviÅr"), ComboBox)
        år.SelectedItem = CStr(Today.Year + 1)
        ' Ticks the month check box, e.g. M1 for January, through its Click handler as a user
        ' would.
        Klick(f, "M" & månad)
        Knapp(f, "Button_Nästa").PerformClick()
        Dim träd As DevComponents.AdvTree.AdvTree = CType(StartHelper.Medlem(f, "AdvTree1"), DevComponents.AdvTree.AdvTree)
        ' Ticks the node three levels down along the first child at each level; with the single
        ' seeded agreement that is the only path. With väljAvtal False nothing is ticked, for the
        ' refusal test.
        If väljAvtal Then träd.Nodes(0).Nodes(0).Nodes(0).Checked = True
        Knapp(f, "Button_Nästa").PerformClick()
        Return f
    End Function

    ''' <summary>Notices for January next year through the whole wizard (the print dialog is cancelled).</summary>
    Private Sub SkapaAvier()
        Using svar As New StartDialogsvar()
            Dim f As Avisera = TillUnderlag(1, True)
            ' After TillUnderlag the wizard must stand on Panel_Avi3; later clicks assume this
            ' panel.
            Assert.Same(StartHelper.Medlem(f, "Panel_Avi3"), f.CurrentPanel)
            Knapp(f, "Button_Nästa").PerformClick()
            ' The first choice in ComboBox1 is taken before the notices are calculated.
            CType(StartHelper.Medlem(f, "ComboBox1"), ComboBox).SelectedIndex = 0
            Knapp(f, "Button_Nästa").PerformClick()
            Dim lista As ListView = CType(StartHelper.Medlem(f, "ListView1"), ListView)
            ' The list fills after the click rather than at once, so the test waits; the assertion
            ' then requires exactly one notice, with the dialogs shown so far as the failure
            ' message.
            Vänta(Function() lista.Items.Count > 0)
            Assert.True(lista.Items.Count = 1, String.Join("; ", svar.Visade))
            Knapp(f, "Button_Nästa").PerformClick()
            ' The notices are written in the same delayed way, so the test waits until Avier has a
            ' row before checking it belongs to the agreement.
            Vänta(Function() CInt(Värde("SELECT COUNT(*) FROM Avier")) > 0)
            Assert.True(CInt(Värde("SELECT COUNT(*) FROM Avier WHERE [Avtals-ID] = " & avtid)) = 1, String.Join("; ", svar.Visade))
            f.Close()
        End Using
    End Sub

    ' Notices for a chosen month for the agreement made above.
    <Fact>
    Public Sub Avisering_för_vald_månad_skapar_avier_rader_ocr_och_pdf()
        Starta()
        SkapaAvier()
        ' One month's notice: 96 000 / 12 = 8 000.
        Assert.Equal(8000.0, CDbl(Värde("SELECT Belopp FROM Avier WHERE [Avtals-ID] = " & avtid)))
        ' The receivable (debit) and the rent (credit) rows of the notice.
        Assert.Equal(8000.0, CDbl(Värde("SELECT SUM(Belopp1) FROM Avirader")))
        Assert.Equal(8000.0, CDbl(Värde("SELECT SUM(Belopp2) FROM Avirader")))
        Dim ocr As String = CStr(Värde("SELECT OCR FROM Avier WHERE [Avtals-ID] = " & avtid))
        ' The length check comes first so a missing or very short OCR fails with its value as the
        ' message rather than passing a trivial Luhn check.
        Assert.True(ocr.Length > 2 AndAlso LuhnRätt(ocr), ocr)
        ' Searched recursively, since the PDF may sit in a subfolder of Avier; exactly one file is
        ' expected for the one notice.
        Dim filer As String() = Directory.GetFiles(Path.Combine(mapp, "Avier"), "*.pdf", SearchOption.AllDirectories)
        Assert.Single(filer)
        Dim text As String = PdfText(filer(0))
        Assert.Contains("Eva Hyresgäst", text)
        ' Matches after PdfText has turned the no-break thousands separator into a space.
        Assert.Contains("8 000", text)
        Assert.Contains(ocr, text)
    End Sub

    ' With no agreement chosen the wizard refuses to go on.
    <Fact>
    Public Sub Avisering_utan_valt_avtal_nekas()
        Starta()
        ' The step expects an "Avisering" message answered with OK; Kvar 0 afterwards shows the
        ' message did appear.
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Avisering", "OK"))
            Dim f As Avisera = TillUnderlag(1, False)
            ' The wizard stays on Panel_Avi11 instead of moving to the paper panel.
            Assert.Same(StartHelper.Medlem(f, "Panel_Avi11"), f.CurrentPanel)
            Assert.Equal(0, svar.Kvar)
        End Using
        Assert.Equal(0, CInt(Värde("SELECT COUNT(*) FROM Avier")))
    End Sub

    ' While another user holds the notice lock, a second user waits; cancelling the wait closes the wizard.
    <Fact>
    Public Sub Avilås_hos_annan_användare_nekar_andra_användaren()
        Starta()
        Dim anna As Long = NyRad("Användare", "Användar-ID", "Namn", "Anna", "User", "anna")
        Dim bo As Long = NyRad("Användare", "Användar-ID", "Namn", "Bo", "User", "bo")
        ' The users are read in again so the lookup by Användar-ID finds the second user just
        ' inserted.
        DalrorioMDI.LäsUsers()
        ' Two users, so the lock held by the first user applies to the current user.
        DalrorioMDI.progsetting.antalanvändare = 2
        DalrorioMDI.progsetting.CurrentUser = DalrorioMDI.Database_Usercol.GetObjektFromID(bo)
        ' Makes sure Settings has a row, since UPDATE changes nothing in an empty table.
        If CInt(Värde("SELECT COUNT(*) FROM Settings")) = 0 Then NyRad("Settings", "", "avilåst", "")
        ' The lock value is the first user's ID followed by a comma, e.g. "5,".
        DalrorioMDI.connobj.Execute("UPDATE Settings SET Avilåst = '" & anna & ",'")
        Dim kö As Integer = 0
        Dim vänta As Func(Of Form, Boolean) = Function(w As Form)
                                                  If Not TypeOf w Is frmAviWait Then Return False
                                                  ' The wait list's row count is read before Avbryt is
                                                  ' clicked, since cancelling closes the wait form.
                                                  kö = CType(w, frmAviWait).ListView1.Items.Count
                                                  Return StartDialogsvar.Klicka(w, "Avbryt")
                                              End Function
        Dim f As Avisera
        Using svar As New StartDialogsvar(vänta)
            f = New Avisera
            f.Show()
            Knapp(f, "Button_Nästa").PerformClick()
            Klick(f, "M1")
            Knapp(f, "Button_Nästa").PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        Assert.Equal(2, kö)
        Assert.True(f.IsDisposed OrElse Not f.Visible)
        ' The value is unchanged after the cancel: the waiting user neither took nor cleared the
        ' lock.
        Assert.Equal(anna & ",", CStr(Värde("SELECT Avilåst FROM Settings")))
        Assert.Equal(0, CInt(Värde("SELECT COUNT(*) FROM Avier")))
    End Sub

    ' The notice journal of the new notices, with its SIE rows.
    <Fact>
    Public Sub Aviseringsjournal_skrivs_med_sie_rader()
        Starta()
        ' SIE rows are turned on and direct journal writing off before the notices are made, so
        ' the journal is written here through the journal branch.
        DalrorioMDI.progsetting.AnvändSIE = True
        DalrorioMDI.progsetting.skrivjournalerdirekt = False
        SkapaAvier()
        Dim f As New Avisera
        ' StartPanel and CurrentPanel are set before Show, so the wizard opens on the journal
        ' branch instead of its usual start.
        f.StartPanel = CType(StartHelper.Medlem(f, "Panel_Jou"), Panel)
        f.CurrentPanel = f.StartPanel
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Aviseringsjournal", "OK"))
            f.Show()
            Knapp(f, "Button_Nästa").PerformClick()
            ' Button2 fills ListView11 with the journal's rows, which must be non-empty before
            ' going on.
            Knapp(f, "Button2").PerformClick()
            Assert.True(CType(StartHelper.Medlem(f, "ListView11"), ListView).Items.Count > 0)
            Knapp(f, "Button_Nästa").PerformClick()
            Assert.Same(StartHelper.Medlem(f, "Panel_Jou3"), f.CurrentPanel)
            Knapp(f, "Button_Nästa").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        ' No journal row is left unmarked once the journal is written.
        Assert.Equal(0, CInt(Värde("SELECT COUNT(*) FROM AJ1 WHERE Journalförd = 0")))
        ' The 8 000 notice gives a matching debit on 1510 and credit on 3011, so the SIE rows
        ' balance.
        Assert.Equal(8000.0, CDbl(Värde("SELECT SUM(Debet) FROM SIE WHERE Konto = '1510'")))
        Assert.Equal(8000.0, CDbl(Värde("SELECT SUM(Kredit) FROM SIE WHERE Konto = '3011'")))
        Assert.NotEmpty(Directory.GetFiles(Path.Combine(mapp, "Journaler"), "*.pdf", SearchOption.AllDirectories))
    End Sub

    ' A late payment of the notice (8 000 kr, 30 days late at 8 %) gives a charge that is booked as a supplement.
    <Fact>
    Public Sub Dröjsmålsdebitering_beräknas_och_bokas_som_tillägg()
        Starta()
        SkapaAvier()
        Dim aviid As Long = CLng(Värde("SELECT [Avi-ID] FROM Avier"))
        ' The late-payment row the branch lists: the notice's 8 000 and 30 days.
        NyRad("Dröjsmålsdebitering", "", "Avi-ID", aviid, "Belopp", 8000, "Dagar", 30)
        Dim kod As New cl_skapa.Koder("Dröjsmålsränta", "3590")
        ' The code's KodID is the key of the Tilläggskoder row, so the charge is booked under that
        ' code and its account 3590.
        kod.KodID = NyRad("Tilläggskoder", "Kod-ID", "Namn", "Dröjsmålsränta", "Konto", "3590")
        ' The rate of 8 and the code are set in memory on the running program's settings, not in
        ' the database.
        DalrorioMDI.progsetting.dröj = New cl_skapa.dmr With {.ränta = 8, .minbelopp = 10, .kod = kod}
        Dim f As New Avisera
        f.StartPanel = CType(StartHelper.Medlem(f, "Panel_Dröj"), Panel)
        f.CurrentPanel = f.StartPanel
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Klart", "OK"))
            f.Show()
            Knapp(f, "Button_Nästa").PerformClick()
            Dim lista As ListView = CType(StartHelper.Medlem(f, "ListView3"), ListView)
            Assert.Equal(1, lista.Items.Count)
            ' 30 / 365 × 8 000 × 8 % = 52.60, shown and booked in whole kronor.
            Assert.Equal("53 kr", lista.Items(0).SubItems(3).Text)
            ' Only ticked rows are booked.
            lista.Items(0).Checked = True
            Knapp(f, "Button_Nästa").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        ' The supplement holds the rounded 53 kr, not 52.60.
        Assert.Equal(53.0, CDbl(Värde("SELECT Belopp FROM Tillägg WHERE [Avtals-ID] = " & avtid)))
        Assert.Equal("3590", CStr(Värde("SELECT Konto FROM Tillägg WHERE [Avtals-ID] = " & avtid)))
        ' The late-payment row is gone once it is booked.
        Assert.Equal(0, CInt(Värde("SELECT COUNT(*) FROM Dröjsmålsdebitering")))
    End Sub

    ' A letter from a template to the agreement's tenant, its text macros filled in.
    <Fact>
    Public Sub Brev_från_mall_till_avtalets_hyresgäst()
        Starta()
        Directory.CreateDirectory(Path.Combine(mapp, "Mallar"))
        Directory.CreateDirectory(Path.Combine(mapp, "Dokument"))
        ' The template is built as a Word package with the Open XML SDK, whatever the .doc name
        ' says; one paragraph holds the two text macros.
        Using paket As WordprocessingDocument = WordprocessingDocument.Create(Path.Combine(mapp, "Mallar", "brevmall1.doc"), DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
            paket.AddMainDocumentPart().Document = New W.Document(New W.Body(New W.Paragraph(New W.Run(New W.Text("Till _HGNamn_, angående _HONamn_")))))
        End Using
        ' filnamn names the file in Mallar the branch opens.
        NyRad("Brevmallar", "Mall-ID", "Beskrivning", "Informationsbrev", "filnamn", "brevmall1.doc")
        Dim f As New Avisera
        f.StartPanel = CType(StartHelper.Medlem(f, "Panel_Brev"), Panel)
        f.CurrentPanel = f.StartPanel
        Using svar As New StartDialogsvar()
            f.Show()
            Knapp(f, "Button_Nästa").PerformClick()
            Dim mallar As ListView = CType(StartHelper.Medlem(f, "ListView6"), ListView)
            Assert.Equal(1, mallar.Items.Count)
            ' The selected template is the one the next panel uses.
            mallar.Items(0).Selected = True
            Knapp(f, "Button_Nästa").PerformClick()
            Dim träd As TreeView = CType(StartHelper.Medlem(f, "TreeView2"), TreeView)
            ' The path down to the single agreement, as in TillUnderlag.
            träd.Nodes(0).Nodes(0).Nodes(0).Checked = True
            Knapp(f, "Button_Nästa").PerformClick()
            Dim utfall As ListView = CType(StartHelper.Medlem(f, "ListView7"), ListView)
            Assert.True(utfall.Items.Count = 1, String.Join("; ", svar.Visade))
            ' One letter, for the tenant, listed by name.
            Assert.Equal("Eva Hyresgäst", utfall.Items(0).Text)
        End Using
        ' The letter is written to Dokument\Brev.doc; InnerText joins the body's text, so both
        ' macros must be replaced by the tenant's name and the rental object's name.
        Using doc As WordprocessingDocument = WordprocessingDocument.Open(Path.Combine(mapp, "Dokument", "Brev.doc"), False)
            Assert.Equal("Till Eva Hyresgäst, angående Lgh 1001", doc.MainDocumentPart.Document.Body.InnerText)
        End Using
    End Sub

    ' The template edited in the wizard: a field put in from the template's field menu (Avt > from) is filled
    ' with the agreement's value; ticking the owner in the recipient tree ticks its agreement.
    <Fact>
    Public Sub Brevmall_fält_från_menyn_fylls_med_avtalets_värde()
        Starta()
        Directory.CreateDirectory(Path.Combine(mapp, "Mallar"))
        Directory.CreateDirectory(Path.Combine(mapp, "Dokument"))
        ' This template is RTF text under a .doc name, loaded into the wizard's editor.
        File.WriteAllText(Path.Combine(mapp, "Mallar", "brevmall1.doc"), "{\rtf1\ansi Avtalet startar \par}")
        NyRad("Brevmallar", "Mall-ID", "Beskrivning", "Informationsbrev", "filnamn", "brevmall1.doc")
        Dim f As New Avisera
        f.StartPanel = CType(StartHelper.Medlem(f, "Panel_Brev"), Panel)
        f.CurrentPanel = f.StartPanel
        Using svar As New StartDialogsvar()
            f.Show()
            Knapp(f, "Button_Nästa").PerformClick()
            CType(StartHelper.Medlem(f, "ListView6"), ListView).Items(0).Selected = True
            ' Button10 opens the template in RichTextBox1 for editing.
            Knapp(f, "Button10").PerformClick()
            Dim mall As RichTextBox = CType(StartHelper.Medlem(f, "RichTextBox1"), RichTextBox)
            ' The caret goes to the end of the text, so the field is inserted after "Avtalet
            ' startar ".
            mall.Select(mall.TextLength, 0)
            CType(StartHelper.Medlem(f, "Avt_from"), MenuItem).PerformClick()
            Knapp(f, "Button_Nästa").PerformClick()
            ' Only the top node is ticked here; the agreement under it gets ticked with it.
            CType(StartHelper.Medlem(f, "TreeView2"), TreeView).Nodes(0).Checked = True
            Knapp(f, "Button_Nästa").PerformClick()
            Assert.True(CType(StartHelper.Medlem(f, "ListView7"), ListView).Items.Count = 1, String.Join("; ", svar.Visade))
        End Using
        Using doc As WordprocessingDocument = WordprocessingDocument.Open(Path.Combine(mapp, "Dokument", "Brev.doc"), False)
            ' The field is filled with the agreement's Fromdatum, 2026-01-01; Trim drops
            ' whitespace around the paragraph.
            Assert.Equal("Avtalet startar 2026-01-01", doc.MainDocumentPart.Document.Body.InnerText.Trim)
        End Using
    End Sub

    ''' <summary>The notice made by the wizard, then made overdue (due and deferral date last month).</summary>
    Private Function FörfallenAvi() As Long
        SkapaAvier()
        ' A month before today, so the notice is past its due date and deferral whenever the test
        ' runs.
        Dim förfallen As String = Today.AddMonths(-1).ToString("yyyy-MM-dd")
        ' No WHERE clause: every notice changes, which is the one SkapaAvier made.
        DalrorioMDI.connobj.Execute("UPDATE Avier SET FFDatum = '" & förfallen & "', anståndsdatum = '" & förfallen & "'")
        ' A supplement code for the reminder fee, with account 3591.
        NyRad("Tilläggskoder", "Kod-ID", "Namn", "Påminnelseavgift", "Konto", "3591")
        Return CLng(Värde("SELECT [Avi-ID] FROM Avier"))
    End Function

    ''' <summary>The reminder wizard opened on the reminder or demand branch and moved to its list of overdue notices.</summary>
    Private Function TillFörfallna(ByVal knappnamn As String) As frmPåminnelse
        Dim f As New frmPåminnelse
        f.Show()
        ' knappnamn picks the branch: Button1 for reminders, Button2 for demands.
        Knapp(f, knappnamn).PerformClick()
        Knapp(f, "Button_Nästa").PerformClick()
        Return f
    End Function

    ' A reminder of the overdue notice: its row, the fee as a supplement and a PDF with tenant, amount and OCR.
    <Fact>
    Public Sub Påminnelse_för_förfallen_avi()
        Starta()
        Dim aviid As Long = FörfallenAvi()
        Dim ocr As String = CStr(Värde("SELECT OCR FROM Avier"))
        ' The steps answer the print dialog with Cancel and then the "Klart" message with OK.
        Using svar As New StartDialogsvar(Utskrift(), StartDialogsvar.Meddelande("Klart", "OK"))
            Dim f As frmPåminnelse = TillFörfallna("Button1")
            Dim lista As ListView = CType(StartHelper.Medlem(f, "ListView4"), ListView)
            Assert.Equal(1, lista.Items.Count)
            lista.Items(0).Checked = True
            Knapp(f, "Button_Nästa").PerformClick()
            ' The reminder fee and text go into MaxBox1 and MaxBox2; Controls.Find searches nested
            ' containers too.
            f.Controls.Find("MaxBox1", True)(0).Text = "60"
            f.Controls.Find("MaxBox2", True)(0).Text = "Vi har inte fått Er betalning."
            Knapp(f, "Button_Nästa").PerformClick()
            Knapp(f, "Button_Nästa").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        Assert.Equal(60.0, CDbl(Värde("SELECT Avgift FROM Påminnelser WHERE [Avi-ID] = " & aviid)))
        Assert.Equal(60.0, CDbl(Värde("SELECT Belopp FROM Tillägg WHERE [Avtals-ID] = " & avtid)))
        Dim text As String = PdfText(CStr(Värde("SELECT Fil FROM Påminnelser")))
        Assert.Contains("Eva Hyresgäst", text)
        ' 8 000 owed on the notice plus the 60 fee.
        Assert.Contains("8 060", text)
        Assert.Contains(ocr, text)
    End Sub

    ' A demand for the overdue notice: its row, the fee as a supplement and a PDF with tenant, amount and OCR.
    <Fact>
    Public Sub Krav_för_förfallen_avi()
        Starta()
        Dim aviid As Long = FörfallenAvi()
        Dim ocr As String = CStr(Värde("SELECT OCR FROM Avier"))
        Using svar As New StartDialogsvar(Utskrift(), StartDialogsvar.Meddelande("Klart", "OK"))
            Dim f As frmPåminnelse = TillFörfallna("Button2")
            ' The demand branch lists overdue notices in ListView1, the reminder branch in
            ' ListView4.
            Dim lista As ListView = CType(StartHelper.Medlem(f, "ListView1"), ListView)
            Assert.Equal(1, lista.Items.Count)
            lista.Items(0).Checked = True
            Knapp(f, "Button_Nästa").PerformClick()
            f.Controls.Find("MaxBox4", True)(0).Text = "150"
            f.Controls.Find("MaxBox3", True)(0).Text = "Betala inom tio dagar."
            Knapp(f, "Button_Nästa").PerformClick()
            Knapp(f, "Button_Nästa").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        Assert.Equal(150.0, CDbl(Värde("SELECT Avgift FROM Krav WHERE [Avi-ID] = " & aviid)))
        Assert.Equal(150.0, CDbl(Värde("SELECT Belopp FROM Tillägg WHERE [Avtals-ID] = " & avtid)))
        Dim text As String = PdfText(CStr(Värde("SELECT Fil FROM Krav")))
        Assert.Contains("Eva Hyresgäst", text)
        ' 8 000 plus the 150 fee.
        Assert.Contains("8 150", text)
        Assert.Contains(ocr, text)
    End Sub

    ' With no overdue notice marked the reminder wizard refuses to go on.
    <Fact>
    Public Sub Påminnelse_utan_markerad_avi_nekas()
        Starta()
        FörfallenAvi()
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Påminnelser", "OK"))
            Dim f As frmPåminnelse = TillFörfallna("Button1")
            ' Nothing is ticked, so Next must show the "Påminnelser" message and stay on
            ' Panel_Avt1.
            Knapp(f, "Button_Nästa").PerformClick()
            Assert.Equal(0, svar.Kvar)
            Assert.Same(StartHelper.Medlem(f, "Panel_Avt1"), f.CurrentPanel)
        End Using
        Assert.Equal(0, CInt(Värde("SELECT COUNT(*) FROM Påminnelser")))
    End Sub

    ' The notice of a tenant who takes notices by e-mail goes to the SMTP server of the settings (a local sink), the PDF attached.
    <Fact>
    Public Sub Epostavi_når_smtp_servern_med_pdf()
        Dim port As Integer = LedigPort()
        Dim utdata As New Text.StringBuilder
        Using sink As Process = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-u -m aiosmtpd -n -l 127.0.0.1:" & port) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            ' Lines arrive on another thread, so appends are locked.
            AddHandler sink.OutputDataReceived, Sub(o, e)
                                                    SyncLock utdata
                                                        utdata.AppendLine(e.Data)
                                                    End SyncLock
                                                End Sub
            sink.BeginOutputReadLine()
            Try
                ' The tenant takes notices by e-mail, so the notice goes to the e-mail screen.
                Starta(1, "eva@hyresgast.test")
                ' SMTP settings pointing at the local sink, without authentication or SSL.
                NyRad("Settings", "", "epostval", 0, "smtp", "127.0.0.1", "smtp_port", port, "smtp_useaut", 0, "SSL", 0, "smtp_default", 0, "smtp_user", "", "smtp_passw", "")
                ' The SMTP host is also set in memory, since the program was started before the
                ' Settings row existed.
                DalrorioMDI.progsetting.smtp = "127.0.0.1"
                ' When the e-mail screen opens, every top node is ticked, Button1 sends and the
                ' form is closed.
                Dim skicka As Func(Of Form, Boolean) = Function(f As Form)
                                                           If Not TypeOf f Is frmEpostavisering Then Return False
                                                           Dim träd As TreeView = CType(StartHelper.Medlem(f, "TreeView1"), TreeView)
                                                           For Each n As TreeNode In träd.Nodes
                                                               n.Checked = True
                                                           Next
                                                           Knapp(f, "Button1").PerformClick()
                                                           f.Close()
                                                           Return True
                                                       End Function
                Using svar As New StartDialogsvar(skicka)
                    Dim w As Avisera = TillUnderlag(1, True)
                        Knapp(w, "Button_Nästa").PerformClick()
                    CType(StartHelper.Medlem(w, "ComboBox1"), ComboBox).SelectedIndex = 0
                    Knapp(w, "Button_Nästa").PerformClick()
                    Dim lista As ListView = CType(StartHelper.Medlem(w, "ListView1"), ListView)
                    Vänta(Function() lista.Items.Count > 0)
                    Knapp(w, "Button_Nästa").PerformClick()
                    ' The e-mail screen opens after the last click, so the test waits until the
                    ' step has been used.
                    Vänta(Function() svar.Kvar = 0)
                    Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                End Using
                Dim nr As String = CStr(Värde("SELECT Avinummer FROM Avier"))
                ' Sending happens in the background; the test waits until the sink's output names
                ' the attachment avi<number>.pdf.
                Vänta(Function() utdata.ToString.Contains("avi" & nr & ".pdf"))
                Dim post As String = utdata.ToString
                Assert.Contains("eva@hyresgast.test", post)
                Assert.Contains("avi" & nr & ".pdf", post)
                ' No notice is left in EpostAvier, so the sent one isn't kept as unsent.
                Assert.Equal(0, CInt(Värde("SELECT COUNT(*) FROM EpostAvier")))
            Finally
                ' In Finally, so the sink process is stopped even when an assertion fails.
                sink.Kill()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Flattens a tree into path strings: each node as itself, then each descendant prefixed with
    ''' "parent / ". Root A with child B with child C gives "A", "A / B", "A / B / C".
    ''' </summary>
    Private Shared Function Noder(ByVal n As TreeNodeCollection) As List(Of String)
        Dim l As New List(Of String)
        For Each t As TreeNode In n
            l.Add(t.Text)
            l.AddRange(Noder(t.Nodes).Select(Function(x) t.Text & " / " & x))
        Next
        Return l
    End Function

    ' Kom ihåg lists the agreement that ends soon and the agreement with unpaid notices; a double-click on
    ' the unsent e-mail notices opens the e-mail screen.
    <Fact>
    Public Sub Komihåg_listar_avtal_som_upphör_och_obetalda_avier()
        Starta()
        Dim aviid As Long = FörfallenAvi()
        ' Two notices of past months, unpaid, and the agreement ending in 20 days.
        DalrorioMDI.connobj.Execute("UPDATE Avier SET [From] = '2026-10-01', Tom = '2026-10-31', Fullbetald = '____-__-__'")
        ' A copy of it as a November notice, number '99', with the same amount, so the agreement
        ' has two unpaid notices of 8 000 each.
        DalrorioMDI.connobj.Execute("INSERT INTO Avier ([Avtals-ID], Avinummer, Belopp, Rest, [From], Tom, FFDatum, anståndsdatum, Fullbetald, Period) SELECT [Avtals-ID], '99', Belopp, Rest, '2026-11-01', '2026-11-30', FFDatum, anståndsdatum, Fullbetald, 'November' FROM Avier")
        ' The agreement now ends 20 days from today, whenever the test runs.
        DalrorioMDI.connobj.Execute("UPDATE Avtal SET Tomdatum = '" & Today.AddDays(20).ToString("yyyy-MM-dd") & "'")
        ' An e-mail notice row with an empty file, for the unsent e-mail node.
        NyRad("EpostAvier", "", "Avi-ID", aviid, "Typ", "A", "fil", "")
        ' The agreements are read in again so the in-memory list sees the changed end date.
        DalrorioMDI.LäsAvtal()
        Dim f As frmGlömej
        Using svar As New StartDialogsvar()
            CType(StartHelper.Medlem(mdi, "But_Komihåg"), ToolStripButton).PerformClick()
            ' The form the toolbar button opened.
            f = Application.OpenForms.OfType(Of frmGlömej)().First()
        End Using
        Dim träd As TreeView = CType(StartHelper.Medlem(f, "TreeView1"), TreeView)
        ' Amounts are grouped with a no-break space in sv-SE.
        Dim rader As List(Of String) = Noder(träd.Nodes).Select(Function(r) r.Replace(ChrW(160), " ")).ToList()
        Assert.Contains(rader, Function(r) r.StartsWith("Avtal som skall sägas upp/förlängas (1) / ") AndAlso r.EndsWith("Eva Hyresgäst") AndAlso r.Contains("Lgh 1001"))
        ' 2 × 8 000 = 16 000, shown with a space as thousands separator after the no-break space
        ' is replaced.
        Assert.Contains("Avtal med flera obetalda avier (1) / Avtal för Lgh 1001: 2 st med total summa 16 000 kr", rader)
        Dim epost As TreeNode = träd.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text.StartsWith("E-postavier"))
        Assert.Equal("E-postavier som EJ skickats (Finns)", epost.Text)
        Dim öppnad As Boolean = False
        Using svar As New StartDialogsvar(Function(w As Form)
                                              If Not TypeOf w Is frmEpostavisering Then Return False
                                              öppnad = True
                                              w.Close()
                                              Return True
                                          End Function)
            ' The node is selected first, because the double-click is made by calling the handler
            ' directly, not by a mouse event on the node.
            träd.SelectedNode = epost
            f.GetType.GetMethod("TreeView1_DoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, New Object() {träd, EventArgs.Empty})
        End Using
        Assert.True(öppnad)
    End Sub
End Class
