Imports ADODB
''' <summary>
''' One occasion of a round (a row in Ronderingshändelse): planned date, done date and whether it
''' was done, with its notes and documents. id 0 means not saved yet. A planned date of
''' "____-__-__" means none.
''' </summary>
Public Class rondhändelse
    Public id As Long = 0
    Public rondering As rondering = Nothing
    Public datum As String = ""
    Public planerad As String = ""
    Public utförd As Boolean = False
    Public skapadnär As String = ""
    Public skapadav As cl_skapa.user = Nothing
    Public notering As rondnoteringcoll = Nothing
    Public dokument As ronddokumentcoll = Nothing

    ''' <summary>
    ''' Inserts the row (id 0, the round must be saved) or updates it. Returns False when the
    ''' write fails.
    ''' </summary>
    Public Function Save(ByVal conn As ADODB.Connection) As Boolean
        Dim rs As New ADODB.Recordset
        Try
            If id = 0 Then
                rs.Open("SELECT * FROM Ronderingshändelse;", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                rs.AddNew()
                rs.Fields("Rondering-ID").Value = rondering.id
                rs.Fields("SkapadNär").Value = skapadnär
                rs.Fields("SkapadAv").Value = 0
                If Not skapadav Is Nothing Then rs.Fields("SkapadAv").Value = skapadav.ID
            Else
                rs.Open("SELECT * FROM Ronderingshändelse WHERE [Rondhändelse-ID]=" & id & ";", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rs.EOF Then
                    rs.Close()
                    Return False
                End If
            End If
            rs.Fields("Datum").Value = datum
            rs.Fields("Planerad").Value = planerad
            rs.Fields("utförd").Value = utförd
            rs.Update()
            If id = 0 Then
                id = conn.Execute("SELECT @@IDENTITY").Fields(0).Value
            End If
            rs.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Removes the row with its notes and document links.</summary>
    Public Function Delete(ByVal conn As ADODB.Connection) As Boolean
        Try
            conn.Execute("DELETE FROM Ronderingsnoteringar WHERE [Rondhändelse-ID]=" & id & ";")
            conn.Execute("DELETE FROM Ronderingsdokument WHERE [Rondhändelse-ID]=" & id & ";")
            conn.Execute("DELETE FROM Ronderingshändelse WHERE [Rondhändelse-ID]=" & id & ";")
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
