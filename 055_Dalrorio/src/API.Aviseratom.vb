' Builds the list of notice rows (avisering.avirad) for one contract over the text date range
' from..tom, stepping through it in month-long windows psok..sen. For each window, unless a gratis
' rent-free period starts on its first day, it reads the contract's rent rows, then adds index,
' percentage and rent-free surcharge lines modelled on the first rent line, and finally reads the
' contract's supplements (Tillägg). Rows are merged rather than duplicated: rent rows by hoid,
' supplement rows by tillid, and the fixed-text surcharge lines by their text with tillid 0, so
' amounts accumulate across windows in the single Test collection. After the last window, moms is
' recomputed from belopp and momssats and period labels are shortened. Any exception shows a
' message box and the function then returns Nothing.
Partial Module API
    ''' <summary>
    ''' avt supplies the contract, its rental object, periods and index data. from and tom are date
    ''' strings compared as text against database dates. The returned collection holds one merged
    ''' row per rental object, per supplement and per surcharge kind over the whole range.
    ''' </summary>
    Public Function Aviseratom(ByVal avt As cl_skapa.avtal, from As String, tom As String, para As Integer) As avisering.aviradColl
        Dim ro As String = ""
        Dim rs As ADODB.Recordset
        Dim rk As ADODB.Connection

        ' Result collection shared by every window and every section below. The merge searches
        ' scan it, so a key added in an early window collects the amounts of later windows.
        Dim Test As New avisering.aviradColl
        Dim aviges As avisering.avirad
        ' Inclusive day count of the part of a window a row covers, used as the numerator of the
        ' prorating fraction.
        Dim löpdagar As Integer
        ' Scratch amount reused by every section. Each section sets it before use, so its value
        ' never carries meaning from one section to the next.
        Dim fm As Double
        Dim ha As cl_skapa.hyresobjekt
        Dim mo As Double
        ' Set when the merge search found an existing row and added to it. When set, the code that
        ' would create a new row is skipped.
        Dim suppressa As Boolean
        ' Set when a row's dates do not touch the current window, so it adds no amount and no
        ' line.
        Dim slutat As Boolean
        Dim datumklass As New cl_skapa.Class1
        ' psok and sen hold the current window's first and last day as date text. They are the
        ' bounds for every query and prorating below.
        Dim psok As String = ""
        Dim sen As String = ""
        ' Date suffix such as " (fr.o.m. …)" appended to a row's text when
        ' progsetting.visaavidatum is set.
        Dim ts1 As String

        ' True when a gratis rent-free period begins exactly on psok. The whole window is then
        ' skipped.
        Dim börjat As Boolean = False
        ' Count of rent-free periods lying wholly within psok's calendar year. It reduces the
        ' divisor used to spread hyresfriabelopp.
        Dim hyresfria As Integer = 0
        Dim hyresfriabelopp As Double = 0

        Dim rafind As ADODB.Recordset
        Dim Användning As String = ""

        Dim avi As avisering.avi = Nothing
        ' The first rent line created in the run. The index, percentage and rent-free lines take
        ' their momssats and konto from it.
        Dim förstarad As avisering.avirad = Nothing

        'beräkna antal dagar kvar av från datum till månadsslut
        'beräkna hyrespriset utifrån antalet dagar hyra innevarande månad

        ro = "SELECT Avier.[Avtals-ID], Avier.[From], Avier.Tom, Avier.[Avi-ID]"
        ' Single quotes in from are doubled so the value stays one SQL string literal. The match
        ' is on equality with Avier.[From], so from must be stored in the same text form.
        ro = ro & " FROM Avier WHERE (((Avier.[Avtals-ID])=" & avt.ID & ") AND ((Avier.[From])='" & Replace(from, "'", "''") & "'));"

        rafind = New ADODB.Recordset
        ' Opened on the application's shared connection, the same one rk uses below.
        rafind.Open(ro, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        ' When a notice already exists for this contract starting on from, its object is loaded by
        ' its Avi-ID.
        If rafind.EOF = False Then
            avi = API_Avier_GetObjektFromID(rafind.Fields("Avi-ID").Value, True)
        Else
            avi = API_Avier_GetObjektFromID(80487, True)
            'Kommer aldrig till noll
        End If
        rafind.Close()
        rafind = Nothing

        ' The rental object drives the rent query filter, the default row text and the rent
        ' account.
        ha = avt.Hyresobjekt
        rk = DalrorioMDI.connobj

        ' Everything from here to the final return is covered, so a failure in any query or date
        ' conversion goes to the Catch at the end.
        Try
            ' The first window starts on from itself, which need not be the 1st. Example: from
            ' 2024-01-15 gives a first window of 2024-01-15..2024-02-14.
            psok = from
            ' sen is one day before the same day next month. When from is the 1st, that is the
            ' month's last day; psok..sen is the window whose length in days prorates below.
            sen = CDate(from).AddMonths(1).AddDays(-1)

            ' Dates are compared as text throughout. That relies
            ' on dates being formatted as yyyy-MM-dd by the current culture.
            While psok <= tom 'varje månad som avisering ska tas ut måste gås igenom
                ' These three are reset per window because they describe only the rent-free
                ' periods relevant to psok's year.
                börjat = False
                hyresfriabelopp = 0
                hyresfria = 0

                ' Rent-free periods are considered only when the program's stegversion setting is
                ' above 1. Otherwise börjat stays False and no rent-free line is ever built.
                If DalrorioMDI.progsetting.stegversion > 1 Then
                    If avt.hyresfri IsNot Nothing Then
                        ' The contract's first notice date gates which periods count. When it is
                        ' empty, the Else branch applies the same rules without the year gate.
                        Dim start As String = avt.Förstaavidatum(DalrorioMDI.connobj)
                        börjat = False
                        For Each hyresfriperiod As avisering.hyresfri In avt.hyresfri
                            ' äger rum hyresfriperioden nu respektive nästa år?
                            hyresfriperiod.from = CDate(hyresfriperiod.from).ToShortDateString.ToString
                            hyresfriperiod.tom = CDate(hyresfriperiod.tom).ToShortDateString.ToString

                            If start <> "" Then
                                ' Periods from years before the contract's first notice year are
                                ' ignored entirely.
                                If CDate(hyresfriperiod.from).Year >= CDate(start).Year Then
                                    ' A period counts once when it lies wholly in psok's calendar
                                    ' year. A recurring one from an earlier year is not counted, as
                                    ' the notice run bills its month.
                                    If (hyresfriperiod.from >= CDate(psok).Year & "-01-01" And hyresfriperiod.tom <= CDate(psok).Year & "-12-31") Then
                                        hyresfria = hyresfria + 1
                                    End If
                                    ' börjar hyresperioden löpa psok.datum? 
                                    If CDate(psok).ToShortDateString = CDate(hyresfriperiod.from).ToShortDateString And hyresfriperiod.gratis = True Then börjat = True

                                    If Not hyresfriperiod.gratis And CDate(hyresfriperiod.from).Year = CDate(psok).Year Then
                                        ' Non-gratis periods starting in psok's year add their whole
                                        ' charge. The sum is spread over the year at
                                        ' the rent-free step and reset each month.
                                        hyresfriabelopp = hyresfriabelopp + Beräknadebiteringförperiod(avt, Nothing, hyresfriperiod.from, hyresfriperiod.tom)
                                    End If
                                End If
                            Else

                                ' Same counting as the gated branch above, applied when the
                                ' contract has no first notice date.
                                If (hyresfriperiod.from >= CDate(psok).Year & "-01-01" And hyresfriperiod.tom <= CDate(psok).Year & "-12-31") Then
                                    hyresfria = hyresfria + 1
                                End If
                                ' börjar hyresperioden löpa psok.datum? 
                                If CDate(psok).ToShortDateString = CDate(hyresfriperiod.from).ToShortDateString And hyresfriperiod.gratis = True Then börjat = True

                                If Not hyresfriperiod.gratis And CDate(hyresfriperiod.from).Year = CDate(psok).Year Then
                                    ' Same summing of non-gratis period charges as above, applied
                                    ' in the ungated branch.
                                    hyresfriabelopp = hyresfriabelopp + Beräknadebiteringförperiod(avt, Nothing, hyresfriperiod.from, hyresfriperiod.tom)
                                End If
                            End If
                        Next
                    End If
                End If

                ' With börjat True, the rent, index, percentage, rent-free and supplement sections
                ' all add nothing, but psok still advances at the end of the loop.
                If börjat = False Then ' Samling villkor för att hyresfri avisering ska tas fram.

                    ' Fetches the contract's rent rows (Avtalsrader) for this rental object. The
                    ' joins add tenant, address, property and owner columns alongside.
                    ro = "SELECT Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtal.Aviadress, Avtal.Avisätt, Avtal.[Hyresgäst-ID], Avtalsrader.Textpåavi, Avtalsrader.Fromdatum, Avtalsrader.Tomdatum, Avtalsrader.Belopp, Avtalsrader.Moms, Avtalsrader.Momssats, Avtal.bgpg, Hyresgäster.Namn, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort, Fastigheter.Kst, Fastighetsägare.Bolag"
                    ro = ro & " FROM ((((((Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) LEFT JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) LEFT JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN Avtalsrader ON Avtal.[Avtals-ID] = Avtalsrader.[Avtals-ID]"
                    ' A row and the contract itself qualify when they start on or before sen and
                    ' end on or after psok, or carry the '____-__-__' value, which the query
                    ' accepts in place of an end date.
                    ro = ro & " WHERE (((Hyresobjekt.[HyresObjekt-ID])=" & ha.HyresobjektID & ") AND ((Avtal.[Avtals-ID])=" & avt.ID & ") AND ((Avtalsrader.Fromdatum)<='" & sen & "') AND ((Avtalsrader.Tomdatum)>='" & psok & "' Or (Avtalsrader.Tomdatum)='____-__-__') AND ((Avtal.Fromdatum)<='" & sen & "') AND ((Avtal.Tomdatum)>='" & psok & "' Or (Avtal.Tomdatum)='____-__-__'))"
                    ' Ordering by Fromdatum makes the earliest row create the object's line, and
                    ' later rows merge into it.
                    ro = ro & " ORDER BY Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtalsrader.Fromdatum;"

                    rs = New ADODB.Recordset
                    ' rk is the same shared connection used for the first lookup.
                    rs.Open(ro, rk, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    'Loopar igenom alla raderna och lägger ihop dem på hyresobjekt nivå
                    While rs.EOF = False
                        ts1 = ""
                        ' Textpåavi, when present, replaces the default object text on a newly
                        ' created line.
                        Användning = ""

                        If IsDBNull(rs.Fields("Textpåavi").Value) = False Then
                            Användning = rs.Fields("Textpåavi").Value
                        End If

                        suppressa = False
                        ' Looks for a line already holding this rental object. Every row of the
                        ' query has the same object, so after the first row the rest add to that
                        ' one line.
                        For Each rad As avisering.avirad In Test
                            If rad.hoid = rs.Fields("Hyresobjekt-ID").Value Then
                                suppressa = True
                                fm = 0
                                slutat = False
                                ts1 = ""

                                ' Four cases place the row against the window: starts and ends
                                ' inside it, starts inside and runs past sen, ends inside having
                                ' started on or before psok, or covers the whole window. Anything
                                ' else does not touch the window and sets slutat.
                                If rs.Fields("Fromdatum").Value > psok And rs.Fields("Fromdatum").Value < sen And (rs.Fields("Tomdatum").Value > psok And rs.Fields("Tomdatum").Value <= sen And rs.Fields("Tomdatum").Value <> "____-__-__") Then
                                    ' DateDiff counts boundaries, so adding 1 makes both end days
                                    ' count. From day 11 to day 30 gives 20 days.
                                    löpdagar = DateDiff(DateInterval.Day, rs.Fields("Fromdatum").Value, rs.Fields("Tomdatum").Value) + 1
                                    ' A part-month charges the monthly share for the days covered,
                                    ' divided by the window's length in days. Example: Belopp 3000,
                                    ' avt.månader 1, a row from day 11 of a 30-day window ending on day
                                    ' 30 gives löpdagar 20 and fm = 3000 * 20 / 30 = 2000.
                                    fm = (rs.Fields("Belopp").Value / avt.månader) * (löpdagar / (DateDiff(DateInterval.Day, CDate(psok), CDate(sen)) + 1)) ' delar med antalet dagar denna månaden
                                    ts1 = " (" & rs.Fields("Fromdatum").Value & " till " & rs.Fields("Tomdatum").Value & ")"
                                ElseIf rs.Fields("Fromdatum").Value > psok And rs.Fields("Fromdatum").Value < sen And (rs.Fields("Tomdatum").Value > sen Or rs.Fields("Tomdatum").Value = "____-__-__") Then
                                    ' Example: window 2024-01-01..2024-01-31 (31 days), row from
                                    ' 2024-01-21 with no end, Belopp 6200, avt.månader 1. That
                                    ' gives löpdagar 11 and fm = 6200 * 11 / 31 = 2200.
                                    löpdagar = DateDiff(DateInterval.Day, CDate(rs.Fields("Fromdatum").Value), CDate(sen)) + 1
                                    fm = (rs.Fields("Belopp").Value / avt.månader) * (löpdagar / (DateDiff(DateInterval.Day, CDate(psok), CDate(sen)) + 1)) ' delar med antalet dagar denna månaden
                                    ts1 = " (fr.o.m. " & rs.Fields("Fromdatum").Value & ")"
                                ElseIf rs.Fields("Tomdatum").Value > psok And rs.Fields("Tomdatum").Value < sen And rs.Fields("Tomdatum").Value <> "____-__-__" And rs.Fields("Fromdatum").Value <= psok Then ' tomdatum
                                    ' Example: same window, row ending 2024-01-10 that started
                                    ' earlier. That gives löpdagar 10 and fm = 6200 * 10 / 31 =
                                    ' 2000.
                                    löpdagar = DateDiff(DateInterval.Day, CDate(psok), CDate(rs.Fields("Tomdatum").Value)) + 1
                                    fm = (rs.Fields("Belopp").Value / avt.månader) * (löpdagar / (DateDiff(DateInterval.Day, CDate(psok), CDate(sen)) + 1)) ' delar med antalet dagar denna månaden
                                    ts1 = " (t.o.m. " & rs.Fields("Tomdatum").Value & ")"
                                ElseIf (rs.Fields("Tomdatum").Value >= sen Or rs.Fields("Tomdatum").Value = "____-__-__") And rs.Fields("Fromdatum").Value <= psok Then ' tomdatum
                                    ' The row covers the whole window, so the full per-period
                                    ' share Belopp / avt.månader is charged without prorating.
                                    fm = (rs.Fields("Belopp").Value / avt.månader) ' fast pris
                                Else
                                    slutat = True
                                End If

                                If slutat = False Then  ' Om avtalet har slutat så skall ingen aviserad hyra visas.
                                    If fm > 0 Then
                                        ' Both branches add fm, so negative amounts such as
                                        ' credits reduce the line just as positive ones increase
                                        ' it.
                                        rad.belopp = rad.belopp + fm
                                    Else
                                        rad.belopp = rad.belopp + fm
                                    End If
                                    ' The merged line's tom follows the last row merged into it,
                                    ' which is the row with the latest Fromdatum given the query
                                    ' order.
                                    rad.tom = rs.Fields("Tomdatum").Value
                                End If
                                ' Only the first matching line receives the amount.
                                Exit For
                            End If
                        Next

                        'finns objektet i samlingen eller inte?

                        If suppressa = False Then
                            ' No line exists yet for this object, so a new one is built from this
                            ' row.
                            slutat = False
                            mo = 0

                            aviges = New avisering.avirad
                            aviges.aviid = 0
                            aviges.ordning = 0
                            aviges.hoid = rs.Fields("Hyresobjekt-ID").Value
                            ' tillid -1 marks a rent line. The surcharge lines use 0 and
                            ' supplement lines use their Tilläggs-ID, which keeps the merge
                            ' searches apart.
                            aviges.tillid = -1

                            ' The setting selects the category name (0) or the type name (1)
                            ' before the object name. Other values leave the text empty unless
                            ' Textpåavi fills it.
                            If DalrorioMDI.progsetting.visaaviellerkategori = 0 Then
                                aviges.text = ha.Kategori.Namn & " " & ha.Namn
                            ElseIf DalrorioMDI.progsetting.visaaviellerkategori = 1 Then
                                aviges.text = ha.Typ.Namn & " " & ha.Namn
                            End If

                            If Användning.Trim <> "" Then
                                aviges.text = Användning.Trim
                            End If
                            ' The rent line is booked on the rental object's category account.
                            aviges.konto = ha.Kategori.Konto

                            ' The first rent line becomes the model for the index, percentage and
                            ' rent-free lines, which copy its momssats and konto. Until a rent line
                            ' is made, förstarad stays Nothing and a window adds none of those lines.
                            If förstarad Is Nothing Then
                                förstarad = aviges
                            End If

                            aviges.from = rs.Fields("Fromdatum").Value
                            aviges.tom = rs.Fields("Tomdatum").Value
                            ' When from and tom fall in the same year, the label uses the Månad
                            ' format for the whole run. Otherwise it uses full dates, ending at
                            ' the line's own tom when that is earlier than tom. The final loop
                            ' collapses labels whose two halves are equal.
                            If CDate(from).Year = CDate(tom).Year Then
                                aviges.månad = datumklass.GörOmDatum(from, cl_skapa.Class1.Datumformat.Månad) & " - " & datumklass.GörOmDatum(tom, cl_skapa.Class1.Datumformat.Månad)
                            Else
                                If aviges.tom < tom Then
                                    aviges.månad = datumklass.GörOmDatum(from, cl_skapa.Class1.Datumformat.ÅÅÅÅMMdd) & " - " & datumklass.GörOmDatum(aviges.tom, cl_skapa.Class1.Datumformat.ÅÅÅÅMMdd)
                                Else
                                    aviges.månad = datumklass.GörOmDatum(from, cl_skapa.Class1.Datumformat.ÅÅÅÅMMdd) & " - " & datumklass.GörOmDatum(tom, cl_skapa.Class1.Datumformat.ÅÅÅÅMMdd)
                                End If
                            End If
                            ts1 = ""
                            ' Same four-case prorating as the merge branch, producing mo for the
                            ' new line.
                            If rs.Fields("Fromdatum").Value > psok And rs.Fields("Fromdatum").Value < sen And (rs.Fields("Tomdatum").Value > psok And rs.Fields("Tomdatum").Value <= sen And rs.Fields("Tomdatum").Value <> "____-__-__") Then
                                löpdagar = DateDiff(DateInterval.Day, rs.Fields("Fromdatum").Value, rs.Fields("Tomdatum").Value) + 1
                                mo = (rs.Fields("Belopp").Value / avt.månader) * (löpdagar / (DateDiff(DateInterval.Day, CDate(psok), CDate(sen)) + 1)) ' delar med antalet dagar denna månaden
                                ts1 = " (" & rs.Fields("Fromdatum").Value & " till " & rs.Fields("Tomdatum").Value & ")"
                            ElseIf rs.Fields("Fromdatum").Value > psok And rs.Fields("Fromdatum").Value < sen And (rs.Fields("Tomdatum").Value > sen Or rs.Fields("Tomdatum").Value = "____-__-__") Then
                                löpdagar = DateDiff(DateInterval.Day, CDate(rs.Fields("Fromdatum").Value), CDate(sen)) + 1
                                mo = (rs.Fields("Belopp").Value / avt.månader) * (löpdagar / (DateDiff(DateInterval.Day, CDate(psok), CDate(sen)) + 1)) ' delar med antalet dagar denna månaden
                                ts1 = " (fr.o.m. " & rs.Fields("Fromdatum").Value & ")"
                            ElseIf rs.Fields("Tomdatum").Value > psok And rs.Fields("Tomdatum").Value < sen And rs.Fields("Tomdatum").Value <> "____-__-__" And rs.Fields("Fromdatum").Value <= psok Then
                                löpdagar = DateDiff(DateInterval.Day, CDate(psok), CDate(rs.Fields("Tomdatum").Value)) + 1
                                mo = (rs.Fields("Belopp").Value / avt.månader) * (löpdagar / (DateDiff(DateInterval.Day, CDate(psok), CDate(sen)) + 1)) ' delar med antalet dagar denna månaden
                                ts1 = " (t.o.m. " & rs.Fields("Tomdatum").Value & ")"
                            ElseIf (rs.Fields("Tomdatum").Value >= sen Or rs.Fields("Tomdatum").Value = "____-__-__") And rs.Fields("Fromdatum").Value <= psok Then
                                mo = (rs.Fields("belopp").Value / avt.månader) ' fast pris
                            Else
                                ' A row outside the window creates no line. förstarad may still
                                ' have been taken from it above.
                                slutat = True
                            End If

                            If slutat = False Then
                                If DalrorioMDI.progsetting.visaavidatum Then
                                    ' The date suffix is added only on the line that first creates
                                    ' the row. Merged rows contribute no text.
                                    aviges.text = aviges.text & ts1
                                End If
                                ts1 = ""

                                fm = mo
                                ' momssats is copied when positive. moms is left at 0 here because
                                ' the final loop computes it from the summed belopp.
                                aviges.momssats = 0
                                If rs.Fields("Momssats").Value > 0 Then
                                    aviges.momssats = rs.Fields("Momssats").Value
                                    aviges.moms = 0
                                End If
                                aviges.belopp = fm
                                aviges.tom = rs.Fields("Tomdatum").Value
                                ' Once added, later rows and windows for this object merge into
                                ' this line through the search above.
                                Test.Add(aviges)
                            End If
                        End If
                        rs.MoveNext()
                    End While
                    ' The recordset is closed before rs is reused for the supplement query of the
                    ' same window.
                    rs.Close()
                    rs = Nothing

                    'hämta ett index per avtal, högsta
                    ' Hyresavtal med index har ett index som skrivs ut. Dock inte vid start av avtal. Då fixas indexet var för sig.
                    If avt.index IsNot Nothing And förstarad IsNot Nothing And avt.From <= psok.ToString And (avt.Tom > psok.ToString Or avt.Tom = "____-___-__") Then
                        slutat = False
                        aviges = New avisering.avirad
                        aviges.aviid = 0
                        aviges.ordning = 0
                        aviges.tillid = 0
                        aviges.hoid = avt.Hyresobjekt.HyresobjektID
                        ' The index helper receives the shared connection and settings. It returns
                        ' the index addition at sen, which is then divided by avt.månader exactly
                        ' like rent Belopp.
                        Dim indexclass As New cyvovel.Class1
                        indexclass.conn = DalrorioMDI.connobj
                        indexclass.progsettings = DalrorioMDI.progsetting
                        fm = indexclass.Räknauttillägg(avt.index, sen)

                        'börjar indexperioden löpa under sista dagarna av den månad som aviseras eller under första av nästa månad?
                        If avt.index.from > psok.ToString And avt.index.from < sen.ToString And avt.index.tom > psok.ToString And avt.index.tom <= sen.ToString And avt.index.tom <> "____-__-__" Then ' och slutar innan avtalet är slut?
                            löpdagar = DateDiff(DateInterval.Day, CDate(avt.index.from), CDate(avt.index.tom)) + 1
                            mo = (fm / avt.månader) * (löpdagar / (DateDiff(DateInterval.Day, CDate(psok), CDate(sen)) + 1)) ' delar med antalet dagar denna månaden
                        ElseIf avt.index.from > psok.ToString And avt.index.from < sen.ToString And (avt.index.tom > sen.ToString Or avt.index.tom = "____-__-__") Then ' eller slutar aldrig?
                            löpdagar = DateDiff(DateInterval.Day, CDate(avt.index.from), CDate(sen)) + 1
                            mo = (fm / avt.månader) * (löpdagar / (DateDiff(DateInterval.Day, CDate(psok), CDate(sen)) + 1)) ' delar med antalet dagar denna månaden
                        ElseIf avt.index.tom > psok.ToString And avt.index.tom < sen.ToString And avt.index.tom <> "____-__-__" And avt.index.from <= psok.ToString Then
                            löpdagar = DateDiff(DateInterval.Day, CDate(psok), CDate(avt.index.tom)) + 1 ' slutar sista dagarna av denna månad?
                            mo = (fm / avt.månader) * (löpdagar / (DateDiff(DateInterval.Day, CDate(psok), CDate(sen)) + 1)) ' delar med antalet dagar denna månaden
                        ElseIf (avt.index.tom >= sen.ToString Or avt.index.tom = "____-__-__") And avt.index.from <= psok.ToString Then ' slutar aldrig?
                            mo = (fm / avt.månader)
                        Else
                            slutat = False
                            ' When the current index period misses the window, the coming index
                            ' (kommandeindex) is computed and placed the same way. Without one, no
                            ' index line is produced.
                            If avt.kommandeindex IsNot Nothing Then
                                fm = indexclass.Räknauttillägg(avt.kommandeindex, sen)

                                'börjar indexperioden löpa under sista dagarna av den månad som aviseras eller under första av nästa månad?
                                If avt.kommandeindex.from > psok.ToString And avt.kommandeindex.from < sen.ToString And avt.kommandeindex.tom > psok.ToString And avt.kommandeindex.tom <= sen.ToString And avt.kommandeindex.tom <> "____-__-__" Then ' och slutar innan avtalet är slut?
                                    löpdagar = DateDiff(DateInterval.Day, CDate(avt.kommandeindex.from), CDate(avt.kommandeindex.tom)) + 1
                                    mo = (fm / avt.månader) * (löpdagar / (DateDiff(DateInterval.Day, CDate(psok), CDate(sen)) + 1)) ' delar med antalet dagar denna månaden
                                ElseIf avt.kommandeindex.from > psok.ToString And avt.kommandeindex.from < sen.ToString And (avt.kommandeindex.tom > sen.ToString Or avt.kommandeindex.tom = "____-__-__") Then ' eller slutar aldrig?
                                    löpdagar = DateDiff(DateInterval.Day, CDate(avt.kommandeindex.from), CDate(sen)) + 1
                                    mo = (fm / avt.månader) * (löpdagar / (DateDiff(DateInterval.Day, CDate(psok), CDate(sen)) + 1)) ' delar med antalet dagar denna månaden
                                ElseIf avt.kommandeindex.tom > psok.ToString And avt.kommandeindex.tom < sen.ToString And avt.kommandeindex.tom <> "____-__-__" And avt.kommandeindex.from <= psok.ToString Then
                                    löpdagar = DateDiff(DateInterval.Day, CDate(psok), CDate(avt.kommandeindex.tom)) + 1 ' slutar sista dagarna av denna månad?
                                    mo = (fm / avt.månader) * (löpdagar / (DateDiff(DateInterval.Day, CDate(psok), CDate(sen)) + 1)) ' delar med antalet dagar denna månaden
                                ElseIf (avt.kommandeindex.tom >= sen.ToString Or avt.kommandeindex.tom = "____-__-__") And avt.kommandeindex.from <= psok.ToString Then ' slutar aldrig?
                                    mo = (fm / avt.månader)
                                Else
                                    ' Neither index period touches this window, so nothing is
                                    ' added.
                                    slutat = True ' Avtalet är slut. Visa inte index
                                End If
                            Else
                                slutat = True ' Avtalet är slut. Visa inte index
                            End If
                        End If

                        ' All index amounts for the run go into one line found by tillid 0 and the
                        ' text "Index tillägg". Changing that text would stop the merge.
                        If slutat = False Then
                            fm = mo
                            suppressa = False
                            For Each rad As avisering.avirad In Test
                                If rad.tillid = 0 And rad.text = "Index tillägg" Then
                                    suppressa = True
                                    rad.belopp = rad.belopp + fm
                                    Exit For
                                End If
                            Next

                            If suppressa = False Then

                                aviges.belopp = fm
                                ' VAT rate and account come from the first rent line, so the index
                                ' is booked like the rent.
                                aviges.momssats = förstarad.momssats
                                If aviges.momssats > 0 Then
                                    aviges.moms = 0
                                End If

                                aviges.text = "Index tillägg"
                                aviges.konto = förstarad.konto
                                ' The line spans from the contract start to the current index
                                ' period's end, not the window.
                                aviges.from = avt.From
                                aviges.tom = avt.index.tom
                                If CDate(from).Year = CDate(tom).Year Then
                                    aviges.månad = datumklass.GörOmDatum(from, cl_skapa.Class1.Datumformat.Månad) & " - " & datumklass.GörOmDatum(tom, cl_skapa.Class1.Datumformat.Månad)
                                Else
                                    If aviges.tom < tom Then
                                        aviges.månad = datumklass.GörOmDatum(from, cl_skapa.Class1.Datumformat.ÅÅÅÅMMdd) & " - " & datumklass.GörOmDatum(aviges.tom, cl_skapa.Class1.Datumformat.ÅÅÅÅMMdd)
                                    Else
                                        aviges.månad = datumklass.GörOmDatum(from, cl_skapa.Class1.Datumformat.ÅÅÅÅMMdd) & " - " & datumklass.GörOmDatum(tom, cl_skapa.Class1.Datumformat.ÅÅÅÅMMdd)
                                    End If
                                End If
                                ' Added only on the first window with an index amount. Later
                                ' windows merge into it through the text search.
                                Test.Add(aviges)
                            End If
                        End If
                    End If

                    'hyresprocent
                    If avt.procuppr IsNot Nothing And förstarad IsNot Nothing And avt.From <= psok.ToString And (avt.Tom > psok.ToString Or avt.Tom = "____-___-__") Then
                        ' A percentage line is built under the same conditions as the index line,
                        ' using the contract's percentage terms.
                        slutat = False
                        aviges = New avisering.avirad
                        aviges.aviid = 0
                        aviges.ordning = 0
                        aviges.tillid = 0
                        aviges.hoid = avt.Hyresobjekt.HyresobjektID
                        Dim procclass As New cyvovel.Class1
                        procclass.conn = DalrorioMDI.connobj
                        ' Räknautprocenttillägg returns the percentage addition for the contract
                        ' at sen. It is divided by avt.månader like rent.
                        fm = procclass.Räknautprocenttillägg(avt, sen)

                        'börjar perioden löpa under sista dagarna av den månad som aviseras eller under första av nästa månad?
                        If avt.From > psok.ToString And avt.From < sen.ToString And avt.Tom > psok.ToString And avt.Tom < sen.ToString And avt.Tom <> "____-__-__" Then ' och slutar innan avtalet är slut?
                            löpdagar = DateDiff(DateInterval.Day, CDate(avt.From), CDate(avt.Tom)) + 1
                            mo = (fm / avt.månader) * (löpdagar / (DateDiff(DateInterval.Day, CDate(psok), CDate(sen)) + 1)) ' delar med antalet dagar denna månaden
                        ElseIf avt.From > psok.ToString And avt.From < sen.ToString And (avt.Tom > sen.ToString Or avt.Tom = "____-__-__") Then ' eller slutar aldrig?
                            löpdagar = DateDiff(DateInterval.Day, CDate(avt.From), CDate(sen)) + 1
                            mo = (fm / avt.månader) * (löpdagar / (DateDiff(DateInterval.Day, CDate(psok), CDate(sen)) + 1)) ' delar med antalet dagar denna månaden
                        ElseIf avt.Tom > psok.ToString And avt.Tom < sen.ToString And avt.Tom <> "____-__-__" And avt.From <= psok.ToString Then
                            löpdagar = DateDiff(DateInterval.Day, CDate(psok), CDate(avt.Tom)) + 1 ' slutar sista dagarna av denna månad?
                            mo = (fm / avt.månader) * (löpdagar / (DateDiff(DateInterval.Day, CDate(psok), CDate(sen)) + 1)) ' delar med antalet dagar denna månaden
                        ElseIf (avt.Tom >= sen.ToString Or avt.Tom = "____-__-__") And avt.From <= psok.ToString Then ' slutar aldrig?
                            mo = (fm / avt.månader)
                        Else
                            slutat = False
                        End If

                        ' Merged by tillid 0 and the text "Procentuellt tillägg", giving one
                        ' percentage line for the run.
                        If slutat = False Then
                            fm = mo
                            suppressa = False
                            For Each rad As avisering.avirad In Test
                                If rad.tillid = 0 And rad.text = "Procentuellt tillägg" Then
                                    suppressa = True
                                    rad.belopp = rad.belopp + fm
                                    Exit For
                                End If
                            Next

                            If suppressa = False Then

                                aviges.belopp = fm
                                ' VAT rate and account are again taken from the first rent line.
                                aviges.momssats = förstarad.momssats
                                If aviges.momssats > 0 Then
                                    aviges.moms = 0
                                End If

                                aviges.text = "Procentuellt tillägg"
                                aviges.konto = förstarad.konto
                                aviges.from = avt.From
                                ' The line spans the contract's whole From..Tom.
                                aviges.tom = avt.Tom
                                If CDate(from).Year = CDate(tom).Year Then
                                    aviges.månad = datumklass.GörOmDatum(from, cl_skapa.Class1.Datumformat.Månad) & " - " & datumklass.GörOmDatum(tom, cl_skapa.Class1.Datumformat.Månad)
                                Else
                                    If aviges.tom < tom Then
                                        aviges.månad = datumklass.GörOmDatum(from, cl_skapa.Class1.Datumformat.ÅÅÅÅMMdd) & " - " & datumklass.GörOmDatum(aviges.tom, cl_skapa.Class1.Datumformat.ÅÅÅÅMMdd)
                                    Else
                                        aviges.månad = datumklass.GörOmDatum(from, cl_skapa.Class1.Datumformat.ÅÅÅÅMMdd) & " - " & datumklass.GörOmDatum(tom, cl_skapa.Class1.Datumformat.ÅÅÅÅMMdd)
                                    End If
                                End If
                                ' Later windows with a percentage amount merge into this line
                                ' through the text search.
                                Test.Add(aviges)
                            End If
                        End If
                    End If

                    ' Only reached when non-gratis rent-free periods charged something this window
                    ' and a rent line exists to model the line on.
                    If hyresfriabelopp > 0 And förstarad IsNot Nothing Then
                        ' The summed period charges are spread over the months outside the
                        ' rent-free ones. Example: hyresfriabelopp 6000 with hyresfria 2 adds 6000
                        ' / 10 = 600 in this window.
                        fm = hyresfriabelopp / (12 - hyresfria)  ' Dela upp antalet hyresfria månader per rullande 12-månaders period.

                        suppressa = False
                        ' One line per run, found by tillid 0 and its fixed text. Its moms is
                        ' raised here but is recomputed in the final loop for any row with
                        ' momssats above 0.
                        For Each rad As avisering.avirad In Test
                            If rad.tillid = 0 And rad.text = "Tillägg hyresfria månader" Then
                                suppressa = True
                                rad.belopp = rad.belopp + fm
                                If rad.momssats > 0 Then
                                    rad.moms = rad.moms + (fm * (rad.momssats / 100))
                                End If
                                Exit For
                            End If
                        Next

                        If suppressa = False Then
                            aviges = New avisering.avirad
                            aviges.aviid = 0
                            aviges.ordning = 0
                            aviges.tillid = 0
                            aviges.hoid = avt.Hyresobjekt.HyresobjektID

                            aviges.belopp = fm
                            aviges.momssats = förstarad.momssats
                            If aviges.momssats > 0 Then
                                ' Initial VAT on the new line. Example: fm 600 at momssats 25
                                ' gives moms 150.
                                aviges.moms = fm * (aviges.momssats / 100)
                            End If

                            aviges.text = "Tillägg hyresfria månader"
                            aviges.konto = förstarad.konto
                            ' The line's own dates are the window in which it was first created.
                            aviges.from = psok
                            aviges.tom = sen
                            If CDate(from).Year = CDate(tom).Year Then
                                aviges.månad = datumklass.GörOmDatum(from, cl_skapa.Class1.Datumformat.Månad) & " - " & datumklass.GörOmDatum(tom, cl_skapa.Class1.Datumformat.Månad)
                            Else
                                If aviges.tom < tom Then
                                    aviges.månad = datumklass.GörOmDatum(from, cl_skapa.Class1.Datumformat.ÅÅÅÅMMdd) & " - " & datumklass.GörOmDatum(aviges.tom, cl_skapa.Class1.Datumformat.ÅÅÅÅMMdd)
                                Else
                                    aviges.månad = datumklass.GörOmDatum(from, cl_skapa.Class1.Datumformat.ÅÅÅÅMMdd) & " - " & datumklass.GörOmDatum(tom, cl_skapa.Class1.Datumformat.ÅÅÅÅMMdd)
                                End If
                            End If
                            Test.Add(aviges)
                        End If

                        ' Cleared so the amount cannot be added twice before the next window
                        ' resets it.
                        hyresfriabelopp = 0
                    End If


                    'ett tillägg per objekt
                    ro = "SELECT Avtal.[Avtals-ID], Tillägg.[Tilläggs-ID], Tillägg.Fromdatum AS TillFrom, Tillägg.Tomdatum AS TillTom, Tillägg.Belopp AS Tillbelopp, Tillägg.Momssats AS TillMomssats, Tillägg.Text, Tillägg.Textpåavi, Tillägg.Konto AS TillKonto, Tillägg.Ordningstal, Tillägg.Engångsbelopp, Tillägg.period, Tillägg.statligtstöd"
                    ro = ro & " FROM Avtal LEFT JOIN Tillägg ON Avtal.[Avtals-ID] = Tillägg.[Avtals-ID]"
                    ro = ro & " WHERE (((Avtal.[Avtals-ID])=" & avt.ID & ") AND ((Tillägg.[Tilläggsavi-ID]) =0) AND ((Tillägg.Fromdatum)<='" & sen & "') AND ((Tillägg.Tomdatum)>='" & psok & "' Or (Tillägg.Tomdatum)='____-__-__'))"
                    ' Ordered by start date, then Ordningstal, so supplements appear in a stable
                    ' sequence on the notice.
                    ro = ro & " ORDER BY Avtal.[Avtals-ID], Tillägg.Fromdatum, Tillägg.Ordningstal;"

                    rs = New ADODB.Recordset
                    rs.Open(ro, rk, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


                    'Loopar igenom alla raderna och lägger ihop dem 
                    While rs.EOF = False
                        Användning = ""

                        ' Textpåavi, when present, replaces the supplement's Text on a newly
                        ' created line.
                        If IsDBNull(rs.Fields("Textpåavi").Value) = False Then
                            Användning = rs.Fields("Textpåavi").Value
                        End If

                        suppressa = False
                        For Each rad As avisering.avirad In Test
                            ' A line with this Tilläggs-ID already exists from an earlier window,
                            ' so this window's share is added to it.
                            If rad.tillid = rs.Fields("Tilläggs-ID").Value Then
                                suppressa = True
                                fm = 0
                                slutat = False
                                ' Same four-way prorating as rent, except the per-period share is
                                ' TillBelopp divided by the supplement's own period field instead
                                ' of avt.månader.
                                If rs.Fields("TillFrom").Value > psok And rs.Fields("TillFrom").Value < sen And (rs.Fields("TillTom").Value > psok And rs.Fields("TillTom").Value <= sen And rs.Fields("TillTom").Value <> "____-__-__") Then
                                    löpdagar = DateDiff(DateInterval.Day, rs.Fields("TillFrom").Value, rs.Fields("TillTom").Value) + 1
                                    fm = (rs.Fields("TillBelopp").Value / rs.Fields("period").Value) * (löpdagar / (DateDiff(DateInterval.Day, CDate(psok), CDate(sen)) + 1)) ' delar med antalet dagar denna månaden
                                    ts1 = " (" & rs.Fields("TillFrom").Value & " till " & rs.Fields("TillTom").Value & ")"
                                ElseIf rs.Fields("TillFrom").Value > psok And rs.Fields("TillFrom").Value < sen And (rs.Fields("TillTom").Value > sen Or rs.Fields("TillTom").Value = "____-__-__") Then
                                    löpdagar = DateDiff(DateInterval.Day, CDate(rs.Fields("TillFrom").Value), CDate(sen)) + 1
                                    fm = (rs.Fields("TillBelopp").Value / rs.Fields("period").Value) * (löpdagar / (DateDiff(DateInterval.Day, CDate(psok), CDate(sen)) + 1)) ' delar med antalet dagar denna månaden
                                    ts1 = " (fr.o.m. " & rs.Fields("TillFrom").Value & ")"
                                ElseIf rs.Fields("TillTom").Value > psok And rs.Fields("TillTom").Value < sen And rs.Fields("TillTom").Value <> "____-__-__" And rs.Fields("TillFrom").Value <= psok Then ' tomdatum
                                    löpdagar = DateDiff(DateInterval.Day, CDate(psok), CDate(rs.Fields("TillTom").Value)) + 1
                                    fm = (rs.Fields("TillBelopp").Value / rs.Fields("period").Value) * (löpdagar / (DateDiff(DateInterval.Day, CDate(psok), CDate(sen)) + 1)) ' delar med antalet dagar denna månaden
                                    ts1 = " (t.o.m. " & rs.Fields("TillTom").Value & ")"
                                ElseIf (rs.Fields("TillTom").Value >= sen Or rs.Fields("TillTom").Value = "____-__-__") And rs.Fields("TillFrom").Value <= psok Then ' tomdatum
                                    fm = (rs.Fields("TillBelopp").Value / rs.Fields("period").Value)
                                    ' Only in the full-window case are the line's radfrom and
                                    ' radtom updated. radtom only moves later when compared as
                                    ' text.
                                    rad.radfrom = rs.Fields("TillFrom").Value
                                    If rs.Fields("TillTom").Value > rad.radtom Then
                                        rad.radtom = rs.Fields("TillTom").Value
                                    End If
                                Else
                                    slutat = True ' Tillägget har ett tomdatum som inte tillåter att tillägget visas i denna aviseringsperiod.
                                End If

                                ' An Engångsbelopp of -1 (True in a Yes/No field) charges the
                                ' whole TillBelopp in every window it touches, instead of a share.
                                If rs.Fields("Engångsbelopp").Value = -1 And slutat = False Then
                                    fm = rs.Fields("TillBelopp").Value
                                End If
                                ' When slutat is set, fm stays 0 from the reset above, so the
                                ' existing line is unchanged.
                                rad.belopp = rad.belopp + fm

                                ' The search stops at the first matching line unless this window
                                ' added nothing to it.
                                If slutat = False Then
                                    Exit For
                                End If
                            End If
                        Next

                        If suppressa = False Then

                            fm = 0
                            slutat = False
                            ts1 = ""
                            ' First window for this supplement, so a new line is built.
                            aviges = New avisering.avirad
                            ' Detta är tillägget som skall skrivas ut.
                            If rs.Fields("TillFrom").Value > psok And rs.Fields("TillFrom").Value < sen And (rs.Fields("TillTom").Value > psok And rs.Fields("TillTom").Value <= sen And rs.Fields("TillTom").Value <> "____-__-__") Then
                                löpdagar = DateDiff(DateInterval.Day, rs.Fields("TillFrom").Value, rs.Fields("TillTom").Value) + 1
                                fm = (rs.Fields("TillBelopp").Value / rs.Fields("period").Value) * (löpdagar / (DateDiff(DateInterval.Day, CDate(psok), CDate(sen)) + 1)) ' delar med antalet dagar denna månaden
                                ts1 = " (" & rs.Fields("TillFrom").Value & " till " & rs.Fields("TillTom").Value & ")"
                                aviges.radfrom = rs.Fields("TillFrom").Value
                                aviges.radtom = rs.Fields("TillTom").Value
                            ElseIf rs.Fields("TillFrom").Value > psok And rs.Fields("TillFrom").Value < sen And (rs.Fields("TillTom").Value > sen Or rs.Fields("TillTom").Value = "____-__-__") Then
                                löpdagar = DateDiff(DateInterval.Day, CDate(rs.Fields("TillFrom").Value), CDate(sen)) + 1
                                fm = (rs.Fields("TillBelopp").Value / rs.Fields("period").Value) * (löpdagar / (DateDiff(DateInterval.Day, CDate(psok), CDate(sen)) + 1)) ' delar med antalet dagar denna månaden
                                ts1 = " (fr.o.m. " & rs.Fields("TillFrom").Value & ")"
                                aviges.radfrom = rs.Fields("TillFrom").Value
                                aviges.radtom = rs.Fields("TillTom").Value

                            ElseIf rs.Fields("TillTom").Value > psok And rs.Fields("TillTom").Value < sen And rs.Fields("TillTom").Value <> "____-__-__" And rs.Fields("TillFrom").Value <= psok Then ' tomdatum
                                löpdagar = DateDiff(DateInterval.Day, CDate(psok), CDate(rs.Fields("TillTom").Value)) + 1
                                fm = (rs.Fields("TillBelopp").Value / rs.Fields("period").Value) * (löpdagar / (DateDiff(DateInterval.Day, CDate(psok), CDate(sen)) + 1)) ' delar med antalet dagar denna månaden
                                ts1 = " (t.o.m. " & rs.Fields("TillTom").Value & ")"
                                aviges.radfrom = rs.Fields("TillFrom").Value
                                aviges.radtom = rs.Fields("TillTom").Value

                            ElseIf (rs.Fields("TillTom").Value >= sen Or rs.Fields("TillTom").Value = "____-__-__") And rs.Fields("TillFrom").Value <= psok Then ' tomdatum
                                fm = (rs.Fields("TillBelopp").Value / rs.Fields("period").Value) ' fast pris
                                aviges.radfrom = rs.Fields("TillFrom").Value
                                aviges.radtom = rs.Fields("TillTom").Value

                            Else
                                slutat = True ' Tillägget har ett tom.datum som inte tillåter att tillägget skrivs ut.
                            End If

                            ' One-off amounts replace the prorated share here as well.
                            If rs.Fields("Engångsbelopp").Value = -1 And slutat = False Then
                                fm = rs.Fields("TillBelopp").Value
                            End If

                            If slutat = False Then
                                ' The date suffix is recomputed against the whole from..tom run
                                ' rather than the window. If none of these cases match, the
                                ' window-based suffix set above is kept.
                                If rs.Fields("TillFrom").Value > from And rs.Fields("TillFrom").Value < tom And (rs.Fields("TillTom").Value > from And rs.Fields("TillTom").Value <= tom And rs.Fields("TillTom").Value <> "____-__-__") Then
                                    ts1 = " (" & rs.Fields("TillFrom").Value & " till " & rs.Fields("TillTom").Value & ")"
                                ElseIf rs.Fields("TillFrom").Value > from And rs.Fields("TillFrom").Value < tom And (rs.Fields("TillTom").Value > tom Or rs.Fields("TillTom").Value = "____-__-__") Then
                                    ts1 = " (fr.o.m. " & rs.Fields("TillFrom").Value & ")"
                                ElseIf rs.Fields("TillTom").Value > from And rs.Fields("TillTom").Value < tom And rs.Fields("TillTom").Value <> "____-__-__" And rs.Fields("TillFrom").Value <= from Then ' tomdatum
                                    ts1 = " (t.o.m. " & rs.Fields("TillTom").Value & ")"
                                End If

                                aviges.aviid = 0
                                aviges.ordning = 0
                                aviges.tillid = rs.Fields("Tilläggs-ID").Value
                                ' hoid -1 keeps supplement lines from matching the rent merge
                                ' search, which compares hoid with the rental object's ID.
                                aviges.hoid = -1
                                ' Ordinary supplements carry their amount in belopp. State-support
                                ' supplements carry belopp 0 with the amount in
                                ' statligtstödbelopp, paired with the receivable line added below.
                                If rs.Fields("statligtstöd").Value = 0 Then
                                    If fm > 0 Then
                                        aviges.belopp = fm
                                    Else
                                        aviges.belopp = fm
                                    End If
                                    aviges.momssats = 0
                                    If rs.Fields("TillMomssats").Value > 0 Then
                                        aviges.momssats = rs.Fields("TillMomssats").Value
                                        ' VAT from the supplement's own rate. The final loop
                                        ' recomputes it from belopp.
                                        aviges.moms = aviges.belopp * (rs.Fields("TillMomssats").Value / 100)
                                    End If
                                Else ' Statligt stöd skall aviseras med 0 kr men använder andra rader i bokslutet.
                                    aviges.belopp = 0
                                    aviges.momssats = 0
                                    aviges.statligtstöd = True
                                    aviges.statligtstödbelopp = fm
                                    If (rs.Fields("TillMomssats").Value) > 0 Then
                                        aviges.momssats = rs.Fields("TillMomssats").Value
                                        aviges.moms = fm * (rs.Fields("TillMomssats").Value / 100)
                                    End If
                                End If

                                ' Text from the supplement, replaced by its Textpåavi when that is
                                ' not blank.
                                aviges.text = rs.Fields("Text").Value
                                If Användning.Trim <> "" Then
                                    aviges.text = Användning.Trim
                                End If
                                If DalrorioMDI.progsetting.visaavidatum = True Then
                                    aviges.text = aviges.text & ts1
                                End If
                                ts1 = ""
                                ' Supplements are booked on their own account, not the rental
                                ' object's.
                                aviges.konto = rs.Fields("TillKonto").Value
                                aviges.from = rs.Fields("TillFrom").Value
                                aviges.tom = rs.Fields("TillTom").Value
                                ' In a single-year run, the label is clipped to the supplement's
                                ' own dates inside the run. Example: run 2024-01-01..2024-12-31
                                ' with a supplement from 2024-04-01 to 2024-06-30 gives April to
                                ' June in the Månad format.
                                If CDate(from).Year = CDate(tom).Year Then
                                    If aviges.tom > tom Then
                                        If aviges.from <= from Then
                                            aviges.månad = datumklass.GörOmDatum(from, cl_skapa.Class1.Datumformat.Månad) & " - " & datumklass.GörOmDatum(tom, cl_skapa.Class1.Datumformat.Månad)
                                        Else
                                            aviges.månad = datumklass.GörOmDatum(aviges.from, cl_skapa.Class1.Datumformat.Månad) & " - " & datumklass.GörOmDatum(tom, cl_skapa.Class1.Datumformat.Månad)
                                        End If
                                    Else
                                        If aviges.from <= from Then
                                            aviges.månad = datumklass.GörOmDatum(from, cl_skapa.Class1.Datumformat.Månad) & " - " & datumklass.GörOmDatum(aviges.tom, cl_skapa.Class1.Datumformat.Månad)
                                        Else
                                            aviges.månad = datumklass.GörOmDatum(aviges.from, cl_skapa.Class1.Datumformat.Månad) & " - " & datumklass.GörOmDatum(aviges.tom, cl_skapa.Class1.Datumformat.Månad)
                                        End If
                                    End If
                                Else
                                    If aviges.tom < tom Then
                                        aviges.månad = datumklass.GörOmDatum(from, cl_skapa.Class1.Datumformat.ÅÅÅÅMMdd) & " - " & datumklass.GörOmDatum(aviges.tom, cl_skapa.Class1.Datumformat.ÅÅÅÅMMdd)
                                    Else
                                        aviges.månad = datumklass.GörOmDatum(from, cl_skapa.Class1.Datumformat.ÅÅÅÅMMdd) & " - " & datumklass.GörOmDatum(tom, cl_skapa.Class1.Datumformat.ÅÅÅÅMMdd)
                                    End If
                                End If

                                ' Later windows for this supplement merge into this line by
                                ' tillid.
                                Test.Add(aviges)
                                ' A state-support supplement gets a second line with the same
                                ' tillid and the negated amount in statligtstödbelopp, marked as
                                ' an aviseringsrad.
                                If rs.Fields("statligtstöd").Value <> 0 Then
                                    aviges = New avisering.avirad
                                    aviges.aviseringsrad = True
                                    aviges.aviid = 0
                                    aviges.ordning = 0
                                    aviges.tillid = rs.Fields("Tilläggs-ID").Value
                                    aviges.hoid = -1
                                    aviges.belopp = 0
                                    aviges.momssats = 0
                                    aviges.statligtstöd = True
                                    aviges.statligtstödbelopp = -1 * fm
                                    aviges.text = "Fordran statligt stöd"
                                    ' With an own chart of accounts the SST account comes from the
                                    ' property owner's accounts, otherwise from the program
                                    ' settings.
                                    If DalrorioMDI.progsetting.egenkontoplan Then
                                        aviges.text = "Fordran statligt stöd"
                                        aviges.konto = avt.Hyresobjekt.Fastighet.Ägare.bokföringskonton.SST
                                    Else
                                        aviges.text = "Fordran statligt stöd"
                                        aviges.konto = DalrorioMDI.progsetting.bokföringskonton.SST
                                    End If
                                    If DalrorioMDI.progsetting.visaavidatum = True Then
                                        aviges.text = aviges.text & ts1
                                    End If
                                    ts1 = ""
                                    aviges.from = rs.Fields("TillFrom").Value
                                    aviges.tom = rs.Fields("TillTom").Value
                                    ' An empty label has no parts to compare, so the final loop's
                                    ' lookup fails inside its own Try and leaves it empty.
                                    aviges.månad = ""
                                    Test.Add(aviges)
                                End If

                            End If
                        End If


                        rs.MoveNext()
                    End While

                    rs.Close()
                    rs = Nothing
                End If
                ' The next window starts the day after sen. The text comparison in the While ends
                ' the loop once psok passes tom.
                psok = CDate(sen).AddDays(1)
                ' AddMonths clamps to the month's last day, so windows can shift. Example: from
                ' 2024-01-31 gives 2024-01-31..2024-02-28, then 2024-02-29..2024-03-28.
                sen = CDate(psok).AddMonths(1).AddDays(-1)
            End While

            For Each rad As avisering.avirad In Test
                ' VAT is set from the final summed amount for every row with a positive rate,
                ' overriding any moms set earlier. Example: belopp 2000 at momssats 25 gives moms
                ' 500.
                If rad.momssats > 0 Then
                    rad.moms = (rad.belopp * rad.momssats) / 100
                End If
                ' Labels built as "A - B" split into three parts. When A equals B, the label
                ' shrinks to A.
                Dim tmp() As String = rad.månad.Split(" "c)
                ' Labels with fewer than three space-separated parts raise an index error here,
                ' which is caught and leaves the label unchanged.
                Try
                    If tmp(0) = tmp(2) Then
                        rad.månad = tmp(0)
                    End If
                Catch ex As Exception

                End Try
            Next

            ' The function's result is assigned only here, so any failure before this point makes
            ' it return Nothing.
            Aviseratom = Test
        Catch ex As Exception
            Dim nl As String = vbNewLine
            rs = Nothing
            rafind = Nothing
            ' Shows the error text and returns Nothing, since the result was never assigned.
            MsgBox("Fel vid beräkning av avier." & nl & nl & ex.Message, MsgBoxStyle.Critical, "Fel")
        End Try

    End Function
End Module
