''' <summary>
''' Keeps Button1 enabled only while TextBox18, TextBox19 and TextBox20 all hold text that is not
''' just whitespace. Each of their TextChanged handlers disables the button, then re-enables it if
''' all three trimmed values are non-empty, so blanking any one field turns it off again. The check
''' uses And, which evaluates all three comparisons. Button1 and Button2 both just close the form
''' without reading the fields.
''' </summary>
Public Class frmMobinfo

    Private Sub TextBox18_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox18.TextChanged
        Button1.Enabled = False
        If (TextBox18.Text.Trim() <> "" And TextBox19.Text.Trim <> "" And TextBox20.Text.Trim <> "") Then
            Button1.Enabled = True
        End If
    End Sub

    Private Sub TextBox19_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox19.TextChanged
        Button1.Enabled = False
        If (TextBox18.Text.Trim() <> "" And TextBox19.Text.Trim <> "" And TextBox20.Text.Trim <> "") Then
            Button1.Enabled = True
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub TextBox20_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox20.TextChanged
        Button1.Enabled = False
        If (TextBox18.Text.Trim() <> "" And TextBox19.Text.Trim <> "" And TextBox20.Text.Trim <> "") Then
            Button1.Enabled = True
        End If
    End Sub
End Class
