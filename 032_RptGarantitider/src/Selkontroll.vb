''' <summary>
''' A report selection control where the user picks property owners or properties in two checkable
''' combo trees; the choices are exposed as ägcoll and fastcoll, with a sort index. Populate must
''' run first, after progsettings is set. It fills both trees from progsettings, each behind an
''' "[Alla]" node. It then may preselect one owner or one property and run the matching PopupClose
''' handler so the collections match. Each PopupClose rebuilds its collection from the checked
''' nodes, the radio buttons switch which tree is enabled, and sort follows ComboBoxEx1.
''' </summary>
Public Class Selkontroll

    ''' <summary>
    ''' Backing field for progsettings. Populate reads its ägcoll and fastcoll, and
    ''' ComboTree1_PopupClose reads egenkontoplan, so it must be assigned before Populate is called.
    ''' </summary>
    Private myprog As cl_skapa.progsettings
    Public fastcoll As cl_skapa.FastCollection
    Public ägcoll As cl_skapa.ÄGCollection
    Public sort As Integer = 0
    Property progsettings() As cl_skapa.progsettings
        Get
            progsettings = myprog
        End Get
        Set(ByVal value As cl_skapa.progsettings)
            myprog = value
        End Set
    End Property

    Public conn As ADODB.Connection
    Public Sub Populate(ByVal conn As ADODB.Connection, ByVal selektion As String)

        Dim machinecode As String = ""
        Dim xma As New cl_skapa.Class1
        ' -2 means "no preselection". The "[Alla]" nodes use ID -1, so a value of -1 here checks
        ' the "[Alla]" node.
        Dim knr As Long = -2
        Dim fknr As Long = -2
        Dim hknr As Long = -2
        Dim hfknr As Long = -2
        Dim datum As String = Now.ToShortDateString
        Dim enr As String = ""
        Dim ref As String = ""
        Dim vit As Integer = 0
        Dim upptid As Long = 0
        Dim extraValue As Long = 0
        Dim firstList As Collection = Nothing
        Dim secondList As Collection = Nothing
        Dim firstFlag As Boolean = False
        Dim secondFlag As Boolean = False
        ' Of the variables handed to GetValues, only knr and fknr are read afterwards.
        xma.GetValues(selektion, knr, fknr, hknr, hfknr, datum, enr, ref, vit, extraValue, upptid, firstList, secondList, firstFlag, secondFlag)

        Me.conn = conn
        ' Both collections are replaced so a repeated Populate drops earlier picks. They stay
        ' empty unless a preselection below runs a PopupClose handler.
        fastcoll = New cl_skapa.FastCollection
        ägcoll = New cl_skapa.ÄGCollection
        ComboTree1.Nodes.Clear()
        ComboTree2.Nodes.Clear()
        ' Keeps the popup open while several checkboxes are ticked. The selection is read only
        ' when the popup closes.
        ComboTree1.SelectionClosesPopup = False
        ComboTree2.SelectionClosesPopup = False

        Dim xnod As DevComponents.AdvTree.Node = New DevComponents.AdvTree.Node
        xnod.Text = "[Alla]"
        xnod.CheckBoxVisible = True
        xnod.Checked = False

        ' The "[Alla]" node is added first, so it sits at index 0 with ID -1. Both PopupClose
        ' handlers rely on index 0 being this node and never add it to a collection.
        Dim xä As New cl_skapa.Fastägare(-1, "[Alla]")
        xnod.Tag = xä
        ComboTree1.Nodes.Add(xnod)
        For Each xä In progsettings.ägcoll
            xnod = New DevComponents.AdvTree.Node
            xnod.Text = xä.Namn
            xnod.CheckBoxVisible = True
            xnod.Checked = False
            xnod.Tag = xä
            ComboTree1.Nodes.Add(xnod)
        Next

        Dim xfa As New cl_skapa.Fastighet("[Alla]", "hej, inte tanken att vi skulle se den här", Nothing)
        xfa.ID = -1
        xnod = New DevComponents.AdvTree.Node
        xnod.Text = "[Alla]"
        xnod.CheckBoxVisible = True
        xnod.Checked = False

        xnod.Tag = xfa
        ComboTree2.Nodes.Add(xnod)
        For Each xfa In progsettings.fastcoll
            xnod = New DevComponents.AdvTree.Node
            xnod.Text = xfa.Nr & ", " & xfa.Namn
            xnod.CheckBoxVisible = True
            xnod.Checked = False
            xnod.Tag = xfa
            ComboTree2.Nodes.Add(xnod)
        Next

        ' An owner preselection wins over a property one. The handler is called directly so ägcoll
        ' holds the match without the user opening the popup. If no ID matches, ägcoll ends up
        ' empty.
        If knr > -2 Then
            For Each xnod In ComboTree1.Nodes
                If CType(xnod.Tag, cl_skapa.Fastägare).ID = knr Then
                    xnod.Checked = True
                    ComboTree1.SelectedNode = xnod
                    Exit For
                End If
            Next
            ComboTree1_PopupClose(ComboTree1, EventArgs.Empty)
        ElseIf fknr > -2 Then
            For Each xnod In ComboTree2.Nodes
                If CType(xnod.Tag, cl_skapa.Fastighet).ID = fknr Then
                    xnod.Checked = True
                    ComboTree2.SelectedNode = xnod
                    Exit For
                End If
            Next
            ' Switches to property mode. RadioButton2_CheckedChanged then disables ComboTree1,
            ' while the owner branch leaves the radio buttons as they are.
            RadioButton2.Checked = True
            ComboTree2_PopupClose(ComboTree2, EventArgs.Empty)
        End If
        ComboBoxEx1.SelectedIndex = 0
    End Sub

    Private Sub Selkontroll_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Both trees are kept 30 pixels narrower than the group box.
        ComboTree1.Width = GroupBox1.Width - 30
        ComboTree2.Width = GroupBox1.Width - 30
    End Sub
    ''' <summary>
    ''' Together with the RadioButton2 handler, this keeps one tree enabled and the other disabled
    ''' at any time.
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

    Private Sub ComboTree2_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree2.PopupClose
        fastcoll = New cl_skapa.FastCollection
        ' With "[Alla]" ticked, every other node is taken whatever its own checkbox says: [Alla]✓,
        ' A, B✓ gives A and B. Without it only ticked nodes count: [Alla], A✓, B gives A alone.
        If ComboTree2.Nodes(0).Checked Then
            For Each xnod As DevComponents.AdvTree.Node In ComboTree2.Nodes
                If xnod.Index > 0 Then
                    fastcoll.Add(CType(xnod.Tag, cl_skapa.Fastighet))
                End If
            Next
        Else
            For Each xnod As DevComponents.AdvTree.Node In ComboTree2.Nodes
                If xnod.Checked And xnod.Index > 0 Then
                    fastcoll.Add(CType(xnod.Tag, cl_skapa.Fastighet))
                End If
            Next
        End If
    End Sub

    Private Sub ComboTree1_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree1.PopupClose
        ägcoll = New cl_skapa.ÄGCollection
        If ComboTree1.Nodes(0).Checked Then
            For Each xnod As DevComponents.AdvTree.Node In ComboTree1.Nodes
                If xnod.Index > 0 Then
                    ägcoll.Add(CType(xnod.Tag, cl_skapa.Fastägare))
                End If
            Next
        Else
            For Each xnod As DevComponents.AdvTree.Node In ComboTree1.Nodes
                If xnod.Checked And xnod.Index > 0 Then
                    ägcoll.Add(CType(xnod.Tag, cl_skapa.Fastägare))
                End If
            Next
        End If
        ' Only a warning: the selection is kept. For example, two owners picked with egenkontoplan
        ' set shows the message, but ägcoll still holds both.
        If ägcoll.Count > 1 And progsettings.egenkontoplan Then
            MsgBox("Ni har 'inställningar per fastighetsägare' vilket innebär att kategorier gäller per " & _
            "fastighetsägare. För att garantera rapportens utfall Bör Ni bara välja en fastighetsägare i urvalet åt gången.", MsgBoxStyle.Exclamation, "Skriv rapport")
        End If
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub ComboBoxEx1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxEx1.SelectedIndexChanged
        ' The selected index is stored as is. Populate sets index 0, so sort starts at 0.
        sort = ComboBoxEx1.SelectedIndex
    End Sub
End Class
