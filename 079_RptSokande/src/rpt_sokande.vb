' The report ApplicantReport.Print_Sökande / PrintRapport runs (Sökande och önskemål); it was missing and is written from its provider: the columns of the
' provider's SQL, and the values the provider hands it. Plainest layout: a title, one line per row.
' With areas chosen (omrcoll) only applicants whose Område names one of them are printed; the wishes (Område) print under the applicant.
Public Class rpt_sokande
    Inherits GrapeCity.ActiveReports.SectionReport

    Public Conn As ADODB.Connection
    Public Avtcol As cl_skapa.AvtalCollection
    Public omrcoll As cl_skapa.områdescoll
    Public datum As String
    Public progsettings As cl_skapa.progsettings
    Public progversion As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub rpt_sokande_ReportStart(sender As Object, e As EventArgs) Handles Me.ReportStart
        If Not String.IsNullOrEmpty(datum) Then txtPeriod.Text = "Per " & datum
        txtVersion.Text = progversion
    End Sub

    Private Sub Detail1_Format(sender As Object, e As EventArgs) Handles Detail1.Format
        Dim område As String = If(IsDBNull(Me.Fields("Område").Value), "", CStr(Me.Fields("Område").Value))
        txtÖnskemål.Text = If(område = "", "", "Område: " & område)
        Dim visa As Boolean = True
        If Not omrcoll Is Nothing AndAlso omrcoll.Count > 0 Then
            visa = False
            For Each omr As cl_skapa.område In omrcoll
                If område.ToUpper.IndexOf(omr.Namn.ToUpper) > -1 Then visa = True
            Next
        End If
        Detail1.Visible = visa
    End Sub
End Class
