' Draws a cost report from two tables read through Conn. At ReportStart the detail rows are bound
' to Graftabell1, giving a name and cost per action code. When the report header formats, it reads
' Graftabell and adds a year label, a bar and an amount for each year, then moves the column
' captions below the bars and grows the header to fit. Each detail record adds its cost to summa,
' which the report footer prints as the total.
Imports GrapeCity.ActiveReports.SectionReportModel

''' <summary>
''' Planerade åtgärder - Kostnadsdiagram: a bar per year of Graftabell (the planned actions' total cost
''' that year, the bars scaled to the largest) and below it the cost per action code of Graftabell1.
''' PlannedActionsCostReport fills both tables and sets Conn before Run.
''' </summary>
Public Class rpt_pågraf
    Inherits GrapeCity.ActiveReports.SectionReport

    Public Property Conn As ADODB.Connection
    Public Property prog As cl_skapa.progsettings
    Public Property antalår As Integer
    Public Property progversion As String = ""

    ''' <summary>
    ''' The running total of the listed costs; it starts at zero with each new report object.
    ''' </summary>
    Private summa As Double

    ''' <summary>
    ''' The starting height of 0.9 is replaced in ReportHeader1_Format once the number of bars is
    ''' known.
    ''' </summary>
    Private WithEvents ReportHeader1 As New ReportHeader With {.Height = 0.9!}
    Private WithEvents Detail1 As New Detail With {.Height = 0.2!}
    Private WithEvents ReportFooter1 As New ReportFooter With {.Height = 0.35!}
    Private WithEvents PageFooter1 As New PageFooter With {.Height = 0.3!}
    Private lblRubrik As New Label With {.Text = "Planerade åtgärder - Kostnadsdiagram", .Left = 0, .Top = 0, .Width = 6, .Height = 0.3!, .Style = "font-size: 14pt; font-weight: bold"}
    ''' <summary>
    ''' Top 0.6 is only a starting value; ReportHeader1_Format moves these captions below the last
    ''' bar.
    ''' </summary>
    Private lblÅtgärd As New Label With {.Text = "Åtgärd", .Left = 0, .Top = 0.6!, .Width = 4, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKostnad As New Label With {.Text = "Kostnad", .Left = 4.5!, .Top = 0.6!, .Width = 1.5!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private txtNamn As New TextBox With {.DataField = "namn", .Left = 0, .Top = 0, .Width = 4.4!, .Height = 0.2!}
    Private txtKostnad As New TextBox With {.DataField = "kostnad", .OutputFormat = "#,##0.00", .Left = 4.5!, .Top = 0, .Width = 1.5!, .Height = 0.2!, .Style = "text-align: right"}
    Private lblTotalt As New Label With {.Text = "Totalt", .Left = 0, .Top = 0.05!, .Width = 4, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtTotalt As New TextBox With {.Left = 4.5!, .Top = 0.05!, .Width = 1.5!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private lblUtskrivet As New Label With {.Left = 0, .Top = 0.05!, .Width = 4, .Height = 0.2!}
    Private lblSida As New Label With {.Left = 5.5!, .Top = 0.05!, .Width = 1, .Height = 0.2!}

    Public Sub New()
        ' Only the title is added here; bars and captions are added when the header formats.
        ReportHeader1.Controls.Add(lblRubrik)
        Detail1.Controls.AddRange(New ARControl() {txtNamn, txtKostnad})
        ReportFooter1.Controls.AddRange(New ARControl() {lblTotalt, txtTotalt})
        PageFooter1.Controls.AddRange(New ARControl() {lblUtskrivet, lblSida})
        Me.Sections.Add(ReportHeader1) : Me.Sections.Add(Detail1) : Me.Sections.Add(ReportFooter1) : Me.Sections.Add(PageFooter1)
    End Sub

    ''' <summary>
    ''' ReportStart runs before any section formats, so the detail rows come from Graftabell1 sorted
    ''' by name.
    ''' </summary>
    Private Sub rpt_pågraf_ReportStart(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ReportStart
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT namn, kostnad FROM Graftabell1 ORDER BY namn;", Conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        Me.DataSource = rs
    End Sub

    ''' <summary>The chart: one bar per year, 3 inches for the most expensive year.</summary>
    Private Sub ReportHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportHeader1.Format
        ' Parallel lists: index i of år and of kostnad describe the same year, in Graftabell's
        ' year order.
        Dim år As New List(Of String)
        Dim kostnad As New List(Of Double)
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT år, kostnad FROM Graftabell ORDER BY år;", Conn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While rs.EOF = False
            år.Add(rs.Fields("år").Value & "")
            ' Val turns a null cost into 0.
            kostnad.Add(Val(rs.Fields("kostnad").Value & ""))
            rs.MoveNext()
        Loop
        rs.Close()
        ' The divisor is the largest cost, but at least 1, so an empty table or all-zero costs
        ' never divide by zero. Example: costs of 1000 and 4000 give bar widths of 0.75 and 3.0
        ' inches.
        Dim störst As Double = If(kostnad.Count > 0, Math.Max(kostnad.Max(), 1), 1)
        ' The bars start 0.45 inches down, below the 0.3-inch title.
        Dim topp As Single = 0.45!
        For i As Integer = 0 To år.Count - 1
            ' Rows step by 0.3 inches: a 0.2-inch bar plus a 0.1-inch gap.
            Dim y As Single = topp + i * 0.3!
            ReportHeader1.Controls.Add(New Label With {.Text = år(i), .Left = 0, .Top = y, .Width = 0.6!, .Height = 0.2!})
            ' Bars start at 0.7 and reach at most 3.7, clear of the amount label at 3.9. The 0.01
            ' minimum keeps a zero or negative year visible as a sliver.
            ReportHeader1.Controls.Add(New Shape With {.Left = 0.7!, .Top = y, .Width = CSng(Math.Max(3.0 * kostnad(i) / störst, 0.01)), .Height = 0.2!, .BackColor = Color.SteelBlue})
            ReportHeader1.Controls.Add(New Label With {.Text = Format(kostnad(i), "#,##0.00"), .Left = 3.9!, .Top = y, .Width = 1.5!, .Height = 0.2!, .Style = "text-align: right"})
        Next
        ' With three years the captions land at 0.45 + 0.9 + 0.15 = 1.5 inches, and the header
        ' grows to 1.75.
        lblÅtgärd.Top = topp + år.Count * 0.3! + 0.15!
        lblKostnad.Top = lblÅtgärd.Top
        ' The captions are added only here, after their Top has been set.
        ReportHeader1.Controls.AddRange(New ARControl() {lblÅtgärd, lblKostnad})
        ReportHeader1.Height = lblÅtgärd.Top + 0.25!
    End Sub

    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        ' Runs once per detail record, so the total matches the listed costs; Val counts a null
        ' cost as 0.
        summa += Val(Fields("kostnad").Value & "")
    End Sub

    Private Sub ReportFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFooter1.Format
        ' The footer formats after the last detail, when summa holds every cost.
        txtTotalt.Text = Format(summa, "#,##0.00")
    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        ' Now is read at each page footer, so every page shows the date it was formatted.
        lblUtskrivet.Text = "Utskrivet " & Now.ToShortDateString & " från Dalrorio ver " & progversion
        lblSida.Text = "Sida " & Me.PageNumber
    End Sub
End Class
