' Lays out a service-agreement list in code, grouped by property with one detail row per
' agreement, and reads nothing from the database itself. The constructor builds every label and
' bound text box and adds the sections. Values come from the bound data source by DataField name,
' except the page footer, whose Format handler fills in print date, program version and page
' number. The data source and progversion must be set before Run.
Imports GrapeCity.ActiveReports.SectionReportModel

''' <summary>
''' Serviceavtal per fastighet: type, period, amount, notice and extension terms and the supplier's
''' contact. ServiceAgreementReport fills the properties and binds table AO1 before Run.
''' </summary>
Public Class rpt_service
    Inherits GrapeCity.ActiveReports.SectionReport

    Public Property conn As ADODB.Connection
    Public Property progsettings As cl_skapa.progsettings
    Public Property progversion As String = ""


    Private WithEvents PageHeader1 As New PageHeader With {.Height = 0.75!}
    ''' <summary>
    ''' The group breaks whenever Fastighets-ID changes from one row to the next, so the bound rows
    ''' must be ordered by property; the header then shows Fastighetsnamn from the group's first
    ''' row.
    ''' </summary>
    Private WithEvents GroupHeader1 As New GroupHeader With {.DataField = "Fastighets-ID", .Height = 0.28!}
    Private WithEvents Detail1 As New Detail With {.Height = 0.2!}
    ''' <summary>
    ''' These footers hold no controls and only leave a short gap after each property and at the end
    ''' of the report.
    ''' </summary>
    Private WithEvents GroupFooter1 As New GroupFooter With {.Height = 0.05!}
    Private WithEvents ReportFooter1 As New ReportFooter With {.Height = 0.05!}
    Private WithEvents PageFooter1 As New PageFooter With {.Height = 0.3!}
    Private lblRubrik As New Label With {.Text = "Serviceavtal", .Left = 0, .Top = 0, .Width = 6, .Height = 0.3!, .Style = "font-size: 14pt; font-weight: bold"}
    Private lblKol1 As New Label With {.Text = "Avtalstyp", .Left = 0.00!, .Top = 0.52!, .Width = 1.30!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol2 As New Label With {.Text = "Från", .Left = 1.35!, .Top = 0.52!, .Width = 0.85!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol3 As New Label With {.Text = "Till", .Left = 2.25!, .Top = 0.52!, .Width = 0.85!, .Height = 0.2!, .Style = "font-weight: bold"}
    ''' <summary>
    ''' Right-aligned like txtKol4, so the heading sits over the amounts.
    ''' </summary>
    Private lblKol4 As New Label With {.Text = "Belopp", .Left = 3.15!, .Top = 0.52!, .Width = 0.90!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private lblKol5 As New Label With {.Text = "Typ", .Left = 4.10!, .Top = 0.52!, .Width = 0.70!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol6 As New Label With {.Text = "Uppsägning", .Left = 4.85!, .Top = 0.52!, .Width = 1.00!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol7 As New Label With {.Text = "Förlängning", .Left = 5.90!, .Top = 0.52!, .Width = 1.00!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol8 As New Label With {.Text = "Leverantör", .Left = 6.95!, .Top = 0.52!, .Width = 1.40!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol9 As New Label With {.Text = "Kontakt", .Left = 8.40!, .Top = 0.52!, .Width = 1.10!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtG1_1 As New TextBox With {.DataField = "Fastighetsnamn", .Left = 0.00!, .Top = 0.04!, .Width = 4.00!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtKol1 As New TextBox With {.DataField = "Avtalstyp", .Left = 0.00!, .Top = 0, .Width = 1.30!, .Height = 0.2!}
    ''' <summary>
    ''' Dates print as the data source gives them, since no OutputFormat is set.
    ''' </summary>
    Private txtKol2 As New TextBox With {.DataField = "Fromdatum", .Left = 1.35!, .Top = 0, .Width = 0.85!, .Height = 0.2!}
    Private txtKol3 As New TextBox With {.DataField = "Tomdatum", .Left = 2.25!, .Top = 0, .Width = 0.85!, .Height = 0.2!}
    ''' <summary>
    ''' Amounts print with thousands grouping and two decimals, so 12500 shows as 12,500.00 or 12
    ''' 500,00, with separators from the current culture.
    ''' </summary>
    Private txtKol4 As New TextBox With {.DataField = "Belopp", .Left = 3.15!, .Top = 0, .Width = 0.90!, .Height = 0.2!, .OutputFormat = "#,##0.00", .Style = "text-align: right"}
    Private txtKol5 As New TextBox With {.DataField = "Beloppstyp", .Left = 4.10!, .Top = 0, .Width = 0.70!, .Height = 0.2!}
    Private txtKol6 As New TextBox With {.DataField = "Uppsnamn", .Left = 4.85!, .Top = 0, .Width = 1.00!, .Height = 0.2!}
    Private txtKol7 As New TextBox With {.DataField = "Förlnamn", .Left = 5.90!, .Top = 0, .Width = 1.00!, .Height = 0.2!}
    Private txtKol8 As New TextBox With {.DataField = "Extnamn", .Left = 6.95!, .Top = 0, .Width = 1.40!, .Height = 0.2!}
    Private txtKol9 As New TextBox With {.DataField = "kontaktperson", .Left = 8.40!, .Top = 0, .Width = 1.10!, .Height = 0.2!}
    Private lblUtskrivet As New Label With {.Left = 0, .Top = 0.05!, .Width = 4, .Height = 0.2!}
    Private lblSida As New Label With {.Left = 5.5!, .Top = 0.05!, .Width = 1, .Height = 0.2!}

    Public Sub New()
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Landscape
        ' The last column, Kontakt, starts at 8.40 and is 1.10 wide, so it ends at 9.50, inside
        ' this 9.55; adding or widening a column needs a larger print width.
        Me.PrintWidth = 9.55!
        PageHeader1.Controls.AddRange(New ARControl() {lblRubrik, lblKol1, lblKol2, lblKol3, lblKol4, lblKol5, lblKol6, lblKol7, lblKol8, lblKol9})
        GroupHeader1.Controls.AddRange(New ARControl() {txtG1_1})
        Detail1.Controls.AddRange(New ARControl() {txtKol1, txtKol2, txtKol3, txtKol4, txtKol5, txtKol6, txtKol7, txtKol8, txtKol9})
        PageFooter1.Controls.AddRange(New ARControl() {lblUtskrivet, lblSida})
        ' Sections nest in the order added: page header, the property group around the detail
        ' rows, its footer, then the report and page footers.
        Me.Sections.Add(PageHeader1) : Me.Sections.Add(GroupHeader1) : Me.Sections.Add(Detail1) : Me.Sections.Add(GroupFooter1) : Me.Sections.Add(ReportFooter1) : Me.Sections.Add(PageFooter1)
    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        ' Called once per page footer; the printed date is today's, in the current culture's short
        ' format.
        lblUtskrivet.Text = "Utskrivet " & Now.ToShortDateString & " från Dalrorio ver " & progversion
        lblSida.Text = "Sida " & Me.PageNumber
    End Sub

End Class
