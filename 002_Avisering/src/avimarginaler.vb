''' <summary>
''' Holds one string, bgpg, and three numbered pairs of Double values, avix1/aviy1 through
''' avix3/aviy3. They are plain get/set properties that store and return values unchanged, with no
''' range checks or unit conversion.
''' </summary>
Public Class avimarginaler
    ''' <summary>
    ''' None of these fields has an initializer, so bgpg reads Nothing and each Double reads 0 until
    ''' a caller sets it.
    ''' </summary>
    Private mybgpg As String : Private myavix1 As Double : Private myaviy1 As Double : Private myavix2 As Double : Private myaviy2 As Double : Private myavix3 As Double : Private myaviy3 As Double
    Public Property bgpg() As String
        Get
            bgpg = mybgpg
        End Get
        Set(ByVal Value As String)
            mybgpg = Value
        End Set
    End Property
    Public Property avix1() As Double
        Get
            avix1 = myavix1
        End Get
        Set(ByVal Value As Double)
            myavix1 = Value
        End Set
    End Property
    Public Property aviy1() As Double
        Get
            aviy1 = myaviy1
        End Get
        Set(ByVal Value As Double)
            myaviy1 = Value
        End Set
    End Property
    Public Property avix2() As Double
        Get
            avix2 = myavix2
        End Get
        Set(ByVal Value As Double)
            myavix2 = Value
        End Set
    End Property
    Public Property aviy2() As Double
        Get
            aviy2 = myaviy2
        End Get
        Set(ByVal Value As Double)
            myaviy2 = Value
        End Set
    End Property
    Public Property avix3() As Double
        Get
            avix3 = myavix3
        End Get
        Set(ByVal Value As Double)
            myavix3 = Value
        End Set
    End Property
    Public Property aviy3() As Double
        Get
            aviy3 = myaviy3
        End Get
        Set(ByVal Value As Double)
            myaviy3 = Value
        End Set
    End Property
End Class
