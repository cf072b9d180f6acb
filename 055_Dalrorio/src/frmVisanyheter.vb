''' <summary>Reads the news (ComboBoxEx1 holds cl_skapa.Nyhet items): the chosen one's text and link; ButtonX1 closes.</summary>
Public Class frmVisanyheter
    Inherits Form

    Public Panel1 As New Panel With {.Dock = DockStyle.Bottom, .Height = 40}
    Public WithEvents ComboBoxEx1 As New DevComponents.DotNetBar.Controls.ComboBoxEx With {.Dock = DockStyle.Top, .DropDownStyle = ComboBoxStyle.DropDownList}
    Public TextBox1 As New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical}
    Public WithEvents ButtonX1 As New DevComponents.DotNetBar.ButtonX With {.Text = "Stäng", .Location = New Point(8, 8), .Size = New Size(90, 26)}

    Public Sub New()
        Panel1.Controls.Add(ButtonX1)
        ' Controls are added with TextBox1 first, so it sits at the front of the z-order and is
        ' docked last. Its Fill then takes the space left between the top-docked combo box and the
        ' bottom panel.
        Controls.AddRange(New Control() {TextBox1, ComboBoxEx1, Panel1})
        ClientSize = New Size(480, 360)
        Text = "Nyheter"
    End Sub

    Private Sub ComboBoxEx1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxEx1.SelectedIndexChanged
        Dim n As cl_skapa.Nyhet = CType(ComboBoxEx1.SelectedItem, cl_skapa.Nyhet)
        ' SelectedItem is Nothing when the list has no selection, and the cast passes Nothing
        ' through, so the text box keeps its old content.
        If n Is Nothing Then Exit Sub
        ' The link is shown only when url is non-empty, after one blank line: text "Hyra" and url
        ' "x" give "Hyra", CRLF, CRLF, "x".
        TextBox1.Text = n.text & If(n.url <> "", vbCrLf & vbCrLf & n.url, "")
    End Sub

    Private Sub ButtonX1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonX1.Click
        Close()
    End Sub
End Class
