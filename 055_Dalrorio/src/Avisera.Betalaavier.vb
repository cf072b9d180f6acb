' Settles a prepayment against rent notices across two panels of the form. Selecting a prepayment
' on Panel_För1 sets aktfors, ticking notices on Panel_För2 enables Nästa, and Betalaavier then
' spreads the prepayment amount over the ticked notices and any notices co-billed with them. It
' first builds one ctrl_Betalning per notice in memory and has Avisering.Class1 write the payment
' journal from those. Only if that returns account rows does it write notice lines and new
' remainders in one transaction. The prepayment's remaining amount is kept in aktfors and saved
' afterwards, or restored to its starting value when the write did not complete.
Imports ADODB
Imports System.Linq
Partial Public Class Avisera
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "
    Friend WithEvents Panel_För1 As System.Windows.Forms.Panel
    Friend WithEvents ListView9 As System.Windows.Forms.ListView
    Friend WithEvents ListView10 As System.Windows.Forms.ListView
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
#End Region
    Dim avinr As String

    ''' <summary>
    ''' The prepayment being settled. Betalaavier reads its amount, date, account and ID and writes
    ''' the remaining amount back into it, so a row must be selected before that method runs.
    ''' </summary>
    Public aktfors As cl_skapa.forskott

    ''' <summary>Panel_För1: the chosen prepayment (the row's Tag) is the one Nästa settles.</summary>
    Private Sub ListView9_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListView9.SelectedIndexChanged
        ' Cleared first so an empty selection leaves no stale prepayment behind and, on
        ' Panel_För1, disables Nästa.
        aktfors = Nothing
        If ListView9.SelectedItems.Count > 0 Then aktfors = CType(ListView9.SelectedItems(0).Tag, cl_skapa.forskott)
        If CurrentPanel Is Panel_För1 Then Button_Nästa.Enabled = aktfors IsNot Nothing
    End Sub

    ''' <summary>Panel_För2: Nästa pays once a notice is ticked.</summary>
    Private Sub ListView10_ItemChecked(ByVal sender As Object, ByVal e As ItemCheckedEventArgs) Handles ListView10.ItemChecked
        ' Checks the checked count rather than the changed item, so unticking the last notice
        ' disables Nästa again. The button is only touched while the notice panel is shown.
        If CurrentPanel Is Panel_För2 Then Button_Nästa.Enabled = ListView10.CheckedItems.Count > 0
    End Sub
   
    ''' <summary>
    ''' Applies aktfors.belopp to the ticked notices in list order until it is used up, then
    ''' journals and stores the payments. Requires aktfors to be set and every ticked row's Tag to
    ''' hold an Avisering.avi.
    ''' </summary>
    Sub Betalaavier()
        Dim item As ListViewItem
        Dim currentavi As Avisering.avi
        Dim jnr As String = ""
        ' rest is the part of the prepayment not yet allocated. startbelopp keeps the original so
        ' it can be put back if nothing gets written.
        Dim rest As Double = aktfors.belopp
        Dim startbelopp As Double = aktfors.belopp
        ' klart becomes True only after the transaction commits. It decides both the rollback and
        ' whether the prepayment amount is restored.
        Dim klart As Boolean = False
        Dim sql As String = ""
        Dim rs2 As ADODB.Recordset = Nothing
        Dim rs As ADODB.Recordset

        ' The journal writer gets the same settings, connection and chart of accounts as the main
        ' window.
        Dim b As New Avisering.Class1
        b.progsetting = DalrorioMDI.progsetting
        b.progversion = DalrorioMDI.progversion
        b.conn = DalrorioMDI.connobj
        b.kontoplan = DalrorioMDI.Database_kontoplan
        ' collctrl gets one ctrl_Betalning per notice that receives money. It feeds both the
        ' journal and the database writes below.
        Dim collctrl As New Collection
        Dim kontoraderuppdaj As Collection
        Dim inb As Avisering.inbetalning
        ' Allocation pass: nothing is written to the database here except the prepayment once it
        ' reaches zero.
        For Each item In Me.ListView10.CheckedItems
            currentavi = item.Tag
            inb = New Avisering.inbetalning
            inb.avi = currentavi
            ' Pays the smaller of the notice's remainder and what is left of the prepayment. A
            ' remainder of 600 with 1000 left pays 600, and a remainder of 600 with 400 left pays
            ' 400.
            If currentavi.rest < rest Then
                inb.belopp = currentavi.rest
            Else
                inb.belopp = rest
            End If
            ' The payment date is the prepayment's own date, the notice's ffdatum, or the date
            ' chosen in DateTimePicker2. If no radio button is checked, the date is not assigned.
            If Me.RadioButton1.Checked Then
                inb.datum = aktfors.datum
            ElseIf Me.RadioButton2.Checked Then
                inb.datum = currentavi.ffdatum
            ElseIf Me.RadioButton3.Checked Then
                inb.datum = Me.DateTimePicker2.Value.ToShortDateString
            End If
            inb.notering = "Inbetalt via förskott"
            inb.betsätt = New cl_skapa.betalningssätt
            ' Maps the contract's payment method code to a display name. Code "ag" uses the
            ' configured default, and any other code leaves the name unset. The account is always
            ' the prepayment's, since the money comes from there.
            If currentavi.avtal.Betsätt = "bg" Then
                inb.betsätt.namn = "Bankgiro"
            ElseIf currentavi.avtal.Betsätt = "bgocr" Then
                inb.betsätt.namn = "Bankgiro OCR"
            ElseIf currentavi.avtal.Betsätt = "pg" Then
                inb.betsätt.namn = "Plusgiro"
            ElseIf currentavi.avtal.Betsätt = "pgocr" Then
                inb.betsätt.namn = "Plusgiro OCR"
            ElseIf currentavi.avtal.Betsätt = "ag" Then
                inb.betsätt.namn = DalrorioMDI.progsetting.defaultbetsätt
            End If
            inb.betsätt.konto = aktfors.konto
            Dim ctrl As New Avisering.ctrl_Betalning
            ctrl.periodvisare = False
            If Me.RadioButton1.Checked Then
                ctrl.betaldatum = aktfors.datum
            ElseIf Me.RadioButton2.Checked Then
                ctrl.betaldatum = currentavi.ffdatum
            ElseIf Me.RadioButton3.Checked Then
                ctrl.betaldatum = Me.DateTimePicker2.Value.ToShortDateString
            End If
            ' The period text is the notice's period followed by the year of its tom date, so tom
            ' must convert with CDate.
            ctrl.långperiod = currentavi.period & ", " & CDate(currentavi.tom).Year.ToString
            ctrl.avibelopp = currentavi.belopp
            ctrl.avirest = currentavi.rest
            ' Same smaller-of rule as the inb amount above, so both objects carry the same paid
            ' amount.
            If rest > currentavi.rest Then
                ctrl.betalt = currentavi.rest
            Else
                ctrl.betalt = rest
            End If
            ctrl.avinr = currentavi.nr
            ctrl.curravi = currentavi
            ctrl.Harsamaviseradeavier = currentavi.harsamaviseradavier
            ctrl.hyg = currentavi.hyresgäst
            ctrl.hob = currentavi.hyresobjekt
            ctrl.anteckning = "Inbetalt via förskott"
            ctrl.ångrad = False
            ctrl.ångraddatum = ""

            ctrl.betsätt = New cl_skapa.betalningssätt
            If currentavi.avtal.Betsätt = "bg" Then
                ctrl.betsätt.namn = "Bankgiro"
            ElseIf currentavi.avtal.Betsätt = "bgocr" Then
                ctrl.betsätt.namn = "Bankgiro OCR"
            ElseIf currentavi.avtal.Betsätt = "pg" Then
                ctrl.betsätt.namn = "Plusgiro"
            ElseIf currentavi.avtal.Betsätt = "pgocr" Then
                ctrl.betsätt.namn = "Plusgiro OCR"
            ElseIf currentavi.avtal.Betsätt = "ag" Then
                ctrl.betsätt.namn = DalrorioMDI.progsetting.defaultbetsätt
            End If
            ctrl.betsätt.konto = aktfors.konto
            ' Co-billed notices are only handled when money remains after this notice has been
            ' fully paid. Otherwise samavier stays empty and only this notice is paid.
            If ctrl.Harsamaviseradeavier And rest > ctrl.betalt Then
               
                rest = rest - ctrl.betalt
                Dim sambetalningarcoll As New Collection

                ' varrest and rest drop together as each co-billed notice takes money. Example:
                ' with 1000 left and this notice's remainder at 600, 400 remains. A co-billed
                ' remainder of 300 then takes 300, one of 200 takes the last 100, and rest ends at
                ' 0.
                Dim varrest As Double = rest
                ctrl.samavier = New Collection
                ctrl.avibelopp = currentavi.belopp
                ctrl.avirest = currentavi.rest
                ' Finds the notices whose Samaviseradmed holds this notice's id. Each is loaded as
                ' an object so its current remainder is used.
                sql = "SELECT [Avi-ID], Rest, Belopp FROM Avier WHERE Samaviseradmed = " & currentavi.id & ";"
                rs2 = New ADODB.Recordset
                rs2.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                While rs2.EOF = False
                    Dim sambetx As New Avisering.sambetalning
                    sambetx.avi = API.API_Avier_GetObjektFromID(rs2.Fields("Avi-ID").Value, True)

                    ' Once varrest is 0, later co-billed notices still get an entry, with amount
                    ' 0.
                    If varrest >= sambetx.avi.rest Then
                        sambetx.belopp = sambetx.avi.rest
                        varrest = varrest - sambetx.belopp
                        rest = rest - sambetx.belopp
                    Else
                        sambetx.belopp = varrest
                        varrest = 0
                        rest = 0
                    End If

                    sambetalningarcoll.Add(sambetx)
                    rs2.MoveNext()
                End While
                rs2.Close()
                rs2 = Nothing
                ctrl.samavier = sambetalningarcoll
                collctrl.Add(ctrl)
                ' inb.belopp holds only this notice's share; the co-billed amounts live in
                ' ctrl.samavier.
                inb.belopp = ctrl.betalt
            Else
                ctrl.samavier = New Collection
                ctrl.avibelopp = currentavi.belopp
                ctrl.avirest = currentavi.rest
                collctrl.Add(ctrl)
                inb.belopp = ctrl.betalt
                ' Without co-billing, the paid amount is simply subtracted from rest.
                rest = rest - inb.belopp
            End If
            ' The running remainder is copied into the prepayment each round. At zero it is saved
            ' and the loop stops, so later ticked notices stay unpaid. That early save is
            ' overwritten below if the database write does not complete.
            aktfors.belopp = rest
            If aktfors.belopp = 0 Then
                aktfors.Save(DalrorioMDI.connobj)
                aktfors.avt.forskott = aktfors
                Exit For
            End If
        Next
      
        Dim jnrnr As Collection
      
       

        ' Writes the payment journal from collctrl. jnr and jnrnr are passed along and used
        ' afterwards for each line's journal number and for the SIE export. A Nothing result skips
        ' all database writes, so klart stays False.
        kontoraderuppdaj = b.SkrivInbetalningsjournal(collctrl, DalrorioMDI.Database_bokfkonton, jnr, jnrnr, True)
        If kontoraderuppdaj IsNot Nothing Then
            ' All notice lines and remainders are written in one transaction, so a failure on any
            ' notice undoes the whole set.
            DalrorioMDI.connobj.BeginTrans()
            Try
                For Each ctrl As Avisering.ctrl_Betalning In collctrl

                    currentavi = ctrl.curravi
                    ' The Avirader recordset is opened only to append rows. The same rs2 is reused
                    ' for the co-billed notices' rows before it is closed.
                    sql = "SELECT * FROM Avirader;"
                    rs2 = New ADODB.Recordset
                    rs2.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    ' Each line books the paid amount twice: side 1 on the prepayment's account
                    ' and side 2 on the HF account. Both sides use Kst and Kostb from the notice's
                    ' property and its owner.
                    rs2.AddNew()
                    rs2.Fields("Avi-ID").Value = currentavi.id
                    rs2.Fields("Datum").Value = ctrl.betaldatum
                    rs2.Fields("Belopp1").Value = ctrl.betalt
                    rs2.Fields("Konto1").Value = ctrl.betsätt.konto
                    rs2.Fields("Kst1").Value = currentavi.hyresobjekt.Fastighet.Kst
                    rs2.Fields("Kostb1").Value = currentavi.hyresobjekt.Fastighet.Ägare.Kostb
                    rs2.Fields("Belopp2").Value = ctrl.betalt
                    rs2.Fields("Konto2").Value = DalrorioMDI.Database_bokfkonton.HF
                    rs2.Fields("Kst2").Value = currentavi.hyresobjekt.Fastighet.Kst
                    rs2.Fields("Kostb2").Value = currentavi.hyresobjekt.Fastighet.Ägare.Kostb
                    rs2.Fields("Skapad").Value = DateTime.Now.ToLongDateString
                    rs2.Fields("Notering").Value = ctrl.anteckning
                    rs2.Fields("betalning").Value = 1
                    rs2.Fields("sapåverkan").Value = ctrl.betalt
                    rs2.Fields("Journal").Value = 0
                    rs2.Fields("Journalfil").Value = ""
                    ' With direct journal writing, the line carries the journal number and the
                    ' journal file of the first returned account row. Otherwise Journal 0 and an
                    ' empty file are kept.
                    If DalrorioMDI.progsetting.skrivjournalerdirekt Then
                        rs2.Fields("Journal").Value = jnr
                        Dim kontoradtemp As Avisering.kontorad = CType(kontoraderuppdaj.Item(1), Avisering.kontorad)
                        rs2.Fields("Journalfil").Value = kontoradtemp.journalfil


                    End If
                    ' Links the line to the prepayment it was paid from.
                    rs2.Fields("Inbfrånförskott").Value = aktfors.ID
                    rs2.Update()

                    sql = "SELECT * FROM Avier WHERE [Avi-ID] = " & currentavi.id & ";"
                    rs = New ADODB.Recordset

                    rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)


                    ' The remainder is reduced from the stored value, and the in-memory notice is
                    ' reduced by the same amount.
                    rs.Fields("Rest").Value = rs.Fields("Rest").Value - ctrl.betalt
                    currentavi.rest = currentavi.rest - ctrl.betalt

                    ' A remainder of zero or below marks the notice fully paid on the payment
                    ' date. Anything above resets the field to the placeholder pattern.
                    If rs.Fields("Rest").Value <= 0 Then
                        rs.Fields("Fullbetald").Value = ctrl.betaldatum
                        currentavi.fullbetald = ctrl.betaldatum
                    Else
                        rs.Fields("Fullbetald").Value = "____-__-__"
                        currentavi.fullbetald = "____-__-__"

                    End If
                    rs.Fields("Inkasso").Value = currentavi.inkasso
                    rs.Update()
                    rs.Close()
                    rs = Nothing
                    ' Co-billed notices get the same line and remainder update, using their own
                    ' amount and property.
                    If ctrl.Harsamaviseradeavier Then

                        For Each samavi As Avisering.sambetalning In ctrl.samavier
                            rs2.AddNew()
                            rs2.Fields("Avi-ID").Value = samavi.avi.id
                            rs2.Fields("Datum").Value = ctrl.betaldatum
                            rs2.Fields("Belopp1").Value = samavi.belopp
                            rs2.Fields("Konto1").Value = ctrl.betsätt.konto
                            rs2.Fields("Kst1").Value = samavi.avi.hyresobjekt.Fastighet.Kst
                            rs2.Fields("Kostb1").Value = samavi.avi.hyresobjekt.Fastighet.Ägare.Kostb
                            rs2.Fields("Belopp2").Value = samavi.belopp
                            rs2.Fields("Konto2").Value = DalrorioMDI.Database_bokfkonton.HF
                            rs2.Fields("Kst2").Value = samavi.avi.hyresobjekt.Fastighet.Kst
                            rs2.Fields("Kostb2").Value = samavi.avi.hyresobjekt.Fastighet.Ägare.Kostb
                            rs2.Fields("Skapad").Value = DateTime.Now.ToLongDateString
                            rs2.Fields("Notering").Value = inb.notering
                            rs2.Fields("betalning").Value = 1
                            rs2.Fields("sapåverkan").Value = samavi.belopp
                            rs2.Fields("Journal").Value = 0
                            rs2.Fields("Journalfil").Value = ""
                            If DalrorioMDI.progsetting.skrivjournalerdirekt Then
                                rs2.Fields("Journal").Value = jnr
                                Dim kontoradtemp As Avisering.kontorad = CType(kontoraderuppdaj.Item(1), Avisering.kontorad)
                                rs2.Fields("Journalfil").Value = kontoradtemp.journalfil


                            End If
                            rs2.Fields("Inbfrånförskott").Value = aktfors.ID
                            rs2.Update()

                            sql = "SELECT * FROM Avier WHERE [Avi-ID] = " & samavi.avi.id & ";"
                            rs = New ADODB.Recordset

                            rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            rs.Fields("Rest").Value = rs.Fields("Rest").Value - samavi.belopp
                            samavi.avi.rest = samavi.avi.rest - samavi.belopp
                            rest = rest - samavi.belopp
                            If rs.Fields("Rest").Value <= 0 Then
                                rs.Fields("Fullbetald").Value = ctrl.betaldatum
                                samavi.avi.fullbetald = ctrl.betaldatum

                            Else
                                rs.Fields("Fullbetald").Value = "____-__-__"
                                samavi.avi.fullbetald = "____-__-__"

                            End If

                            rs.Update()
                            rs.Close()
                            rs = Nothing
                        Next
                        rs2.Close()
                        rs2 = Nothing
                    Else
                        rs2.Close()
                        rs2 = Nothing
                    End If
                Next
                ' klart is set only after the commit, so an error from the SIE export below does
                ' not trigger a rollback.
                DalrorioMDI.connobj.CommitTrans()
                klart = True
                ' SIE data is saved and shown only when both SIE and direct journal writing are
                ' enabled, using jnr prefixed with "I".
                If DalrorioMDI.progsetting.AnvändSIE And DalrorioMDI.progsetting.skrivjournalerdirekt Then
                    If b.SparaSIEData("I" & jnr, DalrorioMDI.progsetting.kst, DalrorioMDI.progsetting.kostb, jnrnr, 0L, "") Then
                        b.VisaSIEData(DalrorioMDI.Database_ägarecoll, DalrorioMDI.Database_kontoplan, 0L)
                    End If
                End If
            Catch
                ' Any error before the commit rolls back every line and remainder update and
                ' closes the open Avirader recordset.
                If Not klart Then
                    DalrorioMDI.connobj.RollbackTrans()
                End If
                cl_skapa.StängRecordset(rs2)
                rs2 = Nothing
            End Try


           
        End If

        If currentavi.rest >= rest Then

        Else

        End If

        ' After a failed or skipped write, the prepayment gets its full starting amount back,
        ' which undoes an early save at zero in the allocation loop.
        If Not klart Then
            aktfors.belopp = startbelopp
        End If
        ' A remaining amount is saved here. A zero amount was already saved in the loop when it
        ' reached zero.
        If aktfors.belopp <> 0 Then
            aktfors.Save(DalrorioMDI.connobj)
            aktfors.avt.forskott = aktfors
        End If
        If Not klart Then
            MsgBox("Förskottet kunde inte kvittas mot valda avier.", MsgBoxStyle.Exclamation, "Fel")
            Exit Sub
        End If
        ' On Yes the form returns to the prepayment panel with no selection; otherwise it closes.
        If MsgBox("Förskottet har kvittats mot valda avier." & nl & nl & "Vill NI välja ett nytt förskott som skall hanteras?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Klart") = MsgBoxResult.Yes Then
            Me.aktfors = Nothing
            Me.ListView9.Items.Clear()



            Me.CurrentPanel = Panel_För1
        Else
            Me.Close()
        End If
    End Sub
End Class
