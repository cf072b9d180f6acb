Imports ADODB

''' <summary>A line of business a contract can be tied to (Verksamhet table: Verksamhet-ID, Namn).</summary>
Public Class verksamhet
    Public Property id As Long
    Public Property namn As String = ""

    Public Overrides Function ToString() As String
        Return namn
    End Function

    ''' <summary>Writes the row; a new one gets its Verksamhet-ID. Returns False on an error.</summary>
    Public Function Save(ByVal conn As ADODB.Connection) As Boolean
        Try
            Dim rs As ADODB.Recordset = ÖppnaFörSparning(conn, "Verksamhet", "Verksamhet-ID", id)
            rs.Fields("Namn").Value = namn
            rs.Update()
            id = rs.Fields("Verksamhet-ID").Value
            rs.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function Delete(ByVal conn As ADODB.Connection) As Boolean
        Return TaBortPost(conn, "Verksamhet", "Verksamhet-ID", id)
    End Function
End Class
