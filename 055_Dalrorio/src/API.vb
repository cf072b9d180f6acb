' Computes what a rental contract should be billed for one period, adding up four sources in turn:
' the contract's rent rows, an index supplement, a percentage supplement, and supplement rows not
' yet placed on a notice. Each source goes through the same four-way overlap test against the
' period. An amount therefore counts as a full monthly share, is prorated by the days it covers,
' or is left out. Dates are compared as text, with '____-__-__' marking an open end. The
' connection and settings come from DalrorioMDI, and the sum is rounded once at the end.
Imports ADODB

Partial Module API
    ''' <summary>The line break the program's messages and slip texts join lines with.</summary>
    Public Const API_NL As String = vbCrLf
    ''' <summary>The notice batch the joint-notice functions build (API_Avier).</summary>
    Friend MyAviBatch As Avisering.Avibatch
    ''' <summary>user32's DrawText, which GetTextWidth measures text with.</summary>
    Private Declare Auto Function DrawText Lib "user32" (ByVal hDC As IntPtr, ByVal lpStr As String, ByVal nCount As Integer, ByRef lpRect As RECT, ByVal wFormat As Integer) As Integer


#Region "Klasser och deklarationer"

#Region "Hyresberäkning"
    ''' <summary>
    ''' Returns a whole number, and dgr is not read. The proration divisor is the day part
    ''' (characters 9–10) of the normalised end date. So a period ending on 03-31 divides by 31, and
    ''' one ending on 03-15 divides by 15.
    ''' </summary>
    Public Function Beräknadebiteringförperiod(ByVal avt As cl_skapa.avtal, ByVal dgr() As String, ByVal from As String, ByVal tom As String) As Double
        Dim strSQL As String = ""
        Dim rs, rstillägg As Recordset
        Dim excluded, tilläggexcluded As Boolean
        Dim är, dagar As Double
        Dim dagarxtot As Integer
        Dim totalt As Double = 0
        Dim dleto As String = ""

        ' The normalised dfrom and dleto drive every overlap test, every day count and the
        ' supplement query below. The rent query uses the raw from and tom instead.
        Dim dfrom As String = CDate(from).ToShortDateString().ToString
        dleto = CDate(tom).ToShortDateString().ToString
        'Hyra
        strSQL = "" _
            & "SELECT Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtal.Aviadress, Avtal.Månader, Avtal.Avisätt, " _
            & "Avtal.[Hyresgäst-ID], Avtalsrader.Fromdatum, Avtalsrader.Tomdatum, Avtalsrader.Belopp, Avtalsrader.Moms, " _
            & "Avtalsrader.Momssats, Avtal.bgpg, Hyresgäster.Namn, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, " _
            & "FastighetsAdresser.Ort, Fastigheter.Kst, Fastighetsägare.Bolag"
        strSQL = strSQL _
            & " FROM ((((((Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) " _
            & "LEFT JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) " _
            & "INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) " _
            & "LEFT JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]) " _
            & "INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) " _
            & "INNER JOIN Avtalsrader ON Avtal.[Avtals-ID] = Avtalsrader.[Avtals-ID]"
        ' Selects this contract's rent rows that overlap the period, with a blank Tomdatum
        ' counting as open-ended, and the contract itself must also overlap. Values are spliced
        ' into the SQL text, so the text comparisons are chronological only when the dates share
        ' the stored format.
        strSQL = strSQL _
            & " WHERE (((Hyresobjekt.[HyresObjekt-ID])=" & avt.Hyresobjekt.HyresobjektID & ") AND ((Avtal.[Avtals-ID])=" & avt.ID & ")" _
            & " AND ((Avtalsrader.Fromdatum)<='" & tom & "')" _
            & " AND ((Avtalsrader.Tomdatum)>='" & from & "' Or (Avtalsrader.Tomdatum)='____-__-__')" _
            & " AND ((Avtal.Fromdatum)<='" & tom & "')" _
            & " AND ((Avtal.Tomdatum)>='" & from & "' Or (Avtal.Tomdatum)='____-__-__'))"
        strSQL = strSQL _
            & " ORDER BY Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtalsrader.Fromdatum;"
        ' Opened on the program's shared connection, then closed and released once the loop ends.
        rs = New Recordset
        rs.Open(strSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While Not rs.EOF
            excluded = False
            If Not excluded Then
                tilläggexcluded = False
                dagar = 0
                ' Row starts inside the period and ends inside it or on its last day, so only its own days count.
                ' Example: 3000 every month (månader 1), row 03-11..03-20, period 03-01..03-31
                ' gives 3000 × 10/31 ≈ 967.74.
                If rs.Fields("Fromdatum").Value > dfrom And rs.Fields("Fromdatum").Value < dleto And (rs.Fields("Tomdatum").Value > dfrom And rs.Fields("Tomdatum").Value <= dleto And rs.Fields("Tomdatum").Value <> "____-__-__") Then
                    dagarxtot = DateDiff(DateInterval.Day, CDate(rs.Fields("Fromdatum").Value), CDate(rs.Fields("Tomdatum").Value)) + 1
                    dagar = ((rs.Fields("Belopp").Value / avt.månader) * (dagarxtot / Val(dleto.Substring(8, 2))))
                ElseIf (rs.Fields("Fromdatum").Value > dfrom And rs.Fields("Fromdatum").Value <= dleto) And (rs.Fields("Tomdatum").Value >= dleto Or rs.Fields("Tomdatum").Value = "____-__-__") Then
                    dagarxtot = DateDiff(DateInterval.Day, CDate(rs.Fields("Fromdatum").Value), CDate(dleto)) + 1
                    dagar = ((rs.Fields("Belopp").Value / avt.månader) * (dagarxtot / Val(dleto.Substring(8, 2))))
                ElseIf (rs.Fields("Tomdatum").Value > dfrom And rs.Fields("Tomdatum").Value < dleto And rs.Fields("Tomdatum").Value <> "____-__-__") And rs.Fields("Fromdatum").Value <= dfrom Then
                    dagarxtot = DateDiff(DateInterval.Day, CDate(dfrom), CDate(rs.Fields("Tomdatum").Value)) + 1
                    dagar = ((rs.Fields("Belopp").Value / avt.månader) * (dagarxtot / Val(dleto.Substring(8, 2))))
                ElseIf (rs.Fields("Tomdatum").Value >= dleto Or rs.Fields("Tomdatum").Value = "____-__-__") And rs.Fields("Fromdatum").Value <= dfrom Then
                    dagar = (rs.Fields("belopp").Value / avt.månader)
                Else
                    ' A row matching none of the four cases adds nothing to the total.
                    tilläggexcluded = True
                End If
                If Not tilläggexcluded Then totalt = totalt + dagar
            End If

            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

        ' Index supplement. Each run creates a new object, gives it the program's connection and
        ' settings, and calls LäsKPI before Räknauttillägg. The returned amount is then divided by
        ' månader and placed with the index's own from and tom.
        If Not avt.index Is Nothing Then
            Dim cyvovel As New cyvovel.Class1
            cyvovel.conn = DalrorioMDI.connobj
            cyvovel.progsettings = DalrorioMDI.progsetting
            cyvovel.LäsKPI()
            är = cyvovel.Räknauttillägg(avt.index, "")
            tilläggexcluded = False
            ' Unlike the rent rows, the second case here needs tom strictly after the last day. A
            ' tom equal to the last day is caught by this first case instead.
            If avt.index.from > dfrom.ToString() And avt.index.from < dleto.ToString() And (avt.index.tom > dfrom.ToString() And avt.index.tom <= dleto.ToString() And avt.index.tom <> "____-__-__") Then
                dagarxtot = DateDiff(DateInterval.Day, CDate(avt.index.from), CDate(avt.index.tom)) + 1
                dagar = ((är / avt.månader) * (dagarxtot / Val(dleto.ToString().Substring(8, 2))))
            ElseIf avt.index.from > dfrom.ToString() And avt.index.from < dleto.ToString() And (avt.index.tom > dleto.ToString() Or avt.index.tom = "____-__-__") Then
                dagarxtot = DateDiff(DateInterval.Day, CDate(avt.index.from), CDate(dleto)) + 1
                dagar = ((är / avt.månader) * (dagarxtot / Val(dleto.ToString().Substring(8, 2))))
            ElseIf avt.index.tom > dfrom.ToString() And avt.index.tom < dleto.ToString() And avt.index.tom <> "____-__-__" And avt.index.from <= dfrom.ToString() Then
                dagarxtot = DateDiff(DateInterval.Day, CDate(dfrom), CDate(avt.index.tom)) + 1
                dagar = ((är / avt.månader) * (dagarxtot / Val(dleto.ToString().Substring(8, 2))))
            ElseIf (avt.index.tom >= dleto.ToString() Or avt.index.tom = "____-__-__") And avt.index.from <= dfrom.ToString() Then
                dagar = (är / avt.månader)
            Else
                ' When the current index does not overlap the period, the upcoming index
                ' (kommandeindex) is tried with the same four cases. When neither matches, nothing
                ' is added.
                tilläggexcluded = False
                If Not avt.kommandeindex Is Nothing Then
                    är = cyvovel.Räknauttillägg(avt.kommandeindex, "")
                    If avt.kommandeindex.from > dfrom.ToString() And avt.kommandeindex.from < dleto.ToString() And (avt.kommandeindex.tom > dfrom.ToString() And avt.kommandeindex.tom <= dleto.ToString() And avt.kommandeindex.tom <> "____-__-__") Then
                        dagarxtot = DateDiff(DateInterval.Day, CDate(avt.kommandeindex.from), CDate(avt.kommandeindex.tom)) + 1
                        dagar = ((är / avt.månader) * (dagarxtot / Val(dleto.ToString().Substring(8, 2))))
                    ElseIf avt.kommandeindex.from > dfrom.ToString() And avt.kommandeindex.from < dleto.ToString() And (avt.kommandeindex.tom > dleto.ToString() Or avt.kommandeindex.tom = "____-__-__") Then
                        dagarxtot = DateDiff(DateInterval.Day, CDate(avt.kommandeindex.from), CDate(dleto)) + 1
                        dagar = ((är / avt.månader) * (dagarxtot / Val(dleto.ToString().Substring(8, 2))))
                    ElseIf avt.kommandeindex.tom > dfrom.ToString() And avt.kommandeindex.tom < dleto.ToString() And avt.kommandeindex.tom <> "____-__-__" And avt.kommandeindex.from <= dfrom.ToString() Then
                        dagarxtot = DateDiff(DateInterval.Day, CDate(dfrom), CDate(avt.kommandeindex.tom)) + 1
                        dagar = ((är / avt.månader) * (dagarxtot / Val(dleto.ToString().Substring(8, 2))))
                    ElseIf (avt.kommandeindex.tom >= dleto.ToString() Or avt.kommandeindex.tom = "____-__-__") And avt.kommandeindex.from <= dfrom.ToString() Then
                        dagar = (är / avt.månader)
                    Else
                        tilläggexcluded = True
                    End If
                Else
                    tilläggexcluded = True
                End If
            End If
            If Not tilläggexcluded Then totalt = totalt + dagar
        End If

        ' Percentage supplement. It is reckoned as of today's date rather than the period, and it
        ' is placed by the contract's own From and Tom. This object gets only the connection, not
        ' the settings, and LäsKPI is not called on it.
        If Not avt.procuppr Is Nothing Then
            Dim cyvovel As New cyvovel.Class1
            cyvovel.conn = DalrorioMDI.connobj
            är = cyvovel.Räknautprocenttillägg(avt, Now.ToShortDateString)
            tilläggexcluded = False
            If avt.From > dfrom.ToString() And avt.From < dleto.ToString() And (avt.Tom > dfrom.ToString() And avt.Tom <= dleto.ToString() And avt.Tom <> "____-__-__") Then
                dagarxtot = DateDiff(DateInterval.Day, CDate(avt.From), CDate(avt.Tom)) + 1
                dagar = ((är / avt.månader) * (dagarxtot / Val(dleto.ToString().Substring(8, 2))))
            ElseIf avt.From > dfrom.ToString() And avt.From < dleto.ToString() And (avt.Tom > dleto.ToString() Or avt.Tom = "____-__-__") Then
                dagarxtot = DateDiff(DateInterval.Day, CDate(avt.From), CDate(dleto)) + 1
                dagar = ((är / avt.månader) * (dagarxtot / Val(dleto.ToString().Substring(8, 2))))
            ElseIf avt.Tom > dfrom.ToString() And avt.Tom < dleto.ToString() And avt.Tom <> "____-__-__" And avt.From <= dfrom.ToString() Then
                dagarxtot = DateDiff(DateInterval.Day, CDate(dfrom), CDate(avt.Tom)) + 1
                dagar = ((är / avt.månader) * (dagarxtot / Val(dleto.ToString().Substring(8, 2))))
            ElseIf (avt.Tom >= dleto.ToString() Or avt.Tom = "____-__-__") And avt.From <= dfrom.ToString() Then
                dagar = (är / avt.månader)
            Else
                tilläggexcluded = True
            End If
            If Not tilläggexcluded Then totalt = totalt + dagar
        End If

        'Tillägg 
        strSQL = "SELECT Avtal.[Avtals-ID], Tillägg.[Tilläggs-ID], Tillägg.Fromdatum AS TillFrom, Tillägg.Tomdatum AS TillTom, " _
            & "Tillägg.Belopp AS Tillbelopp, Tillägg.Momssats AS TillMomssats, Tillägg.Text, Tillägg.Konto AS TillKonto, " _
            & "Tillägg.Ordningstal, Tillägg.Engångsbelopp, Tillägg.period"
        strSQL = strSQL _
            & " FROM Avtal LEFT JOIN Tillägg ON Avtal.[Avtals-ID] = Tillägg.[Avtals-ID]"
        ' Only supplements not yet tied to a notice (Tilläggsavi-ID 0) that overlap the normalised
        ' period are read. The left join plus this filter leaves out contracts with no
        ' supplements.
        strSQL = strSQL _
            & " WHERE (((Avtal.[Avtals-ID])=" & avt.ID & ") AND ((Tillägg.[Tilläggsavi-ID]) =0)" _
            & " AND ((Tillägg.Fromdatum)<='" & dleto & "')" _
            & " AND ((Tillägg.Tomdatum)>='" & dfrom & "' Or (Tillägg.Tomdatum)='____-__-__'))"
        strSQL = strSQL _
            & " ORDER BY Avtal.[Avtals-ID], Tillägg.Fromdatum, Tillägg.Ordningstal;"
        rstillägg = New Recordset
        rstillägg.Open(strSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While Not rstillägg.EOF
            If Not excluded Then
                är = 0
                tilläggexcluded = False
                ' Same four cases as the rent rows, except that the amount is divided by the row's
                ' own period field instead of the contract's månader. Example: Tillbelopp 1200
                ' with period 12, covering the whole month, adds 100.
                If rstillägg.Fields("TillFrom").Value > dfrom And rstillägg.Fields("TillFrom").Value < dleto And (rstillägg.Fields("TillTom").Value > dfrom And rstillägg.Fields("TillTom").Value <= dleto And rstillägg.Fields("TillTom").Value <> "____-__-__") Then
                    dagarxtot = DateDiff(DateInterval.Day, CDate(rstillägg.Fields("TillFrom").Value), CDate(rstillägg.Fields("TillTom").Value)) + 1
                    är = ((rstillägg.Fields("TillBelopp").Value / rstillägg.Fields("period").Value) * (dagarxtot / Val(dleto.Substring(8, 2))))
                ElseIf (rstillägg.Fields("TillFrom").Value > dfrom And rstillägg.Fields("TillFrom").Value < dleto) And (rstillägg.Fields("TillTom").Value > dleto Or rstillägg.Fields("TillTom").Value = "____-__-__") Then
                    dagarxtot = DateDiff(DateInterval.Day, CDate(rstillägg.Fields("TillFrom").Value), CDate(dleto)) + 1
                    är = ((rstillägg.Fields("TillBelopp").Value / rstillägg.Fields("period").Value) * (dagarxtot / Val(dleto.Substring(8, 2))))
                ElseIf (rstillägg.Fields("TillTom").Value > dfrom And rstillägg.Fields("TillTom").Value < dleto And rstillägg.Fields("TillTom").Value <> "____-__-__") And rstillägg.Fields("TillFrom").Value <= dfrom Then
                    dagarxtot = DateDiff(DateInterval.Day, CDate(dfrom), CDate(rstillägg.Fields("TillTom").Value)) + 1
                    är = ((rstillägg.Fields("TillBelopp").Value / rstillägg.Fields("period").Value) * (dagarxtot / Val(dleto.Substring(8, 2))))
                ElseIf (rstillägg.Fields("TillTom").Value >= dleto Or rstillägg.Fields("TillTom").Value = "____-__-__") And rstillägg.Fields("TillFrom").Value <= dfrom Then
                    är = (rstillägg.Fields("TillBelopp").Value / rstillägg.Fields("period").Value)
                Else
                    tilläggexcluded = True
                End If
                ' A one-off supplement (Engångsbelopp -1, the database's true) adds its whole
                ' Tillbelopp whenever it falls into any case. This overrides the division and the
                ' proration just computed.
                If rstillägg.Fields("Engångsbelopp").Value = -1 And tilläggexcluded = False Then är = rstillägg.Fields("TillBelopp").Value
                If Not tilläggexcluded Then totalt = totalt + är
            End If
            rstillägg.MoveNext()
        Loop
        rstillägg.Close()
        rstillägg = Nothing

        ' Rounds half up for positive totals: 1677.5 becomes 1678 and 1677.49 becomes 1677. Fix
        ' truncates toward zero, so a negative total such as -2.7 becomes -2.2 and then -2.
        totalt = Fix(totalt + 0.5)
        Return totalt
    End Function
#End Region

#End Region


End Module
