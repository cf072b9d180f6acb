' Stand-in for GrapeCity ActiveReports (section reports): exports of a run document.
' PDF hands on to PDFsharp (each page's text, lines, boxes and pictures where the layout put them); Excel (xlsx via
' DocumentFormat.OpenXml, xls as SpreadsheetML), RTF, HTML and text write each page's text in their plainest form.
Imports System.IO
Imports System.Text
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.Document.Section
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Namespace GrapeCity.ActiveReports.Export
    ''' <summary>Finds TrueType files for PDFsharp: any family is drawn with a sans, serif or mono face found on the machine
    ''' (DejaVu / Liberation on Linux, Arial / Times / Courier on Windows).</summary>
    Friend Class SystemFontResolver
        Implements IFontResolver

        Private Shared ReadOnly Dirs As String() = {
            "/usr/share/fonts/truetype/dejavu", "/usr/share/fonts/dejavu", "/usr/share/fonts/TTF",
            "/usr/share/fonts/truetype/liberation", "/usr/share/fonts/truetype/liberation2",
            Environment.GetFolderPath(Environment.SpecialFolder.Fonts)}

        Private Shared ReadOnly Faces As New Dictionary(Of String, String()) From {
            {"sans", {"DejaVuSans.ttf", "LiberationSans-Regular.ttf", "arial.ttf"}},
            {"sans-b", {"DejaVuSans-Bold.ttf", "LiberationSans-Bold.ttf", "arialbd.ttf"}},
            {"sans-i", {"DejaVuSans-Oblique.ttf", "LiberationSans-Italic.ttf", "ariali.ttf"}},
            {"sans-bi", {"DejaVuSans-BoldOblique.ttf", "LiberationSans-BoldItalic.ttf", "arialbi.ttf"}},
            {"serif", {"DejaVuSerif.ttf", "LiberationSerif-Regular.ttf", "times.ttf"}},
            {"serif-b", {"DejaVuSerif-Bold.ttf", "LiberationSerif-Bold.ttf", "timesbd.ttf"}},
            {"serif-i", {"DejaVuSerif-Italic.ttf", "LiberationSerif-Italic.ttf", "timesi.ttf"}},
            {"serif-bi", {"DejaVuSerif-BoldItalic.ttf", "LiberationSerif-BoldItalic.ttf", "timesbi.ttf"}},
            {"mono", {"DejaVuSansMono.ttf", "LiberationMono-Regular.ttf", "cour.ttf"}},
            {"mono-b", {"DejaVuSansMono-Bold.ttf", "LiberationMono-Bold.ttf", "courbd.ttf"}},
            {"mono-i", {"DejaVuSansMono-Oblique.ttf", "LiberationMono-Italic.ttf", "couri.ttf"}},
            {"mono-bi", {"DejaVuSansMono-BoldOblique.ttf", "LiberationMono-BoldItalic.ttf", "courbi.ttf"}}}

        Private Shared ReadOnly _lock As New Object()
        Private Shared _installed As Boolean

        Friend Shared Sub Install()
            SyncLock _lock
                If _installed Then Return
                If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New SystemFontResolver()
                _installed = True
            End SyncLock
        End Sub

        ''' <summary>
        ''' Whatever family a report names, the PDF is drawn with one of these twelve system faces,
        ''' unlike ActiveReports, which draws with the named font. For example, "Tahoma" bold
        ''' matches no serif or mono word, so it resolves to "sans-b", or to "sans" if that file is
        ''' missing.
        ''' </summary>
        Public Function ResolveTypeface(familyName As String, isBold As Boolean, isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Dim f = If(familyName, "").ToLowerInvariant()
            Dim kind = "sans"
            If f.Contains("times") OrElse f.Contains("serif") AndAlso Not f.Contains("sans") OrElse f.Contains("georgia") OrElse f.Contains("garamond") Then kind = "serif"
            If f.Contains("courier") OrElse f.Contains("mono") OrElse f.Contains("consolas") OrElse f.Contains("ocr") Then kind = "mono"
            Dim key = kind & If(isBold OrElse isItalic, "-" & If(isBold, "b", "") & If(isItalic, "i", ""), "")
            If FindFile(key) Is Nothing Then key = kind
            If FindFile(key) Is Nothing Then key = "sans"
            Return New FontResolverInfo(key)
        End Function

        Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
            Dim p = FindFile(faceName)
            If p Is Nothing Then p = FindFile("sans")
            If p Is Nothing Then Throw New FileNotFoundException("No TrueType font found for PDF output (DejaVu, Liberation or Arial).")
            Return File.ReadAllBytes(p)
        End Function

        Private Shared Function FindFile(key As String) As String
            Dim names As String() = Nothing
            If Not Faces.TryGetValue(key, names) Then Return Nothing
            For Each n In names
                For Each d In Dirs
                    If String.IsNullOrEmpty(d) Then Continue For
                    Dim p = Path.Combine(d, n)
                    If File.Exists(p) Then Return p
                Next
            Next
            Return Nothing
        End Function
    End Class

    ''' <summary>The text of a document's pages, line by line, for the plain exports.</summary>
    Friend Module PageText
        Friend Function Lines(page As Page) As List(Of List(Of String))
            Return page.TextLines().Select(Function(l) l.Select(Function(t) t.Text.Replace(vbCrLf, " ").Replace(vbLf, " ").Replace(vbCr, " ")).ToList()).ToList()
        End Function

        Friend Sub WriteFile(path As String, write As Action(Of Stream))
            Using fs As New FileStream(path, FileMode.Create, FileAccess.Write)
                write(fs)
            End Using
        End Sub
    End Module
End Namespace

Namespace GrapeCity.ActiveReports.Export.Pdf.Section
    Public Class PdfExport
        Implements IDisposable

        Public Sub Export(document As SectionDocument, filePath As String)
            PageText.WriteFile(filePath, Sub(s) Export(document, s))
        End Sub

        Public Sub Export(document As SectionDocument, stream As Stream)
            SystemFontResolver.Install()
            Using pdf As New PdfDocument()
                pdf.Info.Title = If(document.Name, "")
                For Each pg In document.Pages
                    Dim p = pdf.AddPage()
                    p.Width = XUnit.FromInch(pg.Width)
                    p.Height = XUnit.FromInch(pg.Height)
                    Using g = XGraphics.FromPdfPage(p)
                        DrawPage(g, pg)
                    End Using
                Next
                If pdf.PageCount = 0 Then pdf.AddPage()
                pdf.Save(stream, False)
            End Using
        End Sub

        Private Shared Function Pt(inches As Single) As Double
            Return inches * 72.0
        End Function

        Private Shared Function XC(c As System.Drawing.Color) As XColor
            Return XColor.FromArgb(c.A, c.R, c.G, c.B)
        End Function

        Private Shared Sub DrawPage(g As XGraphics, page As Page)
            For Each it In page.Items
                If TypeOf it Is BoxItem Then
                    Dim b = CType(it, BoxItem)
                    Dim pen As XPen = If(b.Outline, New XPen(XC(b.LineColor), Math.Max(0.25, b.Weight * 0.75)), Nothing)
                    Dim br As XBrush = If(b.FillColor.IsEmpty, Nothing, New XSolidBrush(XC(b.FillColor)))
                    If pen Is Nothing AndAlso br Is Nothing Then Continue For
                    If b.Ellipse Then
                        If br IsNot Nothing Then g.DrawEllipse(br, Pt(b.X), Pt(b.Y), Pt(b.W), Pt(b.H))
                        If pen IsNot Nothing Then g.DrawEllipse(pen, Pt(b.X), Pt(b.Y), Pt(b.W), Pt(b.H))
                    ElseIf b.Radius > 0 Then
                        If br IsNot Nothing Then g.DrawRoundedRectangle(br, Pt(b.X), Pt(b.Y), Pt(b.W), Pt(b.H), Pt(b.Radius * 2), Pt(b.Radius * 2))
                        If pen IsNot Nothing Then g.DrawRoundedRectangle(pen, Pt(b.X), Pt(b.Y), Pt(b.W), Pt(b.H), Pt(b.Radius * 2), Pt(b.Radius * 2))
                    Else
                        If br IsNot Nothing Then g.DrawRectangle(br, Pt(b.X), Pt(b.Y), Pt(b.W), Pt(b.H))
                        If pen IsNot Nothing Then g.DrawRectangle(pen, Pt(b.X), Pt(b.Y), Pt(b.W), Pt(b.H))
                    End If
                ElseIf TypeOf it Is LineItem Then
                    Dim l = CType(it, LineItem)
                    Dim pen As New XPen(XC(l.Color), Math.Max(0.25, l.Weight * 0.75))
                    If l.Dash = BorderLineStyle.Dash OrElse l.Dash = BorderLineStyle.ThickDash Then pen.DashStyle = XDashStyle.Dash
                    If l.Dash = BorderLineStyle.Dot OrElse l.Dash = BorderLineStyle.ThickDot Then pen.DashStyle = XDashStyle.Dot
                    g.DrawLine(pen, Pt(l.X), Pt(l.Y), Pt(l.X2), Pt(l.Y2))
                ElseIf TypeOf it Is ImageItem Then
                    Dim im = CType(it, ImageItem)
                    Dim r = PagePainter.ImageRect(im)
                    Try
                        Dim ms As New MemoryStream()
                        im.Image.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
                        ms.Position = 0
                        Using xi = XImage.FromStream(ms)
                            g.DrawImage(xi, Pt(r.X), Pt(r.Y), Pt(r.Width), Pt(r.Height))
                        End Using
                    Catch ex As Exception
                        ' a picture that cannot be encoded is left out; the rest of the page is written
                    End Try
                ElseIf TypeOf it Is TextItem Then
                    DrawText(g, CType(it, TextItem))
                End If
            Next
        End Sub

        Private Shared Sub DrawText(g As XGraphics, t As TextItem)
            Dim st = t.Style
            Dim fs = XFontStyleEx.Regular
            If st.Bold Then fs = fs Or XFontStyleEx.Bold
            If st.Italic Then fs = fs Or XFontStyleEx.Italic
            If st.Underline Then fs = fs Or XFontStyleEx.Underline
            Dim font As New XFont(st.FontFamily, Math.Max(1.0, st.SizePt), fs)
            Dim brush As New XSolidBrush(XC(st.ForeColor))
            ' Only an angle of exactly 900 is turned here. Any other angle is drawn as level text,
            ' unlike ActiveReports, which draws text at the angle the control sets.
            Dim boxW = If(t.Angle = 900, t.H, t.W), boxH = If(t.Angle = 900, t.W, t.H)
            Dim lines = TextMeasure.WrapLines(t.Text, st, boxW, t.Wrap)
            Dim lh = TextMeasure.LineHeight(st)
            Dim state = g.Save()
            g.TranslateTransform(Pt(t.X), Pt(t.Y))
            If t.Angle = 900 Then
                g.TranslateTransform(0, Pt(t.H))
                g.RotateTransform(-90)
            End If
            Dim y0 As Single = 0
            Dim total = lines.Count * lh
            If st.VAlign = 1 Then y0 = (boxH - total) / 2
            If st.VAlign = 2 Then y0 = boxH - total
            For i = 0 To lines.Count - 1
                If lines(i).Length = 0 Then Continue For
                Dim w = g.MeasureString(lines(i), font).Width
                Dim x As Double = 0
                If st.Align = 1 Then x = (Pt(boxW) - w) / 2
                If st.Align = 2 Then x = Pt(boxW) - w
                g.DrawString(lines(i), font, brush, x, Pt(y0 + i * lh), XStringFormats.TopLeft)
            Next
            g.Restore(state)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace

Namespace GrapeCity.ActiveReports.Export.Excel.Section
    Public Enum FileFormat
        Xls = 0
        Xlsx = 1
    End Enum

    ''' <summary>Each page's text lines as rows (the pieces of a line in successive columns), one sheet.</summary>
    Public Class XlsExport
        Implements IDisposable

        Public Property FileFormat As FileFormat = FileFormat.Xls

        Public Sub Export(document As SectionDocument, filePath As String)
            PageText.WriteFile(filePath, Sub(s) Export(document, s))
        End Sub

        Public Sub Export(document As SectionDocument, stream As Stream)
            Dim rows As New List(Of List(Of String))
            For Each pg In document.Pages
                rows.AddRange(PageText.Lines(pg))
            Next
            If FileFormat = FileFormat.Xlsx Then WriteXlsx(rows, stream) Else WriteSpreadsheetMl(rows, stream)
        End Sub

        Private Shared Sub WriteXlsx(rows As List(Of List(Of String)), stream As Stream)
            Dim ms As New MemoryStream()
            Using doc = DocumentFormat.OpenXml.Packaging.SpreadsheetDocument.Create(ms, DocumentFormat.OpenXml.SpreadsheetDocumentType.Workbook)
                Dim wb = doc.AddWorkbookPart()
                wb.Workbook = New DocumentFormat.OpenXml.Spreadsheet.Workbook()
                Dim ws = wb.AddNewPart(Of DocumentFormat.OpenXml.Packaging.WorksheetPart)()
                Dim data As New DocumentFormat.OpenXml.Spreadsheet.SheetData()
                For r = 0 To rows.Count - 1
                    Dim row As New DocumentFormat.OpenXml.Spreadsheet.Row() With {.RowIndex = CUInt(r + 1)}
                    For c = 0 To rows(r).Count - 1
                        Dim cell As New DocumentFormat.OpenXml.Spreadsheet.Cell() With {
                            .CellReference = ColumnName(c) & (r + 1).ToString(),
                            .DataType = DocumentFormat.OpenXml.Spreadsheet.CellValues.InlineString}
                        cell.AppendChild(New DocumentFormat.OpenXml.Spreadsheet.InlineString(New DocumentFormat.OpenXml.Spreadsheet.Text(rows(r)(c))))
                        row.AppendChild(cell)
                    Next
                    data.AppendChild(row)
                Next
                ws.Worksheet = New DocumentFormat.OpenXml.Spreadsheet.Worksheet(data)
                Dim sheets = wb.Workbook.AppendChild(New DocumentFormat.OpenXml.Spreadsheet.Sheets())
                sheets.AppendChild(New DocumentFormat.OpenXml.Spreadsheet.Sheet() With {.Id = wb.GetIdOfPart(ws), .SheetId = 1UI, .Name = "Sheet1"})
                wb.Workbook.Save()
            End Using
            ms.Position = 0
            ms.CopyTo(stream)
        End Sub

        Private Shared Function ColumnName(i As Integer) As String
            Dim s = ""
            i += 1
            While i > 0
                Dim m = (i - 1) Mod 26
                s = ChrW(65 + m) & s
                i = (i - 1) \ 26
            End While
            Return s
        End Function

        Private Shared Sub WriteSpreadsheetMl(rows As List(Of List(Of String)), stream As Stream)
            Dim sb As New StringBuilder()
            sb.AppendLine("<?xml version=""1.0"" encoding=""utf-8""?>")
            sb.AppendLine("<?mso-application progid=""Excel.Sheet""?>")
            sb.AppendLine("<Workbook xmlns=""urn:schemas-microsoft-com:office:spreadsheet"" xmlns:ss=""urn:schemas-microsoft-com:office:spreadsheet"">")
            sb.AppendLine("<Worksheet ss:Name=""Sheet1""><Table>")
            For Each r In rows
                sb.Append("<Row>")
                For Each c In r
                    sb.Append("<Cell><Data ss:Type=""String"">").Append(System.Security.SecurityElement.Escape(c)).Append("</Data></Cell>")
                Next
                sb.AppendLine("</Row>")
            Next
            sb.AppendLine("</Table></Worksheet></Workbook>")
            Dim bytes = New UTF8Encoding(False).GetBytes(sb.ToString())
            stream.Write(bytes, 0, bytes.Length)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace

Namespace GrapeCity.ActiveReports.Export.Word.Section
    ''' <summary>Each page's text lines as RTF paragraphs, a page break between pages.</summary>
    Public Class RtfExport
        Implements IDisposable

        Public Sub Export(document As SectionDocument, filePath As String)
            PageText.WriteFile(filePath, Sub(s) Export(document, s))
        End Sub

        Public Sub Export(document As SectionDocument, stream As Stream)
            ' Every paragraph gets Arial at 10 points, and a line's pieces are joined by tabs,
            ' whatever fonts and positions the page holds. ActiveReports' RTF export keeps each
            ' control's font and place.
            Dim sb As New StringBuilder("{\rtf1\ansi\deff0{\fonttbl{\f0 Arial;}}\f0\fs20" & vbCrLf)
            Dim firstPage = True
            For Each pg In document.Pages
                If Not firstPage Then sb.AppendLine("\page")
                firstPage = False
                For Each l In PageText.Lines(pg)
                    sb.Append(Escape(String.Join(vbTab, l))).AppendLine("\par")
                Next
            Next
            sb.Append("}")
            Dim bytes = Encoding.ASCII.GetBytes(sb.ToString())
            stream.Write(bytes, 0, bytes.Length)
        End Sub

        Private Shared Function Escape(s As String) As String
            Dim sb As New StringBuilder()
            For Each ch In s
                Select Case ch
                    Case "\"c, "{"c, "}"c : sb.Append("\"c).Append(ch)
                    Case ControlChars.Tab : sb.Append("\tab ")
                    Case Else
                        If AscW(ch) > 127 Then
                            sb.Append("\u").Append(CShort(AscW(ch)).ToString()).Append("?"c)
                        Else
                            sb.Append(ch)
                        End If
                End Select
            Next
            Return sb.ToString()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace

Namespace GrapeCity.ActiveReports.Export.Html.Section
    ''' <summary>One HTML file: each page a box holding its text where the layout put it.</summary>
    Public Class HtmlExport
        Implements IDisposable

        Public Sub Export(document As SectionDocument, filePath As String)
            PageText.WriteFile(filePath, Sub(s) Export(document, s))
        End Sub

        Public Sub Export(document As SectionDocument, stream As Stream)
            Dim inv = Globalization.CultureInfo.InvariantCulture
            Dim sb As New StringBuilder("<!DOCTYPE html>" & vbLf & "<html><head><meta charset=""utf-8""><title>" & Net.WebUtility.HtmlEncode(If(document.Name, "")) & "</title></head><body>" & vbLf)
            For Each pg In document.Pages
                sb.AppendFormat(inv, "<div class=""page"" style=""position:relative;width:{0}in;height:{1}in;border:1px solid #ccc;margin:8px"">", pg.Width, pg.Height).Append(vbLf)
                ' Only text pieces are written here: the page's lines, boxes and pictures are left
                ' out, as are italic, underline and colour. ActiveReports' HTML export writes
                ' those as well.
                For Each t In pg.TextItems()
                    sb.AppendFormat(inv, "<div style=""position:absolute;left:{0:0.###}in;top:{1:0.###}in;width:{2:0.###}in;font-family:{3};font-size:{4}pt;{5}{6}"">",
                                    t.X, t.Y, t.W, t.Style.FontFamily, t.Style.SizePt, If(t.Style.Bold, "font-weight:bold;", ""),
                                    If(t.Style.Align = 2, "text-align:right;", If(t.Style.Align = 1, "text-align:center;", "")))
                    sb.Append(Net.WebUtility.HtmlEncode(t.Text).Replace(vbCrLf, "<br>").Replace(vbLf, "<br>")).Append("</div>").Append(vbLf)
                Next
                sb.Append("</div>").Append(vbLf)
            Next
            sb.Append("</body></html>")
            Dim bytes = New UTF8Encoding(False).GetBytes(sb.ToString())
            stream.Write(bytes, 0, bytes.Length)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace

Namespace GrapeCity.ActiveReports.Export.Xml.Section
    ''' <summary>Each page's text lines, the pieces of a line separated by a tab.</summary>
    Public Class TextExport
        Implements IDisposable

        Public Property TextDelimiter As String = vbTab

        Public Sub Export(document As SectionDocument, filePath As String)
            PageText.WriteFile(filePath, Sub(s) Export(document, s))
        End Sub

        Public Sub Export(document As SectionDocument, stream As Stream)
            Dim sb As New StringBuilder()
            For Each pg In document.Pages
                For Each l In PageText.Lines(pg)
                    sb.AppendLine(String.Join(TextDelimiter, l))
                Next
            Next
            Dim bytes = New UTF8Encoding(False).GetBytes(sb.ToString())
            stream.Write(bytes, 0, bytes.Length)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
