''' <summary>
''' Add or change a portal news item or link: heading (TextBox1), address or text (TextBox2), and the
''' portal customers who see it (ListView1, or all with CheckBox1). OK is allowed once Visa finds both
''' fields filled.
''' </summary>
Public Class frmAddportalNews
    Inherits Form

    Public Label1 As New Label With {.Location = New Point(8, 8), .Size = New Size(400, 18)}
    Public WithEvents TextBox1 As New TextBox With {.Location = New Point(8, 28), .Width = 400}
    Public Label2 As New Label With {.Location = New Point(8, 56), .Size = New Size(400, 18)}
    Public WithEvents TextBox2 As New TextBox With {.Location = New Point(8, 76), .Width = 400}
    Public WithEvents CheckBox1 As New CheckBox With {.Text = "Alla kunder", .Location = New Point(8, 104), .Width = 200}
    Public ListView1 As New ListView With {.Location = New Point(8, 130), .Size = New Size(400, 160), .View = View.List, .CheckBoxes = True}
    Public Button1 As New Button With {.Text = "OK", .Location = New Point(8, 300), .DialogResult = DialogResult.OK}
    Public Button2 As New Button With {.Text = "Avbryt", .Location = New Point(90, 300), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Controls.AddRange(New Control() {Label1, TextBox1, Label2, TextBox2, CheckBox1, ListView1, Button1, Button2})
        ClientSize = New Size(420, 336)
        AcceptButton = Button1
        CancelButton = Button2
    End Sub

    ''' <summary>True when the heading and the address are filled in.</summary>
    Public Function Visa() As Boolean
        Return TextBox1.Text.Trim <> "" And TextBox2.Text.Trim <> ""
    End Function

    Private Sub Fält_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox1.TextChanged, TextBox2.TextChanged
        Button1.Enabled = Visa()
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox1.CheckedChanged
        For Each lvi As ListViewItem In ListView1.Items
            lvi.Checked = CheckBox1.Checked
        Next
    End Sub
End Class
