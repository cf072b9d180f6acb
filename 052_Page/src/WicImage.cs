using System.IO;
using GrapeCity.Documents.Drawing;
using GrapeCity.Documents.Imaging.Windows;
using GrapeCity.Documents.DX.Direct2D;
using GrapeCity.ActiveReports.Export.Image.Page;
using System;
using GrapeCity.ActiveReports.Rendering.Tools;

/// <summary>
/// Page image backed by a WIC bitmap
/// </summary>
internal class WicImage : PageImageWriter
{
    /// <summary>
    /// Single-page image destination: a WIC bitmap with one aliased drawing session, saved in one
    /// of four formats.
    /// </summary>
    private readonly GcWicBitmap _imageStorage;
    private readonly PageRenderOptions _options;
    private readonly GcWicBitmapGraphics _backgroundGraphics;

    /// <summary>
    /// Create GcWicBitmap from stream 
    /// </summary>
    /// <param name="stream"></param>
    /// <returns></returns>
    public static IImage LoadBitmap(Stream stream)
    {
        // Image loader that the generators pass in when WIC is available.
        return new GcWicBitmap(stream);
    }

    /// <summary>
    /// Create page image
    /// </summary>
    /// <param name="options">Page size in pixels, background color, resolution and jpeg quality</param>
    ///<returns></returns>
    public static PageImageWriter Create(PageRenderOptions options)
    {
        // PixelSize is already in pixels here; unlike the TIFF generators, no twips conversion is
        // done.
        var imageStorage = new GcWicBitmap(options.PixelSize.Width, options.PixelSize.Height, !options.BackgroundColor.IsTransparent(),
            options.HorizontalDpi, options.VerticalDpi);
        imageStorage.ApplyLicenseKey("LICENSE_KEY_PLACEHOLDER");
        var backgroundGraphics = imageStorage.CreateGraphics(options.BackgroundColor);
        backgroundGraphics.RenderTarget.SetAntialiasMode(AntialiasMode.Aliased);
        return new WicImage(imageStorage, backgroundGraphics, options);
    }

    private WicImage(GcWicBitmap imageStorage,  GcWicBitmapGraphics backgroundGraphics, PageRenderOptions options)
    {
        _imageStorage = imageStorage;
        _backgroundGraphics = backgroundGraphics;
        _options = options;
    }

    /// <summary>
    /// Destination for end graphic rendering
    /// </summary>
    /// <returns></returns>

    public GcGraphics Graphics => _backgroundGraphics;

    /// <summary>
    /// Save bitmap image to the stream in the given format
    /// </summary>
    /// <returns></returns>
    public void Save(Stream stream, ImageFormats format)
    {
        switch (format)
        {
            case ImageFormats.Gif:
                _imageStorage.SaveAsGif(stream);
                break;
            case ImageFormats.Png:
                _imageStorage.SaveAsPng(stream);
                break;
            case ImageFormats.Jpeg:
                // JpegQuality is a percentage and is scaled to 0..1, so 85 becomes 0.85.
                float fQuality = _options.JpegQuality / 100f;
                _imageStorage.SaveAsJpeg(stream, new JpegOptions { ImageQuality = fQuality });
                break;
            case ImageFormats.Bmp:
                _imageStorage.SaveAsBmp(stream);
                break;
            default:
                // Tiff is not handled here; multi-page TIFF goes through the TIFF generators.
                throw new ArgumentOutOfRangeException(nameof(format), format, "Unsupported image type");
        }
    }

    /// <summary>
    /// Dispose of resources
    /// </summary>
    public void Dispose()
    {
        // Only the bitmap is released here; the drawing session is not disposed by this class.
        if (_imageStorage != null)
        {
            _imageStorage.Dispose();
        }
    }
}
