' Spreads a shared cost over rental contracts in proportion to each rented object's size, and
' writes each contract's share into its Tillägg rows through ADO recordsets on Conn. Both
' functions read a total amount valid at a start date, collect from avtcoll the contracts whose
' Tillägg with the given code is active on that date, sum their Storlek and give each contract a
' rounded share. Each share starts after the contract's last non-reversed Avi. A Tillägg that
' starts on the start date gets its amount overwritten; otherwise it is closed the day before the
' new start and a new row continues it with the new amount. The second function runs for a
' terminated contract: it first raises the Gemensammaytor total by that contract's row amount,
' then spreads the result over the remaining contracts.
Option Strict Off
Option Explicit On

Partial Public Class Class1


    ''' <summary>
    ''' Returns True only when the distribution loop has run; each early exit and the no-data branch
    ''' return False after a message box. avt supplies only the start date (avt.From), while kod
    ''' selects the Tillägg code that decides which contracts take part and which rows get
    ''' rewritten.
    ''' </summary>
    Public Function Ralvidex_Fördelavidskapaavtal(ByVal avt As avtal, ByVal kod As Koder) As Boolean
        Dim SQL As String = ""
        Dim RS As ADODB.Recordset
        'Kolla först beloppet för andel kostnader
        'Om det inte finns något pris för andel kostnad så meddela detta och gör inget
        Dim dblbeloppkostnad As Double = 0
        Dim dblbeloppburetsjälvt As Double = 0
        ' Single quotes are doubled so the date can sit inside the SQL literals below, and the
        ' same escaped value is reused in every query of this function.
        Dim strFromSql As String = Replace(avt.From, "'", "''")

        ' A Tomdatum equal to the literal '____-__-__' is treated as an open end, so the rate row
        ' either brackets avt.From or is still open. Only the first returned row's Belopp is used.
        SQL = "SELECT * FROM Hyresomkostnader WHERE Fromdatum <= '" & strFromSql & "' AND (Tomdatum >= '" & strFromSql & "' OR Tomdatum = '____-__-__');"
        RS = New ADODB.Recordset
        RS.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        If Not RS.EOF Then dblbeloppkostnad = RS.Fields("Belopp").Value
        RS.Close()
        RS = Nothing
        ' A zero rate, including the case where no row matched, stops the function before anything
        ' is written.
        If dblbeloppkostnad = 0 Then
            MsgBox("Hittar inget belopp för hyresomkostnad vid detta datum.", MsgBoxStyle.Critical, "Fel")

            Return False
        End If
        'Kolla så att hyreskontot inte redan har ett andelskostnadspåslag
        Dim avtal As avtal
        Dim dblTotalStorlek As Double = 0
        Dim colAvtal As New AvtalCollection
        Dim lngTilläggsID As Long = 0
        Dim datTom As String = ""
        ' Plocka alla objekt som har faktureringstillägg
        SQL = "SELECT Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum, Tillägg.[Tilläggs-ID], Tillägg.[Kod-ID], Tillägg.Fromdatum, Tillägg.Tomdatum, Hyresobjekt.Storlek, Avtal.[Hyresobjekt-ID]"
        SQL = SQL & " FROM (Avtal INNER JOIN Tillägg ON Avtal.[Avtals-ID] = Tillägg.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
        ' Both the contract and its Tillägg with this code must be active on avt.From. The join
        ' returns one row per matching Tillägg, so a contract with two such rows adds its size and
        ' itself twice.
        SQL = SQL & " WHERE (((Avtal.Fromdatum)<='" & strFromSql & "') AND ((Avtal.Tomdatum)>='" & strFromSql & "' Or (Avtal.Tomdatum)='____-__-__') AND ((Tillägg.[Kod-ID])=" & kod.KodID & ") AND ((Tillägg.Fromdatum)<='" & strFromSql & "') AND ((Tillägg.Tomdatum)>='" & strFromSql & "' Or (Tillägg.Tomdatum)='____-__-__'));"

        RS = New ADODB.Recordset
        RS.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        While Not RS.EOF
            ' A null size adds nothing to the total, but the contract is still collected.
            If Not RS.Fields("Storlek").Value Is System.DBNull.Value Then
                dblTotalStorlek += RS.Fields("Storlek").Value
            End If
            ' A contract missing from avtcoll is left out of the distribution, but its size has
            ' already been added to dblTotalStorlek.
            avtal = avtcoll.GetObjektFromID(RS.Fields("Avtals-ID").Value)
            If Not avtal Is Nothing Then
                colAvtal.Add(avtal)
            Else
                'Meddela att det saknas avtal
            End If
            RS.MoveNext()
        End While
        RS.Close()
        RS = Nothing



        'Loopa igenom avtalen kolla vad som ska fakturas
        If colAvtal.Count > 0 And dblbeloppkostnad > 0 And dblTotalStorlek > 0 Then
            For Each avtal In colAvtal
                'Räkna ut hur mycket som ska debiteras objektet förhyran
                dblbeloppburetsjälvt = 0
                If avtal.Hyresobjekt.Storlek > 0 Then
                    ' The share is the amount scaled by size over total area, plus 0.5, then
                    ' truncated by Fix, which rounds half up to whole units for positive values.
                    ' Example: 1000 × 30/70 = 428.57, plus 0.5 gives 429.07, and Fix gives 429.
                    dblbeloppburetsjälvt = Fix((dblbeloppkostnad * (avtal.Hyresobjekt.Storlek / dblTotalStorlek)) + 0.5)
                ElseIf avtal.Hyresobjekt.Storlek = 0 Then

                    ' A zero-area object only gets a warning and keeps a share of 0, so nothing is
                    ' written for it.
                    MsgBox("Det fanns ingen area angiven på objektet " & avtal.Hyresobjekt.Namn & ". Ingen fördelning utfördes.", MsgBoxStyle.Exclamation, "Area saknas")
                End If
                If dblbeloppburetsjälvt > 0 Then ' Då skall avier finnas
                    ' kolla om det finns avier
                    ' Hämta ett påbefintligt tillägg 
                    Dim intOrdn As Integer = 0

                    Dim TomAvier As String = ""
                    Dim dblAndelBefintligtTillägg As Double = 0
                    SQL = "SELECT Avier.[From], Avier.Tom, Avier.[Avtals-ID], Avier.Backad"
                    SQL = SQL & " FROM Avier"
                    ' Only Avier with Backad = 0 count, and the newest From comes first, so the
                    ' first row is the latest invoiced period.
                    SQL = SQL & " WHERE (((Avier.[Avtals-ID])=" & avtal.ID & ") AND ((Avier.Backad)=0))"
                    SQL = SQL & " ORDER BY Avier.[From] DESC;"

                    RS = New ADODB.Recordset
                    RS.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If Not RS.EOF Then
                        TomAvier = RS.Fields("Tom").Value
                        ' The new amount starts the day after the latest invoiced period ends, so
                        ' periods already invoiced keep the old amount. For example, a period
                        ' ending on a month's last day makes the new amount start on the first of
                        ' the next month.
                        TomAvier = CDate(TomAvier).AddDays(1).ToShortDateString
                    End If
                    RS.Close()
                    RS = Nothing
                    ' Om det inte finns någon avi så skall startdatum anges som Från-datumet..
                    If TomAvier = "" Or TomAvier <= avt.From Then TomAvier = avt.From
                    If TomAvier <> "" Then
                        intOrdn = 0

                        ' Reads the highest Ordningstal among all of this contract's Tillägg, so
                        ' an inserted row can be placed after them as intOrdn + 1. The value is 0
                        ' when the contract has no Tillägg.
                        SQL = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & avtal.ID & " ORDER BY Ordningstal DESC;"
                        RS = New ADODB.Recordset

                        RS.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                        If Not RS.EOF Then
                            intOrdn = RS.Fields("Ordningstal").Value
                        End If

                        RS.Close()
                        RS = Nothing

                        ' Plocka alla objekt som har det faktureringstillägget
                        lngTilläggsID = 0
                        SQL = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & avtal.ID & " AND ((Tillägg.[Kod-ID])=" & kod.KodID & ") AND ((Tillägg.Fromdatum)<='" & strFromSql & "') AND ((Tillägg.Tomdatum)>='" & strFromSql & "' Or (Tillägg.Tomdatum)='____-__-__');"
                        RS = New ADODB.Recordset
                        RS.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                        If Not RS.EOF Then
                            ' A Tillägg that already starts on avt.From is updated in place. Any
                            ' other is cut off the day before TomAvier, and its ID and old end
                            ' date are kept so the continuation row can take them over.
                            If RS.Fields("Fromdatum").Value = avt.From Then
                                RS.Fields("Belopp").Value = dblbeloppburetsjälvt
                            Else
                                lngTilläggsID = RS.Fields("Tilläggs-ID").Value
                                datTom = RS.Fields("Tomdatum").Value
                                dblAndelBefintligtTillägg = RS.Fields("Belopp").Value
                                ' Ends the old row one day before the new amount takes effect, so
                                ' the old and new rows meet without a gap.
                                RS.Fields("Tomdatum").Value = CDate(TomAvier).AddDays(-1).ToShortDateString

                            End If

                            ' Writes back whichever field the branch changed.
                            RS.Update()
                        End If
                        RS.Close()
                        RS = Nothing
                        ' Om det finns ett befintligt tillägg så skall detta ändras

                        If lngTilläggsID > 0 Then
                            SQL = "SELECT * FROM Tillägg;"
                            RS = New ADODB.Recordset
                            RS.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            ' The continuation row copies name, account and code from kod and runs
                            ' from TomAvier to the old row's end date, which may be the open-end
                            ' literal. It takes the contract's månader as Period and sets Momssats
                            ' and årmånad to 0.
                            RS.AddNew()
                            RS.Fields("Avtals-ID").Value = avtal.ID
                            RS.Fields("Text").Value = kod.Namn
                            RS.Fields("Textpåavi").Value = kod.Namn
                            RS.Fields("Kod-ID").Value = kod.KodID
                            RS.Fields("Konto").Value = kod.konto
                            RS.Fields("Belopp").Value = dblbeloppburetsjälvt
                            RS.Fields("Fromdatum").Value = TomAvier
                            RS.Fields("Tomdatum").Value = datTom
                            RS.Fields("Momssats").Value = 0
                            RS.Fields("Period").Value = avtal.månader
                            RS.Fields("årmånad").Value = 0
                            RS.Fields("Ordningstal").Value = intOrdn + 1
                            ' The creation stamp is the local date and time as short strings;
                            ' SkapadAv stays 0 when no user is set.
                            RS.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                            RS.Fields("SkapadAv").Value = 0
                            If Not progsetting.CurrentUser Is Nothing Then
                                RS.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                            End If
                            RS.Update()
                            RS.Close()
                            RS = Nothing
                        End If
                    End If


                End If
            Next
            ' Returns True once all collected contracts have been visited, even if some got no
            ' share.
            Return True
        Else
            ' Meddela att inget avtal fanns med den kod som man valt
            If colAvtal.Count = 0 Then
                MsgBox("Det fanns inga avtal med detta tillägg. Ingen fördelning utfördes.", MsgBoxStyle.Exclamation, "Avtal saknas")
            End If
            If dblbeloppkostnad = 0 Then
                MsgBox("Beloppet som skulle fördelas är 0 kr. Ingen fördelning utfördes.", MsgBoxStyle.Exclamation, "Fördelningsbelopp saknas")
            End If
            If dblTotalStorlek = 0 Then
                MsgBox("Det fanns inga total area att räkna ut fördelningen på. Ingen fördelning utfördes.", MsgBoxStyle.Exclamation, "Area saknas")
            End If

        End If




        Return False
    End Function

    ''' <summary>
    ''' Runs for a terminated contract avt. If avt has a Tillägg with kod and the user confirms, the
    ''' Gemensammaytor total valid from the day after avt.Tom is raised by avt's row amount, that
    ''' rate row is split, and the raised total is spread over the other contracts that still hold
    ''' the code. Returns False without changes when avt lacks the code or the user answers No.
    ''' </summary>
    Public Function Ralvidex_Gemensamytaviduppsägning(ByVal avt As avtal, ByVal kod As Koder) As Boolean
        Dim SQL As String = ""
        Dim RS As ADODB.Recordset
        'Kolla först beloppet för gemensamma ytor
        'Om det inte finns något pris för andel kostnad så meddela detta och gör inget
        Dim dblBelopp As Double = 0
        Dim dblBeloppAndThisObject As Double = 0

        Dim dblBeloppSplit As Double = 0
        Dim datFrom As String = ""
        Dim avtalThisObject As avtal = Nothing
        Dim dblBeloppAndel As Double = 0
        Dim blnHasTillägg As Boolean = False
        ' Only the presence of the code on avt matters here; the Tillägg's dates are not checked.
        For Each tillägg As tillägg In avt.Tillägg
            If tillägg.Kod.KodID = kod.KodID Then
                blnHasTillägg = True
                Exit For
            End If
        Next
        If blnHasTillägg = False Then Return False
        Dim intresult As System.Windows.Forms.DialogResult
        intresult = MsgBox("Vill du öka summan för Gemensam yta?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Uppsagt avtal")
        If intresult = System.Windows.Forms.DialogResult.Yes Then
            ' The day after termination is the first day the remaining contracts carry the share.
            ' The Date is stored in a String and placed as text in the SQL below.
            datFrom = CDate(avt.Tom).AddDays(1)

        Else
            Return False
        End If
        ' Uses the same validity rule as the rate lookup in the first function, where an open end
        ' is written as '____-__-__'.
        SQL = "SELECT * FROM Gemensammaytor WHERE Fromdatum <= '" & datFrom & "' AND (Tomdatum >= '" & datFrom & "' OR Tomdatum = '____-__-__');"
        RS = New ADODB.Recordset
        RS.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        If Not RS.EOF Then dblBelopp = RS.Fields("Belopp").Value
        RS.Close()
        RS = Nothing
        If dblBelopp = 0 Then
            MsgBox("Hittar inget belopp för gemensamma ytor vid detta datum.", MsgBoxStyle.Critical, "Fel")
            Return False
        End If

        For Each r As avtalsrad In avt.Rader
            ' Looks for the avtalsrad active on datFrom; if several match, the last one in
            ' avt.Rader wins.
            If r.From <= datFrom And (r.Tom >= datFrom Or r.Tom = "____-__-__") Then
                Try
                    ' Dividing by the area and multiplying back gives r.Belopp whenever the area
                    ' is non-zero. A zero area is forced to 0 by the next line, and any exception,
                    ' such as one from a missing Hyresobjekt, also yields 0.
                    dblBeloppAndel = r.Belopp / avt.Hyresobjekt.Storlek
                    dblBeloppAndThisObject = dblBeloppAndel * avt.Hyresobjekt.Storlek
                    If avt.Hyresobjekt.Storlek = 0 Then dblBeloppAndThisObject = 0

                Catch ex As Exception
                    dblBeloppAndThisObject = 0 'No object
                End Try
            End If
        Next

        Dim dblTotalStorlek As Double = 0
        Dim colAvtal As New AvtalCollection
        Dim lngTilläggsID As Long = 0
        Dim datTom As String = ""
        Dim TomAvier As String = ""
        Dim intOrdn As Integer = 0
        ' intresult must be Yes here because No returned earlier, so this block always runs.
        If intresult = System.Windows.Forms.DialogResult.Yes Then
            ' Example: a rate of 6000 plus a terminated row of 1200 gives 7200 to spread.
            dblBelopp += dblBeloppAndThisObject

            'Gör nu så att den tidigare versionen får ett slutdatum
            SQL = "SELECT * FROM Gemensammaytor WHERE Fromdatum <= '" & datFrom & "' AND (Tomdatum >= '" & datFrom & "' OR Tomdatum = '____-__-__');"
            RS = New ADODB.Recordset
            RS.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' The current rate row is closed the day before datFrom. A new row from datFrom to the
            ' old end date then carries the raised amount, keeping the rate history continuous.
            If Not RS.EOF Then
                lngTilläggsID = RS.Fields("Gemensammaytor-ID").Value
                datTom = RS.Fields("Tomdatum").Value
                RS.Fields("Tomdatum").Value = CDate(datFrom).AddDays(-1)
                RS.Update()

                RS.Close()
                RS = Nothing

                SQL = "SELECT * FROM Gemensammaytor;"
                RS = New ADODB.Recordset
                RS.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                RS.AddNew()

                RS.Fields("Fromdatum").Value = datFrom
                RS.Fields("Tomdatum").Value = datTom
                RS.Fields("Belopp").Value = dblBelopp

                RS.Update()
            End If
            RS.Close()
            RS = Nothing
            ' Plocka alla objekt som har faktureringstillägget
            SQL = "SELECT Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum, Tillägg.[Tilläggs-ID], Tillägg.Belopp, Tillägg.[Kod-ID], Tillägg.Fromdatum, Tillägg.Belopp, Tillägg.Tomdatum, Hyresobjekt.Storlek, Avtal.[Hyresobjekt-ID]"
            SQL = SQL & " FROM (Avtal INNER JOIN Tillägg ON Avtal.[Avtals-ID] = Tillägg.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
            ' Same selection as in the first function, but on datFrom, and it also reads
            ' Tillägg.Belopp.
            SQL = SQL & " WHERE (((Avtal.Fromdatum)<='" & datFrom & "') AND ((Avtal.Tomdatum)>='" & datFrom & "' Or (Avtal.Tomdatum)='____-__-__') AND ((Tillägg.[Kod-ID])=" & kod.KodID & ") AND ((Tillägg.Fromdatum)<='" & datFrom & "') AND ((Tillägg.Tomdatum)>='" & datFrom & "' Or (Tillägg.Tomdatum)='____-__-__'));"

            RS = New ADODB.Recordset
            RS.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            While Not RS.EOF
                avtalThisObject = avtcoll.GetObjektFromID(RS.Fields("Avtals-ID").Value)
                If Not avtalThisObject Is Nothing Then
                    ' The terminated contract itself is kept out of both the area total and the
                    ' distribution.
                    If avtalThisObject.ID <> avt.ID Then


                        If Not RS.Fields("Storlek").Value Is System.DBNull.Value Then dblTotalStorlek += RS.Fields("Storlek").Value
                        colAvtal.Add(avtalThisObject)
                    End If

                End If
                RS.MoveNext()
            End While
            RS.Close()
            RS = Nothing
            ' Gör ändringarna här nu!
            If colAvtal.Count > 0 And dblBelopp > 0 And dblTotalStorlek > 0 Then
                For Each avtalThisObject In colAvtal
                    'Räkna ut hur mycket som ska debiteras objektet förhyran
                    dblBeloppSplit = 0
                    TomAvier = ""

                    If avtalThisObject.Hyresobjekt.Storlek > 0 Then
                        ' Example: 7200 over remaining areas of 40 and 80 (total 120) gives 7200 ×
                        ' 40/120 = 2400 and 4800, each plus 0.5 and then truncated.
                        dblBeloppSplit = Fix((dblBelopp * (avtalThisObject.Hyresobjekt.Storlek / dblTotalStorlek)) + 0.5)
                    ElseIf avtalThisObject.Hyresobjekt.Storlek = 0 Then

                        MsgBox("Det fanns ingen area angiven på objektet " & avtalThisObject.Hyresobjekt.Namn & ". Ingen fördelning utfördes.", MsgBoxStyle.Exclamation, "Area saknas")
                    End If

                    If dblBeloppSplit > 0 Then ' Då skall avier finnas
                        ' kolla om det finns avier
                        ' Hämta ett påbefintligt tillägg 
                        SQL = "SELECT Avier.[From], Avier.Tom, Avier.[Avtals-ID], Avier.Backad"
                        SQL = SQL & " FROM Avier"
                        SQL = SQL & " WHERE (((Avier.[Avtals-ID])=" & avtalThisObject.ID & ") AND ((Avier.Backad)=0))"
                        SQL = SQL & " ORDER BY Avier.[From] DESC;"
                        RS = New ADODB.Recordset
                        RS.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If Not RS.EOF Then
                            TomAvier = RS.Fields("Tom").Value
                            TomAvier = CDate(TomAvier).AddDays(1).ToShortDateString
                        End If
                        RS.Close()
                        RS = Nothing
                        ' Om det inte finns någon avi så skall startdatum anges som Från-datumet..
                        If TomAvier = "" Or TomAvier < datFrom Then TomAvier = datFrom
                        If TomAvier <> "" Then
                            intOrdn = 0
                            SQL = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & avtalThisObject.ID & " ORDER BY Ordningstal DESC;"
                            RS = New ADODB.Recordset

                            RS.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                            If Not RS.EOF Then
                                intOrdn = RS.Fields("Ordningstal").Value
                            End If

                            RS.Close()
                            RS = Nothing
                            ' Plocka alla objekt som har det faktureringstillägget
                            lngTilläggsID = 0
                            SQL = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & avtalThisObject.ID & " AND ((Tillägg.[Kod-ID])=" & kod.KodID & ") AND ((Tillägg.Fromdatum)<='" & datFrom & "') AND ((Tillägg.Tomdatum)>='" & datFrom & "' Or (Tillägg.Tomdatum)='____-__-__');"
                            RS = New ADODB.Recordset
                            RS.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                            If Not RS.EOF Then
                                ' A Tillägg already starting on datFrom is updated in place;
                                ' otherwise it is cut off the day before TomAvier and continued by
                                ' the row inserted below.
                                If RS.Fields("Fromdatum").Value = datFrom Then
                                    RS.Fields("Belopp").Value = dblBeloppSplit
                                Else
                                    lngTilläggsID = RS.Fields("Tilläggs-ID").Value
                                    datTom = RS.Fields("Tomdatum").Value
                                    RS.Fields("Tomdatum").Value = CDate(TomAvier).AddDays(-1).ToShortDateString

                                End If

                                RS.Update()
                            End If
                            RS.Close()
                            RS = Nothing
                            ' Om det finns ett befintligt tillägg så skall detta ändras

                            If lngTilläggsID > 0 Then
                                SQL = "SELECT * FROM Tillägg;"
                                RS = New ADODB.Recordset
                                RS.Open(SQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                ' The continuation row is built the same way as in the first
                                ' function, but with the split amount.
                                RS.AddNew()
                                RS.Fields("Avtals-ID").Value = avtalThisObject.ID
                                RS.Fields("Text").Value = kod.Namn
                                RS.Fields("Textpåavi").Value = kod.Namn
                                RS.Fields("Kod-ID").Value = kod.KodID
                                RS.Fields("Konto").Value = kod.konto
                                RS.Fields("Belopp").Value = dblBeloppSplit
                                RS.Fields("Fromdatum").Value = TomAvier
                                RS.Fields("Tomdatum").Value = datTom
                                RS.Fields("Momssats").Value = 0
                                RS.Fields("Period").Value = avtalThisObject.månader
                                RS.Fields("årmånad").Value = 0
                                RS.Fields("Ordningstal").Value = intOrdn + 1
                                RS.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                                RS.Fields("SkapadAv").Value = 0
                                If Not progsetting.CurrentUser Is Nothing Then
                                    RS.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                                End If
                                RS.Update()
                                RS.Close()
                                RS = Nothing
                            End If
                        End If


                    End If
                Next
                ' Returns True only after the spread has run; every other path through the
                ' confirmed branch ends in False.
                Return True
            End If
        End If
        Return False
    End Function


End Class
