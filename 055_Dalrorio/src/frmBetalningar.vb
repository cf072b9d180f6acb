' Imports a camt.054 bank notification XML file and turns each structured remittance record into a
' bgmaxbetalning. The file is deserialized into Avisering.Document and checked, then walked from
' notification to entry, booking date, entry details, transaction and structured remittance. Each
' payment's reference is matched to an avi through the API lookups or a direct Avier query, which
' decides whether it counts as found and already paid. After VisaBGMAXInläsning confirms, payments
' without an avi are dropped, the rest are sorted by avi.from, and each amount is added to the
' betalning in mybetcoll with the same avi number.
Imports Avisering.ADO_dp
Imports ADODB
Imports System.Data.SqlClient
Imports GrapeCity.ActiveReports
Imports Avisering
Imports System.IO
Imports System.Text
Imports cl_skapa

Partial Public Class frmBetalningar
    Inherits Form

#Region "Fält"
    ''' <summary>
    ''' Holds betalning objects, each with avi, rest, inbetalt and datum. LäsinCamt054 matches
    ''' imported payments to them by avi.nr and adds the imported amounts to the first match.
    ''' </summary>
    Private mybetcoll As Collection
#End Region

#Region "Metoder"
    Public Sub LäsinCamt054(ByVal bgmaxfil As String)
        Dim sr As StreamReader = New StreamReader(bgmaxfil, Encoding.Default)
        Dim row As String = Constants.vbCrLf
        Dim section As String = ""
        Dim rowCount As Integer = 0
        Dim ctrlBetalning As Avisering.ctrl_Betalning
        Dim tmpBetalning As Avisering.ctrl_Betalning
        Dim boolBGOK As Boolean
        Dim tmpRef As String = ""
        Dim tmpBelopp As String = ""
        Dim tmpDatum As String = ""
        Dim tmpKontonr As String = ""
        Dim aktBetalning As betalning
        Dim betalningsavsändare As bgmaxavsändare
        Dim tmpBetalningsavsändare As String = ""
        Dim tmpOrgnr As String = ""
        Dim tmpbetalningsmotagare As String = ""
        Dim arrfilbetalningar As New Collection
        Dim objbetalning As bgmaxbetalning = Nothing
        Dim imppostcoll As New ArrayList
        Dim aviobj As avi = Nothing

        ' Runs before any validation, so it is called for every file passed in, including files
        ' rejected a few lines below.
        Registrerafil(bgmaxfil)
        Dim bgmaxDocument As New Avisering.Document

        boolBGOK = True

        Dim reader As New Xml.Serialization.XmlSerializer(GetType(Avisering.Document))
        ' A second reader on the same file is used for deserialization. Finally closes it whether
        ' or not Deserialize succeeded.
        Dim file As New System.IO.StreamReader(bgmaxfil)
        Try
            bgmaxDocument = CType(reader.Deserialize(file), Avisering.Document)
            ' Only files whose group header AddtlInf is exactly "/CRED/", "CRED" or "/NOTF/" are
            ' accepted. A missing GrpHdr throws here and also lands in the Catch that rejects the
            ' file.
            If bgmaxDocument.BkToCstmrDbtCdtNtfctn.GrpHdr.AddtlInf <> "/CRED/" And bgmaxDocument.BkToCstmrDbtCdtNtfctn.GrpHdr.AddtlInf <> "CRED" And bgmaxDocument.BkToCstmrDbtCdtNtfctn.GrpHdr.AddtlInf <> "/NOTF/" Then
                boolBGOK = False
            End If
        Catch ex As Exception
            boolBGOK = False
        Finally
            file.Close()
        End Try

        ' The Do block runs once, because section is set to "Klar" at its end. Exit Do lets a
        ' rejected file skip all parsing while still reaching the code after the loop.
        Do
            If boolBGOK = False Then
                MsgBox("Detta är inte en korrekt XMLfil.", MsgBoxStyle.Critical, "Fel fil")
                Exit Do
            End If
            Try
                For Each notification As Avisering.DocumentBkToCstmrDbtCdtNtfctnNtfctn In bgmaxDocument.BkToCstmrDbtCdtNtfctn.Ntfctn
                    For Each entry As Avisering.DocumentBkToCstmrDbtCdtNtfctnNtfctnNtry In notification.Ntry
                        ' Entries are only processed when their family code is RCDT or NTAV. Every
                        ' other entry in the notification is skipped.
                        If entry.BkTxCd.Domn.Fmly.Cd <> "RCDT" And entry.BkTxCd.Domn.Fmly.Cd <> "NTAV" Then Continue For

                        ' One payment is built for each combination of booking date and structured
                        ' remittance record. For example, an entry with one booking date and two
                        ' transactions, each holding one Strd, gives two payments. With two
                        ' booking dates it would give four.
                        For Each bookingdate As Avisering.DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryBookgDt In entry.BookgDt
                            For Each entrydetails As Avisering.DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtls In entry.NtryDtls
                                For Each txdetails As Avisering.DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtls In entrydetails.TxDtls
                                    ' Transactions carrying only unstructured remittance text
                                    ' produce no payment, since all payment creation happens
                                    ' inside the Strd loop.
                                    If txdetails.RmtInf.Strd Is Nothing Then Continue For

                                    For Each strd As Avisering.DocumentBkToCstmrDbtCdtNtfctnNtfctnNtryNtryDtlsTxDtlsRmtInfStrd In txdetails.RmtInf.Strd
                                        ' Flushes a pending payment before a new one starts.
                                        ' Normally the block at the end of each iteration has
                                        ' already added it and set objbetalning to Nothing.
                                        If objbetalning IsNot Nothing Then
                                            arrfilbetalningar.Add(objbetalning)
                                            objbetalning = Nothing
                                        End If
                                        If objbetalning IsNot Nothing Then
                                            arrfilbetalningar.Add(objbetalning)
                                            objbetalning = Nothing
                                        End If
                                        ' Each new payment starts as not found, not already paid
                                        ' and with an empty reference. The lookups below only
                                        ' change these flags when an avi is bound.
                                        objbetalning = New bgmaxbetalning
                                        objbetalning.avifunnen = False
                                        objbetalning.redanbetald = False
                                        objbetalning.ref = ""
                                        Try
                                            ' The creditor reference is preferred over the
                                            ' referred document number. If both are missing, the
                                            ' error is swallowed and ref stays empty.
                                            If strd.CdtrRefInf IsNot Nothing Then
                                                objbetalning.ref = strd.CdtrRefInf.Ref
                                            ElseIf strd.RfrdDocInf.Nb IsNot Nothing Then
                                                objbetalning.ref = strd.RfrdDocInf.Nb
                                            End If
                                        Catch
                                        End Try
                                        ' These method, transaction and channel codes are fixed
                                        ' for every payment read from this file.
                                        objbetalning.betsätt = "bg"
                                        objbetalning.transaktionskod = "20"
                                        Try
                                            If strd.RfrdDocAmt IsNot Nothing Then
                                                ' The referred document amount wins over the
                                                ' transaction amount. If both are missing or cannot
                                                ' be converted, the error is swallowed and inbetalt
                                                ' keeps its default value.
                                                objbetalning.inbetalt = Convert.ToDouble(strd.RfrdDocAmt.RmtdAmt.Value)
                                            ElseIf txdetails.AmtDtls.TxAmt.Amt IsNot Nothing Then
                                                objbetalning.inbetalt = Convert.ToDouble(txdetails.AmtDtls.TxAmt.Amt.Value)
                                            End If
                                        Catch
                                        End Try
                                        objbetalning.kanalkod = 2
                                        objbetalning.betaltext = ""
                                        Try
                                            ' Each payment takes the date of the booking date
                                            ' currently being looped over, so copies made for
                                            ' different booking dates differ only in datum.
                                            objbetalning.datum = bookingdate.Dt
                                        Catch ex As Exception
                                        End Try
                                        objbetalning.avicoll = New AviCollection
                                        '
                                        ' Betalningsavsändare
                                        '
                                        objbetalning.betalningsavsändare = New bgmaxavsändare
                                        ' The payer block is filled best-effort. Name and each
                                        ' address part sit in their own Try, so a missing debtor
                                        ' or postal address leaves only that field unset. Adress2
                                        ' becomes postcode, a space and town, for example "12345
                                        ' Town".
                                        objbetalning.betalningsavsändare.Meddelande = Join(txdetails.RmtInf.Ustrd, " ")
                                        Try
                                            objbetalning.betalningsavsändare.Namn = txdetails.RltdPties.Dbtr.Nm
                                        Catch
                                        End Try
                                        Try
                                            objbetalning.betalningsavsändare.Adress1 = txdetails.RltdPties.Dbtr.PstlAdr.StrtNm
                                        Catch
                                        End Try
                                        Try
                                            objbetalning.betalningsavsändare.Adress2 = txdetails.RltdPties.Dbtr.PstlAdr.PstCd & " " & txdetails.RltdPties.Dbtr.PstlAdr.TwnNm
                                        Catch
                                        End Try
                                        ' Orgnummer stays empty unless a matched avi supplies the
                                        ' tenant's personal number below.
                                        objbetalning.betalningsavsändare.Orgnummer = ""
                                        objbetalning.betalningsavsändare.Meddelande = Join(txdetails.RmtInf.Ustrd, " ")
                                        '
                                        ' slut betalningsavsändare
                                        '

                                        aviobj = API.API_Avier_GetObjektFromOCRNr(objbetalning.ref)
                                        If aviobj IsNot Nothing Then

                                            ' An OCR hit binds only when the returned avi's ocr
                                            ' equals the reference exactly and the reference is
                                            ' not empty. When the lookup returns an avi with a
                                            ' different ocr, the payment stays unbound and the
                                            ' number-based fallbacks are not tried.
                                            If objbetalning.ref = aviobj.ocr And objbetalning.ref <> "" Then
                                                objbetalning.betalningsavsändare.Namn = aviobj.hyresgäst.Namn
                                                objbetalning.betalningsavsändare.Orgnummer = aviobj.hyresgäst.Personnummer
                                                objbetalning.avi = aviobj
                                                ' A positive rest means the avi is open. With rest
                                                ' zero or less it counts as already paid, unless it
                                                ' has co-notified avier whose total rest from
                                                ' GetTotalRest is still positive.
                                                If aviobj.rest > 0 Then
                                                    objbetalning.avifunnen = True
                                                    objbetalning.redanbetald = False
                                                Else
                                                    objbetalning.avifunnen = True
                                                    If objbetalning.avi.harsamaviseradavier Then
                                                        objbetalning.redanbetald = True
                                                        If API.GetTotalRest(objbetalning.avi.id) > 0 Then objbetalning.redanbetald = False
                                                    Else
                                                        objbetalning.redanbetald = True
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' For example, reference "1234567" is looked up as avi
                                            ' number "12345". References shorter than two
                                            ' characters skip this step, leaving aviobj Nothing so
                                            ' the full-reference lookup below runs.
                                            If objbetalning.ref.Length >= 2 Then aviobj = API.API_Avier_GetObjektFromNr(objbetalning.ref.Substring(0, objbetalning.ref.Length - 2))

                                            If aviobj IsNot Nothing Then
                                                objbetalning.betalningsavsändare.Namn = aviobj.hyresgäst.Namn
                                                objbetalning.betalningsavsändare.Orgnummer = aviobj.hyresgäst.Personnummer
                                                objbetalning.avi = aviobj
                                                If aviobj.rest > 0 Then
                                                    objbetalning.avifunnen = True
                                                    objbetalning.redanbetald = False
                                                Else
                                                    If aviobj.rest > 0 Then
                                                        objbetalning.avifunnen = True
                                                        objbetalning.redanbetald = False
                                                    Else
                                                        objbetalning.avifunnen = True
                                                        If objbetalning.avi.harsamaviseradavier Then
                                                            objbetalning.redanbetald = True
                                                            If API.GetTotalRest(objbetalning.avi.id) > 0 Then objbetalning.redanbetald = False
                                                        Else
                                                            objbetalning.redanbetald = True
                                                        End If
                                                    End If
                                                End If
                                            Else
                                                ' Last attempt uses the unmodified reference as an
                                                ' avi number. If this also fails, the payment is
                                                ' kept with no avi and both flags false.
                                                aviobj = API.API_Avier_GetObjektFromNr(objbetalning.ref)

                                                If aviobj IsNot Nothing Then
                                                    objbetalning.betalningsavsändare.Namn = aviobj.hyresgäst.Namn
                                                    objbetalning.betalningsavsändare.Orgnummer = aviobj.hyresgäst.Personnummer
                                                    objbetalning.avi = aviobj
                                                    If aviobj.rest > 0 Then
                                                        objbetalning.avifunnen = True
                                                        objbetalning.redanbetald = False
                                                    Else
                                                        If aviobj.rest > 0 Then
                                                            objbetalning.avifunnen = True
                                                            objbetalning.redanbetald = False
                                                        Else
                                                            objbetalning.avifunnen = True
                                                            If objbetalning.avi.harsamaviseradavier Then
                                                                objbetalning.redanbetald = True
                                                                'Kolla om det finns något av de samaviserade aviserna som inte är betalade, isåfall finns det en sökväg
                                                                Dim sql As String = ""
                                                                Dim sqlAv As Recordset = Nothing
                                                                ' In this branch the co-notified check reads the
                                                                ' Avier table directly. It selects every avi whose
                                                                ' Samaviseradmed equals this avi's id instead of
                                                                ' calling GetTotalRest.
                                                                sql = "SELECT [Avi-ID], Rest, Belopp FROM Avier WHERE Samaviseradmed = " & objbetalning.avi.id & ";"
                                                                sqlAv = New Recordset
                                                                ' The query runs on the shared connection held by
                                                                ' DalrorioMDI.connobj.
                                                                sqlAv.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                                                While Not sqlAv.EOF
                                                                    ' The first co-notified avi with a positive rest
                                                                    ' marks the payment as not already paid and ends the
                                                                    ' scan.
                                                                    If sqlAv.Fields("Rest").Value > 0 Then
                                                                        objbetalning.redanbetald = False
                                                                        Exit While
                                                                    End If
                                                                    sqlAv.MoveNext()
                                                                End While
                                                                sqlAv.Close()
                                                                sqlAv = Nothing
                                                            Else
                                                                objbetalning.redanbetald = True
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If

                                        ' Every structured record is added whether or not an avi
                                        ' was found, so unmatched payments reach
                                        ' VisaBGMAXInläsning too.
                                        If objbetalning IsNot Nothing Then
                                            arrfilbetalningar.Add(objbetalning)
                                            objbetalning = Nothing
                                        End If
                                    Next
                                Next
                            Next
                        Next
                    Next
                Next
            Catch ex As Exception
                ' An unexpected error stops the walk through the file, but payments already
                ' collected are kept and still go through the steps below. The payment being built
                ' when the error occurred is not added.
                MsgBox("Ett fel upptäcktes i filen.", MsgBoxStyle.Information, "XML-Inläsning")
            End Try

            section = "Klar"
        Loop Until section = "Klar"

        sr.Close()
        sr = Nothing
        '
        'Gå igenom de rader som har fått en hyresgäst och läs in i mybetcoll
        '
        VisaAvier(True, False, False, "", 0, "")
        ' Copying into an ArrayList gives the index access, Insert and RemoveAt used by the
        ' sorting below.
        For Each bg As bgmaxbetalning In arrfilbetalningar
            imppostcoll.Add(bg)
        Next
        If imppostcoll.Count > 0 Then
            ' The merge into mybetcoll only happens when VisaBGMAXInläsning returns True.
            ' Otherwise nothing more is done after the dialog.
            If VisaBGMAXInläsning(imppostcoll, bgmaxfil) Then
                If imppostcoll.Count > 0 Then
                    '
                    ' Eliminera objekt som kan resultera i fel bindning av avi
                    '
                    Dim bagain As Boolean = False
                    ' n tracks the index of obj inside the For Each, so that Item(n + 1) is the
                    ' element after it.
                    Dim n As Integer = 0
                    Do
                        bagain = False
                        ' Removing from an ArrayList while enumerating it invalidates the
                        ' enumerator. Each removal therefore leaves the For Each and restarts the
                        ' scan until a full pass removes nothing.
                        For Each obj As bgmaxbetalning In imppostcoll
                            If obj.avi Is Nothing Then
                                imppostcoll.Remove(obj)
                                bagain = True
                                Exit For
                            End If
                        Next
                    Loop Until bagain = False
                    Do
                        n = 0
                        bagain = False
                        For Each obj As bgmaxbetalning In imppostcoll
                            If obj.avi IsNot Nothing Then
                                ' After the first pass every remaining element has an avi. This
                                ' exit stops the scan at the last index, so Item(n + 1) is never
                                ' read past the end.
                                If imppostcoll.Item(imppostcoll.Count - 1).avi IsNot Nothing AndAlso n = imppostcoll.Count - 1 Then Exit For
                                If imppostcoll.Item(n + 1).avi IsNot Nothing Then
                                    ' This is a bubble sort by avi.from, ascending, which swaps
                                    ' the first out-of-order pair and restarts. For [A(from 5),
                                    ' B(from 3)]: inserting B at 0 gives [B, A, B], and
                                    ' RemoveAt(2) removes the old B, leaving [B, A].
                                    If obj.avi.from > imppostcoll.Item(n + 1).avi.from Then
                                        imppostcoll.Insert(n, imppostcoll.Item(n + 1))
                                        imppostcoll.RemoveAt(n + 2)
                                        bagain = True
                                        Exit For
                                    End If
                                End If
                            End If
                            n += 1
                        Next

                    Loop Until bagain = False
                End If
                '
                ' Innehåll i arrimport sorteringen ovan justerad
                '
                Dim p As Integer = 1
                Dim lastRow As Integer = 0
                Dim groupNr As String = ""
                For Each objbet As bgmaxbetalning In imppostcoll
                    ' Payments whose avi has a non-zero backad value are not merged into
                    ' mybetcoll.
                    If objbet.avi Is Nothing OrElse objbet.avi.backad <> 0 Then Continue For
                    'Gör betalningen om den finns kvar
                    For Each obj As betalning In mybetcoll
                        ' Only the first betalning with the same avi number receives the amount.
                        ' Because of the sort above, when several payments hit one avi, the one
                        ' processed last sets datum.
                        If objbet.avi.nr = obj.avi.nr Then
                            ' All three branches add the full imported amount, so a payment larger
                            ' than rest is carried into inbetalt as is. datum is only replaced
                            ' when the running total is non-zero.
                            If objbet.inbetalt < obj.rest Then
                                obj.inbetalt = obj.inbetalt + objbet.inbetalt
                                If obj.inbetalt <> 0 Then obj.datum = objbet.datum
                            ElseIf objbet.inbetalt = obj.rest Then
                                obj.inbetalt = obj.inbetalt + objbet.inbetalt
                                If obj.inbetalt <> 0 Then obj.datum = objbet.datum
                            ElseIf objbet.inbetalt > obj.rest Then
                                obj.inbetalt = obj.inbetalt + objbet.inbetalt
                                If obj.inbetalt <> 0 Then obj.datum = objbet.datum
                            End If
                            Exit For
                        End If
                    Next
                Next

                ' VisaAvier is called again with the same arguments after the amounts have been
                ' merged into mybetcoll.
                VisaAvier(True, False, False, "", 0, "")
            End If

        Else
            ' Reached when the file was rejected, the parse produced no payments, or an error
            ' occurred before any payment was added.
            MsgBox("Det finns inga betalningar att registrera.", MsgBoxStyle.Information, "OCR-Inläsning")
        End If
    End Sub
#End Region


End Class
