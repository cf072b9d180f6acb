' Computes the total of one lease's additions, and redistributes a shared-area cost among the
' leases that share it when a new lease is created. Summeratilläggsindex reads the lease's Tillägg
' rows and returns a rounded sum, adding VAT into a ByRef total that the caller owns.
' Ralvidex_Gemensamytavidskapaavtal runs only after the user answers yes. It lowers the
' shared-area amount in force at the new lease's start, splits that Gemensammaytor period in two,
' and then rewrites or splits each sharing lease's addition so the new share applies from its
' first uninvoiced day. Both read through ÖppnaRecordset, which returns an updatable recordset
' that the caller must close. Dates are handled as text, and '____-__-__' marks an open end.
Imports Aspose.Words
Imports Aspose.Words.Drawing
Imports Aspose.Words.Tables
Imports Aspose.Words.Lists
Imports Adint
Imports System.Math

Partial Public Class Class1

    ''' <summary>
    ''' Sums a lease's additions. With perår those active on dat count in full; otherwise those
    ''' active in dat's month are prorated to it. VAT is added to moms and never reset here, so the
    ''' caller starts it at zero.
    ''' </summary>
    Function Summeratilläggsindex(avt As avtal, dat As String, perår As Boolean, ByRef moms As Double) As Double
        Dim sql As String = ""
        Dim start As String = ""
        Dim slut As String = ""
        Dim ts As Double = 0.0
        Dim gammalt As Boolean = False

        Dim Tsum As Double = 0.0
        Dim period As Integer = 0
        Dim Rs As ADODB.Recordset

        Try
            ' With perår, the query matches additions in force on dat itself, and each one adds
            ' its whole Belopp without being divided by its period.
            If perår = True Then
                start = dat.Substring(0, 8) + "01"
                slut = CDate(start).AddMonths(1).AddDays(-1).ToShortDateString

                sql = "SELECT Tillägg.[Avtals-ID], Tillägg.Belopp, Tillägg.Fromdatum, Tillägg.Tomdatum, Tillägg.Engångsbelopp, Tillägg.period, Tillägg.Momssats"
                sql = sql & " FROM Tillägg WHERE (((Tillägg.[Avtals-ID])=" & avt.ID & ") AND ((Tillägg.Fromdatum)<=?) AND ((Tillägg.Tomdatum)>=? Or (Tillägg.Tomdatum)='____-__-__'));"
                ' The two values fill the ? markers in order: Fromdatum on or before dat, and
                ' Tomdatum on or after dat or open.
                Rs = ÖppnaRecordset(sql, dat, dat)
                Do While Rs.EOF = False
                    ts = CType(Rs.Fields("Belopp").Value, Double)
                    ' VAT is Belopp times the Momssats percent, so 1000 at a rate of 25 adds 250
                    ' to moms; a zero or negative rate adds nothing.
                    If Rs.Fields("Momssats").Value > 0 Then moms += ts * (Rs.Fields("Momssats").Value / 100)
                    Tsum += ts
                    Rs.MoveNext()
                Loop
                Rs.Close()
                Rs = Nothing
            Else

                ' start is the first of dat's month, built from dat's first eight characters. slut
                ' is the month's last day in the current culture's short date form, and later code
                ' reads its characters 8–9 as the month length.
                start = dat.Substring(0, 8) + "01"
                slut = CDate(start).AddMonths(1).AddDays(-1).ToShortDateString

                sql = "SELECT Tillägg.[Avtals-ID], Tillägg.Belopp, Tillägg.Fromdatum, Tillägg.Tomdatum, Tillägg.Engångsbelopp, Tillägg.period, Tillägg.Momssats"
                sql = sql & " FROM Tillägg WHERE (((Tillägg.[Avtals-ID])=" & avt.ID & ") AND ((Tillägg.Fromdatum)<=?) AND ((Tillägg.Tomdatum)>=? Or (Tillägg.Tomdatum)='____-__-__'));"
                ' Passing slut and then start selects every addition that overlaps the month: it
                ' starts by the month's last day and ends on or after its first day, or is open.
                Rs = ÖppnaRecordset(sql, slut, start)
                Do While Rs.EOF = False
                    ts = 0.0
                    gammalt = False
                    ' The dates are compared as text, which follows date order only for fixed
                    ' year-month-day strings. This case is an addition lying wholly inside the
                    ' month: Belopp/period is scaled by covered days over month length, so Belopp
                    ' 3000, period 3, running from the 11th to the 20th of a 30-day month, gives
                    ' 1000 × 10/30 ≈ 333.33.
                    If ((Rs.Fields("Fromdatum").Value >= start And Rs.Fields("Fromdatum").Value <= slut) And ((Rs.Fields("Tomdatum").Value >= start And Rs.Fields("Tomdatum").Value <= slut) And Rs.Fields("Tomdatum").Value <> "____-__-__")) Then
                        period = DateDiff(DateInterval.Day, Rs.Fields("Fromdatum").Value, Rs.Fields("Tomdatum").Value) + 1
                        ts = Rs.Fields("Belopp").Value / Rs.Fields("period").Value * (period / Val(slut.ToString.Substring(8, 2)))
                    ElseIf (Rs.Fields("Fromdatum").Value > start And Rs.Fields("Fromdatum").Value < slut) And (Rs.Fields("Tomdatum").Value > slut Or Rs.Fields("Tomdatum").Value = "____-__-__") Then
                        period = DateDiff(DateInterval.Day, CDate(Rs.Fields("Fromdatum").Value), CDate(slut)) + 1
                        ts = Rs.Fields("Belopp").Value / Rs.Fields("period").Value * (period / Val(slut.ToString.Substring(8, 2)))
                    ElseIf (Rs.Fields("Tomdatum").Value > start And Rs.Fields("Tomdatum").Value < slut) And (Rs.Fields("Tomdatum").Value <> "____-__-__") And Rs.Fields("Fromdatum").Value <= start Then
                        period = DateDiff(DateInterval.Day, CDate(start), CDate(Rs.Fields("Tomdatum").Value)) + 1
                        ts = Rs.Fields("Belopp").Value / Rs.Fields("period").Value * (period / Val(slut.ToString.Substring(8, 2)))
                    ElseIf (Rs.Fields("Tomdatum").Value >= slut Or Rs.Fields("Tomdatum").Value = "____-__-__") And Rs.Fields("Fromdatum").Value <= start Then
                        ts = Rs.Fields("Belopp").Value / Rs.Fields("period").Value
                    Else
                        ' Rows that fit none of the patterns keep ts at 0, such as one starting
                        ' exactly on the month's last day and running on.
                        gammalt = True
                    End If

                    ' An Engångsbelopp of -1 (true) replaces the prorated value with the whole
                    ' Belopp, except for rows flagged gammalt.
                    If Rs.Fields("Engångsbelopp").Value = -1 And gammalt = False Then
                        ts = Rs.Fields("Belopp").Value
                    End If
                    If Rs.Fields("Momssats").Value > 0 Then moms += ts * (Rs.Fields("Momssats").Value / 100)
                    Tsum += ts
                    Rs.MoveNext()
                Loop
                Rs.Close()
                Rs = Nothing
            End If
            ' Rounds half up to a whole number for positive sums, so 333.33 gives 333 and 333.5
            ' gives 334; moms stays unrounded.
            Return Fix(Tsum + 0.5)
        Catch ex As Exception
            ' On any error the user is told and 0 is returned, while moms keeps whatever had
            ' already been added to it.
            MsgBox("Det gick inte att summera avtalets tillägg." & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Fel")
            Return 0.0
        End Try

    End Function

    ''' <summary>
    ''' Reduces the shared-area cost by the new lease's amount from its start date. It then spreads
    ''' the remainder over the leases that carry the same code, by floor area. Returns True when it was spread.
    ''' </summary>
    Function Ralvidex_Gemensamytavidskapaavtal(avt As avtal, kod As Koder) As Boolean
        Dim sql As String
        sql = ""
        Dim Rs As ADODB.Recordset
        Dim gemensamyta As Double = 0.0
        Dim datum As String = ""
        Dim avtal2 As avtal = Nothing

        Dim sats As Double = 0.0
        Dim area As Double = 0.0
        Dim areatot As Double = 0.0
        Dim finns As Boolean = False

        ' Only leases that already carry an addition with kod take part; otherwise nothing is
        ' asked or changed.
        For Each T2 As tillägg In avt.Tillägg
            If T2.Kod.KodID = kod.KodID Then
                finns = True
                Exit For
            End If
        Next
        If finns = False Then Return False

        Dim res As System.Windows.Forms.DialogResult = MsgBox("Vill du minska summan för Gemensam yta?", vbQuestion + vbYesNo, "Avtals skapades")
        If res = vbYes Then
            datum = avt.From
        Else
            ' Declining leaves every table untouched.
            Return False
        End If


        sql = "SELECT * FROM Gemensammaytor WHERE Fromdatum <= ? AND (Tomdatum >= ? OR Tomdatum = '____-__-__');"
        ' The first shared-area row in force on the new lease's start date supplies the amount. If
        ' no row is found or its Belopp is zero, the function stops with False.
        Rs = ÖppnaRecordset(sql, datum, datum)
        If Rs.EOF = False Then
            gemensamyta = Rs.Fields("Belopp").Value
        End If
        Rs.Close()
        Rs = Nothing
        If gemensamyta = 0 Then
            MsgBox("Hittar inget belopp för gemensamma ytor vid detta datum.", vbCritical, "Fel")
            Return False
        End If
        Dim okkod As Boolean = False
        ' sats ends as the Belopp of the last lease row in force at datum, because dividing by
        ' Storlek and multiplying back gives the same amount. A zero Storlek or an error forces
        ' sats to 0.
        For Each rad As avtalsrad In avt.Rader
            If rad.From <= datum And (rad.Tom >= datum Or rad.Tom = "____-__-__") Then
                okkod = True
                If okkod = True Then
                    Try
                        area = (rad.Belopp / avt.Hyresobjekt.Storlek)
                        sats = area * avt.Hyresobjekt.Storlek
                        If avt.Hyresobjekt.Storlek = 0 Then sats = 0
                    Catch ex As Exception
                        sats = 0
                    End Try
                End If
            End If
        Next
        areatot = 0
        Dim AvtColl As New AvtalCollection
        Dim id As Long = 0
        Dim tom As String = ""
        Dim fom As String = ""
        Dim ordn As Integer = 0
        If res = vbYes Then
            ' The shared amount is lowered by that row amount, so 12000 minus 2000 leaves 10000 to
            ' spread.
            gemensamyta = gemensamyta - sats
            'Läggs gemensamytodelen på slutet.
            sql = "SELECT * FROM Gemensammaytor WHERE Fromdatum <= ? AND (Tomdatum >= ? OR Tomdatum = '____-__-__');"
            Rs = ÖppnaRecordset(sql, datum, datum)
            If Rs.EOF = False Then

                id = Rs.Fields("Gemensammaytor-ID").Value
                tom = Rs.Fields("Tomdatum").Value
                ' The current period is ended the day before datum. A new row running from datum
                ' to the old end then carries the reduced amount, so earlier periods keep their
                ' old total.
                Rs.Fields("Tomdatum").Value = CDate(datum).AddDays(-1)
                Rs.Update()
                Rs.Close()
                Rs = Nothing

                'Sedan läggs beloppet i gemensamytor.
                sql = "SELECT * FROM Gemensammaytor;"
                Rs = New ADODB.Recordset
                Rs.Open(sql, Conn, 2, 3)
                Rs.AddNew()
                Rs.Fields("Fromdatum").Value = datum
                Rs.Fields("Tomdatum").Value = tom
                Rs.Fields("Belopp").Value = gemensamyta
                Rs.Update()
            End If
            ' Closes whichever recordset is still open: the inserted one when a row was found,
            ' otherwise the query.
            Rs.Close()
            Rs = Nothing

            ' Collects each lease in force at datum whose kod addition is also in force then, once
            ' per joined row. Their object sizes are summed into areatot as the weight for the
            ' split. Leases missing from avtcoll are skipped, and null sizes add nothing.
            sql = "SELECT Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum, Tillägg.[Tilläggs-ID], Tillägg.Belopp, Tillägg.[Kod-ID], Tillägg.Fromdatum, Tillägg.Belopp, Tillägg.Tomdatum, Hyresobjekt.Storlek, Avtal.[Hyresobjekt-ID]"
            sql = sql & " FROM (Avtal INNER JOIN Tillägg ON Avtal.[Avtals-ID] = Tillägg.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
            sql = sql & " WHERE (((Avtal.Fromdatum)<=?) AND ((Avtal.Tomdatum)>=? Or (Avtal.Tomdatum)='____-__-__') AND ((Tillägg.[Kod-ID])=" & kod.KodID & ") AND ((Tillägg.Fromdatum)<=?) AND ((Tillägg.Tomdatum)>=? Or (Tillägg.Tomdatum)='____-__-__'));"
            Rs = ÖppnaRecordset(sql, datum, datum, datum, datum)
            Do While Rs.EOF = False
                avtal2 = Me.avtcoll.GetObjektFromID(Rs.Fields("Avtals-ID").Value)
                If avtal2 IsNot Nothing Then
                    If Not Rs.Fields("Storlek").Value Is System.DBNull.Value Then areatot += Rs.Fields("Storlek").Value

                    AvtColl.Add(avtal2)
                End If
                Rs.MoveNext()
            Loop
            Rs.Close()
            Rs = Nothing
            'En fördelning av gemensamyta görs. Nu är totala arean bland alla objekt framräknad.
            If AvtColl.Count > 0 And gemensamyta > 0 And areatot > 0 Then
                For Each avtal2 In AvtColl
                    Dim summa As Double = 0
                    fom = ""
                    If avtal2.Hyresobjekt.Storlek > 0 Then
                        ' Each share is proportional to object size and rounded half up, so 10000
                        ' × 50/200 gives 2500.
                        summa = Fix(gemensamyta * (avtal2.Hyresobjekt.Storlek / areatot) + 0.5)
                    ElseIf avtal2.Hyresobjekt.Storlek = 0 Then
                        MsgBox("Det fanns ingen area angiven på objektet " & avtal2.Hyresobjekt.Namn & ". Ingen fördelning utfördes.", vbExclamation, "Area saknas")
                    End If
                    If summa > 0 Then

                        ' The latest invoice with Backad 0 gives the first uninvoiced day, the day
                        ' after its Tom, so periods already invoiced keep the old amount.
                        sql = "SELECT Avier.[From], Avier.Tom, Avier.[Avtals-ID], Avier.Backad"
                        sql = sql & " FROM Avier"
                        sql = sql & " WHERE (((Avier.[Avtals-ID])=" & avtal2.ID & ") AND ((Avier.Backad)=0))"
                        sql = sql & " ORDER BY Avier.[From] DESC;"
                        Rs = New ADODB.Recordset
                        Rs.Open(sql, Conn, 2, 3)
                        If Rs.EOF = False Then
                            fom = Rs.Fields("Tom").Value
                            fom = CDate(fom).AddDays(1).ToShortDateString
                        End If
                        Rs.Close()
                        Rs = Nothing
                        ' With no such invoice, or one ending before datum, the change applies
                        ' from datum.
                        If fom = "" Or fom < datum Then fom = datum
                        If fom <> "" Then
                            ordn = 0
                            ' The highest Ordningstal among the lease's additions is read so that
                            ' a new addition is numbered after them.
                            sql = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & avtal2.ID & " ORDER BY Ordningstal DESC;"
                            Rs = New ADODB.Recordset
                            Rs.Open(sql, Conn, 2, 3)
                            If Rs.EOF = False Then
                                ordn = Rs.Fields("Ordningstal").Value
                            End If
                            Rs.Close()
                            Rs = Nothing
                            id = 0
                            sql = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & avtal2.ID & " AND ((Tillägg.[Kod-ID])=" & kod.KodID & ") AND ((Tillägg.Fromdatum)<=?) AND ((Tillägg.Tomdatum)>=? Or (Tillägg.Tomdatum)='____-__-__');"
                            Rs = ÖppnaRecordset(sql, datum, datum)
                            If Rs.EOF = False Then

                                ' An addition that already starts on datum has its Belopp
                                ' overwritten in place; id stays 0, so no row is added.
                                If Rs.Fields("Fromdatum").Value = datum Then
                                    Rs.Fields("Belopp").Value = summa
                                Else
                                    ' Otherwise the current addition is ended the day before fom,
                                    ' and its id and end date are kept for the follow-on row.
                                    id = Rs.Fields("Tilläggs-ID").Value
                                    tom = Rs.Fields("Tomdatum").Value

                                    Rs.Fields("Tomdatum").Value = CDate(fom).AddDays(-1).ToShortDateString
                                End If
                                Rs.Update()

                            End If
                            Rs.Close()
                            Rs = Nothing

                            ' The new addition runs from fom to the old end with the new share,
                            ' zero VAT, the lease's månader as its period and the next ordinal.
                            ' SkapadAv stays 0 when there is no current user.
                            If id > 0 Then
                                sql = "SELECT * FROM Tillägg;"
                                Rs = New ADODB.Recordset
                                Rs.Open(sql, Conn, 2, 3)
                                Rs.AddNew()

                                Rs.Fields("Avtals-ID").Value = avtal2.ID
                                Rs.Fields("Text").Value = kod.Namn
                                Rs.Fields("Textpåavi").Value = kod.Namn
                                Rs.Fields("Kod-ID").Value = kod.KodID
                                Rs.Fields("Konto").Value = kod.konto
                                Rs.Fields("Belopp").Value = summa
                                Rs.Fields("Fromdatum").Value = fom
                                Rs.Fields("Tomdatum").Value = tom
                                Rs.Fields("Momssats").Value = 0
                                Rs.Fields("Period").Value = avtal2.månader
                                Rs.Fields("årmånad").Value = 0
                                Rs.Fields("Ordningstal").Value = ordn + 1
                                Rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                                Rs.Fields("SkapadAv").Value = 0

                                If progsetting.CurrentUser IsNot Nothing Then
                                    Rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                                End If
                                Rs.Update()
                                Rs.Close()
                                Rs = Nothing
                            End If
                        End If

                    End If
                Next
                Return True

            End If
        End If


    End Function

    ''' <summary>
    ''' Builds a command whose values bind to the ? markers strictly in order, each sent as text of
    ''' up to 255 characters, with Nothing sent as an empty string.
    ''' </summary>
    Private Function ÖppnaRecordset(sql As String, ParamArray värden() As String) As ADODB.Recordset
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = Conn
        cmd.CommandText = sql
        For Each värde As String In värden
            cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, If(värde, "")))
        Next
        Dim Rs As New ADODB.Recordset
        ' Cursor type 2 and lock type 3 (dynamic, optimistic) let callers set fields and call
        ' Update; the caller must close the recordset.
        Rs.Open(cmd, , 2, 3)
        Return Rs
    End Function
End Class
