''' <summary>
''' Pairs a replutrid value with a rumid value as two Long properties; it carries data only and has
''' no logic of its own.
''' </summary>
Public Class regelitem
    Private myreplutrid As Long
    Private myrumid As Long
    Public Property replutrid As Long
        Get
            Return myreplutrid
        End Get
        Set(ByVal Value As Long)
            myreplutrid = Value
        End Set
    End Property
    Public Property rumid As Long
        Get
            Return myrumid
        End Get
        Set(ByVal Value As Long)
            myrumid = Value
        End Set
    End Property
End Class
