' The report FaultReport.Print_Fel / PrintRapport runs (Felanmälningar); it was missing and is written from its provider: the columns of the
' provider's SQL, and the values the provider hands it. Plainest layout: a title, one line per row.
' User_Namn is the responsible user; Ext_Namn (an outside contact) fills the column where no user is set.
Public Class rep_fel
    Inherits GrapeCity.ActiveReports.SectionReport

    Public conn As ADODB.Connection
    Public progsettings As cl_skapa.progsettings
    Public myrepdat As Rapporter.Rapportdatum
    Public progversion As String
    Public visaåtg As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub rep_fel_ReportStart(sender As Object, e As EventArgs) Handles Me.ReportStart
        If Not myrepdat Is Nothing Then txtPeriod.Text = myrepdat.From & " - " & myrepdat.Tom
        txtVersion.Text = progversion
    End Sub

    Private Sub Detail1_Format(sender As Object, e As EventArgs) Handles Detail1.Format
        ' With "Visa ev. åtgärder" the fault's actions (Åtgärder with its Fel-ID) are listed under it.
        If IsDBNull(Me.Fields("User_Namn").Value) OrElse Me.Fields("User_Namn").Value = "" Then txtKol5.Text = If(IsDBNull(Me.Fields("Ext_Namn").Value), "", Me.Fields("Ext_Namn").Value)
        txtÅtgärder.Text = ""
        txtÅtgärder.Visible = visaåtg
        If visaåtg AndAlso Not conn Is Nothing AndAlso Not IsDBNull(Me.Fields("Fel-ID").Value) Then
            Dim cmd As New ADODB.Command
            cmd.ActiveConnection = conn
            cmd.CommandText = "SELECT Datum, Beskrivning FROM Åtgärder WHERE [Fel-ID] = ? ORDER BY Datum"
            cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
            cmd.Parameters.Append(cmd.CreateParameter("felid", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, , Me.Fields("Fel-ID").Value))
            Dim rs As New ADODB.Recordset
            rs.Open(cmd)
            Do While rs.EOF = False
                txtÅtgärder.Text &= rs.Fields("Datum").Value & "  " & rs.Fields("Beskrivning").Value & vbCrLf
                rs.MoveNext()
            Loop
            rs.Close()
        End If
    End Sub
End Class
