' Starts the real MDI on a new database behind a faked valid licence and drives its menus,
' toolbar, settings dialogs and some screens by clicking. Every window a click opens is answered
' by handlers given to StartDialogsvar or FormDriver. Starta builds the database, stores its path
' in the registry value the loader reads, and logs in. Öppnar and ÖppnaVia compare
' Application.OpenForms before and after a click to find the form that click opened. The registry
' path and support server are read at construction and written back in Dispose, and the shared
' DalrorioMDI.connobj is closed and cleared so the next test starts from nothing.
Imports System.IO
Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' Behind the licence check: the MDI's menus (Support too) and toolbar open their
''' screens, backup and restore, the settings dialog saves what the loader reads back, a user made read-only
''' in frmUserRights gets closed menus at the next login, the Tools window's buttons open their screens.
''' </summary>
<Collection("Dalrorio-start")>
Public Class MenyerInstallningarTests
    Implements IDisposable

    ''' <summary>
    ''' Read when the instance is made, before any test writes its own value; "" when the setting
    ''' never existed. Dispose writes it back.
    ''' </summary>
    Private ReadOnly gammalSökväg As String = GetSetting("Dalrorio", "Databas", "databassökväg", "")
    Private ReadOnly gammalServer As String = GetSetting("Dalrorio", "Support", "server", "")
    Private ReadOnly mapp As String = NewTempFolder()
    ''' <summary>
    ''' Set by Starta and replaced when a test restarts the program as another user.
    ''' </summary>
    Private mdi As DalrorioMDI

    Public Sub Dispose() Implements IDisposable.Dispose
        If mdi IsNot Nothing Then mdi.Dispose()
        ' Close can fail when the connection is already closed or connobj is Nothing. The error is
        ' swallowed so the registry settings are still restored.
        Try
            DalrorioMDI.connobj.Close()
        Catch
        End Try
        ' connobj is shared, so it is cleared to keep a later test from reusing this test's
        ' connection.
        DalrorioMDI.connobj = Nothing
        SaveSetting("Dalrorio", "Databas", "databassökväg", gammalSökväg)
        SaveSetting("Dalrorio", "Support", "server", gammalServer)
    End Sub

    ''' <summary>A database with one owner (and with several users an admin, admin/pw), started behind the licence check.</summary>
    Private Sub Starta(ByVal antalanvändare As Integer)
        ' The licence's user count decides whether a separate admin user is created below; with
        ' one user, no user row is added.
        StartHelper.GiltigLicens(antalanvändare)
        Dim sökväg As String = StartHelper.NyDatabas(mapp)
        ' This connection is only for inserting the first rows. It is closed again before the MDI
        ' starts and opens the database itself from the registry path.
        DalrorioMDI.connobj = New ADODB.Connection
        DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sökväg & ";")
        StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Test", "Orgnummer", "556000-0001")
        ' Admin -1 is Jet's value for True, which makes this user an administrator.
        If antalanvändare > 1 Then StartHelper.NyRad("Användare", "Användar-ID", "Namn", "Admin", "User", "admin", "Password", "pw", "Admin", -1)
        DalrorioMDI.connobj.Close()
        SaveSetting("Dalrorio", "Databas", "databassökväg", sökväg)
        mdi = StartHelper.NyMDI()
        ' The login dialog, if it appears, is answered with admin/pw; StartHelper.Starta must
        ' report a successful start.
        Using svar As New StartDialogsvar(StartDialogsvar.Logga("admin", "pw"))
            Assert.True(StartHelper.Starta(mdi))
        End Using
    End Sub

    Private Shared Function M(ByVal f As Object, ByVal namn As String) As Object
        Return StartHelper.Medlem(f, namn)
    End Function

    ''' <summary>A step: the form of this type is on top; act runs on it later (so its own dialogs can open).</summary>
    Private Shared Function Steg(ByVal typnamn As String, ByVal act As Action(Of Form)) As Func(Of Form, Boolean)
        ' Any other form type returns False, so the step does not match it. On a match, act is
        ' posted with BeginInvoke instead of run inline, so the handler returns first and act can
        ' open the form's own dialogs.
        Return Function(f As Form)
                   If f.GetType.Name <> typnamn Then Return False
                   f.BeginInvoke(Sub() act(f))
                   Return True
               End Function
    End Function

    Private Shared Sub Klicka(ByVal f As Form, ByVal knapp As String)
        CType(M(f, knapp), Button).PerformClick()
    End Sub

    ''' <summary>Clicks the item and returns the name of the form it opened (closed again), or "".</summary>
    Private Function Öppnar(ByVal klick As Action) As String
        ' Snapshot of the forms already open, so that only forms the click adds are counted and
        ' closed.
        Dim före As New List(Of Form)
        For Each f As Form In Application.OpenForms
            före.Add(f)
        Next
        Dim öppnad As String = ""
        ' A modal window shown during the click is recorded by type name and closed by a posted
        ' Close. When several appear, the last one's name is kept.
        Using svar As New StartDialogsvar(Function(f As Form)
                                         öppnad = f.GetType.Name
                                         f.BeginInvoke(Sub() f.Close())
                                         Return True
                                     End Function)
            klick()
        End Using
        Dim efter As New List(Of Form)
        For Each f As Form In Application.OpenForms
            efter.Add(f)
        Next
        ' Forms still open after the click are modeless. The first of them gives the name only
        ' when no modal window was caught, and all of them are closed.
        For Each f As Form In efter
            If Not före.Contains(f) Then
                If öppnad = "" Then öppnad = f.GetType.Name
                f.Close()
            End If
        Next
        ' "" means the click opened nothing, which is what Refresh_dbs is expected to give.
        Return öppnad
    End Function

    ''' <summary>Clicks the menu item and returns the form it opened, left open.</summary>
    Private Function ÖppnaVia(ByVal meny As String) As Form
        ' Unlike Öppnar, the new form is returned open and the caller must close it. Nothing comes
        ' back when the click opened no modeless form.
        Dim före As New List(Of Form)
        For Each f As Form In Application.OpenForms
            före.Add(f)
        Next
        CType(M(mdi, meny), MenuItem).PerformClick()
        For Each f As Form In Application.OpenForms
            If Not före.Contains(f) Then Return f
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub Varje_meny_öppnar_sin_skärm()
        Starta(1)
        ' The start leaves Mina objekt open. Closing it lets the Mina objekt items open a new one,
        ' which Öppnar then sees as new.
        DalrorioMDI.frmMinaObjekt.Close()     ' opened by the start; each item below opens its own screen
        ' Points support at the local address so the remote-support item ends in a message box;
        ' Dispose restores the old server.
        SaveSetting("Dalrorio", "Support", "server", "127.0.0.1")
        ' Arkiv/Visa/Skapa/Hjälp, Register (ContextMenu2), Verktyg (ContextMenu3), the hidden Verktyg dropdown,
        ' the toolbar, the window's context menu (ContextMenu1) and the DotNetBar items. The web tools (their
        ' hosts are remote) are left out.
        Dim väntat As New Dictionary(Of String, String) From {
            {"Menu_Visa_MO", "frm_minaobjekt"}, {"Menu_Visa_INB", "frmBetalningar"},
            {"Skapa_Ägare", "Skapa"}, {"Skapa_fastighet", "Skapa"}, {"Skapa_Hyresobjekt", "Skapa"}, {"Skapa_Hyresgäst", "Skapa"}, {"Skapa_Avtal", "Skapa"},
            {"Senddatabase", "frmMain"}, {"Getdatabase", "frmMain"}, {"Fjarrsupport", "MessageBoxForm"}, {"Beställ_Aviblanketter", "frmBeställavier"},
            {"HJÄLP", "frmHelp"}, {"Hjälp_Index", "frmHelp"}, {"Userinfo", "Anvinfo"}, {"Refresh_dbs", ""},
            {"Statistik", "MessageBoxForm"}, {"OM", "MessageBoxForm"},
            {"Visa_Fastighetsägare", "minahyresgäster"}, {"Menu_Stadsdel", "minahyresgäster"}, {"Menu_Verksamhet", "minahyresgäster"},
            {"Visa_Fastigheter", "minahyresgäster"}, {"Visa_Område", "minahyresgäster"}, {"Visa_Hyresgäster", "minahyresgäster"},
            {"Visa_externa", "minahyresgäster"}, {"MenuItem27", "minahyresgäster"}, {"Visa_KÖ", "Skapa"}, {"Visa_LO", "Skapa"},
            {"Visa_Kategorier", "minahyresgäster"}, {"Visa_Typer", "minahyresgäster"}, {"Visa_Koder", "minahyresgäster"},
            {"Menu_Vind", "minahyresgäster"}, {"Visa_AviPåmtexter", "minahyresgäster"}, {"TF_Koder", "minahyresgäster"},
            {"Visa_motpart", "minahyresgäster"}, {"Menu_prioritering", "minahyresgäster"}, {"Visa_KPI", "minahyresgäster"},
            {"Menu_serviceavtal", "minahyresgäster"}, {"MenuNycklar", "Sök"}, {"Visa_Nyckeltyper", "minahyresgäster"},
            {"Visa_Kontoplan", "minahyresgäster"}, {"Visa_Bokföringskonton", "minahyresgäster"},
            {"VisaAjournaler", "minahyresgäster"}, {"VisaIjournaler", "minahyresgäster"}, {"VIsaINFjournaler", "minahyresgäster"},
            {"VIsaYTFjournaler", "minahyresgäster"}, {"VisaDepJournaler", "minahyresgäster"}, {"Visa_Outhyrt", "minahyresgäster"},
            {"Visa_Uppsägningstider", "minahyresgäster"}, {"Visa_Förlängningstider", "minahyresgäster"}, {"Visa_Dokumenttyper", "minahyresgäster"},
            {"TF_Rum", "minahyresgäster"}, {"TF_Rumsdelar", "minahyresgäster"}, {"TF_Utrustning", "minahyresgäster"},
            {"TF_Händelsetyper", "minahyresgäster"}, {"Visa_Inställningar", "frm_inställningar"},
            {"Menu_Indexräknare", "frmIndex"}, {"MenuItem22", "frmSIEÖverföring"}, {"Menu_dfmobil", "Skapa"}, {"Menu_Lghregister", "minahyresgäster"},
            {"Uppdelningytor", "frmUppsägning"}, {"Menu_Historik", "frmlogg"}, {"BRF_Historik", "frmBRFHistorik"}, {"MenuItem20", "Skapa"},
            {"menu_inläsning", "frmÖverlåtelse"}, {"menu_exporttillexcel", "FaultReportExportForm"}, {"menu_forvaltarportalen", "frmForvaltarportalen"},
            {"menu_autorapporter", "Form1"},
            {"IndexräknareToolStripMenuItem", "frmIndex"}, {"SIEÖverföringToolStripMenuItem", "frmSIEÖverföring"},
            {"LägenhetsregisterToolStripMenuItem", "minahyresgäster"}, {"UppdelningSammanslagningAvLokalytorToolStripMenuItem", "frmUppsägning"},
            {"HistorikToolStripMenuItem", "frmlogg"}, {"SkapaBrevToolStripMenuItem", "Skapa"}, {"FörvaltarportalenToolStripMenuItem", "frmForvaltarportalen"},
            {"DinafastigheterMobilToolStripMenuItem", "Skapa"},
            {"But_Minaobjekt", "frm_minaobjekt"}, {"But_Inbetalningar", "frmBetalningar"}, {"But_Rapporter", "frmRapporter"},
            {"But_SkapaÄgare", "Skapa"}, {"But_SkapaFastighet", "Skapa"}, {"But_SkapaHyresobjekt", "Skapa"}, {"But_SkapaHyresgäst", "Skapa"},
            {"But_SkapaAvtal", "Skapa"}, {"But_Komihåg", "frmGlömej"}, {"But_Avisering", "Avisera"}, {"But_Hyresförändring", "frmÄndrahyra"},
            {"But_Påminnelse", "frmPåminnelse"},
            {"MenuItem12", "Skapa"}, {"MenuItem13", "Skapa"}, {"MenuItem14", "Skapa"}, {"MenuItem16", "Skapa"}, {"MenuItem17", "Avisera"},
            {"ButtonItem4", "Skapa"}, {"ButtonItem5", "Skapa"}, {"ButtonItem8", "Skapa"}, {"ButtonItem9", "Skapa"}, {"ButtonItem10", "Skapa"},
            {"ButtonItem11", "Avisera"}, {"ButtonItem12", "frmÄndrahyra"}, {"ButtonItem13", "frmPåminnelse"},
            {"Button_Skapaägare", "Skapa"}, {"Button_Skapafastighet", "Skapa"}, {"Button_Skapahyresobjekt", "Skapa"},
            {"Button_Skapahyresgäst", "Skapa"}, {"Button_Skapaavtal", "Skapa"}, {"ButtonItem6", "frmSortKolumner"}, {"ButtonItem20", "MessageBoxForm"}}
        ' Mismatches are collected and asserted once, so a failing run lists every item that
        ' opened the wrong screen.
        Dim fel As New List(Of String)
        For Each kv In väntat
            Dim item As Object = M(mdi, kv.Key)
            Dim fick As String = Öppnar(Sub()
                                          ' Items are of three kinds, classic menu items, toolbar
                                          ' items and DotNetBar items, each with its own way to
                                          ' raise a click.
                                          If TypeOf item Is MenuItem Then
                                              CType(item, MenuItem).PerformClick()
                                          ElseIf TypeOf item Is ToolStripItem Then
                                              CType(item, ToolStripItem).PerformClick()
                                          Else
                                              CType(item, DevComponents.DotNetBar.BaseItem).RaiseClick()
                                          End If
                                      End Sub)
            ' A mismatch is recorded as the item name and the form actually found, empty when
            ' nothing opened.
            If fick <> kv.Value Then fel.Add(kv.Key & ": " & fick)
        Next
        Assert.True(fel.Count = 0, String.Join("; ", fel))
        CType(M(mdi, "Avsluta"), MenuItem).PerformClick()
        ' Avsluta must close the whole program, leaving the MDI disposed.
        Assert.True(mdi.IsDisposed)
    End Sub

    <Fact>
    Public Sub Backup_sparar_kopian_och_återställning_tar_tillbaka_den()
        Starta(1)
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Backup", "OK"))
            CType(M(mdi, "Taenbackup"), MenuItem).PerformClick()
            ' Kvar 0 means the expected Backup message appeared and was answered.
            Assert.Equal(0, svar.Kvar)
        End Using
        ' The backup is a single df_db_*.mdb copy in a Backup folder beside the database.
        Dim kopior() As String = Directory.GetFiles(Path.Combine(mapp, "Backup"), "df_db_*.mdb")
        Assert.Single(kopior)
        ' A second owner after the backup; restoring the copy takes the database back to one owner.
        StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Efter backup AB")
        Dim dialog As OpenFileDialog = CType(M(mdi, "OpenFileDialog1"), OpenFileDialog)
        ' Reads private fields of FileDialog by reflection to reach the open file dialog's file
        ' name box and Open button.
        Dim fält As Func(Of String, Object) = Function(namn) GetType(FileDialog).GetField(namn, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog)
        Using svar As New StartDialogsvar(
                Function(f As Form)
                    ' The open file dialog is recognised by whether its window contains that Open
                    ' button; any other window is passed over.
                    If Not StartDialogsvar.Alla(f).Contains(CType(fält("openSaveButton"), Control)) Then Return False
                    CType(fält("fileNameComboBox"), ComboBox).Text = kopior(0)
                    ' The click is posted so the handler returns before the dialog closes and the
                    ' restore continues.
                    f.BeginInvoke(Sub() CType(fält("openSaveButton"), Button).PerformClick())
                    Return True
                End Function,
                StartDialogsvar.Meddelande("Återställ backup", "Yes"),
                StartDialogsvar.Meddelande("Återställ backup", "OK"))
            CType(M(mdi, "Återställenbackup"), MenuItem).PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT Namn FROM Fastighetsägare", DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Assert.Equal("Bostads AB Test", CStr(rs.Fields("Namn").Value))
        rs.MoveNext()
        ' EOF right after the first row shows the owner added after the backup is gone.
        Assert.True(rs.EOF)
        rs.Close()
        ' The program's in-memory owner collection is reloaded from the restored database too, not
        ' only the table.
        Assert.Equal(1, DalrorioMDI.Database_ägarecoll.Count)
    End Sub

    <Fact>
    Public Sub Användare_med_bara_läsrätt_får_stängda_menyer()
        ' A three-user licence, so Starta creates the admin user that manages users.
        Starta(3)
        ' Baseline: for the admin the toolbar's create-owner button is enabled.
        Assert.True(CType(M(mdi, "But_SkapaÄgare"), ToolStripItem).Enabled)
        ' Fills the new-user form with display name, login and password, then presses OK.
        Dim nyanvändare As Func(Of Form, Boolean) =
            Function(f As Form)
                If f.GetType.Name <> "frmAddUser" Then Return False
                f.Controls.Find("MaxBox1", True)(0).Text = "Olle"
                f.Controls.Find("MaxBox2", True)(0).Text = "olle"
                f.Controls.Find("MaxBox3", True)(0).Text = "pw2"
                Return StartDialogsvar.Klicka(f, "OK")
            End Function
        Using svar As New StartDialogsvar(
                Steg("frm_inställningar", Sub(f)
                                              Dim lista As ListBox = CType(M(f, "ListBox1"), ListBox)
                                              For Each it As Institem In lista.Items
                                                  If it.Namn = "Användare" Then lista.SelectedItem = it
                                              Next
                                              Klicka(f, "Button9")
                                              Dim lv As ListView = CType(M(f, "ListView1"), ListView)
                                              For Each rad As ListViewItem In lv.Items
                                                  If CType(rad.Tag, cl_skapa.user).Usernamn = "olle" Then rad.Selected = True
                                              Next
                                              Klicka(f, "Button20")
                                          End Sub),
                nyanvändare,
                Steg("frmUserRights", Sub(f)
                                          ' On the second tab CheckBox1 gives the read-only right;
                                          ' Button3 saves it, which shows the Klart message.
                                          ' Later, Button1 closes the rights dialog and then the
                                          ' settings dialog.
                                          CType(M(f, "TabControl1"), TabControl).SelectedTab = CType(M(f, "TabPage2"), TabPage)
                                          CType(M(f, "CheckBox1"), CheckBox).Checked = True
                                          Klicka(f, "Button3")
                                      End Sub),
                StartDialogsvar.Meddelande("Klart", "OK"),
                Steg("frmUserRights", Sub(f) Klicka(f, "Button1")),
                Steg("frm_inställningar", Sub(f) Klicka(f, "Button1")))
            CType(M(mdi, "Visa_Inställningar"), MenuItem).PerformClick()
        End Using
        ' The next start, logged in as the user, applies the rights.
        mdi.Dispose()
        ' The old program is disposed and its connection closed; the licence is applied again
        ' before a fresh MDI starts, as at a real restart.
        DalrorioMDI.connobj.Close()
        StartHelper.GiltigLicens(3)
        mdi = StartHelper.NyMDI()
        Using svar As New StartDialogsvar(StartDialogsvar.Logga("olle", "pw2"))
            Assert.True(StartHelper.Starta(mdi))
        End Using
        ' The login as the new user must succeed, and the loader must read its read-only flag
        ' back.
        Assert.Equal("olle", DalrorioMDI.progsetting.CurrentUser.Usernamn)
        Assert.True(DalrorioMDI.progsetting.CurrentUser.baraläs)
        ' Read-only rights, applied at login, disable the create and notice buttons that were
        ' enabled for the admin.
        Assert.False(CType(M(mdi, "But_SkapaÄgare"), ToolStripItem).Enabled)
        Assert.False(CType(M(mdi, "But_Avisering"), ToolStripItem).Enabled)
    End Sub

    ' Register > Åtgärdskoder, logged in: a code is added, then changed and saved; the change leaves it
    ' unlocked for other users.
    <Fact>
    Public Sub Ändrad_åtgärdskod_lämnas_olåst()
        Starta(2)
        ' Builds a handler for the action code dialog that enters a name and a description and
        ' presses Button2.
        Dim kod As Func(Of String, String, Func(Of Form, Boolean)) =
            Function(namn As String, beskrivning As String) MdiTest.Dialog(Of cl_teknik.frmAddÅtgKod)(Sub(d)
                                                                                                  d.Controls.Find("MaxBox1", True)(0).Text = namn
                                                                                                  d.Controls.Find("MaxBox2", True)(0).Text = beskrivning
                                                                                              End Sub, "Button2")
        ' IDialog opens the register through its menu item and runs the lambda on the register
        ' form.
        MdiTest.IDialog(Of cl_teknik.minahyresgäster)(Sub() CType(M(mdi, "TF_Koder"), MenuItem).PerformClick(),
            Sub(f)
                Using svar As New StartDialogsvar(kod("Byte av filter", "Ventilation"))
                    ' Button2 adds a new code through the dialog; Kvar 0 shows the dialog appeared
                    ' and was answered.
                    Klicka(f, "Button2")
                    Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                End Using
                Using svar As New StartDialogsvar(kod("Byte av filter", "Ventilation, FTX"))
                    ' Button3 edits the code with a new description through the same dialog.
                    Klicka(f, "Button3")
                    Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                End Using
            End Sub)
        Assert.Equal("Ventilation, FTX", CStr(MdiTest.Värde("SELECT Beskrivning FROM Åtgärdskoder WHERE Namn = 'Byte av filter'")))
        ' LåstAv 0 after the save means no user holds the row's lock.
        Assert.Equal(0L, CLng(MdiTest.Värde("SELECT LåstAv FROM Åtgärdskoder WHERE Namn = 'Byte av filter'")))
    End Sub

    <Fact>
    Public Sub Verktygsfönstrets_knappar_öppnar_sina_skärmar()
        Starta(1)
        Dim fönster As New Tools
        ' Shown modeless, so each button click runs while the test keeps control.
        fönster.Show()
        Dim väntat As New Dictionary(Of String, String) From {
            {"Skapa_Ägare", "Skapa"}, {"Skapa_Fastighet", "Skapa"}, {"Skapa_Hyresobjekt", "Skapa"}, {"Skapa_Hyresgäst", "Skapa"},
            {"Skapa_Avtal", "Skapa"}, {"Utföra_Avisering", "Avisera"}, {"Button1", "frmÄndrahyra"},
            {"Utför_Uppsägning", "frmUppsägning"}, {"Utför_Påminnelse", "frmPåminnelse"}}
        Dim fel As New List(Of String)
        For Each kv In väntat
            Dim knapp As Button = CType(M(fönster, kv.Key), Button)
            Dim fick As String = Öppnar(Sub() knapp.PerformClick())
            If fick <> kv.Value Then fel.Add(kv.Key & ": " & fick)
        Next
        fönster.Close()
        Assert.Empty(fel)
    End Sub

    ' Historik (031): a period that ends today shows the rows logged today.
    <Fact>
    Public Sub Historik_till_och_med_idag_visar_dagens_rader()
        Starta(1)
        ' Writes one log entry straight through the logging class, with the action text the
        ' history grid should show.
        Dim logg As New cl_skapa.Class1 With {.Conn = DalrorioMDI.connobj}
        logg.AddLogg("Ändrade Bankgiro", "Fastighetsägare", 1, "Ändrade bankgiro", Nothing, "111-1111", "222-2222")
        Dim f As Form = ÖppnaVia("Menu_Historik")
        Try
            ' An end date of today must still include rows logged today.
            CType(M(f, "DateTimePicker2"), DateTimePicker).Value = Today
            Klicka(f, "Button2")
            Dim grid As FlexCell.Grid = CType(M(f, "Grid1"), FlexCell.Grid)
            Dim aktioner As New List(Of String)
            ' Row 0 is the header, so data rows start at 1; column 1 holds the action text.
            For r As Integer = 1 To grid.Rows - 1
                aktioner.Add(grid.Cell(r, 1).Text)
            Next
            Assert.Contains("Ändrade bankgiro", aktioner)
        Finally
            f.Close()
        End Try
    End Sub

    ' Inläsning av förbrukningsdata (012): with "separate avi" and a start date picked before the contract starts,
    ' the surcharge starts on the contract's first day.
    <Fact>
    Public Sub Förbrukning_med_tilläggsavi_börjar_inte_före_avtalet()
        Starta(1)
        Dim fast As Long = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsnummer", "0001", "Fastighetsnamn", "Eken", "Fastighetsägare-ID", 1)
        Dim ho As Long = StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Namn", "Lgh 1001", "Fastighets-ID", fast)
        Dim hg As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Anna Andersson")
        ' The contract starts a month after the first reading in the file, so a surcharge starting
        ' at the picked date would begin before the contract.
        Dim avtal As Long = StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresgäst-ID", hg, "Hyresobjekt-ID", ho, "Fromdatum", "2026-07-01", "Tomdatum", "____-__-__")
        StartHelper.NyRad("Tilläggskoder", "Kod-ID", "Namn", "Värme", "Konto", "3020")
        Dim fil As String = Path.Combine(mapp, "förbrukning.txt")
        ' One semicolon-separated line for the object named Lgh 1001, written as UTF-8 without a
        ' byte order mark.
        File.WriteAllText(fil, "Lgh 1001;2026-06-01;1000;2026-08-31;1250;1,20;kWh" & vbCrLf, New Text.UTF8Encoding(False))
        Using svar As New FormDriver
            Dim f As Form = ÖppnaVia("menu_inläsning")
            Try
                Klicka(f, "Button_Nästa")
                ' Läsinfil is called by late binding with the path, skipping the file dialog.
                CallByName(f, "Läsinfil", CallType.Method, fil)
                Dim koder As ComboBox = CType(M(f, "ComboBox1"), ComboBox)
                For Each kod As cl_skapa.Koder In koder.Items
                    If kod.Namn = "Värme" Then koder.SelectedItem = kod
                Next
                ' RadioButton2 chooses a separate notice for the surcharge, and the start date is
                ' set before the contract's start.
                CType(M(f, "RadioButton2"), RadioButton).Checked = True
                CType(M(f, "DateTimePicker1"), DateTimePicker).Value = New Date(2026, 6, 1)
                ' Four more Next steps run the import to its end, which reports the count of
                ' objects given a surcharge.
                For i As Integer = 1 To 4
                    Klicka(f, "Button_Nästa")
                Next
                Assert.Contains("Tillägg för förbrukning skapades för 1 objekt.", svar.Texts)
            Finally
                f.Close()
            End Try
        End Using
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT Fromdatum FROM Tillägg WHERE [Avtals-ID]=" & avtal, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' The surcharge begins on the contract's first day, not on the earlier date picked in the
        ' form.
        Assert.Equal("2026-07-01", CStr(rs.Fields("Fromdatum").Value))
        rs.Close()
    End Sub

    ' Export till Excel (047): Back from the preview shows the field list again.
    <Fact>
    Public Sub Export_tillbaka_från_förhandsvisningen_visar_fältlistan()
        Starta(1)
        StartHelper.NyRad("Exportfält", "Fält-ID", "Uppslagstabell", "Fastighetsägare", "Namn", "Fastighetsägare", "Fältnamn", "ÄGnamn", "Grupp", "Fastighetsägare")
        ' A handler that only presses Next, used for two wizard steps in a row.
        Dim nästa As Func(Of Form, Boolean) = Function(f)
                                                   Klicka(f, "Button_Nästa")
                                                   Return True
                                               End Function
        Dim synligt As String = ""
        ' Handlers run in the order the export form's steps appear: two Next steps, then Back,
        ' then the check of which panels show.
        Using svar As New FormDriver("FaultReportExportForm", Nothing, nästa, nästa,
                Function(f)
                    Klicka(f, "Button_Tillbaka")
                    Return True
                End Function,
                Function(f)
                    ' Names of the panels visible after Back; only the field list panel may
                    ' remain.
                    synligt = String.Join(",", New String() {"PanelEx3", "Panel_export1", "Panel_Import"}.Where(Function(p) CType(M(f, p), Control).Visible))
                    Return True
                End Function)
            CType(M(mdi, "menu_exporttillexcel"), MenuItem).PerformClick()
            Assert.Null(svar.Failure)
        End Using
        Assert.Equal("Panel_export1", synligt)
    End Sub

    ' Export till Excel (047) with the fields the start writes (LäsDatabas): the column
    ' Aviseringsintervall holds the contract's notice period.
    <Fact>
    Public Sub Export_aviseringsintervall_visar_avtalets_avisering()
        Starta(1)
        ' A property, its address, a rental object and a contract with the notice interval
        ' Kvartalsvis, the value the export column must show.
        Dim fa As Long = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", MdiTest.Värde("SELECT [Fastighetsägare-ID] FROM Fastighetsägare"), "Fastighetsnummer", "1", "Fastighetsnamn", "Kvarnen")
        Dim adr As Long = StartHelper.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan 1")
        Dim ho As Long = StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1001", "Kategori-ID", 1, "HyresobjektTyp-ID", 3)
        StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho, "Avtalsnr", "A-1", "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__", "Avisätt", "Kvartalsvis")
        Dim fil As String = Path.Combine(mapp, "export.xls")
        ' The file name is typed before the fields are chosen, so the last step can start at once.
        Using svar As New FormDriver("FaultReportExportForm", Nothing,
                Function(f)
                    ' The output path is typed on the first page, so the final Next can write the
                    ' file at once.
                    CType(M(f, "TextBoxX1"), Control).Text = fil
                    Klicka(f, "Button_Nästa")
                    Return True
                End Function,
                Function(f)
                    For Each i As ListViewItem In CType(M(f, "ListViewEx3"), ListView).Items
                        ' Only the Aviseringsintervall field is checked; every other field is
                        ' unchecked.
                        i.Checked = (i.Text = "Aviseringsintervall")
                    Next
                    Klicka(f, "Button_Nästa")
                    Return True
                End Function,
                Function(f)
                    Klicka(f, "Button_Nästa")
                    Return True
                End Function)
            CType(M(mdi, "menu_exporttillexcel"), MenuItem).PerformClick()
            Assert.Null(svar.Failure)
        End Using
        Dim ns As Xml.Linq.XNamespace = "urn:schemas-microsoft-com:office:spreadsheet"
        ' The file is SpreadsheetML; each Row becomes its cell values joined with "|". The
        ' expected result is the header row and one data row.
        Dim rader = Xml.Linq.XDocument.Load(fil).Descendants(ns + "Row").Select(Function(r) String.Join("|", r.Elements(ns + "Cell").Select(Function(c) c.Value))).ToArray()
        Assert.Equal({"Aviseringsintervall", "Kvartalsvis"}, rader)
    End Sub
End Class
