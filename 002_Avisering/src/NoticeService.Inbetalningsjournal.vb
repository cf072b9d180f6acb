' Turns a batch of received payments into bookkeeping rows for the payment journal and returns
' them. SkrivInbetalningsjournal first orders the payments by payment date and object name. It
' then walks them once, building kontorad rows that it returns and merging their debit and credit
' amounts into konteringsrad rows. Those rows are kept in a local collection keyed by date,
' account, owner id and, when cost centres are on, cost centre. On the way it can spread a payment
' over the notices in samavier, book small deficits as rent loss, add a contract supplement in the
' database, move a small surplus to another notice of the same contract and book VAT transfers
' between MOI and MO. After the loop it may print a receipt of those events and, when journals are
' written directly, export PDF journals per owner or for the whole batch and stamp the rows with
' the journal number.
Imports cl_skapa
Imports System.IO
Imports GrapeCity.ActiveReports.Export.Pdf
Imports GrapeCity.ActiveReports
Imports Avisering.cyvovel


Partial Public Class NoticeService

    ''' <summary>
    ''' Returns kontocoll, or Nothing after an error box when anything inside the Try throws; rows
    ''' built and database writes made before the error stay in place. journal first receives the id
    ''' from GetLastInbJournalID and is set again to the last id used when journals are written
    ''' directly. kradcoll is assigned only in that case; otherwise the caller's collection is left
    ''' as it was. DOALL only gates the search for another notice to take money left over after the
    ''' split over samavier, so with DOALL False that leftover is not booked at all.
    ''' </summary>
    Function SkrivInbetalningsjournal(ByVal betcoll As Collection, ByVal bokf As BokfKto, ByRef journal As String, ByRef kradcoll As Collection, Optional ByVal DOALL As Boolean = True) As Collection
        ' Holds every kontorad in the order built: main rows, VAT rows, rent-loss rows and
        ' transfer rows. It is the return value and, filtered by owner or taken whole, the data
        ' source of the first journal report.
        Dim kontocoll As New Collection
        Dim betalning As ctrl_Betalning
        Dim pgAG As ctrl_Betalning = Nothing
        Dim bankAG As ctrl_Betalning = Nothing
        ' Reused across payments and, inside the split path, replaced with new objects for each
        ' linked notice and for a leftover amount. The add after the branches therefore uses
        ' whichever kontorad was assigned to krad last.
        Dim krad As kontorad
        Dim underskottarr As New ArrayList
        Dim lf As String = vbCrLf
        ' Created here but never run: every journal below makes fresh rptInbetjournal and
        ' rptInbetjournal2 instances before use.
        Dim rpt As New rptInbetjournal
        ' Merged konteringsrad entries. Each entry sums debet and kredit for one key, so many
        ' payments to the same account on the same day for the same owner end up in one entry.
        ' This collection becomes kradcoll, or is replaced before that as described at the end.
        Dim kcoll As New Collection
        Dim krd As konteringsrad
        Dim rpt2 As New rptInbetjournal2
        ' Collects one line of text for each rent loss, supplement and surplus transfer booked in
        ' this run. A non-empty note is what makes the receipt print after the loop.
        Dim note As String = ""
        ' Result of the last merge search. Each merge block sets it to False before scanning kcoll
        ' and to True when it added into an existing entry.
        Dim finns As Boolean
        Dim ijid As Long
        ' Method-level, so it keeps its value from one payment to the next. It is set to Nothing
        ' at the start of the ordinary path and when the split path reaches a deficit on the last
        ' linked notice, and it is given a new row only in those two places and in the surplus
        ' transfer.
        Dim underskottsrad As kontorad = Nothing
        Dim underskottskontrad As konteringsrad = Nothing
        ' Serves as the 1-based insertion position during the sort, not as a notice row id; the
        ' aviradid put on rows later comes from the payment.
        Dim aviradid As Long = 1
        ' sumbelopp, andelmoms, procentandel and momsattla are the working values of every VAT
        ' computation in the method. Each computation resets the sums first, so nothing carries
        ' over between payments or linked notices.
        Dim sumbelopp As Double = 0
        Dim andelmoms As Double = 0
        ' The starting 0.2 is never used on its own: procentandel is reassigned right before each
        ' use, since momsattla is only computed when andelmoms is above 0.
        Dim procentandel As Double = 0.2
        Dim momsattla As Double = 0
        Dim p As progsettings = Nothing

        ' Journal number for a single journal covering the whole batch. It is also passed back at
        ' once through journal, so the caller has a number even when no PDF is written.
        ijid = GetLastInbJournalID()
        journal = ijid
        'First we need to sort the collection
        Dim firstactive As Boolean = True
        ' The sort runs before the Try, so an exception thrown while sorting reaches the caller
        ' instead of the error box at the end.
        Dim sortcoll As New Collection
        ' Insertion sort into sortcoll: each payment is placed before the first placed payment
        ' with a later payment date, or with the same date and a greater object name, and
        ' otherwise goes last. Payments whose curravi is Nothing are dropped and never reach the
        ' journal, which is why curravi is used without checks below. Example: with A (day 3) and
        ' C (day 5) placed, B (day 4) passes A, finds C later, so aviradid is 2 and B goes in
        ' before position 2, giving A, B, C.
        For Each betalning In betcoll
            firstactive = True
            ' The first payment with a notice starts the list without a scan.
            If sortcoll.Count = 0 And Not betalning.curravi Is Nothing Then
                sortcoll.Add(betalning)
            ElseIf Not betalning.curravi Is Nothing Then
                ' Restarts at 1 for each payment because it tracks the position of foret in
                ' sortcoll during the scan.
                aviradid = 1
                For Each foret As ctrl_Betalning In sortcoll
                    ' A payment with the same date and an equal name matches neither test and
                    ' moves on, so ties keep the order in which payments arrived. The date is
                    ' compared as a string here, while the test below compares the values
                    ' directly.
                    If CStr(betalning.betaldatum) = foret.betaldatum And betalning.hob.Namn < foret.hob.Namn Then
                        ' Collection.Add with the Before argument inserts ahead of the item at
                        ' that 1-based position. That is why the counter starts at 1 and grows
                        ' only after an entry that did not match.
                        sortcoll.Add(betalning, , aviradid)
                        ' Tells the check after the scan that the payment is already placed, so it
                        ' is not appended a second time.
                        firstactive = False
                        Exit For
                    ElseIf betalning.betaldatum < foret.betaldatum Then
                        sortcoll.Add(betalning, , aviradid)
                        firstactive = False
                        Exit For
                    End If
                    aviradid = aviradid + 1
                Next
                ' No placed payment sorts after this one, so it is appended.
                If firstactive Then sortcoll.Add(betalning)
            End If
        Next


        ' Only the local parameter is reassigned, as betcoll is passed ByVal; the caller's
        ' collection keeps its own order.
        betcoll = sortcoll

        Try
            ' p is set from the current payment before any skip test, and the receipt step after
            ' the loop reads p as the last payment left it. With an empty betcoll, or one where
            ' every payment lacks curravi, p is still Nothing there, and the receipt step is then
            ' skipped.
            For Each betalning In betcoll
                ' The account set for this payment. HF is the notice side, FK takes rent loss, MOI
                ' and MO take the VAT transfer, and BG, PG and their OCR variants serve as
                ' fallback for undone payments.
                Dim bokföringskonton As BokfKto
                ' With egenkontoplan each owner keeps separate accounts and deficit and surplus
                ' rules, so they are read from the notice's property owner for every payment.
                ' Otherwise bokf and the global settings apply to the whole batch.
                If progsetting.egenkontoplan Then
                    bokföringskonton = betalning.curravi.hyresobjekt.Fastighet.Ägare.bokföringskonton
                    ' p is pointed at progsetting and its deficit and surplus fields are then
                    ' overwritten with the owner's values. Every later check of hanteraunderskott,
                    ' hanteraöverskott, their max values and the two deficit options reads p.
                    p = progsetting
                    p.hanteraunderskott = betalning.curravi.hyresobjekt.Fastighet.Ägare.hanteraunderskott
                    p.hanteraunderskottmax = betalning.curravi.hyresobjekt.Fastighet.Ägare.hanteraunderskottmax
                    p.hanteraöverskott = betalning.curravi.hyresobjekt.Fastighet.Ägare.hanteraöverskott
                    p.hanteraöverskottmax = betalning.curravi.hyresobjekt.Fastighet.Ägare.hanteraöverskottmax
                    p.skrivkvittoomöverellerunderskott = betalning.curravi.hyresobjekt.Fastighet.Ägare.skrivkvittoomöverellerunderskott
                    p.konteranbortunderskott = betalning.curravi.hyresobjekt.Fastighet.Ägare.konteranbortunderskott
                    p.skapatilläggpåunderskott = betalning.curravi.hyresobjekt.Fastighet.Ägare.skapatilläggpåunderskott
                    p.skapatilläggpåunderskottkod = betalning.curravi.hyresobjekt.Fastighet.Ägare.skapatilläggpåunderskottkod
                Else
                    ' Without egenkontoplan p is progsetting as it stands, so its own deficit and
                    ' surplus settings are used.
                    p = progsetting
                    bokföringskonton = bokf
                End If

                ' Keeps the method's name as text so every row built from this payment can carry
                ' it.
                If Not betalning.betsätt Is Nothing Then
                    betalning.orgbetsätt = betalning.betsätt.namn
                    If betalning.betsätt.namn.ToUpper = "AUTOGIRO" Then
                    End If
                End If

                ' Decides whether the payment books anything: any positive payment, a zero payment
                ' on a notice with no rest, a negative payment on a notice with negative rest, and
                ' any undone payment. Other combinations are passed over without a row or a
                ' message. Example: betalt 0 with rest 250 books nothing. Betalt 0 with rest 0
                ' continues, and when no linked notice owes it reaches the ordinary path, where it
                ' still touches kcoll with zero amounts.
                If betalning.betalt > 0 Or (betalning.betalt = 0 And betalning.curravi.rest = 0) Or (betalning.betalt < 0 And betalning.curravi.rest < 0) Or betalning.ångrad Or betalning.ångrad Then
                    ' The main row for this payment. Notice, aviradid and krediterad are set once
                    ' here, while amounts, accounts and dates are set per path below. Rows for
                    ' linked notices copy aviradid but not krediterad.
                    krad = New kontorad
                    krad.avi = betalning.curravi
                    krad.aviradid = betalning.aviradid
                    krad.krediterad = betalning.krediterad
                    ' Live payments take one of three paths. The first is a split over samavier,
                    ' taken when that flag is set and curravi or a linked notice still owes. The
                    ' second is for a notice with negative rest. The third is the ordinary path
                    ' with the deficit and surplus rules. Undone payments take the Else near the
                    ' end.
                    If Not betalning.ångrad Then
                        'it is possible that we have a mix of deduction and samrutor und eventuell reseengangsgrant
                        'handle the deductions first 
                        'first calculate debt of resees
                        Dim samrestsumma As Double = 0
                        ' Sums what the linked notices still owe. This total only decides whether
                        ' the split path is taken; the split itself reads each notice's rest
                        ' again.
                        If Not betalning.samavier Is Nothing Then
                            For Each amoo As sambetalning In betalning.samavier
                                samrestsumma = samrestsumma + amoo.avi.rest
                            Next
                        End If
                        'first we will check if there was samrutor when the deduction was made, if resesamavier still was not charged the begäran should not be payed.
                        If betalning.Harsamaviseradeavier And (betalning.curravi.rest > 0 Or samrestsumma > 0) Then
                            'we have to se what is to take from the resees and what from the avi.
                            Dim kvarbetalt As Double = betalning.betalt
                            ' avbelopp is the part booked on curravi, and kvarbetalt is what is
                            ' left for the linked notices.
                            Dim avbelopp As Double = 0
                            ' The payment covers curravi's rest first. Example: betalt 5000 with
                            ' rest 3000 gives avbelopp 3000 and kvarbetalt 2000; betalt 2000 with
                            ' rest 3000 gives avbelopp 2000 and kvarbetalt 0. With rest 0, when
                            ' only the linked notices owe, avbelopp is 0. The main row then still
                            ' goes into kontocoll but adds nothing to kcoll, as the merges skip
                            ' zero amounts.
                            If kvarbetalt >= betalning.curravi.rest Then
                                avbelopp = betalning.curravi.rest
                                ' kvarbetalt keeps the excess; with betalt 5000 and rest 3000 it
                                ' is 2000.
                                kvarbetalt = kvarbetalt - betalning.curravi.rest
                            Else
                                ' The whole payment goes to curravi and kvarbetalt ends at 0, so
                                ' the linked notices get nothing from this payment.
                                avbelopp = betalning.betalt
                                kvarbetalt = kvarbetalt - betalning.betalt
                            End If
                            ' Reset for this amount so a share computed for an earlier payment
                            ' cannot leak in.
                            sumbelopp = 0
                            andelmoms = 0
                            momsattla = 0
                            ' The VAT transfer is computed only when the MOI account of this
                            ' account set equals the literal "9999" and the payment does not carry
                            ' nocalcinterim.
                            If bokföringskonton.MOI = "9999" And Not betalning.nocalcinterim Then
                                Dim sql As String = ""
                                Dim rsii As ADODB.Recordset = Nothing
                                Try
                                    sql = "SELECT Avirader.[Avi-ID], Avirader.[Avirad-ID], Avirader.Belopp2, Avirader.Konto2, Avirader.betalning, Avirader.kreditering, Avirader.ångrad, Avirader.Journal"
                                    ' Reads the notice's rows that are not payments, credits,
                                    ' undone or refunded, in Avirad-ID order. The notice id is
                                    ' joined into the SQL text as a number.
                                    sql = sql & " FROM Avirader WHERE (((Avirader.[Avi-ID])=" & betalning.curravi.id & ") AND ((Avirader.betalning)=0) AND ((Avirader.kreditering)=0) AND ((Avirader.ångrad)=0) AND ((Avirader.återbetald)=0))"
                                    sql = sql & " ORDER BY Avirader.[Avirad-ID];"
                                    rsii = New ADODB.Recordset
                                    ' Opened with ADO cursor type 2 and lock type 3 (dynamic,
                                    ' optimistic), although the rows are only read here.
                                    rsii.Open(sql, DbConnection, 2, 3)
                                    Do While Not rsii.EOF
                                        sumbelopp = sumbelopp + rsii.Fields("Belopp2").Value
                                        If rsii.Fields("Konto2").Value = bokföringskonton.MOI Then
                                            andelmoms = andelmoms + rsii.Fields("Belopp2").Value
                                        End If
                                        rsii.MoveNext()
                                    Loop
                                    rsii.Close()
                                    rsii = Nothing
                                Catch ex As Exception

                                End Try
                                ' The empty Catch above swallows query errors and keeps whatever
                                ' was summed before the failure; with andelmoms still 0 no VAT row
                                ' follows. The VAT part is the notice's MOI share applied to the
                                ' amount, rounded half up by adding 0.5 before Fix. Example: rows
                                ' of 8000 and 2000 on MOI give share 0.2; avbelopp 3333 gives
                                ' 666.6 + 0.5 = 667.1, so momsattla is 667.
                                If andelmoms > 0 Then
                                    procentandel = andelmoms / sumbelopp
                                    ' momsattla is a whole amount; with avbelopp 3000 and share
                                    ' 0.2 it is exactly 600.
                                    momsattla = Fix((avbelopp * procentandel) + 0.5)
                                End If
                            ElseIf bokföringskonton.MOI = "9999" And betalning.nocalcinterim Then
                                ' With nocalcinterim no VAT is computed. When the payment itself
                                ' is booked on MOI, the main row is flagged interim instead, and
                                ' that flag is copied to the konteringsrad entries made from it.
                                If betalning.betsätt.konto = bokföringskonton.MOI Then
                                    momsattla = 0
                                    ' Nothing later in this payment clears this flag on the main
                                    ' row.
                                    krad.interim = True
                                End If

                            End If
                            krad.ångrad = False
                            krad.datum = betalning.betaldatum
                            ' The main row books only the part settling curravi: avbelopp debited
                            ' to the payment method's account and credited to HF.
                            krad.belopp1 = avbelopp
                            krad.kst1 = ""
                            ' A cost centre is written only when cost centres are on and the chart
                            ' of accounts marks the account as carrying one. The owner's chart is
                            ' used under egenkontoplan, the shared kontoplan otherwise. An empty
                            ' kst also matters for merging, since kst is part of the key when cost
                            ' centres are on.
                            If progsetting.kst Then
                                If progsetting.egenkontoplan Then
                                    ' Under egenkontoplan the notice owner's chart decides whether
                                    ' a cost centre is written; the value written is the notice
                                    ' property's Kst.
                                    If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(betalning.betsätt.konto).kst Then krad.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                Else
                                    If kontoplan.GetObjektFromkonto(betalning.betsätt.konto).kst Then krad.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                End If
                            End If
                            ' kostb is not part of the merge key, so a merged konteringsrad keeps
                            ' the cost-bearer of the row that created it.
                            krad.kostb1 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                            krad.betsätt = betalning.betsätt
                            krad.orgbetsätt = betalning.orgbetsätt
                            krad.konto1 = betalning.betsätt.konto
                            krad.kontotext1 = betalning.betsätt.namn
                            ' Merges the debit side into kcoll. An entry with the same date,
                            ' account and owner id, and the same cost centre when kst is on, gets
                            ' the amount added to debet; otherwise a new entry is made. The first
                            ' match ends the search. Empty accounts and zero amounts are skipped,
                            ' so they never add an entry.
                            If krad.konto1 <> "" And krad.belopp1 <> 0 Then
                                'Check if we have konteringsrad with same avi before, have collection of konteringsrad
                                'which must be added to?
                                finns = False
                                krd = New konteringsrad
                                For Each krd2 As konteringsrad In kcoll
                                    If progsetting.kst Then
                                        ' Neither notice nor avi is compared, so amounts for
                                        ' different notices on the same day, account and owner are
                                        ' summed into one entry. ägarid is read from both objects
                                        ' as they report it.
                                        If krd2.datum = krad.datum And krd2.konto = krad.konto1 And krd2.ägarid = krad.ägarid And krd2.kst = krad.kst1 Then
                                            krd2.debet = krd2.debet + krad.belopp1
                                            finns = True
                                            Exit For
                                        End If
                                    Else
                                        ' Without cost centres the key is date, account and owner
                                        ' id only, so rows for different properties of the same
                                        ' owner merge.
                                        If krd2.datum = krad.datum And krd2.konto = krad.konto1 And krd2.ägarid = krad.ägarid Then
                                            krd2.debet = krd2.debet + krad.belopp1
                                            finns = True
                                            Exit For
                                        End If
                                    End If

                                Next
                                If Not finns Then
                                    ' A new entry keeps the avi of the first row that hit its key;
                                    ' amounts merged in later from other notices do not change it.
                                    krd.avi = betalning.curravi
                                    krd.konto = krad.konto1
                                    krd.kontotext = krad.kontotext1
                                    krd.kst = krad.kst1
                                    krd.kostb = krad.kostb1
                                    krd.datum = krad.datum
                                    krd.debet = krad.belopp1
                                    krd.kredit = 0
                                    krd.notering = betalning.anteckning
                                    ' The entry's interim comes from the main row and is True only
                                    ' when the nocalcinterim branch saw the payment booked on MOI.
                                    krd.interim = krad.interim
                                    kcoll.Add(krd)
                                End If
                            End If
                            ' The credit side is HF. Its cost centre is looked up separately
                            ' because HF and the payment account may differ in whether they carry
                            ' one.
                            krad.konto2 = bokföringskonton.HF
                            krad.kontotext2 = bokföringskonton.HF_txt
                            krad.kst2 = ""
                            If progsetting.kst Then
                                If progsetting.egenkontoplan Then
                                    If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bokföringskonton.HF).kst Then krad.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                Else
                                    If kontoplan.GetObjektFromkonto(bokföringskonton.HF).kst Then krad.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                End If
                            End If
                            krad.kostb2 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                            krad.belopp2 = avbelopp
                            krad.notering = betalning.anteckning
                            ' Same merge for the credit side, summing into kredit. Debit and
                            ' credit amounts on the same account and key meet in one entry, which
                            ' then holds both.
                            If krad.konto2 <> "" And krad.belopp2 <> 0 Then
                                'check if series
                                'Check if we already have konteringsrad with same avi and konto
                                'which must be added to?
                                finns = False
                                krd = New konteringsrad
                                If progsetting.kst Then
                                    For Each krd2 As konteringsrad In kcoll
                                        If krd2.datum = krad.datum And krd2.konto = krad.konto2 And krd2.ägarid = krad.ägarid And krd2.kst = krad.kst2 Then
                                            ' kredit is summed on the first matching entry and the
                                            ' search stops there.
                                            krd2.kredit = krd2.kredit + krad.belopp2
                                            finns = True
                                            Exit For
                                        End If
                                    Next
                                Else
                                    For Each krd2 As konteringsrad In kcoll
                                        If krd2.datum = krad.datum And krd2.konto = krad.konto2 And krd2.ägarid = krad.ägarid Then
                                            krd2.kredit = krd2.kredit + krad.belopp2
                                            finns = True
                                            Exit For
                                        End If
                                    Next
                                End If
                                If Not finns Then
                                    krd.avi = betalning.curravi
                                    krd.konto = krad.konto2
                                    krd.kontotext = krad.kontotext2
                                    krd.kst = krad.kst2
                                    krd.kostb = krad.kostb2
                                    krd.datum = krad.datum
                                    krd.kredit = krad.belopp2
                                    krd.debet = 0
                                    krd.notering = betalning.anteckning
                                    krd.interim = krad.interim
                                    kcoll.Add(krd)
                                End If
                            End If
                            ' Added before the VAT row and the linked-notice rows, which fixes
                            ' their order in kontocoll and in the journal.
                            kontocoll.Add(krad)
                            ' A positive VAT part gives an interim row of its own, debiting MOI
                            ' and crediting MO with momsattla.
                            If momsattla > 0 Then
                                Dim krad3 As New kontorad
                                krad3.avi = betalning.curravi
                                ' krad3 is always interim, but the flag its konteringsrad entries
                                ' get depends on the block: the debit entry copies krad3, and the
                                ' credit entry below copies the main row.
                                krad3.interim = True
                                krad3.ångrad = False
                                krad3.datum = betalning.betaldatum
                                ' Both amounts of the VAT row are momsattla, so it balances by
                                ' itself.
                                krad3.belopp1 = momsattla

                                krad3.kst1 = ""
                                If progsetting.kst Then
                                    If progsetting.egenkontoplan Then
                                        If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bokföringskonton.MOI).kst Then krad3.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                    Else
                                        If kontoplan.GetObjektFromkonto(bokföringskonton.MOI).kst Then krad3.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                    End If
                                End If
                                krad3.kostb1 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                                krad3.betsätt = betalning.betsätt
                                krad3.orgbetsätt = betalning.orgbetsätt
                                ' MOI and its text come from the same account set as HF, so an
                                ' owner with a separate chart books VAT on its own accounts.
                                krad3.konto1 = bokföringskonton.MOI
                                krad3.kontotext1 = bokföringskonton.MOI_txt
                                If krad3.konto1 <> "" And krad3.belopp1 <> 0 Then
                                    'Check if we have konteringsrad with same avi before, have collection of konteringsrad
                                    'which must be added to?
                                    finns = False
                                    krd = New konteringsrad
                                    For Each krd2 As konteringsrad In kcoll
                                        If progsetting.kst Then
                                            If krd2.datum = krad3.datum And krd2.konto = krad3.konto1 And krd2.ägarid = krad3.ägarid And krd2.kst = krad3.kst1 Then
                                                krd2.debet = krd2.debet + krad3.belopp1
                                                finns = True
                                                Exit For
                                            End If
                                        Else
                                            If krd2.datum = krad3.datum And krd2.konto = krad3.konto1 And krd2.ägarid = krad3.ägarid Then
                                                krd2.debet = krd2.debet + krad3.belopp1
                                                finns = True
                                                Exit For
                                            End If
                                        End If
                                    Next
                                    If Not finns Then
                                        krd.avi = betalning.curravi
                                        krd.konto = krad3.konto1
                                        krd.kontotext = krad3.kontotext1
                                        krd.kst = krad3.kst1
                                        krd.kostb = krad3.kostb1
                                        krd.datum = krad3.datum
                                        krd.debet = krad3.belopp1
                                        krd.kredit = 0
                                        krd.notering = betalning.anteckning
                                        krd.interim = krad3.interim
                                        kcoll.Add(krd)
                                    End If
                                End If
                                ' MO is the credit side of the VAT transfer.
                                krad3.konto2 = bokföringskonton.MO
                                krad3.kontotext2 = bokföringskonton.MO_txt
                                krad3.kst2 = ""
                                If progsetting.kst Then
                                    If progsetting.egenkontoplan Then
                                        If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bokföringskonton.MO).kst Then krad3.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                    Else
                                        If kontoplan.GetObjektFromkonto(bokföringskonton.MO).kst Then krad3.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                    End If
                                End If
                                krad3.kostb2 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                                krad3.belopp2 = momsattla
                                ' This notering stays on the kontorad only; the konteringsrad
                                ' entries built from krad3 take the payment's anteckning.
                                krad3.notering = "Ombokning moms"
                                If krad3.konto2 <> "" And krad3.belopp2 <> 0 Then
                                    'check if series
                                    'Check if we already have konteringsrad with same avi and konto
                                    'which must be added to?
                                    finns = False
                                    krd = New konteringsrad
                                    If progsetting.kst Then
                                        For Each krd2 As konteringsrad In kcoll
                                            If krd2.datum = krad3.datum And krd2.konto = krad3.konto2 And krd2.ägarid = krad3.ägarid And krd2.kst = krad3.kst2 Then
                                                krd2.kredit = krd2.kredit + krad3.belopp2
                                                finns = True
                                                Exit For
                                            End If
                                        Next
                                    Else
                                        For Each krd2 As konteringsrad In kcoll
                                            If krd2.datum = krad3.datum And krd2.konto = krad3.konto2 And krd2.ägarid = krad3.ägarid Then
                                                krd2.kredit = krd2.kredit + krad3.belopp2
                                                finns = True
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    If Not finns Then
                                        krd.avi = betalning.curravi
                                        krd.konto = krad3.konto2
                                        krd.kontotext = krad3.kontotext2
                                        krd.kst = krad3.kst2
                                        krd.kostb = krad3.kostb2
                                        krd.datum = krad3.datum
                                        krd.kredit = krad3.belopp2
                                        krd.debet = 0
                                        krd.notering = betalning.anteckning
                                        ' Taken from the main row krad here, unlike the debit
                                        ' entry above, so it is True only in the nocalcinterim
                                        ' case.
                                        krd.interim = krad.interim
                                        kcoll.Add(krd)
                                    End If
                                End If
                                ' The VAT row follows the main row in kontocoll.
                                kontocoll.Add(krad3)
                            End If
                            ' Whatever curravi did not need goes to the notices in samavier, in
                            ' the collection's order, each getting at most its own rest.
                            If kvarbetalt > 0 Then
                                Dim drcount As Integer = 0
                                ' Counts every linked notice visited, including those skipped for
                                ' having no rest, so drcount equals samavier.Count only on the
                                ' last one.
                                For Each dragning As sambetalning In betalning.samavier
                                    drcount = drcount + 1
                                    ' Example: kvarbetalt 2000 with linked rests 1500 and 800. The
                                    ' first notice gets 1500, leaving 500; the second gets 500 and
                                    ' still owes 300. Once kvarbetalt is 0, the rest of the list
                                    ' is skipped here.
                                    If kvarbetalt > 0 And dragning.avi.rest > 0 Then
                                        If kvarbetalt >= dragning.avi.rest Then
                                            avbelopp = dragning.avi.rest
                                        Else
                                            avbelopp = kvarbetalt
                                        End If
                                        sumbelopp = 0
                                        andelmoms = 0
                                        momsattla = 0
                                        ' VAT for a linked notice uses that notice's own rows,
                                        ' with avbelopp as the amount paid to it.
                                        If bokföringskonton.MOI = "9999" And Not betalning.nocalcinterim Then
                                            Dim sql As String = ""
                                            Dim rsii As ADODB.Recordset = Nothing
                                            Try
                                                sql = "SELECT Avirader.[Avi-ID], Avirader.[Avirad-ID], Avirader.Belopp2, Avirader.Konto2, Avirader.betalning, Avirader.kreditering, Avirader.ångrad, Avirader.Journal"
                                                sql = sql & " FROM Avirader WHERE (((Avirader.[Avi-ID])=" & dragning.avi.id & ") AND ((Avirader.betalning)=0) AND ((Avirader.kreditering)=0) AND ((Avirader.ångrad)=0) AND ((Avirader.återbetald)=0))"
                                                sql = sql & " ORDER BY Avirader.[Avirad-ID];"
                                                rsii = New ADODB.Recordset
                                                rsii.Open(sql, DbConnection, 2, 3)
                                                Do While Not rsii.EOF
                                                    sumbelopp = sumbelopp + rsii.Fields("Belopp2").Value
                                                    If rsii.Fields("Konto2").Value = bokföringskonton.MOI Then
                                                        andelmoms = andelmoms + rsii.Fields("Belopp2").Value
                                                    End If
                                                    rsii.MoveNext()
                                                Loop
                                                rsii.Close()
                                                rsii = Nothing
                                            Catch ex As Exception

                                            End Try
                                            If andelmoms > 0 Then
                                                procentandel = andelmoms / sumbelopp
                                                momsattla = Fix((avbelopp * procentandel) + 0.5)
                                            End If
                                        ElseIf bokföringskonton.MOI = "9999" And betalning.nocalcinterim Then
                                            If betalning.betsätt.konto = bokföringskonton.MOI Then
                                                momsattla = 0
                                                ' This runs before the new kontorad is created
                                                ' below. The interim flag therefore lands on krad as
                                                ' it still is: the main row of curravi or the row of
                                                ' the previous linked notice.
                                                krad.interim = True
                                            End If

                                        End If

                                        ' One row per linked notice, with that notice's avi,
                                        ' cost-bearer and cost centre, but the payment's date,
                                        ' method, accounts and aviradid.
                                        krad = New kontorad
                                        krad.avi = dragning.avi
                                        krad.aviradid = betalning.aviradid
                                        krad.ångrad = False
                                        krad.datum = betalning.betaldatum
                                        krad.belopp1 = avbelopp
                                        krad.kst1 = ""
                                        If progsetting.kst Then
                                            If progsetting.egenkontoplan Then
                                                If dragning.avi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(betalning.betsätt.konto).kst Then krad.kst1 = dragning.avi.hyresobjekt.Fastighet.Kst
                                            Else
                                                If kontoplan.GetObjektFromkonto(betalning.betsätt.konto).kst Then krad.kst1 = dragning.avi.hyresobjekt.Fastighet.Kst
                                            End If
                                        End If
                                        ' The linked notice's owner provides the cost-bearer, so a
                                        ' linked notice of another owner shows that owner's kostb.
                                        krad.kostb1 = dragning.avi.hyresobjekt.Fastighet.Ägare.Kostb
                                        krad.betsätt = betalning.betsätt
                                        krad.orgbetsätt = betalning.orgbetsätt
                                        krad.konto1 = betalning.betsätt.konto
                                        krad.kontotext1 = betalning.betsätt.namn
                                        If krad.konto1 <> "" And krad.belopp1 <> 0 Then
                                            'Check if we have konteringsrad with same avi before, have collection of konteringsrad
                                            'which must be added to?
                                            finns = False
                                            krd = New konteringsrad
                                            For Each krd2 As konteringsrad In kcoll
                                                If progsetting.kst Then
                                                    If krd2.datum = krad.datum And krd2.konto = krad.konto1 And krd2.ägarid = krad.ägarid And krd2.kst = krad.kst1 Then
                                                        krd2.debet = krd2.debet + krad.belopp1
                                                        finns = True
                                                        Exit For
                                                    End If
                                                Else
                                                    If krd2.datum = krad.datum And krd2.konto = krad.konto1 And krd2.ägarid = krad.ägarid Then
                                                        krd2.debet = krd2.debet + krad.belopp1
                                                        finns = True
                                                        Exit For
                                                    End If
                                                End If

                                            Next
                                            If Not finns Then
                                                krd.avi = dragning.avi
                                                krd.konto = krad.konto1
                                                krd.kontotext = krad.kontotext1
                                                krd.kst = krad.kst1
                                                krd.kostb = krad.kostb1
                                                krd.datum = krad.datum
                                                krd.debet = krad.belopp1
                                                krd.kredit = 0
                                                krd.notering = betalning.anteckning
                                                krd.interim = krad.interim
                                                kcoll.Add(krd)
                                            End If
                                        End If
                                        krad.konto2 = bokföringskonton.HF
                                        krad.kontotext2 = bokföringskonton.HF_txt
                                        krad.kst2 = ""
                                        If progsetting.kst Then
                                            If progsetting.egenkontoplan Then
                                                ' The HF cost-centre check reads the chart of
                                                ' curravi's owner, while the cost centre itself
                                                ' comes from the linked notice's property.
                                                If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bokföringskonton.HF).kst Then krad.kst2 = dragning.avi.hyresobjekt.Fastighet.Kst
                                            Else
                                                If kontoplan.GetObjektFromkonto(bokföringskonton.HF).kst Then krad.kst2 = dragning.avi.hyresobjekt.Fastighet.Kst
                                            End If
                                        End If
                                        krad.kostb2 = dragning.avi.hyresobjekt.Fastighet.Ägare.Kostb
                                        ' The credit amount equals the debit amount, so each
                                        ' linked row balances.
                                        krad.belopp2 = avbelopp
                                        krad.notering = betalning.anteckning
                                        If krad.konto2 <> "" And krad.belopp2 <> 0 Then
                                            'check if series
                                            'Check if we already have konteringsrad with same avi and konto
                                            'which must be added to?
                                            finns = False
                                            krd = New konteringsrad
                                            If progsetting.kst Then
                                                For Each krd2 As konteringsrad In kcoll
                                                    If krd2.datum = krad.datum And krd2.konto = krad.konto2 And krd2.ägarid = krad.ägarid And krd2.kst = krad.kst2 Then
                                                        krd2.kredit = krd2.kredit + krad.belopp2
                                                        finns = True
                                                        Exit For
                                                    End If
                                                Next
                                            Else
                                                For Each krd2 As konteringsrad In kcoll
                                                    If krd2.datum = krad.datum And krd2.konto = krad.konto2 And krd2.ägarid = krad.ägarid Then
                                                        krd2.kredit = krd2.kredit + krad.belopp2
                                                        finns = True
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                            If Not finns Then
                                                krd.avi = dragning.avi
                                                krd.konto = krad.konto2
                                                krd.kontotext = krad.kontotext2
                                                krd.kst = krad.kst2
                                                krd.kostb = krad.kostb2
                                                krd.datum = krad.datum
                                                krd.kredit = krad.belopp2
                                                krd.debet = 0
                                                krd.notering = betalning.anteckning
                                                krd.interim = krad.interim
                                                kcoll.Add(krd)
                                            End If
                                        End If
                                        ' kvarbetalt shrinks by what this notice took, so the next
                                        ' one sees only the remainder.
                                        kvarbetalt = kvarbetalt - avbelopp
                                        kontocoll.Add(krad)
                                        ' The VAT row for a linked notice has the linked notice as
                                        ' avi. Its cost centre, cost-bearer and konteringsrad avi
                                        ' come from curravi.
                                        If momsattla > 0 Then
                                            Dim krad3 As New kontorad
                                            krad3.avi = dragning.avi
                                            krad3.interim = True
                                            krad3.ångrad = False
                                            krad3.datum = betalning.betaldatum
                                            ' The VAT row is dated with the payment date, like the
                                            ' rows it belongs to.
                                            krad3.belopp1 = momsattla

                                            krad3.kst1 = ""
                                            If progsetting.kst Then
                                                If progsetting.egenkontoplan Then
                                                    If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bokföringskonton.MOI).kst Then krad3.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                                Else
                                                    If kontoplan.GetObjektFromkonto(bokföringskonton.MOI).kst Then krad3.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                                End If
                                            End If
                                            krad3.kostb1 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                                            krad3.betsätt = betalning.betsätt
                                            krad3.orgbetsätt = betalning.orgbetsätt
                                            krad3.konto1 = bokföringskonton.MOI
                                            krad3.kontotext1 = bokföringskonton.MOI_txt
                                            If krad3.konto1 <> "" And krad3.belopp1 <> 0 Then
                                                'Check if we have konteringsrad with same avi before, have collection of konteringsrad
                                                'which must be added to?
                                                finns = False
                                                krd = New konteringsrad
                                                For Each krd2 As konteringsrad In kcoll
                                                    If progsetting.kst Then
                                                        If krd2.datum = krad3.datum And krd2.konto = krad3.konto1 And krd2.ägarid = krad3.ägarid And krd2.kst = krad3.kst1 Then
                                                            krd2.debet = krd2.debet + krad3.belopp1
                                                            finns = True
                                                            Exit For
                                                        End If
                                                    Else
                                                        If krd2.datum = krad3.datum And krd2.konto = krad3.konto1 And krd2.ägarid = krad3.ägarid Then
                                                            krd2.debet = krd2.debet + krad3.belopp1
                                                            finns = True
                                                            Exit For
                                                        End If
                                                    End If
                                                Next
                                                If Not finns Then
                                                    krd.avi = betalning.curravi
                                                    krd.konto = krad3.konto1
                                                    krd.kontotext = krad3.kontotext1
                                                    krd.kst = krad3.kst1
                                                    krd.kostb = krad3.kostb1
                                                    krd.datum = krad3.datum
                                                    krd.debet = krad3.belopp1
                                                    krd.interim = True
                                                    krd.kredit = 0
                                                    krd.notering = betalning.anteckning
                                                    ' interim is assigned twice; this second value, from
                                                    ' the linked notice's row krad, is the one kept.
                                                    krd.interim = krad.interim
                                                    kcoll.Add(krd)
                                                End If
                                            End If
                                            krad3.konto2 = bokföringskonton.MO
                                            krad3.kontotext2 = bokföringskonton.MO_txt
                                            krad3.kst2 = ""
                                            If progsetting.kst Then
                                                If progsetting.egenkontoplan Then
                                                    If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bokföringskonton.MO).kst Then krad3.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                                Else
                                                    If kontoplan.GetObjektFromkonto(bokföringskonton.MO).kst Then krad3.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                                End If
                                            End If
                                            krad3.kostb2 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                                            krad3.belopp2 = momsattla
                                            krad3.notering = "Ombokning moms"
                                            If krad3.konto2 <> "" And krad3.belopp2 <> 0 Then
                                                'check if series
                                                'Check if we already have konteringsrad with same avi and konto
                                                'which must be added to?
                                                finns = False
                                                krd = New konteringsrad
                                                If progsetting.kst Then
                                                    For Each krd2 As konteringsrad In kcoll
                                                        If krd2.datum = krad3.datum And krd2.konto = krad3.konto2 And krd2.ägarid = krad3.ägarid And krd2.kst = krad3.kst2 Then
                                                            krd2.kredit = krd2.kredit + krad3.belopp2
                                                            finns = True
                                                            Exit For
                                                        End If
                                                    Next
                                                Else
                                                    For Each krd2 As konteringsrad In kcoll
                                                        If krd2.datum = krad3.datum And krd2.konto = krad3.konto2 And krd2.ägarid = krad3.ägarid Then
                                                            krd2.kredit = krd2.kredit + krad3.belopp2
                                                            finns = True
                                                            Exit For
                                                        End If
                                                    Next
                                                End If
                                                If Not finns Then
                                                    krd.avi = betalning.curravi
                                                    krd.konto = krad3.konto2
                                                    krd.kontotext = krad3.kontotext2
                                                    krd.kst = krad3.kst2
                                                    krd.kostb = krad3.kostb2
                                                    krd.datum = krad3.datum
                                                    krd.kredit = krad3.belopp2
                                                    krd.debet = 0
                                                    krd.notering = betalning.anteckning
                                                    krd.interim = krad.interim
                                                    kcoll.Add(krd)
                                                End If
                                            End If
                                            kontocoll.Add(krad3)
                                        End If
                                        'check if we have to create a deduction for this resa avi
                                        If dragning.avi.rest - avbelopp > 0 And p.hanteraunderskott And drcount = betalning.samavier.Count Then
                                            ' Reached only on the last notice in samavier, only
                                            ' when it got money here and only under
                                            ' hanteraunderskott; the gap is its rest minus what it
                                            ' got. In the example above the second notice's gap is
                                            ' 800 − 500 = 300. Clearing underskottsrad here keeps
                                            ' a row from an earlier payment out.
                                            underskottsrad = Nothing
                                            ' Gaps above hanteraunderskottmax are left open and
                                            ' the notice keeps its rest. With max 500 the gap of
                                            ' 300 is handled; with max 200 underskottsrad stays
                                            ' Nothing.
                                            If dragning.avi.rest - avbelopp <= p.hanteraunderskottmax Then
                                                ' Books the gap as rent loss only. It is checked
                                                ' first, so it wins when skapatilläggpåunderskott is
                                                ' also set.
                                                If p.konteranbortunderskott Then
                                                    'create a kontorad with an automatic deduction for hyresdeduction-konteringen
                                                    Dim bets As New betalningssätt
                                                    ' A local betalningssätt with FK as account and
                                                    ' FK_txt as name makes the rent-loss row read like a
                                                    ' payment from FK to HF.
                                                    bets.konto = bokföringskonton.FK
                                                    bets.namn = bokföringskonton.FK_txt
                                                    underskottsrad = New kontorad
                                                    underskottsrad.avi = dragning.avi
                                                    underskottsrad.datum = betalning.betaldatum
                                                    ' Both amounts are the gap as a positive value, 300
                                                    ' in the example.
                                                    underskottsrad.belopp1 = dragning.avi.rest - avbelopp
                                                    underskottsrad.kostb1 = dragning.avi.hyresobjekt.Fastighet.Ägare.Kostb
                                                    underskottsrad.betsätt = bets
                                                    underskottsrad.konto1 = bets.konto
                                                    underskottsrad.kst1 = ""
                                                    If progsetting.kst Then
                                                        If progsetting.egenkontoplan Then
                                                            If dragning.avi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(underskottsrad.konto1).kst Then underskottsrad.kst1 = dragning.avi.hyresobjekt.Fastighet.Kst
                                                        Else
                                                            If kontoplan.GetObjektFromkonto(underskottsrad.konto1).kst Then underskottsrad.kst1 = dragning.avi.hyresobjekt.Fastighet.Kst
                                                        End If
                                                    End If
                                                    ' The debit text is FK_txt in this branch.
                                                    underskottsrad.kontotext1 = bokföringskonton.FK_txt

                                                    underskottsrad.konto2 = bokföringskonton.HF
                                                    underskottsrad.kontotext2 = bokföringskonton.HF_txt
                                                    underskottsrad.kst2 = ""
                                                    If progsetting.kst Then
                                                        If progsetting.egenkontoplan Then
                                                            If dragning.avi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bokföringskonton.HF).kst Then underskottsrad.kst2 = dragning.avi.hyresobjekt.Fastighet.Kst
                                                        Else
                                                            If kontoplan.GetObjektFromkonto(bokföringskonton.HF).kst Then underskottsrad.kst2 = dragning.avi.hyresobjekt.Fastighet.Kst
                                                        End If
                                                    End If
                                                    underskottsrad.kostb2 = dragning.avi.hyresobjekt.Fastighet.Ägare.Kostb
                                                    underskottsrad.belopp2 = dragning.avi.rest - avbelopp
                                                    underskottsrad.notering = "Hyresförlust"
                                                    ' krad is the linked notice's row at this point, so
                                                    ' the note names that notice and its object.
                                                    note = note & CStr(underskottsrad.belopp1) & " kr konterades som hyresförlust mot konto " & bets.konto & ". Avser avi " & krad.avi.nr & " för objekt " & krad.avi.avtal.Hyresobjekt.Namn & ", " & krad.avi.avtal.Hyresobjekt.Typ.Namn & vbCrLf
                                                ElseIf p.skapatilläggpåunderskott Then
                                                    'create a kontorad with an automatic deduction for hyresdeduction-konteringen
                                                    Dim bets As New betalningssätt
                                                    ' Books the same rent-loss row as the branch above
                                                    ' and also adds a supplement on curravi's contract,
                                                    ' so the gap is charged again later.
                                                    bets.konto = bokföringskonton.FK
                                                    bets.namn = bokföringskonton.FK_txt
                                                    underskottsrad = New kontorad
                                                    underskottsrad.avi = dragning.avi
                                                    underskottsrad.datum = betalning.betaldatum
                                                    underskottsrad.belopp1 = dragning.avi.rest - avbelopp
                                                    underskottsrad.kostb1 = dragning.avi.hyresobjekt.Fastighet.Ägare.Kostb
                                                    underskottsrad.betsätt = bets
                                                    underskottsrad.konto1 = bets.konto
                                                    underskottsrad.kst1 = ""
                                                    If progsetting.kst Then
                                                        If progsetting.egenkontoplan Then
                                                            If dragning.avi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(underskottsrad.konto1).kst Then underskottsrad.kst1 = dragning.avi.hyresobjekt.Fastighet.Kst
                                                        Else
                                                            If kontoplan.GetObjektFromkonto(underskottsrad.konto1).kst Then underskottsrad.kst1 = dragning.avi.hyresobjekt.Fastighet.Kst
                                                        End If
                                                    End If
                                                    underskottsrad.kontotext1 = bokföringskonton.FK_txt

                                                    underskottsrad.konto2 = bokföringskonton.HF
                                                    underskottsrad.kontotext2 = bokföringskonton.HF_txt
                                                    underskottsrad.kst2 = ""
                                                    If progsetting.kst Then
                                                        If progsetting.egenkontoplan Then
                                                            If dragning.avi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bokföringskonton.HF).kst Then underskottsrad.kst2 = dragning.avi.hyresobjekt.Fastighet.Kst
                                                        Else
                                                            If kontoplan.GetObjektFromkonto(bokföringskonton.HF).kst Then underskottsrad.kst2 = dragning.avi.hyresobjekt.Fastighet.Kst
                                                        End If
                                                    End If
                                                    underskottsrad.kostb2 = dragning.avi.hyresobjekt.Fastighet.Ägare.Kostb
                                                    underskottsrad.belopp2 = dragning.avi.rest - avbelopp
                                                    underskottsrad.notering = "Hyresförlust"
                                                    note = note & CStr(underskottsrad.belopp1) & " kr konterades som hyresförlust mot konto " & bets.konto & " samt ett tillägg på motsvarande belopp lades på avtalet avseende objekt " & betalning.curravi.avtal.Hyresobjekt.Namn & ", " & krad.avi.avtal.Hyresobjekt.Typ.Namn & vbCrLf

                                                    ' cl_skapa.Class1 gets the settings and the open
                                                    ' connection before Hämtatidigasteavidatum and
                                                    ' GörOmDatum are called on it.
                                                    Dim c As New cl_skapa.Class1
                                                    Dim datum As String = ""
                                                    c.progsetting = progsetting
                                                    c.Conn = DbConnection
                                                    ' The date from Hämtatidigasteavidatum becomes the
                                                    ' supplement's start. The supplement is written only
                                                    ' when that date is before the contract's Tom.
                                                    datum = c.Hämtatidigasteavidatum(betalning.curravi.avtal.ID)
                                                    ' datum is compared with avtal.Tom using the <
                                                    ' operator on the values as they are typed.
                                                    If datum < betalning.curravi.avtal.Tom Then
                                                        Dim sql As String = ""
                                                        Dim rs As ADODB.Recordset = Nothing
                                                        Dim maxort As Integer = 0
                                                        ' The new supplement's Ordningstal is one above the
                                                        ' contract's highest, since the descending order
                                                        ' puts the highest first. With no supplements maxort
                                                        ' stays 0 and the new one gets 1.
                                                        sql = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & betalning.curravi.avtal.ID & " ORDER BY Ordningstal DESC;"
                                                        rs = New ADODB.Recordset
                                                        rs.Open(sql, DbConnection, 2, 3)
                                                        If Not rs.EOF Then
                                                            maxort = rs.Fields("Ordningstal").Value
                                                        End If
                                                        rs.Close()
                                                        rs = Nothing
                                                        rs = New ADODB.Recordset
                                                        ' A second recordset over the whole Tillägg table is
                                                        ' opened only to append the row with AddNew and
                                                        ' Update.
                                                        rs.Open("SELECT * FROM Tillägg;", DbConnection, 2, 3)
                                                        rs.AddNew()
                                                        rs.Fields("Avtals-ID").Value = betalning.curravi.avtal.ID
                                                        rs.Fields("Kod-ID").Value = p.skapatilläggpåunderskottkod
                                                        ' Text and Konto come from the code in
                                                        ' skapatilläggpåunderskottkod, looked up in mykoder.
                                                        rs.Fields("Text").Value = mykoder.GetObjektFromID(p.skapatilläggpåunderskottkod).Namn
                                                        rs.Fields("Konto").Value = mykoder.GetObjektFromID(p.skapatilläggpåunderskottkod).konto
                                                        ' Belopp is stored as twelve times the gap, with
                                                        ' Period 12, for one month. Example: a gap of 300 is
                                                        ' stored as 3600, from datum to the day before the
                                                        ' same day a month later.
                                                        rs.Fields("Belopp").Value = underskottsrad.belopp1 * 12
                                                        rs.Fields("Fromdatum").Value = datum
                                                        ' CDate parses datum with the current culture and
                                                        ' ToShortDateString writes it back the same way, so
                                                        ' the stored format follows the machine's settings.
                                                        rs.Fields("Tomdatum").Value = CDate(datum).AddMonths(1).AddDays(-1).ToShortDateString
                                                        rs.Fields("Momssats").Value = 0
                                                        rs.Fields("Ordningstal").Value = maxort + 1
                                                        ' SkapadNär stores Now as text in the current
                                                        ' culture's format.
                                                        rs.Fields("SkapadNär").Value = Now.ToString
                                                        rs.Fields("Nytt-ID").Value = 0
                                                        rs.Fields("Engångsbelopp").Value = 0
                                                        rs.Fields("Månad").Value = 0
                                                        rs.Fields("LåstAv").Value = 0
                                                        rs.Fields("Period").Value = 12
                                                        rs.Fields("SkapadAv").Value = 0
                                                        ' Names the notice by curravi's from date in the
                                                        ' ÅÅÅÅMMDD form of GörOmDatum.
                                                        rs.Fields("Textpåavi").Value = "Restbelopp avi " & c.GörOmDatum(betalning.curravi.from, cl_skapa.Class1.Datumformat.ÅÅÅÅMMDD)
                                                        rs.Fields("årmånad").Value = 1
                                                        rs.Update()
                                                        rs.Close()
                                                        rs = Nothing
                                                    End If
                                                End If
                                            End If

                                            ' The rent-loss row goes into kontocoll right after
                                            ' this notice's rows, and both its sides are merged
                                            ' into kcoll like payment rows.
                                            If Not underskottsrad Is Nothing Then
                                                kontocoll.Add(underskottsrad)
                                                'lägg till konteringsrader för denna också
                                                finns = False
                                                ' Entries for the rent-loss row are merged like the
                                                ' others: debit on FK first, then credit on HF.
                                                underskottskontrad = New konteringsrad
                                                For Each krd2 As konteringsrad In kcoll
                                                    If progsetting.kst Then
                                                        If krd2.datum = underskottsrad.datum And krd2.konto = underskottsrad.konto1 And krd2.ägarid = underskottsrad.ägarid And krd2.kst = underskottsrad.kst1 Then
                                                            krd2.debet = krd2.debet + underskottsrad.belopp1
                                                            finns = True
                                                            Exit For
                                                        End If
                                                    Else
                                                        If krd2.datum = underskottsrad.datum And krd2.konto = underskottsrad.konto1 And krd2.ägarid = underskottsrad.ägarid Then
                                                            krd2.debet = krd2.debet + underskottsrad.belopp1
                                                            finns = True
                                                            Exit For
                                                        End If
                                                    End If
                                                Next
                                                If Not finns Then
                                                    ' New entries from the rent-loss row carry curravi
                                                    ' as avi and the FK name as notering; interim is not
                                                    ' set on them.
                                                    underskottskontrad.avi = betalning.curravi
                                                    underskottskontrad.konto = underskottsrad.konto1
                                                    underskottskontrad.kontotext = underskottsrad.kontotext1
                                                    underskottskontrad.kst = underskottsrad.kst1
                                                    underskottskontrad.kostb = underskottsrad.kostb1
                                                    underskottskontrad.datum = underskottsrad.datum
                                                    underskottskontrad.debet = underskottsrad.belopp1
                                                    underskottskontrad.kredit = 0
                                                    underskottskontrad.notering = underskottsrad.betsätt.namn
                                                    kcoll.Add(underskottskontrad)
                                                End If

                                                finns = False
                                                underskottskontrad = New konteringsrad
                                                For Each krd2 As konteringsrad In kcoll
                                                    If progsetting.kst Then
                                                        If krd2.datum = underskottsrad.datum And krd2.konto = underskottsrad.konto2 And krd2.ägarid = underskottsrad.ägarid And krd2.kst = underskottsrad.kst2 Then
                                                            krd2.kredit = krd2.kredit + underskottsrad.belopp2
                                                            finns = True
                                                            Exit For
                                                        End If
                                                    Else
                                                        If krd2.datum = underskottsrad.datum And krd2.konto = underskottsrad.konto2 And krd2.ägarid = underskottsrad.ägarid Then
                                                            krd2.kredit = krd2.kredit + underskottsrad.belopp2
                                                            finns = True
                                                            Exit For
                                                        End If
                                                    End If
                                                Next
                                                If Not finns Then
                                                    underskottskontrad.avi = betalning.curravi
                                                    underskottskontrad.konto = underskottsrad.konto2
                                                    underskottskontrad.kontotext = underskottsrad.kontotext2
                                                    underskottskontrad.kst = underskottsrad.kst2
                                                    underskottskontrad.kostb = underskottsrad.kostb2
                                                    underskottskontrad.datum = underskottsrad.datum
                                                    underskottskontrad.kredit = underskottsrad.belopp2
                                                    underskottskontrad.debet = 0
                                                    underskottskontrad.notering = underskottsrad.betsätt.namn
                                                    kcoll.Add(underskottskontrad)
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                            ' Money left after all linked notices is handled only with DOALL;
                            ' without it, that amount is left out of the rows.
                            If kvarbetalt > 0 And DOALL Then
                                Dim sql As String = ""
                                Dim rs As ADODB.Recordset = Nothing
                                Dim hyresgästid As Long = 0
                                Dim hyresgavi As Notice = Nothing
                                ' Looks for another notice on the same contract whose rest can
                                ' take the whole leftover, earliest From first. The amount is
                                ' written with InvariantCulture, so the SQL always gets a point as
                                ' decimal separator.
                                sql = "SELECT * FROM Avier WHERE [Avtals-ID] = " & betalning.curravi.avtal.ID & " AND [Avi-ID] <> " & betalning.curravi.id & " AND Rest >= " & kvarbetalt.ToString(System.Globalization.CultureInfo.InvariantCulture) & " ORDER BY Avier.[From];"
                                rs = New ADODB.Recordset
                                rs.Open(sql, DbConnection, 2, 3)
                                If Not rs.EOF Then
                                    ' Only the first match is used; with none, hyresgästid stays 0
                                    ' and hyresgavi stays Nothing.
                                    hyresgästid = rs.Fields("Avi-ID").Value

                                End If
                                ' The lookup recordset is closed before any further query or
                                ' message box.
                                rs.Close()
                                rs = Nothing
                                'now e have the hyresgäst, check if we have to take from another avi for the rest hyresgäst 
                                If hyresgästid > 0 Then
                                    ' Loads the found notice as an object so its owner, property
                                    ' and number can be used for the question and the row below.
                                    hyresgavi = API_Avier_GetObjektFromID(hyresgästid)
                                    ' That notice's owner is given this payment's account set.
                                    hyresgavi.hyresobjekt.Fastighet.Ägare.bokföringskonton = bokföringskonton
                                End If
                                ' No notice can take the leftover, so it is booked on curravi as
                                ' an extra row: kvarbetalt debited to the payment account and
                                ' credited to HF.
                                If hyresgavi Is Nothing Then
                                    'Cannot take from another avi, add as series
                                    krad = New kontorad
                                    ' The leftover row has the payment's date and method but no
                                    ' aviradid or krediterad.
                                    krad.avi = betalning.curravi
                                    krad.ångrad = False
                                    krad.datum = betalning.betaldatum
                                    krad.belopp1 = kvarbetalt
                                    krad.kostb1 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                                    krad.betsätt = betalning.betsätt
                                    krad.orgbetsätt = betalning.orgbetsätt
                                    krad.konto1 = betalning.betsätt.konto
                                    krad.kst1 = ""
                                    If progsetting.kst Then
                                        If progsetting.egenkontoplan Then
                                            If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(krad.konto1).kst Then krad.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                        Else
                                            If kontoplan.GetObjektFromkonto(krad.konto1).kst Then krad.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                        End If
                                    End If
                                    krad.kontotext1 = betalning.betsätt.namn
                                    If krad.konto1 <> "" And krad.belopp1 <> 0 Then
                                        'Check if we have konteringsrad with same avi before, have collection of konteringsrad
                                        'which must be added to?
                                        finns = False
                                        krd = New konteringsrad
                                        For Each krd2 As konteringsrad In kcoll
                                            If progsetting.kst Then
                                                If krd2.datum = krad.datum And krd2.konto = krad.konto1 And krd2.ägarid = krad.ägarid And krd2.kst = krad.kst1 Then
                                                    krd2.debet = krd2.debet + krad.belopp1
                                                    finns = True
                                                    Exit For
                                                End If
                                            Else
                                                If krd2.datum = krad.datum And krd2.konto = krad.konto1 And krd2.ägarid = krad.ägarid Then
                                                    krd2.debet = krd2.debet + krad.belopp1
                                                    finns = True
                                                    Exit For
                                                End If
                                            End If

                                        Next
                                        If Not finns Then
                                            krd.avi = betalning.curravi
                                            krd.konto = krad.konto1
                                            krd.kontotext = krad.kontotext1
                                            krd.kst = krad.kst1
                                            krd.kostb = krad.kostb1
                                            krd.datum = krad.datum
                                            krd.debet = krad.belopp1
                                            krd.kredit = 0
                                            krd.notering = betalning.anteckning
                                            krd.interim = krad.interim
                                            kcoll.Add(krd)
                                        End If
                                    End If
                                    ' The credit side is HF for kvarbetalt, so the row balances.
                                    krad.konto2 = bokföringskonton.HF
                                    krad.kontotext2 = bokföringskonton.HF_txt
                                    krad.kst2 = ""
                                    If progsetting.kst Then
                                        If progsetting.egenkontoplan Then
                                            If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bokföringskonton.HF).kst Then krad.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                        Else
                                            If kontoplan.GetObjektFromkonto(bokföringskonton.HF).kst Then krad.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                        End If
                                    End If
                                    krad.kostb2 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                                    krad.belopp2 = kvarbetalt
                                    krad.notering = betalning.anteckning
                                    If krad.konto2 <> "" And krad.belopp2 <> 0 Then
                                        'check if series
                                        'Check if we already have konteringsrad with same avi and konto
                                        'which must be added to?
                                        finns = False
                                        krd = New konteringsrad
                                        If progsetting.kst Then
                                            For Each krd2 As konteringsrad In kcoll
                                                If krd2.datum = krad.datum And krd2.konto = krad.konto2 And krd2.ägarid = krad.ägarid And krd2.kst = krad.kst2 Then
                                                    krd2.kredit = krd2.kredit + krad.belopp2
                                                    finns = True
                                                    Exit For
                                                End If
                                            Next
                                        Else
                                            For Each krd2 As konteringsrad In kcoll
                                                If krd2.datum = krad.datum And krd2.konto = krad.konto2 And krd2.ägarid = krad.ägarid Then
                                                    krd2.kredit = krd2.kredit + krad.belopp2
                                                    finns = True
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                        If Not finns Then
                                            krd.avi = betalning.curravi
                                            krd.konto = krad.konto2
                                            krd.kontotext = krad.kontotext2
                                            krd.kst = krad.kst2
                                            krd.kostb = krad.kostb2
                                            krd.datum = krad.datum
                                            krd.kredit = krad.belopp2
                                            krd.debet = 0
                                            krd.notering = betalning.anteckning
                                            krd.interim = krad.interim
                                            kcoll.Add(krd)
                                        End If
                                    End If
                                    ' The leftover row follows the rows already added for this
                                    ' payment.
                                    kontocoll.Add(krad)
                                    If Not underskottsrad Is Nothing Then
                                        kontocoll.Add(underskottsrad)
                                    End If
                                Else
                                    ' The user decides: Yes books the leftover on the other
                                    ' notice, and No books it on curravi as when no notice was
                                    ' found. Both amounts in the question are shown with the
                                    ' "##,##0" format.
                                    If MsgBox("Det registrerades ett överskott på avin " & betalning.curravi.nr & " med " & Format(kvarbetalt, "##,##0") & " kr." & lf & "Detta kan kvittas mot avi " & hyresgavi.nr & ", restbelopp: " & Format(hyresgavi.rest, "##,##0") & " kr." & lf & lf & "Kvitta avi?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Kvitta avi") = MsgBoxResult.Yes Then
                                        'For this we should add it as H-avi
                                        krad = New kontorad
                                        ' With Yes the row belongs to the other notice. Avi,
                                        ' cost-bearer and cost centre come from hyresgavi, while
                                        ' date, method and accounts come from this payment.
                                        krad.avi = hyresgavi
                                        krad.ångrad = False
                                        krad.datum = betalning.betaldatum
                                        krad.belopp1 = kvarbetalt
                                        krad.kostb1 = hyresgavi.hyresobjekt.Fastighet.Ägare.Kostb
                                        krad.betsätt = betalning.betsätt
                                        krad.orgbetsätt = betalning.orgbetsätt
                                        krad.konto1 = betalning.betsätt.konto
                                        krad.kst1 = ""
                                        If progsetting.kst Then
                                            If progsetting.egenkontoplan Then
                                                If hyresgavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(krad.konto1).kst Then krad.kst1 = hyresgavi.hyresobjekt.Fastighet.Kst
                                            Else
                                                If kontoplan.GetObjektFromkonto(krad.konto1).kst Then krad.kst1 = hyresgavi.hyresobjekt.Fastighet.Kst
                                            End If
                                        End If
                                        krad.kontotext1 = betalning.betsätt.namn
                                        If krad.konto1 <> "" And krad.belopp1 <> 0 Then
                                            'Check if we have konteringsrad with same avi before, have collection of konteringsrad
                                            'which must be added to?
                                            finns = False
                                            krd = New konteringsrad
                                            For Each krd2 As konteringsrad In kcoll
                                                If progsetting.kst Then
                                                    If krd2.datum = krad.datum And krd2.konto = krad.konto1 And krd2.ägarid = krad.ägarid And krd2.kst = krad.kst1 Then
                                                        krd2.debet = krd2.debet + krad.belopp1
                                                        finns = True
                                                        Exit For
                                                    End If
                                                Else
                                                    If krd2.datum = krad.datum And krd2.konto = krad.konto1 And krd2.ägarid = krad.ägarid Then
                                                        krd2.debet = krd2.debet + krad.belopp1
                                                        finns = True
                                                        Exit For
                                                    End If
                                                End If

                                            Next
                                            If Not finns Then
                                                krd.avi = hyresgavi
                                                krd.konto = krad.konto1
                                                krd.kontotext = krad.kontotext1
                                                krd.kst = krad.kst1
                                                krd.kostb = krad.kostb1
                                                krd.datum = krad.datum
                                                krd.debet = krad.belopp1
                                                krd.kredit = 0
                                                krd.notering = betalning.anteckning
                                                krd.interim = krad.interim
                                                kcoll.Add(krd)
                                            End If
                                        End If
                                        krad.konto2 = bokföringskonton.HF
                                        krad.kontotext2 = bokföringskonton.HF_txt
                                        krad.kst2 = ""
                                        If progsetting.kst Then
                                            If progsetting.egenkontoplan Then
                                                If hyresgavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bokföringskonton.HF).kst Then krad.kst2 = hyresgavi.hyresobjekt.Fastighet.Kst
                                            Else
                                                If kontoplan.GetObjektFromkonto(bokföringskonton.HF).kst Then krad.kst2 = hyresgavi.hyresobjekt.Fastighet.Kst
                                            End If
                                        End If
                                        ' The cost-bearer on the credit side is the other notice
                                        ' owner's.
                                        krad.kostb2 = hyresgavi.hyresobjekt.Fastighet.Ägare.Kostb
                                        krad.belopp2 = kvarbetalt
                                        krad.notering = betalning.anteckning
                                        If krad.konto2 <> "" And krad.belopp2 <> 0 Then
                                            'check if series
                                            'Check if we already have konteringsrad with same avi and konto
                                            'which must be added to?
                                            finns = False
                                            krd = New konteringsrad
                                            If progsetting.kst Then
                                                For Each krd2 As konteringsrad In kcoll
                                                    If krd2.datum = krad.datum And krd2.konto = krad.konto2 And krd2.ägarid = krad.ägarid And krd2.kst = krad.kst2 Then
                                                        krd2.kredit = krd2.kredit + krad.belopp2
                                                        finns = True
                                                        Exit For
                                                    End If
                                                Next
                                            Else
                                                For Each krd2 As konteringsrad In kcoll
                                                    If krd2.datum = krad.datum And krd2.konto = krad.konto2 And krd2.ägarid = krad.ägarid Then
                                                        krd2.kredit = krd2.kredit + krad.belopp2
                                                        finns = True
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                            If Not finns Then
                                                krd.avi = hyresgavi
                                                krd.konto = krad.konto2
                                                krd.kontotext = krad.kontotext2
                                                krd.kst = krad.kst2
                                                krd.kostb = krad.kostb2
                                                krd.datum = krad.datum
                                                krd.kredit = krad.belopp2
                                                krd.debet = 0
                                                krd.notering = betalning.anteckning
                                                krd.interim = krad.interim
                                                kcoll.Add(krd)
                                            End If
                                        End If
                                        ' Added after this payment's other rows.
                                        kontocoll.Add(krad)
                                        'now we have created a h-avi with the rest amount, add a deduction if mentioned
                                        If Not underskottsrad Is Nothing Then
                                            kontocoll.Add(underskottsrad)
                                        End If
                                    Else
                                        'here we should add it as series
                                        krad = New kontorad
                                        ' Same booking as when no other notice was found.
                                        krad.avi = betalning.curravi
                                        krad.ångrad = False
                                        krad.datum = betalning.betaldatum
                                        krad.belopp1 = kvarbetalt
                                        krad.kostb1 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                                        krad.betsätt = betalning.betsätt
                                        krad.orgbetsätt = betalning.orgbetsätt
                                        krad.konto1 = betalning.betsätt.konto
                                        krad.kst1 = ""
                                        If progsetting.kst Then
                                            If progsetting.egenkontoplan Then
                                                If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(krad.konto1).kst Then krad.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                            Else
                                                If kontoplan.GetObjektFromkonto(krad.konto1).kst Then krad.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                            End If
                                        End If
                                        krad.kontotext1 = betalning.betsätt.namn
                                        If krad.konto1 <> "" And krad.belopp1 <> 0 Then
                                            'Check if we have konteringsrad with same avi before, have collection of konteringsrad
                                            'which must be added to?
                                            finns = False
                                            krd = New konteringsrad
                                            For Each krd2 As konteringsrad In kcoll
                                                If progsetting.kst Then
                                                    If krd2.datum = krad.datum And krd2.konto = krad.konto1 And krd2.ägarid = krad.ägarid And krd2.kst = krad.kst1 Then
                                                        krd2.debet = krd2.debet + krad.belopp1
                                                        finns = True
                                                        Exit For
                                                    End If
                                                Else
                                                    If krd2.datum = krad.datum And krd2.konto = krad.konto1 And krd2.ägarid = krad.ägarid Then
                                                        krd2.debet = krd2.debet + krad.belopp1
                                                        finns = True
                                                        Exit For
                                                    End If
                                                End If

                                            Next
                                            If Not finns Then
                                                krd.avi = betalning.curravi
                                                krd.konto = krad.konto1
                                                krd.kontotext = krad.kontotext1
                                                krd.kst = krad.kst1
                                                krd.kostb = krad.kostb1
                                                krd.datum = krad.datum
                                                krd.debet = krad.belopp1
                                                krd.kredit = 0
                                                krd.notering = betalning.anteckning
                                                krd.interim = krad.interim
                                                kcoll.Add(krd)
                                            End If
                                        End If
                                        krad.konto2 = bokföringskonton.HF
                                        krad.kontotext2 = bokföringskonton.HF_txt
                                        krad.kst2 = ""
                                        If progsetting.kst Then
                                            If progsetting.egenkontoplan Then
                                                If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bokföringskonton.HF).kst Then krad.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                            Else
                                                If kontoplan.GetObjektFromkonto(bokföringskonton.HF).kst Then krad.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                            End If
                                        End If
                                        krad.kostb2 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                                        krad.belopp2 = kvarbetalt
                                        krad.notering = betalning.anteckning
                                        If krad.konto2 <> "" And krad.belopp2 <> 0 Then
                                            'check if series
                                            'Check if we already have konteringsrad with same avi and konto
                                            'which must be added to?
                                            finns = False
                                            krd = New konteringsrad
                                            If progsetting.kst Then
                                                For Each krd2 As konteringsrad In kcoll
                                                    If krd2.datum = krad.datum And krd2.konto = krad.konto2 And krd2.ägarid = krad.ägarid And krd2.kst = krad.kst2 Then
                                                        krd2.kredit = krd2.kredit + krad.belopp2
                                                        finns = True
                                                        Exit For
                                                    End If
                                                Next
                                            Else
                                                For Each krd2 As konteringsrad In kcoll
                                                    If krd2.datum = krad.datum And krd2.konto = krad.konto2 And krd2.ägarid = krad.ägarid Then
                                                        krd2.kredit = krd2.kredit + krad.belopp2
                                                        finns = True
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                            If Not finns Then
                                                krd.avi = betalning.curravi
                                                krd.konto = krad.konto2
                                                krd.kontotext = krad.kontotext2
                                                krd.kst = krad.kst2
                                                krd.kostb = krad.kostb2
                                                krd.datum = krad.datum
                                                krd.kredit = krad.belopp2
                                                krd.debet = 0
                                                krd.notering = betalning.anteckning
                                                krd.interim = krad.interim
                                                kcoll.Add(krd)
                                            End If
                                        End If
                                        kontocoll.Add(krad)
                                        If Not underskottsrad Is Nothing Then
                                            kontocoll.Add(underskottsrad)
                                        End If
                                    End If
                                End If


                            End If
                        ElseIf betalning.curravi.rest < 0 Then
                            'Debet avi, betalning with negative rest
                            sumbelopp = 0
                            ' Negative rest on curravi: VAT is computed on the whole payment, and
                            ' the main row's sides then depend on the signs of the payment and the
                            ' notice amount.
                            andelmoms = 0
                            momsattla = 0
                            ' Same VAT query as in the split path, run for curravi.
                            If bokföringskonton.MOI = "9999" And Not betalning.nocalcinterim Then
                                Dim sql As String = ""
                                Dim rsii As ADODB.Recordset = Nothing
                                Try
                                    sql = "SELECT Avirader.[Avi-ID], Avirader.[Avirad-ID], Avirader.Belopp2, Avirader.Konto2, Avirader.betalning, Avirader.kreditering, Avirader.ångrad, Avirader.Journal"
                                    sql = sql & " FROM Avirader WHERE (((Avirader.[Avi-ID])=" & betalning.curravi.id & ") AND ((Avirader.betalning)=0) AND ((Avirader.kreditering)=0) AND ((Avirader.ångrad)=0) AND ((Avirader.återbetald)=0))"
                                    sql = sql & " ORDER BY Avirader.[Avirad-ID];"
                                    rsii = New ADODB.Recordset
                                    rsii.Open(sql, DbConnection, 2, 3)
                                    Do While Not rsii.EOF
                                        sumbelopp = sumbelopp + rsii.Fields("Belopp2").Value
                                        If rsii.Fields("Konto2").Value = bokföringskonton.MOI Then
                                            andelmoms = andelmoms + rsii.Fields("Belopp2").Value
                                        End If
                                        rsii.MoveNext()
                                    Loop
                                    rsii.Close()
                                    rsii = Nothing
                                Catch ex As Exception

                                End Try
                                If andelmoms > 0 Then
                                    procentandel = andelmoms / sumbelopp
                                    ' For a negative betalt the product is negative and Fix cuts
                                    ' toward zero, so momsattla is 0 or below and no VAT row
                                    ' follows. Example: −500 × 0.2 + 0.5 = −99.5, and Fix gives
                                    ' −99.
                                    momsattla = Fix((betalning.betalt * procentandel) + 0.5)
                                End If
                            ElseIf bokföringskonton.MOI = "9999" And betalning.nocalcinterim Then
                                If betalning.betsätt.konto = bokföringskonton.MOI Then
                                    momsattla = 0
                                    krad.interim = True
                                End If

                            End If
                            ' interim is left as the VAT check set it; the date is the payment
                            ' date.
                            krad.ångrad = False
                            krad.datum = betalning.betaldatum
                            ' A negative payment against a negative notice amount is booked with
                            ' positive amounts and the sides turned. The payment account sits in
                            ' konto2 but is merged into kcoll as debit, and the counter account in
                            ' konto1 is merged as credit. Example: betalt −500 gives belopp1 and
                            ' belopp2 500.
                            If betalning.betalt < 0 And betalning.avibelopp < 0 Then
                                krad.belopp1 = betalning.betalt * -1
                                krad.belopp2 = betalning.betalt * -1
                                krad.kostb1 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                                krad.betsätt = betalning.betsätt
                                krad.orgbetsätt = betalning.orgbetsätt
                                ' The payment's account goes to konto2 in this case.
                                krad.konto2 = betalning.betsätt.konto
                                krad.kst2 = ""
                                If progsetting.kst Then
                                    If progsetting.egenkontoplan Then
                                        If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(krad.konto2).kst Then krad.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                    Else
                                        If kontoplan.GetObjektFromkonto(krad.konto2).kst Then krad.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                    End If
                                End If
                                krad.kontotext2 = betalning.betsätt.namn
                                Dim konto1 As String = ""
                                ' A non-empty motkonto on the payment replaces HF as counter
                                ' account; konto1 keeps that account for the cost-centre lookup
                                ' further down.
                                If betalning.motkonto = "" Then
                                    krad.konto1 = bokföringskonton.HF
                                    konto1 = bokföringskonton.HF
                                    krad.kontotext1 = bokföringskonton.HF_txt
                                Else
                                    konto1 = betalning.motkonto
                                    krad.konto1 = betalning.motkonto
                                    krad.kontotext1 = betalning.motkontotext
                                End If
                                If krad.konto2 <> "" And krad.belopp2 <> 0 Then
                                    'check if series
                                    'Check if we already have konteringsrad with same avi and konto
                                    'which must be added to?
                                    finns = False
                                    krd = New konteringsrad
                                    If progsetting.kst Then
                                        For Each krd2 As konteringsrad In kcoll
                                            If krd2.datum = krad.datum And krd2.konto = krad.konto2 And krd2.ägarid = krad.ägarid And krd2.kst = krad.kst2 Then
                                                ' The payment account's side adds to debet here,
                                                ' even though it is stored as konto2 on the
                                                ' kontorad.
                                                krd2.debet = krd2.debet + krad.belopp2
                                                finns = True
                                                Exit For
                                            End If
                                        Next
                                    Else
                                        For Each krd2 As konteringsrad In kcoll
                                            If krd2.datum = krad.datum And krd2.konto = krad.konto2 And krd2.ägarid = krad.ägarid Then
                                                krd2.debet = krd2.debet + krad.belopp2
                                                finns = True
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    If Not finns Then
                                        krd.avi = betalning.curravi
                                        krd.konto = krad.konto2
                                        krd.kontotext = krad.kontotext2
                                        krd.kst = krad.kst2
                                        krd.kostb = krad.kostb2
                                        krd.datum = krad.datum
                                        krd.debet = krad.belopp2
                                        krd.kredit = 0
                                        krd.notering = betalning.anteckning
                                        krd.interim = krad.interim
                                        kcoll.Add(krd)
                                    End If
                                End If
                                ' The counter account's cost centre is looked up with konto1,
                                ' which holds motkonto or HF as chosen above.
                                krad.kst1 = ""
                                If progsetting.kst Then
                                    If progsetting.egenkontoplan Then
                                        If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(konto1).kst Then krad.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                    Else
                                        If kontoplan.GetObjektFromkonto(konto1).kst Then krad.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                    End If
                                End If
                                krad.kostb1 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                                krad.notering = betalning.anteckning
                                ' The counter account takes the amount as kredit.
                                If krad.konto1 <> "" And krad.belopp1 <> 0 Then
                                    'check if series
                                    'Check if we already have konteringsrad with same avi and konto
                                    'which must be added to?
                                    finns = False
                                    krd = New konteringsrad
                                    If progsetting.kst Then
                                        For Each krd2 As konteringsrad In kcoll
                                            If krd2.datum = krad.datum And krd2.konto = krad.konto1 And krd2.ägarid = krad.ägarid And krd2.kst = krad.kst1 Then
                                                krd2.kredit = krd2.kredit + krad.belopp1
                                                finns = True
                                                Exit For
                                            End If
                                        Next
                                    Else
                                        For Each krd2 As konteringsrad In kcoll
                                            If krd2.datum = krad.datum And krd2.konto = krad.konto1 And krd2.ägarid = krad.ägarid Then
                                                krd2.kredit = krd2.kredit + krad.belopp1
                                                finns = True
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    If Not finns Then
                                        krd.avi = betalning.curravi
                                        krd.konto = krad.konto1
                                        krd.kontotext = krad.kontotext1
                                        krd.kst = krad.kst1
                                        krd.kostb = krad.kostb1
                                        krd.datum = krad.datum
                                        krd.kredit = krad.belopp1
                                        krd.debet = 0
                                        krd.notering = betalning.anteckning
                                        krd.interim = krad.interim
                                        kcoll.Add(krd)
                                    End If
                                End If
                            Else
                                ' Otherwise betalt is booked as it stands, with its own sign:
                                ' debit the payment account, credit HF or motkonto. Example:
                                ' betalt 300 on a notice with rest −200 books 300 both ways.
                                krad.belopp1 = betalning.betalt
                                krad.belopp2 = betalning.betalt
                                krad.kostb1 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                                krad.betsätt = betalning.betsätt
                                krad.orgbetsätt = betalning.orgbetsätt
                                ' The payment's account is konto1 here, the usual debit side.
                                krad.konto1 = betalning.betsätt.konto
                                krad.kst1 = ""
                                If progsetting.kst Then
                                    If progsetting.egenkontoplan Then
                                        If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(krad.konto1).kst Then krad.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                    Else
                                        If kontoplan.GetObjektFromkonto(krad.konto1).kst Then krad.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                    End If
                                End If
                                krad.kontotext1 = betalning.betsätt.namn
                                Dim konto1 As String = ""
                                ' Same choice of counter account as above, but here it is the
                                ' credit side.
                                If betalning.motkonto = "" Then
                                    krad.konto2 = bokföringskonton.HF
                                    konto1 = bokföringskonton.HF
                                    krad.kontotext2 = bokföringskonton.HF_txt
                                Else
                                    konto1 = betalning.motkonto
                                    krad.konto2 = betalning.motkonto
                                    krad.kontotext2 = betalning.motkontotext
                                End If
                                If krad.konto1 <> "" And krad.belopp1 <> 0 Then
                                    'Check if we have konteringsrad with same avi before, have collection of konteringsrad
                                    'which must be added to?
                                    finns = False
                                    krd = New konteringsrad
                                    For Each krd2 As konteringsrad In kcoll
                                        If progsetting.kst Then
                                            If krd2.datum = krad.datum And krd2.konto = krad.konto1 And krd2.ägarid = krad.ägarid And krd2.kst = krad.kst1 Then
                                                krd2.debet = krd2.debet + krad.belopp1
                                                finns = True
                                                Exit For
                                            End If
                                        Else
                                            If krd2.datum = krad.datum And krd2.konto = krad.konto1 And krd2.ägarid = krad.ägarid Then
                                                krd2.debet = krd2.debet + krad.belopp1
                                                finns = True
                                                Exit For
                                            End If
                                        End If

                                    Next
                                    If Not finns Then
                                        krd.avi = betalning.curravi
                                        krd.konto = krad.konto1
                                        krd.kontotext = krad.kontotext1
                                        krd.kst = krad.kst1
                                        krd.kostb = krad.kostb1
                                        krd.datum = krad.datum
                                        krd.debet = krad.belopp1
                                        krd.kredit = 0
                                        krd.notering = betalning.anteckning
                                        krd.interim = krad.interim
                                        kcoll.Add(krd)
                                    End If
                                End If
                                krad.kst2 = ""
                                If progsetting.kst Then
                                    If progsetting.egenkontoplan Then
                                        If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(konto1).kst Then krad.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                    Else
                                        If kontoplan.GetObjektFromkonto(konto1).kst Then krad.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                    End If
                                End If
                                krad.kostb2 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                                krad.notering = betalning.anteckning
                                If krad.konto2 <> "" And krad.belopp2 <> 0 Then
                                    'Check if we already have konteringsrad with same avi and konto
                                    'which must be added to?
                                    finns = False
                                    krd = New konteringsrad
                                    If progsetting.kst Then
                                        For Each krd2 As konteringsrad In kcoll
                                            If krd2.datum = krad.datum And krd2.konto = krad.konto2 And krd2.ägarid = krad.ägarid And krd2.kst = krad.kst2 Then
                                                krd2.kredit = krd2.kredit + krad.belopp2
                                                finns = True
                                                Exit For
                                            End If
                                        Next
                                    Else
                                        For Each krd2 As konteringsrad In kcoll
                                            If krd2.datum = krad.datum And krd2.konto = krad.konto2 And krd2.ägarid = krad.ägarid Then
                                                krd2.kredit = krd2.kredit + krad.belopp2
                                                finns = True
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    If Not finns Then
                                        krd.avi = betalning.curravi
                                        krd.konto = krad.konto2
                                        krd.kontotext = krad.kontotext2
                                        krd.kst = krad.kst2
                                        krd.kostb = krad.kostb2
                                        krd.datum = krad.datum
                                        krd.kredit = krad.belopp2
                                        krd.debet = 0
                                        krd.notering = betalning.anteckning
                                        krd.interim = krad.interim
                                        kcoll.Add(krd)
                                    End If
                                End If
                            End If
                            ' VAT row on the same pattern as in the split path; momsattla is
                            ' positive here only when betalt is.
                            If momsattla > 0 Then
                                Dim krad3 As New kontorad
                                krad3.avi = betalning.curravi
                                krad3.interim = True
                                krad3.ångrad = False
                                krad3.datum = betalning.betaldatum
                                krad3.belopp1 = momsattla

                                krad3.kst1 = ""
                                If progsetting.kst Then
                                    If progsetting.egenkontoplan Then
                                        If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bokföringskonton.MOI).kst Then krad3.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                    Else
                                        If kontoplan.GetObjektFromkonto(bokföringskonton.MOI).kst Then krad3.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                    End If
                                End If
                                krad3.kostb1 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                                krad3.betsätt = betalning.betsätt
                                krad3.orgbetsätt = betalning.orgbetsätt
                                krad3.konto1 = bokföringskonton.MOI
                                krad3.kontotext1 = bokföringskonton.MOI_txt
                                If krad3.konto1 <> "" And krad3.belopp1 <> 0 Then
                                    'Check if we have konteringsrad with same avi before, have collection of konteringsrad
                                    'which must be added to?
                                    finns = False
                                    krd = New konteringsrad
                                    For Each krd2 As konteringsrad In kcoll
                                        If progsetting.kst Then
                                            If krd2.datum = krad3.datum And krd2.konto = krad3.konto1 And krd2.ägarid = krad3.ägarid And krd2.kst = krad3.kst1 Then
                                                krd2.debet = krd2.debet + krad3.belopp1
                                                finns = True
                                                Exit For
                                            End If
                                        Else
                                            If krd2.datum = krad3.datum And krd2.konto = krad3.konto1 And krd2.ägarid = krad3.ägarid Then
                                                krd2.debet = krd2.debet + krad3.belopp1
                                                finns = True
                                                Exit For
                                            End If
                                        End If

                                    Next
                                    If Not finns Then
                                        krd.avi = betalning.curravi
                                        krd.konto = krad3.konto1
                                        krd.kontotext = krad3.kontotext1
                                        krd.kst = krad3.kst1
                                        krd.kostb = krad3.kostb1
                                        krd.datum = krad3.datum
                                        krd.debet = krad3.belopp1
                                        krd.interim = True
                                        krd.kredit = 0
                                        krd.notering = betalning.anteckning
                                        krd.interim = krad.interim
                                        kcoll.Add(krd)
                                    End If
                                End If
                                krad3.konto2 = bokföringskonton.MO
                                krad3.kontotext2 = bokföringskonton.MO_txt
                                krad3.kst2 = ""
                                If progsetting.kst Then
                                    If progsetting.egenkontoplan Then
                                        If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bokföringskonton.MO).kst Then krad3.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                    Else
                                        If kontoplan.GetObjektFromkonto(bokföringskonton.MO).kst Then krad3.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                    End If
                                End If
                                krad3.kostb2 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                                krad3.belopp2 = momsattla
                                krad3.notering = "Ombokning moms"
                                If krad3.konto2 <> "" And krad3.belopp2 <> 0 Then
                                    'check if series
                                    'Check if we already have konteringsrad with same avi and konto
                                    'which must be added to?
                                    finns = False
                                    krd = New konteringsrad
                                    If progsetting.kst Then
                                        For Each krd2 As konteringsrad In kcoll
                                            If krd2.datum = krad3.datum And krd2.konto = krad3.konto2 And krd2.ägarid = krad3.ägarid And krd2.kst = krad3.kst2 Then
                                                krd2.kredit = krd2.kredit + krad3.belopp2
                                                finns = True
                                                Exit For
                                            End If
                                        Next
                                    Else
                                        For Each krd2 As konteringsrad In kcoll
                                            If krd2.datum = krad3.datum And krd2.konto = krad3.konto2 And krd2.ägarid = krad3.ägarid Then
                                                krd2.kredit = krd2.kredit + krad3.belopp2
                                                finns = True
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    If Not finns Then
                                        krd.avi = betalning.curravi
                                        krd.konto = krad3.konto2
                                        krd.kontotext = krad3.kontotext2
                                        krd.kst = krad3.kst2
                                        krd.kostb = krad3.kostb2
                                        krd.datum = krad3.datum
                                        krd.kredit = krad3.belopp2
                                        krd.debet = 0
                                        krd.notering = betalning.anteckning
                                        krd.interim = krad.interim
                                        kcoll.Add(krd)
                                    End If
                                End If
                                kontocoll.Add(krad3)
                            End If
                            ' In this path the main row is added here only when curravi has
                            ' harsamaviseradavier. The check after the branches adds it otherwise,
                            ' so each main row is added once.
                            If betalning.curravi.harsamaviseradavier Then
                                kontocoll.Add(krad)
                            End If

                        Else
                            'underskott
                            underskottsrad = Nothing
                            ' Ordinary path: first the deficit or surplus rule in p, then the
                            ' booking of the payment, possibly reduced. underskottsrad was cleared
                            ' just above, so a row from an earlier payment is not added for this
                            ' one.
                            underskottskontrad = Nothing
                            Dim bets As betalningssätt = Nothing
                            ' The deficit is curravi's rest after this payment. Example: rest 5000
                            ' and betalt 4900 give 100; with hanteraunderskottmax 200 it is
                            ' booked, and with max 50 it stays open on the notice.
                            If betalning.curravi.rest - betalning.betalt > 0 And p.hanteraunderskott Then
                                If betalning.curravi.rest - betalning.betalt <= p.hanteraunderskottmax Then
                                    ' Rent loss only: debit FK and credit HF for the gap on
                                    ' curravi, plus a line in note. It is checked before
                                    ' skapatilläggpåunderskott, so it wins when both are set.
                                    If p.konteranbortunderskott Then
                                        'create a kontorad with an automatic deduction for hyresdeduction-konteringen
                                        bets = New betalningssätt
                                        ' FK and its name come from the same account set as HF.
                                        bets.konto = bokföringskonton.FK
                                        bets.namn = bokföringskonton.FK_txt
                                        underskottsrad = New kontorad
                                        ' krad.avi is curravi here.
                                        underskottsrad.avi = krad.avi
                                        underskottsrad.datum = betalning.betaldatum
                                        underskottsrad.belopp1 = betalning.curravi.rest - betalning.betalt
                                        underskottsrad.kostb1 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                                        underskottsrad.betsätt = bets
                                        underskottsrad.konto1 = bets.konto
                                        underskottsrad.kst1 = ""
                                        If progsetting.kst Then
                                            If progsetting.egenkontoplan Then
                                                If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(underskottsrad.konto1).kst Then underskottsrad.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                            Else
                                                If kontoplan.GetObjektFromkonto(underskottsrad.konto1).kst Then underskottsrad.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                            End If
                                        End If
                                        underskottsrad.kontotext1 = bets.namn

                                        underskottsrad.konto2 = bokföringskonton.HF
                                        underskottsrad.kontotext2 = bokföringskonton.HF_txt
                                        underskottsrad.kst2 = ""
                                        If progsetting.kst Then
                                            If progsetting.egenkontoplan Then
                                                If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bokföringskonton.HF).kst Then underskottsrad.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                            Else
                                                If kontoplan.GetObjektFromkonto(bokföringskonton.HF).kst Then underskottsrad.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                            End If
                                        End If
                                        underskottsrad.kostb2 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                                        underskottsrad.belopp2 = betalning.curravi.rest - betalning.betalt
                                        underskottsrad.notering = "Hyresförlust"
                                        note = note & CStr(underskottsrad.belopp1) & " kr konterades som hyresförlust mot konto " & bets.konto & ". Avser avi " & krad.avi.nr & " för objekt " & krad.avi.avtal.Hyresobjekt.Namn & ", " & krad.avi.avtal.Hyresobjekt.Typ.Namn & vbCrLf
                                    ElseIf p.skapatilläggpåunderskott Then
                                        'create a kontorad with an automatic deduction for hyresdeduction-konteringen
                                        bets = New betalningssätt
                                        ' Books the same rent-loss row and also adds a supplement
                                        ' to curravi's contract.
                                        bets.konto = bokföringskonton.FK
                                        bets.namn = bokföringskonton.FK_txt
                                        underskottsrad = New kontorad
                                        underskottsrad.avi = krad.avi
                                        underskottsrad.datum = betalning.betaldatum
                                        underskottsrad.belopp1 = betalning.curravi.rest - betalning.betalt
                                        underskottsrad.kostb1 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                                        underskottsrad.betsätt = bets
                                        underskottsrad.konto1 = bets.konto
                                        underskottsrad.kst1 = ""
                                        If progsetting.kst Then
                                            If progsetting.egenkontoplan Then
                                                If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(underskottsrad.konto1).kst Then underskottsrad.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                            Else
                                                If kontoplan.GetObjektFromkonto(underskottsrad.konto1).kst Then underskottsrad.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                            End If
                                        End If
                                        ' Here the debit side's text is the fixed "Hyresförlust"
                                        ' rather than the FK name used in the branch above.
                                        underskottsrad.kontotext1 = "Hyresförlust"

                                        underskottsrad.konto2 = bokföringskonton.HF
                                        underskottsrad.kontotext2 = bokföringskonton.HF_txt
                                        underskottsrad.kst2 = ""
                                        If progsetting.kst Then
                                            If progsetting.egenkontoplan Then
                                                If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bokföringskonton.HF).kst Then underskottsrad.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                            Else
                                                If kontoplan.GetObjektFromkonto(bokföringskonton.HF).kst Then underskottsrad.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                            End If
                                        End If
                                        underskottsrad.kostb2 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                                        underskottsrad.belopp2 = betalning.curravi.rest - betalning.betalt
                                        underskottsrad.notering = "Hyresförlust"
                                        note = note & CStr(underskottsrad.belopp1) & " kr konterades som hyresförlust mot konto " & bets.konto & " samt ett tillägg på motsvarande belopp lades på avtalet avseende objekt " & krad.avi.avtal.Hyresobjekt.Namn & ", " & krad.avi.avtal.Hyresobjekt.Typ.Namn & vbCrLf

                                        ' The same cl_skapa.Class1 steps as in the split path, but
                                        ' for krad.avi, which is curravi here.
                                        Dim c As New cl_skapa.Class1
                                        Dim datum As String = ""
                                        c.progsetting = progsetting
                                        c.Conn = DbConnection
                                        ' Unlike the split path, the supplement here is written
                                        ' without comparing its start date with the contract's
                                        ' Tom.
                                        datum = c.Hämtatidigasteavidatum(krad.avi.avtal.ID)
                                        Dim sql As String = ""
                                        Dim rs As ADODB.Recordset = Nothing
                                        Dim maxort As Integer = 0
                                        ' Ordningstal is taken as in the split path, one above the
                                        ' contract's highest.
                                        sql = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & krad.avi.avtal.ID & " ORDER BY Ordningstal DESC;"
                                        rs = New ADODB.Recordset
                                        rs.Open(sql, DbConnection, 2, 3)
                                        If Not rs.EOF Then
                                            maxort = rs.Fields("Ordningstal").Value
                                        End If
                                        rs.Close()
                                        rs = Nothing
                                        rs = New ADODB.Recordset
                                        rs.Open("SELECT * FROM Tillägg;", DbConnection, 2, 3)
                                        rs.AddNew()
                                        rs.Fields("Avtals-ID").Value = krad.avi.avtal.ID
                                        rs.Fields("Kod-ID").Value = p.skapatilläggpåunderskottkod
                                        rs.Fields("Text").Value = mykoder.GetObjektFromID(p.skapatilläggpåunderskottkod).Namn
                                        rs.Fields("Konto").Value = mykoder.GetObjektFromID(p.skapatilläggpåunderskottkod).konto
                                        ' Stored like the supplement in the split path: twelve
                                        ' times the gap, Period 12, one month from datum.
                                        rs.Fields("Belopp").Value = underskottsrad.belopp1 * 12
                                        rs.Fields("Fromdatum").Value = datum
                                        rs.Fields("Tomdatum").Value = CDate(datum).AddMonths(1).AddDays(-1).ToShortDateString
                                        rs.Fields("Momssats").Value = 0
                                        rs.Fields("Ordningstal").Value = maxort + 1
                                        rs.Fields("SkapadNär").Value = Now.ToString
                                        rs.Fields("Nytt-ID").Value = 0
                                        rs.Fields("Engångsbelopp").Value = 0
                                        rs.Fields("Månad").Value = 0
                                        rs.Fields("LåstAv").Value = 0
                                        rs.Fields("Period").Value = 12
                                        rs.Fields("SkapadAv").Value = 0
                                        rs.Fields("Textpåavi").Value = "Restbelopp avi " & c.GörOmDatum(betalning.curravi.from, cl_skapa.Class1.Datumformat.ÅÅÅÅMMDD)
                                        rs.Fields("årmånad").Value = 1
                                        rs.Update()
                                        rs.Close()
                                        rs = Nothing
                                    End If
                                End If
                                ' Merges both sides of the rent-loss row into kcoll; the new
                                ' entries carry the FK name as notering.
                                If Not underskottsrad Is Nothing Then
                                    'lägg till konteringsrader för denna också
                                    finns = False
                                    underskottskontrad = New konteringsrad
                                    For Each krd2 As konteringsrad In kcoll
                                        If progsetting.kst Then
                                            If krd2.datum = underskottsrad.datum And krd2.konto = underskottsrad.konto1 And krd2.ägarid = underskottsrad.ägarid And krd2.kst = underskottsrad.kst1 Then
                                                krd2.debet = krd2.debet + underskottsrad.belopp1
                                                finns = True
                                                Exit For
                                            End If
                                        Else
                                            If krd2.datum = underskottsrad.datum And krd2.konto = underskottsrad.konto1 And krd2.ägarid = underskottsrad.ägarid Then
                                                krd2.debet = krd2.debet + underskottsrad.belopp1
                                                finns = True
                                                Exit For
                                            End If
                                        End If
                                    Next
                                    If Not finns Then
                                        ' New entries carry curravi as avi.
                                        underskottskontrad.avi = betalning.curravi
                                        underskottskontrad.konto = underskottsrad.konto1
                                        underskottskontrad.kontotext = underskottsrad.kontotext1
                                        underskottskontrad.kst = underskottsrad.kst1
                                        underskottskontrad.kostb = underskottsrad.kostb1
                                        underskottskontrad.datum = underskottsrad.datum
                                        underskottskontrad.debet = underskottsrad.belopp1
                                        underskottskontrad.kredit = 0
                                        underskottskontrad.notering = underskottsrad.betsätt.namn
                                        kcoll.Add(underskottskontrad)
                                    End If

                                    finns = False
                                    underskottskontrad = New konteringsrad
                                    For Each krd2 As konteringsrad In kcoll
                                        If progsetting.kst Then
                                            If krd2.datum = underskottsrad.datum And krd2.konto = underskottsrad.konto2 And krd2.ägarid = underskottsrad.ägarid And krd2.kst = underskottsrad.kst2 Then
                                                krd2.kredit = krd2.kredit + underskottsrad.belopp2
                                                finns = True
                                                Exit For
                                            End If
                                        Else
                                            If krd2.datum = underskottsrad.datum And krd2.konto = underskottsrad.konto2 And krd2.ägarid = underskottsrad.ägarid Then
                                                krd2.kredit = krd2.kredit + underskottsrad.belopp2
                                                finns = True
                                                Exit For
                                            End If
                                        End If
                                    Next
                                    If Not finns Then
                                        underskottskontrad.avi = betalning.curravi
                                        underskottskontrad.konto = underskottsrad.konto2
                                        underskottskontrad.kontotext = underskottsrad.kontotext2
                                        underskottskontrad.kst = underskottsrad.kst2
                                        underskottskontrad.kostb = underskottsrad.kostb2
                                        underskottskontrad.datum = underskottsrad.datum
                                        underskottskontrad.kredit = underskottsrad.belopp2
                                        underskottskontrad.debet = 0
                                        underskottskontrad.notering = underskottsrad.betsätt.namn
                                        kcoll.Add(underskottskontrad)
                                    End If
                                End If
                            ElseIf betalning.curravi.rest - betalning.betalt < 0 And p.hanteraöverskott Then
                                'no deduction, check if overpayment 
                                If betalning.betalt - betalning.curravi.rest <= p.hanteraöverskottmax And betalning.curravi.belopp > p.hanteraöverskottmax Then
                                    'check if another avi has debt if so put it to that avi
                                    Dim sql As String = ""
                                    ' Reached when hanteraöverskott is on, the surplus is at most
                                    ' hanteraöverskottmax and curravi's own amount is above that
                                    ' max.
                                    Dim rs As ADODB.Recordset = Nothing
                                    Dim hyresgästid As Long = 0
                                    Dim debetbelopp As Double = 0
                                    Dim debetavi As Notice = Nothing
                                    ' Example: rest 3000, betalt 3050, hanteraöverskottmax 100 and
                                    ' notice amount 3000 give a surplus of 50.
                                    debetbelopp = betalning.betalt - betalning.curravi.rest
                                    ' Picks the earliest other notice on the same contract with
                                    ' any positive rest. Unlike the leftover search in the split
                                    ' path, that rest need not cover the whole surplus.
                                    sql = "SELECT * FROM Avier WHERE [Avtals-ID] = " & betalning.curravi.avtal.ID & " AND [Avi-ID] <> " & betalning.curravi.id & " AND Rest > 0 ORDER BY Avier.[From];"
                                    rs = New ADODB.Recordset
                                    rs.Open(sql, DbConnection, 2, 3)
                                    If Not rs.EOF Then
                                        hyresgästid = rs.Fields("Avi-ID").Value
                                    End If
                                    rs.Close()
                                    rs = Nothing
                                    If hyresgästid > 0 Then
                                        ' That notice is loaded and given this payment's account
                                        ' set.
                                        debetavi = API_Avier_GetObjektFromID(hyresgästid)
                                        debetavi.hyresobjekt.Fastighet.Ägare.bokföringskonton = bokföringskonton
                                        ' The transfer row belongs to the other notice: debit the
                                        ' payment account and credit HF for the surplus, with a
                                        ' notering naming the paid notice.
                                        underskottsrad = New kontorad
                                        underskottsrad.avi = debetavi
                                        underskottsrad.datum = betalning.betaldatum
                                        underskottsrad.belopp1 = debetbelopp
                                        underskottsrad.kostb1 = debetavi.hyresobjekt.Fastighet.Ägare.Kostb
                                        underskottsrad.betsätt = betalning.betsätt
                                        underskottsrad.konto1 = betalning.betsätt.konto
                                        underskottsrad.kst1 = ""
                                        If progsetting.kst Then
                                            If progsetting.egenkontoplan Then
                                                If debetavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(underskottsrad.konto1).kst Then underskottsrad.kst1 = debetavi.hyresobjekt.Fastighet.Kst
                                            Else
                                                If kontoplan.GetObjektFromkonto(underskottsrad.konto1).kst Then underskottsrad.kst1 = debetavi.hyresobjekt.Fastighet.Kst
                                            End If
                                        End If
                                        underskottsrad.kontotext1 = betalning.betsätt.namn
                                        underskottsrad.konto2 = bokföringskonton.HF
                                        underskottsrad.kontotext2 = bokföringskonton.HF_txt
                                        underskottsrad.kst2 = ""
                                        If progsetting.kst Then
                                            If progsetting.egenkontoplan Then
                                                If debetavi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bokföringskonton.HF).kst Then underskottsrad.kst2 = debetavi.hyresobjekt.Fastighet.Kst
                                            Else
                                                If kontoplan.GetObjektFromkonto(bokföringskonton.HF).kst Then underskottsrad.kst2 = debetavi.hyresobjekt.Fastighet.Kst
                                            End If
                                        End If
                                        underskottsrad.kostb2 = debetavi.hyresobjekt.Fastighet.Ägare.Kostb
                                        underskottsrad.belopp2 = debetbelopp
                                        underskottsrad.notering = "Kvittad från inbetalning på avi " & betalning.curravi.nr
                                        note = note & "Avi " & betalning.curravi.nr & " överbetaldes och överskottet på " & CStr(underskottsrad.belopp1) & " kr kvittades mot avi " & debetavi.nr & ". Avser objekt " & krad.avi.avtal.Hyresobjekt.Namn & ", " & krad.avi.avtal.Hyresobjekt.Typ.Namn & vbCrLf
                                    End If
                                    ' With no notice owing, underskottsrad stays Nothing and the
                                    ' whole payment, surplus included, is booked on curravi below.
                                    If Not underskottsrad Is Nothing Then
                                        'lägg till konteringsrader för denna också
                                        finns = False
                                        underskottskontrad = New konteringsrad
                                        For Each krd2 As konteringsrad In kcoll
                                            If progsetting.kst Then
                                                If krd2.datum = underskottsrad.datum And krd2.konto = underskottsrad.konto1 And krd2.ägarid = underskottsrad.ägarid And krd2.kst = underskottsrad.kst1 Then
                                                    krd2.debet = krd2.debet + underskottsrad.belopp1
                                                    finns = True
                                                    Exit For
                                                End If
                                            Else
                                                If krd2.datum = underskottsrad.datum And krd2.konto = underskottsrad.konto1 And krd2.ägarid = underskottsrad.ägarid Then
                                                    krd2.debet = krd2.debet + underskottsrad.belopp1
                                                    finns = True
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                        If Not finns Then
                                            underskottskontrad.avi = debetavi
                                            underskottskontrad.konto = underskottsrad.konto1
                                            underskottskontrad.kontotext = underskottsrad.kontotext1
                                            underskottskontrad.kst = underskottsrad.kst1
                                            underskottskontrad.kostb = underskottsrad.kostb1
                                            underskottskontrad.datum = underskottsrad.datum
                                            underskottskontrad.debet = underskottsrad.belopp1
                                            underskottskontrad.kredit = 0
                                            ' These entries take the transfer text as notering,
                                            ' not the payment's note, and debetavi as avi.
                                            underskottskontrad.notering = underskottsrad.notering
                                            kcoll.Add(underskottskontrad)
                                        End If

                                        finns = False
                                        underskottskontrad = New konteringsrad
                                        For Each krd2 As konteringsrad In kcoll
                                            If progsetting.kst Then
                                                If krd2.datum = underskottsrad.datum And krd2.konto = underskottsrad.konto2 And krd2.ägarid = underskottsrad.ägarid And krd2.kst = underskottsrad.kst2 Then
                                                    krd2.kredit = krd2.kredit + underskottsrad.belopp2
                                                    finns = True
                                                    Exit For
                                                End If
                                            Else
                                                If krd2.datum = underskottsrad.datum And krd2.konto = underskottsrad.konto2 And krd2.ägarid = underskottsrad.ägarid Then
                                                    krd2.kredit = krd2.kredit + underskottsrad.belopp2
                                                    finns = True
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                        If Not finns Then
                                            underskottskontrad.avi = debetavi
                                            underskottskontrad.konto = underskottsrad.konto2
                                            underskottskontrad.kontotext = underskottsrad.kontotext2
                                            underskottskontrad.kst = underskottsrad.kst2
                                            underskottskontrad.kostb = underskottsrad.kostb2
                                            underskottskontrad.datum = underskottsrad.datum
                                            underskottskontrad.kredit = underskottsrad.belopp2
                                            underskottskontrad.debet = 0
                                            underskottskontrad.notering = underskottsrad.notering
                                            kcoll.Add(underskottskontrad)
                                        End If
                                        ' betalt on the payment object is overwritten with
                                        ' curravi's rest, so the main row and VAT below cover only
                                        ' that part; in the example 3050 becomes 3000.
                                        betalning.betalt = betalning.curravi.rest
                                    End If
                                End If
                            End If

                            ' VAT is computed after any surplus cut, so it uses the reduced
                            ' betalt.
                            sumbelopp = 0
                            andelmoms = 0
                            momsattla = 0
                            If bokföringskonton.MOI = "9999" And Not betalning.nocalcinterim Then
                                Dim sql As String = ""
                                Dim rsii As ADODB.Recordset = Nothing
                                Try
                                    sql = "SELECT Avirader.[Avi-ID], Avirader.[Avirad-ID], Avirader.Belopp2, Avirader.Konto2, Avirader.betalning, Avirader.kreditering, Avirader.ångrad, Avirader.Journal"
                                    sql = sql & " FROM Avirader WHERE (((Avirader.[Avi-ID])=" & betalning.curravi.id & ") AND ((Avirader.betalning)=0) AND ((Avirader.kreditering)=0) AND ((Avirader.ångrad)=0) AND ((Avirader.återbetald)=0))"
                                    sql = sql & " ORDER BY Avirader.[Avirad-ID];"
                                    rsii = New ADODB.Recordset
                                    rsii.Open(sql, DbConnection, 2, 3)
                                    Do While Not rsii.EOF
                                        sumbelopp = sumbelopp + rsii.Fields("Belopp2").Value
                                        If rsii.Fields("Konto2").Value = bokföringskonton.MOI Then
                                            andelmoms = andelmoms + rsii.Fields("Belopp2").Value
                                        End If
                                        rsii.MoveNext()
                                    Loop
                                    rsii.Close()
                                    rsii = Nothing
                                Catch ex As Exception

                                End Try
                                If andelmoms > 0 Then
                                    procentandel = andelmoms / sumbelopp
                                    momsattla = Fix((betalning.betalt * procentandel) + 0.5)
                                End If
                            ElseIf bokföringskonton.MOI = "9999" And betalning.nocalcinterim Then
                                If betalning.betsätt.konto = bokföringskonton.MOI Then
                                    momsattla = 0
                                    krad.interim = True
                                End If

                            End If
                            ' Main row of the ordinary path: betalt as both amounts, debit the
                            ' payment account, credit HF or motkonto.
                            krad.ångrad = False
                            krad.datum = betalning.betaldatum
                            krad.belopp1 = betalning.betalt
                            krad.kostb1 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                            krad.betsätt = betalning.betsätt
                            krad.orgbetsätt = betalning.orgbetsätt
                            krad.konto1 = betalning.betsätt.konto
                            krad.kst1 = ""
                            If progsetting.kst Then
                                If progsetting.egenkontoplan Then
                                    If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(krad.konto1).kst Then krad.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                Else
                                    If kontoplan.GetObjektFromkonto(krad.konto1).kst Then krad.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                End If
                            End If
                            krad.kontotext1 = betalning.betsätt.namn
                            Dim konto1 As String = ""
                            If betalning.motkonto = "" Then
                                krad.konto2 = bokföringskonton.HF
                                konto1 = bokföringskonton.HF
                                krad.kontotext2 = bokföringskonton.HF_txt
                            Else
                                konto1 = betalning.motkonto
                                krad.konto2 = betalning.motkonto
                                krad.kontotext2 = betalning.motkontotext
                            End If
                            ' Unlike the other paths only the account is checked, so a zero
                            ' payment still creates or touches entries with amount 0.
                            If krad.konto1 <> "" Then
                                'Check if we have konteringsrad with same avi before, have collection of konteringsrad
                                'which must be added to?
                                finns = False
                                krd = New konteringsrad
                                For Each krd2 As konteringsrad In kcoll
                                    If progsetting.kst Then
                                        If krd2.datum = krad.datum And krd2.konto = krad.konto1 And krd2.ägarid = krad.ägarid And krd2.kst = krad.kst1 Then
                                            krd2.debet = krd2.debet + krad.belopp1
                                            finns = True
                                            Exit For
                                        End If
                                    Else
                                        If krd2.datum = krad.datum And krd2.konto = krad.konto1 And krd2.ägarid = krad.ägarid Then
                                            krd2.debet = krd2.debet + krad.belopp1
                                            finns = True
                                            Exit For
                                        End If
                                    End If

                                Next
                                If Not finns Then
                                    krd.avi = betalning.curravi
                                    krd.konto = krad.konto1
                                    krd.kontotext = krad.kontotext1
                                    krd.kst = krad.kst1
                                    krd.kostb = krad.kostb1
                                    krd.datum = krad.datum
                                    krd.debet = krad.belopp1
                                    krd.kredit = 0
                                    krd.notering = betalning.anteckning
                                    krd.interim = krad.interim
                                    kcoll.Add(krd)
                                End If
                            End If
                            krad.kst2 = ""
                            If progsetting.kst Then
                                If progsetting.egenkontoplan Then
                                    If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(konto1).kst Then krad.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                Else
                                    If kontoplan.GetObjektFromkonto(konto1).kst Then krad.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                End If
                            End If
                            krad.kostb2 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                            ' The credit amount equals the debit amount, betalt after any cut.
                            krad.belopp2 = betalning.betalt
                            krad.notering = betalning.anteckning
                            If krad.konto2 <> "" Then
                                'Check if we already have konteringsrad with same avi and konto
                                'which must be added to?
                                finns = False
                                krd = New konteringsrad
                                If progsetting.kst Then
                                    For Each krd2 As konteringsrad In kcoll
                                        If krd2.datum = krad.datum And krd2.konto = krad.konto2 And krd2.ägarid = krad.ägarid And krd2.kst = krad.kst2 Then
                                            krd2.kredit = krd2.kredit + krad.belopp2
                                            finns = True
                                            Exit For
                                        End If
                                    Next
                                Else
                                    For Each krd2 As konteringsrad In kcoll
                                        If krd2.datum = krad.datum And krd2.konto = krad.konto2 And krd2.ägarid = krad.ägarid Then
                                            krd2.kredit = krd2.kredit + krad.belopp2
                                            finns = True
                                            Exit For
                                        End If
                                    Next
                                End If
                                If Not finns Then
                                    krd.avi = betalning.curravi
                                    krd.konto = krad.konto2
                                    krd.kontotext = krad.kontotext2
                                    krd.kst = krad.kst2
                                    krd.kostb = krad.kostb2
                                    krd.datum = krad.datum
                                    krd.kredit = krad.belopp2
                                    krd.debet = 0
                                    krd.interim = krad.interim
                                    krd.notering = betalning.anteckning
                                    kcoll.Add(krd)
                                End If
                            End If
                            ' VAT row as in the other paths, named krad2 here.
                            If momsattla > 0 Then
                                Dim krad2 As New kontorad
                                krad2.avi = betalning.curravi
                                krad2.interim = True
                                krad2.ångrad = False
                                krad2.datum = betalning.betaldatum
                                krad2.belopp1 = momsattla

                                krad2.kst1 = ""
                                If progsetting.kst Then
                                    If progsetting.egenkontoplan Then
                                        If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bokföringskonton.MOI).kst Then krad2.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                    Else
                                        If kontoplan.GetObjektFromkonto(bokföringskonton.MOI).kst Then krad2.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                    End If
                                End If
                                krad2.kostb1 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                                krad2.betsätt = betalning.betsätt
                                krad2.orgbetsätt = betalning.orgbetsätt
                                krad2.konto1 = bokföringskonton.MOI
                                krad2.kontotext1 = bokföringskonton.MOI_txt
                                If krad2.konto1 <> "" And krad2.belopp1 <> 0 Then
                                    'Check if we have konteringsrad with same avi before, have collection of konteringsrad
                                    'which must be added to?
                                    finns = False
                                    krd = New konteringsrad
                                    For Each krd2a As konteringsrad In kcoll
                                        If progsetting.kst Then
                                            If krd2a.datum = krad2.datum And krd2a.konto = krad2.konto1 And krd2a.ägarid = krad2.ägarid And krd2a.kst = krad2.kst1 Then
                                                krd2a.debet = krd2a.debet + krad2.belopp1
                                                finns = True
                                                Exit For
                                            End If
                                        Else
                                            If krd2a.datum = krad2.datum And krd2a.konto = krad2.konto1 And krd2a.ägarid = krad2.ägarid Then
                                                krd2a.debet = krd2a.debet + krad2.belopp1
                                                finns = True
                                                Exit For
                                            End If
                                        End If
                                    Next
                                    If Not finns Then
                                        krd.avi = betalning.curravi
                                        krd.konto = krad2.konto1
                                        krd.kontotext = krad2.kontotext1
                                        krd.kst = krad2.kst1
                                        krd.kostb = krad2.kostb1
                                        krd.datum = krad2.datum
                                        krd.debet = krad2.belopp1
                                        krd.interim = True
                                        krd.kredit = 0
                                        krd.notering = betalning.anteckning
                                        ' The True set two lines up is overwritten by the main
                                        ' row's flag.
                                        krd.interim = krad.interim
                                        kcoll.Add(krd)
                                    End If
                                End If
                                krad2.konto2 = bokföringskonton.MO
                                krad2.kontotext2 = bokföringskonton.MO_txt
                                krad2.kst2 = ""
                                If progsetting.kst Then
                                    If progsetting.egenkontoplan Then
                                        If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bokföringskonton.MO).kst Then krad2.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                    Else
                                        If kontoplan.GetObjektFromkonto(bokföringskonton.MO).kst Then krad2.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                    End If
                                End If
                                krad2.kostb2 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                                krad2.belopp2 = momsattla
                                krad2.notering = "Ombokning moms"
                                If krad2.konto2 <> "" And krad2.belopp2 <> 0 Then
                                    'check if series
                                    'Check if we already have konteringsrad with same avi and konto
                                    'which must be added to?
                                    finns = False
                                    krd = New konteringsrad
                                    If progsetting.kst Then
                                        For Each krd2b As konteringsrad In kcoll
                                            If krd2b.datum = krad2.datum And krd2b.konto = krad2.konto2 And krd2b.ägarid = krad2.ägarid And krd2b.kst = krad2.kst2 Then
                                                krd2b.kredit = krd2b.kredit + krad2.belopp2
                                                finns = True
                                                Exit For
                                            End If
                                        Next
                                    Else
                                        For Each krd2b As konteringsrad In kcoll
                                            If krd2b.datum = krad2.datum And krd2b.konto = krad2.konto2 And krd2b.ägarid = krad2.ägarid Then
                                                krd2b.kredit = krd2b.kredit + krad2.belopp2
                                                finns = True
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    If Not finns Then
                                        krd.avi = betalning.curravi
                                        krd.konto = krad2.konto2
                                        krd.kontotext = krad2.kontotext2
                                        krd.kst = krad2.kst2
                                        krd.kostb = krad2.kostb2
                                        krd.datum = krad2.datum
                                        krd.kredit = krad2.belopp2
                                        krd.debet = 0
                                        krd.notering = betalning.anteckning
                                        krd.interim = krad.interim
                                        kcoll.Add(krd)
                                    End If
                                End If
                                kontocoll.Add(krad2)
                            End If
                            ' Added here when curravi has harsamaviseradavier, with the rent-loss
                            ' or transfer row after it; the add after the branches covers the
                            ' other case.
                            If betalning.curravi.harsamaviseradavier Then
                                kontocoll.Add(krad)
                                If Not underskottsrad Is Nothing Then kontocoll.Add(underskottsrad)
                            End If
                        End If
                    Else
                        ' Undone payment: the VAT share is computed on betalt as for a live
                        ' payment, and the main row reverses the payment.
                        sumbelopp = 0
                        andelmoms = 0
                        momsattla = 0
                        ' VAT query as elsewhere, for curravi.
                        If bokföringskonton.MOI = "9999" And Not betalning.nocalcinterim Then
                            Dim sql As String = ""
                            Dim rsii As ADODB.Recordset = Nothing
                            Try
                                sql = "SELECT Avirader.[Avi-ID], Avirader.[Avirad-ID], Avirader.Belopp2, Avirader.Konto2, Avirader.betalning, Avirader.kreditering, Avirader.ångrad, Avirader.Journal"
                                sql = sql & " FROM Avirader WHERE (((Avirader.[Avi-ID])=" & betalning.curravi.id & ") AND ((Avirader.betalning)=0) AND ((Avirader.kreditering)=0) AND ((Avirader.ångrad)=0) AND ((Avirader.återbetald)=0))"
                                sql = sql & " ORDER BY Avirader.[Avirad-ID];"
                                rsii = New ADODB.Recordset
                                rsii.Open(sql, DbConnection, 2, 3)
                                Do While Not rsii.EOF
                                    sumbelopp = sumbelopp + rsii.Fields("Belopp2").Value
                                    If rsii.Fields("Konto2").Value = bokföringskonton.MOI Then
                                        andelmoms = andelmoms + rsii.Fields("Belopp2").Value
                                    End If
                                    rsii.MoveNext()
                                Loop
                                rsii.Close()
                                rsii = Nothing
                            Catch ex As Exception

                            End Try
                            If andelmoms > 0 Then
                                procentandel = andelmoms / sumbelopp
                                ' As in the other paths, a negative betalt gives no VAT row.
                                momsattla = Fix((betalning.betalt * procentandel) + 0.5)
                            End If
                        ElseIf bokföringskonton.MOI = "9999" And betalning.nocalcinterim Then
                            If betalning.betsätt.konto = bokföringskonton.MOI Then
                                momsattla = 0
                                krad.interim = True
                            End If

                        End If
                        ' The reversal is dated ångraddatum, so it is merged under that day rather
                        ' than the payment date.
                        krad.datum = betalning.ångraddatum
                        krad.ångrad = True
                        krad.belopp2 = betalning.betalt
                        krad.kostb2 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                        ' When the payment account equals HF the method is kept, and an empty
                        ' account is replaced from the contract's payment code: bg and ag give BG,
                        ' bgocr gives bgocr, pg gives PG, and pgocr gives pgocr. Any other code
                        ' leaves konto2 empty, and the credit side is then skipped. Since the
                        ' account must first equal HF, the fallback applies only when HF itself is
                        ' empty.
                        If betalning.betsätt.konto = bokföringskonton.HF Then
                            krad.betsätt = betalning.betsätt
                            krad.orgbetsätt = betalning.orgbetsätt
                            krad.konto2 = betalning.betsätt.konto
                            krad.kontotext2 = betalning.betsätt.namn
                            If betalning.betsätt.konto = "" Then
                                If betalning.curravi.avtal.Betsätt = "bg" Then
                                    krad.konto2 = bokföringskonton.BG
                                    krad.kontotext2 = bokföringskonton.BG_txt
                                ElseIf betalning.curravi.avtal.Betsätt = "bgocr" Then
                                    krad.konto2 = bokföringskonton.bgocr
                                    krad.kontotext2 = bokföringskonton.BGOCR_txt
                                ElseIf betalning.curravi.avtal.Betsätt = "pg" Then
                                    krad.konto2 = bokföringskonton.PG
                                    krad.kontotext2 = bokföringskonton.PG_txt
                                ElseIf betalning.curravi.avtal.Betsätt = "pgocr" Then
                                    krad.konto2 = bokföringskonton.pgocr
                                    krad.kontotext2 = bokföringskonton.PGOCR_txt
                                ElseIf betalning.curravi.avtal.Betsätt = "ag" Then
                                    krad.konto2 = bokföringskonton.BG
                                    krad.kontotext2 = bokföringskonton.BG_txt
                                End If
                            End If
                        Else
                            ' Any other account is used as it stands.
                            krad.betsätt = betalning.betsätt
                            krad.orgbetsätt = betalning.orgbetsätt
                            krad.konto2 = betalning.betsätt.konto
                            krad.kontotext2 = betalning.betsätt.namn
                        End If
                        krad.kst2 = ""
                        If progsetting.kst Then
                            If progsetting.egenkontoplan Then
                                If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(krad.konto2).kst Then krad.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                            Else
                                If kontoplan.GetObjektFromkonto(krad.konto2).kst Then krad.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                            End If
                        End If
                        ' The reversal credits the payment account and debits HF, the opposite of
                        ' a live payment.
                        If krad.konto2 <> "" And krad.belopp2 <> 0 Then
                            'Check if we already have konteringsrad with same avi and konto
                            'which must be added to?
                            finns = False
                            krd = New konteringsrad
                            For Each krd2 As konteringsrad In kcoll
                                If progsetting.kst Then
                                    If krd2.datum = krad.datum And krd2.konto = krad.konto2 And krd2.ägarid = krad.ägarid And krd2.kst = krad.kst2 Then
                                        krd2.kredit = krd2.kredit + krad.belopp2
                                        finns = True
                                        Exit For
                                    End If
                                Else
                                    If krd2.datum = krad.datum And krd2.konto = krad.konto2 And krd2.ägarid = krad.ägarid Then
                                        krd2.kredit = krd2.kredit + krad.belopp2
                                        finns = True
                                        Exit For
                                    End If
                                End If
                            Next
                            If Not finns Then
                                krd.avi = betalning.curravi
                                krd.konto = krad.konto2
                                krd.kontotext = krad.kontotext2
                                krd.kst = krad.kst2
                                krd.kostb = krad.kostb2
                                krd.datum = krad.datum
                                krd.kredit = krad.belopp2
                                krd.debet = 0
                                krd.notering = betalning.anteckning
                                krd.interim = krad.interim
                                kcoll.Add(krd)
                            End If
                        End If
                        Dim konto1 As String = ""
                        ' HF is always the debit side of a reversal; motkonto is not read for
                        ' undone payments.
                        krad.konto1 = bokföringskonton.HF
                        konto1 = bokföringskonton.HF
                        krad.kontotext1 = bokföringskonton.HF_txt
                        krad.kst1 = ""
                        If progsetting.kst Then
                            If progsetting.egenkontoplan Then
                                If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(krad.konto1).kst Then krad.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                            Else
                                If kontoplan.GetObjektFromkonto(krad.konto1).kst Then krad.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                            End If
                        End If
                        krad.kostb1 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                        krad.belopp1 = betalning.betalt
                        krad.notering = betalning.anteckning
                        ' The debit side merges the same amount as the credit side above.
                        If krad.konto1 <> "" And krad.belopp1 <> 0 Then
                            'Check if we have konteringsrad with same avi before, have collection of konteringsrad
                            'which must be added to?
                            finns = False
                            krd = New konteringsrad
                            For Each krd2 As konteringsrad In kcoll
                                If progsetting.kst Then
                                    If krd2.datum = krad.datum And krd2.konto = krad.konto1 And krd2.ägarid = krad.ägarid And krd2.kst = krad.kst1 Then
                                        krd2.debet = krd2.debet + krad.belopp1
                                        finns = True
                                        Exit For
                                    End If
                                Else
                                    If krd2.datum = krad.datum And krd2.konto = krad.konto1 And krd2.ägarid = krad.ägarid Then
                                        krd2.debet = krd2.debet + krad.belopp1
                                        finns = True
                                        Exit For
                                    End If
                                End If
                            Next
                            If Not finns Then
                                krd.avi = betalning.curravi
                                krd.konto = krad.konto1
                                krd.kontotext = krad.kontotext1
                                krd.kst = krad.kst1
                                krd.kostb = krad.kostb1
                                krd.datum = krad.datum
                                krd.debet = krad.belopp1
                                krd.kredit = 0
                                krd.notering = betalning.anteckning
                                krd.interim = krad.interim
                                kcoll.Add(krd)
                            End If
                        End If
                        ' The VAT row of a reversal is not marked ångrad and books MOI and MO the
                        ' same way round as for a live payment.
                        If momsattla > 0 Then
                            Dim krad3 As New kontorad
                            krad3.avi = betalning.curravi
                            krad3.interim = True
                            krad3.ångrad = False
                            ' Dated with betaldatum while the reversal itself is dated
                            ' ångraddatum, so VAT and reversal can land on different days in
                            ' kcoll.
                            krad3.datum = betalning.betaldatum
                            krad3.belopp1 = momsattla

                            krad3.kst1 = ""
                            If progsetting.kst Then
                                If progsetting.egenkontoplan Then
                                    If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bokföringskonton.MOI).kst Then krad3.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                Else
                                    If kontoplan.GetObjektFromkonto(bokföringskonton.MOI).kst Then krad3.kst1 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                End If
                            End If
                            krad3.kostb1 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                            krad3.betsätt = betalning.betsätt
                            krad3.orgbetsätt = betalning.orgbetsätt
                            krad3.konto1 = bokföringskonton.MOI
                            krad3.kontotext1 = bokföringskonton.MOI_txt
                            If krad3.konto1 <> "" And krad3.belopp1 <> 0 Then
                                'Check if we have konteringsrad with same avi before, have collection of konteringsrad
                                'which must be added to?
                                finns = False
                                krd = New konteringsrad
                                For Each krd2 As konteringsrad In kcoll
                                    If progsetting.kst Then
                                        If krd2.datum = krad3.datum And krd2.konto = krad3.konto1 And krd2.ägarid = krad3.ägarid And krd2.kst = krad3.kst1 Then
                                            krd2.debet = krd2.debet + krad3.belopp1
                                            finns = True
                                            Exit For
                                        End If
                                    Else
                                        If krd2.datum = krad3.datum And krd2.konto = krad3.konto1 And krd2.ägarid = krad3.ägarid Then
                                            krd2.debet = krd2.debet + krad3.belopp1
                                            finns = True
                                            Exit For
                                        End If
                                    End If
                                Next
                                If Not finns Then
                                    krd.avi = betalning.curravi
                                    krd.konto = krad3.konto1
                                    krd.kontotext = krad3.kontotext1
                                    krd.kst = krad3.kst1
                                    krd.kostb = krad3.kostb1
                                    krd.datum = krad3.datum
                                    krd.debet = krad3.belopp1
                                    krd.interim = True
                                    krd.kredit = 0
                                    krd.notering = betalning.anteckning
                                    krd.interim = krad.interim
                                    kcoll.Add(krd)
                                End If
                            End If
                            krad3.konto2 = bokföringskonton.MO
                            krad3.kontotext2 = bokföringskonton.MO_txt
                            krad3.kst2 = ""
                            If progsetting.kst Then
                                If progsetting.egenkontoplan Then
                                    If betalning.curravi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bokföringskonton.MO).kst Then krad3.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                Else
                                    If kontoplan.GetObjektFromkonto(bokföringskonton.MO).kst Then krad3.kst2 = betalning.curravi.hyresobjekt.Fastighet.Kst
                                End If
                            End If
                            krad3.kostb2 = betalning.curravi.hyresobjekt.Fastighet.Ägare.Kostb
                            krad3.belopp2 = momsattla
                            krad3.notering = "Ombokning moms"
                            If krad3.konto2 <> "" And krad3.belopp2 <> 0 Then
                                'Check if we already have konteringsrad with same avi and konto
                                'which must be added to?
                                finns = False
                                krd = New konteringsrad
                                If progsetting.kst Then
                                    For Each krd2 As konteringsrad In kcoll
                                        If krd2.datum = krad3.datum And krd2.konto = krad3.konto2 And krd2.ägarid = krad3.ägarid And krd2.kst = krad3.kst2 Then
                                            krd2.kredit = krd2.kredit + krad3.belopp2
                                            finns = True
                                            Exit For
                                        End If
                                    Next
                                Else
                                    For Each krd2 As konteringsrad In kcoll
                                        If krd2.datum = krad3.datum And krd2.konto = krad3.konto2 And krd2.ägarid = krad3.ägarid Then
                                            krd2.kredit = krd2.kredit + krad3.belopp2
                                            finns = True
                                            Exit For
                                        End If
                                    Next
                                End If
                                If Not finns Then
                                    krd.avi = betalning.curravi
                                    krd.konto = krad3.konto2
                                    krd.kontotext = krad3.kontotext2
                                    krd.kst = krad3.kst2
                                    krd.kostb = krad3.kostb2
                                    krd.datum = krad3.datum
                                    krd.kredit = krad3.belopp2
                                    krd.debet = 0
                                    krd.notering = betalning.anteckning
                                    krd.interim = krad.interim
                                    kcoll.Add(krd)
                                End If
                            End If
                            ' For undone payments the VAT row goes into kontocoll before the main
                            ' row, which is added after the branches.
                            kontocoll.Add(krad3)
                        End If
                    End If
                    ' Adds the current krad, and underskottsrad when set, if curravi lacks
                    ' harsamaviseradavier or the payment is undone. For the negative-rest and
                    ' ordinary paths, the adds inside the branch cover the other case.
                    If Not betalning.curravi.harsamaviseradavier Or betalning.ångrad Then
                        kontocoll.Add(krad)
                        If Not underskottsrad Is Nothing Then kontocoll.Add(underskottsrad)
                    End If
                Else
                End If
            Next
            'here we should print the control report for deduction and overpayment

            If Not p Is Nothing AndAlso p.skrivkvittoomöverellerunderskott And note <> "" Then
                ' The receipt is built from note with the settings and version passed in.
                Dim r As New rptÖverUnderkvitto
                r.progsettings = progsetting
                r.progversion = progversion
                r.text = note
                r.Run()
                ' Printed with False as the first flag, where printing the journals on request
                ' passes True; the user is told afterwards.
                GrapeCity.ActiveReports.PrintExtension.Print(r.Document, False, False)
                r = Nothing
                ' Tells the user the receipt went to the printer.
                MsgBox("Ett kvitto på hantering av underskott/överskott har skickats till skrivaren.", MsgBoxStyle.Information, "Utskrift")
            End If

            ' With skrivjournalerdirekt the journals are built here. Otherwise the rows are only
            ' returned, journal keeps the first id and kradcoll is not touched.
            If progsetting.skrivjournalerdirekt Then
                Dim arrfakt As New Collection
                Dim arrhyrg As New Collection
                Dim sql As String = ""
                Dim rs As ADODB.Recordset = Nothing
                Dim outc As Integer = 0
                ' Made once and used by the whole-batch journal; mode 2 replaces it per owner.
                Dim export As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                Dim mapp As String = ""
                Dim file As String = ""
                ' Collects the konteringsrad entries stamped by per-owner journals, which later
                ' replace kcoll.
                Dim underskottcoll As New Collection
                Dim count As Integer = 0
                ' Walks owners by name and takes rows from kontocoll and kcoll by matching ägarid,
                ' so rows whose owner id matches no owner never reach a journal PDF.
                sql = "SELECT * FROM Fastighetsägare ORDER BY Namn;"
                rs = New ADODB.Recordset
                ' The owner rows are also updated through this recordset, which is why it is
                ' opened with the same cursor settings as elsewhere.
                rs.Open(sql, DbConnection, 2, 3)
                Do Until rs.EOF

                    ' arrfakt and arrhyrg are emptied only after a per-owner journal is written.
                    ' Otherwise they keep growing across owners and, after the loop, hold every
                    ' row that matched some owner.
                    For Each krad In kontocoll
                        If krad.ägarid = rs.Fields("Fastighetsägare-ID").Value Then
                            arrfakt.Add(krad)
                        End If
                    Next
                    For Each krd In kcoll
                        If krd.ägarid = rs.Fields("Fastighetsägare-ID").Value Then
                            arrhyrg.Add(krd)
                        End If

                    Next
                    ' Mode 2 writes one journal per owner that has both kontorader and
                    ' konteringsrader. If one of the two lists is empty, neither is cleared, and
                    ' this owner's rows travel on to the next owner's journal.
                    If progsetting.AJIJval = 2 And arrfakt.Count > 0 And arrhyrg.Count > 0 Then
                        ' Numbered from the owner's IJ counter, or 1 when the field is null.
                        If Not rs.Fields("IJ").Value Is System.DBNull.Value Then
                            ijid = rs.Fields("IJ").Value
                        Else
                            ijid = 1
                        End If
                        ' A new exporter and new reports per owner keep an earlier owner's pages
                        ' out of this PDF.
                        export = New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport

                        rpt = New rptInbetjournal
                        rpt2 = New rptInbetjournal2
                        rpt.progversion = progversion
                        rpt.progsetting = progsetting
                        rpt.journal = ijid
                        rpt.DataSource = arrfakt
                        rpt.Run()
                        rpt2.harkst = progsetting.kst
                        rpt2.progsetting = progsetting
                        rpt2.progversion = progversion
                        rpt2.journal = ijid
                        rpt2.DataSource = arrhyrg
                        rpt2.Run()
                        ' The konteringsrad report's pages are appended to the kontorad report, so
                        ' one document and one PDF hold both parts.
                        For Each page As GrapeCity.ActiveReports.Document.Section.Page In rpt2.Document.Pages
                            rpt.Document.Pages.Add(page)
                        Next
                        mapp = progsetting.databaspath & "Journaler\"
                        count = 0
                        file = mapp & "IJ" & CStr(ijid) & ".pdf"
                        ' An existing file is never overwritten: a suffix _1, _2 and so on is
                        ' tried until a name is free. Example: with IJ7.pdf and IJ7_1.pdf present,
                        ' the file becomes IJ7_2.pdf.
                        Do While System.IO.File.Exists(file)
                            count = count + 1
                            file = mapp & "IJ" & CStr(ijid) & "_" & CStr(count) & ".pdf"
                        Loop
                        export.Export(rpt.Document, file)
                        ' outc keeps the answer for the whole run: 0 asks once, 1 prints this and
                        ' every later owner's journal, and 2 prints none.
                        If outc = 0 Then
                            If MsgBox("Skall inbetalningsjournalerna skrivas ut?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Skriv ut") = MsgBoxResult.Yes Then
                                outc = 1
                                GrapeCity.ActiveReports.PrintExtension.Print(rpt.Document, True, False)
                            Else
                                outc = 2
                            End If

                        ElseIf outc = 1 Then
                            ' Later journals are printed with False as the first flag, the first
                            ' one with True.
                            GrapeCity.ActiveReports.PrintExtension.Print(rpt.Document, False, False)
                        End If

                        ' Rows are stamped with the journal number, and kontorader also with the
                        ' PDF path.
                        For Each krad In arrfakt
                            krad.journal = ijid
                            krad.journalfil = file
                        Next
                        ' Entries go into underskottcoll as they are stamped.
                        For Each krd In arrhyrg
                            krd.journal = ijid
                            underskottcoll.Add(krd)
                        Next
                        ' Cleared for the next owner.
                        arrfakt = New Collection
                        arrhyrg = New Collection
                        ' The owner's counter moves on by one and is written back at once with
                        ' Update, while the recordset is still on this owner.
                        rs.Fields("IJ").Value = ijid + 1
                        rs.Update()
                    End If
                    ' Moves to the next owner.
                    rs.MoveNext()
                Loop
                ' Closed after all owners are walked; their counters are already written.
                rs.Close()
                rs = Nothing
                ' journal gets the last id used: the owner's counter value in mode 2 (not the
                ' incremented one), or the GetLastInbJournalID value otherwise.
                journal = ijid
                ' AJIJval 1 (and 0, as the notice journal takes it) writes one journal for all
                ' owners, numbered with the id from GetLastInbJournalID.
                If progsetting.AJIJval <= 1 And arrfakt.Count > 0 And arrhyrg.Count > 0 Then
                    ' The whole-batch journal, built from the rows gathered over all owners.
                    rpt = New rptInbetjournal
                    rpt2 = New rptInbetjournal2
                    rpt.progsetting = progsetting
                    rpt.progversion = progversion
                    rpt.journal = ijid
                    rpt.DataSource = arrfakt
                    rpt.Run()
                    rpt2.progsetting = progsetting
                    rpt2.harkst = progsetting.kst
                    rpt2.progversion = progversion
                    rpt2.journal = ijid
                    rpt2.DataSource = arrhyrg
                    rpt2.Run()
                    ' As in mode 2, both reports end up in one document.
                    For Each page As GrapeCity.ActiveReports.Document.Section.Page In rpt2.Document.Pages
                        rpt.Document.Pages.Add(page)
                    Next
                    mapp = progsetting.databaspath & "Journaler\"
                    count = 0
                    file = mapp & "IJ" & CStr(ijid) & ".pdf"
                    Do While System.IO.File.Exists(file)
                        count = count + 1
                        file = mapp & "IJ" & CStr(ijid) & "_" & CStr(count) & ".pdf"
                    Loop
                    ' Uses the exporter made at the top of this block.
                    export.Export(rpt.Document, file)
                    ' The path is shown and printing is offered once, with True as the first flag.
                    If MsgBox("Inbetalningsjournalen är nu utförd och är sparad på följande sökväg:" & lf & lf & file & lf & lf & "Vill Ni skriva ut inbetalningsjournalen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Klart") = MsgBoxResult.Yes Then
                        GrapeCity.ActiveReports.PrintExtension.Print(rpt.Document, True, False)
                    End If

                    ' Every row in kontocoll and kcoll is stamped, including any whose owner id
                    ' matched no owner and so is missing from the PDF.
                    For Each krad In kontocoll
                        krad.journal = ijid
                        krad.journalfil = file
                    Next
                    ' Entries in kcoll get the journal number but no file path.
                    For Each krd In kcoll
                        krd.journal = ijid
                    Next

                    rpt = Nothing

                Else
                    ' In mode 2, or when the whole-batch journal was skipped because one list was
                    ' empty, kcoll is replaced by underskottcoll. That holds the stamped entries
                    ' of the per-owner journals written, or is an empty collection when none was
                    ' written.
                    kcoll = underskottcoll
                End If
                ' kradcoll is assigned only here.
                kradcoll = kcoll
            End If
            ' Returned after every run that did not throw, also when no journal was written.
            Return kontocoll
        Catch ex As Exception
            ' Errors in the loop or the journal writing end here with the error text and Nothing.
            ' Supplements already inserted and owner counters already advanced stay in the
            ' database.
            MsgBox("Ett fel uppstod när inbetalningsjournalen skulle skapas." & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Fel")
            Return Nothing
        End Try
    End Function


End Class
