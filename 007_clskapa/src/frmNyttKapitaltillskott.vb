''' <summary>
''' A capital contribution (frmBRF): RadioButton1 adds MaxBox1 to the latest total, RadioButton2
''' sets the new total from MaxBox2.
''' </summary>
Partial Public Class frmNyttKapitaltillskott

    Private Sub Val_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged
        If RadioButton1.Enabled Then MaxBox1.Enabled = RadioButton1.Checked
        MaxBox2.Enabled = RadioButton2.Checked
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim belopp As String = If(RadioButton1.Checked, MaxBox1.Text, MaxBox2.Text)
        If Not IsNumeric(belopp.Trim) Then
            MsgBox("Ange beloppet med siffror.", MsgBoxStyle.Information, Me.Text)
            Me.DialogResult = DialogResult.None
        End If
    End Sub
End Class
