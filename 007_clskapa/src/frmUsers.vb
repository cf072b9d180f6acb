''' <summary>
''' The users and whether they are logged in (Class1.VisaUser). Button1 marks the selected user
''' as logged out, for a user left logged in after a crash.
''' </summary>
Partial Public Class frmUsers

    Public conn As ADODB.Connection
    Public uc As userColl

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If ListView1.SelectedItems.Count = 0 OrElse conn Is Nothing Then Return
        Dim it As ListViewItem = ListView1.SelectedItems(0)
        Dim us As user = it.Tag
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM Användare;", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While rs.EOF = False
            If CLng(rs.Fields("Användar-ID").Value) = us.ID Then
                rs.Fields("inloggad").Value = 0
                rs.Update()
                Exit Do
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        us.inloggad = False
        it.SubItems(1).Text = "Nej"
    End Sub
End Class
