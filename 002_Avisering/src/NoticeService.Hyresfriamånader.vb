' Runs two modal settings dialogs against the shared ADODB DbConnection. Visahyresfriamånader
' fills a rent-free form from the agreement's existing hyresfri entries and its latest notice end
' date. It then turns the months ticked in that form into a Collection with one hyresfri per
' month, and the dialog result decides how the entries are built. ShowJournalMode preselects a
' journal option from Settings.Journalval, shows its form, and on OK writes the choice back and
' returns it.
Imports System.Runtime.InteropServices
Imports ADODB
Imports adint
Partial Public Class NoticeService
    ''' <summary>
    ''' Returns entries with from/tom dates, a single "SLUT" entry when no month is chosen or on
    ''' Abort, and Nothing for any other dialog result, so callers must handle all three shapes.
    ''' </summary>
    Public Function Visahyresfriamånader(avt As cl_skapa.avtal) As Collection
        Dim frm = New frmHyresfri
        Dim hfper() As String
        Dim period As String
        Dim SQL As String = ""
        ' notyet stays True while the form's controls are prefilled and is set False just before
        ' BeräknaSA runs.
        frm.notyet = True
        frm.avt = avt
        frm.conn = DbConnection
        If avt.hyresfri IsNot Nothing Then
            frm.hfcoll = avt.hyresfri
            'här visar vi den sista avin
            Dim från As String = ""
            ' Grouping on agreement and Backad and keeping only Backad = 0 makes MaxförFrom the
            ' latest Tom among this agreement's notices not marked Backad; avt.ID is concatenated
            ' straight into the SQL.
            SQL = "SELECT Avier.[Avtals-ID], Max(Avier.Tom) AS MaxförFrom, Avier.Backad"
            SQL = SQL & " FROM Avier GROUP BY Avier.[Avtals-ID], Avier.Backad"
            SQL = SQL & " HAVING (((Avier.[Avtals-ID])=" & avt.ID & ") AND ((Avier.Backad)=0));"
            Dim RSc As Recordset
            RSc = New Recordset
            RSc.Open(SQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If RSc.EOF = False Then
                If Not RSc.Fields("MaxförFrom").Value Is System.DBNull.Value Then
                    If IsDate(RSc.Fields("MaxförFrom").Value) = True Then
                        från = RSc.Fields("MaxförFrom").Value
                    End If
                End If
            End If
            RSc.Close()
            ' The form date is the day after the latest Tom, so a Tom on the last day of a month
            ' yields the first of the next month; with no notice or no valid date the form gets an
            ' empty string.
            If från <> "" Then
                Dim d1 = CDate(från)
                d1 = d1.AddDays(1)
                från = d1.ToShortDateString.ToString

                frm.datum = från
            Else
                frm.datum = ""
            End If


            ' Each stored entry ticks its month box, accepting both "1" and "01" forms; gratis and
            ' återkommande are overwritten per entry, so the last entry decides them, and
            ' BeräknaSA runs once per entry.
            For Each hf As hyresfri In avt.hyresfri
                If hf.period = "1" Or hf.period = "01" Then frm.M1.Checked = True
                If hf.period = "2" Or hf.period = "02" Then frm.M2.Checked = True
                If hf.period = "3" Or hf.period = "03" Then frm.M3.Checked = True
                If hf.period = "4" Or hf.period = "04" Then frm.M4.Checked = True
                If hf.period = "5" Or hf.period = "05" Then frm.M5.Checked = True
                If hf.period = "6" Or hf.period = "06" Then frm.M6.Checked = True
                If hf.period = "7" Or hf.period = "07" Then frm.M7.Checked = True
                If hf.period = "8" Or hf.period = "08" Then frm.M8.Checked = True
                If hf.period = "9" Or hf.period = "09" Then frm.M9.Checked = True
                If hf.period = "10" Or hf.period = "10" Then frm.M10.Checked = True
                If hf.period = "11" Or hf.period = "11" Then frm.M11.Checked = True
                If hf.period = "12" Or hf.period = "12" Then frm.M12.Checked = True
                If hf.gratis = True Then
                    frm.RadioButton1.Checked = True
                Else
                    frm.RadioButton2.Checked = True
                End If
                frm.CheckBox1.Checked = hf.återkommande
                If frm.CheckBox1.Checked = True Then frm.Button3.Enabled = True
                frm.notyet = False
                frm.BeräknaSA()
            Next
        Else
            ' With no stored entries the form defaults to not free, recurring ticked and Button3
            ' disabled.
            frm.hfcoll = Nothing

            frm.RadioButton2.Checked = True
            frm.Label2.Enabled = True
            frm.Label3.Enabled = True
            frm.Label4.Enabled = True
            frm.Label5.Enabled = True
            frm.CheckBox1.Checked = True
            frm.Button3.Enabled = False
            frm.notyet = False
        End If
        ' ShowDialog returns a DialogResult, which is compared with MsgBoxResult members; Ok,
        ' Retry and Abort share the same numeric values in both enums.
        Dim result As MsgBoxResult = frm.ShowDialog()
        If (result = MsgBoxResult.Ok) Then
            Dim hf1 = New hyresfri
            Dim hfcoll1 = New Collection
            period = ""
            ' Months are appended in calendar order with a trailing comma, e.g. M3 and M11 give
            ' "3,11," which is trimmed to "3,11" below.
            If frm.M1.Checked = True Then period = "1,"
            If frm.M2.Checked = True Then period = period & "2,"
            If frm.M3.Checked = True Then period = period & "3,"
            If frm.M4.Checked = True Then period = period & "4,"
            If frm.M5.Checked = True Then period = period & "5,"
            If frm.M6.Checked = True Then period = period & "6,"
            If frm.M7.Checked = True Then period = period & "7,"
            If frm.M8.Checked = True Then period = period & "8,"
            If frm.M9.Checked = True Then period = period & "9,"
            If frm.M10.Checked = True Then period = period & "10,"
            If frm.M11.Checked = True Then period = period & "11,"
            If frm.M12.Checked = True Then period = period & "12,"
            ' No month ticked produces the same lone "SLUT" marker that Abort returns.
            If period = "" Then
                hf1.period = "SLUT"
                hfcoll1.Add(hf1)
                Return hfcoll1
            End If
            period = period.Substring(0, period.Length - 1)
            hfper = period.Split(",")
            For Each p In hfper
                hf1 = New hyresfri
                ' A month later than the current one is placed in this year, otherwise next year;
                ' in month 5, p = 7 gives this year's July, while p = 5 or p = 3 gives next year.
                Select Case CInt(p)
                    Case Is > Date.Now.Month
                        ' The month is not zero-padded, e.g. "-7-01", and relies on CDate parsing
                        ' it.
                        hf1.from = Date.Now.Year & "-" & p & "-01"
                    Case Else
                        hf1.from = Date.Now.Year + 1 & "-" & p & "-01"
                End Select

                ' Adding a month and stepping back a day gives the last day of that month, e.g. a
                ' February start yields the 28th or 29th; tom is stored as a short date in the
                ' current culture.
                hf1.tom = CDate(hf1.from).AddMonths(1).AddDays(-1).ToShortDateString.ToString
                hf1.avtal = avt
                ' Any failure converting Label4.Tag to belopp is swallowed, leaving belopp at its
                ' default.
                Try
                    hf1.belopp = frm.Label4.Tag
                Catch ex As Exception

                End Try

                hf1.period = p
                hf1.återkommande = frm.CheckBox1.Checked
                hf1.gratis = False
                If frm.RadioButton1.Checked Then hf1.gratis = True
                hfcoll1.Add(hf1)
            Next
            Return hfcoll1


        ElseIf (result = MsgBoxResult.Retry) Then
            ' Retry builds the same entries as Ok, but forces återkommande to 0 instead of reading
            ' CheckBox1.
            Dim hf1 = New hyresfri
            Dim hfcoll1 = New Collection
            period = ""
            If frm.M1.Checked = True Then period = "1,"
            If frm.M2.Checked = True Then period = period & "2,"
            If frm.M3.Checked = True Then period = period & "3,"
            If frm.M4.Checked = True Then period = period & "4,"
            If frm.M5.Checked = True Then period = period & "5,"
            If frm.M6.Checked = True Then period = period & "6,"
            If frm.M7.Checked = True Then period = period & "7,"
            If frm.M8.Checked = True Then period = period & "8,"
            If frm.M9.Checked = True Then period = period & "9,"
            If frm.M10.Checked = True Then period = period & "10,"
            If frm.M11.Checked = True Then period = period & "11,"
            If frm.M12.Checked = True Then period = period & "12,"
            If period = "" Then
                hf1.period = "SLUT"
                hfcoll1.Add(hf1)
                Return hfcoll1
            End If
            period = period.Substring(0, period.Length - 1)
            hfper = period.Split(",")
            For Each p In hfper
                hf1 = New hyresfri
                Select Case CInt(p)
                    Case Is > Date.Now.Month
                        hf1.from = Date.Now.Year & "-" & p & "-01"
                    Case Else
                        hf1.from = Date.Now.Year + 1 & "-" & p & "-01"
                End Select

                hf1.tom = CDate(hf1.from).AddMonths(1).AddDays(-1).ToShortDateString.ToString
                hf1.avtal = avt
                Try
                    hf1.belopp = frm.Label4.Tag
                Catch ex As Exception

                End Try

                hf1.period = p
                hf1.återkommande = 0
                hf1.gratis = False
                If frm.RadioButton1.Checked Then hf1.gratis = True
                hfcoll1.Add(hf1)
            Next
            Return hfcoll1
        ElseIf (result = MsgBoxResult.Abort) Then
            ' Abort yields only the "SLUT" marker, without reading the month boxes.
            Dim hf1 = New hyresfri
            Dim hfcoll1 = New Collection
            hf1.period = "SLUT"
            hfcoll1.Add(hf1)
            Return hfcoll1
        Else
            ' Cancel or any other result returns Nothing rather than an empty collection.
            Return Nothing
        End If

    End Function
    Public Function ShowJournalMode() As Integer
        Dim frm As New frmjournalinst
        Dim resultat As Integer
        Dim SQL As String = ""
        frm.progsetting = progsetting
        frm.conn = DbConnection
        SQL = "SELECT Journalval FROM Settings;"
        Dim RSs As New Recordset
        RSs.Open(SQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If RSs.EOF = False Then
            If Not RSs.Fields("Journalval").Value Is System.DBNull.Value Then
                ' Journalval 0 or 1 selects RadioButton1, 2 selects RadioButton2, and a null
                ' selects RadioButton1; other values or an empty Settings table leave the designer
                ' defaults.
                If RSs.Fields("Journalval").Value = 1 Or RSs.Fields("Journalval").Value = 0 Then
                    frm.RadioButton1.Checked = True
                ElseIf RSs.Fields("Journalval").Value = 2 Then
                    frm.RadioButton2.Checked = True
                End If
            Else
                frm.RadioButton1.Checked = True
            End If

        End If
        RSs.Close()
        RSs = Nothing
        ' resultat stays 0 unless the user confirms with OK and a Settings row exists to update.
        resultat = 0
        frm.Visaägare()
        If (frm.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            ' Settings is reopened so the choice can be written back; only the first row is
            ' updated, and RadioButton1 maps to 1 while any other state maps to 2.
            SQL = "SELECT Journalval FROM Settings;"
            RSs = New Recordset
            RSs.Open(SQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If RSs.EOF = False Then
                If frm.RadioButton1.Checked = True Then
                    RSs.Fields("Journalval").Value = 1
                    resultat = 1
                Else
                    RSs.Fields("Journalval").Value = 2
                    resultat = 2
                End If
                RSs.Update()
            End If
            RSs.Close()
            RSs = Nothing
        End If
        frm = Nothing
        Return resultat
    End Function
End Class
