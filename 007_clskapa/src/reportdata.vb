''' <summary>
''' Carries report inputs as public fields: six DataTables, four strings, two flags and three Long
''' ids. The fields start as Nothing, "", False or 0.
''' </summary>
Public Class reportdata
    Public ägcoll As DataTable = Nothing
    Public fastcoll As DataTable = Nothing
    Public hocoll As DataTable = Nothing
    Public hgcoll As DataTable = Nothing
    Public from As String = ""
    Public tom As String = ""
    Public datum As String = ""
    Public år As String = ""
    Public check1 As Boolean = False
    Public check2 As Boolean = False
    Public dataid1 As Long = 0
    Public dataid2 As Long = 0
    Public dataid3 As Long = 0
    Public extracoll1 As DataTable = Nothing
    Public extracoll2 As DataTable = Nothing

End Class
