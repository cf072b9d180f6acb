''' <summary>Mail settings (Class1.Emailsettings): tab 0 is SMTP, tab 1 Outlook.</summary>
Partial Public Class frmsmtp

    Private Sub Inloggning_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged
        ' A user name and password are used only when the server asks for its own login.
        TextBox2.Enabled = CheckBox1.Checked And Not CheckBox2.Checked
        TextBox3.Enabled = TextBox2.Enabled
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If TabControl1.SelectedIndex = 0 AndAlso TextBox1.Text.Trim <> "" AndAlso Not IsNumeric(TextBox1.Text.Trim) Then
            MsgBox("Ange porten med siffror.", MsgBoxStyle.Information, Me.Text)
            Me.DialogResult = DialogResult.None
        End If
    End Sub
End Class
