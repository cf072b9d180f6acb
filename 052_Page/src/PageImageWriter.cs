using System;
using System.IO;
using GrapeCity.ActiveReports.Export.Image.Page;
using GrapeCity.Documents.Drawing;

/// <summary>
/// Управление файловым представлением битмэпа страницы
/// </summary>
internal interface PageImageWriter : IDisposable
{
    /// <summary>
    /// Destination graphic device
    /// </summary>
    GcGraphics Graphics { get; }
    /// <summary>
    /// Save bitmap image to stream
    /// </summary>
    /// <param name="stream"></param>
    /// <param name="imageFormat"></param>
    void Save(Stream stream, ImageFormats imageFormat);
}
