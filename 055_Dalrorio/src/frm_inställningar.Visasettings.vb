' Builds the list of settings pages and fills several data lists on the form. On Load the form
' takes its colors from the program settings, and Visasettings then adds one Institem per page to
' ListBox1. The pages chosen depend on license and feature flags in progsetting, and each item
' carries the panel it shows, starting with visad False. Selecting an entry hides all panels,
' shows that item's box, and passes the item to Visadata, which fills the controls the first time.
' VisaSteg2settings builds a similar set of pages as sidebar buttons. Other routines list owners
' and inspection users over the shared ADO connection, and UppdateraÄgareBoendeportal writes one
' flag to the separate resident-portal SQL Server database after checking the manager login
' entered on the page.
Imports Dalrorio.kontrakt

Partial Public Class frm_inställningar
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Exposes the backing field myconn. The queries shown in this class use connobj, not this
    ''' property.
    ''' </summary>
    Public Property conn() As ADODB.Connection
        Get
            Return myconn
        End Get
        Set(ByVal value As ADODB.Connection)
            myconn = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the page list as buttons on the first sidebar panel, with each button's Tag holding
    ''' its Institem. The order of the Add calls is the order the user sees. Pages depend on
    ''' stegversion &gt; 1, brf, hartf and a licensed user count above 1.
    ''' </summary>
    Sub VisaSteg2settings(ByVal var As String)
        Dim item As Institem, it As DevComponents.DotNetBar.ButtonItem

        item = New Institem(Generella, "Generella inställningar")
        item.visad = False
        it = New DevComponents.DotNetBar.ButtonItem(item.Namn, item.Namn)
        it.Tag = item
        SideBar1.Panels(0).SubItems.Add(it)

        GroupBox7.Visible = True

        item = New Institem(minaobjekt, "Mina objekt")
        item.visad = False
        it = New DevComponents.DotNetBar.ButtonItem(item.Namn, item.Namn)
        it.Tag = item
        SideBar1.Panels(0).SubItems.Add(it)

        ' The order choices must exist before Visadata clamps and sets their index.
        ComboBox2.Items.Add("Fastighetsägare, fastighet, hyresobjekt")
        ComboBox2.Items.Add("Fastighet, hyresobjekt")

        ComboBox2.SelectedIndex = 0
        RadioButton1.Checked = True

        item = New Institem(Inbetalningar, "Inbetalningar")
        item.visad = False
        it = New DevComponents.DotNetBar.ButtonItem(item.Namn, item.Namn)
        it.Tag = item
        ' The item is always created but is added only when stegversion is above 1; otherwise it
        ' is dropped.
        If progsetting.stegversion > 1 Then
            SideBar1.Panels(0).SubItems.Add(it)
        End If

        item = New Institem(Avier, "Avisering/Avier")
        item.visad = False
        it = New DevComponents.DotNetBar.ButtonItem(item.Namn, item.Namn)
        it.Tag = item
        SideBar1.Panels(0).SubItems.Add(it)

        ComboBox1.Items.Add("1 sida med ett inbetalningskort")
        ComboBox1.Items.Add("1 sida med 3 inbetalningskort")
        ComboBox1.Items.Add("1 sida med 3 inbetalningskort + försättsblad")

        ComboBox1.SelectedIndex = 0

        If progsetting.stegversion > 1 Then
            item = New Institem(DMB, "Dröjsmålsdebitering")
            item.visad = False
            it = New DevComponents.DotNetBar.ButtonItem(item.Namn, item.Namn)
            it.Tag = item
            SideBar1.Panels(0).SubItems.Add(it)
        End If


        item = New Institem(Autogiro, "Autogiro")
        item.visad = False
        it = New DevComponents.DotNetBar.ButtonItem(item.Namn, item.Namn)
        it.Tag = item
        SideBar1.Panels(0).SubItems.Add(it)

        item = New Institem(Kontrakt, "Kontrakt")
        item.visad = False
        it = New DevComponents.DotNetBar.ButtonItem(item.Namn, item.Namn)
        it.Tag = item
        SideBar1.Panels(0).SubItems.Add(it)

        If progsetting.brf Then
            item = New Institem(Brf, "Bostadsrätt")
            item.visad = False
            it = New DevComponents.DotNetBar.ButtonItem(item.Namn, item.Namn)
            it.Tag = item
            SideBar1.Panels(0).SubItems.Add(it)
        End If

        item = New Institem(Ekonomi, "Ekonomi inställningar")
        item.visad = False
        it = New DevComponents.DotNetBar.ButtonItem(item.Namn, item.Namn)
        it.Tag = item
        SideBar1.Panels(0).SubItems.Add(it)

        If progsetting.hartf Then
            item = New Institem(TF, "Teknisk förvaltning")
            item.visad = False
            it = New DevComponents.DotNetBar.ButtonItem(item.Namn, item.Namn)
            it.Tag = item
            SideBar1.Panels(0).SubItems.Add(it)
        End If

        item = New Institem(Databas, "Databashantering")
        item.visad = False
        it = New DevComponents.DotNetBar.ButtonItem(item.Namn, item.Namn)
        it.Tag = item
        SideBar1.Panels(0).SubItems.Add(it)
        ' The Användare page and the license text appear only when more than one concurrent user
        ' is licensed.
        If progsetting.antalanvändare > 1 Then
            Label10.Text = "Er licens tillåter " & progsetting.antalanvändare & " samtidiga användare."
            item = New Institem(Användare, "Användare")
            it = New DevComponents.DotNetBar.ButtonItem(item.Namn, item.Namn)
            item.visad = False
            it.Tag = item
            SideBar1.Panels(0).SubItems.Add(it)
        End If


        item = New Institem(Utseende, "Program utseende")
        item.visad = False
        it = New DevComponents.DotNetBar.ButtonItem(item.Namn, item.Namn)
        it.Tag = item
        SideBar1.Panels(0).SubItems.Add(it)


        If progsetting.stegversion > 1 Then
            item = New Institem(Rapporter, "Rapporter")
            item.visad = False
            it = New DevComponents.DotNetBar.ButtonItem(item.Namn, item.Namn)
            it.Tag = item
            SideBar1.Panels(0).SubItems.Add(it)
        End If


        ' When a page name is passed, the matching ListBox1 entry is selected and the list is
        ' disabled, so that page stays the only one reachable.
        If var <> "" Then
            For Each item In ListBox1.Items
                If item.Namn = var Then
                    ListBox1.SelectedItem = item
                    ListBox1.Enabled = False
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Lists the inspection users of one owner, sorted by name. Column 0 is the name, and the
    ''' subitems are the user name and then the password. Each row's Tag is the user's ID, for later
    ''' edits.
    ''' </summary>
    Private Sub Visamobilbesiktningsanvändare(ByVal ägid As Long)
        Dim rs As ADODB.Recordset = Nothing
        Dim sql As String = ""
        Dim item As ListViewItem = Nothing

        ListView4.Items.Clear()
        sql = "SELECT [Besiktningsanvändare-ID] AS anvid, [Fastighetsägare-ID] AS ägid, Namn, Anvnamn, lösenord FROM Besiktningsanvändare WHERE [Fastighetsägare-ID] = " & ägid & " ORDER BY Besiktningsanvändare.Namn;"
        rs = New ADODB.Recordset
        rs.Open(sql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        ' The recordset is read forward one row at a time, and then closed and released.
        Do Until rs.EOF = True

            item = ListView4.Items.Add(rs.Fields("Namn").Value)
            item.Tag = rs.Fields("anvid").Value
            item.SubItems.Add(rs.Fields("Anvnamn").Value)
            item.SubItems.Add(rs.Fields("lösenord").Value)

            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Works in three stages. First it connects with the connection string stored in the registry.
    ''' Then it checks the manager number and password typed on the page against
    ''' Boendeportal_Förvaltare. Finally, only if the login matched and a mapping row exists, it
    ''' sets visafelanmälan to val. A failure in the first two stages leaves the portal database
    ''' unchanged.
    ''' </summary>
    Private Sub UppdateraÄgareBoendeportal(ByVal val As Integer)
        Dim KundCn As SqlClient.SqlConnection
        Dim rs As SqlClient.SqlDataReader = Nothing
        Dim err As Boolean = False
        Dim sql As String = ""
        Dim förvid As Long = 0

        Try
            ' Connection failure restores the cursor, releases the connection, tells the user that
            ' nothing was saved, and leaves the method.
            If KundCn Is Nothing Then
                KundCn = New SqlClient.SqlConnection
                KundCn.ConnectionString = GetSetting("Dalrorio", "Databas", "SQLconnstrBoendeportal", "") ' the residents' portal (Boendeportal database)
                KundCn.Open()
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Forms.Cursors.Default
            err = True
            If Not KundCn Is Nothing Then KundCn.Dispose()
            MessageBox.Show("Kunde inte ansluta till boendeportalen. Inställningen sparades inte." & vbCrLf & ex.Message)
            Exit Sub
        End Try

        Try
            ' Both values go in as parameters. The manager number is trimmed and the password is
            ' not, so " 12 " matches manager 12 but a password with a trailing space does not
            ' match its trimmed form.
            sql = "SELECT * FROM Boendeportal_Förvaltare WHERE [Förvaltarenummer] = @forvnr AND Lösenord = @losenord;"
            Dim SQLFörvCmd As SqlClient.SqlCommand = KundCn.CreateCommand()
            SQLFörvCmd.CommandText = sql
            SQLFörvCmd.Parameters.AddWithValue("@forvnr", TextBox25.Text.Trim)
            SQLFörvCmd.Parameters.AddWithValue("@losenord", TextBox26.Text)
            rs = SQLFörvCmd.ExecuteReader()
            ' No matching manager sets err, so the update stage is skipped. Only an exception in
            ' this stage shows a message.
            If rs.HasRows = False Then
                err = True
            Else
                rs.Read()
                ' The manager's FörvID is used to confirm the customer mapping below.
                förvid = rs.Item("FörvID")
            End If
            rs.Close()
            rs.Dispose()
        Catch ex As Exception
            err = True
            If Not rs Is Nothing AndAlso Not rs.IsClosed Then rs.Close()
            MessageBox.Show("Kunde inte kontrollera förvaltaruppgifterna. Inställningen sparades inte." & vbCrLf & ex.Message)
        End Try

        If err = False Then
            Dim kundid As Long = 0
            Dim SQLKundCmd As SqlClient.SqlCommand
            Dim recs As Integer = 0
            ' SubItems(5) of the selected ListView3 row is the portal user name column filled by
            ' VisaBoendeportalKunder. Val reads its leading number, so "1234" gives 1234 and "abc"
            ' gives 0. A row must be selected, because SelectedItems(0) is read outside any Try.
            kundid = CLng(Conversion.Val(ListView3.SelectedItems(0).SubItems(5).Text))

            'kolla om mappningen finns
            sql = "SELECT * FROM Boendeportal_Kunder WHERE [Kund-ID] = " & kundid & " AND FörvID = " & förvid & ";"
            rs = ÖppnaSQLTabell(KundCn, sql)
            ' The flag is written only when this customer is mapped to the verified manager. The
            ' UPDATE itself then filters on Kund-ID alone.
            If rs.HasRows = True Then
                SQLKundCmd = KundCn.CreateCommand()
                SQLKundCmd.CommandText = "UPDATE Boendeportal_Kunder SET visafelanmälan = " & val & " WHERE [Kund-ID] = " & kundid
                recs = SQLKundCmd.ExecuteNonQuery()

            End If
            rs.Close()
            rs.Dispose()

        End If

        ' Reached after both the error path and the success path of the login check, so the
        ' connection is released either way.
        KundCn.Dispose()

    End Sub
    ''' <summary>
    ''' Fills ListView3 with owners and their portal settings. With a logged-in user, it shows only
    ''' owners that user has access to (Åtkomst = -1, VB's True); otherwise it shows all owners.
    ''' Column order is name, four Ja/Nej flags, user name, web, e-mail and phone. Each row's Tag
    ''' holds the owner's ID.
    ''' </summary>
    Sub VisaBoendeportalKunder()
        Dim sql As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Dim item As ListViewItem

        ListView3.Items.Clear()
        If Not progsetting.CurrentUser Is Nothing Then
            sql = "SELECT Fastighetsägare.[Fastighetsägare-ID] AS ägid, Fastighetsägare.Namn, Fastighetsägare.har_boendeportal, Fastighetsägare.boendeportal_visafelanmälan, Fastighetsägare.boendeportal_tillåtadmin, Fastighetsägare.boendeportal_tillåtboende, Fastighetsägare.boendeportal_användarnamn, Fastighetsägare.boendeportal_lösenord, Fastighetsägare.www, Fastighetsägare.epost, Fastighetsägare.Telefon"
            sql = sql & " FROM Fastighetsägare INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
            sql = sql & " WHERE (AnvÅtkomst.[Användar-ID] = " & progsetting.CurrentUser.ID & ") AND (AnvÅtkomst.Åtkomst = -1)"
            sql = sql & " ORDER BY Fastighetsägare.Namn;"

        Else
            sql = "SELECT Fastighetsägare.[Fastighetsägare-ID] AS ägid, Fastighetsägare.Namn, Fastighetsägare.boendeportal_visafelanmälan, Fastighetsägare.har_boendeportal, Fastighetsägare.boendeportal_användarnamn, Fastighetsägare.boendeportal_tillåtadmin, Fastighetsägare.boendeportal_tillåtboende, Fastighetsägare.boendeportal_lösenord, Fastighetsägare.www, Fastighetsägare.epost, Fastighetsägare.Telefon"
            sql = sql & " FROM Fastighetsägare"
            sql = sql & " ORDER BY Fastighetsägare.Namn;"
        End If

        rs = New ADODB.Recordset
        rs.Open(sql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do Until rs.EOF = True
            item = ListView3.Items.Add(rs.Fields("Namn").Value)
            ' Any non-zero value, including -1 for True, is shown as "Ja".
            If rs.Fields("har_boendeportal").Value = 0 Then
                item.SubItems.Add("Nej")
            Else
                item.SubItems.Add("Ja")
            End If

            If rs.Fields("boendeportal_visafelanmälan").Value = 0 Then
                item.SubItems.Add("Nej")
            Else
                item.SubItems.Add("Ja")
            End If

            If rs.Fields("boendeportal_tillåtadmin").Value = 0 Then
                item.SubItems.Add("Nej")
            Else
                item.SubItems.Add("Ja")
            End If

            If rs.Fields("boendeportal_tillåtboende").Value = 0 Then
                item.SubItems.Add("Nej")
            Else
                item.SubItems.Add("Ja")
            End If

            ' This is the sixth column (SubItems index 5), the one UppdateraÄgareBoendeportal
            ' parses as the customer ID.
            item.SubItems.Add(rs.Fields("boendeportal_användarnamn").Value)
            item.SubItems.Add(rs.Fields("www").Value)
            item.SubItems.Add(rs.Fields("epost").Value)
            item.SubItems.Add(rs.Fields("Telefon").Value)

            item.Tag = rs.Fields("ägid").Value
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Colors the form, panels and buttons from the program settings before the page list is built.
    ''' Visasettings runs last, with the page name held in myvar.
    ''' </summary>
    Private Sub frm_inställningar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Sät färg på buttons och bakgrund
        Me.BackColor = DalrorioMDI.progsetting.col2
        Panel1.BackColor = DalrorioMDI.progsetting.col1
        Panel2.BackColor = DalrorioMDI.progsetting.col1

        Button1.BackColor = DalrorioMDI.progsetting.col1
        Button2.BackColor = DalrorioMDI.progsetting.col1
        Button3.BackColor = DalrorioMDI.progsetting.col1
        Button4.BackColor = DalrorioMDI.progsetting.col1
        Button5.BackColor = DalrorioMDI.progsetting.col1
        Button6.BackColor = DalrorioMDI.progsetting.col1
        Button61.BackColor = DalrorioMDI.progsetting.col1
        Button7.BackColor = DalrorioMDI.progsetting.col1
        Button8.BackColor = DalrorioMDI.progsetting.col1
        Button9.BackColor = DalrorioMDI.progsetting.col1
        Button10.BackColor = DalrorioMDI.progsetting.col1
        Button11.BackColor = DalrorioMDI.progsetting.col1
        Button12.BackColor = DalrorioMDI.progsetting.col1
        Button13.BackColor = DalrorioMDI.progsetting.col1
        Button14.BackColor = DalrorioMDI.progsetting.col1
        Button15.BackColor = DalrorioMDI.progsetting.col1
        Button51.BackColor = DalrorioMDI.progsetting.col1
        Button16.BackColor = DalrorioMDI.progsetting.col1
        Button17.BackColor = DalrorioMDI.progsetting.col1
        Button18.BackColor = DalrorioMDI.progsetting.col1
        Button19.BackColor = DalrorioMDI.progsetting.col1
        Button20.BackColor = DalrorioMDI.progsetting.col1
        Button50.BackColor = DalrorioMDI.progsetting.col1
        Button21.BackColor = DalrorioMDI.progsetting.col1
        Button22.BackColor = DalrorioMDI.progsetting.col1
        Button23.BackColor = DalrorioMDI.progsetting.col1
        Button24.BackColor = DalrorioMDI.progsetting.col1
        Button25.BackColor = DalrorioMDI.progsetting.col1
        Button26.BackColor = DalrorioMDI.progsetting.col1
        Button27.BackColor = DalrorioMDI.progsetting.col1
        Button28.BackColor = DalrorioMDI.progsetting.col1
        Button29.BackColor = DalrorioMDI.progsetting.col1
        Button30.BackColor = DalrorioMDI.progsetting.col1
        Button31.BackColor = DalrorioMDI.progsetting.col1
        Button32.BackColor = DalrorioMDI.progsetting.col1
        Button33.BackColor = DalrorioMDI.progsetting.col1
        Button34.BackColor = DalrorioMDI.progsetting.col1
        Button35.BackColor = DalrorioMDI.progsetting.col1
        Button36.BackColor = DalrorioMDI.progsetting.col1
        Button37.BackColor = DalrorioMDI.progsetting.col1
        Button38.BackColor = DalrorioMDI.progsetting.col1
        Button39.BackColor = DalrorioMDI.progsetting.col1
        Button40.BackColor = DalrorioMDI.progsetting.col1
        Button41.BackColor = DalrorioMDI.progsetting.col1
        Button42.BackColor = DalrorioMDI.progsetting.col1
        Button43.BackColor = DalrorioMDI.progsetting.col1
        Button44.BackColor = DalrorioMDI.progsetting.col1
        Button45.BackColor = DalrorioMDI.progsetting.col1
        Button46.BackColor = DalrorioMDI.progsetting.col1
        Button47.BackColor = DalrorioMDI.progsetting.col1
        Button48.BackColor = DalrorioMDI.progsetting.col1

        ' The tab control must have at least two pages, or indexing TabPages(1) throws.
        TabControl1.BackColor = DalrorioMDI.progsetting.col2
        TabControl1.TabPages(0).BackColor = DalrorioMDI.progsetting.col2
        TabControl1.TabPages(1).BackColor = DalrorioMDI.progsetting.col2
        Visasettings(myvar)


    End Sub
    ''' <summary>
    ''' Adds pages to ListBox1 in display order according to the license and feature flags in
    ''' progsetting. It also fills the two combo boxes whose indexes Visadata later clamps. With var
    ''' set, it preselects that page and locks the list.
    ''' </summary>
    Sub Visasettings(ByVal var As String)
        'Lägg in menyerna
        Dim item As Institem
        item = New Institem(Generella, "Generella inställningar")
        item.visad = False
        ListBox1.Items.Add(item)
        GroupBox7.Visible = True
        ' The copy page is offered only when the company name equals one of two fixed names.
        If progsetting.company = "Exempelbolaget KB" Or progsetting.company = "Företaget AB" Then
            item = New Institem(Calberio, "Kopiera avier...")
            item.visad = False
            ListBox1.Items.Add(item)
        End If

        If progsetting.harförvaltarportal Then
            item = New Institem(Förvaltarportal, "Förvaltarportal")
            item.visad = False
            ListBox1.Items.Add(item)
        End If

        If progsetting.boendeportal Then
            item = New Institem(Boendeportal, "Boendeportal")
            item.visad = False
            ListBox1.Items.Add(item)
        End If

        If progsetting.efaktura Then
            item = New Institem(efaktura, "E-faktura")
            item.visad = False
            ListBox1.Items.Add(item)
        End If

        Dim stopp As Boolean = False
        If progsetting.stegversion > 1 Then
            item = New Institem(Förvaltare, "Förvaltarinställningar")
            item.visad = False
            ListBox1.Items.Add(item)
        End If
        item = New Institem(minaobjekt, "Mina objekt")
        item.visad = False
        ListBox1.Items.Add(item)
        ComboBox2.Items.Add("Fastighetsägare, fastighet, hyresobjekt")
        ComboBox2.Items.Add("Fastighet, hyresobjekt")
        ComboBox2.SelectedIndex = 0
        RadioButton1.Checked = True

        ' Like the sidebar version, the item is created regardless but added only for stegversion
        ' above 1.
        item = New Institem(Inbetalningar, "Inbetalningar")
        item.visad = False
        If progsetting.stegversion > 1 Then
            ListBox1.Items.Add(item)
        End If

        item = New Institem(Avier, "Avisering/Avier")
        item.visad = False
        ListBox1.Items.Add(item)
        ComboBox1.Items.Add("1 sida med ett inbetalningskort")
        ComboBox1.Items.Add("1 sida med 3 inbetalningskort")
        ComboBox1.Items.Add("1 sida med 3 inbetalningskort + försättsblad")
        ComboBox1.SelectedIndex = 0
        If progsetting.efaktura Or progsetting.company = "Företaget AB" Then
            item = New Institem(efaktura, "E-faktura")
            item.visad = False
        End If
        If progsetting.stegversion > 1 Then
            item = New Institem(DMB, "Dröjsmålsdebitering")
            item.visad = False
            ListBox1.Items.Add(item)
        End If
        If progsetting.stegversion > 1 Then
            item = New Institem(inkasso, "Inkasso")
            item.visad = False
            ListBox1.Items.Add(item)
        End If

        ' At most one integration page is added. The first true flag in this order wins, and the
        ' first two flags give the same page.
        If progsetting.koppling_vismaadministration Then
            item = New Institem(Vismaadmin, "Integration Visma")
            item.visad = False
            ListBox1.Items.Add(item)
        ElseIf progsetting.koppling_vismabusiness Then
            item = New Institem(Vismaadmin, "Integration Visma")
            item.visad = False
            ListBox1.Items.Add(item)
        ElseIf progsetting.koppling_fortnox Then
            item = New Institem(Fortnox, "Integration Fortnox")
            item.visad = False
            ListBox1.Items.Add(item)
        End If
        item = New Institem(Autogiro, "Autogiro")
        item.visad = False
        ListBox1.Items.Add(item)
        item = New Institem(Kontrakt, "Kontrakt")
        item.visad = False
        ListBox1.Items.Add(item)
        If progsetting.brf Then
            item = New Institem(Brf, "Bostadsrätt")
            item.visad = False
            ListBox1.Items.Add(item)
        End If
        item = New Institem(Ekonomi, "Ekonomi inställningar")
        item.visad = False
        ListBox1.Items.Add(item)

        If progsetting.hartf Then
            item = New Institem(TF, "Teknisk förvaltning")
            item.visad = False
            ListBox1.Items.Add(item)

            ' The mobile inspection page is offered only together with the Teknisk förvaltning
            ' page.
            If progsetting.harmobilbesiktning Then
                item = New Institem(Mobilbesiktning, "Mobil besiktning")
                item.visad = False
                ListBox1.Items.Add(item)
            End If
        End If
        item = New Institem(Databas, "Databashantering")
        item.visad = False
        ListBox1.Items.Add(item)
        If progsetting.antalanvändare > 1 Then
            Label10.Text = "Er licens tillåter " & progsetting.antalanvändare & " samtidiga användare."
            item = New Institem(Användare, "Användare")
            item.visad = False
            ListBox1.Items.Add(item)
        End If
        item = New Institem(Utseende, "Program utseende")
        item.visad = False
        ListBox1.Items.Add(item)
        item = New Institem(Rapporter, "Rapporter")
        item.visad = False
        ListBox1.Items.Add(item)
        ' Pages that Visainställningar saves: e-signing, Mark's portal time and the Internet checks.
        For Each sida As Institem In New Institem() {New Institem(esignering, "E-signering"), New Institem(Mark, "Mark´s portal"), New Institem(Internet, "Internet")}
            ListBox1.Items.Add(sida)
        Next
        If progsetting.harhomeq Then
            item = New Institem(homeq, "HomeQ")
            item.visad = False
            ListBox1.Items.Add(item)
        End If
        ' Setting SelectedItem raises SelectedIndexChanged, which shows and loads that page.
        ' Disabling the list then keeps the user on it. A name that matches no entry leaves the
        ' list unselected and enabled.
        If var <> "" Then
            For Each item In ListBox1.Items
                If item.Namn = var Then
                    ListBox1.SelectedItem = item
                    ListBox1.Enabled = False
                    Exit For
                End If
            Next
        End If


    End Sub

    ''' <summary>
    ''' Hides a fixed set of panels and every listed page's box before showing the chosen one, so at
    ''' most one page panel is visible after any change. When the selection is cleared, every page's
    ''' box stays hidden.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Dim item As Institem
        Avier1.Visible = False
        Avier2.Visible = False
        Avier.Visible = False
        Ek_Avanc.Visible = False
        Generella1.Visible = False
        Generella2.Visible = False
        Inbetalningar1.Visible = False
        efaktura.Visible = False
        homeq.Visible = False
        inkasso.Visible = False
        Boendeportal.Visible = False
        For Each item In ListBox1.Items
            item.box.Visible = False
        Next
        If Not ListBox1.SelectedItem Is Nothing Then
            item = CType(ListBox1.SelectedItem, Institem)
            ' BringToFront puts the shown box above any control occupying the same area. Visadata
            ' then fills it, but only on the item's first selection.
            item.box.Visible = True
            item.box.BringToFront()
            Visadata(item)
        End If
    End Sub
End Class
