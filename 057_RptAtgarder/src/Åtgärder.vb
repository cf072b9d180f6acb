' The report ActionReportData.Print_Åtgärder / PrintRapport runs (Åtgärder); it was missing and is written from its provider: the columns of the
' provider's SQL, and the values the provider hands it. Plainest layout: a title, one line per row, totals at the end.
Public Class Åtgärder
    Inherits GrapeCity.ActiveReports.SectionReport

    Public Conn As ADODB.Connection
    Public visa As Integer
    Public åtgkodcoll As cl_skapa.planåtgkodColl
    Public åtgkod As cl_skapa.planåtgkod
    Public progsettings As cl_skapa.progsettings
    Public datum As Rapporter.Rapportdatum
    Public avtcol As cl_skapa.AvtalCollection
    Public progversion As String
    Private summa(2) As Double

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub Åtgärder_ReportStart(sender As Object, e As EventArgs) Handles Me.ReportStart
        If Not datum Is Nothing Then txtPeriod.Text = datum.From & " - " & datum.Tom
        txtVersion.Text = progversion
        ReDim summa(2)
    End Sub

    Private Sub Detail1_Format(sender As Object, e As EventArgs) Handles Detail1.Format
        summa(0) += Tal(Me.Fields("Materialkostnad").Value)
        summa(1) += Tal(Me.Fields("Arbetskostnad").Value)
        summa(2) += Tal(Me.Fields("Resekostnad").Value)
    End Sub

    Private Sub ReportFooter1_Format(sender As Object, e As EventArgs) Handles ReportFooter1.Format
        txtSumma1.Text = Format(summa(0), "#,##0.00")
        txtSumma2.Text = Format(summa(1), "#,##0.00")
        txtSumma3.Text = Format(summa(2), "#,##0.00")
    End Sub

    Private Shared Function Tal(v As Object) As Double
        If v Is Nothing OrElse IsDBNull(v) OrElse Not IsNumeric(v) Then Return 0
        Return CDbl(v)
    End Function
End Class
