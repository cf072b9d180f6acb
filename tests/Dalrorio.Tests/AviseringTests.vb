Imports System.Diagnostics
Imports System.IO
Imports System.Xml.Serialization
Imports Xunit

''' <summary>
''' Answers the dialogs the notice engine opens, as a user would: a WinForms timer on the test's
''' thread (it ticks inside the modal loop) gives each form of a registered type to its handler
''' (run from the form's message queue, so what it opens is answered in turn),
''' clicks the button named for each message box in turn ("No", else "OK", when none is queued)
''' and records what it saw.
''' </summary>
Friend Class Dialogsvar
    Implements IDisposable

    Private ReadOnly timer As New Timer With {.Interval = 100}
    Private ReadOnly hanterare As New Dictionary(Of Type, Action(Of Form))
    Private ReadOnly knappar As New Queue(Of String)
    Public ReadOnly Sett As New List(Of String)

    Public Sub New()
        AddHandler timer.Tick, AddressOf Tick
        timer.Start()
    End Sub

    Public Sub När(Of T As Form)(svar As Action(Of T))
        hanterare(GetType(T)) = Sub(f) svar(CType(f, T))
    End Sub

    Public Sub Meddelande(knapp As String)
        knappar.Enqueue(knapp)
    End Sub

    Private Sub Tick(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Visible OrElse f.Tag Is "besvarad" Then Continue For
            f.Tag = "besvarad"
            If f.GetType().Name = "MessageBoxForm" Then
                Dim knapp = If(knappar.Count > 0, knappar.Dequeue(), "")
                Dim texter = f.Controls.OfType(Of Button).Select(Function(b) b.Text).ToList()
                Dim fält = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Sett.Add("MsgBox " & f.Text & ": " & If(fält Is Nothing, "", CStr(fält.GetValue(f))) & " [" & String.Join("/", texter) & "]")
                If knapp = "" Then knapp = If(texter.Contains("No"), "No", "OK")
                f.Controls.OfType(Of Button).First(Function(b) b.Text = knapp).PerformClick()
            ElseIf hanterare.ContainsKey(f.GetType()) Then
                Sett.Add(f.GetType().Name)
                ' Run after this tick, so a dialog the handler opens is answered by the next ticks.
                Dim svar = hanterare(f.GetType())
                f.BeginInvoke(Sub() svar(f))
            Else
                Sett.Add("stängd " & f.GetType().Name)
                f.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Stop()
        timer.Dispose()
    End Sub
End Class

''' <summary>
''' The notice engine (002 Avisering, NoticeService as callers name it: Avisering.Class1) on a new
''' database made by 022's Skapatabeller through the ADODB stand-in: notices created with their rows
''' and OCR numbers, paid, credited and backed, the journals written as PDF, a SIE file, and a
''' camt.054 bank file read into Avisering.Document.
''' </summary>
Public Class AviseringTests
    Implements IDisposable

    Private ReadOnly mapp As String = NewTempFolder()
    Private ReadOnly conn As New ADODB.Connection
    Private ReadOnly prog As New cl_skapa.progsettings
    Private ReadOnly ns As New Avisering.Class1
    Private ReadOnly bokf As New cl_skapa.BokfKto With {.HF = "1510", .HF_txt = "Hyresfordringar", .BG = "1930", .BG_txt = "Bankgiro", .bgocr = "1930",
        .KA = "1910", .KA_txt = "Kassa", .MO = "2610", .MO_txt = "Utgående moms", .DP = "2890", .DP_txt = "Depositioner"}
    Private ReadOnly svar As New Dialogsvar
    Private ägare As cl_skapa.Fastägare
    Private avtal As cl_skapa.avtal

    Public Sub New()
        conn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(mapp, "dalrorio.mdb") & ";")
        Call New cl_sql.DatabaseCreator().Skapatabeller(conn)

        Dim ägid = NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Fastighets AB Ek", "Bankgiro", "5050-1055", "Bolag", "EK")
        Dim fastid = NyRad("Fastigheter", "Fastighets-ID", "Fastighetsnamn", "Eken 1", "Fastighetsnummer", "1", "Fastighetsägare-ID", ägid, "Kst", "10")
        Dim hoid = NyRad("Hyresobjekt", "HyresObjekt-ID", "Namn", "Lgh 1001", "Fastighets-ID", fastid, "Kategori-ID", 1)
        Dim hgid = NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Åsa Öberg", "Personnummer", "700101-1234")
        Dim avtid = NyRad("Avtal", "Avtals-ID", "Avtalsnr", "1001", "Hyresgäst-ID", hgid, "Hyresobjekt-ID", hoid, "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "bgpg", "bgocr")

        ägare = New cl_skapa.Fastägare(ägid, "Fastighets AB Ek") With {.Bankgiro = "5050-1055"}
        Dim fastighet As New cl_skapa.Fastighet("1", "Eken 1", ägare) With {.ID = fastid, .Kst = "10"}
        Dim ho As New cl_skapa.hyresobjekt("Lgh 1001") With {.HyresobjektID = hoid, .Fastighet = fastighet,
            .Adress = New cl_skapa.Fastighetsadress("Ekvägen 1", "123 45", "Eksta")}
        Dim hg As New cl_skapa.hyresgäst("Åsa Öberg") With {.HyresgästID = hgid}
        avtal = New cl_skapa.avtal With {.ID = avtid, .Nr = "1001", .From = "2026-01-01", .Betsätt = "bgocr", .Hyra = 120000,
            .Avisätt = New cl_skapa.Avisätt("Månadsvis", 1), .Hyresobjekt = ho, .Hyresgäster = New cl_skapa.HGCollection}
        avtal.Hyresgäster.Add(hg)

        prog.databaspath = mapp & Path.DirectorySeparatorChar
        ' The folders the program's start makes beside the database (055 DalrorioMDI.Kollakataloger).
        For Each katalog In {"Dokument", "Journaler", "Avier"}
            Directory.CreateDirectory(Path.Combine(mapp, katalog))
        Next
        prog.SIEpath = mapp
        prog.skrivjournalerdirekt = True
        prog.AJIJval = 1
        prog.stegversion = 1
        prog.harocr = True
        prog.col1 = Color.WhiteSmoke
        prog.col2 = Color.LightGray
        Dim ägcoll As New cl_skapa.ÄGCollection
        ägcoll.Add(ägare)
        For Each k In {"1510 Hyresfordringar", "1910 Kassa", "1930 Bankgiro", "2610 Utgående moms", "2890 Depositioner", "3010 Bostadshyra", "3740 Öresavrundning", "6350 Kundförluster"}
            NyRad("Kontoplan", "Konto-ID", "Konto", k.Substring(0, 4), "Text", k.Substring(5))
        Next
        Dim kontoplan = New cl_skapa.KontoColl().Läsomkontoplan(conn, 0)
        ns.conn = conn
        ns.progsetting = prog
        ns.progversion = "7.0"
        ns.kontoplan = kontoplan
        ns.ägarcoll = ägcoll
        ns.bokf = bokf
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        svar.Dispose()
        conn.Close()
    End Sub

    ''' <summary>Adds one row through an updatable recordset and returns its new key.</summary>
    Private Function NyRad(tabell As String, nyckel As String, ParamArray värden As Object()) As Long
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM " & tabell, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.AddNew()
        For i As Integer = 0 To värden.Length - 1 Step 2
            rs.Fields(värden(i)).Value = värden(i + 1)
        Next
        rs.Update()
        Dim id = CLng(rs.Fields(nyckel).Value)
        rs.Close()
        Return id
    End Function

    Private Function Värde(sql As String) As Object
        Dim rs As New ADODB.Recordset
        rs.Open(sql, conn, 2, 3)
        Dim v = If(rs.EOF, Nothing, rs.Fields(0).Value)
        rs.Close()
        Return v
    End Function

    ''' <summary>A notice of the agreement for one month: rent 10 000 on 3010 and 2 500 VAT, its OCR number made by the engine.</summary>
    Private Function NyAvi(nr As String, från As String) As Avisering.avi
        Dim a As New Avisering.avi With {.nr = nr, .avtal = avtal, .hyresobjekt = avtal.Hyresobjekt, .hyresgäst = avtal.Hyresgäster(0),
            .from = från, .tom = CDate(från).AddMonths(1).AddDays(-1).ToString("yyyy-MM-dd"), .ffdatum = CDate(från).AddDays(-1).ToString("yyyy-MM-dd"),
            .period = CDate(från).ToString("MMMM"), .avirader = New Avisering.aviradColl}
        a.ocr = ns.SkapaOCRnr(nr)
        a.avirader.Add(New Avisering.avirad With {.konto = "3010", .text = "Hyra", .belopp = 10000, .moms = 2500, .momssats = 25, .from = a.from, .tom = a.tom})
        Return a
    End Function

    ''' <summary>Creates the notices as one batch; each then carries its Avi-ID, amount and rest as stored.</summary>
    Private Function SkapaBatch(ParamArray avier As Avisering.avi()) As List(Of Avisering.avi)
        Dim batch As New Avisering.Avibatch With {.avier = New Avisering.AviCollection}
        For Each a In avier
            batch.avier.Add(a)
        Next
        Assert.True(ns.SkapaAvisering(batch, bokf), String.Join("; ", svar.Sett))
        For Each a In avier
            Läsom(a)
        Next
        Return avier.ToList()
    End Function

    ''' <summary>Takes the notice's amount, rest, OCR and backed flag from its Avier row.</summary>
    Private Sub Läsom(a As Avisering.avi)
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM Avier WHERE [Avi-ID] = " & a.id, conn, 2, 3)
        a.belopp = rs.Fields("Belopp").Value
        a.rest = rs.Fields("Rest").Value
        a.ocr = rs.Fields("OCR").Value
        a.backad = rs.Fields("Backad").Value
        a.fullbetald = rs.Fields("Fullbetald").Value
        a.anståndsdatum = a.ffdatum
        rs.Close()
    End Sub

    ''' <summary>The Luhn (mod 10) check of an OCR number: weights 1, 2, 1 ... from the right, digit sum divisible by 10.</summary>
    Private Shared Function LuhnRätt(ocr As String) As Boolean
        Dim summa = 0
        For i = 0 To ocr.Length - 1
            Dim d = CInt(ocr(ocr.Length - 1 - i).ToString()) * If(i Mod 2 = 0, 1, 2)
            summa += d \ 10 + d Mod 10
        Next
        Return summa Mod 10 = 0
    End Function

    Private Shared Function PdfText(fil As String) As String
        Dim p = Process.Start(New ProcessStartInfo("pdftotext", "-enc UTF-8 -layout """ & fil & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = System.Text.Encoding.UTF8})
        Dim utdata = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        ' Amounts are grouped with a no-break space in sv-SE; runs of spaces become one, so lines match as words.
        Return System.Text.RegularExpressions.Regex.Replace(utdata.Replace(ChrW(160), " "), "[ ]+", " ")
    End Function

    ' A batch of two notices is written with its rows, journal rows and OCR numbers.
    <Fact>
    Public Sub SkapaAvisering_SkriverAvierMedRaderOchOcrMedKontrollsiffra()
        Dim avier = SkapaBatch(NyAvi("10001", "2026-02-01"), NyAvi("10002", "2026-03-01"))

        Assert.Equal({"1000173", "1000272"}, avier.Select(Function(a) a.ocr).ToArray())
        Assert.All(avier, Sub(a) Assert.True(LuhnRätt(a.ocr), a.ocr))
        Assert.All(avier, Sub(a) Assert.Equal(a.nr.Length + 2, a.ocr.Length))
        Assert.All(avier, Sub(a) Assert.Equal(12500.0, a.rest))
        ' The notice row debits 12 500 to HF; rent and VAT are credited on their accounts.
        Assert.Equal(12500.0, CDbl(Värde("SELECT Sum(Belopp1) FROM Avirader WHERE [Avi-ID] = " & avier(0).id & " AND Konto1 = '1510'")))
        Assert.Equal(12500.0, CDbl(Värde("SELECT Sum(Belopp2) FROM Avirader WHERE [Avi-ID] = " & avier(0).id)))
        Assert.Equal(2, CInt(Värde("SELECT Count(*) FROM AJ1")))
        Assert.Equal(CDbl(Värde("SELECT Sum(Debet) FROM AJ2")), CDbl(Värde("SELECT Sum(Kredit) FROM AJ2")))
    End Sub

    ' A brf batch whose second notice's unit came without its category: the inner-fund allocation
    ' fails there, so the first notice's allocation is undone and the error shown, not half booked in silence.
    <Fact>
    Public Sub AvsättInrefond_FelPåEnAvi_IngetBokasOchFeletVisas()
        prog.brf = True
        ägare.brf = True
        ägare.inrefondavstyp = 2
        ägare.inrefondavsvärde = 300
        avtal.Hyresobjekt.Kategori = New cl_skapa.Kategori("Bostadsrätt", 6, "3010") With {.brf = True}
        Dim utan = NyAvi("10002", "2026-03-01")
        utan.hyresobjekt = New cl_skapa.hyresobjekt("Lgh 1001") With {.HyresobjektID = avtal.Hyresobjekt.HyresobjektID, .Fastighet = avtal.Hyresobjekt.Fastighet}
        SkapaBatch(NyAvi("10001", "2026-02-01"), utan)

        Assert.Equal(0, CInt(Värde("SELECT Count(*) FROM Inrefond")))
        Assert.Contains(svar.Sett, Function(s) s.StartsWith("MsgBox Fel"))
    End Sub

    ' A wrong OCR check digit is caught by the same rule the engine's numbers pass.
    <Fact>
    Public Sub SkapaOCRnr_LängdsiffraOchKontrollsiffra_FelSiffraUpptäcks()
        Dim ocr = ns.SkapaOCRnr("12345678")
        Assert.Equal("0", ocr.Substring(8, 1))
        Assert.True(LuhnRätt(ocr))
        Assert.False(LuhnRätt(ocr.Substring(0, ocr.Length - 1) & ((CInt(ocr.Substring(ocr.Length - 1)) + 1) Mod 10)))
        Assert.Equal(ns.HämtaChecksiffra(ocr.Substring(0, ocr.Length - 1)), CInt(ocr.Substring(ocr.Length - 1)))
    End Sub

    ' The notice journal of the batch, written as a PDF with its totals.
    <Fact>
    Public Sub SkrivAviseringsjournal_SkriverPdfMedSummor()
        SkapaBatch(NyAvi("10001", "2026-02-01"), NyAvi("10002", "2026-03-01"))

        Assert.True(ns.SkrivAviseringsjournal("7"), String.Join("; ", svar.Sett))

        Dim text = PdfText(Path.Combine(mapp, "Journaler", "AJ7.pdf"))
        Assert.Contains("Aviseringsjournal 7", text)
        Assert.Contains("10001 februari Lgh 1001 Åsa Öberg", text)
        Assert.Matches("Summa 5 000,00 25 000,00", text)
        ' The posting part: 25 000 debited to receivables against rent 20 000 and VAT 5 000.
        Assert.Contains("Aviseringsjournal, kontering 7", text)
        Assert.Matches("Summa 25 000,00 25 000,00", text)
    End Sub

    ''' <summary>Pays the notice through the payment dialog: Bankgiro OCR, the amount given.</summary>
    Private Function Betala(a As Avisering.avi, belopp As String) As Collection
        svar.När(Of Avisering.frmBetalaavi)(Sub(f)
                                                 f.ComboBox1.SelectedItem = f.ComboBox1.Items.Cast(Of cl_skapa.betalningssätt).First(Function(b) b.namn = "Bankgiro OCR")
                                                 f.Betaldatum.Value = New Date(2026, 2, 3)
                                                 f.MaxBox2.Text = belopp
                                                 f.Button1.PerformClick()
                                             End Sub)
        Return ns.BetalaAvi(a, bokf)
    End Function

    ' Paying one notice in full clears its rest and writes the payment journal as a PDF.
    <Fact>
    Public Sub BetalaAvi_HelaBeloppet_RestNollOchInbetalningsjournalPdf()
        Dim a = SkapaBatch(NyAvi("10001", "2026-02-01"))(0)

        Betala(a, "12500")

        Läsom(a)
        Assert.True(a.rest = 0, String.Join("; ", svar.Sett))
        Assert.Equal("2026-02-03", a.fullbetald)
        Assert.Equal(12500.0, CDbl(Värde("SELECT Sum(Belopp1) FROM Avirader WHERE betalning = 1 AND Konto1 = '1930' AND [Avi-ID] = " & a.id)))
        Dim pdf = Directory.GetFiles(Path.Combine(mapp, "Journaler"), "IJ*.pdf").Single()
        Dim text = PdfText(pdf)
        Assert.Contains("Inbetalningsjournal", text)
        Assert.Matches("Summa 12 500,00 12 500,00", text)
    End Sub

    ' A part payment: the rest stays and the question of crediting it is answered no.
    <Fact>
    Public Sub BetalaAvi_Delbetalning_RestKvarOchEjFullbetald()
        Dim a = SkapaBatch(NyAvi("10001", "2026-02-01"))(0)
        svar.När(Of Avisering.frmSparaavier)(Sub(f) f.Button2.PerformClick())

        Betala(a, "5000")

        Läsom(a)
        Assert.Equal(7500.0, a.rest)
        Assert.Equal("____-__-__", a.fullbetald)
        Assert.Contains("frmSparaavier", svar.Sett)
    End Sub

    ' A deposit notice paid with journals written directly: the deposit row is booked against the deposit account
    ' and the notice is paid, as without direct journals.
    <Fact>
    Public Sub BetalaAvi_Depositionsavi_MedDirektJournal_BokasPåDepositionskontot()
        Dim d = NyAvi("10001", "2026-02-01")
        d.depositionsavi = True
        SkapaBatch(d)

        Betala(d, "12500")

        Läsom(d)
        Assert.Equal(0.0, d.rest)
        Assert.Equal(12500.0, CDbl(Värde("SELECT Belopp2 FROM Avirader WHERE betalning = 1 AND Konto2 = '2890' AND [Avi-ID] = " & d.id)))
    End Sub

    ' The debt-collection fields reach every notice row of the notice, not only the first.
    <Fact>
    Public Sub GetRader_InkassoPåAllaAviseringsrader()
        Dim a = SkapaBatch(NyAvi("10001", "2026-02-01"))(0)
        conn.Execute("UPDATE Avirader SET aviseringsrad = -1 WHERE [Avi-ID] = " & a.id)
        a.inkasso = 1
        a.inkassonär = "2026-03-01"
        a.anståndsdatum = "2026-02-20"

        Assert.True(a.GetRader(conn))

        Dim rader = CInt(Värde("SELECT Count(*) FROM Avirader WHERE [Avi-ID] = " & a.id))
        Assert.True(rader > 1)
        Assert.Equal(rader, CInt(Värde("SELECT Count(*) FROM Avirader WHERE inkasso = 1 AND inkassonär = '2026-03-01' AND anståndsdatum = '2026-02-20' AND [Avi-ID] = " & a.id)))
    End Sub

    ' Several notices paid at once, each by its own kontorad.
    <Fact>
    Public Sub BetalaFleraAvi_BetalarVarjeAviMedSittBelopp()
        Dim avier = SkapaBatch(NyAvi("10001", "2026-02-01"), NyAvi("10002", "2026-03-01"))
        Dim rader As New Collection
        For Each t In {Tuple.Create(avier(0), 12500.0), Tuple.Create(avier(1), 2500.0)}
            rader.Add(New Avisering.kontorad With {.avi = t.Item1, .belopp1 = t.Item2, .datum = "2026-02-03", .notering = "",
                .betsätt = New cl_skapa.betalningssätt With {.namn = "Bankgiro OCR", .konto = "1930"}})
        Next

        Assert.True(ns.BetalaFleraAvi(rader, conn, bokf), String.Join("; ", svar.Sett))

        avier.ForEach(AddressOf Läsom)
        Assert.Equal({0.0, 10000.0}, avier.Select(Function(a) a.rest).ToArray())
        Assert.Equal("2026-02-03", avier(0).fullbetald)
        Assert.Equal(15000.0, CDbl(Värde("SELECT Sum(Belopp2) FROM Avirader WHERE betalning = 1 AND Konto2 = '1510'")))
    End Sub

    ' Crediting the whole rest books it against the loss account, VAT apart, and leaves nothing to pay.
    <Fact>
    Public Sub KrediteraAvi_HelaResten_BokasMotKontoOchMomsRestNoll()
        Dim a = SkapaBatch(NyAvi("10001", "2026-02-01"))(0)
        Dim moms As String = ""
        svar.När(Of Avisering.frmKrediteraavi)(Sub(f)
                                                    moms = f.MaxBox4.Text
                                                    f.MaxBox2.Text = "6350"
                                                    f.Krediteradatum.Value = New Date(2026, 2, 10)
                                                    f.MaxBox3.Text = "Avflyttad"
                                                    f.Button1.PerformClick()
                                                End Sub)

        Assert.True(ns.KrediteraAvi(a, bokf), String.Join("; ", svar.Sett))

        Assert.Equal("2500", moms)
        Läsom(a)
        Assert.Equal(0.0, a.rest)
        Assert.Equal(10000.0, CDbl(Värde("SELECT Belopp1 FROM Avirader WHERE kreditering = 1 AND Konto1 = '6350' AND [Avi-ID] = " & a.id)))
        Assert.Equal(2500.0, CDbl(Värde("SELECT Belopp1 FROM Avirader WHERE kreditering = 1 AND Konto1 = '2610' AND [Avi-ID] = " & a.id)))
    End Sub

    ' The dialog's rule: no account, no credit.
    <Fact>
    Public Sub KrediteraAvi_UtanKonto_IngetBokas()
        Dim a = SkapaBatch(NyAvi("10001", "2026-02-01"))(0)
        svar.När(Of Avisering.frmKrediteraavi)(Sub(f)
                                                    f.Button1.PerformClick()
                                                    f.Button2.PerformClick()
                                                End Sub)

        Assert.False(ns.KrediteraAvi(a, bokf))

        Assert.Contains(svar.Sett, Function(s) s.Contains("Ange konto."))
        Läsom(a)
        Assert.Equal(12500.0, a.rest)
        Assert.Equal(0, CInt(Värde("SELECT Count(*) FROM Avirader WHERE kreditering = 1")))
    End Sub

    ' The booking account of the outer fund (YJ) comes with its own text from the chart, not the inner fund's (IJ).
    <Fact>
    Public Sub GetBokföringskonto_YJ_MedYttreFondensText()
        Assert.Equal("2088 Yttre fond", ns.GetBokföringskonto("YJ").ToString())
    End Sub

    ' Backing a notice marks it backed, empties its rest and writes the reversal rows.
    <Fact>
    Public Sub BackaAvi_MarkerasBackadOchRestNoll()
        Dim a = SkapaBatch(NyAvi("10001", "2026-02-01"))(0)
        svar.När(Of Avisering.frmBackaavi)(Sub(f)
                                                f.Backadatum.Value = New Date(2026, 2, 1)
                                                f.MaxBox1.Text = "Fel hyra"
                                                f.Button1.PerformClick()
                                            End Sub)

        Assert.True(ns.BackaAvi(a, conn, bokf, ns.kontoplan), String.Join("; ", svar.Sett))

        Läsom(a)
        Assert.NotEqual(0, a.backad)
        Assert.Equal(0.0, a.rest)
    End Sub

    ' The journal's postings saved for SIE and sent as a SIE 4 file from the transfer dialog.
    <Fact>
    Public Sub SieÖverföring_SkriverSie4FilOchMarkerarRaderna()
        SkapaBatch(NyAvi("10001", "2026-02-01"))
        Assert.True(ns.SkrivAviseringsjournal("7"))
        Assert.True(ns.SparaSIEData("A7", False, False, Nothing, 0, ""), String.Join("; ", svar.Sett))
        Assert.True(CInt(Värde("SELECT Count(*) FROM SIE WHERE Överförd = 0")) > 0)
        svar.När(Of Avisering.frmSIEÖverföring)(Sub(f)
                                                     f.Button1.PerformClick()
                                                     f.Button2.PerformClick()
                                                 End Sub)
        svar.När(Of Avisering.SieForm)(Sub(f) f.Button1.PerformClick())

        ns.VisaSIEData(ns.ägarcoll, ns.kontoplan, ägare.ID)

        Dim sie = File.ReadAllText(Path.Combine(mapp, "LEVR.SI"), Text.Encoding.GetEncoding(437))
        Assert.True(sie.Contains("#FLAGGA 0"), String.Join("; ", svar.Sett))
        Assert.Contains("#SIETYP 4", sie)
        Assert.Matches("#TRANS +1510 \{\} 12500", sie)
        Assert.Matches("#TRANS +3010 \{\} -10000", sie)
        Assert.Matches("#TRANS +2610 \{\} -2500", sie)
        Assert.Equal(0, CInt(Värde("SELECT Count(*) FROM SIE WHERE Överförd = 0")))
    End Sub

    ' A camt.054.001.02 bank notification, written as a bank sends it, read into Avisering.Document.
    <Fact>
    Public Sub Camt054_LäsesInIDocumentMedBelopp()
        Dim fil = Path.Combine(mapp, "camt054.xml")
        File.WriteAllText(fil,
"<?xml version=""1.0"" encoding=""UTF-8""?>
<Document xmlns=""urn:iso:std:iso:20022:tech:xsd:camt.054.001.02"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"">
  <BkToCstmrDbtCdtNtfctn>
    <GrpHdr><MsgId>BG-20260204-1</MsgId><CreDtTm>2026-02-04T06:00:00</CreDtTm><AddtlInf>/CRED/</AddtlInf></GrpHdr>
    <Ntfctn>
      <Id>1</Id><CreDtTm>2026-02-04T06:00:00</CreDtTm>
      <Acct><Id><Othr><Id>50501055</Id><SchmeNm><Prtry>BGNR</Prtry></SchmeNm></Othr></Id><Ccy>SEK</Ccy></Acct>
      <Ntry>
        <Amt Ccy=""SEK"">25000.00</Amt><CdtDbtInd>CRDT</CdtDbtInd><Sts>BOOK</Sts>
        <BookgDt><Dt>2026-02-04</Dt></BookgDt><ValDt><Dt>2026-02-04</Dt></ValDt>
        <Avlbty><Dt><NbOfDays>0</NbOfDays></Dt><Amt Ccy=""SEK"">25000.00</Amt><CdtDbtInd>CRDT</CdtDbtInd></Avlbty>
        <BkTxCd><Domn><Cd>PMNT</Cd><Fmly><Cd>RCDT</Cd><SubFmlyCd>DMCT</SubFmlyCd></Fmly></Domn></BkTxCd>
        <NtryDtls>
          <TxDtls>
            <AmtDtls><TxAmt><Amt Ccy=""SEK"">12500.00</Amt></TxAmt></AmtDtls>
            <RltdAgts><DbtrAgt><FinInstnId><BIC>ESSESESS</BIC></FinInstnId></DbtrAgt><CdtrAgt><FinInstnId><BIC>HANDSESS</BIC></FinInstnId></CdtrAgt></RltdAgts>
            <RmtInf><Strd><CdtrRefInf><Tp><CdOrPrtry><Cd>SCOR</Cd></CdOrPrtry></Tp><Ref>1000173</Ref></CdtrRefInf></Strd></RmtInf>
          </TxDtls>
          <TxDtls>
            <AmtDtls><TxAmt><Amt Ccy=""SEK"">12500.00</Amt></TxAmt></AmtDtls>
            <RmtInf><Ustrd>Hyra mars</Ustrd><Strd><RfrdDocInf><Nb>10002</Nb></RfrdDocInf><RfrdDocAmt><RmtdAmt Ccy=""SEK"">12000.50</RmtdAmt></RfrdDocAmt></Strd></RmtInf>
          </TxDtls>
        </NtryDtls>
      </Ntry>
    </Ntfctn>
  </BkToCstmrDbtCdtNtfctn>
</Document>", Text.Encoding.UTF8)

        Dim doc As Avisering.Document
        Using r As New StreamReader(fil)
            doc = CType(New XmlSerializer(GetType(Avisering.Document)).Deserialize(r), Avisering.Document)
        End Using

        Assert.Equal("/CRED/", doc.BkToCstmrDbtCdtNtfctn.GrpHdr.AddtlInf)
        Dim ntry = doc.BkToCstmrDbtCdtNtfctn.Ntfctn.Single().Ntry.Single()
        Assert.Equal(25000D, ntry.Amt.Value)
        Assert.Equal("SEK", ntry.Amt.Ccy)
        Assert.Equal("0", ntry.Avlbty.Dt.NbOfDays)
        Assert.Equal("RCDT", ntry.BkTxCd.Domn.Fmly.Cd)
        Assert.Equal("2026-02-04", ntry.BookgDt.Single().Dt)
        Dim tx = ntry.NtryDtls.Single().TxDtls
        Assert.Equal({12500D, 12500D}, tx.Select(Function(t) t.AmtDtls.TxAmt.Amt.Value).ToArray())
        Assert.Equal("1000173", tx(0).RmtInf.Strd.Single().CdtrRefInf.Ref)
        Assert.Equal("10002", tx(1).RmtInf.Strd.Single().RfrdDocInf.Nb)
        Assert.Equal(12000.5D, tx(1).RmtInf.Strd.Single().RfrdDocAmt.RmtdAmt.Value)
        Assert.Equal("Hyra mars", tx(1).RmtInf.Ustrd.Single())
    End Sub

    ' A postal address with two address lines (AdrLine repeats up to seven times) keeps both, wherever it stands in a
    ' camt.054 file: read, then written back.
    <Theory>
    <InlineData("Ntfctn/Ntry/NtryDtls/TxDtls/RltdPties/InitgPty")>
    <InlineData("Ntfctn/Ntry/NtryDtls/TxDtls/RltdPties/Dbtr")>
    <InlineData("Ntfctn/Ntry/NtryDtls/TxDtls/RltdPties/UltmtDbtr")>
    <InlineData("Ntfctn/Ntry/NtryDtls/TxDtls/RltdPties/Cdtr")>
    <InlineData("Ntfctn/Ntry/NtryDtls/TxDtls/RltdPties/UltmtCdtr")>
    <InlineData("Ntfctn/Ntry/NtryDtls/TxDtls/RltdPties/TradgPty")>
    <InlineData("Ntfctn/Ntry/NtryDtls/TxDtls/RltdPties/Prtry/Pty")>
    <InlineData("Ntfctn/Ntry/NtryDtls/TxDtls/RltdAgts/DbtrAgt/FinInstnId")>
    <InlineData("Ntfctn/Ntry/NtryDtls/TxDtls/RltdAgts/CdtrAgt/BrnchId")>
    <InlineData("Ntfctn/Ntry/NtryDtls/TxDtls/RmtInf/Strd/Invcr")>
    <InlineData("Ntfctn/Ntry/NtryDtls/TxDtls/RmtInf/Strd/Invcee")>
    <InlineData("Ntfctn/Ntry/Chrgs/Rcrd/Agt/FinInstnId")>
    <InlineData("Ntfctn/Ntry/Chrgs/Rcrd/Agt/BrnchId")>
    <InlineData("Ntfctn/Acct/Ownr")>
    <InlineData("Ntfctn/Acct/Svcr/FinInstnId")>
    <InlineData("Ntfctn/Acct/Svcr/BrnchId")>
    <InlineData("GrpHdr/MsgRcpt")>
    Public Sub Camt054_AdressMedTvåAdressraderBehållerBåda(väg As String)
        Dim namn = väg.Split("/"c)
        Dim xml = "<Document xmlns=""urn:iso:std:iso:20022:tech:xsd:camt.054.001.02""><BkToCstmrDbtCdtNtfctn>" &
            String.Concat(namn.Select(Function(n) "<" & n & ">")) &
            "<PstlAdr><AdrLine>Box 12</AdrLine><AdrLine>c/o Berg</AdrLine></PstlAdr>" &
            String.Concat(namn.AsEnumerable().Reverse().Select(Function(n) "</" & n & ">")) & "</BkToCstmrDbtCdtNtfctn></Document>"
        Dim ser As New XmlSerializer(GetType(Avisering.Document))
        Dim doc = ser.Deserialize(New StringReader(xml))
        Dim ut As New StringWriter
        ser.Serialize(ut, doc)

        Dim rader = XDocument.Parse(ut.ToString()).Descendants().Where(Function(e) e.Name.LocalName = "AdrLine")
        Assert.Equal({"Box 12", "c/o Berg"}, rader.Select(Function(e) e.Value).ToArray())
    End Sub
End Class
