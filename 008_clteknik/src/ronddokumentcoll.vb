''' <summary>
''' Keeps ronddokument items in a typed list on top of CollectionBase, casting on each read, and
''' finds them by round-event id and date. GetObjektFromIDAndDatum scans in insertion order and
''' returns the first item whose rondhändelseid equals id and whose datum string equals dat exactly,
''' or Nothing. GetAllFromIDAndDatum applies the same test to every item and returns a new
''' ronddokumentcoll, which is empty when none match. Remove throws when the value is not in the
''' list.
''' </summary>
Public Class ronddokumentcoll
	Inherits System.Collections.CollectionBase
	Default Public Property Item(ByVal index As Integer) As ronddokument
		Get
			Return CType(List(index), ronddokument)
		End Get
		Set(ByVal Value As ronddokument)
			List(index) = Value
		End Set
	End Property

	Public Function Add(ByVal value As ronddokument) As Integer
		Return (List.Add(value))
	End Function

	Public Function IndexOf(ByVal value As ronddokument) As Integer
		Return (List.IndexOf(value))
	End Function
	Public Function GetObjektFromIDAndDatum(ByVal id As Long, ByVal dat As String) As ronddokument
		Dim enumerator As IEnumerator
		Dim asset As ronddokument
		enumerator = List.GetEnumerator
		Do Until enumerator.MoveNext = False
			asset = enumerator.Current
			If asset.rondhändelseid = id And asset.datum = dat Then
				Return asset
			End If
		Loop
		Return Nothing
	End Function
	Public Function GetAllFromIDAndDatum(ByVal id As Long, ByVal dat As String) As ronddokumentcoll
		Dim enumerator As IEnumerator
		Dim aitem As ronddokument
		Dim bitem As New ronddokumentcoll
		enumerator = List.GetEnumerator
		Do Until enumerator.MoveNext = False
			aitem = enumerator.Current
			If aitem.rondhändelseid = id And aitem.datum = dat Then
				bitem.Add(aitem)
			End If
		Loop
		Return bitem
	End Function
	Public Sub Insert(ByVal index As Integer, ByVal value As ronddokument)
		List.Insert(index, value)
	End Sub

	Public Sub Remove(ByVal value As ronddokument)
		List.Remove(value)
	End Sub

	Public Function Contains(ByVal value As ronddokument) As Boolean
		Return (List.Contains(value))
	End Function

End Class
