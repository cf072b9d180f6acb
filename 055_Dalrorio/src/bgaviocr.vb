''' <summary>
''' The one-slip bankgiro OCR notice: the bankgiro notice page (BGAvi), whose slip carries the notice's
''' OCR reference, printed with the OCR slip margins (inst).
''' </summary>
Public Class bgaviocr
    Inherits BGAvi
    Public inst As Avisering.avimarginaler
End Class

''' <summary>The one-slip plusgiro OCR notice: the plusgiro notice page (PGAvi) with its OCR reference.</summary>
Public Class pgaviocr
    Inherits PGAvi
    Public inst As Avisering.avimarginaler
End Class

''' <summary>
''' The cover sheet (försättsblad) before a batch of three-slip notices: the recipient of the batch's
''' first notice, the number of notices and their total.
''' </summary>
Public Class BGPGFörsätt
    Inherits GrapeCity.ActiveReports.SectionReport

    Public progsetting As cl_skapa.progsettings
    Public avibatchen As Avisering.Avibatch
    Private WithEvents Detail As New GrapeCity.ActiveReports.SectionReportModel.Detail With {.Height = 3.0!}
    Private Mottagare As New GrapeCity.ActiveReports.SectionReportModel.TextBox With {.Left = 1.0!, .Top = 1.5!, .Width = 4.0!, .Height = 1.0!}
    Private Sammanfattning As New GrapeCity.ActiveReports.SectionReportModel.Label With {.Left = 1.0!, .Top = 2.6!, .Width = 5.0!, .Height = 0.3!}

    Public Sub New()
        Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Mottagare, Sammanfattning})
        Sections.Add(Detail)
        PageSettings.PaperKind = System.Drawing.Printing.PaperKind.A4
        PrintWidth = 7.5!
    End Sub

    Private Sub Detail_Format(ByVal sender As Object, ByVal e As EventArgs) Handles Detail.Format
        Dim summa As Double = 0
        Dim första As Avisering.avi = Nothing
        For Each a As Avisering.avi In avibatchen.avier
            If första Is Nothing Then första = a
            summa += a.belopp
        Next
        If första Is Nothing Then Exit Sub
        Mottagare.Text = första.hyresgäst.Namn & vbCrLf & första.Adress.Adress & vbCrLf & första.Adress.Postnr & " " & första.Adress.Ort
        Sammanfattning.Text = avibatchen.avier.Count & " avier, " & Format(summa, "##,##0.00") & " kr"
    End Sub
End Class
