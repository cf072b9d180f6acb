/*
 * Renders report pages into bitmaps and appends each one as a frame of a single multi-page image
 * written to one stream. Init builds the text metrics provider, the image manager, the output
 * stream and the subclass's writer. NewPage asks the subclass for a graphics surface sized from
 * twips and DPI, and disposing the returned canvas calls WritePage to append that page. Dispose
 * writes any page still pending, then disposes the writer and flushes and closes the stream.
 * Outline, link, bookmark, toggle and sorting calls are accepted and ignored, because the output
 * has no interactivity.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using GrapeCity.ActiveReports.Drawing;
using GrapeCity.ActiveReports.Drawing.Core;
using GrapeCity.ActiveReports.Export.Image.Page;
using GrapeCity.ActiveReports.Extensibility.Rendering.Components;
using GrapeCity.ActiveReports.Rendering.Export;
using GrapeCity.ActiveReports.Rendering.Image;
using GrapeCity.Documents.Drawing;

internal abstract class ImageGenerator2<T> : IGenerator, IDisposable
    where T : IDisposable
{
    #region Resolution
    /// <summary>
    /// An inch in twips.
    ///   1 Inch = 72 point, 1 point = 1/72 inch
    ///   1 Inch = 1440 Twips, 1 Twips = 1/20.0 point
    ///   So 1 Twips = (1/20.0)/72 inch = 1/1440 inch.
    /// </summary>
    protected const float TwipsPerInch = 1440f;
    #endregion

    /// <summary>
    /// Factory method for create output stream. 
    /// Callback should not close stream instance, because the closing is the responsibility of this class.
    /// </summary>
    private readonly System.Func<int, Stream> _streamFactory;
    private readonly GrapeCity.ActiveReports.Extensibility.Rendering.IRenderersFactory _renderersFactory;
    /// <summary>
    /// May be null; it is passed as is to the ConvertingImageManager built in Init.
    /// </summary>
    private GrapeCity.ActiveReports.Rendering.Image.IImageConverterService _imageConverterService;
    private GrapeCity.ActiveReports.Drawing.Core.IFontsFactory _fontsFactory;
    private GrapeCity.ActiveReports.Drawing.ITextMetricsProvider _metricsProvider;
    private ConvertingImageManager _imageManager;
    /// <summary>
    /// Created in Init from _stream and passed to every WritePage call until Dispose releases it.
    /// </summary>
    private T _writer;
    /// <summary>
    /// Owned by this class: requested once from the factory in Init, then flushed, closed and
    /// disposed in Dispose.
    /// </summary>
    private Stream _stream;
    private short _horizontalResolution;
    private short _verticalResolution;
    private Color _backgroundColor;
    private TiffCompressionType _compression;
    private bool _dithering;

    public ImageGenerator2(System.Func<int, Stream> streamFactory, GrapeCity.ActiveReports.Extensibility.Rendering.IRenderersFactory renderersFactory,
        GrapeCity.ActiveReports.Drawing.Core.IFontsFactory fontsFactory, GrapeCity.ActiveReports.Rendering.Image.IImageConverterService imageConverterService = null)
    {
        _streamFactory = streamFactory;
        // A null factory falls back to the shared RenderersFactory.Instance.
        _renderersFactory = renderersFactory ?? GrapeCity.ActiveReports.Rendering.Tools.RenderersFactory.Instance;
        _imageConverterService = imageConverterService;
        _fontsFactory = fontsFactory;
        // Default 96 DPI: a page 12240 twips wide (8.5 inches) becomes 12240 * 96 / 1440 = 816
        // pixels.
        _horizontalResolution = _verticalResolution = 96;
        // A transparent background makes the subclasses create bitmaps without the opaque flag.
        BackgroundColor = Color.Transparent;
    }
    #region Shared Properties
    /// <summary>
    /// Horizontal resolution of bitmaps in DPI.
    /// </summary>
    public short HorizontalDpi
    {
        get { return _horizontalResolution; }
        set { _horizontalResolution = value; }
    }
    /// <summary>
    /// Vertical resolution of bitmaps in DPI.
    /// </summary>
    public short VerticalDpi
    {
        get { return _verticalResolution; }
        set { _verticalResolution = value; }
    }
    /// <summary>
    /// Background color
    /// </summary>
    public Color BackgroundColor
    {
        get { return _backgroundColor; }
        set { _backgroundColor = value; }
    }
    /// <summary>
    /// Compression type.
    /// </summary>
    public TiffCompressionType Compression
    {
        get { return _compression; }
        set { _compression = value; }
    }
    /// <summary>
    /// Indicates whether the conversion to 1-bit colors should use dithering
    /// </summary>
    public bool UseDithering
    {
        get { return _dithering; }
        set { _dithering = value; }
    }
    #endregion

    #region IGenerator
    /// <summary>
    /// Both subclasses return early from WritePage when no page bitmap is pending, so this call
    /// only appends a page whose canvas was never disposed. The writer is disposed while the stream
    /// is still open, and the stream is closed last.
    /// </summary>
    public virtual void Dispose()
    {
        WritePage(_writer);
        _fontsFactory = null;
        _metricsProvider = null;
        _writer.Dispose();
        _stream.Flush();
        _stream.Close();
        _stream.Dispose();
        // Null when Init never ran; it is cleared so a second call skips it.
        if (_imageManager != null)
        {
            _imageManager.Dispose();
            _imageManager = null;
        }
    }

    /// <summary>
    /// These members report that the image output supports no delayed content and no interactivity.
    /// </summary>
    bool IGenerator.IsDelayedContentSupported => false;

    bool IGenerator.ProfessionalEdition => false;

    public GrapeCity.ActiveReports.Rendering.Export.InteractivityType InteractivitySupport =>
        InteractivityType.None;

    public GrapeCity.ActiveReports.Drawing.ITextMetricsProvider MetricsProvider => _metricsProvider;

    public GrapeCity.ActiveReports.Extensibility.Rendering.IRenderersFactory RenderersFactory => _renderersFactory;

    void IGenerator.Init(IReport report)
    {
        _metricsProvider = new GrapeCity.ActiveReports.Drawing.Core.TextMetricsProvider(_fontsFactory, true);
        // The image loader uses WIC when GcWicBitmap.IsSupported is true, and
        // GcBitmapCanvas.LoadImage otherwise.
        _imageManager = new ConvertingImageManager(GrapeCity.Documents.Imaging.Windows.GcWicBitmap.IsSupported ? (Func<Stream, IImage>)WicImage.LoadBitmap : GcBitmapCanvas.LoadImage, _imageConverterService);
        // The factory is called only here, with 1; every page is appended to this one stream.
        _stream = _streamFactory(1);
        _writer = CreateWriter(_stream);
    }

    /// <summary>
    /// pageNumber is unused. CreateGraphics replaces the subclass's pending bitmap, so each page's
    /// canvas must be disposed, which runs WritePage, before the next NewPage, or the earlier page
    /// is never written.
    /// </summary>
    IDrawingCanvas IGenerator.NewPage(int pageNumber, SizeF sizeTwips)
    {
        return new GraphicsCanvas(CreateGraphics(sizeTwips), _imageManager, _fontsFactory, true)
        {
            OnDispose = OnDisposePage,
        };
    }

    void IGenerator.StartOutline(string key, string parentKey, int targetPage, RectangleF targetArea, string name)
    {
    }

    void IGenerator.EndOutline(string key)
    {
    }

    void IGenerator.AddBookmark(string key, int sourcePage, RectangleF sourceArea, int targetPage, RectangleF targetArea)
    {
    }

    void IGenerator.BookmarkGoTo(string key, int sourcePage, RectangleF sourceArea)
    {
    }

    void IGenerator.UrlGoTo(string link, int sourcePage, RectangleF sourceArea)
    {
    }

    void IGenerator.DrillthroughGoTo(string reportName, IDictionary<string, object> parameters, int sourcePage, RectangleF sourceArea)
    {
    }

    void IGenerator.FinishLinks()
    {
    }

    void IGenerator.AddToggle(string key, int sourcePage, RectangleF sourceArea)
    {
    }

    void IGenerator.AddSorting(string key, int sourcePage, RectangleF sourceArea)
    {
    }
    #endregion IGenerator

    /// <summary>
    /// Runs when a page canvas is disposed and appends that page through the shared writer.
    /// </summary>
    private void OnDisposePage()
    {
        WritePage(_writer);
    }

    /// <summary>
    /// Subclass contract: CreateWriter runs once in Init, and CreateGraphics and WritePage run once
    /// per page, in that order.
    /// </summary>
    protected abstract T CreateWriter(Stream stream);
    protected abstract GcGraphics CreateGraphics(SizeF sizeTwips);
    protected abstract void WritePage(T tiffWriterWrapper);
}
