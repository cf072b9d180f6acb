''' <summary>
''' Form with a text box and two buttons: Button1 is enabled only while TextBox1 holds non-blank
''' trimmed text, and both buttons simply close the form without setting any DialogResult.
''' </summary>
Public Class frmAddbrevmall

#Region " Windows Form Designer generated code "


#End Region

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        Button1.Enabled = False
        If TextBox1.Text.Trim <> "" Then
            Button1.Enabled = True
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Me.Close()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Me.Close()

    End Sub
End Class
