''' <summary>
''' Holds the data of one incoming payment and the notice it was matched to, and has no logic of its
''' own. Every property reads or writes exactly one private field with no checks, and the remaining
''' state sits in public fields. Callers fill the object in and read it back, and no order of
''' assignment is required.
''' </summary>
Public Class bgmaxbetalning
    Private myavi As Notice
    ''' <summary>
    ''' Most string fields start as empty strings, so reading them before assignment gives "" rather
    ''' than Nothing.
    ''' </summary>
    Private myinbetaldatum As String = ""
    ''' <summary>
    ''' Defaults to 0 until inbetalt is assigned.
    ''' </summary>
    Private myinbetaltbelopp As Double
    Private myocr As String = ""
    Private mybg As String = ""
    Private myavifunnen As Boolean
    ''' <summary>
    ''' Unlike the empty-string fields above, this field and mybetsätt start as Nothing, so readers
    ''' of betaltext and betsätt must allow for Nothing.
    ''' </summary>
    Private mybetalstr As String
    Private myredanbetald As Boolean
    ''' <summary>
    ''' Stays Nothing until betalningsavsändare is assigned.
    ''' </summary>
    Private mybetalningsavsändare As bgmaxavsändare
    Private myrefkod As String = ""
    Private mykanalkod As String = ""
    Private mytranskod As String = ""
    Private myavicoll As AviCollection
    Private mybetsätt As String
    ''' <summary>
    ''' These public fields bypass the property pattern. notering starts empty, while
    ''' totalinavicoll, ersattmedavi and orgavi start as Nothing until a caller sets them.
    ''' </summary>
    Public notering As String = ""
    ''' <summary>
    ''' This collection is separate from the one behind avicoll, and assigning one does not affect
    ''' the other.
    ''' </summary>
    Public totalinavicoll As AviCollection
    Public ersattmedavi As Notice = Nothing
    Public orgavi As Notice = Nothing

    ''' <summary>
    ''' Assigning avi does not set this flag; each is assigned separately, and it defaults to
    ''' False.
    ''' </summary>
    Public Property avifunnen() As Boolean
        Get
            Return myavifunnen
        End Get
        Set(ByVal Value As Boolean)
            myavifunnen = Value
        End Set
    End Property
    Public Property betsätt() As String
        Get
            Return mybetsätt
        End Get
        Set(ByVal Value As String)
            mybetsätt = Value
        End Set
    End Property
    Public Property avicoll() As AviCollection
        Get
            Return myavicoll
        End Get
        Set(ByVal Value As AviCollection)
            myavicoll = Value
        End Set
    End Property
    Public Property redanbetald() As Boolean
        Get
            Return myredanbetald
        End Get
        Set(ByVal Value As Boolean)
            myredanbetald = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting avi also leaves redanbetald unchanged. The notice reference is stored as given.
    ''' </summary>
    Public Property avi() As Notice
        Get
            Return myavi
        End Get
        Set(ByVal Value As Notice)
            myavi = Value
        End Set
    End Property
    Public Property betalningsavsändare() As bgmaxavsändare
        Get
            Return mybetalningsavsändare
        End Get
        Set(ByVal Value As bgmaxavsändare)
            mybetalningsavsändare = Value
        End Set
    End Property
    ''' <summary>
    ''' The date is kept as text, with no parsing or format check on assignment.
    ''' </summary>
    Public Property datum() As String
        Get
            Return myinbetaldatum
        End Get
        Set(ByVal Value As String)
            myinbetaldatum = Value
        End Set
    End Property

    Public Property bg() As String
        Get
            Return mybg
        End Get
        Set(ByVal Value As String)
            mybg = Value
        End Set
    End Property
    Public Property betaltext() As String
        Get
            Return mybetalstr
        End Get
        Set(ByVal Value As String)
            mybetalstr = Value
        End Set
    End Property
    ''' <summary>
    ''' The amount is stored as given, with no rounding or sign check.
    ''' </summary>
    Public Property inbetalt() As Double
        Get
            Return myinbetaltbelopp
        End Get
        Set(ByVal Value As Double)
            myinbetaltbelopp = Value
        End Set
    End Property
    ''' <summary>
    ''' The ref property is the only property that reads or writes myocr.
    ''' </summary>
    Public Property ref() As String
        Get
            Return myocr
        End Get
        Set(ByVal Value As String)
            myocr = Value
        End Set
    End Property
    Public Property refkod() As String
        Get
            Return myrefkod
        End Get
        Set(ByVal Value As String)
            myrefkod = Value
        End Set
    End Property
    Public Property transaktionskod() As String
        Get
            Return mytranskod
        End Get
        Set(ByVal Value As String)
            mytranskod = Value
        End Set
    End Property
    Public Property kanalkod() As String
        Get
            Return mykanalkod
        End Get
        Set(ByVal Value As String)
            mykanalkod = Value
        End Set
    End Property
End Class
