' Records the transfer of ownership shares in a rental object from its current owners to the
' buyers in nuvförsäljning, writing straight to the database through ADO recordsets on connobj.
' When the whole object is sold (säljandel 100), it first ends the current agreement, its rows and
' its items, removes its joint-notice links, and creates a new agreement for the buyers with
' members, a rent row and optionally copied items. It then writes one BRFTransaktioner row per
' selling owner and per buyer, and closes and reopens BRFÄgare periods. DateTimePicker2 dates the
' agreement change and DateTimePicker1 dates the ownership change. Last, a transfer fee can become
' an item on the buyer's new agreement (CheckBox3) or on the seller's old one (CheckBox4), the
' latter possibly through a supplementary notice.
Imports GrapeCity.ActiveReports.Export.Word.Section
Imports System.Security
Imports System.Security.Principal
Imports Aspose.Words

Partial Public Class frmÖverlåtelse
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs the whole save inside one Try, writing each row with its own Update as it goes, so the
    ''' steps run strictly in order: old agreement closed, new agreement created and its ID read,
    ''' members and rows attached to that ID, ownership written, caches re-read, fee handled. On any
    ''' exception the Catch closes whatever recordsets are open and shows the error text. On success
    ''' it shows a confirmation and closes the form. A No answer in one of the fee prompts leaves
    ''' the function early, after all ownership rows are already written.
    ''' </summary>
    Function Sparaöverlåtelse() As Boolean
        Dim sql As String = ""
        ' These recordsets are declared outside the Try so that the Catch can close whichever of
        ' them is still open when an error occurs.
        Dim recset, recset2 As ADODB.Recordset
        Dim recs3 As ADODB.Recordset = Nothing
        Dim conn As ADODB.Connection = connobj
        ' Stays 0 unless the whole object is sold and a new agreement is created; the later reload
        ' and the fee step test for 0 to fall back to the old agreement.
        Dim nyttavtalsid As Long
        ' Marks the first buyer: it is set to True just before the members are added and cleared
        ' after the first one, so only that buyer becomes the main person.
        Dim aktyes As Boolean = False
        ' The wait cursor is reset in the success path, in the Catch and again in the Finally, so
        ' any way out of the method restores it while the form still exists.
        Me.Cursor = Cursors.WaitCursor
        Try
            ' Only a full sale (säljandel exactly 100) replaces the agreement; a partial sale
            ' skips straight to the ownership section and leaves the existing agreement untouched.
            If nuvförsäljning.säljandel = 100 Then

                ' Ends the current agreement: it is flagged as terminated today and given an end
                ' date of the day before the new agreement starts.
                sql = "SELECT * FROM Avtal WHERE [Avtals-ID]=" & nuvförsäljning.avt.ID & ";"
                recset = New ADODB.Recordset
                recset.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If recset.EOF = False Then
                    ' The Uppsagt flag is stored as -1 here and as 0 on the new agreement below,
                    ' so these two values are what other code sees for terminated and not
                    ' terminated.
                    recset.Fields("Uppsagt").Value = -1
                    recset.Fields("Uppsagtdatum").Value = Now.ToShortDateString.ToString
                    recset.Fields("Tomdatum").Value = DateTimePicker2.Value.AddDays(-1).ToShortDateString.ToString
                    ' Falls back to 0 when no user is logged in; the same pattern is used for
                    ' every SkapadAv and SenastÄndradAv field in this method.
                    recset.Fields("SenastÄndradAv").Value = 0
                    If Not progsetting.CurrentUser Is Nothing Then recset.Fields("SenastÄndradAv").Value = progsetting.CurrentUser.ID
                    recset.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                    recset.Update()
                End If

                recset.Close()
                recset = Nothing
                '______________________________AVTALSRADER_______________________________________
                'Stänger avtalsraden

                sql = "SELECT * FROM Avtalsrader WHERE [Avtals-ID]=" & nuvförsäljning.avt.ID & " AND Tomdatum = '____-__-__';"
                ' Only rent rows with the open-end marker '____-__-__' as Tomdatum are touched;
                ' rows that already have an end date keep it.
                recset = New ADODB.Recordset
                recset.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                While recset.EOF = False
                    ' Dates are compared as short-date strings. A row starting after the transfer
                    ' date is removed completely. A row starting on or before that date is ended
                    ' the day before it, so the old agreement's rent never overlaps the new
                    ' agreement's first day.
                    If recset.Fields("Fromdatum").Value > DateTimePicker2.Value.ToShortDateString.ToString Then
                        recset.Delete(ADODB.AffectEnum.adAffectCurrent)
                    Else
                        recset.Fields("Tomdatum").Value = DateTimePicker2.Value.AddDays(-1).ToShortDateString.ToString
                        recset.Update()
                    End If
                    ' MoveNext is needed after both Delete and Update to advance past the current
                    ' row; without it the loop would not move on.
                    recset.MoveNext()
                End While

                recset.Close()
                recset = Nothing

                ' Items that are still open, or that end after the transfer date, are selected.
                ' The same rule then applies as for the rent rows: items starting later are
                ' deleted, and the others are ended the day before the transfer.
                sql = "SELECT * FROM Tillägg WHERE [Avtals-ID]=" & nuvförsäljning.avt.ID & " AND (Tomdatum = '____-__-__' or Tomdatum > '" & DateTimePicker2.Value.ToShortDateString.ToString & "');"
                recset = New ADODB.Recordset
                recset.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                While recset.EOF = False
                    If recset.Fields("Fromdatum").Value > DateTimePicker2.Value.ToShortDateString.ToString Then
                        recset.Delete(ADODB.AffectEnum.adAffectCurrent)
                    Else
                        recset.Fields("Tomdatum").Value = DateTimePicker2.Value.AddDays(-1).ToShortDateString.ToString
                        recset.Update()
                    End If
                    recset.MoveNext()
                End While
                recset.Close()
                recset = Nothing
                '____________________________Samaviserade avier ______________________________________________________

                sql = "SELECT * FROM Samaviserat WHERE [Avtals-ID1] = " & nuvförsäljning.avt.ID & " OR [Avtals-ID2] = " & nuvförsäljning.avt.ID & ";"
                ' Removes every joint-notice link in which the old agreement takes part, on either
                ' side, because that agreement stops being billed.
                recset = New ADODB.Recordset
                recset.Open(sql, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If recset.EOF = False Then
                    While recset.EOF = False
                        ' Deleting and then moving on row by row empties the selection; an empty
                        ' selection simply skips the loop.
                        recset.Delete(ADODB.AffectEnum.adAffectCurrent)
                        recset.MoveNext()
                    End While
                End If
                recset.Close()
                recset = Nothing

                '_______________________NY Hyresgäst och Avtal skapas________________________
                'Avtalet
                Dim avtalsnr As String
                ' Reads the highest existing agreement number by sorting descending and taking the
                ' first row; an empty Avtal table starts the numbering from "0".
                sql = "SELECT * FROM Avtal ORDER BY Avtalsnr DESC;"
                recset = New ADODB.Recordset
                recset.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If recset.EOF = False Then
                    avtalsnr = recset.Fields("Avtalsnr").Value
                Else
                    avtalsnr = "0"
                End If
                recset.Close()
                ' The string is converted to a number, incremented and stored back as text. A last
                ' Avtalsnr of "41" gives "42", and an empty table gives "1".
                avtalsnr = CLng(avtalsnr) + 1
                sql = "SELECT * FROM Avtal;"
                recset = New ADODB.Recordset
                recset.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' The new agreement copies the rental object, notice method, notice period,
                ' extension period, payment method and month count from the agreement being
                ' replaced.
                recset.AddNew()
                recset.Fields("Avtalsnr").Value = avtalsnr
                recset.Fields("Hyresobjekt-ID").Value = nuvförsäljning.avt.Hyresobjekt.HyresobjektID
                recset.Fields("Avisätt").Value = nuvförsäljning.avt.Avisätt.Namn
                ' The notice start is left open unless the active agreement's notice method covers
                ' six months or more; in that case it takes the old agreement's start date.
                recset.Fields("Aviserafrom").Value = "____-__-__"
                If AktivtAvtal.Avisätt.Månader >= 6 Then recset.Fields("Aviserafrom").Value = nuvförsäljning.avt.From
                ' The first buyer added to Medboende below becomes the main tenant, because this
                ' flag is still True when the member loop begins.
                aktyes = True

                recset.Fields("Text").Value = nuvförsäljning.avt.Hyresobjekt.Kategori.Namn
                ' The new agreement starts on the transfer date and is open-ended. Its amount is
                ' the rental object's current rent, with VAT and VAT rate set to zero.
                recset.Fields("Fromdatum").Value = DateTimePicker2.Value.ToShortDateString.ToString
                recset.Fields("Tomdatum").Value = "____-__-__"
                recset.Fields("Belopp").Value = nuvförsäljning.avt.Hyresobjekt.Hyra
                recset.Fields("Moms").Value = 0
                recset.Fields("Momssats").Value = 0
                recset.Fields("Uppsägningstid-ID").Value = nuvförsäljning.avt.Upps.ID
                recset.Fields("Förlängningstid-ID").Value = nuvförsäljning.avt.Förl.ID
                recset.Fields("Uppsagt").Value = 0
                recset.Fields("Uppsagtdatum").Value = "____-__-__"

                recset.Fields("Aviadress").Value = ""
                recset.Fields("Referens").Value = ""
                recset.Fields("solrania").Value = 0
                ' The payment method is copied as is. If the active agreement uses "ag", it is
                ' replaced by the program's default payment method mapped to a short code. A
                ' default that matches none of the four names leaves the copied "ag" in place.
                recset.Fields("bgpg").Value = nuvförsäljning.avt.Betsätt
                If AktivtAvtal.Betsätt = "ag" Then
                    If progsetting.defaultbetsätt = "Bankgiro OCR" Then
                        recset.Fields("bgpg").Value = "bgocr"
                    ElseIf progsetting.defaultbetsätt = "Bankgiro" Then
                        recset.Fields("bgpg").Value = "bg"
                    ElseIf progsetting.defaultbetsätt = "Plusgiro" Then
                        recset.Fields("bgpg").Value = "pg"
                    ElseIf progsetting.defaultbetsätt = "Plusgiro OCR" Then
                        recset.Fields("bgpg").Value = "pgocr"
                    End If
                End If
                recset.Fields("Månader").Value = nuvförsäljning.avt.månader

                ' E-invoice setup depends on the owner of the property having an e-invoice
                ' agreement number. For a payment method other than "ag" there are two routes. If
                ' the owner accepts tenants without their own number, the first buyer is used as
                ' long as that buyer does not get notices by e-mail. Otherwise the buyer must
                ' already have an e-invoice identity.
                If AktivtAvtal.Betsätt <> "ag" Then
                    If AktivtAvtal.Hyresobjekt.Fastighet.Ägare.bgcinvoice_avtalsbgnummer <> "" And AktivtAvtal.Hyresobjekt.Fastighet.Ägare.bgcinvoice_tamedhgutanbgnr = True And nuvförsäljning.köpare(0).hg.Skickaavipåepost = False Then
                        ' The in-memory active agreement is updated as well as the new row, so
                        ' later code that reads AktivtAvtal sees the e-invoice choice without
                        ' reloading.
                        AktivtAvtal.efhg = nuvförsäljning.köpare(0).hg
                        AktivtAvtal.betalamedefaktura = True
                        recset.Fields("EGHG").Value = nuvförsäljning.köpare(0).hg.hyresgästid
                        recset.Fields("betalamedefaktura").Value = True
                    ElseIf AktivtAvtal.Hyresobjekt.Fastighet.Ägare.bgcinvoice_avtalsbgnummer <> "" And AktivtAvtal.Hyresobjekt.Fastighet.Ägare.bgcinvoice_tamedhgutanbgnr = False Then
                        If nuvförsäljning.köpare(0).hg.bgcinvoice_efakturaidentitet <> "" Then
                            AktivtAvtal.betalamedefaktura = True
                            AktivtAvtal.efhg = nuvförsäljning.köpare(0).hg
                            recset.Fields("EGHG").Value = nuvförsäljning.köpare(0).hg.HyresgästID
                            recset.Fields("betalamedefaktura").Value = True
                        End If
                    End If
                Else
                    ' For "ag" agreements only the owner-accepts-tenants route applies; a buyer
                    ' with an e-invoice identity alone is not enough here.
                    If AktivtAvtal.Hyresobjekt.Fastighet.Ägare.bgcinvoice_avtalsbgnummer <> "" And AktivtAvtal.Hyresobjekt.Fastighet.Ägare.bgcinvoice_tamedhgutanbgnr = True And nuvförsäljning.köpare(0).hg.Skickaavipåepost = False Then
                        AktivtAvtal.betalamedefaktura = True
                        AktivtAvtal.efhg = nuvförsäljning.köpare(0).hg
                        recset.Fields("EGHG").Value = nuvförsäljning.köpare(0).hg.hyresgästid
                        recset.Fields("betalamedefaktura").Value = True
                    End If
                End If
                ' The creation and last-change stamps are the current short date and short time
                ' joined with a space, the same text format used for every timestamp this method
                ' writes.
                recset.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                recset.Fields("SkapadAv").Value = 0
                If Not progsetting.CurrentUser Is Nothing Then recset.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                recset.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                recset.Fields("SenastÄndradAv").Value = 0
                If Not progsetting.CurrentUser Is Nothing Then recset.Fields("SenastÄndradAv").Value = progsetting.CurrentUser.ID
                ' The identity query runs right after this insert, before any other row is added
                ' on the same connection, so it returns this agreement's ID and not a member's or
                ' a rent row's.
                recset.Update()
                ' The new Avtals-ID is read as the connection's last identity.
                nyttavtalsid = conn.Execute("SELECT @@IDENTITY").Fields(0).Value
                recset.Close()
                recset = Nothing

                ' Stays 0 if the buyer collection is empty; the agreement's Hyresgäst-ID is then
                ' written as 0.
                Dim huvudhyresgästid As Long = 0
                '_________________Hyresgäst och medboende lägga till
                sql = "SELECT * FROM Medboende;"
                recset2 = New ADODB.Recordset
                recset2.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


                ' Every buyer, including one who buys no share, becomes a member of the new
                ' agreement. Only the first buyer in collection order gets Huvudperson 1 and PåAvi
                ' 1.
                For Each köpare As cl_brf.köpare In nuvförsäljning.köpare
                    recset2.AddNew()
                    recset2.Fields("Avtals-ID").Value = nyttavtalsid
                    recset2.Fields("Hyresgäst-ID").Value = köpare.hg.HyresgästID
                    recset2.Fields("Huvudperson").Value = 0
                    If aktyes = True Then
                        huvudhyresgästid = köpare.hg.HyresgästID
                        recset2.Fields("Huvudperson").Value = 1
                        recset2.Fields("PåAvi").Value = 1
                        aktyes = False
                    End If
                    recset2.Update()
                Next

                recset2.Close()
                recset2 = Nothing

                ' Sets the agreement's main tenant only after the members exist, since
                ' huvudhyresgästid is only known once the loop has picked the first buyer.
                conn.Execute("UPDATE Avtal SET [Hyresgäst-ID]=" & huvudhyresgästid & " WHERE [Avtals-ID]=" & nyttavtalsid)

                sql = "SELECT * FROM Avtalsrader;"

                recset = New ADODB.Recordset
                recset.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


                ' Gives the new agreement one open-ended rent row from the transfer date, with the
                ' same amount as the agreement record.
                recset.AddNew()
                recset.Fields("Avtals-ID").Value = nyttavtalsid
                recset.Fields("Fromdatum").Value = DateTimePicker2.Value.ToShortDateString.ToString
                recset.Fields("Tomdatum").Value = "____-__-__"
                recset.Fields("Textpåavi").Value = ""
                recset.Fields("Belopp").Value = nuvförsäljning.avt.Hyresobjekt.Hyra
                recset.Fields("Moms").Value = 0
                recset.Fields("Momssats").Value = 0
                recset.Fields("Nytt-ID").Value = 0
                recset.Update()
                recset.Close()
                ' Numbers the copied items 1, 2, 3 and so on in the order they are copied, through
                ' the Ordningstal field.
                Dim tilläggsnr As Integer = 0

                ' Copying items to the new agreement is optional and is controlled by CheckBox6;
                ' the old agreement's items were already ended or deleted above.
                If CheckBox6.Checked = True Then
                    sql = "SELECT * FROM Tillägg;"

                    recset = New ADODB.Recordset
                    recset.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                    For Each nyttill As cl_skapa.tillägg In nuvförsäljning.avt.Tillägg
                        ' Only items whose end date comes after the transfer date are considered,
                        ' compared as short-date text.
                        If nyttill.Tom > DateTimePicker2.Value.ToShortDateString Then
                            ' And binds tighter than Or, so an item qualifies if it has already
                            ' started by the transfer date, or, when CheckBox7 is enabled and
                            ' ticked, if it starts later.
                            If nyttill.From <= DateTimePicker2.Value.ToShortDateString Or CheckBox7.Enabled = True And CheckBox7.Checked = True Then
                                tilläggsnr = tilläggsnr + 1
                                recset.AddNew()
                                recset.Fields("Avtals-ID").Value = nyttavtalsid
                                recset.Fields("Kod-ID").Value = nyttill.Kod.KodID
                                recset.Fields("Text").Value = nyttill.Text
                                recset.Fields("Konto").Value = nyttill.Kod.konto
                                recset.Fields("Belopp").Value = nyttill.Belopp
                                ' Each copied item restarts on the transfer date but keeps its
                                ' original end date. An item running from before the transfer is
                                ' therefore split: the old agreement keeps the part up to the day
                                ' before, and the new agreement gets the rest.
                                recset.Fields("Fromdatum").Value = DateTimePicker2.Value.ToShortDateString.ToString
                                recset.Fields("Tomdatum").Value = nyttill.Tom
                                recset.Fields("Momssats").Value = nyttill.Procent
                                recset.Fields("Ordningstal").Value = tilläggsnr
                                recset.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                                recset.Fields("Nytt-ID").Value = 0
                                recset.Fields("Engångsbelopp").Value = nyttill.engång
                                recset.Fields("Månad").Value = 0
                                recset.Fields("Låstav").Value = 0
                                recset.Fields("Textpåavi").Value = nyttill.avitext
                                recset.Fields("årmånad").Value = nyttill.årmånad
                                recset.Fields("SkapadAv").Value = 0
                                If Not progsetting.CurrentUser Is Nothing Then recset.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                                recset.Fields("period").Value = nyttill.period
                                recset.Fields("SenastÄndradAv").Value = 0
                                If Not progsetting.CurrentUser Is Nothing Then recset.Fields("SenastÄndradAv").Value = progsetting.CurrentUser.ID
                                recset.Fields("dmrtext").Value = nyttill.dmrtext
                                recset.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                                recset.Update()
                            End If
                        End If
                    Next

                    recset.Close()
                    recset = Nothing
                End If

            End If

            '_________________Ägarbyte_________________________________________________
            'Nuvarande säljarens hyresandel stängs
            sql = "SELECT * FROM BRFTransaktioner;"
            ' This BRFTransaktioner recordset stays open through both the seller loop and the
            ' buyer loop, and is closed only after the buyers are written.
            recset = New ADODB.Recordset
            recset.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' Goes through every owner of the rental object, whether or not they sell, because
            ' each current ownership period is closed and reopened at the transfer date.
            For Each säljare As cl_brf.ägare In nuvförsäljning.ho.ägare

                ' Only owners whose period is still open ('____-__-__') are processed; owners with
                ' ended periods are history and are skipped.
                If säljare.tom = "____-__-__" Then
                    If säljare.säljandel > 0 Then

                        ' A seller gets a transaction row with Köpare-ID 0; the buyers get their
                        ' own rows with Säljare-ID unset in the loop further down.
                        recset.AddNew()
                        recset.Fields("Hyresobjekt-ID").Value = nuvförsäljning.ho.HyresobjektID
                        recset.Fields("Säljare-ID").Value = säljare.hg.HyresgästID
                        recset.Fields("Köpare-ID").Value = 0
                        ' Ownership changes use DateTimePicker1, while the agreement change above
                        ' uses DateTimePicker2, so the two dates can differ.
                        recset.Fields("Datum").Value = DateTimePicker1.Value.ToShortDateString.ToString
                        recset.Fields("Arv").Value = CheckBox1.Checked
                        recset.Fields("Andel").Value = säljare.säljandel
                        ' The sale price is shared out by the seller's part of the total share
                        ' sold, rounded half up by adding 0.5 and truncating. A seller of 25 out
                        ' of 100 on a price of 1,000,002 gets 250,000.5 + 0.5, which truncates to
                        ' 250,001.
                        recset.Fields("Belopp").Value = Fix(((säljare.säljandel) / nuvförsäljning.säljandel) * nuvförsäljning.säljpris + 0.5)

                        recset.Fields("Upplavgift").Value = nuvförsäljning.avgift

                        recset.Fields("avgift_debiteras_köparen").Value = False
                        recset.Fields("avgift_debiteras_säljaren").Value = False

                        ' The fee goes to the buyer when CheckBox3 is ticked and to the seller
                        ' when CheckBox4 is ticked. If both are ticked the buyer wins, and with a
                        ' zero fee both flags stay False.
                        If CheckBox3.Checked = True And nuvförsäljning.avgift > 0 Then
                            recset.Fields("avgift_debiteras_köparen").Value = True
                        ElseIf CheckBox4.Checked = True And nuvförsäljning.avgift > 0 Then
                            recset.Fields("avgift_debiteras_säljaren").Value = True
                        End If

                        recset.Fields("Skapadnär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                        recset.Fields("Skapadav").Value = 0
                        If Not progsetting.CurrentUser Is Nothing Then recset.Fields("Skapadav").Value = progsetting.CurrentUser.ID
                        recset.Fields("Låstav").Value = 0
                        recset.Update()


                        '____________________________________________________________________________
                        'Säljarens hyrsandel stängs och ev restandel skrivs till nuvarande datum,
                        sql = "SELECT * FROM BRFÄgare WHERE [Hyresobjekt-ID]=" & nuvförsäljning.ho.HyresobjektID & " AND [Hyresgäst-ID]=" & säljare.hg.HyresgästID & " AND [Tom]='____-__-__';"
                        ' Ends the seller's open ownership period the day before the ownership
                        ' date, so the remainder row added next can start on that date without
                        ' overlap.
                        recset2 = New ADODB.Recordset
                        recset2.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If recset2.EOF = False Then
                            recset2.Fields("Tom").Value = DateTimePicker1.Value.AddDays(-1).ToShortDateString.ToString
                            recset2.Update()
                        End If

                        recset2.Close()
                        recset2 = Nothing
                        ' A seller who keeps part of the share gets a new open period holding the
                        ' remainder. Owning 50 and selling 20 leaves a new row with Andel 30 from
                        ' the ownership date.
                        If säljare.säljandel < säljare.andel Then
                            sql = "SELECT * FROM BRFÄgare;"
                            recset2 = New ADODB.Recordset
                            recset2.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                            recset2.AddNew()
                            recset2.Fields("Hyresobjekt-ID").Value = nuvförsäljning.ho.HyresobjektID
                            recset2.Fields("Hyresgäst-ID").Value = säljare.hg.HyresgästID
                            recset2.Fields("Andel").Value = säljare.andel - säljare.säljandel
                            recset2.Fields("From").Value = DateTimePicker1.Value.ToShortDateString.ToString
                            recset2.Fields("Tom").Value = "____-__-__"
                            recset2.Fields("Skapadnär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                            recset2.Fields("Skapadav").Value = 0
                            If Not progsetting.CurrentUser Is Nothing Then recset2.Fields("Skapadav").Value = progsetting.CurrentUser.ID
                            recset2.Fields("Låstav").Value = 0
                            recset2.Update()
                            recset2.Close()
                            recset2 = Nothing
                        End If

                    Else

                        '____________________________________________________________________________
                        'Säljarens hyrsandel stängs och ev restandel skrivs till nuvarande datum,
                        sql = "SELECT * FROM BRFÄgare WHERE [Hyresobjekt-ID]=" & nuvförsäljning.ho.HyresobjektID & " AND [Hyresgäst-ID]=" & säljare.hg.HyresgästID & " AND [Tom]='____-__-__';"
                        ' An owner who sells nothing still has the open period ended and a new one
                        ' started with the full share on the ownership date, so every current
                        ' owner's period begins on the same date.
                        recset2 = New ADODB.Recordset
                        recset2.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If recset2.EOF = False Then
                            recset2.Fields("Tom").Value = DateTimePicker1.Value.AddDays(-1).ToShortDateString.ToString
                            recset2.Update()
                        End If
                        recset2.Close()
                        recset2 = Nothing


                        sql = "SELECT * FROM BRFÄgare;"
                        recset2 = New ADODB.Recordset
                        recset2.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                        recset2.AddNew()
                        recset2.Fields("Hyresobjekt-ID").Value = nuvförsäljning.ho.HyresobjektID
                        recset2.Fields("Hyresgäst-ID").Value = säljare.hg.HyresgästID
                        recset2.Fields("Andel").Value = säljare.andel
                        recset2.Fields("From").Value = DateTimePicker1.Value.ToShortDateString.ToString
                        recset2.Fields("Tom").Value = "____-__-__"
                        recset2.Fields("Skapadnär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                        recset2.Fields("Skapadav").Value = 0
                        If Not progsetting.CurrentUser Is Nothing Then recset2.Fields("Skapadav").Value = progsetting.CurrentUser.ID
                        recset2.Fields("Låstav").Value = 0
                        recset2.Update()
                        recset2.Close()
                        recset2 = Nothing
                    End If
                End If
            Next


            'Köparen kommer till BRFÄgare, Avisummorna och Säljarens sparas ut
            Dim köp As cl_brf.köpare
            ' Holds the share a buyer already has in a row starting on the ownership date. It is
            ' reset to 0 for each buyer.
            Dim andel As Double = 0

            sql = "SELECT * FROM BRFÄgare;"
            ' This BRFÄgare recordset collects new buyer rows; recs3 is used separately to find an
            ' existing row for the same buyer.
            recset2 = New ADODB.Recordset
            recset2.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            For Each köp In nuvförsäljning.köpare
                ' Buyers with no share bought (köperandel 0) are members of the new agreement but
                ' get no ownership or transaction rows.
                If köp.köperandel > 0 Then
                    andel = 0
                    ' Looks for a row for this buyer that starts on the ownership date. Such a row
                    ' exists when the buyer is also a current owner whose period was just reopened
                    ' above, or when the same person is listed twice as a buyer.
                    sql = "SELECT * FROM BRFÄgare WHERE [Hyresobjekt-ID]=" & nuvförsäljning.ho.HyresobjektID & " AND [Hyresgäst-ID]=" & köp.hg.HyresgästID & " AND [From] = '" & DateTimePicker1.Value.ToShortDateString.ToString & "';"
                    recs3 = New ADODB.Recordset
                    recs3.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If recs3.EOF = False Then
                        andel = recs3.Fields("Andel").Value
                        ' The bought share is added to that row instead of creating a second open
                        ' period. An owner who kept 30 and buys 10 ends up with a single row of
                        ' 40.
                        recs3.Fields("Andel").Value = recs3.Fields("Andel").Value + köp.köperandel
                        recs3.Update()
                    Else
                        recset2.AddNew()
                        recset2.Fields("Hyresobjekt-ID").Value = nuvförsäljning.ho.HyresobjektID
                        recset2.Fields("Hyresgäst-ID").Value = köp.hg.HyresgästID
                        ' andel is always 0 on this path, because it is set only when an existing
                        ' row is found, so the new row holds just the bought share.
                        recset2.Fields("Andel").Value = andel + köp.köperandel
                        recset2.Fields("From").Value = DateTimePicker1.Value.ToShortDateString.ToString
                        recset2.Fields("Tom").Value = "____-__-__"
                        recset2.Fields("Skapadnär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                        recset2.Fields("Skapadav").Value = 0
                        If Not progsetting.CurrentUser Is Nothing Then recset2.Fields("Skapadav").Value = progsetting.CurrentUser.ID
                        recset2.Fields("Låstav").Value = 0
                        recset2.Update()
                    End If

                    recs3.Close()
                    recs3 = Nothing
                    ' Each buyer also gets a transaction row on the recordset still open from the
                    ' seller loop, with Säljare-ID left unset and the purchase amount split by
                    ' share.
                    recset.AddNew()
                    recset.Fields("Hyresobjekt-ID").Value = nuvförsäljning.ho.HyresobjektID
                    recset.Fields("Köpare-ID").Value = köp.hg.HyresgästID
                    recset.Fields("Datum").Value = DateTimePicker1.Value.ToShortDateString.ToString
                    recset.Fields("Arv").Value = CheckBox1.Checked
                    recset.Fields("Andel").Value = köp.köperandel
                    ' The same half-up split as for sellers, using the share bought: 50 out of 100
                    ' on a price of 999,999 gives 499,999.5 + 0.5, which truncates to 500,000.
                    recset.Fields("Belopp").Value = Fix(((köp.köperandel) / nuvförsäljning.säljandel) * nuvförsäljning.säljpris + 0.5)
                    recset.Fields("Upplavgift").Value = nuvförsäljning.avgift
                    recset.Fields("Skapadnär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                    recset.Fields("Skapadav").Value = 0
                    If Not progsetting.CurrentUser Is Nothing Then recset.Fields("Skapadav").Value = progsetting.CurrentUser.ID
                    recset.Fields("Låstav").Value = 0
                    recset.Update()
                End If
            Next
            recset2.Close()
            recset2 = Nothing
            '_____________Uppdatera modulens variabler

            recset.Close()
            ' Runs after every ownership and agreement write, so the data read here includes the
            ' rows just saved. The old agreement is always read again; the new one only if it was
            ' created.
            recset = Nothing
            LäsAvtal(nuvförsäljning.avt.ID)
            If nyttavtalsid > 0 Then LäsAvtal(nyttavtalsid)
            Läsbrfägare(nuvförsäljning.ho.HyresobjektID)

            '_______________Överlåtelseavgift debiteras?_________________________________

            If CheckBox3.Checked = True And nuvförsäljning.avgift > 0 Then
                ' Buyer-paid fee: the fee becomes a one-off item on the first notice of the new
                ' agreement. It falls back to the old agreement when no new one was created, which
                ' is the case for a partial sale.
                MsgBox("Ni valde att lägga överlåtelseavgiften på första avin." & nl & "Ni kommer nu få skapa ett tillägg på avtalet avseende avgiften.", MsgBoxStyle.Information, "Överlåtelseavgift på avin")
                Dim tillägg As cl_skapa.tillägg
                Dim skapa As New cl_skapa.Class1
                Dim aktavt As cl_skapa.avtal = Database_avtalcoll.GetObjektFromID(nyttavtalsid)

                Dim fromdatum As String = ""

                Dim maxförsta As String = ""
                ' With a partial sale nyttavtalsid is still 0 at this point, so the fee item is
                ' attached to the existing agreement instead.
                If nyttavtalsid = 0 Then nyttavtalsid = nuvförsäljning.avt.ID
                aktavt = Database_avtalcoll.GetObjektFromID(nyttavtalsid)
                ' Finds the latest end date among the old agreement's notices that are not
                ' reversed (Backad 0). The first fee period must start after anything already
                ' billed.
                sql = "SELECT Avier.[Avtals-ID], Max(Avier.Tom) AS MaxförFrom, Avier.Backad"
                sql = sql & " FROM Avier GROUP BY Avier.[Avtals-ID], Avier.Backad"
                sql = sql & " HAVING (((Avier.[Avtals-ID])=" & nuvförsäljning.avt.ID & ") AND ((Avier.Backad)=0));"
                recset2 = New ADODB.Recordset
                recset2.Open(sql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' Every path that does not produce a valid date leaves maxförsta empty: no rows, a
                ' null maximum, or a value that IsDate rejects. An empty value means nothing has
                ' been billed yet.
                If recset2.EOF = False Then
                    If recset2.Fields("MaxförFrom").Value IsNot DBNull.Value Then
                        If IsDate(recset2.Fields("MaxförFrom").Value) = True Then
                            maxförsta = recset2.Fields("MaxförFrom").Value
                        Else
                            maxförsta = ""
                        End If
                    Else
                        maxförsta = ""
                    End If
                Else
                    maxförsta = ""
                End If
                recset2.Close()
                recset2 = Nothing
                ' The date set tells Add_Tillägg which period the item should cover; the
                ' provisional end date is one month after the agreement start, minus one day.
                Dim avdat As New cl_skapa.Avtalsdatum
                avdat.avtal = aktavt
                avdat.AviFrom = ""
                avdat.AvtalFrom = aktavt.From
                avdat.AvtalTom = CDate(aktavt.From).AddMonths(1).AddDays(-1).ToShortDateString
                If avdat.AvtalTom = "____-__-__" Then
                    avdat.AvtalTom = "9998-12-31"
                End If
                ' The fee period starts on the agreement start by default and is then moved to a
                ' billable month start below.
                fromdatum = aktavt.From
                If maxförsta <> "" Then
                    ' The day after the last billed period is used only if it falls after the
                    ' agreement start. Otherwise, and also when nothing is billed, the start is
                    ' moved to a month boundary.
                    maxförsta = CDate(maxförsta).AddDays(1).ToShortDateString
                    If maxförsta > aktavt.From Then
                        fromdatum = maxförsta
                    Else
                        ' Day-of-month is read from characters 8 and 9 of the date text, which
                        ' relies on short dates laid out as year-month-day. A start on the 15th
                        ' becomes the 1st of the following month, while a start on the 1st is
                        ' kept.
                        If aktavt.From.Substring(8, 2) <> "01" Then
                            fromdatum = CDate(aktavt.From).AddMonths(1).ToShortDateString
                            fromdatum = fromdatum.Substring(0, 8) & "01"

                        End If
                    End If

                Else
                    If aktavt.From.Substring(8, 2) <> "01" Then
                        fromdatum = CDate(aktavt.From).AddMonths(1).ToShortDateString
                        fromdatum = fromdatum.Substring(0, 8) & "01"
                    End If
                End If

                ' The fee covers exactly one month from the chosen start. A start on the 1st gives
                ' an end on the last day of that same month.
                avdat.AvtalFrom = fromdatum
                avdat.AvtalTom = CDate(avdat.AvtalFrom).AddMonths(1).AddDays(-1).ToShortDateString

                ' The item builder is given the connection, settings, code collection and owner
                ' collection before Add_Tillägg is called.
                skapa.Conn = connobj
                skapa.progsetting = progsetting
                skapa.kodercoll = Database_koder
                skapa.ägcol = Database_ägarecoll

                ' With the program's own chart of accounts, the property owner is passed so that
                ' the item can use that owner's accounts; otherwise Nothing is passed.
                If progsetting.egenkontoplan = True Then
                    tillägg = skapa.Add_Tillägg(fromdatum, avdat, nuvförsäljning.avgift, False, "", "", aktavt.Hyresobjekt.Fastighet.Ägare, 1)
                Else
                    tillägg = skapa.Add_Tillägg(fromdatum, avdat, nuvförsäljning.avgift, False, "", "", Nothing, 1)

                End If

                ' A Nothing result skips all the saving below, so no fee item is written.
                If tillägg Is Nothing = False Then
                    ' Dates are compared as text. The open marker and "9998-12-31" count as no end
                    ' date, so only a real end date later than the agreement's triggers the
                    ' question, and answering No leaves the method with everything above already
                    ' saved.
                    If tillägg.Tom <> "____-__-__" And tillägg.Tom <> "9998-12-31" And tillägg.Tom > aktavt.Tom Then
                        If MsgBox("Tilläggets t.o.m. datum sträcker sig längre än avtalets." & nl & nl & "Är detta riktigt?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Skapa tillägg") = MsgBoxResult.No Then Exit Function
                    End If

                    Läskoder()
                    tillägg.engång = True
                    ' Marks the item as a one-off and stores a twelfth of the built amount,
                    ' rounded half up. A built amount of 1000 becomes 83.33 + 0.5, which truncates
                    ' to 83.
                    tillägg.Belopp = Fix(tillägg.Belopp / 12 + 0.5)
                    tillägg.årmånad = False
                    ' Creates the in-memory item collection when the agreement has none, so that
                    ' Add does not fail on Nothing.
                    If aktavt.Tillägg Is Nothing Then aktavt.Tillägg = New cl_skapa.TilläggCollection

                    aktavt.Tillägg.Add(tillägg)

                    ' The new item is ordered after the agreement's existing items: the highest
                    ' Ordningstal plus one, or 1 when the agreement has no items.
                    Dim ordningstal As Integer = 0

                    sql = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & aktavt.ID & " ORDER BY Ordningstal DESC;"
                    recset = New ADODB.Recordset
                    recset.Open(sql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If recset.EOF = False Then
                        ordningstal = recset.Fields("Ordningstal").Value
                    End If
                    recset.Close()
                    recset = Nothing
                    ordningstal = ordningstal + 1

                    sql = "SELECT * FROM Tillägg;"
                    recset = New ADODB.Recordset
                    recset.Open(sql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    recset.AddNew()
                    recset.Fields("Avtals-ID").Value = aktavt.ID
                    recset.Fields("Text").Value = tillägg.Text
                    recset.Fields("Textpåavi").Value = tillägg.avitext
                    recset.Fields("Kod-ID").Value = tillägg.Kod.KodID
                    recset.Fields("Konto").Value = tillägg.Kod.konto
                    recset.Fields("Belopp").Value = tillägg.Belopp
                    recset.Fields("Fromdatum").Value = tillägg.From
                    recset.Fields("Tomdatum").Value = tillägg.Tom
                    recset.Fields("Momssats").Value = tillägg.Procent
                    recset.Fields("Period").Value = aktavt.månader
                    recset.Fields("Engångsbelopp").Value = tillägg.engång
                    recset.Fields("Ordningstal").Value = ordningstal
                    recset.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                    recset.Fields("SkapadAv").Value = 0
                    If Not progsetting.CurrentUser Is Nothing Then recset.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                    ' statligtstöd is first set to 0 and then to the item's value, with any error
                    ' swallowed. The row is still written even when the field or the value cannot
                    ' be set.
                    Try
                        recset.Fields("statligtstöd").Value = 0
                        recset.Fields("statligtstöd").Value = tillägg.statligtstöd
                    Catch ex As Exception

                    End Try
                    recset.Update()

                    recset.Close()
                    recset = Nothing

                End If
            ElseIf CheckBox4.Checked = True And nuvförsäljning.avgift > 0 Then
                ' Seller-paid fee: the item goes on the old agreement, either in a period still
                ' left to bill or, failing that, through a supplementary notice.
                Dim avierfinns As Boolean
                Dim aktmaxavi As String
                Dim begin As Boolean
                Dim tilltäckterforsta As Boolean
                MsgBox("Ni valde att lägga överlåtelseavgiften på säljaren." & nl & "Ni kommer nu få skapa ett tillägg på avtalet avseende avgiften.", MsgBoxStyle.Information, "Överlåtelseavgift på avin")
                Dim tillägg As cl_skapa.tillägg
                Dim skapa As New cl_skapa.Class1
                Dim aktavt As cl_skapa.avtal = Database_avtalcoll.GetObjektFromID(nuvförsäljning.avt.ID)
                Dim aktavisaknas As Boolean = False
                ' aktmaxavi is the notice date that Förstaavidatum returns for the old agreement,
                ' and it is used as the start of the fee period.
                aktmaxavi = aktavt.Förstaavidatum(connobj)
                avierfinns = False
                tilltäckterforsta = False
                begin = False
                Dim avdat As New cl_skapa.Avtalsdatum
                ' The date set here refers to the sale's agreement object, while the item itself
                ' is later attached to aktavt, which is reloaded for the same ID.
                avdat.avtal = nuvförsäljning.avt
                avdat.AviFrom = ""
                avdat.AvtalFrom = aktavt.From
                avdat.AviFrom = aktmaxavi
                avdat.AvtalTom = aktavt.Tom
                If avdat.AvtalTom = "____-__-__" Then
                    avdat.AvtalTom = "9998-12-31"
                End If
                ' Only checks whether the old agreement has any notices that are not reversed; the
                ' rows themselves are not used.
                sql = "SELECT * FROM Avier WHERE [Avtals-ID] = " & nuvförsäljning.avt.ID & " AND Backad = 0 ORDER BY Avier.[From];"
                recset = New ADODB.Recordset
                recset.Open(sql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If recset.EOF = False Then
                    avierfinns = True
                End If
                recset.Close()
                recset = Nothing
                ' If the notice date is before the old agreement's last day (the day before
                ' DateTimePicker2), there is still a period to put the fee in. Both values are
                ' compared as short-date text.
                If aktmaxavi < DateTimePicker2.Value.AddDays(-1).ToShortDateString Then
                    tilltäckterforsta = True
                    Try
                        ' When the agreement does not end on a month's last day (the next day is
                        ' not the 1st), the fee cannot go in a normal period. The code then
                        ' switches to the supplementary-notice route. A date error here is
                        ' swallowed and leaves the normal route chosen.
                        If CDate(avdat.AvtalTom).AddDays(1).ToShortDateString.Substring(8, 2) <> "01" Then
                            begin = True
                            tilltäckterforsta = False
                            aktavisaknas = True
                        End If
                    Catch ex As Exception

                    End Try
                ElseIf avierfinns = True Then
                    ' No billable period is left but notices exist, so only a supplementary notice
                    ' can carry the fee.
                    begin = True
                End If

                ' The normal route mirrors the buyer branch, but the item starts at aktmaxavi and
                ' keeps the amount Add_Tillägg built, without the one-off flag or division by 12.
                If tilltäckterforsta = True Then

                    skapa.Conn = connobj
                    skapa.progsetting = progsetting
                    skapa.kodercoll = Database_koder
                    skapa.ägcol = Database_ägarecoll

                    If progsetting.egenkontoplan = True Then
                        tillägg = skapa.Add_Tillägg(aktmaxavi, avdat, nuvförsäljning.avgift, False, "", "", aktavt.Hyresobjekt.Fastighet.Ägare, 1)
                    Else
                        tillägg = skapa.Add_Tillägg(aktmaxavi, avdat, nuvförsäljning.avgift, False, "", "", Nothing, 1)

                    End If

                    ' As in the buyer branch, a Nothing item writes nothing, and declining the
                    ' end-date question leaves the method.
                    If tillägg Is Nothing = False Then
                        If tillägg.Tom <> "____-__-__" And tillägg.Tom <> "9998-12-31" And tillägg.Tom > aktavt.Tom Then
                            If MsgBox("Tilläggets t.o.m. datum sträcker sig längre än avtalets." & nl & nl & "Är detta riktigt?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Skapa tillägg") = MsgBoxResult.No Then Exit Function
                        End If

                        Läskoder()

                        ' The item gets the next Ordningstal on the old agreement, computed the
                        ' same way as in the buyer branch: highest existing plus one, or 1.
                        If aktavt.Tillägg Is Nothing Then aktavt.Tillägg = New cl_skapa.TilläggCollection

                        aktavt.Tillägg.Add(tillägg)

                        Dim ordningstal As Integer = 0

                        sql = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & aktavt.ID & " ORDER BY Ordningstal DESC;"
                        recset = New ADODB.Recordset
                        recset.Open(sql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If recset.EOF = False Then
                            ordningstal = recset.Fields("Ordningstal").Value
                        End If
                        recset.Close()
                        recset = Nothing
                        ordningstal = ordningstal + 1

                        sql = "SELECT * FROM Tillägg;"
                        recset = New ADODB.Recordset
                        recset.Open(sql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        recset.AddNew()
                        recset.Fields("Avtals-ID").Value = aktavt.ID
                        recset.Fields("Text").Value = tillägg.Text
                        recset.Fields("Textpåavi").Value = tillägg.avitext
                        recset.Fields("Kod-ID").Value = tillägg.Kod.KodID
                        recset.Fields("Konto").Value = tillägg.Kod.konto
                        recset.Fields("Belopp").Value = tillägg.Belopp
                        recset.Fields("Fromdatum").Value = tillägg.From
                        recset.Fields("Tomdatum").Value = tillägg.Tom
                        recset.Fields("Momssats").Value = tillägg.Procent
                        recset.Fields("Period").Value = aktavt.månader
                        recset.Fields("Ordningstal").Value = ordningstal
                        recset.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                        recset.Fields("SkapadAv").Value = 0
                        If Not progsetting.CurrentUser Is Nothing Then recset.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                        Try
                            recset.Fields("statligtstöd").Value = 0
                            recset.Fields("statligtstöd").Value = tillägg.statligtstöd
                        Catch ex As Exception

                        End Try
                        recset.Update()

                        recset.Close()
                        recset = Nothing

                    End If
                ElseIf begin And progsetting.stegversion = 1 Then
                    ' When stegversion is 1, supplementary notices are not offered, so the user is
                    ' only told that no billable period is left.
                    MsgBox("Det går inte skapa ett tillägg, då det inte finns någon aviseringsbar period kvar.", MsgBoxStyle.Exclamation, "Skapa tillägg")
                ElseIf begin And progsetting.stegversion > 1 Then
                    ' Defaults to No, so nothing is created unless the user agrees in the prompt
                    ' below.
                    Dim tilläggsaviserautan As DialogResult = Windows.Forms.DialogResult.No
                    avierfinns = False
                    ' The wording depends on why the normal route failed: an agreement ending
                    ' mid-month, or no billable period left at all.
                    If aktavisaknas = True Then
                        tilläggsaviserautan = MsgBox("Avtalet är uppsagt mitt i en månad. Ett tillägg skulle inte få rätt belopp, så därför måste avtalet tilläggsaviseras." & nl & nl & "Vill Ni göra detta?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Tilläggsavisera")
                    Else
                        tilläggsaviserautan = MsgBox("Då det inte finns någon period kvar att avisera, där tillägget för avgiften kan debiteras, så måste avtalet tilläggsaviseras." & nl & nl & "Vill Ni göra detta?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Tilläggsavisera")
                    End If
                    If tilläggsaviserautan = Windows.Forms.DialogResult.Yes Then

                        ' The fee period starts on the 1st of the current month, built from the
                        ' year-month part of today's short date, unless the agreement starts
                        ' later.
                        aktmaxavi = DateTime.Now.ToShortDateString.ToString.Substring(0, 8) & "01"

                        avdat = New cl_skapa.Avtalsdatum
                        avdat.avtal = aktavt
                        avdat.AvtalFrom = aktavt.From
                        avdat.AvtalTom = aktavt.Tom
                        avdat.AviFrom = aktavt.From

                        If avdat.AvtalTom = "____-__-__" Then
                            avdat.AvtalTom = "9998-12-31"
                        End If

                        If aktavt.From > aktmaxavi Then
                            aktmaxavi = aktavt.From
                        End If

                        ' Reads the agreement's notices that are not reversed, in start order.
                        ' When any exist, the date range is rebuilt from them: from the first
                        ' notice's start to the latest notice end before the 1st of the current
                        ' month.
                        sql = "SELECT * FROM Avier WHERE [Avtals-ID] = " & aktavt.ID & " AND Backad = 0 ORDER BY Avier.[From];"
                        recset = New ADODB.Recordset
                        recset.Open(sql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If recset.EOF = False Then
                            avierfinns = True
                            avdat.AvtalFrom = ""
                            avdat.AvtalTom = ""
                        End If
                        While recset.EOF = False

                            ' Because rows come in start order, the first one read sets AvtalFrom.
                            If avdat.AvtalFrom = "" Then avdat.AvtalFrom = recset.Fields("From").Value
                            ' AvtalTom starts empty, so any notice end that is before the current
                            ' month's 1st replaces it. Ends in the current month or later are
                            ' ignored.
                            If recset.Fields("Tom").Value > avdat.AvtalTom And recset.Fields("Tom").Value < DateTime.Now.ToShortDateString.ToString.Substring(0, 8) & "01" Then
                                avdat.AvtalTom = recset.Fields("Tom").Value
                            End If
                            recset.MoveNext()
                        End While
                        recset.Close()
                        recset = Nothing

                        ' A supplementary notice needs at least one earlier notice to attach to;
                        ' without one the user is told and the method ends.
                        If avierfinns = False Then
                            MsgBox("Det finns inga avier för detta avtal. För att kunna tilläggsaviser ett avtal" & nl & "så måste det finns minst en aviserad period att tilläggsavisera.", MsgBoxStyle.Exclamation, "Tilläggs avisera")
                            Exit Function
                        Else
                            ' The item never starts before the first billed period.
                            If avdat.AvtalFrom > aktmaxavi Then
                                aktmaxavi = avdat.AvtalFrom
                            End If
                        End If
                        skapa.Conn = connobj
                        skapa.progsetting = progsetting
                        skapa.ägcol = Database_ägarecoll

                        Dim tillägg_ordning As Boolean = False
                        Dim tilläggscoll As cl_skapa.TilläggCollection
                        Dim textöverlåtelseavgift As String
                        Dim avisumma As Double = 0
                        Dim moms As Double = 0

                        ' The collection holds the items that go on the supplementary notice. Only
                        ' the fee item is added here, and only if Add_Tillägg returns one.
                        tilläggscoll = New cl_skapa.TilläggCollection

                        If progsetting.egenkontoplan = True Then
                            tillägg = skapa.Add_Tillägg(aktmaxavi, avdat, nuvförsäljning.avgift, True, textöverlåtelseavgift, "", aktavt.Hyresobjekt.Fastighet.Ägare, 1)
                        Else
                            tillägg = skapa.Add_Tillägg(aktmaxavi, avdat, nuvförsäljning.avgift, True, textöverlåtelseavgift, "", Nothing, 1)
                        End If

                        If tillägg Is Nothing = False Then
                            tilläggscoll.Add(tillägg)
                        End If

                        LäsKontoplan()
                        Dim textpåavi As String
                        If tilläggscoll.Count > 0 Then
                            avisumma = 0
                            moms = 0
                            For Each till As cl_skapa.tillägg In tilläggscoll
                                ' The notice amount is each item's amount divided by the
                                ' agreement's month count. An item of 1200 on a 3-month agreement
                                ' adds 400 to the sum.
                                avisumma = avisumma + till.Belopp / aktavt.månader
                                ' The VAT rates are summed only to test whether any item carries
                                ' VAT, which changes the text shown in the question.
                                moms = moms + till.Procent
                                textpåavi = "på beloppet " & Format(avisumma, "##,##0") & " kr."
                            Next

                            If moms > 0 Then textpåavi = "på beloppet " & Format(avisumma, "##,##0") & " kr. Moms tillkommer."

                            ' A total of zero or below stops the method with an error message; a
                            ' positive total asks for confirmation, and No also ends the method.
                            If avisumma > 0 Then
                                If MsgBox("Ni kommer nu skapa " & tilläggscoll.Count & " tillägg på avtalet och en tilläggsavi" & nl & textpåavi & nl & nl & "Skapa tillägg?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Skapa tilläggsavi") = MsgBoxResult.No Then Exit Function
                            Else
                                MsgBox("Ni kan inte skapa en tilläggsavi med ett negativt belopp.", MsgBoxStyle.Critical, "Skapa tilläggsavi")
                                Exit Function
                            End If

                            ' The items are saved only when TilläggsaviserAvtal returns -1. Any
                            ' other result leaves them unsaved and skips the confirmation message.
                            If frmMinaObjekt.TilläggsaviserAvtal(aktavt, tilläggscoll, True, "Tilläggsavi") = -1 Then
                                Dim ordningstal As Integer = 0

                                sql = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & aktavt.ID & " ORDER BY Ordningstal DESC;"
                                recset = New ADODB.Recordset
                                recset.Open(sql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                If recset.EOF = False Then
                                    ordningstal = recset.Fields("Ordningstal").Value
                                End If
                                recset.Close()
                                recset = Nothing
                                ordningstal = ordningstal + 1

                                sql = "SELECT * FROM Tillägg;"
                                recset = New ADODB.Recordset
                                recset.Open(sql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                ' Each item gets the next free Ordningstal in turn, starting one
                                ' above the agreement's highest, so items saved together stay in
                                ' collection order.
                                For Each till As cl_skapa.tillägg In tilläggscoll
                                    recset.AddNew()
                                    recset.Fields("Avtals-ID").Value = aktavt.ID
                                    recset.Fields("Text").Value = till.Text
                                    recset.Fields("Textpåavi").Value = till.avitext
                                    recset.Fields("Kod-ID").Value = till.Kod.KodID
                                    recset.Fields("Konto").Value = till.Kod.konto
                                    recset.Fields("Belopp").Value = till.Belopp
                                    recset.Fields("Fromdatum").Value = till.From
                                    recset.Fields("Tomdatum").Value = till.Tom
                                    recset.Fields("Momssats").Value = till.Procent
                                    recset.Fields("Period").Value = aktavt.månader
                                    recset.Fields("Ordningstal").Value = ordningstal
                                    recset.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                                    recset.Fields("SkapadAv").Value = 0
                                    If Not progsetting.CurrentUser Is Nothing Then recset.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                                    Try
                                        recset.Fields("statligtstöd").Value = 0
                                        recset.Fields("statligtstöd").Value = till.statligtstöd
                                    Catch ex As Exception

                                    End Try
                                    recset.Update()
                                    ordningstal = ordningstal + 1
                                Next

                                recset.Close()
                                recset = Nothing

                                MsgBox("En tilläggsavi är skapad och tillägg(en) är nu lagt på avtalet.", MsgBoxStyle.Information, "Klart")

                            End If
                        End If
                        ' Whatever the user answered about the notice, a logged-in user in a
                        ' multi-user setup has their ID removed from the Avilåst list in Settings.
                        If progsetting.CurrentUser Is Nothing = False Then
                            If progsetting.antalanvändare > 1 Then
                                If Not progsetting.CurrentUser Is Nothing Then
                                    Dim tst As String = ""

                                    sql = "SELECT Avilåst FROM Settings;"
                                    recset = New ADODB.Recordset
                                    recset.Open(sql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                    tst = CStr(recset.Fields("Avilåst").Value)
                                    ' The list is comma-separated with a comma after each ID, and
                                    ' a comma is added in front so that the first entry also
                                    ' matches. With "3,7,12," and user 7, ",7," is found at index
                                    ' 2, and removing 2 characters there leaves "3,12,".
                                    If ("," & tst).IndexOf("," & progsetting.CurrentUser.ID.ToString.Trim & ",") >= 0 Then
                                        tst = tst.Remove(("," & tst).IndexOf("," & progsetting.CurrentUser.ID.ToString.Trim & ","), progsetting.CurrentUser.ID.ToString.Trim.Length + 1)
                                        recset.Fields("Avilåst").Value = tst

                                    End If
                                    ' Update is called even when the ID is not in the list;
                                    ' nothing is changed in that case.
                                    recset.Update()
                                    recset.Close()
                                    recset = Nothing
                                End If
                            End If
                        End If
                    End If
                End If

            End If

            '______________Avslutning, spara avtalspost osv___________________________________
            If nyttavtalsid > 0 Then LäsAvtal(nyttavtalsid)

            ' Re-reads the new agreement once more after the fee step, so that any item added to
            ' it is included, then confirms and closes the form.
            Me.Cursor = Cursors.Default
            MsgBox("Överlåtelsen är sparad.", MsgBoxStyle.Information, "Klart")
            Me.Close()
        Catch ex As Exception
            ' The recordsets are closed through StängRecordset, since any of them may be open,
            ' closed or Nothing at the point of failure.
            Me.Cursor = Cursors.Default
            cl_skapa.StängRecordset(recset)
            cl_skapa.StängRecordset(recset2)
            cl_skapa.StängRecordset(recs3)
            ' The user sees the exception text. Rows written before the failure stay in the
            ' database, and the form stays open.
            MsgBox("Överlåtelsen kunde inte sparas." & nl & nl & ex.Message, MsgBoxStyle.Critical, "Fel")
            Exit Function
        Finally
            ' Me.Close on the success path can dispose the form, so the cursor is reset here only
            ' while the form still exists.
            If Not Me.IsDisposed Then Me.Cursor = Cursors.Default
        End Try


    End Function



End Class
