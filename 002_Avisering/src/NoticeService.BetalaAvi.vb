' Records a payment against a rent notice. It opens a payment dialog, reconciles the entered
' amount with the notice's outstanding rest, and writes the resulting booking rows to Avirader and
' the new rest to Avier. Deposit notices take a short direct path. Ordinary notices go through
' SkrivInbetalningsjournal, which returns the rows to store; optional steps then offset
' overpayments, create a credit supplement, export SIE data and log late payments. The payment
' date is kept as a short date string from the dialog onward and is compared as text in several
' places.
Imports ADODB
Imports System.Math
Imports cl_skapa.Modul1
Imports cyvovel
Imports cl_skapa
Imports cl_Help.Modul1
Imports System.Net.Mail
Imports FN2
Imports Adint
Imports System.IO.Path

Partial Public Class NoticeService

#Region "Betalningar"


    ''' <summary>
    ''' Returns the payments that qualify for a late-payment charge, or an empty collection when
    ''' none do. Returns Nothing if the notice is already paid, the user cancels, the notice is a
    ''' deposit, the journal produced no rows, or saving fails. avin is updated in place: rest,
    ''' fullbetald and inkasso reflect the stored values. bokf1 is used only when the owner does not
    ''' keep its own chart of accounts.
    ''' </summary>
    Public Function BetalaAvi(ByRef avin As Notice, bokf1 As BokfKto) As Collection
        Dim felet As String = ""
        Dim rs As ADODB.Recordset
        Dim strTemp As String = ""
        Dim CRLF As String = vbCrLf
        ' Passed to SkrivInbetalningsjournal and later prefixed with "I" as the SIE file name, so
        ' both calls must see the same value.
        Dim edfil As String = ""
        Dim vernr As Long
        Dim NyBetalning As New frmBetalaavi
        Dim avibetalning As inbetalning = Nothing
        ' ctrlbetalningscoll holds the payment controls sent to the journal writer;
        ' ctrlbetalningsamling_intern is passed to it as well and later handed to SparaSIEData.
        Dim ctrlbetalningsamling_intern As Collection = Nothing, ctrlbetalningscoll As Collection = Nothing
        Dim ctrlBetalning1 As ctrl_Betalning
        Dim betsätt1 As betalningssätt
        Dim namn1 As String = ""
        ' Booking rows (kontorad) returned by SkrivInbetalningsjournal; each becomes one Avirader
        ' row, and item 1 supplies the journal number and file for all of them.
        Dim utdatabuffert As Collection = Nothing
        Dim pg As String = "", bg As String = ""
        Dim rs1 As ADODB.Recordset = Nothing
        ' Payments found to be late; this is the method's return value and also drives the
        ' Dröjsmålsdebitering inserts.
        Dim dröjsmålsdebiteringsamling As New Collection
        Dim saldocoll As Collection = Nothing
        DbConnection = DbConnection
        ' Only positive notices are blocked here, so a credit notice (negative belopp) with zero
        ' or negative rest can still be processed.
        If avin.rest <= 0 And avin.belopp > 0 Then
            MsgBox("Avin är redan betald och restbeloppet är 0 kr.", MsgBoxStyle.Information, "Avin betald")
            NyBetalning = Nothing
            Return Nothing
        End If
        Dim bokföringskonto As BokfKto
        ' With a per-owner chart of accounts, the accounts come from the property owner; otherwise
        ' the caller's bokf1 is used for every account referenced below.
        If progsetting.egenkontoplan Then
            bokföringskonto = avin.hyresobjekt.Fastighet.Ägare.bokföringskonton
        Else
            bokföringskonto = bokf1
        End If
        NyBetalning.Text = "Betala avi " & avin.nr
        If avin.inkasso = 1 Then
            NyBetalning.Label1.Visible = True
        End If
        ' pg is filled from the owner's Bankgiro and bg from the owner's Plusgiro; the combo
        ' entries below follow that pairing, so "Bankgiro" entries are added when pg is set.
        pg = ""
        If avin.hyresobjekt.Fastighet.Ägare.Bankgiro <> "" Then
            pg = avin.hyresobjekt.Fastighet.Ägare.Bankgiro
        End If
        bg = ""
        If avin.hyresobjekt.Fastighet.Ägare.Plusgiro <> "" Then
            bg = avin.hyresobjekt.Fastighet.Ägare.Plusgiro
        End If

        ' Higher program levels or an OCR licence offer both plain and OCR variants of each giro;
        ' otherwise only the plain ones are listed, in Plusgiro-then-Bankgiro order.
        If progsetting.stegversion > 1 Or progsetting.harocr Then
            If pg <> "" Then
                Dim bb As New betalningssätt
                bb.namn = "Bankgiro"
                bb.konto = bokföringskonto.BG
                NyBetalning.ComboBox1.Items.Add(bb)
                bb = New betalningssätt
                bb.namn = "Bankgiro OCR"
                bb.konto = bokföringskonto.BG
                NyBetalning.ComboBox1.Items.Add(bb)
            End If
            'version plusgiro och plusgiroocr
            If bg <> "" Then
                Dim bb As New betalningssätt
                bb.namn = "Plusgiro"
                bb.konto = bokföringskonto.PG
                NyBetalning.ComboBox1.Items.Add(bb)
                bb = New betalningssätt
                bb.namn = "Plusgiro OCR"
                bb.konto = bokföringskonto.PG
                NyBetalning.ComboBox1.Items.Add(bb)
            End If
        Else

            If bg <> "" Then
                Dim bb As New betalningssätt
                bb.namn = "Plusgiro"
                bb.konto = bokföringskonto.PG
                NyBetalning.ComboBox1.Items.Add(bb)
            End If


            If pg <> "" Then
                Dim bb As New betalningssätt
                bb.namn = "Bankgiro"
                bb.konto = bokföringskonto.BG
                NyBetalning.ComboBox1.Items.Add(bb)
            End If
        End If

        ' Cash is offered only when the chart has a cash account configured, independent of the
        ' giro settings.
        If bokföringskonto.KA <> "" Then
            Dim bb As New betalningssätt
            bb.namn = "Kassa"
            bb.konto = bokföringskonto.KA
            NyBetalning.ComboBox1.Items.Add(bb)
        End If
        ' When something is still owed, the amount box is prefilled with the rest, and the
        ' contract's payment method (pg, pgocr, bg, bgocr) selects the matching entry. If no entry
        ' matches, nothing is preselected.
        If avin.rest <> 0 Then
            NyBetalning.MaxBox2.Text = avin.rest
            For Each betsätt1 In NyBetalning.ComboBox1.Items
                If betsätt1.namn = "Plusgiro" And avin.avtal.Betsätt = "pg" Then
                    NyBetalning.ComboBox1.SelectedItem = betsätt1
                ElseIf betsätt1.namn = "Plusgiro OCR" And avin.avtal.Betsätt = "pgocr" Then
                    NyBetalning.ComboBox1.SelectedItem = betsätt1
                ElseIf betsätt1.namn = "Bankgiro" And avin.avtal.Betsätt = "bg" Then
                    NyBetalning.ComboBox1.SelectedItem = betsätt1
                ElseIf betsätt1.namn = "Bankgiro OCR" And avin.avtal.Betsätt = "bgocr" Then
                    NyBetalning.ComboBox1.SelectedItem = betsätt1
                End If
            Next
            NyBetalning.Button1.Enabled = False
        End If
        NyBetalning.avin = avin
        ' Defaults the payment date to the previous weekday. Run on a Monday, yesterday is Sunday
        ' and two more days back gives Friday; run on a Sunday, yesterday is Saturday and one more
        ' day back also gives Friday.
        NyBetalning.Betaldatum.Value = Date.Now.AddDays(-1)
        If NyBetalning.Betaldatum.Value.DayOfWeek = DayOfWeek.Sunday Then
            NyBetalning.Betaldatum.Value = NyBetalning.Betaldatum.Value.AddDays(-2)
        ElseIf NyBetalning.Betaldatum.Value.DayOfWeek = DayOfWeek.Saturday Then
            NyBetalning.Betaldatum.Value = NyBetalning.Betaldatum.Value.AddDays(-1)
        End If
        NyBetalning.KollaAvibetalning(False)
        If NyBetalning.ShowDialog() = DialogResult.OK Then
            Dim res As DialogResult
            ' Only notices marked for collection ask this; Yes clears the mark, No keeps it, and
            ' Cancel abandons the payment before anything is written.
            If avin.inkasso = 1 Then
                res = MsgBox("Skall markeringen om inkasso tas bort?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, "Inkasso")
                If res = Windows.Forms.DialogResult.Yes Then
                    avin.inkasso = 0
                ElseIf res = Windows.Forms.DialogResult.Cancel Then
                    Return Nothing
                End If
            End If
            If avin.anståndsdatum <> avin.ffdatum Then
            End If
            avibetalning = New inbetalning
            avibetalning.avi = avin
            avibetalning.belopp = NyBetalning.MaxBox2.Text
            ' Rounds to whole kronor, half away from zero: 1234.5 becomes 1235, 1234.4 becomes
            ' 1234, and -1234.5 becomes -1235.
            If avibetalning.belopp >= 0 Then
                avibetalning.belopp = Fix(avibetalning.belopp + 0.5)
            Else
                avibetalning.belopp = Fix(avibetalning.belopp - 0.5)
            End If
            ' The date is stored as a short date string; the late-payment test and the
            ' Avier/Avirader rows all use this string form.
            avibetalning.datum = NyBetalning.Betaldatum.Value.ToShortDateString.ToString
            avibetalning.notering = NyBetalning.MaxBox1.Text.Trim
            avibetalning.betsätt = NyBetalning.ComboBox1.SelectedItem
            Dim kreditera As Boolean = False
            Dim saldo As Boolean = False
            Dim kvitta As Boolean = False
            Dim kvittaTillägg As Boolean = False
            Dim kvittatillbelopp As Double = 0
            Dim kvittaskontofalt As Koder = Nothing
            ' Underpayment on a non-deposit notice. Example: rest 5000 and payment 4000 offers to
            ' credit 1 000 kr, and confirming sets saldo so the difference is credited after the
            ' journal is built.
            If avibetalning.belopp < avin.rest And Not avin.depositionsavi Then
                'rest
                kreditera = True
                Dim spara As New frmSparaavier
                spara.progsetting = progsetting
                spara.Label1.Text = "Om Ni vill kreditera restbeloppet på " & Format(avin.rest - avibetalning.belopp, "##,##0") & " kr, klicka här."
                If spara.ShowDialog() = DialogResult.OK Then
                    saldo = True
                End If
                spara = Nothing
            ElseIf avibetalning.belopp > avin.rest And Not avin.harsamaviseradavier And Not avin.depositionsavi Then
                'överbetalt
                Dim spara As New frmSparaavier
                spara.Text = "Avin är överbetald"
                spara.progsetting = progsetting
                spara.Label1.Text = "Om Ni vill kvitta det överbetalda beloppet på " & Format(avibetalning.belopp - avin.rest, "##,##0") & " kr, mot en annan avi klicka här."
                spara.ComboBox1.Visible = False
                If progsetting.stegversion > 1 Then
                Else
                End If
                Dim s As DialogResult = spara.ShowDialog
                If s = DialogResult.OK Then
                    kvitta = True
                ElseIf s = Windows.Forms.DialogResult.Abort Then
                    kvittaTillägg = True
                    kvittaskontofalt = CType(spara.ComboBox1.SelectedItem, Koder)
                    kvittatillbelopp = (avibetalning.belopp - avin.rest)
                    avibetalning.belopp = avin.rest
                End If
                spara = Nothing
            ElseIf avibetalning.belopp > avin.rest And avin.harsamaviseradavier And Not avin.depositionsavi Then
                MsgBox("Avins avtal har samaviserade avtal. Överskottet på " & Format(avibetalning.belopp - avin.rest, "##,##0") & " kr kommer betalas mot dessa avier.", MsgBoxStyle.Information, "Betala samaviserade avier")
            ElseIf avibetalning.belopp > avin.rest And avin.depositionsavi Then
                ' Declining stops the payment before any row is written.
                If MsgBox("Avin är överbetald med " & Format(avibetalning.belopp - avin.rest, "##,##0") & " kr" & CRLF &
                       "Då detta är en deposition så kan inte det överbetalda beloppet hanteras utan avin kommer enbart betalas med avins belopp. Överskottet får Ni hantera på annat sätt." & CRLF & CRLF &
                       "Vill Ni fortsätta med betalningen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Betala deposition") = MsgBoxResult.Yes Then
                    ' A deposit payment is capped at the notice's rest.
                    avibetalning.belopp = avin.rest
                Else
                    Return Nothing
                End If
            End If
            ' Deposit notices skip the journal writer and book one row directly, from the chosen
            ' payment method's account to the deposit account DP.
            If avin.depositionsavi Then
                'ersätt avin med deposition
                strTemp = "SELECT * FROM Avirader;"
                rs = New ADODB.Recordset
                rs.Open(strTemp, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                rs.AddNew()
                rs.Fields("Avi-ID").Value = avin.id
                rs.Fields("Datum").Value = avibetalning.datum
                rs.Fields("Belopp1").Value = avibetalning.belopp
                rs.Fields("Konto1").Value = CType(NyBetalning.ComboBox1.SelectedItem, betalningssätt).konto
                rs.Fields("Kst1").Value = ""
                ' A cost centre is filled only when cost centres are enabled and the account's
                ' entry in the applicable chart (owner's or global) is flagged for it; otherwise
                ' Kst stays empty.
                If progsetting.kst Then
                    If progsetting.egenkontoplan Then
                        If avin.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(rs.Fields("Konto1").Value).kst Then
                            rs.Fields("Kst1").Value = avin.hyresobjekt.Fastighet.Kst
                        End If
                    Else
                        If kontoplan.GetObjektFromkonto(rs.Fields("Konto1").Value).kst Then
                            rs.Fields("Kst1").Value = avin.hyresobjekt.Fastighet.Kst
                        End If
                    End If
                End If
                rs.Fields("Kostb1").Value = ""
                rs.Fields("Belopp2").Value = avibetalning.belopp
                rs.Fields("Konto2").Value = bokföringskonto.DP
                rs.Fields("Kst2").Value = ""
                If progsetting.kst Then
                    If progsetting.egenkontoplan Then
                        If avin.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(rs.Fields("Konto2").Value).kst Then
                            rs.Fields("Kst2").Value = avin.hyresobjekt.Fastighet.Kst
                        End If
                    Else
                        If kontoplan.GetObjektFromkonto(rs.Fields("Konto2").Value).kst Then
                            rs.Fields("Kst2").Value = avin.hyresobjekt.Fastighet.Kst
                        End If
                    End If
                End If
                rs.Fields("Kostb2").Value = ""
                rs.Fields("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                rs.Fields("SkapadAv").Value = 0
                If progsetting.CurrentUser IsNot Nothing Then
                    rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                End If
                rs.Fields("Notering").Value = avibetalning.notering
                rs.Fields("betalning").Value = 1
                rs.Fields("sapåverkan").Value = avibetalning.belopp
                rs.Fields("Journal").Value = -100
                rs.Fields("Journalfil").Value = ""
                ' No journal is written for a deposit here, so the row is stamped only when one was.
                If progsetting.skrivjournalerdirekt And utdatabuffert IsNot Nothing Then
                    rs.Fields("Journal").Value = edfil
                    rs.Fields("Journalfil").Value = CType(utdatabuffert.Item(1), kontorad).journalfil
                End If
                rs.Update()
                rs.Close()
                rs = Nothing
                'uppdatera avirad
                strTemp = "SELECT * FROM Avier WHERE [Avi-ID] = " & avin.id & ";"
                rs1 = New ADODB.Recordset
                rs1.Open(strTemp, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                rs1.Fields("Rest").Value = rs1.Fields("Rest").Value - avibetalning.belopp
                avin.rest = avin.rest - avibetalning.belopp
                If rs1.Fields("Rest").Value <= 0 Then
                    rs1.Fields("Fullbetald").Value = avibetalning.datum
                    avin.fullbetald = avibetalning.datum
                Else
                    rs1.Fields("Fullbetald").Value = "____-__-__"
                    avin.fullbetald = "____-__-__"
                End If
                rs1.Fields("Inkasso").Value = avin.inkasso
                rs1.Fields("anståndsdatum").Value = avin.anståndsdatum
                rs1.Update()
                rs1.Close()
                rs1 = Nothing

                ' Once the deposit notice is fully paid, the contract's Deposition row gets the
                ' payment date as Inbetald. If the contract has no such row, nothing is written.
                If avin.fullbetald <> "____-__-__" Then
                    'är depositionen fullbetald?
                    strTemp = "SELECT * FROM Deposition WHERE [Avtals-ID] = " & avin.avtal.ID & ";"
                    rs1 = New ADODB.Recordset
                    rs1.Open(strTemp, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If Not rs1.EOF Then
                        rs1.Fields("Inbetald").Value = avibetalning.datum
                        rs1.Update()
                    End If
                    rs1.Close()
                    rs1 = Nothing
                End If


                ' The deposit path never reaches the late-payment check, so it returns Nothing
                ' rather than a collection.
                Return Nothing
            Else
                'vanlig avi
                ctrlBetalning1 = New ctrl_Betalning
                ctrlbetalningscoll = New Collection
                'GEMENSAMT
                ctrlBetalning1.periodvisare = False
                ctrlBetalning1.betaldatum = avibetalning.datum
                ctrlBetalning1.långperiod = avin.period & ", " & CDate(avin.tom).Year.ToString
                ctrlBetalning1.avibelopp = avin.belopp
                ctrlBetalning1.avirest = avin.rest
                ctrlBetalning1.betalt = avibetalning.belopp
                ctrlBetalning1.avinr = avin.nr
                ctrlBetalning1.curravi = avin
                ctrlBetalning1.Harsamaviseradeavier = avin.harsamaviseradavier
                ctrlBetalning1.hyg = avin.hyresgäst
                ctrlBetalning1.hob = avin.hyresobjekt
                ctrlBetalning1.anteckning = avibetalning.notering
                ctrlBetalning1.ångrad = False
                ctrlBetalning1.ångraddatum = ""
                ctrlBetalning1.betsätt = CType(NyBetalning.ComboBox1.SelectedItem, betalningssätt)
                ctrlBetalning1.motkonto = bokföringskonto.HF
                ctrlBetalning1.motkontotext = bokföringskonto.HF_txt
                ' Spreading happens when the payment exceeds the notice's rest.
                If ctrlBetalning1.Harsamaviseradeavier And avibetalning.belopp > avin.rest Then
                    'betala avier med samma text 

                    '--> hitta alla avier och dess betalningar
                    Dim samcoll As New Collection
                    ' The surplus is spread greedily over the notices whose Samaviseradmed points
                    ' at this one, in the order the query returns them. Each gets the smaller of
                    ' its rest and what remains. Example: surplus 4000 with co-notice rests 3000
                    ' and 2000 gives 3000 and 1000, leaving 0.
                    Dim summabet As Double = avibetalning.belopp - avin.rest
                    ctrlBetalning1.samavier = New Collection
                    ctrlBetalning1.avibelopp = avin.belopp
                    ctrlBetalning1.avirest = avin.rest

                    strTemp = "SELECT [Avi-ID], Rest, Belopp FROM Avier WHERE Samaviseradmed = " & avin.id & ";"
                    rs1 = New ADODB.Recordset
                    rs1.Open(strTemp, API.API_connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    Do While Not rs1.EOF
                        Dim rb As New sambetalning
                        Dim a2 As Notice
                        a2 = API.API_Avier_GetObjektFromID(rs1.Fields("Avi-ID").Value)
                        ' Co-notices inherit the collection mark just chosen for the main notice,
                        ' so the Inkasso column written later matches it.
                        a2.inkasso = avin.inkasso
                        rb.avi = a2
                        If summabet >= rb.avi.rest Then
                            rb.belopp = rb.avi.rest
                            summabet -= rb.belopp
                        Else
                            rb.belopp = summabet
                            summabet = 0
                        End If
                        samcoll.Add(rb)
                        rs1.MoveNext()
                    Loop
                    rs1.Close()
                    rs1 = Nothing
                    ctrlBetalning1.samavier = samcoll

                    ctrlbetalningscoll.Add(ctrlBetalning1)
                    utdatabuffert = SkrivInbetalningsjournal(ctrlbetalningscoll, bokföringskonto, edfil, ctrlbetalningsamling_intern, True)
                    ' After the journal call, the main payment's betalt becomes the rest plus any
                    ' surplus the co-notices could not absorb. Example: payment 12000, rest 8000
                    ' and one co-notice with rest 3000 leaves summabet 1000, so betalt is 9000.
                    ctrlbetalningscoll.Item(1).betalt = avibetalning.belopp - (avibetalning.belopp - avin.rest) + summabet
                    avibetalning.belopp = ctrlBetalning1.betalt

                Else
                    ctrlBetalning1.samavier = New Collection
                    ctrlBetalning1.avibelopp = avin.belopp
                    ctrlBetalning1.avirest = avin.rest
                    ctrlbetalningscoll.Add(ctrlBetalning1)
                    ' The credited remainder (rest minus payment) is added as extra items so the
                    ' journal books payment and credit together; if no credit items come back,
                    ' saldo is cleared.
                    If saldo Then
                        saldocoll = KrediteraAviEfterBetalning(avin, avin.rest - avibetalning.belopp, bokföringskonto)
                        If saldocoll IsNot Nothing Then
                            For Each ctrlBetalning1 In saldocoll
                                ctrlbetalningscoll.Add(ctrlBetalning1)
                            Next
                        Else
                            saldo = False
                        End If
                    End If
                    utdatabuffert = SkrivInbetalningsjournal(ctrlbetalningscoll, bokföringskonto, edfil, ctrlbetalningsamling_intern, True)
                End If

                ' Late-payment check for higher program levels with the late-fee setting on. A
                ' granted deferral date replaces the due date, and the grace days are added to it.
                ' The payment counts as late when that date, as a short date string, sorts before
                ' the payment date. Tenants flagged nodröj are never added.
                If progsetting.stegversion > 1 Then
                    If progsetting.dröj IsNot Nothing Then
                        If progsetting.dröj.använd Then
                            If avin.anståndsdatum <> avin.ffdatum Then
                                If CDate(avin.anståndsdatum).AddDays(progsetting.dröj.karensdagar).ToShortDateString.ToString < ctrlBetalning1.betaldatum Then
                                    If Not avin.hyresgäst.nodröj Then
                                        dröjsmålsdebiteringsamling.Add(ctrlBetalning1)
                                    End If
                                End If
                            Else
                                If CDate(avin.ffdatum).AddDays(progsetting.dröj.karensdagar).ToShortDateString.ToString < ctrlBetalning1.betaldatum Then
                                    If Not avin.hyresgäst.nodröj Then
                                        dröjsmålsdebiteringsamling.Add(ctrlBetalning1)
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                ' Nothing is saved unless the journal writer produced rows; the message text is
                ' prepared first so the catch block can name the notice and amount.
                If utdatabuffert IsNot Nothing Then
                    Try
                        felet = "Ett fel uppstod när betalningen skulle sparas." & CRLF & "Gäller avi " & avibetalning.avi.nr & " med belopp " & avibetalning.belopp & "."
                        strTemp = "SELECT * FROM Avirader;"
                        rs = New ADODB.Recordset
                        rs.Open(strTemp, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        ' One Avirader row per booking row. Credit rows are flagged as kreditering
                        ' instead of betalning. All rows share the journal number and file of the
                        ' first buffer row when journals are written immediately.
                        For Each k1 As kontorad In utdatabuffert
                            rs.AddNew()
                            rs.Fields("Avi-ID").Value = k1.avi.id
                            rs.Fields("Datum").Value = k1.datum
                            rs.Fields("Belopp1").Value = k1.belopp1
                            rs.Fields("Konto1").Value = k1.konto1
                            rs.Fields("Kst1").Value = k1.kst1
                            rs.Fields("Kostb1").Value = k1.kostb1
                            rs.Fields("Belopp2").Value = k1.belopp2
                            rs.Fields("Konto2").Value = k1.konto2
                            rs.Fields("Kst2").Value = k1.kst2
                            rs.Fields("Kostb2").Value = k1.kostb2
                            rs.Fields("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                            rs.Fields("SkapadAv").Value = 0
                            If progsetting.CurrentUser IsNot Nothing Then
                                rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                            End If
                            rs.Fields("Notering").Value = k1.notering
                            rs.Fields("betalning").Value = 1
                            If k1.krediterad Then
                                rs.Fields("betalning").Value = 0
                                rs.Fields("kreditering").Value = 1
                            End If
                            rs.Fields("sapåverkan").Value = k1.belopp1
                            rs.Fields("Journal").Value = 0
                            rs.Fields("Journalfil").Value = ""
                            If progsetting.skrivjournalerdirekt Then
                                rs.Fields("Journal").Value = CType(utdatabuffert.Item(1), kontorad).journal
                                rs.Fields("Journalfil").Value = CType(utdatabuffert.Item(1), kontorad).journalfil
                            End If
                            rs.Update()
                            ' Interim rows are stored but do not change any notice's rest. Other
                            ' rows adjust the rest of the notice they belong to, which can be a
                            ' co-notice.
                            If Not k1.interim Then
                                strTemp = "SELECT * FROM Avier WHERE [Avi-ID] = " & k1.avi.id & ";"
                                rs1 = New ADODB.Recordset
                                rs1.Open(strTemp, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                ' When both the payment and the notice are negative, the row
                                ' amount is added to the rest instead of subtracted.
                                If avibetalning.belopp < 0 And avibetalning.avi.belopp < 0 Then
                                    rs1.Fields("Rest").Value = rs1.Fields("Rest").Value + k1.belopp1
                                    k1.avi.rest = k1.avi.rest + k1.belopp1
                                Else
                                    rs1.Fields("Rest").Value = rs1.Fields("Rest").Value - k1.belopp1
                                    k1.avi.rest = k1.avi.rest - k1.belopp1
                                End If
                                ' avin.fullbetald is also set when a co-notice in the buffer
                                ' reaches zero, not only when the main notice does.
                                If rs1.Fields("Rest").Value <= 0 Then
                                    rs1.Fields("Fullbetald").Value = k1.datum
                                    k1.avi.fullbetald = k1.datum
                                    avin.fullbetald = k1.datum
                                Else
                                    rs1.Fields("Fullbetald").Value = "____-__-__"
                                    k1.avi.fullbetald = "____-__-__"
                                End If
                                rs1.Fields("Inkasso").Value = k1.avi.inkasso
                                rs1.Fields("anståndsdatum").Value = k1.avi.anståndsdatum
                                rs1.Update()
                                rs1.Close()
                                rs1 = Nothing
                                ' Mirrors the new rest and paid date to the resident portal when
                                ' the owner has a portal user name. The rest is formatted with the
                                ' invariant culture so the SQL always gets a decimal point, and
                                ' any portal error is swallowed so the payment still completes.
                                Try
                                    If progsetting.boendeportal = True Then
                                        If avin.hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn <> "" Then
                                            Dim f As New cl_skapa.Class1
                                            f.UppdateraBoendeportal("UPDATE Boendeportal_Avier SET Rest = " & k1.avi.rest.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", Fullbetald = '" & k1.avi.fullbetald & "' WHERE [Avi-ID] = " & k1.avi.id & " AND [Kund-ID] = " & avin.hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn, avin.hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn)
                                        End If
                                    End If
                                Catch ex As Exception

                                End Try

                            End If
                        Next
                        If saldo And saldocoll Is Nothing Then
                            'uppdatera avin med kreditbelopp
                            strTemp = "SELECT * FROM Avier WHERE [Avi-ID] = " & avibetalning.avi.id & ";"
                            rs1 = New ADODB.Recordset
                            rs1.Open(strTemp, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            For Each ctrlBetalning1 In saldocoll
                                rs.AddNew()
                                rs.Fields("Avi-ID").Value = avibetalning.avi.id
                                rs.Fields("Datum").Value = ctrlBetalning1.betaldatum
                                rs.Fields("Belopp1").Value = ctrlBetalning1.betalt
                                rs.Fields("Konto1").Value = ctrlBetalning1.betsätt.konto
                                rs.Fields("Kst1").Value = ""
                                If progsetting.kst Then
                                    If progsetting.egenkontoplan Then
                                        If avibetalning.avi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(rs.Fields("Konto1").Value).kst Then
                                            rs.Fields("Kst1").Value = avibetalning.avi.hyresobjekt.Fastighet.Kst
                                        End If
                                    Else
                                        If kontoplan.GetObjektFromkonto(rs.Fields("Konto1").Value).kst Then
                                            rs.Fields("Kst1").Value = avibetalning.avi.hyresobjekt.Fastighet.Kst
                                        End If
                                    End If
                                End If
                                rs.Fields("Kostb1").Value = avibetalning.avi.hyresobjekt.Fastighet.Ägare.Kostb
                                rs.Fields("Belopp2").Value = ctrlBetalning1.betalt
                                rs.Fields("Konto2").Value = bokföringskonto.HF
                                rs.Fields("Kst2").Value = ""
                                If progsetting.kst Then
                                    If progsetting.egenkontoplan Then
                                        If avibetalning.avi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(rs.Fields("Konto2").Value).kst Then
                                            rs.Fields("Kst2").Value = avibetalning.avi.hyresobjekt.Fastighet.Kst
                                        End If
                                    Else
                                        If kontoplan.GetObjektFromkonto(rs.Fields("Konto2").Value).kst Then
                                            rs.Fields("Kst2").Value = avibetalning.avi.hyresobjekt.Fastighet.Kst
                                        End If
                                    End If
                                End If
                                rs.Fields("Kostb2").Value = avibetalning.avi.hyresobjekt.Fastighet.Ägare.Kostb
                                rs.Fields("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                                rs.Fields("Notering").Value = avibetalning.notering
                                rs.Fields("betalning").Value = 1
                                rs.Fields("sapåverkan").Value = ctrlBetalning1.betalt
                                rs.Fields("Journal").Value = 0
                                rs.Fields("Journalfil").Value = ""
                                If progsetting.skrivjournalerdirekt Then
                                    rs.Fields("Journal").Value = CType(utdatabuffert.Item(1), kontorad).journal
                                    rs.Fields("Journalfil").Value = CType(utdatabuffert.Item(1), kontorad).journalfil
                                End If
                                rs.Update()
                                rs1.Fields("Rest").Value = rs1.Fields("Rest").Value - ctrlBetalning1.betalt
                                avibetalning.avi.rest = avibetalning.avi.rest - ctrlBetalning1.betalt
                            Next
                            If rs1.Fields("Rest").Value <= 0 Then
                                rs1.Fields("Fullbetald").Value = ctrlBetalning1.betaldatum
                                avibetalning.avi.fullbetald = ctrlBetalning1.betaldatum
                            Else
                                rs1.Fields("Fullbetald").Value = "____-__-__"
                                avibetalning.avi.fullbetald = "____-__-__"
                            End If
                            rs1.Update()
                            rs1.Close()
                            rs1 = Nothing
                            Try
                                If progsetting.boendeportal = True Then
                                    If avin.hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn <> "" Then
                                        Dim f As New cl_skapa.Class1
                                        f.UppdateraBoendeportal("UPDATE Boendeportal_Avier SET Rest = " & avibetalning.avi.rest.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", Fullbetald = '" & avibetalning.avi.fullbetald & "' WHERE [Avi-ID] = " & avibetalning.avi.id & " AND [Kund-ID] = " & avin.hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn, avin.hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn)
                                    End If
                                End If
                            Catch ex As Exception

                            End Try
                        End If
                        rs.Close()
                        rs = Nothing
                        ' Offsetting runs after the rows are saved. When KvittaAvi reports
                        ' success, the recorded payment amount is set to the notice's rest as it
                        ' stands after the updates above.
                        If kvitta Then
                            Dim kvittachecklist As New Collection
                            If KvittaAvi(avin, bokföringskonto, kvittachecklist) Then
                                avibetalning.belopp = avin.rest
                            End If
                        ElseIf kvittaTillägg Then
                            'SKAPA TILLÄGG KREDIT
                            Dim tilll As New tillägg(kvittaskontofalt, "", "", kvittatillbelopp * 12 * -1, 0, "")
                            ' The supplement starts the day after the latest Tom among the
                            ' contract's notices with Backad = 0 and ends one month later minus a
                            ' day. If the contract has no such notice, From and Tom keep the
                            ' constructor's values.
                            strTemp = "SELECT Tom FROM Avier WHERE Avier.[Avtals-ID] = " & avin.avtal.ID & " AND Avier.Backad = 0"
                            strTemp = strTemp & " ORDER BY Avier.Tom DESC;"
                            rs = New ADODB.Recordset
                            rs.Open(strTemp, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            If Not rs.EOF Then
                                tilll.From = CDate(rs.Fields("Tom").Value).AddDays(1).ToShortDateString
                                tilll.Tom = CDate(tilll.From).AddMonths(1).AddDays(-1).ToShortDateString
                            End If
                            rs.Close()
                            rs = Nothing
                            tilll.AvtalsID = avin.avtal.ID
                            tilll.Konto = kvittaskontofalt.konto
                            tilll.årmånad = 1
                            tilll.Text = kvittaskontofalt.Namn
                            tilll.avitext = "Tillgodo från avi " & avin.nr & "."
                            ' The new supplement is ordered after the contract's existing ones:
                            ' the highest Ordningstal plus one, or 1 when the contract has none.
                            Dim ordningstal As Integer = 0
                            strTemp = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & avin.avtal.ID & " ORDER BY Ordningstal DESC;"
                            rs = New ADODB.Recordset
                            rs.Open(strTemp, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            If Not rs.EOF Then
                                ordningstal = rs.Fields("Ordningstal").Value
                            End If
                            rs.Close()
                            rs = Nothing
                            strTemp = "SELECT * FROM Tillägg;"
                            rs = New ADODB.Recordset
                            rs.Open(strTemp, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            rs.AddNew()
                            rs.Fields("Avtals-ID").Value = avin.avtal.ID
                            rs.Fields("Text").Value = tilll.Text
                            rs.Fields("Textpåavi").Value = tilll.avitext
                            rs.Fields("Kod-ID").Value = tilll.Kod.KodID
                            rs.Fields("Konto").Value = tilll.Kod.konto
                            rs.Fields("Belopp").Value = tilll.Belopp
                            rs.Fields("Fromdatum").Value = tilll.From
                            ' The far-future end date is stored as the open-date placeholder used
                            ' elsewhere for unset dates.
                            If tilll.Tom = "9998-12-31" Then
                                tilll.Tom = "____-__-__"
                            End If
                            rs.Fields("Tomdatum").Value = tilll.Tom
                            rs.Fields("Momssats").Value = tilll.Procent
                            rs.Fields("Period").Value = avin.avtal.månader
                            rs.Fields("årmånad").Value = tilll.årmånad
                            rs.Fields("Ordningstal").Value = ordningstal + 1
                            rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                            rs.Fields("SkapadAv").Value = 0
                            If progsetting.CurrentUser IsNot Nothing Then
                                rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                            End If
                            rs.Update()
                            ' @@IDENTITY is read on the same connection right after the insert, so
                            ' it returns the key of this supplement row.
                            tilll.TillID = DbConnection.Execute("SELECT @@IDENTITY").Fields(0).Value
                            rs.Close()
                            rs = Nothing
                        End If
                        ' Export targets are tried in order: Visma Administration, then Fortnox,
                        ' then plain SIE. At most one runs, and only when journals are written
                        ' immediately. The first two receive just this notice's owner; the SIE
                        ' viewer receives ägarcoll.
                        Dim mottagsagare As New ÄGCollection
                        mottagsagare.Add(avin.hyresobjekt.Fastighet.Ägare)
                        If progsetting.koppling_vismaadministration = True And progsetting.skrivjournalerdirekt = True Then
                            If SparaSIEData("I" & edfil, progsetting.kst, progsetting.kostb, ctrlbetalningsamling_intern, 0, "") Then
                                If progsetting.skrivjournalerdirekt Then
                                    VisaVismaAdminData(mottagsagare, kontoplan, avin.hyresobjekt.Fastighet.Ägare.ID)
                                End If
                            End If
                        ElseIf progsetting.koppling_fortnox = True And progsetting.skrivjournalerdirekt = True Then
                            If SparaSIEData("I" & edfil, progsetting.kst, progsetting.kostb, ctrlbetalningsamling_intern, 0, "") Then
                                If progsetting.skrivjournalerdirekt Then
                                    VisaFortnoxData(mottagsagare, kontoplan, avin.hyresobjekt.Fastighet.Ägare.ID)
                                End If
                            End If
                        ElseIf progsetting.AnvändSIE And progsetting.skrivjournalerdirekt = True Then
                            If SparaSIEData("I" & edfil, progsetting.kst, progsetting.kostb, ctrlbetalningsamling_intern, 0, "") Then
                                If progsetting.skrivjournalerdirekt Then
                                    VisaSIEData(ägarcoll, kontoplan, 0)
                                End If
                            End If
                        End If
                        ' Each late payment gets one Dröjsmålsdebitering row per notice. If a row
                        ' already exists for that notice, nothing is added.
                        If progsetting.stegversion > 1 Then
                            If dröjsmålsdebiteringsamling.Count > 0 Then
                                For Each c3 As ctrl_Betalning In dröjsmålsdebiteringsamling
                                    strTemp = "SELECT * FROM Dröjsmålsdebitering WHERE [Avi-ID] = " & c3.curravi.id & ";"
                                    rs = New ADODB.Recordset
                                    rs.Open(strTemp, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                    If rs.EOF Then
                                        rs.Close()
                                        rs = Nothing
                                        strTemp = "SELECT * FROM Dröjsmålsdebitering;"
                                        rs = New ADODB.Recordset
                                        rs.Open(strTemp, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                        rs.AddNew()
                                        rs.Fields("Avi-ID").Value = c3.curravi.id
                                        ' Days late are counted from the deferral date if one
                                        ' differs from the due date, else from the due date, and
                                        ' stored as a positive count: 12 days between that date
                                        ' and the payment date gives 12 whichever order they fall
                                        ' in.
                                        If c3.curravi.ffdatum <> c3.curravi.anståndsdatum Then
                                            rs.Fields("Dagar").Value = DateDiff(DateInterval.Day, CDate(c3.curravi.anståndsdatum), CDate(c3.betaldatum), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                                        Else
                                            rs.Fields("Dagar").Value = DateDiff(DateInterval.Day, CDate(c3.curravi.ffdatum), CDate(c3.betaldatum), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                                        End If
                                        If rs.Fields("Dagar").Value < 0 Then
                                            rs.Fields("Dagar").Value = rs.Fields("Dagar").Value * -1
                                        End If
                                        ' The amount recorded for the late charge is what this
                                        ' payment covered (betalt), not the notice total.
                                        rs.Fields("Belopp").Value = c3.betalt
                                        rs.Update()
                                    End If
                                    rs.Close()
                                    rs = Nothing
                                Next
                            End If
                        End If
                        ' The late-payment collection is returned even when empty, so callers can
                        ' tell a completed payment from the Nothing returned on cancel or error.
                        Return dröjsmålsdebiteringsamling
                    Catch ex As Exception
                        ' Both recordsets are closed on any error before the message is shown.
                        ' Rows stored before the failure are not removed here.
                        StängRecordset(rs1)
                        StängRecordset(rs)
                        MsgBox(felet & CRLF & CRLF & ex.Message, MsgBoxStyle.Critical, "Fel")
                        Return Nothing
                    End Try
                End If
            End If
        End If

        Return Nothing


    End Function
#End Region

End Class
