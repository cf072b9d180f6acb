''' <summary>
''' An outer-fund entry (frmBRF): date, amount, description and the counter account (TextBox3),
''' which Button3 picks from the chart of accounts.
''' </summary>
Partial Public Class frmYFUtIn

    Public conn As ADODB.Connection
    Public progsetting As progsettings

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim c As New Class1
        c.Conn = conn
        c.progsetting = progsetting
        Dim kto As String = c.HämtaKonto(conn)
        If kto <> "" Then TextBox3.Text = kto
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim fel As String = ""
        If Not IsNumeric(MaxBox1.Text.Trim) Then
            fel = "Ange beloppet med siffror."
        ElseIf TextBox3.Text.Trim = "" Then
            fel = "Ange motkonto."
        End If
        If fel <> "" Then
            MsgBox(fel, MsgBoxStyle.Information, Me.Text)
            Me.DialogResult = DialogResult.None
        End If
    End Sub
End Class
