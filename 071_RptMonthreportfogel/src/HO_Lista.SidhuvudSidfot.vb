' Sets the page header and footer texts of a section report as each section formats, and exposes
' the ADODB connection held in connobj. The header shows the date range and chosen categories, and
' the footer shows print time, user, page number and version.
Imports ADODB
Imports system.math
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document.Section
Imports cl_skapa


Partial Public Class HO_Lista
    Inherits GrapeCity.ActiveReports.SectionReport

    Property Conn() As ADODB.Connection
        Get
            Return connobj
        End Get
        Set(ByVal value As ADODB.Connection)
            connobj = value
        End Set
    End Property

    Private Sub PageFooter_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageFooter.Format

        Label1.Text = "Utskrivet " & Now.ToShortDateString() & " " & Now.ToShortTimeString
        If Not progsettings.CurrentUser Is Nothing Then
            Label1.Text = Label1.Text & " av " & "" & progsettings.CurrentUser.Namn
        End If
        Label3.Text = "Sida " & Me.PageNumber
        ' Centres the label across the printable width: for example, a PrintWidth of 6 and a Width
        ' of 2 give a Left of 2.
        Label3.Left = Me.PrintWidth / 2 - Label3.Width / 2
        Label2.Text = "Utskrivet från dinafastigheter ver " & progversion
        ' Right-aligns the version label against the printable width.
        Label2.Left = Me.PrintWidth - Label2.Width
    End Sub

    Private Sub PageHeader_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PageHeader.Format

        Label.Text = "Månadsrapport, " & datum.From & " till " & datum.Tom


        Dim kategori As String

        kategori = ""

        ' Stops at "[Alla]" and shows the all-categories text; otherwise it collects the names,
        ' each followed by ", ".
        For Each Kat As cl_skapa.Kategori In katcoll
            If Kat.Namn = "[Alla]" Then
                Label23.Text = "Urval på ALLA kategorier"
                Exit For
            Else
                kategori = kategori & Kat.Namn & ", "
            End If
        Next

        ' This is empty when the collection is empty or starts with "[Alla]", and in that case
        ' this block leaves the label alone.
        If kategori <> "" Then
            kategori = kategori.Substring(0, kategori.Length - 2)   ' REMOVE LAST COMMA AND SPACE
            Label23.Text = "Urval på följande kategorier: " & kategori
        End If
    End Sub

End Class
