/*
 * Names the raster formats a rendered page image can be saved in.
 */
namespace GrapeCity.ActiveReports.Export.Image.Page
{
    public enum ImageFormats
    {
        Png,
        Jpeg,
        Gif,
        Bmp,
        Tiff,
    }
}
