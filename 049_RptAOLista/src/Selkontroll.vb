' Presents report selection criteria and turns the user's ticks into collections that callers read
' afterwards. Populate fills four check-box tree combos. Owners and properties come from the
' progsettings collections. Two responsible-person trees are built from fixed marker entries plus
' rows of the Användare and Externakontakter tables, read over the given ADO connection. Populate
' also presets a one-month date range. Every tree keeps an "[Alla]" node at index 0, and each
' PopupClose handler rebuilds its public collection from the checked nodes. Three check boxes act
' as exclusive options deciding which trees are enabled, and progsettings must be set before
' Populate runs.
Imports Rapporter
Imports ADODB
Imports cl_skapa
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.Document.Section
Imports GrapeCity.ActiveReports.SectionReportModel
Imports DevComponents.AdvTree

Public Class Selkontroll
    Inherits System.Windows.Forms.UserControl
    Private mydate As String = ""
    Private myfrom As String = ""
    Private mytom As String = ""
    Private myrepdat As Rapportdatum
    ''' <summary>
    ''' Query text and recordset shared by every lookup in Populate; each recordset is closed and
    ''' released before the next query reuses these fields.
    ''' </summary>
    Private sq As String = ""
    Private rst As Recordset
    Private myprog As progsettings
    ''' <summary>
    ''' Selection outputs read by callers: Populate resets fastcoll and ägcoll to empty collections,
    ''' and the matching PopupClose handlers replace them with the checked properties and owners.
    ''' </summary>
    Public fastcoll As cl_skapa.FastCollection
    Public ägcoll As cl_skapa.ÄGCollection
    ''' <summary>
    ''' Responsible-person selections from ComboTree5 and ComboTree3 respectively; both stay Nothing
    ''' until their tree's popup has closed once, since only the PopupClose handlers assign them.
    ''' </summary>
    Public ansvarigcoll As Collection
    Public ansvcoll As Collection
    ''' <summary>
    ''' Keeps all five combos 30 pixels narrower than GroupBox1 so they stay inside it as the
    ''' control is resized.
    ''' </summary>
    Private Sub Selkontroll_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ComboTree1.Width = GroupBox1.Width - 30
        ComboTree2.Width = GroupBox1.Width - 30
        ComboTree3.Width = GroupBox1.Width - 30
        ComboTree4.Width = GroupBox1.Width - 30
        ComboTree5.Width = GroupBox1.Width - 30
    End Sub

    ''' <summary>
    ''' Supplies the owner and property collections and the current user that Populate reads, so it
    ''' must be assigned first; Populate fails if it is Nothing.
    ''' </summary>
    Public Property progsettings() As progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As progsettings)
            myprog = Value
        End Set
    End Property
    ''' <summary>
    ''' Rebuilds ComboTree1, 2, 3 and 5 from scratch, so calling it again discards earlier ticks.
    ''' ComboTree4 is neither cleared nor filled here and must already hold at least one node,
    ''' because its first node is checked at the end.
    ''' </summary>
    Public Sub Populate(ByVal conn As Connection, ByVal selektion As String)
        Dim AD1 As New Class1
        Dim id As Long = -2
        Dim id2 As Long = -2
        Dim id3 As Long = -2
        Dim id4 As Long = -2
        Dim dat As String = Now.ToShortDateString
        Dim ben As String = ""
        Dim num As String = ""
        Dim rr As Integer = 1
        Dim i As Long = -2
        Dim n As DevComponents.AdvTree.Node
        Dim ans As ansvarig
        Dim person As user
        Dim kontakt As extkontakt
        Dim a As Node

        AD1.GetValues(selektion, id, id2, id3, id4, dat, ben, num, rr, 0, i, Nothing, Nothing, False, False)

        ' These stay empty until the matching popup closes, because only the PopupClose handlers
        ' fill them.
        fastcoll = New FastCollection
        ägcoll = New ÄGCollection

        ComboTree1.Nodes.Clear()
        ComboTree2.Nodes.Clear()
        ComboTree3.Nodes.Clear()
        ComboTree5.Nodes.Clear()
        ' With SelectionClosesPopup off the popup stays open while several nodes are ticked, so
        ' PopupClose runs once after the whole selection.
        ComboTree1.SelectionClosesPopup = False
        ComboTree2.SelectionClosesPopup = False
        ComboTree3.SelectionClosesPopup = False
        ComboTree5.SelectionClosesPopup = False
        Dim Äg As cl_skapa.Fastägare

        ' Node 0 carries an owner with ID -1; the PopupClose handler skips it by index and treats
        ' its tick as "all owners".
        n = New DevComponents.AdvTree.Node
        n.Text = "[Alla]"
        n.CheckBoxVisible = True
        n.Checked = False
        Äg = New cl_skapa.Fastägare(-1, "[Alla]")
        n.Tag = Äg
        Me.ComboTree1.Nodes.Add(n)
        For Each Äg In progsettings.ägcoll
            n = New DevComponents.AdvTree.Node
            n.Text = Äg.Namn
            n.CheckBoxVisible = True
            n.Checked = False
            n.Tag = Äg
            Me.ComboTree1.Nodes.Add(n)
        Next
        Dim fast As cl_skapa.Fastighet
        ' The "[Alla]" property likewise gets ID -1 and is skipped by index in
        ' ComboTree2_PopupClose.
        fast = New cl_skapa.Fastighet("[Alla]", "", Nothing)
        fast.ID = -1
        n = New DevComponents.AdvTree.Node
        n.Text = "[Alla]"
        n.CheckBoxVisible = True
        n.Checked = False
        n.Tag = fast
        Me.ComboTree2.Nodes.Add(n)
        For Each fast In progsettings.fastcoll
            n = New DevComponents.AdvTree.Node
            n.Text = fast.Nr & ", " & fast.Namn
            n.CheckBoxVisible = True
            n.Checked = False
            n.Tag = fast
            Me.ComboTree2.Nodes.Add(n)
        Next

        ' ComboTree5 gets two fixed leaf entries at indexes 0 and 1, "[Alla]" and "[Ansvarig EJ
        ' utsedd]", both with no user and no contact; ComboTree5_SelectionChanged relies on these
        ' positions.
        ans = New ansvarig
        ans.namn = "[Alla]"
        ans.användare = Nothing
        ans.extern = Nothing
        n = New DevComponents.AdvTree.Node
        n.CheckBoxVisible = True
        n.Tag = ans
        n.Text = ans.ToString
        Me.ComboTree5.Nodes.Add(n)
        ans = New ansvarig
        ans.namn = "[Ansvarig EJ utsedd]"
        ans.användare = Nothing
        ans.extern = Nothing
        n = New DevComponents.AdvTree.Node
        n.CheckBoxVisible = True
        n.Tag = ans
        n.Text = ans.ToString
        Me.ComboTree5.Nodes.Add(n)

        ' The "[Användare]" group, with one child per Användare row ordered by name, is added only
        ' when progsettings has a current user; otherwise the external-contacts group moves up to
        ' index 2.
        If Not myprog.CurrentUser Is Nothing Then
            ans = New ansvarig
            ans.namn = "[Användare]"
            ans.användare = Nothing
            ans.extern = Nothing
            n = New DevComponents.AdvTree.Node
            n.CheckBoxVisible = True
            n.Tag = ans
            n.Text = ans.ToString
            ' Each child's ansvarig carries a user built from Namn and Användar-ID, which
            ' ComboTree5_PopupClose tests to tell people apart from group and marker nodes.
            sq = "SELECT * FROM Användare ORDER BY Namn;"
            rst = New Recordset
            rst.Open(sq, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            While Not rst.EOF
                person = New user
                person.Namn = rst("Namn").Value
                person.ID = rst("Användar-ID").Value
                ans = New ansvarig
                ans.namn = rst("Namn").Value
                ans.användare = person
                ans.extern = Nothing
                a = New Node
                a.CheckBoxVisible = True
                a.Tag = ans
                a.Text = ans.ToString
                n.Nodes.Add(a)
                rst.MoveNext()
            End While
            rst.Close()
            rst = Nothing
            Me.ComboTree5.Nodes.Add(n)
        End If

        ' The external group node holds a contact with ID 0 in extern. The "[Alla]" branch of
        ' ComboTree5_PopupClose looks only at children, so it never adds this node, but the other
        ' branch adds it when ticked.
        kontakt = New extkontakt(0, "[Externa kontakter]")
        ans = New ansvarig
        ans.namn = "[Externa kontakter]"
        ans.användare = Nothing
        ans.extern = kontakt
        n = New DevComponents.AdvTree.Node
        n.CheckBoxVisible = True
        n.Tag = ans
        n.Text = ans.ToString
        sq = "SELECT * FROM Externakontakter ORDER BY Namn;"
        rst = New Recordset
        rst.Open(sq, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        While Not rst.EOF
            kontakt = New extkontakt(rst("Kontakt-ID").Value, rst("Namn").Value)
            ans = New ansvarig
            ans.namn = rst("Namn").Value
            ans.användare = Nothing
            ans.extern = kontakt
            a = New Node
            a.CheckBoxVisible = True
            a.Tag = ans
            a.Text = ans.ToString
            n.Nodes.Add(a)
            rst.MoveNext()
        End While
        rst.Close()
        rst = Nothing
        Me.ComboTree5.Nodes.Add(n)

        ' ComboTree3 repeats ComboTree5's layout without the "[Ansvarig EJ utsedd]" entry, so its
        ' groups start at index 1.
        ans = New ansvarig
        ans.namn = "[Alla]"
        ans.användare = Nothing
        ans.extern = Nothing
        n = New DevComponents.AdvTree.Node
        n.CheckBoxVisible = True
        n.Tag = ans
        n.Text = ans.ToString
        Me.ComboTree3.Nodes.Add(n)

        If Not myprog.CurrentUser Is Nothing Then
            ans = New ansvarig
            ans.namn = "[Användare]"
            ans.användare = Nothing
            ans.extern = Nothing
            n = New DevComponents.AdvTree.Node
            n.CheckBoxVisible = True
            n.Tag = ans
            n.Text = ans.ToString
            sq = "SELECT * FROM Användare ORDER BY Namn;"
            rst = New Recordset
            rst.Open(sq, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            While Not rst.EOF
                person = New user
                person.Namn = rst("Namn").Value
                person.ID = rst("Användar-ID").Value
                ans = New ansvarig
                ans.namn = rst("Namn").Value
                ans.användare = person
                ans.extern = Nothing
                a = New Node
                a.CheckBoxVisible = True
                a.Tag = ans
                a.Text = ans.ToString
                n.Nodes.Add(a)
                rst.MoveNext()
            End While
            rst.Close()
            rst = Nothing
            Me.ComboTree3.Nodes.Add(n)
        End If

        kontakt = New extkontakt(0, "[Externa kontakter]")
        ans = New ansvarig
        ans.namn = "[Externa kontakter]"
        ans.användare = Nothing
        ans.extern = kontakt
        n = New DevComponents.AdvTree.Node
        n.CheckBoxVisible = True
        n.Tag = ans
        n.Text = ans.ToString
        sq = "SELECT * FROM Externakontakter ORDER BY Namn;"
        rst = New Recordset
        rst.Open(sq, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        While Not rst.EOF
            kontakt = New extkontakt(rst("Kontakt-ID").Value, rst("Namn").Value)
            ans = New ansvarig
            ans.namn = rst("Namn").Value
            ans.användare = Nothing
            ans.extern = kontakt
            a = New Node
            a.CheckBoxVisible = True
            a.Tag = ans
            a.Text = ans.ToString
            n.Nodes.Add(a)
            rst.MoveNext()
        End While
        rst.Close()
        rst = Nothing
        Me.ComboTree3.Nodes.Add(n)

        ' Preselects "[Alla]" in ComboTree3; ansvcoll is still not filled until that popup closes.
        If ComboTree3.Nodes.Count > 0 Then
            Me.ComboTree3.Nodes(0).Checked = True
            Me.ComboTree3.SelectedNode = Me.ComboTree3.Nodes(0)
        End If


        ' Up to day 20 the range is the current month; after day 20 it is the next month. The end
        ' is the start plus one month minus a day, so on day 25 the range runs from day 1 to the
        ' last day of the following month.
        If Now.Day > 20 Then
            ' Keeping eight characters of the short date and appending "01" gives the first of the
            ' month only when the short date pattern starts with a four-digit year and two-digit
            ' month, such as yyyy-MM-dd.
            Me.DateTimeInput1.Value = CDate(Now.ToShortDateString.Substring(0, 8) & "01").AddMonths(1)
            Me.DateTimeInput2.Value = DateTimeInput1.Value.AddMonths(1).AddDays(-1)
        Else
            Me.DateTimeInput1.Value = CDate(Now.ToShortDateString.Substring(0, 8) & "01")
            Me.DateTimeInput2.Value = DateTimeInput1.Value.AddMonths(1).AddDays(-1)
        End If

        ' Checks and selects ComboTree4's first node as its default.
        Me.ComboTree4.Nodes(0).Checked = True
        Me.ComboTree4.SelectedNode = Me.ComboTree4.Nodes(0)
    End Sub
    ''' <summary>
    ''' A ticked "[Alla]" adds every property after index 0 whatever its own tick; otherwise only
    ''' ticked nodes are added. The -1 placeholder never enters fastcoll.
    ''' </summary>
    Private Sub ComboTree2_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree2.PopupClose
        fastcoll = New cl_skapa.FastCollection
        If ComboTree2.Nodes(0).Checked Then
            For Each n As DevComponents.AdvTree.Node In ComboTree2.Nodes
                If n.Index > 0 Then
                    fastcoll.Add(n.Tag)
                End If
            Next
        Else
            For Each n As DevComponents.AdvTree.Node In ComboTree2.Nodes
                If n.Checked And n.Index > 0 Then
                    fastcoll.Add(n.Tag)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Same rule as ComboTree2_PopupClose, applied to owners and ägcoll.
    ''' </summary>
    Private Sub ComboTree1_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree1.PopupClose
        ägcoll = New cl_skapa.ÄGCollection
        If ComboTree1.Nodes(0).Checked Then
            For Each n As DevComponents.AdvTree.Node In ComboTree1.Nodes
                If n.Index > 0 Then
                    ägcoll.Add(n.Tag)
                End If
            Next
        Else
            For Each n As DevComponents.AdvTree.Node In ComboTree1.Nodes
                If n.Checked And n.Index > 0 Then
                    ägcoll.Add(n.Tag)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' X1 enables the owner tree, X2 the property tree, and X3 ComboTree5 while disabling and
    ''' deselecting ComboTree3. Unchecking the other boxes here raises their CheckedChanged
    ''' handlers, which rerun the same logic. In this handler X1 wins when several are checked.
    ''' </summary>
    Private Sub CheckBoxX1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxX1.CheckedChanged
        ' ComboTree3 is re-enabled first so it stays usable in every case except the X3 branch,
        ' including when no box is checked.
        Me.ComboTree3.Enabled = True
        If CheckBoxX1.Checked Then
            Me.CheckBoxX2.Checked = False
            Me.CheckBoxX3.Checked = False
            Me.ComboTree5.Enabled = False
            Me.ComboTree1.Enabled = True
            Me.ComboTree2.Enabled = False
        ElseIf CheckBoxX2.Checked Then
            Me.CheckBoxX1.Checked = False
            Me.CheckBoxX3.Checked = False
            Me.ComboTree5.Enabled = False
            Me.ComboTree1.Enabled = False
            Me.ComboTree2.Enabled = True
        ElseIf CheckBoxX3.Checked Then
            Me.CheckBoxX1.Checked = False
            Me.CheckBoxX2.Checked = False
            Me.ComboTree1.Enabled = False
            Me.ComboTree2.Enabled = False
            Me.ComboTree5.Enabled = True
            Me.ComboTree3.Enabled = False
            Me.ComboTree3.SelectedNode = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same branch logic as CheckBoxX1_CheckedChanged, except that a checked CheckBoxX2 takes
    ''' precedence over CheckBoxX1, so the options behave like radio buttons whichever one fires.
    ''' </summary>
    Private Sub CheckBoxX2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxX2.CheckedChanged
        Me.ComboTree3.Enabled = True
        If CheckBoxX1.Checked And Not CheckBoxX2.Checked Then
            Me.CheckBoxX2.Checked = False
            Me.ComboTree1.Enabled = True
            Me.ComboTree2.Enabled = False
            Me.CheckBoxX3.Checked = False
            Me.ComboTree5.Enabled = False
        ElseIf CheckBoxX2.Checked Then
            Me.CheckBoxX1.Checked = False
            Me.ComboTree1.Enabled = False
            Me.ComboTree2.Enabled = True
            Me.CheckBoxX3.Checked = False
            Me.ComboTree5.Enabled = False
        ElseIf CheckBoxX3.Checked Then
            Me.CheckBoxX1.Checked = False
            Me.CheckBoxX2.Checked = False
            Me.ComboTree1.Enabled = False
            Me.ComboTree2.Enabled = False
            Me.ComboTree5.Enabled = True
            Me.ComboTree3.Enabled = False
            Me.ComboTree3.SelectedNode = Nothing
        End If
    End Sub

    ''' <summary>
    ''' With "[Alla]" ticked, ansvcoll holds only that marker entry, not every person. Otherwise it
    ''' holds each ticked top node after index 0 and each ticked child, so a ticked group and its
    ''' ticked children are both added.
    ''' </summary>
    Private Sub ComboTree3_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree3.PopupClose
        ansvcoll = New Collection
        If ComboTree3.Nodes(0).Checked Then
            ansvcoll.Add(ComboTree3.Nodes(0).Tag)
        Else
            For Each n As DevComponents.AdvTree.Node In ComboTree3.Nodes
                If n.Checked And n.Index > 0 Then
                    If Not n.Tag Is Nothing Then
                        ansvcoll.Add(n.Tag)
                    End If
                End If
                For Each N2 As DevComponents.AdvTree.Node In n.Nodes
                    If N2.Checked Then
                        If Not N2.Tag Is Nothing Then
                            ansvcoll.Add(N2.Tag)
                        End If
                    End If
                Next
            Next
        End If
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub

    ''' <summary>
    ''' Same branch logic as the other two option handlers, except that a checked CheckBoxX3 takes
    ''' precedence over CheckBoxX1 and CheckBoxX2.
    ''' </summary>
    Private Sub CheckBoxX3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxX3.CheckedChanged
        Me.ComboTree3.Enabled = True
        If CheckBoxX1.Checked And Not CheckBoxX3.Checked Then
            Me.CheckBoxX2.Checked = False
            Me.CheckBoxX3.Checked = False
            Me.ComboTree5.Enabled = False
            Me.ComboTree1.Enabled = True
            Me.ComboTree2.Enabled = False
        ElseIf CheckBoxX2.Checked And Not CheckBoxX3.Checked Then
            Me.CheckBoxX1.Checked = False
            Me.CheckBoxX3.Checked = False
            Me.ComboTree5.Enabled = False
            Me.ComboTree1.Enabled = False
            Me.ComboTree2.Enabled = True
        ElseIf CheckBoxX3.Checked Then
            Me.CheckBoxX1.Checked = False
            Me.CheckBoxX2.Checked = False
            Me.ComboTree1.Enabled = False
            Me.ComboTree2.Enabled = False
            Me.ComboTree5.Enabled = True
            Me.ComboTree3.Enabled = False
            Me.ComboTree3.SelectedNode = Nothing
        End If
    End Sub

    ''' <summary>
    ''' A ticked "[Alla]" expands into the individual people: every child of a top node after index
    ''' 0 that has a user or a contact. Group nodes and the "[Ansvarig EJ utsedd]" marker are left
    ''' out even if ticked.
    ''' </summary>
    Private Sub ComboTree5_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree5.PopupClose
        ansvarigcoll = New Collection
        If ComboTree5.Nodes(0).Checked Then
            For Each n As DevComponents.AdvTree.Node In ComboTree5.Nodes
                If n.Index > 0 Then
                    For Each C As DevComponents.AdvTree.Node In n.Nodes
                        If Not C.Tag Is Nothing Then
                            Dim a As ansvarig
                            a = C.Tag
                            If Not a.användare Is Nothing Or Not a.extern Is Nothing Then
                                ansvarigcoll.Add(C.Tag)
                            End If
                        End If
                    Next
                End If
            Next
        Else
            For Each N As DevComponents.AdvTree.Node In ComboTree5.Nodes
                If N.Checked And N.Index > 0 Then
                    If Not N.Tag Is Nothing Then
                        ansvarigcoll.Add(N.Tag)
                        ' Exit For leaves the outer loop, since the child loop has not started
                        ' yet. This marker sits at index 1, right after the skipped node 0, so
                        ' ticking it leaves ansvarigcoll with only the marker and ignores every
                        ' user and contact tick.
                        If DirectCast(N.Tag, ansvarig).namn = "[Ansvarig EJ utsedd]" Then
                            Exit For
                        End If
                    End If
                End If
                For Each N2 As DevComponents.AdvTree.Node In N.Nodes
                    If N2.Checked Then
                        If Not N2.Tag Is Nothing Then
                            ansvarigcoll.Add(N2.Tag)
                        End If
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Picking a node that is still unticked ticks all of its children, so choosing a group selects
    ''' everyone in it. Unless the picked node is "[Alla]", the "[Alla]" and "[Ansvarig EJ utsedd]"
    ''' entries at indexes 0 and 1 are unticked.
    ''' </summary>
    Private Sub ComboTree5_SelectionChanged(ByVal sender As Object, ByVal e As DevComponents.AdvTree.AdvTreeNodeEventArgs) Handles ComboTree5.SelectionChanged
        If Not e.Node Is Nothing Then
            If e.Node.CheckState = CheckState.Unchecked Then
                If e.Node.Text <> "[Alla]" Then
                    Me.ComboTree5.Nodes(0).Checked = False
                    Me.ComboTree5.Nodes(1).Checked = False
                End If
                ' The children of the picked node itself are checked.
                For Each N As DevComponents.AdvTree.Node In e.Node.Nodes
                    N.Checked = True
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike ComboTree5, this unchecks only node 0. It checks the children of the picked node
    ''' itself.
    ''' </summary>
    Private Sub ComboTree3_SelectionChanged(ByVal sender As Object, ByVal e As DevComponents.AdvTree.AdvTreeNodeEventArgs) Handles ComboTree3.SelectionChanged
        If Not e.Node Is Nothing Then
            ' Nothing happens when the picked node is already ticked, so reselecting a ticked
            ' group leaves its children's ticks unchanged.
            If e.Node.CheckState = CheckState.Unchecked Then
                If e.Node.Text <> "[Alla]" Then
                    Me.ComboTree3.Nodes(0).Checked = False
                End If
                For Each N As DevComponents.AdvTree.Node In e.Node.Nodes
                    N.Checked = True
                Next
            End If
        End If
    End Sub

End Class
