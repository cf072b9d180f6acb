' Runs checks against the web server's databases and copies what they find into the local database
' reached through DalrorioMDI.connobj. The field sqlconn is opened by whichever of
' Checkforwebintresse and Checkfornyheter runs first, and both reuse it after that. A failed open
' sets it back to Nothing, so the next call tries again. Checkforwebintresse counts Intresse_Kö
' rows for the configured customer. Checkfornyheter stores news not yet recorded locally in the
' local Nyheter table. CheckforBPUppd opens its own connection to garlalio2, verifies the portal
' customer number and password, pulls tenant contact changes into the local Hyresgäster table and
' clears their change flags on the web side.
Partial Public Class frmGlömej
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared web connection, kept open between calls; Nothing means it has not been opened yet or
    ''' the last attempt to open it failed.
    ''' </summary>
    Dim sqlconn As SqlClient.SqlConnection

    ''' <summary>
    ''' Returns the number of Intresse_Kö rows for intresseportal_kundid, where 0 means none.
    ''' Returns -1 when the connection cannot be opened (after showing a message box) or when the
    ''' query or the reading fails.
    ''' </summary>
    Public Function Checkforwebintresse() As Integer
        Dim SQLDR As SqlClient.SqlDataReader = Nothing
        Dim SQL As String = "", sammanst As String = ""
        Dim antal As Integer = 0

        ' The connection is built and opened only on the first call; after that the open sqlconn
        ' is reused as it is.
        If sqlconn Is Nothing Then

            SQL = "server=" & Mobilvärd() & ";PersistSecurityInfo=True;MultipleActiveResultSets=True;" & _
                        "uid=webbuser;pwd=<PASSWORD>;database=garlalio"
            sqlconn = New SqlClient.SqlConnection
            sqlconn.ConnectionString = SQL

            ' The wait cursor is reset in both the success and the failure branch, so a failed
            ' open does not leave the form showing it.
            Me.Cursor = Cursors.WaitCursor
            Try
                sqlconn.Open()
                Me.Cursor = Cursors.Default
            Catch ex As Exception
                ' Clearing the field makes the next call build and open a fresh connection instead
                ' of reusing one that never opened.
                sqlconn = Nothing
                Me.Cursor = Cursors.Default
                MsgBox("Kunde inte etablera kontakt med webb-felanmälan.", MsgBoxStyle.Critical, "Fel")
                Return -1
            End Try

        End If

        Try

            ' The customer ID is joined into the SQL text as a literal; only the number of
            ' returned rows is used, not their contents.
            sammanst = "SELECT * FROM garlalio.Intresse_Kö " & _
                           "WHERE KundID = " & DalrorioMDI.progsetting.intresseportal_kundid & _
                           " ORDER BY Datum;"
            SQLDR = ÖppnaSQLTabell(sqlconn, sammanst)

            ' Rows are counted by reading each one, so a customer with 5 queued rows gives 5
            ' iterations and returns 5.
            Do While SQLDR.Read() = True
                antal = antal + 1
            Loop
            SQLDR.Close()
            SQLDR.Dispose()

            Return antal

        Catch ex As Exception
            Return -1
        End Try


    End Function

    ' Checkfornyheter stands twice. Only the Sub below is built: Visa's call Checkfornyheter() binds to it, and it stores
    ' the news ID and url that the seen-check and the news view read. This Function copy is left out of the build.
#If False Then
    Public Function Checkfornyheter(Optional ByVal visa As Boolean = True) As Integer
        '  Kolla om det finns nyheter lagrade på webbservern
        Dim SQLMC As SqlClient.SqlConnection = Nothing
        Dim SQLDR As SqlClient.SqlDataReader = Nothing
        Dim SQL As String = "", sammanst As String = ""
        Dim RSnyheter As ADODB.Recordset, RStämpla As ADODB.Recordset

        If SQLMC Is Nothing Then

            ' produktionsserver 2015
            SQL = "server=" & Värd("DALRORIO_DATAHOST") & ";PersistSecurityInfo=True;MultipleActiveResultSets=True;" & _
                              "uid=nyhetsuser;pwd=<NEWS_PASSWORD>;database=garlalio"
            SQLMC = New SqlClient.SqlConnection
            SQLMC.ConnectionString = SQL
            Try
                SQLMC.Open()
            Catch ex As Exception
                SQLMC = Nothing
            End Try

        End If

        Try

            Dim KollaDen As Boolean = False
            Dim antal As Integer = 0

            sammanst = "SELECT * FROM Nyheter;"
            SQLDR = ÖppnaSQLTabell(SQLMC, sammanst)

            Do While SQLDR.Read() = True
                KollaDen = True

                ' undersök om nyhet redan är visad
                If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                    sammanst = "SELECT * FROM Nyheter WHERE [Nyheter-ID] = " & CLng(SQLDR.Item("Nyheter-ID")) & " AND [Användar-ID] = " & DalrorioMDI.progsetting.CurrentUser.ID & ";"
                Else
                    sammanst = "SELECT * FROM Nyheter WHERE [Nyheter-ID] = " & CLng(SQLDR.Item("Nyheter-ID")) & ";"
                End If


                RStämpla = New ADODB.Recordset
                RStämpla.Open(sammanst, DalrorioMDI.connobj, 2, 3)

                If RStämpla.EOF Then
                    If SQLDR("df1") = -1 And DalrorioMDI.progsetting.stegversion > 1 Then
                        KollaDen = False
                    End If
                    If SQLDR("df2") = -1 And DalrorioMDI.progsetting.stegversion < 2 Then
                        KollaDen = False
                    End If
                    If SQLDR("tf") = -1 And DalrorioMDI.progsetting.hartf = False Then
                        KollaDen = False
                    End If
                    If SQLDR("brf") = -1 And DalrorioMDI.progsetting.brf = False Then
                        KollaDen = False
                    End If
                    If SQLDR("webfel") = -1 And DalrorioMDI.progsetting.harwebfelanmälan = False Then
                        KollaDen = False
                    End If
                    If SQLDR("webintresse") = -1 And DalrorioMDI.progsetting.intresseportal = False Then
                        KollaDen = False
                    End If
                    If SQLDR("admin") = -1 And Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                        If Not DalrorioMDI.progsetting.CurrentUser.admin Then
                            KollaDen = False
                        End If
                    End If

                    If KollaDen = True Then
                        antal = antal + 1

                        ' lägg till i tabell så tas inte nyheten med nästa gång också
                        Dim nuID As Long = 0
                        If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                            nuID = DalrorioMDI.progsetting.CurrentUser.ID
                        End If

                        sammanst = "SELECT * FROM Nyheter;"
                        RSnyheter = New ADODB.Recordset
                        RSnyheter.Open(sammanst, DalrorioMDI.connobj, 2, 3)

                        RSnyheter.AddNew()
                        RSnyheter("Nyheter-ID").Value = SQLDR("Nyheter-ID")
                        RSnyheter("Användar-ID").Value = nuID
                        RSnyheter("Datum").Value = SQLDR("Datum")
                        RSnyheter("Läst").Value = 0
                        RSnyheter("Rubrik").Value = SQLDR("Rubrik")
                        RSnyheter("Text").Value = SQLDR("Text")
                        RSnyheter.Update()
                        RSnyheter.Close()
                        RSnyheter = Nothing
                    End If
                End If

                RStämpla.Close()
                RStämpla = Nothing
            Loop
            SQLDR.Close()
            SQLDR.Dispose()

            Return antal

        Catch ex As Exception
        Finally
            If Not SQLMC Is Nothing Then SQLMC.Dispose()
        End Try
    End Function
#End If

    ''' <summary>
    ''' Returns "Felaktigt kundnummer angivet." when the customer ID is unknown, "Felaktigt
    ''' kundnummer och/eller lösenord angivet." when the password does not match, and "" when the
    ''' connection or one of the checks fails. When every step succeeds it reaches End Function
    ''' without a Return, so the caller gets Nothing.
    ''' </summary>
    Public Function CheckforBPUppd() As String
        Dim SQLDRHY As SqlClient.SqlDataReader
        Dim SQLMCHY As SqlClient.SqlConnection

        Dim sammanst As String = ""
        Dim RTHyresgäster As ADODB.Recordset = Nothing

        Try
            SQLMCHY = Nothing
            SQLMCHY = New SqlClient.SqlConnection
            ' A new connection is made on every call, to garlalio2 rather than garlalio.
            ' MultipleActiveResultSets lets the UPDATE inside the loop run on this connection
            ' while the tenant reader is still open.
            SQLMCHY.ConnectionString = "server=" & Mobilvärd() & ";PersistSecurityInfo=True;MultipleActiveResultSets=True;" & _
            "Password=<PASSWORD>;" & _
            "User ID=webbuser;" & _
            "Initial Catalog=garlalio2"
            SQLMCHY.Open()

            If SQLMCHY Is Nothing Then
                Return ""
            End If

        Catch ex As Exception
            Return ""
        End Try

        Try

            ' The first query checks the customer ID alone, so an unknown customer gets a
            ' different message from a wrong password.
            sammanst = "SELECT * FROM Boendeportal_Kunder WHERE [Kund-ID] = @kundid;"
            Dim kundkommando As New SqlClient.SqlCommand(sammanst, SQLMCHY)
            kundkommando.Parameters.AddWithValue("@kundid", DalrorioMDI.progsetting.boendeportal_användarnamn)
            SQLDRHY = kundkommando.ExecuteReader()

            If SQLDRHY.HasRows = False Then
                SQLDRHY.Close()
                SQLDRHY.Dispose()
                SQLMCHY.Dispose()
                Return "Felaktigt kundnummer angivet."
            End If

            SQLDRHY.Close()
            SQLDRHY.Dispose()

            ' The second query matches customer ID and password together; any returned row counts
            ' as a successful login.
            sammanst = "SELECT * FROM Boendeportal_Kunder WHERE [Kund-ID] = @kundid AND Lösenord = @losenord;"
            Dim lösenkommando As New SqlClient.SqlCommand(sammanst, SQLMCHY)
            lösenkommando.Parameters.AddWithValue("@kundid", DalrorioMDI.progsetting.boendeportal_användarnamn)
            lösenkommando.Parameters.AddWithValue("@losenord", DalrorioMDI.progsetting.boendeportal_lösenord)
            SQLDRHY = lösenkommando.ExecuteReader()

            If SQLDRHY.HasRows = False Then
                SQLDRHY.Close()
                SQLDRHY.Dispose()
                SQLMCHY.Dispose()
                Return "Felaktigt kundnummer och/eller lösenord angivet."
            End If

            SQLDRHY.Close()
            SQLDRHY.Dispose()

        Catch ex As Exception
            SQLMCHY.Dispose()
            Return ""
        End Try

        ' uppdatera tabell för hyresgäster

        sammanst = "SELECT * FROM Boendeportal_Hyresgäster WHERE [Kund-ID] = @kundid AND UppdateradAvHG <> 0;"
        ' Only tenants whose UppdateradAvHG is non-zero are fetched. This query sits outside any
        ' Try, so an error here goes to the caller and is not turned into "".
        Dim hgkommando As New SqlClient.SqlCommand(sammanst, SQLMCHY)
        hgkommando.Parameters.AddWithValue("@kundid", DalrorioMDI.progsetting.boendeportal_användarnamn)
        SQLDRHY = hgkommando.ExecuteReader()

        If SQLDRHY.HasRows = True Then
            Do While SQLDRHY.Read = True
                Try
                    ' The local tenant is found by the web row's Hyresgäst-ID. CLng fails on a
                    ' null or non-numeric ID, and the row's Catch then aborts the whole loop.
                    sammanst = "SELECT * FROM Hyresgäster WHERE [Hyresgäst-ID] = " & CLng(SQLDRHY("Hyresgäst-ID")) & ";"

                    RTHyresgäster = New ADODB.Recordset
                    ' Cursor type 2 and lock type 3 are ADO's adOpenDynamic and adLockOptimistic,
                    ' which give an updatable recordset so the field assignments below can be
                    ' written back.
                    RTHyresgäster.Open(sammanst, DalrorioMDI.connobj, 2, 3)
                    ' When no local tenant has this ID, nothing is written and the web flag stays
                    ' set, so the same row comes back on every later call.
                    If RTHyresgäster.EOF = False Then
                        RTHyresgäster("Namn").Value = SQLDRHY("Namn")
                        RTHyresgäster("Personnummer").Value = SQLDRHY("Personnummer")
                        RTHyresgäster("Attention").Value = SQLDRHY("Attention")
                        RTHyresgäster("Telefon_hem").Value = SQLDRHY("Telefon_hem")
                        RTHyresgäster("Telefon_arbete").Value = SQLDRHY("Telefon_arbete")
                        RTHyresgäster("Mobil").Value = SQLDRHY("Mobil")
                        RTHyresgäster("epost").Value = SQLDRHY("epost")
                        RTHyresgäster("Telefax").Value = SQLDRHY("Telefax")
                        RTHyresgäster.Update()

                        ' markera att ändringen är gjord
                        Try
                            ' The web flag is cleared only after the local Update has succeeded.
                            ' If this UPDATE fails, the error is swallowed and the flag stays set,
                            ' so the tenant is copied again on the next call.
                            Dim com As New SqlClient.SqlCommand("UPDATE Boendeportal_Hyresgäster SET UppdateradAvHG = 0, UppdateradAvHGNär = '' WHERE [Kund-ID] = @kundid AND [Hyresgäst-ID] = @hgid", SQLMCHY)
                            com.Parameters.AddWithValue("@kundid", DalrorioMDI.progsetting.boendeportal_användarnamn)
                            com.Parameters.AddWithValue("@hgid", SQLDRHY("Hyresgäst-ID"))
                            Try
                                com.ExecuteNonQuery()
                            Catch ex As Exception
                            End Try
                            com = Nothing
                        Catch ex As Exception
                        End Try
                    End If

                    RTHyresgäster.Close()
                    RTHyresgäster = Nothing

                Catch ex As Exception
                    ' Any error on one tenant stops the rest of the loop and returns "". Tenants
                    ' already copied and cleared before the error stay that way.
                    SQLDRHY.Close()
                    If Not RTHyresgäster Is Nothing AndAlso RTHyresgäster.State <> 0 Then RTHyresgäster.Close()
                    SQLMCHY.Dispose()
                    Return ""
                End Try
            Loop
        End If
        SQLDRHY.Close()
        SQLDRHY.Dispose()
        ' The success path ends here with no Return statement.
        SQLMCHY.Dispose()
    End Function

    ''' <summary>
    ''' Checks the web Nyheter table and adds a local Nyheter row, marked unread, for each news item
    ''' the current user has not yet been given and that applies to this installation.
    ''' </summary>
    Public Sub Checkfornyheter()
        '  Kolla om det finns nyheter lagrade på webbservern
        Dim SQLDR As SqlClient.SqlDataReader = Nothing
        Dim SQL As String = "", sammanst As String = ""
        Dim KollaDen As Boolean
        Dim antal As Integer
        Dim RSnyheter As ADODB.Recordset, RStämpla As ADODB.Recordset

        ' Uses the same lazy opening of sqlconn as Checkforwebintresse, but a failed open exits
        ' silently with no message.
        If sqlconn Is Nothing Then

            SQL = "server=" & Mobilvärd() & ";PersistSecurityInfo=True;MultipleActiveResultSets=True;" & _
                        "uid=webbuser;pwd=<PASSWORD>;database=garlalio"
            sqlconn = New SqlClient.SqlConnection
            sqlconn.ConnectionString = SQL

            Me.Cursor = Cursors.WaitCursor
            Try
                sqlconn.Open()
                Me.Cursor = Cursors.Default
            Catch ex As Exception
                sqlconn = Nothing
                Me.Cursor = Cursors.Default
                Exit Sub
            End Try

        End If

        Try

            KollaDen = False

            sammanst = "SELECT * FROM Nyheter;"
            SQLDR = ÖppnaSQLTabell(sqlconn, sammanst)

            Do While SQLDR.Read() = True
                ' The flag starts True for each web row, so the tests below judge each news item
                ' on its own.
                KollaDen = True

                ' undersök om nyhet redan är visad
                If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                    ' The web column is Nyhet-ID and the local column is Nyheter-ID. With no
                    ' logged-in user, a local row for this ID stored for any user counts as
                    ' already seen.
                    sammanst = "SELECT * FROM Nyheter WHERE [Nyheter-ID] = " & CLng(SQLDR("Nyhet-ID")) & " AND [Användar-ID] = " & DalrorioMDI.progsetting.CurrentUser.ID & ";"
                Else
                    sammanst = "SELECT * FROM Nyheter WHERE [Nyheter-ID] = " & CLng(SQLDR("Nyhet-ID")) & ";"
                End If

                RStämpla = New ADODB.Recordset
                RStämpla.Open(sammanst, DalrorioMDI.connobj, 2, 3)

                ' Only news with no matching local row goes through the filters; news already seen
                ' is skipped without further checks.
                If RStämpla.EOF Then
                    ' kolla om nyheten ligger inom giltighet
                    If SQLDR("steg") > 0 And DalrorioMDI.progsetting.stegversion < SQLDR("steg") Then
                        KollaDen = False
                    End If
                    ' Flag columns hold -1 for True. A flagged item is kept only when the
                    ' installation has the matching feature setting.
                    If SQLDR("tf") = -1 And DalrorioMDI.progsetting.hartf = False Then
                        KollaDen = False
                    End If
                    If SQLDR("brf") = -1 And DalrorioMDI.progsetting.brf = False Then
                        KollaDen = False
                    End If
                    If SQLDR("webfel") = -1 And DalrorioMDI.progsetting.harwebfelanmälan = False Then
                        KollaDen = False
                    End If
                    If SQLDR("webintresse") = -1 And DalrorioMDI.progsetting.intresseportal = False Then
                        KollaDen = False
                    End If
                    ' Admin-only news is filtered out only when a non-admin user is logged in;
                    ' with no user it passes this test.
                    If SQLDR("admin") = -1 And Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                        If Not DalrorioMDI.progsetting.CurrentUser.admin Then
                            KollaDen = False
                        End If
                    End If

                    If KollaDen = True Then
                        ' lägg till i tabell så tas inte nyheten med nästa gång också
                        Dim nuID As Long = 0
                        ' The stored Användar-ID is 0 when no user is logged in.
                        If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                            nuID = DalrorioMDI.progsetting.CurrentUser.ID
                        End If

                        ' The whole local table is opened only so that a new row can be appended
                        ' with AddNew.
                        sammanst = "SELECT * FROM Nyheter;"
                        RSnyheter = New ADODB.Recordset
                        RSnyheter.Open(sammanst, DalrorioMDI.connobj, 2, 3)

                        RSnyheter.AddNew()
                        RSnyheter("Nyheter-ID").Value = SQLDR("Nyhet-ID")
                        RSnyheter("Användar-ID").Value = nuID
                        RSnyheter("Datum").Value = SQLDR("Datum")
                        RSnyheter("Rubrik").Value = SQLDR("Rubrik")
                        RSnyheter("Text").Value = SQLDR("Text")
                        RSnyheter("url").Value = SQLDR("url")
                        ' Läst = 0 stores the item as unread.
                        RSnyheter("Läst").Value = 0
                        RSnyheter.Update()
                        RSnyheter.Close()
                        RSnyheter = Nothing
                    End If
                End If

                RStämpla.Close()
                RStämpla = Nothing
            Loop
            ' The Catch below is empty, so any error ends the scan silently. Rows added before the
            ' error stay in the local table.
            SQLDR.Close()
            SQLDR.Dispose()

        Catch ex As Exception
        End Try
    End Sub

End Class
