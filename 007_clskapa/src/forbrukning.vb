''' <summary>
''' Data holder with public fields and no behaviour, grouping a hyresobjekt, start and end strings
''' with numeric values, amounts, two Koder values, a fixed cost and two flags; numeric fields start
''' at zero.
''' </summary>
Public Class forbrukning
    Public honamn As String
    Public hogia_vad As String = ""
    Public ho As hyresobjekt
    Public start As String
    Public startvärde As Double = 0.0
    Public slut As String
    Public slutvärde As Double = 0.0
    Public a As Double = 0.0
    Public apris As Double = 0.0
    Public pris As Double = 0.0
    Public enhet As String = ""
    Public tilläggstext As String = ""
    Public kod As Koder
    Public faskod As Koder
    Public fastkostnad As Double = 0.0
    Public moms As Boolean = False
    Public summ3_fel As Boolean = False
End Class
