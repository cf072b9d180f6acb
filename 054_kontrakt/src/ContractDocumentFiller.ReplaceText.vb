' Fills a Word contract template with tenant, rental object, property, owner and contract data,
' writes the result back over the same file and can then open it. Placeholders of the form _Name_
' are replaced one call at a time through the Aspose.Words document range. Values come from the
' passed objects or, when some of them are Nothing, from related objects reached through the
' contract and the rental object. A placeholder is gone once it has been replaced, so the order of
' the blocks decides which source wins when the same placeholder is filled twice. Deposit figures
' come from a Deposition table read through the ADODB connection Conn, and errors are shown to the
' user in message boxes instead of being thrown.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports ADODB
Imports cl_skapa
Imports System.Net.Mail
Imports Aspose.Words
Imports DocumentFormat.OpenXml.Spreadsheet
Imports DocumentFormat.OpenXml.Office2010.Excel
Imports DocumentFormat.OpenXml.Wordprocessing
Imports GrapeCity.ActiveReports.Export
Imports ADODB.FieldStatusEnum
Imports GrapeCity.ActiveReports

Partial Public Class ContractDocumentFiller


    ''' <summary>
    ''' Returns False only when the main filling or saving block throws. An error while loading the
    ''' template shows a message but does not end the method. In that case doc stays Nothing, the
    ''' date step fails silently, and the first Replace in the main block throws, so the user sees a
    ''' second message and False is returned. filnm is both the template that is read and the file
    ''' that is written. The four entity parameters may be Nothing; missing ones are derived from
    ''' avt and ho where possible.
    ''' </summary>
    Function ReplaceText(ByVal filnm As String, ByVal avt As avtal, ByVal hg As hyresgäst, ByVal ho As hyresobjekt, ByVal fa As Fastighet, ByVal äg As Fastägare, Optional ByVal öppna As Boolean = True) As Boolean
        Dim License As Aspose.Words.License = New Aspose.Words.License
        Dim strMsg As String = ""
        Dim doc As Aspose.Words.Document = Nothing
        Dim br As String = "\v"
        Dim sql As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Dim builder As Aspose.Words.DocumentBuilder
        Try
            ' The license is looked up by the file name Aspose.Words.lic. An exception here or
            ' while loading the template goes to the message in the handler below.
            License.SetLicense("Aspose.Words.lic")
            doc = New Aspose.Words.Document(filnm)
            builder = New Aspose.Words.DocumentBuilder(doc)
            ' A missing tenant is taken from the contract as the first entry of avt.Hyresgäster,
            ' and a missing rental object as avt.Hyresobjekt. Objects passed in explicitly are
            ' kept.
            If avt IsNot Nothing And hg Is Nothing Then
                hg = avt.Hyresgäster(0)
            End If
            If avt IsNot Nothing And ho Is Nothing Then
                ho = avt.Hyresobjekt
            End If
            If fa Is Nothing And ho IsNot Nothing Then
                fa = ho.Fastighet
            End If

            ' When ho exists, the owner comes from the rental object's property even if a
            ' different fa was passed separately.
            If äg Is Nothing And ho IsNot Nothing Then
                äg = ho.Fastighet.Ägare
            ElseIf äg Is Nothing And fa IsNot Nothing Then
                äg = fa.Ägare
            End If

        Catch ex As Exception
            MsgBox("Ett fel uppstod: " & ex.Message, MsgBoxStyle.Critical, "Fel när mall öppnas")
        End Try
        Try
            ' Date and time use the current culture's short formats. Any failure here is ignored
            ' so the rest of the filling still runs.
            doc.Range.Replace("_Datum_", Now.ToShortDateString, False, False)
            doc.Range.Replace("_Klockslag_", Now.ToShortTimeString, False, False)
        Catch ex As Exception

        End Try
        Try


            ' Tenant markers are filled only when a tenant is known; otherwise they stay in the
            ' saved document.
            If hg IsNot Nothing Then
                doc.Range.Replace("_HGNamn_", hg.Namn, False, False)
                doc.Range.Replace("_HGAttention_", hg.attention, False, False)
                doc.Range.Replace("_HGPersonnummer_", hg.Personnummer, False, False)
                doc.Range.Replace("_HGRegkod_", hg.hgportal_kod, False, False)
                ' If an address value is missing, one of these calls throws. The error is
                ' swallowed, so the address markers from the failing call onward stay unfilled.
                Try
                    doc.Range.Replace("_HGAdress_", hg.Adress.Adress, False, False)
                    doc.Range.Replace("_HGPostnr_", hg.Adress.Postnr, False, False)
                    doc.Range.Replace("_HGOrt_", hg.Adress.Ort, False, False)
                Catch ex As Exception

                End Try
                doc.Range.Replace("_HGArbtelefon_", hg.Arbetstelefon, False, False)
                doc.Range.Replace("_HGEpost_", hg.epost, False, False)
                doc.Range.Replace("_HGFax_", hg.fax, False, False)
                doc.Range.Replace("_HGHemtelefon_", hg.Hemtelefon, False, False)
                doc.Range.Replace("_HGMobil_", hg.Mobil, False, False)
                doc.Range.Replace("_HGPortal_Användarnamn_", hg.hgportal_användarnamn, False, False)
                doc.Range.Replace("_HGPortal_Lösenord_", hg.hgportal_lösenord, False, False)

            End If
            If ho IsNot Nothing Then
                doc.Range.Replace("_HONamn_", ho.Namn, False, False)
                doc.Range.Replace("_HOArea_", ho.Storlek, False, False)
                doc.Range.Replace("_HOVåning_", ho.Våning, False, False)
                doc.Range.Replace("_HOHyra_", ho.Hyra, False, False)
                doc.Range.Replace("_HOLghnr_", ho.Lghnr, False, False)
                doc.Range.Replace("_HOTyp_", ho.Typ.Namn, False, False)
                doc.Range.Replace("_HOKategori_", ho.Kategori.Namn, False, False)
                ' The note has its own Try, so a failure with it does not end the rest of the
                ' rental object block.
                strMsg = ho.anteckning
                Try
                    doc.Range.Replace("_HOAnteckning_", strMsg, False, False)
                Catch e As Exception
                End Try

                ' _HOGata_ and _HOAdressGata_, and likewise the Postnr and Ort pairs, are two
                ' marker names for the same address values.
                doc.Range.Replace("_HOGata_", ho.Adress.Adress, False, False)
                doc.Range.Replace("_HOExtra_", ho.extra, False, False)
                doc.Range.Replace("_HOPostnr_", ho.Adress.Postnr, False, False)
                doc.Range.Replace("_HOOrt_", ho.Adress.Ort, False, False)

                doc.Range.Replace("_HOAdressGata_", ho.Adress.Adress, False, False)
                doc.Range.Replace("_HOAdressPostnr_", ho.Adress.Postnr, False, False)
                doc.Range.Replace("_HOAdressOrt_", ho.Adress.Ort, False, False)
                ' Property and owner markers are filled here from the rental object's own property
                ' first. A replaced marker no longer exists, so the later fa and äg blocks only
                ' fill markers still left. A separately passed fa or äg therefore does not
                ' override these values when ho is known.
                doc.Range.Replace("_FastNr_", ho.Fastighet.Nr, False, False)

                doc.Range.Replace("_FastNamn_", ho.Fastighet.Namn, False, False)
                doc.Range.Replace("_FastKst_", ho.Fastighet.Kst, False, False)
                Try
                    doc.Range.Replace("_FastAnteckning_", ho.Fastighet.anteckning, False, False)
                Catch ex As Exception

                End Try

                doc.Range.Replace("_FastBg_", ho.Fastighet.bankgiro, False, False)
                doc.Range.Replace("_FastPg_", ho.Fastighet.plusgiro, False, False)
                doc.Range.Replace("_ÄGNamn_", ho.Fastighet.Ägare.Namn, False, False)
                doc.Range.Replace("_ÄGOrgnr_", ho.Fastighet.Ägare.Orgnummer, False, False)
                doc.Range.Replace("_ÄGEpost_", ho.Fastighet.Ägare.Epost, False, False)
                doc.Range.Replace("_ÄGAdress_", ho.Fastighet.Ägare.Adress, False, False)
                doc.Range.Replace("_ÄGOrt_", ho.Fastighet.Ägare.Ort, False, False)
                doc.Range.Replace("_ÄGPostnr_", ho.Fastighet.Ägare.Postnr, False, False)
                doc.Range.Replace("_ÄGTelefax_", ho.Fastighet.Ägare.Telefax, False, False)
                doc.Range.Replace("_ÄGTelefon_", ho.Fastighet.Ägare.Telefon, False, False)
                doc.Range.Replace("_ÄGMobil_", ho.Fastighet.Ägare.Mobil, False, False)
                doc.Range.Replace("_ÄGPg_", ho.Fastighet.Ägare.Plusgiro, False, False)
                doc.Range.Replace("_ÄGBg_", ho.Fastighet.Ägare.Bankgiro, False, False)
                doc.Range.Replace("_ÄGBolag_", ho.Fastighet.Ägare.bolag, False, False)
                doc.Range.Replace("_ÄGWww_", ho.Fastighet.Ägare.www, False, False)
            End If
            ' This block mainly has an effect when no rental object was available, for example
            ' when only fa was passed; otherwise its markers are already gone.
            If fa IsNot Nothing Then


                doc.Range.Replace("_FastNr_", fa.Nr, False, False)
                doc.Range.Replace("_FastNamn_", fa.Namn, False, False)
                doc.Range.Replace("_FastKst_", fa.Kst, False, False)
                Try
                    doc.Range.Replace("_FastAnteckning_", fa.anteckning, False, False)
                Catch ex As Exception

                End Try
                doc.Range.Replace("_FastBg_", fa.bankgiro, False, False)
                doc.Range.Replace("_FastPg_", fa.plusgiro, False, False)

            End If
            ' As with fa, the general owner markers here only fill what the rental object block
            ' left. The cooperative markers below are filled only in this block.
            If äg IsNot Nothing Then
                doc.Range.Replace("_ÄGNamn_", äg.Namn, False, False)
                doc.Range.Replace("_ÄGOrgnr_", äg.Orgnummer, False, False)
                doc.Range.Replace("_ÄGEpost_", äg.Epost, False, False)
                doc.Range.Replace("_ÄGAdress_", äg.Adress, False, False)
                doc.Range.Replace("_ÄGOrt_", äg.Ort, False, False)
                doc.Range.Replace("_ÄGPostnr_", äg.Postnr, False, False)
                doc.Range.Replace("_ÄGTelefax_", äg.Telefax, False, False)
                doc.Range.Replace("_ÄGTelefon_", äg.Telefon, False, False)
                doc.Range.Replace("_ÄGMobil_", äg.Mobil, False, False)
                doc.Range.Replace("_ÄGPg_", äg.Plusgiro, False, False)
                doc.Range.Replace("_ÄGBg_", äg.Bankgiro, False, False)
                doc.Range.Replace("_ÄGBolag_", äg.bolag, False, False)
                doc.Range.Replace("_ÄGWww_", äg.www, False, False)
                ' Cooperative markers need both the owner's brf flag and the program-wide
                ' progsetting.brf flag to be True.
                If äg.brf = True And progsetting.brf = True Then
                    doc.Range.Replace("_Brf_bildades_", äg.föreningskapad, False, False)
                    doc.Range.Replace("_Brf_ekplan_", äg.ekonomiskplan, False, False)
                    ' Each manager's markers are filled only when that manager object exists;
                    ' otherwise they remain in the document.
                    If äg.ekförvaltare IsNot Nothing Then
                        doc.Range.Replace("_Brf_ekförvnamn_", äg.ekförvaltare.Namn, False, False)
                        doc.Range.Replace("_Brf_ekförvadress_", äg.ekförvaltare.Adress, False, False)
                        doc.Range.Replace("_Brf_ekförvpostnr_", äg.ekförvaltare.Postnr, False, False)
                        doc.Range.Replace("_Brf_ekförvort_", äg.ekförvaltare.Ort, False, False)
                        doc.Range.Replace("_Brf_ekförvorgnr_", äg.ekförvaltare.Orgnummer, False, False)
                        doc.Range.Replace("_Brf_ekförvtelefonvx_", äg.ekförvaltare.Telefonvx, False, False)
                        doc.Range.Replace("_Brf_ekförvtelefondirekt_", äg.ekförvaltare.Telefonvx, False, False)
                        doc.Range.Replace("_Brf_ekförvfaxt_", äg.ekförvaltare.Telefonvx, False, False)
                        doc.Range.Replace("_Brf_ekförvepost_", äg.ekförvaltare.Epost, False, False)
                    End If
                    If äg.tekförvaltare IsNot Nothing Then
                        doc.Range.Replace("_Brf_tekförvnamn_", äg.tekförvaltare.Namn, False, False)
                        doc.Range.Replace("_Brf_tekförvadress_", äg.tekförvaltare.Adress, False, False)
                        doc.Range.Replace("_Brf_tekförvpostnr_", äg.tekförvaltare.Postnr, False, False)
                        doc.Range.Replace("_Brf_tekförvort_", äg.tekförvaltare.Ort, False, False)
                        doc.Range.Replace("_Brf_tekförvorgnr_", äg.tekförvaltare.Orgnummer, False, False)
                        doc.Range.Replace("_Brf_tekförvtelefonvx_", äg.tekförvaltare.Telefonvx, False, False)
                        doc.Range.Replace("_Brf_tekförvtelefondirekt_", äg.tekförvaltare.Telefonvx, False, False)
                        doc.Range.Replace("_Brf_tekförvfaxt_", äg.tekförvaltare.Telefonvx, False, False)
                        doc.Range.Replace("_Brf_tekförvepost_", äg.tekförvaltare.Epost, False, False)
                    End If
                    ' The board markers take their values from the tenant hg. styrelse only has to
                    ' be non-Nothing for them to be filled, and the address markers also need
                    ' hg.Adress.
                    If äg.styrelse IsNot Nothing Then
                        If hg IsNot Nothing Then
                            doc.Range.Replace("_Sty_namn_", hg.Namn, False, False)
                            If hg.Adress IsNot Nothing Then
                                doc.Range.Replace("_Sty_adress_", hg.Adress.Adress, False, False)
                                doc.Range.Replace("_Sty_postnr_", hg.Adress.Postnr, False, False)
                                doc.Range.Replace("_Sty_ort_", hg.Adress.Ort, False, False)
                            End If
                            doc.Range.Replace("_Sty_epost_", hg.epost, False, False)
                            doc.Range.Replace("_Sty_uppgift_", hg.uppgift, False, False)
                            doc.Range.Replace("_Sty_telefon_", hg.Hemtelefon, False, False)
                        End If
                    End If
                End If
            End If
            ' Contract markers are filled in this order: yearly amount, billing address lines,
            ' guarantors, contract fields and deposit details.
            If avt IsNot Nothing Then
                Dim foretaxt As Boolean = True
                ' rc is the number of the next billing address marker to fill and starts at 1.
                Dim ij As Integer, rc As Integer = 1
                Dim radbelopp As Double = 0
                Dim aviSatt As String = "", strText As String = "", rh As String = ""
                If avt.Rader IsNot Nothing Then
                    ' The amount is chosen for a reference date: the contract start when it lies
                    ' after today, otherwise today. A row applies when it starts on or before that
                    ' date and either ends on or after it or has one of the two open-ended Tom
                    ' values. When several rows apply, the last one in the list wins, because the
                    ' loop does not stop early.
                    If avt.From > Now.ToShortDateString Then
                        For Each rad As avtalsrad In avt.Rader
                            If rad.From <= avt.From And (rad.Tom >= avt.From Or rad.Tom = "____-__-__" Or rad.Tom = "9998-12-31") Then
                                radbelopp = rad.Belopp
                            End If
                        Next
                    Else
                        For Each rad As avtalsrad In avt.Rader
                            If rad.From <= Now.ToShortDateString And (rad.Tom >= Now.ToShortDateString Or rad.Tom = "____-__-__" Or rad.Tom = "9998-12-31") Then
                                radbelopp = rad.Belopp
                            End If
                        Next

                    End If

                End If
                ' radbelopp stays 0 when there are no rows or none applies, and 0 is then written
                ' as the yearly amount.
                doc.Range.Replace("_AvtÅrsBelopp_", radbelopp, False, False)
                If radbelopp > 0 Then
                    ' The monthly amount is rounded half up by adding 0.5 before Fix. For 10000
                    ' over 12 months, 833.33 + 0.5 gives 833; for 12006 over 12, 1000.5 + 0.5
                    ' gives 1001. It is written only for a positive yearly amount, so otherwise
                    ' the marker remains.
                    doc.Range.Replace("_AvtMånadsBelopp_", Fix(radbelopp / avt.månader + 0.5), False, False)
                End If
                ' Each CRLF-separated line of the billing address goes to _AvtAviadress1_,
                ' _AvtAviadress2_ and so on, e.g. three lines fill 1 to 3 and leave rc at 3. A
                ' blank line inside the text fills its placeholder with an empty line.
                If avt.Aviadress <> "" Then
                    ' Trim removes leading and trailing line breaks, so the text ends on a
                    ' non-empty line. ij is set to 1 only so that the loop is entered.
                    aviSatt = avt.Aviadress.Trim
                    ij = 1
                    While ij >= 0
                        ij = aviSatt.IndexOf(vbCrLf)
                        If ij >= 0 Then
                            rh = aviSatt.Substring(0, ij)
                            doc.Range.Replace("_AvtAviadress" & rc & "_", rh, False, False)
                            ' The line just written and its two-character CRLF are cut off before
                            ' the next search.
                            aviSatt = aviSatt.Substring(ij + 2, aviSatt.Length - (ij + 2))
                        ElseIf ij <= 0 And aviSatt.Length > 0 Then
                            rh = aviSatt
                            doc.Range.Replace("_AvtAviadress" & rc & "_", rh, False, False)
                            Exit While
                        End If

                        rc = rc + 1
                    End While

                Else
                    doc.Range.Replace("_AvtAviadress1_", avt.Hyresgäster(0).Namn, False, False)
                    doc.Range.Replace("_AvtAviadress2_", avt.Hyresobjekt.Adress.Adress, False, False)
                    doc.Range.Replace("_AvtAviadress3_", avt.Hyresobjekt.Adress.Postnr + " " + avt.Hyresobjekt.Adress.Ort, False, False)

                End If
                ' Clears every remaining marker up to 7; numbers already replaced are simply not
                ' found again. After the default three lines rc is 1, so 1 to 3 change nothing and
                ' 4 to 7 become empty.
                For ij = rc To 7
                    doc.Range.Replace("_AvtAviadress" & ij & "_", "", False, False)
                Next

                ' Each guarantor's name is filled when that guarantor exists. The phone, mobile
                ' and email markers are filled only together with the address, inside the Adress
                ' check.
                If avt.borgen IsNot Nothing Then
                    If avt.borgen.borgensman1 IsNot Nothing Then
                        doc.Range.Replace("_AvtBorgensman1_", avt.borgen.borgensman1.Namn, False, False)
                        If avt.borgen.borgensman1.Adress IsNot Nothing Then
                            doc.Range.Replace("_AvtBorgensman1Adress_", avt.borgen.borgensman1.Adress.Adress, False, False)
                            doc.Range.Replace("_AvtBorgensman1Postnr_", avt.borgen.borgensman1.Adress.Postnr, False, False)
                            doc.Range.Replace("_AvtBorgensman1Ort_", avt.borgen.borgensman1.Adress.Ort, False, False)
                            doc.Range.Replace("_AvtBorgensman1Telefon_", avt.borgen.borgensman1.Hemtelefon, False, False)
                            doc.Range.Replace("_AvtBorgensman1Mobil_", avt.borgen.borgensman1.Mobil, False, False)
                            doc.Range.Replace("_AvtBorgensman1Epost_", avt.borgen.borgensman1.epost, False, False)

                        End If

                    End If

                    If avt.borgen.borgensman2 IsNot Nothing Then
                        doc.Range.Replace("_AvtBorgensman2_", avt.borgen.borgensman2.Namn, False, False)

                        If avt.borgen.borgensman2.Adress IsNot Nothing Then
                            doc.Range.Replace("_AvtBorgensman2Adress_", avt.borgen.borgensman2.Adress.Adress, False, False)

                            doc.Range.Replace("_AvtBorgensman2Postnr_", avt.borgen.borgensman2.Adress.Postnr, False, False)
                            doc.Range.Replace("_AvtBorgensman2Ort_", avt.borgen.borgensman2.Adress.Ort, False, False)
                            doc.Range.Replace("_AvtBorgensman2Telefon_", avt.borgen.borgensman2.Hemtelefon, False, False)
                            doc.Range.Replace("_AvtBorgensman2Mobil_", avt.borgen.borgensman2.Mobil, False, False)
                            doc.Range.Replace("_AvtBorgensman2Epost_", avt.borgen.borgensman2.epost, False, False)

                        End If

                    End If
                End If

                ' These calls use the first tenant and the Upps, Förl and Avisätt objects
                ' directly. A failure here goes to the outer handler, and the method returns
                ' False.
                doc.Range.Replace("_AvtHGnamn_", avt.Hyresgäster(0).Namn, False, False)
                doc.Range.Replace("_AvtUppstid_", avt.Upps.Namn, False, False)
                doc.Range.Replace("_AvtFörltid_", avt.Förl.Namn, False, False)
                doc.Range.Replace("_AvtTom_", avt.Tom, False, False)
                doc.Range.Replace("_AvtFrom_", avt.From, False, False)
                doc.Range.Replace("_AvtAvisätt_", avt.Avisätt.Namn, False, False)

                doc.Range.Replace("_AvtBetsätt_", avt.Betsätt, False, False)
                doc.Range.Replace("_AvtNr_", avt.Nr, False, False)
                If avt.Uppsagt = True Then
                    doc.Range.Replace("_Avt_Uppsagt_", "Ja", False, False)
                Else
                    doc.Range.Replace("_Avt_Uppsagt_", "Nej", False, False)
                End If

                ' Only the first row returned from the Deposition table for this contract ID is
                ' used, read through the shared connection Conn.
                sql = "SELECT * FROM Deposition WHERE [Avtals-ID] = " & avt.ID & ";"
                rs = New ADODB.Recordset
                rs.Open(sql, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs.EOF = False Then
                    Try
                        ' DBNull fields leave their markers in place. An exception inside this
                        ' block is swallowed and leaves the remaining deposit markers unfilled.
                        If rs.Fields("OrgBelopp").Value IsNot System.DBNull.Value Then
                            doc.Range.Replace("_AvtDepositionUrsprBelopp_", rs.Fields("OrgBelopp").Value, False, False)
                        End If
                        If rs.Fields("Belopp").Value IsNot System.DBNull.Value Then
                            doc.Range.Replace("_AvtDepositionBelopp_", rs.Fields("Belopp").Value, False, False)
                        End If
                        ' A payment date that is DBNull or one of the two empty-date patterns is
                        ' shown as "Ej Inbetald". The refund date below follows the same rule with
                        ' "Ej återbetald".
                        If rs.Fields("Inbetald").Value IsNot DBNull.Value AndAlso
                            rs.Fields("Inbetald").Value <> "____-__-__" AndAlso
                            rs.Fields("Inbetald").Value <> "    -  -" Then
                            doc.Range.Replace("_AvtDepositionInbetald_", rs.Fields("Inbetald").Value, False, False)
                        Else
                            doc.Range.Replace("_AvtDepositionInbetald_", "Ej Inbetald", False, False)
                        End If
                        If rs.Fields("återbetaldnär").Value IsNot DBNull.Value AndAlso
                            rs.Fields("återbetaldnär").Value <> "____-__-__" AndAlso
                            rs.Fields("återbetaldnär").Value <> "    -  -" Then
                            doc.Range.Replace("_AvtDepositionÅterbetald_", rs.Fields("återbetaldnär").Value, False, False)
                        Else
                            doc.Range.Replace("_AvtDepositionÅterbetald_", "Ej återbetald", False, False)
                        End If
                        If rs.Fields("Notering").Value IsNot System.DBNull.Value Then
                            doc.Range.Replace("_AvtDepositionNotering_", rs.Fields("Notering").Value, False, False)
                        End If
                    Catch ex As Exception

                    End Try
                Else
                    ' With no deposit row, every deposit marker is blanked so that no raw markers
                    ' remain.
                    doc.Range.Replace("_AvtDepositionUrsprBelopp_", "", False, False)
                    doc.Range.Replace("_AvtDepositionBelopp_", "", False, False)
                    doc.Range.Replace("_AvtDepositionInbetald_", "", False, False)
                    doc.Range.Replace("_AvtDepositionÅterbetald_", "", False, False)
                    doc.Range.Replace("_AvtDepositionNotering_", "", False, False)
                    doc.Range.Replace("_AvtDepositionUrsprBelopp_", "", False, False)
                End If
                ' The recordset is closed before the deposit object is used. If Open itself
                ' throws, the outer handler runs and this close is not reached.
                rs.Close()
                rs = Nothing
                ' Interest and refund account markers come from avt.deposition, not from the table
                ' row, and are blanked when it is Nothing.
                If avt.deposition IsNot Nothing Then
                    doc.Range.Replace("_AvtDepositionRänta_", avt.deposition.åter_belopp, False, False)
                    doc.Range.Replace("_AvtDepositionKontoinnehavare_", avt.deposition.åter_innehavare, False,
                                         False)
                    doc.Range.Replace("_AvtDepositionBank_", avt.deposition.åter_bank, False, False)
                    doc.Range.Replace("_AvtDepositionClearing_", avt.deposition.åter_clearing, False, False)
                    doc.Range.Replace("_AvtDepositionKonto_", avt.deposition.åter_konto, False, False)
                Else
                    doc.Range.Replace("_AvtDepositionRänta_", "", False, False)
                    doc.Range.Replace("_AvtDepositionKontoinnehavare_", "", False, False)
                    doc.Range.Replace("_AvtDepositionBank_", "", False, False)
                    doc.Range.Replace("_AvtDepositionClearing_", "", False, False)
                    doc.Range.Replace("_AvtDepositionKonto_", "", False, False)

                End If
            End If

            ' Saving to filnm overwrites the template file at that path with the filled document,
            ' in the SaveFormat whose value is 1.
            doc.Save(filnm, CType(1, Aspose.Words.SaveFormat))
            doc = Nothing
        Catch ex As Exception
            MsgBox("Ett fel uppstod: " & ex.Message, MsgBoxStyle.Critical, "Fel när brev skapas")
            Return False
        End Try
        ' The offer to open is made only when filling and saving succeeded, and the result is then
        ' True.
        If öppna Then
            ' Process.Start is given the path of the saved, filled document.
            If MsgBox("Vill Ni öppna brevet?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Öppna") =
                MsgBoxResult.Yes Then
                Process.Start(filnm)
            End If
        End If
        Return True
    End Function

End Class
