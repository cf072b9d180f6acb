' Builds a budget report of expected rent income per owner and property over a date range. It
' either returns the report as an ActiveReports section report or, for a scheduled row, delivers
' it by e-mail, printer or portal upload. Print_budget and PrintRapport both split the range into
' month-long windows and call Räknautkostnad once per owner or property and window. Räknautkostnad
' sums prorated agreement amounts, index and percentage additions and supplements into budgetcoll,
' keyed by owner, property and name. The entry point then clears and refills the Budgettabell
' table from budgetcoll, joins it to the owner and property tables, fills a DataSet and runs
' rep_budget on it. GetRapportSelektering must run before GetRapport, since GetRapport reads the
' selection control it creates.
Imports System.Reflection
Imports System.IO
Imports cl_skapa
Imports Rapporter.RapportData
Imports Rapporter
Imports GrapeCity.ActiveReports.Export.Pdf.Section

''' <summary>
''' The IRapportData members let a host fetch the selection control, description and name, and then
''' run GetRapport or PrintRapport. The instance keeps the selection control, connection and
''' agreement collection between those calls.
''' </summary>
Public Class BudgetReport
    Implements Rapporter.RapportData.IRapportData

    ''' <summary>
    ''' Program settings handed in by the host. Print_budget writes the report owner or property and
    ''' the scheduled-report fields into this object, and the selection control and rep_budget
    ''' receive the same instance.
    ''' </summary>
    Private myprog As cl_skapa.progsettings
    ''' <summary>
    ''' Created on the first GetRapportSelektering call and reused after that; GetRapport returns
    ''' Nothing while it is still unset.
    ''' </summary>
    Dim myselektering As Selkontroll
    Private connobj As ADODB.Connection
    Dim myavtcol As cl_skapa.AvtalCollection
    ''' <summary>
    ''' Version text set through the version property and passed on to rep_budget as progversion.
    ''' </summary>
    Dim myver As String
    ''' <summary>
    ''' Holds whatever is assigned to stegversion; that property's getter returns a fixed value
    ''' instead.
    ''' </summary>
    Dim mysteg As Integer
    Dim mytf As Boolean
    Dim mybrf As Boolean
    Dim mynyckel As String

    ''' <summary>
    ''' Collects the budgetitem rows of one whole run, across every window and every owner or
    ''' property. Räknautkostnad looks items up here and adds new ones, and the entry points copy
    ''' the list into Budgettabell. Each entry point starts with a new empty list.
    ''' </summary>
    Dim budgetcoll As ArrayList

    Public Function Print_budget(ByVal ägcoll As cl_skapa.ÄGCollection, ByVal fastcoll As cl_skapa.FastCollection, ByVal repdat As Rapporter.Rapportdatum, ByVal avtcol As cl_skapa.AvtalCollection) As GrapeCity.ActiveReports.SectionReport
        Dim datfrom As String = ""
        Dim rs As ADODB.Recordset
        Dim datum1 As String = ""
        Dim datum2 As String = ""
        Dim myreport As New rep_budget
        Dim mm As Integer = 0
        Dim diff As Double = 0
        Dim repds As System.Data.DataSet = New System.Data.DataSet
        Dim exists As Boolean = False
        Dim crlf As String = Chr(13) & Chr(10)
        Dim budgetitem As budgetitem = Nothing

        ' Stored because Räknautkostnad resolves agreement IDs through the Avtcol property, and
        ' rep_budget receives the same collection.
        Me.Avtcol = avtcol
        budgetcoll = New ArrayList
        ' Cleared so that the report owner or property stored in the loops below comes from this
        ' run's first entry.
        progsettings.rapportägare = Nothing
        progsettings.rapportfastighet = Nothing

        ' Budgettabell is a work table that every run empties and refills. This delete runs before
        ' the Try, so a failure here reaches the caller instead of showing the error message
        ' below.
        Conn.Execute("DELETE FROM Budgettabell")

        Try
            ' Only the collection that is not Nothing is checked, with ägcoll taking precedence,
            ' so fastcoll is ignored whenever ägcoll is given. An empty collection stops with a
            ' message. When both are Nothing, the run reaches the "nothing to print" branch
            ' further down.
            If ägcoll Is Nothing = False Then
                If ägcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & _
                   crlf & "Ni måste kryssa i minst en fastighetsägare Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation, "Fel")
                    Return Nothing
                End If
            ElseIf fastcoll Is Nothing = False Then
                If fastcoll.Count = 0 Then
                    MsgBox("Inget urval gjordes och ingen rapport kan visas." & _
                  crlf & "Ni måste kryssa i minst en fastighet Ni vill skriva ut rapporten för.", MsgBoxStyle.Exclamation, "Fel")
                    Return Nothing
                End If
            End If

            Dim rapportmottagare As String = "("

            ' For each owner the range is walked in windows of one month: each window ends the day
            ' before the same day of the next month. Example: a range from the 1st of one month to
            ' the last day of the third month gives three windows, each a full calendar month. The
            ' loop stops as soon as a window's end is past repdat.Tom, so a window that would end
            ' after Tom is not computed.
            If ägcoll Is Nothing = False Then
                For Each myÄgare As Fastägare In ägcoll
                    If progsettings.rapportägare Is Nothing = True Then progsettings.rapportägare = myÄgare
                    datum1 = repdat.From
                    ' datum2 is text and is compared with repdat.Tom as text in the Do Until. For
                    ' yyyy-mm-dd text, the form Räknautkostnad expects, that order matches date
                    ' order.
                    datum2 = CDate(datum1).AddMonths(1).AddDays(-1).ToShortDateString
                    Do Until datum2 > repdat.Tom
                        Räknautkostnad(myÄgare, Nothing, datum1, datum2)
                        ' The next window starts on the day after the previous one ended, so
                        ' windows neither overlap nor leave gaps.
                        datum1 = CDate(datum2).AddDays(1)
                        datum2 = CDate(datum1).AddMonths(1).AddDays(-1).ToShortDateString
                    Loop
                Next
            ElseIf fastcoll Is Nothing = False Then
                ' Same window walk as the owner branch, but the property is passed instead, so
                ' Räknautkostnad filters on the property ID.
                For Each myFast As Fastighet In fastcoll
                    If progsettings.rapportfastighet Is Nothing = True Then progsettings.rapportfastighet = myFast
                    datum1 = repdat.From
                    datum2 = CDate(datum1).AddMonths(1).AddDays(-1).ToShortDateString
                    Do Until datum2 > repdat.Tom
                        Räknautkostnad(Nothing, myFast, datum1, datum2)
                        datum1 = CDate(datum2).AddDays(1)
                        datum2 = CDate(datum1).AddMonths(1).AddDays(-1).ToShortDateString
                    Loop
                Next
            Else
                MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                Return Nothing
            End If

            ' These progsettings fields record this run for a scheduled report: the query, the
            ' range and a selection string. Example: owners 4 and 7 give "Ägare=4;7;", which
            ' PrintRapport splits on "=" and ";", skipping the empty piece after the last ";".
            progsettings.genereraautorapport_sql = "SELECT * FROM Budgettabell;"
            progsettings.genereraautorapport_dat = ""
            progsettings.genereraautorapport_from = repdat.From
            progsettings.genereraautorapport_tom = repdat.Tom
            progsettings.genereraautorapport_mottagare = rapportmottagare
            If ägcoll Is Nothing = False Then
                progsettings.genereraautorapport_selektion = "Ägare="
                For Each ägare As Fastägare In ägcoll
                    progsettings.genereraautorapport_selektion = progsettings.genereraautorapport_selektion & ägare.ID & ";"
                Next
            ElseIf fastcoll Is Nothing = False Then
                progsettings.genereraautorapport_selektion = "Fast="
                For Each Fast As Fastighet In fastcoll
                    progsettings.genereraautorapport_selektion = progsettings.genereraautorapport_selektion & Fast.ID & ";"
                Next
            End If

            ' Both fields end up holding the passed collections, so the one that was not chosen
            ' for this run is Nothing.
            progsettings.genereraautorapport_ägcoll = New ÄGCollection
            progsettings.genereraautorapport_fastcoll = New FastCollection
            Try
                progsettings.genereraautorapport_ägcoll = ägcoll
            Catch ex As Exception

            End Try

            Try
                progsettings.genereraautorapport_fastcoll = fastcoll
            Catch ex As Exception

            End Try


            ' Opened with a dynamic cursor and optimistic locking (ADODB values 2 and 3), so
            ' AddNew and Update can write rows. Each budgetitem becomes exactly one Budgettabell
            ' row.
            rs = New ADODB.Recordset
            rs.Open("SELECT * FROM Budgettabell;", Conn, 2, 3)

            For Each budgetitem In budgetcoll
                rs.AddNew()
                rs.Fields("ägid").Value = budgetitem.ägid
                rs.Fields("fastid").Value = budgetitem.fastid
                rs.Fields("Namn").Value = budgetitem.Namn
                rs.Fields("Summa").Value = budgetitem.Summa
                rs.Fields("outhyrt").Value = budgetitem.outhyrt
                rs.Fields("Moms").Value = budgetitem.Moms
                rs.Update()
            Next
            rs.Close()
            rs = Nothing

            ' In autoreport mode the run only needs Budgettabell filled and the settings above
            ' recorded, so no report is built and Nothing is returned.
            If progsettings.genereraautorapport = True Then
                Return Nothing
            End If


            ' The inner joins keep only Budgettabell rows whose ägid and fastid match an existing
            ' owner and property. Rows are sorted by owner name, then property number and name,
            ' then budget name; rep_budget receives them in that order.
            datfrom = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Budgettabell.Namn AS KatNamn, Budgettabell.Summa, Budgettabell.Moms, Budgettabell.outhyrt"
            datfrom = datfrom & " FROM (Budgettabell INNER JOIN Fastighetsägare ON Budgettabell.ägid = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Fastigheter ON Budgettabell.fastid = Fastigheter.[Fastighets-ID]"
            datfrom = datfrom & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Budgettabell.Namn;"

            ' This recordset only tests whether the query returns at least one row. The report's
            ' data comes from the OleDb adapter below, which runs the same query over the same
            ' connection string.
            rs = New ADODB.Recordset
            rs.Open(datfrom, Conn, 2, 3)
            Dim harrader As Boolean = Not rs.EOF
            rs.Close()
            rs = Nothing
            If harrader = True Then
                ' A separate OleDb connection is built from the ADODB connection string because
                ' DataAdapter.Fill needs an ADO.NET connection. Fill opens and closes that
                ' connection itself.
                Dim mysqlconn As System.Data.OleDb.OleDbConnection = New System.Data.OleDb.OleDbConnection(Conn.ConnectionString)
                Dim repAdapt As System.Data.OleDb.OleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter(datfrom, mysqlconn)
                repAdapt.Fill(repds)
                ' rep_budget receives the connection, settings, range, version and agreements
                ' alongside the DataSet. DataMember names the single table that Fill created.
                myreport.Conn = Conn
                myreport.progsettings = progsettings
                myreport.datum = repdat
                myreport.progversion = myver
                myreport.AvtColl = Avtcol
                myreport.DataSource = repds
                myreport.DataMember = repds.Tables(0).TableName
                ' Run lays out the pages now, so the caller receives a finished document.
                myreport.Run()

                Return myreport
            Else
                MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                Return Nothing
            End If
        Catch
            MsgBox("Ett fel uppstod när rapporten skulle skrivas ut.", MsgBoxStyle.Critical, "Skriv ut")
            Return Nothing
        End Try


    End Function

    ''' <summary>
    ''' Adds one period fr..tm into budgetcoll for one owner or one property. fr and tm are
    ''' yyyy-mm-dd text, with tm the period's last day. Only the ID of äg or fast is read. An
    ''' exception ends the period and goes on to the caller, whose error handling ends the run.
    ''' </summary>
    Private Function Räknautkostnad(ByVal äg As Fastägare, ByVal fast As Fastighet, ByVal fr As String, ByVal tm As String)
        ' Works in three passes over the window fr..tm. First it reads each selected rental object
        ' and prorates every agreement row for that object into the object's category item, adding
        ' the index and percentage items once per agreement. Last it adds the supplements of every
        ' agreement it met. Items are matched on owner ID, property ID and name, so one name on
        ' one property keeps adding up across windows and objects.
        Dim mysql As String = ""
        Dim rs2 As ADODB.Recordset
        Dim rs As ADODB.Recordset
        Dim budgetitem As budgetitem
        Dim exists As Boolean = False
        Dim mm As Integer = 0
        Dim diff As Double = 0
        Dim kostdiff As Double = 0
        Dim myavt As avtal = Nothing
        ' One calculator serves both the index and the percentage amounts; its Conn is set again
        ' before each use.
        Dim myindex As IndexCalculator = New IndexCalculator
        Dim beloppdelat As Boolean = False
        ' Agreements already handled in this window. An agreement with several rows, or one
        ' reached more than once, gets its index, percentage and supplement amounts only once per
        ' window.
        Dim avtlista As cl_skapa.AvtalCollection = Nothing

        Try
            avtlista = New AvtalCollection
            'hämta alla hyresobjekt som berörs
            mysql = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[Hyresobjekt-ID], Hyresobjekt.Hyra, Kategorier.KategoriNamn, Kategorier.[Kategori-ID]"
            mysql = mysql & " FROM ((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
            mysql = mysql & " WHERE (Hyresobjekt.Tom >= '" & Now.ToShortDateString & "' OR Hyresobjekt.Tom = '____-__-__')"
            mysql = mysql & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Kategorier.KategoriNamn;"

            ' The branches below differ only in the WHERE clause. An owner or property ID other
            ' than -1 restricts the rows to that owner or property, and -1 keeps all objects. The
            ' Tom filter uses today's date rather than the window, so an object that ended before
            ' today is left out even for past windows.
            If äg Is Nothing = False Then
                If progsettings.CurrentUser Is Nothing = False Then
                    If äg.ID <> -1 Then
                        mysql = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[Hyresobjekt-ID], Hyresobjekt.Hyra, Kategorier.KategoriNamn, Kategorier.[Kategori-ID]"
                        mysql = mysql & " FROM ((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
                        mysql = mysql & " WHERE (((Fastighetsägare.[Fastighetsägare-ID])=" & äg.ID & ") AND (Hyresobjekt.Tom >= '" & Now.ToShortDateString & "' OR Hyresobjekt.Tom = '____-__-__'))"
                        mysql = mysql & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Kategorier.KategoriNamn;"
                    Else
                        mysql = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[Hyresobjekt-ID], Hyresobjekt.Hyra, Kategorier.KategoriNamn, Kategorier.[Kategori-ID]"
                        mysql = mysql & " FROM ((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
                        mysql = mysql & " WHERE (Hyresobjekt.Tom >= '" & Now.ToShortDateString & "' OR Hyresobjekt.Tom = '____-__-__')"
                        mysql = mysql & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Kategorier.KategoriNamn;"
                    End If
                Else
                    If äg.ID <> -1 Then
                        mysql = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[Hyresobjekt-ID], Hyresobjekt.Hyra, Kategorier.KategoriNamn, Kategorier.[Kategori-ID]"
                        mysql = mysql & " FROM ((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
                        mysql = mysql & " WHERE (((Fastighetsägare.[Fastighetsägare-ID])=" & äg.ID & ") AND (Hyresobjekt.Tom >= '" & Now.ToShortDateString & "' OR Hyresobjekt.Tom = '____-__-__'))"
                        mysql = mysql & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Kategorier.KategoriNamn;"
                    End If
                End If
            ElseIf fast Is Nothing = False Then
                If progsettings.CurrentUser Is Nothing = False Then
                    If fast.ID <> -1 Then
                        mysql = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[Hyresobjekt-ID], Hyresobjekt.Hyra, Kategorier.KategoriNamn, Kategorier.[Kategori-ID]"
                        mysql = mysql & " FROM ((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
                        mysql = mysql & " WHERE (((Fastigheter.[Fastighets-ID])=" & fast.ID & ") AND (Hyresobjekt.Tom >= '" & Now.ToShortDateString & "' OR Hyresobjekt.Tom = '____-__-__'))"
                        mysql = mysql & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Kategorier.KategoriNamn;"
                    Else
                        mysql = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[Hyresobjekt-ID], Hyresobjekt.Hyra, Kategorier.KategoriNamn, Kategorier.[Kategori-ID]"
                        mysql = mysql & " FROM ((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
                        mysql = mysql & " WHERE (Hyresobjekt.Tom >= '" & Now.ToShortDateString & "' OR Hyresobjekt.Tom = '____-__-__')"
                        mysql = mysql & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Kategorier.KategoriNamn;"
                    End If
                Else
                    If fast.ID <> -1 Then
                        mysql = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.[Hyresobjekt-ID], Hyresobjekt.Hyra, Kategorier.KategoriNamn, Kategorier.[Kategori-ID]"
                        mysql = mysql & " FROM ((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
                        mysql = mysql & " WHERE (((Fastigheter.[Fastighets-ID])=" & fast.ID & ") AND (Hyresobjekt.Tom >= '" & Now.ToShortDateString & "' OR Hyresobjekt.Tom = '____-__-__'))"
                        mysql = mysql & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Kategorier.KategoriNamn;"
                    End If
                End If
            End If
            rs = New ADODB.Recordset
            rs.Open(mysql, Conn, 2, 3)
            Do Until rs.EOF = True
                ' The new item is keyed by owner, property and category name. Setting exists to
                ' True marks it as not yet in budgetcoll.
                budgetitem = New budgetitem
                budgetitem.ägid = rs.Fields("Fastighetsägare-ID").Value
                budgetitem.fastid = rs.Fields("Fastighets-ID").Value
                budgetitem.Namn = rs.Fields("KategoriNamn").Value
                exists = True
                If budgetitem.Namn = "Lokal" Then exists = True
                ' A match already in budgetcoll replaces the new item, and setting exists to False
                ' stops it being added a second time. Example: two objects of the same category on
                ' one property share one item, and its Summa holds both.
                For Each mybudgetitem As budgetitem In budgetcoll
                    If mybudgetitem.ägid = rs.Fields("Fastighetsägare-ID").Value And mybudgetitem.fastid = rs.Fields("Fastighets-ID").Value And mybudgetitem.Namn = rs.Fields("KategoriNamn").Value Then
                        budgetitem = mybudgetitem
                        exists = False
                        Exit For
                    End If
                Next

                '1. Hitta alla avtal som berör hyresobjektet
                mysql = "SELECT Avtal.[Hyresobjekt-ID], Avtal.[Avtals-ID], Avtal.Månader, Avtal.Fromdatum AS Avtfrom, Avtal.Tomdatum AS Avttom, Avtalsrader.Belopp, Avtalsrader.Fromdatum, Avtalsrader.Tomdatum, Avtalsrader.Moms, Avtalsrader.Momssats"
                mysql = mysql & " FROM Avtal INNER JOIN Avtalsrader ON Avtal.[Avtals-ID] = Avtalsrader.[Avtals-ID]"
                ' Selects agreement rows where both the agreement and the row start on or before
                ' tm and end on or after fr or have the open end, so they overlap the window.
                ' Single quotes in fr and tm are doubled for the SQL literal.
                mysql = mysql & " WHERE (((Avtal.[Hyresobjekt-ID])=" & rs.Fields("Hyresobjekt-ID").Value & ") AND ((Avtal.Fromdatum)<='" & tm.Replace("'", "''") & "') AND ((Avtal.Tomdatum)>='" & fr.Replace("'", "''") & "' Or (Avtal.Tomdatum)='____-__-__') AND ((Avtalsrader.Fromdatum)<='" & tm.Replace("'", "''") & "') AND ((Avtalsrader.Tomdatum)>='" & fr.Replace("'", "''") & "' Or (Avtalsrader.Tomdatum)='____-__-__'));"

                rs2 = New ADODB.Recordset
                rs2.Open(mysql, Conn, 2, 3)
                ' With no agreement rows in the window the object counts as not let, and the Else
                ' branch adds one twelfth of its Hyra to outhyrt.
                If rs2.EOF = False Then
                    Do Until rs2.EOF = True
                        If rs2.Fields("Avtals-ID").Value Is DBNull.Value = False Then
                            myavt = Nothing
                            ' A monthly amount is Belopp divided by Månader. It is scaled by the
                            ' days covered over the days in the window, taken from the day part of
                            ' tm, since tm is a month's last day. This first case is a row lying
                            ' inside the window, starting after fr and ending after fr but no
                            ' later than tm.
                            If rs2.Fields("Fromdatum").Value > fr And rs2.Fields("Fromdatum").Value < tm And rs2.Fields("Tomdatum").Value > fr And rs2.Fields("Tomdatum").Value <= tm And rs2.Fields("Tomdatum").Value <> "____-__-__" Then
                                mm = DateDiff(DateInterval.Day, CDate(rs2.Fields("Fromdatum").Value), CDate(rs2.Fields("Tomdatum").Value)) + 1
                                diff = rs2.Fields("Belopp").Value / rs2.Fields("Månader").Value * (mm / Val(tm.Substring(8, 2)))
                            ElseIf rs2.Fields("Fromdatum").Value > fr And rs2.Fields("Fromdatum").Value < tm And (rs2.Fields("Tomdatum").Value > tm Or rs2.Fields("Tomdatum").Value = "____-__-__") Then
                                mm = DateDiff(DateInterval.Day, CDate(rs2.Fields("Fromdatum").Value), CDate(tm)) + 1
                                diff = rs2.Fields("Belopp").Value / rs2.Fields("Månader").Value * (mm / Val(tm.Substring(8, 2)))
                            ElseIf rs2.Fields("Tomdatum").Value >= fr And rs2.Fields("Tomdatum").Value < tm And rs2.Fields("Tomdatum").Value <> "____-__-__" And rs2.Fields("Fromdatum").Value <= fr Then
                                mm = DateDiff(DateInterval.Day, CDate(fr), CDate(rs2.Fields("Tomdatum").Value)) + 1
                                diff = rs2.Fields("Belopp").Value / rs2.Fields("Månader").Value * (mm / Val(tm.Substring(8, 2)))
                            ElseIf (rs2.Fields("Tomdatum").Value >= tm Or rs2.Fields("Tomdatum").Value = "____-__-__") And rs2.Fields("fromdatum").Value <= fr Then
                                diff = rs2.Fields("Belopp").Value / rs2.Fields("Månader").Value
                            Else
                                diff = 0
                            End If
                            budgetitem.Summa = budgetitem.Summa + diff
                            ' VAT is the prorated amount times Momssats as a percentage. Example:
                            ' 666.67 at a Momssats of 25 adds 166.67 to Moms.
                            budgetitem.Moms = budgetitem.Moms + (diff * (rs2.Fields("Momssats").Value / 100))
                            ' A new category item enters budgetcoll with its first agreement row.
                            ' exists is then cleared so later rows of this object add into the
                            ' same item.
                            If exists = True Then
                                budgetcoll.Add(budgetitem)
                                exists = False
                            Else

                            End If
                            'höj hyrorna enligt index
                            myavt = Avtcol.GetObjektFromID(rs2.Fields("Avtals-ID").Value)
                            If avtlista.IndexOf(myavt) < 0 Then
                                avtlista.Add(myavt)
                                ' The category item is kept aside so it can be restored after the
                                ' index and percentage items below have been worked on.
                                Dim kategoriitem As budgetitem = budgetitem
                                ' Räknauttillägg gives the index addition at tm, which is divided
                                ' by this row's Månader. The result is prorated by the index's own
                                ' from..tom against the window, using the same four cases as
                                ' above. When no case fits, diff stays 0 and a zero amount is
                                ' added.
                                If myavt.index Is Nothing = False Then
                                    diff = 0
                                    budgetitem = New budgetitem
                                    budgetitem.ägid = rs.Fields("Fastighetsägare-ID").Value
                                    budgetitem.fastid = rs.Fields("Fastighets-ID").Value
                                    budgetitem.Namn = "Index tillägg"
                                    exists = True
                                    ' Same find-or-add as for categories, keyed on the fixed name
                                    ' "Index tillägg", so all indexed agreements of one property
                                    ' share a single item.
                                    For Each mybudgetitem As budgetitem In budgetcoll
                                        If mybudgetitem.ägid = rs.Fields("Fastighetsägare-ID").Value And mybudgetitem.fastid = rs.Fields("Fastighets-ID").Value And mybudgetitem.Namn = "Index tillägg" Then
                                            budgetitem = mybudgetitem
                                            exists = False
                                            Exit For
                                        End If
                                    Next
                                    myindex.Conn = Conn
                                    kostdiff = myindex.Räknauttillägg(myavt.index, tm)
                                    If myavt.index.from > fr And myavt.index.from < tm And myavt.index.tom > fr And myavt.index.tom < tm And myavt.index.tom <> "____-__-__" Then
                                        mm = DateDiff(DateInterval.Day, CDate(myavt.index.from), CDate(myavt.index.tom)) + 1
                                        diff = kostdiff / rs2.Fields("Månader").Value * (mm / Val(tm.ToString.Substring(8, 2)))
                                    ElseIf myavt.index.from > fr And myavt.index.from < tm And (myavt.index.tom > tm Or myavt.index.tom = "____-__-__") Then
                                        mm = DateDiff(DateInterval.Day, CDate(myavt.index.from), CDate(tm)) + 1
                                        diff = kostdiff / rs2.Fields("Månader").Value * (mm / Val(tm.ToString.Substring(8, 2)))
                                    ElseIf myavt.index.tom >= fr And myavt.index.tom < tm And myavt.index.tom <> "____-__-__" And myavt.index.from <= fr Then
                                        mm = DateDiff(DateInterval.Day, CDate(fr), CDate(myavt.index.tom)) + 1
                                        diff = kostdiff / rs2.Fields("Månader").Value * (mm / Val(tm.ToString.Substring(8, 2)))
                                    ElseIf (myavt.index.tom >= tm Or myavt.index.tom = "____-__-__") And myavt.index.from <= fr Then
                                        diff = kostdiff / rs2.Fields("Månader").Value
                                    End If
                                    budgetitem.Summa = budgetitem.Summa + diff
                                    budgetitem.Moms = budgetitem.Moms + (diff * (rs2.Fields("Momssats").Value / 100))
                                    If exists = True Then budgetcoll.Add(budgetitem)
                                End If

                                ' Räknautprocenttillägg is called with today's date rather than
                                ' the window. Its result is divided by the agreement's månader and
                                ' prorated by the agreement's From..Tom. When no case fits,
                                ' beloppdelat keeps the percentage item unchanged and out of
                                ' budgetcoll.
                                If myavt.procuppr Is Nothing = False Then

                                    diff = 0
                                    budgetitem = New budgetitem
                                    budgetitem.ägid = rs.Fields("Fastighetsägare-ID").Value
                                    budgetitem.fastid = rs.Fields("Fastighets-ID").Value
                                    budgetitem.Namn = "Procentuellt tillägg"
                                    exists = True
                                    For Each mybudgetitem As budgetitem In budgetcoll
                                        ' Keyed on the fixed name "Procentuellt tillägg", so every
                                        ' agreement with a percentage addition on one property
                                        ' adds into the same item.
                                        If mybudgetitem.ägid = rs.Fields("Fastighetsägare-ID").Value And mybudgetitem.fastid = rs.Fields("Fastighets-ID").Value And mybudgetitem.Namn = "Procentuellt tillägg" Then
                                            budgetitem = mybudgetitem
                                            exists = False
                                            Exit For
                                        End If
                                    Next
                                    beloppdelat = False
                                    myindex.Conn = Conn
                                    kostdiff = myindex.Räknautprocenttillägg(myavt, Now.ToShortDateString)
                                    If myavt.From > fr.ToString And myavt.From < tm.ToString And myavt.Tom > fr.ToString And myavt.Tom < tm.ToString And myavt.Tom <> "____-__-__" Then
                                        mm = DateDiff(DateInterval.Day, CDate(myavt.From), CDate(myavt.Tom)) + 1
                                        diff = kostdiff / myavt.månader * (mm / Val(tm.ToString.Substring(8, 2)))
                                    ElseIf myavt.From > fr.ToString And myavt.From < tm.ToString And (myavt.Tom > tm.ToString Or myavt.Tom = "____-__-__") Then
                                        mm = DateDiff(DateInterval.Day, CDate(myavt.From), CDate(tm)) + 1
                                        diff = kostdiff / myavt.månader * (mm / Val(tm.ToString.Substring(8, 2)))
                                    ElseIf myavt.Tom >= fr.ToString And myavt.Tom < tm.ToString And myavt.Tom <> "____-__-__" And myavt.From <= fr.ToString Then
                                        mm = DateDiff(DateInterval.Day, CDate(fr), CDate(myavt.Tom)) + 1
                                        diff = kostdiff / myavt.månader * (mm / Val(tm.ToString.Substring(8, 2)))
                                    ElseIf (myavt.Tom >= tm.ToString Or myavt.Tom = "____-__-__") And myavt.From <= fr.ToString Then
                                        diff = kostdiff / myavt.månader
                                    Else
                                        beloppdelat = True
                                    End If
                                    If beloppdelat = False Then
                                        kostdiff = diff
                                        budgetitem.Summa = budgetitem.Summa + diff
                                        budgetitem.Moms = budgetitem.Moms + (diff * (rs2.Fields("Momssats").Value / 100))
                                        If exists = True Then budgetcoll.Add(budgetitem)
                                    End If
                                End If
                                ' Restores the category item and marks it as already in
                                ' budgetcoll, so any further agreement rows of this object add to
                                ' it again.
                                budgetitem = kategoriitem
                                exists = False
                            End If
                        End If
                        rs2.MoveNext()
                    Loop
                Else
                    ' Hyra is split evenly over twelve, so each window without agreement rows adds
                    ' one twelfth.
                    budgetitem.outhyrt = budgetitem.outhyrt + (rs.Fields("Hyra").Value / 12)
                    If exists = True Then budgetcoll.Add(budgetitem)
                End If
                ' rs2 is closed for every object, whether or not it returned agreement rows,
                ' before moving to the next object.
                rs2.Close()
                rs2 = Nothing
                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing

            'Hämta alla tillägg som berör avtalet
            For Each myavt In avtlista
                mysql = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Tilläggskoder.Namn AS Kodnamn, Tillägg.Belopp, Tillägg.Momssats, Tillägg.Fromdatum, Tillägg.Tomdatum, Tillägg.Engångsbelopp, Avtal.Månader"
                mysql = mysql & " FROM ((((Tillägg INNER JOIN Avtal ON Tillägg.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Tilläggskoder ON Tillägg.[Kod-ID] = Tilläggskoder.[Kod-ID]"
                ' Selects supplement rows that start on or before tm and end on or after fr or
                ' have the open end, joined back to owner, property and code name. The item name
                ' is the code name, so each supplement code adds up per property.
                mysql = mysql & " WHERE (((Tillägg.[Avtals-ID])=" & myavt.ID & ") AND ((Tillägg.Fromdatum)<='" & tm.Replace("'", "''") & "') AND ((Tillägg.Tomdatum)>='" & fr.Replace("'", "''") & "' Or (Tillägg.Tomdatum)='____-__-__'))"
                mysql = mysql & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Tilläggskoder.Namn;"

                rs = New ADODB.Recordset
                rs.Open(mysql, Conn, 2, 3)
                Do Until rs.EOF = True
                    budgetitem = New budgetitem
                    budgetitem.ägid = rs.Fields("Fastighetsägare-ID").Value
                    budgetitem.fastid = rs.Fields("Fastighets-ID").Value
                    budgetitem.Namn = rs.Fields("Kodnamn").Value
                    exists = True
                    For Each mybudgetitem As budgetitem In budgetcoll
                        If mybudgetitem.ägid = rs.Fields("Fastighetsägare-ID").Value And mybudgetitem.fastid = rs.Fields("Fastighets-ID").Value And mybudgetitem.Namn = rs.Fields("Kodnamn").Value Then
                            budgetitem = mybudgetitem
                            exists = False
                            Exit For
                        End If
                    Next


                    ' Same four-case proration as for agreement rows, using the agreement's
                    ' Månader. Here the first case needs the end strictly before tm; a row ending
                    ' exactly on tm with its start inside falls to the second case, which counts
                    ' the same days.
                    If rs.Fields("Fromdatum").Value > fr And rs.Fields("Fromdatum").Value < tm And rs.Fields("Tomdatum").Value > fr And rs.Fields("Tomdatum").Value < tm And rs.Fields("Tomdatum").Value <> "____-__-__" Then
                        mm = DateDiff(DateInterval.Day, CDate(rs.Fields("Fromdatum").Value), CDate(rs.Fields("Tomdatum").Value)) + 1
                        diff = rs.Fields("Belopp").Value / rs.Fields("Månader").Value * (mm / Val(tm.Substring(8, 2)))
                    ElseIf rs.Fields("Fromdatum").Value > fr And rs.Fields("Fromdatum").Value < tm And (rs.Fields("Tomdatum").Value > tm Or rs.Fields("Tomdatum").Value = "____-__-__") Then
                        mm = DateDiff(DateInterval.Day, CDate(rs.Fields("Fromdatum").Value), CDate(tm)) + 1
                        diff = rs.Fields("Belopp").Value / rs.Fields("Månader").Value * (mm / Val(tm.Substring(8, 2)))
                    ElseIf rs.Fields("Tomdatum").Value >= fr And rs.Fields("Tomdatum").Value < tm And rs.Fields("Tomdatum").Value <> "____-__-__" And rs.Fields("Fromdatum").Value <= fr Then
                        mm = DateDiff(DateInterval.Day, CDate(fr), CDate(rs.Fields("Tomdatum").Value)) + 1
                        diff = rs.Fields("Belopp").Value / rs.Fields("Månader").Value * (mm / Val(tm.Substring(8, 2)))
                    ElseIf (rs.Fields("Tomdatum").Value >= tm Or rs.Fields("Tomdatum").Value = "____-__-__") And rs.Fields("fromdatum").Value <= fr Then
                        diff = rs.Fields("Belopp").Value / rs.Fields("Månader").Value
                    Else
                        diff = 0
                    End If
                    ' A one-off supplement replaces the prorated amount with its full Belopp, and
                    ' it does so in every window whose query returns the row.
                    If rs.Fields("Engångsbelopp").Value = True Then
                        diff = rs.Fields("Belopp").Value
                    End If
                    budgetitem.Summa = budgetitem.Summa + diff
                    budgetitem.Moms = budgetitem.Moms + (diff * (rs.Fields("Momssats").Value / 100))
                    If exists = True Then budgetcoll.Add(budgetitem)

                    rs.MoveNext()

                Loop
                rs.Close()
                rs = Nothing
            Next


        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Shared connection used for every query in this class. GetRapportSelektering, GetRapport and
    ''' PrintRapport set it from their argument before doing anything else.
    ''' </summary>
    Public Property Conn() As ADODB.Connection Implements Rapporter.RapportData.IRapportData.Conn
        Get
            Return connobj
        End Get
        Set(ByVal value As ADODB.Connection)
            connobj = value
        End Set
    End Property

    Public Function GetRapportSelektering(ByVal conn As ADODB.Connection, Optional ByVal selektion As String = "") As System.Windows.Forms.Control Implements Rapporter.RapportData.IRapportData.GetRapportSelektering
        Me.Conn = conn
        ' The control is built and populated only once. Later calls return the same control,
        ' keeping the user's choices, and do not pass a new selektion to Populate.
        If myselektering Is Nothing = True Then
            myselektering = New Selkontroll
            myselektering.progsettings = progsettings
            myselektering.Populate(conn, selektion)
        End If
        Return myselektering
    End Function

    Public ReadOnly Property RapportBeskrivning() As String Implements IRapportData.RapportBeskrivning
        Get
            Return "Visar total debiteringen för angiven period och selekterat urval."
        End Get
    End Property

    Public Property nyckel() As String Implements Rapporter.RapportData.IRapportData.nyckel
        Get
            Return mynyckel
        End Get
        Set(ByVal Value As String)
            mynyckel = Value
        End Set
    End Property

    Public ReadOnly Property Rapportnamn() As String Implements Rapporter.RapportData.IRapportData.Rapportnamn
        Get
            Return "Budgetrapport"
        End Get
    End Property

    Public Property Avtcol() As cl_skapa.AvtalCollection Implements Rapporter.RapportData.IRapportData.Avtcol
        Get
            Return myavtcol
        End Get
        Set(ByVal Value As cl_skapa.AvtalCollection)
            myavtcol = Value
        End Set
    End Property

    Public Function GetRapport(ByVal conn As ADODB.Connection, Optional ByVal showmess As Boolean = True) As GrapeCity.ActiveReports.SectionReport Implements Rapporter.RapportData.IRapportData.GetRapport
        Me.Conn = conn
        ' Returns Nothing until GetRapportSelektering has created the control. RadioButton1 runs
        ' the report per owner and RadioButton2 per property; with neither checked, nothing runs.
        If myselektering Is Nothing = False Then
            If myselektering.RadioButton1.Checked = True Then
                'selectering per ägare
                Return Print_budget(myselektering.ägcoll, Nothing, myselektering.period, Avtcol)
            ElseIf myselektering.RadioButton2.Checked = True Then
                'selectering per fastighet
                Return Print_budget(Nothing, myselektering.fastcoll, myselektering.period, Avtcol)
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If

    End Function

    Public Property version() As String Implements Rapporter.RapportData.IRapportData.version
        Get
            Return myver
        End Get
        Set(ByVal Value As String)
            myver = Value
        End Set
    End Property

    Public Property stegversion() As Integer Implements Rapporter.RapportData.IRapportData.stegversion
        Get
            ' Returns 2 whatever has been assigned; the setter only stores the value in mysteg.
            Return 2
        End Get
        Set(ByVal Value As Integer)
            mysteg = Value
        End Set
    End Property

    Public Property tf() As Boolean Implements Rapporter.RapportData.IRapportData.tf
        Get
            ' Returns False whatever has been assigned; the setter only stores the value in mytf.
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
            ' Returns False whatever has been assigned; the setter only stores the value in mybrf.
            Return False
        End Get
        Set(ByVal Value As Boolean)
            mybrf = Value
        End Set
    End Property

    Public Property rapportinfo() As cl_skapa.reportdata Implements Rapporter.RapportData.IRapportData.rapportinfo
        Get
            ' The getter returns Nothing and the setter discards its value.
            Return Nothing
        End Get
        Set(ByVal value As cl_skapa.reportdata)
        End Set
    End Property

    ''' <summary>
    ''' Returns "-1:" when done and "1:" when there was nothing to print. An error, a failed send or a
    ''' failed portal upload returns "0:" plus a message. A missing Auto-ID row, or a row with no owner
    ''' or property selection, returns Nothing.
    ''' </summary>
    Public Function PrintRapport(ByVal conn As ADODB.Connection, ByVal sqlexp As String, ByVal dat As String, ByVal from As String, ByVal tom As String, ByVal selektion As String) As String Implements Rapporter.RapportData.IRapportData.PrintRapport
        ' sqlexp carries the Auto-ID of the AutoGenRapporter row as text. CLng throws before the
        ' Try if the text is not a number, so that error reaches the caller instead of a "0:"
        ' result.
        Dim autoid As Long = CLng(sqlexp)
        Dim myrapportdatum As New Rapportdatum
        Dim rapport As New rep_budget
        Dim crlf As String = Chr(13) & Chr(10)
        Dim mysql As String = ""
        Dim rs As ADODB.Recordset
        Dim rs2 As ADODB.Recordset
        Dim datasetten As System.Data.DataSet = New System.Data.DataSet
        Dim mysqlconn As System.Data.OleDb.OleDbConnection
        Dim repAdapt As System.Data.OleDb.OleDbDataAdapter
        Dim myÄgcol As cl_skapa.ÄGCollection = Nothing
        Dim myfastcol As cl_skapa.FastCollection = Nothing
        ' Starts as the "done" result; only the empty-report branch below changes it to "1:".
        Dim returstring As String = "-1:"
        Dim exporten As GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport = New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
        Dim sendmail As cl_skapa.Class1

        myrapportdatum.From = Now.ToShortDateString
        Me.Conn = conn
        budgetcoll = New ArrayList
        myrapportdatum.Tom = Now.ToShortDateString
        ' As in Print_budget, Budgettabell and budgetcoll are emptied so that only this run's rows
        ' are written.
        conn.Execute("DELETE FROM Budgettabell")

        'hämta aktuell rapportrad
        mysql = "SELECT * FROM AutoGenRapporter WHERE [Auto-ID] = " & autoid & ";"
        rs2 = New ADODB.Recordset
        ' Opened updatable because the row's Datum is moved forward and saved at the end.
        rs2.Open(mysql, conn, 2, 3)
        If rs2.EOF = False Then
            Try
                'kontrollera om det finns parameterinställningar
                If CStr(rs2.Fields("parametrar").Value).IndexOf("Ägare=") > -1 Then
                    myÄgcol = New ÄGCollection
                    Dim ss As String() = CStr(rs2.Fields("parametrar").Value).Split("=")
                    Dim ÄG As Fastägare
                    Dim pp As String() = ss(1).Split(";")
                    Dim xx As String
                    For Each xx In pp
                        If xx <> "" Then
                            ÄG = New Fastägare(CLng(xx), "")
                            myÄgcol.Add(ÄG)
                        End If
                    Next
                ElseIf CStr(rs2.Fields("parametrar").Value).IndexOf("Fast=") > -1 Then
                    myfastcol = New FastCollection
                    Dim ss As String() = CStr(rs2.Fields("parametrar").Value).Split("=")
                    Dim FAST As Fastighet
                    Dim pp As String() = ss(1).Split(";")
                    Dim xx As String
                    For Each xx In pp
                        If xx <> "" Then
                            FAST = New Fastighet("", "", Nothing)
                            FAST.ID = CLng(xx)
                            myfastcol.Add(FAST)
                        End If
                    Next
                End If
                Dim datfr As String = ""
                Dim datti As String = ""
                ' månader picks the range. -900 uses the stored rappfrom..rapptom, -800 the
                ' current month from its 1st to its last day, and -700 the current year from 1
                ' January to 31 December. Any other value leaves both ends empty.
                If rs2.Fields("månader").Value = -900 Then
                    datfr = rs2.Fields("rappfrom").Value
                    datti = rs2.Fields("rapptom").Value
                ElseIf rs2.Fields("månader").Value = -800 Then
                    ' Substring(0, 8) keeps the year-month part of today's yyyy-mm-dd text and
                    ' "01" makes the first of the month. Adding one month and taking off one day
                    ' then gives that month's last day.
                    datfr = Now.ToShortDateString.Substring(0, 8) & "01"
                    datti = CDate(datfr).AddMonths(1).AddDays(-1)
                ElseIf rs2.Fields("månader").Value = -700 Then
                    ' Substring(0, 5) keeps the year and its dash, so appending "01-01" gives 1
                    ' January. Adding a year and taking off a day gives 31 December.
                    datfr = Now.ToShortDateString.Substring(0, 5) & "01-01"
                    datti = CDate(datfr).AddYears(1).AddDays(-1)
                End If
                If datfr <> rs2.Fields("rappfrom").Value Then
                    Do Until mysql.IndexOf(CStr(rs2.Fields("rappfrom").Value)) = -1
                        mysql = mysql.Replace(CStr(rs2.Fields("rappfrom").Value), datfr)
                    Loop
                End If
                If datti <> rs2.Fields("rapptom").Value Then
                    Do Until mysql.IndexOf(CStr(rs2.Fields("rapptom").Value)) = -1
                        mysql = mysql.Replace(CStr(rs2.Fields("rapptom").Value), datti)
                    Loop
                End If
                myrapportdatum.From = datfr
                myrapportdatum.Tom = datti

                If myÄgcol Is Nothing = False Then
                    Dim rapportmottagare As String = "("

                    ' Same month-window walk as in Print_budget, once per owner from the scheduled
                    ' row.
                    For Each myÄgare As Fastägare In myÄgcol

                        datfr = myrapportdatum.From
                        datti = CDate(datfr).AddMonths(1).AddDays(-1)
                        Do Until datti > myrapportdatum.Tom
                            Räknautkostnad(myÄgare, Nothing, datfr, datti)
                            datfr = CDate(datti).AddDays(1)
                            datti = CDate(datfr).AddMonths(1).AddDays(-1)
                        Loop
                    Next
                ElseIf myfastcol Is Nothing = False Then
                    Dim rapportmottagare As String = "("
                    For Each myFAST As Fastighet In myfastcol
                        datfr = myrapportdatum.From
                        datti = CDate(datfr).AddMonths(1).AddDays(-1)
                        Do Until datti > myrapportdatum.Tom
                            Räknautkostnad(Nothing, myFAST, datfr, datti)
                            datfr = CDate(datti).AddDays(1)
                            datti = CDate(datfr).AddMonths(1).AddDays(-1)
                        Loop
                    Next
                Else
                    ' With no selection in the row, a message box is shown and Nothing returned;
                    ' the Finally below still closes the row.
                    MsgBox("Det finns inget att skriva ut för angivna kriterier.", MsgBoxStyle.Information, "Skriv ut")
                    Return Nothing
                End If
                rs = New ADODB.Recordset
                rs.Open("SELECT * FROM Budgettabell;", conn, 2, 3)

                ' Copies budgetcoll into Budgettabell. budgetitem is typed Object here, so its
                ' fields are reached through late binding.
                For Each budgetitem As Object In budgetcoll
                    rs.AddNew()
                    rs.Fields("ägid").Value = budgetitem.ägid
                    rs.Fields("fastid").Value = budgetitem.fastid
                    rs.Fields("Namn").Value = budgetitem.Namn
                    rs.Fields("Summa").Value = budgetitem.Summa
                    rs.Fields("outhyrt").Value = budgetitem.outhyrt
                    rs.Fields("Moms").Value = budgetitem.Moms
                    rs.Update()
                Next

                rs.Close()
                rs = Nothing

                mysql = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Budgettabell.Namn AS KatNamn, Budgettabell.Summa, Budgettabell.Moms, Budgettabell.outhyrt"
                mysql = mysql & " FROM (Budgettabell INNER JOIN Fastighetsägare ON Budgettabell.ägid = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Fastigheter ON Budgettabell.fastid = Fastigheter.[Fastighets-ID]"
                mysql = mysql & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Budgettabell.Namn;"

                rs = New ADODB.Recordset
                rs.Open(mysql, conn, 2, 3)
                ' Unlike Print_budget, this open recordset itself decides between building the
                ' report and the empty result; it is closed after either branch.
                If rs.EOF = False Then
                    mysqlconn = New System.Data.OleDb.OleDbConnection(conn.ConnectionString)
                    repAdapt = New System.Data.OleDb.OleDbDataAdapter(mysql, mysqlconn)
                    repAdapt.Fill(datasetten)
                    rapport.Conn = conn
                    rapport.datum = myrapportdatum
                    rapport.AvtColl = Avtcol
                    rapport.progsettings = progsettings

                    rapport.progversion = myver
                    rapport.DataSource = datasetten
                    rapport.DataMember = datasetten.Tables(0).TableName
                    rapport.Run()
                Else
                    ' With no joined rows the report is dropped and "1:" is returned. None of the
                    ' media branches below runs, but Datum is still moved forward.
                    rapport = Nothing
                    returstring = "1" & ":" 'Inget finns att skriva ut för aktuellt år/månad eller aktuell sökning
                End If

                rs.Close()
                rs = Nothing

                'rapporten är klar, nu ska resultatet skickas till angiven mottagare via angivet verktyg
                If rs2.Fields("media").Value = "epost" And rapport Is Nothing = False Then
                    'skickas till angiven epostadress/brevlåda
                    Dim mypath As String = System.Reflection.Assembly.GetExecutingAssembly.Location
                    ' The PDF is written to the folder that holds the executing assembly and is
                    ' named after the row's Rapport field. Any file of that name is deleted first
                    ' so that Export writes a fresh one.
                    Dim direct As New IO.DirectoryInfo(mypath)
                    mypath = direct.Parent.FullName
                    If IO.File.Exists(mypath & "\" & rs2.Fields("Rapport").Value & ".pdf") = True Then
                        IO.File.Delete(mypath & "\" & rs2.Fields("Rapport").Value & ".pdf")
                    End If
                    exporten.Export(rapport.Document, mypath & "\" & rs2.Fields("Rapport").Value & ".pdf")
                    Dim retur As String = ""
                    sendmail = New cl_skapa.Class1
                    sendmail.Conn = conn
                    sendmail.progsetting = progsettings
                    retur = sendmail.SendEmailDirect(mypath & "\" & rs2.Fields("Rapport").Value & ".pdf", rs2.Fields("Rapport").Value, rs2.Fields("mottagare").Value, progsettings.portalförvaltar_namn, progsettings.portalförvaltar_epost, "Rapport " & rs2.Fields("Rapport").Value, False, -1)
                    ' SendEmailDirect's result is checked for "FEL!". On a match, "0:" plus that
                    ' text is returned before the date update below, so the row keeps its old
                    ' Datum.
                    If retur.IndexOf("FEL!") > -1 Then
                        Return "0:" & retur
                    End If

                ElseIf rs2.Fields("media").Value = "skriv" And rapport Is Nothing = False Then
                    'skickas till angiven skrivare
                    rapport.Document.Printer.PrinterName = rs2.Fields("mottagare").Value
                    ' The printer was chosen from the row's mottagare field just above, so the
                    ' document goes straight to that printer.
                    GrapeCity.ActiveReports.PrintExtension.Print(rapport.Document, False, False)
                ElseIf rs2.Fields("media").Value = "porta" And rapport Is Nothing = False And progsettings.harförvaltarportal = True Then
                    Dim mypath As String = System.Reflection.Assembly.GetExecutingAssembly.Location
                    Dim direct As New IO.DirectoryInfo(mypath)
                    Dim namn As String = ""
                    Dim sendmail2 As New cl_skapa.Class1
                    mypath = direct.Parent.FullName
                    ' With ersätt 0 the file name gets today's date plus the hour, minute and
                    ' second, so each upload has its own name. Otherwise the plain name is used,
                    ' and ersätt is passed on as True to the upload. Example: hour 9, minute 5 and
                    ' second 7 give "957", since the parts are not padded.
                    If rs2.Fields("ersätt").Value = 0 Then
                        namn = sendmail2.Replaceåäö(rs2.Fields("Rapport").Value) & "_" & Now.ToShortDateString & "_" & Now.Hour & Now.Minute & Now.Second
                    Else
                        namn = sendmail2.Replaceåäö(rs2.Fields("Rapport").Value)
                    End If
                    If IO.File.Exists(mypath & "\" & namn & ".pdf") = True Then
                        IO.File.Delete(mypath & "\" & namn & ".pdf")
                    End If
                    exporten.Export(rapport.Document, mypath & "\" & namn & ".pdf")
                    Dim retur As String = ""
                    sendmail2.Conn = conn
                    sendmail2.progsetting = progsettings
                    retur = sendmail2.send_förvaltarportal_dokument(mypath & "\" & namn & ".pdf", rs2.Fields("visningsnamn").Value, rs2.Fields("mottagare").Value, rs2.Fields("mapp").Value, CBool(rs2.Fields("ersätt").Value))
                    ' Any upload result not containing "Uppladdningen lyckades" returns "0:" with
                    ' that text, leaving Datum as it was.
                    If retur.IndexOf("Uppladdningen lyckades") = -1 Then
                        Return "0:" & retur
                    End If
                End If

                'Uppdatera datum för nästa utskick
                If rs2.Fields("intervall").Value = "Dagligen" Then
                    ' Steps Datum forward one day at a time until it is after today, comparing
                    ' short-date text. Example: a Datum three days back ends as tomorrow.
                    Do Until CDate(rs2.Fields("Datum").Value).ToShortDateString > Now.ToShortDateString
                        rs2.Fields("Datum").Value = CDate(rs2.Fields("Datum").Value).AddDays(1).ToShortDateString
                    Loop
                    rs2.Update()
                ElseIf CStr(rs2.Fields("intervall").Value).Substring(0, 4) = "Var=" Then
                    ' The number after "Var=" is the step in days. Example: "Var=7" with a Datum
                    ' ten days back moves it to three days back and then to four days ahead.
                    Dim mm As Integer = CStr(rs2.Fields("intervall").Value).Substring(4, CStr(rs2.Fields("intervall").Value).Length - 4)
                    Do Until CDate(rs2.Fields("Datum").Value).ToShortDateString > Now.ToShortDateString
                        rs2.Fields("Datum").Value = CDate(rs2.Fields("Datum").Value).AddDays(mm).ToShortDateString
                    Loop
                    rs2.Update()
                ElseIf CStr(rs2.Fields("intervall").Value).IndexOf("Vecka=") > -1 Then
                    ' The number after "Vecka=" is compared with DayOfWeek, 0 for Sunday
                    ' through 6 for Saturday. Datum moves to the next such weekday 1 to 7 days
                    ' after the stored date, or after today if that date is past.
                    Dim mm As Integer = CStr(rs2.Fields("intervall").Value).Substring(6, CStr(rs2.Fields("intervall").Value).Length - 6)
                    Dim dd As Date = rs2.Fields("Datum").Value
                    If dd < Now.Date Then dd = Now.Date
                    ' Exactly one of the seven days has the wanted weekday, so at most one
                    ' assignment happens. A number outside 0 to 6 matches no day, and Datum stays
                    ' as it was.
                    For i As Integer = 1 To 7
                        If dd.AddDays(i).DayOfWeek = mm Then rs2.Fields("Datum").Value = dd.AddDays(i).ToShortDateString
                    Next
                    rs2.Update()
                ElseIf CStr(rs2.Fields("intervall").Value).Substring(0, 4) = "Dag=" Then
                    Dim mm As Integer = CStr(rs2.Fields("intervall").Value).Substring(4, CStr(rs2.Fields("intervall").Value).Length - 4)
                    Dim dd As Date = rs2.Fields("Datum").Value
                    ' -1 gives the 1st of the next month and 0 its last day. Any other number
                    ' gives that day of the next month, e.g. Dag=15 gives the 15th. A day past
                    ' the month's end gives the month's last day.
                    If mm = -1 Then
                        dd = dd.AddMonths(1)
                        dd = CDate(dd.ToShortDateString.Substring(0, 8) & "01")
                        rs2.Fields("Datum").Value = dd.ToShortDateString
                    ElseIf mm = 0 Then
                        dd = dd.AddMonths(1)
                        dd = CDate(dd.ToShortDateString.Substring(0, 8) & Date.DaysInMonth(dd.Year, dd.Month).ToString)
                        rs2.Fields("Datum").Value = dd.ToShortDateString
                    Else
                        dd = dd.AddMonths(1)
                        dd = CDate(dd.ToShortDateString.Substring(0, 8) & Math.Min(mm, Date.DaysInMonth(dd.Year, dd.Month)).ToString)
                        rs2.Fields("Datum").Value = dd.ToShortDateString
                    End If

                    rs2.Update()
                End If
                ' Reached after the report and any delivery succeeded, or after the empty-report
                ' branch; the Finally still runs before the value leaves.
                Return returstring
            Catch ex As Exception
                ' Any exception inside the Try, including one from Räknautkostnad, the export or
                ' the date parsing, becomes "0:" followed by the exception message.
                Return "0" & ":" & ex.Message.ToString
            Finally
                ' The Finally runs on every return from the Try. A Datum change that Update has
                ' not yet saved is cancelled before the row is closed.
                If rs2.EditMode <> ADODB.EditModeEnum.adEditNone Then rs2.CancelUpdate()
                rs2.Close()
                rs2 = Nothing
            End Try
        Else
            ' No row matches the Auto-ID, so the recordset is closed and Nothing is returned
            ' without touching Budgettabell beyond the delete above.
            rs2.Close()
            rs2 = Nothing
            Return Nothing
        End If


    End Function
End Class
