' Turns each entry in the consumption list into stored database rows and builds a result list that
' shows, per rental object, whether that succeeded. For each entry the earliest-starting contract
' that overlaps the reading period is looked up. Inside one transaction the code then writes a
' consumption row and a charge row, plus a second charge row for fixed costs when the entry has a
' fixed-cost code. It also computes the charge start date from the form's radio buttons and date
' picker. Contract IDs from committed entries are collected for a portal update after the loop,
' and a summary message ends the run.
Imports ADODB
Imports cl_skapa.Class1

Partial Public Class frmÖverlåtelse
    Inherits System.Windows.Forms.Form

    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    ''' <summary>
    ''' Number of months the consumption covers: it divides the price when the yearly amount is
    ''' computed and sets how far the charge's end date reaches.
    ''' </summary>
    Friend WithEvents IntegerInput1 As DevComponents.Editors.IntegerInput

    ''' <summary>
    ''' Works on the form's shared state: reads forbcoll, conn, progsettings and the form controls,
    ''' adds rows to ListView1, and, when RadioButton2 is checked, appends each entry's charges to
    ''' avtarr.
    ''' </summary>
    Public Sub Sparatillägg()
        ' rs2 and rs3 live outside the per-entry Try so that its Catch can close whichever one is
        ' still open before rolling back.
        Dim strSQL As String = "", rs1 As ADODB.Recordset = Nothing, rs2 As ADODB.Recordset = Nothing, rs3 As ADODB.Recordset = Nothing
        ' inloppsposter counts committed entries and fel counts failed ones; both feed the closing
        ' message. ordningsnummer and start are reset for each entry inside the loop.
        Dim AvtalsID As Long = 0, ordningsnummer As Integer = 0, start As String = "", inloppsposter As Integer = 0, fel As Integer = 0
        Dim lvi As ListViewItem = Nothing
        Dim ObjektID As Long = 0
        Dim enkelTillagg As New cl_skapa.Class1
        Dim tilläggstext As String = ""
        Dim tillägg As cl_skapa.tillägg
        Dim tillaggCollection As cl_skapa.TilläggCollection
        Dim avtalsIDLista As New ArrayList

        ' Nothing is written and the buttons stay enabled unless the user answers Yes.
        If MsgBox("Ni kommer nu skapa " & forbcoll.Count & " tillägg som avser inläsning av förbrukning." & nl & nl & "Vill Ni fortsätta?", vbQuestion Or vbYesNo, "Skapa tillägg") = vbYes Then
            For Each tforbruk As cl_skapa.forbrukning In forbcoll
                ' A fresh collection per entry, so avtarr only ever receives the charges of one
                ' contract per element.
                tillaggCollection = New cl_skapa.TilläggCollection
                lvi = New ListViewItem(tforbruk.honamn)
                ' With chinbofil set, the same lookup is narrowed to a single fixed property ID;
                ' otherwise any object with this name matches.
                If chinbofil Then
                    'kollar även fromdatum i avtal alternativt att avtalet är pågående
                    strSQL = "SELECT Hyresobjekt.Namn, Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum"
                    strSQL &= " FROM Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]"
                    ' A contract overlaps the reading period when it starts on or before the
                    ' period end and ends on or after the period start, or has the placeholder end
                    ' date. Quotes in the values are doubled so they stay inside the SQL literals.
                    strSQL &= " WHERE (((Hyresobjekt.Namn)='" & Replace(tforbruk.honamn, "'", "''") & "') AND (Hyresobjekt.[Fastighets-ID] = 718) AND ((Avtal.Fromdatum)<='" & Replace(tforbruk.slut, "'", "''") & "') AND ((Avtal.Tomdatum)>='" & Replace(tforbruk.start, "'", "''") & "' Or (Avtal.Tomdatum)='____-__-__'))"
                    ' Ascending start date makes the first row the earliest contract that matches.
                    ' Only that row's IDs and dates are used.
                    strSQL &= " ORDER BY Avtal.Fromdatum;"
                Else
                    strSQL = "SELECT Hyresobjekt.Namn, Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum"
                    strSQL &= " FROM Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]"
                    strSQL &= " WHERE (((Hyresobjekt.Namn)='" & Replace(tforbruk.honamn, "'", "''") & "') AND ((Avtal.Fromdatum)<='" & Replace(tforbruk.slut, "'", "''") & "') AND ((Avtal.Tomdatum)>='" & Replace(tforbruk.start, "'", "''") & "' Or (Avtal.Tomdatum)='____-__-__'))"
                    strSQL &= " ORDER BY Avtal.Fromdatum;"
                End If
                rs1 = New ADODB.Recordset
                rs1.Open(strSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                ' An entry with no matching contract gets no sub-items and no transaction, and
                ' counts neither as success nor as failure. It is still added to the list below.
                If Not rs1.EOF Then
                    Try
                        ' Everything written for this entry, including both charge rows, commits
                        ' or rolls back as one unit.
                        conn.BeginTrans()
                        AvtalsID = rs1.Fields("Avtals-ID").Value
                        ObjektID = rs1.Fields("Hyresobjekt-ID").Value

                        ' Opens the whole table only to append one row through AddNew.
                        strSQL = "SELECT * FROM Förbrukning;"
                        rs2 = New ADODB.Recordset
                        rs2.Open(strSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        rs2.AddNew()
                        rs2.Fields("Hyresobjekt-ID").Value = ObjektID
                        rs2.Fields("Avtals-ID").Value = AvtalsID
                        rs2.Fields("enhet").Value = tforbruk.enhet
                        rs2.Fields("Fromdatum").Value = tforbruk.start
                        rs2.Fields("Tomdatum").Value = tforbruk.slut
                        rs2.Fields("fromvärde").Value = tforbruk.startvärde
                        rs2.Fields("tomvärde").Value = tforbruk.slutvärde
                        rs2.Fields("Pris").Value = tforbruk.pris
                        rs2.Fields("apris").Value = tforbruk.apris

                        rs2.Fields("SkapadNär").Value = Now.ToString 'skapadnär
                        rs2.Fields("SkapadAv").Value = 0 'skapad av
                        ' SkapadAv stays 0 when no user is logged in.
                        If progsettings.CurrentUser IsNot Nothing Then rs2.Fields("SkapadAv").Value = progsettings.CurrentUser.ID
                        rs2.Fields("LåstAv").Value = 0 'låst av
                        rs2.Update()
                        rs2.Close()
                        rs2 = Nothing

                        'Börjar skapa tillägg
                        start = DateTimePicker1.Value.ToShortDateString
                        ' Start dates are compared as text, so the order only holds when both
                        ' values use the same year-month-day layout. The start is never earlier
                        ' than the contract's own start.
                        If start < rs1.Fields("Fromdatum").Value Then
                            start = rs1.Fields("Fromdatum").Value
                        End If
                        ' RadioButton1 moves the start past the billing already issued. The latest
                        ' Tom date among this contract's notices whose Backad is 0, plus one day,
                        ' replaces start when it is later.
                        If RadioButton1.Checked Then
                            strSQL = "SELECT Avier.[Avtals-ID], Max(Avier.Tom) AS MaxförFrom, Avier.Backad"
                            strSQL &= " FROM Avier GROUP BY Avier.[Avtals-ID], Avier.Backad"
                            strSQL &= " HAVING (((Avier.[Avtals-ID])=" & AvtalsID & ") AND ((Avier.Backad)=0));"
                            rs2 = New ADODB.Recordset
                            rs2.Open(strSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            If Not rs2.EOF Then
                                If Not rs2.Fields("MaxförFrom").Value Is DBNull.Value Then
                                    If IsDate(rs2.Fields("MaxförFrom").Value) Then
                                        Dim maxdatum As Date = rs2.Fields("MaxförFrom").Value
                                        maxdatum = maxdatum.AddDays(1)
                                        ' Example: if the latest notice ends on the last day of a
                                        ' month, the next charge starts on the 1st of the
                                        ' following month. This happens only when that day sorts
                                        ' after the current start.
                                        If maxdatum.ToShortDateString > start Then
                                            maxdatum = rs2.Fields("MaxförFrom").Value
                                            maxdatum = maxdatum.AddDays(1)
                                            start = maxdatum.ToShortDateString
                                        End If
                                    End If
                                End If
                            End If
                            rs2.Close()
                            rs2 = Nothing
                        ElseIf RadioButton2.Checked Then
                            ' RadioButton2 uses the picker date unless it lies before the contract
                            ' start. In that case the value set above is kept.
                            If DateTimePicker1.Value.ToShortDateString >= rs1.Fields("Fromdatum").Value Then start = DateTimePicker1.Value.ToShortDateString
                        End If

                        strSQL = "SELECT Tillägg.[Avtals-ID], Tillägg.Ordningstal"
                        strSQL &= " From Tillägg WHERE (((Tillägg.[Avtals-ID])=" & AvtalsID & "))"
                        strSQL &= " ORDER BY Tillägg.Ordningstal DESC;"
                        rs2 = New ADODB.Recordset
                        rs2.Open(strSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        ' The new charge takes the next free sequence number for this contract, or
                        ' 1 when the contract has no charges yet. The fixed-cost row later takes
                        ' the number after that.
                        If Not rs2.EOF Then
                            ordningsnummer = rs2.Fields("Ordningstal").Value + 1
                        Else
                            ordningsnummer = 1
                        End If
                        rs2.Close()
                        rs2 = Nothing

                        strSQL = "SELECT * FROM Tillägg;"
                        rs2 = New ADODB.Recordset
                        rs2.Open(strSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        rs2.AddNew()
                        rs2.Fields("Avtals-ID").Value = AvtalsID

                        ' With egenkontoplan set, the code and account are looked up by code name
                        ' among the codes of the property's owner. A match is also written back
                        ' into tforbruk.kod, so the Konto line below uses the looked-up account.
                        If progsettings.egenkontoplan Then
                            strSQL = "SELECT Avtal.[Avtals-ID], Tilläggskoder.[Fastighetsägare-ID], Tilläggskoder.Namn, Tilläggskoder.[Kod-ID], Tilläggskoder.Konto"
                            strSQL &= " FROM ((Avtal INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN"
                            strSQL &= " Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN"
                            strSQL &= " Tilläggskoder ON Fastigheter.[Fastighetsägare-ID] = Tilläggskoder.[Fastighetsägare-ID]"
                            strSQL &= " WHERE (Avtal.[Avtals-ID] = " & AvtalsID & ") AND (Tilläggskoder.Namn = '" & Replace(tforbruk.kod.Namn, "'", "''") & "')"
                            rs3 = New ADODB.Recordset
                            rs3.Open(strSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            ' Without a match, Kod-ID is left unset on the new row and the account
                            ' keeps whatever tforbruk.kod already held.
                            If Not rs3.EOF Then
                                rs2.Fields("Kod-ID").Value = rs3.Fields("Kod-ID").Value
                                tforbruk.kod.KodID = rs3.Fields("Kod-ID").Value
                                tforbruk.kod.konto = rs3.Fields("Konto").Value
                            End If
                            rs3.Close()
                            rs3 = Nothing
                        Else
                            rs2.Fields("Kod-ID").Value = tforbruk.kod.KodID
                        End If
                        tilläggstext = tforbruk.tilläggstext
                        rs2.Fields("Text").Value = tilläggstext
                        rs2.Fields("Textpåavi").Value = tilläggstext
                        rs2.Fields("Konto").Value = tforbruk.kod.konto
                        ' The consumption price is spread over the months in IntegerInput1 and
                        ' stored as a yearly amount. Adding 0.5 before Fix rounds positive values
                        ' half up. Example: price 100 over 7 months gives 1200 / 7 ≈ 171.43, plus
                        ' 0.5 is 171.93, and Fix gives 171.
                        rs2.Fields("Belopp").Value = Fix(tforbruk.pris * 12 / IntegerInput1.Value + 0.5)
                        rs2.Fields("Fromdatum").Value = start
                        ' If the contract end date cannot be compared or converted, the Catch
                        ' falls back to a one-month span from start.
                        Try
                            ' The placeholder end and 9998-12-31 both count as having no real end,
                            ' so the full month span is used without a cap.
                            If rs1.Fields("Tomdatum").Value <> "____-__-__" And rs1.Fields("Tomdatum").Value <> "9998-12-31" Then
                                ' The end is start plus IntegerInput1 months minus one day, capped
                                ' at the contract's end. Example: a start on the 1st with 3 months
                                ' ends on the last day of the third month, unless the contract
                                ' ends earlier.
                                If rs1.Fields("Tomdatum").Value < CDate(start).AddMonths(IntegerInput1.Value).AddDays(-1).ToShortDateString.ToString Then
                                    rs2.Fields("Tomdatum").Value = rs1.Fields("Tomdatum").Value
                                Else
                                    rs2.Fields("Tomdatum").Value = CDate(start).AddMonths(IntegerInput1.Value).AddDays(-1)
                                End If
                            Else
                                rs2.Fields("Tomdatum").Value = CDate(start).AddMonths(IntegerInput1.Value).AddDays(-1)
                            End If
                        Catch ex As Exception
                            rs2.Fields("Tomdatum").Value = CDate(start).AddMonths(1).AddDays(-1)
                        End Try

                        rs2.Fields("Momssats").Value = 0
                        ' VAT rate is either 0 or 25, chosen per entry by tforbruk.moms.
                        If tforbruk.moms Then
                            rs2.Fields("Momssats").Value = 25
                        End If
                        ' Period 12 together with årmånad 1 marks Belopp as a yearly amount, which
                        ' matches the ×12 in the amount formula.
                        rs2.Fields("Period").Value = 12 'Period
                        rs2.Fields("årmånad").Value = 1 'Årsbelopp eller månadsbelopp
                        rs2.Fields("Ordningstal").Value = ordningsnummer
                        rs2.Fields("Nytt-ID").Value = 0
                        rs2.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString 'skapadnär
                        rs2.Fields("SkapadAv").Value = 0 'skapad av
                        If progsettings.CurrentUser IsNot Nothing Then rs2.Fields("SkapadAv").Value = progsettings.CurrentUser.ID
                        rs2.Fields("Engångsbelopp").Value = 0 'Engångsbelopp
                        rs2.Fields("Månad").Value = 0
                        rs2.Update()

                        rs1.MoveLast()
                        'tillägget till handlingslistan
                        tillägg = New cl_skapa.tillägg(tforbruk.kod, start, rs2.Fields("Tomdatum").Value, Fix(tforbruk.pris * 12 / IntegerInput1.Value + 0.5), rs2.Fields("Momssats").Value, "")
                        ' The ID is read back from the row that was just updated, so the in-memory
                        ' charge refers to the stored record.
                        tillägg.TillID = rs2.Fields("Tilläggs-ID").Value
                        tillägg.AvtalsID = AvtalsID
                        tillägg.Konto = tforbruk.kod.konto
                        tillägg.årmånad = 1 'Årsbelopp eller månadsbelopp
                        tillägg.avitext = tilläggstext
                        tillägg.Text = tilläggstext
                        tillaggCollection.Add(tillägg)
                        rs2.Close()
                        rs2 = Nothing

                        ordningsnummer += 1
                        ' A second charge row is written only when the entry carries a fixed-cost
                        ' code. It follows the same code lookup as the consumption row.
                        If Not tforbruk.faskod Is Nothing Then

                            strSQL = "SELECT * FROM Tillägg;"
                            rs2 = New ADODB.Recordset
                            rs2.Open(strSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            rs2.AddNew()
                            rs2.Fields("Avtals-ID").Value = AvtalsID

                            If progsettings.egenkontoplan Then
                                strSQL = "SELECT Avtal.[Avtals-ID], Tilläggskoder.[Fastighetsägare-ID], Tilläggskoder.Namn, Tilläggskoder.[Kod-ID], Tilläggskoder.Konto"
                                strSQL &= " FROM ((Avtal INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN"
                                strSQL &= " Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN"
                                strSQL &= " Tilläggskoder ON Fastigheter.[Fastighetsägare-ID] = Tilläggskoder.[Fastighetsägare-ID]"
                                strSQL &= " WHERE (Avtal.[Avtals-ID] = " & AvtalsID & ") AND (Tilläggskoder.Namn = '" & Replace(tforbruk.faskod.Namn, "'", "''") & "')"
                                rs3 = New ADODB.Recordset
                                rs3.Open(strSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                If Not rs3.EOF Then
                                    rs2.Fields("Kod-ID").Value = rs3.Fields("Kod-ID").Value
                                    tforbruk.faskod.KodID = rs3.Fields("Kod-ID").Value
                                    tforbruk.faskod.konto = rs3.Fields("Konto").Value
                                End If
                                rs3.Close()
                                rs3 = Nothing
                            Else
                                rs2.Fields("Kod-ID").Value = tforbruk.faskod.KodID
                            End If
                            rs2.Fields("Text").Value = tforbruk.faskod.Namn
                            rs2.Fields("Textpåavi").Value = tforbruk.faskod.Namn
                            rs2.Fields("Konto").Value = tforbruk.faskod.konto
                            ' The fixed monthly cost is stored as a yearly amount without
                            ' rounding. The in-memory copy below applies the +0.5 rounding.
                            rs2.Fields("Belopp").Value = tforbruk.fastkostnad * 12

                            rs2.Fields("Fromdatum").Value = start
                            ' The fixed-cost row always spans exactly one month from start,
                            ' whatever IntegerInput1 holds.
                            rs2.Fields("Tomdatum").Value = CDate(start).AddMonths(1).AddDays(-1).ToShortDateString
                            rs2.Fields("Momssats").Value = 0
                            If tforbruk.moms Then
                                rs2.Fields("Momssats").Value = 25
                            End If
                            rs2.Fields("Period").Value = 12 'Period
                            rs2.Fields("årmånad").Value = 1 'Årsbelopp eller månadsbelopp
                            rs2.Fields("Ordningstal").Value = ordningsnummer
                            rs2.Fields("Nytt-ID").Value = 0
                            rs2.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString 'skapadnär
                            rs2.Fields("SkapadAv").Value = 0 'skapad av
                            If progsettings.CurrentUser IsNot Nothing Then rs2.Fields("SkapadAv").Value = progsettings.CurrentUser.ID
                            ' Under RadioButton2 only the fixed-cost row gets -1 in
                            ' Tilläggsavi-ID.
                            If RadioButton2.Checked Then
                                rs2.Fields("Tilläggsavi-ID").Value = -1 'Koppling till avi / tilläggsavi
                            End If
                            rs2.Fields("Engångsbelopp").Value = 0 'Engångsbelopp
                            rs2.Fields("Månad").Value = 0 'månads-id
                            rs2.Update()

                            tillägg = New cl_skapa.tillägg(tforbruk.faskod, start, rs2.Fields("Tomdatum").Value, Fix(tforbruk.fastkostnad * 12 + 0.5), rs2.Fields("Momssats").Value, "")
                            tillägg.TillID = rs2.Fields("Tilläggs-ID").Value
                            tillägg.AvtalsID = AvtalsID
                            tillägg.Konto = tforbruk.faskod.konto
                            tillägg.årmånad = 1 'Årsbelopp eller månadsbelopp
                            tillägg.avitext = tforbruk.faskod.Namn
                            tillägg.Text = tforbruk.faskod.Namn
                            tillaggCollection.Add(tillägg)
                            rs2.Close()
                            rs2 = Nothing
                        End If
                        inloppsposter += 1
                        lvi.SubItems.Add("JA")
                        lvi.SubItems.Add("")
                        ' Only under RadioButton2 are this entry's charges queued in avtarr, and
                        ' only when at least one was created.
                        If RadioButton2.Checked Then
                            If tillaggCollection.Count > 0 Then
                                avtarr.Add(tillaggCollection)
                            End If
                        End If
                        conn.CommitTrans()
                        ' The contract ID is recorded only after a successful commit, so the
                        ' portal update skips rolled-back entries.
                        avtalsIDLista.Add(AvtalsID)
                    Catch ex As Exception
                        ' Any failure in the entry marks it NEJ with the exception text, closes
                        ' open recordsets and undoes all rows written for this entry. The loop
                        ' then continues with the next entry.
                        lvi.SubItems.Add("NEJ")
                        lvi.SubItems.Add(ex.Message)
                        fel += 1
                        cl_skapa.StängRecordset(rs3)
                        cl_skapa.StängRecordset(rs2)
                        conn.RollbackTrans()
                    End Try
                End If
                rs1.Close()
                rs1 = Nothing
                ' Every entry appears in the list once, whether it succeeded, failed or had no
                ' matching contract.
                ListView1.Items.Add(lvi)
            Next

            ' The portal update runs once with every committed contract ID, and only when the
            ' portal setting is on.
            If avtalsIDLista.Count > 0 And progsettings.boendeportal Then
                UppdaterFörbrukningboendeportal(avtalsIDLista)
            End If


            ' No summary appears when nothing was created, even if some entries failed.
            If inloppsposter > 0 And fel > 0 Then
                MsgBox("Tillägg för förbrukning skapades för " & inloppsposter & " objekt." & nl & fel & " objekt fick fel vid skapande av tillägg.", MsgBoxStyle.Information, "Klart")
            ElseIf inloppsposter > 0 Then
                MsgBox("Tillägg för förbrukning skapades för " & inloppsposter & " objekt.", MsgBoxStyle.Information, "Klart")
            End If
            ' Both buttons are disabled after any confirmed run, whatever the outcome.
            Button_Tillbaka.Enabled = False
            Button_Nästa.Enabled = False
        End If
    End Sub
End Class
