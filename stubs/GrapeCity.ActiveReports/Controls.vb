' Stand-in for GrapeCity ActiveReports (section reports): the report controls the designers place in sections.
' Each control turns itself into page items (text, lines, boxes, pictures) in its section's coordinates (inches).
Imports System.ComponentModel
Imports System.Drawing
Imports System.Globalization
Imports GrapeCity.ActiveReports.Document.Section

Namespace GrapeCity.ActiveReports.Controls
    ''' <summary>Rounding of a shape's corners, in percent of half its shorter side: one value for every corner,
    ''' then optional per-corner values (Nothing: the common value).</summary>
    Public Structure CornersRadius
        Public [Default] As Single?
        Public Corners As Single?()
        Public Sub New(radius As Single?, ParamArray corners As Single?())
            Me.Default = radius
            Me.Corners = corners
        End Sub
        ''' <summary>The largest rounding asked for, in percent.</summary>
        Friend Function Largest() As Single
            Dim m = If([Default], 0)
            If Corners IsNot Nothing Then
                For Each c In Corners
                    If c.HasValue Then m = Math.Max(m, c.Value)
                Next
            End If
            Return m
        End Function
    End Structure
End Namespace

Namespace GrapeCity.ActiveReports.SectionReportModel
    Public Enum ShapeType
        Rectangle = 0
        Ellipse = 1
        RoundRect = 2
    End Enum

    Public Enum SizeModes
        Clip = 0
        Stretch = 1
        Zoom = 2
    End Enum

    Public Enum PictureAlignment
        TopLeft = 0
        TopRight = 1
        Center = 2
        BottomLeft = 3
        BottomRight = 4
    End Enum

    ''' <summary>Base of every report control: place and size in inches, data binding, border.</summary>
    Public MustInherit Class ARControl
        Inherits Component
        Implements ISupportInitialize

        Public Property Name As String = ""
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Visible As Boolean = True
        Public Property DataField As String = ""
        Public Property Tag As Object
        Public ReadOnly Property Border As New Border()
        Public Property Parent As Section

        Public Property Location As PointF
            Get
                Return New PointF(Left, Top)
            End Get
            Set(value As PointF)
                Left = value.X : Top = value.Y
            End Set
        End Property

        Public Property Size As SizeF
            Get
                Return New SizeF(Width, Height)
            End Get
            Set(value As SizeF)
                Width = value.Width : Height = value.Height
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>Takes a bound field's value (controls without a value ignore it).</summary>
        Friend Overridable Sub Bind(value As Object)
        End Sub

        ''' <summary>Adds the control's page items (section coordinates) and returns the bottom edge it needs.</summary>
        Friend MustOverride Function Emit(ctx As RenderContext, items As List(Of PageItem)) As Single

        ''' <summary>Lines for the sides of the border that have a style.</summary>
        Friend Sub EmitBorder(items As List(Of PageItem), h As Single)
            Dim b = Border
            AddSide(items, b.TopStyle, b.TopColor, Left, Top, Left + Width, Top)
            AddSide(items, b.BottomStyle, b.BottomColor, Left, Top + h, Left + Width, Top + h)
            AddSide(items, b.LeftStyle, b.LeftColor, Left, Top, Left, Top + h)
            AddSide(items, b.RightStyle, b.RightColor, Left + Width, Top, Left + Width, Top + h)
        End Sub

        Private Shared Sub AddSide(items As List(Of PageItem), st As BorderLineStyle, c As Color, x1 As Single, y1 As Single, x2 As Single, y2 As Single)
            If st = BorderLineStyle.None Then Return
            Dim w As Single = If(st >= BorderLineStyle.ThickSolid, 2.0!, 1.0!)
            If st = BorderLineStyle.ExtraThickSolid Then w = 3
            items.Add(New LineItem With {.X = x1, .Y = y1, .X2 = x2, .Y2 = y2, .Color = If(c.IsEmpty, Color.Black, c), .Weight = w, .Dash = st})
        End Sub
    End Class

    ''' <summary>Base of the controls that show text (Label, TextBox, CheckBox).</summary>
    Public MustInherit Class TextControl
        Inherits ARControl

        Private _font As Font
        Public Property Style As String = ""
        Public Property HyperLink As String = ""
        Public Property MultiLine As Boolean = True
        Public Property Angle As Integer
        ''' <summary>Top (0), middle (1) or bottom (2): the VerticalTextAlignment enum of GrapeCity.ActiveReports.Drawing
        ''' lives in its own assembly (so the namespace Drawing doesn't shadow System.Drawing for code importing GrapeCity.ActiveReports).</summary>
        Public Property VerticalAlignment As Object = 0
        Public Property Alignment As System.Drawing.StringAlignment = StringAlignment.Near
        Private _alignSet As Boolean
        Private _vAlignSet As Boolean

        ''' <summary>The font the style gives, or one set in code (which then wins over the style).</summary>
        Public Property Font As Font
            Get
                If _font IsNot Nothing Then Return _font
                Dim s = ResolveStyle(Nothing)
                Dim fs = If(s.Bold, FontStyle.Bold, FontStyle.Regular) Or If(s.Italic, FontStyle.Italic, FontStyle.Regular)
                Return New Font(s.FontFamily, s.SizePt, fs, GraphicsUnit.Point)
            End Get
            Set(value As Font)
                _font = value
            End Set
        End Property

        Friend Function ResolveStyle(ctx As RenderContext) As TextStyle
            Dim s = If(ctx IsNot Nothing, ctx.NormalStyle.Clone(), New TextStyle())
            s.Apply(Style)
            If _font IsNot Nothing Then
                s.FontFamily = _font.Name : s.SizePt = _font.SizeInPoints
                s.Bold = _font.Bold : s.Italic = _font.Italic : s.Underline = _font.Underline
            End If
            If VerticalAlignment IsNot Nothing AndAlso CInt(VerticalAlignment) <> 0 Then s.VAlign = CInt(VerticalAlignment)
            If Alignment <> StringAlignment.Near Then s.Align = CInt(Alignment)
            Return s
        End Function

        ''' <summary>The text as shown.</summary>
        Friend MustOverride Function DisplayText() As String

        Protected Overridable ReadOnly Property GrowAllowed As Boolean
            Get
                Return False
            End Get
        End Property

        Protected Overridable ReadOnly Property ShrinkAllowed As Boolean
            Get
                Return False
            End Get
        End Property

        Friend Overrides Function Emit(ctx As RenderContext, items As List(Of PageItem)) As Single
            Dim st = ResolveStyle(ctx)
            Dim txt = DisplayText()
            Dim h = Height
            If Angle = 0 AndAlso (GrowAllowed OrElse ShrinkAllowed) Then
                Dim need = TextMeasure.Height(txt, st, Width, MultiLine AndAlso Not st.NoWrap)
                If String.IsNullOrEmpty(txt) AndAlso ShrinkAllowed Then
                    need = 0
                End If
                If need > h AndAlso GrowAllowed Then h = need
                If need < h AndAlso ShrinkAllowed Then h = need
            End If
            If Not st.BackColor.IsEmpty AndAlso st.BackColor.A > 0 AndAlso h > 0 Then
                items.Add(New BoxItem With {.X = Left, .Y = Top, .W = Width, .H = h, .FillColor = st.BackColor, .Outline = False})
            End If
            If Not String.IsNullOrEmpty(txt) AndAlso h > 0 Then
                ' HyperLink is not carried into the text item, so linked text comes out as plain
                ' text. ActiveReports turns it into a link in outputs that support links.
                items.Add(New TextItem With {.X = Left, .Y = Top, .W = Width, .H = h, .Text = txt, .Style = st,
                          .Wrap = MultiLine AndAlso Not st.NoWrap, .Angle = Angle})
            End If
            If h > 0 Then EmitBorder(items, h)
            Return Top + h
        End Function
    End Class

    Public Class Label
        Inherits TextControl
        Public Property Text As String = ""

        Friend Overrides Sub Bind(value As Object)
            Text = If(value Is Nothing OrElse IsDBNull(value), "", Convert.ToString(value, CultureInfo.CurrentCulture))
        End Sub

        Friend Overrides Function DisplayText() As String
            Return Text
        End Function
    End Class

    Public Class TextBox
        Inherits TextControl

        Private _text As String = ""
        Private _value As Object
        Private _valueSet As Boolean
        Public Property OutputFormat As String = ""
        Public Property CanGrow As Boolean = True
        Public Property CanShrink As Boolean

        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "")
                _value = value
                _valueSet = False
            End Set
        End Property

        ''' <summary>The value; the text shown is the value formatted with OutputFormat.</summary>
        Public Property Value As Object
            Get
                Return _value
            End Get
            Set(v As Object)
                _value = v
                _valueSet = True
                _text = If(v Is Nothing OrElse IsDBNull(v), "", Convert.ToString(v, CultureInfo.CurrentCulture))
            End Set
        End Property

        Friend Overrides Sub Bind(v As Object)
            Value = v
        End Sub

        Friend Overrides Function DisplayText() As String
            If String.IsNullOrEmpty(OutputFormat) Then Return _text
            Return ApplyFormat(If(_valueSet, _value, _text), OutputFormat, _text)
        End Function

        ''' <summary>Formats a value with a .NET format string; text that reads as a number or date is formatted as one.</summary>
        Friend Shared Function ApplyFormat(v As Object, fmt As String, fallback As String) As String
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            Try
                If TypeOf v Is String Then
                    Dim s = CStr(v)
                    If s.Trim() = "" Then Return s
                    Dim d As Decimal
                    If Decimal.TryParse(s, NumberStyles.Any, CultureInfo.CurrentCulture, d) OrElse
                       Decimal.TryParse(s, NumberStyles.Any, CultureInfo.InvariantCulture, d) Then
                        Return d.ToString(fmt, CultureInfo.CurrentCulture)
                    End If
                    Dim dt As DateTime
                    If DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, dt) Then Return dt.ToString(fmt, CultureInfo.CurrentCulture)
                    Return s
                End If
                If TypeOf v Is IFormattable Then Return CType(v, IFormattable).ToString(fmt, CultureInfo.CurrentCulture)
            Catch ex As FormatException
            End Try
            Return fallback
        End Function

        Protected Overrides ReadOnly Property GrowAllowed As Boolean
            Get
                Return CanGrow
            End Get
        End Property

        Protected Overrides ReadOnly Property ShrinkAllowed As Boolean
            Get
                Return CanShrink
            End Get
        End Property
    End Class

    Public Class CheckBox
        Inherits TextControl
        Public Property Text As String = ""
        Public Property Checked As Boolean

        Friend Overrides Sub Bind(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                Checked = False
            Else
                Dim b As Boolean
                If TypeOf value Is Boolean Then
                    Checked = CBool(value)
                ElseIf Boolean.TryParse(Convert.ToString(value), b) Then
                    Checked = b
                Else
                    Checked = (Val(Convert.ToString(value, CultureInfo.InvariantCulture)) <> 0)
                End If
            End If
        End Sub

        Friend Overrides Function DisplayText() As String
            Return Text
        End Function

        Friend Overrides Function Emit(ctx As RenderContext, items As List(Of PageItem)) As Single
            Dim box = Math.Min(0.14!, Height)
            Dim y = Top + Math.Max(0, (Height - box) / 2)
            items.Add(New BoxItem With {.X = Left, .Y = y, .W = box, .H = box})
            If Checked Then
                items.Add(New LineItem With {.X = Left + box * 0.2!, .Y = y + box * 0.5!, .X2 = Left + box * 0.45!, .Y2 = y + box * 0.8!})
                items.Add(New LineItem With {.X = Left + box * 0.45!, .Y = y + box * 0.8!, .X2 = Left + box * 0.85!, .Y2 = y + box * 0.2!})
            End If
            If Not String.IsNullOrEmpty(Text) Then
                items.Add(New TextItem With {.X = Left + box + 0.05!, .Y = Top, .W = Math.Max(0, Width - box - 0.05!), .H = Height, .Text = Text, .Style = ResolveStyle(ctx)})
            End If
            EmitBorder(items, Height)
            Return Top + Height
        End Function
    End Class

    Public Class Line
        Inherits ARControl
        Public Property X1 As Single
        Public Property Y1 As Single
        Public Property X2 As Single
        Public Property Y2 As Single
        Public Property LineWeight As Single = 1
        Public Property LineColor As Color = Color.Black
        Public Property LineStyle As LineStyle = LineStyle.Solid

        Friend Overrides Function Emit(ctx As RenderContext, items As List(Of PageItem)) As Single
            Dim ax1 = X1, ay1 = Y1, ax2 = X2, ay2 = Y2
            If ax1 = 0 AndAlso ax2 = 0 AndAlso ay1 = 0 AndAlso ay2 = 0 Then
                ax1 = Left : ay1 = Top : ax2 = Left + Width : ay2 = Top + Height
            End If
            ' A Transparent line style is drawn as a solid line here, like any style other than
            ' Dash and Dot. ActiveReports draws no visible line for a Transparent style.
            items.Add(New LineItem With {.X = ax1, .Y = ay1, .X2 = ax2, .Y2 = ay2, .Weight = LineWeight, .Color = LineColor,
                      .Dash = If(LineStyle = LineStyle.Dash, BorderLineStyle.Dash, If(LineStyle = LineStyle.Dot, BorderLineStyle.Dot, BorderLineStyle.Solid))})
            Return Math.Max(ay1, ay2)
        End Function
    End Class

    Public Enum LineStyle
        Transparent = 0
        Solid = 1
        Dash = 2
        Dot = 3
    End Enum

    Public Class Shape
        Inherits ARControl
        Public Property Style As ShapeType = ShapeType.Rectangle
        Public Property RoundingRadius As GrapeCity.ActiveReports.Controls.CornersRadius
        Public Property LineWeight As Single = 1
        Public Property LineColor As Color = Color.Black
        Public Property BackColor As Color = Color.Empty

        Friend Overrides Function Emit(ctx As RenderContext, items As List(Of PageItem)) As Single
            Dim r As Single = 0
            If Style = ShapeType.RoundRect Then
                Dim pct = RoundingRadius.Largest()
                ' Every corner is drawn with the single largest rounding asked for. ActiveReports
                ' rounds each corner of a RoundRect by its own value.
                If pct <= 0 Then pct = 10
                r = Math.Min(100, pct) / 100 * Math.Min(Width, Height) / 2
            End If
            items.Add(New BoxItem With {.X = Left, .Y = Top, .W = Width, .H = Height, .Radius = r, .Ellipse = (Style = ShapeType.Ellipse),
                      .Weight = LineWeight, .LineColor = LineColor, .FillColor = BackColor})
            Return Top + Height
        End Function
    End Class

    Public Class Picture
        Inherits ARControl
        Private _image As Image
        Public Property SizeMode As SizeModes = SizeModes.Clip
        Public Property PictureAlignment As PictureAlignment = PictureAlignment.Center
        Public Property LineWeight As Single = 1
        Public Property LineColor As Color = Color.Black
        Public Property HyperLink As String = ""

        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value
            End Set
        End Property

        ''' <summary>The picture as a stream; setting it loads the image.</summary>
        Public Property ImageData As System.IO.Stream
            Get
                If _image Is Nothing Then Return Nothing
                Dim ms As New System.IO.MemoryStream()
                _image.Save(ms, Imaging.ImageFormat.Png)
                ms.Position = 0
                Return ms
            End Get
            Set(value As System.IO.Stream)
                If value Is Nothing Then Return
                _image = Image.FromStream(value)
            End Set
        End Property

        Friend Overrides Sub Bind(value As Object)
            If TypeOf value Is Image Then
                _image = CType(value, Image)
            ElseIf TypeOf value Is Byte() Then
                _image = Image.FromStream(New System.IO.MemoryStream(CType(value, Byte())))
            End If
        End Sub

        Friend Overrides Function Emit(ctx As RenderContext, items As List(Of PageItem)) As Single
            If _image IsNot Nothing Then
                ' PictureAlignment, HyperLink, LineColor and LineWeight are not passed to the
                ' image item, so the picture gets no alignment, link or outline of its own.
                ' ActiveReports positions the image by PictureAlignment, links it, and outlines it
                ' with the line settings.
                items.Add(New ImageItem With {.X = Left, .Y = Top, .W = Width, .H = Height, .Image = _image,
                          .Zoom = (SizeMode = SizeModes.Zoom), .Stretch = (SizeMode = SizeModes.Stretch)})
            End If
            EmitBorder(items, Height)
            Return Top + Height
        End Function
    End Class

    ''' <summary>A report inside a section: run for each layout of its section, its content placed at the control.</summary>
    Public Class SubReport
        Inherits ARControl
        Public Property Report As SectionReport
        Public Property ReportName As String = ""
        Public Property CloseBorder As Boolean
        Public Property CanGrow As Boolean = True
        Public Property CanShrink As Boolean = True

        Friend Overrides Function Emit(ctx As RenderContext, items As List(Of PageItem)) As Single
            If Report Is Nothing Then Return Top + Height
            ' CloseBorder and ReportName are never read. ActiveReports uses CloseBorder to close
            ' the border where a subreport breaks across pages.
            Dim content = Report.RunAsSubReport(Width)
            For Each it In content.Items
                items.Add(it.Moved(Left, Top))
            Next
            Dim h = Height
            If CanGrow AndAlso content.Height > h Then h = content.Height
            If CanShrink AndAlso content.Height < h Then h = content.Height
            EmitBorder(items, h)
            Return Top + h
        End Function
    End Class

    ''' <summary>A bar code; drawn here as its text (no bar pattern is rendered).</summary>
    Public Class Barcode
        Inherits ARControl
        Public Property Text As String = ""
        Public Property Font As Font

        Friend Overrides Sub Bind(value As Object)
            Text = If(value Is Nothing OrElse IsDBNull(value), "", Convert.ToString(value, CultureInfo.CurrentCulture))
        End Sub

        Friend Overrides Function Emit(ctx As RenderContext, items As List(Of PageItem)) As Single
            If Not String.IsNullOrEmpty(Text) Then
                Dim st = ctx.NormalStyle.Clone()
                If Font IsNot Nothing Then st.FontFamily = Font.Name : st.SizePt = Font.SizeInPoints
                st.Align = 1
                items.Add(New TextItem With {.X = Left, .Y = Top, .W = Width, .H = Height, .Text = Text, .Style = st})
            End If
            EmitBorder(items, Height)
            Return Top + Height
        End Function
    End Class
End Namespace
