' Computes planned-action costs while the report formats instead of binding amounts: each bound
' row supplies only a year and a property id, and Detail1_Format queries Conn for that property's
' actions and decides which are due in the year. Each row's sum goes into sumår, which
' GroupHeader1_Format zeroes at each new year and GroupFooter1_Format prints and adds to sumtot
' for the report footer. Conn must be open and the rows sorted by year before Run, because the
' group breaks on each change of year.
Imports GrapeCity.ActiveReports.SectionReportModel

''' <summary>
''' Kostnader för planerade åtgärder: one row per property and year (yearfast objects) with the
''' planned actions due that year summed per action code, the property's total, and totals per year
''' and for the report. An action is due in a year when its last-done date, stepped forward by its
''' interval, falls in that year (counted once a year, as PlannedActionsCostReport in 048 counts it).
''' </summary>
Public Class rpt_pakostnad
    Inherits GrapeCity.ActiveReports.SectionReport

    Public Property Conn As ADODB.Connection
    Public Property prog As cl_skapa.progsettings
    ''' <summary>
    ''' Only labels the page header with the chosen period; the years actually computed come from
    ''' each row's year field.
    ''' </summary>
    Public Property datum As Rapporter.Rapportdatum
    Public Property progversion As String = ""

    ''' <summary>
    ''' Running totals: sumår for the current year group and sumtot for the whole report, which
    ''' starts at 0 when the report object is created.
    ''' </summary>
    Private sumår, sumtot As Double


    Private WithEvents PageHeader1 As New PageHeader With {.Height = 0.75!}
    Private WithEvents GroupHeader1 As New GroupHeader With {.DataField = "year", .Height = 0.28!}
    Private WithEvents Detail1 As New Detail With {.Height = 0.2!}
    Private WithEvents GroupFooter1 As New GroupFooter With {.Height = 0.3!}
    Private WithEvents ReportFooter1 As New ReportFooter With {.Height = 0.35!}
    Private WithEvents PageFooter1 As New PageFooter With {.Height = 0.3!}
    Private lblRubrik As New Label With {.Text = "Kostnader för planerade åtgärder", .Left = 0, .Top = 0, .Width = 6, .Height = 0.3!, .Style = "font-size: 14pt; font-weight: bold"}
    Private lblUrval As New Label With {.Left = 0, .Top = 0.3!, .Width = 6, .Height = 0.2!}
    Private lblKol1 As New Label With {.Text = "Fastighet", .Left = 0.00!, .Top = 0.52!, .Width = 2.20!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol2 As New Label With {.Text = "Åtgärder", .Left = 2.25!, .Top = 0.52!, .Width = 2.90!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol3 As New Label With {.Text = "Kostnad", .Left = 5.20!, .Top = 0.52!, .Width = 1.10!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private txtG1_1 As New TextBox With {.DataField = "year", .Left = 0.00!, .Top = 0.04!, .Width = 1.00!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtKol1 As New TextBox With {.Left = 0.00!, .Top = 0, .Width = 2.20!, .Height = 0.2!}
    Private txtKol2 As New TextBox With {.Left = 2.25!, .Top = 0, .Width = 2.90!, .Height = 0.2!}
    Private txtKol3 As New TextBox With {.Left = 5.20!, .Top = 0, .Width = 1.10!, .Height = 0.2!, .Style = "text-align: right"}
    Private lblSummaÅr As New Label With {.Text = "Summa år", .Left = 0, .Top = 0.05!, .Width = 2.2!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtSummaÅr As New TextBox With {.Left = 5.2!, .Top = 0.05!, .Width = 1.1!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private lblTotalt As New Label With {.Text = "Totalt", .Left = 0, .Top = 0.05!, .Width = 2.2!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtTotalt As New TextBox With {.Left = 5.2!, .Top = 0.05!, .Width = 1.1!, .Height = 0.2!, .Style = "font-weight: bold; text-align: right"}
    Private lblUtskrivet As New Label With {.Left = 0, .Top = 0.05!, .Width = 4, .Height = 0.2!}
    Private lblSida As New Label With {.Left = 5.5!, .Top = 0.05!, .Width = 1, .Height = 0.2!}

    Public Sub New()
        PageHeader1.Controls.AddRange(New ARControl() {lblRubrik, lblUrval, lblKol1, lblKol2, lblKol3})
        GroupHeader1.Controls.AddRange(New ARControl() {txtG1_1})
        Detail1.Controls.AddRange(New ARControl() {txtKol1, txtKol2, txtKol3})
        GroupFooter1.Controls.AddRange(New ARControl() {lblSummaÅr, txtSummaÅr})
        ReportFooter1.Controls.AddRange(New ARControl() {lblTotalt, txtTotalt})
        PageFooter1.Controls.AddRange(New ARControl() {lblUtskrivet, lblSida})
        Me.Sections.Add(PageHeader1) : Me.Sections.Add(GroupHeader1) : Me.Sections.Add(Detail1) : Me.Sections.Add(GroupFooter1) : Me.Sections.Add(ReportFooter1) : Me.Sections.Add(PageFooter1)
    End Sub

    Private Sub PageHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader1.Format
        If datum IsNot Nothing Then lblUrval.Text = "Period: " & datum.From & " - " & datum.Tom
    End Sub

    Private Sub GroupHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader1.Format
        ' Zeroing here starts each year's sum fresh before its rows add to it; the next line
        ' replaces the bound year text, so 2024 prints as "År 2024".
        sumår = 0
        txtG1_1.Text = "År " & Fields("year").Value
    End Sub

    ''' <summary>The planned actions of one property (directly or through its rental objects) due in one year.</summary>
    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        Dim år As Integer = CInt(Fields("year").Value)
        Dim fastid As Long = CLng(Fields("fastighet").Value)
        ' For 2024 these are "2024-01-01" and "2024-12-31"; the dates below are compared with them
        ' as strings, which orders them correctly only when they use the same year-month-day form.
        Dim från As String = år & "-01-01"
        Dim tom As String = år & "-12-31"
        Dim koder As New kodsumcoll
        Dim summa As Double = 0

        Dim rs As ADODB.Recordset = Öppna("SELECT Fastighetsnummer, Fastighetsnamn FROM Fastigheter WHERE [Fastighets-ID] = ?", fastid)
        If rs.EOF = False Then txtKol1.Text = rs.Fields("Fastighetsnummer").Value & ", " & rs.Fields("Fastighetsnamn").Value
        rs.Close()

        ' Takes actions tied to the property itself or to any of its rental objects with an id
        ' above 0; fastid is passed twice because each ? gets its own parameter, in order.
        rs = Öppna("SELECT PlaneradeÅtgärder.[Kod-ID], Åtgärdskoder.Namn AS Åtgnamn, PlaneradeÅtgärder.caKostnad, PlaneradeÅtgärder.Senastutförd, Intervall.månader" &
                   " FROM (PlaneradeÅtgärder INNER JOIN Intervall ON PlaneradeÅtgärder.[Intervall-ID] = Intervall.[Intervall-ID]) INNER JOIN Åtgärdskoder ON PlaneradeÅtgärder.[Kod-ID] = Åtgärdskoder.[Kod-ID]" &
                   " WHERE PlaneradeÅtgärder.[Fastighets-ID] = ? OR PlaneradeÅtgärder.[Hyresobjekt-ID] IN (SELECT [HyresObjekt-ID] FROM Hyresobjekt WHERE [Fastighets-ID] = ? AND [HyresObjekt-ID] > 0)", fastid, fastid)
        Do While rs.EOF = False
            Dim senast As String = rs.Fields("Senastutförd").Value & ""
            ' This local Date hides the datum property inside the loop and holds the occurrence
            ' being stepped.
            Dim datum As Date
            ' A Null date becomes "" above and fails TryParse; also skipped are last-done dates on
            ' or after the year's last day and intervals of 0 or less, which would never advance
            ' datum and would loop forever.
            If Date.TryParse(senast, datum) AndAlso senast < tom AndAlso Val(rs.Fields("månader").Value & "") > 0 Then
                Dim fvarv As String = senast
                ' Steps from the last-done date itself: 2021-03-15 with 12 months passes
                ' 2022-03-15 and 2023-03-15 and reaches 2024-03-15, which is counted for 2024;
                ' with 24 months it jumps from 2023-03-15 to 2025-03-15, past tom, and is not
                ' counted.
                Do Until fvarv > tom
                    If fvarv >= från Then
                        ' When the lookup gives Nothing a new entry is added, so several actions
                        ' with the same code add up on one line.
                        Dim kod As kodsum = koder.GetObjektFromID(rs.Fields("Kod-ID").Value)
                        If kod Is Nothing Then
                            kod = New kodsum
                            kod.kodid = rs.Fields("Kod-ID").Value
                            kod.kodnamn = rs.Fields("Åtgnamn").Value & ""
                            koder.Add(kod)
                        End If
                        kod.antal += 1
                        ' A Null cost becomes "" and Val gives 0; the same amount goes to the
                        ' code's sum and to the row's total.
                        kod.summa += Val(rs.Fields("caKostnad").Value & "")
                        summa += Val(rs.Fields("caKostnad").Value & "")
                        ' Leaving after the first hit counts an action at most once per year, so
                        ' one with a 6-month interval still adds its cost once.
                        Exit Do
                    End If
                    ' AddMonths keeps the day where it can and clamps to the end of the month, so
                    ' 2024-01-31 plus 1 month is 2024-02-29, and later steps go on from the 29th.
                    datum = datum.AddMonths(rs.Fields("månader").Value)
                    fvarv = datum.ToShortDateString
                Loop
            End If
            rs.MoveNext()
        Loop
        rs.Close()

        Dim rader As String = ""
        For Each kod As kodsum In koder
            ' One line per code; e.g. two due actions of one code at 15000 each give "(2 st)" and
            ' 30000 formatted with two decimals.
            rader &= kod.kodnamn & " (" & kod.antal & " st): " & Format(kod.summa, "#,##0.00") & vbCrLf
        Next
        txtKol2.Text = If(rader = "", "Inga planerade åtgärder", rader.TrimEnd())
        txtKol3.Text = Format(summa, "#,##0.00")
        sumår += summa
    End Sub

    Private Sub GroupFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupFooter1.Format
        txtSummaÅr.Text = Format(sumår, "#,##0.00")
        sumtot += sumår
    End Sub

    Private Sub ReportFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportFooter1.Format
        txtTotalt.Text = Format(sumtot, "#,##0.00")
    End Sub

    ''' <summary>
    ''' Appends one 32-bit adInteger input parameter per id, in the order given, so each id must fit
    ''' that range and match the ? placeholders in number and order; the caller closes the returned
    ''' recordset.
    ''' </summary>
    Private Function Öppna(ByVal sql As String, ByVal ParamArray id() As Long) As ADODB.Recordset
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = Conn
        cmd.CommandText = sql
        For Each v As Long In id
            cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 0, v))
        Next
        Dim rs As New ADODB.Recordset
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        Return rs
    End Function

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        lblUtskrivet.Text = "Utskrivet " & Now.ToShortDateString & " från Dalrorio ver " & progversion
        lblSida.Text = "Sida " & Me.PageNumber
    End Sub

End Class
