using System.Drawing;

/// <summary>
/// Settings for a single page image; being a struct, it is passed by copy.
/// </summary>
internal struct PageRenderOptions
{
    public Color BackgroundColor;
    public float HorizontalDpi;
    public float VerticalDpi;
    /// <summary>
    /// Size in pixels, not twips.
    /// </summary>
    public Size PixelSize;
    /// <summary>
    /// Percentage, converted to a 0..1 fraction when a JPEG is saved.
    /// </summary>
    public int JpegQuality;
}
