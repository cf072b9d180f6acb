' Stand-in for DevComponents DotNetBar (DevComponents.DotNetBar2.dll): namespace DevComponents.Editors (ComboItem, IntegerInput,
' DoubleInput, the input buttons) and DevComponents.Editors.DateTimeAdv (DateTimeInput on DateTimePicker).

Imports System.ComponentModel
Imports DevComponents.DotNetBar

Namespace DevComponents.Editors

    ' Settings of a button shown in an input control (visible, text, image, keyboard shortcut).
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class InputButtonSettings
        Private _visible As Boolean
        Private _text As String = ""
        Private _image As Image

        Public Event Changed As EventHandler

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "")
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value
                RaiseEvent Changed(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>
        ''' Shortcut, like Visible, Text and Image, is only stored. Nothing in this stub draws the
        ''' button or watches for the key. DotNetBar input controls do both: they show a visible
        ''' button and press it when its shortcut key is typed.
        ''' </summary>
        Public Property Shortcut As eShortcut
    End Class

    ' An entry of a ComboBoxEx list; the list shows its Text.
    <DesignTimeVisible(False), ToolboxItem(False)>
    Public Class ComboItem
        Inherits Component

        Public Sub New()
        End Sub

        Public Sub New(text As String)
            Me.Text = text
        End Sub

        Public Property Text As String = ""
        Public Property Tag As Object
        Public Property Value As Object

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    ' An integer input (on NumericUpDown).
    Public Class IntegerInput
        Inherits NumericUpDown

        Public Sub New()
            DecimalPlaces = 0
            MyBase.Minimum = Integer.MinValue
            MyBase.Maximum = Integer.MaxValue
        End Sub

        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public ReadOnly Property ButtonFreeText As New InputButtonSettings
        ''' <summary>
        ''' ShowUpDown is only stored, and the NumericUpDown base always shows its spin buttons. In
        ''' DotNetBar's IntegerInput this property decides whether the up/down buttons appear.
        ''' </summary>
        Public Property ShowUpDown As Boolean

        Public Shadows Property Value As Integer
            Get
                Return CInt(MyBase.Value)
            End Get
            Set(value As Integer)
                MyBase.Value = Math.Max(MyBase.Minimum, Math.Min(MyBase.Maximum, value))
            End Set
        End Property

        Public Property MinValue As Integer
            Get
                Return CInt(MyBase.Minimum)
            End Get
            Set(value As Integer)
                MyBase.Minimum = value
            End Set
        End Property

        Public Property MaxValue As Integer
            Get
                Return CInt(MyBase.Maximum)
            End Get
            Set(value As Integer)
                MyBase.Maximum = value
            End Set
        End Property
    End Class

    ' A decimal number input (on NumericUpDown).
    Public Class DoubleInput
        Inherits NumericUpDown

        Public Sub New()
            DecimalPlaces = 2
            MyBase.Minimum = Decimal.MinValue
            MyBase.Maximum = Decimal.MaxValue
        End Sub

        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public ReadOnly Property ButtonFreeText As New InputButtonSettings

        Public Shadows Property Value As Double
            Get
                Return CDbl(MyBase.Value)
            End Get
            Set(value As Double)
                MyBase.Value = Math.Max(MyBase.Minimum, Math.Min(MyBase.Maximum, CDec(value)))
            End Set
        End Property

        Public Shadows Property Increment As Double
            Get
                Return CDbl(MyBase.Increment)
            End Get
            Set(value As Double)
                MyBase.Increment = CDec(value)
            End Set
        End Property

        Public Property MinValue As Double
            Get
                Return CDbl(MyBase.Minimum)
            End Get
            Set(value As Double)
                MyBase.Minimum = CDec(value)
            End Set
        End Property
    End Class

End Namespace

Namespace DevComponents.Editors.DateTimeAdv

    ' Settings of the drop-down month calendar (kept; the standard calendar shows).
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class MonthCalendarSettings
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public ReadOnly Property CommandsBackgroundStyle As New ElementStyle
        Public ReadOnly Property NavigationBackgroundStyle As New ElementStyle
        Public Property AnnuallyMarkedDates As DateTime() = New DateTime() {}
        Public Property MarkedDates As DateTime() = New DateTime() {}
        Public Property MonthlyMarkedDates As DateTime() = New DateTime() {}
        Public Property WeeklyMarkedDays As DayOfWeek() = New DayOfWeek() {}
        Public Property CalendarDimensions As Size = New Size(1, 1)
        Public Property ClearButtonVisible As Boolean
        Public Property TodayButtonVisible As Boolean
        Public Property WeekNumbersVisible As Boolean
        Public Property DisplayMonth As DateTime = DateTime.Today
        Public Property FirstDayOfWeek As DayOfWeek = DayOfWeek.Monday
    End Class

    ' A date (and time) input (on DateTimePicker).
    Public Class DateTimeInput
        Inherits DateTimePicker
        Implements ISupportInitialize

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Private _format As eDateTimePickerFormat
        Private _popupOpen As Boolean

        Public Sub New()
            MyBase.Format = DateTimePickerFormat.Short
        End Sub

        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public ReadOnly Property ButtonDropDown As New InputButtonSettings
        Public ReadOnly Property ButtonFreeText As New InputButtonSettings
        Public ReadOnly Property MonthCalendar As New MonthCalendarSettings
        Public Property Style As eDotNetBarStyle

        Public Shadows Property Format As eDateTimePickerFormat
            Get
                Return _format
            End Get
            Set(value As eDateTimePickerFormat)
                _format = value
                If value = eDateTimePickerFormat.Time Then
                    CustomFormat = "HH:mm"
                    MyBase.Format = DateTimePickerFormat.Custom
                    ShowUpDown = True
                Else
                    MyBase.Format = DateTimePickerFormat.Short
                    ShowUpDown = False
                End If
            End Set
        End Property

        ' True while the drop-down calendar is shown (the designers set it False).
        Public Property IsPopupCalendarOpen As Boolean
            Get
                Return _popupOpen
            End Get
            Set(value As Boolean)
                ' Setting it only stores the flag, so it neither opens nor closes the calendar. In
                ' DotNetBar, setting it True opens the popup calendar and setting it False closes
                ' it.
                _popupOpen = value
            End Set
        End Property

        ' The shown text: the date in the culture's short form, or HH:mm for a time input. Setting it sets the value.
        <Browsable(True), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
        Public Overrides Property Text As String
            Get
                If _format = eDateTimePickerFormat.Time Then Return Value.ToString("HH:mm")
                Return Value.ToShortDateString()
            End Get
            Set(value As String)
                Dim d As DateTime
                If value IsNot Nothing AndAlso DateTime.TryParse(value, d) Then
                    If _format = eDateTimePickerFormat.Time Then d = Me.Value.Date.Add(d.TimeOfDay)
                    Me.Value = d
                End If
            End Set
        End Property

        Protected Overrides Sub OnDropDown(e As EventArgs)
            _popupOpen = True
            MyBase.OnDropDown(e)
        End Sub

        Protected Overrides Sub OnCloseUp(e As EventArgs)
            _popupOpen = False
            MyBase.OnCloseUp(e)
        End Sub
    End Class

End Namespace
