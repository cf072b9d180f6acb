' Copies one notice's data into a slip report's labels and text boxes and works out the sum to
' pay. One of three branches fills the body text and sets that sum: a demand, a reminder, or the
' notice's own rows plus VAT. The total and due date from that branch then fill the slip boxes.
Imports GrapeCity.ActiveReports.SectionReportModel

''' <summary>
''' Fills the parts BGAvi and PGAvi (one-slip notice, reminder or demand) have in common: the recipient,
''' dates, notice number, the rows or the reminder/demand text with their amounts, the owner's footer
''' and the slip's number/due-date/amount boxes. Returns the amount to pay.
''' </summary>
Module AviSlip
    Public Function Fyll(ByVal a As Avisering.avi, ByVal påm As Avisering.påmin, ByVal krav As Avisering.krav, ByVal titel As Label,
                         ByVal aviadress As TextBox, ByVal datum As Label, ByVal ffdatum As Label, ByVal avinr As Label, ByVal period As Label,
                         ByVal Avitext As TextBox, ByVal Avibelopp As TextBox, ByVal meddelande As TextBox, ByVal betalare As Label,
                         ByVal slipnr As Label, ByVal slipff As Label, ByVal slipbelopp As Label, ByVal objekt As Label, ByVal objektperiod As Label,
                         ByVal ägarrader As Label(), ByVal hyresgäst As Label) As Double
        Dim nl As String = vbCrLf
        Dim belopp As Double = 0
        Dim dff As New dffuncs
        Dim namn As String = dff.GetAviadress(a.avtal)
        ' An empty contract address name falls back to the tenant's name.
        If namn = "" Then namn = a.hyresgäst.Namn
        aviadress.Text = namn & nl & a.Adress.Adress & nl & a.Adress.Postnr & " " & a.Adress.Ort
        aviadress.Visible = True
        hyresgäst.Text = a.hyresgäst.Namn
        betalare.Text = aviadress.Text
        datum.Text = Today.ToString("yyyy-MM-dd")
        ffdatum.Text = a.ffdatum
        avinr.Text = a.nr
        period.Text = a.period
        objekt.Text = a.hyresobjekt.Namn
        objektperiod.Text = a.from & " - " & a.tom
        Avitext.Text = ""
        Avibelopp.Text = ""
        ' A demand is checked before a reminder, so if both are passed only the demand is shown.
        If krav IsNot Nothing Then
            titel.Text = "Krav"
            Avitext.Text = "Kravet avser hyresavi nummer " & a.nr & "." & nl & "Kravavgift"
            Avibelopp.Text = Format(a.rest, "##,##0.00") & " kr" & nl & Format(krav.avgift, "##,##0.00") & " kr"
            belopp = a.rest + krav.avgift
            meddelande.Text = krav.text
            ' The due date becomes ten days from today and overwrites the one set above; slipff
            ' copies it further down, so this must run first.
            ffdatum.Text = Today.AddDays(10).ToString("yyyy-MM-dd")
        ElseIf påm IsNot Nothing Then
            titel.Text = "Påminnelse"
            Avitext.Text = "Påminnelsen avser hyresavi nummer " & a.nr & "." & nl & "Påminnelseavgift"
            Avibelopp.Text = Format(a.rest, "##,##0.00") & " kr" & nl & Format(påm.Fee, "##,##0.00") & " kr"
            belopp = a.rest + påm.Fee
            meddelande.Text = påm.Text
            ffdatum.Text = Today.AddDays(10).ToString("yyyy-MM-dd")
        Else
            Dim moms As Double = 0
            For Each rad As Avisering.avirad In a.avirader
                Avitext.Text &= rad.text & nl
                Avibelopp.Text &= Format(rad.belopp, "##,##0.00") & " kr" & nl
                belopp += rad.belopp
                moms += rad.moms
            Next
            If moms <> 0 Then
                Avitext.Text &= "Moms" & nl
                Avibelopp.Text &= Format(moms, "##,##0.00") & " kr" & nl
            End If
            belopp += moms
            ' A recorded outstanding amount that differs from the row total replaces it. For
            ' example, rows summing to 5000 with rest 2000 give 2000 to pay, while the rows still
            ' show their full amounts.
            If a.rest > 0 And a.rest <> belopp Then belopp = a.rest
            Avitext.Text &= "Att betala"
            Avibelopp.Text &= Format(belopp, "##,##0.00") & " kr"
            meddelande.Text = a.avimeddelande
        End If
        ' The OCR reference is used when present; otherwise the notice number is.
        slipnr.Text = If(a.ocr <> "", a.ocr, a.nr)
        slipff.Text = ffdatum.Text
        slipbelopp.Text = Format(belopp, "##,##0.00")
        Dim äg As cl_skapa.Fastägare = a.hyresobjekt.Fastighet.Ägare
        Dim värden As String() = {äg.Namn, äg.Adress, äg.Postnr, äg.Ort, äg.Telefon, äg.Telefax, äg.Epost, "Bg " & äg.Bankgiro, "Pg " & äg.Plusgiro, äg.Orgnummer, äg.Momsreg}
        ' Only as many owner lines are filled as both arrays allow, so a shorter label array never
        ' overflows and extra labels keep their text.
        For i As Integer = 0 To Math.Min(ägarrader.Length, värden.Length) - 1
            ägarrader(i).Text = värden(i)
        Next
        Return belopp
    End Function
End Module
