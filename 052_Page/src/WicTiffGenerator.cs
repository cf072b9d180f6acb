/*
 * Produces a multi-page TIFF through Windows Imaging Component bitmaps and a GcWicTiffWriter.
 * CreateGraphics allocates the page bitmap in _backgroundBitmap and returns its graphics.
 * WritePage closes those graphics, converts the pixel format for Ccitt3, appends the bitmap as a
 * frame and disposes it.
 */
using System;
using System.Drawing;
using System.IO;
using GrapeCity.ActiveReports.Export.Image.Page;
using GrapeCity.Documents.Drawing;
using GrapeCity.Documents.Imaging.Windows;
using GrapeCity.Documents.DX.Direct2D;
using GrapeCity.Documents.Imaging;
using GrapeCity.ActiveReports.Rendering.Tools;

internal class WicTiffGenerator : ImageGenerator2<GcWicTiffWriter>
{
    /// <summary>
    /// Holds the current page between CreateGraphics and WritePage; null means no page is pending,
    /// so the extra call from Dispose does nothing.
    /// </summary>
    private GcWicBitmap _backgroundBitmap;

    public WicTiffGenerator(System.Func<int, Stream> streamFactory, GrapeCity.ActiveReports.Extensibility.Rendering.IRenderersFactory renderersFactory,
        GrapeCity.ActiveReports.Drawing.Core.IFontsFactory fontsFactory, GrapeCity.ActiveReports.Rendering.Image.IImageConverterService imageConverterService = null)
        : base(streamFactory, renderersFactory, fontsFactory, imageConverterService)
    {
    }

    protected override void WritePage(GcWicTiffWriter tiffWriterWrapper)
    {
        if (_backgroundBitmap == null)
        {
            return;
        }

        // Closes the page's drawing graphics before its pixels are converted or appended.
        _backgroundBitmap.Graphics.Dispose();

        // Compression types other than Ccitt3 append the bitmap in its original pixel format.
        switch (Compression)
        {
            case TiffCompressionType.Ccitt3:
                // With dithering the page becomes 1-bit indexed with Solid2x2 dithering; without
                // it, 8-bit gray with no dithering.
                var converter = UseDithering
                    ? new FormatConverter(WicPixelFormat.Format1bppIndexed) { DitherType = WicDitherType.Solid2x2 }
                    : new FormatConverter(WicPixelFormat.Format8bppGray) { DitherType = WicDitherType.None };
                // Transform returns a new bitmap; the source is disposed here and the result is
                // disposed after it is appended.
                var sourceBitmap = _backgroundBitmap;
                _backgroundBitmap = sourceBitmap.Transform(converter);
                sourceBitmap.Dispose();
                break;
        }

        // The frame gets the writer's compression method, which was set once in CreateWriter.
        tiffWriterWrapper.AppendFrame(_backgroundBitmap);
        _backgroundBitmap.Dispose();
        _backgroundBitmap = null;
    }

    protected override GcWicTiffWriter CreateWriter(Stream stream)
    {
        var writer = new GcWicTiffWriter(stream, false);
        writer.ApplyLicenseKey("LICENSE_KEY_PLACEHOLDER");
        // Compression is set once, in Init; changing it later changes only the per-page conversion
        // in WritePage.
        writer.CompressionLevel = 1.0f;
        // The parse is by name and ignores case, so each TiffCompressionType name, such as
        // "Ccitt3", must match a WicTiffCompression member, or Enum.Parse throws
        // ArgumentException.
        writer.CompressionMethod = (WicTiffCompression) Enum.Parse(typeof(WicTiffCompression), Compression.ToString(), true);
        return writer;
    }

    protected override GcGraphics CreateGraphics(SizeF sizeTwips)
    {
        // Example: a page 15840 twips tall at 200 DPI gives 15840 * 200 / 1440 = 2200 pixels;
        // fractions are truncated by the int cast.
        _backgroundBitmap = new GcWicBitmap(
            (int)(sizeTwips.Width * HorizontalDpi / TwipsPerInch),  // Convert Twips into pixels. GcwWicBitmap constructor expects image size in pixels.
            (int)(sizeTwips.Height * VerticalDpi / TwipsPerInch), // Convert Twips into pixels. GcwWicBitmap constructor expects image size in pixels.
            !BackgroundColor.IsTransparent(),
            HorizontalDpi,
            VerticalDpi
            );
        _backgroundBitmap.ApplyLicenseKey("LICENSE_KEY_PLACEHOLDER");
        var graphics = _backgroundBitmap.CreateGraphics(BackgroundColor);
        // Aliased mode draws hard-edged pixels.
        graphics.RenderTarget.SetAntialiasMode(AntialiasMode.Aliased);
        return graphics;
    }
}
