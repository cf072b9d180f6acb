' Builds an autogiro tenant list entirely in code, with no data access of its own: the constructor
' creates the labels and bound text boxes, puts them into sections and adds the sections in the
' order the layout needs. Every value except the page footer comes from fields of the bound data
' source, grouped first by owner and then by property, with one detail row per tenant. The caller
' sets the data source, and progversion if wanted, before Run; the page footer's Format handler is
' the only code that runs while printing, filling in the print date and page number.
Imports GrapeCity.ActiveReports.SectionReportModel

''' <summary>
''' Autogiro - hyresgäster: the tenants with autogiro per owner and property (clearing, account,
''' payment day and payer number) and the agreement and rental object they are tied to.
''' AutogiroReport fills the properties and binds the data set before Run.
''' </summary>
Public Class Solrania_Lista
    Inherits GrapeCity.ActiveReports.SectionReport

    Public Property Conn As ADODB.Connection
    Public Property AvtColl As cl_skapa.AvtalCollection
    Public Property progsetting As cl_skapa.progsettings
    ''' <summary>
    ''' Left empty, the footer reads "från Dalrorio ver " with nothing after it.
    ''' </summary>
    Public Property progversion As String = ""


    Private WithEvents PageHeader1 As New PageHeader With {.Height = 0.75!}
    ''' <summary>
    ''' A new owner group starts each time Fastighetsägare-ID differs from the previous row, so the
    ''' rows must arrive sorted by owner and then by property, or one owner shows up in several
    ''' groups.
    ''' </summary>
    Private WithEvents GroupHeader1 As New GroupHeader With {.DataField = "Fastighetsägare-ID", .Height = 0.28!}
    ''' <summary>
    ''' Nested inside the owner group because it is added after GroupHeader1; it breaks on each
    ''' change of Fastighets-ID within an owner.
    ''' </summary>
    Private WithEvents GroupHeader2 As New GroupHeader With {.DataField = "Fastighets-ID", .Height = 0.28!}
    Private WithEvents Detail1 As New Detail With {.Height = 0.2!}
    ''' <summary>
    ''' Both group footers hold no controls and only leave a small gap after each property and each
    ''' owner; they are added innermost first, so GroupFooter2 closes the property group.
    ''' </summary>
    Private WithEvents GroupFooter2 As New GroupFooter With {.Height = 0.05!}
    Private WithEvents GroupFooter1 As New GroupFooter With {.Height = 0.05!}
    Private WithEvents ReportFooter1 As New ReportFooter With {.Height = 0.05!}
    Private WithEvents PageFooter1 As New PageFooter With {.Height = 0.3!}
    Private lblRubrik As New Label With {.Text = "Autogiro - hyresgäster", .Left = 0, .Top = 0, .Width = 6, .Height = 0.3!, .Style = "font-size: 14pt; font-weight: bold"}
    Private lblKol1 As New Label With {.Text = "Betalarnr", .Left = 0.00!, .Top = 0.52!, .Width = 0.80!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol2 As New Label With {.Text = "Hyresgäst", .Left = 0.85!, .Top = 0.52!, .Width = 1.60!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol3 As New Label With {.Text = "Personnr", .Left = 2.50!, .Top = 0.52!, .Width = 1.00!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol4 As New Label With {.Text = "Clearing", .Left = 3.55!, .Top = 0.52!, .Width = 0.60!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol5 As New Label With {.Text = "Konto", .Left = 4.20!, .Top = 0.52!, .Width = 1.00!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol6 As New Label With {.Text = "Dag", .Left = 5.25!, .Top = 0.52!, .Width = 0.35!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol7 As New Label With {.Text = "Avtal", .Left = 5.65!, .Top = 0.52!, .Width = 0.60!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol8 As New Label With {.Text = "Objekt", .Left = 6.30!, .Top = 0.52!, .Width = 1.00!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtG1_1 As New TextBox With {.DataField = "Namn", .Left = 0.00!, .Top = 0.04!, .Width = 3.00!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtG1_2 As New TextBox With {.DataField = "KundnrAG", .Left = 3.05!, .Top = 0.04!, .Width = 2.00!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtG2_1 As New TextBox With {.DataField = "Fastighetsnummer", .Left = 0.15!, .Top = 0.04!, .Width = 1.50!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtG2_2 As New TextBox With {.DataField = "Fastighetsnamn", .Left = 1.70!, .Top = 0.04!, .Width = 3.00!, .Height = 0.2!, .Style = "font-weight: bold"}
    ''' <summary>
    ''' Each detail box shows the column with the same name as its DataField on the current row; its
    ''' Left and Width match the heading above it, e.g. txtKol4 and lblKol4 both start at 3.55 and
    ''' are 0.60 wide.
    ''' </summary>
    Private txtKol1 As New TextBox With {.DataField = "betnr", .Left = 0.00!, .Top = 0, .Width = 0.80!, .Height = 0.2!}
    Private txtKol2 As New TextBox With {.DataField = "HGNamn", .Left = 0.85!, .Top = 0, .Width = 1.60!, .Height = 0.2!}
    Private txtKol3 As New TextBox With {.DataField = "Personnummer", .Left = 2.50!, .Top = 0, .Width = 1.00!, .Height = 0.2!}
    Private txtKol4 As New TextBox With {.DataField = "clearing", .Left = 3.55!, .Top = 0, .Width = 0.60!, .Height = 0.2!}
    Private txtKol5 As New TextBox With {.DataField = "Konto", .Left = 4.20!, .Top = 0, .Width = 1.00!, .Height = 0.2!}
    Private txtKol6 As New TextBox With {.DataField = "Betaldag", .Left = 5.25!, .Top = 0, .Width = 0.35!, .Height = 0.2!}
    Private txtKol7 As New TextBox With {.DataField = "Avtalsnr", .Left = 5.65!, .Top = 0, .Width = 0.60!, .Height = 0.2!}
    Private txtKol8 As New TextBox With {.DataField = "HONamn", .Left = 6.30!, .Top = 0, .Width = 1.00!, .Height = 0.2!}
    Private lblUtskrivet As New Label With {.Left = 0, .Top = 0.05!, .Width = 4, .Height = 0.2!}
    Private lblSida As New Label With {.Left = 5.5!, .Top = 0.05!, .Width = 1, .Height = 0.2!}

    Public Sub New()
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Landscape
        ' The last column, Objekt, starts at 6.30 and is 1.00 wide, so it ends at 7.30, just
        ' inside this 7.35 print width; a wider layout needs a larger value here.
        Me.PrintWidth = 7.35!
        PageHeader1.Controls.AddRange(New ARControl() {lblRubrik, lblKol1, lblKol2, lblKol3, lblKol4, lblKol5, lblKol6, lblKol7, lblKol8})
        GroupHeader1.Controls.AddRange(New ARControl() {txtG1_1, txtG1_2})
        GroupHeader2.Controls.AddRange(New ARControl() {txtG2_1, txtG2_2})
        Detail1.Controls.AddRange(New ARControl() {txtKol1, txtKol2, txtKol3, txtKol4, txtKol5, txtKol6, txtKol7, txtKol8})
        PageFooter1.Controls.AddRange(New ARControl() {lblUtskrivet, lblSida})
        ' The order of these Add calls sets the layout: page header, owner header, property
        ' header, detail, the two group footers innermost first, then report footer and page
        ' footer.
        Me.Sections.Add(PageHeader1) : Me.Sections.Add(GroupHeader1) : Me.Sections.Add(GroupHeader2) : Me.Sections.Add(Detail1) : Me.Sections.Add(GroupFooter2) : Me.Sections.Add(GroupFooter1) : Me.Sections.Add(ReportFooter1) : Me.Sections.Add(PageFooter1)
    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        ' Runs for each page; the date is today's, in the current culture's short date format.
        lblUtskrivet.Text = "Utskrivet " & Now.ToShortDateString & " från Dalrorio ver " & progversion
        lblSida.Text = "Sida " & Me.PageNumber
    End Sub

End Class
