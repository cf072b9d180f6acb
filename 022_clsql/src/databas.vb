''' <summary>
''' An SQL Server database of the program, as chosen or created in frmSQL: the server, the
''' database name and the login. ny is True when frmSQL created it.
''' </summary>
Public Class databas
    Public server As String = ""
    Public namn As String = ""
    Public user As String = ""
    Public password As String = ""
    Public ny As Boolean = False

    ''' <summary>The ADO connection string for the database (or for another catalog on the same server).</summary>
    Public Function Anslutning(Optional ByVal katalog As String = "") As String
        If katalog = "" Then katalog = namn
        Return "Provider=SQLOLEDB;Data Source=" & server & ";Password=" & password & ";User ID=" & user & ";Initial Catalog=" & katalog
    End Function
End Class
