''' <summary>
''' Defines påmin records and PåmCollection, a typed list over CollectionBase that holds them. Each
''' påmin carries a Notice in påmav, a cl_skapa.Koder code, Fee, totalbelopp, Text, File, skapad and
''' a numeric Id. Callers add them to the collection and find them again by Id through a linear scan
''' in list order. Placeholder declares no members.
''' </summary>
Public Class Placeholder


End Class
Public Class PåmCollection
    Inherits CollectionBase

    Default Public Property Item(ByVal index As Integer) As påmin
        Get
            ' DirectCast throws InvalidCastException if something other than a påmin was stored
            ' through the untyped list.
            Return DirectCast(List(index), påmin)
        End Get
        Set(ByVal Value As påmin)
            List(index) = Value
        End Set
    End Property

    Public Function Add(ByVal value As påmin) As Integer
        Return List.Add(value)
    End Function

    Public Function IndexOf(ByVal value As påmin) As Integer
        Return List.IndexOf(value)
    End Function
    ''' <summary>
    ''' Returns the first entry whose Id equals id, or Nothing when none does; Ids are not kept
    ''' unique, so with Ids 3, 7, 3, asking for 3 returns entry 0.
    ''' </summary>
    Public Function GetObjektFromID(ByVal id As Long) As påmin
        Dim itemX As påmin
        For Each itemX In List
            If itemX.Id = id Then Return itemX
        Next
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal value As påmin)
        List.Insert(index, value)
    End Sub

    ''' <summary>
    ''' CollectionBase throws ArgumentException when value is not in the list.
    ''' </summary>
    Public Sub Remove(ByVal value As påmin)
        List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As påmin) As Boolean
        Return List.Contains(value)
    End Function
End Class
Public Class påmin
    Private myavi As Notice

    Private mykod As cl_skapa.Koder
    Private myavgift As Double
    ''' <summary>
    ''' Stored independently of Fee; setting one never updates the other.
    ''' </summary>
    Private mytotalbelopp As Double
    Private myfil As String
    ''' <summary>
    ''' Only Text starts as an empty string; File and skapad return Nothing until they are set.
    ''' </summary>
    Private mytext As String = ""
    ''' <summary>
    ''' Starts at 0, so for entries whose Id was never set, GetObjektFromID(0) finds the first of
    ''' them.
    ''' </summary>
    Private myid As Long
    Private myskapad As String
    Public Property påmav() As Notice
        Get
            Return myavi
        End Get
        Set(ByVal Value As Notice)
            myavi = Value
        End Set
    End Property
    Public Property Code() As cl_skapa.Koder
        Get
            Return mykod
        End Get
        Set(ByVal Value As cl_skapa.Koder)
            mykod = Value
        End Set
    End Property
    Public Property Id() As Long
        Get
            Return myid
        End Get
        Set(ByVal Value As Long)
            myid = Value
        End Set
    End Property
    Public Property Fee() As Double
        Get
            Return myavgift
        End Get
        Set(ByVal Value As Double)
            myavgift = Value
        End Set
    End Property
    Public Property totalbelopp() As Double
        Get
            Return mytotalbelopp
        End Get
        Set(ByVal Value As Double)
            mytotalbelopp = Value
        End Set
    End Property
    Public Property Text() As String
        Get
            Return mytext
        End Get
        Set(ByVal Value As String)
            mytext = Value
        End Set
    End Property
    Public Property File() As String
        Get
            Return myfil
        End Get
        Set(ByVal Value As String)
            myfil = Value
        End Set
    End Property
    Public Property skapad() As String
        Get
            Return myskapad
        End Get
        Set(ByVal Value As String)
            myskapad = Value
        End Set
    End Property
End Class
