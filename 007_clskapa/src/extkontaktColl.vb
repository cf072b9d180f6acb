''' <summary>
''' Typed list of extkontakt objects built on CollectionBase, whose inner List does the storage
''' while these members cast to and from extkontakt. Two lookups search by ID and by orgid. Remove,
''' IndexOf and Contains compare by reference, since extkontakt does not override Equals.
''' </summary>
Public Class extkontaktColl
    Inherits CollectionBase

    Public Sub New()
        MyBase.New()
    End Sub

    Default Public Property Item(ByVal index As Integer) As extkontakt
        Get
            Return DirectCast(List(index), extkontakt)
        End Get
        Set(ByVal value As extkontakt)
            List(index) = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the zero-based position at which the contact was added.
    ''' </summary>
    Public Function Add(ByVal Value As extkontakt) As Integer
        Return List.Add(Value)
    End Function

    Public Function IndexOf(ByVal Value As extkontakt) As Integer
        Return List.IndexOf(Value)
    End Function

    ''' <summary>
    ''' Linear scan that returns the first contact whose ID matches, or Nothing when none does.
    ''' </summary>
    Public Function GetObjektFromID(ByVal id As Long) As extkontakt
        For Each myobjekt As extkontakt In List
            If myobjekt.ID = id Then
                GetObjektFromID = myobjekt
                Exit Function
            End If
        Next
    End Function

    ''' <summary>
    ''' Same scan on the in-memory orgid field; returns the first match or Nothing.
    ''' </summary>
    Public Function GetObjektFromOrgID(ByVal id As Long) As extkontakt
        For Each myobjekt As extkontakt In List
            If myobjekt.orgid = id Then
                GetObjektFromOrgID = myobjekt
                Exit Function
            End If
        Next
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal Value As extkontakt)
        List.Insert(index, Value)
    End Sub

    Public Sub Remove(ByVal value As extkontakt)
        List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As extkontakt) As Boolean
        Return List.Contains(value)
    End Function

End Class
