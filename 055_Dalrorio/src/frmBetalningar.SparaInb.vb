' Books the amounts entered in the payment list and then rebuilds that list. SparaInb reads
' mybetcoll, the collection LäsAvier fills with one betalning per open invoice. The steps run in a
' fixed order: date and inkasso questions, counting and late-fee selection, writing deposit ledger
' rows and receipts, then the user's confirmation. After that it writes the payment and deposit
' journals, books through Avisering.Class1, exports to the configured accounting target and writes
' Dröjsmålsdebitering rows. The connection, account plans and settings are shared form-level
' state. The run ends by reloading the list with LäsAvier or LäsSQLAvier and showing it with
' VisaAvier.
Imports Avisering
Imports kontrakt
Imports System.IO
Partial Public Class frmBetalningar
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Saves every payment row in mybetcoll that has inbetalt above zero. Deposit invoices are
    ''' written straight to Depositionsreskontra, get a receipt, and go into a deposit journal.
    ''' Other invoices are collected into colutskrift for the payment journal. When stegversion is
    ''' above 1, late payers are also collected for Dröjsmålsdebitering. Everything up to the
    ''' journal confirmation is saved to the database before the user is asked to confirm.
    ''' </summary>
    Public Sub SparaInb()
        ' One Avisering.Class1 instance serves the whole run: it writes the payment journal, gives
        ' the deposit journal number, books through BetalaFleraAvi and exports both journals.
        Dim myAviseringclass As New Avisering.Class1
        ' Holds the result of SkrivInbetalningsjournal. It stays Nothing when no rent payment
        ' reached the journal, and then booking and the rent export are skipped.
        Dim ber As Collection = Nothing
        Dim Resultat As Avisering.kontorad = Nothing
        Dim I As Integer = 0
        ' Path of the chosen receipt template. Empty means no template has been picked yet in this
        ' run.
        Dim sökväg As String = ""
        Dim infofönster As Tools = Nothing
        Dim enter As String = vbNewLine
        Dim journalfil As String = ""
        ' Late-fee candidates. These are paid rows whose payment date falls after the due or
        ' deferral date plus karensdagar. It is filled only when stegversion is above 1.
        Dim coll1 As New Collection
        ' Keeps the amount of each booked deposit row, keyed by its betalning, because inbetalt on
        ' that row is zeroed once the deposit is written.
        Dim depbelopp As New System.Collections.Generic.Dictionary(Of betalning, Double)
        Dim dmr As cl_skapa.dmr = Nothing
        ' Starts as Nothing and is passed to the payment journal and to each rent-journal SIE
        ' export.
        Dim depcoll As Collection = Nothing
        ' Cancel until a question is actually asked, so inkasso marks are cleared only after an
        ' explicit Yes.
        Dim svar As DialogResult = Windows.Forms.DialogResult.Cancel

        ' When dröj is Nothing or not in use, no late-fee candidates are collected.
        dmr = progsetting.dröj

        myAviseringclass.conn = connobj
        myAviseringclass.mykoder = Database_koder
        myAviseringclass.kontoplan = Database_kontoplan
        myAviseringclass.progsetting = progsetting
        ' The version string of the running assembly is handed to the journal writer.
        myAviseringclass.progversion = System.Reflection.Assembly.GetExecutingAssembly.GetName().Version.ToString()

        ' The tool window is hidden so it does not cover the message boxes shown during saving.
        If toolwindow IsNot Nothing Then
            infofönster = toolwindow
            infofönster.Visible = False
        End If

        ' Sum of all paid amounts, used only in the confirmation message.
        Dim inbtotal As Double = 0

        ' The loop stops at the first later-dated paid row, so the question is asked at most once.
        ' No aborts before anything is written. Yes accepts every later date.
        For Each beträning As betalning In mybetcoll
            ' Only rows with an entered amount are checked. Rows left at zero never count as paid
            ' anywhere in this method.
            If beträning.inbetalt > 0 Then
                ' Both sides are strings, so the test follows the text order of the short-date
                ' format in use. It is not a date comparison.
                If beträning.datum > Now.ToShortDateString.ToString Then
                    If MsgBox("Ni har angivit ett datum framåt i tiden på en eller flera avier." & enter & enter & "Är detta korrekt?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Betala avi") = MsgBoxResult.No Then
                        MsgBox("Inga betalnigar utfördes." & enter & "Ni kan nu ändra de felaktiga datumen.", MsgBoxStyle.Information, "Betala avier")
                        Exit Sub
                    Else
                        ' After a Yes, the remaining rows are not checked, because the answer
                        ' covers all of them.
                        Exit For
                    End If
                End If
            End If
        Next

        ' Inkasso handling and late-fee collection apply only above stegversion 1. At stegversion
        ' 1, marks are never touched.
        If progsetting.stegversion > 1 Then
            For Each bet As betalning In mybetcoll
                If bet.avi.inkasso = 1 And bet.inbetalt > 0 Then
                    ' The MsgBoxResult is stored in a DialogResult. Yes is 6 in both enums, so the
                    ' Yes tests below work, and svar leaves Cancel once the question is asked.
                    svar = MsgBox("Det finns avier som är markerade för inkasso." & enter & _
                           "Skall dessa markeringar tas bort?" & enter & enter & _
                           "Svara 'Ja', så tas alla markeringar bort automatiskt.", MsgBoxStyle.Question + _
                           MsgBoxStyle.YesNo, "Inkasso")
                    Exit For
                End If
            Next
            ' Only paid rows lose their inkasso mark. Unpaid rows keep it whatever the answer was.
            For Each bet As betalning In mybetcoll
                If svar = Windows.Forms.DialogResult.Yes And bet.inbetalt > 0 Then
                    bet.avi.inkasso = 0
                End If
            Next
        End If

        ' With stegversion above 1 and an InbVal other than 0 or 1, neither branch runs. The count
        ' and total then stay at zero and no late-fee candidates are collected.
        If progsetting.InbVal = 0 Or progsetting.stegversion = 1 Then
            If progsetting.stegversion > 1 Then
                For Each bet As betalning In mybetcoll
                    If bet.avi IsNot Nothing Then
                        If bet.avi.inkasso = 1 And bet.inbetalt > 0 And svar = Windows.Forms.DialogResult.Cancel Then

                            svar = MsgBox("Det finns avier som är markerade för inkasso." & enter & _
                                   "Skall dessa markeringar tas bort?" & enter & enter & _
                                   "Svara 'Ja', så tas alla markeringar bort automatiskt.", MsgBoxStyle.Question + _
                                   MsgBoxStyle.YesNo, "Inkasso")
                            Exit For

                        End If
                    End If
                Next
            End If

            For Each bet As betalning In mybetcoll

                If bet.inbetalt > 0 Then
                    inbtotal += bet.inbetalt
                    I += 1
                    ' With a Yes answer this clears the mark again on each paid row, then tests
                    ' the row for late-fee collection.
                    If progsetting.stegversion > 1 Then

                        If bet.avi IsNot Nothing Then
                            If svar = Windows.Forms.DialogResult.Yes Then
                                bet.avi.inkasso = 0
                            End If
                        End If

                        If dmr IsNot Nothing Then
                            If dmr.använd Then
                                ' The deadline is the deferral date when one differs from ffdatum,
                                ' otherwise ffdatum, in both cases plus karensdagar. For example,
                                ' due on day 10 with 5 grace days: a payment on day 16 is
                                ' collected, one on day 15 is not. Tenants flagged nodröj are
                                ' never collected.
                                If bet.avi.anståndsdatum <> bet.avi.ffdatum Then
                                    Dim nydat As Date = CDate(bet.avi.anståndsdatum)
                                    nydat = nydat.AddDays(dmr.karensdagar)
                                    ' The deadline is turned into a short-date string and compared
                                    ' as text with the payment date string.
                                    If nydat.ToShortDateString.ToString < bet.datum Then
                                        If Not bet.avi.hyresgäst.nodröj Then
                                            ' A row is added at most once per loop, since each
                                            ' payment is tested in one branch only.
                                            coll1.Add(bet)
                                        End If
                                    End If
                                Else
                                    Dim nydat As Date = CDate(bet.avi.ffdatum)
                                    nydat = nydat.AddDays(dmr.karensdagar)
                                    If nydat.ToShortDateString.ToString < bet.datum Then
                                        If Not bet.avi.hyresgäst.nodröj Then
                                            coll1.Add(bet)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next

        ElseIf progsetting.InbVal = 1 Then
            If progsetting.stegversion > 1 Then
            End If
            ' Same counting and late-fee collection as the InbVal 0 loop, but without the second
            ' inkasso question.
            For Each bet As betalning In mybetcoll
                If bet.inbetalt > 0 Then
                    inbtotal += bet.inbetalt
                    I += 1

                    If progsetting.stegversion > 1 Then
                        If bet.avi IsNot Nothing Then
                            If svar = Windows.Forms.DialogResult.Yes Then
                                bet.avi.inkasso = 0
                            End If
                        End If
                        If dmr IsNot Nothing Then
                            If dmr.använd Then
                                ' Same deadline rule as in the InbVal 0 loop: deferral date if it
                                ' differs from ffdatum, else ffdatum, plus karensdagar.
                                If bet.avi.anståndsdatum <> bet.avi.ffdatum Then
                                    Dim nydat As Date = CDate(bet.avi.anståndsdatum)
                                    nydat = nydat.AddDays(dmr.karensdagar)
                                    If nydat.ToShortDateString.ToString < bet.datum Then
                                        If Not bet.avi.hyresgäst.nodröj Then
                                            coll1.Add(bet)
                                        End If
                                    End If
                                Else
                                    Dim nydat As Date = CDate(bet.avi.ffdatum)
                                    nydat = nydat.AddDays(dmr.karensdagar)
                                    If nydat.ToShortDateString.ToString < bet.datum Then
                                        If Not bet.avi.hyresgäst.nodröj Then
                                            coll1.Add(bet)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                End If
            Next
        End If

        Dim colutskrift As New Collection
        Dim depositionsutskrift As New Collection
        Dim summa As Double = 0
        Dim depid As Long = 0
        ' Account set for the current row. It is reassigned for every row with a rental object
        ' before any account is read.
        Dim depbokfkonto As cl_skapa.BokfKto
        ' Stays Nothing until the first receipt template is chosen, so the final deposit message
        ' can tell whether receipts were attempted.
        Dim bokföringskvitton As Collection = Nothing
        Dim sqlexp As String
        For Each betalning As betalning In mybetcoll
            ' A row whose invoice has no rental object is skipped here, so it is neither written
            ' nor journalled, although it was counted above.
            If betalning.avi.hyresobjekt IsNot Nothing Then

                ' With egenkontoplan, accounts come from the property owner's own set. Otherwise
                ' the shared set is used for every payment.
                If progsetting.egenkontoplan Then
                    depbokfkonto = betalning.avi.hyresobjekt.Fastighet.Ägare.bokföringskonton
                Else
                    depbokfkonto = Database_bokfkonton
                End If
                ' Unpaid rows only get their account set resolved and are otherwise left
                ' untouched.
                If betalning.inbetalt > 0 Then
                    ' The contract is loaded when the invoice lacks one, because the receipt text
                    ' and the Dokument row both read avtal.
                    If betalning.avi.avtal Is Nothing Then
                        Dim myrs As ADODB.Recordset = Nothing
                        sqlexp = "SELECT [Avtals-ID] FROM Avier WHERE [Avi-ID] = " & betalning.avi.id & ";"
                        myrs = New ADODB.Recordset
                        ' 2 and 3 are the ADODB values adOpenDynamic and adLockOptimistic, the
                        ' same cursor and lock used throughout this method.
                        myrs.Open(sqlexp, connobj, 2, 3)
                        If Not myrs.EOF Then
                            betalning.avi.avtal = Database_avtalcoll.GetObjektFromID(myrs.Fields("Avtals-ID").Value)
                        End If
                        myrs.Close()
                        myrs = Nothing
                    End If
                    ' Above stegversion 1, deposit invoices get their own ledger row and journal.
                    ' At stegversion 1, every paid row, deposits included, goes to the payment
                    ' journal in the last Else below.
                    If progsetting.stegversion > 1 Then
                        If betalning.avi.depositionsavi Then
                            Dim myrs As ADODB.Recordset = Nothing
                            ' The whole table is opened only to append one row through AddNew and
                            ' Update.
                            sqlexp = "SELECT * FROM Depositionsreskontra;"
                            myrs = New ADODB.Recordset
                            myrs.Open(sqlexp, connobj, 2, 3)
                            myrs.AddNew()
                            ' Deposit rows are keyed by the negated invoice id, so invoice 125 is
                            ' stored as -125. The Deposition lookup below must use the same
                            ' negation to find its row.
                            myrs.Fields("Deposition-ID").Value = betalning.avi.id * -1
                            ' Datum stores the payment date exactly as entered in the list, as
                            ' text.
                            myrs.Fields("Datum").Value = betalning.datum
                            myrs.Fields("Belopp1").Value = betalning.inbetalt
                            Dim bet As New cl_skapa.betalningssätt
                            bet.namn = betalning.betsätt
                            ' Both the long names and the short codes map to one normalized name.
                            ' Autogiro books to the Bankgiro account. A name outside this list
                            ' leaves konto unset.
                            If bet.namn = "Bankgiro" Or bet.namn = "bg" Then
                                bet.namn = "Bankgiro"
                                bet.konto = depbokfkonto.BG
                            ElseIf bet.namn = "Bankgiro OCR" Or bet.namn = "bgocr" Then
                                bet.namn = "Bankgiro OCR"
                                bet.konto = depbokfkonto.bgocr
                            ElseIf bet.namn = "Plusgiro" Or bet.namn = "pg" Then
                                bet.namn = "Plusgiro"
                                bet.konto = depbokfkonto.PG
                            ElseIf bet.namn = "Plusgiro OCR" Or bet.namn = "pgocr" Then
                                bet.namn = "Plusgiro OCR"
                                bet.konto = depbokfkonto.pgocr
                            ElseIf bet.namn = "Autogiro" Or bet.namn = "ag" Then
                                bet.namn = "Autogiro"
                                bet.konto = depbokfkonto.BG
                            ElseIf bet.namn = "Kassa" Or bet.namn = "ka" Then
                                bet.namn = "Kassa"
                                bet.konto = depbokfkonto.KA
                            End If
                            ' If the payment's own method gives no account, the invoice's default
                            ' method is tried instead. The same two-step lookup is repeated for
                            ' the journal object below.
                            If bet.konto = "" Then
                                bet = New cl_skapa.betalningssätt
                                bet.namn = betalning.avi.Betsätt
                                If bet.namn = "Bankgiro" Or bet.namn = "bg" Then
                                    bet.namn = "Bankgiro"
                                    bet.konto = depbokfkonto.BG
                                ElseIf bet.namn = "Bankgiro OCR" Or bet.namn = "bgocr" Then
                                    bet.namn = "Bankgiro OCR"
                                    bet.konto = depbokfkonto.bgocr
                                ElseIf bet.namn = "Plusgiro" Or bet.namn = "pg" Then
                                    bet.namn = "Plusgiro"
                                    bet.konto = depbokfkonto.PG
                                ElseIf bet.namn = "Plusgiro OCR" Or bet.namn = "pgocr" Then
                                    bet.namn = "Plusgiro OCR"
                                    bet.konto = depbokfkonto.pgocr
                                ElseIf bet.namn = "Autogiro" Or bet.namn = "ag" Then
                                    bet.namn = "Autogiro"
                                    bet.konto = depbokfkonto.BG
                                ElseIf bet.namn = "Kassa" Or bet.namn = "ka" Then
                                    bet.namn = "Kassa"
                                    bet.konto = depbokfkonto.KA
                                End If
                            End If

                            ' Row 1 carries the payment-method account and row 2 the owner's DP
                            ' account, both with the full amount. A cost centre is filled only
                            ' when cost centres are on and the account plan marks that account for
                            ' one.
                            myrs.Fields("Konto1").Value = bet.konto
                            ' Kst1 defaults to empty, so a row without cost-centre accounting
                            ' still gets a value.
                            myrs.Fields("Kst1").Value = ""
                            If progsetting.kst Then
                                If progsetting.egenkontoplan Then
                                    If betalning.avi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bet.konto).kst Then
                                        myrs.Fields("Kst1").Value = betalning.avi.hyresobjekt.Fastighet.Kst
                                    End If
                                Else
                                    If Database_kontoplan.GetObjektFromkonto(bet.konto).kst Then
                                        myrs.Fields("Kst1").Value = betalning.avi.hyresobjekt.Fastighet.Kst
                                    End If
                                End If
                            End If
                            ' The owner's Kostb is written on both rows whatever the kostb setting
                            ' is.
                            myrs.Fields("Kostb1").Value = betalning.avi.hyresobjekt.Fastighet.Ägare.Kostb
                            myrs.Fields("Belopp2").Value = betalning.inbetalt
                            If progsetting.egenkontoplan Then
                                ' When egenkontoplan is on, depbokfkonto already holds this
                                ' owner's set, so both branches give the same DP account.
                                myrs.Fields("Konto2").Value = betalning.avi.hyresobjekt.Fastighet.Ägare.bokföringskonton.DP
                            Else
                                myrs.Fields("Konto2").Value = depbokfkonto.DP
                            End If
                            myrs.Fields("Kst2").Value = ""
                            If progsetting.kst Then
                                If progsetting.egenkontoplan Then
                                    ' The cost-centre flag is looked up for the account just
                                    ' written to Konto2, not for Konto1.
                                    If betalning.avi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(myrs.Fields("Konto2").Value).kst Then
                                        myrs.Fields("Kst2").Value = betalning.avi.hyresobjekt.Fastighet.Kst
                                    End If
                                Else
                                    If Database_kontoplan.GetObjektFromkonto(myrs.Fields("Konto2").Value).kst Then
                                        myrs.Fields("Kst2").Value = betalning.avi.hyresobjekt.Fastighet.Kst
                                    End If
                                End If
                            End If
                            myrs.Fields("Kostb2").Value = betalning.avi.hyresobjekt.Fastighet.Ägare.Kostb
                            ' The creation stamp is today's short date and short time joined by a
                            ' space, as text.
                            myrs.Fields("Skapadnär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                            ' 0 is written first, so the field has a value when no user is logged
                            ' in.
                            myrs.Fields("SkapadAv").Value = 0
                            If progsetting.CurrentUser IsNot Nothing Then
                                myrs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                            End If
                            ' -1 is the stored true value, matching visa on the Dokument row.
                            myrs.Fields("inbetalning").Value = -1
                            myrs.Fields("återbetalning").Value = 0
                            myrs.Fields("kvittning").Value = 0
                            ' The amount is shown in whole kronor with group separators, so 12500
                            ' becomes 12 500 under a Swedish culture.
                            myrs.Fields("Notering").Value = "Deposition betalad " & Format(betalning.inbetalt, "##,##0") & " kr"
                            ' Journal 0 and an empty Journalfil mark the row as not yet
                            ' journalled. They stay that way unless the deposit journal is written
                            ' and booked further down.
                            myrs.Fields("Journal").Value = 0
                            myrs.Fields("Journalfil").Value = ""

                            ' The new row's Deprad-ID is read as the connection's last identity. The
                            ' value is kept in depid so that the journal stamp at the end can find
                            ' this exact row again.
                            myrs.Update()
                            depid = connobj.Execute("SELECT @@IDENTITY").Fields(0).Value
                            myrs.Close()
                            myrs = Nothing

                            sqlexp = "SELECT * FROM Deposition WHERE [Deposition-ID] = " & betalning.avi.id * -1 & ";"
                            myrs = New ADODB.Recordset
                            myrs.Open(sqlexp, connobj, 2, 3)
                            ' When no Deposition row exists, only the ledger row above is kept and
                            ' no paid date is recorded.
                            If Not myrs.EOF Then
                                ' Once Inbetald holds the payment date, the deposit no longer
                                ' matches the filter LäsAvier uses for unpaid deposits. It
                                ' therefore drops out of the list on the reload at the end.
                                myrs.Fields("Inbetald").Value = betalning.datum
                                myrs.Fields("senaständradnär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                                myrs.Fields("senaständradav").Value = 0
                                If progsetting.CurrentUser IsNot Nothing Then
                                    myrs.Fields("senaständradav").Value = progsetting.CurrentUser.ID
                                End If
                                myrs.Update()
                            End If
                            myrs.Close()
                            myrs = Nothing

                            ' The owner's receipt setting applies with egenkontoplan, the global
                            ' setting otherwise.
                            Dim utskriftocsäkerhet As Boolean = False
                            If progsetting.egenkontoplan Then
                                If betalning.avi.hyresobjekt.Fastighet.Ägare.skrivutdepositionskvitto Then
                                    utskriftocsäkerhet = True
                                End If
                            Else
                                If progsetting.skrivutdepositionskvitto Then
                                    utskriftocsäkerhet = True
                                End If
                            End If

                            ' The template is chosen only for the first deposit that needs a
                            ' receipt. Its path is then kept in sökväg, and later deposits in the
                            ' same run reuse it without asking. If the dialog is cancelled, sökväg
                            ' stays empty and the next deposit asks again.
                            If utskriftocsäkerhet And sökväg = "" Then
                                ' The receipt list is created only here, so the reuse branch below
                                ' always finds it in place.
                                bokföringskvitton = New Collection
                                MsgBox("Ni får nu välja en mall för utskrift av depositionskvitto.", MsgBoxStyle.Information, "Skriv ut kvitto")
                                ' The tenant list form is set up as a template picker: title, hint
                                ' text, a smaller panel and two buttons centred side by side.
                                Dim visamallar As New minahyresgäster
                                Dim docfil As String
                                With visamallar
                                    .Text = "Dokumentmallar"
                                    .Label1.Text = "För att öppna en mall, dubbelklicka på raden."
                                    .Panel2.Height = 52
                                    .ShowButtons = False
                                    .Button5.Enabled = False
                                    .Button5.Visible = True
                                    ' Button5 ends 8 pixels left of the centre and Button1 starts
                                    ' 8 pixels right of it. For a 600-pixel form with a 75-pixel
                                    ' button, that gives lefts of 217 and 308.
                                    .Button5.Left = .Width / 2 - .Button5.Width - 8
                                    .Button1.Left = .Width / 2 + 8
                                    .visamallcol()
                                    .visamallar("")
                                    ' Only an OK close creates a receipt. The path of the chosen
                                    ' template is read from the Tag of the first selected item.
                                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                                        docfil = ""
                                        Dim minkontrakt As New kontrakt.ContractDocumentFiller
                                        Dim Kod As Integer = 0
                                        ' databaspath is joined straight to Dokument\, so it must
                                        ' end with a path separator.
                                        docfil = progsetting.databaspath & "Dokument\Depositionskvitto.doc"
                                        ' Tries Depositionskvitto.doc, then
                                        ' Depositionskvitto1.doc, Depositionskvitto2.doc and so on
                                        ' until a name is free, so existing receipts are never
                                        ' overwritten.
                                        Do Until Not System.IO.File.Exists(docfil)
                                            Kod += 1
                                            docfil = progsetting.databaspath & "Dokument\Depositionskvitto" & Kod & ".doc"
                                        Loop
                                        ' The copy is made before ReplaceText runs. If ReplaceText
                                        ' returns False, the file stays on disk but no Dokument
                                        ' row is written and it is not counted as a receipt.
                                        System.IO.File.Copy(.ListView1.SelectedItems(0).Tag, docfil)
                                        ' Remembering the template path makes the next deposit in
                                        ' this run take the ElseIf branch without a dialog.
                                        sökväg = .ListView1.SelectedItems(0).Tag

                                        With minkontrakt
                                            .Conn = connobj
                                            .progsetting = progsetting
                                            ' ReplaceText fills the copied file from the deposit's
                                            ' contract, so betalning.avi.avtal must be set here.
                                            If .ReplaceText(docfil, betalning.avi.avtal, Nothing, Nothing, Nothing, Nothing, False) Then
                                                Try
                                                    bokföringskvitton.Add(docfil)
                                                Catch

                                                End Try
                                                Dim depRS As ADODB.Recordset = Nothing
                                                sqlexp = "SELECT * FROM Dokument;"
                                                depRS = New ADODB.Recordset
                                                depRS.Open(sqlexp, connobj, 2, 3)
                                                depRS.AddNew()
                                                ' Each receipt gets a Dokument row so it shows under
                                                ' the contract's document tab, as the closing
                                                ' message says.
                                                depRS.Fields("Dokumenttyp-ID").Value = 1
                                                depRS.Fields("Beskrivning").Value = "Depositionskvitto"
                                                depRS.Fields("mallnamn").Value = ""
                                                depRS.Fields("filnamn").Value = docfil
                                                depRS.Fields("filpath").Value = docfil
                                                ' Avtals-ID links the document to the contract.
                                                ' Reading Hyresgäster(0) requires the contract to
                                                ' have at least one tenant.
                                                depRS.Fields("Avtals-ID").Value = betalning.avi.avtal.ID
                                                ' The document is linked to the first tenant on the
                                                ' contract only.
                                                depRS.Fields("Hyresgäst-ID").Value = betalning.avi.avtal.Hyresgäster(0).HyresgästID
                                                ' The document is tied to contract and tenant but
                                                ' not to a rental object, which gets 0.
                                                depRS.Fields("Hyresobjekt-ID").Value = 0
                                                depRS.Fields("visa").Value = -1
                                                depRS.Fields("Låstav").Value = 0

                                                depRS.Update()
                                                depRS.Close()
                                                depRS = Nothing
                                            End If
                                        End With
                                    End If
                                End With
                            ElseIf utskriftocsäkerhet And sökväg <> "" Then
                                ' Reuse branch: same free-name search, copy, fill and Dokument row
                                ' as above, but from the remembered template.
                                Dim docfil As String = ""
                                Dim minkontrakt As New kontrakt.ContractDocumentFiller
                                Dim Kod As Integer = 0
                                docfil = progsetting.databaspath & "Dokument\Depositionskvitto.doc"
                                Do Until Not System.IO.File.Exists(docfil)
                                    Kod += 1
                                    docfil = progsetting.databaspath & "Dokument\Depositionskvitto" & Kod & ".doc"
                                Loop
                                ' The stored template path is copied, not the list item, so no
                                ' dialog is needed here.
                                System.IO.File.Copy(sökväg, docfil)

                                With minkontrakt
                                    .Conn = connobj
                                    .progsetting = progsetting
                                    ' As above, a False result leaves the copy on disk without a
                                    ' Dokument row or a receipt count.
                                    If .ReplaceText(docfil, betalning.avi.avtal, Nothing, Nothing, Nothing, Nothing, False) Then
                                        Try
                                            bokföringskvitton.Add(docfil)
                                        Catch

                                        End Try
                                        Dim depRS As ADODB.Recordset = Nothing
                                        sqlexp = "SELECT * FROM Dokument;"
                                        depRS = New ADODB.Recordset
                                        depRS.Open(sqlexp, connobj, 2, 3)
                                        depRS.AddNew()
                                        depRS.Fields("Dokumenttyp-ID").Value = 1
                                        depRS.Fields("Beskrivning").Value = "Depositionskvitto"
                                        depRS.Fields("mallnamn").Value = ""
                                        depRS.Fields("filnamn").Value = docfil
                                        depRS.Fields("filpath").Value = docfil
                                        depRS.Fields("Avtals-ID").Value = betalning.avi.avtal.ID
                                        depRS.Fields("Hyresgäst-ID").Value = betalning.avi.avtal.Hyresgäster(0).HyresgästID
                                        depRS.Fields("Hyresobjekt-ID").Value = 0
                                        depRS.Fields("visa").Value = -1
                                        depRS.Fields("Låstav").Value = 0

                                        depRS.Update()
                                        depRS.Close()
                                        depRS = Nothing
                                    End If
                                End With

                            End If

                            ' The deposit journal object carries depid, which later stamps the
                            ' journal number onto the matching ledger row.
                            Dim depositionsinbetalning As New ctrl_Betalning
                            ' The deposit journal entry carries the invoice, its rental object,
                            ' the payment date, the amount and the note from the list row.
                            depositionsinbetalning.curravi = betalning.avi
                            depositionsinbetalning.depid = depid
                            summa = 0
                            depositionsinbetalning.betaldatum = betalning.datum
                            depositionsinbetalning.betalt = betalning.inbetalt
                            depositionsinbetalning.anteckning = betalning.anteckning
                            depositionsinbetalning.hob = betalning.avi.hyresobjekt

                            ' The journal entry gets the same normalized payment method as the
                            ' ledger row, resolved separately here.
                            Dim betsätt As New cl_skapa.betalningssätt
                            betsätt.namn = betalning.betsätt
                            If betsätt.namn = "Bankgiro" Or betsätt.namn = "bg" Then
                                betsätt.namn = "Bankgiro"
                                betsätt.konto = depbokfkonto.BG
                            ElseIf betsätt.namn = "Bankgiro OCR" Or betsätt.namn = "bgocr" Then
                                betsätt.namn = "Bankgiro OCR"
                                betsätt.konto = depbokfkonto.bgocr
                            ElseIf betsätt.namn = "Plusgiro" Or betsätt.namn = "pg" Then
                                betsätt.namn = "Plusgiro"
                                betsätt.konto = depbokfkonto.PG
                            ElseIf betsätt.namn = "Plusgiro OCR" Or betsätt.namn = "pgocr" Then
                                betsätt.namn = "Plusgiro OCR"
                                betsätt.konto = depbokfkonto.pgocr
                            ElseIf betsätt.namn = "Autogiro" Or betsätt.namn = "ag" Then
                                betsätt.namn = "Autogiro"
                                betsätt.konto = depbokfkonto.BG
                            ElseIf betsätt.namn = "Kassa" Or betsätt.namn = "ka" Then
                                betsätt.namn = "Kassa"
                                betsätt.konto = depbokfkonto.KA
                            End If

                            If betsätt.konto = "" Then
                                betsätt = New cl_skapa.betalningssätt
                                betsätt.namn = betalning.avi.Betsätt
                                If betsätt.namn = "Bankgiro" Or betsätt.namn = "bg" Then
                                    betsätt.namn = "Bankgiro"
                                    betsätt.konto = depbokfkonto.BG
                                ElseIf betsätt.namn = "Bankgiro OCR" Or betsätt.namn = "bgocr" Then
                                    betsätt.namn = "Bankgiro OCR"
                                    betsätt.konto = depbokfkonto.bgocr
                                ElseIf betsätt.namn = "Plusgiro" Or betsätt.namn = "pg" Then
                                    betsätt.namn = "Plusgiro"
                                    betsätt.konto = depbokfkonto.PG
                                ElseIf betsätt.namn = "Plusgiro OCR" Or betsätt.namn = "pgocr" Then
                                    betsätt.namn = "Plusgiro OCR"
                                    betsätt.konto = depbokfkonto.pgocr
                                ElseIf betsätt.namn = "Autogiro" Or betsätt.namn = "ag" Then
                                    betsätt.namn = "Autogiro"
                                    betsätt.konto = depbokfkonto.BG
                                ElseIf betsätt.namn = "Kassa" Or betsätt.namn = "ka" Then
                                    betsätt.namn = "Kassa"
                                    betsätt.konto = depbokfkonto.KA
                                End If
                            End If

                            depositionsinbetalning.betsätt = betsätt
                            ' Every entry is created as not undone.
                            depositionsinbetalning.ångrad = False
                            ' The combined-invoice flag and the linked invoices are passed on, so
                            ' the journal can show them with the payment.
                            depositionsinbetalning.Harsamaviseradeavier = betalning.avi.harsamaviseradavier
                            depositionsinbetalning.samavier = betalning.samavier
                            ' depositionsutskrift feeds the deposit journal and the journal-number
                            ' stamp at the end.
                            depositionsutskrift.Add(depositionsinbetalning)
                            ' The amount is cleared once the deposit is booked. It is kept in
                            ' depbelopp first, so the late-fee step below still records it for a
                            ' deposit invoice in coll1.
                            depbelopp(betalning) = betalning.inbetalt
                            betalning.inbetalt = 0
                        Else
                            ' Rent invoices above stegversion 1 become payment-journal entries,
                            ' built the same way as the deposit entry but without a depid.
                            Dim avi As New ctrl_Betalning
                            avi.curravi = betalning.avi
                            summa = 0

                            avi.betaldatum = betalning.datum
                            avi.betalt = betalning.inbetalt
                            avi.anteckning = betalning.anteckning
                            avi.hob = betalning.avi.hyresobjekt

                            Dim betsätt As New cl_skapa.betalningssätt
                            betsätt.namn = betalning.betsätt
                            If betsätt.namn = "Bankgiro" Or betsätt.namn = "bg" Then
                                betsätt.namn = "Bankgiro"
                                betsätt.konto = depbokfkonto.BG
                            ElseIf betsätt.namn = "Bankgiro OCR" Or betsätt.namn = "bgocr" Then
                                betsätt.namn = "Bankgiro OCR"
                                betsätt.konto = depbokfkonto.bgocr
                            ElseIf betsätt.namn = "Plusgiro" Or betsätt.namn = "pg" Then
                                betsätt.namn = "Plusgiro"
                                betsätt.konto = depbokfkonto.PG
                            ElseIf betsätt.namn = "Plusgiro OCR" Or betsätt.namn = "pgocr" Then
                                betsätt.namn = "Plusgiro OCR"
                                betsätt.konto = depbokfkonto.pgocr
                            ElseIf betsätt.namn = "Autogiro" Or betsätt.namn = "ag" Then
                                betsätt.namn = "Autogiro"
                                betsätt.konto = depbokfkonto.BG
                            ElseIf betsätt.namn = "Kassa" Or betsätt.namn = "ka" Then
                                betsätt.namn = "Kassa"
                                betsätt.konto = depbokfkonto.KA
                            End If

                            If betsätt.konto = "" Then
                                betsätt = New cl_skapa.betalningssätt
                                betsätt.namn = betalning.avi.Betsätt
                                If betsätt.namn = "Bankgiro" Or betsätt.namn = "bg" Then
                                    betsätt.namn = "Bankgiro"
                                    betsätt.konto = depbokfkonto.BG
                                ElseIf betsätt.namn = "Bankgiro OCR" Or betsätt.namn = "bgocr" Then
                                    betsätt.namn = "Bankgiro OCR"
                                    betsätt.konto = depbokfkonto.bgocr
                                ElseIf betsätt.namn = "Plusgiro" Or betsätt.namn = "pg" Then
                                    betsätt.namn = "Plusgiro"
                                    betsätt.konto = depbokfkonto.PG
                                ElseIf betsätt.namn = "Plusgiro OCR" Or betsätt.namn = "pgocr" Then
                                    betsätt.namn = "Plusgiro OCR"
                                    betsätt.konto = depbokfkonto.pgocr
                                ElseIf betsätt.namn = "Autogiro" Or betsätt.namn = "ag" Then
                                    betsätt.namn = "Autogiro"
                                    betsätt.konto = depbokfkonto.BG
                                ElseIf betsätt.namn = "Kassa" Or betsätt.namn = "ka" Then
                                    betsätt.namn = "Kassa"
                                    betsätt.konto = depbokfkonto.KA
                                End If
                            End If

                            avi.betsätt = betsätt
                            avi.ångrad = False
                            avi.Harsamaviseradeavier = betalning.avi.harsamaviseradavier
                            avi.samavier = betalning.samavier
                            ' colutskrift is what SkrivInbetalningsjournal turns into the bookable
                            ' result collection.
                            colutskrift.Add(avi)
                        End If
                    Else

                        ' stegversion 1: every paid row, deposit invoices included, becomes an
                        ' ordinary payment-journal entry.
                        Dim avi As New ctrl_Betalning
                        avi.curravi = betalning.avi
                        summa = 0
                        avi.betaldatum = betalning.datum
                        avi.betalt = betalning.inbetalt
                        avi.anteckning = betalning.anteckning
                        avi.hob = betalning.avi.hyresobjekt

                        Dim betsätt As New cl_skapa.betalningssätt
                        betsätt.namn = betalning.betsätt
                        If betsätt.namn = "Bankgiro" Or betsätt.namn = "bg" Then
                            betsätt.namn = "Bankgiro"
                            betsätt.konto = depbokfkonto.BG
                        ElseIf betsätt.namn = "Bankgiro OCR" Or betsätt.namn = "bgocr" Then
                            betsätt.namn = "Bankgiro OCR"
                            betsätt.konto = depbokfkonto.bgocr
                        ElseIf betsätt.namn = "Plusgiro" Or betsätt.namn = "pg" Then
                            betsätt.namn = "Plusgiro"
                            betsätt.konto = depbokfkonto.PG
                        ElseIf betsätt.namn = "Plusgiro OCR" Or betsätt.namn = "pgocr" Then
                            betsätt.namn = "Plusgiro OCR"
                            betsätt.konto = depbokfkonto.pgocr
                        ElseIf betsätt.namn = "Autogiro" Or betsätt.namn = "ag" Then
                            betsätt.namn = "Autogiro"
                            betsätt.konto = depbokfkonto.BG
                        ElseIf betsätt.namn = "Kassa" Or betsätt.namn = "ka" Then
                            betsätt.namn = "Kassa"
                            betsätt.konto = depbokfkonto.KA
                        End If

                        If betsätt.konto = "" Then
                            betsätt = New cl_skapa.betalningssätt
                            betsätt.namn = betalning.avi.Betsätt
                            If betsätt.namn = "Bankgiro" Or betsätt.namn = "bg" Then
                                betsätt.namn = "Bankgiro"
                                betsätt.konto = depbokfkonto.BG
                            ElseIf betsätt.namn = "Bankgiro OCR" Or betsätt.namn = "bgocr" Then
                                betsätt.namn = "Bankgiro OCR"
                                betsätt.konto = depbokfkonto.bgocr
                            ElseIf betsätt.namn = "Plusgiro" Or betsätt.namn = "pg" Then
                                betsätt.namn = "Plusgiro"
                                betsätt.konto = depbokfkonto.PG
                            ElseIf betsätt.namn = "Plusgiro OCR" Or betsätt.namn = "pgocr" Then
                                betsätt.namn = "Plusgiro OCR"
                                betsätt.konto = depbokfkonto.pgocr
                            ElseIf betsätt.namn = "Autogiro" Or betsätt.namn = "ag" Then
                                betsätt.namn = "Autogiro"
                                betsätt.konto = depbokfkonto.BG
                            ElseIf betsätt.namn = "Kassa" Or betsätt.namn = "ka" Then
                                betsätt.namn = "Kassa"
                                betsätt.konto = depbokfkonto.KA
                            End If
                        End If

                        avi.betsätt = betsätt
                        avi.ångrad = False
                        avi.Harsamaviseradeavier = betalning.avi.harsamaviseradavier
                        avi.samavier = betalning.samavier
                        colutskrift.Add(avi)
                    End If


                End If
            End If
        Next
        ' The confirmation shows the count and total from the first loops, so deposit rows already
        ' written are included in both figures.
        If colutskrift.Count > 0 Then
            If progsetting.skrivjournalerdirekt = False Then
                ' Answering No here stops only the rent journal, the deposit journal, the late-fee
                ' rows and the reload. Deposit rows, receipts and Deposition dates written in the
                ' loop above are already saved. When only deposit invoices were paid, colutskrift
                ' is empty and no confirmation is shown at all.
                If MsgBox("Ni kommer nu utföra betalningar för" & vbNewLine & I & " avier med en total inbetald summa av " & Format(inbtotal, "##,##0") & " kronor." & vbNewLine & vbNewLine & "Är detta riktigt?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Inbetalningar") = MsgBoxResult.No Then
                    ' Exiting here also skips the reload. The list keeps its entered amounts,
                    ' except for deposit rows, whose inbetalt is already zero.
                    Exit Sub
                End If
            Else

                If MsgBox("Ni kommer nu utföra betalningar och skriva ut inbetalningsjournal för" & vbNewLine & I & _
                          " avier med en total inbetald summa av " & Format(inbtotal, "##,##0") & " kronor." & _
                          vbNewLine & vbNewLine & "Är detta riktigt?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Inbetalningar") _
                          = MsgBoxResult.No Then
                    Exit Sub
                End If

            End If
            ' The journal always uses the shared Database_bokfkonton, not the per-owner set chosen
            ' for each row above.
            ber = myAviseringclass.SkrivInbetalningsjournal(colutskrift, Database_bokfkonton, journalfil, depcoll, True)
        End If
        ' The deposit journal is written only when journals are written directly. Otherwise the
        ' deposit rows stay unjournalled.
        If depositionsutskrift.Count > 0 And progsetting.skrivjournalerdirekt Then
            ' A separate Avisering.Class1 writes the deposit journal. The exports below still go
            ' through myAviseringclass.
            Dim depinbjournal As New Avisering.Class1
            Dim journalnr As String = ""
            Dim bokförda As Boolean = False
            Dim errstr As String = ""
            Dim verknr As Long = 0
            Dim jfilnamn As String = ""

            depinbjournal.progsetting = progsetting
            depinbjournal.conn = connobj
            depinbjournal.progversion = System.Reflection.Assembly.GetExecutingAssembly.GetName().Version.ToString()
            ' The number comes from the payment-journal object, is handed to the deposit journal,
            ' and is used again with a D prefix for export and for stamping.
            journalnr = myAviseringclass.LastDepjournalnr
            depinbjournal.mykoder = Database_koder
            depinbjournal.ägarcoll = Database_ägarecoll
            depinbjournal.kontoplan = Database_kontoplan
            ' When the journal write returns False, nothing is exported and bokförda stays False,
            ' so no rows are stamped.
            If depinbjournal.SkrivDepositionsjournal(journalnr, jfilnamn, 0, True) Then
                Try
                    ' The first enabled target wins, in this order: Visma Administration, Visma
                    ' Business, Fortnox, then SIE. With none enabled, the journal counts as
                    ' booked.
                    If progsetting.koppling_vismaadministration Then
                        ' The export name is the journal number with a D prefix, so journal 57 is
                        ' exported as D57.
                        If myAviseringclass.SparaSIEData("D" & journalnr, progsetting.kst, progsetting.kostb, Nothing, 0, "") Then
                            myAviseringclass.VisaVismaAdminData(Database_ägarecoll, Database_kontoplan, 0)
                            bokförda = True
                        End If
                    ElseIf progsetting.koppling_vismabusiness Then
                        If myAviseringclass.SparaSIEData("D" & journalnr, progsetting.kst, progsetting.kostb, Nothing, 0, "") Then
                            myAviseringclass.VisaVismaData(Database_ägarecoll, Database_kontoplan, 0)
                            bokförda = True
                        End If
                    ElseIf progsetting.koppling_fortnox Then
                        If myAviseringclass.SparaSIEData("D" & journalnr, progsetting.kst, progsetting.kostb, Nothing, 0, "") Then
                            myAviseringclass.VisaFortnoxData(Database_ägarecoll, Database_kontoplan, 0)
                            bokförda = True
                        End If
                    ElseIf progsetting.AnvändSIE And progsetting.company <> "Solneren AB" Then
                        If myAviseringclass.SparaSIEData("D" & journalnr, progsetting.kst, progsetting.kostb, Nothing, 0, errstr) Then
                            bokförda = True
                        End If
                    Else
                        bokförda = True
                    End If
                Catch ex As Exception
                    ' An exception inside an export is only reported. bokförda keeps the value it
                    ' had when the error came.
                    MsgBox("Fel efter depositionsjournalen." & enter & ex.Message, MsgBoxStyle.Critical + vbOKOnly + vbDefaultButton1, "Fel")
                End Try
            End If

            ' bokföringskvitton is created only when a receipt template was chosen, so Nothing
            ' means no receipts were attempted.
            If bokföringskvitton IsNot Nothing Then
                If bokföringskvitton.Count > 0 Then
                    MsgBox("Klart!" & vbNewLine & vbNewLine & bokföringskvitton.Count & " kvitto(n) på " & _
                           "inbetalda depositioner är sparade och hittas under respektive 'dokumentflik'.", _
                           MsgBoxStyle.Information + vbOKOnly, "Depositionsjournal")
                Else
                    MsgBox("Klart!", MsgBoxStyle.Information + vbOKOnly, "Depositionsjournal")
                End If
            Else
                MsgBox("Klart!", MsgBoxStyle.Information + vbOKOnly, "Depositionsjournal")
            End If

            ' Journal number and file are stamped only when the export succeeded, or when no
            ' accounting target is configured. Otherwise the rows keep Journal 0. Errors on single
            ' rows are swallowed so that the other rows still get stamped.
            If bokförda = True Then
                ' Each journal object holds the depid of the ledger row written for it, so the
                ' stamp reaches exactly the rows from this run.
                For Each betalning As ctrl_Betalning In depositionsutskrift

                    Try
                        ' Quotes in the journal number and file name are doubled, so they stay
                        ' inside the SQL string literal.
                        connobj.Execute( _
                        "UPDATE Depositionsreskontra SET journal = '" & Replace(journalnr, "'", "''") & _
                        "' WHERE ([Deprad-ID] = " & betalning.depid & ")")
                        connobj.Execute( _
                        "UPDATE Depositionsreskontra SET journalfil = '" & Replace(jfilnamn, "'", "''") & _
                        "' WHERE ([Deprad-ID] = " & betalning.depid & ")")
                    Catch ex As Exception

                    End Try
                Next
            End If
        End If

        If ber IsNot Nothing Then
            If ber.Count > 0 Then
                ' journalfil is replaced by the id of the latest payment journal, which becomes
                ' the I-prefixed export name.
                journalfil = myAviseringclass.GetLastInbJournalID
                myAviseringclass.mykoder = Database_koder
                ' BetalaFleraAvi books every result in ber. It runs in both journal modes, but the
                ' cache update, message and export follow only in direct mode.
                If myAviseringclass.BetalaFleraAvi(ber, connobj, Database_bokfkonton) Then
                    If progsetting.skrivjournalerdirekt Then
                        Dim sökvag As String = ""

                        ' The cached invoice objects get the new remaining amount so that the list
                        ' shows it without a database read. The first non-empty journal path is
                        ' kept for the message.
                        For Each Resultat In ber
                            ' The cached invoice is fetched by id and gets the rest computed by
                            ' the booking.
                            API.API_Avier_GetObjektFromID(Resultat.avi.id, True).rest = Resultat.avi.rest
                            If sökvag = "" Then
                                sökvag = Resultat.journalfil
                            End If
                        Next
                        ' With AJIJval above 1, the completion message is not shown.
                        If progsetting.AJIJval > 1 Then
                        Else
                            MsgBox("Utförda inbetalningar är nu genomförda och inbetalningsjournalen" & vbNewLine & _
               "är sparad på följande sökväg:" & vbNewLine & vbNewLine & sökvag, _
                               MsgBoxStyle.Information, "Inbetalningar klara")
                        End If
                        ' For the payment journal the order is Visma Administration, then Fortnox,
                        ' then SIE. Fortnox and SIE both finish with VisaSIEData here.
                        If progsetting.koppling_vismaadministration Then

                            If myAviseringclass.SparaSIEData("I" & journalfil, progsetting.kst, progsetting.kostb, depcoll, 0, "") Then
                                myAviseringclass.VisaVismaAdminData(Database_ägarecoll, Database_kontoplan, 0)
                            End If
                        ElseIf progsetting.koppling_fortnox Then
                            myAviseringclass.progsetting = progsetting
                            If myAviseringclass.SparaSIEData("I" & journalfil, progsetting.kst, progsetting.kostb, depcoll, 0, "") Then
                                myAviseringclass.VisaSIEData(Database_ägarecoll, Database_kontoplan, 0)
                            End If
                        ElseIf progsetting.AnvändSIE Then
                            myAviseringclass.progsetting = progsetting
                            If myAviseringclass.SparaSIEData("I" & journalfil, progsetting.kst, progsetting.kostb, depcoll, 0, "") Then
                                myAviseringclass.VisaSIEData(Database_ägarecoll, Database_kontoplan, 0)
                            End If
                        End If
                    End If
                End If
            End If
        End If
        myAviseringclass = Nothing

        ' The late-fee step runs after the journals, so it uses the payment dates already booked.
        If progsetting.stegversion > 1 Then
            If coll1.Count > 0 Then
                ' coll1 may hold both rent and deposit invoices.
                For Each bet As betalning In coll1
                    ' Only one late-fee row is written per invoice. An existing row is left
                    ' unchanged.
                    sqlexp = "SELECT * FROM Dröjsmålsdebitering WHERE [Avi-ID] = " & bet.avi.id & ";"
                    Dim newRS As New ADODB.Recordset
                    newRS.Open(sqlexp, connobj, 2, 3)
                    If newRS.EOF Then
                        newRS.Close()
                        newRS = Nothing
                        sqlexp = "SELECT * FROM Dröjsmålsdebitering;"
                        newRS = New ADODB.Recordset
                        newRS.Open(sqlexp, connobj, 2, 3)
                        newRS.AddNew()
                        ' For a deposit invoice this stores the negated Deposition-ID, since its
                        ' avi.id was negated when read.
                        newRS.Fields("Avi-ID").Value = bet.avi.id
                        ' Dagar always counts from ffdatum, even when the candidate test used the
                        ' deferral date and grace days. The sign is dropped, so paid on day 20
                        ' against a due day of 1 gives 19.
                        newRS.Fields("Dagar").Value = DateDiff(DateInterval.Day, CDate(bet.avi.ffdatum), CDate(bet.datum))
                        If newRS.Fields("Dagar").Value < 0 Then
                            newRS.Fields("Dagar").Value = newRS.Fields("Dagar").Value * -1
                        End If
                        ' Rent rows have no entry in depbelopp and use inbetalt. A deposit paid
                        ' with 5000 has inbetalt 0 by now, so 0 plus 5000 is stored.
                        newRS.Fields("Belopp").Value = bet.inbetalt + If(depbelopp.ContainsKey(bet), depbelopp(bet), 0)
                        newRS.Update()
                    End If
                    newRS.Close()
                    newRS = Nothing
                Next
                ' The late-fee view is opened only when at least one candidate was collected.
                VisaDröjsmålsdebitering()
            End If
            ' The invoice list is reloaded from SQL Server only when that mode is on and a
            ' connection exists. Otherwise the local database is used.
            If progsetting.SQL And sqlconnobj IsNot Nothing Then
                LäsSQLAvier()
            Else
                ' Reloading rebuilds mybetcoll from the database, so every amount entered in the
                ' list is dropped and booked invoices show their new rest.
                LäsAvier()
            End If
            VisaAvier(False, False, False, "", 0, "")
            ' Redrawing of Grid1 is switched on only in this branch, after the list is rebuilt.
            Grid1.AutoRedraw = True
        Else
            ' At stegversion 1 the local reader is always used, whatever the SQL setting.
            LäsAvier()
            VisaAvier(False, False, False, "", 0, "")
        End If

    End Sub

End Class
