' Lays out a fault report from the object in the fel field, not from bound data fields, and holds
' the Rapportdel helper that the reports here use to place their controls. The constructor stacks
' eight detail boxes under a title and adds a footer. PageHeader_Format picks the title,
' Detail_Format writes the fault's values and PageFooter_Format writes the print date. If fel is
' Nothing, the detail boxes stay empty.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.SectionReportModel
''' <summary>
''' The fault report (one page per fel): number, what it is about, when and by whom it was
''' reported, contact details, description, responsible, key permission and done date. The caller
''' sets conn, myprog and fel before Run.
''' </summary>
Public Class rpt_fel
    Inherits SectionReport
    Public conn As ADODB.Connection = Nothing
    Public myprog As cl_skapa.progsettings = Nothing
    Public fel As fel = Nothing
    Friend WithEvents PageHeader As New PageHeader
    Friend WithEvents Detail As New Detail
    Friend WithEvents PageFooter As New PageFooter
    Private ReadOnly lblRubrik As New Label
    Private ReadOnly txtNr As New TextBox
    Private ReadOnly txtAvser As New TextBox
    Private ReadOnly txtAnmäld As New TextBox
    Private ReadOnly txtKontakt As New TextBox
    Private ReadOnly txtBeskrivning As New TextBox
    Private ReadOnly txtAnsvarig As New TextBox
    Private ReadOnly txtNyckel As New TextBox
    Private ReadOnly txtUtförd As New TextBox
    Private ReadOnly txtSida As New TextBox

    Public Sub New()
        PrintWidth = 6.5!
        Rapportdel.Placera(PageHeader, lblRubrik, 0, 0.6!, "font-size: 16pt; font-weight: bold; ")
        PageHeader.Height = 0.7!
        Dim y As Single = 0
        ' Eight boxes 0.35 apart give a detail height of 8 × 0.35 = 2.8.
        For Each t As TextBox In New TextBox() {txtNr, txtAvser, txtAnmäld, txtKontakt, txtBeskrivning, txtAnsvarig, txtNyckel, txtUtförd}
            Rapportdel.Placera(Detail, t, y, 0.3!, "font-size: 10pt; ")
            y += 0.35!
        Next
        ' Only the description may grow taller than its 0.3 slot, so long text makes the detail
        ' section taller instead of being cut.
        txtBeskrivning.CanGrow = True
        Detail.Height = y
        Rapportdel.Placera(PageFooter, txtSida, 0, 0.25!, "font-size: 8pt; ")
        PageFooter.Height = 0.3!
        Sections.Add(PageHeader)
        Sections.Add(Detail)
        Sections.Add(PageFooter)
    End Sub

    Private Sub PageHeader_Format(sender As Object, e As EventArgs) Handles PageHeader.Format
        lblRubrik.Text = "Felanmälan"
        ' A non-empty heading from the program settings replaces the default title.
        If Not myprog Is Nothing AndAlso myprog.felanmälanrubrik <> "" Then lblRubrik.Text = myprog.felanmälanrubrik
    End Sub

    Private Sub Detail_Format(sender As Object, e As EventArgs) Handles Detail.Format
        If fel Is Nothing Then Exit Sub
        txtNr.Text = "Nummer: " & fel.löpnr
        ' A rental unit takes precedence over a property; with neither, the line is blank.
        If Not fel.hyresobjekt Is Nothing Then
            txtAvser.Text = "Avser hyresobjekt: " & fel.hyresobjekt.Namn
        ElseIf Not fel.fast Is Nothing Then
            txtAvser.Text = "Avser fastighet: " & fel.fast.Nr & ", " & fel.fast.Namn
        Else
            txtAvser.Text = ""
        End If
        txtAnmäld.Text = "Anmäld " & fel.skapad & " av " & fel.namn
        txtKontakt.Text = "Telefon " & fel.telefon & "  Mobil " & fel.mobil & "  E-post " & fel.epost
        txtBeskrivning.Text = fel.beskrivning
        ' An external contact is shown in preference to a user when both are set.
        If Not fel.Ansvarig_Extern Is Nothing Then
            txtAnsvarig.Text = "Ansvarig: " & fel.Ansvarig_Extern.Namn
        ElseIf Not fel.Ansvarig_User Is Nothing Then
            txtAnsvarig.Text = "Ansvarig: " & fel.Ansvarig_User.Namn
        Else
            txtAnsvarig.Text = ""
        End If
        txtNyckel.Text = "Tillåtelse att gå in med nyckel: " & If(fel.användnyckel, "JA", "NEJ")
        ' An empty done date leaves the line blank instead of printing a bare label.
        txtUtförd.Text = If(fel.utförd = "", "", "Utförd: " & fel.utförd)
    End Sub

    Private Sub PageFooter_Format(sender As Object, e As EventArgs) Handles PageFooter.Format
        txtSida.Text = "Utskriven " & Date.Now.ToShortDateString
    End Sub
End Class

''' <summary>Places report controls: full print width, one under the other.</summary>
Friend Module Rapportdel
    ''' <summary>
    ''' Sets position and size, then applies a style only to text boxes and labels, so other
    ''' controls such as pictures keep their own look. left defaults to 0 and bredd to 6.5, the
    ''' print width these reports use, so a call without them spans the full line.
    ''' </summary>
    Friend Sub Placera(ByVal sektion As Section, ByVal kontroll As ARControl, ByVal top As Single, ByVal höjd As Single, ByVal stil As String, Optional ByVal left As Single = 0, Optional ByVal bredd As Single = 6.5!)
        kontroll.Left = left
        kontroll.Top = top
        kontroll.Width = bredd
        kontroll.Height = höjd
        If TypeOf kontroll Is TextBox Then CType(kontroll, TextBox).Style = stil
        If TypeOf kontroll Is Label Then CType(kontroll, Label).Style = stil
        sektion.Controls.Add(kontroll)
    End Sub
End Module
