''' <summary>
''' Keeps brevmall objects in a typed list built on CollectionBase, whose inner List stores the
''' items and is cast back to brevmall on read. Add, Insert, Remove, IndexOf and Contains pass
''' straight to that list, so they match items by the list's own comparison rather than by id.
''' GetObjektFromID scans the items in list order and returns the first one whose id equals the
''' argument, or Nothing if none does.
''' </summary>
Public Class brevmallcoll
    Inherits CollectionBase

    Default Property Item(ByVal index As Integer) As brevmall
        Get
            Return CType(List.Item(index), brevmall)
        End Get
        Set(ByVal Value As brevmall)
            List.Item(index) = Value
        End Set
    End Property

    Public Function Add(ByVal value As brevmall) As Integer
        Return (List.Add(value))
    End Function

    Function IndexOf(ByVal value As brevmall) As Integer
        Return (List.IndexOf(value))
    End Function

    Function GetObjektFromID(ByVal id As Long) As brevmall
        For Each h As brevmall In List
            If h.id = id Then
                Return h
            End If
        Next
        Return Nothing
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As brevmall)
        List.Insert(index, value)
    End Sub

    Public Sub Remove(ByVal value As brevmall)
        List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As brevmall) As Boolean
        Return (List.Contains(value))
    End Function

End Class
