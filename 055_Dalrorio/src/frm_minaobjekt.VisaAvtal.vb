' Fills ListView2 with the rent rows, deposit, supplements, VAT and total for one rental
' agreement, read from the database through ADODB recordsets on connobj. VisaAvtal queries the
' agreement's rows, any percentage or index increases, the deposit and the supplements, in that
' order. Each row is sorted into one of three groups by comparing today's date string with its
' from and to dates. Rows current today go straight into the list and feed the running rent and
' VAT sums. Future rows and expired rows are held in two collections and appended after the total
' under their own headings.
Imports ADODB

Partial Public Class frm_minaobjekt
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Rebuilds ListView2 for agreement avtid and shows an error box if any step throws. Rows added
    ''' before the failure stay in the list. kolumnar is reset for every row: 1 means current, 2
    ''' means expired and 0 means upcoming. Totbelopp and Moms collect only current amounts, and the
    ''' closing total is built from them.
    ''' </summary>
    Sub VisaAvtal(ByVal avtid As Long)
        Dim avtal As cl_skapa.avtal
        Dim sqlstring As String = ""
        Dim rs, rs2 As Recordset
        Dim lvi As ListViewItem
        Dim kolumnar As Integer
        Dim Totbelopp, Moms As Double
        Dim visastattyp As Boolean
        Dim visaavidatum, visaavidatumefter As Boolean
        Dim koll As New Collection
        Dim kollefter As New Collection
        Dim datumAvi As String = ""
        Dim huvudtext As String = ""
        Dim datumnu As String = ""
        ' The list is cleared before the ID check, so a zero or negative avtid leaves ListView2
        ' empty and touches nothing else.
        ListView2.Items.Clear()
        If avtid <= 0 Then
            Exit Sub
        End If

        ' Italic marks upcoming and expired rows; the bold-italic variant is used only for the two
        ' section headings at the end.
        Dim kursivschriftstil As New Drawing.Font(ListView3.Font, Drawing.FontStyle.Italic)
        Dim superkursivschriftstil As New Drawing.Font(kursivschriftstil, Drawing.FontStyle.Bold)

        ' All "active date" checks below are string comparisons against this value, so they order
        ' correctly only when it and the stored dates share the same year-month-day text layout.
        datumnu = Date.Now.ToShortDateString.ToString
        Avtal_Changed = False
        ' The agreement object supplies the percentage increase, index and start/end dates used
        ' further down, besides serving as the tag for the buttons.
        avtal = database_avtalcoll.GetObjektFromID(avtid)
        ' The rent-free months (Button20) and the row buttons work on this agreement.
        Button20.Tag = avtal
        Tabort_Rad.Enabled = False
        Tabort_Rad.Tag = ""

        'Visa avtalsraderna        
        CurrentAVTID = avtid
        Try
            sqlstring = "SELECT Avtal.[Avtals-ID], Avtal.Fromdatum AS Avtfrom, Avtal.Uppsagt, Avtal.Tomdatum AS Avttom, Avtal.bgpg, Avtal.Avisätt, Avtal.[UppsägningsTid-ID], Avtal.[FörlängningsTid-ID], Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn AS HGNamn, Avtal.[Hyresobjekt-ID], Avtal.Text AS AvtText, Hyresobjekt.Namn AS HONamn, Avtalsrader.Textpåavi, Avtalsrader.Fromdatum, Avtalsrader.Tomdatum, Avtalsrader.Belopp AS AvtBelopp, Avtalsrader.Momssats AS AvtMoms, HyresobjektTyper.TypNamn, Kategorier.KategoriNamn, Avtalsrader.[Avtalsrad-ID]"
            sqlstring = sqlstring & " FROM ((((Avtal INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Avtalsrader ON Avtal.[Avtals-ID] = Avtalsrader.[Avtals-ID]"

            ' avtid is a Long, so it is concatenated as a plain number and the result is the
            ' agreement's rows joined with object, type, category and tenant.
            sqlstring = sqlstring & " WHERE (((Avtal.[Avtals-ID])=" & avtid & "))"
            sqlstring = sqlstring & " ORDER BY Avtalsrader.Fromdatum;"

            rs = New Recordset
            ' Rows come ordered by Fromdatum, so current and upcoming rows keep chronological
            ' order within their groups.
            rs.Open(sqlstring, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                ' When Uppsagt is null, neither button's visibility or tag is changed and they
                ' keep whatever the previous call set.
                If Not rs.Fields("Uppsagt").Value Is System.DBNull.Value Then
                    ' A zero Uppsagt shows the notice button and hides Button9; any other value
                    ' does the reverse. Each tag gets a fresh object from database_avtalcoll.
                    If rs.Fields("Uppsagt").Value = 0 Then
                        Button9.Visible = False
                        Button9.Tag = Nothing
                        Butt_Uppsägning.Visible = True
                        Butt_Uppsägning.Tag = database_avtalcoll.GetObjektFromID(avtid)
                    Else
                        Button9.Visible = True
                        Button9.Tag = database_avtalcoll.GetObjektFromID(avtid)
                        Butt_Uppsägning.Visible = False
                        Butt_Uppsägning.Tag = database_avtalcoll.GetObjektFromID(avtid)
                    End If
                End If
                'hämta senaste tomdatum för avi

                datumAvi = ""
                ' Only notices whose Backad flag is 0 are considered when looking for the latest
                ' end date.
                sqlstring = "SELECT Tom FROM Avier WHERE [Avtals-ID] = " & avtid & " AND Backad = 0;"
                rs2 = New Recordset
                rs2.Open(sqlstring, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                Do While rs2.EOF = False
                    ' Keeps the largest Tom seen so far by string comparison, so after the loop
                    ' datumAvi holds the latest end date among those notices.
                    If rs2.Fields("Tom").Value > datumAvi Then
                        datumAvi = rs2.Fields("Tom").Value
                    End If
                    rs2.MoveNext()
                Loop
                rs2.Close()
                rs2 = Nothing
            End If
            ' Both flags are reset before the row loop. visastattyp stays False from its
            ' declaration, so the percentage rows can be added once per call.
            visaavidatum = False
            visaavidatumefter = False
            Do While rs.EOF = False
                kolumnar = 0
                lvi = New ListViewItem
                lvi.Text = rs.Fields("HONamn").Value

                ' The "d" prefix plus the row ID keeps agreement rows apart from the "pr", "in",
                ' "ik", "x" and "t" rows added below.
                lvi.Tag = "d" & rs.Fields("Avtalsrad-ID").Value

                huvudtext = rs.Fields("AvtText").Value
                ' Setting 0 uses the category name and 1 the object type name; any other value
                ' keeps the agreement text as the fallback description.
                If progsetting.visaaviellerkategori = 0 Then
                    huvudtext = rs.Fields("KategoriNamn").Value
                ElseIf progsetting.visaaviellerkategori = 1 Then
                    huvudtext = rs.Fields("TypNamn").Value
                End If

                ' The row's own invoice text wins when it is present and non-empty; a null or
                ' empty value falls back to huvudtext.
                If Not rs.Fields("Textpåavi").Value Is System.DBNull.Value Then
                    If rs.Fields("Textpåavi").Value <> "" Then

                        lvi.SubItems.Add(rs.Fields("Textpåavi").Value)
                    Else
                        lvi.SubItems.Add(huvudtext)
                    End If
                Else
                    lvi.SubItems.Add(
                    huvudtext)
                End If

                lvi.SubItems.Add(rs.Fields("Fromdatum").Value)
                ' 9998-12-31 marks an open-ended row and is displayed as a blank date. As a string
                ' it sorts after any real date, so open rows pass the "today <= Tomdatum" test and
                ' count as current.
                If rs.Fields("Tomdatum").Value = "9998-12-31" Then
                    lvi.SubItems.Add("____-__-__")
                Else
                    lvi.SubItems.Add(rs.Fields("Tomdatum").Value)

                End If

                ' Amounts are yearly and formatted with thousands grouping and no decimals, e.g.
                ' 120000 shows as 120,000 kr/år under the current number format.
                lvi.SubItems.Add(Format(rs.Fields("AvtBelopp").Value, "##,##0") & " kr/år")

                'kontrollera aktivt datum
                If (datumnu >= rs.Fields("Fromdatum").Value) And ((datumnu <= rs.Fields("Tomdatum").Value) Or (rs.Fields("Tomdatum").Value = "____-__-__")) Then
                    ' Current rows are those with Fromdatum <= today <= Tomdatum. For example,
                    ' from 2020-01-01 to 9998-12-31 with today 2024-05-10 is current, so its
                    ' yearly amount is added to the total.
                    Totbelopp += rs.Fields("AvtBelopp").Value
                    kolumnar = 1
                ElseIf (datumnu >= rs.Fields("Tomdatum").Value) And (rs.Fields("Tomdatum").Value <> "____-__-__") Then
                    ' A Tomdatum earlier than today marks the row as expired (2). A row starting
                    ' after today matches neither branch and stays upcoming (0).
                    kolumnar = 2
                End If

                If Not rs.Fields("AvtMoms").Value Is System.DBNull.Value Then
                    'kontrollera aktivt datum
                    If (datumnu >= rs.Fields("Fromdatum").Value) And ((datumnu <= rs.Fields("Tomdatum").Value) Or (rs.Fields("Tomdatum").Value = "____-__-__")) Then
                        ' The VAT share is rounded half up per row: 25% of 1,234 is 308.5, and
                        ' Fix(308.5 + 0.5) gives 309.
                        Moms += Fix(rs.Fields("AvtMoms").Value / 100 * rs.Fields("AvtBelopp").Value + 0.5)
                    End If
                    ' The VAT column says Ja when rate times amount is non-zero. When AvtMoms is
                    ' null, no VAT column is added to the row at all.
                    If (rs.Fields("AvtMoms").Value / 100 * rs.Fields("AvtBelopp").Value) <> 0 Then
                        lvi.SubItems.Add("Ja")
                    Else
                        lvi.SubItems.Add("Nej")
                    End If
                End If

                ' Current rows are listed immediately; the others wait in kollefter (expired) or
                ' koll (upcoming) until after the total.
                If kolumnar = 1 Then
                    ListView2.Items.Add(lvi)
                ElseIf kolumnar = 2 Then
                    lvi.Font = kursivschriftstil
                    kollefter.Add(lvi)
                Else
                    lvi.Font = kursivschriftstil
                    koll.Add(lvi)
                End If

                'Visa procentuell uppräkningar
                If Not avtal.procuppr Is Nothing And Not visastattyp Then
                    ' Setting visastattyp here makes the percentage rows appear only once, on the
                    ' first agreement row, however many rows the agreement has.
                    Dim kommandeIndex As String = ""
                    visastattyp = True
                    Dim kommandeindex_hämta As Boolean = True
                    Dim coll As Collection
                    ' Each item returned by VisaProcenttillägg is read as one year: its Text is
                    ' the year and SubItems(1) holds the raised yearly rent.
                    coll = VisaProcenttillägg(avtal.procuppr)
                    For Each tmpitem As ListViewItem In coll
                        kolumnar = 0
                        kommandeIndex = tmpitem.Text & "-01-01"
                        ' Once any percentage row is produced, visaavidatum blocks the index rows
                        ' below, so an agreement shows percentage rows or index rows but not both.
                        visaavidatum = True
                        lvi = New ListViewItem
                        lvi.Tag = "pr" & avtal.ID
                        lvi.SubItems.Add("Procentuell uppräkning")
                        lvi.SubItems.Add(kommandeIndex)
                        lvi.SubItems.Add(tmpitem.Text & "-12-31")
                        Dim differens As Double = 0
                        Try
                            ' The displayed increase is the raised rent minus the base rent, e.g.
                            ' 105,000 − 100,000 = 5,000 kr/år. If the text will not convert,
                            ' differens stays 0 and no amount column is added.
                            differens = (tmpitem.SubItems(1).Text) - avtal.procuppr.bashyra
                            lvi.SubItems.Add(Format(differens, "##,##0") & " kr/år")  'visar uppräkning i listview                      

                        Catch ex As Exception
                        End Try

                        If Not rs.Fields("AvtMoms").Value Is System.DBNull.Value Then
                            'kontrollera aktivt datum
                            If (datumnu >= tmpitem.Text & "-01-01") And ((datumnu <= tmpitem.Text & "-12-31") Or (tmpitem.Text = "____-__-__")) Then
                                Try
                                    ' VAT for a current year is taken on the increase only and
                                    ' rounded half up, using the rate of the agreement row being
                                    ' processed.
                                    Moms += Fix(rs.Fields("AvtMoms").Value / 100 * (tmpitem.SubItems(1).Text - avtal.procuppr.bashyra) + 0.5)
                                Catch ex As Exception
                                End Try
                            End If
                            ' Unlike the agreement rows, Ja or Nej here depends only on the VAT
                            ' rate, not on the rate times the amount.
                            If (rs.Fields("AvtMoms").Value) <> 0 Then
                                lvi.SubItems.Add("Ja")
                            Else
                                lvi.SubItems.Add("Nej")
                            End If
                        End If

                        'kontrollera aktivt datum
                        If (datumnu >= tmpitem.Text & "-01-01") And ((datumnu <= tmpitem.Text & "-12-31") Or (tmpitem.Text = "____-__-__")) Then
                            ' A year counts as current from 1 January to 31 December inclusive,
                            ' and only then is its increase added to the total.
                            Totbelopp += differens
                            kolumnar = 1
                        ElseIf (datumnu >= tmpitem.Text & "-12-31") And (tmpitem.Text <> "____-__-__") Then
                            kolumnar = 2
                        End If


                        If kolumnar = 1 Then
                            ListView2.Items.Add(lvi)
                        ElseIf kolumnar = 2 Then
                            lvi.Font = kursivschriftstil
                            kollefter.Add(lvi)
                        Else
                            lvi.Font = kursivschriftstil
                            koll.Add(lvi)
                        End If
                    Next
                End If

                ' Index rows are added only when the agreement has an index and no percentage or
                ' earlier index rows were shown in this call.
                If Not avtal.index Is Nothing And Not visaavidatum Then
                    Dim index As New cyvovel.Class1
                    Dim diffvärdet As Double

                    Dim kommandeIndex As String = ""
                    Dim visaavidatum_hämta As Boolean = True
                    Dim coll2 As Collection
                    ' As with the percentage list, each item's Text is a year, and here the
                    ' indexed yearly rent is read from SubItems(2).
                    coll2 = VisaIndextillägg(avtal.index)
                    For Each tmpitem As ListViewItem In coll2
                        kolumnar = 0
                        kommandeIndex = tmpitem.Text & "-01-01"
                        ' Setting visaavidatum inside the loop stops these index rows from being
                        ' repeated for the agreement's later rows.
                        visaavidatum = True
                        lvi = New ListViewItem
                        lvi.Tag = "in" & avtal.ID
                        lvi.SubItems.Add("Index tillägg (" & huvudtext & ")")
                        lvi.SubItems.Add(kommandeIndex)
                        lvi.SubItems.Add(tmpitem.Text & "-12-31")
                        diffvärdet = 0
                        Try
                            ' The increase is the indexed rent minus the rounded indexed share of
                            ' the base rent. With bashyra 100,000 and procent 80, the share is
                            ' 80,000, so an indexed value of 84,000 shows as 4,000 kr/år.
                            lvi.SubItems.Add(Format(((tmpitem.SubItems(2).Text) - Fix(avtal.index.bashyra * (avtal.index.procent / 100) + 0.5)), "##,##0") & " kr/år")
                            diffvärdet = (tmpitem.SubItems(2).Text) - Fix(avtal.index.bashyra * (avtal.index.procent / 100) + 0.5)
                        Catch ex As Exception
                        End Try

                        If Not rs.Fields("AvtMoms").Value Is System.DBNull.Value Then
                            'kontrollera aktivt datum
                            If (datumnu >= tmpitem.Text & "-01-01") And ((datumnu <= tmpitem.Text & "-12-31") Or (tmpitem.Text = "____-__-__")) Then
                                Try
                                    ' VAT on a current index year is charged on that same
                                    ' difference and rounded half up; a conversion failure simply
                                    ' adds nothing.
                                    Moms += Fix(rs.Fields("AvtMoms").Value / 100 * (tmpitem.SubItems(2).Text - Fix(avtal.index.bashyra * (avtal.index.procent / 100) + 0.5)) + 0.5)
                                Catch ex As Exception
                                End Try
                            End If
                            If rs.Fields("AvtMoms").Value <> 0 Then
                                lvi.SubItems.Add("Ja")
                            Else
                                lvi.SubItems.Add("Nej")
                            End If
                        End If

                        'kontrollera aktivt datum
                        If (datumnu >= tmpitem.Text & "-01-01") And ((datumnu <= tmpitem.Text & "-12-31") Or (tmpitem.Text = "____-__-__")) Then
                            Totbelopp += diffvärdet
                            kolumnar = 1
                        ElseIf (datumnu >= tmpitem.Text & "-12-31") And (tmpitem.Text <> "____-__-__") Then
                            kolumnar = 2
                        End If


                        If kolumnar = 1 Then
                            ListView2.Items.Add(lvi)
                        ElseIf kolumnar = 2 Then
                            lvi.Font = kursivschriftstil
                            kollefter.Add(lvi)
                        Else
                            lvi.Font = kursivschriftstil
                            koll.Add(lvi)
                        End If
                    Next
                    If Not avtal.kommandeindex Is Nothing And Not visaavidatumefter And 0 Then
                        index.conn = connobj
                        index.progsettings = progsetting
                        visaavidatumefter = True
                        kolumnar = 0
                        lvi = New ListViewItem
                        lvi.Tag = "ik" & avtal.ID
                        lvi.SubItems.Add("Index tillägg")
                        lvi.SubItems.Add(avtal.kommandeindex.from)
                        lvi.SubItems.Add(avtal.kommandeindex.tom)
                        diffvärdet = index.Räknauttillägg(avtal.kommandeindex, "")
                        lvi.SubItems.Add(Format(((diffvärdet)), "##,##0") & " kr/år")
                        If Not rs.Fields("AvtMoms").Value Is System.DBNull.Value Then
                            'kontrollera aktivt datum
                            If (datumnu >= avtal.kommandeindex.from) And ((datumnu <= avtal.kommandeindex.tom) Or (avtal.kommandeindex.tom = "____-__-__")) Then
                                Moms += Fix(rs.Fields("AvtMoms").Value / 100 * (diffvärdet) + 0.5)
                            End If
                            If (rs.Fields("AvtMoms").Value / 100 * (diffvärdet)) <> 0 Then
                                lvi.SubItems.Add("Ja")
                            Else
                                lvi.SubItems.Add("Nej")
                            End If
                        End If

                        'kontrollera aktivt datum
                        If (datumnu >= avtal.kommandeindex.from) And ((datumnu <= avtal.kommandeindex.tom) Or (avtal.kommandeindex.tom = "____-__-__")) Then
                        ElseIf (datumnu >= avtal.kommandeindex.tom) And (avtal.kommandeindex.tom <> "____-__-__") Then
                        End If


                        If kolumnar = 1 Then
                            ListView2.Items.Add(lvi)
                        ElseIf kolumnar = 2 Then
                            lvi.Font = kursivschriftstil
                            kollefter.Add(lvi)
                        Else
                            lvi.Font = kursivschriftstil
                            koll.Add(lvi)
                        End If
                    End If

                End If

                ' The percentage and index blocks run inside the row loop, so their rows are
                ' interleaved after the first agreement row and not appended at the end.
                rs.MoveNext()
            Loop

            rs.Close()
            rs = Nothing
            '####################################################################################################################
            'Visa deposition

            'Visa deposition
            If progsetting.stegversion > 99 Then
                kolumnar = 0
                ' The deposit block runs only when progsetting.stegversion is above 99, and only
                ' the first matching Deposition row is displayed.
                sqlstring = "SELECT * FROM Deposition WHERE [Avtals-ID] = " & avtid & ";"

                rs = New Recordset
                rs.Open(sqlstring, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs.EOF = False Then
                    lvi = New ListViewItem
                    lvi.Tag = "x" & rs.Fields("Deposition-ID").Value
                    lvi.SubItems.Add("Deposition")
                    ' The deposit row starts on the agreement's start date. Its end column is the
                    ' repayment date, or a blank date when the stored value is one of the two
                    ' empty-date placeholders.
                    lvi.SubItems.Add(avtal.From)
                    If rs.Fields("återbetaldnär").Value <> "____-__-__" And rs.Fields("återbetaldnär").Value <> "    -  -" Then
                        lvi.SubItems.Add(rs.Fields("återbetaldnär").Value)
                    Else
                        lvi.SubItems.Add("____-__-__")
                    End If
                    ' The deposit amount is shown as a one-off sum in kr and is never added to
                    ' Totbelopp or Moms.
                    lvi.SubItems.Add(Format(rs.Fields("Belopp").Value, "##,##0") & " kr")

                    'kontrollera aktivt datum
                    If (((datumnu >= avtal.From) And ((datumnu <= avtal.Tom) Or (avtal.Tom = "____-__-__"))) And
                (rs.Fields("återbetaldnär").Value = "____-__-__" Or rs.Fields("återbetaldnär").Value = "" Or rs.Fields("återbetaldnär").Value = "    -  -")) Then
                        ' The deposit is current while the agreement runs today and the repayment
                        ' date is empty or a placeholder.
                        kolumnar = 1
                    ElseIf ((datumnu >= avtal.From) And ((datumnu <= avtal.Tom) Or (avtal.Tom = "____-__-__"))) And
                      (rs.Fields("återbetaldnär").Value <> "____-__-__" And rs.Fields("återbetaldnär").Value <> "    -  -") _
                    And (rs.Fields("återbetaldnär").Value < datumnu) Then
                        ' It counts as expired when it was repaid before today during a running
                        ' agreement, or when the agreement itself ended on or before today.
                        kolumnar = 2
                    ElseIf (datumnu >= avtal.Tom) And (avtal.Tom <> "____-__-__") Then
                        kolumnar = 2
                    End If

                    If kolumnar = 1 Then
                        ListView2.Items.Add(lvi)
                    ElseIf kolumnar = 2 Then
                        lvi.Font = kursivschriftstil
                        kollefter.Add(lvi)
                    Else
                        lvi.Font = kursivschriftstil
                        koll.Add(lvi)
                    End If

                End If

                rs.Close()
                rs = Nothing

            End If
            '###################################################################################################################
            'Visa tillägg
            Dim tillbeskrivn As String = ""

            ' Supplements are joined with their code and account and ordered by Ordningstal, so
            ' they follow the user-defined order, not the date order used for agreement rows.
            sqlstring = "SELECT Avtal.[Avtals-ID], Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn AS HGNamn, Avtal.[Hyresobjekt-ID], Tillägg.Text AS AvtText, Tillägg.Textpåavi, Hyresobjekt.Namn AS HONamn, Tillägg.Fromdatum, Tillägg.Tomdatum, Tillägg.årmånad, Tillägg.Engångsbelopp, Tillägg.Belopp AS AvtBelopp, Tillägg.Momssats AS AvtMoms, HyresobjektTyper.TypNamn, Kategorier.KategoriNamn, Tillägg.[Tilläggs-ID], Tilläggskoder.[Kod-ID], Tilläggskoder.Namn, Tilläggskoder.Konto AS Kodkonto"
            sqlstring = sqlstring & " FROM (((((Avtal INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN Tillägg ON Avtal.[Avtals-ID] = Tillägg.[Avtals-ID]) INNER JOIN Tilläggskoder ON Tillägg.[Kod-ID] = Tilläggskoder.[Kod-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"

            sqlstring = sqlstring & " WHERE (((Avtal.[Avtals-ID])=" & avtid & "))"
            sqlstring = sqlstring & " ORDER BY Tillägg.Ordningstal;"

            rs = New Recordset
            rs.Open(sqlstring, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            Do While rs.EOF = False
                kolumnar = 0
                lvi = New ListViewItem
                lvi.Tag = "t" & rs.Fields("Tilläggs-ID").Value

                If Not rs.Fields("Textpåavi").Value Is System.DBNull.Value Then
                    If rs.Fields("Textpåavi").Value <> "" Then
                        lvi.SubItems.Add(rs.Fields("Textpåavi").Value)
                        ' tillbeskrivn keeps the chosen supplement description so a following
                        ' index row can name the supplement it belongs to.
                        tillbeskrivn = rs.Fields("Textpåavi").Value
                    Else
                        lvi.SubItems.Add(rs.Fields("AvtText").Value)
                        tillbeskrivn = rs.Fields("AvtText").Value
                    End If
                Else
                    lvi.SubItems.Add(rs.Fields("AvtText").Value)
                    tillbeskrivn = rs.Fields("AvtText").Value
                End If
                lvi.SubItems.Add(rs.Fields("Fromdatum").Value)
                If rs.Fields("Tomdatum").Value = "9998-12-31" Then
                    lvi.SubItems.Add("____-__-__")
                Else
                    lvi.SubItems.Add(rs.Fields("Tomdatum").Value)

                End If
                ' Recurring supplements with årmånad 1 are shown per month, e.g. 12,000 / 12 =
                ' 1,000 kr/mån. Other recurring ones show the yearly figure, and one-off amounts
                ' are labelled kr/mån without division.
                If rs.Fields("Engångsbelopp").Value = 0 Then
                    If rs.Fields("årmånad").Value = 1 Then
                        lvi.SubItems.Add(Format(rs.Fields("AvtBelopp").Value / 12, "##,##0") & " kr/mån")
                    Else
                        lvi.SubItems.Add(Format(rs.Fields("AvtBelopp").Value, "##,##0") & " kr/år")
                    End If
                Else
                    lvi.SubItems.Add(Format(rs.Fields("AvtBelopp").Value, "##,##0") & " kr/mån")
                End If

                'kontrollera aktivt datum
                If (datumnu >= rs.Fields("Fromdatum").Value) And ((datumnu <= rs.Fields("Tomdatum").Value) Or (rs.Fields("Tomdatum").Value = "____-__-__")) Then
                    ' The full stored Belopp is added for a current supplement, whichever unit the
                    ' row displays.
                    Totbelopp += rs.Fields("AvtBelopp").Value
                    kolumnar = 1
                ElseIf (datumnu >= rs.Fields("Tomdatum").Value) And (rs.Fields("Tomdatum").Value <> "____-__-__") Then
                    kolumnar = 2
                End If
                If Not rs.Fields("AvtMoms").Value Is System.DBNull.Value Then
                    'kontrollera aktivt datum
                    If (datumnu >= rs.Fields("Fromdatum").Value) And ((datumnu <= rs.Fields("Tomdatum").Value) Or (rs.Fields("Tomdatum").Value = "____-__-__")) Then
                        ' Negative amounts are rounded away from zero so credits mirror charges:
                        ' −308.5 − 0.5 gives Fix(−309) = −309, matching the +309 of a positive
                        ' 308.5.
                        If rs.Fields("AvtBelopp").Value < 0 Then
                            Moms += Fix(rs.Fields("AvtMoms").Value / 100 * rs.Fields("AvtBelopp").Value - 0.5)
                        Else
                            Moms += Fix(rs.Fields("AvtMoms").Value / 100 * rs.Fields("AvtBelopp").Value + 0.5)
                        End If
                    End If
                    If (rs.Fields("AvtMoms").Value / 100 * rs.Fields("AvtBelopp").Value) <> 0 Then
                        lvi.SubItems.Add("Ja")
                    Else
                        lvi.SubItems.Add("Nej")
                    End If
                End If
                If kolumnar = 1 Then
                    ListView2.Items.Add(lvi)
                ElseIf kolumnar = 2 Then
                    lvi.Font = kursivschriftstil
                    kollefter.Add(lvi)
                Else
                    lvi.Font = kursivschriftstil
                    koll.Add(lvi)
                End If


                ' The per-supplement index lookup below runs only when progsetting.company equals
                ' this fixed string.
                If progsetting.company = "Företaget AB" Then
                    Dim ik As New cl_skapa.indexuppräkning
                    'hämta indexuppräkning
                    sqlstring = "SELECT * FROM Indexuppräkning WHERE [Tilläggs-ID] = " & rs.Fields("Tilläggs-ID").Value & ";"

                    rs2 = New Recordset

                    rs2.Open(sqlstring, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If rs2.EOF = False Then
                        ' A supplement object is rebuilt from the current row so the index
                        ' calculation has its code, dates, amount, VAT rate, agreement ID and
                        ' supplement ID.
                        Dim tillägg1 As New cl_skapa.tillägg(New cl_skapa.Koder(rs.Fields("Namn").Value, rs.Fields("KodKonto").Value), rs.Fields("Fromdatum").Value, rs.Fields("Tomdatum").Value, rs.Fields("AvtBelopp").Value,
                                                             rs.Fields("AvtMoms").Value, "")
                        tillägg1.AvtalsID = avtid
                        tillägg1.Kod.KodID = rs.Fields("Kod-ID").Value
                        tillägg1.TillID = rs.Fields("Tilläggs-ID").Value
                        ik.bashyra = rs2.Fields("Bashyra").Value
                        ik.Typ = rs2.Fields("Typ").Value
                        ik.basår = rs2.Fields("Basår").Value
                        ik.basmånad = rs2.Fields("Basmånad").Value
                        ik.skillnad = rs2.Fields("Skillnad").Value
                        ik.procent = rs2.Fields("Procent").Value
                        ik.avrunda = rs2.Fields("Avrunda").Value
                        ' fårsänkas defaults to True and is overwritten only when the stored
                        ' column is not null.
                        ik.fårsänkas = True
                        If Not rs2.Fields("fårsänkas").Value Is System.DBNull.Value Then
                            ik.fårsänkas = rs2.Fields("fårsänkas").Value
                        End If


                        ik.avtal = Nothing
                        ik.tillägg = tillägg1
                        ik.tillår = ""
                        ik.from = rs2.Fields("From").Value
                        ' The index period is open-ended by default. It takes a real end date and
                        ' a target year-month only when those columns are not null.
                        ik.tom = "____-__-__"
                        If Not rs2.Fields("Tillårochmånad").Value Is System.DBNull.Value Then
                            ik.tillår = rs2.Fields("Tillårochmånad").Value
                        End If
                        If Not rs2.Fields("Tom").Value Is System.DBNull.Value Then
                            ik.tom = rs2.Fields("Tom").Value
                        End If
                        tillägg1.index = ik

                        visaavidatum = True
                        lvi = New ListViewItem
                        lvi.Tag = "in" & rs.Fields("Tilläggs-ID").Value
                        lvi.SubItems.Add("Index tillägg (" & tillbeskrivn & ")")
                        lvi.SubItems.Add(rs2.Fields("From").Value)
                        lvi.SubItems.Add(ik.tom)

                        ' A fresh calculator gets the shared connection and settings, and LäsKPI
                        ' is called on it before Räknauttillägg computes the yearly increase for
                        ' this supplement's index.
                        Dim index As New cyvovel.Class1
                        index.conn = connobj
                        index.progsettings = progsetting
                        index.LäsKPI()
                        Dim diffvärdet As Double = index.Räknauttillägg(tillägg1.index, tillägg1.index.tillår)
                        lvi.SubItems.Add(Format(((diffvärdet)), "##,##0") & " kr/år")
                        If Not rs.Fields("AvtMoms").Value Is System.DBNull.Value Then
                            'kontrollera aktivt datum
                            If (datumnu >= tillägg1.index.from) And ((datumnu <= tillägg1.index.tom) Or (tillägg1.index.tom = "____-__-__")) Then
                                ' VAT on the supplement's index increase is added only while today
                                ' lies inside the index period, rounded half up.
                                Moms += Fix(rs.Fields("AvtMoms").Value / 100 * (diffvärdet) + 0.5)
                            End If
                            If (rs.Fields("AvtMoms").Value / 100 * (diffvärdet)) <> 0 Then
                                lvi.SubItems.Add("Ja")
                            Else
                                lvi.SubItems.Add("Nej")
                            End If
                        End If

                        'kontrollera aktivt datum
                        If (datumnu >= tillägg1.index.from) And ((datumnu <= tillägg1.index.tom) Or (tillägg1.index.tom = "____-__-__")) Then
                            ' The index increase joins the total under the same current-period
                            ' test, and the same test decides whether the row is listed, expired
                            ' or upcoming.
                            Totbelopp += diffvärdet
                            kolumnar = 1
                        ElseIf (datumnu >= tillägg1.index.tom) And (tillägg1.index.tom <> "____-__-__") Then
                            kolumnar = 2
                        End If

                        If kolumnar = 1 Then
                            ListView2.Items.Add(lvi)
                        ElseIf kolumnar = 2 Then
                            lvi.Font = kursivschriftstil
                            kollefter.Add(lvi)
                        Else
                            lvi.Font = kursivschriftstil
                            koll.Add(lvi)
                        End If

                        '###############################################################
                        'kommande index
                        If Not tillägg1.kommandeindex Is Nothing Then
                            kolumnar = 0
                            lvi = New ListViewItem
                            lvi.Tag = "ik" & avtal.ID
                            lvi.SubItems.Add("Index tillägg")
                            lvi.SubItems.Add(avtal.kommandeindex.from)
                            lvi.SubItems.Add(avtal.kommandeindex.tom)
                            diffvärdet = index.Räknauttillägg(avtal.kommandeindex, "")
                            lvi.SubItems.Add(Format(((diffvärdet)), "##,##0") & " kr/år")
                            If Not rs.Fields("AvtMoms").Value Is System.DBNull.Value Then
                                'kontrollera aktivt datum
                                If (datumnu >= avtal.kommandeindex.from) And ((datumnu <= avtal.kommandeindex.tom) Or (avtal.kommandeindex.tom = "____-__-__")) Then
                                    Moms += Fix(rs.Fields("AvtMoms").Value / 100 * (diffvärdet) + 0.5)
                                End If
                                If (rs.Fields("AvtMoms").Value / 100 * (diffvärdet)) <> 0 Then
                                    lvi.SubItems.Add("Ja")
                                Else
                                    lvi.SubItems.Add("Nej")
                                End If
                            End If

                            'kontrollera aktivt datum
                            If (datumnu >= avtal.kommandeindex.from) And ((datumnu <= avtal.kommandeindex.tom) Or (avtal.kommandeindex.tom = "____-__-__")) Then
                                ' When the upcoming period has already started, its increase
                                ' counts toward today's total like any other current row.
                                Totbelopp += diffvärdet
                                kolumnar = 1
                            ElseIf (datumnu >= avtal.kommandeindex.tom) And (avtal.kommandeindex.tom <> "____-__-__") Then
                                kolumnar = 2
                            End If


                            If kolumnar = 1 Then
                                ListView2.Items.Add(lvi)
                            ElseIf kolumnar = 2 Then
                                lvi.Font = kursivschriftstil
                                kollefter.Add(lvi)
                            Else
                                lvi.Font = kursivschriftstil
                                koll.Add(lvi)
                            End If


                            '###############################################################

                        End If


                    End If
                    ' The index recordset is closed for every supplement that reached this branch,
                    ' whether or not it found a row.
                    rs2.Close()
                    rs2 = Nothing

                End If

                ' The outer supplement recordset advances only after any nested index recordset
                ' has been closed.
                rs.MoveNext()
            Loop

            rs.Close()
            rs = Nothing
            '####################################################################################################

            'visa moms summering
            lvi = ListView2.Items.Add("")

            ' A blank spacer row comes first. The VAT line appears only when the summed VAT is
            ' positive, but a zero or negative Moms still enters the total.
            If Moms > 0 Then
                lvi = ListView2.Items.Add("")
                lvi.SubItems.Add("")
                lvi.SubItems.Add("Moms")
                lvi.SubItems.Add("")
                lvi.SubItems.Add(Format(Moms, "##,##0") & " kr")
            End If

            lvi = ListView2.Items.Add("")
            'visa totsumma            
            lvi = ListView2.Items.Add("Totalsumma (" & Date.Now.ToShortDateString.ToString & ")")
            lvi.SubItems.Add("")
            lvi.SubItems.Add("")
            lvi.SubItems.Add("")
            ' Total = current rents plus VAT, rounded half up to whole kronor, e.g. 120,000 +
            ' 30,000 = 150,000 kr.
            lvi.SubItems.Add(Format(Fix(Totbelopp + Moms + 0.5), "##,##0") & " kr")


            ' Upcoming rows follow the total under their own bold-italic heading, in the order
            ' they were collected.
            If koll.Count > 0 Then
                'visa kommande rader

                lvi = ListView2.Items.Add("")
                lvi = ListView2.Items.Add("Kommande förändringar")
                lvi.Font = superkursivschriftstil
                For Each tmpitem As ListViewItem In koll
                    lvi = tmpitem
                    ListView2.Items.Add(lvi)
                Next

            End If
            ' Expired rows come last under a separate heading, so current, upcoming and outdated
            ' rows never mix.
            If kollefter.Count > 0 Then

                lvi = ListView2.Items.Add("")
                lvi = ListView2.Items.Add("Inaktuella rader")
                lvi.Font = superkursivschriftstil
                For Each tmpitem As ListViewItem In kollefter
                    lvi = tmpitem
                    ListView2.Items.Add(lvi)
                Next

            End If

        Catch ex As Exception
            ' Either recordset may already be closed or unassigned when an error occurs, so each
            ' is closed only if it exists and is still open.
            If Not rs Is Nothing AndAlso rs.State = ObjectStateEnum.adStateOpen Then rs.Close()
            If Not rs2 Is Nothing AndAlso rs2.State = ObjectStateEnum.adStateOpen Then rs2.Close()
            MsgBox("Ett fel uppstod när avtalet skulle visas." & nl & nl & _
                   "Fel beskrivning:" & nl & _
                   ex.Message, MsgBoxStyle.Critical, "Fel")
        End Try
        ' The flag is cleared after the list is built as well as on entry, and this runs whether
        ' or not an error was caught.
        Avtal_Changed = False
    End Sub

End Class
