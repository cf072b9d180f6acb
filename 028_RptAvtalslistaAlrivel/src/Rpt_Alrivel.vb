' Builds a landscape section report in code, grouped by owner and then by property. Each detail
' row looks up the agreement in force for its rental object. The Format handlers share six running
' sums: each group header clears its level, and the detail adds size and rent at property level.
' The property footer prints its sums and rolls them into the owner level, the owner footer rolls
' into the report level, and the report footer prints the grand totals. Conn and datum must be set
' before Run, because the detail handler queries through Conn and reads datum.Tom without a check.
Imports GrapeCity.ActiveReports.SectionReportModel

''' <summary>
''' Avtalslista: the rental objects per owner and property with the agreement in force on the chosen
''' date (number, tenant, period and amount), or "Vakant" where none is. Area and rent are
''' summed per property, owner and for the report. AgreementListReport binds the data set before Run.
''' </summary>
Public Class Rpt_Alrivel
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' Open connection used for one query per detail row; the shown code never opens or closes it.
    ''' </summary>
    Public Property Conn As ADODB.Connection
    Public Property Avtcol As cl_skapa.AvtalCollection
    ''' <summary>
    ''' Only Tom is read here: it is both the date shown in the header and the cutoff passed twice
    ''' to the agreement query, as text of at most 10 characters.
    ''' </summary>
    Public Property datum As Rapporter.Rapportdatum
    Public Property progversion As String = ""

    ''' <summary>
    ''' Running totals named by level and measure: 0 is the whole report, 1 the owner and 2 the
    ''' property, while _0 sums Storlek and _1 sums rent. They are fields because each level is
    ''' filled in one handler and printed in another.
    ''' </summary>
    Private sum0_0, sum0_1, sum1_0, sum1_1, sum2_0, sum2_1 As Double

    Private WithEvents PageHeader1 As New PageHeader With {.Height = 0.75!}
    ''' <summary>
    ''' A new owner group starts whenever Fastighetsägare-ID changes between rows, so the bound rows
    ''' must be sorted by owner and then property, or one owner splits into several groups with
    ''' separate subtotals.
    ''' </summary>
    Private WithEvents GroupHeader1 As New GroupHeader With {.DataField = "Fastighetsägare-ID", .Height = 0.28!}
    ''' <summary>
    ''' Inner group, breaking on Fastighets-ID within each owner.
    ''' </summary>
    Private WithEvents GroupHeader2 As New GroupHeader With {.DataField = "Fastighets-ID", .Height = 0.28!}
    Private WithEvents Detail1 As New Detail With {.Height = 0.2!}
    Private WithEvents GroupFooter2 As New GroupFooter With {.Height = 0.3!}
    Private WithEvents GroupFooter1 As New GroupFooter With {.Height = 0.3!}
    Private WithEvents ReportFooter1 As New ReportFooter With {.Height = 0.35!}
    Private WithEvents PageFooter1 As New PageFooter With {.Height = 0.3!}
    Private lblRubrik As New Label With {.Text = "Avtalslista", .Left = 0, .Top = 0, .Width = 6, .Height = 0.3!, .Style = "font-size: 14pt; font-weight: bold"}
    Private lblUrval As New Label With {.Left = 0, .Top = 0.3!, .Width = 6, .Height = 0.2!}
    Private lblKol1 As New Label With {.Text = "Objekt", .Left = 0.00!, .Top = 0.52!, .Width = 1.20!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol2 As New Label With {.Text = "Typ", .Left = 1.25!, .Top = 0.52!, .Width = 0.80!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol3 As New Label With {.Text = "Storlek", .Left = 2.10!, .Top = 0.52!, .Width = 0.60!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private lblKol4 As New Label With {.Text = "Avtal", .Left = 2.75!, .Top = 0.52!, .Width = 0.60!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol5 As New Label With {.Text = "Hyresgäst", .Left = 3.40!, .Top = 0.52!, .Width = 1.50!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol6 As New Label With {.Text = "Från", .Left = 4.95!, .Top = 0.52!, .Width = 0.80!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol7 As New Label With {.Text = "Till", .Left = 5.80!, .Top = 0.52!, .Width = 0.80!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol8 As New Label With {.Text = "Belopp", .Left = 6.65!, .Top = 0.52!, .Width = 0.90!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private txtG1_1 As New TextBox With {.DataField = "ÄGNamn", .Left = 0.00!, .Top = 0.04!, .Width = 4.00!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtG2_1 As New TextBox With {.DataField = "Fastighetsnummer", .Left = 0.15!, .Top = 0.04!, .Width = 1.00!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtG2_2 As New TextBox With {.DataField = "Fastighetsnamn", .Left = 1.20!, .Top = 0.04!, .Width = 3.00!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtKol1 As New TextBox With {.DataField = "HONamn", .Left = 0.00!, .Top = 0, .Width = 1.20!, .Height = 0.2!}
    Private txtKol2 As New TextBox With {.DataField = "TypNamn", .Left = 1.25!, .Top = 0, .Width = 0.80!, .Height = 0.2!}
    Private txtKol3 As New TextBox With {.DataField = "Storlek", .Left = 2.10!, .Top = 0, .Width = 0.60!, .Height = 0.2!, .Style = "text-align: right"}
    ''' <summary>
    ''' These five columns have no DataField; Detail1_Format fills them from the agreement query for
    ''' each row.
    ''' </summary>
    Private txtKol4 As New TextBox With {.Left = 2.75!, .Top = 0, .Width = 0.60!, .Height = 0.2!}
    Private txtKol5 As New TextBox With {.Left = 3.40!, .Top = 0, .Width = 1.50!, .Height = 0.2!}
    Private txtKol6 As New TextBox With {.Left = 4.95!, .Top = 0, .Width = 0.80!, .Height = 0.2!}
    Private txtKol7 As New TextBox With {.Left = 5.80!, .Top = 0, .Width = 0.80!, .Height = 0.2!}
    Private txtKol8 As New TextBox With {.Left = 6.65!, .Top = 0, .Width = 0.90!, .Height = 0.2!, .Style = "text-align: right"}
    Private lblSumma1 As New Label With {.Text = "Summa ägare", .Left = 0, .Top = 0.05!, .Width = 2.5!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtSumma1_1 As New TextBox With {.Left = 2.10!, .Top = 0.05!, .Width = 0.60!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private txtSumma1_2 As New TextBox With {.Left = 6.65!, .Top = 0.05!, .Width = 0.90!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private lblSumma2 As New Label With {.Text = "Summa fastighet", .Left = 0, .Top = 0.05!, .Width = 2.5!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtSumma2_1 As New TextBox With {.Left = 2.10!, .Top = 0.05!, .Width = 0.60!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private txtSumma2_2 As New TextBox With {.Left = 6.65!, .Top = 0.05!, .Width = 0.90!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private lblSumma3 As New Label With {.Text = "Totalt", .Left = 0, .Top = 0.05!, .Width = 2.5!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtSumma3_1 As New TextBox With {.Left = 2.10!, .Top = 0.05!, .Width = 0.60!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private txtSumma3_2 As New TextBox With {.Left = 6.65!, .Top = 0.05!, .Width = 0.90!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private lblUtskrivet As New Label With {.Left = 0, .Top = 0.05!, .Width = 4, .Height = 0.2!}
    Private lblSida As New Label With {.Left = 5.5!, .Top = 0.05!, .Width = 1, .Height = 0.2!}

    Public Sub New()
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Landscape
        ' Wide enough for the rightmost column, which ends at 6.65 + 0.90 = 7.55 inches.
        Me.PrintWidth = 7.60!
        PageHeader1.Controls.AddRange(New ARControl() {lblRubrik, lblUrval, lblKol1, lblKol2, lblKol3, lblKol4, lblKol5, lblKol6, lblKol7, lblKol8})
        GroupHeader1.Controls.AddRange(New ARControl() {txtG1_1})
        GroupHeader2.Controls.AddRange(New ARControl() {txtG2_1, txtG2_2})
        Detail1.Controls.AddRange(New ARControl() {txtKol1, txtKol2, txtKol3, txtKol4, txtKol5, txtKol6, txtKol7, txtKol8})
        GroupFooter1.Controls.AddRange(New ARControl() {lblSumma1, txtSumma1_1, txtSumma1_2})
        GroupFooter2.Controls.AddRange(New ARControl() {lblSumma2, txtSumma2_1, txtSumma2_2})
        ReportFooter1.Controls.AddRange(New ARControl() {lblSumma3, txtSumma3_1, txtSumma3_2})
        PageFooter1.Controls.AddRange(New ARControl() {lblUtskrivet, lblSida})
        ' Headers are added outer to inner and footers inner to outer, so each property footer
        ' closes before its owner footer; the rollup of sums depends on that order.
        Me.Sections.Add(PageHeader1) : Me.Sections.Add(GroupHeader1) : Me.Sections.Add(GroupHeader2) : Me.Sections.Add(Detail1) : Me.Sections.Add(GroupFooter2) : Me.Sections.Add(GroupFooter1) : Me.Sections.Add(ReportFooter1) : Me.Sections.Add(PageFooter1)
    End Sub

    Private Sub PageHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader1.Format
        ' Without datum the selection line stays empty.
        If datum IsNot Nothing Then lblUrval.Text = "Avtal per " & datum.Tom
    End Sub

    Private Sub GroupHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader1.Format
        ' Clears the owner totals at the start of each owner, before any of its properties add to
        ' them.
        sum1_0 = 0 : sum1_1 = 0
    End Sub

    Private Sub GroupHeader2_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader2.Format
        ' Clears the property totals at the start of each property.
        sum2_0 = 0 : sum2_1 = 0
    End Sub

    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        Dim hyra As Double = 0
        ' Each row starts as vacant with empty columns. The controls are reused for every row, so
        ' without this reset an object with no agreement would show the previous row's values.
        txtKol4.Text = "" : txtKol5.Text = "Vakant" : txtKol6.Text = "" : txtKol7.Text = "" : txtKol8.Text = ""
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = Conn
        ' Matches the object's agreements that start on or before the date and either end on or
        ' after it or have Tomdatum equal to the literal pattern. The parameters are text, so the
        ' dates compare as strings. The newest start comes first, so if two agreements match, only
        ' the one with the later Fromdatum is read below.
        cmd.CommandText = "SELECT Avtal.Avtalsnr, Avtal.Fromdatum, Avtal.Tomdatum, Avtal.Belopp, Hyresgäster.Namn FROM Avtal LEFT JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]" &
            " WHERE Avtal.[Hyresobjekt-ID] = ? AND Avtal.Fromdatum <= ? AND (Avtal.Tomdatum >= ? OR Avtal.Tomdatum = '____-__-__') ORDER BY Avtal.Fromdatum DESC"
        ' The ? markers are positional: the object ID first, then the date for the Fromdatum test,
        ' then the same date again for the Tomdatum test. The ID comes from the current row of the
        ' bound data set.
        cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 0, CLng(Fields("HyresObjekt-ID").Value)))
        cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 10, datum.Tom))
        cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 10, datum.Tom))
        Dim rs As New ADODB.Recordset
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        ' Only the first row is read, so the descending order by Fromdatum decides which agreement
        ' appears.
        If rs.EOF = False Then
            ' Appending "" turns a null Belopp into an empty string, which Val reads as 0. Val
            ' takes the leading number with a period as the decimal separator, so "1500.50" gives
            ' 1500.5.
            hyra = Val(rs.Fields("Belopp").Value & "")
            txtKol4.Text = rs.Fields("Avtalsnr").Value & "" : txtKol5.Text = rs.Fields("Namn").Value & ""
            txtKol6.Text = rs.Fields("Fromdatum").Value & "" : txtKol7.Text = rs.Fields("Tomdatum").Value & ""
            ' Format uses the current culture's separators; for example, 12500 prints as 12,500.00
            ' under an English culture.
            txtKol8.Text = Format(hyra, "#,##0.00")
        End If
        rs.Close()
        ' Size is added for vacant rows too, while their rent adds 0. For example, objects of size
        ' 50 and 30 with only one leased at 4000 give a property total of 80 and 4000.
        sum2_0 += Val(Fields("Storlek").Value & "") : sum2_1 += hyra
    End Sub

    Private Sub GroupFooter2_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupFooter2.Format
        ' Prints the property totals and then adds them to the owner totals. This runs before
        ' GroupFooter1, so the owner line includes every property.
        txtSumma2_1.Text = Format(sum2_0, "#,##0.00") : sum1_0 += sum2_0
        txtSumma2_2.Text = Format(sum2_1, "#,##0.00") : sum1_1 += sum2_1
    End Sub

    Private Sub GroupFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupFooter1.Format
        ' Adds the owner totals to the report totals after printing them.
        txtSumma1_1.Text = Format(sum1_0, "#,##0.00") : sum0_0 += sum1_0
        txtSumma1_2.Text = Format(sum1_1, "#,##0.00") : sum0_1 += sum1_1
    End Sub

    Private Sub ReportFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFooter1.Format
        ' No handler resets sum0_0 or sum0_1, so they start at zero only on a new instance of the
        ' report.
        txtSumma3_1.Text = Format(sum0_0, "#,##0.00")
        txtSumma3_2.Text = Format(sum0_1, "#,##0.00")
    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        ' The print date uses the current culture's short date format.
        lblUtskrivet.Text = "Utskrivet " & Now.ToShortDateString & " från Dalrorio ver " & progversion
        lblSida.Text = "Sida " & Me.PageNumber
    End Sub

End Class
