Partial Public Class NoticeService

    Public Function SparaSIEData(journal As String, Optional harkst As Boolean = False, Optional harkost As Boolean = False, Optional ktocoll As Collection = Nothing, Optional ägid As Long = 0, Optional dat As String = "") As Boolean
        Dim sstr As String = ""
        Dim rs, rs2, rs6 As ADODB.Recordset
        Dim sstr2 As String = ""
        Dim br As String = vbNewLine
        Dim Jnr As Integer = 0
        Dim serie As String = ""
        Dim serieb As String = ""
        Dim serieD As String = ""
        Dim serieOHR As String = ""
        ' Single quotes are doubled so that dat can sit inside a quoted SQL literal, so ab'c
        ' becomes ab''c. The empty-string tests below still use the raw dat, so an empty dat means
        ' no date filter in every A sub-branch.
        Dim datSql As String = Replace(dat, "'", "''")

        sstr2 = ""

        ' Substring(0, 1) throws on an empty journal. This test is outside every Try, so that
        ' exception reaches the caller.
        If journal.Substring(0, 1) = "A" Then
            ' The two sub-branches build the same pair of queries when ägid is above 0. They
            ' differ when ägid is 0: this sub-branch ignores dat, and its summary query filters
            ' only on TillSIE = 0. This sub-branch also skips the journal-number conversion that
            ' the other sub-branch performs.
            If progsetting.skrivjournalerdirekt Then

                If ägid > 0 Then
                    If dat = "" Then
                        ' The summary query sums Debet and Kredit per owner, journal, date,
                        ' account, Kst, Kostb, Text and property name, so AJ2 rows that share all
                        ' of these collapse into one SIE row. For example, two rows with Debet 100
                        ' and 250 and otherwise equal keys give one row with SummaförDebet 350.
                        ' The chain of inner joins drops any AJ2 row whose Avi-ID does not lead
                        ' through Avier, Avtal, Hyresobjekt and Fastigheter to an owner.
                        sstr = "SELECT Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Orgnummer, Fastighetsägare.Adress, Fastighetsägare.Postnr, Fastighetsägare.Ort, Fastighetsägare.Telefon, AJ2.Journal, AJ2.TillSIE, AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Kostb, AJ2.Text, Fastigheter.Fastighetsnamn, Sum(AJ2.Debet) AS SummaförDebet, Sum(AJ2.Kredit) AS SummaförKredit"
                        sstr = sstr & " FROM ((((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                        sstr = sstr & " GROUP BY Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Orgnummer, Fastighetsägare.Adress, Fastighetsägare.Postnr, Fastighetsägare.Ort, Fastighetsägare.Telefon, AJ2.Journal, AJ2.TillSIE, AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Kostb, AJ2.Text, Fastigheter.Fastighetsnamn"
                        ' Every HAVING condition tests a grouped column, so it filters just as a
                        ' WHERE clause would. ägid is a Long and is inserted as a bare number.
                        ' Journal <> 0 together with TillSIE = 0 keeps only journaled rows that
                        ' the marking pass further down has not flagged yet.
                        sstr = sstr & " HAVING (((Fastighetsägare.[Fastighetsägare-ID])=" & ägid & ") AND AJ2.Journal <> 0 AND AJ2.TillSIE = 0)"
                        sstr = sstr & " ORDER BY Fastighetsägare.Namn, AJ2.Datum;"

                        ' The detail query feeds the marking pass. It lists the individual AJ2
                        ' rows, with their Avi-ID, that match the same owner, journal and TillSIE
                        ' conditions, without grouping and without the join to Fastighetsägare.
                        sstr2 = "SELECT AJ2.[Avi-ID], AJ2.Journal, AJ2.TillSIE, AJ2.Datum, Fastigheter.[Fastighetsägare-ID]"
                        sstr2 = sstr2 & " FROM (((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
                        sstr2 = sstr2 & "WHERE (((AJ2.Journal)<>0) AND ((AJ2.TillSIE)=0) AND ((Fastigheter.[Fastighetsägare-ID])=" & ägid & "));"
                    Else
                        sstr = "SELECT Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Orgnummer, Fastighetsägare.Adress, Fastighetsägare.Postnr, Fastighetsägare.Ort, Fastighetsägare.Telefon, AJ2.Journal, AJ2.TillSIE, AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Kostb, AJ2.Text, Fastigheter.Fastighetsnamn, Sum(AJ2.Debet) AS SummaförDebet, Sum(AJ2.Kredit) AS SummaförKredit"
                        sstr = sstr & " FROM ((((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                        sstr = sstr & " GROUP BY Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Orgnummer, Fastighetsägare.Adress, Fastighetsägare.Postnr, Fastighetsägare.Ort, Fastighetsägare.Telefon, AJ2.Journal, AJ2.TillSIE, AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Kostb, AJ2.Text, Fastigheter.Fastighetsnamn"
                        ' When dat is given, AJ2.Datum is compared with the escaped text as a
                        ' quoted literal, so dat must be written in a form the database accepts
                        ' for that column.
                        sstr = sstr & " HAVING (AJ2.Datum = '" & datSql & "' AND ((Fastighetsägare.[Fastighetsägare-ID])=" & ägid & ") AND AJ2.Journal <> 0 AND AJ2.TillSIE = 0)"
                        sstr = sstr & " ORDER BY Fastighetsägare.Namn, AJ2.Datum;"

                        sstr2 = "SELECT AJ2.[Avi-ID], AJ2.Journal, AJ2.TillSIE, AJ2.Datum, Fastigheter.[Fastighetsägare-ID]"
                        sstr2 = sstr2 & " FROM (((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
                        sstr2 = sstr2 & "WHERE (((AJ2.Datum) = '" & datSql & "') AND ((AJ2.Journal)<>0) AND ((AJ2.TillSIE)=0) AND ((Fastigheter.[Fastighetsägare-ID])=" & ägid & "));"
                    End If
                Else     ' alla skall köras per fastighetsägare
                    ' With no owner given, the unexported rows of every owner are summed in one
                    ' query. The ORDER BY on owner name and date keeps each owner's rows together
                    ' in the order they are appended to SIE.
                    sstr = "SELECT Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Orgnummer, Fastighetsägare.Adress, Fastighetsägare.Postnr, Fastighetsägare.Ort, Fastighetsägare.Telefon, AJ2.Journal, AJ2.TillSIE, AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Kostb, AJ2.Text, Fastigheter.Fastighetsnamn, Sum(AJ2.Debet) AS SummaförDebet, Sum(AJ2.Kredit) AS SummaförKredit"
                    sstr = sstr & " FROM ((((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                    sstr = sstr & " GROUP BY Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Orgnummer, Fastighetsägare.Adress, Fastighetsägare.Postnr, Fastighetsägare.Ort, Fastighetsägare.Telefon, AJ2.Journal, AJ2.TillSIE, AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Kostb, AJ2.Text, Fastigheter.Fastighetsnamn"
                    sstr = sstr & " HAVING (AJ2.TillSIE = 0)"
                    sstr = sstr & " ORDER BY Fastighetsägare.Namn, AJ2.Datum;"

                    sstr2 = "SELECT AJ2.[Avi-ID], AJ2.Journal, AJ2.TillSIE, AJ2.Datum, Fastigheter.[Fastighetsägare-ID]"
                    sstr2 = sstr2 & " FROM (((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
                    sstr2 = sstr2 & "WHERE (((AJ2.Journal)<>0) AND ((AJ2.TillSIE)=0));"

                End If

            Else
                ' The text after the prefix is converted to Integer, so A12 gives 12. This
                ' assignment runs before the Try, so a non-numeric or empty suffix throws to the
                ' caller instead of returning False.
                Jnr = journal.Substring(1, journal.Length - 1)
                If ägid > 0 Then
                    If dat = "" Then
                        sstr = "SELECT Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Orgnummer, Fastighetsägare.Adress, Fastighetsägare.Postnr, Fastighetsägare.Ort, Fastighetsägare.Telefon, AJ2.Journal, AJ2.TillSIE, AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Kostb, AJ2.Text, Fastigheter.Fastighetsnamn, Sum(AJ2.Debet) AS SummaförDebet, Sum(AJ2.Kredit) AS SummaförKredit"
                        sstr = sstr & " FROM ((((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                        sstr = sstr & " GROUP BY Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Orgnummer, Fastighetsägare.Adress, Fastighetsägare.Postnr, Fastighetsägare.Ort, Fastighetsägare.Telefon, AJ2.Journal, AJ2.TillSIE, AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Kostb, AJ2.Text, Fastigheter.Fastighetsnamn"
                        sstr = sstr & " HAVING (((Fastighetsägare.[Fastighetsägare-ID])=" & ägid & ") AND AJ2.Journal <>0 AND AJ2.TillSIE = 0)"
                        sstr = sstr & " ORDER BY Fastighetsägare.Namn, AJ2.Datum;"

                        sstr2 = "SELECT AJ2.[Avi-ID], AJ2.Journal, AJ2.TillSIE, AJ2.Datum, Fastigheter.[Fastighetsägare-ID]"
                        sstr2 = sstr2 & " FROM (((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
                        sstr2 = sstr2 & "WHERE (((AJ2.Journal)<>0) AND ((AJ2.TillSIE)=0) AND ((Fastigheter.[Fastighetsägare-ID])=" & ägid & "));"
                    Else
                        sstr = "SELECT Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Orgnummer, Fastighetsägare.Adress, Fastighetsägare.Postnr, Fastighetsägare.Ort, Fastighetsägare.Telefon, AJ2.Journal, AJ2.TillSIE, AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Kostb, AJ2.Text, Fastigheter.Fastighetsnamn, Sum(AJ2.Debet) AS SummaförDebet, Sum(AJ2.Kredit) AS SummaförKredit"
                        sstr = sstr & " FROM ((((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                        sstr = sstr & " GROUP BY Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Orgnummer, Fastighetsägare.Adress, Fastighetsägare.Postnr, Fastighetsägare.Ort, Fastighetsägare.Telefon, AJ2.Journal, AJ2.TillSIE, AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Kostb, AJ2.Text, Fastigheter.Fastighetsnamn"
                        sstr = sstr & " HAVING (AJ2.Datum = '" & datSql & "' AND ((Fastighetsägare.[Fastighetsägare-ID])=" & ägid & ") AND AJ2.Journal <>0 AND AJ2.TillSIE = 0)"
                        sstr = sstr & " ORDER BY Fastighetsägare.Namn, AJ2.Datum;"

                        sstr2 = "SELECT AJ2.[Avi-ID], AJ2.Journal, AJ2.TillSIE, AJ2.Datum, Fastigheter.[Fastighetsägare-ID]"
                        sstr2 = sstr2 & " FROM (((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
                        sstr2 = sstr2 & "WHERE (((AJ2.Datum) = '" & datSql & "') AND ((AJ2.Journal)<>0) AND ((AJ2.TillSIE)=0) AND ((Fastigheter.[Fastighetsägare-ID])=" & ägid & "));"

                    End If

                Else     ' alla skall köras per fastighetsägare
                    sstr = "SELECT Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Orgnummer, Fastighetsägare.Adress, Fastighetsägare.Postnr, Fastighetsägare.Ort, Fastighetsägare.Telefon, AJ2.Journal, AJ2.TillSIE, AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Kostb, AJ2.Text, Fastigheter.Fastighetsnamn, Sum(AJ2.Debet) AS SummaförDebet, Sum(AJ2.Kredit) AS SummaförKredit"
                    sstr = sstr & " FROM ((((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                    sstr = sstr & " GROUP BY Fastighetsägare.Namn, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Orgnummer, Fastighetsägare.Adress, Fastighetsägare.Postnr, Fastighetsägare.Ort, Fastighetsägare.Telefon, AJ2.Journal, AJ2.TillSIE, AJ2.Datum, AJ2.Konto, AJ2.Kst, AJ2.Kostb, AJ2.Text, Fastigheter.Fastighetsnamn"
                    ' With no owner given, the dat filter goes into the HAVING clause. The ORDER
                    ' BY is appended after both alternatives so that it always stays the last
                    ' clause.
                    If dat <> "" Then
                        sstr = sstr & " HAVING (((AJ2.Journal)<>0) AND ((AJ2.Datum)='" & datSql & "') AND AJ2.TillSIE = 0)"

                        sstr2 = "SELECT AJ2.[Avi-ID], AJ2.Journal, AJ2.TillSIE, AJ2.Datum, Fastigheter.[Fastighetsägare-ID]"
                        sstr2 = sstr2 & " FROM (((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
                        sstr2 = sstr2 & "WHERE (((AJ2.Datum)='" & datSql & "') AND ((AJ2.Journal)<>0) AND ((AJ2.TillSIE)=0));"
                    Else
                        sstr = sstr & " HAVING (((AJ2.Journal)<>0) AND AJ2.TillSIE = 0)"

                        sstr2 = "SELECT AJ2.[Avi-ID], AJ2.Journal, AJ2.TillSIE, AJ2.Datum, Fastigheter.[Fastighetsägare-ID]"
                        sstr2 = sstr2 & " FROM (((AJ2 INNER JOIN Avier ON AJ2.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
                        sstr2 = sstr2 & "WHERE (((AJ2.Journal)<>0) AND ((AJ2.TillSIE)=0));"
                    End If
                    sstr = sstr & " ORDER BY Fastighetsägare.Namn, AJ2.Datum;"
                End If
            End If

            ' One Try covers the inserts and the marking pass. Any failure not caught by the inner
            ' Try reports ägid and dat and returns False.
            Try
                rs = New ADODB.Recordset
                rs2 = New ADODB.Recordset


                ' rs is only walked forward to read the summed values. The same sstr variable is
                ' overwritten inside the loop, but the query has already been opened, so that does
                ' not affect rs.
                rs.Open(sstr, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' rs2 loads the whole SIE table only so that rows can be appended to it with
                ' AddNew and Update.
                rs2.Open("SELECT * FROM SIE;", DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                ' Each summary row becomes exactly one SIE row, in the order set by the ORDER BY.
                Do While rs.EOF = False

                    Try
                        ' The series is looked up once per summary row. If the owner row is not
                        ' found, serie keeps the value from the previous row, which is empty
                        ' before the first row.
                        If progsetting.egenkontoplan Or progsetting.koppling_vismaadministration Then
                            sstr = "SELECT aviseringserie FROM Fastighetsägare WHERE [Fastighetsägare-ID] = " & rs.Fields("Fastighetsägare-ID").Value & ";"
                            rs6 = New ADODB.Recordset
                            rs6.Open(sstr, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            If rs6.EOF = False Then
                                Try
                                    ' Assigning a Null field to a String throws, and the Catch
                                    ' turns that into an empty series.
                                    serie = rs6.Fields("aviseringserie").Value
                                Catch ex As Exception
                                    serie = ""
                                End Try
                            End If
                            rs6.Close()
                            rs6 = Nothing
                        Else
                            serie = progsetting.aviseringserie
                        End If

                        ' Bolag is written empty in this branch. Kst, Kostb and FN are reset below
                        ' and then filled only under their conditions.
                        rs2.AddNew()
                        rs2.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                        rs2.Fields("Bolag").Value = ""
                        rs2.Fields("Serie").Value = serie
                        ' When AJIJval is at most 1, every row gets the journal string that was
                        ' passed in. Otherwise the row's own AJ2 journal number gets the prefix A,
                        ' so AJ2.Journal 7 becomes A7, and groups from several journals stay
                        ' distinct in SIE.
                        If progsetting.AJIJval <= 1 Then
                            rs2.Fields("Journal").Value = journal
                        Else
                            rs2.Fields("Journal").Value = "A" & rs.Fields("Journal").Value
                        End If

                        rs2.Fields("Datum").Value = rs.Fields("Datum").Value
                        rs2.Fields("Kst").Value = ""
                        rs2.Fields("Kostb").Value = ""
                        rs2.Fields("FN").Value = ""
                        ' Kst and the property name are copied only when harkst is set and the row
                        ' has a Kst, so FN is never filled without a Kst.
                        If harkst = True And Not rs.Fields("Kst").Value Is DBNull.Value Then
                            rs2.Fields("Kst").Value = rs.Fields("Kst").Value
                            If Not rs.Fields("Fastighetsnamn").Value Is DBNull.Value Then
                                rs2.Fields("FN").Value = rs.Fields("Fastighetsnamn").Value
                            End If
                        End If
                        If harkost = True And Not rs.Fields("Kostb").Value Is DBNull.Value Then
                            rs2.Fields("Kostb").Value = rs.Fields("Kostb").Value
                        End If
                        ' Debet and Kredit both take their summed values, so a single group can
                        ' carry amounts on both sides of one account.
                        rs2.Fields("Konto").Value = rs.Fields("Konto").Value
                        rs2.Fields("Debet").Value = rs.Fields("SummaförDebet").Value
                        rs2.Fields("Kredit").Value = rs.Fields("SummaförKredit").Value
                        rs2.Fields("Överförd").Value = 0
                        rs2.Fields("ÖverfördAv").Value = 0
                        rs2.Fields("ÖverfördNär").Value = ""
                        rs2.Update()

                    Catch ex As Exception
                        ' A failure on one row shows a message and returns False at once. Rows
                        ' already appended stay in SIE, the recordsets stay open, and the marking
                        ' pass never runs, so the source AJ2 rows remain unflagged and match these
                        ' queries again on the next call.
                        MsgBox("Fel uppstod när reskontra skulle sparas." & br & br & ex.Message, 16, "Fel")
                        SparaSIEData = False
                        Exit Function
                    End Try

                    rs.MoveNext()

                Loop
                ' Both recordsets are closed before marking begins, so every insert is finished
                ' before any AJ2 row is flagged.
                rs.Close()
                rs2.Close()

                rs2 = New ADODB.Recordset
                ' Opening sstr2 only after the inserts means a row is listed for marking only if
                ' the insert loop completed.
                rs2.Open(sstr2, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                Do While rs2.EOF = False
                    ' Every AJ2 row with the same Avi-ID that is journaled and still unflagged is
                    ' set to -1. This takes it out of the TillSIE = 0 filters and so out of later
                    ' exports. An Avi-ID listed three times is updated three times, but after the
                    ' first UPDATE its rows no longer match TillSIE = 0, so the other two updates
                    ' change nothing.
                    DbConnection.Execute("UPDATE AJ2 SET [TillSIE] = -1 WHERE ([Avi-ID] = " & rs2.Fields("Avi-ID").Value & " AND Journal <> 0 AND TillSIE =0)")

                    rs2.MoveNext()
                Loop
                rs2.Close()
                rs2 = Nothing

                SparaSIEData = True

            Catch ex As Exception
                ' The message includes ägid and dat so that the selection that failed can be
                ' identified.
                MsgBox("Ett fel uppstod när reskontra skulle räknas fram för fastighetsägaren." & br & "Metadata: [oi=" & ägid & "dat=" & dat & "]" & br & ex.Message, 16, "Fel")
                SparaSIEData = False
            End Try

        ElseIf journal.Substring(0, 1) = "O" Then
            ' The suffix conversion runs outside any Try, so O followed by a non-numeric suffix
            ' throws to the caller.
            Jnr = journal.Substring(1, journal.Length - 1)

            ' The O branch has no outer Try, so a failure while opening either recordset reaches
            ' the caller instead of returning False.
            rs2 = New ADODB.Recordset
            rs2.Open("SELECT * FROM SIE;", DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            If ägid > 0 Then
                ' Belopp is summed per owner, Bolag, period, Kst, property and the category's
                ' debit and credit accounts. Kontoplan is joined twice, the second time as
                ' Kontoplan_1, to fetch the text of each account for that same owner. Because
                ' these are inner joins, a group whose accounts are missing from the owner's
                ' Kontoplan is left out entirely. The query has no journal or exported-flag
                ' condition, so every matching Outhyrtreskontra row is read on each call.
                sstr = "SELECT Fastighetsägare.Bolag, Outhyrtreskontra.Period, Fastigheter.Kst, Kategorier.outhyrtkonto, Kategorier.outhyrtkonto_kredit, Sum(Outhyrtreskontra.Belopp) AS SummaförBelopp, Kontoplan.Text AS Kontotext_debet, Kontoplan_1.Text AS KontoText_kredit, Fastighetsägare.[Fastighetsägare-ID], Fastigheter.Fastighetsnamn"
                sstr = sstr & " FROM (((((Outhyrtreskontra INNER JOIN Hyresobjekt ON Outhyrtreskontra.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN Kontoplan ON (Kategorier.[Fastighetsägare-ID] = Kontoplan.[Fastighetsägare-ID]) AND (Kategorier.outhyrtkonto = Kontoplan.Konto)) INNER JOIN Kontoplan AS Kontoplan_1 ON (Kategorier.[Fastighetsägare-ID] = Kontoplan_1.[Fastighetsägare-ID]) AND (Kategorier.outhyrtkonto_kredit = Kontoplan_1.Konto)"
                sstr = sstr & " GROUP BY Fastighetsägare.Bolag, Outhyrtreskontra.Period, Fastigheter.Kst, Kategorier.outhyrtkonto, Kategorier.outhyrtkonto_kredit, Kontoplan.Text, Kontoplan_1.Text, Fastighetsägare.[Fastighetsägare-ID], Fastigheter.Fastighetsnamn"
                sstr = sstr & " HAVING (((Fastighetsägare.[Fastighetsägare-ID])=" & ägid & "))"
                sstr = sstr & " ORDER BY Fastighetsägare.Bolag, Outhyrtreskontra.Period, Fastigheter.Kst, Kategorier.outhyrtkonto, Kategorier.outhyrtkonto_kredit;"

            Else
                ' This is the same query without the owner condition. Only the order of the
                ' Kontoplan join conditions differs, which does not change the result.
                sstr = "SELECT Fastighetsägare.Bolag, Outhyrtreskontra.Period, Fastigheter.Kst, Kategorier.outhyrtkonto, Kategorier.outhyrtkonto_kredit, Sum(Outhyrtreskontra.Belopp) AS SummaförBelopp, Kontoplan.Text AS Kontotext_debet, Kontoplan_1.Text AS KontoText_kredit, Fastighetsägare.[Fastighetsägare-ID], Fastigheter.Fastighetsnamn"
                sstr = sstr & " FROM (((((Outhyrtreskontra INNER JOIN Hyresobjekt ON Outhyrtreskontra.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID]"
                sstr = sstr & " = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN Kontoplan ON (Kategorier.outhyrtkonto = Kontoplan.Konto) AND (Kategorier.[Fastighetsägare-ID] = Kontoplan.[Fastighetsägare-ID])) INNER JOIN Kontoplan AS Kontoplan_1 ON (Kategorier.outhyrtkonto_kredit = Kontoplan_1.Konto) AND (Kategorier.[Fastighetsägare-ID] = Kontoplan_1.[Fastighetsägare-ID])"
                sstr = sstr & " GROUP BY Fastighetsägare.Bolag, Outhyrtreskontra.Period, Fastigheter.Kst, Kategorier.outhyrtkonto, Kategorier.outhyrtkonto_kredit, Kontoplan.Text, Kontoplan_1.Text, Fastighetsägare.[Fastighetsägare-ID], Fastigheter.Fastighetsnamn"
                sstr = sstr & " ORDER BY Fastighetsägare.Bolag, Outhyrtreskontra.Period, Fastigheter.Kst, Kategorier.outhyrtkonto, Kategorier.outhyrtkonto_kredit;"

            End If


            rs = New ADODB.Recordset
            rs.Open(sstr, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            Do While rs.EOF = False

                Try
                    ' serieOHR follows the same lookup rules as serie in the A branch, including
                    ' keeping the previous row's value when the owner row is missing.
                    If progsetting.egenkontoplan Or progsetting.koppling_vismaadministration Then
                        sstr = "SELECT outhyrtserie FROM Fastighetsägare WHERE [Fastighetsägare-ID] = " & rs.Fields("Fastighetsägare-ID").Value & ";"
                        rs6 = New ADODB.Recordset
                        rs6.Open(sstr, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If rs6.EOF = False Then
                            Try
                                serieOHR = rs6.Fields("outhyrtserie").Value
                            Catch ex As Exception
                                serieOHR = ""
                            End Try
                        End If
                        rs6.Close()
                        rs6 = Nothing
                    Else
                        serieOHR = progsetting.outhyrtserie
                    End If

                    ' Each group becomes a pair: a debit row on outhyrtkonto and a credit row on
                    ' outhyrtkonto_kredit, both carrying SummaförBelopp. A group that sums to 1500
                    ' gives Debet 1500 on the first account and Kredit 1500 on the second, so the
                    ' pair balances.
                    rs2.AddNew()
                    rs2.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                    rs2.Fields("Bolag").Value = ""
                    If Not rs.Fields("Bolag").Value Is DBNull.Value Then
                        rs2.Fields("Bolag").Value = rs.Fields("Bolag").Value
                    End If
                    rs2.Fields("Journal").Value = journal
                    rs2.Fields("Serie").Value = ""
                    ' The period value is stored in Datum, so SIE rows from this branch are dated
                    ' by Outhyrtreskontra.Period.
                    rs2.Fields("Datum").Value = rs.Fields("Period").Value
                    rs2.Fields("Kst").Value = ""
                    rs2.Fields("Kostb").Value = ""
                    rs2.Fields("FN").Value = ""
                    ' ADO matches field names without regard to case, so kst reads the Kst column
                    ' selected from Fastigheter.
                    If harkst = True And Not rs.Fields("kst").Value Is DBNull.Value Then
                        rs2.Fields("Kst").Value = rs.Fields("kst").Value
                        rs2.Fields("FN").Value = rs.Fields("Fastighetsnamn").Value

                    End If
                    rs2.Fields("Konto").Value = rs.Fields("outhyrtkonto").Value
                    rs2.Fields("Debet").Value = rs.Fields("SummaförBelopp").Value
                    rs2.Fields("Kredit").Value = 0
                    rs2.Fields("Överförd").Value = 0
                    rs2.Fields("ÖverfördAv").Value = 0
                    rs2.Fields("ÖverfördNär").Value = ""
                    rs2.Update()

                    rs2.AddNew()
                    rs2.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                    rs2.Fields("Bolag").Value = rs.Fields("Bolag").Value
                    rs2.Fields("Journal").Value = journal
                    rs2.Fields("Serie").Value = serieOHR
                    rs2.Fields("Datum").Value = rs.Fields("Period").Value
                    rs2.Fields("Kst").Value = ""
                    rs2.Fields("Kostb").Value = ""
                    rs2.Fields("FN").Value = ""
                    If harkst = True And Not rs.Fields("kst").Value Is DBNull.Value Then
                        rs2.Fields("Kst").Value = rs.Fields("kst").Value
                        rs2.Fields("FN").Value = rs.Fields("Fastighetsnamn").Value
                    End If
                    ' The credit row books the same sum on the category's credit account, and its
                    ' Debet is 0.
                    rs2.Fields("Konto").Value = rs.Fields("outhyrtkonto_kredit").Value
                    rs2.Fields("Debet").Value = 0
                    rs2.Fields("Kredit").Value = rs.Fields("SummaförBelopp").Value
                    rs2.Fields("Överförd").Value = 0
                    rs2.Fields("ÖverfördAv").Value = 0
                    rs2.Fields("ÖverfördNär").Value = ""
                    rs2.Update()

                Catch ex As Exception
                    ' This branch uses no transaction. If the second Update fails, the debit row
                    ' of that pair is already in SIE without its credit row, and all earlier pairs
                    ' also remain.
                    MsgBox("Fel uppstod när reskontra skulle sparas." & br & br & ex.Message, 16, "Fel")
                    SparaSIEData = False
                    Exit Function
                End Try

                rs.MoveNext()

            Loop
            rs.Close()
            rs = Nothing

            SparaSIEData = True

        ElseIf journal.Substring(0, 1) = "D" Then
            ' The number after D becomes the journal filter in the queries below, so D15 selects
            ' Depositionsreskontra rows with journal 15. A non-numeric suffix throws here, before
            ' any Try.
            Jnr = journal.Substring(1, journal.Length - 1)

            rs2 = New ADODB.Recordset

            rs2.Open("SELECT * FROM SIE;", DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            If ägid > 0 Then
                ' Belopp1 and Belopp2 are summed per owner, Bolag, property Kst and name, date,
                ' both accounts with their Kst1 and Kst2, and journal.
                sstr = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Bolag, Fastigheter.Kst, Depositionsreskontra.Datum, Fastigheter.Fastighetsnamn, Depositionsreskontra.Konto1, Depositionsreskontra.Kst1, Depositionsreskontra.Konto2, Depositionsreskontra.Kst2, Sum(Depositionsreskontra.Belopp1) AS SummaförBelopp1, Sum(Depositionsreskontra.Belopp2) AS SummaförBelopp2, Depositionsreskontra.journal"
                sstr = sstr & " FROM ((((Depositionsreskontra INNER JOIN Deposition ON Depositionsreskontra.[Deposition-ID] = Deposition.[Deposition-ID]) INNER JOIN Avtal ON Deposition.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                sstr = sstr & " GROUP BY Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Bolag, Fastigheter.Kst, Depositionsreskontra.Datum, Fastigheter.Fastighetsnamn, Depositionsreskontra.Konto1, Depositionsreskontra.Kst1, Depositionsreskontra.Konto2, Depositionsreskontra.Kst2, Depositionsreskontra.journal"
                sstr = sstr & " HAVING (((Fastighetsägare.[Fastighetsägare-ID])=" & ägid & ") AND ((Depositionsreskontra.journal)=" & Jnr & "))"
                sstr = sstr & " ORDER BY Fastighetsägare.[Fastighetsägare-ID], Depositionsreskontra.Datum, Depositionsreskontra.Kst1;"
            Else      'alla fastighetsägare
                ' Without a current user, all owners with deposits in the journal are included.
                ' With a current user, the join to AnvÅtkomst keeps only owners for which that
                ' user's row has Åtkomst = -1. The two added columns enter the GROUP BY, but the
                ' single user id and the fixed Åtkomst value give them one value per group.
                If progsetting.CurrentUser Is Nothing Then
                    sstr = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Bolag, Fastigheter.Kst, Depositionsreskontra.Datum, Fastigheter.Fastighetsnamn, Depositionsreskontra.Konto1, Depositionsreskontra.Kst1, Depositionsreskontra.Konto2, Depositionsreskontra.Kst2, Sum(Depositionsreskontra.Belopp1) AS SummaförBelopp1, Sum(Depositionsreskontra.Belopp2) AS SummaförBelopp2, Depositionsreskontra.journal"
                    sstr = sstr & " FROM ((((Depositionsreskontra INNER JOIN Deposition ON Depositionsreskontra.[Deposition-ID] = Deposition.[Deposition-ID]) INNER JOIN Avtal ON Deposition.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                    sstr = sstr & " GROUP BY Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Bolag, Fastigheter.Kst, Depositionsreskontra.Datum, Fastigheter.Fastighetsnamn, Depositionsreskontra.Konto1, Depositionsreskontra.Kst1, Depositionsreskontra.Konto2, Depositionsreskontra.Kst2, Depositionsreskontra.journal"
                    sstr = sstr & " HAVING (((Depositionsreskontra.journal) = " & Jnr & "))"
                    sstr = sstr & " ORDER BY Fastighetsägare.[Fastighetsägare-ID], Depositionsreskontra.Datum, Depositionsreskontra.Kst1;"
                Else
                    sstr = "SELECT Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Bolag, Fastigheter.Kst, Depositionsreskontra.Datum, Fastigheter.Fastighetsnamn, Depositionsreskontra.Konto1, Depositionsreskontra.Kst1, Depositionsreskontra.Konto2, Depositionsreskontra.Kst2, Sum(Depositionsreskontra.Belopp1) AS SummaförBelopp1, Sum(Depositionsreskontra.Belopp2) AS SummaförBelopp2, Depositionsreskontra.journal, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                    sstr = sstr & " FROM (((((Depositionsreskontra INNER JOIN Deposition ON Depositionsreskontra.[Deposition-ID] = Deposition.[Deposition-ID]) INNER JOIN Avtal ON Deposition.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                    sstr = sstr & " GROUP BY Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Bolag, Fastigheter.Kst, Depositionsreskontra.Datum, Fastigheter.Fastighetsnamn, Depositionsreskontra.Konto1, Depositionsreskontra.Kst1, Depositionsreskontra.Konto2, Depositionsreskontra.Kst2, Depositionsreskontra.journal, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
                    sstr = sstr & " HAVING (((Depositionsreskontra.journal)=" & Jnr & ") AND ((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
                    sstr = sstr & " ORDER BY Fastighetsägare.[Fastighetsägare-ID], Depositionsreskontra.Datum, Depositionsreskontra.Kst1;"
                End If

            End If

            rs = New ADODB.Recordset
            rs.Open(sstr, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' serieD is resolved per row under the same rules as the other series lookups.
            Do While rs.EOF = False


                Try
                    If progsetting.egenkontoplan Or progsetting.koppling_vismaadministration Then
                        sstr = "SELECT depositionsserie FROM Fastighetsägare WHERE [Fastighetsägare-ID] = " & rs.Fields("Fastighetsägare-ID").Value & ";"
                        rs6 = New ADODB.Recordset
                        rs6.Open(sstr, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If rs6.EOF = False Then
                            Try
                                serieD = rs6.Fields("depositionsserie").Value
                            Catch ex As Exception
                                serieD = ""
                            End Try
                        End If
                        rs6.Close()
                        rs6 = Nothing
                    Else
                        serieD = progsetting.depositionsserie
                    End If

                    rs2.AddNew()
                    rs2.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                    rs2.Fields("Bolag").Value = ""
                    If Not rs.Fields("Bolag").Value Is DBNull.Value Then
                        rs2.Fields("Bolag").Value = rs.Fields("Bolag").Value
                    End If
                    rs2.Fields("Journal").Value = journal
                    rs2.Fields("Serie").Value = serieD
                    rs2.Fields("Datum").Value = rs.Fields("Datum").Value
                    rs2.Fields("Kst").Value = ""
                    rs2.Fields("Kostb").Value = ""
                    rs2.Fields("FN").Value = ""
                    ' The Kst written is the property's Kst, read as kst, and not Kst1 or Kst2
                    ' from the deposit row.
                    If harkst = True And Not rs.Fields("kst").Value Is DBNull.Value Then
                        rs2.Fields("Kst").Value = rs.Fields("kst").Value
                        rs2.Fields("FN").Value = rs.Fields("Fastighetsnamn").Value
                    End If
                    ' The debit row books SummaförBelopp1 on Konto1, and the credit row below
                    ' books SummaförBelopp2 on Konto2. The pair therefore balances only when the
                    ' two sums are equal; sums of 2000 and 2000 give Debet 2000 and Kredit 2000.
                    rs2.Fields("Konto").Value = rs.Fields("Konto1").Value
                    rs2.Fields("Debet").Value = rs.Fields("SummaförBelopp1").Value
                    rs2.Fields("Kredit").Value = 0
                    rs2.Fields("Överförd").Value = 0
                    rs2.Fields("ÖverfördAv").Value = 0
                    rs2.Fields("ÖverfördNär").Value = ""
                    rs2.Update()

                    rs2.AddNew()
                    rs2.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                    rs2.Fields("Bolag").Value = rs.Fields("Bolag").Value
                    rs2.Fields("Journal").Value = journal
                    rs2.Fields("Serie").Value = serieD
                    rs2.Fields("Datum").Value = rs.Fields("Datum").Value
                    rs2.Fields("Kst").Value = ""
                    rs2.Fields("Kostb").Value = ""
                    rs2.Fields("FN").Value = ""
                    If harkst = True And Not rs.Fields("kst").Value Is DBNull.Value Then
                        rs2.Fields("Kst").Value = rs.Fields("kst").Value
                        rs2.Fields("FN").Value = rs.Fields("Fastighetsnamn").Value
                    End If
                    rs2.Fields("Konto").Value = rs.Fields("Konto2").Value
                    rs2.Fields("Debet").Value = 0
                    rs2.Fields("Kredit").Value = rs.Fields("SummaförBelopp2").Value
                    rs2.Fields("Överförd").Value = 0
                    rs2.Fields("ÖverfördAv").Value = 0
                    rs2.Fields("ÖverfördNär").Value = ""
                    rs2.Update()

                Catch ex As Exception
                    ' As in the O branch, a failure between the two Updates leaves a debit row in
                    ' SIE without its credit row.
                    MsgBox("Fel uppstod när reskontra skulle sparas." & br & br & ex.Message, 16, "Fel")
                    SparaSIEData = False
                    Exit Function
                End Try

                rs.MoveNext()

            Loop
            rs.Close()
            rs = Nothing
            SparaSIEData = True

        ElseIf journal.IndexOf("INF") = -1 And journal.Substring(0, 1) = "I" And Not ktocoll Is Nothing Then

            For Each ko As konteringsrad In ktocoll
                rs2 = New ADODB.Recordset

                ' The SIE recordset is reopened for every item, and a transaction begins after it
                ' opens, so each row commits on its own.
                rs2.Open("SELECT * FROM SIE;", DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                DbConnection.BeginTrans()

                Try
                    rs2.AddNew()
                    ' Owner, series and property name are reached through the avi, hyresobjekt,
                    ' Fastighet and Ägare objects of the item, so that whole chain must be set.
                    rs2.Fields("Fastighetsägare-ID").Value = ko.avi.hyresobjekt.Fastighet.Ägare.ID
                    rs2.Fields("Bolag").Value = ""
                    rs2.Fields("Journal").Value = "I" & ko.journal
                    If progsetting.egenkontoplan Or progsetting.koppling_vismaadministration Then
                        rs2.Fields("Serie").Value = ko.avi.hyresobjekt.Fastighet.Ägare.inbetalningsserie
                    Else
                        rs2.Fields("Serie").Value = progsetting.inbetalningsserie
                    End If

                    rs2.Fields("Datum").Value = ko.datum
                    rs2.Fields("Kst").Value = ""
                    rs2.Fields("Kostb").Value = ""
                    rs2.Fields("FN").Value = ""
                    ' Only a DBNull value skips these copies. Any other value, including an empty
                    ' string, is written to Kst or Kostb.
                    If harkst = True And Not ko.kst Is DBNull.Value Then
                        rs2.Fields("Kst").Value = ko.kst
                        rs2.Fields("FN").Value = ko.avi.hyresobjekt.Fastighet.Namn
                    End If
                    If harkost = True And Not ko.kostb Is DBNull.Value Then
                        rs2.Fields("Kostb").Value = ko.kostb
                    End If
                    rs2.Fields("Konto").Value = ko.konto
                    rs2.Fields("Debet").Value = ko.debet
                    rs2.Fields("Kredit").Value = ko.kredit
                    rs2.Fields("Överförd").Value = 0
                    rs2.Fields("ÖverfördAv").Value = 0
                    rs2.Fields("ÖverfördNär").Value = ""

                    rs2.Update()
                    DbConnection.CommitTrans()

                Catch ex As Exception
                    ' The rollback undoes only the current item's row, and rows committed for
                    ' earlier items stay in SIE.
                    DbConnection.RollbackTrans()
                    MsgBox("Fel uppstod när reskontra skulle sparas." & br & br & ex.Message, 16, "Fel")
                    SparaSIEData = False
                    Exit Function
                End Try
                rs2.Close()
            Next
            SparaSIEData = True

        ElseIf journal.Substring(0, 3) = "INF" Then
            ' The text after INF must convert with CLng in the queries below, so INF23 selects
            ' journal 23. A non-numeric suffix throws there, outside any Try.
            Dim infJnr As String = journal.Substring(3, journal.Length - 3)

            rs2 = New ADODB.Recordset
            rs2.Open("SELECT * FROM SIE;", DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            If ägid > 0 Then
                ' Belopp is summed per owner, Bolag, date and the row's own debit and credit
                ' accounts. The inner join with Hyresobjekt reads no columns, but it drops
                ' Inrefond rows that have no matching rental object.
                sstr = "SELECT Inrefond.[Fastighetsägare-ID], Fastighetsägare.Bolag, Inrefond.Datum, Inrefond.debet, Inrefond.kredit, Inrefond.Journal, Sum(Inrefond.Belopp) AS SumOfBelopp"
                sstr = sstr & " FROM (Inrefond INNER JOIN Fastighetsägare ON Inrefond.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Inrefond.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
                sstr = sstr & " GROUP BY Inrefond.[Fastighetsägare-ID], Fastighetsägare.Bolag, Inrefond.Datum, Inrefond.debet, Inrefond.kredit, Inrefond.Journal"
                sstr = sstr & " HAVING(((Inrefond.Journal) = " & CLng(infJnr) & ") AND Inrefond.[Fastighetsägare-ID] =" & ägid & ")"
                sstr = sstr & " ORDER BY Inrefond.[Fastighetsägare-ID];"
            Else
                sstr = "SELECT Inrefond.[Fastighetsägare-ID], Fastighetsägare.Bolag, Inrefond.Datum, Inrefond.debet, Inrefond.kredit, Inrefond.Journal, Sum(Inrefond.Belopp) AS SumOfBelopp"
                sstr = sstr & " FROM (Inrefond INNER JOIN Fastighetsägare ON Inrefond.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Inrefond.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
                sstr = sstr & " GROUP BY Inrefond.[Fastighetsägare-ID], Fastighetsägare.Bolag, Inrefond.Datum, Inrefond.debet, Inrefond.kredit, Inrefond.Journal"
                sstr = sstr & " HAVING(((Inrefond.Journal) = " & CLng(infJnr) & "))"
                sstr = sstr & " ORDER BY Inrefond.[Fastighetsägare-ID];"
            End If

            rs = New ADODB.Recordset
            rs.Open(sstr, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            Do While rs.EOF = False

                ' Each group is written inside its own transaction, so its debit and credit rows
                ' commit together or are rolled back together. Groups committed earlier stay in
                ' SIE.
                DbConnection.BeginTrans()
                Try
                    If progsetting.egenkontoplan Or progsetting.koppling_vismaadministration Then
                        sstr = "SELECT inrefondserie FROM Fastighetsägare WHERE [Fastighetsägare-ID] = " & rs.Fields("Fastighetsägare-ID").Value & ";"
                        rs6 = New ADODB.Recordset
                        rs6.Open(sstr, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If rs6.EOF = False Then
                            Try
                                ' The serieD variable from the D branch is reused here for the
                                ' inrefondserie value. The two branches never run in the same
                                ' call, so no value carries over between them.
                                serieD = rs6.Fields("inrefondserie").Value
                            Catch ex As Exception
                                serieD = ""
                            End Try
                        End If
                        rs6.Close()
                        rs6 = Nothing
                    Else
                        serieD = progsetting.inrefondserie
                    End If
                    rs2.AddNew()
                    rs2.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                    rs2.Fields("Bolag").Value = rs.Fields("Bolag").Value
                    ' The journal is rebuilt from the row, so Journal 23 is stored as INF23.
                    rs2.Fields("Journal").Value = "INF" & rs.Fields("Journal").Value
                    rs2.Fields("Serie").Value = serieD
                    rs2.Fields("Datum").Value = rs.Fields("Datum").Value
                    rs2.Fields("Kst").Value = ""
                    rs2.Fields("Kostb").Value = ""
                    rs2.Fields("FN").Value = ""
                    ' Inrefond.debet and Inrefond.kredit hold account numbers. This row books
                    ' SumOfBelopp on the debet account, and the next row books the same sum on the
                    ' kredit account, so a group of 800 gives Debet 800 and Kredit 800.
                    rs2.Fields("Konto").Value = rs.Fields("debet").Value
                    rs2.Fields("Debet").Value = rs.Fields("SumOfBelopp").Value
                    rs2.Fields("Kredit").Value = 0
                    rs2.Fields("Överförd").Value = 0
                    rs2.Fields("ÖverfördAv").Value = 0
                    rs2.Fields("ÖverfördNär").Value = ""
                    rs2.Update()

                    rs2.AddNew()
                    rs2.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                    rs2.Fields("Bolag").Value = rs.Fields("Bolag").Value
                    rs2.Fields("Journal").Value = "INF" & rs.Fields("Journal").Value
                    rs2.Fields("Serie").Value = progsetting.inrefondserie
                    rs2.Fields("Datum").Value = rs.Fields("Datum").Value
                    rs2.Fields("Kst").Value = ""
                    rs2.Fields("Kostb").Value = ""
                    rs2.Fields("FN").Value = ""
                    rs2.Fields("Konto").Value = rs.Fields("kredit").Value
                    rs2.Fields("Debet").Value = 0
                    rs2.Fields("Kredit").Value = rs.Fields("SumOfBelopp").Value
                    rs2.Fields("Överförd").Value = 0
                    rs2.Fields("ÖverfördAv").Value = 0
                    rs2.Fields("ÖverfördNär").Value = ""
                    rs2.Update()
                    DbConnection.CommitTrans()

                Catch ex As Exception
                    ' Rolling back removes both rows of the failing group before the message is
                    ' shown.
                    DbConnection.RollbackTrans()
                    MsgBox("Fel uppstod när reskontra skulle sparas." & br & br & ex.Message, 16, "Fel")
                    SparaSIEData = False
                    Exit Function
                End Try

                rs.MoveNext()

            Loop
            rs.Close()
            rs = Nothing

            SparaSIEData = True

        ElseIf journal.Substring(0, 3) = "YTF" Then
            ' The same scheme as INF applies to Yttrefond: the suffix is converted with CLng, so
            ' YTF9 selects journal 9, and a non-numeric suffix throws outside any Try.
            Dim ytfJnr As String = journal.Substring(3, journal.Length - 3)

            rs2 = New ADODB.Recordset
            rs2.Open("SELECT * FROM SIE;", DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            If ägid > 0 Then
                ' Only Fastighetsägare is joined, so every Yttrefond row in the journal that has a
                ' matching owner is summed.
                sstr = "SELECT Yttrefond.[Fastighetsägare-ID], Fastighetsägare.Bolag, Yttrefond.Datum, Yttrefond.debet, Yttrefond.kredit, Yttrefond.Journal, Sum(Yttrefond.Belopp) AS SumOfBelopp"
                sstr = sstr & " FROM Yttrefond INNER JOIN Fastighetsägare ON Yttrefond.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                sstr = sstr & " GROUP BY Yttrefond.[Fastighetsägare-ID], Fastighetsägare.Bolag, Yttrefond.Datum, Yttrefond.debet, Yttrefond.kredit, Yttrefond.Journal"
                sstr = sstr & " HAVING(((Yttrefond.Journal) = " & CLng(ytfJnr) & ") AND Yttrefond.[Fastighetsägare-ID] = " & ägid & ")"
                sstr = sstr & " ORDER BY Yttrefond.[Fastighetsägare-ID];"
            Else
                sstr = "SELECT Yttrefond.[Fastighetsägare-ID], Fastighetsägare.Bolag, Yttrefond.Datum, Yttrefond.debet, Yttrefond.kredit, Yttrefond.Journal, Sum(Yttrefond.Belopp) AS SumOfBelopp"
                sstr = sstr & " FROM Yttrefond INNER JOIN Fastighetsägare ON Yttrefond.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                sstr = sstr & " GROUP BY Yttrefond.[Fastighetsägare-ID], Fastighetsägare.Bolag, Yttrefond.Datum, Yttrefond.debet, Yttrefond.kredit, Yttrefond.Journal"
                sstr = sstr & " HAVING(((Yttrefond.Journal) = " & CLng(ytfJnr) & "))"
                sstr = sstr & " ORDER BY Yttrefond.[Fastighetsägare-ID];"
            End If

            rs = New ADODB.Recordset
            rs.Open(sstr, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            Do While rs.EOF = False

                ' Each group's debit and credit rows share one transaction, as in the INF branch.
                DbConnection.BeginTrans()
                Try
                    If progsetting.egenkontoplan Or progsetting.koppling_vismaadministration Then
                        sstr = "SELECT yttrefondserie FROM Fastighetsägare WHERE [Fastighetsägare-ID] = " & rs.Fields("Fastighetsägare-ID").Value & ";"
                        rs6 = New ADODB.Recordset
                        rs6.Open(sstr, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If rs6.EOF = False Then
                            Try
                                ' serieb holds the owner's yttrefondserie, or an empty string when
                                ' that field is Null.
                                serieb = rs6.Fields("yttrefondserie").Value
                            Catch ex As Exception
                                serieb = ""
                            End Try
                        End If
                        rs6.Close()
                        rs6 = Nothing
                    Else
                        serieb = progsetting.yttrefondserie
                    End If
                    rs2.AddNew()
                    rs2.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                    rs2.Fields("Bolag").Value = rs.Fields("Bolag").Value
                    rs2.Fields("Journal").Value = "YTF" & rs.Fields("Journal").Value
                    rs2.Fields("Serie").Value = serieb
                    rs2.Fields("Datum").Value = rs.Fields("Datum").Value
                    rs2.Fields("Kst").Value = ""
                    rs2.Fields("Kostb").Value = ""
                    rs2.Fields("FN").Value = ""
                    ' The debit row books SumOfBelopp on the debet account of the group, and the
                    ' credit row below books the same sum on its kredit account.
                    rs2.Fields("Konto").Value = rs.Fields("debet").Value
                    rs2.Fields("Debet").Value = rs.Fields("SumOfBelopp").Value
                    rs2.Fields("Kredit").Value = 0
                    rs2.Fields("Överförd").Value = 0
                    rs2.Fields("ÖverfördAv").Value = 0
                    rs2.Fields("ÖverfördNär").Value = ""
                    rs2.Update()

                    rs2.AddNew()
                    rs2.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                    rs2.Fields("Bolag").Value = rs.Fields("Bolag").Value
                    rs2.Fields("Journal").Value = "YTF" & rs.Fields("Journal").Value
                    rs2.Fields("Serie").Value = progsetting.aviseringserie
                    rs2.Fields("Datum").Value = rs.Fields("Datum").Value
                    rs2.Fields("Kst").Value = ""
                    rs2.Fields("Kostb").Value = ""
                    rs2.Fields("FN").Value = ""
                    rs2.Fields("Konto").Value = rs.Fields("kredit").Value
                    rs2.Fields("Debet").Value = 0
                    rs2.Fields("Kredit").Value = rs.Fields("SumOfBelopp").Value
                    rs2.Fields("Överförd").Value = 0
                    rs2.Fields("ÖverfördAv").Value = 0
                    rs2.Fields("ÖverfördNär").Value = ""
                    rs2.Update()
                    DbConnection.CommitTrans()

                Catch ex As Exception
                    ' The rollback removes the failing group's rows, while groups committed
                    ' earlier remain.
                    DbConnection.RollbackTrans()
                    MsgBox("Fel uppstod när reskontra skulle sparas." & br & br & ex.Message, 16, "Fel")
                    SparaSIEData = False
                    Exit Function
                End Try

                rs.MoveNext()

            Loop
            rs.Close()
            rs = Nothing

            ' Reaching this line means every group in the selection has been committed as a pair.
            SparaSIEData = True
        End If


    End Function


End Class
