Imports ADODB

''' <summary>An applicant priority (Intresseprioritering table: Prio-ID, Prio, Namn).</summary>
Public Class kyrkan_prio
    Public Property id As Long
    Public Property prio As String = ""
    Public Property namn As String = ""

    Public Overrides Function ToString() As String
        Return namn
    End Function

    ''' <summary>Writes the row; a new one gets its Prio-ID. Returns False on an error.</summary>
    Public Function Save(ByVal conn As ADODB.Connection) As Boolean
        Try
            Dim rs As ADODB.Recordset = ÖppnaFörSparning(conn, "Intresseprioritering", "Prio-ID", id)
            rs.Fields("Prio").Value = prio
            rs.Fields("Namn").Value = namn
            rs.Update()
            id = rs.Fields("Prio-ID").Value
            rs.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
