''' <summary>
''' Holds one underhåll record tying a cl_skapa.hyresobjekt and a rum to a kod, text, kostnad, datum
''' and id. Every property is a plain pass-through to its private field, with no validation and no
''' derived values.
''' </summary>
Public Class underhåll
    Private mykod, mytext As String
    Private mykost As Double
    Private myid As Long
    Private myho As cl_skapa.hyresobjekt
    Private myrum As rum
    Private mydatum As String
    ''' <summary>
    ''' Only kod and text get empty-string defaults here; datum stays Nothing and kostnad and id
    ''' stay 0 until set, so readers of datum must allow for Nothing.
    ''' </summary>
    Public Sub New()
        mykod = ""
        mytext = ""
        
    End Sub

    Public Property id() As Long
        Get
            id = myid
        End Get
        Set(ByVal Value As Long)
            myid = Value
        End Set
    End Property
    Public Property hyresobjekt() As cl_skapa.hyresobjekt
        Get
            hyresobjekt = myho
        End Get
        Set(ByVal Value As cl_skapa.hyresobjekt)
            myho = Value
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
    Public Property datum() As String
        Get
            datum = mydatum
        End Get
        Set(ByVal Value As String)
            mydatum = Value
        End Set
    End Property
    Public Property kod() As String
        Get
            kod = mykod
        End Get
        Set(ByVal Value As String)
            mykod = Value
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
    ''' <summary>
    ''' Kept as Double, so summing many costs can carry small binary rounding differences.
    ''' </summary>
    Public Property kostnad() As Double
        Get
            kostnad = mykost
        End Get
        Set(ByVal Value As Double)
            mykost = Value
        End Set
    End Property
End Class
