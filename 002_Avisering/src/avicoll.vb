''' <summary>
''' Holds notices in two ways: AviColl, an untyped ArrayList subclass, and AviCollection, a typed
''' CollectionBase subclass whose lookups find a notice by id, by nr or by ocr. The three lookups
''' share one probing scheme. Each pass of the loop checks position i, then up to nineteen positions
''' spaced a fixed stride ahead of it, then the mirror position counted from the end, and it returns
''' the first match it meets. For lists of up to 400 the stride is the whole count, so only the
''' front and back are checked; above that it is one twentieth of the count. All three lookups
''' return Nothing when nothing matches or the list is empty.
''' </summary>
Public Class AviColl
    Inherits ArrayList
End Class
Public Class AviCollection
    Inherits CollectionBase


    Public Default Property Item(ByVal index As Integer) As Notice
        Get
            Item = Nothing
        End Get
        Set(ByVal Value As Notice)
            ' An index of -1, which IndexOf returns for a notice not in the list, makes the set do
            ' nothing. Any other index outside the list throws from List.
            If index <> -1 Then List(index) = Value
        End Set
    End Property
    ''' <summary>
    ''' List runs CollectionBase's validation, which rejects Nothing with ArgumentNullException.
    ''' Every stored element is therefore a non-Nothing Notice, and the lookups can read its members
    ''' without a null check.
    ''' </summary>
    Public Function Add(ByVal value As Notice) As Integer
        Add = List.Add(value)
    End Function
    ''' <summary>
    ''' Returns -1 when the notice is absent, the same value the Item setter ignores.
    ''' </summary>
    Public Function IndexOf(ByVal value As Notice) As Integer
        IndexOf = List.IndexOf(value)
    End Function
    ''' <summary>
    ''' Worked example with 1000 notices: the stride is CLng(1000 / 20) = 50. Pass i = 0 checks 0,
    ''' 50, 100 … 950 and then 999, and pass i = 9 checks 9, 59 … 959 and then 990. Every index is
    ''' reached within the first 50 passes, but an id that is not present still runs all 1000
    ''' passes.
    ''' </summary>
    Public Function GetObjektFromID(ByVal id As Long) As Notice
        Dim i As Int32 = 0 : Dim search As Int64 = List.Count
        ' Above 400 the stride is Count / 20 rounded by CLng, which rounds halves to even: 410
        ' gives 20.5 and so 20, and 430 gives 21.5 and so 22. At 400 or fewer the stride equals
        ' Count, so no forward probe passes the bound test.
        If List.Count > 400 Then search = CLng(List.Count / 20)
        For i = 0 To List.Count - 1
            If CType(List.Item(i), Notice).id = id Then Return CType(List.Item(i), Notice)
            ' A forward probe is taken only when its index is below Count - 1, so the last element
            ' is reached only through the mirror check at the end of each pass.
            If i + search < List.Count - 1 Then If CType(List.Item(CInt(i + search)), Notice).id = id Then Return CType(List.Item(CInt(i + search)), Notice)
            If i + (search * 2) < List.Count - 1 Then If CType(List.Item(CInt(i + (search * 2))), Notice).id = id Then Return CType(List.Item(CInt(i + (search * 2))), Notice)
            If i + (search * 3) < List.Count - 1 Then If CType(List.Item(CInt(i + (search * 3))), Notice).id = id Then Return CType(List.Item(CInt(i + (search * 3))), Notice)
            If i + (search * 4) < List.Count - 1 Then If CType(List.Item(CInt(i + (search * 4))), Notice).id = id Then Return CType(List.Item(CInt(i + (search * 4))), Notice)
            If i + (search * 5) < List.Count - 1 Then If CType(List.Item(CInt(i + (search * 5))), Notice).id = id Then Return CType(List.Item(CInt(i + (search * 5))), Notice)
            If i + (search * 6) < List.Count - 1 Then If CType(List.Item(CInt(i + (search * 6))), Notice).id = id Then Return CType(List.Item(CInt(i + (search * 6))), Notice)
            If i + (search * 7) < List.Count - 1 Then If CType(List.Item(CInt(i + (search * 7))), Notice).id = id Then Return CType(List.Item(CInt(i + (search * 7))), Notice)
            If i + (search * 8) < List.Count - 1 Then If CType(List.Item(CInt(i + (search * 8))), Notice).id = id Then Return CType(List.Item(CInt(i + (search * 8))), Notice)
            If i + (search * 9) < List.Count - 1 Then If CType(List.Item(CInt(i + (search * 9))), Notice).id = id Then Return CType(List.Item(CInt(i + (search * 9))), Notice)
            If i + (search * 10) < List.Count - 1 Then If CType(List.Item(CInt(i + (search * 10))), Notice).id = id Then Return CType(List.Item(CInt(i + (search * 10))), Notice)
            If i + (search * 11) < List.Count - 1 Then If CType(List.Item(CInt(i + (search * 11))), Notice).id = id Then Return CType(List.Item(CInt(i + (search * 11))), Notice)
            If i + (search * 12) < List.Count - 1 Then If CType(List.Item(CInt(i + (search * 12))), Notice).id = id Then Return CType(List.Item(CInt(i + (search * 12))), Notice)
            If i + (search * 13) < List.Count - 1 Then If CType(List.Item(CInt(i + (search * 13))), Notice).id = id Then Return CType(List.Item(CInt(i + (search * 13))), Notice)
            If i + (search * 14) < List.Count - 1 Then If CType(List.Item(CInt(i + (search * 14))), Notice).id = id Then Return CType(List.Item(CInt(i + (search * 14))), Notice)
            If i + (search * 15) < List.Count - 1 Then If CType(List.Item(CInt(i + (search * 15))), Notice).id = id Then Return CType(List.Item(CInt(i + (search * 15))), Notice)
            If i + (search * 16) < List.Count - 1 Then If CType(List.Item(CInt(i + (search * 16))), Notice).id = id Then Return CType(List.Item(CInt(i + (search * 16))), Notice)
            If i + (search * 17) < List.Count - 1 Then If CType(List.Item(CInt(i + (search * 17))), Notice).id = id Then Return CType(List.Item(CInt(i + (search * 17))), Notice)
            If i + (search * 18) < List.Count - 1 Then If CType(List.Item(CInt(i + (search * 18))), Notice).id = id Then Return CType(List.Item(CInt(i + (search * 18))), Notice)
            If i + (search * 19) < List.Count - 1 Then If CType(List.Item(CInt(i + (search * 19))), Notice).id = id Then Return CType(List.Item(CInt(i + (search * 19))), Notice)
            ' The mirror check counts from the end: with 300 notices, an id at index 290 is found
            ' on pass i = 9 (299 - 9). With duplicate ids the first probe to hit wins, not the
            ' lowest index. For 1000 notices holding the id at 60 and 990, pass i = 9 returns
            ' index 990 before pass i = 10 reaches 60.
            If CType(List.Item(List.Count - 1 - i), Notice).id = id Then Return CType(List.Item(List.Count - 1 - i), Notice)
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Uses the same probing as GetObjektFromID but compares nr with VB's = operator, under which
    ''' Nothing and an empty string compare equal. Here the stride is an Int32 rounded by CInt,
    ''' which also rounds halves to even.
    ''' </summary>
    Public Function GetObjektFromNr(ByVal nr As String) As Notice
        Dim i As Int32 = 0 : Dim search As Int32 = List.Count
        If List.Count > 400 Then search = CInt(List.Count / 20)
        For i = 0 To List.Count - 1
            If CType(List.Item(i), Notice).nr = nr Then Return CType(List.Item(i), Notice)
            If i + search < List.Count - 1 Then If CType(List.Item(i + search), Notice).nr = nr Then Return CType(List.Item(i + search), Notice)
            If i + (search * 2) < List.Count - 1 Then If CType(List.Item(i + (search * 2)), Notice).nr = nr Then Return CType(List.Item(i + (search * 2)), Notice)
            If i + (search * 3) < List.Count - 1 Then If CType(List.Item(i + (search * 3)), Notice).nr = nr Then Return CType(List.Item(i + (search * 3)), Notice)
            If i + (search * 4) < List.Count - 1 Then If CType(List.Item(i + (search * 4)), Notice).nr = nr Then Return CType(List.Item(i + (search * 4)), Notice)
            If i + (search * 5) < List.Count - 1 Then If CType(List.Item(i + (search * 5)), Notice).nr = nr Then Return CType(List.Item(i + (search * 5)), Notice)
            If i + (search * 6) < List.Count - 1 Then If CType(List.Item(i + (search * 6)), Notice).nr = nr Then Return CType(List.Item(i + (search * 6)), Notice)
            If i + (search * 7) < List.Count - 1 Then If CType(List.Item(i + (search * 7)), Notice).nr = nr Then Return CType(List.Item(i + (search * 7)), Notice)
            If i + (search * 8) < List.Count - 1 Then If CType(List.Item(i + (search * 8)), Notice).nr = nr Then Return CType(List.Item(i + (search * 8)), Notice)
            If i + (search * 9) < List.Count - 1 Then If CType(List.Item(i + (search * 9)), Notice).nr = nr Then Return CType(List.Item(i + (search * 9)), Notice)
            If i + (search * 10) < List.Count - 1 Then If CType(List.Item(i + (search * 10)), Notice).nr = nr Then Return CType(List.Item(i + (search * 10)), Notice)
            If i + (search * 11) < List.Count - 1 Then If CType(List.Item(i + (search * 11)), Notice).nr = nr Then Return CType(List.Item(i + (search * 11)), Notice)
            If i + (search * 12) < List.Count - 1 Then If CType(List.Item(i + (search * 12)), Notice).nr = nr Then Return CType(List.Item(i + (search * 12)), Notice)
            If i + (search * 13) < List.Count - 1 Then If CType(List.Item(i + (search * 13)), Notice).nr = nr Then Return CType(List.Item(i + (search * 13)), Notice)
            If i + (search * 14) < List.Count - 1 Then If CType(List.Item(i + (search * 14)), Notice).nr = nr Then Return CType(List.Item(i + (search * 14)), Notice)
            If i + (search * 15) < List.Count - 1 Then If CType(List.Item(i + (search * 15)), Notice).nr = nr Then Return CType(List.Item(i + (search * 15)), Notice)
            If i + (search * 16) < List.Count - 1 Then If CType(List.Item(i + (search * 16)), Notice).nr = nr Then Return CType(List.Item(i + (search * 16)), Notice)
            If i + (search * 17) < List.Count - 1 Then If CType(List.Item(i + (search * 17)), Notice).nr = nr Then Return CType(List.Item(i + (search * 17)), Notice)
            If i + (search * 18) < List.Count - 1 Then If CType(List.Item(i + (search * 18)), Notice).nr = nr Then Return CType(List.Item(i + (search * 18)), Notice)
            If i + (search * 19) < List.Count - 1 Then If CType(List.Item(i + (search * 19)), Notice).nr = nr Then Return CType(List.Item(i + (search * 19)), Notice)
            If CType(List.Item(List.Count - 1 - i), Notice).nr = nr Then Return CType(List.Item(List.Count - 1 - i), Notice)
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Uses the same probing again, matched on the ocr property. A new Notice's ocr starts as "",
    ''' so an empty nr returns the first such notice the probes reach rather than Nothing.
    ''' </summary>
    Public Function GetObjektFromOCRNr(ByVal nr As String) As Notice
        Dim i As Int32 = 0 : Dim search As Int32 = List.Count
        If List.Count > 400 Then search = CInt(List.Count / 20)
        For i = 0 To List.Count - 1
            If CType(List.Item(i), Notice).ocr = nr Then Return CType(List.Item(i), Notice)
            If i + search < List.Count - 1 Then If CType(List.Item(i + search), Notice).ocr = nr Then Return CType(List.Item(i + search), Notice)
            If i + (search * 2) < List.Count - 1 Then If CType(List.Item(i + (search * 2)), Notice).ocr = nr Then Return CType(List.Item(i + (search * 2)), Notice)
            If i + (search * 3) < List.Count - 1 Then If CType(List.Item(i + (search * 3)), Notice).ocr = nr Then Return CType(List.Item(i + (search * 3)), Notice)
            If i + (search * 4) < List.Count - 1 Then If CType(List.Item(i + (search * 4)), Notice).ocr = nr Then Return CType(List.Item(i + (search * 4)), Notice)
            If i + (search * 5) < List.Count - 1 Then If CType(List.Item(i + (search * 5)), Notice).ocr = nr Then Return CType(List.Item(i + (search * 5)), Notice)
            If i + (search * 6) < List.Count - 1 Then If CType(List.Item(i + (search * 6)), Notice).ocr = nr Then Return CType(List.Item(i + (search * 6)), Notice)
            If i + (search * 7) < List.Count - 1 Then If CType(List.Item(i + (search * 7)), Notice).ocr = nr Then Return CType(List.Item(i + (search * 7)), Notice)
            If i + (search * 8) < List.Count - 1 Then If CType(List.Item(i + (search * 8)), Notice).ocr = nr Then Return CType(List.Item(i + (search * 8)), Notice)
            If i + (search * 9) < List.Count - 1 Then If CType(List.Item(i + (search * 9)), Notice).ocr = nr Then Return CType(List.Item(i + (search * 9)), Notice)
            If i + (search * 10) < List.Count - 1 Then If CType(List.Item(i + (search * 10)), Notice).ocr = nr Then Return CType(List.Item(i + (search * 10)), Notice)
            If i + (search * 11) < List.Count - 1 Then If CType(List.Item(i + (search * 11)), Notice).ocr = nr Then Return CType(List.Item(i + (search * 11)), Notice)
            If i + (search * 12) < List.Count - 1 Then If CType(List.Item(i + (search * 12)), Notice).ocr = nr Then Return CType(List.Item(i + (search * 12)), Notice)
            If i + (search * 13) < List.Count - 1 Then If CType(List.Item(i + (search * 13)), Notice).ocr = nr Then Return CType(List.Item(i + (search * 13)), Notice)
            If i + (search * 14) < List.Count - 1 Then If CType(List.Item(i + (search * 14)), Notice).ocr = nr Then Return CType(List.Item(i + (search * 14)), Notice)
            If i + (search * 15) < List.Count - 1 Then If CType(List.Item(i + (search * 15)), Notice).ocr = nr Then Return CType(List.Item(i + (search * 15)), Notice)
            If i + (search * 16) < List.Count - 1 Then If CType(List.Item(i + (search * 16)), Notice).ocr = nr Then Return CType(List.Item(i + (search * 16)), Notice)
            If i + (search * 17) < List.Count - 1 Then If CType(List.Item(i + (search * 17)), Notice).ocr = nr Then Return CType(List.Item(i + (search * 17)), Notice)
            If i + (search * 18) < List.Count - 1 Then If CType(List.Item(i + (search * 18)), Notice).ocr = nr Then Return CType(List.Item(i + (search * 18)), Notice)
            If i + (search * 19) < List.Count - 1 Then If CType(List.Item(i + (search * 19)), Notice).ocr = nr Then Return CType(List.Item(i + (search * 19)), Notice)
            If CType(List.Item(List.Count - 1 - i), Notice).ocr = nr Then Return CType(List.Item(List.Count - 1 - i), Notice)
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Shifts the notice at index, and every notice after it, one place later. index may equal
    ''' Count, which appends.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal value As Notice)
        List.Insert(index, value)
    End Sub
    ''' <summary>
    ''' Removes the first equal element, and CollectionBase throws ArgumentException when the notice
    ''' is not in the list.
    ''' </summary>
    Public Sub Remove(ByVal value As Notice)
        List.Remove(value)
    End Sub
    Public Function Contains(ByVal value As Notice) As Boolean
        Contains = List.Contains(value)
    End Function
End Class
