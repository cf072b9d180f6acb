' Keeps styrelsemedlem objects in CollectionBase's inner list and casts them back on read. Lookups
' work by position or by id.
Imports ADODB

Public Class styrelsecoll
    Inherits System.Collections.CollectionBase
    Default Public Property Item(ByVal index As Integer) As styrelsemedlem
        Get
            Return CType(List.Item(index), styrelsemedlem)
        End Get
        Set(ByVal Value As styrelsemedlem)
            List.Item(index) = Value
        End Set
    End Property

    Public Function Add(ByVal value As styrelsemedlem) As Integer
        Return (List.Add(value))
    End Function

    Public Function IndexOf(ByVal value As styrelsemedlem) As Integer
        Return (List.IndexOf(value))
    End Function
    ''' <summary>
    ''' Scans in list order and returns the first member whose id matches, or Nothing when none
    ''' does.
    ''' </summary>
    Public Function GetObjektFromID(ByVal id As Long) As styrelsemedlem
        For Each per As styrelsemedlem In List
            If per.id = id Then
                Return per
            End If
        Next
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal value As styrelsemedlem)
        List.Insert(index, value)
    End Sub

    Public Sub Remove(ByVal value As styrelsemedlem)

        List.Remove(value)



    End Sub

    ''' <summary>
    ''' Matches by the list's equality test, which for objects without an Equals override is
    ''' reference identity.
    ''' </summary>
    Public Function Contains(ByVal value As styrelsemedlem) As Boolean
        Return (List.Contains(value))
    End Function
End Class
