' Lays out an equipment table in code: a header row of seven italic captions and a detail row of
' seven text boxes bound by DataField to the columns of the records the report is given, so each
' record prints one line. The constructor must add the controls to their sections, and the
' sections to the report, before the report runs. Each caption shares Left and Width with the
' detail box below it, so moving a column means changing both.
Imports GrapeCity.ActiveReports.SectionReportModel

''' <summary>
''' Sub-report of rpt_htinfo: the rental object's equipment (current rows, or all with historik).
''' </summary>
Public Class subutr
    Inherits GrapeCity.ActiveReports.SectionReport

    Public Property historik As Boolean

    ''' <summary>
    ''' Sizes are in inches, as in all ActiveReports section reports; the header is 0.22 tall, which
    ''' leaves a small gap under the 0.2-inch captions.
    ''' </summary>
    Private WithEvents ReportHeader1 As New ReportHeader With {.Height = 0.22!}
    Private WithEvents Detail1 As New Detail With {.Height = 0.2!}
    ''' <summary>
    ''' Column 1 spans 0.00 to 1.30 and column 2 starts at 1.35, which leaves a 0.05-inch gap
    ''' between neighbouring columns; the same spacing holds across all seven.
    ''' </summary>
    Private lblKol1 As New Label With {.Text = "Utrustning", .Left = 0.00!, .Top = 0, .Width = 1.30!, .Height = 0.2!, .Style = "font-style: italic"}
    Private lblKol2 As New Label With {.Text = "Leverantör", .Left = 1.35!, .Top = 0, .Width = 1.10!, .Height = 0.2!, .Style = "font-style: italic"}
    Private lblKol3 As New Label With {.Text = "Modell", .Left = 2.50!, .Top = 0, .Width = 1.00!, .Height = 0.2!, .Style = "font-style: italic"}
    Private lblKol4 As New Label With {.Text = "Installerad", .Left = 3.55!, .Top = 0, .Width = 0.80!, .Height = 0.2!, .Style = "font-style: italic"}
    Private lblKol5 As New Label With {.Text = "Garanti t.o.m.", .Left = 4.40!, .Top = 0, .Width = 0.90!, .Height = 0.2!, .Style = "font-style: italic"}
    Private lblKol6 As New Label With {.Text = "Från", .Left = 5.35!, .Top = 0, .Width = 0.70!, .Height = 0.2!, .Style = "font-style: italic"}
    Private lblKol7 As New Label With {.Text = "Till", .Left = 6.10!, .Top = 0, .Width = 0.70!, .Height = 0.2!, .Style = "font-style: italic"}
    ''' <summary>
    ''' DataField names must match the column names of the bound records exactly, including the
    ''' Swedish letters in Leverantör and Garantiförfaller.
    ''' </summary>
    Private txtKol1 As New TextBox With {.DataField = "Namn", .Left = 0.00!, .Top = 0, .Width = 1.30!, .Height = 0.2!}
    Private txtKol2 As New TextBox With {.DataField = "Leverantör", .Left = 1.35!, .Top = 0, .Width = 1.10!, .Height = 0.2!}
    Private txtKol3 As New TextBox With {.DataField = "Modell", .Left = 2.50!, .Top = 0, .Width = 1.00!, .Height = 0.2!}
    Private txtKol4 As New TextBox With {.DataField = "Installerad", .Left = 3.55!, .Top = 0, .Width = 0.80!, .Height = 0.2!}
    Private txtKol5 As New TextBox With {.DataField = "Garantiförfaller", .Left = 4.40!, .Top = 0, .Width = 0.90!, .Height = 0.2!}
    Private txtKol6 As New TextBox With {.DataField = "From", .Left = 5.35!, .Top = 0, .Width = 0.70!, .Height = 0.2!}
    Private txtKol7 As New TextBox With {.DataField = "Tom", .Left = 6.10!, .Top = 0, .Width = 0.70!, .Height = 0.2!}

    Public Sub New()
        ' Captions go into the header and fields into the detail, in the same order, so that list
        ' position matches column number.
        ReportHeader1.Controls.AddRange(New ARControl() {lblKol1, lblKol2, lblKol3, lblKol4, lblKol5, lblKol6, lblKol7})
        Detail1.Controls.AddRange(New ARControl() {txtKol1, txtKol2, txtKol3, txtKol4, txtKol5, txtKol6, txtKol7})
        ' Sections print in the order they are added: the caption row first, then one detail row
        ' per record.
        Me.Sections.Add(ReportHeader1) : Me.Sections.Add(Detail1)
    End Sub
End Class
