' Computes the amount to bill one rental contract for a date window, and builds payment reference
' numbers that end in a check digit. The billing function reads three sources in order: the
' contract's rows, an optional index supplement, and any additional charges. It prorates each one
' by the days of the window it covers, adds them up and rounds to a whole unit. Dates are handled
' as yyyy-mm-dd strings throughout, and an open end date is the literal '____-__-__'. Both
' reference functions use the same alternating 1-2 digit-sum scheme, so the last digit from
' SkapaOCRnr equals HämtaChecksiffra applied to everything before it.
Option Strict Off
Option Explicit On

Imports System.IO.File
Imports System.Math
Imports GrapeCity.ActiveReports

Partial Public Class NoticeService

    ''' <summary>
    ''' Returns the rounded total for the window from..tom, using two queries on DbConnection. Both
    ''' strings must parse with CDate. Every partial-month proration divides covered days by the day
    ''' number at characters 8-9 of tom, not by a month length computed from dates, so a window
    ''' ending on the 31st divides by 31 and one ending on the 15th divides by 15.
    ''' </summary>
    Public Function Beräknadebiteringförperiod(ByVal avt As cl_skapa.avtal, ByVal from As String, ByVal tom As String) As Double
        Dim sqlstring As String = ""
        Dim rs As ADODB.Recordset
        Dim hoppaav As Boolean
        Dim ejberäknat As Boolean
        Dim månadsbelopp As Double
        Dim totalbelopp As Double = 0
        Dim antaldagar As Integer
        Dim perioddatumtom As String = ""
        Dim perioddatumfrom As String = ""

        '·beräkna aktuell bruttohyra
        perioddatumfrom = from
        perioddatumtom = tom
        'hämta den bruttohyra som gäller för den tidsperiod som efterfrågas
        sqlstring = "SELECT Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtal.Aviadress, Avtal.Avisätt, Avtal.[Hyresgäst-ID], Avtalsrader.Fromdatum, Avtalsrader.Tomdatum, Avtalsrader.Belopp, Avtalsrader.Moms, Avtalsrader.Momssats, Avtal.bgpg, Hyresgäster.Namn, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort, Fastigheter.Kst, Fastighetsägare.Bolag"
        sqlstring = sqlstring & " FROM ((((((Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) LEFT JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) LEFT JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN Avtalsrader ON Avtal.[Avtals-ID] = Avtalsrader.[Avtals-ID]"
        ' Object and contract IDs are concatenated into the SQL text, while the four date limits
        ' are bound as parameters. A row qualifies when both its own span and the contract's span
        ' overlap the window, with the marker string standing for an open end.
        sqlstring = sqlstring & " WHERE (((Hyresobjekt.[HyresObjekt-ID])=" & avt.Hyresobjekt.HyresobjektID & ") AND ((Avtal.[Avtals-ID])=" & avt.ID & ") AND ((Avtalsrader.Fromdatum)<=?) AND ((Avtalsrader.Tomdatum)>=? Or (Avtalsrader.Tomdatum)='____-__-__') AND ((Avtal.Fromdatum)<=?) AND ((Avtal.Tomdatum)>=? Or (Avtal.Tomdatum)='____-__-__'))"
        sqlstring = sqlstring & " ORDER BY Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtalsrader.Fromdatum;"


        rs = New ADODB.Recordset
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = DbConnection
        cmd.CommandText = sqlstring
        ' ADODB binds ? placeholders by position, not by name, so the order tom, from, tom, from
        ' must match: row start <= tom, row end >= from, contract start <= tom, contract end >=
        ' from. A Nothing argument is sent as an empty string.
        cmd.Parameters.Append(cmd.CreateParameter("tom1", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, If(tom, "")))
        cmd.Parameters.Append(cmd.CreateParameter("from1", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, If(from, "")))
        cmd.Parameters.Append(cmd.CreateParameter("tom2", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, If(tom, "")))
        cmd.Parameters.Append(cmd.CreateParameter("from2", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, If(from, "")))
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        Do While rs.EOF = False
            hoppaav = False
            If hoppaav = False Then
                ' Each row is placed in one of four cases by how its span meets the window.
                ' ejberäknat marks a row that fits none of them, and such a row adds nothing to
                ' the total.
                ejberäknat = False
                månadsbelopp = 0
                '1. Den tidsperiod för vilken aktuell bruttohyra efterfrågas börjar eller slutar under ett avtal och inte mitt i ett avtal.
                '  => plocka den beräknade hyran per månad som ska betalas (och justera hyran för en reducerad hyresperiod)

                If rs.Fields("Fromdatum").Value > perioddatumfrom And rs.Fields("Fromdatum").Value < perioddatumtom And rs.Fields("Tomdatum").Value > perioddatumfrom And rs.Fields("Tomdatum").Value <= perioddatumtom And rs.Fields("Tomdatum").Value <> "____-__-__" Then
                    ' Row starts after the window start and ends inside the window, so only its
                    ' own days count. Example: Belopp 12000, window 2024-03-01..2024-03-31, row
                    ' 2024-03-10..2024-03-19 gives 10 days, and 12000/12*10/31 = 322.58.
                    antaldagar = DateDiff(DateInterval.Day, CType(rs.Fields("Fromdatum").Value, Date), CType(rs.Fields("Tomdatum").Value, Date)) + 1
                    månadsbelopp = rs.Fields("Belopp").Value / 12 * (antaldagar / Val(perioddatumtom.Substring(8, 2)))
                ElseIf rs.Fields("Fromdatum").Value > perioddatumfrom And rs.Fields("Fromdatum").Value < perioddatumtom And (rs.Fields("Tomdatum").Value > perioddatumtom Or rs.Fields("Tomdatum").Value = "____-__-__") Then
                    ' Row starts inside the window and runs past tom or is open-ended, so days
                    ' count from the row start through tom inclusive. A row starting 2024-03-16
                    ' with tom 2024-03-31 gives 16 days.
                    antaldagar = DateDiff(DateInterval.Day, CType(rs.Fields("Fromdatum").Value, Date), CType(perioddatumtom, Date)) + 1
                    månadsbelopp = rs.Fields("Belopp").Value / 12 * (antaldagar / Val(perioddatumtom.Substring(8, 2)))
                ElseIf rs.Fields("Tomdatum").Value > perioddatumfrom And rs.Fields("Tomdatum").Value <= perioddatumtom And rs.Fields("Tomdatum").Value <> "____-__-__" And rs.Fields("Fromdatum").Value <= perioddatumfrom Then
                    ' Row began on or before the window start and ends inside the window, so days
                    ' count from the window start to the row end inclusive.
                    antaldagar = DateDiff(DateInterval.Day, CType(perioddatumfrom, Date), CType(rs.Fields("Tomdatum").Value, Date)) + 1
                    månadsbelopp = rs.Fields("Belopp").Value / 12 * (antaldagar / Val(perioddatumtom.Substring(8, 2)))
                ElseIf (rs.Fields("Tomdatum").Value > perioddatumtom Or rs.Fields("Tomdatum").Value = "____-__-__") And rs.Fields("Fromdatum").Value <= perioddatumfrom Then
                    ' Row covers the whole window, so a full twelfth of Belopp is added with no
                    ' day proration, whatever the window's length.
                    månadsbelopp = rs.Fields("belopp").Value / 12

                Else
                    '2. Aktuell tidsperiod börjar och slutar mitt i/under ett avtal (innehåller inga börjar- och sluttidpunkter).
                    ejberäknat = True
                End If

                If Not ejberäknat Then
                    totalbelopp += månadsbelopp
                End If

            End If
            rs.MoveNext()
        Loop
        rs.Close()

        'Hyran kan även läggas som tillägg - bearbeta det
        Dim tillägg As Double

        'hämta tilläggen som gäller för den tidsperiod som efterfrågas
        If avt.index IsNot Nothing Then
            ' The index supplement is computed by IndexCalculator over the same connection. LäsKPI
            ' is called on the new instance before any Räknauttillägg call. The resulting amount
            ' is then prorated with the same four cases as contract rows, using avt.index.from and
            ' avt.index.tom.
            Dim tilläggsetjänst As New cyvovel.IndexCalculator
            tilläggsetjänst.conn = DbConnection
            tilläggsetjänst.LäsKPI()
            tillägg = tilläggsetjänst.Räknauttillägg(avt.index, "")
            ejberäknat = False

            If avt.index.from > perioddatumfrom.ToString And avt.index.from < perioddatumtom.ToString And avt.index.tom > perioddatumfrom.ToString And avt.index.tom <= perioddatumtom.ToString And avt.index.tom <> ("____-__-__") Then
                antaldagar = DateDiff(DateInterval.Day, CDate(avt.index.from), CDate(avt.index.tom)) + 1
                månadsbelopp = tillägg / 12 * (antaldagar / Val(perioddatumtom.ToString.Substring(8, 2)))
            ElseIf avt.index.from > perioddatumfrom.ToString And avt.index.from < perioddatumtom.ToString And (avt.index.tom > perioddatumtom.ToString Or avt.index.tom = ("____-__-__")) Then
                antaldagar = DateDiff(DateInterval.Day, CDate(avt.index.from), CDate(perioddatumtom)) + 1
                månadsbelopp = tillägg / 12 * (antaldagar / Val(perioddatumtom.ToString.Substring(8, 2)))
            ElseIf avt.index.tom > perioddatumfrom.ToString And avt.index.tom <= perioddatumtom.ToString And avt.index.tom <> ("____-__-__") And avt.index.from <= perioddatumfrom.ToString Then
                antaldagar = DateDiff(DateInterval.Day, CDate(perioddatumfrom), CDate(avt.index.tom)) + 1
                månadsbelopp = tillägg / 12 * (antaldagar / Val(perioddatumtom.ToString.Substring(8, 2)))
            ElseIf (avt.index.tom > perioddatumtom.ToString Or avt.index.tom = ("____-__-__")) And avt.index.from <= perioddatumfrom.ToString Then
                månadsbelopp = tillägg / 12

            Else
                '2. Aktuell tidsperiod börjar och slutar mitt i/under ett avtal (innehåller inga börjar- och sluttidpunkter).
                ejberäknat = False
                ' When the current index fits none of the four cases, the upcoming index
                ' kommandeindex is tried with its own amount. If there is no kommandeindex,
                ' nothing is added, so at most one index amount enters the total per call.
                If avt.kommandeindex IsNot Nothing Then
                    tillägg = tilläggsetjänst.Räknauttillägg(avt.kommandeindex, "")

                    If avt.kommandeindex.from > perioddatumfrom.ToString And avt.kommandeindex.from < perioddatumtom.ToString And avt.kommandeindex.tom > perioddatumfrom.ToString And avt.kommandeindex.tom <= perioddatumtom.ToString And avt.kommandeindex.tom <> "____-__-__" Then
                        antaldagar = DateDiff(DateInterval.Day, CDate(avt.kommandeindex.from), CDate(avt.kommandeindex.tom)) + 1
                        månadsbelopp = tillägg / 12 * (antaldagar / Val(perioddatumtom.ToString.Substring(8, 2)))
                    ElseIf avt.kommandeindex.from > perioddatumfrom.ToString And avt.kommandeindex.from < perioddatumtom.ToString And (avt.kommandeindex.tom > perioddatumtom.ToString Or avt.kommandeindex.tom = ("____-__-__")) Then
                        antaldagar = DateDiff(DateInterval.Day, CDate(avt.kommandeindex.from), CDate(perioddatumtom)) + 1
                        månadsbelopp = tillägg / 12 * (antaldagar / Val(perioddatumtom.ToString.Substring(8, 2)))
                    ElseIf avt.kommandeindex.tom > perioddatumfrom.ToString And avt.kommandeindex.tom <= perioddatumtom.ToString And avt.kommandeindex.tom <> ("____-__-__") And avt.kommandeindex.from <= perioddatumfrom.ToString Then
                        antaldagar = DateDiff(DateInterval.Day, CDate(perioddatumfrom), CDate(avt.kommandeindex.tom)) + 1
                        månadsbelopp = tillägg / 12 * (antaldagar / Val(perioddatumtom.ToString.Substring(8, 2)))
                    ElseIf (avt.kommandeindex.tom > perioddatumtom.ToString Or avt.kommandeindex.tom = ("____-__-__")) And avt.kommandeindex.from <= perioddatumfrom.ToString Then
                        månadsbelopp = tillägg / 12

                    Else
                        '2. Aktuell tidsperiod börjar och slutar mitt i/under ett avtal (innehåller inga börjar- och sluttidpunkter).
                        ejberäknat = True

                    End If
                Else
                    ejberäknat = True
                End If
            End If
            ' månadsbelopp still holds the last contract row's value unless an index case set it,
            ' which is why the ejberäknat check guards the addition.
            If Not ejberäknat Then
                totalbelopp += månadsbelopp
            End If


        End If
        ' Additional charges for the contract that overlap the window, ordered by start date and
        ' then Ordningstal. The WHERE tests on Tillägg columns drop contract rows that have no
        ' matching charge.
        sqlstring = "SELECT Avtal.[Avtals-ID], Tillägg.[Tilläggs-ID], Tillägg.Fromdatum AS TillFrom, Tillägg.Tomdatum AS TillTom, Tillägg.Belopp AS Tillbelopp, Tillägg.Momssats AS TillMomssats, Tillägg.Text, Tillägg.Konto AS TillKonto, Tillägg.Ordningstal, Tillägg.Engångsbelopp"
        sqlstring = sqlstring & " FROM Avtal LEFT JOIN Tillägg ON Avtal.[Avtals-ID] = Tillägg.[Avtals-ID]"
        sqlstring = sqlstring & " WHERE (((Avtal.[Avtals-ID])=" & avt.ID & ") AND ((Tillägg.Fromdatum)<=?) AND ((Tillägg.Tomdatum)>=? Or (Tillägg.Tomdatum)='____-__-__'))"
        sqlstring = sqlstring & " ORDER BY Avtal.[Avtals-ID], Tillägg.Fromdatum, Tillägg.Ordningstal;"

        Dim rs1 As New ADODB.Recordset
        Dim cmd1 As New ADODB.Command
        cmd1.ActiveConnection = DbConnection
        cmd1.CommandText = sqlstring
        ' Two positional placeholders: charge start <= tom, then charge end >= from.
        cmd1.Parameters.Append(cmd1.CreateParameter("tom", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, If(perioddatumtom, "")))
        cmd1.Parameters.Append(cmd1.CreateParameter("from", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, If(perioddatumfrom, "")))
        rs1.Open(cmd1, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        Do While rs1.EOF = False
            If hoppaav = False Then
                ' tillägg still holds the index amount from above, so it is cleared for each
                ' charge row.
                tillägg = 0
                ejberäknat = False
                '1. Den tidsperiod för vilken aktuell bruttohyra efterfrågas börjar eller slutar under ett avtal och inte mitt i ett avtal.
                '  => plocka den beräknade hyran per månad som ska betalas (och justera hyran för en reducerad hyresperiod)
                If rs1.Fields("TillFrom").Value > perioddatumfrom And rs1.Fields("TillFrom").Value < perioddatumtom And rs1.Fields("TillTom").Value > perioddatumfrom And rs1.Fields("TillTom").Value <= perioddatumtom And rs1.Fields("TillTom").Value <> "____-__-__" Then
                    ' Same four-case proration as the contract rows, applied to TillBelopp.
                    antaldagar = DateDiff(DateInterval.Day, CType(rs1.Fields("TillFrom").Value, Date), CType(rs1.Fields("TillTom").Value, Date)) + 1
                    tillägg = rs1.Fields("TillBelopp").Value / 12 * (antaldagar / Val(perioddatumtom.Substring(8, 2)))
                ElseIf rs1.Fields("TillFrom").Value > perioddatumfrom And rs1.Fields("TillFrom").Value < perioddatumtom And (rs1.Fields("TillTom").Value > perioddatumtom Or rs1.Fields("TillTom").Value = "____-__-__") Then
                    antaldagar = DateDiff(DateInterval.Day, CType(rs1.Fields("TillFrom").Value, Date), CType(perioddatumtom, Date)) + 1
                    tillägg = rs1.Fields("TillBelopp").Value / 12 * (antaldagar / Val(perioddatumtom.Substring(8, 2)))
                ElseIf rs1.Fields("TillTom").Value > perioddatumfrom And rs1.Fields("TillTom").Value <= perioddatumtom And rs1.Fields("TillTom").Value <> "____-__-__" And rs1.Fields("TillFrom").Value <= perioddatumfrom Then
                    antaldagar = DateDiff(DateInterval.Day, CType(perioddatumfrom, Date), CType(rs1.Fields("TillTom").Value, Date)) + 1
                    tillägg = rs1.Fields("TillBelopp").Value / 12 * (antaldagar / Val(perioddatumtom.Substring(8, 2)))
                ElseIf (rs1.Fields("TillTom").Value > perioddatumtom Or rs1.Fields("TillTom").Value = "____-__-__") And rs1.Fields("TillFrom").Value <= perioddatumfrom Then
                    tillägg = rs1.Fields("TillBelopp").Value / 12
                Else
                    '2. Aktuell tidsperiod börjar och slutar mitt i/under ett avtal (innehåller inga börjar- och sluttidpunkter).
                    ejberäknat = True
                End If
                'kolla om detta är ett engångsbelopp i så fall ska det finnas med med hyran i sin helhet i samband med inflyttningen
                If rs1.Fields("Engångsbelopp").Value = -1 And Not ejberäknat Then
                    ' Engångsbelopp = -1 is the stored true value. A one-time charge that matched
                    ' any overlap case replaces its prorated amount with the full TillBelopp, so
                    ' it is billed whole in each window it overlaps.
                    tillägg = rs1.Fields("TillBelopp").Value
                End If
                If Not ejberäknat Then
                    totalbelopp += tillägg
                End If
            End If

            rs1.MoveNext()
        Loop
        rs1.Close()
        ''räknar undan 50 öre och avrundar nedåt till en hel krona

        totalbelopp = Fix(totalbelopp + 0.5)
        ' The Fix(totalbelopp + 0.5) above truncates toward zero after adding half, so a positive
        ' total is rounded half up: 1234.50 becomes 1235 and 1234.49 becomes 1234.
        Return totalbelopp

    End Function

    ''' <summary>
    ''' Builds a reference by appending a length digit and then a check digit to avinr. Every
    ''' character must be a decimal digit, because each one is parsed by CInt and any other
    ''' character throws.
    ''' </summary>
    Public Function SkapaOCRnr(ByVal avinr As String) As String

        Dim akum As Long
        Dim teckenarray As Char()
        Dim multin As Integer
        Dim str As String = ""
        Dim checksiffra As Integer
        Dim kontrollsiffra As Integer
        ' The length digit is the final reference length, meaning avinr plus the two appended
        ' digits, keeping only its last digit. avinr '123' gives 5, and an 8-digit avinr gives 10
        ' and so 0.
        kontrollsiffra = avinr.Length + 2
        If kontrollsiffra > 9 Then
            kontrollsiffra = kontrollsiffra Mod 10
        End If
        str = avinr & kontrollsiffra.ToString.Trim
        teckenarray = str.ToCharArray
        ' Weights alternate between 1 and 2, and the parity of the length picks the start so that
        ' the rightmost character, the length digit, is weighted 2. An even-length string
        ' therefore starts at 1.
        If (teckenarray.Length Mod 2) = 0 Then
            multin = 1
        Else
            multin = 2
        End If

        ' Declared as String so that For Each turns each Char into a one-character string that
        ' CInt parses as a number.
        Dim teckensträngt As String

        str = ""
        For Each teckensträngt In teckenarray
            ' Products are joined as text, so a two-digit product such as 10 later contributes its
            ' digits 1 and 0 separately to the sum.
            str = str & (CInt(teckensträngt) * multin).ToString.Trim
            If multin = 1 Then
                multin = 2
            Else
                multin = 1
            End If
        Next
        teckenarray = str.ToCharArray

        For Each teckensträngt In teckenarray
            akum += CInt(teckensträngt)
        Next
        ' The check digit lifts the digit sum to a multiple of 10, and a sum already ending in 0
        ' gives 0. Example: '123' becomes '1235', weighted products 1, 4, 3, 10, text '14310', sum
        ' 9, check 1, result '12351'.
        checksiffra = 10 - (akum Mod 10)
        If checksiffra = 10 Then
            checksiffra = 0
        End If

        Return avinr & kontrollsiffra & checksiffra

    End Function
    ''' <summary>
    ''' Returns only the check digit for bel, using the same weighting as SkapaOCRnr, but without
    ''' adding a length digit first.
    ''' </summary>
    Public Function HämtaChecksiffra(ByVal bel As String) As Integer

        Dim akum As Long
        Dim teckenarray As Char()
        Dim multin As Integer
        Dim str As String = ""
        Dim checksiffra As Integer
        Dim talet As Integer

        'beräkna checksiffran i ett OCR-nr
        'multiplikation alternerande med 2 och 1
        talet = bel.Length
        ' The parity of bel's length picks the first weight so that its last character is always
        ' weighted 2.
        If (talet Mod 2) = 0 Then
            multin = 1
        Else
            multin = 2
        End If

        Dim teckensträngt As String

        str = ""
        ' Each Char of bel is converted to the String loop variable before CInt parses it, so a
        ' non-digit throws.
        For Each teckensträngt In bel
            str = str & (CInt(teckensträngt) * multin).ToString.Trim
            If multin = 1 Then
                multin = 2
            Else
                multin = 1
            End If
        Next
        teckenarray = str.ToCharArray

        For Each teckensträngt In teckenarray
            akum += CInt(teckensträngt)
        Next
        ' Example: bel '1234' with weights 1,2,1,2 gives 1, 4, 3, 8, sum 16, check 4.
        checksiffra = 10 - (akum Mod 10)
        If checksiffra = 10 Then
            checksiffra = 0
        End If

        Return checksiffra

    End Function

End Class
