''' <summary>
''' A room judged in an inspection (a row in Besiktningsrum). nyttutlåtande is the new verdict
''' (-1 none, 0 missing, 1 good, 2 approved, 3 bad); sistautlåtande is the room's judgement from
''' the inspection before, or Nothing.
''' </summary>
Public Class besrum
    Public id As Long = 0
    Public besid As Long = 0
    Public rum As rum = Nothing
    Public notering As String = ""
    Public nyttutlåtande As Integer = -1
    Public sistautlåtande As besrum = Nothing
    Public Overrides Function ToString() As String
        If rum Is Nothing Then Return notering
        Return rum.Namn
    End Function
End Class

''' <summary>A room part judged in an inspection (a row in Besiktningsrumsdelar).</summary>
Public Class besrumsdel
    Public id As Long = 0
    Public besid As Long = 0
    Public rum As rum = Nothing
    Public rumsdel As rumsdel = Nothing
    Public notering As String = ""
    Public nyttutlåtande As Integer = -1
    Public sistautlåtande As besrumsdel = Nothing
End Class

''' <summary>Equipment judged in an inspection (a row in Besiktningsutrustning).</summary>
Public Class besutr
    Public id As Long = 0
    Public besid As Long = 0
    Public rum As rum = Nothing
    Public utrustning As utrustning = Nothing
    Public notering As String = ""
    Public nyttutlåtande As Integer = -1
    Public sistautlåtande As besutr = Nothing
End Class

''' <summary>Typed list of besrum; the id lookup returns the first match or Nothing.</summary>
Public Class BesrumCollection
    Inherits System.Collections.CollectionBase
    Default Public Property Item(ByVal index As Integer) As besrum
        Get
            Return CType(List(index), besrum)
        End Get
        Set(ByVal Value As besrum)
            List(index) = Value
        End Set
    End Property
    Public Function Add(ByVal value As besrum) As Integer
        Return (List.Add(value))
    End Function
    Public Function GetObjektFromID(ByVal id As Long) As besrum
        For Each b As besrum In List
            If b.id = id Then Return b
        Next
        Return Nothing
    End Function
    Public Sub Remove(ByVal value As besrum)
        List.Remove(value)
    End Sub
End Class

''' <summary>Typed list of besrumsdel; the id lookup returns the first match or Nothing.</summary>
Public Class besrumsdelcollection
    Inherits System.Collections.CollectionBase
    Default Public Property Item(ByVal index As Integer) As besrumsdel
        Get
            Return CType(List(index), besrumsdel)
        End Get
        Set(ByVal Value As besrumsdel)
            List(index) = Value
        End Set
    End Property
    Public Function Add(ByVal value As besrumsdel) As Integer
        Return (List.Add(value))
    End Function
    Public Function GetObjektFromID(ByVal id As Long) As besrumsdel
        For Each b As besrumsdel In List
            If b.id = id Then Return b
        Next
        Return Nothing
    End Function
    Public Sub Remove(ByVal value As besrumsdel)
        List.Remove(value)
    End Sub
End Class

''' <summary>Typed list of besutr; the id lookup returns the first match or Nothing.</summary>
Public Class besutrcollection
    Inherits System.Collections.CollectionBase
    Default Public Property Item(ByVal index As Integer) As besutr
        Get
            Return CType(List(index), besutr)
        End Get
        Set(ByVal Value As besutr)
            List(index) = Value
        End Set
    End Property
    Public Function Add(ByVal value As besutr) As Integer
        Return (List.Add(value))
    End Function
    Public Function GetObjektFromID(ByVal id As Long) As besutr
        For Each b As besutr In List
            If b.id = id Then Return b
        Next
        Return Nothing
    End Function
    Public Sub Remove(ByVal value As besutr)
        List.Remove(value)
    End Sub
End Class
