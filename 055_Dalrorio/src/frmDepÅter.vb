''' <summary>
''' Refund of a deposit (frmForDep): to whom and which account the deposit goes back, and an amount to
''' keep back when CheckBox1 is ticked. OK (Button1) or Avbryt (Button2).
''' </summary>
Public Class frmDepÅter
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the four text boxes are placed by hand. Their labels are created in the constructor,
    ''' which lines each label up with its box by Top position.
    ''' </summary>
    Friend WithEvents CheckBox1 As New CheckBox With {.Text = "Ett visst belopp skall dras, resten betalas tillbaka:", .Left = 12, .Top = 12, .Width = 330}
    ''' <summary>
    ''' TextBox1 starts disabled, and only CheckBox1_CheckedChanged changes that, so an amount to
    ''' keep back can be typed only while the box is ticked.
    ''' </summary>
    Friend WithEvents TextBox1 As New TextBox With {.Left = 350, .Top = 10, .Width = 100, .Enabled = False}
    Friend WithEvents TextBox5 As New TextBox With {.Left = 150, .Top = 44, .Width = 300}
    Friend WithEvents TextBox2 As New TextBox With {.Left = 150, .Top = 72, .Width = 300}
    Friend WithEvents TextBox4 As New TextBox With {.Left = 150, .Top = 100, .Width = 100}
    Friend WithEvents TextBox3 As New TextBox With {.Left = 150, .Top = 128, .Width = 300}
    ''' <summary>
    ''' The DialogResult on each button closes the dialog and hands OK or Cancel back to ShowDialog,
    ''' with no click handler needed.
    ''' </summary>
    Friend WithEvents Button1 As New Button With {.Text = "OK", .Left = 150, .Top = 166, .Width = 90, .DialogResult = DialogResult.OK}
    Friend WithEvents Button2 As New Button With {.Text = "Avbryt", .Left = 250, .Top = 166, .Width = 90, .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Utbetalning av deposition"
        ClientSize = New Size(470, 205)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        Dim rubriker() As String = {"Kontoinnehavare:", "Bank:", "Clearingnr:", "Kontonr:"}
        For i As Integer = 0 To 3
            ' Top = 47 + i * 28 gives 47, 75, 103 and 131, each 3 pixels below a box at 44, 72,
            ' 100 and 128. The labels therefore sit beside TextBox5, TextBox2, TextBox4 and
            ' TextBox3, in that order.
            Controls.Add(New Label With {.Text = rubriker(i), .Left = 12, .Top = 47 + i * 28, .Width = 135})
        Next
        Controls.AddRange(New Control() {CheckBox1, TextBox1, TextBox5, TextBox2, TextBox4, TextBox3, Button1, Button2})
        ' Enter acts as OK and Esc as Avbryt.
        AcceptButton = Button1
        CancelButton = Button2
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox1.CheckedChanged
        TextBox1.Enabled = CheckBox1.Checked
    End Sub
End Class
