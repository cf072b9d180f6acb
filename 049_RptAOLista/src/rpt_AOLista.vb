' Prints work orders bound by the caller, with two group levels whose use depends on ReportType.
' For type 2, ReportStart switches the outer group to the ansvarig field and the outer header
' shows that value in place of the bound name. The inner property header is shown only for type 1.
' Three columns have no DataField; the detail Format handler builds them for each record by
' joining several fields with line breaks. The page footer stamps the print date, progversion and
' the page number.
Imports GrapeCity.ActiveReports.SectionReportModel

''' <summary>
''' Arbetsorder lista: the open work orders (faults, inspections, actions, planned actions, rounds)
''' grouped by owner (ReportType 0), owner and property (1) or responsible (2), each with its date,
''' kind, what it concerns, address, description, who reported it and who is responsible.
''' WorkOrderListReport binds table AO1 before Run.
''' </summary>
Public Class rpt_AOLista
    Inherits GrapeCity.ActiveReports.SectionReport

    Public Property conn As ADODB.Connection
    ''' <summary>
    ''' The handlers test only for 1 and 2; any other value groups by owner and hides the property
    ''' header, the same as 0.
    ''' </summary>
    Public Property ReportType As Integer
    Public Property datum As Rapporter.Rapportdatum
    Public Property prog As cl_skapa.progsettings
    Public Property progversion As String = ""


    Private WithEvents PageHeader1 As New PageHeader With {.Height = 0.75!}
    ''' <summary>
    ''' This is the default grouping field; ReportStart replaces it for ReportType 2.
    ''' </summary>
    Private WithEvents GroupHeader1 As New GroupHeader With {.DataField = "Fastighetsägare-ID", .Height = 0.28!}
    ''' <summary>
    ''' For types 0 and 2 this group still breaks on Fastighets-ID, but its header is hidden.
    ''' </summary>
    Private WithEvents GroupHeader2 As New GroupHeader With {.DataField = "Fastighets-ID", .Height = 0.28!}
    Private WithEvents Detail1 As New Detail With {.Height = 0.2!}
    ''' <summary>
    ''' The footers hold no controls and only add a little space after each group.
    ''' </summary>
    Private WithEvents GroupFooter2 As New GroupFooter With {.Height = 0.05!}
    Private WithEvents GroupFooter1 As New GroupFooter With {.Height = 0.05!}
    Private WithEvents ReportFooter1 As New ReportFooter With {.Height = 0.05!}
    Private WithEvents PageFooter1 As New PageFooter With {.Height = 0.3!}
    Private lblRubrik As New Label With {.Text = "Arbetsorder lista", .Left = 0, .Top = 0, .Width = 6, .Height = 0.3!, .Style = "font-size: 14pt; font-weight: bold"}
    Private lblKol1 As New Label With {.Text = "Registrerad", .Left = 0.00!, .Top = 0.52!, .Width = 0.90!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol2 As New Label With {.Text = "Typ", .Left = 0.95!, .Top = 0.52!, .Width = 0.90!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol3 As New Label With {.Text = "Avser", .Left = 1.90!, .Top = 0.52!, .Width = 1.70!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol4 As New Label With {.Text = "Beskrivning", .Left = 3.65!, .Top = 0.52!, .Width = 2.20!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol5 As New Label With {.Text = "Anmält av", .Left = 5.90!, .Top = 0.52!, .Width = 1.20!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol6 As New Label With {.Text = "Ansvarig", .Left = 7.15!, .Top = 0.52!, .Width = 1.40!, .Height = 0.2!, .Style = "font-weight: bold"}
    ''' <summary>
    ''' Bound to Namn; for ReportType 2, GroupHeader1_Format overwrites the text.
    ''' </summary>
    Private txtG1_1 As New TextBox With {.DataField = "Namn", .Left = 0.00!, .Top = 0.04!, .Width = 4.00!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtG2_1 As New TextBox With {.DataField = "Fastighetsnummer", .Left = 0.15!, .Top = 0.04!, .Width = 1.00!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtG2_2 As New TextBox With {.DataField = "Fastighetsnamn", .Left = 1.20!, .Top = 0.04!, .Width = 3.00!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtKol1 As New TextBox With {.DataField = "registrerad", .Left = 0.00!, .Top = 0, .Width = 0.90!, .Height = 0.2!}
    Private txtKol2 As New TextBox With {.DataField = "typ", .Left = 0.95!, .Top = 0, .Width = 0.90!, .Height = 0.2!}
    ''' <summary>
    ''' Columns 3, 5 and 6 have no DataField; Detail1_Format builds their text.
    ''' </summary>
    Private txtKol3 As New TextBox With {.Left = 1.90!, .Top = 0, .Width = 1.70!, .Height = 0.2!}
    Private txtKol4 As New TextBox With {.DataField = "beskrivning", .Left = 3.65!, .Top = 0, .Width = 2.20!, .Height = 0.2!}
    Private txtKol5 As New TextBox With {.Left = 5.90!, .Top = 0, .Width = 1.20!, .Height = 0.2!}
    Private txtKol6 As New TextBox With {.Left = 7.15!, .Top = 0, .Width = 1.40!, .Height = 0.2!}
    Private lblUtskrivet As New Label With {.Left = 0, .Top = 0.05!, .Width = 4, .Height = 0.2!}
    Private lblSida As New Label With {.Left = 5.5!, .Top = 0.05!, .Width = 1, .Height = 0.2!}

    Public Sub New()
        ' Landscape with an 8.6-inch print width fits the sixth column, which ends at 8.55 inches.
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Landscape
        Me.PrintWidth = 8.60!
        PageHeader1.Controls.AddRange(New ARControl() {lblRubrik, lblKol1, lblKol2, lblKol3, lblKol4, lblKol5, lblKol6})
        GroupHeader1.Controls.AddRange(New ARControl() {txtG1_1})
        GroupHeader2.Controls.AddRange(New ARControl() {txtG2_1, txtG2_2})
        Detail1.Controls.AddRange(New ARControl() {txtKol1, txtKol2, txtKol3, txtKol4, txtKol5, txtKol6})
        PageFooter1.Controls.AddRange(New ARControl() {lblUtskrivet, lblSida})
        Me.Sections.Add(PageHeader1) : Me.Sections.Add(GroupHeader1) : Me.Sections.Add(GroupHeader2) : Me.Sections.Add(Detail1) : Me.Sections.Add(GroupFooter2) : Me.Sections.Add(GroupFooter1) : Me.Sections.Add(ReportFooter1) : Me.Sections.Add(PageFooter1)
    End Sub

    Private Sub GroupHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader1.Format
        ' For type 2 the header shows the ansvarig value the group breaks on, instead of the bound
        ' Namn.
        If ReportType = 2 Then txtG1_1.Text = Fields("ansvarig").Value & ""
    End Sub

    Private Sub GroupHeader2_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader2.Format
        ' Set on every property header, so types other than 1 never print it.
        GroupHeader2.Visible = (ReportType = 1)
    End Sub

    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        ' Concatenating a null field with & gives empty text, and Trim drops the trailing line
        ' break when adress is empty. Example: avser "Lgh 3" with no adress prints just "Lgh 3".
        txtKol3.Text = (Fields("avser").Value & vbCrLf & Fields("adress").Value).Trim()
        ' The reporter goes on the first line, phone and mobile on the second. With no numbers,
        ' Trim removes the leftover line break and space.
        txtKol5.Text = (Fields("anmältav").Value & vbCrLf & Fields("anmältavtelefon").Value & " " & Fields("anmältavmobil").Value).Trim()
        ' Prints three lines: the responsible, then contact person, phone and mobile, then e-mail.
        ' Trim works only at the ends, so an empty middle line stays as a blank line between the
        ' name and the e-mail.
        txtKol6.Text = (Fields("ansvarig").Value & vbCrLf & Fields("ansvarig_kontaktperson").Value & " " & Fields("ansvarig_telefon").Value & " " & Fields("ansvarig_mobil").Value & vbCrLf & Fields("ansvarig_epost").Value).Trim()
    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        ' Now is read at each page footer, so every page shows the date it was formatted.
        lblUtskrivet.Text = "Utskrivet " & Now.ToShortDateString & " från Dalrorio ver " & progversion
        lblSida.Text = "Sida " & Me.PageNumber
    End Sub

    ''' <summary>The grouping follows ReportType: by responsible (2) or by owner (0 and 1).</summary>
    Private Sub rpt_AOLista_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ReportStart
        ' ReportStart runs before any record is read, so the new group field holds for the whole
        ' run. For type 2 the bound records must be sorted by ansvarig, or one responsible would
        ' split into several groups.
        If ReportType = 2 Then GroupHeader1.DataField = "ansvarig"
    End Sub

End Class
