Imports cl_skapa

''' <summary>
''' One ownership period of BRFÄgare as shown in frmBRFHistorik: the owner (ägareid, ägare) holds
''' a share (andel) of the apartment from one date to another. The old* fields keep the values the
''' row was read with, so an edit can find the stored row again.
''' </summary>
Public Class brfägare
    Public hyresobjektid As Long = 0
    Public ägareid As Long = 0
    Public ägare As hyresgäst = Nothing
    Public andel As Double = 0
    Public from As String = ""
    Public tom As String = ""

    Public oldhyresobjektid As Long = 0
    Public oldägareid As Long = 0
    Public oldandel As Double = 0
    Public oldfrom As String = ""
    Public oldtom As String = ""
End Class
