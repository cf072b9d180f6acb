Imports ADODB

''' <summary>
''' A percentage rent increase on a contract (Procentuppräkning table: Proc-ID, Avtals-ID, Procent,
''' Basår, Bashyra, Datum, Tom, SkapadAv, SkapadNär). basdatum is the base year, höjdatum the date
''' of the increase.
''' </summary>
Public Class procuppräkning
    Public Property ID As Long
    Public Property avtal As avtal
    Public Property procent As Double
    Public Property basdatum As String = ""
    Public Property bashyra As Double
    Public Property höjdatum As String = ""
    Public Property tom As String = "____-__-__"
    Public Property skapadav As Long
    Public Property skapadnär As String = ""

    ''' <summary>Writes the increase of avtal; a new one gets its Proc-ID. Returns False on an error.</summary>
    Public Function Save(ByVal conn As ADODB.Connection) As Boolean
        Try
            Dim rs As ADODB.Recordset = ÖppnaFörSparning(conn, "Procentuppräkning", "Proc-ID", ID)
            If avtal IsNot Nothing Then rs.Fields("Avtals-ID").Value = avtal.ID
            rs.Fields("Procent").Value = procent
            rs.Fields("Basår").Value = basdatum
            rs.Fields("Bashyra").Value = bashyra
            rs.Fields("Datum").Value = höjdatum
            rs.Fields("Tom").Value = tom
            rs.Fields("SkapadAv").Value = skapadav
            If skapadnär = "" Then skapadnär = Now.ToShortDateString & " " & Now.ToShortTimeString
            rs.Fields("SkapadNär").Value = skapadnär
            rs.Update()
            ID = rs.Fields("Proc-ID").Value
            rs.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
