' Offsets money between rent notices, and between a tenant's deposit and notices, by writing
' bookings through ADO recordsets on the shared DbConnection. KvittaAvi starts from an overpaid
' notice, which has a negative Rest, and lets the user check other notices of the same agreement
' in frmKvitta. For each checked line it writes a payment row and a mirrored row in Avirader and
' moves the amount between the two notices' Rest. KvittaDeposition books from the agreement's open
' deposit row instead, adds one Depositionsreskontra row per notice and writes the lowered deposit
' amount back. Both methods read each amount from the list's third column text and commit each
' notice separately.
Option Strict Off
Option Explicit On

Imports cl_skapa
Imports vb = Microsoft.VisualBasic
Imports VBRUN = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports ADODB

Partial Public Class NoticeService


    ''' <summary>
    ''' Returns True when the dialog is confirmed and no booking throws, and False when the notice
    ''' isn't overpaid, the dialog is cancelled or a booking fails. aviidcoll is filled by
    ''' reference: the overpaid notice's ID goes in first, then the ID of every checked notice that
    ''' has a non-zero amount, so the caller can tell which notices changed.
    ''' </summary>
    Function KvittaAvi(ByRef avin As Notice, ByVal bokf As cl_skapa.BokfKto, ByRef aviidcoll As Collection) As Boolean
        Dim strsql As String = ""
        Dim rstemp As ADODB.Recordset
        Dim nl As String = Chr(13) & Chr(10)
        Dim frmkv As New frmKvitta
        Dim rstaviupdate As ADODB.Recordset
        ' Defaults to today in the current culture's short date format, and is replaced below by
        ' the newest payment row's date when one exists.
        Dim betalningsdatum As String = Now.ToShortDateString

        DbConnection = DbConnection

        'ange betalningsdatum som dagens datum om ingen betalning finns

        strsql = "SELECT * FROM Avirader WHERE [Avi-ID] = " & avin.id & " AND Betalning = 1 ORDER BY Datum DESC;"
        ' Rows are sorted by Datum descending, so the first row read is the latest payment on this
        ' notice.
        rstemp = New ADODB.Recordset
        rstemp.Open(strsql, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If Not rstemp.EOF Then
            ' Only that first row is used; with no payment row the date stays today.
            betalningsdatum = rstemp.Fields("Datum").Value
        End If
        rstemp.Close()
        rstemp = Nothing
        ' A notice counts as overpaid only when Rest is below zero. For example, Rest -500 means
        ' 500 kr was paid too much and the method continues, while Rest 0 or a positive Rest stops
        ' here before the form is shown.
        If avin.rest >= 0 Then
            MsgBox("Avin är inte överbetald.", MsgBoxStyle.Information, "Avin betald")
            frmkv = Nothing
            Return False
        End If

        frmkv.Text = "Kvitta avi " & avin.nr
        frmkv.CurrentAgreement = avin.avtal
        Try
            ' CDate throws if the stored text doesn't parse in the current culture; the exception
            ' is swallowed and the picker keeps the value it already had.
            frmkv.DateTimePicker1.Value = CDate(betalningsdatum)
        Catch ex As Exception

        End Try

        frmkv.progsetting = progsetting
        frmkv.Label9.Text = "Ursprunglig betalning skedde: " & betalningsdatum

        frmkv.BackColor = progsetting.col1
        frmkv.Button1.BackColor = progsetting.col2
        frmkv.Button2.BackColor = progsetting.col2
        frmkv.DbConnection = DbConnection
        frmkv.Label2.Text = avin.nr
        frmkv.Label3.Text = avin.period
        ' Rest is negated so the amount shows as positive: Rest -1250 is shown as 1250 grouped in
        ' thousands by the current culture, and the Tag holds the unformatted positive number.
        frmkv.Label5.Text = Format(avin.rest * -1, "##,##0") & " kr"
        frmkv.Label5.Tag = avin.rest * -1

        frmkv.VisaAvier(avin.avtal) 'ladda all obetalda avier för avtalet.

        'stoppa in återbetald av aktuell avi i listan med att man kan kvitta
        frmkv.ButtonX1.Visible = True
        ' Added before the dialog opens, so this ID stays in the collection even when the user
        ' cancels.
        aviidcoll.Add(avin.id)

        If frmkv.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim betsätt As String = ""
            Dim kund As String = ""
            betsätt = avin.Betsätt

            'ange samma datum som tidigare betalning.

            betalningsdatum = frmkv.DateTimePicker1.Value.ToShortDateString


            'kvitta mot avin 

            'lägg raden i sista punkten i senaste betalningen
            ' kundspecifik kontering
            strsql = "SELECT * FROM Avirader WHERE [Avi-ID] = " & avin.id & " AND Betalning = 1 ORDER BY Datum DESC;"
            ' The newest payment row is read again because its accounts, cost centres and Kostb
            ' values are copied into the new rows. If the notice has no payment row the loop is
            ' skipped, nothing is booked, and the method still returns True.
            rstemp = New ADODB.Recordset
            rstemp.Open(strsql, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not rstemp.EOF Then

                ' Each checked line is booked on its own, in its own transaction, so the lines
                ' before a failing one stay committed.
                For Each lvi As ListViewItem In frmkv.ListView1.CheckedItems 'flera avier kan kvittas mot
                    Dim aviid As Long
                    Dim belopp As Double

                    ' A line whose amount text is exactly "0 kr" is skipped: nothing is written
                    ' and its ID is not added.
                    If lvi.SubItems(2).Text = "0 kr" Then
                    Else

                        ' Tag holds the checked notice's ID, converted to Long implicitly under
                        ' Option Strict Off.
                        aviid = lvi.Tag
                        ' Added before the writes, so the ID remains in the collection even if the
                        ' booking for this notice is rolled back.
                        aviidcoll.Add(aviid)
                        ' The amount is parsed from the display text by dropping its last three
                        ' characters: "400 kr" becomes "400" and then 400. The column therefore
                        ' has to keep that three-character suffix and a number that converts to
                        ' Double under the current culture.
                        belopp = lvi.SubItems(2).Text.Substring(0, lvi.SubItems(2).Text.Length - 3) ' - 3 för kr-strängen

                        ' A transaction is opened only when progsetting.SQL is False. When it is
                        ' True, each Update below is written on its own and the error path has no
                        ' transaction to roll back.
                        If Not progsetting.SQL Then DbConnection.BeginTrans()
                        Try
                            ' The whole table is opened only as a target for AddNew; no existing
                            ' row is read from it.
                            strsql = "SELECT * FROM Avirader;"
                            rstaviupdate = New ADODB.Recordset
                            rstaviupdate.Open(strsql, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                            'betalning inlägges på avin
                            rstaviupdate.AddNew()
                            ' The first row books a payment on the checked notice. Side 1 copies
                            ' the account, Kst and Kostb from the overpaid notice's latest payment
                            ' row, side 2 is bokf.HF, and both amounts are the offset amount.
                            rstaviupdate.Fields("Avi-ID").Value = aviid
                            rstaviupdate.Fields("Datum").Value = betalningsdatum
                            rstaviupdate.Fields("Belopp1").Value = belopp
                            rstaviupdate.Fields("Konto1").Value = rstemp.Fields("Konto1").Value
                            rstaviupdate.Fields("Kst1").Value = rstemp.Fields("Kst1").Value
                            rstaviupdate.Fields("Kostb1").Value = rstemp.Fields("Kostb1").Value
                            rstaviupdate.Fields("Belopp2").Value = belopp
                            rstaviupdate.Fields("Konto2").Value = bokf.HF
                            rstaviupdate.Fields("Kst2").Value = rstemp.Fields("Kst2").Value
                            rstaviupdate.Fields("Kostb2").Value = rstemp.Fields("Kostb2").Value
                            rstaviupdate.Fields("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                            rstaviupdate.Fields("SkapadAv").Value = 0
                            rstaviupdate.Fields("Journal").Value = -1
                            ' SkapadAv stays 0 unless a current user is set, in which case it
                            ' takes that user's ID.
                            If Not progsetting.CurrentUser Is Nothing Then rstaviupdate.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                            rstaviupdate.Fields("Notering").Value = "Kvittad från avi " & avin.nr
                            rstaviupdate.Fields("betalning").Value = 1
                            ' sapåverkan is +belopp here and -belopp on the matching row below, so
                            ' the pair nets to zero across the two notices.
                            rstaviupdate.Fields("sapåverkan").Value = belopp
                            rstaviupdate.Update()


                            'ta ut från avin som ska kvittas
                            'obs vända på kontona...
                            rstaviupdate.AddNew()
                            ' The second row, on the overpaid notice, swaps the sides of the
                            ' payment row. Side 1 gets bokf.HF with the payment row's Kst2 and
                            ' Kostb2, and side 2 gets its Konto1, Kst1 and Kostb1.
                            rstaviupdate.Fields("Avi-ID").Value = avin.id
                            rstaviupdate.Fields("Datum").Value = betalningsdatum
                            rstaviupdate.Fields("Belopp1").Value = belopp
                            rstaviupdate.Fields("Konto1").Value = bokf.HF
                            rstaviupdate.Fields("Kst1").Value = rstemp.Fields("Kst2").Value
                            rstaviupdate.Fields("Kostb1").Value = rstemp.Fields("Kostb2").Value
                            rstaviupdate.Fields("Belopp2").Value = belopp
                            rstaviupdate.Fields("Konto2").Value = rstemp.Fields("Konto1").Value
                            rstaviupdate.Fields("Kst2").Value = rstemp.Fields("Kst1").Value
                            rstaviupdate.Fields("Kostb2").Value = rstemp.Fields("Kostb1").Value
                            rstaviupdate.Fields("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                            rstaviupdate.Fields("SkapadAv").Value = 0
                            If Not progsetting.CurrentUser Is Nothing Then rstaviupdate.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                            rstaviupdate.Fields("Journal").Value = -1
                            rstaviupdate.Fields("Notering").Value = "Kvittad till avi " & lvi.Text ' kvittning avi
                            rstaviupdate.Fields("sapåverkan").Value = -1 * belopp
                            ' Unlike the first row, this one sets ångrad to 1 and leaves betalning
                            ' unset, and its note names the checked notice from lvi.Text.
                            rstaviupdate.Fields("ångrad").Value = 1
                            rstaviupdate.Update()
                            rstaviupdate.Close()

                            'lägg tillbaka beloppet i den ursprungliga avin.
                            strsql = "SELECT * FROM Avier WHERE [Avi-ID] = " & aviid & ";"
                            ' The checked notice's Rest drops by the amount. For example, Rest 400
                            ' with belopp 400 gives 0, so Fullbetald gets the chosen payment date,
                            ' while Rest 600 leaves 200 and Fullbetald gets the "____-__-__" text.
                            rstaviupdate = New ADODB.Recordset
                            rstaviupdate.Open(strsql, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            rstaviupdate.Fields("Rest").Value = rstaviupdate.Fields("Rest").Value - belopp
                            If rstaviupdate.Fields("Rest").Value <= 0 Then
                                rstaviupdate.Fields("Fullbetald").Value = betalningsdatum
                            Else
                                rstaviupdate.Fields("Fullbetald").Value = "____-__-__"
                            End If
                            rstaviupdate.Update()
                            rstaviupdate.Close()

                            'beloppet minskas av avin
                            strsql = "SELECT * FROM Avier WHERE [Avi-ID] = " & avin.id & ";"
                            ' The overpaid notice's negative Rest rises by the amount: -1250 plus
                            ' 400 gives -850. Fullbetald is not touched on this notice.
                            rstaviupdate = New ADODB.Recordset
                            rstaviupdate.Open(strsql, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            rstaviupdate.Fields("Rest").Value = rstaviupdate.Fields("Rest").Value + belopp
                            rstaviupdate.Update()
                            rstaviupdate.Close()
                        Catch ex As Exception
                            ' On error, a pending AddNew or edit is cancelled before closing so
                            ' the half-filled row is not written. The transaction, if one was
                            ' opened, is then rolled back, the form disposed and False returned,
                            ' which skips the remaining checked lines.
                            If Not rstaviupdate Is Nothing AndAlso rstaviupdate.State <> ObjectStateEnum.adStateClosed Then
                                If rstaviupdate.EditMode <> EditModeEnum.adEditNone Then rstaviupdate.CancelUpdate()
                                rstaviupdate.Close()
                            End If
                            If Not progsetting.SQL Then DbConnection.RollbackTrans()
                            rstemp.Close()
                            frmkv.Dispose()
                            Return False
                        End Try
                        ' Each notice is committed as soon as its four writes succeed, before the
                        ' next checked line starts.
                        If Not progsetting.SQL Then DbConnection.CommitTrans()
                    End If
                Next

            End If
            rstemp.Close()
            rstemp = Nothing

            ' The form is disposed on every exit after the dialog has been shown.
            frmkv.Dispose()
            Return True
        Else
            frmkv.Dispose()
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns a Collection of the new Depositionsreskontra row IDs, one per notice booked. It
    ''' returns Nothing when no open deposit row exists or the dialog is cancelled, because the
    ''' collection is created only after OK.
    ''' </summary>
    Function KvittaDeposition(ByRef avt As cl_skapa.avtal, ByVal bokf As cl_skapa.BokfKto) As Collection
        Dim strsql As String = ""
        Dim rstemp As ADODB.Recordset
        Dim nl As String = Chr(13) & Chr(10)
        ' Holds the ID of the ledger row most recently added, read back after each Update.
        Dim depraddid As Long = 0
        Dim frmkv As New frmKvitta
        Dim aviidcoll As Collection

        DbConnection = DbConnection
        'visa poster för avtal i listan, kvinttningen är enkelsidig - alltså man köper ut hyresgästen eller delbeloppet av deposition
        'ange datum för inbetalning som datum för avin. All arbitrage hanteras manuellt!
        'ange depositionens fastighetsbeteckning som 'objekt' detta ska sedan tas med in i depositionens journal. Kostb ska överföras till depositionsjournalen.

        'fast.Kst kan användas som kolumn för drift/underhåll mot hyresgäster... 

        frmkv.Text = "Kvitta deposition"
        frmkv.BackColor = progsetting.col1
        frmkv.Button1.BackColor = progsetting.col2
        frmkv.Button2.BackColor = progsetting.col2
        frmkv.progsetting = progsetting
        frmkv.DbConnection = DbConnection
        frmkv.CurrentAgreement = avt
        ' GroupBox1 is hidden and GroupBox2 shown here; KvittaAvi leaves both as the form sets
        ' them.
        frmkv.GroupBox1.Visible = False
        frmkv.GroupBox2.Visible = True
        ' With egenkontoplan the passed bokf is replaced by the property owner's own accounts, so
        ' bokf.DP and bokf.HF below use the owner's chart. bokf is ByVal, so the caller's variable
        ' is unchanged.
        If progsetting.egenkontoplan Then bokf = avt.Hyresobjekt.Fastighet.Ägare.bokföringskonton

        ' An open deposit is a row whose återbetaldnär equals that literal text; if several rows
        ' match, only the first is used.
        strsql = "SELECT * FROM Deposition WHERE [Avtals-ID] = " & avt.ID & " AND återbetaldnär = '    -  -';"
        rstemp = New ADODB.Recordset
        rstemp.Open(strsql, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        ' When no open deposit row exists, the recordset is closed and the method ends without a
        ' Return, so the caller gets Nothing.
        If Not rstemp.EOF Then
            ' The deposit amount is shown in Label12 and also stored in Label5.Tag, the same Tag
            ' that KvittaAvi fills with the overpaid amount.
            frmkv.Label12.Text = rstemp.Fields("Belopp").Value
            frmkv.Label5.Tag = rstemp.Fields("Belopp").Value

            frmkv.VisaAvier(avt)

            If frmkv.ShowDialog = Windows.Forms.DialogResult.OK Then
                aviidcoll = New Collection

                'kvittas enbart mot avi. Om avin är obetald så kan kvittning ej göras. Hav koll på om det finns obetalda omsvängningar.
                Dim type As String = ""
                Dim kund As String = ""
                Dim rstaviupdate As ADODB.Recordset

                Dim avid As Long
                Dim belopp As Double
                Dim kvarbelopp As Double
                ' kvarbelopp starts at the full deposit and loses each booked amount. For example,
                ' a deposit of 5000 with 3000 and 1500 booked leaves 500, which is written back
                ' after the loop.
                kvarbelopp = rstemp.Fields("Belopp").Value
                'visa alla avier för kunden med obetald inbetalning. Markera checkbox på dem som ska kvittas mot. 
                For Each lvi As ListViewItem In frmkv.ListView1.CheckedItems 'flera avier kan kvittas mot

                    If lvi.SubItems(2).Text = "0 kr" Then
                    Else

                        avid = lvi.Tag
                        ' The amount is parsed the same way as in KvittaAvi: "400 kr" loses its
                        ' last three characters and becomes 400.
                        belopp = lvi.SubItems(2).Text.Substring(0, lvi.SubItems(2).Text.Length - 3) ' - 3 för kr-strängen

                        ' Each checked notice gets its own transaction, and only when
                        ' progsetting.SQL is off. On an exception that notice is rolled back,
                        ' the error is shown and the loop stops; the deposit's Belopp is then
                        ' written down by the notices already booked.
                        If Not progsetting.SQL Then DbConnection.BeginTrans()
                        Try
                            '2014 - Tidigare Ägares kostnadskonton tycks styra innehavet. INgen egenkontoplan ska användas!
                            strsql = "SELECT * FROM Avirader;"
                            rstaviupdate = New ADODB.Recordset
                            rstaviupdate.Open(strsql, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                            'deposition
                            rstaviupdate.AddNew()
                            ' The first row books a payment on the checked notice funded from the
                            ' deposit. Datum is the deposit's Inbetald date, side 1 is bokf.DP and
                            ' side 2 is bokf.HF, and both sides carry the property owner's Kostb.
                            rstaviupdate.Fields("Avi-ID").Value = avid ' alla avier kvittas mot tills vi pallar med en blankett per avi...
                            rstaviupdate.Fields("Datum").Value = rstemp.Fields("Inbetald").Value
                            rstaviupdate.Fields("Belopp1").Value = belopp
                            rstaviupdate.Fields("Konto1").Value = bokf.DP 'dep 2480
                            rstaviupdate.Fields("Kst1").Value = "" ' ingen kstnad för denna.
                            ' A cost centre is filled only when progsetting.kst is on and the
                            ' account's entry in the relevant chart has kst set. The relevant
                            ' chart is the owner's with egenkontoplan and the shared kontoplan
                            ' otherwise; in all other cases Kst1 keeps the empty value set above.
                            If progsetting.kst Then
                                If progsetting.egenkontoplan Then
                                    If avt.Hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bokf.DP).kst Then
                                        rstaviupdate.Fields("Kst1").Value = avt.Hyresobjekt.Fastighet.Kst
                                    End If
                                Else
                                    If kontoplan.GetObjektFromkonto(bokf.DP).kst Then
                                        rstaviupdate.Fields("Kst1").Value = avt.Hyresobjekt.Fastighet.Kst
                                    End If
                                End If
                            End If
                            rstaviupdate.Fields("Kostb1").Value = avt.Hyresobjekt.Fastighet.Ägare.Kostb
                            rstaviupdate.Fields("Belopp2").Value = belopp
                            rstaviupdate.Fields("Konto2").Value = bokf.HF
                            ' Side 2 follows the same rule, but Kst2 gets no empty value first, so
                            ' it keeps the recordset's default when the rule doesn't apply.
                            If progsetting.kst Then
                                If progsetting.egenkontoplan Then
                                    If avt.Hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(bokf.HF).kst Then
                                        rstaviupdate.Fields("Kst2").Value = avt.Hyresobjekt.Fastighet.Kst
                                    End If
                                Else
                                    If kontoplan.GetObjektFromkonto(bokf.HF).kst Then
                                        rstaviupdate.Fields("Kst2").Value = avt.Hyresobjekt.Fastighet.Kst
                                    End If
                                End If
                            End If
                            rstaviupdate.Fields("Kostb2").Value = avt.Hyresobjekt.Fastighet.Ägare.Kostb
                            rstaviupdate.Fields("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                            rstaviupdate.Fields("SkapadAv").Value = 0
                            rstaviupdate.Fields("Journal").Value = -1
                            If Not progsetting.CurrentUser Is Nothing Then rstaviupdate.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                            rstaviupdate.Fields("Notering").Value = "Kvittad från deposition"
                            rstaviupdate.Fields("betalning").Value = 1
                            rstaviupdate.Fields("sapåverkan").Value = belopp
                            rstaviupdate.Update()
                            rstaviupdate.Close()
                            rstaviupdate = Nothing


                            'beloppet minskas av avin
                            strsql = "SELECT * FROM Avier WHERE [Avi-ID] = " & avid & ";"
                            rstaviupdate = New ADODB.Recordset
                            rstaviupdate.Open(strsql, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            ' Rest drops by the amount. At zero or below, Fullbetald gets the
                            ' deposit's Inbetald date, not the date chosen in the form.
                            rstaviupdate.Fields("Rest").Value = rstaviupdate.Fields("Rest").Value - belopp
                            If rstaviupdate.Fields("Rest").Value <= 0 Then
                                rstaviupdate.Fields("Fullbetald").Value = rstemp.Fields("Inbetald").Value
                            Else
                                rstaviupdate.Fields("Fullbetald").Value = "____-__-__"
                            End If
                            rstaviupdate.Update()
                            rstaviupdate.Close()
                            rstaviupdate = Nothing

                            'deprad saved 
                            strsql = "SELECT * FROM Depositionsreskontra;"
                            ' Each notice also gets its own row in the deposit ledger, tied to the
                            ' deposit by Deposition-ID and dated today.
                            rstaviupdate = New ADODB.Recordset
                            rstaviupdate.Open(strsql, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            rstaviupdate.AddNew()
                            rstaviupdate.Fields("Deposition-ID").Value = rstemp.Fields("Deposition-ID").Value
                            rstaviupdate.Fields("Datum").Value = Now.ToShortDateString
                            rstaviupdate.Fields("Belopp1").Value = belopp

                            ' The account is chosen by the same egenkontoplan rule used at the
                            ' start of the method.
                            If progsetting.egenkontoplan Then
                                rstaviupdate.Fields("Konto1").Value = avt.Hyresobjekt.Fastighet.Ägare.bokföringskonton.DP
                            Else
                                rstaviupdate.Fields("Konto1").Value = bokf.DP
                            End If
                            rstaviupdate.Fields("Kst1").Value = "" ' ingen kstnad för denna.
                            If progsetting.kst Then
                                If progsetting.egenkontoplan Then
                                    ' The cost-centre lookup reads back the account just written
                                    ' to Konto1, so it follows whichever branch above chose that
                                    ' account.
                                    If avt.Hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(rstaviupdate.Fields("Konto1").Value).kst Then
                                        rstaviupdate.Fields("Kst1").Value = avt.Hyresobjekt.Fastighet.Kst
                                    End If
                                Else
                                    If kontoplan.GetObjektFromkonto(rstaviupdate.Fields("Konto1").Value).kst Then
                                        rstaviupdate.Fields("Kst1").Value = avt.Hyresobjekt.Fastighet.Kst
                                    End If
                                End If
                            End If
                            rstaviupdate.Fields("Kostb1").Value = avt.Hyresobjekt.Fastighet.Ägare.Kostb
                            rstaviupdate.Fields("Belopp2").Value = belopp
                            If progsetting.egenkontoplan Then
                                rstaviupdate.Fields("Konto2").Value = avt.Hyresobjekt.Fastighet.Ägare.bokföringskonton.HF
                            Else
                                rstaviupdate.Fields("Konto2").Value = bokf.HF
                            End If
                            rstaviupdate.Fields("Kst2").Value = "" ' ingen kstnad för denna.
                            If progsetting.kst Then
                                If progsetting.egenkontoplan Then
                                    If avt.Hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(rstaviupdate.Fields("Konto2").Value).kst Then
                                        rstaviupdate.Fields("Kst2").Value = avt.Hyresobjekt.Fastighet.Kst
                                    End If
                                Else
                                    If kontoplan.GetObjektFromkonto(rstaviupdate.Fields("Konto2").Value).kst Then
                                        rstaviupdate.Fields("Kst2").Value = avt.Hyresobjekt.Fastighet.Kst
                                    End If
                                End If
                            End If
                            rstaviupdate.Fields("Kostb2").Value = avt.Hyresobjekt.Fastighet.Ägare.Kostb
                            ' The row is flagged as an offset: inbetalning and återbetalning are 0
                            ' and kvittning is -1.
                            rstaviupdate.Fields("inbetalning").Value = 0
                            rstaviupdate.Fields("återbetalning").Value = 0
                            rstaviupdate.Fields("kvittning").Value = -1
                            rstaviupdate.Fields("Skapadnär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                            rstaviupdate.Fields("SkapadAv").Value = 0
                            If Not progsetting.CurrentUser Is Nothing Then rstaviupdate.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                            ' The note records the notice from lvi.Text and the amount grouped in
                            ' thousands, so for 3000 it shows 3000 with the culture's separator
                            ' followed by " kr".
                            rstaviupdate.Fields("Notering").Value = "Kvittning mot avi " & lvi.Text & ", " & Format(belopp, "##,##0") & " kr"
                            rstaviupdate.Fields("Journal").Value = 0
                            rstaviupdate.Fields("Journalfil").Value = ""
                            rstaviupdate.Update()
                            ' After Update the new row's Deprad-ID is read as the connection's last
                            ' identity.
                            depraddid = DbConnection.Execute("SELECT @@IDENTITY").Fields(0).Value
                            rstaviupdate.Close()

                            rstaviupdate = Nothing 'aviuppdatering

                            ' This collection holds ledger row IDs, not notice IDs, unlike the
                            ' aviidcoll that KvittaAvi fills.
                            aviidcoll.Add(depraddid)
                            ' This runs only after every write for the notice has succeeded, so a
                            ' notice that fails does not lower the deposit.
                            kvarbelopp = kvarbelopp - belopp
                        Catch ex As Exception
                            If Not rstaviupdate Is Nothing AndAlso rstaviupdate.State <> ObjectStateEnum.adStateClosed Then
                                If rstaviupdate.EditMode <> EditModeEnum.adEditNone Then rstaviupdate.CancelUpdate()
                                rstaviupdate.Close()
                            End If
                            If Not progsetting.SQL Then DbConnection.RollbackTrans()
                            MsgBox(ex.Message, MsgBoxStyle.Critical, "Kvitta deposition")
                            Exit For

                        End Try
                        If Not progsetting.SQL Then DbConnection.CommitTrans()
                    End If

                Next

                ' Written after the loop and outside any transaction. It runs even when the loop
                ' stopped on an error, and when no notice was booked it writes back the original
                ' amount.
                rstemp.Fields("Belopp").Value = kvarbelopp 'minskat belopp
                rstemp.Update()
                rstemp.Close()
                rstemp = Nothing 'deposition
                Return aviidcoll
            Else
                ' Cancelling the dialog returns aviidcoll while it is still Nothing.
                rstemp.Close()
                Return aviidcoll
            End If
        Else
            'Else ska aldrig hamna här. rad måste finnas ...
            rstemp.Close()
        End If

    End Function


End Class
