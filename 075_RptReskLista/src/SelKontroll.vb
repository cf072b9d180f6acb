' The selection control ResklistaReport shows; it was missing and is written from the provider's calls (RadioButton1-3, ägcoll, fastcoll, ComboBox3 tenant, period, CheckBox1 visareskontra, CheckBox2 visahändelser).
' Plainest layout: owners or properties (check lists with [Alla]), one tenant, a period, Visa reskontra, Visa händelser.
Imports cl_skapa

''' <summary>
''' Builds a report's selection: an owner check list and a property check list, each headed by an
''' "[Alla]" node, a tenant drop-down read from the Hyresgäster table, and a from/to period.
''' Populate fills all of these from progsettings and the connection, so progsettings must be set
''' first, and it resets fastcoll and ägcoll to empty. Closing either list rebuilds its collection
''' from the checked nodes, and every date change rebuilds period through SättPeriod. The radio
''' buttons decide which of the three lists is enabled.
''' </summary>
Public Class SelKontroll
    Public fastcoll As cl_skapa.FastCollection
    Public ägcoll As cl_skapa.ÄGCollection
    Private myprog As cl_skapa.progsettings
    Private myrepdat As Rapporter.Rapportdatum

    Public Property progsettings() As cl_skapa.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property

    Public Property period() As Rapporter.Rapportdatum
        Get
            Return myrepdat
        End Get
        Set(ByVal Value As Rapporter.Rapportdatum)
            myrepdat = Value
        End Set
    End Property

    ''' <summary>progsettings must be set first: its owner and property lists fill the trees.</summary>
    Public Sub Populate(ByVal conn As ADODB.Connection, ByVal selektion As String)
        Dim nod As DevComponents.AdvTree.Node
        fastcoll = New FastCollection
        ägcoll = New ÄGCollection
        ComboTree1.Nodes.Clear()
        ComboTree2.Nodes.Clear()
        ' Keeping the popups open lets the user check several boxes before closing a list.
        ComboTree1.SelectionClosesPopup = False
        ComboTree2.SelectionClosesPopup = False
        ' The "[Alla]" node must stay first, because the PopupClose handlers read Nodes(0) as the
        ' select-all box.
        nod = New DevComponents.AdvTree.Node With {.Text = "[Alla]", .CheckBoxVisible = True, .Tag = New Fastägare(-1, "[Alla]")}
        ComboTree1.Nodes.Add(nod)
        For Each ägare As Fastägare In progsettings.ägcoll
            nod = New DevComponents.AdvTree.Node With {.Text = ägare.Namn, .CheckBoxVisible = True, .Tag = ägare}
            ComboTree1.Nodes.Add(nod)
        Next
        Dim alla As New Fastighet("[Alla]", "", Nothing)
        alla.ID = -1
        nod = New DevComponents.AdvTree.Node With {.Text = "[Alla]", .CheckBoxVisible = True, .Tag = alla}
        ComboTree2.Nodes.Add(nod)
        For Each fast As Fastighet In progsettings.fastcoll
            nod = New DevComponents.AdvTree.Node With {.Text = fast.Nr & ", " & fast.Namn, .CheckBoxVisible = True, .Tag = fast}
            ComboTree2.Nodes.Add(nod)
        Next
        ComboBox3.Items.Clear()
        Dim rs As New ADODB.Recordset
        ' The query needs the columns Namn and Hyresgäst-ID, or reading the fields fails.
        rs.Open("SELECT * FROM Hyresgäster ORDER BY Namn;", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While Not rs.EOF
            Dim hg As New cl_skapa.hyresgäst(rs.Fields("Namn").Value)
            hg.HyresgästID = rs.Fields("Hyresgäst-ID").Value
            ComboBox3.Items.Add(hg)
            rs.MoveNext()
        Loop
        rs.Close()
        If ComboBox3.Items.Count > 0 Then ComboBox3.SelectedIndex = 0
        ' The period starts as the current month.
        DateTimePicker1.Value = New Date(Now.Year, Now.Month, 1)
        ' One month after the first, less one day, is the month's last day, so a 30-day month ends
        ' on day 30.
        DateTimePicker2.Value = DateTimePicker1.Value.AddMonths(1).AddDays(-1)
        ' Called directly so period is set even when neither picker raises ValueChanged.
        SättPeriod()
    End Sub

    Private Sub SättPeriod()
        Dim repdat As New Rapporter.Rapportdatum
        ' ToShortDateString makes period hold text in the current culture's date format, not Date
        ' values.
        repdat.From = DateTimePicker1.Value.ToShortDateString
        repdat.Tom = DateTimePicker2.Value.ToShortDateString
        period = repdat
    End Sub

    Private Sub DateTimePicker_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged, DateTimePicker2.ValueChanged
        SättPeriod()
    End Sub

    ''' <summary>The checked button enables its own list only.</summary>
    Private Sub RadioButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged, RadioButton3.CheckedChanged
        ' Each button's change sets all three flags, so only the checked button's list stays
        ' enabled.
        ComboTree1.Enabled = RadioButton1.Checked
        ComboTree2.Enabled = RadioButton2.Checked
        ComboBox3.Enabled = RadioButton3.Checked
    End Sub

    ''' <summary>Closing a list takes its checked items ([Alla] takes them all).</summary>
    Private Sub ComboTree1_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree1.PopupClose
        ägcoll = New ÄGCollection
        For Each nod As DevComponents.AdvTree.Node In ComboTree1.Nodes
            ' Index > 0 skips "[Alla]" itself; with nodes [Alla], A and B and only B checked the
            ' result is B, and checking [Alla] gives A and B.
            If nod.Index > 0 AndAlso (nod.Checked OrElse ComboTree1.Nodes(0).Checked) Then ägcoll.Add(nod.Tag)
        Next
    End Sub

    Private Sub ComboTree2_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree2.PopupClose
        fastcoll = New FastCollection
        ' Checking nothing leaves fastcoll empty, just as Populate left it.
        For Each nod As DevComponents.AdvTree.Node In ComboTree2.Nodes
            If nod.Index > 0 AndAlso (nod.Checked OrElse ComboTree2.Nodes(0).Checked) Then fastcoll.Add(nod.Tag)
        Next
    End Sub
End Class
