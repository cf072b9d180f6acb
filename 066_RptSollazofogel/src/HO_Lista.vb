' Builds a per-property summary of rental objects as an ActiveReports section report, reading live
' figures through an ADODB connection. For each detail row with a positive property id,
' Detail_Format queries the rental objects active today, grouped by category, fills the row's
' count, area and rent boxes, and adds the shown values to the sum_ fields. GroupFooter1_Format
' writes those sums into its total boxes and then zeroes them, so each first-level group gets its
' own totals. The caller must set Conn, progsettings and progversion before the report runs,
' because the detail and page footer handlers read them.
Imports System.Windows.Forms
Imports GrapeCity.ActiveReports.Document.Section
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.SectionReportModel
Imports ADODB
Imports Rpt_Sollazofogel.HO_Lista
Imports cl_skapa.progsettings
Imports System.Data.OleDb
Imports System.Net.Mail


Partial Public Class HO_Lista
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' Running figures that the group headers reset to zero: GroupHeader2 resets the fast fields
    ''' and GroupHeader1 resets the äg fields.
    ''' </summary>
    Dim fastsumma_area As Double
    Dim fastsumma_hyra As Double
    Dim fastsumma_outhyrt As Double
    Dim ägsumma_area As Double
    Dim ägsumma_hyra As Double
    Dim ägsumma_outhyrt As Double
    Dim connobj As ADODB.Connection
    Dim myversion As String
    Public progsettings As cl_skapa.progsettings
    ''' <summary>
    ''' Group totals that Detail_Format adds to from each row's displayed text and that
    ''' GroupFooter1_Format prints and zeroes. This line holds Integer counts, the next line areas,
    ''' and the line after that rents.
    ''' </summary>
    Dim sum_antlgh As Integer, sum_antlokmoms As Integer, sum_antlok As Integer, sum_antpplats As Integer, sum_antgarage As Integer
    Dim sum_kvmlgh As Double, sum_kvmlokmoms As Double, sum_kvmlok As Double, sum_kvmtot As Double
    Dim sum_hyralgh As Double, sum_hyralokmoms As Double, sum_hyralok As Double, sum_hyraplatsgarage As Double, sum_hyraövrigt As Double, sum_hyratot As Double

    Private HO As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private Kat As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox5 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox6 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox9 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox10 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private Label2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents TextBox12 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox13 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox18 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox1 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox19 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox8 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox20 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox21 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox22 As GrapeCity.ActiveReports.SectionReportModel.TextBox

    ''' <summary>
    ''' Detail_Format opens its recordset on this connection, so it must be assigned before any
    ''' detail row is formatted.
    ''' </summary>
    Public Property Conn() As ADODB.Connection
        Get
            Return connobj
        End Get
        Set(ByVal value As ADODB.Connection)
            connobj = value
        End Set
    End Property

    ''' <summary>
    ''' Runs for every page and stamps the print time, the optional user name, the page number and
    ''' the version.
    ''' </summary>
    Private Sub PageFooter_Format(sender As System.Object, e As System.EventArgs) Handles PageFooter.Format
        Label1.Text = "Utskrivet " & Now.ToShortDateString & " " & Now.ToShortTimeString
        ' CurrentUser may be Nothing, and then the name is left off. progsettings itself is
        ' dereferenced without a check, so it must be assigned.
        If Not progsettings.CurrentUser Is Nothing Then
            Label1.Text = Label1.Text & " av " & progsettings.CurrentUser.Namn
        End If
        Label3.Text = "Sida " & PageNumber
        ' Centres the page number: with PrintWidth 7 and a label width of 1, Left becomes 3.5 -
        ' 0.5 = 3.
        Label3.Left = PrintWidth / 2 - Label3.Width / 2
        Label2.Text = "Utskrivet från dinafastigheter ver " & progversion
        ' Right-aligns the version label, so its right edge sits on the print width.
        Label2.Left = PrintWidth - Label2.Width
    End Sub

    Private Sub PageHeader_Format(sender As System.Object, e As System.EventArgs) Handles PageHeader.Format
    End Sub

    ''' <summary>
    ''' Fills one property row from a grouped query and adds the row's figures into the group
    ''' totals.
    ''' </summary>
    Private Sub Detail_Format(sender As System.Object, e As System.EventArgs) Handles Detail.Format
        Dim rs As ADODB.Recordset
        Dim sql As String = ""
        Dim fastighetid As Long = 0
        Dim egendomssumma As Double = 0
        Dim fastighetssumma As Double = 0

        Dim yta As Double = 0
        Dim hyra As Double = 0


        ' The id comes from the bound TextBox22. Empty or non-numeric text makes the conversion
        ' throw, the id falls back to 0, and the whole row processing below is skipped.
        Try
            fastighetid = TextBox22.Text
        Catch ex As Exception
            fastighetid = 0
        End Try

        If fastighetid > 0 Then

            ' Clearing first makes an empty box mean the property has no objects in that category.
            ' The accumulation checks after the loop rely on this to skip categories.
            TextBox8.Text = ""
            HO.Text = ""
            TextBox20.Text = ""
            TextBox21.Text = ""
            Kat.Text = ""
            TextBox10.Text = ""
            TextBox19.Text = ""
            TextBox1.Text = ""
            TextBox2.Text = ""
            TextBox13.Text = ""
            TextBox18.Text = ""
            TextBox5.Text = ""
            TextBox6.Text = ""
            TextBox9.Text = ""
            TextBox12.Text = ""

            sql = "SELECT Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnamn, Fastigheter.Fastighetsnummer, " & _
                  "Count(Hyresobjekt.[HyresObjekt-ID]) AS [AntalförHyresObjekt-ID], " & _
                  "Sum(Hyresobjekt.Storlek) AS SummaförStorlek, " & _
                  "Sum(Hyresobjekt.Hyra) AS SummaförHyra, " & _
                  "Kategorier.[Kategori-ID], " & _
                  "Kategorier.KategoriNamn"

            sql = sql & " FROM (Fastigheter INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) " & _
                        "INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"

            ' Keeps only objects whose period covers today's short date string. A Tom equal to the
            ' literal '____-__-__' counts as having no end date.
            sql = sql & " WHERE (((Hyresobjekt.[From])<='" & _
                        Now.ToShortDateString() & "') AND ((Hyresobjekt.Tom)>='" & Now.ToShortDateString & "' Or (Hyresobjekt.Tom)='____-__-__'))"

            sql = sql & " GROUP BY Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnamn, Fastigheter.Fastighetsnummer, " & _
                        "Kategorier.[Kategori-ID], Kategorier.KategoriNamn"

            ' Restricts the grouped result to the current detail row's property. The query then
            ' returns one row per category.
            sql = sql & " HAVING (((Fastigheter.[Fastighets-ID])=" & fastighetid & "))"

            sql = sql & " ORDER BY Fastigheter.Fastighetsnamn, Fastigheter.Fastighetsnummer;"

            rs = New ADODB.Recordset
            rs.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            Do While rs.EOF = False

                ' Total rent adds up every category, including the ones in the final Else branch.
                hyra = hyra + rs.Fields("SummaförHyra").Value

                ' The category ids 1, 2, 3, 17 and 18 each decide which boxes a row fills. Only
                ' categories 1, 17 and 18 add to the area total yta.
                If rs.Fields("Kategori-ID").Value = 1 Then 'Bostad
                    HO.Text = rs.Fields("AntalförHyresObjekt-ID").Value
                    TextBox10.Text = rs.Fields("SummaförStorlek").Value
                    yta = yta + rs.Fields("SummaförStorlek").Value
                    TextBox13.Text = rs.Fields("SummaförHyra").Value
                ElseIf rs.Fields("Kategori-ID").Value = 2 Then 'Parkering
                    TextBox21.Text = rs.Fields("AntalförHyresObjekt-ID").Value
                    ' Categories 2 and 3 share egendomssumma. For example, parking rent 1000 and
                    ' garage rent 500 make TextBox6 show 1500.
                    egendomssumma = egendomssumma + rs.Fields("SummaförHyra").Value
                    TextBox6.Text = egendomssumma
                ElseIf rs.Fields("Kategori-ID").Value = 3 Then 'Garage
                    Kat.Text = rs.Fields("AntalförHyresObjekt-ID").Value
                    egendomssumma = egendomssumma + rs.Fields("SummaförHyra").Value
                    TextBox6.Text = egendomssumma
                ElseIf rs.Fields("Kategori-ID").Value = 17 Then 'Lokal med moms
                    TextBox8.Text = rs.Fields("AntalförHyresObjekt-ID").Value
                    TextBox1.Text = rs.Fields("SummaförStorlek").Value
                    yta = yta + rs.Fields("SummaförStorlek").Value
                    TextBox5.Text = rs.Fields("SummaförHyra").Value
                ElseIf rs.Fields("Kategori-ID").Value = 18 Then 'Lokal utan moms
                    TextBox20.Text = rs.Fields("AntalförHyresObjekt-ID").Value
                    TextBox19.Text = rs.Fields("SummaförStorlek").Value
                    yta = yta + rs.Fields("SummaförStorlek").Value
                    TextBox18.Text = rs.Fields("SummaförHyra").Value
                Else
                    ' Any other category's rent is pooled into TextBox9, and its area is not
                    ' counted in yta.
                    fastighetssumma = fastighetssumma + rs.Fields("SummaförHyra").Value
                    TextBox9.Text = fastighetssumma
                End If

                ' These boxes are rewritten on every pass, so after the loop they hold the totals
                ' over all categories.
                TextBox2.Text = yta
                TextBox12.Text = hyra

                rs.MoveNext()

            Loop

            rs.Close()
            rs = Nothing

            ' Adds the row's displayed values into the group totals through implicit
            ' text-to-number conversion. Empty boxes are skipped, because converting empty text
            ' would throw.
            If HO.Text <> "" Then
                sum_antlgh = sum_antlgh + CDbl(HO.Text)
            End If

            If TextBox8.Text <> "" Then
                sum_antlokmoms = sum_antlokmoms + TextBox8.Text
            End If

            If TextBox20.Text <> "" Then
                sum_antlok = sum_antlok + TextBox20.Text
            End If

            If TextBox21.Text <> "" Then
                sum_antpplats = sum_antpplats + TextBox21.Text
            End If

            If Kat.Text <> "" Then
                sum_antgarage = sum_antgarage + Kat.Text
            End If

            If TextBox10.Text <> "" Then
                sum_kvmlgh = sum_kvmlgh + TextBox10.Text
            End If

            If TextBox1.Text <> "" Then
                sum_kvmlokmoms = sum_kvmlokmoms + TextBox1.Text
            End If

            If TextBox19.Text <> "" Then
                sum_kvmlok = sum_kvmlok + TextBox19.Text
            End If

            If TextBox2.Text <> "" Then
                sum_kvmtot = sum_kvmtot + TextBox2.Text
            End If

            If TextBox13.Text <> "" Then
                sum_hyralgh = sum_hyralgh + TextBox13.Text
            End If

            If TextBox5.Text <> "" Then
                sum_hyralokmoms = sum_hyralokmoms + TextBox5.Text
            End If

            If TextBox18.Text <> "" Then
                sum_hyralok = sum_hyralok + TextBox18.Text
            End If

            If TextBox6.Text <> "" Then
                sum_hyraplatsgarage = sum_hyraplatsgarage + TextBox6.Text
            End If

            If TextBox9.Text <> "" Then
                sum_hyraövrigt = sum_hyraövrigt + TextBox9.Text
            End If

            If TextBox12.Text <> "" Then
                sum_hyratot = sum_hyratot + TextBox12.Text
            End If

        End If
    End Sub

    ''' <summary>
    ''' The page footer appends this version text. It must be set before printing, or the footer
    ''' shows it blank.
    ''' </summary>
    Public Property progversion() As String
        Get
            Return myversion
        End Get
        Set(ByVal value As String)
            myversion = value
        End Set
    End Property

    ''' <summary>
    ''' Zeroes the äg fields at the start of each first-level group.
    ''' </summary>
    Private Sub GroupHeader1_Format(sender As System.Object, e As System.EventArgs) Handles GroupHeader1.Format
        ägsumma_area = 0
        ägsumma_hyra = 0
        ägsumma_outhyrt = 0
    End Sub

    ''' <summary>
    ''' Zeroes the fast fields at the start of each second-level group.
    ''' </summary>
    Private Sub GroupHeader2_Format(sender As System.Object, e As System.EventArgs) Handles GroupHeader2.Format
        fastsumma_area = 0
        fastsumma_hyra = 0
        fastsumma_outhyrt = 0
    End Sub

    ''' <summary>
    ''' Prints the first-level group totals that Detail_Format accumulated for every property row in
    ''' the group.
    ''' </summary>
    Private Sub GroupFooter1_Format(sender As System.Object, e As System.EventArgs) Handles GroupFooter1.Format
        ' Prefixes the group caption with "Totalt" in place.
        TextBox7.Text = "Totalt " & TextBox7.Text

        TextBox14.Text = sum_antlgh
        TextBox31.Text = sum_antlokmoms
        TextBox32.Text = sum_antlok
        TextBox33.Text = sum_antpplats
        TextBox15.Text = sum_antgarage
        TextBox26.Text = sum_kvmlgh
        TextBox30.Text = sum_kvmlokmoms
        TextBox16.Text = sum_kvmlok
        TextBox17.Text = sum_kvmtot
        TextBox28.Text = sum_hyralgh
        TextBox29.Text = sum_hyralokmoms
        TextBox23.Text = sum_hyralok
        TextBox24.Text = sum_hyraplatsgarage
        TextBox25.Text = sum_hyraövrigt
        TextBox27.Text = sum_hyratot

        ' Resetting after printing starts the next group at zero. If this ran before the
        ' assignments above, the footer would show zeros.
        sum_antlgh = 0
        sum_antlokmoms = 0
        sum_antlok = 0
        sum_antpplats = 0
        sum_antgarage = 0
        sum_kvmlgh = 0
        sum_kvmlokmoms = 0
        sum_kvmlok = 0
        sum_kvmtot = 0

        sum_hyralgh = 0
        sum_hyralokmoms = 0
        sum_hyralok = 0
        sum_hyraplatsgarage = 0
        sum_hyraövrigt = 0
        sum_hyratot = 0

    End Sub

    Private Sub GroupFooter2_Format(sender As System.Object, e As System.EventArgs) Handles GroupFooter2.Format
    End Sub

  End Class
