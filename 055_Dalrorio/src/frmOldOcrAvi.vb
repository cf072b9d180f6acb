''' <summary>
''' BgMax review (frmBGMAX): payments that may belong to an older unpaid notice of the same contract.
''' A ticked row moves its payment to the older notice when OK (Button1) is pressed; Button2 leaves all.
''' </summary>
Public Class frmOldOcrAvi
    Inherits System.Windows.Forms.Form

    Friend WithEvents ListView1 As New ListView With {.View = View.Details, .CheckBoxes = True, .FullRowSelect = True, .Left = 8, .Top = 40, .Width = 784, .Height = 300, .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
    Friend WithEvents Button1 As New Button With {.Text = "OK", .Left = 310, .Top = 350, .Width = 90, .DialogResult = DialogResult.OK, .Anchor = AnchorStyles.Bottom}
    Friend WithEvents Button2 As New Button With {.Text = "Avbryt", .Left = 410, .Top = 350, .Width = 90, .DialogResult = DialogResult.Cancel, .Anchor = AnchorStyles.Bottom}

    Public Sub New()
        Text = "Betalningar till äldre avier"
        ClientSize = New Size(800, 385)
        StartPosition = FormStartPosition.CenterParent
        Controls.Add(New Label With {.Text = "Kryssa för de betalningar som skall flyttas till den äldre obetalda avin.", .Left = 8, .Top = 12, .Width = 780})
        For Each rubrik As String In New String() {"Avi i fil", "Avsändare", "Period", "Inbetalt", "Äldre avi", "Hyresgäst", "Period", "Rest"}
            ListView1.Columns.Add(rubrik, 95)
        Next
        Controls.AddRange(New Control() {ListView1, Button1, Button2})
        AcceptButton = Button1
        CancelButton = Button2
    End Sub
End Class
