''' <summary>
''' Holds one id with a name, a Double sum and an Int32 count, and keeps such records in a typed
''' list built on CollectionBase. Callers add, insert, remove and look up entries by position or by
''' id. The list does not keep ids unique, so a lookup by id gives the first match.
''' </summary>
Public Class kodsum
    Private mykodid As Long
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so kodnamn reads as an empty string until it
    ''' is set.
    ''' </summary>
    Private mykodnamn As String = ""
    Private mysumma As Double
    Private myantal As Int32

    Public Property kodid() As Long
        Get
            Return mykodid
        End Get
        Set(value As Long)
            mykodid = value
        End Set
    End Property


    Public Property kodnamn() As String
        Get
            Return mykodnamn
        End Get
        Set(value As String)
            mykodnamn = value
        End Set
    End Property

    Public Property summa() As Double
        Get
            Return mysumma
        End Get
        Set(value As Double)
            mysumma = value
        End Set
    End Property

    Public Property antal() As Int32
        Get
            Return myantal
        End Get
        Set(value As Int32)
            myantal = value
        End Set
    End Property

End Class



Public Class kodsumcoll
    Inherits System.Collections.CollectionBase

    Public Sub New()
        MyBase.New()
    End Sub

    Default Public Property Item(ByVal Index As Integer) As kodsum

        Get
            ' An index outside 0 to Count-1 throws from the inner list.
            Return CType(List(Index), kodsum)
        End Get
        Set(ByVal Value As kodsum)
            List(Index) = Value
        End Set
    End Property

    Public Function Add(ByVal Value As kodsum) As Integer
        Return (List.Add(Value))
    End Function

    Public Function IndexOf(ByVal Value As kodsum) As Integer
        Return (List.IndexOf(Value))
    End Function

    Public Sub Insert(ByVal Index As Integer, ByVal Value As kodsum)
        List.Insert(Index, Value)
    End Sub

    ''' <summary>
    ''' Scans in list order and returns the first entry whose kodid equals id, so with ids 5, 7, 5 a
    ''' search for 5 gives the first entry.
    ''' </summary>
    Public Function GetObjektFromID(ByVal id As Long) As kodsum
        For Each objekt As kodsum In List
            If objekt.kodid = id Then
                Return objekt
            End If
        Next
        ' Nothing means no entry has that id, so callers must check the result before using it.
        Return Nothing
    End Function

    Public Sub Remove(ByVal Value As kodsum)
        List.Remove(Value)
    End Sub

    Public Function Contains(ByVal Value As kodsum) As Boolean
        Return (List.Contains(Value))
    End Function

End Class
