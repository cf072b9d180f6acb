Imports ADODB

''' <summary>
''' A letter template (Brevmallar table: Mall-ID, Beskrivning, filnamn, SkapadAv, SkapadNär, LåstAv);
''' the file itself lies in the Mallar folder under the database folder (path).
''' </summary>
Public Class brevmall
    Public Property id As Long
    Public Property beskrivning As String = ""
    Public Property filnamn As String = ""
    Public Property path As String = ""
    Public Property skapadav As Long
    Public Property skapadnär As String = ""
    Public Property låstav As Long

    Public Overrides Function ToString() As String
        Return beskrivning
    End Function

    ''' <summary>Writes the row; a new one gets its Mall-ID. Returns False on an error.</summary>
    Public Function Save(ByVal conn As ADODB.Connection) As Boolean
        Try
            Dim rs As ADODB.Recordset = ÖppnaFörSparning(conn, "Brevmallar", "Mall-ID", id)
            rs.Fields("Beskrivning").Value = beskrivning
            rs.Fields("filnamn").Value = filnamn
            rs.Fields("SkapadAv").Value = skapadav
            rs.Fields("SkapadNär").Value = skapadnär
            rs.Fields("LåstAv").Value = låstav
            rs.Update()
            id = rs.Fields("Mall-ID").Value
            rs.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
