' Holds one postal address as plain strings, with no checks and no database access. The
' constructor takes the street, postal code and town, while municipality, second address line and
' country are optional and default to empty strings. After construction no field is Nothing unless
' a caller passes Nothing. ToString joins only three of the fields into a one-line summary.
Imports ADODB

Public Class PostAdress

    Private MyAdressID As Long
    Private MyAdress As String = "" 'As String
    Private MyAdress2 As String = ""
    Private MyLand As String
    Private MyPostnr As String = "" 'As String
    Private MyOrt As String = "" 'As String
    Private MyKommun As String

    ''' <summary>
    ''' This is the only constructor. It sets every property, so MyLand and MyKommun get a value
    ''' here even though their declarations have no initializer.
    ''' </summary>
    Public Sub New(ByVal aAdress As String, ByVal aPostnr As String, ByVal aOrt As String, Optional ByVal aKommun As String = "", Optional ByVal aAdress2 As String = "", Optional ByVal aLand As String = "")
        Adress = aAdress
        Postnr = aPostnr
        Ort = aOrt
        Kommun = aKommun
        Adress2 = aAdress2
        Land = aLand
    End Sub

    ''' <summary>
    ''' Kommun, Adress2 and Land are left out. For example, Adress "A", Postnr "P" and Ort "O" give
    ''' "A, P O". Empty parts still keep their separators, so all three empty give ", ".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Adress & ", " & Postnr & " " & Ort
    End Function
    Property Adress() As String
        Get
            Return myAdress
        End Get
        Set(ByVal Value As String)
            myAdress = Value
        End Set
    End Property
    Property Adress2() As String
        Get
            Return myAdress2
        End Get
        Set(ByVal Value As String)
            myAdress2 = Value
        End Set
    End Property
    Property Kommun() As String
        Get
            Return MyKommun
        End Get
        Set(ByVal Value As String)
            MyKommun = Value
        End Set
    End Property
    Property Land() As String
        Get
            Return MyLand
        End Get
        Set(ByVal Value As String)
            MyLand = Value
        End Set
    End Property
    Property Postnr() As String
        Get
            Return myPostnr
        End Get
        Set(ByVal Value As String)
            myPostnr = Value
        End Set
    End Property
    Property Ort() As String
        Get
            Return myOrt
        End Get
        Set(ByVal Value As String)
            myOrt = Value
        End Set
    End Property

End Class
