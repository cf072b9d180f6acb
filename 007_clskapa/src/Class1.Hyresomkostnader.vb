' Maintains two dated amount tables, Hyresomkostnader and Gemensammaytor, through the dialog
' frmAddHyresomkostnader, and sums a contract's Tillägg rows for a given month or date. Dates are
' kept as short-date strings, and a Tomdatum of "____-__-__" marks a period with no end. Each add
' or change method reads the table first to fill and limit the dialog, then closes the recordset
' before showing the dialog. Only after OK does it reopen the table and write, so a cancelled
' dialog leaves the database untouched. All database access goes through the shared Conn, and the
' colours come from progsetting.
Imports ADODB

Partial Public Class Class1

    Public Function Add_Hyresomkostnad() As Boolean
        Dim mymaxdat, str As String
        Dim rs As ADODB.Recordset
        Dim frm As New frmAddHyresomkostnader
        Dim mydat As Date

        mymaxdat = ""

        ' Descending Fromdatum puts the latest period first, so only the first row is read to
        ' decide where a new period may start.
        str = "SELECT * FROM Hyresomkostnader ORDER BY Fromdatum DESC;"
        rs = New ADODB.Recordset
        rs.Open(str, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If Not rs.EOF Then
            mymaxdat = rs.Fields("Tomdatum").Value
            ' If the latest period is open-ended, the new start is limited to the day after its
            ' Fromdatum. Otherwise it is limited to the day after its Tomdatum, so a period ending
            ' on the 31st allows a start on the 1st.
            If mymaxdat = "____-__-__" Then
                mydat = rs.Fields("Fromdatum").Value
                mydat = mydat.AddYears(1)
                mydat = mydat.AddDays(-1)
                mymaxdat = mydat.ToShortDateString
                ' MinDate is set before Value because a DateTimePicker rejects a Value earlier
                ' than its MinDate.
                frm.DateTimePicker1.MinDate = CDate(rs.Fields("Fromdatum").Value).AddDays(1)
                frm.DateTimePicker1.Value = CDate(rs.Fields("Fromdatum").Value).AddDays(1)
            Else
                frm.DateTimePicker1.MinDate = CDate(mymaxdat).AddDays(1)
                frm.DateTimePicker1.Value = CDate(mymaxdat).AddDays(1)
            End If
        Else
            ' With an empty table there is no lower bound, and the picker starts at today.
            mydat = Now
            mymaxdat = mydat.ToShortDateString
            frm.DateTimePicker1.Value = Now
        End If
        rs.Close()
        rs = Nothing
        frm.BackColor = progsetting.col2
        frm.Button1.BackColor = progsetting.col1
        frm.Button2.BackColor = progsetting.col1
        frm.TextBox1.Text = "0"

        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            str = "SELECT * FROM Hyresomkostnader ORDER BY Fromdatum DESC;"
            rs = New ADODB.Recordset
            rs.Open(str, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            ' The new row is added as entered: Belopp is stored as the text box's text, unchecked.
            rs.AddNew()
            rs.Fields("Belopp").Value = frm.TextBox1.Text
            rs.Fields("Fromdatum").Value = frm.DateTimePicker1.Value.ToShortDateString
            ' CheckBox1 means "no end date", stored as the open-ended marker instead of
            ' DateTimePicker2's date.
            If frm.CheckBox1.Checked Then
                rs.Fields("Tomdatum").Value = "____-__-__"
            Else
                rs.Fields("Tomdatum").Value = frm.DateTimePicker2.Value.ToShortDateString
            End If
            rs.Update()
            rs.Close()
            rs = Nothing
            Return True
        Else
            Return False
        End If
    End Function

    Public Function Add_Gemensammaytor() As Boolean
        Dim mymaxdat, str As String
        Dim rs As ADODB.Recordset
        Dim frm As New frmAddHyresomkostnader
        Dim mydat As Date

        mymaxdat = ""

        str = "SELECT * FROM Gemensammaytor ORDER BY Fromdatum DESC;"
        rs = New ADODB.Recordset
        rs.Open(str, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        ' Same limit as for Hyresomkostnader. Here only MinDate is set, and Value is chosen once
        ' the bound is known.
        If Not rs.EOF Then
            mymaxdat = rs.Fields("Tomdatum").Value
            If mymaxdat = "____-__-__" Then
                mydat = rs.Fields("Fromdatum").Value
                mydat = mydat.AddYears(1)
                mydat = mydat.AddDays(-1)
                mymaxdat = mydat.ToShortDateString
                frm.DateTimePicker1.MinDate = CDate(rs.Fields("Fromdatum").Value).AddDays(1)
            Else
                frm.DateTimePicker1.MinDate = CDate(mymaxdat).AddDays(1)
            End If
        End If
        rs.Close()
        rs = Nothing
        frm.Text = "Gemensamma ytor"
        frm.BackColor = progsetting.col2
        frm.Button1.BackColor = progsetting.col1
        frm.Button2.BackColor = progsetting.col1
        frm.TextBox1.Text = "0"
        ' Today is used unless it falls before MinDate, in which case MinDate is used, since a
        ' Value below MinDate would be rejected.
        frm.DateTimePicker1.Value = If(Now < frm.DateTimePicker1.MinDate, frm.DateTimePicker1.MinDate, Now)

        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            str = "SELECT * FROM Gemensammaytor;"
            rs = New ADODB.Recordset
            rs.Open(str, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            rs.AddNew()
            rs.Fields("Belopp").Value = frm.TextBox1.Text
            rs.Fields("Fromdatum").Value = frm.DateTimePicker1.Value.ToShortDateString
            If frm.CheckBox1.Checked Then
                rs.Fields("Tomdatum").Value = "____-__-__"
            Else
                rs.Fields("Tomdatum").Value = frm.DateTimePicker2.Value.ToShortDateString
            End If
            rs.Update()
            rs.Close()
            rs = Nothing
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' id selects the row to edit. A non-empty mindate becomes the earliest allowed start, and an
    ''' empty string leaves the start unbounded.
    ''' </summary>
    Public Function Change_Hyresomkostnad(id As Long, mindate As String) As Boolean
        Dim str As String
        Dim rs As ADODB.Recordset
        Dim frm As New frmAddHyresomkostnader

        frm.BackColor = progsetting.col2
        frm.Button1.BackColor = progsetting.col1
        frm.Button2.BackColor = progsetting.col1
        ' id is a Long, so concatenating it can only add a number to the SQL.
        str = "SELECT * FROM Hyresomkostnader WHERE [Hyresomkostnad-ID] = " & id & ";"
        rs = New ADODB.Recordset
        rs.Open(str, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If Not rs.EOF Then
            frm.TextBox1.Text = rs.Fields("Belopp").Value
            frm.DateTimePicker1.Value = rs.Fields("Fromdatum").Value
            ' mindate is applied after the stored start is loaded. A stored start earlier than the
            ' bound is raised to it by the picker.
            If Not mindate = "" Then
                frm.DateTimePicker1.MinDate = mindate
            End If
            ' An open-ended row ticks CheckBox1 and leaves DateTimePicker2 at its default.
            If rs.Fields("Tomdatum").Value <> "____-__-__" Then
                frm.DateTimePicker2.Value = rs.Fields("Tomdatum").Value
            Else
                frm.CheckBox1.Checked = True
            End If
        Else
            ' A missing row is reported and the method returns False without showing the dialog.
            MsgBox("Hittade inte hyresomkostnaden i databasen.", MsgBoxStyle.Critical, "Fel")
            frm = Nothing
            Return False
        End If
        rs.Close()
        rs = Nothing
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The same row is reopened and its fields overwritten; with no AddNew, Update edits
            ' the row in place.
            str = "SELECT * FROM Hyresomkostnader WHERE [Hyresomkostnad-ID] = " & id & ";"
            rs = New ADODB.Recordset
            rs.Open(str, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            rs.Fields("Belopp").Value = frm.TextBox1.Text
            rs.Fields("Fromdatum").Value = frm.DateTimePicker1.Value.ToShortDateString
            If frm.CheckBox1.Checked Then
                rs.Fields("Tomdatum").Value = "____-__-__"
            Else
                rs.Fields("Tomdatum").Value = frm.DateTimePicker2.Value.ToShortDateString
            End If
            rs.Update()
            rs.Close()
            rs = Nothing
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Works like Change_Hyresomkostnad against Gemensammaytor and its own ID column.
    ''' </summary>
    Public Function Change_Gemensammaytor(id As Long, mindate As String) As Boolean
        Dim str As String
        Dim rs As ADODB.Recordset
        Dim frm As New frmAddHyresomkostnader

        frm.Text = "Ändra belopp för gemensamma ytor"
        frm.BackColor = progsetting.col2
        frm.Button1.BackColor = progsetting.col1
        frm.Button2.BackColor = progsetting.col1
        str = "SELECT * FROM Gemensammaytor WHERE [Gemensammaytor-ID] = " & id & ";"
        rs = New ADODB.Recordset
        rs.Open(str, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If Not rs.EOF Then
            frm.TextBox1.Text = rs.Fields("Belopp").Value
            frm.DateTimePicker1.Value = rs.Fields("Fromdatum").Value
            If Not mindate = "" Then
                frm.DateTimePicker1.MinDate = mindate
            End If
            If rs.Fields("Tomdatum").Value <> "____-__-__" Then
                frm.DateTimePicker2.Value = rs.Fields("Tomdatum").Value
            Else
                frm.CheckBox1.Checked = True
            End If
        Else
            MsgBox("Hittade inte gemensamma ytor i databasen.", MsgBoxStyle.Critical, "Fel")
            frm = Nothing
            Return False
        End If
        rs.Close()
        rs = Nothing
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            str = "SELECT * FROM Gemensammaytor WHERE [Gemensammaytor-ID] = " & id & ";"
            rs = New ADODB.Recordset
            rs.Open(str, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            rs.Fields("Belopp").Value = frm.TextBox1.Text
            rs.Fields("Fromdatum").Value = frm.DateTimePicker1.Value.ToShortDateString
            If frm.CheckBox1.Checked Then
                rs.Fields("Tomdatum").Value = "____-__-__"
            Else
                rs.Fields("Tomdatum").Value = frm.DateTimePicker2.Value.ToShortDateString
            End If
            rs.Update()
            rs.Close()
            rs = Nothing
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Sums the supplements of contract avtid, dat being in yyyy-mm-dd form. moms is only added to
    ''' and never reset, so the caller starts it at zero. When perår is set, each row valid on dat
    ''' counts its full Belopp. Otherwise each row valid within dat's month is prorated by the days
    ''' it covers there.
    ''' </summary>
    Public Function Summeratillägg(avtid As Long, dat As String, perår As Boolean, ByRef moms As Double) As Double
        Dim str As String
        Dim rs As ADODB.Recordset
        Dim mymonth As Integer = 0
        Dim idag As String = ""
        Dim datum As String = ""
        Dim mybelopp As Double = 0
        Dim flagga1 As Boolean = False
        Dim total As Double = 0

        Try
            If perår Then
                ' The first eight characters ("yyyy-mm-") plus "01" give the month's first day.
                ' Adding a month and subtracting a day gives its last day, for example the 30th in
                ' a 30-day month.
                idag = dat.Substring(0, 8) & "01"
                datum = CDate(idag).AddMonths(1).AddDays(-1).ToShortDateString

                str = "SELECT Tillägg.[Avtals-ID], Tillägg.Belopp, Tillägg.Fromdatum, Tillägg.Tomdatum, Tillägg.Engångsbelopp, Tillägg.period, Tillägg.Momssats"
                ' Because yyyy-mm-dd strings sort in date order, these text comparisons select
                ' rows whose period contains dat, including open-ended ones. Quotes in dat are
                ' doubled before being placed in the SQL.
                str = str & " FROM Tillägg WHERE (((Tillägg.[Avtals-ID])=" & avtid & ") AND ((Tillägg.Fromdatum)<='" & dat.Replace("'", "''") & "') AND ((Tillägg.Tomdatum)>='" & dat.Replace("'", "''") & "' Or (Tillägg.Tomdatum)='____-__-__'));"
                rs = New ADODB.Recordset
                rs.Open(str, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                While Not rs.EOF
                    mybelopp = rs.Fields("Belopp").Value
                    ' Momssats is a percentage, so a Belopp of 1000 at 25 adds 250 to moms.
                    If rs.Fields("Momssats").Value > 0 Then
                        moms += mybelopp * (rs.Fields("Momssats").Value / 100)
                    End If
                    total += mybelopp
                    rs.MoveNext()
                End While
                rs.Close()
                rs = Nothing
            Else
                idag = dat.Substring(0, 8) & "01"
                datum = CDate(idag).AddMonths(1).AddDays(-1).ToShortDateString
                str = "SELECT Tillägg.[Avtals-ID], Tillägg.Belopp, Tillägg.Fromdatum, Tillägg.Tomdatum, Tillägg.Engångsbelopp, Tillägg.period, Tillägg.Momssats"
                ' Fromdatum at or before the month's last day, and Tomdatum at or after its first
                ' day or open, selects every row overlapping the month. datum and idag are passed
                ' in the order of the two placeholders.
                str = str & " FROM Tillägg WHERE (((Tillägg.[Avtals-ID])=" & avtid & ") AND ((Tillägg.Fromdatum)<=?) AND ((Tillägg.Tomdatum)>=? Or (Tillägg.Tomdatum)='____-__-__'));"
                rs = ÖppnaRecordset(str, datum, idag)
                While Not rs.EOF()
                    mybelopp = 0
                    flagga1 = False

                    ' The branches classify each row's overlap with the month. The yearly amount
                    ' Belopp/period is scaled by covered days over the month's length, read from
                    ' datum's day part on the assumption that short dates print as yyyy-mm-dd.
                    If ((rs.Fields("Fromdatum").Value >= idag _
                    And rs.Fields("Fromdatum").Value <= datum) _
                    And ((rs.Fields("Tomdatum").Value >= idag _
                    And rs.Fields("Tomdatum").Value <= datum) _
                    And rs.Fields("Tomdatum").Value <> "____-__-__")) Then
                        'Giltighetstiden för tillägget börjar och slutar inom aktuell månad
                        mymonth = DateDiff(DateInterval.Day, rs.Fields("Fromdatum").Value, rs.Fields("Tomdatum").Value) + 1
                        ' Example: a Belopp of 1200 with period 12, valid on days 11 to 20 of a
                        ' 30-day month, gives 10 days and 100 × 10/30 ≈ 33.33.
                        mybelopp = (rs.Fields("Belopp").Value / rs.Fields("period").Value) * (mymonth / Val(datum.ToString.Substring(8, 2)))
                    ElseIf ((rs.Fields("Fromdatum").Value > idag _
                                            And rs.Fields("Fromdatum").Value <= datum) _
                                            And (rs.Fields("Tomdatum").Value > datum Or rs.Fields("Tomdatum").Value = "____-__-__")) Then
                        'Giltighetstiden för tillägget börjar inom aktuell månad och avtalstillägget har fortsatt giltighet efter slutdatum för rapportmånaden
                        mymonth = DateDiff(DateInterval.Day, CDate(rs.Fields("Fromdatum").Value), CDate(datum)) + 1
                        ' Days run from Fromdatum through the month's last day. Because this case
                        ' needs Fromdatum after the first day, a row starting on the first falls
                        ' to a later case.
                        mybelopp = (rs.Fields("Belopp").Value / rs.Fields("period").Value) * (mymonth / Val(datum.ToString.Substring(8, 2)))
                    ElseIf ((rs.Fields("Tomdatum").Value > idag _
                                            And rs.Fields("Tomdatum").Value < datum _
                                            And rs.Fields("Tomdatum").Value <> "____-__-__") _
                                            And rs.Fields("Fromdatum").Value <= idag) Then
                        'Giltighetstiden för tillägget började före aktuell månad och avtalstillägget slutar inom rapportmånaden
                        mymonth = DateDiff(DateInterval.Day, CDate(idag), CDate(rs.Fields("Tomdatum").Value)) + 1
                        ' Days run from the month's first day through Tomdatum, which must end
                        ' strictly inside the month.
                        mybelopp = (rs.Fields("Belopp").Value / rs.Fields("period").Value) * (mymonth / Val(datum.ToString.Substring(8, 2)))
                    ElseIf ((rs.Fields("Tomdatum").Value >= datum Or rs.Fields("Tomdatum").Value = "____-__-__") And rs.Fields("Fromdatum").Value <= idag) Then
                        'Giltighetstiden för avtalstillägget började före rapportmånaden och har fortsatt avtalsgiltighet efter denna
                        mybelopp = rs.Fields("Belopp").Value / rs.Fields("period").Value
                    Else
                        ' Rows matching none of the cases keep mybelopp at 0. The flag also keeps
                        ' them out of the one-off rule below.
                        flagga1 = True
                    End If
                    ' A matched row flagged as a one-off amount counts its whole Belopp, not
                    ' prorated. In the whole-month case it also ignores period.
                    If rs.Fields("Engångsbelopp").Value = -1 And Not flagga1 Then
                        mybelopp = rs.Fields("Belopp").Value
                    End If


                    ' VAT is taken on the amount actually counted for the row, so a prorated row
                    ' adds prorated VAT.
                    If rs.Fields("Momssats").Value > 0 Then
                        moms += mybelopp * (rs.Fields("Momssats").Value / 100)
                    End If

                    total += mybelopp

                    rs.MoveNext()
                End While
                rs.Close()
                rs = Nothing
            End If
            ' Adding 0.5 and truncating rounds a non-negative total to the nearest whole number,
            ' halves up: 33.5 gives 34 and 33.49 gives 33. moms is left unrounded.
            Return Fix(total + 0.5)
        Catch ex As Exception
            ' On any error an open recordset is closed, the message is shown and 0 is returned.
            ' moms keeps whatever was added before the failure.
            If rs IsNot Nothing AndAlso (rs.State And ObjectStateEnum.adStateOpen) <> 0 Then rs.Close()
            MsgBox("Det gick inte att summera avtalets tillägg." & vbNewLine & ex.Message, MsgBoxStyle.Critical, "Fel")
            Return 0
        End Try
    End Function


End Class
