' Plain record of a round event id, date text and document id.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf
Imports cl_skapa

Public Class ronddokument
    Public rondhändelseid As Long = 0
    Public datum As String = ""
    Public dokumentid As Long = 0
End Class
