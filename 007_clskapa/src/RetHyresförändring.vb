' Bundles the inputs of one rent change: an avtal, a hyresobjekt, a Long id, two Double amounts, a
' month count and a from string. Each is exposed through a plain get/set property with no checks
' or derived values.
Imports cl_Help
Imports System.Data.SqlClient

Public Class RetHyresförändring

    Private myavtal As avtal
    Private myho As hyresobjekt
    Private mydebid As Long
    Private mybelopp As Double
    ''' <summary>
    ''' Starts as an empty string, unlike myavtal and myho, so from returns "" rather than Nothing
    ''' on a new instance. The numeric fields start at zero.
    ''' </summary>
    Private myfrom As String = ""
    Private mymånader As Integer
    Private myfördbelopp As Double

    Public Property avtal As avtal
        Get
            Return myavtal
        End Get
        Set(ByVal Value As avtal)
            myavtal = Value
        End Set
    End Property

    Public Property månader As Integer
        Get
            Return mymånader
        End Get
        Set(ByVal Value As Integer)
            mymånader = Value
        End Set
    End Property

    Public Property fördbelopp As Double
        Get
            Return myfördbelopp
        End Get
        Set(ByVal Value As Double)
            myfördbelopp = Value
        End Set
    End Property

    Public Property ho As hyresobjekt
        Get
            Return myho
        End Get
        Set(ByVal Value As hyresobjekt)
            myho = Value
        End Set
    End Property

    Public Property debid As Long
        Get
            Return mydebid
        End Get
        Set(ByVal Value As Long)
            mydebid = Value
        End Set
    End Property

    Public Property belopp As Double
        Get
            Return mybelopp
        End Get
        Set(ByVal Value As Double)
            mybelopp = Value
        End Set
    End Property

    Public Property from As String
        Get
            Return myfrom
        End Get
        Set(ByVal Value As String)
            myfrom = Value
        End Set
    End Property

End Class
