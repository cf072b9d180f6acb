' Holds one city-district record with address, phone and audit fields. Save picks its branch from
' id. A positive id updates the matching Stadsdelar row, and id 0 or less appends a new row. Both
' branches stamp the current user's ID and the local time. Delete removes the row with the given
' id.
Imports ADODB
Imports cl_Help
Public Class stadsdel
    Public id As Long = 0
    Public namn As String = ""
    Public adress As String = ""
    Public direktör As String = ""
    Public postnr As String = ""
    Public ort As String = ""
    Public telefon As String = ""
    Public telefax As String = ""
    Public skapadav As user
    Public skapadnär As String = ""
    Public senaständradav As user
    Public senaständrad As String = ""

    ''' <summary>
    ''' The only constructor, so every instance starts with an id and a name. An id of 0 makes the
    ''' next Save insert.
    ''' </summary>
    Sub New(ByVal aID As Long, ByVal aNamn As String)
        id = aID
        namn = aNamn
    End Sub
    Public Overrides Function ToString() As String
        Return namn
    End Function

    Public Function Save(ByVal conn As ADODB.Connection, ByVal prog As progsettings) As Boolean
        ' If no row has this id, nothing is written, yet Save still returns True.
        If id > 0 Then
            Dim strsql As String = "SELECT * FROM Stadsdelar WHERE [Stadsdel-ID] = " & id & ";"
            Dim rs As New ADODB.Recordset
            rs.Open(strsql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            ' The Try starts after Open, so a failed Open throws without reaching the Finally
            ' block.
            Try
            If rs.EOF = False Then
                rs.Fields("Namn").Value = namn
                rs.Fields("direktör").Value = direktör

                rs.Fields("Adress").Value = adress
                rs.Fields("Postnr").Value = postnr
                rs.Fields("Stad").Value = ort

                rs.Fields("Telefon").Value = telefon
                rs.Fields("Telefax").Value = telefax

                ' Writing 0 first means a missing current user records 0 instead of leaving the
                ' previous editor's ID in place.
                rs.Fields("SenastÄndradAv").Value = 0
                If prog.CurrentUser IsNot Nothing Then
                    rs.Fields("SenastÄndradAv").Value = prog.CurrentUser.ID
                End If
                ' The stamp is text built from short date and time formats, so its layout follows
                ' the machine's culture, for example "2024-05-01 14:30".
                rs.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                rs.Update()
            End If
            Finally
                ' If a field assignment or Update threw, the row is still in edit mode.
                ' CancelUpdate discards that partial edit before the recordset is closed.
                If rs.EditMode <> EditModeEnum.adEditNone Then rs.CancelUpdate()
                rs.Close()
            End Try
        Else

            ' The whole table is opened only to call AddNew. The new row's key is not read back
            ' into id, so a second Save on the same object inserts another row.
            Dim strsql As String = "SELECT * FROM Stadsdelar;"
            Dim rs1 As New ADODB.Recordset
            rs1.Open(strsql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            rs1.AddNew()
            rs1.Fields("Namn").Value = namn
            rs1.Fields("direktör").Value = direktör

            rs1.Fields("Adress").Value = adress
            rs1.Fields("Postnr").Value = postnr
            rs1.Fields("Stad").Value = ort

            rs1.Fields("Telefon").Value = telefon
            rs1.Fields("Telefax").Value = telefax

            ' Creation stamps are set only on insert, so an update never changes SkapadAv or
            ' SkapadNär.
            rs1.Fields("SkapadAv").Value = 0
            If prog.CurrentUser IsNot Nothing Then
                rs1.Fields("SkapadAv").Value = prog.CurrentUser.ID
            End If
            rs1.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString

            rs1.Fields("SenastÄndradAv").Value = 0
            If prog.CurrentUser IsNot Nothing Then
                rs1.Fields("SenastÄndradAv").Value = prog.CurrentUser.ID
            End If
            rs1.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
            rs1.Update()
            rs1.Close()
        End If
        Return True
    End Function

    ''' <summary>
    ''' Does nothing for an id of 0 or less, or when no row has that id.
    ''' </summary>
    Public Function Delete(ByVal conn As ADODB.Connection) As Boolean
        If id > 0 Then
            Dim strsql As String = "SELECT * FROM Stadsdelar WHERE [Stadsdel-ID] = " & id & ";"
            Dim rs As New ADODB.Recordset
            rs.Open(strsql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                rs.Delete()
            End If
            rs.Close()
        End If
    End Function


End Class
