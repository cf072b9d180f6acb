' A dialog that edits an avtalaviadress that the caller hands in through the public avtalsadress
' field. Typing in Adress or TextBox2 relabels Button1 as "Spara" and enables it only while both
' fields are non-blank. Button1 then copies the trimmed texts into that object and closes, while
' Button2 closes without writing. If avtalsadress is left Nothing, neither handler touches the
' button.
Option Explicit On 

Public Class Angeaviadress
    Dim ändraej As Boolean = False
    Public curravt As avtal

    Private Sub Angeaviadress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Button1's DialogResult is OK, so the form returns OK even when nothing is written because
    ''' avtalsadress is Nothing. The reference comes from TextBox1, which is hidden by default, and
    ''' namn comes from TextBox2.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Both conditions are needed. The Text check means only an edit made through one of the
        ' TextChanged handlers writes back, so opening and confirming without typing leaves the
        ' object unchanged.
        If Not Me.avtalsadress Is Nothing And Me.Button1.Text = "Spara" Then
            Me.avtalsadress.referens = Me.TextBox1.Text.Trim
            Me.avtalsadress.adress = Me.Adress.Text.Trim
            Me.avtalsadress.namn = Me.TextBox2.Text.Trim
        End If
        Me.Close()
    End Sub
    Public avtalsadress As avtalaviadress = Nothing
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Adress_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Adress.TextChanged
        If Not Me.avtalsadress Is Nothing Then
            Me.Button1.Text = "Spara"
            Me.Button1.Enabled = True
            ' Either blank field disables the button, for example a filled address with an empty
            ' TextBox2, so a partial entry can't be saved.
            If Me.Adress.Text.Trim = "" Then
                Me.Button1.Enabled = False
            End If
            If Me.TextBox2.Text.Trim = "" Then
                Me.Button1.Enabled = False
            End If

        End If
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        If Not Me.avtalsadress Is Nothing Then
            Me.Button1.Text = "Spara"
            Me.Button1.Enabled = True
            If Me.Adress.Text.Trim = "" Then
                Me.Button1.Enabled = False
            End If
            If Me.TextBox2.Text.Trim = "" Then
                Me.Button1.Enabled = False
            End If
        End If
    End Sub
End Class
