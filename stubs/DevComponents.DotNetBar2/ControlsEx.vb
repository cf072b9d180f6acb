' Stand-in for DevComponents DotNetBar (DevComponents.DotNetBar2.dll): controls of namespace DevComponents.DotNetBar.Controls
' (TextBoxX, TextBoxDropDown, MaskedTextBoxAdv, ComboBoxEx, ComboTree, ListViewEx, CheckBoxX, DataGridViewX, GroupPanel, Slider,
' SwitchButton), each built on the nearest standard WinForms control.

Imports System.ComponentModel
Imports DevComponents.DotNetBar
Imports DevComponents.Editors

Namespace DevComponents.DotNetBar.Controls

    ' Small buttons shown inside the right edge of a text box; a click raises the owner's event.
    Friend Class InputButtonStrip
        Private ReadOnly _owner As Control
        Private ReadOnly _buttons As New List(Of KeyValuePair(Of InputButtonSettings, Button))

        ' Text that stands for the drop-down arrow; the button shows a drawn arrow instead.
        Public Const DropDownArrow As String = "v"

        Private Shared Function ArrowImage() As Image
            Dim bmp As New Bitmap(9, 5)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.Transparent)
                g.FillPolygon(Brushes.Black, New Point() {New Point(0, 0), New Point(8, 0), New Point(4, 4)})
            End Using
            Return bmp
        End Function

        Public Sub New(owner As Control)
            _owner = owner
            AddHandler owner.Resize, Sub(s, e) Arrange()
        End Sub

        Public Sub Add(settings As InputButtonSettings, defaultText As String, onClick As Action)
            Dim b As New Button With {.Text = defaultText, .Visible = False, .Cursor = Cursors.Default, .TabStop = False,
                                      .Padding = Padding.Empty, .Margin = Padding.Empty, .BackColor = SystemColors.Control}
            If defaultText = DropDownArrow Then b.Text = "" : b.Image = ArrowImage()
            AddHandler b.Click, Sub(s, e) onClick()
            AddHandler settings.Changed, Sub(s, e)
                                             b.Visible = settings.Visible
                                             If settings.Image IsNot Nothing Then b.Image = settings.Image : b.Text = ""
                                             If settings.Text <> "" Then b.Text = settings.Text
                                             Arrange()
                                             _owner.PerformLayout()
                                         End Sub
            _buttons.Add(New KeyValuePair(Of InputButtonSettings, Button)(settings, b))
            _owner.Controls.Add(b)
        End Sub

        ' Places the visible buttons at the right edge; returns where the leftmost one starts.
        Public Function Arrange() As Integer
            Dim x As Integer = _owner.ClientSize.Width
            Dim h As Integer = Math.Max(8, Math.Min(_owner.ClientSize.Height, 22))
            For i As Integer = _buttons.Count - 1 To 0 Step -1
                Dim b As Button = _buttons(i).Value
                If Not _buttons(i).Key.Visible Then Continue For
                b.SetBounds(x - h - 2, 0, h + 2, h)
                x -= h + 2
            Next
            Return x
        End Function
    End Class

    ' A text box with optional custom buttons inside it (on TextBox).
    Public Class TextBoxX
        Inherits TextBox

        Private ReadOnly _strip As InputButtonStrip

        Public Event ButtonCustomClick As EventHandler
        Public Event ButtonCustom2Click As EventHandler

        Public Sub New()
            _strip = New InputButtonStrip(Me)
            _strip.Add(ButtonCustom, "...", Sub() RaiseEvent ButtonCustomClick(Me, EventArgs.Empty))
            _strip.Add(ButtonCustom2, "...", Sub() RaiseEvent ButtonCustom2Click(Me, EventArgs.Empty))
        End Sub

        Public ReadOnly Property Border As New ElementStyle
        Public ReadOnly Property ButtonCustom As New InputButtonSettings
        Public ReadOnly Property ButtonCustom2 As New InputButtonSettings
        ''' <summary>
        ''' Stored only: no watermark is drawn in the empty box in this stub, unlike DotNetBar's
        ''' TextBoxX, which shows this text while the box is empty.
        ''' </summary>
        Public Property WatermarkText As String = ""
    End Class

    ' A text box with a drop-down button (on TextBox; the list comes from the auto-complete source).
    Public Class TextBoxDropDown
        Inherits TextBox

        Private ReadOnly _strip As InputButtonStrip

        Public Sub New()
            _strip = New InputButtonStrip(Me)
            _strip.Add(ButtonDropDown, InputButtonStrip.DropDownArrow, AddressOf DropDownClicked)
        End Sub

        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public ReadOnly Property ButtonDropDown As New InputButtonSettings
        Public Property Style As eDotNetBarStyle

        ' Shows the auto-complete entries that start with the text typed so far.
        Private Sub DropDownClicked()
            If AutoCompleteCustomSource Is Nothing OrElse AutoCompleteCustomSource.Count = 0 Then Return
            Dim menu As New ContextMenuStrip
            For Each s As String In AutoCompleteCustomSource
                If s.StartsWith(Text, StringComparison.CurrentCultureIgnoreCase) OrElse Text = "" Then
                    Dim entry As String = s
                    menu.Items.Add(s, Nothing, Sub(o, e)
                                                   Text = entry
                                                   SelectionStart = Text.Length
                                               End Sub)
                End If
            Next
            If menu.Items.Count > 0 Then menu.Show(Me, New Point(0, Height))
        End Sub
    End Class

    ' A masked text box (on MaskedTextBox).
    Public Class MaskedTextBoxAdv
        Inherits MaskedTextBox

        Private ReadOnly _strip As InputButtonStrip

        Public Sub New()
            _strip = New InputButtonStrip(Me)
            _strip.Add(ButtonClear, "x", Sub() Clear())
        End Sub

        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public ReadOnly Property ButtonClear As New InputButtonSettings
        Public Property Style As eDotNetBarStyle
    End Class

    ' A combo box (on ComboBox).
    Public Class ComboBoxEx
        Inherits ComboBox

        Public Property Style As eDotNetBarStyle
    End Class

    ' A list view with a border style (on ListView).
    Public Class ListViewEx
        Inherits ListView

        Public ReadOnly Property Border As New ElementStyle
    End Class

    ' A check box, or a radio button when CheckBoxStyle is RadioButton (on CheckBox).
    Public Class CheckBoxX
        Inherits CheckBox

        Private _checkBoxStyle As eCheckBoxStyle

        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property Style As eDotNetBarStyle
        ''' <summary>
        ''' Stored only and not tied to Checked in this stub, unlike DotNetBar's CheckBoxX, where
        ''' CheckValue follows the check state and setting it changes that state.
        ''' </summary>
        Public Property CheckValue As Object

        Public Property CheckBoxStyle As eCheckBoxStyle
            Get
                Return _checkBoxStyle
            End Get
            Set(value As eCheckBoxStyle)
                _checkBoxStyle = value
                AutoCheck = (value <> eCheckBoxStyle.RadioButton)
            End Set
        End Property

        ' A radio-style box is checked by a click and unchecks its radio-style siblings.
        Protected Overrides Sub OnClick(e As EventArgs)
            If _checkBoxStyle = eCheckBoxStyle.RadioButton AndAlso Not Checked Then Checked = True
            MyBase.OnClick(e)
        End Sub

        Protected Overrides Sub OnCheckedChanged(e As EventArgs)
            If Checked AndAlso _checkBoxStyle = eCheckBoxStyle.RadioButton AndAlso Parent IsNot Nothing Then
                For Each c As Control In Parent.Controls
                    Dim other As CheckBoxX = TryCast(c, CheckBoxX)
                    If other IsNot Nothing AndAlso other IsNot Me AndAlso other.CheckBoxStyle = eCheckBoxStyle.RadioButton Then other.Checked = False
                Next
            End If
            MyBase.OnCheckedChanged(e)
        End Sub
    End Class

    ' A data grid (on DataGridView).
    Public Class DataGridViewX
        Inherits DataGridView
    End Class

    ' A panel with a caption (on Panel); the caption is drawn at its top.
    Public Class GroupPanel
        Inherits Panel

        Public ReadOnly Property Style As New ElementStyle
        Public ReadOnly Property StyleMouseOver As New ElementStyle
        Public ReadOnly Property StyleMouseDown As New ElementStyle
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
            BorderStyle = Windows.Forms.BorderStyle.FixedSingle
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If String.IsNullOrEmpty(Text) Then Return
            Using b As New SolidBrush(ForeColor)
                ' The caption is drawn over the client area, which is not made smaller for it, so
                ' child controls can cover it. DotNetBar's GroupPanel keeps a separate title area
                ' above its content.
                e.Graphics.DrawString(Text, Font, b, 2, 1)
            End Using
        End Sub
    End Class

    ' A slider (on TrackBar).
    Public Class Slider
        Inherits TrackBar

        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property Style As eDotNetBarStyle
        ''' <summary>
        ''' Stored only: the standard TrackBar shows no text label, so this width has no effect in
        ''' this stub, unlike DotNetBar's Slider, which reserves it for its label.
        ''' </summary>
        Public Property LabelWidth As Integer

        ' A new range that moves Value raises ValueChanged (TrackBar moves it silently).
        Public Shadows Property Minimum As Integer
            Get
                Return MyBase.Minimum
            End Get
            Set(value As Integer)
                Dim före As Integer = MyBase.Value
                MyBase.Minimum = value
                If MyBase.Value <> före Then OnValueChanged(EventArgs.Empty)
            End Set
        End Property

        Public Shadows Property Maximum As Integer
            Get
                Return MyBase.Maximum
            End Get
            Set(value As Integer)
                Dim före As Integer = MyBase.Value
                MyBase.Maximum = value
                If MyBase.Value <> före Then OnValueChanged(EventArgs.Empty)
            End Set
        End Property
    End Class

    ' An on/off switch (on CheckBox shown as a toggle button); Value is its state.
    Public Class SwitchButton
        Inherits CheckBox

        ''' <summary>
        ''' The captions are fixed in this stub, while DotNetBar's SwitchButton takes them from its
        ''' OnText and OffText properties.
        ''' </summary>
        Private Const OnText As String = "PÅ"
        Private Const OffText As String = "AV"

        Public Sub New()
            Appearance = Windows.Forms.Appearance.Button
            TextAlign = ContentAlignment.MiddleCenter
            UpdateText()
        End Sub

        ''' <summary>
        ''' This stub declares no ValueChanged event, so changes show only through CheckedChanged,
        ''' while DotNetBar's SwitchButton raises ValueChanged.
        ''' </summary>
        Public Property Value As Boolean
            Get
                Return Checked
            End Get
            Set(value As Boolean)
                Checked = value
            End Set
        End Property

        Protected Overrides Sub OnCheckedChanged(e As EventArgs)
            UpdateText()
            MyBase.OnCheckedChanged(e)
        End Sub

        Private Sub UpdateText()
            Text = If(Checked, OnText, OffText)
        End Sub
    End Class

    ' A combo box whose drop-down shows a tree of Nodes (an AdvTree in a pop-up).
    Public Class ComboTree
        Inherits UserControl

        Private ReadOnly _box As New TextBox With {.ReadOnly = True, .BorderStyle = Windows.Forms.BorderStyle.None, .BackColor = SystemColors.Window}
        Private ReadOnly _strip As InputButtonStrip
        Private ReadOnly _tree As New DevComponents.AdvTree.AdvTree With {.BorderStyle = Windows.Forms.BorderStyle.None}
        Private _popup As Form
        Private _selectedNode As DevComponents.AdvTree.Node

        Public Event PopupClose As EventHandler
        Public Event SelectionChanged As EventHandler(Of DevComponents.AdvTree.AdvTreeNodeEventArgs)
        Public Event SelectedIndexChanged As EventHandler
        Public Event ButtonCustomClick As EventHandler

        Public Sub New()
            BorderStyle = Windows.Forms.BorderStyle.FixedSingle
            BackColor = SystemColors.Window
            Height = 21
            _box.SetBounds(2, 2, Width - 4, Height - 4)
            _box.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
            Controls.Add(_box)
            _strip = New InputButtonStrip(Me)
            _strip.Add(ButtonCustom, "...", Sub() RaiseEvent ButtonCustomClick(Me, EventArgs.Empty))
            _strip.Add(ButtonDropDown, InputButtonStrip.DropDownArrow, AddressOf ShowPopup)
            ButtonDropDown.Visible = True
            AddHandler _tree.AfterNodeSelect, AddressOf TreeNodeSelected
            AddHandler _box.Click, Sub(s, e) ShowPopup()
            AddHandler _box.TextChanged, Sub(s, e) OnTextChanged(e)
        End Sub

        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public ReadOnly Property ButtonCustom As New InputButtonSettings
        Public ReadOnly Property ButtonDropDown As New InputButtonSettings
        Public Property Style As eDotNetBarStyle
        Public Property LicenseKey As String = ""
        Public Property SelectionClosesPopup As Boolean = True
        Public Property DropDownHeight As Integer = 200
        ''' <summary>
        ''' Stored only: no watermark is drawn in the empty box in this stub, unlike DotNetBar's
        ''' ComboTree, which shows this text while nothing is selected.
        ''' </summary>
        Public Property WatermarkText As String = ""

        ' The tree shown in the drop-down.
        Public ReadOnly Property AdvTree As DevComponents.AdvTree.AdvTree
            Get
                Return _tree
            End Get
        End Property

        Public ReadOnly Property Nodes As DevComponents.AdvTree.NodeCollection
            Get
                Return _tree.Nodes
            End Get
        End Property

        Public Property SelectedNode As DevComponents.AdvTree.Node
            Get
                Return _selectedNode
            End Get
            Set(value As DevComponents.AdvTree.Node)
                _tree.SelectedNode = value
                SetSelected(value, DevComponents.AdvTree.eTreeAction.Code)
            End Set
        End Property

        ' Index of the selected node among the top nodes (-1 when none).
        Public Property SelectedIndex As Integer
            Get
                If _selectedNode Is Nothing Then Return -1
                Return _tree.Nodes.IndexOf(_selectedNode)
            End Get
            Set(value As Integer)
                SelectedNode = If(value >= 0 AndAlso value < _tree.Nodes.Count, _tree.Nodes(value), Nothing)
            End Set
        End Property

        <Browsable(True), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
        Public Overrides Property Text As String
            Get
                Return _box.Text
            End Get
            Set(value As String)
                _box.Text = value
            End Set
        End Property

        Public Overrides Property BackColor As Color
            Get
                Return MyBase.BackColor
            End Get
            Set(value As Color)
                MyBase.BackColor = value
                If _box IsNot Nothing Then _box.BackColor = value
            End Set
        End Property

        ' The drop-down: a borderless window below the control holding the tree; it closes when it loses focus.
        Private Sub ShowPopup()
            If Not Enabled Then Return
            If _popup Is Nothing Then
                _popup = New Form With {.FormBorderStyle = FormBorderStyle.None, .ShowInTaskbar = False, .StartPosition = FormStartPosition.Manual,
                                        .TopMost = True, .KeyPreview = True}
                _tree.Dock = DockStyle.Fill
                _tree.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
                _popup.Controls.Add(_tree)
                AddHandler _popup.Deactivate, Sub(s, e) ClosePopup()
                AddHandler _popup.KeyDown, Sub(s, e)
                                               If e.KeyCode = Keys.Escape OrElse e.KeyCode = Keys.Enter Then ClosePopup()
                                           End Sub
            End If
            If _popup.Visible Then ClosePopup() : Return
            _tree.Font = Font
            _popup.Bounds = New Rectangle(PointToScreen(New Point(0, Height)), New Size(Math.Max(Width, 120), Math.Max(DropDownHeight, 60)))
            _popup.Show(FindForm())
            _tree.Focus()
            If _selectedNode IsNot Nothing Then _selectedNode.EnsureVisible()
        End Sub

        Private Sub ClosePopup()
            If _popup Is Nothing OrElse Not _popup.Visible Then Return
            _popup.Hide()
            RaiseEvent PopupClose(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso _popup IsNot Nothing Then _popup.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        Private Sub TreeNodeSelected(sender As Object, e As DevComponents.AdvTree.AdvTreeNodeEventArgs)
            If e.Action = DevComponents.AdvTree.eTreeAction.Code Then Return
            SetSelected(e.Node, e.Action)
            If SelectionClosesPopup Then ClosePopup()
        End Sub

        Private Sub SetSelected(node As DevComponents.AdvTree.Node, action As DevComponents.AdvTree.eTreeAction)
            If _selectedNode Is node Then Return
            _selectedNode = node
            _box.Text = If(node Is Nothing, "", node.Text)
            RaiseEvent SelectionChanged(Me, New DevComponents.AdvTree.AdvTreeNodeEventArgs(action, node))
            RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnEnabledChanged(e As EventArgs)
            MyBase.OnEnabledChanged(e)
            _box.BackColor = If(Enabled, BackColor, SystemColors.Control)
        End Sub

        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            If _strip Is Nothing Then Return
            Dim right As Integer = _strip.Arrange()
            _box.SetBounds(2, Math.Max(0, (ClientSize.Height - _box.Height) \ 2), Math.Max(10, right - 4), _box.Height)
        End Sub
    End Class

End Namespace
