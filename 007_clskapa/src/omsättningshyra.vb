''' <summary>
''' Public fields only. procent starts at 0.1, the other numbers at 0 and the strings empty.
''' </summary>
Public Class omsättningshyra
    Public id As Long = 0
    Public omsättning As Double = 0
    Public procent As Double = 0.1
    Public from As String = ""
    Public tom As String = ""
    Public dalrorio As Double = 0
    Public maxhyra As Double = 0
End Class
