' Holds regression facts that run against the started MDI. Each fact builds its own database and,
' for the web wizards, a local SQL server process, all before StartaPå. Objekt and Avtal seed the
' owner, property, object and agreement. Portal starts server.py on a free port, points the
' registry setting SQLconnstrWebfel at it and runs the setup statements, and Intresseportal builds
' on Portal with the interest tables. Dialogs are answered by StartDialogsvar handlers, server
' processes are killed in Finally blocks, and Dispose writes back the connection string that was
' read when the instance was built.
Imports System.IO
Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' Behind the licence check: the control question switched off in Inställningar, the web interest
''' download's reason, Mina objekt's saved actions after a restart, the web fault portal's object export and
''' the mail of the fault reports fetched from it.
''' </summary>
<Collection("Dalrorio-start")>
Public Class SmaRattelserTests
    Inherits MdiTest

    ''' <summary>
    ''' The field initializer reads the setting when the test instance is constructed, before any
    ''' fact's Portal call overwrites it, so Dispose has the earlier value to put back.
    ''' </summary>
    Private ReadOnly gammalWebfel As String = GetSetting("Dalrorio", "Databas", "SQLconnstrWebfel", "")

    ''' <summary>
    ''' Base disposal runs first, and then the saved connection string is written back whether or
    ''' not the fact changed it.
    ''' </summary>
    Public Overrides Sub Dispose()
        MyBase.Dispose()
        SaveSetting("Dalrorio", "Databas", "SQLconnstrWebfel", gammalWebfel)
    End Sub

    ''' <summary>An owner with e-mail and bankgiro, a property with address and the object Lgh 2001; the object's id.</summary>
    Private Shared Function Objekt(ByRef fa As Long, ByRef adr As Long) As Long
        ' Callers that pass literals, as in Objekt(0, 0), give VB temporaries for the ByRef
        ' parameters, so the property and address ids are simply discarded. Callers that pass
        ' variables receive both ids for adding further objects. Unlike the owners in the
        ' export-warning fact, this owner has an e-mail address.
        Dim äg As Long = StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Test", "Orgnummer", "556000-0001", "Bankgiro", "5050-1055", "Adress", "Box 1", "Postnr", "111 11", "Ort", "Staden", "epost", "info@bostad.test")
        fa = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", "1", "Fastighetsnamn", "Kvarnen", "Kst", "10")
        adr = StartHelper.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan 1", "Postnr", "111 22", "Ort", "Staden")
        ' The name Lgh 2001 and Lghnr 1201 are the values the export fact later expects in the
        ' portal's object table, "Lgh 2001 1201".
        Return StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 2001", "Lghnr", "1201", "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Hyra", 96000, "From", "1900-01-01", "Tom", "____-__-__")
    End Function

    ''' <summary>A tenant (paper notices) and a current agreement of 96 000 a year on the object.</summary>
    Private Shared Sub Avtal(ByVal ho As Long)
        ' One tenant is both the agreement's tenant and its only Medboende at 100 percent on the
        ' notice. The single Avtalsrader row, with the notice text Hyra, matches the object's
        ' yearly rent.
        Dim hg As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Eva Hyresgäst", "Personnummer", "19700101-0000")
        Dim avt As Long = StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho, "Hyresgäst-ID", hg, "Avtalsnr", "A-1", "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2026-01-01", "bgpg", "bgocr", "Månader", 12, "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1)
        StartHelper.NyRad("Medboende", "", "Avtals-ID", avt, "Hyresgäst-ID", hg, "Huvudperson", 1, "PåAvi", 1, "Procent", 100)
        StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt, "Belopp", 96000, "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Textpåavi", "Hyra")
    End Sub

    ''' <summary>The SQL Server stand-in on a free port, named in Databas\SQLconnstrWebfel as the portals read it; the statements run on it.</summary>
    Private Shared Function Portal(ByRef anslutning As String, ByVal ParamArray sql() As String) As Process
        ' Walks up from the test's base directory until the server script is found. TrimEnd is
        ' needed because GetDirectoryName of a path ending in a separator returns that same
        ' folder. For example, "C:\a\bin\" is first trimmed to "C:\a\bin", which then yields
        ' "C:\a".
        Dim rot As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(rot, "stubs", "SqlServerStandIn", "server.py"))
            rot = Path.GetDirectoryName(rot.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        ' The script path is quoted so that a directory with spaces reaches python3 as one
        ' argument, and the port is passed both on the command line and to Server.
        Dim port As Integer = LedigPort()
        Dim p As Process = FjarrvardarTests.Server("python3", """" & Path.Combine(rot, "stubs", "SqlServerStandIn", "server.py") & """ " & port, port)
        ' The registry string is the one the program's portals read, so it has no credentials or
        ' database. The fact's own connection string adds them and is used for the setup
        ' statements and for later checks.
        SaveSetting("Dalrorio", "Databas", "SQLconnstrWebfel", "server=127.0.0.1," & port & ";PersistSecurityInfo=True;MultipleActiveResultSets=True")
        anslutning = "server=127.0.0.1," & port & ";uid=test;pwd=test;database=garlalio"
        ' The setup statements run before the process is returned. The caller owns the process and
        ' kills it in its Finally block.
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
        ' visakontrollfråga -1 makes the control question start switched on, which the dialog
        ' confirms before unticking it.
        StartHelper.NyRad("Settings", "", "Journalval", 1, "skrivjournalerdirekt", 0, "KollaOCR", -1, "visakomihåg", -1, "antalpåminnankrav", 2, "visakontrollfråga", -1)
        mdi = StartHelper.StartaPå(sökväg)
        Dim visade As New List(Of String)
        ' IDialog opens Inställningar from the menu and runs the callback on it.
        ' InstallningarTests.Sida switches to the notices page so that CheckBox31 can be reached.
        IDialog(Of frm_inställningar)(Sub() M(Of MenuItem)(mdi, "Visa_Inställningar").PerformClick(),
            Sub(f)
                InstallningarTests.Sida(f, "Avisering/Avier")
                Assert.True(M(Of CheckBox)(f, "CheckBox31").Checked)
                M(Of CheckBox)(f, "CheckBox31").Checked = False
                ' OK is pressed inside a StartDialogsvar with no handlers, which records any
                ' dialog shown. The record is copied out before the Using disposes svar, and it
                ' must be empty.
                Using svar As New StartDialogsvar()
                    Knapp(f, "Button1").PerformClick()
                    visade.AddRange(svar.Visade)
                End Using
            End Sub)
        Assert.Empty(visade)

        ' A full restart re-reads the saved settings. The licence is set up again before the new
        ' start, just as before the first one.
        mdi.Dispose()
        StartHelper.GiltigLicens(1)
        mdi = StartHelper.StartaPå(sökväg)
        ' Avisering runs the toolbar's notice run for January. The callback clicks Nästa and then
        ' waits until a row appears in Avier, because the save can finish after the click returns.
        visade = AviseraMdiTests.Avisering(mdi, AviseraMdiTests.Januari, Sub(f)
                                                                         Knapp(f, "Button_Nästa").PerformClick()
                                                                         Vänta(Function() CInt(Värde("SELECT COUNT(*) FROM Avier")) > 0)
                                                                     End Sub)
        ' No shown dialog may name frmSparaavier, and the failure message lists every recorded
        ' dialog. Exactly one notice row must be saved.
        Assert.False(visade.Any(Function(v) v.Contains("frmSparaavier")), String.Join("; ", visade))
        Assert.Equal(1, CInt(Värde("SELECT COUNT(*) FROM Avier")))
    End Sub

    ' Verktyg > Intresseanmälan via Internet, logged in, Hämta with an application the fields can't read: the
    ' question names the reason.
    <Fact>
    Public Sub Intresseanmälan_Hämta_visar_varför_en_anmälan_inte_lästes()
        ' Set by Portal through its ByRef parameter.
        Dim anslutning As String = Nothing
        ' The single queue row's Allt holds one value, while two visible fields are defined below.
        ' The question checked at the end must name an IndexOutOfRangeException as the reason the
        ' application could not be read.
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
                ' The customer id matches the portal's Intresse_Kunder row. The flag is set on the
                ' shared progsetting before StartaPå so that the started MDI offers the interest
                ' menu.
                StartHelper.NyRad("Settings", "", "intresseportal_kundid", "4711", "intresseportal_password", "hemligt")
                DalrorioMDI.progsetting.intresseportal = True
                mdi = StartHelper.StartaPå(sökväg)
                Dim fråga As String = Nothing
                IDialog(Of cl_webintresse.frmFel)(Sub() M(Of MenuItem)(mdi, "Menu_Webintresse").PerformClick(),
                    Sub(f)
                        ' ButtonX9 and then ButtonX8 start the fetch. The handler accepts only the
                        ' message box titled "Klart", reads its text from the non-public instance
                        ' field msgbox_text by reflection, and answers No. Kvar must be 0, so the
                        ' message was shown.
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
                ' The count in the text is 1 because one queue row was seeded and it could not be
                ' read.
                Assert.Contains("1 intresseanmälningar kunde inte läsas ner.", fråga)
                ' The runtime's own exception message is used, so the check holds whatever
                ' language the runtime reports in.
                Assert.Contains("(" & New IndexOutOfRangeException().Message & ")", fråga)
            Finally
                ' The server is killed even when an assertion fails, and the Using then disposes
                ' the Process object.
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
        ' Writes the rows that Skapa > Åtgärd writes: one action code, two actions on the object,
        ' and a picture linked to the first action through Åtgbilder.
        Dim kod As Long = StartHelper.NyRad("Åtgärdskoder", "Regel-ID", "Namn", "Byte av packning", "Beskrivning", "VVS")
        ' As Skapa > Åtgärd saves them: the action rows, the picture and its link row.
        Dim åtg1 As Long = StartHelper.NyRad("Åtgärder", "Åtg-ID", "ho", ho, "Kod-ID", kod, "Beskrivning", "Byt packning i köket", "Datum", "2026-11-02", "SkapadNär", "2026-11-02")
        StartHelper.NyRad("Åtgärder", "Åtg-ID", "ho", ho, "Kod-ID", kod, "Beskrivning", "Måla om hallen", "Datum", "2026-11-03", "SkapadNär", "2026-11-03")
        Dim bild As Long = StartHelper.NyRad("Bilder", "Bild-ID", "Namn", "Kranen", "Bild", "kran.jpg", "Skapad", "2026-11-02")
        StartHelper.NyRad("Åtgbilder", "", "Bild-ID", bild, "Åtg-ID", åtg1, "Skapad", "2026-11-02")
        mdi = StartHelper.StartaPå(sökväg)

        ' MinaObjekt opens Mina objekt on its TF tab, and Button33 fills ListView9. Items whose
        ' Tag starts with "Å" are the actions. The lambda re-reads the list on each call, so after
        ' the delete it sees the refreshed items.
        Dim mo As frm_minaobjekt = TekniskForvaltningTests.MinaObjekt(mdi, "TF")
        M(Of Button)(mo, "Button33").PerformClick()
        Dim lista As ListView = M(Of ListView)(mo, "ListView9")
        Dim åtgärder As Func(Of List(Of ListViewItem)) = Function() lista.Items.Cast(Of ListViewItem).Where(Function(i) CStr(i.Tag).StartsWith("Å")).OrderBy(Function(i) i.Text).ToList()
        ' Ordering by item text puts the action that has the picture first. Its description in
        ' SubItems(2) is compared, and its ImageIndex must be 11.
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
        ' Fel_Objekt starts empty with the columns the export writes, so any row found later comes
        ' from the export.
        Using sql As Process = Portal(anslutning, "CREATE TABLE dinafastighet.Fel_Kunder (KundID INTEGER, Lösenord TEXT, Epost TEXT, Epostutskick INTEGER, Extracheckbox INTEGER, Extracheckboxtext TEXT)",
                                      "INSERT INTO dinafastighet.Fel_Kunder (KundID, Lösenord) VALUES (4711, 'hemligt')",
                                      "CREATE TABLE dinafastighet.Fel_Objekt (KundID INTEGER, HOID INTEGER, Hyresobjektsnr TEXT, Kategori TEXT, Typ TEXT, Adress TEXT, Ort TEXT, Lghnr TEXT, Hyresgäst TEXT, epost TEXT, telefon TEXT)")
            Try
                StartHelper.GiltigLicens(1)
                Dim sökväg As String = StartHelper.ÖppnaNyDatabas(mapp)
                Dim fa, adr As Long
                Dim ho As Long = Objekt(fa, adr)
                Avtal(ho)
                ' A second object on the same property, without an agreement or rent, makes the
                ' tree list two objects while only one of them is ticked.
                StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 2002", "Lghnr", "1202", "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "From", "1900-01-01", "Tom", "____-__-__")
                StartHelper.NyRad("Settings", "", "webfel_kundnr", "4711", "webfel_password", "hemligt")
                DalrorioMDI.progsetting.harwebfelanmälan = True
                mdi = StartHelper.StartaPå(sökväg)
                Dim träd As New List(Of String)
                IDialog(Of cl_webfel.frmFel)(Sub() M(Of MenuItem)(mdi, "Menu_Webfelanmälan").PerformClick(),
                    Sub(f)
                        Using svar As New StartDialogsvar()
                            ' ButtonX5 opens Exportera objekt and must raise no dialog. The first
                            ' root node is the owner and its first child is the property. Each
                            ' object node's Tag holds the object id, so only the node for ho is
                            ' ticked.
                            Knapp(f, "ButtonX5").PerformClick()
                            Assert.True(svar.Visade.Count = 0, String.Join("; ", svar.Visade))
                        End Using
                        Dim fastighet As DevComponents.AdvTree.Node = M(Of DevComponents.AdvTree.AdvTree)(f, "AdvTree1").Nodes(0).Nodes(0)
                        träd.Add(fastighet.Text)
                        For Each n As DevComponents.AdvTree.Node In fastighet.Nodes
                            träd.Add(n.Text)
                            n.Checked = (CStr(n.Tag) = CStr(ho))
                        Next
                        ' The export's confirmation is answered Yes and its completion message OK.
                        ' Kvar 0 means both appeared.
                        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Exportera", "Yes"), StartDialogsvar.Meddelande("Export klar", "OK"))
                            Knapp(f, "Button_Nästa").PerformClick()
                            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                        End Using
                    End Sub)
                ' The tree texts built from the seeded rows: the property as number and name, each
                ' object as name, category and type.
                Assert.Equal({"1, Kvarnen", "Lgh 2001, Bostad, 2 rok", "Lgh 2002, Bostad, 2 rok"}, träd.ToArray())
                Using c As New SqlClient.SqlConnection(anslutning)
                    c.Open()
                    ' Exactly one row must reach the portal, holding the customer id, the ticked
                    ' object's id, its name and its Lghnr.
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

    ''' <summary>The portal's customer 4711 with the columns the interest wizard reads and writes, its heading list, an empty queue and field table.</summary>
    Private Shared Function Intresseportal(ByRef anslutning As String, ByVal rubriker As String, ByVal ParamArray kö() As String) As Process
        ' The headings string is inserted as a quoted literal. Each queue item must already be a
        ' quoted "Datum, Allt" fragment, because it is spliced into the VALUES list after the
        ' customer id.
        Dim sql As New List(Of String) From {
            "CREATE TABLE garlalio.Intresse_Kunder (KundID INTEGER, Password TEXT, AntalKolumner TEXT, visapul INTEGER, pultext TEXT, Rubriker TEXT, Välkomsttxt TEXT, Avsluttxt TEXT)",
            "INSERT INTO garlalio.Intresse_Kunder (KundID, Password, Rubriker) VALUES (4711, 'hemligt', '" & rubriker & "')",
            "CREATE TABLE garlalio.Intresse_Kö ([KÖ-ID] INTEGER PRIMARY KEY, KundID INTEGER, Datum TEXT, Allt TEXT)",
            "CREATE TABLE garlalio.Intresse_Fält (KundID INTEGER, FieldName TEXT, Label TEXT, Visible INTEGER, MustBFilled INTEGER, DDval TEXT, Sortering INTEGER, SortGrupp INTEGER, OrginalLabel TEXT)"}
        For Each rad As String In kö
            sql.Add("INSERT INTO garlalio.Intresse_Kö (KundID, Datum, Allt) VALUES (4711, " & rad & ")")
        Next
        Return Portal(anslutning, sql.ToArray())
    End Function

    ''' <summary>Closes the form when it is the applicants' list (Skapa).</summary>
    Private Shared Function Stäng(ByVal f As Form) As Boolean
        ' Returning False for any form other than a visible Skapa leaves that dialog to other
        ' handlers, so this handler closes only the applicants' list that appears after an import.
        If Not TypeOf f Is Skapa OrElse Not f.Visible Then Return False
        f.Close()
        Return True
    End Function

    ''' <summary>The first column of the first row a portal query gives.</summary>
    Private Shared Function Portalvärde(ByVal anslutning As String, ByVal sql As String) As String
        Using c As New SqlClient.SqlConnection(anslutning)
            c.Open()
            ' ExecuteScalar yields the first column of the first row, which the facts compare as a
            ' string.
            Return CStr(New SqlClient.SqlCommand(sql, c).ExecuteScalar())
        End Using
    End Function

    ''' <summary>The interest wizard's field page: Inställningar, then Nästa past the log-in page.</summary>
    Private Shared Sub Intressefältsidan(ByVal f As Form)
        ' ButtonX11 opens the wizard's settings, and Nästa passes the log-in page without any
        ' dialog. Panel_Import must then be visible, which confirms the field page was reached.
        Knapp(f, "ButtonX11").PerformClick()
        Using svar As New StartDialogsvar()
            Knapp(f, "Button_Nästa").PerformClick()
            Assert.True(svar.Visade.Count = 0, String.Join("; ", svar.Visade))
        End Using
        Assert.True(M(Of Control)(f, "Panel_Import").Visible)
    End Sub

    ' Verktyg > Intresseanmälan via Internet, two applications for different room types fetched and saved: each
    ' Sökande row keeps only its own applicant's types.
    <Fact>
    Public Sub Intresseanmälan_sparar_varje_sökandes_egna_rumstyper()
        Dim anslutning As String = Nothing
        ' The two queue rows carry semicolon-separated values in the same order as the five fields
        ' defined below, with a different room type in each row.
        Using sql As Process = Intresseportal(anslutning, "",
                                              "'2026-11-10', 'Cecilia;Ceder;900303-3456;2 rok;Bostad'",
                                              "'2026-11-11', 'Anna;Ek;800101-1234;3 rok;Bostad'")
            Try
                StartHelper.GiltigLicens(1)
                Dim sökväg As String = StartHelper.ÖppnaNyDatabas(mapp)
                Objekt(0, 0)
                Dim sort As Integer = 0
                ' sort numbers the fields 1 to 5 in the order of the loop, which matches the
                ' position of each value in a queue row's Allt.
                For Each fält As String In {"Sökande förnamn", "Sökande efternamn", "Sökande personnummer", "Rum/Typ", "Önskemål"}
                    sort += 1
                    StartHelper.NyRad("Intressefält", "Fält-ID", "Label", fält, "Synlig", -1, "Gruppering", 1, "Sortering", sort, "Typ", "Text")
                Next
                StartHelper.NyRad("Settings", "", "intresseportal_kundid", "4711", "intresseportal_password", "hemligt")
                DalrorioMDI.progsetting.intresseportal = True
                mdi = StartHelper.StartaPå(sökväg)
                Dim visade As New List(Of String)
                ' After an import the program lists the applicants (Skapa); that list is closed.
                Using sökandelistan As New StartDialogsvar(AddressOf Stäng)
                    IDialog(Of cl_webintresse.frmFel)(Sub() M(Of MenuItem)(mdi, "Menu_Webintresse").PerformClick(),
                        Sub(f)
                            Knapp(f, "ButtonX9").PerformClick()
                            Using svar As New StartDialogsvar()
                                Knapp(f, "ButtonX8").PerformClick()
                                Knapp(f, "Button_Nästa").PerformClick()
                                visade.AddRange(svar.Visade)
                            End Using
                        End Sub)
                End Using
                ' No recorded dialog may end with ":Spara sökande".
                Assert.DoesNotContain(visade, Function(v) v.EndsWith(":Spara sökande"))
                Dim typer As New List(Of String)
                Dim rs As New ADODB.Recordset
                ' Reads the saved applicants through the program's own connection, ordered by
                ' tenant id. Each row's Typer must hold only its own applicant's type, wrapped in
                ' commas.
                rs.Open("SELECT Typer FROM Sökande ORDER BY [Hyresgäst-ID]", DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
                Do Until rs.EOF
                    typer.Add(CStr(rs.Fields(0).Value))
                    rs.MoveNext()
                Loop
                rs.Close()
                Assert.Equal({",3,", ",4,"}, typer.ToArray())
            Finally
                sql.Kill()
            End Try
        End Using
    End Sub

    ' Verktyg > Intresseanmälan via Internet, Inställningar: three groups without stored headings; after a field is
    ' added and the wizard closed, the portal and the settings hold one (empty) heading per group.
    <Fact>
    Public Sub Intresseanmälan_ger_varje_grupp_en_rubrik()
        Dim anslutning As String = Nothing
        Using sql As Process = Intresseportal(anslutning, "")
            Try
                StartHelper.GiltigLicens(1)
                Dim sökväg As String = StartHelper.ÖppnaNyDatabas(mapp)
                Objekt(0, 0)
                ' Three visible fields, each in its own group 1 to 3, with no stored headings. A
                ' hidden e-post field without a group is seeded so that it can be added in the
                ' wizard.
                For Each fält As Object() In {New Object() {"Sökande förnamn", 1}, New Object() {"Sökande efternamn", 2}, New Object() {"Önskemål", 3}}
                    StartHelper.NyRad("Intressefält", "Fält-ID", "Label", fält(0), "Synlig", -1, "Gruppering", fält(1), "Sortering", 1, "Typ", "Text")
                Next
                StartHelper.NyRad("Intressefält", "Fält-ID", "Label", "e-post", "Synlig", 0, "Typ", "Text")
                StartHelper.NyRad("Settings", "", "intresseportal_kundid", "4711", "intresseportal_password", "hemligt")
                DalrorioMDI.progsetting.intresseportal = True
                mdi = StartHelper.StartaPå(sökväg)
                IDialog(Of cl_webintresse.frmFel)(Sub() M(Of MenuItem)(mdi, "Menu_Webintresse").PerformClick(),
                    Sub(f)
                        Intressefältsidan(f)
                        ' Ticking e-post and clicking ButtonX2 adds the field. Closing the wizard,
                        ' with no handlers expected, is what writes the headings.
                        M(Of ListView)(f, "ListViewEx1").Items.Cast(Of ListViewItem).First(Function(i) i.Text = "e-post").Checked = True
                        Knapp(f, "ButtonX2").PerformClick()
                        Using svar As New StartDialogsvar()
                            f.Close()
                        End Using
                    End Sub)
                ' Three groups give three empty headings joined by two semicolons, ";;", both on
                ' the portal and in Settings.
                Assert.Equal(";;", Portalvärde(anslutning, "SELECT Rubriker FROM garlalio.Intresse_Kunder"))
                Assert.Equal(";;", CStr(Värde("SELECT intresseportal_rubriker FROM Settings")))
            Finally
                sql.Kill()
            End Try
        End Using
    End Sub

    ' Verktyg > Intresseanmälan via Internet, Inställningar: of the headings A, B and C, B and then C are removed;
    ' A alone is left, in the settings and on the portal.
    <Fact>
    Public Sub Intresseanmälan_borttagna_rubriker_tas_bort_lokalt_och_på_portalen()
        Dim anslutning As String = Nothing
        ' The headings A;B;C are stored both on the portal and in the local settings, so the fact
        ' can see that a removal reaches both places.
        Using sql As Process = Intresseportal(anslutning, "A;B;C")
            Try
                StartHelper.GiltigLicens(1)
                Dim sökväg As String = StartHelper.ÖppnaNyDatabas(mapp)
                Objekt(0, 0)
                For Each fält As Object() In {New Object() {"Sökande förnamn", 1}, New Object() {"Sökande efternamn", 2}, New Object() {"Önskemål", 3}}
                    StartHelper.NyRad("Intressefält", "Fält-ID", "Label", fält(0), "Synlig", -1, "Gruppering", fält(1), "Sortering", 1, "Typ", "Text")
                Next
                StartHelper.NyRad("Settings", "", "intresseportal_kundid", "4711", "intresseportal_password", "hemligt", "intresseportal_rubriker", "A;B;C")
                DalrorioMDI.progsetting.intresseportal = True
                mdi = StartHelper.StartaPå(sökväg)
                Dim rubriker As New List(Of String)
                IDialog(Of cl_webintresse.frmFel)(Sub() M(Of MenuItem)(mdi, "Menu_Webintresse").PerformClick(),
                    Sub(f)
                        Intressefältsidan(f)
                        Dim lista As ListView = M(Of ListView)(f, "ListViewEx2")
                        ' Each heading is selected and removed with ButtonX7, B first and then C.
                        ' Heading items are the ones whose Tag starts with "G", and only A may
                        ' remain.
                        For Each namn As String In {"B", "C"}
                            lista.Items.Cast(Of ListViewItem).First(Function(i) i.Text = namn).Selected = True
                            Knapp(f, "ButtonX7").PerformClick()
                        Next
                        rubriker.AddRange(lista.Items.Cast(Of ListViewItem).Where(Function(i) CStr(i.Tag).StartsWith("G")).Select(Function(i) i.Text))
                        Using svar As New StartDialogsvar()
                            f.Close()
                        End Using
                    End Sub)
                Assert.Equal({"A"}, rubriker.ToArray())
                ' With one heading left, the stored value is "A" with no separator, locally and on
                ' the portal alike.
                Assert.Equal("A", CStr(Värde("SELECT intresseportal_rubriker FROM Settings")))
                Assert.Equal("A", Portalvärde(anslutning, "SELECT Rubriker FROM garlalio.Intresse_Kunder"))
            Finally
                sql.Kill()
            End Try
        End Using
    End Sub

    ' Verktyg > Webbfelanmälan, "skicka felanmälningar via e-post" ticked without an address and Stäng: the
    ' wizard asks for the address and stays open.
    <Fact>
    Public Sub Webbfelanmälan_Stäng_kräver_adress_för_epostutskick()
        Dim anslutning As String = Nothing
        Using sql As Process = Portal(anslutning, "CREATE TABLE dinafastighet.Fel_Kunder (KundID INTEGER, Lösenord TEXT, Epost TEXT, Epostutskick INTEGER, Extracheckbox INTEGER, Extracheckboxtext TEXT)",
                                      "INSERT INTO dinafastighet.Fel_Kunder (KundID, Lösenord) VALUES (4711, 'hemligt')")
            Try
                StartHelper.GiltigLicens(1)
                Dim sökväg As String = StartHelper.ÖppnaNyDatabas(mapp)
                Objekt(0, 0)
                StartHelper.NyRad("Settings", "", "webfel_kundnr", "4711", "webfel_password", "hemligt")
                DalrorioMDI.progsetting.harwebfelanmälan = True
                mdi = StartHelper.StartaPå(sökväg)
                IDialog(Of cl_webfel.frmFel)(Sub() M(Of MenuItem)(mdi, "Menu_Webfelanmälan").PerformClick(),
                    Sub(f)
                        ' E-mail sending is ticked, and the address box is emptied in case the
                        ' form had filled it.
                        M(Of CheckBox)(f, "CheckBoxX3").Checked = True
                        M(Of Control)(f, "TextBoxX6").Text = ""
                        ' Stäng (ButtonX1) must raise the message titled "Skicka felanmälningar
                        ' via e-post", answered OK. The wizard must still be visible afterwards.
                        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Skicka felanmälningar via e-post", "OK"))
                            Knapp(f, "ButtonX1").PerformClick()
                            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                        End Using
                        Assert.True(f.Visible)
                    End Sub)
            Finally
                sql.Kill()
            End Try
        End Using
    End Sub

    ' Verktyg > Webbfelanmälan, Exportera objekt with objects of the owners "Bostads AB Eken" and "Eken", neither
    ' with an e-mail address: the warning names both.
    <Fact>
    Public Sub Webbfelanmälan_Exportera_objekt_varnar_för_varje_ägare_utan_epost()
        Dim anslutning As String = Nothing
        Using sql As Process = Portal(anslutning, "CREATE TABLE dinafastighet.Fel_Kunder (KundID INTEGER, Lösenord TEXT, Epost TEXT, Epostutskick INTEGER, Extracheckbox INTEGER, Extracheckboxtext TEXT)",
                                      "INSERT INTO dinafastighet.Fel_Kunder (KundID, Lösenord) VALUES (4711, 'hemligt')",
                                      "CREATE TABLE dinafastighet.Fel_Objekt (KundID INTEGER, HOID INTEGER, Hyresobjektsnr TEXT, Kategori TEXT, Typ TEXT, Adress TEXT, Ort TEXT, Lghnr TEXT, Hyresgäst TEXT, epost TEXT, telefon TEXT)")
            Try
                StartHelper.GiltigLicens(1)
                Dim sökväg As String = StartHelper.ÖppnaNyDatabas(mapp)
                ' nr gives each owner distinct values. For example, nr = 1 gives org number suffix
                ' 1, property number "1" and Lghnr "1201", and nr = 2 gives "1202". Neither owner
                ' row has an e-post value.
                Dim nr As Integer = 0
                For Each ägare As String In {"Bostads AB Eken", "Eken"}
                    nr += 1
                    Dim äg As Long = StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", ägare, "Orgnummer", "556000-000" & nr)
                    Dim fa As Long = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", CStr(nr), "Fastighetsnamn", "Huset " & nr, "Kst", "10")
                    Dim adr As Long = StartHelper.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan " & nr, "Postnr", "111 22", "Ort", "Staden")
                    StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh " & nr, "Lghnr", "120" & nr, "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "From", "1900-01-01", "Tom", "____-__-__")
                Next
                StartHelper.NyRad("Settings", "", "webfel_kundnr", "4711", "webfel_password", "hemligt")
                DalrorioMDI.progsetting.harwebfelanmälan = True
                mdi = StartHelper.StartaPå(sökväg)
                Dim varning As String = Nothing
                IDialog(Of cl_webfel.frmFel)(Sub() M(Of MenuItem)(mdi, "Menu_Webfelanmälan").PerformClick(),
                    Sub(f)
                        Using svar As New StartDialogsvar()
                            Knapp(f, "ButtonX5").PerformClick()
                            Assert.True(svar.Visade.Count = 0, String.Join("; ", svar.Visade))
                        End Using
                        ' Every object under every owner's property is ticked, so both owners take
                        ' part in the export.
                        For Each äg As DevComponents.AdvTree.Node In M(Of DevComponents.AdvTree.AdvTree)(f, "AdvTree1").Nodes
                            For Each fa As DevComponents.AdvTree.Node In äg.Nodes
                                For Each ho As DevComponents.AdvTree.Node In fa.Nodes
                                    ho.Checked = True
                                Next
                            Next
                        Next
                        ' Handlers in order: the export confirmation answered Yes, the "Fel"
                        ' message whose text is captured by reflection and answered OK, then the
                        ' completion message answered OK. Kvar 0 means all three appeared.
                        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Exportera", "Yes"),
                                                          Function(m As Form)
                                                              If m.GetType.Name <> "MessageBoxForm" OrElse m.Text <> "Fel" Then Return False
                                                              varning = CStr(m.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(m))
                                                              Return StartDialogsvar.Klicka(m, "OK")
                                                          End Function,
                                                          StartDialogsvar.Meddelande("Export klar", "OK"))
                            Knapp(f, "Button_Nästa").PerformClick()
                            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                        End Using
                    End Sub)
                ' The names are matched as separate CRLF-delimited lines. The shorter name alone
                ' would already match inside the longer one, so the line breaks make both owners
                ' count separately.
                Assert.Contains(vbCrLf & "Bostads AB Eken" & vbCrLf & "Eken" & vbCrLf, varning)
            Finally
                sql.Kill()
            End Try
        End Using
    End Sub

    ' Verktyg > Webbfelanmälan: two reports on Lgh 2001 are fetched from the portal and saved; E-post sends the
    ' property's contractor one message that lists both.
    <Fact>
    Public Sub Webbfelanmälan_mejlar_ansvarig_alla_markerade_felanmälningar()
        Dim anslutning As String = Nothing
        ' A free port is reserved for the mail sink, and post collects everything the sink
        ' receives.
        Dim smtpport As Integer = LedigPort()
        Dim post As New Text.StringBuilder
        StartHelper.GiltigLicens(1)
        Dim sökväg As String = StartHelper.ÖppnaNyDatabas(mapp)
        Dim fa, adr As Long
        Dim ho As Long = Objekt(fa, adr)
        Dim ext As Long = StartHelper.NyRad("Externakontakter", "Kontakt-ID", "Namn", "Rörfirman AB", "epost", "ror@firman.test", "leverantör", -1)
        ' The external contact is set as ansvarigextern on the property, so that contractor
        ' becomes the recipient of the mail.
        DalrorioMDI.connobj.Execute("UPDATE Fastigheter SET ansvarigextern = " & ext)
        ' Mail goes to the sink's host and port with smtp_useaut 0. These settings and the flag
        ' are in place before the MDI starts.
        StartHelper.NyRad("Settings", "", "webfel_kundnr", "4711", "webfel_password", "hemligt", "epostval", 0, "smtp", "127.0.0.1", "smtp_port", CStr(smtpport), "smtp_default", 0, "smtp_useaut", 0)
        DalrorioMDI.progsetting.harwebfelanmälan = True
        ' Both reports reference the seeded object with nedladdad 0, so a fetch picks them up.
        Using sql As Process = Portal(anslutning, "CREATE TABLE dinafastighet.Fel_Kunder (KundID INTEGER, Lösenord TEXT, Epost TEXT, Epostutskick INTEGER, Extracheckbox INTEGER, Extracheckboxtext TEXT)",
                                      "INSERT INTO dinafastighet.Fel_Kunder (KundID, Lösenord) VALUES (4711, 'hemligt')",
                                      "CREATE TABLE dinafastighet.Fel_Objekt (KundID INTEGER, HOID INTEGER, Hyresobjektsnr TEXT)",
                                      "CREATE TABLE dinafastighet.Fel_Fel ([Fel-ID] INTEGER PRIMARY KEY, KundID INTEGER, HOID INTEGER, Datum TEXT, Beskrivning TEXT, Namn TEXT, Epost TEXT, Telefon TEXT, avserfastigheten INTEGER, Tillåtelse INTEGER, Skickaepost INTEGER, Extracheckbox TEXT, nedladdad INTEGER)",
                                      "INSERT INTO dinafastighet.Fel_Fel (KundID, HOID, Datum, Beskrivning, Namn, Epost, Telefon, avserfastigheten, Tillåtelse, Skickaepost, Extracheckbox, nedladdad) VALUES (4711, " & ho & ", '2026-02-03', 'Droppande kran', 'Eva Hyresgast', '', '070-1234567', 0, 1, 0, '0', 0)",
                                      "INSERT INTO dinafastighet.Fel_Fel (KundID, HOID, Datum, Beskrivning, Namn, Epost, Telefon, avserfastigheten, Tillåtelse, Skickaepost, Extracheckbox, nedladdad) VALUES (4711, " & ho & ", '2026-02-04', 'Trasig lampa', 'Eva Hyresgast', '', '070-1234567', 0, 1, 0, '0', 0)"),
              sink As Process = Smtpsink(smtpport, post)
            Try
                ' The MDI starts inside the Try, so both processes are killed even if the start
                ' fails.
                mdi = StartHelper.StartaPå(sökväg)
                Dim visade As New List(Of String)
                IDialog(Of cl_webfel.frmFel)(Sub() M(Of MenuItem)(mdi, "Menu_Webfelanmälan").PerformClick(),
                    Sub(f)
                        Using svar As New StartDialogsvar()
                            ' ButtonX4 and then ButtonX7 fetch the reports into ListViewEx1. All
                            ' of them are ticked, and Nästa saves them into ListViewEx2, where
                            ' both must arrive checked.
                            Knapp(f, "ButtonX4").PerformClick()
                            Knapp(f, "ButtonX7").PerformClick()
                            For Each i As ListViewItem In M(Of ListView)(f, "ListViewEx1").Items
                                i.Checked = True
                            Next
                            Knapp(f, "Button_Nästa").PerformClick()
                            Dim sparade As ListView = M(Of ListView)(f, "ListViewEx2")
                            Assert.Equal(2, sparade.CheckedItems.Count)
                            ' Windows reports the items added ticked as checked (ItemChecked), which turns on E-post;
                            ' Mono does not, so the first tick is taken off and put back as a user would.
                            sparade.Items(0).Checked = False
                            sparade.Items(0).Checked = True
                            ' ButtonX3 sends the e-mail for the checked saved reports.
                            Knapp(f, "ButtonX3").PerformClick()
                            visade.AddRange(svar.Visade)
                        End Using
                    End Sub)
                ' The send can finish after the click returns, so the fact waits until the sink
                ' has logged the end of a message.
                Vänta(Function() post.ToString.Contains("END MESSAGE"))
                Assert.Contains("To: ror@firman.test", post.ToString)
                ' The message's text part (base64 after its headers).
                Dim rader As String() = post.ToString.Replace(vbCr, "").Split(CChar(vbLf))
                ' The text part starts after the first blank line that follows its content-type
                ' header and ends at the next blank line. For example, with the header at index 10
                ' and a blank at 14, the base64 lines run from 15 up to the next blank line, and
                ' they are joined and then decoded as UTF-8.
                Dim början As Integer = Array.FindIndex(rader, Function(r) r.StartsWith("content-type: text/plain", StringComparison.OrdinalIgnoreCase))
                Assert.True(början >= 0, String.Join("; ", visade))
                början = Array.IndexOf(rader, "", början) + 1
                Dim slut As Integer = Array.IndexOf(rader, "", början)
                Dim brödtext As String = System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(String.Concat(rader.Skip(början).Take(slut - början))))
                ' A single message must list both reports.
                Assert.Contains("Droppande kran", brödtext)
                Assert.Contains("Trasig lampa", brödtext)
            Finally
                ' The sink is killed before the SQL server, and the Using then disposes both
                ' processes.
                sink.Kill()
                sql.Kill()
            End Try
        End Using
    End Sub
End Class
