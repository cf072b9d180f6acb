' Computes indexed rent from a collection of consumer price index rows, either once a year from
' the October figure or once a quarter, and shows each period's index and resulting rent in a
' list. The caller assigns kpcoll first, because choosing a calculation type in ComboBox3 fills
' ComboBox1 from that collection through VisaKPI. Button1_Click builds the table from the base
' period, base rent and percentage. Button3_Click writes the chosen settings back into the index
' object and closes the form. Assigning index does the reverse: it fills the controls and then
' runs Button1_Click so the table is shown at once.
Imports ADODB
Public Class frmIndex
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Button1_Click treats the first row at or after the base year as the base period and measures
    ''' every later increase from it, so rows are expected in ascending year order.
    ''' </summary>
    Private mykpicoll As kpicoll
    Private myconn As ADODB.Connection
    Public Property conn() As ADODB.Connection
        Get
            Return myconn
        End Get
        Set(ByVal Value As ADODB.Connection)
            myconn = Value
        End Set
    End Property
   
    Public prog As progsettings
    ''' <summary>
    ''' False locks the index base and period, for contracts whose index clause may not be changed.
    ''' </summary>
    Public Property kanändra() As Boolean
        Get
            Return ComboBox1.Enabled
        End Get
        Set(ByVal Value As Boolean)
            ' Both combos are switched together, but the getter reads only ComboBox1, so it
            ' reports the last value set only while nothing else changes ComboBox1.Enabled.
            ComboBox1.Enabled = Value
            ComboBox3.Enabled = Value
        End Set
    End Property

    Public Property kpcoll() As kpicoll
        Get
            Return mykpicoll
        End Get
        Set(ByVal Value As kpicoll)
            mykpicoll = Value
        End Set
    End Property
    ''' <summary>
    ''' With typ 0 each year's row object goes into the combo as is. Otherwise four strings are
    ''' added per year, in the form "year Month, value", in the order Jan, April, Juli, Okt.
    ''' Button1_Click, Button3_Click and the index setter parse these strings: the first four
    ''' characters are the year, and the month name comes after position 0.
    ''' </summary>
    Public Sub VisaKPI(ByVal typ As Integer)
        ComboBox1.Items.Clear()
        Dim akpi As kpital
        For Each akpi In mykpicoll
            If typ = 0 Then
                ComboBox1.Items.Add(akpi)
            Else
                ComboBox1.Items.Add(akpi.år & " Jan, " & akpi.index1)
                ComboBox1.Items.Add(akpi.år & " April, " & akpi.index4)
                ComboBox1.Items.Add(akpi.år & " Juli, " & akpi.index7)
                ComboBox1.Items.Add(akpi.år & " Okt, " & akpi.index10)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Both Button1 (calculate) and Button3 (save) are enabled only when a base period and a
    ''' calculation type are selected and neither text box is blank. Any one failing check disables
    ''' both buttons.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        If ComboBox1.SelectedItem Is Nothing Then
            Button1.Enabled = False
            Button3.Enabled = False
            Exit Sub
        End If
        If ComboBox3.SelectedItem Is Nothing Then
            Button1.Enabled = False
            Button3.Enabled = False
            Exit Sub
        End If
        If TextBox1.Text.Trim = "" Then
            Button1.Enabled = False
            Button3.Enabled = False
            Exit Sub
        End If
        If TextBox2.Text.Trim = "" Then
            Button1.Enabled = False
            Button3.Enabled = False
            Exit Sub
        End If
        Button3.Enabled = True
        Button1.Enabled = True
    End Sub

    ''' <summary>
    ''' Closes without writing to index, so the object the caller holds keeps its earlier values.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Builds the rent table. omräknat is the indexed part of the base rent. förraindex is the base
    ''' period's index, and nuvarandeindex is the latest computed rent. Each row's rent is omräknat
    ''' scaled by the index's growth since the base period. The first missing index value (zero)
    ''' stops the table with a "Saknas" row.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim korigerat, förraindex, förrakomp0, kompensation, minkomp, förrakomp, nuvarandeindex, korrigeringsfaktor, omräknat, summa, totalt As Double
        Dim item1 As ListViewItem = Nothing

        Dim sistaårmedindex As String = ""
        Dim komp As Integer
        Dim mellanseom As String = vbNewLine
        Dim procent, ökning As Double
        Dim index, mellanindex As Integer
        Dim basår As String = ""
        ' Clears the list and labels first, so an early exit leaves only the rows produced in this
        ' run.
        ListView1.Items.Clear()
        Label5.Text = ""
        Label6.Text = ""
        ' 0 selects yearly October indexing. 1 selects quarterly indexing, with the base month
        ' taken from the chosen string.
        index = ComboBox3.SelectedIndex
        Try
            ' A text that cannot be converted shows an error and resets the field to 100, so the
            ' whole base rent is indexed on the next try.
            procent = CDbl(TextBox2.Text.Trim)
            Button3.Enabled = True
        Catch e2 As Exception
            MsgBox("Fel procentsats (0 - 100%)", MsgBoxStyle.Critical, "Fel")
            TextBox2.Text = "100"
            Button3.Enabled = False
            Exit Sub
        End Try
        Try
            ' The string is converted implicitly to Double. Text that is not numeric throws and is
            ' caught here.
            omräknat = TextBox1.Text.Trim
            Button3.Enabled = True
        Catch e2 As Exception
            MsgBox("Fel bashyra", MsgBoxStyle.Critical, "Fel")
            Button3.Enabled = False
            Exit Sub
        End Try
        ' Only the percentage share of the base rent is indexed, rounded half up to whole kronor.
        ' For example, a base rent of 10000 at 75 gives Fix(7500 + 0.5) = 7500.
        omräknat = Fix(omräknat * (CDbl(TextBox2.Text) / 100) + 0.5)
        ' The running rent starts at the unindexed amount, so an early exit reports an increase of
        ' 0.
        nuvarandeindex = omräknat
        korrigeringsfaktor = 0
        If CheckBox1.Checked = True Then
            korrigeringsfaktor = CDbl(ComboBox2.SelectedItem)
        End If
        ' In a quarterly string such as "YYYY April, value", the year fills positions 0 to 3. The
        ' month name is therefore tested with IndexOf > 0, and mellanindex becomes 1, 4, 7 or 10.
        If index = 1 Then
            basår = CStr(ComboBox1.SelectedItem).Substring(0, 4)
            If CStr(ComboBox1.SelectedItem).IndexOf("Jan") > 0 Then
                mellanindex = 1
            ElseIf CStr(ComboBox1.SelectedItem).IndexOf("April") > 0 Then
                mellanindex = 4
            ElseIf CStr(ComboBox1.SelectedItem).IndexOf("Juli") > 0 Then
                mellanindex = 7
            ElseIf CStr(ComboBox1.SelectedItem).IndexOf("Okt") > 0 Then
                mellanindex = 10
            End If
        End If
        Dim akpi As kpital
        For Each akpi In kpcoll
            If index = 0 Then
                ' The empty Then branch skips years before the chosen base year.
                If akpi.år < CType(ComboBox1.SelectedItem, kpital).år Then
                Else
                    ' A zero October value counts as not yet published. A "Saknas" row is added,
                    ' the summary labels are filled from the last year that had a value, and the
                    ' method exits.
                    If akpi.index10 = 0 Then
                        item1 = New ListViewItem(akpi.år)
                        item1.SubItems.Add("Saknas")
                        ListView1.Items.Add(item1)
                        Label5.Text = "Nytt index baserat på" & mellanseom & sistaårmedindex & " års oktoberindex är:"
                        Label6.Text = "Index tillägg: + " & Format(nuvarandeindex - omräknat, "##,##0") & " kr"
                        item1.EnsureVisible()
                        Exit Sub
                    Else
                        sistaårmedindex = akpi.år
                        item1 = New ListViewItem(akpi.år)
                        item1.SubItems.Add(akpi.index10.ToString)
                        ' förraindex is set only on the first processed row, so every increase is
                        ' measured against the base year, not against the year before.
                        If förraindex = 0 Then
                            förraindex = akpi.index10
                        End If
                        förrakomp0 = akpi.index10
                        ' förrakomp is still zero only on the base row. That row therefore shows
                        ' omräknat unchanged, and only later rows compute an increase.
                        If förrakomp <> 0 Then
                            summa = summa + (förrakomp0 - förrakomp)
                            ökning = (förrakomp0 - förraindex) / förraindex
                            ' Rounds the growth to whole percent. A growth of 4/300 = 0.01333
                            ' gives Fix(1.333 + 0.5) = 1, that is 0.01. On 7500 this yields 7575
                            ' instead of 7600.
                            If CheckBox2.Checked = True Then
                                ökning = Fix(ökning * 100 + 0.5)
                                ökning = ökning / 100
                            End If
                            ' The rent never falls below the base amount. Without CheckBox3 it
                            ' also never falls below the previous row's rent, and any other result
                            ' takes the new figure. For example, base 7500 and previous rent 7725
                            ' with growth 0.02 give 7650, so 7725 is kept unless CheckBox3 is
                            ' checked.
                            If Fix(omräknat + omräknat * ökning + 0.5) < omräknat Then
                                nuvarandeindex = omräknat
                            ElseIf Fix(omräknat + omräknat * ökning + 0.5) < nuvarandeindex And Not CheckBox3.Checked Then
                                nuvarandeindex = nuvarandeindex
                            Else
                                nuvarandeindex = Fix(omräknat + omräknat * ökning + 0.5)
                            End If
                            item1.SubItems.Add(nuvarandeindex)
                            summa = 0
                            förrakomp = förrakomp0
                        Else
                            ' This is the base row: it shows the unindexed amount and records its
                            ' index for the next year.
                            item1.SubItems.Add(omräknat.ToString)
                            förrakomp = förrakomp0
                        End If
                        ListView1.Items.Add(item1)
                    End If

                End If
            Else
                ' The row's year is compared with basår, the string taken from the combo text.
                If akpi.år < basår Then
                Else
                    ' Years after the base year start at January. The base year itself starts at
                    ' the chosen base month.
                    komp = 1
                    If akpi.år > basår Then
                        komp = 1
                    ElseIf akpi.år = basår Then
                        komp = mellanindex
                    End If
                    item1 = New ListViewItem(akpi.år)
                    ' Fills the row for the starting quarter. A zero value ends the table with a
                    ' "Saknas" row, as in the yearly branch.
                    If komp = 1 Then
                        If akpi.index1 = 0 Then
                            item1.SubItems.Add("Jan")
                            item1.SubItems.Add("Saknas")
                            ListView1.Items.Add(item1)
                            Label5.Text = "Nytt index baserat på" & mellanseom & sistaårmedindex & " års oktoberindex är:"
                            Label6.Text = "Index tillägg: + " & Format(nuvarandeindex - omräknat, "##,##0") & " kr"
                            item1.EnsureVisible()
                            Exit Sub
                        Else
                            item1.SubItems.Add("Jan")
                            item1.SubItems.Add(akpi.index1.ToString)
                            förrakomp0 = akpi.index1
                            ' The first quarter that is reached becomes the base index, which
                            ' every later quarter is measured against.
                            If förraindex = 0 Then
                                förraindex = akpi.index1
                                sistaårmedindex = akpi.år
                            End If
                        End If
                    ElseIf komp = 4 Then
                        If akpi.index4 = 0 Then
                            item1.SubItems.Add("April")
                            item1.SubItems.Add("Saknas")
                            ListView1.Items.Add(item1)
                            Label5.Text = "Nytt index baserat på" & mellanseom & sistaårmedindex & " års oktoberindex är:"
                            Label6.Text = "Index tillägg: + " & Format(nuvarandeindex - omräknat, "##,##0") & " kr"
                            item1.EnsureVisible()
                            Exit Sub
                        Else
                            item1.SubItems.Add("April")
                            item1.SubItems.Add(akpi.index4.ToString)
                            förrakomp0 = akpi.index4
                            If förraindex = 0 Then
                                förraindex = akpi.index4
                                sistaårmedindex = akpi.år
                            End If
                        End If
                    ElseIf komp = 7 Then
                        If akpi.index7 = 0 Then
                            item1.SubItems.Add("Juli")
                            item1.SubItems.Add("Saknas")
                            ListView1.Items.Add(item1)
                            Label5.Text = "Nytt index baserat på" & mellanseom & sistaårmedindex & " års oktoberindex är:"
                            Label6.Text = "Index tillägg: + " & Format(nuvarandeindex - omräknat, "##,##0") & " kr"
                            item1.EnsureVisible()
                            Exit Sub
                        Else
                            item1.SubItems.Add("Juli")
                            item1.SubItems.Add(akpi.index7.ToString)
                            förrakomp0 = akpi.index7
                            If förraindex = 0 Then
                                förraindex = akpi.index7
                                sistaårmedindex = akpi.år
                            End If
                        End If
                    ElseIf komp = 10 Then
                        If akpi.index10 = 0 Then
                            item1.SubItems.Add("Okt")
                            item1.SubItems.Add("Saknas")
                            ListView1.Items.Add(item1)
                            Label5.Text = "Nytt index baserat på" & mellanseom & sistaårmedindex & " års oktoberindex är:"
                            Label6.Text = "Index tillägg: + " & Format(nuvarandeindex - omräknat, "##,##0") & " kr"
                            item1.EnsureVisible()
                            Exit Sub
                        Else
                            item1.SubItems.Add("Okt")
                            item1.SubItems.Add(akpi.index10.ToString)
                            förrakomp0 = akpi.index10
                            If förraindex = 0 Then
                                förraindex = akpi.index10
                                sistaårmedindex = akpi.år
                            End If
                        End If
                    End If
                    ' Walks the quarters of one year from komp onward in steps of 3. Each pass
                    ' finishes the current row's rent, adds the row, and prepares the next
                    ' quarter's row.
                    Do
                        If förrakomp <> 0 Then
                            summa = summa + (förrakomp0 - förrakomp)
                            ökning = (förrakomp0 - förraindex) / förraindex
                            If CheckBox2.Checked = True Then
                                ökning = Fix(ökning * 100 + 0.5)
                                ökning = ökning / 100
                            End If
                            ' This branch keeps the rent from falling below the base amount,
                            ' without the CheckBox3 comparison to the previous rent used in the
                            ' yearly branch.
                            If Fix(omräknat + omräknat * ökning + 0.5) < omräknat Then
                                nuvarandeindex = omräknat
                            Else
                                nuvarandeindex = Fix(omräknat + omräknat * ökning + 0.5)
                            End If
                            summa = 0
                            item1.SubItems.Add(nuvarandeindex)
                            If summa >= korrigeringsfaktor Then
                            Else
                            End If

                            ' The row is added only after its rent column is filled. A new row for
                            ' the same year is then started for the next quarter.
                            ListView1.Items.Add(item1)
                            item1 = New ListViewItem(akpi.år)
                            förrakomp = förrakomp0
                            ' After Okt, komp becomes 13, so no quarter matches and the loop ends.
                            ' The row created for it is never added, and the next year begins with
                            ' a new row.
                            komp = komp + 3
                            If komp = 4 Then
                                ' A zero value for the next quarter ends the table with a "Saknas"
                                ' row, and the summary labels show the increase reached so far.
                                If akpi.index4 = 0 Then
                                    item1.SubItems.Add("April")
                                    item1.SubItems.Add("Saknas")
                                    ListView1.Items.Add(item1)
                                    Label5.Text = "Nytt index baserat på" & mellanseom & sistaårmedindex & " års oktoberindex är:"
                                    Label6.Text = "Index tillägg: + " & Format(nuvarandeindex - omräknat, "##,##0") & " kr"
                                    item1.EnsureVisible()
                                    Exit Sub
                                Else
                                    förrakomp0 = akpi.index4
                                    item1.SubItems.Add("April")
                                    item1.SubItems.Add(akpi.index4.ToString)
                                End If
                            ElseIf komp = 7 Then
                                If akpi.index7 = 0 Then
                                    item1.SubItems.Add("Juli")
                                    item1.SubItems.Add("Saknas")
                                    ListView1.Items.Add(item1)
                                    Label5.Text = "Nytt index baserat på" & mellanseom & sistaårmedindex & " års oktoberindex är:"
                                    Label6.Text = "Index tillägg: + " & Format(nuvarandeindex - omräknat, "##,##0") & " kr"
                                    item1.EnsureVisible()
                                    Exit Sub
                                Else
                                    förrakomp0 = akpi.index7
                                    item1.SubItems.Add("Juli")
                                    item1.SubItems.Add(akpi.index7.ToString)
                                End If
                            ElseIf komp = 10 Then
                                If akpi.index10 = 0 Then
                                    item1.SubItems.Add("Okt")
                                    item1.SubItems.Add("Saknas")
                                    ListView1.Items.Add(item1)
                                    Label5.Text = "Nytt index baserat på" & mellanseom & sistaårmedindex & " års oktoberindex är:"
                                    Label6.Text = "Index tillägg: + " & Format(nuvarandeindex - omräknat, "##,##0") & " kr"
                                    item1.EnsureVisible()
                                    Exit Sub
                                Else
                                    förrakomp0 = akpi.index10
                                    item1.SubItems.Add("Okt")
                                    item1.SubItems.Add(akpi.index10.ToString)
                                End If
                            End If
                        Else
                            ' This is the base quarter's row. It shows the unindexed amount, then
                            ' moves on to the next quarter of the same year, reading its value
                            ' without the zero check.
                            item1.SubItems.Add(omräknat.ToString)
                            ListView1.Items.Add(item1)
                            item1 = New ListViewItem(akpi.år)
                            förrakomp = förrakomp0
                            komp = komp + 3
                            If komp = 4 Then
                                förrakomp0 = akpi.index4
                                item1.SubItems.Add("April")
                                item1.SubItems.Add(akpi.index4.ToString)
                            ElseIf komp = 7 Then
                                förrakomp0 = akpi.index7
                                item1.SubItems.Add("Juli")
                                item1.SubItems.Add(akpi.index7.ToString)
                            ElseIf komp = 10 Then
                                förrakomp0 = akpi.index10
                                item1.SubItems.Add("Okt")
                                item1.SubItems.Add(akpi.index10.ToString)
                            Else

                            End If
                        End If
                    Loop While komp <= 10
                End If
            End If
        Next
        ' This is the normal end after all rows: the labels show the last rent minus the unindexed
        ' amount, formatted to whole kronor with thousands grouping.
        Label5.Text = "Nytt index baserat på" & mellanseom & sistaårmedindex & " års oktoberindex är:"
            Label6.Text = "Index tillägg: + " & Format(nuvarandeindex - omräknat, "##,##0") & " kr"
        If Not item1 Is Nothing Then item1.EnsureVisible()
    End Sub
    Private myindex As indexuppräkning
    ''' <summary>
    ''' Assigning an object fills the form from its stored settings and recomputes the table. A
    ''' Nothing value or an empty basår is stored without touching the controls.
    ''' </summary>
    Public Property index() As indexuppräkning
        Get
            Return myindex
        End Get
        Set(ByVal Value As indexuppräkning)
            myindex = Value
            If Not myindex Is Nothing Then
                If index.basår = "" Then Exit Property
                TextBox1.Text = myindex.bashyra
                TextBox2.Text = myindex.procent
                If myindex.skillnad > 0 Then
                    ' This local shadows the property name inside this block and counts ComboBox2
                    ' item positions.
                    Dim index As Integer = 0
                    Dim ak As Double = 0.1
                    ' Maps the stored difference to a ComboBox2 position: 0.1 gives item 0, 0.2
                    ' gives item 1, and so on up to 4.0. For example, 3.0 gives item 29. Values
                    ' are compared in rounded tenths so the floating error that builds up in ak
                    ' does not stop a match.
                    Do
                        If Fix(ak * 10 + 0.5) = Fix(myindex.skillnad * 10 + 0.5) Then
                            ComboBox2.SelectedIndex = index
                            Exit Do
                        Else
                            index = index + 1
                            ak = ak + 0.1
                        End If
                    Loop While ak <= 4
                    CheckBox1.Checked = True
                    ComboBox2.Enabled = True
                Else
                    CheckBox1.Checked = False
                    ComboBox2.Enabled = False
                End If
                ' This must come before the ComboBox1 search. Changing ComboBox3 runs its handler,
                ' which rebuilds the columns and refills ComboBox1 through VisaKPI.
                ComboBox3.SelectedIndex = myindex.Typ
                CheckBox2.Checked = False
                If myindex.avrunda = 1 Then
                    CheckBox2.Checked = True
                End If
                CheckBox3.Checked = myindex.fårsänkas
                ' For yearly indexing the combo holds row objects matched by year. For quarterly
                ' indexing it holds strings matched by year prefix and month name.
                If myindex.Typ = 0 Then
                    Dim akpi As kpital
                    For Each akpi In ComboBox1.Items
                        If akpi.år = myindex.basår Then
                            ComboBox1.SelectedItem = akpi
                            Exit For
                        End If
                    Next
                Else
                    Dim akpi As String
                    For Each akpi In ComboBox1.Items
                        ' An index of 0 means the string starts with the stored year. The month
                        ' name is then looked for after that prefix.
                        If akpi.IndexOf(myindex.basår) = 0 Then
                            If myindex.basmånad = 1 And akpi.IndexOf("Jan") > 0 Then
                                ComboBox1.SelectedItem = akpi
                                Exit For
                            ElseIf myindex.basmånad = 4 And akpi.IndexOf("April") > 0 Then
                                ComboBox1.SelectedItem = akpi
                                Exit For
                            ElseIf myindex.basmånad = 7 And akpi.IndexOf("Juli") > 0 Then
                                ComboBox1.SelectedItem = akpi
                                Exit For
                            ElseIf myindex.basmånad = 10 And akpi.IndexOf("Okt") > 0 Then
                                ComboBox1.SelectedItem = akpi
                                Exit For
                            End If
                        End If
                    Next
                End If
                ' Runs the calculation so the restored settings show their table right away.
                Button1_Click(Button1, New System.EventArgs())
            End If
        End Set
    End Property
    Private Sub frmIndex_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Points context help at the program's compiled help file.
        HelpProvider1.HelpNamespace = "dinafastigheter.chm"
    End Sub
    ''' <summary>
    ''' Enables the difference combo. When nothing is chosen yet, it defaults to item 29, which
    ''' under the setter's 0.1 step mapping is 3.0.
    ''' </summary>
    Private Sub CheckBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.Click
        If CheckBox1.Checked = True Then
            ComboBox2.Enabled = True
            Label4.Enabled = True
            If ComboBox2.SelectedItem Is Nothing Then
                ComboBox2.SelectedIndex = 29
            End If
        Else
            ComboBox2.Enabled = False
            Label4.Enabled = False
        End If
    End Sub

    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click

    End Sub

    ''' <summary>
    ''' Saves the current choices into index, creating the object if the caller supplied none, then
    ''' closes the form.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        If Not IsNumeric(TextBox1.Text.Trim) Then
            MsgBox("Fel bashyra", MsgBoxStyle.Critical, "Fel")
            Exit Sub
        End If
        If index Is Nothing Then index = New indexuppräkning
        If ComboBox3.SelectedIndex = 0 Then
            index.Typ = 0
            index.basår = CType(ComboBox1.SelectedItem, kpital).år
            ' Yearly indexing always uses the October value, so the base month is stored as 10.
            index.basmånad = 10
        Else
            index.Typ = 1
            index.basår = CStr(ComboBox1.SelectedItem).Substring(0, 4)
            If CStr(ComboBox1.SelectedItem).IndexOf("Jan") > 0 Then
                index.basmånad = 1
            ElseIf CStr(ComboBox1.SelectedItem).IndexOf("April") > 0 Then
                index.basmånad = 4
            ElseIf CStr(ComboBox1.SelectedItem).IndexOf("Juli") > 0 Then
                index.basmånad = 7
            ElseIf CStr(ComboBox1.SelectedItem).IndexOf("Okt") > 0 Then
                index.basmånad = 10
            End If
        End If


        ' A difference of 0 means no correction. The setter treats 0 the same way and unchecks
        ' CheckBox1.
        If Not ComboBox2.SelectedItem Is Nothing And CheckBox1.Checked = True Then
            index.skillnad = CDbl(ComboBox2.SelectedItem)
        Else
            index.skillnad = 0
        End If
        index.avtal = index.avtal
        index.bashyra = CDbl(TextBox1.Text.Trim)
        index.procent = CDbl(TextBox2.Text.Trim)
        index.avrunda = 0
        index.fårsänkas = CheckBox3.Checked
        If CheckBox2.Checked = True Then
            index.avrunda = 1
        End If
        index.tillår = ""
        ' tillår records the last row in the list that has an index value, taken from the list as
        ' last built by Button1_Click. For yearly rows it is the year. For quarterly rows the year
        ' is followed by 1, 4 or 7, or by X for Okt, so the code stays one character long.
        If index.Typ = 0 Then
            Dim lwi As ListViewItem
            For Each lwi In ListView1.Items
                If lwi.SubItems(1).Text = "Saknas" Then
                Else
                    index.tillår = lwi.Text
                End If
            Next
        Else
            Dim lvi As ListViewItem
            For Each lvi In ListView1.Items
                ' In quarterly rows sub-item 1 is the month, so the index, or "Saknas", is in
                ' sub-item 2.
                If lvi.SubItems(2).Text = "Saknas" Then
                Else
                    index.tillår = lvi.Text
                    If lvi.SubItems(1).Text = "Jan" Then
                        index.tillår = index.tillår & "1"
                    ElseIf lvi.SubItems(1).Text = "April" Then
                        index.tillår = index.tillår & "4"
                    ElseIf lvi.SubItems(1).Text = "Juli" Then
                        index.tillår = index.tillår & "7"
                    ElseIf lvi.SubItems(1).Text = "Okt" Then
                        index.tillår = index.tillår & "X"
                    End If
                End If
            Next
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Applies the same button gating as the text box handlers.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If ComboBox1.SelectedItem Is Nothing Then
            Button1.Enabled = False
            Button3.Enabled = False
            Exit Sub
        End If
        If ComboBox3.SelectedItem Is Nothing Then
            Button1.Enabled = False
            Button3.Enabled = False
            Exit Sub
        End If
        If TextBox1.Text.Trim = "" Then
            Button1.Enabled = False
            Button3.Enabled = False
            Exit Sub
        End If
        If TextBox2.Text.Trim = "" Then
            Button1.Enabled = False
            Button3.Enabled = False
            Exit Sub
        End If
        
        Button3.Enabled = True
        Button1.Enabled = True
    End Sub

    ''' <summary>
    ''' Swaps the list columns between the yearly layout (year, index, rent) and the quarterly
    ''' layout (year, month, index, rent), then refills the base period choices to match. Refilling
    ''' clears ComboBox1, so its selection is gone and the checks below leave both buttons disabled
    ''' until a base period is picked again.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        ListView1.Columns.Clear()
        ListView1.Items.Clear()
        If ComboBox3.SelectedIndex = 0 Then
            ListView1.Columns.Add("År", 43, HorizontalAlignment.Left)
            ListView1.Columns.Add("Index", 60, HorizontalAlignment.Left)
            ListView1.Columns.Add("Ny hyra", 99, HorizontalAlignment.Left)
        Else
            ListView1.Columns.Add("År", 43, HorizontalAlignment.Left)
            ListView1.Columns.Add("Mån", 50, HorizontalAlignment.Left)
            ListView1.Columns.Add("Index", 60, HorizontalAlignment.Left)
            ListView1.Columns.Add("Ny hyra", 99, HorizontalAlignment.Left)
        End If
        VisaKPI(ComboBox3.SelectedIndex)
        If ComboBox1.SelectedItem Is Nothing Then
            Button1.Enabled = False
            Button3.Enabled = False
            Exit Sub
        End If
        If ComboBox3.SelectedItem Is Nothing Then
            Button1.Enabled = False
            Button3.Enabled = False
            Exit Sub
        End If
        If TextBox1.Text.Trim = "" Then
            Button1.Enabled = False
            Button3.Enabled = False
            Exit Sub
        End If
        If TextBox2.Text.Trim = "" Then
            Button1.Enabled = False
            Button3.Enabled = False
            Exit Sub
        End If
        Button1.Enabled = True
        Button3.Enabled = True
    End Sub

    ''' <summary>
    ''' Applies the same gating as TextBox1_TextChanged, so a blank percentage disables calculating
    ''' and saving.
    ''' </summary>
    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        If ComboBox1.SelectedItem Is Nothing Then
            Button1.Enabled = False
            Button3.Enabled = False
            Exit Sub
        End If
        If ComboBox3.SelectedItem Is Nothing Then
            Button1.Enabled = False
            Button3.Enabled = False
            Exit Sub
        End If
        If TextBox1.Text.Trim = "" Then
            Button1.Enabled = False
            Button3.Enabled = False
            Exit Sub
        End If
        If TextBox2.Text.Trim = "" Then
            Button3.Enabled = False
            Button1.Enabled = False
            Exit Sub
        End If
        Button3.Enabled = True
        Button1.Enabled = True
    End Sub
End Class
