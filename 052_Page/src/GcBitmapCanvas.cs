/*
 * Draws one page image into an in-memory GrapeCity bitmap and encodes it to a stream. Create sizes
 * and prepares the bitmap from the page options, callers draw through the Graphics property, and
 * Save writes the finished bitmap as GIF, PNG, JPEG or BMP. LoadImage is the matching loader that
 * reads embedded images for this canvas type.
 */
using System.Drawing;
using GrapeCity.ActiveReports.Export.Image.Page;
using GrapeCity.ActiveReports.Rendering.Tools;

internal class GcBitmapCanvas : PageImageWriter, System.IDisposable
{
    private readonly GrapeCity.Documents.Imaging.GcBitmap _bitmap;
    private readonly PageRenderOptions _info;
    private readonly GrapeCity.Documents.Drawing.GcGraphics _gr;

    public static GrapeCity.Documents.Drawing.IImage LoadImage(System.IO.Stream image)
    {
        return GrapeCity.Documents.Drawing.Image.FromStream(image, false);
    }

    /// <summary>
    /// The bitmap is opaque only when the background colour is not transparent, the background
    /// colour is passed to CreateGraphics, and the license key is applied before anything is drawn.
    /// </summary>
    public static PageImageWriter Create(PageRenderOptions gi)
    {
        var bitmap = new GrapeCity.Documents.Imaging.GcBitmap(gi.PixelSize.Width, gi.PixelSize.Height, !gi.BackgroundColor.IsTransparent(), gi.HorizontalDpi, gi.VerticalDpi);
        bitmap.ApplyLicenseKey(ImageGenerator.LicenseKey);
        GrapeCity.Documents.Imaging.GcBitmapGraphics gr = bitmap.CreateGraphics(gi.BackgroundColor);
        gr.Renderer.Aliased = true;
        return new GcBitmapCanvas(bitmap, gr, gi);
    }

    private GcBitmapCanvas(GrapeCity.Documents.Imaging.GcBitmap bitmap, GrapeCity.Documents.Imaging.GcBitmapGraphics gr, PageRenderOptions info)
    {
        _bitmap = bitmap;
        _gr = gr;
        _info = info;
    }
    
    /// <summary>
    /// Disposes only the bitmap; ImageGenerator disposes Graphics itself before it calls Save.
    /// </summary>
    public void Dispose()
    {
        _bitmap.Dispose();
    }

    public GrapeCity.Documents.Drawing.GcGraphics Graphics
    {
        get
        {
            return _gr;
        }
    }

    /// <summary>
    /// JPEG takes its quality from the render options; TIFF and any other format throw
    /// ArgumentOutOfRangeException.
    /// </summary>
    public void Save(System.IO.Stream stream, ImageFormats format)
    {
        switch (format)
        {
            case ImageFormats.Gif:
                _bitmap.SaveAsGif(stream);
                break;
            case ImageFormats.Png:
                _bitmap.SaveAsPng(stream);
                break;
            case ImageFormats.Jpeg:
                _bitmap.SaveAsJpeg(stream, null, _info.JpegQuality);
                break;
            case ImageFormats.Bmp:
                _bitmap.SaveAsBmp(stream);
                break;
            default:
                throw new System.ArgumentOutOfRangeException("format", (object)format, "Unsupported image type");
        }
    }
}
