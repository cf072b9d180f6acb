''' <summary>
''' Holds one åtgregel's values: id, aktion, a skapanär string, låstav, and the ids of a rumsdel and
''' an utrustning, with each property simply reading and writing its private field with no checks.
''' The rumsdel and utrustnign fields are typed Object, so callers cast them themselves. The ids are
''' stored on their own, and this class never fills them from those objects or the objects from
''' them. skapadav holds the creating user.
''' </summary>
Public Class åtgregel
    Private myid As Long
    Private myaktion As Long
    ''' <summary>
    ''' Starts as an empty string, so skapanär returns "" rather than Nothing until it is set; the
    ''' Long fields start at 0.
    ''' </summary>
    Private myskapadnär As String = ""
    Private mylåstav As Long
    ' rumsdel and utrustning are cl_teknik types, which cl_skapa cannot reach (this class moved here
    ' from 008 because cl_skapa.planåtgkod holds it); callers use the ids below.
    Public rumsdel As Object = Nothing
    Private myutrid As Long
    Private myrumsdelid As Long
    Public utrustnign As Object = Nothing
    Public skapadav As user = Nothing
    Public Property id() As Long
        Get
            id = myid
        End Get
        Set(ByVal Value As Long)
            myid = Value
        End Set
    End Property
    Public Property utrustningid() As Long
        Get
            utrustningid = myutrid
        End Get
        Set(ByVal Value As Long)
            myutrid = Value
        End Set
    End Property
    Public Property rumsdelid() As Long
        Get
            rumsdelid = myrumsdelid
        End Get
        Set(ByVal Value As Long)
            myrumsdelid = Value
        End Set
    End Property
    Public Property aktion() As Long
        Get
            aktion = myaktion
        End Get
        Set(ByVal Value As Long)
            myaktion = Value
        End Set
    End Property
    Public Property skapanär() As String
        Get
            skapanär = myskapadnär
        End Get
        Set(ByVal Value As String)
            myskapadnär = Value
        End Set
    End Property
    Public Property låstav() As Long
        Get
            låstav = mylåstav
        End Get
        Set(ByVal Value As Long)
            mylåstav = Value
        End Set
    End Property
End Class
