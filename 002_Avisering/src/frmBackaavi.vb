''' <summary>Reversing a notice (BackaAvi, frmBackaFleraAvier): the date and a note.</summary>
Public Class frmBackaavi
    Inherits Form

    Public Label1 As New Label With {.Text = "Backa per:", .Location = New Point(12, 15), .AutoSize = True}
    ''' <summary>
    ''' The custom format only changes the display; Value still holds a full DateTime, so a caller
    ''' needing just the day must take its Date part.
    ''' </summary>
    Public Backadatum As New DateTimePicker With {.Location = New Point(100, 12), .Width = 120, .Format = DateTimePickerFormat.Custom, .CustomFormat = "yyyy-MM-dd"}
    ''' <summary>
    ''' The form itself does nothing with Checked; the caller decides how one date is applied to
    ''' several notices.
    ''' </summary>
    Public CheckBox1 As New CheckBox With {.Text = "Samma datum för alla avier", .Location = New Point(12, 40), .AutoSize = True}
    Public Label2 As New Label With {.Text = "Notering:", .Location = New Point(12, 68), .AutoSize = True}
    Public MaxBox1 As New MaxTextBox.MaxBox With {.Location = New Point(100, 65), .Width = 220}
    Public Button1 As New Button With {.Text = "OK", .Location = New Point(12, 100), .DialogResult = DialogResult.OK}
    Public Button2 As New Button With {.Text = "Avbryt", .Location = New Point(96, 100), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Backa avi"
        ClientSize = New Size(340, 136)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        Controls.AddRange({Label1, Backadatum, CheckBox1, Label2, MaxBox1, Button1, Button2})
        AcceptButton = Button1
        ' Enter acts as OK and Esc as Avbryt, and the buttons' DialogResult values make ShowDialog
        ' return OK or Cancel with no click handler.
        CancelButton = Button2
    End Sub
End Class
