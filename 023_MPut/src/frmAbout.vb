''' <summary>
''' The About box that menuAbout_Click opens: the program's name and an OK button.
''' </summary>
Public Class frmAbout
    Inherits System.Windows.Forms.Form

    Public Sub New(ByVal AppName As String)
        MyBase.New()
        Dim lblName As New Label With {.Text = AppName, .AutoSize = True, .Location = New Point(12, 12)}
        Dim cmdOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(12, 40)}
        Me.Controls.Add(lblName)
        Me.Controls.Add(cmdOK)
        Me.AcceptButton = cmdOK
        Me.Text = AppName
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ClientSize = New Size(240, 76)
    End Sub

End Class
