''' <summary>
''' Holds one contract's name, description, file path, logotype and its tenant, rental object and
''' agreement objects behind plain get/set properties that do no checking. ToString returns the
''' name, so a list of these objects shows contract names.
''' </summary>
Public Class kontrakt
    Private mynamn As String = ""
    Private mybeskrivning As String = ""
    Private myhg As cl_skapa.hyresgäst
    Private myfil As String = ""
    Private myho As cl_skapa.hyresobjekt
    Private myavt As cl_skapa.avtal
    ''' <summary>
    ''' With no name set, this returns an empty string, because mynamn starts as "".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return namn
    End Function
    ''' <summary>
    ''' This field has no initializer, unlike the other string fields, so logotype returns Nothing
    ''' until it is set.
    ''' </summary>
    Dim mylogga As String

    Public Property RentalObject() As cl_skapa.hyresobjekt
        Get
            Return myho
        End Get
        Set(ByVal value As cl_skapa.hyresobjekt)
            myho = value
        End Set
    End Property
    Public Property Tenant() As cl_skapa.hyresgäst
        Get
            Return myhg
        End Get
        Set(ByVal value As cl_skapa.hyresgäst)
            myhg = value
        End Set
    End Property
    Public Property avtal() As cl_skapa.avtal
        Get
            Return myavt
        End Get
        Set(ByVal value As cl_skapa.avtal)
            myavt = value
        End Set
    End Property
    Public Property namn() As String
        Get
            Return mynamn
        End Get
        Set(ByVal Value As String)
            mynamn = Value
        End Set
    End Property
    Public Property beskrivning() As String
        Get
            Return mybeskrivning
        End Get
        Set(ByVal Value As String)
            mybeskrivning = Value
        End Set
    End Property
    ''' <summary>
    ''' ContractListItem sets this to the temp folder combined with namn, then saves the plug-in's
    ''' generated document to that path.
    ''' </summary>
    Public Property fil() As String
        Get
            Return myfil
        End Get
        Set(ByVal Value As String)
            myfil = Value
        End Set
    End Property
    Public Property logotype() As String
        Get
            Return mylogga
        End Get
        Set(ByVal Value As String)
            mylogga = Value
        End Set
    End Property

End Class
