''' <summary>
''' Wraps the untyped list inherited from CollectionBase in typed collections of verksamhet and
''' Fastägare records. Every member forwards to the inherited List and casts on read. The lookup
''' functions scan the list in order and return the first element whose key matches, or Nothing when
''' none does. webfält is a separate holder for a single Label string.
''' </summary>
Public Class VerksamhetColl
    Inherits System.Collections.CollectionBase
    Public Sub New()
        MyBase.New()
    End Sub
    Public Default Property Item(ByVal index As Integer) As verksamhet
        Get
            ' Casts on read, so an index outside 0 to Count-1 throws from the inner list instead
            ' of returning Nothing.
            Return CType(List.Item(index), verksamhet)
        End Get
        Set(ByVal value As verksamhet)

            List.Item(index) = value
        End Set
    End Property
    Public Function Add(ByVal value As verksamhet) As Integer
        ' Add appends, so the index returned always equals the Count before the call.
        Return (List.Add(value))
    End Function
    Public Function IndexOf(ByVal value As verksamhet) As Integer
        Return (List.IndexOf(value))
    End Function
    Public Function GetObjektFromID(id As Long) As verksamhet
        ' This is a linear scan. With duplicate ids, the element added earliest wins.
        For Each o As verksamhet In List
            If o.id = id Then Return o
        Next
        Return Nothing
    End Function
    Public Function GetObjektFromNamn(nm As String) As verksamhet
        For Each o As verksamhet In List
            ' Names must be equal for a match, and the same first-match rule as the id lookup
            ' applies.
            If o.namn = nm Then Return o
        Next
        Return Nothing
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal value As verksamhet)

        List.Insert(index, value)
    End Sub
    Public Sub Remove(ByVal value As verksamhet)

        ' Throws ArgumentException when the item is absent, unlike the lookups, which return
        ' Nothing.
        List.Remove(value)
    End Sub
    Public Function Contains(ByVal value As verksamhet) As Boolean

        Return (List.Contains(value))
    End Function
End Class

Public Class webfält
    ''' <summary>
    ''' Starts as an empty string, so Label is never Nothing before it is assigned.
    ''' </summary>
    Public Label As String = ""
End Class


#Region "Objekt"

#Region "Fastighetsägare"
''' <summary>
''' Follows the same pattern as VerksamhetColl but offers lookup by ID only.
''' </summary>
Public Class ÄGCollection
    Inherits System.Collections.CollectionBase
    Public Sub New()
        MyBase.New()
    End Sub
    Public Default Property Item(ByVal index As Integer) As Fastägare
        Get
            Return CType(List.Item(index), Fastägare)
        End Get
        Set(ByVal value As Fastägare)

            List.Item(index) = value
        End Set
    End Property
    Public Function Add(ByVal value As Fastägare) As Integer
        Return (List.Add(value))
    End Function
    Public Function IndexOf(ByVal value As Fastägare) As Integer
        Return (List.IndexOf(value))
    End Function
    Public Function GetObjektFromID(id As Long) As Fastägare
        For Each o As Fastägare In List
            ' If the stored IDs are 5, 7 and 5, searching for 5 returns the element at index 0.
            If o.ID = id Then Return o
        Next
        Return Nothing
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal value As Fastägare)

        List.Insert(index, value)
    End Sub
    Public Sub Remove(ByVal value As Fastägare)

        ' As in VerksamhetColl, removing an item that is not in the list throws instead of doing
        ' nothing.
        List.Remove(value)
    End Sub
    Public Function Contains(ByVal value As Fastägare) As Boolean

        Return (List.Contains(value))
    End Function
End Class

#End Region

#End Region
