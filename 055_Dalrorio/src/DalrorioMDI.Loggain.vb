' Shows the login dialog repeatedly until the user cancels, enters matching credentials, or is
' turned away, and returns the logged-in cl_skapa.user or Nothing. Credentials are matched against
' the in-memory Database_Usercol, a limit on concurrent users from progsetting is enforced, and an
' account already flagged as logged in can be reset by the user. On success the user's row in
' Användare is flagged inloggad, through a SqlClient connection when sqlconnobj is set and through
' an ADODB recordset on conn otherwise, and every database step here exists in both forms. When no
' user in the collection is admin, the first successful login becomes admin and every user gets
' full access rows for all owners or properties and all areas; otherwise only the logging-in
' user's missing owner-access rows are added.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Public Class DalrorioMDI
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns the matched user with inloggad set, or Nothing when the dialog is cancelled, the
    ''' concurrent-user limit is reached, the account is already flagged as logged in, or the user's
    ''' row is not found in Användare. A wrong name or password does not return: the dialog is shown
    ''' again. Callers must treat Nothing as "not logged in".
    ''' </summary>
    Private Function loggain() As cl_skapa.user
        ' A new dialog is created on each call, but the same instance is reused for every retry
        ' inside the loop below, so the typed name and password stay in its text boxes between
        ' attempts.
        Dim frmlogga As New frmLoggain
        Dim retval As DialogResult
        Dim inloggänvvar As cl_skapa.user
        Dim antalanvändare As Integer
        ' Starts True and is cleared by the admin scan below. It is fixed once, before the dialog
        ' loop, so it describes the user collection as it was when the function started.
        Dim NyLicens As Boolean = True
        ' Takes the form and button colours from progsetting before the first ShowDialog, so the
        ' dialog opens already themed.
        frmlogga.BackColor = progsetting.col1
        frmlogga.Button1.BackColor = progsetting.col2
        frmlogga.Button2.BackColor = progsetting.col2
        'retrieve
        LäsUsers()
        ' Scans the collection as it stands after LäsUsers(); one user with admin = True is enough
        ' to clear NyLicens. With an empty collection NyLicens stays True, but no credentials can
        ' match either, so nobody becomes admin that way.
        For Each inloggänvvar In Database_Usercol
            If inloggänvvar.admin = True Then NyLicens = False
        Next
        ' Repeats until a user is returned or an Exit Do/Exit Function leaves. The Loop Until test
        ' only fails, and so repeats the dialog, when inloggänvvar has been set to Nothing after a
        ' failed match.
        Do
            ' The modal result decides the path: OK goes on to the checks, and any other result
            ' (Cancel, closing the window) ends the function with Nothing.
            retval = frmlogga.ShowDialog()
            ' Reset on every attempt so the count below is not added on top of the previous
            ' attempt's total.
            antalanvändare = 0
            If retval = DialogResult.OK Then
                For Each inloggänvvar In Database_Usercol
                    ' The count comes from the in-memory flags of the collection loaded before the
                    ' loop, not from a new database query for each attempt.
                    If inloggänvvar.inloggad = True Then antalanvändare += 1
                Next
                ' Blocks when the number of flagged users has already reached the licensed
                ' maximum. Example: with progsetting.antalanvändare = 3 and three users flagged, 3
                ' >= 3 blocks the login; with two flagged the login goes on. A user whose own flag
                ' is stale is counted too.
                If antalanvändare >= progsetting.antalanvändare Then
                    MsgBox("Det är redan " & antalanvändare & " användare inloggade." & NL & "Er licens tillåter " & progsetting.antalanvändare & " samtidiga användare." & NL & "Ni får vänta tills någon loggar ut.", MsgBoxStyle.Information, "Logga in")
                    For Each inloggänvvar In Database_Usercol
                        ' Even while blocked, the typed credentials are checked so that a user
                        ' whose own account is flagged as logged in can clear that flag. Both
                        ' conditions are combined with And, so both comparisons are always
                        ' evaluated.
                        If inloggänvvar.Usernamn = frmlogga.MaxBox1.Text And inloggänvvar.password = frmlogga.MaxBox2.Text Then
                            If inloggänvvar.inloggad = True Then
                                MsgBox("Användaren Ni försöker logga in som är redan inloggad.", MsgBoxStyle.Information, "Logga in")
                                ' Only an explicit OK clears the flag. Cancel leaves the database
                                ' untouched and the function still returns Nothing below.
                                If MsgBox("Om Ni vet att INGEN annan är inloggad med detta namn, tryck på OK." & NL &
                                          "Då loggas användarkontot ut och NI kan logga in igen.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, "Logga ut användare") = MsgBoxResult.Ok Then
                                    ' sqlconnobj being set selects the SqlClient path. Otherwise
                                    ' the same change is made through an ADODB recordset.
                                    If Not sqlconnobj Is Nothing Then
                                        Try
                                            ' Writes 0 to inloggad for this user's row only,
                                            ' matched by its numeric ID. The in-memory inloggad
                                            ' flag of inloggänvvar is not changed here.
                                            Dim objCommand1 As New SqlCommand("UPDATE Användare SET inloggad = 0 " &
                                                                                "WHERE ([Användar-ID] = " & inloggänvvar.ID & ")", sqlconnobj)
                                            objCommand1.ExecuteNonQuery()
                                            objCommand1 = Nothing
                                        Catch ex As Exception
                                        End Try
                                    Else
                                        ' Opens a dynamic, optimistically locked recordset on the
                                        ' single user row so the field can be changed and written
                                        ' back with Update. If the row is missing (EOF), nothing
                                        ' is written.
                                        Dim strsql As String = "SELECT * FROM Användare WHERE [Användar-ID] = " & inloggänvvar.ID & ";"
                                        Dim rs As New ADODB.Recordset
                                        rs.Open(strsql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                        If Not rs.EOF Then
                                            ' False here and 0 in the SQL path both mark the row
                                            ' as not logged in.
                                            rs.Fields("inloggad").Value = False
                                            rs.Update()
                                        End If
                                        rs.Close()
                                    End If
                                End If
                            End If
                        End If
                    Next
                    ' The blocked path returns Nothing whether or not a flag was cleared. After
                    ' clearing, the user has to start a new login, which then counts again against
                    ' the limit.
                    loggain = Nothing
                    Exit Do
                End If
                ' Normal path: looks for the user whose name and password both equal the dialog's
                ' two text boxes. The first match decides the outcome, and the function returns
                ' from inside this loop.
                For Each inloggänvvar In Database_Usercol
                    If inloggänvvar.Usernamn = frmlogga.MaxBox1.Text And inloggänvvar.password = frmlogga.MaxBox2.Text Then
                        ' A matching account that is already flagged cannot log in a second time.
                        ' The user may clear the flag, but this call still ends with Nothing.
                        If inloggänvvar.inloggad = True Then
                            MsgBox("Användaren Ni försöker logga in som är redan inloggad.", MsgBoxStyle.Information, "Logga in")
                            ' Same forced-logout offer as in the blocked path, naming the account
                            ' in the prompt.
                            If MsgBox("Om Ni vet att INGEN är inloggad som " & inloggänvvar.Usernamn & ", tryck på OK." & NL &
                                          "Användaren kommer då loggas ut och NI kan logga in igen.", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, "Logga ut användare") = MsgBoxResult.Ok Then
                                ' Clears inloggad for this ID through SqlClient when available,
                                ' otherwise through an ADODB recordset on conn.
                                If Not sqlconnobj Is Nothing Then
                                    Try
                                        Dim objCommand1 As New SqlCommand("UPDATE Användare SET inloggad = 0 " &
                                                                                    "WHERE ([Användar-ID] = " & inloggänvvar.ID & ")", sqlconnobj)
                                        objCommand1.ExecuteNonQuery()
                                        objCommand1 = Nothing
                                    Catch ex As Exception
                                    End Try
                                Else
                                    ' The ADO path reads the row by ID and sets inloggad to False
                                    ' only if a row came back.
                                    Dim strsqlUt As String = ""
                                    strsqlUt = "SELECT * FROM Användare WHERE [Användar-ID] = " & inloggänvvar.ID & ";"
                                    Dim rsUt As New ADODB.Recordset
                                    rsUt.Open(strsqlUt, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                    If Not rsUt.EOF Then
                                        rsUt.Fields("inloggad").Value = False
                                        rsUt.Update()
                                    End If
                                    rsUt.Close()
                                End If
                            End If
                            ' Returned even after a successful reset, so a second login attempt is
                            ' needed to actually log in.
                            loggain = Nothing
                            Exit Do
                        End If
                        ' The in-memory object is marked first, so the user returned below carries
                        ' inloggad = True. The database row is updated next.
                        inloggänvvar.inloggad = True
                        If NyLicens Then inloggänvvar.admin = True ' the first to log in becomes admin, as written to the row below
                        ' strsql and rs are shared by the ADO branches that follow and are
                        ' reassigned before each use.
                        Dim strsql As String = ""
                        Dim rs As ADODB.Recordset
                        ' The SQL path first checks that the user's row exists in Användare before
                        ' writing the logged-in flag and, for a new admin, the Admin column.
                        If Not sqlconnobj Is Nothing Then
                            Dim sqlread As Data.SqlClient.SqlDataReader
                            ' ÖppnaSQLTabell is used here as a call that returns an open
                            ' SqlDataReader for the given SELECT. HasRows is then used only as an
                            ' existence test.
                            sqlread = ÖppnaSQLTabell(sqlconnobj, "SELECT * FROM Användare WHERE [Användar-ID] = " & inloggänvvar.ID)
                            Try
                                ' The reader is closed before the UPDATE commands run on the same
                                ' connection, because a SqlConnection normally allows only one
                                ' open reader while other commands execute.
                                If sqlread.HasRows Then
                                    sqlread.Close()
                                    ' Admin is written only when this login makes the user the
                                    ' first admin. An existing Admin value is never cleared here.
                                    If NyLicens Then
                                        ' CInt(True) in VB is -1, so Admin is stored as -1,
                                        ' matching the -1 written to inloggad below.
                                        Dim objCommand1 As New SqlCommand("UPDATE Användare SET Admin = " & CInt(NyLicens) & " WHERE ([Användar-ID] = " & inloggänvvar.ID & ")", sqlconnobj)
                                        objCommand1.ExecuteNonQuery()
                                        objCommand1 = Nothing
                                    End If
                                    ' Marks the row as logged in with -1, the same value the ADO
                                    ' path writes as True.
                                    Dim objCommand As New SqlCommand("UPDATE Användare SET inloggad = -1 " &
                                                                     "WHERE ([Användar-ID] = " & inloggänvvar.ID & ")", sqlconnobj)
                                    objCommand.ExecuteNonQuery()
                                    objCommand = Nothing
                                Else
                                    ' A user matched in memory but absent from the table cannot
                                    ' log in. The function returns Nothing at once, without
                                    ' showing the dialog again.
                                    sqlread.Close()
                                    MsgBox("Användaren hittades inte i databasen.", MsgBoxStyle.Information, "Fel i logga in")
                                    loggain = Nothing
                                    Exit Function
                                End If
                            Catch ex As Exception
                            End Try
                        Else
                            ' ADO path: one recordset on the user's row serves both the existence
                            ' check and the update. Admin and inloggad are written in a single
                            ' Update.
                            strsql = "SELECT * FROM Användare WHERE [Användar-ID] = " & inloggänvvar.ID & ";"
                            rs = New ADODB.Recordset
                            rs.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            If Not rs.EOF Then
                                ' Only set for the first admin, the same rule as the SQL path.
                                If NyLicens Then rs.Fields("Admin").Value = NyLicens
                                ' A missing row (EOF) is handled below, as in the SQL path:
                                ' message and Nothing.
                                rs.Fields("inloggad").Value = True
                                rs.Update()
                            Else
                                MsgBox("Användaren hittades inte i databasen.", MsgBoxStyle.Information, "Fel i logga in")
                                loggain = Nothing
                                Exit Function
                            End If
                            rs.Close()
                            rs = Nothing
                        End If
                        ' Two access set-ups follow. A new admin leads to full access for
                        ' everyone, while an ordinary login only fills in missing owner-access
                        ' rows for the logging-in user.
                        If NyLicens Then

                            ' The admin set-up is written twice, once for SqlClient and once for
                            ' ADODB. Both do the same steps: access rows, area rights, a notice,
                            ' then the same for every other user.
                            If Not sqlconnobj Is Nothing Then
                                Dim objCommand2 As System.Data.SqlClient.SqlCommand
                                Dim sqlread As Data.SqlClient.SqlDataReader
                                ' When progsetting.company equals one specific name, access is
                                ' kept per property in AnvÅtkomstFastighet keyed by Fastighets-ID.
                                ' For any other name it is kept per owner in AnvÅtkomst keyed by
                                ' Fastighetsägare-ID. The same test recurs wherever access rows
                                ' are written.
                                If progsetting.company = "Stiftelsen Hotellhem i Stockholm" Then
                                    ' Reads every property ID. Each one gets an access row for the
                                    ' new admin.
                                    sqlread = ÖppnaSQLTabell(sqlconnobj, "SELECT [Fastighets-ID] FROM Fastigheter;")
                                    ' The outer loop walks result sets through NextResult and the
                                    ' inner loop walks rows. A single SELECT yields one result
                                    ' set, so the outer loop runs once.
                                    Do
                                        Do While sqlread.Read()
                                            Dim sqllistbox As Data.SqlClient.SqlDataReader
                                            ' Looks up the existing access row for this property
                                            ' and user. Its presence decides between INSERT and
                                            ' UPDATE.
                                            sqllistbox = ÖppnaSQLTabell(sqlconnobj, "SELECT * FROM AnvÅtkomstFastighet WHERE [Fastighets-ID]=" & sqlread.Item("Fastighets-ID") & " AND [Användar-ID]=" & inloggänvvar.ID & ";")
                                            If Not sqllistbox.HasRows Then
                                                sqllistbox.Close()
                                                ' No row yet: inserts one with Åtkomst -1. Together
                                                ' with the UPDATE branch this is an upsert, so
                                                ' afterwards every property has exactly this user's
                                                ' row at -1, whatever existed before.
                                                objCommand2 = New SqlCommand("INSERT INTO AnvÅtkomstFastighet ([Fastighets-ID], [Användar-ID], [Åtkomst]) " &
                                                                                    "VALUES (" & sqlread.Item("Fastighets-ID") & ", " & inloggänvvar.ID & ", -1)", sqlconnobj)
                                                objCommand2.ExecuteNonQuery()
                                                objCommand2 = Nothing
                                            Else
                                                sqllistbox.Close()
                                                ' A row already exists: it is forced to -1, so any
                                                ' access that was previously withheld is granted
                                                ' again.
                                                objCommand2 = New SqlCommand("UPDATE AnvÅtkomstFastighet SET Åtkomst = -1 " &
                                                                                    "WHERE ([Användar-ID] = " & inloggänvvar.ID & " AND [Fastighets-ID]=" & sqlread.Item("Fastighets-ID") & ")", sqlconnobj)
                                                objCommand2.ExecuteNonQuery()
                                                objCommand2 = Nothing
                                            End If
                                        Loop
                                    Loop While sqlread.NextResult()
                                    ' Closed before the area loop reuses sqlread for new queries.
                                    sqlread.Close()


                                Else
                                    ' Per-owner variant of the same upsert: every Fastighetsägare
                                    ' row ends with an AnvÅtkomst row at -1 for the new admin.
                                    sqlread = ÖppnaSQLTabell(sqlconnobj, "SELECT [Fastighetsägare-ID] FROM Fastighetsägare;")
                                    Do
                                        Do While sqlread.Read()
                                            Dim sqllistbox As Data.SqlClient.SqlDataReader
                                            ' Same existence test as for properties, keyed by
                                            ' owner ID and user ID.
                                            sqllistbox = ÖppnaSQLTabell(sqlconnobj, "SELECT * FROM AnvÅtkomst WHERE [Fastighetsägare-ID]=" & sqlread.Item("Fastighetsägare-ID") & " AND [Användar-ID]=" & inloggänvvar.ID & ";")
                                            If Not sqllistbox.HasRows Then
                                                sqllistbox.Close()
                                                objCommand2 = New SqlCommand("INSERT INTO AnvÅtkomst ([Fastighetsägare-ID], [Användar-ID], [Åtkomst]) " &
                                                                                    "VALUES (" & sqlread.Item("Fastighetsägare-ID") & ", " & inloggänvvar.ID & ", -1)", sqlconnobj)
                                                objCommand2.ExecuteNonQuery()
                                                objCommand2 = Nothing
                                            Else
                                                sqllistbox.Close()
                                                objCommand2 = New SqlCommand("UPDATE AnvÅtkomst SET Åtkomst = -1 " &
                                                                                    "WHERE ([Användar-ID] = " & inloggänvvar.ID & " AND [Fastighetsägare-ID]=" & sqlread.Item("Fastighetsägare-ID") & ")", sqlconnobj)
                                                objCommand2.ExecuteNonQuery()
                                                objCommand2 = Nothing
                                            End If
                                        Loop
                                    Loop While sqlread.NextResult()
                                    sqlread.Close()

                                End If
                                ' Grants the new admin every area in areas through AnvRights,
                                ' again as an insert-or-update to -1. If areas is empty, no rights
                                ' rows are written and the rights flags below are not set.
                                For Each area As String In areas
                                    ' Replace doubles each single quote so the area name stays one
                                    ' SQL string literal. Example: O'Hara becomes O''Hara.
                                    sqlread = ÖppnaSQLTabell(sqlconnobj, "SELECT * FROM AnvRights WHERE [Användar-ID]=" & inloggänvvar.ID & " AND [Område]='" & Replace(area, "'", "''") & "';")
                                    If Not sqlread.HasRows Then
                                        sqlread.Close()
                                        ' The stored Område value is escaped the same way as in
                                        ' the lookup, so the next lookup finds this row.
                                        objCommand2 = New SqlCommand("INSERT INTO AnvRights ([Område], [Användar-ID], [Åtkomst]) " &
                                                                        "VALUES (" & "'" & Replace(area, "'", "''") & "', " & inloggänvvar.ID & ", -1)", sqlconnobj)
                                        objCommand2.ExecuteNonQuery()
                                        objCommand2 = Nothing
                                    Else
                                        sqlread.Close()
                                        ' Existing rights row: Åtkomst is set to -1 for this user
                                        ' and area.
                                        objCommand2 = New SqlCommand("UPDATE AnvRights SET Åtkomst = -1 " &
                                                                        "WHERE ([Användar-ID] = " & inloggänvvar.ID & " AND [område]='" & Replace(area, "'", "''") & "')", sqlconnobj)
                                        objCommand2.ExecuteNonQuery()
                                        objCommand2 = Nothing
                                    End If
                                    ' Creates the rights object on demand, then sets every flag
                                    ' True. Repeating this for each area gives the same result as
                                    ' doing it once.
                                    If inloggänvvar.rights Is Nothing Then inloggänvvar.rights = New cl_skapa.rights
                                    ' These in-memory flags give the returned user full rights for
                                    ' this session without reloading from the database.
                                    inloggänvvar.rights.AnvändaTF = True
                                    inloggänvvar.rights.ChangeAvtal = True
                                    inloggänvvar.rights.ChangeHG = True
                                    inloggänvvar.rights.ChangeHOFAOW = True
                                    inloggänvvar.rights.ChangeRegister = True
                                    inloggänvvar.rights.Inställningar = True
                                    inloggänvvar.rights.SkapaKontrakt = True
                                    inloggänvvar.rights.SkapaKontraktförslag = True
                                    inloggänvvar.rights.UtföraAvisering = True
                                    inloggänvvar.rights.UtföraHyresförändringar = True
                                    inloggänvvar.rights.UtföraInbetalningar = True
                                    inloggänvvar.rights.Nycklar = True
                                    inloggänvvar.rights.Databas = True
                                Next area
                                ' Shown once to the new admin, after their own access rows are
                                ' written and before the other users are processed.
                                MsgBox("Då Ni var den förste att logga in i dinafastigheter, där användarens rättigheter och åtkomst nu kan styras," & NL &
                                        "har Ni fått rollen som administratör. Det är bara administratören som kan lägga till," & NL &
                                        "ändra eller ta bort en användare eller dess rättigheter. Om Ni vill kan Ni byta administratör under Inställningar-Användare.")

                                ' Every other user in the collection gets the same full access, so
                                ' a new admin begins with all existing users fully enabled.
                                For Each anv As cl_skapa.user In Database_Usercol
                                    ' Skips the new admin, whose rows were just written above.
                                    If anv.ID <> inloggänvvar.ID Then
                                        ' Same per-company choice of access table as for the
                                        ' admin, applied to user anv.
                                        If progsetting.company = "Stiftelsen Hotellhem i Stockholm" Then
                                            sqlread = ÖppnaSQLTabell(sqlconnobj, "SELECT [Fastighets-ID] FROM Fastigheter;")
                                            Do
                                                Do While sqlread.Read()
                                                    Dim sqllistbox As Data.SqlClient.SqlDataReader
                                                    sqllistbox = ÖppnaSQLTabell(sqlconnobj, "SELECT * FROM AnvÅtkomstFastighet WHERE [Fastighets-ID]=" & sqlread.Item("Fastighets-ID") & " AND [Användar-ID]=" & anv.ID & ";")
                                                    If Not sqllistbox.HasRows Then
                                                        sqllistbox.Close()
                                                        objCommand2 = New SqlCommand("INSERT INTO AnvÅtkomstFastighet ([Fastighets-ID], [Användar-ID], [Åtkomst]) " &
                                                                                            "VALUES (" & sqlread.Item("Fastighets-ID") & ", " & anv.ID & ", -1)", sqlconnobj)
                                                        objCommand2.ExecuteNonQuery()
                                                        objCommand2 = Nothing
                                                    Else
                                                        sqllistbox.Close()
                                                        objCommand2 = New SqlCommand("UPDATE AnvÅtkomstFastighet SET Åtkomst = -1 " &
                                                                                            "WHERE ([Användar-ID] = " & anv.ID & " AND [Fastighets-ID]=" & sqlread.Item("Fastighets-ID") & ")", sqlconnobj)
                                                        objCommand2.ExecuteNonQuery()
                                                        objCommand2 = Nothing
                                                    End If
                                                Loop
                                            Loop While sqlread.NextResult()
                                            sqlread.Close()
                                        Else
                                            sqlread = ÖppnaSQLTabell(sqlconnobj, "SELECT [Fastighetsägare-ID] FROM Fastighetsägare;")
                                            Do
                                                Do While sqlread.Read()
                                                    Dim sqllistbox As Data.SqlClient.SqlDataReader
                                                    sqllistbox = ÖppnaSQLTabell(sqlconnobj, "SELECT * FROM AnvÅtkomst WHERE [Fastighetsägare-ID]=" & sqlread.Item("Fastighetsägare-ID") & " AND [Användar-ID]=" & anv.ID & ";")
                                                    If Not sqllistbox.HasRows Then
                                                        sqllistbox.Close()
                                                        objCommand2 = New SqlCommand("INSERT INTO AnvÅtkomst ([Fastighetsägare-ID], [Användar-ID], [Åtkomst]) " &
                                                                                            "VALUES (" & sqlread.Item("Fastighetsägare-ID") & ", " & anv.ID & ", -1)", sqlconnobj)
                                                        objCommand2.ExecuteNonQuery()
                                                        objCommand2 = Nothing
                                                    Else
                                                        sqllistbox.Close()
                                                        objCommand2 = New SqlCommand("UPDATE AnvÅtkomst SET Åtkomst = -1 " &
                                                                                            "WHERE ([Användar-ID] = " & anv.ID & " AND [Fastighetsägare-ID]=" & sqlread.Item("Fastighetsägare-ID") & ")", sqlconnobj)
                                                        objCommand2.ExecuteNonQuery()
                                                        objCommand2 = Nothing
                                                    End If
                                                Loop
                                            Loop While sqlread.NextResult()
                                            sqlread.Close()
                                        End If
                                        ' Area rights for each other user, with the same upsert to
                                        ' -1 and the same in-memory flags.
                                        For Each area As String In areas
                                            sqlread = ÖppnaSQLTabell(sqlconnobj, "SELECT * FROM AnvRights WHERE [Användar-ID]=" & anv.ID & " AND [Område]='" & Replace(area, "'", "''") & "';")
                                            If Not sqlread.HasRows Then
                                                sqlread.Close()
                                                objCommand2 = New SqlCommand("INSERT INTO AnvRights ([Område], [Användar-ID], [Åtkomst]) " &
                                                                                "VALUES (" & "'" & Replace(area, "'", "''") & "', " & anv.ID & ", -1)", sqlconnobj)
                                                objCommand2.ExecuteNonQuery()
                                                objCommand2 = Nothing
                                            Else
                                                sqlread.Close()
                                                objCommand2 = New SqlCommand("UPDATE AnvRights SET Åtkomst = -1 " &
                                                                                "WHERE ([Användar-ID] = " & anv.ID & " AND [område]='" & Replace(area, "'", "''") & "')", sqlconnobj)
                                                objCommand2.ExecuteNonQuery()
                                                objCommand2 = Nothing
                                            End If
                                            ' This changes the objects held in Database_Usercol,
                                            ' so other code that reads that collection sees full
                                            ' rights for these users too.
                                            If anv.rights Is Nothing Then anv.rights = New cl_skapa.rights
                                            anv.rights.AnvändaTF = True
                                            anv.rights.ChangeAvtal = True
                                            anv.rights.ChangeHG = True
                                            anv.rights.ChangeHOFAOW = True
                                            anv.rights.ChangeRegister = True
                                            anv.rights.Inställningar = True
                                            anv.rights.SkapaKontrakt = True
                                            anv.rights.SkapaKontraktförslag = True
                                            anv.rights.UtföraAvisering = True
                                            anv.rights.UtföraHyresförändringar = True
                                            anv.rights.UtföraInbetalningar = True
                                            anv.rights.Nycklar = True
                                            anv.rights.Databas = True
                                        Next area
                                    End If
                                Next anv

                            Else
                                ' ADO version of the admin set-up. It walks the same tables with
                                ' recordsets on conn instead of SqlClient readers and commands.
                                If progsetting.company = "Stiftelsen Hotellhem i Stockholm" Then
                                    strsql = "SELECT * FROM Fastigheter;"
                                    rs = New ADODB.Recordset
                                    rs.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                    ' rs walks every property row. For each one, rs2 opens the
                                    ' matching access row, if there is one.
                                    Do While rs.EOF = False
                                        strsql = "SELECT * FROM AnvÅtkomstFastighet WHERE [Fastighets-ID]=" & rs.Fields("Fastighets-ID").Value & " AND [Användar-ID]=" & inloggänvvar.ID & ";"
                                        Dim rs2 As New ADODB.Recordset
                                        rs2.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                        ' EOF on the filtered query means no access row exists
                                        ' yet.
                                        If rs2.EOF Then
                                            rs2.Close()
                                            rs2 = Nothing
                                            ' To add a row, the filtered recordset is closed and
                                            ' the whole table is opened updatable, then AddNew
                                            ' appends a row and Update writes it.
                                            strsql = "SELECT * FROM AnvÅtkomstFastighet;"
                                            rs2 = New ADODB.Recordset
                                            rs2.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                            ' The new row gets the property ID from the current rs
                                            ' row, the user ID and Åtkomst -1.
                                            rs2.AddNew()
                                            rs2.Fields("Fastighets-ID").Value = rs.Fields("Fastighets-ID").Value
                                            rs2.Fields("Användar-ID").Value = inloggänvvar.ID
                                            rs2.Fields("Åtkomst").Value = -1
                                            rs2.Update()
                                        Else
                                            ' An existing row is set to True, written through the
                                            ' recordset as in the other ADO writes of True in this
                                            ' method, where the SQL path writes -1.
                                            rs2.Fields("Åtkomst").Value = True
                                            rs2.Update()
                                        End If
                                        rs2.Close()
                                        rs2 = Nothing
                                        ' Advances the outer recordset. Without this the loop
                                        ' would never reach EOF.
                                        rs.MoveNext()

                                    Loop
                                    rs.Close()
                                    rs = Nothing
                                Else
                                    ' Per-owner variant for the ADO path: each Fastighetsägare row
                                    ' gets or keeps an AnvÅtkomst row set to full access for the
                                    ' new admin.
                                    strsql = "SELECT * FROM Fastighetsägare;"
                                    rs = New ADODB.Recordset
                                    rs.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                    Do While rs.EOF = False
                                        strsql = "SELECT * FROM AnvÅtkomst WHERE [Fastighetsägare-ID]=" & rs.Fields("Fastighetsägare-ID").Value & " AND [Användar-ID]=" & inloggänvvar.ID & ";"
                                        Dim rs2 As New ADODB.Recordset
                                        rs2.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                        If rs2.EOF Then
                                            rs2.Close()
                                            rs2 = Nothing
                                            strsql = "SELECT * FROM AnvÅtkomst;"
                                            rs2 = New ADODB.Recordset
                                            rs2.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                            rs2.AddNew()
                                            rs2.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                                            rs2.Fields("Användar-ID").Value = inloggänvvar.ID
                                            rs2.Fields("Åtkomst").Value = -1
                                            rs2.Update()
                                        Else
                                            rs2.Fields("Åtkomst").Value = True
                                            rs2.Update()
                                        End If
                                        rs2.Close()
                                        rs2 = Nothing
                                        rs.MoveNext()

                                    Loop
                                    rs.Close()
                                    rs = Nothing
                                End If
                                ' Area rights through ADO. The stored Område is the raw area name,
                                ' and the quote doubling applies only inside the SQL text of the
                                ' lookup.
                                For Each area As String In areas
                                    strsql = "SELECT * FROM AnvRights WHERE [Användar-ID]=" & inloggänvvar.ID & " AND [Område]='" & Replace(area, "'", "''") & "';"
                                    Dim rs2 As New ADODB.Recordset
                                    rs2.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                    ' No rights row for this user and area: one is appended to
                                    ' AnvRights with -1.
                                    If rs2.EOF Then
                                        rs2.Close()
                                        rs2 = Nothing
                                        strsql = "SELECT * FROM AnvRights;"
                                        rs2 = New ADODB.Recordset
                                        rs2.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                        rs2.AddNew()
                                        ' Assigned unescaped because the recordset field takes the
                                        ' value directly, not as SQL text.
                                        rs2.Fields("Område").Value = area
                                        rs2.Fields("Användar-ID").Value = inloggänvvar.ID
                                        rs2.Fields("Åtkomst").Value = -1
                                        rs2.Update()
                                    Else
                                        ' An existing rights row is set to full access.
                                        rs2.Fields("Åtkomst").Value = True
                                        rs2.Update()
                                    End If
                                    rs2.Close()
                                    rs2 = Nothing
                                    ' Sets the same in-memory rights as the SQL path, once for
                                    ' each area.
                                    If inloggänvvar.rights Is Nothing Then inloggänvvar.rights = New cl_skapa.rights
                                    inloggänvvar.rights.AnvändaTF = True
                                    inloggänvvar.rights.ChangeAvtal = True
                                    inloggänvvar.rights.ChangeHG = True
                                    inloggänvvar.rights.ChangeHOFAOW = True
                                    inloggänvvar.rights.ChangeRegister = True
                                    inloggänvvar.rights.Inställningar = True
                                    inloggänvvar.rights.SkapaKontrakt = True
                                    inloggänvvar.rights.SkapaKontraktförslag = True
                                    inloggänvvar.rights.UtföraAvisering = True
                                    inloggänvvar.rights.UtföraHyresförändringar = True
                                    inloggänvvar.rights.UtföraInbetalningar = True
                                    inloggänvvar.rights.Nycklar = True
                                    inloggänvvar.rights.Databas = True
                                Next area
                                ' Same admin notice as in the SQL path, shown after the new
                                ' admin's own rows are written.
                                MsgBox("Då Ni var den förste att logga in i dinafastigheter, där användarens rättigheter och åtkomst nu kan styras," & NL &
                                        "har Ni fått rollen som administratör. Det är bara administratören som kan lägga till," & NL &
                                        "ändra eller ta bort en användare eller dess rättigheter. Om Ni vill kan Ni byta administratör under Inställningar-Användare.")

                                ' ADO pass over all other users, mirroring the SQL pass: access
                                ' rows per property or owner, then area rights.
                                For Each anv As cl_skapa.user In Database_Usercol
                                    If anv.ID <> inloggänvvar.ID Then
                                        ' Per-company table choice, as above.
                                        If progsetting.company = "Stiftelsen Hotellhem i Stockholm" Then
                                            strsql = "SELECT * FROM Fastigheter;"
                                            rs = New ADODB.Recordset
                                            rs.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                            Do While rs.EOF = False
                                                strsql = "SELECT * FROM AnvÅtkomstFastighet WHERE [Fastighets-ID]=" & rs.Fields("Fastighets-ID").Value & " AND [Användar-ID]=" & anv.ID & ";"
                                                Dim rs2 As New ADODB.Recordset
                                                rs2.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                                If rs2.EOF Then
                                                    rs2.Close()
                                                    rs2 = Nothing
                                                    strsql = "SELECT * FROM AnvÅtkomstFastighet;"
                                                    rs2 = New ADODB.Recordset
                                                    rs2.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                                    rs2.AddNew()
                                                    rs2.Fields("Fastighets-ID").Value = rs.Fields("Fastighets-ID").Value
                                                    rs2.Fields("Användar-ID").Value = anv.ID
                                                    rs2.Fields("Åtkomst").Value = -1
                                                    rs2.Update()
                                                Else
                                                    rs2.Fields("Åtkomst").Value = True
                                                    rs2.Update()
                                                End If
                                                rs2.Close()
                                                rs2 = Nothing
                                                rs.MoveNext()

                                            Loop
                                            rs.Close()
                                            rs = Nothing
                                        Else
                                            strsql = "SELECT * FROM Fastighetsägare;"
                                            rs = New ADODB.Recordset
                                            rs.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                            Do While rs.EOF = False
                                                strsql = "SELECT * FROM AnvÅtkomst WHERE [Fastighetsägare-ID]=" & rs.Fields("Fastighetsägare-ID").Value & " AND [Användar-ID]=" & anv.ID & ";"
                                                Dim rs2 As New ADODB.Recordset
                                                rs2.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                                If rs2.EOF Then
                                                    rs2.Close()
                                                    rs2 = Nothing
                                                    strsql = "SELECT * FROM AnvÅtkomst;"
                                                    rs2 = New ADODB.Recordset
                                                    rs2.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                                    rs2.AddNew()
                                                    rs2.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                                                    rs2.Fields("Användar-ID").Value = anv.ID
                                                    rs2.Fields("Åtkomst").Value = -1
                                                    rs2.Update()
                                                Else
                                                    rs2.Fields("Åtkomst").Value = True
                                                    rs2.Update()
                                                End If
                                                rs2.Close()
                                                rs2 = Nothing
                                                rs.MoveNext()

                                            Loop
                                            rs.Close()
                                            rs = Nothing
                                        End If
                                        ' Each other user's area rights are upserted to full
                                        ' access through ADO.
                                        For Each area As String In areas
                                            strsql = "SELECT * FROM AnvRights WHERE [Användar-ID]=" & anv.ID & " AND [Område]='" & Replace(area, "'", "''") & "';"
                                            Dim rs2 As New ADODB.Recordset
                                            rs2.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                            If rs2.EOF Then
                                                rs2.Close()
                                                rs2 = Nothing
                                                strsql = "SELECT * FROM AnvRights;"
                                                rs2 = New ADODB.Recordset
                                                rs2.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                                rs2.AddNew()
                                                rs2.Fields("Område").Value = area
                                                rs2.Fields("Användar-ID").Value = anv.ID
                                                rs2.Fields("Åtkomst").Value = -1
                                                rs2.Update()
                                            Else
                                                rs2.Fields("Åtkomst").Value = True
                                                rs2.Update()
                                            End If
                                            rs2.Close()
                                            rs2 = Nothing
                                            ' The in-memory rights of each other user are set
                                            ' fully True, matching what was written to AnvRights.
                                            If anv.rights Is Nothing Then anv.rights = New cl_skapa.rights
                                            anv.rights.AnvändaTF = True
                                            anv.rights.ChangeAvtal = True
                                            anv.rights.ChangeHG = True
                                            anv.rights.ChangeHOFAOW = True
                                            anv.rights.ChangeRegister = True
                                            anv.rights.Inställningar = True
                                            anv.rights.SkapaKontrakt = True
                                            anv.rights.SkapaKontraktförslag = True
                                            anv.rights.UtföraAvisering = True
                                            anv.rights.UtföraHyresförändringar = True
                                            anv.rights.UtföraInbetalningar = True
                                            anv.rights.Nycklar = True
                                            anv.rights.Databas = True
                                        Next area
                                    End If
                                Next anv
                            End If
                        Else
                            ' Ordinary login when an admin already exists. Only owner-level
                            ' AnvÅtkomst rows are touched, whatever the company setting. Rows
                            ' missing for this user are created with -1, and existing rows keep
                            ' their stored Åtkomst value.
                            If Not sqlconnobj Is Nothing Then
                                Dim objCommand2 As System.Data.SqlClient.SqlCommand
                                Dim sqlread As Data.SqlClient.SqlDataReader
                                ' Walks all owners so that any owner without a row for this user
                                ' receives one at login.
                                sqlread = ÖppnaSQLTabell(sqlconnobj, "SELECT [Fastighetsägare-ID] FROM Fastighetsägare;")
                                Do
                                    Do While sqlread.Read()
                                        Dim sqllistbox As Data.SqlClient.SqlDataReader
                                        sqllistbox = ÖppnaSQLTabell(sqlconnobj, "SELECT * FROM AnvÅtkomst WHERE [Fastighetsägare-ID]=" & sqlread.Item("Fastighetsägare-ID") & " AND [Användar-ID]=" & inloggänvvar.ID & ";")
                                        ' Inserts only when no row exists. Unlike the admin
                                        ' branch, there is no UPDATE, so a stored value other than
                                        ' -1 stays as it is.
                                        If Not sqllistbox.HasRows Then
                                            sqllistbox.Close()
                                            objCommand2 = New SqlCommand("INSERT INTO AnvÅtkomst ([Fastighetsägare-ID], [Användar-ID], [Åtkomst]) " &
                                                                                "VALUES (" & sqlread.Item("Fastighetsägare-ID") & ", " & inloggänvvar.ID & ", -1)", sqlconnobj)
                                            objCommand2.ExecuteNonQuery()
                                            objCommand2 = Nothing
                                        Else
                                            ' Existing row: the reader is only closed and nothing
                                            ' is written.
                                            sqllistbox.Close()
                                        End If
                                    Loop
                                Loop While sqlread.NextResult()
                                sqlread.Close()
                            Else
                                ' ADO form of the same fill-in: each owner without an AnvÅtkomst
                                ' row for this user gets one with Åtkomst -1.
                                strsql = "SELECT * FROM Fastighetsägare;"
                                rs = New ADODB.Recordset
                                rs.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                Do While rs.EOF = False
                                    strsql = "SELECT * FROM AnvÅtkomst WHERE [Fastighetsägare-ID]=" & rs.Fields("Fastighetsägare-ID").Value & " AND [Användar-ID]=" & inloggänvvar.ID & ";"
                                    Dim rs2 As New ADODB.Recordset
                                    rs2.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                    ' Only the EOF case writes. The empty Else leaves an existing
                                    ' row unchanged.
                                    If rs2.EOF Then
                                        rs2.Close()
                                        rs2 = Nothing
                                        strsql = "SELECT * FROM AnvÅtkomst;"
                                        rs2 = New ADODB.Recordset
                                        rs2.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                        rs2.AddNew()
                                        rs2.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                                        rs2.Fields("Användar-ID").Value = inloggänvvar.ID
                                        rs2.Fields("Åtkomst").Value = -1
                                        rs2.Update()
                                    Else

                                    End If
                                    ' The per-owner recordset is closed before the next owner is
                                    ' processed.
                                    rs2.Close()
                                    rs2 = Nothing
                                    ' Moves to the next owner. The loop ends at EOF of the owner
                                    ' recordset.
                                    rs.MoveNext()

                                Loop
                                rs.Close()
                                rs = Nothing
                            End If

                        End If
                        ' Success: returns the matched user object from Database_Usercol itself,
                        ' with inloggad and, for a new admin, admin and rights already set in
                        ' memory.
                        loggain = inloggänvvar
                        Exit Function
                    End If
                Next
                ' Reached only when no user matched both name and password.
                MsgBox("Fel i inloggning." & NL & NL & "Användarnamn och/eller lösenord är fel.", MsgBoxStyle.Critical, "Inloggning")
                ' Setting this to Nothing makes the Loop Until test false, so the dialog is shown
                ' again for another try.
                inloggänvvar = Nothing
            Else
                ' Cancel or any other non-OK result ends the function with Nothing and changes
                ' nothing in the database.
                loggain = Nothing
                Exit Do
            End If
        Loop Until Not inloggänvvar Is Nothing
    End Function

End Class
