''' <summary>
''' Where the remote hosts of the program's own screens are. Each is named by a setting, an
''' environment variable; without one, this machine (127.0.0.1). A SQL Server host may carry its
''' port as "host,port", an FTP host as "host:port".
''' DALRORIO_MOBILHOST: the mobile data server (garlalio, mobildata, the managers' portal data), as
'''   cl_teknik reads it; DALRORIO_MOBILFTP: its FTP server (default the mobile data server).
''' DALRORIO_PORTALHOST: the managers' portal (Förvaltarportalen, database portaldb);
'''   DALRORIO_PORTALSQL: the portal's second database server name (default the portal host);
'''   DALRORIO_PORTALFTP: the portal's FTP server (default the portal host).
''' DALRORIO_DATAHOST: the news and residents' portal admin server (Kom ihåg, Boendeportal admin).
''' DALRORIO_FILESHOST: the residents' portal notice server (database Boendeportal);
'''   DALRORIO_FILESFTP: its FTP server for logos (default the files host).
''' DALRORIO_BESIKTNINGHOST: the published inspections (database Besiktning), as cl_teknik reads it.
''' </summary>
Friend Module Värdar
    Friend Function Värd(ByVal inställning As String, Optional ByVal standard As String = "127.0.0.1") As String
        Dim v As String = Environment.GetEnvironmentVariable(inställning)
        If String.IsNullOrEmpty(v) Then Return standard
        Return v.Trim
    End Function

    Friend Function Mobilvärd() As String
        Return Värd("DALRORIO_MOBILHOST")
    End Function

    Friend Function Mobilftp() As String
        Return Värd("DALRORIO_MOBILFTP", Mobilvärd())
    End Function

    Friend Function Portalvärd() As String
        Return Värd("DALRORIO_PORTALHOST")
    End Function

    Friend Function Portalftp() As String
        Return Värd("DALRORIO_PORTALFTP", Portalvärd())
    End Function
End Module
