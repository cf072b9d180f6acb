' Two typed lists over CollectionBase, one of portalkund and one of portal_nyhet. Each forwards
' add, insert, remove, lookup and indexing to the inner List. portalkundcoll can also tell whether
' any entry's fastighetsägare has a given ID. Lookups are linear scans that return the first
' match.
Imports ADODB

Public Class portalkundcoll
    Inherits CollectionBase

    Public Sub New()
        MyBase.New()
    End Sub

    Default Public Property Item(ByVal index As Integer) As portalkund
        Get
            Return CType(Me.List.Item(index), portalkund)
        End Get
        Set(ByVal Value As portalkund)
            Me.List.Item(index) = Value
        End Set
    End Property

    Public Function Add(ByVal value As portalkund) As Integer
        Return Me.List.Add(value)
    End Function

    Public Function IndexOf(ByVal value As portalkund) As Integer
        Return Me.List.IndexOf(value)
    End Function

    ''' <summary>
    ''' Returns True at the first entry whose fastighetsägare.ID equals fastid. Every entry checked
    ''' before a match must have fastighetsägare set, or the check throws NullReferenceException.
    ''' </summary>
    Public Function DoesKundExist(ByVal fastid As Long) As Boolean
        Dim r As portalkund
        For Each r In Me.List
            If r.fastighetsägare.ID = fastid Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Returns the first portalkund with a matching id, or an explicit Nothing when none matches.
    ''' </summary>
    Public Function GetObjektFromID(ByVal id As Long) As portalkund
        Dim r As portalkund
        For Each r In Me.List
            If r.id = id Then
                Return r
            End If
        Next
        Return Nothing
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal value As portalkund)
        Me.List.Insert(index, value)
    End Sub

    Public Sub Remove(ByVal value As portalkund)
        Me.List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As portalkund) As Boolean
        Return Me.List.Contains(value)
    End Function

End Class

''' <summary>
''' Same pattern for portal_nyhet. The Item getter casts back with CType, which throws
''' InvalidCastException if some other object was stored through the untyped base list.
''' </summary>
Public Class portal_nyhetColl
    Inherits CollectionBase

    Public Sub New()
        MyBase.New()
    End Sub

    Default Public Property Item(ByVal index As Integer) As portal_nyhet
        Get
            Return CType(Me.List.Item(index), portal_nyhet)
        End Get
        Set(ByVal Value As portal_nyhet)
            Me.List.Item(index) = Value
        End Set
    End Property

    Public Function Add(ByVal value As portal_nyhet) As Integer
        Return Me.List.Add(value)
    End Function

    Public Function IndexOf(ByVal value As portal_nyhet) As Integer
        Return Me.List.IndexOf(value)
    End Function

    ''' <summary>
    ''' Linear scan by id. With no match the function ends without a Return and yields Nothing.
    ''' </summary>
    Public Function GetObjektFromID(ByVal id As Long) As portal_nyhet
        Dim r As portal_nyhet
        For Each r In Me.List
            If r.id = id Then
                Return r
            End If
        Next
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal value As portal_nyhet)
        Me.List.Insert(index, value)
    End Sub

    Public Sub Remove(ByVal value As portal_nyhet)
        Me.List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As portal_nyhet) As Boolean
        Return Me.List.Contains(value)
    End Function

End Class
