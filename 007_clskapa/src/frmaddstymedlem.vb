''' <summary>
''' A board member (Class1.AddStyrelseMedlem, AddBoendeportalAdmin, frmBRF): either a tenant
''' (RadioButton1 with ComboBox1) or a named person (RadioButton2 with TextBox1 and the address).
''' </summary>
Partial Public Class frmaddstymedlem

    Private Sub Val_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged
        ComboBox1.Enabled = RadioButton1.Checked
        TextBox1.Enabled = Not RadioButton1.Checked
        TextBox5.Enabled = TextBox1.Enabled
        TextBox6.Enabled = TextBox1.Enabled
        TextBox7.Enabled = TextBox1.Enabled
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim fel As String = ""
        If RadioButton1.Checked AndAlso ComboBox1.SelectedItem Is Nothing Then
            fel = "Välj en hyresgäst."
        ElseIf Not RadioButton1.Checked AndAlso TextBox1.Text.Trim = "" Then
            fel = "Ange ett namn."
        End If
        If fel <> "" Then
            MsgBox(fel, MsgBoxStyle.Information, Me.Text)
            Me.DialogResult = DialogResult.None
        End If
    End Sub
End Class
