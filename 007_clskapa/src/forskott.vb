''' <summary>
''' Holds one row of the Förskott table, and Save writes it through an open ADO connection. An ID of
''' zero means the row is new and is inserted; any other ID updates the matching row. avt must be
''' set before saving, because its ID is copied into Avtals-ID.
''' </summary>
Public Class forskott
    Public ID As Long = 0
    Public avt As avtal = Nothing
    Public belopp As Double = 0
    Public ursprungsbelopp As Double = 0
    Public datum As String = ""
    Public konto As String = ""
    Public Skapadnär As String
    Public skapadav As Long = 0

    Public Function Save(conn As ADODB.Connection) As Boolean
        Dim rs As ADODB.Recordset = Nothing
        Dim SQLstring As String = ""
        Try
            ' Zero ID: insert a new row. Ursprungsbelopp is filled from belopp, so the
            ' ursprungsbelopp field is ignored here; for example belopp 500 stores 500 in both
            ' columns.
            If ID = 0 Then
                SQLstring = "SELECT * FROM Förskott;"
                rs = New ADODB.Recordset
                rs.Open(SQLstring, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                rs.AddNew()
                rs.Fields("Avtals-ID").Value = avt.ID
                rs.Fields("Belopp").Value = belopp
                rs.Fields("Ursprungsbelopp").Value = belopp
                rs.Fields("Datum").Value = datum
                rs.Fields("Konto").Value = konto
                rs.Fields("SkapadAv").Value = skapadav
                rs.Fields("SkapadNär").Value = Skapadnär
                ' After Update the generated Forskott-ID is read back into ID, so a second Save on
                ' this object updates the row instead of inserting a duplicate.
                rs.Update()
                'hämta ID't för den nya raden
                ID = rs.Fields("Forskott-ID").Value

                rs.Close()
                rs = Nothing
            Else
                'Hämta raden att uppdatera
                SQLstring = "SELECT * FROM Förskott WHERE [Forskott-ID]=" & ID & ";"
                rs = New ADODB.Recordset
                rs.Open(SQLstring, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' If no row has this ID, nothing is written but Save still returns True.
                If rs.EOF = False Then
                    rs.Fields("Avtals-ID").Value = avt.ID
                    rs.Fields("Belopp").Value = belopp
                    rs.Fields("Ursprungsbelopp").Value = ursprungsbelopp
                    rs.Fields("Datum").Value = datum
                    rs.Fields("Konto").Value = konto
                    rs.Fields("SkapadAv").Value = skapadav
                    rs.Fields("SkapadNär").Value = Skapadnär
                    rs.Update()
                End If
                rs.Close()
                rs = Nothing
            End If
            Return True
        Catch ex As Exception
            ' Any exception, including a missing avt, is reported only as False.
            Return False
        Finally
            ' Runs on success too, but rs is already Nothing by then; on failure it cancels a
            ' half-made AddNew or edit before closing.
            If rs IsNot Nothing AndAlso rs.State = ADODB.ObjectStateEnum.adStateOpen Then
                If rs.EditMode <> ADODB.EditModeEnum.adEditNone Then rs.CancelUpdate()
                rs.Close()
            End If
        End Try
    End Function

End Class
