Partial Public Class AddÄgare

    ''' <summary>
    ''' The designer starts Spara (Button1) disabled and nothing else enables it: an owner can be
    ''' saved once it has a name.
    ''' </summary>
    Private Sub Namn_TextChanged(sender As Object, e As EventArgs) Handles Namn.TextChanged
        Button1.Enabled = Namn.Text.Trim <> ""
    End Sub
End Class
