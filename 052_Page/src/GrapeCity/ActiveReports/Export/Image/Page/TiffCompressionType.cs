/*
 * Selects the TIFF compression; Ccitt3 also makes both generators reduce pages' colors.
 */
namespace GrapeCity.ActiveReports.Export.Image.Page
{
    public enum TiffCompressionType
    {
        None = 0,
        Ccitt3 = 1,
        Rle = 2,
        Lzw = 3,
    }
}
