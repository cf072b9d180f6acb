''' <summary>
''' Holds an ID, Rubrik, Text, Läst and url in public fields that the constructor sets in one call.
''' ToString returns only Rubrik, so anything that displays the object through ToString shows just
''' that value.
''' </summary>
Public Class Nyhet
    Public ID As Long = 0
    Public Rubrik As String = ""
    Public Text As String = ""
    Public Läst As Integer = 0
    Public url As String = ""
    Public Sub New(ByVal aid As Long, ByVal arubrik As String, ByVal atext As String, ByVal aläst As Integer, ByVal aurl As String)
        ID = aid
        Rubrik = arubrik
        Text = atext
        Läst = aläst
        url = aurl
    End Sub
    Public Overrides Function ToString() As String
        Return Rubrik
    End Function
End Class
