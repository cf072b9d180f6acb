''' <summary>
''' Name, user name and password of an inspection user. OK needs a name and a user name.
''' </summary>
Public Class frmAddUser
    Public Sub New()
        InitializeComponent()
        TextBox3.PasswordChar = "*"c
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        If TextBox1.Text.Trim = "" Or TextBox2.Text.Trim = "" Then
            MsgBox("Ange namn och användarnamn.", MsgBoxStyle.Exclamation, "Användare")
            Exit Sub
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
