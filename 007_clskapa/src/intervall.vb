''' <summary>An interval of planned maintenance (Intervall table: Intervall-ID, Namn, månader).</summary>
Public Class intervall
    Public Property id As Long
    Public Property namn As String = ""
    Public Property månader As String = ""

    ''' <summary>
    ''' If(x, "") turns Nothing into an empty string, so both texts are non-null after construction.
    ''' </summary>
    Public Sub New(ByVal aNamn As String, ByVal aMånader As String, ByVal aID As Long)
        namn = If(aNamn, "")
        månader = If(aMånader, "")
        id = aID
    End Sub

    ''' <summary>
    ''' Lists and combo boxes show the interval by its name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return namn
    End Function
End Class

''' <summary>The maintenance intervals.</summary>
Public Class IntervallColl
    Inherits System.Collections.CollectionBase

    Default Public Property Item(ByVal index As Integer) As intervall
        Get
            Return CType(List(index), intervall)
        End Get
        Set(ByVal Value As intervall)
            List(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the index the interval got in the list.
    ''' </summary>
    Public Function Add(ByVal value As intervall) As Integer
        Return List.Add(value)
    End Function

    ''' <summary>
    ''' intervall does not override Equals, so the match is by reference and the caller must pass
    ''' the stored instance.
    ''' </summary>
    Public Sub Remove(ByVal value As intervall)
        List.Remove(value)
    End Sub
End Class
