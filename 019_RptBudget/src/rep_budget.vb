' Lays out the budget report entirely in code and keeps running totals while it renders. The
' sections and controls are built in field initializers, and New places them in the report. Rows
' are grouped by owner and then by property. The Format handlers pass sums upward: each detail row
' adds to the property sums, each property footer adds its sums to the owner, and each owner
' footer adds to the grand total. The handlers therefore depend on the engine formatting a group's
' header, details and footer in that order.
Imports GrapeCity.ActiveReports.SectionReportModel

''' <summary>
''' Budgetrapport: the month sums of Budgettabell per owner and property (one row per
''' category, add-on code or index/percent add-on, with the rent of objects not let), with totals
''' per property, per owner and for the report.
''' BudgetReport fills the properties and binds the data set before Run.
''' </summary>
Public Class rep_budget
    Inherits GrapeCity.ActiveReports.SectionReport

    Public Property Conn As ADODB.Connection
    Public Property progsettings As cl_skapa.progsettings
    Public Property datum As Rapporter.Rapportdatum
    Public Property progversion As String = ""
    Public Property AvtColl As cl_skapa.AvtalCollection

    ''' <summary>
    ''' Running sums at three levels: fast is the current property, äg is the current owner, and tot
    ''' is the whole report. Each level has three sums: sum holds Summa, moms holds Moms, and ej
    ''' holds outhyrt. The group headers reset the first two levels, and no handler resets tot.
    ''' </summary>
    Private sumfast, momsfast, sumäg, momsäg, sumtot, momstot, ejfast, ejäg, ejtot As Double

    Private WithEvents PageHeader1 As New PageHeader With {.Height = 0.75!}
    ''' <summary>
    ''' A new group starts whenever the field value changes between consecutive rows. The data must
    ''' therefore be sorted by owner and then by property, or the same owner or property shows up as
    ''' several groups.
    ''' </summary>
    Private WithEvents GroupHeader1 As New GroupHeader With {.DataField = "Fastighetsägare-ID", .Height = 0.3!}
    Private WithEvents GroupHeader2 As New GroupHeader With {.DataField = "Fastighets-ID", .Height = 0.25!}
    ''' <summary>
    ''' The detail prints one row per category or add-on. Its Format handler also feeds the property
    ''' sums.
    ''' </summary>
    Private WithEvents Detail1 As New Detail With {.Height = 0.2!}
    Private WithEvents GroupFooter2 As New GroupFooter With {.Height = 0.3!}
    Private WithEvents GroupFooter1 As New GroupFooter With {.Height = 0.35!}
    Private WithEvents ReportFooter1 As New ReportFooter With {.Height = 0.35!}
    Private WithEvents PageFooter1 As New PageFooter With {.Height = 0.3!}

    ''' <summary>
    ''' Column positions are in inches. Each header label lines up with the detail, footer and total
    ''' text boxes that share its Left and Width.
    ''' </summary>
    Private lblRubrik As New Label With {.Text = "Budgetrapport", .Left = 0, .Top = 0, .Width = 4, .Height = 0.3!, .Style = "font-size: 14pt; font-weight: bold"}
    Private lblPeriod As New Label With {.Left = 0, .Top = 0.3!, .Width = 4, .Height = 0.2!}
    Private lblKol1 As New Label With {.Text = "Namn", .Left = 0.3!, .Top = 0.5!, .Width = 2.5!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol2 As New Label With {.Text = "Summa", .Left = 3, .Top = 0.5!, .Width = 1.2!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private lblKol3 As New Label With {.Text = "Moms", .Left = 4.3!, .Top = 0.5!, .Width = 1.1!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private lblKol4 As New Label With {.Text = "Ej uthyrt", .Left = 5.5!, .Top = 0.5!, .Width = 1.0!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private txtÄgare As New TextBox With {.DataField = "Namn", .Left = 0, .Top = 0.05!, .Width = 5, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtFastnr As New TextBox With {.DataField = "Fastighetsnummer", .Left = 0.15!, .Top = 0.02!, .Width = 1.5!, .Height = 0.2!}
    Private txtFastnamn As New TextBox With {.DataField = "Fastighetsnamn", .Left = 1.7!, .Top = 0.02!, .Width = 3.5!, .Height = 0.2!}
    Private txtKatNamn As New TextBox With {.DataField = "KatNamn", .Left = 0.3!, .Top = 0, .Width = 2.6!, .Height = 0.2!}
    ''' <summary>
    ''' The custom pattern gives two decimals and a group separator, so 12345.5 prints as 12,345.50,
    ''' using the current culture's separators.
    ''' </summary>
    Private txtSumma As New TextBox With {.DataField = "Summa", .OutputFormat = "#,##0.00", .Left = 3, .Top = 0, .Width = 1.2!, .Height = 0.2!, .Style = "text-align: right"}
    Private txtMoms As New TextBox With {.DataField = "Moms", .OutputFormat = "#,##0.00", .Left = 4.3!, .Top = 0, .Width = 1.1!, .Height = 0.2!, .Style = "text-align: right"}
    Private txtOuthyrt As New TextBox With {.DataField = "outhyrt", .OutputFormat = "#,##0.00", .Left = 5.5!, .Top = 0, .Width = 1.0!, .Height = 0.2!, .Style = "text-align: right"}
    Private lblSumFast As New Label With {.Text = "Summa fastighet", .Left = 0.3!, .Top = 0.03!, .Width = 2.6!, .Height = 0.2!}
    ''' <summary>
    ''' These footer boxes have no DataField. Their text is set in the GroupFooter2 Format handler
    ''' from the running sums.
    ''' </summary>
    Private txtSumFast As New TextBox With {.Left = 3, .Top = 0.03!, .Width = 1.2!, .Height = 0.2!, .Style = "text-align: right"}
    Private txtMomsFast As New TextBox With {.Left = 4.3!, .Top = 0.03!, .Width = 1.1!, .Height = 0.2!, .Style = "text-align: right"}
    Private txtEjFast As New TextBox With {.Left = 5.5!, .Top = 0.03!, .Width = 1.0!, .Height = 0.2!, .Style = "text-align: right"}
    Private lblSumÄg As New Label With {.Text = "Summa fastighetsägare", .Left = 0, .Top = 0.05!, .Width = 2.9!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtSumÄg As New TextBox With {.Left = 3, .Top = 0.05!, .Width = 1.2!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private txtMomsÄg As New TextBox With {.Left = 4.3!, .Top = 0.05!, .Width = 1.1!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private txtEjÄg As New TextBox With {.Left = 5.5!, .Top = 0.05!, .Width = 1.0!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private lblTotal As New Label With {.Text = "Totalt", .Left = 0, .Top = 0.05!, .Width = 2.9!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtTotal As New TextBox With {.Left = 3, .Top = 0.05!, .Width = 1.2!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private txtMomsTotal As New TextBox With {.Left = 4.3!, .Top = 0.05!, .Width = 1.1!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private txtEjTotal As New TextBox With {.Left = 5.5!, .Top = 0.05!, .Width = 1.0!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private lblUtskrivet As New Label With {.Left = 0, .Top = 0.05!, .Width = 3.5!, .Height = 0.2!}
    Private lblSida As New Label With {.Left = 5.5!, .Top = 0.05!, .Width = 1, .Height = 0.2!}

    Public Sub New()
        PageHeader1.Controls.AddRange(New ARControl() {lblRubrik, lblPeriod, lblKol1, lblKol2, lblKol3, lblKol4})
        GroupHeader1.Controls.Add(txtÄgare)
        GroupHeader2.Controls.AddRange(New ARControl() {txtFastnr, txtFastnamn})
        Detail1.Controls.AddRange(New ARControl() {txtKatNamn, txtSumma, txtMoms, txtOuthyrt})
        GroupFooter2.Controls.AddRange(New ARControl() {lblSumFast, txtSumFast, txtMomsFast, txtEjFast})
        GroupFooter1.Controls.AddRange(New ARControl() {lblSumÄg, txtSumÄg, txtMomsÄg, txtEjÄg})
        ReportFooter1.Controls.AddRange(New ARControl() {lblTotal, txtTotal, txtMomsTotal, txtEjTotal})
        PageFooter1.Controls.AddRange(New ARControl() {lblUtskrivet, lblSida})
        ' The order of the Sections collection sets the nesting. GroupHeader1 comes before
        ' GroupHeader2, so owner is the outer group and property the inner one. The footers follow
        ' in reverse order, so each property footer is printed before its owner footer.
        Me.Sections.Add(PageHeader1) : Me.Sections.Add(GroupHeader1) : Me.Sections.Add(GroupHeader2) : Me.Sections.Add(Detail1)
        Me.Sections.Add(GroupFooter2) : Me.Sections.Add(GroupFooter1) : Me.Sections.Add(ReportFooter1) : Me.Sections.Add(PageFooter1)
    End Sub

    Private Sub PageHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader1.Format
        ' Without datum the period label keeps its empty text.
        If datum IsNot Nothing Then lblPeriod.Text = "Period: " & datum.From & " - " & datum.Tom
    End Sub

    Private Sub GroupHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader1.Format
        ' Clears the owner sums at the start of each owner, before any of its property footers add
        ' to them.
        sumäg = 0 : momsäg = 0 : ejäg = 0
    End Sub

    Private Sub GroupHeader2_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader2.Format
        ' Clears the property sums at the start of each property, so earlier properties do not
        ' leak into them.
        sumfast = 0 : momsfast = 0 : ejfast = 0
    End Sub

    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        ' Each detail row adds its three amounts. For example, two rows with Summa 100 and 250
        ' leave sumfast at 350 when the property footer formats.
        sumfast += Val(Fields("Summa").Value) : momsfast += Val(Fields("Moms").Value) : ejfast += Val(Fields("outhyrt").Value)
    End Sub

    Private Sub GroupFooter2_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupFooter2.Format
        ' Prints the property sums before the next GroupHeader2 resets them.
        txtSumFast.Text = Format(sumfast, "#,##0.00") : txtMomsFast.Text = Format(momsfast, "#,##0.00")
        txtEjFast.Text = Format(ejfast, "#,##0.00")
        ' Rolls the finished property into the owner sums. For example, properties summing 350 and
        ' 500 give sumäg 850 at the owner footer.
        sumäg += sumfast : momsäg += momsfast : ejäg += ejfast
    End Sub

    Private Sub GroupFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupFooter1.Format
        txtSumÄg.Text = Format(sumäg, "#,##0.00") : txtMomsÄg.Text = Format(momsäg, "#,##0.00")
        txtEjÄg.Text = Format(ejäg, "#,##0.00")
        ' Rolls the finished owner into the report totals. These are never cleared, so they cover
        ' every owner in the data.
        sumtot += sumäg : momstot += momsäg : ejtot += ejäg
    End Sub

    Private Sub ReportFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFooter1.Format
        ' By the time the report footer formats, every owner footer has run, so these totals match
        ' the sum of all owner subtotals.
        txtTotal.Text = Format(sumtot, "#,##0.00") : txtMomsTotal.Text = Format(momstot, "#,##0.00") : txtEjTotal.Text = Format(ejtot, "#,##0.00")
    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        lblUtskrivet.Text = "Utskrivet " & Now.ToShortDateString & " från Dalrorio ver " & progversion
        ' PageNumber is the page being formatted, so each page footer shows its own number.
        lblSida.Text = "Sida " & Me.PageNumber
    End Sub
End Class
