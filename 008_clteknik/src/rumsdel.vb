''' <summary>
''' Holds a named, numbered part with creator info; Namn, id and std are plain get/set properties
''' over private fields, and the object displays as its name.
''' </summary>
Public Class rumsdel
    ''' <summary>
    ''' Namn starts empty, while the two Long fields stay zero until assigned.
    ''' </summary>
    Private mynamn As String = "", myid As Long, myhogiastd As Long
    Public skapadnär As String = ""
    Public skapadav As cl_skapa.user = Nothing
    Public Overrides Function ToString() As String
        Return Namn
    End Function

    Public Property Namn() As String
        Get
            Return mynamn
        End Get
        Set(value As String)
            mynamn = value
        End Set
    End Property
    Public Property id() As Long
        Get
            Return myid
        End Get
        Set(value As Long)
            myid = value
        End Set
    End Property
    Public Property std() As Long
        Get
            Return myhogiastd
        End Get
        Set(value As Long)
            myhogiastd = value
        End Set
    End Property
End Class
