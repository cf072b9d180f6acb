' Fills rental contract and letter templates with data about tenants, rental objects, properties,
' owners and agreements. ReplaceTextStycke works on plain text: it swaps underscore-delimited
' tokens with String.Replace, one after another, and fills each group of tokens only when its
' source object is not Nothing. The Insert methods write into named Aspose.Words form fields of an
' already loaded document, with one tenant method and one object method per template kind. A
' template that needs both kinds of data takes one call of each, and the two calls write to
' different field names. Each Insert method returns True when all its writes succeed; otherwise it
' shows a message box and returns False.
Imports System
Imports Microsoft.VisualBasic
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.Export.Pdf
Imports GrapeCity.ActiveReports.Data

Partial Public Class ContractDocumentFiller

    ''' <summary>
    ''' Replaces the tokens in txt and returns the result; every parameter may be Nothing, which
    ''' skips its group. Because each Replace consumes its token, the first group that fills a token
    ''' wins. If both ho and fa are given, _FastNr_ takes ho.Fastighet.Nr, and fa's replacement then
    ''' finds nothing; the same holds for ho's owner against äg. Any exception discards all
    ''' replacements and returns an empty string.
    ''' </summary>
    Public Function ReplaceTextStycke(ByVal txt As String, avt As cl_skapa.avtal, hg As cl_skapa.hyresgäst, ho As hyresobjekt, fa As cl_skapa.Fastighet, äg As cl_skapa.Fastägare) As String
        Try
            If hg IsNot Nothing Then
                txt = txt.Replace("_HGNamn_", hg.Namn)
                txt = txt.Replace("_HGRegkod_", hg.hgportal_kod)
                txt = txt.Replace("_HGAttention_", hg.attention)
                txt = txt.Replace("_HGPersonnummer_", hg.Personnummer)
                ' Without an address object the address tokens stay in the text as written.
                If hg.Adress IsNot Nothing Then
                    txt = txt.Replace("_HGAdress_", hg.Adress.Adress)
                    txt = txt.Replace("_HGPostnr_", hg.Adress.Postnr)
                    txt = txt.Replace("_HGOrt_", hg.Adress.Ort)
                End If
                ' A Nothing value passed as the replacement removes the token, since
                ' String.Replace treats a null new value as empty.
                txt = txt.Replace("_HGArbtelefon_", hg.Arbetstelefon)
                txt = txt.Replace("_HGEpost_", hg.epost)
                txt = txt.Replace("_HGFax_", hg.fax)
                txt = txt.Replace("_HGHemtelefon_", hg.Hemtelefon)
                txt = txt.Replace("_HGMobil_", hg.Mobil)
                txt = txt.Replace("_HGPortal_Användarnamn_", hg.hgportal_användarnamn)
                txt = txt.Replace("_HGPortal_Lösenord_", hg.hgportal_lösenord)

            End If
            If ho IsNot Nothing Then
                txt = txt.Replace("_HONamn_", ho.Namn)
                txt = txt.Replace("_HOArea_", ho.Storlek)
                txt = txt.Replace("_HOVåning_", ho.Våning)
                txt = txt.Replace("_HOHyra_", ho.Hyra)
                txt = txt.Replace("_HOLghnr_", ho.Lghnr)
                ' Typ and Kategori must be set, or the exception handler returns an empty string
                ' for the whole text.
                txt = txt.Replace("_HOTyp_", ho.Typ.Namn)
                txt = txt.Replace("_HOKategori_", ho.Kategori.Namn)
                txt = txt.Replace("_HOAnteckning_", ho.anteckning)
                If ho.Adress IsNot Nothing Then
                    txt = txt.Replace("_HOGata_", ho.Adress.Adress)
                    txt = txt.Replace("_HOPostnr_", ho.Adress.Postnr)
                    txt = txt.Replace("_HOOrt_", ho.Adress.Ort)
                    ' The _HOAdress*_ tokens repeat the plain _HO*_ address tokens, so templates
                    ' may use either spelling.
                    txt = txt.Replace("_HOAdressGata_", ho.Adress.Adress)
                    txt = txt.Replace("_HOAdressPostnr_", ho.Adress.Postnr)
                    txt = txt.Replace("_HOAdressOrt_", ho.Adress.Ort)
                End If
                ' The property and its owner are reached through ho, so ho.Fastighet and its Ägare
                ' must exist whenever ho is given.
                txt = txt.Replace("_FastNr_", ho.Fastighet.Nr)
                txt = txt.Replace("_FastNamn_", ho.Fastighet.Namn)
                txt = txt.Replace("_FastKst_", ho.Fastighet.Kst)
                txt = txt.Replace("_FastAnteckning_", ho.Fastighet.anteckning)
                txt = txt.Replace("_FastBg_", ho.Fastighet.bankgiro)
                txt = txt.Replace("_FastPg_", ho.Fastighet.plusgiro)

                txt = txt.Replace("_ÄGNamn_", ho.Fastighet.Ägare.Namn)
                txt = txt.Replace("_ÄGOrgnr_", ho.Fastighet.Ägare.Orgnummer)
                txt = txt.Replace("_ÄGEpost_", ho.Fastighet.Ägare.Epost)
                txt = txt.Replace("_ÄGAdress_", ho.Fastighet.Ägare.Adress)
                txt = txt.Replace("_ÄGOrt_", ho.Fastighet.Ägare.Ort)
                txt = txt.Replace("_ÄGPostnr_", ho.Fastighet.Ägare.Postnr)
                txt = txt.Replace("_ÄGTelefax_", ho.Fastighet.Ägare.Telefax)
                txt = txt.Replace("_ÄGTelefon_", ho.Fastighet.Ägare.Telefon)
                txt = txt.Replace("_ÄGMobil_", ho.Fastighet.Ägare.Mobil)
                txt = txt.Replace("_ÄGPg_", ho.Fastighet.Ägare.Plusgiro)
                txt = txt.Replace("_ÄGBg_", ho.Fastighet.Ägare.Bankgiro)
                txt = txt.Replace("_ÄGBolag_", ho.Fastighet.Ägare.bolag)
                txt = txt.Replace("_ÄGWww_", ho.Fastighet.Ägare.www)
            End If
            ' Only fills _Fast*_ tokens still left after the ho block, which happens when ho is
            ' Nothing.
            If fa IsNot Nothing Then
                txt = txt.Replace("_FastNr_", fa.Nr)
                txt = txt.Replace("_FastNamn_", fa.Namn)
                txt = txt.Replace("_FastKst_", fa.Kst)
                txt = txt.Replace("_FastAnteckning_", fa.anteckning)
                txt = txt.Replace("_FastBg_", fa.bankgiro)
                txt = txt.Replace("_FastPg_", fa.plusgiro)
            End If
            ' Like the fa block, these owner tokens only take effect when ho did not already fill
            ' them.
            If äg IsNot Nothing Then
                txt = txt.Replace("_ÄGNamn_", äg.Namn)
                txt = txt.Replace("_ÄGOrgnr_", äg.Orgnummer)
                txt = txt.Replace("_ÄGEpost_", äg.Epost)
                txt = txt.Replace("_ÄGAdress_", äg.Adress)
                txt = txt.Replace("_ÄGOrt_", äg.Ort)
                txt = txt.Replace("_ÄGPostnr_", äg.Postnr)
                txt = txt.Replace("_ÄGTelefax_", äg.Telefax)
                txt = txt.Replace("_ÄGTelefon_", äg.Telefon)
                txt = txt.Replace("_ÄGMobil_", äg.Mobil)
                txt = txt.Replace("_ÄGPg_", äg.Plusgiro)
                txt = txt.Replace("_ÄGBg_", äg.Bankgiro)
                txt = txt.Replace("_ÄGBolag_", äg.bolag)
                txt = txt.Replace("_ÄGWww_", äg.www)
                ' Both the owner's brf flag and the program-wide progsetting.brf must be True;
                ' otherwise every _Brf_ and _Sty_ token stays in the text.
                If äg.brf = True And progsetting.brf = True Then
                    txt = txt.Replace("_Brf_bildades_", äg.föreningskapad)
                    txt = txt.Replace("_Brf_ekplan_", äg.ekonomiskplan)
                    If äg.ekförvaltare IsNot Nothing Then
                        txt = txt.Replace("_Brf_ekförvnamn_", äg.ekförvaltare.Namn)
                        txt = txt.Replace("_Brf_ekförvadress_", äg.ekförvaltare.Adress)
                        txt = txt.Replace("_Brf_ekförvpostnr_", äg.ekförvaltare.Postnr)
                        txt = txt.Replace("_Brf_ekförvort_", äg.ekförvaltare.Ort)
                        txt = txt.Replace("_Brf_ekförvorgnr_", äg.ekförvaltare.Orgnummer)
                        txt = txt.Replace("_Brf_ekförvtelefonvx_", äg.ekförvaltare.Telefonvx)
                        txt = txt.Replace("_Brf_ekförvtelefondirekt_", äg.ekförvaltare.Telefonvx)
                        txt = txt.Replace("_Brf_ekförvfaxt_", äg.ekförvaltare.Telefonvx)
                        txt = txt.Replace("_Brf_ekförvepost_", äg.ekförvaltare.Epost)
                    End If
                    'texten tekförvaltaren
                    If äg.tekförvaltare IsNot Nothing Then
                        txt = txt.Replace("_Brf_tekförvnamn_", äg.tekförvaltare.Namn)
                        txt = txt.Replace("_Brf_tekförvadress_", äg.tekförvaltare.Adress)
                        txt = txt.Replace("_Brf_tekförvpostnr_", äg.tekförvaltare.Postnr)
                        txt = txt.Replace("_Brf_tekförvort_", äg.tekförvaltare.Ort)
                        txt = txt.Replace("_Brf_tekförvorgnr_", äg.tekförvaltare.Orgnummer)
                        txt = txt.Replace("_Brf_tekförvtelefonvx_", äg.tekförvaltare.Telefonvx)
                        txt = txt.Replace("_Brf_tekförvtelefondirekt_", äg.tekförvaltare.Telefonvx)
                        txt = txt.Replace("_Brf_tekförvfaxt_", äg.tekförvaltare.Telefonvx)
                        txt = txt.Replace("_Brf_tekförvepost_", äg.tekförvaltare.Epost)
                    End If
                    ' äg.styrelse only has to be non-Nothing to enable the _Sty_ tokens; their
                    ' values come from the tenant hg, not from the board object.
                    If äg.styrelse IsNot Nothing Then
                        If hg IsNot Nothing Then
                            txt = txt.Replace("_Sty_namn_", hg.Namn)
                            If hg.Adress IsNot Nothing Then
                                txt = txt.Replace("_Sty_adress_", hg.Adress.Adress)
                                txt = txt.Replace("_Sty_postnr_", hg.Adress.Postnr)
                                txt = txt.Replace("_Sty_ort_", hg.Adress.Ort)
                            End If
                            txt = txt.Replace("_Sty_epost_", hg.epost)
                            txt = txt.Replace("_Sty_uppgift_", hg.uppgift)
                            txt = txt.Replace("_Sty_telefon_", hg.Hemtelefon)
                        End If
                    End If
                End If
            End If

            ' Agreement tokens, including up to seven numbered notice-address lines.
            If avt IsNot Nothing Then
                Dim giltig As Boolean = True

                ' count is the number of the next _AvtAviadressN_ slot and is shared with the
                ' cleanup loop below.
                Dim count As Integer = 1
                Dim add2 As String
                add2 = ""
                Dim avitext As String = ""
                Dim avitext2 As String = ""
                Dim pp As Integer
                ' In VB a Nothing string equals "", so an agreement without a notice address takes
                ' the Else branch. Trim also drops leading and trailing CR and LF, so no empty
                ' first or last line is produced.
                If avt.Aviadress <> "" Then
                    avitext = avt.Aviadress.Trim

                    ' Each CRLF-separated line of the notice address fills the next numbered
                    ' placeholder. For example, "A" CRLF "B" CRLF "C" fills _AvtAviadress1_ to
                    ' _AvtAviadress3_ and leaves count at 3. An empty line fills its placeholder
                    ' with an empty line.
                    pp = 1
                    ' pp starts at 1 only so the loop is entered. A whitespace-only address trims
                    ' to empty, matches neither branch and ends the loop with count at 2, so slot
                    ' 1 keeps its token.
                    While pp >= 0
                        pp = avitext.IndexOf(vbCrLf)
                        If pp >= 0 Then
                            avitext2 = avitext.Substring(0, pp)

                            txt = txt.Replace("_AvtAviadress" & count & "_", avitext2)
                            ' Skips past the two characters of the CRLF pair to the start of the
                            ' next line.
                            avitext = avitext.Substring(pp + 2, avitext.Length - (pp + 2))
                        ElseIf pp <= 0 And avitext.Length > 0 Then
                            avitext2 = avitext
                            txt = txt.Replace("_AvtAviadress" & count & "_", avitext2)
                            Exit While
                        End If
                        count = count + 1
                    End While

                Else
                    ' Builds the default three-line address from the first tenant and the object's
                    ' address. This needs a non-empty Hyresgäster list and an object with an
                    ' Adress, else the whole result becomes empty.
                    txt = txt.Replace("_AvtAviadress1_", avt.Hyresgäster(0).Namn)
                    txt = txt.Replace("_AvtAviadress2_", avt.Hyresobjekt.Adress.Adress)
                    txt = txt.Replace("_AvtAviadress3_", avt.Hyresobjekt.Adress.Postnr & " " & avt.Hyresobjekt.Adress.Ort)

                End If
                ' Blanks every slot from count through 7. A three-line address leaves count at 3,
                ' so slots 3 to 7 are replaced; slot 3 is already filled and stays unchanged.
                ' After the Else branch count is still 1, and slots 1 to 3 are likewise already
                ' filled. Lines beyond seven fill slots this loop never clears.
                For pp = count To 7
                    txt = txt.Replace("_AvtAviadress" & pp & "_", "")

                Next
                ' Only the first tenant of the agreement is used.
                txt = txt.Replace("_AvtHGnamn_", avt.Hyresgäster(0).Namn)
                txt = txt.Replace("_AvtUppstid_", avt.Upps.Namn)
                txt = txt.Replace("_AvtFörltid_", avt.Förl.Namn)
                txt = txt.Replace("_AvtTom_", avt.Tom)
                txt = txt.Replace("_AvtFrom_", avt.From)
                txt = txt.Replace("_AvtAvisätt_", avt.Avisätt.Namn)
                txt = txt.Replace("_AvtBetsätt_", avt.Betsätt)
                txt = txt.Replace("_AvtNr_", avt.Nr)
                ' Writes the cancelled flag as Swedish yes or no.
                If avt.Uppsagt = True Then
                    txt = txt.Replace("_Avt_Uppsagt_", "Ja")
                Else
                    txt = txt.Replace("_Avt_Uppsagt_", "Nej")
                End If
            End If
            ' Assigning to the function name sets the return value, which End Function then
            ' returns.
            ReplaceTextStycke = txt
        Catch ex As Exception
            ' Reports the error to the user and returns an empty string instead of partly filled
            ' text.
            MsgBox("Ett fel uppstod: " & ex.Message, MsgBoxStyle.Critical, "Fel när brev skapas")
            txt = ""
            Return txt
        End Try
    End Function
    ''' <summary>
    ''' Fills the tenant fields of the apartment contract; HGNamn and UnderHGNamn both get the name.
    ''' Returns False after a message if any write throws, for example when hg is Nothing.
    ''' </summary>
    Public Function InsertHGInLghKon(ByVal doc As Aspose.Words.Document, ByVal hg As cl_skapa.hyresgäst) As Boolean
        Dim builder As New Aspose.Words.DocumentBuilder(doc)
        Try
            doc.Range.FormFields("HGNamn").SetTextInputValue(hg.Namn)
            doc.Range.FormFields("UnderHGNamn").SetTextInputValue(hg.Namn)
            doc.Range.FormFields("HGPernummer").SetTextInputValue(hg.Personnummer)
            If hg.Adress IsNot Nothing Then
                ' Street, postal code and city are joined with single spaces. Without an address
                ' object the field keeps its template value.
                doc.Range.FormFields("HGAdress").SetTextInputValue(hg.Adress.Adress & " " & hg.Adress.Postnr & " " & hg.Adress.Ort)
            End If
            doc.Range.FormFields("HGTelefon").SetTextInputValue(hg.Hemtelefon)
            doc.Range.FormFields("HGEpost").SetTextInputValue(hg.epost)

            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när hyresgästuppgifterna skulle skrivas")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Fills the owner, garage and rent fields of the garage contract. When ho is Nothing it falls
    ''' back to the agreement's object. If both are Nothing, the first field write throws inside Try
    ''' and the method returns False.
    ''' </summary>
    Public Function InsertHOInGarageKon(ByVal doc As Aspose.Words.Document, ByVal ho As hyresobjekt, ByVal avt As cl_skapa.avtal) As Boolean
        Dim builder As New Aspose.Words.DocumentBuilder(doc)
        If ho Is Nothing And avt IsNot Nothing Then
            ho = avt.Hyresobjekt
        End If
        Try

            ' The owner comes from ho.Fastighet.Ägare, so the object must have a property with an
            ' owner.
            doc.Range.FormFields("FÄNamn").SetTextInputValue(ho.Fastighet.Ägare.Namn)
            doc.Range.FormFields("FÄOrgnummer").SetTextInputValue(ho.Fastighet.Ägare.Orgnummer)
            doc.Range.FormFields("FÄAdress").SetTextInputValue(ho.Fastighet.Ägare.Adress & " " & ho.Fastighet.Ägare.Postnr & " " & ho.Fastighet.Ägare.Ort)
            doc.Range.FormFields("FÄTelefon").SetTextInputValue(ho.Fastighet.Ägare.Telefon)
            doc.Range.FormFields("FÄTelefax").SetTextInputValue(ho.Fastighet.Ägare.Telefax)
            doc.Range.FormFields("FÄEpost").SetTextInputValue(ho.Fastighet.Ägare.Epost)
            doc.Range.FormFields("BG").SetTextInputValue(ho.Fastighet.Ägare.Bankgiro)
            doc.Range.FormFields("PG").SetTextInputValue(ho.Fastighet.Ägare.Plusgiro)
            doc.Range.FormFields("Garageadress").SetTextInputValue(ho.Adress.Adress & " " & ho.Adress.Postnr & " " & ho.Adress.Ort)
            doc.Range.FormFields("Garagenr").SetTextInputValue(ho.Lghnr)
            ' The loop walks the rows in list order and overwrites hyr on each row whose From
            ' compares at or before today's short date string. The result is the last qualifying
            ' row in the list, not necessarily the one with the latest date. For example,
            ' qualifying rows with amounts 1000 then 1200 give 1200.
            Dim hyr As Double = 0
            If avt IsNot Nothing Then
                For Each r As cl_skapa.avtalsrad In avt.Rader
                    If r.From <= Date.Now.ToShortDateString.ToString Then
                        hyr = r.Belopp
                    End If
                Next


                doc.Range.FormFields("From").SetTextInputValue(avt.From)
                doc.Range.FormFields("Tom").SetTextInputValue(avt.Tom)
                doc.Range.FormFields("Uppstid").SetTextInputValue(avt.Upps.Namn)
                doc.Range.FormFields("Förltid").SetTextInputValue(avt.Förl.Namn)
                ' Clears the checkbox first, so a box checked in the template shows only when this
                ' agreement has an index.
                doc.Range.FormFields("IndexX").Checked = False
                If avt.index IsNot Nothing Then
                    doc.Range.FormFields("IndexX").Checked = True
                End If
            End If
            ' A rent of 0 means either no row qualified, no agreement was given, or the qualifying
            ' amount was 0; in every such case the object's base rent is used.
            If hyr = 0 Then
                hyr = ho.Hyra
            End If

            ' CStr formats the amount with the current culture's number format.
            doc.Range.FormFields("AvtHyra").SetTextInputValue(CStr(hyr))

            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när hyresobjektsuppgifterna skulle skrivas")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Tenant fields of the garage contract; the same as the apartment version but without the
    ''' UnderHGNamn field.
    ''' </summary>
    Public Function InsertHGInGarageKon(ByVal doc As Aspose.Words.Document, ByVal hg As cl_skapa.hyresgäst) As Boolean
        Dim builder As New Aspose.Words.DocumentBuilder(doc)
        Try
            doc.Range.FormFields("HGNamn").SetTextInputValue(hg.Namn)
            doc.Range.FormFields("HGPernummer").SetTextInputValue(hg.Personnummer)
            If hg.Adress IsNot Nothing Then
                doc.Range.FormFields("HGAdress").SetTextInputValue(hg.Adress.Adress & " " & hg.Adress.Postnr & " " & hg.Adress.Ort)
            End If
            doc.Range.FormFields("HGTelefon").SetTextInputValue(hg.Hemtelefon)
            doc.Range.FormFields("HGEpost").SetTextInputValue(hg.epost)

            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när hyresgästuppgifterna skulle skrivas")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same flow as the garage object method, with the object address and number going to the
    ''' Bilplats fields. The fallback to avt.Hyresobjekt, the rent choice over the rows and the
    ''' index checkbox all work the same way.
    ''' </summary>
    Public Function InsertHOInPPlatsKon(ByVal doc As Aspose.Words.Document, ByVal ho As hyresobjekt, ByVal avt As cl_skapa.avtal) As Boolean
        Dim builder As New Aspose.Words.DocumentBuilder(doc)
        If ho Is Nothing And avt IsNot Nothing Then
            ho = avt.Hyresobjekt
        End If
        Try

            doc.Range.FormFields("FÄNamn").SetTextInputValue(ho.Fastighet.Ägare.Namn)
            doc.Range.FormFields("FÄOrgnummer").SetTextInputValue(ho.Fastighet.Ägare.Orgnummer)
            doc.Range.FormFields("FÄAdress").SetTextInputValue(ho.Fastighet.Ägare.Adress & " " & ho.Fastighet.Ägare.Postnr & " " & ho.Fastighet.Ägare.Ort)
            doc.Range.FormFields("FÄTelefon").SetTextInputValue(ho.Fastighet.Ägare.Telefon)
            doc.Range.FormFields("FÄTelefax").SetTextInputValue(ho.Fastighet.Ägare.Telefax)
            doc.Range.FormFields("FÄEpost").SetTextInputValue(ho.Fastighet.Ägare.Epost)
            doc.Range.FormFields("BG").SetTextInputValue(ho.Fastighet.Ägare.Bankgiro)
            doc.Range.FormFields("PG").SetTextInputValue(ho.Fastighet.Ägare.Plusgiro)
            doc.Range.FormFields("Bilplatsadress").SetTextInputValue(ho.Adress.Adress & " " & ho.Adress.Postnr & " " & ho.Adress.Ort)
            doc.Range.FormFields("Bilplatsnr").SetTextInputValue(ho.Lghnr)

            ' Rent selection is the same as in the garage method: the last qualifying row wins,
            ' and 0 falls back to ho.Hyra.
            Dim hyr As Double = 0
            If avt IsNot Nothing Then
                For Each r As cl_skapa.avtalsrad In avt.Rader
                    If r.From <= Date.Now.ToShortDateString.ToString Then
                        hyr = r.Belopp
                    End If
                Next
                doc.Range.FormFields("From").SetTextInputValue(avt.From)
                doc.Range.FormFields("Tom").SetTextInputValue(avt.Tom)
                doc.Range.FormFields("Uppstid").SetTextInputValue(avt.Upps.Namn)
                doc.Range.FormFields("Förltid").SetTextInputValue(avt.Förl.Namn)
                ' Reset before setting, as in the garage method.
                doc.Range.FormFields("IndexX").Checked = False
                If avt.index IsNot Nothing Then
                    doc.Range.FormFields("IndexX").Checked = True
                End If
            End If
            If hyr = 0 Then
                hyr = ho.Hyra
            End If

            doc.Range.FormFields("AvtHyra").SetTextInputValue(CStr(hyr))

            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när hyresobjektsuppgifterna skulle skrivas")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Tenant fields of the parking contract, identical to the garage version.
    ''' </summary>
    Public Function InsertHGInPPlatsKon(ByVal doc As Aspose.Words.Document, ByVal hg As cl_skapa.hyresgäst) As Boolean
        Dim builder As New Aspose.Words.DocumentBuilder(doc)
        Try
            doc.Range.FormFields("HGNamn").SetTextInputValue(hg.Namn)
            doc.Range.FormFields("HGPernummer").SetTextInputValue(hg.Personnummer)
            If hg.Adress IsNot Nothing Then
                doc.Range.FormFields("HGAdress").SetTextInputValue(hg.Adress.Adress & " " & hg.Adress.Postnr & " " & hg.Adress.Ort)

            End If
            doc.Range.FormFields("HGTelefon").SetTextInputValue(hg.Hemtelefon)
            doc.Range.FormFields("HGEpost").SetTextInputValue(hg.epost)

            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när hyresgästuppgifterna skulle skrivas")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The commercial-premises guarantee template takes only the tenant's name and personal
    ''' identity number.
    ''' </summary>
    Public Function InsertHGInBorgenLokalKon(ByVal doc As Aspose.Words.Document, ByVal hg As cl_skapa.hyresgäst) As Boolean
        Dim builder As New Aspose.Words.DocumentBuilder(doc)
        Try
            doc.Range.FormFields("HGNamn").SetTextInputValue(hg.Namn)
            doc.Range.FormFields("HGPernummer").SetTextInputValue(hg.Personnummer)
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när hyresgästuppgifterna skulle skrivas")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The housing guarantee template takes only the tenant's name.
    ''' </summary>
    Public Function InsertHGInBorgenBostadKon(ByVal doc As Aspose.Words.Document, ByVal hg As cl_skapa.hyresgäst) As Boolean
        Dim builder As New Aspose.Words.DocumentBuilder(doc)
        Try
            doc.Range.FormFields("HGNamn").SetTextInputValue(hg.Namn)
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när hyresgästuppgifterna skulle skrivas")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Fills the owner, premises, start date and guarantor fields of the commercial guarantee
    ''' template, with the same ho fallback as the other object methods. The owner's address and
    ''' giro numbers are not written here.
    ''' </summary>
    Public Function InsertHOInBorgenLokalKon(ByVal doc As Aspose.Words.Document, ByVal ho As hyresobjekt, ByVal avt As cl_skapa.avtal) As Boolean
        Dim builder As New Aspose.Words.DocumentBuilder(doc)
        If ho Is Nothing And avt IsNot Nothing Then
            ho = avt.Hyresobjekt
        End If
        Try

            doc.Range.FormFields("FÄNamn").SetTextInputValue(ho.Fastighet.Ägare.Namn)
            doc.Range.FormFields("FÄOrgnummer").SetTextInputValue(ho.Fastighet.Ägare.Orgnummer)
            doc.Range.FormFields("FÄTelefon").SetTextInputValue(ho.Fastighet.Ägare.Telefon)
            doc.Range.FormFields("FÄTelefax").SetTextInputValue(ho.Fastighet.Ägare.Telefax)
            doc.Range.FormFields("FÄEpost").SetTextInputValue(ho.Fastighet.Ägare.Epost)

            ' ho.Adress is used without a Nothing check, so an object without an address makes the
            ' method return False.
            doc.Range.FormFields("LokalAdress").SetTextInputValue(ho.Adress.Adress & " " & ho.Adress.Postnr & " " & ho.Adress.Ort)
            ' The premises name field takes the object's type name.
            doc.Range.FormFields("Lokalnamn").SetTextInputValue(ho.Typ.Namn)
            doc.Range.FormFields("Fastighet").SetTextInputValue(ho.Fastighet.Namn)

            If avt IsNot Nothing Then
                doc.Range.FormFields("Avtalfrom").SetTextInputValue(avt.From)


                ' Only borgensman1 is written. The guarantor's street is followed by a comma,
                ' unlike the space-joined addresses elsewhere.
                If avt.borgen IsNot Nothing Then
                    doc.Range.FormFields("BorgenNamn").SetTextInputValue(avt.borgen.borgensman1.Namn)
                    doc.Range.FormFields("BorgenPernummer").SetTextInputValue(avt.borgen.borgensman1.Personnummer)
                    If avt.borgen.borgensman1.Adress IsNot Nothing Then
                        doc.Range.FormFields("BorgenAdress").SetTextInputValue(avt.borgen.borgensman1.Adress.Adress & ", " & avt.borgen.borgensman1.Adress.Postnr & " " & avt.borgen.borgensman1.Adress.Ort)
                    End If
                    doc.Range.FormFields("BorgenTelefon").SetTextInputValue(avt.borgen.borgensman1.Hemtelefon)
                    ' The fax field is written only when set; the other guarantor fields are
                    ' written even when Nothing.
                    If avt.borgen.borgensman1.fax IsNot Nothing Then
                        doc.Range.FormFields("BorgenTelefax").SetTextInputValue(avt.borgen.borgensman1.fax)
                    End If
                    doc.Range.FormFields("BorgenEpost").SetTextInputValue(avt.borgen.borgensman1.epost)

                End If

            End If

            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när hyresobjektsuppgifterna skulle skrivas")
            Return False
        End Try
    End Function
End Class
