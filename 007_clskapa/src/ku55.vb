' Plain record of public fields grouped under the u1, u5, u11 and u12 markers, plus three Long
' ids, date, year and transferor address strings, and an avtal reference. It has no methods or
' logic, so callers fill and read every field directly.
Imports cl_skapa.avtal

Public Class ku55
    ' u1
    Public uppgiftslämnare As String = "" '50
    Public uppgpnr As String = "" '13    
    Public f630 As String = "" '6
    Public f631 As String = "" '30
    Public f632 As String = "" '30
    Public f637 As Boolean '1
    Public f646 As Boolean '1
    Public f633 As Boolean '1
    Public f634 As String = "" '70
    Public f635 As String = "" '25
    Public f636 As String = "" '10
    Public f639 As String = "" '6 
    Public utländkst As String = "" '25

    ''' <summary>
    ''' Unlike most strings here, f76 has no initializer, so it starts as Nothing rather than an
    ''' empty string.
    ''' </summary>
    Public f76 As String '6

    ' u5
    Public f40 As String = "" '8
    Public f570 As String = "" '8

    ' u11
    Public överlåtare As String = "" '50
    Public överpnr As String = "" '13
    Public f638 As Boolean '1
    Public f640 As String = "" '50
    Public f641 As String = "" '30
    Public f642 As Boolean '1
    Public f643 As String = "" '50
    Public f644 As String = "" '50
    ''' <summary>
    ''' f645 likewise has no initializer and starts as Nothing.
    ''' </summary>
    Public f645 As String '6

    ' u12
    Public f210 As Boolean = False
    Public f205 As Boolean = False
    Public f646_1 As Boolean = False
    Public f646_2 As Boolean = False

    Public ägid As Long = 0
    Public hoid As Long = 0
    Public överid As Long = 0

    Public datum As String = ""
    Public år As String = ""
    Public överlåtareadress As String = ""
    Public överlåtarepostnr As String = ""
    Public överlåtarepostadress As String = ""

    ''' <summary>
    ''' Stays Nothing until a caller assigns an avtal instance.
    ''' </summary>
    Public avtal As avtal
End Class
