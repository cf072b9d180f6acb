' Stand-in for Microsoft Excel as the project drives it through Microsoft.Office.Interop.Excel and
' CreateObject("Excel.Application"). There is no Excel here: workbooks live in memory, SaveAs writes
' their cells to a file (see ExcelFiles.vb), Workbooks.Open reads such a file back, PrintOutEx
' prints the sheet's cells through the stand-ins' print path (PlainPrint.vb). Only the members the
' project calls.
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports StandIns.Office

Namespace Microsoft.Office.Interop.Excel

    ''' <summary>What the callers declare as Excel._Application.</summary>
    Public Interface _Application
        ReadOnly Property Workbooks As Workbooks
        Sub Quit()
    End Interface

    ''' <summary>Excel itself. Mono's CreateObject("Excel.Application") finds it by its ProgId.</summary>
    <ProgId("Excel.Application")>
    Public Class Application
        Implements _Application

        Private ReadOnly _workbooks As Workbooks

        Public Sub New()
            _workbooks = New Workbooks(Me)
        End Sub

        ''' <summary>Whether Excel asks before it closes or overwrites; no dialog is shown here.</summary>
        Public Property DisplayAlerts As Boolean = True

        Public ReadOnly Property Workbooks As Workbooks Implements _Application.Workbooks
            Get
                Return _workbooks
            End Get
        End Property

        ''' <summary>Closes every open workbook unsaved, as Excel does when told not to ask.</summary>
        Public Sub Quit() Implements _Application.Quit
            For Each wb As Workbook In New List(Of Workbook)(_workbooks.Items)
                wb.Close(False)
            Next
        End Sub
    End Class

    ''' <summary>The file format SaveAs is given; this stand-in writes by the file's extension.</summary>
    Public Enum XlFileFormat
        xlExcel8 = 56
    End Enum

    ''' <summary>The class name the callers also use for New.</summary>
    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Workbooks
        Friend ReadOnly Items As New List(Of Workbook)
        Friend ReadOnly Owner As Application

        Friend Sub New(app As Application)
            Owner = app
        End Sub

        ''' <summary>A new workbook with one empty sheet.</summary>
        Public Function Add(Optional Template As Object = Nothing) As Workbook
            Dim wb As New Workbook(Me)
            wb.Worksheets.AddSheet("Blad1", 0)
            Items.Add(wb)
            Return wb
        End Function

        ''' <summary>Reads a workbook from a file written by SaveAs (.xlsx, XML spreadsheet, .csv/text).</summary>
        Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing) As Workbook
            Dim wb As New Workbook(Me)
            ExcelFiles.Read(Filename, wb)
            wb.FullName = Filename
            Items.Add(wb)
            Return wb
        End Function

    End Class

    Public Class Workbook
        Private ReadOnly _owner As Workbooks
        Private ReadOnly _sheets As Sheets

        Friend Sub New(owner As Workbooks)
            _owner = owner
            _sheets = New Sheets(Me)
        End Sub

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return _sheets
            End Get
        End Property

        ''' <summary>The file the workbook was opened from or last saved as ("" for a new one).</summary>
        Friend Property FullName As String = ""

        Friend Sub SaveAs(Filename As Object)
            ExcelFiles.Write(CStr(Filename), Me, Nothing)
            FullName = CStr(Filename)
        End Sub

        ''' <summary>Closes the workbook; SaveChanges True writes it to its file first.</summary>
        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional Filename As Object = Nothing)
            If SaveChanges IsNot Nothing AndAlso Not TypeOf SaveChanges Is System.Reflection.Missing AndAlso CBool(SaveChanges) Then
                Dim target As String = If(Filename IsNot Nothing AndAlso Not TypeOf Filename Is System.Reflection.Missing, CStr(Filename), FullName)
                If target <> "" Then SaveAs(target)
            End If
            _owner.Items.Remove(Me)
        End Sub
    End Class

    Public Class Sheets
        Friend ReadOnly Items As New List(Of Worksheet)
        Friend ReadOnly Owner As Workbook

        Friend Sub New(wb As Workbook)
            Owner = wb
        End Sub

        Friend Function AddSheet(name As String, position As Integer) As Worksheet
            Dim ws As New Worksheet(Owner, name)
            Items.Insert(position, ws)
            Return ws
        End Function

        ''' <summary>A new sheet before the first one, as Excel puts it when no place is given.</summary>
        Public Function Add(Optional Before As Object = Nothing, Optional After As Object = Nothing, Optional Count As Object = Nothing, Optional Type As Object = Nothing) As Worksheet
            Dim n As Integer = Items.Count + 1
            While Items.Exists(Function(s) s.Name = "Blad" & n)
                n += 1
            End While
            Return AddSheet("Blad" & n, 0)
        End Function

        ''' <summary>A sheet by number (from 1) or by name.</summary>
        Default Public ReadOnly Property Item(Index As Object) As Worksheet
            Get
                If TypeOf Index Is String Then
                    Dim ws As Worksheet = Items.Find(Function(s) String.Equals(s.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If ws Is Nothing Then Throw New COMException("Sheet '" & CStr(Index) & "' not found.", &H8002000B)
                    Return ws
                End If
                Dim i As Integer = CInt(Index)
                If i < 1 OrElse i > Items.Count Then Throw New COMException("Invalid index.", &H8002000B)
                Return Items(i - 1)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Friend ReadOnly Values As New Dictionary(Of Long, Object)
        Friend ReadOnly Colors As New Dictionary(Of Long, Integer)
        Private ReadOnly _book As Workbook

        Friend Sub New(book As Workbook, name As String)
            _book = book
            Me.Name = name
        End Sub

        Friend Property Name As String

        Friend Shared Function Key(row As Integer, col As Integer) As Long
            Return CLng(row) * 100000L + col
        End Function

        ''' <summary>A cell or block by A1 reference ("B7", "A6:AP7") or by its two corners.</summary>
        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                Dim r1, c1, r2, c2 As Integer
                Dim a As String = CStr(Cell1)
                If a.Contains(":") Then
                    Dim parts As String() = a.Split(":"c)
                    ExcelFiles.ParseRef(parts(0), r1, c1)
                    ExcelFiles.ParseRef(parts(1), r2, c2)
                Else
                    ExcelFiles.ParseRef(a, r1, c1)
                    r2 = r1 : c2 = c1
                End If
                If Cell2 IsNot Nothing AndAlso Not TypeOf Cell2 Is System.Reflection.Missing Then
                    If TypeOf Cell2 Is Range Then
                        Dim o As Range = DirectCast(Cell2, Range)
                        r2 = o.LastRow : c2 = o.LastColumn
                    Else
                        ExcelFiles.ParseRef(CStr(Cell2), r2, c2)
                    End If
                End If
                Return New Range(Me, Math.Min(r1, r2), Math.Min(c1, c2), Math.Max(r1, r2), Math.Max(c1, c2))
            End Get
        End Property

        ''' <summary>All cells; Cells(row, column) is one of them.</summary>
        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, 1048576, 16384)
            End Get
        End Property

        ''' <summary>Saves the workbook of this sheet (a .csv takes this sheet only).</summary>
        Public Sub SaveAs(Filename As String, Optional FileFormat As Object = Nothing)
            ExcelFiles.Write(Filename, _book, Me)
            _book.FullName = Filename
        End Sub

        ''' <summary>Prints the sheet's cells (pages From..To) through the stand-ins' print path.</summary>
        Public Function PrintOutEx(Optional From As Object = Nothing, Optional [To] As Object = Nothing, Optional Copies As Object = Nothing, Optional Preview As Object = Nothing, Optional ActivePrinter As Object = Nothing, Optional PrintToFile As Object = Nothing, Optional Collate As Object = Nothing, Optional PrToFileName As Object = Nothing, Optional IgnorePrintAreas As Object = Nothing) As Object
            Dim f As Integer = If(From Is Nothing OrElse TypeOf From Is System.Reflection.Missing, 0, CInt(From))
            Dim t As Integer = If([To] Is Nothing OrElse TypeOf [To] Is System.Reflection.Missing, 0, CInt([To]))
            Dim printer As String = If(ActivePrinter Is Nothing OrElse TypeOf ActivePrinter Is System.Reflection.Missing, Nothing, CStr(ActivePrinter))
            Dim title As String = If(_book.FullName <> "", PlainPrint.BaseName(_book.FullName), Name)
            Dim n As Integer = If(Copies Is Nothing OrElse TypeOf Copies Is System.Reflection.Missing, 1, CInt(Copies))
            For i As Integer = 1 To Math.Max(1, n)
                PlainPrint.PrintText(title, ExcelFiles.SheetText(Me), f, t, printer)
            Next
            Return True
        End Function
    End Class

    Public Class Range
        Private ReadOnly _sheet As Worksheet
        Friend ReadOnly FirstRow, FirstColumn, LastRow, LastColumn As Integer

        Friend Sub New(sheet As Worksheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
            _sheet = sheet
            FirstRow = r1 : FirstColumn = c1 : LastRow = r2 : LastColumn = c2
        End Sub

        ''' <summary>The value of the first cell; setting it fills every cell of the range.</summary>
        Public Property Value2 As Object
            Get
                Dim v As Object = Nothing
                If _sheet.Values.TryGetValue(Worksheet.Key(FirstRow, FirstColumn), v) Then Return v
                Return Nothing
            End Get
            Set(value As Object)
                For r As Integer = FirstRow To LastRow
                    For c As Integer = FirstColumn To LastColumn
                        Dim k As Long = Worksheet.Key(r, c)
                        If value Is Nothing OrElse (TypeOf value Is String AndAlso CStr(value) = "") OrElse TypeOf value Is DBNull Then
                            _sheet.Values.Remove(k)
                        Else
                            _sheet.Values(k) = value
                        End If
                    Next
                Next
            End Set
        End Property

        ''' <summary>Cell (row, column) counted from this range's top-left corner; setting it sets the cell's value.</summary>
        Default Public Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
            Get
                Return CellAt(RowIndex, ColumnIndex)
            End Get
            Set(value As Object)
                CellAt(RowIndex, ColumnIndex).Value2 = value
            End Set
        End Property

        Private Function CellAt(RowIndex As Object, ColumnIndex As Object) As Range
            Dim r As Integer = FirstRow + CInt(RowIndex) - 1
            Dim c As Integer
            If ColumnIndex Is Nothing OrElse TypeOf ColumnIndex Is System.Reflection.Missing Then
                c = FirstColumn
            ElseIf TypeOf ColumnIndex Is String AndAlso Not IsNumeric(ColumnIndex) Then
                Dim dummy As Integer
                ExcelFiles.ParseRef(CStr(ColumnIndex) & "1", dummy, c)
            Else
                c = FirstColumn + CInt(ColumnIndex) - 1
            End If
            Return New Range(_sheet, r, c, r, c)
        End Function

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        Friend ReadOnly Property Sheet As Worksheet
            Get
                Return _sheet
            End Get
        End Property
    End Class

    ''' <summary>The fill of a range; Color is an OLE colour (0x00BBGGRR).</summary>
    Public Class Interior
        Private ReadOnly _range As Range

        Friend Sub New(range As Range)
            _range = range
        End Sub

        Public Property Color As Object
            Get
                Dim v As Integer
                If _range.Sheet.Colors.TryGetValue(Worksheet.Key(_range.FirstRow, _range.FirstColumn), v) Then Return CDbl(v)
                Return CDbl(&HFFFFFF)
            End Get
            Set(value As Object)
                Dim ole As Integer = CInt(value)
                For r As Integer = _range.FirstRow To _range.LastRow
                    For c As Integer = _range.FirstColumn To _range.LastColumn
                        _range.Sheet.Colors(Worksheet.Key(r, c)) = ole
                    Next
                Next
            End Set
        End Property
    End Class

End Namespace
