Imports System.IO
Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' Behind the licence check: the control question switched off in Inställningar, the web interest
''' download's reason, Mina objekt's saved actions after a restart and the web fault portal's object export.
''' </summary>
<Collection("Dalrorio-start")>
Public Class SmaRattelserTests
    Inherits MdiTest

    Private ReadOnly gammalWebfel As String = GetSetting("Dalrorio", "Databas", "SQLconnstrWebfel", "")

    Public Overrides Sub Dispose()
        MyBase.Dispose()
        SaveSetting("Dalrorio", "Databas", "SQLconnstrWebfel", gammalWebfel)
    End Sub

    ''' <summary>An owner with e-mail and bankgiro, a property with address and the object Lgh 2001; the object's id.</summary>
    Private Shared Function Objekt(ByRef fa As Long, ByRef adr As Long) As Long
        Dim äg As Long = StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Test", "Orgnummer", "556000-0001", "Bankgiro", "5050-1055", "Adress", "Box 1", "Postnr", "111 11", "Ort", "Staden", "epost", "info@bostad.test")
        fa = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", "1", "Fastighetsnamn", "Kvarnen", "Kst", "10")
        adr = StartHelper.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan 1", "Postnr", "111 22", "Ort", "Staden")
        Return StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 2001", "Lghnr", "1201", "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Hyra", 96000, "From", "1900-01-01", "Tom", "____-__-__")
    End Function

    ''' <summary>A tenant (paper notices) and a current agreement of 96 000 a year on the object.</summary>
    Private Shared Sub Avtal(ByVal ho As Long)
        Dim hg As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Eva Hyresgäst", "Personnummer", "19700101-0000")
        Dim avt As Long = StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho, "Hyresgäst-ID", hg, "Avtalsnr", "A-1", "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2026-01-01", "bgpg", "bgocr", "Månader", 12, "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1)
        StartHelper.NyRad("Medboende", "", "Avtals-ID", avt, "Hyresgäst-ID", hg, "Huvudperson", 1, "PåAvi", 1, "Procent", 100)
        StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt, "Belopp", 96000, "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Textpåavi", "Hyra")
    End Sub

    ''' <summary>The SQL Server stand-in on a free port, named in Databas\SQLconnstrWebfel as the portals read it; the statements run on it.</summary>
    Private Shared Function Portal(ByRef anslutning As String, ByVal ParamArray sql() As String) As Process
        Dim rot As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(rot, "stubs", "SqlServerStandIn", "server.py"))
            rot = Path.GetDirectoryName(rot.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim port As Integer = LedigPort()
        Dim p As Process = FjarrvardarTests.Server("python3", """" & Path.Combine(rot, "stubs", "SqlServerStandIn", "server.py") & """ " & port, port)
        SaveSetting("Dalrorio", "Databas", "SQLconnstrWebfel", "server=127.0.0.1," & port & ";PersistSecurityInfo=True;MultipleActiveResultSets=True")
        anslutning = "server=127.0.0.1," & port & ";uid=test;pwd=test;database=garlalio"
        FjarrvardarTests.Utför(anslutning, sql)
        Return p
    End Function

    ' Inställningar > Avisering/Avier, "Visa kontrollfråga innan avierna sparas" unticked and OK; after a restart
    ' the toolbar's notice run saves the notice without asking (frmSparaavier).
    <Fact>
    Public Sub Kontrollfrågan_avslagen_frågas_inte_efter_omstart()
        StartHelper.GiltigLicens(1)
        Dim sökväg As String = StartHelper.ÖppnaNyDatabas(mapp)
        Avtal(Objekt(0, 0))
        StartHelper.NyRad("Settings", "", "Journalval", 1, "skrivjournalerdirekt", 0, "KollaOCR", -1, "visakomihåg", -1, "antalpåminnankrav", 2, "visakontrollfråga", -1)
        mdi = StartHelper.StartaPå(sökväg)
        Dim visade As New List(Of String)
        IDialog(Of frm_inställningar)(Sub() M(Of MenuItem)(mdi, "Visa_Inställningar").PerformClick(),
            Sub(f)
                InstallningarTests.Sida(f, "Avisering/Avier")
                Assert.True(M(Of CheckBox)(f, "CheckBox31").Checked)
                M(Of CheckBox)(f, "CheckBox31").Checked = False
                Using svar As New StartDialogsvar()
                    Knapp(f, "Button1").PerformClick()
                    visade.AddRange(svar.Visade)
                End Using
            End Sub)
        Assert.Empty(visade)

        mdi.Dispose()
        StartHelper.GiltigLicens(1)
        mdi = StartHelper.StartaPå(sökväg)
        visade = AviseraMdiTests.Avisering(mdi, AviseraMdiTests.Januari, Sub(f)
                                                                         Knapp(f, "Button_Nästa").PerformClick()
                                                                         Vänta(Function() CInt(Värde("SELECT COUNT(*) FROM Avier")) > 0)
                                                                     End Sub)
        Assert.False(visade.Any(Function(v) v.Contains("frmSparaavier")), String.Join("; ", visade))
        Assert.Equal(1, CInt(Värde("SELECT COUNT(*) FROM Avier")))
    End Sub

    ' Verktyg > Intresseanmälan via Internet, logged in, Hämta with an application the fields can't read: the
    ' question names the reason.
    <Fact>
    Public Sub Intresseanmälan_Hämta_visar_varför_en_anmälan_inte_lästes()
        Dim anslutning As String = Nothing
        Using sql As Process = Portal(anslutning, "CREATE TABLE garlalio.Intresse_Kunder (KundID INTEGER, Password TEXT, AntalKolumner TEXT, visapul INTEGER, pultext TEXT, Rubriker TEXT, Välkomsttxt TEXT, Avsluttxt TEXT)",
                                      "INSERT INTO garlalio.Intresse_Kunder (KundID, Password) VALUES (4711, 'hemligt')",
                                      "CREATE TABLE garlalio.Intresse_Kö ([KÖ-ID] INTEGER PRIMARY KEY, KundID INTEGER, Datum TEXT, Allt TEXT)",
                                      "INSERT INTO garlalio.Intresse_Kö (KundID, Datum, Allt) VALUES (4711, '2026-11-10', 'Cecilia')")
            Try
                StartHelper.GiltigLicens(1)
                Dim sökväg As String = StartHelper.ÖppnaNyDatabas(mapp)
                Objekt(0, 0)
                ' Two fields as the field list stores them, the portal's customer as the settings store it.
                StartHelper.NyRad("Intressefält", "Fält-ID", "Label", "Sökande förnamn", "Synlig", -1, "Gruppering", 1, "Sortering", 1, "Typ", "Text")
                StartHelper.NyRad("Intressefält", "Fält-ID", "Label", "Sökande efternamn", "Synlig", -1, "Gruppering", 1, "Sortering", 2, "Typ", "Text")
                StartHelper.NyRad("Settings", "", "intresseportal_kundid", "4711", "intresseportal_password", "hemligt")
                DalrorioMDI.progsetting.intresseportal = True
                mdi = StartHelper.StartaPå(sökväg)
                Dim fråga As String = Nothing
                IDialog(Of cl_webintresse.frmFel)(Sub() M(Of MenuItem)(mdi, "Menu_Webintresse").PerformClick(),
                    Sub(f)
                        Knapp(f, "ButtonX9").PerformClick()
                        Using svar As New StartDialogsvar(Function(m As Form)
                                                              If m.GetType.Name <> "MessageBoxForm" OrElse m.Text <> "Klart" Then Return False
                                                              fråga = CStr(m.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(m))
                                                              Return StartDialogsvar.Klicka(m, "No")
                                                          End Function)
                            Knapp(f, "ButtonX8").PerformClick()
                            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                        End Using
                    End Sub)
                Assert.Contains("1 intresseanmälningar kunde inte läsas ner.", fråga)
                Assert.Contains("(" & New IndexOutOfRangeException().Message & ")", fråga)
            Finally
                sql.Kill()
            End Try
        End Using
    End Sub

    ' Two actions saved on the object (one with a picture) are loaded by the start: Mina objekt's TF tab lists
    ' them under [Alla], the picture marked; Ta bort deletes one and the list shows the other.
    <Fact>
    Public Sub Sparade_åtgärder_listas_och_en_tas_bort_efter_start()
        StartHelper.GiltigLicens(1)
        Dim sökväg As String = StartHelper.ÖppnaNyDatabas(mapp)
        Dim ho As Long = Objekt(0, 0)
        Dim kod As Long = StartHelper.NyRad("Åtgärdskoder", "Regel-ID", "Namn", "Byte av packning", "Beskrivning", "VVS")
        ' As Skapa > Åtgärd saves them: the action rows, the picture and its link row.
        Dim åtg1 As Long = StartHelper.NyRad("Åtgärder", "Åtg-ID", "ho", ho, "Kod-ID", kod, "Beskrivning", "Byt packning i köket", "Datum", "2026-11-02", "SkapadNär", "2026-11-02")
        StartHelper.NyRad("Åtgärder", "Åtg-ID", "ho", ho, "Kod-ID", kod, "Beskrivning", "Måla om hallen", "Datum", "2026-11-03", "SkapadNär", "2026-11-03")
        Dim bild As Long = StartHelper.NyRad("Bilder", "Bild-ID", "Namn", "Kranen", "Bild", "kran.jpg", "Skapad", "2026-11-02")
        StartHelper.NyRad("Åtgbilder", "", "Bild-ID", bild, "Åtg-ID", åtg1, "Skapad", "2026-11-02")
        mdi = StartHelper.StartaPå(sökväg)

        Dim mo As frm_minaobjekt = TekniskForvaltningTests.MinaObjekt(mdi, "TF")
        M(Of Button)(mo, "Button33").PerformClick()
        Dim lista As ListView = M(Of ListView)(mo, "ListView9")
        Dim åtgärder As Func(Of List(Of ListViewItem)) = Function() lista.Items.Cast(Of ListViewItem).Where(Function(i) CStr(i.Tag).StartsWith("Å")).OrderBy(Function(i) i.Text).ToList()
        Assert.Equal({"Byt packning i köket", "Måla om hallen"}, åtgärder().Select(Function(i) i.SubItems(2).Text).ToArray())
        Assert.Equal(11, åtgärder()(0).ImageIndex)

        åtgärder()(1).Selected = True
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Ta bort", "Yes"))
            Knapp(mo, "Button24").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        Assert.Equal({"Byt packning i köket"}, åtgärder().Select(Function(i) i.SubItems(2).Text).ToArray())
        Assert.Equal(1, CInt(Värde("SELECT COUNT(*) FROM Åtgärder")))
    End Sub

    ' Verktyg > Webbfelanmälan, Exportera objekt lists the owner's property and its objects; the ticked object is
    ' sent to the portal's object table.
    <Fact>
    Public Sub Webbfelanmälan_Exportera_objekt_skickar_markerat_objekt()
        Dim anslutning As String = Nothing
        Using sql As Process = Portal(anslutning, "CREATE TABLE dinafastighet.Fel_Kunder (KundID INTEGER, Lösenord TEXT, Epost TEXT, Epostutskick INTEGER, Extracheckbox INTEGER, Extracheckboxtext TEXT)",
                                      "INSERT INTO dinafastighet.Fel_Kunder (KundID, Lösenord) VALUES (4711, 'hemligt')",
                                      "CREATE TABLE dinafastighet.Fel_Objekt (KundID INTEGER, HOID INTEGER, Hyresobjektsnr TEXT, Kategori TEXT, Typ TEXT, Adress TEXT, Ort TEXT, Lghnr TEXT, Hyresgäst TEXT, epost TEXT, telefon TEXT)")
            Try
                StartHelper.GiltigLicens(1)
                Dim sökväg As String = StartHelper.ÖppnaNyDatabas(mapp)
                Dim fa, adr As Long
                Dim ho As Long = Objekt(fa, adr)
                Avtal(ho)
                StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 2002", "Lghnr", "1202", "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "From", "1900-01-01", "Tom", "____-__-__")
                StartHelper.NyRad("Settings", "", "webfel_kundnr", "4711", "webfel_password", "hemligt")
                DalrorioMDI.progsetting.harwebfelanmälan = True
                mdi = StartHelper.StartaPå(sökväg)
                Dim träd As New List(Of String)
                IDialog(Of cl_webfel.frmFel)(Sub() M(Of MenuItem)(mdi, "Menu_Webfelanmälan").PerformClick(),
                    Sub(f)
                        Using svar As New StartDialogsvar()
                            Knapp(f, "ButtonX5").PerformClick()
                            Assert.True(svar.Visade.Count = 0, String.Join("; ", svar.Visade))
                        End Using
                        Dim fastighet As DevComponents.AdvTree.Node = M(Of DevComponents.AdvTree.AdvTree)(f, "AdvTree1").Nodes(0).Nodes(0)
                        träd.Add(fastighet.Text)
                        For Each n As DevComponents.AdvTree.Node In fastighet.Nodes
                            träd.Add(n.Text)
                            n.Checked = (CStr(n.Tag) = CStr(ho))
                        Next
                        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Exportera", "Yes"), StartDialogsvar.Meddelande("Export klar", "OK"))
                            Knapp(f, "Button_Nästa").PerformClick()
                            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                        End Using
                    End Sub)
                Assert.Equal({"1, Kvarnen", "Lgh 2001, Bostad, 2 rok", "Lgh 2002, Bostad, 2 rok"}, träd.ToArray())
                Using c As New SqlClient.SqlConnection(anslutning)
                    c.Open()
                    Using r = New SqlClient.SqlCommand("SELECT KundID, HOID, Hyresobjektsnr, Lghnr FROM dinafastighet.Fel_Objekt", c).ExecuteReader()
                        Assert.True(r.Read())
                        Assert.Equal("4711 " & ho & " Lgh 2001 1201", String.Join(" ", r(0), r(1), r(2), r(3)))
                        Assert.False(r.Read())
                    End Using
                End Using
            Finally
                sql.Kill()
            End Try
        End Using
    End Sub
End Class
