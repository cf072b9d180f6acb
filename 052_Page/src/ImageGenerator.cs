/*
 * Turns rendered report pages into image files. Each NewPage call creates a page bitmap through a
 * writer factory and wraps it in a GraphicsCanvas. When that canvas is disposed, the page is
 * encoded and written to the stream the provider returns for that page number. Create picks the
 * WIC-backed writer and loader when WIC is supported and the GcBitmapCanvas pair otherwise. Init
 * builds a fresh image manager and the text metrics provider, which stays null until then; Dispose
 * releases both. Outlines, links, toggles and sorting are accepted and ignored.
 */
using System;
using System.Drawing;
using System.IO;
using GrapeCity.ActiveReports.Drawing;
using GrapeCity.ActiveReports.Drawing.Core;
using GrapeCity.ActiveReports.Export.Image.Page;
using GrapeCity.ActiveReports.Extensibility.Rendering;
using GrapeCity.ActiveReports.Extensibility.Rendering.Components;
using GrapeCity.ActiveReports.Rendering.Export;
using GrapeCity.ActiveReports.Rendering.Image;
using GrapeCity.ActiveReports.Rendering.Tools;
using GrapeCity.Documents.Imaging.Windows;
using GcDrawing = GrapeCity.Documents.Drawing;

/// <summary> Represents common layer for RDL Image rendering engine</summary>
internal class ImageGenerator: IGenerator, IDisposable
{
    /// <summary>
    /// Applied to every GcBitmap that GcBitmapCanvas.Create makes.
    /// </summary>
    internal const string LicenseKey = "<license-key>";

    /// <summary>
    /// Page sizes arrive in twips; dividing by this turns them into inches before they are
    /// multiplied by DPI.
    /// </summary>
    protected const float TwipsPerInch = 1440f;

    #region static Create() methods

    public static ImageGenerator Create(Func<int, Stream> streamProvider, IRenderersFactory rendererFactory, IFontsFactory fonts, IImageConverterService converterService = null)
    {
        if(!GcWicBitmap.IsSupported)
            return new ImageGenerator(streamProvider, rendererFactory, GcBitmapCanvas.Create, GcBitmapCanvas.LoadImage, fonts, converterService);
        else
            return new ImageGenerator(streamProvider, rendererFactory, WicImage.Create, WicImage.LoadBitmap, fonts, converterService);
    }

    #endregion

    private readonly Func<int, Stream> _streamProvider;
    private readonly Func<PageRenderOptions, PageImageWriter> _renderer;
    private readonly Func<Stream, GcDrawing.IImage> _loader;
    private readonly IRenderersFactory _factory;
    private readonly IFontsFactory _fonts;
    private readonly IImageConverterService _converterService;
    /// <summary>
    /// Not readonly because Init replaces it and Dispose clears it; every page canvas reaches it
    /// through the Images property.
    /// </summary>
    private ImageManager _images;
    private ITextMetricsProvider _metrics;

    private ImageGenerator(Func<int, Stream> streamProvider, IRenderersFactory rendererFactory, Func<PageRenderOptions, PageImageWriter> r, Func<Stream, GcDrawing.IImage> l,
        IFontsFactory fonts, IImageConverterService converterService = null)
    {
        _streamProvider = streamProvider;
        _renderer = r;
        _loader = l;
        _factory = rendererFactory ?? RenderersFactory.Instance;
        _fonts = fonts;
        _converterService = converterService;
        _images = new ConvertingImageManager(l, converterService);
    }
    public Color BackgroundColor = Color.Transparent;
    public ImageFormats OutputFormat;
    public short DpiX = 96;
    public short DpiY = 96;
    public int JpegQuality;

    void IDisposable.Dispose()
    {
        _metrics = null;
        if (_images != null)
        {
            _images.Dispose();
            _images = null;
        }
    }

    protected ImageManager Images
    {
        get { return _images; }
    }

    protected IFontsFactory FontsFactory { get { return _fonts; } }

    public IDrawingCanvas NewPage(int pageNumber, SizeF sizeTwips)
    {
        // Example: a 12240 x 15840 twip page (8.5 x 11 in) at 96 DPI gives 816 x 1056 pixels, and
        // the int casts drop any fraction.
        PageImageWriter gr = _renderer(new PageRenderOptions
        {
            BackgroundColor = BackgroundColor,
            PixelSize = new Size((int)((sizeTwips.Width * DpiX) / TwipsPerInch), (int)((sizeTwips.Height * DpiY) / TwipsPerInch)),
            HorizontalDpi = DpiX,
            VerticalDpi = DpiY,
            JpegQuality = JpegQuality
        });
        // Nothing is written when NewPage returns; the page reaches its stream only when the
        // caller disposes the canvas. Graphics is disposed before Save, then the writer and
        // finally the stream are disposed by the using blocks.
        var canvas = new GraphicsCanvas(gr.Graphics, Images, FontsFactory, true)
        {
            OnDispose = () =>
            {
                using (var stream = _streamProvider(pageNumber))
                using (gr)
                {
                    gr.Graphics.Dispose();
                    gr.Save(stream, OutputFormat);
                }
            }
        };
        return canvas;
    }

    /// <summary>
    /// Replaces the image manager built in the constructor, so each report starts with a new one.
    /// </summary>
    void IGenerator.Init(IReport report)
    {
        _images = new ConvertingImageManager(_loader, _converterService);
        _metrics = new TextMetricsProvider(FontsFactory, true);
    }

    /// <summary>
    /// Capability flags: no delayed content, no professional edition and no interactivity; the
    /// outline and navigation methods below do nothing.
    /// </summary>
    bool IGenerator.IsDelayedContentSupported { get { return false; } }

    bool IGenerator.ProfessionalEdition { get { return false; } }

    InteractivityType IGenerator.InteractivitySupport
    {
        get { return InteractivityType.None; }
    }

    ITextMetricsProvider IGenerator.MetricsProvider { get { return _metrics; } }

    IRenderersFactory IGenerator.RenderersFactory { get { return _factory; } }

    void IGenerator.StartOutline(string key, string parentKey, int targetPage, RectangleF targetArea, string name) { }

    void IGenerator.EndOutline(string key) { }

    void IGenerator.AddBookmark(string key, int sourcePage, RectangleF sourceArea, int targetPage, RectangleF targetArea) { }

    void IGenerator.BookmarkGoTo(string key, int sourcePage, RectangleF sourceArea) { }

    void IGenerator.UrlGoTo(string link, int sourcePage, RectangleF sourceArea) { }

    void IGenerator.DrillthroughGoTo(string reportName, System.Collections.Generic.IDictionary<string, object> parameters, int sourcePage, RectangleF sourceArea) { }

    void IGenerator.FinishLinks() { }

    void IGenerator.AddToggle(string key, int sourcePage, RectangleF sourceArea) { }

    void IGenerator.AddSorting(string key, int sourcePage, RectangleF sourceArea) { }
}
