''' <summary>
''' Holds a Long id and a String fil. fil stays Nothing until it is assigned, because myfil has no
''' initial value.
''' </summary>
Public Class påm

    Dim myid As Long
    Dim myfil As String

    Public Property id() As Long
        Get
            id = myid
        End Get
        Set(ByVal Value As Long)
            myid = Value
        End Set
    End Property

    Public Property fil() As String
        Get
            fil = myfil
        End Get
        Set(ByVal Value As String)
            myfil = Value
        End Set
    End Property
End Class
