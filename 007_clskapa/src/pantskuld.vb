''' <summary>
''' Public fields only. The object references start as Nothing, period and pantnr empty, and skuld
''' at zero.
''' </summary>
Public Class pantskuld
    Public ho As hyresobjekt = Nothing
    Public period As String = ""
    Public skuld As Double = 0
    Public avt As avtal = Nothing
    Public långivare As extkontakt = Nothing
    Public pantnr As String = ""
End Class
