' The report MovementListReport.Print_Resklista / PrintRapport runs (In-/Avflyttningslista); it was missing and is written from its provider: the columns of the
' provider's SQL, and the values the provider hands it. Plainest layout: a title, one line per row.
' visa 1 lists move-ins and move-outs, 2 move-ins, 3 move-outs; the last column tells which a row is (its start or its end falls in the period).
Public Class rpt_infutf
    Inherits GrapeCity.ActiveReports.SectionReport

    Public Conn As ADODB.Connection
    Public avtcoll As cl_skapa.AvtalCollection
    Public datum As Rapporter.Rapportdatum
    Public visa As Integer
    Public progsetting As cl_skapa.progsettings
    Public progversion As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub rpt_infutf_ReportStart(sender As Object, e As EventArgs) Handles Me.ReportStart
        If Not datum Is Nothing Then txtPeriod.Text = datum.From & " - " & datum.Tom
        If visa = 2 Then lblTitel.Text = "Inflyttningslista" Else If visa = 3 Then lblTitel.Text = "Avflyttningslista"
        txtVersion.Text = progversion
    End Sub

    Private Sub Detail1_Format(sender As Object, e As EventArgs) Handles Detail1.Format
        Dim från As String = If(IsDBNull(Me.Fields("Fromdatum").Value), "", Me.Fields("Fromdatum").Value)
        If Not datum Is Nothing AndAlso visa <> 3 AndAlso från >= datum.From AndAlso från <= datum.Tom Then
            txtKol6.Text = "Inflyttning"
        Else
            txtKol6.Text = "Avflyttning"
        End If
    End Sub
End Class
