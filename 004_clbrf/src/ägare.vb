''' <summary>
''' Plain data holder pairing a cl_skapa.hyresgäst reference with two Double shares and a from/tom
''' pair of strings, each property storing and returning its value unchanged.
''' </summary>
Public Class ägare
    ''' <summary>
    ''' Starts as Nothing, so code reading hg must handle an unset reference.
    ''' </summary>
    Dim myhg As cl_skapa.hyresgäst = Nothing
    ''' <summary>
    ''' Shares default to 0 and accept any Double without range checks.
    ''' </summary>
    Dim myandel As Double = 0
    ''' <summary>
    ''' from and tom stay free text, defaulting to empty strings, with no parsing or ordering
    ''' enforced.
    ''' </summary>
    Dim myfrom As String = ""
    Dim mytom As String = ""
    Dim mysäljandel As Double = 0

    Public Property hg As cl_skapa.hyresgäst
        Get
            Return myhg
        End Get
        Set(ByVal value As cl_skapa.hyresgäst)
            myhg = value
        End Set
    End Property

    Public Property andel As Double
        Get
            Return myandel
        End Get
        Set(ByVal value As Double)
            myandel = value
        End Set
    End Property
    Public Property säljandel As Double
        Get
            Return mysäljandel
        End Get
        Set(ByVal value As Double)
            mysäljandel = value
        End Set
    End Property
    Public Property from As String
        Get
            Return myfrom
        End Get
        Set(ByVal value As String)
            myfrom = value
        End Set
    End Property

    Public Property tom As String
        Get
            Return mytom
        End Get
        Set(ByVal value As String)
            mytom = value
        End Set
    End Property

End Class
