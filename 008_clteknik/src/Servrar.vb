''' <summary>
''' Where the remote hosts are: the mobile data server (SQL Server databases garlalio and
''' mobilinfodb, and the FTP server for pictures) and the SQL Server holding the published
''' inspections. Each is named by a setting, the environment variables DALRORIO_MOBILHOST,
''' DALRORIO_MOBILFTP (host[:port] of the FTP server, default the mobile data server) and
''' DALRORIO_BESIKTNINGHOST; without one, this machine (127.0.0.1).
''' </summary>
Friend Module Servrar
    Friend Function Mobilserver() As String
        Return Värd("DALRORIO_MOBILHOST")
    End Function

    Friend Function Mobilftp() As String
        Dim v As String = Environment.GetEnvironmentVariable("DALRORIO_MOBILFTP")
        If String.IsNullOrEmpty(v) Then Return Mobilserver()
        Return v.Trim
    End Function

    Friend Function Besiktningsserver() As String
        Return Värd("DALRORIO_BESIKTNINGHOST")
    End Function

    Private Function Värd(ByVal inställning As String) As String
        Dim v As String = Environment.GetEnvironmentVariable(inställning)
        If String.IsNullOrEmpty(v) Then Return "127.0.0.1"
        Return v.Trim
    End Function
End Module
