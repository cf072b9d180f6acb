' Gathers helper routines for the rest of the program: modal input dialogs, lookups and updates
' through ADODB, and string processing. The dialog helpers create a form and paint it with
' progsetting.col2 as background and progsetting.col1 on its buttons. They prefill it and return
' either the entered value or a fallback when the dialog is not confirmed with OK. The database
' helpers open a recordset on the Conn field or on a passed connection, read or update only the
' first row returned, and close it before returning. progsetting and Conn are shared state that
' must be set up, with the connection open, before these methods run.
Partial Public Class Class1

    ''' <summary>
    ''' The Using block disposes the form after ShowDialog, and the text is read before that
    ''' happens. Any result other than OK returns the input unchanged, so a cancelled edit looks the
    ''' same as an edit that changed nothing.
    ''' </summary>
    Public Function ÄndraText(ByVal txt As String) As String
        Using frmE As New frmEdittext
        frmE.BackColor = progsetting.col2
        frmE.Panel1.BackColor = progsetting.col2
        frmE.Button1.BackColor = progsetting.col1
        frmE.Button2.BackColor = progsetting.col1
        frmE.TextBox1.Text = txt
        If frmE.ShowDialog = Windows.Forms.DialogResult.OK Then
            Return frmE.TextBox1.Text
        Else
            Return txt
        End If
        End Using
    End Function

    ''' <summary>
    ''' Computes a whole-year age from an 11-character string: characters 0-1 give the two-digit
    ''' year, 2-3 the month and character 6 a separator. The age is the current year minus the birth
    ''' year, ignoring month and day. Any other length, a month above 12 or a parse failure yields
    ''' 0.
    ''' </summary>
    Public Function Vilkenålder(ByVal pnr As String) As Integer
        Dim retval As Integer
        Dim s As String = ""
        Try
            If pnr.Trim.Length = 11 Then
                ' This is a string comparison, so "13" through "99" sort above "12" and return 0.
                If pnr.Substring(2, 2) > "12" Then
                    retval = 0
                    GoTo loppslut
                End If
                s = pnr.Substring(6, 1)
                ' A "+" at position 6 forces the 1900s; otherwise only a leading "0" in the year
                ' selects the 2000s. For example, "850312-1234" gives 1985 and "050312-1234" gives
                ' 2005, so the result is Now.Year - 1985 or Now.Year - 2005.
                If s = "+" Then
                    s = "19" & pnr.Substring(0, 2)
                    retval = Now.Year - CInt(s)
                    GoTo loppslut
                ElseIf pnr.Substring(0, 1) = "0" Then
                    s = "20" & pnr.Substring(0, 2)
                    retval = Now.Year - CInt(s)
                    GoTo loppslut
                Else
                    s = "19" & pnr.Substring(0, 2)
                    retval = Now.Year - CInt(s)
                    GoTo loppslut
                End If
            Else
                retval = 0
            End If

        Catch ex As Exception
            ' Reached when pnr is Nothing (Trim throws) or the two year characters are not numeric
            ' (CInt throws).
            retval = 0
        End Try
loppslut:
        Return retval
    End Function


    ''' <summary>
    ''' Shows a date picker titled rubrik with the prompt txt. Empty arguments keep the form's own
    ''' title, clear the label, or leave the picker's limits unchanged. mindate and maxdate are
    ''' converted implicitly when assigned, so they must be parseable date strings. On OK the chosen
    ''' date is returned as a short date string, otherwise an empty string.
    ''' </summary>
    Public Function AngeDatum(ByVal rubrik As String, ByVal txt As String, ByVal mindate As String, ByVal maxdate As String, Optional ByVal defdat As String = "") As String
        Dim frmG As New frmGetdatum
        frmG.BackColor = progsetting.col2
        frmG.Button1.BackColor = progsetting.col1
        frmG.Button2.BackColor = progsetting.col1
        If rubrik <> "" Then frmG.Text = rubrik
        frmG.Label1.Text = ""
        If txt <> "" Then frmG.Label1.Text = txt
        If mindate <> "" Then
            frmG.DateTimePicker1.MinDate = mindate
        End If
        If maxdate <> "" Then
            frmG.DateTimePicker1.MaxDate = maxdate
        End If
        If defdat <> "" Then
            ' defdat is compared as text with MinDate's short date string, so the order is lexical
            ' rather than by date. A default that does not sort above the minimum falls back to
            ' MinDate.
            If defdat > frmG.DateTimePicker1.MinDate.ToShortDateString.ToString Then
                frmG.DateTimePicker1.Value = defdat
            Else
                frmG.DateTimePicker1.Value = frmG.DateTimePicker1.MinDate
            End If
        Else
            ' Without a default, today is used unless the picker's minimum lies after it. In that
            ' case MinDate is used, because assigning a Value below MinDate makes DateTimePicker
            ' throw.
            If Now > CDate(frmG.DateTimePicker1.MinDate.ToShortDateString) Then
                frmG.DateTimePicker1.Value = Now
            Else
                frmG.DateTimePicker1.Value = frmG.DateTimePicker1.MinDate
            End If
        End If
        If frmG.ShowDialog = Windows.Forms.DialogResult.OK Then
            Return frmG.DateTimePicker1.Value.ToShortDateString
        Else
            Return ""
        End If
    End Function


    ''' <summary>
    ''' For each entry in tkn, repeatedly removes one character at the position where the entry is
    ''' found, until the entry no longer occurs. Single-character entries therefore vanish entirely,
    ''' while removing "ab" from "xaby" gives "xby". Any exception, for example tkn being Nothing,
    ''' is swallowed, and txt is returned as far as it was processed.
    ''' </summary>
    Public Function Tabortteckenurtext(ByVal txt As String, ByVal tkn() As String) As String

        Try
            For Each s As String In tkn
                While txt.IndexOf(s) >= 0
                    txt = txt.Remove(txt.IndexOf(s), 1)
                End While
            Next
        Catch ex As Exception
        End Try
        Return txt
    End Function

    Public Function HöjProcAvtal(ByVal avt As avtal) As Boolean
        ' Substring(4, 6) takes characters 4 to 9 of höjdatum, e.g. "-05-01" from "2020-05-01".
        ' These are appended to basdatum to form the starting date of the loop.
        Dim nästahöjning As String = avt.procuppr.basdatum & avt.procuppr.höjdatum.Substring(4, 6)
        Dim h As Double = avt.procuppr.bashyra
        Dim p As Double = avt.procuppr.procent

        If nästahöjning < avt.procuppr.höjdatum Then
            ' Each pass compounds h by p percent and steps the date one year. For example, bashyra
            ' 1000 and procent 3 over two passes give 1000 × 1.03 × 1.03 = 1060.9. The comparison
            ' is on strings, and the CDate result is converted back to a string on assignment.
            While nästahöjning < avt.procuppr.höjdatum
                h = h * (1 + (p / 100))
                nästahöjning = CDate(nästahöjning).AddYears(1)
            End While
        End If


        Return False

    End Function

    ''' <summary>
    ''' Fills a template by replacing placeholders such as [startdatum] or [enhet] with the matching
    ''' field of forb. Each placeholder is replaced at its first occurrence only. The steps run in a
    ''' fixed order on the already substituted text, so a value inserted earlier is searched by the
    ''' later placeholders.
    ''' </summary>
    Public Function Tolkaförbrukningstext(ByVal txt As String, ByVal forb As forbrukning) As String
        Dim index As Integer = 0

        ' The numbers passed to Substring are the placeholder lengths: 12 for [startdatum] and
        ' [startvärde], 11 for [slutdatum] and [slutvärde], 13 for [förbrukning], 7 for [apris]
        ' and [enhet], and 6 for [pris]. Renaming a placeholder requires changing its number as
        ' well.
        If txt.IndexOf("[startdatum]") > -1 Then
            index = txt.IndexOf("[startdatum]")
            ' The index 0 branch gives the same result as the general branch, since the prefix
            ' Substring(0, 0) would be empty.
            If index = 0 Then
                txt = forb.start & txt.Substring(12, txt.Length - 12)
            Else
                txt = txt.Substring(0, index) & forb.start & txt.Substring(index + 12, txt.Length - (index + 12))
            End If
        End If

        If txt.IndexOf("[startvärde]") > -1 Then
            index = txt.IndexOf("[startvärde]")
            If index = 0 Then
                txt = forb.startvärde & txt.Substring(12, txt.Length - 12)
            Else
                txt = txt.Substring(0, index) &
                    forb.startvärde &
                    txt.Substring(index + 12, txt.Length - (index + 12))
            End If
        End If

        If txt.IndexOf("[slutdatum]") > -1 Then
            index = txt.IndexOf("[slutdatum]")
            If index = 0 Then
                txt = forb.slut & txt.Substring(11, txt.Length - 11)
            Else
                txt = txt.Substring(0, index) & forb.slut & txt.Substring(index + 11, txt.Length - (index + 11))
            End If
        End If


        If txt.IndexOf("[slutvärde]") > -1 Then
            index = txt.IndexOf("[slutvärde]")
            If index = 0 Then
                txt = forb.slutvärde & txt.Substring(11, txt.Length - 11)
            Else
                txt = txt.Substring(0, index) & forb.slutvärde &
                       txt.Substring(index + 11, txt.Length - (index + 11))
            End If
        End If

        ' For example, "Förbrukat [förbrukning] [enhet]" with a = 12 and enhet = "kWh" ends as
        ' "Förbrukat 12 kWh".
        If txt.IndexOf("[förbrukning]") > -1 Then
            index = txt.IndexOf("[förbrukning]")
            If index = 0 Then
                txt = forb.a & txt.Substring(13, txt.Length - 13)
            Else
                txt = txt.Substring(0, index) & forb.a &
                txt.Substring(index + 13, txt.Length - (index + 13))
            End If
        End If

        If txt.IndexOf("[apris]") > -1 Then
            index = txt.IndexOf("[apris]")
            If index = 0 Then
                txt = forb.apris & txt.Substring(7, txt.Length - 7)
            Else
                txt = txt.Substring(0, index) & forb.apris &
                txt.Substring(index + 7, txt.Length - (index + 7))
            End If
        End If

        If txt.IndexOf("[pris]") > -1 Then
            index = txt.IndexOf("[pris]")
            If index = 0 Then
                txt = forb.pris & txt.Substring(6, txt.Length - 6)
            Else
                txt = txt.Substring(0, index) & forb.pris &
                txt.Substring(index + 6, txt.Length - (index + 6))
            End If
        End If

        If txt.IndexOf("[enhet]") > -1 Then
            index = txt.IndexOf("[enhet]")
            If index = 0 Then
                txt = forb.enhet & txt.Substring(7, txt.Length - 7)
            Else
                txt = txt.Substring(0, index) & forb.enhet &
                txt.Substring(index + 7, txt.Length - (index + 7))
            End If
        End If

        Return txt

    End Function

    ''' <summary>
    ''' Looks up the KPI row for the year år and returns the column Index1 to Index12 named by
    ''' månad, with 10 as the default. A missing year, or a månad outside 1 to 12, leaves the result
    ''' at 0. Single quotes in år are doubled so the value stays inside the SQL string literal.
    ''' </summary>
    Public Function GetIndexFörÅr(ByVal conn As ADODB.Connection, ByVal år As String,
                                  Optional ByVal månad As Integer = 10) As Double
        Dim index As Double
        Dim sql As String = ""
        Dim RS As ADODB.Recordset = Nothing
        sql = "SELECT * FROM KPI WHERE År = '" & Replace(år, "'", "''") & "';"
        RS = New ADODB.Recordset

        RS.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If RS.EOF = False Then
            If månad = 1 Then
                index = RS.Fields("Index1").Value
            ElseIf månad = 2 Then
                index = RS.Fields("Index2").Value
            ElseIf månad = 3 Then
                index = RS.Fields("Index3").Value
            ElseIf månad = 4 Then
                index = RS.Fields("Index4").Value
            ElseIf månad = 5 Then
                index = RS.Fields("Index5").Value
            ElseIf månad = 6 Then
                index = RS.Fields("Index6").Value
            ElseIf månad = 7 Then
                index = RS.Fields("Index7").Value
            ElseIf månad = 8 Then
                index = RS.Fields("Index8").Value
            ElseIf månad = 9 Then
                index = RS.Fields("Index9").Value
            ElseIf månad = 10 Then
                index = RS.Fields("Index10").Value
            ElseIf månad = 11 Then
                index = RS.Fields("Index11").Value
            ElseIf månad = 12 Then
                index = RS.Fields("Index12").Value
            End If
        Else
            index = 0.0
        End If
        RS.Close()
        RS = Nothing
        Return index
    End Function

    ''' <summary>
    ''' Only the exact values "YJ" and "SST" are spliced into the SQL as the join column, and
    ''' anything else joins on IJ. A typ other than IJ, YJ or SST still runs the query but returns
    ''' Nothing, as does an empty result.
    ''' </summary>
    Public Function GetBokföringskonto(ByVal typ As String) As konto
        Dim sql As String = ""
        Dim retkonto As konto = Nothing
        sql = "SELECT Bokföringskonton.*, Kontoplan.Text, Kontoplan.kst"
        sql = sql + " FROM Bokföringskonton INNER JOIN Kontoplan ON Bokföringskonton." + If(typ = "YJ" Or typ = "SST", typ, "IJ") + " = Kontoplan.Konto;"
        Dim RS As ADODB.Recordset
        RS = New ADODB.Recordset
        RS.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' Only the first row of the join is read. The text and kst come from the Kontoplan row of
        ' the requested account (IJ, YJ or SST).
        If RS.EOF = False Then
            If typ = "IJ" Then
                retkonto = New konto(RS.Fields("IJ").Value, RS.Fields("Text").Value, 0, 0, RS.Fields("kst").Value)
            ElseIf typ = "YJ" Then
                retkonto = New konto(RS.Fields("YJ").Value, RS.Fields("Text").Value, 0, 0, RS.Fields("kst").Value)
            ElseIf typ = "SST" Then
                retkonto = New konto(RS.Fields("SST").Value, RS.Fields("Text").Value, 0, 0, RS.Fields("kst").Value)
            End If
        End If
        RS.Close()
        RS = Nothing
        Return retkonto

    End Function

    ''' <summary>
    ''' Shows the journal settings dialog preset from Settings.BrfJournalval, then stores the
    ''' choice. Null, 0 and 1 preselect RadioButton1, 2 preselects RadioButton2, and other values
    ''' leave the form's default. On OK, 1 or 2 is written to the first Settings row and returned. A
    ''' cancel, or a Settings table without rows, returns 0 and writes nothing.
    ''' </summary>
    Public Function VisaInreJYttreJ() As Integer
        Dim frmJ As New frmjournalinst
        Dim retint As Integer
        Dim sql As String = ""
        frmJ.progsetting = progsetting
        frmJ.conn = Conn
        sql = "SELECT BrfJournalval FROM Settings;"


        Dim RS As New ADODB.Recordset
        RS.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If RS.EOF = False Then
            If RS.Fields("BrfJournalval").Value Is System.DBNull.Value Then
                frmJ.RadioButton1.Checked = True
            Else
                If RS.Fields("BrfJournalval").Value = 1 Or RS.Fields("BrfJournalval").Value = 0 Then
                    frmJ.RadioButton1.Checked = True
                ElseIf RS.Fields("BrfJournalval").Value = 2 Then
                    frmJ.RadioButton2.Checked = True
                End If

            End If
        End If
        RS.Close()
        RS = Nothing
        retint = 0
        frmJ.Visaägare(True)
        ' The first recordset was closed before ShowDialog, so a new one is opened to write the
        ' choice.
        If frmJ.ShowDialog = Windows.Forms.DialogResult.OK Then
            sql = "SELECT BrfJournalval FROM Settings;"
            RS = New ADODB.Recordset
            RS.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If RS.EOF = False Then
                If frmJ.RadioButton1.Checked = True Then
                    RS.Fields("BrfJournalval").Value = 1
                    retint = 1
                Else
                    RS.Fields("BrfJournalval").Value = 2
                    retint = 2
                End If
                RS.Update()
            End If
            RS.Close()
            RS = Nothing
        End If
        frmJ = Nothing

        Return retint
    End Function

    ''' <summary>
    ''' Same flow as VisaInreJYttreJ, but on Settings.DepJournalval, with a changed title and list
    ''' and with Visaägare(False).
    ''' </summary>
    Public Function VisaDepJ() As Integer
        Dim frmJ As New frmjournalinst
        Dim retint As Integer
        Dim sql As String = ""
        frmJ.Text = "Journal inställningar deposition"
        frmJ.progsetting = progsetting
        ' The third column is removed before the second is renamed. The list therefore needs at
        ' least three columns, and the removal leaves index 1 where it was.
        frmJ.ListView1.Columns.Remove(frmJ.ListView1.Columns(2))
        frmJ.ListView1.Columns(1).Text = "Depo. journalnr"
        frmJ.conn = Conn
        sql = "SELECT DepJournalval FROM Settings;"

        Dim RS As New ADODB.Recordset
        RS.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If RS.EOF = False Then
            If RS.Fields("DepJournalval").Value Is System.DBNull.Value Then
                frmJ.RadioButton1.Checked = True
            Else
                If RS.Fields("DepJournalval").Value = 1 Or RS.Fields("DepJournalval").Value = 0 Then
                    frmJ.RadioButton1.Checked = True
                ElseIf RS.Fields("DepJournalval").Value = 2 Then
                    frmJ.RadioButton2.Checked = True
                End If

            End If
        End If
        RS.Close()
        RS = Nothing
        retint = 0
        frmJ.Visaägare(False)
        If frmJ.ShowDialog = Windows.Forms.DialogResult.OK Then
            sql = "SELECT DepJournalval FROM Settings;"
            RS = New ADODB.Recordset
            RS.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If RS.EOF = False Then
                If frmJ.RadioButton1.Checked = True Then
                    RS.Fields("DepJournalval").Value = 1
                    retint = 1
                Else
                    RS.Fields("DepJournalval").Value = 2
                    retint = 2
                End If
                RS.Update()
            End If
            RS.Close()
            RS = Nothing
        End If
        frmJ = Nothing

        Return retint
    End Function

    ''' <summary>
    ''' Asks for a share value and passes maxandel to the form. A negative maxandel omits the max
    ''' hint, while maxandel 0.5 gives the label "Ägarandel: (max 0.5)". On OK the entered text goes
    ''' through CDbl; a cancel returns 0.0, the same as an entered zero.
    ''' </summary>
    Public Function Angeandelstal(ByVal maxandel As Double, Optional ByVal rub As String = "Ange ägarandel", Optional txt As String = "Ägarandel:", Optional ByVal oldval As Double = 0.0) As Double
        Dim frmA As New frmAngeandel
        frmA.BackColor = progsetting.col2
        frmA.Button1.BackColor = progsetting.col1
        frmA.Button2.BackColor = progsetting.col1
        frmA.Text = rub
        frmA.maxandel = maxandel
        frmA.TextBox1.Text = oldval
        If maxandel >= 0 Then
            frmA.Label1.Text = txt & " (" & "max " & maxandel & ")"
        Else
            frmA.Label1.Text = txt
        End If
        If frmA.ShowDialog = DialogResult.OK Then
            Return CDbl(frmA.TextBox1.Text.Trim)
        Else
            Return 0.0
        End If


    End Function

    ''' <summary>
    ''' Reuses frmAngeandel for a unit price without setting maxandel. A cancel returns -111111
    ''' instead of 0, so it differs from a confirmed zero price.
    ''' </summary>
    Public Function AngeApris(Optional ByVal rub As String = "Ange á pris", Optional txt As String = "á pris:") As Double
        Dim frmA As New frmAngeandel
        Dim retdub As Double = 0.0
        frmA.Text = rub
        frmA.Label1.Text = txt
        frmA.BackColor = progsetting.col2
        frmA.Button1.BackColor = progsetting.col1
        frmA.Button2.BackColor = progsetting.col1
        frmA.TextBox1.Text = "0"
        If frmA.ShowDialog = DialogResult.OK Then
            Return CDbl(frmA.TextBox1.Text.Trim)
        Else
            Return -111111
        End If

    End Function

    ''' <summary>
    ''' After the description dialog is confirmed, picks the first free name among brevmall1.rtf,
    ''' brevmall2.rtf and so on in the Mallar folder under progsetting.databaspath, which therefore
    ''' must end with a path separator. The rtf content is written there before brevm.Save runs. The
    ''' saved brevmall is returned, or Nothing on cancel or a failed Save.
    ''' </summary>
    Public Function Add_brevmall(ByVal rtf As RichTextBox) As Object
        Dim frmadd As New frmAddbrevmall
        Dim brevm As New brevmall
        Dim i As Integer = 1
        frmadd.BackColor = progsetting.col2
        frmadd.Button1.BackColor = progsetting.col1
        frmadd.Button2.BackColor = progsetting.col1
        If frmadd.ShowDialog = Windows.Forms.DialogResult.OK Then
            brevm.beskrivning = frmadd.TextBox1.Text.Trim
            brevm.filnamn = "brevmall" & i & ".rtf"

            While System.IO.File.Exists(progsetting.databaspath & "Mallar\" & brevm.filnamn) = True
                i = i + 1
                brevm.filnamn = "brevmall" & i & ".rtf"
            End While
            brevm.path = progsetting.databaspath & "Mallar\" & brevm.filnamn
            rtf.SaveFile(brevm.path)
            brevm.skapadav = 0
            ' skapadav stays 0 when no current user is set.
            If progsetting.CurrentUser IsNot Nothing Then
                brevm.skapadav = progsetting.CurrentUser.ID
            End If
            brevm.skapadnär = Date.Now.ToShortDateString & " " & Now.ToShortTimeString
            brevm.id = 0
            brevm.låstav = 0
            If brevm.Save(Conn) = True Then
                Return brevm
            Else
                Return Nothing
            End If

        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Registers an existing file as a template. The text after the last backslash of fil becomes
    ''' the file name. A file outside the Mallar folder, compared case-insensitively, is copied into
    ''' it, while a file already there is used in place.
    ''' </summary>
    Public Function Get_brevmall(ByVal fil As String) As brevmall
        Dim frmadd As New frmAddbrevmall
        Dim brevm As New brevmall
        Dim i As Integer = 1
        Dim filen() As String = fil.Split("\")
        Dim filnamn As String = ""
        frmadd.BackColor = progsetting.col2
        frmadd.Button1.BackColor = progsetting.col1
        frmadd.Button2.BackColor = progsetting.col1
        If frmadd.ShowDialog = Windows.Forms.DialogResult.OK Then
            brevm.beskrivning = frmadd.TextBox1.Text.Trim
            For Each s As String In filen
                filnamn = s
                brevm.filnamn = s
            Next
            If fil.ToUpper <> (progsetting.databaspath & "Mallar\" & filnamn).ToUpper Then
                ' On a name clash the counter is appended to the current name on each pass, so
                ' "a.rtf" becomes "a.rtf2.rtf", then "a.rtf2.rtf3.rtf".
                While System.IO.File.Exists(progsetting.databaspath & "Mallar\" & filnamn) = True
                    i = i + 1
                    filnamn = filnamn & i & ".rtf"
                End While
                System.IO.File.Copy(fil, progsetting.databaspath & "Mallar\" & filnamn)
                brevm.filnamn = filnamn
            End If
            brevm.path = progsetting.databaspath & "Mallar\" & filnamn
            brevm.skapadav = 0
            If progsetting.CurrentUser IsNot Nothing Then
                brevm.skapadav = progsetting.CurrentUser.ID
            End If
            brevm.skapadnär = System.DateTime.Now
            brevm.id = 0
            brevm.låstav = 0
            If brevm.Save(Conn) = True Then
                Return brevm
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function

End Class
