' A report selection control that lets the user choose owners, properties or a single rental
' object, plus action codes and a From/To period. Populate fills the three check-box combo trees
' and the rental-object list from progsettings and the Åtgärdskoder table, then restores an
' earlier choice decoded from a selection string. Callers read the public fastcoll, ägcoll and
' åtgcoll collections, which the PopupClose handlers rebuild from the checked nodes, with node 0
' "[Alla]" meaning every entry. The radio buttons decide which of owner tree, property tree or
' object list is enabled, and the date handlers keep period in step with both pickers.
' progsettings must be assigned before Populate runs.
Partial Public Class Selkontroll
    ''' <summary>
    ''' mydate, myfrom and mytom hold the pickers' short-date strings, rewritten by Load and both
    ''' ValueChanged handlers; mydate always equals myfrom.
    ''' </summary>
    Dim mydate As String = ""
    Dim myfrom As String = ""
    Dim mytom As String = ""
    ''' <summary>
    ''' Backing store for period.
    ''' </summary>
    Dim myrepdat As Rapporter.Rapportdatum
    ''' <summary>
    ''' äg, fast and ho are shared loop variables reused by several For Each loops in Populate.
    ''' </summary>
    Dim äg As cl_skapa.Fastägare
    Dim fast As cl_skapa.Fastighet
    Dim ho As cl_skapa.hyresobjekt
    ''' <summary>
    ''' sq and rst are used only by Populate's action-code query, and rst is released after it
    ''' closes.
    ''' </summary>
    Dim sq As String = ""
    Dim rst As ADODB.Recordset
    ''' <summary>
    ''' Backing store for progsettings; Populate enumerates its ägcoll and fastcoll.
    ''' </summary>
    Private myprog As cl_skapa.progsettings

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Must be set before Populate, which reads ägcoll, fastcoll and each property's hocoll from
    ''' it.
    ''' </summary>
    Public Property progsettings() As cl_skapa.progsettings
        Get
            Return (myprog)
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property

    ''' <summary>
    ''' Selected properties, action codes and owners; each is replaced with a new collection rather
    ''' than cleared.
    ''' </summary>
    Public fastcoll As cl_skapa.FastCollection
    Public åtgcoll As cl_skapa.planåtgkodColl
    Public ägcoll As cl_skapa.ÄGCollection
    ''' <summary>
    ''' conn must be open. Owner ID wins over property ID, which wins over rental-object ID; an ID
    ''' left at -2 counts as not chosen.
    ''' </summary>
    Public Sub Populate(ByVal conn As ADODB.Connection, ByVal selektion As String)
        Dim selparam As New cl_skapa.Class1
        ' -2 is the "nothing chosen" sentinel, distinct from the -1 ID given to the owner and
        ' property "[Alla]" nodes. A stored owner ID of -1 therefore matches node 0, checks it,
        ' and PopupClose then fills ägcoll with every owner.
        Dim valdägid As Int64 = -2
        Dim valdfastid As Int64 = -2
        Dim valdhoid As Int64 = -2
        Dim valdenhet As Int64 = -2
        Dim myedate As String = Now.ToShortDateString()
        Dim myvitem As String = ""
        Dim myvvitem As String = ""
        Dim visadetaljer As Integer = 1
        Dim danr As Int64 = -2
        Dim hypernr As Int64 = -2
        selparam.GetValues(selektion, valdägid, valdfastid, valdhoid, valdenhet, myedate, myvitem, myvvitem, visadetaljer, danr, hypernr, Nothing, Nothing, False, False)
        ComboBox3.Items.Clear()
        ' Setting index 0 throws if ComboBox5 has no items at this point.
        ComboBox5.SelectedIndex = 0
        ' Left empty here. In this class only PopupClose refills these collections from the
        ' checked nodes, so a restored owner or property check runs its PopupClose handler below.
        fastcoll = New cl_skapa.FastCollection
        ägcoll = New cl_skapa.ÄGCollection
        ComboTree1.Nodes.Clear()
        ComboTree2.Nodes.Clear()
        ComboTree3.Nodes.Clear()

        ' Keeping the popup open on selection lets several boxes be checked before PopupClose
        ' rebuilds the collection.
        ComboTree1.SelectionClosesPopup = False
        ComboTree2.SelectionClosesPopup = False
        ComboTree3.SelectionClosesPopup = False

        ' Node 0 of each tree is the "[Alla]" entry. The PopupClose handlers treat it as "select
        ' all" and never add its tag to a collection.
        Dim trnode As New DevComponents.AdvTree.Node
        trnode.Text = "[Alla]"
        trnode.CheckBoxVisible = True
        trnode.Checked = False
        äg = New cl_skapa.Fastägare(-1, "[Alla]")
        trnode.Tag = äg
        ComboTree1.Nodes.Add(trnode)
        For Each äg In progsettings.ägcoll
            trnode = New DevComponents.AdvTree.Node
            trnode.Text = äg.Namn
            trnode.CheckBoxVisible = True
            trnode.Checked = False
            trnode.Tag = äg
            ComboTree1.Nodes.Add(trnode)
        Next
        fast = New cl_skapa.Fastighet("[Alla]", "", Nothing)
        fast.ID = -1
        trnode = New DevComponents.AdvTree.Node
        trnode.Text = "[Alla]"
        trnode.CheckBoxVisible = True
        trnode.Checked = False
        trnode.Tag = fast
        ComboTree2.Nodes.Add(trnode)
        For Each fast In progsettings.fastcoll
            trnode = New DevComponents.AdvTree.Node
            ' A property node shows as "Nr, Namn".
            trnode.Text = fast.Nr & ", " & fast.Namn
            trnode.CheckBoxVisible = True
            trnode.Checked = False
            trnode.Tag = fast
            ComboTree2.Nodes.Add(trnode)
        Next
        ' Every rental object of every property goes into one flat list, in property order.
        For Each fast In progsettings.fastcoll
            For Each ho In fast.hocoll
                ComboBox3.Items.Add(ho)
            Next
        Next
        ' Guards against an empty list, where index 0 would be out of range.
        If ComboBox3.Items.Count > 0 Then ComboBox3.SelectedIndex = 0

        Dim åtkod As New cl_skapa.planåtgkod("[Alla]", 0)
        trnode = New DevComponents.AdvTree.Node
        trnode.Text = "[Alla]"
        trnode.CheckBoxVisible = True
        ' Unlike the owner and property trees, the action-code "[Alla]" node starts checked.
        trnode.Checked = True
        trnode.Tag = åtkod
        ComboTree3.Nodes.Add(trnode)

        sq = "SELECT * FROM Åtgärdskoder ORDER BY Namn;"
        rst = New ADODB.Recordset
        ' Rows arrive ordered by Namn. A null Namn or Kod-ID would make CStr or CLng fail.
        rst.Open(sq, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        While Not rst.EOF
            åtkod = New cl_skapa.planåtgkod(CStr(rst.Fields("Namn").Value), CLng(rst.Fields("Kod-ID").Value))
            trnode = New DevComponents.AdvTree.Node
            trnode.Text = CStr(rst.Fields("Namn").Value)
            trnode.CheckBoxVisible = True
            trnode.Checked = False
            trnode.Tag = åtkod
            ComboTree3.Nodes.Add(trnode)
            rst.MoveNext()
        End While
        rst.Close()
        rst = Nothing

        åtgcoll = New cl_skapa.planåtgkodColl

        ' This gives åtgcoll every code, skipping node 0. That is what ComboTree3_PopupClose
        ' produces with "[Alla]" checked, so callers get all codes without the popup ever being
        ' opened.
        For Each trnode In ComboTree3.Nodes
            If trnode.Index > 0 Then
                åtgcoll.Add(CType(trnode.Tag, cl_skapa.planåtgkod))
            End If
        Next
        ComboTree3.SelectedNode = ComboTree3.Nodes(0)

        ' Only one kind of earlier choice is restored, because of the ElseIf chain.
        If valdägid > -2 Then
            For Each trnode In ComboTree1.Nodes
                If CType(trnode.Tag, cl_skapa.Fastägare).ID = valdägid Then
                    trnode.Checked = True
                    ComboTree1.SelectedNode = trnode
                    ' Called directly because checking a node in code does not close the popup, so
                    ' ägcoll would otherwise stay empty.
                    ComboTree1_PopupClose(ComboTree1, EventArgs.Empty)
                    Exit For
                End If
            Next
        ElseIf valdfastid > -2 Then
            ' Checking the radio button raises CheckedChanged, which enables the property tree and
            ' disables the others.
            RadioButton2.Checked = True
            For Each trnode In ComboTree2.Nodes
                If CType(trnode.Tag, cl_skapa.Fastighet).ID = valdfastid Then
                    trnode.Checked = True
                    ComboTree2.SelectedNode = trnode
                    ComboTree2_PopupClose(ComboTree2, EventArgs.Empty)
                    Exit For
                End If
            Next
        ElseIf valdhoid > -2 Then
            RadioButton3.Checked = True
            ' If no rental object matches, the first item chosen above stays selected.
            For Each ho In ComboBox3.Items
                If ho.HyresobjektID = valdhoid Then
                    ComboBox3.SelectedItem = ho
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Keeps every selector 30 pixels narrower than GroupBox1.
    ''' </summary>
    Private Sub Selkontroll_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ComboTree1.Width = GroupBox1.Width - 30
        ComboTree2.Width = GroupBox1.Width - 30
        ComboTree3.Width = GroupBox1.Width - 30
        ComboBox3.Width = GroupBox1.Width - 30
        ComboBox5.Width = GroupBox1.Width - 30
    End Sub
    ''' <summary>
    ''' Holds From and Tom as short-date strings. Each picker change replaces it with a new
    ''' Rapportdatum instead of changing the old one.
    ''' </summary>
    Public Property period() As Rapporter.Rapportdatum
        Get
            Return (myrepdat)
        End Get
        Set(ByVal Value As Rapporter.Rapportdatum)
            myrepdat = Value
        End Set

    End Property

    ''' <summary>
    ''' All three radio handlers share the same logic and read all three buttons. Whichever button
    ''' ends up checked decides the enabled control, whatever button raised the event.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton1.Checked = True Then
            Me.ComboTree1.Enabled = True
            Me.ComboTree2.Enabled = False
            Me.ComboBox3.Enabled = False
        ElseIf RadioButton2.Checked = True Then
            Me.ComboTree1.Enabled = False
            Me.ComboTree2.Enabled = True
            Me.ComboBox3.Enabled = False
        ElseIf RadioButton3.Checked = True Then
            Me.ComboTree1.Enabled = False
            Me.ComboTree2.Enabled = False
            Me.ComboBox3.Enabled = True
        End If
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton1.Checked = True Then
            Me.ComboTree1.Enabled = True
            Me.ComboTree2.Enabled = False
            Me.ComboBox3.Enabled = False
        ElseIf RadioButton2.Checked = True Then
            Me.ComboTree1.Enabled = False
            Me.ComboTree2.Enabled = True
            Me.ComboBox3.Enabled = False
        ElseIf RadioButton3.Checked = True Then
            Me.ComboTree1.Enabled = False
            Me.ComboTree2.Enabled = False
            Me.ComboBox3.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds period from both pickers, so changing From keeps the current To. The strings follow
    ''' the current culture's short-date format.
    ''' </summary>
    Private Sub FromPicker_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles FromPicker.ValueChanged
        Dim myrpdate As New Rapporter.Rapportdatum
        mydate = FromPicker.Value.ToShortDateString.ToString
        myfrom = FromPicker.Value.ToShortDateString.ToString
        mytom = ToPicker.Value.ToShortDateString.ToString
        myrpdate.From = myfrom
        myrpdate.Tom = mytom

        period = myrpdate
    End Sub

    ''' <summary>
    ''' Same rebuild as for FromPicker, so changing To keeps the current From.
    ''' </summary>
    Private Sub ToPicker_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ToPicker.ValueChanged
        Dim myrpdate As New Rapporter.Rapportdatum
        mydate = FromPicker.Value.ToShortDateString.ToString
        myfrom = FromPicker.Value.ToShortDateString.ToString
        mytom = ToPicker.Value.ToShortDateString.ToString
        myrpdate.From = myfrom
        myrpdate.Tom = mytom

        period = myrpdate
    End Sub
    ''' <summary>
    ''' Same enable and disable rule as the other two radio handlers.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked = True Then
            Me.ComboTree1.Enabled = True
            Me.ComboTree2.Enabled = False
            Me.ComboBox3.Enabled = False
        ElseIf RadioButton2.Checked = True Then
            Me.ComboTree1.Enabled = False
            Me.ComboTree2.Enabled = True
            Me.ComboBox3.Enabled = False
        ElseIf RadioButton3.Checked = True Then
            Me.ComboTree1.Enabled = False
            Me.ComboTree2.Enabled = False
            Me.ComboBox3.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Sets an initial period so it is not Nothing before the user touches a picker.
    ''' </summary>
    Private Sub Selkontroll_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim myrpdate As New Rapporter.Rapportdatum
        mydate = FromPicker.Value.ToShortDateString.ToString
        myfrom = FromPicker.Value.ToShortDateString.ToString
        mytom = ToPicker.Value.ToShortDateString.ToString
        myrpdate.From = myfrom
        myrpdate.Tom = mytom

        period = myrpdate
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub


    ''' <summary>
    ''' With "[Alla]" checked, every property goes in whatever the other checks say. Otherwise only
    ''' checked nodes count, and none checked leaves fastcoll empty. Example: three properties,
    ''' "[Alla]" unchecked, nodes 1 and 3 checked gives fastcoll those two properties.
    ''' </summary>
    Private Sub ComboTree2_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree2.PopupClose
        fastcoll = New cl_skapa.FastCollection
        If ComboTree2.Nodes(0).Checked = True Then
            For Each trnode As DevComponents.AdvTree.Node In Me.ComboTree2.Nodes
                If trnode.Index > 0 Then
                    fastcoll.Add(CType(trnode.Tag, cl_skapa.Fastighet))
                End If
            Next
        Else
            For Each trnode As DevComponents.AdvTree.Node In Me.ComboTree2.Nodes
                ' VB's non-short-circuit And evaluates both tests; the Index test is what keeps
                ' node 0 out.
                If trnode.Checked = True And trnode.Index > 0 Then
                    fastcoll.Add(CType(trnode.Tag, cl_skapa.Fastighet))
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same rule as ComboTree2_PopupClose, applied to owners and ägcoll.
    ''' </summary>
    Private Sub ComboTree1_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree1.PopupClose
        ägcoll = New cl_skapa.ÄGCollection
        If ComboTree1.Nodes(0).Checked = True Then
            For Each trnode As DevComponents.AdvTree.Node In Me.ComboTree1.Nodes
                If trnode.Index > 0 Then
                    ägcoll.Add(CType(trnode.Tag, cl_skapa.Fastägare))
                End If
            Next
        Else
            For Each trnode As DevComponents.AdvTree.Node In Me.ComboTree1.Nodes
                If trnode.Checked = True And trnode.Index > 0 Then
                    ägcoll.Add(CType(trnode.Tag, cl_skapa.Fastägare))
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Same rule for action codes. Unchecking "[Alla]" and every code leaves åtgcoll empty, unlike
    ''' the full set Populate gives it.
    ''' </summary>
    Private Sub ComboTree3_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree3.PopupClose
        åtgcoll = New cl_skapa.planåtgkodColl
        If ComboTree3.Nodes(0).Checked = True Then
            For Each trnode As DevComponents.AdvTree.Node In Me.ComboTree3.Nodes
                If trnode.Index > 0 Then
                    åtgcoll.Add(CType(trnode.Tag, cl_skapa.planåtgkod))
                End If
            Next
        Else
            For Each trnode As DevComponents.AdvTree.Node In Me.ComboTree3.Nodes
                If trnode.Checked = True And trnode.Index > 0 Then
                    åtgcoll.Add(CType(trnode.Tag, cl_skapa.planåtgkod))
                End If
            Next
        End If
    End Sub

    Private Sub ComboBox5_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox5.SelectedIndexChanged

    End Sub
End Class
