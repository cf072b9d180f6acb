Imports ADODB

''' <summary>
''' A charge code (Tilläggskoder table: Kod-ID, Namn, Konto, Fastighetsägare-ID, LåstAv). KodID 0 is
''' a code not yet stored; Save then inserts it and reads the new Kod-ID back.
''' </summary>
Public Class Koder
    Public Property KodID As Long
    Public Property Namn As String = ""
    Public Property konto As String = ""
    Public Property ägid As Long

    Public Sub New(ByVal aNamn As String, ByVal aKonto As String)
        Namn = If(aNamn, "")
        konto = If(aKonto, "")
    End Sub

    Public Overrides Function ToString() As String
        Return Namn
    End Function

    ''' <summary>Writes the code; a new code gets its Kod-ID. Returns False on an error.</summary>
    Public Function Save(ByVal conn As ADODB.Connection) As Boolean
        Try
            Dim rs As ADODB.Recordset = ÖppnaFörSparning(conn, "Tilläggskoder", "Kod-ID", KodID)
            rs.Fields("Namn").Value = Namn
            rs.Fields("Konto").Value = konto
            rs.Fields("Fastighetsägare-ID").Value = ägid
            rs.Fields("LåstAv").Value = 0
            rs.Update()
            KodID = rs.Fields("Kod-ID").Value
            rs.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub Unlock(ByVal conn As ADODB.Connection)
        LåsUpp(conn, "Tilläggskoder", "Kod-ID", KodID)
    End Sub
End Class
