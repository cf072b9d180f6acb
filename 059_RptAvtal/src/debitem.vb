''' <summary>
''' Holds one line's text, cl_skapa.Koder code, sum, VAT and outhyrt value, each property storing
''' and returning its private field unchanged, with no validation or rounding.
''' </summary>
Public Class debitem
    ''' <summary>
    ''' Starts as an empty string, so Text is never Nothing unless a caller assigns Nothing.
    ''' </summary>
    Private mytext As String = ""
    Public Property Text As String
        Get
            Return mytext
        End Get
        Set(value As String)
            mytext = value
        End Set
    End Property
    ''' <summary>
    ''' Keeps the default value of cl_skapa.Koder until Code is set.
    ''' </summary>
    Private mykod As cl_skapa.Koder
    Public Property Code As cl_skapa.Koder
        Get
            Return mykod
        End Get
        Set(value As cl_skapa.Koder)
            mykod = value
        End Set
    End Property
    ''' <summary>
    ''' Starts at 0 until set; Sum and Vat are stored independently, so nothing here keeps them
    ''' consistent.
    ''' </summary>
    Private mysum As Double
    Public Property Sum As Double
        Get
            Return mysum
        End Get
        Set(value As Double)
            mysum = value
        End Set
    End Property
    Private mymoms As Double
    Public Property Vat As Double
        Get
            Return mymoms
        End Get
        Set(value As Double)
            mymoms = value
        End Set
    End Property
    Private myouthyrt As Double
    Public Property outhyrt() As Double
        Get
            Return myouthyrt
        End Get
        Set(ByVal Value As Double)
            myouthyrt = Value
        End Set
    End Property
End Class
