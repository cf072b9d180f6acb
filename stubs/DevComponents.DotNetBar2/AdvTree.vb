' Stand-in for DevComponents DotNetBar (DevComponents.DotNetBar2.dll): namespace DevComponents.AdvTree — the AdvTree control,
' its Node/Cell/ColumnHeader model and event arguments. The tree is shown by a standard TreeView; each Node keeps a TreeNode
' in step with it, and a node with extra cells shows them after its text, one per column.

Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace DevComponents.AdvTree

    ' One cell of a node: Cells(0) is the node's own text, the next cells fill the next columns.
    Public Class Cell
        Private _text As String = ""
        Friend Owner As Node

        Public Sub New()
        End Sub

        Public Sub New(text As String)
            _text = If(text, "")
        End Sub

        Public Property Tag As Object

        ' The node the cell belongs to.
        Public ReadOnly Property Parent As Node
            Get
                Return Owner
            End Get
        End Property

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "")
                If Owner IsNot Nothing Then Owner.CellChanged(Me)
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return _text
        End Function
    End Class

    Public Class CellCollection
        Inherits Collection(Of Cell)

        Private ReadOnly _owner As Node

        Friend Sub New(owner As Node)
            _owner = owner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As Cell)
            MyBase.InsertItem(index, item)
            item.Owner = _owner
            _owner.UpdateDisplay()
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As Cell)
            MyBase.SetItem(index, item)
            item.Owner = _owner
            _owner.UpdateDisplay()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            _owner.UpdateDisplay()
        End Sub

        Public Sub AddRange(cells As Cell())
            For Each c As Cell In cells
                Add(c)
            Next
        End Sub
    End Class

    ' A node of an AdvTree (text, check box, tag, cells, child nodes).
    <DesignTimeVisible(False), ToolboxItem(False)>
    Public Class Node
        Inherits Component

        Friend ReadOnly TreeNode As New TreeNode
        Private ReadOnly _cells As CellCollection
        Private ReadOnly _nodes As NodeCollection
        Private _checkBoxVisible As Boolean
        Private _visible As Boolean = True
        Private _checkState As CheckState = CheckState.Unchecked
        Friend ParentNode As Node
        Friend OwnerCollection As NodeCollection

        Public Sub New()
            TreeNode.Tag = Me
            _cells = New CellCollection(Me)
            _cells.Add(New Cell())
            _nodes = New NodeCollection(Me)
        End Sub

        Public Sub New(text As String)
            Me.New()
            Me.Text = text
        End Sub

        Public Property Name As String
            Get
                Return TreeNode.Name
            End Get
            Set(value As String)
                TreeNode.Name = value
            End Set
        End Property

        Public Property Tag As Object

        ' Index of the node's image in the tree's ImageList.
        Public Property ImageIndex As Integer
            Get
                Return TreeNode.ImageIndex
            End Get
            Set(value As Integer)
                TreeNode.ImageIndex = value
                TreeNode.SelectedImageIndex = value
            End Set
        End Property

        ' An image of its own for the node (kept; the view shows ImageList images).
        Public Property Image As Image

        Public Property Text As String
            Get
                Return _cells(0).Text
            End Get
            Set(value As String)
                _cells(0).Text = value
            End Set
        End Property

        Public ReadOnly Property Cells As CellCollection
            Get
                Return _cells
            End Get
        End Property

        Public ReadOnly Property Nodes As NodeCollection
            Get
                Return _nodes
            End Get
        End Property

        Public ReadOnly Property Parent As Node
            Get
                Return ParentNode
            End Get
        End Property

        ' Position of the node among its siblings.
        Public ReadOnly Property Index As Integer
            Get
                If OwnerCollection Is Nothing Then Return -1
                Return OwnerCollection.IndexOf(Me)
            End Get
        End Property

        Friend ReadOnly Property TreeControl As AdvTree
            Get
                If OwnerCollection Is Nothing Then Return Nothing
                Return OwnerCollection.Tree
            End Get
        End Property

        Public Property CheckBoxVisible As Boolean
            Get
                Return _checkBoxVisible
            End Get
            Set(value As Boolean)
                _checkBoxVisible = value
                Dim t As AdvTree = TreeControl
                If value AndAlso t IsNot Nothing Then t.ShowCheckBoxes()
            End Set
        End Property

        Public Property Checked As Boolean
            Get
                Return _checkState = CheckState.Checked
            End Get
            Set(value As Boolean)
                CheckState = If(value, CheckState.Checked, CheckState.Unchecked)
            End Set
        End Property

        Public Property CheckState As CheckState
            Get
                Return _checkState
            End Get
            Set(value As CheckState)
                If _checkState = value Then Return
                _checkState = value
                If TreeNode.Checked <> (value = CheckState.Checked) Then
                    TreeNode.Checked = (value = CheckState.Checked)
                Else
                    Dim t As AdvTree = TreeControl
                    If t IsNot Nothing Then t.RaiseAfterCheck(Me)
                End If
            End Set
        End Property

        ' Called when the user ticks the node's box in the view.
        Friend Sub CheckedFromView(value As Boolean)
            _checkState = If(value, CheckState.Checked, CheckState.Unchecked)
        End Sub

        Public Property Expanded As Boolean
            Get
                Return TreeNode.IsExpanded
            End Get
            Set(value As Boolean)
                If value Then TreeNode.Expand() Else TreeNode.Collapse()
            End Set
        End Property

        Public Sub Expand()
            TreeNode.Expand()
        End Sub

        Public Sub Collapse()
            TreeNode.Collapse()
        End Sub

        Public Sub EnsureVisible()
            If TreeNode.TreeView IsNot Nothing Then TreeNode.EnsureVisible()
        End Sub

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                If _visible = value Then Return
                _visible = value
                If OwnerCollection IsNot Nothing Then OwnerCollection.VisibilityChanged(Me)
            End Set
        End Property

        Friend Sub CellChanged(c As Cell)
            UpdateDisplay()
        End Sub

        ' The text the TreeView shows: the node's text, then its other cells, one per column.
        Friend Sub UpdateDisplay()
            If _cells Is Nothing OrElse _cells.Count = 0 Then Return
            If _cells.Count = 1 Then
                TreeNode.Text = _cells(0).Text
            Else
                Dim parts As New List(Of String)
                For Each c As Cell In _cells
                    parts.Add(c.Text)
                Next
                ' Cell texts are joined with a fixed separator, so they do not line up under the
                ' header labels whatever the column widths are. AdvTree draws each cell inside its
                ' own column.
                TreeNode.Text = String.Join("   |   ", parts)
            End If
        End Sub

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    ' Child nodes of a node or the top nodes of a tree; kept in step with the TreeView's nodes.
    Public Class NodeCollection
        Inherits Collection(Of Node)

        Private ReadOnly _ownerNode As Node
        Private _tree As AdvTree

        Friend Sub New(owner As Node)
            _ownerNode = owner
        End Sub

        Friend Sub New(tree As AdvTree)
            _tree = tree
        End Sub

        Friend ReadOnly Property Tree As AdvTree
            Get
                If _tree IsNot Nothing Then Return _tree
                If _ownerNode IsNot Nothing AndAlso _ownerNode.OwnerCollection IsNot Nothing Then Return _ownerNode.OwnerCollection.Tree
                Return Nothing
            End Get
        End Property

        Private ReadOnly Property ViewNodes As TreeNodeCollection
            Get
                If _ownerNode IsNot Nothing Then Return _ownerNode.TreeNode.Nodes
                Return _tree.View.Nodes
            End Get
        End Property

        Public Sub AddRange(nodes As Node())
            For Each n As Node In nodes
                Add(n)
            Next
        End Sub

        Public Overloads Function Add(node As Node) As Integer
            MyBase.Add(node)
            Return Count - 1
        End Function

        Protected Overrides Sub InsertItem(index As Integer, item As Node)
            If item.OwnerCollection IsNot Nothing Then item.OwnerCollection.Remove(item)
            MyBase.InsertItem(index, item)
            item.OwnerCollection = Me
            item.ParentNode = _ownerNode
            If item.Visible Then ViewNodes.Insert(ViewIndex(index), item.TreeNode)
            Dim t As AdvTree = Tree
            If t IsNot Nothing Then t.NodeAttached(item)
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Dim n As Node = Me(index)
            n.TreeNode.Remove()
            n.OwnerCollection = Nothing
            n.ParentNode = Nothing
            MyBase.RemoveItem(index)
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As Node)
            RemoveItem(index)
            InsertItem(index, item)
        End Sub

        Protected Overrides Sub ClearItems()
            For Each n As Node In Me
                n.OwnerCollection = Nothing
                n.ParentNode = Nothing
            Next
            ViewNodes.Clear()
            MyBase.ClearItems()
        End Sub

        ' Where in the view a node at this index goes (hidden nodes are not in the view).
        Private Function ViewIndex(index As Integer) As Integer
            Dim i As Integer = 0
            For k As Integer = 0 To index - 1
                If Me(k).Visible Then i += 1
            Next
            Return i
        End Function

        Friend Sub VisibilityChanged(n As Node)
            If n.Visible Then
                If n.TreeNode.Parent Is Nothing AndAlso n.TreeNode.TreeView Is Nothing Then ViewNodes.Insert(ViewIndex(IndexOf(n)), n.TreeNode)
            Else
                n.TreeNode.Remove()
            End If
        End Sub
    End Class

    ' A column of an AdvTree.
    <DesignTimeVisible(False), ToolboxItem(False)>
    Public Class ColumnHeader
        Inherits Component

        Private _text As String = ""
        Friend Owner As AdvTree

        Public Sub New()
        End Sub

        Public Sub New(text As String)
            _text = If(text, "")
        End Sub

        Public Property Name As String = ""
        Public ReadOnly Property Width As New ColumnWidth(Me)

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "")
                If Owner IsNot Nothing Then Owner.ShowColumns()
            End Set
        End Property
    End Class

    ' Width of a column in pixels.
    Public Class ColumnWidth
        Private ReadOnly _column As ColumnHeader
        Private _absolute As Integer = 100

        Friend Sub New(column As ColumnHeader)
            _column = column
        End Sub

        Public Property Absolute As Integer
            Get
                Return _absolute
            End Get
            Set(value As Integer)
                _absolute = value
                If _column.Owner IsNot Nothing Then _column.Owner.ShowColumns()
            End Set
        End Property
    End Class

    Public Class ColumnHeaderCollection
        Inherits Collection(Of ColumnHeader)

        Private ReadOnly _owner As AdvTree

        Friend Sub New(owner As AdvTree)
            _owner = owner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As ColumnHeader)
            MyBase.InsertItem(index, item)
            item.Owner = _owner
            _owner.ShowColumns()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index).Owner = Nothing
            MyBase.RemoveItem(index)
            _owner.ShowColumns()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            _owner.ShowColumns()
        End Sub
    End Class

    ' The lines drawn between nodes.
    <DesignTimeVisible(False), ToolboxItem(False)>
    Public Class NodeConnector
        Inherits Component
        ''' <summary>
        ''' The color is only stored here, because the inner TreeView draws its own lines. In
        ''' AdvTree, the connector's LineColor sets the color of the lines drawn between nodes.
        ''' </summary>
        Public Property LineColor As Color = SystemColors.ControlText
    End Class

    ' Arguments of AfterCheck: the cell (and its node) whose box changed.
    Public Class AdvTreeCellEventArgs
        Inherits EventArgs

        Public Sub New(action As eTreeAction, cell As Cell)
            Me.Action = action
            Me.Cell = cell
        End Sub

        Public ReadOnly Property Action As eTreeAction
        Public ReadOnly Property Cell As Cell
    End Class

    ' Arguments of node events such as SelectionChanged.
    Public Class AdvTreeNodeEventArgs
        Inherits EventArgs

        Public Sub New(action As eTreeAction, node As Node)
            Me.Action = action
            Me.Node = node
        End Sub

        Public ReadOnly Property Action As eTreeAction
        Public ReadOnly Property Node As Node
    End Class

    ' Arguments of node mouse events.
    Public Class TreeNodeMouseEventArgs
        Inherits MouseEventArgs

        Public Sub New(node As Node, button As MouseButtons, clicks As Integer, x As Integer, y As Integer)
            MyBase.New(button, clicks, x, y, 0)
            Me.Node = node
        End Sub

        Public ReadOnly Property Node As Node
    End Class

    Public Enum eTreeAction
        Code
        Mouse
        Keyboard
    End Enum

    ' A tree of Nodes with optional columns (on a TreeView, with a header row for the columns).
    Public Class AdvTree
        Inherits UserControl
        Implements ISupportInitialize

        Friend ReadOnly View As New TreeView With {.Dock = DockStyle.Fill, .HideSelection = False, .BorderStyle = Windows.Forms.BorderStyle.None}
        Private ReadOnly _header As New Panel With {.Dock = DockStyle.Top, .Height = 20, .Visible = False}
        Private ReadOnly _nodes As NodeCollection
        Private ReadOnly _columns As ColumnHeaderCollection
        Private _suppressCheck As Boolean

        Public Event AfterCheck As EventHandler(Of AdvTreeCellEventArgs)
        Friend Event AfterNodeSelect As EventHandler(Of AdvTreeNodeEventArgs)
        Public Event NodeDoubleClick As EventHandler(Of TreeNodeMouseEventArgs)
        ' A click on a node (the view's NodeMouseClick) is the node's mouse-down here.
        Public Event NodeMouseDown As EventHandler(Of TreeNodeMouseEventArgs)

        Public Sub New()
            _nodes = New NodeCollection(Me)
            _columns = New ColumnHeaderCollection(Me)
            BorderStyle = Windows.Forms.BorderStyle.FixedSingle
            Controls.Add(View)
            Controls.Add(_header)
            AddHandler View.AfterCheck, AddressOf ViewAfterCheck
            AddHandler View.AfterSelect, AddressOf ViewAfterSelect
            AddHandler View.NodeMouseClick, Sub(s, e) RaiseNodeMouse(e, False)
            AddHandler View.NodeMouseDoubleClick, Sub(s, e) RaiseNodeMouse(e, True)
            ' Mouse and key events of the inner view are the tree's own, in the tree's coordinates.
            AddHandler View.MouseDown, Sub(s, e) OnMouseDown(ToTree(e))
            AddHandler View.MouseUp, Sub(s, e) OnMouseUp(ToTree(e))
            AddHandler View.MouseMove, Sub(s, e) OnMouseMove(ToTree(e))
            AddHandler View.MouseClick, Sub(s, e) OnMouseClick(ToTree(e))
            AddHandler View.MouseDoubleClick, Sub(s, e) OnMouseDoubleClick(ToTree(e))
            AddHandler View.Click, Sub(s, e) OnClick(e)
            AddHandler View.DoubleClick, Sub(s, e) OnDoubleClick(e)
            AddHandler View.KeyDown, Sub(s, e) OnKeyDown(e)
            AddHandler View.KeyUp, Sub(s, e) OnKeyUp(e)
            AddHandler View.KeyPress, Sub(s, e) OnKeyPress(e)
        End Sub

        Private Function ToTree(e As MouseEventArgs) As MouseEventArgs
            Return New MouseEventArgs(e.Button, e.Clicks, e.X + View.Left, e.Y + View.Top, e.Delta)
        End Function

        ' The node shown at a point given in the tree's coordinates (Nothing when none).
        Public Function GetNodeAt(p As Point) As Node
            Dim tn As TreeNode = View.GetNodeAt(p.X - View.Left, p.Y - View.Top)
            If tn Is Nothing Then Return Nothing
            Return TryCast(tn.Tag, Node)
        End Function

        ' The selected nodes (the tree selects one node at a time).
        Public ReadOnly Property SelectedNodes As ReadOnlyCollection(Of Node)
            Get
                Dim l As New List(Of Node)
                If SelectedNode IsNot Nothing Then l.Add(SelectedNode)
                Return l.AsReadOnly()
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public ReadOnly Property Nodes As NodeCollection
            Get
                Return _nodes
            End Get
        End Property

        Public ReadOnly Property Columns As ColumnHeaderCollection
            Get
                Return _columns
            End Get
        End Property

        ''' <summary>
        ''' BackgroundStyle, Styles and NodeStyle are only stored here; nothing paints with them.
        ''' AdvTree uses these ElementStyles to draw the control's background and its nodes.
        ''' </summary>
        Public ReadOnly Property BackgroundStyle As New DevComponents.DotNetBar.ElementStyle
        Public ReadOnly Property Styles As New List(Of DevComponents.DotNetBar.ElementStyle)
        Public Property NodeStyle As DevComponents.DotNetBar.ElementStyle
        Public Property NodesConnector As NodeConnector
        Public Property LicenseKey As String = ""
        ''' <summary>
        ''' Only stored here, so setting it draws nothing. AdvTree draws lines between rows when it
        ''' is set.
        ''' </summary>
        Public Property GridRowLines As Boolean

        Public Property ImageList As ImageList
            Get
                Return View.ImageList
            End Get
            Set(value As ImageList)
                View.ImageList = value
            End Set
        End Property

        Public Property PathSeparator As String
            Get
                Return View.PathSeparator
            End Get
            Set(value As String)
                View.PathSeparator = value
            End Set
        End Property

        Public Overrides Property BackColor As Color
            Get
                Return MyBase.BackColor
            End Get
            Set(value As Color)
                MyBase.BackColor = value
                If View IsNot Nothing Then View.BackColor = value
            End Set
        End Property

        Public Property SelectedNode As Node
            Get
                If View.SelectedNode Is Nothing Then Return Nothing
                Return TryCast(View.SelectedNode.Tag, Node)
            End Get
            Set(value As Node)
                View.SelectedNode = If(value Is Nothing, Nothing, value.TreeNode)
            End Set
        End Property

        Friend Sub ShowCheckBoxes()
            If View.CheckBoxes Then Return
            ' Turning check boxes on rebuilds the view's nodes; keep the nodes' own check states.
            _suppressCheck = True
            View.CheckBoxes = True
            ApplyChecks(_nodes)
            _suppressCheck = False
        End Sub

        Private Sub ApplyChecks(nodes As NodeCollection)
            For Each n As Node In nodes
                n.TreeNode.Checked = n.Checked
                ApplyChecks(n.Nodes)
            Next
        End Sub

        ' A node (and its children) joined the tree.
        Friend Sub NodeAttached(n As Node)
            If n.CheckBoxVisible Then ShowCheckBoxes()
            n.UpdateDisplay()
            _suppressCheck = True
            n.TreeNode.Checked = n.Checked
            _suppressCheck = False
            For Each c As Node In n.Nodes
                NodeAttached(c)
            Next
        End Sub

        Friend Sub RaiseAfterCheck(n As Node)
            RaiseEvent AfterCheck(Me, New AdvTreeCellEventArgs(eTreeAction.Code, n.Cells(0)))
        End Sub

        Private Sub ViewAfterCheck(sender As Object, e As TreeViewEventArgs)
            If _suppressCheck Then Return
            Dim n As Node = TryCast(e.Node.Tag, Node)
            If n Is Nothing Then Return
            n.CheckedFromView(e.Node.Checked)
            RaiseEvent AfterCheck(Me, New AdvTreeCellEventArgs(If(e.Action = TreeViewAction.Unknown, eTreeAction.Code, eTreeAction.Mouse), n.Cells(0)))
        End Sub

        Private Sub ViewAfterSelect(sender As Object, e As TreeViewEventArgs)
            Dim n As Node = TryCast(e.Node.Tag, Node)
            RaiseEvent AfterNodeSelect(Me, New AdvTreeNodeEventArgs(If(e.Action = TreeViewAction.Unknown, eTreeAction.Code, eTreeAction.Mouse), n))
        End Sub

        Private Sub RaiseNodeMouse(e As TreeNodeMouseClickEventArgs, dbl As Boolean)
            Dim n As Node = TryCast(e.Node.Tag, Node)
            If n Is Nothing Then Return
            Dim a As New TreeNodeMouseEventArgs(n, e.Button, e.Clicks, e.X, e.Y)
            If dbl Then RaiseEvent NodeDoubleClick(Me, a) Else RaiseEvent NodeMouseDown(Me, a)
        End Sub

        ' The header row: one label per column, as wide as the column.
        Friend Sub ShowColumns()
            _header.Controls.Clear()
            Dim x As Integer = 0
            For Each c As ColumnHeader In _columns
                Dim l As New Label With {.Text = c.Text, .Left = x, .Top = 0, .Width = c.Width.Absolute, .Height = _header.Height,
                                         .BorderStyle = Windows.Forms.BorderStyle.FixedSingle, .TextAlign = ContentAlignment.MiddleLeft}
                _header.Controls.Add(l)
                x += c.Width.Absolute
            Next
            _header.Visible = _columns.Count > 0
        End Sub
    End Class

End Namespace
