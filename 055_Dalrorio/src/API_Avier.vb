' Builds the batch of rent notices for one stored notice. It reads leases, lease rows and
' supplements through ADODB and turns them into notice rows with day-prorated amounts, VAT and
' state-subsidy offsets. BeräknaAvi first fixes a date window from the requested notice, then
' gathers the lease/object pairs co-billed with it. For each pair it walks the window step by
' step, looks up the stored notice for each step and builds an avi from either Aviseratom rows or
' its own rent, index, percentage and supplement rows. Finished notices are sorted into three
' lists, merged, topped up with co-billed totals, rounded and returned through the module-level
' MyAviBatch. Dates are compared as text throughout, so the code relies on year-first yyyy-MM-dd
' strings.
Imports ADODB
Imports Avisering
Imports cl_skapa

Partial Module API

#Region "BeräknaAvier() Ny december 2020"

    ''' <summary>
    ''' Skapar aviseringen för en period.
    ''' </summary>
    Public Function BeräknaAvi(aviID As Long, Optional originalavi As Boolean = False) As Avisering.Avibatch

        Dim sql As String = ""
        ' rs walks the lease rows of one period, while rs2 serves in turn the stored-notice lookup
        ' and the two supplement queries.
        Dim rs As ADODB.Recordset
        Dim rs2 As ADODB.Recordset
        Dim avDatum As Date
        Dim Tomdatum As Date
        Dim conn As ADODB.Connection
        Dim hgid As Long
        Dim avtalid As Long
        ' Set to True when an amount does not overlap the current period, so that its row is left
        ' out; each amount block sets or resets it before use.
        Dim ESer As Boolean
        ' Rows of the notice being built; it is replaced by a new list at the start of every
        ' period and again when a lease's notice is set up.
        Dim aviradlista As aviradColl
        ' The row under construction; the monthly rent row stays here across all rows of one lease
        ' so their prorated shares add up in one line.
        Dim avirad As Avisering.avirad
        Dim antal As Integer
        Dim aktKategori As Kategori
        ' Scratch amount reused for index, percentage and supplement shares and, at the end, for a
        ' running total during rounding.
        Dim inde As Double
        ' Notices that match neither the annex rule nor the separate-address rule; after the final
        ' merge it is the list that is returned.
        Dim AviBatchColl As New AviCollection
        Dim Hg As hyresgäst
        Dim ho As hyresobjekt
        Dim Avtalet As avtal
        Dim fast As Fastägare
        Dim extra_clx As New Avisering.Class1
        Dim resdatum As Date
        ' Reused as an "already present" flag: first for a lease already in colI, later for a
        ' supplement already in the row list.
        Dim merering As Boolean
        Dim beräknatbelopp As Double
        Dim ocr_nr As String = ""
        Dim redanAviserat As String = ""
        Dim nyrad As String = vbCrLf
        Dim AviChecker As Boolean
        Dim accumulateOCRNumber As Boolean
        Dim accumulateting As Integer
        ' Cleared for each lease/object pair and only tested further down, never assigned, so each
        ' finished monthly notice reaches the routing step.
        Dim avi_av_datum As avi
        Dim skippaesk As String = "" 'Skippa avier som redan skrivits ut
        Dim aviText As String
        Dim index_j As String = ""
        Dim visbrev As Boolean = False
        Dim aviradpage As aviradColl
        ' Lease/object pairs to bill, as AviAvtHO items with hoid and avtid.
        Dim colI As Collection
        Dim AviAvtalHO As AviAvtHO
        Dim addAviAvtalHO As AviAvtHO
        Dim daggar() As String
        Dim delbrev As Boolean = False ' styr avi med meddelande om autogiro
        Dim hyrfri As Boolean = False
        Dim antalhyresfria As Integer = 0
        Dim bestadebiteringförperiod As Double = 0
        Dim datumtext As String = ""
        Dim periodtext As String = ""
        Dim adat As String = ""
        ' Chooses routing of finished notices: 1 or 3 sends leases with a solrania to
        ' annexHyreshusAcc, 2 or 3 sends leases with a non-blank Aviadress to aviadressColl. This
        ' function assigns it only 0 or 1.
        Dim visaavindatumfram As Integer = 0
        Dim kolla_ut_periodtexter As Boolean = False
        Dim av_datum As avi
        Dim samAviColl As New AviColl
        ' Notices for leases with a solrania; at the end this list becomes the head of the merged
        ' result.
        Dim annexHyreshusAcc As New AviCollection
        ' Notices for leases with their own notice address; merged after the annex notices and
        ' before the ordinary ones.
        Dim aviadressColl As New AviCollection
        Dim skapa_clx As New cl_skapa.Class1
        ' Window start and end as yyyy-MM-dd text; the period loop stops once the step date passes
        ' avtSlutt.
        Dim avtstart As String = ""
        Dim avtSlutt As String = ""
        Dim avisätt As String = ""
        ' The requested notice; its batch, template, period label, due date and lease interval
        ' drive the whole run, including the co-billed leases.
        Dim varSamAviObjekt As avi = Nothing
        Dim merperiod As Boolean
        Dim ffnyttår As Boolean
        Dim adressrad As String
        ' The rent row of the lease just completed; the index and percentage rows copy its VAT
        ' rate and account.
        Dim Aviradkopia As avirad
        Dim Aviradsista As avirad

        ' Only versions above 1 get annex routing, rent-free handling and co-billed leases; with 0
        ' every notice lands in AviBatchColl.
        If DalrorioMDI.progsetting.stegversion > 1 Then visaavindatumfram = 1

        ' Loads the requested notice with its lease, rental object and owner through
        ' API_Avier_GetObjektFromID.
        varSamAviObjekt = API_Avier_GetObjektFromID(aviID, True)

        ' The lease's interval name (Månadsvis, Kvartalsvis, Halvårsvis or Årsvis in the tests
        ' below) decides the window here and the step size of the period loop for every pair.
        varSamAviObjekt.avisätt = varSamAviObjekt.avtal.Avisätt.Namn
        avisätt = varSamAviObjekt.avisätt

        'Kollar om originalavin ska uppdateras
        If originalavi = True Then
            ' When the original notice is rebuilt, the outstanding balance goes back to the full
            ' amount and the paid date back to the no-date marker ____-__-__, so the notice reads
            ' as unpaid; each period's stored notice gets the same treatment below.
            varSamAviObjekt.rest = varSamAviObjekt.belopp
            varSamAviObjekt.fullbetald = "____-__-__"
        End If

        ' The program's single shared connection is also handed to the helper that later creates
        ' OCR references.
        conn = DalrorioMDI.connobj
        extra_clx.conn = DalrorioMDI.connobj
        extra_clx.progsetting = DalrorioMDI.progsetting

        ocr_nr = varSamAviObjekt.nr

        ' MyAviBatch is module-level state and is replaced on every call; this is the object
        ' returned at the end when at least one notice was built.
        MyAviBatch = New Avisering.Avibatch
        MyAviBatch.avier = New Avisering.AviCollection

        Dim avi_ID As Long = 0

        ' adat is the notice start date reformatted by GörOmDatum; it is stamped as månad on rent,
        ' index and percentage rows, and on supplement rows of a completed previous lease.
        adat = skapa_clx.GörOmDatum(varSamAviObjekt.from, cl_skapa.Class1.Datumformat.année_månad_datum)

        ' The requested notice's own pair goes in first, which the totalling step at the end
        ' relies on when it takes the first entry as the main rental object.
        colI = New Collection
        AviAvtalHO = New AviAvtHO
        AviAvtalHO.hoid = varSamAviObjekt.hyresobjekt.HyresobjektID
        AviAvtalHO.avtid = varSamAviObjekt.avtal.ID
        colI.Add(AviAvtalHO)

        ' Monthly notices on template 2 or 3 widen the window to the whole calendar quarter around
        ' the notice, so one run produces every month of that quarter. Example: a notice from
        ' 2021-05-15 gives 2021-04-01 to 2021-06-30.
        If (varSamAviObjekt.avimall = 2 Or varSamAviObjekt.avimall = 3) And varSamAviObjekt.avisätt = "Månadsvis" Then
            ' Text comparison orders these dates correctly only because they are year-first; a
            ' notice starting 2021-03-10 is below 2021-04-01 and falls into the first quarter.
            If varSamAviObjekt.from < CStr(CDate(varSamAviObjekt.from).Year) & "-04-01" Then  ' första kvartalet
                avtstart = CStr(CDate(varSamAviObjekt.from).Year) & "-01-01"
                avtSlutt = CStr(CDate(varSamAviObjekt.from).Year) & "-03-31"
                If varSamAviObjekt.avtal.From > avtstart Then
                    ' A lease that starts inside the quarter moves the window start to the first
                    ' of its start month. For lease From 2021-05-10, the first 8 characters are
                    ' 2021-05-, so the start becomes 2021-05-01 and April is skipped.
                    avtstart = varSamAviObjekt.avtal.From.Substring(0, 8) & "01"
                End If
            ElseIf varSamAviObjekt.from < CStr(CDate(varSamAviObjekt.from).Year) & "-07-01" Then  ' andra kvartalet
                avtstart = CStr(CDate(varSamAviObjekt.from).Year) & "-04-01"
                avtSlutt = CStr(CDate(varSamAviObjekt.from).Year) & "-06-30"
                If varSamAviObjekt.avtal.From > avtstart Then
                    avtstart = varSamAviObjekt.avtal.From.Substring(0, 8) & "01"
                End If
            ElseIf varSamAviObjekt.from < CStr(CDate(varSamAviObjekt.from).Year) & "-10-01" Then   ' tredje kvartalet
                avtstart = CStr(CDate(varSamAviObjekt.from).Year) & "-07-01"
                avtSlutt = CStr(CDate(varSamAviObjekt.from).Year) & "-09-30"
                If varSamAviObjekt.avtal.From > avtstart Then
                    avtstart = varSamAviObjekt.avtal.From.Substring(0, 8) & "01"
                End If
            Else
                avtstart = CStr(CDate(varSamAviObjekt.from).Year) & "-10-01" ' sista kvartalet
                avtSlutt = CStr(CDate(varSamAviObjekt.from).Year) & "-12-31"
                If varSamAviObjekt.avtal.From > avtstart Then
                    avtstart = varSamAviObjekt.avtal.From.Substring(0, 8) & "01"
                End If
            End If
        Else
            ' Other templates and intervals use the requested notice's own from and to dates as
            ' the window.
            avtstart = CStr(varSamAviObjekt.from)
            avtSlutt = CStr(varSamAviObjekt.tom)
        End If


        ' Supplement notices never pull in other leases; only ordinary notices on versions above 1
        ' look for notices co-billed with this one.
        If DalrorioMDI.progsetting.stegversion > 1 And varSamAviObjekt.Tilläggsavi = False Then
            'Läser och lägger till ytterligare hyresobjekt och avtal i samma fastighet

            Dim rsx As ADODB.Recordset = Nothing

            ' Self-join of Avier: an Avier_1 row points at an Avier row through Samaviseradmed, so
            ' each result is a notice co-billed with one of this lease's notices. Expr2 and Expr3
            ' carry the co-billed lease and rental object.
            sql = "SELECT Avier.[Avi-ID], Avier.[Avtals-ID], Avtal.[Hyresobjekt-ID], Avier_1.[Avi-ID] AS Expr1, Avier_1.[Avtals-ID] AS Expr2, Avtal_1.[Hyresobjekt-ID] AS Expr3"
            sql = sql & " FROM ((Avier INNER JOIN Avier AS Avier_1 ON Avier.[Avi-ID] = Avier_1.Samaviseradmed) INNER JOIN"
            sql = sql & " Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Avtal AS Avtal_1 ON Avier_1.[Avtals-ID] = Avtal_1.[Avtals-ID]"
            If varSamAviObjekt.avimall = 2 Or varSamAviObjekt.avimall = 3 Then
                ' For templates 2 and 3 any notice of this lease in the window and batch counts;
                ' the dates are placed into the SQL text as they stand, so they must match the
                ' stored text format.
                sql = sql & " WHERE (Avier.[Avtals-ID] = " & AviAvtalHO.avtid & " AND (Avier.[From] >= '" & avtstart & "' and Avier.[From] <= '" & avtSlutt & "') AND Avier.batch = " & varSamAviObjekt.batch & ")"
            Else  ' avimall 4
                ' Other templates only match a notice that starts on exactly the requested date.
                sql = sql & " WHERE (Avier.[Avtals-ID] = " & AviAvtalHO.avtid & " AND Avier.[From] = '" & varSamAviObjekt.from & "' AND Avier.batch = " & varSamAviObjekt.batch & ")"
            End If

            rsx = New ADODB.Recordset
            rsx.Open(sql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            If rsx.EOF = False Then
                Do While Not rsx.EOF

                    ' Duplicates are dropped by lease ID. A lease co-billed in each of three
                    ' months returns three rows but enters colI once, and the period loop then
                    ' visits each month for it.
                    merering = False
                    For Each befintligAviAvtalHO As AviAvtHO In colI
                        If befintligAviAvtalHO.avtid = rsx.Fields("Expr2").Value Then
                            merering = True
                            Exit For
                        End If
                    Next
                    If merering = False Then
                        ' Lägger till ytterligare hyresobjekt och avtalsid i kollektionen
                        addAviAvtalHO = New AviAvtHO
                        addAviAvtalHO.hoid = rsx.Fields("Expr3").Value
                        addAviAvtalHO.avtid = rsx.Fields("Expr2").Value
                        colI.Add(addAviAvtalHO)
                    End If

                    rsx.MoveNext()
                Loop
            End If

            rsx.Close()
            rsx = Nothing
            Dim lågen As Boolean = False
        End If

        ' Each pair is processed on its own; the state below is reset so nothing from the previous
        ' pair carries into its first period.
        For Each AviAvtalHO In colI

            hgid = 0
            avtalid = 0
            AviChecker = False
            avi_av_datum = Nothing

            ' The dates derived from ffdatum here are replaced two lines down by the window start.
            avDatum = CDate(varSamAviObjekt.ffdatum)

            avDatum = DateAdd(DateInterval.Day, 1, avDatum)
            Tomdatum = DateAdd(DateInterval.Month, 1, avDatum)
            Tomdatum = DateAdd(DateInterval.Day, -1, Tomdatum)

            ' The first step of every pair starts at the window start, not at the requested
            ' notice's own start.
            avDatum = CDate(avtstart) ' DATUM FÖR FÖRSTA AVIN

            ' Monthly notices cover one calendar month from avDatum, for example 2021-04-01 to
            ' 2021-04-30. Other intervals take the window end as the end of the first step.
            If varSamAviObjekt.avisätt = "Månadsvis" Then       ' avimall 2 eller 3
                Tomdatum = avDatum.AddMonths(1).AddDays(-1)
            Else
                Tomdatum = CDate(avtSlutt) ' kvartal, halvår, helår
            End If

            ' One pass per step inside the window. Each pass looks up the stored notice for
            ' avDatum and, if one exists, builds its avi.
            Do
                hgid = 0
                ' Fresh row list for the step; rows collect here until the notice is routed.
                aviradlista = New aviradColl

                ' Kontrollerar om det finns fler avier för samma avtals id och period
                Dim SamavtalsradAviobjekt As avi
                ' Looks up the stored notice for this lease, batch and start date. Supplement
                ' notices are ignored unless the requested notice is one, which is then looked up
                ' itself. When there is none, the period produces no notice.
                sql = "SELECT Avier.[Avtals-ID], Avier.[From], Avier.Tom, Avier.[Avi-ID]"
                sql = sql & " FROM Avier WHERE (((Avier.[Avtals-ID])=" & AviAvtalHO.avtid & ") AND ((Avier.batch)=" & varSamAviObjekt.batch & ") AND ((Avier.[From])='" & avDatum & "') AND " & If(varSamAviObjekt.Tilläggsavi, "((Avier.[Avi-ID])=" & varSamAviObjekt.id & ")", "((Avier.Tilläggsavi)=0)") & ");"

                rs2 = New ADODB.Recordset
                rs2.Open(sql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                If rs2.EOF = False Then
                    ' The stored notice found supplies the id, number, balance and start date that
                    ' the built avi takes over.
                    SamavtalsradAviobjekt = API_Avier_GetObjektFromID(CLng(rs2.Fields("Avi-ID").Value), True)

                    If originalavi = True Then
                        SamavtalsradAviobjekt.rest = SamavtalsradAviobjekt.belopp
                        SamavtalsradAviobjekt.fullbetald = "____-__-__"
                    End If
                Else
                    ' Without a stored notice, the rest of the pass does no work, so months with
                    ' no stored notice are left out of the batch.
                    SamavtalsradAviobjekt = Nothing
                End If
                rs2.Close()
                rs2 = Nothing

                If SamavtalsradAviobjekt Is Nothing = False Then

                    ' Avier för första datum i perioden, kontrollerar tillägg, indextillägg och procentuella tillägg

                    sql = "SELECT Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtal.Månader, Avtal.Aviadress, Avtal.Avisätt, Avtal.[Hyresgäst-ID], Avtalsrader.Fromdatum, Avtalsrader.Tomdatum, Avtalsrader.Belopp, Avtalsrader.Moms, Avtalsrader.Momssats, Avtalsrader.Textpåavi, Avtal.bgpg, Hyresgäster.Namn, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort, Fastigheter.Kst, Fastighetsägare.Bolag"
                    sql = sql & " FROM ((((((Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) LEFT JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) LEFT JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN Avtalsrader ON Avtal.[Avtals-ID] = Avtalsrader.[Avtals-ID]"
                    ' Only lease rows that overlap the period, for a lease that is itself active
                    ' in it, are returned; ____-__-__ stands for an open end. For period
                    ' 2021-03-01..2021-03-31, a row from 2020-01-01 with an open end and a row
                    ' ending 2021-03-15 both match, but a row ending 2021-02-28 does not.
                    sql = sql & " WHERE (((Avtal.[Avtals-ID])=" & AviAvtalHO.avtid & ") AND ((Avtalsrader.Fromdatum)<='" & Tomdatum.ToShortDateString & "') AND ((Avtalsrader.Tomdatum)>='" & avDatum.ToShortDateString & "' Or (Avtalsrader.Tomdatum)='____-__-__') AND ((Avtal.Fromdatum)<='" & Tomdatum.ToShortDateString & "') AND ((Avtal.Tomdatum)>='" & avDatum.ToShortDateString & "' Or (Avtal.Tomdatum)='____-__-__'))"
                    ' The order matters: rows of one lease are summed into one rent row in this
                    ' order, and the last row's end date is kept on it.
                    sql = sql & " ORDER BY Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtalsrader.Fromdatum;"

                    rs = New ADODB.Recordset
                    rs.Open(sql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                    ' Each row either starts a new lease's notice, when its lease ID differs from
                    ' hgid, or adds its prorated share to the current rent row.
                    Do While Not rs.EOF
                        AviChecker = False

                        If AviChecker = False Then

                            ' textpåavin 20200813
                            periodtext = ""
                            ' A row's own notice text replaces the generated rent text further
                            ' down; DBNull keeps the generated text.
                            If Not rs.Fields("Textpåavi").Value Is DBNull.Value Then
                                periodtext = rs.Fields("Textpåavi").Value
                            End If

                            ' hgid holds the lease ID of the previous row and is 0 at the start of
                            ' each step, so the first row of a step always enters here.
                            If rs.Fields("Avtals-ID").Value <> hgid Then
                                adressrad = ""
                                If Not rs.Fields("Aviadress").Value Is DBNull.Value Then
                                    adressrad = rs.Fields("Aviadress").Value
                                End If
                                ' When an earlier lease is pending, its notice is completed first.
                                ' That means its rent row, index row, percentage row and
                                ' supplements, then routing, all before the new lease is set up.
                                If hgid <> 0 Then

                                    'Kollar om det finns en avirad att indexuppräkna
                                    If Not avirad Is Nothing Then
                                        ' The pending rent row is added; Aviradkopia keeps it so
                                        ' the index and percentage rows can copy its VAT rate and
                                        ' account.
                                        aviradlista.Add(avirad)
                                    End If
                                    Aviradkopia = avirad


                                    ' An index row is built only for ordinary notices whose lease
                                    ' has an index clause. ESer turns True when no part of the
                                    ' index falls into the period, and the row is then dropped.
                                    If Not Avtalet.index Is Nothing And SamavtalsradAviobjekt.Tilläggsavi = False Then

                                        ESer = False ' ändras till true vid differens

                                        avirad = New avirad
                                        avirad.aviid = SamavtalsradAviobjekt.id
                                        avirad.ordning = 0
                                        avirad.tillid = 0
                                        avirad.hoid = Avtalet.Hyresobjekt.HyresobjektID

                                        Dim extraindex As New cyvovel.Class1
                                        extraindex.conn = DalrorioMDI.connobj
                                        extraindex.progsettings = DalrorioMDI.progsetting
                                        extraindex.LäsKPI()
                                        ' Räknauttillägg is called after the KPI figures are
                                        ' loaded, for the period end; its result is divided by the
                                        ' row's Månader value and prorated by days below.
                                        inde = extraindex.Räknauttillägg(Avtalet.index, Tomdatum.ToShortDateString)

                                        ' Four overlap cases are tested in order: the index starts
                                        ' and ends inside the period, starts inside and runs on,
                                        ' ends inside after starting earlier, or covers the whole
                                        ' period. Partial cases charge days over the day number of
                                        ' the period end.
                                        If Avtalet.index.from > avDatum.ToShortDateString And Avtalet.index.from < Tomdatum.ToShortDateString And (Avtalet.index.tom > avDatum.ToShortDateString And Avtalet.index.tom < Tomdatum.ToShortDateString And Avtalet.index.tom <> "____-__-__") Then
                                            'index startar i aktuell avisperiod och slutar i samma period
                                            antal = DateDiff(DateInterval.Day, CDate(Avtalet.index.from), CDate(Avtalet.index.tom)) + 1
                                            ' Val of characters 8 and 9 of the period end is its
                                            ' day number, which for a month-end Tomdatum is the
                                            ' number of days in the month; 2021-03-31 gives 31.
                                            beräknatbelopp = inde / rs.Fields("Månader").Value * (antal / Val(Tomdatum.ToString.Substring(8, 2)))

                                        ElseIf Avtalet.index.from > avDatum.ToShortDateString And Avtalet.index.from < Tomdatum.ToShortDateString And (Avtalet.index.tom > Tomdatum.ToShortDateString Or Avtalet.index.tom = "____-__-__") Then
                                            'index startar i aktuell avisperiod och slutar efter aktuell periods slut
                                            antal = DateDiff(DateInterval.Day, CDate(Avtalet.index.from), Tomdatum) + 1
                                            ' Example: amount 1200, Månader 12, index from
                                            ' 2021-03-11 with an open end, period ending
                                            ' 2021-03-31. That gives 21 days, so 100 * 21 / 31 =
                                            ' 67.74.
                                            beräknatbelopp = inde / rs.Fields("Månader").Value * (antal / Val(Tomdatum.ToString.Substring(8, 2)))

                                        ElseIf Avtalet.index.tom > avDatum.ToShortDateString And Avtalet.index.tom < Tomdatum.ToShortDateString And Avtalet.index.tom <> "____-__-__" And Avtalet.index.from <= avDatum.ToShortDateString Then
                                            'index upphör i aktuell period men startade tidigare
                                            antal = DateDiff(DateInterval.Day, avDatum, CDate(Avtalet.index.tom)) + 1
                                            beräknatbelopp = inde / rs.Fields("Månader").Value * (antal / Val(Tomdatum.ToString.Substring(8, 2)))

                                        ElseIf (Avtalet.index.tom >= Tomdatum.ToShortDateString Or Avtalet.index.tom = "____-__-__") And Avtalet.index.from <= avDatum.ToShortDateString Then
                                            'Hela indexändringen inom aktuell period
                                            beräknatbelopp = inde / rs.Fields("Månader").Value

                                        Else
                                            'index upphör innan aktuell period eller startar senare
                                            ESer = False
                                            ' When the current index does not touch the period, an
                                            ' upcoming index (kommandeindex) is tried with the
                                            ' same four cases, provided the lease has not ended
                                            ' before the period start.
                                            If Avtalet.kommandeindex Is Nothing = False And (Avtalet.Tom > avDatum.ToShortDateString Or Avtalet.Tom = "____-___-__") Then
                                                'Kommande hyreshöjning
                                                inde = extraindex.Räknauttillägg(Avtalet.kommandeindex, Tomdatum.ToShortDateString)
                                                If Avtalet.kommandeindex.from > avDatum.ToShortDateString And Avtalet.kommandeindex.from < Tomdatum.ToShortDateString And (Avtalet.kommandeindex.tom > avDatum.ToShortDateString And Avtalet.kommandeindex.tom < Tomdatum.ToShortDateString And Avtalet.kommandeindex.tom <> "____-__-__") Then
                                                    antal = DateDiff(DateInterval.Day, CDate(Avtalet.kommandeindex.from), CDate(Avtalet.kommandeindex.tom)) + 1
                                                    beräknatbelopp = inde / rs.Fields("Månader").Value * (antal / Val(Tomdatum.ToString.Substring(8, 2)))

                                                ElseIf Avtalet.kommandeindex.from > avDatum.ToShortDateString And Avtalet.kommandeindex.from < Tomdatum.ToShortDateString And (Avtalet.kommandeindex.tom > Tomdatum.ToShortDateString Or Avtalet.kommandeindex.tom = "____-__-__") Then
                                                    antal = DateDiff(DateInterval.Day, CDate(Avtalet.kommandeindex.from), Tomdatum) + 1
                                                    beräknatbelopp = inde / rs.Fields("Månader").Value * (antal / Val(Tomdatum.ToString.Substring(8, 2)))

                                                ElseIf Avtalet.kommandeindex.tom > avDatum.ToShortDateString And Avtalet.kommandeindex.tom < Tomdatum.ToShortDateString And Avtalet.kommandeindex.tom <> "____-__-__" And Avtalet.kommandeindex.from <= avDatum.ToShortDateString Then
                                                    antal = DateDiff(DateInterval.Day, avDatum, CDate(Avtalet.kommandeindex.tom)) + 1
                                                    beräknatbelopp = inde / rs.Fields("Månader").Value * (antal / Val(Tomdatum.ToString.Substring(8, 2)))

                                                ElseIf (Avtalet.kommandeindex.tom > Tomdatum.ToShortDateString Or Avtalet.kommandeindex.tom = "____-__-__") And Avtalet.kommandeindex.from <= avDatum.ToShortDateString Then
                                                    beräknatbelopp = inde / rs.Fields("Månader").Value

                                                Else
                                                    ESer = True
                                                End If
                                            Else
                                                ESer = True
                                            End If
                                        End If

                                        ' The row keeps the lease start as from and the index end
                                        ' as tom, and it is stamped with adat like the rent row.
                                        If ESer = False Then
                                            avirad.belopp = beräknatbelopp
                                            avirad.momssats = Aviradkopia.momssats
                                            If avirad.momssats > 0 Then avirad.moms = beräknatbelopp * (avirad.momssats / 100)
                                            avirad.text = "Index tillägg"
                                            avirad.konto = Aviradkopia.konto
                                            avirad.text = "Index tillägg"
                                            avirad.from = Avtalet.From
                                            avirad.tom = Avtalet.index.tom
                                            avirad.månad = adat
                                            aviradlista.Add(avirad)
                                        End If
                                    End If

                                    'Tillägg procentuell uppräkning

                                    If Not Avtalet.procuppr Is Nothing And SamavtalsradAviobjekt.Tilläggsavi = False Then
                                        ' The percentage increase row calls Räknautprocenttillägg
                                        ' with today's date here. The overlap cases then use the
                                        ' lease's own from and to dates, with the lease's månader
                                        ' as divisor.
                                        ESer = False

                                        avirad = New avirad
                                        avirad.aviid = SamavtalsradAviobjekt.id
                                        avirad.ordning = 0
                                        avirad.tillid = 0
                                        avirad.hoid = Avtalet.Hyresobjekt.HyresobjektID
                                        Dim extraindex As New cyvovel.Class1
                                        extraindex.conn = DalrorioMDI.connobj
                                        inde = extraindex.Räknautprocenttillägg(Avtalet, Now.ToShortDateString)

                                        If Avtalet.From > avDatum.ToString And Avtalet.From < Tomdatum.ToString And (Avtalet.Tom > avDatum.ToString And Avtalet.Tom < Tomdatum.ToString And Avtalet.Tom <> "____-__-__") Then
                                            'Hyreshöjning startar och slutar i aktuell avisperiod
                                            antal = DateDiff(DateInterval.Day, CDate(Avtalet.From), CDate(Avtalet.Tom)) + 1
                                            beräknatbelopp = inde / Avtalet.månader * (antal / Val(Tomdatum.ToString.Substring(8, 2)))

                                        ElseIf Avtalet.From > avDatum.ToString And Avtalet.From < Tomdatum.ToString And (Avtalet.Tom > Tomdatum.ToString Or Avtalet.Tom = "____-__-__") Then
                                            'Hyreshöjning startar i aktuell avisperiod och slutar efter aktuell periods slut
                                            antal = DateDiff(DateInterval.Day, CDate(Avtalet.From), Tomdatum) + 1
                                            beräknatbelopp = inde / Avtalet.månader * (antal / Val(Tomdatum.ToString.Substring(8, 2)))

                                        ElseIf Avtalet.Tom > avDatum.ToString And Avtalet.Tom < Tomdatum.ToString And Avtalet.Tom <> "____-__-__" And Avtalet.From <= avDatum.ToString Then
                                            'Hyreshöjning upphör i aktuell period men startade tidigare
                                            antal = DateDiff(DateInterval.Day, avDatum, CDate(Avtalet.Tom)) + 1
                                            beräknatbelopp = inde / Avtalet.månader * (antal / Val(Tomdatum.ToString.Substring(8, 2)))

                                        ElseIf (Avtalet.Tom >= Tomdatum.ToString Or Avtalet.Tom = "____-__-__") And Avtalet.From <= avDatum.ToString Then
                                            'Hela höjningen inom aktuell period
                                            beräknatbelopp = inde / Avtalet.månader

                                        Else
                                            'Hyreshöjning upphör innan aktuell period eller startar senare
                                            ESer = True
                                        End If

                                        If ESer = False Then
                                            inde = beräknatbelopp
                                            avirad.belopp = inde
                                            avirad.momssats = Aviradkopia.momssats
                                            If avirad.momssats > 0 Then avirad.moms = inde * (avirad.momssats / 100)
                                            avirad.text = "Procentuellt tillägg"
                                            avirad.konto = Aviradkopia.konto
                                            avirad.from = Avtalet.From
                                            avirad.tom = Avtalet.procuppr.höjdatum
                                            avirad.månad = adat
                                            aviradlista.Add(avirad)
                                        End If
                                    End If

                                    'Tillägg

                                    sql = "SELECT Avtal.[Avtals-ID], Tillägg.[Tilläggs-ID], Tillägg.Fromdatum AS TillFrom, Tillägg.Tomdatum AS TillTom, Tillägg.Belopp AS Tillbelopp, Tillägg.Momssats AS TillMomssats, Tillägg.Text, Tillägg.Textpåavi, Tillägg.Konto AS TillKonto, Tillägg.Ordningstal, Tillägg.Engångsbelopp, Tillägg.period, Tillägg.statligtstöd"
                                    ' The conditions on Tillägg columns below drop the unmatched
                                    ' LEFT JOIN rows, so only leases with a matching supplement
                                    ' return rows.
                                    sql = sql & " FROM Avtal LEFT JOIN Tillägg ON Avtal.[Avtals-ID] = Tillägg.[Avtals-ID]"

                                    If varSamAviObjekt.Tilläggsavi = True Then
                                        ' A supplement notice takes only supplements tied to it
                                        ' through Tilläggsavi-ID; an ordinary notice takes those
                                        ' with Tilläggsavi-ID 0. Ordering by start date, then
                                        ' Ordningstal, puts an older version of a supplement
                                        ' before its rewrite.
                                        sql = sql & " WHERE (((Avtal.[Avtals-ID])=" & hgid & ") AND ((Tillägg.[Tilläggsavi-ID])=" & varSamAviObjekt.id & ") AND ((Tillägg.Fromdatum)<='" & Tomdatum.ToShortDateString & "') AND ((Tillägg.Tomdatum)>='" & avDatum.ToShortDateString & "' Or (Tillägg.Tomdatum)='____-__-__'))"
                                    Else
                                        sql = sql & " WHERE (((Avtal.[Avtals-ID])=" & hgid & ") AND ((Tillägg.[Tilläggsavi-ID])=0) AND ((Tillägg.Fromdatum)<='" & Tomdatum.ToShortDateString & "') AND ((Tillägg.Tomdatum)>='" & avDatum.ToShortDateString & "' Or (Tillägg.Tomdatum)='____-__-__'))"
                                    End If

                                    sql = sql & " ORDER BY Avtal.[Avtals-ID], Tillägg.Fromdatum, Tillägg.Ordningstal;"

                                    rs2 = New ADODB.Recordset
                                    rs2.Open(sql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                                    ' Each supplement either merges into a row with the same
                                    ' Tilläggs-ID already in aviradlista or becomes a new row.
                                    Do While Not rs2.EOF
                                        'Kollar om textpåavin finns för tillägget
                                        periodtext = ""
                                        If Not rs2.Fields("Textpåavi").Value Is DBNull.Value Then
                                            periodtext = rs2.Fields("Textpåavi").Value
                                        End If
                                        datumtext = ""

                                        ' Same ID and same start date means this exact supplement
                                        ' version is already on the notice, so the record is
                                        ' ignored.
                                        merering = False        ' styr om utöver kvartalsrad omskrivning
                                        For Each tillRad As avirad In aviradlista
                                            If tillRad.tillid = rs2.Fields("Tilläggs-ID").Value And tillRad.from = rs2.Fields("TillFrom").Value Then
                                                merering = True     ' tillägget finns redan i collection
                                                Exit For
                                            ElseIf tillRad.tillid = rs2.Fields("Tilläggs-ID").Value And tillRad.from <> rs2.Fields("TillFrom").Value Then
                                                ' Same ID with another start date is a rewritten
                                                ' supplement. Its share for this period is added to
                                                ' the existing row, and that row's end moves to the
                                                ' new version's end.
                                                merering = True     ' omskrivet tillägg, beloppet läggs till befintlig rad
                                                inde = 0
                                                ESer = False
                                                If rs2.Fields("TillFrom").Value >= avDatum.ToShortDateString _
                                                And rs2.Fields("TillFrom").Value <= Tomdatum.ToShortDateString _
                                                And (rs2.Fields("TillTom").Value >= avDatum.ToShortDateString And rs2.Fields("TillTom").Value <= Tomdatum.ToShortDateString And rs2.Fields("TillTom").Value <> "____-__-__") Then
                                                    'start och stopp inom aktuell period
                                                    antal = DateDiff(DateInterval.Day, CDate(rs2.Fields("TillFrom").Value), CDate(rs2.Fields("TillTom").Value)) + 1
                                                    ' TillBelopp is divided by the supplement's period
                                                    ' value, then prorated by days over the day number
                                                    ' of the period end.
                                                    inde = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value * (antal / Val(Tomdatum.ToString.Substring(8, 2)))

                                                    ' The date range is written only when the supplement
                                                    ' does not span exactly the whole period.
                                                    If rs2.Fields("TillFrom").Value <> avDatum.ToShortDateString _
                                                    Or rs2.Fields("TillTom").Value <> Tomdatum.ToShortDateString _
                                                    Then datumtext = " (" & rs2.Fields("TillFrom").Value & " till " & rs2.Fields("TillTom").Value & ")"

                                                ElseIf rs2.Fields("TillFrom").Value > avDatum.ToShortDateString _
                                                    And rs2.Fields("TillFrom").Value < Tomdatum.ToShortDateString _
                                                    And (rs2.Fields("TillTom").Value > Tomdatum.ToShortDateString Or rs2.Fields("TillTom").Value = "____-__-__") Then
                                                    'Start inom perioden, slutar efter aktuell period eller inget slutdatum
                                                    antal = DateDiff(DateInterval.Day, CDate(rs2.Fields("TillFrom").Value), Tomdatum) + 1
                                                    inde = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value * (antal / Val(Tomdatum.ToString.Substring(8, 2)))
                                                    datumtext = " (fr.o.m. " & rs2.Fields("TillFrom").Value & ")"

                                                ElseIf rs2.Fields("TillTom").Value > avDatum.ToShortDateString _
                                                And rs2.Fields("TillTom").Value < Tomdatum.ToShortDateString _
                                                And rs2.Fields("TillTom").Value <> "____-__-__" _
                                                And rs2.Fields("TillFrom").Value <= avDatum.ToShortDateString Then
                                                    'stopp inom aktuell period
                                                    antal = DateDiff(DateInterval.Day, avDatum, CDate(rs2.Fields("TillTom").Value)) + 1
                                                    inde = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value * (antal / Val(Tomdatum.ToString.Substring(8, 2)))
                                                    datumtext = " (t.o.m. " & rs2.Fields("TillTom").Value & ")"

                                                ElseIf (rs2.Fields("TillTom").Value >= Tomdatum.ToShortDateString Or rs2.Fields("TillTom").Value = "____-__-__") _
                                                    And rs2.Fields("TillFrom").Value <= avDatum.ToShortDateString Then
                                                    'Hela tillägget inom aktuell period
                                                    inde = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value
                                                Else
                                                    ESer = True
                                                End If
                                                ' Engångsbelopp -1 is the database true value: a
                                                ' one-off supplement that overlaps the period is
                                                ' charged in full, with no split or proration.
                                                If rs2.Fields("Engångsbelopp").Value = -1 And Not ESer Then
                                                    inde = rs2.Fields("TillBelopp").Value
                                                End If
                                                If Not ESer Then
                                                    If inde > 0 Then
                                                        tillRad.belopp = tillRad.belopp + inde
                                                    Else
                                                        tillRad.belopp = tillRad.belopp + inde
                                                    End If
                                                    tillRad.tom = rs2.Fields("TillTom").Value
                                                End If
                                                Exit For
                                            End If
                                        Next
                                        ' A supplement not yet on the notice becomes a new row, if
                                        ' it overlaps the period.
                                        If merering = False Then        'Nytt avtalstillägg
                                            inde = 0
                                            ESer = False
                                            If rs2.Fields("TillFrom").Value >= avDatum.ToShortDateString _
                                            And rs2.Fields("TillFrom").Value <= Tomdatum.ToShortDateString _
                                            And (rs2.Fields("TillTom").Value >= avDatum.ToShortDateString And rs2.Fields("TillTom").Value <= Tomdatum.ToShortDateString And rs2.Fields("TillTom").Value <> "____-__-__") Then
                                                'start och stopp inom aktuell period
                                                antal = DateDiff(DateInterval.Day, CDate(rs2.Fields("TillFrom").Value), CDate(rs2.Fields("TillTom").Value)) + 1
                                                inde = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value * (antal / Val(Tomdatum.ToString.Substring(8, 2)))
                                                datumtext = " (" & rs2.Fields("TillFrom").Value & " till " & rs2.Fields("TillTom").Value & ")"

                                            ElseIf rs2.Fields("TillFrom").Value > avDatum.ToShortDateString _
                                                And rs2.Fields("TillFrom").Value < Tomdatum.ToShortDateString _
                                                And (rs2.Fields("TillTom").Value > Tomdatum.ToShortDateString Or rs2.Fields("TillTom").Value = "____-__-__") Then
                                                'Start inom perioden, slutar efter aktuell period eller inget slutdatum
                                                antal = DateDiff(DateInterval.Day, CDate(rs2.Fields("TillFrom").Value), Tomdatum) + 1
                                                inde = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value * (antal / Val(Tomdatum.ToString.Substring(8, 2)))
                                                datumtext = " (fr.o.m. " & rs2.Fields("TillFrom").Value & ")"

                                            ElseIf rs2.Fields("TillTom").Value > avDatum.ToShortDateString _
                                             And rs2.Fields("TillTom").Value < Tomdatum.ToShortDateString _
                                             And rs2.Fields("TillTom").Value <> "____-__-__" _
                                             And rs2.Fields("TillFrom").Value <= avDatum.ToShortDateString Then
                                                'stopp inom aktuell period
                                                antal = DateDiff(DateInterval.Day, avDatum, CDate(rs2.Fields("TillTom").Value)) + 1
                                                inde = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value * (antal / Val(Tomdatum.ToString.Substring(8, 2)))
                                                datumtext = " (t.o.m. " & rs2.Fields("TillTom").Value & ")"

                                            ElseIf (rs2.Fields("TillTom").Value >= Tomdatum.ToShortDateString Or rs2.Fields("TillTom").Value = "____-__-__") _
                                                 And rs2.Fields("TillFrom").Value <= avDatum.ToShortDateString Then
                                                'Hela tillägget inom aktuell period
                                                inde = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value
                                            Else
                                                ESer = True
                                            End If

                                            If rs2.Fields("Engångsbelopp").Value = -1 And Not ESer Then
                                                inde = rs2.Fields("TillBelopp").Value
                                            End If

                                            If ESer = False Then
                                                avirad = New avirad
                                                avirad.aviid = SamavtalsradAviobjekt.id
                                                ' tillid links the row back to its supplement, which
                                                ' the merging test above depends on.
                                                avirad.tillid = rs2.Fields("Tilläggs-ID").Value
                                                avirad.ordning = 0
                                                ' Supplement rows carry hoid -1, while rent, index
                                                ' and percentage rows carry the rental object's ID.
                                                avirad.hoid = -1

                                                ' Without a state subsidy the share is charged with
                                                ' its own VAT rate. With a subsidy the charged
                                                ' amount is 0, the share goes into
                                                ' statligtstödbelopp and VAT is still computed on
                                                ' it; a second row below books the opposite amount.
                                                If rs2.Fields("statligtstöd").Value = 0 Then
                                                    'Om statligt stöd inte förekommer
                                                    If inde > 0 Then
                                                        avirad.belopp = inde
                                                    Else
                                                        avirad.belopp = inde
                                                    End If
                                                    avirad.momssats = 0
                                                    If rs2.Fields("TillMomssats").Value > 0 Then
                                                        avirad.momssats = rs2.Fields("TillMomssats").Value
                                                        avirad.moms = avirad.belopp * (rs2.Fields("TillMomssats").Value / 100)
                                                    End If
                                                Else
                                                    avirad.belopp = 0
                                                    avirad.momssats = 0
                                                    avirad.statligtstöd = True
                                                    avirad.statligtstödbelopp = inde
                                                    If rs2.Fields("TillMomssats").Value > 0 Then
                                                        avirad.momssats = rs2.Fields("TillMomssats").Value
                                                        avirad.moms = inde * (rs2.Fields("TillMomssats").Value / 100)
                                                    End If
                                                End If

                                                ' The text comes from the supplement, is replaced by
                                                ' its Textpåavi when not blank, and gets the date
                                                ' range appended when visaavidatum is set.
                                                avirad.text = rs2.Fields("Text").Value
                                                If periodtext.Trim <> "" Then
                                                    avirad.text = periodtext.Trim
                                                End If
                                                If DalrorioMDI.progsetting.visaavidatum = True Then
                                                    avirad.text = avirad.text & datumtext ' datumet på avin
                                                End If
                                                datumtext = ""
                                                avirad.konto = rs2.Fields("TillKonto").Value
                                                avirad.from = rs2.Fields("TillFrom").Value
                                                avirad.tom = rs2.Fields("TillTom").Value
                                                ' Supplement rows in this block get adat as månad;
                                                ' the same rows built after the last lease row get
                                                ' an empty månad.
                                                avirad.månad = adat
                                                aviradlista.Add(avirad)

                                                ' A subsidy supplement gets a second row, flagged
                                                ' aviseringsrad, with the negated subsidy amount on
                                                ' the SST account. The account comes from the
                                                ' property owner's chart when egenkontoplan is set,
                                                ' otherwise from the program settings. The two rows'
                                                ' subsidy amounts cancel out.
                                                If rs2.Fields("statligtstöd").Value <> 0 Then

                                                    avirad = New avirad
                                                    avirad.aviseringsrad = True
                                                    avirad.aviid = SamavtalsradAviobjekt.id
                                                    avirad.ordning = 0
                                                    avirad.tillid = rs2.Fields("Tilläggs-ID").Value
                                                    avirad.hoid = -1

                                                    avirad.belopp = 0
                                                    avirad.momssats = 0
                                                    avirad.statligtstöd = True
                                                    avirad.statligtstödbelopp = -1 * inde

                                                    avirad.text = "Fordran statligt stöd"
                                                    If DalrorioMDI.progsetting.egenkontoplan Then
                                                        avirad.text = "Fordran statligt stöd"
                                                        avirad.konto = SamavtalsradAviobjekt.hyresobjekt.Fastighet.Ägare.bokföringskonton.SST
                                                    Else
                                                        avirad.text = "Fordran statligt stöd"
                                                        avirad.konto = DalrorioMDI.progsetting.bokföringskonton.SST
                                                    End If
                                                    ' datumtext was already cleared after the first row,
                                                    ' so nothing is appended to the counter row's text.
                                                    If DalrorioMDI.progsetting.visaavidatum = True Then
                                                        avirad.text = avirad.text & datumtext
                                                    End If
                                                    datumtext = ""
                                                    avirad.from = rs2.Fields("TillFrom").Value
                                                    avirad.tom = rs2.Fields("TillTom").Value
                                                    avirad.månad = ""
                                                    aviradlista.Add(avirad)

                                                End If ' AVISERINGSRAD tillägg

                                            End If
                                        End If
                                        rs2.MoveNext()
                                    Loop

                                    rs2.Close()
                                    rs2 = Nothing

                                    ' Annex notices need visaavindatumfram 1 or 3 and an solrania on
                                    ' the lease. Separate-address notices need 2 or 3 and a
                                    ' non-blank Aviadress. Everything else goes to AviBatchColl.
                                    av_datum.avirader = aviradlista
                                    If (visaavindatumfram = 1 Or visaavindatumfram = 3) And av_datum.avtal.solrania Is Nothing = False Then
                                        annexHyreshusAcc.Add(av_datum)
                                    ElseIf (visaavindatumfram = 2 Or visaavindatumfram = 3) And av_datum.avtal.Aviadress.Trim <> "" Then
                                        aviadressColl.Add(av_datum)
                                    Else
                                        AviBatchColl.Add(av_datum)
                                    End If

                                    avtalid = 0
                                End If

                                ' From here the new lease is set up; Avtalet comes from the
                                ' program's cached lease collection, looked up by the row's lease
                                ' ID.
                                hgid = rs.Fields("Avtals-ID").Value

                                Avtalet = DalrorioMDI.Database_avtalcoll.GetObjektFromID(hgid)

                                'Läser hyresfria perioden
                                hyrfri = False
                                bestadebiteringförperiod = 0
                                antalhyresfria = 0
                                ' Rent-free periods are read only on versions above 1. hyrfri
                                ' marks a period starting on avDatum, while antalhyresfria and
                                ' bestadebiteringförperiod feed the spread charge added to monthly
                                ' notices.
                                If DalrorioMDI.progsetting.stegversion > 1 Then
                                    If Avtalet.hyresfri Is Nothing = False Then
                                        Dim AviradHyresfria As String = ""
                                        Dim ads As String = ""
                                        ' The lease's first notice date; rent-free periods from
                                        ' years before it are ignored, and an empty value means
                                        ' every period is checked.
                                        Dim avstartdatum As String = Avtalet.Förstaavidatum(DalrorioMDI.connobj)
                                        hyrfri = False
                                        For Each hyresfrihet As Avisering.hyresfri In Avtalet.hyresfri
                                            ' Rewrites from and tom on the cached lease's
                                            ' rent-free objects into short date text, so the
                                            ' year-string comparisons below line up with avDatum.
                                            hyresfrihet.from = CDate(hyresfrihet.from).ToShortDateString.ToString
                                            hyresfrihet.tom = CDate(hyresfrihet.tom).ToShortDateString.ToString

                                            If avstartdatum <> "" Then
                                                If CDate(hyresfrihet.from).Year >= CDate(avstartdatum).Year Then
                                                    ' antalhyresfria counts periods that lie inside
                                                    ' avDatum's calendar year. A recurring one from an
                                                    ' earlier year is not counted, as the notice run
                                                    ' bills its month.
                                                    If (hyresfrihet.from >= avDatum.Year & "-01-01" And hyresfrihet.tom <= avDatum.Year & "-12-31") Then
                                                        antalhyresfria = antalhyresfria + 1
                                                    End If
                                                    ' Only a rent-free period starting on the notice
                                                    ' date itself sets hyrfri; one starting mid-month
                                                    ' does not suppress the notice.
                                                    If avDatum.ToShortDateString = CDate(hyresfrihet.from).ToShortDateString Then
                                                        hyrfri = True
                                                    End If
                                                    ' A rent-free period in avDatum's year that is charged
                                                    ' (not gratis) adds its value to bestadebiteringförperiod.
                                                    ' That sum is later spread over the year's other notices.
                                                    If hyresfrihet.gratis = False And CDate(hyresfrihet.from).Year = avDatum.Year Then
                                                        bestadebiteringförperiod = bestadebiteringförperiod + Beräknadebiteringförperiod(Avtalet, daggar, hyresfrihet.from, hyresfrihet.tom)
                                                    End If
                                                End If
                                            Else
                                                ' Without a first notice date, every rent-free
                                                ' period of the lease is checked the same way,
                                                ' whatever its year.
                                                If (hyresfrihet.from >= avDatum.Year & "-01-01" And hyresfrihet.tom <= avDatum.Year & "-12-31") Then
                                                    antalhyresfria = antalhyresfria + 1
                                                End If
                                                If avDatum.ToShortDateString = CDate(hyresfrihet.from).ToShortDateString Then
                                                    hyrfri = True
                                                End If
                                                If hyresfrihet.gratis = False And CDate(hyresfrihet.from).Year = avDatum.Year Then
                                                    bestadebiteringförperiod = bestadebiteringförperiod + Beräknadebiteringförperiod(Avtalet, daggar, hyresfrihet.from, hyresfrihet.tom)
                                                End If
                                            End If

                                        Next
                                    End If
                                End If
                                ' A monthly lease whose rent-free period starts on avDatum gets no
                                ' notice. Exit Do leaves the whole step loop for this pair, so its
                                ' later months in the window are not built in this call, and the
                                ' next pair in colI follows.
                                If hyrfri = True And Avtalet.Avisätt.Namn = "Månadsvis" Then
                                    Exit Do 'hoppar över aviseringen denna period, hyresfrihet
                                End If

                                ' Per-notice state is reset here. aviradpage stays Nothing for
                                ' monthly leases and for supplement notices, which is what the
                                ' later checks test.
                                accumulateOCRNumber = False
                                accumulateting = -1
                                aviradpage = Nothing

                                ' One new avi per lease and step; it takes the stored notice's id,
                                ' so co-billed notices keep their own ids.
                                av_datum = New avi
                                avi_ID = avi_ID + 1
                                av_datum.id = SamavtalsradAviobjekt.id
                                av_datum.samaviseradmedavi = Nothing
                                av_datum.avtal = Avtalet
                                av_datum.from = avDatum
                                av_datum.tom = Tomdatum
                                av_datum.avimall = varSamAviObjekt.avimall
                                ' Longer intervals get their rows ready-made from Aviseratom
                                ' instead of from lease rows; supplement notices skip this and so
                                ' keep no aviradpage.
                                If SamavtalsradAviobjekt.Tilläggsavi = False Then

                                    If Avtalet.Avisätt.Namn = "Kvartalsvis" Then
                                        ' Charged rent-free value is only spread over notices
                                        ' built from lease rows, so the sum is cleared for the
                                        ' longer intervals.
                                        bestadebiteringförperiod = 0
                                        ' A quarterly notice runs from its own start to the end of
                                        ' its calendar quarter, and avDatum snaps to the quarter
                                        ' start. For example, a notice from 2021-05-01 ends
                                        ' 2021-06-30, and avDatum becomes 2021-04-01.
                                        If avDatum.Month <= 3 Then
                                            avDatum = CDate(avDatum.Year & "-01-01")
                                        ElseIf avDatum.Month <= 6 Then
                                            avDatum = CDate(avDatum.Year & "-04-01")
                                        ElseIf avDatum.Month <= 9 Then
                                            avDatum = CDate(avDatum.Year & "-07-01")
                                        ElseIf avDatum.Month <= 12 Then
                                            avDatum = CDate(avDatum.Year & "-10-01")
                                        End If

                                        ' Quarterly rows come from Aviseratom for the span from
                                        ' the stored notice's start to the quarter end. Because
                                        ' avDatum now sits on the quarter start, the step at the
                                        ' bottom lands on the next quarter start.
                                        aviradpage = Aviseratom(Avtalet, SamavtalsradAviobjekt.from, avDatum.AddMonths(3).AddDays(-1).ToShortDateString.ToString, 2)
                                        av_datum.rest = SamavtalsradAviobjekt.rest
                                        av_datum.from = SamavtalsradAviobjekt.from
                                        av_datum.tom = avDatum.AddMonths(3).AddDays(-1).ToShortDateString.ToString

                                    ElseIf Avtalet.Avisätt.Namn = "Halvårsvis" Then
                                        bestadebiteringförperiod = 0
                                        ' Half-year rows cover six months from avDatum.
                                        aviradpage = Aviseratom(Avtalet, avDatum, avDatum.AddMonths(6).AddDays(-1).ToShortDateString.ToString, 2)
                                        av_datum.rest = SamavtalsradAviobjekt.rest
                                        av_datum.from = avDatum
                                        av_datum.tom = avDatum.AddMonths(6).AddDays(-1).ToShortDateString.ToString
                                        ' The notice end is cut back to the lease end when the
                                        ' lease ends first. Under VB's default binary text
                                        ' comparison, ____-__-__ sorts after any digit, so an
                                        ' open-ended lease is never cut.
                                        If av_datum.avtal.Tom < av_datum.tom Then
                                            av_datum.tom = av_datum.avtal.Tom
                                        End If
                                    ElseIf Avtalet.Avisätt.Namn = "Årsvis" Then
                                        bestadebiteringförperiod = 0
                                        ' Yearly rows cover twelve months from avDatum, with the
                                        ' same cut to the lease end below.
                                        aviradpage = Aviseratom(Avtalet, avDatum, avDatum.AddMonths(12).AddDays(-1).ToShortDateString.ToString, 1)
                                        av_datum.rest = SamavtalsradAviobjekt.rest
                                        av_datum.from = avDatum
                                        av_datum.tom = avDatum.AddMonths(12).AddDays(-1).ToShortDateString.ToString
                                        If av_datum.avtal.Tom < av_datum.tom Then
                                            av_datum.tom = av_datum.avtal.Tom
                                        End If
                                    End If
                                End If

                                ' For any interval, a lease that ends before the period end
                                ' shortens the notice to the lease end; an open end is excluded
                                ' explicitly.
                                If Avtalet.Tom < Tomdatum.ToShortDateString And Avtalet.Tom <> "____-__-__" Then
                                    av_datum.tom = Avtalet.Tom
                                End If
                                av_datum.nr = SamavtalsradAviobjekt.nr
                                av_datum.ocr = ""
                                ' Only the payment methods bgocr and pgocr get an OCR reference,
                                ' built by SkapaOCRnr from the stored notice number; other methods
                                ' leave ocr empty.
                                If av_datum.avtal.Betsätt = "bgocr" Or av_datum.avtal.Betsätt = "pgocr" Then
                                    index_j = extra_clx.SkapaOCRnr(av_datum.nr)
                                    av_datum.ocr = index_j
                                End If
                                av_datum.Betsätt = av_datum.avtal.Betsätt

                                aviradlista = New aviradColl

                                ' Tenant and object come from the cached collections by the row's
                                ' IDs. The notice address is the object's address plus its extra
                                ' text when that is not blank.
                                Hg = DalrorioMDI.Database_hgcoll.GetObjektFromID(rs.Fields("hyresgäst-ID").Value)  'namn och adress

                                ho = DalrorioMDI.Database_hocoll.GetObjektFromID(rs.Fields("hyresobjekt-ID").Value) 'Adress på hyresobjekt

                                fast = ho.Fastighet.Ägare

                                ho.Fastighet = ho.Fastighet
                                av_datum.Adress = New HG_Adress(ho.Adress.Adress, ho.Adress.Postnr, ho.Adress.Ort, Hg)
                                If ho.extra.Trim <> "" Then
                                    av_datum.Adress.Adress = av_datum.Adress.Adress & " " & ho.extra
                                End If

                                av_datum.hyresgäst = Hg
                                av_datum.hyresobjekt = ho
                                ' Period label and due date are copied from the requested notice,
                                ' so all notices in the batch share them; for longer intervals the
                                ' period is overwritten just below.
                                av_datum.period = varSamAviObjekt.period
                                av_datum.ffdatum = varSamAviObjekt.ffdatum

                                av_datum.avimeddelande = ""

                                inde = 0

                                ' Monthly leases go on to build their rows here, while longer
                                ' intervals are routed at once with the Aviseratom rows. When
                                ' neither holds, as with a supplement notice on a non-monthly
                                ' lease or an unknown interval name, the step loop for this pair
                                ' is left.
                                If aviradpage Is Nothing = False Or Avtalet.Avisätt.Namn = "Månadsvis" Then
                                    If Avtalet.Avisätt.Namn = "Kvartalsvis" Then
                                        ' The notice's period becomes the månad of the last
                                        ' Aviseratom row that reaches the notice end, since each
                                        ' later match overwrites it. Each row is re-pointed to
                                        ' this notice's id.
                                        For Each AviradPeriodAvtal As avirad In aviradpage
                                            If AviradPeriodAvtal.tom >= av_datum.tom Then
                                                av_datum.period = AviradPeriodAvtal.månad
                                            End If
                                            AviradPeriodAvtal.aviid = av_datum.id
                                        Next
                                        av_datum.avirader = aviradpage

                                        ' These notices are routed with only the Aviseratom rows;
                                        ' the supplement code after the row loop requires
                                        ' aviradpage to be Nothing, so it never adds to them.
                                        If (visaavindatumfram = 1 Or visaavindatumfram = 3) And av_datum.avtal.solrania Is Nothing = False Then
                                            annexHyreshusAcc.Add(av_datum)
                                        ElseIf (visaavindatumfram = 2 Or visaavindatumfram = 3) And av_datum.avtal.Aviadress.Trim <> "" Then
                                            aviadressColl.Add(av_datum)
                                        Else
                                            AviBatchColl.Add(av_datum)
                                        End If
                                    ElseIf Avtalet.Avisätt.Namn = "Halvårsvis" Then
                                        ' Same period labelling and routing as the quarterly case,
                                        ' for six-month rows.
                                        For Each AviradPeriodAvtal As avirad In aviradpage
                                            If AviradPeriodAvtal.tom >= av_datum.tom Then
                                                av_datum.period = AviradPeriodAvtal.månad
                                            End If
                                            AviradPeriodAvtal.aviid = av_datum.id
                                        Next
                                        av_datum.avirader = aviradpage
                                        If (visaavindatumfram = 1 Or visaavindatumfram = 3) And av_datum.avtal.solrania Is Nothing = False Then
                                            annexHyreshusAcc.Add(av_datum)
                                        ElseIf (visaavindatumfram = 2 Or visaavindatumfram = 3) And av_datum.avtal.Aviadress.Trim <> "" Then
                                            aviadressColl.Add(av_datum)
                                        Else
                                            AviBatchColl.Add(av_datum)
                                        End If
                                    ElseIf Avtalet.Avisätt.Namn = "Årsvis" Then
                                        For Each AviradPeriodAvtal As avirad In aviradpage
                                            If AviradPeriodAvtal.tom >= av_datum.tom Then
                                                av_datum.period = AviradPeriodAvtal.månad
                                            End If
                                            AviradPeriodAvtal.aviid = av_datum.id
                                        Next
                                        av_datum.avirader = aviradpage
                                        If (visaavindatumfram = 1 Or visaavindatumfram = 3) And av_datum.avtal.solrania Is Nothing = False Then
                                            annexHyreshusAcc.Add(av_datum)
                                        ElseIf (visaavindatumfram = 2 Or visaavindatumfram = 3) And av_datum.avtal.Aviadress.Trim <> "" Then
                                            aviadressColl.Add(av_datum)
                                        Else
                                            AviBatchColl.Add(av_datum)
                                        End If
                                    End If

                                Else
                                    ' No notice can be built for this pair, so the step loop ends
                                    ' here.
                                    hgid = 0     ' ingen period att avisera
                                    Exit Do
                                End If

                                ' Monthly ordinary notices start their single rent row here; its
                                ' amount starts at 0 and is filled by this row and every later row
                                ' of the same lease.
                                If (aviradpage Is Nothing = True) And SamavtalsradAviobjekt.Tilläggsavi = False Then

                                    'Hyresrad
                                    avirad = New avirad
                                    avirad.aviid = SamavtalsradAviobjekt.id
                                    avirad.ordning = 0
                                    avirad.hoid = rs.Fields("Hyresobjekt-ID").Value
                                    avirad.tillid = 0
                                    ' The rent text is the category name or type name plus the
                                    ' object name, chosen by visaaviellerkategori; other setting
                                    ' values leave the text empty unless a Textpåavi overrides it.
                                    If DalrorioMDI.progsetting.visaaviellerkategori = 0 Then
                                        avirad.text = ho.Kategori.Namn & " " & ho.Namn
                                    ElseIf DalrorioMDI.progsetting.visaaviellerkategori = 1 Then
                                        avirad.text = ho.Typ.Namn & " " & ho.Namn
                                    End If
                                    If periodtext.Trim <> "" Then
                                        avirad.text = periodtext.Trim
                                    End If
                                    ' The account comes from the object's category; the later
                                    ' index, percentage and rent-free rows copy it.
                                    avirad.konto = ho.Kategori.Konto
                                    avirad.from = rs.Fields("Fromdatum").Value
                                    avirad.tom = rs.Fields("Tomdatum").Value
                                    avirad.månad = adat
                                End If

                            End If

                            ' Runs for every row, the first included: the row's share of the
                            ' period is added to the one rent row.
                            hgid = rs.Fields("Avtals-ID").Value
                            If aviradpage Is Nothing = True And SamavtalsradAviobjekt.Tilläggsavi = False Then
                                ESer = False
                                beräknatbelopp = 0
                                ' The four overlap cases are applied to the lease row's dates,
                                ' with Belopp / Månader as the monthly share. For Belopp 12000,
                                ' Månader 12, a row from 2021-03-11 with an open end and period
                                ' 2021-03-01..2021-03-31, the second case applies: 21 days, 1000 *
                                ' 21 / 31 = 677.42, with text (fr.o.m. 2021-03-11).
                                If rs.Fields("Fromdatum").Value > avDatum.ToString _
                                And rs.Fields("Fromdatum").Value < Tomdatum.ToString _
                                And (rs.Fields("Tomdatum").Value > avDatum.ToString And rs.Fields("Tomdatum").Value < Tomdatum.ToString And rs.Fields("Tomdatum").Value <> "____-__-__") Then
                                    'Avtalsperioden startar och slutar i aktuell avisperiod
                                    antal = DateDiff(DateInterval.Day, CDate(rs.Fields("Fromdatum").Value), CDate(rs.Fields("Tomdatum").Value)) + 1
                                    beräknatbelopp = rs.Fields("Belopp").Value / rs.Fields("Månader").Value * (antal / Val(Tomdatum.ToString.Substring(8, 2)))
                                    datumtext = " (" & rs.Fields("Fromdatum").Value & " till " & rs.Fields("Tomdatum").Value & ")"

                                ElseIf rs.Fields("Fromdatum").Value > avDatum.ToString _
                                       And rs.Fields("Fromdatum").Value < Tomdatum.ToString _
                                       And (rs.Fields("Tomdatum").Value > Tomdatum.ToString Or rs.Fields("Tomdatum").Value = "____-__-__") Then
                                    'Avtalsperioden startar i perioden och slutar efter aktuell period eller inget slutdatum
                                    antal = DateDiff(DateInterval.Day, CDate(rs.Fields("Fromdatum").Value), Tomdatum) + 1
                                    beräknatbelopp = rs.Fields("Belopp").Value / rs.Fields("Månader").Value * (antal / Val(Tomdatum.ToString.Substring(8, 2)))
                                    datumtext = " (fr.o.m. " & rs.Fields("Fromdatum").Value & ")"

                                ElseIf rs.Fields("Tomdatum").Value > avDatum.ToString _
                                        And rs.Fields("Tomdatum").Value < Tomdatum.ToString _
                                        And rs.Fields("Tomdatum").Value <> "____-__-__" _
                                        And rs.Fields("Fromdatum").Value <= avDatum.ToString Then
                                    'stopp inom aktuell period
                                    antal = DateDiff(DateInterval.Day, avDatum, CDate(rs.Fields("Tomdatum").Value)) + 1
                                    beräknatbelopp = rs.Fields("Belopp").Value / rs.Fields("Månader").Value * (antal / Val(Tomdatum.ToString.Substring(8, 2)))
                                    datumtext = " (t.o.m. " & rs.Fields("Tomdatum").Value & ")"

                                ElseIf (rs.Fields("Tomdatum").Value >= Tomdatum.ToString Or rs.Fields("Tomdatum").Value = "____-__-__") _
                                       And rs.Fields("Fromdatum").Value <= avDatum.ToString Then
                                    'Hela perioden
                                    beräknatbelopp = rs.Fields("belopp").Value / rs.Fields("Månader").Value
                                Else
                                    ESer = True
                                End If

                                ' VAT and amount are added, not assigned. An old rent ending
                                ' 2021-03-15 and a new one from 2021-03-16 end up as one rent line
                                ' with 15 and 16 days' shares, and tom follows the last row.
                                If ESer = False Then
                                    inde = beräknatbelopp
                                    avirad.momssats = 0
                                    If rs.Fields("Momssats").Value > 0 Then
                                        avirad.momssats = rs.Fields("Momssats").Value
                                        avirad.moms = avirad.moms + inde * (rs.Fields("Momssats").Value / 100)
                                    End If
                                    avirad.belopp = avirad.belopp + inde
                                    avirad.tom = rs.Fields("Tomdatum").Value
                                    If DalrorioMDI.progsetting.visaavidatum = True Then
                                        ' Each row's date text is appended to the same rent text,
                                        ' so two partial rows leave two date suffixes.
                                        avirad.text = avirad.text & datumtext
                                    End If
                                    datumtext = ""
                                End If
                            End If
                        End If

                        rs.MoveNext()
                    Loop

                    rs.Close()
                    rs = Nothing


                    ' lägger till avirader med tillägg för sista avtalet

                    If hgid <> 0 And hyrfri = False And aviradpage Is Nothing = True Then

                        ' Once all rows are read, the pending monthly notice is completed, unless
                        ' the month is rent-free or the rows came from Aviseratom. The summed rent
                        ' row goes in first, then index, percentage, rent-free top-up and
                        ' supplement rows.
                        If Not avirad Is Nothing Then
                            aviradlista.Add(avirad)
                        End If
                        ' Aviradsista plays the role of Aviradkopia for this closing path: its VAT
                        ' rate and account are copied into the extra rows.
                        Aviradsista = avirad

                        ' This index row also requires the lease not to have ended before avDatum,
                        ' and it divides by the lease's månader instead of the row's Månader
                        ' column.
                        If Not Avtalet.index Is Nothing And (Avtalet.Tom > avDatum.ToString Or Avtalet.Tom = "____-___-__") And SamavtalsradAviobjekt.Tilläggsavi = False Then
                            avirad = New avirad
                            avirad.aviid = SamavtalsradAviobjekt.id
                            avirad.ordning = 0
                            avirad.tillid = 0
                            avirad.hoid = Avtalet.Hyresobjekt.HyresobjektID
                            Dim extraindex As New cyvovel.Class1
                            extraindex.conn = DalrorioMDI.connobj
                            extraindex.progsettings = DalrorioMDI.progsetting
                            extraindex.LäsKPI()
                            inde = extraindex.Räknauttillägg(Avtalet.index, Tomdatum.ToShortDateString)

                            If Avtalet.index.from > avDatum.ToString And Avtalet.index.from < Tomdatum.ToString And (Avtalet.index.tom > avDatum.ToString And Avtalet.index.tom < Tomdatum.ToString And Avtalet.index.tom <> "____-__-__") Then
                                'index startar och slutar i aktuell avisperiod
                                antal = DateDiff(DateInterval.Day, CDate(Avtalet.index.from), CDate(Avtalet.index.tom)) + 1
                                beräknatbelopp = inde / Avtalet.månader * (antal / Val(Tomdatum.ToString.Substring(8, 2)))

                            ElseIf Avtalet.index.from > avDatum.ToString And Avtalet.index.from < Tomdatum.ToString And (Avtalet.index.tom > Tomdatum.ToString Or Avtalet.index.tom = "____-__-__") Then
                                'index startar i aktuell avisperiod och slutar efter aktuell periods slut
                                antal = DateDiff(DateInterval.Day, CDate(Avtalet.index.from), Tomdatum) + 1
                                ' Example: addition 1200, månader 12, index from 2021-03-11 with
                                ' an open end, period 2021-03-01..2021-03-31, gives 21 days and
                                ' 100 * 21 / 31 = 67.74.
                                beräknatbelopp = inde / Avtalet.månader * (antal / Val(Tomdatum.ToString.Substring(8, 2)))

                            ElseIf Avtalet.index.tom > avDatum.ToString And Avtalet.index.tom < Tomdatum.ToString And Avtalet.index.tom <> "____-__-__" And Avtalet.index.from <= avDatum.ToString Then
                                'index upphör i aktuell period men startade tidigare
                                antal = DateDiff(DateInterval.Day, avDatum, CDate(Avtalet.index.tom)) + 1
                                beräknatbelopp = inde / Avtalet.månader * (antal / Val(Tomdatum.ToString.Substring(8, 2)))

                            ElseIf (Avtalet.index.tom >= Tomdatum.ToString Or Avtalet.index.tom = "____-__-__") And Avtalet.index.from <= avDatum.ToString Then
                                'Hela indexändringen inom aktuell period
                                beräknatbelopp = inde / Avtalet.månader

                            Else
                                'index upphör innan aktuell period eller startar senare, kommande höjning visas
                                ESer = False
                                ' An upcoming index is tried when the current one misses the
                                ' period; without one the index row is dropped.
                                If Avtalet.kommandeindex Is Nothing = False Then
                                    inde = extraindex.Räknauttillägg(Avtalet.kommandeindex, Tomdatum.ToShortDateString)
                                    If Avtalet.kommandeindex.from > avDatum.ToString And Avtalet.kommandeindex.from < Tomdatum.ToString And (Avtalet.kommandeindex.tom > avDatum.ToString And Avtalet.kommandeindex.tom < Tomdatum.ToString And Avtalet.kommandeindex.tom <> "____-__-__") Then
                                        antal = DateDiff(DateInterval.Day, CDate(Avtalet.kommandeindex.from), CDate(Avtalet.kommandeindex.tom)) + 1
                                        beräknatbelopp = inde / Avtalet.månader * (antal / Val(Tomdatum.ToString.Substring(8, 2)))

                                    ElseIf Avtalet.kommandeindex.from > avDatum.ToString And Avtalet.kommandeindex.from < Tomdatum.ToString And (Avtalet.kommandeindex.tom > Tomdatum.ToString Or Avtalet.kommandeindex.tom = "____-__-__") Then
                                        antal = DateDiff(DateInterval.Day, CDate(Avtalet.kommandeindex.from), Tomdatum) + 1
                                        beräknatbelopp = inde / Avtalet.månader * (antal / Val(Tomdatum.ToString.Substring(8, 2)))

                                    ElseIf Avtalet.kommandeindex.tom > avDatum.ToString And Avtalet.kommandeindex.tom < Tomdatum.ToString And Avtalet.kommandeindex.tom <> "____-__-__" And Avtalet.kommandeindex.from <= avDatum.ToString Then
                                        antal = DateDiff(DateInterval.Day, avDatum, CDate(Avtalet.kommandeindex.tom)) + 1
                                        beräknatbelopp = inde / Avtalet.månader * (antal / Val(Tomdatum.ToString.Substring(8, 2)))

                                    ElseIf (Avtalet.kommandeindex.tom >= Tomdatum.ToString Or Avtalet.kommandeindex.tom = "____-__-__") And Avtalet.kommandeindex.from <= avDatum.ToString Then
                                        beräknatbelopp = inde / Avtalet.månader

                                    Else
                                        ESer = True
                                    End If
                                Else
                                    ESer = True
                                End If
                            End If
                            ' The index row copies VAT rate and account from the rent row and runs
                            ' from the lease start to the index end.
                            If ESer = False Then
                                inde = beräknatbelopp
                                avirad.belopp = inde
                                avirad.momssats = Aviradsista.momssats
                                If avirad.momssats > 0 Then avirad.moms = inde * (avirad.momssats / 100)
                                avirad.text = "Index tillägg"
                                avirad.konto = Aviradsista.konto
                                avirad.from = Avtalet.From
                                avirad.tom = Avtalet.index.tom
                                avirad.månad = adat
                                aviradlista.Add(avirad)
                            End If
                        End If

                        ' Here Räknautprocenttillägg gets the period end, and the resulting row
                        ' carries an empty månad.
                        If Not Avtalet.procuppr Is Nothing And SamavtalsradAviobjekt.Tilläggsavi = False Then

                            avirad = New avirad
                            avirad.aviid = SamavtalsradAviobjekt.id
                            avirad.ordning = 0
                            avirad.tillid = 0
                            avirad.hoid = Avtalet.Hyresobjekt.HyresobjektID
                            Dim extraindex As New cyvovel.Class1
                            extraindex.conn = DalrorioMDI.connobj
                            inde = extraindex.Räknautprocenttillägg(Avtalet, Tomdatum.ToShortDateString)

                            If Avtalet.From > avDatum.ToString And Avtalet.From < Tomdatum.ToString And (Avtalet.Tom > avDatum.ToString And Avtalet.Tom < Tomdatum.ToString And Avtalet.Tom <> "____-__-__") Then
                                'Hyreshöjning startar och slutar i aktuell avisperiod
                                antal = DateDiff(DateInterval.Day, CDate(Avtalet.From), CDate(Avtalet.Tom)) + 1
                                beräknatbelopp = inde / Avtalet.månader * (antal / Val(Tomdatum.ToString.Substring(8, 2)))

                            ElseIf Avtalet.From > avDatum.ToString And Avtalet.From < Tomdatum.ToString And (Avtalet.Tom > Tomdatum.ToString Or Avtalet.Tom = "____-__-__") Then
                                'Hyreshöjning startar i aktuell avisperiod och slutar efter aktuell periods slut
                                antal = DateDiff(DateInterval.Day, CDate(Avtalet.From), Tomdatum) + 1
                                beräknatbelopp = inde / Avtalet.månader * (antal / Val(Tomdatum.ToString.Substring(8, 2)))

                            ElseIf Avtalet.Tom > avDatum.ToString And Avtalet.Tom < Tomdatum.ToString And Avtalet.Tom <> "____-__-__" And Avtalet.From <= avDatum.ToString Then
                                'Hyreshöjning upphör i aktuell period men startade tidigare
                                antal = DateDiff(DateInterval.Day, avDatum, CDate(Avtalet.Tom)) + 1
                                beräknatbelopp = inde / Avtalet.månader * (antal / Val(Tomdatum.ToString.Substring(8, 2)))

                            ElseIf (Avtalet.Tom >= Tomdatum.ToString Or Avtalet.Tom = "____-__-__") And Avtalet.From <= avDatum.ToString Then
                                'Hela höjningen inom aktuell period
                                beräknatbelopp = inde / Avtalet.månader

                            Else
                                'Hyreshöjning upphör innan aktuell period eller startar senare
                                ESer = True
                            End If
                            If ESer = False Then
                                inde = beräknatbelopp
                                avirad.belopp = inde
                                avirad.momssats = Aviradsista.momssats
                                If avirad.momssats > 0 Then avirad.moms = inde * (avirad.momssats / 100)
                                avirad.text = "Procentuellt tillägg"
                                avirad.konto = Aviradsista.konto
                                avirad.from = Avtalet.From
                                avirad.tom = Avtalet.procuppr.höjdatum
                                avirad.månad = ""
                                aviradlista.Add(avirad)
                            End If
                        End If

                        'Tillägg för debiterade hyresfria perioder
                        If bestadebiteringförperiod > 0 Then
                            'Fördelas på 12 minus antal hyresfria perioder
                            inde = bestadebiteringförperiod
                            avirad = New avirad
                            avirad.aviid = SamavtalsradAviobjekt.id
                            avirad.ordning = 0
                            avirad.tillid = 0
                            avirad.hoid = Avtalet.Hyresobjekt.HyresobjektID
                            ' Example: 3000 from charged rent-free periods and 2 rent-free periods
                            ' in the year gives 3000 / 10 = 300 on this notice, plus VAT at the
                            ' rent row's rate.
                            avirad.belopp = inde / (12 - antalhyresfria)
                            avirad.momssats = Aviradsista.momssats
                            If avirad.momssats > 0 Then
                                avirad.moms = avirad.belopp * (avirad.momssats / 100)
                            End If
                            avirad.text = "Tillägg hyresfria månader"
                            avirad.konto = Aviradsista.konto
                            avirad.from = avDatum
                            avirad.tom = Tomdatum
                            avirad.månad = ""
                            aviradlista.Add(avirad)
                        End If

                        ' Same supplement query as for a completed previous lease, now for the
                        ' lease in hgid after the last row.
                        sql = "SELECT Avtal.[Avtals-ID], Tillägg.[Tilläggs-ID], Tillägg.Fromdatum AS TillFrom, Tillägg.Tomdatum AS TillTom, Tillägg.Belopp AS Tillbelopp, Tillägg.Momssats AS TillMomssats, Tillägg.Text, Tillägg.Textpåavi, Tillägg.Konto AS TillKonto, Tillägg.Ordningstal, Tillägg.Engångsbelopp, Tillägg.period, Tillägg.statligtstöd"
                        sql = sql & " FROM Avtal LEFT JOIN Tillägg ON Avtal.[Avtals-ID] = Tillägg.[Avtals-ID]"

                        If varSamAviObjekt.Tilläggsavi = True Then
                            sql = sql & " WHERE (((Avtal.[Avtals-ID])=" & hgid & ") AND ((Tillägg.[Tilläggsavi-ID])=" & varSamAviObjekt.id & ") AND ((Tillägg.Fromdatum)<='" & Tomdatum.ToShortDateString & "') AND ((Tillägg.Tomdatum)>='" & avDatum.ToShortDateString & "' Or (Tillägg.Tomdatum)='____-__-__'))"
                        Else
                            sql = sql & " WHERE (((Avtal.[Avtals-ID])=" & hgid & ") AND ((Tillägg.[Tilläggsavi-ID])=0) AND ((Tillägg.Fromdatum)<='" & Tomdatum.ToShortDateString & "') AND ((Tillägg.Tomdatum)>='" & avDatum.ToShortDateString & "' Or (Tillägg.Tomdatum)='____-__-__'))"
                        End If

                        sql = sql & " ORDER BY Avtal.[Avtals-ID], Tillägg.Fromdatum, Tillägg.Ordningstal;"
                        rs2 = New ADODB.Recordset
                        rs2.Open(sql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        Do While Not rs2.EOF
                            'Kollar om textpåavin finns för tillägget
                            periodtext = ""
                            If Not rs2.Fields("Textpåavi").Value Is DBNull.Value Then
                                periodtext = rs2.Fields("Textpåavi").Value
                            End If
                            datumtext = ""

                            merering = False        ' styr om utöver kvartalsrad omskrivning
                            ' Merging follows the same rules as above: same ID and start means
                            ' skip, same ID with another start means add the share to the existing
                            ' row.
                            For Each tillRad As avirad In aviradlista
                                If tillRad.tillid = rs2.Fields("Tilläggs-ID").Value And tillRad.from = rs2.Fields("TillFrom").Value Then
                                    merering = True     ' tillägget finns redan i collection
                                    Exit For
                                ElseIf tillRad.tillid = rs2.Fields("Tilläggs-ID").Value And tillRad.from <> rs2.Fields("TillFrom").Value Then
                                    ' Omskrivet tillägg, t.ex. ny/gammal hyra som redan finns i collection
                                    merering = True

                                    inde = 0
                                    ESer = False
                                    ' Example with period value 1: supplement 7 at 400 ending
                                    ' 2021-03-15 first becomes a row of 400 * 15 / 31 = 193.55.
                                    ' Its rewrite at 500 from 2021-03-16 with an open end then
                                    ' adds 500 * 16 / 31 = 258.06, giving 451.61 with the open end
                                    ' as tom.
                                    If rs2.Fields("TillFrom").Value >= avDatum.ToShortDateString _
                                    And rs2.Fields("TillFrom").Value <= Tomdatum.ToShortDateString _
                                    And (rs2.Fields("TillTom").Value >= avDatum.ToShortDateString And rs2.Fields("TillTom").Value <= Tomdatum.ToShortDateString And rs2.Fields("TillTom").Value <> "____-__-__") Then
                                        'start och stopp inom aktuell period
                                        antal = DateDiff(DateInterval.Day, CDate(rs2.Fields("TillFrom").Value), CDate(rs2.Fields("TillTom").Value)) + 1
                                        inde = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value * (antal / Val(Tomdatum.ToShortDateString.Substring(8, 2)))
                                        datumtext = " (" & rs2.Fields("TillFrom").Value & " till " & rs2.Fields("TillTom").Value & ")"

                                    ElseIf rs2.Fields("TillFrom").Value > avDatum.ToShortDateString _
                                        And rs2.Fields("TillFrom").Value < Tomdatum.ToShortDateString _
                                        And (rs2.Fields("TillTom").Value > Tomdatum.ToShortDateString Or rs2.Fields("TillTom").Value = "____-__-__") Then
                                        'Start inom perioden, slutar efter aktuell period eller inget slutdatum
                                        antal = DateDiff(DateInterval.Day, CDate(rs2.Fields("TillFrom").Value), Tomdatum) + 1
                                        inde = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value * (antal / Val(Tomdatum.ToShortDateString.Substring(8, 2)))
                                        datumtext = " (fr.o.m. " & rs2.Fields("TillFrom").Value & ")"

                                    ElseIf rs2.Fields("TillTom").Value > avDatum.ToShortDateString _
                                    And rs2.Fields("TillTom").Value < Tomdatum.ToShortDateString _
                                    And rs2.Fields("TillTom").Value <> "____-__-__" _
                                    And rs2.Fields("TillFrom").Value <= avDatum.ToShortDateString Then
                                        'stopp inom aktuell period
                                        antal = DateDiff(DateInterval.Day, avDatum, CDate(rs2.Fields("TillTom").Value)) + 1
                                        inde = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value * (antal / Val(Tomdatum.ToShortDateString.Substring(8, 2)))
                                        datumtext = " (t.o.m. " & rs2.Fields("TillTom").Value & ")"

                                    ElseIf (rs2.Fields("TillTom").Value >= Tomdatum.ToShortDateString Or rs2.Fields("TillTom").Value = "____-__-__") _
                                        And rs2.Fields("TillFrom").Value <= avDatum.ToShortDateString Then
                                        'Hela tillägget inom aktuell period
                                        inde = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value
                                    Else
                                        ESer = True
                                    End If

                                    ' A one-off supplement is charged in full once it overlaps the
                                    ' period.
                                    If rs2.Fields("Engångsbelopp").Value = -1 And Not ESer Then
                                        inde = rs2.Fields("TillBelopp").Value
                                    End If

                                    If Not ESer Then
                                        If inde > 0 Then
                                            tillRad.belopp = tillRad.belopp + inde
                                        Else
                                            tillRad.belopp = tillRad.belopp + inde
                                        End If
                                        tillRad.tom = rs2.Fields("TillTom").Value
                                    End If
                                    Exit For
                                End If
                            Next

                            ' A supplement not yet on the notice becomes a new row here, with the
                            ' same amount rules as above.
                            If merering = False Then
                                'Nytt avtalstillägg
                                inde = 0
                                ESer = False
                                If rs2.Fields("TillFrom").Value >= avDatum.ToShortDateString _
                                    And rs2.Fields("TillFrom").Value <= Tomdatum.ToShortDateString _
                                    And (rs2.Fields("TillTom").Value >= avDatum.ToShortDateString And rs2.Fields("TillTom").Value <= Tomdatum.ToShortDateString And rs2.Fields("TillTom").Value <> "____-__-__") Then
                                    'start och stopp inom aktuell period
                                    antal = DateDiff(DateInterval.Day, CDate(rs2.Fields("TillFrom").Value), CDate(rs2.Fields("TillTom").Value)) + 1
                                    inde = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value * (antal / Val(Tomdatum.ToString.Substring(8, 2)))

                                    ' The date range is added only when the supplement does not
                                    ' span exactly the period.
                                    If rs2.Fields("TillFrom").Value <> avDatum.ToShortDateString _
                                        Or rs2.Fields("TillTom").Value <> Tomdatum.ToShortDateString _
                                        Then datumtext = " (" & rs2.Fields("TillFrom").Value & " till " & rs2.Fields("TillTom").Value & ")"

                                ElseIf rs2.Fields("TillFrom").Value > avDatum.ToShortDateString _
                                    And rs2.Fields("TillFrom").Value < Tomdatum.ToShortDateString _
                                    And (rs2.Fields("TillTom").Value > Tomdatum.ToShortDateString Or rs2.Fields("TillTom").Value = "____-__-__") Then
                                    'Start inom perioden, slutar efter aktuell period eller inget slutdatum
                                    antal = DateDiff(DateInterval.Day, CDate(rs2.Fields("TillFrom").Value), Tomdatum) + 1
                                    inde = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value * (antal / Val(Tomdatum.ToString.Substring(8, 2)))
                                    datumtext = " (fr.o.m. " & rs2.Fields("TillFrom").Value & ")"

                                ElseIf rs2.Fields("TillTom").Value > avDatum.ToShortDateString _
                                  And rs2.Fields("TillTom").Value < Tomdatum.ToShortDateString _
                                  And rs2.Fields("TillTom").Value <> "____-__-__" _
                                  And rs2.Fields("TillFrom").Value <= avDatum.ToShortDateString Then
                                    'stopp inom aktuell period
                                    antal = DateDiff(DateInterval.Day, avDatum, CDate(rs2.Fields("TillTom").Value)) + 1
                                    inde = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value * (antal / Val(Tomdatum.ToString.Substring(8, 2)))
                                    datumtext = " (t.o.m. " & rs2.Fields("TillTom").Value & ")"

                                ElseIf (rs2.Fields("TillTom").Value >= Tomdatum.ToShortDateString Or rs2.Fields("TillTom").Value = "____-__-__") _
                                    And rs2.Fields("TillFrom").Value <= avDatum.ToShortDateString Then
                                    'Hela tillägget inom aktuell period
                                    inde = rs2.Fields("TillBelopp").Value / rs2.Fields("period").Value
                                Else
                                    ESer = True
                                End If

                                If rs2.Fields("Engångsbelopp").Value = -1 And Not ESer Then
                                    inde = rs2.Fields("TillBelopp").Value
                                End If

                                If ESer = False Then
                                    avirad = New avirad
                                    avirad.aviid = SamavtalsradAviobjekt.id
                                    avirad.ordning = 0
                                    avirad.tillid = rs2.Fields("Tilläggs-ID").Value
                                    avirad.hoid = -1

                                    ' Without a subsidy the share is charged with VAT. With one,
                                    ' the charged amount is 0 and the share sits in
                                    ' statligtstödbelopp, balanced by the counter row below.
                                    If rs2.Fields("statligtstöd").Value = 0 Then
                                        'Om statligt stöd inte förekommer
                                        If inde > 0 Then
                                            avirad.belopp = inde
                                        Else
                                            avirad.belopp = inde
                                        End If
                                        avirad.momssats = 0
                                        If rs2.Fields("TillMomssats").Value > 0 Then
                                            avirad.momssats = rs2.Fields("TillMomssats").Value
                                            avirad.moms = avirad.belopp * (rs2.Fields("TillMomssats").Value / 100)
                                        End If
                                    Else
                                        avirad.belopp = 0
                                        avirad.momssats = 0
                                        avirad.statligtstöd = True
                                        avirad.statligtstödbelopp = inde
                                        If rs2.Fields("TillMomssats").Value > 0 Then
                                            avirad.momssats = rs2.Fields("TillMomssats").Value
                                            avirad.moms = inde * (rs2.Fields("TillMomssats").Value / 100)
                                        End If
                                    End If

                                    avirad.text = rs2.Fields("Text").Value
                                    If periodtext.Trim <> "" Then
                                        avirad.text = periodtext.Trim
                                    End If
                                    If DalrorioMDI.progsetting.visaavidatum = True Then
                                        avirad.text = avirad.text & datumtext
                                    End If
                                    datumtext = ""
                                    avirad.konto = rs2.Fields("TillKonto").Value
                                    avirad.from = rs2.Fields("TillFrom").Value
                                    avirad.tom = rs2.Fields("TillTom").Value
                                    avirad.månad = ""
                                    aviradlista.Add(avirad)

                                    ' The counter row books the negated subsidy on the SST
                                    ' account, taken from the owner of the notice's rental object
                                    ' when egenkontoplan is set.
                                    If rs2.Fields("statligtstöd").Value <> 0 Then

                                        avirad = New avirad
                                        avirad.aviseringsrad = True
                                        avirad.aviid = SamavtalsradAviobjekt.id
                                        avirad.ordning = 0
                                        avirad.tillid = rs2.Fields("Tilläggs-ID").Value
                                        avirad.hoid = -1

                                        avirad.belopp = 0
                                        avirad.momssats = 0
                                        avirad.statligtstöd = True
                                        avirad.statligtstödbelopp = -1 * inde

                                        avirad.text = "Fordran statligt stöd"
                                        If DalrorioMDI.progsetting.egenkontoplan Then
                                            avirad.text = "Fordran statligt stöd"
                                            avirad.konto = av_datum.hyresobjekt.Fastighet.Ägare.bokföringskonton.SST
                                        Else
                                            avirad.text = "Fordran statligt stöd"
                                            avirad.konto = DalrorioMDI.progsetting.bokföringskonton.SST
                                        End If
                                        If DalrorioMDI.progsetting.visaavidatum = True Then
                                            avirad.text = avirad.text & datumtext
                                        End If
                                        ' datumtext was cleared after the first row, so the
                                        ' counter row gets no date suffix.
                                        datumtext = ""

                                        avirad.from = rs2.Fields("TillFrom").Value
                                        avirad.tom = rs2.Fields("TillTom").Value
                                        avirad.månad = ""
                                        aviradlista.Add(avirad)

                                    End If ' AVISERINGSRAD tillägg

                                End If
                            End If

                            rs2.MoveNext()
                        Loop

                        rs2.Close()
                        rs2 = Nothing

                        ' avi_av_datum is still Nothing from the pair's start, so the completed
                        ' monthly notice is routed with its rows and the stored balance.
                        If Not avi_av_datum Is Nothing Then
                            'ingen avisering
                        Else
                            av_datum.avirader = aviradlista
                            av_datum.rest = SamavtalsradAviobjekt.rest
                            If (visaavindatumfram = 1 Or visaavindatumfram = 3) And av_datum.avtal.solrania Is Nothing = False Then
                                annexHyreshusAcc.Add(av_datum)
                            ElseIf (visaavindatumfram = 2 Or visaavindatumfram = 3) And av_datum.avtal.Aviadress.Trim <> "" Then
                                aviadressColl.Add(av_datum)
                            Else
                                AviBatchColl.Add(av_datum)
                            End If
                        End If
                    Else
                        'ingen avisering
                    End If

                End If 'SamavtalsradAviobjekt Is Nothing = False Then

                ' The step uses the requested notice's interval for every pair, and Tomdatum
                ' becomes the month end after the new avDatum whatever the interval. Monthly
                ' example: 2021-04-01 becomes 2021-05-01 with Tomdatum 2021-05-31, and the loop
                ' ends once 2021-07-01 passes avtSlutt 2021-06-30.
                If avisätt = "Kvartalsvis" Then
                    avDatum = avDatum.AddMonths(3)
                ElseIf avisätt = "Halvårsvis" Then
                    avDatum = avDatum.AddMonths(6)
                ElseIf avisätt = "Årsvis" Then
                    avDatum = avDatum.AddMonths(12)
                Else
                    avDatum = avDatum.AddMonths(1)
                End If
                Tomdatum = avDatum.AddMonths(1).AddDays(-1)
            Loop Until avDatum.ToShortDateString > avtSlutt
        Next

        If redanAviserat <> "" Then
            MsgBox(redanAviserat, MsgBoxStyle.Information, "Redan aviserat")
        End If

        ' Merges into one list: annex notices first, then separate-address notices, then the rest.
        ' With visaavindatumfram 0 the two extra lists are empty and AviBatchColl is used as is.
        If visaavindatumfram > 0 Then
            For Each aviAdress As avi In aviadressColl
                annexHyreshusAcc.Add(aviAdress)
            Next
            For Each aviVanlig As avi In AviBatchColl
                annexHyreshusAcc.Add(aviVanlig)
            Next
            AviBatchColl = annexHyreshusAcc
        End If

        Dim vartjanarvattenavi As Boolean = False
        Dim taex As String = ""
        Dim vtaga As String = ""
        Dim varhTTjanarAvin As hyresobjekt = Nothing
        Dim förstaAvi As avi = Nothing
        If AviBatchColl.Count > 0 Then förstaAvi = AviBatchColl(0)
        ' The first pair in colI is the requested notice's own lease and object, so
        ' varhTTjanarAvin is its rental object.
        For Each AviAvtalHO In colI
            varhTTjanarAvin = DalrorioMDI.Database_hocoll.GetObjektFromID(AviAvtalHO.hoid)
            Exit For
        Next

        For Each aviobjekt As avi In AviBatchColl
            förstaAvi = aviobjekt
            Exit For
        Next

        ' Each notice for the main object takes on the rest and belopp of every notice for another
        ' object starting on the same date, while those notices keep their own amounts. Example:
        ' main rest 5000 and a co-billed notice with rest 1200 in the same month give 6200 on the
        ' main notice.
        For Each aviHuvud As avi In AviBatchColl
            If aviHuvud.hyresobjekt.HyresobjektID = varhTTjanarAvin.HyresobjektID Then
                For Each aviExtra As avi In AviBatchColl
                    If aviExtra.hyresobjekt.HyresobjektID <> varhTTjanarAvin.HyresobjektID And aviExtra.from = aviHuvud.from Then
                        aviHuvud.rest = aviHuvud.rest + aviExtra.rest
                        aviHuvud.belopp = aviHuvud.belopp + aviExtra.belopp
                    End If
                Next
            End If
        Next

        If AviBatchColl.Count > 0 Then

            ' The question is asked once. The first notice due before today, when
            ' angeffdatumomgammalperiod is on, triggers AngeDatum, and a non-empty answer becomes
            ' annatffdatum on it and on every later past-due notice. An empty answer leaves them
            ' all unchanged, and the question is not repeated.
            For Each aviffd As avi In AviBatchColl
                If aviffd.ffdatum < Now.ToShortDateString And DalrorioMDI.progsetting.angeffdatumomgammalperiod = True And vartjanarvattenavi = False Then
                    vartjanarvattenavi = True
                    Dim datumfråga As New cl_skapa.Class1
                    datumfråga.progsetting = DalrorioMDI.progsetting
                    vtaga = datumfråga.AngeDatum("Ange nytt förfallodatum", "för förfallna perioder", "", "", "")
                    If vtaga <> "" Then
                        aviffd.annatffdatum = vtaga
                    Else
                        vtaga = ""
                    End If
                ElseIf aviffd.ffdatum < Now.ToShortDateString And DalrorioMDI.progsetting.angeffdatumomgammalperiod = True And vartjanarvattenavi = True And vtaga <> "" Then
                    aviffd.annatffdatum = vtaga
                End If

                ' Amounts and VAT are rounded half away from zero to whole units: 677.42 becomes
                ' 677, 451.61 becomes 452 and -12.5 becomes -13. Subsidy rows add only their VAT
                ' to the running total in inde; other rows add amount plus VAT.
                For Each radavi As avirad In aviffd.avirader
                    If radavi.belopp > 0 Then
                        radavi.belopp = Fix(radavi.belopp + 0.5)
                    Else
                        radavi.belopp = Fix(radavi.belopp - 0.5)
                    End If
                    If radavi.statligtstödbelopp <> 0 Then
                        If radavi.moms > 0 Then
                            radavi.moms = Fix(radavi.moms + 0.5)
                        ElseIf radavi.moms < 0 Then
                            radavi.moms = Fix(radavi.moms - 0.5)
                        End If
                        inde = inde + radavi.moms
                    Else
                        If radavi.moms > 0 Then
                            radavi.moms = Fix(radavi.moms + 0.5)
                        ElseIf radavi.moms < 0 Then
                            radavi.moms = Fix(radavi.moms - 0.5)
                        End If
                        inde = inde + radavi.belopp + radavi.moms
                    End If
                Next

            Next

            ' The merged, rounded list becomes the batch's notices, and the module-level
            ' MyAviBatch is returned.
            MyAviBatch.avier = AviBatchColl

            Return MyAviBatch

        Else
            ' When no notice was built, the user is told and Nothing is returned, so callers must
            ' test for Nothing.
            MsgBox("Det finns inget att avisera.", MsgBoxStyle.Exclamation, "Avisering")
            Return Nothing
        End If

    End Function
#End Region

End Module
