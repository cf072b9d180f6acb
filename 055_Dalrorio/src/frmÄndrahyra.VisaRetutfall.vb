' Builds a preview in ListView15 of what a rent change would do to each rental object checked in
' ListView13, and collects the matching change records in hyrcoll. VisaRetutfall reads the change
' mode from RadioButton5–8 and the amount or percentage from MaxBox2. It takes the period from
' DateTimePicker1 to DateTimePicker2. For each object it reads the contract rows still running
' from the database and works out the new rent and a spread retroactive amount per row. Each row
' gets a status text, and a RetHyresförändring is kept in hyrcoll.
Partial Public Class frmÄndrahyra
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The brackets let the keyword-like name act as a field name; VisaRetutfall takes its dates
    ''' from DateTimePicker1 and DateTimePicker2, not from this picker.
    ''' </summary>
    Friend WithEvents [From] As System.Windows.Forms.DateTimePicker

    ''' <summary>
    ''' VisaRetutfall replaces this list on each call, so it holds only the RetHyresförändring
    ''' entries from the latest preview: one per shown contract row, plus objects without a contract
    ''' whose new rent is above zero.
    ''' </summary>
    Private hyrcoll As ArrayList
    ''' <summary>
    ''' Clears and refills ListView15 with one row per object and contract row. The columns are
    ''' name, increase, new rent, retroactive amount and status/start date. A contract whose start
    ''' lies after today is included only if the user agrees at the one-time prompt.
    ''' </summary>
    Public Sub VisaRetutfall()
        ListView15.Items.Clear()
        Dim hot As cl_skapa.hyresobjekt
        Dim lvi As ListViewItem
        Dim SQL As String = ""
        Dim rs As ADODB.Recordset
        Dim från As Date
        Dim månader As Integer
        Dim ochså As Long
        Dim ny_hyra As Double
        Dim ny_gammal_hyra As Double
        Dim oförändrad As Double
        Dim tagnedtext As Boolean
        Dim hyrförändring As cl_skapa.RetHyresförändring

        Dim ao As Double
        Dim bo As Double
        Dim fördhyra As Double

        Dim Avtal As cl_skapa.avtal = Nothing
        Dim hojavtal As Integer = 0
        Dim hyra As Double = 0
        hyrcoll = New ArrayList

        ' Placeholder start value; for contract rows it is reset to DateTimePicker2 and may then
        ' move to the day after the latest Avier Tom.
        från = DateTimePicker1.Value

        ' Months are counted from the month and year fields only, and days are ignored. For
        ' example, 2023-11-15 to 2024-02-10 gives 12 + 2 - 11 = 3, and 2024-03 to 2024-05 gives 2.
        ' Only a one-year gap adds 12.
        If DateTimePicker2.Value.Year > DateTimePicker1.Value.Year Then
            månader = 12 + (DateTimePicker2.Value.Month) - (DateTimePicker1.Value.Month)
        Else
            månader = DateTimePicker2.Value.Month - DateTimePicker1.Value.Month
        End If
        ' An end date in the same or an earlier month than the start gives zero or less. The user
        ' is sent back to Panel_Ret2 before the wait cursor is set, so there is nothing to
        ' restore.
        If månader <= 0 Then
            MsgBox("Det måste vara minst en månad mellan datumen.", MsgBoxStyle.Exclamation, "Fel")
            CurrentPanel = Panel_Ret2
            Exit Sub
        End If


        Me.Cursor = Cursors.WaitCursor


        Try
        ' Checked items without a Tag are skipped; the Tag is expected to hold the
        ' cl_skapa.hyresobjekt for that object.
        For Each lvi In ListView13.CheckedItems ' För varje objekt
            If Not lvi.Tag Is Nothing Then
                ' The count is worked out again for each object because the code further down
                ' overwrites månader for each contract row.
                If DateTimePicker2.Value.Year > DateTimePicker1.Value.Year Then
                    månader = 12 + (DateTimePicker2.Value.Month) - (DateTimePicker1.Value.Month)
                Else
                    månader = DateTimePicker2.Value.Month - DateTimePicker1.Value.Month
                End If
                hot = lvi.Tag

                ny_hyra = 0

                ' The MaxBox2 text is converted to Double implicitly. Non-numeric text raises an
                ' exception that passes through the Finally, which still resets the cursor.
                ny_gammal_hyra = MaxBox2.Text
                ' ny_hyra is the new rent based on the object's own Hyra. It is used only when the
                ' object has no contract row. Under the size-based modes a Storlek that is not
                ' numeric or not above zero leaves it at 0.
                If RadioButton8.Checked = True Then
                    ny_hyra = hot.Hyra
                    If IsNumeric(hot.Storlek) Then
                        If hot.Storlek > 0 Then
                            ' RadioButton8 adds the amount per size unit. For Hyra 6000 and
                            ' Storlek 60 with input 10, that is 6000 / 60 = 100, plus 10 gives
                            ' 110, times 60 gives 6600. Fix(x + 0.5) rounds halves upward for
                            ' positive sums.
                            ny_hyra = hot.Hyra / hot.Storlek
                            ny_hyra += ny_gammal_hyra
                            ny_hyra *= hot.Storlek
                            ny_hyra = Fix(ny_hyra + 0.5)
                        End If
                    End If
                ElseIf RadioButton7.Checked = True Then
                    ' RadioButton7 raises by a percentage. For 4800 at 3.3 %, 4800 * 1.033 =
                    ' 4958.4, which rounds to 4958.
                    ny_hyra = Fix((hot.Hyra * (1 + ny_gammal_hyra / 100)) + 0.5)
                ElseIf RadioButton6.Checked = True Then
                    ' RadioButton6 adds the amount as a flat sum, without rounding.
                    ny_hyra = hot.Hyra + ny_gammal_hyra
                ElseIf RadioButton5.Checked = True Then
                    If IsNumeric(hot.Storlek) Then
                        If hot.Storlek > 0 Then
                            ' RadioButton5 applies the percentage per size unit, so the result
                            ' matches the plain percentage mode. The difference is that it demands
                            ' a numeric Storlek above zero.
                            ny_hyra = hot.Hyra / hot.Storlek
                            ny_hyra *= (1 + ny_gammal_hyra / 100)
                            ny_hyra *= hot.Storlek
                            ny_hyra = Fix(ny_hyra + 0.5)
                        End If
                    End If
                End If
                Avtal = Nothing

                SQL = "SELECT Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtal.Månader, Avtalsrader.[Avtalsrad-ID], Avtalsrader.Belopp, Avtalsrader.Fromdatum, Avtalsrader.Tomdatum, Hyresobjekt.Hyra, Hyresobjekt.Storlek"
                SQL = SQL & " FROM Hyresobjekt LEFT JOIN (Avtal LEFT JOIN Avtalsrader ON Avtal.[Avtals-ID] = Avtalsrader.[Avtals-ID]) ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]"
                ' Keeps contract rows whose Tomdatum is after DateTimePicker2, equal to the
                ' '____-__-__' open-end text, or Null. Null also matches objects with no contract
                ' at all, because of the LEFT JOINs. The date is compared as short-date text.
                SQL += " WHERE (((Hyresobjekt.[HyresObjekt-ID])=" & hot.HyresobjektID & ") AND (((Avtalsrader.Tomdatum)>'" & DateTimePicker2.Value.ToShortDateString.ToString & "') OR ((Avtalsrader.Tomdatum)='____-__-__') OR ((Avtalsrader.Tomdatum) IS Null)))"
                SQL += " ORDER BY Avtalsrader.Fromdatum;"
                rs = New ADODB.Recordset
                rs.Open(SQL, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' Each pass handles one contract row, or one null row for an object without a
                ' contract.
                Do While Not rs.EOF
                    hyrförändring = Nothing
                    ' Reset for each row, since the notice-date and contract-start logic below
                    ' changes månader.
                    If DateTimePicker2.Value.Year > DateTimePicker1.Value.Year Then
                        månader = 12 + (DateTimePicker2.Value.Month) - (DateTimePicker1.Value.Month)
                    Else
                        månader = DateTimePicker2.Value.Month - DateTimePicker1.Value.Month
                    End If
                    If Not rs.Fields("Avtals-ID").Value Is DBNull.Value Then
                        Avtal = DalrorioMDI.Database_avtalcoll.GetObjektFromID(rs.Fields("Avtals-ID").Value)
                        If Not Avtal Is Nothing Then
                            ' Avtal.From is compared with today's short-date text. hojavtal is
                            ' declared outside both loops, so the question is asked at most once
                            ' per call: 0 means not asked, 1 means raise future contracts, 2 means
                            ' skip them.
                            If Avtal.From > Now.ToShortDateString Then
                                If hojavtal = 0 Then
                                    If MsgBox("Vill Ni att kommande avtal skall höjas med motsvarande höjning?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Höj kommande avtal") = MsgBoxResult.Yes Then
                                        hojavtal = 1
                                    Else
                                        hojavtal = 2
                                    End If
                                End If
                            End If
                            ' A future contract is shown only after a Yes. Otherwise hyrförändring
                            ' stays Nothing, so no list row is made and nothing is collected for
                            ' that contract row.
                            If hojavtal = 1 Or Avtal.From <= Now.ToShortDateString Then
                                lvi = ListView15.Items.Add(hot.Namn)
                                ' From here on, the contract row's Belopp, not the object's Hyra,
                                ' is the old rent the change is based on.
                                hyra = rs.Fields("Belopp").Value
                                hyrförändring = New cl_skapa.RetHyresförändring

                                hyrförändring.avtal = Avtal
                                hyrförändring.debid = rs.Fields("Avtalsrad-ID").Value
                                hyrförändring.ho = hot
                                hyrförändring.belopp = 0
                                hyrförändring.from = ""

                                ' Default start of the change when no Avier row with Backad = 0
                                ' exists for this contract.
                                från = DateTimePicker2.Value

                                ' Finds the latest Tom among this contract's Avier rows with
                                ' Backad = 0. The change then starts the day after it. For
                                ' example, a latest Tom of 2024-03-31 gives 2024-04-01.
                                SQL = "SELECT Avier.[Avtals-ID], Max(Avier.Tom) AS MaxförFrom, Avier.Backad"
                                SQL &= " FROM Avier GROUP BY Avier.[Avtals-ID], Avier.Backad"
                                SQL &= " HAVING (((Avier.[Avtals-ID])=" & Avtal.ID & ") AND ((Avier.Backad)=0));"
                                Dim rs2 As New ADODB.Recordset
                                rs2.Open(SQL, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                If Not rs2.EOF Then
                                    If Not rs2.Fields("MaxförFrom").Value Is DBNull.Value Then
                                        If IsDate(rs2.Fields("MaxförFrom").Value) Then
                                            från = CDate(rs2.Fields("MaxförFrom").Value)
                                            från = från.AddDays(1)
                                        End If
                                    End If
                                End If
                                rs2.Close()
                                rs2 = Nothing

                                ' The texts are compared, not the dates. If the day after the last
                                ' Avier Tom is later than DateTimePicker2, the change starts there
                                ' and months are recounted from DateTimePicker1's month. For
                                ' example, DateTimePicker1 in 2024-01 and a start of 2024-04-01
                                ' give 3.
                                If från.ToShortDateString.ToString > DateTimePicker2.Value.ToShortDateString Then
                                    hyrförändring.from = från.ToShortDateString.ToString
                                    If CDate(hyrförändring.from).Year > DateTimePicker1.Value.Year Then
                                        månader = 12 + (CDate(hyrförändring.from).Month) - (DateTimePicker1.Value.Month)
                                    Else
                                        månader = CDate(hyrförändring.from).Month - DateTimePicker1.Value.Month
                                    End If
                                Else
                                    hyrförändring.from = DateTimePicker2.Value.ToShortDateString.ToString
                                End If

                                ' The start is clamped so it is never before DateTimePicker1 and
                                ' never before the contract's own start.
                                If hyrförändring.from < DateTimePicker1.Value.ToShortDateString.ToString Then
                                    hyrförändring.from = DateTimePicker1.Value.ToShortDateString.ToString
                                End If
                                If hyrförändring.from < Avtal.From Then
                                    hyrförändring.from = Avtal.From
                                End If

                                hyrförändring.månader = månader
                                ' For a contract that starts strictly inside the period, months
                                ' run from its start month to DateTimePicker2's month. For From
                                ' 2023-11-01 and DateTimePicker2 2024-03-01, that is 12 - 11 + 3 -
                                ' 1 = 3. A contract starting on or after DateTimePicker2 gets 0,
                                ' and all others keep the earlier count.
                                If Avtal.From > DateTimePicker1.Value.ToShortDateString And Avtal.From < DateTimePicker2.Value.ToShortDateString Then
                                    If CDate(Avtal.From).Year < DateTimePicker2.Value.Year Then
                                        månader = 12 - (CDate(Avtal.From).Month)
                                        månader += DateTimePicker2.Value.Month - 1
                                    Else
                                        månader = DateTimePicker2.Value.Month - (CDate(Avtal.From).Month)
                                    End If
                                Else
                                    If Avtal.From < DateTimePicker2.Value.ToShortDateString Then
                                    Else
                                        månader = 0
                                    End If
                                End If

                                hyrförändring.månader = månader

                                ' Read again because the object-level mode calculation above
                                ' stored into the same variable.
                                ny_gammal_hyra = MaxBox2.Text


                                ' oförändrad holds the new rent for this contract row. A value of
                                ' 0 signals that it could not be worked out, which leads to the
                                ' "Fel" column.
                                oförändrad = 0


                                ' i counts whole months from the change start up to the contract's
                                ' Tom. It is only used as the divisor when the spread in MaxBox3
                                ' would pass the end of the contract.
                                Dim i As Integer = 1
                                If Me.RadioButton8.Checked = True Then
                                    If IsNumeric(hot.Storlek) Then
                                        If hot.Storlek > 0 Then
                                            oförändrad = hyra / hot.Storlek
                                            oförändrad += ny_gammal_hyra
                                            oförändrad *= hot.Storlek
                                            oförändrad = Fix(oförändrad + 0.5)
                                        End If
                                    End If
                                    ' With a result, the row gets three sub-items: increase, new
                                    ' rent, and retroactive amount. On "Fel" it gets only two,
                                    ' which the later SubItems(3) write depends on.
                                    If oförändrad <> 0 Then
                                        lvi.SubItems.Add(Format(oförändrad - hyra, "##,##0") & " kr")
                                        lvi.SubItems.Add(Format(oförändrad, "##,##0") & " kr")
                                        If månader > 0 Then
                                            ' The retroactive amount is the increase divided by
                                            ' the contract's Månader, times the months owed,
                                            ' divided by the spread. For example, 5500 - 5000 =
                                            ' 500, divided by 3 and times 4, is about 667. Spread
                                            ' over MaxBox3 = 2, that gives about 333 per time. The
                                            ' spread is MaxBox3 unless that many months after the
                                            ' start passes a set Tom.
                                            If CDate(hyrförändring.from).AddMonths(MaxBox3.Text).ToShortDateString <= Avtal.Tom And Avtal.Tom <> "____-__-__" Then
                                                hyrförändring.fördbelopp = ((oförändrad - hyra) / rs.Fields("Månader").Value) * månader / MaxBox3.Text
                                            Else
                                                If Avtal.Tom <> "____-__-__" Then
                                                    ' i ends as the first month count that passes Tom.
                                                    ' For a start of 2024-01-01 and Tom 2024-03-15, Feb
                                                    ' 1 and Mar 1 still fall inside, so i stops at 3.
                                                    While CDate(hyrförändring.from).AddMonths(i) <= CDate(Avtal.Tom)
                                                        i += 1
                                                    End While
                                                    hyrförändring.fördbelopp = ((oförändrad - hyra) / rs.Fields("Månader").Value) * månader / i
                                                Else
                                                    hyrförändring.fördbelopp = ((oförändrad - hyra) / rs.Fields("Månader").Value) * månader / MaxBox3.Text
                                                End If
                                            End If
                                            lvi.SubItems.Add(Format(hyrförändring.fördbelopp, "##,##0") & " kr")
                                        Else
                                            lvi.SubItems.Add(Format(hyrförändring.fördbelopp, "##,##0") & " kr")
                                        End If
                                    Else
                                        lvi.SubItems.Add("Fel")
                                        lvi.SubItems.Add(Format(hyra, "##,##0") & " kr")
                                    End If
                                    ' The text comparison means the contract starts after
                                    ' DateTimePicker1. No retroactive amount is owed, so
                                    ' fördbelopp becomes 0 and column 3 shows 0 kr. The oförändrad
                                    ' guard skips that write on "Fel" rows, where SubItems(3) does
                                    ' not exist.
                                    If DateTimePicker1.Value.ToShortDateString < Avtal.From Then
                                        lvi.SubItems.Add("Avtal börjar gälla " & Avtal.From)
                                        hyrförändring.fördbelopp = 0
                                        If oförändrad <> 0 Then lvi.SubItems(3).Text = Format(0, "##,##0") & " kr"
                                        hyrförändring.belopp = oförändrad
                                    ElseIf hyrförändring.from > Avtal.Tom And Avtal.Tom <> "____-__-__" Then
                                        lvi.SubItems.Add("Avtal uppsagt " & Avtal.Tom)
                                        lvi.ForeColor = Color.Red
                                        hyrförändring.debid = 0
                                    Else
                                        ' The status column shows the start date only when months
                                        ' are owed; otherwise it stays blank. Both cases keep the
                                        ' new rent in belopp.
                                        If månader = 0 Then
                                            lvi.SubItems.Add("")
                                            hyrförändring.belopp = oförändrad
                                        Else
                                            lvi.SubItems.Add(hyrförändring.from)
                                            hyrförändring.belopp = oförändrad
                                        End If
                                    End If
                                ElseIf RadioButton7.Checked = True Then
                                    ' Percentage mode on the contract row's amount. It yields 0,
                                    ' and so "Fel", only when the rounded result is 0.
                                    oförändrad = Fix((hyra * (1 + ny_gammal_hyra / 100)) + 0.5)
                                    If oförändrad <> 0 Then
                                        lvi.SubItems.Add(Format(oförändrad - hyra, "##,##0") & " kr")
                                        lvi.SubItems.Add(Format(oförändrad, "##,##0") & " kr")

                                        If månader > 0 Then
                                            If CDate(hyrförändring.from).AddMonths(MaxBox3.Text).ToShortDateString <= Avtal.Tom And Avtal.Tom <> "____-__-__" Then
                                                hyrförändring.fördbelopp = ((oförändrad - hyra) / rs.Fields("Månader").Value) * månader / MaxBox3.Text
                                            Else
                                                If Avtal.Tom <> "____-__-__" Then
                                                    While CDate(hyrförändring.from).AddMonths(i) <= CDate(Avtal.Tom)
                                                        i += 1
                                                    End While
                                                    hyrförändring.fördbelopp = ((oförändrad - hyra) / rs.Fields("Månader").Value) * månader / i
                                                Else
                                                    hyrförändring.fördbelopp = ((oförändrad - hyra) / rs.Fields("Månader").Value) * månader / MaxBox3.Text
                                                End If
                                            End If
                                            lvi.SubItems.Add(Format(hyrförändring.fördbelopp, "##,##0") & " kr")
                                        Else
                                            lvi.SubItems.Add(Format(hyrförändring.fördbelopp, "##,##0") & " kr")
                                        End If
                                    Else
                                        lvi.SubItems.Add("Fel")
                                        lvi.SubItems.Add(Format(hyra, "##,##0") & " kr")
                                    End If

                                    ' Same three status outcomes as in the size-based mode above:
                                    ' a contract not yet started, one already ended, or a normal
                                    ' change.
                                    If DateTimePicker1.Value.ToShortDateString < Avtal.From Then
                                        lvi.SubItems.Add("Avtal börjar gälla " & Avtal.From)
                                        hyrförändring.fördbelopp = 0
                                        hyrförändring.belopp = oförändrad
                                        If oförändrad <> 0 Then lvi.SubItems(3).Text = Format(0, "##,##0") & " kr"
                                    ElseIf hyrförändring.from > Avtal.Tom And Avtal.Tom <> "____-__-__" Then
                                        lvi.SubItems.Add("Avtal uppsagt " & Avtal.Tom)
                                        lvi.ForeColor = Color.Red
                                        hyrförändring.debid = 0
                                    Else
                                        If månader = 0 Then
                                            lvi.SubItems.Add("")
                                            hyrförändring.belopp = oförändrad
                                        Else
                                            lvi.SubItems.Add(hyrförändring.from)

                                            hyrförändring.belopp = oförändrad
                                        End If
                                    End If
                                ElseIf RadioButton6.Checked = True Then
                                    ' Flat-sum mode. oförändrad is 0 only when old rent plus the
                                    ' amount is exactly 0.
                                    oförändrad = hyra + ny_gammal_hyra
                                    If oförändrad <> 0 Then
                                        lvi.SubItems.Add(Format(oförändrad - hyra, "##,##0") & " kr")
                                        lvi.SubItems.Add(Format(oförändrad, "##,##0") & " kr")

                                        If månader > 0 Then
                                            If CDate(hyrförändring.from).AddMonths(MaxBox3.Text).ToShortDateString <= Avtal.Tom And Avtal.Tom <> "____-__-__" Then
                                                hyrförändring.fördbelopp = ((oförändrad - hyra) / rs.Fields("Månader").Value) * månader / MaxBox3.Text
                                            Else
                                                If Avtal.Tom <> "____-__-__" Then
                                                    While CDate(hyrförändring.from).AddMonths(i) <= CDate(Avtal.Tom)
                                                        i += 1
                                                    End While
                                                    hyrförändring.fördbelopp = ((oförändrad - hyra) / rs.Fields("Månader").Value) * månader / i
                                                Else
                                                    hyrförändring.fördbelopp = ((oförändrad - hyra) / rs.Fields("Månader").Value) * månader / MaxBox3.Text
                                                End If
                                            End If
                                            lvi.SubItems.Add(Format(hyrförändring.fördbelopp, "##,##0") & " kr")
                                        Else
                                            lvi.SubItems.Add(Format(hyrförändring.fördbelopp, "##,##0") & " kr")
                                        End If
                                    Else
                                        lvi.SubItems.Add("Fel")
                                        lvi.SubItems.Add(Format(hyra, "##,##0") & " kr")
                                    End If

                                    ' Same start, end and normal-change handling as in the other
                                    ' modes.
                                    If DateTimePicker1.Value.ToShortDateString < Avtal.From Then
                                        lvi.SubItems.Add("Avtal börjar gälla " & Avtal.From)
                                        hyrförändring.fördbelopp = 0
                                        If oförändrad <> 0 Then lvi.SubItems(3).Text = Format(0, "##,##0") & " kr"
                                        hyrförändring.belopp = oförändrad
                                    ElseIf hyrförändring.from > Avtal.Tom And Avtal.Tom <> "____-__-__" Then
                                        lvi.SubItems.Add("Avtal uppsagt " & Avtal.Tom)
                                        lvi.ForeColor = Color.Red
                                        hyrförändring.debid = 0
                                    Else
                                        If månader = 0 Then
                                            lvi.SubItems.Add("")
                                            hyrförändring.belopp = oförändrad
                                        Else
                                            lvi.SubItems.Add(hyrförändring.from)
                                            hyrförändring.belopp = oförändrad
                                        End If
                                    End If
                                ElseIf RadioButton5.Checked = True Then
                                    ' Percentage per size unit on the contract row's amount. A
                                    ' Storlek that is not numeric or not above zero leaves
                                    ' oförändrad at 0 and shows "Fel".
                                    If IsNumeric(hot.Storlek) Then
                                        If hot.Storlek > 0 Then
                                            oförändrad = hyra / hot.Storlek
                                            oförändrad *= (1 + ny_gammal_hyra / 100)
                                            oförändrad *= hot.Storlek
                                            oförändrad = Fix(oförändrad + 0.5)
                                        End If
                                    End If
                                    If oförändrad <> 0 Then
                                        lvi.SubItems.Add(Format(oförändrad - hyra, "##,##0") & " kr")
                                        lvi.SubItems.Add(Format(oförändrad, "##,##0") & " kr")
                                        If månader > 0 Then
                                            If CDate(hyrförändring.from).AddMonths(MaxBox3.Text).ToShortDateString <= Avtal.Tom And Avtal.Tom <> "____-__-__" Then
                                                hyrförändring.fördbelopp = ((oförändrad - hyra) / rs.Fields("Månader").Value) * månader / MaxBox3.Text
                                            Else
                                                If Avtal.Tom <> "____-__-__" Then
                                                    While CDate(hyrförändring.from).AddMonths(i) <= CDate(Avtal.Tom)
                                                        i += 1
                                                    End While
                                                    hyrförändring.fördbelopp = ((oförändrad - hyra) / rs.Fields("Månader").Value) * månader / i
                                                Else
                                                    hyrförändring.fördbelopp = ((oförändrad - hyra) / rs.Fields("Månader").Value) * månader / MaxBox3.Text
                                                End If
                                            End If
                                        End If
                                        ' This mode adds the retroactive column after the months
                                        ' test, so the column is added whether or not months are
                                        ' owed.
                                        lvi.SubItems.Add(Format(hyrförändring.fördbelopp, "##,##0") & " kr")
                                    Else
                                        lvi.SubItems.Add("Fel")
                                        lvi.SubItems.Add(Format(hyra, "##,##0") & " kr")
                                    End If

                                    ' Same three status outcomes as in the other modes, with
                                    ' SubItems(3) guarded by oförändrad in the same way.
                                    If DateTimePicker1.Value.ToShortDateString < Avtal.From Then
                                        lvi.SubItems.Add("Avtal börjar gälla " & Avtal.From)
                                        hyrförändring.fördbelopp = 0
                                        If oförändrad <> 0 Then lvi.SubItems(3).Text = Format(0, "##,##0") & " kr"
                                        hyrförändring.belopp = oförändrad
                                    ElseIf hyrförändring.from > Avtal.Tom And Avtal.Tom <> "____-__-__" Then
                                        lvi.SubItems.Add("Avtal uppsagt " & Avtal.Tom)
                                        lvi.ForeColor = Color.Red
                                        hyrförändring.debid = 0
                                    Else
                                        If månader = 0 Then
                                            lvi.SubItems.Add("")
                                            hyrförändring.belopp = oförändrad
                                        Else
                                            lvi.SubItems.Add(hyrförändring.from)
                                            hyrförändring.belopp = oförändrad
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Else ' Avtal saknas
                        ' Object with no contract: the object-level ny_hyra becomes belopp, the
                        ' retroactive column shows 0 kr, and debid stays 0.
                        hyrförändring = New cl_skapa.RetHyresförändring
                        hyrförändring.avtal = Nothing
                        hyrförändring.debid = 0
                        hyrförändring.ho = hot
                        hyrförändring.belopp = ny_hyra
                        hyrförändring.from = ""

                        lvi = ListView15.Items.Add(hot.Namn)
                        lvi.SubItems.Add(Format(ny_hyra - hot.Hyra, "##,##0") & " kr")
                        lvi.SubItems.Add(Format(ny_hyra, "##,##0") & " kr")
                        lvi.SubItems.Add(Format(0, "##,##0") & " kr")
                        lvi.SubItems.Add("Avtal saknas")
                    End If
                    ' Entries with a contract are always kept. Entries without one are kept only
                    ' if their new rent is above zero, so objects whose size-based rent could not
                    ' be worked out drop out.
                    If Not hyrförändring Is Nothing Then
                        If Not hyrförändring.avtal Is Nothing Then
                            hyrcoll.Add(hyrförändring)
                        ElseIf Not hyrförändring.ho Is Nothing And hyrförändring.belopp > 0 Then
                            hyrcoll.Add(hyrförändring)
                        End If
                    End If
                    ' The loop moves to the next contract row; the object's recordset is closed
                    ' after its last row.
                    rs.MoveNext()
                Loop
                rs.Close()
                rs = Nothing
            End If
        Next
        Finally
            ' Closes the recordset only if a failure left it open, since normal runs close it and
            ' set it to Nothing. It also always restores the default cursor.
            If Not rs Is Nothing AndAlso rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
            Me.Cursor = Cursors.Default
        End Try

    End Sub

End Class
