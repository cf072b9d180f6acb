' Fills one page of a section report that holds up to three payment notices side by side, each
' notice in its own set of fields numbered 1 to 3. Detail_Format walks the notices of the batch
' set through avibatchen. It translates the shared captions once, using the first notice's tenant
' language. For each notice it totals the rows, picks the amount to show, and builds the payee,
' OCR and address text. The caller must set progsetting and avibatchen before the report runs.
' FetchData and ReportStart use the done flag to decide when the data ends.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf.Section
Partial Public Class PGAvi3delad
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' Wraps myprog, which Detail_Format reads for company and stegversion, so it must be set
    ''' before formatting starts. mycl gets its settings from DalrorioMDI.progsetting instead, so
    ''' the two can differ.
    ''' </summary>
    Public Property progsetting() As cl_skapa.progsettings
        Get
            progsetting = myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs each time the detail section formats. ant counts notices, so the first three notices in
    ''' currbatch.avier fill slots 1, 2 and 3. Later notices still run the shared steps and advance
    ''' ant, but no slot is written for them.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format

        Dim qry As String = ""
        Dim summa As Double
        Dim gotr As Boolean = False
        ' The slot counter restarts at 1 on every format, so slot 1 always gets the first notice
        ' of the batch.
        ant = 1
        mycl.Conn = DalrorioMDI.connobj
        mycl.progsetting = DalrorioMDI.progsetting

        ' The three labels that later receive the month number are shown only for these two
        ' company values; the check is repeated inside the loop.
        If progsetting.company = "Prilanex Fastigheter AB" Or progsetting.company = "LANTAVIA Fastigheter AB" Then
            Label4.Visible = True
            Label37.Visible = True
            Label49.Visible = True
        End If

        ' The address fields are cleared so that a slot with no notice behind it prints no address
        ' left over from an earlier format.
        Aviadress1.Text = ""
        Aviadress2.Text = ""
        Aviadress3.Text = ""
        ' The loop variable is the curravi field itself, so the avi property returns the notice
        ' being placed, and avi.nr is the same as curravi.nr here. After the loop the field keeps
        ' the last notice.
        For Each curravi In currbatch.avier
            ' Captions are translated only on the first pass, with that notice's tenant language,
            ' then copied to the matching labels of the other two slots. Because the translated
            ' text is fed back in as the next key, running this twice would translate text that
            ' already ends in ":".
            If gotr = False Then
                Label16.Text = mycl.Översätt("Avisering", Label16.Text, curravi.hyresgäst.valtspråk, Label16.Text) & ":"
                Label18.Text = Label16.Text
                Label22.Text = Label16.Text
                Label17.Text = mycl.Översätt("Avisering", Label17.Text, curravi.hyresgäst.valtspråk, Label17.Text) & ":"
                Label19.Text = Label17.Text
                Label23.Text = Label17.Text

                Label20.Text = mycl.Översätt("Avisering", Label20.Text, curravi.hyresgäst.valtspråk, Label20.Text) & ":"
                Label24.Text = Label20.Text
                Label25.Text = Label20.Text
                Label27.Text = mycl.Översätt("Avisering", Label27.Text, curravi.hyresgäst.valtspråk, Label27.Text) & ":"
                Label28.Text = Label27.Text
                Label33.Text = Label27.Text
                Label21.Text = mycl.Översätt("Avisering", Label21.Text, curravi.hyresgäst.valtspråk, Label21.Text) & ":"
                Label26.Text = Label21.Text
                Label31.Text = Label21.Text
            End If
            gotr = True
            If progsetting.company = "Prilanex Fastigheter AB" Or progsetting.company = "LANTAVIA Fastigheter AB" Then
                Label4.Visible = True
                Label37.Visible = True
                Label49.Visible = True
            End If
            ' For a notice whose object category has brf set, the Label27 caption group is reset
            ' to "Objekt" and translated again. This overrides the first-pass translation for
            ' every later slot as well.
            If curravi.hyresobjekt.Kategori.brf = True Then
                Label27.Text = "Objekt"
                Label28.Text = "Objekt"
                Label33.Text = "Objekt"
                Label27.Text = mycl.Översätt("Avisering", Label27.Text, curravi.hyresgäst.valtspråk, Label27.Text) & ":"
                Label28.Text = Label27.Text
                Label33.Text = Label27.Text
            End If
            ' summa is rebuilt for each notice from belopp plus moms of every row; for example,
            ' rows of 4000+1000 and 500+0 give 5500. An empty row list gives 0.
            summa = 0
            moms = 0
            For Each rad As Avisering.avirad In curravi.avirader
                summa = summa + rad.belopp + rad.moms
            Next
            ' The plusgiro comes from the property itself when stegversion is above 1, otherwise
            ' from the property owner. The same choice is repeated for the PG fields.
            If progsetting.stegversion > 1 Then
                qry = curravi.hyresobjekt.Fastighet.plusgiro.ToString.Trim
            Else
                qry = curravi.hyresobjekt.Fastighet.Ägare.Plusgiro.ToString.Trim
            End If
            ' Hyphens are removed so that "12-3456" becomes "123456 #02#" on the OCR line. All
            ' three OCR fields are overwritten on every pass, so the last notice in the batch
            ' decides them.
            qry = qry.Replace("-", "")
            OCR1.Text = qry & " #02#"
            OCR2.Text = qry & " #02#"
            OCR3.Text = qry & " #02#"
            If ant = 1 Then
                If progsetting.company = "LANTAVIA Fastigheter AB" Then
                    ' For this company the label shows only the month number of avi.from, for
                    ' example 3 for a March start; CDate fails if from cannot be read as a date.
                    Label4.Text = CDate(avi.from).Month
                End If

                Avinummer1.Text = avi.nr
                HO1.Text = avi.hyresobjekt.Namn
                FF1.Text = avi.ffdatum
                ' A non-empty annatffdatum on the notice replaces the ordinary due date.
                If curravi.annatffdatum <> "" Then
                    FF1.Text = curravi.annatffdatum
                End If
                Period1.Text = avi.period

                ' The remaining amount wins only when it is positive and differs from the row
                ' total. With summa 5500 and rest 2000, 2000 is shown; with rest 0 or 5500, 5500
                ' is shown. Belopp uses "#,##0", so the group separator comes from the current
                ' culture.
                If curravi.rest > 0 And curravi.rest <> summa Then
                    Avibelopp1.Text = curravi.rest
                    Belopp1.Text = Format(curravi.rest, "#,##0")
                Else
                    Avibelopp1.Text = summa
                    Belopp1.Text = Format(summa, "#,##0")
                End If

                ' Unlike the OCR line, the PG text keeps its hyphens and spaces.
                PG1.Text = curravi.hyresobjekt.Fastighet.Ägare.Plusgiro
                If progsetting.stegversion > 1 Then
                    PG1.Text = curravi.hyresobjekt.Fastighet.plusgiro
                End If
                Mott1.Text = curravi.hyresobjekt.Fastighet.Ägare.Namn


                ' A contract-level Aviadress is used as the whole address block, with only
                ' trailing whitespace removed. The attention, apartment and postal lines below are
                ' then skipped.
                If curravi.avtal.Aviadress.Trim <> "" Then
                    Aviadress1.Text = curravi.avtal.Aviadress.TrimEnd
                Else
                    ' With more than one tenant on the contract, GetAviadress supplies the name
                    ' line; if it returns an empty string, the notice's own tenant name is used
                    ' instead.
                    If curravi.avtal.Hyresgäster.Count > 1 Then
                        Dim hfs As New Dalrorio.dffuncs
                        Dim ss As String = hfs.GetAviadress(curravi.avtal)
                        If ss <> "" Then
                            Aviadress1.Text = ss & nl
                        Else
                            Aviadress1.Text = curravi.hyresgäst.Namn & nl
                        End If
                    Else
                        Aviadress1.Text = curravi.hyresgäst.Namn & nl
                    End If
                    ' The attention line is added only when attention is non-empty and Företag
                    ' equals -1.
                    If curravi.hyresgäst.attention <> "" And curravi.hyresgäst.Företag = -1 Then
                        Aviadress1.Text = Aviadress1.Text & "Att. " & curravi.hyresgäst.attention & nl
                    End If

                    ' This setting is read from DalrorioMDI.progsetting, not from the progsetting
                    ' property.
                    If DalrorioMDI.progsetting.tamedlghnrpåadress Then
                        ' The apartment number is appended to the street line only when the
                        ' setting is on and Lghnr is non-empty, giving for example "Storgatan 1,
                        ' lgh 1102".
                        If curravi.hyresobjekt.Lghnr <> "" Then
                            Aviadress1.Text = Aviadress1.Text & curravi.Adress.Adress & ", lgh " & curravi.hyresobjekt.Lghnr & nl
                        Else
                            Aviadress1.Text = Aviadress1.Text & curravi.Adress.Adress & nl
                        End If
                    Else
                        Aviadress1.Text = Aviadress1.Text & curravi.Adress.Adress & nl
                    End If

                    ' The postal code and town form the last line with a single space between them
                    ' and no trailing line break.
                    Aviadress1.Text = Aviadress1.Text & curravi.Adress.Postnr
                    Aviadress1.Text = Aviadress1.Text & " " & curravi.Adress.Ort
                End If


            ElseIf ant = 2 Then
                ' Slot 2 repeats the slot 1 steps exactly, writing to the fields numbered 2 and
                ' Label37; any change to one slot must be copied to the others.
                If progsetting.company = "LANTAVIA Fastigheter AB" Then
                    Label37.Text = CDate(avi.from).Month
                End If
                Avinummer2.Text = avi.nr
                HO2.Text = avi.hyresobjekt.Namn
                FF2.Text = avi.ffdatum
                If curravi.annatffdatum <> "" Then
                    FF2.Text = curravi.annatffdatum
                End If
                Period2.Text = avi.period

                If curravi.rest > 0 And curravi.rest <> summa Then
                    Avibelopp2.Text = curravi.rest
                    Belopp2.Text = Format(curravi.rest, "#,##0")
                Else
                    Avibelopp2.Text = summa
                    Belopp2.Text = Format(summa, "#,##0")
                End If

                PG2.Text = curravi.hyresobjekt.Fastighet.Ägare.Plusgiro
                If progsetting.stegversion > 1 Then
                    PG2.Text = curravi.hyresobjekt.Fastighet.plusgiro
                End If
                Mott2.Text = curravi.hyresobjekt.Fastighet.Ägare.Namn
                If curravi.avtal.Aviadress.Trim <> "" Then
                    Aviadress2.Text = curravi.avtal.Aviadress.TrimEnd
                Else
                    If curravi.avtal.Hyresgäster.Count > 1 Then
                        Dim hfs As New Dalrorio.dffuncs
                        Dim ss As String = hfs.GetAviadress(curravi.avtal)
                        If ss <> "" Then
                            Aviadress2.Text = ss & nl
                        Else
                            Aviadress2.Text = curravi.hyresgäst.Namn & nl
                        End If
                    Else
                        Aviadress2.Text = curravi.hyresgäst.Namn & nl
                    End If
                    If curravi.hyresgäst.attention <> "" And curravi.hyresgäst.Företag = -1 Then
                        Aviadress2.Text = Aviadress2.Text & "Att. " & curravi.hyresgäst.attention & nl
                    End If

                    If DalrorioMDI.progsetting.tamedlghnrpåadress Then
                        If curravi.hyresobjekt.Lghnr <> "" Then
                            Aviadress2.Text = Aviadress2.Text & curravi.Adress.Adress & ", lgh " & curravi.hyresobjekt.Lghnr & nl
                        Else
                            Aviadress2.Text = Aviadress2.Text & curravi.Adress.Adress & nl
                        End If
                    Else
                        Aviadress2.Text = Aviadress2.Text & curravi.Adress.Adress & nl
                    End If

                    Aviadress2.Text = Aviadress2.Text & curravi.Adress.Postnr
                    Aviadress2.Text = Aviadress2.Text & " " & curravi.Adress.Ort
                End If


            ElseIf ant = 3 Then
                ' Slot 3 repeats the same steps for the fields numbered 3 and Label49.
                If progsetting.company = "LANTAVIA Fastigheter AB" Then
                    Label49.Text = CDate(avi.from).Month
                End If
                Avinummer3.Text = avi.nr
                HO3.Text = avi.hyresobjekt.Namn
                FF3.Text = avi.ffdatum
                If curravi.annatffdatum <> "" Then
                    FF3.Text = curravi.annatffdatum
                End If
                Period3.Text = avi.period

                If curravi.rest > 0 And curravi.rest <> summa Then
                    Avibelopp3.Text = curravi.rest
                    Belopp3.Text = Format(curravi.rest, "#,##0")
                Else
                    Avibelopp3.Text = summa
                    Belopp3.Text = Format(summa, "#,##0")
                End If

                PG3.Text = curravi.hyresobjekt.Fastighet.Ägare.Plusgiro
                If progsetting.stegversion > 1 Then
                    PG3.Text = curravi.hyresobjekt.Fastighet.plusgiro
                End If
                Mott3.Text = curravi.hyresobjekt.Fastighet.Ägare.Namn
                If curravi.avtal.Aviadress.Trim <> "" Then
                    Aviadress3.Text = curravi.avtal.Aviadress.TrimEnd
                Else
                    If curravi.avtal.Hyresgäster.Count > 1 Then
                        Dim hfs As New Dalrorio.dffuncs
                        Dim ss As String = hfs.GetAviadress(curravi.avtal)
                        If ss <> "" Then
                            Aviadress3.Text = ss & nl
                        Else
                            Aviadress3.Text = curravi.hyresgäst.Namn & nl
                        End If
                    Else
                        Aviadress3.Text = curravi.hyresgäst.Namn & nl
                    End If
                    If curravi.hyresgäst.attention <> "" And curravi.hyresgäst.Företag = -1 Then
                        Aviadress3.Text = Aviadress3.Text & "Att. " & curravi.hyresgäst.attention & nl
                    End If

                    If DalrorioMDI.progsetting.tamedlghnrpåadress Then
                        If curravi.hyresobjekt.Lghnr <> "" Then
                            Aviadress3.Text = Aviadress3.Text & curravi.Adress.Adress & ", lgh " & curravi.hyresobjekt.Lghnr & nl
                        Else
                            Aviadress3.Text = Aviadress3.Text & curravi.Adress.Adress & nl
                        End If
                    Else
                        Aviadress3.Text = Aviadress3.Text & curravi.Adress.Adress & nl
                    End If
                    Aviadress3.Text = Aviadress3.Text & curravi.Adress.Postnr
                    Aviadress3.Text = Aviadress3.Text & " " & curravi.Adress.Ort
                End If

            End If

            ' ant advances for every notice, including those past the third slot.
            ant += 1
        Next


    End Sub

    ''' <summary>
    ''' Holds the batch whose avier list Detail_Format walks; it must be set before the report
    ''' formats.
    ''' </summary>
    Public Property avibatchen() As Avisering.Avibatch
        Get
            avibatchen = currbatch
        End Get
        Set(ByVal Value As Avisering.Avibatch)
            currbatch = Value
        End Set
    End Property
    ''' <summary>
    ''' Shares the curravi field with the detail loop, so a value set here is replaced as soon as
    ''' the loop starts.
    ''' </summary>
    Public Property avi() As Avisering.avi
        Get
            avi = curravi
        End Get
        Set(ByVal Value As Avisering.avi)
            curravi = Value
        End Set
    End Property

    ''' <summary>
    ''' Ends the report data as soon as done is True.
    ''' </summary>
    Private Sub BGAvi3delad_FetchData(ByVal sender As Object, ByVal eArgs As GrapeCity.ActiveReports.SectionReport.FetchEventArgs) Handles Me.FetchData
        If done = True Then
            eArgs.EOF = True
        End If
    End Sub

    ''' <summary>
    ''' Clears done at the start of each run, so that FetchData does not end the data before any
    ''' record is produced.
    ''' </summary>
    Private Sub BGAvi3delad_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ReportStart
        done = False
    End Sub

    Private Sub PageFooter_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter.Format
    End Sub
End Class
