''' <summary>
''' A kind of round event (a row in Rondhändelsetyper). ToString returns namn for the lists.
''' </summary>
Public Class rondhändelsetyp
    Public ID As Long = 0
    Public namn As String = ""
    Public beskrivning As String = ""
    Public skapadnär As String = ""
    Public skapadav As cl_skapa.user = Nothing
    Public Sub New()
    End Sub
    Public Sub New(ByVal aNamn As String, ByVal aID As Long)
        namn = aNamn
        ID = aID
    End Sub
    Public Overrides Function ToString() As String
        Return namn
    End Function
End Class
