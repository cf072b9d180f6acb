' Defines IRapportData, the contract each report type meets. PrintRapport runs an SQL expression
' over an ADODB connection with date and selection strings and returns a string,
' GetRapportSelektering returns a selection Control, and GetRapport builds an ActiveReports
' SectionReport.
Imports ADODB
Imports cl_skapa
Imports GrapeCity.ActiveReports
Public Class RapportData
    Interface IRapportData
        Function PrintRapport(ByVal conn As ADODB.Connection, ByVal sqlexp As String, ByVal dat As String, ByVal from As String, ByVal tom As String, ByVal selektion As String) As String
        ReadOnly Property Rapportnamn() As String
        ReadOnly Property RapportBeskrivning() As String
        ''' <summary>
        ''' When selektion is omitted, the empty string is passed.
        ''' </summary>
        Function GetRapportSelektering(ByVal conn As ADODB.Connection, Optional ByVal selektion As String = "") As Control
        Function GetRapport(ByVal conn As ADODB.Connection, Optional ByVal showmessages As Boolean = True) As SectionReport
        Property Avtcol As cl_skapa.AvtalCollection
        Property progsettings As cl_skapa.progsettings
        Property version() As String
        Property stegversion() As Integer
        Property tf() As Boolean
        Property brf() As Boolean
        Property nyckel() As String
        Property rapportinfo() As cl_skapa.reportdata
        Property Conn As ADODB.Connection
    End Interface

End Class


''' <summary>
''' Rapportdatum pairs From and Tom as plain strings, and nothing here checks their format.
''' </summary>
Public Class Rapportdatum
    Public From As String
    Public Tom As String
End Class
