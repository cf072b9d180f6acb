' Wraps CollectionBase as a list of dokument objects, so each accessor casts to or accepts only
' that type while the base list does the storing. Lookup by database ID is a linear scan.
Imports System.Collections
Public Class DokumentColl
	Inherits CollectionBase
	Default Public Property item(ByVal index As Integer) As dokument
		Get
			Return CType(MyBase.List(index), dokument)
		End Get
		Set(ByVal Value As dokument)
			MyBase.List(index) = Value
		End Set
	End Property

	Function Add(ByVal value As dokument) As Integer
		Return (MyBase.List.Add(value))
	End Function

	Function IndexOf(ByVal value As dokument) As Integer
		Return (MyBase.List.IndexOf(value))
	End Function

	''' <summary>
	''' Scans in list order and returns the first item whose id matches, or Nothing if none does;
	''' unsaved items all share id 0, so looking up 0 returns the first of them.
	''' </summary>
	Function GetObjektFromID(ByVal id As Long) As dokument
		GetObjektFromID = Nothing
		Dim tempItem As dokument
		For Each tempItem In List
			If tempItem.id = id Then
				GetObjektFromID = tempItem
				Exit Function
			End If
		Next
	End Function

	Sub Insert(ByVal index As Integer, ByVal value As dokument)
		MyBase.List.Insert(index, value)
	End Sub

	Sub Remove(ByVal value As dokument)
		MyBase.List.Remove(value)
	End Sub

	Function Contains(ByVal value As dokument) As Boolean
		Return (MyBase.List.Contains(value))
	End Function

End Class
