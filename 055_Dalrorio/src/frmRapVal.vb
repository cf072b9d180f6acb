''' <summary>
''' A form whose two buttons, ButtonX1 and ButtonX2, both just close it without reading or saving
''' anything.
''' </summary>
Public Class frmRapVal

    Private Sub ButtonX2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX2.Click
        Me.Close()
    End Sub

    Private Sub ButtonX1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX1.Click
        Me.Close()
    End Sub
End Class
