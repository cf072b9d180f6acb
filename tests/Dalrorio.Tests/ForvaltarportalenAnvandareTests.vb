' These tests drive the running MDI program through its menus and dialogs with answer callbacks,
' then check the results in the local database, in the portal's SQL table and in the registry
' settings. Starta builds one owner with a property, address, let object, tenant and contract,
' then starts the program; Omstart disposes the window and starts again on the same file, which
' sökväg carries between the two. The portal test starts a local SQL server and an FTP server,
' points the program at them through environment variables, and kills both in Finally. The report
' test blanks the registry sender and restores it afterwards, and the wizard test starts from an
' MDI with no database.
Imports System.IO
Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' Behind the licence check: the managers' portal users' names and rights after a restart (Verktyg >
''' Förvaltarportalen on the SQL Server and FTP stand-ins, as FjarrvardarTests tries the portal), the sender of the
''' automatic reports (Rapporter's Skapa automatisk rapport) and the first-run wizard's chart Ny. One owner, Bostads
''' AB Ek, with a let object, its tenant and contract.
''' </summary>
<Collection("Dalrorio-start")>
Public Class ForvaltarportalenAnvandareTests
    Inherits MdiTest

    ''' <summary>
    ''' Set by Starta and read by Omstart, so Omstart can only follow a Starta in the same test.
    ''' </summary>
    Private sökväg As String

    ''' <summary>The database with the owner and its let object, the program started on it (autorapporter as a key gives it).</summary>
    Private Sub Starta()
        ' The licence is made valid before the database is opened or the program starts, and
        ' Omstart repeats this before its own start.
        StartHelper.GiltigLicens(1)
        ' The returned path is kept because Omstart reopens the same file.
        sökväg = StartHelper.ÖppnaNyDatabas(mapp)
        ' Each NyRad returns the new row's key from the named ID column, and later rows take it as
        ' their foreign key, so the order owner, property, address, object, tenant, contract
        ' follows the references. The owner's e-mail is the recipient the report test counts rows
        ' for.
        Dim äg As Long = StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Ek", "Orgnummer", "556000-0001", "epost", "styrelsen@ek.test")
        Dim fa As Long = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", "Kvarnen 1", "Fastighetsnamn", "Kvarnen")
        Dim adr As Long = StartHelper.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan 1", "Postnr", "111 22", "Ort", "Staden")
        Dim ho As Long = StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1001", "Lghnr", "1001", "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Hyra", 96000, "Storlek", 60, "From", "2000-01-01", "Tom", "____-__-__")
        Dim hg As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Eva Hyresgäst", "Personnummer", "19700101-0000", "bgcinvoice_sekelsiffra", 19)
        Dim avt As Long = StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho, "Hyresgäst-ID", hg, "Avtalsnr", "A-1", "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2020-01-01", "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1, "Belopp", 96000, "Månader", 12, "adressförtillägg", 0)
        ' An empty key-column name is passed and the result is not kept, unlike the rows above.
        StartHelper.NyRad("Medboende", "", "Avtals-ID", avt, "Hyresgäst-ID", hg, "Huvudperson", -1, "PåAvi", -1)
        StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt, "Belopp", 96000, "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__")
        ' Set before the start here and again in Omstart, so the setting is on for every start in
        ' these tests.
        DalrorioMDI.progsetting.autorapporter = True
        mdi = StartHelper.StartaPå(sökväg)
    End Sub

    ''' <summary>A restart: the program closed and started again on the same database.</summary>
    Private Sub Omstart()
        ' The old window is disposed before a new one starts on the same path; the database file
        ' and registry settings outlive it.
        mdi.Dispose()
        StartHelper.GiltigLicens(1)
        DalrorioMDI.progsetting.autorapporter = True
        mdi = StartHelper.StartaPå(sökväg)
    End Sub

    ' Förvaltarportalen, Ändra on the owner: a user with both names, allowed to delete documents and to approve. After
    ' a restart the tree and Ändra show the names and rights again, and a new password leaves them on the portal.
    <Fact>
    Public Sub Portalanvändarens_namn_och_rättigheter_visas_efter_omstart_och_behålls_vid_nytt_lösenord()
        ' Each server gets its own free local port, which the program is later given through the
        ' environment.
        Dim sqlport As Integer = LedigPort(), ftpport As Integer = LedigPort()
        Dim ftprot As String = Path.Combine(mapp, "ftp")
        Directory.CreateDirectory(Path.Combine(ftprot, "Portal"))
        Dim rot As String = AppDomain.CurrentDomain.BaseDirectory
        ' Walks up from the test binaries' folder, one parent at a time, until it reaches a folder
        ' that holds stubs/SqlServerStandIn/server.py.
        Do Until File.Exists(Path.Combine(rot, "stubs", "SqlServerStandIn", "server.py"))
            rot = Path.GetDirectoryName(rot.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        ' The port is passed as the last argument as well as on the command line.
        Dim sql As Process = FjarrvardarTests.Server("python3", """" & Path.Combine(rot, "stubs", "SqlServerStandIn", "server.py") & """ " & sqlport, sqlport)
        Dim ftp As Process = FjarrvardarTests.Server("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p " & ftpport & " -w -d """ & ftprot & """ -u ""<ftp-user>"" -P ""<ftp-password>""", ftpport)
        ' The test connects to the portal with this string to create the table and read it back.
        Dim portal As String = "server=127.0.0.1," & sqlport & ";uid=test;pwd=test;database=portaldb"
        ' The table must exist before the program saves a user; the last three int columns hold
        ' the delete-files, delete-news and approve rights that the final query reads.
        FjarrvardarTests.Utför(portal, "CREATE TABLE Portal_Användare (UserID int, KundID nvarchar(50), Användarnamn nvarchar(50), Lösenord nvarchar(50), Namn nvarchar(100), Förnamn nvarchar(50), Efternamn nvarchar(50), Upplagd nvarchar(25), tabortfiler int, tabortnyheter int, kanattestera int)")
        ' Points the program's portal connection and FTP at the local servers; both are cleared in
        ' Finally so later tests don't inherit them.
        Environment.SetEnvironmentVariable("DALRORIO_PORTALHOST", "127.0.0.1," & sqlport)
        Environment.SetEnvironmentVariable("DALRORIO_PORTALFTP", "127.0.0.1:" & ftpport)
        Try
            Starta()
            ' First session: the add form gets the user name, password, first and last name,
            ' CheckBox1 and CheckBox3 ticked and CheckBox2 left off, then Button3. The checked
            ' boxes come back as Ja, Nej, Ja in the list and as -1, 0, -1 in the table.
            Using svar As StartDialogsvar = FjarrvardarTests.Förvaltarportalen("Bostads AB Ek", Dialog(Of frmAddForvKund)(Sub(w)
                                                                                                                              K(Of TextBox)(w, "TextBox2").Text = "ekförvaltare"
                                                                                                                              K(Of TextBox)(w, "TextBox3").Text = "hemligt1"
                                                                                                                              K(Of TextBox)(w, "TextBox6").Text = "Eva"
                                                                                                                              K(Of TextBox)(w, "TextBox5").Text = "Ek"
                                                                                                                              K(Of CheckBox)(w, "CheckBox1").Checked = True
                                                                                                                              K(Of CheckBox)(w, "CheckBox3").Checked = True
                                                                                                                              Knapp(w, "Button3").PerformClick()
                                                                                                                          End Sub, "Spara"))
                ' The menu click opens the portal window, and the answers run against the dialogs
                ' it raises.
                M(Of MenuItem)(mdi, "menu_forvaltarportalen").PerformClick()
                ' Kvar = 0 means every answer was used, and a Visade entry starting with "oväntad"
                ' marks a dialog no answer took; the joined list becomes the failure message.
                Assert.True(svar.Kvar = 0 AndAlso Not svar.Visade.Any(Function(v) v.StartsWith("oväntad")), String.Join("; ", svar.Visade))
            End Using
            ' The restart makes the tree and list show what was stored, not what the first session
            ' kept in memory.
            Omstart()
            Dim träd As New List(Of String), lista As New List(Of String)
            ' Ändra: the user chosen in the list, a new password typed, Uppdatera (Button3) answered Yes, Spara (with names
            ' missing Uppdatera and Spara stay off: there is no question and the dialog is closed).
            Using svar As StartDialogsvar = FjarrvardarTests.Förvaltarportalen("Bostads AB Ek",
                    Function(w As Form)
                        ' Acts only once the add form is visible. The tree and list are read
                        ' before anything changes, so they hold what the restarted program loaded.
                        If Not TypeOf w Is frmAddForvKund OrElse Not w.Visible Then Return False
                        Dim f As frmForvaltarportalen = Application.OpenForms.OfType(Of frmForvaltarportalen)().First()
                        ' The first child of the first tree node holds the user's row; its cell
                        ' texts are kept for the asserts below.
                        träd.AddRange(M(Of DevComponents.AdvTree.AdvTree)(f, "AdvTree1").Nodes(0).Nodes(0).Cells.Cast(Of DevComponents.AdvTree.Cell)().Select(Function(c) c.Text))
                        Dim lv As ListView = K(Of ListView)(w, "ListView1")
                        ' The first list row's sub-items: user name, password, first name, last
                        ' name and the three rights.
                        lista.AddRange(lv.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))
                        lv.Items(0).Selected = True
                        K(Of TextBox)(w, "TextBox3").Text = "hemligt2"
                        ' BeginInvoke runs the clicks after this callback returns, so the dialog
                        ' is already in its own message loop when Uppdatera raises its question.
                        ' If Spara (Button1) is off, closing the form ends the dialog instead.
                        w.BeginInvoke(New Action(Sub()
                                                     Knapp(w, "Button3").PerformClick()
                                                     If Knapp(w, "Button1").Enabled Then Knapp(w, "Button1").PerformClick() Else w.Close()
                                                 End Sub))
                        Return True
                    End Function,
                    Function(w As Form) StartDialogsvar.Meddelande("Uppdatera", "Yes")(w) OrElse TypeOf w Is frmForvaltarportalen)
                M(Of MenuItem)(mdi, "menu_forvaltarportalen").PerformClick()
                Assert.True(svar.Kvar = 0 AndAlso Not svar.Visade.Any(Function(v) v.StartsWith("oväntad")), String.Join("; ", svar.Visade))
            End Using
            ' The tree's row: the name and, last, the approval right.
            Assert.Contains("Eva Ek", träd)
            ' The approval right is the tree row's last cell.
            Assert.Equal("Ja", träd.Last)
            ' The old password is still listed because the list was read before hemligt2 was
            ' typed.
            Assert.Equal({"ekförvaltare", "hemligt1", "Eva", "Ek", "Ja", "Nej", "Ja"}, lista.ToArray())
            Using c As New SqlClient.SqlConnection(portal)
                c.Open()
                ' Only one row may exist, so the update must have changed the saved user rather
                ' than added a second.
                Using r = New SqlClient.SqlCommand("SELECT Lösenord, Förnamn, Efternamn, tabortfiler, tabortnyheter, kanattestera FROM Portal_Användare", c).ExecuteReader()
                    Assert.True(r.Read())
                    ' Ticked rights are stored as -1 and the unticked one as 0. The new password
                    ' is there, and names and rights are unchanged.
                    Assert.Equal("hemligt2 Eva Ek -1 0 -1", String.Join(" ", r(0), r(1), r(2), r(3), r(4), r(5)))
                    Assert.False(r.Read())
                End Using
            End Using
        Finally
            ' Runs even when an assert fails, so the variables and the two server processes don't
            ' outlive the test.
            Environment.SetEnvironmentVariable("DALRORIO_PORTALHOST", Nothing)
            Environment.SetEnvironmentVariable("DALRORIO_PORTALFTP", Nothing)
            sql.Kill() : ftp.Kill()
        End Try
    End Sub

    ''' <summary>
    ''' Rapporter (toolbar), Debiteringslista (Specifik) for the owner, Skapa automatisk rapport gone through to its
    ''' e-mail to the owner; the sender dialog, if it comes, answered with avsändare. The titles of the dialogs answered.
    ''' </summary>
    Private Function Schemalägg(ByVal avsändare As String()) As List(Of String)
        ' The newest frmRapporter is taken, and the wait lasts until its Debiteringslista
        ' (Specifik) button exists, because Välj needs that button.
        M(Of ToolStripButton)(mdi, "But_Rapporter").PerformClick()
        Dim frm As Rapporter.frmRapporter = Application.OpenForms.OfType(Of Rapporter.frmRapporter)().Last()
        Vänta(Function() RapporterMdiTests.Rapportknapp(frm, "Debiteringslista (Specifik)") IsNot Nothing)
        Dim sel As Control = RapporterMdiTests.Välj(frm, "Debiteringslista (Specifik)")
        ' RadioButton1 is set before the owner is ticked in ComboTree1, so the report covers only
        ' that owner.
        CType(sel.Controls.Find("RadioButton1", True)(0), RadioButton).Checked = True
        RapporterMdiTests.Kryssa(sel, "ComboTree1", "Bostads AB Ek")
        ' The answerer handles the dialogs raised by Button6 and records their titles. With
        ' Nothing as avsändare, no sender can be given.
        Using svar As New DialogAnswerer With {.Avsändare = avsändare}
            Knapp(frm, "Button6").PerformClick()
            ' The form is closed so the next call opens and finds its own.
            frm.Close()
            Return svar.Seen
        End Using
    End Function

    ' With no sender yet, the wizard asks for it; the one given is kept where the report agent reads it, and after a
    ' restart the program has it, so the next automatic report is saved without asking.
    <Fact>
    Public Sub Automatrapportens_avsändare_frågas_efter_behålls_och_finns_efter_omstart()
        ' The current registry sender is saved, then blanked, so the wizard must ask; Finally puts
        ' the old values back.
        Dim gamla As String() = {GetSetting("Dalrorio", "Minaobjekt", "epostnamn", ""), GetSetting("Dalrorio", "Minaobjekt", "epost", "")}
        SaveSetting("Dalrorio", "Minaobjekt", "epostnamn", "")
        SaveSetting("Dalrorio", "Minaobjekt", "epost", "")
        Try
            ' Runs before Starta so the copied plugins are in place when the program starts.
            RapporterMdiTests.KopieraPlugins()
            Starta()
            Dim först As List(Of String) = Schemalägg({"Ek Förvaltning", "forvaltning@ek.test"})
            ' The first run must have shown the sender question, and its answers must have reached
            ' the registry keys below.
            Assert.Contains("Ange e-postavsändare", först)
            Assert.Equal("Ek Förvaltning", GetSetting("Dalrorio", "Minaobjekt", "epostnamn", ""))
            Assert.Equal("forvaltning@ek.test", GetSetting("Dalrorio", "Minaobjekt", "epost", ""))
            Omstart()
            ' After the restart only the Klart dialog shows, so the sender came from the registry
            ' and no question was asked.
            Assert.Equal({"Klart"}, Schemalägg(Nothing).ToArray())
            ' One row for each Schemalägg call, both by e-mail to the owner's address.
            Assert.Equal(2, CInt(Värde("SELECT COUNT(*) FROM AutoGenRapporter WHERE Media = 'epost' AND mottagare = 'styrelsen@ek.test'")))
        Finally
            SaveSetting("Dalrorio", "Minaobjekt", "epostnamn", gamla(0))
            SaveSetting("Dalrorio", "Minaobjekt", "epost", gamla(1))
        End Try
    End Sub

    ' The first-run wizard, Kontonummer för kategorier: Bokf.konto's chart (Get_Bokfkonto > Kontoplan), Ny: the account
    ' typed is listed, chosen for the category and saved in the chart.
    <Fact>
    Public Sub Första_startens_Ny_konto_listas_och_sparas()
        ' The registry points the program at a database file under mapp; the first answer says Yes
        ' to the "Ny databas" question.
        StartHelper.GiltigLicens(1)
        SaveSetting("Dalrorio", "Databas", "databassökväg", Path.Combine(mapp, "df_db.mdb"))
        Dim listade As New List(Of String)
        ' guiden acts on a frmSetting only when the page control sida is visible, then returns
        ' True. On other pages it clicks Nästa and returns False, so this answer does not count as
        ' used.
        Dim guiden = Function(f As Form, sida As String, gör As Action(Of Form)) As Boolean
                         If Not TypeOf f Is frmSetting Then Return False
                         If K(Of Control)(f, sida).Visible Then
                             gör(f)
                             Return True
                         End If
                         Knapp(f, "Button_Nästa").PerformClick()
                         Return False
                     End Function
        ' The MDI is created without a start, so all answers are registered before
        ' StartHelper.Starta raises the wizard.
        mdi = StartHelper.NyMDI()
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Ny databas", "Yes"),
                                          Function(f As Form) guiden(f, "Panel_Avt3", Sub(w)
                                                                                      ' Only the Garage category stays selected, so the
                                                                                      ' account is set on it alone.
                                                                                      For Each li As ListViewItem In K(Of ListView)(w, "ListView2").Items
                                                                                          li.Selected = (li.Text = "Garage")
                                                                                      Next
                                                                                      ' Deferred so the account chart opens after this
                                                                                      ' answer has returned.
                                                                                      w.BeginInvoke(New Action(Sub() Knapp(w, "Get_Bokfkonto").PerformClick()))
                                                                                  End Sub),
                                          Function(f As Form)
                                              ' The first visit to Sök only presses Button3, which
                                              ' opens AddKonto for the new account.
                                              If Not TypeOf f Is cl_skapa.Sök OrElse Not f.Visible Then Return False
                                              f.BeginInvoke(New Action(Sub() Knapp(f, "Button3").PerformClick()))
                                              Return True
                                          End Function,
                                          Dialog(Of cl_skapa.AddKonto)(Sub(w)
                                                                           ' Account 3017 with its text; Button1 saves it.
                                                                           K(Of Control)(w, "MaxBox2").Text = "3017"
                                                                           K(Of Control)(w, "MaxBox1").Text = "Garage extra"
                                                                       End Sub, "Button1"),
                                          Function(f As Form)
                                              ' The second visit records each listed account as
                                              ' "number text" and selects 3017. OK is pressed only
                                              ' if that selection took.
                                              If Not TypeOf f Is cl_skapa.Sök OrElse Not f.Visible Then Return False
                                              For Each li As ListViewItem In K(Of ListView)(f, "ListView1").Items
                                                  listade.Add(li.Text & " " & li.SubItems(1).Text)
                                                  li.Selected = (li.Text = "3017")
                                              Next
                                              ' OK on the new account; Avbryt when it isn't listed.
                                              Knapp(f, If(K(Of ListView)(f, "ListView1").SelectedItems.Count > 0, "Button1", "Button2")).PerformClick()
                                              Return True
                                          End Function,
                                          Function(f As Form) guiden(f, "Panel_Avt3", Sub(w) Knapp(w, "Add_KategoriKonto").PerformClick()),
                                          Function(f As Form) guiden(f, "Panel_Avt6", Sub(w) Knapp(w, "Button_Stäng").PerformClick()))
            StartHelper.Starta(mdi)
            Assert.True(svar.Kvar = 0 AndAlso Not svar.Visade.Any(Function(v) v.StartsWith("oväntad")), String.Join("; ", svar.Visade))
        End Using
        ' Listed in Sök, saved in Kontoplan with owner ID 0, and stored as Garage's account.
        Assert.Contains("3017 Garage extra", listade)
        Assert.Equal("Garage extra", CStr(Värde("SELECT Text FROM Kontoplan WHERE Konto = '3017' AND [Fastighetsägare-ID] = 0")))
        Assert.Equal("3017", CStr(Värde("SELECT Konto FROM Kategorier WHERE KategoriNamn = 'Garage'")))
    End Sub
End Class
