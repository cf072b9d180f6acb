' Stand-in helper shared by the Word, Excel and Aspose.Words stand-ins (linked into each of them as a
' Friend module, so no caller sees it): the plain text of a document file, the plainest PDF of a
' text, and the print path of the stand-ins.
'
' Printing: when the setting DALRORIO_PRINTDIR (environment variable) names a folder, or when the
' machine has no printer installed, a "print" is written as a PDF print file into that folder
' (default: <temp>/dalrorio_print). Otherwise the text goes to the printer through
' System.Drawing.Printing.
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Linq
Imports System.Text
Imports DocumentFormat.OpenXml.Packaging

Namespace StandIns.Office

    ''' <summary>
    ''' Turns a document file into plain text and prints it, either to a printer or to a PDF file.
    ''' TextOfFile pulls the words out of a Word package, RTF or text file. Paginate cuts them into
    ''' pages of 60 lines, wrapping lines at 95 characters and turning each tab into four spaces.
    ''' PrintText then hands the chosen pages to WritePdfPages or to a PrintDocument. The real Word
    ''' and Excel print a document with its fonts, layout, tables and images; here only the text
    ''' survives, and all formatting is lost.
    ''' </summary>
    Friend Module PlainPrint

        Friend Const LinesPerPage As Integer = 60
        Friend Const CharsPerLine As Integer = 95

        ''' <summary>The plain text of a document file: .docx (or any Word package) through OpenXml, RTF stripped, else the file's text.</summary>
        Friend Function TextOfFile(path As String) As String
            Dim bytes As Byte() = File.ReadAllBytes(LocalPath(path))
            If IsZip(bytes) Then
                Using ms As New MemoryStream(bytes, False)
                    Using doc As WordprocessingDocument = WordprocessingDocument.Open(ms, False)
                        Return TextOfWordPackage(doc)
                    End Using
                End Using
            End If
            ' Anything that is not a zip package is decoded as text. So a binary Word 97–2003 .doc
            ' file comes out here as its raw bytes read as characters, whereas Word itself would
            ' read the document's text.
            Dim txt As String = DecodeText(bytes)
            If txt.StartsWith("{\rtf") Then Return TextOfRtf(txt)
            Return txt
        End Function

        Friend Function IsZip(bytes As Byte()) As Boolean
            Return bytes.Length > 3 AndAlso bytes(0) = &H50 AndAlso bytes(1) = &H4B AndAlso bytes(2) = 3 AndAlso bytes(3) = 4
        End Function

        Friend Function IsOleCompound(bytes As Byte()) As Boolean
            Return bytes.Length > 7 AndAlso bytes(0) = &HD0 AndAlso bytes(1) = &HCF AndAlso bytes(2) = &H11 AndAlso bytes(3) = &HE0
        End Function

        ''' <summary>UTF-8 (with or without BOM) where the bytes are valid UTF-8, else Windows-1252.</summary>
        Friend Function DecodeText(bytes As Byte()) As String
            Try
                Dim utf As New UTF8Encoding(False, True)
                Dim s As String = utf.GetString(bytes)
                If s.Length > 0 AndAlso s(0) = ChrW(&HFEFF) Then s = s.Substring(1)
                Return s
            Catch ex As DecoderFallbackException
                Return Encoding.GetEncoding(1252).GetString(bytes)
            End Try
        End Function

        ''' <summary>Body text of a Word package: one line per paragraph, tabs and breaks kept.</summary>
        Friend Function TextOfWordPackage(doc As WordprocessingDocument) As String
            Dim sb As New StringBuilder()
            Dim body = doc.MainDocumentPart?.Document?.Body
            If body Is Nothing Then Return ""
            For Each p As DocumentFormat.OpenXml.Wordprocessing.Paragraph In body.Descendants(Of DocumentFormat.OpenXml.Wordprocessing.Paragraph)()
                For Each el As DocumentFormat.OpenXml.OpenXmlElement In p.Descendants()
                    If TypeOf el Is DocumentFormat.OpenXml.Wordprocessing.Text Then
                        sb.Append(DirectCast(el, DocumentFormat.OpenXml.Wordprocessing.Text).Text)
                    ElseIf TypeOf el Is DocumentFormat.OpenXml.Wordprocessing.TabChar Then
                        sb.Append(ControlChars.Tab)
                    ElseIf TypeOf el Is DocumentFormat.OpenXml.Wordprocessing.Break Then
                        sb.Append(ControlChars.Lf)
                    End If
                Next
                sb.Append(ControlChars.Lf)
            Next
            Return sb.ToString()
        End Function

        ''' <summary>RTF reduced to its text: groups of destinations dropped, control words out, \par as line ends, \'hh as Windows-1252.</summary>
        Friend Function TextOfRtf(rtf As String) As String
            Dim sb As New StringBuilder()
            Dim skipDepth As Integer = -1
            Dim depth As Integer = 0
            Dim i As Integer = 0
            Dim cp1252 As Encoding = Encoding.GetEncoding(1252)
            While i < rtf.Length
                Dim c As Char = rtf(i)
                If c = "{"c Then
                    depth += 1
                    i += 1
                    ' {\* ...}, {\fonttbl ...}, {\colortbl ...}, {\stylesheet ...}, {\info ...} hold no text
                    If skipDepth < 0 Then
                        Dim rest As String = rtf.Substring(i, Math.Min(12, rtf.Length - i))
                        If rest.StartsWith("\*") OrElse rest.StartsWith("\fonttbl") OrElse rest.StartsWith("\colortbl") OrElse rest.StartsWith("\stylesheet") OrElse rest.StartsWith("\info") OrElse rest.StartsWith("\pict") Then
                            skipDepth = depth
                        End If
                    End If
                ElseIf c = "}"c Then
                    If depth = skipDepth Then skipDepth = -1
                    depth -= 1
                    i += 1
                ElseIf c = "\"c Then
                    i += 1
                    If i >= rtf.Length Then Exit While
                    Dim n As Char = rtf(i)
                    If n = "'"c AndAlso i + 2 < rtf.Length Then
                        If skipDepth < 0 Then sb.Append(cp1252.GetString(New Byte() {Convert.ToByte(rtf.Substring(i + 1, 2), 16)}))
                        i += 3
                    ElseIf Not Char.IsLetter(n) Then
                        If skipDepth < 0 AndAlso (n = "\"c OrElse n = "{"c OrElse n = "}"c) Then sb.Append(n)
                        i += 1
                    Else
                        Dim w As New StringBuilder()
                        While i < rtf.Length AndAlso Char.IsLetter(rtf(i))
                            w.Append(rtf(i)) : i += 1
                        End While
                        Dim num As New StringBuilder()
                        While i < rtf.Length AndAlso (Char.IsDigit(rtf(i)) OrElse (num.Length = 0 AndAlso rtf(i) = "-"c))
                            num.Append(rtf(i)) : i += 1
                        End While
                        If i < rtf.Length AndAlso rtf(i) = " "c Then i += 1
                        If skipDepth < 0 Then
                            Select Case w.ToString()
                                Case "par", "line", "row" : sb.Append(ControlChars.Lf)
                                Case "tab", "cell" : sb.Append(ControlChars.Tab)
                                Case "u"
                                    Dim code As Integer
                                    If Integer.TryParse(num.ToString(), code) Then
                                        If code < 0 Then code += 65536
                                        sb.Append(ChrW(code))
                                        ' the fallback character after \uN
                                        If i < rtf.Length AndAlso rtf(i) <> "\"c AndAlso rtf(i) <> "{"c AndAlso rtf(i) <> "}"c Then i += 1
                                    End If
                            End Select
                        End If
                    End If
                ElseIf c = ControlChars.Cr OrElse c = ControlChars.Lf Then
                    i += 1
                Else
                    If skipDepth < 0 Then sb.Append(c)
                    i += 1
                End If
            End While
            Return sb.ToString()
        End Function

        ''' <summary>The text cut into pages of lines; long lines wrap at CharsPerLine.</summary>
        Friend Function Paginate(text As String) As List(Of List(Of String))
            Dim pages As New List(Of List(Of String))
            Dim page As New List(Of String)
            Dim lines As String() = (If(text, "")).Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Replace(ChrW(12), vbLf).Split(ControlChars.Lf)
            For Each raw As String In lines
                Dim line As String = raw.Replace(ControlChars.Tab, "    ")
                Do
                    Dim part As String = If(line.Length > CharsPerLine, line.Substring(0, CharsPerLine), line)
                    line = line.Substring(part.Length)
                    page.Add(part)
                    If page.Count = LinesPerPage Then
                        pages.Add(page)
                        page = New List(Of String)
                    End If
                Loop While line.Length > 0
            Next
            If page.Count > 0 OrElse pages.Count = 0 Then pages.Add(page)
            Return pages
        End Function

        ''' <summary>Writes the plainest PDF: A4 pages, Helvetica 10 pt, one text line per line (Windows-1252 letters, so å ä ö stay).</summary>
        Friend Sub WritePdf(path As String, text As String, Optional title As String = "")
            WritePdfPages(path, Paginate(text), title)
        End Sub

        Friend Sub WritePdfPages(path As String, pages As List(Of List(Of String)), title As String)
            Dim cp1252 As Encoding = Encoding.GetEncoding(1252)
            Using fs As New FileStream(LocalPath(path), FileMode.Create, FileAccess.Write)
                Dim offsets As New List(Of Long)
                Dim w = Sub(s As String)
                            Dim b As Byte() = cp1252.GetBytes(s)
                            fs.Write(b, 0, b.Length)
                        End Sub
                Dim obj = Sub(body As String)
                              offsets.Add(fs.Position)
                              w(offsets.Count & " 0 obj" & vbLf & body & vbLf & "endobj" & vbLf)
                          End Sub
                w("%PDF-1.4" & vbLf)
                fs.Write(New Byte() {&H25, &HE2, &HE3, &HCF, &HD3, &HA}, 0, 6)
                ' 1 catalog, 2 pages, 3 font, 4 info, then per page: page object and its content stream
                Dim kids As New StringBuilder()
                For p As Integer = 0 To pages.Count - 1
                    kids.Append(5 + p * 2 & " 0 R ")
                Next
                obj("<< /Type /Catalog /Pages 2 0 R >>")
                obj("<< /Type /Pages /Kids [" & kids.ToString().Trim() & "] /Count " & pages.Count & " >>")
                obj("<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>")
                obj("<< /Title (" & PdfString(title) & ") /Producer (Dalrorio stand-in) >>")
                For p As Integer = 0 To pages.Count - 1
                    Dim content As New StringBuilder()
                    content.Append("BT /F1 10 Tf 12 TL 50 800 Td" & vbLf)
                    For Each line As String In pages(p)
                        content.Append("(" & PdfString(line) & ") Tj T*" & vbLf)
                    Next
                    content.Append("ET")
                    Dim c As String = content.ToString()
                    obj("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 3 0 R >> >> /Contents " & (6 + p * 2) & " 0 R >>")
                    obj("<< /Length " & cp1252.GetByteCount(c) & " >>" & vbLf & "stream" & vbLf & c & vbLf & "endstream")
                Next
                Dim xref As Long = fs.Position
                Dim sb As New StringBuilder()
                sb.Append("xref" & vbLf & "0 " & (offsets.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
                For Each o As Long In offsets
                    sb.Append(o.ToString("0000000000") & " 00000 n " & vbLf)
                Next
                sb.Append("trailer" & vbLf & "<< /Size " & (offsets.Count + 1) & " /Root 1 0 R /Info 4 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
                w(sb.ToString())
            End Using
        End Sub

        Private Function PdfString(s As String) As String
            Dim sb As New StringBuilder()
            For Each ch As Char In If(s, "")
                Select Case ch
                    Case "("c, ")"c, "\"c : sb.Append("\"c).Append(ch)
                    Case Else
                        If AscW(ch) < 32 Then sb.Append(" "c) Else sb.Append(ch)
                End Select
            Next
            Return sb.ToString()
        End Function

        ''' <summary>The path as this machine writes it: a Windows path's backslashes become slashes where the separator is a slash.</summary>
        Friend Function LocalPath(file As String) As String
            If file Is Nothing OrElse Path.DirectorySeparatorChar = "\"c Then Return file
            Return file.Replace("\"c, Path.DirectorySeparatorChar)
        End Function

        ''' <summary>A file's name without folder and extension, for a Windows (backslash) path too.</summary>
        Friend Function BaseName(file As String) As String
            Dim name As String = If(file, "")
            name = name.Substring(Math.Max(name.LastIndexOf("\"c), name.LastIndexOf("/"c)) + 1)
            Dim dot As Integer = name.LastIndexOf("."c)
            Return If(dot > 0, name.Substring(0, dot), name)
        End Function

        ''' <summary>The folder print files go to: DALRORIO_PRINTDIR, else &lt;temp&gt;/dalrorio_print.</summary>
        Friend Function PrintFolder() As String
            Dim dir As String = Environment.GetEnvironmentVariable("DALRORIO_PRINTDIR")
            If String.IsNullOrEmpty(dir) Then dir = Path.Combine(Path.GetTempPath(), "dalrorio_print")
            Directory.CreateDirectory(dir)
            Return dir
        End Function

        ''' <summary>
        ''' Prints the text, pages fromPage..toPage (1-based, 0 = all). Returns the print file written,
        ''' or "" when the text went to a printer.
        ''' </summary>
        Friend Function PrintText(title As String, text As String, Optional fromPage As Integer = 0, Optional toPage As Integer = 0, Optional printerName As String = Nothing) As String
            Dim pages As List(Of List(Of String)) = Paginate(text)
            Dim first As Integer = If(fromPage > 0, fromPage, 1)
            Dim last As Integer = If(toPage > 0, Math.Min(toPage, pages.Count), pages.Count)
            Dim chosen As New List(Of List(Of String))
            For p As Integer = first To last
                chosen.Add(pages(p - 1))
            Next
            Dim toFile As Boolean = Not String.IsNullOrEmpty(Environment.GetEnvironmentVariable("DALRORIO_PRINTDIR"))
            If Not toFile Then
                Try
                    toFile = PrinterSettings.InstalledPrinters.Count = 0
                Catch ex As Exception
                    toFile = True
                End Try
            End If
            If toFile Then
                Dim name As String = If(String.IsNullOrEmpty(title), "print", title)
                For Each bad As Char In Path.GetInvalidFileNameChars().Concat({"\"c, "/"c, ":"c})
                    name = name.Replace(bad, "_"c)
                Next
                Dim file As String = Path.Combine(PrintFolder(), name & "_" & DateTime.Now.ToString("yyyyMMdd_HHmmss_fff") & ".pdf")
                WritePdfPages(file, chosen, title)
                Return file
            End If
            Dim index As Integer = 0
            Using pd As New PrintDocument()
                pd.DocumentName = title
                If Not String.IsNullOrEmpty(printerName) Then pd.PrinterSettings.PrinterName = printerName
                ' Each page is drawn in a 9-point monospace font from the top-left of the margins,
                ' one string per line. Word and Excel print instead with the document's own fonts
                ' and page layout.
                Dim font As New Font(FontFamily.GenericMonospace, 9.0F)
                AddHandler pd.PrintPage, Sub(sender As Object, e As PrintPageEventArgs)
                                             Dim y As Single = e.MarginBounds.Top
                                             For Each line As String In chosen(index)
                                                 e.Graphics.DrawString(line, font, Brushes.Black, e.MarginBounds.Left, y)
                                                 y += font.GetHeight(e.Graphics)
                                             Next
                                             index += 1
                                             e.HasMorePages = index < chosen.Count
                                         End Sub
                pd.Print()
                font.Dispose()
            End Using
            Return ""
        End Function

    End Module

End Namespace
