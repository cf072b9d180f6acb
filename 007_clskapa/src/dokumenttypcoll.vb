' Keeps dokumenttyp objects in a CollectionBase list; each accessor casts to or accepts only that
' type and passes straight to the base list.
Imports System.Collections
Public Class dokumenttypcoll
	Inherits collectionbase
	Default Public Property item(ByVal index As Integer) As dokumenttyp
		Get
			Return CType(MyBase.List(index), dokumenttyp)
		End Get
		Set(ByVal Value As dokumenttyp)
			MyBase.List(index) = Value
		End Set
	End Property

	Function Add(ByVal value As dokumenttyp) As Integer
		Return (MyBase.List.Add(value))
	End Function

	Function IndexOf(ByVal value As dokumenttyp) As Integer
		Return (MyBase.List.IndexOf(value))
	End Function

	''' <summary>
	''' A linear scan that returns the first item with a matching id, or Nothing; with duplicate
	''' ids, the earlier entry wins.
	''' </summary>
	Function GetObjektFromID(ByVal id As Long) As dokumenttyp
		GetObjektFromID = Nothing
		Dim tempItem As dokumenttyp
		For Each tempItem In List
			If tempItem.id = id Then
				GetObjektFromID = tempItem
				Exit Function
			End If
		Next
	End Function

	Sub Insert(ByVal index As Integer, ByVal value As dokumenttyp)
		MyBase.List.Insert(index, value)
	End Sub

	Sub Remove(ByVal value As dokumenttyp)
		MyBase.List.Remove(value)
	End Sub

	Function Contains(ByVal value As dokumenttyp) As Boolean
		Return (MyBase.List.Contains(value))
	End Function

End Class
