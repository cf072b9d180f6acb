''' <summary>
''' Linked objects default to Nothing and the Long ids to 0, so check rumsdel, utrustnign and
''' skapadav before dereferencing them.
''' </summary>
Public Class åtgregel
    Private myid As Long
    Private myaktion As Long
    Private myskapadnär As String = ""
    Private mylåstav As Long
    Public rumsdel As rumsdel = Nothing
    Private myutrid As Long
    Public utrustnign As utrustning = Nothing
    Public skapadav As cl_skapa.user = Nothing
    Public Property id() As Long
        Get
            id = myid
        End Get
        Set(ByVal Value As Long)
            myid = Value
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
    ''' <summary>
    ''' This is stored as a String, not a date, and starts as "" rather than Nothing.
    ''' </summary>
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
