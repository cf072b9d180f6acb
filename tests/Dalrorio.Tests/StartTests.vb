' Runs the program's start through StartHelper in its main cases. These are a first run that
' creates the database through the settings wizard, a prepared database read into DalrorioMDI's
' shared collections, log-in and log-out, backup, and the locks and screens right after a start.
' Most tests build the same base through Bestånd, which writes rows on its own connection, closes
' it, and saves the path in the registry setting the start reads. Some tests then add rows the
' same way before the MDI is made. Windows are answered by StartDialogsvar handlers, and Dispose
' closes the connection and restores the saved path.
Imports System.IO
Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' The program's start behind the licence check: a new database through the first-run
''' path and wizard, an existing database loaded into the shared collections, log-in, backup.
''' </summary>
<Collection("Dalrorio-start")>
Public Class StartTests
    Implements IDisposable

    ''' <summary>
    ''' Initialised before any test overwrites the setting; Dispose writes it back.
    ''' </summary>
    Private ReadOnly gammalSökväg As String = GetSetting("Dalrorio", "Databas", "databassökväg", "")
    Private ReadOnly mapp As String = NewTempFolder()
    Private mdi As DalrorioMDI

    Public Sub Dispose() Implements IDisposable.Dispose
        If mdi IsNot Nothing Then mdi.Dispose()
        ' Close is in a Try because connobj may be Nothing or already closed after a failed start.
        Try
            DalrorioMDI.connobj.Close()
        Catch
        End Try
        DalrorioMDI.connobj = Nothing
        SaveSetting("Dalrorio", "Databas", "databassökväg", gammalSökväg)
    End Sub

    ''' <summary>An existing database: one owner, property with address, rental object, tenant and contract.</summary>
    Private Function Bestånd() As String
        ' Builds the chain owner, property, address, rental object, tenant, contract and one
        ' contract row, each linked by the ID the previous NyRad returned. Tests that reopen the
        ' file as df_db.mdb in mapp rely on NyDatabas creating it under that name.
        StartHelper.GiltigLicens(1)
        Dim sökväg As String = StartHelper.NyDatabas(mapp)
        DalrorioMDI.connobj = New ADODB.Connection
        DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sökväg & ";")
        Dim äg As Long = StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Test", "Orgnummer", "556000-0001")
        Dim fa As Long = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", "Kvarnen 1", "Fastighetsnamn", "Kvarnen")
        Dim adr As Long = StartHelper.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan 1", "Postnr", "111 22", "Ort", "Staden")
        Dim ho As Long = StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1001", "Kategori-ID", 1, "HyresobjektTyp-ID", 3)
        Dim hg As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Eva Hyresgäst", "Personnummer", "19700101-0000")
        Dim avt As Long = StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho, "Hyresgäst-ID", hg, "Avtalsnr", "A-1", "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2020-01-01", "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1)
        StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt, "Belopp", 96000, "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__")
        DalrorioMDI.connobj.Close()
        DalrorioMDI.connobj = Nothing
        SaveSetting("Dalrorio", "Databas", "databassökväg", sökväg)
        Return sökväg
    End Function

    <Fact>
    Public Sub Ny_databas_görs_av_första_start_och_guidens_val_sparas()
        StartHelper.GiltigLicens(1)
        ' The path names a file that does not exist yet, so the start takes its first-run route,
        ' and the Ny databas question is answered Yes.
        Dim sökväg As String = Path.Combine(mapp, "df_db.mdb")
        SaveSetting("Dalrorio", "Databas", "databassökväg", sökväg)
        ' Returns False on every page but the last, so it stays in use through the whole wizard.
        ' On Panel_Avt6 it closes the wizard and returns True.
        Dim guiden As Func(Of Form, Boolean) =
            Function(f As Form)
                If Not TypeOf f Is frmSetting Then Return False
                Dim sida As Control = Nothing
                For Each p As String In New String() {"Panel_Avt3", "Panel_Avt6"}
                    If f.Controls.Find(p, True)(0).Visible Then sida = f.Controls.Find(p, True)(0)
                Next
                ' On the accounts page, and only while hf is not yet 1511, gives Garage the
                ' accounts 3016 and 3099 and sets hf. Returning False leaves this page to the next
                ' pass, which then presses Next.
                If sida IsNot Nothing AndAlso sida.Name = "Panel_Avt3" AndAlso CType(f.Controls.Find("hf", True)(0), TextBox).Text <> "1511" Then
                    Dim lista As ListView = f.Controls.Find("ListView2", True)(0)
                    For Each li As ListViewItem In lista.Items
                        li.Selected = (li.Text = "Garage")
                    Next
                    f.Controls.Find("TextBox2", True)(0).Text = "3016"
                    f.Controls.Find("TextBox1", True)(0).Text = "3099"
                    CType(f.Controls.Find("Add_KategoriKonto", True)(0), Button).PerformClick()
                    f.Controls.Find("hf", True)(0).Text = "1511"
                    Return False
                End If
                If sida IsNot Nothing AndAlso sida.Name = "Panel_Avt6" Then
                    CType(f.Controls.Find("Button_Stäng", True)(0), Button).PerformClick()
                    Return True
                End If
                CType(f.Controls.Find("Button_Nästa", True)(0), Button).PerformClick()
                Return False
            End Function
        mdi = StartHelper.NyMDI()
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Ny databas", "Yes"), guiden)
            ' A first run ends with Starta returning False, and every handler must have been used.
            Assert.False(StartHelper.Starta(mdi))
            Assert.Equal(0, svar.Kvar)
        End Using
        ' The file and its Backup folder now exist, and the wizard's choices are stored: Garage's
        ' two accounts and HF.
        Assert.True(File.Exists(sökväg))
        Assert.True(Directory.Exists(Path.Combine(mapp, "Backup")))
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT Konto, Förlkonto FROM Kategorier WHERE KategoriNamn = 'Garage'", DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Assert.Equal("3016", CStr(rs.Fields("Konto").Value))
        Assert.Equal("3099", CStr(rs.Fields("Förlkonto").Value))
        rs.Close()
        rs.Open("SELECT HF FROM Bokföringskonton", DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Assert.Equal("1511", CStr(rs.Fields("HF").Value))
        rs.Close()
        ' The menus stay off: there is no owner yet.
        Assert.False(CType(StartHelper.Medlem(mdi, "Menu_Visa"), MenuItem).Enabled)
    End Sub

    <Fact>
    Public Sub Befintlig_databas_läses_in_och_MDI_visas_med_menyerna_på()
        Bestånd()
        mdi = StartHelper.NyMDI()
        ' An empty StartDialogsvar: the plain start is expected to finish.
        Using svar As New StartDialogsvar()
            Assert.True(StartHelper.Starta(mdi))
        End Using
        Assert.True(mdi.Visible)
        Assert.True(CType(StartHelper.Medlem(mdi, "Menu_Visa"), MenuItem).Enabled)
        Assert.True(CType(StartHelper.Medlem(mdi, "ToolStrip1"), ToolStrip).Visible)
        Assert.True(CType(StartHelper.Medlem(mdi, "But_Avisering"), ToolStripButton).Enabled)
        ' The shared collections hold what the database holds.
        Assert.Equal(1, DalrorioMDI.Database_ägarecoll.Count)
        Assert.Equal("Bostads AB Test", DalrorioMDI.Database_ägarecoll(0).Namn)
        Assert.Equal(1, DalrorioMDI.Database_fastcoll.Count)
        Assert.Equal(1, DalrorioMDI.Database_hocoll.Count)
        Assert.Equal("Lgh 1001", DalrorioMDI.Database_hocoll(0).Namn)
        Assert.Equal(1, DalrorioMDI.Database_hgcoll.Count)
        Assert.Equal("Eva Hyresgäst", DalrorioMDI.Database_hgcoll(0).Namn)
        Assert.Equal(1, DalrorioMDI.Database_avtalcoll.Count)
        Assert.Equal(6, DalrorioMDI.Database_kategorier.Count)
        Assert.True(DalrorioMDI.Database_typer.Count >= 13)
        Assert.Equal("1510", DalrorioMDI.Database_bokfkonton.HF)
    End Sub

    <Fact>
    Public Sub Annat_språk_än_svenska_och_Nej_avbryter_starten()
        Bestånd()
        mdi = StartHelper.NyMDI()
        Dim kultur As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Under en-US the start asks about the language, and No ends it. The thread's culture is
        ' restored in Finally so later tests run under the original one.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Språkinställning EN-US", "No"))
                Assert.False(StartHelper.Starta(mdi))
                Assert.Equal(0, svar.Kvar)
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = kultur
        End Try
    End Sub

    <Fact>
    Public Sub Inloggning_nekar_fel_lösenord_och_släpper_in_rätt()
        Bestånd()
        DalrorioMDI.connobj = New ADODB.Connection
        DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(mapp, "df_db.mdb") & ";")
        StartHelper.NyRad("Användare", "Användar-ID", "Namn", "Anna", "User", "anna", "Password", "hemligt", "Admin", -1)
        DalrorioMDI.connobj.Close()
        ' Set after seeding, with the value under which the start shows the log-in dialog these
        ' handlers answer.
        StartHelper.GiltigLicens(2)
        mdi = StartHelper.NyMDI()
        ' Wrong password first, then the Inloggning message acknowledged, then the right password;
        ' all three handlers must be used.
        Using svar As New StartDialogsvar(StartDialogsvar.Logga("anna", "fel"), StartDialogsvar.Meddelande("Inloggning", "OK"), StartDialogsvar.Logga("anna", "hemligt"))
            Assert.True(StartHelper.Starta(mdi))
            Assert.Equal(0, svar.Kvar)
        End Using
        Assert.Equal("anna", DalrorioMDI.progsetting.CurrentUser.Usernamn)
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT inloggad FROM Användare WHERE [User] = 'anna'", DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' -1 is Jet's true value: the user is recorded as logged in.
        Assert.Equal(-1, CInt(rs.Fields("inloggad").Value))
        rs.Close()
    End Sub

    <Fact>
    Public Sub Avbruten_inloggning_avbryter_starten()
        Bestånd()
        DalrorioMDI.connobj = New ADODB.Connection
        DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(mapp, "df_db.mdb") & ";")
        StartHelper.NyRad("Användare", "Användar-ID", "Namn", "Anna", "User", "anna", "Password", "hemligt", "Admin", -1)
        DalrorioMDI.connobj.Close()
        StartHelper.GiltigLicens(2)
        mdi = StartHelper.NyMDI()
        ' Cancelling the log-in dialog must end the start with False.
        Using svar As New StartDialogsvar(Function(f) TypeOf f Is frmLoggain AndAlso StartDialogsvar.Klicka(f, "Avbryt"))
            Assert.False(StartHelper.Starta(mdi))
            Assert.Equal(0, svar.Kvar)
        End Using
    End Sub

    <Fact>
    Public Sub Backup_kopierar_databasen_till_Backup()
        Bestånd()
        mdi = StartHelper.NyMDI()
        Using svar As New StartDialogsvar()
            Assert.True(StartHelper.Starta(mdi))
        End Using
        Assert.True(DalrorioMDI.Tabackup())
        ' The copy lands in mapp's Backup folder under the df_db_ prefix; exactly one must exist,
        ' the same length as the database.
        Dim kopior() As String = Directory.GetFiles(Path.Combine(mapp, "Backup"), "df_db_*.mdb")
        Assert.Single(kopior)
        Assert.Equal(New FileInfo(Path.Combine(mapp, "df_db.mdb")).Length, New FileInfo(kopior(0)).Length)
    End Sub

    ' A database file under a name of the user's own (Inställningar's database page saves the picked file's path
    ' as it is): the start takes that file's folder as the data folder, so the backup lands in its Backup folder.
    <Fact>
    Public Sub Databas_med_eget_filnamn_har_sin_mapp_som_datamapp()
        Dim sökväg As String = Path.Combine(mapp, "fastigheter.mdb")
        ' The database is moved to a name of its own, and the setting is pointed at the new name.
        File.Move(Bestånd(), sökväg)
        SaveSetting("Dalrorio", "Databas", "databassökväg", sökväg)
        mdi = StartHelper.NyMDI()
        Using svar As New StartDialogsvar()
            Assert.True(StartHelper.Starta(mdi), String.Join("; ", svar.Visade))
        End Using
        ' databaspath must be the file's folder with a trailing separator, and the backup still
        ' uses the df_db_ prefix.
        Assert.Equal(mapp & Path.DirectorySeparatorChar, DalrorioMDI.progsetting.databaspath)
        Assert.True(DalrorioMDI.Tabackup())
        Assert.Single(Directory.GetFiles(Path.Combine(mapp, "Backup"), "df_db_*.mdb"))
    End Sub

    <Fact>
    Public Sub Registreringen_godtar_inte_ett_påhittat_produktid()
        StartHelper.GiltigLicens(1)
        ' Checked without being shown: a made-up product ID is refused and leaves datum empty, and
        ' an empty ID is refused too.
        Dim dialog As New Anvinfo
        dialog.Controls.Find("MaxBox1", True)(0).Text = "Test"
        dialog.Controls.Find("MaxBox2", True)(0).Text = "Testbolaget AB"
        dialog.Controls.Find("MaxBox3", True)(0).Text = "99-1234-5678-9012"
        Assert.False(dialog.Kontrollera())
        Assert.Equal("", dialog.datum)
        dialog.Controls.Find("MaxBox3", True)(0).Text = ""
        Assert.False(dialog.Kontrollera())
        dialog.Dispose()
    End Sub
    ''' <summary>The grid's texts of Mina objekt, as the start opened it.</summary>
    Private Shared Function MinaObjektText() As String
        ' Collects the cells of Grid1 from row 2 and column 1 onwards, each followed by |, so a
        ' test can search the grid as one string.
        Dim g As FlexCell.Grid = CType(StartHelper.Medlem(DalrorioMDI.frmMinaObjekt, "Grid1"), FlexCell.Grid)
        Dim t As New System.Text.StringBuilder
        For r As Integer = 2 To g.Rows - 1
            For c As Integer = 1 To g.Cols - 1
                t.Append(g.Cell(r, c).Text & "|")
            Next
        Next
        Return t.ToString
    End Function

    <Fact>
    Public Sub Starten_visar_version_2_s_menyer_och_ett_förlängt_avtal_som_aktuellt()
        Bestånd()
        DalrorioMDI.connobj = New ADODB.Connection
        DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(mapp, "df_db.mdb") & ";")
        ' Ended last year, extended a year at a time (notice period from Uppsägning's first row).
        DalrorioMDI.connobj.Execute("UPDATE Avtal SET Tomdatum = '2025-12-31', [FörlängningsTid-ID] = (SELECT [Förlängnings-ID] FROM Förlängning WHERE månader = 12)")
        ' The rental object is made open-ended so the contract, not the object's own dates,
        ' decides what the grid shows.
        DalrorioMDI.connobj.Execute("UPDATE Hyresobjekt SET [From] = '1900-01-01', Tom = '____-__-__'")
        ' Two rows that end with the contract: both follow it.
        DalrorioMDI.connobj.Execute("UPDATE Avtalsrader SET Tomdatum = '2025-12-31'")
        ' A second contract row ending with the contract; the first row was given the same end
        ' above, so both must move when the contract is extended.
        StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", Värde("SELECT [Avtals-ID] FROM Avtal"), "Belopp", 1200, "Fromdatum", "2020-01-01", "Tomdatum", "2025-12-31")
        DalrorioMDI.connobj.Close()
        mdi = StartHelper.NyMDI()
        Using svar As New StartDialogsvar()
            Assert.True(StartHelper.Starta(mdi))
        End Using
        For Each namn As String In New String() {"MenuNycklar", "Visa_Nyckeltyper", "Menu_serviceavtal", "Visa_KÖ", "Visa_LO", "Uppdelningytor", "MenuItem20", "MenuItem24"}
            ' The name doubles as the assertion message, so a failure says which menu item stayed
            ' hidden.
            Assert.True(CType(StartHelper.Medlem(mdi, namn), MenuItem).Visible, namn)
        Next
        ' The start must have extended the contract past today and moved every row's end along
        ' with it (none differ), and the grid shows the tenant rather than Outhyrt.
        Assert.True(CDate(Värde("SELECT Tomdatum FROM Avtal")) > Now)
        Assert.Equal(0L, CLng(Värde("SELECT COUNT(*) FROM Avtalsrader WHERE Tomdatum <> (SELECT Tomdatum FROM Avtal)")))
        Dim text As String = MinaObjektText()
        Assert.Contains("Eva Hyresgäst", text)
        Assert.DoesNotContain("Outhyrt", text)
    End Sub

    ''' <summary>
    ''' Returns the first field of the first row of a query on the open connobj, closing the
    ''' recordset before it returns.
    ''' </summary>
    Private Function Värde(ByVal sql As String) As Object
        Dim rs As New ADODB.Recordset
        rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim v As Object = rs.Fields(0).Value
        rs.Close()
        Return v
    End Function

    <Fact>
    Public Sub Första_inloggade_blir_admin_och_kan_låsa_och_logga_in_igen_efter_användarsidan()
        Bestånd()
        DalrorioMDI.connobj = New ADODB.Connection
        DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(mapp, "df_db.mdb") & ";")
        ' Neither user has the Admin flag, so admin rights here can only come from being the first
        ' to log in.
        StartHelper.NyRad("Användare", "Användar-ID", "Namn", "Anna", "User", "anna", "Password", "hemligt")
        StartHelper.NyRad("Användare", "Användar-ID", "Namn", "Olle", "User", "olle", "Password", "pw")
        DalrorioMDI.connobj.Close()
        StartHelper.GiltigLicens(2)
        mdi = StartHelper.NyMDI()
        Using svar As New StartDialogsvar(StartDialogsvar.Logga("anna", "hemligt"))
            Assert.True(StartHelper.Starta(mdi))
        End Using
        ' Inställningar > Användare: the admin's buttons are usable (the page reads the users again).
        Dim adminknapp As Boolean = False
        ' Selects Användare in the settings list, reads whether Button20 is enabled, and closes
        ' the settings form.
        Using svar As New StartDialogsvar(Function(f As Form)
                                              If Not TypeOf f Is frm_inställningar Then Return False
                                              Dim lista As ListBox = CType(StartHelper.Medlem(f, "ListBox1"), ListBox)
                                              For Each it As Institem In lista.Items
                                                  If it.Namn = "Användare" Then lista.SelectedItem = it
                                              Next
                                              adminknapp = CType(StartHelper.Medlem(f, "Button20"), Button).Enabled
                                              f.Close()
                                              Return True
                                          End Function)
            CType(StartHelper.Medlem(mdi, "Visa_Inställningar"), MenuItem).PerformClick()
        End Using
        Assert.True(adminknapp)
        ' Logga ut/Lås, then the same user back in.
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Logga ut", "Yes"), StartDialogsvar.Logga("anna", "hemligt"))
            ' ButtonItem20 is the log-out item. The confirmation is answered Yes and the same user
            ' logs in again; afterwards inloggad must be true again.
            CType(StartHelper.Medlem(mdi, "ButtonItem20"), DevComponents.DotNetBar.BaseItem).RaiseClick()
            Assert.Equal(0, svar.Kvar)
            Assert.DoesNotContain(svar.Visade, Function(v) v.StartsWith("oväntad"))
        End Using
        Assert.Equal("anna", DalrorioMDI.progsetting.CurrentUser.Usernamn)
        Assert.Equal(-1, CInt(Värde("SELECT inloggad FROM Användare WHERE [User] = 'anna'")))
    End Sub

    ' Anna (user 2) logs out and in again while Olle (user 12) holds the notice, payment and uplift locks,
    ' kept as the program queues them ("12,"): Olle's locks stay as they were.
    <Fact>
    Public Sub Utloggning_lämnar_en_annan_användares_lås()
        Bestånd()
        DalrorioMDI.connobj = New ADODB.Connection
        DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(mapp, "df_db.mdb") & ";")
        ' Explicit IDs 2 and 12 give the lock strings a known value: "12," is the second user's ID
        ' in queued form.
        StartHelper.NyRad("Användare", "Användar-ID", "Användar-ID", 2, "Namn", "Anna", "User", "anna", "Password", "hemligt")
        StartHelper.NyRad("Användare", "Användar-ID", "Användar-ID", 12, "Namn", "Olle", "User", "olle", "Password", "pw")
        DalrorioMDI.connobj.Close()
        StartHelper.GiltigLicens(2)
        mdi = StartHelper.NyMDI()
        Using svar As New StartDialogsvar(StartDialogsvar.Logga("anna", "hemligt"))
            Assert.True(StartHelper.Starta(mdi))
        End Using
        ' A Settings row is inserted only if the table is empty, because the UPDATE below changes
        ' existing rows only.
        If CInt(Värde("SELECT COUNT(*) FROM Settings")) = 0 Then StartHelper.NyRad("Settings", "", "avilåst", "")
        DalrorioMDI.connobj.Execute("UPDATE Settings SET Avilåst = '12,', InbetalningLåst = '12,', HöjningLåst = '12,'")
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Logga ut", "Yes"), StartDialogsvar.Logga("anna", "hemligt"))
            CType(StartHelper.Medlem(mdi, "ButtonItem20"), DevComponents.DotNetBar.BaseItem).RaiseClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        ' Each lock still reads "12," after the first user's log-out and log-in.
        For Each lås As String In {"Avilåst", "InbetalningLåst", "HöjningLåst"}
            Assert.Equal("12,", CStr(Värde("SELECT " & lås & " FROM Settings")))
        Next
    End Sub

    <Fact>
    Public Sub Ägarregistret_har_en_rubrik_för_varje_kolumn_och_hjälpen_visas()
        Bestånd()
        DalrorioMDI.connobj = New ADODB.Connection
        DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(mapp, "df_db.mdb") & ";")
        ' Momsreg and Ort are filled so the register's columns have text to check against their
        ' headers.
        DalrorioMDI.connobj.Execute("UPDATE Fastighetsägare SET Momsreg = 'SE556000000101', Ort = 'Staden'")
        DalrorioMDI.connobj.Close()
        mdi = StartHelper.NyMDI()
        Using svar As New StartDialogsvar()
            Assert.True(StartHelper.Starta(mdi))
        End Using
        Dim rubriker As New List(Of String)
        Dim rad As ListViewItem = Nothing
        Dim hjälp As String = Nothing
        Using svar As New StartDialogsvar(Function(f As Form)
                                              ' From the owner register form, collects every
                                              ' column header and the first row, then closes the
                                              ' form.
                                              If Not TypeOf f Is minahyresgäster Then Return False
                                              Dim lista As ListView = CType(StartHelper.Medlem(f, "ListView1"), ListView)
                                              For Each k As ColumnHeader In lista.Columns
                                                  rubriker.Add(k.Text)
                                              Next
                                              rad = lista.Items(0)
                                              f.Close()
                                              Return True
                                          End Function,
                                          Function(f As Form)
                                              ' Matched by type name; its text is read before the
                                              ' form is closed.
                                              If f.GetType.Name <> "frmHelp" Then Return False
                                              hjälp = CType(StartHelper.Medlem(f, "RichTextBox1"), RichTextBox).Text
                                              f.Close()
                                              Return True
                                          End Function)
            CType(StartHelper.Medlem(mdi, "Visa_Fastighetsägare"), MenuItem).PerformClick()
            ' The help files stand beside the program (the test runner may run a copy of cl_skapa elsewhere).
            Dim hjälpmapp As String = Path.Combine(Path.GetDirectoryName(GetType(cl_skapa.Class1).Assembly.Location), "Hjälp")
            Directory.CreateDirectory(hjälpmapp)
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Hjälp", "Innehåll.rtf"), Path.Combine(hjälpmapp, "Innehåll.rtf"), True)
            CType(StartHelper.Medlem(mdi, "HJÄLP"), MenuItem).PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        ' There must be a header for each subitem, so a header's index finds its column in the
        ' row.
        Assert.True(rubriker.Count >= rad.SubItems.Count)
        Assert.Equal("556000-0001", rad.SubItems(rubriker.IndexOf("Org.nr")).Text)
        Assert.Equal("Staden", rad.SubItems(rubriker.IndexOf("Ort")).Text)
        Assert.DoesNotContain("finns inte", hjälp)
    End Sub
    <Fact>
    Public Sub Med_två_användare_låses_objektet_som_ändras_och_en_låst_post_öppnas_inte()
        Bestånd()
        DalrorioMDI.connobj = New ADODB.Connection
        DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(mapp, "df_db.mdb") & ";")
        Dim anna As Long = StartHelper.NyRad("Användare", "Användar-ID", "Namn", "Anna", "User", "anna", "Password", "hemligt")
        Dim olle As Long = StartHelper.NyRad("Användare", "Användar-ID", "Namn", "Olle", "User", "olle", "Password", "pw")
        ' A Medboende row ties tenant 1 to contract 1 as the main person on the notice.
        StartHelper.NyRad("Medboende", "", "Avtals-ID", 1, "Hyresgäst-ID", 1, "Huvudperson", 1, "PåAvi", 1)
        ' The rental object is locked by the second user before the start.
        DalrorioMDI.connobj.Execute("UPDATE Hyresobjekt SET [From] = '1900-01-01', Tom = '____-__-__', LåstAv = " & olle)
        DalrorioMDI.connobj.Close()
        StartHelper.GiltigLicens(2)
        mdi = StartHelper.NyMDI()
        ' The first to log in gets every right (admin).
        Using svar As New StartDialogsvar(StartDialogsvar.Logga("anna", "hemligt"))
            Assert.True(StartHelper.Starta(mdi))
        End Using
        Dim mo As frm_minaobjekt = DalrorioMDI.frmMinaObjekt
        mo.VisaObjekt(DalrorioMDI.Database_hocoll(0))
        CType(StartHelper.Medlem(mo, "TabControl1"), TabControl).SelectedTab = CType(StartHelper.Medlem(mo, "HOInfo"), TabPage)
        Application.DoEvents()
        ' Selects item 2 of ListView7 on the rental object's info tab and presses Button10.
        Dim ändra As Action = Sub()
                                  Dim lista As ListView = CType(StartHelper.Medlem(mo, "ListView7"), ListView)
                                  lista.Items(2).Selected = True
                                  CType(StartHelper.Medlem(mo, "Button10"), Button).PerformClick()
                              End Sub
        ' While the second user holds the lock, the edit is refused with the Posten är låst
        ' message.
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Posten är låst", "OK"))
            ändra()
            Assert.Equal(0, svar.Kvar)
        End Using
        ' With the lock cleared, opening the object must lock it to the logged-in user; LåstAv is
        ' read while HOinfo is still open, before closing releases it.
        DalrorioMDI.connobj.Execute("UPDATE Hyresobjekt SET LåstAv = 0")
        Dim låstUnder As Object = Nothing
        Using svar As New StartDialogsvar(Function(f As Form)
                                              If f.GetType.Name <> "HOinfo" OrElse Not f.Visible Then Return False
                                              låstUnder = Värde("SELECT LåstAv FROM Hyresobjekt")
                                              f.Close()
                                              Return True
                                          End Function)
            ändra()
            Assert.Equal(0, svar.Kvar)
        End Using
        Assert.Equal(anna, CLng(låstUnder))
    End Sub
End Class
