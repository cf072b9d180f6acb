''' <summary>
''' An index-linked rent increase on a contract or on one of its charges (Indexuppräkning table:
''' Typ, Basår, Basmånad, Bashyra, Skillnad, Procent, Avrunda, fårsänkas, From, Tom,
''' Tillårochmånad). avtal.index is the current one and avtal.kommandeindex the coming one.
''' </summary>
Public Class indexuppräkning
    Public Property Typ As Integer
    Public Property basår As String = ""
    Public Property basmånad As Integer
    Public Property bashyra As Double
    Public Property skillnad As Double
    Public Property procent As Double
    Public Property avrunda As Integer
    Public Property fårsänkas As Boolean = True
    Public Property from As String = ""
    Public Property tom As String = "____-__-__"
    Public Property tillår As String = ""
    Public Property avtal As avtal
    Public Property tillägg As tillägg

    ''' <summary>
    ''' Writes the contract's increase (the row of its Avtals-ID and From with no charge), adding it
    ''' when there is none, as Skapa stores a new contract's. Returns False on an error.
    ''' </summary>
    Public Function Save(ByVal conn As ADODB.Connection, ByVal skapadav As Long) As Boolean
        Try
            If from = "" Then from = avtal.From
            Dim rs As ADODB.Recordset = ÖppnaPost(conn, "SELECT * FROM Indexuppräkning WHERE [Avtals-ID] = ? AND [From] = ? AND [Tilläggs-ID] = 0;", avtal.ID, from)
            If rs.EOF Then
                rs.AddNew()
                rs.Fields("Avtals-ID").Value = avtal.ID
                rs.Fields("From").Value = from
                rs.Fields("Tom").Value = tom
                rs.Fields("SkapadAv").Value = skapadav
                rs.Fields("SkapadNär").Value = Now.ToString
            End If
            rs.Fields("Typ").Value = Typ
            rs.Fields("Basår").Value = basår
            rs.Fields("Basmånad").Value = basmånad
            rs.Fields("Bashyra").Value = bashyra
            rs.Fields("Skillnad").Value = skillnad
            rs.Fields("Avrunda").Value = avrunda
            rs.Fields("fårsänkas").Value = fårsänkas
            rs.Fields("Tillårochmånad").Value = tillår
            rs.Fields("Procent").Value = procent
            rs.Update()
            rs.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
