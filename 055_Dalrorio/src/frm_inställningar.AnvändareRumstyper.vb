' Handles the settings tabs for user accounts, additional codes, room types, equipment, customer
' data and the database location, all through the shared progsetting object and ADODB connections.
' Selecting a user in ListView1 stores that user in the Tag of five buttons and enables them
' according to the current user's admin flag; the edit and delete handlers then act on that
' selection. Edits update both the in-memory Database_Usercol and the Användare row, and deletion
' clears three tables and reloads the users. The room and equipment handlers let a cl_teknik
' helper distribute items per object type and then re-read every rental object it returns.
' Choosing another database file saves the path and ends the program so it reconnects on the next
' start.
#Region "Imports"
Imports System.IO
Imports System.Web.HttpUtility
Imports System.globalization.CultureInfo
Imports Adint
#End Region

Partial Public Class frm_inställningar
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Works on the first selected ListView1 item, which the selection handler below keeps in step
    ''' with whether this button is enabled.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim cl As New cl_skapa.Class1
        Dim tempanvändare As cl_skapa.user
        Dim finns As Boolean
        Dim SQL As String = ""
        Dim aold As ADODB.Recordset
        tempanvändare = ListView1.SelectedItems(0).Tag
        cl.progsetting = progsetting
        cl.Conn = connobj

        ' A Nothing result from ChangeUser skips every update below.
        tempanvändare = cl.ChangeUser(tempanvändare)
        If Not tempanvändare Is Nothing Then

            finns = False
            ' The ID test skips the edited user's own entry, so keeping an unchanged username
            ' passes; only another user with the same name blocks the save.
            For Each tempuser As cl_skapa.user In Database_Usercol
                If tempuser.ID <> tempanvändare.ID And tempuser.Usernamn = tempanvändare.Usernamn Then
                    MsgBox("Det finns redan en användare med detta användarnamn." + nl + "Välj ett annat.", MsgBoxStyle.Information, "Fel")
                    finns = True
                    Exit For
                End If
            Next

            If finns = False Then
                ' The cached user object is updated before the database row, so it holds the new
                ' values even when no matching Användare row is found.
                Database_Usercol.GetObjektFromID(tempanvändare.ID).Namn = tempanvändare.Namn
                Database_Usercol.GetObjektFromID(tempanvändare.ID).Usernamn = tempanvändare.Usernamn
                Database_Usercol.GetObjektFromID(tempanvändare.ID).password = tempanvändare.password
                Database_Usercol.GetObjektFromID(tempanvändare.ID).epost = tempanvändare.epost
                Database_Usercol.GetObjektFromID(tempanvändare.ID).utloggningstid = tempanvändare.utloggningstid

                SQL = "SELECT * FROM Användare WHERE " & "[Användar-ID] = " & tempanvändare.ID & ";"
                aold = New ADODB.Recordset
                ' 2 and 3 are adOpenDynamic and adLockOptimistic, which allow updating the row in
                ' place. This handler opens through conn, while others in this file use connobj.
                aold.Open(SQL, conn, 2, 3)
                If Not (aold.EOF) Then
                    aold.Fields("Namn").Value = tempanvändare.Namn
                    aold.Fields("User").Value = tempanvändare.Usernamn
                    aold.Fields("epost").Value = tempanvändare.epost
                    aold.Fields("Password").Value = tempanvändare.password
                    aold.Fields("utloggningstid").Value = tempanvändare.utloggningstid
                    aold.Update()
                End If
                aold.Close()
                Visaanvändare()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Clearing every Tag and disabling the buttons first means an empty selection leaves all five
    ''' inactive.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        Dim litobj As ListViewItem
        Dim tempanvändare As cl_skapa.user
        Button8.Tag = Nothing
        Button7.Tag = Nothing
        Button20.Tag = Nothing
        Button21.Tag = Nothing
        Button50.Tag = Nothing
        Button8.Enabled = False
        Button7.Enabled = False
        Button20.Enabled = False
        Button21.Enabled = False
        Button50.Enabled = False
        Try
            ' The event also fires when the selection is cleared. SelectedItems(0) then throws,
            ' and the Catch exits with everything still disabled.
            litobj = ListView1.SelectedItems(0)
            tempanvändare = litobj.Tag
        Catch ex As Exception
            Exit Sub
        End Try
        Button8.Tag = tempanvändare
        Button7.Tag = tempanvändare
        Button20.Tag = tempanvändare
        Button21.Tag = tempanvändare
        Button50.Tag = tempanvändare
        ' Admins get every action, but Button50 stays disabled on their own row. Non-admins can
        ' only edit their own account through Button8.
        If progsetting.CurrentUser.admin = True Then
            Button8.Enabled = True
            Button7.Enabled = True
            Button20.Enabled = True
            Button21.Enabled = True
            If progsetting.CurrentUser.ID <> tempanvändare.ID Then
                Button50.Enabled = True
            End If
        ElseIf tempanvändare.ID = progsetting.CurrentUser.ID Then
            Button8.Enabled = True
        End If

    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Dim cl As New cl_skapa.Class1
        Dim tempanvändare As cl_skapa.user
        Dim SQL As String = ""
        Dim aold As ADODB.Recordset
        tempanvändare = ListView1.SelectedItems(0).Tag
        If Not tempanvändare Is Nothing Then
            ' A user flagged as logged in cannot be removed; the check comes before the
            ' confirmation prompt.
            If tempanvändare.inloggad = True Then
                MsgBox("Ni kan inte ta bort en användare som är inloggad.", MsgBoxStyle.Exclamation, "Fel")
                Exit Sub
            End If
            If MsgBox("Vill Ni verkligen ta bort användaren?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then
                ' Removes the Användare row, then every AnvÅtkomst and AnvRights row with the same
                ' user ID. Each loop deletes the current row and then moves to the next one.
                SQL = "SELECT * FROM Användare WHERE " & "[Användar-ID] = " & tempanvändare.ID & ";"
                aold = New ADODB.Recordset
                aold.Open(SQL, conn, 2, 3)
                If Not (aold.EOF) Then
                    aold.Delete()
                End If
                aold.Close()
                aold = Nothing
                SQL = "SELECT * FROM AnvÅtkomst WHERE " & "[Användar-ID] = " & tempanvändare.ID & ";"
                aold = New ADODB.Recordset
                aold.Open(SQL, conn, 2, 3)
                Do While Not (aold.EOF)
                    aold.Delete()
                    aold.MoveNext()
                Loop
                aold.Close()
                aold = Nothing
                SQL = "SELECT * FROM AnvRights WHERE " & "[Användar-ID] = " & tempanvändare.ID & ";"
                aold = New ADODB.Recordset
                aold.Open(SQL, conn, 2, 3)
                Do While Not (aold.EOF)
                    aold.Delete()
                    aold.MoveNext()
                Loop
                aold.Close()
                aold = Nothing
                ' LäsUsers runs only after a confirmed delete, while Visaanvändare redraws the
                ' list even when the user answers No.
                LäsUsers()
            End If
            Visaanvändare()
        End If
    End Sub

    ''' <summary>
    ''' With an owner given, the list shows that owner's tilläggskoder; otherwise it reads every
    ''' Tilläggskoder row ordered by Namn. A kod argument selects the item with the same KodID;
    ''' without one, the first item is selected.
    ''' </summary>
    Public Sub VisaKoder(cmb As ComboBox, Optional kod As cl_skapa.Koder = Nothing, Optional äg As cl_skapa.Fastägare = Nothing)
        Dim temp As cl_skapa.Koder
        Dim SQL As String = ""
        Dim anv As ADODB.Recordset
        cmb.Items.Clear()
        If Not äg Is Nothing Then
            For Each temp In äg.tilläggskoder
                cmb.Items.Add(temp)
            Next
        Else
            SQL = "SELECT * FROM Tilläggskoder ORDER BY Namn;"
            anv = New ADODB.Recordset
            anv.Open(SQL, connobj, 2, 3)
            Do While Not (anv.EOF)
                temp = New cl_skapa.Koder(anv.Fields("namn").Value, anv.Fields("Konto").Value)
                temp.KodID = anv.Fields("Kod-ID").Value
                cmb.Items.Add(temp)
                anv.MoveNext()
            Loop
            anv.Close()
            anv = Nothing
        End If
        If Not kod Is Nothing Then
            ' Every item in cmb is a Koder, because the list was just cleared and refilled above.
            ' If no KodID matches, nothing is selected.
            For Each temp In cmb.Items
                If temp.KodID = kod.KodID Then
                    cmb.SelectedItem = temp
                    Exit For
                End If
            Next
        Else
            If cmb.Items.Count > 0 Then cmb.SelectedIndex = 0
        End If
    End Sub

    Private Sub Button12_Click(sender As System.Object, e As System.EventArgs) Handles Button12.Click
        Dim minahyresgäster As minahyresgäster = New Dalrorio.minahyresgäster
        minahyresgäster.Text = "Rumstyper"
        minahyresgäster.progsettings = progsetting
        minahyresgäster.ShowButtons = True
        ' The room-type collection is loaded, and the view is shown with Nothing, before the
        ' dialog opens modally.
        minahyresgäster.visarumstypercol()
        minahyresgäster.visarumstyper(Nothing)
        minahyresgäster.ShowDialog()
    End Sub

    Private Sub Button11_Click(sender As System.Object, e As System.EventArgs) Handles Button11.Click
        Dim cl As cl_teknik.Class1 = New cl_teknik.Class1
        Dim col As Collection
        Dim pos As Integer
        Dim hemort As cl_skapa.hyresobjekt
        Dim itemkey As Long
        pos = 0
        cl.Conn = connobj
        cl.progsetting = progsetting
        ' The returned Collection is read as rental-object IDs; an empty one skips the whole
        ' update and the label stays unchanged.
        col = cl.Fördelarumpertyp(Database_typer, Database_rumstyper)
        If col.Count > 0 Then
            Label19.ForeColor = Color.Red
            Label19.Text = "Uppdaterar databas..."
            Cursor = Cursors.WaitCursor
            For Each itemkey In col
                pos = pos + 1
                ' Fix of value + 0.5 rounds to the nearest percent: item 1 of 3 gives 33.33 + 0.5
                ' = 33.83, shown as 33%, and item 2 of 3 gives 67%.
                Label19.Text = "Uppdaterar databas..." & Fix((pos / col.Count) * 100 + 0.5) & "%"
                ' The loop runs on the UI thread, so Refresh is needed to repaint the label before
                ' the next object is read.
                Label19.Refresh()
                hemort = Database_hocoll.GetObjektFromID(itemkey)
                LäsHORumUtr(hemort)
            Next
            Cursor = Cursors.Default
            Label19.ForeColor = Color.Black
            Label19.Text = "Lägg upp rum per hyresobjektstyp."
        End If
    End Sub

    Private Sub Button13_Click(sender As System.Object, e As System.EventArgs) Handles Button13.Click
        Dim minahyresgäster As minahyresgäster = New Dalrorio.minahyresgäster
        minahyresgäster.Text = "Utrustning"
        minahyresgäster.progsettings = progsetting
        minahyresgäster.ShowButtons = True
        minahyresgäster.visautrustningcol()
        minahyresgäster.visautrustning(Nothing)
        minahyresgäster.ShowDialog()
    End Sub

    Private Sub Button14_Click(sender As System.Object, e As System.EventArgs) Handles Button14.Click
        Dim cl As cl_teknik.Class1 = New cl_teknik.Class1
        Dim col As Collection
        Dim pos As Integer
        Dim itemkey As Long
        Dim hyresobjekt As cl_skapa.hyresobjekt

        pos = 0
        cl.Conn = connobj
        cl.progsetting = progsetting
        ' Same flow as the room distribution, but IDs not found in Database_hocoll are skipped.
        col = cl.Fördelautrpertyp(Database_typer, Database_Utrustning)
        If col.Count > 0 Then
            Label21.ForeColor = Color.Red
            Label21.Text = "Uppdaterar databas..."
            Cursor = Cursors.WaitCursor
            For Each itemkey In col
                pos = pos + 1
                Label21.Text = "Uppdaterar databas..." & Fix((pos / col.Count) * 100 + 0.5) & "%"
                Label21.Refresh()
                hyresobjekt = Database_hocoll.GetObjektFromID(itemkey)
                If Not hyresobjekt Is Nothing Then
                    LäsHORumUtr(hyresobjekt)
                End If
            Next
            Cursor = Cursors.Default
            Label21.ForeColor = Color.Black
            Label21.Text = "Lägg upp utrustning per hyresobjektstyp."
        End If
    End Sub

    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Dim cl As itkettwebdf.itkettwebb = New itkettwebdf.itkettwebb
        cl.conn = connobj
        cl.prog = progsetting
        ' The web helper gets the connection and settings before Visakunduppgifter is called.
        cl.Visakunduppgifter()
    End Sub

    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click
        Dim sql As String = ""
        Dim arec As ADODB.Recordset
        OpenFileDialog1.DefaultExt = "*.mdb"
        ' The dialog suggests df_db.mdb in the current database folder; databaspath ends with a
        ' separator, so the name is appended directly.
        OpenFileDialog1.FileName = progsetting.databaspath & "df_db.mdb"
        OpenFileDialog1.Filter = "Microsoft Access databas|*.mdb"
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.CheckFileExists = True
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If System.IO.File.Exists(OpenFileDialog1.FileName) Then
                ' Clears the current user's inloggad flag in the old database before its
                ' connection is closed, so that account is not left marked as logged in there.
                If Not progsetting.CurrentUser Is Nothing Then
                    sql = "SELECT * FROM Användare WHERE " & "[Användar-ID]=" & progsetting.CurrentUser.ID & ";"
                    arec = New ADODB.Recordset
                    arec.Open(sql, connobj, 2, 3)
                    If Not arec.EOF Then
                        arec.Fields("inloggad").Value = 0
                        arec.Update()
                    End If
                    arec.Close()
                    arec = Nothing
                End If
                connobj.Close()
                ' The stored path keeps a trailing separator, matching how databaspath is joined
                ' with file names.
                progsetting.databaspath = Path.GetDirectoryName(OpenFileDialog1.FileName) & Path.DirectorySeparatorChar
                ' The full file path is saved to the program's registry settings, and the new
                ' database takes effect only on the next start.
                SaveSetting("Dalrorio", "Databas", "databassökväg", OpenFileDialog1.FileName)
                ' After the message, End stops the process at once, without raising the usual form
                ' closing events.
                MsgBox("En ny databasen är utpekad och dinafastigheter måste nu stängas ner för att kopplingen mot den nya databasen skall träda i kraft." & nl & "Starta sedan om dinafastigheter", MsgBoxStyle.Information, "Starta om")
                End
            End If
        End If

    End Sub

End Class
