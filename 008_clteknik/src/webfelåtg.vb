''' <summary>
''' Pairs an Åtg with a fel, a datum string and an utförd flag.
''' </summary>
Public Class webfelåtg
    Public åtg As Åtg = Nothing
    Public fel As fel = Nothing
    Public datum As String = ""
    Public utförd As Boolean = False
End Class
