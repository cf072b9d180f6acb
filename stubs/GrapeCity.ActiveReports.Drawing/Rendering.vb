' Stand-in for GrapeCity ActiveReports' page-image rendering names (Drawing, Drawing.Core, Extensibility.*, Rendering.*,
' PageReportModel, ImageRenderers.PageControl) that 052_Page builds on, and the text alignment enum that 009 sets.
' A report here is a run section document (SectionDocumentReport); DocumentRenderer hands its pages, one canvas each,
' to a generator, which draws them with System.Drawing onto the generator's bitmaps.
Imports System.Drawing
Imports System.IO
Imports System.Linq.Expressions
Imports System.Runtime.CompilerServices
Imports GrapeCity.ActiveReports.Extensibility.Rendering
Imports GrapeCity.ActiveReports.Extensibility.Rendering.Components
Imports GrapeCity.ActiveReports.Extensibility.Layout
Imports GrapeCity.ActiveReports.Rendering.Export

Namespace GrapeCity.ActiveReports.Drawing
    Public Enum VerticalTextAlignment
        Top = 0
        Middle = 1
        Bottom = 2
    End Enum

    ''' <summary>Text measuring for a generator (the section layout measures its own text).</summary>
    Public Interface ITextMetricsProvider
    End Interface

    ''' <summary>A renderer that draws an item with graphics.</summary>
    Public Interface IGraphicsRenderer
        Inherits IRenderer
    End Interface

    ''' <summary>A page's drawing surface: System.Drawing graphics at the page bitmap's resolution.</summary>
    Public Interface IDrawingCanvas
        Inherits IDisposable
        ReadOnly Property Graphics As System.Drawing.Graphics
        ''' <summary>Pixels per inch.</summary>
        ReadOnly Property Dpi As Single
    End Interface

    ''' <summary>A canvas on a GcGraphics; OnDispose runs when the page is done (the generator writes it then).</summary>
    Public Class GraphicsCanvas
        Implements IDrawingCanvas
        Private ReadOnly _gr As GrapeCity.Documents.Drawing.GcGraphics
        Private _disposed As Boolean
        Public Property OnDispose As Action

        Public Sub New(graphics As GrapeCity.Documents.Drawing.GcGraphics, images As GrapeCity.ActiveReports.Rendering.Image.ImageManager,
                       fonts As GrapeCity.ActiveReports.Drawing.Core.IFontsFactory, ownsGraphics As Boolean)
            _gr = graphics
        End Sub

        Public ReadOnly Property Graphics As System.Drawing.Graphics Implements IDrawingCanvas.Graphics
            Get
                Return _gr.Graphics
            End Get
        End Property

        Public ReadOnly Property Dpi As Single Implements IDrawingCanvas.Dpi
            Get
                Return _gr.Dpi
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            If _disposed Then Return
            _disposed = True
            If OnDispose IsNot Nothing Then OnDispose.Invoke()
        End Sub
    End Class
End Namespace

Namespace GrapeCity.ActiveReports.Drawing.Core
    Public Interface IFontsFactory
    End Interface

    ''' <summary>The machine's fonts (System.Drawing finds them).</summary>
    Public NotInheritable Class FontsFactory
        Implements IFontsFactory
        Public Shared ReadOnly Property Instance As IFontsFactory = New FontsFactory()
        Private Sub New()
        End Sub
    End Class

    Public Class TextMetricsProvider
        Implements GrapeCity.ActiveReports.Drawing.ITextMetricsProvider
        Public Sub New(fonts As IFontsFactory, useGdi As Boolean)
        End Sub
    End Class
End Namespace

Namespace GrapeCity.ActiveReports.PageReportModel
    Public Enum TargetDeviceKind
        All = 0
        Export = 1
        Screen = 2
        Print = 3
    End Enum
End Namespace

Namespace GrapeCity.ActiveReports.ImageRenderers.PageControl
    Public Class PageControllerSettings
        Public Property IsPaginated As Boolean = True
        ''' <summary>Index of the first page rendered (0: the first page).</summary>
        Public Property StartPage As Integer
    End Class

    ''' <summary>Watermark of rendered pages (none is drawn).</summary>
    Public Class WatermarkSettings
    End Class
End Namespace

Namespace GrapeCity.ActiveReports.Extensibility.Rendering
    Public Interface IRenderer
    End Interface

    Public Interface IRenderersFactory
        Function GetRenderer(Of TRenderer As {Class, IRenderer})(reportItem As IReportItem) As TRenderer
    End Interface
End Namespace

Namespace GrapeCity.ActiveReports.Extensibility.Rendering.Components
    Public Interface IReportItem
    End Interface

    ''' <summary>A report whose pages can be rendered.</summary>
    Public Interface IReport
        ReadOnly Property Document As GrapeCity.ActiveReports.Document.SectionDocument
    End Interface

    ''' <summary>A run section report's document as a report to render.</summary>
    Public Class SectionDocumentReport
        Implements IReport
        Public ReadOnly Property Document As GrapeCity.ActiveReports.Document.SectionDocument Implements IReport.Document
        Public Sub New(document As GrapeCity.ActiveReports.Document.SectionDocument)
            Me.Document = document
        End Sub
    End Class
End Namespace

Namespace GrapeCity.ActiveReports.Extensibility.Layout
    ''' <summary>A laid-out area (an item) to render on its own: its size and what draws it.</summary>
    Public Interface ILayoutArea
        ReadOnly Property SizeTwips As SizeF
        Sub Draw(g As System.Drawing.Graphics, dpi As Single)
    End Interface
End Namespace

Namespace GrapeCity.ActiveReports.Rendering.Export
    Public Enum InteractivityType
        None = 0
        Links = 1
        All = 2
    End Enum

    ''' <summary>An output that takes rendered pages: a canvas per page, plus the links and outlines it supports.</summary>
    Public Interface IGenerator
        Sub Init(report As IReport)
        ReadOnly Property IsDelayedContentSupported As Boolean
        ReadOnly Property ProfessionalEdition As Boolean
        ReadOnly Property InteractivitySupport As InteractivityType
        ReadOnly Property MetricsProvider As GrapeCity.ActiveReports.Drawing.ITextMetricsProvider
        ReadOnly Property RenderersFactory As IRenderersFactory
        Function NewPage(pageNumber As Integer, sizeTwips As SizeF) As GrapeCity.ActiveReports.Drawing.IDrawingCanvas
        Sub StartOutline(key As String, parentKey As String, targetPage As Integer, targetArea As RectangleF, name As String)
        Sub EndOutline(key As String)
        Sub AddBookmark(key As String, sourcePage As Integer, sourceArea As RectangleF, targetPage As Integer, targetArea As RectangleF)
        Sub BookmarkGoTo(key As String, sourcePage As Integer, sourceArea As RectangleF)
        Sub UrlGoTo(link As String, sourcePage As Integer, sourceArea As RectangleF)
        Sub DrillthroughGoTo(reportName As String, parameters As IDictionary(Of String, Object), sourcePage As Integer, sourceArea As RectangleF)
        Sub FinishLinks()
        Sub AddToggle(key As String, sourcePage As Integer, sourceArea As RectangleF)
        Sub AddSorting(key As String, sourcePage As Integer, sourceArea As RectangleF)
    End Interface
End Namespace

Namespace GrapeCity.ActiveReports.Rendering.Image
    ''' <summary>An encoded image and its MIME type.</summary>
    Public Class ImageInfo
        Public ReadOnly Property Stream As Stream
        Public ReadOnly Property MimeType As String
        Public Sub New(stream As Stream, mimeType As String)
            Me.Stream = stream
            Me.MimeType = mimeType
        End Sub
    End Class

    Public Interface IImageConverterService
        ''' <summary>A converted image, or Nothing to keep the original.</summary>
        Function Convert(image As ImageInfo) As ImageInfo
    End Interface

    Public Interface IImageRenderer
        Inherits IRenderer
        Function Render(area As ILayoutArea, mimeType As String, dpi As SizeF) As ImageInfo
        Function RenderBackground(area As ILayoutArea, mimeType As String, dpi As SizeF) As ImageInfo
    End Interface

    ''' <summary>Loads and keeps the images a render uses (one load per cache id).</summary>
    Public MustInherit Class ImageManager
        Implements IDisposable
        Private ReadOnly _cache As New Dictionary(Of String, GrapeCity.Documents.Drawing.IImage)

        Protected Sub New(converterService As IImageConverterService)
        End Sub

        Protected MustOverride Function LoadGcImage(image As ImageInfo, cacheId As String) As GrapeCity.Documents.Drawing.IImage

        Public Function GetImage(image As ImageInfo, cacheId As String) As GrapeCity.Documents.Drawing.IImage
            Dim img As GrapeCity.Documents.Drawing.IImage = Nothing
            If cacheId IsNot Nothing AndAlso _cache.TryGetValue(cacheId, img) Then Return img
            img = LoadGcImage(image, cacheId)
            If cacheId IsNot Nothing Then _cache(cacheId) = img
            Return img
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            For Each i In _cache.Values
                i?.Dispose()
            Next
            _cache.Clear()
        End Sub
    End Class
End Namespace

Namespace GrapeCity.ActiveReports.Rendering.Components
    ''' <summary>Renders a report's pages: the generator gets one canvas per page, the page is drawn on it, and the canvas is
    ''' disposed (the generator writes the page then).</summary>
    Public Class DocumentRenderer
        Private ReadOnly _report As IReport
        Private ReadOnly _generator As IGenerator
        Public Sub New(report As IReport, generator As IGenerator)
            _report = report
            _generator = generator
        End Sub

        Public Sub Render(target As GrapeCity.ActiveReports.PageReportModel.TargetDeviceKind, paginated As Boolean,
                          pageSettings As GrapeCity.ActiveReports.ImageRenderers.PageControl.PageControllerSettings,
                          watermark As GrapeCity.ActiveReports.ImageRenderers.PageControl.WatermarkSettings)
            _generator.Init(_report)
            Dim pages = _report.Document.Pages
            Dim start = If(pageSettings Is Nothing, 0, Math.Max(0, pageSettings.StartPage))
            Dim n = 0
            For i = start To pages.Count - 1
                Dim pg = pages(i)
                n += 1
                Using canvas = _generator.NewPage(n, New SizeF(pg.Width * 1440.0!, pg.Height * 1440.0!))
                    GrapeCity.ActiveReports.PagePainter.Paint(canvas.Graphics, pg, canvas.Dpi, 0, 0)
                End Using
            Next
        End Sub
    End Class

End Namespace

Namespace GrapeCity.ActiveReports.Rendering.Tools
    ''' <summary>The renderers of page-report items; section documents are drawn by DocumentRenderer, so it has none.</summary>
    Public NotInheritable Class RenderersFactory
        Implements IRenderersFactory
        Public Shared ReadOnly Property Instance As IRenderersFactory = New RenderersFactory()
        Private Sub New()
        End Sub
        Public Function GetRenderer(Of TRenderer As {Class, IRenderer})(reportItem As IReportItem) As TRenderer Implements IRenderersFactory.GetRenderer
            Return Nothing
        End Function
    End Class

    Public Module RenderingExtensions
        <Extension>
        Public Function IsTransparent(c As Color) As Boolean
            Return c.A = 0
        End Function

        ''' <summary>Section documents have fixed pages.</summary>
        <Extension>
        Public Function IsFixedPage(report As IReport) As Boolean
            Return True
        End Function

        ''' <summary>A wrapper whose Dispose leaves the stream open (so its bytes can be read afterwards).</summary>
        <Extension>
        Public Function MakeUndisposable(stream As Stream) As Stream
            Return New UndisposableStream(stream)
        End Function
    End Module

    Friend Class UndisposableStream
        Inherits Stream
        Private ReadOnly _s As Stream
        Public Sub New(s As Stream)
            _s = s
        End Sub
        Public Overrides ReadOnly Property CanRead As Boolean
            Get
                Return _s.CanRead
            End Get
        End Property
        Public Overrides ReadOnly Property CanSeek As Boolean
            Get
                Return _s.CanSeek
            End Get
        End Property
        Public Overrides ReadOnly Property CanWrite As Boolean
            Get
                Return _s.CanWrite
            End Get
        End Property
        Public Overrides ReadOnly Property Length As Long
            Get
                Return _s.Length
            End Get
        End Property
        Public Overrides Property Position As Long
            Get
                Return _s.Position
            End Get
            Set(value As Long)
                _s.Position = value
            End Set
        End Property
        Public Overrides Sub Flush()
            _s.Flush()
        End Sub
        Public Overrides Function Read(buffer() As Byte, offset As Integer, count As Integer) As Integer
            Return _s.Read(buffer, offset, count)
        End Function
        Public Overrides Function Seek(offset As Long, origin As SeekOrigin) As Long
            Return _s.Seek(offset, origin)
        End Function
        Public Overrides Sub SetLength(value As Long)
            _s.SetLength(value)
        End Sub
        Public Overrides Sub Write(buffer() As Byte, offset As Integer, count As Integer)
            _s.Write(buffer, offset, count)
        End Sub
        Protected Overrides Sub Dispose(disposing As Boolean)
            _s.Flush()
        End Sub
    End Class

    ''' <summary>Renders one laid-out area on a page of its own size.</summary>
    Public Class ItemRenderer
        Private ReadOnly _area As ILayoutArea
        Private ReadOnly _generator As IGenerator
        Public Sub New(area As ILayoutArea, generator As IGenerator)
            _area = area
            _generator = generator
        End Sub

        Public Sub Render(target As GrapeCity.ActiveReports.PageReportModel.TargetDeviceKind, isAreaTransparent As Boolean, isDrawBackground As Boolean, useDelayedContent As Boolean)
            _generator.Init(Nothing)
            Using canvas = _generator.NewPage(1, _area.SizeTwips)
                _area.Draw(canvas.Graphics, canvas.Dpi)
            End Using
        End Sub
    End Class

    ''' <summary>Checks settings by rules; the first broken rule throws an ArgumentException with its message.</summary>
    Public MustInherit Class ValidatorBase(Of T)
        Private ReadOnly _rules As New List(Of Action(Of T))

        Protected Function RuleFor(Of TProp As IComparable)(selector As Expression(Of Func(Of T, TProp))) As RuleBuilder(Of T, TProp)
            Return New RuleBuilder(Of T, TProp)(selector.Compile(), _rules)
        End Function

        Public Sub ValidateAndTrow(instance As T)
            For Each r In _rules
                r(instance)
            Next
        End Sub
    End Class

    Public Class RuleBuilder(Of T, TProp As IComparable)
        Private ReadOnly _get As Func(Of T, TProp)
        Private ReadOnly _rules As List(Of Action(Of T))
        Friend Sub New(getter As Func(Of T, TProp), rules As List(Of Action(Of T)))
            _get = getter
            _rules = rules
        End Sub

        Private Function Add(ok As Func(Of Integer, Boolean), limit As TProp, message As String) As RuleBuilder(Of T, TProp)
            _rules.Add(Sub(x)
                           If Not ok(_get(x).CompareTo(limit)) Then Throw New ArgumentException(message)
                       End Sub)
            Return Me
        End Function

        Public Function GreaterThan(limit As TProp, message As String) As RuleBuilder(Of T, TProp)
            Return Add(Function(c) c > 0, limit, message)
        End Function

        Public Function GreaterThanOrEqualTo(limit As TProp, message As String) As RuleBuilder(Of T, TProp)
            Return Add(Function(c) c >= 0, limit, message)
        End Function

        Public Function LessThanOrEqualTo(limit As TProp, message As String) As RuleBuilder(Of T, TProp)
            Return Add(Function(c) c <= 0, limit, message)
        End Function
    End Class
End Namespace
