Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' Behind the licence check: the Verksamhetsinriktning and Gemensamma ytor registers, Mina
''' objekt's fault list after a fault is saved, and the report agent's due run over a contract made in Skapa. One
''' owner with a property and a vacant object, as the program stores them.
''' </summary>
<Collection("Dalrorio-start")>
Public Class RegisterAvtalTests
    Inherits MdiTest

    Private ReadOnly sökväg As String

    Public Sub New()
        StartHelper.GiltigLicens(1)
        sökväg = StartHelper.ÖppnaNyDatabas(mapp)
        Dim äg As Long = DalrorioRegisterTests.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Test", "Orgnummer", "556000-0001", "Bankgiro", "111-1111")
        Dim fa As Long = DalrorioRegisterTests.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", "Kvarnen 1", "Fastighetsnamn", "Kvarnen")
        Dim adr As Long = DalrorioRegisterTests.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan 1", "Postnr", "111 22", "Ort", "Staden")
        DalrorioRegisterTests.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1002", "Lghnr", "1102", "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Hyra", 80000, "Storlek", 50, "From", "1900-01-01", "Tom", "____-__-__")
    End Sub

    ''' <summary>A register opened by the MDI's menu item (modal); test runs in it while it is shown.</summary>
    Private Sub IRegister(ByVal meny As String, ByVal test As Action(Of minahyresgäster))
        IDialog(Of minahyresgäster)(Sub() M(Of MenuItem)(mdi, meny).PerformClick(), test)
    End Sub

    Private Shared Function Texter(ByVal f As minahyresgäster) As String()
        Return K(Of ListView)(f, "ListView1").Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray
    End Function

    ' Ny saves the entry to Verksamhet; the list shows it at once and again when the register is opened anew
    ' (the MDI reads the register again as it closes).
    <Fact>
    Public Sub Verksamhetsinriktning_ny_visas_i_registret_och_när_det_öppnas_igen()
        DalrorioMDI.progsetting.company = "Stiftelsen Hotellhem i Stockholm"
        mdi = StartHelper.StartaPå(sökväg)
        IRegister("Menu_Verksamhet", Sub(f)
                                         Using svar As New StartDialogsvar(Dialog(Of cl_skapa.AddKategori)(Sub(d) K(Of Control)(d, "MaxBox1").Text = "Restaurang", "Button1"))
                                             Klick(f, "Button2")
                                         End Using
                                         Assert.Equal(New String() {"Restaurang"}, Texter(f))
                                     End Sub)
        Assert.NotNull(Värde("SELECT [Verksamhet-ID] FROM Verksamhet WHERE Namn = 'Restaurang'"))
        IRegister("Menu_Verksamhet", Sub(f) Assert.Equal(New String() {"Restaurang"}, Texter(f)))
    End Sub

    ' A chosen row of Gemensamma ytor enables Ändra and Ta bort; a double-click changes its amount.
    <Fact>
    Public Sub Gemensamma_ytor_vald_rad_kan_ändras_med_dubbelklick()
        mdi = StartHelper.StartaPå(sökväg)
        IRegister("Menu_Vind", Sub(f)
                                   Using svar As New StartDialogsvar(Dialog(Of cl_skapa.frmAddHyresomkostnader)(Sub(d)
                                                                                                               K(Of Control)(d, "TextBox1").Text = "1200"
                                                                                                               K(Of CheckBox)(d, "CheckBox1").Checked = True
                                                                                                           End Sub, "Button1"),
                                                                     StartDialogsvar.Meddelande("Gemensamma ytor", "OK"), StartDialogsvar.Meddelande("Avtal saknas", "OK"))
                                       Klick(f, "Button2")
                                   End Using
                                   Dim lista As ListView = K(Of ListView)(f, "ListView1")
                                   lista.Items(0).Selected = True
                                   Assert.True(Knapp(f, "Button3").Enabled)
                                   Assert.True(Knapp(f, "Button4").Enabled)
                                   Using svar As New StartDialogsvar(Dialog(Of cl_skapa.frmAddHyresomkostnader)(Sub(d) K(Of Control)(d, "TextBox1").Text = "1500", "Button1"))
                                       GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(lista, New Object() {EventArgs.Empty})
                                       Assert.Equal(0, svar.Kvar)
                                   End Using
                                   Assert.Contains("1500", lista.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text))
                               End Sub)
        Assert.Equal(1500.0, CDbl(Värde("SELECT MAX(Belopp) FROM Gemensammaytor")))
    End Sub

    ' A fault saved from Mina objekt's TF tab is listed there without a type picked first.
    <Fact>
    Public Sub Felanmälan_listas_i_mina_objekt_direkt_efter_sparandet()
        mdi = StartHelper.StartaPå(sökväg)
        M(Of MenuItem)(mdi, "Menu_Visa_MO").PerformClick()
        Application.DoEvents()
        Dim mo As frm_minaobjekt = DalrorioMDI.frmMinaObjekt
        mo.VisaObjekt(DalrorioMDI.Database_hocoll.Cast(Of cl_skapa.hyresobjekt).First(Function(h) h.Namn = "Lgh 1002"))
        M(Of TabControl)(mo, "TabControl1").SelectedTab = M(Of TabPage)(mo, "TF")
        Application.DoEvents()
        Using svar As New StartDialogsvar(Dialog(Of cl_teknik.frmFel)(Sub(d) K(Of Control)(d, "MaxBox6").Text = "Läckande element", "Button1"))
            M(Of MenuItem)(mo, "Skapa_Felanmälan").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        Assert.NotNull(Värde("SELECT [Fel-ID] FROM Felanmälningar WHERE Beskrivning = 'Läckande element'"))
        Assert.Contains("Läckande element", M(Of ListView)(mo, "ListView9").Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text))
    End Sub

    ' A contract made in Skapa is built by 002's contract builder, so the report agent's due run runs.
    <Fact>
    Public Sub Rapportagenten_kör_en_förfallen_rapport_med_ett_avtal_från_skapa()
        mdi = StartHelper.StartaPå(sökväg)
        DalrorioRegisterTests.SkapaAvtal(mdi, "Lgh 1002", "Olle Ny", "19900101-1234")
        Dim avtid As Long = CLng(Värde("SELECT [Avtals-ID] FROM Avtal"))
        DalrorioRegisterTests.NyRad("AutoGenRapporter", "Auto-ID", "Rapport", AgentPlugin.AgentTestRapport.Namn, "Datum", Today.AddDays(-1).ToShortDateString, "Tid", "06:00", "intervall", "Dagligen", "Media", "")
        AgentTests.LäggInPlugin()
        ' The report agent behind its licence check, as in AgentTests: the settings a valid key gives, then its start's
        ' opening of the database named by databassökväg (this test's).
        Dim agent As New report_manager.Form1
        AgentTests.SättFält(agent, "progsetting", New cl_skapa.progsettings With {.stegversion = 2, .maxobjekt = 10000, .antalanvändare = 1})
        AgentTests.Kör(agent, "ÖppnaDatabas")
        AgentTests.Kör(agent, "KörRapporter")
        Assert.Contains(AgentPlugin.AgentTestRapport.Namn & ": rapporten är uttagen.", AgentTests.Rader(CType(AgentTests.Fält(agent, "ListView2"), ListView)))
        Assert.Contains(CType(AgentTests.Fält(agent, "AvtCollection"), cl_skapa.AvtalCollection).Cast(Of cl_skapa.avtal), Function(a) a.ID = avtid)
        Assert.Equal(Today.AddDays(1).ToShortDateString, CStr(Värde("SELECT Datum FROM AutoGenRapporter")))
    End Sub
End Class
