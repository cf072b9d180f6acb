''' <summary>
''' Public-field record holding stödbelopp, [from] and tom text, and Stadsdelid.
''' </summary>
Public Class stödnivå
    Public b As Long = 0
    Public stödbelopp As Double = 0
    Public [from] As String = ""
    Public tom As String = ""
    Public Stadsdelid As Long = 0
End Class
