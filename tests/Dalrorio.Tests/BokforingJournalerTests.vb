Imports System.IO
Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' Behind the licence check: Register > Bokföringskonton's edit, the Journaler lists after a notice run's
''' journals, Mina objekt's object buttons after another object is clicked, Rapporter's Skicka to the managers' portal
''' (the FTP and SQL Server stand-ins at the portal settings) and the owner change of Historik Bostadsrätter, and
''' the Bokföringskonton account picker's Ny > Hämta konto från Visma.
''' </summary>
<Collection("Dalrorio-start")>
Public Class BokforingJournalerTests
    Inherits MdiTest

    ''' <summary>One owner, a property and two vacant objects (Lgh 1001, 60 m², and Lgh 1002, 50 m²); mer adds to them; then the program started.</summary>
    Private Sub Starta(Optional ByVal mer As Action(Of Long) = Nothing)
        StartHelper.GiltigLicens(1)
        Dim sökväg As String = StartHelper.ÖppnaNyDatabas(mapp)
        Dim äg As Long = DalrorioRegisterTests.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Test", "Orgnummer", "556000-0001", "Brf", -1)
        Dim fa As Long = DalrorioRegisterTests.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", "Kvarnen 1", "Fastighetsnamn", "Kvarnen")
        Dim adr As Long = DalrorioRegisterTests.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan 1", "Postnr", "111 22", "Ort", "Staden")
        For Each o As Object() In {New Object() {"Lgh 1001", 60}, New Object() {"Lgh 1002", 50}}
            DalrorioRegisterTests.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", o(0), "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Hyra", 80000, "Storlek", o(1), "From", "1900-01-01", "Tom", "____-__-__")
        Next
        If mer IsNot Nothing Then mer(CLng(Värde("SELECT [HyresObjekt-ID] FROM Hyresobjekt WHERE Namn = 'Lgh 1001'")))
        mdi = StartHelper.StartaPå(sökväg)
    End Sub

    Private Shared Sub Dubbelklick(ByVal c As Control)
        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>The register the MDI's menu item opens: its rows (the first column).</summary>
    Private Shared Function Registerrader(ByVal mdi As DalrorioMDI, ByVal meny As String) As String()
        Dim rader As String() = Nothing
        IDialog(Of minahyresgäster)(Sub() CType(StartHelper.Medlem(mdi, meny), MenuItem).PerformClick(),
                                    Sub(f) rader = K(Of ListView)(f, "ListView1").Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray)
        Return rader
    End Function

    ' The Hyresfordringar row (account 1510) double-clicked, 1910 picked in the chart: saved, and the
    ' program's accounts (which the notice run books on) and the list have it.
    <Fact>
    Public Sub Bokföringskonton_ett_ändrat_konto_sparas_och_används()
        Starta()
        Dim rader As String() = Nothing
        IDialog(Of minahyresgäster)(Sub() CType(StartHelper.Medlem(mdi, "Visa_Bokföringskonton"), MenuItem).PerformClick(),
            Sub(f)
                Dim lista As ListView = K(Of ListView)(f, "ListView1")
                lista.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Hyresfordringar" AndAlso i.SubItems(1).Text = "1510").Selected = True
                Using svar As New StartDialogsvar(Dialog(Of cl_skapa.Sök)(Sub(d) K(Of ListView)(d, "ListView1").Items.Cast(Of ListViewItem).First(Function(i) i.Text = "1910").Selected = True, "Button1"))
                    Dubbelklick(lista)
                    Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                End Using
                rader = lista.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text).ToArray
            End Sub)
        Assert.Equal("1910", CStr(Värde("SELECT HF FROM Bokföringskonton")))
        Assert.Equal("1910", DalrorioMDI.Database_bokfkonton.HF)
        Assert.Contains("Hyresfordringar 1910", rader)
    End Sub

    ' In Bokföringskonton's account picker, Ny > Hämta konto från Visma twice (VismaTests' company, named as the owner,
    ' with 1510, 1930 and 3010): its new account 3010 is stored once and listed by the picker and by Register > Kontoplan.
    <Fact>
    Public Sub Bokföringskonton_konto_hämtat_från_Visma_sparas_en_gång_och_listas()
        Using visma As New VismaTests
            Starta(Sub(ho)
                       DalrorioMDI.progsetting.koppling_vismaadministration = True
                       DalrorioMDI.connobj.Execute("UPDATE Fastighetsägare SET Namn = 'Fastighets AB Björken'")
                   End Sub)
            Dim valbara As String() = Nothing
            IDialog(Of minahyresgäster)(Sub() CType(StartHelper.Medlem(mdi, "Visa_Bokföringskonton"), MenuItem).PerformClick(),
                Sub(f)
                    Dim lista As ListView = K(Of ListView)(f, "ListView1")
                    lista.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Hyresfordringar").Selected = True
                    IDialog(Of cl_skapa.Sök)(Sub() Dubbelklick(lista),
                        Sub(d)
                            For n As Integer = 1 To 2
                                Using svar As New StartDialogsvar(Dialog(Of cl_skapa.frmKtoFrom)(Sub(x) Return, "ButtonX1"), Dialog(Of cl_skapa.Sök)(Sub(x) Return, "Button1"))
                                    Knapp(d, "Button3").PerformClick()
                                    Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                                End Using
                            Next
                            valbara = K(Of ListView)(d, "ListView1").Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray
                        End Sub)
                End Sub)
            Assert.Equal(1, CInt(Värde("SELECT COUNT(*) FROM Kontoplan WHERE Konto = '3010'")))
            Assert.Equal(1, CInt(Värde("SELECT COUNT(*) FROM Kontoplan WHERE Konto = '1510'")))
            Assert.Equal(1, valbara.Count(Function(k) k = "3010"))
            Assert.Equal(1, Registerrader(mdi, "Visa_Kontoplan").Count(Function(k) k = "3010"))
        End Using
    End Sub

    ' After a notice run, its notice journal and a payment journal written from Kom ihåg, Register > Journaler >
    ' Avijournaler and Inbetalningsjournaler each list the journal of their kind.
    <Fact>
    Public Sub Journaler_listar_journalerna_som_körningen_skrev()
        Using avi As New AviseraMdiTests
            avi.Starta()
            avi.Avisering(AviseraMdiTests.Januari, Sub(f) AviseraMdiTests.Spara(f))
            ' A payment of the first notice as the payment screen stores it. The journals are not printed (Klart: No).
            Dim aviid As Long = CLng(Värde("SELECT MIN([Avi-ID]) FROM Avier"))
            StartHelper.NyRad("Avirader", "Avirad-ID", "Avi-ID", aviid, "Datum", Today.ToString("yyyy-MM-dd"), "Belopp1", 8000, "Belopp2", 8000, "Konto1", "1920", "Konto2", "1510", "betalning", 1, "Notering", DBNull.Value)
            DalrorioMDI.connobj.Execute("UPDATE Avier SET Rest = 0, Fullbetald = '" & Today.ToString("yyyy-MM-dd") & "' WHERE [Avi-ID] = " & aviid)
            Dim visade As List(Of String) = avi.Komihåg("EJ journalförd", Sub(f)
                                                                           Knapp(f, "Button_Nästa").PerformClick()
                                                                           Knapp(f, "Button2").PerformClick()
                                                                           Knapp(f, "Button_Nästa").PerformClick()
                                                                           Knapp(f, "Button_Nästa").PerformClick()
                                                                           Knapp(f, "Button3").PerformClick()
                                                                           Knapp(f, "Button_Nästa").PerformClick()
                                                                           Knapp(f, "Button_Nästa").PerformClick()
                                                                       End Sub, StartDialogsvar.Meddelande("Klart", "No"), StartDialogsvar.Meddelande("Aviseringsjournal", "OK"),
                                                                          StartDialogsvar.Meddelande("Klart", "No"), StartDialogsvar.Meddelande("Inbetalningsjournal", "OK"))
            Assert.False(visade.Any(Function(v) v.StartsWith("oväntad")), String.Join("; ", visade))
            Dim program As DalrorioMDI = Application.OpenForms.OfType(Of DalrorioMDI)().First()
            Dim aj As String() = Registerrader(program, "VisaAjournaler")
            Dim ij As String() = Registerrader(program, "VisaIjournaler")
            Dim filer As String() = Directory.GetFiles(Path.Combine(DalrorioMDI.progsetting.databaspath, "Journaler")).Select(Function(f) Path.GetFileName(f)).ToArray
            Assert.True(aj.Length = 1 AndAlso aj(0).StartsWith("AJ"), String.Join(", ", aj) & " | " & String.Join("; ", visade))
            Assert.True(ij.Length = 1 AndAlso ij(0).StartsWith("IJ"), String.Join(", ", ij))
            Assert.Equal(filer.OrderBy(Function(f) f), aj.Concat(ij).OrderBy(Function(f) f))
        End Using
    End Sub

    ''' <summary>A click on the object's row in Mina objekt's list (Grid1).</summary>
    Private Shared Sub KlickaObjekt(ByVal mo As frm_minaobjekt, ByVal namn As String)
        GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(M(Of DataGridView)(mo, "Grid1"), New Object() {New DataGridViewCellEventArgs(1, Rader(mo).IndexOf(namn) + 2)})
    End Sub

    ' Lgh 1001 clicked and its row in the object info selected, then Lgh 1002 clicked: Ändra changes Lgh 1002.
    <Fact>
    Public Sub Mina_objekt_knapparna_följer_det_senast_klickade_objektet()
        Starta()
        CType(StartHelper.Medlem(mdi, "Menu_Visa_MO"), MenuItem).PerformClick()
        Application.DoEvents()
        Dim mo As frm_minaobjekt = DalrorioMDI.frmMinaObjekt
        M(Of TabControl)(mo, "TabControl1").SelectedTab = M(Of TabPage)(mo, "HOInfo")
        KlickaObjekt(mo, "Lgh 1001")
        M(Of ListView)(mo, "ListView7").Items(2).Selected = True
        KlickaObjekt(mo, "Lgh 1002")
        Using svar As New StartDialogsvar(Dialog(Of cl_skapa.HOinfo)(Sub(d) K(Of Control)(d, "MaxBox3").Text = "55", "Button1"))
            M(Of Button)(mo, "Button10").PerformClick()
        End Using
        Assert.Equal(55.0, CDbl(Värde("SELECT Storlek FROM Hyresobjekt WHERE Namn = 'Lgh 1002'")))
        Assert.Equal(60.0, CDbl(Värde("SELECT Storlek FROM Hyresobjekt WHERE Namn = 'Lgh 1001'")))
    End Sub

    ''' <summary>
    ''' The managers' portal for test, on RapporterMdiTests' program started with a key that has the portal and automatic
    ''' reports, the customer number and folder in the Settings row as Förvaltarportalen saves them, and with its owner a
    ''' portal customer (Portalkunder as Förvaltarportalen stores it): the portal's FTP (the owner's folder in the
    ''' customer's folder) and SQL Server (Portal_Filer) stand-ins at DALRORIO_PORTALFTP and DALRORIO_PORTALHOST, with
    ''' Databas\SQLconnstrWebfel unset as on a new machine. test gets the program, the owner's folder on the FTP server
    ''' and the SQL Server stand-in's address.
    ''' </summary>
    Private Sub MedPortalen(ByVal test As Action(Of RapporterMdiTests, String, String))
        Dim förra As String = GetSetting("Dalrorio", "Databas", "SQLconnstrWebfel", "")
        Try
            DeleteSetting("Dalrorio", "Databas", "SQLconnstrWebfel")
        Catch ex As ArgumentException
        End Try
        Dim ftpport As Integer = LedigPort()
        Dim ftp As Process = Nothing
        Using r As New RapporterMdiTests(Sub()
                                             DalrorioMDI.progsetting.harförvaltarportal = True
                                             DalrorioMDI.progsetting.autorapporter = True
                                             StartHelper.NyRad("Settings", "", "portalkundnummer", "4711", "portalkundkatalog", "DALR")
                                             StartHelper.NyRad("Portalkunder", "", "Fastighetsägare-ID", Värde("SELECT [Fastighetsägare-ID] FROM Fastighetsägare"), "Katalog", "1", "username", "förvaltare", "password", "hemligt1", "upplagd", -1, "upplagdär", "2026-12-01", "SkapadNär", "2026-12-01 10:00")
                                         End Sub)
            Try
                Dim ägarmapp As String = Path.Combine(mapp, "ftp", "Portal", "DALR", CStr(Värde("SELECT [Fastighetsägare-ID] FROM Fastighetsägare")))
                Directory.CreateDirectory(ägarmapp)
                ftp = FjarrvardarTests.Server("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p " & ftpport & " -w -d """ & Path.Combine(mapp, "ftp") & """ -u ftpuser -P FTP_PASSWORD", ftpport)
                Dim server As String = r.Portal({"CREATE TABLE Portal_Filer (ID INTEGER PRIMARY KEY, KundID TEXT, UserID TEXT, Uppladdad TEXT, Filnamn TEXT, Sökväg TEXT, Storlek INTEGER, Typ TEXT, Mapp TEXT, förattest INTEGER, [Dokument-ID] INTEGER)"})
                Environment.SetEnvironmentVariable("DALRORIO_PORTALHOST", server)
                Environment.SetEnvironmentVariable("DALRORIO_PORTALFTP", "127.0.0.1:" & ftpport)
                test(r, ägarmapp, server)
            Finally
                Environment.SetEnvironmentVariable("DALRORIO_PORTALHOST", Nothing)
                Environment.SetEnvironmentVariable("DALRORIO_PORTALFTP", Nothing)
                If ftp IsNot Nothing Then ftp.Kill()
                If förra <> "" Then SaveSetting("Dalrorio", "Databas", "SQLconnstrWebfel", förra)
            End Try
        End Using
    End Sub

    ''' <summary>The portal's Portal_Filer rows of the owner under the customer's folder whose link names the file on the portal's FTP server.</summary>
    Private Shared Function Portalfiler(ByVal server As String, ByVal fil As String) As Integer
        Return RapporterMdiTests.Portalrader(server, "SELECT COUNT(*) FROM Portal_Filer WHERE KundID = 'DALR' AND UserID = '" & CLng(Värde("SELECT [Fastighetsägare-ID] FROM Fastighetsägare")) &
                                                     "' AND Sökväg LIKE '%@" & Environment.GetEnvironmentVariable("DALRORIO_PORTALFTP") & "/Portal/DALR/%/" & Path.GetFileName(fil) & "'")
    End Function

    ' Rapporter's Skicka to the managers' portal: the report lands on the portal's FTP server and in its
    ' Portal_Filer, with its GenRapporter row.
    <Fact>
    Public Sub Rapporter_skickar_rapporten_till_förvaltarportalens_ftp_och_databas()
        MedPortalen(Sub(r, ägarmapp, server)
                        Dim frm As Rapporter.frmRapporter = r.Rapporter()
                        Dim sel As Control = RapporterMdiTests.Välj(frm, "Hyresobjektlista")
                        CType(sel.Controls.Find("RadioButton1", True)(0), RadioButton).Checked = True
                        RapporterMdiTests.Kryssa(sel, "ComboTree1", "Bostads AB Rapport")
                        Using svar As New StartDialogsvar(Dialog(Of Rapporter.frmportal)(Sub(d)
                                                                                         End Sub, "Button1"), StartDialogsvar.Meddelande("Klart", "OK"))
                            M(Of Button)(frm, "Button7").PerformClick()
                            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                        End Using
                        Dim filer As String() = Directory.GetFiles(ägarmapp, "*.pdf")
                        Assert.Single(filer)
                        Assert.Equal("Hyresobjektlista", CStr(Värde("SELECT Rapport FROM GenRapporter")))
                        Assert.Equal(1, Portalfiler(server, filer(0)))
                    End Sub)
    End Sub

    ' A report scheduled from Rapporter for the managers' portal (Skapa automatisk rapport, the portal ticked for
    ' the owner), run by the report agent: it lands on the portal's FTP server and in its Portal_Filer.
    <Fact>
    Public Sub Rapportagenten_lägger_den_schemalagda_rapporten_på_förvaltarportalen()
        MedPortalen(Sub(r, ägarmapp, server)
                        Dim frm As Rapporter.frmRapporter = r.Rapporter()
                        Dim sel As Control = RapporterMdiTests.Välj(frm, "Debiteringslista (Specifik)")
                        CType(sel.Controls.Find("RadioButton1", True)(0), RadioButton).Checked = True
                        RapporterMdiTests.Kryssa(sel, "ComboTree1", "Bostads AB Rapport")
                        RapporterMdiTests.Schemalägg(frm)
                        Assert.Equal("porta", CStr(Värde("SELECT Media FROM AutoGenRapporter")))
                        Dim logg As List(Of String) = Nothing
                        r.KörAgenten(False, logg, True)
                        Dim filer As String() = Directory.GetFiles(ägarmapp, "*.pdf")
                        Assert.True(filer.Length = 1, String.Join(" | ", logg))
                        Assert.Equal(1, Portalfiler(server, filer(0)))
                    End Sub)
    End Sub

    ' Verktyg > Historik Bostadsrätter, the owner row of Lgh 1001, Ändra (ButtonX3): the dialog opens and its
    ' new share is saved on the owner's row.
    <Fact>
    Public Sub Historik_bostadsrätter_ändrar_ägarens_andel()
        Starta(Sub(ho)
                   ' A BRF key; a cooperative category and the owner as BRF history stores it.
                   DalrorioMDI.progsetting.brf = True
                   DalrorioMDI.connobj.Execute("UPDATE Kategorier SET Brf = -1 WHERE [Kategori-ID] = 1")
                   Dim hg As Long = DalrorioRegisterTests.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Eva Hyresgäst", "Personnummer", "19700101-0000")
                   StartHelper.NyRad("BRFÄgare", "", "Hyresobjekt-ID", ho, "Hyresgäst-ID", hg, "Andel", 100, "From", "2026-01-01", "Tom", "____-__-__")
               End Sub)
        IDialog(Of cl_brf.frmBRFHistorik)(Sub() CType(StartHelper.Medlem(mdi, "BRF_Historik"), MenuItem).PerformClick(),
            Sub(f)
                M(Of ComboBox)(f, "ComboBoxEx1").SelectedIndex = 0
                Dim obj As ComboBox = M(Of ComboBox)(f, "ComboBoxEx2")
                obj.SelectedItem = obj.Items.Cast(Of cl_skapa.hyresobjekt).First(Function(h) h.Namn.StartsWith("Lgh 1001,"))
                M(Of ListView)(f, "ListViewEx2").Items(0).Selected = True
                Using svar As New StartDialogsvar(Dialog(Of cl_brf.frmChÄgare)(Sub(d) M(Of DevComponents.Editors.DoubleInput)(d, "DoubleInput3").Value = 60, "ButtonX1"))
                    M(Of Button)(f, "ButtonX3").PerformClick()
                    Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                End Using
            End Sub)
        Assert.Equal(60.0, CDbl(Värde("SELECT Andel FROM BRFÄgare")))
    End Sub

    ' The same Ändra on an owner row that ends 2026-12-31, with Tillsvidare ticked: the row is stored open-ended
    ' ("____-__-__", as the history stores it), not with the end date the disabled picker still holds.
    <Fact>
    Public Sub Historik_bostadsrätter_tillsvidare_sparar_ägandet_utan_slutdatum()
        Starta(Sub(ho)
                   DalrorioMDI.progsetting.brf = True
                   DalrorioMDI.connobj.Execute("UPDATE Kategorier SET Brf = -1 WHERE [Kategori-ID] = 1")
                   Dim hg As Long = DalrorioRegisterTests.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Eva Hyresgäst", "Personnummer", "19700101-0000")
                   StartHelper.NyRad("BRFÄgare", "", "Hyresobjekt-ID", ho, "Hyresgäst-ID", hg, "Andel", 100, "From", "2026-01-01", "Tom", "2026-12-31")
               End Sub)
        IDialog(Of cl_brf.frmBRFHistorik)(Sub() CType(StartHelper.Medlem(mdi, "BRF_Historik"), MenuItem).PerformClick(),
            Sub(f)
                M(Of ComboBox)(f, "ComboBoxEx1").SelectedIndex = 0
                Dim obj As ComboBox = M(Of ComboBox)(f, "ComboBoxEx2")
                obj.SelectedItem = obj.Items.Cast(Of cl_skapa.hyresobjekt).First(Function(h) h.Namn.StartsWith("Lgh 1001,"))
                M(Of ListView)(f, "ListViewEx2").Items(0).Selected = True
                Using svar As New StartDialogsvar(Dialog(Of cl_brf.frmChÄgare)(Sub(d) M(Of CheckBox)(d, "CheckBoxX1").Checked = True, "ButtonX1"))
                    M(Of Button)(f, "ButtonX3").PerformClick()
                    Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                End Using
            End Sub)
        Assert.Equal("____-__-__", CStr(Värde("SELECT Tom FROM BRFÄgare")))
    End Sub
End Class
