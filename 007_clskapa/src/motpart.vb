Imports ADODB

''' <summary>
''' A counterparty a tenant can be tied to (Motpart table: Motpart-ID, Namn, SkapadAv, SkapadNär,
''' SenastÄndradAv, SenastÄndradNär).
''' </summary>
Public Class motpart
    Public Property id As Long
    Public Property namn As String = ""
    Public Property skapadav As Long
    Public Property skapadnär As String = ""
    Public Property senaständradav As Long
    Public Property senaständradnär As String = ""

    Public Overrides Function ToString() As String
        Return namn
    End Function

    ''' <summary>Writes the row; a new one gets its Motpart-ID. Returns False on an error.</summary>
    Public Function Save(ByVal conn As ADODB.Connection) As Boolean
        Try
            Dim rs As ADODB.Recordset = ÖppnaFörSparning(conn, "Motpart", "Motpart-ID", id)
            rs.Fields("Namn").Value = namn
            rs.Fields("SkapadAv").Value = skapadav
            rs.Fields("SkapadNär").Value = skapadnär
            rs.Fields("SenastÄndradAv").Value = senaständradav
            rs.Fields("SenastÄndradNär").Value = senaständradnär
            rs.Update()
            id = rs.Fields("Motpart-ID").Value
            rs.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
