' Stand-in for Excel's file saving and opening (part of the Microsoft.Office.Interop.Excel stand-in):
'  .xlsx/.xlsm  an Office Open XML workbook written and read through DocumentFormat.OpenXml;
'  .csv/.txt    the sheet's cells as text, ';' between cells (the Swedish list separator);
'  .xls, other  an XML spreadsheet (the plainest form Excel and LibreOffice open as a workbook).
' Open tells the kind from the file's content; a binary (BIFF) workbook can't be read here.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports System.Text
Imports System.Xml.Linq
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports X = DocumentFormat.OpenXml.Spreadsheet
Imports StandIns.Office

Namespace Microsoft.Office.Interop.Excel

    Friend Module ExcelFiles

        Private ReadOnly ss As XNamespace = "urn:schemas-microsoft-com:office:spreadsheet"

        ''' <summary>"B7" (or "$B$7") to row 7, column 2.</summary>
        Friend Sub ParseRef(a1 As String, ByRef row As Integer, ByRef col As Integer)
            Dim s As String = a1.Replace("$", "").Trim().ToUpperInvariant()
            Dim i As Integer = 0
            col = 0
            While i < s.Length AndAlso Char.IsLetter(s(i))
                col = col * 26 + (AscW(s(i)) - AscW("A"c) + 1)
                i += 1
            End While
            If i = 0 OrElse i = s.Length OrElse Not Integer.TryParse(s.Substring(i), row) Then
                Throw New System.Runtime.InteropServices.COMException("Bad cell reference '" & a1 & "'.", &H800A03EC)
            End If
        End Sub

        Friend Function ColumnName(col As Integer) As String
            Dim s As String = ""
            While col > 0
                Dim m As Integer = (col - 1) Mod 26
                s = ChrW(AscW("A"c) + m) & s
                col = (col - m - 1) \ 26
            End While
            Return s
        End Function

        Private Function RowOf(k As Long) As Integer
            Return CInt(k \ 100000L)
        End Function

        Private Function ColOf(k As Long) As Integer
            Return CInt(k Mod 100000L)
        End Function

        Private Function IsNumber(v As Object) As Boolean
            Return TypeOf v Is Integer OrElse TypeOf v Is Double OrElse TypeOf v Is Decimal OrElse TypeOf v Is Long OrElse
                   TypeOf v Is Short OrElse TypeOf v Is Single OrElse TypeOf v Is Byte
        End Function

        Private Function TextOf(v As Object) As String
            If TypeOf v Is Date Then
                Dim d As Date = CDate(v)
                Return If(d.TimeOfDay = TimeSpan.Zero, d.ToShortDateString(), d.ToString())
            End If
            If TypeOf v Is Boolean Then Return If(CBool(v), "SANT", "FALSKT")
            Return Convert.ToString(v, CultureInfo.CurrentCulture)
        End Function

        ''' <summary>The sheet as lines of tab-separated cells, from row 1 and column 1 to the last filled ones.</summary>
        Friend Function SheetText(ws As Worksheet, Optional sep As String = vbTab) As String
            If ws.Values.Count = 0 Then Return ""
            Dim lastRow As Integer = ws.Values.Keys.Max(Function(k) RowOf(k))
            Dim lastCol As Integer = ws.Values.Keys.Max(Function(k) ColOf(k))
            Dim sb As New StringBuilder()
            For r As Integer = 1 To lastRow
                Dim cells As New List(Of String)
                For c As Integer = 1 To lastCol
                    Dim v As Object = Nothing
                    ws.Values.TryGetValue(Worksheet.Key(r, c), v)
                    Dim t As String = If(v Is Nothing, "", TextOf(v))
                    If sep <> vbTab AndAlso (t.Contains(sep) OrElse t.Contains("""") OrElse t.Contains(vbLf)) Then t = """" & t.Replace("""", """""") & """"
                    cells.Add(t)
                Next
                sb.Append(String.Join(sep, cells)).Append(vbCrLf)
            Next
            Return sb.ToString()
        End Function

        Friend Sub Write(filename As String, wb As Workbook, active As Worksheet)
            filename = PlainPrint.LocalPath(filename)
            Dim ext As String = Path.GetExtension(filename).ToLowerInvariant()
            Select Case ext
                Case ".xlsx", ".xlsm"
                    WriteXlsx(filename, wb)
                Case ".csv", ".txt"
                    File.WriteAllText(filename, SheetText(If(active, wb.Worksheets(1)), If(ext = ".csv", ";", vbTab)), New UTF8Encoding(True))
                Case Else
                    WriteXmlSpreadsheet(filename, wb)
            End Select
        End Sub

        ' ---- .xlsx through DocumentFormat.OpenXml ----

        Private Sub WriteXlsx(filename As String, wb As Workbook)
            ' Only cell values and solid fill colours are written. There are no formulas, number
            ' formats, fonts or column widths, all of which a workbook saved by Excel carries.
            Using doc As SpreadsheetDocument = SpreadsheetDocument.Create(filename, SpreadsheetDocumentType.Workbook)
                Dim wbPart As WorkbookPart = doc.AddWorkbookPart()
                wbPart.Workbook = New X.Workbook()
                ' one fill (and cell format) per colour used; 0 and 1 are the two fills every stylesheet starts with
                Dim colors As List(Of Integer) = wb.Worksheets.Items.SelectMany(Function(s) s.Colors.Values).Distinct().ToList()
                Dim fills As New X.Fills(New X.Fill(New X.PatternFill() With {.PatternType = X.PatternValues.None}),
                                         New X.Fill(New X.PatternFill() With {.PatternType = X.PatternValues.Gray125}))
                Dim formats As New X.CellFormats(New X.CellFormat())
                For Each ole As Integer In colors
                    fills.Append(New X.Fill(New X.PatternFill(New X.ForegroundColor() With {.Rgb = "FF" & RgbHex(ole)}) With {.PatternType = X.PatternValues.Solid}))
                    formats.Append(New X.CellFormat() With {.FillId = CUInt(fills.ChildElements.Count - 1), .ApplyFill = True})
                Next
                Dim stylePart As WorkbookStylesPart = wbPart.AddNewPart(Of WorkbookStylesPart)()
                stylePart.Stylesheet = New X.Stylesheet(New X.Fonts(New X.Font()), fills, New X.Borders(New X.Border()), formats)
                Dim sheets As X.Sheets = wbPart.Workbook.AppendChild(New X.Sheets())
                Dim id As UInteger = 1
                For Each ws As Worksheet In wb.Worksheets.Items
                    Dim wsPart As WorksheetPart = wbPart.AddNewPart(Of WorksheetPart)()
                    Dim data As New X.SheetData()
                    Dim keys As IEnumerable(Of Long) = ws.Values.Keys.Union(ws.Colors.Keys).OrderBy(Function(k) k)
                    Dim row As X.Row = Nothing
                    For Each k As Long In keys
                        Dim r As Integer = RowOf(k), c As Integer = ColOf(k)
                        If row Is Nothing OrElse row.RowIndex.Value <> CUInt(r) Then
                            row = New X.Row() With {.RowIndex = CUInt(r)}
                            data.Append(row)
                        End If
                        Dim cell As New X.Cell() With {.CellReference = ColumnName(c) & r}
                        Dim v As Object = Nothing
                        If ws.Values.TryGetValue(k, v) Then
                            If IsNumber(v) Then
                                cell.CellValue = New X.CellValue(Convert.ToDouble(v).ToString("R", CultureInfo.InvariantCulture))
                                cell.DataType = X.CellValues.Number
                            ElseIf TypeOf v Is Boolean Then
                                cell.CellValue = New X.CellValue(If(CBool(v), "1", "0"))
                                cell.DataType = X.CellValues.Boolean
                            Else
                                cell.DataType = X.CellValues.InlineString
                                cell.InlineString = New X.InlineString(New X.Text(TextOf(v)) With {.Space = SpaceProcessingModeValues.Preserve})
                            End If
                        End If
                        Dim ole As Integer
                        If ws.Colors.TryGetValue(k, ole) Then cell.StyleIndex = CUInt(colors.IndexOf(ole) + 1)
                        row.Append(cell)
                    Next
                    wsPart.Worksheet = New X.Worksheet(data)
                    sheets.Append(New X.Sheet() With {.Id = wbPart.GetIdOfPart(wsPart), .SheetId = id, .Name = ws.Name})
                    id += 1UI
                Next
                wbPart.Workbook.Save()
            End Using
        End Sub

        Private Function RgbHex(ole As Integer) As String
            Dim r As Integer = ole And &HFF, g As Integer = (ole >> 8) And &HFF, b As Integer = (ole >> 16) And &HFF
            Return r.ToString("X2") & g.ToString("X2") & b.ToString("X2")
        End Function

        Private Function OleOfHex(hex As String) As Integer
            Dim h As String = If(hex.Length = 8, hex.Substring(2), hex.TrimStart("#"c))
            Dim rgb As Integer = Convert.ToInt32(h, 16)
            Return ((rgb >> 16) And &HFF) Or (rgb And &HFF00) Or ((rgb And &HFF) << 16)
        End Function

        Private Sub ReadXlsx(filename As String, wb As Workbook)
            Using doc As SpreadsheetDocument = SpreadsheetDocument.Open(filename, False)
                Dim wbPart As WorkbookPart = doc.WorkbookPart
                Dim sharedStrings As List(Of String) = New List(Of String)
                If wbPart.SharedStringTablePart IsNot Nothing Then
                    For Each si As X.SharedStringItem In wbPart.SharedStringTablePart.SharedStringTable.Elements(Of X.SharedStringItem)()
                        sharedStrings.Add(si.InnerText)
                    Next
                End If
                Dim styleColors As New Dictionary(Of UInteger, Integer)
                If wbPart.WorkbookStylesPart IsNot Nothing AndAlso wbPart.WorkbookStylesPart.Stylesheet.CellFormats IsNot Nothing Then
                    Dim fillList As List(Of X.Fill) = wbPart.WorkbookStylesPart.Stylesheet.Fills.Elements(Of X.Fill)().ToList()
                    Dim i As UInteger = 0
                    For Each cf As X.CellFormat In wbPart.WorkbookStylesPart.Stylesheet.CellFormats.Elements(Of X.CellFormat)()
                        If cf.FillId IsNot Nothing AndAlso cf.FillId.Value < fillList.Count Then
                            Dim fg = fillList(CInt(cf.FillId.Value)).PatternFill?.ForegroundColor
                            If fg IsNot Nothing AndAlso fg.Rgb IsNot Nothing Then styleColors(i) = OleOfHex(fg.Rgb.Value)
                        End If
                        i += 1UI
                    Next
                End If
                For Each sh As X.Sheet In wbPart.Workbook.Sheets.Elements(Of X.Sheet)()
                    Dim ws As Worksheet = wb.Worksheets.AddSheet(sh.Name, wb.Worksheets.Items.Count)
                    Dim wsPart As WorksheetPart = DirectCast(wbPart.GetPartById(sh.Id), WorksheetPart)
                    ' Only each cell's stored value and fill colour are read here. Formulas,
                    ' number formats, fonts, borders and column widths are dropped, unlike Excel,
                    ' which keeps them when it opens the file.
                    For Each cell As X.Cell In wsPart.Worksheet.Descendants(Of X.Cell)()
                        Dim r, c As Integer
                        ParseRef(cell.CellReference.Value, r, c)
                        Dim k As Long = Worksheet.Key(r, c)
                        Dim t As X.CellValues = If(cell.DataType Is Nothing, X.CellValues.Number, cell.DataType.Value)
                        Dim raw As String = cell.CellValue?.Text
                        If t = X.CellValues.InlineString Then
                            ws.Values(k) = cell.InlineString.InnerText
                        ElseIf raw Is Nothing Then
                        ElseIf t = X.CellValues.SharedString Then
                            ws.Values(k) = sharedStrings(Integer.Parse(raw))
                        ElseIf t = X.CellValues.Boolean Then
                            ws.Values(k) = raw = "1"
                        ElseIf t = X.CellValues.Number Then
                            ws.Values(k) = Double.Parse(raw, CultureInfo.InvariantCulture)
                        Else
                            ' Cells typed as dates ("d") or errors ("e") are kept here as their
                            ' raw text. Excel instead reads them as date and error values.
                            ws.Values(k) = raw
                        End If
                        If cell.StyleIndex IsNot Nothing AndAlso styleColors.ContainsKey(cell.StyleIndex.Value) Then ws.Colors(k) = styleColors(cell.StyleIndex.Value)
                    Next
                Next
            End Using
        End Sub

        ' ---- XML spreadsheet (.xls) ----

        Private Sub WriteXmlSpreadsheet(filename As String, wb As Workbook)
            Dim colors As List(Of Integer) = wb.Worksheets.Items.SelectMany(Function(s) s.Colors.Values).Distinct().ToList()
            Dim styles As New XElement(ss + "Styles", New XElement(ss + "Style", New XAttribute(ss + "ID", "Default")))
            For Each ole As Integer In colors
                styles.Add(New XElement(ss + "Style", New XAttribute(ss + "ID", "c" & RgbHex(ole)),
                           New XElement(ss + "Interior", New XAttribute(ss + "Color", "#" & RgbHex(ole)), New XAttribute(ss + "Pattern", "Solid"))))
            Next
            Dim root As New XElement(ss + "Workbook", New XAttribute("xmlns", ss.NamespaceName), New XAttribute(XNamespace.Xmlns + "ss", ss.NamespaceName), styles)
            For Each ws As Worksheet In wb.Worksheets.Items
                Dim table As New XElement(ss + "Table")
                Dim keys As List(Of Long) = ws.Values.Keys.Union(ws.Colors.Keys).OrderBy(Function(k) k).ToList()
                Dim rowEl As XElement = Nothing
                Dim curRow As Integer = -1
                For Each k As Long In keys
                    Dim r As Integer = RowOf(k), c As Integer = ColOf(k)
                    If r <> curRow Then
                        rowEl = New XElement(ss + "Row", New XAttribute(ss + "Index", r))
                        table.Add(rowEl)
                        curRow = r
                    End If
                    Dim cell As New XElement(ss + "Cell", New XAttribute(ss + "Index", c))
                    Dim ole As Integer
                    If ws.Colors.TryGetValue(k, ole) Then cell.Add(New XAttribute(ss + "StyleID", "c" & RgbHex(ole)))
                    Dim v As Object = Nothing
                    If ws.Values.TryGetValue(k, v) Then
                        If IsNumber(v) Then
                            cell.Add(New XElement(ss + "Data", New XAttribute(ss + "Type", "Number"), Convert.ToDouble(v).ToString("R", CultureInfo.InvariantCulture)))
                        ElseIf TypeOf v Is Boolean Then
                            cell.Add(New XElement(ss + "Data", New XAttribute(ss + "Type", "Boolean"), If(CBool(v), "1", "0")))
                        Else
                            cell.Add(New XElement(ss + "Data", New XAttribute(ss + "Type", "String"), TextOf(v)))
                        End If
                    End If
                    rowEl.Add(cell)
                Next
                root.Add(New XElement(ss + "Worksheet", New XAttribute(ss + "Name", ws.Name), table))
            Next
            Dim xdoc As New XDocument(New XDeclaration("1.0", "utf-8", Nothing),
                                      New XProcessingInstruction("mso-application", "progid=""Excel.Sheet"""), root)
            ' elements in the default namespace (<Row>), attributes with ss: (ss:Index), as Excel writes them
            Dim sw As New Utf8StringWriter()
            xdoc.Save(sw)
            File.WriteAllText(filename, sw.ToString().Replace("<ss:", "<").Replace("</ss:", "</"), New UTF8Encoding(False))
        End Sub

        Private Sub ReadXmlSpreadsheet(text As String, wb As Workbook)
            Dim root As XElement = XDocument.Parse(text).Root
            Dim styleColors As New Dictionary(Of String, Integer)
            For Each st As XElement In root.Descendants(ss + "Style")
                Dim interior As XElement = st.Element(ss + "Interior")
                If interior IsNot Nothing AndAlso interior.Attribute(ss + "Color") IsNot Nothing Then
                    styleColors(CStr(st.Attribute(ss + "ID"))) = OleOfHex(CStr(interior.Attribute(ss + "Color")))
                End If
            Next
            For Each wsEl As XElement In root.Elements(ss + "Worksheet")
                Dim ws As Worksheet = wb.Worksheets.AddSheet(CStr(wsEl.Attribute(ss + "Name")), wb.Worksheets.Items.Count)
                Dim r As Integer = 0
                For Each rowEl As XElement In wsEl.Descendants(ss + "Row")
                    r = If(rowEl.Attribute(ss + "Index") IsNot Nothing, CInt(rowEl.Attribute(ss + "Index").Value), r + 1)
                    Dim c As Integer = 0
                    For Each cellEl As XElement In rowEl.Elements(ss + "Cell")
                        c = If(cellEl.Attribute(ss + "Index") IsNot Nothing, CInt(cellEl.Attribute(ss + "Index").Value), c + 1)
                        Dim k As Long = Worksheet.Key(r, c)
                        Dim data As XElement = cellEl.Element(ss + "Data")
                        If data IsNot Nothing Then
                            Select Case CStr(data.Attribute(ss + "Type"))
                                Case "Number" : ws.Values(k) = Double.Parse(data.Value, CultureInfo.InvariantCulture)
                                Case "Boolean" : ws.Values(k) = data.Value = "1"
                                Case Else : ws.Values(k) = data.Value
                            End Select
                        End If
                        Dim sid As XAttribute = cellEl.Attribute(ss + "StyleID")
                        If sid IsNot Nothing AndAlso styleColors.ContainsKey(sid.Value) Then ws.Colors(k) = styleColors(sid.Value)
                    Next
                Next
            Next
        End Sub

        ' ---- text ----

        Private Sub ReadText(text As String, wb As Workbook)
            ' The single sheet is always named "Blad1". Excel names the sheet of an opened text
            ' file after the file's name.
            Dim ws As Worksheet = wb.Worksheets.AddSheet("Blad1", 0)
            ' Lines are split on line feeds before quotes are read. A quoted cell that holds a
            ' line break therefore spreads over two rows here, whereas Excel keeps it in one cell.
            Dim lines As String() = text.Replace(vbCrLf, vbLf).Split(ControlChars.Lf)
            Dim sep As Char = If(text.Contains(vbTab), ControlChars.Tab, If(text.Contains(";"), ";"c, ","c))
            For r As Integer = 1 To lines.Length
                If lines(r - 1) = "" Then Continue For
                Dim cells As List(Of String) = SplitLine(lines(r - 1), sep)
                For c As Integer = 1 To cells.Count
                    If cells(c - 1) = "" Then Continue For
                    Dim d As Double
                    ' Only numbers are converted. Text that looks like a date or a Boolean stays a
                    ' string, while Excel turns recognised dates into date values when it opens a
                    ' text file.
                    If Double.TryParse(cells(c - 1), NumberStyles.Float, CultureInfo.CurrentCulture, d) Then
                        ws.Values(Worksheet.Key(r, c)) = d
                    Else
                        ws.Values(Worksheet.Key(r, c)) = cells(c - 1)
                    End If
                Next
            Next
        End Sub

        Private Function SplitLine(line As String, sep As Char) As List(Of String)
            Dim result As New List(Of String)
            Dim sb As New StringBuilder()
            Dim quoted As Boolean = False
            Dim i As Integer = 0
            While i < line.Length
                Dim ch As Char = line(i)
                If quoted Then
                    If ch = """"c AndAlso i + 1 < line.Length AndAlso line(i + 1) = """"c Then
                        sb.Append(""""c) : i += 1
                    ElseIf ch = """"c Then
                        quoted = False
                    Else
                        sb.Append(ch)
                    End If
                ElseIf ch = """"c Then
                    quoted = True
                ElseIf ch = sep Then
                    result.Add(sb.ToString()) : sb.Clear()
                Else
                    sb.Append(ch)
                End If
                i += 1
            End While
            result.Add(sb.ToString())
            Return result
        End Function

        Friend Sub Read(filename As String, wb As Workbook)
            filename = PlainPrint.LocalPath(filename)
            If Not File.Exists(filename) Then
                Throw New System.Runtime.InteropServices.COMException("'" & filename & "' could not be found.", &H800A03EC)
            End If
            Dim bytes As Byte() = File.ReadAllBytes(filename)
            If PlainPrint.IsZip(bytes) Then
                ReadXlsx(filename, wb)
            ElseIf PlainPrint.IsOleCompound(bytes) Then
                ' Excel opens a binary (BIFF) workbook, but this stub throws on one instead of
                ' reading it.
                Throw New System.Runtime.InteropServices.COMException("'" & filename & "' is a binary Excel workbook, which the Excel stand-in can't read; save it as .xlsx or as an XML spreadsheet.", &H800A03EC)
            Else
                Dim text As String = PlainPrint.DecodeText(bytes)
                If text.TrimStart().StartsWith("<") AndAlso text.Contains(ss.NamespaceName) Then
                    ReadXmlSpreadsheet(text, wb)
                Else
                    ReadText(text, wb)
                End If
            End If
        End Sub

        Private Class Utf8StringWriter
            Inherits StringWriter
            Public Overrides ReadOnly Property Encoding As Encoding
                Get
                    Return New UTF8Encoding(False)
                End Get
            End Property
        End Class

    End Module

End Namespace
