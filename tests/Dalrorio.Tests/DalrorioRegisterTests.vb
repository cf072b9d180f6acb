' Drives the register screens end to end on the database that the constructor seeds, with the
' program started on it. Each test works the real forms by setting their fields and clicking their
' buttons, then checks the database rows and the program's cached collections. Modal forms and
' message boxes are answered by StartDialogsvar, which holds the expected answers and reports
' through Kvar how many went unused and through Visade which forms it saw. IMeny and IRegister
' open a wizard or register list and run the test body while that form is shown. The Ralvidex
' tests add a third object, contract A-3, a notice and cost rows through MedHyresomkostnad, then
' check how a new size or a new contract spreads a cost by area.
Imports System.IO
Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' The register screens behind the licence check: the Skapa wizard creates an
''' owner, property, rental object, tenant and contract; Mina objekt lists and changes them; the
''' register lists show, add, change and delete entries.
''' </summary>
<Collection("Dalrorio-start")>
Public Class DalrorioRegisterTests
    Inherits MdiTest

    ''' <summary>A database with one owner, property (address), a let object with its tenant and contract, and a vacant object; the program started on it.</summary>
    Public Sub New()
        ' The licence is set up before the database is opened and the program started, because the
        ' start runs the licence check that these screens sit behind.
        StartHelper.GiltigLicens(1)
        ' The new database lives under the test's folder mapp; the returned path is what the
        ' program is started on at the end of the constructor.
        Dim sökväg As String = StartHelper.ÖppnaNyDatabas(mapp)
        ' Each parent row is added before its children so that its returned ID can fill their key
        ' columns: owner, then property, then address, then object.
        Dim äg As Long = NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Test", "Orgnummer", "556000-0001", "Bankgiro", "111-1111")
        Dim fa As Long = NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", "Kvarnen 1", "Fastighetsnamn", "Kvarnen")
        Dim adr As Long = NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan 1", "Postnr", "111 22", "Ort", "Staden")
        ' Lgh 1001 is the let object, with 60 m² at 96 000 kr a year, which is 1 600 kr per m².
        ' The Ralvidex tests rely on that rate: at 66 m² the rent becomes 105 600.
        Dim ho As Long = NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1001", "Lghnr", "1101", "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Hyra", 96000, "Storlek", 60, "From", "1900-01-01", "Tom", "____-__-__")
        ' Lgh 1002 gets no contract, so it stays vacant. Later tests expect it in the queue's
        ' offer list and under Visaouthyrda, and its rent of 80 000 shows up as the wizard's
        ' default.
        NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1002", "Lghnr", "1102", "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Hyra", 80000, "Storlek", 50, "From", "1900-01-01", "Tom", "____-__-__")
        Dim hg As Long = NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Eva Hyresgäst", "Personnummer", "19700101-0000")
        ' Contract A-1 is open-ended from 2020, with monthly notices from its start and no Avier
        ' rows, which is why the Ralvidex tests treat it as never billed.
        Dim avt As Long = NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho, "Hyresgäst-ID", hg, "Avtalsnr", "A-1", "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2020-01-01", "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1)
        ' Medboende is given no ID column, so NyRad's return value is not used. The row makes Eva
        ' the main person on A-1's notices.
        NyRad("Medboende", "", "Avtals-ID", avt, "Hyresgäst-ID", hg, "Huvudperson", 1, "PåAvi", 1)
        NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt, "Belopp", 96000, "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__")
        ' Supplement code Parkering is the first code, and the tests that pick index 0 in a code
        ' box rely on it.
        NyRad("Tilläggskoder", "Kod-ID", "Namn", "Parkering", "Konto", "3011")
        Dim sökare As Long = NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Sven Sökande", "Personnummer", "19800101-0000")
        ' The queue applicant wants category 1 and type 3, the same as both seeded objects. The
        ' Kön tests read it as the first entry in the applicant list.
        NyRad("Sökande", "", "Sökande-ID", 1, "Hyresgäst-ID", sökare, "Inlagd", "2021-01-01", "Tom", "____-__-__", "Kategori-ID", 1, "Typer", "3")
        ' The setting is written to the VB settings store before start, so the program reads it on
        ' start.
        SaveSetting("Dalrorio", "Avtal", "Visa", "False")
        ' The program starts last, so its loaders read every row added above into the shared
        ' DalrorioMDI collections that the tests then inspect.
        mdi = StartHelper.StartaPå(sökväg)
    End Sub

    ''' <summary>StartHelper's row, but text columns get "0": the loaders read some of them as numbers or flags.</summary>
    Friend Shared Function NyRad(ByVal tabell As String, ByVal idfält As String, ByVal ParamArray värden() As Object) As Long
        ' The value list alternates column name and value after the table and ID column. The
        ' returned Long is the new row's ID, which callers chain into child rows.
        Return StartHelper.NyRadMed("0", tabell, idfält, värden)
    End Function

    ''' <summary>
    ''' The wizard opened by the MDI's menu item (modal, as the program opens it); steg runs on it
    ''' while it is shown, then it is closed. A failure in steg is thrown here.
    ''' </summary>
    Private Sub IMeny(ByVal meny As String, ByVal steg As Action(Of Skapa))
        ' This forwards to the shared overload with this test's started MDI, so the helpers of
        ' other test classes can reuse the same path.
        IMeny(mdi, meny, steg)
    End Sub

    Friend Shared Sub IMeny(ByVal mdi As DalrorioMDI, ByVal meny As String, ByVal steg As Action(Of Skapa))
        ' The menu click is what opens Skapa. IDialog waits for that form and runs steg on it, so
        ' steg never sees a form the program did not open itself.
        IDialog(Of Skapa)(Sub() CType(StartHelper.Medlem(mdi, meny), MenuItem).PerformClick(), steg)
    End Sub

    ''' <summary>Skapa > Avtal on the object named objekt for a new tenant (namn, persnr) with the steps' defaults, saved;
    ''' how many of the answers ("Avtal sparat": No) were left unasked.</summary>
    Friend Shared Function SkapaAvtal(ByVal mdi As DalrorioMDI, ByVal objekt As String, ByVal namn As String, ByVal persnr As String) As Integer
        ' Kvar is read inside the lambda while the answers still exist, and carried out through
        ' this local, because the wizard has closed by the time IMeny returns.
        Dim kvar As Integer
        IMeny(mdi, "Skapa_Avtal", Sub(f As Skapa)
            ' The first Nästa leaves the start panel. The object is then picked by its list text,
            ' and First throws if no row carries that exact name.
            Klick(f, "Button_Nästa")
            K(Of ListView)(f, "ListView2").Items.Cast(Of ListViewItem).First(Function(i) i.Text = objekt).Selected = True
            Klick(f, "Button_Nästa")
            ' Button8 opens the new-tenant panel. Button7 saves the tenant and returns to the
            ' contract panel, as the full contract test checks step by step.
            Klick(f, "Button8")
            K(Of Control)(f, "HG_Namn").Text = namn
            K(Of Control)(f, "HG_Persnr").Text = persnr
            Klick(f, "Button7")
            ' These three Nästa clicks accept each step's defaults (rent, supplements, deposit)
            ' and land on Panel_Avt5, which the next line asserts before saving.
            Klick(f, "Button_Nästa")
            Klick(f, "Button_Nästa")
            Klick(f, "Button_Nästa")
            Assert.True(M(Of Control)(f, "Panel_Avt5").Visible)
            ' Saving on Panel_Avt5 asks about the saved contract, and No declines it. Kvar is 0
            ' when that message came up, and 1 if it never did.
            Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Avtal sparat", "No"))
                Klick(f, "Button_Nästa")
                kvar = svar.Kvar
            End Using
        End Sub)
        Return kvar
    End Function

    <Fact>
    Public Sub Skapa_gör_ägare_fastighet_med_adress_och_hyresobjekt()
        IMeny("Skapa_Ägare", Sub(f As Skapa)
            M(Of Control)(f, "Owner_Namn").Text = "Nya Ägaren AB"
            ' After the owner's name, Button6 and then Nästa must bring up the property panel. The
            ' assert fails here if the owner step refused to move on.
            Klick(f, "Button6")
            Klick(f, "Button_Nästa")
            Assert.True(M(Of Control)(f, "Panel_Fast").Visible)
            K(Of Control)(f, "MaxBox1").Text = "Åkern 3"
            K(Of Control)(f, "MaxBox2").Text = "Åkern"
            K(Of Control)(f, "MaxBox4").Text = "222-2222"
            ' The address dialog that Button2 opens is filled and confirmed with its Button1. The
            ' Using ends once the click returns, so a second dialog would find no answer.
            Using svar As New StartDialogsvar(Dialog(Of cl_skapa.FA_Adress)(Sub(d)
                                                                           K(Of Control)(d, "Adress").Text = "Åkervägen 5"
                                                                           K(Of Control)(d, "Postnr").Text = "222 33"
                                                                           K(Of Control)(d, "Ort").Text = "Byn"
                                                                       End Sub, "Button1"))
                Klick(f, "Button2")
            End Using
            ' Button3 and Nästa take the property on to the object panel, whose fields are filled
            ' in the next lines.
            Klick(f, "Button3")
            Klick(f, "Button_Nästa")
            Assert.True(M(Of Control)(f, "Panel_HO").Visible)
            M(Of Control)(f, "TextBox1").Text = "Lgh 3001"
            M(Of Control)(f, "TextBox5").Text = "72000"
            ' Index 0 in both boxes picks the first type and category the program loaded, whatever
            ' they are named.
            M(Of ComboBox)(f, "Combo_Typ").SelectedIndex = 0
            M(Of ComboBox)(f, "Combo_Kategori").SelectedIndex = 0
            ' Button4 saves the object and then shows a message, which is answered Cancel.
            Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Hyresobjekt sparat", "Cancel"))
                Klick(f, "Button4")
            End Using
        End Sub)
        ' Joining on the owner's name proves the property was stored under the new owner and not
        ' under the seeded one.
        Dim fid As Object = Värde("SELECT Fastigheter.[Fastighets-ID] FROM Fastigheter INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID] WHERE Fastighetsägare.Namn = 'Nya Ägaren AB' AND Fastighetsnamn = 'Åkern'")
        Assert.NotNull(fid)
        Assert.Equal("Åkervägen 5", CStr(Värde("SELECT Gata FROM FastighetsAdresser WHERE [Fastighets-ID] = " & fid)))
        ' The new object must sit on the property created in the same wizard run, not on Kvarnen.
        Assert.Equal(CLng(fid), CLng(Värde("SELECT [Fastighets-ID] FROM Hyresobjekt WHERE Namn = 'Lgh 3001'")))
        ' The count is 3, the two seeded objects plus Lgh 3001, so the wizard also refreshed the
        ' cached object collection and not only the table.
        Assert.Equal(3, DalrorioMDI.Database_hocoll.Count)
        Assert.Contains("Lgh 3001", Rader(MinaObjekt()))
    End Sub

    <Fact>
    Public Sub Skapa_nekar_gå_vidare_när_objektets_namn_saknas()
        IMeny("Skapa_Hyresobjekt", Sub(f As Skapa)
            ' An empty name is the only missing field here: rent, type and category are all set,
            ' so the refusal comes from the name.
            M(Of Control)(f, "TextBox1").Text = ""
            M(Of Control)(f, "TextBox5").Text = "50000"
            M(Of ComboBox)(f, "Combo_Typ").SelectedIndex = 0
            M(Of ComboBox)(f, "Combo_Kategori").SelectedIndex = 0
            ' Saving with no name must keep the object panel up and keep Nästa disabled.
            Klick(f, "Button4")
            Assert.True(M(Of Control)(f, "Panel_HO").Visible)
            Assert.False(M(Of Control)(f, "Button_Nästa").Enabled)
        End Sub)
        ' There are still only the two seeded objects, so the refused save wrote nothing.
        Assert.Equal(2L, CLng(Värde("SELECT COUNT(*) FROM Hyresobjekt")))
    End Sub

    <Fact>
    Public Sub Skapa_gör_hyresgäst_och_avtal_med_rad_tillägg_och_deposition()
        IMeny("Skapa_Avtal", Sub(f As Skapa)
            Klick(f, "Button_Nästa")
            Dim objekt As ListView = K(Of ListView)(f, "ListView2")
            Dim lgh As ListViewItem = objekt.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Lgh 1002")
            lgh.Selected = True
            Klick(f, "Button_Nästa")
            Assert.True(M(Of Control)(f, "Panel_Avt2").Visible)
            ' Button8 switches to the tenant panel. Button7 is disabled while the personal number
            ' is empty and only enables once it is filled, as the asserts on either side of the
            ' Persnr line check.
            Klick(f, "Button8")
            Assert.True(M(Of Control)(f, "Panel_HG").Visible)
            K(Of Control)(f, "HG_Namn").Text = "Olle Ny"
            Assert.False(K(Of Control)(f, "Button7").Enabled)
            K(Of Control)(f, "HG_Persnr").Text = "19900101-1234"
            Klick(f, "Button7")
            Assert.True(M(Of Control)(f, "Panel_Avt2").Visible)
            Klick(f, "Button_Nästa")
            Assert.True(M(Of Control)(f, "Panel_Avt3").Visible)
            ' The rent step is prefilled from the chosen object's Hyra, which is 80 000 for Lgh
            ' 1002 in the seed.
            Assert.Equal("80000", M(Of Control)(f, "Avt_Hyra").Text)
            Klick(f, "Button_Nästa")
            Assert.True(M(Of Control)(f, "Panel_Avt4").Visible)
            ' AddAvtTill opens the supplement dialog. Index 0 is the seeded Parkering code, with
            ' 250 kr, and the amount is expected back in Tillägg.
            Using svar As New StartDialogsvar(Dialog(Of cl_skapa.AddTillägg)(Sub(d)
                                                                            K(Of ComboBox)(d, "Kod").SelectedIndex = 0
                                                                            K(Of Control)(d, "Belopp").Text = "250"
                                                                        End Sub, "Button1"))
                Klick(f, "AddAvtTill")
            End Using
            Klick(f, "Button_Nästa")
            Assert.True(M(Of Control)(f, "Panel_Avt5").Visible)
            ' Button.PerformClick raises Click only when the button can be selected, which needs
            ' it visible, so the hidden deposit button is shown first.
            K(Of Control)(f, "ButtonX2").Visible = True
            ' The deposit dialog gets 5 000 in its amount box. The Deposition check below reads
            ' that value back for the new contract.
            Using svar As New StartDialogsvar(Dialog(Of Avisering.frmBetaladeposition)(Sub(d) K(Of Control)(d, "MaxBox2").Text = "5000", "Button1"))
                Klick(f, "ButtonX2")
            End Using
            Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Avtal sparat", "No"))
                Klick(f, "Button_Nästa")
            End Using
        End Sub)
        Dim hgid As Object = Värde("SELECT [Hyresgäst-ID] FROM Hyresgäster WHERE Namn = 'Olle Ny'")
        Dim avtid As Object = Värde("SELECT Avtal.[Avtals-ID] FROM Avtal INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID] WHERE Hyresobjekt.Namn = 'Lgh 1002'")
        Assert.NotNull(hgid)
        Assert.NotNull(avtid)
        ' The new tenant must be the contract's Medboende, linking person and contract through the
        ' co-tenant table.
        Assert.Equal(CLng(hgid), CLng(Värde("SELECT [Hyresgäst-ID] FROM Medboende WHERE [Avtals-ID] = " & avtid)))
        ' The contract row holds the object's rent of 80 000 that the rent step showed.
        Assert.Equal(80000.0, CDbl(Värde("SELECT Belopp FROM Avtalsrader WHERE [Avtals-ID] = " & avtid)))
        Assert.Equal(250.0, CDbl(Värde("SELECT Belopp FROM Tillägg WHERE [Avtals-ID] = " & avtid)))
        Assert.Equal(5000.0, CDbl(Värde("SELECT Belopp FROM Deposition WHERE [Avtals-ID] = " & avtid)))
        Dim mo As frm_minaobjekt = MinaObjekt()
        ' The search text "OLLE" finds tenant "Olle Ny", so the filter ignores case, and it lists
        ' only the object of that tenant's contract.
        mo.VisaObjekt(Nothing, "OLLE")
        Assert.Equal(New List(Of String) From {"Lgh 1002"}, Rader(mo))
    End Sub

    ' Skapa > Avtal with half-yearly notices: the period carries 6 months, so the contract is
    ' noticed from its start date (Aviserafrom), as half-yearly and yearly contracts are.
    <Fact>
    Public Sub Skapa_avtal_med_halvårsavisering_aviseras_från_startdagen()
        IMeny("Skapa_Avtal", Sub(f As Skapa)
            Klick(f, "Button_Nästa")
            K(Of ListView)(f, "ListView2").Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Lgh 1002").Selected = True
            Klick(f, "Button_Nästa")
            Klick(f, "Button8")
            K(Of Control)(f, "HG_Namn").Text = "Olle Ny"
            K(Of Control)(f, "HG_Persnr").Text = "19900101-1234"
            Klick(f, "Button7")
            Klick(f, "Button_Nästa")
            Dim avi As ComboBox = M(Of ComboBox)(f, "Avt_Avisätt")
            ' Halvårsvis is picked by its displayed text instead of an index, so the test does not
            ' depend on the order of the notice choices.
            avi.SelectedItem = avi.Items.Cast(Of Object).First(Function(a) a.ToString = "Halvårsvis")
            Klick(f, "Button_Nästa")
            Klick(f, "Button_Nästa")
            Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Avtal sparat", "No"))
                Klick(f, "Button_Nästa")
            End Using
        End Sub)
        ' Exactly one half-yearly contract must have Aviserafrom equal to Fromdatum. The seeded
        ' A-1 is monthly, so it cannot be the one that matches.
        Assert.Equal(1L, CLng(Värde("SELECT COUNT(*) FROM Avtal WHERE Avisätt = 'Halvårsvis' AND Aviserafrom = Fromdatum")))
    End Sub

    <Fact>
    Public Sub Skapa_avtal_får_procentuppräkning_från_procentdialogen()
        ' The index setting is switched on in the shared program settings before the wizard opens.
        DalrorioMDI.progsetting.harindex = True
        IMeny("Skapa_Avtal", Sub(f As Skapa)
            Klick(f, "Button_Nästa")
            K(Of ListView)(f, "ListView2").Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Lgh 1002").Selected = True
            Klick(f, "Button_Nästa")
            Klick(f, "Button8")
            K(Of Control)(f, "HG_Namn").Text = "Pia Procent"
            K(Of Control)(f, "HG_Persnr").Text = "19910101-1234"
            Klick(f, "Button7")
            Klick(f, "Button_Nästa")
            Assert.True(M(Of Control)(f, "Panel_Avt3").Visible)
            ' The third entry of ComboBox8 is chosen before Button10, which must then open the
            ' percentage dialog. The assert on Kvar proves that dialog was shown.
            M(Of ComboBox)(f, "ComboBox8").SelectedIndex = 2
            ' Only the percentage box, TextBox2, gets a value (3). The base date is left as the
            ' dialog sets it.
            Using svar As New StartDialogsvar(Dialog(Of cyvovel.frmAngeprocent)(Sub(d) K(Of Control)(d, "TextBox2").Text = "3", "Button1"))
                Klick(f, "Button10")
                Assert.Equal(0, svar.Kvar)
            End Using
            ' The dialog's result is kept on Button10's Tag as a procuppräkning. Reading it back
            ' shows 3 % with the current year as the base when no base was typed.
            Dim pu As cl_skapa.procuppräkning = CType(M(Of Button)(f, "Button10").Tag, cl_skapa.procuppräkning)
            Assert.Equal(3.0, pu.procent)
            Assert.Equal(CStr(Today.Year), pu.basdatum)
        End Sub)
    End Sub

    <Fact>
    Public Sub Kön_erbjuder_sökande_ett_ledigt_objekt()
        ' The offer letter needs a Mallar folder holding the template and a Dokument folder to
        ' write into, both under the test's folder.
        Directory.CreateDirectory(Path.Combine(mapp, "Mallar"))
        Directory.CreateDirectory(Path.Combine(mapp, "Dokument"))
        File.WriteAllText(Path.Combine(mapp, "Mallar", "Erbjudande.txt"), "Vi erbjuder Er ett ledigt objekt.")
        IMeny("Visa_KÖ", Sub(f As Skapa)
            Dim sök As ListView = K(Of ListView)(f, "sökande")
            Assert.Equal("Sven Sökande", sök.Items(0).Text)
            sök.Items(0).Selected = True
            Klick(f, "Button_Nästa")
            Dim resultat As ListView = K(Of ListView)(f, "ListView7")
            Dim namn As List(Of String) = resultat.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToList
            Assert.Contains("Lgh 1002", namn)
            ' Lgh 1001 has the open contract A-1 and Lgh 1002 has none. Both match the applicant's
            ' category and type, so the offer list must hold only the vacant one.
            Assert.DoesNotContain("Lgh 1001", namn)
            resultat.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Lgh 1002").Selected = True
            Klick(f, "Button_Nästa")
            Assert.True(M(Of Control)(f, "Panel_KÖ3").Visible)
            Assert.StartsWith("Lgh 1002", K(Of Label)(f, "Label121").Text)
            ' The offer as a letter from the template, then back to the offer and on to a contract.
            Klick(f, "Button17")
            ' The first template in the letter list is ticked, and No answers the create-letter
            ' question. The Erbjudande_ file counted next must still have been written.
            K(Of ListView)(f, "ListView18").Items(0).Checked = True
            Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Skapa brev", "No"))
                Klick(f, "Button_Nästa")
            End Using
            ' Exactly one file named with the template's name and a suffix must appear in
            ' Dokument.
            Assert.Single(Directory.GetFiles(Path.Combine(mapp, "Dokument"), "Erbjudande_*"))
            Klick(f, "Button_Tillbaka")
            Assert.True(M(Of Control)(f, "Panel_KÖ3").Visible)
            ' Button21 moves from the offer to a new contract, with the offered object already
            ' selected and the applicant first in the tenant list one step on.
            Klick(f, "Button21")
            Assert.Equal("Lgh 1002", K(Of ListView)(f, "ListView2").SelectedItems(0).Text)
            Klick(f, "Button_Nästa")
            Assert.Equal("Sven Sökande", K(Of ListView)(f, "ListView3").Items(0).Text)
        End Sub)
    End Sub

    <Fact>
    Public Sub Kön_tar_emot_en_ny_sökande_med_önskemål()
        IMeny("Visa_KÖ", Sub(f As Skapa)
            ' Button18 starts a new applicant on the same tenant panel that the contract wizard
            ' uses.
            Klick(f, "Button18")
            Assert.True(M(Of Control)(f, "Panel_HG").Visible)
            K(Of Control)(f, "HG_Namn").Text = "Nora Ny"
            K(Of Control)(f, "HG_Persnr").Text = "19950101-0000"
            ' Saving the applicant with Button7 opens the wish dialog: first entry in ComboBox1, a
            ' maximum rent of 9 000 and a size of 40. The 9 000 is checked in Sökande at the end.
            Using svar As New StartDialogsvar(Dialog(Of cl_skapa.frmönskemål)(Sub(d)
                                                                             K(Of ComboBox)(d, "ComboBox1").SelectedIndex = 0
                                                                             K(Of Control)(d, "MaxBox1").Text = "9000"
                                                                             K(Of Control)(d, "MaxBox2").Text = "40"
                                                                         End Sub, "Button1"))
                Klick(f, "Button7")
            End Using
            ' After the wishes the queue panel shows, with one wish listed for the new applicant,
            ' who now appears in the applicant list.
            Assert.True(M(Of Control)(f, "Panel_KÖ1").Visible)
            Assert.Equal(1, K(Of ListView)(f, "ListView6").Items.Count)
            Assert.Contains("Nora Ny", K(Of ListView)(f, "sökande").Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        End Sub)
        Assert.Equal(9000L, CLng(Värde("SELECT Maxhyra FROM Sökande INNER JOIN Hyresgäster ON Sökande.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID] WHERE Namn = 'Nora Ny'")))
    End Sub

    <Fact>
    Public Sub Kön_ändrar_den_valda_sökandens_önskemål()
        IMeny("Visa_KÖ", Sub(f As Skapa)
            ' Button25 opens the wishes of the applicant selected first, the seeded Sven. The
            ' change must be made on one of them.
            K(Of ListView)(f, "sökande").Items(0).Selected = True
            Klick(f, "Button25")
            Assert.True(M(Of Control)(f, "Panel_KÖ1").Visible)
            K(Of ListView)(f, "ListView6").Items(0).Selected = True
            Using svar As New StartDialogsvar(Dialog(Of cl_skapa.frmönskemål)(Sub(d) K(Of Control)(d, "MaxBox1").Text = "7777", "Button1"))
                ' The change is started from Panel_KÖ_Ändraönskemål, whose dialog gets 7 777 as
                ' the new maximum rent. Kvar being 0 proves the dialog came up.
                Klick(f, "Panel_KÖ_Ändraönskemål")
                Assert.Equal(0, svar.Kvar)
            End Using
        End Sub)
        Assert.Equal(7777L, CLng(Värde("SELECT Maxhyra FROM Sökande INNER JOIN Hyresgäster ON Sökande.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID] WHERE Namn = 'Sven Sökande'")))
    End Sub

    Private Function MinaObjekt() As frm_minaobjekt
        ' The start opened Mina objekt with the objects of that moment: closed and opened again, as a user would.
        If DalrorioMDI.frmMinaObjekt IsNot Nothing AndAlso Not DalrorioMDI.frmMinaObjekt.IsDisposed Then DalrorioMDI.frmMinaObjekt.Close()
        CType(StartHelper.Medlem(mdi, "Menu_Visa_MO"), MenuItem).PerformClick()
        ' DoEvents lets the menu click's form finish opening before its reference is taken from
        ' the MDI.
        Application.DoEvents()
        Return DalrorioMDI.frmMinaObjekt
    End Function

    <Fact>
    Public Sub Mina_objekt_listar_filtrerar_och_visar_det_valda_objektet()
        Dim mo As frm_minaobjekt = MinaObjekt()
        ' With no filter both seeded objects are listed, in name order.
        Assert.Equal(New List(Of String) From {"Lgh 1001", "Lgh 1002"}, Rader(mo))
        ' Visaouthyrda leaves only the vacant Lgh 1002, and it is unchecked again so the next
        ' filter is tested alone.
        M(Of DevComponents.DotNetBar.CheckBoxItem)(mo, "Visaouthyrda").Checked = True
        Assert.Equal(New List(Of String) From {"Lgh 1002"}, Rader(mo))
        M(Of DevComponents.DotNetBar.CheckBoxItem)(mo, "Visaouthyrda").Checked = False
        ' Visainaktuella lists nothing, because both seeded objects have an open Tom.
        M(Of DevComponents.DotNetBar.CheckBoxItem)(mo, "Visainaktuella").Checked = True
        Assert.Empty(Rader(mo))
        M(Of DevComponents.DotNetBar.CheckBoxItem)(mo, "Visainaktuella").Checked = False
        ' "EVA" matches tenant Eva Hyresgäst regardless of case, leaving the object of her
        ' contract A-1.
        mo.VisaObjekt(Nothing, "EVA")
        Assert.Equal(New List(Of String) From {"Lgh 1001"}, Rader(mo))
        mo.VisaObjekt(DalrorioMDI.Database_hocoll.Cast(Of cl_skapa.hyresobjekt).First(Function(h) h.Namn = "Lgh 1001"))
        ' The info list holds owner, then property as "number, name", then object, each value in
        ' column 1.
        Assert.Equal("Bostads AB Test", M(Of ListView)(mo, "ListView7").Items(0).SubItems(1).Text)
        Assert.Equal("Kvarnen 1, Kvarnen", M(Of ListView)(mo, "ListView7").Items(1).SubItems(1).Text)
        Assert.Equal("Lgh 1001", M(Of ListView)(mo, "ListView7").Items(2).SubItems(1).Text)
        Assert.Contains("Eva Hyresgäst", M(Of ListView)(mo, "ListView4").Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        ' Showing the let object also selects its contract, giving a positive CurrentAVTID.
        Assert.True(mo.CurrentAVTID > 0)
    End Sub

    <Fact>
    Public Sub Mina_objekt_sparar_en_ändring_av_objektet()
        Dim mo As frm_minaobjekt = MinaObjekt()
        mo.VisaObjekt(DalrorioMDI.Database_hocoll.Cast(Of cl_skapa.hyresobjekt).First(Function(h) h.Namn = "Lgh 1002"))
        M(Of TabControl)(mo, "TabControl1").SelectedTab = M(Of TabPage)(mo, "HOInfo")
        Application.DoEvents()
        ' Row 2 of ListView7 is the object row, so Button10 opens the object's info dialog and not
        ' the owner's or the property's.
        M(Of ListView)(mo, "ListView7").Items(2).Selected = True
        ' MaxBox3 in HOinfo carries the size, and 55 must reach Hyresobjekt.Storlek for Lgh 1002.
        Using svar As New StartDialogsvar(Dialog(Of cl_skapa.HOinfo)(Sub(d) K(Of Control)(d, "MaxBox3").Text = "55", "Button1"))
            M(Of Button)(mo, "Button10").PerformClick()
        End Using
        Assert.Equal(55.0, CDbl(Värde("SELECT Storlek FROM Hyresobjekt WHERE Namn = 'Lgh 1002'")))
    End Sub

    ''' <summary>
    ''' The Ralvidex company, whose operating cost (code 7, 12 000 kr) and shared area (code 6) are shared by area among
    ''' the contracts carrying them: A-3, on a new Lgh 1003 and billed 30 days ahead, carries the operating cost (1 000 kr).
    ''' A-3's id.
    ''' </summary>
    Private Function MedHyresomkostnad() As Long
        ' Lgh 1003 is put on the same property and address as Lgh 1001, so both belong to one
        ' property.
        Dim fa As Long = CLng(Värde("SELECT [Fastighets-ID] FROM Hyresobjekt WHERE Namn = 'Lgh 1001'"))
        Dim adr As Long = CLng(Värde("SELECT [Adress-ID] FROM Hyresobjekt WHERE Namn = 'Lgh 1001'"))
        ' Lgh 1003 is 50 m² at 80 000 kr. In the tests that shrink it to 40 in the call, this
        ' gives 2 000 kr per m², and 50 m² makes A-3's rent 100 000.
        Dim ho As Long = NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1003", "Lghnr", "1103", "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Hyra", 80000, "Storlek", 50, "From", "1900-01-01", "Tom", "____-__-__")
        Dim hg As Long = NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Olle Granne", "Personnummer", "19750101-0000")
        Dim avt As Long = NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho, "Hyresgäst-ID", hg, "Avtalsnr", "A-3", "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2020-01-01", "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1)
        NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt, "Belopp", 80000, "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__")
        ' A-3 has one notice from today to today plus 30 days, not backed, so its first unbilled
        ' day is today plus 31. That is the start the tests expect for A-3's new rows.
        NyRad("Avier", "Avi-ID", "Avtals-ID", avt, "Avinummer", "301", "From", Today.ToShortDateString, "Tom", Today.AddDays(30).ToShortDateString, "Backad", 0)
        ' Codes 6 and 7 are given explicit IDs, since the tests look them up with
        ' GetObjektFromID(6) and GetObjektFromID(7).
        NyRad("Tilläggskoder", "Kod-ID", "Kod-ID", 6, "Namn", "Gemensam yta", "Konto", "3016")
        NyRad("Tilläggskoder", "Kod-ID", "Kod-ID", 7, "Namn", "Hyresomkostnad", "Konto", "3012")
        ' An operating cost of 12 000 kr applies from 2020 with no end, and it is the total the
        ' area shares are taken from.
        NyRad("Hyresomkostnader", "Hyresomkostnad-ID", "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__", "Belopp", 12000)
        ' A-3 carries code 7 at 1 000 kr as one open row, which is the state the no-spread tests
        ' expect to find unchanged.
        NyRad("Tillägg", "Tilläggs-ID", "Avtals-ID", avt, "Kod-ID", 7, "Konto", "3012", "Text", "Hyresomkostnad", "Belopp", 1000, "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__", "Period", 12, "Ordningstal", 1)
        ' The codes and contracts are read again so the program's caches hold the rows added
        ' directly above.
        DalrorioMDI.Läskoder()
        DalrorioMDI.LäsAvtal()
        ' The company setting is changed in the shared program settings for every test that builds
        ' this fixture.
        DalrorioMDI.progsetting.company = "Ralvidex S:t Dalrevan Sjukhus/Säkerhetstjänsten"
        Return avt
    End Function

    ''' <summary>A charge of the code on the contract (1 000 kr since 2020), the contracts read again.</summary>
    Private Shared Sub NyttTillägg(ByVal avt As Long, ByVal kod As Integer)
        ' Ordningstal is set to the code, so two supplements of different codes on one contract do
        ' not share an order number.
        NyRad("Tillägg", "Tilläggs-ID", "Avtals-ID", avt, "Kod-ID", kod, "Konto", "3012", "Text", "Tillägg " & kod, "Belopp", 1000, "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__", "Period", 12, "Ordningstal", kod)
        ' The contracts are read again so the cached contract collection holds the new supplement
        ' before the size is changed.
        DalrorioMDI.LäsAvtal()
    End Sub

    ''' <summary>
    ''' This answer is kept in one shared field so the same date answer can be queued more than
    ''' once, as the shared-area test does twice.
    ''' </summary>
    Private Shared ReadOnly Idag As Func(Of Form, Boolean) = Dialog(Of cl_skapa.Kalender)(Sub(d) d.Tag = Nothing, "Button1")

    ''' <summary>The object given the size 66 in Mina objekt, the date asked for answered with today, then the answers svar.</summary>
    Private Sub NyStorlek(ByVal objekt As String, ByVal ParamArray svar() As Func(Of Form, Boolean))
        ' The object is shown in a freshly reopened Mina objekt, on its info tab, with row 2 (the
        ' object) selected, as in the plain size-change test.
        Dim mo As frm_minaobjekt = MinaObjekt()
        mo.VisaObjekt(DalrorioMDI.Database_hocoll.Cast(Of cl_skapa.hyresobjekt).First(Function(h) h.Namn = objekt))
        M(Of TabControl)(mo, "TabControl1").SelectedTab = M(Of TabPage)(mo, "HOInfo")
        Application.DoEvents()
        M(Of ListView)(mo, "ListView7").Items(2).Selected = True
        ' The queued answers are the size dialog with 66, then the date answer, then the caller's
        ' answers in the order given.
        Using s As New StartDialogsvar({Dialog(Of cl_skapa.HOinfo)(Sub(d) K(Of Control)(d, "MaxBox3").Text = "66", "Button1"), Idag}.Concat(svar).ToArray)
            M(Of Button)(mo, "Button10").PerformClick()
            ' Every queued answer must have been used. On failure the message lists the forms that
            ' were shown.
            Assert.True(s.Kvar = 0, String.Join("; ", s.Visade))
        End Using
        Assert.Equal(66.0, CDbl(Värde("SELECT Storlek FROM Hyresobjekt WHERE Namn = '" & objekt & "'")))
    End Sub

    ''' <summary>The newest row of the table for the contract (and condition): its start and amount.</summary>
    Private Shared Function Senaste(ByVal tabell As String, ByVal avt As Long, Optional ByVal villkor As String = "1") As String
        ' The default condition "1" makes the extra AND a no-op. ORDER BY Fromdatum DESC puts the
        ' newest row first, and that row's "Fromdatum|Belopp" is what is returned.
        Return CStr(Värde("SELECT Fromdatum || '|' || Belopp FROM " & tabell & " WHERE [Avtals-ID] = " & avt & " AND " & villkor & " ORDER BY Fromdatum DESC"))
    End Function

    ' A new size on Lgh 1001, whose contract doesn't carry the operating cost, or on the vacant Lgh 1002 spreads nothing:
    ' A-3's charge stays one open row.
    <Fact>
    Public Sub Mina_objekt_ny_storlek_utan_hyresomkostnad_lämnar_de_andras_tillägg()
        ' Neither A-1 nor the vacant Lgh 1002 carries code 7, so changing their sizes must leave
        ' A-3's single 1 000 kr row open and unsplit.
        Dim a3 As Long = MedHyresomkostnad()
        NyStorlek("Lgh 1001")
        NyStorlek("Lgh 1002")
        Assert.Equal("1000.0|____-__-__", CStr(Värde("SELECT group_concat(Belopp || '|' || Tomdatum) FROM Tillägg WHERE [Avtals-ID] = " & a3)))
    End Sub

    ' With A-1 (never billed) carrying the operating cost too, Lgh 1001's new size spreads it again from each contract's
    ' first unbilled day: A-3's share after its notice, A-1's share and rent from today.
    <Fact>
    Public Sub Mina_objekt_ny_storlek_fördelar_hyresomkostnaden_från_varje_avtals_första_oaviserade_dag()
        Dim a3 As Long = MedHyresomkostnad()
        Dim a1 As Long = CLng(Värde("SELECT [Avtals-ID] FROM Avtal WHERE Avtalsnr = 'A-1'"))
        ' Giving A-1 code 7 makes both contracts share the operating cost. With Lgh 1001 at 66 m²
        ' and Lgh 1003 at 50 m², the total area is 116.
        NyttTillägg(a1, 7)
        NyStorlek("Lgh 1001")
        Dim nu As String = Today.ToShortDateString
        ' The worked shares are: 12 000 × 50 / 116 = 5 172.4, giving 5 172 for A-3 from today plus
        ' 31; 12 000 × 66 / 116 = 6 827.6, giving 6 828 for A-1 from today; and A-1's rent is 66 ×
        ' 1 600 = 105 600 from today.
        Assert.Equal(New String() {Today.AddDays(31).ToShortDateString & "|5172.0", nu & "|6828.0", nu & "|105600.0"},
                     New String() {Senaste("Tillägg", a3), Senaste("Tillägg", a1), Senaste("Avtalsrader", a1)})
    End Sub

    ' With no operating cost but the shared area (12 000 kr) on A-1 (never billed) and A-3, Lgh 1001's 6 m² more
    ' (9 600 kr of rent) leaves 2 400 kr to spread, from each contract's first unbilled day; A-1's rent from today.
    <Fact>
    Public Sub Mina_objekt_ny_storlek_fördelar_gemensam_yta_från_varje_avtals_första_oaviserade_dag()
        Dim a3 As Long = MedHyresomkostnad()
        Dim a1 As Long = CLng(Värde("SELECT [Avtals-ID] FROM Avtal WHERE Avtalsnr = 'A-1'"))
        ' With the operating cost removed, only the shared area (code 6) is left to spread.
        DalrorioMDI.connobj.Execute("DELETE FROM Hyresomkostnader")
        NyRad("Gemensammaytor", "Gemensammaytor-ID", "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__", "Belopp", 12000)
        NyttTillägg(a3, 6)
        NyttTillägg(a1, 6)
        ' After the size and date answers, this path needs an error message answered OK, Yes to
        ' the question about the grown area, and a second date answer, in that order.
        NyStorlek("Lgh 1001", StartDialogsvar.Meddelande("Fel", "OK"), StartDialogsvar.Meddelande("Ytan ökade", "Yes"), Idag)
        Dim nu As String = Today.ToShortDateString
        ' The extra rent is 6 × 1 600 = 9 600, which leaves 12 000 − 9 600 = 2 400 to spread. The
        ' shares are 2 400 × 50 / 116 = 1 034.5, giving 1 034 (A-3), and 2 400 × 66 / 116 = 1
        ' 365.5, giving 1 366 (A-1).
        Assert.Equal(New String() {Today.AddDays(31).ToShortDateString & "|1034.0", nu & "|1366.0", nu & "|105600.0"},
                     New String() {Senaste("Tillägg", a3, "[Kod-ID] = 6"), Senaste("Tillägg", a1), Senaste("Avtalsrader", a1)})
    End Sub

    ' The shared-area spread on a new size that no screen calls (Ralvidex_GYvidnystorlek): No to its question changes
    ' no charge or rent row; on an object without a contract it asks nothing.
    <Fact>
    Public Sub Gemensam_yta_vid_ny_storlek_ändrar_inget_på_nej_eller_utan_avtal()
        Dim a3 As Long = MedHyresomkostnad()
        ' The method is called directly on a Class1 from the program, given the cached contracts
        ' first, so no screen is involved.
        Dim c As cl_skapa.Class1 = DalrorioMDI.Klass()
        c.avtcoll = DalrorioMDI.Database_avtalcoll
        Dim objekt As Func(Of String, cl_skapa.hyresobjekt) = Function(namn) DalrorioMDI.Database_hocoll.Cast(Of cl_skapa.hyresobjekt).First(Function(h) h.Namn = namn)
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Gemensam yta", "No"))
            ' The call on Lgh 1003 asks the question, and No makes it return False.
            Assert.False(c.Ralvidex_GYvidnystorlek(objekt("Lgh 1003"), 40, DalrorioMDI.Database_koder.GetObjektFromID(7)))
            ' Lgh 1002 has no contract, so this call returns False without any question. Visade
            ' holding only the one message proves that.
            Assert.False(c.Ralvidex_GYvidnystorlek(objekt("Lgh 1002"), 40, DalrorioMDI.Database_koder.GetObjektFromID(7)))
            Assert.Equal(New String() {"MessageBoxForm:Gemensam yta"}, svar.Visade)
        End Using
        ' After both calls, A-3 still has its single open 1 000 kr row and one rent row.
        Assert.Equal("1000.0|____-__-__", CStr(Värde("SELECT group_concat(Belopp || '|' || Tomdatum) FROM Tillägg WHERE [Avtals-ID] = " & a3)))
        Assert.Equal(1L, CLng(Värde("SELECT COUNT(*) FROM Avtalsrader WHERE [Avtals-ID] = " & a3)))
    End Sub

    ' Yes to it (reporting success) spreads the operating cost over Lgh 1003's 50 m² (40 before) and A-1's 60 from each
    ' contract's first unbilled day: A-3's share and rent after its notice, that of A-1, never billed, from today.
    <Fact>
    Public Sub Gemensam_yta_vid_ny_storlek_fördelar_från_varje_avtals_första_oaviserade_dag()
        Dim a3 As Long = MedHyresomkostnad()
        Dim a1 As Long = CLng(Värde("SELECT [Avtals-ID] FROM Avtal WHERE Avtalsnr = 'A-1'"))
        NyttTillägg(a1, 7)
        Dim c As cl_skapa.Class1 = DalrorioMDI.Klass()
        c.avtcoll = DalrorioMDI.Database_avtalcoll
        ' Yes to the question, then today for the date it asks. Kvar being 0 proves both were
        ' used.
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Gemensam yta", "Yes"), Idag)
            ' The old size 40 is passed while Lgh 1003 is stored as 50. The rent is scaled by
            ' that: 80 000 / 40 × 50 = 100 000.
            Assert.True(c.Ralvidex_GYvidnystorlek(DalrorioMDI.Database_hocoll.Cast(Of cl_skapa.hyresobjekt).First(Function(h) h.Namn = "Lgh 1003"), 40, DalrorioMDI.Database_koder.GetObjektFromID(7)))
            Assert.Equal(0, svar.Kvar)
        End Using
        Dim sen As String = Today.AddDays(31).ToShortDateString
        ' The shares over 50 + 60 = 110 m² are 12 000 × 50 / 110 = 5 454.5, giving 5 455 for A-3
        ' from today plus 31, and 12 000 × 60 / 110 = 6 545.5, giving 6 545 for A-1 from today.
        Assert.Equal(New String() {sen & "|5455.0", Today.ToShortDateString & "|6545.0", sen & "|100000.0"},
                     New String() {Senaste("Tillägg", a3), Senaste("Tillägg", a1), Senaste("Avtalsrader", a3)})
    End Sub

    ' A new contract carrying the shared area (Ralvidex_Gemensamytavidskapaavtal on saving it, here A-1): Yes takes its
    ' rent (96 000 kr) off the shared area (200 000 kr) and spreads the rest over A-3's 50 m² and A-1's 60.
    <Fact>
    Public Sub Gemensam_yta_vid_nytt_avtal_fördelas_på_avtalen_med_tillägget()
        Dim a3 As Long = MedHyresomkostnad()
        Dim a1 As Long = CLng(Värde("SELECT [Avtals-ID] FROM Avtal WHERE Avtalsnr = 'A-1'"))
        ' A shared area of 200 000 kr is used here, large enough that something is left after
        ' A-1's rent is taken off.
        NyRad("Gemensammaytor", "Gemensammaytor-ID", "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__", "Belopp", 200000)
        NyttTillägg(a3, 6)
        NyttTillägg(a1, 6)
        Dim c As cl_skapa.Class1 = DalrorioMDI.Klass()
        c.avtcoll = DalrorioMDI.Database_avtalcoll
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Avtals skapades", "Yes"))
            ' Yes is answered to the message about the created contract, and the call must report
            ' True.
            Assert.True(c.Ralvidex_Gemensamytavidskapaavtal(DalrorioMDI.Database_avtalcoll.GetObjektFromID(a1), DalrorioMDI.Database_koder.GetObjektFromID(6)))
        End Using
        ' The worked shares are 200 000 − 96 000 = 104 000, then 104 000 × 50 / 110 = 47 272.7,
        ' giving 47 273, and 104 000 × 60 / 110 = 56 727.3, giving 56 727.
        Assert.Equal("47273.0,56727.0", CStr(Värde("SELECT group_concat(Belopp) FROM Tillägg WHERE [Kod-ID] = 6")))
    End Sub

    ''' <summary>A register list opened as the Register menu opens it; test runs inside it while it is shown.</summary>
    Friend Shared Sub IRegister(ByVal rubrik As String, ByVal test As Action(Of minahyresgäster))
        Dim klar As Boolean = False
        ' The answer ignores every form but the register list by returning False. It runs the test
        ' body, closes the list and marks it handled.
        Using svar As New StartDialogsvar(Function(f As Form)
                                         If Not TypeOf f Is minahyresgäster Then Return False
                                         test(CType(f, minahyresgäster))
                                         f.Close()
                                         klar = True
                                         Return True
                                     End Function)
            ' VisaRegister opens the list as the Register menu does. The answer above handles that
            ' form while this call is still running.
            DalrorioMDI.VisaRegister(rubrik)
        End Using
        ' klar stays False if the register list never appeared, so a silent no-op fails here and
        ' not by passing.
        Assert.True(klar)
    End Sub

    ''' <summary>Register > Fastighetsägare, an owner double-clicked and renamed in its card: the list shows the new name.</summary>
    <Fact>
    Public Sub Registret_fastighetsägare_dubbelklick_visar_ändringen()
        IRegister("Fastighetsägare", Sub(f)
                                         Dim lista As ListView = K(Of ListView)(f, "ListView1")
                                         lista.Items(0).Selected = True
                                         Using svar As New StartDialogsvar(Dialog(Of cl_skapa.ÄGinfo)(Sub(d) K(Of Control)(d, "Owner_Namn").Text = "Bostads AB Ny", "Button1"))
                                             ' The private double-click handler is invoked through
                                             ' reflection with the list as sender, since no real
                                             ' mouse event reaches the list.
                                             f.GetType.GetMethod("ListView1_DoubleClick1", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, New Object() {lista, EventArgs.Empty})
                                         End Using
                                         ' The list must show the new name straight after the card
                                         ' closes, not only after reopening.
                                         Assert.Equal("Bostads AB Ny", lista.Items(0).Text)
                                     End Sub)
    End Sub

    <Fact>
    Public Sub Registret_typer_visar_lägger_till_ändrar_och_tar_bort()
        IRegister("Typer", Sub(f)
                               Dim lista As ListView = K(Of ListView)(f, "ListView1")
                               ' The list starts with one row per cached type.
                               Assert.Equal(DalrorioMDI.Database_typer.Count, lista.Items.Count)
                               ' Dialog(Of Form) accepts whatever form comes up, and fills its
                               ' MaxBox1 before Button1 confirms it.
                               Using svar As New StartDialogsvar(Dialog(Of Form)(Sub(d) K(Of Control)(d, "MaxBox1").Text = "Förråd XL", "Button1"))
                                   Klick(f, "Button2")
                               End Using
                               Dim ny As ListViewItem = lista.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Förråd XL")
                               ny.Selected = True
                               Using svar As New StartDialogsvar(Dialog(Of Form)(Sub(d) K(Of Control)(d, "MaxBox1").Text = "Förråd XXL", "Button1"))
                                   Klick(f, "Button3")
                               End Using
                               ' LIKE 'Förråd XX%' finds the renamed row, and its name must now be
                               ' the new one.
                               Assert.Equal("Förråd XXL", CStr(Värde("SELECT Typnamn FROM HyresobjektTyper WHERE Typnamn LIKE 'Förråd XX%'")))
                               lista.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Förråd XXL").Selected = True
                               Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Ta bort", "Yes"))
                                   Klick(f, "Button4")
                               End Using
                               Assert.Null(Värde("SELECT Typnamn FROM HyresobjektTyper WHERE Typnamn = 'Förråd XXL'"))
                           End Sub)
    End Sub

    ''' <summary>Kom ihåg's node for unlinked equipment opens the linking steps; Panel_tf1's two buttons choose the way.</summary>
    <Fact>
    Public Sub Koppla_utrustning_väljer_alla_objekt_till_ett_rum_eller_ett_objekt_i_taget()
        ' Equipment handling is switched on before the equipment rows are added and read.
        DalrorioMDI.progsetting.hartf = True
        Dim utr As Long = NyRad("Utrustning", "Utrustning-ID", "Namn", "Diskmaskin")
        ' The equipment is linked to Lgh 1001 with Rum-ID 0. The test then expects it under Kom
        ' ihåg's node for unlinked equipment.
        NyRad("Hyresobjektsutrustning", "", "Hyresobjekt-ID", Värde("SELECT [HyresObjekt-ID] FROM Hyresobjekt WHERE Namn = 'Lgh 1001'"), "Utrustning-ID", utr, "Rum-ID", 0)
        DalrorioMDI.Läsutrustning()
        Dim glömej As frmGlömej
        Using svar As New StartDialogsvar()
            CType(StartHelper.Medlem(mdi, "But_Komihåg"), ToolStripButton).PerformClick()
            ' Kom ihåg is not handled through the answers, so it is taken from the open forms
            ' after the button click.
            glömej = Application.OpenForms.OfType(Of frmGlömej)().First()
        End Using
        Dim träd As TreeView = CType(StartHelper.Medlem(glömej, "TreeView1"), TreeView)
        ' The node is found by its text prefix and selected before the double-click, so the
        ' handler acts on it.
        träd.SelectedNode = träd.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text.StartsWith("Det finns OKOPPLAD"))
        Dim alla As String() = Nothing, ett As String() = Nothing
        Using svar As New StartDialogsvar(Function(f As Form)
                                              ' Only a visible Skapa is handled. The steps go
                                              ' Nästa, then Button36 for all objects to one room,
                                              ' then back, then Button37 for one object at a time.
                                              If Not TypeOf f Is Skapa OrElse Not f.Visible Then Return False
                                              Klick(f, "Button_Nästa")
                                              Klick(f, "Button36")
                                              alla = K(Of ListView)(f, "ListView14").Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray
                                              Klick(f, "Button_Tillbaka")
                                              Klick(f, "Button37")
                                              ett = K(Of ListView)(f, "ListView17").Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray
                                              f.Close()
                                              Return True
                                          End Function)
            ' The tree's private double-click handler is invoked directly, and it opens the
            ' linking steps that the answer above works through.
            glömej.GetType.GetMethod("TreeView1_DoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(glömej, New Object() {träd, EventArgs.Empty})
        End Using
        ' Kom ihåg is closed by the test itself, since nothing above closes it.
        glömej.Close()
        Assert.Equal(New String() {"Diskmaskin"}, alla)
        Assert.Equal(New String() {"Lgh 1001"}, ett)
    End Sub

    <Fact>
    Public Sub Lägenhetsregistret_från_verktygsmenyn_listar_objektens_lägenhetsnummer()
        Dim rader As String() = Nothing
        Using svar As New StartDialogsvar(Function(f As Form)
                                              If Not TypeOf f Is minahyresgäster Then Return False
                                              ' Each row is read as its text, column 1 and column
                                              ' 3, which the expected values show are flat number,
                                              ' object name and property name.
                                              rader = K(Of ListView)(f, "ListView1").Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text & " " & i.SubItems(3).Text).ToArray
                                              f.Close()
                                              Return True
                                          End Function)
            CType(StartHelper.Medlem(mdi, "Menu_Lghregister"), MenuItem).PerformClick()
        End Using
        ' The rows are sorted before comparing, so the test does not depend on the list's own
        ' order.
        Assert.Equal(New String() {"1101 Lgh 1001 Kvarnen", "1102 Lgh 1002 Kvarnen"}, rader.OrderBy(Function(r) r).ToArray)
    End Sub

    <Fact>
    Public Sub Registret_kpi_visar_lägger_till_och_tar_bort_ett_år()
        IRegister("Konsumentprisindex", Sub(f)
                                            Dim lista As ListView = K(Of ListView)(f, "ListView1")
                                            ' The count before the add is kept, so the check holds
                                            ' whatever number of KPI years the new database starts
                                            ' with.
                                            Dim före As Integer = lista.Items.Count
                                            Using svar As New StartDialogsvar(Dialog(Of Form)(Sub(d)
                                                                                             ' A base year of 2031 is used, away from the years
                                                                                             ' already stored, so the new row can be picked by
                                                                                             ' its text and deleted.
                                                                                             K(Of Control)(d, "basår").Text = "2031"
                                                                                             K(Of Control)(d, "TextBox1").Text = "400"
                                                                                         End Sub, "Button1"))
                                                Klick(f, "Button2")
                                            End Using
                                            Assert.Equal(före + 1, lista.Items.Count)
                                            lista.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "2031").Selected = True
                                            Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Ta bort", "Yes"))
                                                Klick(f, "Button4")
                                            End Using
                                            Assert.Null(Värde("SELECT År FROM KPI WHERE År = '2031'"))
                                        End Sub)
    End Sub

    <Fact>
    Public Sub Registret_kategorier_visar_lägger_till_ändrar_och_tar_bort()
        IRegister("Kategorier", Sub(f)
                                    Dim lista As ListView = K(Of ListView)(f, "ListView1")
                                    ' The list must start with one row per cached category.
                                    Assert.Equal(DalrorioMDI.Database_kategorier.Count, lista.Items.Count)
                                    Using svar As New StartDialogsvar(Dialog(Of cl_skapa.AddKategori)(Sub(d)
                                                                                                     K(Of Control)(d, "TextBoxX2").Text = "3012"
                                                                                                     K(Of Control)(d, "MaxBox1").Text = "Carport"
                                                                                                 End Sub, "Button1"))
                                        Klick(f, "Button2")
                                    End Using
                                    lista.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Carport").Selected = True
                                    Using svar As New StartDialogsvar(Dialog(Of cl_skapa.AddKategori)(Sub(d) K(Of Control)(d, "MaxBox1").Text = "Carportplats", "Button1"))
                                        Klick(f, "Button3")
                                    End Using
                                    ' The renamed category keeps account 3012, and the cached
                                    ' categories show the new name too.
                                    Assert.Equal("3012", CStr(Värde("SELECT Konto FROM Kategorier WHERE KategoriNamn = 'Carportplats'")))
                                    Assert.Contains(DalrorioMDI.Database_kategorier.Cast(Of cl_skapa.Kategori), Function(k) k.Namn = "Carportplats")
                                    lista.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Carportplats").Selected = True
                                    Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Ta bort", "Yes"))
                                        Klick(f, "Button4")
                                    End Using
                                    Assert.Null(Värde("SELECT KategoriNamn FROM Kategorier WHERE KategoriNamn = 'Carportplats'"))
                                End Sub)
    End Sub

    <Fact>
    Public Sub Registret_kontoplan_visar_lägger_till_ändrar_och_tar_bort()
        IRegister("Kontoplan", Sub(f)
                                   Dim lista As ListView = K(Of ListView)(f, "ListView1")
                                   Assert.Equal(DalrorioMDI.Database_kontoplan.Count, lista.Items.Count)
                                   Using svar As New StartDialogsvar(Dialog(Of cl_skapa.AddKonto)(Sub(d)
                                                                                                 K(Of Control)(d, "MaxBox2").Text = "3999"
                                                                                                 K(Of Control)(d, "MaxBox1").Text = "Övriga intäkter"
                                                                                             End Sub, "Button1"))
                                       Klick(f, "Button2")
                                   End Using
                                   lista.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "3999").Selected = True
                                   Using svar As New StartDialogsvar(Dialog(Of cl_skapa.AddKonto)(Sub(d) K(Of Control)(d, "MaxBox1").Text = "Diverse intäkter", "Button1"))
                                       Klick(f, "Button3")
                                   End Using
                                   Assert.Equal("Diverse intäkter", CStr(Värde("SELECT Text FROM Kontoplan WHERE Konto = '3999'")))
                                   lista.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "3999").Selected = True
                                   ' Deleting an account asks Ta bort, answered Yes, and then
                                   ' shows Klart, answered OK.
                                   Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Ta bort", "Yes"), StartDialogsvar.Meddelande("Klart", "OK"))
                                       Klick(f, "Button4")
                                   End Using
                                   Assert.Null(Värde("SELECT Text FROM Kontoplan WHERE Konto = '3999'"))
                               End Sub)
    End Sub

    ''' <summary>Kontoplan, account 3011 renumbered to 3019 with Ändra or a double-click, on the shared chart or on
    ''' an owner's (picked in the owner box), while the database refuses to write the supplement codes: the error is
    ''' shown, and the account, its categories and the cached categories keep 3011.</summary>
    <Theory>
    <InlineData(False, False)>
    <InlineData(True, False)>
    <InlineData(False, True)>
    <InlineData(True, True)>
    Public Sub Registret_kontoplan_nytt_kontonummer_som_inte_kan_skrivas_ändrar_inget(ByVal dubbelklick As Boolean, ByVal medÄgare As Boolean)
        ' The first cached owner is the one that the owner variant moves account 3011 and its
        ' categories and codes to.
        Dim ägare As cl_skapa.Fastägare = DalrorioMDI.Database_ägarecoll.Cast(Of cl_skapa.Fastägare).First()
        If medÄgare Then
            For Each tabell As String In {"Kontoplan", "Kategorier", "Tilläggskoder"}
                ' In the owner variant, the 3011 rows of all three tables are given to that owner.
                DalrorioMDI.connobj.Execute("UPDATE " & tabell & " SET [Fastighetsägare-ID] = " & ägare.ID & " WHERE Konto = '3011'")
            Next
            ägare.kontoplan = New cl_skapa.KontoColl().Läsomkontoplan(DalrorioMDI.connobj, ägare.ID)
            ägare.kategorier = DalrorioMDI.Database_kategorier
            ägare.tilläggskoder = DalrorioMDI.Database_koder
        End If
        ' This SQLite trigger aborts every update of Tilläggskoder with an error, so the step that
        ' rewrites the supplement codes fails while the others could succeed.
        DalrorioMDI.connobj.Execute("CREATE TRIGGER låst BEFORE UPDATE ON Tilläggskoder BEGIN SELECT RAISE(ABORT, 'Posten är låst'); END")
        IRegister("Kontoplan", Sub(f)
                                   ' In the owner variant, the owner is put into ComboBox1 and
                                   ' picked, so the list works on that owner's chart.
                                   If medÄgare Then K(Of ComboBox)(f, "ComboBox1").Items.Add(ägare) : K(Of ComboBox)(f, "ComboBox1").SelectedIndex = 0
                                   Dim lista As ListView = K(Of ListView)(f, "ListView1")
                                   lista.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "3011").Selected = True
                                   Using svar As New StartDialogsvar(Dialog(Of cl_skapa.AddKonto)(Sub(d) K(Of Control)(d, "MaxBox2").Text = "3019", "Button1"),
                                                                    StartDialogsvar.Meddelande("Ändra konto på kategori/tilläggskoder", "OK"), StartDialogsvar.Meddelande("Fel", "OK"))
                                       If dubbelklick Then
                                           ' The double-click variant goes through the private
                                           ' handler by reflection. The other variant goes through
                                           ' Ändra, which is Button3.
                                           f.GetType.GetMethod("ListView1_DoubleClick1", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, New Object() {lista, EventArgs.Empty})
                                       Else
                                           Klick(f, "Button3")
                                       End If
                                       ' All three answers must be used, showing that both paths
                                       ' reach the code update and its error.
                                       Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                                   End Using
                               End Sub)
        ' After the failed write, the account, its Bostad categories and the cached categories
        ' must all still hold 3011, with nothing left half changed.
        Assert.Equal("3011", CStr(Värde("SELECT Konto FROM Kontoplan WHERE Text = 'Hyresintäkter(bostäder)'")))
        Assert.Equal("3011", CStr(Värde("SELECT group_concat(DISTINCT Konto) FROM Kategorier WHERE KategoriNamn LIKE 'Bostad%'")))
        Assert.DoesNotContain(DalrorioMDI.Database_kategorier.Cast(Of cl_skapa.Kategori), Function(k) k.Konto = "3019")
    End Sub

    ''' <summary>Mina objekt on the let object Lgh 1001 (with its contract), at the tab named flik.</summary>
    Private Function MinaObjektPå(ByVal flik As String) As frm_minaobjekt
        Dim mo As frm_minaobjekt = MinaObjekt()
        ' Lgh 1001 is chosen because it carries contract A-1, which the Avtal tab needs.
        mo.VisaObjekt(DalrorioMDI.Database_hocoll.Cast(Of cl_skapa.hyresobjekt).First(Function(h) h.Namn = "Lgh 1001"))
        M(Of TabControl)(mo, "TabControl1").SelectedTab = M(Of TabPage)(mo, flik)
        ' DoEvents lets the tab change finish so the tab's controls are filled before the test
        ' reads them.
        Application.DoEvents()
        Return mo
    End Function

    <Fact>
    Public Sub Mina_objekt_tar_bort_ett_dokument_från_objektet()
        ' The document row is inserted with SQL that takes the object's ID from Hyresobjekt in the
        ' same statement.
        DalrorioMDI.connobj.Execute("INSERT INTO Dokument ([Hyresobjekt-ID], [Dokumenttyp-ID], filnamn, filpath, Beskrivning, SkapadNär) SELECT [HyresObjekt-ID], 1, 'hyresavi.pdf', '/tmp/hyresavi.pdf', 'Avi', '2024-01-01' FROM Hyresobjekt WHERE Namn = 'Lgh 1001'")
        Dim mo As frm_minaobjekt = MinaObjektPå("Dok")
        Dim lista As ListView = M(Of ListView)(mo, "ListView10")
        Assert.Equal("hyresavi.pdf", lista.Items(0).Text)
        lista.Items(0).Selected = True
        ' No must leave the row in place. The same selected row is then deleted with Yes.
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Ta bort dokument", "No"))
            M(Of Button)(mo, "Tabort_Dokument").PerformClick()
        End Using
        Assert.Equal(1L, CLng(Värde("SELECT COUNT(*) FROM Dokument")))
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Ta bort dokument", "Yes"))
            M(Of Button)(mo, "Tabort_Dokument").PerformClick()
        End Using
        Assert.Equal(0L, CLng(Värde("SELECT COUNT(*) FROM Dokument")))
        ' After the delete, the list is empty and Tabort_Dokument is disabled, since no document
        ' is left to select.
        Assert.Empty(lista.Items)
        Assert.False(M(Of Button)(mo, "Tabort_Dokument").Enabled)
    End Sub

    <Fact>
    Public Sub Mina_objekt_öppnar_förskott_och_deposition_för_avtalet()
        Dim mo As frm_minaobjekt = MinaObjektPå("Avtal")
        Dim fått As cl_skapa.avtal = Nothing
        ' Btn_forskott is made visible first, because Button.PerformClick raises Click only when
        ' the button can be selected.
        M(Of Button)(mo, "Btn_forskott").Visible = True
        Using svar As New StartDialogsvar(Function(f As Form)
                                         If Not TypeOf f Is frmForDep Then Return False
                                         ' The contract handed to the advance-and-deposit form is
                                         ' captured before closing it, and it must be the contract
                                         ' that Mina objekt has selected.
                                         fått = CType(f, frmForDep).myavtal
                                         f.Close()
                                         Return True
                                     End Function)
            M(Of Button)(mo, "Btn_forskott").PerformClick()
        End Using
        Assert.NotNull(fått)
        Assert.Equal(mo.CurrentAVTID, fått.ID)
    End Sub
    <Fact>
    Public Sub Aviseringsadressen_sparas_på_avtalets_rad()
        Dim mo As frm_minaobjekt = MinaObjektPå("Avtal")
        ' Button13 opens the notice-address dialog. The text is stored unchanged in A-1's
        ' Aviadress.
        Using svar As New StartDialogsvar(Dialog(Of cl_skapa.Angeaviadress)(Sub(d) K(Of Control)(d, "Adress").Text = "Box 12, 111 22 Staden", "Button1"))
            Klick(mo, "Button13")
            Assert.Equal(0, svar.Kvar)
        End Using
        Assert.Equal("Box 12, 111 22 Staden", CStr(Värde("SELECT Aviadress FROM Avtal WHERE Avtalsnr = 'A-1'")))
    End Sub
    <Fact>
    Public Sub Avtalet_tas_bort_från_avtalsinformationen()
        Dim mo As frm_minaobjekt = MinaObjektPå("Avtal")
        Using svar As New StartDialogsvar(Function(f As Form)
                                              ' Only a visible frmKontInfo is handled, and its
                                              ' Button4 removes the contract.
                                              If Not TypeOf f Is frmKontInfo OrElse Not f.Visible Then Return False
                                              M(Of Button)(f, "Button4").PerformClick()
                                              Return True
                                          End Function)
            Klick(mo, "Button8")
            Assert.Equal(0, svar.Kvar)
        End Using
        Assert.Null(Värde("SELECT [Avtals-ID] FROM Avtal WHERE Avtalsnr = 'A-1'"))
        ' A-1 was the only seeded contract, so the cached contract collection must now be empty as
        ' well as the table.
        Assert.Equal(0, DalrorioMDI.Database_avtalcoll.Count)
    End Sub

    ''' <summary>Register > Motpart, Ta bort answered No: the counterparty stays and no message says it was removed.</summary>
    <Fact>
    Public Sub Registret_motpart_nej_till_ta_bort_säger_inte_att_den_är_borttagen()
        Dim visade As String() = Nothing
        IRegister("Motpart", Sub(f)
                                 Dim lista As ListView = K(Of ListView)(f, "ListView1")
                                 ' The counterparty is added through the register first, so it can
                                 ' then be deleted.
                                 Using svar As New StartDialogsvar(Dialog(Of Form)(Sub(d) K(Of Control)(d, "MaxBox1").Text = "Bostadsrättsföreningen", "Button1"))
                                     Klick(f, "Button2")
                                 End Using
                                 lista.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Bostadsrättsföreningen").Selected = True
                                 Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Ta bort", "No"))
                                     Klick(f, "Button4")
                                     ' Visade is copied inside the Using, while the answers still
                                     ' exist, and then checked outside the register.
                                     visade = svar.Visade.ToArray
                                 End Using
                             End Sub)
        ' Only the Ta bort question was shown, with no message after the No.
        Assert.Equal(New String() {"MessageBoxForm:Ta bort"}, visade)
        Assert.NotNull(Värde("SELECT Namn FROM Motpart WHERE Namn = 'Bostadsrättsföreningen'"))
    End Sub

    ''' <summary>Register > Område: two areas removed one after the other leave an applicant's area list with the one left and no empty entries.</summary>
    <Fact>
    Public Sub Registret_område_tar_bort_två_områden_ur_sökandes_områdeslista()
        Dim ids As New List(Of Long)
        For Each namn As String In {"Norra", "Södra", "Västra"}
            ids.Add(NyRad("Område", "Område-ID", "Namn", namn))
        Next
        Dim hg As Long = NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Olle Område", "Personnummer", "19900101-0000")
        ' The applicant's area list is the three new IDs joined with commas, for example "1,2,3".
        NyRad("Sökande", "Sökande-ID", "Hyresgäst-ID", hg, "Inlagd", "2021-01-01", "Tom", "____-__-__", "Kategori-ID", 1, "Typer", "3", "Område", String.Join(",", ids))
        ' The areas are read again so the register's tree holds the three new nodes.
        DalrorioMDI.LäsOmråde()
        IRegister("Område", Sub(f)
                                Dim träd As TreeView = K(Of TreeView)(f, "TreeView1")
                                For Each namn As String In {"Norra", "Södra"}
                                    Dim nod As TreeNode = träd.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = namn)
                                    ' The private MouseDown handler is given the centre point of
                                    ' the node's bounds, so the click lands on that node.
                                    Dim mitt As New Drawing.Point(nod.Bounds.X + nod.Bounds.Width \ 2, nod.Bounds.Y + nod.Bounds.Height \ 2)
                                    f.GetType.GetMethod("TreeView1_MouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, New Object() {träd, New MouseEventArgs(MouseButtons.Left, 1, mitt.X, mitt.Y, 0)})
                                    ' Each removal asks Ta bort, answered Yes, then shows Klart,
                                    ' answered OK. Kvar being 0 shows both were used for each
                                    ' area.
                                    Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Ta bort", "Yes"), StartDialogsvar.Meddelande("Klart", "OK"))
                                        Klick(f, "Button4")
                                        Assert.Equal(0, svar.Kvar)
                                    End Using
                                Next
                            End Sub)
        ' Only the third ID must be left, followed by a comma: with IDs 1, 2 and 3, "1,2,3" must
        ' end as "3,".
        Assert.Equal(ids(2) & ",", CStr(Värde("SELECT Område FROM Sökande WHERE [Hyresgäst-ID] = " & hg)))
    End Sub

    ''' <summary>Register > Stadsdelsförvaltningar lists a stored district under its own ID.</summary>
    <Fact>
    Public Sub Registret_stadsdelar_listar_en_sparad_stadsdel()
        Dim id As Long = NyRad("Stadsdelar", "Stadsdel-ID", "Namn", "Centrum", "Adress", "Storgatan 1")
        IRegister("Stadsdelsförvaltningar", Sub(f)
                                                ' Single fails unless the stored district is the
                                                ' only row. Its Tag must carry the stadsdel whose id
                                                ' is the one NyRad returned.
                                                Dim rad As ListViewItem = K(Of ListView)(f, "ListView1").Items.Cast(Of ListViewItem).Single()
                                                Assert.Equal("Centrum", rad.Text)
                                                Assert.Equal(id, CType(rad.Tag, cl_skapa.stadsdel).id)
                                            End Sub)
    End Sub
End Class
