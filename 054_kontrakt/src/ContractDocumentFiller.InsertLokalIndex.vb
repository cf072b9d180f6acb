' Fills named form fields in Aspose.Words contract templates from hyresobjekt, avtal and hyresgäst
' objects, with one method per template and per side of the contract. Each Insert method writes
' into doc in place and returns True. On any exception it shows a message box and returns False,
' and fields set before the failure stay in the document. Object-side methods take ho or fall back
' to avt.Hyresobjekt, while tenant-side methods take only hg, and the two sides of a template
' write different field names. InsertHOSHISHyreskontraktKon also builds an rpt_shisbilagabostad
' section report covering the main unit and the units linked through the Samaviserat table, sums
' their current rent rows, and returns the report through its ByRef parameter. Option Strict Off
' lets dates and numbers reach SetTextInputValue and comparisons through implicit conversion.
Option Strict Off
Option Explicit On
Imports ADODB
Imports cl_skapa
Imports Aspose.Words
Imports GrapeCity.ActiveReports

Partial Public Class ContractDocumentFiller


#Region "Bostadskontrakt"

#Region "Zenlarel"

    ''' <summary>
    ''' Fills owner, object and guarantor fields. Only borgensman1 of the borgen is written, and the
    ''' guarantor fields keep their template text when avt or avt.borgen is Nothing.
    ''' </summary>
    Public Function InsertHOInBorgenBostadKon(ByVal doc As Aspose.Words.Document, ByVal ho As hyresobjekt, ByVal avt As avtal) As Boolean
        Dim builder As New Aspose.Words.DocumentBuilder(doc)
        ' And does not short-circuit, but both sides are safe to evaluate here. When ho and avt
        ' are both Nothing, ho stays Nothing and the first field write throws into the catch.
        If ho Is Nothing And avt Is Nothing = False Then
            ho = avt.Hyresobjekt
        End If
        Try

            doc.Range.FormFields("FÄNamn").SetTextInputValue(ho.Fastighet.Ägare.Namn)
            doc.Range.FormFields("FÄOrgnummer").SetTextInputValue(ho.Fastighet.Ägare.Orgnummer)
            doc.Range.FormFields("FÄTelefon").SetTextInputValue(ho.Fastighet.Ägare.Telefon)
            doc.Range.FormFields("FÄTelefax").SetTextInputValue(ho.Fastighet.Ägare.Telefax)
            doc.Range.FormFields("FÄEpost").SetTextInputValue(ho.Fastighet.Ägare.Epost)
            ' VB's & treats a Nothing part as empty text, so a missing postcode leaves a double
            ' space instead of raising an exception.
            doc.Range.FormFields("HOAdress").SetTextInputValue(ho.Adress.Adress & " " & ho.Adress.Postnr & " " & ho.Adress.Ort)
            doc.Range.FormFields("HONamn").SetTextInputValue(ho.Namn & ", " & ho.Typ.Namn)
            doc.Range.FormFields("Fastighet").SetTextInputValue(ho.Fastighet.Namn)
            If avt Is Nothing = False Then
                doc.Range.FormFields("Avtalfrom").SetTextInputValue(avt.From)
                If avt.borgen Is Nothing = False Then
                    doc.Range.FormFields("BorgenNamn").SetTextInputValue(avt.borgen.borgensman1.Namn)
                    ' The same name goes into two separately named template fields.
                    doc.Range.FormFields("BorgNamn").SetTextInputValue(avt.borgen.borgensman1.Namn)
                    doc.Range.FormFields("BorgenPernummer").SetTextInputValue(avt.borgen.borgensman1.Personnummer)
                    ' Only the address and the fax are guarded. Name, personnummer, phone and
                    ' e-mail are written without a check.
                    If avt.borgen.borgensman1.Adress Is Nothing = False Then
                        doc.Range.FormFields("BorgenAdress").SetTextInputValue(avt.borgen.borgensman1.Adress.Adress & ", " & avt.borgen.borgensman1.Adress.Postnr & " " & avt.borgen.borgensman1.Adress.Ort)
                    End If
                    doc.Range.FormFields("BorgenTelefon").SetTextInputValue(avt.borgen.borgensman1.Hemtelefon)
                    If avt.borgen.borgensman1.fax Is Nothing = False Then
                        doc.Range.FormFields("BorgenTelefax").SetTextInputValue(avt.borgen.borgensman1.fax)
                    End If
                    doc.Range.FormFields("BorgenEpost").SetTextInputValue(avt.borgen.borgensman1.epost)

                End If

            End If


            Return True
        Catch ex As Exception
            ' Returning False here can mean the document is only partly filled, because earlier
            ' SetTextInputValue calls are not undone.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när hyresobjektsuppgifterna skulle skrivas")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Fills a premises contract. The yearly rent comes from the agreement rows, with ho.Hyra as
    ''' the fallback.
    ''' </summary>
    Public Function InsertHOInLokalKon(ByVal doc As Aspose.Words.Document, ByVal ho As hyresobjekt, ByVal avt As avtal) As Boolean
        Dim builder As New Aspose.Words.DocumentBuilder(doc)
        If ho Is Nothing And avt Is Nothing = False Then
            ho = avt.Hyresobjekt
        End If
        Try

            doc.Range.FormFields("FÄNamn").SetTextInputValue(ho.Fastighet.Ägare.Namn)
            doc.Range.FormFields("FÄOrgnummer").SetTextInputValue(ho.Fastighet.Ägare.Orgnummer)
            doc.Range.FormFields("FÄTelefon").SetTextInputValue(ho.Fastighet.Ägare.Telefon)
            doc.Range.FormFields("FÄTelefax").SetTextInputValue(ho.Fastighet.Ägare.Telefax)
            doc.Range.FormFields("FÄEpost").SetTextInputValue(ho.Fastighet.Ägare.Epost)
            doc.Range.FormFields("BG").SetTextInputValue(ho.Fastighet.Ägare.Bankgiro)
            doc.Range.FormFields("PG").SetTextInputValue(ho.Fastighet.Ägare.Plusgiro)
            doc.Range.FormFields("FastBeteckning").SetTextInputValue(ho.Fastighet.Namn)
            doc.Range.FormFields("HOAdress").SetTextInputValue(ho.Adress.Adress & " " & ho.Adress.Postnr & " " & ho.Adress.Ort)
            doc.Range.FormFields("HOLghnummer").SetTextInputValue(ho.Lghnr)
            doc.Range.FormFields("HOArea").SetTextInputValue(CStr(ho.Storlek))
            doc.Range.FormFields("HOtrappor").SetTextInputValue(ho.Våning)
            Dim loopra As Double = 0
            If avt Is Nothing = False Then
                For Each mra As avtalsrad In avt.Rader
                    ' Rows whose From lies after today's short-date text are skipped. There is no
                    ' Exit For, so the last started row in list order wins. For example, rows
                    ' 90000 (started), 95000 (started) and 99000 (future) give loopra = 95000.
                    If mra.From > Date.Now.ToShortDateString.ToString Then
                    Else
                        loopra = mra.Belopp
                    End If
                Next
                doc.Range.FormFields("From").SetTextInputValue(avt.From)
                doc.Range.FormFields("Tom").SetTextInputValue(avt.Tom)
                doc.Range.FormFields("Uppstid").SetTextInputValue(avt.Upps.Namn)
                doc.Range.FormFields("Förltid").SetTextInputValue(avt.Förl.Namn)
                ' IndexX is cleared first, so a template that ships with the box checked shows it
                ' only when avt.index exists.
                doc.Range.FormFields("IndexX").Checked = False
                If avt.index Is Nothing = False Then
                    doc.Range.FormFields("IndexX").Checked = True
                End If
            End If
            ' Zero covers three cases, all of which fall back to ho.Hyra: no avt, no started row,
            ' or a chosen row with amount 0.
            If loopra = 0 Then
                loopra = ho.Hyra
            End If
            ' CStr uses the current culture's decimal separator and adds no thousands grouping.
            doc.Range.FormFields("Årshyra").SetTextInputValue(CStr(loopra))
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när hyresobjektsuppgifterna skulle skrivas")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Writes the tenant fields of the same template as InsertHOInLokalKon. The field names don't
    ''' overlap, so calling both fills the whole form in either order.
    ''' </summary>
    Public Function InsertHGInLokalKon(ByVal doc As Aspose.Words.Document, ByVal hg As hyresgäst) As Boolean
        Dim builder As New Aspose.Words.DocumentBuilder(doc)
        Try

            doc.Range.FormFields("HGNamn").SetTextInputValue(hg.Namn)
            doc.Range.FormFields("HGPernummer").SetTextInputValue(hg.Personnummer)
            ' Without an address the HGAdress field keeps its template text.
            If hg.Adress Is Nothing = False Then
                doc.Range.FormFields("HGAdress").SetTextInputValue(hg.Adress.Adress & " " & hg.Adress.Postnr & " " & hg.Adress.Ort)
            End If
            doc.Range.FormFields("HGTelefon").SetTextInputValue(hg.Hemtelefon)
            doc.Range.FormFields("HGTelefax").SetTextInputValue(hg.fax)
            doc.Range.FormFields("HGEpost").SetTextInputValue(hg.epost)

            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när hyresgästuppgifterna skulle skrivas")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills the index clause: owner, premises, and the base rent and percentage from avt.index.
    ''' </summary>
    Public Function InsertHOInIndexKon(ByVal doc As Aspose.Words.Document, ByVal ho As hyresobjekt, ByVal avt As avtal) As Boolean
        Dim builder As New Aspose.Words.DocumentBuilder(doc)
        If ho Is Nothing And avt Is Nothing = False Then
            ho = avt.Hyresobjekt
        End If
        Try
            doc.Range.FormFields("FÄNamn").SetTextInputValue(ho.Fastighet.Ägare.Namn)
            doc.Range.FormFields("FÄOrgnummer").SetTextInputValue(ho.Fastighet.Ägare.Orgnummer)

            doc.Range.FormFields("LokalAdress").SetTextInputValue(ho.Adress.Adress & " " & ho.Adress.Postnr & " " & ho.Adress.Ort)
            doc.Range.FormFields("LokalNamn").SetTextInputValue(ho.Namn & ", " & ho.Typ.Namn)
            If avt Is Nothing = False Then
                If avt.index Is Nothing = False Then
                    ' Belopp and Procent are written only when an index exists, and otherwise keep
                    ' their template text.
                    doc.Range.FormFields("Belopp").SetTextInputValue(CStr(avt.index.bashyra))
                    doc.Range.FormFields("Procent").SetTextInputValue(CStr(avt.index.procent))
                End If
            End If
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när hyresobjektsuppgifterna skulle skrivas")
            Return False
        End Try
    End Function
    Public Function InsertHGInIndexKon(ByVal doc As Aspose.Words.Document, ByVal hg As hyresgäst) As Boolean
        Dim builder As New Aspose.Words.DocumentBuilder(doc)
        Try

            doc.Range.FormFields("Hyresgäst").SetTextInputValue(hg.Namn)


            ' Hyresgästorgnr is filled from hg.Personnummer; no separate organisation-number
            ' property is read.
            doc.Range.FormFields("Hyresgästorgnr").SetTextInputValue(hg.Personnummer)


            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när hyresgästuppgifterna skulle skrivas")
            Return False
        End Try
    End Function
    Public Function InsertHGIn13538Kon(ByVal doc As Aspose.Words.Document, ByVal hg As hyresgäst) As Boolean
        Dim builder As New Aspose.Words.DocumentBuilder(doc)
        Try

            ' The tenant name is written into both Text2 and Text6.
            doc.Range.FormFields("Text2").SetTextInputValue(hg.Namn)


            doc.Range.FormFields("Text6").SetTextInputValue(hg.Namn)


            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när hyresgästuppgifterna skulle skrivas")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Fills the contract fields and builds an attachment report that lists each billed unit's
    ''' name, rent and area. On success the report goes back through report; on failure report is
    ''' Nothing.
    ''' </summary>
    Public Function InsertHOSHISHyreskontraktKon(ByVal doc As Aspose.Words.Document, ByVal ho As hyresobjekt, ByVal avt As avtal, ByRef report As GrapeCity.ActiveReports.SectionReport) As Boolean
        Dim builder As New Aspose.Words.DocumentBuilder(doc)

        Dim mySQL As String = ""
        Dim RecordsetTillägg As ADODB.Recordset = Nothing
        Dim avttill As cl_skapa.avtal = Nothing
        ' hora sums the current rent of the main unit and every linked unit, and kvmlopp sums
        ' their areas.
        Dim hora As Double = 0
        Dim kvmlopp As Double = 0
        'Hantera bilaga
        Dim myrptbil As New rpt_shisbilagabostad
        ' Every entry in TextBox7, TextBox8 and TextBox9 ends with this newline, so line n of each
        ' box belongs to the same unit.
        Dim myhårt As String = ControlChars.NewLine
        If ho Is Nothing And avt Is Nothing = False Then
            ho = avt.Hyresobjekt
        End If
        Try
            myrptbil.TextBox2.Text = ""
            ' These lines read avt.Hyresobjekt, not ho, before any check on avt. A Nothing avt
            ' therefore throws here, and the attachment lists avt's unit even when a different ho
            ' fills the form fields.
            myrptbil.TextBox7.Text = avt.Hyresobjekt.Namn & myhårt
            myrptbil.TextBox8.Text = myhårt
            myrptbil.TextBox9.Text = CStr(avt.Hyresobjekt.Storlek) & myhårt
            kvmlopp += avt.Hyresobjekt.Storlek

            For Each mra As avtalsrad In avt.Rader
                ' A row is current when it has started and either ends after today or its Tom
                ' still holds the blank mask text. Only the first such row per agreement counts,
                ' unlike the last-row rule in InsertHOInLokalKon.
                If mra.From <= Now.ToShortDateString And (mra.Tom > Now.ToShortDateString Or mra.Tom = "____-__-__") Then
                    hora += mra.Belopp
                    ' This assigns rather than appends because it is the main unit's line, and the
                    ' jointly billed units below append. If no row is current, nothing is added
                    ' for this unit and its TextBox8 line stays empty.
                    myrptbil.TextBox8.Text = Format(mra.Belopp, "#,##0") & myhårt
                    Exit For
                End If

            Next


            ' The same owner line is written to the form field and to the attachment header.
            doc.Range.FormFields("Hyresvärd").SetTextInputValue(ho.Fastighet.Ägare.Namn & ", " & ho.Fastighet.Ägare.Adress & ", " & ho.Fastighet.Ägare.Postnr & " " & ho.Fastighet.Ägare.Ort & ". " & ho.Fastighet.Ägare.Telefon)
            myrptbil.TextBox1.Text = ho.Fastighet.Ägare.Namn & ", " & ho.Fastighet.Ägare.Adress & ", " & ho.Fastighet.Ägare.Postnr & " " & ho.Fastighet.Ägare.Ort & ". " & ho.Fastighet.Ägare.Telefon

            doc.Range.FormFields("Fastighetsbeteckning").SetTextInputValue(ho.Fastighet.Namn)
            myrptbil.TextBox4.Text = ho.Fastighet.Namn
            ' Street, postcode and town come from the first address of the Fastighet, not from
            ' ho.Adress. An empty address list raises an exception that ends in the catch.
            doc.Range.FormFields("Gatuadress").SetTextInputValue(ho.Fastighet.adresser(0).Adress)
            myrptbil.TextBox3.Text = ho.Fastighet.adresser(0).Adress
            doc.Range.FormFields("Postnr").SetTextInputValue(ho.Fastighet.adresser(0).Postnr)
            doc.Range.FormFields("Postadress").SetTextInputValue(ho.Fastighet.adresser(0).Ort)

            If avt Is Nothing = False Then
                ' Only the first tenant's name appears on the attachment.
                myrptbil.TextBox2.Text = avt.Hyresgäster(0).Namn

                doc.Range.FormFields("Kontraktsdatum").SetTextInputValue(avt.From)
                ' Each Samaviserat row whose Avtals-ID1 is this agreement names, in Avtals-ID2,
                ' another agreement billed together with it.
                mySQL = "SELECT [Avtals-ID2] FROM Samaviserat WHERE [Avtals-ID1]=" & avt.ID & ";"
                RecordsetTillägg = New ADODB.Recordset

                RecordsetTillägg.Open(mySQL, connobj, ADODB.CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                Do While Not RecordsetTillägg.EOF
                    ' A linked ID that AgreementCollection cannot resolve adds no line to any of
                    ' the three boxes, so the columns stay aligned.
                    avttill = AgreementCollection.GetObjektFromID(RecordsetTillägg.Fields("Avtals-ID2").Value)
                    If avttill Is Nothing = False Then
                        myrptbil.TextBox7.Text = myrptbil.TextBox7.Text & avttill.Hyresobjekt.Namn & myhårt
                        kvmlopp += avttill.Hyresobjekt.Storlek
                        myrptbil.TextBox9.Text = myrptbil.TextBox9.Text & CStr(avttill.Hyresobjekt.Storlek) & myhårt

                        ' Defaults to an empty line so a linked unit without a current row still
                        ' takes one line in TextBox8.
                        Dim hyrarad As String = myhårt
                        For Each mra As avtalsrad In avttill.Rader
                            If mra.From <= Now.ToShortDateString And (mra.Tom > Now.ToShortDateString Or mra.Tom = "____-__-__") Then

                                hora += mra.Belopp
                                hyrarad = Format(mra.Belopp, "#,##0") & myhårt
                                Exit For
                            End If

                        Next
                        myrptbil.TextBox8.Text = myrptbil.TextBox8.Text & hyrarad

                    End If
                    RecordsetTillägg.MoveNext()
                Loop
                ' The recordset is closed before the totals are written. The catch covers the case
                ' where an exception leaves it open.
                RecordsetTillägg.Close()
                RecordsetTillägg = Nothing

                ' The area total covers the main unit plus every linked unit that was resolved.
                doc.Range.FormFields("kvm").SetTextInputValue(CStr(kvmlopp))
                doc.Range.FormFields("Totalårshyra").SetTextInputValue(Format(hora, "#,##0"))
                ' Fix(x + 0.5) rounds halves up for positive amounts. For example, hora 100002
                ' gives 25000.5, then 25001.
                doc.Range.FormFields("Totalkvartalshyra").SetTextInputValue(Format(Fix(hora / 4 + 0.5), "#,##0"))

                ' The fee is 3.5 % of the quarterly rent with the same rounding. For example, hora
                ' 101000 gives 25250 × 0.035 = 883.75, plus 0.5 = 884.25, so 884. The "3,5%" label
                ' is fixed text.
                doc.Range.FormFields("Admavgifter").SetTextInputValue("3,5% = " & Format(Fix(hora / 4 * 0.035 + 0.5), "#,##0"))
            End If
            ' report is assigned only after every field has been written, so the caller never gets
            ' a half-built attachment together with True.
            report = myrptbil
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när hyresobjektsuppgifterna skulle skrivas")
            report = Nothing
            ' State is a bit mask. Testing the adStateOpen bit avoids calling Close on a recordset
            ' that never opened, which ADO rejects with an error.
            If RecordsetTillägg Is Nothing = False Then
                If (RecordsetTillägg.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then RecordsetTillägg.Close()
            End If
            Return False
        End Try

    End Function
    Public Function InsertHGSHISHyreskontraktKon(ByVal doc As Aspose.Words.Document, ByVal hg As hyresgäst) As Boolean
        Dim builder As New Aspose.Words.DocumentBuilder(doc)
        Try

            ' Only the tenant's name is written for this template.
            doc.Range.FormFields("Förhyrare").SetTextInputValue(hg.Namn)

            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när hyresgästsuppgifterna skulle skrivas")
            Return False
        End Try
    End Function
    Public Function InsertHOIn13538Kon(ByVal doc As Aspose.Words.Document, ByVal ho As hyresobjekt, ByVal avt As avtal) As Boolean
        Dim builder As New Aspose.Words.DocumentBuilder(doc)
        If ho Is Nothing And avt Is Nothing = False Then
            ho = avt.Hyresobjekt
        End If
        Try

            ' This address omits the postcode, and the owner name goes into both Text1 and Text7.
            doc.Range.FormFields("Text3").SetTextInputValue(ho.Adress.Adress & ", " & ho.Adress.Ort)
            doc.Range.FormFields("Text1").SetTextInputValue(ho.Fastighet.Ägare.Namn)
            doc.Range.FormFields("Text7").SetTextInputValue(ho.Fastighet.Ägare.Namn)
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när hyresobjektsuppgifterna skulle skrivas")
            Return False
        End Try
    End Function
#End Region

#End Region

#Region "Lokalkontrakt"

#Region "Zenlarel"


    ''' <summary>
    ''' Fills a second-hand premises contract. Rent is picked the same way as in InsertHOInLokalKon:
    ''' the last started row, otherwise ho.Hyra.
    ''' </summary>
    Public Function InsertHOInLokal2handKon(ByVal doc As Aspose.Words.Document, ByVal ho As hyresobjekt, ByVal avt As avtal) As Boolean
        Dim builder As New Aspose.Words.DocumentBuilder(doc)
        If ho Is Nothing And avt Is Nothing = False Then
            ho = avt.Hyresobjekt
        End If
        Try

            doc.Range.FormFields("FÄNamn").SetTextInputValue(ho.Fastighet.Ägare.Namn)
            doc.Range.FormFields("FÄOrgnummer").SetTextInputValue(ho.Fastighet.Ägare.Orgnummer)
            doc.Range.FormFields("FÄTelefon").SetTextInputValue(ho.Fastighet.Ägare.Telefon)
            doc.Range.FormFields("FÄTelefax").SetTextInputValue(ho.Fastighet.Ägare.Telefax)
            doc.Range.FormFields("FÄEpost").SetTextInputValue(ho.Fastighet.Ägare.Epost)

            doc.Range.FormFields("Fastighetsnamn").SetTextInputValue(ho.Fastighet.Namn)
            doc.Range.FormFields("Lokalnamn").SetTextInputValue(ho.Namn)
            doc.Range.FormFields("Storlek").SetTextInputValue(CStr(ho.Storlek))
            Dim loopra As Double = 0
            If avt Is Nothing = False Then
                For Each mra As avtalsrad In avt.Rader
                    ' Same rule as above: the last row in list order whose From is not after today
                    ' sets loopra.
                    If mra.From > Date.Now.ToShortDateString.ToString Then
                    Else
                        loopra = mra.Belopp
                    End If
                Next
                doc.Range.FormFields("From").SetTextInputValue(avt.From)
                doc.Range.FormFields("Tom").SetTextInputValue(avt.Tom)
            End If
            If loopra = 0 Then
                loopra = ho.Hyra
            End If
            doc.Range.FormFields("Hyra").SetTextInputValue(CStr(loopra))
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när hyresobjektsuppgifterna skulle skrivas")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Writes the same tenant field names as InsertHGInLokalKon, so either method works for
    ''' templates that share those names.
    ''' </summary>
    Public Function InsertHGInLokal2handKon(ByVal doc As Aspose.Words.Document, ByVal hg As hyresgäst) As Boolean
        Dim builder As New Aspose.Words.DocumentBuilder(doc)
        Try

            doc.Range.FormFields("HGNamn").SetTextInputValue(hg.Namn)
            doc.Range.FormFields("HGPernummer").SetTextInputValue(hg.Personnummer)
            If hg.Adress Is Nothing = False Then
                doc.Range.FormFields("HGAdress").SetTextInputValue(hg.Adress.Adress & " " & hg.Adress.Postnr & " " & hg.Adress.Ort)
            End If
            doc.Range.FormFields("HGTelefon").SetTextInputValue(hg.Hemtelefon)
            doc.Range.FormFields("HGTelefax").SetTextInputValue(hg.fax)
            doc.Range.FormFields("HGEpost").SetTextInputValue(hg.epost)

            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när hyresgästuppgifterna skulle skrivas")
            Return False
        End Try
    End Function

#End Region

#End Region

End Class
