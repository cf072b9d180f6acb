''' <summary>
''' Pairs a numeric id with a name that ToString returns for display.
''' </summary>
Public Class språk

    Public id As Long = 0
    Public namn As String = ""

    Public Overrides Function ToString() As String
        Return namn
    End Function
End Class
