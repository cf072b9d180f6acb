' Holds one rental-object type and moves it to and from its HyresobjektTyper row, keyed by TypID.
' Save reads the key back after writing, so Refresh and Unlock then act on the stored row.
Imports ADODB

''' <summary>
''' A rental-object type (HyresobjektTyper table: HyresobjektTyp-ID, TypNamn,
''' tamedpåintresseanmälan, LåstAv). Element of TypCollection.
''' </summary>
Public Class Typ
    Public Property TypID As Long
    Public Property Namn As String = ""
    Public Property tamedpåintresseanmälan As Boolean

    Public Sub New(ByVal aNamn As String, ByVal aID As Long)
        ' A Nothing name becomes "", so ToString never returns Nothing.
        Namn = If(aNamn, "")
        TypID = aID
    End Sub

    Public Overrides Function ToString() As String
        Return Namn
    End Function

    ''' <summary>Writes the type; a new one gets its HyresobjektTyp-ID. Returns False on an error.</summary>
    Public Function Save(ByVal conn As ADODB.Connection) As Boolean
        Try
            Dim rs As ADODB.Recordset = ÖppnaFörSparning(conn, "HyresobjektTyper", "HyresobjektTyp-ID", TypID)
            rs.Fields("TypNamn").Value = Namn
            rs.Fields("tamedpåintresseanmälan").Value = tamedpåintresseanmälan
            ' Saving always writes 0 to LåstAv, which clears any lock on the row.
            rs.Fields("LåstAv").Value = 0
            rs.Update()
            ' The key is read back after Update, so a newly added row's generated ID replaces
            ' TypID.
            TypID = rs.Fields("HyresobjektTyp-ID").Value
            rs.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub Refresh(ByVal conn As ADODB.Connection)
        ' Errors are not reported, so a failed read leaves the fields as they were.
        Try
            Dim rs As ADODB.Recordset = ÖppnaPost(conn, "SELECT * FROM HyresobjektTyper WHERE [HyresobjektTyp-ID] = ?;", TypID)
            ' When no row matches TypID, Namn and the flag keep their current values.
            If Not rs.EOF Then
                Namn = Värde(rs.Fields("TypNamn"), "")
                tamedpåintresseanmälan = Värde(rs.Fields("tamedpåintresseanmälan"), False)
            End If
            rs.Close()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub Unlock(ByVal conn As ADODB.Connection)
        LåsUpp(conn, "HyresobjektTyper", "HyresobjektTyp-ID", TypID)
    End Sub
End Class
