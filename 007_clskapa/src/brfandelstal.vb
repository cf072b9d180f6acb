Imports ADODB

''' <summary>
''' A share ratio of a BRF object for a period (Andelstal table: AT-ID, Hyresobjekt-ID, Värde,
''' Fromdatum, Tomdatum, SkapadAv, SkapadNär, LåstAv).
''' </summary>
Public Class brfandelstal
    Public Property id As Long
    Public Property ho As hyresobjekt
    Public Property tal As Double
    Public Property from As String = ""
    Public Property tom As String = "____-__-__"
    Public Property skapadav As Long
    Public Property skapadnär As String = ""
    Public Property låstav As Long

    ''' <summary>Writes the row; a new one gets its AT-ID. Returns False on an error.</summary>
    Public Function Save(ByVal conn As ADODB.Connection) As Boolean
        Try
            Dim rs As ADODB.Recordset = ÖppnaFörSparning(conn, "Andelstal", "AT-ID", id)
            If ho IsNot Nothing Then rs.Fields("Hyresobjekt-ID").Value = ho.HyresobjektID
            rs.Fields("Värde").Value = tal
            rs.Fields("Fromdatum").Value = from
            rs.Fields("Tomdatum").Value = tom
            rs.Fields("SkapadAv").Value = skapadav
            rs.Fields("SkapadNär").Value = skapadnär
            rs.Fields("LåstAv").Value = 0
            rs.Update()
            id = rs.Fields("AT-ID").Value
            rs.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
