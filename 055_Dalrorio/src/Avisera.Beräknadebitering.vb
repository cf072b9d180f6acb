' Estimates what one contract should be billed for a period. It sums, in order, the contract rows,
' an index surcharge, a percentage surcharge and the contract's supplements, each prorated to the
' part of the period it covers, and rounds the total to a whole amount. Dates are handled as text:
' the period bounds are formatted once and compared as strings with the stored dates, where the
' literal ____-__-__ marks an open end. Every component passes the same four-way overlap test
' (wholly inside, starting inside, ending inside, covering the whole period), and anything else
' adds nothing. Database reads use the shared connection on DalrorioMDI, and surcharge amounts
' come from cyvovel.Class1.
Imports ADODB
Imports cl_skapa

Partial Public Class Avisera
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns the estimated amount for avt between from and tom. Proration divides by the day
    ''' number of tom, so a part-month share is a fraction of a full month only when tom is the last
    ''' day of its month. Both from and tom must parse with CDate, or the first lines throw.
    ''' </summary>
    Function Beräknadebiteringförperiod(avt As avtal, dgr As String(), from As String, tom As String) As Double
        Dim sql As String = ""
        Dim rs, rsT As ADODB.Recordset
        Dim historisk, fårbrytas As Boolean
        Dim belopp, dbelopp As Double
        ' Inclusive day count of an overlap; the +1 after each DateDiff makes a start and end on
        ' the same day count as one day.
        Dim dagarinom As Integer
        Dim index_utfall As Double
        ' Running total that every component adds to; it starts at zero, so a contract with
        ' nothing overlapping the period returns 0.
        Dim beräknatsaldo As Double = 0
        Dim fromStr, tomStr As String
        ' Both bounds are turned into short date text so later string comparisons and Substring(8,
        ' 2) work. The day extraction assumes a format such as yyyy-MM-dd, where characters 9–10
        ' hold the day. Example: tom 2024-04-30 gives a divisor of 30.
        fromStr = CDate(from).ToShortDateString.ToString
        tomStr = CDate(tom).ToShortDateString.ToString

        'hyra och objekt
        sql = "SELECT Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtal.Aviadress, Avtal.Månader, Avtal.Avisätt, Avtal.[Hyresgäst-ID], Avtalsrader.Fromdatum, Avtalsrader.Tomdatum, Avtalsrader.Belopp, Avtalsrader.Moms, Avtalsrader.Momssats, Avtal.bgpg, Hyresgäster.Namn, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort, Fastigheter.Kst, Fastighetsägare.Bolag"
        ' Tenant and address are left joins, so a missing tenant or address does not drop a row;
        ' the other joins are inner and drop rows without a match.
        sql &= " FROM ((((((Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) LEFT JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) LEFT JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN Avtalsrader ON Avtal.[Avtals-ID] = Avtalsrader.[Avtals-ID]"

        ' Keeps only rows of this object and contract whose row dates and contract dates overlap
        ' from–tom, with ____-__-__ accepted as an open end. Quotes in from and tom are doubled
        ' before being placed in the literals, and rows come back ordered by start date.
        sql &= " WHERE (((Hyresobjekt.[HyresObjekt-ID])=" & avt.Hyresobjekt.HyresobjektID & ") AND ((Avtal.[Avtals-ID])=" & avt.ID & ") AND ((Avtalsrader.Fromdatum)<='" & Replace(tom, "'", "''") & "') AND ((Avtalsrader.Tomdatum)>='" & Replace(from, "'", "''") & "' Or (Avtalsrader.Tomdatum)='____-__-__') AND ((Avtal.Fromdatum)<='" & Replace(tom, "'", "''") & "') AND ((Avtal.Tomdatum)>='" & Replace(from, "'", "''") & "' Or (Avtal.Tomdatum)='____-__-__'))"
        sql &= " ORDER BY Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtalsrader.Fromdatum;"

        rs = New ADODB.Recordset
        rs.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        Do While rs.EOF = False
            historisk = False
            If historisk = False Then
                fårbrytas = False
                belopp = 0
                'hyresmånaden i sin helhet
                If rs.Fields("Fromdatum").Value > fromStr And rs.Fields("Fromdatum").Value < tomStr And rs.Fields("Tomdatum").Value > fromStr And rs.Fields("Tomdatum").Value <= tomStr And rs.Fields("Tomdatum").Value <> "____-__-__" Then
                    ' The row begins and ends strictly inside the period, so its own days are
                    ' counted. Example: 2024-04-11 to 2024-04-20 gives 10 days.
                    dagarinom = DateDiff(DateInterval.Day, CDate(rs.Fields("Fromdatum").Value), CDate(rs.Fields("Tomdatum").Value)) + 1
                    ' The monthly share is Belopp divided by avt.månader, scaled by days covered
                    ' over the day number of tom. Example: Belopp 12000, månader 3, 10 days, tom
                    ' 2024-04-30 gives 4000 × 10/30 ≈ 1333.33.
                    belopp = (rs.Fields("Belopp").Value / avt.månader) * (dagarinom / Val(tomStr.Substring(8, 2)))
                ElseIf rs.Fields("Fromdatum").Value > fromStr And rs.Fields("Fromdatum").Value < tomStr And (rs.Fields("Tomdatum").Value > tomStr Or rs.Fields("Tomdatum").Value = "____-__-__") Then
                    ' The row starts inside the period and runs past tom or has no end, so days
                    ' run from its start to tom. Example: 2024-04-11 to 2024-04-30 is 20 days.
                    dagarinom = DateDiff(DateInterval.Day, CDate(rs.Fields("Fromdatum").Value), CDate(tomStr)) + 1
                    belopp = (rs.Fields("Belopp").Value / avt.månader) * (dagarinom / Val(tomStr.Substring(8, 2)))
                ElseIf rs.Fields("Tomdatum").Value > fromStr And rs.Fields("Tomdatum").Value < tomStr And rs.Fields("Tomdatum").Value <> "____-__-__" And rs.Fields("Fromdatum").Value <= fromStr Then
                    ' The row started on or before from and ends before tom, so days run from from
                    ' to the row's end.
                    dagarinom = DateDiff(DateInterval.Day, CDate(fromStr), CDate(rs.Fields("Tomdatum").Value)) + 1
                    belopp = (rs.Fields("Belopp").Value / avt.månader) * (dagarinom / Val(tomStr.Substring(8, 2)))
                ElseIf (rs.Fields("Tomdatum").Value >= tomStr Or rs.Fields("Tomdatum").Value = "____-__-__") And rs.Fields("Fromdatum").Value <= fromStr Then
                    ' The row covers the whole period, so the full monthly share is taken without
                    ' proration.
                    belopp = rs.Fields("belopp").Value / avt.månader
                Else
                    ' A row that matches none of the four cases adds nothing to the total.
                    fårbrytas = True
                End If
                If fårbrytas = False Then
                    beräknatsaldo += belopp
                End If
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        'index
        If Not avt.index Is Nothing Then
            ' The index surcharge is computed only when the contract carries an index. The helper
            ' gets the shared connection and settings, then LäsKPI and Räknauttillägg are called
            ' in that order.
            Dim [class] As New cyvovel.Class1

            [class].conn = DalrorioMDI.connobj
            [class].progsettings = DalrorioMDI.progsetting
            [class].LäsKPI()

            ' The index amount is then treated like a row amount: divided by avt.månader and
            ' prorated by the index's own from and tom.
            index_utfall = [class].Räknauttillägg(avt.index, "")
            fårbrytas = False

            'hyresmånaden i sin helhet
            If avt.index.from > fromStr.ToString And avt.index.from < tomStr.ToString And avt.index.tom > fromStr.ToString And avt.index.tom <= tomStr.ToString And avt.index.tom <> "____-__-__" Then
                dagarinom = DateDiff(DateInterval.Day, CDate(avt.index.from), CDate(avt.index.tom)) + 1
                dbelopp = (index_utfall / avt.månader) * (dagarinom / Val(tomStr.ToString.Substring(8, 2)))

                'första månaden
            ElseIf avt.index.from > fromStr.ToString And avt.index.from < tomStr.ToString And (avt.index.tom > tomStr.ToString Or avt.index.tom = "____-__-__") Then
                dagarinom = DateDiff(DateInterval.Day, CDate(avt.index.from), CDate(tomStr)) + 1
                dbelopp = (index_utfall / avt.månader) * (dagarinom / Val(tomStr.ToString.Substring(8, 2)))

                'sista månaden
            ElseIf avt.index.tom > fromStr.ToString And avt.index.tom < tomStr.ToString And avt.index.tom <> "____-__-__" And avt.index.from <= fromStr.ToString Then
                dagarinom = DateDiff(DateInterval.Day, CDate(fromStr), CDate(avt.index.tom)) + 1
                dbelopp = (index_utfall / avt.månader) * (dagarinom / Val(tomStr.ToString.Substring(8, 2)))

            ElseIf (avt.index.tom >= tomStr.ToString Or avt.index.tom = "____-__-__") And avt.index.from <= fromStr.ToString Then
                ' The index period covers the whole billing period, so the full monthly share of
                ' the index amount is taken.
                dbelopp = index_utfall / avt.månader
            Else
                ' When the current index overlaps the period in none of the four ways, the
                ' upcoming index (kommandeindex) is tried with the same tests. If there is no
                ' upcoming index, nothing is added.
                fårbrytas = False
                If Not avt.kommandeindex Is Nothing Then
                    index_utfall = [class].Räknauttillägg(avt.kommandeindex, "")
                    If (avt.kommandeindex.from > fromStr.ToString And avt.kommandeindex.from < tomStr.ToString And avt.kommandeindex.tom > fromStr.ToString And avt.kommandeindex.tom <= tomStr.ToString And avt.kommandeindex.tom <> "____-__-__") Then
                        dagarinom = DateDiff(DateInterval.Day, CDate(avt.kommandeindex.from), CDate(avt.kommandeindex.tom)) + 1
                        dbelopp = (index_utfall / avt.månader) * (dagarinom / Val(tomStr.ToString.Substring(8, 2)))

                        'första månaden
                    ElseIf avt.kommandeindex.from > fromStr.ToString And avt.kommandeindex.from < tomStr.ToString And (avt.kommandeindex.tom > tomStr.ToString Or avt.kommandeindex.tom = "____-__-__") Then
                        dagarinom = DateDiff(DateInterval.Day, CDate(avt.kommandeindex.from), CDate(tomStr)) + 1
                        dbelopp = (index_utfall / avt.månader) * (dagarinom / Val(tomStr.ToString.Substring(8, 2)))

                        'sista månaden
                    ElseIf avt.kommandeindex.tom > fromStr.ToString And avt.kommandeindex.tom < tomStr.ToString And avt.kommandeindex.tom <> "____-__-__" And avt.kommandeindex.from <= fromStr.ToString Then
                        dagarinom = DateDiff(DateInterval.Day, CDate(fromStr), CDate(avt.kommandeindex.tom)) + 1
                        dbelopp = (index_utfall / avt.månader) * (dagarinom / Val(tomStr.ToString.Substring(8, 2)))

                    ElseIf ((avt.kommandeindex.tom >= tomStr.ToString Or avt.kommandeindex.tom = "____-__-__") And avt.kommandeindex.from <= fromStr.ToString) Then
                        dbelopp = index_utfall / avt.månader
                    Else
                        fårbrytas = True
                    End If
                Else
                    fårbrytas = True
                End If
            End If
            If fårbrytas = False Then
                beräknatsaldo += dbelopp
            End If
        End If
        'index

        'procent uppräkning
        If Not avt.procuppr Is Nothing Then
            ' The percentage surcharge uses its own helper instance, which is given only the
            ' connection, and is evaluated at tomStr.
            Dim clprocuppr As New cyvovel.Class1
            clprocuppr.conn = DalrorioMDI.connobj
            index_utfall = clprocuppr.Räknautprocenttillägg(avt, tomStr)
            fårbrytas = False

            'hyresmånaden i sin helhet
            If avt.From > fromStr.ToString And avt.From < tomStr.ToString And avt.Tom > fromStr.ToString And avt.Tom <= tomStr.ToString And avt.Tom <> "____-__-__" Then
                ' Unlike the index, the percentage surcharge is prorated by the contract's own
                ' From and Tom dates.
                dagarinom = DateDiff(DateInterval.Day, CDate(avt.From), CDate(avt.Tom)) + 1
                dbelopp = (index_utfall / avt.månader) * (dagarinom / Val(tomStr.ToString.Substring(8, 2)))

                'första månaden
            ElseIf avt.From > fromStr.ToString And avt.From < tomStr.ToString And (avt.Tom > tomStr.ToString Or avt.Tom = "____-__-__") Then
                dagarinom = DateDiff(DateInterval.Day, CDate(avt.From), CDate(tomStr)) + 1
                dbelopp = (index_utfall / avt.månader) * (dagarinom / Val(tomStr.ToString.Substring(8, 2)))

                'sista månaden
            ElseIf avt.Tom > fromStr.ToString And avt.Tom < tomStr.ToString And avt.Tom <> "____-__-__" And avt.From <= fromStr.ToString Then
                dagarinom = DateDiff(DateInterval.Day, CDate(fromStr), CDate(avt.Tom)) + 1
                dbelopp = (index_utfall / avt.månader) * (dagarinom / Val(tomStr.ToString.Substring(8, 2)))

            ElseIf (avt.Tom >= tomStr.ToString Or avt.Tom = "____-__-__") And avt.From <= fromStr.ToString Then
                dbelopp = index_utfall / avt.månader
            Else
                fårbrytas = True
            End If
            If fårbrytas = False Then
                beräknatsaldo += dbelopp
            End If
        End If
        'procent uppräkning

        'tillägg
        'avtalstillägg
        sql = "SELECT Avtal.[Avtals-ID], Tillägg.[Tilläggs-ID], Tillägg.Fromdatum AS TillFrom, Tillägg.Tomdatum AS TillTom, Tillägg.Belopp AS Tillbelopp, Tillägg.Momssats AS TillMomssats, Tillägg.Text, Tillägg.Konto AS TillKonto, Tillägg.Ordningstal, Tillägg.Engångsbelopp, Tillägg.period, Tilläggskoder.[Kod-ID], Tilläggskoder.Namn, Tilläggskoder.Konto AS Kodkonto"
        sql &= " FROM (Avtal LEFT JOIN Tillägg ON Avtal.[Avtals-ID] = Tillägg.[Avtals-ID]) LEFT JOIN Tilläggskoder ON Tillägg.[Kod-ID] = Tilläggskoder.[Kod-ID]"
        sql &= " WHERE (((Avtal.[Avtals-ID])=" & avt.ID & ") AND ((Tillägg.[Tilläggsavi-ID]) =0) AND ((Tillägg.Fromdatum)<='" & tomStr & "') AND ((Tillägg.Tomdatum)>='" & fromStr & "' Or (Tillägg.Tomdatum)='____-__-__'))"
        sql &= " ORDER BY Avtal.[Avtals-ID], Tillägg.Fromdatum, Tillägg.Ordningstal;"

        rsT = New ADODB.Recordset
        rsT.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        Do While rsT.EOF = False
            If historisk = False Then
                dbelopp = 0
                fårbrytas = False
                ' Supplements use the same four overlap cases as contract rows, but each amount is
                ' divided by the row's own period field instead of avt.månader.
                If rsT.Fields("TillFrom").Value > fromStr And rsT.Fields("TillFrom").Value < tomStr And rsT.Fields("TillTom").Value > fromStr And rsT.Fields("TillTom").Value <= tomStr And rsT.Fields("TillTom").Value <> "____-__-__" Then
                    dagarinom = DateDiff(DateInterval.Day, CDate(rsT.Fields("TillFrom").Value), CDate(rsT.Fields("TillTom").Value)) + 1
                    ' Example: TillBelopp 600, period 3, 15 days with tom on day 30 gives 200 ×
                    ' 15/30 = 100.
                    dbelopp = (rsT.Fields("TillBelopp").Value / rsT.Fields("period").Value) * (dagarinom / Val(tomStr.Substring(8, 2)))
                ElseIf rsT.Fields("TillFrom").Value > fromStr And rsT.Fields("TillFrom").Value < tomStr And (rsT.Fields("TillTom").Value > tomStr Or rsT.Fields("TillTom").Value = "____-__-__") Then
                    dagarinom = DateDiff(DateInterval.Day, CDate(rsT.Fields("TillFrom").Value), CDate(tomStr)) + 1
                    dbelopp = (rsT.Fields("TillBelopp").Value / rsT.Fields("period").Value) * (dagarinom / Val(tomStr.Substring(8, 2)))
                ElseIf rsT.Fields("TillTom").Value > fromStr And rsT.Fields("TillTom").Value < tomStr And rsT.Fields("TillTom").Value <> "____-__-__" And rsT.Fields("TillFrom").Value <= fromStr Then
                    dagarinom = DateDiff(DateInterval.Day, CDate(fromStr), CDate(rsT.Fields("TillTom").Value)) + 1
                    dbelopp = (rsT.Fields("TillBelopp").Value / rsT.Fields("period").Value) * (dagarinom / Val(tomStr.Substring(8, 2)))
                ElseIf (rsT.Fields("TillTom").Value >= tomStr Or rsT.Fields("TillTom").Value = "____-__-__") And rsT.Fields("TillFrom").Value <= fromStr Then
                    dbelopp = rsT.Fields("TillBelopp").Value / rsT.Fields("period").Value
                Else
                    fårbrytas = True
                End If

                ' When Engångsbelopp is -1 and the supplement overlaps, its whole TillBelopp
                ' replaces the prorated share. It is then added in full for any period the
                ' supplement overlaps.
                If rsT.Fields("Engångsbelopp").Value = -1 And fårbrytas = False Then
                    'tillägget ska läggas i bara den första månaden
                    dbelopp = rsT.Fields("TillBelopp").Value
                End If

                If fårbrytas = False Then
                    beräknatsaldo += dbelopp
                End If

                ' Registered index increases on supplements are added only when the company
                ' setting equals one specific value; otherwise this block is skipped.
                If DalrorioMDI.progsetting.company = "Företaget AB" Then

                    'Registrerade indexuppräkningar
                    Dim proc As New indexuppräkning
                    Dim rsUpp As Recordset
                    ' Looks up an index increase registered for this supplement; only the first
                    ' returned row is used.
                    sql = "SELECT * FROM Indexuppräkning WHERE [Tilläggs-ID] = " & rsT.Fields("Tilläggs-ID").Value & ";"
                    rsUpp = New ADODB.Recordset
                    rsUpp.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                    If rsUpp.EOF = False Then

                        'tillägg för index och avtal
                        Dim t As New tillägg(New Koder(rsT.Fields("Namn").Value, rsT.Fields("KodKonto").Value), rsT.Fields("Tillfrom").Value, _
                                    rsT.Fields("Tilltom").Value, rsT.Fields("Tillbelopp").Value, rsT.Fields("TillMomssats").Value, _
                                    "")
                        ' A supplement object is built from the current row so the index
                        ' calculation can receive it. AvtalsID is left at 0, and the code and
                        ' supplement IDs are copied from the row.
                        t.AvtalsID = 0
                        t.Kod.KodID = rsT.Fields("Kod-ID").Value
                        t.TillID = rsT.Fields("Tilläggs-ID").Value

                        'sätta egenskaper i uppräkningsobjektet
                        proc.bashyra = rsUpp.Fields("Bashyra").Value
                        ' The increase settings are copied column by column from the
                        ' Indexuppräkning row into proc.
                        proc.Typ = rsUpp.Fields("Typ").Value
                        proc.basår = rsUpp.Fields("Basår").Value
                        proc.basmånad = rsUpp.Fields("Basmånad").Value
                        proc.skillnad = rsUpp.Fields("Skillnad").Value
                        proc.procent = rsUpp.Fields("Procent").Value
                        proc.avrunda = rsUpp.Fields("Avrunda").Value
                        ' When their columns are null, fårsänkas defaults to True, tillår to an
                        ' empty string and tom to ____-__-__.
                        proc.fårsänkas = True
                        If Not rsUpp.Fields("fårsänkas").Value Is System.DBNull.Value Then
                            proc.fårsänkas = rsUpp.Fields("fårsänkas").Value
                        End If
                        proc.avtal = Nothing
                        proc.tillägg = t
                        proc.tillår = ""
                        'sätt datum

                        proc.from = rsUpp.Fields("From").Value
                        proc.tom = "____-__-__"
                        If Not rsUpp.Fields("Tillårochmånad").Value Is System.DBNull.Value Then
                            proc.tillår = rsUpp.Fields("Tillårochmånad").Value
                        End If
                        If Not rsUpp.Fields("Tom").Value Is System.DBNull.Value Then
                            proc.tom = rsUpp.Fields("Tom").Value
                        End If

                        ' The following overlap tests and Räknauttillägg read the increase through
                        ' t.index.
                        t.index = proc

                        'indexuppräkna och lägg till i saldot
                        If proc.tom > fromStr.ToString Or proc.tom = "____-___-__" Then
                            ' Only an increase whose end text sorts after fromStr, or matches the
                            ' open-end pattern tested above, is evaluated. A fresh helper is set
                            ' up and loaded as for the contract index, and Räknauttillägg gets the
                            ' raw tom instead of an empty string.
                            Dim clindex As New cyvovel.Class1

                            clindex.conn = DalrorioMDI.connobj
                            clindex.progsettings = DalrorioMDI.progsetting
                            clindex.LäsKPI()

                            index_utfall = clindex.Räknauttillägg(t.index, tom)
                            'hyresmånaden i sin helhet
                            If t.index.from > fromStr.ToString And t.index.from < tomStr.ToString And t.index.tom > fromStr.ToString And t.index.tom <= tomStr.ToString And t.index.tom <> "____-__-__" Then
                                dagarinom = DateDiff(DateInterval.Day, CDate(t.index.from), CDate(t.index.tom)) + 1
                                ' The increase is divided by avt.månader, not by the supplement's
                                ' period, and is prorated by the increase's own from and tom.
                                dbelopp = (index_utfall / avt.månader) * (dagarinom / Val(tomStr.ToString.Substring(8, 2)))

                                'första månaden
                            ElseIf t.index.from > fromStr.ToString And t.index.from < tomStr.ToString And (t.index.tom > tomStr.ToString Or t.index.tom = "____-__-__") Then
                                ' Day counts in these branches use the raw from and tom arguments,
                                ' which name the same dates as fromStr and tomStr.
                                dagarinom = DateDiff(DateInterval.Day, CDate(t.index.from), CDate(tom)) + 1
                                dbelopp = (index_utfall / avt.månader) * (dagarinom / Val(tomStr.ToString.Substring(8, 2)))

                                'sista månaden
                            ElseIf t.index.tom > fromStr.ToString And t.index.tom < tomStr.ToString And t.index.tom <> "____-__-__" And t.index.from <= fromStr.ToString Then
                                dagarinom = DateDiff(DateInterval.Day, CDate(from), CDate(t.index.tom)) + 1
                                dbelopp = (index_utfall / avt.månader) * (dagarinom / Val(tomStr.ToString.Substring(8, 2)))

                            ElseIf (t.index.tom >= tomStr.ToString Or t.index.tom = "____-__-__") And t.index.from <= fromStr.ToString Then
                                ' The increase covers the whole period, so its full monthly share
                                ' is taken.
                                dbelopp = index_utfall / avt.månader
                            Else
                                fårbrytas = False
                                ' As with the contract index, a non-overlapping increase falls
                                ' back to t.kommandeindex when one is set; otherwise nothing is
                                ' added.
                                If Not t.kommandeindex Is Nothing Then
                                    index_utfall = clindex.Räknauttillägg(t.kommandeindex, tom)
                                    If (t.kommandeindex.from > fromStr.ToString And t.kommandeindex.from < tomStr.ToString And t.kommandeindex.tom > fromStr.ToString And t.kommandeindex.tom <= tomStr.ToString And t.kommandeindex.tom <> "____-__-__") Then
                                        dagarinom = DateDiff(DateInterval.Day, CDate(t.kommandeindex.from), CDate(t.kommandeindex.tom)) + 1
                                        dbelopp = (index_utfall / avt.månader) * (dagarinom / Val(tomStr.ToString.Substring(8, 2)))

                                        'första månaden
                                    ElseIf t.kommandeindex.from > fromStr.ToString And t.kommandeindex.from < tomStr.ToString And (t.kommandeindex.tom > tomStr.ToString Or t.kommandeindex.tom = "____-__-__") Then
                                        dagarinom = DateDiff(DateInterval.Day, CDate(t.kommandeindex.from), CDate(tom)) + 1
                                        dbelopp = (index_utfall / avt.månader) * (dagarinom / Val(tomStr.ToString.Substring(8, 2)))

                                        'sista månaden
                                    ElseIf t.kommandeindex.tom > fromStr.ToString And t.kommandeindex.tom < tomStr.ToString And t.kommandeindex.tom <> "____-__-__" And t.kommandeindex.from <= fromStr.ToString Then
                                        dagarinom = DateDiff(DateInterval.Day, CDate(from), CDate(t.kommandeindex.tom)) + 1
                                        dbelopp = (index_utfall / avt.månader) * (dagarinom / Val(tomStr.ToString.Substring(8, 2)))

                                    ElseIf ((t.kommandeindex.tom >= tomStr.ToString Or t.kommandeindex.tom = "____-__-__") And t.kommandeindex.from <= fromStr.ToString) Then
                                        dbelopp = index_utfall / avt.månader
                                    Else
                                        fårbrytas = True
                                    End If
                                Else
                                    fårbrytas = True
                                End If
                            End If
                            If fårbrytas = False Then
                                ' The increase is added on top of the supplement amount already
                                ' added for this row.
                                beräknatsaldo += dbelopp
                            End If
                        End If
                    End If
                    ' The lookup recordset is closed for every supplement in the company branch,
                    ' whether or not a row was found.
                    rsUpp.Close()
                    rsUpp = Nothing
                End If


            End If
            rsT.MoveNext()
        Loop
        rsT.Close()
        rsT = Nothing

        ' Rounds half up to a whole amount: Fix drops the fraction after adding 0.5, so 1333.33
        ' becomes 1333 and 1333.5 becomes 1334. For a negative total, Fix truncates toward zero,
        ' so -2.7 becomes -2.
        beräknatsaldo = Fix(beräknatsaldo + 0.5)

        Return beräknatsaldo
    End Function


End Class
