''' <summary>
''' Holds round notes. rondnotering carries the note text, the id of the round event it belongs to
''' (0 until set) and its date as a string, and rondnoteringcoll keeps these notes in a typed
''' CollectionBase list. Lookups compare rondhändelseid and the datum string exactly, so dates must
''' be written in the same form to match. GetObjektFromIDAndDatum returns the first match or
''' Nothing, while GetAllFromIDAndDatum gathers every match into a new rondnoteringcoll that is
''' empty when none match.
''' </summary>
Public Class rondnoteringcoll
	Inherits System.Collections.CollectionBase
	Default Public Property Item(ByVal index As Integer) As rondnotering
		Get
			Return CType(List(index), rondnotering)
		End Get
		Set(ByVal Value As rondnotering)
			List(index) = Value
		End Set
	End Property

	Public Function Add(ByVal value As rondnotering) As Integer
		Return (List.Add(value))
	End Function

	Public Function IndexOf(ByVal value As rondnotering) As Integer
		Return (List.IndexOf(value))
	End Function
	Public Function GetObjektFromIDAndDatum(ByVal id As Long, ByVal dat As String) As rondnotering
		Dim enumerator As IEnumerator
		Dim asset As rondnotering
		enumerator = List.GetEnumerator
		Do Until enumerator.MoveNext = False
			asset = enumerator.Current
			If asset.rondhändelseid = id And asset.datum = dat Then
				Return asset
			End If
		Loop
		Return Nothing
	End Function
	Public Function GetAllFromIDAndDatum(ByVal id As Long, ByVal dat As String) As rondnoteringcoll
		Dim enumerator As IEnumerator
		Dim aitem As rondnotering
		Dim bitem As New rondnoteringcoll
		enumerator = List.GetEnumerator
		Do Until enumerator.MoveNext = False
			aitem = enumerator.Current
			If aitem.rondhändelseid = id And aitem.datum = dat Then
				bitem.Add(aitem)
			End If
		Loop
		Return bitem
	End Function
	Public Sub Insert(ByVal index As Integer, ByVal value As rondnotering)
		List.Insert(index, value)
	End Sub

	Public Sub Remove(ByVal value As rondnotering)
		List.Remove(value)
	End Sub

	Public Function Contains(ByVal value As rondnotering) As Boolean
		Return (List.Contains(value))
	End Function

End Class
Public Class rondnotering
	Public rondhändelseid As Long = 0
	Public notering As String = ""
	Public datum As String = ""
End Class
