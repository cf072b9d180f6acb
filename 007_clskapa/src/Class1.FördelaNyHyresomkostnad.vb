' Spreads the newest amount from the Hyresomkostnader table, or from the Gemensammaytor table,
' over the current agreements that carry a given addition code, in proportion to each rental
' object's area. For each agreement the code rewrites its Tillägg rows so that the new share
' applies from the day after the latest non-backed notice. Both distribution functions read and
' write through the shared ADODB connection Conn, look agreements up in avtcoll, and report to the
' user with message boxes. The same class also parses a colon-separated selection string into
' ByRef outputs, reads a sex letter from an 11-character personal number, and edits RTF text in a
' modal editor form.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports ADODB

Partial Public Class Class1
    ''' <summary>
    ''' Reads the newest cost row, collects matching agreements and their summed area, then for each
    ''' agreement either overwrites the amount of its current Tillägg row or closes that row and
    ''' inserts a successor. It returns False at once when the cost table is empty, and True after a
    ''' distribution. When the guard fails it shows messages and falls through, so the function's
    ''' default value False is returned.
    ''' </summary>
    Public Function Ralvidex_FördelavidnyHyresomkostnad(ByVal kod As Koder) As Boolean


        Dim sql As String = ""
        Dim rs As ADODB.Recordset
        Dim hyresomkostnad As Double = 0
        Dim rs2 As ADODB.Recordset
        Dim belopp As Double = 0
        Dim fromdatum As String = ""
        Dim avtlog As avtal = Nothing
        Dim avtal As avtal = Nothing
        Dim sumstorlek As Double = 0
        Dim totalstorlek As Double = 0
        Dim textstr As String = ""

        'hämta senaste datum och belopp ur hyresomkostnad
        sql = "SELECT * FROM Hyresomkostnader ORDER BY Fromdatum DESC;"
        rs = New Recordset
        ' The rows are ordered by Fromdatum descending, so only the first row is read: the latest
        ' start date and the amount that goes with it.
        rs.Open(sql, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        If rs.EOF = False Then
            fromdatum = rs.Fields("Fromdatum").Value
            hyresomkostnad = rs.Fields("Belopp").Value
        End If
        rs.Close()
        rs = Nothing

        ' An empty Hyresomkostnader table leaves fromdatum empty, and the function returns False
        ' without showing a message.
        If fromdatum = "" Then
            Return False
        End If
        ' Doubling single quotes lets the date text be embedded inside the SQL string literals
        ' below.
        Dim sqldatum As String = fromdatum.Replace("'", "''")
        sumstorlek = 0
        Dim aktuellaAvtal As New AvtalCollection

        ' hämta in de avtal som är aktuella

        sql = "SELECT Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum, Tillägg.[Tilläggs-ID], Tillägg.Belopp, Tillägg.[Kod-ID], Tillägg.Fromdatum, Tillägg.Belopp, Tillägg.Tomdatum, Hyresobjekt.Storlek, Avtal.[Hyresobjekt-ID]"
        sql = sql & " FROM (Avtal INNER JOIN Tillägg ON Avtal.[Avtals-ID] = Tillägg.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
        ' Keeps agreements whose period covers fromdatum and that have a Tillägg of this code also
        ' covering it. The text '____-__-__' marks an open end date. Dates are compared as text,
        ' which orders correctly only for year-month-day strings. An agreement with two matching
        ' Tillägg rows comes back twice, so its area is summed twice and it is added twice.
        sql = sql & " WHERE (((Avtal.Fromdatum)<='" & sqldatum & "') AND ((Avtal.Tomdatum)>='" & sqldatum & "' Or (Avtal.Tomdatum)='____-__-__') AND ((Tillägg.[Kod-ID])=" & kod.KodID & ") AND ((Tillägg.Fromdatum)<='" & sqldatum & "') AND ((Tillägg.Tomdatum)>='" & sqldatum & "' Or (Tillägg.Tomdatum)='____-__-__'));"
        rs = New Recordset
        rs.Open(sql, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While rs.EOF = False
            ' Rows whose agreement is not found in avtcoll are skipped and add no area. The
            ' denominator comes from Storlek in the database, while each share below uses the
            ' Storlek of the loaded object.
            avtal = avtcoll.GetObjektFromID(rs.Fields("Avtals-ID").Value)
            If Not avtal Is Nothing Then
                If rs.Fields("Storlek").Value Is DBNull.Value = False Then
                    sumstorlek += rs.Fields("Storlek").Value
                End If
                aktuellaAvtal.Add(avtal)
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

        Dim radcount As Integer = 0
        Dim tilläggsid As Long = 0
        Dim totomd As String = ""
        ' Uses And rather than AndAlso, so all three tests run. Distribution needs a list, a
        ' positive amount and a positive total area.
        If aktuellaAvtal.Count > 0 And hyresomkostnad > 0 And sumstorlek > 0 Then
            For Each avtal In aktuellaAvtal
                belopp = 0
                textstr = ""

                If avtal.Hyresobjekt.Storlek > 0 Then
                    ' Fix truncates, so adding 0.5 rounds a positive share half up. For example,
                    ' 1000 * 50 / 300 gives 166.67, plus 0.5 is 167.17, which becomes 167. Each
                    ' share is rounded on its own, so three equal areas sharing 100 get 33 each,
                    ' and 99 is booked in total.
                    belopp = VB.Fix(hyresomkostnad * (avtal.Hyresobjekt.Storlek / sumstorlek) + 0.5)
                ElseIf avtal.Hyresobjekt.Storlek = 0 Then
                    MsgBox("Det fanns ingen area angiven på objektet " & avtal.Hyresobjekt.Namn & ". Ingen fördelning utfördes.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Area saknas")
                End If
                If belopp > 0 Then
                    sql = "SELECT Avier.[From], Avier.Tom, Avier.[Avtals-ID], Avier.Backad"
                    sql = sql & " FROM Avier"
                    ' Only notices with Backad = 0 count. The newest one by From gives the last
                    ' invoiced period, so the new amount starts after it and already invoiced
                    ' periods keep the old amount.
                    sql = sql & " WHERE (((Avier.[Avtals-ID])=" & avtal.ID & ") AND ((Avier.Backad)=0))"
                    sql = sql & " ORDER BY Avier.[From] DESC;"

                    rs = New Recordset
                    rs.Open(sql, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                    If rs.EOF = False Then
                        textstr = rs.Fields("Tom").Value
                        ' CDate and ToShortDateString both follow the current culture. The result
                        ' is later compared as text with fromdatum and written back to the
                        ' database as text.
                        textstr = CDate(textstr).AddDays(1).ToShortDateString
                    End If
                    rs.Close()
                    rs = Nothing
                    ' With no notice, or when the day after the last notice sorts before the cost
                    ' date, the new amount starts at fromdatum. Because Or evaluates both sides,
                    ' the empty-string case is also compared harmlessly.
                    If textstr = "" Or textstr < fromdatum Then textstr = fromdatum

                    ' This holds whenever it is reached, because fromdatum was already checked to
                    ' be non-empty.
                    If textstr <> "" Then
                        radcount = 0
                        ' Takes the highest Ordningstal over all of this agreement's Tillägg rows,
                        ' not just this code's, so a new row gets the next free number.
                        sql = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & avtal.ID & " ORDER BY Ordningstal DESC;"
                        rs = New Recordset
                        rs.Open(sql, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If rs.EOF = False Then
                            radcount = rs.Fields("Ordningstal").Value
                        End If
                        rs.Close()
                        rs = Nothing

                        tilläggsid = 0
                        ' Finds this agreement's Tillägg of the code that covers the cost date.
                        ' Only the first row returned is changed.
                        sql = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & avtal.ID & " AND ((Tillägg.[Kod-ID])=" & kod.KodID & ") AND ((Tillägg.Fromdatum)<='" & sqldatum & "') AND ((Tillägg.Tomdatum)>='" & sqldatum & "' Or (Tillägg.Tomdatum)='____-__-__');"
                        rs = New Recordset
                        rs.Open(sql, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If rs.EOF = False Then
                            ' If the row already starts on the cost date, for example on a rerun
                            ' for the same cost row, its amount is simply overwritten. Otherwise
                            ' the row is ended the day before the new start, and its ID and
                            ' original end date are kept for the successor.
                            If rs.Fields("Fromdatum").Value = fromdatum Then
                                rs.Fields("Belopp").Value = belopp
                            Else
                                tilläggsid = rs.Fields("Tilläggs-ID").Value
                                totomd = rs.Fields("Tomdatum").Value
                                rs.Fields("Tomdatum").Value = CDate(textstr).AddDays(-1).ToShortDateString
                            End If
                            rs.Update()
                        End If
                        rs.Close()
                        rs = Nothing
                        ' A new row is inserted only when an old one was closed above. The
                        ' overwrite case needs nothing more.
                        If tilläggsid > 0 Then
                            ' The whole table is opened only to obtain an updatable recordset for
                            ' AddNew.
                            sql = "SELECT * FROM Tillägg;"
                            rs = New Recordset
                            rs.Open(sql, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            rs.AddNew()
                            rs.Fields("Avtals-ID").Value = avtal.ID
                            rs.Fields("Text").Value = kod.Namn
                            rs.Fields("Textpåavi").Value = kod.Namn
                            rs.Fields("Kod-ID").Value = kod.KodID
                            rs.Fields("Konto").Value = kod.konto
                            rs.Fields("Belopp").Value = belopp
                            rs.Fields("Fromdatum").Value = textstr
                            ' The successor inherits the closed row's original end, including the
                            ' open marker, so the agreement's coverage is unchanged.
                            rs.Fields("Tomdatum").Value = totomd
                            rs.Fields("Momssats").Value = 0
                            rs.Fields("Period").Value = avtal.månader
                            rs.Fields("årmånad").Value = 0
                            rs.Fields("Ordningstal").Value = radcount + 1
                            ' The creation time is stored as short date and short time text.
                            ' SkapadAv stays 0 when no user is logged in.
                            rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                            rs.Fields("SkapadAv").Value = 0
                            If progsetting.CurrentUser Is Nothing = False Then rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID

                            rs.Update()
                            rs.Close()
                            rs = Nothing
                        End If
                    End If
                End If
            Next
            ' The count is the size of the list, which includes agreements skipped for zero area.
            MsgBox("Tillägg för hyresomkostnad räknades om på " & aktuellaAvtal.Count & " avtal.", MsgBoxStyle.Information, "Klart")
            Return True
        Else
            ' Each failed condition gets its own message, so up to three boxes can appear.
            If aktuellaAvtal.Count = 0 Then
                MsgBox("Det fanns inga avtal med detta tillägg. Ingen fördelning utfördes.", MsgBoxStyle.Exclamation, "Avtal saknas")
            End If
            If hyresomkostnad = 0 Then
                MsgBox("Beloppet som skulle fördelas är 0 kr. Ingen fördelning utfördes.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Fördelningsbelopp saknas")
            End If
            If sumstorlek = 0 Then
                MsgBox("Det fanns inga total area att räkna ut fördelningen på. Ingen fördelning utfördes.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Area saknas")
            End If
        End If
    End Function
    ''' <summary>
    ''' Same steps as Ralvidex_FördelavidnyHyresomkostnad, but the amount comes from the latest
    ''' Gemensammaytor row.
    ''' </summary>
    Public Function Ralvidex_FördelavidnyGemensamyta(ByVal kod As Koder) As Boolean


        Dim sql As String = ""
        Dim rs As ADODB.Recordset
        Dim gyta As Double = 0
        Dim rs2 As ADODB.Recordset
        Dim belopp As Double = 0
        Dim fromdatum As String = ""
        Dim avtlog As avtal = Nothing
        Dim avtal As avtal = Nothing
        Dim sumstorlek As Double = 0
        Dim totalstorlek As Double = 0
        Dim textstr As String = ""

        'hämta senaste datum och belopp ur gyta
        sql = "SELECT * FROM Gemensammaytor ORDER BY Fromdatum DESC;"
        ' The Gemensammaytor rows are read the same way: the first row after sorting by Fromdatum
        ' descending supplies both the date and the amount.
        rs = New Recordset
        rs.Open(sql, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        If rs.EOF = False Then
            fromdatum = rs.Fields("Fromdatum").Value
            gyta = rs.Fields("Belopp").Value
        End If
        rs.Close()
        rs = Nothing

        ' No row means no date, so the function returns False silently, as in the rental-cost
        ' version.
        If fromdatum = "" Then
            Return False
        End If
        Dim sqldatum As String = fromdatum.Replace("'", "''")
        sumstorlek = 0
        Dim aktuellaAvtal As New AvtalCollection

        ' hämta in de avtal som är aktuella

        sql = "SELECT Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum, Tillägg.[Tilläggs-ID], Tillägg.Belopp, Tillägg.[Kod-ID], Tillägg.Fromdatum, Tillägg.Belopp, Tillägg.Tomdatum, Hyresobjekt.Storlek, Avtal.[Hyresobjekt-ID]"
        sql = sql & " FROM (Avtal INNER JOIN Tillägg ON Avtal.[Avtals-ID] = Tillägg.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
        ' The agreement filter is identical to the rental-cost version, so an agreement can share
        ' in both distributions when it carries both codes.
        sql = sql & " WHERE (((Avtal.Fromdatum)<='" & sqldatum & "') AND ((Avtal.Tomdatum)>='" & sqldatum & "' Or (Avtal.Tomdatum)='____-__-__') AND ((Tillägg.[Kod-ID])=" & kod.KodID & ") AND ((Tillägg.Fromdatum)<='" & sqldatum & "') AND ((Tillägg.Tomdatum)>='" & sqldatum & "' Or (Tillägg.Tomdatum)='____-__-__'));"
        rs = New Recordset
        rs.Open(sql, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While rs.EOF = False
            avtal = avtcoll.GetObjektFromID(rs.Fields("Avtals-ID").Value)
            If Not avtal Is Nothing Then
                If rs.Fields("Storlek").Value Is DBNull.Value = False Then
                    sumstorlek += rs.Fields("Storlek").Value
                End If
                aktuellaAvtal.Add(avtal)
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

        Dim radcount As Integer = 0
        Dim tilläggsid As Long = 0
        Dim totomd As String = ""
        If aktuellaAvtal.Count > 0 And gyta > 0 And sumstorlek > 0 Then
            For Each avtal In aktuellaAvtal
                belopp = 0
                textstr = ""

                If avtal.Hyresobjekt.Storlek > 0 Then
                    ' For example, gyta 2500 over areas of 40 and 60 gives 2500 * 0.4 + 0.5 =
                    ' 1000.5, which becomes 1000, and 1500.5, which becomes 1500.
                    belopp = VB.Fix(gyta * (avtal.Hyresobjekt.Storlek / sumstorlek) + 0.5)
                ElseIf avtal.Hyresobjekt.Storlek = 0 Then
                    MsgBox("Det fanns ingen area angiven på objektet " & avtal.Hyresobjekt.Namn & ". Ingen fördelning utfördes.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Area saknas")
                End If
                If belopp > 0 Then
                    sql = "SELECT Avier.[From], Avier.Tom, Avier.[Avtals-ID], Avier.Backad"
                    sql = sql & " FROM Avier"
                    sql = sql & " WHERE (((Avier.[Avtals-ID])=" & avtal.ID & ") AND ((Avier.Backad)=0))"
                    sql = sql & " ORDER BY Avier.[From] DESC;"

                    rs = New Recordset
                    rs.Open(sql, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                    If rs.EOF = False Then
                        textstr = rs.Fields("Tom").Value
                        textstr = CDate(textstr).AddDays(1).ToShortDateString
                    End If
                    rs.Close()
                    rs = Nothing
                    ' The new amount starts at the later of the cost date and the day after the
                    ' last non-backed notice, compared as text.
                    If textstr = "" Or textstr < fromdatum Then textstr = fromdatum

                    If textstr <> "" Then
                        radcount = 0
                        sql = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & avtal.ID & " ORDER BY Ordningstal DESC;"
                        rs = New Recordset
                        rs.Open(sql, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If rs.EOF = False Then
                            radcount = rs.Fields("Ordningstal").Value
                        End If
                        rs.Close()
                        rs = Nothing

                        tilläggsid = 0
                        sql = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & avtal.ID & " AND ((Tillägg.[Kod-ID])=" & kod.KodID & ") AND ((Tillägg.Fromdatum)<='" & sqldatum & "') AND ((Tillägg.Tomdatum)>='" & sqldatum & "' Or (Tillägg.Tomdatum)='____-__-__');"
                        rs = New Recordset
                        rs.Open(sql, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If rs.EOF = False Then
                            ' A matching start date means the current row already belongs to this
                            ' cost row, so only Belopp changes and no row is added.
                            If rs.Fields("Fromdatum").Value = fromdatum Then
                                rs.Fields("Belopp").Value = belopp
                            Else
                                tilläggsid = rs.Fields("Tilläggs-ID").Value
                                totomd = rs.Fields("Tomdatum").Value
                                rs.Fields("Tomdatum").Value = CDate(textstr).AddDays(-1).ToShortDateString
                            End If
                            rs.Update()
                        End If
                        rs.Close()
                        rs = Nothing
                        If tilläggsid > 0 Then
                            sql = "SELECT * FROM Tillägg;"
                            rs = New Recordset
                            rs.Open(sql, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            rs.AddNew()
                            rs.Fields("Avtals-ID").Value = avtal.ID
                            rs.Fields("Text").Value = kod.Namn
                            rs.Fields("Textpåavi").Value = kod.Namn
                            rs.Fields("Kod-ID").Value = kod.KodID
                            rs.Fields("Konto").Value = kod.konto
                            rs.Fields("Belopp").Value = belopp
                            rs.Fields("Fromdatum").Value = textstr
                            rs.Fields("Tomdatum").Value = totomd
                            rs.Fields("Momssats").Value = 0
                            rs.Fields("Period").Value = avtal.månader
                            rs.Fields("årmånad").Value = 0
                            ' The new row goes after all of the agreement's existing rows.
                            rs.Fields("Ordningstal").Value = radcount + 1
                            rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                            rs.Fields("SkapadAv").Value = 0
                            If progsetting.CurrentUser Is Nothing = False Then rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID

                            rs.Update()
                            rs.Close()
                            rs = Nothing
                        End If
                    End If
                End If
            Next
            ' The message counts every collected agreement, whether or not its rows changed.
            MsgBox("Tillägg för gemensam yta räknades om på " & aktuellaAvtal.Count & " avtal.", MsgBoxStyle.Information, "Klart")
            Return True
        Else
            If aktuellaAvtal.Count = 0 Then
                MsgBox("Det fanns inga avtal med detta tillägg. Ingen fördelning utfördes.", MsgBoxStyle.Exclamation, "Avtal saknas")
            End If
            If gyta = 0 Then
                MsgBox("Beloppet som skulle fördelas är 0 kr. Ingen fördelning utfördes.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Fördelningsbelopp saknas")
            End If
            If sumstorlek = 0 Then
                MsgBox("Det fanns inga total area att räkna ut fördelningen på. Ingen fördelning utfördes.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "Area saknas")
            End If
        End If
    End Function
    ''' <summary>
    ''' Splits selektion on ':' and assigns each recognised key=value part to its ByRef output.
    ''' Outputs whose key does not appear keep the caller's values. Keys match only at the start of
    ''' a part, so "sorthg=" is not taken for "hg=". For example, "äg=3,7:ho=12" fills ägcoll with 3
    ''' and 7, sets hoid to 12 and leaves ägid untouched.
    ''' </summary>
    Public Sub GetValues(ByVal selektion As String, ByRef ägid As Long, ByRef fastid As Long, ByRef hoid As Long, ByRef hgid As Long, ByRef datum As String, ByRef from As String, ByRef tom As String, ByRef radiochoice As Integer, ByRef åtgkodid As Long, ByRef dokid As Long, ByRef ägcoll As Collection, ByRef fastcoll As Collection, ByRef bool1 As Boolean, ByRef bool2 As Boolean)
        Dim val() As String
        Dim dela() As String
        val = selektion.Split(New Char() {CChar(":")})

        For Each s As String In val
            If s.IndexOf("äg=") = 0 Then
                dela = s.Split(New Char() {CChar("=")})
                ' A comma in the value means several IDs. A new Collection of Long replaces
                ' whatever the caller passed, and the single-ID output is left alone.
                If dela(1).IndexOf(",") >= 0 Then
                    ägcoll = New Collection
                    Dim ägstringar() As String = dela(1).Split(New Char() {CChar(",")})
                    For Each st As String In ägstringar
                        ägcoll.Add(CLng(st))
                    Next
                Else
                    ägid = dela(1)

                End If
            ElseIf s.IndexOf("fast=") = 0 Then
                ' Only the text between the first and second '=' is used, so anything after a
                ' further '=' is dropped.
                dela = s.Split(New Char() {CChar("=")})
                If dela(1).IndexOf(",") >= 0 Then
                    fastcoll = New Collection
                    Dim faststringar() As String = dela(1).Split(New Char() {CChar(",")})
                    For Each st As String In faststringar
                        fastcoll.Add(CLng(st))
                    Next
                Else
                    ' With Option Strict Off the string is converted implicitly to Long. An empty
                    ' or non-numeric value throws here, and the exception reaches the caller.
                    fastid = dela(1)

                End If
            ElseIf s.IndexOf("sorthg=") = 0 Then
                dela = s.Split(New Char() {CChar("=")})
                ' Both "sorthg=" and "visabool1=" set bool1, so the later part in the string wins.
                ' The value must be text that converts to Boolean, such as "True".
                bool1 = dela(1)
            ElseIf s.IndexOf("ho=") = 0 Then
                dela = s.Split(New Char() {CChar("=")})
                hoid = dela(1)
            ElseIf s.IndexOf("hg=") = 0 Then
                dela = s.Split(New Char() {CChar("=")})
                hgid = dela(1)
            ElseIf s.IndexOf("datum=") = 0 Then
                dela = s.Split(New Char() {CChar("=")})
                datum = dela(1)
            ElseIf s.IndexOf("from=") = 0 Then
                dela = s.Split(New Char() {CChar("=")})
                from = dela(1)
            ElseIf s.IndexOf("tom=") = 0 Then
                dela = s.Split(New Char() {CChar("=")})
                tom = dela(1)
            ElseIf s.IndexOf("radio=") = 0 Then
                dela = s.Split(New Char() {CChar("=")})
                ' radiochoice is converted to Integer the same implicit way, so its text must be
                ' numeric.
                radiochoice = dela(1)
            ElseIf s.IndexOf("dok=") = 0 Then
                dela = s.Split(New Char() {CChar("=")})
                dokid = dela(1)
            ElseIf s.IndexOf("visabool1=") = 0 Then
                dela = s.Split(New Char() {CChar("=")})
                bool1 = dela(1)
            ElseIf s.IndexOf("visabool2=") = 0 Then
                dela = s.Split(New Char() {CChar("=")})
                bool2 = dela(1)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns "M" when the tenth character of an 11-character number (after trimming) is an odd
    ''' digit and "K" when it is an even digit. It returns "" when characters three and four sort
    ''' above "12" as text. Any other length, character or error gives "O".
    ''' </summary>
    Public Function Vilketkön(ByVal pnr As String) As String
        Dim gk = ""
        Try
            pnr = pnr.Trim
            If pnr.Length = 11 Then
                ' This is a text comparison. "13" is greater than "12" and yields "", while "09"
                ' is not.
                If pnr.Substring(2, 2) > "12" Then
                    Vilketkön = ""
                    Exit Function
                End If
                ' Index 9 is the second-to-last character of the 11. For example, a value ending
                ' in "42" yields "K".
                gk = pnr.Substring(9, 1)
                If gk = "1" Or gk = "3" Or gk = "5" Or gk = "7" Or gk = "9" Then
                    Vilketkön = "M"
                ElseIf gk = "2" Or gk = "4" Or gk = "6" Or gk = "8" Or gk = "0" Then
                    Vilketkön = "K"
                Else
                    Vilketkön = "O"
                End If
            Else
                Vilketkön = "O"
            End If
        Catch ex As Exception
            Vilketkön = "O"
        End Try
    End Function
    ''' <summary>
    ''' Shows the editor form modally with the program's colours and returns its textrtf. Using
    ''' disposes the form after the value has been read.
    ''' </summary>
    Public Function ÄndraRTFText(ByVal txt As String) As String
        Using frmEd As New frmEditor
        frmEd.BackColor = progsetting.col2
        frmEd.PanelEx1.BackColor = progsetting.col2
        frmEd.Button1.BackColor = progsetting.col1
        frmEd.Button2.BackColor = progsetting.col1
        ' Both fields start as the input, so the result equals the input unless the form changes
        ' textrtf.
        frmEd.oldtext = txt
        frmEd.textrtf = txt
        Try
            ' Setting Rtf throws when the text is not valid RTF. The text is then shown as plain
            ' text instead.
            frmEd.RichTextBox1.Rtf = txt
        Catch ex As Exception
            frmEd.RichTextBox1.Text = txt
        End Try
        ' Both branches return textrtf, so cancelling the dialog gives the same kind of result as
        ' OK.
        If frmEd.ShowDialog = Windows.Forms.DialogResult.OK Then
            Return frmEd.textrtf
        Else
            Return frmEd.textrtf
        End If
        End Using
    End Function
End Class
