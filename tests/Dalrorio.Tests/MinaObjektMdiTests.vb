' Drives the Mina objekt form, and the notice, deposit, register and BRF dialogs reached from it
' or from the MDI, end to end against a new database opened by a started MDI. The constructor
' seeds one owner, one property with three objects, agreements and rent rows for the first two
' objects, a pledge and a service agreement, and then starts the program on that database. Tests
' open forms through menu items, toolbar buttons and form buttons, and answer modal dialogs with
' StartDialogsvar handlers; each handler returns False for a form that is not its own. Most tests
' require Kvar to be zero and show the captured Visade texts on failure. Results are checked in
' the grid and list views and, through SQL on the tables the forms write, with Värde.
Imports System.IO
Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' Mina objekt from the MDI behind the licence check: one owner, a property with three objects,
''' two of them let (Eva on Lgh 1001 at 8 000 kr a month, Olle on Lgh 1002 at 6 500), one vacant; notices are
''' made by the toolbar's notice wizard.
''' </summary>
<Collection("Dalrorio-start")>
Public Class MinaObjektMdiTests
    Inherits MdiTest

    ''' <summary>
    ''' Agreement IDs of Lgh 1001 and Lgh 1002, in seeding order, and the property ID; tests use
    ''' them to find notices, rent rows, deposits and supplements by agreement instead of by name.
    ''' </summary>
    Private ReadOnly avt1, avt2, fa As Long

    Public Sub New()
        ' The licence is set before the database is created and the program started, since the
        ' start goes through the licence check.
        StartHelper.GiltigLicens(1)
        ' The path of the new database is kept until StartaPå at the end, after every seeded row
        ' is written.
        Dim sökväg As String = StartHelper.ÖppnaNyDatabas(mapp)
        ' The owner row comes first because the property row below stores its generated ID.
        Dim äg As Long = StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Test", "Orgnummer", "556000-0001", "Bankgiro", "5050-1055", "Adress", "Box 1", "Postnr", "111 11", "Ort", "Staden")
        fa = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", "1", "Fastighetsnamn", "Kvarnen 1", "Bankgiro", "5050-1055", "Kst", "10")
        Dim adr As Long = StartHelper.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan 1", "Postnr", "111 22", "Ort", "Staden")
        Dim avt As New List(Of Long)
        ' Each entry holds object name, tenant name, personal number and yearly rent. The yearly
        ' rents give the monthly amounts the notice tests assert: 96 000 / 12 = 8 000 for Lgh 1001
        ' and 78 000 / 12 = 6 500 for Lgh 1002.
        For Each o In {New Object() {"Lgh 1001", "Eva Hyresgäst", "19700101-0000", 96000}, New Object() {"Lgh 1002", "Olle Hyresgäst", "19800101-0000", 78000}}
            ' A From date far back and an open Tom keep the object valid on whatever day the tests
            ' run.
            Dim ho As Long = StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", o(0), "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Hyra", o(3), "From", "1900-01-01", "Tom", "____-__-__")
            ' The address embeds the object ID, so the two tenants get different addresses; the
            ' register mail test reads this column back and looks for it among the recipients.
            Dim hg As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", o(1), "Personnummer", o(2), "epost", "hg" & ho & "@test.se")
            ' An open-ended agreement noticed monthly, whose Avtalsnr also embeds the object ID,
            ' so both agreements get distinct numbers.
            Dim id As Long = StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho, "Hyresgäst-ID", hg, "Avtalsnr", "A-" & ho, "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2026-01-01", "bgpg", "bgocr", "Månader", 12, "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1)
            ' The tenant is the agreement's main person and appears on the notice; the ID column
            ' name is empty and the returned value is not used.
            StartHelper.NyRad("Medboende", "", "Avtals-ID", id, "Hyresgäst-ID", hg, "Huvudperson", 1, "PåAvi", 1)
            ' The single rent row carries the full yearly rent; the rent-row deletion test later
            ' reads it as the agreement's only row before adding its own.
            StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", id, "Belopp", o(3), "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Textpåavi", "Hyra")
            ' IDs are collected in array order, so avt1 is always Lgh 1001's agreement and avt2
            ' Lgh 1002's.
            avt.Add(id)
        Next
        avt1 = avt(0) : avt2 = avt(1)
        ' A lender and service contractor, a pledge on Lgh 1001 and a service agreement for the property, as the program saves them.
        Dim bank As Long = StartHelper.NyRad("Externakontakter", "Kontakt-ID", "Namn", "Banken AB", "långivare", -1, "leverantör", -1)
        ' The pledge's object is looked up from the first agreement, so the pledge belongs to Lgh
        ' 1001; Pantsättning is expected to list its number P-77.
        StartHelper.NyRad("Pantbrev", "Pantbrev-ID", "Hyresobjekt-ID", CLng(Värde("SELECT [Hyresobjekt-ID] FROM Avtal WHERE [Avtals-ID] = " & avt1)), "nr", "P-77", "Långivare-ID", bank, "From", "2026-02-01", "Tom", "____-__-__", "avitext", "Pantsättningsavgift", "SkapadNär", "2026-02-01 10:00")
        ' Fastigheter holds the property ID as text; the property's service-agreement list shows
        ' this Städning row, while the later test saves a row with empty Fastigheter that belongs
        ' to no property.
        StartHelper.NyRad("Serviceavtal", "Savtal-ID", "Avtalstyp", "Städning", "Kontakt-ID", bank, "Fastigheter", CStr(fa), "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "UppsägningsTid-ID", 1, "FörlängningsTid-ID", 1, "Belopp", 1200)
        ' Lgh 1003 gets no agreement, making it the vacant object; its yearly 60 000 gives the 5
        ' 000 a month the row-layout test expects.
        StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1003", "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Hyra", 60000, "From", "1900-01-01", "Tom", "____-__-__")
        ' The program starts only after all rows exist; rows added later reach the loaded data
        ' only through a reload, as the tests that add agreements or BRF data do with LäsAvtal or
        ' LäsInDatabas.
        mdi = StartHelper.StartaPå(sökväg)
        DalrorioMDI.progsetting.visakontrollfråga = False
    End Sub

    ''' <summary>
    ''' Opens Mina objekt as a user would, through the Menu_Visa_MO item, and returns the instance
    ''' the MDI keeps in frmMinaObjekt.
    ''' </summary>
    Private Function MinaObjekt() As frm_minaobjekt
        CType(StartHelper.Medlem(mdi, "Menu_Visa_MO"), MenuItem).PerformClick()
        ' DoEvents lets the menu handler finish showing the form before its reference is read.
        Application.DoEvents()
        Return DalrorioMDI.frmMinaObjekt
    End Function

    ''' <summary>
    ''' Finds the object by exact name in the MDI's loaded collection; First throws when no object
    ''' has that name, which fails the calling test at once.
    ''' </summary>
    Private Function Objekt(ByVal namn As String) As cl_skapa.hyresobjekt
        Return DalrorioMDI.Database_hocoll.Cast(Of cl_skapa.hyresobjekt).First(Function(h) h.Namn = namn)
    End Function

    ''' <summary>Mina objekt on the named object, at the tab named flik.</summary>
    Private Function MinaObjektPå(ByVal namn As String, ByVal flik As String) As frm_minaobjekt
        ' Mina objekt is opened first, since VisaObjekt and the tab switch act on the open
        ' instance.
        Dim mo As frm_minaobjekt = MinaObjekt()
        ' VisaObjekt fills the form for the chosen object before its tab is shown.
        mo.VisaObjekt(Objekt(namn))
        ' The tab is chosen by the TabPage control's name (HOInfo, Avtal, Avier, Dok, Brf), not by
        ' its caption.
        M(Of TabControl)(mo, "TabControl1").SelectedTab = M(Of TabPage)(mo, flik)
        ' DoEvents lets the tab's selection handlers run before the caller reads the tab's
        ' controls.
        Application.DoEvents()
        Return mo
    End Function

    ''' <summary>Notices for the month of next year for both agreements, through the toolbar's notice wizard (its print dialog cancelled).</summary>
    Private Sub Avisera(ByVal månad As Integer, Optional ByVal antal As Integer = 2, Optional ByVal efter As Func(Of Form, Boolean) = Nothing)
        ' Notices are made for next year: month 3 in year Y gives the prefix "Y+1-03", and the
        ' LIKE queries below count notices whose From starts with it.
        Dim period As String = (Today.Year + 1) & "-" & månad.ToString("00")
        ' The wizard opens through the toolbar button, and the lambda then walks it page by page
        ' with Button_Nästa.
        IDialog(Of Avisera)(Sub() CType(StartHelper.Medlem(mdi, "But_Avisering"), ToolStripButton).PerformClick(),
            Sub(f)
                ' The first handler cancels the print dialog, matched by its "Print" title and
                ' only while visible, so a notice run ends without printing.
                Dim steg As New List(Of Func(Of Form, Boolean)) From {Function(d As Form)
                                                                   If d.Text <> "Print" OrElse Not d.Visible Then Return False
                                                                   d.DialogResult = DialogResult.Cancel
                                                                   Return True
                                                               End Function}
        ' A caller's extra handler, such as the prepayment test's handler for the
        ' Förskottsbetalningar page, is added after the print handler.
        If efter IsNot Nothing Then steg.Add(efter)
        ' The handlers stay active for every page of the wizard, since the whole walk runs inside
        ' this block.
        Using svar As New StartDialogsvar(steg.ToArray)
                    ' The first Next leaves the opening page; the year combo then picks next year,
                    ' the same year the period prefix uses.
                    M(Of Button)(f, "Button_Nästa").PerformClick()
                    M(Of ComboBox)(f, "AviÅr").SelectedItem = CStr(Today.Year + 1)
                    ' Month checkboxes are named M1 to M12, so the month number picks the control.
                    Dim mån As CheckBox = M(Of CheckBox)(f, "M" & månad)
                    mån.Checked = True
                    ' Setting Checked does not raise Click in Windows Forms, so the month's
                    ' M<n>_Click handler, public or not, is invoked through reflection with the
                    ' checkbox as sender.
                    f.GetType.GetMethod("M" & månad & "_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).Invoke(f, New Object() {mån, EventArgs.Empty})
                    M(Of Button)(f, "Button_Nästa").PerformClick()
                    ' The next page's tree lists what can be noticed; Löv ticks every leaf, so
                    ' both agreements are included.
                    Löv(M(Of DevComponents.AdvTree.AdvTree)(f, "AdvTree1").Nodes)
                    M(Of Button)(f, "Button_Nästa").PerformClick()
                    M(Of Button)(f, "Button_Nästa").PerformClick()
                    ' The first entry of ComboBox1 is chosen on the page before ListView1 is
                    ' filled.
                    M(Of ComboBox)(f, "ComboBox1").SelectedIndex = 0
                    M(Of Button)(f, "Button_Nästa").PerformClick()
                    ' Waits for ListView1 to be filled before the final Next starts the notice
                    ' run.
                    Vänta(Function() M(Of ListView)(f, "ListView1").Items.Count > 0)
                    M(Of Button)(f, "Button_Nästa").PerformClick()
                    ' Waits until at least antal notices of the period exist, then requires
                    ' exactly antal, so an extra notice fails as well as a missing one. The
                    ' failure message joins the shown dialogs, every notice's From and the list's
                    ' row count.
                    Vänta(Function() CInt(Värde("SELECT COUNT(*) FROM Avier WHERE [From] LIKE '" & period & "%'")) >= antal)
                    Assert.True(CInt(Värde("SELECT COUNT(*) FROM Avier WHERE [From] LIKE '" & period & "%'")) = antal, String.Join("; ", svar.Visade) & " / " & CStr(Värde("SELECT group_concat([From]) FROM Avier")) & " / " & M(Of ListView)(f, "ListView1").Items.Count)
                End Using
            End Sub)
    End Sub

    ''' <summary>Ticks the agreements (the leaves) of the wizard's tree.</summary>
    Private Shared Sub Löv(ByVal noder As DevComponents.AdvTree.NodeCollection)
        ' Recursion through the tree: a node with children is not ticked itself, only its
        ' descendants without children are, at any depth.
        For Each n As DevComponents.AdvTree.Node In noder
            If n.Nodes.Count = 0 Then n.Checked = True Else Löv(n.Nodes)
        Next
    End Sub

    ''' <summary>The notice rows (Tag = Avi-ID) of Mina objekt's Avier tab.</summary>
    Private Shared Function Avirader(ByVal mo As frm_minaobjekt) As List(Of ListViewItem)
        ' Only tagged rows are notices; untagged rows, such as the tenant's subtotal row asserted
        ' below, are skipped, so index 0 is always the first notice.
        Return M(Of ListView)(mo, "ListView3").Items.Cast(Of ListViewItem).Where(Function(i) i.Tag IsNot Nothing).ToList
    End Function

    ' The list filters Outhyrda and Uthyrda objekt.
    <Fact>
    Public Sub Filtren_outhyrda_och_uthyrda_objekt()
        Dim mo As frm_minaobjekt = MinaObjekt()
        ' With no filter ticked all three objects are listed.
        Assert.Equal(3, Rader(mo).Count)
        ' CheckBox1 keeps only the vacant object.
        M(Of CheckBox)(mo, "CheckBox1").Checked = True
        Assert.Equal(New List(Of String) From {"Lgh 1003"}, Rader(mo))
        M(Of CheckBox)(mo, "CheckBox7").Checked = True
        ' Ticking CheckBox7 unticks CheckBox1, so the two filters exclude each other, and only the
        ' two let objects remain.
        Assert.False(M(Of CheckBox)(mo, "CheckBox1").Checked)
        Assert.Equal(New List(Of String) From {"Lgh 1001", "Lgh 1002"}, Rader(mo))
        M(Of CheckBox)(mo, "CheckBox7").Checked = False
        ' Unticking CheckBox7 with CheckBox1 already off returns to all three.
        Assert.Equal(3, Rader(mo).Count)
    End Sub

    ' An object with no current contract (Lgh 1003, let from next year) gets its row, tagged with the object
    ' alone, under Uthyrda objekt, also when searched for there by name, and from VisaObjektRad with no filter ticked.
    <Fact>
    Public Sub Objekt_utan_nuvarande_avtal_får_sin_rad()
        ' A tenant and an agreement for Lgh 1003 starting on the first of next year: the object
        ' then has an agreement, but none that is current today.
        Dim hg As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Nils Ny", "Personnummer", "19900101-0000")
        Dim id As Long = StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", Objekt("Lgh 1003").HyresobjektID, "Hyresgäst-ID", hg, "Avtalsnr", "A-3", "Fromdatum", (Today.Year + 1) & "-01-01", "Tomdatum", "____-__-__", "Månader", 12, "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1)
        StartHelper.NyRad("Medboende", "", "Avtals-ID", id, "Hyresgäst-ID", hg, "Huvudperson", 1, "PåAvi", 1)
        StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", id, "Belopp", 60000, "Fromdatum", (Today.Year + 1) & "-01-01", "Tomdatum", "____-__-__")
        ' The agreement is written after start, so LäsAvtal reloads agreements before the form
        ' opens.
        DalrorioMDI.LäsAvtal()
        Dim mo As frm_minaobjekt = MinaObjekt()
        Dim g As FlexCell.Grid = M(Of FlexCell.Grid)(mo, "Grid1")
        M(Of CheckBox)(mo, "CheckBox7").Checked = True
        ' Grid rows are tagged "H" plus the object ID; list index i sits in grid row i + 2, so the
        ' first object is in row 2.
        Dim tagg As String = "H" & Objekt("Lgh 1003").HyresobjektID
        ' Under CheckBox7, Lgh 1003 has its own row despite lacking a current agreement.
        Assert.Equal(tagg, g.Cell(Rader(mo).IndexOf("Lgh 1003") + 2, 1).Tag)
        ' It is not the first row, so the later checks that find it in row 2 show the search and
        ' VisaObjektRad put it there.
        Assert.NotEqual(tagg, g.Cell(2, 1).Tag)
        M(Of CheckBox)(mo, "CheckBox2").Checked = False
        ' A search by the upper-case name within the object's property returns 2, and row 2 then
        ' carries Lgh 1003's tag.
        Assert.Equal(2, mo.visabarauthyrtobjekt(1, "LGH 1003", Objekt("Lgh 1003").Fastighet))
        Assert.Equal(tagg, g.Cell(2, 1).Tag)
        ' Unticking CheckBox7 refills the grid, so row 2 holds another object again before
        ' VisaObjektRad is called with no filter ticked.
        M(Of CheckBox)(mo, "CheckBox7").Checked = False
        Assert.NotEqual(tagg, g.Cell(2, 1).Tag)
        mo.VisaObjektRad(2, Objekt("Lgh 1003"))
        Assert.Equal(tagg, g.Cell(2, 1).Tag)
    End Sub

    ' With Uthyrda objekt ticked, VisaObjektRad leaves a vacant object (Lgh 1003) out: row 2 keeps its let object.
    <Fact>
    Public Sub Uthyrda_objekt_ger_ingen_rad_för_ledigt_objekt()
        Dim mo As frm_minaobjekt = MinaObjekt()
        Dim g As FlexCell.Grid = M(Of FlexCell.Grid)(mo, "Grid1")
        M(Of CheckBox)(mo, "CheckBox7").Checked = True
        ' Row 2's tag is read while only let objects are shown.
        Dim tagg As Object = g.Cell(2, 1).Tag
        ' Asking for the vacant object in row 2 must leave that row as it was.
        mo.VisaObjektRad(2, Objekt("Lgh 1003"))
        Assert.Equal(tagg, g.Cell(2, 1).Tag)
        ' The kept tag is not Lgh 1003's, so the unchanged row is really a let object's and not
        ' Lgh 1003 already sitting there.
        Assert.NotEqual("H" & Objekt("Lgh 1003").HyresobjektID, CStr(tagg))
    End Sub

    ' With the company's fixed row layout, Lgh 1003's card saved twice (Ändra information, Spara): each save refreshes
    ' its row with the monthly rent of its 60 000 a year, 5 000 kr.
    <Fact>
    Public Sub Fast_radlayout_visar_månadshyran_efter_två_sparningar()
        ' The company setting is changed on the shared settings before MinaObjektPå, so the form
        ' is built with the fixed row layout.
        DalrorioMDI.progsetting.company = "Exempelkund AB123"
        Dim mo As frm_minaobjekt = MinaObjektPå("Lgh 1003", "HOInfo")
        ' Item 2 of ListView7 is selected before Button10, the same selection the other HOinfo
        ' tests make.
        M(Of ListView)(mo, "ListView7").Items(2).Selected = True
        ' Two saves check that the row is refreshed on each save, not only the first.
        For i As Integer = 1 To 2
            ' The handler clicks Spara in HOinfo and the "Klar" message is answered OK; Kvar = 0
            ' shows both were shown on each pass.
            Using svar As New StartDialogsvar(Function(f As Form) TypeOf f Is cl_skapa.HOinfo AndAlso StartDialogsvar.Klicka(f, "Spara"), StartDialogsvar.Meddelande("Klar", "OK"))
                M(Of Button)(mo, "Button10").PerformClick()
                Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
            End Using
        Next
        ' Column 7 of Lgh 1003's row holds the monthly rent, 60 000 / 12 = 5 000; the expected
        ' text is built with Format in the current culture, so the machine's separators do not
        ' matter.
        Assert.Equal(Format(5000, "##,##0.00") & " kr", M(Of FlexCell.Grid)(mo, "Grid1").Cell(Rader(mo).IndexOf("Lgh 1003") + 2, 7).Text)
    End Sub

    ' The Avier tab lists the wizard's notices; one is paid, the payment undone, then credited with the picker's date.
    <Fact>
    Public Sub Avilistan_visar_avierna_som_betalas_och_krediteras_med_datum()
        ' Two January notices for next year, one per agreement.
        Avisera(1)
        Dim mo As frm_minaobjekt = MinaObjektPå("Lgh 1001", "Avier")
        ' The Avier tab opens unfiltered, and it lists only Lgh 1001's own notice, so the single
        ' row is the one of 8 000.
        Assert.Equal("[Alla]", CStr(M(Of ComboBox)(mo, "ComboBox1").SelectedItem))
        Dim rader As List(Of ListViewItem) = Avirader(mo)
        Assert.Single(rader)
        rader(0).Selected = True
        ' Selecting a notice enables BetalaAvi.
        Assert.True(M(Of Button)(mo, "BetalaAvi").Enabled)
        Dim aviid As Long = CLng(rader(0).Tag)
        ' The payment dialog gets the first payment way and 3 000; Button1 confirms.
        Using svar As New StartDialogsvar(Dialog(Of Avisering.frmBetalaavi)(Sub(d)
                                                                              M(Of ComboBox)(d, "ComboBox1").SelectedIndex = 0
                                                                              M(Of Control)(d, "MaxBox2").Text = "3000"
                                                                          End Sub, "Button1"))
            M(Of Button)(mo, "BetalaAvi").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        ' 8 000 − 3 000 leaves a rest of 5 000.
        Assert.Equal(5000.0, CDbl(Värde("SELECT Rest FROM Avier WHERE [Avi-ID] = " & aviid)))
        ' Ångra/Återbetala avi undoes that payment.
        Avirader(mo)(0).Selected = True
        ' The undo dialog gets RadioButton1 and a reason text before Button1; on Mina objekt the
        ' action is Button2.
        Using svar As New StartDialogsvar(Dialog(Of Avisering.frmÅngrabetalning)(Sub(d)
                                                                                   M(Of RadioButton)(d, "RadioButton1").Checked = True
                                                                                   M(Of Control)(d, "MaxBox3").Text = "Fel belopp"
                                                                               End Sub, "Button1"))
            M(Of Button)(mo, "Button2").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        ' Undoing the 3 000 restores the rest to the full 8 000.
        Assert.Equal(8000.0, CDbl(Värde("SELECT Rest FROM Avier WHERE [Avi-ID] = " & aviid)))
        ' Credit 2 000 of the rest, dated by the picker.
        Avirader(mo)(0).Selected = True
        ' Credit of 2 000; MaxBox2 is filled only when the dialog leaves it empty, and the date
        ' goes to the Krediteradatum picker rather than a text box.
        Using svar As New StartDialogsvar(Dialog(Of Avisering.frmKrediteraavi)(Sub(d)
                                                                                 M(Of Control)(d, "MaxBox1").Text = "2000"
                                                                                 If M(Of Control)(d, "MaxBox2").Text = "" Then M(Of Control)(d, "MaxBox2").Text = "3010"
                                                                                 CType(d, Avisering.frmKrediteraavi).Krediteradatum.Value = CDate("2027-01-15")
                                                                             End Sub, "Button1"))
            M(Of Button)(mo, "Button11").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        ' 8 000 − 2 000 = 6 000.
        Assert.Equal(6000.0, CDbl(Värde("SELECT Rest FROM Avier WHERE [Avi-ID] = " & aviid)))
        ' The credit row carries the picker's date.
        Assert.Equal(1L, CLng(Värde("SELECT COUNT(*) FROM Avirader WHERE [Avi-ID] = " & aviid & " AND Datum = '2027-01-15'")))
        ' No Avirader row anywhere has an empty date, so neither the payment, its undo nor the
        ' credit wrote one without a date.
        Assert.Equal(0L, CLng(Värde("SELECT COUNT(*) FROM Avirader WHERE Datum = ''")))
    End Sub

    ' A notice paid in full is listed under Betalda/Krediterade/Backade, its tenant's rows closed by a subtotal row.
    <Fact>
    Public Sub Betald_avi_får_delsumma_under_betalda()
        Avisera(1)
        Dim mo As frm_minaobjekt = MinaObjektPå("Lgh 1001", "Avier")
        Avirader(mo)(0).Selected = True
        Using svar As New StartDialogsvar(Dialog(Of Avisering.frmBetalaavi)(Sub(d)
                                                                              M(Of ComboBox)(d, "ComboBox1").SelectedIndex = 0
                                                                              ' Paying the full 8 000 leaves rest 0, which puts
                                                                              ' the notice among the paid ones.
                                                                              M(Of Control)(d, "MaxBox2").Text = "8000"
                                                                          End Sub, "Button1"))
            M(Of Button)(mo, "BetalaAvi").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        ' Single: the paid notice is still the only tagged row.
        Dim betald As ListViewItem = Avirader(mo).Single
        Assert.Equal(0.0, CDbl(Värde("SELECT Rest FROM Avier WHERE [Avi-ID] = " & CLng(betald.Tag))))
        ' The list's last row is untagged and has more than four columns: the tenant's subtotal
        ' row.
        Dim sista As ListViewItem = M(Of ListView)(mo, "ListView3").Items.Cast(Of ListViewItem).Last
        Assert.True(sista.Tag Is Nothing AndAlso sista.SubItems.Count > 4, sista.Text)
        ' With one notice, the subtotal's column 4 equals that notice's own value.
        Assert.Equal(betald.SubItems(4).Text, sista.SubItems(4).Text)
    End Sub

    ' Skriv kontrakt (and Hyresfria mån.) can be pressed for a let object's agreement, not for a vacant object;
    ' pressing it offers the contract choice (the plug-in folder is the program's own, beside Dalrorio.exe).
    <Fact>
    Public Sub Skriv_kontrakt_kan_tryckas_för_ett_avtal()
        ' A vacant object has no agreement, so Skriv_Kontrakt is disabled.
        Dim mo As frm_minaobjekt = MinaObjektPå("Lgh 1003", "Avtal")
        Assert.False(M(Of Button)(mo, "Skriv_Kontrakt").Enabled)
        ' Switching the same form to Lgh 1001 enables it and Button20.
        mo.VisaObjekt(Objekt("Lgh 1001"))
        Assert.True(M(Of Button)(mo, "Skriv_Kontrakt").Enabled)
        Assert.True(M(Of Button)(mo, "Button20").Enabled)
        ' frmRapVal's handler pumps pending messages before pressing ButtonX1; Kvar = 0 shows the
        ' choice dialog was offered.
        Using svar As New StartDialogsvar(Dialog(Of frmRapVal)(Sub(d) Application.DoEvents(), "ButtonX1"))
            M(Of Button)(mo, "Skriv_Kontrakt").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
    End Sub

    ' A supplement row of the contract list is deleted with Ta bort rad.
    <Fact>
    Public Sub Tillägg_tas_bort_från_avtalslistan()
        ' A supplement code and a 6 000 supplement for the first agreement; its row in the
        ' contract list is tagged "t" plus its ID.
        Dim kod As Long = StartHelper.NyRad("Tilläggskoder", "Kod-ID", "Namn", "Parkering", "Konto", "3011")
        Dim till As Long = StartHelper.NyRad("Tillägg", "Tilläggs-ID", "Avtals-ID", avt1, "Kod-ID", kod, "Konto", "3011", "Text", "Parkering", "Textpåavi", "Parkering", "Belopp", 6000, "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Period", 12)
        Dim mo As frm_minaobjekt = MinaObjektPå("Lgh 1001", "Avtal")
        Dim rad As ListViewItem = M(Of ListView)(mo, "ListView2").Items.Cast(Of ListViewItem).Single(Function(i) "t" & till = CStr(i.Tag))
        ' Tabort_Rad stays disabled until a row is selected.
        Assert.False(M(Of Button)(mo, "Tabort_Rad").Enabled)
        rad.Selected = True
        Assert.True(M(Of Button)(mo, "Tabort_Rad").Enabled)
        ' One confirmation, "Ta bort tillägg", answered Yes.
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Ta bort tillägg", "Yes"))
            M(Of Button)(mo, "Tabort_Rad").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        ' The supplement row is gone from Tillägg.
        Assert.Null(Värde("SELECT [Tilläggs-ID] FROM Tillägg WHERE [Tilläggs-ID] = " & till))
    End Sub

    ' Removing the current rent row, with an unlinked row starting next year, leaves no row valid today:
    ' the latest earlier row (2025), not an older one (2024), is made open-ended.
    <Fact>
    Public Sub Borttagen_hyresrad_öppnar_den_senaste_tidigare_raden()
        ' Read before the inserts: the agreement's only rent row, the one valid today.
        Dim nu As Long = CLng(Värde("SELECT [Avtalsrad-ID] FROM Avtalsrader WHERE [Avtals-ID] = " & avt1))
        ' Two closed earlier rows and one open-ended row from next year; none of them is valid
        ' today, so deleting the current row leaves a gap.
        Dim r2024 As Long = StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt1, "Belopp", 90000, "Fromdatum", "2024-01-01", "Tomdatum", "2024-12-31", "Textpåavi", "Hyra")
        Dim r2025 As Long = StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt1, "Belopp", 93000, "Fromdatum", "2025-01-01", "Tomdatum", "2025-12-31", "Textpåavi", "Hyra")
        StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt1, "Belopp", 99000, "Fromdatum", (Today.Year + 1) & "-01-01", "Tomdatum", "____-__-__", "Textpåavi", "Hyra")
        Dim mo As frm_minaobjekt = MinaObjektPå("Lgh 1001", "Avtal")
        ' Rent rows are tagged "d" plus their ID.
        M(Of ListView)(mo, "ListView2").Items.Cast(Of ListViewItem).Single(Function(i) "d" & nu = CStr(i.Tag)).Selected = True
        ' After "Ta bort" comes "Öppnade avtalsrad", reporting the reopened row.
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Ta bort", "Yes"), StartDialogsvar.Meddelande("Öppnade avtalsrad", "OK"))
            M(Of Button)(mo, "Tabort_Rad").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        Assert.Null(Värde("SELECT [Avtalsrad-ID] FROM Avtalsrader WHERE [Avtalsrad-ID] = " & nu))
        ' The later closed row gets the open marker as its Tomdatum.
        Assert.Equal("____-__-__", CStr(Värde("SELECT Tomdatum FROM Avtalsrader WHERE [Avtalsrad-ID] = " & r2025)))
        ' The older row keeps its end date, so only the latest earlier row is reopened.
        Assert.Equal("2024-12-31", CStr(Värde("SELECT Tomdatum FROM Avtalsrader WHERE [Avtalsrad-ID] = " & r2024)))
    End Sub

    ' Rent-free months given in Mina objekt are left out of the next notices.
    <Fact>
    Public Sub Hyresfria_månader_hoppas_över_av_nästa_avisering()
        Dim mo As frm_minaobjekt = MinaObjektPå("Lgh 1001", "Avtal")
        ' Button20 (Hyresfria mån.) is enabled for a let object.
        Assert.True(M(Of Button)(mo, "Button20").Enabled)
        ' March (M3) is marked rent-free with RadioButton1 and confirmed with Button1.
        Using svar As New StartDialogsvar(Dialog(Of Avisering.frmHyresfri)(Sub(d)
                                                                             Dim h As Avisering.frmHyresfri = CType(d, Avisering.frmHyresfri)
                                                                             h.M3.Checked = True
                                                                             h.RadioButton1.Checked = True
                                                                         End Sub, "Button1"))
            M(Of Button)(mo, "Button20").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        ' A Hyresfritt row is stored for the first agreement.
        Assert.NotNull(Värde("SELECT Period FROM Hyresfritt WHERE [Avtals-ID] = " & avt1))
        ' March notices with antal 1: Avisera's exact count fails if the first agreement is
        ' noticed at all.
        Avisera(3, 1)
        ' No March notice of the first agreement has an amount above 0.
        Assert.Null(Värde("SELECT [Avi-ID] FROM Avier WHERE [Avtals-ID] = " & avt1 & " AND [From] LIKE '" & (Today.Year + 1) & "-03%' AND Belopp > 0"))
        ' The second agreement's notice keeps its full 6 500; it is the only notice of that
        ' agreement.
        Assert.Equal(6500.0, CDbl(Värde("SELECT Belopp FROM Avier WHERE [Avtals-ID] = " & avt2)))
    End Sub

    ' Endast i år with every month unchecked ends the stored rent-free months, as OK does.
    <Fact>
    Public Sub Hyresfria_månader_avslutas_med_Endast_i_år_utan_månader()
        Dim mo As frm_minaobjekt = MinaObjektPå("Lgh 1001", "Avtal")
        ' Two passes: store March with Button1, then clear every month and press Button3 (Endast i
        ' år).
        For Each steg In {New Object() {True, "Button1"}, New Object() {False, "Button3"}}
            Using svar As New StartDialogsvar(Dialog(Of Avisering.frmHyresfri)(Sub(d) CType(d, Avisering.frmHyresfri).M3.Checked = CBool(steg(0)), CStr(steg(1))))
                M(Of Button)(mo, "Button20").PerformClick()
                Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
            End Using
        Next
        ' No Hyresfritt row is left, just as OK would have ended them.
        Assert.Null(Värde("SELECT Period FROM Hyresfritt WHERE [Avtals-ID] = " & avt1))
    End Sub

    ' A prepayment made in Mina objekt is settled against the next notices in Förskottsbetalningar,
    ' which the notice wizard opens at its end.
    <Fact>
    Public Sub Förskott_kvittas_mot_nästa_avier()
        ' Btn_forskott is made visible because PerformClick only clicks a button that can be
        ' selected, which needs it visible.
        Dim mo As frm_minaobjekt = MinaObjektPå("Lgh 1002", "Avtal")
        M(Of Button)(mo, "Btn_forskott").Visible = True
        IDialog(Of frmForDep)(Sub() M(Of Button)(mo, "Btn_forskott").PerformClick(),
            Sub(f)
                Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Förskott", "Yes"),
                                                  Dialog(Of Avisering.frmBetalaavi)(Sub(d)
                                                                                      M(Of ComboBox)(d, "ComboBox1").SelectedIndex = 0
                                                                                      M(Of Control)(d, "MaxBox2").Text = "10000"
                                                                                  End Sub, "Button1"))
                    ' ButtonX1's handler is invoked through reflection; its "Förskott" question is
                    ' answered Yes and the payment dialog records 10 000.
                    f.GetType.GetMethod("ButtonX1_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, New Object() {f, EventArgs.Empty})
                    Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                End Using
            End Sub)
        ' The prepayment's ID, later matched against the notice rows.
        Dim forsid As Long = CLng(Värde("SELECT [Forskott-ID] FROM Förskott WHERE [Avtals-ID] = " & avt2))
        Dim sett As New List(Of String)
        ' The third argument handles the wizard's Förskottsbetalningar page during the January
        ' run.
        Avisera(1, 2, Function(d As Form)
                          ' Every form other than the visible wizard on that page is declined.
                          If Not TypeOf d Is Avisera OrElse Not d.Visible OrElse d.Text <> "Förskottsbetalningar" Then Return False
                          Dim nästa As Button = M(Of Button)(d, "Button_Nästa")
                          ' If the wizard stands at Panel_För, Next moves on to the list of
                          ' prepayments.
                          If CType(d, Avisera).CurrentPanel Is M(Of Panel)(d, "Panel_För") Then nästa.PerformClick()
                          Dim lista As ListView = M(Of ListView)(d, "ListView9")
                          ' ListView9's row count is recorded for the failure message.
                          sett.Add(lista.Items.Count.ToString)
                          lista.Items(0).Selected = True
                          nästa.PerformClick()
                          ' Every notice offered for settlement in ListView10 is ticked.
                          For Each i As ListViewItem In M(Of ListView)(d, "ListView10").Items
                              i.Checked = True
                          Next
                          ' The closing "Klart" question is answered No; its captions are added to
                          ' sett.
                          Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Klart", "No"))
                              nästa.PerformClick()
                              sett.AddRange(svar.Visade)
                          End Using
                          ' The handler closes the wizard and returns True, so it counts as used.
                          d.Close()
                          Return True
                      End Function)
        ' More than one entry means the row count and at least one shown message were recorded.
        Assert.True(sett.Count > 1, String.Join("; ", sett))
        ' Lgh 1002's 6 500 notice is settled to rest 0, leaving 10 000 − 6 500 = 3 500 on the
        ' prepayment, and a notice row points back to it through Inbfrånförskott.
        Assert.Equal(0.0, CDbl(Värde("SELECT Rest FROM Avier WHERE [Avtals-ID] = " & avt2)))
        Assert.Equal(3500.0, CDbl(Värde("SELECT Belopp FROM Förskott WHERE [Forskott-ID] = " & forsid)))
        Assert.NotNull(Värde("SELECT [Avirad-ID] FROM Avirader WHERE Inbfrånförskott = " & forsid))
    End Sub

    ' A document added to the chosen object shows in its list; the dialog stays open after "Välj en fil.".
    <Fact>
    Public Sub Tillagt_dokument_visas_för_objektet()
        Dim fil As String = Path.Combine(mapp, "ritning.pdf")
        ' A small file with a PDF header in mapp.
        File.WriteAllText(fil, "%PDF-1.4")
        Dim mo As frm_minaobjekt = MinaObjektPå("Lgh 1003", "Dok")
        Dim stodkvar As Boolean = False
        IDialog(Of cl_skapa.AddDokument)(Sub() M(Of Button)(mo, "Add_Dokument").PerformClick(),
            Sub(d)
                Using svar As New StartDialogsvar(Function(f As Form) f.GetType.Name = "MessageBoxForm" AndAlso StartDialogsvar.Klicka(f, "OK"))
                    ' Button2 is pressed first with no file chosen; the message box is answered
                    ' OK.
                    M(Of Button)(d, "Button2").PerformClick()
                    Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                End Using
                Application.DoEvents()
                ' Visibility is recorded here because the assertion runs only after IDialog
                ' returns.
                stodkvar = d.Visible
                ' The chosen file is set directly: a Collection of paths in TextBox1's Tag and the
                ' file name as its text.
                Dim filer As New Collection
                filer.Add(fil)
                M(Of Control)(d, "TextBox1").Tag = filer
                M(Of Control)(d, "TextBox1").Text = "ritning.pdf"
                M(Of ComboBox)(d, "ComboBox1").SelectedIndex = 0
                M(Of Button)(d, "Button2").PerformClick()
            End Sub)
        Assert.True(stodkvar)
        ' The only Dokument row belongs to Lgh 1003.
        Assert.Equal(Objekt("Lgh 1003").HyresobjektID, CLng(Värde("SELECT [Hyresobjekt-ID] FROM Dokument")))
        Dim lista As ListView = M(Of ListView)(mo, "ListView10")
        Assert.Single(lista.Items)
        lista.Items(0).Selected = True
        ' Selecting the listed document enables Öppna_Dokument and Button29.
        Assert.True(M(Of Button)(mo, "Öppna_Dokument").Enabled)
        Assert.True(M(Of Button)(mo, "Button29").Enabled)
    End Sub

    ' The service agreements of the property marked in the object panel.
    <Fact>
    Public Sub Serviceavtal_för_markerad_fastighet()
        Dim mo As frm_minaobjekt = MinaObjektPå("Lgh 1001", "HOInfo")
        Dim knapp As Button = M(Of Button)(mo, "Button45")
        ' Item 1 of ListView7 is selected; Button45 must then be both visible and enabled.
        M(Of ListView)(mo, "ListView7").Items(1).Selected = True
        Assert.True(knapp.Visible And knapp.Enabled)
        Dim rader As String() = Nothing
        IDialog(Of minahyresgäster)(Sub() knapp.PerformClick(),
                                    Sub(f) rader = M(Of DevComponents.AdvTree.AdvTree)(f, "AdvTree1").Nodes.Cast(Of DevComponents.AdvTree.Node).Select(Function(n) n.Text).ToArray)
        Assert.Equal(New String() {"Städning"}, rader)
    End Sub

    ' A service agreement saved with no property (Fastigheter "") is listed in Register > Serviceavtal and
    ' opens for a change.
    <Fact>
    Public Sub Serviceavtal_utan_fastighet_listas_och_öppnas_för_ändring()
        ' The contact seeded by the constructor; the new row's Fastigheter is empty.
        Dim bank As Long = CLng(Värde("SELECT [Kontakt-ID] FROM Externakontakter"))
        StartHelper.NyRad("Serviceavtal", "Savtal-ID", "Avtalstyp", "Fönstertvätt", "Kontakt-ID", bank, "Fastigheter", "", "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "UppsägningsTid-ID", 1, "FörlängningsTid-ID", 1, "Belopp", 800)
        Dim typ As String = Nothing
        IDialog(Of minahyresgäster)(Sub() M(Of MenuItem)(mdi, "Menu_serviceavtal").PerformClick(),
            Sub(f)
                Dim träd As DevComponents.AdvTree.AdvTree = M(Of DevComponents.AdvTree.AdvTree)(f, "AdvTree1")
                ' Single: exactly one node carries the name.
                Dim nod As DevComponents.AdvTree.Node = träd.Nodes.Cast(Of DevComponents.AdvTree.Node).Single(Function(n) n.Text = "Fönstertvätt")
                ' A left single click is passed to the form's NodeMouseDown handler through
                ' reflection, so it runs as a click on the node would.
                f.GetType.GetMethod("AdvTree1_NodeMouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, New Object() {träd, New DevComponents.AdvTree.TreeNodeMouseEventArgs(nod, MouseButtons.Left, 1, 0, 0)})
                ' The edit dialog's TextBox1 is read before Button2 closes it, showing which row
                ' was opened for a change.
                Using svar As New StartDialogsvar(Dialog(Of cl_teknik.frmAddServiceavtal)(Sub(d) typ = K(Of Control)(d, "TextBox1").Text, "Button2"))
                    M(Of Button)(f, "Button3").PerformClick()
                    Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                End Using
            End Sub)
        Assert.Equal("Fönstertvätt", typ)
    End Sub

    ' A saved pledge is listed in Pantsättning, a new one is added beside it, and the first is deleted.
    <Fact>
    Public Sub Pantsättning_listar_och_tar_bort_sparad_pant()
        Dim mo As frm_minaobjekt = MinaObjektPå("Lgh 1001", "Brf")
        IDialog(Of minahyresgäster)(Sub() M(Of Button)(mo, "Btn_Pantbrev").PerformClick(),
            Sub(f)
                Dim lista As ListView = M(Of ListView)(f, "ListView1")
                ' The constructor's pledge is listed.
                Assert.Equal(New String() {"P-77"}, lista.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray)
                ' The new pledge gets the first entry of ComboBox1 and the number P-78.
                Using svar As New StartDialogsvar(Dialog(Of cl_brf.frmPantbrev)(Sub(d)
                                                                                  M(Of ComboBox)(d, "ComboBox1").SelectedIndex = 0
                                                                                  M(Of Control)(d, "TextBox1").Text = "P-78"
                                                                              End Sub, "Button1"))
                    M(Of Button)(f, "Button2").PerformClick()
                    Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                End Using
                ' Both pledges are listed after the save.
                Assert.Equal(New String() {"P-77", "P-78"}, lista.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray)
                lista.Items(0).Selected = True
                ' Selecting a pledge enables Button3; Button4 deletes after "Ta bort" Yes and
                ' "Klart" OK.
                Assert.True(M(Of Button)(f, "Button3").Enabled)
                Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Ta bort", "Yes"), StartDialogsvar.Meddelande("Klart", "OK"))
                    M(Of Button)(f, "Button4").PerformClick()
                    Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                End Using
            End Sub)
        ' group_concat over all numbers: only P-78 is left.
        Assert.Equal("P-78", CStr(Värde("SELECT group_concat(nr) FROM Pantbrev")))
    End Sub

    ' Register > Hyresgäster mails the chosen tenant.
    <Fact>
    Public Sub Hyresgästregistret_skickar_epost_till_vald_hyresgäst()
        Dim mottagare As String() = Nothing
        IDialog(Of minahyresgäster)(Sub() DalrorioMDI.VisaRegister("Hyresgäster"),
            Sub(f)
                Dim knapp As Button = M(Of Button)(f, "Button7")
                Assert.True(knapp.Visible)
                Dim grid As DataGridView = M(Of DataGridView)(f, "DataGridViewX1")
                ' The selection is cleared first so only the chosen tenant's row is selected.
                grid.ClearSelection()
                ' The row is found by the name in column 1.
                grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(1).Value) = "Eva Hyresgäst").Selected = True
                IDialog(Of cl_skapa.frmSendmail)(Sub() knapp.PerformClick(),
                    Sub(ms) mottagare = M(Of DevComponents.DotNetBar.Controls.ComboTree)(ms, "ComboTree1").Nodes.Cast(Of DevComponents.AdvTree.Node).Where(Function(n) n.Checked).Select(Function(n) n.Text).ToArray)
            End Sub)
        Assert.Single(mottagare)
        ' The one recipient contains the address stored for the tenant.
        Assert.Contains(CStr(Värde("SELECT epost FROM Hyresgäster WHERE Namn = 'Eva Hyresgäst'")), mottagare(0))
    End Sub

    ' Register > Hyresgäster, e-post, the recipient unticked before Skicka: the form says there is none and stays
    ' open (it does not close as sent).
    <Fact>
    Public Sub Epost_utan_ikryssad_mottagare_stängs_inte_som_skickad()
        ' Starts at OK, so an untouched value cannot pass as None.
        Dim resultat As DialogResult = DialogResult.OK
        Dim visade As New List(Of String)
        IDialog(Of minahyresgäster)(Sub() DalrorioMDI.VisaRegister("Hyresgäster"),
            Sub(f)
                Dim grid As DataGridView = M(Of DataGridView)(f, "DataGridViewX1")
                grid.ClearSelection()
                grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(1).Value) = "Eva Hyresgäst").Selected = True
                ' A form closed as sent with no recipient ends in a second "Fel" message: answered too.
                Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Fel", "OK"), StartDialogsvar.Meddelande("Fel", "OK"))
                    IDialog(Of cl_skapa.frmSendmail)(Sub() M(Of Button)(f, "Button7").PerformClick(),
                        Sub(ms)
                            M(Of Control)(ms, "txtFrom").Text = "forvaltning@test.se"
                            M(Of Control)(ms, "txtFromDisplayName").Text = "Förvaltningen"
                            M(Of Control)(ms, "txtSubject").Text = "Information"
                            For Each n As DevComponents.AdvTree.Node In M(Of DevComponents.DotNetBar.Controls.ComboTree)(ms, "ComboTree1").Nodes
                                ' Every recipient is unticked before Button3 sends.
                                n.Checked = False
                            Next
                            M(Of Button)(ms, "Button3").PerformClick()
                            ' DialogResult is read at once, while the form is still in IDialog.
                            resultat = ms.DialogResult
                        End Sub)
                    visade.AddRange(svar.Visade)
                End Using
            End Sub)
        ' None shows the form was not closed as sent.
        Assert.Equal(DialogResult.None, resultat)
        ' Exactly one "Fel" was shown, so the second "Fel" handler stays unused and Kvar is not
        ' asserted here.
        Assert.Equal({"MessageBoxForm:Fel"}, visade.ToArray())
    End Sub

    ' Two users: Olle has Lgh 1002 open for a change when Anna renames Lgh 1001 to Lgh 1002. The name is refused,
    ' Olle's lock stays on Lgh 1002 and Anna's on Lgh 1001 is released.
    <Fact>
    Public Sub Namn_som_finns_släpper_eget_lås_men_inte_en_annans()
        ' The database path as saved in the registry, read before the running program is closed.
        Dim sökväg As String = GetSetting("Dalrorio", "Databas", "databassökväg", "")
        StartHelper.Avsluta(mdi, gammalSökväg)
        StartHelper.GiltigLicens(2)
        ' A separate ADODB connection through the Jet provider writes the users and the lock while
        ' no MDI is running.
        DalrorioMDI.connobj = New ADODB.Connection
        DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sökväg & ";")
        StartHelper.NyRad("Användare", "Användar-ID", "Namn", "Anna", "User", "anna", "Password", "hemligt", "Admin", -1)
        Dim olle As Long = StartHelper.NyRad("Användare", "Användar-ID", "Namn", "Olle", "User", "olle", "Password", "pw2", "Admin", -1)
        ' Lgh 1002 is locked by the second user's ID.
        DalrorioMDI.connobj.Execute("UPDATE Hyresobjekt SET Låstav = " & olle & " WHERE Namn = 'Lgh 1002'")
        DalrorioMDI.connobj.Close()
        ' The path is saved back so the new MDI opens the same database.
        SaveSetting("Dalrorio", "Databas", "databassökväg", sökväg)
        mdi = StartHelper.NyMDI()
        ' The login dialog is answered with the first user's credentials.
        Using svar As New StartDialogsvar(StartDialogsvar.Logga("anna", "hemligt"))
            Assert.True(StartHelper.Starta(mdi))
        End Using
        Dim mo As frm_minaobjekt = MinaObjektPå("Lgh 1001", "HOInfo")
        M(Of ListView)(mo, "ListView7").Items(2).Selected = True
        ' HOinfo gets Lgh 1002 as the new name in MaxBox1; the refusal "Ändra hyresobjekt" is
        ' answered OK.
        Using svar As New StartDialogsvar(Dialog(Of cl_skapa.HOinfo)(Sub(d) K(Of Control)(d, "MaxBox1").Text = "Lgh 1002", "Button1"),
                                          StartDialogsvar.Meddelande("Ändra hyresobjekt", "OK"))
            M(Of Button)(mo, "Button10").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        ' The second user's lock on Lgh 1002 remains, while Lgh 1001's lock is cleared to 0.
        Assert.Equal(olle, CLng(Värde("SELECT Låstav FROM Hyresobjekt WHERE Namn = 'Lgh 1002'")))
        Assert.Equal(0L, CLng(Värde("SELECT Låstav FROM Hyresobjekt WHERE Namn = 'Lgh 1001'")))
    End Sub

    ' With a BRF licence an object's share is changed from its edit dialog, and BRF history shows the owners of a date.
    <Fact>
    Public Sub Brf_andelstal_ändras_och_historiken_visar_ägarna()
        Dim ho As Long = Objekt("Lgh 1001").HyresobjektID
        ' A share of 1.5 for Lgh 1001, open-ended.
        StartHelper.NyRad("Andelstal", "AT-ID", "Hyresobjekt-ID", ho, "Värde", 1.5, "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "SkapadNär", "2026-01-01")
        ' Owner and category 1 are flagged with -1, the true value Jet stores.
        DalrorioMDI.connobj.Execute("UPDATE Fastighetsägare SET Brf = -1")
        DalrorioMDI.connobj.Execute("UPDATE Kategorier SET Brf = -1 WHERE [Kategori-ID] = 1")
        For Each hg As String In {"Eva Hyresgäst", "Olle Hyresgäst"}
            ' Two owners of Lgh 1001, 50 each, with tenant IDs looked up by name.
            StartHelper.NyRad("BRFÄgare", "", "Hyresobjekt-ID", ho, "Hyresgäst-ID", Värde("SELECT [Hyresgäst-ID] FROM Hyresgäster WHERE Namn = '" & hg & "'"), "Andel", 50, "From", "2026-01-01", "Tom", "____-__-__")
        Next
        ' A BRF licence, then the program's load as the start runs it.
        DalrorioMDI.progsetting.brf = True
        ' LäsInDatabas reloads the data with the BRF flags, and must return true.
        Assert.True(CBool(StartHelper.Anropa(mdi, "LäsInDatabas")))
        Dim mo As frm_minaobjekt = MinaObjektPå("Lgh 1001", "HOInfo")
        M(Of ListView)(mo, "ListView7").Items(2).Selected = True
        ' "2,5" is typed with a decimal comma into MaxBox6; the stored share must be 2.5.
        Using svar As New StartDialogsvar(Dialog(Of cl_skapa.HOinfo)(Sub(d) K(Of Control)(d, "MaxBox6").Text = "2,5", "Button1"))
            M(Of Button)(mo, "Button10").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        Assert.Equal(2.5, CDbl(Värde("SELECT Värde FROM Andelstal WHERE [Hyresobjekt-ID] = " & ho)))
        Dim ägare As String() = Nothing
        IDialog(Of cl_brf.frmBRFHistorik)(Sub() CType(StartHelper.Medlem(mdi, "BRF_Historik"), MenuItem).PerformClick(),
            Sub(f)
                Dim äg As ComboBox = M(Of ComboBox)(f, "ComboBoxEx1")
                äg.SelectedIndex = 0
                Dim obj As ComboBox = M(Of ComboBox)(f, "ComboBoxEx2")
                obj.SelectedItem = obj.Items.Cast(Of cl_skapa.hyresobjekt).First(Function(h) h.HyresobjektID = ho)
                ägare = M(Of ListView)(f, "ListViewEx2").Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray
            End Sub)
        ' Names are sorted before comparing, so the list's order does not matter.
        Assert.Equal(New String() {"Eva Hyresgäst", "Olle Hyresgäst"}, ägare.OrderBy(Function(s) s).ToArray)
    End Sub

    ' Backa reverses Lgh 1001's notice; Nollställ avi (hidden as the designer has it) zeroes Lgh 1002's through NollaAvi.
    <Fact>
    Public Sub Backa_och_nollställ_avi()
        Avisera(1)
        Dim mo As frm_minaobjekt = MinaObjektPå("Lgh 1001", "Avier")
        ' The first notice row's ID is kept before backing.
        Dim backad As Long = CLng(Avirader(mo)(0).Tag)
        Avirader(mo)(0).Selected = True
        ' The Backa dialog gets a reason in MaxBox1 before Button1; on Mina objekt the action is
        ' Button4.
        Using svar As New StartDialogsvar(Dialog(Of Avisering.frmBackaavi)(Sub(d) M(Of Control)(d, "MaxBox1").Text = "Avflyttad", "Button1"))
            M(Of Button)(mo, "Button4").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        ' Backad is set and the rest is 0.
        Assert.NotEqual(0L, CLng(Värde("SELECT Backad FROM Avier WHERE [Avi-ID] = " & backad)))
        Assert.Equal(0.0, CDbl(Värde("SELECT Rest FROM Avier WHERE [Avi-ID] = " & backad)))
        ' The same form switches to Lgh 1002.
        mo.VisaObjekt(Objekt("Lgh 1002"))
        Dim knapp As Button = M(Of Button)(mo, "Btn_nollställ")
        ' Btn_nollställ is made visible so PerformClick can click it.
        knapp.Visible = True
        Dim rad As ListViewItem = Avirader(mo)(0)
        rad.Selected = True
        ' Zeroing goes through the credit dialog; MaxBox2 is filled only when empty.
        Using svar As New StartDialogsvar(Dialog(Of Avisering.frmKrediteraavi)(Sub(d) If M(Of Control)(d, "MaxBox2").Text = "" Then M(Of Control)(d, "MaxBox2").Text = "3010", "Button1"))
            knapp.PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        Assert.Equal(0.0, CDbl(Värde("SELECT Rest FROM Avier WHERE [Avi-ID] = " & CLng(rad.Tag))))
    End Sub

    ' Lgh 1002's notice joint with Lgh 1001's (Samaviseradmed, as the notice run stores it). Backa on Lgh 1001's notice,
    ' answered Yes to backing the joint notices too: both are reversed, each with its own amount in the notice journal.
    <Fact>
    Public Sub Backa_avi_med_samaviserad_backar_båda()
        Avisera(1)
        Dim eva As Long = CLng(Värde("SELECT [Avi-ID] FROM Avier WHERE [Avtals-ID] = " & avt1))
        Dim olle As Long = CLng(Värde("SELECT [Avi-ID] FROM Avier WHERE [Avtals-ID] = " & avt2))
        ' Lgh 1002's notice now points to Lgh 1001's through Samaviseradmed.
        DalrorioMDI.connobj.Execute("UPDATE Avier SET Samaviseradmed = " & eva & " WHERE [Avi-ID] = " & olle)
        ' The address supplement and century digit as the agreement and tenant screens save them (002 reads the joint notice's).
        DalrorioMDI.connobj.Execute("UPDATE Avtal SET adressförtillägg = 0")
        DalrorioMDI.connobj.Execute("UPDATE Hyresgäster SET bgcinvoice_sekelsiffra = 19")
        Dim mo As frm_minaobjekt = MinaObjektPå("Lgh 1001", "Avier")
        Avirader(mo).First(Function(i) CLng(i.Tag) = eva).Selected = True
        ' After the Backa dialog, the question about the joint notices is answered Yes.
        Using svar As New StartDialogsvar(Dialog(Of Avisering.frmBackaavi)(Sub(d) M(Of Control)(d, "MaxBox1").Text = "Avflyttad", "Button1"),
                                          StartDialogsvar.Meddelande("Backa samaviserade avier", "Yes"))
            M(Of Button)(mo, "Button4").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        For Each id As Long In {eva, olle}
            Assert.NotEqual(0L, CLng(Värde("SELECT Backad FROM Avier WHERE [Avi-ID] = " & id)))
            Assert.Equal(0.0, CDbl(Värde("SELECT Rest FROM Avier WHERE [Avi-ID] = " & id)))
            ' Each notice's AJ1 entries sum to zero, so each is reversed by its own amount (8 000
            ' and 6 500) rather than one total.
            Assert.Equal(0.0, CDbl(Värde("SELECT SUM(Belopp) FROM AJ1 WHERE [Avi-ID] = " & id)))
        Next
    End Sub

    ' 002's calls with no caller in this program, tried as a caller would: the notice-row specification
    ' (VisaSpecAvirader) lists the wizard notice's rows, a new deposit (Angedeposition) returns the amount typed and a
    ' deposit is refunded (ÅterbetalaDeposition); address labels are printed (SkrivEtiketter3x8);
    ' frmTransaktion takes a voucher row.
    <Fact>
    Public Sub Avisering_bibliotek_specifikation_och_ny_deposition()
        Avisera(1)
        ' Class1 is given the MDI's connection, settings and the collections its calls read.
        Dim av As New Avisering.Class1 With {.conn = DalrorioMDI.connobj, .progsetting = DalrorioMDI.progsetting, .kontoplan = DalrorioMDI.Database_kontoplan, .ägarcoll = DalrorioMDI.Database_ägarecoll, .bokf = DalrorioMDI.Database_bokfkonton}
        ' The notice as Mina objekt holds it for its notice buttons.
        Dim mo As frm_minaobjekt = MinaObjektPå("Lgh 1001", "Avier")
        Avirader(mo)(0).Selected = True
        ' Kvittavi's Tag holds the selected notice as an Avisering.avi.
        Dim avin As Avisering.avi = CType(M(Of Button)(mo, "Kvittavi").Tag, Avisering.avi)
        Dim rader As String() = Nothing
        ' The spec form is shown by the call; the handler reads column 1 of its rows and closes
        ' it.
        Using svar As New StartDialogsvar(Function(f As Form)
                                              If Not TypeOf f Is Avisering.frmSpecAvirader OrElse Not f.Visible Then Return False
                                              rader = M(Of ListView)(f, "ListView1").Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToArray
                                              f.Close()
                                              Return True
                                          End Function)
            av.VisaSpecAvirader(avin, DalrorioMDI.connobj)
        End Using
        ' The first row reads "Avisering".
        Assert.Equal("Avisering", rader(0))
        Dim tamed, direkt As Boolean
        Using svar As New StartDialogsvar(Dialog(Of Avisering.frmNewDeposition)(Sub(d)
                                                                                  M(Of Control)(d, "TextBox18").Text = "5000"
                                                                                  M(Of CheckBox)(d, "CheckBox15").Checked = True
                                                                              End Sub, "Button1"))
            ' Angedeposition returns the 5 000 typed and sets tamed and direkt; tamed is True with
            ' CheckBox15 ticked.
            Assert.Equal(5000.0, av.Angedeposition(tamed, direkt))
        End Using
        Assert.True(tamed)
        ' A paid deposit refunded (ÅterbetalaDeposition): the refund date from its dialog.
        Dim dep As Long = StartHelper.NyRad("Deposition", "Deposition-ID", "Avtals-ID", avt1, "Belopp", 5000, "OrgBelopp", 5000, "Inbetald", "2026-02-01", "återbetaldnär", "____-__-__", "skapadnär", "2026-01-15")
        Using svar As New StartDialogsvar(Dialog(Of Avisering.frmBetaladeposition)(Sub(d) M(Of Control)(d, "Betaldatum").Text = "2027-02-01", "Button1"))
            ' The refund call returns True, and the date typed in Betaldatum is stored.
            Assert.True(av.ÅterbetalaDeposition(dep))
        End Using
        Assert.Equal("2027-02-01", CStr(Värde("SELECT återbetaldnär FROM Deposition WHERE [Deposition-ID] = " & dep)))
        ' Address labels 3x8 (SkrivEtiketter3x8): the label report runs and goes to the print dialog (cancelled here).
        Dim adr As New Collection
        ' One label: three address lines joined with CRLF.
        adr.Add("Eva Hyresgäst" & vbCrLf & "Storgatan 1" & vbCrLf & "111 22 Staden")
        Using svar As New StartDialogsvar(Function(d As Form)
                                              If d.Text <> "Print" OrElse Not d.Visible Then Return False
                                              d.DialogResult = DialogResult.Cancel
                                              Return True
                                          End Function)
            av.SkrivEtiketter3x8(adr)
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        ' The voucher-row dialog frmTransaktion: one of debit and credit, then OK.
        Using tr As New Avisering.frmTransaktion With {.conn = DalrorioMDI.connobj, .progsetting = DalrorioMDI.progsetting}
            Using svar As New StartDialogsvar(Dialog(Of Avisering.frmTransaktion)(Sub(d)
                                                                                    M(Of Control)(d, "Debet").Text = "100"
                                                                                    M(Of Control)(d, "Kredit").Text = "0"
                                                                                End Sub, "Button1"))
                ' ShowDialog returns OK after Button1.
                Assert.Equal(DialogResult.OK, tr.ShowDialog())
            End Using
        End Using
    End Sub

    ' An overpaid notice (surplus kept) is offset against the tenant's next notice with Kvitta.
    <Fact>
    Public Sub Överbetald_avi_kvittas_mot_nästa()
        Avisera(1)
        Avisera(2)
        Dim mo As frm_minaobjekt = MinaObjektPå("Lgh 1001", "Avier")
        ' The January notice is found by "-01-" in its From.
        Dim jan As ListViewItem = Avirader(mo).First(Function(i) CStr(Värde("SELECT [From] FROM Avier WHERE [Avi-ID] = " & CLng(i.Tag))).Contains("-01-"))
        Dim janid As Long = CLng(jan.Tag)
        jan.Selected = True
        Using svar As New StartDialogsvar(Dialog(Of Avisering.frmBetalaavi)(Sub(d)
                                                                              M(Of ComboBox)(d, "ComboBox1").SelectedIndex = 0
                                                                              ' 8 400 is paid on 8 000; the following
                                                                              ' frmSparaavier is cancelled.
                                                                              M(Of Control)(d, "MaxBox2").Text = "8400"
                                                                          End Sub, "Button1"),
                                          Function(f As Form)
                                              If Not TypeOf f Is Avisering.frmSparaavier OrElse Not f.Visible Then Return False
                                              f.DialogResult = DialogResult.Cancel
                                              Return True
                                          End Function)
            M(Of Button)(mo, "BetalaAvi").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        ' 8 000 − 8 400 leaves a rest of −400.
        Assert.Equal(-400.0, CDbl(Värde("SELECT Rest FROM Avier WHERE [Avi-ID] = " & janid)))
        Avirader(mo).First(Function(i) CLng(i.Tag) = janid).Selected = True
        Using svar As New StartDialogsvar(Function(f As Form)
                                              If Not TypeOf f Is Avisering.frmKvitta OrElse Not f.Visible Then Return False
                                              ' The first offered notice is ticked and Button1
                                              ' confirms.
                                              CType(f, Avisering.frmKvitta).ListView1.Items(0).Checked = True
                                              CType(f, Avisering.frmKvitta).Button1.PerformClick()
                                              Return True
                                          End Function)
            M(Of Button)(mo, "Kvittavi").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        Assert.Equal(0.0, CDbl(Värde("SELECT Rest FROM Avier WHERE [Avi-ID] = " & janid)))
        ' January ends at 0 and February at 8 000 − 400 = 7 600.
        Assert.Equal(7600.0, CDbl(Värde("SELECT Rest FROM Avier WHERE [Avtals-ID] = " & avt1 & " AND [From] LIKE '%-02-%'")))
    End Sub

    ' A deposit notice (Förskott/deposition > deposition with "Skapa en avi") paid in part, then with more than its rest:
    ' the payment kept to the notice, as its question says, books the rest (2 000), not the notice's amount.
    <Fact>
    Public Sub Överbetald_depositionsavi_bokas_med_resten()
        ' The deposit account (Register > Bokföringskonton) and the deposit code (Inställningar) as the program stores them.
        Dim kod As Long = StartHelper.NyRad("Tilläggskoder", "Kod-ID", "Namn", "Deposition", "Konto", "2890")
        ' The UPDATE changes nothing on an empty table, so the insert below then carries DP
        ' itself.
        DalrorioMDI.connobj.Execute("UPDATE Bokföringskonton SET DP = '2890'")
        If CInt(Värde("SELECT COUNT(*) FROM Bokföringskonton")) = 0 Then StartHelper.NyRad("Bokföringskonton", "", "DP", "2890")
        ' Settings gets a blank row before its UPDATE, so the update has a row to set.
        If CInt(Värde("SELECT COUNT(*) FROM Settings")) = 0 Then StartHelper.NyRad("Settings", "")
        DalrorioMDI.connobj.Execute("UPDATE Settings SET depositionkod = " & kod & ", använddeposition = -1")
        ' Settings and accounts are reloaded so the running program sees the deposit code and
        ' account.
        DalrorioMDI.Läsinställningar()
        StartHelper.Anropa(mdi, "LäsBokföringskonton")
        Dim mo As frm_minaobjekt = MinaObjektPå("Lgh 1001", "Avtal")
        M(Of Button)(mo, "Btn_forskott").Visible = True
        Using svar As New StartDialogsvar(Function(f As Form)
                                              If Not TypeOf f Is frmForDep Then Return False
                                              ' BeginInvoke clicks ButtonX2 once the form's
                                              ' message loop runs, after this handler has
                                              ' returned.
                                              f.BeginInvoke(Sub() Knapp(f, "ButtonX2").PerformClick())
                                              Return True
                                          End Function,
                                          StartDialogsvar.Meddelande("Deposition", "Yes"),
                                          Function(f As Form)
                                              ' Matched by type name; 5 000 with CheckBox1 ticked,
                                              ' then Spara.
                                              If f.GetType.Name <> "frmBetaladeposition" Then Return False
                                              M(Of Control)(f, "MaxBox2").Text = "5000"
                                              M(Of CheckBox)(f, "CheckBox1").Checked = True
                                              Return StartDialogsvar.Klicka(f, "Spara")
                                          End Function,
                                          Function(f As Form)
                                              If f.Text <> "Print" Then Return False
                                              f.DialogResult = DialogResult.Cancel
                                              Return True
                                          End Function, StartDialogsvar.Meddelande("Deposition", "OK"))
            M(Of Button)(mo, "Btn_forskott").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        ' The only deposit notice.
        Dim aviid As Long = CLng(Värde("SELECT [Avi-ID] FROM Avier WHERE depositionsavi = -1"))
        mo = MinaObjektPå("Lgh 1001", "Avier")
        ' First 3 000 leaves 5 000 − 3 000 = 2 000; then 4 000 exceeds it and raises "Betala
        ' deposition", answered Yes.
        For Each betalt As String In {"3000", "4000"}
            Avirader(mo).First(Function(i) CLng(i.Tag) = aviid).Selected = True
            Dim steg As New List(Of Func(Of Form, Boolean)) From {Dialog(Of Avisering.frmBetalaavi)(Sub(d)
                                                                                                        M(Of ComboBox)(d, "ComboBox1").SelectedIndex = 0
                                                                                                        M(Of Control)(d, "MaxBox2").Text = betalt
                                                                                                    End Sub, "Button1")}
            If betalt = "4000" Then steg.Add(StartDialogsvar.Meddelande("Betala deposition", "Yes"))
            Using svar As New StartDialogsvar(steg.ToArray)
                M(Of Button)(mo, "BetalaAvi").PerformClick()
                Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
            End Using
        Next
        ' The newest payment row books 2 000, the rest, not the 4 000 paid nor the 5 000 of the
        ' notice.
        Assert.Equal(2000.0, CDbl(Värde("SELECT Belopp1 FROM Avirader WHERE [Avi-ID] = " & aviid & " AND betalning = 1 ORDER BY [Avirad-ID] DESC")))
        Assert.Equal(0.0, CDbl(Värde("SELECT Rest FROM Avier WHERE [Avi-ID] = " & aviid)))
    End Sub

    ' Lgh 1002's notice joint with Lgh 1001's (Samaviseradmed, as the notice run stores it). Lgh 1001's notice, 3 000
    ' paid, then 7 000 (above its rest, below its amount): its rest is paid and the 2 000 over goes to the joint notice.
    <Fact>
    Public Sub Överskott_på_avi_med_samaviserad_betalar_den_samaviserade()
        Avisera(1)
        Dim eva As Long = CLng(Värde("SELECT [Avi-ID] FROM Avier WHERE [Avtals-ID] = " & avt1))
        Dim olle As Long = CLng(Värde("SELECT [Avi-ID] FROM Avier WHERE [Avtals-ID] = " & avt2))
        DalrorioMDI.connobj.Execute("UPDATE Avier SET Samaviseradmed = " & eva & " WHERE [Avi-ID] = " & olle)
        ' The address supplement and century digit as the agreement and tenant screens save them (002 reads the joint notice's).
        DalrorioMDI.connobj.Execute("UPDATE Avtal SET adressförtillägg = 0")
        DalrorioMDI.connobj.Execute("UPDATE Hyresgäster SET bgcinvoice_sekelsiffra = 19")
        Dim mo As frm_minaobjekt = MinaObjektPå("Lgh 1001", "Avier")
        ' First 3 000 leaves 8 000 − 3 000 = 5 000; then 7 000 is above that rest and below the
        ' amount.
        For Each betalt As String In {"3000", "7000"}
            Avirader(mo).First(Function(i) CLng(i.Tag) = eva).Selected = True
            Using svar As New StartDialogsvar(Dialog(Of Avisering.frmBetalaavi)(Sub(d)
                                                                                  M(Of ComboBox)(d, "ComboBox1").SelectedIndex = 0
                                                                                  M(Of Control)(d, "MaxBox2").Text = betalt
                                                                              End Sub, "Button1"))
                M(Of Button)(mo, "BetalaAvi").PerformClick()
                Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
            End Using
        Next
        Assert.Equal(0.0, CDbl(Värde("SELECT Rest FROM Avier WHERE [Avi-ID] = " & eva)))
        ' The 2 000 over goes to Lgh 1002's notice: 6 500 − 2 000 = 4 500.
        Assert.Equal(4500.0, CDbl(Värde("SELECT Rest FROM Avier WHERE [Avi-ID] = " & olle)))
    End Sub
End Class
