''' <summary>
''' Enables Button1 only when the needed MaxBox fields hold text, recomputing from both boxes
''' whenever either one's text changes.
''' </summary>
Public Class frmpåmtext

    Private Sub MaxBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaxBox1.TextChanged
        Button1.Enabled = True
        ' A hidden MaxBox2 is not required; MaxBox1 "5" with MaxBox2 hidden and empty leaves
        ' Button1 enabled.
        If MaxBox1.Text = "" Or (MaxBox2.Text = "" And MaxBox2.Visible) Then
            Button1.Enabled = False
        ElseIf MaxBox1.Text = "" And MaxBox2.Visible = False Then
            Button1.Enabled = False
        End If
    End Sub

    Private Sub MaxBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaxBox2.TextChanged
        Button1.Enabled = True
        If MaxBox1.Visible Then
            ' While MaxBox1 is visible, both boxes must be filled.
            If (MaxBox1.Text = "" Or MaxBox2.Text = "") Then Button1.Enabled = False
        Else
            If MaxBox2.Text = "" Then Button1.Enabled = False
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

    End Sub
End Class
