''' <summary>
''' Describes one utrustning (id, Namn, tillverkare, beskrivning) and a typed list of them built on
''' CollectionBase. ToString returns Namn, so an item shows as its name wherever it is turned into
''' text, such as in a list control. UtrustningsColl passes each call through to the inner List and
''' adds GetObjektFromID, a linear search by id.
''' </summary>
Public Class utrustning
    Private myid As Long
    Private mytillv As String = ""
    Private mybesk As String = ""
    Private mynamn As String
    ''' <summary>
    ''' mynamn has no initializer, so this returns Nothing until Namn is set, unlike tillverkare and
    ''' beskrivning, which start as empty strings.
    ''' </summary>
    Public Overrides Function ToString() As String
        ToString = Namn
    End Function
    Public Property id() As Long
        Get
            id = myid
        End Get
        Set(ByVal Value As Long)
            myid = Value
        End Set
    End Property
    Public Property Namn() As String
        Get
            Namn = mynamn
        End Get
        Set(ByVal Value As String)
            mynamn = Value
        End Set
    End Property
    Public Property tillverkare() As String
        Get
            tillverkare = mytillv
        End Get
        Set(ByVal Value As String)
            mytillv = Value
        End Set
    End Property
    Public Property beskrivning() As String
        Get
            beskrivning = mybesk
        End Get
        Set(ByVal Value As String)
            mybesk = Value
        End Set
    End Property

End Class

Public Class UtrustningsColl
    Inherits System.Collections.CollectionBase

    ''' <summary>
    ''' The index must be from 0 to Count - 1, otherwise the inner list throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As utrustning
        Get
            Return CType(List.Item(index), utrustning)
        End Get
        Set(ByVal Value As utrustning)
            List.Item(index) = Value
        End Set
    End Property
    Public Function Add(ByVal value As utrustning) As Integer
        Return (List.Add(value))
    End Function

    ''' <summary>
    ''' utrustning does not override Equals, so IndexOf, Contains and Remove match the same
    ''' instance, not another object with the same id.
    ''' </summary>
    Public Function IndexOf(ByVal value As utrustning) As Integer
        Return (List.IndexOf(value))
    End Function

    ''' <summary>
    ''' Walks the list in order and returns the first item whose id matches, or Nothing if none
    ''' does; with duplicate ids the later ones are never found, and the cost grows with the list
    ''' length.
    ''' </summary>
    Public Function GetObjektFromID(ByVal id As Long) As utrustning
        GetObjektFromID = Nothing
        For Each cl As utrustning In Me.List
            If cl.id = id Then
                GetObjektFromID = cl
                Exit For
            End If
        Next
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As utrustning)
        List.Insert(index, value)
    End Sub

    Public Sub Remove(ByVal value As utrustning)
        List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As utrustning) As Boolean
        ' If value is not of type utrustning, this will return false.
        Return (List.Contains(value))
    End Function

End Class
