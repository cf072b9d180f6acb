' Prints one action per detail row from a bound data source, reading each value by field name
' through F rather than through data-bound controls. Detail_Format fills the six stacked text
' boxes and also sets the page header's title from the current row's date. PageHeader_Format uses
' the date of myåtg only while that title is still empty.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.SectionReportModel
''' <summary>
''' One action from the data source (fields Datum, Beskrivning, HOnamn, FAnamn, Kodnamn, Rumnamn,
''' Rumsdelnamn, Utrnamn, Anvnamn, Extnamn, Arbetskostnad, Materialkostnad, Resekostnad).
''' </summary>
Public Class rpt_atgard
    Inherits SectionReport
    Public conn As ADODB.Connection = Nothing
    Public myprog As cl_skapa.progsettings = Nothing
    Public myåtg As Åtg = Nothing
    Friend WithEvents PageHeader As New PageHeader
    Friend WithEvents Detail As New Detail
    Private ReadOnly lblRubrik As New Label
    Private ReadOnly txtAvser As New TextBox
    Private ReadOnly txtKod As New TextBox
    Private ReadOnly txtVar As New TextBox
    Private ReadOnly txtAnsvarig As New TextBox
    Private ReadOnly txtBeskrivning As New TextBox
    Private ReadOnly txtKostnad As New TextBox

    ''' <summary>
    ''' Stacks the six detail boxes 0.35 apart, each 0.3 high, so Detail.Height ends at 6 × 0.35 =
    ''' 2.1.
    ''' </summary>
    Public Sub New()
        PrintWidth = 6.5!
        Rapportdel.Placera(PageHeader, lblRubrik, 0, 0.5!, "font-size: 16pt; font-weight: bold; ")
        PageHeader.Height = 0.6!
        Dim y As Single = 0
        For Each t As TextBox In New TextBox() {txtAvser, txtKod, txtVar, txtAnsvarig, txtBeskrivning, txtKostnad}
            Rapportdel.Placera(Detail, t, y, 0.3!, "font-size: 10pt; ")
            y += 0.35!
        Next
        Detail.Height = y
        Sections.Add(PageHeader)
        Sections.Add(Detail)
    End Sub

    ''' <summary>
    ''' Appending an empty string makes a null or missing field value come out as empty text, so the
    ''' comparisons with "" below work.
    ''' </summary>
    Private Function F(ByVal namn As String) As String
        Return Fields(namn).Value & ""
    End Function

    Private Sub Detail_Format(sender As Object, e As EventArgs) Handles Detail.Format
        lblRubrik.Text = "Åtgärd " & F("Datum")
        txtAvser.Text = "Avser: " & If(F("HOnamn") <> "", "hyresobjekt " & F("HOnamn"), "fastighet " & F("FAnamn"))
        txtKod.Text = "Åtgärdskod: " & F("Kodnamn")
        ' Trim drops the trailing separators when the room part and equipment are empty: Rumnamn
        ' "Kök" alone gives "Rum: Kök".
        txtVar.Text = Trim("Rum: " & F("Rumnamn") & "  " & F("Rumsdelnamn") & "  " & F("Utrnamn"))
        txtAnsvarig.Text = "Ansvarig: " & If(F("Anvnamn") <> "", F("Anvnamn"), F("Extnamn"))
        txtBeskrivning.Text = F("Beskrivning")
        txtKostnad.Text = "Arbete " & F("Arbetskostnad") & "  Material " & F("Materialkostnad") & "  Resa " & F("Resekostnad")
    End Sub

    Private Sub PageHeader_Format(sender As Object, e As EventArgs) Handles PageHeader.Format
        If lblRubrik.Text = "" And Not myåtg Is Nothing Then lblRubrik.Text = "Åtgärd " & myåtg.datum
    End Sub
End Class
