''' <summary>
''' The contract's notice addresses (Class1.AngeAviseringsadress). Button4 picks the selected
''' one: its Aviadress-ID goes into Button4.Tag (0 = none chosen).
''' </summary>
Partial Public Class frmAviadresser

    ''' <summary>
    ''' conn and avt must be set before Visa, or the list stays empty.
    ''' </summary>
    Public conn As ADODB.Connection
    Public avt As avtal
    Public prog As progsettings

    ''' <summary>
    ''' Turns Nothing or DBNull into "", so empty columns show as blank list text.
    ''' </summary>
    Private Shared Function Tx(ByVal v As Object) As String
        If v Is Nothing OrElse v Is DBNull.Value Then Return ""
        Return CStr(v)
    End Function

    Public Sub sättfärg()
        ' Without settings, the designer colours stay.
        If prog Is Nothing Then Return
        Me.BackColor = prog.col2
        Button4.BackColor = prog.col1
        Button1.BackColor = prog.col1
    End Sub

    Public Sub Visa()
        ' Tag is reset first, so 0 still means no address chosen if the dialog closes without
        ' Button4.
        Button4.Tag = 0L
        ListView1.Items.Clear()
        If conn Is Nothing OrElse avt Is Nothing Then Return
        Dim rs As New ADODB.Recordset
        ' Every row of Avtalaviadresser is read, and the contract filter is applied in the loop,
        ' not in the SQL.
        rs.Open("SELECT * FROM Avtalaviadresser;", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While rs.EOF = False
            If CLng(rs.Fields("Avtals-ID").Value) = avt.ID Then
                Dim it As ListViewItem = ListView1.Items.Add(Tx(rs.Fields("Namn").Value))
                it.SubItems.Add(Tx(rs.Fields("Adress").Value))
                it.SubItems.Add(Tx(rs.Fields("Referens").Value))
                ' The item Tag holds the Aviadress-ID that Button4 hands back.
                it.Tag = CLng(rs.Fields("Aviadress-ID").Value)
            End If
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        Button4.Enabled = ListView1.SelectedItems.Count > 0
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If ListView1.SelectedItems.Count = 0 Then Return
        Button4.Tag = ListView1.SelectedItems(0).Tag
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
