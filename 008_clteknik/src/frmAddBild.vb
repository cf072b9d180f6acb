''' <summary>
''' Keeps Button1 enabled only while MaxBox1 holds text other than spaces. Text of only spaces is
''' trimmed to empty and disables the button. Button1 and Button2 both just close the window.
''' </summary>
Public Class frmAddBild

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub MaxBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaxBox1.TextChanged
        If MaxBox1.Text.Trim <> "" Then
            Button1.Enabled = True
        Else
            Button1.Enabled = False
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
