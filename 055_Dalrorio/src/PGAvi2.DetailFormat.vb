' Lays out a notice headed Hyresavi, Avgiftsavi, Tilläggsavi, Deposition or Påminnelse as an
' ActiveReports section report, with a giro payment slip part. The caller sets avi, optionally påm
' and progsetting, and the avi setter shrinks fonts for long row lists. On each page,
' PageHeader_Format chooses and translates the heading and shows the owner's name or logo. It then
' calls Detail_Format itself, which also runs as the detail section's Format handler.
' Detail_Format clears the fields, translates captions into the tenant's chosen language and
' builds the recipient address, the row text and amount columns with VAT per rate, the amount to
' pay, the messages, and the owner footer and giro fields. The shared fields bel and moms are
' reset and summed there, and done records whether the last pass completed.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.SectionReportModel

Partial Public Class PGAvi2
	Inherits GrapeCity.ActiveReports.SectionReport


    ''' <summary>
    ''' Wraps myprog. Detail_Format reads its stegversion to choose whether bankgiro and plusgiro
    ''' come from the property or from the owner, while other settings are read from
    ''' DalrorioMDI.progsetting directly.
    ''' </summary>
    Public Property progsetting() As cl_skapa.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs both as the detail section's Format handler and from PageHeader_Format. It reads
    ''' curravi and currpåm, which the avi and påm properties must have set before the report runs.
    ''' Any failure sets done to False and is rethrown.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        Dim row As String = vbNewLine


        ' Every translation below goes through mycl, so its connection and settings are set first.
        mycl.Conn = DalrorioMDI.connobj
        mycl.progsetting = DalrorioMDI.progsetting
        ' Clears each field this method may fill, so values from an earlier call do not remain
        ' when a branch below leaves a field untouched.
        Label4.Text = ""

        Label5.Text = ""
        Label6.Text = ""
        Label8.Text = ""
        Label9.Text = ""
        Label10.Text = ""
        Label11.Text = ""
        Label13.Text = ""
        Label16.Text = ""
        Label17.Text = ""


        Label29.Text = ""
        Label30.Text = ""

        ffdatum.Text = ""
        datum.Text = ""
        period.Text = ""
        avinr.Text = ""
        aviadress.Text = ""

        Label33.Text = ""

        Avitext.Text = ""
        Avibelopp.Text = ""
        TextBox.Text = ""
        ' bel sums the rows' belopp and moms sums their VAT. Both restart at zero on each pass,
        ' and the reminder branch relies on moms staying zero.
        bel = 0
        moms = 0



        ' Each caption passes its own current text both as the phrase and as the default, with the
        ' tenant's valtspråk as the language.
        Label14.Text = mycl.Översätt("Avisering", Label14.Text, curravi.hyresgäst.valtspråk, Label14.Text)
        Label15.Text = mycl.Översätt("Avisering", Label15.Text, curravi.hyresgäst.valtspråk, Label15.Text)
        Label22.Text = mycl.Översätt("Avisering", Label22.Text, curravi.hyresgäst.valtspråk, Label22.Text)
        Label23.Text = mycl.Översätt("Avisering", Label23.Text, curravi.hyresgäst.valtspråk, Label23.Text)
        Label24.Text = mycl.Översätt("Avisering", Label24.Text, curravi.hyresgäst.valtspråk, Label24.Text)
        Label28.Text = mycl.Översätt("Avisering", Label28.Text, curravi.hyresgäst.valtspråk, Label28.Text)
        Label31.Text = mycl.Översätt("Avisering", Label31.Text, curravi.hyresgäst.valtspråk, Label31.Text)


        ' Only objects whose category has brf set get the Boende caption, the Avgiftsavi heading
        ' and the fund sum.
        If curravi.hyresobjekt.Kategori.brf Then

            Label20.Text = "Boende:"
            ' The colon is trimmed before translation and added back afterwards, so the phrase
            ' looked up is "Boende" and the caption ends in a single colon.
            Label20.Text = mycl.Översätt("Avisering", Label20.Text, curravi.hyresgäst.valtspråk, Label20.Text.TrimEnd(":"c)) & ":"

            ' Keeps the page header's heading for a supplementary notice. Any other heading becomes
            ' "Avgiftsavi" before translation.
            If Not curravi.Tilläggsavi Then
                Label.Text = "Avgiftsavi"
                Label.Text = mycl.Översätt("Avisering", Label.Text, curravi.hyresgäst.valtspråk, Label.Text)
            End If

            ' Sums the object's inrefond entries up to today, and only when the owner has
            ' visaIFpåavin set.
            Dim summainf As Double = 0
            If curravi.hyresobjekt.Fastighet.Ägare.visaIFpåavin Then


                For Each inf As cl_skapa.inf In curravi.hyresobjekt.inrefond
                    ' Entries whose datum compares greater than today's short date string are
                    ' skipped, and all others are added. For example, 500 and 300 dated earlier
                    ' plus 200 dated later give 800.
                    If inf.datum > Now.ToShortDateString.ToString Then

                    Else
                        summainf = summainf + inf.belopp
                    End If

                Next

                ' The fund line is the owner's visaIFtext, today's date in brackets and the sum
                ' without decimals. For example, 12345.6 becomes 12,346 with the current culture's
                ' group separator.
                TextBox.Text = curravi.hyresobjekt.Fastighet.Ägare.visaIFtext & " (" & Now.ToShortDateString.ToString & "): " & Format(summainf, "##,##0")

            End If

        End If


        Try

            ' The due date is chosen in this order: annatffdatum if set, else anståndsdatum, else
            ' ffdatum. ffdatum and Label26 always get the same value.
            ffdatum.Text = curravi.ffdatum
            Label26.Text = curravi.ffdatum
            If curravi.annatffdatum <> "" Then
                ffdatum.Text = curravi.annatffdatum
                Label26.Text = curravi.annatffdatum
            ElseIf curravi.anståndsdatum <> "" Then
                ffdatum.Text = curravi.anståndsdatum
                Label26.Text = curravi.anståndsdatum
            End If
            ' The notice date is the day of printing, not a stored date.
            datum.Text = DateTime.Now.ToShortDateString
            period.Text = curravi.period

            avinr.Text = curravi.nr
            Label25.Text = curravi.nr

            Label29.Text = curravi.hyresobjekt.Namn
            Label30.Text = curravi.period


            ' The reference pair Label18/Label19 is hidden first, so it shows only when
            ' avireferens is non-empty.
            aviadress.Text = ""
            aviadress.Visible = True
            Label18.Visible = False
            Label19.Visible = False


            If curravi.avtal.avireferens <> "" Then
                Label18.Visible = True
                Label19.Visible = True
                Label19.Text = curravi.avtal.avireferens
            End If
            ' A stored notice address on the agreement is used as it stands. Label20 is shown, and
            ' the tenant's name goes into Label21 only while stödref is False.
            If curravi.avtal.Aviadress <> "" Then
                aviadress.Text = curravi.avtal.Aviadress
                Label33.Text = curravi.avtal.Aviadress


                Label20.Visible = True
                If stödref = False Then
                    Label21.Visible = True
                    Label21.Text = curravi.hyresgäst.Namn
                End If

            Else
                Label20.Visible = False
                Label21.Visible = False

                ' With more than one tenant on the agreement, dffuncs.GetAviadress supplies the
                ' name line. An empty result falls back to this tenant's name.
                If curravi.avtal.Hyresgäster.Count > 1 Then
                    Dim mydf As New dffuncs
                    Dim aviadr As String = mydf.GetAviadress(curravi.avtal)
                    If aviadr <> "" Then
                        aviadress.Text = aviadr + row
                    Else
                        aviadress.Text = curravi.hyresgäst.Namn + row
                    End If



                Else
                    aviadress.Text = curravi.hyresgäst.Namn + row
                End If
                ' An attention line is added only when attention is non-empty and Företag is -1.
                If curravi.hyresgäst.attention <> "" And curravi.hyresgäst.Företag = -1 Then
                    aviadress.Text = aviadress.Text & "Att. " & curravi.hyresgäst.attention & row
                End If

                ' The tamedlghnrpåadress setting of DalrorioMDI decides whether ", lgh " and Lghnr
                ' follow the street. An empty Lghnr prints the street alone either way.
                If DalrorioMDI.progsetting.tamedlghnrpåadress Then
                    If curravi.hyresobjekt.Lghnr <> "" Then
                        aviadress.Text = aviadress.Text & curravi.Adress.Adress & ", lgh " & curravi.hyresobjekt.Lghnr & row
                    Else
                        aviadress.Text = aviadress.Text & curravi.Adress.Adress & row
                    End If
                Else
                    aviadress.Text = aviadress.Text & curravi.Adress.Adress & row
                End If


                ' The postcode and town line gets no trailing row, so the address ends without a
                ' line break.
                aviadress.Text = aviadress.Text & curravi.Adress.Postnr
                aviadress.Text = aviadress.Text & " " & curravi.Adress.Ort

                ' Label33 copies the finished address, as it does in the branch above.
                Label33.Text = aviadress.Text


            End If
            ' Without a reminder the notice rows are listed. With a reminder only the notice's
            ' remaining amount is shown.
            If currpåm Is Nothing Then

                Dim col As New Collection
                ' The intro line gives the category in lower case and the address. Avibelopp
                ' starts with an empty line so that the n-th amount sits beside the n-th row text.
                Avitext.Text = mycl.Översätt("Avisering", "Avser", curravi.hyresgäst.valtspråk, "Avser") & " " & LCase(curravi.hyresobjekt.Kategori.Namn) & " " & mycl.Översätt("Avisering", "på adress", curravi.hyresgäst.valtspråk, "på adress") & " " & curravi.Adress.Adress & ", " & curravi.hyresobjekt.Adress.Ort & row
                Avibelopp.Text = row


                For Each avrad As Avisering.avirad In curravi.avirader

                    Avitext.Text = Avitext.Text & avrad.text & row
                    ' The amount column shows belopp when it is non-zero. When belopp is zero it
                    ' shows a non-zero statligtstödbelopp instead, and otherwise 0 kr. For
                    ' example, belopp 0 with statligtstödbelopp 1500 prints 1,500 kr, yet bel
                    ' gains nothing from that row.
                    If avrad.belopp > 0 Or (avrad.belopp = 0 And avrad.statligtstödbelopp > 0) Then
                        If avrad.belopp > 0 Then
                            Avibelopp.Text = Avibelopp.Text & Format(avrad.belopp, "##,##0") & " kr" & API.API_NL
                        ElseIf avrad.statligtstödbelopp > 0 Then
                            Avibelopp.Text = Avibelopp.Text & Format(avrad.statligtstödbelopp, "##,##0") & " kr" & API.API_NL
                        Else
                            Avibelopp.Text = Avibelopp.Text & Format(avrad.belopp, "##,##0") & " kr" & API.API_NL
                        End If

                    Else
                        If avrad.belopp < 0 Then
                            Avibelopp.Text = Avibelopp.Text & Format(avrad.belopp, "##,##0") & " kr" & API.API_NL
                        ElseIf avrad.statligtstödbelopp < 0 Then
                            Avibelopp.Text = Avibelopp.Text & Format(avrad.statligtstödbelopp, "##,##0") & " kr" & API.API_NL
                        Else
                            Avibelopp.Text = Avibelopp.Text & Format(avrad.belopp, "##,##0") & " kr" & API.API_NL
                        End If
                    End If


                    ' The totals use belopp and moms only; statligtstödbelopp is printed but never
                    ' added to them.
                    moms = moms + avrad.moms
                    bel = bel + avrad.belopp
                    ' VAT is grouped per rate in col, in the order rates first appear. The first
                    ' entry with a matching momssats gets this row's VAT added, and a new rate
                    ' gets a new entry. Rows with a rate of 0 or below still add to moms but get
                    ' no per-rate line.
                    If avrad.momssats > 0 Then
                        Dim fanns As Boolean = False
                        Dim m As Avisering.moms
                        For Each m In col
                            If m.momssats = avrad.momssats Then
                                fanns = True
                                m.summa = m.summa + avrad.moms
                                Exit For
                            End If
                        Next
                        If fanns = False Then
                            m = New Avisering.moms
                            m.momssats = avrad.momssats
                            m.summa = avrad.moms
                            col.Add(m)
                        End If
                    End If




                Next
                ' The per-rate lines and the net total appear only when the summed VAT is
                ' positive, and each one is preceded by an empty line.
                If moms > 0 Then
                    For Each m As Avisering.moms In col
                        Avibelopp.Text = Avibelopp.Text & row & mycl.Översätt("Avisering", "moms", curravi.hyresgäst.valtspråk, "Moms") & " " & m.momssats & "%: " & Format(m.summa, "##,##0") & " kr" & row
                    Next
                    Avibelopp.Text = Avibelopp.Text & row & mycl.Översätt("Avisering", "Exkl. moms", curravi.hyresgäst.valtspråk, "Exkl. moms") & " " & Format(bel, "##,##0") & " kr" & row
                End If

                ' A positive rest that differs from the full amount means part has been paid. For
                ' example, bel 8,000, moms 2,000 and rest 6,000 print 4,000 already paid and 6,000
                ' to pay. A rest of 0 or below prints the full bel + moms.
                If curravi.rest > 0 And curravi.rest <> bel + moms Then
                    Avibelopp.Text = Avibelopp.Text & mycl.Översätt("Avisering", "Redan inbetalt", curravi.hyresgäst.valtspråk, "Redan inbetalt") & ": " & Format(bel + moms - curravi.rest, "##,##0") & " kr" & row
                    Avibelopp.Text = Avibelopp.Text & row & row & mycl.Översätt("Avisering", "Att betala", curravi.hyresgäst.valtspråk, "Att betala") & ": " & Format(curravi.rest, "##,##0") & " kr"
                Else
                    Avibelopp.Text = Avibelopp.Text & row & row & mycl.Översätt("Avisering", "Att betala", curravi.hyresgäst.valtspråk, "Att betala") & ": " & Format(bel + moms, "##,##0") & " kr"
                End If

                ' The slip amount follows the same rule, so Label27 and pg_Belopp carry the same
                ' figure as "Att betala".
                If curravi.rest > 0 And curravi.rest <> bel + moms Then
                    Label27.Text = curravi.rest
                    pg_Belopp.Text = Format(curravi.rest, "#,##0")
                Else
                    Label27.Text = bel + moms
                    pg_Belopp.Text = Format(bel + moms, "#,##0")
                End If


                ' Messages are joined in a fixed order: the fund line, then avimeddelande, then
                ' dmrtext, with a blank line between non-empty parts.
                If TextBox.Text.Trim <> "" And curravi.avimeddelande.Trim <> "" Then
                    TextBox.Text = TextBox.Text + row & row & curravi.avimeddelande
                ElseIf TextBox.Text.Trim = "" And curravi.avimeddelande.Trim <> "" Then
                    TextBox.Text = curravi.avimeddelande
                End If
                If TextBox.Text.Trim <> "" And curravi.dmrtext <> "" Then
                    TextBox.Text = TextBox.Text + row & row & curravi.dmrtext
                ElseIf TextBox.Text.Trim = "" And curravi.dmrtext.Trim <> "" Then
                    TextBox.Text = curravi.dmrtext
                End If

                ' Drops the two-character vbNewLine after the last row text. The intro line
                ' guarantees the text is non-empty here.
                If Avitext.Text.Length > 0 Then
                    Avitext.Text = Avitext.Text.Substring(0, Avitext.Text.Length - 2)
                End If

            Else

                ' Overrides the heading that PageHeader_Format set before calling this method.
                Label.Text = mycl.Översätt("Avisering", "Påminnelse", curravi.hyresgäst.valtspråk, "Påminnelse")

                Avitext.Text = mycl.Översätt("Avisering", "Påminnelsen avser hyresavi nummer", curravi.hyresgäst.valtspråk, "Påminnelsen avser hyresavi nummer") & " " & curravi.nr & "." & row
                Avibelopp.Text = Avibelopp.Text & Format(curravi.rest, "##,##0") & " kr" & row
                ' bel takes the remaining amount and moms stays zero from the reset. For example,
                ' rest 3,250 puts 3,250 on both Label27 and pg_Belopp.
                bel = curravi.rest
                Label27.Text = bel + moms
                pg_Belopp.Text = Format(bel + moms, "#,##0")
                ' The reminder's text follows the fund line with a blank line between them;
                ' avimeddelande and dmrtext are not used for reminders.
                If TextBox.Text.Trim <> "" And currpåm.text.Trim <> "" Then
                    TextBox.Text = TextBox.Text + row & row & currpåm.text
                ElseIf TextBox.Text.Trim = "" And currpåm.text.Trim <> "" Then
                    TextBox.Text = currpåm.text
                End If
            End If

            ' The payee is the owner's name. pg_Postgiro starts as the owner's plusgiro and is
            ' overwritten below according to stegversion.
            pg_Betalningsmottagare.Text = curravi.hyresobjekt.Fastighet.Ägare.Namn
            pg_Postgiro.Text = curravi.hyresobjekt.Fastighet.Ägare.Plusgiro

            ' Without a sidfot the footer is built from the owner's fields with fixed Swedish
            ' prefixes, and Label36 stays empty. With a sidfot, fält_1 to fält_9 fill the same
            ' labels.
            If curravi.hyresobjekt.Fastighet.Ägare.sidfot Is Nothing Then
                Label4.Text = curravi.hyresobjekt.Fastighet.Ägare.Namn
                Label5.Text = curravi.hyresobjekt.Fastighet.Ägare.Adress
                Label6.Text = curravi.hyresobjekt.Fastighet.Ägare.Postnr
                Label8.Text = curravi.hyresobjekt.Fastighet.Ägare.Ort
                Label11.Text = "www: " & curravi.hyresobjekt.Fastighet.Ägare.www
                Label9.Text = "Telefon: " & curravi.hyresobjekt.Fastighet.Ägare.Telefon
                Label10.Text = "Telefax: " & curravi.hyresobjekt.Fastighet.Ägare.Telefax
                Label36.Text = ""
                Label35.Text = "E-post: " & curravi.hyresobjekt.Fastighet.Ägare.Epost


                Label13.Text = "Bankgiro: " & curravi.hyresobjekt.Fastighet.Ägare.Bankgiro
                Label16.Text = "Plusgiro: " & curravi.hyresobjekt.Fastighet.Ägare.Plusgiro

                Dim plusgiro2 As String = ""
                ' With stegversion above 1, the property's bankgiro and plusgiro replace the
                ' owner's numbers set just above, on the footer and on the slip.
                If progsetting.stegversion > 1 Then
                    Label13.Text = "Bankgiro: " & curravi.hyresobjekt.Fastighet.bankgiro
                    Label16.Text = "Plusgiro: " & curravi.hyresobjekt.Fastighet.plusgiro
                    pg_Postgiro.Text = curravi.hyresobjekt.Fastighet.plusgiro
                    plusgiro2 = curravi.hyresobjekt.Fastighet.plusgiro.ToString.Trim
                    plusgiro2 = plusgiro2.Replace("-", "")

                Else
                    Label13.Text = "Bankgiro: " & curravi.hyresobjekt.Fastighet.Ägare.Bankgiro
                    Label16.Text = "Plusgiro: " & curravi.hyresobjekt.Fastighet.Ägare.Plusgiro
                    pg_Postgiro.Text = curravi.hyresobjekt.Fastighet.Ägare.Plusgiro
                    plusgiro2 = curravi.hyresobjekt.Fastighet.Ägare.Plusgiro.ToString.Trim
                    plusgiro2 = plusgiro2.Replace("-", "")
                End If
                ' The slip's code line is the plusgiro trimmed and stripped of dashes, followed by
                ' " #02#". For example, "1234-5" becomes "12345 #02#".
                pg_Label63_1.Text = plusgiro2 & " #02#"

                Label17.Text = "Org.nr: " & curravi.hyresobjekt.Fastighet.Ägare.Orgnummer
                Label34.Text = "VAT: " & curravi.hyresobjekt.Fastighet.Ägare.Momsreg
            Else
                ' Runs before the fält values are copied, so the labels get sidfot as it stands
                ' after this call for the current object.
                curravi.hyresobjekt.Fastighet.Ägare.sidfot.ReplaceBGPG(curravi.hyresobjekt)

                Label4.Text = curravi.hyresobjekt.Fastighet.Ägare.Namn
                Label5.Text = curravi.hyresobjekt.Fastighet.Ägare.Adress
                Label6.Text = curravi.hyresobjekt.Fastighet.Ägare.Postnr
                Label8.Text = curravi.hyresobjekt.Fastighet.Ägare.Ort
                Label11.Text = curravi.hyresobjekt.Fastighet.Ägare.sidfot.fält_1
                Label9.Text = curravi.hyresobjekt.Fastighet.Ägare.sidfot.fält_2
                Label10.Text = curravi.hyresobjekt.Fastighet.Ägare.sidfot.fält_3
                Label36.Text = curravi.hyresobjekt.Fastighet.Ägare.sidfot.fält_4
                Label35.Text = curravi.hyresobjekt.Fastighet.Ägare.sidfot.fält_5
                Label13.Text = curravi.hyresobjekt.Fastighet.Ägare.sidfot.fält_6
                Label16.Text = curravi.hyresobjekt.Fastighet.Ägare.sidfot.fält_7
                Label17.Text = curravi.hyresobjekt.Fastighet.Ägare.sidfot.fält_8
                Label34.Text = curravi.hyresobjekt.Fastighet.Ägare.sidfot.fält_9

                Dim plusgiro2 As String = ""
                ' The same giro choice as without a sidfot, but only the slip fields change; the
                ' footer labels keep the fält texts.
                If progsetting.stegversion > 1 Then
                    pg_Postgiro.Text = curravi.hyresobjekt.Fastighet.plusgiro
                    plusgiro2 = curravi.hyresobjekt.Fastighet.plusgiro.ToString.Trim
                    plusgiro2 = plusgiro2.Replace("-", "")
                Else
                    pg_Postgiro.Text = curravi.hyresobjekt.Fastighet.Ägare.Plusgiro
                    plusgiro2 = curravi.hyresobjekt.Fastighet.Ägare.Plusgiro.ToString.Trim
                    plusgiro2 = plusgiro2.Replace("-", "")
                End If
                pg_Label63_1.Text = plusgiro2 & " #02#"

            End If
            ' done is True only when every step above completed. When any step throws, it is set
            ' to False and the exception passes on to the caller.
            done = True
        Catch ex As Exception
            done = False
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Setting a notice with more than 15 rows sets the text, amount, AGText and message boxes to 6
    ''' points in Avitext's font family. A shorter list leaves the fonts as they are, including any
    ''' earlier shrink.
    ''' </summary>
    Public Property avi() As Avisering.avi
        Get
            Return curravi
        End Get
        Set(ByVal Value As Avisering.avi)
            curravi = Value

            ' A notice with no row collection skips the font check; Detail_Format still iterates
            ' avirader when there is no reminder.
            If curravi.avirader IsNot Nothing Then
                If curravi.avirader.Count > 15 Then
                    Dim f As FontFamily = Avitext.Font.FontFamily
                    Avitext.Font = New Font(f, 6)
                    Avibelopp.Font = New Font(f, 6)
                    AGText.Font = New Font(f, 6)
                    TextBox.Font = New Font(f, 6)
                End If
            End If



        End Set
    End Property

    ''' <summary>
    ''' A reminder set here makes Detail_Format print the reminder layout; Nothing prints the notice
    ''' rows.
    ''' </summary>
    Public Property påm() As Avisering.påmin
        Get
            Return currpåm
        End Get
        Set(ByVal Value As Avisering.påmin)

            currpåm = Value

        End Set
    End Property


    ''' <summary>
    ''' Chooses the heading from the notice type, translates the captions, shows the owner's name or
    ''' logo, then formats the body, which may replace the heading.
    ''' </summary>
    Private Sub PageHeader_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader.Format

        Label32.Visible = False
        Picture.Visible = False


        ' Tilläggsavi is checked before depositionsavi. A non-empty rubrik replaces the
        ' Tilläggsavi heading.
        If avi.Tilläggsavi Then

            Label.Text = "Tilläggsavi"

            If rubrik <> "" Then
                Label.Text = rubrik
            End If
        ElseIf avi.depositionsavi Then
            Label.Text = "Deposition"
        Else

            Label.Text = "Hyresavi"

        End If

        ' The connection and settings are taken from DalrorioMDI before any translation here and in
        ' the body.
        mycl.Conn = DalrorioMDI.connobj
        mycl.progsetting = DalrorioMDI.progsetting
        ' The heading is translated after it is chosen, using the tenant's valtspråk from curravi,
        ' so avi must be set before the page is formatted.
        Label.Text = mycl.Översätt("Avisering", Label.Text, curravi.hyresgäst.valtspråk, Label.Text)
        Label1.Text = mycl.Översätt("Avisering", Label1.Text, curravi.hyresgäst.valtspråk, Label1.Text)
        Label2.Text = mycl.Översätt("Avisering", Label2.Text, curravi.hyresgäst.valtspråk, Label2.Text)
        Label3.Text = mycl.Översätt("Avisering", Label3.Text, curravi.hyresgäst.valtspråk, Label3.Text)

        Label7.Text = mycl.Översätt("Avisering", Label7.Text, curravi.hyresgäst.valtspråk, Label7.Text)
        Label12.Text = mycl.Översätt("Avisering", Label12.Text, curravi.hyresgäst.valtspråk, Label12.Text)

        Label18.Text = mycl.Översätt("Avisering", Label18.Text, curravi.hyresgäst.valtspråk, Label18.Text)
        Label20.Text = mycl.Översätt("Avisering", Label20.Text, curravi.hyresgäst.valtspråk, Label20.Text)

        ' Not disposed: the pages already laid out still draw it.
        Picture.Image = Nothing

        ' A header value of 1 shows the owner's name as text, and 2 shows the owner's logo file
        ' from the Dokument folder under databaspath. Any other value leaves both hidden.
        If DalrorioMDI.progsetting.header = 1 Then
            Label32.Visible = True
            Label32.Text = curravi.hyresobjekt.Fastighet.Ägare.Namn
        ElseIf DalrorioMDI.progsetting.header = 2 Then

            Try
                Dim sökfil As String = DalrorioMDI.progsetting.databaspath & "Dokument\" & curravi.hyresobjekt.Fastighet.Ägare.logotype

                ' A missing file leaves both the logo and the name hidden; only an exception while
                ' loading falls back to the name.
                If System.IO.File.Exists(sökfil) Then
                    ' Image.FromFile keeps the file open for as long as the image is alive, so a copy is kept.
                    Using img As Image = Image.FromFile(sökfil)
                        Picture.Image = New Bitmap(img)
                    End Using
                    Picture.Visible = True
                End If
            Catch ex As Exception
                Picture.Image = Nothing
                Label32.Visible = True
                Label32.Text = curravi.hyresobjekt.Fastighet.Ägare.Namn
            End Try

        Else

        End If
        ' The body's formatting also fills the header's values (date, recipient, due date, number): done here before the header prints.
        Detail_Format(sender, e)

    End Sub

    Private Sub PageFooter_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter.Format

    End Sub

End Class
