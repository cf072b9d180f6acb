' Holds one köpare entry as plain properties with no checks: a hyresgäst, a köperandel and a
' köppris. It also has a public Skickaavipåepost flag that stays False unless a caller sets it.
Imports cl_skapa

Public Class köpare
    Private myhg As hyresgäst
    Private myköperandel As Double
    Private myköppris As Double
    Public Skickaavipåepost As Boolean = False

    Public Property hg() As hyresgäst
        Get
            Return myhg
        End Get
        Set(ByVal Value As hyresgäst)
            myhg = Value
        End Set
    End Property

    Public Property köperandel() As Double
        Get
            Return myköperandel
        End Get
        Set(ByVal Value As Double)
            myköperandel = Value
        End Set
    End Property

    Public Property köppris() As Double
        Get
            Return myköppris
        End Get
        Set(ByVal Value As Double)
            myköppris = Value
        End Set
    End Property

End Class
