''' <summary>
''' Dialog that collects three required text entries; its OK button stays disabled until none is
''' blank, and DialogResult tells the ShowDialog caller whether the user confirmed.
''' </summary>
Public Class frmUserInfo

    Private Sub frmUserInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub


    'Kolla att alla uppgifter är ifyllda
    Sub kolla()
        ' Disabled first, so a field cleared back to blank or whitespace turns the button off
        ' again.
        ButtonX1.Enabled = False

        If TextBoxX1.Text.Trim <> "" And TextBoxX2.Text.Trim <> "" And _
            TextBoxX3.Text.Trim <> "" Then

            ButtonX1.Enabled = True

        End If

    End Sub

    Private Sub TextBoxX1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxX1.TextChanged
        kolla()
    End Sub

    Private Sub TextBoxX2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxX2.TextChanged
        kolla()
    End Sub

    Private Sub TextBoxX3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxX3.TextChanged
        kolla()
    End Sub

    Private Sub ButtonX1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX1.Click
        ' Setting OK is what the caller's ShowDialog check sees; closing through the other button
        ' leaves a non-OK result.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub ButtonX2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX2.Click
        Close()
    End Sub
End Class
