' Checks the contract document filler and the e-invoice exporter against a new Jet database built
' in a temporary folder. The constructor creates the tables, the Dokument, Kontrakt and Mallar
' folders the filler writes into, and one in-memory agreement: an owner, a property, a rental
' object, one tenant and one rent row. Tests read that agreement, and some add to it first. Each
' test answers the filler's dialogs through Dialogsvar or DialogAnswerer, then reopens the written
' Word file with the Open XML SDK to read form fields or paragraph text, or splits the exported
' file into its header line, XML body and end line. xUnit makes a new instance for every test, so
' the folder, connection and agreement are never shared between tests.
Imports System.IO
Imports System.Xml.Linq
Imports DocumentFormat.OpenXml.Packaging
Imports W = DocumentFormat.OpenXml.Wordprocessing
Imports Xunit

''' <summary>
''' Contracts and letters (054 kontrakt, ContractDocumentFiller as callers name it: kontrakt.Class1)
''' and the Bankgirot e-invoice file (003 BgcInvoice.InvoiceExporter, callers' cl_bgc.Class1), on a
''' new database made by 022's Skapatabeller: a contract chosen among the contract plug-ins
''' (Fastighetsägarna's form FST047, the plug-in the build puts in kontrakt's Kontrakt\ folder) and
''' written with the agreement's data in its form fields, a letter whose text macros are replaced,
''' the plug-in list, and an e-invoice file for two notices.
''' </summary>
Public Class KontraktTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh temporary folder per test instance, so the database and the written documents of one
    ''' test never meet another's.
    ''' </summary>
    Private ReadOnly mapp As String = NewTempFolder()
    Private ReadOnly conn As New ADODB.Connection
    Private ReadOnly prog As New cl_skapa.progsettings
    ''' <summary>
    ''' ReadOnly fixes only the reference: tests still change the agreement's properties, such as
    ''' borgen, Aviadress and the tenant's address, before filling.
    ''' </summary>
    Private ReadOnly ägare As cl_skapa.Fastägare
    Private ReadOnly avtal As cl_skapa.avtal

    Public Sub New()
        conn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(mapp, "dalrorio.mdb") & ";")
        ' The tables come from the program's own database creator, run on this open connection, so
        ' the filler queries the same schema as in production.
        Call New cl_sql.DatabaseCreator().Skapatabeller(conn)
        ' The trailing separator is needed because the filler builds its output paths under
        ' databaspath. The contract test expects the written file in the Kontrakt folder under
        ' mapp.
        prog.databaspath = mapp & Path.DirectorySeparatorChar
        ' The folders the program's start makes beside the database (055 DalrorioMDI.Kollakataloger).
        For Each katalog In {"Dokument", "Kontrakt", "Mallar"}
            Directory.CreateDirectory(Path.Combine(mapp, katalog))
        Next
        prog.col1 = Color.WhiteSmoke
        prog.col2 = Color.LightGray
        prog.stegversion = 2

        ägare = New cl_skapa.Fastägare(1, "Fastighets AB Ek") With {.Orgnummer = "556677-8899", .Adress = "Storgatan 1", .Postnr = "123 45",
            .Ort = "Eksta", .Telefon = "08-123456", .Bankgiro = "5050-1055", .bgcinvoice_avtalsbgnummer = "5050-1055", .bgcinvoice_avtalsorgnummer = "556677-8899"}
        ' The property points back to the owner, so the owner's name and address reach the
        ' contract's FÄ fields through the rental object's property.
        Dim fastighet As New cl_skapa.Fastighet("1", "Eken 1", ägare) With {.ID = 1, .Kst = "10"}
        Dim ho As New cl_skapa.hyresobjekt("Lgh 1001") With {.HyresobjektID = 1, .Fastighet = fastighet, .Lghnr = "1001", .Storlek = 74, .Våning = "2",
            .Adress = New cl_skapa.Fastighetsadress("Ekvägen 1", "123 45", "Eksta"), .Typ = New cl_skapa.Typ("3 rum och kök", 1),
            .Kategori = New cl_skapa.Kategori("Bostad", 1, "3010")}
        Dim hg As New cl_skapa.hyresgäst("Åsa Öberg") With {.HyresgästID = 1, .Personnummer = "700101-1234", .Hemtelefon = "070-1234567", .epost = "asa@example.se"}
        ' The end date of underscores marks an agreement with no end. With it, the contract test
        ' expects the first alternative box ticked and the second not, and the notice period taken
        ' from Upps.
        avtal = New cl_skapa.avtal With {.ID = 1, .Nr = "1001", .From = "2026-01-01", .Tom = "____-__-__", .Betsätt = "bgocr",
            .Upps = New cl_skapa.Upps("3 månader", 3, 1), .Förl = New cl_skapa.Förl("3 månader", 3, 1), .Avisätt = New cl_skapa.Avisätt("Månadsvis", 1),
            .Hyresobjekt = ho, .Hyresgäster = New cl_skapa.HGCollection, .Rader = New cl_skapa.AvtradCollection}
        avtal.Hyresgäster.Add(hg)
        ' One open-ended rent row of 96000; the contract's AvtHyra field shows exactly this amount
        ' as rent per year.
        avtal.Rader.Add(New cl_skapa.avtalsrad With {.From = "2026-01-01", .Tom = "____-__-__", .Belopp = 96000})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only the connection is closed; the temporary folder and its files stay on disk.
        conn.Close()
    End Sub

    ' The Kontrakt\ folder the build copies the contract plug-ins into (054_kontrakt/src/Kontrakt.Plugins.props).
    Private Shared Function Pluginmapp() As String
        ' Starts in the test binary folder and climbs one parent at a time until a directory
        ' holding 054_kontrakt appears, so the test works from any build output depth.
        Dim root = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(root, "054_kontrakt"))
            root = Path.GetDirectoryName(root.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        ' The plug-in folder is fixed to the Debug output, so the plug-ins must have been built in
        ' that configuration.
        Return Path.Combine(root, "054_kontrakt", "src", "bin", "Debug", "Kontrakt")
    End Function

    ' The text of the paragraph holding the form field (label and the field's value), and of a check box its state.
    Private Shared Function Fält(doc As WordprocessingDocument, namn As String) As String
        ' First throws when no form field carries this name, which fails the test with an
        ' exception instead of a false assertion.
        Dim data = doc.MainDocumentPart.Document.Body.Descendants(Of W.FormFieldData)().First(Function(d) d.GetFirstChild(Of W.FormFieldName)().Val.Value = namn)
        Dim box = data.GetFirstChild(Of W.CheckBox)()
        ' For a check box the result is "True" only when a Checked element exists and holds true.
        ' A box without one gives "False".
        If box IsNot Nothing Then Return CStr(box.GetFirstChild(Of W.Checked)() IsNot Nothing AndAlso box.GetFirstChild(Of W.Checked)().Val.Value)
        ' For a text field the whole enclosing paragraph is joined, so the label in front of the
        ' field is included. That is why the assertions expect "Namn: " followed by the value.
        Return String.Concat(data.Ancestors(Of W.Paragraph)().First().Descendants(Of W.Text)().Select(Function(t) t.Text))
    End Function

    Private Shared Function Ctl(Of T As Control)(f As Form, namn As String) As T
        ' Find with True searches nested containers too; First throws if the name is absent.
        Return CType(f.Controls.Find(namn, True).First(), T)
    End Function

    <Fact>
    Public Sub SkrivKontrakt_ValtFastighetsägarnaKontrakt_FyllsMedAvtaletOchSparas()
        Dim kf As New kontrakt.ContractDocumentFiller With {.progsetting = prog, .Conn = conn}
        Using svar As New Dialogsvar
            ' The user picks the plug-in's contract: its name gives the file name, Skapa closes the dialog.
            svar.När(Of kontrakt.frmVäljKontrakt)(Sub(f)
                                                      ' Selecting index 0 relies on the plug-in folder
                                                      ' holding only the one contract plug-in; Button2 is
                                                      ' the dialog's Skapa.
                                                      Ctl(Of ListBox)(f, "ListBox1").SelectedIndex = 0
                                                      Ctl(Of Button)(f, "Button2").PerformClick()
                                                  End Sub)
            kf.SkrivKontrakt(Pluginmapp(), "", avtal, Nothing)
            ' Dialogsvar records each form and message box it meets as text, so both the chooser
            ' and a message starting "MsgBox Öppna" must have appeared during SkrivKontrakt.
            Assert.Contains("frmVäljKontrakt", svar.Sett)
            Assert.Contains(svar.Sett, Function(s) s.StartsWith("MsgBox Öppna"))
        End Using

        ' The saved name is the plug-in's description, as the plug-in list test reads it, followed
        ' by "_0.doc".
        Dim fil As String = Path.Combine(mapp, "Kontrakt", "Hyreskontrakt bostad_0.doc")
        Using doc = WordprocessingDocument.Open(fil, False)
            Assert.Equal("Namn: Fastighets AB Ek", Fält(doc, "FÄNamn"))
            ' Street, postcode and town are joined with single spaces into one address field.
            Assert.Equal("Adress: Storgatan 1 123 45 Eksta", Fält(doc, "FÄAdress"))
            Assert.Equal("Namn: Åsa Öberg", Fält(doc, "HGNamn"))
            Assert.Equal("Personnummer: 700101-1234", Fält(doc, "HGPernummer"))
            Assert.Equal("Adress: Ekvägen 1 123 45 Eksta", Fält(doc, "HOAdress"))
            Assert.Equal("Area (kvm): 74", Fält(doc, "HOArea"))
            ' An agreement until further notice: its start and notice period, the first box ticked.
            Assert.Equal("True", Fält(doc, "AvtAlt1X"))
            Assert.Equal("False", Fält(doc, "AvtAlt2X"))
            Assert.Equal("Från och med: 2026-01-01", Fält(doc, "AvtAlt1From"))
            Assert.Equal("Uppsägningstid: 3 månader", Fält(doc, "Uppstid1"))
            Assert.Equal("Hyra kronor per år: 96000", Fält(doc, "AvtHyra"))
            Assert.Equal("Hyresgäst: Åsa Öberg", Fält(doc, "UnderHGNamn"))
            ' Saved so that only the form fields can be changed.
            Assert.NotNull(doc.MainDocumentPart.DocumentSettingsPart.Settings.GetFirstChild(Of W.DocumentProtection)())
        End Using
        Dim rs As New ADODB.Recordset
        ' Dokumenttyp-ID -100 selects the document row stored for the written contract; only the
        ' first row is read.
        rs.Open("SELECT mallnamn, filnamn, [Avtals-ID], [Hyresgäst-ID] FROM Dokument WHERE [Dokumenttyp-ID] = -100", conn)
        ' mallnamn is the plug-in's list text and filnamn the saved file's own name.
        Assert.Equal("FST047 Hyreskontrakt för bostadslägenhet.doc", CStr(rs.Fields("mallnamn").Value))
        Assert.Equal("Hyreskontrakt bostad_0.doc", CStr(rs.Fields("filnamn").Value))
        Assert.Equal(1, CInt(rs.Fields("Avtals-ID").Value))
        rs.Close()
    End Sub

    <Fact>
    Public Sub ReplaceText_Brev_TextmakronErsättsMedAvtalets()
        Dim mall As String = Path.Combine(mapp, "Dokument", "Brev.doc")
        Using paket = WordprocessingDocument.Create(mall, DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
            Dim body As New W.Body()
            ' Each line becomes one paragraph with a single run, so every macro sits whole inside
            ' one text element.
            For Each rad In {"_ÄGNamn_, _ÄGAdress_", "Till _HGNamn_ (_HGPersonnummer_)", "Angående _HONamn_, _HOGata_ _HOPostnr_ _HOOrt_, _HOArea_ kvm",
                             "Avtal _AvtNr_ från _AvtFrom_, uppsägningstid _AvtUppstid_, hyra _AvtÅrsBelopp_ kr", "Okänt makro _Finnsinte_ står kvar."}
                body.Append(New W.Paragraph(New W.Run(New W.Text(rad))))
            Next
            paket.AddMainDocumentPart().Document = New W.Document(body)
        End Using

        Using svar As New Dialogsvar
            Assert.True(New kontrakt.ContractDocumentFiller With {.progsetting = prog, .Conn = conn}.ReplaceText(mall, avtal, Nothing, Nothing, Nothing, Nothing, False))
            ' An empty Sett list means the filler filled the letter without showing any dialog or
            ' message.
            Assert.True(svar.Sett.Count = 0, String.Join("|", svar.Sett))
        End Using

        Using doc = WordprocessingDocument.Open(mall, False)
            Dim rader = doc.MainDocumentPart.Document.Body.Elements(Of W.Paragraph)().Select(Function(p) p.InnerText).ToList()
            Assert.Equal("Fastighets AB Ek, Storgatan 1", rader(0))
            Assert.Equal("Till Åsa Öberg (700101-1234)", rader(1))
            Assert.Equal("Angående Lgh 1001, Ekvägen 1 123 45 Eksta, 74 kvm", rader(2))
            ' Only the prefix is compared; the text after "hyra " is not checked.
            Assert.StartsWith("Avtal 1001 från 2026-01-01, uppsägningstid 3 månader, hyra ", rader(3))
            ' A macro the filler does not know is left untouched, underscores included.
            Assert.Equal("Okänt makro _Finnsinte_ står kvar.", rader(4))
        End Using
    End Sub

    ' A letter template in Dokument with one paragraph per line; after filling, its paragraphs' text.
    Private Function Brevmall(namn As String, ParamArray rader As String()) As String
        Dim mall As String = Path.Combine(mapp, "Dokument", namn)
        Using paket = WordprocessingDocument.Create(mall, DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
            ' WordprocessingDocument.Create overwrites an existing file of the same name, so a
            ' helper call always starts from a fresh template.
            paket.AddMainDocumentPart().Document = New W.Document(New W.Body(rader.Select(Function(r) New W.Paragraph(New W.Run(New W.Text(r))))))
        End Using
        Return mall
    End Function

    Private Shared Function Stycken(fil As String) As String()
        Using doc = WordprocessingDocument.Open(fil, False)
            ' InnerText of each top-level paragraph, so an empty paragraph comes back as "".
            Return doc.MainDocumentPart.Document.Body.Elements(Of W.Paragraph)().Select(Function(p) p.InnerText).ToArray()
        End Using
    End Function

    <Fact>
    Public Sub ReplaceText_BorgensmanUtanAdress_BrevetFyllsOchSparas()
        ' A guarantor stored with a name only is read with no address (cl_skapa's borgen loading).
        avtal.borgen = New cl_skapa.borgen With {.borgensman1 = New cl_skapa.hyresgäst("Bo Borgen")}
        Dim mall As String = Brevmall("Borgen.doc", "Borgensman _AvtBorgensman1_", "Avtal _AvtNr_")
        Using svar As New Dialogsvar
            Assert.True(New kontrakt.ContractDocumentFiller With {.progsetting = prog, .Conn = conn}.ReplaceText(mall, avtal, Nothing, Nothing, Nothing, Nothing, False))
            Assert.True(svar.Sett.Count = 0, String.Join("|", svar.Sett))
        End Using
        Assert.Equal({"Borgensman Bo Borgen", "Avtal 1001"}, Stycken(mall))
    End Sub

    <Fact>
    Public Sub ReplaceBRFText_AviadressMedTomRad_VarjeRadISinPlatshållare()
        ' A notice address of three lines whose middle line is empty; each line is expected in its
        ' own numbered placeholder, the empty one as an empty paragraph.
        avtal.Aviadress = "Box 1" & vbCrLf & vbCrLf & "123 45 Eksta"
        avtal.Hyresgäster(0).Adress = New cl_skapa.HG_Adress("Ekvägen 1", "123 45", "Eksta", avtal.Hyresgäster(0))
        ' The fourth line uses the bracket style [Pantnr], which ReplaceBRFText fills from the
        ' pantskuld's pantnr, here "P-1".
        Dim mall As String = Brevmall("Pant.doc", "_AvtAviadress1_", "_AvtAviadress2_", "_AvtAviadress3_", "Pantbrev [Pantnr]")
        Dim ps As New cl_skapa.pantskuld With {.avt = avtal, .ho = avtal.Hyresobjekt, .pantnr = "P-1", .period = "2026-02"}
        Using svar As New Dialogsvar
            Assert.True(New kontrakt.ContractDocumentFiller With {.progsetting = prog, .Conn = conn}.ReplaceBRFText(mall, ps))
        End Using
        Assert.Equal({"Box 1", "", "123 45 Eksta", "Pantbrev P-1"}, Stycken(mall))
    End Sub

    <Fact>
    Public Sub VäljKontrakt_Pluginlistan_HållerKontraktet_OchHopparÖverEnTrasigDll()
        Dim mp As String = Path.Combine(mapp, "plugins")
        Directory.CreateDirectory(mp)
        File.Copy(Path.Combine(Pluginmapp(), "FST047.dll"), Path.Combine(mp, "FST047.dll"))
        ' A text file with a .dll name makes the reader hit a file that cannot be loaded as an
        ' assembly.
        File.WriteAllText(Path.Combine(mp, "trasig.dll"), "inte en assembly")
        Using frm As New kontrakt.frmVäljKontrakt With {.prog = prog, .avtal = avtal, .RentalObject = avtal.Hyresobjekt}
            Using svar As New Dialogsvar
                frm.ReadAllReports(mp)
                ' The file that is no .NET assembly gives one message; the rest are read.
                Assert.Single(svar.Sett, Function(s) s.StartsWith("MsgBox Fel"))
            End Using
            Dim lista = Ctl(Of ListBox)(frm, "ListBox1")
            ' Assert.Single fails if the broken file had produced a list entry too.
            Dim post = Assert.IsType(Of kontrakt.KontraktItem.ContractListItem)(Assert.Single(lista.Items.Cast(Of Object)()))
            Assert.Equal("FST047 Hyreskontrakt för bostadslägenhet.doc", post.ToString())
            Assert.Equal("Hyreskontrakt bostad", post.beskrivning)
            ' The entry keeps the same agreement object the form was given, not a copy.
            Assert.Same(avtal, post.avtal)
            ' The plug-in's form, as a file the contract is made from.
            Using doc = WordprocessingDocument.Open(post.fil, False)
                ' Before filling, the plug-in's form has the label followed by five copies of one
                ' placeholder character in the field.
                Assert.Equal("Namn: " & New String(ChrW(&H2002), 5), Fält(doc, "HGNamn"))
            End Using
        End Using
    End Sub

    ' A notice of the agreement with its rows (text, amount, VAT).
    Private Function Avi(id As Long, nr As String, ParamArray rader As Object()()) As Avisering.avi
        ' The OCR is the notice number with "6" appended: notice "2001" gives "20016", which the
        ' export test expects as remittanceID.
        Dim a As New Avisering.avi With {.id = id, .nr = nr, .ocr = nr & "6", .Betsätt = "bgocr", .period = "2026-02", .ffdatum = "2026-01-31",
            .avtal = avtal, .hyresobjekt = avtal.Hyresobjekt, .hyresgäst = avtal.Hyresgäster(0), .avirader = New Avisering.aviradColl}
        For Each r In rader
            ' momssats is 25 whenever the row has VAT, otherwise 0. For example, the garage row of
            ' 500 with 125 VAT gets 25.
            a.avirader.Add(New Avisering.avirad With {.text = CStr(r(0)), .belopp = CDbl(r(1)), .moms = CDbl(r(2)), .momssats = If(CDbl(r(2)) > 0, 25, 0)})
        Next
        Return a
    End Function

    <Fact>
    Public Sub SkapaEFfil_TvåAvier_EnFakturaPerAviMedBeloppOchSlutpost()
        Dim ef As New BgcInvoice.InvoiceExporter With {.progsettings = prog, .connobj = conn, .aviseradcoll = New Avisering.AviCollection}
        ef.aviseradcoll.Add(Avi(1, "2001", New Object() {"Hyra februari", 8000, 0}))
        ef.aviseradcoll.Add(Avi(2, "2002", New Object() {"Hyra februari", 8000, 0}, New Object() {"Garage", 500, 125}))
        Dim fel As New Avisering.AviCollection
        Dim retur As Integer
        Using svar As New DialogAnswerer
            ' "T": a test file (nothing is flagged as sent); the save dialog is answered with Save.
            retur = ef.SkapaEFfil("T", mapp, fel, New ArrayList From {1L, 2L})
            Assert.Single(svar.Seen, "Klart")
        End Using
        ' SkapaEFfil returns -1 on this successful run.
        Assert.Equal(-1, retur)

        ' The file name starts with "ef" and the owner's agreement bankgiro, and the file is read
        ' as ISO-8859-15.
        Dim rader As String() = File.ReadAllLines(Directory.GetFiles(mapp, "ef5050-1055_*.xml").Single(), Text.Encoding.GetEncoding("ISO-8859-15"))
        ' The header line holds the organisation number without its hyphen, padded with spaces,
        ' and ends with the test flag T.
        Assert.Equal("OFHOTELL5566778899          T", rader.First().TrimEnd())
        Assert.Equal("Z000000002", rader.Last())
        ' All lines between the header and the end line form one XML document, the batch.
        Dim batch As XElement = XDocument.Parse(String.Join(vbLf, rader.Skip(1).Take(rader.Length - 2))).Root
        ' The bankgiro loses its hyphen and is left-padded with zeros to ten digits: "5050-1055"
        ' becomes "0050501055".
        Assert.Equal("0050501055", batch.Element("batchDetails").Element("bgnr").Value)
        Assert.Equal("2", batch.Element("batchDetails").Element("totalDocuments").Value)
        Dim fakturor = batch.Element("section").Elements("document").Select(Function(d) d.Element("invoice")).ToList()
        Assert.Equal({"2001", "2002"}, fakturor.Select(Function(f) f.Element("invoiceDetails").Element("invoiceNumber").Value))
        Dim summa = Function(f As XElement, n As String) f.Element("invoiceDetails").Element("invoiceTotal").Element(n).Value
        Assert.Equal({"8000", "0", "8000"}, {summa(fakturor(0), "netAmount"), summa(fakturor(0), "vatAmount"), summa(fakturor(0), "totalAmount")})
        ' The second invoice sums its rows: net 8000 + 500 = 8500, VAT 0 + 125 = 125, total 8500 +
        ' 125 = 8625.
        Assert.Equal({"8500", "125", "8625"}, {summa(fakturor(1), "netAmount"), summa(fakturor(1), "vatAmount"), summa(fakturor(1), "totalAmount")})
        Assert.Equal("8625", fakturor(1).Element("epiDetails").Element("paymentInstructions").Element("instructedAmount").Value)
        ' remittanceID is the notice's OCR, so "2001" with its appended "6" reads "20016".
        Assert.Equal("20016", fakturor(0).Element("epiDetails").Element("paymentInstructions").Element("remittanceID").Value)
    End Sub
End Class
