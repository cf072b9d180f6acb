' hantera omdömmen
''' <summary>
''' Plain holder for one rating with its note. Nothing is validated, so rumid and hoid may be 0
''' until set. notering starts as an empty string.
''' </summary>
Public Class omdömme
    Private mynotering As String = "" 'as string
    Private mygradering As gradering
    Private myrumid As Long
    Private myhoid As Long

    Property notering() As String
        Get
            Return mynotering
        End Get
        Set(ByVal Value As String)
            mynotering = Value
        End Set
    End Property
    Property gradering() As gradering
        Get
            Return mygradering
        End Get
        Set(ByVal Value As gradering)
            mygradering = Value
        End Set
    End Property
    Property rumid() As Long
        Get
            Return myrumid
        End Get
        Set(ByVal Value As Long)
            myrumid = Value
        End Set
    End Property
    Property hoid() As Long
        Get
            Return myhoid
        End Get
        Set(ByVal Value As Long)
            myhoid = Value
        End Set
    End Property
End Class
