''' <summary>
''' A picture (a row in Bilder): bildnamn is the file name, path the folder it lies in. id 0 means
''' the picture has no Bilder row yet. The *_frånmobil fields hold where a picture taken on a
''' mobile unit lies on the mobile side.
''' </summary>
Public Class bild
    Public id As Long = 0
    Public namn As String = ""
    Public Beskrivning As String = ""
    Public bildnamn As String = ""
    Public path As String = ""
    Public skapad As String = ""
    Public av As Long = 0
    Public visaimobil As Boolean = False
    Public bildid_frånmobil As Long = 0
    Public bildnamn_frånmobil As String = ""
    Public bildpath_frånmobil As String = ""
    Public Overrides Function ToString() As String
        Return namn
    End Function
End Class

''' <summary>
''' Typed list of bild. The id lookup returns the first match or Nothing.
''' </summary>
Public Class BildCollection
    Inherits System.Collections.CollectionBase
    Default Public Property Item(ByVal index As Integer) As bild
        Get
            Return CType(List(index), bild)
        End Get
        Set(ByVal Value As bild)
            List(index) = Value
        End Set
    End Property
    Public Function Add(ByVal value As bild) As Integer
        Return (List.Add(value))
    End Function
    Public Function GetObjektFromID(ByVal id As Long) As bild
        For Each b As bild In List
            If b.id = id Then Return b
        Next
        Return Nothing
    End Function
    Public Sub Remove(ByVal value As bild)
        List.Remove(value)
    End Sub
    Public Function Contains(ByVal value As bild) As Boolean
        Return (List.Contains(value))
    End Function
End Class
