''' <summary>
''' Holds a document type's name and database ID and stores it in the Dokumenttyp table through
''' ADODB. Save inserts when id is 0 and reads back the new key, and otherwise updates the name.
''' Unlock clears the LåstAv column, and Refresh reloads the name for an existing id.
''' </summary>
Public Class dokumenttyp
	Private myid As Long
	Private mynamn As String = ""
	Private mylåstav As Long
	Public Property id() As Long
		Get
			Return myid
		End Get
		Set(ByVal Value As Long)
			myid = Value
		End Set
	End Property
	Public Sub New(aName As String, aHFId As Long)
        namn = aName
        id = aHFId
    End Sub
    ''' <summary>
    ''' Returns the name, so lists and combo boxes that show items through ToString display the
    ''' type's namn.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return namn
    End Function
    Public Property namn() As String
        Get
            Return mynamn
        End Get
        Set(ByVal Value As String)
            mynamn = Value
        End Set
    End Property
    Public Property låstav() As Long
        Get
            Return mylåstav
        End Get
        Set(ByVal Value As Long)
            mylåstav = Value
        End Set
    End Property
    Public Function Save(ByVal conn As ADODB.Connection) As Boolean
		Dim sqlstring As String = ""
		Try
			If Me.id = 0 Then
				sqlstring = "SELECT * FROM Dokumenttyp ORDER BY [Dokumenttyp-ID];"
				Dim rs As ADODB.Recordset
				rs = New ADODB.Recordset
				Try
					rs.Open(sqlstring, conn, 2, 3)

					rs.AddNew()
					rs.Fields("Namn").Value = namn
					rs.Fields("LåstAv").Value = 0 ' unlock
					rs.Update()

					rs.MoveLast()
					id = rs.Fields("Dokumenttyp-ID").Value
				Finally
					If (rs.State And ADODB.ObjectStateEnum.adStateOpen) <> 0 Then
						If rs.EditMode <> ADODB.EditModeEnum.adEditNone Then rs.CancelUpdate()
						rs.Close()
					End If
				End Try
				rs = Nothing
			Else
				sqlstring = "SELECT * FROM Dokumenttyp WHERE [Dokumenttyp-ID] = " & Me.id & ";"
				Dim rs As ADODB.Recordset
				rs = New ADODB.Recordset
				rs.Open(sqlstring, conn, 2, 3)

				If Not rs.EOF Then
					rs.Fields("Namn").Value = namn
					rs.Fields("LåstAv").Value = 0 ' unlock
					rs.Update()
				End If

				rs.Close()
				rs = Nothing
			End If
			Save = True
		Catch ex As Exception
			' Any exception, including one from the inner block after its cleanup, ends up here
			' and yields False.
			Save = False
		End Try
	End Function
	Public Function Unlock(ByVal conn As ADODB.Connection) As Boolean
		Dim sqlstring As String = ""
		Try
			sqlstring = "SELECT * FROM Dokumenttyp WHERE [Dokumenttyp-ID] = " & Me.id & ";"
			Dim rs As ADODB.Recordset
			rs = New ADODB.Recordset
			rs.Open(sqlstring, conn, 2, 3)

			If Not rs.EOF Then
				rs.Fields("LåstAv").Value = 0 ' unlock
				rs.Update()
			End If

			rs.Close()
			rs = Nothing

			Unlock = True
		Catch ex As Exception
			Unlock = False
		End Try
	End Function

	Public Sub Refresh(ByVal conn As ADODB.Connection)
		Dim sqlstring As String = ""
		Try
			sqlstring = "SELECT * FROM Dokumenttyp WHERE [Dokumenttyp-ID] = " & Me.id & ";"
			Dim rs As ADODB.Recordset
			rs = New ADODB.Recordset
			rs.Open(sqlstring, conn, 2, 3)

			If Not rs.EOF Then
				Me.namn = rs.Fields("Namn").Value
				' Only the local låstav is reset; the database column is not changed here. A
				' missing row leaves namn as it was, and errors are swallowed silently.
				Me.låstav = 0 ' unlock
			End If

			rs.Close()
			rs = Nothing
		Catch ex As Exception
		End Try
	End Sub
End Class
