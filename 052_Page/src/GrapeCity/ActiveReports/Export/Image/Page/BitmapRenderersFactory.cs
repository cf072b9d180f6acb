/*
 * Wraps another renderers factory and hands out one shared ImageRenderer when an image renderer is
 * requested, so items the wrapped factory can draw as graphics are rasterized by this engine.
 * Every other renderer request goes straight to the wrapped factory.
 */
using GrapeCity.ActiveReports.Drawing.Core;
using GrapeCity.ActiveReports.Extensibility.Rendering;
using GrapeCity.ActiveReports.Rendering.Image;
using GrapeCity.ActiveReports.Rendering.Tools;

namespace GrapeCity.ActiveReports.Export.Image.Page
{
    /// <summary>
    /// The <see cref="IRenderersFactory"/> for generation of page images
    /// using active reports rendering engine.
    /// </summary>
    public sealed class BitmapRenderersFactory : IRenderersFactory
    {
        private readonly IRenderersFactory _graphicsFactory; // to render images for exporting into backround
        private readonly IImageRenderer _renderer; // image renderers for image control itself
        
        public BitmapRenderersFactory(
            IFontsFactory fonts = null, 
            IRenderersFactory graphicsFactory = null,
            IImageConverterService converterService = null)
        {
            // The ImageRenderer gets the same wrapped factory, so rendering inside an image uses
            // that factory rather than this one.
            _graphicsFactory = graphicsFactory ?? RenderersFactory.Instance;
            _renderer = new ImageRenderer(fonts ?? FontsFactory.Instance, _graphicsFactory, converterService);
        }

        public TRenderer GetRenderer<TRenderer>(GrapeCity.ActiveReports.Extensibility.Rendering.Components.IReportItem reportItem) where TRenderer : class, IRenderer
        {
            // The image renderer is returned only when the wrapped factory has an
            // IGraphicsRenderer for the item; otherwise the wrapped factory's own answer is
            // returned, which may be null.
            if(typeof(TRenderer) == typeof(IImageRenderer))
            {
                if (_graphicsFactory.GetRenderer<Drawing.IGraphicsRenderer>(reportItem) != null)
                    return (TRenderer)_renderer;
            }

            return _graphicsFactory.GetRenderer<TRenderer>(reportItem);
        }
    }
}
