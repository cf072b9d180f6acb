''' <summary>Share ratio / unit price entry (Class1.Angeandelstal, AngeApris).</summary>
Partial Public Class frmAngeandel

    ''' <summary>The largest share allowed; a negative value means no limit.</summary>
    Public maxandel As Double = -1

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim fel As String = ""
        If Not IsNumeric(TextBox1.Text.Trim) Then
            fel = "Ange ett tal."
        ElseIf maxandel >= 0 AndAlso CDbl(TextBox1.Text.Trim) > maxandel Then
            fel = "Värdet får vara högst " & maxandel & "."
        End If
        If fel <> "" Then
            MsgBox(fel, MsgBoxStyle.Information, Me.Text)
            Me.DialogResult = DialogResult.None
        End If
    End Sub
End Class
