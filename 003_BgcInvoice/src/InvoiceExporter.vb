Imports System.Windows.Forms

Public Class InvoiceExporter
    Dim myconnobj As ADODB.Connection
    Public aviseradcoll As Avisering.AviCollection
    Public felavicoll As Avisering.AviCollection
    Dim myprogsettings As cl_skapa.progsettings


    Public Property progsettings() As cl_skapa.progsettings
        Get
            Return myprogsettings
        End Get
        Set(ByVal value As cl_skapa.progsettings)
            myprogsettings = value
            API_progsetting = value
        End Set
    End Property
    Public Property connobj() As ADODB.Connection
        Get
            Return myconnobj
        End Get
        Set(ByVal value As ADODB.Connection)
            myconnobj = value
            API_connobj = value
        End Set
    End Property

    Public Function SkapaEFfil(ByVal typ As String, ByVal path As String, ByRef felcoll As Avisering.AviCollection,
     Optional ByVal sqor As ArrayList = Nothing) As Integer
        ' -1 = Klar , tomma filters
        ' >  0 = Klar , antal fel som uppstod
        Dim fel As String = ""
        Dim frs As ADODB.Recordset = Nothing
        Dim antal As Integer = 0
        Dim cr As String = vbCr
        Dim avi As Avisering.avi = Nothing
        Dim invoices As String = ""
        Dim och As String = """"
        Dim avica As Avisering.avi = Nothing
        Dim bgnr As String = ""
        Dim type As String = ""
        Dim sammansattkoll As Avisering.AviCollection = New Avisering.AviCollection
        Dim avicoll As Avisering.AviCollection = New Avisering.AviCollection
        Dim ansvar As Collection = New Collection
        Dim outputFile As System.IO.StreamWriter

        Dim frsstr As String = ""
        Dim str As String = ""
        Dim fastinfostr As String = ""
        Dim avicoll2 As Avisering.AviCollection = Nothing
        Dim bgnrs As Collection = New Collection
        Dim tempid As Long
        For Each tempid In sqor
            Try
                avi = aviseradcoll.GetObjektFromID(tempid)
            Catch ex As Exception
                avi = Nothing
            End Try
            If avi Is Nothing Then
                avi = API_Avier_GetObjektFromID(tempid)
            End If
            If Not avi Is Nothing Then
                avicoll.Add(avi)
            Else
                ansvar.Add(tempid)
            End If
        Next
        ' kontrollera bgnr
        For Each avi In avicoll
            If avi.hyresobjekt.Fastighet.Ägare.bgcinvoice_avtalsbgnummer <> "" Then
                If Not bgnrs.Contains(avi.hyresobjekt.Fastighet.Ägare.bgcinvoice_avtalsbgnummer) Then
                    bgnrs.Add(avi.hyresobjekt.Fastighet.Ägare.bgcinvoice_avtalsbgnummer, avi.hyresobjekt.Fastighet.Ägare.bgcinvoice_avtalsbgnummer)
                End If
            End If
        Next
        If bgnrs.Count > 1 Then
            MsgBox("Ni kommer nu skapa " & bgnrs.Count & " filer till e-faktura." & cr &
                        "En fil för varje avtalsnummer.", MsgBoxStyle.Information, "E-faktura")
        End If


        For Each str In bgnrs
            avica = Nothing
            avicoll2 = New Avisering.AviCollection
            ' spara xml
            felavicoll = New Avisering.AviCollection


            For Each avi In avicoll
                If str = avi.hyresobjekt.Fastighet.Ägare.bgcinvoice_avtalsbgnummer Then
                    If avica Is Nothing Then
                        avica = avi
                    End If
                    avicoll2.Add(avi)
                End If
            Next
            If avicoll2.Count Then
                Dim sf As New SaveFileDialog
                Dim boo As Boolean = False
                Dim avorg As String = ""
                Dim sstr As String
                Dim strrad As String
                sf.Title = "Spara XML-fil för e-faktura"
                sf.FileName = "ef" & str & "_" & Now.ToShortDateString.Replace("-", "") & Now.ToShortTimeString.Replace(":", "") & ".xml"
                sf.Filter = "E-faktura fil (*.xml|*.xml"
                sf.InitialDirectory = path

                If sf.ShowDialog() = DialogResult.OK Then
                    bgnr = str
                    avorg = avica.hyresobjekt.Fastighet.Ägare.bgcinvoice_avtalsorgnummer
                    avorg = avorg.Replace("-", "")
                    bgnr = bgnr.Replace("-", "")
                    If bgnr.Length < 10 Then
                        For nn = 1 To 10 - bgnr.Length
                            bgnr = "0" & bgnr
                        Next
                    End If
                    strrad = ""
                    sstr = ""

                    invoices = CreateSection(avicoll2, bgnr, typ)
                    If invoices = "" Or felavicoll.Count = avicoll2.Count Then
                        MsgBox("Ingen fil skapades för avtalsnummer " & bgnr & ".", MsgBoxStyle.Critical, "Fel")
                    Else
                        outputFile = New System.IO.StreamWriter(sf.FileName, False,
                            System.Text.Encoding.GetEncoding("ISO-8859-15"))

                        ' skriv 1 rad med info
                        strrad = "OFHOTELL" & avorg & "          " & typ & "                    " & cr
                        strrad = strrad & "<?xml version=" & och & "1.0" & och & " encoding=" & och & "ISO-8859-1" & och & "?>" & cr
                        strrad = strrad & "<batch id=" & och & och & " status=" & och & typ & och & " version=" & och & "1.2" & och & ">" & cr
                        strrad = strrad & "<batchDetails>" & cr
                        strrad = strrad & "<bgnr>" & bgnr & "</bgnr>" & cr
                        strrad = strrad & "<totalSections>1</totalSections>" & cr
                        strrad = strrad & "<totalDocuments>" & avicoll2.Count - felavicoll.Count & "</totalDocuments>" & cr
                        strrad = strrad & "</batchDetails>"
                        ' spara till filen
                        Dim st() As String = strrad.Split(cr)
                        For Each radstr As String In st
                            outputFile.WriteLine(radstr)
                        Next
                        st = invoices.Split(cr)
                        For Each radstr As String In st
                            outputFile.WriteLine(radstr)
                        Next
                        outputFile.WriteLine("</batch>")
                        sstr = CStr(avicoll2.Count - felavicoll.Count)
                        For nn = 1 To 9 - sstr.Length
                            sstr = "0" & sstr
                        Next

                        outputFile.WriteLine("Z" & sstr)
                        outputFile.Close()
                        If felavicoll.Count > 0 Then
                            MsgBox("Filen är skapad för avtalsnummer " & str & "." & cr & felavicoll.Count & " avier kunde inte skrivas." & cr & cr & sf.FileName,
                    MsgBoxStyle.Information, "Klart")
                        Else
                            MsgBox("Filen är skapad för avtalsnummer " & str & "." & cr & cr & sf.FileName,
                                MsgBoxStyle.Information, "Klart")

                        End If
                    End If

                    ' flagga avierna så att de inte skapas igen
                    For Each avi In avicoll2
                        boo = False
                        For Each avii As Avisering.avi In felavicoll
                            If avii.id = avi.id Then
                                boo = True
                                Exit For
                            End If
                        Next
                        If boo = 0 And typ = "P" Then

                            '' flagga inte egentest
                            Dim cmd As New ADODB.Command
                            cmd.ActiveConnection = connobj
                            cmd.CommandText = "UPDATE EfakturaAvier SET fil = ? WHERE [Avi-ID] = " & avi.id
                            cmd.Parameters.Append(cmd.CreateParameter("fil", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(sf.FileName.Length, 1), sf.FileName))
                            cmd.Execute()
                        End If
                    Next

                    ' lägg till allt i samlingen
                    For Each avi In felavicoll
                        felcoll.Add(avi)
                    Next
                End If
            Else
                MsgBox("Det finns inga avier att skapa fil på för avtalsnummer " & str & ".", MsgBoxStyle.Exclamation, "Fel")

            End If

        Next

        If felcoll.Count > 0 Then
            Return felcoll.Count
        Else
            Return -1
        End If
    End Function

    Public Function CreateSection(ByVal avicoll As Avisering.AviCollection, ByVal bgnr As String, ByVal typ As String) As String
        Dim section As String = ""
        Dim och As String = """"
        Dim skid As String = Now.ToShortDateString & Now.ToShortTimeString
        Dim invoices As String = ""
        Dim avi As Avisering.avi = Nothing
        Dim antal As Integer = 0
        Dim cr As String = vbCr
        Try
            skid = skid.Replace("-", "")
            skid = skid.Replace(":", "")
            bgnr = bgnr.Replace("-", "")
            If bgnr.Length < 10 Then
                For nn = 1 To 10 - bgnr.Length
                    bgnr = "0" & bgnr
                Next
            End If

            section = section & "<section id=" & och & skid & och & " bgnr=" & och & bgnr & och & " bgnrType=" & och & "originator" & och & ">" & cr

            section = section & "<sectionDetails>" & cr
            section = section & "<totalDocuments>" & avicoll.Count & "</totalDocuments>" & cr
            section = section & "</sectionDetails>" & cr
        Catch ex As Exception
            MsgBox("Ett fel uppstod i Createsection" & cr & cr & ex.Message, MsgBoxStyle.Critical, "Fel")
            Return ""
        End Try

        For Each avi In avicoll
            antal = antal + 1
            invoices = CreateAvi(avi, typ)
            If invoices = "" Then
                felavicoll.Add(avi)
            Else
                If Not avi.hyresgäst.bgcinvoice_intermediator Is Nothing Then

                    Dim ppnr As String = avi.hyresgäst.Personnummer
                    ppnr = ppnr.Replace("-", "")
                    If avi.hyresgäst.gln <> "" Then ppnr = avi.hyresgäst.gln
                    If avi.Betsätt.ToUpper = "AG" Then
                        section = section & "<document id=" & och & avi.nr & och & " type=" & och & "INV03" & och & " distribution=" & och & "B2B" & och & " bgcID=" &
                    och & antal & och & " templateID=" & och & "1" & och & ">" & cr
                    Else
                        section = section & "<document id=" & och & avi.nr & och & " type=" & och & "INV01" & och & " distribution=" & och & "B2B" & och & " bgcID=" &
                            och & antal & och & " templateID=" & och & "1" & och & ">" & cr
                    End If
                    section = section & "<documentDetails>" & cr
                    section = section & "<originatorBgnr>" & bgnr & "</originatorBgnr>" & cr
                    section = section & "<addresseeID type=" & och & "ORGNR" & och & ">" & ppnr & "</addresseeID>" & cr
                    If Not avi.hyresgäst.bgcinvoice_intermediator Is Nothing Then
                        If avi.hyresgäst.bgcinvoice_intermediator.kod <> "" Then section = section & "<addresseeIntermediator>" & avi.hyresgäst.bgcinvoice_intermediator.kod & "</addresseeIntermediator>" & cr

                    End If
                    section = section & "</documentDetails>" & cr
                    ' Skriv texter
                    section = section & invoices & cr
                    section = section & "</document>" & cr
                Else

                    If avi.Betsätt.ToUpper = "AG" Then
                        section = section & "<document id=" & och & avi.nr & och & " type=" & och & "INV03" & och & " distribution=" & och & "B2C" & och & " bgcID=" &
                    och & antal & och & " templateID=" & och & "1" & och & ">" & cr
                    Else
                        section = section & "<document id=" & och & avi.nr & och & " type=" & och & "INV01" & och & " distribution=" & och & "B2C" & och & " bgcID=" &
                            och & antal & och & " templateID=" & och & "1" & och & ">" & cr
                    End If
                    section = section & "<documentDetails>" & cr
                    section = section & "<originatorBgnr>" & bgnr & "</originatorBgnr>" & cr
                    section = section & "</documentDetails>" & cr
                    ' Skriv texter
                    section = section & invoices & cr
                    section = section & "</document>" & cr
                End If
            End If
        Next


        section = section & "</section>"
        Return section
    End Function

    Public Function CreatedataFromPDF(ByVal fil As String) As String
        Dim stringEncodedFile As String = ""
        Dim datapdf() As Byte ' will get entire file
        Dim cr As String = vbCr
        Dim encodedInChunks As String = ""
        Try

            ' read entire file into an array
            datapdf = System.IO.File.ReadAllBytes(fil)

            ' get the data as a base64 string
            stringEncodedFile = Convert.ToBase64String(datapdf)

            ' dela upp strängen i 240 långa filer
            Do While stringEncodedFile.Length > 238
                encodedInChunks = encodedInChunks & stringEncodedFile.Substring(0, 238) & cr
                stringEncodedFile = stringEncodedFile.Substring(238, stringEncodedFile.Length - 238)
            Loop
            If stringEncodedFile.Length > 0 Then encodedInChunks = encodedInChunks & stringEncodedFile

            Return encodedInChunks
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function CreateAvi(ByVal avi As Avisering.avi, ByVal typ As String) As String
        Dim invoice As String = ""
        Dim och As String = """"
        Dim nettobelopp As Double = 0
        Dim moms As Double = 0
        Dim ppnr As String = ""
        Dim bankgiro As String = ""
        Dim vatbel As Double = 25
        Dim cr As String = vbCr
        Dim str As String = ""
        Dim firma As String = ""
        Dim namn As String = ""
        Dim str1 As String = ""
        Dim rsar As ADODB.Recordset = Nothing
        Dim namekat As String = ""
        Dim namehyreskat As String = ""
        Dim nameOrdsammansat As String = ""
        Dim namelagen As String = ""
        Dim tmpstr As String = ""
        Dim tmpstr1 As String = ""
        Dim rs2 As ADODB.Recordset = Nothing
        Dim bggironummer As String = ""
        Dim OrgnrMomsreg As String = ""
        Try
            If avi.ocr = "" Then avi.ocr = avi.nr
            If Not avi.avirader Is Nothing Then
                For Each art As Avisering.avirad In avi.avirader
                    nettobelopp = nettobelopp + art.belopp
                    moms = moms + art.moms
                    If art.moms > 0 Then vatbel = art.momssats
                Next
            Else
                tmpstr = "SELECT [Avi-ID], Belopp FROM Avier WHERE [Avi-ID] = " & avi.id & " OR Samaviseradmed = " & avi.id & ";"
                rs2 = New ADODB.Recordset
                rs2.Open(tmpstr, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                While Not rs2.EOF
                    nettobelopp = nettobelopp + rs2.Fields("Belopp").Value
                    tmpstr = "SELECT [momsad], Belopp2 FROM Avirader WHERE [Avi-ID] = " & rs2.Fields("Avi-ID").Value & " AND momsad = 25;"
                    rsar = New ADODB.Recordset
                    rsar.Open(tmpstr, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Do Until rsar.EOF
                        moms = moms + Fix((rsar.Fields("Belopp2").Value * 0.25) + 0.5)
                        rsar.MoveNext()
                    Loop
                    rsar.Close()
                    rsar = Nothing
                    rs2.MoveNext()
                End While
                rs2.Close()
                rs2 = Nothing
                ' räkna bort moms från nettobeloppet då det läggs till i while-looppen
                nettobelopp = nettobelopp - moms
            End If
            ' name
            namehyreskat = avi.hyresobjekt.Namn
            namekat = avi.hyresobjekt.Kategori.Namn
            nameOrdsammansat = avi.hyresobjekt.Fastighet.Ägare.Namn
            namn = avi.hyresgäst.Namn
            namehyreskat = namehyreskat.Replace("&", "&amp;")
            namehyreskat = namehyreskat.Replace("´", "&apos;")
            namehyreskat = namehyreskat.Replace("'", "&apos;")
            namekat = namekat.Replace("&", "&amp;")
            namekat = namekat.Replace("´", "&apos;")
            namekat = namekat.Replace("'", "&apos;")
            nameOrdsammansat = nameOrdsammansat.Replace("&", "&amp;")
            nameOrdsammansat = nameOrdsammansat.Replace("´", "&apos;")
            nameOrdsammansat = nameOrdsammansat.Replace("'", "&apos;")
            firma = avi.hyresobjekt.Fastighet.Ägare.Adress
            firma = firma.Replace("&", "&amp;")
            firma = firma.Replace("´", "&apos;")
            firma = firma.Replace("'", "&apos;")
            namn = namn.Replace("&", "&amp;")
            namn = namn.Replace("´", "&apos;")
            namn = namn.Replace("'", "&apos;")
            ppnr = avi.hyresobjekt.Fastighet.Ägare.Orgnummer
            ppnr = ppnr.Replace("-", "")
            bankgiro = avi.hyresgäst.Personnummer
            bankgiro = bankgiro.Replace("-", "")
            If avi.avtal.Betsätt = "ag" Then
                invoice = "<invoice id=" & och & avi.nr & och & " type=" & och & "INV03" & och & ">" & cr
            Else
                invoice = "<invoice id=" & och & avi.nr & och & " type=" & och & "INV01" & och & ">" & cr
            End If
            invoice = invoice & "<invoiceDetails>" & cr
            If avi.avtal.Betsätt = "ag" Then
                invoice = invoice & "<invoiceType code=" & och & "INV03" & och & ">Autogiro</invoiceType>" & cr
            Else
                If avi.hyresobjekt.Kategori.brf Then
                    invoice = invoice & "<invoiceType code=" & och & "INV01" & och & ">Avgiftsavi</invoiceType>" & cr
                Else
                    invoice = invoice & "<invoiceType code=" & och & "INV01" & och & ">Hyresavi</invoiceType>" & cr
                End If
            End If

            If avi.Betsätt = "bgocr" Then
                invoice = invoice & "<identifier type=" & och & "OCR" & och & ">" & avi.ocr & "</identifier>" & cr
            Else
                invoice = invoice & "<identifier type=" & och & "MED" & och & ">" & avi.nr & "</identifier>" & cr
            End If

            invoice = invoice & "<invoiceNumber>" & avi.nr & "</invoiceNumber>" & cr
            invoice = invoice & "<invoiceDate>" & Now.ToShortDateString & "</invoiceDate>" & cr
            invoice = invoice & "<invoiceTotal>" & cr
            invoice = invoice & "<netAmount currency=" & och & "SEK" & och & ">" & nettobelopp & "</netAmount>" & cr
            invoice = invoice & "<vatAmount currency=" & och & "SEK" & och & ">" & moms & "</vatAmount>" & cr
            invoice = invoice & "<totalAmount currency=" & och & "SEK" & och & ">" & nettobelopp + moms & "</totalAmount>" & cr
            invoice = invoice & "</invoiceTotal>" & cr
            If moms > 0 Then
                invoice = invoice & "<vatAmount currency=" & och & "SEK" & och & " rate=" & och & vatbel & och & " base=" & och & nettobelopp & och & ">" & moms & "</vatAmount>" & cr
            Else
                invoice = invoice & "<vatAmount currency=" & och & "SEK" & och & " rate=" & och & vatbel & och & " base=" & och & 0 & och & ">" & 0 & "</vatAmount>" & cr
            End If
            Dim datum3 As String
            Dim posttext As String = ""
            If avi.Betsätt.ToUpper = "AG" Then
                If avi.hyresobjekt.Fastighet.Ägare.visaAGmedd = -1 Then
                    Dim dat1 As Integer = avi.avtal.solrania.autogiro.betdag
                    datum3 = CDate(avi.ffdatum).Year & "-" & CDate(avi.ffdatum).Month & "-" & dat1
                    If avi.anståndsdatum <> avi.ffdatum And IsDate(avi.anståndsdatum) Then
                        datum3 = CDate(avi.anståndsdatum).Year & "-" & CDate(avi.anståndsdatum).Month & "-" & dat1
                        Do While Not IsDate(datum3)
                            dat1 = dat1 - 1
                            datum3 = CDate(avi.anståndsdatum).Year & "-" & CDate(avi.anståndsdatum).Month & "-" & dat1
                        Loop
                        If avi.hyresobjekt.Fastighet.Ägare.visainteAGkonto = -1 Then
                            posttext = "Avibeloppet kommer dras från Ert konto xxxxxxxxxxxxxxx den " & dat1 & "/" & CDate(avi.anståndsdatum).Month & "." & vbLf
                            posttext = posttext & "Var vänlig och se till att summan finns tillgänglig vid detta datum."
                        Else
                            posttext = "Avibeloppet kommer dras från Ert konto " & avi.avtal.solrania.autogiro.clearingnr & " " & avi.avtal.solrania.autogiro.konto & " den " & dat1 & "/" & CDate(avi.anståndsdatum).Month & "." & vbLf
                            posttext = posttext & "Var vänlig och se till att summan finns tillgänglig vid detta datum."
                        End If
                    Else
                        Do While Not IsDate(datum3)
                            dat1 = dat1 - 1
                            datum3 = CDate(avi.ffdatum).Year & "-" & CDate(avi.ffdatum).Month & "-" & dat1
                        Loop
                        If avi.hyresobjekt.Fastighet.Ägare.visainteAGkonto = -1 Then
                            posttext = "Avibeloppet kommer dras från Ert konto xxxxxxxxxxxxxxx den " & dat1 & "/" & CDate(avi.ffdatum).Month & "." & vbLf
                            posttext = posttext & "Var vänlig och se till att summan finns tillgänglig vid detta datum."
                        Else
                            posttext = "Avibeloppet kommer dras från Ert konto " & avi.avtal.solrania.autogiro.clearingnr & " " & avi.avtal.solrania.autogiro.konto & " den " & dat1 & "/" & CDate(avi.ffdatum).Month & "." & vbLf
                            posttext = posttext & "Var vänlig och se till att summan finns tillgänglig vid detta datum."
                        End If
                    End If
                End If
            End If
            ' Kontrollera så ingressen fylls i. -----------------------------
            If avi.hyresobjekt.Kategori.brf Then
                Dim tmpbel As Double = 0
                Dim rsIF As ADODB.Recordset = Nothing
                Dim rsIFre As ADODB.Recordset = Nothing
                tmpstr = "SELECT Föreningsuppgifter.[Fastighetsägare-ID], Föreningsuppgifter.visaIFtext, Föreningsuppgifter.visaIFpåavin"
                tmpstr = tmpstr & " FROM Föreningsuppgifter WHERE (((Föreningsuppgifter.[Fastighetsägare-ID])=" & avi.hyresobjekt.Fastighet.Ägare.ID & ") AND ((Föreningsuppgifter.visaIFpåavin)=-1));"
                rsIF = New ADODB.Recordset
                rsIF.Open(tmpstr, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If Not rsIF.EOF Then
                    tmpstr = "SELECT Datum, Belopp FROM Inrefond WHERE (([Hyresobjekt-ID])=" & avi.hyresobjekt.HyresobjektID & ");"
                    rsIFre = New ADODB.Recordset
                    rsIFre.Open(tmpstr, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Do Until rsIFre.EOF
                        If rsIFre.Fields("Datum").Value <= Now.ToShortDateString.ToString Then
                            tmpbel = tmpbel + rsIFre.Fields("Belopp").Value
                        End If
                        rsIFre.MoveNext()
                    Loop
                    rsIFre.Close()
                    rsIFre = Nothing
                    If avi.avimeddelande <> "" Then
                        avi.avimeddelande = avi.avimeddelande & vbLf & vbLf & rsIF.Fields("visaIFtext").Value & " (" & Now.ToShortDateString.ToString & "): " & Format(tmpbel, "##,##0")
                    Else
                        avi.avimeddelande = rsIF.Fields("visaIFtext").Value & " (" & Now.ToShortDateString.ToString & "): " & Format(tmpbel, "##,##0")
                    End If
                End If
                rsIF.Close()
                rsIF = Nothing
            End If
            If avi.avimeddelande <> "" Then
                If posttext <> "" Then
                    avi.avimeddelande = posttext & vbLf & vbLf & avi.avimeddelande
                End If
            Else
                If posttext <> "" Then
                    avi.avimeddelande = posttext
                End If
            End If

            If avi.avimeddelande <> "" Then
                str1 = avi.avimeddelande
                str1 = str1.Replace("&", "&amp;")
                str1 = str1.Replace("´", "&apos;")
                str1 = str1.Replace("'", "&apos;")
                If str1.IndexOf(vbLf) > -1 Then
                    Dim st() As String = str1.Split(vbLf)
                    For Each str In st
                        invoice = invoice & "<text>" & str & "</text>" & cr
                    Next
                Else
                    invoice = invoice & "<text>" & str1 & "</text>" & cr
                End If

            End If
            ' Detta kan läggas till senare om momsen skall synas.
            Dim bvat As Boolean = False
            If Not avi.avirader Is Nothing Then
                For Each rr As Avisering.avirad In avi.avirader
                    If rr.moms > 0 Then
                        bvat = True
                        Exit For
                    End If
                Next
            Else
                If moms > 0 Then
                    bvat = True
                End If
            End If
            If avi.avtal.Hyresobjekt.Fastighet.Ägare.www <> "" Then
                invoice = invoice & "<URL>" & avi.avtal.Hyresobjekt.Fastighet.Ägare.www & "</URL>" & cr
            End If
            invoice = invoice & "</invoiceDetails>" & cr

            ' info om perioder
            invoice = invoice & "<invoiceRow>" & cr
            invoice = invoice & "<article id=" & och & och & ">" & cr
            ' Allt annat läggs in som text
            ' Namn
            Try
                invoice = invoice & "<name>Avser: " & avi.period & "</name>" & cr
            Catch ex As Exception
            End Try
            invoice = invoice & "</article>" & cr
            If bvat Then
                invoice = invoice & "<netAmount currency=" & och & "SEK" & och & ">0</netAmount>" & cr
                invoice = invoice & "<vatAmount currency=" & och & "SEK" & och & ">0</vatAmount>" & cr
                invoice = invoice & "<totalAmount currency=" & och & "SEK" & och & ">0</totalAmount>" & cr
            Else
                invoice = invoice & "<netAmount currency=" & och & "SEK" & och & ">0</netAmount>" & cr
                invoice = invoice & "<vatAmount currency=" & och & "SEK" & och & ">0</vatAmount>" & cr
                invoice = invoice & "<totalAmount currency=" & och & "SEK" & och & ">0</totalAmount>" & cr
            End If
            invoice = invoice & "</invoiceRow>" & cr


            ' info om adressen
            invoice = invoice & "<invoiceRow>" & cr
            invoice = invoice & "<article id=" & och & och & ">" & cr
            ' Namn
            Try
                invoice = invoice & "<name>" & avi.hyresobjekt.Kategori.Namn & " " & avi.hyresobjekt.Namn & " på adress " & avi.hyresobjekt.Adress.Adress & ", " & avi.hyresobjekt.Adress.Ort & "</name>" & cr
            Catch ex As Exception
            End Try

            invoice = invoice & "</article>" & cr
            If bvat Then
                invoice = invoice & "<netAmount currency=" & och & "SEK" & och & ">0</netAmount>" & cr
                invoice = invoice & "<vatAmount currency=" & och & "SEK" & och & ">0</vatAmount>" & cr
                invoice = invoice & "<totalAmount currency=" & och & "SEK" & och & ">0</totalAmount>" & cr
            Else
                invoice = invoice & "<netAmount currency=" & och & "SEK" & och & ">0</netAmount>" & cr
                invoice = invoice & "<vatAmount currency=" & och & "SEK" & och & ">0</vatAmount>" & cr
                invoice = invoice & "<totalAmount currency=" & och & "SEK" & och & ">0</totalAmount>" & cr
            End If
            invoice = invoice & "</invoiceRow>" & cr

            ' info om raderna

            If Not avi.avirader Is Nothing Then
                For Each art As Avisering.avirad In avi.avirader
                    str1 = art.text
                    str1 = str1.Replace("&", "&amp;")
                    str1 = str1.Replace("´", "&apos;")
                    str1 = str1.Replace("'", "&apos;")
                    invoice = invoice & "<invoiceRow>" & cr
                    invoice = invoice & "<article id=" & och & namehyreskat & och & ">" & cr
                    invoice = invoice & "<name>" & str1 & "</name>" & cr
                    invoice = invoice & "</article>" & cr
                    If art.moms <> 0 Or avi.hyresgäst.Företag = True Then
                        invoice = invoice & "<netAmount currency=" & och & "SEK" & och & ">" & art.belopp & "</netAmount>" & cr
                        invoice = invoice & "<vatAmount currency=" & och & "SEK" & och & ">" & art.moms & "</vatAmount>" & cr
                        invoice = invoice & "<totalAmount currency=" & och & "SEK" & och & ">" & art.belopp + art.moms & "</totalAmount>" & cr
                    Else
                        invoice = invoice & "<netAmount currency=" & och & "SEK" & och & ">" & art.belopp & "</netAmount>" & cr
                        invoice = invoice & "<vatAmount currency=" & och & "SEK" & och & ">" & 0 & "</vatAmount>" & cr
                        invoice = invoice & "<totalAmount currency=" & och & "SEK" & och & ">" & art.belopp & "</totalAmount>" & cr
                    End If
                    invoice = invoice & "</invoiceRow>" & cr
                Next
                If typ = "T" Then
                    invoice = invoice & "<invoiceRow>" & cr
                    invoice = invoice & "<article id=" & och & "OBS!!" & och & ">" & cr
                    invoice = invoice & "<name>Denna avi är en test och skall EJ betalas</name>" & cr
                    invoice = invoice & "</article>" & cr
                    invoice = invoice & "<netAmount currency=" & och & "SEK" & och & ">0</netAmount>" & cr
                    invoice = invoice & "<vatAmount currency=" & och & "SEK" & och & ">0</vatAmount>" & cr
                    invoice = invoice & "<totalAmount currency=" & och & "SEK" & och & ">0</totalAmount>" & cr
                    invoice = invoice & "</invoiceRow>" & cr
                End If
            Else
                invoice = invoice & "<invoiceRow>" & cr
                invoice = invoice & "<article id=" & och & namehyreskat & och & ">" & cr
                invoice = invoice & "<name>" & namekat & "</name>" & cr
                invoice = invoice & "</article>" & cr
                '' visa inte om det inte finns momsbelopp
                If moms > 0 Then
                    invoice = invoice & "<netAmount currency=" & och & "SEK" & och & ">" & nettobelopp & "</netAmount>" & cr
                    invoice = invoice & "<vatAmount currency=" & och & "SEK" & och & ">" & moms & "</vatAmount>" & cr
                    invoice = invoice & "<totalAmount currency=" & och & "SEK" & och & ">" & nettobelopp + moms & "</totalAmount>" & cr
                Else
                    invoice = invoice & "<netAmount currency=" & och & "SEK" & och & ">" & nettobelopp & "</netAmount>" & cr
                    invoice = invoice & "<vatAmount currency=" & och & "SEK" & och & ">" & 0 & "</vatAmount>" & cr
                    invoice = invoice & "<totalAmount currency=" & och & "SEK" & och & ">" & nettobelopp & "</totalAmount>" & cr
                End If
                invoice = invoice & "</invoiceRow>" & cr
                If typ = "T" Then
                    invoice = invoice & "<invoiceRow>" & cr
                    invoice = invoice & "<article id=" & och & "OBS!!" & och & ">" & cr
                    invoice = invoice & "<name>Denna avi är en test och skall EJ betalas</name>" & cr
                    invoice = invoice & "</article>" & cr
                    invoice = invoice & "<netAmount currency=" & och & "SEK" & och & ">0</netAmount>" & cr
                    invoice = invoice & "<vatAmount currency=" & och & "SEK" & och & ">0</vatAmount>" & cr
                    invoice = invoice & "<totalAmount currency=" & och & "SEK" & och & ">0</totalAmount>" & cr
                    invoice = invoice & "</invoiceRow>" & cr
                End If
            End If
            '-----------------------
            ' Hantering av avsändare
            Dim sbggiro As String = ""
            Dim masgiro As String = ""
            Dim ppnrorgnr As String = avi.hyresobjekt.Fastighet.Ägare.Orgnummer
            Dim bggironummer1 As String = ""
            If avi.avtal.Betsätt.ToUpper = "AG" Or avi.avtal.Betsätt.ToUpper = "BG" Or avi.avtal.Betsätt.ToUpper = "BGOCR" Then
                sbggiro = "BG"
                masgiro = avi.hyresobjekt.Fastighet.bankgiro
                If masgiro = "" Then masgiro = avi.hyresobjekt.Fastighet.Ägare.Bankgiro
                bggironummer1 = masgiro
                bggironummer1 = bggironummer1.Replace("-", "")
            ElseIf avi.avtal.Betsätt.ToUpper = "PG" Or avi.avtal.Betsätt.ToUpper = "PGOCR" Then
                sbggiro = "PG"
                masgiro = avi.hyresobjekt.Fastighet.plusgiro
                If masgiro = "" Then masgiro = avi.hyresobjekt.Fastighet.Ägare.Plusgiro
                bggironummer1 = masgiro
                bggironummer1 = bggironummer1.Replace("-", "")
            Else
                If avi.Betsätt.ToUpper = "AG" Then
                    sbggiro = "BG"
                    masgiro = avi.hyresobjekt.Fastighet.bankgiro
                    If masgiro = "" Then masgiro = avi.hyresobjekt.Fastighet.Ägare.Bankgiro
                    bggironummer1 = masgiro
                    bggironummer1 = bggironummer1.Replace("-", "")
                End If

            End If
            If bggironummer1.Length < 10 Then
                For nn = 1 To 10 - bggironummer1.Length
                    bggironummer1 = "0" & bggironummer1
                Next
            End If
            ppnrorgnr = ppnrorgnr.Replace("-", "")
            masgiro = masgiro.Replace("-", "")
            If masgiro.Length < 10 Then
                For nn = 1 To 10 - masgiro.Length
                    masgiro = "0" & masgiro
                Next
            End If

            ' info om vem mottagaren är
            invoice = invoice & "<seller id=" & och & ppnrorgnr & och & " bgnr=" & och & masgiro & och & " buyerID=" & och & och & ">" & cr
            invoice = invoice & "<name>" & nameOrdsammansat & "</name>" & cr
            If avi.hyresobjekt.Fastighet.Ägare.Momsreg <> "" Then
                OrgnrMomsreg = avi.hyresobjekt.Fastighet.Ägare.Momsreg
                OrgnrMomsreg = OrgnrMomsreg.Replace("-", "")
                invoice = invoice & "<vatDetails>" & cr
                invoice = invoice & "<vatNumber>" & OrgnrMomsreg & "</vatNumber>" & cr
                invoice = invoice & "<vatRegistration>Innehar F-skattebevis</vatRegistration>"
                invoice = invoice & "<homeTown>" & avi.hyresobjekt.Fastighet.Ägare.Ort & "</homeTown>" & cr
                invoice = invoice & "</vatDetails>" & cr
            ElseIf avi.hyresobjekt.Fastighet.Ägare.Momsreg = "" And avi.hyresgäst.Företag = True Then
                OrgnrMomsreg = avi.hyresobjekt.Fastighet.Ägare.Orgnummer
                OrgnrMomsreg = OrgnrMomsreg.Replace("-", "")
                invoice = invoice & "<vatDetails>" & cr
                invoice = invoice & "<vatNumber>SE" & OrgnrMomsreg & "01</vatNumber>" & cr
                invoice = invoice & "<homeTown>" & avi.hyresobjekt.Fastighet.Ägare.Ort & "</homeTown>" & cr
                invoice = invoice & "</vatDetails>" & cr
            End If
            invoice = invoice & "<postalAddress>" & cr
            invoice = invoice & "<name>" & nameOrdsammansat & "</name>" & cr
            invoice = invoice & "<street>" & firma & "</street>" & cr
            invoice = invoice & "<town postCode=" & och & avi.hyresobjekt.Fastighet.Ägare.Postnr & och & ">" & avi.hyresobjekt.Fastighet.Ägare.Ort & "</town>" & cr
            invoice = invoice & "</postalAddress>" & cr
            invoice = invoice & "<mainContact>" & cr
            If avi.hyresobjekt.Fastighet.Ägare.Telefon <> "" Then invoice = invoice & "<phone>" & avi.hyresobjekt.Fastighet.Ägare.Telefon & "</phone>" & cr
            If avi.hyresobjekt.Fastighet.Ägare.Telefax <> "" Then invoice = invoice & "<fax>" & avi.hyresobjekt.Fastighet.Ägare.Telefax & "</fax>" & cr
            If avi.hyresobjekt.Fastighet.Ägare.Epost <> "" Then invoice = invoice & "<email>" & avi.hyresobjekt.Fastighet.Ägare.Epost & "</email>" & cr
            If avi.hyresobjekt.Fastighet.Ägare.www <> "" Then invoice = invoice & "<URL>" & avi.hyresobjekt.Fastighet.Ägare.www & "</URL>" & cr
            invoice = invoice & "</mainContact>" & cr
            invoice = invoice & "<accounts>" & cr
            invoice = invoice & "<account type=" & och & sbggiro & och & ">" & bggironummer1 & "</account>" & cr
            invoice = invoice & "</accounts>" & cr
            invoice = invoice & "</seller>" & cr

            ' info om vem avin är till
            invoice = invoice & "<buyer id=" & och & bankgiro & och & " sellerID=" & och & bankgiro & och & ">" & cr
            Dim avireferens As String = ""

            If avi.avtal.bgcinvoice_adress_ref <> "" Then
                avireferens = avi.avtal.bgcinvoice_adress_ref
                avireferens = avireferens.Replace("&", "&amp;")
                avireferens = avireferens.Replace("´", "&apos;")
                avireferens = avireferens.Replace("'", "&apos;")
            ElseIf avi.avtal.avireferens <> "" Then
                avireferens = avi.avtal.avireferens
                avireferens = avireferens.Replace("&", "&amp;")
                avireferens = avireferens.Replace("´", "&apos;")
                avireferens = avireferens.Replace("'", "&apos;")
            Else
            End If
            If avi.avtal.bgcinvoice_adress_namn <> "" Then
                str1 = avi.avtal.bgcinvoice_adress_namn
                str1 = str1.Replace("&", "&amp;")
                str1 = str1.Replace("´", "&apos;")
                str1 = str1.Replace("'", "&apos;")
                invoice = invoice & "<name>" & str1 & "</name>" & cr
                If avi.hyresgäst.Företag = True Then
                    OrgnrMomsreg = avi.hyresgäst.Personnummer
                    OrgnrMomsreg = OrgnrMomsreg.Replace("-", "")
                    invoice = invoice & "<vatDetails>" & cr
                    invoice = invoice & "<vatNumber>SE" & OrgnrMomsreg & "01</vatNumber>" & cr
                    invoice = invoice & "<homeTown>" & avi.hyresobjekt.Fastighet.Ägare.Ort & "</homeTown>" & cr
                    invoice = invoice & "</vatDetails>" & cr
                End If
                invoice = invoice & "<postalAddress>" & cr
                invoice = invoice & "<name>" & str1 & "</name>" & cr
            Else
                invoice = invoice & "<name>" & namn & "</name>" & cr
                If avi.hyresgäst.Företag = True Then
                    OrgnrMomsreg = avi.hyresgäst.Personnummer
                    OrgnrMomsreg = OrgnrMomsreg.Replace("-", "")
                    invoice = invoice & "<vatDetails>" & cr
                    invoice = invoice & "<vatNumber>SE" & OrgnrMomsreg & "01</vatNumber>" & cr
                    invoice = invoice & "<homeTown>" & avi.hyresobjekt.Fastighet.Ägare.Ort & "</homeTown>" & cr
                    invoice = invoice & "</vatDetails>" & cr
                End If
                invoice = invoice & "<postalAddress>" & cr
                invoice = invoice & "<name>" & namn & "</name>" & cr
            End If
            ' kolla vad mottagaren önskar som referens
            If avireferens <> "" Then
                invoice = invoice & "<reference>" & avireferens & "</reference>" & cr
            End If
            If avi.avtal.bgcinvoice_adress_gata <> "" Then
                str1 = avi.avtal.bgcinvoice_adress_gata
                str1 = str1.Replace("&", "&amp;")
                str1 = str1.Replace("´", "&apos;")
                str1 = str1.Replace("'", "&apos;")
                invoice = invoice & "<street>" & str1 & "</street>" & cr
            Else
                invoice = invoice & "<street>" & avi.hyresobjekt.Adress.Adress & "</street>" & cr
            End If
            If avi.avtal.bgcinvoice_adress_postnr <> "" Then
                str1 = avi.avtal.bgcinvoice_adress_postnr
                str1 = str1.Replace("&", "&amp;")
                str1 = str1.Replace("´", "&apos;")
                str1 = str1.Replace("'", "&apos;")
                Dim str2 As String = avi.avtal.bgcinvoice_adress_ort
                str2 = str2.Replace("&", "&amp;")
                str2 = str2.Replace("´", "&apos;")
                str2 = str2.Replace("'", "&apos;")
                invoice = invoice & "<town postCode=" & och & str1 & och & ">" & str2 & "</town>" & cr
            Else
                invoice = invoice & "<town postCode=" & och & avi.hyresobjekt.Adress.Postnr & och & ">" & avi.hyresobjekt.Adress.Ort & "</town>" & cr
            End If

            invoice = invoice & "</postalAddress>" & cr
            invoice = invoice & "<contact>" & cr
            If avireferens <> "" Then
            Else
            End If
            invoice = invoice & "</contact>" & cr

            Try
                If Not avi.hyresgäst.bgcinvoice_efakturabank Is Nothing Then
                    If avi.hyresgäst.bgcinvoice_efakturabank.identitet <> "" Then
                        invoice = invoice & "<bankCustomer>" & cr
                        invoice = invoice & "<identifier type=" & och & "BE" & och & ">" & avi.hyresgäst.bgcinvoice_efakturaidentitet & "</identifier>" & cr
                        invoice = invoice & "<bank id= " & och & avi.hyresgäst.bgcinvoice_efakturabank.identitet & och & " code= " & och & avi.hyresgäst.bgcinvoice_efakturabank.kod & och & "> " & cr
                        invoice = invoice & "<name>" & avi.hyresgäst.bgcinvoice_efakturabank.Namn & "</name>" & cr
                        invoice = invoice & "</bank>" & cr
                        invoice = invoice & "<invoiceReference id= " & och & avi.ocr & och & "> " & cr
                        If avi.annatffdatum <> "" Then
                            If avi.annatffdatum <> avi.ffdatum Then
                                invoice = invoice & "<date>" & avi.annatffdatum & "</date>" & cr
                            Else
                                invoice = invoice & "<date>" & avi.ffdatum & "</date>" & cr
                            End If
                        Else
                            invoice = invoice & "<date>" & avi.ffdatum & "</date>" & cr
                        End If
                        invoice = invoice & "</invoiceReference>"
                        invoice = invoice & "<changeableAmount>true</changeableAmount>" & cr
                        invoice = invoice & "</bankCustomer>" & cr
                    Else
                        If avi.hyresgäst.Företag = False Then
                            invoice = invoice & "<bankCustomer>" & cr
                            invoice = invoice & "<identifier type=" & och & "BE" & och & "></identifier>" & cr
                            invoice = invoice & "<bank id= " & och & och & " code= " & och & och & "> " & cr
                            invoice = invoice & "<name></name>" & cr
                            invoice = invoice & "</bank>" & cr
                            invoice = invoice & "<invoiceReference id= " & och & avi.ocr & och & "> " & cr
                            If avi.annatffdatum <> "" Then
                                If avi.annatffdatum <> avi.ffdatum Then
                                    invoice = invoice & "<date>" & avi.annatffdatum & "</date>" & cr
                                Else
                                    invoice = invoice & "<date>" & avi.ffdatum & "</date>" & cr
                                End If
                            Else
                                invoice = invoice & "<date>" & avi.ffdatum & "</date>" & cr
                            End If
                            invoice = invoice & "</invoiceReference>"
                            invoice = invoice & "<changeableAmount>true</changeableAmount>" & cr
                            invoice = invoice & "</bankCustomer>" & cr
                        End If
                    End If
                ElseIf avi.hyresgäst.Företag = False Or avi.hyresgäst.bgcinvoice_intermediator Is Nothing Then
                    invoice = invoice & "<bankCustomer>" & cr
                    invoice = invoice & "<identifier type=" & och & "BE" & och & "></identifier>" & cr
                    invoice = invoice & "<bank id= " & och & och & " code= " & och & och & "> " & cr
                    invoice = invoice & "<name></name>" & cr
                    invoice = invoice & "</bank>" & cr
                    invoice = invoice & "<invoiceReference id= " & och & avi.ocr & och & "> " & cr
                    If avi.annatffdatum <> "" Then
                        If avi.annatffdatum <> avi.ffdatum Then
                            invoice = invoice & "<date>" & avi.annatffdatum & "</date>" & cr
                        Else
                            invoice = invoice & "<date>" & avi.ffdatum & "</date>" & cr
                        End If
                    Else
                        invoice = invoice & "<date>" & avi.ffdatum & "</date>" & cr
                    End If
                    invoice = invoice & "</invoiceReference>"
                    invoice = invoice & "<changeableAmount>true</changeableAmount>" & cr
                    invoice = invoice & "</bankCustomer>" & cr
                End If

            Catch ex As Exception
            End Try
            invoice = invoice & "</buyer>" & cr
            invoice = invoice & "<payment status=" & och & "unpaid" & och & ">" & cr
            If avi.annatffdatum <> "" Then
                If avi.annatffdatum <> avi.ffdatum Then
                    invoice = invoice & "<dueDate>" & avi.annatffdatum & "</dueDate>" & cr
                Else
                    invoice = invoice & "<dueDate>" & avi.ffdatum & "</dueDate>" & cr
                End If
            Else
                invoice = invoice & "<dueDate>" & avi.ffdatum & "</dueDate>" & cr
            End If

            If avi.avtal.Betsätt.ToUpper = "AG" Then
                invoice = invoice & "<method code=" & och & "EA" & och & "/>" & cr
            Else
                invoice = invoice & "<method code=" & och & "EG" & och & "/>" & cr
            End If
            If Not avi.avirader Is Nothing Then
                invoice = invoice & "<netAmount currency=" & och & "SEK" & och & ">" & nettobelopp & "</netAmount>" & cr
                invoice = invoice & "<vatAmount currency=" & och & "SEK" & och & ">" & moms & "</vatAmount>" & cr
                invoice = invoice & "<totalAmount currency=" & och & "SEK" & och & ">" & nettobelopp + moms & "</totalAmount>" & cr
            Else
                invoice = invoice & "<netAmount currency=" & och & "SEK" & och & ">" & nettobelopp & "</netAmount>" & cr
                invoice = invoice & "<vatAmount currency=" & och & "SEK" & och & ">" & moms & "</vatAmount>" & cr
                invoice = invoice & "<totalAmount currency=" & och & "SEK" & och & ">" & nettobelopp + moms & "</totalAmount>" & cr
            End If
            invoice = invoice & "</payment>" & cr

            invoice = invoice & "<epiDetails>" & cr
            invoice = invoice & "<identificationDetails date=" & och & Now.ToShortDateString & och & ">" & cr
            invoice = invoice & "</identificationDetails>" & cr
            invoice = invoice & "<beneficiary id=" & och & ppnrorgnr & och & ">" & cr
            invoice = invoice & "<account type=" & och & sbggiro & och & ">" & masgiro & "</account>" & cr
            invoice = invoice & "</beneficiary>" & cr
            invoice = invoice & "<paymentInstructions>" & cr
            invoice = invoice & "<remittanceID>" & avi.ocr & "</remittanceID>" & cr
            If Not avi.avirader Is Nothing Then
                invoice = invoice & "<instructedAmount currency=" & och & "SEK" & och & ">" & nettobelopp + moms & "</instructedAmount>" & cr
            Else
                invoice = invoice & "<instructedAmount currency=" & och & "SEK" & och & ">" & nettobelopp + moms & "</instructedAmount>" & cr
            End If
            If Not avi.hyresgäst.bgcinvoice_intermediator Is Nothing Then
                If avi.annatffdatum <> "" Then
                    If avi.annatffdatum <> avi.ffdatum Then
                        invoice = invoice & "<optionDate type=" & och & "SHA" & och & ">" & avi.annatffdatum & "</optionDate>" & cr
                    Else
                        invoice = invoice & "<optionDate type=" & och & "SHA" & och & ">" & avi.ffdatum & "</optionDate>" & cr
                    End If
                Else
                    invoice = invoice & "<optionDate type=" & och & "SHA" & och & ">" & avi.ffdatum & "</optionDate>" & cr
                End If
            Else
                If avi.annatffdatum <> "" Then
                    If avi.annatffdatum <> avi.ffdatum Then
                        invoice = invoice & "<optionDate type=" & och & "debit" & och & ">" & avi.annatffdatum & "</optionDate>" & cr
                    Else
                        invoice = invoice & "<optionDate type=" & och & "debit" & och & ">" & avi.ffdatum & "</optionDate>" & cr
                    End If
                Else
                    invoice = invoice & "<optionDate type=" & och & "debit" & och & ">" & avi.ffdatum & "</optionDate>" & cr
                End If

            End If
            invoice = invoice & "</paymentInstructions>" & cr
            invoice = invoice & "</epiDetails>" & cr
            invoice = invoice & "<printInfo id=" & och & avi.hyresobjekt.Fastighet.Ägare.bgcinvoice_avtalsorgnummer & och & ">" & cr
            invoice = invoice & "<copyCode>1</copyCode>" & cr
            invoice = invoice & "<exportFlag>false</exportFlag>" & cr
            invoice = invoice & "<languageCode>SE</languageCode>" & cr
            invoice = invoice & "<originalCode>1</originalCode>" & cr
            invoice = invoice & "<text></text>"
            Try
                If avi.hyresobjekt.Fastighet.Ägare.bgcinvoice_skickabrevsom = 0 Then
                    invoice = invoice & "<postage>A</postage>" & cr
                Else
                    invoice = invoice & "<postage>B</postage>" & cr
                End If
            Catch ex As Exception
                invoice = invoice & "<postage>A</postage>" & cr
            End Try
            invoice = invoice & "<layout>B2C02</layout>" & cr
            invoice = invoice & "</printInfo>" & cr

            If avi.hyresobjekt.Fastighet.Ägare.bgcinvoice_skrivutpdf = True Then
                Dim fil2 As String = ""
                fil2 = CreatedataFromPDF(avi.fil)
                If fil2 <> "" Then
                    Dim fil As String = ""
                    Dim filnamn() As String = avi.fil.Split("\")
                    For Each fildel As String In filnamn
                        fil = fildel
                    Next
                    invoice = invoice & "<enclosures>" & cr
                    invoice = invoice & "<enclosureDetails mimeCode=" & och & "PDF" & och & ">" & cr
                    invoice = invoice & "<encodedObject objectID=" & och & "B" & avi.nr & och & " format=" & och & "PDF" & och & " filename=" & och & fil & och & ">" & cr
                    invoice = invoice & "<data>" & cr
                    invoice = invoice & fil2 & cr
                    invoice = invoice & "</data>" & cr
                    invoice = invoice & "</encodedObject>" & cr
                    invoice = invoice & "</enclosureDetails>" & cr
                    invoice = invoice & "</enclosures>" & cr
                End If
            End If
            invoice = invoice & "</invoice>"
            Return invoice
        Catch ex As Exception
            MsgBox("Ett fel uppstod i Createavi" & cr & cr & ex.Message, MsgBoxStyle.Critical, "Fel")
            Return ""
        End Try

    End Function

End Class
