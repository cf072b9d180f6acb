''' <summary>
''' Holds an ordered list of rumsdel objects on top of CollectionBase, wrapping the inner List with
''' typed access and a linear lookup by id.
''' </summary>
Public Class rumsdelcollection
    Inherits CollectionBase
    Public Default Property Items(ByVal index As Integer) As rumsdel
        Get
            Return CType(List(index), rumsdel)
        End Get
        Set(ByVal Value As rumsdel)
            List(index) = Value
        End Set
    End Property
    Public Function Add(ByVal Value As rumsdel) As Integer
        Return List.Add(Value)
    End Function
    Public Function IndexOf(ByVal Value As rumsdel) As Integer
        Return List.IndexOf(Value)
    End Function
    ''' <summary>
    ''' Returns the first match in list order, so duplicate ids resolve to the earliest; returns
    ''' Nothing when none match or the list is empty.
    ''' </summary>
    Function GetObjektFromID(ByVal id As Long) As rumsdel
        For Each oObjekt As rumsdel In List
            If oObjekt.id = id Then
                Return oObjekt
            End If

        Next
        Return Nothing
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal Value As rumsdel)
        List.Insert(index, Value)
    End Sub

    Public Sub Remove(ByVal Value As rumsdel)
        List.Remove(Value)
    End Sub

    ''' <summary>
    ''' rumsdel does not override Equals, so this and IndexOf match by object reference, not by id.
    ''' </summary>
    Public Function Contains(ByVal Value As rumsdel) As Boolean
        Return List.Contains(Value)
    End Function

End Class
