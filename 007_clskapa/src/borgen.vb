''' <summary>
''' Holds a record that ties one avtal to up to two hyresgäst objects, together with a numeric id
''' and two strings. Every property reads and writes its backing field directly with no checks, so
''' any of them can be set to Nothing. The constructor only sets tom to an empty string, so
''' kommentar, avtal and both hyresgäst fields stay Nothing and id stays zero until they are
''' assigned.
''' </summary>
Public Class borgen
    Private myborg1, myborg2 As hyresgäst
    Private mykommentar, mytom As String
    Private myid As Long
    Private myavtal As avtal
    Sub New()
        mytom = ""
    End Sub
    Property id() As Long
        Get
            Return myid
        End Get
        Set(ByVal Value As Long)
            myid = Value
        End Set
    End Property
    Property avtal() As avtal
        Get
            Return myavtal
        End Get
        Set(ByVal Value As avtal)
            myavtal = Value
        End Set
    End Property
    Property borgensman1() As hyresgäst
        Get
            Return myborg1
        End Get
        Set(ByVal Value As hyresgäst)
            myborg1 = Value
        End Set
    End Property
    Property borgensman2() As hyresgäst
        Get
            Return myborg2
        End Get
        Set(ByVal Value As hyresgäst)
            myborg2 = Value
        End Set
    End Property
    Property tom() As String
        Get
            Return mytom
        End Get
        Set(ByVal Value As String)
            mytom = Value
        End Set
    End Property
    Property kommentar() As String
        Get
            Return mykommentar
        End Get
        Set(ByVal Value As String)
            mykommentar = Value
        End Set
    End Property
End Class
