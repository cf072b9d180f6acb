' Stand-in for DevComponents DotNetBar (DevComponents.DotNetBar2.dll): the items placed on side bars, ribbon bars and item
' containers (BaseItem, ButtonItem, LabelItem, CheckBoxItem, ComboBoxItem, TextBoxItem, ItemContainer, SideBarPanelItem).
' Each item shows as a standard WinForms control (its View); a ButtonItem shows as a Button whose click raises the item's Click.

Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace DevComponents.DotNetBar

    ' A control that shows items (SideBar, RibbonBar): told when its items change or are clicked.
    Public Interface IItemHost
        Sub ItemsChanged()
        Sub ItemClicked(item As BaseItem)
    End Interface

    ' The items of a bar, panel or container; changes are shown by the control that holds them.
    Public Class SubItemsCollection
        Inherits Collection(Of BaseItem)

        Private ReadOnly _ownerItem As BaseItem
        Private ReadOnly _ownerHost As IItemHost

        Public Sub New(owner As BaseItem)
            _ownerItem = owner
        End Sub

        Public Sub New(host As IItemHost)
            _ownerHost = host
        End Sub

        Default Public Overloads ReadOnly Property Item(name As String) As BaseItem
            Get
                For Each it As BaseItem In Me
                    If String.Equals(it.Name, name, StringComparison.OrdinalIgnoreCase) Then Return it
                Next
                Return Nothing
            End Get
        End Property

        Public Sub AddRange(items As BaseItem())
            For Each it As BaseItem In items
                Add(it)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As BaseItem)
            MyBase.InsertItem(index, item)
            item.SetOwner(_ownerItem, _ownerHost)
            Changed()
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As BaseItem)
            MyBase.SetItem(index, item)
            item.SetOwner(_ownerItem, _ownerHost)
            Changed()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index).SetOwner(Nothing, Nothing)
            MyBase.RemoveItem(index)
            Changed()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each it As BaseItem In Me
                it.SetOwner(Nothing, Nothing)
            Next
            MyBase.ClearItems()
            Changed()
        End Sub

        Private Sub Changed()
            If _ownerItem IsNot Nothing Then _ownerItem.OnSubItemsChanged()
            If _ownerHost IsNot Nothing Then _ownerHost.ItemsChanged()
        End Sub
    End Class

    ' Base of every item: name, text, sub-items and the control that shows it.
    <DesignTimeVisible(False), ToolboxItem(False)>
    Public Class BaseItem
        Inherits Component

        Private _text As String = ""
        Private _visible As Boolean = True
        Private _enabled As Boolean = True
        Private _subItems As SubItemsCollection
        Private _parent As BaseItem
        Private _host As IItemHost
        Protected _view As Control

        Public Event Click As EventHandler

        Public Sub New()
            _subItems = New SubItemsCollection(Me)
        End Sub

        Public Sub New(sItemName As String)
            Me.New()
            Name = sItemName
        End Sub

        Public Sub New(sItemName As String, itemText As String)
            Me.New(sItemName)
            Text = itemText
        End Sub

        Public Property Name As String = ""
        Public Property Tag As Object
        ''' <summary>
        ''' Tooltip is only stored, and no control in this stub shows it. DotNetBar displays an
        ''' item's tooltip when the pointer rests on the item.
        ''' </summary>
        Public Property Tooltip As String = ""

        Public Overridable Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "")
                If _view IsNot Nothing Then _view.Text = _text
                If _parent Is Nothing AndAlso _host IsNot Nothing AndAlso TypeOf Me Is SideBarPanelItem Then _host.ItemsChanged()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If _view IsNot Nothing Then _view.Visible = value
                NotifyHost()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value
                If _view IsNot Nothing Then _view.Enabled = value
            End Set
        End Property

        Public ReadOnly Property SubItems As SubItemsCollection
            Get
                Return _subItems
            End Get
        End Property

        Public ReadOnly Property Parent As BaseItem
            Get
                Return _parent
            End Get
        End Property

        ' The control that holds this item (through its parents).
        Friend ReadOnly Property ContainerControl As Object
            Get
                Dim it As BaseItem = Me
                While it._parent IsNot Nothing
                    it = it._parent
                End While
                Return it._host
            End Get
        End Property

        ' Size the item takes where it is shown.
        Public ReadOnly Property Size As Size
            Get
                ' Before GetView has made the control this gives 0 by 0, so the value depends on
                ' whether the view exists yet. In DotNetBar an item's size comes from its own
                ' layout, without a separate control.
                If _view IsNot Nothing Then Return _view.Size
                Return New Size(0, 0)
            End Get
        End Property

        Public Sub Focus()
            If _view IsNot Nothing Then _view.Focus()
        End Sub

        Public Sub Refresh()
            If _view IsNot Nothing Then _view.Refresh()
        End Sub

        ' Raises Click as a user's click on the shown item does.
        Public Sub RaiseClick()
            OnClick(EventArgs.Empty)
        End Sub

        Protected Overridable Sub OnClick(e As EventArgs)
            RaiseEvent Click(Me, e)
            Dim h As IItemHost = TryCast(ContainerControl, IItemHost)
            If h IsNot Nothing Then h.ItemClicked(Me)
        End Sub

        Friend Sub SetOwner(parent As BaseItem, host As IItemHost)
            _parent = parent
            _host = host
        End Sub

        Friend Overridable Sub OnSubItemsChanged()
            NotifyHost()
        End Sub

        Protected Sub NotifyHost()
            Dim h As IItemHost = TryCast(ContainerControl, IItemHost)
            If h IsNot Nothing Then h.ItemsChanged()
        End Sub

        ' The control that shows the item, made once and reused.
        Public Function GetView() As Control
            If _view Is Nothing Then
                _view = CreateView()
                _view.Text = _text
                _view.Enabled = _enabled
            End If
            Return _view
        End Function

        Protected Overridable Function CreateView() As Control
            Dim l As New Label With {.AutoSize = True}
            Return l
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso _view IsNot Nothing Then _view.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ' A clickable button item; with sub-items, a click opens them as a menu.
    Public Class ButtonItem
        Inherits BaseItem

        Private _image As Image

        Public Sub New()
            MyBase.New()
        End Sub
        Public Sub New(sItemName As String)
            MyBase.New(sItemName)
        End Sub
        Public Sub New(sItemName As String, itemText As String)
            MyBase.New(sItemName, itemText)
        End Sub

        Public Property ButtonStyle As eButtonStyle
        ''' <summary>
        ''' ImagePosition, Icon, ColorTable, Shape and the other styling settings are only stored,
        ''' and the Button always puts Image to the left of the text. DotNetBar places the image
        ''' above the text for Top and paints the chosen color table.
        ''' </summary>
        Public Property ImagePosition As eImagePosition
        Public Property FixedSize As Size
        Public Property SubItemsExpandWidth As Integer
        Public Property Icon As Icon
        Public Property Shape As ShapeDescriptor
        Public Property RibbonWordWrap As Boolean
        Public Property ImagePaddingHorizontal As Integer
        Public Property FontBold As Boolean
        Public Property ColorTable As eButtonColor
        Public Property AutoExpandOnClick As Boolean

        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value
                Dim b As Button = TryCast(_view, Button)
                If b IsNot Nothing Then b.Image = value
            End Set
        End Property

        Protected Overrides Function CreateView() As Control
            Dim b As New Button With {.FlatStyle = FlatStyle.Flat, .TextAlign = ContentAlignment.MiddleLeft, .Image = _image,
                                      .ImageAlign = ContentAlignment.MiddleLeft, .TextImageRelation = TextImageRelation.ImageBeforeText}
            b.FlatAppearance.BorderSize = 0
            If FixedSize.Width > 0 AndAlso FixedSize.Height > 0 Then b.Size = FixedSize Else b.AutoSize = True
            AddHandler b.Click, Sub(s, e) ClickFromView(b)
            Return b
        End Function

        Private Sub ClickFromView(b As Button)
            If SubItems.Count > 0 Then
                Dim menu As New ContextMenuStrip
                For Each it As BaseItem In SubItems
                    Dim sub1 As BaseItem = it
                    Dim mi As New ToolStripMenuItem(it.Text) With {.Enabled = it.Enabled, .Visible = it.Visible}
                    AddHandler mi.Click, Sub(s, e) sub1.RaiseClick()
                    menu.Items.Add(mi)
                Next
                menu.Show(b, New Point(0, b.Height))
            End If
            RaiseClick()
        End Sub
    End Class

    ' A text label item.
    Public Class LabelItem
        Inherits BaseItem

        ''' <summary>
        ''' Font and BackColor reach the Label only when CreateView runs, so later changes do not
        ''' show. BorderType and PaddingLeft are never applied. DotNetBar repaints a label item when
        ''' any of these change.
        ''' </summary>
        Public Property Font As Font
        Public Property BorderType As eBorderType
        Public Property BackColor As Color = Color.Empty
        Public Property PaddingLeft As Integer

        Protected Overrides Function CreateView() As Control
            Dim l As New Label With {.AutoSize = True, .TextAlign = ContentAlignment.MiddleLeft}
            If Font IsNot Nothing Then l.Font = Font
            If Not BackColor.IsEmpty Then l.BackColor = BackColor
            Return l
        End Function
    End Class

    ' Arguments of CheckBoxItem/CheckBoxX CheckedChanged.
    Public Class CheckBoxChangeEventArgs
        Inherits EventArgs
        Public Sub New()
        End Sub
    End Class

    ' A check box item.
    Public Class CheckBoxItem
        Inherits BaseItem

        Private _checked As Boolean

        Public Event CheckedChanged As EventHandler(Of CheckBoxChangeEventArgs)

        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(value As Boolean)
                If _checked = value Then Return
                _checked = value
                Dim c As CheckBox = TryCast(_view, CheckBox)
                If c IsNot Nothing AndAlso c.Checked <> value Then c.Checked = value
                RaiseEvent CheckedChanged(Me, New CheckBoxChangeEventArgs())
            End Set
        End Property

        Protected Overrides Function CreateView() As Control
            Dim c As New CheckBox With {.AutoSize = True, .Checked = _checked}
            AddHandler c.CheckedChanged, Sub(s, e) Checked = c.Checked
            AddHandler c.Click, Sub(s, e) RaiseClick()
            Return c
        End Function
    End Class

    ' A drop-down list item; it holds a ComboBox that keeps its items.
    Public Class ComboBoxItem
        Inherits BaseItem

        Private ReadOnly _combo As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 140}

        Public Sub New()
            MyBase.New()
            _view = _combo
        End Sub

        Public Property SelectedItem As Object
            Get
                Return _combo.SelectedItem
            End Get
            Set(value As Object)
                _combo.SelectedItem = value
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                Return If(_combo.SelectedItem IsNot Nothing, _combo.SelectedItem.ToString(), MyBase.Text)
            End Get
            Set(value As String)
                MyBase.Text = value
            End Set
        End Property

        Public Property DropDownHeight As Integer
            Get
                Return _combo.DropDownHeight
            End Get
            Set(value As Integer)
                _combo.DropDownHeight = Math.Max(1, value)
            End Set
        End Property

        Public Property ItemHeight As Integer
            Get
                Return _combo.ItemHeight
            End Get
            Set(value As Integer)
                _combo.ItemHeight = Math.Max(1, value)
            End Set
        End Property

        Protected Overrides Function CreateView() As Control
            Return _combo
        End Function
    End Class

    ' A text box item; it holds a TextBox that keeps its text.
    Public Class TextBoxItem
        Inherits BaseItem

        Private ReadOnly _box As New TextBox With {.Width = 140}

        Public Sub New()
            MyBase.New()
            _view = _box
        End Sub

        Public Overrides Property Text As String
            Get
                Return _box.Text
            End Get
            Set(value As String)
                _box.Text = value
            End Set
        End Property

        ''' <summary>
        ''' WatermarkColor is only stored, and the TextBox shows no watermark. DotNetBar draws a
        ''' text box item's watermark text in this color while the box is empty.
        ''' </summary>
        Public Property WatermarkColor As Color

        Protected Overrides Function CreateView() As Control
            Return _box
        End Function
    End Class

    ' Lays its sub-items out in a row or a column.
    Public Class ItemContainer
        Inherits BaseItem

        Public ReadOnly Property BackgroundStyle As New ElementStyle
        ''' <summary>
        ''' LayoutOrientation is read only once, when CreateView makes the panel, so changing it
        ''' afterwards does not re-flow the items. BackgroundStyle and VerticalItemAlignment are
        ''' ignored. DotNetBar lays its container out again when these change.
        ''' </summary>
        Public Property LayoutOrientation As eOrientation
        Public Property VerticalItemAlignment As eVerticalItemsAlignment

        Protected Overrides Function CreateView() As Control
            Dim f As New FlowLayoutPanel With {.AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .WrapContents = False,
                .FlowDirection = If(LayoutOrientation = eOrientation.Vertical, FlowDirection.TopDown, FlowDirection.LeftToRight)}
            Fill(f)
            Return f
        End Function

        Friend Overrides Sub OnSubItemsChanged()
            If _view IsNot Nothing Then Fill(DirectCast(_view, FlowLayoutPanel))
            MyBase.OnSubItemsChanged()
        End Sub

        Private Sub Fill(f As FlowLayoutPanel)
            f.Controls.Clear()
            For Each it As BaseItem In SubItems
                Dim c As Control = it.GetView()
                c.Visible = it.Visible
                f.Controls.Add(c)
            Next
        End Sub
    End Class

End Namespace
