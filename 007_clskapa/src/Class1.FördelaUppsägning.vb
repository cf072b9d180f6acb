' Spreads one rent-cost amount over the other leases that carry a given code, when a lease is
' terminated. The method first reads the amount valid on the termination date, then collects every
' other lease with an active row of the code and sums their object areas. Each lease gets a share
' in proportion to its area. That share is added to the lease's existing row of the code, or a new
' row is started with it, from the day after its last notice. Messages are shown to the user for
' missing amounts, leases or areas.
Imports cl_Help
Partial Public Class Class1

#Region "Fördelning av belopp med koder"

    ''' <summary>
    ''' Fördelar hyresomkostnaden över övriga avtal med koden vid uppsägning
    ''' </summary>
    ''' <param name="avt">Avtalet som sägs upp</param>
    ''' <param name="kod">Koden som ska fördelas på andra avtal</param>
    Public Function Ralvidex_Fördelaviduppsägning(ByVal avt As avtal, ByVal kod As Koder) As Boolean
        Dim sMyString As String = ""
        Dim rsMy As ADODB.Recordset
        Dim belopp As Double = 0
        Dim storlek As Double = 0
        ' Apostrophes are doubled so the date can sit inside the quoted SQL literals below; the
        ' same value is reused in every query of this method.
        Dim sTom As String = Replace(avt.Tom, "'", "''")

        ' Picks rows valid on the termination date, including those whose Tomdatum holds the
        ' literal '____-__-__'. There is no ORDER BY, so if several rows match, only the first
        ' returned supplies the amount.
        sMyString = "SELECT * FROM Hyresomkostnader WHERE Fromdatum <= '" & sTom & "' AND (Tomdatum >= '" & sTom & "' OR Tomdatum = '____-__-__');"
        rsMy = New ADODB.Recordset
        rsMy.Open(sMyString, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rsMy.EOF = False Then
            belopp = rsMy.Fields("Belopp").Value
        End If
        rsMy.Close()
        rsMy = Nothing

        Dim avtalx As avtal
        Dim storlekstotal As Double
        Dim AvtCollMoms As AvtalCollection

        ' A zero amount means no matching row or a stored zero; the method stops with False before
        ' anything is written.
        If belopp = 0 Then
            MsgBox("Hittar inget belopp för hyresomkostnad vid detta datum.", MsgBoxStyle.Critical, "Fel")
            Return False
        End If

        storlekstotal = 0

        AvtCollMoms = New AvtalCollection

        Dim bMoms As Boolean = False

        ' The join gives one row per matching Tillägg, so a lease with several active rows of the
        ' code appears more than once.
        sMyString = "SELECT Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum, Tillägg.[Tilläggs-ID], Tillägg.[Kod-ID], Tillägg.Fromdatum, Tillägg.Tomdatum, Hyresobjekt.Storlek, Avtal.[Hyresobjekt-ID]"
        sMyString = sMyString & " FROM (Avtal INNER JOIN Tillägg ON Avtal.[Avtals-ID] = Tillägg.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
        sMyString = sMyString & " WHERE (((Avtal.Fromdatum)<='" & sTom & "') AND ((Avtal.Tomdatum)>='" & sTom & "' Or (Avtal.Tomdatum)='____-__-__') AND ((Tillägg.[Kod-ID])=" & kod.KodID & ") AND ((Tillägg.Fromdatum)<='" & sTom & "') AND ((Tillägg.Tomdatum)>='" & sTom & "' Or (Tillägg.Tomdatum)='____-__-__'));"

        rsMy = New ADODB.Recordset
        rsMy.Open(sMyString, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do Until rsMy.EOF
            ' The lease being terminated never takes part in its own distribution.
            If rsMy.Fields("Avtals-ID").Value <> avt.ID Then
                avtalx = avtcoll.GetObjektFromID(rsMy.Fields("Avtals-ID").Value)
                bMoms = False
                ' Linear search that keeps each lease once in AvtCollMoms, so the area total
                ' counts each lease only on its first row.
                For Each avalt As avtal In AvtCollMoms
                    If avalt.ID = avtalx.ID Then
                        bMoms = True
                        Exit For
                    End If
                Next
                If bMoms = False Then
                    AvtCollMoms.Add(avtalx)
                    If rsMy.Fields("Storlek").Value IsNot DBNull.Value Then
                        ' Area is added once for each lease, together with the list entry.
                        ' Null areas add nothing to the total.
                        storlekstotal += rsMy.Fields("Storlek").Value
                    End If
                End If
            End If
            rsMy.MoveNext()
        Loop
        rsMy.Close()
        rsMy = Nothing


        ' Example: an amount of 1000 and a total of 160 gives a lease of area 40 a share of
        ' Fix(250 + 0.5) = 250, and one of area 30 a share of Fix(187.5 + 0.5) = 188. Adding 0.5
        ' and truncating rounds halves up.
        If AvtCollMoms.Count > 0 And belopp > 0 And storlekstotal > 0 Then

            For Each avtalx In AvtCollMoms
                storlek = 0
                ' The share uses the area on the loaded object, while the total above came from
                ' the query's Storlek column. A negative area matches neither branch, so the share
                ' stays 0 and that lease is skipped without a message.
                If avtalx.Hyresobjekt.Storlek > 0 Then
                    storlek = Fix(belopp * (avtalx.Hyresobjekt.Storlek / storlekstotal) + 0.5)
                ElseIf avtalx.Hyresobjekt.Storlek = 0 Then
                    MsgBox("Det fanns ingen area angiven på objektet " & avtalx.Hyresobjekt.Namn & ". Ingen fördelning utfördes.", MsgBoxStyle.Exclamation, "Area saknas")
                End If

                If storlek > 0 Then
                    '-------------------------------------------------------------
                    Dim from As String = ""
                    Dim ap As Integer = 0
                    Dim antal As Long = 0
                    Dim tomdatum As String = ""

                    sMyString = "SELECT Avier.[From], Avier.Tom, Avier.[Avtals-ID], Avier.Backad"
                    sMyString = sMyString & " FROM Avier"
                    sMyString = sMyString & " WHERE (((Avier.[Avtals-ID])=" & avtalx.ID & ") AND ((Avier.Backad)=0))"
                    sMyString = sMyString & " ORDER BY Avier.[From] DESC;"

                    rsMy = New ADODB.Recordset
                    rsMy.Open(sMyString, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    ' Takes the newest notice that has Backad = 0 (ordered by From, descending);
                    ' the new amount starts the day after that notice ends.
                    If rsMy.EOF = False Then
                        from = rsMy.Fields("Tom").Value
                        from = CDate(from).AddDays(1).ToShortDateString
                    End If
                    rsMy.Close()
                    rsMy = Nothing

                    'Här så lägger jag på en dag för det är inte säkert att det finns nåt hyran loopen här under tar nanting
                    'Så lägger jag på en dag på uppsägningsdatumet så är vi säkra på att vi gör raderna om vi har nåt att uppdatera
                    If from = "" Or from <= avt.Tom Then
                        from = CDate(avt.Tom).AddDays(1).ToShortDateString
                    End If

                    If from <> "" Then

                        '-------------------------------------------------------------
                        ' Hämtar sedan avgiftsperiodens ordningstal
                        ap = 0

                        ' The highest Ordningstal among all of this lease's rows; a new row gets
                        ' one more, so it sorts last.
                        sMyString = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & avtalx.ID & " ORDER BY Ordningstal DESC;"
                        rsMy = New ADODB.Recordset
                        rsMy.Open(sMyString, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If rsMy.EOF = False Then
                            ap = rsMy.Fields("Ordningstal").Value
                        End If
                        rsMy.Close()
                        rsMy = Nothing
                        '-------------------------------------------------------------
                        '-------------------------------------------------------------
                        antal = 0
                        ' Finds the lease's row of the code that is valid on the termination date;
                        ' only the first match is changed.
                        sMyString = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & avtalx.ID & " AND ((Tillägg.[Kod-ID])=" & kod.KodID & ") AND ((Tillägg.Fromdatum)<='" & sTom & "') AND ((Tillägg.Tomdatum)>='" & sTom & "' Or (Tillägg.Tomdatum)='____-__-__');"

                        rsMy = New ADODB.Recordset
                        rsMy.Open(sMyString, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If rsMy.EOF = False Then
                            ' If the row already starts on the computed date, the share is added
                            ' to its amount in place. Otherwise the row is closed the day before
                            ' that date, and its ID and old end date are kept so a follow-on row
                            ' can be created.
                            If rsMy.Fields("Fromdatum").Value = from Then
                                rsMy.Fields("Belopp").Value = rsMy.Fields("Belopp").Value + storlek
                            Else
                                antal = rsMy.Fields("Tilläggs-ID").Value
                                tomdatum = rsMy.Fields("Tomdatum").Value

                                rsMy.Fields("Tomdatum").Value = CDate(from).AddDays(-1).ToShortDateString
                            End If
                            ' Writes whichever of the two changes above was made.
                            rsMy.Update()
                        End If
                        rsMy.Close()
                        rsMy = Nothing

                        ' antal stays 0 when the amount was added in place or no row was found, so
                        ' no new row is inserted in those cases.
                        If antal > 0 Then
                            sMyString = "SELECT * FROM Tillägg;"
                            rsMy = New ADODB.Recordset
                            rsMy.Open(sMyString, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            rsMy.AddNew()
                            rsMy.Fields("Avtals-ID").Value = avtalx.ID
                            rsMy.Fields("Text").Value = kod.Namn
                            rsMy.Fields("Textpåavi").Value = kod.Namn
                            rsMy.Fields("Kod-ID").Value = kod.KodID
                            rsMy.Fields("Konto").Value = kod.konto
                            ' The new row carries only the share, running from the start date to
                            ' the old row's former end date.
                            rsMy.Fields("Belopp").Value = storlek
                            rsMy.Fields("Fromdatum").Value = from
                            rsMy.Fields("Tomdatum").Value = tomdatum
                            rsMy.Fields("Momssats").Value = 0
                            rsMy.Fields("Period").Value = avtalx.månader
                            rsMy.Fields("årmånad").Value = 0
                            rsMy.Fields("Ordningstal").Value = ap + 1
                            rsMy.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                            ' 0 is stored when no user is logged in; otherwise the current user's
                            ' ID replaces it.
                            rsMy.Fields("SkapadAv").Value = 0
                            If Not progsetting.CurrentUser Is Nothing Then
                                rsMy.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                            End If
                            rsMy.Update()
                            rsMy.Close()
                            rsMy = Nothing
                        End If


                    End If
                End If
            Next
            ' True is returned once the loop ends, even if some leases got no share because their
            ' area or share was zero.
            Return True

        Else
            ' More than one of these messages can appear, since each failed condition is reported
            ' separately.
            If AvtCollMoms.Count = 0 Then
                MsgBox("Det fanns inga avtal med detta tillägg. Ingen fördelning utfördes.", MsgBoxStyle.Exclamation, "Avtal saknas")
            End If
            If belopp = 0 Then
                MsgBox("Beloppet som skulle fördelas är 0 kr. Ingen fördelning utfördes.", MsgBoxStyle.Exclamation, "Fördelningsbelopp saknas")
            End If
            If storlekstotal = 0 Then
                MsgBox("Det fanns inga total area att räkna ut fördelningen på. Ingen fördelning utfördes.", MsgBoxStyle.Exclamation, "Area saknas")
            End If
        End If

    End Function

#End Region


End Class
