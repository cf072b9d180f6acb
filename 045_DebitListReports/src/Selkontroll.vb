' A user control for choosing property owners or properties and a report month. Populate fills two
' checkbox trees from the collections in progsettings, preselects one node from ids that GetValues
' extracts from a selection string, and lists 48 months. progsettings must be set before Populate
' is called. Each tree's PopupClose handler rebuilds the public fastcoll or ägcoll from the
' checked nodes, and choosing a month replaces period with that month's first and last day, while
' the radio buttons keep only one tree enabled.
Partial Public Class Selkontroll

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Only ComboBox3_SelectedIndexChanged writes these three date strings, from the most recent
    ''' month choice.
    ''' </summary>
    Private mydate As String = ""
    Private myfrom As String = ""
    Private mytom As String = ""
    Private myrepdat As Rapporter.Rapportdatum
    Private myprog As cl_skapa.progsettings
    ''' <summary>
    ''' fastcoll and ägcoll are replaced on each popup close, so they show the checked nodes as of
    ''' the last close, not the live checkbox state.
    ''' </summary>
    Public fastcoll As cl_skapa.FastCollection
    Public ägcoll As cl_skapa.ÄGCollection
    Public Property progsettings() As cl_skapa.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property
    Public Sub Populate(ByVal conn As ADODB.Connection, ByVal selektion As String)
        Dim alla_str As String = ""
        Dim ua As ADODB.Recordset
        Dim Fastägare As cl_skapa.Fastägare
        Dim Fastighet As cl_skapa.Fastighet
        Dim globals As New cl_skapa.Class1
        ' The -2 start values act as "nothing to preselect", because the tests below need a value
        ' above -2; an id of -1 would match the [Alla] node.
        Dim fastid As Long = -2
        Dim ÄGid As Long = -2
        Dim fastinsfid As Long = -2
        Dim ÄGinsfid As Long = -2
        ' Whatever nuda holds after GetValues is later compared with the month list entries to
        ' pick the initial month.
        Dim nuda As String = Now.ToShortDateString
        Dim re As String = ""
        Dim ge As String = ""
        Dim id4 As Integer = 0
        Dim vernr As Long = 0
        globals.GetValues(selektion, fastid, ÄGid, fastinsfid, ÄGinsfid, nuda, re, ge, id4, 0, vernr, Nothing, Nothing, False, False)

        ComboBox3.Items.Clear()
        fastcoll = New cl_skapa.FastCollection()
        ägcoll = New cl_skapa.ÄGCollection()
        ComboTree1.Nodes.Clear()
        ComboTree2.Nodes.Clear()
        ComboTree1.SelectionClosesPopup = False
        ComboTree2.SelectionClosesPopup = False

        Dim Node As DevComponents.AdvTree.Node

        ' The [Alla] node is always added first, and both PopupClose handlers depend on it sitting
        ' at index 0.
        Node = New DevComponents.AdvTree.Node
        Node.Text = "[Alla]"
        Node.CheckBoxVisible = True
        Node.Checked = False
        Fastägare = New cl_skapa.Fastägare(-1, "[Alla]")
        Node.Tag = Fastägare
        ComboTree1.Nodes.Add(Node)

        For Each Fastägare In myprog.ägcoll
            Node = New DevComponents.AdvTree.Node
            Node.Text = Fastägare.Namn
            Node.CheckBoxVisible = True
            Node.Checked = False
            Node.Tag = Fastägare
            ComboTree1.Nodes.Add(Node)
        Next

        ' ID is set to -1 so the [Alla] property node matches ids the same way the owner
        ' placeholder does.
        Fastighet = New cl_skapa.Fastighet("[Alla]", "", Nothing)
        Fastighet.ID = -1
        Node = New DevComponents.AdvTree.Node
        Node.Text = "[Alla]"
        Node.CheckBoxVisible = True
        Node.Checked = False
        Node.Tag = Fastighet
        ComboTree2.Nodes.Add(Node)
        For Each Fastighet In myprog.fastcoll
            Node = New DevComponents.AdvTree.Node
            Node.Text = Fastighet.Nr & ", " & Fastighet.Namn
            Node.CheckBoxVisible = True
            Node.Checked = False
            Node.Tag = Fastighet
            ComboTree2.Nodes.Add(Node)
        Next

        ' GetValues hands the owner id in fastid and the property id in ÄGid (its second and third
        ' arguments), so fastid is looked up among the owners and ÄGid among the properties. The
        ' owner wins when both are set; at most one tree gets a preselected node.
        If fastid > -2 Then

            For Each Node In ComboTree1.Nodes
                If CType(Node.Tag, cl_skapa.Fastägare).ID = fastid Then
                    Node.Checked = True
                    ComboTree1.SelectedNode = Node
                    Exit For
                End If
            Next
        ElseIf ÄGid > -2 Then
            For Each Node In ComboTree2.Nodes
                If CType(Node.Tag, cl_skapa.Fastighet).ID = ÄGid Then
                    Node.Checked = True
                    ComboTree2.SelectedNode = Node
                    Exit For
                End If
            Next

        End If
        ' No popup has closed yet, so calling the handlers directly fills fastcoll and ägcoll from
        ' the preselected node instead of leaving them empty.
        ComboTree1_PopupClose(ComboTree1, System.EventArgs.Empty)
        ComboTree2_PopupClose(ComboTree2, System.EventArgs.Empty)
        Dim c As Integer
        Dim dat As Date

        Dim newglob As New cl_skapa.Class1
        dat = Date.Now

        ' Starting 24 months back puts the current month at index 24, with index 0 at 24 months
        ' earlier and index 47 at 23 months ahead; today's day of month is carried along.
        dat = dat.AddMonths(-24)

        For c = 1 To 48
            ComboBox3.Items.Add(newglob.GörOmDatum(dat.ToShortDateString.ToString, cl_skapa.Class1.Datumformat.interntdatum))
            dat = dat.AddMonths(1)
        Next
        ' Selecting index 24 raises SelectedIndexChanged, so period is set even when nuda matches
        ' no entry; the loop then needs an exact string match in the internal date format.
        ComboBox3.SelectedIndex = 24
        For Each str As String In ComboBox3.Items
            If str = nuda Then
                ComboBox3.SelectedItem = str
                Exit For
            End If
        Next

    End Sub
    Private Sub Selkontroll_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' All three selectors track the group box width less 30 pixels.
        ComboTree1.Width = GroupBox1.Width - 30
        ComboTree2.Width = GroupBox1.Width - 30
        ComboBox3.Width = GroupBox1.Width - 30
    End Sub
    Public Property period As Rapporter.Rapportdatum
        Get
            period = myrepdat
        End Get
        Set(ByVal Value As Rapporter.Rapportdatum)
            myrepdat = Value
        End Set
    End Property

    ''' <summary>
    ''' Switching radio buttons fires both handlers, and both leave the same tree enabled.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked Then
            ComboTree1.Enabled = True
            ComboTree2.Enabled = False

        Else
            ComboTree1.Enabled = False
            ComboTree2.Enabled = True

        End If


    End Sub
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked Then
            ComboTree1.Enabled = False
            ComboTree2.Enabled = True

        Else
            ComboTree1.Enabled = True
            ComboTree2.Enabled = False

        End If


    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged
        Dim tempperiod As New Rapporter.Rapportdatum
        ' The date is rebuilt from the index, not the item text, so index 24 must stay the current
        ' month; index 25 gives next month.
        mydate = Date.Now.AddMonths(ComboBox3.SelectedIndex - 24).ToShortDateString.ToString
        ' Keeping eight characters and appending 01 yields the month's first day when the short
        ' date pattern is year-month-day with two-digit parts.
        myfrom = mydate.Substring(0, 8) & "01"
        ' Adding one month and subtracting one day gives the last day, so a February start ends on
        ' the 28th or, in a leap year, the 29th.
        mytom = CDate(myfrom).AddMonths(1).AddDays(-1).ToShortDateString.ToString
        tempperiod.From = myfrom
        tempperiod.Tom = mytom
        ' Each month change gives period a new object rather than changing the old one.
        period = tempperiod

    End Sub

    Private Sub ComboTree2_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree2.PopupClose
        fastcoll = New cl_skapa.FastCollection()
        Dim node As DevComponents.AdvTree.Node

        ' With [Alla] checked, every property is taken regardless of its own box; otherwise only
        ' checked ones are taken. Index 0 is skipped either way, so the -1 placeholder never
        ' enters fastcoll, and nothing checked leaves it empty.
        If ComboTree2.Nodes.Item(0).Checked Then
            For Each node In ComboTree2.Nodes
                If node.Index > 0 Then
                    fastcoll.Add(CType(node.Tag, cl_skapa.Fastighet))
                End If
            Next
        Else
            For Each node In ComboTree2.Nodes
                If node.Checked And node.Index > 0 Then
                    fastcoll.Add(CType(node.Tag, cl_skapa.Fastighet))
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Builds ägcoll from the owner tree by the same rules as the property tree.
    ''' </summary>
    Private Sub ComboTree1_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree1.PopupClose
        ägcoll = New cl_skapa.ÄGCollection()
        Dim node As DevComponents.AdvTree.Node

        If ComboTree1.Nodes.Item(0).Checked Then
            For Each node In ComboTree1.Nodes
                If node.Index > 0 Then
                    ägcoll.Add(CType(node.Tag, cl_skapa.Fastägare))
                End If
            Next
        Else
            For Each node In ComboTree1.Nodes
                If node.Checked And node.Index > 0 Then
                    ägcoll.Add(CType(node.Tag, cl_skapa.Fastägare))
                End If
            Next

        End If
    End Sub

End Class
