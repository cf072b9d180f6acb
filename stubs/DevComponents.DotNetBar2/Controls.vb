' Stand-in for DevComponents DotNetBar (DevComponents.DotNetBar2.dll): controls of namespace DevComponents.DotNetBar
' (ButtonX, LabelX, PanelEx, Office2007Form, TabControl/TabItem/TabControlPanel, SuperTooltip), each built on the nearest
' standard WinForms control. Style properties are kept; the standard control does the drawing.

Imports System.ComponentModel
Imports System.Collections.ObjectModel

Namespace DevComponents.DotNetBar

    ' A push button (on Button).
    Public Class ButtonX
        Inherits Button
        Implements IItemHost

        Private _tooltip As String = ""
        Private _tip As ToolTip
        Private ReadOnly _subItems As SubItemsCollection

        Public Sub New()
            _subItems = New SubItemsCollection(Me)
        End Sub

        ' Items shown as a menu below the button when it is clicked.
        Public ReadOnly Property SubItems As SubItemsCollection
            Get
                Return _subItems
            End Get
        End Property

        Private Sub ItemsChanged() Implements IItemHost.ItemsChanged
        End Sub

        Private Sub ItemClicked(item As BaseItem) Implements IItemHost.ItemClicked
        End Sub

        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            If _subItems.Count = 0 Then Return
            Dim menu As New ContextMenuStrip
            For Each it As BaseItem In _subItems
                Dim item As BaseItem = it
                Dim mi As New ToolStripMenuItem(it.Text) With {.Enabled = it.Enabled, .Visible = it.Visible}
                AddHandler mi.Click, Sub(s, a) item.RaiseClick()
                menu.Items.Add(mi)
            Next
            menu.Show(Me, New Point(0, Height))
        End Sub

        Private _textAlignment As eButtonTextAlignment
        Public Property TextAlignment As eButtonTextAlignment
            Get
                Return _textAlignment
            End Get
            Set(value As eButtonTextAlignment)
                _textAlignment = value
                ' Only Right is honoured in this stub; Left and Center both give centred text,
                ' unlike DotNetBar's ButtonX, which puts Left text at the left edge.
                TextAlign = If(value = eButtonTextAlignment.Right, ContentAlignment.MiddleRight, ContentAlignment.MiddleCenter)
            End Set
        End Property

        Public Property ColorTable As eButtonColor
        Public Property Style As eDotNetBarStyle
        Public Property Shape As ShapeDescriptor

        ' Tooltip text shown when the mouse rests on the button.
        Public Property Tooltip As String
            Get
                Return _tooltip
            End Get
            Set(value As String)
                _tooltip = If(value, "")
                If _tip Is Nothing AndAlso _tooltip <> "" Then _tip = New ToolTip()
                If _tip IsNot Nothing Then _tip.SetToolTip(Me, _tooltip)
            End Set
        End Property

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso _tip IsNot Nothing Then _tip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ' A text label (on Label).
    Public Class LabelX
        Inherits Label

        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property Style As eDotNetBarStyle

        ' With WordWrap off the label keeps its text on one line.
        Public Property WordWrap As Boolean
    End Class

    ' A panel whose Style gives its background and text alignment (on Panel).
    Public Class PanelEx
        Inherits Panel

        Public ReadOnly Property Style As New ItemStyle
        Public Property CanvasColor As Color
        Public Property ColorSchemeStyle As eDotNetBarStyle

        <Browsable(True), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(value As String)
                MyBase.Text = value
                Invalidate()
            End Set
        End Property

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw, True)
        End Sub

        Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
            MyBase.OnPaintBackground(e)
            If Not Style.BackColor1.Color.IsEmpty Then
                Using b As New SolidBrush(Style.BackColor1.Color)
                    e.Graphics.FillRectangle(b, ClientRectangle)
                End Using
            End If
            If Style.Border <> eBorderType.None Then
                Dim c As Color = If(Style.BorderColor.Color.IsEmpty, SystemColors.ControlDark, Style.BorderColor.Color)
                ControlPaint.DrawBorder(e.Graphics, ClientRectangle, c, ButtonBorderStyle.Solid)
            End If
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If String.IsNullOrEmpty(Text) Then Return
            Using sf As New StringFormat With {.Alignment = Style.Alignment, .LineAlignment = StringAlignment.Center}
                Using b As New SolidBrush(ForeColor)
                    e.Graphics.DrawString(Text, Font, b, ClientRectangle, sf)
                End Using
            End Using
        End Sub
    End Class

    ' A form of the Office 2007 look (on Form).
    Public Class Office2007Form
        Inherits Form
    End Class

    ' The page of a DotNetBar TabControl that holds a tab's controls.
    Public Class TabControlPanel
        Inherits PanelEx

        Public Property TabItem As TabItem
    End Class

    ' A tab of a DotNetBar TabControl; its AttachedControl is shown while it is selected.
    <DesignTimeVisible(False), ToolboxItem(False)>
    Public Class TabItem
        Inherits Component

        Private _text As String = ""
        Private _visible As Boolean = True
        Friend Owner As TabControl

        Friend Event Click As EventHandler

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property Name As String = ""
        Public Property AttachedControl As Control

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "")
                If Owner IsNot Nothing Then Owner.RefreshTabs()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If Owner IsNot Nothing Then Owner.RefreshTabs()
            End Set
        End Property

        Friend Sub RaiseClick()
            RaiseEvent Click(Me, EventArgs.Empty)
        End Sub
    End Class

    ' The tabs of a TabControl.
    Public Class TabsCollection
        Inherits Collection(Of TabItem)

        Private ReadOnly _owner As TabControl

        Friend Sub New(owner As TabControl)
            _owner = owner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As TabItem)
            MyBase.InsertItem(index, item)
            item.Owner = _owner
            _owner.RefreshTabs()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index).Owner = Nothing
            MyBase.RemoveItem(index)
            _owner.RefreshTabs()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each t As TabItem In Me
                t.Owner = Nothing
            Next
            MyBase.ClearItems()
            _owner.RefreshTabs()
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As TabItem)
            MyBase.SetItem(index, item)
            item.Owner = _owner
            _owner.RefreshTabs()
        End Sub
    End Class

    ' A tab control: a strip of tab buttons at the top; the selected tab's panel fills the rest (on Panel).
    Public Class TabControl
        Inherits Panel
        Implements ISupportInitialize

        Private ReadOnly _tabs As TabsCollection
        Private ReadOnly _strip As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 26, .WrapContents = False}
        Private _selected As TabItem

        Public Sub New()
            _tabs = New TabsCollection(Me)
            Controls.Add(_strip)
        End Sub

        Public ReadOnly Property Tabs As TabsCollection
            Get
                Return _tabs
            End Get
        End Property

        Public Property Style As eDotNetBarStyle
        ''' <summary>
        ''' Stored only: tabs cannot be dragged into a new order in this stub, unlike DotNetBar's
        ''' TabControl when CanReorderTabs is on.
        ''' </summary>
        Public Property CanReorderTabs As Boolean
        Public Property TabLayoutType As eTabLayoutType

        ' Font of the selected tab's caption.
        Public Property SelectedTabFont As Font
            Get
                Return If(_selectedTabFont, New Font(Font, FontStyle.Bold))
            End Get
            Set(value As Font)
                _selectedTabFont = value
                ShowSelected()
            End Set
        End Property
        Private _selectedTabFont As Font

        ''' <summary>
        ''' A change of selection raises no SelectedTabChanging or SelectedTabChanged event in this
        ''' stub, unlike DotNetBar's TabControl.
        ''' </summary>
        Public Property SelectedTab As TabItem
            Get
                Return _selected
            End Get
            Set(value As TabItem)
                If _selected Is value Then Return
                _selected = value
                ShowSelected()
            End Set
        End Property

        Public Property SelectedTabIndex As Integer
            Get
                Return _tabs.IndexOf(_selected)
            End Get
            Set(value As Integer)
                If value >= 0 AndAlso value < _tabs.Count Then SelectedTab = _tabs(value)
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            RefreshTabs()
        End Sub

        Friend Sub RefreshTabs()
            _strip.Controls.Clear()
            For Each t As TabItem In _tabs
                Dim tab As TabItem = t
                Dim b As New Button With {.Text = t.Text, .AutoSize = True, .Visible = t.Visible, .FlatStyle = FlatStyle.Flat}
                AddHandler b.Click, Sub(s, e)
                                        SelectedTab = tab
                                        tab.RaiseClick()
                                    End Sub
                _strip.Controls.Add(b)
            Next
            If _selected Is Nothing OrElse Not _tabs.Contains(_selected) Then
                _selected = If(_tabs.Count > 0, _tabs(0), Nothing)
            End If
            ShowSelected()
        End Sub

        Private Sub ShowSelected()
            For Each t As TabItem In _tabs
                If t.AttachedControl IsNot Nothing Then t.AttachedControl.Visible = (t Is _selected)
            Next
            For Each c As Control In _strip.Controls
                c.Font = If(_selected IsNot Nothing AndAlso c.Text = _selected.Text, SelectedTabFont, Font)
            Next
            If _selected IsNot Nothing AndAlso _selected.AttachedControl IsNot Nothing Then _selected.AttachedControl.BringToFront()
        End Sub

        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If e.Control IsNot _strip Then _strip.SendToBack() : ShowSelected()
        End Sub
    End Class

    ' The content of a super tooltip: header, body and footer text.
    Public Class SuperTooltipInfo
        Public Sub New()
        End Sub

        Public Sub New(headerText As String, footerText As String, bodyText As String, bodyImage As Image, footerImage As Image,
                       color As eTooltipColor)
            Me.HeaderText = headerText
            Me.FooterText = footerText
            Me.BodyText = bodyText
            Me.BodyImage = bodyImage
            Me.FooterImage = footerImage
            Me.Color = color
        End Sub

        Public Sub New(headerText As String, footerText As String, bodyText As String, bodyImage As Image, footerImage As Image,
                       color As eTooltipColor, headerVisible As Boolean, footerVisible As Boolean, customSize As Size)
            Me.New(headerText, footerText, bodyText, bodyImage, footerImage, color)
            Me.HeaderVisible = headerVisible
            Me.FooterVisible = footerVisible
            Me.CustomSize = customSize
        End Sub

        Public Property HeaderText As String = ""
        Public Property FooterText As String = ""
        Public Property BodyText As String = ""
        Public Property BodyImage As Image
        Public Property FooterImage As Image
        Public Property Color As eTooltipColor
        Public Property HeaderVisible As Boolean = True
        Public Property FooterVisible As Boolean = True
        Public Property CustomSize As Size
    End Class

    ' Shows a SuperTooltipInfo (header and body) as the tooltip of a control.
    Public Class SuperTooltip
        Inherits Component

        Private ReadOnly _tip As New ToolTip
        Private ReadOnly _infos As New Dictionary(Of Control, SuperTooltipInfo)

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        Public Property DefaultFont As Font
        Public Property LicenseKey As String = ""
        Public Property MinimumTooltipSize As Size

        Public Sub SetSuperTooltip(control As Control, info As SuperTooltipInfo)
            If control Is Nothing Then Return
            If info Is Nothing Then
                _infos.Remove(control)
                _tip.SetToolTip(control, Nothing)
                Return
            End If
            _infos(control) = info
            ' Header, body and footer become plain lines of one standard ToolTip here. Images,
            ' Color, CustomSize, HeaderVisible and FooterVisible are not used, so footer text
            ' shows even with FooterVisible off. DotNetBar's SuperTooltip draws these parts
            ' itself.
            Dim parts As New List(Of String)
            For Each s As String In {info.HeaderText, info.BodyText, info.FooterText}
                If Not String.IsNullOrEmpty(s) AndAlso s.Trim() <> "" Then parts.Add(s.Trim())
            Next
            _tip.SetToolTip(control, String.Join(Environment.NewLine, parts))
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _tip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace

Namespace DevComponents.DotNetBar.Validator

    ' Checks the controls given to it before a form's values are used (declared by the code, given no rules yet).
    Public Class SuperValidator
        Inherits Component
    End Class

    ' Marks controls that failed validation.
    Public Class Highlighter
        Inherits Component
    End Class

    ' Rule that a control must not be left empty.
    Public Class RequiredFieldValidator
        Inherits Component
    End Class

End Namespace
