' Keeps one Kategorier row in memory and moves it to and from the database by its KategoriID. Save
' goes through ÖppnaFörSparning, which edits the row with that key, or adds a new row when the key
' is 0 or unknown, and then reads the stored key back. Refresh reloads the columns through
' ÖppnaPost, and Unlock clears LåstAv through LåsUpp. KategoriID is the only link between these
' calls, so Refresh and Unlock find no row until it is set or a Save has filled it.
Imports ADODB

''' <summary>
''' A rental-object category (Kategorier table: Kategori-ID, KategoriNamn, Konto, brf, outhyrtkonto,
''' outhyrtkonto_kredit, tamedpåintresseanmälan, Fastighetsägare-ID, LåstAv), the same columns
''' Fastägare.SaveEgna writes.
''' </summary>
Public Class Kategori
    Public Property KategoriID As Long
    Public Property Namn As String = ""
    Public Property Konto As String = ""
    Public Property brf As Boolean
    Public Property outhyrtkonto_debet As String = ""
    Public Property outhyrtkonto_kredit As String = ""
    Public Property tamedpåintresseanmälan As Boolean
    Public Property ägid As Long

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Nothing for a name or an account becomes an empty string. The other columns keep their
    ''' defaults until Refresh fills them.
    ''' </summary>
    Public Sub New(ByVal aNamn As String, ByVal aID As Long, ByVal aKonto As String)
        Namn = If(aNamn, "")
        KategoriID = aID
        Konto = If(aKonto, "")
    End Sub

    Public Overrides Function ToString() As String
        Return Namn
    End Function

    ''' <summary>Writes the category; a new one gets its Kategori-ID. Returns False on an error.</summary>
    Public Function Save(ByVal conn As ADODB.Connection) As Boolean
        Try
            Dim rs As ADODB.Recordset = ÖppnaFörSparning(conn, "Kategorier", "Kategori-ID", KategoriID)
            rs.Fields("KategoriNamn").Value = Namn
            rs.Fields("Konto").Value = Konto
            rs.Fields("brf").Value = brf
            rs.Fields("outhyrtkonto").Value = outhyrtkonto_debet
            rs.Fields("outhyrtkonto_kredit").Value = outhyrtkonto_kredit
            rs.Fields("tamedpåintresseanmälan").Value = tamedpåintresseanmälan
            rs.Fields("Fastighetsägare-ID").Value = ägid
            ' Every save also clears LåstAv, so a saved category is left unlocked even without a
            ' call to Unlock.
            rs.Fields("LåstAv").Value = 0
            rs.Update()
            ' Reading the key back after Update means a second Save edits the same row instead of
            ' adding another.
            KategoriID = rs.Fields("Kategori-ID").Value
            rs.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Reads the stored values back (another user may have changed them).</summary>
    Public Sub Refresh(ByVal conn As ADODB.Connection)
        Try
            Dim rs As ADODB.Recordset = ÖppnaPost(conn, "SELECT * FROM Kategorier WHERE [Kategori-ID] = ?;", KategoriID)
            ' An unknown key leaves every property as it was. An error partway through leaves the
            ' properties read so far changed and the rest untouched.
            If Not rs.EOF Then
                Namn = Värde(rs.Fields("KategoriNamn"), "")
                Konto = Värde(rs.Fields("Konto"), "")
                brf = Värde(rs.Fields("brf"), False)
                outhyrtkonto_debet = Värde(rs.Fields("outhyrtkonto"), "")
                outhyrtkonto_kredit = Värde(rs.Fields("outhyrtkonto_kredit"), "")
                tamedpåintresseanmälan = Värde(rs.Fields("tamedpåintresseanmälan"), False)
                ägid = Värde(rs.Fields("Fastighetsägare-ID"), 0)
            End If
            rs.Close()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Unlock(ByVal conn As ADODB.Connection)
        LåsUpp(conn, "Kategorier", "Kategori-ID", KategoriID)
    End Sub
End Class
