Imports cl_skapa

''' <summary>
''' Enters a percentage rent increase: base year (MaskedTextBox1), base rent (TextBox1), percent
''' (TextBox2) and the date of the increase (DateTimePicker1). On OK proc holds the figures; when
''' kanändra is False the figures are only shown.
''' </summary>
Public Class frmAngeprocent
    Public proc As procuppräkning
    Public kanändra As Boolean = True

    Private Sub frmAngeprocent_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If proc IsNot Nothing And MaskedTextBox1.Text = "" Then
            MaskedTextBox1.Text = proc.basdatum
            TextBox1.Text = proc.bashyra
            TextBox2.Text = proc.procent
        End If
        MaskedTextBox1.Enabled = kanändra
        TextBox1.Enabled = kanändra
        TextBox2.Enabled = kanändra
        DateTimePicker1.Enabled = kanändra
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If MaskedTextBox1.Text.Trim.Length <> 4 Or Not IsNumeric(MaskedTextBox1.Text) Then
            MsgBox("Ange basåret med fyra siffror.", MsgBoxStyle.Exclamation, "Procentuppräkning")
            Exit Sub
        End If
        If Not IsNumeric(TextBox1.Text) Or Not IsNumeric(TextBox2.Text) Then
            MsgBox("Bashyra och procent skall vara tal.", MsgBoxStyle.Exclamation, "Procentuppräkning")
            Exit Sub
        End If
        proc.basdatum = MaskedTextBox1.Text.Trim
        proc.bashyra = CDbl(TextBox1.Text)
        proc.procent = CDbl(TextBox2.Text)
        proc.höjdatum = DateTimePicker1.Value.ToShortDateString
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
