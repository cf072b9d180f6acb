''' <summary>
''' Describes one month entry by its månad text, ffdatum, avitext, index and visaregkod flag.
''' AvimånadColl, the untyped ArrayList subclass below, is the type of Avibatch.månader.
''' </summary>
Public Class avimånad
    Private mymånad As String = "" : Private myffdatum As String = "" : Private myavitext As String = "" : Private myindex As Int32
    Public visaregkod As Boolean = False

    Public Property index() As Int32
        Get
            index = myindex
        End Get
        Set(ByVal Value As Int32)
            myindex = Value
        End Set
    End Property

    Public Property månad() As String
        Get
            månad = mymånad
        End Get
        Set(ByVal Value As String)
            mymånad = Value
        End Set
    End Property
    Public Property ffdatum() As String
        Get
            ffdatum = myffdatum
        End Get
        Set(ByVal Value As String)
            myffdatum = Value
        End Set
    End Property
    Public Property avitext() As String
        Get
            avitext = myavitext
        End Get
        Set(ByVal Value As String)
            myavitext = Value
        End Set
    End Property
    ''' <summary>
    ''' The only constructor, so every instance gets its månad, ffdatum and index at creation.
    ''' avitext stays "" and visaregkod stays False until set.
    ''' </summary>
    Public Sub New(ByVal månad As String, ByVal ffdatum As String, ByVal idx As Int32)
        mymånad = månad : myffdatum = ffdatum : myindex = idx
    End Sub
End Class
Public Class AvimånadColl
    Inherits ArrayList
End Class
