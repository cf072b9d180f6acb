' Connects the main window's menus, toolbar buttons, context menus and DotNetBar items to the
' program's windows, dialogs and database actions. Most handlers build a form, hand it the shared
' connection connobj, the settings object progsetting or Database_* collections, show it modally
' and dispose it afterwards. Several handlers find out which of their many Handles items fired by
' comparing sender against a table or a chain of Is tests, so one method serves every menu, button
' and toolbar copy of an action. Where a dialog can edit a register held in memory, the matching
' Läs* method runs after the dialog to read it in again. Closing the window logs the current user
' out in the database, after a backup when the setting asks for one.
Imports System.IO

' The MDI's menus, toolbar and context menus joined to their screens and actions (Arkiv, Visa, Skapa,
' Hjälp, Register = ContextMenu2, Verktyg = ContextMenu3 and its hidden dropdown, ContextMenu1, the
' toolbar and the DotNetBar items). The Skapa/Avisera/… actions are Shared so the Tools window can call them.
Partial Public Class DalrorioMDI
    Inherits System.Windows.Forms.Form

    ''' <summary>Places the DotNetBar items on a bar under the toolbar and gives the window its context menu.</summary>
    Private Sub DalrorioMDI_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The five DotNetBar items are moved out of wherever the designer put them and into this
        ' bar, which is only built here at load.
        Dim bar As New DevComponents.DotNetBar.RibbonBar
        bar.Dock = DockStyle.Top
        bar.Height = 30
        bar.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {ButtonItem20, ButtonItem6, CheckBoxItem10, CheckBoxItem11, CheckBoxItem12})
        Me.Controls.Add(bar)
        ' Docked controls are laid out from the back of the z-order to the front, so bringing the
        ' bar to the front makes it dock last among the Top-docked controls and sit below those
        ' already there, such as the toolbar.
        bar.BringToFront()
        ' Right-clicking the form's own surface opens ContextMenu1.
        Me.ContextMenu = ContextMenu1
    End Sub

#Region "Arkiv, Visa, Skapa"
    Private Sub Avsluta_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Avsluta.Click
        ' Closing the form raises FormClosed, so quitting from the menu goes through the logout
        ' and backup below.
        Me.Close()
    End Sub

    ''' <summary>Leaving the program logs the user out, after the backup that the setting "taenbackupvidutloggning" asks for.</summary>
    Private Sub DalrorioMDI_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        Dim us As cl_skapa.user = progsetting.CurrentUser
        ' With no logged-in user or no open connection there is nothing to log out, so the backup
        ' is skipped as well.
        If us Is Nothing OrElse connobj Is Nothing Then Exit Sub
        If progsetting.taenbackupvidutloggning Then Tabackup()
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = connobj
        cmd.CommandText = "UPDATE Användare SET inloggad = 0 WHERE [Användar-ID] = ?"
        ' The ? placeholder is positional in ADODB, so this single appended parameter supplies the
        ' user's ID to it.
        cmd.Parameters.Append(cmd.CreateParameter("id", ADODB.DataTypeEnum.adInteger, , , us.ID))
        cmd.Execute()
        ' The in-memory flag is only cleared after Execute returns; if the UPDATE throws, the user
        ' object keeps inloggad set.
        us.inloggad = False
    End Sub

    ''' <summary>Visa > Inbetalningar (toolbar, F5): the payments window as an MDI child, one at a time.</summary>
    Private Sub But_Inbetalningar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles But_Inbetalningar.Click, Menu_Visa_INB.Click
        ' The window is kept in frmMinaBet and reused; once it has been closed it is disposed, and
        ' the next click builds a fresh one.
        If frmMinaBet Is Nothing OrElse frmMinaBet.IsDisposed Then
            frmMinaBet = New frmBetalningar
            frmMinaBet.MdiParent = Me
        End If
        frmMinaBet.WindowState = FormWindowState.Maximized
        frmMinaBet.Show()
        ' Show on an already visible child does not raise it, so Activate brings the existing
        ' window to the front.
        frmMinaBet.Activate()
    End Sub

    Private Sub Skapa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Skapa_Ägare.Click, But_SkapaÄgare.Click, MenuItem12.Click, ButtonItem4.Click, Button_Skapaägare.Click,
            Skapa_fastighet.Click, But_SkapaFastighet.Click, MenuItem13.Click, ButtonItem5.Click, Button_Skapafastighet.Click,
            Skapa_Hyresobjekt.Click, But_SkapaHyresobjekt.Click, MenuItem14.Click, ButtonItem8.Click,
            Skapa_Hyresgäst.Click, But_SkapaHyresgäst.Click, MenuItem16.Click, ButtonItem9.Click, Button_Skapahyresgäst.Click,
            Skapa_Avtal.Click, But_SkapaAvtal.Click, ButtonItem10.Click
        ' Row i of this table lists every control that opens wizard page i, in the order
        ' VisaSkapa(Integer) expects: 0 owner, 1 property, 2 rental object, 3 tenant, 4 contract.
        Dim sidor()() As Object = {New Object() {Skapa_Ägare, But_SkapaÄgare, MenuItem12, ButtonItem4, Button_Skapaägare},
            New Object() {Skapa_fastighet, But_SkapaFastighet, MenuItem13, ButtonItem5, Button_Skapafastighet},
            New Object() {Skapa_Hyresobjekt, But_SkapaHyresobjekt, MenuItem14, ButtonItem8},
            New Object() {Skapa_Hyresgäst, But_SkapaHyresgäst, MenuItem16, ButtonItem9, Button_Skapahyresgäst},
            New Object() {Skapa_Avtal, But_SkapaAvtal, ButtonItem10}}
        For i As Integer = 0 To sidor.Length - 1
            ' Each handled control sits in exactly one row, so one click opens the wizard once.
            ' Example: MenuItem13 is found in row 1, giving VisaSkapa(1) and Panel_Fast.
            If Array.IndexOf(sidor(i), sender) >= 0 Then VisaSkapa(i)
        Next
    End Sub

    ''' <summary>
    ''' The Skapa wizard at its page: 0 owner, 1 property, 2 rental object, 3 tenant, 4 contract (-1:
    ''' the wizard's own first page).
    ''' </summary>
    Public Shared Sub VisaSkapa(ByVal vad As Integer)
        Dim frm As New Skapa
        Dim sida As Panel = Nothing
        ' Any value other than 0 to 4, including -1, leaves sida as Nothing, and the overload
        ' below then keeps the wizard's own start page.
        Select Case vad
            Case 0 : sida = frm.Panel_Owner
            Case 1 : sida = frm.Panel_Fast
            Case 2 : sida = frm.Panel_HO
            Case 3 : sida = frm.Panel_HG
            Case 4 : sida = frm.Panel_Avt
        End Select
        VisaSkapa(frm, sida)
    End Sub

    Private Shared Sub VisaSkapa(ByVal frm As Skapa, ByVal sida As Panel)
        If sida IsNot Nothing Then
            ' Both panels are set before ShowDialog, so the wizard opens directly on the chosen
            ' page and treats it as its first.
            frm.StartPanel = sida
            frm.CurrentPanel = sida
        End If
        frm.ShowDialog()
        ' ShowDialog does not dispose the form when it closes, so the dialog is disposed here once
        ' it returns.
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Shared, like the other Visa* helpers here, so the Tools window can open these dialogs
    ''' without a reference to the MDI form.
    ''' </summary>
    Public Shared Sub VisaAvisering()
        Dim frm As New Avisera
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    Public Shared Sub VisaHyresförändring()
        Dim frm As New frmÄndrahyra
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    Public Shared Sub VisaPåminnelse()
        Dim frm As New frmPåminnelse
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    Public Shared Sub VisaUppsägning()
        Dim frm As New frmUppsägning
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    Private Sub But_Avisering_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles But_Avisering.Click, MenuItem17.Click, ButtonItem11.Click
        ' While mykanejavisera is set, the notice button does nothing, without a message; the
        ' reminder and reprint handlers check the same flag.
        If Not mykanejavisera Then VisaAvisering()
    End Sub

    Private Sub But_Hyresförändring_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles But_Hyresförändring.Click, ButtonItem12.Click
        VisaHyresförändring()
    End Sub

    Private Sub But_Påminnelse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles But_Påminnelse.Click, ButtonItem13.Click
        If Not mykanejavisera Then VisaPåminnelse()
    End Sub

    ''' <summary>Toolbar Rapporter: the report host with the program's settings, database and contracts.</summary>
    Private Sub But_Rapporter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles But_Rapporter.Click
        Dim frm As New Rapporter.frmRapporter
        ' The report host receives the settings, connection, contract collection and version
        ' before Sättfärger and Show; it is shown modeless and is not disposed here.
        frm.progsettings = progsetting
        frm.connobj = connobj
        frm.AvtCollection = Database_avtalcoll
        frm.version = progversion
        frm.Sättfärger(progsetting)
        frm.Show()
    End Sub

    ''' <summary>Toolbar Register and Verktyg drop their menus under the button.</summary>
    Private Sub But_Visa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles But_Visa.Click, But_Verktyg.Click
        Dim knapp As ToolStripItem = CType(sender, ToolStripItem)
        ' But_Visa (Register) opens ContextMenu2; any other sender, which here can only be
        ' But_Verktyg, opens ContextMenu3.
        Dim meny As ContextMenu = IIf(knapp Is But_Visa, ContextMenu2, ContextMenu3)
        ' The point is in ToolStrip1's coordinates: the button's left edge at its bottom edge, so
        ' the menu drops straight under the clicked button.
        meny.Show(ToolStrip1, New Point(knapp.Bounds.Left, knapp.Bounds.Bottom))
    End Sub
    ''' <summary>The bar's third filter beside Uthyrda/Outhyrda objekt: the three exclude each other; Mina objekt is listed again.</summary>
    Private Sub CheckBoxItem12_CheckedChanged(sender As Object, e As DevComponents.DotNetBar.CheckBoxChangeEventArgs) Handles CheckBoxItem12.CheckedChanged
        ' On a single-line If, both statements after the colon belong to Then, so the other two
        ' filters are only cleared when this one becomes checked. Unchecking it clears nothing and
        ' checks nothing.
        If CheckBoxItem12.Checked Then CheckBoxItem10.Checked = False : CheckBoxItem11.Checked = False
        ' The list is refreshed on every change, unchecking included. The search text comes from
        ' ComboBoxItem5 while it is visible and from TextBoxItem4 otherwise.
        frmMinaObjekt.VisaObjekt(Nothing, IIf(ComboBoxItem5.Visible, ComboBoxItem5.Text.Trim, TextBoxItem4.Text.Trim), ComboBoxItem5.SelectedItem)
    End Sub
#End Region

#Region "Hjälp"
    Private Sub Taenbackup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Taenbackup.Click
        ' The confirmation only appears when Tabackup returns True, and it names the Backup folder
        ' under databaspath.
        If Tabackup() Then MsgBox("Backup-kopian är sparad i " & Path.Combine(progsetting.databaspath, "Backup") & ".", MsgBoxStyle.Information, "Backup")
    End Sub

    ''' <summary>
    ''' Hjälp > Återställ en backup-kopia: the chosen copy replaces df_db.mdb (a backup of the current file is
    ''' taken first), and the database is opened and read in again.
    ''' </summary>
    Private Sub Återställenbackup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Återställenbackup.Click
        ' The dialog opens in the Backup folder under databaspath, but the file that is replaced
        ' is the path stored in the registry setting databassökväg.
        OpenFileDialog1.InitialDirectory = Path.Combine(progsetting.databaspath, "Backup")
        OpenFileDialog1.Filter = "Databas|*.mdb"
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        Återställbackup(OpenFileDialog1.FileName)
    End Sub

    Public Sub Återställbackup(ByVal fil As String)
        Dim sökväg As String = GetSetting("Dalrorio", "Databas", "databassökväg", "")
        ' Nothing is restored, and no message is shown, when no database path is stored or when
        ' progsetting.SQL is set.
        If sökväg = "" OrElse progsetting.SQL Then Exit Sub
        If MsgBox("Den nuvarande databasen ersätts med" & vbCrLf & fil & vbCrLf & vbCrLf & "Fortsätt?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Återställ backup") <> MsgBoxResult.Yes Then Exit Sub
        ' Read first: the safety copy taken in the same second has the chosen copy's name.
        Dim kopia() As Byte = File.ReadAllBytes(fil)
        ' A backup of the current database is taken before it is overwritten, so the restore can
        ' itself be undone from the Backup folder.
        Tabackup()
        ' The connection is closed before the bytes are written so that it does not keep the
        ' database file open, and ÖppnaDatabas opens it again afterwards.
        connobj.Close()
        File.WriteAllBytes(sökväg, kopia)
        ÖppnaDatabas()
        ' LäsAllt reads the collections in again only if dbsopen shows that the database reopened;
        ' the success message is shown either way.
        If dbsopen Then LäsAllt()
        MsgBox("Backup-kopian är återställd.", MsgBoxStyle.Information, "Återställ backup")
    End Sub

    ''' <summary>
    ''' Hjälp > Support: the database folder sent to (MPut) or fetched from (MGet) the support FTP server.
    ''' The server is the program's setting Dalrorio\Support\{server, port, user, password}; with none set
    ''' nothing is sent.
    ''' </summary>
    Private Sub Senddatabase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Senddatabase.Click, Getdatabase.Click
        ' The server setting is the only required value; an empty one stops here with a message,
        ' before either FTP form is created.
        Dim server As String = GetSetting("Dalrorio", "Support", "server", "")
        If server = "" Then
            MsgBox("Ingen supportserver är inställd (Dalrorio\Support\server).", MsgBoxStyle.Exclamation, "Support")
            Exit Sub
        End If
        Dim fält() As TextBox
        Dim frm As Form
        If sender Is Senddatabase Then
            Dim put As New MPut.frmMain
            fält = New TextBox() {put.txtHost, put.txtPort, put.txtUser, put.txtPass}
            ' Uploading uses the wildcard df_db.* in the database folder, so every file named
            ' df_db is sent, whatever its extension.
            put.txtWildcard.Text = Path.Combine(progsetting.databaspath, "df_db.*")
            frm = put
        Else
            Dim hämta As New MGet.frmMain
            fält = New TextBox() {hämta.txtHost, hämta.txtPort, hämta.txtUser, hämta.txtPass}
            ' Downloading writes into the database folder itself.
            hämta.txtLocalRoot.Text = progsetting.databaspath
            frm = hämta
        End If
        fält(0).Text = server
        ' The port defaults to 21 when the setting is absent; the user and password default to
        ' empty.
        fält(1).Text = GetSetting("Dalrorio", "Support", "port", "21")
        fält(2).Text = GetSetting("Dalrorio", "Support", "user", "")
        fält(3).Text = GetSetting("Dalrorio", "Support", "password", "")
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    ''' <summary>Hjälp > Fjärrsupport: the remote-support program installed beside the program (Fjärrsupport.exe).</summary>
    Private Sub Fjarrsupport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fjarrsupport.Click
        ' The path is built from Application.StartupPath, so the helper has to be installed in the
        ' same folder as the program's executable.
        Dim fil As String = Path.Combine(Application.StartupPath, "Fjärrsupport.exe")
        If File.Exists(fil) Then
            Process.Start(fil)
        Else
            MsgBox("Fjärrsupportprogrammet finns inte installerat (" & fil & ").", MsgBoxStyle.Information, "Fjärrsupport")
        End If
    End Sub

    Private Sub Beställ_Aviblanketter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Beställ_Aviblanketter.Click
        Dim frm As New frmBeställavier
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    Private Sub HJÄLP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HJÄLP.Click, Hjälp_Index.Click
        ' The program's own help: an RTF file of its Hjälp folder, shown by cl_skapa.
        Klass().ShowHelp("Hjälp\Innehåll.rtf")
    End Sub

    ''' <summary>Hjälp > Användarinformation: the registration dialog with the stored details; OK saves them when they pass its check.</summary>
    Private Sub Userinfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Userinfo.Click
        Dim frm As New Anvinfo
        frm.MaxBox1.Text = GetSetting("Dalrorio", "Användarinformation", "username", "")
        frm.MaxBox2.Text = GetSetting("Dalrorio", "Användarinformation", "company", "")
        frm.MaxBox3.Text = GetSetting("Dalrorio", "Användarinformation", "productid", "")
        ' AndAlso means Kontrollera only runs after OK. On Cancel, or when the check fails,
        ' nothing is saved and the stored values stay as they were.
        If frm.ShowDialog() = DialogResult.OK AndAlso frm.Kontrollera() Then
            ' Values are trimmed before they are saved, so surrounding spaces typed in the dialog
            ' are not stored.
            SaveSetting("Dalrorio", "Användarinformation", "username", frm.MaxBox1.Text.Trim)
            SaveSetting("Dalrorio", "Användarinformation", "company", frm.MaxBox2.Text.Trim)
            SaveSetting("Dalrorio", "Användarinformation", "productid", frm.MaxBox3.Text.Trim)
        End If
        frm.Dispose()
    End Sub

    Private Sub Refresh_dbs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Refresh_dbs.Click
        Me.Cursor = Cursors.WaitCursor
        ' LäsAllt reads every collection in again, with a wait cursor around it.
        LäsAllt()
        Me.Cursor = Cursors.Default
        ' An open Mina objekt window is closed and opened again through its own button handler, so
        ' that it shows the collections just read. If it was not open, it stays closed.
        If Myfrmminaobjekt IsNot Nothing AndAlso Not Myfrmminaobjekt.IsDisposed Then
            Myfrmminaobjekt.Close()
            But_Minaobjekt_Click(sender, e)
        End If
    End Sub

    Private Sub Statistik_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Statistik.Click
        ' The counts come from the collections in memory as they were last read, not from a new
        ' query against the database.
        MsgBox("Fastighetsägare: " & Database_ägarecoll.Count & vbCrLf & "Fastigheter: " & Database_fastcoll.Count & vbCrLf &
               "Hyresobjekt: " & Database_hocoll.Count & vbCrLf & "Hyresgäster: " & Database_hgcoll.Count & vbCrLf &
               "Avtal: " & Database_avtalcoll.Count, MsgBoxStyle.Information, "Statistik")
    End Sub

    Private Sub OM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OM.Click
        MsgBox("dinafastigheter" & vbCrLf & "Version " & progversion & vbCrLf & vbCrLf & "Licensierad till " & progsetting.company, MsgBoxStyle.Information, "Om dinafastigheter")
    End Sub
#End Region

#Region "Register (ContextMenu2)"
    ''' <summary>A register list: minahyresgäster shows the register its caption names.</summary>
    Public Shared Sub VisaRegister(ByVal rubrik As String)
        Dim vind As New minahyresgäster
        ' The caption is what tells minahyresgäster which register to show, so it has to match one
        ' of the register names that window knows.
        vind.Text = rubrik
        vind.progsettings = progsetting
        vind.ShowDialog()
        vind.Dispose()
    End Sub

    Private Sub Register_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Visa_Fastighetsägare.Click, Menu_Stadsdel.Click, Visa_Fastigheter.Click,
            Visa_Område.Click, Visa_Hyresgäster.Click, Visa_Typer.Click, Visa_Koder.Click, Visa_motpart.Click, Visa_Kontoplan.Click, Visa_Bokföringskonton.Click,
            Visa_Uppsägningstider.Click, Visa_Förlängningstider.Click, Visa_Dokumenttyper.Click, Menu_Lghregister.Click, LägenhetsregisterToolStripMenuItem.Click
        ' The caption is the clicked item's own Text, read through late binding, so renaming any
        ' of these menu items changes which register opens.
        VisaRegister(sender.Text)
    End Sub

    Private Sub Register2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Visa_externa.Click, MenuItem27.Click, Visa_Kategorier.Click,
            Menu_Vind.Click, Menu_Hyresomkostnader.Click, Visa_AviPåmtexter.Click, Menu_prioritering.Click, Visa_KPI.Click, VisaAjournaler.Click,
            VisaIjournaler.Click, VIsaINFjournaler.Click, VIsaYTFjournaler.Click, VisaDepJournaler.Click, Visa_Outhyrt.Click
        Dim rubriker As New Dictionary(Of Object, String) From {{Visa_externa, "Kontakter"}, {MenuItem27, "E-faktura bank"}, {Visa_Kategorier, "Kategorier"},
            {Menu_Vind, "Gemensamma ytor"}, {Menu_Hyresomkostnader, "Hyresomkostnader"}, {Visa_AviPåmtexter, "Avimeddelande/Påminnelsetexter"}, {Menu_prioritering, "Prioriteringstyper"},
            {Visa_KPI, "Konsumentprisindex"}, {VisaAjournaler, "Avijournaler"},
            {VisaIjournaler, "Inbetalningsjournaler"}, {VIsaINFjournaler, "Inrefond journaler"}, {VIsaYTFjournaler, "Yttrefond journaler"},
            {VisaDepJournaler, "Depositionsjournaler"}, {Visa_Outhyrt, "Outhyrt journaler"}}
        VisaRegister(rubriker(sender))
    End Sub

    Private Sub Visa_KÖ_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Visa_KÖ.Click, Visa_LO.Click, Menu_dfmobil.Click,
            DinafastigheterMobilToolStripMenuItem.Click, MenuItem20.Click, SkapaBrevToolStripMenuItem.Click
        Dim frm As New Skapa
        ' Panel_mob is the default, used by the two mobile items; the tests below choose other
        ' pages for the remaining senders.
        Dim sida As Panel = frm.Panel_mob
        If sender Is Visa_KÖ Then sida = frm.Panel_KÖ
        If sender Is Visa_LO Then
            sida = frm.Panel_LO
            ' VisaLO prepares the page's contents before the dialog is shown.
            frm.VisaLO()
        End If
        If sender Is MenuItem20 Or sender Is SkapaBrevToolStripMenuItem Then sida = frm.Panel_Brev
        ' sida is never Nothing here, so the wizard always opens on the chosen page instead of its
        ' own first page.
        VisaSkapa(frm, sida)
    End Sub

    ''' <summary>Verktyg > Skriv ut avier: Avisera's reprint of a period's notices, from its Panel_Aviom (as the notice run, not for a user who may not notice).</summary>
    Private Sub Menu_Skrivutavier_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Menu_Skrivutavier.Click
        If mykanejavisera Then Exit Sub
        Dim frm As New Avisera
        frm.StartPanel = frm.Panel_Aviom
        frm.CurrentPanel = frm.Panel_Aviom
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    ''' <summary>Uppdelning/Sammanslagning av lokalytor: the termination wizard's split or merge of premises, from its Panel_Lok.</summary>
    Private Sub Uppdelningytor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Uppdelningytor.Click, UppdelningSammanslagningAvLokalytorToolStripMenuItem.Click
        Dim frm As New frmUppsägning
        ' VisaFastigheter fills the wizard before the start page is set and the dialog is shown.
        frm.VisaFastigheter()
        frm.StartPanel = frm.Panel_Lok
        frm.CurrentPanel = frm.Panel_Lok
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    ''' <summary>Teknisk förvaltning registers and keys, through cl_teknik's dialogs.</summary>
    Private Sub TF_Rum_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TF_Rum.Click, TF_Rumsdelar.Click, TF_Utrustning.Click,
            TF_Händelsetyper.Click, TF_Koder.Click, MenuNycklar.Click, TF_Intervall.Click
        Dim tek As New cl_teknik.Class1
        tek.Conn = connobj
        tek.progsetting = progsetting
        ' On a single-line If, the Läs* call after the colon only runs for its own sender. It
        ' reads the register in again once the dialog returns, so the edits show in memory.
        If sender Is TF_Rum Then tek.Visarum(Database_rumstyper) : Läsrumstyper()
        ' Room parts are not read in again after their dialog, unlike the other registers here.
        If sender Is TF_Rumsdelar Then tek.Visarumsdelar(Database_rumsdelar)
        If sender Is TF_Utrustning Then tek.VisaUtrustning(Database_Utrustning) : Läsutrustning()
        If sender Is TF_Händelsetyper Then tek.VisaRondHändelser(Myrondhändelsetypcollection) : Läsrondhändelsetyper()
        If sender Is TF_Koder Then tek.Visaåtgärdskoder(Database_planåtgkodcoll) : LäsÅtgärdskoder()
        ' Intervals are not edited through the cl_teknik object; Klass().HämtaIntervall takes the
        ' connection, and LäsIntervall then reads the intervals in again.
        If sender Is TF_Intervall Then Klass().HämtaIntervall(connobj) : LäsIntervall()
        If sender Is MenuNycklar Then tek.Visanycklar(Database_nyckelcoll) : LäsNycklar()
    End Sub

    Private Sub Visa_Nyckeltyper_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Visa_Nyckeltyper.Click
        VisaRegister("Nyckeltyper")
    End Sub

    Private Sub Visa_Inställningar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Visa_Inställningar.Click
        ' Without an argument the settings open as they normally do; Menu_HGPortal passes
        ' "Boendeportal" to open them on that part.
        Visainställningar()
    End Sub
#End Region

#Region "Verktyg (ContextMenu3 and the hidden dropdown)"
    Private Sub Menu_Indexräknare_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Menu_Indexräknare.Click, IndexräknareToolStripMenuItem.Click
        Dim räknare As New cyvovel.Class1
        räknare.conn = connobj
        räknare.progsettings = progsetting
        räknare.Visaräknare()
    End Sub

    Private Sub MenuItem22_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem22.Click, SIEÖverföringToolStripMenuItem.Click
        Dim avi As New Avisering.Class1
        avi.DbConnection = connobj
        avi.progsetting = progsetting
        avi.progversion = progversion
        ' The SIE transfer receives the owner collection and Database_kontoplan in addition to the
        ' connection, settings and version.
        avi.VisaSIEData(Database_ägarecoll, Database_kontoplan)
    End Sub

    Private Sub Menu_Webfelanmälan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Menu_Webfelanmälan.Click, WebfelanmälanToolStripMenuItem.Click
        Dim wi As New cl_webfel.Class1
        wi.conn = connobj
        wi.progsettings = progsetting
        wi.avtcoll = Database_avtalcoll
        wi.ägcoll = Database_ägarecoll
        wi.fastcoll = Database_fastcoll
        wi.hocoll = Database_hocoll
        wi.usercoll = Database_Usercol
        wi.externcoll = Database_extkontcoll
        wi.VisaFel()
        ' The fault reports are read in again once VisaFel returns, so changes made in it reach
        ' the collection in memory.
        Läsfelanmälningar()
    End Sub

    Private Sub BRF_Historik_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BRF_Historik.Click
        VisaBRFHistorik()
    End Sub

    ''' <summary>The associations' owner history (cl_brf's history dialog): Verktyg > Historik Bostadsrätter and Mina objekt's Ägarfördelning.</summary>
    Public Shared Sub VisaBRFHistorik()
        ' The method uses only shared state (connobj, progsetting, Database_hgcoll), which is what
        ' lets it be Shared and be called from Mina objekt.
        Dim frm As New cl_brf.frmBRFHistorik
        frm.conn = connobj
        frm.prog = progsetting
        frm.hgcoll = Database_hgcoll
        ' Visa is called before ShowDialog so the dialog is filled before it opens; the form is
        ' not disposed afterwards.
        frm.Visa()
        frm.ShowDialog()
    End Sub

    Private Sub menu_forvaltarportalen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menu_forvaltarportalen.Click, FörvaltarportalenToolStripMenuItem.Click
        Dim frm As New frmForvaltarportalen
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    Private Sub Menu_HGPortal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Menu_HGPortal.Click
        Visainställningar("Boendeportal")
    End Sub

    ''' <summary>
    ''' The external programs (history log 031, consumption import 012, automatic reports 056) installed
    ''' beside the program (Dalrorio.exe's folder): their window is made by name and given the database and settings.
    ''' </summary>
    Private Sub Menu_Historik_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Menu_Historik.Click, HistorikToolStripMenuItem.Click, menu_inläsning.Click, menu_autorapporter.Click
        ' menu_inläsning and menu_autorapporter each choose their own program; every other sender,
        ' Menu_Historik or HistorikToolStripMenuItem, opens the history log.
        If sender Is menu_inläsning Then
            VisaExterntProgram("extforbrukning.dll", "ext_forbrukning.frmÖverlåtelse")
        ElseIf sender Is menu_autorapporter Then
            VisaExterntProgram("reportmanager.exe", "report_manager.Form1")
        Else
            VisaExterntProgram("extlogg.dll", "ext_logg.frmlogg")
        End If
    End Sub

    Public Shared Function VisaExterntProgram(ByVal fil As String, ByVal typnamn As String) As Form
        ' The file is looked up in the application's base directory, and a missing file gives a
        ' message and Nothing instead of an exception.
        Dim sökväg As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, fil)
        If Not File.Exists(sökväg) Then
            MsgBox("Programmet " & fil & " finns inte installerat.", MsgBoxStyle.Information, "Externa program")
            Return Nothing
        End If
        ' GetType with True throws when the type name is not in the assembly. CreateInstance needs
        ' a public parameterless constructor, and the result must be a Form or the assignment
        ' fails at run time.
        Dim frm As Form = Activator.CreateInstance(Reflection.Assembly.LoadFrom(sökväg).GetType(typnamn, True))
        For Each namn As String In New String() {"conn", "prog", "progsettings"}
            ' "conn" receives connobj, while "prog" and "progsettings" both receive progsetting,
            ' so a form can use either name for the settings.
            Dim värde As Object = IIf(namn = "conn", connobj, progsetting)
            Dim fält As Reflection.FieldInfo = frm.GetType().GetField(namn)
            Dim egenskap As Reflection.PropertyInfo = frm.GetType().GetProperty(namn)
            ' Only public members are found. A form that has a public field conn and a property
            ' prog gets both set, and a name it lacks, such as progsettings, is skipped without
            ' error.
            If fält IsNot Nothing Then fält.SetValue(frm, värde)
            If egenskap IsNot Nothing AndAlso egenskap.CanWrite Then egenskap.SetValue(frm, värde, Nothing)
        Next
        ' The window is shown modeless and returned, so a caller can keep a reference to it; the
        ' menu handler above ignores the return value.
        frm.Show()
        Return frm
    End Function
#End Region

End Class
