' Fills Word contract templates with data about a rental object, its owner, its agreement and its
' tenants, choosing the filling routine from the first characters of the template name.
' CreateLghKonProp takes the object straight from the contract and returns a Boolean, while
' CreateLghKon passes Nothing for the object so each routine reads it from the agreement, and
' returns an Integer code. In both, each branch writes object and owner data first and runs the
' tenant step only when that first step succeeded. InsertHOInLghKon fills named form fields,
' whereas Replace_BRINOREL_Text swaps «…» placeholders in the text. Failures inside the writers
' are shown in a message box and reported as False.
Imports System.Math
Imports Aspose.Words
Imports Aspose.Words.Drawing
Imports Aspose.Words.Tables
Imports GrapeCity.ActiveReports.Export.Pdf
Partial Public Class ContractDocumentFiller
    ''' <summary>
    ''' Returns True only when both the object step and the tenant step succeed. Returns False for
    ''' any name matching no branch. There is no Try here, so a name shorter than six characters
    ''' makes Substring throw out of this function.
    ''' </summary>
    Public Function CreateLghKonProp(ByVal doc As Aspose.Words.Document, ByVal kon As kontrakt) As Boolean
        'Denna rutin adderar Formfields med informatioin.

        If kon.namn.Substring(0, 6) = "FST015" Then
            '-Parkeringsplats
            Dim b As Boolean
            ' The tenant step is skipped when the object step fails, so b keeps the first step's
            ' False.
            b = InsertHOInPPlatsKon(doc, kon.RentalObject, kon.avtal)
            If b = True Then
                b = InsertHGInPPlatsKon(doc, kon.Tenant)
            End If

            Return b
        ElseIf kon.namn.Substring(0, 6) = "FST047" Then
            '-Bostad
            Dim b As Boolean
            ' No agreement is passed here, so InsertHOInLghKon leaves both term checkboxes
            ' unchecked and takes the rent from the object itself.
            b = InsertHOInLghKon(doc, kon.RentalObject, Nothing)
            If b = True Then
                b = InsertHGInLghKon(doc, kon.Tenant)
            End If
            Return b

        ElseIf kon.namn.Substring(0, 6) = "FST070" Then
            '-Lokal
            Dim b As Boolean
            b = InsertHOInBorgenLokalKon(doc, kon.RentalObject, kon.avtal)
            If b = True Then
                b = InsertHGInBorgenLokalKon(doc, kon.Tenant)
            End If
            Return b

        ElseIf kon.namn.Substring(0, 6) = "FST073" Then
            '-Garage
            Dim b As Boolean
            b = InsertHOInGarageKon(doc, kon.RentalObject, kon.avtal)
            If b = True Then
                b = InsertHGInGarageKon(doc, kon.Tenant)
            End If
            Return b

        ElseIf kon.namn.Substring(0, 6) = "FST074" Then
            '-Lokal
            Dim b As Boolean
            b = InsertHOInLokalKon(doc, kon.RentalObject, kon.avtal)
            If b = True Then
                b = InsertHGInLokalKon(doc, kon.Tenant)
            End If
            Return b

        ElseIf kon.namn.Substring(0, 6) = "FST075" Then
            '-Andrahandslokal
            Dim b As Boolean
            b = InsertHOInLokal2handKon(doc, kon.RentalObject, kon.avtal)
            If b = True Then
                b = InsertHGInLokal2handKon(doc, kon.Tenant)
            End If
            Return b

        ElseIf kon.namn.Substring(0, 6) = "FST078" Then
            '-Indexlokal
            Dim b As Boolean
            b = InsertHOInIndexKon(doc, kon.RentalObject, kon.avtal)
            If b = True Then
                b = InsertHGInIndexKon(doc, kon.Tenant)
            End If
            Return b

        ElseIf kon.namn.Substring(0, 5) = "13538" Then
            '-HB Bostadskontrakt
            Dim b As Boolean
            ' As with FST047, no agreement is passed, so only object data and the tenant step fill
            ' this template.
            b = InsertHOIn13538Kon(doc, kon.RentalObject, Nothing)
            If b = True Then
                b = InsertHGIn13538Kon(doc, kon.Tenant)
            End If
            Return b

        End If
        ' Reached only when the name matches none of the prefixes above.
        Return False

    End Function

    ''' <summary>
    ''' Return codes: -1 means every step succeeded, 0 means a writer returned False, and 1 means
    ''' the name matched nothing or an exception escaped a step.
    ''' </summary>
    Public Function CreateLghKon(ByVal doc As Aspose.Words.Document, ByVal kon As kontrakt, ByRef report As GrapeCity.ActiveReports.SectionReport) As Integer
        'Denna rutin adderar Formfields med informatioin.
        Dim retur As Integer = 0
        ' Exceptions, including Substring on a name too short for the prefix being tested, are
        ' caught below and turned into 1.
        Try
            If kon.namn.Substring(0, 6) = "FST015" Then
                '-Parkeringsplats
                retur = InsertHOInPPlatsKon(doc, Nothing, kon.avtal)
                ' The writers return Boolean, and True stored in an Integer becomes -1, so -1
                ' marks a successful object step. False becomes 0, which skips the tenant step and
                ' is returned as is.
                If retur = -1 Then
                    retur = InsertHGInPPlatsKon(doc, kon.Tenant)
                End If

            ElseIf kon.namn.Substring(0, 6) = "FST047" Then
                '-Bostad
                retur = InsertHOInLghKon(doc, Nothing, kon.avtal)
                If retur = -1 Then
                    retur = InsertHGInLghKon(doc, kon.Tenant)
                End If

            ElseIf kon.namn.Substring(0, 6) = "FSTXXX" Then
                '-Bostad
                retur = InsertHOInBorgenBostadKon(doc, Nothing, kon.avtal)
                If retur = -1 Then
                    retur = InsertHGInBorgenBostadKon(doc, kon.Tenant)
                End If
            ElseIf kon.namn.Substring(0, 6) = "FST070" Then
                '-Lokal
                retur = InsertHOInBorgenLokalKon(doc, Nothing, kon.avtal)
                If retur = -1 Then
                    retur = InsertHGInBorgenLokalKon(doc, kon.Tenant)
                End If

            ElseIf kon.namn.Substring(0, 6) = "FST073" Then
                '-Garage
                retur = InsertHOInGarageKon(doc, Nothing, kon.avtal)
                If retur = -1 Then
                    retur = InsertHGInGarageKon(doc, kon.Tenant)
                End If

            ElseIf kon.namn.Substring(0, 6) = "FST074" Then
                '-Lokal
                retur = InsertHOInLokalKon(doc, Nothing, kon.avtal)
                If retur = -1 Then
                    retur = InsertHGInLokalKon(doc, kon.Tenant)
                End If

            ElseIf kon.namn.Substring(0, 6) = "FST075" Then
                '-Andrahandslokal
                retur = InsertHOInLokal2handKon(doc, Nothing, kon.avtal)
                If retur = -1 Then
                    retur = InsertHGInLokal2handKon(doc, kon.Tenant)
                End If

            ElseIf kon.namn.Substring(0, 6) = "FST078" Then
                '-Indexlokal
                retur = InsertHOInIndexKon(doc, Nothing, kon.avtal)
                If retur = -1 Then
                    retur = InsertHGInIndexKon(doc, kon.Tenant)
                End If

            ElseIf kon.namn.Substring(0, 5) = "13538" Then
                '-HB Bostadskontrakt
                retur = InsertHOIn13538Kon(doc, Nothing, kon.avtal)
                If retur = -1 Then
                    retur = InsertHGIn13538Kon(doc, kon.Tenant)
                End If
            ElseIf kon.namn.IndexOf("BRINOREL_Bilplats.doc") > -1 Then
                ' The BRINOREL templates are matched anywhere in the name, but only after all
                ' prefix checks, so a name starting with a listed prefix never reaches these
                ' branches. They have no separate tenant step because the tenants are read
                ' from the agreement.
                retur = Replace_BRINOREL_Text(doc, Nothing, kon.avtal)
            ElseIf kon.namn.IndexOf("BRINOREL_Bostad.doc") > -1 Then
                retur = Replace_BRINOREL_Text(doc, Nothing, kon.avtal)
            ElseIf kon.namn.IndexOf("BRINOREL_Garage.doc") > -1 Then
                retur = Replace_BRINOREL_Text(doc, Nothing, kon.avtal)
            ElseIf kon.namn.IndexOf("BRINOREL_Lokal 2.doc") > -1 Then
                retur = Replace_BRINOREL_Text(doc, Nothing, kon.avtal)
            ElseIf kon.namn.IndexOf("BRINOREL_Hyresregleringsklausul.doc") > -1 Then
                retur = Replace_BRINOREL_Text(doc, Nothing, kon.avtal)
            ElseIf kon.namn.Substring(0, 18) = "ZENLAREL Hyreskontrakt" Then

                ' The object step may hand back a report through rp. It is copied to the caller's
                ' report only when the object step returned -1, so on failure report keeps
                ' whatever the caller passed in.
                Dim rp As GrapeCity.ActiveReports.SectionReport = Nothing
                retur = InsertHOSHISHyreskontraktKon(doc, Nothing, kon.avtal, rp)
                If retur = -1 Then
                    retur = InsertHGSHISHyreskontraktKon(doc, kon.Tenant)
                    report = rp
                End If
            Else
                ' An unrecognised template name returns 1 at once, and nothing is written.
                Return 1
            End If
        Catch ex As Exception
            Return 1
        End Try

        ' Here retur holds the result of the last step that ran: -1 or 0.
        Return retur
    End Function
    ''' <summary>
    ''' Writes owner, property, object, agreement term and rent into named form fields. When no
    ''' object is given, it is taken from the agreement. Returns False with a message box if there
    ''' is nothing to write from or if any write throws.
    ''' </summary>
    Public Function InsertHOInLghKon(ByVal doc As Aspose.Words.Document, ByVal ho As hyresobjekt, ByVal avt As cl_skapa.avtal) As Boolean
        Dim builder As New DocumentBuilder(doc)
        ' VB evaluates this as ho Is Nothing And (avt Is Nothing) = False, so the agreement's
        ' object is used only when no object was passed and an agreement exists.
        If ho Is Nothing And avt Is Nothing = False Then
            ho = avt.Hyresobjekt
        End If

        ' Both checks show a message and return before any field is touched.
        If doc Is Nothing = True Then
            MsgBox("Kontraktmallen kan inte skapas.", MsgBoxStyle.Critical, "Fel")
            Return False
        End If
        If ho Is Nothing = True Then
            MsgBox("Hyresobjektet har inget värde.", MsgBoxStyle.Critical, "Fel")
            Return False
        End If
        Try
            With doc.Range
                .FormFields("FÄNamn").SetTextInputValue(ho.Fastighet.Ägare.Namn)
                .FormFields("FÄOrgnummer").SetTextInputValue(ho.Fastighet.Ägare.Orgnummer)
                ' Street, postal code and city are joined with single spaces into one field.
                .FormFields("FÄAdress").SetTextInputValue(ho.Fastighet.Ägare.Adress & " " & ho.Fastighet.Ägare.Postnr & " " & ho.Fastighet.Ägare.Ort)
                .FormFields("FÄTelefon").SetTextInputValue(ho.Fastighet.Ägare.Telefon)
                .FormFields("FÄTelefax").SetTextInputValue(ho.Fastighet.Ägare.Telefax)
                .FormFields("FÄEpost").SetTextInputValue(ho.Fastighet.Ägare.Epost)
                .FormFields("BG").SetTextInputValue(ho.Fastighet.Ägare.Bankgiro)
                .FormFields("PG").SetTextInputValue(ho.Fastighet.Ägare.Plusgiro)

                .FormFields("FastBeteckning").SetTextInputValue(ho.Fastighet.Namn)

                .FormFields("HOAdress").SetTextInputValue(ho.Adress.Adress & " " & ho.Adress.Postnr & " " & ho.Adress.Ort)
                .FormFields("HOLghnummer").SetTextInputValue(ho.Lghnr)
                .FormFields("HOAntalrum").SetTextInputValue(ho.Typ.Namn)
                .FormFields("HOArea").SetTextInputValue(CStr(ho.Storlek))
                .FormFields("HOAntaltrappor").SetTextInputValue(ho.Våning)

                Dim hyra As Double = 0
                ' Both term checkboxes are cleared first so that, with an agreement, exactly one
                ' ends up checked. Without an agreement both stay cleared.
                .FormFields("AvtAlt1X").Checked = False
                .FormFields("AvtAlt2X").Checked = False
                If avt Is Nothing = False Then
                    ' Only the entry at index 1, the second listed tenant, is written here, and
                    ' only when there are at least two.
                    If avt.Hyresgäster.Count > 1 Then
                        .FormFields("HGNamn1").SetTextInputValue(avt.Hyresgäster(1).Namn)
                        .FormFields("HGPernummer1").SetTextInputValue(avt.Hyresgäster(1).Personnummer)
                        .FormFields("UnderHGNamn1").SetTextInputValue(avt.Hyresgäster(1).Namn)
                    End If

                    ' Each row whose start is not after today overwrites hyra, so the last
                    ' qualifying row in list order wins, not the one with the latest start. For
                    ' example, rows (past, 5000) then (future, 5500) give 5000.
                    For Each avr As cl_skapa.avtalsrad In avt.Rader
                        If avr.From > Date.Now.ToShortDateString.ToString Then
                        Else
                            hyra = avr.Belopp
                        End If
                    Next
                    ' The literal underscore date is the end date of an open-ended agreement. It
                    ' fills the notice-period fields, while any real end date fills the fixed-term
                    ' fields, including the extension period.
                    If avt.Tom = "____-__-__" Then 'Tillsvidareavtal med uppsägningstid
                        .FormFields("AvtAlt1From").SetTextInputValue(avt.From)
                        .FormFields("Uppstid1").SetTextInputValue(avt.Upps.Namn)
                        .FormFields("AvtAlt1X").Checked = True
                    Else 'icketillsvidareavtal
                        .FormFields("AvtAlt2X").Checked = True
                        .FormFields("AvtAlt2From").SetTextInputValue(avt.From)
                        .FormFields("AvtAlt2Tom").SetTextInputValue(avt.Tom)
                        .FormFields("Uppstid2").SetTextInputValue(avt.Upps.Namn)
                        .FormFields("Förltid").SetTextInputValue(avt.Förl.Namn)
                    End If


                End If
                ' Falls back to the object's own rent when there is no agreement, no row has
                ' started yet, or the chosen row's amount is 0.
                If hyra = 0 Then
                    hyra = ho.Hyra
                End If
                .FormFields("AvtHyra").SetTextInputValue(CStr(hyra))
            End With
            Return True
        Catch ex As Exception
            ' A null along chains such as ho.Fastighet.Ägare, or any other failure while writing,
            ' ends up here, and fields written before it keep their new values.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när hyresobjektsuppgifterna skulle skrivas")
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Fills BRINOREL templates by text replacement of «…» placeholders rather than form fields. It
    ''' has no null checks, so a missing object, agreement or first tenant throws into the handler
    ''' and returns False.
    ''' </summary>
    Public Function Replace_BRINOREL_Text(ByVal doc As Aspose.Words.Document, ByVal ho As hyresobjekt, ByVal avt As cl_skapa.avtal) As Boolean
        Dim builder As New DocumentBuilder(doc)
        ' The same object derivation as InsertHOInLghKon: an explicit object takes precedence over
        ' the agreement's.
        If ho Is Nothing And avt Is Nothing = False Then
            ho = avt.Hyresobjekt
        End If

        Try
            With doc.Range
                .Replace("«ÄgareNamn1»", ho.Fastighet.Ägare.Namn, False, False)
                .Replace("«ÄgareAdress»", ho.Fastighet.Ägare.Adress, False, False)
                .Replace("«ÄgarePostnr»", ho.Fastighet.Ägare.Postnr, False, False)
                .Replace("«ÄgareOrt»", ho.Fastighet.Ägare.Ort, False, False)
                .Replace("«ÄgareTel1»", ho.Fastighet.Ägare.Telefon, False, False)
                .Replace("«ÄgarePersonID»", ho.Fastighet.Ägare.Orgnummer, False, False)
                .Replace("«ÄgareBgnr»", ho.Fastighet.Ägare.Bankgiro, False, False)
                .Replace("«ÄgarePgnr»", ho.Fastighet.Ägare.Plusgiro, False, False)


                ' The first tenant, at index 0, is read unconditionally, so an empty tenant list
                ' throws here.
                .Replace("«Hyresgäst1Namn»", avt.Hyresgäster(0).Namn, False, False)
                .Replace("«Hyresgäst1ID»", avt.Hyresgäster(0).Personnummer, False, False)
                If avt.Hyresgäster.Count > 1 Then
                    ' An error on the second tenant is swallowed, so its placeholders may remain
                    ' in the text while the rest is still filled.
                    Try
                        .Replace("«Hyresgäst2Namn»", avt.Hyresgäster(1).Namn, False, False)
                        .Replace("«Hyresgäst2ID»", avt.Hyresgäster(1).Personnummer, False, False)

                    Catch ex As Exception
                        'Ingen andra hyresgäst
                    End Try
                Else
                    ' With a single tenant, the second tenant's placeholders are blanked so they
                    ' don't appear in the contract.
                    .Replace("«Hyresgäst2Namn»", "", False, False)
                    .Replace("«Hyresgäst2ID»", "", False, False)
                End If
                .Replace("«EnhetAdress»", ho.Adress.Adress & " " & ho.Adress.Postnr & " " & ho.Adress.Ort, False, False)

                .Replace("«ObjektID»", ho.Namn, False, False)
                .Replace("«ObjektAdress»", ho.Adress.Adress, False, False)
                .Replace("«EnhetPostnr»", ho.Adress.Postnr, False, False)
                .Replace("«EnhetOrt»", ho.Adress.Ort, False, False)
                .Replace("«ObjektLghNr»", ho.Lghnr, False, False)
                ' The contract number placeholder is filled with the apartment number, the same
                ' value as «ObjektLghNr».
                .Replace("«Kontraktsnr»", ho.Lghnr, False, False)
                .Replace("«ObjektVåning»", ho.Våning, False, False)
                .Replace("«ObjekttypBeskrivning»", ho.Typ.Namn, False, False)

                .Replace("«ObjektYta»", ho.Storlek, False, False)
                .Replace("«ObjektAdress»", ho.Adress.Adress, False, False)

                .Replace("«FastighetBeteckning»", ho.Fastighet.Namn, False, False)
                ' The municipality comes from the property's first address only.
                .Replace("«FastighetKommun»", ho.Fastighet.adresser(0).Kommun, False, False)

                ' Dates and rent come from the agreement when present, and otherwise from the
                ' object with empty dates.
                If avt Is Nothing = False Then
                    .Replace("«Inflyttningsdatum»", avt.From, False, False)
                    .Replace("«Utflyttningsdatum»", avt.Tom, False, False)
                    ' Annual rent is taken from the first agreement row, not chosen by start date
                    ' as InsertHOInLghKon does.
                    .Replace("«Årshyra»", avt.Rader(0).Belopp, False, False)
                    ' Adding 0.5 before Fix rounds a positive monthly amount to the nearest whole
                    ' number with halves going up. For example, 61002 / 12 = 5083.5, plus 0.5
                    ' gives 5084, and 61000 / 12 = 5083.33 gives 5083.
                    .Replace("«Månadshyra»", Fix(avt.Rader(0).Belopp / 12 + 0.5), False, False) 'Runda upp
                Else
                    .Replace("«Inflyttningsdatum»", "", False, False)
                    .Replace("«Utflyttningsdatum»", "", False, False)
                    ' The object's rent is treated as annual here and divided by 12 with the same
                    ' rounding below.
                    .Replace("«Årshyra»", ho.Hyra, False, False)
                    .Replace("«Månadshyra»", Fix(ho.Hyra / 12 + 0.5), False, False) 'Runda upp
                End If
            End With
            Return True
        Catch ex As Exception
            ' Placeholders already replaced before the failure stay replaced in the document.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när hyresobjektsuppgifterna skulle skrivas")
            Return False
        End Try

    End Function

End Class
