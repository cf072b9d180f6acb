''' <summary>
''' The names the callers (055) use for the notice engine: Avisering.Class1 is NoticeService, conn is
''' its DbConnection, KopieraPernvikAvi its KopieraCalberioAvi and SkapaKreboXMLfil its
''' SkapaBriveniaXMLfil (the print house's XML of a notice batch).
''' </summary>
Public Class Class1
    Inherits NoticeService

    Public Property conn As ADODB.Connection
        Get
            Return DbConnection
        End Get
        Set(value As ADODB.Connection)
            DbConnection = value
        End Set
    End Property

    Public Sub KopieraPernvikAvi(avi As Notice, avicoll As AviCollection)
        KopieraCalberioAvi(avi, avicoll)
    End Sub

    Public Sub SkapaKreboXMLfil(batch As Avibatch)
        SkapaBriveniaXMLfil(batch)
    End Sub
End Class
