' Fills a Word template in place for a pledge-debt case. The file at filnm is opened with
' Aspose.Words, and its placeholder texts are replaced with values from the pantskuld object and
' its linked agreement, tenant, rental object, property and owner. Further values come from a
' Deposition row read through ADODB, and the result is saved over the same file. ReplaceBRFText
' does this in a fixed series of Try blocks, and the local variables set in the first block are
' shared by all later blocks. Ersätttext is a separate regex-based helper that replaces one
' placeholder in a plain string.
Imports System.Text.RegularExpressions

Imports Aspose.Words

Partial Public Class ContractDocumentFiller

    ''' <summary>
    ''' Returns doktext with every match of the pattern ersättext replaced by the text of
    ''' medtextfield. ersättext is used as a regular expression, so characters such as "[" or "."
    ''' act as pattern syntax. If the text is not found literally and starts with "_", all
    ''' underscores are dropped and the shorter pattern is used. For example, "_Namn_" becomes
    ''' "Namn", which then replaces every "Namn" in doktext.
    ''' </summary>
    Private Function Ersätttext(ByVal doktext As String, ByVal ersättext As String, ByVal medtextfield As Object) As String
        Dim ers As String = ""
        Dim ErsReg As Regex = Nothing
        Try
            ' A database NULL yields an empty replacement, so a NULL column removes the
            ' placeholder instead of leaving it.
            If medtextfield Is DBNull.Value Then
                ers = ""
            Else
                ers = CStr(medtextfield)
            End If
        Catch ex As Exception
            ' A value that CStr cannot convert also yields an empty replacement instead of an
            ' exception.
            ers = ""
        End Try
        ' The pattern is built before the literal check below, so an ersättext that is not a valid
        ' pattern throws here, outside the Try.
        ErsReg = New Regex(ersättext)
        '---------------vi kontrollerar om sökken finns hemma i doktext och kan ersätta den---------------------------------------------------------
        If doktext.IndexOf(ersättext) >= 0 Then
            ' The literal text is present, so the regex built above from the unchanged ersättext
            ' is kept.
            ersättext = ersättext
        Else
            '----------------------- om söktexten inte finns, och i ersätttextfältet vi börjar med _ ska dna bortaga alla _ och prova igen
            If ersättext.Substring(0, 1) = "_" Then
                ' Replace removes every underscore, including ones inside the name; for example,
                ' "_A_B_" becomes "AB".
                ersättext = ersättext.Replace("_", "")
                ErsReg = New Regex(ersättext)
            End If
        End If
        ' Regex.Replace substitutes all matches, and with no match doktext comes back unchanged.
        doktext = ErsReg.Replace(doktext, ers)
        Return doktext
    End Function

    ''' <summary>
    ''' Fills the template file filnm from ps and saves it back to the same path in Word .doc
    ''' format. Returns False when the license or template cannot be loaded, or when the main fill
    ''' block fails, in which case nothing is saved; otherwise it returns True. Placeholders whose
    ''' data is missing stay in the document as typed.
    ''' </summary>
    Public Function ReplaceBRFText(ByVal filnm As String, ByVal ps As cl_skapa.pantskuld) As Boolean
        ' Object och variabler avsedda för att använda Aspose.Words
        Dim aspoyg As Aspose.Words.License = New Aspose.Words.License

        Dim anteckning As String = ""

        Dim dok As Document = Nothing

        Dim docBuilder As DocumentBuilder

        Dim sektionvändning As String = "\v"

        Dim SqlStr As String = ""
        Dim RS As ADODB.Recordset = Nothing

        Dim fast As cl_skapa.Fastighet
        Dim fastägare As cl_skapa.Fastägare
        Dim avt As cl_skapa.avtal = Nothing
        Dim hg As cl_skapa.hyresgäst = Nothing
        Dim ho As cl_skapa.hyresobjekt = Nothing
        Dim lk As cl_skapa.extkontakt = Nothing

        ' A failure while opening the template is shown and False is returned. Other failures here
        ' are only shown, and the later blocks work with whatever was set before the error.
        Try

            ' The license is loaded by file name. If this throws, dok is still Nothing, so the
            ' Catch below returns False before any template work.
            aspoyg.SetLicense("Aspose.Words.lic")

            ' The document is read from filnm and written back to the same path at the end, so the
            ' template file itself is overwritten.
            dok = New Document(filnm)
            docBuilder = New DocumentBuilder(dok)

            'Local values kan fyllas i till en början
            avt = ps.avt

            ho = ps.ho

            ' If ps.ho is Nothing, this line throws. fast, fastägare and hg then stay Nothing, and
            ' their blocks below are skipped.
            fast = ho.Fastighet
            fastägare = ho.Fastighet.Ägare

            If avt Is Nothing = False Then
                ' Only the first tenant of the agreement is used, for every HG and Sty
                ' placeholder.
                hg = avt.Hyresgäster(0)
            End If

            lk = ps.långivare

        Catch ex As Exception
            MsgBox("Ett fel uppstod: " & ex.Message, MsgBoxStyle.Critical, "Fel när mall öppnas")
            ' dok is Nothing only when SetLicense or the Document constructor failed. A later
            ' failure in this block carries on with the loaded document.
            If dok Is Nothing Then Return False
        End Try

        Try

            ' Date and time use the current culture's short formats. In each Range.Replace call,
            ' the two False arguments turn off case matching and whole-word matching.
            dok.Range.Replace("_Datum_", Now.ToShortDateString, False, False)
            dok.Range.Replace("_Klockslag_", Now.ToShortTimeString, False, False)

        Catch ex As Exception

        End Try


        Try

            ' Values are read straight from ps and ps.långivare. If ps.långivare is Nothing, the
            ' first access throws, and the empty Catch leaves every remaining bracketed
            ' placeholder unreplaced; the later blocks still run.
            dok.Range.Replace("[Period]", ps.period, False, False)
            dok.Range.Replace("[Pantnr]", ps.pantnr, False, False)
            dok.Range.Replace("[Pantskuld]", ps.skuld, False, False)
            dok.Range.Replace("[Panthavarenamn]", ps.långivare.Namn, False, False)
            dok.Range.Replace("[Panthavareadress]", ps.långivare.Adress, False, False)
            dok.Range.Replace("[Panthavarepostnr]", ps.långivare.Postnr, False, False)
            dok.Range.Replace("[Panthavareort]", ps.långivare.Ort, False, False)
            dok.Range.Replace("[Panthavareorgnummer]", ps.långivare.Orgnummer, False, False)
            dok.Range.Replace("[Panthavaretelefon]", ps.långivare.Telefonvx, False, False)
            dok.Range.Replace("[Panthavareepost]", ps.långivare.Epost, False, False)
            dok.Range.Replace("[Panthavaremobil]", ps.långivare.Mobil, False, False)

        Catch ex As Exception

        End Try

        ' An exception not caught inside this block, for example from a Nothing ho.Typ or
        ' ho.Adress, jumps to the Catch at its end. The document is then not saved and False is
        ' returned.
        Try
            '########################################################################################################################################
            If hg Is Nothing = False Then 'HG

                dok.Range.Replace("_HGNamn_", hg.Namn, False, False)
                dok.Range.Replace("_HGAttention_", hg.attention, False, False)
                dok.Range.Replace("_HGPersonnummer_", hg.Personnummer, False, False)
                ' Without an address, the three HG address placeholders are left as they are.
                If hg.Adress IsNot Nothing Then
                    dok.Range.Replace("_HGAdress_", hg.Adress.Adress, False, False)
                    dok.Range.Replace("_HGPostnr_", hg.Adress.Postnr, False, False)
                    dok.Range.Replace("_HGOrt_", hg.Adress.Ort, False, False)
                End If
                dok.Range.Replace("_HGArbtelefon_", hg.Arbetstelefon, False, False)
                dok.Range.Replace("_HGEpost_", hg.epost, False, False)
                dok.Range.Replace("_HGFax_", hg.fax, False, False)
                dok.Range.Replace("_HGHemtelefon_", hg.Hemtelefon, False, False)
                dok.Range.Replace("_HGMobil_", hg.Mobil, False, False)
                dok.Range.Replace("_HGPortal_Användarnamn_", hg.hgportal_användarnamn, False, False)
                dok.Range.Replace("_HGPortal_Lösenord_", hg.hgportal_lösenord, False, False)
            End If
            '########################################################################################################################################
            If ho Is Nothing = False Then 'HO

                dok.Range.Replace("_HONamn_", ho.Namn, False, False)
                dok.Range.Replace("_HOArea_", ho.Storlek, False, False)
                dok.Range.Replace("_HOVåning_", ho.Våning, False, False)
                dok.Range.Replace("_HOHyra_", ho.Hyra, False, False)
                dok.Range.Replace("_HOLghnr_", ho.Lghnr, False, False)
                dok.Range.Replace("_HOTyp_", ho.Typ.Namn, False, False)
                dok.Range.Replace("_HOKategori_", ho.Kategori.Namn, False, False)
                anteckning = ho.anteckning

                ' A failure of this one replacement is swallowed, so the remaining HO, Fast and ÄG
                ' placeholders are still filled.
                Try

                    dok.Range.Replace("_HOAnteckning_", anteckning, False, False)
                Catch ex As Exception

                End Try


                dok.Range.Replace("_HOGata_", ho.Adress.Adress, False, False)
                dok.Range.Replace("_HOPostnr_", ho.Adress.Postnr, False, False)
                dok.Range.Replace("_HOOrt_", ho.Adress.Ort, False, False)
                dok.Range.Replace("_HOAdressGata_", ho.Adress.Adress, False, False)
                dok.Range.Replace("_HOAdressPostnr_", ho.Adress.Postnr, False, False)
                dok.Range.Replace("_HOAdressOrt_", ho.Adress.Ort, False, False)

                '---------------------------------------------------------------------------------------------------------
                dok.Range.Replace("_FastNr_", ho.Fastighet.Nr, False, False)
                ' The Fast and ÄG placeholders are filled here from ho.Fastighet and its Ägare,
                ' which are the same objects later held in fast and fastägare.
                dok.Range.Replace("_FastNamn_", ho.Fastighet.Namn, False, False)
                dok.Range.Replace("_FastKst_", ho.Fastighet.Kst, False, False)

                Try
                    dok.Range.Replace("_FastAnteckning_", ho.Fastighet.anteckning, False, False)
                Catch ex As Exception

                End Try


                dok.Range.Replace("_FastBg_", ho.Fastighet.bankgiro, False, False)
                dok.Range.Replace("_FastPg_", ho.Fastighet.plusgiro, False, False)

                dok.Range.Replace("_ÄGNamn_", ho.Fastighet.Ägare.Namn, False, False)
                dok.Range.Replace("_ÄGOrgnr_", ho.Fastighet.Ägare.Orgnummer, False, False)
                dok.Range.Replace("_ÄGEpost_", ho.Fastighet.Ägare.Epost, False, False)
                dok.Range.Replace("_ÄGAdress_", ho.Fastighet.Ägare.Adress, False, False)
                dok.Range.Replace("_ÄGOrt_", ho.Fastighet.Ägare.Ort, False, False)
                dok.Range.Replace("_ÄGPostnr_", ho.Fastighet.Ägare.Postnr, False, False)
                dok.Range.Replace("_ÄGTelefax_", ho.Fastighet.Ägare.Telefax, False, False)
                dok.Range.Replace("_ÄGTelefon_", ho.Fastighet.Ägare.Telefon, False, False)
                dok.Range.Replace("_ÄGMobil_", ho.Fastighet.Ägare.Mobil, False, False)
                dok.Range.Replace("_ÄGPg_", ho.Fastighet.Ägare.Plusgiro, False, False)
                dok.Range.Replace("_ÄGBg_", ho.Fastighet.Ägare.Bankgiro, False, False)
                dok.Range.Replace("_ÄGBolag_", ho.Fastighet.Ägare.bolag, False, False)
                dok.Range.Replace("_ÄGWww_", ho.Fastighet.Ägare.www, False, False)

            End If
            '########################################################################################################################################

            If fast Is Nothing = False Then 'Fastighet

                ' fast was taken from ho.Fastighet, so after the HO block these placeholders have
                ' normally been replaced already and these calls find nothing left to replace.
                dok.Range.Replace("_FastNr_", fast.Nr, False, False)
                dok.Range.Replace("_FastNamn_", fast.Namn, False, False)

                dok.Range.Replace("_FastKst_", fast.Kst, False, False)

                Try
                    dok.Range.Replace("_FastAnteckning_", fast.anteckning, False, False)
                Catch ex As Exception

                End Try


                dok.Range.Replace("_FastBg_", fast.bankgiro, False, False)
                dok.Range.Replace("_FastPg_", fast.plusgiro, False, False)

            End If
            '#########################################################################################################################################
            If fastägare Is Nothing = False Then 'ÄG

                dok.Range.Replace("_ÄGNamn_", fastägare.Namn, False, False)
                dok.Range.Replace("_ÄGOrgnr_", fastägare.Orgnummer, False, False)
                dok.Range.Replace("_ÄGEpost_", fastägare.Epost, False, False)
                dok.Range.Replace("_ÄGAdress_", fastägare.Adress, False, False)
                dok.Range.Replace("_ÄGOrt_", fastägare.Ort, False, False)
                dok.Range.Replace("_ÄGPostnr_", fastägare.Postnr, False, False)
                dok.Range.Replace("_ÄGTelefax_", fastägare.Telefax, False, False)
                dok.Range.Replace("_ÄGTelefon_", fastägare.Telefon, False, False)
                dok.Range.Replace("_ÄGMobil_", fastägare.Mobil, False, False)
                dok.Range.Replace("_ÄGPg_", fastägare.Plusgiro, False, False)
                dok.Range.Replace("_ÄGBg_", fastägare.Bankgiro, False, False)
                dok.Range.Replace("_ÄGBolag_", fastägare.bolag, False, False)
                dok.Range.Replace("_ÄGWww_", fastägare.www, False, False)

                ' The Brf placeholders are filled only when both the owner's brf flag and the
                ' global progsetting.brf are True.
                If fastägare.brf = True And progsetting.brf = True Then

                    dok.Range.Replace("_Brf_bildades_", fastägare.föreningskapad, False, False)
                    dok.Range.Replace("_Brf_ekplan_", fastägare.ekonomiskplan, False, False)

                    If fastägare.ekförvaltare Is Nothing = False Then
                        dok.Range.Replace("_Brf_ekförvnamn_", fastägare.ekförvaltare.Namn, False, False)
                        dok.Range.Replace("_Brf_ekförvadress_", fastägare.ekförvaltare.Adress, False, False)
                        dok.Range.Replace("_Brf_ekförvpostnr_", fastägare.ekförvaltare.Postnr, False, False)
                        dok.Range.Replace("_Brf_ekförvort_", fastägare.ekförvaltare.Ort, False, False)
                        dok.Range.Replace("_Brf_ekförvorgnr_", fastägare.ekförvaltare.Orgnummer, False, False)
                        dok.Range.Replace("_Brf_ekförvtelefonvx_", fastägare.ekförvaltare.Telefonvx, False, False)
                        dok.Range.Replace("_Brf_ekförvtelefondirekt_", fastägare.ekförvaltare.Telefonvx, False, False)
                        dok.Range.Replace("_Brf_ekförvfaxt_", fastägare.ekförvaltare.Telefonvx, False, False)
                        dok.Range.Replace("_Brf_ekförvepost_", fastägare.ekförvaltare.Epost, False, False)
                    End If

                    If fastägare.tekförvaltare Is Nothing = False Then
                        dok.Range.Replace("_Brf_tekförvnamn_", fastägare.tekförvaltare.Namn, False, False)
                        dok.Range.Replace("_Brf_tekförvadress_", fastägare.tekförvaltare.Adress, False, False)
                        dok.Range.Replace("_Brf_tekförvpostnr_", fastägare.tekförvaltare.Postnr, False, False)
                        dok.Range.Replace("_Brf_tekförvort_", fastägare.tekförvaltare.Ort, False, False)
                        dok.Range.Replace("_Brf_tekförvorgnr_", fastägare.tekförvaltare.Orgnummer, False, False)
                        dok.Range.Replace("_Brf_tekförvtelefonvx_", fastägare.tekförvaltare.Telefonvx, False, False)
                        dok.Range.Replace("_Brf_tekförvtelefondirekt_", fastägare.tekförvaltare.Telefonvx, False, False)
                        dok.Range.Replace("_Brf_tekförvfaxt_", fastägare.tekförvaltare.Telefonvx, False, False)
                        dok.Range.Replace("_Brf_tekförvepost_", fastägare.tekförvaltare.Epost, False, False)
                    End If

                    ' styrelse is only tested for Nothing. The Sty placeholders take their values
                    ' from the tenant hg, and nothing is written when hg is Nothing.
                    If fastägare.styrelse Is Nothing = False Then

                        If hg Is Nothing = False Then
                            dok.Range.Replace("_Sty_namn_", hg.Namn, False, False)
                            If hg.Adress IsNot Nothing Then
                                dok.Range.Replace("_Sty_adress_", hg.Adress.Adress, False, False)
                                dok.Range.Replace("_Sty_postnr_", hg.Adress.Postnr, False, False)
                                dok.Range.Replace("_Sty_ort_", hg.Adress.Ort, False, False)
                            End If
                            dok.Range.Replace("_Sty_epost_", hg.epost, False, False)
                            dok.Range.Replace("_Sty_uppgift_", hg.uppgift, False, False)
                            dok.Range.Replace("_Sty_telefon_", hg.Hemtelefon, False, False)

                        End If

                    End If
                End If

            End If
            '##################################################################################################################################################
            If avt Is Nothing = False Then 'Avtal

                Dim aviflagga As Boolean = True
                Dim aviptr As Integer = 1
                Dim avdel As String = ""
                Dim stencil As String = ""
                Dim rad As String = ""
                Dim ind1 As Integer

                ' In VB a Nothing Aviadress compares equal to "", so it also takes the Else
                ' branch.
                If avt.Aviadress <> "" Then

                    ' Trim also strips leading and trailing CR and LF, so the remainder never ends
                    ' with vbCrLf, and the last line is written through the Exit Do branch.
                    ' Example: "Anna", "Gatan 1" and "123 45 Ort" joined by vbCrLf fill
                    ' _AvtAviadress1_ to _AvtAviadress3_ and leave aviptr at 3.
                    avdel = avt.Aviadress.Trim

                    ind1 = 1
                    ' Two CRLFs in a row make IndexOf return 0. That fills the current placeholder
                    ' with an empty line and the loop goes on with the remainder.
                    Do While ind1 >= 0

                        ind1 = avdel.IndexOf(vbCrLf)

                        If ind1 >= 0 Then

                            rad = avdel.Substring(0, ind1)

                            dok.Range.Replace("_AvtAviadress" & aviptr & "_", rad, False, False)

                            ' Skips the two characters of vbCrLf. ind1 + 2 never exceeds the
                            ' length, because IndexOf found both characters.
                            avdel = avdel.Substring(ind1 + 2, avdel.Length - (ind1 + 2))

                        Else

                            ' ind1 is -1 here, so the test reduces to a non-empty remainder. An
                            ' Aviadress made only of whitespace trims to "", writes nothing, and
                            ' leaves the loop with aviptr at 2 because ind1 is -1.
                            If ind1 <= 0 And avdel.Length > 0 Then

                                rad = avdel

                                dok.Range.Replace("_AvtAviadress" & aviptr & "_", rad, False, False)
                                ' Exit Do skips the increment, so aviptr still names the slot just
                                ' filled.
                                Exit Do
                            End If
                        End If


                        aviptr = aviptr + 1

                    Loop



                Else
                    ' The fallback address is the first tenant's name, the object's street, and
                    ' the postal code and city joined by a space. aviptr stays 1 on this path.
                    dok.Range.Replace("_AvtAviadress1_", avt.Hyresgäster(0).Namn, False, False)
                    dok.Range.Replace("_AvtAviadress2_", avt.Hyresobjekt.Adress.Adress, False, False)
                    dok.Range.Replace("_AvtAviadress3_", avt.Hyresobjekt.Adress.Postnr + " " + avt.Hyresobjekt.Adress.Ort, False, False)
                End If

                ' Clears the remaining slots up to 7 so no placeholder text is printed. Slots
                ' already replaced no longer match and are unaffected. Address lines beyond seven
                ' still fill _AvtAviadress8_ and higher if the template has them.
                For ind1 = aviptr To 7

                    dok.Range.Replace("_AvtAviadress" & ind1 & "_", "", False, False)

                Next

                dok.Range.Replace("_AvtHGnamn_", avt.Hyresgäster(0).Namn, False, False)
                dok.Range.Replace("_AvtUppstid_", avt.Upps.Namn, False, False)
                dok.Range.Replace("_AvtFörltid_", avt.Förl.Namn, False, False)
                dok.Range.Replace("_AvtTom_", avt.Tom, False, False)
                dok.Range.Replace("_AvtFrom_", avt.From, False, False)

                dok.Range.Replace("_AvtAvisätt_", avt.Avisätt.Namn, False, False)
                dok.Range.Replace("_AvtBetsätt_", avt.Betsätt, False, False)
                dok.Range.Replace("_AvtNr_", avt.Nr, False, False)
                ' The Uppsagt flag is printed as the Swedish text "Ja" or "Nej".
                If avt.Uppsagt = True Then
                    dok.Range.Replace("_Avt_Uppsagt_", "Ja", False, False)
                Else
                    dok.Range.Replace("_Avt_Uppsagt_", "Nej", False, False)
                End If

                'hämta deposition
                SqlStr = "SELECT * FROM Deposition WHERE [Avtals-ID] = " & avt.ID & ";"
                RS = New ADODB.Recordset
                ' Uses the shared connection Conn and reads only the first matching row. An error
                ' while opening is not caught here; it ends the fill with False and no save.
                RS.Open(SqlStr, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                If RS.EOF = False Then

                    ' An error while reading any field is swallowed. The later Deposition
                    ' placeholders of this row then stay unreplaced, and the recordset is still
                    ' closed below.
                    Try

                        If RS.Fields("OrgBelopp").Value Is DBNull.Value = False Then

                            ' The original amount is filled only when the column is not NULL.
                            ' Belopp below is filled under the same check.
                            dok.Range.Replace("_AvtDepositionUrsprBelopp_", RS.Fields("OrgBelopp").Value, False, False)
                        End If


                        If RS.Fields("Belopp").Value Is DBNull.Value = False Then
                            dok.Range.Replace("_AvtDepositionBelopp_", RS.Fields("Belopp").Value, False, False)
                        End If

                        ' Either of the two literal mask strings is treated like NULL, so a blank
                        ' date field prints "Ej Inbetald". The value is compared as a string.
                        If RS.Fields("Inbetald").Value Is DBNull.Value = False AndAlso RS.Fields("Inbetald").Value <> "____-__-__" AndAlso RS.Fields("Inbetald").Value <> "    -  -" Then
                            dok.Range.Replace("_AvtDepositionInbetald_", RS.Fields("Inbetald").Value, False, False)
                        Else
                            dok.Range.Replace("_AvtDepositionInbetald_", "Ej Inbetald", False, False)
                        End If
                        ' The same rule applies to the repayment date: NULL or either mask string
                        ' prints "Ej återbetald".
                        If RS.Fields("återbetaldnär").Value Is DBNull.Value = False AndAlso RS.Fields("återbetaldnär").Value <> "____-__-__" AndAlso RS.Fields("återbetaldnär").Value <> "    -  -" Then
                            dok.Range.Replace("_AvtDepositionÅterbetald_", RS.Fields("återbetaldnär").Value, False, False)
                        Else
                            dok.Range.Replace("_AvtDepositionÅterbetald_", "Ej återbetald", False, False)
                        End If

                        If RS.Fields("Notering").Value Is DBNull.Value = False Then
                            dok.Range.Replace("_AvtDepositionNotering_", RS.Fields("Notering").Value, False, False)
                        End If
                    Catch ex As Exception

                    End Try

                End If
                ' Runs whether or not a row was found, so the recordset opened above is closed
                ' before the avt.deposition values are used.
                RS.Close()
                RS = Nothing
                ' These repayment fields come from the deposition object on avt, not from the
                ' Deposition row, and are written only when that object exists.
                ' _AvtDepositionRänta_ receives åter_belopp.
                If avt.deposition Is Nothing = False Then
                    dok.Range.Replace("_AvtDepositionRänta_", avt.deposition.åter_belopp, False, False)
                    dok.Range.Replace("_AvtDepositionKontoinnehavare_", avt.deposition.åter_innehavare, False, False)
                    dok.Range.Replace("_AvtDepositionBank_", avt.deposition.åter_bank, False, False)
                    dok.Range.Replace("_AvtDepositionClearing_", avt.deposition.åter_clearing, False, False)

                    dok.Range.Replace("_AvtDepositionKonto_", avt.deposition.åter_konto, False, False)
                End If

            End If
            '##########################################################################################################################
            dok.Save(filnm, SaveFormat.Doc)

            ' Reaching this line means the save above succeeded. The file at filnm now holds the
            ' filled document in .doc format, whatever its original extension was.
            dok = Nothing


        Catch ex As Exception
            ' Any failure in the fill block, including the save, is shown and returns False.
            ' Replacements made before the failure existed only in memory and are not written.
            MsgBox("Ett fel uppstod: " & ex.Message, MsgBoxStyle.Critical, "Fel när brev skapas")
            Return False
        End Try
        ' True is returned once the document has been filled and saved. A failure in that block
        ' is reported through a message box and returns False.
        Return True
    End Function
End Class
