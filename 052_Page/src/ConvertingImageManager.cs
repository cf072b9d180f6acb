using System;
using System.IO;
using GrapeCity.ActiveReports.Drawing.Core;
using GrapeCity.ActiveReports.Extensibility.Rendering;
using GrapeCity.ActiveReports.Rendering.Image;
using GcDrawing = GrapeCity.Documents.Drawing;

/// <summary> Class for image holding (used to hold AR's backround images to export into C1 graphics) </summary>
internal sealed class ConvertingImageManager : ImageManager
{
    private readonly Func<Stream, GcDrawing.IImage> _loader;
    private readonly IImageConverterService _converterService;

    /// <summary> Initializes a new instance of the <see cref="ConvertingImageManager" /> class. </summary>
    public ConvertingImageManager(Func<Stream, GcDrawing.IImage> loader, IImageConverterService converterService = null) : base(converterService)
    {
        this._loader = loader;
        this._converterService = converterService;
    }

    protected override GcDrawing.IImage LoadGcImage(ImageInfo image, string cacheId)
    {
        // A converter result replaces the original image; when there is no service or it returns
        // null, the original stream is loaded.
        var converted = _converterService?.Convert(image) ?? null;
        if (converted != null)
            image = converted;

        // The loader comes from the same back end as the page canvas, so loaded images can be
        // drawn on it.
        return _loader(image.Stream);
    }
}
