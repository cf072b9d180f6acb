/*
 * Produces a multi-page TIFF with managed GcBitmap pages and a GcTiffWriter. CreateGraphics
 * allocates the page bitmap in _bitmap and returns its graphics. WritePage appends that bitmap as
 * a frame, reducing it to a bilevel image first for Ccitt3, and then releases it.
 */
using System.Drawing;
using System.IO;
using GrapeCity.ActiveReports.Export.Image.Page;
using GrapeCity.ActiveReports.Rendering.Tools;
using GrapeCity.Documents.Drawing;
using GrapeCity.Documents.Imaging;

internal class TiffGenerator : ImageGenerator2<GcTiffWriter>
{
    /// <summary>
    /// Holds the current page between CreateGraphics and WritePage; null means nothing is pending.
    /// </summary>
    private GcBitmap _bitmap;

    public TiffGenerator(System.Func<int, Stream> streamFactory, GrapeCity.ActiveReports.Extensibility.Rendering.IRenderersFactory renderersFactory,
        GrapeCity.ActiveReports.Drawing.Core.IFontsFactory fontsFactory, GrapeCity.ActiveReports.Rendering.Image.IImageConverterService imageConverterService = null)
        : base(streamFactory, renderersFactory, fontsFactory, imageConverterService)
    {
    }

    protected override void WritePage(GcTiffWriter tiffWriter)
    {
        // Null when no page was created or the page was already written, which makes the extra
        // WritePage call from Dispose do nothing.
        if (_bitmap == null)
        {
            return;
        }

        // Compression is read on every page here, but the writer's default frame compression was
        // fixed when it was created in Init.
        switch (Compression)
        {
            case TiffCompressionType.Ccitt3:
                // Cuts the pixels to 1 bit per channel, with random noise dithering only when
                // UseDithering is set, before the bilevel conversion.
                _bitmap.ShrinkARGBFormat(1, UseDithering ? DitheringMethod.RandomNoisePerChannel : DitheringMethod.None);
                var blackAndWhiteImage = _bitmap.ToBilevelBitmap(ColorChannel.All, false, false);
                tiffWriter.AppendFrame(blackAndWhiteImage);
                break;
            default:
                tiffWriter.AppendFrame(_bitmap);
                break;
        }

        _bitmap.Dispose();
        _bitmap = null;
    }

    /// <summary>
    /// GetTiffCompression runs here, once in Init, so changing Compression later does not change
    /// the frame settings.
    /// </summary>
    protected override GcTiffWriter CreateWriter(Stream stream) => new GcTiffWriter(stream, false, false)
    {
        DefaultFrameSettings = new TiffFrameSettings {Compression = GetTiffCompression(Compression)}
    };

    /// <summary>
    /// Maps the public enum one to one; a value outside the four members, such as
    /// (TiffCompressionType)7, throws ArgumentOutOfRangeException.
    /// </summary>
    private TiffCompression GetTiffCompression(TiffCompressionType compression)
    {
        switch (compression)
        {
            case TiffCompressionType.None:
                return TiffCompression.Uncompressed;
            case TiffCompressionType.Ccitt3:
                return TiffCompression.Ccitt3;
            case TiffCompressionType.Rle:
                return TiffCompression.Rle;
            case TiffCompressionType.Lzw:
                return TiffCompression.Lzw;
            default:
                throw new System.ArgumentOutOfRangeException(nameof(compression), compression, null);
        }
    }

    protected override GcGraphics CreateGraphics(SizeF sizeTwips)
    {
        // The cast truncates: 15840 twips tall at 200 DPI gives 2200 pixels, and 100 twips at 96
        // DPI gives 6.67, truncated to 6.
        _bitmap = new GcBitmap((int)(sizeTwips.Width * HorizontalDpi / TwipsPerInch), (int)(sizeTwips.Height * VerticalDpi / TwipsPerInch), !BackgroundColor.IsTransparent(), HorizontalDpi, VerticalDpi);
        _bitmap.ApplyLicenseKey("LICENSE_KEY_PLACEHOLDER");
        var graphics = _bitmap.CreateGraphics(BackgroundColor);
        // Aliased rendering draws hard-edged pixels.
        graphics.Renderer.Aliased = true;
        return graphics;
    }
}
