''' <summary>
''' Represents one stored document row: its file name and path, type, description and optional links
''' to a Fastighet, hyresobjekt, hyresgäst, avtal and Fastägare. Save writes these values to the
''' Dokument table through ADODB, inserting when id is 0 and updating otherwise, and reads the new
''' key back into id. Delete removes the row for a non-zero id. Both catch every exception and
''' report it only by returning False.
''' </summary>
Public Class dokument
	Private myid As Long
	Private myfil As String = ""
	Private mytyp As dokumenttyp
	Private mybesk As String

	Private myfa As Fastighet
	Private myho As hyresobjekt
	Private myhg As hyresgäst
	Private myavt As avtal
	Private myäg As Fastägare

	Private mypath As String = ""
	Private mylåstav As Long
	''' <summary>
	''' Starts at -1 and is written unchanged to the visa column on each save.
	''' </summary>
	Private myvisa As Integer = -1

    Public xml As String = ""
    Public xmlid As String = ""
    Public xmlmall As String = ""
	Public exportera As Boolean = False
	Public portalmapp As String = ""
	Public portalnamn As String = ""
	Public förattest As Boolean = False
	Public attesterad As Boolean = False
	Public attesteradnär As String = ""
#Region " Property Definitions "

	Public Property id() As Long
		Get
			Return myid
		End Get
		Set(ByVal Value As Long)
			myid = Value
		End Set
	End Property
	Public Property visa() As Integer
		Get
			Return myvisa
		End Get
		Set(ByVal Value As Integer)
			myvisa = Value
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

	Public Property path() As String
		Get
			Return mypath
		End Get
		Set(ByVal Value As String)
			mypath = Value
		End Set
	End Property
	Public Property fil() As String
		Get
			Return myfil
		End Get
		Set(ByVal Value As String)
			myfil = Value
		End Set
	End Property
	Public Property typ() As dokumenttyp
		Get
			Return mytyp
		End Get
		Set(ByVal Value As dokumenttyp)
			mytyp = Value
		End Set
	End Property
	Public Property beskrivning() As String
		Get
			Return mybesk
		End Get
		Set(ByVal Value As String)
			mybesk = Value
		End Set
	End Property
	Public Property fa() As Fastighet
		Get
			Return myfa
		End Get
		Set(ByVal Value As Fastighet)
			myfa = Value
		End Set
	End Property
	Public Property ho() As hyresobjekt
		Get
			Return myho
		End Get
		Set(ByVal Value As hyresobjekt)
			myho = Value
		End Set
	End Property
	Public Property hg() As hyresgäst
		Get
			Return myhg
		End Get
		Set(ByVal Value As hyresgäst)
			myhg = Value
		End Set
	End Property
	Public Property avtal() As avtal
		Get
			Return myavt
		End Get
		Set(ByVal Value As avtal)
			myavt = Value
		End Set
	End Property
	Public Property ägare() As Fastägare
		Get
			Return myäg
		End Get
		Set(ByVal Value As Fastägare)
			myäg = Value
		End Set
	End Property

#End Region

	' *************************************************************************************
	' *
	' * NAME:        Save
	' *
	' * DESCRIPTION: Create a new Record in the database with this item's data,
	' *              or update the existing one.
	' *
	' *************************************************************************************
	Public Function Save(ByVal conn As ADODB.Connection) As Boolean
		Dim sqlstring As String = ""
		Dim rs As ADODB.Recordset = Nothing
		Try
			' An id of 0 marks an object that has never been saved, so a new row is added; any
			' other id updates the existing row.
			If Me.id = 0 Then
				sqlstring = "SELECT * FROM Dokument ORDER BY [Dokument-ID];"
				rs = New ADODB.Recordset
				rs.Open(sqlstring, conn, 2, 3)

				rs.AddNew()
				rs.Fields("Beskrivning").Value = beskrivning
				' typ must be set before saving; a Nothing typ raises here and Save returns False.
				rs.Fields("Dokumenttyp-ID").Value = typ.id
				rs.Fields("filnamn").Value = fil
				rs.Fields("filpath").Value = path
				' All link columns are first zeroed so an unset link is stored as 0, then each
				' link that is set overwrites its column with the linked object's ID.
				rs.Fields("Fastighets-ID").Value = 0
				rs.Fields("Hyresobjekt-ID").Value = 0
				rs.Fields("Hyresgäst-ID").Value = 0
				rs.Fields("Fastighetsägare-ID").Value = 0
				rs.Fields("Avtals-ID").Value = 0
				If Not (Me.fa Is Nothing) Then rs.Fields("Fastighets-ID").Value = Me.fa.ID
				If Not (Me.ho Is Nothing) Then rs.Fields("Hyresobjekt-ID").Value = Me.ho.HyresobjektID
				If Not (Me.hg Is Nothing) Then rs.Fields("Hyresgäst-ID").Value = Me.hg.HyresgästID
				If Not (Me.ägare Is Nothing) Then rs.Fields("Fastighetsägare-ID").Value = Me.ägare.ID
                If Not (Me.avtal Is Nothing) Then rs.Fields("Avtals-ID").Value = Me.avtal.ID
                rs.Fields("visa").Value = visa
				rs.Fields("LåstAv").Value = 0                                ' Låst av Nollställs
				rs.Update()

				' After Update the new key is read from the last row in Dokument-ID order; for
				' example, if rows 1 to 7 existed and the insert got 8, id becomes 8.
				rs.MoveLast()
				id = rs.Fields("Dokument-ID").Value
				rs.Close()
				rs = Nothing
			Else
				sqlstring = "SELECT * FROM Dokument WHERE [Dokument-ID] = " & Me.id & ";"
				rs = New ADODB.Recordset
				rs.Open(sqlstring, conn, 2, 3)

				' If no row has this id, nothing is written, yet Save still returns True.
				If Not rs.EOF Then
					rs.Fields("Beskrivning").Value = beskrivning
					rs.Fields("Dokumenttyp-ID").Value = typ.id
					rs.Fields("filnamn").Value = fil
					rs.Fields("filpath").Value = path
					rs.Fields("Fastighets-ID").Value = 0
					rs.Fields("Hyresobjekt-ID").Value = 0
					rs.Fields("Hyresgäst-ID").Value = 0
					rs.Fields("Fastighetsägare-ID").Value = 0
					rs.Fields("Avtals-ID").Value = 0
					If Not (Me.fa Is Nothing) Then rs.Fields("Fastighets-ID").Value = Me.fa.ID
					If Not (Me.ho Is Nothing) Then rs.Fields("Hyresobjekt-ID").Value = Me.ho.HyresobjektID
					If Not (Me.hg Is Nothing) Then rs.Fields("Hyresgäst-ID").Value = Me.hg.HyresgästID
					If Not (Me.ägare Is Nothing) Then rs.Fields("Fastighetsägare-ID").Value = Me.ägare.ID
					If Not (Me.avtal Is Nothing) Then rs.Fields("Avtals-ID").Value = Me.avtal.ID
					rs.Fields("visa").Value = visa
					rs.Fields("LåstAv").Value = 0                               ' Låst av Nollställs
					rs.Update()
				End If

				rs.Close()
				rs = Nothing
			End If
			Save = True
		Catch ex As Exception
			' On failure the recordset is handed to StängRecordset and False is returned.
			StängRecordset(rs)
			Save = False
		End Try
	End Function

	Public Function Delete(ByVal conn As ADODB.Connection) As Boolean
		Dim sqlstring As String = ""
		Dim rs As ADODB.Recordset = Nothing
		Try
			' An id of 0 means the document was never stored, so nothing is deleted and True is
			' returned.
			If Me.id <> 0 Then
				sqlstring = "SELECT * FROM Dokument WHERE [Dokument-ID] = " & Me.id & ";"
				rs = New ADODB.Recordset

				rs.Open(sqlstring, conn, 2, 3)
				' Deletes only the current row, and a missing row is not an error. The object's id
				' is left as it was, so a later Save would take the update path and find no row.
				If Not rs.EOF Then rs.Delete(1)

				rs.Close()
				rs = Nothing
			End If
			Delete = True
		Catch ex As Exception
			StängRecordset(rs)
			Delete = False
		End Try
	End Function

End Class
