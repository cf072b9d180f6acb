' Stand-in for System.Data.OleDb (which throws NotImplementedException under Mono): the members the
' program calls, handing on to the same SQLite database the ADODB stand-in opens for the connection
' string (ADODB.SqliteMapping). Linked into each VB part that uses OleDb; a type defined in the
' compilation is taken over the one in System.Data.dll, so the calls reach this file unchanged.
' The C# parts reach it through OleDb.vbproj beside it, referenced under the alias "oledb".
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.Common

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Private _connectionString As String
        Private _db As DbConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            _connectionString = connectionString
        End Sub

        Public Property ConnectionString As String
            Get
                Return _connectionString
            End Get
            Set(ByVal value As String)
                _connectionString = value
            End Set
        End Property

        Friend ReadOnly Property IsOpen As Boolean
            Get
                Return _db IsNot Nothing
            End Get
        End Property

        ''' <summary>Opens the database; opening an open connection keeps it as it is.</summary>
        Public Sub Open()
            If _db Is Nothing Then _db = Global.ADODB.SqliteMapping.OpenDatabase(_connectionString)
        End Sub

        Public Sub Close()
            If _db IsNot Nothing Then _db.Dispose()
            _db = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        Friend ReadOnly Property Database As DbConnection
            Get
                Return _db
            End Get
        End Property
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly Values As New List(Of Object)

        ''' <summary>OleDb binds parameters by position ("?"), whatever their names.</summary>
        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As Object
            Values.Add(value)
            Return value
        End Function
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Private ReadOnly _sql As String
        Private ReadOnly _connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            _sql = cmdText
            _connection = connection
        End Sub

        Friend Function Command() As DbCommand
            If Not _connection.IsOpen Then Throw New InvalidOperationException("The connection is not open.")
            Return Global.ADODB.SqliteMapping.CreateCommand(_connection.Database, _sql, Parameters.Values)
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmd As DbCommand = Command()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>Reads the whole result at once, so other commands may run on the connection while it is read.</summary>
        Public Function ExecuteReader() As OleDbDataReader
            Dim names As New List(Of String), types As New List(Of String), rows As New List(Of Object())
            Dim affected As Integer
            Using cmd As DbCommand = Command()
                Global.ADODB.SqliteMapping.ReadAll(cmd, names, types, rows, affected)
            End Using
            Return New OleDbDataReader(names, rows)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbDataReader
        Implements IDisposable

        Private ReadOnly _names As List(Of String)
        Private ReadOnly _rows As List(Of Object())
        Private _row As Integer = -1

        Friend Sub New(ByVal names As List(Of String), ByVal rows As List(Of Object()))
            _names = names
            _rows = rows
        End Sub

        Public ReadOnly Property HasRows As Boolean
            Get
                Return _rows.Count > 0
            End Get
        End Property

        Public Function Read() As Boolean
            _row += 1
            Return _row < _rows.Count
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Dim i As Integer = _names.FindIndex(Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase))
                If i < 0 Then Throw New IndexOutOfRangeException(name)
                Return _rows(_row)(i)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return _rows(_row)(ordinal)
            End Get
        End Property

        Public Sub Close()
            _row = _rows.Count
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Inherits System.ComponentModel.Component

        Private ReadOnly _connection As OleDbConnection
        ''' <summary>The select command; its parameters are bound to the query's "?" in Fill.</summary>
        Public ReadOnly Property SelectCommand As OleDbCommand

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            _connection = selectConnection
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        ''' <summary>Fills (or adds to) the table "Table" of the DataSet; returns the rows added.</summary>
        Public Function Fill(ByVal dataSet As DataSet) As Integer
            Dim table As DataTable = dataSet.Tables("Table")
            If table Is Nothing Then table = dataSet.Tables.Add("Table")
            Return Fill(table)
        End Function

        ''' <summary>Adds the rows of the query to the table, with a column per result column.
        ''' The connection is opened for the fill and closed again if it was closed.</summary>
        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Dim opened As Boolean = Not _connection.IsOpen
            If opened Then _connection.Open()
            Try
                Dim names As New List(Of String), types As New List(Of String), rows As New List(Of Object())
                Dim affected As Integer
                Using cmd As DbCommand = SelectCommand.Command()
                    Global.ADODB.SqliteMapping.ReadAll(cmd, names, types, rows, affected)
                End Using
                Dim ordinals(names.Count - 1) As Integer
                For c As Integer = 0 To names.Count - 1
                    Dim name As String = names(c)
                    If dataTable.Columns.Contains(name) AndAlso Array.IndexOf(ordinals, dataTable.Columns(name).Ordinal, 0, c) >= 0 Then
                        ' a second result column of the same name, named as ADO.NET does: name1, name2 ...
                        Dim n As Integer = 1
                        While dataTable.Columns.Contains(name & n)
                            n += 1
                        End While
                        name = name & n
                    End If
                    If Not dataTable.Columns.Contains(name) Then dataTable.Columns.Add(name, ColumnType(rows, c, types(c)))
                    ordinals(c) = dataTable.Columns(name).Ordinal
                Next
                dataTable.BeginLoadData()
                For Each values As Object() In rows
                    Dim row As DataRow = dataTable.NewRow()
                    For c As Integer = 0 To values.Length - 1
                        Dim col As DataColumn = dataTable.Columns(ordinals(c))
                        Dim v As Object = values(c)
                        If v IsNot DBNull.Value AndAlso col.DataType IsNot GetType(Object) AndAlso v.GetType() IsNot col.DataType Then
                            v = Convert.ChangeType(v, col.DataType)
                        End If
                        row(col) = v
                    Next
                    dataTable.Rows.Add(row)
                Next
                dataTable.EndLoadData()
                dataTable.AcceptChanges()
                Return rows.Count
            Finally
                If opened Then _connection.Close()
            End Try
        End Function

        ' The column's type: as its declared type says; for expressions the one type its values
        ' have, Double when they mix whole and decimal numbers, else String.
        Private Shared Function ColumnType(ByVal rows As List(Of Object()), ByVal c As Integer, ByVal declaredType As String) As Type
            Dim found As Type = Global.ADODB.SqliteMapping.ClrType(declaredType)
            If found IsNot Nothing Then Return found
            For Each values As Object() In rows
                Dim v As Object = values(c)
                If v Is DBNull.Value Then Continue For
                Dim t As Type = v.GetType()
                If found Is Nothing OrElse found Is t Then
                    found = t
                ElseIf IsNumber(found) AndAlso IsNumber(t) Then
                    found = GetType(Double)
                Else
                    Return GetType(String)
                End If
            Next
            Return If(found, GetType(String))
        End Function

        Private Shared Function IsNumber(ByVal t As Type) As Boolean
            Return t Is GetType(Integer) OrElse t Is GetType(Short) OrElse t Is GetType(Long) OrElse t Is GetType(Double)
        End Function
    End Class

End Namespace
