''' <summary>An e-invoice intermediator (Intermediator table: Inter-ID, Kod, Namn).</summary>
Public Class Intermediator
    Public Property id As Long
    Public Property kod As String = ""
    Public Property Namn As String = ""

    Public Overrides Function ToString() As String
        Return Namn
    End Function
End Class
