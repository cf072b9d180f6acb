''' <summary>
''' The two buttons New() joins by AddHandler: Button2 opens the selected reminder's (or demand's)
''' document, Button3 removes it. The list on the open tab (0 reminders, 1 demands) decides the
''' table; both lists keep a påm in Tag.
''' </summary>
Partial Public Class frmPåminnelser

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim p As påm = TryCast(Button2.Tag, påm)
        If p Is Nothing Then Return
        If p.fil <> "" AndAlso IO.File.Exists(p.fil) Then
            Process.Start(p.fil)
        Else
            MsgBox("Dokumentet finns inte: " & p.fil, MsgBoxStyle.Exclamation, "Visa")
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim p As påm = TryCast(Button3.Tag, påm)
        If p Is Nothing Then Return
        Dim krav As Boolean = TabControl1.SelectedIndex = 1
        If MsgBox(If(krav, "Vill Ni ta bort kravet?", "Vill Ni ta bort påminnelsen?"), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") <> MsgBoxResult.Yes Then Return
        Dim rs As New ADODB.Recordset
        rs.Open(If(krav, "SELECT * FROM Krav;", "SELECT * FROM Påminnelser;"), connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While rs.EOF = False
            If CLng(rs.Fields(If(krav, "Krav-ID", "Påminnelse-ID")).Value) = p.id Then
                rs.Delete(ADODB.AffectEnum.adAffectCurrent)
                Exit Do
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        Dim lista As ListView = If(krav, ListView2, ListView1)
        If lista.SelectedItems.Count > 0 Then lista.Items.Remove(lista.SelectedItems(0))
        Button2.Enabled = False
        Button3.Enabled = False
    End Sub
End Class
