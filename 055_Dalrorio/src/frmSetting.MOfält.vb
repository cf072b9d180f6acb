' Seeds and tops up the MOFält table, which holds one row per field and user with the columns
' Visa, Namn, Beskrivning, Sortering, Typ and Summera. The work is done by frmSetting's
' FylliMOfält, which runs one of two equivalent flows: one over an ADO Recordset on
' DalrorioMDI.connobj, the other over SqlDataReader objects from DalrorioMDI.ÖppnaSQLTabell. Each
' flow first asks whether the current user (or user 0 when nobody is set) already owns rows. If
' they do, it checks a fixed list of field names and adds any name missing from the whole table,
' for user 0 and every user in Database_Usercol, then exits. If they don't, it inserts the full
' default field list for that one user.
Imports ADODB
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export
Imports GrapeCity.ActiveReports.Export.Pdf
Imports GrapeCity.ActiveReports.Document
Imports System.Web
Imports cl_skapa
Imports cl_coll

Partial Public Class frmSetting
	Inherits System.Windows.Forms.Form
#Region "Metoder"
	''' <summary>
	''' Sql picks the data path: False uses ADO Recordsets on connobj, True uses readers from
	''' ÖppnaSQLTabell on sqlconnobj. Both paths read DalrorioMDI.progsetting.CurrentUser,
	''' progsetting.company and Database_Usercol, and they write to MOFält. The method returns
	''' nothing; any exception is caught and shown in a MessageBox. For a user with no rows, the
	''' first call inserts that user's defaults. Later calls then take the top-up path. That path
	''' adds rows only for field names that no user has in the table yet.
	''' </summary>
	Private Sub FylliMOfält(ByVal Sql As Boolean)
		' sqlstr is reused for every query in whichever branch runs. Each probe overwrites the
		' previous text before the next open.
		Dim sqlstr As String = ""
		' MOFältRS holds the "does this user own any rows" query for the whole ADO branch.
		' MOFältRSMDI is reopened once per field-name probe and closed before the next, so only
		' one probe is open at a time.
		Dim MOFältRS As Recordset = Nothing
		Dim MOFältRSMDI As Recordset = Nothing
		' These readers mirror the two Recordsets for the Sql = True branch. MOfält stays open
		' while each MOfältMDI probe is opened, checked with HasRows and closed.
		Dim MOfält As SqlDataReader = Nothing
		Dim MOfältMDI As SqlDataReader = Nothing
		Dim AndNamn As String = ""
		Dim eéfält As String = ""
		' user is the shared loop variable for every For Each over Database_Usercol in both
		' branches. Each item supplies the ID used in a per-user insert.
		Dim user As cl_skapa.user
		' The ADO branch below and the reader branch after Else test and insert the same field
		' names, but some rows differ in Sortering, Typ or Summera. A change to one list therefore
		' needs the matching change in the other.
		If Not Sql Then
			' Any exception closes the open recordsets and is shown. Inserts already executed
			' stay in the table, because nothing in this method rolls them back.
			Try

				'först går vi igenom egna
				If DalrorioMDI.progsetting.CurrentUser Is Nothing Then
					' With no current user, the check and any defaults use Användar-ID 0. That is
					' the same ID the top-up code uses for the row it adds alongside the per-user
					' rows.
					sqlstr = "SELECT * FROM MOFält WHERE [Användar-ID] = 0;"
				Else
					' The user's ID is concatenated straight into the SQL text. Example: a user
					' with ID 5 produces "SELECT * FROM MOFält WHERE [Användar-ID] = 5;".
					sqlstr = "SELECT * FROM MOFält WHERE [Användar-ID] = " & DalrorioMDI.progsetting.CurrentUser.ID & ";"
				End If
				MOFältRS = New Recordset
				' The recordset is only tested for EOF and then closed, so its cursor and lock
				' types have no effect on the result. The last argument, -1, is ADO's
				' "unspecified" command type, which leaves ADO to work out how to run the text.
				MOFältRS.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic, -1)
				' Not EOF means this user already owns at least one row. Control then goes to the
				' top-up probes and ends at the Exit Sub below, without inserting the default
				' list.
				If Not MOFältRS.EOF Then

					' The probe filters on Namn only, across all users. If any single user already
					' has a 'Hyra/år/m²' row, nothing is added for anyone.
					sqlstr = "SELECT * FROM MOFält WHERE Namn = 'Hyra/år/m²';"
					MOFältRSMDI = New Recordset
					MOFältRSMDI.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic, -1)
					' EOF here means no user has the field yet, so one row is written for user 0
					' and one for each user in Database_Usercol. Example: users with IDs 3 and 7
					' give three rows, with Användar-ID 0, 3 and 7.
					If MOFältRSMDI.EOF Then
						' Both arms insert the user-0 row. The Count test only decides whether the
						' per-user loop runs after it. The user-0 row goes in either way, even
						' when the collection is empty.
						If DalrorioMDI.Database_Usercol.Count > 0 Then
							' In this top-up row 'Hyra/år/m²' gets Sortering 16, Typ 'Tal' and
							' Summera -1. The default list further down gives the same name
							' Sortering 19 and Summera 0, so the row a user gets depends on which
							' path created it.
							DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, -1, 'Hyra/år/m²', '', 16, 'Tal', -1)")
							For Each user In DalrorioMDI.Database_Usercol
								DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & user.ID & ", -1, 'Hyra/år/m²', '', 16, 'Tal', -1)")
							Next
						Else
							DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, -1, 'Hyra/år/m²', '', 16, 'Tal', -1)")
						End If
					End If
					' The probe is closed and cleared before the variable is reused for the next
					' name. This keeps at most one probe Recordset open on connobj at a time.
					MOFältRSMDI.Close()
					MOFältRSMDI = Nothing
					' 'Andelstal' is added here with Sortering 15 and Summera -1, where the
					' default list uses 13 and 0.
					sqlstr = "SELECT * FROM MOFält WHERE Namn = 'Andelstal';"
					MOFältRSMDI = New Recordset
					MOFältRSMDI.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic, -1)
					If MOFältRSMDI.EOF Then
						If DalrorioMDI.Database_Usercol.Count > 0 Then
							DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Andelstal', '', 15, 'Tal', -1)")
							For Each user In DalrorioMDI.Database_Usercol
								DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & user.ID & ", 0, 'Andelstal', '', 15, 'Tal', -1)")
							Next
						Else
							DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Andelstal', '', 15, 'Tal', -1)")
						End If
					End If
					MOFältRSMDI.Close()
					MOFältRSMDI = Nothing

					' 'Hiss', 'Balkong' and 'Altan' are all topped up with Sortering 15, Typ
					' 'Text' and Summera 0. In the default list they get 15, 16 and 17.
					sqlstr = "SELECT * FROM MOFält WHERE Namn = 'Hiss';"
					MOFältRSMDI = New Recordset
					MOFältRSMDI.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic, -1)
					If MOFältRSMDI.EOF Then
						If DalrorioMDI.Database_Usercol.Count > 0 Then
							DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Hiss', '', 15, 'Text', 0)")
							For Each user In DalrorioMDI.Database_Usercol
								DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & user.ID & ", 0, 'Hiss', '', 15, 'Text', 0)")
							Next
						Else
							DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Hiss', '', 15, 'Text', 0)")
						End If
					End If
					MOFältRSMDI.Close()
					MOFältRSMDI = Nothing

					sqlstr = "SELECT * FROM MOFält WHERE Namn = 'Balkong';"
					MOFältRSMDI = New Recordset
					MOFältRSMDI.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic, -1)
					If MOFältRSMDI.EOF Then
						If DalrorioMDI.Database_Usercol.Count > 0 Then
							DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Balkong', '', 15, 'Text', 0)")
							For Each user In DalrorioMDI.Database_Usercol
								DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & user.ID & ", 0, 'Balkong', '', 15, 'Text', 0)")
							Next
						Else
							DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Balkong', '', 15, 'Text', 0)")
						End If
					End If
					MOFältRSMDI.Close()
					MOFältRSMDI = Nothing

					sqlstr = "SELECT * FROM MOFält WHERE Namn = 'Altan';"
					MOFältRSMDI = New Recordset
					MOFältRSMDI.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic, -1)
					If MOFältRSMDI.EOF Then
						If DalrorioMDI.Database_Usercol.Count > 0 Then
							DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Altan', '', 15, 'Text', 0)")
							For Each user In DalrorioMDI.Database_Usercol
								DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & user.ID & ", 0, 'Altan', '', 15, 'Text', 0)")
							Next
						Else
							DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Altan', '', 15, 'Text', 0)")
						End If
					End If
					MOFältRSMDI.Close()
					MOFältRSMDI = Nothing

					' 'Kommun' and 'Område' are topped up with Sortering 10, the same value the
					' default list gives them next to 'Ort'.
					sqlstr = "SELECT * FROM MOFält WHERE Namn = 'Kommun';"
					MOFältRSMDI = New Recordset
					MOFältRSMDI.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic, -1)
					If MOFältRSMDI.EOF Then
						If DalrorioMDI.Database_Usercol.Count > 0 Then
							DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Kommun', '', 10, 'Text', 0)")
							For Each user In DalrorioMDI.Database_Usercol
								DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & user.ID & ", 0, 'Kommun', '', 10, 'Text', 0)")
							Next
						Else
							DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Kommun', '', 10, 'Text', 0)")
						End If
					End If
					MOFältRSMDI.Close()
					MOFältRSMDI = Nothing

					sqlstr = "SELECT * FROM MOFält WHERE Namn = 'Område';"
					MOFältRSMDI = New Recordset
					MOFältRSMDI.Open(sqlstr, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic, -1)
					If MOFältRSMDI.EOF Then
						If DalrorioMDI.Database_Usercol.Count > 0 Then
							DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Område', '', 10, 'Text', 0)")
							For Each user In DalrorioMDI.Database_Usercol
								DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & user.ID & ", 0, 'Område', '', 10, 'Text', 0)")
							Next
						Else
							DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Område', '', 10, 'Text', 0)")
						End If
					End If
					MOFältRSMDI.Close()
					MOFältRSMDI = Nothing

					' This is the normal end of the top-up path. The outer Recordset is closed
					' before Exit Sub, because the Catch block only runs on an exception.
					MOFältRS.Close()
					MOFältRS = Nothing
					Exit Sub
				End If


				' a_id repeats the choice made for the existence query: the current user's ID, or
				' 0 when there is none. The default rows are therefore written for exactly the
				' user who was found to have none.
				Dim a_id As Long = 0
				If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then a_id = DalrorioMDI.progsetting.CurrentUser.ID
				' From here on, the default field list is inserted in a fixed order for a_id
				' alone. Other users in Database_Usercol get nothing here. Visa is -1 for the
				' columns that start out visible and 0 for the rest. Sortering runs from 1 up to
				' 36.
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", -1, 'Hyresobjekt', '', 1, 'Text', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", -1, 'Nuv. hyresgäst', '', 2, 'Text', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Telefon', 'Nuv. hyresgäst telefon', 3, 'Text', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Telefax', 'Nuv. hyresgäst telefax', 4, 'Text', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Mobil', 'Nuv. hyresgäst mobil', 5, 'Text', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'e-post', 'Nuv. hyresgäst epost', 6, 'Text', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Lghnr', '', 7, 'Text', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Adress', '', 8, 'Text', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Postnr', '', 9, 'Text', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Ort', '', 10, 'Text', 0)")
				' Sortering values can repeat. 'Ort', 'Kommun' and 'Område' all use 10, so their
				' relative order comes from whatever else the reading code sorts on.
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Kommun', '', 10, 'Text', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Område', '', 10, 'Text', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", -1, 'Kategori', '', 11, 'Text', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", -1, 'Typ', '', 12, 'Text', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", -1, 'Storlek', '', 13, 'Tal', 0)")
				' 'Andelstal' shares Sortering 13 with 'Storlek' and starts hidden (Visa 0).
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Andelstal', '', 13, 'Tal', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Våning', '', 14, 'Text', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Hiss', '', 15, 'Text', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Balkong', '', 16, 'Text', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Altan', '', 17, 'Text', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Bashyra', 'Hyresobjektets bashyra. Ej avtalad', 18, 'Tal', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", -1, 'Hyra/år', 'Avtalets hyra per år', 19, 'Tal', 0)")
				' 'Hyra/år/m²' shares Sortering 19 with 'Hyra/år'. Here it is inserted visible, as
				' Typ 'Tal' with Summera 0.
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", -1, 'Hyra/år/m²', 'Hyresobjektets hyra per år och m²', 19, 'Tal', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", -1, 'Hyra/månad', 'Avtalets hyra per månad', 20, 'Tal', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Tillägg/månad', 'Tillägg för nuv. månad', 21, 'Tal', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Index/månad', 'Indextillägg för nuv. månad', 22, 'Tal', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Index/år', 'Indextillägg för nuv. år', 23, 'Tal', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Moms/månad', 'Moms för nuv. månad', 24, 'Tal', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Moms/år', 'Moms per år', 25, 'Tal', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Tot. hyra år', 'Avtalets totala hyra per år.', 26, 'Tal', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Tot. hyra månad', 'Avtalets totala hyra per månad.', 27, 'Tal', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Tot. hyra år/m²', 'Avtalets totala hyra per år och storlek.', 28, 'Tal', 0)")
				' The contract date fields 'Fr.o.m.' and 'T.o.m.' are stored with Typ 'Text', not
				' 'Tal'.
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", -1, 'Fr.o.m.', 'Avtalets fr.o.m. datum', 29, 'Text', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", -1, 'T.o.m.', 'Avtalets t.o.m. datum', 30, 'Text', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Uppsägningstid', '', 31, 'Text', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Förlängningstid', '', 32, 'Text', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", -1, 'Uppsagt', 'Är avtalet uppsagt', 33, 'Text', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", -1, 'Förfallna avier', 'Summan av förfallna avier', 34, 'Text', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Komm. hyresgäst', '', 35, 'Text', 0)")
				DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Komm. inflyttning', 'Inflyttningsdatum för kommande hyresgäst.', 36, 'Text', 0)")
				' These three extra fields go in only when progsetting.company equals this fixed
				' company name. For any other company the default list ends at Sortering 36.
				If DalrorioMDI.progsetting.company = "Nordviks Bostadsfond" Then
					' The company-specific rows reuse Sortering 32, 33 and 34, the values already
					' used by 'Förlängningstid', 'Uppsagt' and 'Förfallna avier'.
					DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Verksamhetsinriktning', 'Verksamhetsinriktning', 32, 'Text', 0)")
					DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Stödboende adress', 'Stödboende adress', 33, 'Text', 0)")
					DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Referensboende adress', 'Referensboende adress', 34, 'Text', 0)")
				End If

				' This closes the outer Recordset at the end of the default-insert path. The probe
				' Recordset is never opened on this path.
				MOFältRS.Close()
				MOFältRS = Nothing

			Catch ex As Exception
				' Each Recordset is closed only if it exists and is still open. A failure can
				' happen before an object is created or after it has already been closed, so both
				' checks are needed.
				If MOFältRSMDI IsNot Nothing AndAlso MOFältRSMDI.State = ObjectStateEnum.adStateOpen Then MOFältRSMDI.Close()
				If MOFältRS IsNot Nothing AndAlso MOFältRS.State = ObjectStateEnum.adStateOpen Then MOFältRS.Close()
				MessageBox.Show(ex.Message)
			End Try
		Else
			' As in the ADO branch, any exception closes the open readers and is shown, and rows
			' written before it stay.
			Try
				'först går vi igenom egna
				If DalrorioMDI.progsetting.CurrentUser Is Nothing Then
					' The existence check is the same as in the ADO branch: rows for the current
					' user's ID, or for 0 when there is none.
					sqlstr = "SELECT * FROM MOFält WHERE [Användar-ID] = 0;"
				Else
					sqlstr = "SELECT * FROM MOFält WHERE [Användar-ID] = " & DalrorioMDI.progsetting.CurrentUser.ID & ";"
				End If
				' The returned reader is only asked HasRows and then closed, so its rows are never
				' read.
				MOfält = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, sqlstr)
				' HasRows true sends control into the top-up probes, which end at Exit Sub. False
				' falls through to the default-list inserts.
				If MOfält.HasRows Then

					' Only in this branch, and only for the fixed company name, is 'Hyresgäst bor
					' kvar' topped up. It gets Sortering 35, the same as 'Komm. hyresgäst'.
					If DalrorioMDI.progsetting.company = "Nordviks Bostadsfond" Then
						sqlstr = "SELECT * FROM MOFält WHERE Namn = 'Hyresgäst bor kvar';"
						MOfältMDI = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, sqlstr)
						' As with every probe here, the query filters on Namn only, so one
						' existing row for any user is enough to skip the inserts for all users.
						If Not MOfältMDI.HasRows Then
							If DalrorioMDI.Database_Usercol.Count > 0 Then
								' The inserts in these first probes go through connobj.Execute,
								' the ADO connection, even though the probe itself was read
								' through sqlconnobj.
								DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Hyresgäst bor kvar', 'Hyresgäst bor kvar trots uppsägning', 35, 'Text', 0)")
								For Each user In DalrorioMDI.Database_Usercol
									DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & user.ID & ", 0, 'Hyresgäst bor kvar', 'Hyresgäst bor kvar trots uppsägning', 35, 'Text', 0)")
								Next
							Else
								DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Hyresgäst bor kvar', 'Hyresgäst bor kvar trots uppsägning', 35, 'Text', 0)")

							End If
						End If
						' Close and then Dispose on each probe reader before the variable takes
						' the next reader.
						MOfältMDI.Close()
						MOfältMDI.Dispose()
					End If

					sqlstr = "SELECT * FROM MOFält WHERE Namn = 'Hyra/år/m²';"
					MOfältMDI = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, sqlstr)
					If Not MOfältMDI.HasRows Then
						If DalrorioMDI.Database_Usercol.Count > 0 Then
							' In this branch 'Hyra/år/m²' is topped up with Typ 'Text' and Summera
							' 0. The ADO branch writes 'Tal' and -1, and the default list writes
							' 'Tal' at Sortering 19.
							DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, -1, 'Hyra/år/m²', 'Hyresobjektets hyra per år och m²', 16, 'Text', 0)")
							For Each user In DalrorioMDI.Database_Usercol
								DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & user.ID & ", -1, 'Hyra/år/m²', 'Hyresobjektets hyra per år och m²', 16, 'Text', 0)")
							Next
						Else
							DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, -1, 'Hyra/år/m²', 'Hyresobjektets hyra per år och m²', 16, 'Text', 0)")
						End If
					End If
					MOfältMDI.Close()
					MOfältMDI.Dispose()

					' 'Verksamhetsinriktning', 'Stödboende adress' and 'Referensboende adress' are
					' topped up here for any company. In the default list below they are added
					' only for the fixed company name.
					sqlstr = "SELECT * FROM MOFält WHERE Namn = 'Verksamhetsinriktning';"
					MOfältMDI = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, sqlstr)
					If Not MOfältMDI.HasRows Then
						If DalrorioMDI.Database_Usercol.Count > 0 Then
							' All three of these top-up rows use Sortering 32. The default list
							' spreads them over 32, 33 and 34.
							DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Verksamhetsinriktning', 'Verksamhetsinriktning', 32, 'Text', 0)")
							For Each user In DalrorioMDI.Database_Usercol
								DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & user.ID & ", 0, 'Verksamhetsinriktning', 'Verksamhetsinriktning', 32, 'Text', 0)")
							Next
						Else
							DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Verksamhetsinriktning', 'Verksamhetsinriktning', 32, 'Text', 0)")
						End If
					End If
					MOfältMDI.Close()
					MOfältMDI.Dispose()

					sqlstr = "SELECT * FROM MOFält WHERE Namn = 'Stödboende adress';"
					MOfältMDI = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, sqlstr)
					If Not MOfältMDI.HasRows Then
						If DalrorioMDI.Database_Usercol.Count > 0 Then
							DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Stödboende adress', 'Stödboende adress', 32, 'Text', 0)")
							For Each user In DalrorioMDI.Database_Usercol
								DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & user.ID & ", 0, 'Stödboende adress', 'Stödboende adress', 32, 'Text', 0)")
							Next
						Else
							DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Stödboende adress', 'Stödboende adress', 32, 'Text', 0)")
						End If
					End If
					MOfältMDI.Close()
					MOfältMDI.Dispose()

					sqlstr = "SELECT * FROM MOFält WHERE Namn = 'Referensboende adress';"
					MOfältMDI = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, sqlstr)
					If Not MOfältMDI.HasRows Then
						If DalrorioMDI.Database_Usercol.Count > 0 Then
							DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Referensboende adress', 'Referensboende adress', 32, 'Text', 0)")
							For Each user In DalrorioMDI.Database_Usercol
								DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & user.ID & ", 0, 'Referensboende adress', 'Referensboende adress', 32, 'Text', 0)")
							Next
						Else
							DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Referensboende adress', 'Referensboende adress', 32, 'Text', 0)")
						End If
					End If
					MOfältMDI.Close()
					MOfältMDI.Dispose()
					' From 'Andelstal' on, the inserts are passed to UtförSQLUttryck instead of
					' connobj.Execute. The names, values and user fan-out match the ADO branch's
					' top-up rows.
					sqlstr = "SELECT * FROM MOFält WHERE Namn = 'Andelstal';"
					MOfältMDI = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, sqlstr)
					If Not MOfältMDI.HasRows Then
						If DalrorioMDI.Database_Usercol.Count > 0 Then
							' Example of the fan-out: with Database_Usercol holding IDs 3 and 7,
							' this call plus the loop write 'Andelstal' rows for Användar-ID 0, 3
							' and 7. Each row has Sortering 15 and Summera -1.
							UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Andelstal', '', 15, 'Tal', -1)")
							For Each user In DalrorioMDI.Database_Usercol
								UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & user.ID & ", 0, 'Andelstal', '', 15, 'Tal', -1)")
							Next
						Else
							UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Andelstal', '', 15, 'Tal', -1)")
						End If
					End If
					MOfältMDI.Close()
					MOfältMDI.Dispose()

					sqlstr = "SELECT * FROM MOFält WHERE Namn = 'Hiss';"
					MOfältMDI = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, sqlstr)
					If Not MOfältMDI.HasRows Then
						If DalrorioMDI.Database_Usercol.Count > 0 Then
							UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Hiss', '', 15, 'Text', 0)")
							For Each user In DalrorioMDI.Database_Usercol
								UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & user.ID & ", 0, 'Hiss', '', 15, 'Text', 0)")
							Next
						Else
							UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Hiss', '', 15, 'Text', 0)")
						End If
					End If
					MOfältMDI.Close()
					MOfältMDI.Dispose()

					sqlstr = "SELECT * FROM MOFält WHERE Namn = 'Balkong';"
					MOfältMDI = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, sqlstr)
					If Not MOfältMDI.HasRows Then
						If DalrorioMDI.Database_Usercol.Count > 0 Then
							UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Balkong', '', 15, 'Text', 0)")
							For Each user In DalrorioMDI.Database_Usercol
								UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & user.ID & ", 0, 'Balkong', '', 15, 'Text', 0)")
							Next
						Else
							UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Balkong', '', 15, 'Text', 0)")
						End If
					End If
					MOfältMDI.Close()
					MOfältMDI.Dispose()

					sqlstr = "SELECT * FROM MOFält WHERE Namn = 'Altan';"
					MOfältMDI = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, sqlstr)
					If Not MOfältMDI.HasRows Then
						If DalrorioMDI.Database_Usercol.Count > 0 Then
							UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Altan', '', 15, 'Text', 0)")
							For Each user In DalrorioMDI.Database_Usercol
								UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & user.ID & ", 0, 'Altan', '', 15, 'Text', 0)")
							Next
						Else
							UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Altan', '', 15, 'Text', 0)")
						End If
					End If
					MOfältMDI.Close()
					MOfältMDI.Dispose()

					' 'Kommun' and 'Område' again take Sortering 10, matching the default list.
					sqlstr = "SELECT * FROM MOFält WHERE Namn = 'Kommun';"
					MOfältMDI = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, sqlstr)
					If Not MOfältMDI.HasRows Then
						If DalrorioMDI.Database_Usercol.Count > 0 Then
							UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Kommun', '', 10, 'Text', 0)")
							For Each user In DalrorioMDI.Database_Usercol
								UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & user.ID & ", 0, 'Kommun', '', 10, 'Text', 0)")
							Next
						Else
							UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Kommun', '', 10, 'Text', 0)")
						End If
					End If
					MOfältMDI.Close()
					MOfältMDI.Dispose()

					sqlstr = "SELECT * FROM MOFält WHERE Namn = 'Område';"
					MOfältMDI = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, sqlstr)
					If Not MOfältMDI.HasRows Then
						If DalrorioMDI.Database_Usercol.Count > 0 Then
							UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Område', '', 10, 'Text', 0)")
							For Each user In DalrorioMDI.Database_Usercol
								UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & user.ID & ", 0, 'Område', '', 10, 'Text', 0)")
							Next
						Else
							UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Område', '', 10, 'Text', 0)")
						End If
					End If
					MOfältMDI.Close()
					MOfältMDI.Dispose()
					' The outer reader is closed and disposed last, after every probe, and then
					' the method returns without running the default list.
					MOfält.Close()
					MOfält.Dispose()
					Exit Sub
				End If

				' a_id is set the same way as in the ADO branch: the current user's ID, or 0 with
				' no current user. The defaults below go to that one user only.
				Dim a_id As Long = 0
				If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then a_id = DalrorioMDI.progsetting.CurrentUser.ID
				' This list matches the ADO default list name for name, with the same Visa,
				' Sortering, Typ and Summera values. Each row is sent through UtförSQLUttryck.
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", -1, 'Hyresobjekt', '', 1, 'Text', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", -1, 'Nuv. hyresgäst', '', 2, 'Text', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Telefon', 'Nuv. hyresgäst telefon', 3, 'Text', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Telefax', 'Nuv. hyresgäst telefax', 4, 'Text', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Mobil', 'Nuv. hyresgäst mobil', 5, 'Text', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'e-post', 'Nuv. hyresgäst epost', 6, 'Text', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Lghnr', '', 7, 'Text', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Adress', '', 8, 'Text', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Postnr', '', 9, 'Text', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Ort', '', 10, 'Text', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Kommun', '', 10, 'Text', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Område', '', 10, 'Text', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", -1, 'Kategori', '', 11, 'Text', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", -1, 'Typ', '', 12, 'Text', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", -1, 'Storlek', '', 13, 'Tal', 0)")
				' As in the ADO list, 'Andelstal' gets Sortering 13 and Summera 0 here.
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Andelstal', '', 13, 'Tal', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Våning', '', 14, 'Text', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Hiss', '', 15, 'Text', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Balkong', '', 16, 'Text', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Altan', '', 17, 'Text', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Bashyra', 'Hyresobjektets bashyra. Ej avtalad', 18, 'Tal', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", -1, 'Hyra/år', 'Avtalets hyra per år', 19, 'Tal', 0)")
				' 'Hyra/år/m²' is inserted here as 'Tal' with Sortering 19. That differs from the
				' 'Text' row the top-up path in this branch writes.
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", -1, 'Hyra/år/m²', 'Hyresobjektets hyra per år och m²', 19, 'Tal', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", -1, 'Hyra/månad', 'Avtalets hyra per månad', 20, 'Tal', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Tillägg/månad', 'Tillägg för nuv. månad', 21, 'Tal', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Index/månad', 'Indextillägg för nuv. månad', 22, 'Tal', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Index/år', 'Indextillägg för nuv. år', 23, 'Tal', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Moms/månad', 'Moms för nuv. månad', 24, 'Tal', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Moms/år', 'Moms per år', 25, 'Tal', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Tot. hyra år', 'Avtalets totala hyra per år.', 26, 'Tal', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Tot. hyra månad', 'Avtalets totala hyra per månad.', 27, 'Tal', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Tot. hyra år/m²', 'Avtalets totala hyra per år och storlek.', 28, 'Tal', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", -1, 'Fr.o.m.', 'Avtalets fr.o.m. datum', 29, 'Text', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", -1, 'T.o.m.', 'Avtalets t.o.m. datum', 30, 'Text', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Uppsägningstid', '', 31, 'Text', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Förlängningstid', '', 32, 'Text', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", -1, 'Uppsagt', 'Är avtalet uppsagt', 33, 'Text', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", -1, 'Förfallna avier', 'Summan av förfallna avier', 34, 'Text', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Komm. hyresgäst', '', 35, 'Text', 0)")
				UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Komm. inflyttning', 'Inflyttningsdatum för kommande hyresgäst.', 36, 'Text', 0)")
				' The extra rows depend on the same fixed company-name comparison as in the ADO
				' branch, and they reuse Sortering 32 to 34.
				If DalrorioMDI.progsetting.company = "Nordviks Bostadsfond" Then
					UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Verksamhetsinriktning', 'Verksamhetsinriktning', 32, 'Text', 0)")
					UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Stödboende adress', 'Stödboende adress', 33, 'Text', 0)")
					UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & a_id & ", 0, 'Referensboende adress', 'Referensboende adress', 34, 'Text', 0)")
				End If
				' The outer reader is closed and disposed only after all default inserts. On an
				' exception the Catch block closes it instead.
				MOfält.Close()
				MOfält.Dispose()
			Catch ex As Exception
				' IsClosed is checked so that a reader already closed by the normal flow is not
				' closed again. The Nothing checks cover a failure before a reader was assigned.
				If MOfältMDI IsNot Nothing AndAlso Not MOfältMDI.IsClosed Then MOfältMDI.Close()
				If MOfält IsNot Nothing AndAlso Not MOfält.IsClosed Then MOfält.Close()
				MessageBox.Show(ex.Message)
			End Try
		End If

	End Sub

#End Region


End Class
