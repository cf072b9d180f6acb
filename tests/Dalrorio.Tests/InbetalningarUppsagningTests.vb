' Drives the running program through its payment, termination, transfer and rent-change flows,
' then checks the database. Each test calls Starta, which builds a fresh Jet database in a temp
' folder, seeds one owner, property, object, tenant and yearly-rent agreement, saves the path in
' the registry setting and starts the program on it. From then on the shared DalrorioMDI.connobj
' serves both the program and the helpers NyRad and Värde. Dialogs the flows open are answered by
' StartDialogsvar objects built before the action that opens them. Dispose closes every form and
' the connection and restores the earlier database path, and the xUnit collection keeps these
' tests from running in parallel with the others in it.
Imports System.IO
Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' Payments (bank files read, reviewed and saved in Mina betalningar, Autogiro messages,
''' deposits) and termination, rent change and transfer, behind the licence check: the
''' program is started with StartHelper on a database with one owner, property, rental object, tenant
''' and agreement (96 000 kr a year from 2026-01-01, bankgiro OCR).
''' </summary>
<Collection("Dalrorio-start")>
Public Class InbetalningarUppsagningTests
    Implements IDisposable

    ''' <summary>
    ''' Read once per test instance, before Starta overwrites the setting, so that Dispose can put
    ''' the earlier database path back.
    ''' </summary>
    Private ReadOnly gammalSökväg As String = GetSetting("Dalrorio", "Databas", "databassökväg", "")
    ''' <summary>
    ''' Scratch folder for the test database and the bank files; BgMaxFil and the Total-IN tests
    ''' reuse fixed file names in it, so each new file replaces the last.
    ''' </summary>
    Private ReadOnly mapp As String = NewTempFolder()
    Private mdi As DalrorioMDI
    ''' <summary>
    ''' Set by Starta: avtid is the agreement, hoid its rental object, and köpare the second person
    ''' on the register, which is set only when brf is True and otherwise stays 0.
    ''' </summary>
    Private avtid, hoid, köpare As Long

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList copies the open-form list first, because disposing a form removes it from
        ' Application.OpenForms while the loop runs; the MDI parent is skipped here and disposed
        ' last, after its children.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f Is mdi Then f.Dispose()
        Next
        If mdi IsNot Nothing Then mdi.Dispose()
        ' Closing can throw when the connection is already closed; the error is swallowed so the
        ' registry setting below is still restored.
        Try
            DalrorioMDI.connobj.Close()
        Catch
        End Try
        ' Cleared so that the next test's Starta does not find a leftover connection.
        DalrorioMDI.connobj = Nothing
        SaveSetting("Dalrorio", "Databas", "databassökväg", gammalSökväg)
    End Sub

    ''' <summary>
    ''' Inserts one row into tabell through an updatable recordset and returns its ID. värden holds
    ''' field name/value pairs, so its length must be even: ("Namn", "Lgh 1001", "Storlek", 80) sets
    ''' two fields, and an odd count fails on värden(i + 1). With idfält empty the function returns
    ''' 0, which suits tables whose new ID the caller does not need.
    ''' </summary>
    Private Shared Function NyRad(ByVal tabell As String, ByVal idfält As String, ByVal ParamArray värden() As Object) As Long
        Dim rs As New ADODB.Recordset
        ' The whole table is opened only to get an updatable cursor; AddNew then appends a row
        ' rather than changing one that was read.
        rs.Open("SELECT * FROM [" & tabell & "]", DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.AddNew()
        For i As Integer = 0 To värden.Length - 1 Step 2
            rs.Fields(CStr(värden(i))).Value = värden(i + 1)
        Next
        rs.Update()
        ' The ID is read from the new row after Update, once the database has assigned it.
        Dim id As Long = If(idfält = "", 0, CLng(rs.Fields(idfält).Value))
        rs.Close()
        Return id
    End Function

    ''' <summary>
    ''' Returns the first column of the first row, or Nothing when the query returns no rows;
    ''' callers convert the result with CStr, CDbl, CLng or CInt, so a missing row gives an empty
    ''' string or 0 rather than an exception.
    ''' </summary>
    Private Shared Function Värde(ByVal sql As String) As Object
        Dim rs As New ADODB.Recordset
        rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim v As Object = If(rs.EOF, Nothing, rs.Fields(0).Value)
        rs.Close()
        Return v
    End Function

    ''' <summary>
    ''' The database with the agreement, then the program started on it. With brf the object is a
    ''' cooperative flat (category Bostadsrätt) that the tenant owns whole, and a second person is
    ''' on the register.
    ''' </summary>
    Private Sub Starta(Optional ByVal brf As Boolean = False, Optional ByVal mer As Action = Nothing)
        StartHelper.GiltigLicens(1)
        ' A new database file in the temp folder; its path is saved for the program at the end of
        ' this method.
        Dim sökväg As String = StartHelper.NyDatabas(mapp)
        ' The test opens its own connection to seed the rows, since the program is not running
        ' yet.
        DalrorioMDI.connobj = New ADODB.Connection
        DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sökväg & ";")
        ' Seeding goes from the top down because each row needs the ID of the one before it:
        ' owner, property, address, object, tenant, agreement, agreement row.
        Dim äg As Long = NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Test", "Orgnummer", "556000-0001", "Bankgiro", "5050-1055", "Adress", "Box 1", "Postnr", "111 11", "Ort", "Staden")
        Dim fa As Long = NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", "1", "Fastighetsnamn", "Kvarnen 1", "Bankgiro", "5050-1055", "Kst", "10")
        Dim adr As Long = NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan 1", "Postnr", "111 22", "Ort", "Staden")
        ' With brf the object gets category 6, the same category that
        ' Konvertering_till_bostadsrätt expects after a conversion; otherwise it gets 1.
        hoid = NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1001", "Kategori-ID", If(brf, 6, 1), "HyresobjektTyp-ID", 3, "Storlek", 80, "Hyra", 96000)
        Dim hg As Long = NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Eva Hyresgäst", "Personnummer", "19700101-0000")
        ' An open-ended agreement whose end is the mask "____-__-__", which later assertions
        ' compare against to show that an agreement stayed open. It has monthly notices from
        ' 2026-01-01 paid by "bgocr", the same payment way TvåAvier gives its notices.
        avtid = NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", hoid, "Hyresgäst-ID", hg, "Avtalsnr", If(brf, "1041", "A-1"), "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2026-01-01", "bgpg", "bgocr", "Månader", 12, "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1)
        ' One agreement row with the yearly rent of 96 000, so one month's notice is 96 000 / 12 =
        ' 8 000 kr, the amount that TvåAvier bills.
        NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avtid, "Belopp", 96000, "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Textpåavi", "Hyra", "Momssats", 0, "Moms", 0)
        If brf Then
            ' The tenant owns 100 percent of the flat, open-ended, from the agreement's start; the
            ' empty ID field makes NyRad return 0.
            NyRad("BRFÄgare", "", "Hyresobjekt-ID", hoid, "Hyresgäst-ID", hg, "Andel", 100, "From", "2026-01-01", "Tom", "____-__-__")
            ' A second person with no agreement, picked later as the buyer in the transfer test.
            köpare = NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Karl Köpare", "Personnummer", "19800101-0000")
        End If
        ' The caller's extra seeding runs here, while the test's connection is still open and
        ' before the program starts and loads the data.
        If mer IsNot Nothing Then mer()
        ' The connection is closed and the path saved before the start, so the program opens this
        ' database itself and its startup loading sees every seeded row.
        DalrorioMDI.connobj.Close()
        DalrorioMDI.connobj = Nothing
        SaveSetting("Dalrorio", "Databas", "databassökväg", sökväg)
        mdi = StartHelper.NyMDI()
        Using svar As New StartDialogsvar()
            Assert.True(StartHelper.Starta(mdi))
        End Using
        DalrorioMDI.progsetting.visakontrollfråga = False
    End Sub

    ''' <summary>Two notices of the agreement (January and February, 8 000 kr each) made by the notice engine; their OCR numbers.</summary>
    Private Function TvåAvier() As String()
        ' The notice engine gets the program's connection, settings and the collections loaded at
        ' start; the test then fills the batch itself instead of letting the engine choose the
        ' periods.
        Dim ns As New Avisering.Class1
        ns.conn = DalrorioMDI.connobj
        ns.progsetting = DalrorioMDI.progsetting
        ns.progversion = "test"
        ns.kontoplan = DalrorioMDI.Database_kontoplan
        ns.ägarcoll = DalrorioMDI.Database_ägarecoll
        ns.bokf = DalrorioMDI.Database_bokfkonton
        ' The agreement object from the loaded collection, so that the notices point at the same
        ' object and tenant the program already holds.
        Dim avtal As cl_skapa.avtal = DalrorioMDI.Database_avtalcoll.GetObjektFromID(avtid)
        Dim batch As New Avisering.Avibatch With {.avier = New Avisering.AviCollection}
        ' Worked for January: nr = "10" & 1 = "101"; tom = 2026-01-01 + 1 month - 1 day =
        ' 2026-01-31; ffdatum and anståndsdatum = 2025-12-31; period = "202601". February gives
        ' "102", 2026-02-28 and 2026-01-31.
        For Each från As String In {"2026-01-01", "2026-02-01"}
            Dim a As New Avisering.avi With {.nr = "10" & CDate(från).Month, .avtal = avtal, .hyresobjekt = avtal.Hyresobjekt, .hyresgäst = avtal.Hyresgäster(0),
                .from = från, .tom = CDate(från).AddMonths(1).AddDays(-1).ToString("yyyy-MM-dd"), .ffdatum = CDate(från).AddDays(-1).ToString("yyyy-MM-dd"),
                .period = CDate(från).ToString("yyyyMM"), .anståndsdatum = CDate(från).AddDays(-1).ToString("yyyy-MM-dd"), .avirader = New Avisering.aviradColl, .Betsätt = "bgocr"}
            ' The engine makes the OCR reference from the notice number, so the bank files can
            ' carry exactly the reference the program matches payments on.
            a.ocr = ns.SkapaOCRnr(a.nr)
            ' One 8 000 kr row per notice, the monthly share of the 96 000 rent.
            a.avirader.Add(New Avisering.avirad With {.konto = "3011", .text = "Hyra", .belopp = 8000, .moms = 0, .momssats = 0, .from = a.from, .tom = a.tom})
            batch.avier.Add(a)
        Next
        ' Edition 1 while the notices are made: edition 2 sums AJ1.Belopp onto the new row before it is saved.
        DalrorioMDI.progsetting.stegversion = 1
        Using svar As New StartDialogsvar()
            Assert.True(ns.SkapaAvisering(batch, DalrorioMDI.Database_bokfkonton), String.Join("; ", svar.Visade))
        End Using
        ' Edition 2 is in force from here on, whatever the value was before.
        DalrorioMDI.progsetting.stegversion = 2
        ' The OCR numbers are read back from the saved Avier rows in batch order, so index 0
        ' belongs to January's "101" and index 1 to February's "102".
        Return batch.avier.Cast(Of Avisering.avi).Select(Function(a) CStr(Värde("SELECT OCR FROM Avier WHERE Avinummer = '" & a.nr & "'"))).ToArray()
    End Function

    ''' <summary>
    ''' Remaining amounts of January's and February's notices, in that order; both are 8 000 right
    ''' after TvåAvier and fall as payments are saved.
    ''' </summary>
    Private Function Rester() As Double()
        Return {CDbl(Värde("SELECT Rest FROM Avier WHERE Avinummer = '101'")), CDbl(Värde("SELECT Rest FROM Avier WHERE Avinummer = '102'"))}
    End Function

    ''' <summary>
    ''' The review of a read file: three payments listed, the one matching no notice shown "NEJ" and
    ''' offered for manual matching (Button2), then Betala.
    ''' </summary>
    Private Function Granska(ByVal omatchad As String) As Func(Of Form, Boolean)
        ' Handles only the review form and returns False for any other form.
        Return Function(f As Form)
                   If Not TypeOf f Is frmBGMAX Then Return False
                   Dim lista As ListView = CType(StartHelper.Medlem(f, "ListView1"), ListView)
                   ' Each caller's file holds three payments, two matching notices and one
                   ' matching none, so Single needs exactly one row with "NEJ" in column 3.
                   Assert.Equal(3, lista.Items.Count)
                   Dim rad As ListViewItem = lista.Items.Cast(Of ListViewItem).Single(Function(i) i.SubItems(3).Text = "NEJ")
                   Assert.Contains(omatchad, rad.SubItems(2).Text)
                   ' The test checks that selecting the unmatched row enables Button2; the row is
                   ' left unmatched when Betala is clicked.
                   rad.Selected = True
                   Assert.True(CType(StartHelper.Medlem(f, "Button2"), Button).Enabled)
                   Return StartDialogsvar.Klicka(f, "Betala")
               End Function
    End Function

    ''' <summary>Reads the file of the given kind in Mina betalningar, reviews it, saves the payments.</summary>
    Private Function LäsOchSpara(ByVal filtyp As Integer, ByVal fil As String, ByVal omatchad As String) As StartDialogsvar
        ' Granska answers the review, and the "Inbetalningar" question is answered Yes.
        Dim svar As New StartDialogsvar(Granska(omatchad), StartDialogsvar.Meddelande("Inbetalningar", "Yes"))
        Dim f As New frmBetalningar
        ' The form is shown and the message queue pumped once, so the form is loaded before a file
        ' is read into it.
        f.Show()
        Application.DoEvents()
        ' Reading opens the review, and SparaInb then saves the payments that were accepted there.
        f.LäsInFil(filtyp, fil)
        f.SparaInb()
        ' Kvar is asserted before Dispose; the disposed object is still returned so that the
        ' caller can use Visade in its failure message.
        Assert.Equal(0, svar.Kvar)
        svar.Dispose()
        Return svar
    End Function

    ''' <summary>
    ''' Every record of the fixed-width bank files is padded to 80 characters.
    ''' </summary>
    Private Shared Function Rad80(ByVal s As String) As String
        Return s.PadRight(80)
    End Function

    ''' <summary>A BgMax file of payments (reference, amount in öre) to bankgiro 5050-1055 on 2026-02-04.</summary>
    Private Function BgMaxFil(ByVal ParamArray betalningar()() As String) As String
        ' Always writes bgmax.txt in mapp, replacing any earlier file. The records are: an opening
        ' record, a record with the bankgiro number and SEK, one type 20 record per payment, a
        ' deposit record dated 2026-02-04, and a closing record.
        Dim fil As String = Path.Combine(mapp, "bgmax.txt")
        Dim rader As New List(Of String) From {Rad80("01BGMAX".PadRight(22) & "01" & "20260204060000000000" & "P"), Rad80("050050501055".PadRight(22) & "SEK")}
        For Each p As String() In betalningar
            ' Per payment, the reference is left-aligned in 25 places and the amount in öre is
            ' right-aligned with zeros in 18, so "800000" is 8 000 kr and "50000" is 500 kr.
            rader.Add(Rad80("20" & "0000000000" & p(0).PadRight(25) & p(1).PadLeft(18, "0"c) & "2" & "1"))
        Next
        rader.Add(Rad80("15" & "".PadRight(35) & "20260204"))
        rader.Add(Rad80("7000000003"))
        File.WriteAllLines(fil, rader)
        Return fil
    End Function

    ' A BgMax file, two payments by OCR and one matching none.
    <Fact>
    Public Sub BgMax_två_betalningar_mot_avier_och_en_omatchad()
        Starta()
        Dim ocr() As String = TvåAvier()
        ' Two full payments of 800 000 öre = 8 000 kr each, plus 500 kr to reference 99999, which
        ' matches no notice.
        Dim fil As String = BgMaxFil({ocr(0), "800000"}, {ocr(1), "800000"}, {"99999", "50000"})
        ' Checked before reading, so the zero rests afterwards can only come from the saved
        ' payments.
        Assert.Equal({8000.0, 8000.0}, Rester())

        ' In these tests filtyp 0 reads BgMax, 1 reads camt.054, 2 reads Total-IN and 3 reads
        ' Autogiro.
        Dim svar As StartDialogsvar = LäsOchSpara(0, fil, "99999")

        ' The unmatched 500 kr pays no notice, so only the two matched notices fall to 0.
        Assert.True(Rester().All(Function(r) r = 0), String.Join("; ", svar.Visade))
        ' The file read is kept with the payments it gave.
        Assert.Single(Directory.GetFiles(Path.Combine(DalrorioMDI.progsetting.databaspath, "Inbetalningsfiler")))
    End Sub

    ' February's notice paid while January's is unpaid: the review offers the older notice, and a ticked row pays it instead.
    <Fact>
    Public Sub BgMax_betalning_flyttas_till_äldre_obetald_avi()
        Starta()
        Dim ocr() As String = TvåAvier()
        ' Turns on the check that shows frmOldOcrAvi when a newer notice is paid while an older
        ' one is still unpaid.
        DalrorioMDI.progsetting.KollaOCR = True
        Dim äldre As Func(Of Form, Boolean) = Function(f As Form)
                                                 If Not TypeOf f Is frmOldOcrAvi Then Return False
                                                 Dim lista As ListView = CType(StartHelper.Medlem(f, "ListView1"), ListView)
                                                 ' Row 0 shows the paid notice "102" and, in column
                                                 ' 4, the older unpaid "101"; ticking it moves the 8
                                                 ' 000 to January.
                                                 Assert.Equal({"102", "101"}, {lista.Items(0).Text, lista.Items(0).SubItems(4).Text})
                                                 lista.Items(0).Checked = True
                                                 Return StartDialogsvar.Klicka(f, "OK")
                                             End Function
        ' Three answers: the older-notice choice, Betala in the review, and Yes to the
        ' Inbetalningar question.
        Dim svar As New StartDialogsvar(äldre, Function(f As Form) TypeOf f Is frmBGMAX AndAlso StartDialogsvar.Klicka(f, "Betala"), StartDialogsvar.Meddelande("Inbetalningar", "Yes"))
        Dim b As New frmBetalningar
        b.Show()
        Application.DoEvents()
        b.LäsInFil(0, BgMaxFil({ocr(1), "800000"}))
        b.SparaInb()
        svar.Dispose()
        Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        ' January is paid and February keeps its 8 000, the reverse of where the OCR pointed.
        Assert.Equal({0.0, 8000.0}, Rester())
    End Sub

    ' The review prints its import report (Button4), then Avbryt leaves the notices unpaid.
    <Fact>
    Public Sub BgMax_inläsningsrapport_visas_och_avbryt_betalar_inget()
        Starta()
        Dim ocr() As String = TvåAvier()
        Dim visad As String = ""
        Dim svar As New StartDialogsvar(Function(f As Form)
                                            If Not TypeOf f Is frmBGMAX Then Return False
                                            ' The click is posted with BeginInvoke, so it runs
                                            ' after this handler has returned and while the review
                                            ' is on screen.
                                            f.BeginInvoke(New MethodInvoker(Sub() CType(StartHelper.Medlem(f, "Button4"), Button).PerformClick()))
                                            Return True
                                        End Function,
                                        Function(f As Form)
                                            If Not TypeOf f Is cl_skapa.Repviewer Then Return False
                                            ' Records the viewer's title and page count; the
                                            ' report for one payment is expected to fill a single
                                            ' page, giving "BGMAX-inläsning:1".
                                            visad = f.Text & ":" & CType(f, cl_skapa.Repviewer).arvMain.Document.Pages.Count
                                            ' Closing the viewer returns control to the review,
                                            ' which the third handler then cancels.
                                            f.Close()
                                            Return True
                                        End Function,
                                        Function(f As Form) TypeOf f Is frmBGMAX AndAlso StartDialogsvar.Klicka(f, "Avbryt"))
        Dim b As New frmBetalningar
        b.Show()
        Application.DoEvents()
        b.LäsInFil(0, BgMaxFil({ocr(0), "800000"}))
        ' Only LäsInFil runs and SparaInb is never called, because the review is cancelled and
        ' there is nothing to save.
        svar.Dispose()
        Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        Assert.Equal("BGMAX-inläsning:1", visad)
        ' Both notices keep their full 8 000 after Avbryt.
        Assert.Equal({8000.0, 8000.0}, Rester())
    End Sub

    ' The same in a camt.054 notification.
    <Fact>
    Public Sub Camt054_två_betalningar_mot_avier_och_en_omatchad()
        Starta()
        Dim ocr() As String = TvåAvier()
        Dim fil As String = Path.Combine(mapp, "camt054.xml")
        Dim tx As String = ""
        ' Three transactions: 8 000.00 to each notice's OCR and 500.00 to 77777, which matches
        ' nothing; the entry total of 16 500.00 below is their sum.
        For Each p As String() In {New String() {ocr(0), "8000.00"}, New String() {ocr(1), "8000.00"}, New String() {"77777", "500.00"}}
            ' Each transaction carries the amount, the debtor's name and the structured creditor
            ' reference the reader matches on.
            tx &= "<TxDtls><AmtDtls><TxAmt><Amt Ccy=""SEK"">" & p(1) & "</Amt></TxAmt></AmtDtls>" &
                  "<RltdPties><Dbtr><Nm>Eva Hyresgäst</Nm></Dbtr></RltdPties>" &
                  "<RmtInf><Ustrd>Hyra</Ustrd><Strd><CdtrRefInf><Ref>" & p(0) & "</Ref></CdtrRefInf></Strd></RmtInf></TxDtls>"
        Next
        ' A minimal camt.054 credit notification booked on 2026-02-04, with one entry holding all
        ' three transactions, written as UTF-8 so that the Swedish letters in the names survive.
        File.WriteAllText(fil, "<?xml version=""1.0"" encoding=""UTF-8""?>" &
            "<Document xmlns=""urn:iso:std:iso:20022:tech:xsd:camt.054.001.02""><BkToCstmrDbtCdtNtfctn>" &
            "<GrpHdr><MsgId>1</MsgId><CreDtTm>2026-02-04T06:00:00</CreDtTm><AddtlInf>/CRED/</AddtlInf></GrpHdr>" &
            "<Ntfctn><Id>1</Id><CreDtTm>2026-02-04T06:00:00</CreDtTm><Ntry><Amt Ccy=""SEK"">16500.00</Amt><CdtDbtInd>CRDT</CdtDbtInd><Sts>BOOK</Sts>" &
            "<BookgDt><Dt>2026-02-04</Dt></BookgDt><BkTxCd><Domn><Cd>PMNT</Cd><Fmly><Cd>RCDT</Cd><SubFmlyCd>DMCT</SubFmlyCd></Fmly></Domn></BkTxCd>" &
            "<NtryDtls>" & tx & "</NtryDtls></Ntry></Ntfctn></BkToCstmrDbtCdtNtfctn></Document>", System.Text.Encoding.UTF8)

        ' filtyp 1 reads the camt.054 file.
        Dim svar As StartDialogsvar = LäsOchSpara(1, fil, "77777")

        Assert.True(Rester().All(Function(r) r = 0), String.Join("; ", svar.Visade))
    End Sub

    ' A Total-IN file (Plusgiro).
    <Fact>
    Public Sub TotalIN_två_betalningar_mot_avier_och_en_omatchad()
        Starta()
        Dim ocr() As String = TvåAvier()
        Dim fil As String = Path.Combine(mapp, "totin.txt")
        ' An opening record and a deposit record dated 2026-02-04, each padded to 80 characters.
        Dim rader As New List(Of String) From {Rad80("00TOTALIN"), Rad80("10" & "".PadRight(36) & "" & "001" & "20260204")}
        For Each p As String() In {New String() {ocr(0), "800000"}, New String() {ocr(1), "800000"}, New String() {"55555", "50000"}}
            ' The reference is padded to 35 places and the amount in öre is zero-padded to 15
            ' digits.
            rader.Add(Rad80("20" & p(0).PadRight(35) & p(1).PadLeft(15, "0"c)))
        Next
        rader.Add(Rad80("90"))
        File.WriteAllLines(fil, rader)

        ' filtyp 2 reads the Total-IN file.
        Dim svar As StartDialogsvar = LäsOchSpara(2, fil, "55555")

        Assert.True(Rester().All(Function(r) r = 0), String.Join("; ", svar.Visade))
    End Sub

    ' Total-IN: February's notice paid, then 10 000 kr to January's notice with a reference record (30) naming February's:
    ' January is credited the 10 000 once.
    <Fact>
    Public Sub TotalIN_överbetalning_med_betald_referensavi_krediteras_en_gång()
        Starta()
        Dim ocr() As String = TvåAvier()
        ' Two passes, each with its own file: first 8 000 kr to February's OCR, then 10 000 kr to
        ' January's OCR with a type 30 reference record naming February's already paid notice.
        For Each poster As String() In {New String() {"20" & ocr(1).PadRight(35) & "800000".PadLeft(15, "0"c)},
                                        New String() {"20" & ocr(0).PadRight(35) & "1000000".PadLeft(15, "0"c), "30" & ocr(1)}}
            Dim fil As String = Path.Combine(mapp, "totin.txt")
            ' The same path is overwritten on each pass, and Rad80 pads every record, the opening
            ' and closing ones included.
            File.WriteAllLines(fil, {"00TOTALIN", "10" & "".PadRight(36) & "001" & "20260204"}.Concat(poster).Concat({"90"}).Select(AddressOf Rad80))
            ' No Granska here: every payment in these files carries a notice's OCR, so the review
            ' is simply paid.
            Dim svar As New StartDialogsvar(Function(f As Form) TypeOf f Is frmBGMAX AndAlso StartDialogsvar.Klicka(f, "Betala"), StartDialogsvar.Meddelande("Inbetalningar", "Yes"))
            Dim b As New frmBetalningar
            b.Show()
            Application.DoEvents()
            b.LäsInFil(2, fil)
            b.SparaInb()
            svar.Dispose()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
            ' Disposed on each pass, so the second file is read by a fresh payments form.
            b.Dispose()
        Next
        ' January: 8 000 - 10 000 = -2 000, credited once even though the reference record names
        ' February; February stays at 0 from the first pass.
        Assert.Equal({-2000.0, 0.0}, Rester())
    End Sub

    ' Visa > Inbetalningar, an amount typed in a notice's row of the grid, then Spara.
    <Fact>
    Public Sub Inbetalning_skriven_i_listan_sparas()
        Starta()
        TvåAvier()
        ' Opens the payments view through the program's own menu; the test then reaches it through
        ' DalrorioMDI.frmMinaBet.
        CType(StartHelper.Medlem(mdi, "Menu_Visa_INB"), MenuItem).PerformClick()
        Application.DoEvents()
        Dim grid As FlexCell.Grid = CType(StartHelper.Medlem(DalrorioMDI.frmMinaBet, "Grid1"), FlexCell.Grid)
        ' Row 0 is the header, so rows 1 to Rows - 1 are searched for the one whose column 1 holds
        ' January's notice number "101".
        Dim rad As Integer = Enumerable.Range(1, grid.Rows - 1).Single(Function(r) grid.Cell(r, 1).Text = "101")
        ' Column 6 takes the paid amount.
        grid.CurrentCell = CType(grid, DataGridView).Rows(rad).Cells(6)
        grid.BeginEdit(True)
        grid.EditingControl.Text = "5000"
        grid.EndEdit()
        ' Ending the edit fills column 7 with yesterday's date.
        Assert.Equal(CStr(Now.AddDays(-1).Date), grid.Cell(rad, 7).Text)
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Inbetalningar", "Yes"))
            ' Button2 saves, and the Inbetalningar question is answered Yes.
            CType(StartHelper.Medlem(DalrorioMDI.frmMinaBet, "Button2"), Button).PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        ' 8 000 - 5 000 leaves 3 000 on January, and February is untouched.
        Assert.Equal({3000.0, 8000.0}, Rester())
    End Sub

    ' A file of the wrong kind is refused with a message, and nothing is paid.
    <Fact>
    Public Sub Felaktig_fil_avvisas_med_meddelande()
        Starta()
        TvåAvier()
        Dim fil As String = Path.Combine(mapp, "fel.txt")
        ' Plain text in no bank format, read as BgMax with filtyp 0.
        File.WriteAllText(fil, "Detta är inget bankgirots format" & vbCrLf)
        Dim f As New frmBetalningar
        f.Show()
        Application.DoEvents()
        ' The only answer given is for the "Fel fil" message; no review is answered and SparaInb
        ' is not called.
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Fel fil", "OK"))
            f.LäsInFil(0, fil)
            Assert.Equal(0, svar.Kvar)
        End Using
        Assert.Equal({8000.0, 8000.0}, Rester())
    End Sub

    ' An Autogiro mandate file; its messages are shown in frmAGmedd.
    <Fact>
    Public Sub Autogiro_medgivanden_visas()
        Starta()
        Dim fil As String = Path.Combine(mapp, "ag.txt")
        ' The tenant's ID becomes the payer number in the mandate record, so the message can name
        ' that tenant.
        Dim hgid As Long = CLng(Värde("SELECT [Hyresgäst-ID] FROM Hyresgäster"))
        ' An opening record and one type 73 record: the bankgiro number, then the tenant's ID and
        ' a second number, each zero-padded to 16 places, the whole padded to 61 characters and
        ' followed by the codes "00" and "32".
        File.WriteAllLines(fil, {Rad80("01" & "20260204" & "AUTOGIRO"),
                                 Rad80(("73" & "0050501055" & CStr(hgid).PadLeft(16, "0"c) & "1234567890".PadLeft(16, "0"c)).PadRight(61) & "00" & "32")})
        Dim visat As List(Of String) = Nothing
        Dim f As New frmBetalningar
        f.Show()
        Application.DoEvents()
        Using svar As New StartDialogsvar(Function(d As Form)
                                         If Not TypeOf d Is frmAGmedd Then Return False
                                         ' The texts of the message list are captured before the
                                         ' dialog is closed.
                                         visat = CType(StartHelper.Medlem(d, "ListView1"), ListView).Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToList()
                                         d.Close()
                                         Return True
                                     End Function)
            f.LäsInFil(3, fil)
            Assert.Equal(0, svar.Kvar)
        End Using
        Assert.Equal("Nytt medgivande.", visat(0))
        ' The second line names the tenant and the personal number that Starta seeded.
        Assert.StartsWith("  Avser: Eva Hyresgäst, 19700101-0000.", visat(1))
    End Sub

    Private Shared Function Knapp(ByVal f As Form, ByVal namn As String) As Button
        Return CType(StartHelper.Medlem(f, namn), Button)
    End Function

    ''' <summary>Mina objekt's way into the termination: the object and its contract, the end-date step first.</summary>
    Private Function Uppsägning(ByVal tom As Date) As frmUppsägning
        Dim f As New frmUppsägning
        Dim avtal As cl_skapa.avtal = DalrorioMDI.Database_avtalcoll.GetObjektFromID(avtid)
        ' The form gets the object, agreement, connection and termination data directly, as Mina
        ' objekt gives them, and starts on Panel_Avt2.
        f.AktivtObjekt = avtal.Hyresobjekt
        f.AktivtAvtal = avtal
        f.conn = DalrorioMDI.connobj
        f.Database_upps = DalrorioMDI.Database_upps
        f.CurrentPanel = CType(StartHelper.Medlem(f, "Panel_Avt2"), Panel)
        f.StartPanel = CType(StartHelper.Medlem(f, "Panel_Avt2"), Panel)
        f.Show()
        Application.DoEvents()
        ' MinDate is lowered before Value is set, because setting a date below MinDate throws;
        ' this lets a date such as 2025-12-31 be set whatever minimum the form chose.
        CType(StartHelper.Medlem(f, "DateTimePicker2"), DateTimePicker).MinDate = DateTimePicker.MinimumDateTime
        CType(StartHelper.Medlem(f, "DateTimePicker2"), DateTimePicker).Value = tom
        ' One Nästa moves from the date step to Panel_Avt3, and each test presses Nästa once more
        ' to carry out the termination.
        Knapp(f, "Button_Nästa").PerformClick()
        Assert.Same(CType(StartHelper.Medlem(f, "Panel_Avt3"), Panel), f.CurrentPanel)
        Return f
    End Function

    ' A billed contract terminated at a date: its Tom and its rows end there.
    <Fact>
    Public Sub Uppsägning_sätter_tom_på_avtal_och_rader()
        Starta()
        ' Two notices make the agreement billed, so the termination sets its end date instead of
        ' offering to delete it.
        TvåAvier()
        Dim f As frmUppsägning = Uppsägning(CDate("2026-06-30"))
        Using svar As New StartDialogsvar()
            Knapp(f, "Button_Nästa").PerformClick()
        End Using
        ' Both the agreement and its only row end on 2026-06-30.
        Assert.Equal("2026-06-30", CStr(Värde("SELECT Tomdatum FROM Avtal WHERE [Avtals-ID] = " & avtid)))
        Assert.Equal("2026-06-30", CStr(Värde("SELECT Tomdatum FROM Avtalsrader WHERE [Avtals-ID] = " & avtid)))
    End Sub

    ' A billed contract whose row the database refuses to write: the error is shown instead of "Avtalet är uppsagt.",
    ' and the contract stays open.
    <Fact>
    Public Sub Uppsägning_som_inte_kan_skrivas_visar_felet()
        Starta()
        TvåAvier()
        DalrorioMDI.connobj.Execute("CREATE TRIGGER låst BEFORE UPDATE ON Avtal BEGIN SELECT RAISE(ABORT, 'Posten är låst'); END")
        Dim f As frmUppsägning = Uppsägning(CDate("2026-06-30"))
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Fel", "OK"))
            Knapp(f, "Button_Nästa").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
            Assert.DoesNotContain(svar.Visade, Function(v) v.EndsWith(":Klart"))
        End Using
        ' The end date is still the open mask, so nothing was written.
        Assert.Equal("____-__-__", CStr(Värde("SELECT Tomdatum FROM Avtal WHERE [Avtals-ID] = " & avtid)))
    End Sub

    ' A contract never billed may be deleted with its rows.
    <Fact>
    Public Sub Uppsägning_av_oaviserat_avtal_tar_bort_det()
        Starta()
        ' No TvåAvier call here, so the agreement has no notices.
        Dim f As frmUppsägning = Uppsägning(CDate("2026-06-30"))
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Ta bort/Säg upp avtal", "Yes"))
            Knapp(f, "Button_Nästa").PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        ' A count of 0 in both tables: the rows were removed along with the agreement.
        Assert.Equal(0, CInt(Värde("SELECT Count(*) FROM Avtal WHERE [Avtals-ID] = " & avtid)))
        Assert.Equal(0, CInt(Värde("SELECT Count(*) FROM Avtalsrader WHERE [Avtals-ID] = " & avtid)))
    End Sub

    ' A termination date before the contract's start is refused, and the contract stays open.
    <Fact>
    Public Sub Uppsägning_före_avtalets_start_nekas()
        Starta()
        ' 2025-12-31 is one day before the agreement's start on 2026-01-01.
        Dim f As frmUppsägning = Uppsägning(CDate("2025-12-31"))
        ' No turns down deletion, so the form tries to terminate at that date and refuses it with
        ' "Fel".
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Ta bort/Säg upp avtal", "No"), StartDialogsvar.Meddelande("Fel", "OK"))
            Knapp(f, "Button_Nästa").PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        Assert.Equal("____-__-__", CStr(Värde("SELECT Tomdatum FROM Avtal WHERE [Avtals-ID] = " & avtid)))
    End Sub

    ' A contract left with only its coming index (Ta bort rad took the current one) is terminated: the coming
    ' index ends on the end date, in memory and in its row, and the contract ends.
    <Fact>
    Public Sub Uppsägning_med_bara_kommande_index_avslutar_det()
        Starta()
        ' Two index periods: the current one from 2026-01-01 to 2026-06-30 and the coming one from
        ' 2026-07-01, open-ended.
        For Each fr As String In {"2026-01-01", "2026-07-01"}
            NyRad("Indexuppräkning", "", "Avtals-ID", avtid, "Bashyra", 96000, "Basår", "2024", "Procent", 100, "From", fr, "Tom", If(fr = "2026-01-01", "2026-06-30", "____-__-__"), "Tillårochmånad", "2025")
        Next
        ' Reloads the agreement so that its in-memory object holds both index rows.
        DalrorioMDI.LäsAvtal(avtid)
        Dim avtal As cl_skapa.avtal = DalrorioMDI.Database_avtalcoll.GetObjektFromID(avtid)
        ' The current row is removed from the table and avtal.index cleared in memory, so only the
        ' coming index is left in both places.
        DalrorioMDI.connobj.Execute("DELETE FROM Indexuppräkning WHERE [From] = '2026-01-01'")
        avtal.index = Nothing
        Dim f As frmUppsägning = Uppsägning(CDate("2026-09-30"))
        ' The agreement has no notices, so the delete question comes; No keeps the agreement and
        ' terminates it.
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Ta bort/Säg upp avtal", "No"))
            Knapp(f, "Button_Nästa").PerformClick()
        End Using
        ' Checked on the same object loaded above, because the form changes it in memory.
        Assert.Equal("2026-09-30", avtal.kommandeindex.tom)
        ' The one remaining index row and the agreement row both end on 2026-09-30.
        Assert.Equal("2026-09-30", CStr(Värde("SELECT Tom FROM Indexuppräkning WHERE [Avtals-ID] = " & avtid)))
        Assert.Equal("2026-09-30", CStr(Värde("SELECT Tomdatum FROM Avtalsrader WHERE [Avtals-ID] = " & avtid)))
    End Sub

    ' With the shared-area spread on termination (the Ralvidex company), the shared-area charge of each other
    ' contract with that code goes on from its first unbilled day: for a contract never billed, the day after
    ' the end date, not the date another contract was billed to.
    <Fact>
    Public Sub Uppsägning_fördelar_gemensam_yta_från_varje_avtals_första_oaviserade_dag()
        ' Filled with the IDs of the two extra agreements inside the seeding callback.
        Dim andra As New List(Of Long)
        Starta(mer:=Sub()
                        ' Supplement code 6 for shared areas, and one shared-area period of 12 000
                        ' from 2026-01-01.
                        NyRad("Tilläggskoder", "Kod-ID", "Kod-ID", 6, "Namn", "Gemensamma ytor", "Konto", "3013")
                        NyRad("Gemensammaytor", "Gemensammaytor-ID", "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Belopp", 12000)
                        Dim fa As Long = CLng(Värde("SELECT [Fastighets-ID] FROM Hyresobjekt WHERE [HyresObjekt-ID] = " & hoid))
                        Dim adr As Long = CLng(Värde("SELECT [Adress-ID] FROM Hyresobjekt WHERE [HyresObjekt-ID] = " & hoid))
                        ' Two more flats on the same property and address, each with its own
                        ' tenant, agreement and 60 000 rent row.
                        For Each nr As String In {"1002", "1003"}
                            Dim ho As Long = NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh " & nr, "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Storlek", 40, "Hyra", 60000)
                            Dim hg As Long = NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Hyresgäst " & nr, "Personnummer", "19750101-" & nr)
                            andra.Add(NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho, "Hyresgäst-ID", hg, "Avtalsnr", "A-" & nr, "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2026-01-01", "bgpg", "bgocr", "Månader", 12, "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1))
                            NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", andra.Last, "Belopp", 60000, "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Textpåavi", "Hyra")
                        Next
                        ' Each of the three agreements gets a shared-area supplement of 1 000
                        ' under code 6.
                        For Each avt As Long In {avtid, andra(0), andra(1)}
                            StartHelper.NyRad("Tillägg", "Tilläggs-ID", "Avtals-ID", avt, "Kod-ID", 6, "Belopp", 1000, "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Text", "Gemensamma ytor", "Textpåavi", "Gemensamma ytor", "Konto", "3013", "period", 3)
                        Next
                        ' Lgh 1002 is billed to the end of September; Lgh 1003 not yet.
                        StartHelper.NyRad("Avier", "Avi-ID", "Avtals-ID", andra(0), "Avinummer", "201", "From", "2026-07-01", "Tom", "2026-09-30", "Backad", 0)
                    End Sub)
        ' The company name in progsetting selects the company-specific spread this test is about.
        DalrorioMDI.progsetting.company = "Ralvidex S:t Dalrevan Sjukhus/Säkerhetstjänsten"
        Dim f As frmUppsägning = Uppsägning(CDate("2026-06-30"))
        ' Yes to the question about the terminated agreement, and No to deleting it.
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Uppsagt avtal", "Yes"), StartDialogsvar.Meddelande("Ta bort/Säg upp avtal", "No"))
            Knapp(f, "Button_Nästa").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        ' The newest code-6 supplement row of an agreement, which is the one the spread added.
        Dim från As String = "SELECT Fromdatum FROM Tillägg WHERE [Kod-ID] = 6 AND [Avtals-ID] = {0} ORDER BY [Tilläggs-ID] DESC"
        ' Lgh 1002 was billed to 2026-09-30, so its new row starts on 2026-10-01.
        Assert.Equal("2026-10-01", CStr(Värde(String.Format(från, andra(0)))))
        ' Lgh 1003 has no notices, so its row starts the day after the end date of 2026-06-30.
        Assert.Equal("2026-07-01", CStr(Värde(String.Format(från, andra(1)))))
    End Sub

    ''' <summary>
    ''' Mina objekt's way into a transfer (Överlåtelse): the object and its contract, the step that
    ''' picks the flat first when the guide is on, else the intro step.
    ''' </summary>
    Private Function Överlåtelse() As frmÖverlåtelse
        Dim f As New frmÖverlåtelse
        Dim avtal As cl_skapa.avtal = DalrorioMDI.Database_avtalcoll.GetObjektFromID(avtid)
        f.AktivtObjekt = avtal.Hyresobjekt
        f.AktivtAvtal = avtal
        f.conn = DalrorioMDI.connobj
        ' The start panel follows visaguide; from the intro step Panel_brf, one Nästa below moves
        ' on to the rest of the guide.
        Dim start As Panel = CType(StartHelper.Medlem(f, If(DalrorioMDI.progsetting.visaguide, "Panel_brf1", "Panel_brf")), Panel)
        f.CurrentPanel = start
        f.StartPanel = start
        f.Show()
        Application.DoEvents()
        If start.Name = "Panel_brf" Then Knapp(f, "Button_Nästa").PerformClick()
        Return f
    End Function

    ' The whole share of a cooperative flat sold to a new owner: the seller's contract ends
    ' the day before the move-in date, the buyer's starts on it, and the buyer owns the flat.
    <Fact>
    Public Sub Överlåtelse_stänger_säljarens_avtal_och_skapar_köparens()
        ' brf makes the object a cooperative flat owned wholly by the tenant and puts the buyer on
        ' the register.
        Starta(brf:=True)
        Dim f As frmÖverlåtelse = Överlåtelse()
        Knapp(f, "Button_Nästa").PerformClick()
        CType(StartHelper.Medlem(f, "CheckBox5"), CheckBox).Checked = True
        Knapp(f, "Button_Nästa").PerformClick()
        ' Move-in date 2026-07-01 and a price of 1 500 000.
        CType(StartHelper.Medlem(f, "DateTimePicker1"), DateTimePicker).Value = CDate("2026-07-01")
        CType(StartHelper.Medlem(f, "TextBox1"), TextBox).Text = "1500000"
        Knapp(f, "Button_Nästa").PerformClick()
        Using svar As New StartDialogsvar(Function(d As Form)
                                         If Not TypeOf d Is cl_skapa.Sök Then Return False
                                         CType(StartHelper.Medlem(d, "ListView1"), ListView).Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Karl Köpare").Selected = True
                                         Return StartDialogsvar.Klicka(d, "OK")
                                     End Function,
                                     Function(d As Form) TypeOf d Is cl_brf.frmAngeköpare AndAlso StartDialogsvar.Klicka(d, "OK"))
            ' Button5 opens the search, where the second person from Starta is picked, and then
            ' frmAngeköpare is accepted.
            Knapp(f, "Button5").PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Klart", "OK"))
            ' The last Nästa carries out the transfer and shows "Klart".
            Knapp(f, "Button_Nästa").PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        ' The seller ends on 2026-07-01 minus one day = 2026-06-30, in both the agreement and its
        ' row.
        Assert.Equal("2026-06-30", CStr(Värde("SELECT Tomdatum FROM Avtal WHERE [Avtals-ID] = " & avtid)))
        Assert.Equal("2026-06-30", CStr(Värde("SELECT Tomdatum FROM Avtalsrader WHERE [Avtals-ID] = " & avtid)))
        Dim nytt As Long = CLng(Värde("SELECT [Avtals-ID] FROM Avtal WHERE [Hyresgäst-ID] = " & köpare & " AND Fromdatum = '2026-07-01'"))
        ' The buyer's agreement number is the next one after the seller's 1041.
        Assert.Equal("1042", CStr(Värde("SELECT Avtalsnr FROM Avtal WHERE [Avtals-ID] = " & nytt)))
        ' The buyer's open-ended row keeps the 96 000 rent.
        Assert.Equal(96000.0, CDbl(Värde("SELECT Belopp FROM Avtalsrader WHERE [Avtals-ID] = " & nytt & " AND Tomdatum = '____-__-__'")))
        ' The buyer holds the whole share, open-ended.
        Assert.Equal(100.0, CDbl(Värde("SELECT Andel FROM BRFÄgare WHERE [Hyresgäst-ID] = " & köpare & " AND Tom = '____-__-__'")))
    End Sub


    ' A rental owner turned cooperative: its flats of the chosen category become cooperative
    ' flats, owned by the contract's tenant and a co-owner added on the way, half each.
    <Fact>
    Public Sub Konvertering_till_bostadsrätt_med_tillagd_ägare()
        Starta()
        ' The co-owner to add; LäsHyresgäster reloads the tenants so that the search dialog lists
        ' this person.
        NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Karl Köpare", "Personnummer", "19800101-0000")
        DalrorioMDI.LäsHyresgäster()
        ' As Mina objekt opens it when an owner is changed to a housing cooperative.
        Dim f As New frmÖverlåtelse
        ' The first owner in the loaded collection, the only one Starta made.
        f.currägare = DalrorioMDI.Database_ägarecoll(0)
        Dim start As Panel = CType(StartHelper.Medlem(f, If(DalrorioMDI.progsetting.visaguide, "Panel_nybrf1", "Panel_nybrf")), Panel)
        f.CurrentPanel = start
        f.StartPanel = start
        f.Show()
        Application.DoEvents()
        If start.Name = "Panel_nybrf" Then Knapp(f, "Button_Nästa").PerformClick()
        ' Ticks the category "Bostad" and selects ListView10's first item; the assertion shows
        ' that Nästa is enabled once both are done.
        CType(StartHelper.Medlem(f, "ListView9"), ListView).Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Bostad").Checked = True
        CType(StartHelper.Medlem(f, "ListView10"), ListView).Items(0).Selected = True
        Assert.True(Knapp(f, "Button_Nästa").Enabled)
        Knapp(f, "Button_Nästa").PerformClick()
        CType(StartHelper.Medlem(f, "CheckBox2"), CheckBox).Checked = True
        Knapp(f, "Button_Nästa").PerformClick()
        Using svar As New StartDialogsvar(Function(d As Form)
                                         If Not TypeOf d Is cl_skapa.Sök Then Return False
                                         CType(StartHelper.Medlem(d, "ListView1"), ListView).Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Karl Köpare").Selected = True
                                         Return StartDialogsvar.Klicka(d, "OK")
                                     End Function)
            ' Btn_läggtillägare opens the search where the co-owner is picked.
            Knapp(f, "Btn_läggtillägare").PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        CType(StartHelper.Medlem(f, "TextBox4"), TextBox).Text = "500000"
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Klar", "OK"))
            Knapp(f, "Button_Nästa").PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        ' Category 6 is the cooperative category, the same one Starta uses with brf.
        Assert.Equal(6, CInt(Värde("SELECT [Kategori-ID] FROM Hyresobjekt WHERE [HyresObjekt-ID] = " & hoid)))
        ' Two owners, the tenant and the added co-owner, at 50 each.
        Assert.Equal(2, CInt(Värde("SELECT Count(*) FROM BRFÄgare WHERE [Hyresobjekt-ID] = " & hoid & " AND Andel = 50")))
    End Sub

    ''' <summary>The rent change as the toolbar opens it, on its choice of change; the chosen change's first step.</summary>
    Private Function Hyresförändringsval(ByVal val As String) As frmÄndrahyra
        Dim f As New frmÄndrahyra
        f.Show()
        Application.DoEvents()
        ' The form opens on Panel_Idx, and the given button chooses which kind of change follows.
        Assert.Same(CType(StartHelper.Medlem(f, "Panel_Idx"), Panel), f.CurrentPanel)
        Knapp(f, val).PerformClick()
        Return f
    End Function

    ''' <summary>The rent change from its first step: the unit ticked, the change and its date given, the preview shown.</summary>
    Private Function Hyresförändring(ByVal typ As String, ByVal förändring As String) As frmÄndrahyra
        ' Button1 leads to the base-rent change on Panel_Avt.
        Dim f As frmÄndrahyra = Hyresförändringsval("Button1")
        Assert.Same(CType(StartHelper.Medlem(f, "Panel_Avt"), Panel), f.CurrentPanel)
        Knapp(f, "Button_Nästa").PerformClick()
        ' The first unit listed, the only object seeded.
        CType(StartHelper.Medlem(f, "ListView6"), ListView).Items(0).Checked = True
        Knapp(f, "Button_Nästa").PerformClick()
        ' typ is RadioButton3 for an amount or RadioButton2 for a percentage, as the two callers
        ' pass it.
        CType(StartHelper.Medlem(f, typ), RadioButton).Checked = True
        CType(StartHelper.Medlem(f, "MaxBox1"), Control).Text = förändring
        ' The change takes effect on 2026-07-01.
        CType(StartHelper.Medlem(f, "From"), DateTimePicker).Value = CDate("2026-07-01")
        Knapp(f, "Button_Nästa").PerformClick()
        Assert.Same(CType(StartHelper.Medlem(f, "Panel_Avt3"), Panel), f.CurrentPanel)
        Return f
    End Function

    ' The base rent raised by an amount: previewed, then a new contract row from the date.
    <Fact>
    Public Sub Hyresförändring_med_belopp_förhandsvisas_och_utförs()
        Starta()
        Dim f As frmÄndrahyra = Hyresförändring("RadioButton3", "1200")
        ' 96 000 + 1 200 = 97 200; the thousands separator is a non-breaking space (ChrW(160)),
        ' which is replaced for the comparison.
        Assert.Equal("97 200 kr", CType(StartHelper.Medlem(f, "ListView2"), ListView).Items(0).SubItems(3).Text.Replace(ChrW(160), " "))
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Utför hyresförändring", "Yes"))
            Knapp(f, "Button_Nästa").PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        ' A new row from 2026-07-01 with the new amount, while the old row ends the day before.
        Assert.Equal(97200.0, CDbl(Värde("SELECT Belopp FROM Avtalsrader WHERE [Avtals-ID] = " & avtid & " AND Fromdatum = '2026-07-01'")))
        Assert.Equal("2026-06-30", CStr(Värde("SELECT Tomdatum FROM Avtalsrader WHERE [Avtals-ID] = " & avtid & " AND Fromdatum = '2026-01-01'")))
    End Sub

    ' The same by a percentage of the yearly rent.
    <Fact>
    Public Sub Hyresförändring_med_procent_förhandsvisas_och_utförs()
        Starta()
        ' "2,5" is written with a decimal comma.
        Dim f As frmÄndrahyra = Hyresförändring("RadioButton2", "2,5")
        ' 2.5 percent of 96 000 is 2 400, giving 98 400.
        Assert.Equal("98 400 kr", CType(StartHelper.Medlem(f, "ListView2"), ListView).Items(0).SubItems(3).Text.Replace(ChrW(160), " "))
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Utför hyresförändring", "Yes"))
            Knapp(f, "Button_Nästa").PerformClick()
        End Using
        Assert.Equal(98400.0, CDbl(Värde("SELECT Belopp FROM Avtalsrader WHERE [Avtals-ID] = " & avtid & " AND Fromdatum = '2026-07-01'")))
    End Sub

    ' The index uplift to the latest KPI year: previewed, then a new index row from the date.
    <Fact>
    Public Sub Indexuppräkning_förhandsvisas_och_utförs()
        Starta()
        ' Two KPI years; 2025 is the latest, so the uplift targets it.
        NyRad("KPI", "", "År", "2024", "Index10", 400)
        NyRad("KPI", "", "År", "2025", "Index10", 410)
        ' The current index row, base year 2024 at 100 percent, open from 2026-01-01.
        NyRad("Indexuppräkning", "", "Avtals-ID", avtid, "Bashyra", 96000, "Basår", "2024", "Procent", 100, "Skillnad", 0, "Typ", 0,
              "From", "2026-01-01", "Tom", "____-__-__", "Tomdatum", "____-__-__", "Tillårochmånad", "2024", "Tilläggs-ID", 0)
        ' KPI values and the agreement are reloaded so that the form sees rows written after the
        ' start.
        DalrorioMDI.LäsKPI()
        DalrorioMDI.LäsAvtal(avtid)
        Dim f As New frmÄndrahyra
        ' StartPanel is set before Show, so the form opens straight at the index step.
        f.StartPanel = CType(StartHelper.Medlem(f, "Panel_Idx1"), Panel)
        f.Show()
        Application.DoEvents()
        CType(StartHelper.Medlem(f, "From"), DateTimePicker).Value = CDate("2026-07-01")
        Knapp(f, "Button_Nästa").PerformClick()
        ' Ticks the one agreement for the uplift.
        CType(StartHelper.Medlem(f, "ListView3"), ListView).Items(0).Checked = True
        Knapp(f, "Button_Nästa").PerformClick()
        Dim utfall As ListView = CType(StartHelper.Medlem(f, "ListView1"), ListView)
        Assert.Equal("Lgh 1001", utfall.Items(0).Text)
        ' Column 5 begins with the target year "(2025)".
        Assert.StartsWith("(2025)", utfall.Items(0).SubItems(5).Text)
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Utför indexuppräkning", "Yes"), StartDialogsvar.Meddelande("Klar", "OK"))
            Knapp(f, "Button_Nästa").PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        ' A new index row from 2026-07-01 for 2025, while the old row ends on 2026-06-30.
        Assert.Equal("2025", CStr(Värde("SELECT Tillårochmånad FROM Indexuppräkning WHERE [Avtals-ID] = " & avtid & " AND [From] = '2026-07-01'")))
        Assert.Equal("2026-06-30", CStr(Värde("SELECT Tom FROM Indexuppräkning WHERE [Avtals-ID] = " & avtid & " AND [From] = '2026-01-01'")))
    End Sub

    ' A supplement made once and added to the chosen contracts, from the date it is given.
    <Fact>
    Public Sub Tillägg_läggs_på_valda_avtal()
        Starta()
        ' A new code; Läskoder reloads the codes so that the supplement dialog can list it.
        NyRad("Tilläggskoder", "", "Namn", "Parkering", "Konto", "3015")
        DalrorioMDI.Läskoder()
        Dim f As frmÄndrahyra = Hyresförändringsval("Button5")
        Knapp(f, "Button_Nästa").PerformClick()
        CType(StartHelper.Medlem(f, "ListView8"), ListView).Items(0).Checked = True
        Knapp(f, "Button_Nästa").PerformClick()
        Using svar As New StartDialogsvar(Function(d As Form)
                                         If Not TypeOf d Is cl_skapa.AddTillägg Then Return False
                                         ' The first code, an amount of 500, the second choice of
                                         ' ComboBox2, and a start of 2026-08-01.
                                         CType(StartHelper.Medlem(d, "Kod"), ComboBox).SelectedIndex = 0
                                         CType(StartHelper.Medlem(d, "Belopp"), TextBox).Text = "500"
                                         CType(StartHelper.Medlem(d, "ComboBox2"), ComboBox).SelectedIndex = 1
                                         CType(StartHelper.Medlem(d, "From"), DateTimePicker).Value = CDate("2026-08-01")
                                         Return StartDialogsvar.Klicka(d, "OK")
                                     End Function)
            Knapp(f, "AddAvtTill").PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        Knapp(f, "Button_Nästa").PerformClick()
        ' The preview lists the supplement from 2026-08-01.
        Assert.Equal("2026-08-01", CType(StartHelper.Medlem(f, "ListView10"), ListView).Items(0).SubItems(5).Text)
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Skapa tillägg/avdrag", "Yes"), StartDialogsvar.Meddelande("Skapa tillägg/avdrag", "OK"))
            Knapp(f, "Button_Nästa").PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        ' 500 entered with the second period choice is stored as 6 000, twelve times the amount.
        Assert.Equal(6000.0, CDbl(Värde("SELECT Belopp FROM Tillägg WHERE [Avtals-ID] = " & avtid & " AND Text = 'Parkering' AND Fromdatum = '2026-08-01'")))
    End Sub

    ' A supplement of one code raised by a percentage on the chosen contracts: the old row
    ' ends the day before and a new row with the new amount follows.
    <Fact>
    Public Sub Tillägg_av_en_kod_höjs_med_procent()
        Starta()
        Dim kod As Long = NyRad("Tilläggskoder", "Kod-ID", "Namn", "Parkering", "Konto", "3015")
        ' An existing Parkering supplement of 6 000 from 2026-01-01 for the test to raise.
        NyRad("Tillägg", "", "Avtals-ID", avtid, "Kod-ID", kod, "Text", "Parkering", "Konto", "3015", "Belopp", 6000, "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Ordningstal", 1)
        DalrorioMDI.Läskoder()
        DalrorioMDI.LäsAvtal(avtid)
        Dim f As frmÄndrahyra = Hyresförändringsval("Button15")
        Knapp(f, "Button_Nästa").PerformClick()
        CType(StartHelper.Medlem(f, "ListView20"), ListView).Items(0).Checked = True
        Knapp(f, "Button_Nästa").PerformClick()
        ' 10 percent, on the Parkering code only, from 2026-07-01.
        CType(StartHelper.Medlem(f, "MaxBox7"), Control).Text = "10"
        Dim koder As ComboBox = CType(StartHelper.Medlem(f, "ComboBox3"), ComboBox)
        koder.SelectedItem = koder.Items.Cast(Of cl_skapa.Koder).Single(Function(k) k.Namn = "Parkering")
        CType(StartHelper.Medlem(f, "DateTimePicker4"), DateTimePicker).Value = CDate("2026-07-01")
        Knapp(f, "Button_Nästa").PerformClick()
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Ändra tillägg/avdrag", "Yes"), StartDialogsvar.Meddelande("Ändra tillägg/avdrag", "OK"))
            Knapp(f, "Button_Nästa").PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        ' 6 000 × 1.10 = 6 600 from 2026-07-01, while the old row ends on 2026-06-30.
        Assert.Equal(6600.0, CDbl(Värde("SELECT Belopp FROM Tillägg WHERE [Avtals-ID] = " & avtid & " AND Fromdatum = '2026-07-01'")))
        Assert.Equal("2026-06-30", CStr(Värde("SELECT Tomdatum FROM Tillägg WHERE [Avtals-ID] = " & avtid & " AND Fromdatum = '2026-01-01'")))
    End Sub

    ' A retroactive change: the new rent from the date it goes on the contract, and the
    ' difference since the earlier date it holds from charged as a supplement.
    <Fact>
    Public Sub Retroaktiv_hyresförändring_ger_ny_rad_och_tillägg()
        Starta()
        NyRad("Tilläggskoder", "", "Namn", "Retroaktiv hyra", "Konto", "3011")
        DalrorioMDI.Läskoder()
        Dim f As frmÄndrahyra = Hyresförändringsval("Button7")
        Knapp(f, "Button_Nästa").PerformClick()
        CType(StartHelper.Medlem(f, "ListView13"), ListView).Items(0).Checked = True
        Knapp(f, "Button_Nästa").PerformClick()
        ' PerformClick raises the radio button's Click as well as checking it.
        CType(StartHelper.Medlem(f, "RadioButton6"), RadioButton).PerformClick()
        CType(StartHelper.Medlem(f, "MaxBox2"), Control).Text = "1200"
        ' The change holds from 2026-03-01 and goes on the contract from 2026-07-01.
        CType(StartHelper.Medlem(f, "DateTimePicker1"), DateTimePicker).Value = CDate("2026-03-01")
        CType(StartHelper.Medlem(f, "DateTimePicker2"), DateTimePicker).Value = CDate("2026-07-01")
        CType(StartHelper.Medlem(f, "MaxBox3"), Control).Text = "1"
        Dim koder As ComboBox = CType(StartHelper.Medlem(f, "ComboBox1"), ComboBox)
        koder.SelectedItem = koder.Items.Cast(Of cl_skapa.Koder).Single(Function(k) k.Namn = "Retroaktiv hyra")
        Knapp(f, "Button_Nästa").PerformClick()
        Assert.Same(CType(StartHelper.Medlem(f, "Panel_Ret3"), Panel), f.CurrentPanel)
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Utför hyresförändring", "Yes"))
            Knapp(f, "Button_Nästa").PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        Assert.Equal(97200.0, CDbl(Värde("SELECT Belopp FROM Avtalsrader WHERE [Avtals-ID] = " & avtid & " AND Fromdatum = '2026-07-01'")))
        ' March to June, 100 kr a month more, charged in one month (kept as a yearly amount).
        Assert.Equal("2026-07-01/2026-07-31", CStr(Värde("SELECT Fromdatum || '/' || Tomdatum FROM Tillägg WHERE [Avtals-ID] = " & avtid & " AND Text = 'Retroaktiv hyra'")))
        ' Four months at 1 200 / 12 = 100 kr give 400 kr, stored as the yearly 400 × 12 = 4 800 on
        ' the one-month row.
        Assert.Equal(4800.0, CDbl(Värde("SELECT Belopp FROM Tillägg WHERE [Avtals-ID] = " & avtid & " AND Text = 'Retroaktiv hyra'")))
    End Sub


    ' An amount spread over the chosen objects by area and charged once on their contracts.
    <Fact>
    Public Sub Fördelning_läggs_som_engångstillägg()
        Starta()
        NyRad("Tilläggskoder", "", "Namn", "Energi", "Konto", "3019")
        DalrorioMDI.Läskoder()
        Dim f As frmÄndrahyra = Hyresförändringsval("Button9")
        Knapp(f, "Button_Nästa").PerformClick()
        CType(StartHelper.Medlem(f, "ListView16"), ListView).Items(0).Checked = True
        Knapp(f, "Button_Nästa").PerformClick()
        ' 1 500 over one ticked object, so spreading by area gives that object all of it.
        CType(StartHelper.Medlem(f, "MaxBox4"), Control).Text = "1500"
        Knapp(f, "Button12").PerformClick()
        Dim koder As ComboBox = CType(StartHelper.Medlem(f, "ComboBox2"), ComboBox)
        koder.SelectedItem = koder.Items.Cast(Of cl_skapa.Koder).Single(Function(k) k.Namn = "Energi")
        CType(StartHelper.Medlem(f, "DateTimePicker3"), DateTimePicker).Value = CDate("2026-09-01")
        CType(StartHelper.Medlem(f, "CheckBox12"), CheckBox).Checked = True
        Knapp(f, "Button_Nästa").PerformClick()
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Utför fördelning", "Yes"), StartDialogsvar.Meddelande("Klar", "OK"))
            Knapp(f, "Button_Nästa").PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        ' The whole 1 500 lands on the one agreement from 2026-09-01 with a nonzero Engångsbelopp.
        Assert.Equal(1500.0, CDbl(Värde("SELECT Belopp FROM Tillägg WHERE [Avtals-ID] = " & avtid & " AND Text = 'Energi' AND Fromdatum = '2026-09-01' AND Engångsbelopp <> 0")))
    End Sub


    ''' <summary>The deposit button (ButtonX2) of the prepayment/deposit dialog, clicked with the dialogs answered.</summary>
    Private Function Deposition(ByVal ParamArray svar() As Func(Of Form, Boolean)) As StartDialogsvar
        If DalrorioMDI.frmMinaObjekt Is Nothing Then DalrorioMDI.frmMinaObjekt = New frm_minaobjekt
        Dim f As New frmForDep
        f.myavtal = DalrorioMDI.Database_avtalcoll.GetObjektFromID(avtid)
        f.Show()
        Application.DoEvents()
        Dim d As New StartDialogsvar(svar)
        ' ButtonX2_Click is private, so it is called by reflection with the form as sender; the
        ' dialogs it opens are answered by d, which is made just before the call.
        f.GetType.GetMethod("ButtonX2_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, New Object() {f, EventArgs.Empty})
        ' Disposed before returning; the caller still reads Kvar and Visade from it.
        d.Dispose()
        Return d
    End Function

    ''' <summary>The deposit dialog (frmBetaladeposition): the amount or the refund date typed, then Spara.</summary>
    Private Shared Function Depositionsdialog(ByVal fält As String, ByVal text As String) As Func(Of Form, Boolean)
        Return Function(f As Form)
                   ' The dialog is matched by its type name.
                   If f.GetType.Name <> "frmBetaladeposition" Then Return False
                   CType(StartHelper.Medlem(f, fält), Control).Text = text
                   Return StartDialogsvar.Klicka(f, "Spara")
               End Function
    End Function

    ' A deposit registered on the contract, paid, then refunded.
    <Fact>
    Public Sub Deposition_registreras_och_återbetalas()
        Starta()
        ' The deposit account and supplement code the settings name (Register > Bokföringskonton, Inställningar).
        DalrorioMDI.Database_bokfkonton.DP = "2890"
        DalrorioMDI.progsetting.depositionkod = NyRad("Tilläggskoder", "Kod-ID", "Namn", "Deposition", "Konto", "2890")
        ' Yes to the Deposition question, then 5000 in the amount field and Spara.
        Dim svar As StartDialogsvar = Deposition(StartDialogsvar.Meddelande("Deposition", "Yes"), Depositionsdialog("MaxBox2", "5000"))
        Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        Assert.Equal(5000.0, CDbl(Värde("SELECT Belopp FROM Deposition WHERE [Avtals-ID] = " & avtid)))
        ' Marks the deposit as paid directly in the table, so the second click takes the refund
        ' path.
        DalrorioMDI.connobj.Execute("UPDATE Deposition SET Inbetald = '2026-02-01'")
        ' The refund date goes in Betaldatum, and the letter is declined.
        svar = Deposition(Depositionsdialog("Betaldatum", "2026-12-31"), StartDialogsvar.Meddelande("Skriv ut brev", "No"))
        Assert.Equal(0, svar.Kvar)
        Assert.Equal("2026-12-31", CStr(Värde("SELECT återbetaldnär FROM Deposition WHERE [Avtals-ID] = " & avtid)))
    End Sub

    ' The notice lock in the deposit dialog: a queue headed by user 42 is another user's lock, also for user 4.
    <Fact>
    Public Sub Deposition_nekas_när_annan_användare_har_avilåset()
        Starta()
        ' A user row and a user count of 2 bring the notice lock into play, with that user as
        ' CurrentUser.
        Dim jag As Long = NyRad("Användare", "Användar-ID", "Namn", "Bo", "User", "bo")
        DalrorioMDI.LäsUsers()
        DalrorioMDI.progsetting.antalanvändare = 2
        DalrorioMDI.progsetting.CurrentUser = DalrorioMDI.Database_Usercol.GetObjektFromID(jag)
        ' Makes sure Settings has a row for the UPDATE below to change.
        If CInt(Värde("SELECT COUNT(*) FROM Settings")) = 0 Then NyRad("Settings", "", "avilåst", "")
        ' The queue is "<id>2,<id>,". Its first entry is the user's ID with a 2 after it, which is
        ' another ID that starts with the same digits, so "Avisering pågår" is shown; with ID 4
        ' the queue reads "42,4,".
        DalrorioMDI.connobj.Execute("UPDATE Settings SET Avilåst = '" & jag & "2," & jag & ",'")
        Assert.Equal(0, Deposition(StartDialogsvar.Meddelande("Avisering pågår", "OK")).Kvar)
        ' The user's own lock lets the dialog go on to its next check (no deposit account yet).
        DalrorioMDI.connobj.Execute("UPDATE Settings SET Avilåst = '" & jag & ",'")
        Assert.Equal(0, Deposition(StartDialogsvar.Meddelande("Konto saknas", "OK")).Kvar)
    End Sub
    ' Förändring av lokalytor, Dela upp: back from the split step to pick another object whose
    ' earliest replacement date lies before the one shown first (a terminated coming contract, then
    ' a terminated current one); the step shows that object's earliest date.
    <Fact>
    Public Sub Uppdelning_tillbaka_till_objekt_med_tidigare_ersättningsdatum()
        ' Dates are counted from today, so the end dates stay in the future whenever the test
        ' runs.
        Dim dag As Func(Of Integer, String) = Function(n) Date.Today.AddDays(n).ToString("yyyy-MM-dd")
        Starta(mer:=Sub()
                        Dim fa As Long = CLng(Värde("SELECT [Fastighets-ID] FROM Fastigheter"))
                        Dim hg As Long = CLng(Värde("SELECT [Hyresgäst-ID] FROM Hyresgäster"))
                        Dim adr As Long = CLng(Värde("SELECT [Adress-ID] FROM FastighetsAdresser"))
                        ' Three local objects: A is current from 2025 and ends in 200 days, B is a
                        ' coming contract from day 30 to day 100, and C is current and ends in 60
                        ' days.
                        For Each o In {New String() {"Lok A", "2025-01-01", dag(200)}, New String() {"Lok B", dag(30), dag(100)}, New String() {"Lok C", "2025-01-01", dag(60)}}
                            Dim ho As Long = NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", o(0), "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Storlek", 40, "From", "2020-01-01", "Tom", "____-__-__")
                            ' Uppsagt -1 is True in VB, so each contract is stored as terminated,
                            ' with a termination date of 2025-06-30.
                            Dim avt As Long = NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho, "Hyresgäst-ID", hg, "Avtalsnr", o(0), "Fromdatum", o(1), "Tomdatum", o(2), "Avisätt", "Månadsvis", "Aviserafrom", o(1), "bgpg", "bgocr", "Månader", 12, "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1, "Uppsagt", -1, "UppsagtDatum", "2025-06-30")
                            NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt, "Belopp", 12000, "Fromdatum", o(1), "Tomdatum", o(2), "Textpåavi", "Hyra", "Momssats", 0, "Moms", 0)
                        Next
                    End Sub)
        Dim visat As New List(Of String)
        ' MdiTest.IDialog opens the split through the menu and runs the steps below on the
        ' frmUppsägning it shows.
        MdiTest.IDialog(Of frmUppsägning)(Sub() CType(StartHelper.Medlem(mdi, "Uppdelningytor"), MenuItem).PerformClick(),
            Sub(u)
                Knapp(u, "Button3").PerformClick()
                Knapp(u, "Button_Nästa").PerformClick()
                ' The first property in the list.
                CType(StartHelper.Medlem(u, "ComboBox1"), ComboBox).SelectedIndex = 0
                Dim lista As ListView = CType(StartHelper.Medlem(u, "ListView1"), ListView)
                For Each namn As String In {"Lok A", "Lok B", "Lok C"}
                    For Each rad As ListViewItem In lista.Items
                        ' Exactly one row is selected on each pass.
                        rad.Selected = (rad.Text = namn)
                    Next
                    Knapp(u, "Button_Nästa").PerformClick()
                    Assert.Same(StartHelper.Medlem(u, "Panel_Lok2"), u.CurrentPanel)
                    visat.Add(CType(StartHelper.Medlem(u, "DateTimePicker3"), DateTimePicker).Value.ToString("yyyy-MM-dd"))
                    ' Goes back to the object list for the next object.
                    Knapp(u, "Button_Tillbaka").PerformClick()
                Next
            End Sub)
        ' Each shown date is the day after its contract's end: day 200 + 1, day 100 + 1 and day 60
        ' + 1.
        Assert.Equal({dag(201), dag(101), dag(61)}, visat)
    End Sub
    ' For the company whose access goes per property, with nobody logged in (one user, no log-in):
    ' Förändring av lokalytor opens with every property to choose from.
    <Fact>
    Public Sub Lokalytor_per_fastighet_utan_inloggad_visar_fastigheterna()
        Starta()
        ' A company whose access goes per property; with no one logged in, the list must still
        ' offer the properties.
        DalrorioMDI.progsetting.company = "Exempelbostäder AB"
        Dim fastigheter As New List(Of String)
        MdiTest.IDialog(Of frmUppsägning)(Sub() CType(StartHelper.Medlem(mdi, "Uppdelningytor"), MenuItem).PerformClick(),
            Sub(u) fastigheter.AddRange(CType(StartHelper.Medlem(u, "ComboBox1"), ComboBox).Items.Cast(Of Object).Select(Function(i) i.ToString)))
        ' Starta made one property, so the list has exactly one entry.
        Assert.Equal(1, fastigheter.Count)
    End Sub
End Class
