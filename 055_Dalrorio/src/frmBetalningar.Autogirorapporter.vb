' Reads fixed-width autogiro report files from a path and shows each parsed record as one text
' line in a modal frmAGmedd dialog. Each reader method follows the same path: it reads the file
' line by line and cuts fields out at fixed character positions into a new Avisering.agmedg
' object. It then swaps numeric codes for Swedish descriptions, collects the objects in a local
' Collection, and fills the dialog's ListView before calling ShowDialog. The methods share no
' state, and no call order is needed, since every variable is local. Parse errors are caught and
' discarded, and each method handles malformed lines differently. HämtaAGmedd is a separate lookup
' from two-digit comment codes to message texts.
Imports Avisering.agmedg
Imports cl_export

Partial Public Class frmBetalningar
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents, so Handles clauses in other parts of this partial class can bind to its
    ''' events.
    ''' </summary>
    Friend WithEvents Button2 As System.Windows.Forms.Button

    ''' <summary>
    ''' Handles the cancellation and change report. Only lines beginning with 03 become records. A
    ''' record needs at least 74 characters, because kommentarskod ends at position 74.
    ''' </summary>
    Sub LäsMakBet(ByVal fil As String)
        Dim sr As New System.IO.StreamReader(fil)
        Dim txt As String = ""
        Dim clbankgiro As String = ""
        Dim datum As String = ""
        Dim bet As String = ""
        Dim periodnr As Long
        Dim orgnr As String = ""
        Dim utbkonto As String = ""
        Dim betalare As String = ""
        Dim bankgiro As String = ""
        Dim Ag As Avisering.agmedg
        Dim slacka As New Microsoft.VisualBasic.Collection
        Dim lastnr As String = ""
        Dim counter As String = "0"

        Dim form2 As New frmAGmedd
        ' The loop actually ends through Exit Do once ReadLine returns Nothing at end of stream.
        Do
            txt = sr.ReadLine
            If txt Is Nothing Then
                Exit Do
            End If

            ' A fresh object for each line keeps every Collection entry a distinct record.
            Ag = New Avisering.agmedg
            Try
                ' A line shorter than two characters throws here, and the empty Catch skips it.
                If txt.Substring(0, 2) = "03" Then

                    Ag.transkod = txt.Substring(0, 2)
                    ' Layout: transkod 0–1, betalningsdag 2–9, betnr 10–25, betalningskod 26–27,
                    ' belopp 28–39, new day 48–55, information 56–71, kommentarskod 72–73. Any
                    ' line too short for one of these throws before the record is added.
                    Ag.betalningsdag = txt.Substring(2, 8)
                    Ag.NYbetalningsdag = txt.Substring(48, 8)
                    Ag.betnr = txt.Substring(10, 16)
                    Ag.betalningskod = txt.Substring(26, 2)
                    Ag.belopp = txt.Substring(28, 12)
                    Ag.information = txt.Substring(56, 16)
                    Ag.kommentarskod = txt.Substring(72, 2)
                    ' Only 82 and 32 are replaced with text; any other payment code stays as its
                    ' two digits.
                    If Ag.betalningskod = "82" Then Ag.betalningskod = "Autogirodragning" Else If Ag.betalningskod = "32" Then Ag.betalningskod = "Utbetalning"
                    ' Only lines starting with 03 reach this point, so transkod holds 03 and the
                    ' chain sets postnr to Makuleringspost with the borttaget medgivande text.
                    If Ag.transkod = "21" Then
                        Ag.postnr = "Makuleringspost"
                        Ag.periodkod = "Makulera alla betalningar"
                    ElseIf Ag.transkod = "22" Then
                        Ag.postnr = "Makuleringspost"
                        Ag.periodkod = "Makulera alla betalningar angiven dag"
                    ElseIf Ag.transkod = "23" Then
                        Ag.postnr = "Makuleringspost"
                        Ag.periodkod = "Makulera alla betalningar för ett betalarnummer"
                    ElseIf Ag.transkod = "24" Then
                        Ag.postnr = "Makuleringspost"
                        Ag.periodkod = "Makulera alla betalningar för ett betalarnummer inom angiven betalningsdag"
                    ElseIf Ag.transkod = "25" Then
                        Ag.postnr = "Makuleringspost"
                        Ag.periodkod = "Makulera en enstaka betalning"
                    ElseIf Ag.transkod = "03" Then
                        Ag.postnr = "Makuleringspost"
                        Ag.periodkod = "Makulerad pga borttaget medgivande"
                    ElseIf Ag.transkod = "11" Then
                        Ag.postnr = "Makuleringspost"
                        Ag.periodkod = "Makulerad av betalare"
                    ElseIf Ag.transkod = "26" Then
                        Ag.postnr = "Ändringspost"
                        Ag.periodkod = "Ändra alla betalningar till ny dag"
                    ElseIf Ag.transkod = "27" Then
                        Ag.postnr = "Ändringspost"
                        Ag.periodkod = "Ändra alla betalningar från angiven dag till ny dag"
                    ElseIf Ag.transkod = "28" Then
                        Ag.postnr = "Ändringspost"
                        Ag.periodkod = "Ändra alla betalningar inom ett betalarnummer från angiven dag dag till ny betalningsdag"
                    ElseIf Ag.transkod = "29" Then
                        Ag.postnr = "Ändringspost"
                        Ag.periodkod = "Ändra en betalning från angiven dag dag till ny betalningsdag"
                    End If
                    ' Codes not listed, for example 03 or 09, stay as raw digits and appear as
                    ' such in the list.
                    If Ag.kommentarskod = "01" Then
                        Ag.kommentarskod = "Felaktig betalningsdag"
                    ElseIf Ag.kommentarskod = "02" Then
                        Ag.kommentarskod = "Felaktigt betalarnummer"
                    ElseIf Ag.kommentarskod = "04" Then
                        Ag.kommentarskod = "Felaktig transaktionskod"
                    ElseIf Ag.kommentarskod = "05" Then
                        Ag.kommentarskod = "Felaktigt belopp"
                    ElseIf Ag.kommentarskod = "06" Then
                        Ag.kommentarskod = "Felaktig ny betalningsdag"
                    ElseIf Ag.kommentarskod = "10" Then
                        Ag.kommentarskod = "Felaktigt bankgironummer"
                    ElseIf Ag.kommentarskod = "11" Then
                        Ag.kommentarskod = "Bankgironummer saknas"
                    ElseIf Ag.kommentarskod = "12" Then
                        Ag.kommentarskod = "Makulerad"
                    ElseIf Ag.kommentarskod = "13" Then
                        Ag.kommentarskod = "Saknas, ej åtgärdad"
                    ElseIf Ag.kommentarskod = "14" Then
                        Ag.kommentarskod = "Ändrad betalningsdag"
                    ElseIf Ag.kommentarskod = "15" Then
                        Ag.kommentarskod = "Ej ändrad, periodkod>0" ' Vid ändringspost med periodisitet ej 0.
                    ElseIf Ag.kommentarskod = "18" Then
                        Ag.kommentarskod = "Ändrad" ' Avser ändringskoden felaktig periodisitet undgärd = ajournerad
                    ElseIf Ag.kommentarskod = "22" Then
                        Ag.kommentarskod = "Ej ändrad"
                    End If



                    ' Add is the last step inside the Try, so a record is collected only when
                    ' every Substring above succeeded.
                    slacka.Add(Ag)
                End If

            Catch ex As Exception

            End Try
        Loop While Not txt Is Nothing
        ' Closed only after the loop, because the Catch keeps parse errors from leaving the loop.
        sr.Close()

        ' The dialog's colours come from the shared program settings on DalrorioMDI, col1 for the
        ' form and col2 for its buttons.
        form2.Text = "Makulering/Ändringar av betalningar"
        form2.BackColor = DalrorioMDI.progsetting.col1
        form2.Button1.BackColor = DalrorioMDI.progsetting.col2
        form2.Button2.BackColor = DalrorioMDI.progsetting.col2
        For Each Ag In slacka
            ' All zeros means no new payment day. A value like 00000000 gives the shorter line,
            ' and any other value is appended after "ny betalningsdag:".
            If Ag.NYbetalningsdag <> "00000000" Then
                form2.ListView1.Items.Add(Ag.postnr & ", " & Ag.periodkod & ", betalarnr: " & Ag.betnr & ", " & Ag.kommentarskod & ", ny betalningsdag: " & Ag.NYbetalningsdag)
            Else
                form2.ListView1.Items.Add(Ag.postnr & ", " & Ag.periodkod & ", betalarnr: " & Ag.betnr & ", " & Ag.kommentarskod)
            End If


        Next
        ' ShowDialog blocks until the user closes the dialog, and the reference is cleared
        ' afterwards.
        form2.ShowDialog()
        form2 = Nothing

    End Sub

    ''' <summary>
    ''' Reads the watch-register extract. Every line read becomes a record, whatever its transaction
    ''' code.
    ''' </summary>
    Sub LäsAGBevakning(ByVal fil As String)
        Dim sr As New System.IO.StreamReader(fil)
        Dim txt As String = ""
        Dim clbankgiro As String = ""
        Dim datum As String = ""
        Dim bet As String = ""
        Dim periodnr As Long
        Dim orgnr As String = ""
        Dim utbkonto As String = ""
        Dim betalare As String = ""
        Dim bankgiro As String = ""
        Dim Ag As Avisering.agmedg
        Dim slacka As New Microsoft.VisualBasic.Collection
        Dim lastnr As String = ""
        Dim counter As String = "0"

        Dim form2 As New frmAGmedd
        Do
            txt = sr.ReadLine
            If txt Is Nothing Then
                Exit Do
            End If

            Ag = New Avisering.agmedg
            ' Only the parsing is inside this Try. The Add below sits outside it.
            Try

                Ag.transkod = txt.Substring(0, 2)

                Ag.betalningsdag = txt.Substring(2, 8)
                ' Layout: transkod 0–1, betalningsdag 2–9, periodkod 10, betnr 15–30, belopp
                ' 31–42, information 53–68, so a complete line needs 69 characters.
                Ag.periodkod = txt.Substring(10, 1)
                Ag.betnr = txt.Substring(15, 16)
                Ag.belopp = txt.Substring(31, 12)
                Ag.information = txt.Substring(53, 16)
                ' Transaction code 82 becomes Autogirodragning and 32 becomes Utbetalning; other
                ' codes keep their digits.
                If Ag.transkod = "82" Then Ag.transkod = "Autogirodragning" Else If Ag.transkod = "32" Then Ag.transkod = "Utbetalning"
                ' The one-digit period code 0–8 is replaced by its description; any other
                ' character, such as 9, is left as it stands.
                If Ag.periodkod = "0" Then
                    Ag.periodkod = "Betalning på angiven dag"
                ElseIf Ag.periodkod = "1" Then
                    Ag.periodkod = "Periodicitet månad"
                ElseIf Ag.periodkod = "2" Then
                    Ag.periodkod = "Periodicitet kvartal"
                ElseIf Ag.periodkod = "3" Then
                    Ag.periodkod = "Periodicitet halvår"
                ElseIf Ag.periodkod = "4" Then
                    Ag.periodkod = "Periodicitet helår"
                ElseIf Ag.periodkod = "5" Then
                    Ag.periodkod = "Periodicitet månad, alltid sista bankdagen"
                ElseIf Ag.periodkod = "6" Then
                    Ag.periodkod = "Periodicitet kvartal, alltid sista bankdagen"
                ElseIf Ag.periodkod = "7" Then
                    Ag.periodkod = "Periodicitet halvår, alltid sista bankdagen"
                ElseIf Ag.periodkod = "8" Then
                    Ag.periodkod = "Periodicitet helår, alltid sista bankdagen"

                End If

            Catch ex As Exception

            End Try
            ' Because Add is outside the Try, a short line is still listed with only the fields
            ' read before the failure. An empty line gives a record with every field unset.
            slacka.Add(Ag)
        Loop While Not txt Is Nothing
        sr.Close()
        form2.Text = "Utdarg ut bevakningsregistret"
        form2.BackColor = DalrorioMDI.progsetting.col1
        form2.Button1.BackColor = DalrorioMDI.progsetting.col2
        form2.Button2.BackColor = DalrorioMDI.progsetting.col2
        For Each Ag In slacka


            ' Bet.dag is joined to the date digits with no separator, and the kommentar part shows
            ' the period description.
            form2.ListView1.Items.Add(Ag.transkod & ", Bet.dag" & Ag.betalningsdag & ", betalarnr: " & Ag.betnr & ", belopp: " & Ag.belopp & ", kommentar: " & Ag.periodkod)

        Next
        form2.ShowDialog()
        form2 = Nothing


    End Sub

    ''' <summary>
    ''' Reads the payment specification, including payments stopped in the coverage check. It
    ''' handles record types 82, 32 and 77 and the 15/16/17 section headers.
    ''' </summary>
    Sub LäsBetSpec(ByVal fil As String)
        Dim sr As New System.IO.StreamReader(fil)
        Dim txt As String = ""
        Dim clbankgiro As String = ""
        Dim datum As String = ""
        Dim bet As String = ""
        Dim periodnr As Long
        Dim orgnr As String = ""
        Dim utbkonto As String = ""
        Dim betalare As String = ""
        Dim bankgiro As String = ""
        Dim Ag As Avisering.agmedg
        Dim slacka As New Microsoft.VisualBasic.Collection
        Dim lastnr As String = ""
        Dim counter As String = "0"

        Dim form2 As New frmAGmedd
        Dim posttyp As String = ""
        ' If reading throws, the Finally still closes the file and the exception goes to the
        ' caller before any dialog is built. The inner Trys keep parse errors from reaching this
        ' level.
        Try
        Do
            txt = sr.ReadLine
            If txt Is Nothing Then
                Exit Do
            End If
            ' Lines under two characters are skipped, so the Substring(0, 2) checks below cannot
            ' fail.
            If txt.Length < 2 Then
                Continue Do
            End If

            ' An object is created for every line, but only 82, 32 and 77 lines are added. Header
            ' lines just update posttyp.
            Ag = New Avisering.agmedg
            ' Lines shorter than two characters are passed over before these record-type checks.
            If txt.Substring(0, 2) = "15" Then
                ' posttyp persists across lines. After a 15 header, every following 82, 32 or 77
                ' record gets the inbetalningar text until a 16 or 17 header replaces it. Records
                ' before any header get an empty postnr.
                posttyp = "Betalningspost för inbetalningar"
            ElseIf txt.Substring(0, 2) = "16" Then
                posttyp = "Betalningspost för utbetalningar"
            ElseIf txt.Substring(0, 2) = "17" Then
                posttyp = "Betalningspost för återbetalningar"
            End If
            Ag.postnr = posttyp

            ' Lines with any other two-character prefix are ignored.
            If txt.Substring(0, 2) = "82" Then
                Try

                    Ag.betnr = txt.Substring(15, 16)
                    Ag.betalningsdag = txt.Substring(2, 8)
                    Ag.belopp = txt.Substring(31, 12)
                    Ag.information = txt.Substring(53, 16)
                    Ag.periodkod = txt.Substring(10, 1)
                    ' A single character at position 79, so a complete 82 line needs 80
                    ' characters.
                    Ag.betalningskod = txt.Substring(79, 1)
                    If Ag.periodkod = "0" Then
                        Ag.periodkod = "Betalning på angiven dag"
                    ElseIf Ag.periodkod = "1" Then
                        Ag.periodkod = "Periodicitet månad"
                    ElseIf Ag.periodkod = "2" Then
                        Ag.periodkod = "Periodicitet kvartal"
                    ElseIf Ag.periodkod = "3" Then
                        Ag.periodkod = "Periodicitet halvår"
                    ElseIf Ag.periodkod = "4" Then
                        Ag.periodkod = "Periodicitet helår"
                    ElseIf Ag.periodkod = "5" Then
                        Ag.periodkod = "Periodicitet månad, alltid sista bankdagen"
                    ElseIf Ag.periodkod = "6" Then
                        Ag.periodkod = "Periodicitet kvartal, alltid sista bankdagen"
                    ElseIf Ag.periodkod = "7" Then
                        Ag.periodkod = "Periodicitet halvår, alltid sista bankdagen"
                    ElseIf Ag.periodkod = "8" Then
                        Ag.periodkod = "Periodicitet helår, alltid sista bankdagen"

                    End If

                    ' Result codes 0–3 become descriptions; other characters are kept as they are.
                    If Ag.betalningskod = "0" Then
                        Ag.betalningskod = "Godkänd betalning, betalningen genomförd"
                    ElseIf Ag.betalningskod = "1" Then
                        Ag.betalningskod = "Täckning saknas, betalning ej genomförd"
                    ElseIf Ag.betalningskod = "2" Then
                        Ag.betalningskod = "Koppling till autogiro saknas (kontot avslutat eller makulerat av betalaren i internetbanken), betalning ej genomförd"
                    ElseIf Ag.betalningskod = "3" Then
                        Ag.betalningskod = "Förnyad täckning, betalning ej genomförd men nytt försök skall göras om avtal finns"
                    End If
                Catch ex As Exception

                End Try
                ' Added outside the inner Try, so a line that fails part-way is still listed with
                ' the fields read before the failure.
                slacka.Add(Ag)
            ElseIf txt.Substring(0, 2) = "32" Then
                Try


                    Ag.betalningsdag = txt.Substring(2, 8)
                    Ag.periodkod = txt.Substring(10, 1)
                    Ag.betnr = txt.Substring(15, 16)
                    Ag.belopp = txt.Substring(31, 12)
                    Ag.information = txt.Substring(53, 16)
                    Ag.betalningskod = txt.Substring(79, 1)
                    If Ag.periodkod = "0" Then
                        Ag.periodkod = "Betalning på angiven dag"
                    ElseIf Ag.periodkod = "1" Then
                        Ag.periodkod = "Periodicitet månad"
                    ElseIf Ag.periodkod = "2" Then
                        Ag.periodkod = "Periodicitet kvartal"
                    ElseIf Ag.periodkod = "3" Then
                        Ag.periodkod = "Periodicitet halvår"
                    ElseIf Ag.periodkod = "4" Then
                        Ag.periodkod = "Periodicitet helår"
                    ElseIf Ag.periodkod = "5" Then
                        Ag.periodkod = "Periodicitet månad, alltid sista bankdagen"
                    ElseIf Ag.periodkod = "6" Then
                        Ag.periodkod = "Periodicitet kvartal, alltid sista bankdagen"
                    ElseIf Ag.periodkod = "7" Then
                        Ag.periodkod = "Periodicitet halvår, alltid sista bankdagen"
                    ElseIf Ag.periodkod = "8" Then
                        Ag.periodkod = "Periodicitet helår, alltid sista bankdagen"

                    End If

                    If Ag.betalningskod = "0" Then
                        Ag.betalningskod = "Godkänd betalning, betalningen genomförd"
                    ElseIf Ag.betalningskod = "1" Then
                        Ag.betalningskod = "Täckning saknas, betalning ej genomförd"
                    ElseIf Ag.betalningskod = "2" Then
                        Ag.betalningskod = "Koppling till autogiro saknas (kontot avslutat eller makulerat av betalaren i internetbanken), betalning ej genomförd"
                    ElseIf Ag.betalningskod = "3" Then
                        Ag.betalningskod = "Förnyad täckning, betalning ej genomförd men nytt försök skall göras om avtal finns"
                    End If
                Catch ex As Exception

                End Try
                slacka.Add(Ag)
            ElseIf txt.Substring(0, 2) = "77" Then
                Try

                    Ag.betalningsdag = txt.Substring(2, 8)
                    Ag.periodkod = txt.Substring(10, 1)
                    Ag.betnr = txt.Substring(15, 16)
                    Ag.belopp = txt.Substring(31, 12)
                    Ag.information = txt.Substring(53, 16)
                    ' Here the stop reason is two characters at positions 77–78, so these lines
                    ' need 79 characters.
                    Ag.betalningskod = txt.Substring(77, 2)

                    If Ag.periodkod = "0" Then
                        Ag.periodkod = "Betalning på angiven dag"
                    ElseIf Ag.periodkod = "1" Then
                        Ag.periodkod = "Periodicitet månad"
                    ElseIf Ag.periodkod = "2" Then
                        Ag.periodkod = "Periodicitet kvartal"
                    ElseIf Ag.periodkod = "3" Then
                        Ag.periodkod = "Periodicitet halvår"
                    ElseIf Ag.periodkod = "4" Then
                        Ag.periodkod = "Periodicitet helår"
                    ElseIf Ag.periodkod = "5" Then
                        Ag.periodkod = "Periodicitet månad, alltid sista bankdagen"
                    ElseIf Ag.periodkod = "6" Then
                        Ag.periodkod = "Periodicitet kvartal, alltid sista bankdagen"
                    ElseIf Ag.periodkod = "7" Then
                        Ag.periodkod = "Periodicitet halvår, alltid sista bankdagen"
                    ElseIf Ag.periodkod = "8" Then
                        Ag.periodkod = "Periodicitet helår, alltid sista bankdagen"

                    End If

                    ' Stop reasons 01–05 are mapped; any other pair of characters is shown
                    ' unchanged.
                    If Ag.betalningskod = "01" Then
                        Ag.betalningskod = "Medgivande har aldrig tecknats"
                    ElseIf Ag.betalningskod = "02" Then
                        Ag.betalningskod = "Medgivande avslutat"
                    ElseIf Ag.betalningskod = "03" Then
                        Ag.betalningskod = "Betalning felaktigt utförd"
                    ElseIf Ag.betalningskod = "04" Then
                        Ag.betalningskod = "Orimligt belopp"
                    ElseIf Ag.betalningskod = "05" Then
                        Ag.betalningskod = "Övrig orsak"
                    End If
                Catch ex As Exception

                End Try
                slacka.Add(Ag)

            End If

        Loop While Not txt Is Nothing
        Finally
            ' Runs on normal end of file and on any exception leaving the loop.
            sr.Close()
        End Try

        form2.Text = "Betalningsspecifikation och redovisning av stoppade betalningar i täckningskontroll"
        form2.BackColor = DalrorioMDI.progsetting.col1
        form2.Button1.BackColor = DalrorioMDI.progsetting.col2
        form2.Button2.BackColor = DalrorioMDI.progsetting.col2
        For Each Ag In slacka
            ' Numeric amounts are divided by 100; for example 000000012550 becomes 125.5. Fields
            ' that are unset or not numeric are left as read.
            If IsNumeric(Ag.belopp) Then Ag.belopp = Ag.belopp / 100
            ' Strips leading zeros but keeps at least one character, so 0000000000012345 becomes
            ' 12345 and all zeros becomes 0. The Nothing check covers records whose betnr was
            ' never set.
            Do While Ag.betnr IsNot Nothing AndAlso Ag.betnr.Length > 1 AndAlso Ag.betnr.Substring(0, 1) = "0"
                Ag.betnr = Ag.betnr.Substring(1, Ag.betnr.Length - 1)
            Loop
            ' Each line shows the section text from posttyp, payer number, amount and the result
            ' or stop description.
            form2.ListView1.Items.Add(Ag.postnr & ", " & "Betalarnr: " & Ag.betnr & " Belopp: " & Ag.belopp.ToString & ", betalnigskod: " & Ag.betalningskod)
        Next

        form2.ShowDialog()
        form2 = Nothing
    End Sub

    ''' <summary>
    ''' Reads the register-check error list. Only 32 lines (credits) and 82 lines (debits) are
    ''' listed.
    ''' </summary>
    Sub LäsFellistafil(ByVal fil As String)
        Dim sr As New System.IO.StreamReader(fil)
        Dim txt As String = ""
        Dim clbankgiro As String = ""
        Dim datum As String = ""
        Dim bet As String = ""
        Dim periodnr As Long
        Dim orgnr As String = ""
        Dim utbkonto As String = ""
        Dim betalare As String = ""
        Dim bankgiro As String = ""
        Dim Ag As Avisering.agmedg
        Dim slacka As New Microsoft.VisualBasic.Collection
        Dim lastnr As String = ""
        Dim counter As String = "0"

        Dim form2 As New frmAGmedd
        Do
            txt = sr.ReadLine
            If txt Is Nothing Then
                Exit Do
            End If
            If txt.Length < 2 Then
                Continue Do
            End If

            ' 32 lines are labelled Kreditering. The 82 branch below is identical except for the
            ' Debitering label.
            If txt.Substring(0, 2) = "32" Then
                Try

                    ' Layout: payer number 14–29, amount 30–41, bankgiro 42–57, reason code 58–59.
                    ' The local names are reused for these fields, so bet holds the amount and
                    ' betalare holds the code.
                    lastnr = txt.Substring(14, 16)
                    bet = txt.Substring(30, 12)
                    bankgiro = txt.Substring(42, 16)
                    betalare = txt.Substring(58, 2)
                    ' The object is created only after all four Substrings succeed, so a line
                    ' shorter than 60 characters adds nothing.
                    Ag = New Avisering.agmedg
                    Ag.konto = bankgiro
                    Ag.betnr = lastnr
                    Ag.persnr = betalare
                    Ag.postnr = "Kreditering"
                    Ag.clearingnr = bet
                    ' Codes 01, 02, 03, 06 and 07 get a note. Any other code leaves medd unset,
                    ' and the Notering part of the line is then empty.
                    If betalare = "01" Then
                        Ag.medd = "Utgår, medgivande saknas."
                    ElseIf betalare = "02" Then
                        Ag.medd = "Utgår, kontot ännu ej godkänt."
                    ElseIf betalare = "03" Then
                        Ag.medd = "Utgår, medgivande stoppat."
                    ElseIf betalare = "06" Then
                        Ag.medd = "Beloppet överskrider maxgräns."
                    ElseIf betalare = "07" Then
                        Ag.medd = "Avvisad, ännu ej debiterbar."
                    End If
                    slacka.Add(Ag)
                Catch ex As Exception

                End Try

            ElseIf txt.Substring(0, 2) = "82" Then
                ' Debit lines use the same positions and reason codes as the credit branch above.
                Try

                    lastnr = txt.Substring(14, 16)
                    bet = txt.Substring(30, 12)
                    bankgiro = txt.Substring(42, 16)
                    betalare = txt.Substring(58, 2)
                    Ag = New Avisering.agmedg
                    Ag.konto = bankgiro
                    Ag.betnr = lastnr
                    Ag.persnr = betalare
                    Ag.postnr = "Debitering"
                    Ag.clearingnr = bet
                    If betalare = "01" Then
                        Ag.medd = "Utgår, medgivande saknas."
                    ElseIf betalare = "02" Then
                        Ag.medd = "Utgår, kontot ännu ej godkänt."
                    ElseIf betalare = "03" Then
                        Ag.medd = "Utgår, medgivande stoppat."
                    ElseIf betalare = "06" Then
                        Ag.medd = "Beloppet överskrider maxgräns."
                    ElseIf betalare = "07" Then
                        Ag.medd = "Avvisad, ännu ej debiterbar."
                    End If
                    slacka.Add(Ag)
                Catch ex As Exception

                End Try
            End If


        Loop While Not txt Is Nothing
        sr.Close()

        ' Only Button1 is recoloured in this dialog.
        form2.Text = "Fellista Registerkontroll"
        form2.BackColor = DalrorioMDI.progsetting.col1
        form2.Button1.BackColor = DalrorioMDI.progsetting.col2
        For Each Ag In slacka


            ' The amount digits kept in clearingnr go through CDbl without dividing by 100, so
            ' 000000012550 is shown as 12550.
            form2.ListView1.Items.Add(Ag.postnr & ", " & "Betalarnr: " & Ag.betnr & " Belopp: " & CDbl(Ag.clearingnr).ToString & " Notering: " & Ag.medd)

        Next
        form2.ShowDialog()
        form2 = Nothing


    End Sub

    ''' <summary>
    ''' Maps a two-digit consent comment code to its message by exact string comparison, so "1"
    ''' without the leading zero does not match "01".
    ''' </summary>
    Function HämtaAGmedd(ByVal kom As String) As String
        If kom = "01" Then
            Return "Medgivandet makulerat på initiativ av banken."

        ElseIf kom = "02" Then
            Return "Medgivandet makulerat på initiativ av betalaren."

        ElseIf kom = "03" Then
            Return "Kontoslag ej godkänt."

        ElseIf kom = "04" Then
            Return "Medgivandet saknas i Bankgirots medgivanderegister."

        ElseIf kom = "05" Then
            Return "Felaktigt konto- eller personuppgifter."

        ElseIf kom = "06" Then
            Return "Medgivandet makulerat av Bankgirot."

        ElseIf kom = "07" Then
            Return "Makulerat av Bankgirot på grund av obesvarad bankfråga."

        ElseIf kom = "10" Then
            Return "Medgivandet finns redan upplagt i Bankgirots reguister eller är under förfrågan."

        ElseIf kom = "11" Then
            Return "Medgivandet tillfälligt stoppat av betalaren."

        ElseIf kom = "12" Then
            Return "Hävning av stopp av medgivandet."

        ElseIf kom = "20" Then
            Return "Felaktigt personnnummer."

        ElseIf kom = "21" Then
            Return "Felaktigt betalarnummer."

        ElseIf kom = "23" Then
            Return "Felaktigt kontonummer."

        ElseIf kom = "24" Then
            Return "Felaktigt maxbelopp."

        ElseIf kom = "29" Then
            Return "Felaktigt mottagande bankgironummer."

        ElseIf kom = "30" Then
            Return "Mottagarbankgironummer saknas."

        ElseIf kom = "32" Then
            Return "Nytt medgivande."

        ElseIf kom = "33" Then
            Return "Makulerad."

        Else
            ' Any unlisted code ends here, including Nothing, an empty string or a gap in the
            ' table such as 08.
            Return "Meddelande saknas"
        End If

    End Function


End Class
