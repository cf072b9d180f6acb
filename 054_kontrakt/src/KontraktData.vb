''' <summary>
''' Declares the contract plug-in interface. ContractListItem creates an implementer from its type,
''' then reads its name, description and generated Aspose.Words document.
''' </summary>
Public Class KontraktData
    Public Interface IKontraktData
        ReadOnly Property Kontraktnamn() As String
        ReadOnly Property KontraktBeskrivning() As String
        Function GetKontrakt() As Aspose.Words.Document
        Property Avtcol() As cl_skapa.AvtalCollection
        Property version() As String
        Property stegversion() As Integer
    End Interface
End Class
