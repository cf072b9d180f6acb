''' <summary>
''' Records one entry against a Notice, with a datum string and a notering text. datum starts as ""
''' while notering reads Nothing until set, and avi is only a stored reference.
''' </summary>
Public Class backning
    Private myavi As Notice
    Private mydatum As String = ""
    Private mynote As String
    Public Property avi() As Notice
        Get
            avi = myavi
        End Get
        Set(ByVal Value As Notice)
            myavi = Value
        End Set
    End Property
    Public Property datum() As String
        Get
            datum = mydatum
        End Get
        Set(ByVal Value As String)
            mydatum = Value
        End Set
    End Property
    Public Property notering() As String
        Get
            notering = mynote
        End Get
        Set(ByVal Value As String)
            mynote = Value
        End Set
    End Property
End Class
