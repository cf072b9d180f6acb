' Prints an action table as a sub-report: a header of six italic captions and one detail line per
' record, with the three cost columns formatted as #,##0.00 and aligned right under right-aligned
' captions. The third column has no DataField. The detail Format handler fills it for each record
' from the Utförd field, printing Ja or Nej. The bound records must therefore carry Utförd even
' though no control binds to it.
Imports GrapeCity.ActiveReports.SectionReportModel

''' <summary>
''' Sub-report of rpt_htinfo: the actions done on the rental object, newest first, with their costs.
''' </summary>
Public Class subåtg
    Inherits GrapeCity.ActiveReports.SectionReport


    Private WithEvents ReportHeader1 As New ReportHeader With {.Height = 0.22!}
    Private WithEvents Detail1 As New Detail With {.Height = 0.2!}
    Private lblKol1 As New Label With {.Text = "Datum", .Left = 0.00!, .Top = 0, .Width = 0.80!, .Height = 0.2!, .Style = "font-style: italic"}
    Private lblKol2 As New Label With {.Text = "Beskrivning", .Left = 0.85!, .Top = 0, .Width = 2.40!, .Height = 0.2!, .Style = "font-style: italic"}
    Private lblKol3 As New Label With {.Text = "Utförd", .Left = 3.30!, .Top = 0, .Width = 0.80!, .Height = 0.2!, .Style = "font-style: italic"}
    ''' <summary>
    ''' The cost captions are right-aligned so that they line up with the right-aligned amounts
    ''' below them.
    ''' </summary>
    Private lblKol4 As New Label With {.Text = "Material", .Left = 4.15!, .Top = 0, .Width = 0.80!, .Height = 0.2!, .Style = "font-style: italic; text-align: right"}
    Private lblKol5 As New Label With {.Text = "Arbete", .Left = 5.00!, .Top = 0, .Width = 0.80!, .Height = 0.2!, .Style = "font-style: italic; text-align: right"}
    Private lblKol6 As New Label With {.Text = "Resa", .Left = 5.85!, .Top = 0, .Width = 0.70!, .Height = 0.2!, .Style = "font-style: italic; text-align: right"}
    Private txtKol1 As New TextBox With {.DataField = "Datum", .Left = 0.00!, .Top = 0, .Width = 0.80!, .Height = 0.2!}
    Private txtKol2 As New TextBox With {.DataField = "Beskrivning", .Left = 0.85!, .Top = 0, .Width = 2.40!, .Height = 0.2!}
    ''' <summary>
    ''' No DataField: Detail1_Format sets this text for each record.
    ''' </summary>
    Private txtKol3 As New TextBox With {.Left = 3.30!, .Top = 0, .Width = 0.80!, .Height = 0.2!}
    ''' <summary>
    ''' OutputFormat #,##0.00 shows 1234.5 as 1,234.50, using the group and decimal separators of
    ''' the current culture.
    ''' </summary>
    Private txtKol4 As New TextBox With {.DataField = "Materialkostnad", .Left = 4.15!, .Top = 0, .Width = 0.80!, .Height = 0.2!, .OutputFormat = "#,##0.00", .Style = "text-align: right"}
    Private txtKol5 As New TextBox With {.DataField = "Arbetskostnad", .Left = 5.00!, .Top = 0, .Width = 0.80!, .Height = 0.2!, .OutputFormat = "#,##0.00", .Style = "text-align: right"}
    Private txtKol6 As New TextBox With {.DataField = "Resekostnad", .Left = 5.85!, .Top = 0, .Width = 0.70!, .Height = 0.2!, .OutputFormat = "#,##0.00", .Style = "text-align: right"}

    ''' <summary>
    ''' Sections print in the order added: the caption row first, then a detail line for each
    ''' record.
    ''' </summary>
    Public Sub New()
        ReportHeader1.Controls.AddRange(New ARControl() {lblKol1, lblKol2, lblKol3, lblKol4, lblKol5, lblKol6})
        Detail1.Controls.AddRange(New ARControl() {txtKol1, txtKol2, txtKol3, txtKol4, txtKol5, txtKol6})
        Me.Sections.Add(ReportHeader1) : Me.Sections.Add(Detail1)
    End Sub

    ''' <summary>
    ''' Format fires for each detail record before it is drawn, so txtKol3 reflects the record being
    ''' printed.
    ''' </summary>
    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        ' Appending an empty string turns a null field into empty text, which Val reads as 0 and
        ' so prints Nej. Val reads a leading number, so the text 1 or -1 gives Ja and 0 gives Nej.
        txtKol3.Text = If(Val(Fields("Utförd").Value & "") <> 0, "Ja", "Nej")
    End Sub
End Class
