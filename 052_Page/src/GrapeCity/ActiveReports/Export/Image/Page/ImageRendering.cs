/*
 * Public entry point that renders a report into image streams. Render validates the settings,
 * picks a generator for the requested format and drives a DocumentRenderer over the report with
 * it. TIFF goes to a WIC-based TIFF generator when WIC is available and to a plain TIFF generator
 * otherwise, and every other format goes through ImageGenerator. ImageRenderingSettings carries
 * the options and their defaults, and the nested validator enforces their ranges.
 */
using System;
using System.Drawing;
using System.IO;
using GrapeCity.ActiveReports.Drawing.Core;
using GrapeCity.ActiveReports.Extensibility.Rendering;
using GrapeCity.ActiveReports.Extensibility.Rendering.Components;
using GrapeCity.ActiveReports.Rendering.Components;
using GrapeCity.ActiveReports.Rendering.Export;
using GrapeCity.ActiveReports.Rendering.Image;
using GrapeCity.ActiveReports.Rendering.Tools;
using GrapeCity.Documents.Imaging.Windows;

// ReSharper disable once CheckNamespace
namespace GrapeCity.ActiveReports.Export.Image.Page
{
    public sealed class ImageRendering
    {
        private readonly IFontsFactory _fonts;
        private readonly IRenderersFactory _factory;
        private readonly IImageConverterService _converterService;

        public ImageRendering(IFontsFactory fonts = null, IRenderersFactory factory = null,
            IImageConverterService converterService = null)
        {
            _fonts = fonts ?? FontsFactory.Instance;
            _factory = factory ?? RenderersFactory.Instance;
            _converterService = converterService;
        }
        
        /// <summary>
        /// streamProvider is handed to the generator, and ImageGenerator calls it with each page
        /// number to get that page's stream. A null settings object is replaced by defaults: 96
        /// DPI, JPEG quality 90, LZW TIFF and a transparent background.
        /// </summary>
        public void Render(IReport report, Func<int, Stream> streamProvider, ImageRenderingSettings settings)
        {
            if(report == null)
                throw new ArgumentNullException(nameof(report));

            if (streamProvider == null)
                throw new ArgumentNullException(nameof(streamProvider));

            var options = settings ?? new ImageRenderingSettings();
            new ImageRenderingValidator().ValidateAndTrow(options);
            
            // The generator is disposed in finally even when rendering throws; the cast uses as,
            // so a generator that is not IDisposable is skipped.
            var generator = ImageGeneratorFactory(streamProvider, options);
            try
            {
                // Output is paginated when the report has fixed pages or when the page settings
                // ask for pagination.
                new DocumentRenderer(report, generator).Render(
                    options.Target, 
                    report.IsFixedPage() || options.PageSettings.IsPaginated,
                    options.PageSettings, 
                    options.Watermark);
            }
            finally
            {
                (generator as IDisposable)?.Dispose();
            }
        }

        /// <summary>
        /// WIC support is checked first, so the plain TiffGenerator is only the fallback.
        /// JpegQuality and OutputFormat reach only ImageGenerator, while the TIFF generators get
        /// compression and dithering instead.
        /// </summary>
        private IGenerator ImageGeneratorFactory(Func<int, Stream> streamProvider, ImageRenderingSettings settings)
        {
            if (settings.OutputFormat == ImageFormats.Tiff && GcWicBitmap.IsSupported)
                return new WicTiffGenerator(streamProvider, _factory, _fonts, _converterService)
                {
                    BackgroundColor = settings.BackgroundColor, 
                    HorizontalDpi = settings.DpiX,
                    VerticalDpi = settings.DpiY,
                    Compression = settings.TiffCompression,
                    UseDithering = settings.TiffDithering
                };
            if(settings.OutputFormat == ImageFormats.Tiff)
                return new TiffGenerator(streamProvider, _factory, _fonts, _converterService)
                {
                    BackgroundColor = settings.BackgroundColor,
                    HorizontalDpi = settings.DpiX,
                    VerticalDpi = settings.DpiY,
                    Compression = settings.TiffCompression,
                    UseDithering = settings.TiffDithering
                };
            var generator = ImageGenerator.Create(streamProvider, _factory, _fonts, _converterService);
            generator.BackgroundColor = settings.BackgroundColor;
            generator.OutputFormat = settings.OutputFormat;
            generator.DpiX = settings.DpiX;
            generator.DpiY = settings.DpiY;
            generator.JpegQuality = settings.JpegQuality;
            return generator;
        }

        /// <summary>
        /// Rejects a DPI of 0 or less, which would give a page of zero or negative pixel size in
        /// ImageGenerator.NewPage. It also rejects a negative start page and a JPEG quality outside
        /// 0 to 100.
        /// </summary>
        private class ImageRenderingValidator: ValidatorBase<ImageRenderingSettings>
        {
            public ImageRenderingValidator()
            {
                RuleFor(c => c.DpiX).GreaterThan(0, "'DpiX' must be greater than 0");
                RuleFor(c => c.DpiY).GreaterThan(0, "'DpiY' must be greater than 0");
                RuleFor(c => c.PageSettings.StartPage).GreaterThanOrEqualTo(0, "'PageSettings.StartPage' must be greater than or equal to 0");
                RuleFor(c => c.JpegQuality).GreaterThanOrEqualTo(0, "'JpegQuality' must be greater than or equal to 0")
                    .LessThanOrEqualTo(100, "'JpegQuality' must be less than or equal to 100");
            }
        }
    }

    /// <summary>
    /// Options for ImageRendering.Render; an instance made with the default constructor is what
    /// Render uses when no settings are passed. OutputFormat has no initializer, so it keeps the
    /// enum's default value unless it is set.
    /// </summary>
    public sealed class ImageRenderingSettings
    {
        public ImageRenderingSettings()
        {
        }
        public PageReportModel.TargetDeviceKind Target { get; set; } = PageReportModel.TargetDeviceKind.Export;
        public ImageRenderers.PageControl.PageControllerSettings PageSettings { get; set; } = new ImageRenderers.PageControl.PageControllerSettings();
        public ImageRenderers.PageControl.WatermarkSettings Watermark { get; set; } = new ImageRenderers.PageControl.WatermarkSettings();
        public Color BackgroundColor { get; set; } = Color.Transparent;
        public ImageFormats OutputFormat { get; set; }
        public short DpiX { get; set; } = 96;
        public short DpiY { get; set; } = 96;
        public TiffCompressionType TiffCompression { get; set; } = TiffCompressionType.Lzw;
        public int JpegQuality { get; set; } = 90;
        public bool TiffDithering { get; set; } = false;
    }
}
