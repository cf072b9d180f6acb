' Builds an unbound inspection protocol from the besiktning object in bes instead of from a
' database query. DataInitialize flattens its rooms, room parts and equipment into rader, in that
' order. FetchData then moves rad one row forward per detail and ends the report after the last
' row, and Detail_Format prints the row at rad. bes must be set before the report runs, because
' DataInitialize reads it once; with no bes there are no rows and the header shows only the title.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.SectionReportModel
''' <summary>
''' An inspection protocol: the unit, date, tenants and flags in the header, then one detail row
''' per judged room, room part and equipment of bes with its verdict and note.
''' </summary>
Public Class rpt_besiktning
    Inherits SectionReport
    Public conn As ADODB.Connection = Nothing
    Public prog As cl_skapa.progsettings = Nothing
    Public bes As besiktning = Nothing
    Friend WithEvents PageHeader As New PageHeader
    Friend WithEvents Detail As New Detail
    Private ReadOnly lblRubrik As New Label
    Private ReadOnly txtObjekt As New TextBox
    Private ReadOnly txtHg As New TextBox
    Private ReadOnly txtFlaggor As New TextBox
    Private ReadOnly txtRum As New TextBox
    Private ReadOnly txtDel As New TextBox
    Private ReadOnly txtUtlåtande As New TextBox
    Private ReadOnly txtNotering As New TextBox
    ''' <summary>
    ''' Each row holds the room, the part or equipment (empty for a room), the verdict number and
    ''' the note; rad is -1 before the first fetch.
    ''' </summary>
    Private rader As New List(Of Object())
    Private rad As Integer = -1
    Private Shared ReadOnly utlåtanden() As String = {"Saknas", "Bra", "Godkänt", "Dåligt"}

    Public Sub New()
        PrintWidth = 6.5!
        Rapportdel.Placera(PageHeader, lblRubrik, 0, 0.5!, "font-size: 16pt; font-weight: bold; ")
        Rapportdel.Placera(PageHeader, txtObjekt, 0.55!, 0.3!, "")
        Rapportdel.Placera(PageHeader, txtHg, 0.85!, 0.3!, "")
        Rapportdel.Placera(PageHeader, txtFlaggor, 1.15!, 0.3!, "")
        PageHeader.Height = 1.5!
        ' The four columns run 0–1.5, 1.5–3.25, 3.25–4.25 and 4.25–6.5, filling the 6.5 print
        ' width.
        Rapportdel.Placera(Detail, txtRum, 0, 0.25!, "", 0, 1.5!)
        Rapportdel.Placera(Detail, txtDel, 0, 0.25!, "", 1.5!, 1.75!)
        Rapportdel.Placera(Detail, txtUtlåtande, 0, 0.25!, "", 3.25!, 1)
        Rapportdel.Placera(Detail, txtNotering, 0, 0.25!, "", 4.25!, 2.25!)
        Detail.Height = 0.3!
        Sections.Add(PageHeader)
        Sections.Add(Detail)
    End Sub

    Private Sub rpt_besiktning_DataInitialize(sender As Object, e As EventArgs) Handles Me.DataInitialize
        ' The rows are rebuilt at each data initialisation, so running the report again does not
        ' add them twice.
        rader = New List(Of Object())
        rad = -1
        If bes Is Nothing Then Exit Sub
        If Not bes.besrum Is Nothing Then
            For Each b As besrum In bes.besrum
                rader.Add(New Object() {b.rum, "", b.nyttutlåtande, b.notering})
            Next
        End If
        If Not bes.besrumsdelar Is Nothing Then
            For Each b As besrumsdel In bes.besrumsdelar
                rader.Add(New Object() {b.rum, b.rumsdel, b.nyttutlåtande, b.notering})
            Next
        End If
        If Not bes.besutrustning Is Nothing Then
            For Each b As besutr In bes.besutrustning
                rader.Add(New Object() {b.rum, b.utrustning, b.nyttutlåtande, b.notering})
            Next
        End If
    End Sub

    Private Sub rpt_besiktning_FetchData(sender As Object, eArgs As FetchEventArgs) Handles Me.FetchData
        ' rad advances before the check: with three rows, rad 0, 1 and 2 print and rad 3 sets EOF;
        ' with none, the first fetch ends the report.
        rad += 1
        eArgs.EOF = rad >= rader.Count
    End Sub

    Private Sub PageHeader_Format(sender As Object, e As EventArgs) Handles PageHeader.Format
        lblRubrik.Text = "Besiktningsprotokoll"
        If bes Is Nothing Then Exit Sub
        txtObjekt.Text = If(bes.ho Is Nothing, "", "Hyresobjekt " & bes.ho.Namn & "   ") & "Datum " & bes.datum
        txtHg.Text = "Avflyttande: " & bes.hg1 & If(bes.hg1närvarande, " (närvarande)", "") & "   Inflyttande: " & bes.hg2 & If(bes.hg2närvarande, " (närvarande)", "")
        txtFlaggor.Text = "Möblerat: " & If(bes.möblerat, "Ja", "Nej") & "   Städat: " & If(bes.städat, "Ja", "Nej") & "   Antal nycklar: " & bes.antalnycklar & If(bes.Utförd, "   Utförd " & bes.utfördnär, "")
    End Sub

    Private Sub Detail_Format(sender As Object, e As EventArgs) Handles Detail.Format
        ' Guards the index so that a format call outside the fetched rows prints blanks.
        If rad < 0 Or rad >= rader.Count Then
            txtRum.Text = ""
            txtDel.Text = ""
            txtUtlåtande.Text = ""
            txtNotering.Text = ""
            Exit Sub
        End If
        Dim r() As Object = rader(rad)
        txtRum.Text = If(r(0) Is Nothing, "", r(0).ToString)
        txtDel.Text = If(r(1) Is Nothing, "", r(1).ToString)
        ' The verdict number indexes utlåtanden, so 2 prints "Godkänt"; a value outside 0 to 3
        ' prints nothing.
        Dim u As Integer = CInt(r(2))
        txtUtlåtande.Text = If(u >= 0 And u <= 3, utlåtanden(u), "")
        txtNotering.Text = CStr(r(3))
    End Sub
End Class
