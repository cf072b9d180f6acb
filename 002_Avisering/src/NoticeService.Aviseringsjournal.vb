' Builds the notification journal as a PDF from the not-yet-posted rows of table AJ1 (one line per
' notice) and table AJ2 (debit and credit summed per account line). The AJ1 rows drive
' rptavijournal1 and the AJ2 rows drive rptavijournal2, and the second report's pages are appended
' to the first so that one document is exported. progsetting.AJIJval selects the mode. A value of
' 1 or less writes a single journal numbered by the caller. A value of 2 walks the property owners
' and writes one journal per owner, using and storing each owner's own AJ counter. ägid, the
' logged-in user's AnvÅtkomst rights and the period narrow the rows.
' progsetting.skrivjournalerdirekt decides whether the Journal = 0 filter applies and whether
' MarkeraJournalerIAviposter runs afterwards. Each query runs twice: an ADO Recordset tests for
' rows, and an OleDbDataAdapter with the same SQL fills the DataSet the report binds to.
Imports ADODB
Imports System.IO
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document.Section

Partial Public Class NoticeService

    ''' <summary>
    ''' Returns True when the run gets through, and False after any exception, which is shown in a
    ''' message box instead of being rethrown. nr is ByRef: in the per-owner mode it is overwritten
    ''' with each owner's computed number, so the caller sees the last one. ägid = 0 means all
    ''' owners, and period "" or "[Alla perioder]" means no date filter.
    ''' </summary>
    Public Function SkrivAviseringsjournal(ByRef nr As String, Optional ByVal ägid As Long = 0, Optional ByVal period As String = "") As Boolean
        'Variabler för att hålla rätt på instanser av diverse klasser
        Dim ctrlBetalning As ctrl_Betalning = Nothing 'Instans av klassen ctrl_Betalning
        Dim kontoraderColl As New Collection                'Instans av kontorader
        Dim kontoradAdd As kontorad = Nothing               'Objekt av typen kontorad (lista på en rad som skall infogas i spec-rutnätet)
        Dim kontoraderArray As New ArrayList    'Array som alla kontoradObjekt läggs till i
        ' CR+LF pair; only used to lay out the two message box texts in this method.
        Dim Radbrytning As String = Chr(13) & Chr(10)       'Simulerad radbrytning
        Dim konteringraderColl As New Collection                'Instans konteringsrader
        Dim konteringsradAdd As konteringsrad = Nothing     'Objekt av typen konteringsrad (representerar en konteringsrad utifrån databasen)
        Dim period1 As String = ""
        Dim visamarkerade As Boolean = False               'Läge som visas markerade
        Dim lngNr As Long
        Dim rs, rs1, rs2 As Recordset                         'Recordset mha ADO
        Dim rsanv As Recordset = Nothing
        Dim SQL, SokVillkor, SQL2 As String                     'SQL-frågor

        ' Also passed to MarkeraJournalerIAviposter, so the marked notices record where their
        ' journal PDF was written.
        Dim strReportsAdress As String = ""      'strReportsAdress innehåller sökvägen till den sparade pdf:en

        'Variabler som används för att spara ner de olika PDF-dokumenten i
        Dim rpt As rptavijournal1 = New rptavijournal1()
        ' rpt2 is never exported on its own; its pages are moved into rpt.Document, so rpt ends up
        ' holding the whole journal.
        Dim rpt2 As rptavijournal2 = New rptavijournal2()
        Dim strSQL As String = ""
        Dim strSQLfil As String = ""

        ' Replaced with a new DataSet before every later Fill, so that Tables(0) always holds the
        ' table of the query just run and not one left over from the previous report.
        Dim dts As DataSet = New DataSet()           'Dataset för rapporten

        'Om ingen period skall visas så sätts perioden till tom sträng.
        '"[Alla perioder]" betyder att alla perioder skall tas med.
        If period = "[Alla perioder]" Then
            ' The sentinel text is mapped to "" so that every later branch needs only to test
            ' period1 = "" to drop the date condition.
            period1 = ""
        Else
            ' Any other value is used as given. It is only ever inserted as a quoted literal
            ' through periodSql, where each apostrophe is doubled so that the text cannot end the
            ' literal early; for example a'b becomes a''b.
            period1 = period
        End If

        'Dubblera apostrofer innan perioden används i SQL-frågorna
        Dim periodSql As String = Replace(period1, "'", "''")

        ' One Try covers queries, report runs, export, printing and updates. A failure anywhere
        ' ends the run with False. In the per-owner mode, owners already finished keep their
        ' written PDF and their updated AJ counter.
        Try

            ' Single-journal mode: all selected owners end up in one document carrying the
            ' caller's number nr. Only values up to 2 are handled; any other AJIJval matches
            ' neither branch and the function returns True without producing a journal.
            If progsetting.AJIJval <= 1 Then
                'Aviseringsjournal med egen numrerad serie

                'Läs alla ej avprickade aviseringsjournaler ur tabell AJ1
                If progsetting.skrivjournalerdirekt = True Then
                    ' Direct mode: AJ1 rows are chosen by Journalförd = 0 alone, and the period is
                    ' compared for equality with AJ1.Datum. The non-direct block further down also
                    ' requires Journal = 0 and matches the period against the notice's From–Tom
                    ' range.
                    If ägid > 0 Then
                        ' Every AJ1 query in this block selects the same column list with the same
                        ' aliases (ÄGNamn, HONamn, AJ1Period), so rptavijournal1 binds the same
                        ' fields whichever branch built the SQL. Only the joins and the WHERE
                        ' differ.
                        SQL = "SELECT Fastighetsägare.Namn AS ÄGNamn, AJ1.Datum, AJ1.Journalförd, Hyresobjekt.Namn AS HONamn, Avier.[Avi-ID], Avier.Avinummer, Avier.Period, Avier.[From], Avier.Tom, Hyresgäster.Namn, AJ1.Moms, AJ1.Belopp, AJ1.Notering, AJ1.Period AS AJ1Period, Avier.Journal, Fastighetsägare.[Fastighetsägare-ID]"
                        SQL = SQL & " FROM ((((AJ1 INNER JOIN Hyresobjekt ON AJ1.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Hyresgäster ON AJ1.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Avier ON AJ1.[Avi-ID] = Avier.[Avi-ID]"

                        If period1 = "" Then
                            ' ägid is a Long, so it is concatenated unquoted. Rows come sorted by
                            ' owner name, date and rental object name, which is the order they are
                            ' printed in.
                            SQL = SQL & " WHERE (AJ1.Journalförd = 0 AND Fastighetsägare.[Fastighetsägare-ID] = " & ägid & ") ORDER BY Fastighetsägare.Namn, AJ1.Datum, Hyresobjekt.Namn;"
                        Else
                            SQL = SQL & " WHERE (AJ1.Journalförd = 0 AND AJ1.Datum = '" & periodSql & "' AND Fastighetsägare.[Fastighetsägare-ID] = " & ägid & ") ORDER BY Fastighetsägare.Namn, AJ1.Datum, Hyresobjekt.Namn;"
                        End If
                    Else
                        'Om [CurrentUser] anges, dvs inloggning i systemet är aktiverad
                        If Not progsetting.CurrentUser Is Nothing Then
                            ' With a logged-in user, only owners for whom the user's AnvÅtkomst
                            ' row has Åtkomst = -1 (True in the database) are included. The extra
                            ' join adds the two AnvÅtkomst columns to the result.
                            SQL = "SELECT Fastighetsägare.Namn AS ÄGNamn, AJ1.Datum, AJ1.Journalförd, Hyresobjekt.Namn AS HONamn, Avier.[Avi-ID], Avier.Avinummer, Avier.Period, Avier.[From], Avier.Tom, Hyresgäster.Namn, AJ1.Moms, AJ1.Belopp, AJ1.Notering, AJ1.Period AS AJ1Period, Avier.Journal, Fastighetsägare.[Fastighetsägare-ID], AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                            SQL = SQL & " FROM (((((AJ1 INNER JOIN Hyresobjekt ON AJ1.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Hyresgäster ON AJ1.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Avier ON AJ1.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                            If period1 = "" Then
                                SQL = SQL & " WHERE (AJ1.Journalförd = 0 AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                            Else
                                SQL = SQL & " WHERE (AJ1.Journalförd = 0 AND AJ1.Datum = '" & periodSql & "' AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                            End If
                            ' Added after both WHERE variants because in this branch the WHERE
                            ' strings end without an ORDER BY, unlike the branches around it.
                            SQL = SQL & " ORDER BY Fastighetsägare.Namn, AJ1.Datum, Hyresobjekt.Namn;"
                        Else
                            SQL = "SELECT Fastighetsägare.Namn AS ÄGNamn, AJ1.Datum, AJ1.Journalförd, Hyresobjekt.Namn AS HONamn, Avier.[Avi-ID], Avier.Avinummer, Avier.Period, Avier.[From], Avier.Tom, Hyresgäster.Namn, AJ1.Moms, AJ1.Belopp, AJ1.Notering, AJ1.Period AS AJ1Period, Avier.Journal, Fastighetsägare.[Fastighetsägare-ID]"
                            SQL = SQL & " FROM ((((AJ1 INNER JOIN Hyresobjekt ON AJ1.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Hyresgäster ON AJ1.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Avier ON AJ1.[Avi-ID] = Avier.[Avi-ID]"
                            If period1 = "" Then
                                SQL = SQL & " WHERE (AJ1.Journalförd = 0) ORDER BY Fastighetsägare.Namn, AJ1.Datum, Hyresobjekt.Namn;"
                            Else
                                SQL = SQL & " WHERE (AJ1.Journalförd = 0 AND AJ1.Datum = '" & periodSql & "') ORDER BY Fastighetsägare.Namn, AJ1.Datum, Hyresobjekt.Namn;"
                            End If
                        End If
                    End If
                Else
                    ' Non-direct mode: the same selections as above, but rows must also have
                    ' Journal = 0, and a period picks notices whose validity range covers it
                    ' instead of an exact date.
                    If ägid > 0 Then
                        SQL = "SELECT Fastighetsägare.Namn AS ÄGNamn, AJ1.Datum, AJ1.Journalförd, Hyresobjekt.Namn AS HONamn, Avier.[Avi-ID], Avier.Avinummer, Avier.Period, Avier.[From], Avier.Tom, Hyresgäster.Namn, AJ1.Moms, AJ1.Belopp, AJ1.Notering, AJ1.Period AS AJ1Period, Avier.Journal, Fastighetsägare.[Fastighetsägare-ID]"
                        SQL = SQL & " FROM ((((AJ1 INNER JOIN Hyresobjekt ON AJ1.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Hyresgäster ON AJ1.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Avier ON AJ1.[Avi-ID] = Avier.[Avi-ID]"

                        If period1 = "" Then
                            ' The Journal = 0 condition here is on AJ1.Journal, while the
                            ' logged-in branch below tests Avier.Journal. The two columns need not
                            ' agree, so changes must keep track of which table each branch filters
                            ' on.
                            SQL = SQL & " WHERE (AJ1.Journalförd = 0 AND Fastighetsägare.[Fastighetsägare-ID] = " & ägid & " AND ((AJ1.Journal) = 0)) ORDER BY Fastighetsägare.Namn, AJ1.Datum, Hyresobjekt.Namn;"
                        Else
                            ' A period value p matches when Avier.From <= p and Avier.Tom >= p.
                            ' For example, a notice running from the 1st to the 31st of a month
                            ' matches any p inside that month, compared as the quoted literal
                            ' shown.
                            SQL = SQL & " WHERE (AJ1.Journalförd = 0 AND Avier.[From] <= '" & periodSql & "' AND Avier.[Tom] >= '" & periodSql & "' AND Fastighetsägare.[Fastighetsägare-ID] = " & ägid & " AND ((AJ1.Journal) = 0)) ORDER BY Fastighetsägare.Namn, AJ1.Datum, Hyresobjekt.Namn;"
                        End If
                    Else
                        'Om [CurrentUser] anges, dvs inloggning i systemet är aktiverad
                        If Not progsetting.CurrentUser Is Nothing Then
                            ' Same access rule as the direct branch. Here the "not yet journaled"
                            ' test is Avier.Journal = 0.
                            SQL = "SELECT Fastighetsägare.Namn AS ÄGNamn, AJ1.Datum, AJ1.Journalförd, Hyresobjekt.Namn AS HONamn, Avier.[Avi-ID], Avier.Avinummer, Avier.Period, Avier.[From], Avier.Tom, Hyresgäster.Namn, AJ1.Moms, AJ1.Belopp, AJ1.Notering, AJ1.Period AS AJ1Period, Avier.Journal, Fastighetsägare.[Fastighetsägare-ID], AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                            SQL = SQL & " FROM (((((AJ1 INNER JOIN Hyresobjekt ON AJ1.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Hyresgäster ON AJ1.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Avier ON AJ1.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                            If period1 = "" Then
                                SQL = SQL & " WHERE (AJ1.Journalförd = 0 AND ((Avier.Journal)=0) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                            Else
                                SQL = SQL & " WHERE (AJ1.Journalförd = 0 AND Avier.[From] <= '" & periodSql & "' AND Avier.[Tom] >= '" & periodSql & "' AND ((Avier.Journal)=0) AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                            End If
                            SQL = SQL & " ORDER BY Fastighetsägare.Namn, AJ1.Datum, Hyresobjekt.Namn;"
                        Else
                            SQL = "SELECT Fastighetsägare.Namn AS ÄGNamn, AJ1.Datum, AJ1.Journalförd, Hyresobjekt.Namn AS HONamn, Avier.[Avi-ID], Avier.Avinummer, Avier.Period, Avier.[From], Avier.Tom, Hyresgäster.Namn, AJ1.Moms, AJ1.Belopp, AJ1.Notering, AJ1.Period AS AJ1Period, Avier.Journal, Fastighetsägare.[Fastighetsägare-ID]"
                            SQL = SQL & " FROM ((((AJ1 INNER JOIN Hyresobjekt ON AJ1.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Hyresgäster ON AJ1.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Avier ON AJ1.[Avi-ID] = Avier.[Avi-ID]"
                            If period1 = "" Then
                                SQL = SQL & " WHERE (AJ1.Journalförd = 0 AND ((AJ1.Journal) = 0)) ORDER BY Fastighetsägare.Namn, AJ1.Datum, Hyresobjekt.Namn;"
                            Else
                                SQL = SQL & " WHERE (AJ1.Journalförd = 0 AND Avier.[From] <= '" & periodSql & "' AND Avier.[Tom] >= '" & periodSql & "' AND ((AJ1.Journal) = 0)) ORDER BY Fastighetsägare.Namn, AJ1.Datum, Hyresobjekt.Namn;"
                            End If
                        End If
                    End If
                End If

                'Hämta de aviseringsjournaler som inte avprickats
                rs = New Recordset
                ' This Recordset serves only to see whether any AJ1 row exists. The report data
                ' itself is loaded again through a separate OleDb connection built from the same
                ' connection string, which the DataAdapter opens and closes itself during Fill.
                rs.Open(SQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                'Skapa en OleDbConnection mot databasen
                Dim connMDB As New OleDb.OleDbConnection(DbConnection.ConnectionString)

                'Create a new OleDbDataAdapter
                Dim dadMDB As New OleDb.OleDbDataAdapter(SQL, connMDB)

                ' When no AJ1 row matches, rpt is never run and contributes no pages. The AJ2 part
                ' below still runs unconditionally, and the PDF is still exported, then containing
                ' only rptavijournal2 pages.
                If Not rs.EOF Then
                    'Fyll dataset med fakturaunderlag
                    dadMDB.Fill(dts)

                    ' The journal number shown in the report is the caller's nr unchanged.
                    ' Connection, settings and version are handed to the report before Run because
                    ' Run is what uses them.
                    rpt.nr = nr
                    rpt.conn = DbConnection
                    rpt.progsetting = progsetting
                    rpt.progversion = progversion
                    rpt.DataSource = dts
                    ' Fill without a table name creates a single table, so Tables(0) is that
                    ' result and its name tells the report which member to bind.
                    rpt.DataMember = dts.Tables(0).TableName    'Skicka med tabellnamnet

                    ' Run renders the pages into rpt.Document. They must exist before the AJ2
                    ' pages are appended behind them.
                    rpt.Run()
                End If
                ' Closed and released here because the same variable is not reopened in this mode;
                ' the AJ2 data goes straight through the DataAdapter.
                rs.Close()
                rs = Nothing

                ' AJ2 queries sum Debet and Kredit into SummaförDebet and SummaförKredit, one row
                ' per owner, date, account, cost centre, text and Journalförd value. The owner is
                ' reached through Avier → Avtal → Hyresobjekt, not through a rental object id on
                ' AJ2 itself.
                If progsetting.skrivjournalerdirekt = True Then
                    If ägid > 0 Then
                        ' With ägid > 0 the summary is limited to that owner, exactly as the AJ1
                        ' part above, so both halves of the PDF cover the same owner.
                        SQL = "SELECT Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Text, AJ2.Journalförd, Sum(AJ2.Debet) AS SummaförDebet, Sum(AJ2.Kredit) AS SummaförKredit"
                        SQL = SQL & " FROM ((((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                        If period1 = "" Then
                            SQL = SQL & " WHERE (AJ2.Journalförd = 0 AND Fastighetsägare.[Fastighetsägare-ID] = " & ägid & ")"
                        Else
                            SQL = SQL & " WHERE (AJ2.Journalförd = 0 AND AJ2.Datum = '" & periodSql & "' AND Fastighetsägare.[Fastighetsägare-ID] = " & ägid & ")"
                        End If
                        ' Every non-summed column in the SELECT must also appear here. A column
                        ' added to the select list has to be added to this GROUP BY as well, or
                        ' the query fails.
                        SQL = SQL & " GROUP BY Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Text, AJ2.Journalförd"
                        ' Sorted by owner, date and cost centre, so the summary groups follow the
                        ' same owner order as the AJ1 section.
                        SQL = SQL & " ORDER BY Fastighetsägare.Namn, AJ2.Datum, AJ2.Kst;"
                    Else
                        'Om [CurrentUser] anges, dvs inloggning i systemet är aktiverad
                        If Not progsetting.CurrentUser Is Nothing Then
                            ' Logged-in variant of the summary: the same AnvÅtkomst rule as for
                            ' AJ1 (the user's ID and Åtkomst = -1), added through an extra join.
                            SQL = "SELECT Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Text, AJ2.Journalförd, Sum(AJ2.Debet) AS SummaförDebet, Sum(AJ2.Kredit) AS SummaförKredit"
                            SQL = SQL & " FROM (((((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                            If period1 = "" Then
                                SQL = SQL & " WHERE (AJ2.Journalförd = 0 AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                            Else
                                SQL = SQL & " WHERE (AJ2.Journalförd = 0 AND AJ2.Datum = '" & periodSql & "' AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                            End If
                            SQL = SQL & " GROUP BY Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Text, AJ2.Journalförd"
                            SQL = SQL & " ORDER BY Fastighetsägare.Namn, AJ2.Datum, AJ2.Kst;"
                        Else
                            ' No owner or user restriction: every unposted AJ2 row of every owner,
                            ' optionally for one date.
                            SQL = "SELECT Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Text, AJ2.Journalförd, Sum(AJ2.Debet) AS SummaförDebet, Sum(AJ2.Kredit) AS SummaförKredit"
                            SQL = SQL & " FROM ((((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                            If period1 = "" Then
                                SQL = SQL & " WHERE (AJ2.Journalförd = 0)"
                            Else
                                SQL = SQL & " WHERE (AJ2.Journalförd = 0 AND AJ2.Datum = '" & periodSql & "')"
                            End If
                            SQL = SQL & " GROUP BY Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Text, AJ2.Journalförd"
                            SQL = SQL & " ORDER BY Fastighetsägare.Namn, AJ2.Datum, AJ2.Kst;"
                        End If
                    End If
                Else
                    ' Non-direct summary: also requires AJ2.Journal = 0. The period is still an
                    ' exact match on AJ2.Datum here, unlike the From–Tom range used for AJ1 in
                    ' this mode.
                    If ägid > 0 Then
                        ' Single-owner version of the non-direct summary, with the same grouping
                        ' and ordering as the direct one.
                        SQL = "SELECT Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Text, AJ2.Journalförd, Sum(AJ2.Debet) AS SummaförDebet, Sum(AJ2.Kredit) AS SummaförKredit"
                        SQL = SQL & " FROM ((((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                        If period1 = "" Then
                            SQL = SQL & " WHERE (AJ2.Journalförd = 0 AND Fastighetsägare.[Fastighetsägare-ID] = " & ägid & " AND ((AJ2.Journal) = 0))"
                        Else
                            SQL = SQL & " WHERE (AJ2.Journalförd = 0 AND AJ2.Datum = '" & periodSql & "' AND Fastighetsägare.[Fastighetsägare-ID] = " & ägid & " AND ((AJ2.Journal) = 0))"
                        End If
                        SQL = SQL & " GROUP BY Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Text, AJ2.Journalförd"
                        SQL = SQL & " ORDER BY Fastighetsägare.Namn, AJ2.Datum, AJ2.Kst;"
                    Else
                        'Om [CurrentUser] anges, dvs inloggning i systemet är aktiverad
                        If Not progsetting.CurrentUser Is Nothing Then
                            SQL = "SELECT Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Text, AJ2.Journalförd, Sum(AJ2.Debet) AS SummaförDebet, Sum(AJ2.Kredit) AS SummaförKredit"
                            SQL = SQL & " FROM (((((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                            If period1 = "" Then
                                SQL = SQL & " WHERE (AJ2.Journalförd = 0 AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1) AND ((AJ2.Journal) = 0))"
                            Else
                                SQL = SQL & " WHERE (AJ2.Journalförd = 0 AND AJ2.Datum = '" & periodSql & "' AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1) AND ((AJ2.Journal) = 0))"
                            End If
                            SQL = SQL & " GROUP BY Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Text, AJ2.Journalförd"
                            SQL = SQL & " ORDER BY Fastighetsägare.Namn, AJ2.Datum, AJ2.Kst;"
                        Else
                            SQL = "SELECT Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Text, AJ2.Journalförd, Sum(AJ2.Debet) AS SummaförDebet, Sum(AJ2.Kredit) AS SummaförKredit"
                            SQL = SQL & " FROM ((((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                            If period1 = "" Then
                                ' The Journal test sits outside the parentheses, but it is joined
                                ' with AND, so it filters the same as the other branches.
                                SQL = SQL & " WHERE (AJ2.Journalförd = 0) AND ((AJ2.Journal) = 0)"
                            Else
                                SQL = SQL & " WHERE (AJ2.Journalförd = 0 AND AJ2.Datum = '" & periodSql & "') AND ((AJ2.Journal) = 0)"
                            End If
                            SQL = SQL & " GROUP BY Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Text, AJ2.Journalförd"
                            SQL = SQL & " ORDER BY Fastighetsägare.Namn, AJ2.Datum, AJ2.Kst;"
                        End If
                    End If
                End If

                'Skapa en OleDbConnection mot databasen
                connMDB = New OleDb.OleDbConnection(DbConnection.ConnectionString)

                'Töm dataset
                dts = New DataSet()

                ' Create a new OleDbDataAdapter
                dadMDB = New OleDb.OleDbDataAdapter(SQL, connMDB)
                ' Filled even when the query returns nothing, so rpt2 then runs on an empty table.
                dadMDB.Fill(dts)

                ' rpt2 gets the cost-centre setting kst as well, plus the same journal number nr
                ' as the detail report, so both sections show one number.
                With rpt2
                    'Skicka med eventuell inställning om att skriva ut kostnadsställe efter kommentar
                    .kst = progsetting.kst

                    .progsetting = progsetting
                    .nr = nr
                    .progversion = progversion

                    .DataSource = dts           'Tabellen AJ2
                    .DataMember = dts.Tables(0).TableName

                    .Run()
                End With

                'Lägg sidorna från den andra rapporten i original-pdfdokumentet
                For Each p As Page In rpt2.Document.Pages
                    ' Moves each rendered page of the summary into the detail document in order,
                    ' so the AJ1 lines come first and the AJ2 summary follows in a single
                    ' document.
                    rpt.Document.Pages.Add(p)
                Next

                'Skapa en instans av PdfExport  
                Dim pdf As GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport = New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport

                'PDF-dokumentet kallas för AJnr.pdf och placeras i katalogen Journaler i databaskatalogen.
                'Om katalogen inte finns så skapas den.

                Dim sFile As String = ""                     'sFile är sökvägen till den katalog där pdf-filen skall placeras
                ' These locals cover the date and time the report is written out.
                Dim strDate As String = ""               'strDate innehåller datumet då rapporten skrivs ut
                Dim strTime() As String = Nothing           'strTime innehåller tiden då rapporten skrivs ut
                Dim strDatumTid As String = ""
                Dim lngNr2 As String = ""
                ' Val reads the leading numeric part of nr: "12" gives 12, and text with no
                ' leading digits gives 0, which then names the file AJ0.pdf.
                lngNr = Val(nr)
                ' databaspath is concatenated without a separator, so it must already end in a
                ' backslash for the folder to land inside the database directory.
                sFile = progsetting.databaspath  'Databaskatalogen
                sFile = sFile & "Journaler\"    'Lägg journalkatalogen i databaskatalogen
                ' Created on first use, so the export below always has a target directory.
                If Not Directory.Exists(sFile) Then
                    Directory.CreateDirectory(sFile)    'Skapa journalkatalogen om den inte redan finns
                End If

                'Skapa ett namn på aviseringsjournalen
                Dim i As Integer = 0
                ' Never overwrites an earlier journal. For example, with nr = 12 the first choice
                ' is AJ12.pdf; if that exists AJ12_1.pdf is tried, then AJ12_2.pdf, until a free
                ' name is found.
                strReportsAdress = sFile & "AJ" & lngNr & ".pdf"
                While File.Exists(strReportsAdress)
                    i += 1
                    strReportsAdress = sFile & "AJ" & lngNr & "_" & i & ".pdf"
                End While

                ' Writes the combined document, detail pages followed by summary pages, to the
                ' chosen path.
                pdf.Export(rpt.Document, strReportsAdress)

                ' The PDF is already saved at this point; the question only decides whether the
                ' same document is also sent to a printer.
                If MsgBox("Aviseringsjournalen är nu utförd och är sparad på följande sökväg:" & Radbrytning & Radbrytning & strReportsAdress & Radbrytning & Radbrytning & "Vill Ni skriva ut aviseringsjournalen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Klart") = MsgBoxResult.Yes Then
                    rpt.Document.Print(True, False)
                End If

                'Frigör alla objekt som använts 
                rpt = Nothing

                ' Notices are marked only in non-direct mode, passing ägid (0 for all owners), the
                ' journal number, type "A", the PDF path and the period, so they carry the journal
                ' they ended up in. In direct mode nothing is marked here.
                If progsetting.skrivjournalerdirekt = False Then
                    'Markera avierna i sig som utförda
                    MarkeraJournalerIAviposter(ägid, nr, "A", strReportsAdress, period1)
                End If

            ElseIf progsetting.AJIJval = 2 Then
                'En aviseringsjournal per fastighetsägare
                Dim intSkrivUt As Integer = 0
                ' The number this owner's journal gets: the owner's stored AJ counter plus one.
                Dim lngAJ As Long
                Dim rs3 As Recordset

                'Bestäm fastighetsägarens nästa indexnummer för aviseringsjournalen
                If ägid > 0 Then
                    ' With ägid > 0 only that owner is processed. The Recordset is opened
                    ' updatable because the loop writes the used number back into the AJ column of
                    ' the current row.
                    SQL = "SELECT [Fastighetsägare-ID], AJ FROM Fastighetsägare WHERE [Fastighetsägare-ID]=" & ägid & " ORDER BY Fastighetsägare.Namn;"
                Else
                    'Om [CurrentUser] anges, dvs inloggning i systemet är aktiverad
                    If Not progsetting.CurrentUser Is Nothing Then
                        SQL = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.AJ, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                        SQL = SQL & " FROM Fastighetsägare INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                        SQL = SQL & " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                        SQL = SQL & " ORDER BY Fastighetsägare.Namn;"
                    Else
                        SQL = "SELECT [Fastighetsägare-ID], AJ FROM Fastighetsägare ORDER BY Fastighetsägare.Namn;"
                    End If
                End If

                ' rs is the outer owner cursor and stays positioned on the current owner for the
                ' whole iteration: its Fastighetsägare-ID feeds every inner query, and its AJ
                ' field is updated.
                rs = New Recordset
                rs.Open(SQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                ' One pass per owner; each pass can produce at most one PDF.
                Do While Not rs.EOF
                    'Bestäm journalnumret
                    If IsDBNull(rs.Fields("AJ").Value) Then
                        ' A Null counter means this owner has no journal yet, so numbering starts
                        ' at 1.
                        lngAJ = 1
                    Else
                        ' Example: a stored AJ of 7 gives journal 8. The new value is written back
                        ' only when a PDF is produced, so an owner with nothing to journal keeps
                        ' the same next number.
                        lngAJ = rs.Fields("AJ").Value + 1
                    End If

                    ' Overwrites the caller's ByRef nr with this owner's number on every pass,
                    ' whether or not a journal is produced.
                    nr = lngAJ
                    If progsetting.skrivjournalerdirekt = True Then
                        ' The direct-mode select reads AJ1.Journal under the name Journal. That
                        ' column is what supplies the journal number printed in the report in this
                        ' mode.
                        SQL = "SELECT Fastighetsägare.Namn AS ÄGNamn, AJ1.Datum, AJ1.Journalförd, Hyresobjekt.Namn AS HONamn, Avier.[Avi-ID], Avier.Avinummer, Avier.Period, Avier.[From], Avier.Tom, Hyresgäster.Namn, AJ1.Moms, AJ1.Belopp, AJ1.Notering, AJ1.Period AS AJ1Period, AJ1.Journal, Fastighetsägare.[Fastighetsägare-ID]"
                        SQL = SQL & " FROM ((((AJ1 INNER JOIN Hyresobjekt ON AJ1.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Hyresgäster ON AJ1.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Avier ON AJ1.[Avi-ID] = Avier.[Avi-ID]"
                        If period1 = "" Then
                            SQL = SQL & " WHERE (AJ1.Journalförd = 0 AND Fastighetsägare.[Fastighetsägare-ID] = " & rs.Fields("Fastighetsägare-ID").Value & ") ORDER BY Fastighetsägare.Namn, AJ1.Datum, Hyresobjekt.Namn;"
                        Else
                            SQL = SQL & " WHERE (AJ1.Journalförd = 0 AND AJ1.Datum = '" & periodSql & "' AND Fastighetsägare.[Fastighetsägare-ID] = " & rs.Fields("Fastighetsägare-ID").Value & ") ORDER BY Fastighetsägare.Namn, AJ1.Datum, Hyresobjekt.Namn;"
                        End If
                    Else
                        SQL = "SELECT Fastighetsägare.Namn AS ÄGNamn, AJ1.Datum, Hyresobjekt.Namn AS HONamn, Avier.[Avi-ID], Avier.Avinummer, Avier.Period, Hyresgäster.Namn, AJ1.Moms, AJ1.Belopp, AJ1.Notering, AJ1.Period AS AJ1Period, Avier.Journal, Fastighetsägare.[Fastighetsägare-ID]"
                        SQL = SQL & " FROM ((((AJ1 INNER JOIN Hyresobjekt ON AJ1.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Hyresgäster ON AJ1.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Avier ON AJ1.[Avi-ID] = Avier.[Avi-ID]"
                        If period1 = "" Then
                            SQL = SQL & " WHERE (Fastighetsägare.[Fastighetsägare-ID] = " & rs.Fields("Fastighetsägare-ID").Value & " AND ((AJ1.Journal) = 0)) ORDER BY Fastighetsägare.Namn, AJ1.Datum, Hyresobjekt.Namn;"
                        Else
                            SQL = SQL & " WHERE (Avier.[From] <= '" & periodSql & "' AND Avier.[Tom] >= '" & periodSql & "' AND Fastighetsägare.[Fastighetsägare-ID] = " & rs.Fields("Fastighetsägare-ID").Value & " AND ((AJ1.Journal) = 0)) ORDER BY Fastighetsägare.Namn, AJ1.Datum, Hyresobjekt.Namn;"
                        End If
                        If Not progsetting.CurrentUser Is Nothing Then
                            SQL = "SELECT Fastighetsägare.Namn AS ÄGNamn, AJ1.Datum, AJ1.Journalförd, Hyresobjekt.Namn AS HONamn, Avier.[Avi-ID], Avier.Avinummer, Avier.Period, Avier.[From], Avier.Tom, Hyresgäster.Namn, AJ1.Moms, AJ1.Belopp, AJ1.Notering, AJ1.Period AS AJ1Period, Avier.Journal, Fastighetsägare.[Fastighetsägare-ID], AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                            SQL = SQL & " FROM (((((AJ1 INNER JOIN Hyresobjekt ON AJ1.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Hyresgäster ON AJ1.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Avier ON AJ1.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                            If period1 = "" Then
                                SQL = SQL & " WHERE (AJ1.Journalförd = 0 AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                            Else
                                SQL = SQL & " WHERE (AJ1.Journalförd = 0 AND AJ1.Datum = '" & periodSql & "' AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                            End If
                            SQL = SQL & " ORDER BY Fastighetsägare.Namn, AJ1.Datum, Hyresobjekt.Namn;"
                        Else
                            SQL = "SELECT Fastighetsägare.Namn AS ÄGNamn, AJ1.Datum, AJ1.Journalförd, Hyresobjekt.Namn AS HONamn, Avier.[Avi-ID], Avier.Avinummer, Avier.Period, Avier.[From], Avier.Tom, Hyresgäster.Namn, AJ1.Moms, AJ1.Belopp, AJ1.Notering, AJ1.Period AS AJ1Period, Avier.Journal, Fastighetsägare.[Fastighetsägare-ID]"
                            SQL = SQL & " FROM ((((AJ1 INNER JOIN Hyresobjekt ON AJ1.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Hyresgäster ON AJ1.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Avier ON AJ1.[Avi-ID] = Avier.[Avi-ID]"
                            If period1 = "" Then
                                SQL = SQL & " ORDER BY Fastighetsägare.Namn, AJ1.Datum, Hyresobjekt.Namn;"
                            Else
                                SQL = SQL & " WHERE (AJ1.Journalförd = 0 AND AJ1.Datum = '" & periodSql & "') ORDER BY Fastighetsägare.Namn, AJ1.Datum, Hyresobjekt.Namn;"
                            End If
                        End If
                        ' This non-direct query selects the current owner's unposted AJ1 rows with
                        ' AJ1.Journal = 0. A period picks notices whose From–Tom range covers it.
                        SQL = "SELECT Fastighetsägare.Namn AS ÄGNamn, AJ1.Datum, AJ1.Journalförd, Hyresobjekt.Namn AS HONamn, Avier.[Avi-ID], Avier.Avinummer, Avier.Period, Avier.[From], Avier.Tom, Hyresgäster.Namn, AJ1.Moms, AJ1.Belopp, AJ1.Notering, AJ1.Period AS AJ1Period, Avier.Journal, Fastighetsägare.[Fastighetsägare-ID]"
                        SQL = SQL & " FROM ((((AJ1 INNER JOIN Hyresobjekt ON AJ1.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Hyresgäster ON AJ1.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Avier ON AJ1.[Avi-ID] = Avier.[Avi-ID]"
                        If period1 = "" Then
                            SQL = SQL & " WHERE (AJ1.Journalförd = 0 AND Fastighetsägare.[Fastighetsägare-ID] = " & rs.Fields("Fastighetsägare-ID").Value & " AND ((AJ1.Journal) = 0)) ORDER BY Fastighetsägare.Namn, AJ1.Datum, Hyresobjekt.Namn;"
                        Else
                            SQL = SQL & " WHERE (AJ1.Journalförd = 0 AND Avier.[From] <= '" & periodSql & "' AND Avier.[Tom] >= '" & periodSql & "' AND Fastighetsägare.[Fastighetsägare-ID] = " & rs.Fields("Fastighetsägare-ID").Value & " AND ((AJ1.Journal) = 0)) ORDER BY Fastighetsägare.Namn, AJ1.Datum, Hyresobjekt.Namn;"
                        End If
                    End If
                    ' A new connection and adapter for each owner, carrying this owner's SQL.
                    Dim connMDB1 As New OleDb.OleDbConnection(DbConnection.ConnectionString)

                    'Create a new OleDbDataAdapter
                    Dim dadMDB1 As New OleDb.OleDbDataAdapter(SQL, connMDB1)

                    ' New report objects for every owner, so that one owner's pages never end up
                    ' in another owner's PDF.
                    rpt = New rptavijournal1()
                    rpt2 = New rptavijournal2()
                    rs3 = New Recordset

                    ' rs3 is only a row test before filling; the owner's rows are then loaded
                    ' through dadMDB1.
                    rs3.Open(SQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If Not rs3.EOF Then
                        'Fyll dataset med fakturaunderlag
                        dts = New DataSet()
                        ' New DataSet for each owner, so Tables(0) holds only this owner's rows.
                        dadMDB1.Fill(dts)

                        If progsetting.skrivjournalerdirekt = True Then
                            ' Direct mode prints the Journal value of the first returned row;
                            ' other rows of the same owner may carry other values.
                            rpt.nr = rs3.Fields("Journal").Value    'Journalnummer från avierna
                        Else
                            ' Non-direct mode prints the owner's own counter computed above.
                            rpt.nr = lngAJ      'Fastighetsägarens AJ-nummer
                        End If

                        rpt.conn = DbConnection
                        rpt.progversion = progversion
                        rpt.progsetting = progsetting

                        rpt.DataSource = dts
                        rpt.DataMember = dts.Tables(0).TableName    'Skicka med tabellnamnet

                        rpt.Run()

                    End If
                    ' Closed before rs3 is reused for the summary query.
                    rs3.Close()
                    rs3 = Nothing

                    If progsetting.skrivjournalerdirekt = True Then
                        ' Direct mode adds AJ2.Journal to the select list and the GROUP BY, so the
                        ' first row can supply the number for rpt2. This also splits summary lines
                        ' that differ only in Journal.
                        SQL = "SELECT Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Text, AJ2.Journalförd, AJ2.Journal, Sum(AJ2.Debet) AS SummaförDebet, Sum(AJ2.Kredit) AS SummaförKredit"
                        SQL = SQL & " FROM ((((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                        If period1 = "" Then
                            SQL = SQL & " WHERE (AJ2.Journalförd = 0 AND Fastighetsägare.[Fastighetsägare-ID] = " & rs.Fields("Fastighetsägare-ID").Value & ")"
                        Else
                            SQL = SQL & " WHERE (AJ2.Journalförd = 0 AND AJ2.Datum = '" & periodSql & "' AND Fastighetsägare.[Fastighetsägare-ID] = " & rs.Fields("Fastighetsägare-ID").Value & ")"
                        End If
                        ' Journal is repeated here because it was added to the SELECT above and is
                        ' not summed.
                        SQL = SQL & " GROUP BY Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Text, AJ2.Journalförd, AJ2.Journal"
                        SQL = SQL & " ORDER BY Fastighetsägare.Namn, AJ2.Datum, AJ2.Kst;"
                    Else
                        ' Non-direct summary for this owner: AJ2.Journal = 0, and no Journal
                        ' column is selected because the number comes from the owner's counter.
                        SQL = "SELECT Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Text, AJ2.Journalförd, Sum(AJ2.Debet) AS SummaförDebet, Sum(AJ2.Kredit) AS SummaförKredit"
                        SQL = SQL & " FROM ((((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                        If period1 = "" Then
                            SQL = SQL & " WHERE (AJ2.Journalförd = 0 AND Fastighetsägare.[Fastighetsägare-ID] = " & rs.Fields("Fastighetsägare-ID").Value & " AND ((AJ2.Journal) = 0))"
                        Else
                            SQL = SQL & " WHERE (AJ2.Journalförd = 0 AND AJ2.Datum = '" & periodSql & "' AND Fastighetsägare.[Fastighetsägare-ID] = " & rs.Fields("Fastighetsägare-ID").Value & " AND ((AJ2.Journal) = 0))"
                        End If
                        SQL = SQL & " GROUP BY Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Text, AJ2.Journalförd"
                        SQL = SQL & " ORDER BY Fastighetsägare.Namn, AJ2.Datum, AJ2.Kst;"
                    End If

                    rs3 = New Recordset
                    ' Unlike single-journal mode, the summary report runs and its pages are
                    ' appended only when AJ2 rows exist.
                    rs3.Open(SQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                    If Not rs3.EOF Then
                        Dim connMDB2 As New OleDb.OleDbConnection(DbConnection.ConnectionString)

                        'Töm dataset
                        dts = New DataSet()

                        ' Create a new OleDbDataAdapter
                        Dim dadMDB2 As New OleDb.OleDbDataAdapter(SQL, connMDB2)
                        ' Fresh DataSet and adapter again, so rpt2 does not bind to the AJ1 table
                        ' loaded just before.
                        dadMDB2.Fill(dts)

                        ' The same settings as in single-journal mode, but the number shown
                        ' follows the same direct/non-direct rule as for rpt.
                        With rpt2
                            'Skicka med eventuell inställning om att skriva ut kostnadsställe efter kommentar
                            .kst = progsetting.kst

                            If progsetting.skrivjournalerdirekt = True Then
                                .nr = rs3.Fields("Journal").Value    'Journalnummer från avierna
                            Else
                                .nr = lngAJ      'Fastighetsägarens AJ-nummer
                            End If

                            .progversion = progversion

                            .progsetting = progsetting
                            .DataSource = dts           'Tabellen AJ2
                            .DataMember = dts.Tables(0).TableName

                            .Run()
                        End With

                        'Lägg sidorna från den andra rapporten i original-pdfdokumentet
                        For Each p As Page In rpt2.Document.Pages
                            rpt.Document.Pages.Add(p)
                        Next
                    End If
                    rs3.Close()
                    rs3 = Nothing

                    ' The PDF, the counter update and the marking all depend on rpt2 having pages,
                    ' that is, on the owner having AJ2 rows. An owner with only AJ1 rows gets no
                    ' file and keeps its counter.
                    If rpt2.Document.Pages.Count > 0 Then
                        'Skapa en instans av PdfExport  
                        Dim pdf As GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport = New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport

                        'PDF-dokumentet kallas för AJnr.pdf och placeras i katalogen Journaler i databaskatalogen.
                        'Om katalogen inte finns så skapas den.

                        Dim sFile As String = ""                     'sFile är sökvägen till den katalog där pdf-filen skall placeras
                        Dim strTime() As String = Nothing           'strTime innehåller tiden då rapporten skrivs ut
                        ' The file name uses the owner's counter even in direct mode, where the
                        ' printed number comes from the notices.
                        lngNr = Val(lngAJ)
                        sFile = progsetting.databaspath  'Databaskatalogen
                        sFile = sFile & "Journaler\"    'Lägg journalkatalogen i databaskatalogen
                        If Not Directory.Exists(sFile) Then
                            Directory.CreateDirectory(sFile)    'Skapa journalkatalogen om den inte redan finns
                        End If

                        'Skapa ett namn på aviseringsjournalen
                        Dim i As Integer = 0
                        ' Counters are per owner, so owners can share a number. For example, two
                        ' owners both at journal 3 produce AJ3.pdf and then AJ3_1.pdf in the same
                        ' directory.
                        strReportsAdress = sFile & "AJ" & lngNr & ".pdf"
                        While File.Exists(strReportsAdress)
                            i += 1
                            strReportsAdress = sFile & "AJ" & lngNr & "_" & i & ".pdf"
                        End While

                        ' Exports this owner's combined document to its own file.
                        pdf.Export(rpt.Document, strReportsAdress)

                        ' intSkrivUt remembers the first answer for the rest of the run: 0 means
                        ' not asked yet, 1 means print every journal, 2 means print none. The user
                        ' is asked once, not once per owner.
                        If intSkrivUt = 0 Then
                            If MsgBox("Skall aviseringsjournalerna skrivas ut?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Skriv ut") = MsgBoxResult.Yes Then
                                intSkrivUt = 1
                                rpt.Document.Print(True, False)
                            Else
                                intSkrivUt = 2
                            End If
                        ElseIf intSkrivUt = 1 Then
                            rpt.Document.Print(True, False)
                        End If

                        'Frigör alla objekt som använts 
                        rpt = Nothing
                        ' Released here; the next pass creates new instances before they are used
                        ' again.
                        rpt2 = Nothing
                        pdf = Nothing
                        dts = Nothing

                        'Spara det använda indexet i tabellen Fastighetsägare -> AJ
                        rs.Fields("AJ").Value = lngAJ
                        ' Stores the number just used as the owner's AJ counter through the
                        ' updatable owner cursor, which is still on this owner's row.
                        rs.Update()

                        ' In non-direct mode this owner's notices are marked with the owner's ID
                        ' and number, type "A", this owner's PDF path and the period.
                        If progsetting.skrivjournalerdirekt = False Then
                            'Markera avierna i sig som utskrivna
                            MarkeraJournalerIAviposter(rs.Fields("Fastighetsägare-ID").Value, lngAJ, "A", strReportsAdress, period1)
                        End If

                    End If
                    ' Advances to the next owner. This happens for every owner, including those
                    ' skipped because they had no rows.
                    rs.MoveNext()

                Loop
                ' Closed only after the last owner, since every pass reads from and writes to this
                ' cursor.
                rs.Close()
                rs = Nothing
            End If

            ' Assigning to the function name sets the return value; reached only when neither mode
            ' threw.
            SkrivAviseringsjournal = True

        Catch ex As Exception
            ' Only the outer rs is closed on failure, and only if it is still open.
            If Not rs Is Nothing AndAlso rs.State = ObjectStateEnum.adStateOpen Then rs.Close()
            ' The user sees the exception message. The caller learns of the failure only through
            ' the False return.
            MsgBox("Fel uppstod när aviseringsjournalen skulle tas ut." & Radbrytning & Radbrytning & "Felbeskrivning: " & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Fel")
            SkrivAviseringsjournal = False
        End Try

    End Function


End Class
