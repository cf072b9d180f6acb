''' <summary>
''' The question GöromKF asks about a contract proposal that is already written: make it again
''' (Retry), keep it (Ignore) or cancel. Each button closes the dialog with its answer.
''' </summary>
Public Class ContractChoiceForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button1 As New Button With {.Text = "Gör om", .DialogResult = DialogResult.Retry, .Location = New Point(12, 48), .Size = New Size(90, 28)}
    Friend WithEvents Button2 As New Button With {.Text = "Behåll", .DialogResult = DialogResult.Ignore, .Location = New Point(108, 48), .Size = New Size(90, 28)}
    Friend WithEvents Button3 As New Button With {.Text = "Avbryt", .DialogResult = DialogResult.Cancel, .Location = New Point(204, 48), .Size = New Size(90, 28)}

    Public Sub New()
        Text = "Kontraktförslag"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(306, 88)
        Controls.Add(New Label With {.Text = "Kontraktförslaget finns redan. Vill Ni göra om det?", .Location = New Point(12, 12), .AutoSize = True})
        Controls.AddRange({Button1, Button2, Button3})
        CancelButton = Button3
    End Sub
End Class
