' Lets the operator add, update and remove portal users for one property owner, keeping three
' places in step: the portalkund objects saved through DalrorioMDI.connobj, the in-memory list
' DalrorioMDI.Database_Portalkunder, and the Portal_Användare table reached through testconn. The
' caller must set currpk and an open testconn before the buttons are used, since both are
' dereferenced without checks. The TextChanged handlers rerun Kolla to gate Button3. Selecting a
' list row loads that user into the inputs and hands it to Button3 and Button4 through their Tag.
' After every save or delete the list is rebuilt from Database_Portalkunder, filtered on the
' current owner's ID, and portal rows are matched on user name, owner ID and the configured portal
' customer number.
Imports System.Data.SqlClient

Public Class frmAddForvKund

    ''' <summary>
    ''' Supplies the owner (fastighetsägare) for new users and the owner ID that filters the list;
    ''' no other field of it is read here.
    ''' </summary>
    Public currpk As cl_skapa.portalkund
    ''' <summary>
    ''' Connection for every Portal_Användare statement; the form never opens or closes it, so it
    ''' must already be open or each helper call fails and returns Nothing or False.
    ''' </summary>
    Public testconn As SqlConnection
    ''' <summary>
    ''' Reader shared by both save paths in Button3_Click; it is closed before the next command runs
    ''' on testconn because by default a connection with an open reader does not accept another
    ''' command.
    ''' </summary>
    Private dr As SqlDataReader = Nothing

    ''' <summary>
    ''' Gates Button3: the catalogue box and first name must be non-empty, and user name and
    ''' password must each be at least six characters after trimming, so "abc12" (five) fails while
    ''' "abc123" passes; the surname box is not checked.
    ''' </summary>
    Function Kolla() As Boolean

        If TextBox1.Text.Trim = "" Then
            Kolla = False
            Exit Function
        End If

        If TextBox2.Text.Trim = "" Then
            Kolla = False
            Exit Function
        End If

        If TextBox2.Text.Trim.Length < 6 Then
            Kolla = False
            Exit Function
        End If

        If TextBox3.Text.Trim = "" Then
            Kolla = False
            Exit Function
        End If

        If TextBox3.Text.Trim.Length < 6 Then
            Kolla = False
            Exit Function
        End If

        If TextBox6.Text.Trim = "" Then
            Kolla = False
            Exit Function
        End If

        Kolla = True


    End Function

    ''' <summary>
    ''' Gates Button1, true only when the catalogue box has text and the list holds at least one
    ''' user.
    ''' </summary>
    Function Kolla1() As Boolean

        If TextBox1.Text.Trim = "" Then
            Kolla1 = False
            Exit Function
        End If

        If ListView1.Items.Count = 0 Then
            Kolla1 = False
            Exit Function
        End If

        Kolla1 = True


    End Function

    ''' <summary>
    ''' Each of the four watched boxes reruns the full check, so Button3 reflects all four fields
    ''' after every edit.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

        Button3.Enabled = Kolla()

    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

        Button3.Enabled = Kolla()

    End Sub


    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        Button3.Enabled = Kolla()
    End Sub

    Private Sub TextBox6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged
        Button3.Enabled = Kolla()

    End Sub

    ''' <summary>
    ''' Saves the entered user: if any user in Database_Portalkunder, for any owner, already has
    ''' this user name, it asks and updates that user; otherwise it creates a new one. Either way it
    ''' mirrors the change into Portal_Användare and rebuilds the list.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim myuser As New cl_skapa.portalkund
        Dim upd As Boolean = False
        Dim sqlstr As String = ""
        Dim tmp As DialogResult = DialogResult.Yes

        ' Drops the references to any selected user and disables delete, since the list is rebuilt
        ' below and the old selection no longer applies.
        Button2.Tag = Nothing
        Button4.Tag = Nothing
        Button4.Enabled = False
        myuser.username = TextBox2.Text.Trim
        myuser.password = TextBox3.Text.Trim
        myuser.förnamn = TextBox6.Text.Trim
        myuser.efternamn = TextBox5.Text.Trim
        myuser.katalog = TextBox1.Text.Trim
        myuser.tabortdokument = CheckBox1.Checked
        myuser.tabortnyhet = CheckBox2.Checked
        myuser.attestera = CheckBox3.Checked
        ' Id 0 and upplagd False are set for a user not yet stored; the owner comes from currpk,
        ' and upplagdnär records the current local date and time as text.
        myuser.id = 0
        myuser.fastighetsägare = currpk.fastighetsägare
        myuser.upplagd = False
        myuser.upplagdnär = Now.ToShortDateString & " " & Now.ToShortTimeString

        For Each pk As cl_skapa.portalkund In DalrorioMDI.Database_Portalkunder

            ' Matching is on the trimmed user name alone, across all owners.
            If pk.username = myuser.username Then
                If MsgBox("Det finns redan en användare med detta användarnamn, skall användarens information uppdateras?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Uppdatera") = MsgBoxResult.Yes Then
                    ' Catalogue and owner are not copied, so the existing user keeps its own owner
                    ' even when that owner differs from currpk's.
                    pk.username = myuser.username
                    pk.password = myuser.password
                    pk.förnamn = myuser.förnamn
                    pk.efternamn = myuser.efternamn
                    pk.tabortdokument = myuser.tabortdokument
                    pk.tabortnyhet = myuser.tabortnyhet
                    pk.attestera = myuser.attestera
                    pk.Save(DalrorioMDI.connobj)
                    sqlstr = "SELECT * FROM Portal_Användare WHERE [UserID] = @UserID AND KundID = @KundID AND Användarnamn = @Anvandarnamn;"
                    ' Probes the portal for the row, keyed by the existing user's owner ID; only
                    ' an existing row is updated, and when none is found nothing is inserted on
                    ' this path.
                    dr = ÖppnaSQLTabell(testconn, sqlstr, New SqlParameter("@UserID", pk.fastighetsägare.ID), New SqlParameter("@KundID", DalrorioMDI.progsetting.portalkundnummer), New SqlParameter("@Anvandarnamn", pk.username))
                    Dim finns As Boolean = dr IsNot Nothing AndAlso dr.HasRows
                    If dr IsNot Nothing Then dr.Close()
                    ' The message appears when the probe itself failed (dr is Nothing) or the row
                    ' exists and the UPDATE threw; CInt turns True into -1 and False into 0.
                    If dr Is Nothing OrElse (finns AndAlso Not UtförSQLUttryck("UPDATE Portal_Användare SET [Lösenord] = @Losenord, [Förnamn] = @Fornamn, [Efternamn] = @Efternamn" & _
                                        ", [tabortfiler] = @tabortfiler, [kanattestera] = @kanattestera" & _
                                        ", [tabortnyheter] = @tabortnyheter WHERE (Användarnamn = @Anvandarnamn" & _
                                        " AND UserID = @UserID AND KundID = @KundID)", testconn, _
                                        New SqlParameter("@Losenord", pk.password), New SqlParameter("@Fornamn", pk.förnamn), New SqlParameter("@Efternamn", pk.efternamn), _
                                        New SqlParameter("@tabortfiler", CInt(pk.tabortdokument)), New SqlParameter("@kanattestera", CInt(pk.attestera)), _
                                        New SqlParameter("@tabortnyheter", CInt(pk.tabortnyhet)), New SqlParameter("@Anvandarnamn", pk.username), _
                                        New SqlParameter("@UserID", pk.fastighetsägare.ID), New SqlParameter("@KundID", DalrorioMDI.progsetting.portalkundnummer))) Then
                        MsgBox("Fel uppstod när användaren skulle uppdateras på Er portal.", MsgBoxStyle.Critical, "Fel")
                    End If
                    If dr IsNot Nothing Then dr.Dispose()
                End If
                ' upd is set even when the operator answers No, so a No leaves both stores
                ' unchanged and also skips the create path below.
                upd = True
                Exit For
            End If
        Next

        If Not upd Then

            ' The new user is saved locally and added to the shared list before the portal is
            ' touched, so a portal failure still leaves it in the list.
            myuser.Save(DalrorioMDI.connobj)
            DalrorioMDI.Database_Portalkunder.Add(myuser)
            sqlstr = "SELECT * FROM Portal_Användare WHERE [UserID] = @UserID AND KundID = @KundID AND Användarnamn = @Anvandarnamn;"
            dr = ÖppnaSQLTabell(testconn, sqlstr, New SqlParameter("@UserID", myuser.fastighetsägare.ID), New SqlParameter("@KundID", DalrorioMDI.progsetting.portalkundnummer), New SqlParameter("@Anvandarnamn", myuser.username))
            Dim finnsRad As Boolean = dr IsNot Nothing AndAlso dr.HasRows
            If dr IsNot Nothing Then dr.Close()
            ' Three outcomes: a failed probe reports an error, no matching row inserts one with
            ' Namn from the owner and today's date, and an existing row is updated in place.
            If dr Is Nothing Then
                MsgBox("Fel uppstod när användaren skulle sparas på Er portal.", MsgBoxStyle.Critical, "Fel")
            ElseIf Not finnsRad Then
                If Not UtförSQLUttryck("INSERT INTO Portal_Användare (UserID, KundID, Användarnamn, Lösenord, Namn, Förnamn, Efternamn, Upplagd, tabortfiler, tabortnyheter, kanattestera) VALUES (@UserID, @KundID, " & _
                                  "@Anvandarnamn, @Losenord, @Namn, @Fornamn, @Efternamn, @Upplagd, @tabortfiler, @tabortnyheter, @kanattestera)", testconn, _
                                  New SqlParameter("@UserID", myuser.fastighetsägare.ID), New SqlParameter("@KundID", DalrorioMDI.progsetting.portalkundnummer), _
                                  New SqlParameter("@Anvandarnamn", myuser.username), New SqlParameter("@Losenord", myuser.password), New SqlParameter("@Namn", myuser.fastighetsägare.Namn), _
                                  New SqlParameter("@Fornamn", myuser.förnamn), New SqlParameter("@Efternamn", myuser.efternamn), New SqlParameter("@Upplagd", Now.ToShortDateString), _
                                  New SqlParameter("@tabortfiler", CInt(myuser.tabortdokument)), New SqlParameter("@tabortnyheter", CInt(myuser.tabortnyhet)), New SqlParameter("@kanattestera", CInt(myuser.attestera))) Then
                    MsgBox("Fel uppstod när användaren skulle sparas på Er portal.", MsgBoxStyle.Critical, "Fel")
                End If
            Else
                If Not UtförSQLUttryck("UPDATE Portal_Användare SET [Lösenord] = @Losenord, [Namn] = @Namn, [Förnamn] = @Fornamn, [Efternamn] = @Efternamn, [tabortfiler] = @tabortfiler, [tabortnyheter] = @tabortnyheter, [kanattestera] = @kanattestera WHERE (Användarnamn = @Anvandarnamn AND UserID = @UserID AND KundID = @KundID)", testconn, _
                                New SqlParameter("@Losenord", myuser.password), New SqlParameter("@Namn", myuser.fastighetsägare.Namn), _
                                New SqlParameter("@Fornamn", myuser.förnamn), New SqlParameter("@Efternamn", myuser.efternamn), New SqlParameter("@kanattestera", CInt(myuser.attestera)), _
                                New SqlParameter("@tabortfiler", CInt(myuser.tabortdokument)), New SqlParameter("@tabortnyheter", CInt(myuser.tabortnyhet)), _
                                New SqlParameter("@Anvandarnamn", myuser.username), New SqlParameter("@UserID", myuser.fastighetsägare.ID), New SqlParameter("@KundID", DalrorioMDI.progsetting.portalkundnummer)) Then
                    MsgBox("Fel uppstod när användaren skulle uppdateras på Er portal.", MsgBoxStyle.Critical, "Fel")
                End If
            End If
            If dr IsNot Nothing Then dr.Close()
            If dr IsNot Nothing Then dr.Dispose()
            ' The catalogue box is kept so more users can be added to the same catalogue; clearing
            ' the others fires TextChanged, which turns Button3 off again through Kolla.
            TextBox2.Text = ""
            TextBox3.Text = ""
            TextBox6.Text = ""
            TextBox5.Text = ""
            CheckBox1.Checked = False
            CheckBox2.Checked = False
            CheckBox3.Checked = False
        End If

        ' Rebuilds the list from the shared collection for currpk's owner only; columns are user
        ' name, password, first name, surname and Ja/Nej for the three permissions, and each
        ' item's Tag keeps its portalkund for the selection handler.
        ListView1.Items.Clear()
        For Each tmppk As cl_skapa.portalkund In DalrorioMDI.Database_Portalkunder
            If tmppk.fastighetsägare.ID = currpk.fastighetsägare.ID Then
                Dim litm As ListViewItem
                litm = ListView1.Items.Add(tmppk.username)
                litm.SubItems.Add(tmppk.password)
                litm.SubItems.Add(tmppk.förnamn)
                litm.SubItems.Add(tmppk.efternamn)
                If tmppk.tabortdokument Then
                    litm.SubItems.Add("Ja")
                Else
                    litm.SubItems.Add("Nej")
                End If

                If tmppk.tabortnyhet Then
                    litm.SubItems.Add("Ja")
                Else
                    litm.SubItems.Add("Nej")
                End If
                If tmppk.attestera Then
                    litm.SubItems.Add("Ja")
                Else
                    litm.SubItems.Add("Nej")
                End If
                litm.Tag = tmppk
            End If
        Next
        ' Rechecks Button1 now that the list may have gone from empty to filled.
        Button1.Enabled = Kolla1()
    End Sub

    ''' <summary>
    ''' Runs a query with no parameters and returns the open reader, or Nothing if building or
    ''' running the command throws; the caller owns the reader and must close it.
    ''' </summary>
    Public Shared Function ÖppnaSQLTabell(ByVal conn As SqlConnection, ByVal fråga As String) As SqlDataReader

        Dim tmp As SqlCommand, dr As SqlDataReader = Nothing

        Try
            tmp = New SqlCommand(fråga, conn)
            dr = tmp.ExecuteReader()
        Catch ex As Exception
            dr = Nothing
        End Try
        Return dr
    End Function

    ''' <summary>
    ''' Same as the overload above but binds the given parameters first; both portal probes use it.
    ''' </summary>
    Private Shared Function ÖppnaSQLTabell(ByVal conn As SqlConnection, ByVal fråga As String, ByVal ParamArray parametrar() As SqlParameter) As SqlDataReader

        Dim tmp As SqlCommand, dr As SqlDataReader = Nothing

        Try
            tmp = New SqlCommand(fråga, conn)
            For Each p As SqlParameter In parametrar
                ' A parameter whose Value is Nothing is given an empty string, so every
                ' placeholder is bound to a value.
                If p.Value Is Nothing Then p.Value = String.Empty
                tmp.Parameters.Add(p)
            Next
            dr = tmp.ExecuteReader()
        Catch ex As Exception
            dr = Nothing
        End Try
        Return dr
    End Function

    ''' <summary>
    ''' Runs a statement and returns False if anything throws, True otherwise; the affected row
    ''' count is not checked, so an UPDATE or DELETE matching no row still returns True.
    ''' </summary>
    Private Function UtförSQLUttryck(ByVal uttryck As String, ByVal conn As SqlConnection, ByVal ParamArray parametrar() As SqlParameter) As Boolean
        Dim tmp As New SqlCommand(uttryck, conn)

        Try
            For Each p As SqlParameter In parametrar
                If p.Value Is Nothing Then p.Value = String.Empty
                tmp.Parameters.Add(p)
            Next
            tmp.ExecuteNonQuery()
        Catch ex As Exception
            Return False
        End Try
        tmp = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Loads the selected user into the inputs and stores it in the Tag of Button3 and Button4.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Button4.Tag = Nothing
        Button3.Tag = Nothing
        Dim pk As cl_skapa.portalkund
        ' SelectedItems(0) throws when the event fires with nothing selected; this turns that into
        ' Nothing, so the inputs are just cleared and both buttons stay disabled.
        Try
            pk = ListView1.SelectedItems(0).Tag
        Catch ex As Exception
            pk = Nothing
        End Try
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox6.Text = ""
        TextBox5.Text = ""
        CheckBox1.Checked = False
        CheckBox2.Checked = False
        CheckBox3.Checked = False
        Button4.Enabled = False
        Button3.Enabled = False
        If Not pk Is Nothing Then
            Button4.Enabled = True
            ' The text assignments below fire TextChanged, so when a text actually changes Button3
            ' ends up as Kolla decides rather than as set here.
            Button3.Enabled = True
            Button3.Tag = pk
            Button4.Tag = pk
            TextBox2.Text = pk.username
            TextBox3.Text = pk.password
            TextBox6.Text = pk.förnamn
            TextBox5.Text = pk.efternamn
            CheckBox1.Checked = pk.tabortdokument
            CheckBox2.Checked = pk.tabortnyhet
            CheckBox3.Checked = pk.attestera
        End If
    End Sub

    ''' <summary>
    ''' Deletes the user held in Button4.Tag locally and from Portal_Användare by user name, owner
    ''' ID and portal customer number, then rebuilds the list; a portal failure is reported but the
    ''' local deletion is kept.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim pk As cl_skapa.portalkund
        Dim itm As ListViewItem
        pk = Button4.Tag
        If Not pk Is Nothing Then
            pk.Delete(DalrorioMDI.connobj)
            If Not UtförSQLUttryck("DELETE Portal_Användare WHERE (Användarnamn = @Anvandarnamn AND UserID = @UserID AND KundID = @KundID)", testconn, _
                            New SqlParameter("@Anvandarnamn", pk.username), _
                            New SqlParameter("@UserID", pk.fastighetsägare.ID), New SqlParameter("@KundID", DalrorioMDI.progsetting.portalkundnummer)) Then
                MsgBox("Fel uppstod när användaren skulle tas bort från Er portal.", MsgBoxStyle.Critical, "Fel")
            End If
            ' The list is rebuilt from Database_Portalkunder as in Button3_Click, so it reflects
            ' whatever pk.Delete left in that collection.
            ListView1.Items.Clear()
            For Each tmppk As cl_skapa.portalkund In DalrorioMDI.Database_Portalkunder
                If tmppk.fastighetsägare.ID = currpk.fastighetsägare.ID Then
                    itm = ListView1.Items.Add(tmppk.username)
                    itm.SubItems.Add(tmppk.password)
                    itm.SubItems.Add(tmppk.förnamn)
                    itm.SubItems.Add(tmppk.efternamn)
                    If tmppk.tabortdokument Then
                        itm.SubItems.Add("Ja")
                    Else
                        itm.SubItems.Add("Nej")
                    End If
                    If tmppk.tabortnyhet Then
                        itm.SubItems.Add("Ja")
                    Else
                        itm.SubItems.Add("Nej")
                    End If
                    If tmppk.attestera Then
                        itm.SubItems.Add("Ja")
                    Else
                        itm.SubItems.Add("Nej")
                    End If
                    itm.Tag = tmppk
                End If
            Next
            ' When the owner has no users left, the form reports it and closes itself.
            If ListView1.Items.Count = 0 Then
                MsgBox("Alla användare är nu borttagna.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Ta bort")
                Me.Close()
            End If
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

    End Sub

    Private Sub frmAddForvKund_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub


End Class
