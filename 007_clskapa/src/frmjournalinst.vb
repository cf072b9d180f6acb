''' <summary>
''' Journal numbering choice (Class1.VisaInreJYttreJ/VisaDepJ and 002's ShowJournalMode): the
''' radio buttons hold the choice the caller stores; the list shows the owners' journal numbers.
''' </summary>
Partial Public Class frmjournalinst

    Public conn As ADODB.Connection
    Public progsetting As progsettings

    Private Shared Function Tx(ByVal v As Object) As String
        If v Is Nothing OrElse v Is DBNull.Value Then Return ""
        Return CStr(v)
    End Function

    ''' <summary>
    ''' Lists the owners with their journal numbers: for the co-op funds (brf) the inner and outer
    ''' fund journals of the co-op owners, otherwise the notice and payment journals. Columns the
    ''' caller removed are left out.
    ''' </summary>
    Public Sub Visaägare(Optional ByVal brf As Boolean = False)
        If ListView1.Columns.Count = 0 Then
            ListView1.Columns.Add("Fastighetsägare", 200)
            ListView1.Columns.Add("Journalnr", 110)
            ListView1.Columns.Add("Journalnr", 110)
        End If
        If ListView1.Columns.Count = 3 Then
            ListView1.Columns(1).Text = If(brf, "Inre fond journalnr", "Avijournalnr")
            ListView1.Columns(2).Text = If(brf, "Yttre fond journalnr", "Inbet. journalnr")
        End If
        ListView1.Items.Clear()
        If conn Is Nothing Then Return
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM Fastighetsägare ORDER BY Namn;", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While rs.EOF = False
            Dim ärbrf As Boolean = rs.Fields("Brf").Value IsNot DBNull.Value AndAlso CBool(rs.Fields("Brf").Value)
            If Not brf OrElse ärbrf Then
                Dim it As ListViewItem = ListView1.Items.Add(Tx(rs.Fields("Namn").Value))
                If ListView1.Columns.Count = 3 Then
                    it.SubItems.Add(Tx(rs.Fields(If(brf, "IJ", "AJ")).Value))
                    it.SubItems.Add(Tx(rs.Fields(If(brf, "YTJ", "INJ")).Value))
                ElseIf ListView1.Columns.Count = 2 Then
                    ' VisaDepJ's list: the deposit journal number (its "Depo. journalnr" column).
                    it.SubItems.Add(Tx(rs.Fields("DEPJ").Value))
                End If
            End If
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub
End Class
