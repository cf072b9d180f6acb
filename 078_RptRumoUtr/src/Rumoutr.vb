' The report RoomEquipmentReport.Print_RumoUtr / PrintRapport runs (Rum och utrustning); it was missing and is written from its provider: the columns of the
' provider's SQL, and the values the provider hands it. Plainest layout: a title, one line per row.
' Under each rental unit: its rooms (Hyresobjektsrum) and its equipment (Hyresobjektsutrustning) in place on the date; with historik also what was removed before it.
Public Class Rumoutr
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' When Nothing, Detail1_Format prints no rooms or equipment at all, so set it before the
    ''' report runs.
    ''' </summary>
    Public Conn As ADODB.Connection
    ''' <summary>
    ''' True also lists equipment whose Tom date sorts before the report date, with that Tom date
    ''' added after the installation date.
    ''' </summary>
    Public historik As Boolean
    ''' <summary>
    ''' Only From is read here: it heads the report and is the cut-off day for equipment; when
    ''' Nothing, today's short date is the cut-off.
    ''' </summary>
    Public datum As Rapporter.Rapportdatum
    Public prog As cl_skapa.progsettings
    Public progversion As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub Rumoutr_ReportStart(sender As Object, e As EventArgs) Handles Me.ReportStart
        If Not datum Is Nothing Then txtPeriod.Text = "Per " & datum.From & If(historik, " (med historik)", "")
        txtVersion.Text = progversion
    End Sub

    Private Sub Detail1_Format(sender As Object, e As EventArgs) Handles Detail1.Format
        ' Cleared first so that a row that leaves early below does not keep the previous rental
        ' unit's text.
        txtRum.Text = ""
        If Conn Is Nothing OrElse IsDBNull(Me.Fields("HyresObjekt-ID").Value) Then Exit Sub
        Dim hoid As Object = Me.Fields("HyresObjekt-ID").Value
        ' Dates are compared as text below, so the order is right only when dag and the stored
        ' Installerad and Tom values share one sortable year-month-day form.
        Dim dag As String = If(datum Is Nothing, Now.ToShortDateString, datum.From)
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = Conn
        cmd.CommandText = "SELECT Rum.Namn FROM Hyresobjektsrum INNER JOIN Rum ON Hyresobjektsrum.[Rum-ID] = Rum.[Rum-ID] WHERE Hyresobjektsrum.[Hyresobjekt-ID] = ? ORDER BY Rum.Namn"
        cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        cmd.Parameters.Append(cmd.CreateParameter("hoid", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, , hoid))
        Dim rs As New ADODB.Recordset
        rs.Open(cmd)
        Dim rum As String = ""
        Do While rs.EOF = False
            ' Room names are joined with ", " in the query's name order, with no separator before
            ' the first.
            rum &= If(rum = "", "", ", ") & rs.Fields("Namn").Value
            rs.MoveNext()
        Loop
        rs.Close()
        ' The rooms line comes first; each equipment line below is appended after it.
        If rum <> "" Then txtRum.Text = "Rum: " & rum & vbCrLf
        ' A fresh Command so that its Parameters hold only this query's one value.
        cmd = New ADODB.Command
        cmd.ActiveConnection = Conn
        cmd.CommandText = "SELECT Utrustning.Namn, Hyresobjektsutrustning.Modell, Hyresobjektsutrustning.Installerad, Hyresobjektsutrustning.Tom, Rum.Namn AS Rumsnamn FROM (Hyresobjektsutrustning INNER JOIN Utrustning ON Hyresobjektsutrustning.[Utrustning-ID] = Utrustning.[Utrustning-ID]) LEFT JOIN Rum ON Hyresobjektsutrustning.[Rum-ID] = Rum.[Rum-ID] WHERE Hyresobjektsutrustning.[Hyresobjekt-ID] = ? ORDER BY Utrustning.Namn"
        cmd.CommandType = ADODB.CommandTypeEnum.adCmdText
        cmd.Parameters.Append(cmd.CreateParameter("hoid", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, , hoid))
        rs = New ADODB.Recordset
        rs.Open(cmd)
        Do While rs.EOF = False
            Dim inst As String = If(IsDBNull(rs.Fields("Installerad").Value), "", rs.Fields("Installerad").Value)
            Dim tom As String = If(IsDBNull(rs.Fields("Tom").Value), "", rs.Fields("Tom").Value)
            ' An empty Tom or the unfilled mask counts as still in place; otherwise the item is
            ' removed only when Tom sorts strictly before dag, so a Tom equal to dag still counts
            ' as in place.
            Dim borta As Boolean = tom <> "" AndAlso tom <> "____-__-__" AndAlso tom < dag
            ' Equipment installed after dag never prints; an empty Installerad sorts before any
            ' non-empty dag, so it prints.
            If inst <= dag AndAlso (historik OrElse Not borta) Then
                ' Layout: name, model, room in brackets when there is one, two spaces,
                ' installation date, and " - Tom" only for removed items.
                txtRum.Text &= rs.Fields("Namn").Value & " " & If(IsDBNull(rs.Fields("Modell").Value), "", rs.Fields("Modell").Value) & If(IsDBNull(rs.Fields("Rumsnamn").Value), "", " (" & rs.Fields("Rumsnamn").Value & ")") & "  " & inst & If(borta, " - " & tom, "") & vbCrLf
            End If
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub
End Class
