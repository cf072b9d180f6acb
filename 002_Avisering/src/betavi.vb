' Holds a flat set of public fields: nr, id, betsätt, ocr, belopp, inkasso, rest, dates, period,
' hyresgäst, ägid, depositionsavi and avtal. hyresgäst and avtal start as Nothing.
Imports cl_skapa
Public Class betavi
    Public nr As String = "" : Public id As Long = 0
    Public betsätt As String = "" : Public ocr As String = ""
    Public belopp As Double = 0.0
    Public inkasso As Int32 = 0 : Public rest As Double = 0.0 : Public ffdatum As String = "" : Public anståndsdatum As String = ""
    Public period As String = "" : Public from As String = "" : Public tom As String = ""

    Public hyresgäst As cl_skapa.hyresgäst = Nothing
    Public ägid As Long = 0
    Public depositionsavi As Boolean = False
    Public avtal As cl_skapa.avtal = Nothing
End Class
