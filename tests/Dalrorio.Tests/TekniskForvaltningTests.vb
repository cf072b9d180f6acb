' Drives the technical-management screens through the running program and checks the results in
' the database, in a local SMTP sink's output and in a local portal database. The constructor
' writes one fixed data set before the program starts, so the collections the program loads at
' start already hold the let object, contract, contractor and stored fault. Each test then opens
' Mina objekt on that object and tab, and queues dialog steps in a StartDialogsvar before clicking
' the control that opens them. Steps return False until their form is visible, which lets them
' wait for it. Nested StartDialogsvar blocks answer the pickers and message boxes a dialog opens
' while it is handled. After the dialogs close, the tests read rows back with Värde.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' Technical management from Mina objekt behind the licence check: faults saved, listed,
''' printed and mailed; rooms and an inspection; planned maintenance; the object's keys; an index
''' increase on the contract; the association card.
''' </summary>
<Collection("Dalrorio-start")>
Public Class TekniskForvaltningTests
    Inherits MdiTest

    ''' <summary>An owner, property with address, a let object (contract 96 000 kr), a contractor with e-mail, KPI 2019-2020 and a planned action; the program started on it.</summary>
    Public Sub New()
        ' The licence is made valid before the database is opened and the program is started on
        ' it.
        StartHelper.GiltigLicens(1)
        Dim sökväg As String = StartHelper.ÖppnaNyDatabas(mapp)
        ' NyRad takes the table, then the key column whose new value it returns, then column and
        ' value pairs; rows that nothing refers to later pass an empty key name and their result
        ' is dropped.
        Dim äg As Long = StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Brf Verkstan", "Orgnummer", "769600-0001", "Bankgiro", "111-1111")
        Dim fa As Long = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", "Smedjan 1", "Fastighetsnamn", "Smedjan")
        Dim adr As Long = StartHelper.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Smedgatan 2", "Postnr", "111 22", "Ort", "Staden")
        ' The rent of 96000 matches the contract and its row, and the index tests start from it.
        Dim ho As Long = StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 2001", "Lghnr", "1201", "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Hyra", 96000, "Storlek", 60, "From", "1900-01-01", "Tom", "____-__-__")
        Dim hg As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Tor Hyresgäst", "Personnummer", "19700101-0000")
        ' The contract amount is the base rent for the index increase, so 96000 × 412 / 400 gives
        ' 98880, which is an addition of 2880.
        Dim avt As Long = StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho, "Hyresgäst-ID", hg, "Avtalsnr", "A-7", "Belopp", 96000, "bgpg", "bg", "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2020-01-01", "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1)
        StartHelper.NyRad("Medboende", "", "Avtals-ID", avt, "Hyresgäst-ID", hg, "Huvudperson", 1, "PåAvi", 1, "Procent", 100)
        StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt, "Belopp", 96000, "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__")
        ' This stored fault is the row that the listing, Kom ihåg and extra check box tests look
        ' for by its description.
        StartHelper.NyRad("Felanmälningar", "Fel-ID", "Löpnr", 1, "Hyresobjekt-ID", ho, "Namn", "Tor Hyresgäst", "Beskrivning", "Trasigt fönster", "Skapad", "2024-03-01")
        ' The fault form's responsible combo later picks the first entry with an external contact,
        ' so the mail has to go to this address.
        StartHelper.NyRad("Externakontakter", "Kontakt-ID", "Namn", "Rörfirman AB", "epost", "ror@firman.test", "leverantör", -1)
        ' Index10 for the first year and for the second (400 and 412) are the base and new values
        ' of the contract's index increase.
        StartHelper.NyRad("KPI", "", "År", "2019", "Index10", 400)
        StartHelper.NyRad("KPI", "", "År", "2020", "Index10", 412)
        ' The code's key is kept for the planned action below, whose list row shows the code's
        ' name.
        Dim kod As Long = StartHelper.NyRad("Åtgärdskoder", "Regel-ID", "Namn", "Byte av filter", "Beskrivning", "Ventilation")
        ' The equipment test looks up this item by name to attach it to the kitchen with its own
        ' start date.
        StartHelper.NyRad("Utrustning", "Utrustning-ID", "Namn", "Diskmaskin", "Beskrivning", "Inbyggd")
        ' The settings row as the settings dialog saves it: mail by SMTP (server set by Sink), the residents' portal's manager number,
        ' the web fault form's extra check box.
        StartHelper.NyRad("Settings", "", "epostval", 0, "smtp_default", 0, "boendeportal_användarnamn", "5", "boendeportal_lösenord", "hemligt",
                          "webfel_extracheckbox", -1, "webfel_extracheckboxtext", "Huvudnyckel får användas")
        ' The planned-maintenance test expects this row to be listed with interval "1 år", cost
        ' 1200 and this note.
        StartHelper.NyRad("PlaneradeÅtgärder", "", "Planåtg-ID", 1, "Hyresobjekt-ID", ho, "Kod-ID", kod, "Intervall-ID", 5, "caKostnad", 1200, "Senastutförd", "2024-05-01", "Notering", "Filter FTX")
        ' Every row above is written before the start, so the program's loaded collections contain
        ' them; rows that tests add later are seen only by forms that read the database when they
        ' open.
        mdi = StartHelper.StartaPå(sökväg)
    End Sub

    ''' <summary>Mina objekt from the MDI's menu, with the let object chosen and the named tab shown.</summary>
    Private Function MinaObjekt(ByVal flik As String) As frm_minaobjekt
        ' Delegates to the shared overload with this test's started MDI.
        Return MinaObjekt(mdi, flik)
    End Function

    ''' <summary>
    ''' Shared so that any started MDI can be driven the same way, not only this class's own.
    ''' </summary>
    Friend Shared Function MinaObjekt(ByVal mdi As DalrorioMDI, ByVal flik As String) As frm_minaobjekt
        ' The menu item is fetched through StartHelper.Medlem and clicked the way a user would
        ' click it.
        CType(StartHelper.Medlem(mdi, "Menu_Visa_MO"), MenuItem).PerformClick()
        ' Pumps messages so the form opened by the click exists and has loaded before the shared
        ' frmMinaObjekt field is read.
        Application.DoEvents()
        Dim mo As frm_minaobjekt = DalrorioMDI.frmMinaObjekt
        ' The object is taken from the collection loaded at start; First throws if "Lgh 2001" was
        ' not loaded.
        mo.VisaObjekt(DalrorioMDI.Database_hocoll.Cast(Of cl_skapa.hyresobjekt).First(Function(h) h.Namn = "Lgh 2001"))
        ' The tab is chosen by the TabPage member's name, such as "TF", "HOInfo", "Avtal" or
        ' "Brf".
        M(Of TabControl)(mo, "TabControl1").SelectedTab = M(Of TabPage)(mo, flik)
        ' Lets the tab change's handlers run before the caller starts clicking.
        Application.DoEvents()
        Return mo
    End Function

    ''' <summary>A local SMTP sink (aiosmtpd) on a free port, named in the Settings row as the settings dialog stores it; its output is collected.</summary>
    Private Function Sink(ByVal utdata As Text.StringBuilder) As Process
        ' A free port is taken, so several runs do not collide on a fixed SMTP port.
        Dim port As Integer = LedigPort()
        Dim p As Process = Smtpsink(port, utdata)
        ' Blocks until the sink accepts connections, so the first mail cannot be sent before
        ' anything listens.
        WaitForPort(port)
        ' The host and port are written straight into the Settings row that the constructor
        ' inserted, and the port is stored as text in quotes.
        DalrorioMDI.connobj.Execute("UPDATE Settings SET smtp = '127.0.0.1', smtp_port = '" & port & "'")
        Return p
    End Function

    ''' <summary>
    ''' Builds a step for the send-mail dialog that fills the sender fields, keeps any subject the
    ''' program already set (otherwise "Felanmälan"), then clicks Button3.
    ''' </summary>
    Private Shared Function Skicka() As Func(Of Form, Boolean)
        Return Dialog(Of cl_skapa.frmSendmail)(Sub(f)
                                                   K(Of Control)(f, "txtFrom").Text = "forvaltning@verkstan.test"
                                                   K(Of Control)(f, "txtFromDisplayName").Text = ""
                                                   K(Of Control)(f, "txtFromDisplayName").Text = "Förvaltningen"
                                                   If K(Of Control)(f, "txtSubject").Text = "" Then K(Of Control)(f, "txtSubject").Text = "Felanmälan"
                                               End Sub, "Button3")
    End Function

    ' A fault made from the TF tab is saved and mailed to the contractor with its PDF;
    ' it is listed, printed (preview) and mailed again from the list.
    <Fact>
    Public Sub Felanmälan_sparas_listas_skrivs_ut_och_mejlas()
        ' The sink's output is collected here, and the mail assertions search it as text.
        Dim post As New Text.StringBuilder
        Using smtp As Process = Sink(post)
            ' The Finally block kills the sink even when an assertion fails, so no process
            ' outlives the test.
            Try
                Dim mo As frm_minaobjekt = MinaObjekt("TF")
                ' Fills the fault form with the name, phone and description, picks the first
                ' responsible with an external contact, and ticks CheckBox3; the mail step queued
                ' after it expects a send-mail dialog to follow the save.
                Dim fyll As Action(Of Form) = Sub(f)
                                                  K(Of Control)(f, "MaxBox1").Text = "Tor Hyresgäst"
                                                  K(Of Control)(f, "MaxBox2").Text = "08-123456"
                                                  K(Of Control)(f, "MaxBox6").Text = "Droppande kran i köket"
                                                  Dim ans As ComboBox = K(Of ComboBox)(f, "ComboBox2")
                                                  ans.SelectedItem = ans.Items.Cast(Of cl_skapa.ansvarig).First(Function(a) a.extern IsNot Nothing)
                                                  K(Of CheckBox)(f, "CheckBox3").Checked = True
                                              End Sub
                ' The steps are queued in the order the dialogs appear: the fault form first, then
                ' the send-mail dialog.
                Using svar As New StartDialogsvar(Dialog(Of cl_teknik.frmFel)(fyll, "Button1"), Skicka())
                    M(Of MenuItem)(mo, "Skapa_Felanmälan").PerformClick()
                    ' The assertion requires Kvar to be zero and, on failure, reports the joined
                    ' Visade entries.
                    Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                End Using
                ' Both the description and the phone must be in one saved row, so a save that
                ' loses either field fails here.
                Assert.Equal(1L, CLng(Värde("SELECT COUNT(*) FROM Felanmälningar WHERE Beskrivning = 'Droppande kran i köket' AND Telefon = '08-123456'")))
                ' The sink writes from another process, so the test waits until both the address
                ' and a .pdf name appear in its output.
                Vänta(Function() post.ToString.Contains("ror@firman.test") AndAlso post.ToString.Contains(".pdf"))
                Assert.Contains("ror@firman.test", post.ToString)
                ' The attachment's content type shows that the fault's PDF was attached, not just
                ' named.
                Assert.Contains("application/pdf", post.ToString)

                ' ComboBox2 is set back to its first entry before the new fault is looked up in
                ' ListView9.
                M(Of ComboBox)(mo, "ComboBox2").SelectedIndex = 0
                Dim lista As ListView = M(Of ListView)(mo, "ListView9")
                ' Fault rows carry a Tag starting with "F", and SubItems(2) holds the description;
                ' Single fails if the fault is missing or listed twice.
                Dim rad As ListViewItem = lista.Items.Cast(Of ListViewItem).Single(Function(i) CStr(i.Tag).StartsWith("F") AndAlso i.SubItems(2).Text = "Droppande kran i köket")
                rad.Selected = True
                Dim sidor As Integer = 0
                ' Waits for a visible report viewer, records its page count, closes it and returns
                ' True, which uses up the step.
                Using svar As New StartDialogsvar(Function(f As Form)
                                                      If Not TypeOf f Is cl_skapa.Repviewer OrElse Not f.Visible Then Return False
                                                      sidor = CType(f, cl_skapa.Repviewer).arvMain.Document.Pages.Count
                                                      f.Close()
                                                      Return True
                                                  End Function)
                    M(Of Button)(mo, "Button28").PerformClick()
                End Using
                ' A page count above zero shows that the preview really rendered the fault.
                Assert.True(sidor > 0)
                ' Cleared so that the second mail check cannot pass on the first mail's text.
                post.Clear()
                ' Resending needs the selected fault row, which enables Button22.
                Assert.True(M(Of Button)(mo, "Button22").Enabled)
                Using svar As New StartDialogsvar(Skicka())
                    M(Of Button)(mo, "Button22").PerformClick()
                    Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                End Using
                Vänta(Function() post.ToString.Contains("application/pdf"))
                Assert.Contains("ror@firman.test", post.ToString)
                Assert.Contains("application/pdf", post.ToString)
            Finally
                smtp.Kill()
            End Try
        End Using
    End Sub

    ' A fault stored before the start is loaded with it: listed under [Alla] in the TF tab, and
    ' in Kom ihåg when the technical module is on.
    <Fact>
    Public Sub Felanmälan_i_databasen_listas_och_fyller_kom_ihåg()
        ' This test opens no dialog; it checks what was loaded with the fault stored before the
        ' start.
        Dim mo As frm_minaobjekt = MinaObjekt("TF")
        ' Button33 shows every fault, so the stored one is listed whatever filter was chosen.
        M(Of Button)(mo, "Button33").PerformClick()
        Assert.Contains("Trasigt fönster", M(Of ListView)(mo, "ListView9").Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text))
        ' The technical module, as a licence key that includes it gives.
        DalrorioMDI.progsetting.hartf = True
        M(Of ToolStripButton)(mdi, "But_Komihåg").PerformClick()
        ' Single requires exactly one Kom ihåg window among the MDI children.
        Dim komihåg As frmGlömej = mdi.MdiChildren.OfType(Of frmGlömej).Single
        ' The fault group is found by the start of its text, and its child is matched by the end,
        ' where the description stands.
        Dim fel As TreeNode = M(Of TreeView)(komihåg, "TreeView1").Nodes.Cast(Of TreeNode).Single(Function(n) n.Text.StartsWith("Felanmälningar"))
        Assert.Contains(fel.Nodes.Cast(Of TreeNode), Function(n) n.Text.EndsWith("Trasigt fönster"))
    End Sub

    ''' <summary>A step for a small picker or input form (no type of its own): the combo's item or the text box is set, then OK.</summary>
    Private Shared Function Välj(ByVal rubrik As String, ByVal värde As String) As Func(Of Form, Boolean)
        ' An empty title matches any visible form, so the step fits a picker whose title is not
        ' known.
        Return Function(f As Form)
                   If Not f.Visible OrElse (rubrik <> "" AndAlso f.Text <> rubrik) Then Return False
                   Dim alla As List(Of Control) = StartDialogsvar.Alla(f)
                   ' A combo box is used when there is one; a text box only when there is none.
                   Dim cb As ComboBox = alla.OfType(Of ComboBox).FirstOrDefault
                   Dim tb As TextBox = alla.OfType(Of TextBox).FirstOrDefault
                   If cb IsNot Nothing Then
                       ' First throws when no item's text equals the value, so a missing choice
                       ' fails the test instead of silently picking another item.
                       cb.SelectedItem = cb.Items.Cast(Of Object).First(Function(o) o.ToString = värde)
                   ElseIf tb IsNot Nothing Then
                       tb.Text = värde
                   Else
                       ' Returns False on a form with neither control, so the step stays queued
                       ' for the picker it is meant for.
                       Return False
                   End If
                   Return StartDialogsvar.Klicka(f, "OK")
               End Function
    End Function

    ' A room is added through Rum & utrustning, then an inspection of it is written.
    <Fact>
    Public Sub Rum_läggs_till_och_besiktning_skrivs()
        Dim mo As frm_minaobjekt = MinaObjekt("TF")
        ' Handles the room dialog: it answers the "Lägg till rum" picker with "Kök" during
        ' Add_Rum, then clicks Button1.
        Dim rummet As Func(Of Form, Boolean) = Function(f As Form)
                                                   If Not TypeOf f Is cl_teknik.frmRumOchUtr OrElse Not f.Visible Then Return False
                                                   ' The nested StartDialogsvar lives only around the
                                                   ' Add_Rum click, so its picker step cannot answer
                                                   ' any other form.
                                                   Using svar As New StartDialogsvar(Välj("Lägg till rum", "Kök"))
                                                       K(Of Button)(f, "Add_Rum").PerformClick()
                                                   End Using
                                                   K(Of Button)(f, "Button1").PerformClick()
                                                   Return True
                                               End Function
        Using svar As New StartDialogsvar(rummet)
            M(Of Button)(mo, "Button21").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        ' The join shows that the object's room row points to the room named "Kök".
        Assert.Equal("Kök", CStr(Värde("SELECT Rum.Namn FROM Hyresobjektsrum INNER JOIN Rum ON Hyresobjektsrum.[Rum-ID] = Rum.[Rum-ID]")))
        ' Mina objekt's room combo must list the new room without being reopened.
        Assert.Contains("Kök", M(Of ComboBox)(mo, "ComboBox7").Items.Cast(Of Object).Select(Function(o) o.ToString))

        Dim besiktning As Func(Of Form, Boolean) = Function(f As Form)
                                                       If Not TypeOf f Is cl_teknik.frmBesiktning OrElse Not f.Visible Then Return False
                                                       ' Button2 is clicked after choosing the room and
                                                       ' before Button1; the final query requires the room
                                                       ' to be stored for the new inspection.
                                                       Dim cb As ComboBox = K(Of ComboBox)(f, "ComboBox8")
                                                       cb.SelectedItem = cb.Items.Cast(Of Object).First(Function(o) o.ToString = "Kök")
                                                       K(Of Button)(f, "Button2").PerformClick()
                                                       K(Of Button)(f, "Button1").PerformClick()
                                                       Return True
                                                   End Function
        Using svar As New StartDialogsvar(besiktning)
            M(Of MenuItem)(mo, "Skapa_Besiktning").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        ' Assumes a single inspection row, the one just written.
        Dim besid As Object = Värde("SELECT [Bes-ID] FROM Besiktning")
        Assert.NotNull(besid)
        ' The inspection's room rows are checked by the inspection's own key.
        Assert.Equal("Kök", CStr(Värde("SELECT Rum.Namn FROM Besiktningsrum INNER JOIN Rum ON Besiktningsrum.[Rum-ID] = Rum.[Rum-ID] WHERE [Bes-ID] = " & besid)))
    End Sub

    ' A fault on the object's property, chosen in the fault form (which offers no address for it
    ' there), is stored on the property.
    <Fact>
    Public Sub Felanmälan_på_objektets_fastighet_sparas()
        Dim mo As frm_minaobjekt = MinaObjekt("TF")
        Using svar As New StartDialogsvar(Dialog(Of cl_teknik.frmFel)(Sub(f)
                                                                          ' Per the test's description, the second entry of
                                                                          ' ComboBox1 is the object's property.
                                                                          K(Of ComboBox)(f, "ComboBox1").SelectedIndex = 1
                                                                          K(Of Control)(f, "MaxBox6").Text = "Trasig port"
                                                                      End Sub, "Button1"))
            M(Of MenuItem)(mo, "Skapa_Felanmälan").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        ' The data set holds one property, so the first Fastighets-ID is the one the fault must
        ' carry.
        Assert.Equal(CLng(Värde("SELECT [Fastighets-ID] FROM Fastigheter")), CLng(Värde("SELECT [Fastighets-ID] FROM Felanmälningar WHERE Beskrivning = 'Trasig port'")))
    End Sub

    ' A stored fault changed with the extra check box ticked keeps the tick and its text in its row.
    <Fact>
    Public Sub Ändrad_felanmälan_sparar_extrarutan()
        Dim mo As frm_minaobjekt = MinaObjekt("TF")
        M(Of Button)(mo, "Button33").PerformClick()
        ' The stored fault is selected by its description before Button26 is clicked.
        M(Of ListView)(mo, "ListView9").Items.Cast(Of ListViewItem).Single(Function(i) i.SubItems(2).Text = "Trasigt fönster").Selected = True
        ' Only CheckBox4 is ticked; the rest of the fault form stays as loaded.
        Using svar As New StartDialogsvar(Dialog(Of cl_teknik.frmFel)(Sub(f) K(Of CheckBox)(f, "CheckBox4").Checked = True, "Button1"))
            M(Of Button)(mo, "Button26").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        ' The text saved with the tick equals the Settings row's webfel_extracheckboxtext.
        Assert.Equal("Huvudnyckel får användas", CStr(Värde("SELECT extracheckboxtext FROM Felanmälningar WHERE Beskrivning = 'Trasigt fönster'")))
        ' Any nonzero value counts as ticked.
        Assert.NotEqual(0L, CLng(Värde("SELECT extracheckbox FROM Felanmälningar WHERE Beskrivning = 'Trasigt fönster'")))
    End Sub

    ' A room added through Rum & utrustning rewrites the object's rows: the equipment already
    ' there keeps its own start date (From), not the object's.
    <Fact>
    Public Sub Rum_och_utrustning_behåller_utrustningens_startdatum()
        ' These rows are inserted after the start but before the room dialog opens, so the dialog
        ' reads them from the database.
        Dim ho As Long = CLng(Värde("SELECT [HyresObjekt-ID] FROM Hyresobjekt WHERE Namn = 'Lgh 2001'"))
        ' "Kök" is looked up rather than inserted, so this test relies on the new database already
        ' holding that room.
        Dim kök As Long = CLng(Värde("SELECT [Rum-ID] FROM Rum WHERE Namn = 'Kök'"))
        StartHelper.NyRad("Hyresobjektsrum", "", "Hyresobjekt-ID", ho, "Rum-ID", kök)
        ' The equipment's From differs on purpose from the object's, so a rewrite that copies the
        ' object's date would show up.
        StartHelper.NyRad("Hyresobjektsutrustning", "", "Hyresobjekt-ID", ho, "Rum-ID", kök, "Utrustning-ID", CLng(Värde("SELECT [Utrustning-ID] FROM Utrustning WHERE Namn = 'Diskmaskin'")),
                          "Modell", "SMV 4", "Installerad", "2021-05-01", "From", "2021-05-01", "Tom", "____-__-__")
        Dim mo As frm_minaobjekt = MinaObjekt("TF")
        Dim rummet As Func(Of Form, Boolean) = Function(f As Form)
                                                   ' Once the dialog has read the object's rooms.
                                                   If Not TypeOf f Is cl_teknik.frmRumOchUtr OrElse Not f.Visible OrElse M(Of DevComponents.AdvTree.AdvTree)(f, "AdvTree3").Nodes.Count = 0 Then Return False
                                                   Using svar As New StartDialogsvar(Välj("Lägg till rum", "Hall"))
                                                       K(Of Button)(f, "Add_Rum").PerformClick()
                                                   End Using
                                                   K(Of Button)(f, "Button1").PerformClick()
                                                   Return True
                                               End Function
        Using svar As New StartDialogsvar(rummet)
            M(Of Button)(mo, "Button21").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        ' Kök and Hall: the existing room survives and the new one is added.
        Assert.Equal(2L, CLng(Värde("SELECT COUNT(*) FROM Hyresobjektsrum")))
        ' The equipment keeps the start date it was inserted with, not the object's From.
        Assert.Equal("2021-05-01", CStr(Värde("SELECT [From] FROM Hyresobjektsutrustning WHERE Modell = 'SMV 4'")))
    End Sub

    ' Visa planerade åtgärder lists the object's planned actions.
    <Fact>
    Public Sub Planerat_underhåll_listar_objektets_rader()
        Dim mo As frm_minaobjekt = MinaObjekt("TF")
        Dim rader As New List(Of String)
        ' Each list row's subitems are joined with "|" so that the whole row can be compared as
        ' one string.
        Using svar As New StartDialogsvar(Function(f As Form)
                                              If Not TypeOf f Is cl_teknik.frmPlaneratUnderhåll OrElse Not f.Visible Then Return False
                                              For Each i As ListViewItem In K(Of ListView)(f, "ListView1").Items
                                                  rader.Add(String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text)))
                                              Next
                                              f.Close()
                                              Return True
                                          End Function)
            M(Of Button)(mo, "Button32").PerformClick()
        End Using
        ' One row: level, code name, interval text, last done, cost and note.
        Assert.Equal(New List(Of String) From {"Hyresobjekt|Byte av filter|1 år|2024-05-01|1200|Filter FTX"}, rader)
    End Sub

    ' The object's keys: one is added, handed out and returned.
    <Fact>
    Public Sub Objektets_nycklar_lämnas_ut_och_återlämnas()
        ' Key handling is reached from the object information tab.
        Dim mo As frm_minaobjekt = MinaObjekt("HOInfo")
        Dim utlämnad As String = ""
        Dim nycklar As Func(Of Form, Boolean) = Function(f As Form)
                                                    If Not TypeOf f Is cl_teknik.frmNycklar OrElse Not f.Visible Then Return False
                                                    ' The add-key dialog gets its first key type and the
                                                    ' marking "A12", and is confirmed with Button2.
                                                    Using svar As New StartDialogsvar(Dialog(Of cl_teknik.frmAddNyckel)(Sub(d)
                                                                                                                        K(Of ComboBox)(d, "ComboBox1").SelectedIndex = 0
                                                                                                                        K(Of Control)(d, "MaxBox1").Text = "A12"
                                                                                                                    End Sub, "Button2"))
                                                        K(Of Button)(f, "Butt_add").PerformClick()
                                                    End Using
                                                    K(Of ListView)(f, "ListView1").Items(0).Selected = True
                                                    ' The hand-out picker's title is not known, so an
                                                    ' empty title matches it; it picks the tenant by
                                                    ' name.
                                                    Using svar As New StartDialogsvar(Välj("", "Tor Hyresgäst"))
                                                        K(Of Button)(f, "Butt_utl").PerformClick()
                                                    End Using
                                                    ' Read between hand-out and return, so the
                                                    ' hand-out's date and name are captured before the
                                                    ' return updates the row.
                                                    utlämnad = Värde("SELECT utlämnaddatum FROM Nycklar") & ":" & Värde("SELECT utlämnadannanpersonnamn FROM Nycklar")
                                                    K(Of ListView)(f, "ListView1").Items(0).Selected = True
                                                    K(Of Button)(f, "Butt_åter").PerformClick()
                                                    f.Close()
                                                    Return True
                                                End Function
        Using svar As New StartDialogsvar(nycklar)
            M(Of Button)(mo, "Nyckelhantering").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        ' The object's ID comes from the loaded collection, so the key must be stored on the same
        ' object the screen shows.
        Dim ho As Long = DalrorioMDI.Database_hocoll.Cast(Of cl_skapa.hyresobjekt).First(Function(h) h.Namn = "Lgh 2001").HyresobjektID
        Assert.Equal(ho, CLng(Värde("SELECT [Hyresobjekt-ID] FROM Nycklar WHERE Märkning1 = 'A12'")))
        ' ToShortDateString follows the current culture, so the expected date uses the same format
        ' the row holds.
        Assert.Equal(Date.Today.ToShortDateString & ":Tor Hyresgäst", utlämnad)
        Assert.Equal(Date.Today.ToShortDateString, CStr(Värde("SELECT återlämnaddatum FROM Nycklar")))
    End Sub

    ' Avtalsinformation > Indexuppräkning > Uppräkning: 96 000 kr on KPI 400 (2019) gives 98 880 with 2020's 412; OK saves it on the contract.
    <Fact>
    Public Sub Indexuppräkning_räknas_och_sparas_på_avtalet()
        Dim mo As frm_minaobjekt = MinaObjekt("Avtal")
        Dim tillägg As String = ""
        ' Sets the index type, picks base year 2019 and 100, computes with Button1, reads the
        ' addition from Label6, then confirms with Button3.
        Dim index As Func(Of Form, Boolean) = Function(f As Form)
                                                  If Not TypeOf f Is cl_skapa.frmIndex OrElse Not f.Visible Then Return False
                                                  ' The first entry of ComboBox3 is used here; the
                                                  ' quarterly test uses the second, whose base list
                                                  ' holds entries such as "2020 Okt".
                                                  K(Of ComboBox)(f, "ComboBox3").SelectedIndex = 0
                                                  Dim bas As ComboBox = K(Of ComboBox)(f, "ComboBox1")
                                                  bas.SelectedItem = bas.Items.Cast(Of Object).First(Function(o) o.ToString.StartsWith("2019"))
                                                  ' With TextBox2 at 100 the expected addition is the
                                                  ' full change: 96000 × 412 / 400 − 96000 = 2880.
                                                  K(Of Control)(f, "TextBox2").Text = "100"
                                                  K(Of Button)(f, "Button1").PerformClick()
                                                  tillägg = K(Of Control)(f, "Label6").Text
                                                  K(Of Button)(f, "Button3").PerformClick()
                                                  Return True
                                              End Function
        Dim kontinfo As Func(Of Form, Boolean) = Function(f As Form)
                                                     If Not TypeOf f Is frmKontInfo OrElse Not f.Visible Then Return False
                                                     ' ComboBox8 is set to its second entry before
                                                     ' Button10 opens the index dialog.
                                                     M(Of ComboBox)(f, "ComboBox8").SelectedIndex = 1
                                                     ' The index step is queued only around the Button10
                                                     ' click, inside the contract information step.
                                                     Using svar As New StartDialogsvar(index)
                                                         M(Of Button)(f, "Button10").PerformClick()
                                                     End Using
                                                     M(Of Button)(f, "Button1").PerformClick()
                                                     Return True
                                                 End Function
        Using svar As New StartDialogsvar(kontinfo)
            M(Of Button)(mo, "Button8").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        ' Non-breaking spaces (ChrW(160)) in the formatted amount are replaced by plain ones, so
        ' the text matches whatever thousands separator is used.
        Assert.Equal("Index tillägg: + 2 880 kr", tillägg.Replace(ChrW(160), " "))
        Assert.Equal(96000.0, CDbl(Värde("SELECT Bashyra FROM Indexuppräkning WHERE [Avtals-ID] = " & mo.CurrentAVTID)))
        Assert.Equal("2019", CStr(Värde("SELECT Basår FROM Indexuppräkning")))
        ' The contract's amount stays 96000; the increase is kept apart from it.
        Assert.Equal(96000.0, CDbl(Värde("SELECT Belopp FROM Avtal")))
        ' The contract in the loaded collection must carry the base year too, not just the
        ' database row.
        Assert.Equal("2019", DalrorioMDI.Database_avtalcoll.GetObjektFromID(mo.CurrentAVTID).index.basår)
        Dim rader As List(Of String) = M(Of ListView)(mo, "ListView2").Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToList
        ' Expects a separate addition row for the following year, 2880 kr/år, marked Nej.
        Assert.True(rader.Select(Function(r) r.Replace(ChrW(160), " ")).Contains("|Index tillägg (Bostad)|2021-01-01|2021-12-31|2 880 kr/år|Nej"), String.Join(" / ", rader))
    End Sub

    ' Verktyg > Indexräknare, quarterly from 2020 Okt: 2021's January index (400) is below the base (412), so
    ' its new rent stays at the base rent; April's index is not out yet, so April is listed as missing.
    <Fact>
    Public Sub Indexräknaren_kvartalsvis_visar_golvad_hyra_och_saknat_kvartal()
        ' Only Index1 is given for the later year, so January has an index and April does not.
        StartHelper.NyRad("KPI", "", "År", "2021", "Index1", 400)
        Dim rader As New List(Of String)
        ' IDialog opens the index calculator from the MDI's menu and runs the filling code on it.
        IDialog(Of cl_skapa.frmIndex)(Sub() M(Of MenuItem)(mdi, "Menu_Indexräknare").PerformClick(),
            Sub(f)
                K(Of ComboBox)(f, "ComboBox3").SelectedIndex = 1
                Dim bas As ComboBox = K(Of ComboBox)(f, "ComboBox1")
                bas.SelectedItem = bas.Items.Cast(Of Object).First(Function(o) o.ToString.StartsWith("2020 Okt"))
                ' The base rent is typed in here, since the calculator is not opened from a
                ' contract.
                K(Of Control)(f, "TextBox1").Text = "96000"
                K(Of Control)(f, "TextBox2").Text = "100"
                K(Of Button)(f, "Button1").PerformClick()
                For Each i As ListViewItem In K(Of ListView)(f, "ListView1").Items
                    rader.Add(String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text)))
                Next
            End Sub)
        ' January's index 400 is below the base index 412, so its rent stays at 96000; April has
        ' no index and is listed as "Saknas".
        Assert.Equal(New List(Of String) From {"2020|Okt|412|96000", "2021|Jan|400|96000", "2021|April|Saknas"}, rader)
    End Sub

    ' The association card saves its changes and closes; its export reaches the residents'
    ' portal (the SQL Server stand-in, named by Databas\SQLconnstrBoendeportal).
    <Fact>
    Public Sub Föreningskortet_sparar_exporterar_och_stängs()
        Dim root As String = AppDomain.CurrentDomain.BaseDirectory
        ' Climbs parent directories from the test's base directory until the portal server script
        ' is found.
        Do Until File.Exists(Path.Combine(root, "stubs", "SqlServerStandIn", "server.py"))
            root = Path.GetDirectoryName(root.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim port As Integer = LedigPort()
        ' The old connection setting is kept so that the Finally block can put it back.
        Dim gammal As String = GetSetting("Dalrorio", "Databas", "SQLconnstrBoendeportal", "")
        ' The script path, port and database file are passed as arguments, and both paths are
        ' quoted because they can contain spaces.
        Dim argument As String = """" & Path.Combine(root, "stubs", "SqlServerStandIn", "server.py") & """ " & port & " """ & Path.Combine(mapp, "portal.db") & """"
        Using server As Process = Process.Start(New ProcessStartInfo("python3", argument) With {.UseShellExecute = False})
            Try
                WaitForPort(port)
                Dim connstr As String = "server=127.0.0.1," & port & ";uid=test;pwd=test;database=boende"
                ' Each query opens its own connection and returns ExecuteScalar's first column of
                ' the first row.
                Dim portal As Func(Of String, Object) = Function(sql)
                                                            Using c As New SqlClient.SqlConnection(connstr)
                                                                c.Open()
                                                                Return New SqlClient.SqlCommand(sql, c).ExecuteScalar()
                                                            End Using
                                                        End Function
                portal("CREATE TABLE Boendeportal_Förvaltare (FörvID int, Förvaltarenummer nvarchar(10), Lösenord nvarchar(20))")
                ' The manager number "5" matches the Settings row's boendeportal_användarnamn, and
                ' the row's FörvID of 3 is the value the export is expected to write.
                portal("INSERT INTO Boendeportal_Förvaltare VALUES (3, '5', 'hemligt')")
                portal("CREATE TABLE Boendeportal_Kunder ([Kund-ID] int, Namn nvarchar(50), password nvarchar(20), FörvID int, url nvarchar(50), epost nvarchar(50), telefon nvarchar(20), visafelanmälan int)")
                ' SaveSetting stores the connection string in the user's registry, where the
                ' program reads it.
                SaveSetting("Dalrorio", "Databas", "SQLconnstrBoendeportal", connstr)
                ' The residents' portal module, as a licence key that includes it gives (no setting or loader sets it).
                DalrorioMDI.progsetting.boendeportal = True
                Dim mo As frm_minaobjekt = MinaObjekt("Brf")
                Using svar As New StartDialogsvar(Function(f As Form)
                                                      If Not TypeOf f Is cl_skapa.frmBRF OrElse Not f.Visible Then Return False
                                                      K(Of Control)(f, "Owner_Telefon").Text = "08-765432"
                                                      K(Of CheckBox)(f, "CheckBox4").Checked = True
                                                      K(Of Button)(f, "Button2").PerformClick()
                                                      ' Button9 lies on a tab page; the parents are walked
                                                      ' up to that page and it is selected before Button9
                                                      ' is clicked.
                                                      Dim sida As Control = K(Of Button)(f, "Button9").Parent
                                                      Do Until TypeOf sida Is TabPage OrElse sida Is Nothing
                                                          sida = sida.Parent
                                                      Loop
                                                      If sida IsNot Nothing Then K(Of TabControl)(f, "TabControl1").SelectedTab = CType(sida, TabPage)
                                                      ' The message box titled "Boendeportal" is answered
                                                      ' OK while the export runs.
                                                      Using m As New StartDialogsvar(StartDialogsvar.Meddelande("Boendeportal", "OK"))
                                                          K(Of Button)(f, "Button9").PerformClick()
                                                      End Using
                                                      K(Of Button)(f, "Button1").PerformClick()
                                                      Return True
                                                  End Function)
                    M(Of Button)(mo, "Button37").PerformClick()
                    Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                End Using
                Assert.Equal("08-765432", CStr(Värde("SELECT Telefon FROM Fastighetsägare")))
                ' The exported customer row carries the new phone and the manager's FörvID of 3.
                Assert.Equal("08-765432", CStr(portal("SELECT telefon FROM Boendeportal_Kunder WHERE Namn = 'Brf Verkstan' AND FörvID = 3")))
                ' After the export, the owner row's boendeportal_användarnamn is expected to be
                ' "1".
                Assert.Equal("1", CStr(Värde("SELECT boendeportal_användarnamn FROM Fastighetsägare")))
            Finally
                ' Restores the user's setting and stops the server, whether or not the assertions
                ' passed.
                SaveSetting("Dalrorio", "Databas", "SQLconnstrBoendeportal", gammal)
                server.Kill()
            End Try
        End Using
    End Sub

    ' The association card's new bankgiro, with Yes to changing the properties' too: only the
    ' owner's properties whose bankgiro is the owner's get it; one with its own bankgiro keeps it.
    <Fact>
    Public Sub Föreningskortets_nya_bankgiro_ändrar_bara_fastigheter_med_ägarens_bankgiro()
        Dim äg As Long = CLng(Värde("SELECT [Fastighetsägare-ID] FROM Fastighetsägare"))
        ' This property has the owner's bankgiro, so it should follow the owner's change.
        StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", "Smedjan 2", "Fastighetsnamn", "Härden", "Bankgiro", "111-1111")
        ' This property has its own bankgiro, which must stay unchanged.
        StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", "Städet 1", "Fastighetsnamn", "Städet", "Bankgiro", "222-2222")
        Dim mo As frm_minaobjekt = MinaObjekt("Brf")
        Using svar As New StartDialogsvar(Function(f As Form)
                                              If Not TypeOf f Is cl_skapa.frmBRF OrElse Not f.Visible Then Return False
                                              K(Of Control)(f, "Owner_Bankgiro").Text = "333-3333"
                                              ' The question about changing the properties'
                                              ' bankgiro is answered Yes while the card is saved
                                              ' with Button2.
                                              Using m As New StartDialogsvar(StartDialogsvar.Meddelande("Ändra bankgiro på fastigheterna", "Yes"))
                                                  K(Of Button)(f, "Button2").PerformClick()
                                              End Using
                                              K(Of Button)(f, "Button1").PerformClick()
                                              Return True
                                          End Function)
            M(Of Button)(mo, "Button37").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        Assert.Equal("333-3333", CStr(Värde("SELECT Bankgiro FROM Fastigheter WHERE Fastighetsnummer = 'Smedjan 2'")))
        ' The property with its own bankgiro keeps it even though the answer was Yes.
        Assert.Equal("222-2222", CStr(Värde("SELECT Bankgiro FROM Fastigheter WHERE Fastighetsnummer = 'Städet 1'")))
    End Sub
End Class
