Imports ADODB

''' <summary>
''' One year of the consumer price index (KPI table: År, Index1 ... Index12, one value per month).
''' Element of kpicoll.
''' </summary>
Public Class kpital
    Public Property år As String = ""
    Public Property index1 As Double
    Public Property index2 As Double
    Public Property index3 As Double
    Public Property index4 As Double
    Public Property index5 As Double
    Public Property index6 As Double
    Public Property index7 As Double
    Public Property index8 As Double
    Public Property index9 As Double
    Public Property index10 As Double
    Public Property index11 As Double
    Public Property index12 As Double

    ''' <summary>As the yearly base-period list shows it: the year and its October index.</summary>
    Public Overrides Function ToString() As String
        Return år & " Okt, " & index10
    End Function

    ''' <summary>Writes the year's row, adding it when the year is not stored. Returns False on an error.</summary>
    Public Function Save(ByVal conn As ADODB.Connection) As Boolean
        Try
            Dim rs As ADODB.Recordset = ÖppnaPost(conn, "SELECT * FROM KPI WHERE År = ?;", år)
            If rs.EOF Then
                rs.AddNew()
                rs.Fields("År").Value = år
            End If
            Dim värden() As Double = {index1, index2, index3, index4, index5, index6, index7, index8, index9, index10, index11, index12}
            For i As Integer = 0 To 11
                rs.Fields("Index" & (i + 1)).Value = värden(i)
            Next
            rs.Update()
            rs.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
