''' <summary>
''' Holds one address record: a street line, postal number and town set at construction, plus a
''' numeric ID, a Kommun text, an Aviadress flag and a link back to the hyresgäst that owns it. Only
''' ToString combines the fields; every other member is a plain getter and setter over one backing
''' field.
''' </summary>
Public Class HG_Adress
    Dim MyAdressID As Long
    Dim MyAdress As String = ""
    Dim MyHG As hyresgäst
    Dim MyPostnr As String = ""
    Dim MyOrt As String = ""
    ''' <summary>
    ''' Unlike the other text fields this one has no initial value, so Kommun returns Nothing until
    ''' it is assigned.
    ''' </summary>
    Dim MyKommun As String

    Dim MyAviadress As Boolean
    ''' <summary>
    ''' Fills the fields through the property setters; AdressID, Kommun and Aviadress keep their
    ''' defaults until set afterwards.
    ''' </summary>
    Public Sub New(aAdress As String, aPostnr As String, aOrt As String, hg As hyresgäst)
        Adress = aAdress
        Postnr = aPostnr
        Ort = aOrt
        MyHG = hg
    End Sub
    ''' <summary>
    ''' Kommun and the flag are left out, so Adress "Gatan 1", Postnr "123 45" and Ort "Staden" give
    ''' "Gatan 1, 123 45 Staden".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Adress & ", " & Postnr & " " & Ort
    End Function
    Public Property AdressID As Long
        Get
            Return MyAdressID
        End Get
        Set(ByVal Value As Long)
            MyAdressID = Value
        End Set
    End Property
    Public Property Aviadress As Boolean
        Get
            Return MyAviadress
        End Get
        Set(ByVal Value As Boolean)
            MyAviadress = Value
        End Set
    End Property

    Public Property Adress As String
        Get
            Return MyAdress
        End Get
        Set(ByVal Value As String)
            MyAdress = Value
        End Set
    End Property
    Public Property Kommun As String
        Get
            Return MyKommun
        End Get
        Set(ByVal Value As String)
            MyKommun = Value
        End Set
    End Property

    Public Property Postnr As String
        Get
            Return MyPostnr
        End Get
        Set(ByVal Value As String)
            MyPostnr = Value
        End Set
    End Property
    Public Property Ort As String
        Get
            Return MyOrt
        End Get
        Set(ByVal Value As String)
            MyOrt = Value
        End Set
    End Property

    Public Property HG As hyresgäst
        Get
            Return MyHG
        End Get
        Set(ByVal Value As hyresgäst)
            MyHG = Value
        End Set
    End Property
End Class
