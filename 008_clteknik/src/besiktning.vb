''' <summary>
''' An inspection (a row in Besiktning) of a rental unit, with the judged rooms, room parts and
''' equipment. id 0 means not saved yet. utfördnär is the date text it was done ("" = not done).
''' </summary>
Public Class besiktning
    Public id As Long = 0
    Public ho As cl_skapa.hyresobjekt = Nothing
    Public datum As String = ""
    Public hg1 As String = ""
    Public hg1epost As String = ""
    Public hg1närvarande As Boolean = False
    Public hg2 As String = ""
    Public hg2epost As String = ""
    Public hg2närvarande As Boolean = False
    Public möblerat As Boolean = False
    Public städat As Boolean = False
    Public Utförd As Boolean = False
    Public utfördnär As String = ""
    Public nycklaråterlämnade As Boolean = False
    Public antalnycklar As Integer = 0
    Public beskrivning As String = ""
    Public skapad As String = ""
    Public skapadav As Long = 0
    Public skapadnär As String = ""
    Public ansvarig_användare As cl_skapa.user = Nothing
    Public ansvarig_extern As cl_skapa.extkontakt = Nothing
    Public besrum As BesrumCollection = Nothing
    Public besrumsdelar As besrumsdelcollection = Nothing
    Public besutrustning As besutrcollection = Nothing
    Public bilder As BildCollection = Nothing
    Public åtgärder As ÅtgColl = Nothing
    Public Overrides Function ToString() As String
        Return datum
    End Function
End Class

''' <summary>Typed list of besiktning; the id lookup returns the first match or Nothing.</summary>
Public Class BesiktningCollection
    Inherits System.Collections.CollectionBase
    Default Public Property Item(ByVal index As Integer) As besiktning
        Get
            Return CType(List(index), besiktning)
        End Get
        Set(ByVal Value As besiktning)
            List(index) = Value
        End Set
    End Property
    Public Function Add(ByVal value As besiktning) As Integer
        Return (List.Add(value))
    End Function
    Public Function GetObjektFromID(ByVal id As Long) As besiktning
        For Each b As besiktning In List
            If b.id = id Then Return b
        Next
        Return Nothing
    End Function
    Public Sub Remove(ByVal value As besiktning)
        List.Remove(value)
    End Sub
    Public Function Contains(ByVal value As besiktning) As Boolean
        Return (List.Contains(value))
    End Function
End Class
