' Keeps the column-settings table MOFält stocked for the form LäsDatabas through one private
' routine, FylliMOfält, whose Boolean argument picks between ADODB work on DalrorioMDI.connobj and
' SqlDataReader lookups on DalrorioMDI.sqlconnobj. Both paths read shared state from DalrorioMDI:
' the logged-in user in progsetting, the user list in Database_Usercol and the company setting.
' Control passes from one query on the current user's own rows to one of two arms. One arm is a
' chain of per-name lookups, each of which may fan out into inserts for many users, and the other
' is a flat run of inserts for a single user. The routine never opens connobj itself, yet calls
' Execute on it in both paths, so that connection has to be usable before the call.
Imports System.Data.SqlClient
Imports cl_skapa

Partial Public Class LäsDatabas
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Makes sure MOFält holds the overview's column rows. With Sql = False it works through the
    ''' ADODB connection connobj, and with Sql = True it reads through SqlDataReader on sqlconnobj.
    ''' The first query asks whether the current user, or user 0 when nobody is logged in, already
    ''' has rows. If the user has rows, only a fixed list of named columns is checked and any
    ''' missing ones are added. If the user has none, the full default set is inserted for that user
    ''' alone. Every exception is caught and shown to the user, so a failing statement ends the
    ''' remaining steps, and rows already inserted stay in the table.
    ''' </summary>
    Private Sub FylliMOfält(ByVal Sql As Boolean)
        Dim sqldelstr As String = ""
        ' The two ADODB recordsets and the two SqlDataReader handles start as Nothing, and the
        ' Catch blocks rely on that. A handle that was never assigned fails their IsNot Nothing
        ' test and is skipped instead of being closed.
        Dim EDBrs As ADODB.Recordset = Nothing
        Dim MOpers_rs As ADODB.Recordset = Nothing
        Dim sqlMOfält_rs As SqlDataReader = Nothing
        Dim sqlMOpers_rs As SqlDataReader = Nothing

        ' False selects the older database through ADODB. True selects SQL Server, where the
        ' existence checks use SqlDataReader.
        If Sql = False Then
            ' Any Open or Execute that throws inside this Try jumps straight to the Catch, so the
            ' name checks that follow the failing one do not run on that call. Each check stands
            ' on its own, so a later call that again finds rows for the user repeats the whole
            ' list and adds whatever is still missing.
            Try
                ' mostr holds the text of each query in turn. It is overwritten before every Open
                ' in this branch, so no earlier query text carries over into a later lookup.
                Dim mostr As String = ""

                ' With no logged-in user the check uses Användar-ID 0, the same ID the top-up code
                ' always writes a row for.
                If DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                    ' With no user logged in, the test reads the rows stored under Användar-ID 0.
                    ' If there are none, the Else arm below also writes its default set under ID
                    ' 0, so a second call with nobody logged in finds those rows and takes the
                    ' top-up arm.
                    mostr = "SELECT * FROM MOFält WHERE [Användar-ID] = 0;"
                Else
                    ' The ID is joined into the text as a number, so a user with ID 7 gives
                    ' "SELECT * FROM MOFält WHERE [Användar-ID] = 7;". Only this user's own rows
                    ' decide which arm runs. Rows held by other users have no effect on that
                    ' choice.
                    mostr = "SELECT * FROM MOFält WHERE [Användar-ID] = " & DalrorioMDI.progsetting.CurrentUser.ID & ";"
                End If

                'Kontrollera först att inte MOFält tabellen är tom. Isåfall hämtas MyHyra defaultvärden
                EDBrs = New ADODB.Recordset

                ' Only EOF is read from this recordset. It stays open until every insert in the
                ' branch below has run.
                EDBrs.Open(mostr, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' EOF = False means the current user already has at least one row, so this branch
                ' only adds columns that are missing. The full default set is written in the Else
                ' branch further down, and only when the user has no rows at all.
                If EDBrs.EOF = False Then
                    'Är den tom så hämtas defaultvärdena för MOFält
                    '**********************Pers./Orgnr*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'Pers./Orgnr';"
                    ' A fresh Recordset object is created for each name, because the one used for
                    ' the previous name was closed and set to Nothing at the end of its block.
                    MOpers_rs = New ADODB.Recordset

                    ' The name lookup has no Användar-ID condition, so a row with this name for
                    ' any user counts as present. Example: if user 3 already has a Pers./Orgnr row
                    ' and user 5 does not, EOF is False and nothing is added for user 5 or anyone
                    ' else.
                    MOpers_rs.Open(mostr, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    ' Right after Open, EOF is True when the query returned no rows at all. That
                    ' is the one case in which the inserts below run.
                    If MOpers_rs.EOF Then
                        ' A missing column is inserted once for user 0 and then once for each user
                        ' in Database_Usercol. With three users that makes four rows per column.
                        ' With an empty collection, only the user 0 row is written, so both arms
                        ' always write the user 0 row.
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            ' Visa and Summera take -1 or 0, the VB and older-database values for
                            ' true and false. Visa 0 adds the column hidden, so it does not appear
                            ' in the overview until it is switched on.
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Pers./Orgnr', 'Boendes pers./Orgnr', 16, 'Text', 0)")
                            ' Each user in Database_Usercol gets its own row with the same values
                            ' as the user 0 row. The ID is joined into the text, so user 4 gives
                            ' "VALUES (4, 0, 'Pers./Orgnr', ...)". Rows are written one Execute at
                            ' a time, in the order the collection yields its users.
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", 0, 'Pers./Orgnr', 'Boendes pers./Orgnr', 16, 'Text', 0)")
                            Next
                        Else
                            ' With an empty Database_Usercol, the user 0 row is the only row
                            ' written for this column. Users that have no row for it get none from
                            ' later calls either, because the name then exists and EOF stays
                            ' False.
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Pers./Orgnr', 'Boendes pers./Orgnr', 16, 'Text', 0)")
                        End If
                    End If
                    ' Each recordset is closed and released before the variable is reused for the
                    ' next name. Without this, the previous one would stay open on connobj until
                    ' the method ends.
                    MOpers_rs.Close()
                    MOpers_rs = Nothing

                    '**********************e-faktura mottagare*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'e-faktura mottagare';"
                    MOpers_rs = New ADODB.Recordset

                    MOpers_rs.Open(mostr, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    ' Same test as above: EOF right after Open means no user anywhere has a row
                    ' named e-faktura mottagare.
                    If MOpers_rs.EOF Then
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            ' e-faktura mottagare is added here as a Tal column with Sortering 16.
                            ' The default set in the Else arm writes it as Text with Sortering 34
                            ' and an empty Beskrivning, so the stored type and position depend on
                            ' which path created the row.
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'e-faktura mottagare', 'Mottagare av e-faktura', 16, 'Tal', 0)")
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", 0, 'e-faktura mottagare', 'Mottagare av e-faktura', 16, 'Tal', 0)")
                            Next
                        Else
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'e-faktura mottagare', 'Mottagare av e-faktura', 16, 'Tal', 0)")
                        End If
                    End If
                    MOpers_rs.Close()
                    MOpers_rs = Nothing

                    '**********************E-post avis*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'E-post avis.';"
                    MOpers_rs = New ADODB.Recordset

                    ' The name carries a trailing period, and the lookup text contains that period
                    ' just as the default set writes it. A stored name without the period would
                    ' not match here, and another row would then be inserted under the name with
                    ' the period.
                    MOpers_rs.Open(mostr, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If MOpers_rs.EOF Then
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            ' The default set gives E-post avis. Sortering 34, type Text and
                            ' Summera 0. This arm writes Sortering 16, type Tal and Summera -1, so
                            ' the two paths disagree on all three values for this name.
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'E-post avis.', 'Skickas avierna via epost', 16, 'Tal', -1)")
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", 0, 'E-post avis.', 'Skickas avierna via epost', 16, 'Tal', -1)")
                            Next
                        Else
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'E-post avis.', 'Skickas avierna via epost', 16, 'Tal', -1)")
                        End If
                    End If
                    MOpers_rs.Close()
                    MOpers_rs = Nothing

                    '**********************Betalningssätt*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'Betalningssätt';"
                    MOpers_rs = New ADODB.Recordset

                    MOpers_rs.Open(mostr, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If MOpers_rs.EOF Then
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            ' Betalningssätt gets an empty Beskrivning, type Tal and Summera -1
                            ' here. The default set writes it as Text with Sortering 33 and
                            ' Summera 0.
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Betalningssätt', '', 16, 'Tal', -1)")
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", 0, 'Betalningssätt', '', 16, 'Tal', -1)")
                            Next
                        Else
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Betalningssätt', '', 16, 'Tal', -1)")
                        End If
                    End If
                    MOpers_rs.Close()
                    MOpers_rs = Nothing

                    '**********************Förfallna avier, tidigare avtal*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'Förfallna avier, tidigare avtal';"
                    MOpers_rs = New ADODB.Recordset

                    MOpers_rs.Open(mostr, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If MOpers_rs.EOF Then
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            ' These values match the default set's row for this name in Visa,
                            ' type, Summera and the empty Beskrivning. Only Sortering differs: it
                            ' is 16 here and 35 in the default set.
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Förfallna avier, tidigare avtal', '', 16, 'Tal', -1)")
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", 0, 'Förfallna avier, tidigare avtal', '', 16, 'Tal', -1)")
                            Next
                        Else
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Förfallna avier, tidigare avtal', '', 16, 'Tal', -1)")
                        End If
                    End If
                    MOpers_rs.Close()
                    MOpers_rs = Nothing

                    '**********************Hyra/år/m²*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'Hyra/år/m²';"
                    MOpers_rs = New ADODB.Recordset

                    MOpers_rs.Open(mostr, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If MOpers_rs.EOF Then
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            ' Hyra/år/m² is the only column in this list that is added with Visa
                            ' -1, so it shows in the overview as soon as it is created. The SQL
                            ' Server list below does the same.
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, -1, 'Hyra/år/m²', '', 16, 'Tal', -1)")
                            ' Besides Visa, the rows written here differ from the default set's
                            ' Hyra/år/m² row in three ways. Sortering is 16 instead of 19, Summera
                            ' is -1 instead of 0, and Beskrivning is left empty while the default
                            ' set fills it.
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", -1, 'Hyra/år/m²', '', 16, 'Tal', -1)")
                            Next
                        Else
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, -1, 'Hyra/år/m²', '', 16, 'Tal', -1)")
                        End If
                    End If
                    MOpers_rs.Close()
                    MOpers_rs = Nothing

                    '**********************Andelstal*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'Andelstal';"
                    MOpers_rs = New ADODB.Recordset

                    MOpers_rs.Open(mostr, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If MOpers_rs.EOF Then
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            ' Andelstal is added with Sortering 15 and Summera -1. The default set
                            ' places it at 13, next to Storlek, with Summera 0.
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Andelstal', '', 15, 'Tal', -1)")
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", 0, 'Andelstal', '', 15, 'Tal', -1)")
                            Next
                        Else
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Andelstal', '', 15, 'Tal', -1)")
                        End If
                    End If
                    MOpers_rs.Close()
                    MOpers_rs = Nothing

                    '**********************Hiss*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'Hiss';"
                    MOpers_rs = New ADODB.Recordset

                    MOpers_rs.Open(mostr, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If MOpers_rs.EOF Then
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            ' Hiss, Balkong and Altan are added as Text with Summera 0, while
                            ' Andelstal above is a Tal column with Summera -1. Only numeric
                            ' columns are added with Summera set.
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Hiss', '', 15, 'Text', 0)")
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", 0, 'Hiss', '', 15, 'Text', 0)")
                            Next
                        Else
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Hiss', '', 15, 'Text', 0)")
                        End If
                    End If
                    MOpers_rs.Close()
                    MOpers_rs = Nothing

                    '**********************Balkong*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'Balkong';"
                    MOpers_rs = New ADODB.Recordset

                    MOpers_rs.Open(mostr, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If MOpers_rs.EOF Then
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            ' Balkong gets Sortering 15 here and 16 in the default set. A user who
                            ' got the default set and a user who got this row can see the column
                            ' in different positions.
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Balkong', '', 15, 'Text', 0)")
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", 0, 'Balkong', '', 15, 'Text', 0)")
                            Next
                        Else
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Balkong', '', 15, 'Text', 0)")
                        End If
                    End If
                    MOpers_rs.Close()
                    MOpers_rs = Nothing

                    '**********************Altan*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'Altan';"
                    MOpers_rs = New ADODB.Recordset

                    MOpers_rs.Open(mostr, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If MOpers_rs.EOF Then
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            ' Altan is written with Sortering 15 here and 17 in the default set.
                            ' In this arm, Hiss, Balkong and Altan all share 15.
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Altan', '', 15, 'Text', 0)")
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", 0, 'Altan', '', 15, 'Text', 0)")
                            Next
                        Else
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Altan', '', 15, 'Text', 0)")
                        End If
                    End If
                    MOpers_rs.Close()
                    MOpers_rs = Nothing

                    '**********************Kommun*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'Kommun';"
                    MOpers_rs = New ADODB.Recordset

                    MOpers_rs.Open(mostr, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If MOpers_rs.EOF Then
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            ' Kommun and Område share Sortering 10 with each other and, in the
                            ' default set, with Ort.
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Kommun', '', 10, 'Text', 0)")
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", 0, 'Kommun', '', 10, 'Text', 0)")
                            Next
                        Else
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Kommun', '', 10, 'Text', 0)")
                        End If
                    End If
                    MOpers_rs.Close()
                    MOpers_rs = Nothing

                    '**********************Område*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'Område';"
                    MOpers_rs = New ADODB.Recordset

                    MOpers_rs.Open(mostr, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If MOpers_rs.EOF Then
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            ' Område takes the same values as in the default set: Sortering 10,
                            ' type Text, Visa 0 and an empty Beskrivning. Rows from both paths
                            ' therefore agree for this name.
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Område', '', 10, 'Text', 0)")
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", 0, 'Område', '', 10, 'Text', 0)")
                            Next
                        Else
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Område', '', 10, 'Text', 0)")
                        End If
                    End If
                    MOpers_rs.Close()
                    MOpers_rs = Nothing

                    '**********************Område*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'Område';"
                    MOpers_rs = New ADODB.Recordset

                    MOpers_rs.Open(mostr, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If MOpers_rs.EOF Then
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Område', '', 10, 'Text', 0)")
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", 0, 'Område', '', 10, 'Text', 0)")
                            Next
                        Else
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Område', '', 10, 'Text', 0)")
                        End If
                    End If
                    MOpers_rs.Close()
                    MOpers_rs = Nothing

                    ' The outer recordset is closed only after all lookups and inserts. If any
                    ' statement above throws, the Catch closes it instead.
                    EDBrs.Close()
                    EDBrs = Nothing

                Else
                    'Standard fälten som finns 
                    'Inlagt för att ta hand om rutinen att spara MoFält implementerad för 4.2 och senare versioner
                    Dim prognamn As Long
                    ' prognamn holds the ID the default set is written for: the current user's ID,
                    ' or 0 when nobody is logged in. This matches the ID used in the check at the
                    ' top, so the next call finds these rows and takes the other branch.
                    prognamn = 0
                    ' The Is test yields a Boolean, and comparing it with False means the ID is
                    ' taken only when a user is logged in. Otherwise prognamn keeps its starting
                    ' value 0.
                    If DalrorioMDI.progsetting.CurrentUser Is Nothing = False Then
                        ' If this run of inserts is cut short by an exception, the user already
                        ' has some rows. The next call then takes the top-up arm, which checks
                        ' only its fixed list of names, so default columns outside that list, such
                        ' as Telefon or Moms/år, are not written later.
                        prognamn = DalrorioMDI.progsetting.CurrentUser.ID
                    End If
                    ' The full set goes to this one user only, unlike the branch above, which
                    ' writes for user 0 and every user in Database_Usercol. It holds 45 rows, or
                    ' 48 with the three extras below. Sortering values repeat (10 for Ort, Kommun
                    ' and Område; 33 and 34 more than once), so a value orders groups of columns
                    ' and does not identify one column.
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", -1, 'Hyresobjekt', '', 1, 'Text', 0)")
                    ' Pers./Orgnr is shown by default here (Visa -1) at Sortering 2, while the
                    ' top-up arm adds it hidden at Sortering 16 with a filled Beskrivning.
                    ' Example: with prognamn 7, this statement's values start "(7, -1,
                    ' 'Pers./Orgnr', ...".
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", -1, 'Pers./Orgnr', '', 2, 'Text', 0)")
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", -1, 'Nuv. hyresgäst', '', 2, 'Text', 0)")
                    ' Telefon, Telefax, Mobil and e-post take Sortering 3 to 6 in turn and start
                    ' hidden. Each Beskrivning ties the column to the current tenant.
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Telefon', 'Nuv. hyresgäst telefon', 3, 'Text', 0)")
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Telefax', 'Nuv. hyresgäst telefax', 4, 'Text', 0)")
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Mobil', 'Nuv. hyresgäst mobil', 5, 'Text', 0)")
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'e-post', 'Nuv. hyresgäst epost', 6, 'Text', 0)")
                    ' Lghnr, Adress and Postnr continue at 7, 8 and 9. From Telefon up to Ort,
                    ' each column's Sortering is one more than the one before.
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Lghnr', '', 7, 'Text', 0)")
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Adress', '', 8, 'Text', 0)")
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Postnr', '', 9, 'Text', 0)")
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Ort', '', 10, 'Text', 0)")
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Kommun', '', 10, 'Text', 0)")
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Område', '', 10, 'Text', 0)")
                    ' Kategori and Typ, at 11 and 12, are among the 13 columns this set shows from
                    ' the start with Visa -1. The other 32 rows are written hidden.
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", -1, 'Kategori', '', 11, 'Text', 0)")
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", -1, 'Typ', '', 12, 'Text', 0)")
                    ' Storlek and Andelstal share Sortering 13. Storlek is shown by default and
                    ' Andelstal is not.
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", -1, 'Storlek', '', 13, 'Tal', 0)")
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Andelstal', '', 13, 'Tal', 0)")
                    ' Våning, Hiss, Balkong and Altan follow at 14 to 17 as hidden Text columns
                    ' with Summera 0.
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Våning', '', 14, 'Text', 0)")
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Hiss', '', 15, 'Text', 0)")
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Balkong', '', 16, 'Text', 0)")
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Altan', '', 17, 'Text', 0)")
                    ' Bashyra at 18 opens a run of Tal columns that ends with Tot. hyra år/m² at
                    ' 28. All rows in that run are written with Summera 0.
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Bashyra', 'Hyresobjektets bashyra. Ej avtalad', 18, 'Tal', 0)")
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", -1, 'Hyra/år', 'Avtalets hyra per år', 19, 'Tal', 0)")
                    ' Hyra/år and Hyra/år/m² share Sortering 19. Both are shown by default.
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", -1, 'Hyra/år/m²', 'Hyresobjektets hyra per år och m²', 19, 'Tal', 0)")
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", -1, 'Hyra/månad', 'Avtalets hyra per månad', 20, 'Tal', 0)")
                    ' Tillägg/månad through Moms/år, at Sortering 21 to 25, start hidden. Among
                    ' the Tal columns of this set, only Storlek, Hyra/år, Hyra/år/m² and
                    ' Hyra/månad start visible.
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Tillägg/månad', 'Tillägg för nuv. månad', 21, 'Tal', 0)")
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Index/månad', 'Indextillägg för nuv. månad', 22, 'Tal', 0)")
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Index/år', 'Indextillägg för nuv. år', 23, 'Tal', 0)")
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Moms/månad', 'Moms för nuv. månad', 24, 'Tal', 0)")
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Moms/år', 'Moms per år', 25, 'Tal', 0)")
                    ' Tot. hyra år, Tot. hyra månad and Tot. hyra år/m² take 26 to 28 and start
                    ' hidden.
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Tot. hyra år', 'Avtalets totala hyra per år.', 26, 'Tal', 0)")
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Tot. hyra månad', 'Avtalets totala hyra per månad.', 27, 'Tal', 0)")
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Tot. hyra år/m²', 'Avtalets totala hyra per år och storlek.', 28, 'Tal', 0)")
                    ' Fr.o.m. and T.o.m. are stored with Typ Text, not Tal, and both are visible
                    ' from the start at Sortering 29 and 30.
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", -1, 'Fr.o.m.', 'Avtalets fr.o.m. datum', 29, 'Text', 0)")
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", -1, 'T.o.m.', 'Avtalets t.o.m. datum', 30, 'Text', 0)")
                    ' Uppsägningstid and Förlängningstid take 31 and 32. From Betalningssätt
                    ' onward, several Sortering values are used by more than one column.
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Uppsägningstid', '', 31, 'Text', 0)")
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Förlängningstid', '', 32, 'Text', 0)")
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Betalningssätt', '', 33, 'Text', 0)")
                    ' e-faktura mottagare is Text at 34 here with an empty Beskrivning. The
                    ' older-database top-up writes it as Tal at 16 with a Beskrivning, and the SQL
                    ' Server top-up writes it as Text at 33.
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'e-faktura mottagare', '', 34, 'Text', 0)")
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'E-post avis.', 'Skickas avierna via epost', 34, 'Text', 0)")
                    ' Uppsagt and Förfallna avier are shown by default with Sortering 33 and 34.
                    ' Those numbers are also used by Betalningssätt, e-faktura mottagare and
                    ' E-post avis.
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", -1, 'Uppsagt', 'Är avtalet uppsagt', 33, 'Text', 0)")
                    ' Förfallna avier is stored with Typ Text and Summera 0, unlike the row that
                    ' follows it, which is Tal with Summera -1.
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", -1, 'Förfallna avier', 'Summan av förfallna avier', 34, 'Text', 0)")
                    ' Förfallna avier, tidigare avtal is the only column in the default set
                    ' written with Summera -1.
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Förfallna avier, tidigare avtal', '', 35, 'Tal', -1)")
                    ' Komm. hyresgäst shares Sortering 35 with the row above. Komm. inflyttning at
                    ' 36 is the highest value in the set and the last row written when the company
                    ' setting does not match.
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Komm. hyresgäst', '', 35, 'Text', 0)")
                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Komm. inflyttning', 'Inflyttningsdatum för kommande hyresgäst.', 36, 'Text', 0)")
                    ' Three extra columns are added only when the company setting equals this
                    ' exact string. They are written after the others but reuse Sortering 32 to
                    ' 34, so they sort among the earlier columns with those numbers.
                    If DalrorioMDI.progsetting.company = "Nordvik Bostadsförvaltning AB" Then
                        ' The three extras start hidden, and each has a Beskrivning equal to its
                        ' name. Example: with prognamn 7 and a matching company setting, 48 rows
                        ' are written for user 7; with any other setting, 45 are written.
                        DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Verksamhetsinriktning', 'Verksamhetsinriktning', 32, 'Text', 0)")
                        DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Stödboende adress', 'Stödboende adress', 33, 'Text', 0)")
                        DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Referensboende adress', 'Referensboende adress', 34, 'Text', 0)")
                    End If

                    ' Reached in both outcomes of the EOF test, so the outer recordset is closed
                    ' here for the default-set path.
                    EDBrs.Close()
                    EDBrs = Nothing
                End If

            Catch ex As System.Exception
                ' State is checked before Close so that a recordset already closed in the Try body
                ' is not closed a second time. MOpers_rs refers to whichever name lookup was
                ' current when the exception arose, or is Nothing between blocks.
                If MOpers_rs IsNot Nothing AndAlso MOpers_rs.State = ADODB.ObjectStateEnum.adStateOpen Then MOpers_rs.Close()
                If EDBrs IsNot Nothing AndAlso EDBrs.State = ADODB.ObjectStateEnum.adStateOpen Then EDBrs.Close()
                ' Only ex.Message is shown, without the statement that failed. The routine then
                ' returns to its caller as if it had finished, since nothing is rethrown.
                MessageBox.Show(ex.Message)
            End Try
        Else
            ' This follows the same steps as the branch above: check the current user, then either
            ' add missing named columns or write the full default set. The column list and some of
            ' the values differ.
            Try
                Dim mostr As String = ""

                ' With no logged-in user the check uses Användar-ID 0, matching prognamn below.
                If DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                    mostr = "SELECT * FROM MOFält WHERE [Användar-ID] = 0;"
                Else
                    ' Example: a logged-in user with ID 12 gives "SELECT * FROM MOFält WHERE
                    ' [Användar-ID] = 12;". Rows of other users play no part in choosing the arm.
                    mostr = "SELECT * FROM MOFält WHERE [Användar-ID] = " & DalrorioMDI.progsetting.CurrentUser.ID & ";"
                End If

                'Kontrollera först att inte MOFält tabellen är tom. Isåfall hämtas MyHyra defaultvärden
                sqlMOfält_rs = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, mostr)

                ' HasRows = True means the current user already has rows. It plays the same role
                ' as EOF = False in the older-database branch.
                If sqlMOfält_rs.HasRows = True Then
                    'Är den tom så hämtas defaultvärdena för MOFält
                    '**********************Pers./Orgnr*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'Pers./Orgnr';"
                    ' Each name lookup opens a new reader, which is closed and disposed before the
                    ' variable is reused for the next lookup. The outer reader sqlMOfält_rs stays
                    ' open meanwhile.
                    sqlMOpers_rs = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, mostr)

                    ' HasRows is False when no row of any user has this name, since the lookup has
                    ' no Användar-ID condition. A single existing row for any user therefore
                    ' blocks the inserts for all of them.
                    If sqlMOpers_rs.HasRows = False Then
                        ' Inserts in this arm go through connobj.Execute up to and including
                        ' Referensboende adress, even though the checks read through sqlconnobj.
                        ' Both connections must therefore be usable here.
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            ' Several columns get other values here than in the older-database
                            ' branch. Pers./Orgnr and e-faktura mottagare get Sortering 33 and
                            ' type Text, and Hyra/år/m² gets type Text with Summera 0. Rows made
                            ' on the two database kinds are therefore not identical.
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Pers./Orgnr', 'Boendes pers./orgnr', 33, 'Text', 0)")
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                ' A user with ID 4 gives "VALUES (4, 0, 'Pers./Orgnr', 'Boendes
                                ' pers./orgnr', 33, ...)". The Beskrivning here has a lower-case o
                                ' in orgnr, unlike the older-database branch.
                                DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", 0, 'Pers./Orgnr', 'Boendes pers./orgnr', 33, 'Text', 0)")
                            Next
                        Else
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Pers./Orgnr', 'Boendes pers./orgnr', 33, 'Text', 0)")
                        End If
                    End If
                    sqlMOpers_rs.Close()
                    sqlMOpers_rs.Dispose()


                    '**********************e-faktura mottagare*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'e-faktura mottagare';"
                    sqlMOpers_rs = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, mostr)

                    If sqlMOpers_rs.HasRows = False Then
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            ' e-faktura mottagare is Text at 33 here, one below the 34 that the
                            ' SQL Server default set gives it. This arm also fills the Beskrivning
                            ' that the default set leaves empty.
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'e-faktura mottagare', 'Mottagare av e-faktura', 33, 'Text', 0)")
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", 0, 'e-faktura mottagare', 'Mottagare av e-faktura', 33, 'Text', 0)")
                            Next
                        Else
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'e-faktura mottagare', 'Mottagare av e-faktura', 33, 'Text', 0)")
                        End If
                    End If
                    sqlMOpers_rs.Close()
                    sqlMOpers_rs.Dispose()


                    '**********************E-post avis*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'E-post avis.';"
                    sqlMOpers_rs = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, mostr)

                    If sqlMOpers_rs.HasRows = False Then
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            ' E-post avis. and Betalningssätt are added with Summera -1 here,
                            ' while the full default set below gives them Summera 0. The stored
                            ' value depends on which path created the row.
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'E-post avis.', 'Skickas avierna via epost', 16, 'Text', -1)")
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", 0, 'E-post avis.', 'Skickas avierna via epost', 16, 'Text', -1)")
                            Next
                        Else
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'E-post avis.', 'Skickas avierna via epost', 16, 'Text', -1)")
                        End If
                    End If
                    sqlMOpers_rs.Close()
                    sqlMOpers_rs.Dispose()


                    '**********************Betalningssätt*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'Betalningssätt';"
                    sqlMOpers_rs = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, mostr)

                    If sqlMOpers_rs.HasRows = False Then
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            ' Betalningssätt gets its own name as Beskrivning here. The
                            ' older-database top-up and both default sets leave that field empty.
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Betalningssätt', 'Betalningssätt', 16, 'Text', -1)")
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", 0, 'Betalningssätt', 'Betalningssätt', 16, 'Text', -1)")
                            Next
                        Else
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Betalningssätt', 'Betalningssätt', 16, 'Text', -1)")
                        End If
                    End If
                    sqlMOpers_rs.Close()
                    sqlMOpers_rs.Dispose()

                    '**********************Förfallna avier, tidigare avtal*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'Förfallna avier, tidigare avtal';"
                    sqlMOpers_rs = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, mostr)

                    If sqlMOpers_rs.HasRows = False Then
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            ' Of the first five names checked in this arm, Förfallna avier,
                            ' tidigare avtal is the only Tal column. Apart from Sortering 16 and
                            ' the filled Beskrivning, it matches the default set's row at 35.
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Förfallna avier, tidigare avtal', 'Förfallna avier, tidigare avtal', 16, 'Tal', -1)")
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", 0, 'Förfallna avier, tidigare avtal', 'Förfallna avier, tidigare avtal', 16, 'Tal', -1)")
                            Next
                        Else
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Förfallna avier, tidigare avtal', 'Förfallna avier, tidigare avtal', 16, 'Tal', -1)")
                        End If
                    End If
                    sqlMOpers_rs.Close()
                    sqlMOpers_rs.Dispose()

                    ' Hyresgäst bor kvar is checked only for this one company setting. It appears
                    ' only in this SQL Server branch and is not part of either full default set.
                    If DalrorioMDI.progsetting.company = "Nordvik Bostadsförvaltning AB" Then
                        '**********************Hyresgäst bor kvar*******************************
                        mostr = "SELECT * FROM MOFält WHERE Namn = 'Hyresgäst bor kvar';"
                        ' The reader for this lookup exists only when the company setting matches,
                        ' which is why its Close and Dispose sit inside the same If. The row is
                        ' hidden Text at Sortering 35, a value the default set also gives
                        ' Förfallna avier, tidigare avtal and Komm. hyresgäst.
                        sqlMOpers_rs = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, mostr)

                        If sqlMOpers_rs.HasRows = False Then
                            If DalrorioMDI.Database_Usercol.Count > 0 Then
                                DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Hyresgäst bor kvar', 'Hyresgäst bor kvar trots uppsägning', 35, 'Text', 0)")
                                For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                    DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", 0, 'Hyresgäst bor kvar', 'Hyresgäst bor kvar trots uppsägning', 35, 'Text', 0)")
                                Next
                            Else
                                DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Hyresgäst bor kvar', 'Hyresgäst bor kvar trots uppsägning', 35, 'Text', 0)")
                            End If
                        End If
                        sqlMOpers_rs.Close()
                        sqlMOpers_rs.Dispose()
                    End If

                    '**********************Hyra/år/m²*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'Hyra/år/m²';"
                    sqlMOpers_rs = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, mostr)

                    If sqlMOpers_rs.HasRows = False Then
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            ' Visa -1 makes the column visible at once on this path too. Sortering
                            ' is 16 here while the default set gives 19, but the Beskrivning
                            ' matches the default set's.
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, -1, 'Hyra/år/m²', 'Hyresobjektets hyra per år och m²', 16, 'Text', 0)")
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", -1, 'Hyra/år/m²', 'Hyresobjektets hyra per år och m²', 16, 'Text', 0)")
                            Next
                        Else
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, -1, 'Hyra/år/m²', 'Hyresobjektets hyra per år och m²', 16, 'Text', 0)")
                        End If
                    End If
                    sqlMOpers_rs.Close()
                    sqlMOpers_rs.Dispose()

                    '**********************Verksamhetsinriktning*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'Verksamhetsinriktning';"
                    ' Verksamhetsinriktning, Stödboende adress and Referensboende adress are
                    ' checked here whatever the company setting is. Both default sets write them
                    ' only for the one matching company, so a database with any other setting
                    ' gains them through this arm.
                    sqlMOpers_rs = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, mostr)

                    If sqlMOpers_rs.HasRows = False Then
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Verksamhetsinriktning', 'Verksamhetsinriktning', 32, 'Text', 0)")
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", 0, 'Verksamhetsinriktning', 'Verksamhetsinriktning', 32, 'Text', 0)")
                            Next
                        Else
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Verksamhetsinriktning', 'Verksamhetsinriktning', 32, 'Text', 0)")
                        End If
                    End If
                    sqlMOpers_rs.Close()
                    sqlMOpers_rs.Dispose()

                    '**********************Stödboende adress*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'Stödboende adress';"
                    sqlMOpers_rs = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, mostr)

                    If sqlMOpers_rs.HasRows = False Then
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            ' Stödboende adress and Referensboende adress both get Sortering 32
                            ' here. The default sets give them 33 and 34 respectively.
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Stödboende adress', 'Stödboende adress', 32, 'Text', 0)")
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", 0, 'Stödboende adress', 'Stödboende adress', 32, 'Text', 0)")
                            Next
                        Else
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Stödboende adress', 'Stödboende adress', 32, 'Text', 0)")
                        End If
                    End If
                    sqlMOpers_rs.Close()
                    sqlMOpers_rs.Dispose()

                    '**********************Referensboende adress*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'Referensboende adress';"
                    sqlMOpers_rs = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, mostr)

                    If sqlMOpers_rs.HasRows = False Then
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Referensboende adress', 'Referensboende adress', 32, 'Text', 0)")
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", 0, 'Referensboende adress', 'Referensboende adress', 32, 'Text', 0)")
                            Next
                        Else
                            DalrorioMDI.connobj.Execute("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Referensboende adress', 'Referensboende adress', 32, 'Text', 0)")
                        End If
                    End If
                    sqlMOpers_rs.Close()
                    sqlMOpers_rs.Dispose()

                    '**********************Andelstal*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'Andelstal';"
                    sqlMOpers_rs = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, mostr)

                    If sqlMOpers_rs.HasRows = False Then
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            ' From here on, the inserts run through UtförSQLUttryck instead of
                            ' connobj.Execute. The existence checks still read through sqlconnobj.
                            UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Andelstal', '', 15, 'Tal', -1)")
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                ' Example: with users 2 and 5 in Database_Usercol, this writes
                                ' rows for 2 and 5 after the user 0 row, making three Andelstal
                                ' rows in all.
                                UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", 0, 'Andelstal', '', 15, 'Tal', -1)")
                            Next
                        Else
                            UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Andelstal', '', 15, 'Tal', -1)")
                        End If
                    End If
                    sqlMOpers_rs.Close()
                    sqlMOpers_rs.Dispose()

                    '**********************Hiss*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'Hiss';"
                    sqlMOpers_rs = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, mostr)

                    If sqlMOpers_rs.HasRows = False Then
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            ' Hiss has Sortering 15 both here and in the default set. Of Hiss,
                            ' Balkong and Altan, it is the only one whose position agrees between
                            ' the two paths.
                            UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Hiss', '', 15, 'Text', 0)")
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", 0, 'Hiss', '', 15, 'Text', 0)")
                            Next
                        Else
                            UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Hiss', '', 15, 'Text', 0)")
                        End If
                    End If
                    sqlMOpers_rs.Close()
                    sqlMOpers_rs.Dispose()

                    '**********************Balkong*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'Balkong';"
                    sqlMOpers_rs = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, mostr)

                    If sqlMOpers_rs.HasRows = False Then
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            ' Balkong is 15 here and 16 in the default set, the same split as in
                            ' the older-database branch.
                            UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Balkong', '', 15, 'Text', 0)")
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", 0, 'Balkong', '', 15, 'Text', 0)")
                            Next
                        Else
                            UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Balkong', '', 15, 'Text', 0)")
                        End If
                    End If
                    sqlMOpers_rs.Close()
                    sqlMOpers_rs.Dispose()

                    '**********************Altan*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'Altan';"
                    sqlMOpers_rs = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, mostr)

                    If sqlMOpers_rs.HasRows = False Then
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            ' Altan is 15 here and 17 in the default set. On this path it
                            ' therefore shares a position with Hiss and Balkong instead of
                            ' following them.
                            UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Altan', '', 15, 'Text', 0)")
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", 0, 'Altan', '', 15, 'Text', 0)")
                            Next
                        Else
                            UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Altan', '', 15, 'Text', 0)")
                        End If
                    End If
                    sqlMOpers_rs.Close()
                    sqlMOpers_rs.Dispose()

                    '**********************Kommun*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'Kommun';"
                    sqlMOpers_rs = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, mostr)

                    If sqlMOpers_rs.HasRows = False Then
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            ' Kommun gets the same values as the default set's Kommun row, so rows
                            ' from either path agree.
                            UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Kommun', '', 10, 'Text', 0)")
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", 0, 'Kommun', '', 10, 'Text', 0)")
                            Next
                        Else
                            UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Kommun', '', 10, 'Text', 0)")
                        End If
                    End If
                    sqlMOpers_rs.Close()
                    sqlMOpers_rs.Dispose()

                    '**********************Område*******************************
                    mostr = "SELECT * FROM MOFält WHERE Namn = 'Område';"
                    sqlMOpers_rs = DalrorioMDI.ÖppnaSQLTabell(DalrorioMDI.sqlconnobj, mostr)

                    If sqlMOpers_rs.HasRows = False Then
                        If DalrorioMDI.Database_Usercol.Count > 0 Then
                            ' Område is the last name checked in this arm. Its reader is closed
                            ' below before the outer reader is closed.
                            UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Område', '', 10, 'Text', 0)")
                            For Each Dbuser As user In DalrorioMDI.Database_Usercol
                                UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & Dbuser.ID & ", 0, 'Område', '', 10, 'Text', 0)")
                            Next
                        Else
                            UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (0, 0, 'Område', '', 10, 'Text', 0)")
                        End If
                    End If
                    sqlMOpers_rs.Close()
                    sqlMOpers_rs.Dispose()

                    ' The outer reader is closed only after every lookup in this branch. An
                    ' exception in any lookup or insert makes the Catch close it instead.
                    sqlMOfält_rs.Close()
                    sqlMOfält_rs.Dispose()
                Else
                    'Standard fälten som finns 
                    'Inlagt för att ta hand om rutinen att spara MoFält implementerad för 4.2 och senare versioner
                    Dim prognamn As Long
                    ' prognamn is 0 unless a user is logged in, matching the ID the check at the
                    ' top queried.
                    prognamn = 0
                    ' The Is test yields a Boolean compared with False, so a logged-in user's ID
                    ' replaces the starting value 0.
                    If DalrorioMDI.progsetting.CurrentUser Is Nothing = False Then
                        prognamn = DalrorioMDI.progsetting.CurrentUser.ID
                    End If
                    ' The SQL Server default set has 44 rows and no Pers./Orgnr row, or 47 with
                    ' the three extras below. On a later call this user has rows, so the
                    ' Pers./Orgnr check above runs. It adds the row only if no user in the table
                    ' has one yet.
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", -1, 'Hyresobjekt', '', 1, 'Text', 0)")
                    ' Nuv. hyresgäst keeps Sortering 2 here. In the older-database set that value
                    ' is shared with Pers./Orgnr.
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", -1, 'Nuv. hyresgäst', '', 2, 'Text', 0)")
                    ' Example: with prognamn 12, each statement here has values starting "(12,
                    ' ...". Row for row, this set matches the older-database default set except
                    ' for the missing Pers./Orgnr row.
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Telefon', 'Nuv. hyresgäst telefon', 3, 'Text', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Telefax', 'Nuv. hyresgäst telefax', 4, 'Text', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Mobil', 'Nuv. hyresgäst mobil', 5, 'Text', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'e-post', 'Nuv. hyresgäst epost', 6, 'Text', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Lghnr', '', 7, 'Text', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Adress', '', 8, 'Text', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Postnr', '', 9, 'Text', 0)")
                    ' Ort, Kommun and Område all take Sortering 10, so that value alone does not
                    ' order them against each other.
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Ort', '', 10, 'Text', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Kommun', '', 10, 'Text', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Område', '', 10, 'Text', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", -1, 'Kategori', '', 11, 'Text', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", -1, 'Typ', '', 12, 'Text', 0)")
                    ' Storlek and Andelstal share 13, as in the older-database set, with only
                    ' Storlek visible.
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", -1, 'Storlek', '', 13, 'Tal', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Andelstal', '', 13, 'Tal', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Våning', '', 14, 'Text', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Hiss', '', 15, 'Text', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Balkong', '', 16, 'Text', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Altan', '', 17, 'Text', 0)")
                    ' From Bashyra at 18 to Tot. hyra år/m² at 28, every row is Tal with Summera
                    ' 0.
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Bashyra', 'Hyresobjektets bashyra. Ej avtalad', 18, 'Tal', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", -1, 'Hyra/år', 'Avtalets hyra per år', 19, 'Tal', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", -1, 'Hyra/år/m²', 'Hyresobjektets hyra per år och m²', 19, 'Tal', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", -1, 'Hyra/månad', 'Avtalets hyra per månad', 20, 'Tal', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Tillägg/månad', 'Tillägg för nuv. månad', 21, 'Tal', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Index/månad', 'Indextillägg för nuv. månad', 22, 'Tal', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Index/år', 'Indextillägg för nuv. år', 23, 'Tal', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Moms/månad', 'Moms för nuv. månad', 24, 'Tal', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Moms/år', 'Moms per år', 25, 'Tal', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Tot. hyra år', 'Avtalets totala hyra per år.', 26, 'Tal', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Tot. hyra månad', 'Avtalets totala hyra per månad.', 27, 'Tal', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Tot. hyra år/m²', 'Avtalets totala hyra per år och storlek.', 28, 'Tal', 0)")
                    ' Fr.o.m. and T.o.m. are stored as Text and are visible from the start.
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", -1, 'Fr.o.m.', 'Avtalets fr.o.m. datum', 29, 'Text', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", -1, 'T.o.m.', 'Avtalets t.o.m. datum', 30, 'Text', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Uppsägningstid', '', 31, 'Text', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Förlängningstid', '', 32, 'Text', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Betalningssätt', '', 33, 'Text', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'e-faktura mottagare', '', 34, 'Text', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'E-post avis.', 'Skickas avierna via epost', 34, 'Text', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", -1, 'Uppsagt', 'Är avtalet uppsagt', 33, 'Text', 0)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", -1, 'Förfallna avier', 'Summan av förfallna avier', 34, 'Text', 0)")
                    ' This is the only row of the SQL Server default set with Summera -1. The 43
                    ' other rows and the three extras all use 0.
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Förfallna avier, tidigare avtal', '', 35, 'Tal', -1)")
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Komm. hyresgäst', '', 35, 'Text', 0)")
                    ' Komm. inflyttning at 36 is the last column of the set and has its highest
                    ' Sortering.
                    UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Komm. inflyttning', 'Inflyttningsdatum för kommande hyresgäst.', 36, 'Text', 0)")
                    ' The same three extras as in the older-database default set, with the same
                    ' Sortering 32 to 34 and Visa 0.
                    If DalrorioMDI.progsetting.company = "Nordvik Bostadsförvaltning AB" Then
                        ' With prognamn 12 and a matching company setting, the set grows from 44
                        ' to 47 rows for user 12.
                        UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Verksamhetsinriktning', 'Verksamhetsinriktning', 32, 'Text', 0)")
                        UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Stödboende adress', 'Stödboende adress', 33, 'Text', 0)")
                        UtförSQLUttryck("INSERT INTO MOFält ([Användar-ID], [Visa], [Namn], [Beskrivning], [Sortering], [Typ], [Summera]) VALUES (" & prognamn & ", 0, 'Referensboende adress', 'Referensboende adress', 34, 'Text', 0)")
                    End If
                    ' sqlMOfält_rs was opened for the check at the top and is still open on this
                    ' path. It is closed after the last insert.
                    sqlMOfält_rs.Close()
                    sqlMOfält_rs.Dispose()
                End If
            Catch ex As System.Exception
                ' IsClosed is tested before each Close so that the Catch closes only a reader that
                ' was still open when the exception arose.
                If sqlMOpers_rs IsNot Nothing AndAlso Not sqlMOpers_rs.IsClosed Then sqlMOpers_rs.Close()
                If sqlMOfält_rs IsNot Nothing AndAlso Not sqlMOfält_rs.IsClosed Then sqlMOfält_rs.Close()
                ' Only the message text is shown. The routine then returns normally, so the caller
                ' cannot tell that some checks or inserts did not run.
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

End Class
