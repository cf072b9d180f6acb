''' <summary>
''' Stores per-tenant data as get/set wrappers with no validation. It holds the hyresgäst; the
''' clearingnr, konto and betnr strings; an Integer betdag and a sekel string. It also holds the
''' förmedgivande and skallmakuleras flags with their string-typed medgivandeskickat and
''' makuleringskickad counterparts, plus the public nästamånad field, which has no property around
''' it.
''' </summary>
Public Class ag
    Private myhg As hyresgäst
    ''' <summary>
    ''' These four strings start empty rather than Nothing, so callers can compare or Trim them
    ''' without a null check. betnr and sekel have no initializer and stay Nothing until set.
    ''' </summary>
    Private myclearing As String = ""
    Private mykonto As String = ""
    Private mybetnr As String
    Private mymedgskickad As String = ""
    Private mymakskickad As String = ""
    Private myförmedgivande As Boolean
    Private myskallmakuleras As Boolean
    ''' <summary>
    ''' betdag defaults to 0, and its setter accepts any Integer, so no day range is enforced here.
    ''' </summary>
    Private mybetdag As Integer
    Private mysekel As String
    Public nästamånad As Boolean = False
    Public Property betdag() As Integer
        Get
            Return Me.mybetdag
        End Get
        Set(ByVal Value As Integer)
            Me.mybetdag = Value
        End Set
    End Property
    Public Property sekel() As String
        Get
            Return Me.mysekel
        End Get
        Set(ByVal Value As String)
            Me.mysekel = Value
        End Set
    End Property
    Public Property hyresgäst() As hyresgäst
        Get
            Return Me.myhg
        End Get
        Set(ByVal Value As hyresgäst)
            Me.myhg = Value
        End Set
    End Property
    Public Property betnr() As String
        Get
            Return Me.mybetnr
        End Get
        Set(ByVal Value As String)
            Me.mybetnr = Value
        End Set
    End Property
    Public Property clearingnr() As String
        Get
            Return Me.myclearing
        End Get
        Set(ByVal Value As String)
            Me.myclearing = Value
        End Set
    End Property
    Public Property konto() As String
        Get
            Return Me.mykonto
        End Get
        Set(ByVal Value As String)
            Me.mykonto = Value
        End Set
    End Property
    Public Property förmedgivande() As Boolean
        Get
            Return Me.myförmedgivande
        End Get
        Set(ByVal Value As Boolean)
            Me.myförmedgivande = Value
        End Set
    End Property
    Public Property medgivandeskickat() As String
        Get
            Return Me.mymedgskickad
        End Get
        Set(ByVal Value As String)
            Me.mymedgskickad = Value
        End Set
    End Property
    Public Property skallmakuleras() As Boolean
        Get
            Return Me.myskallmakuleras
        End Get
        Set(ByVal Value As Boolean)
            Me.myskallmakuleras = Value
        End Set
    End Property
    Public Property makuleringskickad() As String
        Get
            Return Me.mymakskickad
        End Get
        Set(ByVal Value As String)
            Me.mymakskickad = Value
        End Set
    End Property
End Class
