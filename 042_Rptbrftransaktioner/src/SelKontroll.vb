' Builds the selection control for a report by filling two checkbox combo trees, one of owners and
' one of properties, from the collections in progsettings. Populate must run after progsettings is
' set, because it reads both of its collections. When a tree's popup closes, ägcoll or fastcoll is
' rebuilt from the checked nodes, and callers read those collections as the selection. The radio
' buttons keep only one tree enabled at a time. A saved selection string can restore one checked
' node and the from/tom date range.
Imports Rapporter
Partial Public Class SelKontroll
    Dim mydate As String = "", myfrom As String = "", mytom As String = ""
    Dim myrepdat As Rapportdatum
    Dim myprog As cl_skapa.progsettings
    ''' <summary>
    ''' Public selection results. Each popup close assigns a new collection instead of clearing the
    ''' old one, so a reference taken earlier keeps the earlier selection.
    ''' </summary>
    Public fastcoll As cl_skapa.FastCollection
    Public ägcoll As cl_skapa.ÄGCollection

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Property progsettings() As cl_skapa.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property

    Sub Populate(ByVal conn As ADODB.Connection, ByVal selektion As String)
        Dim errstring As String = ""
        Dim rs As ADODB.Recordset
        Dim fast As cl_skapa.Fastägare
        Dim fastig As cl_skapa.Fastighet
        Dim myenh As New cl_skapa.Class1
        ' -2 means the saved selection supplied no value. The restore tests below use "> -2", so a
        ' restored -1 matches and checks the [Alla] node.
        Dim vemid As Long = -2
        Dim fastid As Long = -2, tkonto As Long = -2, belagd As Long = -2
        Dim datum As String = Now.ToShortDateString, dat_f As String = "", dat_t As String = ""
        Dim endast_ej_betalda As Integer = 1
        Dim org_nr As Long = -2, namn As Long = -2
        Dim coll1 As Collection = Nothing, coll2 As Collection = Nothing
        Dim flagga1 As Boolean = False, flagga2 As Boolean = False
        Dim nod As DevComponents.AdvTree.Node
        myenh.GetValues(selektion, vemid, fastid, tkonto, belagd, datum, dat_f, dat_t, endast_ej_betalda, org_nr, namn, coll1, coll2, flagga1, flagga2)
        ' Fresh collections drop the previous selection. A saved selection checked below fills
        ' them as if its popup had closed.
        fastcoll = New cl_skapa.FastCollection
        ägcoll = New cl_skapa.ÄGCollection
        ComboTree1.Nodes.Clear()
        ComboTree2.Nodes.Clear()
        ' Keeps the popup open after a click so several boxes can be ticked before PopupClose
        ' rebuilds the collection.
        ComboTree1.SelectionClosesPopup = False
        ComboTree2.SelectionClosesPopup = False
        nod = New DevComponents.AdvTree.Node
        nod.Text = "[Alla]"
        nod.CheckBoxVisible = True
        nod.Checked = False
        ' Every node, the [Alla] node included, carries a tag of the tree's item type, so the
        ' casts in the restore loop and in PopupClose never meet a missing or foreign tag.
        fast = New cl_skapa.Fastägare(-1, "[Alla]")
        nod.Tag = fast
        ComboTree1.Nodes.Add(nod)
        For Each fast In progsettings.ägcoll
            nod = New DevComponents.AdvTree.Node
            nod.Text = fast.Namn
            nod.CheckBoxVisible = True
            nod.Checked = False
            nod.Tag = fast
            ComboTree1.Nodes.Add(nod)
        Next
        fastig = New cl_skapa.Fastighet("[Alla]", "", Nothing)
        ' Gives the [Alla] property node an ID of -1, distinct from the unset marker -2, so a
        ' saved fastid of -1 restores it.
        fastig.ID = -1
        nod = New DevComponents.AdvTree.Node
        nod.Text = "[Alla]"
        nod.CheckBoxVisible = True
        nod.Checked = False
        nod.Tag = fastig
        ComboTree2.Nodes.Add(nod)
        For Each fastig In progsettings.fastcoll
            nod = New DevComponents.AdvTree.Node
            nod.Text = fastig.Nr & ", " & fastig.Namn
            nod.CheckBoxVisible = True
            nod.Checked = False
            nod.Tag = fastig
            ComboTree2.Nodes.Add(nod)
        Next
        ' The owner choice wins: a property ID is restored only when no owner ID was saved, and at
        ' most one node is checked.
        If vemid > -2 Then
            For Each nod In ComboTree1.Nodes
                If CType(nod.Tag, cl_skapa.Fastägare).ID = vemid Then
                    nod.Checked = True
                    ComboTree1.SelectedNode = nod
                    ComboTree1_PopupClose(ComboTree1, EventArgs.Empty)
                    Exit For
                End If
            Next
        ElseIf fastid > -2 Then
            For Each nod In ComboTree2.Nodes
                If CType(nod.Tag, cl_skapa.Fastighet).ID = fastid Then
                    nod.Checked = True
                    ComboTree2.SelectedNode = nod
                    ComboTree2_PopupClose(ComboTree2, EventArgs.Empty)
                    Exit For
                End If
            Next
        End If
        ' Default range when none was saved: in months 10 to 12 it is the current calendar year,
        ' otherwise the previous one. For example, month 3 gives January 1 to December 31 of last
        ' year.
        If Now.Month > 9 Then
            ' Building the date from an ISO-style string and storing ToShortDateString keeps dat_f
            ' in the local short format that CDate parses back below.
            If dat_f = "" Then dat_f = CDate(Now.Year & "-" & "01-01").ToShortDateString
            If dat_t = "" Then dat_t = CDate(Now.Year & "-" & "12-31").ToShortDateString
        Else
            If dat_f = "" Then dat_f = CDate(Now.AddYears(-1).Year & "-" & "01-01").ToShortDateString
            If dat_t = "" Then dat_t = CDate(Now.AddYears(-1).Year & "-" & "12-31").ToShortDateString
        End If
        Me.from.Value = CDate(dat_f)
        Me.tom.Value = CDate(dat_t)

    End Sub

    Private Sub Selkontroll_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Both trees track the group box width, less a 30-pixel margin, whenever the control
        ' resizes.
        ComboTree1.Width = GroupBox1.Width - 30
        ComboTree2.Width = GroupBox1.Width - 30
    End Sub

    Property period() As Rapportdatum
        Get
            Return myrepdat
        End Get
        Set(ByVal Value As Rapportdatum)
            myrepdat = Value
        End Set
    End Property

    ''' <summary>
    ''' Mirrors RadioButton2_CheckedChanged, so whichever handler fires, one tree ends up enabled
    ''' and the other disabled.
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

    ''' <summary>
    ''' Node 0 is [Alla]. If it is checked, every property node is added whatever its own checkbox
    ''' says. Otherwise only checked nodes are added. Node 0 itself is never added, and an empty
    ''' tick set yields an empty fastcoll.
    ''' </summary>
    Private Sub ComboTree2_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree2.PopupClose
        fastcoll = New cl_skapa.FastCollection
        Dim node As DevComponents.AdvTree.Node
        If ComboTree2.Nodes(0).Checked Then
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
    ''' Same rule as ComboTree2_PopupClose, applied to owners and ägcoll.
    ''' </summary>
    Private Sub ComboTree1_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree1.PopupClose
        ägcoll = New cl_skapa.ÄGCollection
        Dim node As DevComponents.AdvTree.Node
        If ComboTree1.Nodes(0).Checked Then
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
