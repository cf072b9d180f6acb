''' <summary>
''' påmtext holds an id, a heading and a body text, and ToString returns the heading so list
''' controls show it; myrubrik starts as "" so ToString gives "" rather than Nothing on a new
''' instance. PåmtextColl wraps CollectionBase's inner list and casts each stored item back to
''' påmtext on read. GetObjektFromID scans in list order and returns the first item whose id
''' matches, or Nothing when none does. påmtext overrides no Equals, so IndexOf, Contains and Remove
''' match by object reference, not by id: a separate copy with the same id is not found.
''' </summary>
Public Class påmtext
    Dim myid As Long
    Dim myrubrik As String = ""
    Dim mytext As String
    Public Overrides Function ToString() As String
        Return Me.rubrik
    End Function


    Public Property id() As Long
        Get
            id = myid
        End Get
        Set(ByVal Value As Long)
            myid = Value
        End Set
    End Property

    Public Property rubrik() As String
        Get
            rubrik = myrubrik
        End Get
        Set(ByVal Value As String)
            myrubrik = Value
        End Set
    End Property

    Public Property text() As String
        Get
            text = mytext
        End Get
        Set(ByVal Value As String)
            mytext = Value
        End Set
    End Property
End Class


Public Class PåmtextColl
    Inherits System.Collections.CollectionBase
    Default Public Property Item(ByVal index As Integer) As påmtext
        Get
            Return CType(List.Item(index), påmtext)
        End Get
        Set(ByVal Value As påmtext)
            List.Item(index) = Value
        End Set
    End Property

    Public Function Add(ByVal value As påmtext) As Integer
        Return (List.Add(value))
    End Function

    Public Function IndexOf(ByVal value As påmtext) As Integer
        Return (List.IndexOf(value))
    End Function
    Public Function GetObjektFromID(ByVal id As Long) As påmtext
        For Each per As påmtext In List
            If per.id = id Then
                Return per
            End If
        Next
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal value As påmtext)
        List.Insert(index, value)
    End Sub


    Public Sub Remove(ByVal value As påmtext)
        List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As påmtext) As Boolean
        Return (List.Contains(value))
    End Function
End Class
