' Loads consumer price index figures from the KPI table through an ADODB connection and uses them
' to compute index-linked and percentage-based rent increases. It also opens modal forms for
' creating, editing and ending index and percentage agreements. The conn and progsettings
' properties must be set first: LäsKPI reads through the connection, and the form methods take
' their colours from the settings and pass the connection on. Every calculation starts by
' reloading the whole KPI table through LäsKPI, which shows its own error box and returns Nothing
' on failure, so each caller checks for Nothing and returns early. Räknauthyran and the yearly
' branch of Räknauttillägg share one threshold algorithm, and Räknauttillägg adds a
' quarter-by-quarter walk.
Imports ADODB
Public Class RentIndexCalculator
    ''' <summary>
    ''' Passed to each form that gets a connection and used by LäsKPI and Tabortindex; this class
    ''' never opens or closes it.
    ''' </summary>
    Private myconn As ADODB.Connection
    Private myprogsettings As cl_skapa.progsettings
    ''' <summary>
    ''' Must be set before any method that reads KPI or opens a form, because LäsKPI and Tabortindex
    ''' query through it and the forms receive it.
    ''' </summary>
    Public Property conn() As ADODB.Connection
        Get
            Return myconn
        End Get
        Set(ByVal v As ADODB.Connection)
            myconn = v
        End Set
    End Property
    ''' <summary>
    ''' Shows the index-entry form in create mode, with ComboBox1 hidden and the base-year control
    ''' shown, and gives the form the existing collection. On OK it returns the form's CurrentKpi,
    ''' and on cancel it returns Nothing.
    ''' </summary>
    Public Function Skapakpital(ByVal kpcoll As cl_skapa.kpicoll) As cl_skapa.kpital
        Dim frm As New frmskapaindex
        frm.Text = "Skapa nytt kpi"
        frm.BackColor = progsettings.col2
        frm.Button1.BackColor = progsettings.col1
        frm.Button2.BackColor = progsettings.col1
        frm.ComboBox1.Visible = False
        frm.kpicoll = kpcoll
        frm.basår.Visible = True
        If frm.ShowDialog = DialogResult.OK Then
            Return frm.CurrentKpi
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Opens the turnover form modally for one contract and hands it the settings, the connection
    ''' and the edit flag; the method returns only after the dialog closes.
    ''' </summary>
    Public Sub VisaOmsättning(ByVal avt As cl_skapa.avtal, Optional ByVal kanändraindex As Boolean = True)
        Dim frm As New frmVisaOmsättning
        frm.progsettings = progsettings
        frm.conn = conn
        frm.avt = avt
        frm.kanändra = kanändraindex
        frm.Panel1.BackColor = progsettings.col2
        frm.Panel2.BackColor = progsettings.col2
        frm.Button1.BackColor = progsettings.col1
        frm.Button2.BackColor = progsettings.col1
        frm.Button3.BackColor = progsettings.col1
        frm.Button4.BackColor = progsettings.col1
        frm.ShowDialog()
        frm = Nothing
    End Sub
    ''' <summary>
    ''' Uses the same dialog as Skapakpital, but preloads it with kp instead of the collection. On
    ''' OK it returns whatever CurrentKpi holds when the form closes, and on cancel it returns
    ''' Nothing.
    ''' </summary>
    Public Function Ändrakpital(ByVal kp As cl_skapa.kpital) As cl_skapa.kpital
        Dim frm As New frmskapaindex
        frm.Text = "Ändra kpi"
        frm.BackColor = progsettings.col2
        frm.Button1.BackColor = progsettings.col1
        frm.Button2.BackColor = progsettings.col1
        frm.ComboBox1.Visible = False
        frm.basår.Visible = True
        frm.CurrentKpi = kp
        If frm.ShowDialog = DialogResult.OK Then
            Return frm.CurrentKpi
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' The form methods read col1 and col2 from this property without testing for Nothing, so it
    ''' must be set before any of them runs. The rent calculations read company from it but fall
    ''' back to two-decimal rounding when it is Nothing.
    ''' </summary>
    Public Property progsettings() As cl_skapa.progsettings
        Get
            Return myprogsettings
        End Get
        Set(ByVal v As cl_skapa.progsettings)
            myprogsettings = v
        End Set
    End Property
    Public Function AngeOmsättningshyra(ByVal bashyra As Double) As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Reads every KPI row, oldest year first, into a new kpicoll with one kpital per year holding
    ''' up to twelve monthly figures. The calculation loops depend on this ORDER BY, because they
    ''' walk the years in ascending order and stop at the first gap or at the end year.
    ''' </summary>
    Public Function LäsKPI() As kpicoll
        Dim sql As String = ""
        Dim rec As Recordset = Nothing
        Dim kpi As kpital
        Dim kpic As New kpicoll

        Try

            sql = "SELECT * FROM KPI ORDER BY År;"
            rec = New Recordset

            rec.Open(sql, myconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            While rec.EOF = False
                kpi = New kpital
                kpi.år = rec.Fields("År").Value
                ' Null columns are skipped, which leaves that month at the kpital default; the
                ' calculations treat a figure of 0 as not yet published and stop there.
                If rec.Fields("Index1").Value IsNot DBNull.Value Then
                    kpi.index1 = rec.Fields("Index1").Value
                End If
                If rec.Fields("Index2").Value IsNot DBNull.Value Then
                    kpi.index2 = rec.Fields("Index2").Value
                End If
                If rec.Fields("Index3").Value IsNot DBNull.Value Then
                    kpi.index3 = rec.Fields("Index3").Value
                End If
                If rec.Fields("Index4").Value IsNot DBNull.Value Then
                    kpi.index4 = rec.Fields("Index4").Value
                End If
                If rec.Fields("Index5").Value IsNot DBNull.Value Then
                    kpi.index5 = rec.Fields("Index5").Value
                End If
                If rec.Fields("Index6").Value IsNot DBNull.Value Then
                    kpi.index6 = rec.Fields("Index6").Value
                End If
                If rec.Fields("Index7").Value IsNot DBNull.Value Then
                    kpi.index7 = rec.Fields("Index7").Value
                End If
                If rec.Fields("Index8").Value IsNot DBNull.Value Then
                    kpi.index8 = rec.Fields("Index8").Value
                End If
                If rec.Fields("Index9").Value IsNot DBNull.Value Then
                    kpi.index9 = rec.Fields("Index9").Value
                End If
                If rec.Fields("Index10").Value IsNot DBNull.Value Then
                    kpi.index10 = rec.Fields("Index10").Value
                End If
                If rec.Fields("Index11").Value IsNot DBNull.Value Then
                    kpi.index11 = rec.Fields("Index11").Value
                End If
                If rec.Fields("Index12").Value IsNot DBNull.Value Then
                    kpi.index12 = rec.Fields("Index12").Value
                End If
                kpic.Add(kpi)

                rec.MoveNext()
            End While
            rec.Close()
            rec = Nothing
            Return kpic
        Catch ex As Exception
            ' State is a bit mask, so the open flag is tested with And; calling Close on a
            ' recordset that never opened would throw again inside the handler.
            If rec IsNot Nothing AndAlso (rec.State And ObjectStateEnum.adStateOpen) <> 0 Then
                rec.Close()
            End If
            Dim nyrad As String = vbCrLf
            ' The error is reported here and turned into Nothing instead of being rethrown, which
            ' is why every caller tests the result for Nothing.
            MsgBox("Kunde inte läsa in kpi-talen." + nyrad + nyrad + ex.Message, MsgBoxStyle.Critical, "Fel")
            Return Nothing

        End Try
    End Function
    ''' <summary>
    ''' Ends the contract's running index. The user picks an end date, and then the open row in
    ''' Indexuppräkning is either deleted or closed with that date. The method returns the closed
    ''' row as an indexuppräkning, or Nothing on cancel, on deletion or when no open row is found.
    ''' </summary>
    Public Function Tabortindex(ByVal avt As cl_skapa.avtal, ByVal from As String) As cl_skapa.indexuppräkning
        Dim frm As New frmTabortindex
        Dim sql As String = ""
        Dim rec As Recordset
        Dim ret As New cl_skapa.indexuppräkning
        ret = Nothing
        frm.conn = myconn
        frm.BackColor = progsettings.col1
        frm.Button1.BackColor = progsettings.col2
        frm.Button2.BackColor = progsettings.col2
        ' The calendar's earliest date is from when it parses as a date, and otherwise the
        ' contract start; a latest date is set only when the contract end is a valid date.
        If IsDate(from) Then
            frm.MonthCalendar1.MinDate = CDate(from)
        Else
            frm.MonthCalendar1.MinDate = CDate(avt.From)
        End If
        If IsDate(avt.Tom) Then
            frm.MonthCalendar1.MaxDate = CDate(avt.Tom)
        End If
        If frm.ShowDialog = DialogResult.OK Then
            'Här skall vi nu plocka just bort det kollade från databasen

            sql = "SELECT * FROM Indexuppräkning WHERE [Avtals-ID] = " & avt.ID & " AND Tom = '____-__-__';"
            ' Selects the contract's rows whose Tom column still equals the literal in the WHERE
            ' clause, compared with = rather than LIKE; only the first such row is handled.
            rec = New Recordset
            rec.Open(sql, myconn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not rec.EOF Then
                ' The row is deleted when the contract starts after today and no from value was
                ' passed. This is a text comparison, so it follows date order only when avt.From
                ' uses the same year-first short date format as the system.
                If avt.From > Date.Now.ToShortDateString.ToString And from = "" Then
                    rec.Delete()
                Else
                    ' Otherwise the row's figures are copied into the result and the chosen date
                    ' is written to Tom, after which the row no longer matches the open-row query.
                    ret = New cl_skapa.indexuppräkning
                    ret.avtal = avt
                    ret.bashyra = rec.Fields("Bashyra").Value
                    ret.basår = rec.Fields("Basår").Value
                    ret.skillnad = rec.Fields("Skillnad").Value
                    ret.procent = rec.Fields("Procent").Value
                    ret.tillår = rec.Fields("Tillårochmånad").Value
                    ret.from = rec.Fields("From").Value
                    ret.tom = frm.MonthCalendar1.SelectionStart.ToShortDateString.ToString
                    rec.Fields("Tom").Value = frm.MonthCalendar1.SelectionStart.ToShortDateString.ToString
                    rec.Update()
                End If
            End If
            rec.Close()
            rec = Nothing
            Return ret
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Opens the index form for free calculation: only Button2 is shown, the rent field starts at 0
    ''' and the first ComboBox3 entry is preselected. The KPI table is read before the form is
    ''' shown, and if that read fails the form is dropped without appearing.
    ''' </summary>
    Public Sub Visaräknare()
        Dim frm As New frmIndex
        frm.conn = myconn

        Dim kp As kpicoll
        ' A stegversion above 1 puts advisory text in Label7 about adding index to the contract as
        ' a separate surcharge.
        If progsettings.stegversion > 1 Then
            frm.Label7.Text = "Index bör läggas upp på avtalet som ett tillägg. " & _
                "Detta för att man lätt skall kunna se vad som är bashyra och vad som är index."
        End If

        ' Fills the threshold list with 0.1 to 4.0 in steps of 0.1. AngeIndex replays this exact
        ' loop to map a stored threshold back to a list position, so all copies of the loop must
        ' stay identical.
        For i As Double = 0.1 To 4.0 Step 0.1
            frm.ComboBox2.Items.Add(i.ToString)
        Next

        frm.prog = progsettings
        frm.BackColor = progsettings.col1
        frm.Button1.BackColor = progsettings.col2
        frm.Button2.BackColor = progsettings.col2
        frm.Button3.BackColor = progsettings.col2
        frm.Button4.BackColor = progsettings.col2
        frm.Button2.Visible = True
        frm.Button3.Visible = False
        frm.Button4.Visible = False
        frm.TextBox1.Text = "0"

        kp = LäsKPI()
        If kp Is Nothing Then
            frm = Nothing
            Exit Sub
        End If
        frm.kpcoll = kp
        frm.ComboBox3.SelectedIndex = 0
        frm.ShowDialog()
        frm = Nothing
    End Sub
    ''' <summary>
    ''' Returns one of three colours chosen by vilken (1, 2 or 3). Each colour is read with
    ''' GetSetting as "r,g,b" text and has a built-in default. Parts are taken by position, extra
    ''' parts are ignored, and CByte throws when a part is above 255 or not numeric.
    ''' </summary>
    Public Function Hämtafärg(ByVal vilken As Integer) As System.Drawing.Color
        Dim col1 As String = ""
        Dim col2 As String = ""
        Dim col3 As String = ""
        Dim s() As String
        Dim r As String = ""
        Dim g As String = ""
        Dim b As String = ""

        col1 = GetSetting("Dalrorio", "färger", "col1", "194,184,124")
        col2 = GetSetting("Dalrorio", "färger", "col2", "224,221,188")
        col3 = GetSetting("Dalrorio", "färger", "col3", "221,182,81")
        s = col1.Split(",")
        Dim loopkpi As Integer = 0
        For Each st As String In s
            If loopkpi = 0 Then r = st
            If loopkpi = 1 Then g = st
            If loopkpi = 2 Then b = st
            loopkpi += 1
        Next
        If vilken = 1 Then
            Return System.Drawing.Color.FromArgb( _
                CByte(r), CByte(g), CByte(b))
        Else
            ' r, g and b are not cleared between colours, so a second colour with only two parts
            ' keeps the first colour's third value. For example, col2 "10,20" gives 10 and 20 plus
            ' col1's blue.
            s = col2.Split(",")
            loopkpi = 0
            For Each st As String In s
                If loopkpi = 0 Then r = st
                If loopkpi = 1 Then g = st
                If loopkpi = 2 Then b = st
                loopkpi += 1
            Next
            If vilken = 2 Then
                Return System.Drawing.Color.FromArgb( _
                    CByte(r), CByte(g), CByte(b))
            Else
                s = col3.Split(",")
                loopkpi = 0
                For Each st As String In s
                    If loopkpi = 0 Then r = st
                    If loopkpi = 1 Then g = st
                    If loopkpi = 2 Then b = st
                    loopkpi += 1
                Next
                If vilken = 3 Then
                    Return System.Drawing.Color.FromArgb( _
                        CByte(r), CByte(g), CByte(b))
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Opens the index form in edit mode for an existing agreement. It clears and refills the list,
    ''' loads KPI first, hands idx to the form, and shows Button3 and Button4 in place of Button2.
    ''' It returns the form's index on OK, and Nothing on cancel or when the KPI read fails.
    ''' </summary>
    Public Function ÄndraIndex(ByVal idx As cl_skapa.indexuppräkning, Optional ByVal kanändraindex As Boolean = True) As cl_skapa.indexuppräkning
        Dim frm As New frmIndex
        Dim kp As kpicoll
        Dim cls As New RentIndexCalculator
        frm.conn = myconn
        frm.ComboBox2.Items.Clear()
        For i As Double = 0.1 To 4.0 Step 0.1
            frm.ComboBox2.Items.Add(i.ToString)
        Next

        kp = LäsKPI()
        If kp Is Nothing Then
            frm = Nothing
            Return Nothing
        End If
        frm.kpcoll = kp

        frm.prog = progsettings
        frm.index = idx
        frm.BackColor = progsettings.col1
        frm.Button1.BackColor = progsettings.col2
        frm.Button2.BackColor = progsettings.col2
        frm.Button3.BackColor = progsettings.col2
        frm.Button4.BackColor = progsettings.col2

        frm.Button2.Visible = False
        frm.Button3.Visible = True
        frm.Button4.Visible = True

        ' Label10 is shown exactly when editing is locked, and the form also receives the flag
        ' itself.
        frm.Label10.Visible = Not kanändraindex
        frm.kanändra = kanändraindex

        If frm.ShowDialog = DialogResult.OK Then
            Return frm.index
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Opens the percentage-uplift form for a contract, either prefilled from the contract's
    ''' existing uplift or with a new one prepared. On OK it returns the form's proc.
    ''' </summary>
    Public Function AngeProcent(ByVal avt As cl_skapa.avtal, Optional ByVal kanändraindex As Boolean = True) As cl_skapa.procuppräkning
        Dim frm As New frmAngeprocent
        frm.BackColor = progsettings.col2
        frm.Button1.BackColor = progsettings.col1
        frm.Button2.BackColor = progsettings.col1
        frm.kanändra = kanändraindex
        frm.Label10.Visible = Not kanändraindex
        If Not avt.procuppr Is Nothing Then 'Vi har redan angivit en procentuppräkning
            frm.MaskedTextBox1.Text = avt.procuppr.basdatum
            frm.TextBox1.Text = avt.procuppr.bashyra
            frm.TextBox2.Text = avt.procuppr.procent
            frm.DateTimePicker1.Value = avt.procuppr.höjdatum
            frm.proc = avt.procuppr
        Else
            ' A new uplift starts with the current year as base, the contract rent as base rent, 0
            ' percent and ID 0. Its creator is the current user's ID, or 0 when there is no user.
            frm.proc = New cl_skapa.procuppräkning
            frm.proc.basdatum = Now.Year.ToString
            frm.proc.bashyra = avt.Hyra
            frm.proc.procent = 0
            frm.proc.ID = 0
            frm.proc.avtal = avt
            frm.proc.skapadnär = Now.ToString
            frm.proc.skapadav = 0
            If Not progsettings.CurrentUser Is Nothing Then
                frm.proc.skapadav = progsettings.CurrentUser.ID
            End If
        End If

        If frm.ShowDialog = DialogResult.OK Then
            Return frm.proc
        Else
            ' On cancel, an ID of 0 marks an uplift that was never stored, so Nothing is returned;
            ' otherwise the contract's existing uplift is returned.
            If frm.proc.ID = 0 Then
                Return Nothing
            Else
                Return avt.procuppr
            End If
        End If
    End Function
    ''' <summary>
    ''' Opens the index form prefilled from the caller's rent, percentage and threshold, and returns
    ''' the form's index on OK. hyra, skillnad and proc are ByRef but are only read here.
    ''' </summary>
    Public Function AngeIndex(ByVal typ As Integer, ByRef hyra As Double, ByRef skillnad As Double, ByRef proc As Double, Optional ByVal kanändraindex As Boolean = True) As cl_skapa.indexuppräkning
        'if klassen kan ändra index. Den kan vi sen inte ändra på vissa
        Dim frm As New frmIndex
        Dim kp As kpicoll
        Dim cls As New RentIndexCalculator
        frm.conn = myconn
        For i As Double = 0.1 To 4.0 Step 0.1
            frm.ComboBox2.Items.Add(i.ToString)
        Next

        frm.prog = progsettings
        frm.BackColor = progsettings.col1
        frm.Button1.BackColor = progsettings.col2
        frm.Button2.BackColor = progsettings.col2
        frm.Button3.BackColor = progsettings.col2
        frm.Button4.BackColor = progsettings.col2

        frm.Button2.Visible = False
        frm.Button3.Visible = True
        frm.Button4.Visible = True

        frm.TextBox1.Text = hyra
        frm.TextBox2.Text = proc
        frm.Label10.Visible = Not kanändraindex
        frm.kanändra = kanändraindex

        ' A threshold above 0 ticks the check box and selects the matching list entry by replaying
        ' the fill loop: loopen counts positions while i repeats the same values. The 0.0001
        ' tolerance absorbs the binary error that builds up from adding 0.1 repeatedly. For
        ' example, skillnad 0.5 matches the fifth value, at position 4. With no match nothing is
        ' selected, but the box stays ticked.
        If skillnad > 0 Then
            Dim loopen As Integer = 0
            For i As Double = 0.1 To 4.0 Step 0.1
                If Math.Abs(i - skillnad) < 0.0001 Then
                    frm.ComboBox2.SelectedIndex = loopen
                    Exit For
                End If
                loopen += 1
            Next
            frm.CheckBox1.Checked = True
            frm.ComboBox2.Enabled = True
        Else
            frm.CheckBox1.Checked = False
            frm.ComboBox2.Enabled = False
        End If

        kp = LäsKPI()
        If kp Is Nothing Then
            frm = Nothing
            Return Nothing
        End If

        frm.kpcoll = kp
        ' typ is used directly as the ComboBox3 position, so it must be a valid index into that
        ' list.
        frm.ComboBox3.SelectedIndex = typ

        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Return frm.index
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Indexes a whole base rent by the yearly figure (index10) from basår onward and returns the
    ''' new rent. The first qualifying year's figure becomes the base. Each later year adds its
    ''' change to diff, and the rent is recomputed from the base figure, with diff cleared, only
    ''' when diff reaches skillnaden or, with fårsänkas, falls by at least that much.
    ''' </summary>
    Public Function Räknauthyran(ByVal basår As String, ByVal bashyra As Double, _
                                 ByVal skillnaden As Double, Optional ByVal tillår As String = "", _
                                 Optional ByVal avrunda As Integer = 0, Optional ByVal fårsänkas As Boolean = False) As Double
        Dim hyra As New Double
        Dim jämförhyra As New Double
        Dim jämförindex As New Double
        Dim påverkandeindex As New Double
        Dim concindex As New Double
        Dim diff As New Double
        Dim senasteår As String = ""
        Dim kpc As kpicoll
        Dim konst100 As Double = 100

        ' With no KPI the function result stays Nothing, which for a Double means 0.
        kpc = Me.LäsKPI
        If kpc Is Nothing Then
            Räknauthyran = Nothing
            Exit Function
        End If
        ' Rounds the base rent half up to whole units, since konst100 / 100 is 1: 10000.4 becomes
        ' 10000 and 10000.5 becomes 10001.
        bashyra = Fix(bashyra * (konst100 / 100) + 0.5)
        hyra = bashyra
        For Each kp As kpital In kpc
            ' Years before basår are skipped; because LäsKPI returns years in ascending order, the
            ' first year that passes supplies the base figure.
            If kp.år >= basår Then
                If kp.index10 = 0 Then
                    'Menar då att den uträknade KPI:n inte finns i systemet//
                    Return hyra
                End If
                ' When an end year is given, the walk stops at the first later year and returns
                ' the rent reached so far.
                If tillår <> "" And kp.år > tillår Then
                    Return hyra
                End If
                senasteår = kp.år
                If jämförhyra = 0 Then
                    jämförhyra = kp.index10
                End If
                påverkandeindex = kp.index10
                ' The first year only records its figure; comparisons start with the second year.
                If jämförindex <> 0 Then

                    diff += påverkandeindex - jämförindex
                    ' Worked example: bashyra 10000, base figure 300, skillnaden 5. A year at 303
                    ' gives diff 3, so nothing changes. A year at 306 gives diff 6, so concindex =
                    ' 6/300 = 0.02, the rent becomes 10200 and diff returns to 0. A later year at
                    ' 312 is again measured from 300, giving 0.04 and 10400.
                    If diff >= skillnaden Or (fårsänkas = True And diff < 0 And diff * -1 >= skillnaden) Then
                        concindex = (påverkandeindex - jämförhyra) / jämförhyra
                        'Detta är en rundning och avrundar denna till två decimaler//
                        'Kan ej avrunda om vi inte redan har kommit någon stans//
                        If avrunda = 1 Then
                            ' With avrunda = 1 the rate is rounded half up, to three decimals when
                            ' the company name in the settings matches one specific value and to
                            ' two decimals otherwise. For example, 0.02345 becomes 0.023 or 0.02.
                            If Not progsettings Is Nothing Then
                                If progsettings.company = "Bostadsbolaget Exempel KB" Then
                                    concindex = Fix(concindex * 1000 + 0.5)
                                    concindex = concindex / 1000
                                Else
                                    concindex = Fix(concindex * 100 + 0.5)
                                    concindex = concindex / 100
                                End If
                            Else
                                concindex = Fix(concindex * 100 + 0.5)
                                concindex = concindex / 100
                            End If
                        End If

                        ' The new rent never goes below bashyra. Without fårsänkas, a result below
                        ' the current rent also leaves the rent unchanged, so the rent can only
                        ' rise.
                        If Fix(bashyra + (bashyra * concindex) + 0.5) < bashyra Then
                            hyra = bashyra
                        ElseIf Fix(bashyra + (bashyra * concindex) + 0.5) < hyra And fårsänkas = False Then
                            hyra = hyra
                        Else
                            hyra = Fix(bashyra + (bashyra * concindex) + 0.5)
                        End If
                        diff = 0
                    End If
                    ' jämförindex always moves to this year's figure, while diff keeps summing the
                    ' year-on-year changes until a step is applied.
                    jämförindex = påverkandeindex
                Else
                    jämförindex = påverkandeindex
                End If
            End If
        Next

        Return hyra
    End Function
    ''' <summary>
    ''' Returns a figure from the first KPI year at or after år: the matching month column for månad
    ''' "1" to "12", or index10 when månad is empty. It returns 0 when the KPI read fails, and also
    ''' 0 (the Double default) when the loop ends without returning.
    ''' </summary>
    Public Function Hämtaindexför(ByVal år As String, Optional ByVal månad As String = "") As Double
        Dim kp As kpicoll

        kp = Me.LäsKPI
        If kp Is Nothing Then
            Return 0
        End If
        For Each kpi As kpital In kp
            If kpi.år >= år Then
                If månad = "" Then
                    Return kpi.index10
                ElseIf månad = "1" Then
                    Return kpi.index1
                ElseIf månad = "2" Then
                    Return kpi.index2
                ElseIf månad = "3" Then
                    Return kpi.index3
                ElseIf månad = "4" Then
                    Return kpi.index4
                ElseIf månad = "5" Then
                    Return kpi.index5
                ElseIf månad = "6" Then
                    Return kpi.index6
                ElseIf månad = "7" Then
                    Return kpi.index7
                ElseIf månad = "8" Then
                    Return kpi.index8
                ElseIf månad = "9" Then
                    Return kpi.index9
                ElseIf månad = "10" Then
                    Return kpi.index10
                ElseIf månad = "11" Then
                    Return kpi.index11
                ElseIf månad = "12" Then
                    Return kpi.index12
                End If
            End If
        Next
    End Function
    ''' <summary>
    ''' Returns only the amount added by compounding procent once per whole year, from the base date
    ''' up to tilldat, which defaults to the raise date. The start date is basdatum followed by
    ''' characters 4 to 9 of höjdatum; for a year-first höjdatum, that is the raise date's month and
    ''' day in the base year.
    ''' </summary>
    Public Function Räknautprocenttillägg(ByVal avt As cl_skapa.avtal, Optional ByVal tilldat As String = "") As Double
        Dim datum As String = avt.procuppr.basdatum & avt.procuppr.höjdatum.Substring(4, 6)
        Dim hyra As Double = avt.procuppr.bashyra
        Dim procent As Double = avt.procuppr.procent
        Dim flagga As Boolean
        Dim dat As Date
        If tilldat = "" Then
            tilldat = avt.procuppr.höjdatum
        End If
        ' Dates are compared as text here and in the loop, so the comparison follows date order
        ' only when both sides use the same year-first format.
        flagga = datum < tilldat
        dat = datum
        dat = dat.AddYears(1)
        ' A step counts only when the next anniversary falls on or before tilldat. Example:
        ' bashyra 10000, procent 2, tilldat exactly two years after the start. The loop runs
        ' twice, giving 10200 and then 10404, and the method returns 404.
        If flagga And dat.ToShortDateString <= tilldat Then
            Do
                hyra = hyra * (1 + (procent / 100))
                dat = datum
                datum = CStr(dat.AddYears(1))
                dat = datum
                dat = dat.AddYears(1)
                ' The loop stops before a year whose next anniversary would pass tilldat, so a
                ' partial year adds nothing.
                If dat.ToShortDateString > tilldat Then
                    Exit Do
                End If
            Loop While datum < tilldat
        End If
        Return hyra - avt.procuppr.bashyra
    End Function
    ''' <summary>
    ''' Returns the index surcharge on the indexed share of an agreement's base rent, up to
    ''' tillåret. Typ 0 runs the yearly threshold walk of Räknauthyran on that share. Any other Typ
    ''' walks each year quarter by quarter through months 1, 4, 7 and 10, repricing at every quarter
    ''' without a threshold.
    ''' </summary>
    Public Function Räknauttillägg(ByVal idx As cl_skapa.indexuppräkning, Optional ByVal tillåret As String = "") As Double

        Dim hyra As Double = 0
        Dim jämförhyra As Double = 0
        Dim jämförindex As Double = 0
        Dim påverkandeindex As Double = 0
        Dim concindex As Double = 0
        Dim diff As Double = 0
        Dim senasteår As String = ""
        Dim skillnaden As Double = 0
        Dim slutmånad As Integer = 0
        Dim kpc As kpicoll = Nothing

        skillnaden = idx.skillnad
        ' LäsKPI already catches its own errors and returns Nothing, so a failed read normally
        ' ends in the 0 return just below.
        Try
            kpc = Me.LäsKPI()
        Catch ex As Exception
            MsgBox("Fel när KPI skulle läsas.", MsgBoxStyle.Critical, "Fel")
        End Try

        Dim idxtillår As String
        If kpc Is Nothing Then
            Räknauttillägg = 0
            Exit Function
        End If

        ' A full date text is cut to its year. For Typ 1, the end month chooses the last quarter
        ' figure to use: months 1–3 map to the previous year plus "X", 4–6 to "1", 7–9 to "4" and
        ' 10–12 to "7". For example, a date in month 5 of year Y gives "Y1". Other types use the
        ' previous year, and texts of five characters or fewer are taken as already in this form.
        If tillåret.Length > 5 Then
            idxtillår = tillåret.Substring(0, 4)
            If idx.Typ = 1 Then
                'Input kan vara över ett år plus tre månader fram i tiden
                slutmånad = CDate(tillåret).Month
                If slutmånad <= 3 Then
                    idxtillår = CStr(CInt(idxtillår) - 1)
                    idxtillår = idxtillår & "X"
                ElseIf slutmånad <= 6 Then
                    idxtillår = idxtillår & "1"
                ElseIf slutmånad <= 9 Then
                    idxtillår = idxtillår & "4"
                ElseIf slutmånad <= 12 Then
                    idxtillår = idxtillår & "7"
                End If
            Else
                idxtillår = CStr(CInt(idxtillår) - 1)
            End If
        Else
            idxtillår = tillåret
        End If
        ' The indexed share is procent of bashyra, rounded half up: 10000 at 30 percent gives
        ' 3000. hyra starts at this share and every return gives hyra minus the share, so the
        ' result is only the increase.
        Dim basindexen As Double = Fix(idx.bashyra * (idx.procent / 100) + 0.5)
        hyra = basindexen
        Try
            Dim kpi As kpital
            ' Typ 0 uses the same algorithm as Räknauthyran, with this agreement's threshold,
            ' rounding and fårsänkas, applied to the share instead of the whole rent.
            If idx.Typ = 0 Then
                'Då menar vi att detta tillägg är "rullanda"
                For Each kpi In kpc
                    If kpi.år >= idx.basår Then
                        If kpi.index10 = 0 Then
                            'Menar då att den uträknade KPI:n inte finns i systemet//
                            Return hyra - basindexen
                        End If
                        If idxtillår <> "" Then
                            If kpi.år > idxtillår Then
                                Return hyra - basindexen
                            End If
                        End If
                        senasteår = kpi.år
                        If jämförhyra = 0 Then
                            jämförhyra = kpi.index10
                        End If
                        påverkandeindex = kpi.index10

                        If jämförindex <> 0 Then
                            diff += påverkandeindex - jämförindex
                            If diff >= skillnaden Or (idx.fårsänkas = True And diff < 0 And diff * -1 >= skillnaden) Then
                                concindex = (påverkandeindex - jämförhyra) / jämförhyra
                                'Detta är en rundning och avrundar denna till två decimaler//
                                'Kan ej avrunda om vi inte redan har kommit någon stans//
                                If idx.avrunda = 1 Then
                                    If Not progsettings Is Nothing Then
                                        If progsettings.company = "Bostadsbolaget Exempel KB" Then
                                            concindex = Fix(concindex * 1000 + 0.5)
                                            concindex = concindex / 1000
                                        Else
                                            concindex = Fix(concindex * 100 + 0.5)
                                            concindex = concindex / 100
                                        End If
                                    Else
                                        concindex = Fix(concindex * 100 + 0.5)
                                        concindex = concindex / 100
                                    End If
                                End If

                                If Fix(basindexen + (basindexen * concindex) + 0.5) < basindexen Then
                                    hyra = basindexen
                                ElseIf Fix(basindexen + (basindexen * concindex) + 0.5) < hyra And idx.fårsänkas = False Then
                                    hyra = hyra
                                Else
                                    hyra = Fix(basindexen + (basindexen * concindex) + 0.5)
                                End If
                                diff = 0
                            End If
                            jämförindex = påverkandeindex
                        Else
                            jämförindex = påverkandeindex
                        End If
                    End If
                Next
                Return hyra - basindexen
            End If
            ' For the quarterly walk, the suffix digit becomes slutmånad, with "X" standing for
            ' 10; it names the last month whose figure is applied in the end year.
            If tillåret.Length <= 5 Then idxtillår = tillåret
            'Här måste vi nu se att slutåret och slutmånaden stöts på//
            If idxtillår.Length = 5 Then
                If idxtillår.Substring(4, 1) = "X" Then
                    slutmånad = 10
                Else
                    slutmånad = CInt(idxtillår.Substring(4, 1))
                End If
            ElseIf idxtillår.Length = 0 Then
                ' An empty end gets a four-character value so that the Substring(0, 4) tests below
                ' work. slutmånad stays 0, so the end tests never match and the walk runs until it
                ' meets a 0 figure or the end of the table.
                idxtillår = "3000"
            End If

            Dim basår As String = idx.basår
            Dim loop1 As Integer
            For Each kpi In kpc
                ' The base year starts at basmånad and later years start at 1; only 1, 4, 7 or 10
                ' select a starting figure in the branches below.
                If kpi.år >= idx.basår Then
                    loop1 = 1
                    If kpi.år > idx.basår Then
                        loop1 = 1
                    ElseIf kpi.år = idx.basår Then
                        loop1 = idx.basmånad
                    End If
                    If loop1 = 1 Then
                        If kpi.index1 = 0 Then
                            'Menar då att den uträknade KPI:n inte finns i systemet//
                            Return hyra - basindexen
                        End If
                        påverkandeindex = kpi.index1
                        If jämförhyra = 0 Then
                            jämförhyra = kpi.index1
                            senasteår = kpi.år
                        End If
                    ElseIf loop1 = 4 Then
                        If kpi.index4 = 0 Or (slutmånad = 1 And idxtillår.Substring(0, 4) = kpi.år) Then
                            'Menar då att den uträknade KPI:n inte finns i systemet//
                            Return hyra - basindexen
                        End If
                        påverkandeindex = kpi.index4
                        If jämförhyra = 0 Then
                            jämförhyra = kpi.index4
                            senasteår = kpi.år
                        End If
                    ElseIf loop1 = 7 Or (slutmånad = 4 And idxtillår.Substring(0, 4) = kpi.år) Then

                        If kpi.index7 = 0 Then
                            'Menar då att den uträknade KPI:n inte finns i systemet//
                            Return hyra - basindexen
                        End If
                        påverkandeindex = kpi.index7
                        If jämförhyra = 0 Then
                            jämförhyra = kpi.index7
                            senasteår = kpi.år
                        End If
                    ElseIf loop1 = 10 Or (slutmånad = 7 And idxtillår.Substring(0, 4) = kpi.år) Then

                        If kpi.index10 = 0 Then
                            'Menar då att den uträknade KPI:n inte finns i systemet//
                            Return hyra - basindexen
                        End If
                        påverkandeindex = kpi.index10
                        If jämförhyra = 0 Then
                            jämförhyra = kpi.index10
                            senasteår = kpi.år
                        End If
                    End If

                    ' Each pass applies the current quarter's figure, then adds 3 to loop1 and
                    ' loads the next quarter's figure, until loop1 passes 10. Example: share 3000,
                    ' base quarter 300, next quarter 303 gives concindex 0.01 and hyra 3030, so 30
                    ' is returned if the walk ends there. Unlike the yearly walk, diff is never
                    ' used as a threshold, rounding is always to two decimals, and a fall in the
                    ' index lowers hyra down to the share.
                    Do
                        If jämförindex <> 0 Then
                            'Här skall vi jämföra oavsett om nya kpi-värdet belastar eller inte//
                            diff += påverkandeindex - jämförindex
                            concindex = (påverkandeindex - jämförhyra) / jämförhyra
                            'Detta är en rundning och avrundar denna till två decimaler//
                            'Kan ej avrunda om vi inte redan har kommit någon stans//
                            If idx.avrunda = 1 Then
                                concindex = Fix(concindex * 100 + 0.5)
                                concindex = concindex / 100
                            End If
                            If Fix(basindexen + (basindexen * concindex) + 0.5) < basindexen Then
                                hyra = basindexen
                            Else
                                hyra = Fix(basindexen + (basindexen * concindex) + 0.5)
                            End If
                            diff = 0
                            jämförindex = påverkandeindex
                            loop1 += 3
                            If loop1 = 4 Then
                                ' In the end year, reaching the quarter after slutmånad returns
                                ' the amount so far, so the figure for slutmånad is the last one
                                ' applied.
                                If kpi.index4 = 0 Or (slutmånad = 1 And idxtillår.Substring(0, 4) = kpi.år) Then
                                    'Menar då att den uträknade KPI:n inte finns i systemet//
                                    Return hyra - basindexen
                                End If
                                påverkandeindex = kpi.index4

                            ElseIf loop1 = 7 Then
                                If kpi.index7 = 0 Or (slutmånad = 4 And idxtillår.Substring(0, 4) = kpi.år) Then
                                    'Menar då att den uträknade KPI:n inte finns i systemet//
                                    Return hyra - basindexen
                                End If
                                påverkandeindex = kpi.index7
                            ElseIf loop1 = 10 Then
                                If kpi.index10 = 0 Or (slutmånad = 7 And idxtillår.Substring(0, 4) = kpi.år) Then
                                    'Menar då att den uträknade KPI:n inte finns i systemet//
                                    Return hyra - basindexen
                                End If
                                påverkandeindex = kpi.index10
                            ElseIf loop1 = 13 Then
                                If slutmånad = 10 And idxtillår.Substring(0, 4) = kpi.år Then
                                    'Menar då att den uträknade KPI:n inte finns i systemet//
                                    Return hyra - basindexen
                                End If
                                påverkandeindex = kpi.index10
                            End If
                        Else
                            ' The very first quarter only becomes the comparison figure, because
                            ' jämförhyra was already set from it above.
                            jämförindex = påverkandeindex
                            loop1 += 3
                            If loop1 = 4 Then
                                If kpi.index4 = 0 Or (slutmånad = 1 And idxtillår.Substring(0, 4) = kpi.år) Then
                                    'Menar då att den uträknade KPI:n inte finns i systemet//
                                    Return hyra - basindexen
                                End If
                                påverkandeindex = kpi.index4
                            ElseIf loop1 = 7 Then
                                If kpi.index7 = 0 Or (slutmånad = 4 And idxtillår.Substring(0, 4) = kpi.år) Then
                                    'Menar då att den uträknade KPI:n inte finns i systemet//
                                    Return hyra - basindexen
                                End If
                                påverkandeindex = kpi.index7
                            ElseIf loop1 = 10 Then
                                If kpi.index10 = 0 Or (slutmånad = 7 And idxtillår.Substring(0, 4) = kpi.år) Then
                                    'Menar då att den uträknade KPI:n inte finns i systemet//
                                    Return hyra - basindexen
                                End If
                                påverkandeindex = kpi.index10
                            End If
                        End If
                    Loop While loop1 <= 10
                End If
            Next
            Return hyra - basindexen
        Catch ex As Exception
            ' On an error the contract ID is shown and the function ends without Return, which
            ' gives 0.
            MsgBox("Fel när KPI skulle beräknas. (" & idx.avtal.ID & ")", MsgBoxStyle.Critical, "Fel")
        End Try
    End Function

End Class
' Callers name this class cyvovel.Class1 and cyvovel.IndexCalculator.
Public Class Class1 : Inherits RentIndexCalculator : End Class
''' <summary>
''' IndexCalculator adds nothing of its own; like Class1, it inherits every member of
''' RentIndexCalculator.
''' </summary>
Public Class IndexCalculator : Inherits RentIndexCalculator : End Class
