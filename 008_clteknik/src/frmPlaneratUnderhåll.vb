''' <summary>
''' Lists the planned maintenance (planåtgcoll) of one rental unit and of its property: code,
''' interval, last done, cost and note.
''' </summary>
Public Class frmPlaneratUnderhåll
    Public progsetting As cl_skapa.progsettings = Nothing
    Public Conn As ADODB.Connection = Nothing
    Public intervallcoll As cl_skapa.IntervallColl = Nothing
    ''' <summary>
    ''' Holds plans for any units and properties; Load shows only those matching ho or fa.
    ''' </summary>
    Public planåtgcoll As cl_skapa.planåtgColl = Nothing
    Public planåtgärderkodcoll As cl_skapa.planåtgkodColl = Nothing
    Public ho As cl_skapa.hyresobjekt = Nothing
    ''' <summary>
    ''' Property plans are listed only when fa is set.
    ''' </summary>
    Public fa As cl_skapa.Fastighet = Nothing

    Public Sub New()
        InitializeComponent()
        For Each rubrik As String In New String() {"Avser", "Åtgärdskod", "Intervall", "Senast utförd", "Kostnad", "Notering"}
            ListView1.Columns.Add(rubrik, 100, HorizontalAlignment.Left)
        Next
    End Sub

    Private Sub frmPlaneratUnderhåll_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not ho Is Nothing Then
            Label1.Text = "Planerat underhåll för " & ho.Namn
        ElseIf Not fa Is Nothing Then
            Label1.Text = "Planerat underhåll för " & fa.Nr & ", " & fa.Namn
        End If
        If planåtgcoll Is Nothing Then Exit Sub
        For Each p As cl_skapa.planåtg In planåtgcoll
            Dim avser As String = ""
            ' A plan tied to a unit is shown only when that unit is ho, and a plan with no unit is
            ' shown as Fastighet when its property is fa. For example, with ho 12 and fa 3: a plan
            ' for unit 12 shows as Hyresobjekt, one with no unit and property 3 shows as
            ' Fastighet, and one for unit 15 is skipped even when its property is 3.
            If Not ho Is Nothing AndAlso Not p.ho Is Nothing AndAlso p.ho.HyresobjektID = ho.HyresobjektID Then avser = "Hyresobjekt"
            If avser = "" AndAlso p.ho Is Nothing AndAlso Not fa Is Nothing AndAlso Not p.fa Is Nothing AndAlso p.fa.ID = fa.ID Then avser = "Fastighet"
            If avser = "" Then Continue For
            Dim itm As ListViewItem = ListView1.Items.Add(avser)
            itm.SubItems.Add(If(p.kod Is Nothing, "", p.kod.namn))
            itm.SubItems.Add(If(p.intervall Is Nothing, "", p.intervall.ToString))
            itm.SubItems.Add(p.datum)
            itm.SubItems.Add(CStr(p.kostnad))
            itm.SubItems.Add(p.notering)
            ' The row keeps its plan object in Tag.
            itm.Tag = p
        Next
    End Sub
End Class
