''' <summary>
''' Holds an ordered list of rum objects on top of CollectionBase, wrapping the inner List with
''' typed access and a linear lookup by id.
''' </summary>
Public Class RumsTypCollection
    Inherits CollectionBase

    Public Default Property Items(ByVal index As Integer) As rum
        Get
            Return CType(List(index), rum)
        End Get
        Set(ByVal Value As rum)
            List(index) = Value
        End Set
    End Property
    Public Function Add(ByVal Value As rum) As Integer

        Return List.Add(Value)
    End Function
    Public Function IndexOf(ByVal Value As rum) As Integer
        Return List.IndexOf(Value)
    End Function
    ''' <summary>
    ''' Scans in list order and returns the first rum whose id equals the argument, so with
    ''' duplicate ids the earliest wins; returns Nothing when none match or the list is empty.
    ''' </summary>
    Function GetObjektFromID(ByVal id As Long) As rum
        For Each oObjekt As rum In List
            If oObjekt.id = id Then
                Return oObjekt
            End If

        Next
        Return Nothing
    End Function


    Public Sub Insert(ByVal index As Integer, ByVal Value As rum)
        List.Insert(index, Value)
    End Sub

    Public Sub Remove(ByVal Value As rum)
        List.Remove(Value)
    End Sub

    Public Function Contains(ByVal Value As rum) As Boolean
        Return List.Contains(Value)
    End Function


End Class
