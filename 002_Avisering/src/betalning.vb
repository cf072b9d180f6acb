Public Class betalning
    Public avi As Notice = Nothing
    ''' <summary>
    ''' Takes the local time when the object is created, not when it is stored.
    ''' </summary>
    Public datum As Date = Now
    Public betsätt As String = ""
    Public inbetalt As Double = 0.0
    Public anteckning As String = ""
    ' The notice's amount and rest when listed, its paid flags and co-billed notices (055 frmBetalningar).
    Public belopp, rest As Double
    Public fullbetald, delbetald As Boolean
    Public samavier As Collection
End Class
