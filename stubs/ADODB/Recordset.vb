' Stand-in for the ADODB COM library: Recordset, Fields and Field over SQLite. The rows are read
' when the recordset opens; one opened with an optimistic or pessimistic lock writes AddNew/Update/
' Delete back to its table by the row's SQLite rowid.
Imports System.Collections
Imports System.Collections.Generic
Imports Mono.Data.Sqlite

Namespace ADODB

    Public Class Recordset

        Private Const RowIdColumn As String = "__adodb_rowid__"

        Private _conn As Connection
        Private _open As Boolean
        Private _names As New List(Of String)
        Private _types As New List(Of String)
        Private _rows As New List(Of Object())
        Private _rowIds As New List(Of Long)
        Private _table As String
        Private _tableColumns As Dictionary(Of String, String)
        Private _pos As Integer
        Private _skipNextMove As Boolean
        Private _adding As Boolean
        Private _editing As Boolean
        Private _buffer As Object()
        Private _changed As Boolean()
        Private _fields As Fields

        ''' <summary>Opens the rows of an SQL text or a Command. A lock of 2 (pessimistic) or 3
        ''' (optimistic) makes the recordset updatable.</summary>
        Public Sub Open(Optional ByVal Source As Object = Nothing, Optional ByVal ActiveConnection As Object = Nothing, Optional ByVal CursorType As CursorTypeEnum = CType(-1, CursorTypeEnum), Optional ByVal LockType As LockTypeEnum = CType(-1, LockTypeEnum), Optional ByVal Options As Integer = -1)
            If _open Then Throw New InvalidOperationException("Operation is not allowed when the object is open.")
            Dim cn As Connection = TryCast(ActiveConnection, Connection)
            If cn Is Nothing AndAlso TypeOf ActiveConnection Is String AndAlso CStr(ActiveConnection) <> "" Then
                cn = New Connection()
                cn.Open(CStr(ActiveConnection))
            End If
            Dim sql As String
            Dim values As List(Of Object) = Nothing
            Dim cmd As Command = TryCast(Source, Command)
            If cmd IsNot Nothing Then
                sql = cmd.CommandText
                values = cmd.Parameters.Values()
                If cn Is Nothing Then cn = cmd.ActiveConnection
            Else
                sql = CStr(Source)
            End If
            If cn Is Nothing Then Throw New InvalidOperationException("The connection cannot be used to perform this operation. It is either closed or invalid in this context.")
            Dim updatable As Boolean = LockType = LockTypeEnum.adLockPessimistic OrElse LockType = LockTypeEnum.adLockOptimistic OrElse CInt(LockType) = 4
            Load(cn, sql, values, updatable)
        End Sub

        ''' <summary>Runs the SQL on the connection and keeps its rows; returns the rows affected.</summary>
        Friend Function Load(ByVal cn As Connection, ByVal sql As String, ByVal values As List(Of Object), ByVal updatable As Boolean) As Integer
            Dim db As SqliteConnection = cn.Database
            _conn = cn
            _names.Clear() : _types.Clear() : _rows.Clear() : _rowIds.Clear()
            _table = Nothing : _tableColumns = Nothing
            Dim translated As String = SqliteMapping.TranslateSql(sql, db)
            Dim affected As Integer
            Dim hasRows As Boolean
            Dim table As String = Nothing
            Dim withRowId As String = If(updatable, SqliteMapping.WithRowId(translated, RowIdColumn, table), Nothing)
            If withRowId IsNot Nothing Then
                Try
                    hasRows = Run(db, withRowId, values, affected)
                    If _names.Count > 0 AndAlso _names(0) = RowIdColumn AndAlso Not _rows.Exists(Function(row) row(0) Is DBNull.Value) Then
                        _table = table
                        _tableColumns = SqliteMapping.TableColumns(db, table)
                        For Each row As Object() In _rows
                            _rowIds.Add(Convert.ToInt64(row(0)))
                        Next
                        For r As Integer = 0 To _rows.Count - 1
                            Dim rest(_names.Count - 2) As Object
                            Array.Copy(_rows(r), 1, rest, 0, rest.Length)
                            _rows(r) = rest
                        Next
                        _names.RemoveAt(0)
                        _types.RemoveAt(0)
                    Else
                        ' an aggregate row has no rowid: not updatable
                        withRowId = Nothing
                        _names.Clear() : _types.Clear() : _rows.Clear() : _rowIds.Clear()
                    End If
                Catch ex As SqliteException
                    withRowId = Nothing
                    _names.Clear() : _types.Clear() : _rows.Clear() : _rowIds.Clear()
                End Try
            End If
            If withRowId Is Nothing Then hasRows = Run(db, translated, values, affected)
            _open = hasRows
            _pos = 0
            _skipNextMove = False
            _adding = False
            _editing = False
            _fields = New Fields(Me)
            Return affected
        End Function

        Private Function Run(ByVal db As SqliteConnection, ByVal sql As String, ByVal values As List(Of Object), ByRef affected As Integer) As Boolean
            Using c As New SqliteCommand(sql, db)
                If values IsNot Nothing Then
                    For Each v As Object In values
                        c.Parameters.Add(New SqliteParameter() With {.Value = v})
                    Next
                End If
                Return SqliteMapping.ReadAll(c, _names, _types, _rows, affected)
            End Using
        End Function

        ''' <summary>The connection the recordset was opened on.</summary>
        Public ReadOnly Property ActiveConnection As Connection
            Get
                Return _conn
            End Get
        End Property

        Public ReadOnly Property State As Integer
            Get
                Return If(_open, 1, 0)
            End Get
        End Property

        Public ReadOnly Property EditMode As EditModeEnum
            Get
                Return If(_adding, EditModeEnum.adEditAdd, If(_editing, EditModeEnum.adEditInProgress, EditModeEnum.adEditNone))
            End Get
        End Property

        ''' <summary>Drops the changes of the current or new row that Update has not written.</summary>
        Public Sub CancelUpdate()
            CheckOpen()
            _adding = False
            _editing = False
            _buffer = Nothing
            _changed = Nothing
        End Sub

        Public ReadOnly Property EOF As Boolean
            Get
                CheckOpen()
                Return Not _adding AndAlso _pos >= _rows.Count
            End Get
        End Property

        Public ReadOnly Property BOF As Boolean
            Get
                CheckOpen()
                Return Not _adding AndAlso (_pos < 0 OrElse _rows.Count = 0)
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                CheckOpen()
                ' In this stub this always gives the number of rows read, whatever the cursor
                ' type. ADO gives -1 when the cursor cannot report a count, such as a forward-only
                ' cursor.
                Return _rows.Count
            End Get
        End Property

        Public ReadOnly Property Fields As Fields
            Get
                CheckOpen()
                Return _fields
            End Get
        End Property

        ''' <summary>rs("name") is rs.Fields("name").</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                Return Fields(Index)
            End Get
        End Property

        Public Sub MoveFirst()
            LeaveRow()
            _pos = 0
        End Sub

        Public Sub MoveLast()
            LeaveRow()
            _pos = _rows.Count - 1
        End Sub

        Public Sub MoveNext()
            LeaveRow()
            If _skipNextMove Then
                _skipNextMove = False
                Return
            End If
            If _pos >= _rows.Count Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.")
            _pos += 1
        End Sub

        Public Sub MovePrevious()
            LeaveRow()
            _skipNextMove = False
            If _pos < 0 Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.")
            _pos -= 1
        End Sub

        Public Sub AddNew()
            CheckUpdatable()
            If _adding OrElse _editing Then Update()
            _adding = True
            _skipNextMove = False
            ReDim _buffer(_names.Count - 1)
            ReDim _changed(_names.Count - 1)
            For i As Integer = 0 To _buffer.Length - 1
                _buffer(i) = DBNull.Value
            Next
            ' Jet shows a new row's column defaults at once (DEFAULT 0 reads 0 before Update).
            Using cmd As New SqliteCommand("PRAGMA table_info(""" & _table.Replace("""", """""") & """)", _conn.Database)
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    While r.Read()
                        Dim i As Integer = _names.FindIndex(Function(n) String.Equals(n, Convert.ToString(r("name")), StringComparison.OrdinalIgnoreCase))
                        If i >= 0 AndAlso Not r("dflt_value") Is DBNull.Value Then
                            Dim d As String = Convert.ToString(r("dflt_value")).Trim("("c, ")"c, " "c)
                            Dim n As Double
                            If Double.TryParse(d, Globalization.NumberStyles.Any, Globalization.CultureInfo.InvariantCulture, n) Then _buffer(i) = SqliteMapping.FromDb(n, _tableColumns(_names(i))) Else _buffer(i) = d.Trim("'"c)
                        End If
                    End While
                End Using
            End Using
        End Sub

        ''' <summary>Writes a new or changed row to the table; a new row's key (autoincrement)
        ''' and defaults are read back.</summary>
        Public Sub Update()
            CheckOpen()
            If Not _adding AndAlso Not _editing Then Return
            Dim db As SqliteConnection = _conn.Database
            Dim cols As New List(Of String)
            Dim vals As New List(Of Object)
            For i As Integer = 0 To _names.Count - 1
                If _changed(i) Then
                    If Not _tableColumns.ContainsKey(_names(i)) Then Throw New InvalidOperationException("Fältet '" & _names(i) & "' finns inte i tabellen " & _table & " och kan inte uppdateras.")
                    cols.Add("[" & _names(i) & "]")
                    vals.Add(SqliteMapping.ToDb(_buffer(i), _tableColumns(_names(i))))
                End If
            Next
            If _adding Then
                Dim sql As String
                If cols.Count = 0 Then
                    sql = "INSERT INTO [" & _table & "] DEFAULT VALUES"
                Else
                    sql = "INSERT INTO [" & _table & "] (" & String.Join(", ", cols) & ") VALUES (" & String.Join(", ", Enumerable.Repeat("?", cols.Count)) & ")"
                End If
                Execute(db, sql, vals)
                Dim rowId As Long
                Using c As New SqliteCommand("SELECT last_insert_rowid()", db)
                    rowId = Convert.ToInt64(c.ExecuteScalar())
                End Using
                RefreshFromTable(db, rowId)
                _rows.Add(_buffer)
                _rowIds.Add(rowId)
                _pos = _rows.Count - 1
            ElseIf cols.Count > 0 Then
                Dim sets As New List(Of String)
                For Each c As String In cols
                    sets.Add(c & " = ?")
                Next
                vals.Add(_rowIds(_pos))
                Execute(db, "UPDATE [" & _table & "] SET " & String.Join(", ", sets) & " WHERE rowid = ?", vals)
                _rows(_pos) = _buffer
            End If
            _adding = False
            _editing = False
            _buffer = Nothing
            _changed = Nothing
        End Sub

        ''' <summary>Deletes the current row from the table; the next MoveNext goes to the row after it.</summary>
        Public Sub Delete(Optional ByVal AffectRecords As AffectEnum = AffectEnum.adAffectCurrent)
            CheckUpdatable()
            CheckCurrent()
            If _adding Then
                _adding = False
                _buffer = Nothing
                Return
            End If
            Execute(_conn.Database, "DELETE FROM [" & _table & "] WHERE rowid = ?", New List(Of Object) From {_rowIds(_pos)})
            ' The position now points at the following row, so reading a field right after Delete
            ' gives that row's value in this stub. ADO keeps the deleted record current, and
            ' reading it raises an error until the cursor moves.
            _rows.RemoveAt(_pos)
            _rowIds.RemoveAt(_pos)
            _editing = False
            _buffer = Nothing
            _skipNextMove = True
        End Sub

        Public Sub Close()
            CheckOpen()
            ' An unsaved edit or new row is dropped here without an error. ADO raises an error
            ' when Close is called during an edit in immediate update mode, until Update or
            ' CancelUpdate is called.
            _open = False
            _adding = False
            _editing = False
            _rows.Clear()
            _rowIds.Clear()
        End Sub

        ' ----- used by Field -----

        Friend ReadOnly Property FieldNames As List(Of String)
            Get
                Return _names
            End Get
        End Property

        Friend Function GetValue(ByVal index As Integer) As Object
            CheckOpen()
            If _adding OrElse _editing Then Return _buffer(index)
            CheckCurrent()
            Return _rows(_pos)(index)
        End Function

        Friend Sub SetValue(ByVal index As Integer, ByVal value As Object)
            CheckUpdatable()
            If Not _adding AndAlso Not _editing Then
                CheckCurrent()
                _buffer = CType(_rows(_pos).Clone(), Object())
                ReDim _changed(_names.Count - 1)
                _editing = True
            End If
            _buffer(index) = If(value, DBNull.Value)
            _changed(index) = True
        End Sub

        ' ----- helpers -----

        ' Moving off a changed row saves it, as ADO does.
        Private Sub LeaveRow()
            CheckOpen()
            If _adding OrElse _editing Then Update()
        End Sub

        Private Sub RefreshFromTable(ByVal db As SqliteConnection, ByVal rowId As Long)
            Dim names As New List(Of String), types As New List(Of String), rows As New List(Of Object())
            Dim affected As Integer
            Using c As New SqliteCommand("SELECT * FROM [" & _table & "] WHERE rowid = ?", db)
                c.Parameters.Add(New SqliteParameter() With {.Value = rowId})
                SqliteMapping.ReadAll(c, names, types, rows, affected)
            End Using
            If rows.Count = 0 Then Return
            For i As Integer = 0 To _names.Count - 1
                Dim k As Integer = names.FindIndex(Function(n) String.Equals(n, _names(i), StringComparison.OrdinalIgnoreCase))
                If k >= 0 Then _buffer(i) = rows(0)(k)
            Next
        End Sub

        Private Shared Sub Execute(ByVal db As SqliteConnection, ByVal sql As String, ByVal values As List(Of Object))
            Using c As New SqliteCommand(sql, db)
                For Each v As Object In values
                    c.Parameters.Add(New SqliteParameter() With {.Value = v})
                Next
                c.ExecuteNonQuery()
            End Using
        End Sub

        Private Sub CheckOpen()
            If Not _open Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
        End Sub

        Private Sub CheckCurrent()
            If _pos < 0 OrElse _pos >= _rows.Count Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record.")
        End Sub

        Private Sub CheckUpdatable()
            CheckOpen()
            If _table Is Nothing Then Throw New InvalidOperationException("Current Recordset does not support updating. This may be a limitation of the provider, or of the selected locktype.")
        End Sub

    End Class

    ''' <summary>The coclass name some callers create (New ADODB.RecordsetClass); the same recordset.</summary>
    Public Class RecordsetClass
        Inherits Recordset
    End Class

    Public Class Fields
        Implements IEnumerable

        Private ReadOnly _rs As Recordset

        Friend Sub New(ByVal rs As Recordset)
            _rs = rs
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _rs.FieldNames.Count
            End Get
        End Property

        ''' <summary>A field by name (any case) or by position.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                Dim names As List(Of String) = _rs.FieldNames
                If TypeOf Index Is String Then
                    Dim name As String = CStr(Index)
                    Dim i As Integer = names.FindIndex(Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase))
                    If i < 0 Then Throw New IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal: " & name)
                    Return New Field(_rs, i)
                End If
                Dim pos As Integer = CInt(Index)
                If pos < 0 OrElse pos >= names.Count Then Throw New IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal.")
                Return New Field(_rs, pos)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim list As New List(Of Field)
            For i As Integer = 0 To _rs.FieldNames.Count - 1
                list.Add(New Field(_rs, i))
            Next
            Return list.GetEnumerator()
        End Function
    End Class

    Public Class Field
        Private ReadOnly _rs As Recordset
        Private ReadOnly _index As Integer

        Friend Sub New(ByVal rs As Recordset, ByVal index As Integer)
            _rs = rs
            _index = index
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _rs.FieldNames(_index)
            End Get
        End Property

        Public Property Value As Object
            Get
                Return _rs.GetValue(_index)
            End Get
            Set(ByVal v As Object)
                _rs.SetValue(_index, v)
            End Set
        End Property
    End Class

End Namespace
