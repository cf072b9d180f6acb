Imports ADODB

''' <summary>
''' A user of the managers' portal for one owner (Portalkunder table: Portalkund-ID,
''' Fastighetsägare-ID, Katalog, username, password, upplagd, upplagdär, SkapadNär, SkapadAv).
''' Names and rights are kept on the portal server, not in this table.
''' </summary>
Public Class portalkund
    Public Property id As Long
    Public Property fastighetsägare As Fastägare
    Public Property namn As String = ""
    Public Property förnamn As String = ""
    Public Property efternamn As String = ""
    Public Property katalog As String = ""
    Public Property username As String = ""
    Public Property password As String = ""
    Public Property tabortdokument As Boolean
    Public Property tabortnyhet As Boolean
    Public Property attestera As Boolean
    Public Property upplagd As Boolean
    Public Property upplagdnär As String = ""
    Public Property skapadnär As String = ""
    Public Property skapadav As user

    Public Overrides Function ToString() As String
        Return username
    End Function

    ''' <summary>Writes the row; a new one gets its Portalkund-ID. Returns False on an error.</summary>
    Public Function Save(ByVal conn As ADODB.Connection) As Boolean
        Try
            Dim rs As ADODB.Recordset = ÖppnaFörSparning(conn, "Portalkunder", "Portalkund-ID", id)
            If fastighetsägare IsNot Nothing Then rs.Fields("Fastighetsägare-ID").Value = fastighetsägare.ID
            rs.Fields("Katalog").Value = katalog
            rs.Fields("username").Value = username
            rs.Fields("password").Value = password
            rs.Fields("upplagd").Value = upplagd
            rs.Fields("upplagdär").Value = upplagdnär
            If skapadnär = "" Then skapadnär = Now.ToShortDateString & " " & Now.ToShortTimeString
            rs.Fields("SkapadNär").Value = skapadnär
            rs.Fields("SkapadAv").Value = If(skapadav Is Nothing, 0, skapadav.ID)
            rs.Update()
            id = rs.Fields("Portalkund-ID").Value
            rs.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function Delete(ByVal conn As ADODB.Connection) As Boolean
        Return TaBortPost(conn, "Portalkunder", "Portalkund-ID", id)
    End Function
End Class

''' <summary>A news item of the managers' portal; element of portal_nyhetColl.</summary>
Public Class portal_nyhet
    Public Property id As Long
End Class
