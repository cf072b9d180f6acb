''' <summary>
''' One interest registration read from the web portal: the applicants (ids, names, personal
''' numbers), wanted category and area, priority, the raw form value and when it was registered.
''' </summary>
Public Class intresseanmälan
    Public Property webid As String = ""
    Public Property regdatum As String = ""
    Public Property område As String = ""
    Public Property kat As Kategori
    Public Property prioritering As Long
    Public Property value As String = ""
    Public Property hgid1 As Long
    Public Property hgid2 As Long
    Public Property hgnamn1 As String = ""
    Public Property hgnamn2 As String = ""
    Public Property hgpers1 As String = ""
    Public Property hgpers2 As String = ""
End Class
