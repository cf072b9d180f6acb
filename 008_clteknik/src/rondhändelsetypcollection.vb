''' <summary>
''' Keeps rondhändelsetyp items in a typed list built on CollectionBase, casting on each read.
''' GetObjektFromID scans in insertion order and returns the first item whose ID property equals the
''' given value, or Nothing when none matches. Remove throws when the value is not in the list.
''' </summary>
Public Class rondhändelsetypcollection
	Inherits System.Collections.CollectionBase
	Default Public Property Item(ByVal index As Integer) As rondhändelsetyp
		Get
			Return CType(List(index), rondhändelsetyp)
		End Get
		Set(ByVal Value As rondhändelsetyp)
			List(index) = Value
		End Set
	End Property

	Public Function Add(ByVal value As rondhändelsetyp) As Integer
		Return (List.Add(value))
	End Function

	Public Function IndexOf(ByVal value As rondhändelsetyp) As Integer
		Return (List.IndexOf(value))
	End Function
	Public Function GetObjektFromID(ByVal id As Long) As rondhändelsetyp
		Dim enumerator As IEnumerator
		Dim asset As rondhändelsetyp
		enumerator = List.GetEnumerator
		Do Until enumerator.MoveNext = False
			asset = enumerator.Current
			If asset.ID = id Then
				Return asset
			End If
		Loop
		Return Nothing
	End Function
	Public Sub Insert(ByVal index As Integer, ByVal value As rondhändelsetyp)
		List.Insert(index, value)
	End Sub

	Public Sub Remove(ByVal value As rondhändelsetyp)
		List.Remove(value)
	End Sub

	Public Function Contains(ByVal value As rondhändelsetyp) As Boolean
		Return (List.Contains(value))
	End Function

End Class
