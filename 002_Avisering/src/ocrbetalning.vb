''' <summary>
''' One incoming payment matched to a notice. avi stays Nothing until a notice is assigned. The
''' string fields start empty, except betaltext, which starts as Nothing.
''' </summary>
Public Class ocrbetalning
    ''' <summary>
    ''' Holds the matched notice; GetObjektFromID in the collection below reads its nr, so any entry
    ''' still holding Nothing here makes that lookup throw.
    ''' </summary>
    Private myavi As Notice
    Private myinbetaldatum As String = ""
    Private myinbetaltbelopp As Double
    Private myocr As String = ""
    Private mybg As String = ""
    ''' <summary>
    ''' Plain flags that start as False; nothing in this class ties avifunnen to whether avi is set,
    ''' so callers must keep the two in step.
    ''' </summary>
    Private myavifunnen As Boolean
    Private mybetalstr As String
    Private myredanbetald As Boolean
    ''' <summary>
    ''' Public field with no property wrapper; it starts as Nothing until a caller assigns it.
    ''' </summary>
    Public betalningsavsändare As bgmaxavsändare

    Public Property avifunnen() As Boolean
        Get
            Return myavifunnen
        End Get
        Set(ByVal Value As Boolean)
            myavifunnen = Value
        End Set
    End Property
    Public Property redanbetald() As Boolean
        Get
            Return myredanbetald
        End Get
        Set(ByVal Value As Boolean)
            myredanbetald = Value
        End Set
    End Property
    Public Property avi() As Notice
        Get

            Return myavi
        End Get
        Set(ByVal Value As Notice)
            myavi = Value
        End Set
    End Property
    ''' <summary>
    ''' The payment date is kept as free text and is not parsed or checked here.
    ''' </summary>
    Public Property datum() As String
        Get
            Return myinbetaldatum
        End Get
        Set(ByVal Value As String)
            myinbetaldatum = Value
        End Set
    End Property
    Public Property bg() As String
        Get
            Return mybg
        End Get
        Set(ByVal Value As String)
            mybg = Value
        End Set
    End Property
    Public Property betaltext() As String
        Get
            Return mybetalstr
        End Get
        Set(ByVal Value As String)
            mybetalstr = Value
        End Set
    End Property
    ''' <summary>
    ''' Accepts any Double, including zero or negative amounts, with no rounding.
    ''' </summary>
    Public Property inbetalt() As Double
        Get
            Return myinbetaltbelopp
        End Get
        Set(ByVal Value As Double)
            myinbetaltbelopp = Value
        End Set
    End Property
    Public Property ocr() As String
        Get
            Return myocr
        End Get
        Set(ByVal Value As String)
            myocr = Value
        End Set
    End Property

End Class
''' <summary>
''' Typed wrapper over the untyped list that CollectionBase keeps.
''' </summary>
Public Class ocrbetalningCollection
    Inherits CollectionBase

    Default Public Property Item(ByVal index As Integer) As ocrbetalning
        Get
            ' The Object stored at index is converted on return; an index outside 0 to Count-1
            ' throws ArgumentOutOfRangeException.
            Return List(index)
        End Get
        Set(ByVal Value As ocrbetalning)
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the position the entry landed at; the same object can be added more than once.
    ''' </summary>
    Public Function Add(ByVal value As ocrbetalning) As Integer
        Return List.Add(value)
    End Function

    ''' <summary>
    ''' Matching uses Equals, which for this class is reference identity; the result is -1 when the
    ''' entry is absent.
    ''' </summary>
    Public Function IndexOf(ByVal value As ocrbetalning) As Integer
        Return List.IndexOf(value)
    End Function
    ''' <summary>
    ''' Returns the first entry whose notice has the same nr as avin, or Nothing when none does.
    ''' Every entry needs avi set and avin must not be Nothing, or the comparison throws.
    ''' </summary>
    Public Function GetObjektFromID(ByVal avin As Notice) As ocrbetalning
        Dim itemX As ocrbetalning
        ' Scans in list order, so the first match wins: if entries 0 and 2 both hold notices with
        ' nr 5, asking for nr 5 returns entry 0.
        For Each itemX In List
            If avin.nr = itemX.avi.nr Then Return itemX
        Next
    End Function
    ''' <summary>
    ''' Later entries shift up by one; an index equal to Count appends.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal value As ocrbetalning)
        List.Insert(index, value)
    End Sub

    ''' <summary>
    ''' Removes only the first occurrence; CollectionBase throws ArgumentException when the value is
    ''' not in the list.
    ''' </summary>
    Public Sub Remove(ByVal value As ocrbetalning)
        List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As ocrbetalning) As Boolean
        Return List.Contains(value)
    End Function
End Class
