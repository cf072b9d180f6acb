''' <summary>
''' A user's name, login, password, e-mail and automatic logout (Class1.AddUser/ChangeUser).
''' </summary>
Partial Public Class frmAddUser

    ' 008's inspection-user dialog (cl_teknik.Class1.Add_BesUser) reads the same three fields as
    ' TextBox1-3.
    Public ReadOnly Property TextBox1 As TextBox
        Get
            Return MaxBox1
        End Get
    End Property
    Public ReadOnly Property TextBox2 As TextBox
        Get
            Return MaxBox2
        End Get
    End Property
    Public ReadOnly Property TextBox3 As TextBox
        Get
            Return MaxBox3
        End Get
    End Property

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If MaxBox1.Text.Trim = "" OrElse MaxBox2.Text.Trim = "" Then
            MsgBox("Ange namn och användarnamn.", MsgBoxStyle.Information, Me.Text)
            Me.DialogResult = DialogResult.None
        End If
    End Sub
End Class
