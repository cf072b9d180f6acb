' Reads bank files line by line and acts on their fixed-position records, keyed by the first two
' characters of each line. LäsinTOTfil parses a Total-IN file. A 20 record opens a payment, the
' 30, 40, 50, 51 and 52 records fill it in, and a 20, 25 or 90 record closes it. A 90 record moves
' the closed payments into myarray. After VisaTOTINInläsning returns True, payments without an avi
' are dropped, the rest are sorted by avi.from, and their amounts are added to matching entries of
' mybetcoll. LäsAGMedgfil and LäsAGEMedgfil turn their files' records into agmedg objects and list
' them in a modal frmAGmedd dialog.
Imports System.IO
Imports Avisering

Partial Public Class frmBetalningar
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Parses the file in a single pass, then changes mybetcoll only if the user accepts the parsed
    ''' list. A file with no 90 record gives an empty list and only an information message.
    ''' </summary>
    Sub LäsinTOTfil(ByVal bgmaxfil As String)
        ' Encoding.Default decodes with the system's ANSI code page instead of detecting UTF-8, so
        ' non-ASCII letters in names and messages are read with that page.
        Dim sr As New StreamReader(bgmaxfil, System.Text.Encoding.Default)
        ' Separator used when continuation fields of message, name and address records are joined
        ' into one string.
        Dim radbrytning As String = vbCrLf
        Dim rad As String = ""
        Dim radnr As Integer = 0
        Dim bctrl As Avisering.ctrl_Betalning
        Dim bctrl2 As Avisering.ctrl_Betalning
        Dim totinok As Boolean
        Dim bg10 As String = ""
        Dim bg20 As String = ""
        Dim bg20datum As String = ""
        Dim bg20betalat As String = ""
        Dim mybetalning As betalning
        Dim mytransaktionskod As String = ""
        Dim myavsändare As bgmaxavsändare
        Dim referens As String = ""
        Dim meddelande As String = ""
        Dim myref As String = ""
        ' Holds payments closed since the last 90 record; it is emptied into myarray and replaced
        ' each time a 90 record is read.
        Dim mybetpostcoll As New Collection
        ' The payment being built. Nothing means no payment is open, and 30, 40, 50, 51 and 52
        ' records are then ignored.
        Dim mybetpost As bgmaxbetalning = Nothing
        Dim myarray As New ArrayList
        ' Runs before any line is checked, so it also runs for an empty file or a file that fails
        ' the header test.
        Registrerafil(bgmaxfil)

        ' The Finally closes the reader even when a Substring on a short line throws and the
        ' exception leaves the method.
        Try
        Do
            radnr += 1
            rad = sr.ReadLine()

            ' Only the first line is checked. It must be exactly 80 characters long and contain
            ' TOTALIN somewhere, so a 79-character header is rejected even when it contains the
            ' word.
            If radnr = 1 Then
                If rad Is Nothing Then
                    MsgBox("Filen är tom.", MsgBoxStyle.Critical, "Fel")
                    Exit Do
                End If
                '80 tecken
                '0-6 TOTALIN
                totinok = False
                If rad.Length = 80 Then
                    If rad.IndexOf("TOTALIN") > -1 Then totinok = True
                End If
                If totinok = False Then
                    MsgBox("Detta är inte en Total-IN fil.", MsgBoxStyle.Critical, "Fel fil")
                    Exit Do
                End If
            End If

            ' Reading stops at end of file and also at the first blank or whitespace-only line, so
            ' lines after a blank line are never read.
            If rad Is Nothing Then Exit Do
            If rad.Trim = "" Then Exit Do
            If rad.Substring(0, 2) = "10" Then
                'Infoposten
                mytransaktionskod = rad.Substring(38, 3).Trim
                bg10 = rad.Substring(41, 8).Trim
            ElseIf rad.Substring(0, 2) = "20" Then
                'Betalningspost
                If Not mybetpost Is Nothing Then
                    mybetpostcoll.Add(mybetpost)
                    mybetpost = Nothing
                End If
                ' The reference is at characters 2–36 and the amount text at 37–49. The same
                ' amount text is also kept unchanged in betaltext.
                referens = rad.Substring(2, 35).Trim
                bg20betalat = rad.Substring(37, 13).Trim
                mybetpost = New bgmaxbetalning
                mybetpost.totalinavicoll = New AviCollection
                mybetpost.avifunnen = False
                mybetpost.redanbetald = False
                mybetpost.ref = referens
                mybetpost.betsätt = "pgocr"
                mybetpost.transaktionskod = "20"
                mybetpost.inbetalt = CDbl(bg20betalat)
                ' Rounds half up to a whole number: a parsed 99.5 gives Fix(100.0) = 100 and 99.4
                ' gives Fix(99.9) = 99. For negatives Fix truncates toward zero, so -2.7 gives
                ' Fix(-2.2) = -2.
                mybetpost.inbetalt = Fix(mybetpost.inbetalt + 0.5)
                mybetpost.betaltext = rad.Substring(37, 13).Trim
                mybetpost.datum = bg10
                mybetpost.avicoll = New AviCollection
                mybetpost.betalningsavsändare = New bgmaxavsändare
                mybetpost.betalningsavsändare.Meddelande = ""
                ' Defaults so every payment has a sender even without 50–52 records. An avi match
                ' below or a later 50 record replaces the name.
                mybetpost.betalningsavsändare.Namn = "Namn saknas"
                mybetpost.betalningsavsändare.Adress1 = ""
                mybetpost.betalningsavsändare.Adress2 = ""
                mybetpost.betalningsavsändare.Orgnummer = ""
                Dim ocrfunnen As Boolean
                ' The reference is tried first as an OCR number. If nothing is found, the
                ' reference minus its last two characters is tried as an avi number. redanbetald
                ' ends True only when the avi has no rest left and none of its co-billed avier has
                ' Rest above zero.
                If mybetpost.ref <> "" Then
                    Dim tempavi As avi = Nothing
                    tempavi = API.API_Avier_GetObjektFromOCRNr(mybetpost.ref)

                    If Not tempavi Is Nothing Then
                        mybetpost.betalningsavsändare.Namn = tempavi.hyresgäst.Namn
                        mybetpost.betalningsavsändare.Orgnummer = tempavi.hyresgäst.Personnummer
                        mybetpost.avi = tempavi
                        If tempavi.rest > 0 Then
                            mybetpost.avifunnen = True
                            mybetpost.redanbetald = False
                        Else
                            mybetpost.avifunnen = True
                            If mybetpost.avi.harsamaviseradavier = True Then
                                mybetpost.redanbetald = True
                                Dim strSQL As String = ""
                                Dim rs As ADODB.Recordset = Nothing
                                ' The avi id is concatenated into the SQL as a number. Any row
                                ' with Rest > 0 sets redanbetald back to False, and the loop stops
                                ' at the first such row.
                                strSQL = "SELECT [Avi-ID], Rest, Belopp FROM Avier WHERE Samaviseradmed = " & mybetpost.avi.id & ";"
                                rs = New ADODB.Recordset
                                rs.Open(strSQL, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                Do While Not rs.EOF
                                    If rs.Fields("Rest").Value > 0 Then
                                        mybetpost.redanbetald = False
                                        Exit Do
                                    End If
                                    rs.MoveNext()
                                Loop
                                rs.Close()
                                rs = Nothing
                            Else
                                mybetpost.redanbetald = True
                            End If
                        End If
                    ElseIf mybetpost.ref.Length >= 2 Then
                        tempavi = API.API_Avier_GetObjektFromNr(mybetpost.ref.Substring(0, mybetpost.ref.Length - 2))
                        If Not tempavi Is Nothing Then
                            mybetpost.betalningsavsändare.Namn = tempavi.hyresgäst.Namn
                            mybetpost.betalningsavsändare.Orgnummer = tempavi.hyresgäst.Personnummer
                            mybetpost.avi = tempavi
                            If tempavi.rest > 0 Then
                                mybetpost.avifunnen = True
                                mybetpost.redanbetald = False
                            Else
                                If tempavi.rest > 0 Then
                                    mybetpost.avifunnen = True
                                    mybetpost.redanbetald = False
                                Else
                                    mybetpost.avifunnen = True
                                    If mybetpost.avi.harsamaviseradavier = True Then
                                        mybetpost.redanbetald = True
                                        Dim strSQL As String = ""
                                        Dim rs As ADODB.Recordset = Nothing
                                        strSQL = "SELECT [Avi-ID], Rest, Belopp FROM Avier WHERE Samaviseradmed = " & mybetpost.avi.id & ";"
                                        rs = New ADODB.Recordset
                                        rs.Open(strSQL, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                        Do While Not rs.EOF
                                            If rs.Fields("Rest").Value > 0 Then
                                                mybetpost.redanbetald = False
                                                Exit Do
                                            End If
                                            rs.MoveNext()
                                        Loop
                                        rs.Close()
                                        rs = Nothing
                                    Else
                                        mybetpost.redanbetald = True
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            ElseIf rad.Substring(0, 2) = "25" Then
                'Betalningsdetaljpost som ej använts hittills.
                If Not mybetpost Is Nothing Then
                    ' A 25 record closes the open payment, so 30–52 records that follow it are
                    ' ignored until the next 20 record.
                    mybetpostcoll.Add(mybetpost)
                    mybetpost = Nothing
                End If
            ElseIf rad.Substring(0, 2) = "30" Then
                '0-69 OCR-nr(ref), mer än en ref per rad möjlig 0-34 ref1, 35-69 ref2
                If Not mybetpost Is Nothing Then
                    ' A 30 record holds two references, at characters 2–36 and 37–71. Each is
                    ' looked up separately, and every avi found is added to totalinavicoll, which
                    ' is later used to spread an overpayment.
                    referens = rad.Substring(2, 35).Trim
                    If referens.Trim <> "" Then
                        'OCR-nummer
                        Dim mystr As String = ""
                        Dim rs As ADODB.Recordset = Nothing
                        Dim myavi As avi = Nothing
                        ' Doubling single quotes keeps the reference inside the SQL string
                        ' literal.
                        mystr = "SELECT [Avi-ID] FROM Avier WHERE OCR = '" & referens.Replace("'", "''") & "';"
                        rs = New ADODB.Recordset
                        rs.Open(mystr, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If Not rs.EOF Then
                            myavi = API.API_Avier_GetObjektFromID(rs.Fields("Avi-ID").Value, True)
                            mybetpost.totalinavicoll.Add(myavi)
                        End If
                        rs.Close()
                        rs = Nothing
                        ' The Avinummer column is searched only when the OCR search found no row.
                        If myavi Is Nothing Then
                            mystr = "SELECT [Avi-ID] FROM Avier WHERE Avinummer = '" & referens.Replace("'", "''") & "';"
                            rs = New ADODB.Recordset
                            rs.Open(mystr, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            If Not rs.EOF Then
                                myavi = API.API_Avier_GetObjektFromID(rs.Fields("Avi-ID").Value, True)
                                mybetpost.totalinavicoll.Add(myavi)
                            End If
                            rs.Close()
                            rs = Nothing
                        End If
                    End If
                    referens = rad.Substring(37, 35).Trim
                    If referens.Trim <> "" Then
                        'OCR-nummer
                        Dim mystr As String = ""
                        Dim rs As ADODB.Recordset = Nothing
                        Dim myavi As avi = Nothing
                        mystr = "SELECT [Avi-ID] FROM Avier WHERE OCR = '" & referens.Replace("'", "''") & "';"
                        rs = New ADODB.Recordset
                        rs.Open(mystr, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If Not rs.EOF Then
                            myavi = API.API_Avier_GetObjektFromID(rs.Fields("Avi-ID").Value, True)
                            mybetpost.totalinavicoll.Add(myavi)
                        End If
                        rs.Close()
                        rs = Nothing
                        If myavi Is Nothing Then
                            mystr = "SELECT [Avi-ID] FROM Avier WHERE Avinummer = '" & referens.Replace("'", "''") & "';"
                            rs = New ADODB.Recordset
                            rs.Open(mystr, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            If Not rs.EOF Then
                                myavi = API.API_Avier_GetObjektFromID(rs.Fields("Avi-ID").Value, True)
                                mybetpost.totalinavicoll.Add(myavi)
                            End If
                            rs.Close()
                            rs = Nothing
                        End If
                    End If
                End If
            ElseIf rad.Substring(0, 2) = "40" Then
                '0-34 Fritt meddelande, upp till 3 rader, tomma rader får fylls med 0x00
                If Not mybetpost Is Nothing Then
                    ' A 40 record adds two 35-character message parts, each on its own line. Once
                    ' Meddelande is non-empty, empty parts still add a line: "A" followed by parts
                    ' "" and "B" gives "A", an empty line, then "B".
                    referens = rad.Substring(2, 35).Trim
                    If mybetpost.betalningsavsändare.Meddelande <> "" Then
                        mybetpost.betalningsavsändare.Meddelande = mybetpost.betalningsavsändare.Meddelande & radbrytning & referens
                    Else
                        mybetpost.betalningsavsändare.Meddelande = referens
                    End If
                    referens = rad.Substring(37, 35).Trim
                    If mybetpost.betalningsavsändare.Meddelande <> "" Then
                        mybetpost.betalningsavsändare.Meddelande = mybetpost.betalningsavsändare.Meddelande & radbrytning & referens
                    Else
                        mybetpost.betalningsavsändare.Meddelande = referens
                    End If
                End If
                'Meddelande. Flera meddelanderader per post.
            ElseIf rad.Substring(0, 2) = "50" Then
                '0-34 namn, 35-69 namnfortsättning
                If Not mybetpost Is Nothing Then
                    ' A 50 record overwrites Namn, including a tenant name set from a matched avi.
                    ' The continuation at 37–71 is added on a new line only when it is not blank.
                    mybetpost.betalningsavsändare.Namn = rad.Substring(2, 35).Trim
                    referens = rad.Substring(37, 35).Trim
                    If referens <> "" Then
                        mybetpost.betalningsavsändare.Namn = mybetpost.betalningsavsändare.Namn & radbrytning & referens
                    End If
                End If
            ElseIf rad.Substring(0, 2) = "51" Then
                '0-34 Adress1, 35-69 Adress 2
                If Not mybetpost Is Nothing Then
                    ' A 51 record replaces both address fields, so with two 51 records the later
                    ' one wins.
                    mybetpost.betalningsavsändare.Adress1 = rad.Substring(2, 35).Trim
                    mybetpost.betalningsavsändare.Adress2 = rad.Substring(37, 35).Trim
                End If
            ElseIf rad.Substring(0, 2) = "52" Then
                '0-8 postnr 9-19 postort, 20-54 adress3
                If Not mybetpost Is Nothing Then
                    ' A 52 record adds a line to Adress1 made of characters 2–10, a space, then
                    ' characters 11–45.
                    mybetpost.betalningsavsändare.Adress1 = mybetpost.betalningsavsändare.Adress1 & radbrytning & rad.Substring(2, 9).Trim
                    mybetpost.betalningsavsändare.Adress1 = mybetpost.betalningsavsändare.Adress1 & " " & rad.Substring(11, 35).Trim
                End If
            ElseIf rad.Substring(0, 2) = "90" Then
                'Totalpost
                If Not mybetpost Is Nothing Then
                    ' A 90 record closes the last payment and moves this section's payments into
                    ' myarray. Payments not followed by a 90 record never reach myarray.
                    mybetpostcoll.Add(mybetpost)
                    mybetpost = Nothing
                End If
                Dim öba As bgmaxbetalning
                For Each öba In mybetpostcoll
                    öba.datum = öba.datum.Substring(0, 4) & "-" & öba.datum.Substring(4, 2) & "-" & öba.datum.Substring(6, 2)
                    myarray.Add(öba)
                Next
                ' A new collection keeps a later 90 record from moving the same payments again.
                mybetpostcoll = New Collection
            End If
        Loop Until rad Is Nothing
        Finally
            sr.Close()
        End Try

        If myarray.Count > 0 Then
            ' Nothing is applied unless the preview returns True. A False result leaves mybetcoll
            ' untouched and shows no message.
            If VisaTOTINInläsning(myarray, bgmaxfil) Then
                Dim etrue As Boolean
                Dim aindex As Integer

                If myarray.Count > 0 Then
                    etrue = False
                    aindex = 0
                    ' Each pass removes the first payment without an avi and then restarts,
                    ' because changing an ArrayList during For Each makes its enumerator fail. The
                    ' loop ends after a pass that removes nothing.
                    Do
                        etrue = False
                        For Each location As bgmaxbetalning In myarray
                            If location.avi Is Nothing Then
                                myarray.Remove(location)
                                etrue = True
                                Exit For
                            End If
                        Next
                    Loop Until etrue = False
                    ' Bubble sort by avi.from in ascending order. Each pass moves the first
                    ' out-of-order neighbour forward and restarts. Example with from values [3,
                    ' 1]: Insert(0, second) gives [1, 3, 1], and RemoveAt(2) gives [1, 3].
                    Do
                        aindex = 0
                        etrue = False
                        For Each location As bgmaxbetalning In myarray
                            If Not location.avi Is Nothing Then
                                ' The pass stops at the last element because there is no next
                                ' element to compare it with.
                                If myarray(myarray.Count - 1).avi IsNot Nothing AndAlso aindex = myarray.Count - 1 Then
                                    Exit For
                                End If
                                If myarray(aindex + 1).avi IsNot Nothing Then
                                    If location.avi.from > myarray(aindex + 1).avi.from Then
                                        myarray.Insert(aindex, myarray(aindex + 1))
                                        myarray.RemoveAt(aindex + 2)
                                        etrue = True
                                        Exit For
                                    End If
                                End If
                            End If
                            aindex += 1
                        Next
                    Loop Until etrue = False
                End If

                Dim lptfg As betalning
                Dim senast As betalning = Nothing
                Dim mybetsätt As cl_skapa.betalningssätt

                Dim myint As Integer = 1
                Dim myint2 As Integer = 0

                Dim mystr As String = ""
                Dim myrest As Double = 0
                Dim trueval As Boolean = False
                ' Payments are applied in sorted order. Only payments whose avi has backad = 0 are
                ' used, and each one goes to the first mybetcoll entry with the same avi.nr (see
                ' the Exit For below).
                For Each aryareader As bgmaxbetalning In myarray
                    If Not aryareader.avi Is Nothing Then
                        If aryareader.avi.backad = 0 Then
                            For Each location As betalning In mybetcoll
                                If aryareader.avi.nr = location.avi.nr Then
                                    ' An amount up to location.rest is added in full to
                                    ' location.inbetalt. The date is copied only when the total is
                                    ' not zero.
                                    If aryareader.inbetalt < location.rest Then
                                        location.inbetalt = location.inbetalt + aryareader.inbetalt
                                        If location.inbetalt <> 0 Then
                                            location.datum = aryareader.datum
                                        End If
                                    ElseIf aryareader.inbetalt = location.rest Then
                                        location.inbetalt = location.inbetalt + aryareader.inbetalt
                                        If location.inbetalt <> 0 Then
                                            location.datum = aryareader.datum
                                        End If
                                    ElseIf aryareader.inbetalt > location.rest Then
                                        ' Overpayment case. When listed avier exist, location is
                                        ' set to exactly its rest, replacing earlier inbetalt, and
                                        ' the surplus goes through the listed avier in order.
                                        ' Example: 1500 paid, rest 1000 gives location 1000 and
                                        ' 500 left. A listed avi with rest 300 takes 300, and the
                                        ' next with rest 400 takes the remaining 200.
                                        trueval = False
                                        myrest = aryareader.inbetalt
                                        If Not aryareader.totalinavicoll Is Nothing Then
                                            If aryareader.totalinavicoll.Count > 0 Then
                                                myrest = aryareader.inbetalt - location.rest
                                                location.inbetalt = location.rest
                                                location.datum = aryareader.datum
                                                If myrest > 0 Then
                                                    For Each åpt As avi In aryareader.totalinavicoll
                                                        ' Only the first mybetcoll entry with a listed avi's
                                                        ' number takes money, because of the Exit For below.
                                                        For Each lptfg In mybetcoll
                                                            If åpt.nr = lptfg.avi.nr Then
                                                                trueval = True
                                                                senast = lptfg
                                                                If myrest < lptfg.rest Then
                                                                    lptfg.inbetalt = lptfg.inbetalt + myrest
                                                                    myrest = 0
                                                                    If lptfg.inbetalt <> 0 Then
                                                                        lptfg.datum = aryareader.datum
                                                                    End If
                                                                ElseIf myrest = lptfg.rest Then
                                                                    ' This branch runs when myrest equals lptfg.rest, so
                                                                    ' adding rest adds exactly the remaining amount.
                                                                    lptfg.inbetalt = lptfg.inbetalt + lptfg.rest
                                                                    myrest = 0
                                                                    If lptfg.inbetalt <> 0 Then
                                                                        lptfg.datum = aryareader.datum
                                                                    End If
                                                                ElseIf myrest > lptfg.rest Then
                                                                    myrest = myrest - lptfg.rest
                                                                    lptfg.inbetalt = lptfg.inbetalt + lptfg.rest
                                                                    If lptfg.inbetalt <> 0 Then
                                                                        lptfg.datum = aryareader.datum
                                                                    End If
                                                                End If
                                                                Exit For
                                                            End If
                                                        Next
                                                    Next
                                                    ' When a listed invoice matched, any amount still left is added to the
                                                    ' last betalning that matched.
                                                    If myrest > 0 AndAlso trueval Then
                                                        senast.inbetalt = senast.inbetalt + myrest
                                                    End If
                                                End If
                                            End If
                                        End If
                                        ' trueval stays False when there are no listed invoices or
                                        ' none of them is in mybetcoll. The part of the payment not yet
                                        ' applied is then added on top of location.inbetalt.
                                        If trueval = False Then
                                            ' Example: 1500 paid, rest 1000, listed avier present
                                            ' but none matched. location.inbetalt was set to 1000
                                            ' above, so 500 is added to make 1500. With no listed
                                            ' avier, myrest is still the whole payment.
                                            location.inbetalt = location.inbetalt + myrest
                                            If location.inbetalt <> 0 Then
                                                location.datum = aryareader.datum
                                            End If
                                        End If
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                Next
                ' Called once after every payment has been applied, with fixed arguments.
                VisaAvier(True, False, False, "", 0, "")
            End If

        Else
            ' This message is shown whenever myarray is empty. That includes an empty file, a
            ' wrong header, or a file without a 90 record, so it can follow one of the error boxes
            ' above.
            MsgBox("Det finns inga betalningar att registrera.", MsgBoxStyle.Information, "OCR-Inläsning")
        End If

    End Sub

    ''' <summary>
    ''' Reads 73 records into agmedg objects and lists them. The default StreamReader detects UTF-8
    ''' rather than using the ANSI page that LäsinTOTfil uses.
    ''' </summary>
    Sub LäsAGMedgfil(ByVal fil As String)
        Dim sr As New StreamReader(fil)
        Dim rad As String = ""
        Dim tp01 As String = ""
        Dim hgnr As String = ""
        Dim hglångt As Long
        Dim kontonr As String = ""
        Dim förvnr As String = ""
        Dim medd As String = ""
        Dim myagmedg As agmedg
        Dim myagmedd As Collection = New Collection
        Dim frmagmedd As frmAGmedd = New frmAGmedd

        Try
        Do
            rad = sr.ReadLine()
            If rad Is Nothing Then Exit Do
            '01
            If rad.Substring(0, 2) = "01" Then
                'Ingen information, första raden
                '73
            ElseIf rad.Substring(0, 2) = "73" Then
                ' Fixed positions: 2–11, 12–27 (hgnr), 28–43 (account), 61–62 and 63–64 (medd).
                tp01 = rad.Substring(2, 10)
                hgnr = rad.Substring(12, 16)
                ' The implicit String to Long conversion throws on non-numeric text. Nothing here
                ' catches that, so the exception leaves the method after the Finally closes the
                ' reader.
                hglångt = hgnr
                kontonr = rad.Substring(28, 16)
                förvnr = rad.Substring(61, 2)
                medd = rad.Substring(63, 2)
                myagmedg = New agmedg
                myagmedg.konto = kontonr
                ' Looks up by id first, then by the number as text. CStr of the Long drops leading
                ' zeros, so "0000001234567890" is searched as "1234567890".
                myagmedg.hg = DalrorioMDI.Database_hgcoll.GetObjektFromID(hglångt)
                If myagmedg.hg Is Nothing Then
                    myagmedg.hg = DalrorioMDI.Database_hgcoll.GetObjektFromPersonnummer(CStr(hglångt))
                End If
                ' The two-character code at 63–64 is turned into display text by HämtaAGmedd.
                myagmedg.medd = HämtaAGmedd(medd)
                myagmedd.Add(myagmedg)
            End If
        Loop Until rad Is Nothing
        Finally
            sr.Close()
        End Try
        ' Each entry adds three list rows: the message text, an "Avser" line (or a
        ' could-not-interpret line when hg is Nothing), and a blank separator.
        frmagmedd.BackColor = DalrorioMDI.progsetting.col1
        frmagmedd.Button1.BackColor = DalrorioMDI.progsetting.col2
        For Each grejj As agmedg In myagmedd
            frmagmedd.ListView1.Items.Add(grejj.medd)
            If Not grejj.hg Is Nothing Then
                frmagmedd.ListView1.Items.Add("  Avser: " & grejj.hg.Namn & ", " & grejj.hg.Personnummer & ". Konto: " & grejj.konto)
            Else
                frmagmedd.ListView1.Items.Add("  Avser: [Kunde inte tolkas]. Konto: " & grejj.konto)
            End If
            frmagmedd.ListView1.Items.Add("")
        Next
        ' Modal: the method does not return until the dialog is closed.
        frmagmedd.ShowDialog()
        frmagmedd = Nothing

    End Sub

    ''' <summary>
    ''' A 52 record opens an entry, 53–56 records fill it, and a 59 record or the next 52 record
    ''' adds it to myagmedd.
    ''' </summary>
    Sub LäsAGEMedgfil(ByVal fil As String)
        Dim sr As New StreamReader(fil)
        Dim rad As String = ""
        Dim tp52 As String = ""
        Dim hgnr As String = ""
        Dim hglångt As Long
        Dim kontonr As String = ""
        Dim förvnr As String = ""
        Dim medd As String = ""
        Dim meddelandetyp As String = ""
        Dim myagmedg As agmedg = Nothing
        Dim myagmedd As Collection = New Collection
        Dim datum As String = ""
        Dim bank As String = "0"
        Dim frmagmedd As frmAGmedd = New frmAGmedd

        Try
        Do
            rad = sr.ReadLine()
            ' At end of file, an entry opened by a 52 record but not followed by a 59 or another
            ' 52 record is not added to the list.
            If rad Is Nothing Then Exit Do
            '51
            If rad.Substring(0, 2) = "51" Then
                'Ingen information, första raden
            ElseIf rad.Substring(0, 2) = "52" Then
                '52
                If Not myagmedg Is Nothing Then myagmedd.Add(myagmedg)
                ' Fixed positions: 2–11 bankgironr, 12–27 requested payer number, 28–43 account,
                ' 44–55 persnr field, 61 message type digit.
                tp52 = rad.Substring(2, 10)
                förvnr = rad.Substring(12, 16)
                kontonr = rad.Substring(28, 16)
                meddelandetyp = rad.Substring(44, 12)
                datum = rad.Substring(61, 1)
                myagmedg = New agmedg
                myagmedg.konto = kontonr
                myagmedg.betnr = förvnr
                myagmedg.persnr = meddelandetyp
                ' A leading "55" is removed from the 12-character field, so "551234567890" becomes
                ' "1234567890".
                If myagmedg.persnr.Substring(0, 2) = "55" Then
                    myagmedg.persnr = myagmedg.persnr.Substring(2, myagmedg.persnr.Length - 2)
                End If
                ' CInt throws when character 61 is not a digit. The values 1 and 2 are shown as
                ' reminder lines in the list.
                myagmedg.meddelandetyp = CInt(datum)
                myagmedg.bankgironr = tp52
                Try
                    ' A payer number that is not numeric, or that is zero, gives 0. That sends the
                    ' lookup to GetObjektFromPersonnummer with the untrimmed 16-character text.
                    hglångt = CLng(förvnr)
                Catch ex As Exception
                    hglångt = 0
                End Try
                If hglångt = 0 Then
                    If myagmedg.hg Is Nothing Then
                        myagmedg.hg = DalrorioMDI.Database_hgcoll.GetObjektFromPersonnummer(förvnr)
                    End If
                Else
                    ' A numeric payer number is tried as an id first, then as text without leading
                    ' zeros: "0000000000012345" becomes 12345 and then "12345".
                    myagmedg.hg = DalrorioMDI.Database_hgcoll.GetObjektFromID(hglångt)
                    If myagmedg.hg Is Nothing Then
                        myagmedg.hg = DalrorioMDI.Database_hgcoll.GetObjektFromPersonnummer(CStr(hglångt))
                    End If
                End If
                myagmedg.medd = HämtaAGmedd(medd)
            ElseIf rad.Substring(0, 2) = "53" Then
                '53
                myagmedg.information = rad.Substring(2, 36).Trim
            ElseIf rad.Substring(0, 2) = "54" Then
                '54
                myagmedg.adress1 = rad.Substring(2, 36).Trim
                ' The 53 and 54 records write into the entry opened by the last 52 record. Before
                ' any 52 record myagmedg is Nothing, and these assignments throw.
                myagmedg.adress2 = rad.Substring(38, 36).Trim
            ElseIf rad.Substring(0, 2) = "55" Then
                '55
                myagmedg.adress3 = rad.Substring(2, 36).Trim
                myagmedg.adress4 = rad.Substring(38, 36).Trim
            ElseIf rad.Substring(0, 2) = "56" Then
                '56
                myagmedg.postnr = rad.Substring(2, 5).Trim
                ' An all-zero postal code is shown as empty.
                If myagmedg.postnr = "00000" Then myagmedg.postnr = ""
                ' The postal address is at characters 7–37.
                myagmedg.postadress = rad.Substring(7, 31).Trim
            ElseIf rad.Substring(0, 2) = "59" Then
                '59
                If Not myagmedg Is Nothing Then myagmedd.Add(myagmedg)
            End If
        Loop Until rad Is Nothing
        Finally
            sr.Close()
        End Try
        ' Each entry adds rows for adress1 with persnr, adress2 to adress4, account, requested
        ' payer number, an optional reminder line and a blank separator.
        frmagmedd.Text = "Nya medgivanden via internetbank"
        frmagmedd.BackColor = DalrorioMDI.progsetting.col1
        frmagmedd.Button1.BackColor = DalrorioMDI.progsetting.col2
        For Each grejj As agmedg In myagmedd
            frmagmedd.ListView1.Items.Add(grejj.adress1 & " Person/Orgnr: " & grejj.persnr)
            frmagmedd.ListView1.Items.Add(grejj.adress2)
            frmagmedd.ListView1.Items.Add(grejj.adress3)
            frmagmedd.ListView1.Items.Add(grejj.adress4)
            frmagmedd.ListView1.Items.Add("Kontonr: " & grejj.konto)
            frmagmedd.ListView1.Items.Add("Önskat betalarnr: " & grejj.betnr)
            ' Message types other than 1 and 2 add no reminder row.
            If grejj.meddelandetyp = 1 Then
                frmagmedd.ListView1.Items.Add("Påminnelse 1")
            ElseIf grejj.meddelandetyp = 2 Then
                frmagmedd.ListView1.Items.Add("Påminnelse 2")
            End If
            frmagmedd.ListView1.Items.Add("")
        Next
        frmagmedd.ShowDialog()
        frmagmedd = Nothing

    End Sub

End Class
