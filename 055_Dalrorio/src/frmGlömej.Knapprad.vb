Partial Public Class frmGlömej
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button

    Private Sub frmGlömej_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        ' Centres Button1 on the whole form width, borders included; for example, 800 and 75 give
        ' 362.5, which rounds to 362.
        Button1.Left = (Me.Width / 2) - ((Button1.Width) / 2)
        ' Buttons sit in 48-pixel steps from Panel1's right edge, with Button2 leftmost; a
        ' 600-wide panel gives 552, 504, 456 and 408.
        Button5.Left = Panel1.Width - 48
        Button4.Left = Panel1.Width - 96
        Button3.Left = Panel1.Width - 144
        Button2.Left = Panel1.Width - 192
    End Sub

    Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim fm As New cl_skapa.Class1
        fm.Conn = DalrorioMDI.connobj
        fm.progsetting = DalrorioMDI.progsetting
        ' When Add_Postit returns Nothing, Visa is skipped.
        If Not fm.Add_Postit Is Nothing Then
            Visa()
        End If
    End Sub

    Private Sub CheckBox1_Click(sender As System.Object, e As System.EventArgs) Handles CheckBox1.Click
        Visa()
    End Sub

End Class
