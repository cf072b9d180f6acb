' Form whose first button closes it and whose second fills in credentials on a document request
' without sending it.
Imports System.ServiceModel

Public Class frmitkett

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim dr As New TellatoService.DocumentRequest
        dr.systemid = "4545"
        dr.username = "test"
        dr.password = "test"
    End Sub
End Class
