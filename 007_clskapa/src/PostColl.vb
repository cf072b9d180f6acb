''' <summary>
''' Typed list of postitlapp built on CollectionBase. Add, Insert, Remove, Contains, IndexOf and the
''' default Item property each forward to the inner List, and Item casts the stored object back to
''' postitlapp.
''' </summary>
Public Class PostColl
    Inherits CollectionBase

    Public Sub New()
        MyBase.New()
    End Sub

    Default Public Property Item(ByVal index As Integer) As postitlapp
        Get
            Return CType(Me.List.Item(index), postitlapp)
        End Get
        Set(ByVal Value As postitlapp)
            Me.List.Item(index) = Value
        End Set
    End Property

    Public Function Add(ByVal value As postitlapp) As Integer
        Return Me.List.Add(value)
    End Function

    Public Function IndexOf(ByVal value As postitlapp) As Integer
        Return Me.List.IndexOf(value)
    End Function

    ''' <summary>
    ''' Walks the list in order and returns the first postitlapp whose id equals the argument. When
    ''' none matches, the function falls through and returns Nothing.
    ''' </summary>
    Public Function GetObjektFromID(ByVal id As Long) As postitlapp
        Dim r As postitlapp
        For Each r In Me.List
            If r.id = id Then
                Return r
            End If
        Next
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal value As postitlapp)
        Me.List.Insert(index, value)
    End Sub

    Public Sub Remove(ByVal value As postitlapp)
        Me.List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As postitlapp) As Boolean
        Return Me.List.Contains(value)
    End Function

End Class
