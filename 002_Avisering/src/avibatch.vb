''' <summary>
''' Pairs a batch's notice collection with its month collection. Both start as Nothing and are only
''' stored and returned, never built here.
''' </summary>
Public Class Avibatch
    Private myavier As AviCollection
    Private mymånader As AvimånadColl

    Public Property avier() As AviCollection
        Get
            avier = myavier
        End Get
        Set(ByVal Value As AviCollection)
            myavier = Value
        End Set
    End Property
    Public Property månader() As AvimånadColl
        Get
            månader = mymånader
        End Get
        Set(ByVal Value As AvimånadColl)
            mymånader = Value
        End Set
    End Property
End Class
