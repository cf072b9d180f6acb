' GUI tests that drive the program's main window and the dialogs it opens, so that the dialog code
' runs the way a user would reach it. The constructor builds one small database and starts the
' program on it, and each test then opens a screen from a menu or from Mina objekt. Dialogs a
' click will raise are answered ahead of the click through StartDialogsvar, each with its own
' handler, and the handlers follow the order the dialogs appear. After the screen has done its
' work, each test checks the database through Värde, the program's in-memory collections, or the
' screen's own lists.
Imports System.IO
Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' cl_skapa's dialogs as the registers and Mina objekt open them, behind the licence check:
''' a property's change, supplements, allocation of common areas, the intervals register, mobile info.
''' </summary>
<Collection("Dalrorio-start")>
Public Class ClSkapaDialogerMdiTests
    Inherits MdiTest

    ''' <summary>One owner, a property with bankgiro and address, a let object with its contract; the program started on it.</summary>
    Public Sub New()
        ' The licence check runs before the program starts, so it is set up before the database
        ' and before StartaPå.
        StartHelper.GiltigLicens(1)
        ' NyRad calls below take a table, its id column, then name/value pairs, and return the new
        ' row's id for the rows that follow.
        Dim sökväg As String = StartHelper.ÖppnaNyDatabas(mapp)
        Dim äg As Long = DalrorioRegisterTests.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Test", "Orgnummer", "556000-0001", "Bankgiro", "111-1111")
        Dim fa As Long = DalrorioRegisterTests.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", "1", "Fastighetsnamn", "Kvarnen", "Bankgiro", "111-1111", "Plusgiro", "")
        Dim adr As Long = DalrorioRegisterTests.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan 1", "Postnr", "111 22", "Ort", "Staden")
        ' "____-__-__" as Tom marks an open-ended period; the same marker is used on the contract,
        ' contract row and supplements below.
        Dim ho As Long = DalrorioRegisterTests.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1001", "Lghnr", "1101", "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Hyra", 96000, "Storlek", 60, "From", "1900-01-01", "Tom", "____-__-__")
        ' A second let object with no contract, so Skapa's contract test has a free object to
        ' choose.
        DalrorioRegisterTests.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1002", "Lghnr", "1102", "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Hyra", 80000, "Storlek", 50, "From", "1900-01-01", "Tom", "____-__-__")
        Dim hg As Long = DalrorioRegisterTests.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Eva Hyresgäst", "Personnummer", "19700101-0000")
        ' Open-ended contract A-1 on Lgh 1001; its id ties the co-tenant, contract row, supplement
        ' and notice rows to it.
        Dim avt As Long = DalrorioRegisterTests.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho, "Hyresgäst-ID", hg, "Avtalsnr", "A-1", "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2020-01-01", "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1, "bgpg", "bg")
        ' An empty id column is passed because no id is needed back for this row.
        DalrorioRegisterTests.NyRad("Medboende", "", "Avtals-ID", avt, "Hyresgäst-ID", hg, "Huvudperson", 1, "PåAvi", 1)
        DalrorioRegisterTests.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt, "Belopp", 96000, "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__")
        ' Parkering is the first charge code made here; the supplement test that passes Kod-ID 1
        ' relies on this.
        DalrorioRegisterTests.NyRad("Tilläggskoder", "Kod-ID", "Namn", "Parkering", "Konto", "3011")
        ' The common areas' charge code, made by the user as the register is named, on the contract.
        Dim gem As Long = DalrorioRegisterTests.NyRad("Tilläggskoder", "Kod-ID", "Namn", "Gemensamma ytor", "Konto", "3016")
        ' 1 200 kr with Period 12, which is 100 kr a month in the month-sum test.
        DalrorioRegisterTests.NyRad("Tillägg", "Tilläggs-ID", "Avtals-ID", avt, "Kod-ID", gem, "Konto", "3016", "Text", "Gemensamma ytor", "Belopp", 1200, "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__", "Period", 12, "Ordningstal", 1)
        ' First day of last month: with today 2026-04-15 this is 2026-03-01, so the notice runs
        ' 2026-03-01 to 2026-03-31 with FFDatum 2026-02-28 and Avinummer "12603".
        Dim förra As Date = New Date(Today.Year, Today.Month, 1).AddMonths(-1)
        ' This notice's end date is what the new-supplement test's expected start date follows
        ' from.
        DalrorioRegisterTests.NyRad("Avier", "Avi-ID", "Avtals-ID", avt, "Avinummer", "1" & förra.ToString("yyMM"), "From", förra.ToShortDateString, "Tom", förra.AddMonths(1).AddDays(-1).ToShortDateString, "FFDatum", förra.AddDays(-1).ToShortDateString, "Belopp", 8000, "Rest", 8000, "Period", "Månad", "Fullbetald", "")
        ' A database in use has its Settings row.
        DalrorioMDI.connobj.Execute("INSERT INTO Settings (glömejdgr) VALUES (30)")
        ' Written to the program's saved settings before StartaPå, so it is already stored when
        ' the program starts.
        SaveSetting("Dalrorio", "Avtal", "Visa", "False")
        ' mdi holds the started main window; menu items are found on it by name through
        ' StartHelper.Medlem.
        mdi = StartHelper.StartaPå(sökväg)
    End Sub

    ''' <summary>Mina objekt (opened again, as a user would) on Lgh 1001, at the tab named flik.</summary>
    Private Function MinaObjektPå(ByVal flik As String) As frm_minaobjekt
        ' Any open Mina objekt is closed first, so the menu click makes a fresh one and
        ' DalrorioMDI.frmMinaObjekt, read after the click, refers to it.
        If DalrorioMDI.frmMinaObjekt IsNot Nothing AndAlso Not DalrorioMDI.frmMinaObjekt.IsDisposed Then DalrorioMDI.frmMinaObjekt.Close()
        ' DoEvents lets the new window finish loading before VisaObjekt is called on it.
        CType(StartHelper.Medlem(mdi, "Menu_Visa_MO"), MenuItem).PerformClick()
        Application.DoEvents()
        Dim mo As frm_minaobjekt = DalrorioMDI.frmMinaObjekt
        ' First throws if no let object in Database_hocoll is named "Lgh 1001", which fails the
        ' test at once.
        mo.VisaObjekt(DalrorioMDI.Database_hocoll.Cast(Of cl_skapa.hyresobjekt).First(Function(h) h.Namn = "Lgh 1001"))
        M(Of TabControl)(mo, "TabControl1").SelectedTab = M(Of TabPage)(mo, flik)
        Application.DoEvents()
        Return mo
    End Function

    ''' <summary>
    ''' The property is the second row of ListView7; its second column shows number and name, "1,
    ''' Kvarnen Nya" after the change.
    ''' </summary>
    <Fact>
    Public Sub Fastighetens_ändring_sparas_och_visas_i_mina_objekt()
        Dim mo As frm_minaobjekt = MinaObjektPå("HOInfo")
        M(Of ListView)(mo, "ListView7").Items(1).Selected = True
        Dim spara As Boolean
        ' spara is read inside the dialog, after the name is typed, and checked only after the
        ' dialog has closed.
        Using svar As New StartDialogsvar(Dialog(Of cl_skapa.FAInfo)(Sub(d)
                                                                                            K(Of Control)(d, "MaxBox2").Text = "Kvarnen Nya"
                                                                                            spara = K(Of Button)(d, "Button1").Enabled
                                                                                        End Sub, "Button1"))
            M(Of Button)(mo, "Button10").PerformClick()
            ' Kvar is checked inside the Using, right after the click returns.
            Assert.Equal(0, svar.Kvar)
        End Using
        Assert.True(spara)
        ' The setup has a single property row, so the SELECT needs no WHERE.
        Assert.Equal("Kvarnen Nya", CStr(Värde("SELECT Fastighetsnamn FROM Fastigheter")))
        Assert.Equal("1, Kvarnen Nya", M(Of ListView)(mo, "ListView7").Items(1).SubItems(1).Text)
    End Sub

    ''' <summary>
    ''' A supplement noticed on its own for a past month: the supplement row and a separate notice
    ''' numbered "2" and this month's yyMM.
    ''' </summary>
    <Fact>
    Public Sub Tilläggsavisering_skriver_tillägget_och_avin()
        Dim mo As frm_minaobjekt = MinaObjektPå("Avtal")
        Using svar As New StartDialogsvar(Dialog(Of cl_skapa.AddTillägg)(Sub(d)
                                                                                                ' Index 1 has to be the Parkering code, since the
                                                                                                ' assertion below finds the row by Text =
                                                                                                ' 'Parkering'.
                                                                                                K(Of ComboBox)(d, "Kod").SelectedIndex = 1
                                                                                                K(Of Control)(d, "Belopp").Text = "300"
                                                                                            End Sub, "Button1"))
            M(Of Button)(mo, "TillAvisering1").PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        ' On the contract for the noticed month chosen, kept off the next notice (Tilläggsavi-ID), and on its own notice.
        Assert.Equal(300.0, CDbl(Värde("SELECT Belopp FROM Tillägg WHERE [Tilläggsavi-ID] = -1 AND Engångsbelopp = -1 AND Text = 'Parkering'")))
        Assert.Equal(New Date(Today.Year, Today.Month, 1).AddMonths(-1).ToShortDateString, CStr(Värde("SELECT Fromdatum FROM Tillägg WHERE [Tilläggsavi-ID] = -1")))
        ' Only the 300 kr supplement is on this notice; the contract's rent is not added to it.
        Assert.Equal(300.0, CDbl(Värde("SELECT Belopp FROM Avier WHERE Avinummer = '2" & Today.ToString("yyMM") & "'")))
    End Sub
    ''' <summary>A menu item of the Register menu: test runs in the register while it is shown.</summary>
    Private Sub IRegistermeny(ByVal meny As String, ByVal test As Action(Of Form))
        ' klar shows that the register window was actually found; without it, a menu click that
        ' opened nothing would pass.
        Dim klar As Boolean = False
        Using svar As New StartDialogsvar(Function(f As Form)
                                              ' Returning False lets every other form through
                                              ' untouched, so only the shown register
                                              ' (minahyresgäster or Sök) gets test run on it, and
                                              ' it is closed afterwards.
                                              If Not f.Visible OrElse Not (TypeOf f Is minahyresgäster OrElse TypeOf f Is cl_skapa.Sök) Then Return False
                                              test(f)
                                              f.Close()
                                              klar = True
                                              Return True
                                          End Function)
            CType(StartHelper.Medlem(mdi, meny), MenuItem).PerformClick()
        End Using
        Assert.True(klar)
    End Sub

    ''' <summary>
    ''' The contract is the only one carrying the Gemensamma ytor code, so the whole 24 000 kr falls
    ''' to it; the two messages come in this order after the amount dialog.
    ''' </summary>
    <Fact>
    Public Sub Gemensamma_ytor_fördelas_på_avtalen_med_tillägget()
        IRegistermeny("Menu_Vind", Sub(f)
                                       Using svar As New StartDialogsvar(Dialog(Of cl_skapa.frmAddHyresomkostnader)(Sub(d) K(Of Control)(d, "TextBox1").Text = "24000", "Button1"),
                                                                         StartDialogsvar.Meddelande("Gemensamma ytor", "OK"), StartDialogsvar.Meddelande("Klart", "OK"))
                                           K(Of Button)(f, "Button2").PerformClick()
                                           Assert.Equal(0, svar.Kvar)
                                       End Using
                                       ' The amount entered is listed as one row in the register.
                                       Assert.Equal(1, K(Of ListView)(f, "ListView1").Items.Count)
                                   End Sub)
        ' The contract's only supplement of the code now carries the whole amount from today.
        Assert.Equal(24000.0, CDbl(Värde("SELECT Belopp FROM Tillägg WHERE Text = 'Gemensamma ytor' AND Fromdatum = '" & Today.ToShortDateString & "'")))
    End Sub

    ''' <summary>
    ''' No charge code for operating costs exists in the setup (only Parkering and Gemensamma ytor),
    ''' so a message says no contract was found, yet the cost itself is still saved.
    ''' </summary>
    <Fact>
    Public Sub Hyresomkostnader_utan_sin_tilläggskod_fördelas_inte()
        IRegistermeny("Menu_Hyresomkostnader", Sub(f)
                                                   Using svar As New StartDialogsvar(Dialog(Of cl_skapa.frmAddHyresomkostnader)(Sub(d) K(Of Control)(d, "TextBox1").Text = "5000", "Button1"),
                                                                                     StartDialogsvar.Meddelande("Hyresomkostnad", "OK"), StartDialogsvar.Meddelande("Avtal saknas", "OK"))
                                                       K(Of Button)(f, "Button2").PerformClick()
                                                       Assert.Equal(0, svar.Kvar)
                                                   End Using
                                               End Sub)
        Assert.Equal(5000.0, CDbl(Värde("SELECT Belopp FROM Hyresomkostnader")))
    End Sub

    ' Ändra on a chosen operating cost changes its row; no second period is added.
    <Fact>
    Public Sub Hyresomkostnad_ändras_på_sin_rad()
        ' One operating cost open from 2020-01-01, which is row 0 of the register's list.
        DalrorioRegisterTests.NyRad("Hyresomkostnader", "Hyresomkostnad-ID", "Belopp", 5000, "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__")
        IRegistermeny("Menu_Hyresomkostnader", Sub(f)
                                                   K(Of ListView)(f, "ListView1").Items(0).Selected = True
                                                   Using svar As New StartDialogsvar(Dialog(Of cl_skapa.frmAddHyresomkostnader)(Sub(d) K(Of Control)(d, "TextBox1").Text = "6000", "Button1"))
                                                       K(Of Button)(f, "Button3").PerformClick()
                                                       Assert.Equal(0, svar.Kvar)
                                                   End Using
                                               End Sub)
        ' Count and amount are compared as one array, so a failure shows both values together.
        Assert.Equal(New Object() {1L, 6000.0}, New Object() {CLng(Värde("SELECT COUNT(*) FROM Hyresomkostnader")), CDbl(Värde("SELECT Belopp FROM Hyresomkostnader"))})
    End Sub

    ''' <summary>
    ''' Button3 adds an interval named "18 månader" at 18 months; the same row is then chosen and
    ''' Button4 edits only its months to 20.
    ''' </summary>
    <Fact>
    Public Sub Underhållsintervall_läggs_till_och_ändras_från_registermenyn()
        IRegistermeny("TF_Intervall", Sub(f)
                                          Using svar As New StartDialogsvar(Dialog(Of cl_skapa.AddUppsägning)(Sub(d)
                                                                                                                                     K(Of Control)(d, "TextBox1").Text = "18 månader"
                                                                                                                                     K(Of Control)(d, "MaxBox2").Text = "18"
                                                                                                                                 End Sub, "Button1"))
                                              K(Of Button)(f, "Button3").PerformClick()
                                          End Using
                                          ' First throws if the add did not put the new interval
                                          ' in the list.
                                          K(Of ListView)(f, "ListView1").Items.Cast(Of ListViewItem).First(Function(i) i.Text = "18 månader").Selected = True
                                          Using svar As New StartDialogsvar(Dialog(Of cl_skapa.AddUppsägning)(Sub(d) K(Of Control)(d, "MaxBox2").Text = "20", "Button1"))
                                              K(Of Button)(f, "Button4").PerformClick()
                                          End Using
                                      End Sub)
        Assert.Equal(20L, CLng(Värde("SELECT månader FROM Intervall WHERE Namn = '18 månader'")))
        ' The name has to be in Database_intervallcoll as well as in the Intervall table.
        Assert.Contains(DalrorioMDI.Database_intervallcoll.Cast(Of cl_skapa.intervall), Function(i) i.namn = "18 månader")
    End Sub

    ''' <summary>
    ''' The owner is row 0; after the dialog its fourth column shows the user name, and the
    ''' in-memory owner holds it too.
    ''' </summary>
    <Fact>
    Public Sub Mobilinfo_sparar_användarnamnet_på_ägaren()
        DalrorioRegisterTests.IRegister("Fastighetsägare - mobil info", Sub(f)
                                                                              Dim lista As ListView = K(Of ListView)(f, "ListView1")
                                                                              lista.Items(0).Selected = True
                                                                              Using svar As New StartDialogsvar(Dialog(Of cl_skapa.frmMobinfo)(Sub(d)
                                                                                                                                                                       K(Of Control)(d, "TextBox18").Text = "42"
                                                                                                                                                                       K(Of Control)(d, "TextBox19").Text = "hemligt"
                                                                                                                                                                       K(Of Control)(d, "TextBox20").Text = "kvarnen"
                                                                                                                                                                   End Sub, "Button1"))
                                                                                  ' The list's double-click handler is private, so it
                                                                                  ' is found by reflection and called with the list as
                                                                                  ' sender, as a real double-click would call it.
                                                                                  f.GetType.GetMethod("ListView1_DoubleClick1", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, New Object() {lista, EventArgs.Empty})
                                                                                  Assert.Equal(0, svar.Kvar)
                                                                              End Using
                                                                              Assert.Equal("kvarnen", lista.Items(0).SubItems(3).Text)
                                                                          End Sub)
        ' The setup has a single owner, so First is that owner.
        Assert.Equal("kvarnen", DalrorioMDI.Database_ägarecoll.Cast(Of cl_skapa.Fastägare).First.mobilinfo_användarnamn)
    End Sub

    ''' <summary>Settings dialog, opened from the MDI: on every page and sub-page no caption is a setting's
    ''' name, every control lies inside its page and none covers another; Dröjsmålsdebitering's boxes are captioned.</summary>
    <Fact>
    Public Sub Inställningarnas_sidor_går_att_läsa()
        ' fel collects every layout problem found, so one failure lists them all.
        Dim fel As New List(Of String)
        Dim drö As String = ""
        ' Only the shown settings form is handled; any other form is let through by returning
        ' False.
        Using svar As New StartDialogsvar(Function(f As Form)
                                              If f.GetType.Name <> "frm_inställningar" OrElse Not f.Visible Then Return False
                                              ' Each GroupBox is one page: it is shown and brought
                                              ' to front on its own, laid out with DoEvents,
                                              ' checked, and hidden again. ToList copies the list,
                                              ' because BringToFront changes the order of
                                              ' f.Controls.
                                              For Each sida As GroupBox In f.Controls.OfType(Of GroupBox)().ToList
                                                  sida.Visible = True : sida.BringToFront() : Application.DoEvents()
                                                  Granska(sida, sida.Text, fel)
                                                  sida.Visible = False
                                              Next
                                              ' The two late-payment check boxes are read while
                                              ' the form is open, for the caption check after it
                                              ' closes.
                                              drö = M(Of Control)(f, "CheckBox8").Text & "/" & M(Of Control)(f, "CheckBox38").Text
                                              f.Close()
                                              Return True
                                          End Function)
            CType(StartHelper.Medlem(mdi, "Visa_Inställningar"), MenuItem).PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        Assert.True(fel.Count = 0, String.Join(vbLf, fel))
        Assert.Equal("Använd dröjsmålsdebitering/Visa text på avin", drö)
    End Sub

    ''' <summary>
    ''' Goes through box's direct children; for nested GroupBoxes it calls itself with the path
    ''' "page/subpage" as sida, so errors name where they were found.
    ''' </summary>
    Private Shared Sub Granska(ByVal box As Control, ByVal sida As String, ByVal fel As List(Of String))
        Dim barn As List(Of Control) = box.Controls.Cast(Of Control).ToList
        For Each c As Control In barn
            ' A caption of one word with no spaces, starting in lower case and at least seven
            ' letters long, looks like a setting's name: "glömejdgr" matches, while "Använd
            ' dröjsmålsdebitering" does not (upper case first, and a space).
            If Text.RegularExpressions.Regex.IsMatch(c.Text, "^[a-zåäö][A-Za-zåäöÅÄÖ_]{6,}$") Then fel.Add(sida & ": '" & c.Text & "'")
            ' Bounds are in the parent's coordinates, so they are tested against box's
            ' ClientRectangle, not its Bounds.
            If Not box.ClientRectangle.Contains(c.Bounds) Then fel.Add(sida & ": '" & c.Text & "' utanför sidan " & c.Bounds.ToString)
            ' Only the siblings after c are taken, so each pair is tested once and no control is
            ' tested against itself.
            For Each d As Control In barn.Skip(barn.IndexOf(c) + 1)
                If c.Bounds.IntersectsWith(d.Bounds) Then fel.Add(sida & ": '" & c.Text & "' över '" & d.Text & "'")
            Next
            If TypeOf c Is GroupBox Then Granska(c, sida & "/" & c.Text, fel)
        Next
    End Sub

    ''' <summary>Skapa's contract step of a customer whose licence lists turnover rent: Button10 opens cyvovel's turnover-rent window.</summary>
    <Fact>
    Public Sub Skapa_avtal_med_omsättningshyra_visar_omsättningshyran()
        ' Set before Skapa opens, so Skapa sees this company when it builds its contract step.
        DalrorioMDI.progsetting.company = "Företaget ABB"
        Dim visat As String = Nothing
        ' Exceptions inside the dialog handler are kept in fel so the Skapa form is still closed;
        ' they are thrown again after the Using.
        Dim fel As Exception = Nothing
        Using svar As New StartDialogsvar(Function(f As Form)
                                              If Not TypeOf f Is Skapa OrElse Not f.Visible Then Return False
                                              Try
                                                  Klick(f, "Button_Nästa")
                                                  ' Lgh 1002 is the object with no contract in the
                                                  ' setup.
                                                  K(Of ListView)(f, "ListView2").Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Lgh 1002").Selected = True
                                                  Klick(f, "Button_Nästa")
                                                  ' Button8 opens the new-tenant fields, Button7 saves
                                                  ' the typed tenant, and the next step is the
                                                  ' contract.
                                                  Klick(f, "Button8")
                                                  K(Of Control)(f, "HG_Namn").Text = "Olle Omsättning"
                                                  K(Of Control)(f, "HG_Persnr").Text = "19920101-1234"
                                                  Klick(f, "Button7")
                                                  Klick(f, "Button_Nästa")
                                                  M(Of ComboBox)(f, "ComboBox8").SelectedIndex = 3
                                                  ' Button1 works out the turnover rent into Label4;
                                                  ' the text is taken before Button2 closes the
                                                  ' window.
                                                  Using oms As New StartDialogsvar(Dialog(Of cyvovel.frmVisaOmsättning)(Sub(d)
                                                                                                                                              K(Of Control)(d, "TextBox1").Text = "1000000"
                                                                                                                                              K(Of Control)(d, "TextBox2").Text = "10"
                                                                                                                                              K(Of Button)(d, "Button1").PerformClick()
                                                                                                                                              visat = K(Of Control)(d, "Label4").Text
                                                                                                                                          End Sub, "Button2"))
                                                      M(Of Button)(f, "Button10").PerformClick()
                                                  End Using
                                              Catch ex As Exception
                                                  fel = ex
                                              End Try
                                              f.Close()
                                              Return True
                                          End Function)
            CType(StartHelper.Medlem(mdi, "Skapa_Avtal"), MenuItem).PerformClick()
        End Using
        ' ExceptionDispatchInfo keeps the original stack trace when the handler's exception is
        ' thrown again here.
        If fel IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(fel).Throw()
        ' 1 000 000 kr turnover at 10 gives 100 000 kr, so the 10 works as a percentage.
        Assert.Equal("Omsättningshyra: 100000 kr", visat)
    End Sub

    ''' <summary>cl_skapa's calls no screen of the program makes, called as their callers would: the
    ''' journal numbering choices, a board member, a post-it removed, a unit price.</summary>
    <Fact>
    Public Sub Biblioteksanrop_ger_sina_resultat()
        ' Klass gives a cl_skapa.Class1 whose methods are called directly, with no screen in front
        ' of them.
        Dim c As cl_skapa.Class1 = DalrorioMDI.Klass()
        ' The first journal-settings answer is held in egen; the two answers have the same effect
        ' because the two calls below each open the dialog.
        Dim egen As Func(Of Form, Boolean) = Dialog(Of cl_skapa.frmjournalinst)(Sub(d) K(Of RadioButton)(d, "RadioButton2").Checked = True, "Button1")
        Dim inre As Integer, dep As Integer, apris As Double, borta As Boolean
        ' The answers match the calls below in order: two journal dialogs, the board member, the
        ' removal confirmation with Yes, and the unit price.
        Using svar As New StartDialogsvar(egen, Dialog(Of cl_skapa.frmjournalinst)(Sub(d) K(Of RadioButton)(d, "RadioButton2").Checked = True, "Button1"),
                                          Dialog(Of cl_skapa.frmaddstymedlem)(Sub(d)
                                                                                                       K(Of RadioButton)(d, "RadioButton2").Checked = True
                                                                                                       K(Of Control)(d, "TextBox1").Text = "Stina Styrelse"
                                                                                                       K(Of Control)(d, "TextBox2").Text = "Ordförande"
                                                                                                   End Sub, "Button1"),
                                          StartDialogsvar.Meddelande("Ta bort", "Yes"),
                                          Dialog(Of cl_skapa.frmAngeandel)(Sub(d) K(Of Control)(d, "TextBox1").Text = "12,5", "Button1"))
            inre = c.VisaInreJYttreJ()
            dep = c.VisaDepJ()
            ' The board member is added for the setup's only owner, with the tenant collection
            ' passed in as well.
            c.AddStyrelseMedlem(DalrorioMDI.Database_ägarecoll.Cast(Of cl_skapa.Fastägare).First, DalrorioMDI.Database_hgcoll)
            ' The post-it is made just before it is removed, so Tabort_Postit gets a real id.
            Dim lapp As Long = DalrorioRegisterTests.NyRad("Komihåg", "Komihåg-ID", "Beskrivning", "Ring Eva", "Datum", Today.ToShortDateString)
            borta = c.Tabort_Postit(New cl_skapa.postitlapp With {.id = lapp})
            ' The price is typed with a decimal comma, and the test expects it back as 12.5.
            apris = c.AngeApris()
            Assert.Equal(0, svar.Kvar)
        End Using
        ' The object arrays compare both type and value, so the two journal choices have to come
        ' back as Integer and the price as Double.
        Assert.Equal(New Object() {2, 2, True, 12.5}, New Object() {inre, dep, borta, apris})
        ' With RadioButton2 chosen, the journal choice is stored in Settings as 2.
        Assert.Equal(2L, CLng(Värde("SELECT BrfJournalval FROM Settings")))
        Assert.Equal("Ordförande", CStr(Värde("SELECT uppgift FROM Styrelse WHERE Namn = 'Stina Styrelse'")))
        ' Null here means no Komihåg row is left after the removal.
        Assert.Null(Värde("SELECT Beskrivning FROM Komihåg"))

        ' A language, the SOLRANIA tenant, the contract's e-invoice address and a letter template.
        Directory.CreateDirectory(Path.Combine(mapp, "Mallar"))
        ' The Mallar folder made just above is where Add_brevmall is expected to write
        ' brevmall1.rtf; the contract is the setup's only one.
        Dim avt As cl_skapa.avtal = DalrorioMDI.Database_avtalcoll.Cast(Of cl_skapa.avtal).First
        Dim språk As cl_skapa.språk, hg As cl_skapa.hyresgäst, mall As Object
        ' These four dialogs are matched as plain Form, so they are answered purely in the order
        ' the calls below open them.
        Using svar As New StartDialogsvar(Dialog(Of Form)(Sub(d) K(Of Control)(d, "MaxBox1").Text = "Engelska", "Button1"),
                                          Dialog(Of Form)(Sub(d) K(Of ListBox)(d, "ListBox1").SelectedIndex = 0, "Button1"),
                                          Dialog(Of Form)(Sub(d) K(Of Control)(d, "TextBox1").Text = "Eva AB", "Button1"),
                                          Dialog(Of Form)(Sub(d) K(Of Control)(d, "TextBox1").Text = "Välkomstbrev", "Button1"))
            språk = c.Add_Språk()
            ' The contract has one tenant, so index 0 of the list is that tenant.
            hg = c.VäljSOLRANIA(avt.Hyresgäster)
            ' The name typed in is stored on the contract object itself and checked through
            ' bgcinvoice_adress_namn.
            c.AngeEFAviseringsadress(avt)
            mall = c.Add_brevmall(New RichTextBox With {.Text = "Välkommen"})
            Assert.Equal(0, svar.Kvar)
        End Using
        Assert.Equal("Engelska", språk.namn)
        Assert.Equal("Eva Hyresgäst", hg.Namn)
        Assert.Equal("Eva AB", avt.bgcinvoice_adress_namn)
        Assert.NotNull(mall)
        Assert.True(File.Exists(Path.Combine(mapp, "Mallar", "brevmall1.rtf")))
    End Sub

    ' A month's charges (Summeratillägg, Summeratilläggsindex, not per year) count a charge that starts within the
    ' month for its days: 3 000 kr a quarter from 2026-03-11 gives 1 000 × 21/31 for March, with A-1's 100 kr a month 777 kr.
    <Fact>
    Public Sub Månadens_tillägg_räknar_ett_tillägg_som_börjar_i_månaden()
        Dim avt As cl_skapa.avtal = DalrorioMDI.Database_avtalcoll.Cast(Of cl_skapa.avtal).First
        ' Kod-ID 1 is the Parkering code from the setup; Period 3 makes 3 000 kr a quarter, 1 000
        ' kr a month, and 2026-03-11 to 2026-03-31 is 21 days.
        DalrorioRegisterTests.NyRad("Tillägg", "Tilläggs-ID", "Avtals-ID", avt.ID, "Kod-ID", 1, "Konto", "3011", "Text", "Parkering", "Belopp", 3000, "Fromdatum", "2026-03-11", "Tomdatum", "____-__-__", "Period", 3, "Ordningstal", 2)
        Dim c As cl_skapa.Class1 = DalrorioMDI.Klass()
        Dim moms As Double = 0
        ' 1 000 × 21/31 is 677.42 and the setup's 100 kr a month makes 777.42, so both methods
        ' have to come out at exactly 777; moms is passed ByRef to each.
        Assert.Equal(New Double() {777, 777}, New Double() {c.Summeratillägg(avt.ID, "2026-03-01", False, moms), c.Summeratilläggsindex(avt, "2026-03-01", False, moms)})
    End Sub

    ' A charge stored without a VAT rate can't be summed: the user is told so, the sum isn't passed off as no charges.
    <Fact>
    Public Sub Tillägg_som_inte_kan_summeras_visar_felet()
        Dim avt As cl_skapa.avtal = DalrorioMDI.Database_avtalcoll.Cast(Of cl_skapa.avtal).First
        ' Every supplement row loses its VAT rate, including the setup's Gemensamma ytor row.
        DalrorioMDI.connobj.Execute("UPDATE Tillägg SET Momssats = NULL")
        Dim c As cl_skapa.Class1 = DalrorioMDI.Klass()
        Dim moms As Double = 0
        ' One "Fel" message is expected from each of the two sums below.
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Fel", "OK"), StartDialogsvar.Meddelande("Fel", "OK"))
            c.Summeratillägg(avt.ID, Today.ToShortDateString, True, moms)
            c.Summeratilläggsindex(avt, Today.ToShortDateString, True, moms)
            ' Visade goes into the failure message so a wrong or missing message can be seen.
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
    End Sub

    ''' <summary>
    ''' The newest notice covers last month, so the new supplement starts on the first of this
    ''' month.
    ''' </summary>
    <Fact>
    Public Sub Nytt_tillägg_läggs_på_avtalet_från_dagen_efter_sista_avin()
        Dim mo As frm_minaobjekt = MinaObjektPå("Avtal")
        Using svar As New StartDialogsvar(Dialog(Of cl_skapa.AddTillägg)(Sub(d)
                                                                                                Dim kod As ComboBox = K(Of ComboBox)(d, "Kod")
                                                                                                ' The code is picked by name, not by index, so the
                                                                                                ' test does not depend on the order of the list.
                                                                                                kod.SelectedItem = kod.Items.Cast(Of cl_skapa.Koder).First(Function(k) k.Namn = "Parkering")
                                                                                                K(Of Control)(d, "Belopp").Text = "1200"
                                                                                            End Sub, "Button1"))
            M(Of Button)(mo, "Ny_Rad").PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        ' The day after last month's notice ended, for example 2026-04-01 when the notice ran to
        ' 2026-03-31.
        Dim första As String = New Date(Today.Year, Today.Month, 1).ToShortDateString
        ' One SELECT joins amount, dates and notice id with "||"; Tilläggsavi-ID 0 means the row
        ' is left for the next notice, whereas the -1 in the one-off test kept it off. The amount
        ' reads "1200.0", so it is stored as a real.
        Assert.Equal("1200.0|" & första & "|____-__-__|0", CStr(Värde("SELECT Belopp || '|' || Fromdatum || '|' || Tomdatum || '|' || [Tilläggsavi-ID] FROM Tillägg WHERE Text = 'Parkering'")))
        ' The new supplement also has to show up in the open Mina objekt list, not only in the
        ' table.
        Assert.Contains(M(Of ListView)(mo, "ListView2").Items.Cast(Of ListViewItem), Function(i) i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Any(Function(si) si.Text = "Parkering"))
    End Sub
End Class
