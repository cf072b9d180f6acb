Public Class betalning
    Public avi As Notice = Nothing
    ''' <summary>
    ''' Takes the local time when the object is created, not when it is stored.
    ''' </summary>
    Public betaldatum As Date = Now
    Public betalsätt As String = ""
    Public inbetaltbelopp As Double = 0.0
    Public notering As String = ""
End Class
