''' <summary>
''' The bookkeeping accounts of the program or of one owner (Bokföringskonton table: HF, MO, MOI, BG,
''' PG, KA, BGOCR, PGOCR, IJ, YJ, KR, FK, PK, DP, SST) with the account texts shown next to them.
''' Loaded by DalrorioMDI and written by Fastägare.SaveEgna.
''' </summary>
Public Class BokfKto
    Public Property HF As String = ""
    Public Property MO As String = ""
    Public Property MOI As String = ""
    Public Property BG As String = ""
    Public Property PG As String = ""
    Public Property KA As String = ""
    Public Property bgocr As String = ""
    Public Property pgocr As String = ""
    Public Property IJ As String = ""
    Public Property YJ As String = ""
    Public Property KR As String = ""
    Public Property FK As String = ""
    Public Property PK As String = ""
    Public Property DP As String = ""
    Public Property SST As String = ""

    Public Property HF_txt As String = ""
    Public Property MO_txt As String = ""
    Public Property MOI_txt As String = ""
    Public Property BG_txt As String = ""
    Public Property PG_txt As String = ""
    Public Property KA_txt As String = ""
    Public Property BGOCR_txt As String = ""
    Public Property PGOCR_txt As String = ""
    Public Property IJ_txt As String = ""
    Public Property YJ_txt As String = ""
    Public Property KR_txt As String = ""
    Public Property FK_txt As String = ""
    Public Property PK_txt As String = ""
    Public Property DP_txt As String = ""
    Public Property SST_txt As String = ""

    Public Sub New()
    End Sub

    ''' <summary>The seven accounts every chart has; a NULL column gives "".</summary>
    Public Sub New(ByVal aHF As Object, ByVal aMO As Object, ByVal aBG As Object, ByVal aPG As Object, ByVal aKA As Object, ByVal aBGOCR As Object, ByVal aPGOCR As Object)
        HF = Text(aHF)
        MO = Text(aMO)
        BG = Text(aBG)
        PG = Text(aPG)
        KA = Text(aKA)
        bgocr = Text(aBGOCR)
        pgocr = Text(aPGOCR)
    End Sub

    Private Shared Function Text(ByVal v As Object) As String
        If v Is Nothing OrElse v Is System.DBNull.Value Then Return ""
        Return CStr(v)
    End Function
End Class
