' The report ResklistaReport.Print_Resklista / PrintRapport runs (Reskontralista); it was missing and is written from its provider: the columns of the
' provider's SQL, and the values the provider hands it. Plainest layout: a title, one line per row, totals at the end.
' Visareskontra shows the remaining amount (Rest) of each avi and its total; Visahändelser lists the payments booked on each avi (Avirader with betalning).
Public Class rpt_resklista
    Inherits GrapeCity.ActiveReports.SectionReport

    Public Conn As ADODB.Connection
    Public Visareskontra As Boolean
    Public Visahändelser As Boolean
    Public datum As Rapporter.Rapportdatum
    Public progversion As String
    Public progsetting As cl_skapa.progsettings
    Private summa(1) As Double

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub rpt_resklista_ReportStart(sender As Object, e As EventArgs) Handles Me.ReportStart
        If Not datum Is Nothing Then txtPeriod.Text = datum.From & " - " & datum.Tom
        lblKol7.Visible = Visareskontra
        txtSumma2.Visible = Visareskontra
        txtVersion.Text = progversion
        ReDim summa(1)
    End Sub

    Private Sub Detail1_Format(sender As Object, e As EventArgs) Handles Detail1.Format
        summa(0) += Tal(Me.Fields("Belopp").Value)
        summa(1) += Tal(Me.Fields("Rest").Value)
        txtKol7.Visible = Visareskontra
        txtHändelser.Text = ""
        txtHändelser.Visible = Visahändelser
        If Visahändelser AndAlso Not Conn Is Nothing AndAlso Not IsDBNull(Me.Fields("Avi-ID").Value) Then
            Dim cmd As New ADODB.Command
            cmd.ActiveConnection = Conn
            cmd.CommandText = "SELECT Datum, Belopp1 FROM Avirader WHERE [Avi-ID] = ? AND betalning = -1 ORDER BY Datum"
            cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
            cmd.Parameters.Append(cmd.CreateParameter("aviid", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, , Me.Fields("Avi-ID").Value))
            Dim rs As New ADODB.Recordset
            rs.Open(cmd)
            Do While rs.EOF = False
                txtHändelser.Text &= "Inbetalt " & rs.Fields("Datum").Value & "  " & Format(Tal(rs.Fields("Belopp1").Value), "#,##0.00") & vbCrLf
                rs.MoveNext()
            Loop
            rs.Close()
        End If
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
