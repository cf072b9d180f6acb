' Builds the invoice basis for an invoicing batch. For each selected contract, and for each
' co-invoiced contract whose term overlaps the batch, it walks every month in MyAviBatch.månader
' and reads that contract's rent rows from the database. It skips rows whose period already has a
' matching record in Avier, and assembles an avi from prorated rent, index and percentage
' increases, add-ons, state-support row pairs and a rent-free surcharge. Monthly contracts can
' yield one avi per month, while quarterly, half-yearly and yearly contracts take their rows from
' Aviseratom and jump to the next contract after their first avi. Finished avis are routed by the
' distribution choice, merged, rounded and split so that negative totals go to nollaavier. An
' optional tenant-grouping sort and an optional replacement due date are applied before the result
' reaches MyAviBatch.avier and ListaAvier.
Imports ADODB
Imports Avisering
Imports cl_skapa

Partial Public Class Avisera
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads form state (aviavt, MyAviBatch, ComboBox4, avinr) and writes its results into
    ''' MyAviBatch.avier, nollaavier and each processed contract's aviserings_avier. It has to run
    ''' after aviavt and MyAviBatch.månader are filled, because those two collections drive the
    ''' contract and month loops and size the progress bar. The working variables avi, avirad and
    ''' avirader are shared across the row loop below. A rent row is therefore held as the pending
    ''' avirad until the next row, or the step after the loop, adds it to avirader.
    ''' </summary>
    Sub BeräknaAvtalsAvier()
        Dim avi As avi
        Dim komAvi As Boolean
        Dim avirader As aviradColl
        Dim avirad As avirad
        Dim hyresobj As hyresobjekt
        Dim RadBelopp As Double
        Dim hyresgäste() As String
        Dim strSQL As String = ""
        Dim aRS As ADODB.Recordset
        Dim rsavi As ADODB.Recordset
        Dim d4 As Date
        Dim d5 As Date
        ' Contract ID of the avi being built for the current month. Zero means no avi has been
        ' started yet. Both the new-contract test in the row loop and the finishing step after the
        ' loop rely on that meaning.
        Dim löpnr As Long
        Dim anr As Long
        Dim dgar As Integer
        Dim Kat As Kategori
        Dim Bel As Double
        Dim acoll As New AviCollection
        Dim hg As hyresgäst
        Dim avtalet As avtal
        Dim Ägare As Fastägare
        Dim d As New Avisering.Class1
        Dim d2 As New cl_skapa.Class1
        Dim obdatum As Date
        Dim Detflyttade As Boolean
        Dim aviforperioden As avi = Nothing
        ' Collects one line per already-invoiced rent row across all contracts and months. It is
        ' shown in a single message box after the loops rather than interrupting the calculation.
        Dim avistrang As String = ""
        Dim nyrad As String = vbCrLf
        Dim Svar As Boolean
        Dim ensam As Boolean
        Dim achunk As Integer
        Dim Adresstext As String = ""
        Dim nyttkonto As String
        Dim ocrnr As String = ""
        ' Local running number for avi.ID. Every avirad created for an avi copies the current
        ' value into aviid, which is how rows are tied to their avi within this batch.
        Dim ALöpnr As Long = 0
        Dim Spärra As Boolean = False
        Dim acoll1 As aviradColl
        Dim avierfördrojd As Boolean = False
        Dim derefter As Boolean = False
        Dim antalmånader As Integer = 0
        Dim hyresgästberäkning As Double = 0
        Dim TilläggsText As String = ""
        Dim annantextsträng As String = ""
        ' Distribution choice. It stays 0 unless stegversion is above 1, and 0 matches none of the
        ' routing conditions. In that case every avi lands in acoll and the merge after the loops
        ' is skipped.
        Dim ComboradalUtdelning As Integer = 0
        Dim nol As Boolean = False
        Dim separateringssträng As String = ""
        Dim Redanaviseradcoll As New AviColl
        ' Holding collections for routed avis. After all contracts are processed they are merged
        ' in the order separatacoll, MoveToAcoll, acoll, so routed avis come first in the final
        ' list.
        Dim separatacoll As New AviCollection
        Dim MoveToAcoll As New AviCollection
        Dim aviavtcoll As AvtalCollection
        Dim akk As avi = Nothing
        Dim av As avi
        Dim akko As avi

        ' The distribution combo box is only read when stegversion is above 1. Lower versions keep
        ' the 0 default and so never route avis away from acoll.
        If DalrorioMDI.progsetting.stegversion > 1 Then
            ComboradalUtdelning = ComboBox4.SelectedIndex
        End If

        ' Cleared at the start and again before the negative-total split. It therefore holds only
        ' avis from this run, and ListaAvier never sees set-aside avis from an earlier
        ' calculation.
        nollaavier = New AviCollection

        ' The labels and progress bar are refreshed explicitly because the whole calculation runs
        ' inside this one call. Without Refresh the form would not repaint the status until the
        ' method returns.
        Label5.Text = "Beräknar avier..."
        Label26.Text = "Beräknar:"
        Label26.Visible = True
        Label26.Refresh()
        ' The Avisering helper needs the shared connection and program settings before LastAvinr
        ' and, later, SkapaOCRnr are called on it.
        d.conn = DalrorioMDI.connobj
        d.progsetting = DalrorioMDI.progsetting

        ' Invoice numbering starts from the last issued number and is incremented once per new
        ' avi. Numbers within the batch therefore continue that sequence without gaps between avis
        ' created here.
        avinr = d.LastAvinr(0)

        ALöpnr = 0

        ProgressBar1.Value = 0
        ProgressBar1.Minimum = 0
        ' One progress step per top-level contract in aviavt. Co-invoiced contracts handled
        ' together with a contract share its single step.
        ProgressBar1.Maximum = aviavt.Count
        ProgressBar1.Visible = True
        ' Every contract's aviserings_avier is emptied before any calculation. Avis from an
        ' earlier run of this method therefore do not stay attached to a contract that is
        ' processed again.
        For Each avtalet In aviavt
            avtalet.aviserings_avier = New Microsoft.VisualBasic.Collection
        Next
        For Each avtalet In aviavt
            ProgressBar1.Value = ProgressBar1.Value + 1
            ProgressBar1.Refresh()

            ' aviavtcoll holds the contract itself first, followed by those co-invoiced contracts
            ' that pass the overlap test. All of them are then processed in that order under the
            ' same progress step.
            aviavtcoll = New AvtalCollection
            aviavtcoll.Add(avtalet)
            If avtalet.samaviseradeavtal IsNot Nothing Then
                For Each sepavt As avtal In avtalet.samaviseradeavtal
                    ' d3 and the derived month-end are compared as strings. That orders dates
                    ' correctly only while the short-date form is year-month-day, the same form
                    ' the Substring(8, 2) day extraction further down depends on.
                    Dim d3 As String = sepavt.From

                    ' The upper bound is the last day of the final batch month: its ffdatum plus
                    ' one day, plus one month, minus one day. A final ffdatum of 2024-05-31 gives
                    ' 2024-06-01, then 2024-07-01, then 2024-06-30. The co-invoiced contract must
                    ' also end after the first month's ffdatum, or carry the open-end placeholder.
                    If d3 <= CDate(CType(MyAviBatch.månader.Item(MyAviBatch.månader.Count - 1), avimånad).ffdatum).AddDays(1).AddMonths(1).AddDays(-1).ToShortDateString _
                        And (sepavt.Tom > CType(MyAviBatch.månader.Item(0), avimånad).ffdatum _
                            Or sepavt.Tom = "____-__-__") Then
                        ' Only co-invoiced contracts that pass the overlap test get their avi list
                        ' reset and join aviavtcoll. The others keep whatever aviserings_avier
                        ' they had.
                        sepavt.aviserings_avier = New Microsoft.VisualBasic.Collection
                        aviavtcoll.Add(sepavt)
                    End If
                Next
            End If

            ' Each contract of the group is handled on its own. Non-monthly contracts leave the
            ' month loop early through the hoppa label once their single avi is made.
            For Each avtcol As avtal In aviavtcoll

                ' One pass per batch month, in the order of MyAviBatch.månader. The first month is
                ' therefore the one that decides the start of a quarterly, half-yearly or yearly
                ' avi.
                For Each aviaktuell As avimånad In MyAviBatch.månader

                    ' Per-month reset. A löpnr of zero marks that no avi has been started. Setting
                    ' avi to Nothing keeps the attach step at the end of the month from adding the
                    ' previous month's avi a second time.
                    löpnr = 0 : anr = 0 : Svar = False : avi = Nothing

                    ' d4 is the first day of the period and d5 its last: ffdatum plus one day,
                    ' then one month later minus one day. An ffdatum of 2024-02-29 gives d4
                    ' 2024-03-01 and d5 2024-03-31. d5's day number thus equals the month's
                    ' length, which every proration formula below divides by.
                    d4 = CDate(aviaktuell.ffdatum)
                    d4 = DateAdd(DateInterval.Day, 1, d4)
                    d5 = DateAdd(DateInterval.Month, 1, d4)
                    d5 = DateAdd(DateInterval.Day, -1, d5)

                    ' Selects rent rows of this one contract whose own dates, and whose contract's
                    ' dates, overlap d4..d5, with '____-__-__' accepted as an open end. The inner
                    ' joins drop objects that lack a property, owner or category. Tenant and
                    ' street address are outer-joined and may be missing.
                    strSQL = "SELECT Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtal.Månader, Avtal.Aviadress, Avtal.Avisätt, Avtal.[Hyresgäst-ID], Avtalsrader.Fromdatum, Avtalsrader.Tomdatum, Avtalsrader.Belopp, Avtalsrader.Moms, Avtalsrader.Momssats, Avtalsrader.Textpåavi, Avtal.bgpg, Hyresgäster.Namn, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort, Fastigheter.Kst, Fastighetsägare.Bolag"
                    strSQL &= " FROM ((((((Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) LEFT JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) LEFT JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN Avtalsrader ON Avtal.[Avtals-ID] = Avtalsrader.[Avtals-ID]"
                    strSQL = strSQL & " WHERE (((Avtal.[Avtals-ID])=" & avtcol.ID & ") AND ((Avtalsrader.Fromdatum)<='" & d5.ToShortDateString & "') AND ((Avtalsrader.Tomdatum)>='" & d4.ToShortDateString & "' Or (Avtalsrader.Tomdatum)='____-__-__') AND ((Avtal.Fromdatum)<='" & d5.ToShortDateString & "') AND ((Avtal.Tomdatum)>='" & d4.ToShortDateString & "' Or (Avtal.Tomdatum)='____-__-__'))"
                    ' Sorting by Fromdatum keeps the rent rows in date order, which is also the
                    ' order in which they become avirad entries on the avi.
                    strSQL &= " ORDER BY Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtalsrader.Fromdatum;"
                    aRS = New ADODB.Recordset
                    ' A fresh recordset is opened for each contract and month. It is closed after
                    ' the row loop, or at hoppa when a non-monthly contract jumps out of the loop.
                    aRS.Open(strSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                    ' Row loop. Each rent row creates an avirad, but that row is only added to
                    ' avirader when the next row arrives or after the loop ends. The amount set at
                    ' the bottom of an iteration therefore belongs to the row still pending.
                    Do While Not aRS.EOF

                        Svar = False
                        'Kolla om aviserad
                        strSQL = "SELECT Avtal.[Hyresobjekt-ID], Avier.[From], Avier.Tom, Avier.Backad"
                        strSQL &= " FROM Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]"
                        ' A hit is any record in Avier for this contract that overlaps d4..d5 with
                        ' Backad and Tilläggsavi both zero. A hit marks the current rent row as
                        ' already invoiced, and the row is skipped entirely.
                        strSQL = strSQL & " WHERE (((Avtal.[Avtals-ID])=" & CLng(aRS.Fields("Avtals-ID").Value) & ") AND ((Avier.[From])<='" & d5.ToShortDateString & "') AND ((Avier.Tom)>='" & d4.ToShortDateString & "') AND ((Avier.Backad)=0) AND ((Avier.Tilläggsavi)=0));"

                        rsavi = New ADODB.Recordset
                        rsavi.Open(strSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If Not rsavi.EOF Then
                            ' The check runs once per rent row. A contract with several rent rows
                            ' in an already-invoiced month therefore contributes one line per row
                            ' to the message.
                            avistrang = avistrang & "Hyresobjekt " & avtcol.Hyresobjekt.Namn & " är redan aviserat för perioden " & aviaktuell.månad.ToLower & "." & nyrad
                            Svar = True
                        End If
                        rsavi.Close()
                        rsavi = Nothing

                        If Svar = False Then

                            annantextsträng = ""
                            ' Textpåavi, when present, replaces the generated row text further
                            ' down. DBNull is tested first because CStr on a DBNull value throws.
                            If Not aRS.Fields("Textpåavi").Value Is DBNull.Value Then
                                annantextsträng = CStr((aRS.Fields("Textpåavi").Value))
                            End If

                            ' A change of contract ID starts a new avi. The query is limited to
                            ' one contract, so within one recordset this holds for the first row.
                            ' Later rows take the Else branch, which flushes the pending row.
                            If aRS.Fields("Avtals-ID").Value <> löpnr Then

                                Dim aviaddr As String = ""
                                If Not aRS.Fields("Aviadress").Value Is DBNull.Value Then
                                    aviaddr = CStr((aRS.Fields("Aviadress").Value))
                                End If

                                If löpnr <> 0 Then 'Om inte första varvet spara avipost

                                    ' Finishing the previous avi starts by adding its pending rent
                                    ' row. The index, percentage and add-on rows built next
                                    ' therefore follow the rent on the avi.
                                    avirader.Add(avirad)

                                    ' avirads keeps a reference to that last rent row. The index,
                                    ' percentage, rent-free and company-specific index rows copy
                                    ' its VAT rate and account from it.
                                    Dim avirads As avirad = avirad

                                    ' Index increase row. Räknauttillägg returns an amount for the
                                    ' index at d5, which is divided by the row's Månader and
                                    ' prorated by the index period's days within the month. When
                                    ' the index period misses the month entirely, kommandeindex is
                                    ' tried the same way.
                                    If avtcol.index IsNot Nothing Then
                                        komAvi = False
                                        avirad = New avirad
                                        avirad.aviseringsrad = True
                                        avirad.aviid = ALöpnr
                                        avirad.ordning = 0
                                        avirad.tillid = 0
                                        avirad.hoid = avtcol.Hyresobjekt.HyresobjektID
                                        ' A new helper is created for each use and given the
                                        ' shared connection and settings before any calculation
                                        ' call.
                                        Dim distet As New cyvovel.Class1
                                        distet.conn = DalrorioMDI.connobj
                                        distet.progsettings = DalrorioMDI.progsetting

                                        Bel = distet.Räknauttillägg(avtcol.index, d5.ToShortDateString)
                                        ' Four cases decide the share. The index period may start
                                        ' after d4 and end by d5 (its own days), start after d4
                                        ' and run past d5 or stay open (start to d5), or end
                                        ' before d5 having started by d4 (d4 to end). Otherwise,
                                        ' if it covers the whole month, the full amount applies.
                                        ' Anything else falls through to the kommandeindex
                                        ' attempt.
                                        If avtcol.index.from > d4.ToShortDateString And avtcol.index.from < d5.ToShortDateString _
                                            And (avtcol.index.tom > d4.ToShortDateString And avtcol.index.tom <= d5.ToShortDateString _
                                            And avtcol.index.tom <> "____-__-__") Then
                                            dgar = DateDiff(DateInterval.Day, CDate(avtcol.index.from), CDate(avtcol.index.tom)) + 1
                                            ' dgar over the day number of d5 is a calendar-day
                                            ' share. An index period from 2024-03-11 to 2024-03-20
                                            ' gives dgar 10 over 31 days, so 10/31 of the monthly
                                            ' amount.
                                            RadBelopp = (Bel / aRS.Fields("Månader").Value) * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                        ElseIf avtcol.index.from > d4.ToShortDateString And avtcol.index.from < d5.ToShortDateString _
                                            And (avtcol.index.tom > d5.ToShortDateString Or avtcol.index.tom = "____-__-__") Then
                                            dgar = DateDiff(DateInterval.Day, CDate(avtcol.index.from), d5) + 1
                                            RadBelopp = (Bel / aRS.Fields("Månader").Value) * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                        ElseIf avtcol.index.tom >= d4.ToShortDateString And avtcol.index.tom < d5.ToShortDateString _
                                            And avtcol.index.tom <> "____-__-__" And avtcol.index.from <= d4.ToShortDateString Then
                                            dgar = DateDiff(DateInterval.Day, d4, CDate(avtcol.index.tom)) + 1
                                            RadBelopp = (Bel / aRS.Fields("Månader").Value) * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                        ElseIf (avtcol.index.tom >= d5.ToShortDateString Or avtcol.index.tom = "____-__-__") _
                                            And avtcol.index.from <= d4.ToShortDateString Then
                                            ' Whole-month case: the monthly share is used with no
                                            ' day factor.
                                            RadBelopp = Bel / aRS.Fields("Månader").Value
                                        Else
                                            komAvi = False
                                            ' kommandeindex is only used when present and when the
                                            ' contract has not ended before the period by the
                                            ' string comparison. If that also misses, komAvi
                                            ' becomes True and no index row is added.
                                            If avtcol.kommandeindex IsNot Nothing And
                                                (avtcol.Tom > d4.ToShortDateString Or avtcol.Tom = "____-___-__") Then
                                                Bel = distet.Räknauttillägg(avtcol.kommandeindex, d5.ToShortDateString)
                                                If avtcol.kommandeindex.from > d4.ToShortDateString And avtcol.kommandeindex.from < d5.ToShortDateString _
                                                And (avtcol.kommandeindex.tom > d4.ToShortDateString And avtcol.kommandeindex.tom <= d5.ToShortDateString _
                                                And avtcol.kommandeindex.tom <> "____-__-__") Then
                                                    dgar = DateDiff(DateInterval.Day, CDate(avtcol.kommandeindex.from), CDate(avtcol.kommandeindex.tom)) + 1
                                                    RadBelopp = (Bel / aRS.Fields("Månader").Value) * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                                ElseIf avtcol.kommandeindex.from > d4.ToShortDateString And avtcol.kommandeindex.from < d5.ToShortDateString _
                                                    And (avtcol.kommandeindex.tom > d5.ToShortDateString Or avtcol.kommandeindex.tom = "____-__-__") Then
                                                    dgar = DateDiff(DateInterval.Day, CDate(avtcol.kommandeindex.from), d5) + 1
                                                    RadBelopp = (Bel / aRS.Fields("Månader").Value) * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                                ElseIf avtcol.kommandeindex.tom >= d4.ToShortDateString And avtcol.kommandeindex.tom < d5.ToShortDateString _
                                                    And avtcol.kommandeindex.tom <> "____-__-__" And avtcol.kommandeindex.from <= d4.ToShortDateString Then
                                                    dgar = DateDiff(DateInterval.Day, d4, CDate(avtcol.kommandeindex.tom)) + 1
                                                    RadBelopp = (Bel / aRS.Fields("Månader").Value) * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                                ElseIf (avtcol.kommandeindex.tom > d5.ToShortDateString Or avtcol.kommandeindex.tom = "____-__-__") _
                                                    And avtcol.kommandeindex.from <= d4.ToShortDateString Then
                                                    RadBelopp = Bel / aRS.Fields("Månader").Value
                                                Else
                                                    komAvi = True
                                                End If
                                            Else
                                                komAvi = True
                                            End If
                                        End If

                                        If komAvi = False Then

                                            ' VAT uses the last rent row's rate; 2000 at 25 gives
                                            ' 500 here. It is recomputed and rounded in the
                                            ' finishing loop further down.
                                            avirad.belopp = RadBelopp
                                            avirad.momssats = avirads.momssats
                                            If avirad.momssats > 0 Then
                                                avirad.moms = RadBelopp * (avirad.momssats / 100)
                                            End If

                                            avirad.text = "Index tillägg"
                                            avirad.konto = avirads.konto
                                            avirad.text = "Index tillägg"
                                            avirad.from = avtcol.From
                                            ' The index row's end date follows the index period
                                            ' rather than the month, while its start is the
                                            ' contract's start date.
                                            avirad.tom = avtcol.index.tom
                                            avirad.månad = ""
                                            avirader.Add(avirad)
                                        End If

                                    End If

                                    ' Percentage increase row from procuppr. Its share is prorated
                                    ' by the contract's own From and Tom rather than by the
                                    ' increase's dates, and divided by avtcol.månader.
                                    If avtcol.procuppr IsNot Nothing Then
                                        komAvi = False
                                        avirad = New avirad
                                        avirad.aviseringsrad = True
                                        avirad.aviid = ALöpnr
                                        avirad.ordning = 0
                                        avirad.tillid = 0
                                        avirad.hoid = avtcol.Hyresobjekt.HyresobjektID
                                        Dim distet As New cyvovel.Class1
                                        distet.conn = DalrorioMDI.connobj
                                        Bel = distet.Räknautprocenttillägg(avtcol, d5.ToShortDateString)
                                        If avtcol.From > d4.ToShortDateString And avtcol.From < d5.ToShortDateString _
                                            And (avtcol.Tom > d4.ToShortDateString And avtcol.Tom <= d5.ToShortDateString _
                                            And avtcol.Tom <> "____-__-__") Then
                                            dgar = DateDiff(DateInterval.Day, CDate(avtcol.From), CDate(avtcol.Tom)) + 1
                                            RadBelopp = Bel / avtcol.månader * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                        ElseIf avtcol.From > d4.ToShortDateString And avtcol.From < d5.ToShortDateString _
                                            And (avtcol.Tom > d5.ToShortDateString Or avtcol.Tom = "____-__-__") Then
                                            dgar = DateDiff(DateInterval.Day, CDate(avtcol.From), d5) + 1
                                            RadBelopp = Bel / avtcol.månader * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                        ElseIf avtcol.Tom >= d4.ToShortDateString And avtcol.Tom < d5.ToShortDateString _
                                            And avtcol.Tom <> "____-__-__" And avtcol.From <= d4.ToShortDateString Then
                                            dgar = DateDiff(DateInterval.Day, d4, CDate(avtcol.Tom)) + 1
                                            RadBelopp = Bel / avtcol.månader * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                        ElseIf (avtcol.Tom >= d5.ToShortDateString Or avtcol.Tom = "____-__-__") _
                                            And avtcol.From <= d4.ToShortDateString Then
                                            RadBelopp = Bel / avtcol.månader
                                        Else
                                            komAvi = True
                                        End If

                                        ' With komAvi False the prorated value replaces Bel before
                                        ' it is stored. VAT again comes from the last rent row's
                                        ' rate.
                                        If komAvi = False Then
                                            Bel = RadBelopp

                                            avirad.belopp = Bel
                                            avirad.momssats = avirads.momssats
                                            If avirad.momssats > 0 Then
                                                avirad.moms = Bel * (avirad.momssats / 100)
                                            End If
                                            avirad.text = "Procentuellt tillägg"
                                            avirad.konto = avirads.konto
                                            avirad.from = avtcol.From
                                            ' The row ends on the increase's höjdatum, while its
                                            ' start is the contract's start date.
                                            avirad.tom = avtcol.procuppr.höjdatum
                                            avirad.månad = ""
                                            avirader.Add(avirad)
                                        End If
                                    End If

                                    ' Add-ons for the contract just finished. löpnr still holds
                                    ' that contract's ID here, because it is only updated after
                                    ' this finishing block. Only add-ons whose Tilläggsavi-ID is 0
                                    ' and whose dates overlap d4..d5, or stay open, are read.
                                    strSQL = "SELECT Avtal.[Avtals-ID], Tillägg.[Tilläggs-ID], Tillägg.Fromdatum AS TillFrom, Tillägg.Tomdatum AS TillTom, Tillägg.Belopp AS Tillbelopp, Tillägg.Momssats AS TillMomssats, Tillägg.Text, Tillägg.Textpåavi, Tillägg.Konto AS TillKonto, Tillägg.Ordningstal, Tillägg.Engångsbelopp, Tillägg.statligtstöd, Tillägg.period, Tilläggskoder.[Kod-ID], Tilläggskoder.Namn, Tilläggskoder.Konto AS Kodkonto"
                                    strSQL &= " FROM (Avtal LEFT JOIN Tillägg ON Avtal.[Avtals-ID] = Tillägg.[Avtals-ID]) LEFT JOIN Tilläggskoder ON Tillägg.[Kod-ID] = Tilläggskoder.[Kod-ID]"
                                    strSQL = strSQL & " WHERE (((Avtal.[Avtals-ID])=" & löpnr & ") AND ((Tillägg.[Tilläggsavi-ID]) =0) AND ((Tillägg.Fromdatum)<='" & d5.ToShortDateString & "') AND ((Tillägg.Tomdatum)>='" & d4.ToShortDateString & "' Or (Tillägg.Tomdatum)='____-__-__'))"
                                    ' Ordering by start date, then Ordningstal, fixes the order in
                                    ' which new add-on rows appear on the avi.
                                    strSQL &= " ORDER BY Avtal.[Avtals-ID], Tillägg.Fromdatum, Tillägg.Ordningstal;"

                                    Dim rstill As ADODB.Recordset

                                    rstill = New ADODB.Recordset
                                    rstill.Open(strSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                                    ' One iteration per add-on. Each either merges into an
                                    ' existing row, is skipped as already present, or becomes a
                                    ' new row, possibly followed by a support counter row and a
                                    ' company-specific index row.
                                    Do While Not rstill.EOF
                                        annantextsträng = ""

                                        If Not rstill.Fields("Textpåavi").Value Is DBNull.Value Then
                                            annantextsträng = CStr((rstill.Fields("Textpåavi").Value))
                                        End If

                                        TilläggsText = ""
                                        Detflyttade = False

                                        ' Each add-on is matched against the rows already on the
                                        ' avi. Same Tilläggs-ID and same start means it is already
                                        ' there, and it is skipped. Same ID with another start
                                        ' merges this period into the existing row instead of
                                        ' adding a new one.
                                        For Each befintlig As avirad In avirader
                                            If befintlig.tillid = rstill.Fields("Tilläggs-ID").Value And befintlig.from = rstill.Fields("TillFrom").Value Then
                                                'Finns redan
                                                Detflyttade = True
                                                Exit For
                                            End If
                                            ' Merge path. The prorated amount is added to the
                                            ' existing row's belopp, or for a state-support add-on
                                            ' its VAT is added to the row's moms. The row's end
                                            ' then moves to this add-on's TillTom.
                                            If befintlig.tillid = rstill.Fields("Tilläggs-ID").Value And befintlig.from <> rstill.Fields("TillFrom").Value Then
                                                Detflyttade = True

                                                Bel = 0

                                                komAvi = False
                                                ' Same four-case split as rent rows, except that the
                                                ' first case also accepts a start on d4 itself. The
                                                ' base is TillBelopp divided by the add-on's period.
                                                If (rstill.Fields("TillFrom").Value >= d4.ToShortDateString And rstill.Fields("TillFrom").Value <= d5.ToShortDateString _
                                                    And (rstill.Fields("TillTom").Value >= d4.ToShortDateString And rstill.Fields("TillTom").Value <= d5.ToShortDateString _
                                                    And rstill.Fields("TillTom").Value <> "____-__-__")) Then
                                                    dgar = DateDiff(DateInterval.Day, CDate(rstill.Fields("TillFrom").Value), CDate(rstill.Fields("TillTom").Value)) + 1
                                                    ' For TillBelopp 1200 and period 12 the monthly base
                                                    ' is 100. A span from the 1st to the 15th of a
                                                    ' 30-day month gives 100 × 15/30 = 50.
                                                    Bel = (rstill.Fields("TillBelopp").Value / rstill.Fields("period").Value) * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                                    ' The date span is added to the text only when the
                                                    ' add-on does not cover exactly d4..d5.
                                                    If rstill.Fields("TillFrom").Value <> d4.ToShortDateString Or rstill.Fields("TillTom").Value <> d5.ToShortDateString Then
                                                        TilläggsText = " (" & rstill.Fields("TillFrom").Value & " till " & rstill.Fields("TillTom").Value & ")"
                                                    End If
                                                ElseIf (rstill.Fields("TillFrom").Value > d4.ToShortDateString And rstill.Fields("TillFrom").Value <= d5.ToShortDateString _
                                                   And (rstill.Fields("TillTom").Value > d5.ToShortDateString Or rstill.Fields("TillTom").Value = "____-__-__")) Then
                                                    dgar = DateDiff(DateInterval.Day, CDate(rstill.Fields("TillFrom").Value), d5) + 1
                                                    Bel = (rstill.Fields("TillBelopp").Value / rstill.Fields("period").Value) * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                                    TilläggsText = " (fr.o.m. " & rstill.Fields("TillFrom").Value & ")"
                                                ElseIf (rstill.Fields("TillTom").Value >= d4.ToShortDateString And rstill.Fields("TillTom").Value < d5.ToShortDateString _
                                                And rstill.Fields("TillTom").Value <> "____-__-__") And (rstill.Fields("TillFrom").Value <= d4.ToShortDateString) Then
                                                    dgar = DateDiff(DateInterval.Day, d4, CDate(rstill.Fields("TillTom").Value)) + 1
                                                    Bel = (rstill.Fields("TillBelopp").Value / rstill.Fields("period").Value) * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                                    TilläggsText = " (t.o.m. " & rstill.Fields("TillTom").Value & ")"
                                                ElseIf (rstill.Fields("TillTom").Value >= d5.ToShortDateString _
                                                    Or rstill.Fields("TillTom").Value = "____-__-__") And (rstill.Fields("TillFrom").Value <= d4.ToShortDateString) Then
                                                    Bel = rstill.Fields("TillBelopp").Value / rstill.Fields("period").Value
                                                Else
                                                    komAvi = True
                                                End If
                                                ' An Engångsbelopp of -1 takes the whole TillBelopp
                                                ' without proration, once the period test has found
                                                ' an overlap. The merged row is then flagged as a
                                                ' one-off.
                                                If rstill.Fields("Engångsbelopp").Value = -1 And Not komAvi Then
                                                    Bel = rstill.Fields("TillBelopp").Value
                                                    befintlig.engångs = True
                                                End If
                                                If komAvi = False Then
                                                    ' A statligtstöd value of 0 marks an ordinary
                                                    ' add-on, whose amount is added to belopp. Otherwise
                                                    ' only the VAT on the support amount is added to
                                                    ' moms.
                                                    If rstill.Fields("statligtstöd").Value = 0 Then
                                                        If Bel > 0 Then
                                                            befintlig.belopp = befintlig.belopp + Bel
                                                        Else
                                                            befintlig.belopp = befintlig.belopp + Bel
                                                        End If
                                                    Else
                                                        befintlig.moms = befintlig.moms + Bel * (rstill.Fields("TillMomssats").Value / 100)
                                                    End If
                                                    befintlig.tom = rstill.Fields("TillTom").Value
                                                End If
                                                Exit For
                                            End If
                                        Next

                                        ' No matching row was found, so a new add-on row is built
                                        ' with the same proration rules.
                                        If Detflyttade = False Then

                                            Bel = 0

                                            komAvi = False
                                            ' Same four-case split as the merge path. A one-off
                                            ' amount again overrides the prorated value after the
                                            ' split.
                                            If (rstill.Fields("TillFrom").Value >= d4.ToShortDateString And rstill.Fields("TillFrom").Value <= d5.ToShortDateString _
                                                And (rstill.Fields("TillTom").Value >= d4.ToShortDateString And rstill.Fields("TillTom").Value <= d5.ToShortDateString _
                                                And rstill.Fields("TillTom").Value <> "____-__-__")) Then
                                                dgar = DateDiff(DateInterval.Day, CDate(rstill.Fields("TillFrom").Value), CDate(rstill.Fields("TillTom").Value)) + 1
                                                Bel = (rstill.Fields("TillBelopp").Value / rstill.Fields("period").Value) * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                                If rstill.Fields("TillFrom").Value <> d4.ToShortDateString Or rstill.Fields("TillTom").Value <> d5.ToShortDateString Then
                                                    TilläggsText = " (" & rstill.Fields("TillFrom").Value & " till " & rstill.Fields("TillTom").Value & ")"
                                                End If
                                            ElseIf (rstill.Fields("TillFrom").Value > d4.ToShortDateString And rstill.Fields("TillFrom").Value <= d5.ToShortDateString _
                                               And (rstill.Fields("TillTom").Value > d5.ToShortDateString Or rstill.Fields("TillTom").Value = "____-__-__")) Then
                                                dgar = DateDiff(DateInterval.Day, CDate(rstill.Fields("TillFrom").Value), d5) + 1
                                                Bel = (rstill.Fields("TillBelopp").Value / rstill.Fields("period").Value) * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                                TilläggsText = " (fr.o.m. " & rstill.Fields("TillFrom").Value & ")"
                                            ElseIf (rstill.Fields("TillTom").Value >= d4.ToShortDateString And rstill.Fields("TillTom").Value < d5.ToShortDateString _
                                            And rstill.Fields("TillTom").Value <> "____-__-__") And (rstill.Fields("TillFrom").Value <= d4.ToShortDateString) Then
                                                dgar = DateDiff(DateInterval.Day, d4, CDate(rstill.Fields("TillTom").Value)) + 1
                                                Bel = (rstill.Fields("TillBelopp").Value / rstill.Fields("period").Value) * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                                TilläggsText = " (t.o.m. " & rstill.Fields("TillTom").Value & ")"
                                            ElseIf (rstill.Fields("TillTom").Value >= d5.ToShortDateString _
                                                Or rstill.Fields("TillTom").Value = "____-__-__") And (rstill.Fields("TillFrom").Value <= d4.ToShortDateString) Then
                                                Bel = rstill.Fields("TillBelopp").Value / rstill.Fields("period").Value
                                            Else
                                                komAvi = True
                                            End If
                                            If rstill.Fields("Engångsbelopp").Value = -1 And Not komAvi Then
                                                Bel = rstill.Fields("TillBelopp").Value
                                            End If

                                            If komAvi = False Then

                                                avirad = New avirad
                                                avirad.aviseringsrad = True
                                                avirad.aviid = ALöpnr
                                                avirad.tillid = rstill.Fields("Tilläggs-ID").Value
                                                avirad.ordning = 0
                                                ' A hoid of -1 marks add-on rows. Rent, index and
                                                ' percentage rows carry the object ID instead.
                                                avirad.hoid = -1

                                                If rstill.Fields("Engångsbelopp").Value = -1 Then
                                                    avirad.engångs = True
                                                End If

                                                ' Ordinary add-on: the amount may be negative, for
                                                ' example a discount, and is stored as is. VAT
                                                ' applies only when the add-on's rate is above zero.
                                                If rstill.Fields("statligtstöd").Value = 0 Then

                                                    If Bel > 0 Then
                                                        avirad.belopp = Bel
                                                    Else
                                                        avirad.belopp = Bel
                                                    End If

                                                    avirad.momssats = 0
                                                    If rstill.Fields("TillMomssats").Value > 0 Then
                                                        avirad.momssats = rstill.Fields("TillMomssats").Value
                                                        avirad.moms = avirad.belopp * (rstill.Fields("TillMomssats").Value / 100)
                                                    End If
                                                Else
                                                    ' State-support add-on: the charged amount stays 0
                                                    ' and the value goes into statligtstödbelopp, with
                                                    ' VAT at the add-on's rate calculated on that value.
                                                    avirad.belopp = 0
                                                    avirad.momssats = 0
                                                    avirad.statligtstöd = True
                                                    avirad.statligtstödbelopp = Bel
                                                    If rstill.Fields("TillMomssats").Value > 0 Then
                                                        avirad.momssats = rstill.Fields("TillMomssats").Value
                                                        avirad.moms = Bel * (rstill.Fields("TillMomssats").Value / 100)
                                                    End If
                                                End If
                                                ' The text comes from the add-on and is replaced by
                                                ' Textpåavi when that is non-blank. The date span is
                                                ' appended only when visaavidatum is set, and
                                                ' TilläggsText is cleared so it cannot leak into the
                                                ' next row.
                                                avirad.text = rstill.Fields("Text").Value
                                                If annantextsträng.Trim <> "" Then avirad.text = annantextsträng.Trim
                                                If DalrorioMDI.progsetting.visaavidatum = True Then
                                                    avirad.text &= TilläggsText
                                                End If
                                                TilläggsText = ""

                                                avirad.konto = rstill.Fields("TillKonto").Value
                                                avirad.from = rstill.Fields("TillFrom").Value
                                                avirad.tom = rstill.Fields("TillTom").Value
                                                avirad.månad = ""
                                                avirader.Add(avirad)

                                                ' Each state-support add-on gets a counter row with
                                                ' the negated amount, so the two support amounts
                                                ' cancel on the avi. The counter row is booked on
                                                ' the SST account, taken from the owner's own
                                                ' accounts when egenkontoplan is set and from the
                                                ' program settings otherwise.
                                                If rstill.Fields("statligtstöd").Value <> 0 Then

                                                    avirad = New avirad
                                                    avirad.aviseringsrad = True
                                                    avirad.aviid = ALöpnr
                                                    avirad.ordning = 0
                                                    avirad.tillid = rstill.Fields("Tilläggs-ID").Value
                                                    avirad.hoid = -1
                                                    avirad.belopp = 0
                                                    avirad.momssats = 0
                                                    avirad.statligtstöd = True
                                                    avirad.statligtstödbelopp = -1 * Bel
                                                    avirad.text = "Fordran statligt stöd"
                                                    If DalrorioMDI.progsetting.egenkontoplan = True Then
                                                        avirad.text = "Fordran statligt stöd"
                                                        avirad.konto = avi.hyresobjekt.Fastighet.Ägare.bokföringskonton.SST
                                                    Else
                                                        avirad.text = "Fordran statligt stöd"
                                                        avirad.konto = DalrorioMDI.progsetting.bokföringskonton.SST
                                                    End If

                                                    If DalrorioMDI.progsetting.visaavidatum = True Then
                                                        avirad.text &= TilläggsText
                                                    End If
                                                    TilläggsText = ""

                                                    avirad.from = rstill.Fields("TillFrom").Value
                                                    avirad.tom = rstill.Fields("TillTom").Value
                                                    avirad.månad = ""
                                                    avirader.Add(avirad)

                                                End If

                                                Try
                                                    If DalrorioMDI.progsetting.dröj.använd Then
                                                    End If
                                                Catch ex As Exception
                                                End Try

                                            End If

                                        End If

                                        ' Step that applies only when the configured company name
                                        ' equals one specific value. An add-on with a matching row
                                        ' in Indexuppräkning also gets an index row computed from
                                        ' that record.
                                        If DalrorioMDI.progsetting.company = "Företaget AB" Then

                                            Dim rstm As ADODB.Recordset
                                            Dim indexuppräk As New cl_skapa.indexuppräkning
                                            strSQL = "SELECT * FROM Indexuppräkning WHERE [Tilläggs-ID] = " & CLng(rstill.Fields("Tilläggs-ID").Value) & ";"
                                            rstm = New ADODB.Recordset
                                            rstm.Open(strSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                                            If Not rstm.EOF Then
                                                ' A cl_skapa.tillägg is assembled from the add-on's
                                                ' code, dates, amount and VAT rate, then linked both
                                                ' ways with an indexuppräkning built from the
                                                ' database record.
                                                Dim tillägg As New cl_skapa.tillägg(New cl_skapa.Koder(rstill.Fields("Namn").Value, rstill.Fields("KodKonto").Value), rstill.Fields("Tillfrom").Value, rstill.Fields("Tilltom").Value, rstill.Fields("Tillbelopp").Value, rstill.Fields("TillMomssats").Value, "")
                                                tillägg.AvtalsID = löpnr
                                                tillägg.Kod.KodID = rstill.Fields("Kod-ID").Value
                                                tillägg.TillID = rstill.Fields("Tilläggs-ID").Value
                                                indexuppräk.bashyra = rstm.Fields("Bashyra").Value
                                                indexuppräk.Typ = rstm.Fields("Typ").Value
                                                indexuppräk.basår = rstm.Fields("Basår").Value
                                                indexuppräk.basmånad = rstm.Fields("Basmånad").Value
                                                indexuppräk.skillnad = rstm.Fields("Skillnad").Value
                                                indexuppräk.procent = rstm.Fields("Procent").Value
                                                indexuppräk.avrunda = rstm.Fields("Avrunda").Value
                                                ' fårsänkas defaults to True when the column is
                                                ' null, tom defaults to the open-end placeholder,
                                                ' and tillår to an empty string. Only non-null
                                                ' columns override these defaults.
                                                indexuppräk.fårsänkas = True
                                                If Not (rstm.Fields("fårsänkas").Value Is System.DBNull.Value) Then
                                                    indexuppräk.fårsänkas = rstm.Fields("fårsänkas").Value
                                                End If
                                                indexuppräk.avtal = Nothing
                                                indexuppräk.tillägg = tillägg
                                                indexuppräk.tillår = ""
                                                indexuppräk.from = rstm.Fields("From").Value
                                                indexuppräk.tom = "____-__-__"

                                                If Not (rstm.Fields("Tillårochmånad").Value Is System.DBNull.Value) Then
                                                    indexuppräk.tillår = rstm.Fields("Tillårochmånad").Value
                                                End If
                                                If Not (rstm.Fields("Tom").Value Is System.DBNull.Value) Then
                                                    indexuppräk.tom = rstm.Fields("Tom").Value
                                                End If
                                                tillägg.index = indexuppräk

                                                If indexuppräk.tom > d4.ToShortDateString Or indexuppräk.tom = "____-___-__" Then

                                                    avirad = New avirad
                                                    avirad.aviseringsrad = True
                                                    avirad.aviid = ALöpnr
                                                    avirad.ordning = 0

                                                    avirad.tillid = rstill.Fields("Tilläggs-ID").Value
                                                    avirad.hoid = avtcol.Hyresobjekt.HyresobjektID

                                                    Dim distet As New cyvovel.Class1
                                                    distet.conn = DalrorioMDI.connobj
                                                    distet.progsettings = DalrorioMDI.progsetting

                                                    ' The amount comes from Räknauttillägg at d5,
                                                    ' divided by the contract's månader and prorated
                                                    ' with the usual four cases. The add-on's
                                                    ' kommandeindex is tried when the index period
                                                    ' misses the month.
                                                    Bel = distet.Räknauttillägg(tillägg.index, d5.ToShortDateString)

                                                    If tillägg.index.from > d4.ToShortDateString And tillägg.index.from < d5.ToShortDateString _
                                                        And (tillägg.index.tom > d4.ToShortDateString And tillägg.index.tom <= d5.ToShortDateString _
                                                        And tillägg.index.tom <> "____-__-__") Then
                                                        dgar = DateDiff(DateInterval.Day, CDate(tillägg.index.from), CDate(tillägg.index.tom)) + 1
                                                        RadBelopp = Bel / avtcol.månader * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                                    ElseIf tillägg.index.from > d4.ToShortDateString And tillägg.index.from < d5.ToShortDateString _
                                                        And (tillägg.index.tom > d5.ToShortDateString Or tillägg.index.tom = "____-__-__") Then
                                                        dgar = DateDiff(DateInterval.Day, CDate(tillägg.index.from), d5) + 1
                                                        RadBelopp = Bel / avtcol.månader * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                                    ElseIf tillägg.index.tom >= d4.ToShortDateString And tillägg.index.tom < d5.ToShortDateString _
                                                        And tillägg.index.tom <> "____-__-__" And tillägg.index.from <= d4.ToShortDateString Then
                                                        dgar = DateDiff(DateInterval.Day, d4, CDate(tillägg.index.tom)) + 1
                                                        RadBelopp = Bel / avtcol.månader * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                                    ElseIf (tillägg.index.tom >= d5.ToShortDateString Or tillägg.index.tom = "____-__-__") _
                                                        And tillägg.index.from <= d4.ToShortDateString Then
                                                        RadBelopp = Bel / avtcol.månader
                                                    Else
                                                        komAvi = False

                                                        If Not tillägg.kommandeindex Is Nothing Then

                                                            Bel = distet.Räknauttillägg(tillägg.kommandeindex, d5.ToShortDateString)

                                                            If tillägg.kommandeindex.from > d4.ToShortDateString And tillägg.kommandeindex.from < d5.ToShortDateString _
                                                                     And (tillägg.kommandeindex.tom > d4.ToShortDateString And tillägg.kommandeindex.tom <= d5.ToShortDateString _
                                                                     And tillägg.kommandeindex.tom <> "____-__-__") Then
                                                                dgar = DateDiff(DateInterval.Day, CDate(tillägg.kommandeindex.from), CDate(tillägg.kommandeindex.tom)) + 1
                                                                RadBelopp = Bel / avtcol.månader * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                                            ElseIf tillägg.kommandeindex.from > d4.ToShortDateString And tillägg.kommandeindex.from < d5.ToShortDateString _
                                                                  And (tillägg.kommandeindex.tom > d5.ToShortDateString Or tillägg.kommandeindex.tom = "____-__-__") Then
                                                                dgar = DateDiff(DateInterval.Day, CDate(tillägg.kommandeindex.from), d5) + 1
                                                                RadBelopp = Bel / avtcol.månader * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                                            ElseIf tillägg.kommandeindex.tom >= d4.ToShortDateString And tillägg.kommandeindex.tom < d5.ToShortDateString _
                                                               And tillägg.kommandeindex.tom <> "____-__-__" And tillägg.kommandeindex.from <= d4.ToShortDateString Then
                                                                dgar = DateDiff(DateInterval.Day, d4, CDate(tillägg.kommandeindex.tom)) + 1
                                                                RadBelopp = Bel / avtcol.månader * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                                            ElseIf (tillägg.kommandeindex.tom >= d5.ToShortDateString Or tillägg.kommandeindex.tom = "____-__-__") _
                                                                And tillägg.kommandeindex.from <= d4.ToShortDateString Then
                                                                RadBelopp = Bel / avtcol.månader
                                                            Else
                                                                komAvi = True
                                                            End If

                                                        Else

                                                            komAvi = True

                                                        End If

                                                    End If

                                                    If komAvi = False Then
                                                        Bel = RadBelopp
                                                        avirad.belopp = Bel
                                                        avirad.momssats = avirads.momssats
                                                        If avirad.momssats > 0 Then
                                                            avirad.moms = Bel * (avirad.momssats / 100)
                                                        End If
                                                        ' The text wraps the add-on's Textpåavi in
                                                        ' parentheses. VAT rate and account come from the
                                                        ' last rent row, and the row starts on the add-on's
                                                        ' start date.
                                                        avirad.text = "Index tillägg (" & annantextsträng & ")"

                                                        avirad.konto = avirads.konto

                                                        avirad.from = rstill.Fields("TillFrom").Value

                                                        avirad.tom = tillägg.index.tom
                                                        avirad.månad = ""

                                                        avirader.Add(avirad)
                                                    End If
                                                End If

                                            End If
                                            ' rstm is closed whether or not an Indexuppräkning row
                                            ' was found.
                                            rstm.Close()

                                        End If

                                        rstill.MoveNext()
                                    Loop
                                    ' Once every add-on is handled, the add-on recordset is closed
                                    ' before the avi is routed.
                                    rstill.Close()
                                    rstill = Nothing

                                    ' The finished row list becomes the avi's rows before routing,
                                    ' so every collection sees the complete avi.
                                    avi.avirader = avirader

                                    ' Routing rule: choice 1 or 3 sends contracts with solrania to
                                    ' separatacoll. Choice 2 or 3 sends contracts with a
                                    ' non-empty Aviadress to MoveToAcoll. Everything else goes
                                    ' to acoll.
                                    If (ComboradalUtdelning = 1 Or ComboradalUtdelning = 3) And avtcol.solrania IsNot Nothing Then
                                        separatacoll.Add(avi)
                                    ElseIf (ComboradalUtdelning = 2 Or ComboradalUtdelning = 3) And avtcol.Aviadress.Trim <> "" Then
                                        MoveToAcoll.Add(avi)
                                    Else
                                        acoll.Add(avi)
                                    End If

                                    anr = 0

                                    ' VAT is rounded half away from zero, using Fix(x + 0.5) for
                                    ' positives and Fix(x - 0.5) for negatives. In this finishing
                                    ' step only rows with a positive rate are recomputed from
                                    ' belopp. For state-support rows the support amount and any
                                    ' existing VAT are rounded instead.
                                    For Each momsrad As avirad In avirader
                                        If momsrad.statligtstöd = False Then
                                            If momsrad.momssats > 0 Then
                                                momsrad.moms = Fix(momsrad.belopp * momsrad.momssats / 100 + 0.5)
                                            End If
                                        Else
                                            If momsrad.statligtstödbelopp >= 0 Then
                                                momsrad.statligtstödbelopp = Fix(momsrad.statligtstödbelopp + 0.5)
                                            Else
                                                momsrad.statligtstödbelopp = Fix(momsrad.statligtstödbelopp - 0.5)
                                            End If
                                            If momsrad.moms <> 0 Then
                                                If momsrad.moms > 0 Then
                                                    momsrad.moms = Fix(momsrad.moms + 0.5)
                                                ElseIf momsrad.moms < 0 Then
                                                    momsrad.moms = Fix(momsrad.moms - 0.5)
                                                End If
                                            End If
                                        End If
                                    Next

                                End If

                                ' löpnr now takes the new contract's ID. Later rows with the same
                                ' ID take the Else branch and no longer start a new avi.
                                löpnr = aRS.Fields("Avtals-ID").Value

                                ' avtcol is reloaded from Database_avtalcoll by that ID, so every
                                ' step after this reads the cached contract object.
                                avtcol = DalrorioMDI.Database_avtalcoll.GetObjektFromID(löpnr)
                                derefter = False
                                hyresgästberäkning = 0
                                antalmånader = 0

                                ' Rent-free periods are considered only above stegversion 1, and
                                ' only those starting in d4's year. Their dates are rewritten as
                                ' short-date strings so the string comparisons against year bounds
                                ' work.
                                If DalrorioMDI.progsetting.stegversion > 1 Then
                                    If avtcol.hyresfri IsNot Nothing Then
                                        Dim från As String = ""
                                        Dim till As String = ""
                                        Dim fran As String = ""
                                        derefter = False

                                        For Each hyresfri As hyresfri In avtcol.hyresfri
                                            If CDate(hyresfri.from).Year = d4.Year Then

                                                hyresfri.from = CDate(hyresfri.from).ToShortDateString.ToString
                                                hyresfri.tom = CDate(hyresfri.tom).ToShortDateString.ToString

                                                If fran <> "" Then

                                                    If CDate(hyresfri.from).Year >= CDate(fran).Year Then

                                                        ' antalmånader counts rent-free periods lying wholly
                                                        ' inside d4's calendar year, e.g. between
                                                        ' '2024-01-01' and '2024-12-31'. The count later
                                                        ' divides the surcharge.
                                                        If hyresfri.from >= d4.Year & "-01-01" And hyresfri.tom <= d4.Year & "-12-31" Then
                                                            antalmånader += 1
                                                        Else
                                                            If hyresfri.återkommande = True And CDate(hyresfri.from).AddYears(1).ToShortDateString.ToString >= d4.Year & "-01-01" And CDate(hyresfri.tom).AddYears(1).ToShortDateString.ToString <= d4.Year & "-12-31" Then
                                                            End If
                                                        End If

                                                        ' A rent-free period starting exactly on d4 sets
                                                        ' derefter. That stops a monthly contract from
                                                        ' getting an avi for this month.
                                                        If d4.ToShortDateString = CDate(hyresfri.from).ToShortDateString Then
                                                            derefter = True
                                                        End If

                                                        ' For periods not marked gratis, the debit for that
                                                        ' period from Beräknadebiteringförperiod is summed
                                                        ' into hyresgästberäkning. The sum is spread over
                                                        ' the remaining months at the end of the month's
                                                        ' processing.
                                                        If hyresfri.gratis = False Then
                                                            hyresgästberäkning = hyresgästberäkning + Beräknadebiteringförperiod(avtcol, hyresgäste, hyresfri.from, hyresfri.tom)
                                                        End If

                                                    End If

                                                Else

                                                    ' Same counting and flag logic as the branch above,
                                                    ' applied when no earlier period year has been
                                                    ' recorded.
                                                    If hyresfri.from >= d4.Year & "-01-01" And hyresfri.tom <= d4.Year & "-12-31" Then
                                                        antalmånader += 1
                                                    Else
                                                        If hyresfri.återkommande = True And CDate(hyresfri.from).AddYears(1).ToShortDateString.ToString >= d4.Year & "-01-01" And CDate(hyresfri.tom).AddYears(1).ToShortDateString.ToString <= d4.Year & "-12-31" Then
                                                        End If
                                                    End If

                                                    If d4.ToShortDateString = CDate(hyresfri.from).ToShortDateString Then
                                                        derefter = True
                                                    End If

                                                    If hyresfri.gratis = False Then
                                                        hyresgästberäkning = hyresgästberäkning + Beräknadebiteringförperiod(avtcol, hyresgäste, hyresfri.from, hyresfri.tom)
                                                    End If
                                                End If

                                            End If
                                        Next

                                    End If
                                End If

                                ' Exit Do leaves before an avi is created, so avi stays Nothing
                                ' and nothing is attached for this month. derefter also keeps the
                                ' finishing step after the loop from running.
                                If derefter = True And avtcol.Avisätt.Namn = "Månadsvis" Then
                                    Exit Do
                                End If

                                ' Start of the new avi. ALöpnr gives its local ID, and the period
                                ' defaults to d4..d5 with the month's name as label.
                                ensam = False
                                achunk = -1
                                acoll1 = Nothing
                                avi = New avi
                                ALöpnr += 1
                                avi.ID = ALöpnr
                                avi.samaviseradmedavi = Nothing
                                avi.avtal = avtcol
                                avi.from = d4
                                avi.tom = d5
                                avi.period = aviaktuell.månad
                                annantextsträng = ""
                                ' Quarterly rhythm. d4 is moved to the first day of its quarter;
                                ' when the avi starts on or after it, d4 returns to the avi start
                                ' and tom becomes the quarter's last day. For d4 2024-02-01 the
                                ' quarter start is 2024-01-01, d4 returns to 2024-02-01, and tom
                                ' is 2024-03-31.
                                If avtcol.Avisätt.Namn = "Kvartalsvis" Then
                                    ' The rent-free surcharge is reset for non-monthly rhythms, so
                                    ' only monthly avis can carry it.
                                    hyresgästberäkning = 0
                                    If d4.Month <= 3 Then
                                        d4 = CDate(d4.Year & "-01-01")
                                        If CDate(avi.from) >= d4 Then
                                            d4 = CDate(avi.from)
                                            avi.tom = CDate(d4.Year & "-01-01").AddMonths(3).AddDays(-1).ToShortDateString.ToString
                                        End If
                                    ElseIf d4.Month <= 6 Then
                                        d4 = CDate(d4.Year & "-04-01")
                                        If CDate(avi.from) >= d4 Then
                                            d4 = CDate(avi.from)
                                            avi.tom = CDate(d4.Year & "-04-01").AddMonths(3).AddDays(-1).ToShortDateString.ToString
                                        End If
                                    ElseIf d4.Month <= 9 Then
                                        d4 = CDate(d4.Year & "-07-01")
                                        If CDate(avi.from) >= d4 Then
                                            d4 = CDate(avi.from)
                                            avi.tom = CDate(d4.Year & "-07-01").AddMonths(3).AddDays(-1).ToShortDateString.ToString
                                        End If
                                    ElseIf d4.Month <= 12 Then
                                        d4 = CDate(d4.Year & "-10-01")
                                        If CDate(avi.from) >= d4 Then
                                            d4 = CDate(avi.from)
                                            avi.tom = CDate(d4.Year & "-10-01").AddMonths(3).AddDays(-1).ToShortDateString.ToString
                                        End If
                                    End If

                                    ' Aviseratom supplies the rows for the avi's span. The text
                                    ' left in separateringssträng then becomes dmrtext when the
                                    ' avi has none.
                                    acoll1 = Aviseratom(avtcol, avi.from, avi.tom, 2, separateringssträng)

                                    If avi.dmrtext = "" Then avi.dmrtext = separateringssträng

                                ElseIf avtcol.Avisätt.Namn = "Halvårsvis" Then
                                    hyresgästberäkning = 0

                                    ' Half-yearly rhythm. An avi is made only once Aviserafrom is
                                    ' reached, or when it is open; otherwise the contract is
                                    ' skipped through hoppa. The span is six months from d4,
                                    ' capped at the contract's Tom.
                                    If avtcol.Aviserafrom <= d4.ToShortDateString.ToString Or avtcol.Aviserafrom = "____-__-__" Then
                                        acoll1 = Aviseratom(avtcol, d4, d4.AddMonths(6).AddDays(-1).ToShortDateString.ToString, 2, separateringssträng)
                                        If avi.dmrtext = "" Then avi.dmrtext = separateringssträng
                                        avi.from = d4
                                        avi.tom = d4.AddMonths(6).AddDays(-1).ToShortDateString.ToString
                                        If avtcol.Tom < avi.tom Then
                                            avi.tom = avtcol.Tom
                                        End If
                                        ' The same year at both ends gives a month-and-year label;
                                        ' otherwise the fuller year-month-day form is used. d4
                                        ' 2024-09-01 ends 2025-02-28, which spans two years and
                                        ' takes the fuller form.
                                        If avi.from.Substring(0, 4) = avi.tom.Substring(0, 4) Then
                                            avi.period = d2.GörOmDatum(avi.from, cl_skapa.Class1.Datumformat.MånadochÅr) & " - " & d2.GörOmDatum(avi.tom, cl_skapa.Class1.Datumformat.MånadochÅr)
                                        Else
                                            avi.period = d2.GörOmDatum(avi.from, cl_skapa.Class1.Datumformat.ÅrMånadsdatum) & " - " & d2.GörOmDatum(avi.tom, cl_skapa.Class1.Datumformat.ÅrMånadsdatum)
                                        End If
                                    Else
                                        GoTo hoppa
                                    End If
                                ElseIf avtcol.Avisätt.Namn = "Årsvis" Then
                                    ' Yearly rhythm. It works like the half-yearly one with a
                                    ' twelve-month span, and passes 1 to Aviseratom where the
                                    ' half-yearly rhythm passes 2.
                                    hyresgästberäkning = 0
                                    Dim nyår As Boolean = False
                                    If avtcol.Aviserafrom <= d4.ToShortDateString.ToString Or avtcol.Aviserafrom = "____-__-__" Then
                                        acoll1 = Aviseratom(avtcol, d4, d4.AddMonths(12).AddDays(-1).ToShortDateString.ToString, 1, separateringssträng)
                                        If avi.dmrtext = "" Then avi.dmrtext = separateringssträng
                                        avi.from = d4
                                        avi.tom = d4.AddMonths(12).AddDays(-1).ToShortDateString.ToString
                                        If avtcol.Tom < avi.tom Then
                                            avi.tom = avtcol.Tom
                                        End If
                                        If avi.from.Substring(0, 4) = avi.tom.Substring(0, 4) Then
                                            avi.period = d2.GörOmDatum(avi.from, cl_skapa.Class1.Datumformat.MånadochÅr) & " - " & d2.GörOmDatum(avi.tom, cl_skapa.Class1.Datumformat.MånadochÅr)
                                        Else
                                            avi.period = d2.GörOmDatum(avi.from, cl_skapa.Class1.Datumformat.ÅrMånadsdatum) & " - " & d2.GörOmDatum(avi.tom, cl_skapa.Class1.Datumformat.ÅrMånadsdatum)
                                        End If
                                    Else
                                        GoTo hoppa
                                    End If
                                End If

                                ' The avi's end is capped at the contract's end when the contract
                                ' stops inside the month. The placeholder is excluded because it
                                ' marks an open end.
                                If avtcol.Tom < d5.ToShortDateString And avtcol.Tom <> "____-__-__" Then
                                    avi.tom = avtcol.Tom
                                End If

                                ' avi.nr is the next sequence number followed by the two-digit
                                ' year and a zero-padded month. For avinr 1234 and March 2024,
                                ' avinr becomes 1235 and the number is '1235' & '24' & '03' =
                                ' '12352403'.
                                avinr = Val(avinr) + 1
                                If d4.Month.ToString.Length = 1 Then
                                    avi.nr = avinr & d4.Year.ToString.Substring(2, 2) & "0" & d4.Month.ToString
                                Else
                                    avi.nr = avinr & d4.Year.ToString.Substring(2, 2) & d4.Month.ToString
                                End If

                                avi.ocr = ""
                                ' OCR references are created only for the bgocr, pgocr and ag
                                ' payment methods. Every other method keeps an empty ocr.
                                If avtcol.Betsätt = "bgocr" Or avtcol.Betsätt = "pgocr" Or avtcol.Betsätt = "ag" Then
                                    ocrnr = d.SkapaOCRnr(avi.nr)
                                    avi.ocr = ocrnr
                                End If

                                avi.Betsätt = avi.avtal.Betsätt

                                avirader = New aviradColl

                                ' Tenant and object are taken from the cached collections by the
                                ' row's IDs, not from the query's joined columns.
                                hg = DalrorioMDI.Database_hgcoll.GetObjektFromID(aRS.Fields("hyresgäst-ID").Value)
                                hyresobj = DalrorioMDI.Database_hocoll.GetObjektFromID(aRS.Fields("hyresobjekt-ID").Value)

                                Ägare = hyresobj.Fastighet.Ägare

                                hyresobj.Fastighet = hyresobj.Fastighet

                                ' The delivery address uses the object's street, postcode and town
                                ' together with the tenant. A non-blank extra is appended after a
                                ' space.
                                avi.Adress = New HG_Adress(hyresobj.Adress.Adress, hyresobj.Adress.Postnr, hyresobj.Adress.Ort, hg)
                                If hyresobj.extra.Trim <> "" Then
                                    avi.Adress.Adress = avi.Adress.Adress & " " & hyresobj.extra
                                End If

                                avi.hyresgäst = hg
                                avi.hyresobjekt = hyresobj
                                ' The due date and anståndsdatum both start from the month's
                                ' ffdatum. They may be replaced later by a user-entered date for
                                ' overdue periods.
                                avi.ffdatum = aviaktuell.ffdatum
                                avi.anståndsdatum = aviaktuell.ffdatum

                                If avi.Betsätt.ToUpper = "AG" Then
                                    If avi.hyresobjekt.Fastighet.Ägare.ändraagffdatum = True Then

                                        If CDate(avi.ffdatum).DayOfWeek = DayOfWeek.Saturday Then

                                        ElseIf CDate(avi.ffdatum).DayOfWeek = DayOfWeek.Sunday Then

                                        End If

                                    End If
                                End If

                                avi.avimeddelande = aviaktuell.avitext

                                ' Register codes. For each tenant on the contract that is flagged
                                ' PåAvi and has a code, 'Name (code), ' is appended after a
                                ' 'Registerkoder: ' heading, on a new line when a month text
                                ' already exists.
                                If aviaktuell.visaregkod = True Then
                                    Dim hgportal As ADODB.Recordset = Nothing
                                    Dim hgportalkod As String = ""

                                    If avi.avimeddelande <> "" Then avi.avimeddelande &= nyrad & "Registerkoder: " Else avi.avimeddelande = "Registerkoder: "

                                    For Each medboende As hyresgäst In avi.avtal.Hyresgäster
                                        strSQL = "SELECT Medboende.[Hyresgäst-ID], Medboende.[Avtals-ID], Medboende.PåAvi, Hyresgäster.hgportal_kod"
                                        strSQL &= " FROM Medboende INNER JOIN Hyresgäster ON Medboende.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
                                        strSQL = strSQL & " WHERE (((Medboende.[Hyresgäst-ID])=" & medboende.HyresgästID & ") AND ((Medboende.[Avtals-ID])=" & avi.avtal.ID & ") AND ((Medboende.PåAvi)=1));"
                                        hgportal = New ADODB.Recordset
                                        hgportal.Open(strSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                        If Not hgportal.EOF Then
                                            Try
                                                ' CStr throws on a null code. The Catch leaves the
                                                ' code empty, so that tenant is left out of the
                                                ' list.
                                                hgportalkod = CStr(hgportal.Fields("hgportal_kod").Value)
                                            Catch ex As Exception
                                                hgportalkod = ""
                                            End Try
                                            If hgportalkod <> "" Then avi.avimeddelande &= medboende.Namn & " (" & hgportalkod & "), "
                                        End If
                                        hgportal.Close()
                                        hgportal = Nothing

                                    Next

                                    ' There are three outcomes. No month text and no codes clears
                                    ' the message; a month text but no codes restores the plain
                                    ' text; otherwise the trailing ', ' is removed and a
                                    ' registration prompt line is added.
                                    If avi.avimeddelande = "Registerkoder: " Then
                                        avi.avimeddelande = ""
                                    ElseIf avi.avimeddelande.EndsWith(nyrad & "Registerkoder: ") Then
                                        avi.avimeddelande = aviaktuell.avitext
                                    ElseIf avi.avimeddelande.IndexOf("Registerkoder:") > -1 Then
                                        avi.avimeddelande = avi.avimeddelande.Substring(0, avi.avimeddelande.Length - 2)
                                        avi.avimeddelande &= nyrad & "Gå in på http://hyresportal.example och registrera Er."
                                    End If

                                End If

                                Bel = 0

                                ' Non-monthly rhythms need rows from Aviseratom. Monthly contracts
                                ' continue to the rent-row setup below whether or not acoll1 was
                                ' set.
                                If acoll1 IsNot Nothing Or avtcol.Avisätt.Namn = "Månadsvis" Then

                                    ' Quarterly avi. Rows with a negative tillid whose span
                                    ' differs from the avi take over the period label from their
                                    ' månad, and every row is tied to this avi's ID. The avi is
                                    ' routed and attached like a monthly one, then the jump to
                                    ' hoppa skips the remaining months for this contract.
                                    If avtcol.Avisätt.Namn = "Kvartalsvis" Then

                                        For Each allavirad As avirad In acoll1
                                            If allavirad.tillid < 0 Then
                                                If allavirad.from <> avi.from Or allavirad.tom <> avi.tom Then
                                                    avi.period = allavirad.månad
                                                End If
                                            End If
                                            allavirad.aviid = avi.ID
                                        Next

                                        avi.avirader = acoll1

                                        If (ComboradalUtdelning = 1 Or ComboradalUtdelning = 3) And avtcol.solrania IsNot Nothing Then
                                            separatacoll.Add(avi)
                                        ElseIf (ComboradalUtdelning = 2 Or ComboradalUtdelning = 3) And avtcol.Aviadress.Trim <> "" Then
                                            MoveToAcoll.Add(avi)
                                        Else
                                            acoll.Add(avi)
                                        End If

                                        If avi IsNot Nothing Then
                                            If avtcol.aviserings_avier Is Nothing Then avtcol.aviserings_avier = New Microsoft.VisualBasic.Collection
                                            avtcol.aviserings_avier.Add(avi)
                                        End If

                                        GoTo hoppa

                                    ElseIf avtcol.Avisätt.Namn = "Halvårsvis" Then

                                        For Each allavirad As avirad In acoll1
                                            If allavirad.tillid < 0 Then
                                                If allavirad.from <> avi.from Or allavirad.tom <> avi.tom Then
                                                    avi.period = allavirad.månad
                                                End If
                                            End If
                                            allavirad.aviid = avi.ID
                                        Next

                                        avi.avirader = acoll1

                                        If (ComboradalUtdelning = 1 Or ComboradalUtdelning = 3) And avtcol.solrania IsNot Nothing Then
                                            separatacoll.Add(avi)
                                        ElseIf (ComboradalUtdelning = 2 Or ComboradalUtdelning = 3) And avtcol.Aviadress.Trim <> "" Then
                                            MoveToAcoll.Add(avi)
                                        Else
                                            acoll.Add(avi)
                                        End If

                                        If avi IsNot Nothing Then
                                            If avtcol.aviserings_avier Is Nothing Then avtcol.aviserings_avier = New Microsoft.VisualBasic.Collection
                                            avtcol.aviserings_avier.Add(avi)
                                        End If

                                        GoTo hoppa

                                    ElseIf avtcol.Avisätt.Namn = "Årsvis" Then

                                        For Each allavirad As avirad In acoll1
                                            If allavirad.tillid < 0 Then
                                                If allavirad.from <> avi.from Or allavirad.tom <> avi.tom Then
                                                    avi.period = allavirad.månad
                                                End If
                                            End If
                                            allavirad.aviid = avi.ID
                                        Next

                                        avi.avirader = acoll1

                                        If (ComboradalUtdelning = 1 Or ComboradalUtdelning = 3) And avtcol.solrania IsNot Nothing Then
                                            separatacoll.Add(avi)
                                        ElseIf (ComboradalUtdelning = 2 Or ComboradalUtdelning = 3) And avtcol.Aviadress.Trim <> "" Then
                                            MoveToAcoll.Add(avi)
                                        Else
                                            acoll.Add(avi)
                                        End If

                                        If avi IsNot Nothing Then
                                            If avtcol.aviserings_avier Is Nothing Then avtcol.aviserings_avier = New Microsoft.VisualBasic.Collection
                                            avtcol.aviserings_avier.Add(avi)
                                        End If

                                        GoTo hoppa

                                    End If
                                Else

                                    ' Setting löpnr back to 0 keeps the finishing step after the
                                    ' loop from running when a non-monthly contract got no rows
                                    ' from Aviseratom.
                                    löpnr = 0

                                    Exit Do

                                End If

                                ' First rent row of the new avi. It stays pending and receives its
                                ' amount and VAT at the bottom of this iteration.
                                avirad = New avirad
                                avirad.aviseringsrad = True
                                avirad.aviid = ALöpnr
                                avirad.ordning = 0
                                avirad.hoid = aRS.Fields("Hyresobjekt-ID").Value
                                avirad.tillid = 0
                                annantextsträng = ""
                                If Not aRS.Fields("Textpåavi").Value Is DBNull.Value Then
                                    annantextsträng = CStr((aRS.Fields("Textpåavi").Value))
                                End If

                                ' visaaviellerkategori 0 uses the category name and 1 the object
                                ' type name, each followed by the object name. Other values leave
                                ' the text unset unless Textpåavi fills it.
                                If DalrorioMDI.progsetting.visaaviellerkategori = 0 Then
                                    avirad.text = hyresobj.Kategori.Namn & " " & hyresobj.Namn
                                ElseIf DalrorioMDI.progsetting.visaaviellerkategori = 1 Then
                                    avirad.text = hyresobj.Typ.Namn & " " & hyresobj.Namn
                                End If

                                If annantextsträng.Trim <> "" Then avirad.text = annantextsträng.Trim

                                ' Rent rows are booked on the object's category account.
                                avirad.konto = hyresobj.Kategori.Konto

                                avirad.from = aRS.Fields("Fromdatum").Value
                                avirad.tom = aRS.Fields("Tomdatum").Value

                                avirad.månad = aviaktuell.månad

                            Else
                                ' A further row of the same contract. The pending row is added
                                ' before a new one takes its place, which keeps the rows in the
                                ' query's date order.
                                If avirad IsNot Nothing Then avirader.Add(avirad)
                                avirad = New avirad
                                avirad.aviseringsrad = True
                                avirad.aviid = ALöpnr
                                avirad.ordning = 0

                                avirad.hoid = aRS.Fields("Hyresobjekt-ID").Value
                                avirad.tillid = 0
                                annantextsträng = ""

                                If Not aRS.Fields("Textpåavi").Value Is DBNull.Value Then
                                    annantextsträng = CStr((aRS.Fields("Textpåavi").Value))
                                End If

                                If DalrorioMDI.progsetting.visaaviellerkategori = 0 Then
                                    avirad.text = hyresobj.Kategori.Namn & " " & hyresobj.Namn
                                ElseIf DalrorioMDI.progsetting.visaaviellerkategori = 1 Then
                                    avirad.text = hyresobj.Typ.Namn & " " & hyresobj.Namn
                                End If
                                If annantextsträng.Trim <> "" Then avirad.text = annantextsträng.Trim
                                avirad.konto = hyresobj.Kategori.Konto

                                avirad.from = aRS.Fields("Fromdatum").Value
                                avirad.tom = aRS.Fields("Tomdatum").Value

                                avirad.månad = aviaktuell.månad

                            End If

                            löpnr = aRS.Fields("Avtals-ID").Value

                            komAvi = False
                            RadBelopp = 0
                            ' Proration of the rent row. With Belopp 30000, Månader 3, a start on
                            ' 2024-03-11, an open end and d4..d5 = March 2024, the second case
                            ' applies: dgar = 21, and 30000 / 3 × 21/31 ≈ 6774.19, with the text
                            ' suffix ' (fr.o.m. 2024-03-11)'. A row covering the whole month takes
                            ' 10000.
                            If (aRS.Fields("Fromdatum").Value > d4.ToShortDateString And aRS.Fields("Fromdatum").Value <= d5.ToShortDateString _
                                And (aRS.Fields("Tomdatum").Value > d4.ToShortDateString And aRS.Fields("Tomdatum").Value <= d5.ToShortDateString _
                                And aRS.Fields("Tomdatum").Value <> "____-__-__")) Then
                                dgar = DateDiff(DateInterval.Day, CDate(aRS.Fields("Fromdatum").Value), CDate(aRS.Fields("Tomdatum").Value)) + 1
                                RadBelopp = (aRS.Fields("Belopp").Value / aRS.Fields("Månader").Value) * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                TilläggsText = " (" & aRS.Fields("Fromdatum").Value & " till " & aRS.Fields("Tomdatum").Value & ")"
                            ElseIf (aRS.Fields("Fromdatum").Value > d4.ToShortDateString And aRS.Fields("Fromdatum").Value <= d5.ToShortDateString _
                               And (aRS.Fields("Tomdatum").Value > d5.ToShortDateString Or aRS.Fields("Tomdatum").Value = "____-__-__")) Then
                                dgar = DateDiff(DateInterval.Day, CDate(aRS.Fields("Fromdatum").Value), d5) + 1
                                RadBelopp = (aRS.Fields("Belopp").Value / aRS.Fields("Månader").Value) * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                TilläggsText = " (fr.o.m. " & aRS.Fields("Fromdatum").Value & ")"
                            ElseIf (aRS.Fields("Tomdatum").Value >= d4.ToShortDateString And aRS.Fields("Tomdatum").Value < d5.ToShortDateString _
                            And aRS.Fields("Tomdatum").Value <> "____-__-__") And (aRS.Fields("Fromdatum").Value <= d4.ToShortDateString) Then
                                ' A row ending inside the month that started by d4 counts days
                                ' from d4 to its end. Ending on 2024-03-10 gives 10/31 of the
                                ' monthly amount.
                                dgar = DateDiff(DateInterval.Day, d4, CDate(aRS.Fields("Tomdatum").Value)) + 1
                                RadBelopp = (aRS.Fields("Belopp").Value / aRS.Fields("Månader").Value) * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                TilläggsText = " (t.o.m. " & aRS.Fields("Tomdatum").Value & ")"
                            ElseIf (aRS.Fields("Tomdatum").Value >= d5.ToShortDateString _
                                Or aRS.Fields("Tomdatum").Value = "____-__-__") And (aRS.Fields("Fromdatum").Value <= d4.ToShortDateString) Then
                                RadBelopp = aRS.Fields("belopp").Value / aRS.Fields("Månader").Value
                            Else
                                komAvi = True
                            End If
                            ' When komAvi is True no amount, VAT or suffix is assigned here. The
                            ' pending row keeps only the text and dates set above.
                            If komAvi = False Then
                                Bel = RadBelopp
                                avirad.momssats = 0
                                If aRS.Fields("Momssats").Value > 0 Then
                                    avirad.momssats = aRS.Fields("Momssats").Value
                                    ' VAT is the amount times the row's rate; 10000 at 25 gives
                                    ' 2500. It is recomputed and rounded when the avi is finished.
                                    avirad.moms = Bel * (aRS.Fields("Momssats").Value / 100)
                                End If
                                avirad.belopp = Bel
                                avirad.tom = aRS.Fields("Tomdatum").Value
                                If DalrorioMDI.progsetting.visaavidatum = True Then
                                    avirad.text &= TilläggsText
                                End If
                                TilläggsText = ""

                            End If

                        End If

                        aRS.MoveNext()
                    Loop
                    aRS.Close()
                    aRS = Nothing

                    ' Finishing step for the month's avi, mirroring the one inside the loop:
                    ' pending rent row, index, percentage, rent-free surcharge, add-ons, routing
                    ' and VAT rounding. It runs only when an avi was started and the month was not
                    ' blocked by a rent-free start.
                    If löpnr <> 0 And Not derefter Then
                        avirader.Add(avirad)
                        Dim avirads As avirad = avirad

                        ' The index row is only considered when the contract has an index, and
                        ' only as gated by the string comparison of its end date with d4.
                        ' Proration uses avtcol.månader as the divisor.
                        If avtcol.index IsNot Nothing And (avtcol.Tom > d4.ToShortDateString Or avtcol.Tom = "____-___-__") Then

                            avirad = New avirad
                            avirad.aviseringsrad = True
                            avirad.aviid = ALöpnr
                            avirad.ordning = 0
                            avirad.tillid = 0

                            avirad.hoid = avtcol.Hyresobjekt.HyresobjektID

                            Dim distet As New cyvovel.Class1
                            distet.conn = DalrorioMDI.connobj
                            distet.progsettings = DalrorioMDI.progsetting

                            ' The amount comes from the index helper at d5 and is prorated with
                            ' the same four cases as the rent rows.
                            Bel = distet.Räknauttillägg(avtcol.index, d5.ToShortDateString)

                            If avtcol.index.from > d4.ToShortDateString And avtcol.index.from < d5.ToShortDateString _
                                And (avtcol.index.tom > d4.ToShortDateString And avtcol.index.tom <= d5.ToShortDateString _
                                And avtcol.index.tom <> "____-__-__") Then
                                dgar = DateDiff(DateInterval.Day, CDate(avtcol.index.from), CDate(avtcol.index.tom)) + 1
                                RadBelopp = Bel / avtcol.månader * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                            ElseIf avtcol.index.from > d4.ToShortDateString And avtcol.index.from < d5.ToShortDateString _
                                And (avtcol.index.tom > d5.ToShortDateString Or avtcol.index.tom = "____-__-__") Then
                                dgar = DateDiff(DateInterval.Day, CDate(avtcol.index.from), d5) + 1
                                RadBelopp = Bel / avtcol.månader * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                            ElseIf avtcol.index.tom >= d4.ToShortDateString And avtcol.index.tom < d5.ToShortDateString _
                                And avtcol.index.tom <> "____-__-__" And avtcol.index.from <= d4.ToShortDateString Then
                                dgar = DateDiff(DateInterval.Day, d4, CDate(avtcol.index.tom)) + 1
                                RadBelopp = Bel / avtcol.månader * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                            ElseIf (avtcol.index.tom >= d5.ToShortDateString Or avtcol.index.tom = "____-__-__") _
                                And avtcol.index.from <= d4.ToShortDateString Then
                                RadBelopp = Bel / avtcol.månader
                            Else
                                komAvi = False

                                ' kommandeindex is the fallback when the index period misses the
                                ' month. Without it, komAvi stays True and no index row is added.
                                If avtcol.kommandeindex IsNot Nothing Then

                                    Bel = distet.Räknauttillägg(avtcol.kommandeindex, d5.ToShortDateString)

                                    If avtcol.kommandeindex.from > d4.ToShortDateString And avtcol.kommandeindex.from < d5.ToShortDateString _
                                             And (avtcol.kommandeindex.tom > d4.ToShortDateString And avtcol.kommandeindex.tom <= d5.ToShortDateString _
                                             And avtcol.kommandeindex.tom <> "____-__-__") Then
                                        dgar = DateDiff(DateInterval.Day, CDate(avtcol.kommandeindex.from), CDate(avtcol.kommandeindex.tom)) + 1
                                        RadBelopp = Bel / avtcol.månader * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                    ElseIf avtcol.kommandeindex.from > d4.ToShortDateString And avtcol.kommandeindex.from < d5.ToShortDateString _
                                          And (avtcol.kommandeindex.tom > d5.ToShortDateString Or avtcol.kommandeindex.tom = "____-__-__") Then
                                        dgar = DateDiff(DateInterval.Day, CDate(avtcol.kommandeindex.from), d5) + 1
                                        RadBelopp = Bel / avtcol.månader * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                    ElseIf avtcol.kommandeindex.tom >= d4.ToShortDateString And avtcol.kommandeindex.tom < d5.ToShortDateString _
                                       And avtcol.kommandeindex.tom <> "____-__-__" And avtcol.kommandeindex.from <= d4.ToShortDateString Then
                                        dgar = DateDiff(DateInterval.Day, d4, CDate(avtcol.kommandeindex.tom)) + 1
                                        RadBelopp = Bel / avtcol.månader * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                    ElseIf (avtcol.kommandeindex.tom >= d5.ToShortDateString Or avtcol.kommandeindex.tom = "____-__-__") _
                                        And avtcol.kommandeindex.from <= d4.ToShortDateString Then
                                        RadBelopp = Bel / avtcol.månader
                                    Else
                                        komAvi = True
                                    End If

                                Else

                                    komAvi = True

                                End If

                            End If

                            ' The index row copies the last rent row's VAT rate and account. Its
                            ' period runs from the contract's start to the index period's end.
                            If komAvi = False Then
                                Bel = RadBelopp
                                avirad.belopp = Bel
                                avirad.momssats = avirads.momssats
                                If avirad.momssats > 0 Then
                                    avirad.moms = Bel * (avirad.momssats / 100)
                                End If
                                avirad.text = "Index tillägg"
                                avirad.konto = avirads.konto
                                avirad.from = avtcol.From
                                avirad.tom = avtcol.index.tom
                                avirad.månad = ""

                                avirader.Add(avirad)
                            End If
                        End If

                        ' Percentage increase row, prorated by the contract's own dates exactly as
                        ' in the finishing step inside the loop.
                        If avtcol.procuppr IsNot Nothing Then
                            komAvi = False
                            avirad = New avirad
                            avirad.aviseringsrad = True
                            avirad.aviid = ALöpnr
                            avirad.ordning = 0
                            avirad.tillid = 0
                            avirad.hoid = avtcol.Hyresobjekt.HyresobjektID
                            Dim distet As New cyvovel.Class1
                            distet.conn = DalrorioMDI.connobj
                            Bel = distet.Räknautprocenttillägg(avtcol, d5.ToShortDateString)
                            If avtcol.From > d4.ToShortDateString And avtcol.From < d5.ToShortDateString _
                                And (avtcol.Tom > d4.ToShortDateString And avtcol.Tom <= d5.ToShortDateString _
                                And avtcol.Tom <> "____-__-__") Then
                                dgar = DateDiff(DateInterval.Day, CDate(avtcol.From), CDate(avtcol.Tom)) + 1
                                RadBelopp = Bel / avtcol.månader * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                            ElseIf avtcol.From > d4.ToShortDateString And avtcol.From < d5.ToShortDateString _
                                And (avtcol.Tom > d5.ToShortDateString Or avtcol.Tom = "____-__-__") Then
                                dgar = DateDiff(DateInterval.Day, CDate(avtcol.From), d5) + 1
                                RadBelopp = Bel / avtcol.månader * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                            ElseIf avtcol.Tom >= d4.ToShortDateString And avtcol.Tom < d5.ToShortDateString _
                                And avtcol.Tom <> "____-__-__" And avtcol.From <= d4.ToShortDateString Then
                                dgar = DateDiff(DateInterval.Day, d4, CDate(avtcol.Tom)) + 1
                                RadBelopp = Bel / avtcol.månader * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                            ElseIf (avtcol.Tom >= d5.ToShortDateString Or avtcol.Tom = "____-__-__") _
                                And avtcol.From <= d4.ToShortDateString Then
                                RadBelopp = Bel / avtcol.månader
                            Else
                                komAvi = True
                            End If

                            ' The row ends on the increase's höjdatum. VAT rate and account come
                            ' from the last rent row.
                            If komAvi = False Then
                                Bel = RadBelopp

                                avirad.belopp = Bel
                                avirad.momssats = avirads.momssats
                                If avirad.momssats > 0 Then
                                    avirad.moms = Bel * (avirad.momssats / 100)
                                End If
                                avirad.text = "Procentuellt tillägg"
                                avirad.konto = avirads.konto
                                avirad.from = avtcol.From
                                avirad.tom = avtcol.procuppr.höjdatum
                                avirad.månad = ""
                                avirader.Add(avirad)
                            End If
                        End If

                        ' When all twelve months are rent-free no surcharge is added. This also
                        ' keeps the division by 12 - antalmånader below from dividing by zero.
                        If hyresgästberäkning > 0 And antalmånader = 12 Then
                            hyresgästberäkning = 0
                        End If

                        If hyresgästberäkning > 0 Then
                            Bel = hyresgästberäkning

                            avirad = New avirad
                            avirad.aviseringsrad = True
                            avirad.aviid = ALöpnr
                            avirad.ordning = 0
                            avirad.tillid = 0
                            avirad.hoid = avtcol.Hyresobjekt.HyresobjektID
                            ' The surcharge is spread evenly over the months that are not
                            ' rent-free. A sum of 6000 with two rent-free periods gives 6000 / 10
                            ' = 600 on this month's avi.
                            avirad.belopp = Bel / (12 - antalmånader)
                            avirad.momssats = avirads.momssats
                            If avirad.momssats > 0 Then
                                avirad.moms = avirad.belopp * (avirad.momssats / 100)
                            End If
                            avirad.text = "Tillägg hyresfria månader"

                            avirad.konto = avirads.konto
                            ' The surcharge row covers exactly d4..d5 and uses the last rent row's
                            ' VAT rate and account.
                            avirad.from = d4
                            avirad.tom = d5
                            avirad.månad = ""

                            avirader.Add(avirad)

                        End If
                        ' Unlike the query inside the loop, this one also reads dmrtext. löpnr
                        ' here is the ID of the contract whose avi is being finished.
                        strSQL = "SELECT Avtal.[Avtals-ID], Tillägg.[Tilläggs-ID], Tillägg.Fromdatum AS TillFrom, Tillägg.Tomdatum AS TillTom, Tillägg.Belopp AS Tillbelopp, Tillägg.Momssats AS TillMomssats, Tillägg.Text, Tillägg.dmrtext, Tillägg.Textpåavi, Tillägg.Konto AS TillKonto, Tillägg.Ordningstal, Tillägg.Engångsbelopp, Tillägg.statligtstöd, Tillägg.period, Tilläggskoder.[Kod-ID], Tilläggskoder.Namn, Tilläggskoder.Konto AS Kodkonto"
                        strSQL &= " FROM (Avtal LEFT JOIN Tillägg ON Avtal.[Avtals-ID] = Tillägg.[Avtals-ID]) LEFT JOIN Tilläggskoder ON Tillägg.[Kod-ID] = Tilläggskoder.[Kod-ID]"
                        strSQL = strSQL & " WHERE (((Avtal.[Avtals-ID])=" & löpnr & ") AND ((Tillägg.[Tilläggsavi-ID]) =0) AND ((Tillägg.Fromdatum)<='" & d5.ToShortDateString & "') AND ((Tillägg.Tomdatum)>='" & d4.ToShortDateString & "' Or (Tillägg.Tomdatum)='____-__-__'))"
                        strSQL &= " ORDER BY Avtal.[Avtals-ID], Tillägg.Fromdatum, Tillägg.Ordningstal;"

                        Dim rstill As ADODB.Recordset

                        rstill = New ADODB.Recordset
                        rstill.Open(strSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        Do While Not rstill.EOF
                            annantextsträng = ""

                            If Not rstill.Fields("Textpåavi").Value Is DBNull.Value Then
                                annantextsträng = CStr((rstill.Fields("Textpåavi").Value))
                            End If

                            ' The first non-null dmrtext fills the avi's dmrtext when it is still
                            ' empty. Later add-ons cannot overwrite it.
                            If Not rstill.Fields("dmrtext").Value Is DBNull.Value And avi.dmrtext = "" Then
                                avi.dmrtext = CStr((rstill.Fields("dmrtext").Value))
                            End If

                            TilläggsText = ""
                            Detflyttade = False

                            ' The same match-or-merge scan as inside the loop: an identical ID and
                            ' start is skipped, while an identical ID with another start extends
                            ' the existing row.
                            For Each befintlig As avirad In avirader
                                If befintlig.tillid = rstill.Fields("Tilläggs-ID").Value And befintlig.from = rstill.Fields("TillFrom").Value Then
                                    'Finns redan
                                    Detflyttade = True
                                    Exit For
                                End If
                                If befintlig.tillid = rstill.Fields("Tilläggs-ID").Value And befintlig.from <> rstill.Fields("TillFrom").Value Then
                                    ' Merged periods add to the existing row's amount or, for
                                    ' support add-ons, to its VAT. The existing row's end moves to
                                    ' TillTom.
                                    Detflyttade = True

                                    Bel = 0

                                    komAvi = False
                                    If (rstill.Fields("TillFrom").Value >= d4.ToShortDateString And rstill.Fields("TillFrom").Value <= d5.ToShortDateString _
                                        And (rstill.Fields("TillTom").Value >= d4.ToShortDateString And rstill.Fields("TillTom").Value <= d5.ToShortDateString _
                                        And rstill.Fields("TillTom").Value <> "____-__-__")) Then
                                        dgar = DateDiff(DateInterval.Day, CDate(rstill.Fields("TillFrom").Value), CDate(rstill.Fields("TillTom").Value)) + 1
                                        Bel = (rstill.Fields("TillBelopp").Value / rstill.Fields("period").Value) * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                        TilläggsText = " (" & rstill.Fields("TillFrom").Value & " till " & rstill.Fields("TillTom").Value & ")"
                                    ElseIf (rstill.Fields("TillFrom").Value > d4.ToShortDateString And rstill.Fields("TillFrom").Value <= d5.ToShortDateString _
                                       And (rstill.Fields("TillTom").Value > d5.ToShortDateString Or rstill.Fields("TillTom").Value = "____-__-__")) Then
                                        dgar = DateDiff(DateInterval.Day, CDate(rstill.Fields("TillFrom").Value), d5) + 1
                                        Bel = (rstill.Fields("TillBelopp").Value / rstill.Fields("period").Value) * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                        TilläggsText = " (fr.o.m. " & rstill.Fields("TillFrom").Value & ")"
                                    ElseIf (rstill.Fields("TillTom").Value >= d4.ToShortDateString And rstill.Fields("TillTom").Value < d5.ToShortDateString _
                                    And rstill.Fields("TillTom").Value <> "____-__-__") And (rstill.Fields("TillFrom").Value <= d4.ToShortDateString) Then
                                        dgar = DateDiff(DateInterval.Day, d4, CDate(rstill.Fields("TillTom").Value)) + 1
                                        Bel = (rstill.Fields("TillBelopp").Value / rstill.Fields("period").Value) * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                        TilläggsText = " (t.o.m. " & rstill.Fields("TillTom").Value & ")"
                                    ElseIf (rstill.Fields("TillTom").Value >= d5.ToShortDateString _
                                        Or rstill.Fields("TillTom").Value = "____-__-__") And (rstill.Fields("TillFrom").Value <= d4.ToShortDateString) Then
                                        Bel = rstill.Fields("TillBelopp").Value / rstill.Fields("period").Value
                                    Else
                                        komAvi = True
                                    End If
                                    ' A one-off add-on takes its whole amount and flags the merged
                                    ' row, provided its dates overlap the month.
                                    If rstill.Fields("Engångsbelopp").Value = -1 And Not komAvi Then
                                        Bel = rstill.Fields("TillBelopp").Value
                                        befintlig.engångs = True
                                    End If
                                    If komAvi = False Then
                                        If rstill.Fields("statligtstöd").Value = 0 Then
                                            If Bel > 0 Then
                                                befintlig.belopp = befintlig.belopp + Bel
                                            Else
                                                befintlig.belopp = befintlig.belopp + Bel
                                            End If
                                        Else
                                            befintlig.moms = befintlig.moms + Bel * (rstill.Fields("TillMomssats").Value / 100)
                                        End If
                                        befintlig.tom = rstill.Fields("TillTom").Value
                                    End If
                                    Exit For
                                End If
                            Next

                            ' A new add-on row, built with the same proration, one-off and support
                            ' rules as inside the loop.
                            If Detflyttade = False Then

                                Bel = 0

                                komAvi = False
                                If (rstill.Fields("TillFrom").Value >= d4.ToShortDateString And rstill.Fields("TillFrom").Value <= d5.ToShortDateString _
                                    And (rstill.Fields("TillTom").Value >= d4.ToShortDateString And rstill.Fields("TillTom").Value <= d5.ToShortDateString _
                                    And rstill.Fields("TillTom").Value <> "____-__-__")) Then
                                    dgar = DateDiff(DateInterval.Day, CDate(rstill.Fields("TillFrom").Value), CDate(rstill.Fields("TillTom").Value)) + 1
                                    Bel = (rstill.Fields("TillBelopp").Value / rstill.Fields("period").Value) * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                    If rstill.Fields("TillFrom").Value <> d4.ToShortDateString Or rstill.Fields("TillTom").Value <> d5.ToShortDateString Then
                                        TilläggsText = " (" & rstill.Fields("TillFrom").Value & " till " & rstill.Fields("TillTom").Value & ")"
                                    End If
                                ElseIf (rstill.Fields("TillFrom").Value > d4.ToShortDateString And rstill.Fields("TillFrom").Value <= d5.ToShortDateString _
                                   And (rstill.Fields("TillTom").Value >= d5.ToShortDateString Or rstill.Fields("TillTom").Value = "____-__-__")) Then
                                    dgar = DateDiff(DateInterval.Day, CDate(rstill.Fields("TillFrom").Value), d5) + 1
                                    Bel = (rstill.Fields("TillBelopp").Value / rstill.Fields("period").Value) * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                    TilläggsText = " (fr.o.m. " & rstill.Fields("TillFrom").Value & ")"
                                ElseIf (rstill.Fields("TillTom").Value >= d4.ToShortDateString And rstill.Fields("TillTom").Value < d5.ToShortDateString _
                                And rstill.Fields("TillTom").Value <> "____-__-__") And (rstill.Fields("TillFrom").Value <= d4.ToShortDateString) Then
                                    dgar = DateDiff(DateInterval.Day, d4, CDate(rstill.Fields("TillTom").Value)) + 1
                                    Bel = (rstill.Fields("TillBelopp").Value / rstill.Fields("period").Value) * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                    TilläggsText = " (t.o.m. " & rstill.Fields("TillTom").Value & ")"
                                ElseIf (rstill.Fields("TillTom").Value >= d5.ToShortDateString _
                                    Or rstill.Fields("TillTom").Value = "____-__-__") And (rstill.Fields("TillFrom").Value <= d4.ToShortDateString) Then
                                    Bel = rstill.Fields("TillBelopp").Value / rstill.Fields("period").Value
                                Else
                                    komAvi = True
                                End If
                                ' Engångsbelopp of -1 replaces the prorated share with the full
                                ' amount.
                                If rstill.Fields("Engångsbelopp").Value = -1 And Not komAvi Then
                                    Bel = rstill.Fields("TillBelopp").Value
                                End If

                                If komAvi = False Then

                                    avirad = New avirad
                                    avirad.aviseringsrad = True
                                    avirad.aviid = ALöpnr
                                    avirad.ordning = 0
                                    avirad.tillid = rstill.Fields("Tilläggs-ID").Value
                                    ' A hoid of -1 sets add-on rows apart from rent, index and
                                    ' surcharge rows.
                                    avirad.hoid = -1

                                    If rstill.Fields("Engångsbelopp").Value = -1 Then
                                        avirad.engångs = True
                                    End If

                                    If rstill.Fields("statligtstöd").Value = 0 Then

                                        If Bel > 0 Then
                                            avirad.belopp = Bel
                                        Else
                                            avirad.belopp = Bel
                                        End If

                                        avirad.momssats = 0
                                        If rstill.Fields("TillMomssats").Value > 0 Then
                                            avirad.momssats = rstill.Fields("TillMomssats").Value
                                            avirad.moms = avirad.belopp * (rstill.Fields("TillMomssats").Value / 100)
                                        End If
                                    Else
                                        ' Support add-ons carry their value only in
                                        ' statligtstödbelopp and VAT; belopp stays 0.
                                        avirad.belopp = 0
                                        avirad.momssats = 0
                                        avirad.statligtstöd = True
                                        avirad.statligtstödbelopp = Bel
                                        If rstill.Fields("TillMomssats").Value > 0 Then
                                            avirad.momssats = rstill.Fields("TillMomssats").Value
                                            avirad.moms = Bel * (rstill.Fields("TillMomssats").Value / 100)
                                        End If
                                    End If
                                    ' The add-on text, or a non-blank Textpåavi, with the date
                                    ' span appended only when visaavidatum is set.
                                    avirad.text = rstill.Fields("Text").Value
                                    If annantextsträng.Trim <> "" Then avirad.text = annantextsträng.Trim
                                    If DalrorioMDI.progsetting.visaavidatum = True Then
                                        avirad.text &= TilläggsText
                                    End If
                                    TilläggsText = ""

                                    avirad.konto = rstill.Fields("TillKonto").Value
                                    avirad.from = rstill.Fields("TillFrom").Value
                                    avirad.tom = rstill.Fields("TillTom").Value
                                    avirad.månad = ""
                                    avirader.Add(avirad)

                                    ' Counter row with the negated support amount on the SST
                                    ' account, so the support pair cancels out on the avi.
                                    If rstill.Fields("statligtstöd").Value <> 0 Then

                                        avirad = New avirad
                                        avirad.aviseringsrad = True
                                        avirad.aviid = ALöpnr
                                        avirad.ordning = 0
                                        avirad.tillid = rstill.Fields("Tilläggs-ID").Value
                                        avirad.hoid = -1
                                        avirad.belopp = 0
                                        avirad.momssats = 0
                                        avirad.statligtstöd = True
                                        avirad.statligtstödbelopp = -1 * Bel
                                        avirad.text = "Fordran statligt stöd"
                                        If DalrorioMDI.progsetting.egenkontoplan = True Then
                                            avirad.text = "Fordran statligt stöd"
                                            avirad.konto = avi.hyresobjekt.Fastighet.Ägare.bokföringskonton.SST
                                        Else
                                            avirad.text = "Fordran statligt stöd"
                                            avirad.konto = DalrorioMDI.progsetting.bokföringskonton.SST
                                        End If

                                        If DalrorioMDI.progsetting.visaavidatum = True Then
                                            avirad.text &= TilläggsText
                                        End If
                                        TilläggsText = ""

                                        avirad.from = rstill.Fields("TillFrom").Value
                                        avirad.tom = rstill.Fields("TillTom").Value
                                        avirad.månad = ""
                                        avirader.Add(avirad)

                                    End If
                                End If

                            End If

                            ' Company-specific index row for add-ons that have an Indexuppräkning
                            ' record, built the same way as in the finishing step inside the loop.
                            If DalrorioMDI.progsetting.company = "Företaget AB" Then
                                Dim rstm As ADODB.Recordset
                                Dim indexuppräk As New cl_skapa.indexuppräkning
                                strSQL = "SELECT * FROM Indexuppräkning WHERE [Tilläggs-ID] = " & CLng(rstill.Fields("Tilläggs-ID").Value) & ";"
                                rstm = New ADODB.Recordset
                                rstm.Open(strSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                                If Not rstm.EOF Then
                                    Dim tillägg As New cl_skapa.tillägg(New cl_skapa.Koder(rstill.Fields("Namn").Value, rstill.Fields("KodKonto").Value), rstill.Fields("Tillfrom").Value, rstill.Fields("Tilltom").Value, rstill.Fields("Tillbelopp").Value, rstill.Fields("TillMomssats").Value, "")
                                    tillägg.AvtalsID = löpnr
                                    tillägg.Kod.KodID = rstill.Fields("Kod-ID").Value
                                    tillägg.TillID = rstill.Fields("Tilläggs-ID").Value
                                    indexuppräk.bashyra = rstm.Fields("Bashyra").Value
                                    indexuppräk.Typ = rstm.Fields("Typ").Value
                                    indexuppräk.basår = rstm.Fields("Basår").Value
                                    indexuppräk.basmånad = rstm.Fields("Basmånad").Value
                                    indexuppräk.skillnad = rstm.Fields("Skillnad").Value
                                    indexuppräk.procent = rstm.Fields("Procent").Value
                                    indexuppräk.avrunda = rstm.Fields("Avrunda").Value
                                    ' fårsänkas defaults to True, tom to the open-end placeholder,
                                    ' and tillår to empty, unless the record's columns are
                                    ' non-null.
                                    indexuppräk.fårsänkas = True
                                    If Not (rstm.Fields("fårsänkas").Value Is System.DBNull.Value) Then
                                        indexuppräk.fårsänkas = rstm.Fields("fårsänkas").Value
                                    End If
                                    indexuppräk.avtal = Nothing
                                    indexuppräk.tillägg = tillägg
                                    indexuppräk.tillår = ""
                                    indexuppräk.from = rstm.Fields("From").Value
                                    indexuppräk.tom = "____-__-__"

                                    If Not (rstm.Fields("Tillårochmånad").Value Is System.DBNull.Value) Then
                                        indexuppräk.tillår = rstm.Fields("Tillårochmånad").Value
                                    End If
                                    If Not (rstm.Fields("Tom").Value Is System.DBNull.Value) Then
                                        indexuppräk.tom = rstm.Fields("Tom").Value
                                    End If
                                    tillägg.index = indexuppräk

                                    If indexuppräk.tom > d4.ToShortDateString Or indexuppräk.tom = "____-___-__" Then

                                        avirad = New avirad
                                        avirad.aviseringsrad = True
                                        avirad.aviid = ALöpnr
                                        avirad.ordning = 0

                                        avirad.tillid = rstill.Fields("Tilläggs-ID").Value
                                        avirad.hoid = avtcol.Hyresobjekt.HyresobjektID

                                        Dim distet As New cyvovel.Class1
                                        distet.conn = DalrorioMDI.connobj
                                        distet.progsettings = DalrorioMDI.progsetting

                                        ' The index amount at d5 is prorated by the index period
                                        ' within the month and divided by the contract's månader,
                                        ' with kommandeindex as the fallback.
                                        Bel = distet.Räknauttillägg(tillägg.index, d5.ToShortDateString)

                                        If tillägg.index.from > d4.ToShortDateString And tillägg.index.from < d5.ToShortDateString _
                                            And (tillägg.index.tom > d4.ToShortDateString And tillägg.index.tom <= d5.ToShortDateString _
                                            And tillägg.index.tom <> "____-__-__") Then
                                            dgar = DateDiff(DateInterval.Day, CDate(tillägg.index.from), CDate(tillägg.index.tom)) + 1
                                            RadBelopp = Bel / avtcol.månader * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                        ElseIf tillägg.index.from > d4.ToShortDateString And tillägg.index.from < d5.ToShortDateString _
                                            And (tillägg.index.tom > d5.ToShortDateString Or tillägg.index.tom = "____-__-__") Then
                                            dgar = DateDiff(DateInterval.Day, CDate(tillägg.index.from), d5) + 1
                                            RadBelopp = Bel / avtcol.månader * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                        ElseIf tillägg.index.tom > d4.ToShortDateString And tillägg.index.tom < d5.ToShortDateString _
                                            And tillägg.index.tom <> "____-__-__" And tillägg.index.from <= d4.ToShortDateString Then
                                            dgar = DateDiff(DateInterval.Day, d4, CDate(tillägg.index.tom)) + 1
                                            RadBelopp = Bel / avtcol.månader * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                        ElseIf (tillägg.index.tom >= d5.ToShortDateString Or tillägg.index.tom = "____-__-__") _
                                            And tillägg.index.from <= d4.ToShortDateString Then
                                            RadBelopp = Bel / avtcol.månader
                                        Else
                                            komAvi = False

                                            If Not tillägg.kommandeindex Is Nothing Then

                                                Bel = distet.Räknauttillägg(tillägg.kommandeindex, d5.ToShortDateString)

                                                If tillägg.kommandeindex.from > d4.ToShortDateString And tillägg.kommandeindex.from < d5.ToShortDateString _
                                                         And (tillägg.kommandeindex.tom > d4.ToShortDateString And tillägg.kommandeindex.tom <= d5.ToShortDateString _
                                                         And tillägg.kommandeindex.tom <> "____-__-__") Then
                                                    dgar = DateDiff(DateInterval.Day, CDate(tillägg.kommandeindex.from), CDate(tillägg.kommandeindex.tom)) + 1
                                                    RadBelopp = Bel / avtcol.månader * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                                ElseIf tillägg.kommandeindex.from > d4.ToShortDateString And tillägg.kommandeindex.from < d5.ToShortDateString _
                                                      And (tillägg.kommandeindex.tom > d5.ToShortDateString Or tillägg.kommandeindex.tom = "____-__-__") Then
                                                    dgar = DateDiff(DateInterval.Day, CDate(tillägg.kommandeindex.from), d5) + 1
                                                    RadBelopp = Bel / avtcol.månader * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                                ElseIf tillägg.kommandeindex.tom >= d4.ToShortDateString And tillägg.kommandeindex.tom < d5.ToShortDateString _
                                                   And tillägg.kommandeindex.tom <> "____-__-__" And tillägg.kommandeindex.from <= d4.ToShortDateString Then
                                                    dgar = DateDiff(DateInterval.Day, d4, CDate(tillägg.kommandeindex.tom)) + 1
                                                    RadBelopp = Bel / avtcol.månader * (dgar / Val(d5.ToShortDateString.Substring(8, 2)))
                                                ElseIf (tillägg.kommandeindex.tom >= d5.ToShortDateString Or tillägg.kommandeindex.tom = "____-__-__") _
                                                    And tillägg.kommandeindex.from <= d4.ToShortDateString Then
                                                    RadBelopp = Bel / avtcol.månader
                                                Else
                                                    komAvi = True
                                                End If

                                            Else

                                                komAvi = True

                                            End If

                                        End If

                                        ' The index row takes the add-on's start date, the index
                                        ' period's end, and the last rent row's VAT rate and
                                        ' account.
                                        If komAvi = False Then
                                            Bel = RadBelopp
                                            avirad.belopp = Bel
                                            avirad.momssats = avirads.momssats
                                            If avirad.momssats > 0 Then
                                                avirad.moms = Bel * (avirad.momssats / 100)
                                            End If
                                            avirad.text = "Index tillägg (" & annantextsträng & ")"
                                            avirad.konto = avirads.konto
                                            avirad.from = rstill.Fields("TillFrom").Value
                                            avirad.tom = tillägg.index.tom
                                            avirad.månad = ""

                                            avirader.Add(avirad)
                                        End If
                                    End If

                                End If
                                ' rstm is closed on both the found and the empty path.
                                rstm.Close()

                            End If

                            rstill.MoveNext()
                        Loop
                        ' The add-on recordset is closed before the rows are handed to the avi.
                        rstill.Close()
                        rstill = Nothing

                        ' The finished rows replace the avi's row list before it is routed into
                        ' one of the holding collections.
                        avi.avirader = avirader

                        ' Routing rule: choice 1 or 3 sends contracts with solrania to
                        ' separatacoll. Choice 2 or 3 sends contracts with a non-empty
                        ' Aviadress to MoveToAcoll. Everything else goes to acoll.
                        If (ComboradalUtdelning = 1 Or ComboradalUtdelning = 3) And avtcol.solrania IsNot Nothing Then
                            separatacoll.Add(avi)
                        ElseIf (ComboradalUtdelning = 2 Or ComboradalUtdelning = 3) And avtcol.Aviadress.Trim <> "" Then
                            MoveToAcoll.Add(avi)
                        Else
                            acoll.Add(avi)
                        End If

                        'MOMS
                        For Each momsrad As avirad In avi.avirader

                            ' Here negative amounts are also recomputed, and any non-zero rate
                            ' counts. Belopp 6774.19 at 25 gives 1693.55, rounded to 1694; belopp
                            ' -400 at 25 gives Fix(-100 - 0.5) = -100.
                            If momsrad.statligtstöd = False Then
                                If momsrad.momssats <> 0 Then
                                    If momsrad.belopp > 0 Then
                                        momsrad.moms = Fix(momsrad.belopp * momsrad.momssats / 100 + 0.5)
                                    ElseIf momsrad.belopp < 0 Then
                                        momsrad.moms = Fix(momsrad.belopp * momsrad.momssats / 100 - 0.5)
                                    End If
                                End If
                            Else
                                ' State-support amounts are rounded half away from zero in both
                                ' directions, so 312.5 becomes 313 and -312.5 becomes -313.
                                If momsrad.statligtstödbelopp >= 0 Then
                                    momsrad.statligtstödbelopp = Fix(momsrad.statligtstödbelopp + 0.5)
                                Else
                                    momsrad.statligtstödbelopp = Fix(momsrad.statligtstödbelopp - 0.5)
                                End If
                                If momsrad.moms <> 0 Then
                                    If momsrad.moms > 0 Then
                                        momsrad.moms = Fix(momsrad.moms + 0.5)
                                    ElseIf momsrad.moms < 0 Then
                                        momsrad.moms = Fix(momsrad.moms - 0.5)
                                    End If
                                End If
                            End If

                        Next

                    End If

                    ' When every rent row was already invoiced, avi stays Nothing and nothing is
                    ' attached. Otherwise the avi joins its contract's list only when avi.belopp
                    ' is not negative, although routing has already placed it in a collection.
                    If avi IsNot Nothing Then
                        If avtcol.aviserings_avier Is Nothing Then avtcol.aviserings_avier = New Microsoft.VisualBasic.Collection
                        If avi.belopp >= 0 Then avtcol.aviserings_avier.Add(avi)
                    End If

                Next
' Target of GoTo from the non-monthly branches. Landing here closes any open rent-row recordset
' and moves to the next contract in aviavtcoll.
hoppa:
            ' Closing here covers both the GoTo arrival and normal completion. After a normal
            ' close aRS is set to Nothing, so the test keeps it from being closed twice.
            If aRS IsNot Nothing Then aRS.Close() : aRS = Nothing
            Next

            Dim först As Boolean = True

            If avtalet IsNot Nothing Then

                For Each check As avtal In aviavtcoll

                    If först = False Then

                    Else

                        först = False

                    End If

                Next

            End If

        Next
        ' All already-invoiced lines gathered across contracts and months are shown together once.
        If avistrang <> "" Then
            MsgBox(avistrang, MsgBoxStyle.Information, "Redan aviserat")
        End If
        Label26.Text = ""
        ProgressBar1.Visible = False
        Label26.Refresh()

        ' With a routing choice the final order is separatacoll, then MoveToAcoll, then the
        ' remaining avis. acoll is replaced by this merged list.
        If ComboradalUtdelning > 0 Then
            For Each avitbort As avi In MoveToAcoll
                separatacoll.Add(avitbort)
            Next

            For Each avkvar As avi In acoll
                separatacoll.Add(avkvar)
            Next

            acoll = separatacoll

        End If

        Dim refdat As Boolean = False
        Dim ffdatum As String = ""
        Dim annatffdatum As String = ""
        Dim acoll2 As New AviCollection

        ' nollaavier is rebuilt here from the merged list, so it holds exactly the avis removed by
        ' the negative-total test below.
        nollaavier = New AviCollection

        If acoll.Count > 0 Then

            ' Each avi is summed after its rows are rounded. Ordinary rows count belopp plus moms,
            ' while rows with a support amount count only their moms. A belopp of 0 goes through
            ' Fix(0 - 0.5) and stays 0.
            For Each av In acoll

                Bel = 0

                For Each summarad As avirad In av.avirader

                    If summarad.belopp > 0 Then
                        summarad.belopp = Fix(summarad.belopp + 0.5)
                    Else
                        summarad.belopp = Fix(summarad.belopp - 0.5)
                    End If

                    If summarad.statligtstödbelopp <> 0 Then

                        If summarad.moms > 0 Then
                            summarad.moms = Fix(summarad.moms + 0.5)
                        ElseIf summarad.moms < 0 Then
                            summarad.moms = Fix(summarad.moms - 0.5)
                        End If

                        Bel += summarad.moms

                    Else

                        If summarad.moms > 0 Then
                            summarad.moms = Fix(summarad.moms + 0.5)
                        ElseIf summarad.moms < 0 Then
                            summarad.moms = Fix(summarad.moms - 0.5)
                        End If

                        Bel = Bel + summarad.belopp + summarad.moms

                    End If

                Next

                ' An avi with a negative total is set aside in nollaavier unless the configured
                ' company name equals one specific value. A total of exactly zero stays in the
                ' list. Rows of 5000 and -6000 without VAT sum to -1000 and are set aside.
                If Bel < 0 And DalrorioMDI.progsetting.company <> "Solgården Förvaltning AB" Then
                    nollaavier.Add(av)
                Else
                    acoll2.Add(av)
                End If

            Next

            ' acoll now holds only the avis that passed, in their original order.
            acoll = acoll2
        End If

        Dim solo As New AviCollection
        Dim chunk As New AviCollection
        Dim remember As Boolean = False
        Dim sortering As Integer = 0

        ' Optional sorting, offered only when the configured company name equals one specific
        ' value and the user answers yes. Garage and parking avis are moved next to the same
        ' tenant's other avis.
        If DalrorioMDI.progsetting.company = "Exempelbolaget Norr HB" Then

            If MsgBox("Vill Ni sortera avierna efter hyresgäst?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Exempelbolaget Norr HB") = MsgBoxResult.Yes Then

                For Each av In acoll

                    ' Avis for object types GARAGE or P-PLATS go to chunk; all others form the
                    ' base order in solo.
                    If av.hyresobjekt.Typ.Namn.ToUpper = "GARAGE" Or av.hyresobjekt.Typ.Namn.ToUpper = "P-PLATS" Then
                        chunk.Add(av)
                    Else
                        solo.Add(av)
                    End If

                Next

                ' Each pass moves at most one chunk avi and then restarts both scans, because solo
                ' and chunk were just changed. The passes end when a full scan moves nothing.
                Do
                    remember = False

                    For Each av In chunk

                        For Each akko In solo

                            If akko.hyresobjekt.Typ.Namn.ToUpper <> "GARAGE" Or akko.hyresobjekt.Typ.Namn.ToUpper <> "P-PLATS" Then

                                ' sortering counts how far past akko the insert point lies.
                                ' Walking solo from akko, each following avi of the same tenant
                                ' adds one, and the first avi of another tenant marks the slot.
                                ' For solo [A(t1), B(t1), C(t2)] and garage G(t1), B raises
                                ' sortering to 2 and C triggers the insert at index 0 + 2, giving
                                ' [A, B, G, C].
                                If akko.hyresgäst.HyresgästID = av.hyresgäst.HyresgästID Then
                                    sortering = 1

                                    Do
                                        ' When akko is the last entry of solo, the garage avi is
                                        ' appended after it.
                                        If solo.IndexOf(akko) + sortering = solo.Count Then

                                            solo.Add(av)
                                            chunk.Remove(av)

                                            remember = True
                                            sortering = -1
                                            Exit Do
                                        End If

                                        Dim främ As Boolean = False

                                        For Each avi1 As avi In solo

                                            If främ = True Then

                                                If avi1.hyresgäst.HyresgästID <> av.hyresgäst.HyresgästID Then

                                                    solo.Insert(solo.IndexOf(akko) + sortering, av)
                                                    chunk.Remove(av)
                                                    remember = True
                                                    sortering = -1
                                                    Exit For
                                                End If

                                                sortering += 1

                                            End If

                                            If avi1.ID = akko.ID Then
                                                främ = True
                                            End If

                                        Next

                                        If främ = False Then
                                            Exit Do
                                        End If

                                        ' Reaching the end of solo with only same-tenant entries
                                        ' after akko also appends the garage avi at the end.
                                        If främ = True And remember = False Then
                                            solo.Add(av)
                                            chunk.Remove(av)
                                            remember = True
                                            Exit Do
                                        End If

                                    Loop Until sortering = -1

                                    ' Only the first matching tenant avi in solo is used as the
                                    ' anchor for each garage avi.
                                    Exit For

                                End If

                            End If

                        Next

                        If remember Then Exit For

                    Next

                Loop While remember

                ' Garage and parking avis whose tenant has no other avi follow at the end, in
                ' their original order.
                For Each av In chunk
                    solo.Add(av)
                Next

                acoll = solo

            End If

        End If

        If acoll.Count > 0 Then
            For Each av In acoll

                ' Only the first overdue avi opens the date prompt; refdat then stops further
                ' prompts, and the entered date is reused for every later overdue avi. An empty
                ' answer leaves those avis with their original due dates. The overdue test
                ' compares date strings.
                If av.ffdatum < Now.ToShortDateString And DalrorioMDI.progsetting.angeffdatumomgammalperiod = True And refdat = False Then
                    refdat = True

                    Dim datop As New cl_skapa.Class1
                    datop.progsetting = DalrorioMDI.progsetting
                    annatffdatum = datop.AngeDatum("Ange nytt förfallodatum", "för förfallna perioder", "", "", "")

                    If annatffdatum <> "" Then
                        av.annatffdatum = annatffdatum
                        av.anståndsdatum = annatffdatum
                    Else
                        annatffdatum = ""
                    End If

                Else
                    If av.ffdatum < Now.ToShortDateString And DalrorioMDI.progsetting.angeffdatumomgammalperiod = True And refdat = True And annatffdatum <> "" Then
                        av.annatffdatum = annatffdatum
                        av.anståndsdatum = annatffdatum
                    End If
                End If

                ' Amounts are rounded half away from zero once more before display. 1249.5 becomes
                ' 1250, and -0.4 becomes 0.
                For Each avrundrad As avirad In av.avirader
                    If avrundrad.belopp > 0 Then
                        avrundrad.belopp = Fix(avrundrad.belopp + 0.5)
                    Else
                        avrundrad.belopp = Fix(avrundrad.belopp - 0.5)
                    End If

                    If avrundrad.moms > 0 Then

                    ElseIf avrundrad.moms < 0 Then

                    End If

                Next

            Next
            Label5.Text = "Visar aviunderlag..."

            ' Only this branch stores the result in MyAviBatch.avier, and the list shown by
            ' ListaAvier follows from it. The next step is enabled only here.
            MyAviBatch.avier = acoll

            ListaAvier()

            Button_Nästa.Enabled = True
        ElseIf nollaavier.Count > 0 Then

            ' When every avi had a negative total they are still listed, but the next step stays
            ' disabled.
            ListaAvier()

            Button_Nästa.Enabled = False
        Else

            ' Nothing survived: every row was already invoiced or no contract had rows for the
            ' batch months.
            MsgBox("Det finns inget att avisera.", MsgBoxStyle.Exclamation, "Avisering")
            Button_Nästa.Enabled = False

        End If

        ' The status labels and progress bar are cleared on every exit path of the final branch.
        Label5.Text = ""
        Label26.Text = ""
        ProgressBar1.Visible = False
        Label26.Refresh()

    End Sub

End Class
