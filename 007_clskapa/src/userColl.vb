''' <summary>
''' Keeps user objects in a CollectionBase list behind typed wrappers and offers two linear lookups:
''' the first user flagged admin, and the first user with a given ID.
''' </summary>
Public Class userColl

    Inherits System.Collections.CollectionBase

    Default Public Property Item(ByVal index As Int32) As user
        Get
            Return CType(List.Item(index), user)
        End Get

        Set(ByVal Value As user)
            List.Item(index) = Value
        End Set
    End Property

    Public Function Add(ByVal Value As user) As Int32
        Return List.Add(Value)
    End Function

    Public Function IndexOf(ByVal Value As user) As Int32

        Return List.IndexOf(Value)

    End Function

    ''' <summary>
    ''' Returns only the earliest admin in list order even if several exist, and Nothing when none
    ''' is flagged, so callers must handle a missing admin.
    ''' </summary>
    Public Function GetAdminUser() As user

        For Each tmpobjekt As user In List
            If tmpobjekt.admin Then
                Return tmpobjekt
            End If
        Next
        Return Nothing
    End Function


    Public Function GetObjektFromID(ByVal id As Int64) As user

        For Each tmpobjekt As user In List
            If tmpobjekt.ID = id Then
                Return tmpobjekt
            End If
        Next

        Return Nothing
    End Function

    Public Sub Insert(ByVal index As Int32, ByVal Value As user)

        List.Insert(index, Value)

    End Sub

    Public Sub Remove(ByVal Value As user)

        List.Remove(Value)

    End Sub

    Public Function Contains(ByVal Value As user) As Boolean

        Return List.Contains(Value)

    End Function

End Class
