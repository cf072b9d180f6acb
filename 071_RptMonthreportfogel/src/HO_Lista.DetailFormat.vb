' Fills one detail row of a rental report. It takes the property id from TextBox22 and the period
' from datum, runs ADO queries on the shared connection Conn for rent, invoiced amounts, payments,
' move-ins, move-outs, advance payments, overdue balance, vacancies and demand counts, and writes
' each figure into a text box. An optional category filter built from katcoll is spliced into
' every query except the demand counts. Each figure is preset to "0" and computed in its own Try
' block, so a failing query leaves that figure at zero and the later sections still run. Later
' sections read earlier boxes back, so their order matters: the vacancy percentage divides by the
' rent in TextBox8. At the end the row's values are added into the fast_ totals, rolled into the
' äg_ totals, and the fast_ totals are cleared.
Partial Public Class HO_Lista
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' Handles the Detail section's Format event, so it runs for each detail record. Every query is
    ''' rebuilt from that record's property id, while the totals held in fields carry over from call
    ''' to call.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Detail.Format
        Dim rs As ADODB.Recordset

        Dim sqlstr As String = ""
        Dim fnr As Long = 0
        Dim summa As Double = 0
        Dim tempvarde As Double = 0
        Dim tempvarde2 As Double = 0
        Dim tempvarde3 As Double = 0
        Dim tempstr As String = ""


        ' köp_rs holds the contracts looked up for each rental object in the vacancy section.
        ' inbet_rs holds the invoice rows looked up for each invoice in the overdue section.
        Dim köp_rs As ADODB.Recordset
        Dim inbet_rs As ADODB.Recordset

        Try
            ' Text that cannot be converted to Long falls back to 0. Any id of 0 or less skips the
            ' whole computation below, and the boxes keep whatever they already show.
            fnr = CType(TextBox22.Text, Long)
        Catch ex As Exception
            fnr = 0
        End Try
        If fnr > 0 Then
            ' The period ends are embedded as quoted text with single quotes doubled. The queries
            ' compare them with >= and <= as text, so results follow date order only when the
            ' stored dates and these strings share a form that sorts chronologically.
            Dim datumfrom As String = CStr(datum.From).Replace("'", "''")
            Dim datumtom As String = CStr(datum.Tom).Replace("'", "''")
            Dim allakategorier As String = "("
            Dim kat As cl_skapa.Kategori

            ' Builds a parenthesised OR list of category names for the filtered queries. An entry
            ' named "[Alla]" empties the list and stops the loop. An empty string later selects
            ' the unfiltered query in each section.
            For Each kat In katcoll
                If kat.Namn = "[Alla]" Then
                    allakategorier = ""
                    Exit For
                Else
                    allakategorier &= "((Kategorier.KategoriNamn) = '" & kat.Namn.Replace("'", "''") & "') OR"
                End If
            Next

            ' Each appended term ends in ") OR", so the last three characters " OR" are cut and
            ' the group is closed. With one category A, "(((Kategorier.KategoriNamn) = 'A') OR"
            ' becomes "(((Kategorier.KategoriNamn) = 'A'))".
            If allakategorier.Length > 1 Then
                allakategorier = allakategorier.Substring(0, allakategorier.Length - 3)
                allakategorier &= ")"
            End If
            'Hyra
            TextBox8.Text = "0"
            tempvarde = 0
            Try
                ' The unfiltered query returns a single total. The filtered one groups by category
                ' and returns one row per matching category, which is why the loop below sums
                ' every row instead of reading just one.
                sqlstr = "SELECT Sum(Hyresobjekt.Hyra) AS SummaförHyra FROM Hyresobjekt WHERE (((Hyresobjekt.[Fastighets-ID])=" & fnr & "));"

                If Not allakategorier = "" Then
                    sqlstr = "SELECT Sum(Hyresobjekt.Hyra) AS SummaförHyra, Kategorier.KategoriNamn"
                    sqlstr &= " FROM Hyresobjekt INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
                    sqlstr &= " GROUP BY Hyresobjekt.[Fastighets-ID], Kategorier.KategoriNamn"
                    sqlstr &= " HAVING (((Hyresobjekt.[Fastighets-ID])=" & fnr & ") AND " & allakategorier & ");"
                End If

                rs = New ADODB.Recordset
                ' CursorType 2 and LockType 3 are ADO's dynamic cursor and optimistic locking.
                ' Each section below opens its recordsets the same way.
                rs.Open(sqlstr, Conn, 2, 3)

                Do While Not rs.EOF
                    tempvarde += CType(rs.Fields("SummaförHyra").Value, Double)
                    rs.MoveNext()
                Loop
                ' The Double reaches the Text property through implicit conversion. Later sections
                ' and the totals parse these strings back into numbers using the current culture.
                TextBox8.Text = tempvarde
                rs.Close()
                rs = Nothing
            Catch ex As Exception

            End Try



            'Aviserat
            TextBox20.Text = "0"
            tempvarde = 0
            ' Sums invoice amounts (Avier.Belopp) whose From date lies in the period and whose
            ' Backad flag is 0. The date test sits in WHERE before grouping, and the property and
            ' category tests sit in HAVING after it.
            Try
                If Not allakategorier = "" Then
                    sqlstr = "SELECT Hyresobjekt.[Fastighets-ID], Sum(Avier.Belopp) AS SummaförBelopp, Kategorier.KategoriNamn"
                    sqlstr &= " FROM ((Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) INNER JOIN Avier ON Avtal.[Avtals-ID] = Avier.[Avtals-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
                    sqlstr &= " WHERE (((Avier.[From])>='" & datumfrom & "' And (Avier.[From])<='" & datumtom & "') AND ((Avier.Backad)=0))"
                    sqlstr &= " GROUP BY Hyresobjekt.[Fastighets-ID], Kategorier.KategoriNamn"
                    sqlstr &= " HAVING (((Hyresobjekt.[Fastighets-ID])=" & fnr & ") AND " & allakategorier & ");"
                Else
                    sqlstr = "SELECT Hyresobjekt.[Fastighets-ID], Sum(Avier.Belopp) AS SummaförBelopp"
                    sqlstr &= " FROM (Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) INNER JOIN Avier ON Avtal.[Avtals-ID] = Avier.[Avtals-ID]"
                    sqlstr &= " WHERE (((Avier.[From])>='" & datumfrom & "' And (Avier.[From])<='" & datumtom & "') And Avier.Backad = 0)"
                    sqlstr &= " GROUP BY Hyresobjekt.[Fastighets-ID]"
                    sqlstr &= " HAVING (((Hyresobjekt.[Fastighets-ID])=" & fnr & "));"
                End If

                rs = New ADODB.Recordset
                rs.Open(sqlstr, Conn, 2, 3)

                Do While Not rs.EOF
                    tempvarde += CType(rs.Fields("SummaförBelopp").Value, Double)
                    rs.MoveNext()
                Loop
                TextBox20.Text = tempvarde
                rs.Close()
                rs = Nothing
            Catch ex As Exception

            End Try

            'Inbetalt
            TextBox21.Text = "0"
            tempvarde = 0
            Try

                ' Sums Belopp1 of invoice rows dated in the period and flagged betalning or
                ' kreditering, whatever the invoice's own period. The filtered variant replaces
                ' this string; the empty Else keeps it when no filter is set.
                sqlstr = "SELECT Hyresobjekt.[Fastighets-ID], Sum(Avirader.Belopp1) AS SummaförBelopp1"
                sqlstr &= " FROM ((Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) INNER JOIN Avier ON Avtal.[Avtals-ID] = Avier.[Avtals-ID]) INNER JOIN Avirader ON Avier.[Avi-ID] = Avirader.[Avi-ID]"
                sqlstr &= " WHERE (((Avirader.Datum)>='" & datumfrom & "' And (Avirader.Datum)<='" & datumtom & "') AND ((Avirader.betalning)=1)) OR (((Avirader.Datum)>='" & datumfrom & "' And (Avirader.Datum)<='" & datumtom & "') AND ((Avirader.kreditering)=1))"
                sqlstr &= " GROUP BY Hyresobjekt.[Fastighets-ID]"
                sqlstr &= " HAVING (((Hyresobjekt.[Fastighets-ID])=" & fnr & ") OR ((Hyresobjekt.[Fastighets-ID])=" & fnr & "));"

                If Not allakategorier = "" Then
                    sqlstr = "SELECT Hyresobjekt.[Fastighets-ID], Sum(Avirader.Belopp1) AS SummaförBelopp1, Kategorier.KategoriNamn"
                    sqlstr &= " FROM (((Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) INNER JOIN Avier ON Avtal.[Avtals-ID] = Avier.[Avtals-ID]) INNER JOIN Avirader ON Avier.[Avi-ID] = Avirader.[Avi-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
                    sqlstr &= " WHERE (((Avirader.Datum)>='" & datumfrom & "' And (Avirader.Datum)<='" & datumtom & "') AND ((Avirader.betalning)=1)) OR (((Avirader.Datum)>='" & datumfrom & "' And (Avirader.Datum)<='" & datumtom & "') AND ((Avirader.kreditering)=1))"
                    sqlstr &= " GROUP BY Hyresobjekt.[Fastighets-ID], Kategorier.KategoriNamn"
                    sqlstr &= " HAVING (((Hyresobjekt.[Fastighets-ID])=" & fnr & ") AND " & allakategorier & ") OR (((Hyresobjekt.[Fastighets-ID])=" & fnr & ") AND " & allakategorier & ");"
                Else
                End If

                rs = New ADODB.Recordset
                rs.Open(sqlstr, Conn, 2, 3)

                Do While Not rs.EOF
                    tempvarde += CType(rs.Fields("SummaförBelopp1").Value, Double)
                    rs.MoveNext()
                Loop
                TextBox21.Text = tempvarde
                rs.Close()
                rs = Nothing
            Catch ex As Exception

            End Try


            'Antal inflyttat
            TextBox13.Text = "0"
            tempvarde = 0
            Try
                ' Counts contracts whose Fromdatum falls in the period. Grouping by Kategori-ID
                ' gives one count row per category, so the loop adds them: rows of 3 and 2 give 5.
                sqlstr = "SELECT Hyresobjekt.[Fastighets-ID], Count(Avtal.[Avtals-ID]) AS [AntalförAvtals-ID], Hyresobjekt.[Kategori-ID]"
                sqlstr &= " FROM Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]"
                sqlstr &= " WHERE (((Avtal.Fromdatum)>='" & datumfrom & "') And ((Avtal.Fromdatum)<='" & datumtom & "'))"
                sqlstr &= " GROUP BY Hyresobjekt.[Fastighets-ID], Hyresobjekt.[Kategori-ID]"
                sqlstr &= " HAVING (((Hyresobjekt.[Fastighets-ID])=" & fnr & "));"
                If Not allakategorier = "" Then
                    sqlstr = "SELECT Hyresobjekt.[Fastighets-ID], Count(Avtal.[Avtals-ID]) AS [AntalförAvtals-ID], Hyresobjekt.[Kategori-ID], Kategorier.KategoriNamn"
                    sqlstr &= " FROM (Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
                    sqlstr &= " WHERE (((Avtal.Fromdatum)>='" & datumfrom & "' And (Avtal.Fromdatum)<='" & datumtom & "'))"
                    sqlstr &= " GROUP BY Hyresobjekt.[Fastighets-ID], Hyresobjekt.[Kategori-ID], Kategorier.KategoriNamn"
                    sqlstr &= " HAVING (((Hyresobjekt.[Fastighets-ID])=" & fnr & ") AND " & allakategorier & ");"
                End If

                rs = New ADODB.Recordset
                rs.Open(sqlstr, Conn, 2, 3)

                Do While Not rs.EOF
                    tempvarde += CType(rs.Fields("AntalförAvtals-ID").Value, Double)
                    rs.MoveNext()
                Loop
                TextBox13.Text = tempvarde
                rs.Close()
                rs = Nothing
            Catch ex As Exception

            End Try

            'Antal utflyttat
            TextBox18.Text = "0"
            tempvarde = 0
            Try
                ' Same as the move-in count but on Tomdatum, so it counts contracts that end
                ' within the period.
                sqlstr = "SELECT Hyresobjekt.[Fastighets-ID], Count(Avtal.[Avtals-ID]) AS [AntalförAvtals-ID], Hyresobjekt.[Kategori-ID]"
                sqlstr &= " FROM Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]"
                sqlstr &= " WHERE (((Avtal.Tomdatum)>='" & datumfrom & "') And ((Avtal.Tomdatum)<='" & datumtom & "'))"
                sqlstr &= " GROUP BY Hyresobjekt.[Fastighets-ID], Hyresobjekt.[Kategori-ID]"
                sqlstr &= " HAVING (((Hyresobjekt.[Fastighets-ID])=" & fnr & "));"


                If Not allakategorier = "" Then
                    sqlstr = "SELECT Hyresobjekt.[Fastighets-ID], Count(Avtal.[Avtals-ID]) AS [AntalförAvtals-ID], Hyresobjekt.[Kategori-ID], Kategorier.KategoriNamn"
                    sqlstr &= " FROM (Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
                    sqlstr &= " WHERE (((Avtal.Tomdatum)>='" & datumfrom & "' And (Avtal.Tomdatum)<='" & datumtom & "'))"
                    sqlstr &= " GROUP BY Hyresobjekt.[Fastighets-ID], Hyresobjekt.[Kategori-ID], Kategorier.KategoriNamn"
                    sqlstr &= " HAVING (((Hyresobjekt.[Fastighets-ID])=" & fnr & ") AND " & allakategorier & ");"
                End If

                rs = New ADODB.Recordset
                rs.Open(sqlstr, Conn, 2, 3)

                Do While Not rs.EOF
                    tempvarde += CType(rs.Fields("AntalförAvtals-ID").Value, Double)
                    rs.MoveNext()
                Loop
                TextBox18.Text = tempvarde
                rs.Close()
                rs = Nothing
            Catch ex As Exception

            End Try



            'Skillnad inflyttat/utflyttat
            TextBox5.Text = CType(TextBox13.Text, Double) - CType(TextBox18.Text, Double)

            'Förskott
            TextBox19.Text = "0"
            tempvarde = 0
            Try
                ' Advance payments: for invoices whose From lies in the period, sums payment or
                ' credit rows dated before that invoice's own From date. Grouping by Avier.From
                ' gives one row per distinct From date, and the rows are summed below.
                sqlstr = "SELECT Hyresobjekt.[Fastighets-ID], Avier.[From], Sum(Avirader.Belopp1) AS SummaförBelopp1"
                sqlstr &= " FROM ((Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) INNER JOIN Avier ON Avtal.[Avtals-ID] = Avier.[Avtals-ID]) INNER JOIN Avirader ON Avier.[Avi-ID] = Avirader.[Avi-ID]"
                sqlstr &= " WHERE (((Avirader.Datum)<[Avier].[From]) AND ((Avirader.betalning)=1)) OR (((Avirader.Datum)<[Avier].[From]) AND ((Avirader.kreditering)=1))"
                sqlstr &= " GROUP BY Hyresobjekt.[Fastighets-ID], Avier.[From]"
                sqlstr &= " HAVING (((Hyresobjekt.[Fastighets-ID])=" & fnr & ") AND ((Avier.[From])>='" & datumfrom & "' And (Avier.[From])<='" & datumtom & "')) OR (((Hyresobjekt.[Fastighets-ID])=" & fnr & ") AND ((Avier.[From])>='" & datumfrom & "' And (Avier.[From])<='" & datumtom & "'));"

                If Not allakategorier = "" Then
                    sqlstr = "SELECT Hyresobjekt.[Fastighets-ID], Avier.[From], Sum(Avirader.Belopp1) AS SummaförBelopp1, Kategorier.KategoriNamn"
                    sqlstr &= " FROM (((Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) INNER JOIN Avier ON Avtal.[Avtals-ID] = Avier.[Avtals-ID]) INNER JOIN Avirader ON Avier.[Avi-ID] = Avirader.[Avi-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
                    sqlstr &= " WHERE (((Avirader.Datum)<[Avier].[From]) AND ((Avirader.betalning)=1)) OR (((Avirader.Datum)<[Avier].[From]) AND ((Avirader.kreditering)=1))"
                    sqlstr &= " GROUP BY Hyresobjekt.[Fastighets-ID], Avier.[From], Kategorier.KategoriNamn"
                    sqlstr &= " HAVING (((Hyresobjekt.[Fastighets-ID])=" & fnr & ") AND ((Avier.[From])>='" & datumfrom & "' And (Avier.[From])<='" & datumtom & "') AND " & allakategorier & ") OR (((Hyresobjekt.[Fastighets-ID])=" & fnr & ") AND ((Avier.[From])>='" & datumfrom & "' And (Avier.[From])<='" & datumtom & "') AND " & allakategorier & ");"
                End If

                rs = New ADODB.Recordset
                rs.Open(sqlstr, Conn, 2, 3)

                Do While Not rs.EOF
                    tempvarde += CType(rs.Fields("SummaförBelopp1").Value, Double)
                    rs.MoveNext()
                Loop
                TextBox19.Text = tempvarde
                rs.Close()
                rs = Nothing
            Catch ex As Exception

            End Try


            'Förfallet
            Dim förfallet_para_sum As Double = 0
            Dim förfallet_avi_sum As Double = 0
            TextBox10.Text = "0"
            tempvarde = 0

            Try
                ' Selects each invoice of the property with From in the period whose Fullbetald is
                ' on or after the period start, or equals the literal '____-__-__'. The loop then
                ' works out what was still owed on each one at the start of the period.
                sqlstr = "SELECT Hyresobjekt.[Fastighets-ID], Avier.[From], Avier.Belopp, Avier.Fullbetald, Avier.[Avi-ID]"
                sqlstr &= " FROM (Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) INNER JOIN Avier ON Avtal.[Avtals-ID] = Avier.[Avtals-ID]"
                sqlstr &= " WHERE (((Hyresobjekt.[Fastighets-ID])=" & fnr & ") AND ((Avier.[From])>='" & datumfrom & "' And (Avier.[From])<='" & datumtom & "') AND ((Avier.Fullbetald)>='" & datumfrom & "' Or (Avier.Fullbetald)='____-__-__'));"

                If Not allakategorier = "" Then
                    sqlstr = "SELECT Hyresobjekt.[Fastighets-ID], Avier.[From], Avier.Belopp, Avier.Fullbetald, Avier.[Avi-ID], Kategorier.KategoriNamn"
                    sqlstr &= " FROM ((Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) INNER JOIN Avier ON Avtal.[Avtals-ID] = Avier.[Avtals-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
                    sqlstr &= " WHERE (((Hyresobjekt.[Fastighets-ID])=" & fnr & ") AND ((Avier.[From])>='" & datumfrom & "' And (Avier.[From])<='" & datumtom & "') AND ((Avier.Fullbetald)>='" & datumfrom & "' Or (Avier.Fullbetald)='____-__-__') AND " & allakategorier & ");"
                End If

                rs = New ADODB.Recordset
                rs.Open(sqlstr, Conn, 2, 3)

                Do While Not rs.EOF
                    ' Reset for each invoice, so only that invoice's own earlier rows are set
                    ' against its amount.
                    tempvarde2 = 0
                    sqlstr = "SELECT Avirader.[Avi-ID], Avirader.Datum, Avirader.Belopp1, Avirader.betalning, Avirader.kreditering, Avirader.ångrad"
                    sqlstr &= " From Avirader"
                    ' Reads the invoice's rows dated before the period start that are payments,
                    ' credits or reversals (ångrad). Rows dated inside the period do not reduce
                    ' this opening balance.
                    sqlstr &= " WHERE (((Avirader.[Avi-ID])=" & rs.Fields("Avi-ID").Value & ") AND ((Avirader.Datum)<'" & datumfrom & "') AND ((Avirader.betalning)=1)) OR (((Avirader.[Avi-ID])=" & rs.Fields("Avi-ID").Value & ") AND ((Avirader.Datum)<'" & datumfrom & "') AND ((Avirader.kreditering)=1)) OR (((Avirader.[Avi-ID])=" & rs.Fields("Avi-ID").Value & ") AND ((Avirader.Datum)<'" & datumfrom & "') AND ((Avirader.ångrad)=1));"

                    inbet_rs = New ADODB.Recordset
                    inbet_rs.Open(sqlstr, Conn, 2, 3)
                    Do While Not inbet_rs.EOF
                        ' The flags are tested one by one. Betalning and kreditering rows add
                        ' their amount and ångrad rows subtract it, so a row carrying two flags is
                        ' counted once for each flag.
                        If inbet_rs.Fields("betalning").Value = 1 Then
                            tempvarde2 += CType(inbet_rs.Fields("Belopp1").Value, Double)
                        End If
                        If inbet_rs.Fields("kreditering").Value = 1 Then
                            tempvarde2 += CType(inbet_rs.Fields("Belopp1").Value, Double)
                        End If
                        If inbet_rs.Fields("ångrad").Value = 1 Then
                            tempvarde2 -= CType(inbet_rs.Fields("Belopp1").Value, Double)
                        End If
                        inbet_rs.MoveNext()
                    Loop
                    inbet_rs.Close()
                    inbet_rs = Nothing


                    ' Adds this invoice's outstanding part: its amount minus the net earlier
                    ' payments. For Belopp 5000, an earlier payment of 3000 and a reversal of 1000
                    ' give tempvarde2 = 2000, so 3000 is added.
                    tempvarde += (rs.Fields("Belopp").Value - tempvarde2)

                    rs.MoveNext()
                Loop
                rs.Close()
                rs = Nothing
                ' Written only after every invoice has been processed; any failure along the way
                ' leaves the preset "0".
                TextBox10.Text = tempvarde
            Catch ex As Exception

            End Try

            'Skillnad Avisererat/Förskott
            TextBox1.Text = CType(TextBox10.Text, Double) - CType(TextBox19.Text, Double)


            'Outhyrt
            '================================================================================
            Dim Outhyrtantal As Integer = 0
            Dim Outhyrtproc As Double = 0
            TextBox2.Text = "0"
            TextBox6.Text = "0"

            Try
                ' Reset here because tempvarde2 still holds the last invoice's payments from the
                ' overdue section. From here on it collects the rent of vacant objects.
                tempvarde2 = 0

                ' Lists every rental object of the property, narrowed by category when a filter is
                ' set.
                sqlstr = "SELECT Hyresobjekt.[Fastighets-ID], Hyresobjekt.[Kategori-ID], Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Hyra"
                sqlstr &= " FROM Hyresobjekt"
                sqlstr &= " WHERE Hyresobjekt.[Fastighets-ID] = " & fnr & ";"

                If Not allakategorier = "" Then
                    sqlstr = "SELECT Hyresobjekt.[Fastighets-ID], Hyresobjekt.[Kategori-ID], Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Hyra"
                    sqlstr &= " FROM Hyresobjekt INNER JOIN Kategorier On Hyresobjekt.[Kategori-ID]=Kategorier.[Kategori-ID]"
                    sqlstr &= " WHERE Hyresobjekt.[Fastighets-ID] = " & fnr & " AND " & allakategorier & ";"
                End If

                rs = New ADODB.Recordset
                rs.Open(sqlstr, Conn, 2, 3)

                Do While Not rs.EOF
                    sqlstr = "SELECT Avtal.[Hyresobjekt-ID], Avtal.Fromdatum, Avtal.Tomdatum, Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum"
                    sqlstr &= " FROM Avtal"
                    ' Looks for any contract overlapping the period: one that starts on or before
                    ' the period end and either ends on or after the period start or has Tomdatum
                    ' equal to '____-__-__'.
                    sqlstr &= " WHERE (((Avtal.[Hyresobjekt-ID])=" & rs.Fields("HyresObjekt-ID").Value & ") AND ((Avtal.Fromdatum)<='" & datumtom & "') AND ((Avtal.Tomdatum)>='" & datumfrom & "' Or (Avtal.Tomdatum)='____-__-__'));"

                    köp_rs = New ADODB.Recordset
                    köp_rs.Open(sqlstr, Conn, 2, 3)

                    ' An object with no overlapping contract counts as vacant, and its Hyra is
                    ' added to the vacant rent.
                    If köp_rs.EOF() Then
                        Outhyrtantal += 1
                        tempvarde2 += rs.Fields("Hyra").Value
                    End If

                    köp_rs.Close()
                    köp_rs = Nothing

                    rs.MoveNext()

                Loop
                rs.Close()
                rs = Nothing

                ' This vacant rent stays in TextBox6 only briefly. The box is overwritten with the
                ' percentage after the Try, even when the query fails.
                TextBox6.Text = tempvarde2
            Catch ex As Exception

            End Try

            ' Set outside the Try, so the count reached before any failure is still shown.
            TextBox2.Text = Outhyrtantal

            ' The guard skips the division when there is no vacant rent, leaving the percentage at
            ' 0. TextBox8's text is converted to Double for the division, so the rent section must
            ' run first.
            If tempvarde2 > 0 Then
                Outhyrtproc = tempvarde2 / TextBox8.Text
                ' Rounds the share to a percentage with one decimal. Vacant rent 2500 out of 40000
                ' gives 0.0625; times 1000 is 62.5, plus 0.5 is 63, Fix keeps 63, and dividing by
                ' 10 gives 6.3.
                Outhyrtproc = Fix((Outhyrtproc * 1000) + 0.5)
                Outhyrtproc = Outhyrtproc / 10

            End If
            TextBox6.Text = Outhyrtproc

            'Antal skapade AO/Krav
            TextBox9.Text = "0"
            tempvarde = 0

            Try
                ' Counts demand records (Krav) linked through invoice and contract to the
                ' property, with SkapadNär in the period. No category filter applies here. The
                ' query returns one row per distinct SkapadNär, and the rows are summed.
                sqlstr = "SELECT Count(Krav.SkapadNär) AS AntalförSkapadNär, Hyresobjekt.[Fastighets-ID], Krav.SkapadNär"
                sqlstr &= " FROM ((Krav INNER JOIN Avier ON Krav.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
                sqlstr &= " GROUP BY Hyresobjekt.[Fastighets-ID], Krav.SkapadNär"
                sqlstr &= " HAVING (((Hyresobjekt.[Fastighets-ID])=" & fnr & ") AND ((Krav.SkapadNär)>='" & datumfrom & "' And (Krav.SkapadNär)<='" & datumtom & "'));"

                rs = New ADODB.Recordset
                rs.Open(sqlstr, Conn, 2, 3)

                Do While Not rs.EOF
                    tempvarde += CType(rs.Fields("AntalförSkapadNär").Value, Double)
                    rs.MoveNext()
                Loop
                TextBox9.Text = tempvarde
                rs.Close()
                rs = Nothing

            Catch ex As Exception

            End Try

            ' Runs the same query text as the section above, so when both succeed TextBox12
            ' receives the same count as TextBox9.
            TextBox12.Text = "0"
            Try
                sqlstr = "SELECT Count(Krav.SkapadNär) AS AntalförSkapadNär, Hyresobjekt.[Fastighets-ID], Krav.SkapadNär"
                sqlstr &= " FROM ((Krav INNER JOIN Avier ON Krav.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
                sqlstr &= " GROUP BY Hyresobjekt.[Fastighets-ID], Krav.SkapadNär"
                sqlstr &= " HAVING (((Hyresobjekt.[Fastighets-ID])=" & fnr & ") AND ((Krav.SkapadNär)>='" & datumfrom & "' And (Krav.SkapadNär)<='" & datumtom & "'));"

                rs = New ADODB.Recordset
                rs.Open(sqlstr, Conn, 2, 3)
                ' One row per SkapadNär (a demand run's minute), so the rows are summed.
                tempvarde = 0
                Do While Not rs.EOF
                    tempvarde += CType(rs.Fields("AntalförSkapadNär").Value, Double)
                    rs.MoveNext()
                Loop
                TextBox12.Text = tempvarde
                rs.Close()
                rs = Nothing

            Catch ex As Exception

            End Try

            ' Adds this row's figures into the fast_ totals, converting the Text values to numbers
            ' implicitly. fast_skillnad1 is taken from fast_förfallet and fast_förskott after they
            ' have been updated on the lines just above.
            fast_hyra += TextBox8.Text
            fast_aviserat += TextBox20.Text
            fast_inbetalt += TextBox21.Text
            fast_förfallet += TextBox10.Text
            fast_förskott += TextBox19.Text
            fast_skillnad1 += fast_förfallet - fast_förskott
            fast_outhyrt += TextBox2.Text
            fast_outhyrtproc += TextBox6.Text
            fast_inflyttat += TextBox13.Text
            fast_utflyttat += TextBox18.Text
            fast_skillnad2 += (TextBox13.Text - TextBox18.Text)
            fast_ao += TextBox9.Text
            fast_krav += TextBox12.Text

            äg_hyra += fast_hyra
            äg_aviserat += fast_aviserat
            äg_inbetalt += fast_inbetalt
            äg_förfallet += fast_förfallet
            äg_förskott += fast_förskott
            äg_skillnad1 += fast_skillnad1
            äg_outhyrt += fast_outhyrt
            äg_outhyrtproc += fast_outhyrtproc
            äg_inflyttat += fast_inflyttat
            äg_utflyttat += fast_utflyttat
            äg_skillnad2 += fast_skillnad2
            äg_ao += fast_ao
            äg_krav += fast_krav

            ' The fast_ totals have already been added into the äg_ totals, which are never
            ' cleared here and so keep growing from row to row. Clearing fast_ means that on the
            ' next call it holds only that row's figures.
            fast_hyra = 0
            fast_aviserat = 0
            fast_inbetalt = 0
            fast_förfallet = 0
            fast_förskott = 0
            fast_skillnad1 = 0
            fast_outhyrt = 0
            fast_outhyrtproc = 0
            fast_inflyttat = 0
            fast_utflyttat = 0
            fast_skillnad2 = 0
            fast_ao = 0
            fast_krav = 0
        End If

    End Sub

End Class
