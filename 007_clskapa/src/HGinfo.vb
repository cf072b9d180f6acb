' Edits one hyresgäst held in hg as a modal dialog. Button1 closes it with DialogResult OK after a
' check, and Button2 closes it with Cancel. Text-change handlers keep Button1 enabled only while
' the required boxes are filled, and several check boxes and combo boxes enable, disable or reset
' one another. Button3 reads the Stödboende history for hg through conn and shows frmStödnivå; on
' OK it ends, adds or reloads Stödboende rows and refreshes hg.stödnivå from the database. Button3
' and Button11 rely on hg, conn and progsettings having been assigned before the user clicks them.
Partial Public Class HGinfo

    ''' <summary>
    ''' A new Class1 is created only for the colour lookup: the form background uses Hämtafärg(2)
    ''' and both dialog buttons use Hämtafärg(1).
    ''' </summary>
    Private Sub HGinfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim X As New Class1
        BackColor = X.Hämtafärg(2)
        Button1.BackColor = X.Hämtafärg(1)
        Button2.BackColor = X.Hämtafärg(1)
    End Sub

    ''' <summary>
    ''' Backing field for conn. Every recordset in Button3 opens on it, and the same connection is
    ''' handed to frmStödnivå and to the Class1 used in Button11.
    ''' </summary>
    Dim myconn As ADODB.Connection
    ''' <summary>
    ''' Backing field for hg. Button3 reads HyresgästID, Namn and stödnivå from it and assigns a
    ''' freshly loaded stödnivå after each save.
    ''' </summary>
    Dim myhg As hyresgäst
    ''' <summary>
    ''' Public so the caller can set it. Button3 passes it to frmStödnivå as prog, and uses
    ''' CurrentUser.ID for SkapadAv and SenaständradAv when a user is set.
    ''' </summary>
    Public progsettings As progsettings

    Property hg() As hyresgäst
        Get
            Return myhg
        End Get
        Set(ByVal Value As hyresgäst)
            myhg = Value
        End Set
    End Property

    Property conn() As ADODB.Connection
        Get
            Return myconn
        End Get
        Set(ByVal Value As ADODB.Connection)
            myconn = Value
        End Set
    End Property

    Private Sub MaxBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaxBox1.TextChanged
        ' Starting from disabled means any failing check leaves Button1 off. For example, MaxBox1
        ' "A" with MaxBox2 "  " trims to blank and keeps it disabled.
        Button1.Enabled = False
        ' Spara requires a non-blank name and number. When MaxBox8 is shown it must also be
        ' filled.
        If MaxBox1.Text.Trim <> "" And MaxBox2.Text.Trim <> "" Then
            Button1.Enabled = True
        End If
        ' This check runs after the enable above so it can override it.
        If Me.MaxBox8.Visible = True Then
            If Me.MaxBox8.Text.Trim = "" Then
                Button1.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rule as MaxBox1_TextChanged, repeated so that editing either box re-evaluates Button1;
    ''' keep the two in step when changing the rule.
    ''' </summary>
    Private Sub MaxBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaxBox2.TextChanged
        Button1.Enabled = False
        If MaxBox1.Text.Trim <> "" And MaxBox2.Text.Trim <> "" Then
            Button1.Enabled = True
        End If
        If Me.MaxBox8.Visible = True Then
            If Me.MaxBox8.Text.Trim = "" Then
                Button1.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Nothing is written to the database here; closing with OK is the only effect. The dialog
    ''' stays open with an error when CheckBox3 asks for e-post notification while MaxBox6 is blank.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim i As Integer = 0
        If CheckBox3.Checked = True And MaxBox6.Text.Trim = "" Then
            MsgBox("Ni måste ange en e-post adress om Ni vill använda e-post avisering.", MsgBoxStyle.Critical, "Fel")
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Cancel closes without any check. Stödboende rows already written by Button3 stay in the
    ''' database, since Button3 updates them directly.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        Dim crlf As String = vbCrLf
        ' Label6.Tag acts as a flag: while nothing is stored there, autogiro cannot be edited from
        ' this dialog, and the message says where to do it instead.
        If Label6.Tag Is Nothing Then
            MsgBox("Skapa/Ändra autogiro är inte möjligt från detta ställe." & crlf & _
           "Ni måste göra detta från fliken 'Hyresgästinformation' under Mina objekt." & crlf & _
           "Detta p.g.a. att inställningar för autogiro måste veta för vilket hyresobjekt (avtal) och fastighetsägare det avser.", MsgBoxStyle.Information, "Autogiro")
            Exit Sub
        End If
        ' Class1 gets the same connection. When VisaAGInfo returns True, hg.autogiro is copied
        ' into Button11.Tag, which CheckBox5 clears again when unchecked.
        Dim X As New Class1
        X.Conn = myconn
        If X.VisaAGInfo(hg) Then
            Button11.Tag = hg.autogiro
        End If


    End Sub

    ''' <summary>
    ''' CheckBox5 gates Button11, and unchecking it also drops any autogiro value held in
    ''' Button11.Tag.
    ''' </summary>
    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        If CheckBox5.Checked = True Then
            Button11.Enabled = True
        Else
            Button11.Enabled = False
            Button11.Tag = Nothing
        End If
    End Sub

    Private Sub HG_Företag_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HG_Företag.CheckStateChanged
        ' Label7 and MaxBox7 are shown only while HG_Företag is checked.
        Me.Label7.Visible = Me.HG_Företag.Checked
        Me.MaxBox7.Visible = Me.HG_Företag.Checked
    End Sub

    ''' <summary>
    ''' Builds and shows frmStödnivå for hg, then applies the chosen level to Stödboende. Each
    ''' rs.Open uses ADO cursor type 2 and lock type 3 (dynamic cursor, optimistic locking), which
    ''' the AddNew and field updates below depend on.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim frm As New frmStödnivå
        Dim lsi As ListViewItem
        ' Stödbelopp amounts for levels 1 to 4 from Settings. A missing or non-numeric value
        ' becomes 0 through its own Try instead of failing, and all four stay 0 when Settings has
        ' no row.
        Dim sn1 As Double = 0
        Dim sn2 As Double = 0
        Dim sn3 As Double = 0
        Dim sn4 As Double = 0
        Dim strSQL As String = "SELECT stödbelopp1, stödbelopp2, stödbelopp3, stödbelopp4 FROM Settings;"
        Dim rs As New ADODB.Recordset
        rs.Open(strSQL, conn, 2, 3)
        If Not rs.EOF Then
            Try
                sn1 = CDbl(rs.Fields("stödbelopp1").Value)
            Catch ex As Exception
                sn1 = 0
            End Try
            Try
                sn2 = CDbl(rs.Fields("stödbelopp2").Value)
            Catch ex As Exception
                sn2 = 0
            End Try
            Try
                sn3 = CDbl(rs.Fields("stödbelopp3").Value)
            Catch ex As Exception
                sn3 = 0
            End Try
            Try
                sn4 = CDbl(rs.Fields("stödbelopp4").Value)
            Catch ex As Exception
                sn4 = 0
            End Try
        End If
        rs.Close()
        rs = Nothing

        Dim f As Fastägare
        ' Fills frmStödnivå.ComboBox2 with one Fastägare per Stadsdelar row, ordered by Namn, so
        ' that a Stadsdel-ID can later be matched back to an item.
        strSQL = "SELECT * FROM Stadsdelar ORDER BY Namn;"
        rs = New ADODB.Recordset
        rs.Open(strSQL, conn, 2, 3)
        Do While Not rs.EOF
            f = New Fastägare(rs.Fields("Stadsdel-ID").Value, rs.Fields("Namn").Value)
            frm.ComboBox2.Items.Add(f)
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

        ' Lists the earlier Stödboende rows for this hyresgäst, oldest Fromdatum first, with
        ' level, from date, to date and Stadsdel name as list columns.
        strSQL = "SELECT Stödboende.*, Stadsdelar.Namn, Stödboende.Fromdatum, Stödboende.[Hyresgäst-ID]"
        strSQL &= " FROM Stödboende INNER JOIN Stadsdelar ON Stödboende.[Stadsdel-ID] = Stadsdelar.[Stadsdel-ID]"
        strSQL &= " WHERE (((Stödboende.[Hyresgäst-ID])=" & hg.HyresgästID & "))"
        strSQL &= " ORDER BY Stödboende.Fromdatum;"
        rs = New ADODB.Recordset
        rs.Open(strSQL, conn, 2, 3)
        Do While Not rs.EOF
            lsi = frm.ListView1.Items.Add(rs.Fields("Stödnivå").Value)
            lsi.SubItems.Add(rs.Fields("Fromdatum").Value)
            lsi.SubItems.Add(rs.Fields("Tomdatum").Value)
            lsi.SubItems.Add(rs.Fields("Namn").Value)
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

        frm.prog = progsettings
        frm.conn = Me.conn
        frm.hg = hg
        frm.Label1.Text = "Avser: " & hg.Namn

        ' Preselects the current level and limits the start date. With no current stödnivå the
        ' form keeps its own defaults.
        If Not hg.stödnivå Is Nothing Then
            frm.ComboBox1.SelectedIndex = hg.stödnivå.b
            ' If the current level began before today, the picker starts at today; otherwise it
            ' starts the day after from. In both cases MinDate is from plus one day, so a level
            ' starting on day D can only be followed from D+1.
            If CDate(hg.stödnivå.from).ToShortDateString < Now.ToShortDateString Then
                frm.DateTimePicker1.Value = Now
                frm.DateTimePicker1.MinDate = CDate(hg.stödnivå.from).AddDays(1)
            Else
                frm.DateTimePicker1.Value = CDate(hg.stödnivå.from).AddDays(1)
                frm.DateTimePicker1.MinDate = CDate(hg.stödnivå.from).AddDays(1)
            End If
            ' A Stadsdelid of 0 or less means there is no district to preselect; otherwise the
            ' Fastägare item with the same ID is selected.
            If hg.stödnivå.Stadsdelid > 0 Then
                For Each f In frm.ComboBox2.Items
                    If f.ID = hg.stödnivå.Stadsdelid Then
                        frm.ComboBox2.SelectedItem = f
                        Exit For
                    End If
                Next
            End If
        Else
        End If
        ' Nothing is written unless frmStödnivå returns OK.
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            If Not hg.stödnivå Is Nothing Then
                'Vi har tidigare haft stödboende...
                If hg.stödnivå.b > 0 And frm.ComboBox1.SelectedIndex = 0 Then
                    'Det går inte att köra makronummer 1 och sedan 0 !!!!

                    'Avsluta den här
                    strSQL = "SELECT * FROM Stödboende WHERE [Hyresgäst-ID] = " & hg.HyresgästID & " AND Tomdatum = '____-__-__';"
                    ' Moving to level 0: the open row, marked by Tomdatum '____-__-__', gets the
                    ' picked date as its end date. hg.stödnivå is updated in memory too, then
                    ' replaced by the reload below.
                    rs = New ADODB.Recordset
                    rs.Open(strSQL, conn, 2, 3)
                    If Not rs.EOF Then
                        rs.Fields("Tomdatum").Value = frm.DateTimePicker1.Value.ToShortDateString
                        hg.stödnivå.b = 0
                        hg.stödnivå.tom = rs.Fields("Tomdatum").Value
                        rs.Fields("SenaständradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                        If Not progsettings.CurrentUser Is Nothing Then
                            rs.Fields("SenaständradAv").Value = progsettings.CurrentUser.ID
                        End If
                        rs.Update()
                    End If
                    rs.Close()
                    rs = Nothing

                    ' Clears hg.stödnivå and reloads it from the row valid today: Fromdatum on or
                    ' before today, and Tomdatum today or later or still open. With no such row,
                    ' hg.stödnivå stays Nothing.
                    hg.stödnivå = Nothing
                    'Ha kvar om hyresgästen redan har varit här:
                    strSQL = "SELECT * FROM Stödboende WHERE [Hyresgäst-ID] = " & hg.HyresgästID & " AND Fromdatum <= '" & Now.ToShortDateString & "' AND (Tomdatum >= '" & Now.ToShortDateString & "' OR Tomdatum = '____-__-__');"
                    rs = New ADODB.Recordset
                    rs.Open(strSQL, conn, 2, 3)
                    If Not rs.EOF Then
                        Dim st As New stödnivå
                        st.from = rs.Fields("Fromdatum").Value
                        st.tom = rs.Fields("Tomdatum").Value
                        st.b = rs.Fields("Stödnivå").Value
                        st.stödbelopp = rs.Fields("Stödbelopp").Value
                        st.Stadsdelid = CLng(rs.Fields("Stadsdel-ID").Value)
                        hg.stödnivå = st
                    End If
                    rs.Close()
                    rs = Nothing
                Else
                    ' The enclosing Else is reached when the old level is 0, or when the new
                    ' choice is not 0. This test lets through only an old level of 1 or more, so
                    ' an existing level 0 leads to no database change here.
                    If Not hg.stödnivå.b < 1 Then
                        'ingen idag-ändring (utan ett makro istället)
                        'Avsluta nuvarande
                        strSQL = "SELECT * FROM Stödboende WHERE [Hyresgäst-ID] = " & hg.HyresgästID & " AND Tomdatum = '" & Replace(hg.stödnivå.tom, "'", "''") & "';"
                        ' The current row is found by its stored Tomdatum and is ended the day
                        ' before the new start, so old and new rows do not overlap: a new start on
                        ' day D gives the old row Tomdatum D-1.
                        rs = New ADODB.Recordset
                        rs.Open(strSQL, conn, 2, 3)
                        If Not rs.EOF Then
                            rs.Fields("Tomdatum").Value = frm.DateTimePicker1.Value.AddDays(-1).ToShortDateString
                            ' SenaständradAv defaults to 0 and is overwritten only when a
                            ' CurrentUser is known.
                            rs.Fields("SenaständradAv").Value = 0
                            rs.Fields("SenaständradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                            If Not progsettings.CurrentUser Is Nothing Then
                                rs.Fields("SenaständradAv").Value = progsettings.CurrentUser.ID
                            End If
                            rs.Update()
                        End If
                        rs.Close()
                        rs = Nothing

                        'Och skapar en ny
                        strSQL = "SELECT * FROM Stödboende;"
                        ' Opens the whole Stödboende table only to append one row with AddNew; the
                        ' new row is open-ended with Tomdatum '____-__-__'.
                        rs = New ADODB.Recordset
                        rs.Open(strSQL, conn, 2, 3)

                        rs.AddNew()
                        rs.Fields("Hyresgäst-ID").Value = hg.HyresgästID
                        rs.Fields("Stödnivå").Value = frm.ComboBox1.SelectedIndex
                        rs.Fields("Fromdatum").Value = frm.DateTimePicker1.Value.ToShortDateString
                        rs.Fields("Tomdatum").Value = "____-__-__"
                        ' Requires an item to be selected in ComboBox2, because SelectedItem is
                        ' cast to Fastägare and its ID is read directly.
                        rs.Fields("Stadsdel-ID").Value = CType(frm.ComboBox2.SelectedItem, Fastägare).ID
                        ' Stödbelopp comes from the Settings amount for the chosen index; for
                        ' example, index 3 stores sn3. Any other index leaves the field unset.
                        If frm.ComboBox1.SelectedIndex = 1 Then rs.Fields("Stödbelopp").Value = sn1
                        If frm.ComboBox1.SelectedIndex = 2 Then rs.Fields("Stödbelopp").Value = sn2
                        If frm.ComboBox1.SelectedIndex = 3 Then rs.Fields("Stödbelopp").Value = sn3
                        If frm.ComboBox1.SelectedIndex = 4 Then rs.Fields("Stödbelopp").Value = sn4
                        rs.Fields("SkapadAv").Value = 0
                        rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                        rs.Fields("SenaständradAv").Value = 0
                        rs.Fields("SenaständradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                        If Not progsettings.CurrentUser Is Nothing Then
                            rs.Fields("SkapadAv").Value = progsettings.CurrentUser.ID
                            rs.Fields("SenaständradAv").Value = progsettings.CurrentUser.ID
                        End If
                        rs.Update()
                        rs.Close()
                        rs = Nothing

                        ' Same reload as after ending a level. If the new start lies in the
                        ' future, today's row is still the old one, now ending the day before, so
                        ' hg.stödnivå keeps the old level until then.
                        hg.stödnivå = Nothing
                        'Ha kvar om hyresgästen redan har varit här:
                        strSQL = "SELECT * FROM Stödboende WHERE [Hyresgäst-ID] = " & hg.HyresgästID & " AND Fromdatum <= '" & Now.ToShortDateString & "' AND (Tomdatum >= '" & Now.ToShortDateString & "' OR Tomdatum = '____-__-__');"
                        rs = New ADODB.Recordset
                        rs.Open(strSQL, conn, 2, 3)
                        If Not rs.EOF Then
                            Dim st As New stödnivå
                            st.from = rs.Fields("Fromdatum").Value
                            st.tom = rs.Fields("Tomdatum").Value
                            st.b = rs.Fields("Stödnivå").Value
                            st.stödbelopp = rs.Fields("Stödbelopp").Value
                            st.Stadsdelid = CLng(rs.Fields("Stadsdel-ID").Value)
                            hg.stödnivå = st
                        End If
                        rs.Close()
                        rs = Nothing

                    End If
                End If

                ' When a level is active after saving, Button3 switches to the image layout with
                ' ImageIndex 0; the layout is left unchanged when none is active.
                If Not hg.stödnivå Is Nothing Then
                    Button3.TextAlign = ContentAlignment.MiddleRight
                    Button3.ImageAlign = ContentAlignment.MiddleLeft
                    Button3.ImageIndex = 0
                End If
            Else
                ' No previous level: a row is created only when a level above 0 is chosen, using
                ' the same fields and Stödbelopp rule as the branch above.
                If frm.ComboBox1.SelectedIndex > 0 Then
                    'Inte tidigare haft stödboende
                    'Försöker lägga till ett stödboende
                    'Och skapar en ny
                    strSQL = "SELECT * FROM Stödboende;"
                    rs = New ADODB.Recordset
                    rs.Open(strSQL, conn, 2, 3)

                    rs.AddNew()
                    rs.Fields("Hyresgäst-ID").Value = hg.HyresgästID
                    rs.Fields("Stödnivå").Value = frm.ComboBox1.SelectedIndex
                    rs.Fields("Fromdatum").Value = frm.DateTimePicker1.Value.ToShortDateString
                    rs.Fields("Tomdatum").Value = "____-__-__"
                    rs.Fields("Stadsdel-ID").Value = CType(frm.ComboBox2.SelectedItem, Fastägare).ID
                    If frm.ComboBox1.SelectedIndex = 1 Then rs.Fields("Stödbelopp").Value = sn1
                    If frm.ComboBox1.SelectedIndex = 2 Then rs.Fields("Stödbelopp").Value = sn2
                    If frm.ComboBox1.SelectedIndex = 3 Then rs.Fields("Stödbelopp").Value = sn3
                    If frm.ComboBox1.SelectedIndex = 4 Then rs.Fields("Stödbelopp").Value = sn4
                    rs.Fields("SkapadAv").Value = 0
                    rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                    rs.Fields("SenaständradAv").Value = 0
                    rs.Fields("SenaständradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                    If Not progsettings.CurrentUser Is Nothing Then
                        rs.Fields("SkapadAv").Value = progsettings.CurrentUser.ID
                        rs.Fields("SenaständradAv").Value = progsettings.CurrentUser.ID
                    End If
                    rs.Update()
                    rs.Close()
                    rs = Nothing

                    ' Reloads hg.stödnivå by the same today-valid rule, so a start date in the
                    ' future leaves it Nothing.
                    hg.stödnivå = Nothing
                    'Ha kvar om hyresgästen redan har varit här:
                    strSQL = "SELECT * FROM Stödboende WHERE [Hyresgäst-ID] = " & hg.HyresgästID & " AND Fromdatum <= '" & Now.ToShortDateString & "' AND (Tomdatum >= '" & Now.ToShortDateString & "' OR Tomdatum = '____-__-__');"
                    rs = New ADODB.Recordset
                    rs.Open(strSQL, conn, 2, 3)
                    If Not rs.EOF Then
                        Dim st As New stödnivå
                        st.from = rs.Fields("Fromdatum").Value
                        st.tom = rs.Fields("Tomdatum").Value
                        st.b = rs.Fields("Stödnivå").Value
                        st.stödbelopp = rs.Fields("Stödbelopp").Value
                        st.Stadsdelid = CLng(rs.Fields("Stadsdel-ID").Value)
                        hg.stödnivå = st
                    End If
                    rs.Close()
                    rs = Nothing

                End If
            End If
        End If


    End Sub

    Private Sub HG_Företag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HG_Företag.CheckedChanged
        If HG_Företag.Checked = True Then
            Label13.Enabled = True
            ComboBox3.Enabled = True
        Else
            Label13.Enabled = False
            ComboBox3.Enabled = False
        End If
    End Sub

    Private Sub ComboBox13_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox13.SelectedIndexChanged
        ' When an efakturabank with id 1 or more is chosen, Label10 and ComboBox2 are enabled,
        ' CheckBox3 is unchecked and locked, and ComboBox3 is reset to index 0.
        Dim eba As efakturabank
        eba = CType(ComboBox13.SelectedItem, efakturabank)

        ' This runs before the id test, so CheckBox3 is re-enabled whenever MaxBox6 holds text,
        ' and then disabled again below if a bank is chosen.
        If MaxBox6.Text.Trim <> "" Then
            CheckBox3.Enabled = True
        End If

        If eba Is Nothing Then Exit Sub
        If eba.id < 1 Then Exit Sub
        Label10.Enabled = True
        ComboBox2.Enabled = True
        CheckBox3.Checked = False
        CheckBox3.Enabled = False
        ComboBox3.SelectedIndex = 0

    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' After confirmation, only the two text boxes are overwritten with placeholder values and
        ' nothing is written here. Both values are non-blank, so the TextChanged handlers keep
        ' Button1 enabled unless MaxBox8 blocks it.
        If MsgBox("Att avidentifiera en boende innebär att namn och personnumemr" & vbCrLf & _
          "döljs och ersätts med ******. Man bör inte göra detta så länge den boende har ett aktivt avtal utan bara om den boende har avflyttat och inte vill att informationen skall finnas kvar." & vbCrLf & _
          "Vill Ni återställa namn och personnummer så måste hämta uppgifter från utskrivet material." & vbCrLf & _
          "Avidentifiera den boende?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Avidentifiera boende") = MsgBoxResult.Yes Then
            MaxBox1.Text = "*** *********"
            MaxBox2.Text = "000000-0000"
        End If

    End Sub

    Private Sub MaxBox6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxBox6.TextChanged

    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        ' Choosing an Intermediator with id 1 or more resets ComboBox13 to index 0. ComboBox13's
        ' handler does the same to ComboBox3, so whichever of the two was picked last takes
        ' effect.
        Dim zi As Intermediator = CType(ComboBox3.SelectedItem, Intermediator)
        If zi Is Nothing Then Exit Sub
        If zi.id < 1 Then Exit Sub
        ComboBox13.SelectedIndex = 0
    End Sub

End Class
