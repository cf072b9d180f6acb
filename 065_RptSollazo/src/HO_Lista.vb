' The report HoListReportProvider.Print_HO_Lista / PrintRapport runs (Hyresobjektlista); it was missing and is written from its provider: the columns of the
' provider's SQL, and the values the provider hands it. Plainest layout: a title, one line per row, totals at the end.
Public Class HO_Lista
    Inherits GrapeCity.ActiveReports.SectionReport

    Public Conn As ADODB.Connection
    Public kate As cl_skapa.Kategori
    Public progsettings As cl_skapa.progsettings
    Public progversion As String
    Private summa(1) As Double

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub HO_Lista_ReportStart(sender As Object, e As EventArgs) Handles Me.ReportStart
        ' The provider names the list Objektlista for a BRF, Hyresobjektlista otherwise; kate is the chosen category.
        If Not progsettings Is Nothing AndAlso progsettings.brf Then lblTitel.Text = "Objektlista"
        If Not kate Is Nothing Then txtPeriod.Text = "Kategori: " & kate.Namn
        txtVersion.Text = progversion
        ReDim summa(1)
    End Sub

    Private Sub Detail1_Format(sender As Object, e As EventArgs) Handles Detail1.Format
        summa(0) += Tal(Me.Fields("Storlek").Value)
        summa(1) += Tal(Me.Fields("Hyra").Value)
    End Sub

    Private Sub ReportFooter1_Format(sender As Object, e As EventArgs) Handles ReportFooter1.Format
        txtSumma1.Text = Format(summa(0), "#,##0.00")
        txtSumma2.Text = Format(summa(1), "#,##0.00")
    End Sub

    Private Shared Function Tal(v As Object) As Double
        If v Is Nothing OrElse IsDBNull(v) OrElse Not IsNumeric(v) Then Return 0
        Return CDbl(v)
    End Function
End Class
