''' <summary>Amount and period of an operating cost or common area (Class1.Add_/Change_Hyresomkostnad, Gemensammaytor).</summary>
Partial Public Class frmAddHyresomkostnader

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        ' A checked CheckBox1 means no end date, so the T.o.m picker is disabled and skipped by
        ' the date check in Button1_Click.
        DateTimePicker2.Enabled = Not CheckBox1.Checked
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim fel As String = ""
        If Not IsNumeric(TextBox1.Text.Trim) Then
            fel = "Ange beloppet med siffror."
        ElseIf Not CheckBox1.Checked AndAlso DateTimePicker2.Value.Date < DateTimePicker1.Value.Date Then
            fel = "T.o.m kan inte vara före fr.o.m."
        End If
        If fel <> "" Then
            MsgBox(fel, MsgBoxStyle.Information, Me.Text)
            ' Resetting DialogResult to None keeps the form open, so the user can correct the
            ' entry.
            Me.DialogResult = DialogResult.None
        End If
    End Sub
End Class
