''' <summary>
''' Holds one equipment record: its utrustning, an optional rum, the hyresobjekt, dates, supplier,
''' model, warranty, notes, creator and pictures. The properties are plain get/set wrappers over
''' private fields. ToString joins the equipment name and model into a display label and marks
''' records that have no rum attached.
''' </summary>
Public Class rumutrustning
    Private myutr As utrustning
    Public hyresobjekt As cl_skapa.hyresobjekt = Nothing
    Private mydatum As String = ""
    Private myleverantör As String = ""
    Private mymodell As String = ""
    Private mygarantiff As String = ""
    Private mynotering As String = ""
    Private myrum As rum
    Public from As String = ""
    ''' <summary>
    ''' Unlike from, tom starts as the underscore pattern rather than empty, so an unset value is
    ''' not blank.
    ''' </summary>
    Private mytom As String = "____-__-__"
    Public skapadnär As String = ""
    Public bilder As BildCollection = Nothing
    Public skapadav As cl_skapa.user = Nothing
    Public Overrides Function ToString() As String
        ' With no rum the label gets " [okopplat]" appended, so name "A" and modell "B" give "A ,B
        ' [okopplat]"; utrustning must be set before calling.
        If rum Is Nothing Then
            Return utrustning.Namn & " ," & modell & " [okopplat]"
        Else
            Return utrustning.Namn & " ," & modell
        End If
    End Function
    Public Property utrustning() As utrustning
        Get
            Return myutr
        End Get
        Set(ByVal value As utrustning)
            myutr = value
        End Set
    End Property
    Public Property rum() As rum
        Get
            Return myrum
        End Get
        Set(ByVal value As rum)
            myrum = value
        End Set
    End Property
    Public Property tom() As String
        Get
            Return mytom
        End Get
        Set(ByVal value As String)
            mytom = value
        End Set
    End Property
  Public Property installationsdatum() As String
    Get
      Return mydatum
    End Get
    Set(ByVal value As String)
      mydatum = value
    End Set
  End Property
  Public Property leverantör() As String
    Get
      Return myleverantör
    End Get
    Set(ByVal value As String)
      myleverantör = value
    End Set
  End Property
  Public Property modell() As String
    Get
      Return mymodell
    End Get
    Set(ByVal value As String)
      mymodell = value
    End Set
  End Property
  Public Property garantiförfaller() As String
    Get
      Return mygarantiff
    End Get
    Set(ByVal value As String)
      mygarantiff = value
    End Set
  End Property
  Public Property notering() As String
    Get
      Return mynotering
    End Get
    Set(ByVal value As String)
      mynotering = value
    End Set
  End Property

End Class
