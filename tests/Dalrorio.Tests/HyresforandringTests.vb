' Drives the rent-change wizard, the payment list, the cooperative conversion, transfer and
' fund-journal steps, and the area split and merge tool through their Windows Forms controls, then
' checks the rows and files they leave. Each test calls Starta first, which writes a fresh
' database and only then starts the program, so every form reads that seed. A test then opens a
' form the way the program does, finds controls by name through StartHelper.Medlem, clicks its
' buttons in the wizard's order and answers its modal dialogs with StartDialogsvar responders
' listed in the order the dialogs are expected. Results are read back with SQL through Värde and
' compared with amounts traced from the seeded rents.
Imports System.IO
Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' Payments typed in Mina betalningar, the percentage and index uplifts and the other rent
''' changes, the conversion to a cooperative, the fund journals and the transfer's buyer, behind the
''' licence check: the program is started with StartHelper on a database with one owner and property,
''' two rental objects with a tenant each, and their contracts (96 000 and 120 000 kr a year from 2026-01-01).
''' </summary>
<Collection("Dalrorio-start")>
Public Class HyresforandringTests
    Inherits MdiTest

    ''' <summary>
    ''' Ids of the two contracts and their rental objects, indexed 0 and 1 like Hyror; only the
    ''' array references are ReadOnly, and Starta fills the elements.
    ''' </summary>
    Private ReadOnly avtid(1), hoid(1) As Long
    ''' <summary>
    ''' Ids of the owner, property and street address that Starta creates; tillägg callbacks read
    ''' them to attach extra rows to the same owner or property.
    ''' </summary>
    Private äg, fa, adr As Long
    ''' <summary>
    ''' Yearly rents of the two objects and contracts; the expected amounts below are traced from
    ''' these, for example 3 % of 96 000 is 2 880.
    ''' </summary>
    Private Shared ReadOnly Hyror() As Double = {96000, 120000}

    ''' <summary>
    ''' Inserts one row through StartHelper.NyRad with values given as alternating column name and
    ''' value; callers keep the result as the new row's id when idfält names the key column.
    ''' </summary>
    Private Shared Function Rad(ByVal tabell As String, ByVal idfält As String, ByVal ParamArray värden() As Object) As Long
        Return StartHelper.NyRad(tabell, idfält, värden)
    End Function

    ''' <summary>
    ''' The database with the two contracts (and what tillägg adds for each contract, by its index),
    ''' then the program started on it. With brf the owner is a housing cooperative and the objects
    ''' are cooperative flats owned by their tenants.
    ''' </summary>
    Private Sub Starta(Optional ByVal tillägg As Action(Of Integer) = Nothing, Optional ByVal brf As Boolean = False)
        ' The licence is made valid first, because the program is started behind the licence check
        ' at the end of this method.
        StartHelper.GiltigLicens(1)
        ' A new database in the test folder mapp; every row below is written before StartaPå, so
        ' the program loads them at start-up.
        Dim sökväg As String = StartHelper.ÖppnaNyDatabas(mapp)
        äg = Rad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Test", "Orgnummer", "556000-0001", "Bankgiro", "5050-1055", "Adress", "Box 1", "Postnr", "111 11", "Ort", "Staden", "Brf", If(brf, -1, 0))
        fa = Rad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", "1", "Fastighetsnamn", "Kvarnen 1", "Bankgiro", "5050-1055", "Kst", "10")
        adr = Rad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan 1", "Postnr", "111 22", "Ort", "Staden")
        ' Both tenants and contracts are built in one pass, so tillägg(0) runs before the second
        ' contract exists: a callback that needs avtid(1) has to act at index 1.
        For i As Integer = 0 To 1
            ' Object names become Lgh 1001 and Lgh 1002 and the rent comes from Hyror by the same
            ' index; the open end-date pattern in Tom is the one later queries match as still
            ' current.
            hoid(i) = Rad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 100" & (i + 1), "Kategori-ID", If(brf, 6, 1), "HyresobjektTyp-ID", 3,
                          "Storlek", 80, "Hyra", Hyror(i), "From", "2025-01-01", "Tom", "____-__-__")
            Dim hg As Long = Rad("Hyresgäster", "Hyresgäst-ID", "Namn", {"Eva Hyresgäst", "Olle Hyresgäst"}(i), "Personnummer", "1970010" & (i + 1) & "-0000")
            ' Monthly notices from 2026-01-01 paid by bankgiro with OCR; the contract id goes into
            ' avtid for the tests' queries.
            avtid(i) = Rad("Avtal", "Avtals-ID", "Hyresobjekt-ID", hoid(i), "Hyresgäst-ID", hg, "Avtalsnr", "104" & (i + 1), "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__",
                           "Avisätt", "Månadsvis", "Aviserafrom", "2026-01-01", "bgpg", "bgocr", "Månader", 12, "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1)
            ' One contract row carrying the whole yearly rent; the rent changes below add rows
            ' dated from their change date.
            Rad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avtid(i), "Belopp", Hyror(i), "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Textpåavi", "Hyra")
            ' With brf each tenant owns all of their flat (Andel 100), which the transfer tests
            ' later split or sell.
            If brf Then Rad("BRFÄgare", "", "Hyresobjekt-ID", hoid(i), "Hyresgäst-ID", hg, "Andel", 100, "From", "2026-01-01", "Tom", "____-__-__")
            If tillägg IsNot Nothing Then tillägg(i)
        Next
        ' The program starts on the seeded file and its main form is kept in mdi for menu clicks.
        mdi = StartHelper.StartaPå(sökväg)
        ' Confirmation questions are turned off after start-up, so the only dialogs met are those
        ' each test lists in its responders.
        DalrorioMDI.progsetting.visakontrollfråga = False
    End Sub

    ''' <summary>
    ''' Finds a named control through StartHelper.Medlem and casts it to a list view; a wrong name
    ''' or type fails the test at this point.
    ''' </summary>
    Private Shared Function Lista(ByVal f As Form, ByVal namn As String) As ListView
        Return CType(StartHelper.Medlem(f, namn), ListView)
    End Function

    Private Shared Function Text(ByVal lvi As ListViewItem, ByVal kolumn As Integer) As String
        ' Formatted amounts may use no-break spaces as digit group separators; replacing them lets
        ' expected strings such as 2 880 kr be written with plain spaces.
        Return lvi.SubItems(kolumn).Text.Replace(ChrW(160), " ")
    End Function

    ''' <summary>Hyresförändring as the toolbar opens it, on its choice of change (a button of its first step).</summary>
    Private Function Hyresförändring(ByVal val As String) As frmÄndrahyra
        Dim f As New frmÄndrahyra
        ' Shown and pumped once so the form's load handling has run before its first-step button
        ' is clicked.
        f.Show()
        Application.DoEvents()
        ' The button picks the kind of change: Button17 is the percentage uplift, Button2 the
        ' index uplift, Button7 the retroactive change and Button5 supplements, going by the tests
        ' that use them.
        Knapp(f, val).PerformClick()
        Return f
    End Function

    ''' <summary>Nästa on the step that carries out a change, its question answered Yes and its closing message OK.</summary>
    Private Shared Sub Utför(ByVal f As Form, ByVal ParamArray svar() As Func(Of Form, Boolean))
        ' The responders stay active while the click runs, so the question and closing message
        ' raised inside it get answered; Kvar counts responders not used, and Visade lists what
        ' was shown, as the failure text.
        Using d As New StartDialogsvar(svar)
            Knapp(f, "Button_Nästa").PerformClick()
            Assert.True(d.Kvar = 0, String.Join("; ", d.Visade))
        End Using
    End Sub

    ''' <summary>The January and February notices of the first contract (8 000 kr each), made by the notice engine.</summary>
    Private Sub TvåAvier()
        ' A notice engine wired to the running program's connection, settings, chart of accounts,
        ' owners and booking accounts, so the notices land in the same database the forms read.
        Dim ns As New Avisering.Class1 With {.conn = DalrorioMDI.connobj, .progsetting = DalrorioMDI.progsetting, .progversion = "test",
            .kontoplan = DalrorioMDI.Database_kontoplan, .ägarcoll = DalrorioMDI.Database_ägarecoll, .bokf = DalrorioMDI.Database_bokfkonton}
        ' Only the first contract gets notices; the second stays unnoticed, and the supplement
        ' test relies on that difference.
        Dim avtal As cl_skapa.avtal = DalrorioMDI.Database_avtalcoll.GetObjektFromID(avtid(0))
        Dim batch As New Avisering.Avibatch With {.avier = New Avisering.AviCollection}
        For Each från As String In {"2026-01-01", "2026-02-01"}
            ' For 2026-01-01 this gives number 101, period 202601, end 2026-01-31 and due and
            ' grace dates of 2025-12-31; February gives 102 and an end of 2026-02-28.
            Dim a As New Avisering.avi With {.nr = "10" & CDate(från).Month, .avtal = avtal, .hyresobjekt = avtal.Hyresobjekt, .hyresgäst = avtal.Hyresgäster(0),
                .from = från, .tom = CDate(från).AddMonths(1).AddDays(-1).ToString("yyyy-MM-dd"), .ffdatum = CDate(från).AddDays(-1).ToString("yyyy-MM-dd"),
                .period = CDate(från).ToString("yyyyMM"), .anståndsdatum = CDate(från).AddDays(-1).ToString("yyyy-MM-dd"), .avirader = New Avisering.aviradColl, .Betsätt = "bgocr"}
            ' The OCR number is derived from the notice number by the engine's own method, so
            ' payments can be matched to the notice.
            a.ocr = ns.SkapaOCRnr(a.nr)
            ' One row per notice on account 3011 with no VAT: 8 000 kr, a twelfth of 96 000.
            a.avirader.Add(New Avisering.avirad With {.konto = "3011", .text = "Hyra", .belopp = 8000, .moms = 0, .momssats = 0, .from = a.from, .tom = a.tom})
            batch.avier.Add(a)
        Next
        ' stegversion is set to 1 only around SkapaAvisering and back to 2 after it; the responder
        ' block collects any dialog shown, so a failed run reports it.
        DalrorioMDI.progsetting.stegversion = 1
        Using svar As New StartDialogsvar()
            Assert.True(ns.SkapaAvisering(batch, DalrorioMDI.Database_bokfkonton), String.Join("; ", svar.Visade))
        End Using
        DalrorioMDI.progsetting.stegversion = 2
    End Sub

    ''' <summary>An amount typed in the Inbetalt cell of a notice's row in Mina betalningar's list, then Spara inbetalningar.</summary>
    Private Shared Sub SkrivOchSpara(ByVal avinr As String, ByVal belopp As String)
        ' Grid1 of the payment list that the menu opened; the cast below treats this grid as a
        ' DataGridView.
        Dim grid As FlexCell.Grid = CType(StartHelper.Medlem(DalrorioMDI.frmMinaBet, "Grid1"), FlexCell.Grid)
        ' Row 0 is the header, so rows 1 to Rows-1 are searched for the notice number in column 1;
        ' Single fails the test if the number is missing or appears twice.
        Dim rad As Integer = Enumerable.Range(1, grid.Rows - 1).Single(Function(r) grid.Cell(r, 1).Text = avinr)
        ' Column 6 is the Inbetalt cell; making it current lets BeginEdit open its editor.
        grid.CurrentCell = CType(grid, DataGridView).Rows(rad).Cells(6)
        ' BeginEdit(True) selects the cell's text, so the typed amount replaces it, and EndEdit
        ' commits it to the grid before saving.
        grid.BeginEdit(True)
        grid.EditingControl.Text = belopp
        grid.EndEdit()
        ' Saving asks one question titled Inbetalningar, answered Yes; a second call repeats the
        ' whole path, which gives two saves in a row.
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Inbetalningar", "Yes"))
            CType(StartHelper.Medlem(DalrorioMDI.frmMinaBet, "Button2"), Button).PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
    End Sub

    ' Visa > Inbetalningar: a payment typed and saved, then a second typed in the list and saved.
    <Fact>
    Public Sub Två_inbetalningar_skrivna_i_listan_sparas_efter_varandra()
        Starta()
        TvåAvier()
        ' Visa > Inbetalningar opens the payment list; DoEvents lets it fill before its rows are
        ' searched.
        CType(StartHelper.Medlem(mdi, "Menu_Visa_INB"), MenuItem).PerformClick()
        Application.DoEvents()
        SkrivOchSpara("101", "5000")
        SkrivOchSpara("102", "3000")
        ' Rest is what is left unpaid: 8 000 − 5 000 = 3 000 on 101 and 8 000 − 3 000 = 5 000 on
        ' 102, so both saved payments stand, each on its own notice.
        Assert.Equal(3000.0, CDbl(Värde("SELECT Rest FROM Avier WHERE Avinummer = '101'")))
        Assert.Equal(5000.0, CDbl(Värde("SELECT Rest FROM Avier WHERE Avinummer = '102'")))
    End Sub

    ' The percentage uplift: the contracts listed, ticked by their property, previewed, and their next uplift date moved a year.
    <Fact>
    Public Sub Procentuppräkning_listar_förhandsvisar_och_flyttar_datum()
        ' Both contracts get a 3 % uplift based on 2025, on their own rent, with the next uplift
        ' due 2027-04-01.
        Starta(Sub(i) Rad("Procentuppräkning", "Proc-ID", "Avtals-ID", avtid(i), "Procent", 3, "Basår", "2025", "Bashyra", Hyror(i), "Datum", "2027-04-01", "Tom", "____-__-__"))
        Dim f As frmÄndrahyra = Hyresförändring("Button17")
        Knapp(f, "Button_Nästa").PerformClick()
        Dim avtalen As ListView = Lista(f, "ListView23")
        Assert.Equal({"Lgh 1001", "Lgh 1002"}, avtalen.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
        ' All ticks are cleared so the count below shows that selecting the property in ListView24
        ' ticks its contracts again.
        avtalen.Items.Cast(Of ListViewItem).ToList().ForEach(Sub(i) i.Checked = False)
        Lista(f, "ListView24").Items(0).Selected = True
        Assert.Equal(2, avtalen.CheckedItems.Count)
        Knapp(f, "Button_Nästa").PerformClick()
        Dim utfall As ListView = Lista(f, "ListView25")
        ' One uplift of 3 % by today (from 2026-04-01), two by the next uplift date 2027-04-01.
        Assert.Equal({"2 880 kr", "5 846 kr"}, {Text(utfall.Items(0), 3), Text(utfall.Items(0), 4)})
        ' 120 000 × 0.03 = 3 600; 120 000 × 1.0609 − 120 000 = 7 308.
        Assert.Equal({"3 600 kr", "7 308 kr"}, {Text(utfall.Items(1), 3), Text(utfall.Items(1), 4)})
        Utför(f, StartDialogsvar.Meddelande("Utför uppräkning", "Yes"), StartDialogsvar.Meddelande("Klar", "OK"))
        For Each id As Long In avtid
            ' Carrying out moves each next uplift date by one year, from 2027-04-01 to 2028-04-01.
            Assert.Equal("2028-04-01", CStr(Värde("SELECT Datum FROM Procentuppräkning WHERE [Avtals-ID] = " & id)))
        Next
    End Sub

    ' The index uplift of both contracts, KPI 400 -> 410 on 100 % of the base rent.
    <Fact>
    Public Sub Indexuppräkning_räknar_på_procent_av_bashyran()
        Starta(Sub(i)
                   ' KPI rows are written once, at index 0: 400 for 2024 and 410 for 2025.
                   If i = 0 Then Rad("KPI", "", "År", "2024", "Index10", 400) : Rad("KPI", "", "År", "2025", "Index10", 410)
                   ' Each contract's base is its own rent in base year 2024, at 100 % of the index
                   ' change, from 2026-01-01.
                   Rad("Indexuppräkning", "", "Avtals-ID", avtid(i), "Bashyra", Hyror(i), "Basår", "2024", "Procent", 100, "Skillnad", 0, "Typ", 0,
                       "From", "2026-01-01", "Tom", "____-__-__", "Tomdatum", "____-__-__", "Tillårochmånad", "2024", "Tilläggs-ID", 0)
               End Sub)
        Dim f As frmÄndrahyra = Hyresförändring("Button2")
        ' Change date 2026-07-01; the rows written are found by this From date below.
        CType(StartHelper.Medlem(f, "From"), DateTimePicker).Value = CDate("2026-07-01")
        Knapp(f, "Button_Nästa").PerformClick()
        Lista(f, "ListView3").Items.Cast(Of ListViewItem).ToList().ForEach(Sub(i) i.Checked = True)
        Knapp(f, "Button_Nästa").PerformClick()
        Dim utfall As ListView = Lista(f, "ListView1")
        ' The index rose 410 / 400 − 1 = 2.5 %: 96 000 × 0.025 = 2 400 and 120 000 × 0.025 = 3
        ' 000, with 2025 shown as the index year used.
        Assert.Equal({"(2025) 2 400 kr", "(2025) 3 000 kr"}, {Text(utfall.Items(0), 5), Text(utfall.Items(1), 5)})
        Utför(f, StartDialogsvar.Meddelande("Utför indexuppräkning", "Yes"), StartDialogsvar.Meddelande("Klar", "OK"))
        For Each id As Long In avtid
            ' The new rows carry 2025 as their index year and keep 100 %; concatenating both
            ' columns checks them in one query.
            Assert.Equal("2025/100", CStr(Värde("SELECT Tillårochmånad || '/' || CAST(Procent AS INTEGER) FROM Indexuppräkning WHERE [Avtals-ID] = " & id & " AND [From] = '2026-07-01'")))
        Next
    End Sub

    ' After a retroactive change of both contracts the next rent change lists each contract once.
    <Fact>
    Public Sub Efter_retroaktiv_hyresförändring_listas_varje_avtal_en_gång()
        ' The code that the retroactive amount is booked on, written once.
        Starta(Sub(i) If i = 0 Then Rad("Tilläggskoder", "Kod-ID", "Namn", "Retroaktiv hyra", "Konto", "3011"))
        Dim f As frmÄndrahyra = Hyresförändring("Button7")
        Knapp(f, "Button_Nästa").PerformClick()
        ' All contracts in ListView13 are ticked before the amount step.
        Lista(f, "ListView13").Items.Cast(Of ListViewItem).ToList().ForEach(Sub(i) i.Checked = True)
        Knapp(f, "Button_Nästa").PerformClick()
        ' RadioButton6 makes MaxBox2 an amount of 1 200; DateTimePicker1 holds the retroactive
        ' date 2026-03-01 and DateTimePicker2 the date 2026-07-01 it is added from.
        CType(StartHelper.Medlem(f, "RadioButton6"), RadioButton).PerformClick()
        CType(StartHelper.Medlem(f, "MaxBox2"), Control).Text = "1200"
        CType(StartHelper.Medlem(f, "DateTimePicker1"), DateTimePicker).Value = CDate("2026-03-01")
        CType(StartHelper.Medlem(f, "DateTimePicker2"), DateTimePicker).Value = CDate("2026-07-01")
        CType(StartHelper.Medlem(f, "MaxBox3"), Control).Text = "1"
        Dim koder As ComboBox = CType(StartHelper.Medlem(f, "ComboBox1"), ComboBox)
        ' The code is picked by name from the combo's Koder items; Single fails if the seeded code
        ' is missing or appears twice.
        koder.SelectedItem = koder.Items.Cast(Of cl_skapa.Koder).Single(Function(k) k.Namn = "Retroaktiv hyra")
        Knapp(f, "Button_Nästa").PerformClick()
        Utför(f, StartDialogsvar.Meddelande("Utför hyresförändring", "Yes"))
        ' One new contract row per contract, dated 2026-07-01.
        Assert.Equal(2, CInt(Värde("SELECT Count(*) FROM Avtalsrader WHERE Fromdatum = '2026-07-01'")))
        ' A fresh wizard for supplements, whose contract list has to show each contract once
        ' despite the extra contract rows.
        f = Hyresförändring("Button5")
        Knapp(f, "Button_Nästa").PerformClick()
        Assert.Equal({"Lgh 1001", "Lgh 1002"}, Lista(f, "ListView8").Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
    End Sub

    ' A retroactive change with the first contract not yet begun: No to raising coming contracts still changes the current one.
    <Fact>
    Public Sub Retroaktiv_hyresförändring_utan_kommande_avtal_ändrar_gällande()
        ' The first day of the month a year from now, so the first contract has not begun whatever
        ' day the test runs on.
        Dim fram As String = Now.AddYears(1).ToString("yyyy-MM-01")
        Starta(Sub(i)
                   If i > 0 Then Exit Sub
                   Rad("Tilläggskoder", "Kod-ID", "Namn", "Retroaktiv hyra", "Konto", "3011")
                   ' The contract and its row both move to that date, inside the callback, so
                   ' before start-up loads the data.
                   For Each tabell As String In {"Avtal", "Avtalsrader"}
                       DalrorioMDI.connobj.Execute("UPDATE " & tabell & " SET Fromdatum = '" & fram & "' WHERE [Avtals-ID] = " & avtid(0))
                   Next
               End Sub)
        Dim f As frmÄndrahyra = Hyresförändring("Button7")
        Knapp(f, "Button_Nästa").PerformClick()
        Lista(f, "ListView13").Items.Cast(Of ListViewItem).ToList().ForEach(Sub(i) i.Checked = True)
        Knapp(f, "Button_Nästa").PerformClick()
        CType(StartHelper.Medlem(f, "RadioButton6"), RadioButton).PerformClick()
        CType(StartHelper.Medlem(f, "MaxBox2"), Control).Text = "1200"
        CType(StartHelper.Medlem(f, "DateTimePicker1"), DateTimePicker).Value = CDate("2026-03-01")
        CType(StartHelper.Medlem(f, "DateTimePicker2"), DateTimePicker).Value = CDate("2026-07-01")
        CType(StartHelper.Medlem(f, "MaxBox3"), Control).Text = "1"
        Dim koder As ComboBox = CType(StartHelper.Medlem(f, "ComboBox1"), ComboBox)
        koder.SelectedItem = koder.Items.Cast(Of cl_skapa.Koder).Single(Function(k) k.Namn = "Retroaktiv hyra")
        ' Here Utför's Nästa raises Höj kommande avtal, and No leaves the not-yet-begun first
        ' contract out.
        Utför(f, StartDialogsvar.Meddelande("Höj kommande avtal", "No"))
        ' Only the begun second contract remains in the list of changes.
        Assert.Equal({"Lgh 1002"}, Lista(f, "ListView15").Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
        Utför(f, StartDialogsvar.Meddelande("Utför hyresförändring", "Yes"))
        ' 120 000 + 1 200 = 121 200 from 2026-07-01 on the current contract.
        Assert.Equal(121200.0, CDbl(Värde("SELECT Belopp FROM Avtalsrader WHERE [Avtals-ID] = " & avtid(1) & " AND Fromdatum = '2026-07-01'")))
    End Sub

    ' A retroactive 3 % from 2025-11-01, added from 2026-03-01: the contracts began in between (2026-01-01), so as
    ' with the other options they get no back-pay, and carrying it out adds no supplement.
    <Fact>
    Public Sub Retroaktiv_procenthöjning_ger_ingen_retroaktiv_hyra_för_avtal_som_började_efter_datumet()
        Starta(Sub(i) If i = 0 Then Rad("Tilläggskoder", "Kod-ID", "Namn", "Retroaktiv hyra", "Konto", "3011"))
        Dim f As frmÄndrahyra = Hyresförändring("Button7")
        Knapp(f, "Button_Nästa").PerformClick()
        Lista(f, "ListView13").Items.Cast(Of ListViewItem).ToList().ForEach(Sub(i) i.Checked = True)
        Knapp(f, "Button_Nästa").PerformClick()
        ' RadioButton7 makes MaxBox2 a percentage, here 3.
        CType(StartHelper.Medlem(f, "RadioButton7"), RadioButton).PerformClick()
        CType(StartHelper.Medlem(f, "MaxBox2"), Control).Text = "3"
        CType(StartHelper.Medlem(f, "DateTimePicker1"), DateTimePicker).Value = CDate("2025-11-01")
        CType(StartHelper.Medlem(f, "DateTimePicker2"), DateTimePicker).Value = CDate("2026-03-01")
        Dim koder As ComboBox = CType(StartHelper.Medlem(f, "ComboBox1"), ComboBox)
        koder.SelectedItem = koder.Items.Cast(Of cl_skapa.Koder).Single(Function(k) k.Namn = "Retroaktiv hyra")
        Knapp(f, "Button_Nästa").PerformClick()
        ' Each row shows 0 kr and the contract's start date, because 2026-01-01 falls between the
        ' retroactive date and the add date.
        Assert.Equal({"0 kr Avtal börjar gälla 2026-01-01", "0 kr Avtal börjar gälla 2026-01-01"},
                     Lista(f, "ListView15").Items.Cast(Of ListViewItem).Select(Function(i) Text(i, 3) & " " & Text(i, 4)).ToArray())
        Utför(f, StartDialogsvar.Meddelande("Utför hyresförändring", "Yes"))
        ' No Tillägg rows at all, so no 0 kr supplement is written.
        Assert.Equal(0, CInt(Värde("SELECT Count(*) FROM Tillägg")))
    End Sub
    ' Tillägg/avdrag: a supplement to 2026-12-31 on both contracts, the first noticed through February: each keeps that end date.
    <Fact>
    Public Sub Tillägg_med_slutdatum_behåller_det_på_varje_avtal()
        ' A parking code on account 3015, written once.
        Starta(Sub(i) If i = 0 Then Rad("Tilläggskoder", "Kod-ID", "Namn", "Parkering", "Konto", "3015"))
        ' The first contract now has notices for January and February.
        TvåAvier()
        Dim f As frmÄndrahyra = Hyresförändring("Button5")
        Knapp(f, "Button_Nästa").PerformClick()
        Lista(f, "ListView8").Items.Cast(Of ListViewItem).ToList().ForEach(Sub(i) i.Checked = True)
        Knapp(f, "Button_Nästa").PerformClick()
        ' The responder fills AddTillägg with the first code, 1 200 kr, CheckBox1 cleared and an
        ' end date of 2026-12-31, then clicks Button1.
        Using svar As New StartDialogsvar(Dialog(Of cl_skapa.AddTillägg)(Sub(d)
                                                                          K(Of ComboBox)(d, "Kod").SelectedIndex = 0
                                                                          K(Of Control)(d, "Belopp").Text = "1200"
                                                                          K(Of CheckBox)(d, "CheckBox1").Checked = False
                                                                          K(Of DateTimePicker)(d, "Tom").Value = CDate("2026-12-31")
                                                                      End Sub, "Button1"))
            ' AddAvtTill opens the dialog; Kvar 0 shows it appeared and was answered.
            Knapp(f, "AddAvtTill").PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        Knapp(f, "Button_Nästa").PerformClick()
        ' Start dates in ListView10 column 5: the first contract, noticed through February, starts
        ' in March; the second, never noticed, starts at its contract start.
        Assert.Equal({"2026-03-01", "2026-01-01"}, Lista(f, "ListView10").Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(5).Text).ToArray())
        ' Yes to the question, then OK on the closing message of the same title.
        Utför(f, StartDialogsvar.Meddelande("Skapa tillägg/avdrag", "Yes"), StartDialogsvar.Meddelande("Skapa tillägg/avdrag", "OK"))
        For Each id As Long In avtid
            ' Both contracts keep the typed end date even though their start dates differ.
            Assert.Equal("2026-12-31", CStr(Värde("SELECT Tomdatum FROM Tillägg WHERE [Avtals-ID] = " & id)))
        Next
    End Sub

    ' A chart per owner (egenkontoplan, as the settings store it) and a second owner with no accounts of its own:
    ' Tillägg/avdrag, Lägg till, Ny kod, the account picker's Ny, and Yes to make the account for the other owners too.
    ' The other owner gets the account, and the picker lists it for the first.
    <Fact>
    Public Sub Nytt_konto_för_övriga_ägare_når_ägare_utan_egna_konton()
        Dim andra As Long
        Starta(Sub(i)
                   If i > 0 Then Exit Sub
                   ' A settings row turning on one chart of accounts per owner; -1 is stored as
                   ' the true value, as with Brf above.
                   Rad("Settings", "", "egenkontoplan", -1)
                   ' The first owner's only account is 3011, and the second owner gets none.
                   Rad("Kontoplan", "Konto-ID", "Konto", "3011", "Text", "Hyror", "Fastighetsägare-ID", äg)
                   andra = Rad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Andra AB", "Orgnummer", "556000-0002")
               End Sub)
        Dim f As frmÄndrahyra = Hyresförändring("Button5")
        Knapp(f, "Button_Nästa").PerformClick()
        ' Only the first contract is ticked.
        Lista(f, "ListView8").Items(0).Checked = True
        Knapp(f, "Button_Nästa").PerformClick()
        ' Ny kod in the supplement dialog, the account button in the code dialog, Ny in the account picker.
        Dim klicka = Function(typ As Type, knapp As Func(Of Form, Button)) As Func(Of Form, Boolean)
                         ' Matches only a visible dialog of the given type, so a dialog of another
                         ' kind is left for its own responder.
                         Return Function(d As Form)
                                    If Not typ.IsInstanceOfType(d) OrElse Not d.Visible Then Return False
                                    Dim b As Button = knapp(d)
                                    ' The click is posted with BeginInvoke, so the responder
                                    ' returns before the click opens the next modal dialog, which
                                    ' the next responder in the list then meets.
                                    d.BeginInvoke(Sub() b.PerformClick())
                                    Return True
                                End Function
                     End Function
        Dim listade As New List(Of String)
        ' Responders in the order the dialogs open: Ny kod in the supplement dialog, the button
        ' inside TextBoxX2 in the code dialog, Ny in the picker, the new account 3016, Yes to
        ' making it for the other owners, then the picker closed after its list is read, and the
        ' code and supplement dialogs closed with Button2.
        Using svar As New StartDialogsvar(klicka(GetType(cl_skapa.AddTillägg), Function(d) M(Of Button)(d, "Button8")),
                                          klicka(GetType(cl_skapa.AddKategori), Function(d) M(Of Control)(d, "TextBoxX2").Controls.OfType(Of Button).First),
                                          klicka(GetType(cl_skapa.Sök), Function(d) M(Of Button)(d, "Button3")),
                                          Dialog(Of cl_skapa.AddKonto)(Sub(d)
                                                                           K(Of Control)(d, "MaxBox2").Text = "3016"
                                                                           K(Of Control)(d, "MaxBox1").Text = "Förråd"
                                                                       End Sub, "Button1"),
                                          StartDialogsvar.Meddelande("Spara konto", "Yes"),
                                          Dialog(Of cl_skapa.Sök)(Sub(d) listade.AddRange(M(Of ListView)(d, "ListView1").Items.Cast(Of ListViewItem).Select(Function(r) r.Text)), "Button2"),
                                          Dialog(Of cl_skapa.AddKategori)(Sub(d) Return, "Button2"),
                                          Dialog(Of cl_skapa.AddTillägg)(Sub(d) Return, "Button2"))
            ' One click drives the whole chain of dialogs.
            Knapp(f, "AddAvtTill").PerformClick()
            ' Besides every responder being used, no recorded entry may start with oväntad.
            Assert.True(svar.Kvar = 0 AndAlso Not svar.Visade.Any(Function(v) v.StartsWith("oväntad")), String.Join("; ", svar.Visade))
        End Using
        ' The reopened picker lists the first owner's 3011 and the new 3016.
        Assert.Equal({"3011", "3016"}, listade.ToArray())
        ' Exactly one 3016 row exists for the second owner.
        Assert.Equal(1, CInt(Värde("SELECT COUNT(*) FROM Kontoplan WHERE Konto = '3016' AND [Fastighetsägare-ID] = " & andra)))
    End Sub
    ''' <summary>frmÖverlåtelse as its caller opens it, on the given step (the guide's step when the guide is on).</summary>
    Private Shared Function Överlåtelse(ByVal f As frmÖverlåtelse, ByVal steg As String, ByVal guidesteg As String) As frmÖverlåtelse
        ' With the guide on, the form starts on the guide panel (the callers' step name with 1
        ' appended); otherwise it starts on the plain step.
        Dim start As Panel = CType(StartHelper.Medlem(f, If(DalrorioMDI.progsetting.visaguide, guidesteg, steg)), Panel)
        f.CurrentPanel = start
        ' Current and start panel are both set before Show, so the form opens on that step.
        f.StartPanel = start
        f.Show()
        Application.DoEvents()
        ' Nästa is clicked once here only when the form started on the plain step.
        If start.Name = steg Then Knapp(f, "Button_Nästa").PerformClick()
        Return f
    End Function

    ' A rental owner turned cooperative: each of its two flats keeps the insats and fee typed for it.
    <Fact>
    Public Sub Konvertering_behåller_varje_objekts_upplåtelseavgift()
        Starta()
        Dim f As New frmÖverlåtelse
        ' The first owner in the program's owner collection is the one converted.
        f.currägare = DalrorioMDI.Database_ägarecoll(0)
        Överlåtelse(f, "Panel_nybrf", "Panel_nybrf1")
        ' Objects of category Bostad are ticked for conversion and the first property is selected.
        Lista(f, "ListView9").Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Bostad").Checked = True
        Lista(f, "ListView10").Items(0).Selected = True
        Knapp(f, "Button_Nästa").PerformClick()
        CType(StartHelper.Medlem(f, "CheckBox2"), CheckBox).Checked = True
        Knapp(f, "Button_Nästa").PerformClick()
        For i As Integer = 0 To 1
            ' Insats goes in TextBox4 and fee in TextBox15: 500 000 and 5 000 for the first flat,
            ' 600 000 and 7 000 for the second.
            CType(StartHelper.Medlem(f, "TextBox4"), TextBox).Text = {"500000", "600000"}(i)
            CType(StartHelper.Medlem(f, "TextBox15"), TextBox).Text = {"5000", "7000"}(i)
            ' Button6 stores the first flat's amounts and moves on to the second; the second
            ' flat's amounts are left in the boxes for the final step.
            If i = 0 Then Knapp(f, "Button6").PerformClick()
        Next
        Utför(f, StartDialogsvar.Meddelande("Klar", "OK"))
        For i As Integer = 0 To 1
            ' Each object's transaction row holds its own fee, 5 000 and 7 000, not one value for
            ' both.
            Assert.Equal({5000.0, 7000.0}(i), CDbl(Värde("SELECT Upplavgift FROM BRFTransaktioner WHERE [Hyresobjekt-ID] = " & hoid(i))))
        Next
    End Sub

    ' The outer and inner fund journals of a cooperative (as Kom ihåg opens them) are saved in the Journaler folder.
    <Fact>
    Public Sub Fondjournaler_sparas_i_mappen_Journaler()
        Starta(Sub(i)
                   If i > 0 Then Exit Sub
                   ' One outer and one inner fund posting for the owner, both with Journal 0.
                   Rad("Yttrefond", "", "Fastighetsägare-ID", äg, "Datum", "2026-03-01", "Belopp", 10000, "Beskrivning", "Fasad", "debet", "2091", "kredit", "2092", "Journal", 0)
                   Rad("Inrefond", "", "Fastighetsägare-ID", äg, "Avtals-ID", avtid(0), "Hyresobjekt-ID", hoid(0), "Datum", "2026-03-01", "Belopp", 2000, "Beskrivning", "Kök", "debet", "2093", "kredit", "2094", "Journal", 0)
               End Sub, brf:=True)
        For Each fond As String In {"ytfj", "infj"}
            Dim f As frmÖverlåtelse = Överlåtelse(New frmÖverlåtelse, "Panel_" & fond, "Panel_" & fond & "1")
            ' The outer fund step takes the owner from ComboBox2, the inner step from ComboBox1.
            Dim ägare As ComboBox = CType(StartHelper.Medlem(f, If(fond = "ytfj", "ComboBox2", "ComboBox1")), ComboBox)
            ägare.SelectedItem = ägare.Items.Cast(Of cl_skapa.Fastägare).Single(Function(a) a.ID = äg)
            Knapp(f, "Button_Nästa").PerformClick()
            ' No to the closing Klart question; the journal file is still expected in the folder.
            Utför(f, StartDialogsvar.Meddelande("Klart", "No"))
            ' Disposed before the next fund opens a new form.
            f.Dispose()
        Next
        Dim journaler As String = Path.Combine(mapp, "Journaler")
        ' One file for each fund, numbered 1; sorting by name keeps the comparison independent of
        ' the order the file system returns.
        Assert.Equal({"INFJ1.pdf", "YTFJ1.pdf"}, Directory.GetFiles(journaler).Select(Function(p) Path.GetFileName(p)).OrderBy(Function(n) n).ToArray())
    End Sub

    ' A transfer of the first cooperative flat: the buyer's co-resident row is on the notice (PåAvi), and the notice is addressed to the buyer.
    <Fact>
    Public Sub Överlåtelse_köparen_står_på_avin()
        Dim köpare As Long
        ' The buyer is a separate tenant row, written once.
        Starta(Sub(i) If i = 0 Then köpare = Rad("Hyresgäster", "Hyresgäst-ID", "Namn", "Karl Köpare", "Personnummer", "19800101-0000"), brf:=True)
        Dim avtal As cl_skapa.avtal = DalrorioMDI.Database_avtalcoll.GetObjektFromID(avtid(0))
        ' The form gets the object, contract and connection before the helper shows it.
        Dim f As New frmÖverlåtelse With {.AktivtObjekt = avtal.Hyresobjekt, .AktivtAvtal = avtal, .conn = DalrorioMDI.connobj}
        Överlåtelse(f, "Panel_brf", "Panel_brf1")
        ' Past the sellers, CheckBox5 is ticked, then the date 2026-07-01 and the price 1 500 000
        ' are entered.
        Knapp(f, "Button_Nästa").PerformClick()
        CType(StartHelper.Medlem(f, "CheckBox5"), CheckBox).Checked = True
        Knapp(f, "Button_Nästa").PerformClick()
        CType(StartHelper.Medlem(f, "DateTimePicker1"), DateTimePicker).Value = CDate("2026-07-01")
        CType(StartHelper.Medlem(f, "TextBox1"), TextBox).Text = "1500000"
        Knapp(f, "Button_Nästa").PerformClick()
        ' Button5 opens a tenant picker, where the buyer's row is selected and OK clicked, then
        ' the buyer dialog, confirmed with OK.
        Using svar As New StartDialogsvar(Function(d As Form)
                                         If Not TypeOf d Is cl_skapa.Sök Then Return False
                                         Lista(d, "ListView1").Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Karl Köpare").Selected = True
                                         Return StartDialogsvar.Klicka(d, "OK")
                                     End Function,
                                     Function(d As Form) TypeOf d Is cl_brf.frmAngeköpare AndAlso StartDialogsvar.Klicka(d, "OK"))
            Knapp(f, "Button5").PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        Utför(f, StartDialogsvar.Meddelande("Klart", "OK"))
        ' The new contract is found by the buyer's tenant id.
        Dim nytt As Long = CLng(Värde("SELECT [Avtals-ID] FROM Avtal WHERE [Hyresgäst-ID] = " & köpare))
        ' PåAvi is 1 on the buyer's co-resident row of that contract.
        Assert.Equal(1, CInt(Värde("SELECT PåAvi FROM Medboende WHERE [Hyresgäst-ID] = " & köpare & " AND [Avtals-ID] = " & nytt)))
        Dim ns As New Avisering.Class1 With {.conn = DalrorioMDI.connobj, .progsetting = DalrorioMDI.progsetting}
        ' A second notice engine given only connection and settings resolves the addressee name of
        ' the new contract.
        Assert.Equal("Karl Köpare", ns.GetAviadress(DalrorioMDI.Database_avtalcoll.GetObjektFromID(nytt)))
    End Sub

    ' The fund postings of all associations listed before their journals: each association's rows end with its own subtotal.
    <Fact>
    Public Sub Fondunderlag_summeras_per_förening()
        Starta(Sub(i)
                   If i > 0 Then Exit Sub
                   ' The first owner becomes association 1 and a second cooperative becomes
                   ' association 2; these numbers appear as the first column of the lists.
                   DalrorioMDI.connobj.Execute("UPDATE Fastighetsägare SET Bolag = '1' WHERE [Fastighetsägare-ID] = " & äg)
                   Dim äg2 As Long = Rad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Brf Två", "Orgnummer", "769000-0002", "Bankgiro", "5050-1063", "Adress", "Box 2", "Postnr", "111 11", "Ort", "Staden", "Brf", -1, "Bolag", "2")
                   Dim fa2 As Long = Rad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg2, "Fastighetsnummer", "2", "Fastighetsnamn", "Kvarnen 2", "Bankgiro", "5050-1063", "Kst", "20")
                   Dim adr2 As Long = Rad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa2, "Gata", "Storgatan 2", "Postnr", "111 22", "Ort", "Staden")
                   Dim ho2 As Long = Rad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa2, "Adress-ID", adr2, "Namn", "Lgh 2001", "Kategori-ID", 6, "HyresobjektTyp-ID", 3,
                                         "Storlek", 60, "Hyra", 60000, "From", "2025-01-01", "Tom", "____-__-__")
                   ' Outer fund postings of 10 000 for association 1 and 4 000 for 2; the inner
                   ' ones are 2 000 and 500.
                   Rad("Yttrefond", "YF-ID", "Fastighetsägare-ID", äg, "Datum", "2026-03-01", "Belopp", 10000, "Beskrivning", "Fasad", "debet", "2091", "kredit", "2092", "Journal", 0)
                   Rad("Yttrefond", "YF-ID", "Fastighetsägare-ID", äg2, "Datum", "2026-04-01", "Belopp", 4000, "Beskrivning", "Tak", "debet", "2091", "kredit", "2092", "Journal", 0)
                   Rad("Inrefond", "IF-ID", "Fastighetsägare-ID", äg, "Avtals-ID", avtid(0), "Hyresobjekt-ID", hoid(0), "Datum", "2026-03-01", "Belopp", 2000, "Beskrivning", "Kök", "debet", "2093", "kredit", "2094", "Journal", 0)
                   ' This inner posting has an object but no contract id.
                   Rad("Inrefond", "IF-ID", "Fastighetsägare-ID", äg2, "Hyresobjekt-ID", ho2, "Datum", "2026-04-01", "Belopp", 500, "Beskrivning", "Bad", "debet", "2093", "kredit", "2094", "Journal", 0)
               End Sub, brf:=True)
        For Each fond As String In {"ytfj", "infj"}
            Dim f As frmÖverlåtelse = Överlåtelse(New frmÖverlåtelse, "Panel_" & fond, "Panel_" & fond & "1")
            ' The first owner entry is picked; the assertions expect both associations' rows in
            ' the list.
            CType(StartHelper.Medlem(f, If(fond = "ytfj", "ComboBox2", "ComboBox1")), ComboBox).SelectedIndex = 0
            Knapp(f, "Button_Nästa").PerformClick()
            Dim rader As ListViewItem() = Lista(f, If(fond = "ytfj", "ListView6", "ListView4")).Items.Cast(Of ListViewItem).ToArray()
            Dim summor As String() = If(fond = "ytfj", {"10 000", "4 000"}, {"2 000", "500"})
            ' Each association gives a posting row with its number and then a subtotal row with a
            ' blank first column: 1, blank, 2, blank.
            Assert.Equal({"1", "", "2", ""}, rader.Select(Function(r) r.Text).ToArray())
            ' With one posting per association each subtotal equals its posting: 10 000 then 4 000
            ' for the outer fund, 2 000 then 500 for the inner.
            Assert.Equal({summor(0), summor(0), summor(1), summor(1)}, rader.Select(Function(r) Text(r, 3)).ToArray())
            f.Dispose()
        Next
    End Sub

    ''' <summary>The transfer of the first cooperative flat on its step of sellers (as the transfer test above opens it).</summary>
    Private Function Säljare() As frmÖverlåtelse
        Dim avtal As cl_skapa.avtal = DalrorioMDI.Database_avtalcoll.GetObjektFromID(avtid(0))
        Dim f As New frmÖverlåtelse With {.AktivtObjekt = avtal.Hyresobjekt, .AktivtAvtal = avtal, .conn = DalrorioMDI.connobj}
        Överlåtelse(f, "Panel_brf", "Panel_brf1")
        ' One Nästa past the first step lands on the sellers' list.
        Knapp(f, "Button_Nästa").PerformClick()
        Return f
    End Function

    ' A seller's share typed in the transfer: with a letter in it (5O) Button2 stays off; 50 turns it on and is taken.
    <Fact>
    Public Sub Överlåtelse_säljandel_tas_bara_som_tal()
        Starta(brf:=True)
        Dim f As frmÖverlåtelse = Säljare()
        ' The first seller is selected before the share is typed.
        Lista(f, "ListView8").Items(0).Selected = True
        Dim andel As TextBox = CType(StartHelper.Medlem(f, "TextBox3"), TextBox)
        ' With a letter O in place of a zero the share is not a number, and Button2 stays
        ' disabled.
        andel.Text = "5O"
        Assert.False(Knapp(f, "Button2").Enabled)
        andel.Text = "50"
        Assert.True(Knapp(f, "Button2").Enabled)
        Knapp(f, "Button2").PerformClick()
        ' Column 2 of the seller's row shows the accepted share.
        Assert.Equal("50", Text(Lista(f, "ListView8").Items(0), 2))
    End Sub

    ' One owner of a flat held 50/50 sells her half, 25 to the other owner and 25 to a new buyer: each holds what they bought.
    <Fact>
    Public Sub Överlåtelse_till_två_köpare_ger_var_och_en_sin_andel()
        Dim delägare, köpare As Long
        Starta(Sub(i)
                   If i > 0 Then Exit Sub
                   ' The first flat becomes held 50/50: the seeded owner's share drops to 50 and a
                   ' co-owner gets the other 50.
                   DalrorioMDI.connobj.Execute("UPDATE BRFÄgare SET Andel = 50 WHERE [Hyresobjekt-ID] = " & hoid(0))
                   delägare = Rad("Hyresgäster", "Hyresgäst-ID", "Namn", "Anna Delägare", "Personnummer", "19750101-0000")
                   Rad("BRFÄgare", "", "Hyresobjekt-ID", hoid(0), "Hyresgäst-ID", delägare, "Andel", 50, "From", "2026-01-01", "Tom", "____-__-__")
                   köpare = Rad("Hyresgäster", "Hyresgäst-ID", "Namn", "Karl Köpare", "Personnummer", "19800101-0000")
               End Sub, brf:=True)
        Dim f As frmÖverlåtelse = Säljare()
        ' The first tenant sells the whole 50 she holds.
        Lista(f, "ListView8").Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Eva Hyresgäst").Selected = True
        CType(StartHelper.Medlem(f, "TextBox3"), TextBox).Text = "50"
        Knapp(f, "Button2").PerformClick()
        Knapp(f, "Button_Nästa").PerformClick()
        CType(StartHelper.Medlem(f, "DateTimePicker1"), DateTimePicker).Value = CDate("2026-07-01")
        CType(StartHelper.Medlem(f, "TextBox1"), TextBox).Text = "750000"
        Knapp(f, "Button_Nästa").PerformClick()
        ' Two rounds through Button5: the co-owner and then the new buyer are picked, each given
        ' 25 in NumericUpDown1.
        For Each namn As String In {"Anna Delägare", "Karl Köpare"}
            Using svar As New StartDialogsvar(Function(d As Form)
                                                  If Not TypeOf d Is cl_skapa.Sök Then Return False
                                                  Lista(d, "ListView1").Items.Cast(Of ListViewItem).Single(Function(i) i.Text = namn).Selected = True
                                                  Return StartDialogsvar.Klicka(d, "OK")
                                              End Function,
                                              Function(d As Form)
                                                  If Not TypeOf d Is cl_brf.frmAngeköpare Then Return False
                                                  CType(StartHelper.Medlem(d, "NumericUpDown1"), NumericUpDown).Value = 25
                                                  Return StartDialogsvar.Klicka(d, "OK")
                                              End Function)
                Knapp(f, "Button5").PerformClick()
                Assert.Equal(0, svar.Kvar)
            End Using
        Next
        Utför(f, StartDialogsvar.Meddelande("Klart", "OK"))
        ' The co-owner holds 50 + 25 = 75 and the buyer 25 in their open-ended rows, so the 50
        ' sold was split rather than given whole to each buyer.
        Assert.Equal(75.0, CDbl(Värde("SELECT Andel FROM BRFÄgare WHERE [Hyresgäst-ID] = " & delägare & " AND Tom = '____-__-__'")))
        Assert.Equal(25.0, CDbl(Värde("SELECT Andel FROM BRFÄgare WHERE [Hyresgäst-ID] = " & köpare & " AND Tom = '____-__-__'")))
    End Sub
    ''' <summary>Skapa's object step as the rebuild opens it: a new object of the given name and size saved.</summary>
    Private Shared Function NyttObjekt(ByVal namn As String, ByVal storlek As String) As Func(Of Form, Boolean)
        Return Function(d As Form)
                   ' Only a Skapa dialog is filled: TextBox5 gets 50 000 and both combos their
                   ' first entry, then Button4 saves.
                   If Not TypeOf d Is Skapa Then Return False
                   CType(StartHelper.Medlem(d, "TextBox1"), Control).Text = namn
                   CType(StartHelper.Medlem(d, "TextBox2"), Control).Text = storlek
                   CType(StartHelper.Medlem(d, "TextBox5"), Control).Text = "50000"
                   CType(StartHelper.Medlem(d, "Combo_Typ"), ComboBox).SelectedIndex = 0
                   CType(StartHelper.Medlem(d, "Combo_Kategori"), ComboBox).SelectedIndex = 0
                   Knapp(d, "Button4").PerformClick()
                   Return True
               End Function
    End Function

    ''' <summary>A step of the rebuild wizard: what it does on the form, then the button that opens the next dialog, clicked once this step has returned.</summary>
    Private Shared Function Ombyggnad(ByVal steg As Action(Of Form), ByVal därefter As String) As Func(Of Form, Boolean)
        ' Matches only frmUppsägning, runs the step, then posts the click on därefter, so this
        ' responder returns before the next dialog opens.
        Return Function(f As Form)
                   If Not TypeOf f Is frmUppsägning Then Return False
                   steg(f)
                   f.BeginInvoke(New MethodInvoker(Sub() Knapp(f, därefter).PerformClick()))
                   Return True
               End Function
    End Function

    ' Verktyg > Uppdelning/Sammanslagning av lokalytor: a vacant object split in two, then two vacant objects merged into one.
    <Fact>
    Public Sub Lokalytor_delas_upp_och_slås_samman()
        Starta(Sub(i)
                   If i = 0 Then
                       For Each namn As String In {"Lok 1", "Lok 2", "Lok 3"}
                           ' Three vacant objects of 80 each with no contracts, written once.
                           Rad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", namn, "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Storlek", 80, "From", "2025-01-01", "Tom", "____-__-__")
                       Next
                   End If
               End Sub)
        Using svar As New StartDialogsvar(
                Ombyggnad(Sub(f)
                              ' Button3 chooses splitting; once the property is picked the list
                              ' shows the three vacant objects only, not the let flats.
                              Knapp(f, "Button3").PerformClick()
                              Knapp(f, "Button_Nästa").PerformClick()
                              CType(StartHelper.Medlem(f, "ComboBox1"), ComboBox).SelectedIndex = 0
                              Assert.Equal({"Lok 1", "Lok 2", "Lok 3"}, Lista(f, "ListView1").Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
                              ' Lok 1 is the object to split.
                              Lista(f, "ListView1").Items(0).Selected = True
                              Knapp(f, "Button_Nästa").PerformClick()
                          End Sub, "Add_ho"),
                NyttObjekt("Lok 1A", "30"),
                Ombyggnad(Sub(f) Application.DoEvents(), "Add_ho"),
                NyttObjekt("Lok 1B", "50"),
                Ombyggnad(Sub(f)
                              ' After both Skapa rounds ListView2 holds Lok 1A (30) and Lok 1B
                              ' (50), together the 80 of Lok 1.
                              Assert.Equal(2, Lista(f, "ListView2").Items.Count)
                              Knapp(f, "Button_Nästa").PerformClick()
                          End Sub, "Button_Nästa"),
                StartDialogsvar.Meddelande("Uppdelning", "Yes"))
            ' The menu item opens the wizard, and the responders carry it through to Yes on
            ' Uppdelning.
            CType(StartHelper.Medlem(mdi, "Uppdelningytor"), MenuItem).PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        Using svar As New StartDialogsvar(
                Ombyggnad(Sub(f)
                              ' Button4 chooses merging; Lok 2 and Lok 3 are ticked and Button6
                              ' opens Skapa for Lok 23 of 160, their 80 + 80.
                              Knapp(f, "Button4").PerformClick()
                              Knapp(f, "Button_Nästa").PerformClick()
                              CType(StartHelper.Medlem(f, "ComboBox2"), ComboBox).SelectedIndex = 0
                              Lista(f, "ListView3").Items.Cast(Of ListViewItem).Where(Function(i) i.Text = "Lok 2" Or i.Text = "Lok 3").ToList().ForEach(Sub(i) i.Checked = True)
                              Knapp(f, "Button_Nästa").PerformClick()
                          End Sub, "Button6"),
                NyttObjekt("Lok 23", "160"),
                Ombyggnad(Sub(f) Knapp(f, "Button_Nästa").PerformClick(), "Button_Nästa"),
                StartDialogsvar.Meddelande("Sammanslagning", "Yes"))
            CType(StartHelper.Medlem(mdi, "Uppdelningytor"), MenuItem).PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        ' Looks up an object's id by name; the names are unique in the seed.
        Dim id As Func(Of String, String) = Function(namn) CStr(Värde("SELECT [HyresObjekt-ID] FROM Hyresobjekt WHERE Namn = '" & namn & "'"))
        ' The split is recorded from Lok 1 to each new object as Delas upp i, and the merge from
        ' each old object to Lok 23 as Slogs ihop till.
        Assert.Equal(id("Lok 1A") & "," & id("Lok 1B"), CStr(Värde("SELECT group_concat([Hyresobjekt-ID1]) FROM Ombyggnationsobjekt WHERE Relation = 'Delas upp i' AND [Hyresobjekt-ID] = " & id("Lok 1"))))
        Assert.Equal(id("Lok 2") & "," & id("Lok 3"), CStr(Värde("SELECT group_concat([Hyresobjekt-ID]) FROM Ombyggnationsobjekt WHERE Relation = 'Slogs ihop till' AND [Hyresobjekt-ID1] = " & id("Lok 23"))))
        ' All three old objects have been given an end date, so none is still open.
        Assert.Equal(0, CInt(Värde("SELECT Count(*) FROM Hyresobjekt WHERE Namn IN ('Lok 1', 'Lok 2', 'Lok 3') AND Tom = '____-__-__'")))
    End Sub
End Class
