''' <summary>
''' Plain data holder whose four public fields start empty, False or zero.
''' </summary>
Public Class debrad
    Public radnamn As String = ""
    Public tillägg As Boolean = False
    Public belopp As Double = 0
    Public moms As Double = 0
End Class
