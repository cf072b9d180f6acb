''' <summary>
''' Holds one Åtg record and a typed list of them. A record ties references to a hyresobjekt,
''' Fastighet, rum, rumsdel, utrustning, fel, besiktning, user, extkontakt and planåtgkod to a
''' description, a date, an utförd flag, four separate cost figures and mobile bookkeeping. Its
''' properties pass straight through to private fields, and nothing is computed or checked. ÅtgColl
''' wraps CollectionBase with typed access and a lookup by id, so an item must have its id set
''' before GetObjektFromID can find it.
''' </summary>
Public Class Åtg
    Private myid As Long
    Private mybeskrivning As String = ""
    ''' <summary>
    ''' The date is kept as a string, so no format or range is enforced here.
    ''' </summary>
    Private mydatum As String = ""
    Private myho As cl_skapa.hyresobjekt
    Private myfa As cl_skapa.Fastighet
    Private myutf As Boolean
    ''' <summary>
    ''' The four cost fields (arbkost, matkost, reskost and hgkost) are stored apart and never
    ''' summed here; a total such as 100 + 50 + 25 + 0 = 175 must be worked out by the caller.
    ''' </summary>
    Private myarbkost As Double
    Private mymatkost As Double
    Private myreskost As Double
    Private mylåstav As Long
    ''' <summary>
    ''' Has no initializer, so bilder returns Nothing until a BildCollection is assigned, and
    ''' callers must create one before adding to it.
    ''' </summary>
    Private mybilder As BildCollection
    Private mybes As besiktning
    Private myfel As fel
    Private myhgkost As Double
    Private myhgkod As cl_skapa.Koder
    Private myrum As rum
    ''' <summary>
    ''' These mobile fields start as 0 and False and are plain public fields, so setting them
    ''' changes nothing else in the record.
    ''' </summary>
    Public frånmobilid As Long = 0
    Public skapadimobil As Boolean = False
    Public uppdateradimobil As Boolean = False
    Private mykod As cl_skapa.planåtgkod
    ''' <summary>
    ''' These references are public fields rather than properties and all start as Nothing, so check
    ''' them before dereferencing.
    ''' </summary>
    Public rumsdel As rumsdel = Nothing
    Public utrustning As utrustning = Nothing
    Public användare As cl_skapa.user = Nothing
    Public extern As cl_skapa.extkontakt = Nothing
    ''' <summary>
    ''' Kept apart from id and frånmobilid; nothing in this class keeps the three in step, so
    ''' callers must pick the one they match on.
    ''' </summary>
    Public DBID As Long = 0
    Public Property Låstav() As Long
        Get
            Låstav = mylåstav
        End Get
        Set(ByVal Value As Long)
            mylåstav = Value
        End Set
    End Property
    Public Property hgkod() As cl_skapa.Koder
        Get
            hgkod = myhgkod
        End Get
        Set(ByVal Value As cl_skapa.Koder)
            myhgkod = Value
        End Set
    End Property
    Public Property rum() As rum
        Get
            rum = myrum
        End Get
        Set(ByVal Value As rum)
            myrum = Value
        End Set
    End Property
    Public Property kod() As cl_skapa.planåtgkod
        Get
            kod = mykod
        End Get
        Set(ByVal Value As cl_skapa.planåtgkod)
            mykod = Value
        End Set
    End Property
    Public Property fel() As fel
        Get
            fel = myfel
        End Get
        Set(ByVal Value As fel)
            myfel = Value
        End Set
    End Property
    Public Property besiktning() As besiktning
        Get
            besiktning = mybes
        End Get
        Set(ByVal Value As besiktning)
            mybes = Value
        End Set
    End Property

    Public Property bilder() As BildCollection
        Get
            bilder = mybilder
        End Get
        Set(ByVal Value As BildCollection)
            mybilder = Value
        End Set
    End Property

    Public Property hgkost() As Double
        Get
            hgkost = myhgkost
        End Get
        Set(ByVal Value As Double)
            myhgkost = Value
        End Set
    End Property
    Public Property Arbetskostnad() As Double
        Get
            Arbetskostnad = myarbkost
        End Get
        Set(ByVal Value As Double)
            myarbkost = Value
        End Set
    End Property
    Public Property Materialkostnad() As Double
        Get
            Materialkostnad = mymatkost
        End Get
        Set(ByVal Value As Double)
            mymatkost = Value
        End Set
    End Property
    Public Property Resekostnad() As Double
        Get
            Resekostnad = myreskost
        End Get
        Set(ByVal Value As Double)
            myreskost = Value
        End Set
    End Property
    Public Property id() As Long
        Get
            id = myid
        End Get
        Set(ByVal Value As Long)
            myid = Value
        End Set
    End Property
    Public Property utförd() As Boolean
        Get
            utförd = myutf
        End Get
        Set(ByVal Value As Boolean)
            myutf = Value
        End Set
    End Property
    Public Property beskrivning() As String
        Get
            beskrivning = mybeskrivning
        End Get
        Set(ByVal Value As String)
            mybeskrivning = Value
        End Set
    End Property

    Public Property datum() As String
        Get
            datum = mydatum
        End Get
        Set(ByVal Value As String)
            mydatum = Value
        End Set
    End Property
    Public Property HO() As cl_skapa.hyresobjekt
        Get
            HO = myho
        End Get
        Set(ByVal Value As cl_skapa.hyresobjekt)
            myho = Value
        End Set
    End Property

    Public Property FA() As cl_skapa.Fastighet
        Get
            FA = myfa
        End Get
        Set(ByVal Value As cl_skapa.Fastighet)
            myfa = Value
        End Set
    End Property

End Class
Public Class ÅtgColl
    Inherits System.Collections.CollectionBase
    ''' <summary>
    ''' The index must be from 0 to Count - 1, otherwise the inner list throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As Åtg
        Get
            Return CType(List.Item(index), Åtg)
        End Get
        Set(ByVal Value As Åtg)
            List.Item(index) = Value
        End Set
    End Property
    Public Function Add(ByVal value As Åtg) As Integer
        Return (List.Add(value))
    End Function
    ''' <summary>
    ''' Åtg does not override Equals, so IndexOf, Contains and Remove match the same instance only;
    ''' use GetObjektFromID to find a record by id.
    ''' </summary>
    Public Function IndexOf(ByVal value As Åtg) As Integer
        Return (List.IndexOf(value))
    End Function
    'GetObjektFromID
    Public Function GetObjektFromID(ByVal id As Long) As Åtg
        ' Starts as Nothing, so an unknown id returns Nothing; the loop stops at the first match,
        ' so with duplicate ids only the earliest item is returned.
        GetObjektFromID = Nothing
        For Each cl As Åtg In Me.List
            If cl.id = id Then
                GetObjektFromID = cl
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' An index equal to Count appends to the end; a negative index or one beyond Count throws.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal value As Åtg)
        List.Insert(index, value)
    End Sub
    Public Sub Remove(ByVal value As Åtg)
        List.Remove(value)
    End Sub
    Public Function Contains(ByVal value As Åtg) As Boolean
        ' If value is not of type Åtg, this will return false.
        Return (List.Contains(value))
    End Function
End Class
