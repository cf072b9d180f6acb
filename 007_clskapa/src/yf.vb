Imports ADODB

''' <summary>
''' A transaction of a BRF owner's outer fund (Yttrefond table: YF-ID, Fastighetsägare-ID, Datum,
''' Belopp, Beskrivning, debet, kredit, Journal, SkapadAv, SkapadNär, LåstAv).
''' </summary>
Public Class yf
    Public Property id As Long
    Public Property ägid As Fastägare
    Public Property datum As String = ""
    Public Property belopp As Double
    Public Property beskrivning As String = ""
    Public Property debet As String = ""
    Public Property kredit As String = ""
    Public Property journal As Long
    Public Property låstav As Long
    Public Property skapadnär As String = ""
    Public Property skapadav As Long

    ''' <summary>Writes the row, stamped with prog's user when new. Returns False on an error.</summary>
    Public Function Save(ByVal conn As ADODB.Connection, ByVal prog As progsettings) As Boolean
        Try
            Dim rs As ADODB.Recordset = ÖppnaFörSparning(conn, "Yttrefond", "YF-ID", id)
            If id = 0 Then kt.Stämpla(prog, skapadav, skapadnär)
            If ägid IsNot Nothing Then rs.Fields("Fastighetsägare-ID").Value = ägid.ID
            rs.Fields("Datum").Value = datum
            rs.Fields("Belopp").Value = belopp
            rs.Fields("Beskrivning").Value = beskrivning
            rs.Fields("debet").Value = debet
            rs.Fields("kredit").Value = kredit
            rs.Fields("Journal").Value = journal
            rs.Fields("SkapadAv").Value = skapadav
            rs.Fields("SkapadNär").Value = skapadnär
            rs.Fields("LåstAv").Value = 0
            rs.Update()
            id = rs.Fields("YF-ID").Value
            rs.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function Delete(ByVal conn As ADODB.Connection) As Boolean
        Return TaBortPost(conn, "Yttrefond", "YF-ID", id)
    End Function
End Class
