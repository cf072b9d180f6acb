' Stand-in for the ADODB COM library: Connection, handing on to an SQLite database
' (see SqliteMapping for which file a connection string opens).
Imports System.Collections.Generic
Imports Mono.Data.Sqlite

Namespace ADODB

    Public Class Connection

        Private _connectionString As String = ""
        Private _db As SqliteConnection
        Private _transactionDepth As Integer

        Public Property ConnectionString As String
            Get
                Return _connectionString
            End Get
            Set(ByVal value As String)
                If _db IsNot Nothing Then Throw New InvalidOperationException("Operation is not allowed when the object is open.")
                _connectionString = value
            End Set
        End Property

        ''' <summary>0 closed, 1 open.</summary>
        Public ReadOnly Property State As Integer
            Get
                Return If(_db Is Nothing, 0, 1)
            End Get
        End Property

        ''' <summary>
        ''' UserID, Password and Options are ignored in this stub, unlike ADO, which hands the user
        ''' name and password on to the provider.
        ''' </summary>
        Public Sub Open(Optional ByVal ConnectionString As String = "", Optional ByVal UserID As String = "", Optional ByVal Password As String = "", Optional ByVal Options As Integer = -1)
            If _db IsNot Nothing Then Throw New InvalidOperationException("Operation is not allowed when the object is open.")
            If Not String.IsNullOrEmpty(ConnectionString) Then _connectionString = ConnectionString
            _db = DirectCast(SqliteMapping.OpenDatabase(_connectionString), SqliteConnection)
            _transactionDepth = 0
        End Sub

        Public Sub Close()
            If _db Is Nothing Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
            If _transactionDepth > 0 Then Run("ROLLBACK")
            _transactionDepth = 0
            _db.Dispose()
            _db = Nothing
        End Sub

        ''' <summary>The open SQLite connection (for the stand-ins' own use).</summary>
        Friend ReadOnly Property Database As SqliteConnection
            Get
                If _db Is Nothing Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
                Return _db
            End Get
        End Property

        ''' <summary>Runs the SQL; a row-returning statement gives an open read-only Recordset, any other a closed one.</summary>
        Public Function Execute(ByVal CommandText As String, Optional ByRef RecordsAffected As Object = Nothing, Optional ByVal Options As Integer = -1) As Recordset
            Dim rs As New Recordset()
            RecordsAffected = rs.Load(Me, CommandText, Nothing, False)
            Return rs
        End Function

        Public Function BeginTrans() As Integer
            If _transactionDepth = 0 Then Run("BEGIN") Else Run("SAVEPOINT adodb" & _transactionDepth)
            _transactionDepth += 1
            Return _transactionDepth
        End Function

        Public Sub CommitTrans()
            If _transactionDepth = 0 Then Throw New InvalidOperationException("No transaction is active.")
            _transactionDepth -= 1
            If _transactionDepth = 0 Then Run("COMMIT") Else Run("RELEASE adodb" & _transactionDepth)
        End Sub

        Public Sub RollbackTrans()
            If _transactionDepth = 0 Then Throw New InvalidOperationException("No transaction is active.")
            _transactionDepth -= 1
            If _transactionDepth = 0 Then
                Run("ROLLBACK")
            Else
                Run("ROLLBACK TO adodb" & _transactionDepth)
                Run("RELEASE adodb" & _transactionDepth)
            End If
        End Sub

        Private Sub Run(ByVal sql As String)
            Using cmd As New SqliteCommand(sql, Database)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

    End Class

    ''' <summary>A parameterised SQL statement ("?" placeholders bound in the order appended).</summary>
    Public Class Command

        Public Property ActiveConnection As Connection
        Public Property CommandText As String = ""
        Public Property CommandType As CommandTypeEnum = CommandTypeEnum.adCmdUnspecified
        Public ReadOnly Property Parameters As New Parameters()

        Public Function CreateParameter(Optional ByVal Name As String = "", Optional ByVal Type As DataTypeEnum = 0, Optional ByVal Direction As ParameterDirectionEnum = ParameterDirectionEnum.adParamInput, Optional ByVal Size As Integer = 0, Optional ByVal Value As Object = Nothing) As Parameter
            Return New Parameter() With {.Name = Name, .Type = Type, .Direction = Direction, .Size = Size, .Value = Value}
        End Function

        ''' <summary>
        ''' The Parameters and Options arguments are ignored in this stub. In ADO, an array passed
        ''' as Parameters is bound in place of the appended parameter values; here the appended
        ''' values are always bound.
        ''' </summary>
        Public Function Execute(Optional ByRef RecordsAffected As Object = Nothing, Optional ByVal Parameters As Object = Nothing, Optional ByVal Options As Integer = -1) As Recordset
            If ActiveConnection Is Nothing Then Throw New InvalidOperationException("The connection cannot be used to perform this operation.")
            Dim rs As New Recordset()
            RecordsAffected = rs.Load(ActiveConnection, CommandText, Me.Parameters.Values(), False)
            Return rs
        End Function

    End Class

    Public Class Parameters
        Private ReadOnly _items As New List(Of Parameter)

        Public Sub Append(ByVal [Object] As Object)
            _items.Add(DirectCast([Object], Parameter))
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Parameter
            Get
                If TypeOf Index Is String Then
                    For Each p As Parameter In _items
                        If String.Equals(p.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return p
                    Next
                    Throw New IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal.")
                End If
                Return _items(CInt(Index))
            End Get
        End Property

        ''' <summary>The values in order, each as its declared type makes it.</summary>
        Friend Function Values() As List(Of Object)
            Dim list As New List(Of Object)
            For Each p As Parameter In _items
                list.Add(p.BoundValue())
            Next
            Return list
        End Function
    End Class

    Public Class Parameter
        Public Property Name As String = ""
        Public Property Type As DataTypeEnum
        Public Property Direction As ParameterDirectionEnum = ParameterDirectionEnum.adParamInput
        Public Property Size As Integer
        Public Property Value As Object

        Friend Function BoundValue() As Object
            If Value Is Nothing OrElse Value Is DBNull.Value Then Return DBNull.Value
            Select Case Type
                Case DataTypeEnum.adVarWChar
                    Return SqliteMapping.ToDb(Value, "nvarchar")
                Case DataTypeEnum.adInteger
                    Return SqliteMapping.ToDb(Value, "int")
            End Select
            Return SqliteMapping.ToDb(Value)
        End Function
    End Class

End Namespace
