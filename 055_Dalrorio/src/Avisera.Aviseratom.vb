' Builds the invoice rows for one lease contract over the span from..tom by walking it one window
' at a time, where each window runs from ffrom to one month later minus a day. For each window it
' first checks the contract's rent-free periods. Unless the window starts a free period, it then
' reads the contract's rent rows and add-on rows from the database, prorates each by the days it
' covers, and adds index, percentage and rent-free compensation rows. Rows are merged into one
' growing collection by summing amounts, matched by object ID, add-on ID or fixed text, so later
' windows add to rows created by earlier ones. After the loop VAT and state-support amounts are
' rounded to whole units and each row's month label is replaced by the contract period text when
' one was built. The ByRef dmrtext is filled from the first add-on row that has one, but only if
' it arrives empty.
Imports System.Collections.ArrayList
Imports Avisering
Imports Aspose.Words
Imports System.Web
Imports Aspose.Words.Drawing

Partial Public Class Avisera
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the merged rows for contract avt between the date strings from and tom, which are
    ''' compared as text throughout. On any exception the Catch block shows a message box and leaves
    ''' through Exit Try, so the function reaches End Function without a Return and the caller
    ''' receives Nothing instead of a collection.
    ''' </summary>
    Public Function Aviseratom(ByVal avt As cl_skapa.avtal, ByVal from As String, ByVal tom As String, ByVal para As Integer, ByRef dmrtext As String) As Avisering.aviradColl
        Dim hyresobjekt As cl_skapa.hyresobjekt
        Dim sql As String = ""
        Dim rs As ADODB.Recordset
        Dim oldaviradid As String = ""
        ' Shared result for the whole loop: each window either adds new rows here or adds its
        ' amounts to rows already present, so the order in which rows were added decides which row
        ' a later search finds first.
        Dim avirader As New Avisering.aviradColl
        Dim avi As Avisering.avirad
        Dim månadsbelopp As Double
        Dim periodbelopp As Double
        Dim dagdiff As Integer
        ' Only GörOmDatum is used from this object, to format the dates in the month labels and in
        ' avtalsperiod.
        Dim cl As New cl_skapa.Class1
        Dim ffrom, ftom As String
        Dim periodtext As String
        Dim låginfo() As String
        ' Per-row skip flag: set to True when none of the overlap cases matches the current row's
        ' dates, so that row adds nothing in this window.
        Dim tillå As Boolean = False
        ' Set when the current window starts exactly on the first day of a free rent-free period;
        ' the whole charging block for the window is then skipped.
        Dim lägguppå As Boolean = False
        ' Counts the rent-free periods that lie inside the window's calendar year; it is used as
        ' the number of months to leave out when the extra charge is spread over the year.
        Dim antalmånader As Integer = 0
        ' Running sum, for the current window, of the charges for rent-free periods marked as not
        ' free (gratis = False).
        Dim hyresfriperiodrad As Double = 0
        Dim rs2 As ADODB.Recordset
        Dim tilläggstext As String = ""
        ' Holds the first rent row that was created. The index, percentage and rent-free
        ' compensation rows copy its momssats and konto, so those rows depend on a rent row having
        ' been built in this or an earlier window.
        Dim avir As Avisering.avirad = Nothing
        ' Label that replaces every row's månad at the end. It stays empty when the contract
        ' covers the whole span or lies wholly outside it, and each row then keeps its own label.
        Dim avtalsperiod As String = ""
        ' Picks the label by how the contract overlaps the span, using text comparison of the
        ' dates. For example, with from 2024-01-01 and tom 2024-12-31, a contract from 2024-03-01
        ' with no end matches the first case and gets the label from its start to tom.
        If avt.From >= from Or (avt.Tom <= tom And avt.Tom <> "____-__-__") Then
            ' The contract starts inside the span and runs past tom or has no end, so the label
            ' runs from the contract start to tom.
            If avt.From > from And (avt.Tom > tom Or avt.Tom = "____-__-__") Then
                ' The first four characters are the year; when both ends fall in the same year the
                ' ÅrMånadsdatum format is used, otherwise ååååmmdd.
                If avt.From.Substring(0, 4) = tom.Substring(0, 4) Then
                    avtalsperiod = cl.GörOmDatum(avt.From, cl_skapa.Class1.Datumformat.ÅrMånadsdatum) & " - " & cl.GörOmDatum(tom, cl_skapa.Class1.Datumformat.ÅrMånadsdatum)
                Else
                    avtalsperiod = cl.GörOmDatum(avt.From, cl_skapa.Class1.Datumformat.ååååmmdd) & " - " & cl.GörOmDatum(tom, cl_skapa.Class1.Datumformat.ååååmmdd)
                End If
            ElseIf avt.From >= from And (avt.Tom <= tom And avt.Tom <> "____-__-__") Then
                ' The contract both starts and ends inside the span, so both ends of the label
                ' come from the contract.
                If avt.From.Substring(0, 4) = avt.Tom.Substring(0, 4) Then
                    avtalsperiod = cl.GörOmDatum(avt.From, cl_skapa.Class1.Datumformat.ÅrMånadsdatum) & " - " & cl.GörOmDatum(avt.Tom, cl_skapa.Class1.Datumformat.ÅrMånadsdatum)
                Else
                    avtalsperiod = cl.GörOmDatum(avt.From, cl_skapa.Class1.Datumformat.ååååmmdd) & " - " & cl.GörOmDatum(avt.Tom, cl_skapa.Class1.Datumformat.ååååmmdd)
                End If
            ElseIf avt.From <= from And (avt.Tom <= tom And avt.Tom <> "____-__-__") Then
                ' The contract started on or before from and ends inside the span, so the label
                ' runs from 'from' to the contract end.
                If from.Substring(0, 4) = avt.Tom.Substring(0, 4) Then
                    avtalsperiod = cl.GörOmDatum(from, cl_skapa.Class1.Datumformat.ÅrMånadsdatum) & " - " & cl.GörOmDatum(avt.Tom, cl_skapa.Class1.Datumformat.ÅrMånadsdatum)
                Else
                    avtalsperiod = cl.GörOmDatum(from, cl_skapa.Class1.Datumformat.ååååmmdd) & " - " & cl.GörOmDatum(avt.Tom, cl_skapa.Class1.Datumformat.ååååmmdd)
                End If
            End If
        End If

        ' The rent object supplies the ID for the rent query, the default row text, the category
        ' account and, for state support, the owner's accounts.
        hyresobjekt = avt.Hyresobjekt
        Try
            ' The first window starts on the span's own start date, which need not be the first of
            ' a month.
            ffrom = from
            ' ftom is one month after from, minus a day; starting from the 1st, this is the last
            ' day of that month. Date values assigned to these strings take the current culture's
            ' date text. Every string comparison below relies on that text
            ' being yyyy-mm-dd.
            ftom = CDate(from).AddMonths(1).AddDays(-1)
            ' Only the window start is tested against tom, so the last window can run past tom.
            ' For example, from 2024-01-15 gives windows 2024-01-15..2024-02-14, then
            ' 2024-02-15..2024-03-14, and so on.
            While ffrom <= tom
                ' These three values are per window: the free-month flag, the summed extra charge
                ' and the period count are rebuilt from the rent-free list every time.
                lägguppå = False
                hyresfriperiodrad = 0
                antalmånader = 0
                ' The rent-free handling below runs only when progsetting.stegversion is above 1;
                ' otherwise every window is charged normally and no compensation row is built.
                If progsetting.stegversion > 1 Then ' om nya hyresfrimetodern
                    If Not avt.hyresfri Is Nothing Then
                        Dim tekn As String = ""
                        Dim text As String = ""
                        Dim förstaavidatum As String
                        ' An empty result sends each period into the branch further down that has
                        ' no year floor based on the first invoice date.
                        förstaavidatum = avt.Förstaavidatum(connobj)
                        lägguppå = False

                        ' The full rent-free list is scanned again for every window, so a non-free
                        ' period's charge is added once per window in that year and is spread out
                        ' again each time.
                        For Each hyrfri As hyresfri In avt.hyresfri
                            ' Only periods that start in the same calendar year as the window are
                            ' considered, recurring or not.
                            If CDate(hyrfri.from).Year = CDate(ffrom).Year Then

                                ' The dates are rewritten as short date text so that the string
                                ' comparisons with the year bounds below compare like with like.
                                hyrfri.from = CDate(hyrfri.from).ToShortDateString.ToString
                                hyrfri.tom = CDate(hyrfri.tom).ToShortDateString.ToString

                                'kolla om hyresfriperioden har passerat
                                If förstaavidatum <> "" Then
                                    ' Periods that start in a year before the year of the first
                                    ' invoice date are ignored completely.
                                    If CDate(hyrfri.from).Year >= CDate(förstaavidatum).Year Then
                                        ' Counts one per period that lies wholly inside the
                                        ' window's year, whatever its length. For example, periods
                                        ' 2024-07-01..2024-07-31 and 2024-12-01..2024-12-31 give
                                        ' antalmånader 2.
                                        If hyrfri.from >= CDate(ffrom).Year & "-01-01" And hyrfri.tom <= CDate(ffrom).Year & "-12-31" Then  'uppräknad
                                            antalmånader = antalmånader + 1
                                        ElseIf hyrfri.återkommande = True And CDate(hyrfri.from).AddYears(1).ToShortDateString.ToString >= CDate(ffrom).Year & "-01-01" And CDate(hyrfri.tom).AddYears(1).ToShortDateString.ToString <= CDate(ffrom).Year & "-12-31" Then
                                        End If
                                        'kolla om hyresfritidsperioden har börjat
                                        If CDate(ffrom).ToShortDateString = CDate(hyrfri.from).ToShortDateString And hyrfri.gratis = True Then
                                            ' Only an exact match between the window start and the
                                            ' period start marks the window as free. A free period
                                            ' that starts in the middle of a window, or a window
                                            ' that begins later inside a long free period, is
                                            ' still charged.
                                            lägguppå = True
                                        End If
                                        ' Periods that are not free are charged instead: their
                                        ' amount from Beräknadebiteringförperiod is collected here
                                        ' and spread over the year's remaining months further
                                        ' down.
                                        If hyrfri.gratis = False Then
                                            ' The charge is computed for the period's own
                                            ' from..tom, not for the window.
                                            hyresfriperiodrad = hyresfriperiodrad + Beräknadebiteringförperiod(avt, låginfo, hyrfri.from, hyrfri.tom)
                                        End If
                                    End If
                                Else
                                    'non having the last invoice date put in
                                    If hyrfri.from >= CDate(ffrom).Year & "-01-01" And hyrfri.tom <= CDate(ffrom).Year & "-12-31" Then  'uppräknad
                                        ' Same counting, free-window test and charging as the
                                        ' branch above, without the first-invoice-year floor.
                                        antalmånader = antalmånader + 1
                                    ElseIf hyrfri.återkommande = True And CDate(hyrfri.from).AddYears(1).ToShortDateString.ToString >= CDate(ffrom).Year & "-01-01" And CDate(hyrfri.tom).AddYears(1).ToShortDateString.ToString <= CDate(ffrom).Year & "-12-31" Then

                                    End If
                                    'kolla om hyresfritidsperioden har börjat
                                    If CDate(ffrom).ToShortDateString = CDate(hyrfri.from).ToShortDateString And hyrfri.gratis = True Then
                                        lägguppå = True
                                    End If
                                    If hyrfri.gratis = False Then
                                        hyresfriperiodrad = hyresfriperiodrad + Beräknadebiteringförperiod(avt, låginfo, hyrfri.from, hyrfri.tom)
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If


                ' Everything up to the matching End If charges the window. A free window skips it
                ' entirely but still advances to the next window at the end of the loop.
                If lägguppå = False Then 'om inte hyresfri månad
                    ' Reads every rent row of this contract and rent object, together with the
                    ' tenant, address, property and owner data.
                    sql = "SELECT Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtal.Aviadress, Avtal.Avisätt, Avtal.[Hyresgäst-ID], " & _
                          "Avtalsrader.Textpåavi, Avtalsrader.Fromdatum, Avtalsrader.Tomdatum, Avtalsrader.Belopp, Avtalsrader.Moms, Avtalsrader.Momssats, Avtal.bgpg, " & _
                          "Hyresgäster.Namn, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort, Fastigheter.Kst, Fastighetsägare.Bolag"
                    ' The tenant and the address are LEFT joined, so a contract without them still
                    ' returns rows. The property, owner, category and rent rows are INNER joined,
                    ' so any of them missing removes the row.
                    sql = sql & " FROM ((((((Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) LEFT JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) " & _
                          "INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) " & _
                          "LEFT JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) " & _
                          "INNER JOIN Avtalsrader ON Avtal.[Avtals-ID] = Avtalsrader.[Avtals-ID]"
                    ' Overlap filter: a rent row (and the contract) must start on or before the
                    ' window end and end on or after the window start, or have the open end
                    ' marker. Single quotes in the date text are doubled so the value stays inside
                    ' the quoted SQL literal.
                    sql = sql & " WHERE (((Hyresobjekt.[HyresObjekt-ID])=" & hyresobjekt.HyresobjektID & ") AND ((Avtal.[Avtals-ID])=" & avt.ID & ") AND " & _
                                "((Avtalsrader.Fromdatum)<='" & Replace(ftom, "'", "''") & "') AND ((Avtalsrader.Tomdatum)>='" & Replace(ffrom, "'", "''") & "' Or (Avtalsrader.Tomdatum)='____-__-__') AND " & _
                                "((Avtal.Fromdatum)<='" & Replace(ftom, "'", "''") & "') AND ((Avtal.Tomdatum)>='" & Replace(ffrom, "'", "''") & "' Or (Avtal.Tomdatum)='____-__-__'))"
                    ' Rows come in order of their start date, so when several rent rows merge into
                    ' one invoice row, rad.tom ends up holding the end of the last one read.
                    sql = sql & " ORDER BY Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtalsrader.Fromdatum;"
                    rs = New ADODB.Recordset
                    ' The recordset is only read forward here; it is closed and released right
                    ' after the loop.
                    rs.Open(sql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Dim finns As Boolean
                    ' Each rent row either adds its prorated amount to an existing row for the
                    ' same rent object or creates a new row.
                    While Not rs.EOF
                        periodtext = ""
                        tilläggstext = ""
                        ' DBNull is ruled out before the text comparison; a non-empty Textpåavi
                        ' becomes the row text.
                        If Not rs.Fields("Textpåavi").Value Is System.DBNull.Value Then
                            If rs.Fields("Textpåavi").Value <> "" Then
                                tilläggstext = rs.Fields("Textpåavi").Value
                            End If
                        End If
                        ' Set when an existing row for this rent object is found, so the new-row
                        ' branch below is skipped.
                        finns = False
                        ' The first row in insertion order with a matching hoid takes the amount.
                        ' Add-on rows use hoid -1, so they never match here.
                        For Each rad As avirad In avirader
                            If rad.hoid = rs.Fields("Hyresobjekt-ID").Value Then
                                finns = True
                                månadsbelopp = 0
                                tillå = False
                                periodtext = ""
                                ' When the rent row has no text of its own, tilläggstext takes the
                                ' existing row's text; the index row built later in this window
                                ' uses it in its label.
                                If tilläggstext = "" Then
                                    tilläggstext = rad.text
                                End If

                                ' Four overlap cases decide the amount: the row lies inside the
                                ' window, starts inside it, ends inside it, or covers it
                                ' completely; anything else is skipped.
                                If rs.Fields("Fromdatum").Value > ffrom And rs.Fields("Fromdatum").Value < ftom And _
                                    rs.Fields("Tomdatum").Value > ffrom And rs.Fields("Tomdatum").Value <= ftom And rs.Fields("Tomdatum").Value <> "____-__-__" Then
                                    ' Belopp is divided by avt.månader to get one month, then
                                    ' scaled by the covered days over the window's length in
                                    ' days. Example: Belopp 3000, månader 3, a row
                                    ' from day 11 to day 30 of a 30-day month gives dagdiff 20, so
                                    ' 1000 * 20 / 30 = 666.67.
                                    dagdiff = CInt(DateAndTime.DateDiff(DateInterval.Day, CDate(rs.Fields("Fromdatum").Value), CDate(rs.Fields("Tomdatum").Value)) + 1)
                                    månadsbelopp = (rs.Fields("Belopp").Value / avt.månader) * (dagdiff / (DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(ftom)) + 1))

                                    ' In this merge path periodtext is built but never appended to
                                    ' rad.text, so a merged row keeps the text it was given when
                                    ' it was created.
                                    periodtext = " (" & rs.Fields("Fromdatum").Value & " till " & rs.Fields("Tomdatum").Value & ")"

                                ElseIf rs.Fields("Fromdatum").Value > ffrom And rs.Fields("Fromdatum").Value < ftom And
                                    (rs.Fields("Tomdatum").Value > ftom Or rs.Fields("Tomdatum").Value = "____-__-__") Then
                                    ' The row starts inside the window and runs past it, so days
                                    ' are counted from the row start to ftom. Example: window
                                    ' 2024-04-01..2024-04-30 (30 days), row from 2024-04-21,
                                    ' Belopp 1200, månader 1 gives dagdiff 10 and 1200 * 10 / 30 =
                                    ' 400.
                                    dagdiff = CInt(DateAndTime.DateDiff(DateInterval.Day, CDate(rs.Fields("Fromdatum").Value), CDate(ftom)) + 1)
                                    månadsbelopp = (rs.Fields("Belopp").Value / avt.månader) * (dagdiff / (DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(ftom)) + 1))
                                    periodtext = " (fr.o.m. " & rs.Fields("Fromdatum").Value & ")"

                                ElseIf rs.Fields("Tomdatum").Value > ffrom And rs.Fields("Tomdatum").Value < ftom And rs.Fields("Tomdatum").Value <> "____-__-__" _
                                      And rs.Fields("Fromdatum").Value <= ffrom Then
                                    ' The row started earlier and ends inside the window, so days
                                    ' are counted from ffrom to the row end, both days included.
                                    dagdiff = CInt(DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(rs.Fields("Tomdatum").Value)) + 1)
                                    månadsbelopp = (rs.Fields("Belopp").Value / avt.månader) * (dagdiff / (DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(ftom)) + 1))

                                    periodtext = " (t.o.m. " & rs.Fields("Tomdatum").Value & ")"

                                ElseIf (rs.Fields("Tomdatum").Value >= ftom Or rs.Fields("Tomdatum").Value = "____-__-__") And rs.Fields("Fromdatum").Value <= ffrom Then

                                    ' The row covers the whole window, so the full share applies.
                                    ' For example, Belopp 9000 with månader 3 gives 3000.
                                    månadsbelopp = (rs.Fields("Belopp").Value / avt.månader)

                                Else
                                    ' No case matched. A row that starts exactly on ftom, or one
                                    ' that ends exactly on ffrom after an earlier start, falls
                                    ' through all four tests and adds nothing in this window.
                                    tillå = True
                                End If
                                If tillå = False Then
                                    If månadsbelopp > 0 Then
                                        rad.belopp = rad.belopp + månadsbelopp

                                    Else
                                        rad.belopp = rad.belopp + månadsbelopp
                                    End If
                                    ' The merged row's end becomes the end date of the latest rent
                                    ' row added to it.
                                    rad.tom = rs.Fields("Tomdatum").Value
                                End If
                                Exit For
                            End If
                        Next
                        ' No row exists yet for this rent object, so a new one is built from this
                        ' rent row.
                        If finns = False Then
                            tillå = False
                            periodbelopp = 0
                            Dim avirad As New Avisering.avirad
                            avirad.aviid = 0
                            avirad.ordning = 0
                            avirad.hoid = rs.Fields("Hyresobjekt-ID").Value
                            ' A tillid of -1 marks a rent row. Add-on rows carry their
                            ' Tilläggs-ID, and the index, percentage and compensation rows carry
                            ' 0.
                            avirad.tillid = -1

                            ' Without its own text, the row is labelled from the category name
                            ' (setting 0) or the type name (setting 1) followed by the object
                            ' name; any other setting value leaves it empty.
                            If tilläggstext.Trim = "" Then
                                If progsetting.visaaviellerkategori = 0 Then
                                    tilläggstext = hyresobjekt.Kategori.Namn & " " & hyresobjekt.Namn
                                ElseIf progsetting.visaaviellerkategori = 1 Then
                                    tilläggstext = hyresobjekt.Typ.Namn & " " & hyresobjekt.Namn
                                End If
                            End If
                            avirad.text = tilläggstext
                            ' Rent rows always book to the account of the rent object's category.
                            avirad.konto = hyresobjekt.Kategori.Konto

                            ' avir is taken before the overlap test further down, so it can hold a
                            ' row that this window then skips and never adds.
                            If avir Is Nothing Then
                                avir = avirad
                            End If

                            ' The row keeps the rent row's own dates; tom is set again when the
                            ' row is added.
                            avirad.from = rs.Fields("Fromdatum").Value
                            avirad.tom = rs.Fields("Tomdatum").Value
                            ' Within one calendar year the label is always from..tom. Across years
                            ' its end is the earlier of the row end and tom, compared as text.
                            If CDate(from).Year = CDate(tom).Year Then
                                avirad.månad = cl.GörOmDatum(from, cl_skapa.Class1.Datumformat.ÅrMånadsdatum) & " - " & cl.GörOmDatum(tom, cl_skapa.Class1.Datumformat.ÅrMånadsdatum)
                            Else
                                If avirad.tom < tom Then
                                    avirad.månad = cl.GörOmDatum(from, cl_skapa.Class1.Datumformat.ååååmmdd) & " - " & cl.GörOmDatum(avirad.tom, cl_skapa.Class1.Datumformat.ååååmmdd)
                                Else
                                    avirad.månad = cl.GörOmDatum(from, cl_skapa.Class1.Datumformat.ååååmmdd) & " - " & cl.GörOmDatum(tom, cl_skapa.Class1.Datumformat.ååååmmdd)
                                End If
                            End If

                            periodtext = ""
                            ' Same four overlap cases as in the merge path, here writing to
                            ' periodbelopp and building the date text that may be appended to the
                            ' row text.
                            If rs.Fields("Fromdatum").Value > ffrom And rs.Fields("Fromdatum").Value < ftom And _
                                rs.Fields("Tomdatum").Value > ffrom And rs.Fields("Tomdatum").Value <= ftom And rs.Fields("Tomdatum").Value <> "____-__-__" Then
                                dagdiff = CInt(DateAndTime.DateDiff(DateInterval.Day, CDate(rs.Fields("Fromdatum").Value), CDate(rs.Fields("Tomdatum").Value)) + 1)
                                periodbelopp = (rs.Fields("Belopp").Value / avt.månader) * (dagdiff / (DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(ftom)) + 1))

                                periodtext = " (" & rs.Fields("Fromdatum").Value & " till " & rs.Fields("Tomdatum").Value & ")"


                            ElseIf rs.Fields("Fromdatum").Value > ffrom And rs.Fields("Fromdatum").Value < ftom And
                                        (rs.Fields("Tomdatum").Value > ftom Or rs.Fields("Tomdatum").Value = "____-__-__") Then
                                dagdiff = CInt(DateAndTime.DateDiff(DateInterval.Day, CDate(rs.Fields("Fromdatum").Value), CDate(ftom)) + 1)
                                periodbelopp = (rs.Fields("Belopp").Value / avt.månader) * (dagdiff / (DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(ftom)) + 1))
                                periodtext = " (fr.o.m. " & rs.Fields("Fromdatum").Value & ")"

                            ElseIf rs.Fields("Tomdatum").Value > ffrom And rs.Fields("Tomdatum").Value < ftom And rs.Fields("Tomdatum").Value <> "____-__-__" _
                                      And rs.Fields("Fromdatum").Value <= ffrom Then

                                dagdiff = CInt(DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(rs.Fields("Tomdatum").Value)) + 1)
                                periodbelopp = (rs.Fields("Belopp").Value / avt.månader) * (dagdiff / (DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(ftom)) + 1))
                                periodtext = " (t.o.m. " & rs.Fields("Tomdatum").Value & ")"

                            ElseIf (rs.Fields("Tomdatum").Value >= ftom Or rs.Fields("Tomdatum").Value = "____-__-__") And rs.Fields("Fromdatum").Value <= ffrom Then


                                ' The row covers the whole window, so the full monthly share
                                ' applies with no day scaling.
                                periodbelopp = (rs.Fields("belopp").Value / avt.månader) 'det vanliga, hela månaden
                            Else
                                ' Outside all four cases the new row is dropped, so a later rent
                                ' row or window for the same object can still create it.
                                tillå = True
                            End If

                            If tillå = False Then
                                ' The date suffix is shown only when progsetting.visaavidatum is
                                ' set, and only on newly created rent rows.
                                If progsetting.visaavidatum = True Then avirad.text = avirad.text & periodtext
                                periodtext = ""
                                månadsbelopp = periodbelopp
                                avirad.momssats = 0
                                ' Only a positive rate is stored. moms is left at 0 here because
                                ' the final loop computes it from the summed amount.
                                If rs.Fields("Momssats").Value > 0 Then
                                    avirad.momssats = rs.Fields("Momssats").Value
                                    avirad.moms = 0
                                End If
                                avirad.belopp = månadsbelopp

                                avirad.tom = rs.Fields("Tomdatum").Value
                                ' Only rows that passed the overlap test are added, so hoid
                                ' matching in later rows and windows only ever sees charged rows.
                                avirader.Add(avirad)
                            End If
                        End If
                        rs.MoveNext()
                    End While
                    rs.Close()
                    rs = Nothing
                    'index
                    If Not avt.index Is Nothing And avt.From <= ffrom.ToString And (avt.Tom > ffrom.ToString Or avt.Tom = "____-___-__") Then
                        ' The index add-on is charged only when the contract has an index and, by
                        ' text comparison, started on or before the window start and ends after
                        ' it.
                        tillå = False
                        avi = New Avisering.avirad
                        avi.aviid = 0
                        avi.ordning = 0
                        avi.tillid = 0

                        avi.hoid = avt.Hyresobjekt.HyresobjektID
                        ' A fresh calculator is built for every window and is given the shared
                        ' connection and settings before it is used.
                        Dim dfidx As New cyvovel.Class1
                        ' The index end is capped at the contract end when the contract ends
                        ' first, so the index is never charged beyond the contract.
                        Dim totext As String = avt.index.tom
                        dfidx.conn = connobj
                        dfidx.progsettings = progsetting
                        If avt.Tom <> "____-__-__" And avt.Tom < avt.index.tom Then
                            totext = avt.Tom
                        End If

                        ' The amount is evaluated at the window end and is then treated like a
                        ' contract-period amount: it is divided by avt.månader and scaled by days,
                        ' exactly like rent.
                        månadsbelopp = dfidx.Räknauttillägg(avt.index, ftom)
                        ' Same four overlap cases, using the index start and the capped end.
                        ' Example: index start 2024-05-16, no end, window 2024-05-01..2024-05-31
                        ' gives the second case with dagdiff 16, so (amount / månader) * 16 / 31.
                        If avt.index.from > ffrom.ToString And avt.index.from < ftom.ToString And (totext > ffrom.ToString And totext <= ftom.ToString And totext <> "____-__-__") Then
                            dagdiff = CInt(DateAndTime.DateDiff(DateInterval.Day, CDate(avt.index.from), CDate(totext)) + 1)
                            periodbelopp = (månadsbelopp / avt.månader) * (dagdiff / (DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(ftom)) + 1))
                        ElseIf avt.index.from > ffrom.ToString And avt.index.from < ftom.ToString And (totext > ftom.ToString Or totext = "____-__-__") Then
                            dagdiff = CInt(DateAndTime.DateDiff(DateInterval.Day, CDate(avt.index.from), CDate(ftom)) + 1)
                            periodbelopp = (månadsbelopp / avt.månader) * (dagdiff / (DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(ftom)) + 1))
                        ElseIf totext > ffrom.ToString And totext < ftom.ToString And totext <> "____-__-__" And avt.index.from <= ffrom.ToString Then
                            dagdiff = CInt(DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(totext)) + 1)
                            periodbelopp = (månadsbelopp / avt.månader) * (dagdiff / (DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(ftom)) + 1))
                        ElseIf (totext >= ftom.ToString Or totext = "____-__-__") And avt.index.from <= ffrom.ToString Then
                            periodbelopp = (månadsbelopp / avt.månader)
                        Else
                            tillå = False
                            ' When the current index does not overlap the window, the upcoming
                            ' index (kommandeindex) is tried with the same four cases; without one
                            ' the row is skipped.
                            If Not avt.kommandeindex Is Nothing Then
                                'räkna nästa indextillägg om hyresperioden löper in i nästa indexjustering
                                månadsbelopp = dfidx.Räknauttillägg(avt.kommandeindex, ftom)
                                ' The upcoming index has its own from and tom and is not capped by
                                ' the contract end.
                                If avt.kommandeindex.from > ffrom.ToString And avt.kommandeindex.from < ftom.ToString And ((avt.kommandeindex.tom > ffrom.ToString And avt.kommandeindex.tom <= ftom.ToString) And avt.kommandeindex.tom <> "____-__-__") Then
                                    dagdiff = CInt(DateAndTime.DateDiff(DateInterval.Day, CDate(avt.kommandeindex.from), CDate(avt.kommandeindex.tom)) + 1)
                                    periodbelopp = (månadsbelopp / avt.månader) * (dagdiff / (DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(ftom)) + 1))
                                ElseIf avt.kommandeindex.from > ffrom.ToString And avt.kommandeindex.from < ftom.ToString And (avt.kommandeindex.tom > ftom.ToString Or avt.kommandeindex.tom = "____-__-__") Then
                                    dagdiff = CInt(DateAndTime.DateDiff(DateInterval.Day, CDate(avt.kommandeindex.from), CDate(ftom)) + 1)
                                    periodbelopp = (månadsbelopp / avt.månader) * (dagdiff / (DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(ftom)) + 1))
                                ElseIf avt.kommandeindex.tom > ffrom.ToString And avt.kommandeindex.tom < ftom.ToString And avt.kommandeindex.tom <> "____-__-__" And avt.kommandeindex.from <= ffrom.ToString Then
                                    dagdiff = CInt(DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(avt.kommandeindex.tom)) + 1)
                                    periodbelopp = (månadsbelopp / avt.månader) * (dagdiff / (DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(ftom)) + 1))
                                ElseIf (avt.kommandeindex.tom >= ftom.ToString Or avt.kommandeindex.tom = "____-__-__") And avt.kommandeindex.from <= ffrom.ToString Then
                                    periodbelopp = (månadsbelopp / avt.månader)
                                Else
                                    tillå = True
                                End If
                            Else
                                tillå = True
                            End If
                        End If
                        ' From here the index amount either joins an existing index row or becomes
                        ' a new one.
                        If tillå = False Then
                            månadsbelopp = periodbelopp

                            finns = False
                            For Each rad As avirad In avirader
                                ' Index rows match on tillid 0 and the exact text, which embeds
                                ' tilläggstext from the rent rows of this window, so a change in
                                ' the rent row text across windows starts a new index row.
                                If rad.tillid = 0 And rad.text = "Index tillägg (" & tilläggstext & ")" Then
                                    finns = True
                                    rad.belopp = rad.belopp + månadsbelopp
                                    Exit For
                                End If
                            Next
                            If finns = False Then
                                avi.belopp = månadsbelopp
                                ' VAT rate and account are copied from the first rent row held in
                                ' avir.
                                avi.momssats = avir.momssats
                                If avi.momssats > 0 Then
                                    avi.moms = 0
                                End If
                                avi.text = "Index tillägg (" & tilläggstext & ")"
                                avi.konto = avir.konto
                                avi.from = avt.From
                                ' The row spans from the contract start to the index end, not the
                                ' window, and that end is used when the cross-year label is built.
                                avi.tom = avt.index.tom
                                If CDate(from).Year = CDate(tom).Year Then
                                    avi.månad = cl.GörOmDatum(from, cl_skapa.Class1.Datumformat.ÅrMånadsdatum) & " - " & cl.GörOmDatum(tom, cl_skapa.Class1.Datumformat.ÅrMånadsdatum)
                                Else
                                    If avi.tom < tom Then
                                        avi.månad = cl.GörOmDatum(from, cl_skapa.Class1.Datumformat.ååååmmdd) & " - " & cl.GörOmDatum(avi.tom, cl_skapa.Class1.Datumformat.ååååmmdd)
                                    Else
                                        avi.månad = cl.GörOmDatum(from, cl_skapa.Class1.Datumformat.ååååmmdd) & " - " & cl.GörOmDatum(tom, cl_skapa.Class1.Datumformat.ååååmmdd)
                                    End If
                                End If
                                avirader.Add(avi)
                            End If
                        End If
                    End If
                    'procent
                    If Not avt.procuppr Is Nothing And avt.From <= ffrom.ToString And (avt.Tom > ffrom.ToString Or avt.Tom = "____-___-__") Then
                        ' The percentage add-on follows the same pattern as the index block, but
                        ' its overlap bounds are the contract's own From and Tom.
                        tillå = False
                        avi = New Avisering.avirad
                        avi.aviid = 0
                        avi.ordning = 0
                        avi.tillid = 0
                        avi.hoid = avt.Hyresobjekt.HyresobjektID

                        Dim dfidx As New cyvovel.Class1
                        dfidx.conn = connobj
                        ' The calculator works from the whole contract at the window end; the
                        ' result is then divided by avt.månader below.
                        månadsbelopp = dfidx.Räknautprocenttillägg(avt, ftom)
                        ' These overlap cases use the contract dates, so within the contract's
                        ' active life usually only the full-window case or one of the two partial
                        ' cases applies.
                        If avt.From > ffrom.ToString And avt.From < ftom.ToString And (avt.Tom > ffrom.ToString And avt.Tom <= ftom.ToString And avt.Tom <> "____-__-__") Then
                            dagdiff = CInt(DateAndTime.DateDiff(DateInterval.Day, CDate(avt.From), CDate(avt.Tom)) + 1)
                            periodbelopp = (månadsbelopp / avt.månader) * (dagdiff / (DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(ftom)) + 1))
                        ElseIf avt.From > ffrom.ToString And avt.From < ftom.ToString And (avt.Tom > ftom.ToString Or avt.Tom = "____-__-__") Then
                            dagdiff = CInt(DateAndTime.DateDiff(DateInterval.Day, CDate(avt.From), CDate(ftom)) + 1)
                            periodbelopp = (månadsbelopp / avt.månader) * (dagdiff / (DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(ftom)) + 1))
                        ElseIf avt.Tom > ffrom.ToString And avt.Tom < ftom.ToString And avt.Tom <> "____-__-__" And avt.From <= ffrom.ToString Then
                            dagdiff = CInt(DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(avt.Tom)) + 1)
                            periodbelopp = (månadsbelopp / avt.månader) * (dagdiff / (DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(ftom)) + 1))
                        ElseIf (avt.Tom >= ftom.ToString Or avt.Tom = "____-__-__") And avt.From <= ffrom.ToString Then
                            periodbelopp = (månadsbelopp / avt.månader)
                        Else
                            tillå = False
                        End If
                        If tillå = False Then
                            månadsbelopp = periodbelopp
                            finns = False
                            For Each rad As avirad In avirader
                                ' All percentage amounts for the contract collect in the single
                                ' row with this fixed text and tillid 0.
                                If rad.tillid = 0 And rad.text = "Procentuellt tillägg" Then
                                    finns = True
                                    rad.belopp = rad.belopp + månadsbelopp
                                    Exit For
                                End If
                            Next
                            If finns = False Then

                                avi.belopp = månadsbelopp
                                avi.momssats = avir.momssats
                                If avi.momssats > 0 Then
                                    avi.moms = 0
                                End If
                                avi.text = "Procentuellt tillägg"
                                avi.konto = avir.konto
                                ' The row spans the contract's own dates, and the label below uses
                                ' them the same way as for rent rows.
                                avi.from = avt.From
                                avi.tom = avt.Tom

                                If CDate(from).Year = CDate(tom).Year Then
                                    avi.månad = cl.GörOmDatum(from, cl_skapa.Class1.Datumformat.ÅrMånadsdatum) & " - " & cl.GörOmDatum(tom, cl_skapa.Class1.Datumformat.ÅrMånadsdatum)
                                Else
                                    If avi.tom < tom Then
                                        avi.månad = cl.GörOmDatum(from, cl_skapa.Class1.Datumformat.ååååmmdd) & " - " & cl.GörOmDatum(avi.tom, cl_skapa.Class1.Datumformat.ååååmmdd)
                                    Else
                                        avi.månad = cl.GörOmDatum(from, cl_skapa.Class1.Datumformat.ååååmmdd) & " - " & cl.GörOmDatum(tom, cl_skapa.Class1.Datumformat.ååååmmdd)
                                    End If
                                End If
                                avirader.Add(avi)
                            End If
                        End If
                    End If
                    'räknautdenhyresfria
                    If hyresfriperiodrad > 0 And antalmånader = 12 Then hyresfriperiodrad = 0
                    ' When antalmånader is 12 the divisor would be zero, so the extra charge is
                    ' dropped first. Otherwise it is spread evenly: a charge of 6000 with 2
                    ' counted periods gives 6000 / 10 = 600 for this window.
                    If hyresfriperiodrad > 0 Then
                        ' hyresfriperiodrad holds the full yearly charge and is rebuilt every
                        ' window, so each charged window in that year adds one such share.
                        månadsbelopp = hyresfriperiodrad / (12 - antalmånader)

                        finns = False
                        For Each rad As avirad In avirader
                            ' Later windows add to the same compensation row, found by its fixed
                            ' text and tillid 0.
                            If rad.tillid = 0 And rad.text = "Tillägg hyresfria månader" Then
                                rad.belopp = rad.belopp + månadsbelopp
                                If rad.momssats > 0 Then
                                    ' moms added here is overwritten by the final loop whenever
                                    ' the rate is positive and the amount is not zero.
                                    rad.moms = rad.moms + (månadsbelopp * (rad.momssats / 100))
                                End If
                                finns = True
                                Exit For
                            End If
                        Next

                        If finns = False Then
                            avi = New Avisering.avirad
                            avi.aviid = 0
                            avi.ordning = 0
                            avi.tillid = 0
                            avi.hoid = avt.Hyresobjekt.HyresobjektID
                            avi.belopp = månadsbelopp
                            avi.momssats = avir.momssats
                            If avi.momssats > 0 Then
                                avi.moms = månadsbelopp * (avi.momssats / 100)
                            End If
                            avi.text = "Tillägg hyresfria månader"
                            avi.konto = avir.konto
                            ' Unlike the other rows, the compensation row keeps the dates of the
                            ' window in which it was created.
                            avi.from = ffrom.ToString
                            avi.tom = ftom.ToString
                            If CDate(from).Year = CDate(tom).Year Then
                                avi.månad = cl.GörOmDatum(from, cl_skapa.Class1.Datumformat.ÅrMånadsdatum) & " - " & cl.GörOmDatum(tom, cl_skapa.Class1.Datumformat.ÅrMånadsdatum)
                            Else
                                If avi.tom < tom Then
                                    avi.månad = cl.GörOmDatum(from, cl_skapa.Class1.Datumformat.ååååmmdd) & " - " & cl.GörOmDatum(avi.tom, cl_skapa.Class1.Datumformat.ååååmmdd)
                                Else
                                    avi.månad = cl.GörOmDatum(from, cl_skapa.Class1.Datumformat.ååååmmdd) & " - " & cl.GörOmDatum(tom, cl_skapa.Class1.Datumformat.ååååmmdd)
                                End If
                            End If

                            avirader.Add(avi)
                        End If
                        ' Cleared so nothing carries over; the next window rebuilds it from the
                        ' rent-free list.
                        hyresfriperiodrad = 0
                    End If
                    'slutriräknautdenhyresfria
                    'plustilläggen
                    sql = "SELECT Avtal.[Avtals-ID], Tillägg.[Tilläggs-ID], Tillägg.Fromdatum AS TillFrom, Tillägg.Tomdatum AS TillTom, Tillägg.Belopp AS Tillbelopp, " &
                        "Tillägg.Momssats AS TillMomssats, Tillägg.Text, Tillägg.Textpåavi, Tillägg.Konto AS TillKonto, Tillägg.Ordningstal, " &
                        "Tillägg.Engångsbelopp, Tillägg.statligtstöd, Tillägg.period, " &
                        "Tillägg.dmrtext, " &
                        "Tilläggskoder.[Kod-ID], Tilläggskoder.Namn, Tilläggskoder.Konto AS Kodkonto"
                    ' The add-ons are joined to their codes with LEFT joins, but the WHERE clause
                    ' tests Tillägg fields, so a contract without matching add-ons returns no rows
                    ' at all.
                    sql = sql & " FROM (Avtal LEFT JOIN Tillägg ON Avtal.[Avtals-ID] = Tillägg.[Avtals-ID]) " & _
                          "LEFT JOIN Tilläggskoder ON Tillägg.[Kod-ID] = Tilläggskoder.[Kod-ID]"
                    ' Only add-ons whose Tilläggsavi-ID is 0 and which overlap the window, or have
                    ' no end, are read.
                    sql = sql & " WHERE (((Avtal.[Avtals-ID])=" & avt.ID & ") AND " & _
                                "((Tillägg.[Tilläggsavi-ID]) =0) AND " & _
                                "((Tillägg.Fromdatum)<='" & Replace(ftom, "'", "''") & "') AND ((Tillägg.Tomdatum)>='" & Replace(ffrom, "'", "''") & "' Or " & _
                                "(Tillägg.Tomdatum)='____-__-__'))"
                    ' Rows come in start-date order and then by Ordningstal, which decides the
                    ' order in which new add-on rows enter the collection.
                    sql = sql & " ORDER BY Avtal.[Avtals-ID], Tillägg.Fromdatum, Tillägg.Ordningstal;"
                    rs = New ADODB.Recordset
                    rs.Open(sql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    ' Carries state from one add-on row to the next: once a state-support amount
                    ' has been added to a positive support row, the next pass subtracts the same
                    ' månadsbelopp from the first row whose support amount is negative, which is
                    ' the matching claim row.
                    Dim extra As Boolean = False
                    While Not rs.EOF
                        ' Only the first non-null dmrtext is kept, and only when the caller passed
                        ' an empty string; later rows never replace it.
                        If Not rs.Fields("dmrtext").Value Is System.DBNull.Value And dmrtext = "" Then
                            dmrtext = rs.Fields("dmrtext").Value
                        End If
                        ' Text is read directly, so the query must return a non-null Text; a
                        ' non-empty Textpåavi replaces it.
                        tilläggstext = rs.Fields("Text").Value
                        If Not rs.Fields("Textpåavi").Value Is System.DBNull.Value Then
                            If rs.Fields("Textpåavi").Value <> "" Then
                                tilläggstext = rs.Fields("Textpåavi").Value
                            End If
                        End If
                        finns = False
                        For Each rad As avirad In avirader
                            ' This check runs before the tillid match, so while extra is set the
                            ' first negative support row takes the pending amount and the search
                            ' stops.
                            If extra = True And rad.statligtstödbelopp < 0 Then
                                rad.statligtstödbelopp = rad.statligtstödbelopp - månadsbelopp
                                extra = False
                                Exit For
                            End If
                            ' Add-on rows merge by their Tilläggs-ID, so one add-on collects its
                            ' amounts from every window in the span.
                            If rad.tillid = rs.Fields("Tilläggs-ID").Value Then
                                finns = True
                                månadsbelopp = 0
                                tillå = False
                                If rs.Fields("TillFrom").Value > ffrom And rs.Fields("TillFrom").Value < ftom And
                                    rs.Fields("TillTom").Value > ffrom And rs.Fields("TillTom").Value <= ftom And rs.Fields("TillTom").Value <> "____-__-__" Then
                                    dagdiff = CInt(DateAndTime.DateDiff(DateInterval.Day, CDate(rs.Fields("TillFrom").Value), CDate(rs.Fields("TillTom").Value)) + 1)
                                    ' Add-ons are divided by their own period field instead of
                                    ' avt.månader. For example, TillBelopp 1200 with period 12
                                    ' gives 100 for a full window before any day scaling.
                                    månadsbelopp = (rs.Fields("TillBelopp").Value / rs.Fields("period").Value) * (dagdiff / (DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(ftom)) + 1))
                                    periodtext = " (" & rs.Fields("TillFrom").Value & " till " & rs.Fields("TillTom").Value & ")"
                                ElseIf rs.Fields("TillFrom").Value > ffrom And rs.Fields("TillFrom").Value < ftom And
                                    (rs.Fields("TillTom").Value > ftom Or rs.Fields("TillTom").Value = "____-__-__") Then
                                    dagdiff = CInt(DateAndTime.DateDiff(DateInterval.Day, CDate(rs.Fields("TillFrom").Value), CDate(ftom)) + 1)
                                    månadsbelopp = (rs.Fields("TillBelopp").Value / rs.Fields("period").Value) * (dagdiff / (DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(ftom)) + 1))
                                    periodtext = " (fr.o.m. " & rs.Fields("TillFrom").Value & ")"
                                ElseIf rs.Fields("TillTom").Value > ffrom And rs.Fields("TillTom").Value < ftom And rs.Fields("TillTom").Value <> "____-__-__" _
                                      And rs.Fields("TillFrom").Value <= ffrom Then
                                    dagdiff = CInt(DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(rs.Fields("TillTom").Value)) + 1)
                                    månadsbelopp = (rs.Fields("TillBelopp").Value / rs.Fields("period").Value) * (dagdiff / (DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(ftom)) + 1))
                                    periodtext = " (t.o.m. " & rs.Fields("TillTom").Value & ")"
                                ElseIf (rs.Fields("TillTom").Value >= ftom Or rs.Fields("TillTom").Value = "____-__-__") And rs.Fields("TillFrom").Value <= ffrom Then
                                    månadsbelopp = (rs.Fields("Tillbelopp").Value / rs.Fields("period").Value)
                                    ' Only the full-window case updates radfrom and radtom; radtom
                                    ' is moved forward when this row ends later, compared as text.
                                    rad.radfrom = rs.Fields("TillFrom").Value
                                    If rs.Fields("TillTom").Value > rad.radtom Then
                                        rad.radtom = rs.Fields("TillTom").Value
                                    End If

                                Else
                                    tillå = True
                                End If
                                ' An Engångsbelopp of -1 (True) charges the whole TillBelopp,
                                ' undivided and unscaled, for every window in which the add-on
                                ' overlaps.
                                If rs.Fields("Engångsbelopp").Value = -1 And tillå = False Then
                                    månadsbelopp = rs.Fields("TillBelopp").Value
                                    rad.engångs = True
                                End If

                                ' Ordinary add-ons add to belopp. State-support add-ons change
                                ' statligtstödbelopp instead, by sign: positive rows grow and
                                ' negative claim rows shrink.
                                If rs.Fields("statligtstöd").Value = 0 Then
                                    rad.belopp = rad.belopp + månadsbelopp
                                Else
                                    ' A positive row is the support row itself; its VAT is
                                    ' adjusted here, and extra is set so that the matching claim
                                    ' row is reduced on the next pass.
                                    If rad.statligtstödbelopp > 0 Then
                                        extra = True
                                        rad.statligtstödbelopp = rad.statligtstödbelopp + månadsbelopp
                                        If rs.Fields("TillMomssats").Value > 0 Then
                                            rad.moms = rad.moms + (månadsbelopp * (rs.Fields("TillMomssats").Value / 100))
                                        End If
                                    Else
                                        rad.statligtstödbelopp = rad.statligtstödbelopp - månadsbelopp
                                        If rs.Fields("TillMomssats").Value > 0 Then
                                            rad.moms = rad.moms - (månadsbelopp * (rs.Fields("TillMomssats").Value / 100))
                                        End If
                                    End If
                                End If
                                ' The loop ends after a plain merge; a skipped add-on or a pending
                                ' state-support amount lets it keep searching.
                                If tillå = False And extra = False Then
                                    Exit For
                                End If
                            End If
                        Next

                        ' The add-on is not yet in the collection, so a new row is built, provided
                        ' it overlaps the window.
                        If finns = False Then
                            månadsbelopp = 0
                            tillå = False
                            periodtext = ""
                            avi = New Avisering.avirad
                            ' Same four overlap cases as for rent, divided by the add-on's period;
                            ' each matched case also records the add-on's own dates in radfrom and
                            ' radtom.
                            If rs.Fields("TillFrom").Value > ffrom And rs.Fields("TillFrom").Value < ftom And rs.Fields("TillTom").Value > ffrom And
                                rs.Fields("TillTom").Value <= ftom And rs.Fields("TillTom").Value <> "____-__-__" Then
                                dagdiff = CInt(DateAndTime.DateDiff(DateInterval.Day, CDate(rs.Fields("TillFrom").Value), CDate(rs.Fields("TillTom").Value)) + 1)
                                månadsbelopp = (rs.Fields("TillBelopp").Value / rs.Fields("period").Value) * (dagdiff / (DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(ftom)) + 1))
                                periodtext = " (" & rs.Fields("TillFrom").Value & " till " & rs.Fields("TillTom").Value & ")"

                                avi.radfrom = rs.Fields("TillFrom").Value
                                avi.radtom = rs.Fields("TillTom").Value
                            ElseIf rs.Fields("TillFrom").Value > ffrom And rs.Fields("TillFrom").Value < ftom And (rs.Fields("TillTom").Value > ftom Or
                                rs.Fields("TillTom").Value = "____-__-__") Then
                                dagdiff = CInt(DateAndTime.DateDiff(DateInterval.Day, CDate(rs.Fields("TillFrom").Value), CDate(ftom)) + 1)
                                månadsbelopp = (rs.Fields("TillBelopp").Value / rs.Fields("period").Value) * (dagdiff / (DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(ftom)) + 1))
                                periodtext = " (fr.o.m. " & rs.Fields("TillFrom").Value & ")"

                                avi.radfrom = rs.Fields("TillFrom").Value
                                avi.radtom = rs.Fields("TillTom").Value
                            ElseIf rs.Fields("TillTom").Value > ffrom And rs.Fields("TillTom").Value < ftom And
                                rs.Fields("TillTom").Value <> "____-__-__" And rs.Fields("TillFrom").Value <= ffrom Then
                                dagdiff = CInt(DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(rs.Fields("TillTom").Value)) + 1)
                                månadsbelopp = (rs.Fields("TillBelopp").Value / rs.Fields("period").Value) * (dagdiff / (DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(ftom)) + 1))
                                periodtext = " (t.o.m. " & rs.Fields("TillTom").Value & ")"

                                avi.radfrom = rs.Fields("TillFrom").Value
                                avi.radtom = rs.Fields("TillTom").Value
                            ElseIf (rs.Fields("TillTom").Value >= ftom Or rs.Fields("TillTom").Value = "____-__-__") And rs.Fields("TillFrom").Value <= ffrom Then
                                månadsbelopp = (rs.Fields("TillBelopp").Value / rs.Fields("period").Value)
                                avi.radfrom = rs.Fields("TillFrom").Value
                                avi.radtom = rs.Fields("TillTom").Value
                            Else
                                tillå = True
                            End If
                            ' A one-off add-on is charged its full amount once the overlap test
                            ' has passed.
                            If rs.Fields("Engångsbelopp").Value = -1 And tillå = False Then
                                månadsbelopp = rs.Fields("TillBelopp").Value
                                avi.engångs = True
                            End If
                            If tillå = False Then
                                ' The date suffix is rebuilt against the whole span from..tom
                                ' rather than the window. When none of these cases matches, the
                                ' window-based text from above stays.
                                If rs.Fields("TillFrom").Value > from And rs.Fields("TillFrom").Value < tom And
                                    rs.Fields("TillTom").Value > from And rs.Fields("TillTom").Value <= tom And rs.Fields("TillTom").Value <> "____-__-__" Then
                                    periodtext = " (" & rs.Fields("TillFrom").Value & " till " & rs.Fields("TillTom").Value & ")"
                                ElseIf rs.Fields("TillFrom").Value > from And rs.Fields("TillFrom").Value < tom And
                                    (rs.Fields("TillTom").Value > tom Or rs.Fields("TillTom").Value = "____-__-__") Then
                                    periodtext = " (fr.o.m. " & rs.Fields("TillFrom").Value & ")"
                                ElseIf rs.Fields("TillTom").Value > from And rs.Fields("TillTom").Value < tom And
                                            rs.Fields("TillTom").Value <> "____-__-__" And rs.Fields("TillFrom").Value <= from Then
                                    periodtext = " (t.o.m. " & rs.Fields("TillTom").Value & ")"
                                End If
                                avi.aviid = 0
                                avi.ordning = 0
                                avi.tillid = rs.Fields("Tilläggs-ID").Value
                                ' hoid -1 keeps add-on rows out of the rent merge, which matches
                                ' on hoid.
                                avi.hoid = -1
                                avi.statligtstöd = rs.Fields("statligtstöd").Value
                                ' Both branches store the same amount; the sign is kept either
                                ' way.
                                If rs.Fields("statligtstöd").Value = 0 Then
                                    If månadsbelopp > 0 Then
                                        avi.belopp = månadsbelopp
                                    Else
                                        avi.belopp = månadsbelopp
                                    End If
                                    avi.momssats = 0
                                    If rs.Fields("TillMomssats").Value > 0 Then
                                        avi.momssats = rs.Fields("TillMomssats").Value
                                        avi.moms = avi.belopp * (rs.Fields("TillMomssats").Value / 100)
                                    End If
                                Else
                                    ' A state-support add-on puts its amount in statligtstödbelopp
                                    ' with belopp 0; a matching claim row with the negated amount
                                    ' is added below.
                                    avi.belopp = 0
                                    avi.momssats = 0
                                    avi.statligtstöd = True
                                    avi.statligtstödbelopp = månadsbelopp
                                    If rs.Fields("TillMomssats").Value > 0 Then
                                        avi.momssats = rs.Fields("TillMomssats").Value
                                        avi.moms = månadsbelopp * (rs.Fields("TillMomssats").Value / 100)
                                    End If
                                End If
                                ' Text is the default, and a non-blank Textpåavi, trimmed,
                                ' replaces it.
                                avi.text = rs.Fields("Text").Value
                                If tilläggstext.Trim <> "" Then
                                    avi.text = tilläggstext.Trim
                                End If
                                If progsetting.visaavidatum = True Then avi.text = avi.text & periodtext
                                periodtext = ""
                                ' Add-on rows book to the account stored on the add-on itself, not
                                ' to the category account.
                                avi.konto = rs.Fields("TillKonto").Value
                                avi.from = rs.Fields("TillFrom").Value
                                avi.tom = rs.Fields("TillTom").Value

                                ' Within one year the label is clamped to the span on both sides.
                                ' Example: span 2024-01-01..2024-12-31, add-on
                                ' 2024-03-01..2025-02-28 gives a label from the add-on start to
                                ' tom.
                                If CDate(from).Year = CDate(tom).Year Then
                                    If avi.tom > tom Then
                                        If avi.from <= from Then
                                            avi.månad = cl.GörOmDatum(from, cl_skapa.Class1.Datumformat.ÅrMånadsdatum) & " - " & cl.GörOmDatum(tom, cl_skapa.Class1.Datumformat.ÅrMånadsdatum)
                                        Else
                                            avi.månad = cl.GörOmDatum(avi.from, cl_skapa.Class1.Datumformat.ÅrMånadsdatum) & " - " & cl.GörOmDatum(tom, cl_skapa.Class1.Datumformat.ÅrMånadsdatum)
                                        End If
                                    Else
                                        If avi.from <= from Then
                                            avi.månad = cl.GörOmDatum(from, cl_skapa.Class1.Datumformat.ÅrMånadsdatum) & " - " & cl.GörOmDatum(avi.tom, cl_skapa.Class1.Datumformat.ÅrMånadsdatum)
                                        Else
                                            avi.månad = cl.GörOmDatum(avi.from, cl_skapa.Class1.Datumformat.ÅrMånadsdatum) & " - " & cl.GörOmDatum(avi.tom, cl_skapa.Class1.Datumformat.ÅrMånadsdatum)
                                        End If
                                    End If
                                Else
                                    If avi.tom < tom Then
                                        avi.månad = cl.GörOmDatum(from, cl_skapa.Class1.Datumformat.ååååmmdd) & " - " & cl.GörOmDatum(avi.tom, cl_skapa.Class1.Datumformat.ååååmmdd)
                                    Else
                                        avi.månad = cl.GörOmDatum(from, cl_skapa.Class1.Datumformat.ååååmmdd) & " - " & cl.GörOmDatum(tom, cl_skapa.Class1.Datumformat.ååååmmdd)
                                    End If
                                End If

                                avirader.Add(avi)

                                ' A state-support add-on also produces a claim row with the same
                                ' Tilläggs-ID, marked as aviseringsrad, holding the negated
                                ' support amount.
                                If rs.Fields("statligtstöd").Value <> 0 Then
                                    avi = New Avisering.avirad
                                    avi.aviseringsrad = True
                                    avi.aviid = 0
                                    avi.ordning = 0
                                    avi.tillid = rs.Fields("Tilläggs-ID").Value
                                    avi.hoid = -1
                                    avi.belopp = 0
                                    avi.momssats = 0
                                    avi.statligtstöd = True
                                    ' The claim row carries the opposite sign, and the extra logic
                                    ' above depends on telling the two rows apart by that sign.
                                    avi.statligtstödbelopp = -1 * månadsbelopp
                                    avi.text = "Fordran statligt stöd"

                                    ' With an own chart of accounts the claim books to the SST
                                    ' account of the property owner; otherwise it uses the SST
                                    ' account from the global settings.
                                    If progsetting.egenkontoplan = True Then
                                        avi.text = "Fordran statligt stöd"
                                        avi.konto = hyresobjekt.Fastighet.Ägare.bokföringskonton.SST
                                    Else
                                        avi.text = "Fordran statligt stöd"
                                        avi.konto = progsetting.bokföringskonton.SST
                                    End If

                                    If progsetting.visaavidatum = True Then avi.text = avi.text & periodtext
                                    periodtext = ""

                                    avi.from = rs.Fields("TillFrom").Value
                                    avi.tom = rs.Fields("TillTom").Value
                                    ' Cleared before the same clamped label rules as for the
                                    ' add-on row are applied.
                                    avi.månad = ""

                                    If CDate(from).Year = CDate(tom).Year Then
                                        If avi.tom > tom Then
                                            If avi.from <= from Then
                                                avi.månad = cl.GörOmDatum(from, cl_skapa.Class1.Datumformat.ÅrMånadsdatum) & " - " & cl.GörOmDatum(tom, cl_skapa.Class1.Datumformat.ÅrMånadsdatum)
                                            Else
                                                avi.månad = cl.GörOmDatum(avi.from, cl_skapa.Class1.Datumformat.ÅrMånadsdatum) & " - " & cl.GörOmDatum(tom, cl_skapa.Class1.Datumformat.ÅrMånadsdatum)
                                            End If
                                        Else
                                            If avi.from <= from Then
                                                avi.månad = cl.GörOmDatum(from, cl_skapa.Class1.Datumformat.ÅrMånadsdatum) & " - " & cl.GörOmDatum(avi.tom, cl_skapa.Class1.Datumformat.ÅrMånadsdatum)
                                            Else
                                                avi.månad = cl.GörOmDatum(avi.from, cl_skapa.Class1.Datumformat.ÅrMånadsdatum) & " - " & cl.GörOmDatum(avi.tom, cl_skapa.Class1.Datumformat.ÅrMånadsdatum)
                                            End If
                                        End If
                                    Else
                                        If avi.tom < tom Then
                                            avi.månad = cl.GörOmDatum(from, cl_skapa.Class1.Datumformat.ååååmmdd) & " - " & cl.GörOmDatum(avi.tom, cl_skapa.Class1.Datumformat.ååååmmdd)
                                        Else
                                            avi.månad = cl.GörOmDatum(from, cl_skapa.Class1.Datumformat.ååååmmdd) & " - " & cl.GörOmDatum(tom, cl_skapa.Class1.Datumformat.ååååmmdd)
                                        End If
                                    End If


                                    avirader.Add(avi)
                                End If
                            End If
                        End If

                        ' This step runs only when progsetting.company equals one fixed name, and
                        ' only for add-ons that have an Indexuppräkning record.
                        If progsetting.company = "Företaget AB" Then
                            Dim rIndexuppräkning As ADODB.Recordset
                            Dim ip As New cl_skapa.indexuppräkning
                            'uppräkning av kontakabel i indexprogrammet
                            sql = "SELECT * FROM Indexuppräkning WHERE [Tilläggs-ID] = " & rs.Fields("Tilläggs-ID").Value & ";"
                            rIndexuppräkning = New ADODB.Recordset
                            rIndexuppräkning.Open(sql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            ' Without a record the add-on gets no index row, but the recordset is
                            ' still closed below.
                            If rIndexuppräkning.EOF = False Then
                                ' An add-on object is rebuilt from the current row so the index
                                ' calculation receives it as ip.tillägg.
                                Dim till As New cl_skapa.tillägg(New cl_skapa.Koder(rs.Fields("Namn").Value, rs.Fields("KodKonto").Value), rs.Fields("Tillfrom").Value, rs.Fields("Tilltom").Value, rs.Fields("Tillbelopp").Value, rs.Fields("TillMomssats").Value, "")
                                till.AvtalsID = avt.ID
                                till.Kod.KodID = rs.Fields("Kod-ID").Value
                                till.TillID = rs.Fields("Tilläggs-ID").Value
                                ip.bashyra = rIndexuppräkning.Fields("Bashyra").Value
                                ip.Typ = rIndexuppräkning.Fields("Typ").Value
                                ip.basår = rIndexuppräkning.Fields("Basår").Value
                                ip.basmånad = rIndexuppräkning.Fields("Basmånad").Value
                                ip.skillnad = rIndexuppräkning.Fields("Skillnad").Value
                                ip.procent = rIndexuppräkning.Fields("Procent").Value
                                ip.avrunda = rIndexuppräkning.Fields("Avrunda").Value
                                ' fårsänkas defaults to True and is overwritten only by a non-null
                                ' stored value.
                                ip.fårsänkas = True
                                If rIndexuppräkning.Fields("fårsänkas").Value Is DBNull.Value Then
                                Else
                                    ip.fårsänkas = rIndexuppräkning.Fields("fårsänkas").Value
                                End If
                                ip.avtal = Nothing
                                ip.tillägg = till
                                ip.tillår = ""
                                ip.from = rIndexuppräkning.Fields("From").Value
                                ' Without a stored end the index is treated as open-ended, using
                                ' the same marker the other dates use.
                                ip.tom = "____-__-__"
                                If rIndexuppräkning.Fields("Tillårochmånad").Value Is DBNull.Value Then
                                Else
                                    ip.tillår = rIndexuppräkning.Fields("Tillårochmånad").Value
                                End If
                                If rIndexuppräkning.Fields("Tom").Value Is DBNull.Value Then
                                Else
                                    ip.tom = rIndexuppräkning.Fields("Tom").Value
                                End If

                                till.index = ip
                                ' An index row is built only when the add-on's index ends after
                                ' the window start, compared as text.
                                If ip.tom > (ffrom.ToString) Or ip.tom = "____-___-__" Then
                                    avi = New Avisering.avirad
                                    avi.aviid = 0
                                    avi.ordning = 0
                                    avi.tillid = rs.Fields("Tilläggs-ID").Value
                                    avi.hoid = avt.Hyresobjekt.HyresobjektID

                                    Dim dfidx As New cyvovel.Class1
                                    dfidx.conn = connobj
                                    dfidx.progsettings = progsetting
                                    ' LäsKPI is called before Räknauttillägg on this calculator,
                                    ' which the contract-level index block above does not do.
                                    dfidx.LäsKPI()


                                    ' Evaluated at the window end and then prorated with
                                    ' avt.månader using the same four overlap cases and
                                    ' kommandeindex fallback as the contract index.
                                    månadsbelopp = dfidx.Räknauttillägg(till.index, ftom)
                                    If till.index.from > ffrom.ToString And till.index.from < ftom.ToString And (till.index.tom > ffrom.ToString And till.index.tom <= ftom.ToString And till.index.tom <> "____-__-__") Then
                                        dagdiff = CInt(DateAndTime.DateDiff(DateInterval.Day, CDate(till.index.from), CDate(till.index.tom)) + 1)
                                        periodbelopp = (månadsbelopp / avt.månader) * (dagdiff / (DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(ftom)) + 1))
                                    ElseIf till.index.from > ffrom.ToString And till.index.from < ftom.ToString And (till.index.tom > ftom.ToString Or till.index.tom = "____-__-__") Then
                                        dagdiff = CInt(DateAndTime.DateDiff(DateInterval.Day, CDate(till.index.from), CDate(ftom)) + 1)
                                        periodbelopp = (månadsbelopp / avt.månader) * (dagdiff / (DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(ftom)) + 1))
                                    ElseIf till.index.tom > ffrom.ToString And till.index.tom < ftom.ToString And till.index.tom <> "____-__-__" And till.index.from <= ffrom.ToString Then
                                        dagdiff = CInt(DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(till.index.tom)) + 1)
                                        periodbelopp = (månadsbelopp / avt.månader) * (dagdiff / (DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(ftom)) + 1))
                                    ElseIf (till.index.tom >= ftom.ToString Or till.index.tom = "____-__-__") And till.index.from <= ffrom.ToString Then
                                        periodbelopp = (månadsbelopp / avt.månader)
                                    Else
                                        tillå = False
                                        If Not till.kommandeindex Is Nothing Then
                                            'räkna nästa indextillägg om hyresperioden löper in i nästa indexjustering
                                            månadsbelopp = dfidx.Räknauttillägg(till.kommandeindex, ftom)
                                            If till.kommandeindex.from > ffrom.ToString And till.kommandeindex.from < ftom.ToString And ((till.kommandeindex.tom > ffrom.ToString And till.kommandeindex.tom <= ftom.ToString) And till.kommandeindex.tom <> "____-__-__") Then
                                                dagdiff = CInt(DateAndTime.DateDiff(DateInterval.Day, CDate(till.kommandeindex.from), CDate(till.kommandeindex.tom)) + 1)
                                                periodbelopp = (månadsbelopp / avt.månader) * (dagdiff / (DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(ftom)) + 1))
                                            ElseIf till.kommandeindex.from > ffrom.ToString And till.kommandeindex.from < ftom.ToString And (till.kommandeindex.tom > ftom.ToString Or till.kommandeindex.tom = "____-__-__") Then
                                                dagdiff = CInt(DateAndTime.DateDiff(DateInterval.Day, CDate(till.kommandeindex.from), CDate(ftom)) + 1)
                                                periodbelopp = (månadsbelopp / avt.månader) * (dagdiff / (DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(ftom)) + 1))
                                            ElseIf till.kommandeindex.tom > ffrom.ToString And till.kommandeindex.tom < ftom.ToString And till.kommandeindex.tom <> "____-__-__" And till.kommandeindex.from <= ffrom.ToString Then
                                                dagdiff = CInt(DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(till.kommandeindex.tom)) + 1)
                                                periodbelopp = (månadsbelopp / avt.månader) * (dagdiff / (DateAndTime.DateDiff(DateInterval.Day, CDate(ffrom), CDate(ftom)) + 1))
                                            ElseIf (till.kommandeindex.tom >= ftom.ToString Or till.kommandeindex.tom = "____-__-__") And till.kommandeindex.from <= ffrom.ToString Then
                                                periodbelopp = (månadsbelopp / avt.månader)
                                            Else
                                                tillå = True
                                            End If
                                        Else
                                            tillå = True
                                        End If
                                    End If
                                    ' The row uses the VAT rate and account of the first rent row
                                    ' and computes moms right away; the final loop recomputes it.
                                    If tillå = False Then
                                        månadsbelopp = periodbelopp

                                        avi.belopp = månadsbelopp
                                        avi.momssats = avir.momssats
                                        If avi.momssats > 0 Then
                                            avi.moms = månadsbelopp * (avi.momssats / 100)
                                        End If
                                        ' The label embeds the add-on's own text, so each indexed
                                        ' add-on gets its own index row.
                                        avi.text = "Index tillägg (" & tilläggstext & ")"
                                        avi.konto = avir.konto
                                        avi.from = rs.Fields("TillFrom").Value
                                        avi.tom = till.index.tom
                                        avi.månad = ""

                                        finns = False
                                        ' Only rows with a non-zero tillid and the same text are
                                        ' merged, which keeps them apart from the contract-level
                                        ' index rows whose tillid is 0.
                                        For Each rad As avirad In avirader
                                            If rad.tillid <> 0 And rad.text = avi.text Then
                                                finns = True
                                                rad.belopp = rad.belopp + månadsbelopp
                                                If rad.momssats > 0 Then
                                                    rad.moms = rad.moms + (månadsbelopp * (rad.momssats / 100))
                                                End If
                                                Exit For
                                            End If
                                        Next
                                        If finns = False Then
                                            avirader.Add(avi)
                                        End If
                                    End If
                                End If
                            End If
                            ' The index recordset is closed for each add-on row, only on the path
                            ' where it was opened.
                            rIndexuppräkning.Close()
                        End If
                        rs.MoveNext()
                    End While
                    rs.Close()
                    rs = Nothing
                End If

                ' The next window starts the day after the current end. For example, ftom
                ' 2024-01-31 gives ffrom 2024-02-01 and ftom 2024-02-29.
                ffrom = CDate(ftom).AddDays(1)
                ftom = CDate(ffrom).AddMonths(1).AddDays(-1)
            End While
            ' After all windows, VAT and state-support amounts are rounded once over the summed
            ' totals rather than per window.
            For Each avirr As avirad In avirader
                If avirr.momssats > 0 Then
                    If avirr.belopp > 0 Then
                        ' Rounds half away from zero to whole units: belopp 1234 at 25 gives
                        ' 308.5, and Fix(309.0) = 309; for -1234 it gives Fix(-309.0) = -309. Rows
                        ' with belopp 0 keep the moms they already had.
                        avirr.moms = Fix((avirr.belopp * avirr.momssats / 100) + 0.5)
                    ElseIf avirr.belopp < 0 Then
                        avirr.moms = Fix((avirr.belopp * avirr.momssats / 100) - 0.5)
                    End If
                    ' A state-support row (True converts to -1) never shows belopp, and its
                    ' support amount is rounded the same way as VAT.
                    If CInt(avirr.statligtstöd) = -1 Then
                        avirr.belopp = 0
                        If avirr.statligtstödbelopp >= 0 Then
                            avirr.statligtstödbelopp = Fix(avirr.statligtstödbelopp + 0.5)
                        Else
                            avirr.statligtstödbelopp = Fix(avirr.statligtstödbelopp - 0.5)
                        End If

                    End If
                Else
                    ' Rows without VAT get the same state-support rounding, so it applies whatever
                    ' the rate.
                    If CInt(avirr.statligtstöd) = -1 Then
                        avirr.belopp = 0
                        If avirr.statligtstödbelopp >= 0 Then
                            avirr.statligtstödbelopp = Fix(avirr.statligtstödbelopp + 0.5)
                        Else
                            avirr.statligtstödbelopp = Fix(avirr.statligtstödbelopp - 0.5)
                        End If
                    End If
                End If
                ' A non-empty contract period label replaces every row's månad, including the
                ' labels built per row above.
                If avtalsperiod <> "" Then
                    avirr.månad = avtalsperiod
                End If
            Next
            ' Returns every row built over all windows, including merged ones.
            Return avirader
        Catch ex As Exception
            ' Any failure in the loop or the queries ends up here; the rows built so far are
            ' dropped and the caller receives Nothing.
            Dim crlf As String = vbCrLf
            ' State is a bit mask, so the open bit is tested before Close; a recordset that was
            ' already closed is left alone.
            If Not rs Is Nothing AndAlso (rs.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then rs.Close()
            rs = Nothing
            rs2 = Nothing
            MsgBox("Fel vid beräkning av avier." & crlf & crlf & _
                  ex.Message, MsgBoxStyle.Critical, "Fel")
            ' Leaves the Try without returning a value, so the function ends with its default
            ' result of Nothing.
            Exit Try
        End Try
    End Function

End Class
