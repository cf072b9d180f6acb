' Stand-in for GrapeCity ActiveReports (section reports): the report and its run.
' Run() really runs the report: ReportStart, DataInitialize, FetchData per record, bound controls filled from their
' DataField, group headers/footers on a change of their field, each section's Format/BeforePrint/AfterPrint as it is
' laid out, sub-reports run per parent record, pages made (page header/footer, NewPage, multi-column detail), ReportEnd.
Imports System.ComponentModel
Imports System.Drawing
Imports GrapeCity.ActiveReports.Document.Section
Imports GrapeCity.ActiveReports.SectionReportModel

Namespace GrapeCity.ActiveReports
    ''' <summary>A field of the report: bound from the data source's columns, or added by the code (DataInitialize) and set in FetchData.</summary>
    Public Class Field
        Public Property Name As String
        Public Property Value As Object
        Public Sub New(name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class FieldCollection
        Inherits System.Collections.ObjectModel.Collection(Of Field)

        Public Overloads Function Add(name As String) As Field
            Dim f = Find(name)
            If f Is Nothing Then
                f = New Field(name)
                MyBase.Add(f)
            End If
            Return f
        End Function

        ''' <summary>The field of that name (made when it isn't there yet, so code may set it before adding it).</summary>
        Default Public Overloads ReadOnly Property Item(name As String) As Field
            Get
                Return Add(name)
            End Get
        End Property

        Public Function Contains(name As String) As Boolean
            Return Find(name) IsNot Nothing
        End Function

        Friend Function Find(name As String) As Field
            If name Is Nothing Then Return Nothing
            ' A DataField such as "=[Price]" or "=Price" comes down to the name Price here, and
            ' this stub evaluates no expression. So "=Price * Qty" is looked up as a field with
            ' that whole name, matches nothing, and leaves the control unbound. ActiveReports
            ' itself computes a DataField expression that begins with "=".
            Dim n = name.Trim().TrimStart("="c).Trim("["c, "]"c)
            For Each f In Me
                If String.Equals(f.Name, n, StringComparison.OrdinalIgnoreCase) Then Return f
            Next
            Return Nothing
        End Function

        Friend Function Snapshot() As FieldCollection
            Dim c As New FieldCollection()
            For Each f In Me
                c.Add(New Field(f.Name) With {.Value = f.Value})
            Next
            Return c
        End Function
    End Class

    Public Class SectionReport
        Inherits Component
        Implements ISupportInitialize

        Public Class FetchEventArgs
            Inherits EventArgs
            Public Property EOF As Boolean
        End Class

        Public Event ReportStart As EventHandler
        Public Event ReportEnd As EventHandler
        Public Event DataInitialize As EventHandler
        Public Event FetchData(sender As Object, eArgs As FetchEventArgs)
        Public Event NoData As EventHandler
        Public Event PageStart As EventHandler
        Public Event PageEnd As EventHandler

        Private _document As New Global.GrapeCity.ActiveReports.Document.SectionDocument()

        Public ReadOnly Property Sections As New SectionCollection()
        Public ReadOnly Property PageSettings As New Global.GrapeCity.ActiveReports.Document.Section.PageSettings()
        Public ReadOnly Property StyleSheet As New StyleSheet()
        Public ReadOnly Property Fields As New FieldCollection()
        Public Property PrintWidth As Single = 6.5!
        Public Property DataSource As Object
        Public Property DataMember As String = ""
        Public Property MasterReport As Boolean = True
        Public Property Name As String = ""
        Public ReadOnly Property PageNumber As Integer
            Get
                Return _pageNumber
            End Get
        End Property

        Public ReadOnly Property Document As Global.GrapeCity.ActiveReports.Document.SectionDocument
            Get
                Return _document
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Sub Run()
            Run(False)
        End Sub

        ''' <summary>Runs the report; its pages are in Document.Pages afterwards.</summary>
        Public Sub Run(syncDocument As Boolean)
            Dim printerName = _document.Printer.PrinterName
            _document = New Global.GrapeCity.ActiveReports.Document.SectionDocument()
            _document.Printer.PrinterName = printerName
            _document.Name = Me.GetType().Name
            _subMode = False
            Execute()
        End Sub

        ''' <summary>Runs the report as a sub-report: its sections one after the other in one block of the given width.</summary>
        Friend Function RunAsSubReport(width As Single) As LaidBlock
            _subMode = True
            _subBlock = New LaidBlock()
            Dim saveWidth = PrintWidth
            If PrintWidth <= 0 OrElse PrintWidth > width AndAlso width > 0 Then PrintWidth = width
            Try
                Execute()
            Finally
                PrintWidth = saveWidth
                _subMode = False
            End Try
            _subBlock.Height = _y
            Return _subBlock
        End Function

#Region "The run"
        Private _subMode As Boolean
        Private _subBlock As LaidBlock
        Private _page As Page
        Private _pageNumber As Integer
        Private _y As Single
        Private _bodyStartY As Single
        Private _breakPending As Boolean
        Private _ctx As RenderContext
        Private _size As SizeF
        ' multi-column detail
        Private _col As Integer
        Private _rowTop As Single
        Private _rowHeight As Single
        Private _colTop As Single

        Private Sub Execute()
            _pageNumber = 0
            _page = Nothing
            _y = 0
            _breakPending = False
            _col = 0 : _rowHeight = 0
            _size = PageSettings.PageSize()
            Dim normal As New TextStyle()
            normal.Apply(StyleSheet.ResolvedCss("Normal"))
            _ctx = New RenderContext With {.NormalStyle = normal, .Width = PrintWidth}

            Dim reportHeader = Sections.OfType(Of ReportHeader)().FirstOrDefault()
            Dim reportFooter = Sections.OfType(Of ReportFooter)().FirstOrDefault()
            Dim detail = Sections.OfType(Of Detail)().FirstOrDefault()
            Dim headers = Sections.OfType(Of GroupHeader)().ToList()
            Dim footers = Sections.OfType(Of GroupFooter)().ToList()
            footers.Reverse() ' the footer nearest the detail closes the innermost group

            RaiseEvent ReportStart(Me, EventArgs.Empty)
            Dim cursor = RowCursor.Create(DataSource, DataMember)
            If cursor IsNot Nothing Then
                For Each n In cursor.FieldNames()
                    Fields.Add(n)
                Next
            End If
            RaiseEvent DataInitialize(Me, EventArgs.Empty)

            Dim first = True
            Dim prevKeys As Object() = Nothing
            Dim prevFields As FieldCollection = Nothing
            Do
                Dim e As New FetchEventArgs()
                If cursor IsNot Nothing Then
                    Dim hasRow = cursor.MoveNext()
                    If hasRow Then cursor.Fill(Fields)
                    e.EOF = Not hasRow
                    RaiseEvent FetchData(Me, e)
                    If Not hasRow Then e.EOF = True
                Else
                    ' Without a data source the first record is there; later ones only while FetchData sets EOF = False.
                    e.EOF = Not first
                    RaiseEvent FetchData(Me, e)
                End If
                If e.EOF Then Exit Do

                Dim keys = headers.Select(Function(h) KeyOf(h.DataField)).ToArray()
                If first Then
                    BeginReport(reportHeader)
                    For i = 0 To headers.Count - 1
                        PlaceSection(headers(i), Fields)
                    Next
                Else
                    Dim changed = headers.Count
                    For i = 0 To headers.Count - 1
                        If Not String.IsNullOrEmpty(headers(i).DataField) AndAlso Not Object.Equals(keys(i), prevKeys(i)) Then
                            changed = i
                            Exit For
                        End If
                    Next
                    If changed < headers.Count Then
                        For i = headers.Count - 1 To changed Step -1
                            If i < footers.Count Then PlaceSection(footers(i), prevFields)
                        Next
                        For i = changed To headers.Count - 1
                            PlaceSection(headers(i), Fields)
                        Next
                    End If
                End If
                PlaceSection(detail, Fields)
                prevKeys = keys
                prevFields = Fields.Snapshot()
                first = False
            Loop

            If first Then
                RaiseEvent NoData(Me, EventArgs.Empty)
                BeginReport(reportHeader)
            Else
                For i = headers.Count - 1 To 0 Step -1
                    If i < footers.Count Then PlaceSection(footers(i), prevFields)
                Next
            End If
            ' footers without a matching header
            For i = headers.Count To footers.Count - 1
                PlaceSection(footers(i), If(prevFields, Fields))
            Next
            PlaceSection(reportFooter, If(prevFields, Fields))
            FlushColumns()
            If Not _subMode Then EndPage()
            RaiseEvent ReportEnd(Me, EventArgs.Empty)
        End Sub

        Private Function KeyOf(field As String) As Object
            If String.IsNullOrEmpty(field) Then Return Nothing
            Dim f = Fields.Find(field)
            If f Is Nothing OrElse f.Value Is Nothing OrElse IsDBNull(f.Value) Then Return Nothing
            Return Convert.ToString(f.Value, Globalization.CultureInfo.InvariantCulture)
        End Function

        Private ReadOnly Property PageHeaderSection As PageHeader
            Get
                Return Sections.OfType(Of PageHeader)().FirstOrDefault()
            End Get
        End Property

        Private ReadOnly Property PageFooterSection As PageFooter
            Get
                Return Sections.OfType(Of PageFooter)().FirstOrDefault()
            End Get
        End Property

        Private ReadOnly Property BodyBottom As Single
            Get
                Dim pf = PageFooterSection
                Dim fh = If(pf IsNot Nothing AndAlso pf.Visible, pf.Height, 0)
                Return _size.Height - PageSettings.Margins.Bottom - fh
            End Get
        End Property

        ''' <summary>The first page: the report header on top (with the first record's fields), then the page header;
        ''' a report header with NewPage After/BeforeAfter stands on a page of its own.</summary>
        Private Sub BeginReport(reportHeader As ReportHeader)
            If _subMode Then
                PlaceSection(reportHeader, Fields)
                Return
            End If
            Dim b = If(reportHeader IsNot Nothing, reportHeader.Layout(_ctx, Fields), Nothing)
            If b Is Nothing Then
                StartPage()
                Return
            End If
            Dim coverOnly = reportHeader.NewPage = NewPage.After OrElse reportHeader.NewPage = NewPage.BeforeAfter
            StartPage(b, coverOnly)
            If coverOnly Then BreakPage()
        End Sub

        Private Sub StartPage(Optional reportHeaderBlock As LaidBlock = Nothing, Optional skipPageHeader As Boolean = False)
            _pageNumber += 1
            _page = New Page(_size.Width, _size.Height) With {.PageNumber = _pageNumber}
            _document.Pages.Add(_page)
            RaiseEvent PageStart(Me, EventArgs.Empty)
            _y = PageSettings.Margins.Top
            If reportHeaderBlock IsNot Nothing Then
                reportHeaderBlock.Section.RaiseBeforePrint()
                PutOnPage(reportHeaderBlock, PageSettings.Margins.Left, _y)
                _y += reportHeaderBlock.Height
                reportHeaderBlock.Section.RaiseAfterPrint()
            End If
            Dim ph = If(skipPageHeader, Nothing, PageHeaderSection)
            If ph IsNot Nothing Then
                Dim b = ph.Layout(_ctx, Fields)
                If b IsNot Nothing Then
                    ph.RaiseBeforePrint()
                    PutOnPage(b, PageSettings.Margins.Left, _y)
                    _y += b.Height
                    ph.RaiseAfterPrint()
                End If
            End If
            _bodyStartY = _y
            _colTop = _y
            _rowTop = _y
            _col = 0 : _rowHeight = 0
        End Sub

        Private Sub EndPage()
            If _page Is Nothing Then Return
            Dim pf = PageFooterSection
            If pf IsNot Nothing Then
                Dim b = pf.Layout(_ctx, Fields)
                If b IsNot Nothing Then
                    pf.RaiseBeforePrint()
                    PutOnPage(b, PageSettings.Margins.Left, _size.Height - PageSettings.Margins.Bottom - b.Height)
                    pf.RaiseAfterPrint()
                End If
            End If
            RaiseEvent PageEnd(Me, EventArgs.Empty)
        End Sub

        Private Sub BreakPage()
            FlushColumns()
            If _subMode Then Return
            EndPage()
            StartPage()
        End Sub

        Private Sub PutOnPage(b As LaidBlock, x As Single, y As Single)
            Dim target = If(_subMode, _subBlock.Items, _page.Items)
            For Each it In b.Items
                target.Add(it.Moved(x, y))
            Next
        End Sub

        Private Function HasBody() As Boolean
            Return _y > _bodyStartY + 0.0001! OrElse _col > 0
        End Function

        Private Sub FlushColumns()
            If _col > 0 Then
                _y = Math.Max(_y, _rowTop + _rowHeight)
                _col = 0 : _rowHeight = 0
            End If
        End Sub

        ''' <summary>Lays a section out (Format) and places it on the page, breaking pages as needed.</summary>
        Private Sub PlaceSection(sec As Section, fields As FieldCollection)
            If sec Is Nothing Then Return
            Dim detail = TryCast(sec, Detail)
            Dim columns = If(detail IsNot Nothing, Math.Max(1, detail.ColumnCount), 1)
            Dim colWidth = If(columns > 1, (PrintWidth - detail.ColumnSpacing * (columns - 1)) / columns, PrintWidth)
            _ctx.Width = colWidth
            If columns = 1 Then FlushColumns()
            If _breakPending Then
                _breakPending = False
                BreakPage()
            End If
            Dim b = sec.Layout(_ctx, fields)
            If b Is Nothing Then Return
            If (sec.NewPage = NewPage.Before OrElse sec.NewPage = NewPage.BeforeAfter) AndAlso HasBody() Then BreakPage()
            sec.RaiseBeforePrint()
            If columns > 1 Then
                PlaceInColumns(b, detail, colWidth)
            Else
                PlaceBlock(b, PageSettings.Margins.Left)
            End If
            sec.RaiseAfterPrint()
            If sec.NewPage = NewPage.After OrElse sec.NewPage = NewPage.BeforeAfter Then _breakPending = True
        End Sub

        Private Sub PlaceBlock(b As LaidBlock, x As Single)
            If _subMode Then
                PutOnPage(b, 0, _y)
                _y += b.Height
                Return
            End If
            If _y + b.Height > BodyBottom + 0.0001! AndAlso HasBody() Then BreakPage()
            If _y + b.Height <= BodyBottom + 0.0001! Then
                PutOnPage(b, x, _y)
                _y += b.Height
                Return
            End If
            ' Taller than the room a page has: the items go on as many pages as they need.
            Dim offset As Single = 0
            Do
                Dim room = Math.Max(0.1!, BodyBottom - _y)
                For Each it In b.Items
                    If it.Y >= offset AndAlso (it.Y < offset + room OrElse (offset = 0 AndAlso it.Y = 0)) Then
                        _page.Items.Add(it.Moved(x, _y - offset))
                    End If
                Next
                offset += room
                If offset >= b.Height Then
                    _y += b.Height - (offset - room)
                    Exit Do
                End If
                BreakPage()
            Loop
        End Sub

        Private Sub PlaceInColumns(b As LaidBlock, detail As Detail, colWidth As Single)
            Dim n = Math.Max(1, detail.ColumnCount)
            If detail.ColumnDirection = ColumnDirection.AcrossDown Then
                If _col = 0 Then
                    _rowTop = _y
                    _rowHeight = 0
                    If Not _subMode AndAlso _rowTop + b.Height > BodyBottom + 0.0001! AndAlso HasBody() Then
                        BreakPage()
                        _rowTop = _y
                    End If
                End If
                Dim x = If(_subMode, 0, PageSettings.Margins.Left) + _col * (colWidth + detail.ColumnSpacing)
                PutOnPage(b, x, _rowTop)
                _rowHeight = Math.Max(_rowHeight, b.Height)
                _col += 1
                If _col >= n Then
                    _y = _rowTop + _rowHeight
                    _col = 0 : _rowHeight = 0
                End If
            Else
                ' down, then across: a column fills to the bottom of the page, then the next column starts at the top
                If Not _subMode AndAlso _y + b.Height > BodyBottom + 0.0001! AndAlso _y > _colTop + 0.0001! Then
                    If _col < n - 1 Then
                        _col += 1
                        _y = _colTop
                    Else
                        _col = 0
                        EndPage()
                        StartPage()
                    End If
                End If
                Dim x = If(_subMode, 0, PageSettings.Margins.Left) + _col * (colWidth + detail.ColumnSpacing)
                PutOnPage(b, x, _y)
                _y += b.Height
            End If
        End Sub
#End Region
    End Class

    ''' <summary>Reads the records of whatever the code gives as DataSource: DataSet/DataTable/DataView, an ADODB
    ''' Recordset (read by late binding: EOF, Fields, MoveNext), an IDataReader or a list of objects.</summary>
    Friend MustInherit Class RowCursor
        Public MustOverride Function FieldNames() As IEnumerable(Of String)
        Public MustOverride Function MoveNext() As Boolean
        Public MustOverride Sub Fill(fields As FieldCollection)

        Public Shared Function Create(source As Object, member As String) As RowCursor
            If source Is Nothing Then Return Nothing
            If TypeOf source Is DataSet Then
                Dim ds = CType(source, DataSet)
                Dim t As DataTable = Nothing
                If Not String.IsNullOrEmpty(member) AndAlso ds.Tables.Contains(member) Then t = ds.Tables(member)
                If t Is Nothing AndAlso ds.Tables.Count > 0 Then t = ds.Tables(0)
                If t Is Nothing Then Return Nothing
                Return New ViewCursor(t.DefaultView)
            End If
            If TypeOf source Is DataTable Then Return New ViewCursor(CType(source, DataTable).DefaultView)
            If TypeOf source Is DataView Then Return New ViewCursor(CType(source, DataView))
            If TypeOf source Is IDataReader Then Return New ReaderCursor(CType(source, IDataReader))
            If IsRecordset(source) Then Return New RecordsetCursor(source)
            If TypeOf source Is IEnumerable AndAlso Not TypeOf source Is String Then Return New ListCursor(CType(source, IEnumerable))
            Return New ListCursor(New Object() {source})
        End Function

        Private Shared Function IsRecordset(o As Object) As Boolean
            Dim t = o.GetType()
            Return t.GetProperty("EOF") IsNot Nothing AndAlso t.GetProperty("Fields") IsNot Nothing AndAlso t.GetMethod("MoveNext", Type.EmptyTypes) IsNot Nothing
        End Function
    End Class

    Friend Class ViewCursor
        Inherits RowCursor
        Private ReadOnly _view As DataView
        Private _i As Integer = -1
        Public Sub New(v As DataView)
            _view = v
        End Sub
        Public Overrides Function FieldNames() As IEnumerable(Of String)
            Return _view.Table.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName)
        End Function
        Public Overrides Function MoveNext() As Boolean
            _i += 1
            Return _i < _view.Count
        End Function
        Public Overrides Sub Fill(fields As FieldCollection)
            Dim row = _view(_i)
            For Each c As DataColumn In _view.Table.Columns
                fields(c.ColumnName).Value = row(c.ColumnName)
            Next
        End Sub
    End Class

    Friend Class ReaderCursor
        Inherits RowCursor
        Private ReadOnly _r As IDataReader
        Public Sub New(r As IDataReader)
            _r = r
        End Sub
        Public Overrides Function FieldNames() As IEnumerable(Of String)
            Return Enumerable.Range(0, _r.FieldCount).Select(Function(i) _r.GetName(i)).ToList()
        End Function
        Public Overrides Function MoveNext() As Boolean
            Return _r.Read()
        End Function
        Public Overrides Sub Fill(fields As FieldCollection)
            For i = 0 To _r.FieldCount - 1
                fields(_r.GetName(i)).Value = _r.GetValue(i)
            Next
        End Sub
    End Class

    ''' <summary>An ADODB Recordset, by late binding (so the stand-in needs no ADODB reference).</summary>
    Friend Class RecordsetCursor
        Inherits RowCursor
        Private ReadOnly _rs As Object
        Private _started As Boolean
        Public Sub New(rs As Object)
            _rs = rs
            Try
                If Not CBool(_rs.BOF) OrElse Not CBool(_rs.EOF) Then _rs.MoveFirst()
            Catch ex As Exception
                ' forward-only or no BOF: read from where it stands
            End Try
        End Sub
        Public Overrides Function FieldNames() As IEnumerable(Of String)
            Dim l As New List(Of String)
            For Each f As Object In CType(_rs.Fields, IEnumerable)
                l.Add(CStr(f.Name))
            Next
            Return l
        End Function
        Public Overrides Function MoveNext() As Boolean
            If _started Then
                If CBool(_rs.EOF) Then Return False
                _rs.MoveNext()
            End If
            _started = True
            Return Not CBool(_rs.EOF)
        End Function
        Public Overrides Sub Fill(fields As FieldCollection)
            For Each f As Object In CType(_rs.Fields, IEnumerable)
                fields(CStr(f.Name)).Value = f.Value
            Next
        End Sub
    End Class

    ''' <summary>A list of objects: each item is a record; its public properties and fields (or dictionary keys) are the fields.</summary>
    Friend Class ListCursor
        Inherits RowCursor
        Private ReadOnly _items As List(Of Object)
        Private _i As Integer = -1
        Public Sub New(e As IEnumerable)
            _items = e.Cast(Of Object)().ToList()
        End Sub
        Public Overrides Function FieldNames() As IEnumerable(Of String)
            If _items.Count = 0 Then Return New String() {}
            Return NamesOf(_items(0))
        End Function
        Private Shared Function NamesOf(o As Object) As IEnumerable(Of String)
            If o Is Nothing OrElse TypeOf o Is String OrElse o.GetType().IsPrimitive Then Return New String() {}
            If TypeOf o Is IDictionary Then Return CType(o, IDictionary).Keys.Cast(Of Object)().Select(Function(k) CStr(k)).ToList()
            If TypeOf o Is DataRowView Then o = CType(o, DataRowView).Row
            If TypeOf o Is DataRow Then Return CType(o, DataRow).Table.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName).ToList()
            Dim t = o.GetType()
            Return t.GetProperties(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).
                Where(Function(p) p.GetIndexParameters().Length = 0).Select(Function(p) p.Name).
                Concat(t.GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).Select(Function(f) f.Name)).ToList()
        End Function
        Public Overrides Function MoveNext() As Boolean
            _i += 1
            Return _i < _items.Count
        End Function
        Public Overrides Sub Fill(fields As FieldCollection)
            Dim o = _items(_i)
            If o Is Nothing OrElse TypeOf o Is String OrElse o.GetType().IsPrimitive Then Return
            If TypeOf o Is IDictionary Then
                For Each k In CType(o, IDictionary).Keys
                    fields(CStr(k)).Value = CType(o, IDictionary)(k)
                Next
                Return
            End If
            If TypeOf o Is DataRowView Then o = CType(o, DataRowView).Row
            If TypeOf o Is DataRow Then
                Dim r = CType(o, DataRow)
                For Each c As DataColumn In r.Table.Columns
                    fields(c.ColumnName).Value = r(c)
                Next
                Return
            End If
            Dim t = o.GetType()
            For Each p In t.GetProperties(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
                If p.GetIndexParameters().Length > 0 OrElse Not p.CanRead Then Continue For
                Try
                    fields(p.Name).Value = p.GetValue(o, Nothing)
                Catch ex As Reflection.TargetInvocationException
                End Try
            Next
            For Each f In t.GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
                fields(f.Name).Value = f.GetValue(o)
            Next
        End Sub
    End Class
End Namespace

Namespace DataDynamics.ActiveReports
    ''' <summary>The older DataDynamics name of a section report.</summary>
    Public Class ActiveReport3
        Inherits Global.GrapeCity.ActiveReports.SectionReport
    End Class
End Namespace
