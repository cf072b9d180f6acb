''' <summary>
''' Keeps a strongly typed list of fel items on top of CollectionBase, with indexing, adding,
''' inserting, removing and searching passed to the inner list. Items are stored as Object, so reads
''' are cast back to fel. IndexOf returns -1 when the item is absent. GetObjektFromID and
''' GetObjektFromOrgID scan from the start and return the first match on felid or orgid. If nothing
''' matches, they return fel's default value.
''' </summary>
Public Class FelCollection
    Inherits CollectionBase

    Default Public Property Item(ByVal index As Integer) As fel
        Get
            Return CType(List(index), fel)
        End Get
        Set(ByVal Value As fel)
            List(index) = Value
        End Set
    End Property

    Public Function Add(ByVal value As fel) As Integer
        Return (List.Add(value))
    End Function

    Public Function IndexOf(ByVal value As fel) As Integer
        Return (List.IndexOf(value))
    End Function
    'Hämta ett objekt utifrån sitt id
    Public Function GetObjektFromID(ByVal id As Long) As fel
        For Each tempFel As fel In List
            If tempFel.felid = id Then
                GetObjektFromID = tempFel
                Exit Function
            End If
        Next
    End Function
    'Hämta ett objekt utifrån orgid. felet som kopplas ihop med fakturafelet
    Public Function GetObjektFromOrgID(ByVal id As Long) As fel
        For Each tempFel As fel In List
            If tempFel.orgid = id Then
                GetObjektFromOrgID = tempFel
                Exit Function
            End If
        Next
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal value As fel)
        List.Insert(index, value)
    End Sub

    Public Sub Remove(ByVal value As fel)
        List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As fel) As Boolean
        Return (List.Contains(value))
    End Function

End Class
