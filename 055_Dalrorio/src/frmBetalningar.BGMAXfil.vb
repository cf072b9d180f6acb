' Reads a BgMax payment file and adds the payments it finds to the matching notices shown in the
' payment form. A single method walks the file line by line and branches on the two-character
' record type. Records 20 and 21 start a new payment or credit, records 22 to 29 add details to
' the payment currently being built, and each 15 deposit record dates and releases all payments
' gathered since the previous 15 record. Notices are looked up through API by OCR number or by
' notice number, which decides whether a payment matched and whether the notice was already paid.
' When VisaBGMAXInläsning returns True, unmatched payments are dropped, the rest are ordered by
' their notice's from value, and their amounts are added into mybetcoll before VisaAvier refreshes
' the view.
Imports System.Windows.Forms
Imports ADODB
Imports Avisering
Imports System.Data.SqlClient
Imports System.IO
Partial Public Class frmBetalningar
    Inherits Form


    Public Sub LäsinBGMAXfil(ByVal bgmaxfil As String)
        ' Joins successive 25 message lines, so a payment with several messages keeps them on
        ' separate lines.
        Dim blankrad As String = vbCrLf
        ' Läs in en OCR-fil i Dalrorio, forts
        ' Det är den nya filen som är ett riktigt "rörigt" bg-max format enligt officiella bankernas standard.
        Dim bgmaxfilestream As New System.IO.StreamReader(bgmaxfil, System.Text.Encoding.Default)
        ' Holds the current line and also ends the loop, which stops once ReadLine returns Nothing
        ' at end of file.
        Dim tegenrad As String = ""
        ' Used only to recognise the first line, which must be the file header.
        Dim läsradnr As Integer = 0

        Dim blev_apterod As Avisering.ctrl_Betalning
        Dim lyckatvänster As Avisering.ctrl_Betalning


        ' Filled from the two ten-character fields of each 05 opening record; each new 05 record
        ' overwrites them.
        Dim kund20, kund25 As String
        kund20 = ""
        kund25 = ""


        Dim belopp As String = ""
        Dim betdagen As String = ""
        Dim refkod As String = ""
        Dim kanalkod As String = ""
        ' The payment currently being built; the 22 to 29 records that follow a 20 or 21 record
        ' write into it, so it must not be Nothing when they arrive.
        Dim bg20 As Avisering.bgmaxbetalning = Nothing
        Dim bg As Avisering.bgmaxavsändare


        Dim r20 As String = ""
        ' Payments of the current deposit, held until a 15 record supplies their date.
        Dim bgmaxbetcoll As New Collection

        ' Final list of dated payments; only payments followed by a 15 record ever reach it.
        Dim bgmaxbetalningar As New ArrayList
        Dim myavi As avi = Nothing
        Try
        ' Registrerafil runs before the header check, so it is called even for a file that is then
        ' rejected.
        Registrerafil(bgmaxfil)

        Do
            läsradnr = läsradnr + 1

            tegenrad = bgmaxfilestream.ReadLine

            Dim felform As Boolean
            Dim läsinfil As Boolean

            ' A valid header is exactly 80 characters and contains BGMAX; any other first line, or
            ' an empty file, ends reading with nothing collected.
            If läsradnr = 1 Then
                If tegenrad Is Nothing Then
                    MsgBox("Filen är tom.", MsgBoxStyle.Critical, "Fel")
                    Exit Do
                Else
                    läsinfil = False
                    If tegenrad.Length = 80 Then
                        If tegenrad.IndexOf("BGMAX") > -1 Then
                            läsinfil = True
                        End If
                    End If
                    If Not läsinfil Then
                        MsgBox("Detta är inte en BGMaxfil.", MsgBoxStyle.Critical, "Fel fil")
                        Exit Do
                    End If

                End If
            End If

            ' A blank line ends reading just as end of file does, so any records after a blank
            ' line are ignored.
            If tegenrad Is Nothing Then
                Exit Do
            ElseIf tegenrad.Trim = "" Then
                Exit Do
            End If

            If tegenrad.Substring(0, 2) = "05" Then
                kund20 = tegenrad.Substring(2, 10).Trim
                kund25 = tegenrad.Substring(12, 10).Trim
            ElseIf tegenrad.Substring(0, 2) = "20" Then
                ' A new 20 record closes the previous payment by moving it into bgmaxbetcoll
                ' before a new one is started.
                If Not bg20 Is Nothing Then
                    bgmaxbetcoll.Add(bg20)
                    bg20 = Nothing
                End If
                ' Fixed positions in the 80-character record: reference at 12 (25 characters),
                ' whole kronor at 37 (16), öre at 53 (2), reference code at 55 and channel code at
                ' 56.
                r20 = tegenrad.Substring(12, 25).Trim
                belopp = tegenrad.Substring(37, 16).Trim
                ' The comma is the decimal separator that CDbl parses, so "125" and "50" become
                ' "125,50", the value 125.5.
                belopp = belopp + "," + tegenrad.Substring(53, 2).Trim
                refkod = tegenrad.Substring(55, 1).Trim
                kanalkod = tegenrad.Substring(56, 1).Trim
                bg20 = New Avisering.bgmaxbetalning
                bg20.avifunnen = False
                bg20.redanbetald = False
                bg20.ref = r20
                bg20.betsätt = "bg"
                bg20.transaktionskod = "20"
                bg20.inbetalt = CDbl(belopp)
                ' Rounds to whole kronor: 125.5 plus 0.5 gives 126.0, which Fix keeps as 126,
                ' while 125.4 gives 125.9 and Fix truncates it to 125.
                bg20.inbetalt = Fix(bg20.inbetalt + 0.5)
                bg20.refkod = refkod
                bg20.kanalkod = kanalkod
                ' The payment text holds only the kronor field as read, without the öre.
                bg20.betaltext = tegenrad.Substring(37, 16).Trim
                bg20.datum = ""
                bg20.avicoll = New Avisering.AviCollection
                bg20.betalningsavsändare = New Avisering.bgmaxavsändare
                bg20.betalningsavsändare.Meddelande = ""
                ' Placeholder name kept unless a notice is found or a 26 record supplies a name.
                bg20.betalningsavsändare.Namn = "Namn saknas"
                bg20.betalningsavsändare.Adress1 = ""
                bg20.betalningsavsändare.Adress2 = ""
                bg20.betalningsavsändare.Orgnummer = ""
                ' Reference code 1 triggers no notice lookup. Because And binds tighter than Or,
                ' the next test means code 4, or code 2, or code 3 with a non-blank reference.
                If bg20.refkod = "1" Then
                ElseIf bg20.refkod = "4" Or bg20.refkod = "2" Or bg20.refkod = "3" And (bg20.ref.Trim <> "") Then
                    If bg20.ref <> "" Then
                        ' First tries the reference as an OCR number; the result counts only when
                        ' the notice's own ocr equals the reference exactly.
                        myavi = API.API_Avier_GetObjektFromOCRNr(bg20.ref)
                        If Not myavi Is Nothing Then
                            If bg20.ref = myavi.ocr And bg20.ref <> "" Then
                                bg20.betalningsavsändare.Namn = myavi.hyresgäst.Namn
                                bg20.betalningsavsändare.Orgnummer = myavi.hyresgäst.Personnummer
                                bg20.avi = myavi
                                ' A notice with rest above zero is open. Otherwise it is marked
                                ' already paid, unless it has co-invoiced notices and GetTotalRest
                                ' still reports an outstanding amount for it.
                                If myavi.rest > 0 Then
                                    bg20.avifunnen = True
                                    bg20.redanbetald = False
                                Else
                                    bg20.avifunnen = True
                                    If bg20.avi.harsamaviseradavier Then
                                        bg20.redanbetald = True

                                        If API.GetTotalRest(bg20.avi.id) > 0 Then
                                            bg20.redanbetald = False

                                        End If
                                    Else
                                        bg20.redanbetald = True
                                    End If
                                End If
                            End If
                        Else
                            ' When no OCR match exists, the last two characters are dropped and
                            ' the remainder is tried as a notice number, so reference 123456 is
                            ' looked up as 1234. Shorter references skip this, and myavi stays
                            ' Nothing from the failed OCR lookup.
                            If bg20.ref.Length >= 2 Then
                                myavi = API.API_Avier_GetObjektFromNr(bg20.ref.Substring(0, bg20.ref.Length - 2))
                            End If
                            If Not myavi Is Nothing Then
                                bg20.betalningsavsändare.Namn = myavi.hyresgäst.Namn
                                bg20.betalningsavsändare.Orgnummer = myavi.hyresgäst.Personnummer
                                bg20.avi = myavi
                                If myavi.rest > 0 Then
                                    bg20.avifunnen = True
                                    bg20.redanbetald = False
                                Else
                                    If myavi.rest > 0 Then
                                        bg20.avifunnen = True
                                        bg20.redanbetald = False
                                    Else
                                        bg20.avifunnen = True
                                        If bg20.avi.harsamaviseradavier Then
                                            bg20.redanbetald = True

                                            If API.GetTotalRest(bg20.avi.id) > 0 Then
                                                bg20.redanbetald = False

                                            End If
                                        Else
                                            bg20.redanbetald = True
                                        End If
                                    End If
                                End If
                            Else
                                ' Last resort: the full reference is tried as a notice number.
                                myavi = API.API_Avier_GetObjektFromNr(bg20.ref)
                                If Not myavi Is Nothing Then
                                    bg20.betalningsavsändare.Namn = myavi.hyresgäst.Namn
                                    bg20.betalningsavsändare.Orgnummer = myavi.hyresgäst.Personnummer
                                    bg20.avi = myavi
                                    If myavi.rest > 0 Then
                                        bg20.avifunnen = True
                                        bg20.redanbetald = False
                                    Else
                                        If myavi.rest > 0 Then
                                            bg20.avifunnen = True
                                            bg20.redanbetald = False
                                        Else
                                            bg20.avifunnen = True
                                            If bg20.avi.harsamaviseradavier Then
                                                bg20.redanbetald = True
                                                Dim avisql = ""
                                                Dim avirs As Recordset = Nothing
                                                ' Here co-invoicing is checked directly in the Avier
                                                ' table. Any notice whose Samaviseradmed equals this
                                                ' notice's id with Rest above zero means the group
                                                ' is not fully paid.
                                                avisql = "SELECT [Avi-ID], Rest, Belopp FROM Avier WHERE Samaviseradmed = " & bg20.avi.id & ";"
                                                avirs = New Recordset
                                                avirs.Open(avisql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                                ' Stops at the first row with positive Rest, since
                                                ' one open notice is enough to clear redanbetald.
                                                Do Until avirs.EOF = True
                                                    If avirs.Fields("Rest").Value > 0 Then
                                                        bg20.redanbetald = False
                                                        Exit Do
                                                    End If
                                                    avirs.MoveNext()
                                                Loop
                                                avirs.Close()
                                                avirs = Nothing
                                            Else
                                                bg20.redanbetald = True
                                            End If
                                        End If
                                    End If
                                Else
                                End If
                            End If
                        End If
                    End If
                End If
            ElseIf tegenrad.Substring(0, 2) = "21" Then
                If Not bg20 Is Nothing Then
                    bgmaxbetcoll.Add(bg20)
                    bg20 = Nothing
                End If
                r20 = tegenrad.Substring(12, 25).Trim
                belopp = tegenrad.Substring(37, 16).Trim
                belopp = belopp + "," + tegenrad.Substring(53, 2).Trim
                refkod = tegenrad.Substring(55, 1).Trim
                kanalkod = tegenrad.Substring(56, 1).Trim
                bg20 = New Avisering.bgmaxbetalning
                bg20.avifunnen = False
                ' A 21 record is a credit and uses the same field positions as a 20 record.
                bg20.notering = "Kreditering!"
                bg20.redanbetald = False
                bg20.ref = r20
                bg20.betsätt = "bg"
                bg20.transaktionskod = "21"
                bg20.inbetalt = -1 * CDbl(belopp)
                ' The credit amount is negative, so subtracting 0.5 rounds away from zero: 125.5
                ' becomes -126.0 and Fix keeps -126, while 125.4 becomes -125.9 and Fix gives
                ' -125.
                bg20.inbetalt = Fix(bg20.inbetalt - 0.5)
                bg20.refkod = refkod
                bg20.kanalkod = kanalkod
                bg20.betaltext = tegenrad.Substring(37, 16).Trim
                bg20.datum = ""
                bg20.avicoll = New Avisering.AviCollection
                bg20.betalningsavsändare = New Avisering.bgmaxavsändare
                bg20.betalningsavsändare.Meddelande = ""
                bg20.betalningsavsändare.Namn = "Namn saknas"
                bg20.betalningsavsändare.Adress1 = ""
                bg20.betalningsavsändare.Adress2 = ""
                bg20.betalningsavsändare.Orgnummer = ""
                ' For credits only reference code 2 triggers a lookup, and a found notice is
                ' marked found without any already-paid evaluation.
                If bg20.refkod = "1" Then
                ElseIf bg20.refkod = "2" Then
                    If bg20.ref <> "" Then
                        myavi = API.API_Avier_GetObjektFromOCRNr(bg20.ref)
                        If Not myavi Is Nothing Then
                            If bg20.ref = myavi.ocr And bg20.ref <> "" Then
                                bg20.betalningsavsändare.Namn = myavi.hyresgäst.Namn
                                bg20.betalningsavsändare.Orgnummer = myavi.hyresgäst.Personnummer
                                bg20.avi = myavi
                                bg20.avifunnen = True
                            End If
                        Else
                            If bg20.ref.Length >= 2 Then
                                myavi = API.API_Avier_GetObjektFromNr(bg20.ref.Substring(0, bg20.ref.Length - 2))
                            End If
                            If Not myavi Is Nothing Then
                                bg20.betalningsavsändare.Namn = myavi.hyresgäst.Namn
                                bg20.betalningsavsändare.Orgnummer = myavi.hyresgäst.Personnummer
                                bg20.avi = myavi
                                bg20.avifunnen = True
                            End If
                        End If
                    End If
                End If
            ElseIf tegenrad.Substring(0, 2) = "22" Then
                ' An extra reference record is used only when the current payment has no notice
                ' yet; the reference is tried solely as a notice number.
                r20 = tegenrad.Substring(12, 25).Trim
                If bg20.avi Is Nothing Then
                    myavi = API.API_Avier_GetObjektFromNr(r20)
                    If Not myavi Is Nothing Then
                        bg20.betalningsavsändare.Namn = myavi.hyresgäst.Namn
                        bg20.betalningsavsändare.Orgnummer = myavi.hyresgäst.Personnummer
                        bg20.avi = myavi
                        If myavi.rest > 0 Then
                            bg20.avifunnen = True
                            bg20.redanbetald = False
                        Else
                            If myavi.rest > 0 Then
                                bg20.avifunnen = True
                                bg20.redanbetald = False
                            Else
                                bg20.avifunnen = True
                                If bg20.avi.harsamaviseradavier Then
                                    bg20.redanbetald = True

                                    If API.GetTotalRest(bg20.avi.id) > 0 Then
                                        bg20.redanbetald = False


                                    End If
                                Else
                                    bg20.redanbetald = True
                                End If
                            End If
                        End If
                    End If
                End If
            ElseIf tegenrad.Substring(0, 2) = "23" Then
                ' Handled exactly like a 22 record, with the same lookup and the same paid-state
                ' rules.
                r20 = tegenrad.Substring(12, 25).Trim
                If bg20.avi Is Nothing Then
                    myavi = API.API_Avier_GetObjektFromNr(r20)
                    If Not myavi Is Nothing Then
                        bg20.betalningsavsändare.Namn = myavi.hyresgäst.Namn
                        bg20.betalningsavsändare.Orgnummer = myavi.hyresgäst.Personnummer
                        bg20.avi = myavi
                        If myavi.rest > 0 Then
                            bg20.avifunnen = True
                            bg20.redanbetald = False
                        Else
                            If myavi.rest > 0 Then
                                bg20.avifunnen = True
                                bg20.redanbetald = False
                            Else
                                bg20.avifunnen = True
                                If bg20.avi.harsamaviseradavier Then
                                    bg20.redanbetald = True

                                    If API.GetTotalRest(bg20.avi.id) > 0 Then
                                        bg20.redanbetald = False

                                    End If
                                Else
                                    bg20.redanbetald = True
                                End If
                            End If
                        End If
                    End If
                End If
            ElseIf tegenrad.Substring(0, 2) = "25" Then
                ' Each 25 record adds up to 50 characters of message text, separated from earlier
                ' text by a line break.
                If bg20.betalningsavsändare.Meddelande <> "" Then
                    bg20.betalningsavsändare.Meddelande = bg20.betalningsavsändare.Meddelande + blankrad + tegenrad.Substring(2, 50).Trim
                Else
                    bg20.betalningsavsändare.Meddelande = tegenrad.Substring(2, 50).Trim
                End If
            ElseIf tegenrad.Substring(0, 2) = "26" Then
                ' A name from a 26 record overrides any name taken from a found notice's tenant.
                bg20.betalningsavsändare.Namn = tegenrad.Substring(2, 35).Trim
            ElseIf tegenrad.Substring(0, 2) = "27" Then
                bg20.betalningsavsändare.Adress1 = tegenrad.Substring(2, 35).Trim
                ' Adress2 starts with the 9-character field at position 37, and a following 28
                ' record appends a space and its own 35 characters to it.
                bg20.betalningsavsändare.Adress2 = tegenrad.Substring(37, 9).Trim
            ElseIf tegenrad.Substring(0, 2) = "28" Then
                bg20.betalningsavsändare.Adress2 = bg20.betalningsavsändare.Adress2 + " " + tegenrad.Substring(2, 35).Trim
            ElseIf tegenrad.Substring(0, 2) = "29" Then
                ' The organisation or personal number is 12 characters read from position 4, and
                ' it overrides the one taken from the notice.
                bg20.betalningsavsändare.Orgnummer = tegenrad.Substring(4, 12).Trim

            ElseIf tegenrad.Substring(0, 2) = "15" Then

                ' A 15 deposit record closes the pending payment first, so the payment still being
                ' built gets the same date as the others.
                If Not bg20 Is Nothing Then
                    bgmaxbetcoll.Add(bg20)
                    bg20 = Nothing
                End If

                For Each bgbet As Avisering.bgmaxbetalning In bgmaxbetcoll
                    ' Characters 37 to 44 hold the date as YYYYMMDD, which is rewritten as
                    ' YYYY-MM-DD for every payment of this deposit.
                    bgbet.datum = tegenrad.Substring(37, 8).Substring(0, 4) + "-" + tegenrad.Substring(37, 8).Substring(4, 2) + "-" + tegenrad.Substring(37, 8).Substring(6, 2)
                    bgmaxbetalningar.Add(bgbet)
                Next
                ' A new collection starts the next deposit, so each payment is dated by the first
                ' 15 record that follows it.
                bgmaxbetcoll = New Collection
            End If

        Loop Until tegenrad Is Nothing
        Finally
        ' Runs after every Exit Do as well, so the file is closed on both rejection and normal
        ' completion.
        bgmaxfilestream.Close()
        End Try

        If bgmaxbetalningar.Count > 0 Then
            ' Nothing is registered unless VisaBGMAXInläsning returns True for the collected list.
            If VisaBGMAXInläsning(bgmaxbetalningar, bgmaxfil) Then

                If bgmaxbetalningar.Count > 0 Then

                    Dim avikollar As Boolean = False
                    Dim stopp As Integer = 0
                    ' Removes one payment without a notice per pass and restarts. Removing from an
                    ' ArrayList during For Each breaks the enumeration, so the loop ends only
                    ' after a full pass with no removal.
                    Do
                        avikollar = False
                        For Each mybet As bgmaxbetalning In bgmaxbetalningar
                            If mybet.avi Is Nothing Then
                                bgmaxbetalningar.Remove(mybet)
                                avikollar = True
                                Exit For
                            End If
                        Next
                    Loop Until avikollar = False
                    ' Så med allt detta bråk ovan, försök att förhindra krasch.

                    Do
                        stopp = 0
                        avikollar = False

                        For Each mybet As bgmaxbetalning In bgmaxbetalningar
                            If Not mybet.avi Is Nothing Then
                                If bgmaxbetalningar.Item(bgmaxbetalningar.Count - 1).avi Is Nothing = False Then
                                    If stopp = bgmaxbetalningar.Count - 1 Then
                                        Exit For
                                    End If
                                End If


                                If bgmaxbetalningar.Item(stopp + 1).avi Is Nothing = False Then
                                    If mybet.avi.from > bgmaxbetalningar.Item(stopp + 1).avi.from Then
                                        ' Swaps two neighbours. For [3, 1], inserting the second
                                        ' item at index 0 gives [1, 3, 1], and removing index 2
                                        ' leaves [1, 3].
                                        bgmaxbetalningar.Insert(stopp, bgmaxbetalningar.Item(stopp + 1))
                                        bgmaxbetalningar.RemoveAt(stopp + 2)
                                        avikollar = True
                                        Exit For
                                    End If
                                End If
                            End If
                            stopp = stopp + 1
                        Next
                    Loop Until avikollar = False
                End If

                Dim cc As Integer = 1
                Dim bankaktionscounter As Integer = 0
                Dim bankaktion As String = ""
                Dim betsätt As cl_skapa.betalningssätt

                ' Only payments whose notice has backad equal to 0 are applied. Each one is added
                ' to the first entry in mybetcoll with the same notice number, and its amount is
                ' added even when it is below, equal to or above that entry's rest.
                For Each mybetbg As bgmaxbetalning In bgmaxbetalningar
                    If Not mybetbg.avi Is Nothing Then
                        If mybetbg.avi.backad = 0 Then
                            For Each mybet As betalning In mybetcoll
                                If mybetbg.avi.nr = mybet.avi.nr Then

                                    If mybetbg.inbetalt < mybet.rest Then
                                        mybet.inbetalt = mybet.inbetalt + mybetbg.inbetalt
                                        ' The date is set only when the running sum is non-zero,
                                        ' so a credit that cancels an earlier payment leaves the
                                        ' previous date in place.
                                        If mybet.inbetalt <> 0 Then
                                            mybet.datum = mybetbg.datum
                                        End If
                                    ElseIf mybetbg.inbetalt = mybet.rest Then
                                        mybet.inbetalt = mybet.inbetalt + mybetbg.inbetalt
                                        If mybet.inbetalt <> 0 Then
                                            mybet.datum = mybetbg.datum
                                        End If

                                    ElseIf mybetbg.inbetalt > mybet.rest Then
                                        mybet.inbetalt = mybet.inbetalt + mybetbg.inbetalt
                                        If mybet.inbetalt <> 0 Then
                                            mybet.datum = mybetbg.datum
                                        End If
                                    End If
                                    Exit For
                                End If

                            Next
                        End If
                    End If
                Next

                ' Refreshes the notice view so the added amounts appear.
                VisaAvier(True, False, False, "", 0, "")
            End If
        Else
            ' Also shown when the file was rejected, was empty or had no 15 record, since each of
            ' these leaves the list empty.
            MsgBox("Det finns inga betalningar att registrera.", MsgBoxStyle.Information, "OCR-Inläsning")
        End If
    End Sub
End Class
