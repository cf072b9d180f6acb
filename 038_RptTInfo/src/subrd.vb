' Lays out, in code, a two-section sub-report of room parts. A report header holds seven italic
' column captions, and a detail row holds seven TextBoxes bound to Rumnamn, Rumsdelnamn,
' Leverantör, Modell, Installerad, From and Tom. Captions and fields share Left and Width column
' by column, and the columns sit 0.05 inches apart. There are no event handlers, so each record of
' the supplied data source prints as one row under a header that prints once per run.
Imports GrapeCity.ActiveReports.SectionReportModel

''' <summary>
''' Sub-report of rpt_htinfo: the room parts of the rental object (current rows, or all with historik).
''' </summary>
Public Class subrd
    Inherits GrapeCity.ActiveReports.SectionReport

    Public Property historik As Boolean

    Private WithEvents ReportHeader1 As New ReportHeader With {.Height = 0.22!}
    Private WithEvents Detail1 As New Detail With {.Height = 0.2!}
    Private lblKol1 As New Label With {.Text = "Rum", .Left = 0.00!, .Top = 0, .Width = 1.00!, .Height = 0.2!, .Style = "font-style: italic"}
    Private lblKol2 As New Label With {.Text = "Rumsdel", .Left = 1.05!, .Top = 0, .Width = 1.10!, .Height = 0.2!, .Style = "font-style: italic"}
    Private lblKol3 As New Label With {.Text = "Leverantör", .Left = 2.20!, .Top = 0, .Width = 1.00!, .Height = 0.2!, .Style = "font-style: italic"}
    Private lblKol4 As New Label With {.Text = "Modell", .Left = 3.25!, .Top = 0, .Width = 1.00!, .Height = 0.2!, .Style = "font-style: italic"}
    Private lblKol5 As New Label With {.Text = "Installerad", .Left = 4.30!, .Top = 0, .Width = 0.80!, .Height = 0.2!, .Style = "font-style: italic"}
    Private lblKol6 As New Label With {.Text = "Från", .Left = 5.15!, .Top = 0, .Width = 0.70!, .Height = 0.2!, .Style = "font-style: italic"}
    Private lblKol7 As New Label With {.Text = "Till", .Left = 5.90!, .Top = 0, .Width = 0.70!, .Height = 0.2!, .Style = "font-style: italic"}
    Private txtKol1 As New TextBox With {.DataField = "Rumnamn", .Left = 0.00!, .Top = 0, .Width = 1.00!, .Height = 0.2!}
    Private txtKol2 As New TextBox With {.DataField = "Rumsdelnamn", .Left = 1.05!, .Top = 0, .Width = 1.10!, .Height = 0.2!}
    Private txtKol3 As New TextBox With {.DataField = "Leverantör", .Left = 2.20!, .Top = 0, .Width = 1.00!, .Height = 0.2!}
    Private txtKol4 As New TextBox With {.DataField = "Modell", .Left = 3.25!, .Top = 0, .Width = 1.00!, .Height = 0.2!}
    ''' <summary>
    ''' Installerad, From and Tom have no OutputFormat, so their values print in whatever default
    ''' text form the data source gives them.
    ''' </summary>
    Private txtKol5 As New TextBox With {.DataField = "Installerad", .Left = 4.30!, .Top = 0, .Width = 0.80!, .Height = 0.2!}
    Private txtKol6 As New TextBox With {.DataField = "From", .Left = 5.15!, .Top = 0, .Width = 0.70!, .Height = 0.2!}
    ''' <summary>
    ''' The last column ends at 5.90 + 0.70 = 6.60 inches, the same right edge as the rating
    ''' sub-report.
    ''' </summary>
    Private txtKol7 As New TextBox With {.DataField = "Tom", .Left = 5.90!, .Top = 0, .Width = 0.70!, .Height = 0.2!}

    ''' <summary>
    ''' The report header is added before Detail1, so the captions print above the rows; adding them
    ''' in the other order would change the section layout.
    ''' </summary>
    Public Sub New()
        ReportHeader1.Controls.AddRange(New ARControl() {lblKol1, lblKol2, lblKol3, lblKol4, lblKol5, lblKol6, lblKol7})
        Detail1.Controls.AddRange(New ARControl() {txtKol1, txtKol2, txtKol3, txtKol4, txtKol5, txtKol6, txtKol7})
        Me.Sections.Add(ReportHeader1) : Me.Sections.Add(Detail1)
    End Sub
End Class
