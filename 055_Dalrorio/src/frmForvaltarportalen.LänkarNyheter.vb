' Drives the portal pages of frmForvaltarportalen: links and news kept in the portal SQL Server
' tables Portal_Filer and Portal_Nyheter, and the reports listed per owner from the GenRapporter
' table read through connobj. Navigation only toggles panel visibility: Meny_Click shows one page,
' and Tillbaka_Click hides them all and returns to the start page or to the news/links page. Every
' portal write goes through the shared testconn, opened on first use by Portalansluten or the same
' inline code. Adding and editing both use the frmAddportalNews dialog, and each change ends by
' reloading its list through Visalänkar, Visanyheter or ComboBox1_SelectedIndexChanged.
Imports Dalrorio.ModuleFörvaltarportalen
Imports System.Data.SqlClient
Imports ADODB
Imports DevComponents.DotNetBar
Imports Dalrorio.ModuleKontrakt
Imports Dalrorio.cl_CreateInvoiceBase

Partial Public Class frmForvaltarportalen
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label

    ''' <summary>
    ''' Ändra for a link. It loads the selected Portal_Filer row into the dialog with its recipients
    ''' locked. On OK it updates only Filnamn and Sökväg, and only when the row also carries this
    ''' portal customer's KundID.
    ''' </summary>
    Private Sub Button23_Click(sender As System.Object, e As System.EventArgs) Handles Button23.Click
        Dim Add_Edit As New frmAddportalNews
        Dim lvItem As ListViewItem
        Dim portalkund As cl_skapa.portalkund
        Dim sKund As String = ""
        Dim vData As Recordset = Nothing
        Dim LänkID As Long = 0
        Dim counter As Integer = 0
        Dim counter2 As Integer = 0
        Dim counter3 As Integer = 0
        ' Each owner ID is stored between commas, and the lookup wraps the searched ID in commas,
        ' so only whole IDs match. With ",12," already stored, ID 2 searches for ",2," and is
        ' still added.
        Dim userlist As String = ","

        Me.Cursor = Cursors.WaitCursor

        Try
            ' testconn is shared by every handler on this page and is created and opened only when
            ' it is still Nothing.
            If testconn Is Nothing Then
                testconn = New SqlClient.SqlConnection
                testconn.ConnectionString = "server=" & Värd("DALRORIO_PORTALSQL", Portalvärd()) & ";PersistSecurityInfo=True;MultipleActiveResultSets=True;uid=DB_USER;pwd=DB_PASSWORD;database=portaldb"
                testconn.Open()
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("Kommunikationen fungerade inte.", MsgBoxStyle.Information, "Fel")
            ' The dialog was created before the connection attempt, so it is disposed on this
            ' early exit as well.
            Add_Edit.Dispose()
            Exit Sub
        End Try

        ' The Tag of a ListView3 row is the Portal_Filer ID. Button23 is enabled only when
        ' ListView3_SelectedIndexChanged finds a selected row with ID > 0, so SelectedItems(0)
        ' exists here.
        LänkID = Me.ListView3.SelectedItems.Item(0).Tag

        Add_Edit.Text = "Ändra länk"
        Add_Edit.Label1.Text = "Rubrik: (Visas på portalen)"
        Add_Edit.Label2.Text = "URL: (Komplett adress t.ex http://www.foretaget.example)"

        Add_Edit.BackColor = progsetting.col2
        Add_Edit.Button1.BackColor = progsetting.col1
        Add_Edit.Button2.BackColor = progsetting.col1


        ' Database_Portalkunder is filtered through userlist, so only the first entry for each
        ' owner ID gets a row in the dialog.
        For Each portalkund In Database_Portalkunder
            If userlist.IndexOf("," & portalkund.fastighetsägare.ID & ",") < 0 Then
                lvItem = Add_Edit.ListView1.Items.Add(portalkund.fastighetsägare.Namn)
                lvItem.Checked = False
                lvItem.Tag = portalkund
                userlist = userlist & portalkund.fastighetsägare.ID & ","
            End If
        Next

        'nu läser vi in den fil som användaren valt ur databasen.
        sKund = "SELECT * FROM Portal_Filer " & "WHERE [ID] = " & LänkID & ";"

        dr = ÖppnaSQLTabell(testconn, sKund)
        ' When no row has this ID, the dialog is still shown, with empty fields and Button1 left
        ' as it was.
        If dr.HasRows = True Then

            dr.Read()
            Add_Edit.TextBox1.Text = dr.Item("Filnamn")
            Add_Edit.TextBox2.Text = dr.Item("Sökväg")

            ' A NULL or 0 UserID both mean the link is for all customers: "all" is ticked along
            ' with every owner row. In all three branches the recipient controls are disabled, so
            ' only the heading and URL can be edited.
            If dr.Item("UserID") Is DBNull.Value Then
                Add_Edit.CheckBox1.Checked = True
                For Each lvItem In Add_Edit.ListView1.Items
                    lvItem.Checked = True
                Next
                Add_Edit.ListView1.Enabled = False
                Add_Edit.CheckBox1.Enabled = False

            ElseIf dr.Item("UserID") = 0 Then

                Add_Edit.CheckBox1.Checked = True
                For Each lvItem In Add_Edit.ListView1.Items
                    lvItem.Checked = True
                Next
                Add_Edit.ListView1.Enabled = False
                Add_Edit.CheckBox1.Enabled = False
            Else

                Add_Edit.CheckBox1.Checked = False

                For Each lvItem In Add_Edit.ListView1.Items
                    ' The loop stops at the first match, since userlist left at most one row per
                    ' owner.
                    If CType(lvItem.Tag, cl_skapa.portalkund).fastighetsägare.ID = dr.Item("UserID") Then
                        lvItem.Checked = True
                        Exit For
                    End If
                Next
                Add_Edit.ListView1.Enabled = False
                Add_Edit.CheckBox1.Enabled = False

            End If

            ' Button1's enabled state is whatever Add_Edit.Visa() returns.
            Add_Edit.Button1.Enabled = Add_Edit.Visa()
        End If
        ' The reader is closed before the dialog opens, so dr is free for the second query after
        ' OK.
        dr.Close()
        dr.Dispose()

        Me.Cursor = Cursors.Default

        If Add_Edit.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor
            ' The row is looked up again with KundID added. If it is not found, nothing is updated
            ' and no message is shown, but the list is still reloaded.
            sKund = "SELECT * FROM Portal_Filer WHERE KundID = " & progsetting.portalkundnummer & " AND ID = " & LänkID & ";"
            dr = ÖppnaSQLTabell(testconn, sKund)
            If dr.HasRows Then
                ' Both values are trimmed, and single quotes are doubled so they stay inside the
                ' SQL string literals.
                UtförSQLUttryck("UPDATE Portal_Filer SET [Filnamn] = '" & Add_Edit.TextBox1.Text.Trim.Replace("'", "''") & "', [Sökväg] = '" & Add_Edit.TextBox2.Text.Trim.Replace("'", "''") & "' WHERE (ID = " & LänkID & ")", testconn)
            End If
            dr.Close()
            dr.Dispose()
            Me.Cursor = Cursors.Default

            Visalänkar()

        End If
        Add_Edit.Dispose()
    End Sub

    ''' <summary>
    ''' Ta bort for links. Each selected link is deleted by ID. A failure shows a message for that
    ''' link and suppresses the final confirmation, but the remaining links are still deleted and
    ''' the list is reloaded.
    ''' </summary>
    Private Sub Button22_Click(sender As System.Object, e As System.EventArgs) Handles Button22.Click
        Dim LänkID As Long = 0
        Dim sSökFil As String = ""
        Dim vDatx As Recordset = Nothing
        Dim allOk As Boolean = True
        If ListView3.SelectedItems.Count > 0 Then
            If MsgBox("Vill Ni verkligen ta bort markerad länk från portalen?", MsgBoxStyle.Question + vbYesNo, "Ta bort") = MsgBoxResult.Yes Then
                Me.Cursor = Cursors.WaitCursor
                Try
                    If testconn Is Nothing Then
                        testconn = New SqlClient.SqlConnection
                        testconn.ConnectionString = "server=" & Värd("DALRORIO_PORTALSQL", Portalvärd()) & ";PersistSecurityInfo=True;MultipleActiveResultSets=True;uid=DB_USER;pwd=DB_PASSWORD;database=portaldb"
                        testconn.Open()
                    End If
                Catch ex As Exception
                    Me.Cursor = Cursors.Default
                    MsgBox("Kommunikationen fungerade inte.", MsgBoxStyle.Information, "Fel")
                    Exit Sub
                End Try
                Dim lvItem As ListViewItem
                For Each lvItem In ListView3.SelectedItems
                    LänkID = lvItem.Tag


                    If Not UtförSQLUttryck("DELETE FROM Portal_Filer WHERE [ID] = " & LänkID, testconn) Then
                        MsgBox("Kunde inte radera länken från Er portal.", MsgBoxStyle.Critical, "Fel")
                        allOk = False
                    End If
                    Me.Cursor = Cursors.Default

                Next
                If allOk Then MsgBox("Markerade länkar är nu borttagna.", MsgBoxStyle.Information, "Klart")

                Visalänkar()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Both buttons start disabled. With no selection, SelectedItems.Item(0) throws, the exception
    ''' is swallowed and ID stays 0, so the buttons stay off.
    ''' </summary>
    Private Sub ListView3_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ListView3.SelectedIndexChanged
        Dim ID As Long = 0
        Button23.Enabled = False
        Button22.Enabled = False
        Try
            ID = ListView3.SelectedItems.Item(0).Tag
        Catch ex As Exception
        End Try

        If ID > 0 Then
            Button23.Enabled = True
            Button22.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The list is filled before its panel is shown.
    ''' </summary>
    Private Sub Button19_Click(sender As System.Object, e As System.EventArgs) Handles Button19.Click
        Call Visalänkar()

        Panel_addlink.Visible = True
        Panel_Add.Visible = False
    End Sub

    ''' <summary>
    ''' Button17 needs both an owner in ComboBox1 and a row in ListView1. A row chosen in ListView4
    ''' (failed reports) goes through no handler, so it never enables the button.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Dim lvi As ListViewItem
        Dim Fastighetsägare As cl_skapa.Fastägare = Nothing
        Try
            ' An item that cannot be converted to Fastägare throws here, and the code then treats
            ' it as no owner.
            Fastighetsägare = ComboBox1.SelectedItem
        Catch ex As Exception
            Fastighetsägare = Nothing
        End Try

        Button17.Enabled = False
        Try
            lvi = ListView1.SelectedItems(0)
        Catch ex As Exception
            lvi = Nothing
        End Try
        If lvi IsNot Nothing And Fastighetsägare IsNot Nothing Then Button17.Enabled = True
    End Sub

    ''' <summary>
    ''' The same test as ListView1_SelectedIndexChanged, applied only on TabPage1. On TabPage2, or
    ''' any other tab, Button17 stays disabled. Tabs are told apart by their Name.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Dim lvi As ListViewItem
        Dim Fastighetsägare As cl_skapa.Fastägare = Nothing
        Try
            Fastighetsägare = ComboBox1.SelectedItem
        Catch ex As Exception
            Fastighetsägare = Nothing
        End Try

        Button17.Enabled = False
        Try
            lvi = ListView1.SelectedItems(0)
        Catch ex As Exception
            lvi = Nothing
        End Try

        If TabControl1.SelectedTab.Name = "TabPage1" Then
            If lvi IsNot Nothing And Fastighetsägare IsNot Nothing Then Button17.Enabled = True
        ElseIf TabControl1.SelectedTab.Name = "TabPage2" Then
        End If

    End Sub

    Private Sub Panel1_Paint(sender As Object, e As PaintEventArgs)

    End Sub

    ''' <summary>The start page's buttons: each opens its page, the start page (Panel2) is hidden meanwhile.</summary>
    Private Sub Meny_Click(sender As Object, e As EventArgs) Handles Button2.Click, Button3.Click, Button4.Click, Button5.Click, Button13.Click
        ' The start page is hidden first, and then only the page belonging to the sender is shown.
        ' Button3 reads the portal users and runs Visa before its panel appears. Button13 refills
        ' ComboBox1 from Database_ägarecoll on every visit.
        Panel2.Visible = False
        If sender Is Button2 Then panel_kundinfo.Visible = True
        If sender Is Button3 Then
            LäsPortalanvändare()
            Visa()
            panel_addkund.Visible = True
        End If
        If sender Is Button4 Then Panel_Add.Visible = True
        If sender Is Button5 Then Panel_texter.Visible = True
        If sender Is Button13 Then
            ComboBox1.Items.Clear()
            For Each äg As cl_skapa.Fastägare In Database_ägarecoll
                ComboBox1.Items.Add(äg)
            Next
            Panel_rapporter.Visible = True
        End If
    End Sub

    ''' <summary>Tillbaka: to the start page; from the news or links page back to the news/links page.</summary>
    Private Sub Tillbaka_Click(sender As Object, e As EventArgs) Handles Button6.Click, Button10.Click, Button11.Click, Button14.Click, Button15.Click, Button18.Click, Button21.Click
        ' All seven pages are hidden first. Button14 and Button21 then lead back to Panel_Add, and
        ' every other button leads back to Panel2.
        For Each p As Panel In New Panel() {panel_kundinfo, panel_addkund, panel_addnews, Panel_texter, Panel_rapporter, Panel_Add, Panel_addlink}
            p.Visible = False
        Next
        If sender Is Button14 Or sender Is Button21 Then Panel_Add.Visible = True Else Panel2.Visible = True
    End Sub

    ''' <summary>Lägg till nyhet/meddelande: the published news, as Länkar (Button19) shows the links.</summary>
    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button20.Click
        ' The news list is loaded before its panel is shown.
        Visanyheter()
        panel_addnews.Visible = True
        Panel_Add.Visible = False
    End Sub

    ''' <summary>
    ''' The reports exported to the portal for the chosen owner (GenRapporter): those sent (Status -1) in ListView1,
    ''' the failed ones with their error text in ListView4. The list item's Tag is the report's name.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' The lists are cleared and Button17 is disabled before the owner check, so with no owner
        ' chosen the page is left empty.
        ListView1.Items.Clear()
        ListView4.Items.Clear()
        Button17.Enabled = False
        If ComboBox1.SelectedItem Is Nothing Then Exit Sub
        Dim comm As New ADODB.Command
        comm.ActiveConnection = connobj
        comm.CommandText = "SELECT * FROM GenRapporter WHERE [Fastighetsägare-ID] = ? ORDER BY Datum DESC, Tid DESC;"
        ' The owner's ID is passed as an adInteger input parameter, the only value the query
        ' takes.
        comm.Parameters.Append(comm.CreateParameter("äg", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, , CType(ComboBox1.SelectedItem, cl_skapa.Fastägare).ID))
        Dim rs As ADODB.Recordset = comm.Execute()
        Do While Not rs.EOF
            ' Status 0 sends a row to ListView4 and any other status sends it to ListView1. For
            ' example, Status -1 lands in ListView1 with SkapadAv in the third column, while
            ' Status 0 lands in ListView4 with Statustext. Appending "" turns a DBNull into an
            ' empty string.
            Dim lvi As ListViewItem = If(rs.Fields("Status").Value = 0, ListView4, ListView1).Items.Add(CStr(rs.Fields("Rapport").Value & ""))
            lvi.Tag = CStr(rs.Fields("Rapport").Value & "")
            ' Date and time are joined with a space into one column.
            lvi.SubItems.Add(rs.Fields("Datum").Value & " " & rs.Fields("Tid").Value)
            lvi.SubItems.Add(CStr(If(rs.Fields("Status").Value = 0, rs.Fields("Statustext").Value, rs.Fields("SkapadAv").Value) & ""))
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    ''' <summary>Opens the portal connection (testconn) when it isn't open; False, after the message (none when tyst), when it can't be reached.</summary>
    Private Function Portalansluten(Optional ByVal tyst As Boolean = False) As Boolean
        Try
            ' When testconn already exists, the function returns True without opening anything.
            If testconn Is Nothing Then
                testconn = New SqlClient.SqlConnection
                testconn.ConnectionString = "server=" & Värd("DALRORIO_PORTALSQL", Portalvärd()) & ";PersistSecurityInfo=True;MultipleActiveResultSets=True;uid=DB_USER;pwd=DB_PASSWORD;database=portaldb"
                testconn.Open()
            End If
            Return True
        Catch ex As Exception
            If Not tyst Then MsgBox("Kommunikationen fungerade inte.", MsgBoxStyle.Information, "Fel")
            Return False
        End Try
    End Function

    ''' <summary>Ta bort: the chosen exported report off the portal (its Portal_Filer row, as an upload that replaces it deletes it) and out of the list.</summary>
    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click
        ' The owner and report are read before the question, so the delete acts on what was
        ' selected when the button was clicked. Button17 is enabled only while ListView1 has a
        ' selection, so SelectedItems(0) exists.
        Dim äg As cl_skapa.Fastägare = ComboBox1.SelectedItem
        Dim rapport As String = ListView1.SelectedItems(0).Tag
        If MsgBox("Vill Ni verkligen ta bort markerad rapport från portalen?", MsgBoxStyle.Question + vbYesNo, "Ta bort") <> MsgBoxResult.Yes Then Exit Sub
        If Not Portalansluten() Then Exit Sub
        ' The portal row is matched on KundID = progsetting.portalkundkatalog, on UserID = the
        ' owner's ID passed as a string, and on Filnamn = the report name.
        If Not UtförSQLUttryck("DELETE FROM Portal_Filer WHERE KundID = @p0 AND UserID = @p1 AND Filnamn = @p2", testconn, progsetting.portalkundkatalog, CStr(äg.ID), rapport) Then
            MsgBox("Kunde inte radera rapporten från Er portal.", MsgBoxStyle.Critical, "Fel")
            ' When the portal delete fails, the GenRapporter row is kept, so the report stays
            ' listed.
            Exit Sub
        End If
        Dim comm As New ADODB.Command
        comm.ActiveConnection = connobj
        comm.CommandText = "DELETE FROM GenRapporter WHERE [Fastighetsägare-ID] = ? AND Rapport = ?;"
        comm.Parameters.Append(comm.CreateParameter("äg", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, , äg.ID))
        comm.Parameters.Append(comm.CreateParameter("rapport", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, rapport))
        comm.Execute()
        ' The handler ignores sender and e, so calling it directly reloads both lists for the same
        ' owner.
        ComboBox1_SelectedIndexChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Lägg till: a new link on the portal (Portal_Filer, Typ Länk), or from the news page (Add_Nyhet) a news item
    ''' (Portal_Nyheter), for all customers (UserID 0) or each ticked owner.
    ''' </summary>
    Private Sub Button24_Click(sender As Object, e As EventArgs) Handles Button24.Click, Add_Nyhet.Click
        ' The sender decides the mode: Add_Nyhet writes a news item and Button24 writes a link.
        Dim nyhet As Boolean = sender Is Add_Nyhet
        Dim Add_Edit As New frmAddportalNews
        Dim userlist As String = ","
        Add_Edit.Text = If(nyhet, "Lägg till nyhet", "Lägg till länk")
        Add_Edit.Label1.Text = "Rubrik: (Visas på portalen)"
        Add_Edit.Label2.Text = If(nyhet, "Text:", "URL: (Komplett adress t.ex http://www.foretaget.example)")
        Add_Edit.Button1.Enabled = False
        For Each portalkund As cl_skapa.portalkund In Database_Portalkunder
            If userlist.IndexOf("," & portalkund.fastighetsägare.ID & ",") < 0 Then
                Add_Edit.ListView1.Items.Add(portalkund.fastighetsägare.Namn).Tag = portalkund
                userlist = userlist & portalkund.fastighetsägare.ID & ","
            End If
        Next
        ' Cancelling writes nothing, and the portal connection is opened only after OK.
        If Add_Edit.ShowDialog() <> DialogResult.OK Then Exit Sub
        If Not Portalansluten() Then Exit Sub
        Dim mottagare As New List(Of Long)
        ' A ticked "all" gives the single recipient 0, and the ticked owners are then ignored.
        ' Otherwise each ticked owner gets its own row: owners 4 and 7 give two inserts. With
        ' nothing ticked, nothing is inserted and no message is shown.
        If Add_Edit.CheckBox1.Checked Then mottagare.Add(0)
        For Each lvItem As ListViewItem In Add_Edit.ListView1.CheckedItems
            If Not Add_Edit.CheckBox1.Checked Then mottagare.Add(CType(lvItem.Tag, cl_skapa.portalkund).fastighetsägare.ID)
        Next
        For Each id As Long In mottagare
            ' @p0 to @p4 are the customer number, the recipient, the short date and short time as
            ' one text, the heading, and the text or URL. A failed insert shows a message and the
            ' loop goes on.
            If Not UtförSQLUttryck(If(nyhet, "INSERT INTO Portal_Nyheter (KundID, UserID, Skapad, HeadLine, [Text]) VALUES (@p0, @p1, @p2, @p3, @p4)", "INSERT INTO Portal_Filer (KundID, UserID, Uppladdad, Filnamn, Sökväg, Typ) VALUES (@p0, @p1, @p2, @p3, @p4, 'Länk')"), testconn, progsetting.portalkundnummer, id, Now.ToShortDateString & " " & Now.ToShortTimeString, Add_Edit.TextBox1.Text.Trim, Add_Edit.TextBox2.Text.Trim) Then
                MsgBox(If(nyhet, "Kunde inte spara nyheten på Er portal.", "Kunde inte spara länken på Er portal."), MsgBoxStyle.Critical, "Fel")
            End If
        Next
        If nyhet Then Visanyheter() Else Visalänkar()
    End Sub

    ''' <summary>Nyheter, Ändra: the chosen news item's heading and text changed in the news dialog (its recipients as listed).</summary>
    Private Sub Change_Nyhet_Click(sender As Object, e As EventArgs) Handles Change_Nyhet.Click
        ' Without a selected news item there is nothing to edit.
        If ListView2.SelectedItems.Count = 0 Then Exit Sub
        Dim rad As ListViewItem = ListView2.SelectedItems(0)
        Dim Add_Edit As New frmAddportalNews
        Add_Edit.Text = "Ändra nyhet"
        Add_Edit.Label1.Text = "Rubrik: (Visas på portalen)"
        Add_Edit.Label2.Text = "Text:"
        ' A ListView2 row holds the heading as its text, the body in column 2 and the recipient in
        ' column 3, with its Tag being the Portal_Nyheter ID.
        Add_Edit.TextBox1.Text = rad.Text
        Add_Edit.TextBox2.Text = rad.SubItems(1).Text
        ' "Alla" in the recipient column means all customers. Any other value is shown as a single
        ' ticked row, and both recipient controls are locked.
        Add_Edit.CheckBox1.Checked = rad.SubItems(2).Text = "Alla"
        If Not Add_Edit.CheckBox1.Checked Then Add_Edit.ListView1.Items.Add(rad.SubItems(2).Text).Checked = True
        Add_Edit.CheckBox1.Enabled = False
        Add_Edit.ListView1.Enabled = False
        ' OrElse means a connection is attempted only after OK.
        If Add_Edit.ShowDialog() <> DialogResult.OK OrElse Not Portalansluten() Then Exit Sub
        ' KundID in the WHERE clause limits the update to this portal customer's news. The list is
        ' reloaded afterwards even when the update fails.
        If Not UtförSQLUttryck("UPDATE Portal_Nyheter SET HeadLine = @p0, [Text] = @p1 WHERE ID = @p2 AND KundID = @p3", testconn, Add_Edit.TextBox1.Text.Trim, Add_Edit.TextBox2.Text.Trim, rad.Tag, progsetting.portalkundnummer) Then
            MsgBox("Kunde inte spara nyheten på Er portal.", MsgBoxStyle.Critical, "Fel")
        End If
        Visanyheter()
    End Sub

    ''' <summary>Nyheter, Ta bort: the chosen news items off the portal.</summary>
    Private Sub Del_Nyhet_Click(sender As Object, e As EventArgs) Handles Del_Nyhet.Click
        If ListView2.SelectedItems.Count = 0 Then Exit Sub
        If MsgBox("Vill Ni verkligen ta bort markerad nyhet från portalen?", MsgBoxStyle.Question + vbYesNo, "Ta bort") <> MsgBoxResult.Yes OrElse Not Portalansluten() Then Exit Sub
        For Each rad As ListViewItem In ListView2.SelectedItems
            ' Each selected item is deleted by ID and KundID. A failure shows a message for that
            ' item and the loop continues.
            If Not UtförSQLUttryck("DELETE FROM Portal_Nyheter WHERE [ID] = @p0 AND KundID = @p1", testconn, rad.Tag, progsetting.portalkundnummer) Then
                MsgBox("Kunde inte radera nyheten från Er portal.", MsgBoxStyle.Critical, "Fel")
            End If
        Next
        Visanyheter()
    End Sub

    Private Sub ListView2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView2.SelectedIndexChanged
        ' Both buttons act on ListView2's selection, so they are enabled only while something is
        ' selected.
        Change_Nyhet.Enabled = ListView2.SelectedItems.Count > 0
        Del_Nyhet.Enabled = ListView2.SelectedItems.Count > 0
    End Sub

    ''' <summary>
    ''' A row chosen in the tree is the portal user (currpk) that Ändra and Ta bort act on; an owner's row is a new user
    ''' of that owner, for Ändra to add.
    ''' </summary>
    Private Sub AdvTree1_NodeMouseDown(sender As Object, e As DevComponents.AdvTree.TreeNodeMouseEventArgs) Handles AdvTree1.NodeMouseDown
        ' An owner's node gives a new portalkund carrying only that owner. Any other Tag is taken
        ' by TryCast, and a Tag that is not a portalkund leaves currpk as Nothing, which disables
        ' both buttons.
        If TypeOf e.Node.Tag Is cl_skapa.Fastägare Then
            currpk = New cl_skapa.portalkund With {.fastighetsägare = e.Node.Tag}
        Else
            currpk = TryCast(e.Node.Tag, cl_skapa.portalkund)
        End If
        Button7.Enabled = currpk IsNot Nothing
        ' Button8 needs currpk.id > 0, while Button7 is enabled for any currpk that is set.
        Button8.Enabled = currpk IsNot Nothing AndAlso currpk.id > 0
    End Sub
End Class
