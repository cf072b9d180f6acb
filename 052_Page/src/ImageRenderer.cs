/*
 * Renders a layout area into an in-memory image of the requested MIME type and returns it as
 * ImageInfo. Render and RenderBackground differ only in whether the area is drawn transparent.
 * Both run a full ImageGenerator with an ItemRenderer that writes into one MemoryStream.
 */
using System.Drawing;
using System.IO;
using GrapeCity.ActiveReports.Drawing.Core;
using GrapeCity.ActiveReports.Export.Image.Page;
using GrapeCity.ActiveReports.Extensibility.Rendering;
using GrapeCity.ActiveReports.Extensibility.Rendering.Components;
using GrapeCity.ActiveReports.Extensibility.Layout;
using GrapeCity.ActiveReports.Rendering.Image;
using GrapeCity.ActiveReports.Rendering.Tools;
using PageReport = GrapeCity.ActiveReports.PageReportModel;
using GrapeCity.ActiveReports.Rendering.Export;

internal class ImageRenderer : IImageRenderer
{
    private readonly IFontsFactory _fonts;
    private readonly IRenderersFactory _renderersFactory;
    private readonly IImageConverterService _converterService;

    public ImageRenderer(IFontsFactory fonts, IRenderersFactory renderersFactory,
    IImageConverterService converterService = null)
    {
        _fonts = fonts;
        _renderersFactory = renderersFactory;
        _converterService = converterService;
    }

    public ImageInfo Render(ILayoutArea area, string mimeType, SizeF dpi)
    {
        return Render(area, mimeType, dpi, true, true, false);
    }

    public ImageInfo RenderBackground(ILayoutArea area, string mimeType, SizeF dpi)
    {
        return Render(area, mimeType, dpi, false, true, false);
    }

    /// <summary>
    /// Every page index maps to the same MemoryStream through MakeUndisposable. The stream is
    /// rewound only after the using block has disposed the generator, so ImageInfo reads from the
    /// start of the written image.
    /// </summary>
    private ImageInfo Render(ILayoutArea area, string mimeType, SizeF dpi, bool isAreaTransparent = true, bool isDrawBackground = true, bool useDelayedContent = false)
    {
        var stream = new MemoryStream();
        var generator = ImageGenerator.Create(streamIndex => stream.MakeUndisposable(), _renderersFactory, _fonts, _converterService);
        var format = ImageFormatsParser(mimeType);
        // Only PNG rewrites the MIME type, and unrecognised types parse to PNG too:
        // "image/x-unknown" becomes Png and is reported as "image/png", which matches the bytes
        // written.
        if (format == ImageFormats.Png)
            mimeType = "image/png";
        generator.OutputFormat = format;
        using (generator)
        {
            new ItemRenderer(area, generator).Render(PageReport.TargetDeviceKind.All, isAreaTransparent, isDrawBackground, useDelayedContent);
        }
        stream.Seek(0, SeekOrigin.Begin);
        return new ImageInfo(stream, mimeType);
    }

    /// <summary>
    /// Matching ignores case through ToLower; anything other than the five listed types falls back
    /// to Png.
    /// </summary>
    private static ImageFormats ImageFormatsParser(string value)
    {
        string input = value.ToLower();
        switch (input)
        {
            case "image/png":
                return ImageFormats.Png;
            case "image/bmp":
                return ImageFormats.Bmp;
            case "image/gif":
                return ImageFormats.Gif;
            case "image/jpeg":
                return ImageFormats.Jpeg;
            case "image/tiff":
                return ImageFormats.Tiff;
            default:
                return ImageFormats.Png;
        }
    }
}
