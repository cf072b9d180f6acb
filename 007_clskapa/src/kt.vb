Imports ADODB

''' <summary>
''' A capital contribution of a BRF owner (Kapitaltillskott table: KT-ID, Fastighetsägare-ID, Datum,
''' Belopp, SkapadAv, SkapadNär, LåstAv).
''' </summary>
Public Class kt
    Public Property id As Long
    Public Property ägid As Fastägare
    Public Property datum As String = ""
    Public Property belopp As Double
    Public Property låstav As Long
    Public Property skapadnär As String = ""
    Public Property skapadav As Long

    ''' <summary>Writes the row, stamped with prog's user when new. Returns False on an error.</summary>
    Public Function Save(ByVal conn As ADODB.Connection, ByVal prog As progsettings) As Boolean
        Try
            Dim rs As ADODB.Recordset = ÖppnaFörSparning(conn, "Kapitaltillskott", "KT-ID", id)
            If id = 0 Then Stämpla(prog, skapadav, skapadnär)
            If ägid IsNot Nothing Then rs.Fields("Fastighetsägare-ID").Value = ägid.ID
            rs.Fields("Datum").Value = datum
            rs.Fields("Belopp").Value = belopp
            rs.Fields("SkapadAv").Value = skapadav
            rs.Fields("SkapadNär").Value = skapadnär
            rs.Fields("LåstAv").Value = 0
            rs.Update()
            id = rs.Fields("KT-ID").Value
            rs.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function Delete(ByVal conn As ADODB.Connection) As Boolean
        Return TaBortPost(conn, "Kapitaltillskott", "KT-ID", id)
    End Function

    ''' <summary>Creator (the current user, 0 without one) and creation time of a new row.</summary>
    Friend Shared Sub Stämpla(ByVal prog As progsettings, ByRef av As Long, ByRef när As String)
        av = 0
        If prog IsNot Nothing AndAlso prog.CurrentUser IsNot Nothing Then av = prog.CurrentUser.ID
        när = Now.ToShortDateString & " " & Now.ToShortTimeString
    End Sub
End Class
