''' <summary>
''' Links a rumsdel to a rum, fastighet and hyresobjekt with installation details, creator and
''' pictures, and labels itself by part name and model.
''' </summary>
Public Class rumrumsdel
    Public hyresobjekt As cl_skapa.hyresobjekt = Nothing
    Public fastighet As cl_skapa.Fastighet = Nothing
    Public rum As rum = Nothing
    Public rumsdel As rumsdel = Nothing
    Public installationsdatum As String = ""
    Public modell As String = ""
    Public notering As String = ""
    Public leverantör As String = ""
    Public from As String = ""
    Public tom As String = ""
    Public skapadnär As String = ""
    Public skapadav As cl_skapa.user = Nothing
    Public bilder As BildCollection = Nothing
    Public Overrides Function ToString() As String
        ' Whitespace-only modell gives just Namn; otherwise Namn "A" and modell "B" give "A ,B",
        ' and rumsdel must be set before calling.
        If modell.Trim = "" Then
            Return rumsdel.Namn
        Else
            Return rumsdel.Namn & " ," & modell
        End If
    End Function

End Class
