Imports cl_skapa

''' <summary>
''' One row of BRFTransaktioner as shown in frmBRFHistorik: a buyer (köpareid) taking a share
''' (andel) of an apartment from a seller (säljareid, 0 when not recorded) on a date. The old*
''' fields keep the values the row was read with, so an edit can find the stored row again.
''' </summary>
Public Class brftrans
    Public hyresobjektid As Long = 0
    Public säljareid As Long = 0
    Public köpareid As Long = 0
    Public datum As String = ""
    Public andel As Double = 0
    Public belopp As Double = 0
    Public avgift As Double = 0
    Public Arv As Boolean = False
    Public säljare As hyresgäst = Nothing

    Public oldhyresobjektid As Long = 0
    Public oldsäljareid As Long = 0
    Public oldköpareid As Long = 0
    Public olddatum As String = ""

    ''' <summary>The seller's name and share, as listed in frmChTrans.</summary>
    Public Overrides Function ToString() As String
        If säljare Is Nothing Then Return andel.ToString
        Return säljare.Namn & " (" & andel & ")"
    End Function
End Class
