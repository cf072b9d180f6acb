Imports ADODB

''' <summary>
''' Opening of one row by its key for the model classes written from their callers (Kategori, Typ,
''' Koder, konto, kpital, avtal ...). Values are bound as parameters, as in Class1.ÖppnaRecordset.
''' StängRecordset is public: the error paths of cl_skapa, Avisering and clbrf share it.
''' </summary>
Public Module Postlagring

    ''' <summary>
    ''' Opens an updatable recordset for sql, binding each value in order to a positional ?.
    ''' Whole numbers go as integers, everything else as text.
    ''' </summary>
    Friend Function ÖppnaPost(ByVal conn As ADODB.Connection, ByVal sql As String, ByVal ParamArray värden() As Object) As ADODB.Recordset
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        cmd.CommandText = sql
        For Each värde As Object In värden
            If TypeOf värde Is Long OrElse TypeOf värde Is Integer OrElse TypeOf värde Is Short Then
                cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 4, värde))
            Else
                Dim s As String = If(värde Is Nothing, "", CStr(värde))
                cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, s.Length), s))
            End If
        Next
        Dim rs As New ADODB.Recordset
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Return rs
    End Function

    ''' <summary>
    ''' Opens the row of table whose key column equals id for update, or a new row when id is 0 or
    ''' the row is gone (the new key is then read back by the caller after Update).
    ''' </summary>
    Friend Function ÖppnaFörSparning(ByVal conn As ADODB.Connection, ByVal tabell As String, ByVal nyckel As String, ByVal id As Long) As ADODB.Recordset
        Dim rs As ADODB.Recordset = ÖppnaPost(conn, "SELECT * FROM [" & tabell & "] WHERE [" & nyckel & "] = ?;", id)
        If rs.EOF Then rs.AddNew()
        Return rs
    End Function

    ''' <summary>Deletes the row of table whose key column equals id. Returns False on an error.</summary>
    Friend Function TaBortPost(ByVal conn As ADODB.Connection, ByVal tabell As String, ByVal nyckel As String, ByVal id As Long) As Boolean
        Try
            Dim rs As ADODB.Recordset = ÖppnaPost(conn, "SELECT * FROM [" & tabell & "] WHERE [" & nyckel & "] = ?;", id)
            If Not rs.EOF Then rs.Delete(AffectEnum.adAffectCurrent)
            rs.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Clears LåstAv on the row of table whose key column equals id; errors are ignored.</summary>
    Friend Sub LåsUpp(ByVal conn As ADODB.Connection, ByVal tabell As String, ByVal nyckel As String, ByVal id As Long)
        Try
            Dim rs As ADODB.Recordset = ÖppnaPost(conn, "SELECT * FROM [" & tabell & "] WHERE [" & nyckel & "] = ?;", id)
            If Not rs.EOF Then
                rs.Fields("LåstAv").Value = 0
                rs.Update()
            End If
            rs.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>The field's value, or the given value when the field is NULL.</summary>
    Friend Function Värde(ByVal fält As ADODB.Field, ByVal ersättning As Object) As Object
        If fält.Value Is Nothing OrElse fält.Value Is System.DBNull.Value Then Return ersättning
        Return fält.Value
    End Function
    ''' <summary>Closes rs when it is open, first dropping a row that Update has not written,
    ''' since Close refuses a pending edit. rs may be Nothing; errors are ignored.</summary>
    Public Sub StängRecordset(ByVal rs As ADODB.Recordset)
        Try
            If rs Is Nothing OrElse (rs.State And ADODB.ObjectStateEnum.adStateOpen) = 0 Then Return
            If rs.EditMode <> ADODB.EditModeEnum.adEditNone Then rs.CancelUpdate()
            rs.Close()
        Catch
        End Try
    End Sub
End Module
