' Stand-in for DevComponents DotNetBar (DevComponents.DotNetBar2.dll): SideBar with its SideBarPanelItem panels, and RibbonBar.
' Their items show as standard controls (a ButtonItem as a Button); a click on one raises the item's Click and the bar's ItemClick.

Imports System.ComponentModel

Namespace DevComponents.DotNetBar

    ' One panel of a SideBar: a header button and, while expanded, its sub-items listed below it.
    Public Class SideBarPanelItem
        Inherits BaseItem

        Public Property FontBold As Boolean
        ''' <summary>
        ''' Stored only: holding the mouse on this panel's header gives no repeated clicks in this
        ''' stub, unlike DotNetBar, where ClickAutoRepeat repeats the item's Click every
        ''' ClickRepeatInterval milliseconds.
        ''' </summary>
        Public Property ClickAutoRepeat As Boolean
        Public Property ClickRepeatInterval As Integer

        ' Index of the first sub-item shown at the top of the panel.
        Public Property TopItemIndex As Integer
            Get
                Return _topItemIndex
            End Get
            Set(value As Integer)
                _topItemIndex = Math.Max(0, value)
                Dim sb As SideBar = TryCast(ContainerControl, SideBar)
                If sb IsNot Nothing Then sb.ScrollToTop(Me)
            End Set
        End Property
        Private _topItemIndex As Integer
    End Class

    ' A side bar of panels (Outlook style): one panel is expanded and lists its items as buttons.
    Public Class SideBar
        Inherits Panel
        Implements IItemHost

        Private ReadOnly _panels As SubItemsCollection
        Private ReadOnly _headers As New Dictionary(Of BaseItem, Button)
        Private ReadOnly _content As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .WrapContents = False, .AutoScroll = True}
        Private _expanded As SideBarPanelItem
        Private _updating As Boolean
        Private ReadOnly _hooked As New HashSet(Of Control)
        Private _dragItem As BaseItem
        Private _dragStart As Point
        Private Shared ReadOnly DragFormat As String = GetType(BaseItem).FullName

        Public Event ItemClick As EventHandler
        Public Event UserCustomize As EventHandler

        Public Sub New()
            _panels = New SubItemsCollection(Me)
            Controls.Add(_content)
            AddHandler _content.Resize, Sub(s, e) FitItemWidths()
            _content.AllowDrop = True
            AddHandler _content.DragOver, AddressOf ItemDragOver
            AddHandler _content.DragDrop, Sub(s, e) DropItem(e, _expanded, IndexAt(_content.PointToClient(New Point(e.X, e.Y))))
        End Sub

        Public ReadOnly Property Panels As SubItemsCollection
            Get
                Return _panels
            End Get
        End Property

        Public Property ExpandedPanel As SideBarPanelItem
            Get
                Return _expanded
            End Get
            Set(value As SideBarPanelItem)
                If _expanded Is value Then Return
                _expanded = value
                RebuildView()
            End Set
        End Property

        Public Property Style As eDotNetBarStyle

        Private _borderStyle As eBorderType
        Public Shadows Property BorderStyle As eBorderType
            Get
                Return _borderStyle
            End Get
            Set(value As eBorderType)
                _borderStyle = value
                ' Every eBorderType other than None becomes one single-line WinForms border in
                ' this stub, while DotNetBar draws the chosen border type itself.
                MyBase.BorderStyle = If(value = eBorderType.None, Windows.Forms.BorderStyle.None, Windows.Forms.BorderStyle.FixedSingle)
            End Set
        End Property

        Private Sub ItemsChanged() Implements IItemHost.ItemsChanged
            If _expanded IsNot Nothing AndAlso Not _panels.Contains(_expanded) Then _expanded = Nothing
            RebuildView()
        End Sub

        Private Sub ItemClicked(item As BaseItem) Implements IItemHost.ItemClicked
            If TypeOf item Is SideBarPanelItem Then Return
            RaiseEvent ItemClick(item, EventArgs.Empty)
        End Sub

        Private Sub RebuildView()
            If _updating Then Return
            _updating = True
            SuspendLayout()
            Try
                For Each b As Button In _headers.Values
                    Controls.Remove(b)
                    b.Dispose()
                Next
                _headers.Clear()
                For Each p As BaseItem In _panels
                    Dim panel As BaseItem = p
                    Dim sp As SideBarPanelItem = TryCast(p, SideBarPanelItem)
                    Dim h As New Button With {.Text = p.Text, .FlatStyle = FlatStyle.Flat, .TextAlign = ContentAlignment.MiddleLeft,
                                              .Visible = p.Visible, .Height = 24}
                    If sp IsNot Nothing AndAlso sp.FontBold Then h.Font = New Font(Font, FontStyle.Bold)
                    AddHandler h.Click, Sub(s, e) HeaderClicked(panel)
                    h.AllowDrop = True
                    AddHandler h.DragOver, AddressOf ItemDragOver
                    AddHandler h.DragDrop, Sub(s, e) DropItem(e, TryCast(panel, SideBarPanelItem), -1)
                    _headers(p) = h
                    Controls.Add(h)
                Next
                If _expanded Is Nothing OrElse Not _expanded.Visible Then
                    For Each p As BaseItem In _panels
                        If p.Visible AndAlso TypeOf p Is SideBarPanelItem Then _expanded = DirectCast(p, SideBarPanelItem) : Exit For
                    Next
                End If
                _content.Controls.Clear()
                If _expanded IsNot Nothing Then
                    For Each it As BaseItem In _expanded.SubItems
                        Dim c As Control = it.GetView()
                        c.Visible = it.Visible
                        c.Margin = New Padding(2)
                        _content.Controls.Add(c)
                        HookDrag(it, c)
                    Next
                End If
            Finally
                _updating = False
                ResumeLayout(False)
            End Try
            PerformLayout()
            FitItemWidths()
        End Sub

        ' With AllowDrop the user moves an item to another panel (or place) by dragging it; UserCustomize then fires.
        Private Sub HookDrag(item As BaseItem, c As Control)
            If _hooked.Contains(c) Then Return
            _hooked.Add(c)
            AddHandler c.MouseDown, Sub(s, e)
                                        If e.Button = MouseButtons.Left Then _dragItem = item : _dragStart = e.Location
                                    End Sub
            AddHandler c.MouseUp, Sub(s, e) _dragItem = Nothing
            AddHandler c.MouseMove, Sub(s, e)
                                        If Not AllowDrop OrElse _dragItem IsNot item OrElse e.Button <> MouseButtons.Left Then Return
                                        Dim d As Size = SystemInformation.DragSize
                                        If Math.Abs(e.X - _dragStart.X) < d.Width AndAlso Math.Abs(e.Y - _dragStart.Y) < d.Height Then Return
                                        _dragItem = Nothing
                                        c.DoDragDrop(New DataObject(DragFormat, item), DragDropEffects.Move)
                                    End Sub
        End Sub

        Private Sub ItemDragOver(sender As Object, e As DragEventArgs)
            e.Effect = If(AllowDrop AndAlso e.Data.GetDataPresent(DragFormat), DragDropEffects.Move, DragDropEffects.None)
        End Sub

        ' Index among the expanded panel's items of the item shown at a point of the item list.
        Private Function IndexAt(p As Point) As Integer
            For i As Integer = 0 To _content.Controls.Count - 1
                If p.Y < _content.Controls(i).Bottom Then Return i
            Next
            Return -1
        End Function

        Private Sub DropItem(e As DragEventArgs, target As SideBarPanelItem, index As Integer)
            Dim item As BaseItem = TryCast(e.Data.GetData(DragFormat), BaseItem)
            If item Is Nothing OrElse target Is Nothing Then Return
            Dim source As BaseItem = item.Parent
            If source IsNot Nothing Then source.SubItems.Remove(item)
            If index < 0 OrElse index > target.SubItems.Count Then target.SubItems.Add(item) Else target.SubItems.Insert(index, item)
            RaiseEvent UserCustomize(Me, EventArgs.Empty)
        End Sub

        Private Sub HeaderClicked(panel As BaseItem)
            Dim sp As SideBarPanelItem = TryCast(panel, SideBarPanelItem)
            If sp IsNot Nothing Then ExpandedPanel = sp
            panel.RaiseClick()
        End Sub

        Friend Sub ScrollToTop(panel As SideBarPanelItem)
            If panel IsNot _expanded Then Return
            If panel.TopItemIndex < _content.Controls.Count Then _content.ScrollControlIntoView(_content.Controls(panel.TopItemIndex))
        End Sub

        Private Sub FitItemWidths()
            Dim w As Integer = Math.Max(20, _content.ClientSize.Width - 6)
            For Each c As Control In _content.Controls
                If TypeOf c Is Button Then c.AutoSize = False : c.Width = w : c.Height = Math.Max(c.Height, 22)
            Next
        End Sub

        ' Headers down to the expanded panel at the top, the expanded panel's items below them, the other headers at the bottom.
        Protected Overrides Sub OnLayout(levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            If _headers.Count = 0 AndAlso _panels.Count > 0 Then Return
            Dim area As Rectangle = DisplayRectangle
            Dim top As Integer = area.Top
            Dim visiblePanels As New List(Of BaseItem)
            For Each p As BaseItem In _panels
                If p.Visible AndAlso _headers.ContainsKey(p) Then visiblePanels.Add(p)
            Next
            Dim idx As Integer = visiblePanels.IndexOf(_expanded)
            For i As Integer = 0 To idx
                _headers(visiblePanels(i)).SetBounds(area.Left, top, area.Width, 24)
                top += 24
            Next
            Dim bottom As Integer = area.Bottom
            For i As Integer = visiblePanels.Count - 1 To idx + 1 Step -1
                bottom -= 24
                _headers(visiblePanels(i)).SetBounds(area.Left, bottom, area.Width, 24)
            Next
            _content.SetBounds(area.Left, top, area.Width, Math.Max(0, bottom - top))
        End Sub
    End Class

    ' A ribbon bar: its items are shown side by side; a click on one raises the item's Click and the bar's ItemClick.
    Public Class RibbonBar
        Inherits Panel
        Implements IItemHost

        Private ReadOnly _items As SubItemsCollection
        Private ReadOnly _flow As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False, .AutoScroll = True}

        Public Sub New()
            _items = New SubItemsCollection(Me)
            Controls.Add(_flow)
        End Sub

        Public ReadOnly Property Items As SubItemsCollection
            Get
                Return _items
            End Get
        End Property

        Public Property AutoOverflowEnabled As Boolean
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public ReadOnly Property BackgroundMouseOverStyle As New ElementStyle
        Public ReadOnly Property TitleStyle As New ElementStyle
        Public ReadOnly Property TitleStyleMouseOver As New ElementStyle
        Public Property TitleVisible As Boolean = True
        Public Property ContainerControlProcessDialogKey As Boolean
        Public Property LicenseKey As String = ""
        Public Property Style As eDotNetBarStyle

        Private Sub ItemsChanged() Implements IItemHost.ItemsChanged
            _flow.SuspendLayout()
            _flow.Controls.Clear()
            For Each it As BaseItem In _items
                Dim c As Control = it.GetView()
                c.Visible = it.Visible
                _flow.Controls.Add(c)
            Next
            _flow.ResumeLayout()
        End Sub

        ''' <summary>
        ''' Empty body, and this stub's RibbonBar declares no ItemClick event, so item clicks reach
        ''' no bar-level event here, unlike DotNetBar's RibbonBar, which raises ItemClick for its
        ''' items.
        ''' </summary>
        Private Sub ItemClicked(item As BaseItem) Implements IItemHost.ItemClicked
        End Sub
    End Class

End Namespace
