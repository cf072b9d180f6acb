''' <summary>An external contact (Class1.SkapaExternkontakt, ÄndraExternkontakt).</summary>
Partial Public Class frmExtkontakt

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' A blank or all-space name shows a message and resets DialogResult to None, so the dialog
        ' stays open.
        If Owner_Namn.Text.Trim = "" Then
            MsgBox("Ange ett namn.", MsgBoxStyle.Information, Me.Text)
            Me.DialogResult = DialogResult.None
        End If
    End Sub
End Class
