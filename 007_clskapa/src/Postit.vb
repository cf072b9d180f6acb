''' <summary>A reminder note (Class1.Add_Postit, Change_Postit): text and, when ticked, a date.</summary>
Partial Public Class Postit

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        DateTimePicker1.Enabled = CheckBox1.Checked
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If MaxBox1.Text.Trim = "" Then
            MsgBox("Skriv en text.", MsgBoxStyle.Information, Me.Text)
            Me.DialogResult = DialogResult.None
        End If
    End Sub
End Class
