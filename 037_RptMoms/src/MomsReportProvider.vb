' Produces the moms report for a date range over the notices in Avier and their lines in Avirader.
' It runs either for owners or properties chosen in a SelKontroll, or unattended from a row in
' AutoGenRapporter. Both routes empty the scratch table Momsavier, classify each matching notice
' by its From date, Fullbetald, Backad flag and dated payment and credit lines, and write up to
' two Momsavier rows for it. Momsavier is then joined to owner, property, object and tenant names
' and run through rpt_momslista. GetRapport depends on an earlier GetRapportSelektering call, and
' PrintRapport also delivers the result and advances the schedule's next date.
Imports System.IO
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports ADODB
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf
Imports GrapeCity.ActiveReports.Document

Imports cl_skapa
Imports cl_skapa.FortnoxClasses

Imports System.ComponentModel

''' <summary>
''' Fulfils the IRapportData contract that lets a report host name, describe, configure and run this
''' report. Interactive runs go GetRapportSelektering, then GetRapport, then Print_Resklista.
''' Scheduled runs call PrintRapport with the Auto-ID of a stored job. The getters of stegversion,
''' tf, brf and rapportinfo return fixed values whatever their setters receive.
''' </summary>
Public Class MomsReportProvider
    Implements Rapporter.RapportData.IRapportData
    ''' <summary>
    ''' Settings object shared with SelKontroll and rpt_momslista. Print_Resklista writes into it
    ''' before any notice query runs, so when it is Nothing the method fails at once and ends in its
    ''' Catch with an error message and a Nothing result.
    ''' </summary>
    Private myprog As cl_skapa.progsettings
    ''' <summary>
    ''' The selection control is created on the first GetRapportSelektering call and then kept;
    ''' GetRapport returns Nothing as long as this is still Nothing.
    ''' </summary>
    Private myselektering As SelKontroll
    ''' <summary>
    ''' Backing field for Conn. GetRapportSelektering and GetRapport each replace it with the
    ''' connection passed to them, and every ADODB query in Print_Resklista goes through the
    ''' property.
    ''' </summary>
    Private connobj As ADODB.Connection
    Private myavtcol As cl_skapa.AvtalCollection
    ''' <summary>
    ''' Version text set through the version property and handed to the report as progversion by
    ''' both build paths.
    ''' </summary>
    Private myver As String
    Private mysteg As Integer
    Private mytf As Boolean
    Private mynyckel As String = ""
    Private mybrf As Boolean
    ''' <summary>
    ''' Builds and runs the report for the owners in ägcoll or, when ägcoll is Nothing, for the
    ''' properties in fastcoll, over repdat's From to Tom. It returns Nothing when the chosen
    ''' collection is empty, when no notice or Momsavier row matches, when
    ''' progsettings.genereraautorapport is set, or on any exception. Every one of those cases
    ''' except the autogeneration one shows a message box first. The account held in
    ''' Bokföringskonton.MO decides which notice line carries the moms amount.
    ''' </summary>
    Public Function Print_Resklista(ByVal ägcoll As cl_skapa.ÄGCollection, ByVal fastcoll As cl_skapa.FastCollection, ByVal repdat As Rapporter.Rapportdatum, ByVal avtcol As cl_skapa.AvtalCollection) As GrapeCity.ActiveReports.SectionReport
        Dim enty As cl_skapa.Fastägare
        Dim enty2 As cl_skapa.Fastighet
        Dim rap As New rpt_momslista
        Dim konto As String = ""
        Dim selekt As String = ""
        Dim myds As New DataSet
        Dim konton As ADODB.Recordset = Nothing
        Dim rs As ADODB.Recordset = Nothing
        Dim rs2 As ADODB.Recordset = Nothing
        Try


            ' Neither loop variable has been assigned yet, so both shared report fields are set to
            ' Nothing here; the loops below reuse the same two variables.
            progsettings.rapportägare = enty
            progsettings.rapportfastighet = enty2

            ' Default moms account: MO from whichever row the table returns first, since the query
            ' has neither filter nor ORDER BY. Unless egenkontoplan is on, this one account is
            ' compared with the lines of every notice.
            selekt = "SELECT MO FROM Bokföringskonton;"
            konton = New ADODB.Recordset
            konton.Open(selekt, Conn, 2, 3)
            If konton.EOF = False Then
                konto = konton("MO").Value
            End If
            konton.Close()
            konton = Nothing


            ' The owner list takes priority: fastcoll is looked at only when ägcoll is Nothing,
            ' which matches GetRapport passing Nothing for the collection it does not use. An
            ' empty but non-null collection ends the run here with a warning, before any notice
            ' query is made.
            If ägcoll Is Nothing = False Then
                If ägcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf & "Ni måste kryssa i minst en fastighetsägare Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation, "Fel")
                    Return Nothing
                End If
            ElseIf fastcoll Is Nothing = False Then
                If fastcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & vbCrLf & "Ni måste kryssa i minst en fastighet Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation, "Fel")
                    Return Nothing
                End If
            End If

            ' The selection filter is built as a chain of ORs in parentheses. For owner IDs 3 and
            ' 7 the loop leaves "(((…)=3) OR ((…)=7) OR ". The Substring then drops the last four
            ' characters, the trailing " OR ", and the closing parenthesis gives "(((…)=3) OR
            ' ((…)=7))".
            Dim where As String = "("
            If ägcoll Is Nothing = False Then
                For Each enty In ägcoll
                    where = where & "((Fastighetsägare.[Fastighetsägare-ID])=" & enty.ID & ") OR "
                Next
                where = where.Substring(0, where.Length - 4)
                where = where & ")"

                ' The query returns one row per notice line, joined through agreement, object,
                ' tenant and property up to the owner. A notice with several lines therefore
                ' appears several times, and uteslut below keeps it from being written twice. Rows
                ' are ordered by From, object name and Avi-ID. Three kinds of notice qualify: From
                ' inside the range; From after Tom with Rest different from Belopp; From before
                ' the range with Backad = -1 and Fullbetald inside the range.
                selekt = "SELECT Avier.[From], Hyresobjekt.Namn, Avier.[Avi-ID], Hyresobjekt.[HyresObjekt-ID], Hyresgäster.Namn, Avier.Backad, Avier.Tom, Avier.Belopp, Avier.Rest, Avier.Avinummer, Avier.Period, Avier.Fullbetald, Avirader.Belopp2, Avirader.Konto2, Avtal.[Hyresgäst-ID], Fastigheter.[Fastighets-ID], Fastighetsägare.[Fastighetsägare-ID]"
                selekt = selekt & " FROM (((((Avier INNER JOIN Avirader ON Avier.[Avi-ID] = Avirader.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                ' The selection filter is repeated inside each of the three OR groups because AND
                ' binds tighter than OR; a single filter appended at the end would narrow only the
                ' last group. Range bounds are compared with the stored columns as quoted text, so
                ' repdat must use the same text format as those columns.
                selekt = selekt & " WHERE (((Avier.[From])>='" & repdat.From & "' And (Avier.[From])<='" & repdat.Tom & "') AND " & where & ") OR (((Avier.[From])>'" & repdat.Tom & "') AND ((Avier.Rest)<>[Avier].[Belopp]) AND " & where & ") OR (((Avier.[From])<'" & repdat.From & "') AND ((Avier.Backad)=-1) AND ((Avier.Fullbetald)>='" & repdat.From & "' And (Avier.Fullbetald)<='" & repdat.Tom & "') AND " & where & ")"
                selekt = selekt & " ORDER BY Avier.[From], Hyresobjekt.Namn, Avier.[Avi-ID];"
            ElseIf fastcoll Is Nothing = False Then
                ' Same construction as the owner branch, with the OR chain on Fastighets-ID; the
                ' query differs from the owner query only in this filter.
                For Each enty2 In fastcoll
                    where = where & "((Fastigheter.[Fastighets-ID])=" & enty2.ID & ") OR "
                Next
                where = where.Substring(0, where.Length - 4)
                where = where & ")"

                selekt = "SELECT Avier.[From], Hyresobjekt.Namn, Avier.[Avi-ID], Hyresobjekt.[HyresObjekt-ID], Hyresgäster.Namn, Avier.Backad, Avier.Tom, Avier.Belopp, Avier.Rest, Avier.Avinummer, Avier.Period, Avier.Fullbetald, Avirader.Belopp2, Avirader.Konto2, Avtal.[Hyresgäst-ID], Fastigheter.[Fastighets-ID], Fastighetsägare.[Fastighetsägare-ID]"
                selekt = selekt & " FROM (((((Avier INNER JOIN Avirader ON Avier.[Avi-ID] = Avirader.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                selekt = selekt & " WHERE (((Avier.[From])>='" & repdat.From & "' And (Avier.[From])<='" & repdat.Tom & "') AND " & where & ") OR (((Avier.[From])>'" & repdat.Tom & "') AND ((Avier.Rest)<>[Avier].[Belopp]) AND " & where & ") OR (((Avier.[From])<'" & repdat.From & "') AND ((Avier.Backad)=-1) AND ((Avier.Fullbetald)>='" & repdat.From & "' And (Avier.Fullbetald)<='" & repdat.Tom & "') AND " & where & ")"
                selekt = selekt & " ORDER BY Avier.[From], Hyresobjekt.Namn, Avier.[Avi-ID];"
            End If

            ' The finished query, range and filter fragment are stored in the shared settings
            ' before anything is written, so they are in place even when the autogeneration check
            ' below stops the method. The selection text is cleared and both collections are
            ' replaced, first with new empty ones and then with the arguments. In the GetRapport
            ' calls this leaves one of the two as Nothing.
            progsettings.genereraautorapport_sql = selekt
            progsettings.genereraautorapport_dat = ""
            progsettings.genereraautorapport_from = repdat.From
            progsettings.genereraautorapport_tom = repdat.Tom
            progsettings.genereraautorapport_mottagare = where
            progsettings.genereraautorapport_selektion = ""
            progsettings.genereraautorapport_ägcoll = New cl_skapa.ÄGCollection
            progsettings.genereraautorapport_fastcoll = New cl_skapa.FastCollection
            Try
                progsettings.genereraautorapport_ägcoll = ägcoll
            Catch ex As Exception

            End Try
            Try
                progsettings.genereraautorapport_fastcoll = fastcoll
            Catch ex As Exception

            End Try
            ' In autogeneration mode the run ends here with Nothing: the settings now describe the
            ' report, but Momsavier is left untouched and no report is built.
            If progsettings.genereraautorapport = True Then
                Return Nothing
            End If

            Try
                ' Makes sure Momsavier has the Betaldatum and Momsbaseratpåbelopp columns that the
                ' rows below fill in. Any error from ALTER TABLE, such as the column already
                ' existing, is swallowed so the run goes on.
                Conn.Execute("ALTER TABLE Momsavier ADD [Betaldatum] nvarchar(10)")
            Catch ex As Exception
            End Try

            Try
                Conn.Execute("ALTER TABLE Momsavier ADD [Momsbaseratpåbelopp] float DEFAULT 0")
            Catch ex As Exception
            End Try
            ' Momsavier is a scratch table holding one run's rows. It is emptied here and read
            ' back whole, without a filter, by the final query, so a later run on the same
            ' database replaces these rows.
            Conn.Execute("DELETE FROM Momsavier")

            ' Per-notice working values. ej asks for the fallback row that is written after the
            ' branches, uteslut collects the Avi-IDs already written as strings, and finns is the
            ' result of looking up the current row in uteslut. Amounts are reset when a notice's
            ' account line is reached or inside the branch that uses them, not at the start of
            ' each row.
            Dim ej As Boolean = False
            Dim moms As Double = 0
            Dim omsättning As Double = 0
            Dim insatt As Double = 0
            Dim insatt2 As Double = 0
            Dim bakdelmoms As Double = 0
            Dim insatt3 As Double = 0
            Dim infattdatum As String = ""
            Dim betaldatum As String = ""
            Dim omsatt As Double = 0
            Dim finns As Boolean = False
            Dim uteslut As New Collection

            rs = New ADODB.Recordset

            ' Opened with cursor type 2 and lock type 3, the ADODB values for a dynamic cursor
            ' with optimistic locking; every recordset in this file is opened with the same pair.
            rs.Open(selekt, Conn, 2, 3)
            ' With no matching notice line the run skips to the "nothing to print" message, and
            ' Momsavier has already been emptied at that point.
            If rs.EOF = False Then
                ' rs2 is an updatable recordset over all of Momsavier, opened once before the loop
                ' and used for every AddNew and Update inside it.
                selekt = "SELECT * FROM Momsavier;"
                rs2 = New ADODB.Recordset
                rs2.Open(selekt, Conn, 2, 3)

                While rs.EOF = False
                    finns = False
                    ' Linear scan of uteslut for the current Avi-ID. A hit means an earlier line
                    ' row of this notice already produced a Momsavier row, so this row is skipped.
                    For Each a As String In uteslut
                        If a = rs.Fields("Avi-ID").Value Then
                            finns = True
                            Exit For
                        End If
                    Next
                    If finns = False Then
                        ' With egenkontoplan on, the moms account is looked up for the notice's
                        ' owner. If the owner has no Bokföringskonton row, konto keeps the account
                        ' from the previous lookup, or the default read at the start of the run.
                        If progsettings.egenkontoplan = True Then
                            selekt = "SELECT MO FROM Bokföringskonton WHERE [Fastighetsägare-ID] = " & rs.Fields("Fastighetsägare-ID").Value & ";"
                            konton = New ADODB.Recordset
                            konton.Open(selekt, Conn, 2, 3)
                            If konton.EOF = False Then
                                konto = konton("MO").Value
                            End If
                            konton.Close()
                            konton = Nothing
                        End If
                        ' Only the notice line booked on the moms account starts the calculation,
                        ' and the notice's other line rows skip it. Once a row is written the
                        ' Avi-ID goes into uteslut, so later line rows of that notice are skipped
                        ' as well.
                        If rs.Fields("Konto2").Value = konto Then
                            ej = False
                            insatt2 = 0
                            insatt = 0
                            infattdatum = ""
                            ' insatt2 is the Belopp2 of the first line on the moms account for
                            ' this notice, which the branches below scale into the Moms column. It
                            ' stays 0 when no such line is found.
                            selekt = "SELECT Avirader.Belopp2 FROM Avirader WHERE (((Avirader.[Avi-ID])=" & rs.Fields("Avi-ID").Value & ") AND ((Avirader.Konto2)='" & konto & "'));"
                            konton = New ADODB.Recordset
                            konton.Open(selekt, Conn, 2, 3)
                            If konton.EOF = False Then
                                insatt2 = konton("Belopp2").Value
                            End If
                            konton.Close()
                            konton = Nothing
                            ' Notice dated after the range, which the main query admits only when
                            ' Rest differs from Belopp. Only its payment lines dated inside the
                            ' range count: their Belopp1 is summed into insatt, and infattdatum
                            ' keeps the Datum of the last line read.
                            If rs.Fields("From").Value > repdat.Tom Then
                                omsättning = 0
                                insatt3 = 0
                                moms = 0
                                selekt = "SELECT Avirader.[Avi-ID], Avirader.Datum, Avirader.Belopp1, Avirader.betalning, Avirader.kreditering"
                                selekt = selekt & " FROM Avirader WHERE (((Avirader.[Avi-ID])=" & rs.Fields("Avi-ID").Value & ") AND ((Avirader.Datum)>='" & repdat.From & "' And (Avirader.Datum)<='" & repdat.Tom & "') AND ((Avirader.betalning)=1) AND ((Avirader.ångrad)=0));"
                                konton = New ADODB.Recordset
                                konton.Open(selekt, Conn, 2, 3)
                                While konton.EOF = False
                                    omsättning = omsättning + konton("Belopp1").Value
                                    insatt = insatt + konton("Belopp1").Value
                                    infattdatum = konton("Datum").Value
                                    konton.MoveNext()
                                End While
                                konton.Close()
                                konton = Nothing

                                ' Nothing is written for a notice that received no payment in the
                                ' range; ej is False, so the fallback row below does not fire
                                ' either.
                                If insatt > 0 Then
                                    omsatt = 0
                                    ' Sums Belopp1 and Belopp2 over this notice's lines that are
                                    ' not payments, credits, undone or repaid and that have momsad
                                    ' = 25. Every grouped column is fixed by the HAVING, so at
                                    ' most one group comes back. omsatt is its Belopp2 total minus
                                    ' its Belopp1 total, or 0 when there is no group.
                                    selekt = "SELECT Avirader.[Avi-ID], Sum(Avirader.Belopp1) AS SummaförBelopp1, Sum(Avirader.Belopp2) AS SummaförBelopp2, Avirader.betalning, Avirader.kreditering, Avirader.ångrad, Avirader.återbetald, Avirader.momsad"
                                    selekt = selekt & " FROM Avirader GROUP BY Avirader.[Avi-ID], Avirader.betalning, Avirader.kreditering, Avirader.ångrad, Avirader.återbetald, Avirader.momsad"
                                    selekt = selekt & " HAVING (((Avirader.[Avi-ID])=" & rs.Fields("Avi-ID").Value & ") AND ((Avirader.betalning)=0) AND ((Avirader.kreditering)=0) AND ((Avirader.ångrad)=0) AND ((Avirader.återbetald)=0) AND ((Avirader.momsad)=25));"
                                    konton = New ADODB.Recordset
                                    konton.Open(selekt, Conn, 2, 3)
                                    If konton.EOF = False Then
                                        omsatt = omsatt + konton.Fields("SummaförBelopp2").Value
                                        omsatt = omsatt - konton.Fields("SummaförBelopp1").Value
                                    End If
                                    konton.Close()
                                    konton = Nothing
                                    ' A payment equal to the whole notice takes insatt2 and omsatt
                                    ' unscaled. Otherwise both are scaled by the paid share and
                                    ' rounded. For example, Belopp 10000, insatt 4000 and insatt2
                                    ' 2000 give Fix(0.4 × 2000 + 0.5) = 800, and omsatt 8000 gives
                                    ' Fix(8000 / 10000 × 4000 + 0.5) = 3200. Adding 0.5 before Fix
                                    ' rounds halves upward for positive amounts.
                                    If insatt = rs.Fields("Belopp").Value Then
                                        omsättning = insatt2
                                    Else
                                        omsättning = Fix(((insatt / rs.Fields("Belopp").Value) * insatt2) + 0.5)
                                        omsatt = Fix(((omsatt / rs.Fields("Belopp").Value) * insatt) + 0.5)
                                    End If
                                    ej = False

                                    ' Row for the later-dated notice paid in the range. Omsättning
                                    ' holds omsatt, Moms holds the scaled moms in omsättning,
                                    ' Momsbaseratpåbelopp holds the amount paid in the range, and
                                    ' Betaldatum holds the date of the last payment read.
                                    rs2.AddNew()
                                    rs2.Fields("Avi-ID").Value = rs.Fields("Avi-ID").Value
                                    rs2.Fields("Hyresobjekt-ID").Value = rs.Fields("Hyresobjekt-ID").Value
                                    rs2.Fields("Hyresgäst-ID").Value = rs.Fields("Hyresgäst-ID").Value
                                    rs2.Fields("Fastighets-ID").Value = rs.Fields("Fastighets-ID").Value
                                    rs2.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                                    rs2.Fields("Avibelopp").Value = rs.Fields("Belopp").Value
                                    rs2.Fields("Omsättning").Value = omsatt
                                    rs2.Fields("Avinummer").Value = rs.Fields("Avinummer").Value

                                    rs2.Fields("From").Value = rs.Fields("From").Value
                                    rs2.Fields("Moms").Value = omsättning
                                    rs2.Fields("Momsbaseratpåbelopp").Value = insatt
                                    rs2.Fields("Period").Value = rs.Fields("Period").Value
                                    rs2.Fields("Betaldatum").Value = infattdatum
                                    rs2.Update()
                                    ' Marks the notice as written so its remaining line rows are
                                    ' skipped.
                                    uteslut.Add(CStr(rs.Fields("Avi-ID").Value))

                                End If
                            ElseIf rs.Fields("From").Value >= repdat.From And rs.Fields("From").Value <= repdat.Tom And rs.Fields("Fullbetald").Value = "____-__-__" Then
                                ej = True
                                bakdelmoms = 0
                                omsättning = 0
                                insatt = 0
                                infattdatum = ""
                                ' Reads every line of the notice dated before the range start.
                                ' Credits that are not undone go to bakdelmoms and payments that
                                ' are not undone go to insatt; a line flagged as both counts as a
                                ' credit. infattdatum takes the Datum of the first line at which
                                ' insatt is non-zero, and the query sets no line order.
                                selekt = "SELECT Avirader.[Avi-ID], Avirader.Datum, Avirader.Belopp1, Avirader.betalning, Avirader.kreditering, Avirader.ångrad"
                                selekt = selekt & " FROM Avirader WHERE (((Avirader.[Avi-ID])=" & rs.Fields("Avi-ID").Value & ") AND ((Avirader.Datum)<'" & repdat.From & "'));"
                                konton = New ADODB.Recordset
                                konton.Open(selekt, Conn, 2, 3)
                                While konton.EOF = False
                                    If konton.Fields("kreditering").Value = 1 And konton.Fields("ångrad").Value = 0 Then
                                        bakdelmoms = bakdelmoms + konton.Fields("Belopp1").Value
                                    ElseIf konton.Fields("betalning").Value = 1 And konton.Fields("ångrad").Value = 0 Then
                                        insatt = insatt + konton.Fields("Belopp1").Value
                                    End If
                                    If insatt <> 0 And infattdatum = "" Then
                                        infattdatum = konton.Fields("Datum").Value
                                    End If
                                    konton.MoveNext()
                                End While
                                konton.Close()
                                konton = Nothing
                                ' Belopp less earlier payments and credits is what is still open
                                ' at the range start. For example, Belopp 10000, insatt 3000 and
                                ' bakdelmoms 0 leave 7000, which is positive, so ej is cleared and
                                ' a row is written in one of the cases below. At 0 or less ej
                                ' stays True.
                                If (rs.Fields("Belopp").Value - insatt - bakdelmoms) > 0 Then
                                    ej = False
                                    omsättning = rs.Fields("Belopp").Value - insatt - bakdelmoms
                                    ' Earlier payments and credits net to nothing and Rest still
                                    ' equals Belopp. The row carries the whole notice with Moms as
                                    ' Fix(insatt2 + 0.5), Omsättning 0, and the notice's own From
                                    ' as Betaldatum.
                                    If omsättning = rs.Fields("Belopp").Value And rs.Fields("Belopp").Value = rs.Fields("Rest").Value Then
                                        rs2.AddNew()
                                        rs2.Fields("Avi-ID").Value = rs.Fields("Avi-ID").Value
                                        rs2.Fields("Hyresobjekt-ID").Value = rs.Fields("Hyresobjekt-ID").Value
                                        rs2.Fields("Hyresgäst-ID").Value = rs.Fields("Hyresgäst-ID").Value
                                        rs2.Fields("Fastighets-ID").Value = rs.Fields("Fastighets-ID").Value
                                        rs2.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                                        rs2.Fields("Avibelopp").Value = rs.Fields("Belopp").Value
                                        rs2.Fields("Omsättning").Value = 0
                                        rs2.Fields("Avinummer").Value = rs.Fields("Avinummer").Value
                                        rs2.Fields("From").Value = rs.Fields("From").Value
                                        rs2.Fields("Moms").Value = Fix(insatt2 + 0.5)
                                        rs2.Fields("Momsbaseratpåbelopp").Value = rs.Fields("Belopp").Value
                                        rs2.Fields("Period").Value = rs.Fields("Period").Value
                                        rs2.Fields("Betaldatum").Value = rs.Fields("From").Value
                                        rs2.Update()
                                        uteslut.Add(CStr(rs.Fields("Avi-ID").Value))
                                    ElseIf omsättning = rs.Fields("Belopp").Value And rs.Fields("Belopp").Value <> rs.Fields("Rest").Value Then
                                        rs2.AddNew()
                                        rs2.Fields("Avi-ID").Value = rs.Fields("Avi-ID").Value
                                        rs2.Fields("Hyresobjekt-ID").Value = rs.Fields("Hyresobjekt-ID").Value
                                        rs2.Fields("Hyresgäst-ID").Value = rs.Fields("Hyresgäst-ID").Value
                                        rs2.Fields("Fastighets-ID").Value = rs.Fields("Fastighets-ID").Value
                                        rs2.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                                        rs2.Fields("Avibelopp").Value = rs.Fields("Belopp").Value
                                        rs2.Fields("Omsättning").Value = 0
                                        rs2.Fields("Avinummer").Value = rs.Fields("Avinummer").Value
                                        rs2.Fields("From").Value = rs.Fields("From").Value
                                        rs2.Fields("Moms").Value = Fix(insatt2 + 0.5)
                                        rs2.Fields("Momsbaseratpåbelopp").Value = rs.Fields("Belopp").Value
                                        rs2.Fields("Period").Value = rs.Fields("Period").Value
                                        rs2.Fields("Betaldatum").Value = rs.Fields("From").Value
                                        rs2.Update()
                                        uteslut.Add(CStr(rs.Fields("Avi-ID").Value))
                                    Else
                                        If omsättning = rs.Fields("Belopp").Value Then
                                        Else
                                            ' Part of the notice was settled before the range, so
                                            ' the row carries only the open part and the matching
                                            ' share of the moms. With 7000 left of 10000 and
                                            ' insatt2 2500, Avibelopp and Momsbaseratpåbelopp are
                                            ' 7000 and Moms is Fix(0.7 × 2500 + 0.5) = 1750.
                                            rs2.AddNew()
                                            rs2.Fields("Avi-ID").Value = rs.Fields("Avi-ID").Value
                                            rs2.Fields("Hyresobjekt-ID").Value = rs.Fields("Hyresobjekt-ID").Value
                                            rs2.Fields("Hyresgäst-ID").Value = rs.Fields("Hyresgäst-ID").Value
                                            rs2.Fields("Fastighets-ID").Value = rs.Fields("Fastighets-ID").Value
                                            rs2.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                                            rs2.Fields("Avibelopp").Value = omsättning
                                            rs2.Fields("Omsättning").Value = 0
                                            rs2.Fields("Avinummer").Value = rs.Fields("Avinummer").Value
                                            rs2.Fields("From").Value = rs.Fields("From").Value
                                            rs2.Fields("Moms").Value = Fix((((omsättning / rs.Fields("Belopp").Value) * insatt2) + 0.5))
                                            rs2.Fields("Momsbaseratpåbelopp").Value = omsättning
                                            rs2.Fields("Period").Value = rs.Fields("Period").Value
                                            rs2.Fields("Betaldatum").Value = rs.Fields("From").Value
                                            rs2.Update()
                                            uteslut.Add(CStr(rs.Fields("Avi-ID").Value))
                                        End If
                                    End If
                                End If
                            ElseIf rs.Fields("From").Value >= repdat.From And rs.Fields("From").Value <= repdat.Tom And rs.Fields("Fullbetald").Value <> "____-__-__" Then
                                ' Backad = -1 with Fullbetald inside the range writes a pair of
                                ' rows that cancel. The first has the notice amount, insatt2 and
                                ' an empty Betaldatum; the second has both amounts negated and
                                ' Fullbetald as Betaldatum. With Belopp 5000 and insatt2 1000 the
                                ' rows are 5000/1000 and -5000/-1000, netting to zero.
                                If rs.Fields("Backad").Value = -1 And (rs.Fields("Fullbetald").Value >= repdat.From And rs.Fields("Fullbetald").Value <= repdat.Tom) Then
                                    rs2.AddNew()
                                    rs2.Fields("Avi-ID").Value = rs.Fields("Avi-ID").Value
                                    rs2.Fields("Hyresobjekt-ID").Value = rs.Fields("Hyresobjekt-ID").Value
                                    rs2.Fields("Hyresgäst-ID").Value = rs.Fields("Hyresgäst-ID").Value
                                    rs2.Fields("Fastighets-ID").Value = rs.Fields("Fastighets-ID").Value
                                    rs2.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                                    rs2.Fields("Avibelopp").Value = rs.Fields("Belopp").Value
                                    rs2.Fields("Avinummer").Value = rs.Fields("Avinummer").Value
                                    rs2.Fields("From").Value = rs.Fields("From").Value
                                    rs2.Fields("Moms").Value = insatt2
                                    rs2.Fields("Momsbaseratpåbelopp").Value = rs.Fields("Belopp").Value
                                    rs2.Fields("Period").Value = rs.Fields("Period").Value
                                    rs2.Fields("Betaldatum").Value = ""
                                    rs2.Update()

                                    rs2.AddNew()
                                    rs2.Fields("Avi-ID").Value = rs.Fields("Avi-ID").Value
                                    rs2.Fields("Hyresobjekt-ID").Value = rs.Fields("Hyresobjekt-ID").Value
                                    rs2.Fields("Hyresgäst-ID").Value = rs.Fields("Hyresgäst-ID").Value
                                    rs2.Fields("Fastighets-ID").Value = rs.Fields("Fastighets-ID").Value
                                    rs2.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                                    rs2.Fields("Avibelopp").Value = rs.Fields("Belopp").Value * -1
                                    rs2.Fields("Avinummer").Value = rs.Fields("Avinummer").Value
                                    rs2.Fields("From").Value = rs.Fields("From").Value
                                    rs2.Fields("Moms").Value = insatt2 * -1
                                    rs2.Fields("Momsbaseratpåbelopp").Value = rs.Fields("Belopp").Value * -1
                                    rs2.Fields("Period").Value = rs.Fields("Period").Value
                                    rs2.Fields("Betaldatum").Value = rs.Fields("Fullbetald").Value
                                    rs2.Update()
                                    uteslut.Add(CStr(rs.Fields("Avi-ID").Value))
                                Else
                                    ' Otherwise the notice counts only for what was open at the
                                    ' range start, less credits inside the range. In this branch
                                    ' omsättning first collects the payments dated before the
                                    ' range, and bakdelmoms the credits dated before it, read by
                                    ' two separate queries.
                                    bakdelmoms = 0
                                    omsättning = 0
                                    insatt3 = 0
                                    selekt = "SELECT Avirader.[Avi-ID], Avirader.Datum, Avirader.Belopp1, Avirader.betalning, Avirader.kreditering"
                                    selekt = selekt & " FROM Avirader WHERE (((Avirader.[Avi-ID])=" & rs.Fields("Avi-ID").Value & ") AND ((Avirader.Datum)<'" & repdat.From & "') AND ((Avirader.betalning)=1) AND ((Avirader.ångrad)=0));"
                                    konton = New ADODB.Recordset
                                    konton.Open(selekt, Conn, 2, 3)
                                    While konton.EOF = False
                                        omsättning = omsättning + konton.Fields("Belopp1").Value
                                        If omsättning <> 0 Then
                                            infattdatum = konton.Fields("Datum").Value
                                        End If
                                        konton.MoveNext()
                                    End While
                                    konton.Close()
                                    konton = Nothing

                                    selekt = "SELECT Avirader.[Avi-ID], Avirader.Datum, Avirader.Belopp1, Avirader.betalning, Avirader.kreditering"
                                    selekt = selekt & " FROM Avirader WHERE (((Avirader.[Avi-ID])=" & rs.Fields("Avi-ID").Value & ") AND ((Avirader.Datum)<'" & repdat.From & "') AND ((Avirader.kreditering)=1) AND ((Avirader.ångrad)=0));"
                                    konton = New ADODB.Recordset
                                    konton.Open(selekt, Conn, 2, 3)
                                    While konton.EOF = False
                                        bakdelmoms = bakdelmoms + konton.Fields("Belopp1").Value
                                        konton.MoveNext()
                                    End While
                                    konton.Close()
                                    konton = Nothing

                                    ' Credits inside the range are read into insatt3 only when
                                    ' something was open at the range start. For example, Belopp
                                    ' 10000 with 2000 paid before, no earlier credit and 1000
                                    ' credited in range leaves 7000. With insatt2 2000 the row
                                    ' gets Avibelopp and Momsbaseratpåbelopp 7000 and Moms Fix(0.7
                                    ' × 2000 + 0.5) = 1400.
                                    If (rs.Fields("Belopp").Value - omsättning - bakdelmoms) > 0 Then
                                        ej = False
                                        selekt = "SELECT Avirader.[Avi-ID], Avirader.Datum, Avirader.Belopp1, Avirader.betalning, Avirader.kreditering"
                                        selekt = selekt & " FROM Avirader WHERE (((Avirader.[Avi-ID])=" & rs.Fields("Avi-ID").Value & ") AND (((Avirader.Datum)>='" & repdat.From & "') AND ((Avirader.Datum)<='" & repdat.Tom & "')) AND ((Avirader.kreditering)=1) AND ((Avirader.ångrad)=0));"
                                        konton = New ADODB.Recordset
                                        konton.Open(selekt, Conn, 2, 3)
                                        While konton.EOF = False
                                            insatt3 = insatt3 + konton.Fields("Belopp1").Value
                                            konton.MoveNext()
                                        End While
                                        konton.Close()
                                        konton = Nothing
                                        If (rs.Fields("Belopp").Value - omsättning - bakdelmoms - insatt3) > 0 Then
                                            omsättning = rs.Fields("Belopp").Value - omsättning - bakdelmoms - insatt3
                                            rs2.AddNew()
                                            rs2.Fields("Avi-ID").Value = rs.Fields("Avi-ID").Value
                                            rs2.Fields("Hyresobjekt-ID").Value = rs.Fields("Hyresobjekt-ID").Value
                                            rs2.Fields("Hyresgäst-ID").Value = rs.Fields("Hyresgäst-ID").Value
                                            rs2.Fields("Fastighets-ID").Value = rs.Fields("Fastighets-ID").Value
                                            rs2.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                                            rs2.Fields("Avibelopp").Value = omsättning
                                            rs2.Fields("Avinummer").Value = rs.Fields("Avinummer").Value
                                            rs2.Fields("From").Value = rs.Fields("From").Value
                                            rs2.Fields("Moms").Value = Fix((((omsättning / rs.Fields("Belopp").Value) * insatt2) + 0.5))
                                            If insatt > 0 Then
                                                rs2.Fields("Momsbaseratpåbelopp").Value = omsättning
                                            Else
                                                rs2.Fields("Momsbaseratpåbelopp").Value = omsättning
                                            End If
                                            rs2.Fields("Period").Value = rs.Fields("Period").Value
                                            rs2.Fields("Betaldatum").Value = ""
                                            rs2.Update()
                                            uteslut.Add(CStr(rs.Fields("Avi-ID").Value))
                                        End If
                                    End If
                                End If
                            ElseIf rs.Fields("From").Value < repdat.From And rs.Fields("Backad").Value = -1 Then
                                If rs.Fields("Fullbetald").Value >= repdat.From And rs.Fields("Fullbetald").Value <= repdat.Tom Then
                                    rs2.AddNew()
                                    rs2.Fields("Avi-ID").Value = rs.Fields("Avi-ID").Value
                                    rs2.Fields("Hyresobjekt-ID").Value = rs.Fields("Hyresobjekt-ID").Value
                                    rs2.Fields("Hyresgäst-ID").Value = rs.Fields("Hyresgäst-ID").Value
                                    rs2.Fields("Fastighets-ID").Value = rs.Fields("Fastighets-ID").Value
                                    rs2.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                                    rs2.Fields("Avibelopp").Value = rs.Fields("Belopp").Value * -1
                                    rs2.Fields("Avinummer").Value = rs.Fields("Avinummer").Value
                                    rs2.Fields("From").Value = rs.Fields("From").Value
                                    rs2.Fields("Moms").Value = Fix(((rs.Fields("Belopp").Value * 0.2) + 0.5)) * -1
                                    rs2.Fields("Momsbaseratpåbelopp").Value = rs.Fields("Belopp").Value * -1
                                    rs2.Fields("Period").Value = rs.Fields("Period").Value
                                    rs2.Fields("Betaldatum").Value = ""
                                    rs2.Update()
                                    uteslut.Add(CStr(rs.Fields("Avi-ID").Value))
                                End If
                            End If
                            ' Fallback for an in-range notice carrying the mask in Fullbetald that
                            ' was already settled before the range. omsättning is still 0 from
                            ' that branch, so Moms is 0. Momsbaseratpåbelopp is the earlier
                            ' payments, or Belopp when the settling was all credits, and
                            ' Betaldatum is the first payment date found. For example, Belopp 5000
                            ' paid in full earlier gives Moms 0 and Momsbaseratpåbelopp 5000.
                            If ej = True Then
                                rs2.AddNew()
                                rs2.Fields("Avi-ID").Value = rs.Fields("Avi-ID").Value
                                rs2.Fields("Hyresobjekt-ID").Value = rs.Fields("Hyresobjekt-ID").Value
                                rs2.Fields("Hyresgäst-ID").Value = rs.Fields("Hyresgäst-ID").Value
                                rs2.Fields("Fastighets-ID").Value = rs.Fields("Fastighets-ID").Value
                                rs2.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                                rs2.Fields("Avibelopp").Value = rs.Fields("Belopp").Value
                                rs2.Fields("Avinummer").Value = rs.Fields("Avinummer").Value
                                rs2.Fields("From").Value = rs.Fields("From").Value
                                rs2.Fields("Moms").Value = omsättning

                                If insatt > 0 Then
                                    rs2.Fields("Momsbaseratpåbelopp").Value = insatt
                                Else
                                    rs2.Fields("Momsbaseratpåbelopp").Value = rs.Fields("Belopp").Value
                                End If

                                rs2.Fields("Period").Value = rs.Fields("Period").Value
                                rs2.Fields("Betaldatum").Value = infattdatum
                                rs2.Update()
                                uteslut.Add(CStr(rs.Fields("Avi-ID").Value))
                            End If
                        End If
                    End If
                    ' Advances to the next line row. Rows of notices already in uteslut, or on
                    ' other accounts, fall straight through to here.
                    rs.MoveNext()
                End While
                ' The scratch recordset is closed before rs2 is reused for the read-back query.
                rs2.Close()
                rs2 = Nothing

                ' Joins the scratch rows back to owner, property, object, tenant and Avier,
                ' aliasing the three Namn columns apart. It orders by owner name, property number,
                ' property name and object name. The inner join to Avier leaves out any scratch
                ' row whose notice is not in Avier.
                selekt = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn AS [Ägarnamn], Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS [HONamn], Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn AS [HGNamn], MomsAvier.[Avi-ID], MomsAvier.Avinummer, MomsAvier.Avibelopp, MomsAvier.Omsättning, MomsAvier.Moms, MomsAvier.Period, MomsAvier.[From], MomsAvier.Betaldatum, MomsAvier.Momsbaseratpåbelopp"
                selekt = selekt & " FROM ((((MomsAvier INNER JOIN Hyresobjekt ON MomsAvier.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON MomsAvier.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON MomsAvier.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Avier ON MomsAvier.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Hyresgäster ON MomsAvier.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
                selekt = selekt & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn;"

                rs2 = New ADODB.Recordset
                ' The ADODB recordset only tests whether any row came back; the data itself is
                ' loaded again through OleDb with the same query. The ADODB connection string is
                ' reused for the OleDbConnection, and Fill opens and closes that connection
                ' itself.
                rs2.Open(selekt, Conn, 2, 3)
                If rs2.EOF = False Then
                    Dim myconn As New OleDbConnection(Conn.ConnectionString)
                    Dim da As New System.Data.OleDb.OleDbDataAdapter(selekt, myconn)
                    da.Fill(myds)


                    ' Besides the DataSet, the report receives the connection, range, settings and
                    ' version. Run builds the document now, so the caller gets a finished report.
                    rap.Conn = Conn
                    rap.datum = repdat
                    rap.progsetting = progsettings
                    rap.progversion = myver
                    rap.DataSource = myds
                    rap.DataMember = myds.Tables(0).TableName
                    rap.Run()
                Else
                    ' Notices matched, but none of them produced a joined Momsavier row.
                    MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                    Return Nothing
                End If
            Else
                ' No notice line matched the selection and range.
                MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                Return Nothing
            End If

        Catch ex As Exception
            ' Any exception in the run, including a missing progsettings or a failing query, ends
            ' in this message and a Nothing result.
            MsgBox("Ett fel uppstod när rapporten skulle skrivas ut.", MsgBoxStyle.Critical, "Skriv ut")
            Return Nothing
        Finally
            ' Runs on every exit, including the early Return statements inside the Try, so
            ' recordsets left open by an exception are handed to StängRecordset too.
            StängRecordset(konton)
            StängRecordset(rs2)
            StängRecordset(rs)
        End Try

        ' Reached only after rap.Run() has completed, because every other path has already
        ' returned.
        Return rap
    End Function
    ''' <summary>
    ''' Print_Resklista reads the connection only through this property, so it uses whatever the
    ''' last GetRapportSelektering or GetRapport call set.
    ''' </summary>
    Public Property Conn() As ADODB.Connection Implements Rapporter.RapportData.IRapportData.Conn
        Get
            Return connobj
        End Get
        Set(ByVal Value As ADODB.Connection)
            connobj = Value
        End Set
    End Property
    ''' <summary>
    ''' Stores conn, then builds and populates the SelKontroll on the first call only. Later calls
    ''' return the same control without repopulating it, so a different selektion passed later has
    ''' no effect.
    ''' </summary>
    Public Function GetRapportSelektering(ByVal conn As ADODB.Connection, Optional ByVal selektion As String = "") As System.Windows.Forms.Control Implements Rapporter.RapportData.IRapportData.GetRapportSelektering
        Me.Conn = conn
        If myselektering Is Nothing Then
            myselektering = New SelKontroll
            myselektering.progsettings = progsettings
            myselektering.Populate(conn, selektion)
        End If
        Return myselektering
    End Function
    Public ReadOnly Property RapportBeskrivning() As String Implements Rapporter.RapportData.IRapportData.RapportBeskrivning
        Get

            Return "Visar en momsrapport för avier under ett angivet intervall."

        End Get
    End Property
    Public ReadOnly Property Rapportnamn() As String Implements Rapporter.RapportData.IRapportData.Rapportnamn
        Get

            Return "Momsrapport"

        End Get
    End Property
    ''' <summary>
    ''' GetRapport passes this collection through to Print_Resklista as avtcol.
    ''' </summary>
    Public Property Avtcol() As cl_skapa.AvtalCollection Implements Rapporter.RapportData.IRapportData.Avtcol
        Get
            Return myavtcol
        End Get
        Set(ByVal Value As cl_skapa.AvtalCollection)
            myavtcol = Value
        End Set
    End Property
    ''' <summary>
    ''' Builds a Rapportdatum from the control's from and tom. It runs Print_Resklista with the
    ''' owners when RadioButton1 is checked, or with the properties when RadioButton2 is. It returns
    ''' Nothing when neither is checked or when GetRapportSelektering has not been called yet.
    ''' </summary>
    Public Function GetRapport(ByVal conn As ADODB.Connection, Optional ByVal showmess As Boolean = True) As GrapeCity.ActiveReports.SectionReport Implements Rapporter.RapportData.IRapportData.GetRapport
        Me.Conn = conn
        If myselektering Is Nothing = False Then
            Dim rapdat As New Rapporter.Rapportdatum
            rapdat.From = myselektering.from
            rapdat.Tom = myselektering.tom
            If myselektering.RadioButton1.Checked = True Then
                Return Print_Resklista(myselektering.ägcoll, Nothing, rapdat, Avtcol)
            ElseIf myselektering.RadioButton2.Checked = True Then
                Return Print_Resklista(Nothing, myselektering.fastcoll, rapdat, Avtcol)
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function
    Public Property nyckel() As String Implements Rapporter.RapportData.IRapportData.nyckel
        Get
            Return mynyckel
        End Get
        Set(ByVal Value As String)
            mynyckel = Value
        End Set
    End Property
    ''' <summary>
    ''' Both build paths pass this value to rpt_momslista as progversion.
    ''' </summary>
    Public Property version() As String Implements Rapporter.RapportData.IRapportData.version
        Get
            Return myver
        End Get
        Set(ByVal Value As String)
            myver = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter reports 1 whatever value has been set.
    ''' </summary>
    Public Property stegversion() As Integer Implements Rapporter.RapportData.IRapportData.stegversion
        Get
            Return 1
        End Get
        Set(ByVal Value As Integer)
            mysteg = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter reports False whatever value has been set, and brf below behaves the same way.
    ''' </summary>
    Public Property tf() As Boolean Implements Rapporter.RapportData.IRapportData.tf
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
            mytf = Value
        End Set
    End Property
    Public Property progsettings() As cl_skapa.progsettings Implements Rapporter.RapportData.IRapportData.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property
    Public Property brf() As Boolean Implements Rapporter.RapportData.IRapportData.brf
        Get
            Return False
        End Get
        Set(ByVal Value As Boolean)
            mybrf = Value
        End Set
    End Property

    ''' <summary>
    ''' Always reports Nothing, and a value set here is discarded.
    ''' </summary>
    Public Property rapportinfo() As cl_skapa.reportdata Implements Rapporter.RapportData.IRapportData.rapportinfo
        Get
            Return Nothing
        End Get
        Set(ByVal value As cl_skapa.reportdata)
        End Set
    End Property

    ''' <summary>
    ''' Runs a scheduled moms report from the AutoGenRapporter row whose Auto-ID is in sqlexp,
    ''' delivers it, and moves the row's next date on. The returned text starts with -1: after a
    ''' report was built and 1: when there was nothing to report. It starts with 0: followed by a
    ''' message when delivery or any step inside the Try fails. Nothing means no row has that
    ''' Auto-ID. The range and the query come from the stored row.
    ''' </summary>
    Public Function PrintRapport(ByVal conn As ADODB.Connection, ByVal sqlexp As String, ByVal dat1 As String, ByVal from As String, ByVal tom As String, ByVal selektion As String) As String Implements Rapporter.RapportData.IRapportData.PrintRapport
        ' CLng runs outside the Try, so a non-numeric sqlexp throws to the caller instead of
        ' producing a 0: result.
        Dim autoid As Long = CLng(sqlexp)
        Dim datumet As New Rapporter.Rapportdatum

        Dim rap As New rpt_momslista
        Dim eol As String = vbCrLf
        Dim selekt As String = ""
        Dim konton As ADODB.Recordset

        Dim myds As New DataSet

        Dim konto As String = ""


        ' Result prefix for a built report; it is changed to 1: when no notice or joined Momsavier
        ' row is found.
        Dim Prefix As String = "-1:"
        ' One exporter serves both the mail and the portal deliveries below.
        Dim pdfe As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
        ' datumet starts as today's date at both ends. It is set to the report range once
        ' that range has been worked out below.
        datumet.From = Now.ToShortDateString
        datumet.Tom = Now.ToShortDateString

        ' Default moms account, read the same way as in Print_Resklista; with egenkontoplan on it
        ' is looked up per owner inside the loop.
        selekt = "SELECT MO FROM Bokföringskonton;"
        konton = New ADODB.Recordset
        konton.Open(selekt, conn, 2, 3)
        If konton.EOF = False Then
            konto = konton("MO").Value
        End If
        konton.Close()
        konton = Nothing

        ' The schedule row stays open in rs2 through the whole run. Its media, mottagare and
        ' intervall fields drive delivery, and its Datum is rewritten and saved at the end.
        selekt = "SELECT * FROM AutoGenRapporter WHERE [Auto-ID] = " & autoid & ";"
        Dim rs2 As New ADODB.Recordset
        rs2.Open(selekt, conn, 2, 3)
        If rs2.EOF = False Then
            Try
                ' Stored query text with the original range dates written into it as literals;
                ' they are swapped for the current range below.
                selekt = rs2("rappsql").Value

                Dim fromorg As String = ""
                Dim tomorg As String = ""
                ' månader chooses the range: -900 keeps the stored rappfrom and rapptom, -800 uses
                ' the current month, and -700 uses the current year. Any other value leaves both
                ' bounds empty.
                If rs2("månader").Value = -900 Then
                    fromorg = rs2("rappfrom").Value
                    tomorg = rs2("rapptom").Value
                ElseIf rs2("månader").Value = -800 Then
                    ' First of the current month, which relies on the short date string holding a
                    ' four-digit year, the month and a dash in its first eight characters. tomorg
                    ' is one day before the same date a month later, which is the month's last
                    ' day, converted back to text by the current culture.
                    fromorg = Now.ToShortDateString.Substring(0, 8) & "01"
                    tomorg = CDate(fromorg).AddMonths(1).AddDays(-1)
                ElseIf rs2("månader").Value = -700 Then
                    ' First of January of the current year, built from the first five characters
                    ' (year and dash). tomorg is one day before the same date a year later, which
                    ' is the year's last day.
                    fromorg = Now.ToShortDateString.Substring(0, 5) & "01-01"
                    tomorg = CDate(fromorg).AddYears(1).AddDays(-1)
                End If
                ' datumet now holds the range used for every comparison and sub-query below, and
                ' it is handed to the report.
                datumet.From = fromorg
                datumet.Tom = tomorg
                ' Every occurrence of the stored start date in the query text is replaced by the
                ' new start. Replace changes all occurrences in one pass, and the loop repeats
                ' until none is found. Nothing changes when the bounds already match.
                If fromorg <> CStr(rs2("rappfrom").Value) Then
                    While selekt.IndexOf(CStr(rs2("rappfrom").Value)) <> -1
                        selekt = selekt.Replace(CStr(rs2("rappfrom").Value), fromorg)
                    End While
                End If
                If tomorg <> CStr(rs2("rapptom").Value) Then
                    While selekt.IndexOf(CStr(rs2("rapptom").Value)) <> -1
                        selekt = selekt.Replace(CStr(rs2("rapptom").Value), tomorg)
                    End While
                End If

                Dim ej As Boolean = False
                Dim moms As Double = 0
                Dim omsättning As Double = 0
                Dim insatt As Double = 0
                Dim insatt2 As Double = 0
                Dim bakdelmoms As Double = 0
                Dim insatt3 As Double = 0
                Dim infattdatum As String = ""
                Dim betaldatum As String = ""
                Dim omsatt As Double = 0
                Dim finns As Boolean = False
                Dim uteslut As New Collection

                Try
                    ' Same preparation as in Print_Resklista: add the two columns, ignoring errors
                    ' when they exist, then empty the scratch table.
                    conn.Execute("ALTER TABLE Momsavier ADD [Betaldatum] nvarchar(10)")
                Catch ex As Exception
                End Try

                Try
                    conn.Execute("ALTER TABLE Momsavier ADD [Momsbaseratpåbelopp] float DEFAULT 0")
                Catch ex As Exception
                End Try
                conn.Execute("DELETE FROM Momsavier")

                Dim rs As New ADODB.Recordset

                ' The stored query must return the same columns as the main query in
                ' Print_Resklista, because the loop below reads them by name.
                rs.Open(selekt, conn, 2, 3)
                If rs.EOF = False Then
                    selekt = "SELECT * FROM Momsavier;"
                    Dim rs2b As New ADODB.Recordset

                    rs2b.Open(selekt, conn, 2, 3)

                    ' Same per-notice classification as in Print_Resklista, with datumet in place
                    ' of repdat and with rs2b as the scratch recordset, since rs2 already holds
                    ' the schedule row.
                    While rs.EOF = False
                        finns = False
                        For Each a As String In uteslut
                            If a = rs.Fields("Avi-ID").Value Then
                                finns = True
                                Exit For
                            End If
                        Next
                        If finns = False Then
                            If progsettings.egenkontoplan = True Then
                                selekt = "SELECT MO FROM Bokföringskonton WHERE [Fastighetsägare-ID] = " & rs.Fields("Fastighetsägare-ID").Value & ";"
                                konton = New ADODB.Recordset
                                konton.Open(selekt, conn, 2, 3)
                                If konton.EOF = False Then
                                    konto = konton("MO").Value
                                End If
                                konton.Close()
                                konton = Nothing
                            End If
                            If rs.Fields("Konto2").Value = konto Then
                                ej = False

                                insatt2 = 0
                                insatt = 0
                                infattdatum = ""
                                ' insatt2 for this notice comes from its first line on the moms
                                ' account, as in Print_Resklista.
                                selekt = "SELECT Avirader.Belopp2 FROM Avirader WHERE (((Avirader.[Avi-ID])=" & rs.Fields("Avi-ID").Value & ") AND ((Avirader.Konto2)='" & konto & "'));"
                                konton = New ADODB.Recordset
                                konton.Open(selekt, conn, 2, 3)
                                If konton.EOF = False Then
                                    insatt2 = konton("Belopp2").Value
                                End If
                                konton.Close()
                                konton = Nothing

                                ' Notice dated after the range: payments inside the range are
                                ' summed, and a row is written only if any were found.
                                If rs.Fields("From").Value > datumet.Tom Then
                                    omsättning = 0
                                    insatt3 = 0
                                    moms = 0
                                    selekt = "SELECT Avirader.[Avi-ID], Avirader.Datum, Avirader.Belopp1, Avirader.betalning, Avirader.kreditering"
                                    selekt = selekt & " FROM Avirader WHERE (((Avirader.[Avi-ID])=" & rs.Fields("Avi-ID").Value & ") AND ((Avirader.Datum)>='" & datumet.From & "' And (Avirader.Datum)<='" & datumet.Tom & "') AND ((Avirader.betalning)=1) AND ((Avirader.ångrad)=0));"
                                    konton = New ADODB.Recordset
                                    konton.Open(selekt, conn, 2, 3)
                                    While konton.EOF = False
                                        omsättning = omsättning + konton.Fields("Belopp1").Value
                                        insatt = insatt + konton.Fields("Belopp1").Value
                                        infattdatum = konton.Fields("Datum").Value
                                        konton.MoveNext()
                                    End While
                                    konton.Close()
                                    konton = Nothing

                                    If insatt > 0 Then
                                        omsatt = 0
                                        selekt = "SELECT Avirader.[Avi-ID], Sum(Avirader.Belopp1) AS SummaförBelopp1, Sum(Avirader.Belopp2) AS SummaförBelopp2, Avirader.betalning, Avirader.kreditering, Avirader.ångrad, Avirader.återbetald, Avirader.momsad"
                                        selekt = selekt & " FROM Avirader GROUP BY Avirader.[Avi-ID], Avirader.betalning, Avirader.kreditering, Avirader.ångrad, Avirader.återbetald, Avirader.momsad"
                                        selekt = selekt & " HAVING (((Avirader.[Avi-ID])=" & rs.Fields("Avi-ID").Value & ") AND ((Avirader.betalning)=0) AND ((Avirader.kreditering)=0) AND ((Avirader.ångrad)=0) AND ((Avirader.återbetald)=0) AND ((Avirader.momsad)=25));"
                                        konton = New ADODB.Recordset
                                        konton.Open(selekt, Me.Conn, 2, 3)
                                        If konton.EOF = False Then
                                            omsatt = omsatt + konton.Fields("SummaförBelopp2").Value
                                            omsatt = omsatt - konton.Fields("SummaförBelopp1").Value
                                        End If
                                        konton.Close()
                                        konton = Nothing
                                        ' Scaled as in Print_Resklista. For example, insatt 5000
                                        ' of Belopp 10000 with insatt2 2000 gives Moms Fix(0.5 ×
                                        ' 2000 + 0.5) = 1000.
                                        If insatt = rs.Fields("Belopp").Value Then
                                            omsättning = insatt2
                                        Else
                                            omsättning = Fix(((insatt / rs.Fields("Belopp").Value) * insatt2) + 0.5)
                                            omsatt = Fix(((omsatt / rs.Fields("Belopp").Value) * insatt) + 0.5)
                                        End If
                                        ej = False

                                        rs2b.AddNew()
                                        rs2b.Fields("Avi-ID").Value = rs.Fields("Avi-ID").Value
                                        rs2b.Fields("Hyresobjekt-ID").Value = rs.Fields("Hyresobjekt-ID").Value
                                        rs2b.Fields("Hyresgäst-ID").Value = rs.Fields("Hyresgäst-ID").Value
                                        rs2b.Fields("Fastighets-ID").Value = rs.Fields("Fastighets-ID").Value
                                        rs2b.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                                        rs2b.Fields("Avibelopp").Value = rs.Fields("Belopp").Value
                                        rs2b.Fields("Omsättning").Value = omsatt
                                        rs2b.Fields("Avinummer").Value = rs.Fields("Avinummer").Value

                                        rs2b.Fields("From").Value = rs.Fields("From").Value
                                        rs2b.Fields("Moms").Value = omsättning
                                        rs2b.Fields("Momsbaseratpåbelopp").Value = insatt
                                        rs2b.Fields("Period").Value = rs.Fields("Period").Value
                                        rs2b.Fields("Betaldatum").Value = infattdatum
                                        rs2b.Update()
                                        uteslut.Add(CStr(rs.Fields("Avi-ID").Value))

                                    End If
                                ElseIf rs.Fields("From").Value >= datumet.From And rs.Fields("From").Value <= datumet.Tom And rs.Fields("Fullbetald").Value = "____-__-__" Then
                                    ej = True
                                    bakdelmoms = 0
                                    omsättning = 0
                                    insatt = 0
                                    infattdatum = ""
                                    selekt = "SELECT Avirader.[Avi-ID], Avirader.Datum, Avirader.Belopp1, Avirader.betalning, Avirader.kreditering, Avirader.ångrad"
                                    ' Lines before the range start: credits that are not undone go
                                    ' to bakdelmoms, and payments that are not undone go to
                                    ' insatt.
                                    selekt = selekt & " FROM Avirader WHERE (((Avirader.[Avi-ID])=" & rs.Fields("Avi-ID").Value & ") AND ((Avirader.Datum)<'" & datumet.From & "'));"
                                    konton = New ADODB.Recordset
                                    konton.Open(selekt, conn, 2, 3)
                                    While konton.EOF = False
                                        If konton.Fields("kreditering").Value = 1 And konton.Fields("ångrad").Value = 0 Then
                                            bakdelmoms = bakdelmoms + konton.Fields("Belopp1").Value
                                        ElseIf konton.Fields("betalning").Value = 1 And konton.Fields("ångrad").Value = 0 Then
                                            insatt = insatt + konton.Fields("Belopp1").Value
                                        End If
                                        If insatt <> 0 And infattdatum = "" Then
                                            infattdatum = konton.Fields("Datum").Value
                                        End If
                                        konton.MoveNext()
                                    End While
                                    konton.Close()
                                    konton = Nothing
                                    ' Amount open at the range start. For example, Belopp 8000
                                    ' with 2000 paid before leaves 6000, so in the partial case
                                    ' insatt2 1600 gives Moms Fix(0.75 × 1600 + 0.5) = 1200.
                                    If (rs.Fields("Belopp").Value - insatt - bakdelmoms) > 0 Then
                                        ej = False
                                        omsättning = rs.Fields("Belopp").Value - insatt - bakdelmoms
                                        If omsättning = rs.Fields("Belopp").Value And rs.Fields("Belopp").Value = rs.Fields("Rest").Value Then
                                            rs2b.AddNew()
                                            rs2b.Fields("Avi-ID").Value = rs.Fields("Avi-ID").Value
                                            rs2b.Fields("Hyresobjekt-ID").Value = rs.Fields("Hyresobjekt-ID").Value
                                            rs2b.Fields("Hyresgäst-ID").Value = rs.Fields("Hyresgäst-ID").Value
                                            rs2b.Fields("Fastighets-ID").Value = rs.Fields("Fastighets-ID").Value
                                            rs2b.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                                            rs2b.Fields("Avibelopp").Value = rs.Fields("Belopp").Value
                                            rs2b.Fields("Omsättning").Value = 0
                                            rs2b.Fields("Avinummer").Value = rs.Fields("Avinummer").Value
                                            rs2b.Fields("From").Value = rs.Fields("From").Value
                                            rs2b.Fields("Moms").Value = Fix(insatt2 + 0.5)
                                            rs2b.Fields("Momsbaseratpåbelopp").Value = rs.Fields("Belopp").Value
                                            rs2b.Fields("Period").Value = rs.Fields("Period").Value
                                            rs2b.Fields("Betaldatum").Value = rs.Fields("From").Value
                                            rs2b.Update()
                                            uteslut.Add(CStr(rs.Fields("Avi-ID").Value))
                                        ElseIf omsättning = rs.Fields("Belopp").Value And rs.Fields("Belopp").Value <> rs.Fields("Rest").Value Then
                                            rs2b.AddNew()
                                            rs2b.Fields("Avi-ID").Value = rs.Fields("Avi-ID").Value
                                            rs2b.Fields("Hyresobjekt-ID").Value = rs.Fields("Hyresobjekt-ID").Value
                                            rs2b.Fields("Hyresgäst-ID").Value = rs.Fields("Hyresgäst-ID").Value
                                            rs2b.Fields("Fastighets-ID").Value = rs.Fields("Fastighets-ID").Value
                                            rs2b.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                                            rs2b.Fields("Avibelopp").Value = rs.Fields("Belopp").Value
                                            rs2b.Fields("Omsättning").Value = 0
                                            rs2b.Fields("Avinummer").Value = rs.Fields("Avinummer").Value
                                            rs2b.Fields("From").Value = rs.Fields("From").Value
                                            rs2b.Fields("Moms").Value = Fix(insatt2 + 0.5)
                                            rs2b.Fields("Momsbaseratpåbelopp").Value = rs.Fields("Belopp").Value
                                            rs2b.Fields("Period").Value = rs.Fields("Period").Value
                                            rs2b.Fields("Betaldatum").Value = rs.Fields("From").Value
                                            rs2b.Update()
                                            uteslut.Add(CStr(rs.Fields("Avi-ID").Value))
                                        Else
                                            If omsättning = rs.Fields("Belopp").Value Then
                                            Else
                                                rs2b.AddNew()
                                                rs2b.Fields("Avi-ID").Value = rs.Fields("Avi-ID").Value
                                                rs2b.Fields("Hyresobjekt-ID").Value = rs.Fields("Hyresobjekt-ID").Value
                                                rs2b.Fields("Hyresgäst-ID").Value = rs.Fields("Hyresgäst-ID").Value
                                                rs2b.Fields("Fastighets-ID").Value = rs.Fields("Fastighets-ID").Value
                                                rs2b.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                                                rs2b.Fields("Avibelopp").Value = omsättning
                                                rs2b.Fields("Omsättning").Value = 0
                                                rs2b.Fields("Avinummer").Value = rs.Fields("Avinummer").Value
                                                rs2b.Fields("From").Value = rs.Fields("From").Value
                                                rs2b.Fields("Moms").Value = Fix((((omsättning / rs.Fields("Belopp").Value) * insatt2) + 0.5))
                                                rs2b.Fields("Momsbaseratpåbelopp").Value = omsättning
                                                rs2b.Fields("Period").Value = rs.Fields("Period").Value
                                                rs2b.Fields("Betaldatum").Value = rs.Fields("From").Value
                                                rs2b.Update()
                                                uteslut.Add(CStr(rs.Fields("Avi-ID").Value))
                                            End If
                                        End If
                                    End If
                                ElseIf rs.Fields("From").Value >= datumet.From And rs.Fields("From").Value <= datumet.Tom And rs.Fields("Fullbetald").Value <> "____-__-__" Then
                                    If rs.Fields("Backad").Value = -1 And (rs.Fields("Fullbetald").Value >= datumet.From And rs.Fields("Fullbetald").Value <= datumet.Tom) Then
                                        rs2b.AddNew()
                                        rs2b.Fields("Avi-ID").Value = rs.Fields("Avi-ID").Value
                                        rs2b.Fields("Hyresobjekt-ID").Value = rs.Fields("Hyresobjekt-ID").Value
                                        rs2b.Fields("Hyresgäst-ID").Value = rs.Fields("Hyresgäst-ID").Value
                                        rs2b.Fields("Fastighets-ID").Value = rs.Fields("Fastighets-ID").Value
                                        rs2b.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                                        rs2b.Fields("Avibelopp").Value = rs.Fields("Belopp").Value
                                        rs2b.Fields("Avinummer").Value = rs.Fields("Avinummer").Value
                                        rs2b.Fields("From").Value = rs.Fields("From").Value
                                        rs2b.Fields("Moms").Value = insatt2
                                        rs2b.Fields("Momsbaseratpåbelopp").Value = rs.Fields("Belopp").Value
                                        rs2b.Fields("Period").Value = rs.Fields("Period").Value
                                        rs2b.Fields("Betaldatum").Value = ""
                                        rs2b.Update()

                                        rs2b.AddNew()
                                        rs2b.Fields("Avi-ID").Value = rs.Fields("Avi-ID").Value
                                        rs2b.Fields("Hyresobjekt-ID").Value = rs.Fields("Hyresobjekt-ID").Value
                                        rs2b.Fields("Hyresgäst-ID").Value = rs.Fields("Hyresgäst-ID").Value
                                        rs2b.Fields("Fastighets-ID").Value = rs.Fields("Fastighets-ID").Value
                                        rs2b.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                                        rs2b.Fields("Avibelopp").Value = rs.Fields("Belopp").Value * -1
                                        rs2b.Fields("Avinummer").Value = rs.Fields("Avinummer").Value
                                        rs2b.Fields("From").Value = rs.Fields("From").Value
                                        rs2b.Fields("Moms").Value = insatt2 * -1
                                        rs2b.Fields("Momsbaseratpåbelopp").Value = rs.Fields("Belopp").Value * -1
                                        rs2b.Fields("Period").Value = rs.Fields("Period").Value
                                        rs2b.Fields("Betaldatum").Value = rs.Fields("Fullbetald").Value
                                        rs2b.Update()
                                        uteslut.Add(CStr(rs.Fields("Avi-ID").Value))
                                    Else
                                        bakdelmoms = 0
                                        omsättning = 0
                                        insatt3 = 0
                                        selekt = "SELECT Avirader.[Avi-ID], Avirader.Datum, Avirader.Belopp1, Avirader.betalning, Avirader.kreditering"
                                        selekt = selekt & " FROM Avirader WHERE (((Avirader.[Avi-ID])=" & rs.Fields("Avi-ID").Value & ") AND ((Avirader.Datum)<'" & datumet.From & "') AND ((Avirader.betalning)=1) AND ((Avirader.ångrad)=0));"
                                        konton = New ADODB.Recordset
                                        konton.Open(selekt, conn, 2, 3)
                                        While konton.EOF = False
                                            omsättning = omsättning + konton.Fields("Belopp1").Value
                                            If omsättning <> 0 Then
                                                infattdatum = konton.Fields("Datum").Value
                                            End If
                                            konton.MoveNext()
                                        End While
                                        konton.Close()
                                        konton = Nothing

                                        selekt = "SELECT Avirader.[Avi-ID], Avirader.Datum, Avirader.Belopp1, Avirader.betalning, Avirader.kreditering"
                                        selekt = selekt & " FROM Avirader WHERE (((Avirader.[Avi-ID])=" & rs.Fields("Avi-ID").Value & ") AND ((Avirader.Datum)<'" & datumet.From & "') AND ((Avirader.kreditering)=1) AND ((Avirader.ångrad)=0));"
                                        konton = New ADODB.Recordset
                                        konton.Open(selekt, conn, 2, 3)
                                        While konton.EOF = False
                                            bakdelmoms = bakdelmoms + konton.Fields("Belopp1").Value
                                            konton.MoveNext()
                                        End While
                                        konton.Close()
                                        konton = Nothing

                                        If (rs.Fields("Belopp").Value - omsättning - bakdelmoms) > 0 Then
                                            ej = False
                                            selekt = "SELECT Avirader.[Avi-ID], Avirader.Datum, Avirader.Belopp1, Avirader.betalning, Avirader.kreditering"
                                            selekt = selekt & " FROM Avirader WHERE (((Avirader.[Avi-ID])=" & rs.Fields("Avi-ID").Value & ") AND (((Avirader.Datum)>='" & datumet.From & "') AND ((Avirader.Datum)<='" & datumet.Tom & "')) AND ((Avirader.kreditering)=1) AND ((Avirader.ångrad)=0));"
                                            konton = New ADODB.Recordset
                                            konton.Open(selekt, conn, 2, 3)
                                            While konton.EOF = False
                                                insatt3 = insatt3 + konton.Fields("Belopp1").Value
                                                konton.MoveNext()
                                            End While
                                            konton.Close()
                                            konton = Nothing
                                            ' For example, Belopp 6000 with 1000 paid before and
                                            ' 500 credited in range leaves 4500. With insatt2 1200
                                            ' the Moms is Fix(0.75 × 1200 + 0.5) = 900.
                                            If (rs.Fields("Belopp").Value - omsättning - bakdelmoms - insatt3) > 0 Then
                                                omsättning = rs.Fields("Belopp").Value - omsättning - bakdelmoms - insatt3
                                                rs2b.AddNew()
                                                rs2b.Fields("Avi-ID").Value = rs.Fields("Avi-ID").Value
                                                rs2b.Fields("Hyresobjekt-ID").Value = rs.Fields("Hyresobjekt-ID").Value
                                                rs2b.Fields("Hyresgäst-ID").Value = rs.Fields("Hyresgäst-ID").Value
                                                rs2b.Fields("Fastighets-ID").Value = rs.Fields("Fastighets-ID").Value
                                                rs2b.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                                                rs2b.Fields("Avibelopp").Value = omsättning
                                                rs2b.Fields("Avinummer").Value = rs.Fields("Avinummer").Value
                                                rs2b.Fields("From").Value = rs.Fields("From").Value
                                                rs2b.Fields("Moms").Value = Fix((((omsättning / rs.Fields("Belopp").Value) * insatt2) + 0.5))
                                                If insatt > 0 Then
                                                    rs2b.Fields("Momsbaseratpåbelopp").Value = omsättning
                                                Else
                                                    rs2b.Fields("Momsbaseratpåbelopp").Value = omsättning
                                                End If
                                                rs2b.Fields("Period").Value = rs.Fields("Period").Value
                                                rs2b.Fields("Betaldatum").Value = ""
                                                rs2b.Update()
                                                uteslut.Add(CStr(rs.Fields("Avi-ID").Value))
                                            End If
                                        End If
                                    End If
                                ElseIf rs.Fields("From").Value < datumet.From And rs.Fields("Backad").Value = -1 Then
                                    If rs.Fields("Fullbetald").Value >= datumet.From And rs.Fields("Fullbetald").Value <= datumet.Tom Then
                                        rs2b.AddNew()
                                        rs2b.Fields("Avi-ID").Value = rs.Fields("Avi-ID").Value
                                        rs2b.Fields("Hyresobjekt-ID").Value = rs.Fields("Hyresobjekt-ID").Value
                                        rs2b.Fields("Hyresgäst-ID").Value = rs.Fields("Hyresgäst-ID").Value
                                        rs2b.Fields("Fastighets-ID").Value = rs.Fields("Fastighets-ID").Value
                                        rs2b.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                                        rs2b.Fields("Avibelopp").Value = rs.Fields("Belopp").Value * -1
                                        rs2b.Fields("Avinummer").Value = rs.Fields("Avinummer").Value
                                        rs2b.Fields("From").Value = rs.Fields("From").Value
                                        rs2b.Fields("Moms").Value = Fix(((rs.Fields("Belopp").Value * 0.2) + 0.5)) * -1
                                        rs2b.Fields("Momsbaseratpåbelopp").Value = rs.Fields("Belopp").Value * -1
                                        rs2b.Fields("Period").Value = rs.Fields("Period").Value
                                        rs2b.Fields("Betaldatum").Value = ""
                                        rs2b.Update()
                                        uteslut.Add(CStr(rs.Fields("Avi-ID").Value))
                                    End If
                                End If
                                ' Fallback row for an in-range notice already settled before the
                                ' range, with Moms 0 as in Print_Resklista.
                                If ej = True Then
                                    rs2b.AddNew()
                                    rs2b.Fields("Avi-ID").Value = rs.Fields("Avi-ID").Value
                                    rs2b.Fields("Hyresobjekt-ID").Value = rs.Fields("Hyresobjekt-ID").Value
                                    rs2b.Fields("Hyresgäst-ID").Value = rs.Fields("Hyresgäst-ID").Value
                                    rs2b.Fields("Fastighets-ID").Value = rs.Fields("Fastighets-ID").Value
                                    rs2b.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                                    rs2b.Fields("Avibelopp").Value = rs.Fields("Belopp").Value
                                    rs2b.Fields("Avinummer").Value = rs.Fields("Avinummer").Value
                                    rs2b.Fields("From").Value = rs.Fields("From").Value
                                    rs2b.Fields("Moms").Value = omsättning

                                    If insatt > 0 Then
                                        rs2b.Fields("Momsbaseratpåbelopp").Value = insatt
                                    Else
                                        rs2b.Fields("Momsbaseratpåbelopp").Value = rs.Fields("Belopp").Value
                                    End If

                                    rs2b.Fields("Period").Value = rs.Fields("Period").Value
                                    rs2b.Fields("Betaldatum").Value = infattdatum
                                    rs2b.Update()
                                    uteslut.Add(CStr(rs.Fields("Avi-ID").Value))
                                End If
                            End If
                        End If

                        rs.MoveNext()
                    End While
                    rs2b.Close()
                    rs2b = Nothing

                    selekt = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn AS [Ägarnamn], Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS [HONamn], Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn AS [HGNamn], MomsAvier.[Avi-ID], MomsAvier.Avinummer, MomsAvier.Avibelopp, MomsAvier.Omsättning, MomsAvier.Moms, MomsAvier.Period, MomsAvier.[From], MomsAvier.Betaldatum, MomsAvier.Momsbaseratpåbelopp"
                    selekt = selekt & " FROM ((((MomsAvier INNER JOIN Hyresobjekt ON MomsAvier.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON MomsAvier.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON MomsAvier.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Avier ON MomsAvier.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Hyresgäster ON MomsAvier.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
                    selekt = selekt & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn;"

                    ' konton is reused only to see whether Momsavier produced any joined row; the
                    ' data is loaded through OleDb as in Print_Resklista.
                    konton = New ADODB.Recordset
                    konton.Open(selekt, conn, 2, 3)
                    If konton.EOF = False Then
                        Dim myconn As New OleDbConnection(conn.ConnectionString)
                        Dim da As New System.Data.OleDb.OleDbDataAdapter(selekt, myconn)

                        da.Fill(myds)


                        rap.Conn = conn
                        rap.datum = datumet
                        rap.progsetting = progsettings
                        rap.progversion = myver
                        rap.DataSource = myds
                        rap.DataMember = myds.Tables(0).TableName
                        rap.Run()
                    Else
                        ' Momsavier produced no joined row, so there is nothing to deliver.
                        Prefix = "1:"
                    End If
                Else
                    ' No notice matched the stored query.
                    Prefix = "1:"
                End If
                ' rs is closed here on the normal path, and konton goes through StängRecordset.
                rs.Close()
                rs = Nothing
                StängRecordset(konton)
                konton = Nothing
                ' Without a report the delivery block is skipped, but the schedule date below is
                ' still advanced.
                If Prefix = "1:" Then
                    rap = Nothing
                End If
                ' Mail delivery: the PDF is named after Rapport and written in the folder holding
                ' the executing assembly, replacing any earlier file of that name. It is then sent
                ' to the address in mottagare.
                If rs2("media").Value = "epost" And rap Is Nothing = False Then
                    ' Location is the assembly file's path, so the Parent of a DirectoryInfo built
                    ' on it is the containing folder.
                    Dim apppath = System.Reflection.Assembly.GetExecutingAssembly().Location
                    Dim d = New IO.DirectoryInfo(apppath)
                    apppath = d.Parent.FullName
                    If IO.File.Exists(apppath & "\" & rs2("Rapport").Value & ".pdf") = True Then
                        IO.File.Delete(apppath & "\" & rs2("Rapport").Value & ".pdf")
                    End If
                    pdfe.Export(rap.Document, apppath & "\" & rs2("Rapport").Value & ".pdf")
                    Dim mittmeddel As String = ""
                    Dim cc As New cl_skapa.Class1
                    cc.Conn = conn
                    cc.progsetting = progsettings
                    mittmeddel = cc.SendEmailDirect(apppath & "\" & rs2("Rapport").Value & ".pdf", rs2("Rapport").Value, rs2("mottagare").Value, progsettings.portalförvaltar_namn, progsettings.portalförvaltar_epost, "Rapport " & rs2("Rapport").Value, False, -1)
                    ' A reply containing FEL! is returned as 0: plus the reply, and Exit Function
                    ' leaves the schedule date and rs2 as they are.
                    If mittmeddel.IndexOf("FEL!") > -1 Then
                        PrintRapport = "0:" & mittmeddel
                        Exit Function
                    End If
                ElseIf rs2("media").Value = "skriv" And rap Is Nothing = False Then
                    rap.Document.Printer.PrinterName = rs2("mottagare").Value
                    GrapeCity.ActiveReports.PrintExtension.Print(rap.Document, False, False)
                ElseIf rs2("media").Value = "porta" And rap Is Nothing = False And progsettings.harförvaltarportal = True Then
                    Dim apppath = System.Reflection.Assembly.GetExecutingAssembly().Location
                    Dim d = New IO.DirectoryInfo(apppath)
                    Dim filename As String = ""
                    Dim cc As New cl_skapa.Class1
                    apppath = d.Parent.FullName
                    ' With ersätt = 0 the file name gets the short date and an unpadded time
                    ' appended, so 9:05:07 gives "957"; otherwise the plain name is reused. In
                    ' both cases an existing file of that name is deleted before export.
                    If rs2("ersätt").Value = 0 Then
                        filename = cc.Replaceåäö(rs2("Rapport").Value) & "_" & Now.ToShortDateString & "_" & Now.Hour & Now.Minute & Now.Second
                    Else
                        filename = cc.Replaceåäö(rs2("Rapport").Value)
                    End If
                    If IO.File.Exists(apppath & "\" & filename & ".pdf") = True Then
                        IO.File.Delete(apppath & "\" & filename & ".pdf")
                    End If
                    pdfe.Export(rap.Document, apppath & "\" & filename & ".pdf")
                    Dim mittmeddel As String = ""
                    cc.Conn = conn
                    cc.progsetting = progsettings
                    mittmeddel = cc.send_förvaltarportal_dokument(apppath & "\" & filename & ".pdf", rs2("visningsnamn").Value, rs2("mottagare").Value, rs2("mapp").Value, rs2("ersätt").Value)
                    ' The upload counts as failed unless the reply contains "Uppladdningen
                    ' lyckades". A failure returns 0: with the reply and leaves the schedule date
                    ' unchanged.
                    If mittmeddel.IndexOf("Uppladdningen lyckades") = -1 Then
                        PrintRapport = "0:" & mittmeddel
                        Exit Function
                    End If

                End If

                ' Moves the schedule's Datum past today according to intervall. "Dagligen" steps
                ' one day at a time until Datum's short date text is later than today's. The
                ' comparison is on text, so it follows the calendar only for a year-first,
                ' fixed-width format.
                If rs2("intervall").Value = "Dagligen" Then
                    While CDate(rs2("Datum").Value).ToShortDateString <= Now.ToShortDateString
                        rs2("Datum").Value = CDate(rs2("Datum").Value).AddDays(1).ToShortDateString
                    End While
                    rs2.Update()
                ElseIf CStr(rs2("intervall").Value).Substring(0, 4) = "Var=" Then
                    Dim varje As Integer = CStr(rs2("intervall").Value).Substring(4, CStr(rs2("intervall").Value).Length - 4)
                    While CDate(rs2("Datum").Value).ToShortDateString <= Now.ToShortDateString
                        rs2("Datum").Value = CDate(rs2("Datum").Value).AddDays(varje).ToShortDateString
                    End While
                    rs2.Update()
                ElseIf CStr(rs2("intervall").Value).IndexOf("Vecka=") > -1 Then
                    Dim dagen As Integer = CStr(rs2("intervall").Value).Substring(6, CStr(rs2("intervall").Value).Length - 6)
                    Dim nuvarandedatum As Date = CDate(rs2("Datum").Value)
                    If nuvarandedatum < Now.Date Then nuvarandedatum = Now.Date

                    ' Tries the seven following days, and for D between 0 and 6 exactly one
                    ' matches. For example, starting on a Wednesday (3) with D = 1, t = 5 lands on
                    ' the next Monday. A D outside 0 to 6 leaves Datum unchanged.
                    For t = 1 To 7
                        If CInt(nuvarandedatum.AddDays(t).DayOfWeek) = dagen Then
                            rs2("Datum").Value = nuvarandedatum.AddDays(t).ToShortDateString
                        End If
                    Next
                    rs2.Update()
                ElseIf CStr(rs2("intervall").Value).Substring(0, 4) = "Dag=" Then
                    Dim dagen As Integer = CStr(rs2("intervall").Value).Substring(4, CStr(rs2("intervall").Value).Length - 4)
                    Dim nuvarandedatum As Date = CDate(rs2("Datum").Value)
                    If dagen = -1 Then
                        nuvarandedatum = nuvarandedatum.AddMonths(1)
                        nuvarandedatum = CDate(nuvarandedatum.ToShortDateString.Substring(0, 8) & "01")
                        rs2("Datum").Value = nuvarandedatum.ToShortDateString
                    ElseIf dagen = 0 Then
                        nuvarandedatum = nuvarandedatum.AddMonths(1)
                        nuvarandedatum = CDate(nuvarandedatum.ToShortDateString.Substring(0, 8) & Date.DaysInMonth(nuvarandedatum.Year, nuvarandedatum.Month).ToString)
                        rs2("Datum").Value = nuvarandedatum.ToShortDateString
                    Else
                        ' AddMonths clamps a 31st to the next month's last day, so the month is
                        ' right before the day number is replaced.
                        nuvarandedatum = nuvarandedatum.AddMonths(1)
                        ' A day number beyond the length of the next month gives its last day.
                        nuvarandedatum = CDate(nuvarandedatum.ToShortDateString.Substring(0, 8) & Math.Min(dagen, Date.DaysInMonth(nuvarandedatum.Year, nuvarandedatum.Month)).ToString)
                        rs2("Datum").Value = nuvarandedatum.ToShortDateString
                    End If
                    rs2.Update()
                End If

                ' Normal end: the schedule row is closed after its Update and the prefix is
                ' returned.
                rs2.Close()
                rs2 = Nothing
                Return Prefix
            Catch ex As Exception
                ' Any failure inside the Try, including errors from delivery or date parsing,
                ' returns 0: followed by the exception message.
                Return "0:" & ex.Message.ToString
            End Try
        Else
            ' No AutoGenRapporter row has this Auto-ID, so the recordset is closed and Nothing is
            ' returned below.
            rs2.Close()
            rs2 = Nothing
        End If
        Return Nothing

    End Function
End Class
