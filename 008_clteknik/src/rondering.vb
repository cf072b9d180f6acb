' Stores a round (rondering) and writes it to the Rondering table through ADODB, with a typed list
' of rounds below it. Save chooses between insert and update from id: 0 adds a new row and copies
' the generated key back into id, and any other value rewrites the row with that key. Delete
' removes the round's row and then, for each of its round events, the event's notes, its document
' links with their Dokument rows, and the event row itself. A new round must be saved before
' Delete can find it, because id 0 matches no row.
Imports ADODB
Public Class rondering
	''' <summary>
	''' Zero marks a round that is not yet stored; Save inserts when it is 0 and then sets it to the
	''' new key.
	''' </summary>
	Public id As Long = 0
	Public händelse As rondhändelsetyp = Nothing
	Public ansvarig As ansvarig = Nothing
	Public fastighet As cl_skapa.Fastighet
	Public datum As String = ""
	Public intervall As Integer = 0
	Public intervalltyp As Integer = -1
	Public beskrivning As String = ""
	Public visapåminnelsenär As Integer = 0
	Public visapåminnelse As Boolean = False
	Public rondhändelser As rondhändelsecollection = Nothing
	Public dokument As ronddokumentcoll = Nothing
	Public notering As rondnotering = Nothing
	Public user As cl_skapa.user = Nothing
	' metoder
	Public Function Save(ByVal conn As ADODB.Connection) As Boolean
		Dim sql As String = ""
		Dim rs As ADODB.Recordset = Nothing
		Try
			If id = 0 Then
				sql = "SELECT * FROM Rondering;"
				rs = New ADODB.Recordset
				rs.Open(sql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
				rs.AddNew()
				rs.Fields("Rondhändelsetyp-ID").Value = händelse.ID
				rs.Fields("Datum").Value = datum
				rs.Fields("Beskrivning").Value = beskrivning
				rs.Fields("Fastighets-ID").Value = fastighet.ID
				rs.Fields("Intervall").Value = intervall
				rs.Fields("Intervalltyp").Value = intervalltyp
				rs.Fields("Visaunderkomihåg").Value = visapåminnelse
				rs.Fields("Visanär").Value = visapåminnelsenär
				' Both ids start at 0 so that at most one is filled. A responsible user takes
				' precedence over an external contact, and when neither is set both stay 0.
				rs.Fields("Användar-ID").Value = 0
				rs.Fields("Kontakt-ID").Value = 0
				If Not ansvarig Is Nothing Then
					If Not ansvarig.användare Is Nothing Then
						rs.Fields("Användar-ID").Value = ansvarig.användare.ID
					ElseIf Not ansvarig.extern Is Nothing Then
						rs.Fields("Kontakt-ID").Value = ansvarig.extern.ID
					End If
				End If
				' The creation time is stored as text, built from the current culture's short date
				' and short time, and it is written only on insert.
				rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
				rs.Fields("SkapadAv").Value = 0
				If Not user Is Nothing Then
					rs.Fields("SkapadAv").Value = user.ID
				End If
				rs.Update()
				' Rondering-ID is never set here, so the generated id is read from the added row,
				' which stays current after Update.
				id = rs.Fields("Rondering-ID").Value
				rs.Close()
				rs = Nothing
				Save = True
			Else
				sql = "SELECT * FROM Rondering WHERE [Rondering-ID]=" & id & ";"
				rs = New ADODB.Recordset
				rs.Open(sql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
				' When no row has this id, nothing is written and Save still returns True.
				If rs.EOF = False Then
					rs.Fields("Rondhändelsetyp-ID").Value = händelse.ID
					rs.Fields("Datum").Value = datum
					rs.Fields("Beskrivning").Value = beskrivning
					rs.Fields("Fastighets-ID").Value = fastighet.ID
					rs.Fields("Användar-ID").Value = 0
					rs.Fields("Kontakt-ID").Value = 0
					If Not ansvarig Is Nothing Then
						If Not ansvarig.användare Is Nothing Then
							rs.Fields("Användar-ID").Value = ansvarig.användare.ID
						ElseIf Not ansvarig.extern Is Nothing Then
							rs.Fields("Kontakt-ID").Value = ansvarig.extern.ID
						End If
					End If
					rs.Fields("Intervall").Value = intervall
					rs.Fields("Intervalltyp").Value = intervalltyp
					rs.Fields("Visaunderkomihåg").Value = visapåminnelse
					rs.Fields("Visanär").Value = visapåminnelsenär
					rs.Update()
				End If
				rs.Close()
				rs = Nothing
				Save = True
			End If
		Catch ex As Exception
			StängRecordset(rs)
			Save = False
		End Try
	End Function
	Public Function Delete(ByVal conn As ADODB.Connection) As Boolean
		Dim sql As String = ""
		Dim rs As ADODB.Recordset = Nothing
		Dim rs2 As ADODB.Recordset = Nothing
		Dim rs3 As ADODB.Recordset = Nothing
		Try
			' The round row is deleted first, then its events are walked; each event's notes and
			' document links are removed before the event row.
			sql = "SELECT * FROM Rondering WHERE [Rondering-ID]=" & id & ";"
			rs = New ADODB.Recordset
			rs.Open(sql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
			If rs.EOF = False Then
				rs.Delete()
			End If
			rs.Close()
			rs = Nothing
			sql = "SELECT * FROM Ronderingshändelse WHERE [Rondering-ID]=" & id & ";"
			rs = New ADODB.Recordset
			rs.Open(sql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
			If rs.EOF = False Then
				Do While rs.EOF = False
					sql = "SELECT * FROM Ronderingsnoteringar WHERE [Rondhändelse-ID]=" & rs.Fields("Rondhändelse-ID").Value & ";"
					rs2 = New ADODB.Recordset
					rs2.Open(sql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
					If rs2.EOF = False Then
						Do While rs2.EOF = False
							rs2.Delete()
							rs2.MoveNext()
						Loop
					End If
					rs2.Close()
					rs2 = Nothing
					sql = "SELECT * FROM Ronderingsdokument WHERE [Rondhändelse-ID]=" & rs.Fields("Rondhändelse-ID").Value & ";"
					rs2 = New ADODB.Recordset
					rs2.Open(sql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
					If rs2.EOF = False Then
						Do While rs2.EOF = False
							' Each link deletes the Dokument row it points to before the link row
							' itself is deleted.
							sql = "SELECT * FROM Dokument WHERE [Dokument-ID]=" & rs2.Fields("Dokument-ID").Value & ";"
							rs3 = New ADODB.Recordset
							rs3.Open(sql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
							Do While rs3.EOF = False
								rs3.Delete()
								rs3.MoveNext()
							Loop
							rs3.Close()
							rs3 = Nothing
							rs2.Delete()
							rs2.MoveNext()
						Loop
					End If
					rs2.Close()
					rs2 = Nothing
					' The event row is deleted only after its notes and documents are gone;
					' MoveNext then moves on to the next event.
					rs.Delete()
					rs.MoveNext()
				Loop

			End If
			rs.Close()
			rs = Nothing
			' Returns True only when every step ran. On an exception, every open recordset is
			' closed and False is returned.
			Delete = True
		Catch ex As Exception
			StängRecordset(rs3)
			StängRecordset(rs2)
			StängRecordset(rs)
			Delete = False
		End Try
	End Function
End Class
Public Class ronderingcollection
	Inherits System.Collections.CollectionBase
	Default Public Property Item(ByVal index As Integer) As rondering
		Get
			Return CType(List(index), rondering)
		End Get
		Set(ByVal Value As rondering)
			List(index) = Value
		End Set
	End Property

	Public Function Add(ByVal value As rondering) As Integer
		Return (List.Add(value))
	End Function

	Public Function IndexOf(ByVal value As rondering) As Integer
		Return (List.IndexOf(value))
	End Function
	''' <summary>
	''' Scans in insertion order and returns the first round whose id matches, or Nothing. An
	''' unsaved round has id 0, so a lookup for 0 can match it.
	''' </summary>
	Public Function GetObjektFromID(ByVal id As Long) As rondering
		Dim enumerator As IEnumerator
		Dim asset As rondering
		enumerator = List.GetEnumerator
		Do Until enumerator.MoveNext = False
			asset = enumerator.Current
			If asset.id = id Then
				Return asset
			End If
		Loop
		Return Nothing
	End Function
	Public Sub Insert(ByVal index As Integer, ByVal value As rondering)
		List.Insert(index, value)
	End Sub

	Public Sub Remove(ByVal value As rondering)
		List.Remove(value)
	End Sub

	Public Function Contains(ByVal value As rondering) As Boolean
		Return (List.Contains(value))
	End Function

End Class
