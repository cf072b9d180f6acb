' Holds a set of values around one hyresobjekt and avtal as plain properties: datum, säljhgid,
' säljandel, säljpris, arv, the köpare list and avgift. It has no logic of its own. The konvuppl
' class below exposes a hyresobjekt, a date, an amount, an ArrayList and a fee as public fields.
' Callers fill and read both classes, and nothing here checks or links the values.
Imports cl_skapa

Public Class försäljning
    Private myho As hyresobjekt
    Private myavt As avtal
    ''' <summary>
    ''' Set once, when the object is created, to the current date as a short date string in the
    ''' current culture's format, so any code that parses or compares datum must use the same
    ''' culture.
    ''' </summary>
    Private mydatum As String = Now.Date.ToShortDateString().ToString
    Private mysäljhgid As Long
    Private mysäljandel As Double
    Private mysäljpris As Double
    Private myarv As Integer
    ''' <summary>
    ''' Starts as Nothing and can only be replaced through the köpare property, so a caller must
    ''' assign a list before adding to it. ArrayList does not restrict the type of its elements.
    ''' </summary>
    Private myköpare As ArrayList
    Private myavgift As Double = 0
    ''' <summary>
    ''' The two flags are independent public fields, and nothing here stops both, or neither, from
    ''' being True.
    ''' </summary>
    Public avgift_debiteras_säljaren As Boolean = False
    Public avgift_debiteras_köparen As Boolean = False

    Public Property ho() As hyresobjekt
        Get
            Return myho
        End Get
        Set(ByVal Value As hyresobjekt)
            myho = Value
        End Set
    End Property

    Public Property avt() As avtal
        Get
            Return myavt
        End Get
        Set(ByVal Value As avtal)
            myavt = Value
        End Set
    End Property

    Public Property datum() As String
        Get
            Return mydatum
        End Get
        Set(ByVal Value As String)
            mydatum = Value
        End Set
    End Property

    Public Property säljhgid() As Long
        Get
            Return mysäljhgid
        End Get
        Set(ByVal Value As Long)
            mysäljhgid = Value
        End Set
    End Property

    Public Property säljandel() As Double
        Get
            Return mysäljandel
        End Get
        Set(ByVal Value As Double)
            mysäljandel = Value
        End Set
    End Property
    Public Property avgift() As Double
        Get
            Return myavgift
        End Get
        Set(ByVal Value As Double)
            myavgift = Value
        End Set
    End Property

    Public Property säljpris() As Double
        Get
            Return mysäljpris
        End Get
        Set(ByVal Value As Double)
            mysäljpris = Value
        End Set
    End Property

    Public Property arv() As Integer
        Get
            Return myarv
        End Get
        Set(ByVal Value As Integer)
            myarv = Value
        End Set
    End Property

    Public Property köpare() As ArrayList
        Get
            Return myköpare
        End Get
        Set(ByVal Value As ArrayList)
            myköpare = Value
        End Set
    End Property

End Class
Public Class konvuppl
    Public myho As hyresobjekt
    ''' <summary>
    ''' mydatum starts as Date's default value and myägare as Nothing until a caller assigns them.
    ''' </summary>
    Public mydatum As Date
    Public mybelopp As Double = 0
    Public myägare As ArrayList
    Public upplavg As Double = 0
End Class
