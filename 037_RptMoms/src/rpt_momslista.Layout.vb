' Builds the VAT list as an ActiveReports section report entirely in code. It has a page header
' with the title, period and column captions, and three nested groups that break on owner,
' property and rental object ids. One detail row prints per record, each group has a footer with
' subtotals, and the report ends with a grand total and a page footer. Running totals live in
' twelve Double fields on four levels. Each group header's Format clears its own level, Detail1
' adds the record's amounts to the object level, and each footer prints its level and then adds it
' to the level above, so totals roll up from object to report.
Imports GrapeCity.ActiveReports.SectionReportModel

''' <summary>
''' The layout of the VAT list (rpt_momslista.Designer.vb declares the controls but has no layout):
''' per owner, property and rental object the notices of Momsavier with their amount, turnover, the
''' amount the VAT is based on and the VAT, summed per object, property, owner and for the report.
''' </summary>
Partial Public Class rpt_momslista


    ''' <summary>
    ''' The first index is the level (0 report, 1 owner, 2 property, 3 object) and the second is the
    ''' amount (_0 Avibelopp, _1 Omsättning, _2 Moms). Momsbaseratpåbelopp is printed per row but
    ''' never summed. The sum0_* fields start at zero with the instance and are only ever added to.
    ''' </summary>
    Private sum0_0, sum0_1, sum0_2, sum1_0, sum1_1, sum1_2, sum2_0, sum2_1, sum2_2, sum3_0, sum3_1, sum3_2 As Double

    Private WithEvents PageHeader1 As New PageHeader With {.Height = 0.75!}
    ''' <summary>
    ''' A group header breaks wherever its DataField value changes between consecutive records. The
    ''' data must therefore arrive sorted by owner, property and object id for each group to appear
    ''' only once.
    ''' </summary>
    Private WithEvents ÄgarHeader As New GroupHeader With {.DataField = "Fastighetsägare-ID", .Height = 0.28!}
    Private WithEvents FastHeader As New GroupHeader With {.DataField = "Fastighets-ID", .Height = 0.28!}
    Private WithEvents ObjektHeader As New GroupHeader With {.DataField = "HyresObjekt-ID", .Height = 0.28!}
    Private WithEvents Detail1 As New Detail With {.Height = 0.2!}
    Private WithEvents ObjektFooter As New GroupFooter With {.Height = 0.3!}
    Private WithEvents FastFooter As New GroupFooter With {.Height = 0.3!}
    Private WithEvents ÄgarFooter As New GroupFooter With {.Height = 0.3!}
    Private WithEvents ReportFooter1 As New ReportFooter With {.Height = 0.35!}
    Private WithEvents PageFooter1 As New PageFooter With {.Height = 0.3!}
    Private lblRubrik As New Label With {.Text = "Momsrapport", .Left = 0, .Top = 0, .Width = 6, .Height = 0.3!, .Style = "font-size: 14pt; font-weight: bold"}
    Private lblUrval As New Label With {.Left = 0, .Top = 0.3!, .Width = 6, .Height = 0.2!}
    ''' <summary>
    ''' Each caption has the same Left and Width as the detail TextBox under it, so moving a column
    ''' means changing both.
    ''' </summary>
    Private lblKol1 As New Label With {.Text = "Avinr", .Left = 0.00!, .Top = 0.52!, .Width = 0.80!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol2 As New Label With {.Text = "Period", .Left = 0.85!, .Top = 0.52!, .Width = 1.00!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol3 As New Label With {.Text = "Från", .Left = 1.90!, .Top = 0.52!, .Width = 0.80!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol4 As New Label With {.Text = "Betald", .Left = 2.75!, .Top = 0.52!, .Width = 0.80!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol5 As New Label With {.Text = "Avibelopp", .Left = 3.60!, .Top = 0.52!, .Width = 0.90!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private lblKol6 As New Label With {.Text = "Omsättning", .Left = 4.55!, .Top = 0.52!, .Width = 0.90!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private lblKol7 As New Label With {.Text = "Momsbas", .Left = 5.50!, .Top = 0.52!, .Width = 0.90!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private lblKol8 As New Label With {.Text = "Moms", .Left = 6.45!, .Top = 0.52!, .Width = 0.80!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    ''' <summary>
    ''' Group header texts are indented 0, 0.15 and 0.30 inches for owner, property and object,
    ''' which shows the nesting on paper.
    ''' </summary>
    Private txtG1_1 As New TextBox With {.DataField = "Ägarnamn", .Left = 0.00!, .Top = 0.04!, .Width = 4.00!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtG2_1 As New TextBox With {.DataField = "Fastighetsnummer", .Left = 0.15!, .Top = 0.04!, .Width = 1.00!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtG2_2 As New TextBox With {.DataField = "Fastighetsnamn", .Left = 1.20!, .Top = 0.04!, .Width = 3.00!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtG3_1 As New TextBox With {.DataField = "HONamn", .Left = 0.30!, .Top = 0.04!, .Width = 1.60!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtG3_2 As New TextBox With {.DataField = "HGNamn", .Left = 1.95!, .Top = 0.04!, .Width = 2.60!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtKol1 As New TextBox With {.DataField = "Avinummer", .Left = 0.00!, .Top = 0, .Width = 0.80!, .Height = 0.2!}
    Private txtKol2 As New TextBox With {.DataField = "Period", .Left = 0.85!, .Top = 0, .Width = 1.00!, .Height = 0.2!}
    Private txtKol3 As New TextBox With {.DataField = "From", .Left = 1.90!, .Top = 0, .Width = 0.80!, .Height = 0.2!}
    Private txtKol4 As New TextBox With {.DataField = "Betaldatum", .Left = 2.75!, .Top = 0, .Width = 0.80!, .Height = 0.2!}
    ''' <summary>
    ''' The amount columns use #,##0.00, a thousands separator and two decimals, so 1234.5 prints as
    ''' 1,234.50 with the current culture's separators.
    ''' </summary>
    Private txtKol5 As New TextBox With {.DataField = "Avibelopp", .Left = 3.60!, .Top = 0, .Width = 0.90!, .Height = 0.2!, .OutputFormat = "#,##0.00", .Style = "text-align: right"}
    Private txtKol6 As New TextBox With {.DataField = "Omsättning", .Left = 4.55!, .Top = 0, .Width = 0.90!, .Height = 0.2!, .OutputFormat = "#,##0.00", .Style = "text-align: right"}
    Private txtKol7 As New TextBox With {.DataField = "Momsbaseratpåbelopp", .Left = 5.50!, .Top = 0, .Width = 0.90!, .Height = 0.2!, .OutputFormat = "#,##0.00", .Style = "text-align: right"}
    Private txtKol8 As New TextBox With {.DataField = "Moms", .Left = 6.45!, .Top = 0, .Width = 0.80!, .Height = 0.2!, .OutputFormat = "#,##0.00", .Style = "text-align: right"}
    Private lblSumma1 As New Label With {.Text = "Summa ägare", .Left = 0, .Top = 0.05!, .Width = 2.5!, .Height = 0.2!, .Style = "font-weight: bold"}
    ''' <summary>
    ''' Sum TextBoxes have no DataField; the footer Format handlers set their Text. The three sum
    ''' columns line up under Avibelopp, Omsättning and Moms, and the Momsbas column at 5.50 has no
    ''' sum.
    ''' </summary>
    Private txtSumma1_1 As New TextBox With {.Left = 3.60!, .Top = 0.05!, .Width = 0.90!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private txtSumma1_2 As New TextBox With {.Left = 4.55!, .Top = 0.05!, .Width = 0.90!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private txtSumma1_3 As New TextBox With {.Left = 6.45!, .Top = 0.05!, .Width = 0.80!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private lblSumma2 As New Label With {.Text = "Summa fastighet", .Left = 0, .Top = 0.05!, .Width = 2.5!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtSumma2_1 As New TextBox With {.Left = 3.60!, .Top = 0.05!, .Width = 0.90!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private txtSumma2_2 As New TextBox With {.Left = 4.55!, .Top = 0.05!, .Width = 0.90!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private txtSumma2_3 As New TextBox With {.Left = 6.45!, .Top = 0.05!, .Width = 0.80!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private lblSumma3 As New Label With {.Text = "Summa objekt", .Left = 0, .Top = 0.05!, .Width = 2.5!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtSumma3_1 As New TextBox With {.Left = 3.60!, .Top = 0.05!, .Width = 0.90!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private txtSumma3_2 As New TextBox With {.Left = 4.55!, .Top = 0.05!, .Width = 0.90!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private txtSumma3_3 As New TextBox With {.Left = 6.45!, .Top = 0.05!, .Width = 0.80!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private lblSumma4 As New Label With {.Text = "Totalt", .Left = 0, .Top = 0.05!, .Width = 2.5!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtSumma4_1 As New TextBox With {.Left = 3.60!, .Top = 0.05!, .Width = 0.90!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private txtSumma4_2 As New TextBox With {.Left = 4.55!, .Top = 0.05!, .Width = 0.90!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private txtSumma4_3 As New TextBox With {.Left = 6.45!, .Top = 0.05!, .Width = 0.80!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private lblUtskrivet As New Label With {.Left = 0, .Top = 0.05!, .Width = 4, .Height = 0.2!}
    Private lblSida As New Label With {.Left = 5.5!, .Top = 0.05!, .Width = 1, .Height = 0.2!}

    ''' <summary>
    ''' Puts the controls into their sections, then adds the sections to the report in print order.
    ''' </summary>
    Public Sub New()
        ' The print width is 7.30 inches; the rightmost column ends at 6.45 + 0.80 = 7.25 inches,
        ' just inside it.
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Landscape
        Me.PrintWidth = 7.30!
        PageHeader1.Controls.AddRange(New ARControl() {lblRubrik, lblUrval, lblKol1, lblKol2, lblKol3, lblKol4, lblKol5, lblKol6, lblKol7, lblKol8})
        ÄgarHeader.Controls.AddRange(New ARControl() {txtG1_1})
        FastHeader.Controls.AddRange(New ARControl() {txtG2_1, txtG2_2})
        ObjektHeader.Controls.AddRange(New ARControl() {txtG3_1, txtG3_2})
        Detail1.Controls.AddRange(New ARControl() {txtKol1, txtKol2, txtKol3, txtKol4, txtKol5, txtKol6, txtKol7, txtKol8})
        ÄgarFooter.Controls.AddRange(New ARControl() {lblSumma1, txtSumma1_1, txtSumma1_2, txtSumma1_3})
        FastFooter.Controls.AddRange(New ARControl() {lblSumma2, txtSumma2_1, txtSumma2_2, txtSumma2_3})
        ObjektFooter.Controls.AddRange(New ARControl() {lblSumma3, txtSumma3_1, txtSumma3_2, txtSumma3_3})
        ReportFooter1.Controls.AddRange(New ARControl() {lblSumma4, txtSumma4_1, txtSumma4_2, txtSumma4_3})
        PageFooter1.Controls.AddRange(New ARControl() {lblUtskrivet, lblSida})
        ' Headers are added outermost first and footers innermost first, mirroring each other
        ' around Detail1. The order of these adds gives the owner > property > object nesting and
        ' decides which footer closes which group.
        Me.Sections.Add(PageHeader1) : Me.Sections.Add(ÄgarHeader) : Me.Sections.Add(FastHeader) : Me.Sections.Add(ObjektHeader) : Me.Sections.Add(Detail1) : Me.Sections.Add(ObjektFooter) : Me.Sections.Add(FastFooter) : Me.Sections.Add(ÄgarFooter) : Me.Sections.Add(ReportFooter1) : Me.Sections.Add(PageFooter1)
    End Sub

    ''' <summary>
    ''' Runs for every page. datum is read from the class; while it is Nothing, lblUrval keeps the
    ''' empty text it was created with.
    ''' </summary>
    Private Sub PageHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader1.Format
        If datum IsNot Nothing Then lblUrval.Text = "Period: " & datum.From & " - " & datum.Tom
    End Sub

    ''' <summary>
    ''' A group header's Format runs when a new owner starts, so clearing here sets that owner's
    ''' totals to zero before its first detail row. The two handlers below do the same for property
    ''' and object.
    ''' </summary>
    Private Sub GroupHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ÄgarHeader.Format
        sum1_0 = 0 : sum1_1 = 0 : sum1_2 = 0
    End Sub

    Private Sub GroupHeader2_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles FastHeader.Format
        sum2_0 = 0 : sum2_1 = 0 : sum2_2 = 0
    End Sub

    Private Sub GroupHeader3_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObjektHeader.Format
        sum3_0 = 0 : sum3_1 = 0 : sum3_2 = 0
    End Sub

    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        ' Appending an empty string turns a null field into empty text, which Val reads as 0. For
        ' example, rows of 100 and 250 in one object leave sum3_0 at 350.
        sum3_0 += Val(Fields("Avibelopp").Value & "") : sum3_1 += Val(Fields("Omsättning").Value & "") : sum3_2 += Val(Fields("Moms").Value & "")
    End Sub

    Private Sub GroupFooter3_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ObjektFooter.Format
        ' Prints the object's totals, then carries them up. Objects of 350 and 200 under one
        ' property give sum2_0 = 550 by the time the property footer prints.
        txtSumma3_1.Text = Format(sum3_0, "#,##0.00") : sum2_0 += sum3_0
        txtSumma3_2.Text = Format(sum3_1, "#,##0.00") : sum2_1 += sum3_1
        txtSumma3_3.Text = Format(sum3_2, "#,##0.00") : sum2_2 += sum3_2
    End Sub

    Private Sub GroupFooter2_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles FastFooter.Format
        txtSumma2_1.Text = Format(sum2_0, "#,##0.00") : sum1_0 += sum2_0
        txtSumma2_2.Text = Format(sum2_1, "#,##0.00") : sum1_1 += sum2_1
        txtSumma2_3.Text = Format(sum2_2, "#,##0.00") : sum1_2 += sum2_2
    End Sub

    Private Sub GroupFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ÄgarFooter.Format
        ' Prints the owner's totals, then adds them to the report level, so the grand total is the
        ' sum of every owner footer.
        txtSumma1_1.Text = Format(sum1_0, "#,##0.00") : sum0_0 += sum1_0
        txtSumma1_2.Text = Format(sum1_1, "#,##0.00") : sum0_1 += sum1_1
        txtSumma1_3.Text = Format(sum1_2, "#,##0.00") : sum0_2 += sum1_2
    End Sub

    Private Sub ReportFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFooter1.Format
        ' sum0_* are never reset, so the totals printed here are whatever all the owner footers of
        ' this instance have added.
        txtSumma4_1.Text = Format(sum0_0, "#,##0.00")
        txtSumma4_2.Text = Format(sum0_1, "#,##0.00")
        txtSumma4_3.Text = Format(sum0_2, "#,##0.00")
    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        ' The date is taken when the page is formatted, not from the report period. progversion is
        ' read from the class.
        lblUtskrivet.Text = "Utskrivet " & Now.ToShortDateString & " från Dalrorio ver " & progversion
        lblSida.Text = "Sida " & Me.PageNumber
    End Sub

End Class
