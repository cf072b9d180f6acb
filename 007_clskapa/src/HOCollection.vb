''' <summary>
''' Keeps hyresobjekt items in a typed list built on CollectionBase, with wrappers that pass
''' straight through to the inner List. Items can be looked up by HyresobjektID, orgid or Namn. The
''' ID and name lookups walk inward from both ends at once. For more than 400 items they also probe
''' nine further points a tenth of the count apart on each pass, and they return whichever match is
''' reached first in that probe order.
''' </summary>
Public Class HOCollection
    Inherits CollectionBase

    Public Sub New()
        MyBase.New()
    End Sub

    Default Public Property Item(ByVal index As Integer) As hyresobjekt
        Get
            ' An index outside the list raises the underlying list's out-of-range exception.
            Return DirectCast(List(index), hyresobjekt)
        End Get
        Set(ByVal value As hyresobjekt)
            List(index) = value
        End Set
    End Property

    Public Function Add(ByVal value As hyresobjekt) As Integer
        ' Appends the item and returns the position it was stored at.
        Return List.Add(value)
    End Function


    Public Function IndexOf(ByVal value As hyresobjekt) As Integer
        Return List.IndexOf(value)
    End Function

    Public Function GetObjektFromID(ByVal id As Long) As hyresobjekt
        Dim a As Integer = 0
        Dim antal As Long = 0
        ' For up to 400 items antal stays 0, so every offset probe below revisits index a and the
        ' search is a plain two-ended scan. With 1000 items antal is 100, rounded to a whole
        ' number when the division is not exact.
        If List.Count > 400 Then antal = List.Count / 10

        For a = 0 To List.Count - 1
            If DirectCast(List(a), hyresobjekt).HyresobjektID = id Then Return List(a)
            ' An offset probe runs only while its index is below the last index; the last index is
            ' always covered by the reverse check.
            If a + antal < List.Count - 1 Then If DirectCast(List(a + antal), hyresobjekt).HyresobjektID = id Then Return List(a + antal)
            If a + antal * 2 < List.Count - 1 Then If DirectCast(List(a + antal * 2), hyresobjekt).HyresobjektID = id Then Return List(a + antal * 2)
            If a + antal * 3 < List.Count - 1 Then If DirectCast(List(a + antal * 3), hyresobjekt).HyresobjektID = id Then Return List(a + antal * 3)
            If a + antal * 4 < List.Count - 1 Then If DirectCast(List(a + antal * 4), hyresobjekt).HyresobjektID = id Then Return List(a + antal * 4)
            If a + antal * 5 < List.Count - 1 Then If DirectCast(List(a + antal * 5), hyresobjekt).HyresobjektID = id Then Return List(a + antal * 5)
            If a + antal * 6 < List.Count - 1 Then If DirectCast(List(a + antal * 6), hyresobjekt).HyresobjektID = id Then Return List(a + antal * 6)
            If a + antal * 7 < List.Count - 1 Then If DirectCast(List(a + antal * 7), hyresobjekt).HyresobjektID = id Then Return List(a + antal * 7)
            If a + antal * 8 < List.Count - 1 Then If DirectCast(List(a + antal * 8), hyresobjekt).HyresobjektID = id Then Return List(a + antal * 8)
            If a + antal * 9 < List.Count - 1 Then If DirectCast(List(a + antal * 9), hyresobjekt).HyresobjektID = id Then Return List(a + antal * 9)

            ' This walks back from the end in step with a, so with 1000 items the first pass
            ' checks 0, 100 up to 900, and 999. When no item matches after every pass, Nothing is
            ' returned.
            If DirectCast(List(List.Count - 1 - a), hyresobjekt).HyresobjektID = id Then Return List(List.Count - 1 - a)
        Next
        Return Nothing
    End Function
    Public Function GetObjektFromOrgID(ByVal id As Long) As hyresobjekt
        ' This is a plain forward scan returning the first match. When nothing matches, the
        ' function ends without Return, so it yields Nothing.
        For Each ho As hyresobjekt In List
            If ho.orgid = id Then Return ho
        Next
    End Function
    Public Function GetObjektFromNamn(ByVal nm As String) As hyresobjekt

        Dim a As Integer = 0
        Dim antal As Long = List.Count
        ' Here antal starts at the count, not 0, so for up to 400 items a + antal is never below
        ' the last index. Only the front and back checks then run, each once per pass.
        If List.Count > 400 Then antal = List.Count / 10


        For a = 0 To List.Count - 1
            If DirectCast(List(a), hyresobjekt).Namn = nm Then Return List(a)
            If a + antal < List.Count - 1 Then If DirectCast(List(a + antal), hyresobjekt).Namn = nm Then Return List(a + antal)
            If a + antal * 2 < List.Count - 1 Then If DirectCast(List(a + antal * 2), hyresobjekt).Namn = nm Then Return List(a + antal * 2)
            If a + antal * 3 < List.Count - 1 Then If DirectCast(List(a + antal * 3), hyresobjekt).Namn = nm Then Return List(a + antal * 3)
            If a + antal * 4 < List.Count - 1 Then If DirectCast(List(a + antal * 4), hyresobjekt).Namn = nm Then Return List(a + antal * 4)
            If a + antal * 5 < List.Count - 1 Then If DirectCast(List(a + antal * 5), hyresobjekt).Namn = nm Then Return List(a + antal * 5)
            If a + antal * 6 < List.Count - 1 Then If DirectCast(List(a + antal * 6), hyresobjekt).Namn = nm Then Return List(a + antal * 6)
            If a + antal * 7 < List.Count - 1 Then If DirectCast(List(a + antal * 7), hyresobjekt).Namn = nm Then Return List(a + antal * 7)
            If a + antal * 8 < List.Count - 1 Then If DirectCast(List(a + antal * 8), hyresobjekt).Namn = nm Then Return List(a + antal * 8)
            If a + antal * 9 < List.Count - 1 Then If DirectCast(List(a + antal * 9), hyresobjekt).Namn = nm Then Return List(a + antal * 9)

            ' With 10 items the first pass compares Namn at indices 0 and 9, the next at 1 and 8.
            If DirectCast(List(List.Count - 1 - a), hyresobjekt).Namn = nm Then Return List(List.Count - 1 - a)
        Next

        Return Nothing
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As hyresobjekt)
        ' Shifts later items up by one, so positions returned earlier by Add or IndexOf no longer
        ' point at the same items.
        List.Insert(index, value)
    End Sub

    Public Sub Remove(ByVal value As hyresobjekt)
        ' Removes only the first occurrence; any duplicates stay in the list.
        List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As hyresobjekt) As Boolean
        Return List.Contains(value)
    End Function

End Class
