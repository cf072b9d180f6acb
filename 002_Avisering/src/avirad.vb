''' <summary>
''' Holds one notice row: belopp, moms and momssats, period strings, konto, text, ordering and link
''' ids, and flags such as deposition, engångs, aviseringsrad and statligtstöd. Every member stores
''' and returns its value unchanged, and nothing here derives one value from another.
''' </summary>
Public Class avirad

    ''' <summary>
    ''' mytext has no initializer, so text reads Nothing until set, while the other string fields
    ''' start as "". Numeric fields start at 0.
    ''' </summary>
    Private mybelopp As Double : Private myfrom As String = "" : Private mytom As String = "" : Private mytext As String : Private mymoms As Double : Private mymomssats As Double : Private mykonto As String = "" : Private mymånad As String = ""
    ''' <summary>
    ''' återbetalning and tillid read and write myåter and mytill, whose names differ from the
    ''' properties'.
    ''' </summary>
    Private myhoid As Long : Private mytill As Long : Private myordning As Int32 : Private myaviid As Long : Private mybetalning As Int32 : Private myåter As Int32
    ''' <summary>
    ''' radfrom and radtom are separate public fields beside the from and tom properties, and
    ''' nothing here copies one pair into the other.
    ''' </summary>
    Public radfrom As String = ""
    Public radtom As String = ""
    Public deposition As Boolean = False
    Public deposition_avinr As String = ""
    Public deposition_ocrnr As String = ""
    Public engångs As Boolean = False
    Public aviseringsrad As Boolean = False
    Public radtext As String = ""
    Public statligtstöd As Boolean = False
    ''' <summary>
    ''' Starts at 0.0 and is not tied to the statligtstöd flag, so a caller must set both.
    ''' </summary>
    Public statligtstödbelopp As Double = 0.0

    Public Property ordning() As Int32
        Get
            ordning = myordning
        End Get
        Set(ByVal Value As Int32)
            myordning = Value
        End Set
    End Property
    Public Property betalning() As Int32
        Get
            betalning = mybetalning
        End Get
        Set(ByVal Value As Int32)
            mybetalning = Value
        End Set
    End Property
    Public Property återbetalning() As Int32
        Get
            återbetalning = myåter
        End Get
        Set(ByVal Value As Int32)
            myåter = Value
        End Set
    End Property

    Public Property aviid() As Long
        Get
            aviid = myaviid
        End Get
        Set(ByVal Value As Long)
            myaviid = Value
        End Set
    End Property
    Public Property belopp() As Double
        Get
            belopp = mybelopp
        End Get
        Set(ByVal Value As Double)
            mybelopp = Value
        End Set
    End Property
    ''' <summary>
    ''' Setting momssats does not recompute moms, and neither one changes belopp, so callers must
    ''' keep the three consistent.
    ''' </summary>
    Public Property momssats() As Double
        Get
            momssats = mymomssats
        End Get
        Set(ByVal Value As Double)
            mymomssats = Value
        End Set
    End Property
    Public Property moms() As Double
        Get
            moms = mymoms
        End Get
        Set(ByVal Value As Double)
            mymoms = Value
        End Set
    End Property
    Public Property månad() As String
        Get
            månad = mymånad
        End Get
        Set(ByVal Value As String)
            mymånad = Value
        End Set
    End Property
    Public Property from() As String
        Get
            from = myfrom
        End Get
        Set(ByVal Value As String)
            myfrom = Value
        End Set
    End Property
    Public Property tom() As String
        Get
            tom = mytom
        End Get
        Set(ByVal Value As String)
            mytom = Value
        End Set
    End Property
    Public Property konto() As String
        Get
            konto = mykonto
        End Get
        Set(ByVal Value As String)
            mykonto = Value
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
    Public Property hoid() As Long
        Get
            hoid = myhoid
        End Get
        Set(ByVal Value As Long)
            myhoid = Value
        End Set
    End Property
    Public Property tillid() As Long
        Get
            tillid = mytill
        End Get
        Set(ByVal Value As Long)
            mytill = Value
        End Set
    End Property


End Class
