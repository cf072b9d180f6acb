' ActiveReports report class that carries a settings field and handles the detail section's Format
' event.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document.Section
Imports GrapeCity.ActiveReports.Document
Public Class subrep
    Public prog As cl_skapa.progsettings
    Private Sub Detail1_Format(sender As Object, e As EventArgs) Handles Detail1.Format

    End Sub
End Class
