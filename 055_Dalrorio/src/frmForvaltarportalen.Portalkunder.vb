' Manages a property manager's portal customers from one form: listing links, adding, editing,
' uploading and removing portal users, and testing the connection to the portal. Users are kept in
' Database_Portalkunder and saved locally through connobj. The portal side is reached through the
' shared SqlConnection testconn and through FTP folders under /Portal/<customer folder>/<user
' folder>/. testconn is opened by whichever handler needs it first and is then reused, until
' Button8_Click closes it and sets it to Nothing so the next caller reopens it. Queries bind their
' values by position as @p0, @p1 and so on, and Visa redraws the tree after each change.
Imports DevComponents.AdvTree
Imports DevComponents.DotNetBar
Imports ADODB
Imports cl_skapa

Partial Public Class frmForvaltarportalen
    Inherits System.Windows.Forms.Form

    Friend WithEvents Panel1 As Panel
    Friend WithEvents Button1 As Button
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Button2 As Button
    Friend WithEvents Button5 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents panel_kundinfo As Panel
    Friend WithEvents panel_addkund As Panel
    Friend WithEvents Button8 As Button
    Friend WithEvents Button7 As Button
    Friend WithEvents Button9 As Button
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Button10 As Button
    Friend WithEvents Button11 As Button
    Friend WithEvents Button12 As Button
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents panel_addnews As Panel
    Friend WithEvents Button14 As Button
    Friend WithEvents Del_Nyhet As Button
    Friend WithEvents Change_Nyhet As Button
    Friend WithEvents Add_Nyhet As Button
    Friend WithEvents ListView2 As ListView
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents AdvTree1 As DevComponents.AdvTree.AdvTree
    Friend WithEvents Panel_texter As Panel
    Friend WithEvents TextBox4 As TextBox
    Friend WithEvents Button6 As Button
    Friend WithEvents TextBox6 As TextBox
    Friend WithEvents Button13 As Button

    ''' <summary>
    ''' Fills ListView3 with the portal's links for this customer number, newest upload first, with
    ''' the columns name, path, recipient and uploaded. The row ID goes into Tag.
    ''' </summary>
    Public Sub Visalänkar()
        Dim fråga As String = ""
        Dim rs As ADODB.Recordset = Nothing
        ' Clearing first means a failed connection or query leaves an empty list rather than stale
        ' rows.
        ListView3.Items.Clear()

        Cursor = Cursors.WaitCursor
        Try
            ' testconn is opened only when it is Nothing, so a connection left open by an earlier
            ' handler is reused as it is.
            If testconn Is Nothing Then
                testconn = New SqlClient.SqlConnection
                testconn.ConnectionString = "server=" & Portalvärd() & ";PersistSecurityInfo=True;MultipleActiveResultSets=True;uid=portaluser;pwd=<password>;database=portaldb"
                testconn.Open()
            End If
        Catch ex As Exception
            Cursor = Cursors.Default
            MsgBox("Kommunikationen fungerade inte.", 64, "Fel")
            Exit Sub
        End Try
        Try
            fråga = "SELECT * FROM Portal_Filer WHERE [KundID] = @p0 AND Typ = 'Länk' ORDER BY Uppladdad DESC;"
            ' If the query fails, ÖppnaSQLTabellParam returns Nothing, dr.Read then throws, and
            ' the outer Catch shows the error message.
            dr = ÖppnaSQLTabellParam(testconn, fråga, progsetting.portalkundnummer)
            Dim tmp As ListViewItem
            While dr.Read
                tmp = ListView3.Items.Add(dr.Item("Filnamn"))
                tmp.Tag = dr.Item("ID")
                tmp.SubItems.Add(dr.Item("sökväg"))
                ' DBNull is tested before the comparison with 0, so the comparison only sees a
                ' real value. Both DBNull and 0 mean the link is for everyone ("Alla").
                If dr.Item("UserID") Is System.DBNull.Value Then
                    tmp.SubItems.Add("Alla")
                Else
                    If dr.Item("UserID") = 0 Then
                        tmp.SubItems.Add("Alla")
                    Else
                        ' An owner ID missing from Database_ägarecoll leaves the recipient column
                        ' empty instead of stopping the whole list.
                        Try
                            tmp.SubItems.Add(Database_ägarecoll.GetObjektFromID(dr.Item("UserID")).Namn)
                        Catch exn As Exception
                            tmp.SubItems.Add("")
                        End Try
                    End If
                End If
                tmp.SubItems.Add(dr.Item("Uppladdad"))
            End While
            dr.Close()
            dr.Dispose()


            Cursor = Cursors.Default
        Catch ex As Exception
            Cursor = Cursors.Default
            MsgBox("Det gick inte att visa länkarna på portalen." & nl & ex.Message & nl & nl & "Försök igen senare.", 64, "Fel")
        End Try
    End Sub

    ''' <summary>
    ''' Applies the colour scheme from progsetting (col2 for panels and the close button, col1 for
    ''' the other buttons) and loads the stored portal settings into the text boxes.
    ''' </summary>
    Private Sub frmForvaltarportalen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        panel_addkund.BackColor = progsetting.col2
        panel_kundinfo.BackColor = progsetting.col2
        panel_addnews.BackColor = progsetting.col2

        Panel_rapporter.BackColor = progsetting.col2
        Panel_texter.BackColor = progsetting.col2
        Panel_Add.BackColor = progsetting.col2

        Panel_addlink.BackColor = progsetting.col2

        Panel1.BackColor = progsetting.col1
        Panel2.BackColor = progsetting.col2
        Button1.BackColor = progsetting.col2

        Button2.BackColor = progsetting.col1
        Button3.BackColor = progsetting.col1
        Button4.BackColor = progsetting.col1
        Button5.BackColor = progsetting.col1
        Button7.BackColor = progsetting.col1
        Button8.BackColor = progsetting.col1
        Button9.BackColor = progsetting.col1
        Button10.BackColor = progsetting.col1
        Button11.BackColor = progsetting.col1
        Button12.BackColor = progsetting.col1
        Button13.BackColor = progsetting.col1
        Button14.BackColor = progsetting.col1
        Button15.BackColor = progsetting.col1
        Button16.BackColor = progsetting.col1
        Button17.BackColor = progsetting.col1
        Button18.BackColor = progsetting.col1
        Button19.BackColor = progsetting.col1
        Button20.BackColor = progsetting.col1
        Button21.BackColor = progsetting.col1
        Button22.BackColor = progsetting.col1
        Button23.BackColor = progsetting.col1
        Button24.BackColor = progsetting.col1

        ' Setting TextBox1 and TextBox2 fires TextBox1_TextChanged, which enables Button9 once
        ' both hold text.
        TextBox1.Text = progsetting.portalkundnummer
        TextBox2.Text = progsetting.portalkundkatalog
        TextBox3.Text = progsetting.portallösenord
        TextBox8.Text = progsetting.portalförvaltar_namn
        TextBox7.Text = progsetting.portalförvaltar_epost
    End Sub

    ''' <summary>
    ''' Lays controls out from the form size. For example, a width of 1000 puts Button7, Button8,
    ''' Button12 and Button17 at Left 903 and makes TabControl1 885 wide, and a Button1 of width 100
    ''' is centred at 450.
    ''' </summary>
    Private Sub frmForvaltarportalen_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Any exception stops the layout partway, and the positions not yet set keep their old
        ' values.
        Try
            Button1.Left = Me.Width / 2 - Button1.Width / 2
            Button7.Left = Me.Width - 83 - 14
            Button8.Left = Me.Width - 83 - 14
            Button12.Left = Me.Width - 83 - 14
            Button17.Left = Me.Width - 83 - 14
            ' TabControl1 depends on Button17.Left, so Button17 must be placed before this line.
            TabControl1.Width = Button17.Left - 18
            Button16.Left = TabControl1.Left + TabControl1.Width - Button16.Width
            Button6.Top = Me.Height - 100 - Panel1.Height
            Button10.Top = Me.Height - 100 - Panel1.Height
            Button11.Top = Me.Height - 100 - Panel1.Height
            Button14.Top = Me.Height - 100 - Panel1.Height
            Button15.Top = Me.Height - 100 - Panel1.Height
            Button16.Top = Me.Height - 100 - Panel1.Height
            ' The list heights depend on Button6.Top, which is set just above. For example, a
            ' height of 700 with a Panel1 of 50 puts Button6 at 550.
            ListView1.Height = Button6.Top - ListView1.Top - 8
            ListView2.Height = Button6.Top - ListView2.Top - 8
            AdvTree1.Height = Button6.Top - AdvTree1.Top - 8
            AdvTree1.Width = Button7.Left - 6 - 15
            ComboBox1.Width = Button7.Left - 6 - 15
            ListView1.Width = Button7.Left - 6 - 15
            ' ListView2.Width is set again at the end of this method, and that last value, based
            ' on Del_Nyhet, is the one that stays.
            ListView2.Width = Button17.Left - 6 - 15

            ' This overwrites the earlier Button16.Left, so Button16 ends up right-aligned with
            ' ListView1 rather than with TabControl1.
            Button16.Left = ListView1.Left + ListView1.Width - Button16.Width
            TextBox6.Width = Me.Width - 42
            TextBox4.Width = Me.Width - 42

            ' All three news buttons take their Left from Add_Nyhet.Width, so they line up in one
            ' column.
            Add_Nyhet.Left = Me.Width - Add_Nyhet.Width - 29
            Change_Nyhet.Left = Me.Width - Add_Nyhet.Width - 29
            Del_Nyhet.Left = Me.Width - Add_Nyhet.Width - 29
            ListView2.Width = Del_Nyhet.Left - 29 - 15
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs a statement with positional parameters. It returns False on any exception from binding
    ''' or execution and True otherwise, so callers learn only whether the statement failed, not
    ''' why.
    ''' </summary>
    Private Function UtförSQLUttryck(uttryck As String, conn As SqlClient.SqlConnection, ParamArray värden() As Object) As Boolean
        Dim comm As New SqlClient.SqlCommand(uttryck, conn)
        Try
            LäggTillParametrar(comm, värden)
            comm.ExecuteNonQuery()
        Catch ex As Exception
            Return False
        End Try
        comm = Nothing
        Return True
    End Function

    Private Shared Sub LäggTillParametrar(comm As SqlClient.SqlCommand, värden() As Object)
        ' A Nothing array adds no parameters, so the statement runs with none.
        If värden Is Nothing Then Exit Sub
        For i As Integer = 0 To värden.Length - 1
            If värden(i) Is Nothing Then
                comm.Parameters.AddWithValue("@p" & i, "")
            Else
                comm.Parameters.AddWithValue("@p" & i, värden(i))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Creates a new portal user for the owner of the currently selected user. The entered folder
    ''' must not already be used by any existing user.
    ''' </summary>
    Private Sub Button99_Click(sender As Object, e As EventArgs)
        Dim frm As New frmAddForvKund
        frm.BackColor = progsetting.col2

        frm.Button1.BackColor = progsetting.col1
        frm.Button2.BackColor = progsetting.col1
        frm.Text = "Lägg till portalkund"

        frm.Button1.BackColor = progsetting.col1
        frm.Button2.BackColor = progsetting.col1
        Dim pk As portalkund
        ' The folder is trimmed and uppercased both for this comparison and for storage, so an
        ' entry of "abc " clashes with a stored "ABC".
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            For Each pk In Database_Portalkunder
                If pk.katalog = frm.TextBox1.Text.Trim.ToUpper Then
                    MsgBox("Ni har angivit samma katalog som för en annan fastighetsägare." & nl & _
                           "Katalogen måste vara unik för resp. fastighetsägare." & nl & nl & _
                           "Var vänlig och välj annant katalognamn och försök igen.", 48, "Fel katalognamn")
                    frm = Nothing
                    Exit Sub
                End If
            Next
            ' The owner comes from currpk, so a user must already be selected in the tree.
            pk = New portalkund
            pk.fastighetsägare = currpk.fastighetsägare
            pk.namn = pk.fastighetsägare.Namn
            pk.katalog = frm.TextBox1.Text.Trim.ToUpper
            pk.username = frm.TextBox2.Text.Trim
            pk.password = frm.TextBox3.Text.Trim
            pk.upplagd = False
            pk.upplagdnär = ""
            pk.skapadnär = Now.ToString
            pk.skapadav = progsetting.CurrentUser
            ' The user is saved locally and added to the list before Visa, so the redrawn tree
            ' already shows it.
            pk.Save(connobj)
            Database_Portalkunder.Add(pk)
            Visa()

            ' 36 is Yes/No with a question icon. Choosing No leaves the user with upplagd False,
            ' and Button12 can upload it later.
            If MsgBox("Skall fastighetsägaren läggas upp på portalen?" & nl & "Annars gör Ni det via knappen 'Ladda upp'.", 36, "Uppdatera portal") = MsgBoxResult.Yes Then
                Laddaupp(pk)
            End If
        End If
        frm = Nothing
    End Sub

    ''' <summary>Ladda upp: the owner of the portal user chosen in the tree onto the portal, as Lägg till (Button99_Click) offers to.</summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        ' currpk is Nothing when no user is selected. An id of 0 or less is not treated as a saved
        ' user.
        If currpk IsNot Nothing AndAlso currpk.id > 0 Then Laddaupp(currpk)
    End Sub

    ''' <summary>The user's folder on the portal's FTP server, its owner's PropertyOwner row (and Folders row when new); the user is marked uploaded.</summary>
    Private Sub Laddaupp(pk As portalkund)
        ' Becomes True only when this call inserts the PropertyOwner row, and only then is a
        ' Folders row considered.
        Dim firstused As Boolean = False
                Dim fråga As String = ""
                Dim rs As ADODB.Recordset = Nothing
                Try
                    ' The FTP folder is the customer folder followed by the user's own folder, and
                    ' it is created only when it does not already exist.
                    If DoesDirectoryExist("ftp://" & Portalftp() & "/Portal/" & progsetting.portalkundkatalog & "/" & pk.katalog & "/") = False Then
                        If FtpFolderCreate("ftp://" & Portalftp() & "/Portal/" & progsetting.portalkundkatalog & "/" & pk.katalog & "/") = False Then
                            MsgBox("Kunde inte skapa katalogen på ftp´n.", 16, "Fel")
                            Exit Sub
                        End If
                    End If
                Catch ex As Exception
                    Cursor = Cursors.Default
                    MsgBox("Er portalkatalog saknas.", 48, "Fel")
                End Try
                Cursor = Cursors.WaitCursor
                Try
                    If testconn Is Nothing Then
                        testconn = New SqlClient.SqlConnection
                        testconn.ConnectionString = "server=" & Portalvärd() & ";PersistSecurityInfo=True;MultipleActiveResultSets=True;uid=portaluser;pwd=<password>;database=portaldb"
                        testconn.Open()
                    End If
                Catch ex As Exception
                    Cursor = Cursors.Default
                    MsgBox("Kommunikationen fungerade inte.", 64, "Fel")
                    Exit Sub
                End Try
                Try
                    ' A PropertyOwner row is identified by the owner ID together with this
                    ' customer number as AdministratorID.
                    fråga = "SELECT * FROM PropertyOwner WHERE [PropertyOwnerID] = @p0 AND AdministratorID = @p1;"
                    dr = ÖppnaSQLTabellParam(testconn, fråga, pk.fastighetsägare.ID, progsetting.portalkundnummer)
                    If dr.HasRows = False Then
                        ' ForeName and SureName are inserted as empty strings. The login name,
                        ' password and owner name come from pk and its owner.
                        If UtförSQLUttryck("INSERT INTO PropertyOwner (PropertyOwnerID, AdministratorID, LoginName, Password, ForeName, SureName, PropertyOwnerName) VALUES (@p0, @p1, @p2, @p3, '', '', @p4)", testconn, pk.fastighetsägare.ID, progsetting.portalkundnummer, pk.username, pk.password, pk.fastighetsägare.Namn) = False Then
                            MsgBox("Fel uppstod när fastighetsägaren skulle sparas på Er portal.", 16, "Fel")
                        Else
                            firstused = True
                        End If
                    Else
                        ' For an existing row, login name, password and owner name are each
                        ' written in a separate UPDATE with the same key.
                        If UtförSQLUttryck("UPDATE PropertyOwner SET [LoginName] = @p0 WHERE (PropertyOwnerID = @p1 AND AdministratorID = @p2)", testconn, pk.username, pk.fastighetsägare.ID, progsetting.portalkundnummer) = False Then

                        End If
                        If UtförSQLUttryck("UPDATE PropertyOwner SET [Password] = @p0 WHERE (PropertyOwnerID = @p1 AND AdministratorID = @p2)", testconn, pk.password, pk.fastighetsägare.ID, progsetting.portalkundnummer) = False Then

                        End If
                        If UtförSQLUttryck("UPDATE PropertyOwner SET [PropertyOwnerName] = @p0 WHERE (PropertyOwnerID = @p1 AND AdministratorID = @p2)", testconn, pk.fastighetsägare.Namn, pk.fastighetsägare.ID, progsetting.portalkundnummer) = False Then

                        End If
                    End If
                    ' The reader from the PropertyOwner query must be closed here, because dr is
                    ' reused for the Folders queries below.
                    dr.Close()
                    dr.Dispose()

                    If firstused = True Then
                        ' The new FolderID is the highest existing one plus 1. If the top row
                        ' holds 41, fid becomes 42, and an empty table gives 1.
                        Dim fid As Long = 1
                        fråga = "SELECT * FROM Folders ORDER BY FolderID DESC;"
                        dr = ÖppnaSQLTabell(testconn, fråga)
                        If dr.HasRows Then
                            dr.Read()
                            fid = dr.Item("FolderID") + 1
                        End If
                        dr.Close()
                        dr.Dispose()

                        fråga = "SELECT * FROM Folders WHERE [PropertyOwnerID] = @p0;"
                        dr = ÖppnaSQLTabellParam(testconn, fråga, pk.fastighetsägare.ID)
                        ' The Folders row is inserted only when this owner has none, so a repeated
                        ' upload does not add a second folder.
                        If dr.HasRows = False Then
                            If UtförSQLUttryck("INSERT INTO Folders (PropertyOwnerID, FolderID) VALUES (@p0, @p1)", testconn, pk.fastighetsägare.ID, fid) = False Then
                                MsgBox("Fel uppstod när katalogen skulle sparas på Er portal.", 16, "Fel")
                            End If
                        End If
                        dr.Close()
                        dr.Dispose()
                    End If

                    ' The user is then marked as uploaded, with a time stamp, and saved locally.
                    ' Visa then shows the new state.
                    pk.upplagd = True
                    pk.upplagdnär = Now.ToString
                    pk.Save(connobj)
                    Cursor = Cursors.Default
                    MsgBox("Fastighetsägare är uppladdad på portalen.", 64, "Klar")
                    Visa()
                Catch ex As Exception
                    Cursor = Cursors.Default
                    MsgBox("Det gick inte spara fastighetsägaren på portalen." & nl & ex.Message & nl & nl & "Försök igen senare.", 64, "Fel")
                End Try
    End Sub

    ''' <summary>
    ''' Edits the selected user's owner through frmAddForvKund, which gets currpk and the open
    ''' testconn. The dialog lists every user of the same owner.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Dim frm As New frmAddForvKund
        Dim still_new As Boolean = False
        Dim newfolder As Boolean = False
        Dim fråga As String = ""
        Try
            If testconn Is Nothing Then
                testconn = New SqlClient.SqlConnection
                testconn.ConnectionString = "server=" & Portalvärd() & ";PersistSecurityInfo=True;MultipleActiveResultSets=True;uid=portaluser;pwd=<password>;database=portaldb"
                testconn.Open()
            End If
        Catch ex As Exception
            MsgBox("Kommunikationen fungerade inte.", 64, "Fel")
            Exit Sub
        End Try
        ' Reads the names and rights back from the portal before the dialog is filled, so the list
        ' shows the portal's values.
        LäsPortalanvändare()
        If currpk.id > 0 Then
            still_new = True
        End If
        frm.currpk = currpk
        frm.testconn = testconn
        frm.BackColor = progsetting.col2
        frm.Text = "Ange uppgifter för portalkund"
        frm.Button1.BackColor = progsetting.col1
        frm.Button2.BackColor = progsetting.col1

        Dim lvi As ListViewItem
        For Each tmppk As portalkund In Database_Portalkunder
            If tmppk.fastighetsägare.ID = currpk.fastighetsägare.ID Then
                ' Each row holds the user's name, password, first name, last name and three Ja/Nej
                ' rights, with the portalkund object in Tag.
                lvi = frm.ListView1.Items.Add(tmppk.username)
                lvi.SubItems.Add(tmppk.password)
                lvi.SubItems.Add(tmppk.förnamn)
                lvi.SubItems.Add(tmppk.efternamn)
                If tmppk.tabortdokument = True Then
                    lvi.SubItems.Add("Ja")
                Else
                    lvi.SubItems.Add("Nej")
                End If
                If tmppk.tabortnyhet = True Then
                    lvi.SubItems.Add("Ja")
                Else
                    lvi.SubItems.Add("Nej")
                End If
                If tmppk.attestera = True Then
                    lvi.SubItems.Add("Ja")
                Else
                    lvi.SubItems.Add("Nej")
                End If

                lvi.Tag = tmppk
            End If
        Next

        frm.TextBox4.Text = currpk.fastighetsägare.Namn
        frm.TextBox1.Text = currpk.fastighetsägare.ID

        ' The owner ID is shown read-only, because it ties the users to their owner.
        frm.TextBox1.ReadOnly = True
        frm.TextBox2.Text = currpk.username
        frm.TextBox3.Text = currpk.password
        frm.CheckBox1.Checked = currpk.tabortdokument
        frm.CheckBox2.Checked = currpk.tabortnyhet
        frm.CheckBox3.Checked = currpk.attestera
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Cursor = Cursors.WaitCursor
            ' After OK, only the users of this owner are saved locally, but the FTP folder is
            ' checked for every user in Database_Portalkunder.
            For Each tmppk As portalkund In Database_Portalkunder
                ' newfolder is reset on each pass, so the folder check below runs for every user.
                newfolder = False
                If tmppk.fastighetsägare.ID = currpk.fastighetsägare.ID Then
                    tmppk.Save(connobj)
                End If
                If newfolder = False Then
                    Try
                        Cursor = Cursors.WaitCursor
                        Dim exists As Boolean = False
                        If DoesDirectoryExist("ftp://" & Portalftp() & "/Portal/" & progsetting.portalkundkatalog & "/" & tmppk.katalog & "/") = True Then
                            exists = True
                        End If
                        If exists = False Then
                            If FtpFolderCreate("ftp://" & Portalftp() & "/Portal/" & progsetting.portalkundkatalog & "/" & tmppk.katalog & "/") = False Then
                                MsgBox("Kunde inte skapa katalogen på ftp´n.", 16, "Fel")
                                ' A folder that cannot be created ends the whole handler, so the
                                ' users after this one are not checked.
                                Exit Sub
                            End If
                            newfolder = True
                        End If

                    Catch ex As Exception
                        Cursor = Cursors.Default
                        MsgBox("Er portalkatalog saknas.", 48, "Fel")
                    End Try
                End If
            Next
            Visa()
            Cursor = Cursors.Default
        End If
        frm = Nothing
    End Sub

    ''' <summary>
    ''' Removes the selected user locally and from the portal's Portal_Användare. If it was the
    ''' owner's last user, the owner's portal news and files can also be deleted.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        If MsgBox("Vill Ni verkligen ta bort användaren som kund till portalen?", 36, "Ta bort") = MsgBoxResult.Yes Then
            Dim fråga As String = ""
            Dim rs As ADODB.Recordset = Nothing
            Dim stillexists As Boolean = False
            ' Holds the customer number, which these tables use as KundID.
            Dim nyhetkatalog As String = progsetting.portalkundnummer
            Dim dnr As Integer = 0
            Dim nnr As Integer = 0
            Dim fnr As Integer = 0
            Cursor = Cursors.WaitCursor
            Try
                If testconn Is Nothing Then
                    testconn = New SqlClient.SqlConnection
                    testconn.ConnectionString = "server=" & Portalvärd() & ";PersistSecurityInfo=True;MultipleActiveResultSets=True;uid=portaluser;pwd=<password>;database=portaldb"
                    testconn.Open()
                End If
            Catch ex As Exception
                Cursor = Cursors.Default
                MsgBox("Kommunikationen fungerade inte.", 64, "Fel")
                Exit Sub
            End Try
            Try
                ' The user is removed from the list before the scan below, so it is not counted as
                ' a remaining user of the owner.
                Database_Portalkunder.Remove(currpk)
                currpk.Delete(connobj)
                ' currpk is still used after its local deletion, because its owner ID and user
                ' name identify the portal row.
                If UtförSQLUttryck("DELETE FROM Portal_Användare WHERE [UserID] = @p0 AND Användarnamn = @p1 AND KundID = @p2", testconn, currpk.fastighetsägare.ID, currpk.username, nyhetkatalog) = False Then
                    MsgBox("Kunde inte radera användaren från Er portal.", 16, "Fel")
                    Exit Sub
                End If
                For Each tmppk As portalkund In Database_Portalkunder
                    If tmppk.fastighetsägare.ID = currpk.fastighetsägare.ID Then
                        stillexists = True
                        Exit For
                    End If
                Next
                ' stillexists stays False only when no user of the same owner is left in
                ' Database_Portalkunder.
                If stillexists = False Then
                    If MsgBox("Ni har tagit bort alla användare från fastighetsägaren." & nl & "Skall informationen från portalen också tas bort för fastighetsägaren?", 36, "Ta bort") = MsgBoxResult.Yes Then
                        If UtförSQLUttryck("DELETE FROM Portal_Nyheter WHERE [UserID] = @p0 AND KundID = @p1", testconn, currpk.fastighetsägare.ID, nyhetkatalog) = False Then
                            MsgBox("Kunde inte radera fastighetsägarens nyheter från Er portal.", 16, "Fel")
                        End If
                        If UtförSQLUttryck("DELETE FROM Portal_Filer WHERE [UserID] = @p0 AND KundID = @p1", testconn, currpk.fastighetsägare.ID, nyhetkatalog) = False Then
                            MsgBox("Kunde inte radera fastighetsägarens filer från Er portal.", 16, "Fel")
                        End If
                    End If
                End If
                Cursor = Cursors.Default
            Catch ex As Exception
                Cursor = Cursors.Default
                MsgBox("Ett fel uppstod när fastighetsägaren skulle raders från portalen." & nl & nl & ex.Message, 48, "Fel")
            End Try
            ' The connection is closed and cleared here, so the next handler that needs the portal
            ' opens a new one.
            testconn.Close()
            testconn = Nothing
            Visa()
        End If
    End Sub

    ''' <summary>
    ''' Handles both text boxes. Button9 can only be used when both the customer number and the
    ''' folder contain text after trimming.
    ''' </summary>
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged, TextBox2.TextChanged
        Button9.Enabled = False
        If TextBox1.Text.Trim <> "" And TextBox2.Text.Trim <> "" Then
            Button9.Enabled = True
        End If
    End Sub

    ''' <summary>Testa kommunikation: the customer number and folder kept with the settings (Settings row), then the portal's database and the folder on its FTP server tried.</summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        ' The values are saved before the test, so they are kept even if the portal cannot be
        ' reached.
        progsetting.portalkundnummer = TextBox1.Text.Trim
        progsetting.portalkundkatalog = TextBox2.Text.Trim
        progsetting.Save(connobj)
        If Not Portalansluten() Then Exit Sub
        Try
            ' Only the customer folder is checked here, not a user's folder. An FTP exception is
            ' treated the same as a missing folder.
            If DoesDirectoryExist("ftp://" & Portalftp() & "/Portal/" & progsetting.portalkundkatalog & "/") Then
                MsgBox("Kommunikationen med portalen fungerar.", 64, "Klar")
                Exit Sub
            End If
        Catch ex As Exception
        End Try
        MsgBox("Er portalkatalog saknas.", 48, "Fel")
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Close()
    End Sub

    ''' <summary>
    ''' Runs a query without parameters. It returns an open reader, or Nothing if the query fails,
    ''' so callers that use the result directly end up in their own Catch.
    ''' </summary>
    Public Shared Function ÖppnaSQLTabell(conn As System.Data.SqlClient.SqlConnection, fråga As String) As System.Data.SqlClient.SqlDataReader
        Dim comm As System.Data.SqlClient.SqlCommand
        Dim dataReader As System.Data.SqlClient.SqlDataReader = Nothing
        Try
            comm = New System.Data.SqlClient.SqlCommand(fråga, conn)
            dataReader = comm.ExecuteReader()
        Catch ex As Exception

            dataReader = Nothing
        End Try

        Return dataReader
    End Function

    Private Shared Function ÖppnaSQLTabellParam(conn As System.Data.SqlClient.SqlConnection, fråga As String, ParamArray värden() As Object) As System.Data.SqlClient.SqlDataReader
        Dim comm As System.Data.SqlClient.SqlCommand
        Dim dataReader As System.Data.SqlClient.SqlDataReader = Nothing
        Try
            comm = New System.Data.SqlClient.SqlCommand(fråga, conn)
            LäggTillParametrar(comm, värden)
            dataReader = comm.ExecuteReader()
        Catch ex As Exception
            dataReader = Nothing
        End Try

        Return dataReader
    End Function

End Class
