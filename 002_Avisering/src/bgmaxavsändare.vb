''' <summary>
''' Holds Namn, Meddelande, Adress1, Adress2 and Orgnummer as string properties that store and
''' return values unchanged. Namn, Meddelande and Adress2 start as "", but Adress1 and Orgnummer
''' have no initializer and read Nothing until set, so callers formatting them must handle Nothing.
''' </summary>
Public Class bgmaxavsändare
    Private mynamn As String = "" : Private mymedd As String = "" : Private myadress1 As String : Private myadress2 As String = "" : Private myorgnr As String
    Public Property Namn() As String
        Get
            Namn = mynamn
        End Get
        Set(ByVal Value As String)
            mynamn = Value
        End Set
    End Property
    Public Property Meddelande() As String
        Get
            Meddelande = mymedd
        End Get
        Set(ByVal Value As String)
            mymedd = Value
        End Set
    End Property
    Public Property Adress1() As String
        Get
            Adress1 = myadress1
        End Get
        Set(ByVal Value As String)
            myadress1 = Value
        End Set
    End Property
    Public Property Adress2() As String
        Get
            Adress2 = myadress2
        End Get
        Set(ByVal Value As String)
            myadress2 = Value
        End Set
    End Property
    Public Property Orgnummer() As String
        Get
            Orgnummer = myorgnr
        End Get
        Set(ByVal Value As String)
            myorgnr = Value
        End Set
    End Property

End Class
