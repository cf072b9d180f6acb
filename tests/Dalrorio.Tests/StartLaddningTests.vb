' Seeds a temporary Jet database with rows shaped as the program stores them, starts the program
' on it, and drives the screens that read those rows to check that the start's load put them where
' each screen looks. The constructor builds the shared base: two owners, one flagged as an
' association, and a property, address and rental object belonging to that owner. It then points
' the registry setting at the file, and Dispose writes the earlier value back. Each test first
' writes its own rows through Lagrad or a connection of its own, and that connection is closed
' before Starta opens the database again. The test then opens a card and answers its windows with
' StartDialogsvar handlers. A test passes only when Kvar reaches zero, meaning every handler given
' was used.
Imports System.IO
Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' What the start's loader (LäsAllt, LäsBestånd) fills that a later screen reads, behind the
''' licence check: the managers' portal users (Förvaltarportalen) and an association's board
''' (frmBRF's Styrelse, Kapitaltillskott, Yttre fond), an owner's notice footer and booking accounts,
''' a property's responsible contact, each seeded as the program stores it, read after a start.
''' </summary>
<Collection("Dalrorio-start")>
Public Class StartLaddningTests
    Implements IDisposable

    ''' <summary>
    ''' Initialised before the constructor body saves the test database's path over the same
    ''' setting, so this holds the value Dispose must restore.
    ''' </summary>
    Private ReadOnly gammalSökväg As String = GetSetting("Dalrorio", "Databas", "databassökväg", "")
    ''' <summary>
    ''' Each instance gets its own folder, so its database and Backup folder never meet another
    ''' test's files.
    ''' </summary>
    Private ReadOnly mapp As String = NewTempFolder()
    ''' <summary>
    ''' Set by Starta; Dispose leaves it out of the loop over open forms and disposes it once,
    ''' afterwards.
    ''' </summary>
    Private mdi As DalrorioMDI
    ''' <summary>
    ''' ID of the association owner; the test rows and the checks hang off it.
    ''' </summary>
    Private ek As Long

    ''' <summary>
    ''' Seeds through the shared connobj and then closes and clears it, so the program's start opens
    ''' the file itself from the saved path. The property, address and rental object are chained
    ''' through the IDs NyRad returns, so the rental object the tests open belongs to the
    ''' association owner.
    ''' </summary>
    Public Sub New()
        StartHelper.GiltigLicens(1)
        Dim sökväg As String = StartHelper.NyDatabas(mapp)
        DalrorioMDI.connobj = New ADODB.Connection
        DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sökväg & ";")
        ' The trailing Brf -1 stores Jet's true value in the owner's association flag; the second
        ' owner is written without it.
        ek = StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Brf Eken", "Orgnummer", "769600-0001", "Brf", -1)
        StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Fastighets AB Asp", "Orgnummer", "556000-0002")
        Dim fa As Long = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", ek, "Fastighetsnummer", "Eken 1", "Fastighetsnamn", "Eken")
        Dim adr As Long = StartHelper.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Ekgatan 1", "Postnr", "111 22", "Ort", "Staden")
        StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1001", "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "From", "1900-01-01", "Tom", "____-__-__")
        DalrorioMDI.connobj.Close()
        DalrorioMDI.connobj = Nothing
        ' Saved only after the file is closed, because the start reads the database path from this
        ' setting.
        SaveSetting("Dalrorio", "Databas", "databassökväg", sökväg)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' OpenForms is copied to a list first, because disposing a form removes it from that
        ' collection while it is being walked.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f Is mdi Then f.Dispose()
        Next
        If mdi IsNot Nothing Then mdi.Dispose()
        ' Close is in a Try because a failed test can leave connobj Nothing or already closed.
        Try
            DalrorioMDI.connobj.Close()
        Catch
        End Try
        DalrorioMDI.connobj = Nothing
        SaveSetting("Dalrorio", "Databas", "databassökväg", gammalSökväg)
    End Sub

    ''' <summary>The program started on the database, with what the licence key gives (licens) set as a valid key would.</summary>
    Private Sub Starta(Optional licens As Action(Of cl_skapa.progsettings) = Nothing)
        ' licens changes DalrorioMDI.progsetting after GiltigLicens and before the MDI exists, so
        ' the start runs with the flags it sets.
        StartHelper.GiltigLicens(1)
        If licens IsNot Nothing Then licens(DalrorioMDI.progsetting)
        mdi = StartHelper.NyMDI()
        Using svar As New StartDialogsvar()
            Assert.True(StartHelper.Starta(mdi))
        End Using
    End Sub

    ''' <summary>A row written straight into the program's database before the start (as the program stores it).</summary>
    Private Sub Lagrad(tabell As String, ParamArray värden() As Object)
        ' Opens its own connection from the saved path, so it must run before Starta. It is closed
        ' and cleared again so the start finds no connection left over; the row's columns follow
        ' as name, value pairs.
        DalrorioMDI.connobj = New ADODB.Connection
        DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & GetSetting("Dalrorio", "Databas", "databassökväg", "") & ";")
        StartHelper.NyRad(tabell, "", värden)
        DalrorioMDI.connobj.Close()
        DalrorioMDI.connobj = Nothing
    End Sub

    ' Förvaltarportalen from the menu, Kunder: a portal user stored in an earlier session (the row as
    ' portalkund.Save writes it) is listed under its owner after a start.
    <Fact>
    Public Sub Förvaltarportalen_listar_lagrade_portalkunder_efter_start()
        ' The portal user is stored as added (upplagd -1) in catalogue 1 under the association
        ' owner.
        Lagrad("Portalkunder", "Fastighetsägare-ID", ek, "Katalog", "1", "username", "ekförvaltare", "password", "hemligt1", "upplagd", -1, "upplagdär", "2026-12-01", "SkapadNär", "2026-12-01 10:00")
        Starta(Sub(p) p.harförvaltarportal = True)
        Dim rader As New List(Of String)
        ' Waits for a visible portal form, shows its customers with Button3, and reads the tree:
        ' top nodes are owners and their children are portal users, of whose cells the second and
        ' third are kept. For the stored row this gives the owner's name, a colon, then 1 and the
        ' user name.
        Using svar As New StartDialogsvar(Function(w As Form)
                                              If Not TypeOf w Is frmForvaltarportalen OrElse Not w.Visible Then Return False
                                              CType(StartHelper.Medlem(w, "Button3"), Button).PerformClick()
                                              For Each nod As DevComponents.AdvTree.Node In CType(StartHelper.Medlem(w, "AdvTree1"), DevComponents.AdvTree.AdvTree).Nodes
                                                  For Each användare As DevComponents.AdvTree.Node In nod.Nodes
                                                      rader.Add(nod.Text & ": " & String.Join(" ", användare.Cells.Cast(Of DevComponents.AdvTree.Cell).Skip(1).Take(2).Select(Function(c) c.Text)))
                                                  Next
                                              Next
                                              w.Close()
                                              Return True
                                          End Function)
            CType(StartHelper.Medlem(mdi, "menu_forvaltarportalen"), MenuItem).PerformClick()
            ' Visade is joined into the failure message, so an unused handler or a window marked
            ' oväntad shows what was actually displayed.
            Assert.True(svar.Kvar = 0 AndAlso Not svar.Visade.Any(Function(v) v.StartsWith("oväntad")), String.Join("; ", svar.Visade))
        End Using
        Assert.Equal({"Brf Eken: 1 ekförvaltare"}, rader.ToArray())
        ' Besides the list, the loaded owner object must itself carry the portal-customer mark.
        Assert.True(DalrorioMDI.Database_ägarecoll.GetObjektFromID(ek).ärportalkund)
    End Sub

    ' Mina objekt, Brf tab, Föreningen (Button37), the card's Styrelse tab: it lists the board
    ' stored in an earlier session (the row as styrelsemedlem.Save writes it) after a start with a BRF key.
    <Fact>
    Public Sub Föreningskortet_visar_lagrad_styrelse_efter_start()
        ' One board member under the association owner; the expected row joins name, role, phone
        ' and e-mail in the list's column order.
        Lagrad("Styrelse", "Fastighetsägare-ID", ek, "Namn", "Stina Ordförande", "uppgift", "Ordförande", "telefon", "070-111", "epost", "stina@eken.test", "SkapadNär", "2026-12-01 10:00")
        Starta(Sub(p) p.brf = True)
        ' Path to the association card: Mina objekt from the menu, the rental object of the
        ' association owner, then its Brf tab. DoEvents lets the form handle its showing and the
        ' tab change before the next step.
        CType(StartHelper.Medlem(mdi, "Menu_Visa_MO"), MenuItem).PerformClick()
        Application.DoEvents()
        Dim mo As frm_minaobjekt = DalrorioMDI.frmMinaObjekt
        mo.VisaObjekt(DalrorioMDI.Database_hocoll.Cast(Of cl_skapa.hyresobjekt).First(Function(h) h.Namn = "Lgh 1001"))
        CType(StartHelper.Medlem(mo, "TabControl1"), TabControl).SelectedTab = CType(StartHelper.Medlem(mo, "Brf"), TabPage)
        Application.DoEvents()
        Dim styrelse As String() = Nothing
        ' Once the association card is visible, selects the board tab (TabPage2), reads each
        ' ListView1 row as its subitems joined by spaces, and closes the card.
        Using svar As New StartDialogsvar(Function(f As Form)
                                              If Not TypeOf f Is cl_skapa.frmBRF OrElse Not f.Visible Then Return False
                                              CType(f.Controls.Find("TabControl1", True)(0), TabControl).SelectedTab = CType(f.Controls.Find("TabPage2", True)(0), TabPage)
                                              styrelse = CType(f.Controls.Find("ListView1", True)(0), ListView).Items.Cast(Of ListViewItem).Select(Function(i) String.Join(" ", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(c) c.Text))).ToArray()
                                              f.Close()
                                              Return True
                                          End Function)
            CType(StartHelper.Medlem(mo, "Button37"), Button).PerformClick()
            Assert.True(svar.Kvar = 0 AndAlso Not svar.Visade.Any(Function(v) v.StartsWith("oväntad")), String.Join("; ", svar.Visade))
        End Using
        Assert.Equal({"Stina Ordförande Ordförande 070-111 stina@eken.test"}, styrelse)
    End Sub

    ' The same card's Kapitaltillskott and Yttre fond tabs: they list the contributions and fund rows
    ' stored in an earlier session (rows as kt.Save and yf.Save write them, the first fund row stamped
    ' by the Yttrefond journal), and the stamped row stays locked against edits after a start.
    <Fact>
    Public Sub Föreningskortet_visar_lagrade_kapitaltillskott_och_yttrefond_efter_start()
        ' A contribution with no description, so its list row ends with kr; the Trim in lista
        ' removes the trailing space an empty last column leaves.
        Lagrad("Kapitaltillskott", "Fastighetsägare-ID", ek, "Datum", "2026-03-01", "Belopp", 25000, "SkapadAv", 0, "SkapadNär", "2026-03-01 10:00", "LåstAv", 0)
        ' The later-dated fund row is stored first, yet the expected list shows the earlier date
        ' first, so that order must come from the card. The other row carries Journal 3, the stamp
        ' that must keep it locked.
        Lagrad("Yttrefond", "YF-ID", 1, "Fastighetsägare-ID", ek, "Datum", "2026-06-30", "Belopp", -12000, "Beskrivning", "Takrenovering", "debet", "2090", "kredit", "1930", "Journal", 0, "SkapadAv", 0, "SkapadNär", "2026-06-30 10:00", "LåstAv", 0)
        Lagrad("Yttrefond", "YF-ID", 2, "Fastighetsägare-ID", ek, "Datum", "2026-01-15", "Belopp", 50000, "Beskrivning", "Avsättning", "debet", "2090", "kredit", "1930", "Journal", 3, "SkapadAv", 0, "SkapadNär", "2026-01-15 10:00", "LåstAv", 0)
        Starta(Sub(p) p.brf = True)
        CType(StartHelper.Medlem(mdi, "Menu_Visa_MO"), MenuItem).PerformClick()
        Application.DoEvents()
        Dim mo As frm_minaobjekt = DalrorioMDI.frmMinaObjekt
        mo.VisaObjekt(DalrorioMDI.Database_hocoll.Cast(Of cl_skapa.hyresobjekt).First(Function(h) h.Namn = "Lgh 1001"))
        CType(StartHelper.Medlem(mo, "TabControl1"), TabControl).SelectedTab = CType(StartHelper.Medlem(mo, "Brf"), TabPage)
        Application.DoEvents()
        Dim rader As New List(Of String)
        ' Selects a tab on the card, appends each of its list's rows (subitems joined and trimmed)
        ' to rader, and returns the list so a row can then be picked from it.
        Dim lista = Function(f As Form, flik As String, lv As String) As ListView
                        CType(f.Controls.Find("TabControl1", True)(0), TabControl).SelectedTab = CType(f.Controls.Find(flik, True)(0), TabPage)
                        Dim l As ListView = CType(f.Controls.Find(lv, True)(0), ListView)
                        rader.AddRange(l.Items.Cast(Of ListViewItem).Select(Function(i) String.Join(" ", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(c) c.Text)).Trim()))
                        Return l
                    End Function
        ' Three handlers in turn. The first takes the card, reads both tabs and asks to edit the
        ' stamped row. The second takes any other window, which is the answer to that edit. The
        ' third closes the card.
        Using svar As New StartDialogsvar(Function(f As Form)
                                              If Not TypeOf f Is cl_skapa.frmBRF OrElse Not f.Visible Then Return False
                                              lista(f, "TabPage3", "ListView2")
                                              Dim stämplad = lista(f, "TabPage4", "ListView3").Items.Cast(Of ListViewItem).FirstOrDefault(Function(i) i.Text = "2026-01-15")
                                              ' If the stamped row is missing, the card is closed
                                              ' and the two later handlers stay unused, so the
                                              ' Kvar check fails the test.
                                              If stämplad Is Nothing Then f.Close() : Return True
                                              stämplad.Selected = True
                                              ' The edit click is posted with BeginInvoke so this
                                              ' handler returns before the button runs, letting
                                              ' whatever window it opens reach the next handler.
                                              f.BeginInvoke(Sub() CType(f.Controls.Find("Btn_ändraytt", True)(0), Button).PerformClick())
                                              Return True
                                          End Function,
                                          Function(f As Form)
                                              If TypeOf f Is cl_skapa.frmBRF Then Return False
                                              ' A message box is answered with OK; any other
                                              ' window is closed so it cannot hold up the run.
                                              If Not (f.GetType.Name = "MessageBoxForm" AndAlso StartDialogsvar.Klicka(f, "OK")) Then f.Close()
                                              Return True
                                          End Function,
                                          Function(f As Form)
                                              If Not TypeOf f Is cl_skapa.frmBRF Then Return False
                                              f.Close()
                                              Return True
                                          End Function)
            CType(StartHelper.Medlem(mo, "Button37"), Button).PerformClick()
            Assert.True(svar.Kvar = 0 AndAlso Not svar.Visade.Any(Function(v) v.StartsWith("oväntad")), String.Join("; ", svar.Visade))
            ' Editing the stamped row must bring up the message titled Ändra, which is how the row
            ' shows it is still locked.
            Assert.Contains("MessageBoxForm:Ändra", svar.Visade)
        End Using
        ' Format gives the amounts the current culture's grouping, as the card does. The sum is
        ' 50000 − 12000 = 38000, and the empty entry is the blank row the card lists before it.
        Assert.Equal({"2026-03-01 " & Format(25000, "##,##0") & " kr", "2026-01-15 " & Format(50000, "##,##0") & " kr Avsättning",
                      "2026-06-30 " & Format(-12000, "##,##0") & " kr Takrenovering", "", "Summa: " & Format(38000, "##,##0") & " kr"}, rader.ToArray())
    End Sub

    ' The same card's footer button (Button7, frmSidfot): it shows the notice footer stored in an
    ' earlier session (the row as sidfot.Save writes it) after a start.
    <Fact>
    Public Sub Sidfoten_visar_lagrad_sidfot_efter_start()
        ' Only fält_1 and fält_9 are filled; the assertion ties them to ComboBox1 and ComboBox6 on
        ' the footer form.
        Lagrad("Sidfot", "Fastighetsägare-ID", ek, "fält_1", "Kansliet: 08-123", "fält_9", "Styrelsen svarar")
        Starta(Sub(p) p.brf = True)
        CType(StartHelper.Medlem(mdi, "Menu_Visa_MO"), MenuItem).PerformClick()
        Application.DoEvents()
        Dim mo As frm_minaobjekt = DalrorioMDI.frmMinaObjekt
        mo.VisaObjekt(DalrorioMDI.Database_hocoll.Cast(Of cl_skapa.hyresobjekt).First(Function(h) h.Namn = "Lgh 1001"))
        CType(StartHelper.Medlem(mo, "TabControl1"), TabControl).SelectedTab = CType(StartHelper.Medlem(mo, "Brf"), TabPage)
        Application.DoEvents()
        Dim fält As String() = Nothing
        Using svar As New StartDialogsvar(Function(f As Form)
                                              If Not TypeOf f Is cl_skapa.frmBRF OrElse Not f.Visible Then Return False
                                              ' Posted for the same reason as the edit click
                                              ' above: the footer form must reach the second
                                              ' handler.
                                              f.BeginInvoke(Sub() CType(f.Controls.Find("Button7", True)(0), Button).PerformClick())
                                              Return True
                                          End Function,
                                          Function(f As Form)
                                              ' Takes the next window that is not the card, which
                                              ' is the footer form, reads its two fields and
                                              ' closes it; the third handler then closes the card.
                                              If TypeOf f Is cl_skapa.frmBRF Then Return False
                                              fält = {"ComboBox1", "ComboBox6"}.Select(Function(n) f.Controls.Find(n, True)(0).Text).ToArray()
                                              f.Close()
                                              Return True
                                          End Function,
                                          Function(f As Form)
                                              If Not TypeOf f Is cl_skapa.frmBRF Then Return False
                                              f.Close()
                                              Return True
                                          End Function)
            CType(StartHelper.Medlem(mo, "Button37"), Button).PerformClick()
            Assert.True(svar.Kvar = 0 AndAlso Not svar.Visade.Any(Function(v) v.StartsWith("oväntad")), String.Join("; ", svar.Visade))
        End Using
        Assert.Equal({"Kansliet: 08-123", "Styrelsen svarar"}, fält)
    End Sub

    ' With a chart per owner (egenkontoplan, as the settings store it), the same card's Yttre fond,
    ' Lägg till: the new fund row is booked against the association's own fund account (YJ), stored in
    ' an earlier session (the row as Fastägare.SaveEgna writes it), after a start.
    <Fact>
    Public Sub Ny_yttrefondpost_bokas_mot_ägarens_lagrade_konto_efter_start()
        ' The owner's own booking accounts, with 2091 as the outer fund account. The Settings row
        ' turns on one chart per owner, so these accounts are read instead of the shared ones.
        Lagrad("Bokföringskonton", "Fastighetsägare-ID", ek, "HF", "3010", "YJ", "2091")
        Lagrad("Settings", "egenkontoplan", -1)
        Starta(Sub(p) p.brf = True)
        ' Expected order is debet 1930 as typed, kredit the owner's YJ account, then the amount
        ' 5000.
        Assert.Equal("1930 2091 5000", NyYttrefondpost())
    End Sub

    ' With the shared chart and the booking accounts saved with no inner fund account (IJ empty), the new fund row
    ' is booked against the outer fund's account (YJ, 2088).
    <Fact>
    Public Sub Ny_yttrefondpost_bokas_mot_yttre_fondens_konto_utan_inre_fond()
        DalrorioMDI.connobj = New ADODB.Connection
        DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & GetSetting("Dalrorio", "Databas", "databassökväg", "") & ";")
        ' No WHERE clause, so this empties IJ on every booking-account row in the new database
        ' before the start reads them.
        DalrorioMDI.connobj.Execute("UPDATE Bokföringskonton SET IJ = ''")
        DalrorioMDI.connobj.Close()
        DalrorioMDI.connobj = Nothing
        Starta(Sub(p) p.brf = True)
        ' The kredit expected here is the shared chart's outer fund account, since no owner chart
        ' is switched on.
        Assert.Equal("1930 2088 5000", NyYttrefondpost())
    End Sub

    ''' <summary>
    ''' Mina objekt, Lgh 1001's card, Brf: the association's card, Yttre fond, Lägg till 5 000 "Avsättning" against
    ''' 1930; the fund row as stored ("debet kredit Belopp").
    ''' </summary>
    Private Function NyYttrefondpost() As String
        ' Reaches the association card as the tests above do, adds one fund row through frmYFUtIn,
        ' and reads that row back from the database.
        CType(StartHelper.Medlem(mdi, "Menu_Visa_MO"), MenuItem).PerformClick()
        Application.DoEvents()
        Dim mo As frm_minaobjekt = DalrorioMDI.frmMinaObjekt
        mo.VisaObjekt(DalrorioMDI.Database_hocoll.Cast(Of cl_skapa.hyresobjekt).First(Function(h) h.Namn = "Lgh 1001"))
        CType(StartHelper.Medlem(mo, "TabControl1"), TabControl).SelectedTab = CType(StartHelper.Medlem(mo, "Brf"), TabPage)
        Application.DoEvents()
        Using svar As New StartDialogsvar(Function(f As Form)
                                              If Not TypeOf f Is cl_skapa.frmBRF OrElse Not f.Visible Then Return False
                                              CType(f.Controls.Find("TabControl1", True)(0), TabControl).SelectedTab = CType(f.Controls.Find("TabPage4", True)(0), TabPage)
                                              ' Posted so frmYFUtIn, opened by Lägg till, is taken
                                              ' by the second handler rather than inside this one.
                                              f.BeginInvoke(Sub() CType(f.Controls.Find("Btn_läggtillytt", True)(0), Button).PerformClick())
                                              Return True
                                          End Function,
                                          Function(f As Form)
                                              If Not TypeOf f Is cl_skapa.frmYFUtIn Then Return False
                                              ' Amount, description and debet account are typed
                                              ' in, and Button1 saves the entry.
                                              f.Controls.Find("MaxBox1", True)(0).Text = "5000"
                                              f.Controls.Find("MaxBox2", True)(0).Text = "Avsättning"
                                              f.Controls.Find("TextBox3", True)(0).Text = "1930"
                                              CType(f.Controls.Find("Button1", True)(0), Button).PerformClick()
                                              Return True
                                          End Function,
                                          Function(f As Form)
                                              If Not TypeOf f Is cl_skapa.frmBRF Then Return False
                                              f.Close()
                                              Return True
                                          End Function)
            CType(StartHelper.Medlem(mo, "Button37"), Button).PerformClick()
            Assert.True(svar.Kvar = 0 AndAlso Not svar.Visade.Any(Function(v) v.StartsWith("oväntad")), String.Join("; ", svar.Visade))
        End Using
        ' Reads through the connection the start opened. No test calling this stores a fund row
        ' beforehand, so the first row is the new one; an empty table gives an empty string.
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT debet, kredit, Belopp FROM Yttrefond;", DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim rad As String = If(rs.EOF, "", rs.Fields("debet").Value & " " & rs.Fields("kredit").Value & " " & rs.Fields("Belopp").Value)
        rs.Close()
        Return rad
    End Function

    ' Mina objekt, the property row, Ändra (Button10, the property card, with technical management): the property's responsible
    ' external contact, stored in an earlier session, is shown after a start and kept when the name is changed.
    <Fact>
    Public Sub Fastighetskortet_behåller_lagrad_ansvarig_efter_start()
        DalrorioMDI.connobj = New ADODB.Connection
        DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & GetSetting("Dalrorio", "Databas", "databassökväg", "") & ";")
        ' An external contact flagged as manager; its ID goes into the property's ansvarigextern
        ' column below.
        Dim kontakt As Long = StartHelper.NyRad("Externakontakter", "Kontakt-ID", "Namn", "Fastighetsskötsel AB", "förvaltare", -1)
        ' No WHERE clause is needed because the base holds one property. taxvärde_lokaler is set
        ' so the check after saving shows a field the dialog does not edit survived the save.
        DalrorioMDI.connobj.Execute("UPDATE Fastigheter SET Bankgiro = '123-4567', ansvarigextern = " & kontakt & ", taxvärde_lokaler = 250000")
        DalrorioMDI.connobj.Close()
        DalrorioMDI.connobj = Nothing
        Starta(Sub(p) p.hartf = True)
        CType(StartHelper.Medlem(mdi, "Menu_Visa_MO"), MenuItem).PerformClick()
        Application.DoEvents()
        Dim mo As frm_minaobjekt = DalrorioMDI.frmMinaObjekt
        mo.VisaObjekt(DalrorioMDI.Database_hocoll.Cast(Of cl_skapa.hyresobjekt).First(Function(h) h.Namn = "Lgh 1001"))
        CType(StartHelper.Medlem(mo, "TabControl1"), TabControl).SelectedTab = CType(StartHelper.Medlem(mo, "HOInfo"), TabPage)
        Application.DoEvents()
        ' Item 1 of ListView7 is taken as the property row, and Button10 opens FAInfo for it.
        CType(StartHelper.Medlem(mo, "ListView7"), ListView).Items(1).Selected = True
        Dim ansvarig As String = Nothing
        ' The FAInfo handler reads the responsible contact from ComboBox11, renames the property
        ' through MaxBox2, and saves with Button1.
        Using svar As New StartDialogsvar(DalrorioRegisterTests.Dialog(Of cl_skapa.FAInfo)(Sub(d)
                                                                                                                   ansvarig = d.Controls.Find("ComboBox11", True)(0).Text
                                                                                                                   d.Controls.Find("MaxBox2", True)(0).Text = "Eken Nya"
                                                                                                               End Sub, "Button1"))
            CType(StartHelper.Medlem(mo, "Button10"), Button).PerformClick()
            Assert.True(svar.Kvar = 0 AndAlso Not svar.Visade.Any(Function(v) v.StartsWith("oväntad")), String.Join("; ", svar.Visade))
        End Using
        Assert.Equal("Fastighetsskötsel AB", ansvarig)
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT Fastighetsnamn, ansvarigextern, taxvärde_lokaler FROM Fastigheter;", DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' After the save the name is new, while the contact's ID and the tax value are unchanged.
        Assert.Equal("Eken Nya " & kontakt & " 250000", rs.Fields("Fastighetsnamn").Value & " " & rs.Fields("ansvarigextern").Value & " " & rs.Fields("taxvärde_lokaler").Value)
        rs.Close()
    End Sub
End Class
