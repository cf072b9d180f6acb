''' <summary>
''' A new deposit (Angedeposition): the amount and whether it goes on the next notice. OK saves it,
''' Retry ("Skriv direkt") saves it and writes the deposit notice at once.
''' </summary>
Public Class frmNewDeposition
    Inherits Form

    Public Label1 As New Label With {.Text = "Depositionsbelopp:", .Location = New Point(12, 15), .AutoSize = True}
    Public TextBox18 As New TextBox With {.Location = New Point(130, 12), .Width = 100}
    Public CheckBox15 As New CheckBox With {.Text = "Ta med på nästa avi", .Location = New Point(12, 42), .AutoSize = True}
    Public WithEvents Button1 As New Button With {.Text = "OK", .Location = New Point(12, 74)}
    Public Button2 As New Button With {.Text = "Avbryt", .Location = New Point(96, 74), .DialogResult = DialogResult.Cancel}
    Public WithEvents Button3 As New Button With {.Text = "Skriv direkt", .Location = New Point(180, 74), .Width = 90}

    Public Sub New()
        Text = "Ny deposition"
        ClientSize = New Size(290, 110)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        Controls.AddRange({Label1, TextBox18, CheckBox15, Button1, Button2, Button3})
        AcceptButton = Button1
        CancelButton = Button2
    End Sub

    Private Sub Button_Click(sender As Object, e As EventArgs) Handles Button1.Click, Button3.Click
        ' The caller converts the amount with CDbl, so only a number closes the dialog.
        If Not IsNumeric(TextBox18.Text) Then
            MsgBox("Ange depositionsbeloppet med siffror.", MsgBoxStyle.Exclamation, "Deposition")
            Return
        End If
        DialogResult = If(sender Is Button1, DialogResult.OK, DialogResult.Retry)
    End Sub
End Class
