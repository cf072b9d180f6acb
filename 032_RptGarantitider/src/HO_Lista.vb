' Builds a landscape section report in code, with a title and column labels in the page header,
' one detail row per record of the bound data set, and a page footer with the print date and page
' number. The detail text boxes are bound only by DataField, so the rows, their order and the
' selection by warranty period all come from the data set prepared before Run. No handler here
' filters, computes or totals anything, and the only Format handler fills the page footer.
Imports GrapeCity.ActiveReports.SectionReportModel

''' <summary>
''' Utrustningsgarantier: the rental objects' equipment whose warranty runs out within the period,
''' one row each with its expiry date, supplier, model, install date, object and property.
''' EquipmentWarrantyReport binds the data set before Run.
''' </summary>
Public Class HO_Lista
    Inherits GrapeCity.ActiveReports.SectionReport

    Public Property Conn As ADODB.Connection
    Public Property progsettings As cl_skapa.progsettings
    ''' <summary>
    ''' Printed in the page footer after the program name.
    ''' </summary>
    Public Property progversion As String = ""


    Private WithEvents PageHeader1 As New PageHeader With {.Height = 0.75!}
    Private WithEvents Detail1 As New Detail With {.Height = 0.2!}
    ''' <summary>
    ''' Holds no controls; it only adds a small gap after the last row.
    ''' </summary>
    Private WithEvents ReportFooter1 As New ReportFooter With {.Height = 0.05!}
    Private WithEvents PageFooter1 As New PageFooter With {.Height = 0.3!}
    Private lblRubrik As New Label With {.Text = "Utrustningsgarantier", .Left = 0, .Top = 0, .Width = 6, .Height = 0.3!, .Style = "font-size: 14pt; font-weight: bold"}
    ''' <summary>
    ''' Each label shares Left and Width with the detail text box of the same number, so moving or
    ''' resizing a column means changing both.
    ''' </summary>
    Private lblKol1 As New Label With {.Text = "Förfaller", .Left = 0.00!, .Top = 0.52!, .Width = 0.85!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol2 As New Label With {.Text = "Utrustning", .Left = 0.90!, .Top = 0.52!, .Width = 1.30!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol3 As New Label With {.Text = "Leverantör", .Left = 2.25!, .Top = 0.52!, .Width = 1.10!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol4 As New Label With {.Text = "Modell", .Left = 3.40!, .Top = 0.52!, .Width = 1.00!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol5 As New Label With {.Text = "Installerad", .Left = 4.45!, .Top = 0.52!, .Width = 0.85!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol6 As New Label With {.Text = "Objekt", .Left = 5.35!, .Top = 0.52!, .Width = 1.10!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol7 As New Label With {.Text = "Kategori", .Left = 6.50!, .Top = 0.52!, .Width = 0.90!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol8 As New Label With {.Text = "Fastighet", .Left = 7.45!, .Top = 0.52!, .Width = 1.40!, .Height = 0.2!, .Style = "font-weight: bold"}
    ''' <summary>
    ''' The DataField names must match the column names of the bound data set. Values are shown as
    ''' they arrive, with no date formatting applied here.
    ''' </summary>
    Private txtKol1 As New TextBox With {.DataField = "Garantiförfaller", .Left = 0.00!, .Top = 0, .Width = 0.85!, .Height = 0.2!}
    Private txtKol2 As New TextBox With {.DataField = "Utrnamn", .Left = 0.90!, .Top = 0, .Width = 1.30!, .Height = 0.2!}
    Private txtKol3 As New TextBox With {.DataField = "Leverantör", .Left = 2.25!, .Top = 0, .Width = 1.10!, .Height = 0.2!}
    Private txtKol4 As New TextBox With {.DataField = "Modell", .Left = 3.40!, .Top = 0, .Width = 1.00!, .Height = 0.2!}
    Private txtKol5 As New TextBox With {.DataField = "Installerad", .Left = 4.45!, .Top = 0, .Width = 0.85!, .Height = 0.2!}
    Private txtKol6 As New TextBox With {.DataField = "HOnamn", .Left = 5.35!, .Top = 0, .Width = 1.10!, .Height = 0.2!}
    Private txtKol7 As New TextBox With {.DataField = "KategoriNamn", .Left = 6.50!, .Top = 0, .Width = 0.90!, .Height = 0.2!}
    Private txtKol8 As New TextBox With {.DataField = "Fastighetsnamn", .Left = 7.45!, .Top = 0, .Width = 1.40!, .Height = 0.2!}
    Private lblUtskrivet As New Label With {.Left = 0, .Top = 0.05!, .Width = 4, .Height = 0.2!}
    Private lblSida As New Label With {.Left = 5.5!, .Top = 0.05!, .Width = 1, .Height = 0.2!}

    Public Sub New()
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Landscape
        ' Fits the rightmost column, which ends at 7.45 + 1.40 = 8.85 inches.
        Me.PrintWidth = 8.90!
        PageHeader1.Controls.AddRange(New ARControl() {lblRubrik, lblKol1, lblKol2, lblKol3, lblKol4, lblKol5, lblKol6, lblKol7, lblKol8})
        Detail1.Controls.AddRange(New ARControl() {txtKol1, txtKol2, txtKol3, txtKol4, txtKol5, txtKol6, txtKol7, txtKol8})
        PageFooter1.Controls.AddRange(New ARControl() {lblUtskrivet, lblSida})
        ' There are no group sections, so the rows print as one flat list in the data set's order.
        Me.Sections.Add(PageHeader1) : Me.Sections.Add(Detail1) : Me.Sections.Add(ReportFooter1) : Me.Sections.Add(PageFooter1)
    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        ' The print date uses the current culture's short date format.
        lblUtskrivet.Text = "Utskrivet " & Now.ToShortDateString & " från Dalrorio ver " & progversion
        ' PageNumber is the page currently being formatted.
        lblSida.Text = "Sida " & Me.PageNumber
    End Sub

End Class
