''' <summary>
''' Keeps one note's id, rumid, hoid, text, a creation time held as a string, and two user
''' references behind plain get/set properties. noteringColl gathers such notes in a typed list
''' built on CollectionBase and casts each item back to notering on read. It finds notes either by
''' object identity or, through GetObjektFromID, by id, and it neither sorts nor checks for
''' duplicates.
''' </summary>
Public Class notering
    Private myid As Long
    Private mytext As String = ""
    ''' <summary>
    ''' Stored as free text, so setting it does no date parsing or format check.
    ''' </summary>
    Private myskapadnär As String = ""
    Private myskapadav As user
    Private mylåstav As user
    Private myrumid As Long
    Private myhoid As Long
    Public Overrides Function ToString() As String
        ' Returns an empty string until text is set, since mytext starts as "".
        Return text
    End Function

    Public Property id() As Long
        Get
            Return myid
        End Get
        Set(ByVal Value As Long)
            myid = Value
        End Set
    End Property
    Public Property rumid() As Long
        Get
            Return myrumid
        End Get
        Set(ByVal Value As Long)
            myrumid = Value
        End Set
    End Property
    Public Property hoid() As Long
        Get
            Return myhoid
        End Get
        Set(ByVal Value As Long)
            myhoid = Value
        End Set
    End Property
    Public Property text() As String
        Get
            Return mytext
        End Get
        Set(ByVal Value As String)
            mytext = Value
        End Set
    End Property
    Public Property skapadnär() As String
        Get
            Return myskapadnär
        End Get
        Set(ByVal Value As String)
            myskapadnär = Value
        End Set
    End Property
    Public Property skapadav() As user
        Get
            Return myskapadav
        End Get
        Set(ByVal Value As user)
            myskapadav = Value
        End Set
    End Property
    Public Property låstav() As user
        Get
            Return mylåstav
        End Get
        Set(ByVal Value As user)
            mylåstav = Value
        End Set
    End Property
End Class

Public Class noteringColl
    Inherits CollectionBase

    Public Sub New()
        MyBase.new()
    End Sub

    Default Public Property Item(ByVal index As Integer) As notering
        Get
            Return CType(List.Item(index), notering)
        End Get
        Set(ByVal Value As notering)
            List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the position of the new item, for example 0 for the first note in an empty
    ''' collection; duplicates are accepted.
    ''' </summary>
    Public Function Add(ByVal value As notering) As Integer
        Return List.Add(value)
    End Function
    ''' <summary>
    ''' IndexOf, Remove and Contains match by Equals, which notering does not override, so a
    ''' different object carrying the same id is not found by them.
    ''' </summary>
    Public Function IndexOf(ByVal value As notering) As Integer
        Return List.IndexOf(value)
    End Function
    ''' <summary>
    ''' Scans in list order and returns the first note with that id, or Nothing when none matches or
    ''' the collection is empty; with ids 5, 7, 5 a search for 5 yields the first note.
    ''' </summary>
    Public Function GetObjektFromID(ByVal id As Long) As notering
        For Each tmpnotering As notering In list
            If tmpnotering.id = id Then
                Return tmpnotering
            End If
        Next
        Return Nothing
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal value As notering)
        List.Insert(index, value)
    End Sub
    Public Sub Remove(ByVal value As notering)
        List.Remove(value)
    End Sub
    Public Function Contains(ByVal value As notering) As Boolean
        Return List.Contains(value)
    End Function

End Class
