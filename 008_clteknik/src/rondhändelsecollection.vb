''' <summary>
''' Keeps rondhändelse items in a typed list built on CollectionBase, casting on each read.
''' GetObjektFromID scans in insertion order and returns the first item whose id equals the given
''' value, or Nothing when none does. Remove throws when the value is absent.
''' </summary>
Public Class rondhändelsecollection
	Inherits System.Collections.CollectionBase
	Default Public Property Item(ByVal index As Integer) As rondhändelse
		Get
			Return CType(List(index), rondhändelse)
		End Get
		Set(ByVal Value As rondhändelse)
			List(index) = Value
		End Set
	End Property

	Public Function Add(ByVal value As rondhändelse) As Integer
		Return (List.Add(value))
	End Function

	Public Function IndexOf(ByVal value As rondhändelse) As Integer
		Return (List.IndexOf(value))
	End Function
	Public Function GetObjektFromID(ByVal id As Long) As rondhändelse
		Dim enumerator As IEnumerator
		Dim asset As rondhändelse
		enumerator = List.GetEnumerator
		Do Until enumerator.MoveNext = False
			asset = enumerator.Current
			If asset.id = id Then
				Return asset
			End If
		Loop
		Return Nothing
	End Function
	Public Sub Insert(ByVal index As Integer, ByVal value As rondhändelse)
		List.Insert(index, value)
	End Sub

	Public Sub Remove(ByVal value As rondhändelse)
		List.Remove(value)
	End Sub

	Public Function Contains(ByVal value As rondhändelse) As Boolean
		Return (List.Contains(value))
	End Function

End Class
