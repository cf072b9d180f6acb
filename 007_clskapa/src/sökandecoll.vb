''' <summary>
''' Holds sökande objects in a CollectionBase list behind typed wrappers, so reads come back as
''' sökande without a cast. Lookup by id walks the list in order.
''' </summary>
Public Class sökandecoll

    Inherits System.Collections.CollectionBase

    Default Public Property Item(ByVal index As Int32) As sökande
        Get
            Return CType(List.Item(index), sökande)
        End Get

        Set(ByVal Value As sökande)
            List.Item(index) = Value
        End Set
    End Property

    Public Function Add(ByVal Value As sökande) As Int32
        Return List.Add(Value)
    End Function

    Public Function IndexOf(ByVal Value As sökande) As Int32

        Return List.IndexOf(Value)

    End Function

    ''' <summary>
    ''' Returns the first entry whose id equals the argument, or Nothing if none does, so a missing
    ''' id shows up as Nothing rather than as an exception.
    ''' </summary>
    Public Function GetObjektFromID(ByVal id As Int64) As sökande

        For Each tmpobjekt As sökande In List

            If tmpobjekt.id = id Then

                Return tmpobjekt

            End If

        Next

        Return Nothing
    End Function

    Public Sub Insert(ByVal index As Int32, ByVal Value As sökande)

        List.Insert(index, Value)

    End Sub

    Public Sub Remove(ByVal Value As sökande)

        List.Remove(Value)

    End Sub

    Public Function Contains(ByVal Value As sökande) As Boolean

        Return List.Contains(Value)

    End Function
End Class
