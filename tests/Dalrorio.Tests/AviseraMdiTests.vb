Imports System.IO
Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Behind the licence check: one owner (Bg and Pg), one property, two rental objects, two tenants (one
''' taking notices by e-mail), two agreements (bankgiro OCR 96 000 a year, plusgiro OCR 74 400 a year); each job
''' opened from the MDI's toolbar, menu or Kom ihåg as the user opens it.
''' </summary>
<Collection("Dalrorio-start")>
Public Class AviseraMdiTests
    Inherits MdiTest

    Private sökväg As String
    Friend avt1, avt2 As Long

    ''' <summary>The database with the two agreements, then the program started on it.</summary>
    Friend Sub Starta(Optional ByVal skapaData As Boolean = True, Optional ByVal brf As Boolean = False, Optional ByVal epost As Boolean = True)
        StartHelper.GiltigLicens(1)
        ' A key for the housing-cooperative edition sets brf.
        DalrorioMDI.progsetting.brf = brf
        If skapaData Then
            sökväg = StartHelper.ÖppnaNyDatabas(mapp)
            Dim äg As Long = StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Test", "Orgnummer", "556000-0001", "Bankgiro", "5050-1055", "Plusgiro", "12345-6", "Adress", "Box 1", "Postnr", "111 11", "Ort", "Staden", "epost", "info@bostad.test", "Brf", If(brf, -1, 0))
            Dim fa As Long = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", "1", "Fastighetsnamn", "Kvarnen 1", "Kst", "10")
            Dim adr As Long = StartHelper.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan 1", "Postnr", "111 22", "Ort", "Staden")
            Dim ho1 As Long = StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1001", "Kategori-ID", 1, "HyresobjektTyp-ID", 3)
            Dim ho2 As Long = StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1002", "Kategori-ID", 1, "HyresobjektTyp-ID", 3)
            ' The e-mail tenant as the tenant dialog saves it ("e-post avisering" ticked); without epost a paper tenant.
            Dim hg1 As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Eva Hyresgäst", "Personnummer", "19700101-0000", "epost", If(epost, "eva@hyresgast.test", ""), "Skickaavipåepost", If(epost, -1, 0))
            Dim hg2 As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Olle Hyresgäst", "Personnummer", "19800101-0000")
            avt1 = StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho1, "Hyresgäst-ID", hg1, "Avtalsnr", "A-1", "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2026-01-01", "bgpg", "bgocr", "Månader", 12, "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1)
            StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt1, "Belopp", 96000, "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Textpåavi", "Hyra")
            avt2 = StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho2, "Hyresgäst-ID", hg2, "Avtalsnr", "A-2", "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2026-01-01", "bgpg", "pgocr", "Månader", 12, "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1)
            StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt2, "Belopp", 74400, "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Textpåavi", "Hyra")
            ' The settings row as the settings dialog saves it: one joint journal, journals written later (from Kom ihåg),
            ' no control question after printing.
            StartHelper.NyRad("Settings", "", "Journalval", 1, "skrivjournalerdirekt", 0, "KollaOCR", -1, "visakomihåg", -1, "antalpåminnankrav", 2, "visakontrollfråga", 0)
        End If
        mdi = StartHelper.StartaPå(sökväg)
    End Sub

    ''' <summary>The program closed and started again on the same database (a restart).</summary>
    Friend Sub Omstart()
        mdi.Dispose()
        DalrorioMDI.connobj.Close()
        DalrorioMDI.connobj = Nothing
        Starta(False)
    End Sub

    ''' <summary>
    ''' Opens a modal window the way the user does (öppna: the toolbar/menu/Kom ihåg click, which blocks in ShowDialog),
    ''' runs kör on it once it shows, then closes it. Dialogs it opens are answered by the given steps.
    ''' </summary>
    Private Shared Function Modal(Of T As Form)(ByVal öppna As Action, ByVal kör As Action(Of T), ByVal ParamArray steg() As Func(Of Form, Boolean)) As List(Of String)
        Dim fel As Exception = Nothing
        Dim visade As New List(Of String)
        Dim tim As New Timer With {.Interval = 100}
        AddHandler tim.Tick, Sub()
                               Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                               If f Is Nothing OrElse Not f.Visible Then Exit Sub
                               tim.Stop()
                               ' Last step: other windows than f that no step expects are noted and closed, f is left open.
                               Dim övriga As Func(Of Form, Boolean) = Function(x As Form)
                                                                          If x IsNot f AndAlso x.GetType.Name <> "MessageBoxForm" Then
                                                                              visade.Add("oväntad " & x.GetType.Name & ":" & x.Text)
                                                                              x.DialogResult = DialogResult.Cancel
                                                                              x.Close()
                                                                          End If
                                                                          Return False
                                                                      End Function
                               Using svar As New StartDialogsvar(steg.Concat({övriga}).ToArray())
                                   Try
                                       kör(f)
                                   Catch ex As Exception
                                       fel = ex
                                   End Try
                                   visade.AddRange(svar.Visade)
                               End Using
                               f.Close()
                           End Sub
        tim.Start()
        öppna()
        tim.Dispose()
        If fel IsNot Nothing Then Throw New Exception(fel.Message & " | " & String.Join("; ", visade), fel)
        Return visade
    End Function

    Friend Shared Function PdfText(ByVal fil As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", "-enc UTF-8 -layout """ & fil.Replace("\", "/") & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = System.Text.Encoding.UTF8})
        Dim utdata As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return System.Text.RegularExpressions.Regex.Replace(utdata.Replace(ChrW(160), " "), "[ ]+", " ")
    End Function

    Friend Shared ReadOnly Januari As New Date(Today.Year + 1, 1, 1)

    ''' <summary>Avisera's month step (Panel_Avi2): the month of månad ticked as the user ticks it, then Nästa.</summary>
    Private Shared Sub VäljMånad(ByVal f As Avisera, ByVal månad As Date)
        M(Of ComboBox)(f, "AviÅr").SelectedItem = CStr(månad.Year)
        M(Of CheckBox)(f, "M" & månad.Month).Checked = True
        f.GetType.GetMethod("M" & månad.Month & "_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, New Object() {M(Of CheckBox)(f, "M" & månad.Month), EventArgs.Empty})
        Knapp(f, "Button_Nästa").PerformClick()
    End Sub

    ''' <summary>The print dialog answered: OK prints, otherwise it is cancelled.</summary>
    Friend Shared Function Utskrift(ByVal ok As Boolean) As Func(Of Form, Boolean)
        Return Function(f As Form)
                   If f.Text <> "Print" Then Return False
                   If ok Then Return StartDialogsvar.Klicka(f, "OK")
                   f.DialogResult = DialogResult.Cancel
                   Return True
               End Function
    End Function

    ''' <summary>Toolbar Avisering: the month of månad, both agreements, to the review list (Panel_Avi5); then kör.</summary>
    Friend Function Avisering(ByVal månad As Date, ByVal kör As Action(Of Avisera), ByVal ParamArray steg() As Func(Of Form, Boolean)) As List(Of String)
        Return Avisering(mdi, månad, kör, steg)
    End Function

    Friend Shared Function Avisering(ByVal mdi As DalrorioMDI, ByVal månad As Date, ByVal kör As Action(Of Avisera), ByVal ParamArray steg() As Func(Of Form, Boolean)) As List(Of String)
        Return Modal(Of Avisera)(Sub() CType(StartHelper.Medlem(mdi, "But_Avisering"), ToolStripButton).PerformClick(),
            Sub(f)
                Knapp(f, "Button_Nästa").PerformClick()
                VäljMånad(f, månad)
                ' Owner / rental object / agreement: both agreements ticked.
                For Each ho As DevComponents.AdvTree.Node In CType(StartHelper.Medlem(f, "AdvTree1"), DevComponents.AdvTree.AdvTree).Nodes(0).Nodes
                    ho.Nodes(0).Checked = True
                Next
                Knapp(f, "Button_Nästa").PerformClick()
                Knapp(f, "Button_Nästa").PerformClick()
                CType(StartHelper.Medlem(f, "ComboBox1"), ComboBox).SelectedIndex = 0
                Knapp(f, "Button_Nästa").PerformClick()
                Dim lista As ListView = CType(StartHelper.Medlem(f, "ListView1"), ListView)
                Vänta(Function() lista.Items.Count > 0)
                kör(f)
            End Sub, steg)
    End Function

    ''' <summary>The wizard's notices saved (Nästa on the review list).</summary>
    Friend Shared Sub Spara(ByVal f As Avisera)
        Knapp(f, "Button_Nästa").PerformClick()
        Vänta(Function() CInt(Värde("SELECT COUNT(*) FROM Avier")) >= 2)
    End Sub

    ' The review list shows each notice's amount; the printed slips (BGAvi for bankgiro OCR, PGAvi2 for
    ' plusgiro OCR) carry the header block's values.
    <Fact>
    Public Sub Avisering_visar_belopp_och_skriver_avihuvudet()
        Starta()
        Dim belopp As New List(Of String)
        Dim visade As List(Of String) = Avisering(Januari, Sub(f)
                                                      For Each i As ListViewItem In CType(StartHelper.Medlem(f, "ListView1"), ListView).Items
                                                          belopp.Add(i.SubItems(3).Text)
                                                      Next
                                                      Spara(f)
                                                  End Sub)
        belopp.Sort()
        Assert.True(belopp.SequenceEqual({"6200,00", "8000,00"}), String.Join("/", belopp) & " | " & String.Join("; ", visade))
        For Each avtid As Long In {avt1, avt2}
            Dim nr As String = CStr(Värde("SELECT Avinummer FROM Avier WHERE [Avtals-ID] = " & avtid))
            Dim fil As String = Directory.GetFiles(Path.Combine(mapp, "Avier"), "*" & nr & "*.pdf", SearchOption.AllDirectories).First()
            ' The header block: the text above the notice's rows.
            Dim text As String = PdfText(fil)
            Dim huvud As String = text.Substring(0, text.IndexOf("Belopp:"))
            Assert.Contains("Datum: " & Today.ToString("yyyy-MM-dd"), huvud)
            Assert.Contains("Förfallodatum: " & CStr(Värde("SELECT FFDatum FROM Avier WHERE [Avtals-ID] = " & avtid)), huvud)
            Assert.Contains("Avinummer: " & nr, huvud)
            Assert.Contains("Avser: Januari", huvud)
            Assert.Contains(If(avtid = avt1, "Eva Hyresgäst", "Olle Hyresgäst"), huvud)
        Next
    End Sub

    ' A rent-free period that is not free is billed by the other months: a rent row that starts in it and ends on
    ' its last day is part of that bill.
    <Fact>
    Public Sub Ej_gratis_hyresfri_period_tar_med_raden_som_slutar_sista_dagen()
        Starta()
        Dim år As Integer = Januari.Year
        StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt1, "Belopp", 12000, "Fromdatum", år & "-03-10", "Tomdatum", år & "-03-31", "Textpåavi", "Parkering")
        StartHelper.NyRad("Hyresfritt", "", "Avtals-ID", avt1, "Period", "Mars", "Återkommande", 0, "Gratis", 0, "From", år & "-03-01", "Tom", år & "-03-31")
        Omstart()
        Dim belopp As New List(Of String)
        Avisering(Januari, Sub(f)
                               For Each i As ListViewItem In CType(StartHelper.Medlem(f, "ListView1"), ListView).Items
                                   belopp.Add(i.SubItems(3).Text)
                               Next
                           End Sub)
        ' March's 8000 + 12000 / 12 * 22 / 31 = 8710, spread over the other 11 months: 8000 + 792 (rounded).
        Assert.Contains("8792,00", belopp)
    End Sub

    ' An agreement whose index has ended (no coming index) and that has a percentage increase: the increase is billed,
    ' also in what a rent-free period that is not free adds to the other months.
    <Fact>
    Public Sub Procentuellt_tillägg_efter_avslutat_index_aviseras()
        Starta()
        StartHelper.NyRad("Indexuppräkning", "", "Avtals-ID", avt1, "Bashyra", 96000, "Basår", "2025", "Procent", 100, "From", "2026-01-01", "Tom", "2026-06-30")
        ' 10 % a year on 12 000 from last year: 1 200 more a year in January's year, 100 a month.
        StartHelper.NyRad("Procentuppräkning", "Proc-ID", "Avtals-ID", avt1, "Procent", 10, "Datum", Januari.Year - 1 & "-01-01", "Basår", CStr(Januari.Year - 1), "Bashyra", 12000)
        StartHelper.NyRad("Hyresfritt", "", "Avtals-ID", avt1, "Period", "Mars", "Återkommande", 0, "Gratis", 0, "From", Januari.Year & "-03-01", "Tom", Januari.Year & "-03-31")
        Omstart()
        Dim belopp As New List(Of String)
        Avisering(Januari, Sub(f)
                               For Each i As ListViewItem In CType(StartHelper.Medlem(f, "ListView1"), ListView).Items
                                   belopp.Add(i.SubItems(3).Text)
                               Next
                           End Sub)
        ' 8000 + 100, and March's 8000 + 100 spread over the other 11 months: 736.
        Assert.Contains("8836,00", belopp)
    End Sub

    ' After a restart the tenant who takes notices by e-mail (as the tenant dialog saved it) gets the notice
    ' through frmEpostavisering in the SMTP sink of the settings.
    <Fact>
    Public Sub Epostavi_efter_omstart_når_smtp_sink()
        Dim port As Integer = LedigPort()
        Dim utdata As New Text.StringBuilder
        Using sink As Process = Smtpsink(port, utdata)
            Try
                Starta()
                DalrorioMDI.connobj.Execute("UPDATE Settings SET epostval = 0, smtp = '127.0.0.1', smtp_port = " & port & ", smtp_useaut = 0, SSL = 0, smtp_default = 0")
                Omstart()
                Dim skicka As Func(Of Form, Boolean) = Function(f As Form)
                                                           If Not TypeOf f Is frmEpostavisering Then Return False
                                                           For Each n As TreeNode In CType(StartHelper.Medlem(f, "TreeView1"), TreeView).Nodes
                                                               n.Checked = True
                                                           Next
                                                           Knapp(f, "Button1").PerformClick()
                                                           f.Close()
                                                           Return True
                                                       End Function
                ' Olle's paper notice goes to the print dialog (cancelled), Eva's to the e-mail screen.
                Avisering(Januari, Sub(f) Spara(f), Utskrift(False), skicka)
                Dim nr As String = CStr(Värde("SELECT Avinummer FROM Avier WHERE [Avtals-ID] = " & avt1))
                Vänta(Function() utdata.ToString.Contains("avi" & nr & ".pdf"))
                Assert.Contains("eva@hyresgast.test", utdata.ToString)
                Assert.Contains("avi" & nr & ".pdf", utdata.ToString)
            Finally
                sink.Kill()
            End Try
        End Using
    End Sub

    ' Kom ihåg > E-postavier som EJ skickats with Eva's notice and a reminder of it queued: only the reminder ticked,
    ' Ta bort removes the reminder's row and the notice stays queued.
    <Fact>
    Public Sub Epostavier_Ta_bort_på_påminnelsen_lämnar_avin_i_kön()
        Starta()
        Avisering(Januari, Sub(f) Spara(f), Utskrift(False), Function(f As Form)
                                                                   If Not TypeOf f Is frmEpostavisering OrElse Not f.Visible Then Return False
                                                                   f.Close()
                                                                   Return True
                                                               End Function)
        ' The reminder's row as the reminder screen stores it.
        StartHelper.NyRad("EpostAvier", "", "Avi-ID", CLng(Värde("SELECT [Avi-ID] FROM EpostAvier")), "Fil", CStr(Värde("SELECT Fil FROM EpostAvier")), "Typ", "P")
        Modal(Of frmEpostavisering)(KomihågNod("E-postavier"), Sub(f)
                                                                 For Each n As TreeNode In K(Of TreeView)(f, "TreeView1").Nodes(0).Nodes
                                                                     n.Checked = n.Text.StartsWith("Påminnelse")
                                                                 Next
                                                                 Knapp(f, "Button3").PerformClick()
                                                             End Sub, StartDialogsvar.Meddelande("Ta bort", "Yes"))
        Assert.Equal("A", CStr(Värde("SELECT GROUP_CONCAT(Typ) FROM EpostAvier")))
    End Sub
    ''' <summary>Kom ihåg (toolbar), its node starting with nod double-clicked: the Avisera it opens is run by kör.</summary>
    Friend Function Komihåg(ByVal nod As String, ByVal kör As Action(Of Avisera), ByVal ParamArray steg() As Func(Of Form, Boolean)) As List(Of String)
        Return Modal(Of Avisera)(KomihågNod(nod), kör, steg)
    End Function

    ''' <summary>Kom ihåg (toolbar) with its node starting with nod selected: the double-click on it.</summary>
    Friend Function KomihågNod(ByVal nod As String) As Action
        Dim g As frmGlömej
        Using svar As New StartDialogsvar()
            CType(StartHelper.Medlem(mdi, "But_Komihåg"), ToolStripButton).PerformClick()
            g = Application.OpenForms.OfType(Of frmGlömej)().First()
        End Using
        Dim träd As TreeView = CType(StartHelper.Medlem(g, "TreeView1"), TreeView)
        Dim alla As New List(Of TreeNode)
        Dim lägg As Action(Of TreeNodeCollection) = Sub(c)
                                                       For Each n As TreeNode In c
                                                           alla.Add(n)
                                                           lägg(n.Nodes)
                                                       Next
                                                   End Sub
        lägg(träd.Nodes)
        träd.SelectedNode = alla.FirstOrDefault(Function(n) n.Text.StartsWith(nod))
        Assert.True(träd.SelectedNode IsNot Nothing, String.Join("; ", alla.Select(Function(n) n.Text)))
        Return Sub() g.GetType.GetMethod("TreeView1_DoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(g, New Object() {träd, EventArgs.Empty})
    End Function

    ' Kom ihåg > EJ journalförd reskontra > Inbetalningsjournal with one payment (1920/1510, 8 000, or with öre): the
    ' journal is written and the payment row marked with its number.
    <Theory>
    <InlineData(8000.0)>
    <InlineData(8000.5)>
    Public Sub Inbetalningsjournal_skrivs_och_raden_markeras(ByVal belopp As Double)
        Starta()
        Avisering(Januari, Sub(f) Spara(f))
        Dim aviid As Long = CLng(Värde("SELECT [Avi-ID] FROM Avier WHERE [Avtals-ID] = " & avt1))
        ' The payment as the payment screen stores it (a payment without a note leaves Notering NULL).
        StartHelper.NyRad("Avirader", "Avirad-ID", "Avi-ID", aviid, "Datum", Today.ToString("yyyy-MM-dd"), "Belopp1", belopp, "Belopp2", belopp, "Konto1", "1920", "Konto2", "1510", "betalning", 1, "Notering", DBNull.Value)
        DalrorioMDI.connobj.Execute("UPDATE Avier SET Rest = 0, Fullbetald = '" & Today.ToString("yyyy-MM-dd") & "' WHERE [Avi-ID] = " & aviid)
        Dim visade As List(Of String) = Komihåg("EJ journalförd", Sub(f)
                                                                  Knapp(f, "Button_Nästa").PerformClick()
                                                                  Knapp(f, "Button3").PerformClick()
                                                                  Assert.Equal(1, CType(StartHelper.Medlem(f, "ListView12"), ListView).Items.Count)
                                                                  Knapp(f, "Button_Nästa").PerformClick()
                                                                  Assert.Same(StartHelper.Medlem(f, "Panel_Jou5"), f.CurrentPanel)
                                                                  Knapp(f, "Button_Nästa").PerformClick()
                                                              End Sub, StartDialogsvar.Meddelande("Inbetalningsjournal", "OK"))
        Assert.True(CLng(Värde("SELECT Journal FROM Avirader WHERE betalning = 1")) > 0, String.Join("; ", visade))
        Assert.NotEmpty(Directory.GetFiles(Path.Combine(mapp, "Journaler"), "*.pdf", SearchOption.AllDirectories))
    End Sub

    ' Kom ihåg > EJ journalförd reskontra > Depositionsjournal with one unbooked deposit payment: listed, the
    ' journal written and the row marked.
    <Fact>
    Public Sub Depositionsjournal_skrivs_och_raden_markeras()
        Starta()
        ' A paid deposit on the first agreement, as the deposit screens store it.
        Dim dep As Long = StartHelper.NyRad("Deposition", "Deposition-ID", "Avtals-ID", avt1, "Belopp", 16000, "OrgBelopp", 16000, "Avinummer", "1", "Inbetald", Today.ToString("yyyy-MM-dd"))
        StartHelper.NyRad("Depositionsreskontra", "Deprad-ID", "Deposition-ID", dep, "Datum", Today.ToString("yyyy-MM-dd"), "Konto1", "1920", "Konto2", "2390", "Belopp1", 16000, "Belopp2", 16000, "inbetalning", 1)
        Dim visade As List(Of String) = Komihåg("EJ journalförd", Sub(f)
                                                                  Knapp(f, "Button_Nästa").PerformClick()
                                                                  Knapp(f, "Button4").PerformClick()
                                                                  Assert.Equal(1, CType(StartHelper.Medlem(f, "ListView16"), ListView).Items.Count)
                                                                  Knapp(f, "Button_Nästa").PerformClick()
                                                                  Assert.Same(StartHelper.Medlem(f, "Panel_dep2"), f.CurrentPanel)
                                                                  Knapp(f, "Button_Nästa").PerformClick()
                                                              End Sub, StartDialogsvar.Meddelande("Depositionsjournal", "OK"))
        Assert.True(CLng(Värde("SELECT journal FROM Depositionsreskontra")) > 0, String.Join("; ", visade))
        Assert.NotEmpty(Directory.GetFiles(Path.Combine(mapp, "Journaler"), "*.pdf", SearchOption.AllDirectories))
    End Sub

    ' Register > Fastighetsägare, a BRF owner, Ändra, Styrelse: the ticked board member and Brev give the letter
    ' from the register's start.
    <Fact>
    Public Sub Brf_styrelsebrev_från_registret()
        Starta(brf:=True)
        Directory.CreateDirectory(Path.Combine(mapp, "Mallar"))
        Directory.CreateDirectory(Path.Combine(mapp, "Dokument"))
        File.WriteAllText(Path.Combine(mapp, "Mallar", "brevmall1.doc"), "{\rtf1\ansi Kallelse till styrelsemöte\par}")
        StartHelper.NyRad("Brevmallar", "Mall-ID", "Beskrivning", "Kallelse", "filnamn", "brevmall1.doc")
        Dim mottagare As New List(Of String)
        Dim klar As Boolean = False
        ' The board member added in the board dialog (not a tenant).
        Dim NyMedlem As Func(Of Form, Boolean) = Function(d As Form)
                                                     If Not TypeOf d Is cl_skapa.frmaddstymedlem Then Return False
                                                     d.Controls.Find("TextBox1", True)(0).Text = "Anna Ordförande"
                                                     d.Controls.Find("TextBox2", True)(0).Text = "Ordförande"
                                                     d.Controls.Find("TextBox5", True)(0).Text = "Ekvägen 2"
                                                     Return StartDialogsvar.Klicka(d, "OK")
                                                 End Function
        Using svar As New StartDialogsvar(Function(reg As Form)
                                              If Not TypeOf reg Is minahyresgäster Then Return False
                                              CType(StartHelper.Medlem(reg, "ListView1"), ListView).Items(0).Selected = True
                                              Modal(Of Avisera)(Sub() Modal(Of cl_skapa.frmBRF)(Sub() Knapp(reg, "Button3").PerformClick(),
                                                                                     Sub(brf)
                                                                                         Dim flikar As TabControl = CType(StartHelper.Medlem(brf, "TabControl1"), TabControl)
                                                                                         flikar.SelectedTab = flikar.TabPages.Cast(Of TabPage).First(Function(t) t.Text = "Styrelse")
                                                                                         Knapp(brf, "Btn_läggtillsty").PerformClick()
                                                                                         CType(StartHelper.Medlem(brf, "ListView1"), ListView).Items(0).Checked = True
                                                                                         Knapp(brf, "Btn_brev").PerformClick()
                                                                                     End Sub, NyMedlem),
                                                                Sub(f)
                                                                    Knapp(f, "Button_Nästa").PerformClick()
                                                                    CType(StartHelper.Medlem(f, "ListView6"), ListView).Items(0).Selected = True
                                                                    Knapp(f, "Button_Nästa").PerformClick()
                                                                    Knapp(f, "Button_Nästa").PerformClick()
                                                                    For Each i As ListViewItem In CType(StartHelper.Medlem(f, "ListView7"), ListView).Items
                                                                        mottagare.Add(i.Text)
                                                                    Next
                                                                End Sub)
                                              reg.Close()
                                              klar = True
                                              Return True
                                          End Function)
            DalrorioMDI.VisaRegister("Fastighetsägare")
        End Using
        Assert.True(klar)
        Assert.Equal({"Anna Ordförande"}, mottagare.ToArray())
        Assert.True(File.Exists(Path.Combine(mapp, "Dokument", "Brev.doc")))
    End Sub
    ' Register > Fastighetsägare, a BRF owner, Ändra, Yttre fond: the Summa row under the fund's entries is no entry,
    ' so choosing it leaves Ändra off and a click on it does nothing.
    <Fact>
    Public Sub Brf_yttre_fondens_summarad_ändras_inte()
        Starta(brf:=True)
        Dim ändra As Boolean = True
        Dim klar As Boolean = False
        Using svar As New StartDialogsvar(Function(reg As Form)
                                              If Not TypeOf reg Is minahyresgäster Then Return False
                                              CType(StartHelper.Medlem(reg, "ListView1"), ListView).Items(0).Selected = True
                                              Modal(Of cl_skapa.frmBRF)(Sub() Knapp(reg, "Button3").PerformClick(),
                                                                        Sub(brf)
                                                                            Dim flikar As TabControl = CType(StartHelper.Medlem(brf, "TabControl1"), TabControl)
                                                                            flikar.SelectedTab = flikar.TabPages.Cast(Of TabPage).First(Function(t) t.Text = "Yttre fond")
                                                                            Dim fond As ListView = CType(StartHelper.Medlem(brf, "ListView3"), ListView)
                                                                            fond.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Summa:").Selected = True
                                                                            ändra = Knapp(brf, "Btn_ändraytt").Enabled
                                                                            Knapp(brf, "Btn_ändraytt").PerformClick()
                                                                        End Sub)
                                              reg.Close()
                                              klar = True
                                              Return True
                                          End Function)
            DalrorioMDI.VisaRegister("Fastighetsägare")
        End Using
        Assert.True(klar)
        Assert.False(ändra)
    End Sub

    ''' <summary>
    ''' Vacancy booking on (bokaouthyrt) with the category's vacancy accounts and a vacant Lgh 1003 (60 000 a year);
    ''' with förra also last month's vacancy of it, not yet booked, as that month's start stored it; then a restart.
    ''' </summary>
    Private Sub StartaMedOuthyrt(Optional ByVal förra As String = "")
        Starta()
        Dim fa As Long = CLng(Värde("SELECT [Fastighets-ID] FROM Fastigheter"))
        Dim ho3 As Long = StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Namn", "Lgh 1003", "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Hyra", 60000)
        DalrorioMDI.connobj.Execute("UPDATE Settings SET bokaouthyrt = -1")
        ' The category's vacancy accounts (the category dialog with bokaouthyrt) in the owner's chart of accounts.
        Dim äg As Long = CLng(Värde("SELECT [Fastighetsägare-ID] FROM Fastighetsägare"))
        DalrorioMDI.connobj.Execute("UPDATE Kategorier SET outhyrtkonto = '3911', outhyrtkonto_kredit = '3011', [Fastighetsägare-ID] = " & äg & " WHERE [Kategori-ID] = 1")
        StartHelper.NyRad("Kontoplan", "Konto-ID", "Konto", "3911", "Text", "Hyresförluster outhyrt", "Fastighetsägare-ID", äg)
        StartHelper.NyRad("Kontoplan", "Konto-ID", "Konto", "3011", "Text", "Hyror bostäder", "Fastighetsägare-ID", äg)
        If förra <> "" Then
            StartHelper.NyRad("Outhyrt", "", "Fastighetsägare-ID", äg, "Period", förra, "Bokförd", 0, "SkapadNär", förra & " 08:00")
            StartHelper.NyRad("Outhyrtreskontra", "", "Period", förra, "Belopp", 5000, "Hyresobjekt-ID", ho3)
        End If
        Omstart()
    End Sub

    ''' <summary>Kom ihåg > EJ journalförd reskontra > Outhyrt, with the months the step proposes (this month).</summary>
    Private Sub SkrivOuthyrtjournal()
        Komihåg("EJ journalförd", Sub(f)
                                      Knapp(f, "Button_Nästa").PerformClick()
                                      Knapp(f, "Button17").PerformClick()
                                      Knapp(f, "Button_Nästa").PerformClick()
                                      Assert.Same(StartHelper.Medlem(f, "Panel_Out2"), f.CurrentPanel)
                                      Knapp(f, "Button_Nästa").PerformClick()
                                  End Sub, StartDialogsvar.Meddelande("Klart", "No"))
    End Sub

    ' With vacancy booking on (bokaouthyrt), the start records the month's vacant rental object (a month of its
    ' yearly rent); Kom ihåg > EJ journalförd reskontra > Outhyrt writes the vacancy journal and books the period.
    <Fact>
    Public Sub Outhyrtjournal_bokar_månadens_outhyrda_objekt()
        StartaMedOuthyrt()
        Assert.Equal(5000.0, CDbl(Värde("SELECT Belopp FROM Outhyrtreskontra")))
        SkrivOuthyrtjournal()
        Assert.Equal(0, CInt(Värde("SELECT COUNT(*) FROM Outhyrt WHERE Bokförd = 0")))
        Assert.Equal(1, CInt(Värde("SELECT COUNT(*) FROM OuthyrtBokfört WHERE Journal = 1")))
        Dim text As String = PdfText(Directory.GetFiles(Path.Combine(mapp, "Journaler"), "OU*.pdf").Single())
        Assert.Contains(Today.ToString("yyyy-MM") & "-01 Bostads AB Test 10 Lgh 1003 Bostad 5 000,00", text)
        ' The booking: debit the category's vacancy account, credit its rent account.
        Assert.Contains(Today.ToString("yyyy-MM") & "-01 10 3911 Hyresförluster outhyrt", text)
        Assert.Contains("3011 Hyror bostäder 5 000,00", text)
    End Sub

    ' The journal covers the months chosen (this month): last month's vacancy, not yet booked, stays out of it and
    ' out of what it books.
    <Fact>
    Public Sub Outhyrtjournal_tar_bara_med_valda_månader()
        Dim förra As String = Today.AddMonths(-1).ToString("yyyy-MM") & "-01"
        StartaMedOuthyrt(förra)
        SkrivOuthyrtjournal()
        Dim text As String = PdfText(Directory.GetFiles(Path.Combine(mapp, "Journaler"), "OU*.pdf").Single())
        Assert.Contains(Today.ToString("yyyy-MM") & "-01 Bostads AB Test 10 Lgh 1003 Bostad 5 000,00", text)
        Assert.DoesNotContain(förra, text)
        Assert.Equal(förra, CStr(Värde("SELECT Period FROM Outhyrt WHERE Bokförd = 0")))
        Assert.Equal(0, CInt(Värde("SELECT COUNT(*) FROM OuthyrtBokfört WHERE Period = '" & förra & "'")))
    End Sub

    ''' <summary>
    ''' Verktyg > Skriv ut avier: the owner ticked (its property and objects with it), the month of månad, Nästa on
    ''' Panel_Aviom5 with the print dialog answered OK; the text of the print file (DALRORIO_PRINTDIR), "" when none.
    ''' The windows shown are added to visade.
    ''' </summary>
    Private Function SkrivUtAvier(ByVal månad As Date, ByVal visade As List(Of String)) As String
        Dim utskrifter As String = Path.Combine(mapp, "print")
        Dim förra As String = Environment.GetEnvironmentVariable("DALRORIO_PRINTDIR")
        Environment.SetEnvironmentVariable("DALRORIO_PRINTDIR", utskrifter)
        Try
            visade.AddRange(Modal(Of Avisera)(Sub() M(Of MenuItem)(mdi, "Menu_Skrivutavier").PerformClick(),
                Sub(f)
                    Knapp(f, "Button_Nästa").PerformClick()
                    Assert.Same(M(Of Panel)(f, "Panel_Aviom1"), f.CurrentPanel)
                    M(Of TreeView)(f, "TreeView3").Nodes(0).Checked = True
                    Knapp(f, "Button_Nästa").PerformClick()
                    VäljMånad(f, månad)
                    Assert.Same(M(Of Panel)(f, "Panel_Aviom5"), f.CurrentPanel)
                    Knapp(f, "Button_Nästa").PerformClick()
                End Sub, Utskrift(True)))
        Finally
            Environment.SetEnvironmentVariable("DALRORIO_PRINTDIR", förra)
        End Try
        Dim filer As String() = If(Directory.Exists(utskrifter), Directory.GetFiles(utskrifter, "*.pdf"), New String() {})
        Assert.True(filer.Length <= 1)
        Return If(filer.Length = 0, "", PdfText(filer(0)))
    End Function

    ' Both agreements (paper tenants) noticed for January (toolbar Avisering); Verktyg > Skriv ut avier, the
    ' owner's objects and January: the two notices are printed again with their own numbers and amounts, and no notice
    ' is made.
    <Fact>
    Public Sub Skriv_ut_avier_skriver_periodens_avier_igen()
        Starta(epost:=False)
        Avisering(Januari, Sub(f) Spara(f))
        Assert.Equal(2, CInt(Värde("SELECT COUNT(*) FROM Avier")))
        Dim visade As New List(Of String)
        Dim text As String = SkrivUtAvier(Januari, visade)
        Assert.True(text <> "", String.Join("; ", visade))
        Assert.Equal(2, CInt(Värde("SELECT COUNT(*) FROM Avier")))
        For Each avt As Long In {avt1, avt2}
            Assert.Contains("Avinummer: " & CStr(Värde("SELECT Avinummer FROM Avier WHERE [Avtals-ID] = " & avt)), text)
            Assert.Contains(CStr(Värde("SELECT OCR FROM Avier WHERE [Avtals-ID] = " & avt)), text)
        Next
        Assert.Contains("Att betala 8 000,00 kr", text)
        Assert.Contains("Att betala 6 200,00 kr", text)
    End Sub

    ' A rent change in mid-January (the old rent row ends on the 15th, the new one starts on the 16th): the reprint
    ' (Verktyg > Skriv ut avier) bills both parts of the month, as the notice run did.
    <Fact>
    Public Sub Skriv_ut_avier_tar_med_båda_hyresraderna_vid_hyresändring_mitt_i_månaden()
        Starta(epost:=False)
        Dim år As Integer = Januari.Year
        DalrorioMDI.connobj.Execute("UPDATE Avtalsrader SET Tomdatum = '" & år & "-01-15' WHERE [Avtals-ID] = " & avt1)
        StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt1, "Belopp", 120000, "Fromdatum", år & "-01-16", "Tomdatum", "____-__-__", "Textpåavi", "Hyra")
        Omstart()
        Avisering(Januari, Sub(f) Spara(f))
        Dim visade As New List(Of String)
        Dim text As String = SkrivUtAvier(Januari, visade)
        ' 96000 / 12 * 15 / 31 + 120000 / 12 * 16 / 31 = 3870.97 + 5161.29 = 9032 (the notice's whole kronor).
        Assert.True(text.Contains("Hyra 9 032,00 kr"), text & " | " & String.Join("; ", visade))
    End Sub

    ' A quarterly agreement with an index, noticed for January's quarter (toolbar Avisering); its rent row then ends
    ' with last year and the next one starts in February: the reprint (Verktyg > Skriv ut avier) is made without an
    ' error and bills the index with the rent.
    <Fact>
    Public Sub Kvartalsavi_med_index_skrivs_ut_igen_när_hyran_börjar_i_februari()
        Starta(epost:=False)
        DalrorioMDI.connobj.Execute("UPDATE Avtal SET Avisätt = 'Kvartalsvis' WHERE [Avtals-ID] = " & avt1)
        StartHelper.NyRad("KPI", "", "År", "2025", "Index10", 400)
        StartHelper.NyRad("KPI", "", "År", "2026", "Index10", 410)
        StartHelper.NyRad("Indexuppräkning", "", "Avtals-ID", avt1, "Bashyra", 96000, "Basår", "2025", "Procent", 100, "From", "2026-01-01", "Tom", "____-__-__")
        Omstart()
        Dim visade As List(Of String) = Avisering(Januari, Sub(f) Spara(f))
        DalrorioMDI.connobj.Execute("UPDATE Avtalsrader SET Tomdatum = '" & (Januari.Year - 1) & "-12-31' WHERE [Avtals-ID] = " & avt1)
        StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt1, "Belopp", 96000, "Fromdatum", Januari.AddMonths(1).ToString("yyyy-MM-dd"), "Tomdatum", "____-__-__", "Textpåavi", "Hyra")
        Omstart()
        Dim nr As String = CStr(Värde("SELECT Avinummer FROM Avier WHERE [Avtals-ID] = " & avt1))
        Dim text As String = SkrivUtAvier(Januari, visade)
        Assert.True(nr <> "" AndAlso Not visade.Any(Function(v) v.EndsWith(":Fel")), nr & " | " & String.Join("; ", visade))
        Assert.True(text.Contains("Avinummer: " & nr) AndAlso text.Contains("Index tillägg"), text & " | " & String.Join("; ", visade))
    End Sub

    ' A quarterly agreement noticed for February (toolbar Avisering): its notice runs from February to the quarter's
    ' end. The reprint of February (Verktyg > Skriv ut avier) comes back and prints it again as it was made: the rent
    ' of February and March, 96 000 / 12 * 2 = 16 000 kr.
    <Fact>
    Public Sub Kvartalsavi_från_februari_skrivs_ut_igen()
        Starta(epost:=False)
        DalrorioMDI.connobj.Execute("UPDATE Avtal SET Avisätt = 'Kvartalsvis' WHERE [Avtals-ID] = " & avt1)
        Omstart()
        Avisering(Januari.AddMonths(1), Sub(f) Spara(f))
        Dim nr As String = CStr(Värde("SELECT Avinummer FROM Avier WHERE [Avtals-ID] = " & avt1 & " AND [From] = '" & Januari.AddMonths(1).ToString("yyyy-MM-dd") & "'"))
        Dim visade As New List(Of String)
        Dim text As String = SkrivUtAvier(Januari.AddMonths(1), visade)
        Assert.True(nr <> "" AndAlso text.Contains("Avinummer: " & nr) AndAlso text.Contains("Hyra 16 000,00 kr"), nr & " | " & text & " | " & String.Join("; ", visade))
    End Sub

    ' Both agreements noticed for January; the reprint of February finds no notice of the objects for that month:
    ' it says so and prints nothing.
    <Fact>
    Public Sub Skriv_ut_avier_skriver_inget_för_en_månad_utan_avier()
        Starta(epost:=False)
        Avisering(Januari, Sub(f) Spara(f))
        Assert.Equal(2, CInt(Värde("SELECT COUNT(*) FROM Avier")))
        Dim visade As New List(Of String)
        Assert.Equal("", SkrivUtAvier(Januari.AddMonths(1), visade))
        Assert.Contains("oväntad MessageBoxForm:Skriv ut avier", visade)
    End Sub

    ' This month's notices (toolbar Avisering); Visa > Inbetalningar, Manuell inbetalning: the owner's bankgiro
    ' and the notices' period, the bankgiro notice ticked with a date, Nästa twice; Spara in the payments window
    ' registers the payment on its notice.
    <Fact>
    Public Sub Manuell_inbetalning_registreras_på_avin()
        Starta(epost:=False)
        Avisering(New Date(Today.Year, Today.Month, 1), Sub(f) Spara(f))
        Dim nr As String = CStr(Värde("SELECT Avinummer FROM Avier WHERE [Avtals-ID] = " & avt1))
        Dim från As String = CStr(Värde("SELECT [From] FROM Avier WHERE [Avtals-ID] = " & avt1))

        CType(StartHelper.Medlem(mdi, "Menu_Visa_INB"), MenuItem).PerformClick()
        Application.DoEvents()
        Dim fönster As frmBetalningar = DalrorioMDI.frmMinaBet
        IDialog(Of Avisera)(Sub() Knapp(fönster, "Button3").PerformClick(),
            Sub(f)
                Assert.Same(StartHelper.Medlem(f, "Panel_Inb"), f.CurrentPanel)
                Dim konton As ComboBox = M(Of ComboBox)(f, "ComboBox2")
                konton.SelectedItem = konton.Items.Cast(Of cl_skapa.cl_inbet)().First(Function(k) k.typ = "B")
                Dim perioder As ComboBox = M(Of ComboBox)(f, "ComboBox3")
                perioder.SelectedItem = perioder.Items.Cast(Of cl_skapa.cl_inbetdat)().First(Function(p) p.from = från)
                Knapp(f, "Button_Nästa").PerformClick()
                ' The bankgiro agreement's unpaid notice of the period, not the plusgiro one.
                Assert.Same(StartHelper.Medlem(f, "Panel_Inb2"), f.CurrentPanel)
                Dim avier As ListView = M(Of ListView)(f, "ListView4")
                Assert.Equal({nr}, avier.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
                avier.Items(0).Checked = True
                M(Of DateTimePicker)(f, "DateTimePicker1").Value = Today
                Knapp(f, "Button_Nästa").PerformClick()
                Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Klart", "No"))
                    Knapp(f, "Button_Nästa").PerformClick()
                    Assert.Equal(0, svar.Kvar)
                End Using
            End Sub)

        ' Approved in the payments window (Spara): the payment row, the notice's rest 0 and its paid date.
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Inbetalningar", "Yes"))
            Knapp(fönster, "Button2").PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        Dim aviid As Long = CLng(Värde("SELECT [Avi-ID] FROM Avier WHERE [Avtals-ID] = " & avt1))
        Assert.Equal(8000.0, CDbl(Värde("SELECT Belopp1 FROM Avirader WHERE betalning = 1 AND [Avi-ID] = " & aviid)))
        Assert.Equal(0.0, CDbl(Värde("SELECT Rest FROM Avier WHERE [Avi-ID] = " & aviid)))
        Assert.Equal(Today.ToString("yyyy-MM-dd"), CStr(Värde("SELECT Fullbetald FROM Avier WHERE [Avi-ID] = " & aviid)))
        Assert.Equal(6200.0, CDbl(Värde("SELECT Rest FROM Avier WHERE [Avtals-ID] = " & avt2)))
    End Sub

    ' A month ticked, then the year changed: the tick went with the old year, so Nästa waits for a month of the new one.
    <Fact>
    Public Sub Byte_av_år_efter_vald_månad_väntar_på_ny_månad()
        Starta()
        Dim nästa As Boolean = True
        Modal(Of Avisera)(Sub() CType(StartHelper.Medlem(mdi, "But_Avisering"), ToolStripButton).PerformClick(),
            Sub(f)
                Knapp(f, "Button_Nästa").PerformClick()
                M(Of ComboBox)(f, "AviÅr").SelectedItem = CStr(Januari.Year)
                M(Of CheckBox)(f, "M1").Checked = True
                f.GetType.GetMethod("M1_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, New Object() {M(Of CheckBox)(f, "M1"), EventArgs.Empty})
                Assert.True(Knapp(f, "Button_Nästa").Enabled)
                M(Of ComboBox)(f, "AviÅr").SelectedItem = CStr(Januari.Year - 1)
                nästa = Knapp(f, "Button_Nästa").Enabled
            End Sub)
        Assert.False(nästa)
    End Sub

    ' Settings per owner, and the owner with no late-payment setting of its own (the global one as the settings
    ' dialog saves it): Kom ihåg > Dröjsmålsdebitering, the late payment ticked, Nästa. The run ends without a
    ' charge it can't work out, and the late payment stays to be charged.
    <Fact>
    Public Sub Dröjsmålsdebitering_per_ägare_utan_ägarens_inställning()
        Starta(epost:=False)
        Avisering(Januari, Sub(f) Spara(f), Utskrift(False))
        Dim kod As Long = StartHelper.NyRad("Tilläggskoder", "Kod-ID", "Namn", "Dröjsmålsränta", "Konto", "3590")
        StartHelper.NyRad("Dröjsmålsinställningar", "", "Fastighetsägare-ID", 0, "Använd", -1, "Ränta", 8, "Minbelopp", 10, "Kod-ID", kod)
        StartHelper.NyRad("Dröjsmålsdebitering", "", "Avi-ID", CLng(Värde("SELECT [Avi-ID] FROM Avier WHERE [Avtals-ID] = " & avt1)), "Belopp", 8000, "Dagar", 30)
        DalrorioMDI.connobj.Execute("UPDATE Settings SET egenkontoplan = -1")
        Omstart()
        Dim visade As List(Of String) = Komihåg("Det finns 1 dröjsmålsdebiteringar", Sub(f)
                                                                                      M(Of ListView)(f, "ListView3").Items(0).Checked = True
                                                                                      Knapp(f, "Button_Nästa").PerformClick()
                                                                                      Assert.False(f.Visible)
                                                                                  End Sub)
        Assert.True(CInt(Värde("SELECT COUNT(*) FROM Tillägg WHERE [Avtals-ID] = " & avt1)) = 0, String.Join("; ", visade))
        Assert.Equal(1, CInt(Värde("SELECT COUNT(*) FROM Dröjsmålsdebitering")))
    End Sub

    ' A chart per owner (egenkontoplan, as the settings store it) and an owner with no accounts of its own: Verktyg >
    ' Skriv ut avier, the owner ticked, Nästa reads the owners anew, with no error.
    <Fact>
    Public Sub Egen_kontoplan_ägare_utan_konton_läses_in_av_skriv_ut_avier()
        Starta()
        DalrorioMDI.connobj.Execute("UPDATE Settings SET egenkontoplan = -1")
        Omstart()
        Dim före As Object = DalrorioMDI.Database_ägarecoll
        Dim visade As List(Of String) = Modal(Of Avisera)(Sub() M(Of MenuItem)(mdi, "Menu_Skrivutavier").PerformClick(),
            Sub(f)
                Knapp(f, "Button_Nästa").PerformClick()
                M(Of TreeView)(f, "TreeView3").Nodes(0).Checked = True
                Knapp(f, "Button_Nästa").PerformClick()
            End Sub)
        Assert.True(DalrorioMDI.Database_ägarecoll IsNot före AndAlso DalrorioMDI.Database_ägarecoll.Count = 1, String.Join("; ", visade))
    End Sub
End Class
