' A five-step wizard form that takes chosen consumption records through several steps: selecting
' records, assigning a charge code, unit and charge text, an optional fixed reading cost, and a
' final review before saving. Navigation runs through the CurrentPanel setter, which stores the
' panel and calls LoadPanelProperties to show that panel and set the buttons and fields for it.
' Button_Nästa_Click copies the current panel's inputs onto each forbrukning in forbcoll and then
' sets the next panel; on the last panel it calls Sparatillägg. forbcoll is filled on the second
' step and shared by every later step, and conn and progsettings must be assigned before the
' review panel is shown because its lookups use them.
Partial Public Class frmÖverlåtelse

    Inherits System.Windows.Forms.Form

    Private myconn As ADODB.Connection
    Private currpanel As System.Windows.Forms.Panel
    Private mystartpanel As System.Windows.Forms.Panel
    Private MyCurrAvtal As cl_skapa.avtal
    Private MyCurrObj As cl_skapa.hyresobjekt
    ''' <summary>
    ''' Holds the records picked from the checked ListView3 rows; it is replaced, not appended to,
    ''' each time Next is pressed on Panel_inl1, and read by every later step.
    ''' </summary>
    Private forbcoll As ArrayList
    ''' <summary>
    ''' Reset to a new empty list on the last step just before Sparatillägg is called.
    ''' </summary>
    Public avtarr As ArrayList
    ''' <summary>
    ''' Its egenkontoplan flag chooses which code lookup query the review panel runs, so it must be
    ''' set before Panel_inl4 is shown.
    ''' </summary>
    Public progsettings As cl_skapa.progsettings

    Friend WithEvents ListView3 As System.Windows.Forms.ListView
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents Panel_inl3 As System.Windows.Forms.Panel
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Panel_inl4 As System.Windows.Forms.Panel
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Panel_inl2 As System.Windows.Forms.Panel
    Friend WithEvents Button_Nästa As System.Windows.Forms.Button
    Friend WithEvents Button_Tillbaka As System.Windows.Forms.Button
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Panel_inl As System.Windows.Forms.Panel
    Friend WithEvents Panel_inl1 As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    Public Property AktivtAvtal() As cl_skapa.avtal
        Get
            AktivtAvtal = MyCurrAvtal
        End Get
        Set(Value As cl_skapa.avtal)
            MyCurrAvtal = Value
        End Set
    End Property

    Public Property AktivtObjekt() As cl_skapa.hyresobjekt
        Get
            AktivtObjekt = MyCurrObj
        End Get
        Set(Value As cl_skapa.hyresobjekt)
            MyCurrObj = Value
        End Set
    End Property

    Public Property conn() As ADODB.Connection

        Get
            conn = myconn
        End Get
        Set(ByVal Value As ADODB.Connection)
            myconn = Value
        End Set
    End Property
    ''' <summary>
    ''' Setting this property moves the wizard: the setter stores the panel first and then calls
    ''' LoadPanelProperties, which branches on CurrentPanel, so the order of these two statements
    ''' matters.
    ''' </summary>
    Public Property CurrentPanel() As System.Windows.Forms.Panel
        Get
            CurrentPanel = currpanel
        End Get
        Set(ByVal Value As System.Windows.Forms.Panel)
            currpanel = Value
            LoadPanelProperties(currpanel)
        End Set
    End Property

    ''' <summary>
    ''' Only read on Panel_inl1, where Back is disabled if the wizard was started on that panel.
    ''' </summary>
    Public Property StartPanel() As System.Windows.Forms.Panel
        Get
            StartPanel = mystartpanel
        End Get
        Set(ByVal Value As System.Windows.Forms.Panel)
            mystartpanel = Value
        End Set
    End Property

    ''' <summary>
    ''' Resets shared controls (caption, Next image and tooltip, hidden Button4), hides all five
    ''' panels, shows pan, then applies the rules of the panel now stored in CurrentPanel.
    ''' </summary>
    Private Sub LoadPanelProperties(ByVal pan As Panel)
        Dim strmess As String = vbNewLine
        Label33.Text = ""
        Button_Nästa.ImageIndex = 1
        Button4.Visible = False
        ToolTip1.SetToolTip(Button_Nästa, "Nästa sida")
        Panel_inl.Visible() = False
        Panel_inl1.Visible() = False
        Panel_inl2.Visible() = False
        Panel_inl3.Visible() = False
        Panel_inl4.Visible() = False
        pan.Visible() = True

        ' Back is on by default; only the first panel, or Panel_inl1 when it is the start panel,
        ' turns it off.
        Button_Tillbaka.Enabled = True
        If CurrentPanel Is Panel_inl Then
            Button_Nästa.Enabled = True
            Button_Tillbaka.Enabled = False
            Label33.Text = ""

        ElseIf CurrentPanel Is Panel_inl1 Then
            If StartPanel Is Panel_inl1 Then Button_Tillbaka.Enabled = False
            Button_Nästa.Enabled = True
            Label33.Text = "Läs in fil och granska resultatet"

        ElseIf CurrentPanel Is Panel_inl2 Then
            Label33.Text = "Spara tillägg och förbrukning"
            ' Collects the distinct non-empty units of the chosen records. Zero units gives an
            ' empty free-text unit box, one pre-fills that box, and two or more switch to a combo
            ' with an [Alla] entry plus Button5 for saving per unit. For example kwh, kwh and m³
            ' give two distinct units, so the combo is shown.
            Dim ssamladeenheter As New ArrayList
            For Each forb As cl_skapa.forbrukning In forbcoll
                If forb.enhet <> "" Then
                    If ssamladeenheter.IndexOf(forb.enhet) > -1 Then Continue For
                    ssamladeenheter.Add(forb.enhet)
                End If
            Next
            Button5.Visible = False
            If ssamladeenheter.Count = 0 Then
                ComboBox3.Visible = False
                TextBox6.Visible = True
                TextBox6.Enabled = True
                Label16.Text = "T.ex. kwh, m³"
            ElseIf ssamladeenheter.Count = 1 Then
                ComboBox3.Visible = False
                TextBox6.Visible = True
                TextBox6.Text = ssamladeenheter.Item(0).ToString
                TextBox6.Enabled = True
                Label16.Text = "T.ex. kwh, m³"
            Else
                ComboBox3.Visible = True
                ComboBox3.Items.Clear()
                Button5.Visible = True
                Button5.Enabled = False
                TextBox6.Visible = False
                TextBox6.Enabled = False
                Label16.Text = _
                "Filen innehåller flera olika enheter. Välj enhet och ange vilken tilläggskod som skall användas vid debitering. " & _
                "Klicka sedan på 'Spara' knappen för resp. enhet."
                ComboBox3.Items.Add("[Alla]")
                For Each s As String In ssamladeenheter
                    If ComboBox3.Items.Contains(s) = False Then ComboBox3.Items.Add(s)
                Next
                ' Index 0 is the [Alla] entry added first, so the combo starts on all units.
                ComboBox3.SelectedIndex = 0
            End If

            ' If the picker still shows today's date, it is moved to day one of next month: the
            ' first eight characters of next month's short date are kept and 01 is appended, which
            ' relies on a short date format that begins with year and month.
            Dim starttid As Date = DateTimePicker1.Value
            If starttid.ToShortDateString = Now.ToShortDateString Then _
            DateTimePicker1.Value = CDate(Now.AddMonths(1).ToShortDateString.Substring(0, 8) & "01")
            Button_Nästa.Enabled = True
            ' When RadioButton1 is selected, Next stays disabled until a charge code is picked in
            ' ComboBox1.
            If ComboBox1.SelectedItem Is Nothing And RadioButton1.Checked = True Then Button_Nästa.Enabled = False
            ' Without CheckBox4 the text defaults to the code's name; with it, the custom template
            ' last saved on Next is read back from the registry.
            If ComboBox1.SelectedItem IsNot Nothing And CheckBox4.Checked = False Then
                TextBox3.Text = CType(ComboBox1.SelectedItem, cl_skapa.Koder).Namn
            ElseIf ComboBox1.SelectedItem IsNot Nothing And CheckBox4.Checked = True Then
                TextBox3.Text = GetSetting("Dalrorio", "förbrukning", "text", "")
            End If


        ElseIf CurrentPanel Is Panel_inl3 Then
            Label33.Text = "Lägg på ytterligare kostnader för avläsning"
            Button_Nästa.Enabled = False
            Dim faskost As Double = 0
            If CheckBox1.Checked = False Then

                Button_Nästa.Enabled = True
            Else
                ' Text that does not parse counts as zero, so with CheckBox1 on, Next needs a
                ' ComboBox2 code and an amount above zero; "abc" or "-5" leave it disabled.
                Try : faskost = CDbl(TextBox1.Text)
                Catch ex As Exception : faskost = 0
                End Try
                If ComboBox2.SelectedItem IsNot Nothing And faskost > 0 Then Button_Nästa.Enabled = True
            End If

        ElseIf CurrentPanel Is Panel_inl4 Then

            Dim item As ListViewItem = Nothing
            Dim mysql As String = ""
            Dim rst As ADODB.Recordset = Nothing
            Label33.Text = "Kontrollera och godkänn inläsning"
            ' On the last step Next becomes a save button with its own image and tooltip, and it
            ' is enabled only when at least one row is listed.
            Button_Nästa.Enabled = False
            Button4.Visible = True
            Button4.Enabled = True
            Button_Nästa.ImageIndex = 2
            ToolTip1.SetToolTip(Button_Nästa, "Spara inläsning")
            ListView2.Items.Clear()
            ListView2.Height = 384

            For Each forb As cl_skapa.forbrukning In forbcoll

                item = ListView2.Items.Add(forb.honamn)
                item.SubItems.Add(forb.tilläggstext)
                item.SubItems.Add(forb.pris)
                ' A code with KodID 0 has only a name, so its ID is looked up in Tilläggskoder by
                ' that name. The lookup is limited to the property owner when egenkontoplan is
                ' set, and the first matching row is used; if nothing matches, KodID stays 0.
                If forb.kod IsNot Nothing AndAlso forb.kod.KodID = 0 Then
                    If progsettings.egenkontoplan Then
                        mysql = "SELECT Tilläggskoder.Namn, Tilläggskoder.Konto, Tilläggskoder.[Kod-ID], Tilläggskoder.[Fastighetsägare-ID]"
                        mysql = mysql & " FROM Tilläggskoder WHERE (((Tilläggskoder.Namn)=?) AND ((Tilläggskoder.[Fastighetsägare-ID])=" & forb.ho.Fastighet.Ägare.ID & "));"
                        Dim cmd As New ADODB.Command
                        cmd.ActiveConnection = conn
                        cmd.CommandText = mysql
                        ' The name is bound as a parameter; appending "" turns a Nothing name into
                        ' an empty string.
                        cmd.Parameters.Append(cmd.CreateParameter("Namn", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, forb.kod.Namn & ""))
                        rst = New ADODB.Recordset
                        rst.Open(cmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If rst.EOF = False Then
                            forb.kod.KodID = CLng(rst("Kod-ID").Value)
                        End If
                        rst.Close()
                        rst = Nothing
                    Else
                        mysql = "SELECT Tilläggskoder.Namn, Tilläggskoder.Konto, Tilläggskoder.[Kod-ID]"
                        mysql = mysql & " FROM Tilläggskoder WHERE (((Tilläggskoder.Namn)=?));"
                        Dim cmd As New ADODB.Command
                        cmd.ActiveConnection = conn
                        cmd.CommandText = mysql
                        cmd.Parameters.Append(cmd.CreateParameter("Namn", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, forb.kod.Namn & ""))
                        rst = New ADODB.Recordset
                        rst.Open(cmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        ' Only this branch, without the owner filter, also copies the account from
                        ' the matched row.
                        If Not rst.EOF Then
                            forb.kod.KodID = CLng(rst("Kod-ID").Value)
                            forb.kod.konto = CStr(rst("Konto").Value)
                        End If
                        rst.Close()
                        rst = Nothing
                    End If
                End If
                ' The fixed-cost column is blank when no reading-cost code was assigned on
                ' Panel_inl3.
                If Not forb.faskod Is Nothing Then
                    item.SubItems.Add(forb.fastkostnad)
                Else
                    item.SubItems.Add("")
                End If
                If forb.moms Then
                    item.SubItems.Add("Ja")
                Else
                    item.SubItems.Add("Nej")
                End If
            Next
            If hogia Then


            Else

            End If
            If ListView2.Items.Count > 0 Then Button_Nästa.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Applies the current panel's inputs to forbcoll and then sets CurrentPanel, whose setter
    ''' enables or disables Next for the new panel.
    ''' </summary>
    Private Sub Button_Nästa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Nästa.Click
        Dim mysql As String = ""
        Dim rst As ADODB.Recordset = Nothing
        Dim supress As Boolean = False
        Dim sekol As New cl_skapa.Class1

        If CurrentPanel Is Panel_inl Then

            CurrentPanel = Panel_inl1

        ElseIf CurrentPanel Is Panel_inl1 Then
            ' Only checked rows with a Tag are kept; later loops cast each kept Tag to
            ' forbrukning.
            Dim oarr As New ArrayList
            For Each item As ListViewItem In ListView3.CheckedItems
                If item.Tag IsNot Nothing Then
                    oarr.Add(item.Tag)
                End If
            Next
            forbcoll = oarr
            ' With nothing checked, the user stays on this panel and sees a warning.
            If forbcoll.Count > 0 Then
                CurrentPanel = Panel_inl2
            Else
                MsgBox("Ni måste kryssa för minst ett objekt som Ni vill skapa tillägg för.", MsgBoxStyle.Exclamation, "Fel")
            End If
        ElseIf CurrentPanel Is Panel_inl2 Then

            For Each forb As cl_skapa.forbrukning In forbcoll
                ' Records with no unit, or with "-", take the text of TextBox6.
                If forb.enhet = "" Or forb.enhet = "-" Then forb.enhet = TextBox6.Text
                ' When the multi-unit combo is hidden every record is updated; when it is shown,
                ' only records that still have no code are touched here.
                If ComboBox3.Visible = False Or (ComboBox3.Visible = True And forb.kod Is Nothing) Then
                    ' The ComboBox1 code replaces an existing code unless hogia is set, in which
                    ' case only missing codes are filled.
                    If (hogia = False Or forb.kod Is Nothing) And ComboBox1.SelectedItem IsNot Nothing Then forb.kod = CType(ComboBox1.SelectedItem, cl_skapa.Koder)
                    forb.moms = CheckBox5.Checked
                    If forb.kod IsNot Nothing Then forb.tilläggstext = forb.kod.Namn
                    ' The template is expanded per record by Tolkaförbrukningstext and stored, so
                    ' Panel_inl2 can restore it next time.
                    If CheckBox4.Checked = True And TextBox3.Text.Trim <> "" Then
                        forb.tilläggstext = sekol.Tolkaförbrukningstext(TextBox3.Text.Trim, forb)
                        SaveSetting("Dalrorio", "förbrukning", "text", TextBox3.Text.Trim)
                    End If

                End If
            Next
            CurrentPanel = Panel_inl3

        ElseIf CurrentPanel Is Panel_inl3 Then

            If CheckBox1.Checked = True Then
                ' The same reading-cost code and amount are written to every selected record.
                For Each forb As cl_skapa.forbrukning In forbcoll
                    forb.faskod = CType(ComboBox2.SelectedItem, cl_skapa.Koder)
                    forb.fastkostnad = CDbl(TextBox1.Text.Trim)
                Next
            End If
            CurrentPanel = Panel_inl4
        ElseIf CurrentPanel Is Panel_inl4 Then
            avtarr = New ArrayList()

            ' For RadioButton2, an empty notice heading defaults to Tilläggsavi, and the heading
            ' is stored in the registry before saving.
            If RadioButton2.Checked Then
                If TextBox2.Text.Trim = "" Then TextBox2.Text = "Tilläggsavi"
                SaveSetting("Dalrorio", "Tilläggsavisering", "Avirubrik", TextBox2.Text.Trim)
            End If
            ' Saving is done by Sparatillägg; this branch only resets avtarr and stores the
            ' heading before calling it.
            Sparatillägg()

        End If

    End Sub
End Class
