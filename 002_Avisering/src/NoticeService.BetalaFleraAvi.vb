' Posts incoming payments against rent notices (avier) and prepares write-off entries for small
' shortfalls. BetalaFleraAvi walks a collection of kontorad items and writes one balanced
' debit/credit row per payment to Avirader. For non-interim payments it then lowers the notice's
' Rest in Avier and can push the new balance to the resident portal. KontrolleraAvier walks a
' collection of ctrl_Betalning items and appends a balancing entry for each underpaid notice whose
' shortfall is within the configured maximum. Both methods read the shared progsetting, and the
' first also uses the shared DbConnection and kontoplan.
Imports System.Math
Imports cl_skapa
Imports Adint
Imports FN2
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Excel.Section
Imports GrapeCity.ActiveReports.Export.Pdf.Section
Imports cl_Help
Imports FlexCell
Imports MaxTextBox
Imports System.Drawing.Printing

Partial Public Class NoticeService

    ''' <summary>
    ''' Returns True only after every item in ktocoll has been processed. On any exception it
    ''' returns False, and rows written for earlier items are not removed by this method.
    ''' </summary>
    Public Function BetalaFleraAvi(ByRef ktocoll As Collection, ByVal conn1 As ADODB.Connection, ByVal bokf As BokfKto) As Boolean
        Dim sSQL As String = ""
        Dim rs As ADODB.Recordset
        Dim cr As String = Chr(13) + Chr(10)
        Dim felmedd As String = ""

        Dim currkontorad As kontorad
        Dim currinbetalning As inbetalning
        Dim id As Long = 0
        Dim bel As Double = 0
        Dim bokföringskonto As BokfKto = Nothing

        Try
            ' Starts as False so that any early failure reports an unsuccessful run.
            BetalaFleraAvi = False
            ' The passed connection is used only when no shared connection exists yet, so an
            ' existing DbConnection always wins over conn1.
            If DbConnection Is Nothing Then
                DbConnection = conn1
            End If
            For Each currkontorad In ktocoll

                ' With a per-owner chart of accounts, the owner's own account set replaces the
                ' bokf argument for each row.
                If progsetting.egenkontoplan Then

                    bokföringskonto = currkontorad.avi.hyresobjekt.Fastighet.Ägare.bokföringskonton
                Else
                    bokföringskonto = bokf
                End If

                ' Deposit notices are skipped entirely: no payment row and no change to Rest.
                If Not currkontorad.avi.depositionsavi Then

                    currinbetalning = New inbetalning

                    currinbetalning.avi = currkontorad.avi
                    currinbetalning.belopp = currkontorad.belopp1
                    currinbetalning.datum = currkontorad.datum
                    currinbetalning.notering = currkontorad.notering
                    currinbetalning.betsätt = currkontorad.betsätt

                    ' Set before any database work so the catch block can say which notice and
                    ' amount failed. If the first item fails earlier, felmedd is still empty.
                    felmedd = "Ett fel uppstod när betalningen skulle sparas." +
                     cr + "Gäller avi " + currinbetalning.avi.nr + " med belopp " & currinbetalning.belopp & "."

                    'spara inbetalning
                    sSQL = "SELECT * FROM Avirader;"
                    rs = New ADODB.Recordset
                    ' A dynamic, optimistic cursor is needed because the recordset is written to
                    ' through AddNew and Update rather than an INSERT statement.
                    rs.Open(sSQL, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    rs.AddNew()
                    rs.Fields("Avi-ID").Value = currinbetalning.avi.id
                    rs.Fields("Datum").Value = currinbetalning.datum
                    rs.Fields("Belopp1").Value = currinbetalning.belopp
                    ' Interim rows take both accounts from the item itself. Other rows debit the
                    ' payment method's account.
                    If currkontorad.interim Then
                        rs.Fields("Konto1").Value = currkontorad.konto1
                    Else
                        rs.Fields("Konto1").Value = currinbetalning.betsätt.konto
                    End If


                    ' Cost centre defaults to empty. It is filled only when cost centres are
                    ' enabled and the chosen account is flagged for them.
                    rs.Fields("Kst1").Value = ""

                    If progsetting.kst Then
                        If progsetting.egenkontoplan Then
                            ' The account flag is looked up in the owner's chart when
                            ' egenkontoplan is set, otherwise in the shared kontoplan.
                            If currinbetalning.avi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(CStr(rs.Fields("Konto1").Value)).kst Then
                                rs.Fields("Kst1").Value = currinbetalning.avi.hyresobjekt.Fastighet.Kst
                            End If
                        Else
                            If kontoplan.GetObjektFromkonto(CStr(rs.Fields("Konto1").Value)).kst Then
                                rs.Fields("Kst1").Value = currinbetalning.avi.hyresobjekt.Fastighet.Kst
                            End If
                        End If
                    End If

                    rs.Fields("Kostb1").Value = currinbetalning.avi.hyresobjekt.Fastighet.Ägare.Kostb
                    ' The credit side carries the same amount as the debit side, so every payment
                    ' row balances.
                    rs.Fields("Belopp2").Value = currinbetalning.belopp
                    If currkontorad.interim Then
                        rs.Fields("Konto2").Value = currkontorad.konto2
                    Else
                        ' Non-interim payments are credited to the HF account of the account set
                        ' chosen above.
                        rs.Fields("Konto2").Value = bokföringskonto.HF
                    End If
                    rs.Fields("Kst2").Value = ""

                    If progsetting.kst Then
                        If progsetting.egenkontoplan Then
                            If currinbetalning.avi.hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(CStr(rs.Fields("Konto2").Value)).kst Then
                                rs.Fields("Kst2").Value = currinbetalning.avi.hyresobjekt.Fastighet.Kst
                            End If
                        Else
                            If kontoplan.GetObjektFromkonto(CStr(rs.Fields("Konto2").Value)).kst Then
                                rs.Fields("Kst2").Value = currinbetalning.avi.hyresobjekt.Fastighet.Kst
                            End If
                        End If
                    End If
                    rs.Fields("Kostb2").Value = currinbetalning.avi.hyresobjekt.Fastighet.Ägare.Kostb
                    ' Creation time is stored as text built from the local short date and time
                    ' formats.
                    rs.Fields("Skapad").Value = Now.ToShortDateString + " " + Now.ToShortTimeString
                    rs.Fields("SkapadAv").Value = 0
                    ' SkapadAv stays 0 when no user is logged in.
                    If Not progsetting.CurrentUser Is Nothing Then rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                    rs.Fields("Notering").Value = currinbetalning.notering

                    rs.Fields("Journal").Value = 0
                    rs.Fields("Journalfil").Value = ""

                    ' Journal fields are copied from the item only when journals are written
                    ' directly; otherwise they stay 0 and empty.
                    If progsetting.skrivjournalerdirekt Then
                        rs.Fields("Journal").Value = currkontorad.journal
                        rs.Fields("Journalfil").Value = currkontorad.journalfil
                    End If

                    ' Marks the row as a payment whose full amount affects the balance and that is
                    ' not a credit.
                    rs.Fields("betalning").Value = 1
                    rs.Fields("sapåverkan").Value = currinbetalning.belopp
                    rs.Fields("kreditering").Value = 0

                    rs.Update()
                    rs.Close()
                    rs = Nothing

                    'update avin
                    If Not currkontorad.interim Then

                        ' Placeholder kept for a notice that is still unpaid; it is also the value
                        ' sent to the portal in that case.
                        Dim fullbetaldDatum As String = "____-__-__"

                        sSQL = "SELECT * FROM Avier WHERE [Avi-ID] = " & currinbetalning.avi.id & ";"
                        rs = New ADODB.Recordset
                        rs.Open(sSQL, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        ' The payment reduces the stored balance, e.g. Rest 1000 minus 400 gives
                        ' 600. A payment of 1000 gives 0, and an overpayment leaves a negative
                        ' Rest.
                        rs.Fields("Rest").Value -= currinbetalning.belopp
                        ' Keeps the in-memory notice in step with the database balance.
                        currkontorad.avi.rest = CDbl(rs.Fields("Rest").Value)
                        ' At zero or below the notice counts as fully paid as of the payment date.
                        ' Otherwise the paid date is reset to the placeholder.
                        If rs.Fields("Rest").Value <= 0 Then
                            rs.Fields("Fullbetald").Value = currinbetalning.datum
                            fullbetaldDatum = currinbetalning.datum
                        Else
                            rs.Fields("Fullbetald").Value = "____-__-__"
                        End If


                        rs.Fields("Inkasso").Value = currinbetalning.avi.inkasso
                        rs.Update()
                        rs.Close()

                        If progsetting.boendeportal Then
                            ' The portal is updated only when the feature is on and the owner has
                            ' a portal user name.
                            If Not currinbetalning.avi.avtal.Hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn = "" Then
                                Dim cls = New cl_skapa.Class1
                                ' The invariant culture makes Rest use a decimal point in the SQL
                                ' text whatever the local number format is.
                                cls.UppdateraBoendeportal("UPDATE Boendeportal_Avier SET Rest = " & currkontorad.avi.rest.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", Fullbetald = '" & fullbetaldDatum & "' WHERE [Avi-ID] = " & currinbetalning.avi.id & " AND [Kund-ID] = " & currkontorad.avi.hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn, currinbetalning.avi.hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn)
                            End If
                        End If
                    End If
                End If
            Next
            ' Reached only when no item threw.
            BetalaFleraAvi = True
        Catch ex As System.Exception
            MsgBox(felmedd + cr + cr + ex.Message, MsgBoxStyle.Critical, "Fel")
            BetalaFleraAvi = False
            ' Closes whichever recordset was open when the failure happened.
            StängRecordset(rs)
        End Try
    End Function

    ''' <summary>
    ''' Always returns True when neither surplus nor shortfall handling is enabled. Any new entries
    ''' are appended to ktocoll, which is why it is passed ByRef.
    ''' </summary>
    Public Function KontrolleraAvier(ByRef ktocoll As Collection, ByVal bokf As BokfKto) As Boolean
        Dim sSQL As String = ""
        Dim rs As ADODB.Recordset
        Dim cr As String = Chr(13) + Chr(10)
        Dim felmedd As String = ""

        Dim currbetalning As ctrl_Betalning
        Dim currinbetalning As inbetalning
        Dim id As Long = 0
        Dim aviacctrl_ctrl As ctrl_Betalning = Nothing
        Dim betsätt As betalningssätt = Nothing
        Dim pset As progsettings = Nothing
        KontrolleraAvier = False

        ' Skips all checks when both global handling switches are off. Per-owner settings are not
        ' consulted in that case.
        If Not progsetting.hanteraöverskott And Not progsetting.hanteraunderskott Then
            KontrolleraAvier = True
            Exit Function
        End If

        Try

            For Each currbetalning In ktocoll

                ' Starts from the global settings for each item.
                pset = progsetting
                ' Owner-level handling options replace the global ones only with a per-owner chart
                ' of accounts and a known notice.
                If progsetting.egenkontoplan AndAlso Not currbetalning.curravi Is Nothing Then
                    pset = progsetting
                    pset.hanteraunderskott = currbetalning.curravi.hyresobjekt.Fastighet.Ägare.hanteraunderskott
                    pset.hanteraunderskottmax = currbetalning.curravi.hyresobjekt.Fastighet.Ägare.hanteraunderskottmax
                    pset.hanteraöverskott = currbetalning.curravi.hyresobjekt.Fastighet.Ägare.hanteraöverskott
                    pset.hanteraöverskottmax = currbetalning.curravi.hyresobjekt.Fastighet.Ägare.hanteraöverskottmax
                    pset.skrivkvittoomöverellerunderskott = currbetalning.curravi.hyresobjekt.Fastighet.Ägare.skrivkvittoomöverellerunderskott
                    pset.konteranbortunderskott = currbetalning.curravi.hyresobjekt.Fastighet.Ägare.konteranbortunderskott
                    pset.skapatilläggpåunderskott = currbetalning.curravi.hyresobjekt.Fastighet.Ägare.skapatilläggpåunderskott
                    pset.skapatilläggpåunderskottkod = currbetalning.curravi.hyresobjekt.Fastighet.Ägare.skapatilläggpåunderskottkod

                End If

                ' Only items that have a notice and a positive payment are considered.
                If Not currbetalning.curravi Is Nothing And currbetalning.betalt > 0 Then

                    ' A positive difference means the payment leaves part of the notice unpaid.
                    If currbetalning.curravi.rest - currbetalning.betalt > 0 Then
                        If pset.hanteraunderskott Then
                            ''''''''''''''''''
                            '' Låt passera ''
                            ''''''''''''''''''
                            If currbetalning.curravi.rest - currbetalning.betalt <= pset.hanteraunderskottmax Then
                                If pset.hanteraunderskott Then
                                    ' A shortfall within the maximum is covered by a new entry
                                    ' booked to the write-off account. For example, Rest 1000,
                                    ' paid 990 and a maximum of 20 give a 10 entry.
                                    If pset.konteranbortunderskott Then
                                        betsätt = New betalningssätt
                                        betsätt.konto = pset.konteranbortunderskottkonto
                                        aviacctrl_ctrl = New ctrl_Betalning
                                        aviacctrl_ctrl.curravi = currbetalning.curravi
                                        ' The new entry pays exactly the remaining shortfall on
                                        ' the same date as the original payment.
                                        aviacctrl_ctrl.betalt = currbetalning.curravi.rest - currbetalning.betalt
                                        aviacctrl_ctrl.betsätt = betsätt
                                        aviacctrl_ctrl.betaldatum = currbetalning.betaldatum

                                        ' The notice's in-memory balance is zeroed. If the loop
                                        ' also visits the appended entry, its check fails because
                                        ' Rest is now 0 and its payment is positive.
                                        currbetalning.curravi.rest = 0
                                        ktocoll.Add(aviacctrl_ctrl)
                                    ElseIf pset.skapatilläggpåunderskott Then
                                        betsätt = New betalningssätt
                                        betsätt.konto = pset.konteranbortunderskottkonto
                                        aviacctrl_ctrl = New ctrl_Betalning
                                        aviacctrl_ctrl.curravi = currbetalning.curravi
                                        aviacctrl_ctrl.betalt = currbetalning.curravi.rest - currbetalning.betalt
                                        aviacctrl_ctrl.betsätt = betsätt
                                        aviacctrl_ctrl.betaldatum = currbetalning.betaldatum

                                        currbetalning.curravi.rest = 0
                                        ktocoll.Add(aviacctrl_ctrl)
                                    End If
                                End If
                            End If

                        End If
                    End If
                End If


            Next


            KontrolleraAvier = True
        Catch ex As System.Exception
            ' felmedd is never filled here, so the message shows only the exception text.
            MsgBox(felmedd + cr + cr + ex.Message, MsgBoxStyle.Critical, "Fel")
            KontrolleraAvier = False
        End Try
    End Function

End Class
