' Spreads the overhead amount over every lease whose charge row has the given code, in proportion
' to area, after one rental object's area has changed, and then rescales that object's own rent
' row. Ralvidex_GYvidnystorlek asks the user to confirm and to pick a date, and reads the overhead
' amount valid on that date. It then sums the areas of the leases that have an active charge row
' with the code, using the new area for the changed object. Each lease gets its rounded share from
' its first unbilled day, either in the charge row that starts on the date or in a new row that
' follows the old one. Last, the object's current rent row is scaled by new area over old area,
' and is split the same way when needed. Changes are written straight through the shared
' connection Conn, one recordset at a time.
#Region "Imports"

Imports cl_Help
Imports ADODB
Imports FlexCell

#End Region


Partial Public Class Class1
#Region "Ralvidex"

#Region "Privata Avtalstilläggsrutiner"


    ''' <summary>
    ''' ho.Storlek must already hold the new area, and gammalstorlek the area before the change. The
    ''' result is False when the user cancels or no overhead amount is found, and True once the
    ''' distribution has been written.
    ''' </summary>
    Public Function Ralvidex_GYvidnystorlek(ByVal ho As hyresobjekt, ByVal gammalstorlek As Double, ByVal kod As Koder) As Boolean
        Dim strSQL As String = ""
        Dim skapatrs As ADODB.Recordset
        Dim belopp As Double = 0
        Dim rs As ADODB.Recordset

        Dim ynybelopp As Double = 0

        Dim Datum As String = ""

        Dim avt As avtal = Nothing
        Dim avt1 As avtal = Nothing

        Dim YtaTotalStorlek As Double = 0
        Dim ord As Integer = 0

        Dim nybelopp As Double = 0

        ord = 0
        ' The object's current lease is needed later for its own rent row, so without one nothing
        ' is done.
        If ho.nuvarandeavtal Is Nothing Then Return False
        strSQL = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & ho.nuvarandeavtal.ID & " AND [Kod-ID] = " & kod.KodID & " ORDER BY Ordningstal DESC;"
        skapatrs = New ADODB.Recordset
        skapatrs.Open(strSQL, Me.Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        If skapatrs.EOF = False Then
            ord = skapatrs.Fields("Ordningstal").Value
        End If
        skapatrs.Close()
        skapatrs = Nothing

        ' Answering No stops before anything is written.
        If MsgBox("Vill du öka summan för Gemensam yta?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Gemensam yta") = MsgBoxResult.No Then
            Return False
        End If


        ' Today's date is passed as the suggested value. An empty result ends the function with
        ' False and no changes.
        Datum = HämtaDatum(Now.ToShortDateString(), "")


        If Datum = "" Then
            Ralvidex_GYvidnystorlek = False
            Exit Function
        End If

        ' A Tomdatum of '____-__-__' marks an overhead row with no end date. Only the first
        ' matching row supplies belopp, and quotes are doubled so the date can go inside the SQL
        ' literal.
        strSQL = "SELECT * FROM Hyresomkostnader WHERE Fromdatum <= '" & Datum.Replace("'", "''") & "' AND (Tomdatum >= '" & Datum.Replace("'", "''") & "' OR Tomdatum = '____-__-__');"
        skapatrs = New ADODB.Recordset
        skapatrs.Open(strSQL, Me.Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        If skapatrs.EOF = False Then
            belopp = skapatrs.Fields("Belopp").Value
        End If
        skapatrs.Close()
        skapatrs = Nothing

        ' When belopp is zero nothing is distributed, and the function result stays False.
        If belopp = 0 Then
            MsgBox("Hittar inget belopp för hyresomkostnad vid detta datum.", MsgBoxStyle.Critical, "Fel")
            Ralvidex_GYvidnystorlek = False
        Else


            'Hitta total area för dessa avtal.


            Dim tot As Double = 0

            Dim avtalcoll2 As New AvtalCollection

            ' Leases count only if both the lease and its charge row with this code are active on
            ' Datum.
            strSQL = "SELECT Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum, Tillägg.[Tilläggs-ID], Tillägg.Belopp, Tillägg.[Kod-ID], Tillägg.Fromdatum, Tillägg.Belopp, Tillägg.Tomdatum, Hyresobjekt.Storlek, Avtal.[Hyresobjekt-ID]"
            strSQL = strSQL & " FROM (Avtal INNER JOIN Tillägg ON Avtal.[Avtals-ID] = Tillägg.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
            strSQL = strSQL & " WHERE (((Avtal.Fromdatum)<='" & Datum.Replace("'", "''") & "') AND ((Avtal.Tomdatum)>='" & Datum.Replace("'", "''") & "' Or (Avtal.Tomdatum)='____-__-__') AND ((Tillägg.[Kod-ID])=" & kod.KodID & ") AND ((Tillägg.Fromdatum)<='" & Datum.Replace("'", "''") & "') AND ((Tillägg.Tomdatum)>='" & Datum.Replace("'", "''") & "' Or (Tillägg.Tomdatum)='____-__-__'));"

            rs = New ADODB.Recordset
            rs.Open(strSQL, Me.Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' Each joined row adds one area to tot and one entry to avtalcoll2.
            Do While Not rs.EOF
                avt1 = avtcoll.GetObjektFromID(rs.Fields("Avtals-ID").Value)

                If avt1 IsNot Nothing Then
                    ' For the changed object its new area is used, not the Storlek stored in the
                    ' database, so the shares already reflect the change.
                    If avt1.Hyresobjekt.HyresobjektID = ho.HyresobjektID Then
                        tot = tot + ho.Storlek
                    Else
                        tot = tot + rs.Fields("Storlek").Value
                    End If


                    avtalcoll2.Add(avt1)
                End If

                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing


            Dim tldatum As String = ""
            Dim egettldatum As String = ""
            Dim tillaggsid As Long = 0
            Dim TomdatumTiu As String = ""

            ' If this test fails, the Else branch shows a message for each failed condition, and
            ' the result stays False.
            If (avtcoll.Count > 0) And (belopp > 0) And (tot > 0) Then


                'loopa igenom alla avtal som hade detta tillägg
                For Each avt1 In avtalcoll2

                    ynybelopp = 0
                    ' A negative area falls through both branches without a message, and ynybelopp
                    ' stays 0, so the lease is skipped.
                    If avt1.Hyresobjekt.Storlek > 0 Then
                        ' Rounds half up to whole units. For example, belopp 900 with area 25 of
                        ' tot 80 gives 281.25, plus 0.5 is 281.75, and Fix makes it 281.
                        ynybelopp = Fix(belopp * (avt1.Hyresobjekt.Storlek / tot) + 0.5)

                        'spara i databas genom att lägga till ett nytt tillägg i unik period.
                    ElseIf avt1.Hyresobjekt.Storlek = 0 Then
                        MsgBox("Det fanns ingen area angiven på objektet " & avt1.Hyresobjekt.Namn & ". Ingen fördelning utfördes.", MsgBoxStyle.Exclamation, "Area saknas")
                    End If


                    If ynybelopp > 0 Then

                        ' The newest notice that is not reversed (Backad = 0) comes first. The day
                        ' after its Tom is the lease's first unbilled day.
                        tldatum = ""
                        strSQL = "SELECT Avier.[From], Avier.Tom, Avier.[Avtals-ID], Avier.Backad"
                        strSQL = strSQL & " FROM Avier"
                        strSQL = strSQL & " WHERE (((Avier.[Avtals-ID])=" & avt1.ID & ") AND ((Avier.Backad)=0))"
                        strSQL = strSQL & " ORDER BY Avier.[From] DESC;"
                        skapatrs = New ADODB.Recordset
                        skapatrs.Open(strSQL, Me.Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If skapatrs.EOF = False Then
                            tldatum = skapatrs.Fields("Tom").Value
                            Dim dattum As Date = CDate(tldatum)
                            dattum = dattum.AddDays(1)
                            tldatum = dattum.ToShortDateString()
                        End If
                        skapatrs.Close()
                        skapatrs = Nothing


                        ' With no notice, or a notice that ends before the chosen date, the change
                        ' starts on Datum itself.
                        If tldatum = "" Or tldatum < Datum Then tldatum = Datum
                        ' Keeps the start date worked out for the changed object's own lease,
                        ' because the rent row update below needs the same date.
                        If avt1.ID = ho.nuvarandeavtal.ID Then egettldatum = tldatum
                        If tldatum <> "" Then

                            'kolla om det är tillägg som är kopplat till indexuppräkning

                            ord = 0
                            ' This is the highest Ordningstal across all charge rows of the lease,
                            ' whatever their code. A new row gets the next number.
                            strSQL = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & avt1.ID & " ORDER BY Ordningstal DESC;"
                            skapatrs = New ADODB.Recordset
                            skapatrs.Open(strSQL, Me.Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                            If skapatrs.EOF = False Then
                                ord = skapatrs.Fields("Ordningstal").Value
                            End If
                            skapatrs.Close()
                            skapatrs = Nothing


                            tillaggsid = 0
                            ' Only the first charge row with this code that is active on Datum is
                            ' handled.
                            strSQL = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & avt1.ID & " AND ((Tillägg.[Kod-ID])=" & kod.KodID & ") AND ((Tillägg.Fromdatum)<='" & Datum.Replace("'", "''") & "') AND ((Tillägg.Tomdatum)>='" & Datum.Replace("'", "''") & "' Or (Tillägg.Tomdatum)='____-__-__');"

                            skapatrs = New ADODB.Recordset
                            skapatrs.Open(strSQL, Me.Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            If (skapatrs.EOF = False) Then


                                ' If the row already starts on Datum, its amount is replaced by
                                ' the new share. Otherwise the row is ended the day before
                                ' tldatum, and its ID and old end date are kept for the new row.
                                If skapatrs.Fields("Fromdatum").Value = Datum Then
                                    skapatrs.Fields("Belopp").Value = ynybelopp
                                Else
                                    tillaggsid = skapatrs.Fields("Tilläggs-ID").Value
                                    TomdatumTiu = skapatrs.Fields("Tomdatum").Value
                                    skapatrs.Fields("Tomdatum").Value = CDate(tldatum).AddDays(-1).ToShortDateString()
                                End If
                                skapatrs.Update()

                            End If
                            skapatrs.Close()
                            skapatrs = Nothing



                            'lägg till nytt tillägg med unik period.

                            If tillaggsid > 0 Then
                                'kopiera rad

                                strSQL = "SELECT * FROM Tillägg;"
                                skapatrs = New ADODB.Recordset
                                skapatrs.Open(strSQL, Me.Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                skapatrs.AddNew()

                                skapatrs.Fields("Avtals-ID").Value = avt1.ID

                                skapatrs.Fields("Text").Value = kod.Namn
                                skapatrs.Fields("Textpåavi").Value = kod.Namn

                                skapatrs.Fields("Kod-ID").Value = kod.KodID
                                skapatrs.Fields("Konto").Value = kod.konto

                                skapatrs.Fields("Belopp").Value = ynybelopp

                                skapatrs.Fields("Fromdatum").Value = tldatum
                                skapatrs.Fields("Tomdatum").Value = TomdatumTiu

                                skapatrs.Fields("Momssats").Value = 0
                                skapatrs.Fields("Period").Value = avt1.månader
                                skapatrs.Fields("årmånad").Value = 0

                                ' Period takes the lease's månader value, and Ordningstal
                                ' continues from the highest number read above.
                                skapatrs.Fields("Ordningstal").Value = ord + 1

                                skapatrs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                                ' SkapadAv stays 0 when no user is logged in.
                                skapatrs.Fields("SkapadAv").Value = 0
                                If progsetting.CurrentUser IsNot Nothing Then
                                    skapatrs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                                End If

                                skapatrs.Update()

                                skapatrs.Close()
                                skapatrs = Nothing


                            End If


                        End If
                    End If


                Next

                'Fördela ändringen i proportion till gammal aviindex i avierna på hyresobjekt som också hade detta tillägg.

                'ta fram avier som hade tillägget, 
                'och som har hyresobjekt med gammal index inblandad.



                Dim avtalsrad As Long = 0
                Dim avtalsradnybelopp As Double = 0
                Dim atrid As Long = 0
                Dim atrrs1 As ADODB.Recordset

                Dim TomdatumTrut As String = ""

                avt = ho.nuvarandeavtal
                ' The object's own rent row changes from its own contract's first unbilled day.
                tldatum = egettldatum
                atrid = 0
                ' Newest Fromdatum first, so the row read is the latest rent row active on that
                ' day.
                strSQL = "SELECT * FROM Avtalsrader WHERE [Avtals-ID] = " & avt.ID & " AND Fromdatum <= '" & tldatum.Replace("'", "''") & "' AND (Tomdatum >= '" & tldatum.Replace("'", "''") & "' OR Tomdatum = '____-__-__') ORDER BY Fromdatum DESC;"

                skapatrs = New ADODB.Recordset
                skapatrs.Open(strSQL, Me.Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If (skapatrs.EOF = False) Then
                    ' Works out the rent per unit of the old area. For example, Belopp 12000 with
                    ' gammalstorlek 100 gives 120 per unit, and a new Storlek of 120 gives 14400.
                    avtalsradnybelopp = skapatrs.Fields("Belopp").Value / gammalstorlek

                    ' A row that already starts on the date is rescaled in place. Otherwise it is
                    ' ended the day before, and a successor row is added below.
                    If tldatum = skapatrs.Fields("Fromdatum").Value Then
                        skapatrs.Fields("Belopp").Value = Fix(avtalsradnybelopp * ho.Storlek + 0.5)
                    Else
                        atrid = skapatrs.Fields("Avtalsrad-ID").Value
                        TomdatumTrut = skapatrs.Fields("Tomdatum").Value
                        skapatrs.Fields("Tomdatum").Value = CDate(tldatum).AddDays(-1).ToShortDateString()
                    End If

                    skapatrs.Update()

                    ' A nonzero atrid means the old row was cut short and needs a successor row
                    ' that covers the rest of its period.
                    If atrid > 0 Then
                        strSQL = "SELECT * FROM Avtalsrader ORDER BY [Avtalsrad-ID];"
                        atrrs1 = New ADODB.Recordset
                        atrrs1.Open(strSQL, Me.Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                        atrrs1.AddNew()
                        atrrs1.Fields("Avtals-ID").Value = avt.ID
                        atrrs1.Fields("Belopp").Value = Fix(avtalsradnybelopp * ho.Storlek + 0.5)
                        atrrs1.Fields("Fromdatum").Value = tldatum
                        atrrs1.Fields("Tomdatum").Value = TomdatumTrut
                        ' Moms and Textpåavi are copied from the row being cut short, which is
                        ' still open in skapatrs.
                        atrrs1.Fields("Moms").Value = skapatrs.Fields("Moms").Value
                        atrrs1.Fields("Momssats").Value = skapatrs.Fields("Momssats").Value
                        atrrs1.Fields("Nytt-ID").Value = 0

                        atrrs1.Fields("LåstAv").Value = 0
                        atrrs1.Fields("Momssats").Value = 0

                        atrrs1.Fields("Textpåavi").Value = skapatrs.Fields("Textpåavi").Value

                        atrrs1.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                        atrrs1.Fields("SenastÄndradAv").Value = 0
                        If progsetting.CurrentUser IsNot Nothing Then
                            atrrs1.Fields("SenastÄndradAv").Value = progsetting.CurrentUser.ID
                        End If

                        atrrs1.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                        atrrs1.Fields("SkapadAv").Value = 0
                        If progsetting.CurrentUser IsNot Nothing Then
                            atrrs1.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                        End If


                        atrrs1.Update()

                        ' The recordset is ordered by Avtalsrad-ID, so the last row read after the
                        ' insert supplies the ID stored in avtalsrad.
                        atrrs1.MoveLast()
                        avtalsrad = atrrs1.Fields("Avtalsrad-ID").Value
                        atrrs1.Close()
                        atrrs1 = Nothing

                        ' The old row's Nytt-ID points to the row that replaces it, linking the
                        ' two periods.
                        skapatrs.Fields("Nytt-ID").Value = avtalsrad
                        skapatrs.Update()


                    End If
                End If


                ' skapatrs stays open until here because the copy above reads its fields and
                ' writes Nytt-ID back into it.
                skapatrs.Close()
                skapatrs = Nothing
                Ralvidex_GYvidnystorlek = True

            Else
                ' These checks are independent, so more than one message can appear.
                If avtcoll.Count = 0 Then
                    MsgBox("Det fanns inga avtal med detta tillägg. Ingen fördelning utfördes.", MsgBoxStyle.Exclamation, "Avtal saknas")
                End If
                If belopp = 0 Then
                    MsgBox("Beloppet som skulle fördelas är 0 kr. Ingen fördelning utfördes.", MsgBoxStyle.Exclamation, "Fördelningsbelopp saknas")
                End If
                If tot = 0 Then
                    MsgBox("Det fanns inga total area att räkna ut fördelningen på. Ingen fördelning utfördes.", MsgBoxStyle.Exclamation, "Area saknas")
                End If
            End If

        End If
    End Function

#End Region


#End Region
End Class
