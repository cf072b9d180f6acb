''' <summary>
''' Holds a Long id and a String fil through plain read-write properties over private fields; unset
''' values stay zero and Nothing.
''' </summary>
Public Class krav
    Private myid As Long
    Private myfil As String

    Property id As Long
        Get
            Return myid
        End Get
        Set(value As Long)
            myid = value
        End Set
    End Property

    Property fil As String
        Get
            Return myfil
        End Get
        Set(value As String)
            myfil = value
        End Set
    End Property

End Class
