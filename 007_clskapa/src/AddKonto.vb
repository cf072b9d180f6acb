''' <summary>An account of the chart (Class1.Add_Konto, Change_Konto): number in MaxBox2, text in MaxBox1.</summary>
Partial Public Class AddKonto

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If MaxBox2.Text.Trim = "" OrElse Not IsNumeric(MaxBox2.Text.Trim) Then
            MsgBox("Ange kontonumret med siffror.", MsgBoxStyle.Information, Me.Text)
            Me.DialogResult = DialogResult.None
        End If
    End Sub
End Class
