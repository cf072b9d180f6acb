' Recalculates the shared-area charge after a rental object's size changes, once the user confirms
' and picks a start date. The shared-area amount active on that date is changed by the lease row's
' per-area rate times the size change. The Gemensammaytor period is split so that a new row
' carries the new amount from that date. That amount is then spread by area over the leases in
' avtcoll that have an active addition with the given code, splitting or updating each one's
' addition. Unless hyraändrad is set, the object's own lease row is also rescaled to the new size.
Imports ADODB
Imports System.Math

Partial Public Class Class1

  Public Function Ralvidex_Gemensamytavidnystorlek(ho As hyresobjekt, gammalstorlek As Double, kod As Koder, hyraändrad As Boolean) As Boolean
    'Nu ska vi uppdatera alla hyror efter att ytan ändrat sig.

    Dim retval As Boolean
    Dim svar As MsgBoxResult
    Dim sqlstr As String = ""
    Dim delrs As Recordset
    Dim delsum As Double = 0
    Dim rs As Recordset
    Dim summa As Double = 0
    Dim fromdatum As String = ""
    Dim avt, rakneavt As avtal
    avt = Nothing
    rakneavt = Nothing
    Dim yta As Double = 0
    Dim hyrastorlek As Double = 0
    Dim rakneyta As Double = 0
    Dim fordel As Double = 0
    Dim ökaytan, godkant As Boolean
    Dim godkantid As Long = 0
    godkant = False
    ökaytan = False

    retval = False

    ' The current lease takes precedence: when it exists only its additions are searched, and
    ' upcoming leases are not checked even if it lacks the code.
    If Not ho.nuvarandeavtal Is Nothing Then
      For Each til As tillägg In ho.nuvarandeavtal.Tillägg
        If til.Kod.KodID = kod.KodID Then
          avt = ho.nuvarandeavtal
          godkant = True
          Exit For
        End If
      Next
    ElseIf Not ho.kommandeavtal Is Nothing Then
      ' Only the first upcoming lease is considered.
      If ho.kommandeavtal.Count > 0 AndAlso Not ho.kommandeavtal(0) Is Nothing Then
        For Each til As tillägg In ho.kommandeavtal(0).Tillägg
          If til.Kod.KodID = kod.KodID Then
            godkant = True
            avt = ho.kommandeavtal(0)
            Exit For
          End If
        Next
      End If
    End If

    ' Without an addition for this code there is nothing to redistribute, so avt is never used as
    ' Nothing below.
    If godkant = False Then
      retval = False
      Exit Function
    End If
    svar = Nothing
    ' ökaytan is True when the object shrank, and the shared amount then grows. With an unchanged
    ' size no question is asked, svar stays Nothing and the method returns False below.
    If gammalstorlek < ho.Storlek Then
      ökaytan = False
      svar = MsgBox("Vill du minska summan för Gemensam yta?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Ytan ökade")
    ElseIf gammalstorlek > ho.Storlek Then
      ökaytan = True
      svar = MsgBox("Vill du öka summan för Gemensam yta?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Ytan minskade")
    End If
    If svar = MsgBoxResult.Yes Then
      fromdatum = HämtaDatum(Now.ToShortDateString, "")
      If fromdatum = "" Then
        retval = False
        Exit Function
      End If

    Else
      retval = False
      Exit Function
    End If
    ' Quotes are doubled because the date is concatenated straight into the SQL text. Dates are
    ' yyyy-mm-dd strings compared as text, with '____-__-__' meaning no end date.
    Dim fromdatumsql As String = Replace(fromdatum, "'", "''")
    sqlstr = "SELECT * FROM Gemensammaytor WHERE Fromdatum <= '" & fromdatumsql & "' AND (Tomdatum >= '" & fromdatumsql & "' OR Tomdatum = '____-__-__');"
    rs = New ADODB.Recordset
    rs.Open(sqlstr, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
    ' Only the first matching period is read. No row, or an amount of 0, stops the method at the
    ' next check.
    If rs.EOF = False Then
      delsum = rs.Fields("Belopp").Value()
    End If
    rs.Close()
    rs = Nothing

    If delsum = 0 Then
      MsgBox("Hittar inget belopp för gemensamma ytor vid detta datum.", MsgBoxStyle.Critical, "Fel")
      retval = False
      Exit Function
    End If
    ' Per-area rate from the old size times the size change. For example, Belopp 12000 and old
    ' size 100 give 120 per unit, and a new size of 120 gives 120 * 20 = 2400. Each active row
    ' overwrites rakneyta, so the last one wins.
    For Each rad As avtalsrad In avt.Rader
      If rad.From <= fromdatum And (rad.Tom >= fromdatum Or rad.Tom = "____-__-__") Then
        yta = rad.Belopp / gammalstorlek
        If ökaytan = False Then
          rakneyta = yta * (ho.Storlek - gammalstorlek)
        Else
          rakneyta = yta * (gammalstorlek - ho.Storlek)
        End If
      End If
    Next

    summa = 0

    Dim coll As New AvtalCollection
    Dim senarefromdatum As String
    senarefromdatum = ""
    Dim sqlstr3 As String
    sqlstr3 = ""
    Dim ordningstal As Integer
    ordningstal = 0
    ' svar is always Yes here, because every other answer has already returned.
    If svar = MsgBoxResult.Yes Then
      If Not ökaytan Then
        delsum = delsum - Rakneyta
      Else
        delsum = delsum + Rakneyta
      End If

      sqlstr = "SELECT * FROM Gemensammaytor WHERE Fromdatum <= '" & fromdatumsql & "' AND (Tomdatum >= '" & fromdatumsql & "' OR Tomdatum = '____-__-__');"
      rs = New ADODB.Recordset
      rs.Open(sqlstr, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
      If rs.EOF = False Then
        Dim Gemyta As Long = rs.Fields("Gemensammaytor-ID").Value()
        senarefromdatum = rs.Fields("Tomdatum").Value()
        ' The current period ends the day before fromdatum, and the new row keeps the old end
        ' date, so the two periods never overlap.
        rs.Fields("Tomdatum").Value = CDate(fromdatum).AddDays(-1)
        rs.Update()
        rs.Close()
        rs = Nothing
        sqlstr = "SELECT * FROM Gemensammaytor;"
        rs = New ADODB.Recordset
        rs.Open(sqlstr, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        rs.AddNew()
        rs.Fields("Fromdatum").Value = fromdatum
        rs.Fields("Tomdatum").Value = senarefromdatum
        rs.Fields("Belopp").Value = DelSum
        rs.Update()
      End If
      rs.Close()
      rs = Nothing
      sqlstr = "SELECT Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum, Tillägg.[Tilläggs-ID], Tillägg.Belopp, Tillägg.[Kod-ID], Tillägg.Fromdatum, Tillägg.Belopp, Tillägg.Tomdatum, Hyresobjekt.Storlek, Avtal.[Hyresobjekt-ID]"
      sqlstr = sqlstr + " FROM (Avtal INNER JOIN Tillägg ON Avtal.[Avtals-ID] = Tillägg.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
      sqlstr = sqlstr + " WHERE (((Avtal.Fromdatum)<=" & "'" & fromdatumsql & "'" & ") AND ((Avtal.Tomdatum)>=" & "'" & fromdatumsql & "'" & " Or (Avtal.Tomdatum)=" & "'" & "____-__-__" & "'" & ") AND ((Tillägg.[Kod-ID])=" & kod.KodID & ") AND ((Tillägg.Fromdatum)<=" & "'" & fromdatumsql & "'" & ") AND ((Tillägg.Tomdatum)>=" & "'" & fromdatumsql & "'" & " Or (Tillägg.Tomdatum)=" & "'" & "____-__-__" & "'" & "));"
      rs = New ADODB.Recordset
      rs.Open(sqlstr, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
      Do While rs.EOF = False
        ' Leases not found in avtcoll get no share, and their area is not counted in summa.
        rakneavt = avtcoll.GetObjektFromID(rs.Fields("Avtals-ID").Value())
        If Not rakneavt Is Nothing Then
          ' For the resized object the in-memory new size is summed rather than the queried
          ' Storlek.
          If rakneavt.Hyresobjekt.HyresobjektID = ho.HyresobjektID Then
            summa = summa + ho.Storlek
          Else
            summa = summa + rs.Fields("Storlek").Value()
          End If
          coll.Add(rakneavt)
        End If
        rs.MoveNext()
      Loop
      rs.Close()
      rs = Nothing
      ' Distribution needs at least one lease, a positive remaining amount and a positive total
      ' area. Otherwise retval stays False.
      If coll.Count > 0 And delsum > 0 And summa > 0 Then
        For Each myavtal As avtal In coll
          fordel = 0
          If myavtal.Hyresobjekt.Storlek > 0 Then
            ' The share is proportional to area and rounded half up. For example, 47600 with 60 of
            ' 400 gives Fix(7140 + 0.5) = 7140. An area of 0 gets a warning and no share.
            fordel = Fix((DelSum * ((myavtal.Hyresobjekt.Storlek) / summa)) + 0.5)
          ElseIf myavtal.Hyresobjekt.Storlek = 0 Then
            MsgBox("Det fanns ingen area angiven på objektet " & myavtal.Hyresobjekt.Namn & ". Ingen fördelning utfördes.", MsgBoxStyle.Exclamation, "Area saknas")
          End If
          If fordel > 0 Then
            sqlstr3 = ""
            sqlstr = "SELECT Avier.[From], Avier.Tom, Avier.[Avtals-ID], Avier.Backad"
            sqlstr &= " FROM Avier"
            sqlstr = sqlstr + " WHERE (((Avier.[Avtals-ID])=" & myavtal.ID & ") AND ((Avier.Backad)=0))"
            sqlstr &= " ORDER BY Avier.[From] DESC;"
            rs = New ADODB.Recordset
            rs.Open(sqlstr, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
              ' The new amount starts the day after the latest notice not marked Backad, so
              ' periods already billed keep their old amount.
              sqlstr3 = rs.Fields("Tom").Value()
              sqlstr3 = CDate(sqlstr3).AddDays(1).ToShortDateString
            End If
            rs.Close()
            rs = Nothing
            ' The start is compared as text and never falls before fromdatum.
            If sqlstr3 = "" Or sqlstr3 < fromdatum Then
              sqlstr3 = fromdatum
            End If
            If sqlstr3 <> "" Then
              ordningstal = 0
              ' The highest Ordningstal for the lease is read so that a new addition can be placed
              ' after all existing ones.
              sqlstr = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & myavtal.ID & " ORDER BY Ordningstal DESC;"
              rs = New ADODB.Recordset
              rs.Open(sqlstr, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
              If rs.EOF = False Then
                ordningstal = rs.Fields("Ordningstal").Value()
              End If
              rs.Close()
              rs = Nothing
              ' Resetting godkantid means a new addition is inserted only when an existing one was
              ' actually split below.
              godkantid = 0
              sqlstr = "SELECT * FROM Tillägg WHERE [Avtals-ID] = " & myavtal.ID & " AND ((Tillägg.[Kod-ID])=" & kod.KodID & ") AND ((Tillägg.Fromdatum)<=" & "'" & fromdatumsql & "'" & ") AND ((Tillägg.Tomdatum)>=" & "'" & fromdatumsql & "'" & " Or (Tillägg.Tomdatum)=" & "'" & "____-__-__" & "'" & ");"
              rs = New ADODB.Recordset
              rs.Open(sqlstr, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
              If rs.EOF = False Then
                ' An addition starting exactly on fromdatum is updated in place. Any other
                ' addition is closed the day before sqlstr3, and its old end date is kept for the
                ' new row.
                If rs.Fields("Fromdatum").Value = fromdatum Then
                  rs.Fields("Belopp").Value = fordel
                Else
                  godkantid = rs.Fields("Tilläggs-ID").Value()
                  senarefromdatum = rs.Fields("Tomdatum").Value()
                  rs.Fields("Tomdatum").Value = CDate(sqlstr3).AddDays(-1).ToShortDateString
                End If
                rs.Update()
              End If
              rs.Close()
              rs = Nothing
              If godkantid > 0 Then
                sqlstr = "SELECT * FROM Tillägg;"
                rs = New ADODB.Recordset
                rs.Open(sqlstr, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                rs.AddNew()
                rs.Fields("Avtals-ID").Value = myavtal.ID
                rs.Fields("Text").Value = kod.Namn
                rs.Fields("Textpåavi").Value = kod.Namn
                rs.Fields("Kod-ID").Value = kod.KodID
                rs.Fields("Konto").Value = kod.konto
                rs.Fields("Belopp").Value = fordel
                rs.Fields("Fromdatum").Value = sqlstr3
                rs.Fields("Tomdatum").Value = senarefromdatum
                rs.Fields("Momssats").Value = 0
                rs.Fields("Period").Value = myavtal.månader
                rs.Fields("årmånad").Value = 0
                rs.Fields("Ordningstal").Value = ordningstal + 1
                rs.Fields("SkapadNär").Value = Now.ToShortDateString + " " + Now.ToShortTimeString.ToString
                rs.Fields("SkapadAv").Value = 0
                If Not progsetting.CurrentUser Is Nothing Then
                  rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                End If
                rs.Update()
                rs.Close()
                rs = Nothing
              End If

            End If
          End If
        Next
        retval = True
      End If
    End If

    Dim Nyttavtalsradsid As Long = 0
    Dim ökning As Double = 0
    godkantid = 0
    ' When the rent was not already changed elsewhere, the object's own lease row is rescaled from
    ' the day after its latest unbacked notice.
    If hyraändrad = False Then
      sqlstr3 = ""
      sqlstr = "SELECT Avier.[From], Avier.Tom, Avier.[Avtals-ID], Avier.Backad"
      sqlstr &= " FROM Avier"
      sqlstr = sqlstr + " WHERE (((Avier.[Avtals-ID])=" & avt.ID & ") AND ((Avier.Backad)=0))"
      sqlstr &= " ORDER BY Avier.[From] DESC;"
      rs = New ADODB.Recordset
      rs.Open(sqlstr, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
      If rs.EOF = False Then
        sqlstr3 = rs.Fields("Tom").Value()
        sqlstr3 = CDate(sqlstr3).AddDays(1).ToShortDateString
      End If
      rs.Close()
      rs = Nothing
      If sqlstr3 = "" Or sqlstr3 < fromdatum Then
        sqlstr3 = fromdatum
      End If

      sqlstr = "SELECT * FROM Avtalsrader WHERE [Avtals-ID] = " & avt.ID & " AND Fromdatum <= '" & Replace(sqlstr3, "'", "''") & "' AND (Tomdatum >= '" & Replace(sqlstr3, "'", "''") & "' OR Tomdatum = '____-__-__') ORDER BY Fromdatum DESC;"
      rs = New ADODB.Recordset
      rs.Open(sqlstr, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
      ' Per-unit rent times the new size, rounded half up. For example, 12000 / 100 * 120 gives
      ' 14400.
      If rs.EOF = False Then
        ökning = rs.Fields("Belopp").Value / gammalstorlek
        If sqlstr3 = rs.Fields("Fromdatum").Value Then
          rs.Fields("Belopp").Value = Fix((ökning * ho.Storlek) + 0.5)
        Else
          ' A row that starts earlier is closed the day before sqlstr3 and continued as a new row.
          ' One that starts on sqlstr3 is simply rewritten.
          godkantid = rs.Fields("Avtalsrad-ID").Value()
          senarefromdatum = rs.Fields("Tomdatum").Value()
          rs.Fields("Tomdatum").Value = CDate(sqlstr3).AddDays(-1).ToShortDateString
        End If
        rs.Update()
        If godkantid > 0 Then
          sqlstr = "SELECT * FROM Avtalsrader ORDER BY [Avtalsrad-ID];"
          delrs = New ADODB.Recordset
          delrs.Open(sqlstr, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
          delrs.AddNew()
          delrs.Fields("Avtals-ID").Value = avt.ID
          delrs.Fields("Belopp").Value = Fix((ökning * ho.Storlek) + 0.5)
          ' The object's rent is set and saved from the new row's amount before the rest of that
          ' row is filled in and stored.
          ho.Hyra = delrs.Fields("Belopp").Value
          ho.Save(Conn, False, Nothing)
          'Senare fromdatum har vi satt först :
          delrs.Fields("Fromdatum").Value = sqlstr3
          delrs.Fields("Tomdatum").Value = senarefromdatum
          delrs.Fields("Moms").Value = rs.Fields("Moms").Value
          delrs.Fields("Momssats").Value = rs.Fields("Momssats").Value
          delrs.Fields("Nytt-ID").Value = 0
          delrs.Fields("LåstAv").Value = 0
          delrs.Fields("Momssats").Value = 0
          delrs.Fields("Textpåavi").Value = rs.Fields("Textpåavi").Value
          delrs.Fields("SenastÄndradNär").Value = Now.ToShortDateString + " " + Now.ToShortTimeString.ToString
          delrs.Fields("SenastÄndradAv").Value = 0
          If Not progsetting.CurrentUser Is Nothing Then
            delrs.Fields("SenastÄndradAv").Value = progsetting.CurrentUser.ID
          End If
          delrs.Fields("SkapadNär").Value = Now.ToShortDateString + " " + Now.ToShortTimeString.ToString
          delrs.Fields("SkapadAv").Value = 0
          If Not progsetting.CurrentUser Is Nothing Then
            delrs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
          End If
          delrs.Update()
          ' Because the query orders by Avtalsrad-ID, MoveLast lands on the row just added, so its
          ' generated ID can be read.
          delrs.MoveLast()
          Nyttavtalsradsid = delrs.Fields("Avtalsrad-ID").Value
          delrs.Close()
          delrs = Nothing
          ' The closed row records its successor's ID in Nytt-ID.
          rs.Fields("Nytt-ID").Value = Nyttavtalsradsid
          rs.Update()
        End If

      End If
      rs.Close()
      rs = Nothing
    End If


    ' These checks use the class-level avtcoll, not coll. They only show messages and do not
    ' change the return value.
    If avtcoll.Count = 0 Then
      MsgBox("Det fanns inga avtal med detta tillägg. Ingen fördelning utfördes.", MsgBoxStyle.Exclamation, "Avtal saknas")
    End If
    If delsum = 0 Then
      MsgBox("Beloppet som skulle fördelas är 0 kr. Ingen fördelning utfördes.", MsgBoxStyle.Exclamation, "Fördelningsbelopp saknas")
    End If
    If summa = 0 Then
      MsgBox("Det fanns inga total area att räkna ut fördelningen på. Ingen fördelning utfördes.", MsgBoxStyle.Exclamation, "Area saknas")
    End If

    ' True only when the distribution loop ran.
    Return retval
  End Function

End Class
