' A selection panel for a report that lets the user pick one date and either property owners,
' properties or a single tenant. Populate must run after progsettings is assigned: it fills the
' two check-box trees from progsettings collections and the tenant list from the database, then
' preselects from the selection string. The PopupClose handlers turn the checked nodes into the
' public collections fastcoll and ägcoll. The date picker keeps period as a range whose start and
' end are the same date, and the radio buttons decide which selector is enabled.
Imports System.Windows.Forms
Imports cl_skapa


Public Class Selkontroll

    ''' <summary>
    ''' Each of these holds the current date as a short date string, and they are always set
    ''' together.
    ''' </summary>
    Private mydate As String = ""
    Private myfrom As String = ""
    Private mytom As String = ""
    Private myrepdat As Rapporter.Rapportdatum

    Public Sub Populate(ByVal conn As ADODB.Connection, ByVal selektion As String)
        Dim strSQL As String = ""
        Dim rs As ADODB.Recordset
        Dim fastägare As Fastägare
        Dim fastighet As Fastighet
        Dim hyresgäst As cl_skapa.hyresgäst
        Dim clInvoices As New cl_skapa.Class1
        ' The IDs start at -2, and the preselection branches below only act when GetValues leaves
        ' a value above -2.
        Dim fasID As Long = -2
        Dim fastID As Long = -2
        Dim hyrID As Long = -2
        Dim avtalID As Long = -2
        Dim maxdatum As String = DateAndTime.Now.ToShortDateString
        Dim minDatum As String = ""
        Dim sökord As String = ""
        Dim prnr As Integer = 1
        Dim fnr As Long = -2
        clInvoices.GetValues(selektion, fasID, fastID, hyrID, avtalID, maxdatum, minDatum, _
            sökord, prnr, 0, fnr, Nothing, Nothing, False, False)
        ' Fresh collections drop any earlier selection, and they stay empty until a PopupClose
        ' handler runs.
        fastcoll = New FastCollection
        ägcoll = New ÄGCollection
        Me.ComboTree1.Nodes.Clear()
        Me.ComboTree2.Nodes.Clear()
        Me.ComboBox3.Items.Clear()
        ' Keeping the popup open lets the user check several nodes before the selection is read on
        ' close.
        ComboTree1.SelectionClosesPopup = False
        ComboTree2.SelectionClosesPopup = False
        Dim cNode As DevComponents.AdvTree.Node
        Dim nod As DevComponents.AdvTree.Node
        ' The first node of each tree is an "[Alla]" entry with ID -1, and the PopupClose handlers
        ' read index 0 as "select all".
        cNode = New DevComponents.AdvTree.Node
        cNode.Text = "[Alla]"
        cNode.CheckBoxVisible = True
        cNode.Checked = False
        fastägare = New Fastägare(-1, "[Alla]")
        cNode.Tag = fastägare
        Me.ComboTree1.Nodes.Add(cNode)
        ' A Nothing progsettings would fail here, so the property has to be set first.
        For Each fastägare In progsettings.ägcoll
            cNode = New DevComponents.AdvTree.Node
            cNode.Text = fastägare.Namn
            cNode.CheckBoxVisible = True
            cNode.Checked = False
            cNode.Tag = fastägare
            Me.ComboTree1.Nodes.Add(cNode)
        Next fastägare
        fastighet = New Fastighet("[Alla]", "", Nothing)
        fastighet.ID = -1
        cNode = New DevComponents.AdvTree.Node
        cNode.Text = "[Alla]"
        cNode.CheckBoxVisible = True
        cNode.Checked = False
        cNode.Tag = fastighet
        Me.ComboTree2.Nodes.Add(cNode)
        For Each fastighet In progsettings.fastcoll
            cNode = New DevComponents.AdvTree.Node
            cNode.Text = fastighet.Nr & ", " & fastighet.Namn
            cNode.CheckBoxVisible = True
            cNode.Checked = False
            cNode.Tag = fastighet
            Me.ComboTree2.Nodes.Add(cNode)
        Next fastighet

        strSQL = "SELECT * FROM Hyresgäster ORDER BY Namn;"
        rs = New ADODB.Recordset
        rs.Open(strSQL, conn, ADODB.CursorTypeEnum.adOpenDynamic, _
                    ADODB.LockTypeEnum.adLockOptimistic)
        Do While Not rs.EOF
            hyresgäst = New cl_skapa.hyresgäst(rs.Fields("Namn").Value)
            ' The personnummer is added to the display name, which tells apart tenants who share a
            ' name.
            hyresgäst.Namn = hyresgäst.Namn + " (" & rs.Fields("Personnummer").Value & ")"
            hyresgäst.HyresgästID = rs.Fields("Hyresgäst-ID").Value
            Me.ComboBox3.Items.Add(hyresgäst)
            rs.MoveNext()
        Loop
        rs.Close()
        If Me.ComboBox3.Items.Count > 0 Then Me.ComboBox3.SelectedIndex = 0

        ' Only one preselection is applied, with owner first, then property, then tenant.
        If fasID > -2 Then
            ' en aktuell fastägare
            For Each nod In ComboTree1.Nodes
                fastägare = nod.Tag
                If fastägare.ID = fasID Then
                    ' Checking a node here does not fill ägcoll by itself, so the PopupClose
                    ' handler is run to fill it from the checked node.
                    nod.Checked = True
                    ComboTree1.SelectedNode = nod
                    ComboTree1_PopupClose(ComboTree1, System.EventArgs.Empty)
                    Exit For
                End If
            Next
        ElseIf fastID > -2 Then
            ' välj en specifik fastighet
            For Each nod In ComboTree2.Nodes
                fastighet = nod.Tag
                If fastighet.ID = fastID Then
                    nod.Checked = True
                    ComboTree2.SelectedNode = nod
                    ComboTree2_PopupClose(ComboTree2, System.EventArgs.Empty)
                    Exit For
                End If
            Next
        ElseIf hyrID > -2 Then
            For Each hyresgäst In ComboBox3.Items
                If hyresgäst.HyresgästID = hyrID Then
                    ComboBox3.SelectedItem = hyresgäst
                    Exit For
                End If
            Next
        End If

        ' This local shadows the field of the same name, and the range reaches the field through
        ' the period setter.
        Dim myrepdat As New Rapporter.Rapportdatum
        ' Setting Value raises ValueChanged only when the date really changes, so the fields and
        ' period are also set directly here.
        Me.DateTimePicker1.Value = maxdatum
        mydate = maxdatum
        myfrom = maxdatum
        mytom = maxdatum
        myrepdat.From = myfrom
        myrepdat.Tom = mytom
        Me.period = myrepdat

    End Sub


    ''' <summary>
    ''' Each selector is kept 30 pixels narrower than the group box.
    ''' </summary>
    Private Sub Selkontroll_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.ComboTree1.Width = Me.GroupBox1.Width - 30
        Me.ComboTree2.Width = Me.GroupBox1.Width - 30
        Me.DateTimePicker1.Width = Me.GroupBox1.Width - 30
    End Sub

    Public Property period() As Rapporter.Rapportdatum
        Get
            Return myrepdat
        End Get
        Set(ByVal Value As Rapporter.Rapportdatum)
            myrepdat = Value
        End Set
    End Property

    ''' <summary>
    ''' From and Tom get the same date, so the report period always covers one day, for example From
    ''' = Tom = the picked date.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        Dim repper As New Rapporter.Rapportdatum
        mydate = Me.DateTimePicker1.Value.ToShortDateString.ToString
        myfrom = Me.DateTimePicker1.Value.ToShortDateString.ToString
        mytom = Me.DateTimePicker1.Value.ToShortDateString.ToString
        repper.From = myfrom
        repper.Tom = mytom
        period = repper
    End Sub

    ''' <summary>
    ''' This is the backing field for progsettings, whose collections are the source for both trees.
    ''' </summary>
    Private myprog As cl_skapa.progsettings


    ''' <summary>
    ''' Each radio button enables exactly one selector and disables the other two, so only one kind
    ''' of filter can be edited.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If Me.RadioButton2.Checked Then
            Me.ComboTree2.Enabled = True
            Me.ComboTree1.Enabled = False
            Me.ComboBox3.Enabled = False
        End If
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If Me.RadioButton1.Checked Then
            Me.ComboTree2.Enabled = False
            Me.ComboTree1.Enabled = True
            Me.ComboBox3.Enabled = False
        End If
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If Me.RadioButton3.Checked Then
            Me.ComboTree2.Enabled = False
            Me.ComboTree1.Enabled = False
            Me.ComboBox3.Enabled = True
        End If
    End Sub
    Public Property progsettings() As cl_skapa.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property
    ''' <summary>
    ''' These hold the result of the selection for the caller, and they are rebuilt on every popup
    ''' close.
    ''' </summary>
    Public fastcoll As cl_skapa.FastCollection
    Public ägcoll As cl_skapa.ÄGCollection

    Private Sub ComboTree2_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree2.PopupClose
        Dim nod As DevComponents.AdvTree.Node
        Dim fastighet As cl_skapa.Fastighet
        ' The collection is rebuilt from scratch, so nodes that were unchecked since the last
        ' close are dropped.
        fastcoll = New FastCollection
        ' When "[Alla]" is checked, every property is added whatever its own box shows; for
        ' example, with [Alla], A and B and only [Alla] checked, fastcoll becomes {A, B}.
        If ComboTree2.Nodes(0).Checked = True Then
            For Each nod In ComboTree2.Nodes
                If nod.Index > 0 Then
                    fastighet = nod.Tag
                    fastcoll.Add(fastighet)
                End If
            Next
            Exit Sub
        End If
        For Each nod In ComboTree2.Nodes
            ' Index 0 is skipped so the ID -1 placeholder is never added; with only B checked the
            ' result is {B}, and with nothing checked it is empty.
            If nod.Checked And nod.Index > 0 Then
                fastighet = nod.Tag
                fastcoll.Add(fastighet)
            End If
        Next

    End Sub

    ''' <summary>
    ''' This works the same way as the property tree, but fills ägcoll from the owner nodes.
    ''' </summary>
    Private Sub ComboTree1_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree1.PopupClose
        Dim nod As DevComponents.AdvTree.Node
        Dim fastägare As cl_skapa.Fastägare
        ägcoll = New ÄGCollection
        ' A checked "[Alla]" node adds every owner, whether or not the owner nodes themselves are
        ' checked.
        If ComboTree1.Nodes(0).Checked = True Then
            For Each nod In ComboTree1.Nodes
                If nod.Index > 0 Then
                    fastägare = nod.Tag
                    ägcoll.Add(fastägare)
                End If
            Next
            Exit Sub
        End If
        For Each nod In ComboTree1.Nodes
            ' Only checked real owners are added, so the collection is empty when nothing is
            ' checked.
            If nod.Checked And nod.Index > 0 Then
                fastägare = nod.Tag
                ägcoll.Add(fastägare)
            End If
        Next

    End Sub

End Class
