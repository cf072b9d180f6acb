''' <summary>
''' Name and description of a piece of equipment. OK needs a name; the caller writes it.
''' </summary>
Public Class frmAddUtr
    Public Conn As ADODB.Connection

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        If MaxBox1.Text.Trim = "" Then
            MsgBox("Ange ett namn.", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
