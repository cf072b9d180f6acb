''' <summary>
''' A transaction of a BRF object's inner fund (Inrefond table), read by the notice code.
''' </summary>
Public Class inf
    Public Property id As Long
    Public Property ägareid As Long
    Public Property aviid As Long
    Public Property hyresobjekt As hyresobjekt
    Public Property journal As Long
    Public Property datum As String = ""
    Public Property belopp As Double
    Public Property debet As String = ""
    Public Property kredit As String = ""
    Public Property kvitto As Boolean
    Public Property kvittotext As String = ""
    Public Property beskrivning As String = ""
    Public Property låstav As Long
    Public Property skapadnär As String = ""
    Public Property skapadav As Long
End Class
