''' <summary>
''' Keeps Typ objects in a CollectionBase list behind typed wrappers that forward to the inner List,
''' so callers get Typ back without casting. Two lookups scan the list in insertion order and return
''' the first Typ whose TypID or Namn matches, or Nothing when none does.
''' </summary>
Public Class TypCollection

    Inherits System.Collections.CollectionBase

    Default Public Property Item(ByVal index As Int32) As Typ
        Get
            Return CType(List.Item(index), Typ)
        End Get

        Set(ByVal Value As Typ)
            List.Item(index) = Value
        End Set
    End Property

    Public Function Add(ByVal Value As Typ) As Int32
        Return List.Add(Value)
    End Function

    Public Function IndexOf(ByVal Value As Typ) As Int32

        Return List.IndexOf(Value)

    End Function

    Public Function GetObjektFromID(ByVal id As Int64) As Typ

        For Each tmpobjekt As Typ In List

            If tmpobjekt.TypID = id Then

                Return tmpobjekt

            End If

        Next

        Return Nothing
    End Function

    Public Function GetObjektFromNamn(ByVal nm As String) As Typ

        For Each tmpobjekt As Typ In List

            ' Exact string equality; when several entries share a name, only the earliest added is
            ' returned.
            If tmpobjekt.Namn = nm Then

                Return tmpobjekt

            End If

        Next

        Return Nothing
    End Function

    Public Sub Insert(ByVal index As Int32, ByVal Value As Typ)

        List.Insert(index, Value)

    End Sub

    Public Sub Remove(ByVal Value As Typ)

        List.Remove(Value)

    End Sub

    Public Function Contains(ByVal Value As Typ) As Boolean

        Return List.Contains(Value)

    End Function

End Class
