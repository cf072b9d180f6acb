''' <summary>
''' Name plus month count: notice and renewal periods (ComboBox1, 0-120 months) and maintenance
''' intervals (MaxBox2).
''' </summary>
Partial Public Class AddUppsägning

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim fel As String = ""
        If TextBox1.Text.Trim = "" Then
            fel = "Ange en benämning."
        ElseIf MaxBox2.Visible AndAlso Not IsNumeric(MaxBox2.Text.Trim) Then
            fel = "Ange antal månader med siffror."
        ElseIf ComboBox1.Visible AndAlso ComboBox1.SelectedIndex < 0 Then
            fel = "Välj antal månader."
        End If
        If fel <> "" Then
            MsgBox(fel, MsgBoxStyle.Information, Me.Text)
            Me.DialogResult = DialogResult.None
        End If
    End Sub
End Class
