' Lists the rounds planned for a property in the month picked in MonthCalendar1, filled into
' ListView1. Visafastighet and visahändelser store an ID, with 0 standing for no filter, so they
' must be called before Visa to take effect. Visa builds a parameterised ADODB query from those
' IDs and the calendar selection, and choosing a date reruns it.
Imports ADODB

''' <summary>
''' The rounds of a property (Rondering with their events, Ronderingshändelse) planned in the month chosen in
''' MonthCalendar1; Visafastighet chooses the property, visahändelser/visaansvariga the filters (Nothing: all).
''' </summary>
Public Class frmrondering
    Inherits Form

    ''' <summary>
    ''' A selection of up to 31 days lets one whole month be queried at once.
    ''' </summary>
    Public WithEvents MonthCalendar1 As New MonthCalendar With {.Location = New Point(8, 8), .MaxSelectionCount = 31}
    Public ListView1 As New ListView With {.Location = New Point(8, 180), .Size = New Size(520, 220), .View = View.Details, .FullRowSelect = True}
    ''' <summary>
    ''' 0 disables this filter in Visa's WHERE clause, as does a Nothing property.
    ''' </summary>
    Private fastighetsid As Long = 0
    Private händelsetyp As Long = 0
    Private ansvarigid As Long = 0

    Public Sub New()
        ListView1.Columns.Add("Planerad", 100)
        ListView1.Columns.Add("Rondering", 260)
        ListView1.Columns.Add("Utförd", 120)
        Controls.AddRange(New Control() {MonthCalendar1, ListView1})
        ClientSize = New Size(540, 410)
        Text = "Rondering"
    End Sub

    Public Sub Visafastighet(ByVal fa As cl_skapa.Fastighet)
        fastighetsid = If(fa Is Nothing, 0, fa.ID)
    End Sub

    Public Sub visahändelser(ByVal typ As cl_teknik.rondhändelsetyp)
        händelsetyp = If(typ Is Nothing, 0, typ.ID)
    End Sub

    Public Sub visaansvariga(ByVal ansvarig As Object)
        ansvarigid = 0
    End Sub

    Public Sub Visa()
        ListView1.Items.Clear()
        Dim cmd As New Command
        cmd.ActiveConnection = DalrorioMDI.connobj
        cmd.CommandText = "SELECT Ronderingshändelse.Planerad, Ronderingshändelse.utförd, Rondering.Beskrivning FROM Ronderingshändelse INNER JOIN Rondering ON Ronderingshändelse.[Rondering-ID] = Rondering.[Rondering-ID] WHERE (Rondering.[Fastighets-ID] = ? OR ? = 0) AND (Rondering.[Rondhändelsetyp-ID] = ? OR ? = 0) AND Ronderingshändelse.Planerad >= ? AND Ronderingshändelse.Planerad <= ? ORDER BY Ronderingshändelse.Planerad"
        ' ADODB "?" markers are positional, so each ID is passed twice: once to compare and once
        ' for the "? = 0" test. An ID of 0 makes that test true, so every property or event type
        ' matches.
        For Each v As Object In New Object() {fastighetsid, fastighetsid, händelsetyp, händelsetyp, MonthCalendar1.SelectionStart.ToString("yyyy-MM-dd"), MonthCalendar1.SelectionEnd.ToString("yyyy-MM-dd")}
            ' Strings become adVarWChar and the Long IDs adInteger; the dates go in as yyyy-MM-dd
            ' text.
            cmd.Parameters.Append(cmd.CreateParameter("", If(TypeOf v Is String, DataTypeEnum.adVarWChar, DataTypeEnum.adInteger), ParameterDirectionEnum.adParamInput, 50, v))
        Next
        Dim rs As Recordset = cmd.Execute()
        Do While Not rs.EOF
            ' Appending "" lets a null field show as an empty cell.
            Dim lvi As ListViewItem = ListView1.Items.Add(CStr(rs.Fields("Planerad").Value & ""))
            lvi.SubItems.Add(CStr(rs.Fields("Beskrivning").Value & ""))
            lvi.SubItems.Add(CStr(rs.Fields("utförd").Value & ""))
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    Private Sub MonthCalendar1_DateSelected(ByVal sender As Object, ByVal e As DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        Visa()
    End Sub
End Class
