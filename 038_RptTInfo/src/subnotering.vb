' Lays out, in code, a two-section sub-report of room ratings. A report header holds five italic
' column captions, and a detail row holds five TextBoxes bound to Namn, Gradnamn, Notering,
' Skapadnär and Anvnamn. Each caption shares Left and Width with the field below it, so moving a
' column means changing both. The report has no event handlers or totals. It prints whatever
' records its data source supplies, one detail row per record, under a header that prints once per
' run.
Imports GrapeCity.ActiveReports.SectionReportModel

''' <summary>
''' Sub-report of rpt_htinfo: the room ratings of the rental object.
''' </summary>
Public Class subnotering
    Inherits GrapeCity.ActiveReports.SectionReport


    Private WithEvents ReportHeader1 As New ReportHeader With {.Height = 0.22!}
    Private WithEvents Detail1 As New Detail With {.Height = 0.2!}
    Private lblKol1 As New Label With {.Text = "Rum", .Left = 0.00!, .Top = 0, .Width = 1.10!, .Height = 0.2!, .Style = "font-style: italic"}
    Private lblKol2 As New Label With {.Text = "Omdöme", .Left = 1.15!, .Top = 0, .Width = 0.90!, .Height = 0.2!, .Style = "font-style: italic"}
    Private lblKol3 As New Label With {.Text = "Notering", .Left = 2.10!, .Top = 0, .Width = 2.50!, .Height = 0.2!, .Style = "font-style: italic"}
    Private lblKol4 As New Label With {.Text = "Datum", .Left = 4.65!, .Top = 0, .Width = 0.90!, .Height = 0.2!, .Style = "font-style: italic"}
    Private lblKol5 As New Label With {.Text = "Av", .Left = 5.60!, .Top = 0, .Width = 1.00!, .Height = 0.2!, .Style = "font-style: italic"}
    Private txtKol1 As New TextBox With {.DataField = "Namn", .Left = 0.00!, .Top = 0, .Width = 1.10!, .Height = 0.2!}
    Private txtKol2 As New TextBox With {.DataField = "Gradnamn", .Left = 1.15!, .Top = 0, .Width = 0.90!, .Height = 0.2!}
    ''' <summary>
    ''' Notering gets the widest column, 2.50 inches; the row ends at 5.60 + 1.00 = 6.60 inches.
    ''' </summary>
    Private txtKol3 As New TextBox With {.DataField = "Notering", .Left = 2.10!, .Top = 0, .Width = 2.50!, .Height = 0.2!}
    Private txtKol4 As New TextBox With {.DataField = "Skapadnär", .Left = 4.65!, .Top = 0, .Width = 0.90!, .Height = 0.2!}
    Private txtKol5 As New TextBox With {.DataField = "Anvnamn", .Left = 5.60!, .Top = 0, .Width = 1.00!, .Height = 0.2!}

    Public Sub New()
        ReportHeader1.Controls.AddRange(New ARControl() {lblKol1, lblKol2, lblKol3, lblKol4, lblKol5})
        Detail1.Controls.AddRange(New ARControl() {txtKol1, txtKol2, txtKol3, txtKol4, txtKol5})
        Me.Sections.Add(ReportHeader1) : Me.Sections.Add(Detail1)
    End Sub
End Class
