' Builds the deposit journal as a PDF and offers to print it. The PDF holds detail rows from
' Depositionsreskontra whose journal field is 0, rendered by rptdepjournal1, followed by the pages
' of rptdepjournal2, which sums Belopp1 and Belopp2 per owner, date, account and cost centre.
' progsetting.DepJournalval chooses the layout: 0 or 1 gives one journal covering every selected
' owner, and 2 gives one journal per owner, numbered from that owner's DEPJ counter, which is
' written back after export. Rows are picked by the given owner ID, else by the current user's
' AnvÅtkomst rows, else from all owners. When tabort is set, each exported file is passed to
' MarkeraJournalerIDepposter together with its owner ID and journal number.
Imports ADODB
Imports System.IO
Imports GrapeCity.ActiveReports
Partial Public Class NoticeService


    ''' <summary>
    ''' nr is ByRef. In mode 0/1 the caller supplies the journal number. In mode 2 nr is overwritten
    ''' with each owner's number in turn, so afterwards it holds the number of the last owner
    ''' visited. joufil receives the path of the last PDF chosen for export and stays untouched if
    ''' no file is produced. An ägid of 0 or less means no single-owner filter. The function returns
    ''' True whenever no exception escapes, even if nothing was exported, and returns False after
    ''' showing the error text.
    ''' </summary>
    Function SkrivDepositionsjournal(ByRef nr As String, ByRef joufil As String, Optional ByVal ägid As Long = 0, Optional ByVal tabort As Boolean = False) As Boolean
        Dim fastdat As ctrl_Betalning = Nothing
        Dim ägare As Collection = New Collection
        Dim ägaradr As kontorad = Nothing
        Dim fastaarr As New ArrayList
        ' CR LF pair used to break lines in the message boxes below.
        Dim nl = "" & Chr(13) & Chr(10)
        Dim poster As Collection = New Collection
        Dim hyresadr As konteringsrad = Nothing

        Dim label1 As String = ""
        Dim avgiften As Boolean
        Dim journalnr As Long
        ' In VB.NET both Rs and Rs2 are typed as Recordset by this single As clause.
        Dim Rs, Rs2 As Recordset
        Dim rs4 As Recordset = Nothing
        Dim sql1 As String = ""
        ' rpt1 becomes the document that every page is merged into. It is the only document
        ' exported and printed; rpt2 contributes only its pages.
        Dim rpt1 As New rptdepjournal1
        Dim rpt2 As New rptdepjournal2
        Dim restriktion As String = ""
        Dim sortering As String = ""
        ' The DataSet is replaced before each fill, so each report binds to a DataSet that holds
        ' only its own query's result.
        Dim dt As New DataSet
        Dim con As OleDb.OleDbConnection
        Dim da As OleDb.OleDbDataAdapter
        Try
            ' Values 0 and 1, and anything lower, produce one combined journal. The value 2
            ' produces one journal per owner. Any other value skips both branches, and the
            ' function returns True without producing anything.
            If progsetting.DepJournalval <= 1 Then
                If progsetting.skrivjournalerdirekt Then
                    ' The detail query has three variants: a single owner when ägid is positive,
                    ' otherwise the owners the current user may access, otherwise every owner. All
                    ' three select only ledger rows whose journal field is 0.
                    If ägid > 0 Then
                        restriktion = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Fastighetsägare.Bolag, Depositionsreskontra.Datum, Fastigheter.Kst, Depositionsreskontra.Konto1, Depositionsreskontra.Konto2, Depositionsreskontra.Belopp1, Depositionsreskontra.journal, Depositionsreskontra.inbetalning, Depositionsreskontra.återbetalning, Depositionsreskontra.kvittning, Hyresgäster.Namn AS HGNamn, Deposition.Notering, Deposition.Avinummer"

                        restriktion = restriktion & " FROM (((((Depositionsreskontra INNER JOIN Deposition ON Depositionsreskontra.[Deposition-ID] = Deposition.[Deposition-ID]) INNER JOIN Avtal ON Deposition.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
                        ' ägid is placed directly into the SQL text as a number, so it needs no
                        ' quoting.
                        restriktion = restriktion & " WHERE (((Fastighetsägare.[Fastighetsägare-ID])=" & ägid & ") AND ((Depositionsreskontra.journal) = 0))"
                        ' Sorting by owner, then date, cost centre and tenant name gives
                        ' rptdepjournal1 its rows in that order for each owner.
                        sortering = " ORDER BY Fastighetsägare.[Fastighetsägare-ID], Depositionsreskontra.Datum, Fastigheter.Kst, Hyresgäster.Namn;"
                        restriktion = restriktion & sortering
                    Else
                        ' With a current user, owners are limited by an inner join on AnvÅtkomst.
                        ' Only rows for that user ID with Åtkomst equal to -1 let an owner's
                        ' ledger rows through.
                        If Not progsetting.CurrentUser Is Nothing Then
                            restriktion = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Fastighetsägare.Bolag, Depositionsreskontra.Datum, Fastigheter.Kst, Depositionsreskontra.Konto1, Depositionsreskontra.Konto2, Depositionsreskontra.Belopp1, Depositionsreskontra.journal, Depositionsreskontra.inbetalning, Depositionsreskontra.återbetalning, Depositionsreskontra.kvittning, Hyresgäster.Namn AS HGNamn, Deposition.Notering, Deposition.Avinummer, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"

                            restriktion = restriktion & " FROM ((((((Depositionsreskontra INNER JOIN Deposition ON Depositionsreskontra.[Deposition-ID] = Deposition.[Deposition-ID]) INNER JOIN Avtal ON Deposition.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                            restriktion = restriktion & " WHERE (((Depositionsreskontra.journal)=0) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                            sortering = " ORDER BY Fastighetsägare.[Fastighetsägare-ID], Depositionsreskontra.Datum, Fastigheter.Kst, Hyresgäster.Namn;"

                            restriktion = restriktion & sortering
                        Else
                            ' With neither an owner ID nor a current user, every owner's ledger
                            ' rows with journal 0 are taken.
                            restriktion = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Fastighetsägare.Bolag, Depositionsreskontra.Datum, Fastigheter.Kst, Depositionsreskontra.Konto1, Depositionsreskontra.Konto2, Depositionsreskontra.Belopp1, Depositionsreskontra.journal, Depositionsreskontra.inbetalning, Depositionsreskontra.återbetalning, Depositionsreskontra.kvittning, Hyresgäster.Namn AS HGNamn, Deposition.Notering, Deposition.Avinummer"

                            restriktion = restriktion & " FROM (((((Depositionsreskontra INNER JOIN Deposition ON Depositionsreskontra.[Deposition-ID] = Deposition.[Deposition-ID]) INNER JOIN Avtal ON Deposition.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
                            restriktion = restriktion & " WHERE (((Depositionsreskontra.journal) = 0))"
                            sortering = " ORDER BY Fastighetsägare.[Fastighetsägare-ID], Depositionsreskontra.Datum, Fastigheter.Kst, Hyresgäster.Namn;"
                            restriktion = restriktion & sortering
                        End If


                    End If
                Else
                    ' With skrivjournalerdirekt off, the same three-way choice of owner, user
                    ' access or everything is built again.
                    If ägid > 0 Then
                        restriktion = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Fastighetsägare.Bolag, Depositionsreskontra.Datum, Fastigheter.Kst, Depositionsreskontra.Konto1, Depositionsreskontra.Konto2, Depositionsreskontra.Belopp1, Depositionsreskontra.journal, Depositionsreskontra.inbetalning, Depositionsreskontra.återbetalning, Depositionsreskontra.kvittning, Hyresgäster.Namn AS HGNamn, Deposition.Notering, Deposition.Avinummer"

                        restriktion = restriktion & " FROM (((((Depositionsreskontra INNER JOIN Deposition ON Depositionsreskontra.[Deposition-ID] = Deposition.[Deposition-ID]) INNER JOIN Avtal ON Deposition.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
                        restriktion = restriktion & " WHERE (((Fastighetsägare.[Fastighetsägare-ID])=" & ägid & ") AND ((Depositionsreskontra.journal) = 0))"
                        sortering = " ORDER BY Fastighetsägare.[Fastighetsägare-ID], Depositionsreskontra.Datum, Fastigheter.Kst, Hyresgäster.Namn;"
                        restriktion = restriktion & sortering
                    Else
                        If Not progsetting.CurrentUser Is Nothing Then
                            restriktion = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Fastighetsägare.Bolag, Depositionsreskontra.Datum, Fastigheter.Kst, Depositionsreskontra.Konto1, Depositionsreskontra.Konto2, Depositionsreskontra.Belopp1, Depositionsreskontra.journal, Depositionsreskontra.inbetalning, Depositionsreskontra.återbetalning, Depositionsreskontra.kvittning, Hyresgäster.Namn AS HGNamn, Deposition.Notering, Deposition.Avinummer, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"

                            restriktion = restriktion & " FROM ((((((Depositionsreskontra INNER JOIN Deposition ON Depositionsreskontra.[Deposition-ID] = Deposition.[Deposition-ID]) INNER JOIN Avtal ON Deposition.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                            restriktion = restriktion & " WHERE (((Depositionsreskontra.journal)=0) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                            sortering = " ORDER BY Fastighetsägare.[Fastighetsägare-ID], Depositionsreskontra.Datum, Fastigheter.Kst, Hyresgäster.Namn;"

                            restriktion = restriktion & sortering
                        Else
                            restriktion = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Fastighetsägare.Bolag, Depositionsreskontra.Datum, Fastigheter.Kst, Depositionsreskontra.Konto1, Depositionsreskontra.Konto2, Depositionsreskontra.Belopp1, Depositionsreskontra.journal, Depositionsreskontra.inbetalning, Depositionsreskontra.återbetalning, Depositionsreskontra.kvittning, Hyresgäster.Namn AS HGNamn, Deposition.Notering, Deposition.Avinummer"

                            restriktion = restriktion & " FROM (((((Depositionsreskontra INNER JOIN Deposition ON Depositionsreskontra.[Deposition-ID] = Deposition.[Deposition-ID]) INNER JOIN Avtal ON Deposition.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
                            restriktion = restriktion & " WHERE (((Depositionsreskontra.journal) = 0))"
                            sortering = " ORDER BY Fastighetsägare.[Fastighetsägare-ID], Depositionsreskontra.Datum, Fastigheter.Kst, Hyresgäster.Namn;"
                            restriktion = restriktion & sortering
                        End If


                    End If
                End If
                ' This ADODB recordset only checks whether the detail query returns any rows. The
                ' report itself is fed from the OleDb DataSet filled with the same SQL text.
                Rs = New Recordset
                Rs.Open(restriktion, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                ' A separate OleDb connection is built from the ADODB connection's string. Both
                ' therefore read the same database, and the adapter opens and closes this
                ' connection itself during Fill.
                con = New OleDb.OleDbConnection(DbConnection.ConnectionString)
                da = New OleDb.OleDbDataAdapter(restriktion, con)

                ' When the detail query is empty, rpt1 is never run. Its document then holds only
                ' the summary pages appended later, yet a PDF is still exported.
                If Rs.EOF = False Then
                    da.Fill(dt)
                    rpt1.nr = nr
                    rpt1.conn = DbConnection
                    rpt1.progsetting = progsetting
                    rpt1.progversion = progversion
                    rpt1.DataSource = dt
                    ' Fill names the first table it creates, so DataMember points the report at
                    ' that generated name rather than a fixed one.
                    rpt1.DataMember = dt.Tables(0).TableName
                    rpt1.Run()
                End If
                ' The recordset is closed before the summary query is built, so only one ADODB
                ' cursor is open here at a time.
                Rs.Close()
                Rs = Nothing


                ' The summary query groups by owner, company, property cost centre, date, both
                ' accounts and both cost-centre fields, and sums Belopp1 and Belopp2 per group.
                ' For example, two matching rows with Belopp1 500 and 300 become one row with
                ' SummaförBelopp1 800.
                If progsetting.skrivjournalerdirekt Then
                    If ägid > 0 Then
                        restriktion = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Bolag, Fastigheter.Kst, Depositionsreskontra.Datum, Depositionsreskontra.Konto1, Depositionsreskontra.Kst1, Depositionsreskontra.Konto2, Depositionsreskontra.Kst2, Sum(Depositionsreskontra.Belopp1) AS SummaförBelopp1, Sum(Depositionsreskontra.Belopp2) AS SummaförBelopp2, Depositionsreskontra.journal"
                        restriktion = restriktion & " FROM ((((Depositionsreskontra INNER JOIN Deposition ON Depositionsreskontra.[Deposition-ID] = Deposition.[Deposition-ID]) INNER JOIN Avtal ON Deposition.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                        restriktion = restriktion & " GROUP BY Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Bolag, Fastigheter.Kst, Depositionsreskontra.Datum, Depositionsreskontra.Konto1, Depositionsreskontra.Kst1, Depositionsreskontra.Konto2, Depositionsreskontra.Kst2, Depositionsreskontra.journal"
                        ' HAVING filters on grouped columns after grouping. The owner ID and
                        ' journal flag are both GROUP BY columns, so the result equals filtering
                        ' the rows first.
                        restriktion = restriktion & " HAVING (((Fastighetsägare.[Fastighetsägare-ID])=" & ägid & ") AND ((Depositionsreskontra.journal)=0))"
                        ' Summary rows are ordered by owner, date and the first cost-centre field,
                        ' not by tenant, because tenant is not part of the grouping.
                        sortering = " ORDER BY Fastighetsägare.[Fastighetsägare-ID], Depositionsreskontra.Datum, Depositionsreskontra.Kst1;"
                        restriktion = restriktion & sortering
                    Else
                        ' The access variant also groups by the AnvÅtkomst columns. This keeps the
                        ' user and access filters in HAVING valid, while still giving one group
                        ' per user row.
                        If Not progsetting.CurrentUser Is Nothing Then
                            restriktion = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Bolag, Fastigheter.Kst, Depositionsreskontra.Datum, Depositionsreskontra.Konto1, Depositionsreskontra.Kst1, Depositionsreskontra.Konto2, Depositionsreskontra.Kst2, Sum(Depositionsreskontra.Belopp1) AS SummaförBelopp1, Sum(Depositionsreskontra.Belopp2) AS SummaförBelopp2, Depositionsreskontra.journal, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"

                            restriktion = restriktion & " FROM (((((Depositionsreskontra INNER JOIN Deposition ON Depositionsreskontra.[Deposition-ID] = Deposition.[Deposition-ID]) INNER JOIN Avtal ON Deposition.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                            restriktion = restriktion & " GROUP BY Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Bolag, Fastigheter.Kst, Depositionsreskontra.Datum, Depositionsreskontra.Konto1, Depositionsreskontra.Kst1, Depositionsreskontra.Konto2, Depositionsreskontra.Kst2, Depositionsreskontra.journal, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                            restriktion = restriktion & " HAVING (((Depositionsreskontra.journal)=0) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                            sortering = " ORDER BY Fastighetsägare.[Fastighetsägare-ID], Depositionsreskontra.Datum, Depositionsreskontra.Kst1;"

                            restriktion = restriktion & sortering
                        Else
                            restriktion = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Bolag, Fastigheter.Kst, Depositionsreskontra.Datum, Depositionsreskontra.Konto1, Depositionsreskontra.Kst1, Depositionsreskontra.Konto2, Depositionsreskontra.Kst2, Sum(Depositionsreskontra.Belopp1) AS SummaförBelopp1, Sum(Depositionsreskontra.Belopp2) AS SummaförBelopp2, Depositionsreskontra.journal"

                            restriktion = restriktion & " FROM ((((Depositionsreskontra INNER JOIN Deposition ON Depositionsreskontra.[Deposition-ID] = Deposition.[Deposition-ID]) INNER JOIN Avtal ON Deposition.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                            restriktion = restriktion & " GROUP BY Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Bolag, Fastigheter.Kst, Depositionsreskontra.Datum, Depositionsreskontra.Konto1, Depositionsreskontra.Kst1, Depositionsreskontra.Konto2, Depositionsreskontra.Kst2, Depositionsreskontra.journal"
                            restriktion = restriktion & " HAVING (((Depositionsreskontra.journal) = 0))"
                            sortering = " ORDER BY Fastighetsägare.[Fastighetsägare-ID], Depositionsreskontra.Datum, Depositionsreskontra.Kst1;"
                            restriktion = restriktion & sortering
                        End If

                    End If


                Else
                    ' Same three-way choice for the summary query when skrivjournalerdirekt is
                    ' off.
                    If ägid > 0 Then
                        restriktion = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Bolag, Fastigheter.Kst, Depositionsreskontra.Datum, Depositionsreskontra.Konto1, Depositionsreskontra.Kst1, Depositionsreskontra.Konto2, Depositionsreskontra.Kst2, Sum(Depositionsreskontra.Belopp1) AS SummaförBelopp1, Sum(Depositionsreskontra.Belopp2) AS SummaförBelopp2, Depositionsreskontra.journal"
                        restriktion = restriktion & " FROM ((((Depositionsreskontra INNER JOIN Deposition ON Depositionsreskontra.[Deposition-ID] = Deposition.[Deposition-ID]) INNER JOIN Avtal ON Deposition.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                        restriktion = restriktion & " GROUP BY Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Bolag, Fastigheter.Kst, Depositionsreskontra.Datum, Depositionsreskontra.Konto1, Depositionsreskontra.Kst1, Depositionsreskontra.Konto2, Depositionsreskontra.Kst2, Depositionsreskontra.journal"
                        restriktion = restriktion & " HAVING (((Fastighetsägare.[Fastighetsägare-ID])=" & ägid & ") AND ((Depositionsreskontra.journal)=0))"
                        sortering = " ORDER BY Fastighetsägare.[Fastighetsägare-ID], Depositionsreskontra.Datum, Depositionsreskontra.Kst1;"
                        restriktion = restriktion & sortering
                    Else
                        If Not progsetting.CurrentUser Is Nothing Then
                            restriktion = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Bolag, Fastigheter.Kst, Depositionsreskontra.Datum, Depositionsreskontra.Konto1, Depositionsreskontra.Kst1, Depositionsreskontra.Konto2, Depositionsreskontra.Kst2, Sum(Depositionsreskontra.Belopp1) AS SummaförBelopp1, Sum(Depositionsreskontra.Belopp2) AS SummaförBelopp2, Depositionsreskontra.journal, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"

                            restriktion = restriktion & " FROM (((((Depositionsreskontra INNER JOIN Deposition ON Depositionsreskontra.[Deposition-ID] = Deposition.[Deposition-ID]) INNER JOIN Avtal ON Deposition.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                            restriktion = restriktion & " GROUP BY Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Bolag, Fastigheter.Kst, Depositionsreskontra.Datum, Depositionsreskontra.Konto1, Depositionsreskontra.Kst1, Depositionsreskontra.Konto2, Depositionsreskontra.Kst2, Depositionsreskontra.journal, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                            restriktion = restriktion & " HAVING (((Depositionsreskontra.journal)=0) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                            sortering = " ORDER BY Fastighetsägare.[Fastighetsägare-ID], Depositionsreskontra.Datum, Depositionsreskontra.Kst1;"

                            restriktion = restriktion & sortering
                        Else
                            restriktion = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Bolag, Fastigheter.Kst, Depositionsreskontra.Datum, Depositionsreskontra.Konto1, Depositionsreskontra.Kst1, Depositionsreskontra.Konto2, Depositionsreskontra.Kst2, Sum(Depositionsreskontra.Belopp1) AS SummaförBelopp1, Sum(Depositionsreskontra.Belopp2) AS SummaförBelopp2, Depositionsreskontra.journal"

                            restriktion = restriktion & " FROM ((((Depositionsreskontra INNER JOIN Deposition ON Depositionsreskontra.[Deposition-ID] = Deposition.[Deposition-ID]) INNER JOIN Avtal ON Deposition.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                            restriktion = restriktion & " GROUP BY Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Bolag, Fastigheter.Kst, Depositionsreskontra.Datum, Depositionsreskontra.Konto1, Depositionsreskontra.Kst1, Depositionsreskontra.Konto2, Depositionsreskontra.Kst2, Depositionsreskontra.journal"
                            restriktion = restriktion & " HAVING (((Depositionsreskontra.journal) = 0))"
                            sortering = " ORDER BY Fastighetsägare.[Fastighetsägare-ID], Depositionsreskontra.Datum, Depositionsreskontra.Kst1;"
                            restriktion = restriktion & sortering
                        End If


                    End If
                End If


                ' A fresh connection and DataSet are used for the summary. Unlike the detail step,
                ' there is no row check, so rpt2 runs even when the query returns nothing.
                con = New OleDb.OleDbConnection(DbConnection.ConnectionString)
                dt = New DataSet
                da = New OleDb.OleDbDataAdapter(restriktion, con)

                da.Fill(dt)


                rpt2.kst = progsetting.kst

                ' ägarcoll, kontoplan, progsetting and progversion are members of this class and
                ' are handed to rpt2 before Run, which needs them when it renders.
                rpt2.ägcoll = ägarcoll
                rpt2.ktoplan = kontoplan
                rpt2.progsetting = progsetting
                rpt2.nr = nr
                rpt2.progversion = progversion
                rpt2.DataSource = dt
                rpt2.DataMember = dt.Tables(0).TableName
                rpt2.Run()
                ' Appending rpt2's pages to rpt1's document puts the summary after the detail
                ' pages in the single file that is exported and printed.
                For Each page As GrapeCity.ActiveReports.Document.Section.Page In rpt2.Document.Pages
                    rpt1.Document.Pages.Add(page)
                Next
                Dim pdfExport As GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport = New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport

                Dim filnamn As String = ""

                Dim summapath As String = ""

                Dim adrstr() As String = Nothing
                Dim rownr As Integer
                Dim kv9 As String = "", tref As String = ""
                ' Val reads the leading number of nr. For example, "12" gives 12 and the file name
                ' DJ12.pdf, while text with no leading digits gives 0.
                journalnr = CLng(Val(nr))
                ' The folder name is joined by plain concatenation, so databaspath must end with a
                ' separator for Journaler to be created inside it.
                filnamn = progsetting.databaspath


                filnamn = filnamn & "Journaler\"
                ' The Journaler folder is created only when it is missing, so the first export on
                ' a new database still succeeds.
                If Directory.Exists(filnamn) = False Then
                    Directory.CreateDirectory(filnamn)
                End If
                rownr = 0
                summapath = filnamn & "DJ" & journalnr & ".pdf"
                ' Existing files are never overwritten. If DJ12.pdf and DJ12_1.pdf both exist, the
                ' counter reaches 2 and the journal is saved as DJ12_2.pdf.
                Do Until File.Exists(summapath) = False
                    rownr = rownr + 1
                    summapath = filnamn & "DJ" & journalnr & "_" & rownr & ".pdf"
                Loop
                ' joufil is set before the export runs. If Export throws, the caller's joufil
                ' already holds a path that may not exist, while the function returns False.
                joufil = summapath
                pdfExport.Export(rpt1.Document, summapath)
                ' The user is shown the saved path and asked whether to print. Only Yes sends the
                ' merged document to the printer; the PDF exists either way.
                If MsgBox("Depositionsjournalen är nu utförd och är sparad på följande sökväg:" & nl & nl & summapath & nl & nl & "Vill Ni skriva ut depositionsjournalen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Klart") = MsgBoxResult.Yes Then
                    rpt1.Document.Print(True, False)

                End If
                rpt1 = Nothing
                ' Marking runs only after the PDF has been written and the prompt answered. It
                ' receives ägid, which is 0 when all accessible owners were journaled together,
                ' along with the caller's nr and the file path.
                If tabort Then
                    'SKa man markera journalerna i depositionsdata
                    MarkeraJournalerIDepposter(ägid, nr, summapath)
                End If
            ElseIf progsetting.DepJournalval = 2 Then
                ' depjnr holds the current owner's next journal number, and nr and the file name
                ' are derived from it.
                Dim depjnr As Long
                Dim antal As Integer
                Dim con2 As OleDb.OleDbConnection
                Dim da2 As OleDb.OleDbDataAdapter
                antal = 0
                ' The owner list uses the same three-way choice: one owner, the user's accessible
                ' owners, or all owners. It is ordered by name, which sets the order in which
                ' journals are produced and prompts appear.
                If ägid > 0 Then
                    restriktion = "SELECT [Fastighetsägare-ID], DEPJ FROM Fastighetsägare WHERE [Fastighetsägare-ID]=" & ägid & " ORDER BY Fastighetsägare.Namn;"
                Else
                    If Not progsetting.CurrentUser Is Nothing Then
                        restriktion = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.DEPJ, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                        restriktion = restriktion & " FROM Fastighetsägare INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                        restriktion = restriktion & " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                        restriktion = restriktion & " ORDER BY Fastighetsägare.Namn;"
                    Else
                        restriktion = "SELECT [Fastighetsägare-ID], DEPJ FROM Fastighetsägare ORDER BY Fastighetsägare.Namn;"
                    End If
                End If
                ' The owner recordset is opened with an optimistic, dynamic cursor because each
                ' owner's DEPJ counter is written back through it after a successful export.
                Rs = New Recordset
                Rs.Open(restriktion, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                ' Each iteration builds, exports and numbers one owner's journal independently of
                ' the others.
                Do While Rs.EOF = False
                    ' An owner whose DEPJ is NULL starts at journal 1. Otherwise the stored value
                    ' plus one is used, so a DEPJ of 7 gives journal 8 and the file DJ8.pdf.
                    If Rs.Fields("DEPJ").Value Is DBNull.Value Then
                        depjnr = 1
                    Else
                        depjnr = CLng(Rs.Fields("DEPJ").Value + 1)
                    End If
                    ' nr is overwritten here, so the caller's value plays no part in mode 2 except
                    ' as the starting content of this ByRef.
                    nr = CStr(depjnr)
                    If progsetting.skrivjournalerdirekt Then
                        ' The per-owner detail query selects fewer ledger columns than the
                        ' combined mode. It omits inbetalning, återbetalning and kvittning, and
                        ' filters by this iteration's owner ID.
                        restriktion = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Fastighetsägare.Bolag, Depositionsreskontra.Datum, Fastigheter.Kst, Depositionsreskontra.Konto1, Depositionsreskontra.Konto2, Depositionsreskontra.Belopp1, Depositionsreskontra.journal, Hyresgäster.Namn AS HGNamn, Deposition.Notering, Deposition.Avinummer"
                        restriktion = restriktion & " FROM (((((Depositionsreskontra INNER JOIN Deposition ON Depositionsreskontra.[Deposition-ID] = Deposition.[Deposition-ID]) INNER JOIN Avtal ON Deposition.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
                        restriktion = restriktion & " WHERE (((Fastighetsägare.[Fastighetsägare-ID])=" & Rs.Fields("Fastighetsägare-ID").Value & ") AND ((Depositionsreskontra.journal) = 0))"
                        restriktion = restriktion & " ORDER BY Fastighetsägare.[Fastighetsägare-ID], Depositionsreskontra.Datum, Fastigheter.Kst, Hyresgäster.Namn;"
                    Else
                        restriktion = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn AS ÄGNamn, Fastighetsägare.Bolag, Depositionsreskontra.Datum, Fastigheter.Kst, Depositionsreskontra.Konto1, Depositionsreskontra.Konto2, Depositionsreskontra.Belopp1, Depositionsreskontra.journal, Hyresgäster.Namn AS HGNamn, Deposition.Notering, Deposition.Avinummer"
                        restriktion = restriktion & " FROM (((((Depositionsreskontra INNER JOIN Deposition ON Depositionsreskontra.[Deposition-ID] = Deposition.[Deposition-ID]) INNER JOIN Avtal ON Deposition.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
                        restriktion = restriktion & " WHERE (((Fastighetsägare.[Fastighetsägare-ID])=" & Rs.Fields("Fastighetsägare-ID").Value & ") AND ((Depositionsreskontra.journal) = 0))"
                        restriktion = restriktion & " ORDER BY Fastighetsägare.[Fastighetsägare-ID], Depositionsreskontra.Datum, Fastigheter.Kst, Hyresgäster.Namn;"
                    End If
                    ' New report objects are created for every owner so that pages from the
                    ' previous owner are not carried into this owner's document.
                    con2 = New OleDb.OleDbConnection(DbConnection.ConnectionString)
                    da2 = New OleDb.OleDbDataAdapter(restriktion, con2)
                    rpt1 = New rptdepjournal1
                    rpt2 = New rptdepjournal2
                    Rs2 = New Recordset
                    Rs2.Open(restriktion, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    ' The detail report runs only when this owner has detail rows, as in the
                    ' combined mode.
                    If Rs2.EOF = False Then
                        dt = New DataSet
                        da2.Fill(dt)
                        rpt1.nr = CStr(depjnr)
                        rpt1.conn = DbConnection
                        rpt1.progversion = progversion
                        rpt1.progsetting = progsetting
                        rpt1.DataSource = dt
                        rpt1.DataMember = dt.Tables(0).TableName
                        rpt1.Run()
                    End If
                    Rs2.Close()
                    Rs2 = Nothing
                    ' The per-owner summary query matches the combined one, but its HAVING is
                    ' fixed to the owner from the outer recordset.
                    If progsetting.skrivjournalerdirekt Then
                        restriktion = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Bolag, Fastigheter.Kst, Depositionsreskontra.Datum, Depositionsreskontra.Konto1, Depositionsreskontra.Kst1, Depositionsreskontra.Konto2, Depositionsreskontra.Kst2, Sum(Depositionsreskontra.Belopp1) AS SummaförBelopp1, Sum(Depositionsreskontra.Belopp2) AS SummaförBelopp2, Depositionsreskontra.journal"
                        restriktion = restriktion & " FROM ((((Depositionsreskontra INNER JOIN Deposition ON Depositionsreskontra.[Deposition-ID] = Deposition.[Deposition-ID]) INNER JOIN Avtal ON Deposition.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                        restriktion = restriktion & " GROUP BY Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Bolag, Fastigheter.Kst, Depositionsreskontra.Datum, Depositionsreskontra.Konto1, Depositionsreskontra.Kst1, Depositionsreskontra.Konto2, Depositionsreskontra.Kst2, Depositionsreskontra.journal"
                        restriktion = restriktion & " HAVING (((Fastighetsägare.[Fastighetsägare-ID])=" & Rs.Fields("Fastighetsägare-ID").Value & ") AND ((Depositionsreskontra.journal)=0))"
                        restriktion = restriktion & " ORDER BY Fastighetsägare.[Fastighetsägare-ID], Depositionsreskontra.Datum, Depositionsreskontra.Kst1;"
                    Else
                        restriktion = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Bolag, Fastigheter.Kst, Depositionsreskontra.Datum, Depositionsreskontra.Konto1, Depositionsreskontra.Kst1, Depositionsreskontra.Konto2, Depositionsreskontra.Kst2, Sum(Depositionsreskontra.Belopp1) AS SummaförBelopp1, Sum(Depositionsreskontra.Belopp2) AS SummaförBelopp2, Depositionsreskontra.journal"
                        restriktion = restriktion & " FROM ((((Depositionsreskontra INNER JOIN Deposition ON Depositionsreskontra.[Deposition-ID] = Deposition.[Deposition-ID]) INNER JOIN Avtal ON Deposition.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                        restriktion = restriktion & " GROUP BY Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Bolag, Fastigheter.Kst, Depositionsreskontra.Datum, Depositionsreskontra.Konto1, Depositionsreskontra.Kst1, Depositionsreskontra.Konto2, Depositionsreskontra.Kst2, Depositionsreskontra.journal"
                        restriktion = restriktion & " HAVING (((Fastighetsägare.[Fastighetsägare-ID])=" & Rs.Fields("Fastighetsägare-ID").Value & ") AND ((Depositionsreskontra.journal)=0))"
                        restriktion = restriktion & " ORDER BY Fastighetsägare.[Fastighetsägare-ID], Depositionsreskontra.Datum, Depositionsreskontra.Kst1;"
                    End If
                    Rs2 = New Recordset
                    Rs2.Open(restriktion, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    ' Here the summary report runs and is appended only when it has rows, unlike
                    ' the combined mode, where rpt2 always runs.
                    If Rs2.EOF = False Then
                        con2 = New OleDb.OleDbConnection(DbConnection.ConnectionString)
                        dt = New DataSet
                        da2 = New OleDb.OleDbDataAdapter(restriktion, con2)
                        da2.Fill(dt)
                        rpt2.ägcoll = ägarcoll
                        rpt2.ktoplan = kontoplan
                        rpt2.kst = progsetting.kst
                        rpt2.nr = CStr(depjnr)
                        rpt2.progversion = progversion
                        rpt2.progsetting = progsetting
                        rpt2.DataSource = dt
                        rpt2.DataMember = dt.Tables(0).TableName
                        rpt2.Run()
                        For Each sida As GrapeCity.ActiveReports.Document.Section.Page In rpt2.Document.Pages
                            rpt1.Document.Pages.Add(sida)
                        Next
                    End If
                    Rs2.Close()
                    Rs2 = Nothing
                    ' An owner with neither detail nor summary rows leaves rpt1 without pages.
                    ' Such an owner gets no file, no prompt, no DEPJ increment and no marking.
                    If rpt1.Document.Pages.Count > 0 Then
                        Dim pdfExport2 As GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport = New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                        Dim mapp As String = ""
                        Dim adrstr2() As String = Nothing
                        journalnr = CLng(Val(nr))
                        mapp = progsetting.databaspath
                        mapp = mapp & "Journaler\"
                        If Directory.Exists(mapp) = False Then
                            Directory.CreateDirectory(mapp)
                        End If
                        Dim filnr As Integer = 0
                        ' Journal numbers are counted per owner, so two owners can both reach,
                        ' say, 8. The second one then falls through the existence loop to
                        ' DJ8_1.pdf.
                        Dim filväg As String = mapp & "DJ" & journalnr & ".pdf"
                        Do Until File.Exists(filväg) = False
                            filnr = filnr + 1
                            filväg = mapp & "DJ" & journalnr & "_" & filnr & ".pdf"
                        Loop
                        joufil = filväg
                        pdfExport2.Export(rpt1.Document, filväg)
                        ' The print prompt appears once per exported owner, so journaling many
                        ' owners means answering many prompts.
                        If MsgBox("Depositionsjournalen är nu utförd och är sparad på följande sökväg:" & nl & nl & filväg & nl & nl & "Vill Ni skriva ut depositionsjournalen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Klart") = MsgBoxResult.Yes Then
                            rpt1.Document.Print(True, False)
                        End If
                        rpt1 = Nothing
                        rpt2 = Nothing
                        pdfExport2 = Nothing
                        dt = Nothing
                        ' DEPJ is stored only after the PDF has been exported. If export throws,
                        ' the counter keeps its old value and the Catch ends the whole loop, while
                        ' owners already finished keep their files and new counters.
                        Rs.Fields("DEPJ").Value = depjnr
                        Rs.Update()
                        If tabort Then
                            ' This path passes the owner ID from the owner recordset rather than
                            ' ägid, so each owner's own ID is marked even when ägid is 0.
                            MarkeraJournalerIDepposter(CLng(Rs.Fields("Fastighetsägare-ID").Value), CStr(depjnr), filväg)
                        End If
                    End If
                    Rs.MoveNext()
                Loop
                Rs.Close()
                Rs = Nothing
            End If

            ' True means no exception occurred. It is also returned when no owner produced a file
            ' or when DepJournalval matched neither branch.
            Return True
        Catch ex As Exception
            ' Any failure in querying, rendering, exporting, printing or updating is reported with
            ' the exception text and turns into a False return. Nothing done before the failure is
            ' undone.
            MsgBox("Fel uppstod när depositionsjournalen skulle tas ut." & nl & nl & "Felbeskrivning: " & ex.Message, MsgBoxStyle.Critical, "Fel")
            Return False
        End Try
    End Function

End Class
