''' <summary>
''' Holds one record of three text fields and a Double, defaulting to empty and zero.
''' </summary>
Public Class rad
    Public åtgkod As String = ""
    Public senastutförd As String = ""
    Public intervall As String = ""
    Public kostnad As Double = 0
End Class
