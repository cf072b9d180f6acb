Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' Behind the licence check: the idle log-out's count restarted by the toolbar; Kom ihåg >
''' "Sökande vars intresseanmälan förfaller" after the start's clean-up of ended applications, its reminder mail
''' with Avbryt on the message.
''' </summary>
<Collection("Dalrorio-start")>
Public Class KomihagSokandeTests
    Inherits MdiTest

    Private ReadOnly a As New AviseraMdiTests

    Public Overrides Sub Dispose()
        a.Dispose()
        MyBase.Dispose()
    End Sub

    ' For the company that has it, Kom ihåg > "Skapa xml-fil för export": Eva's contract has Kalle as co-resident,
    ' who holds no contract of his own; the file lists him as a resident and on Eva's contract.
    <Fact>
    Public Sub Xml_exporten_tar_med_medboende()
        a.Starta()
        Dim eva As Long = CLng(Värde("SELECT [Hyresgäst-ID] FROM Hyresgäster WHERE Namn = 'Eva Hyresgäst'"))
        Dim olle As Long = CLng(Värde("SELECT [Hyresgäst-ID] FROM Hyresgäster WHERE Namn = 'Olle Hyresgäst'"))
        Dim kalle As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Kalle Medboende", "Personnummer", "19900101-0000")
        StartHelper.NyRad("Medboende", "", "Avtals-ID", a.avt1, "Hyresgäst-ID", eva, "Huvudperson", 1, "PåAvi", 1)
        StartHelper.NyRad("Medboende", "", "Avtals-ID", a.avt1, "Hyresgäst-ID", kalle, "Huvudperson", 0, "PåAvi", 0)
        StartHelper.NyRad("Medboende", "", "Avtals-ID", a.avt2, "Hyresgäst-ID", olle, "Huvudperson", 1, "PåAvi", 1)
        DalrorioMDI.progsetting.company = "Företaget AB"
        Dim fil As String = IO.Path.Combine(mapp, "export.xml")
        Dim export As Action = a.KomihågNod("Skapa xml-fil för export")
        Using svar As New StartDialogsvar(AviseringsfilerTests.Filval(fil))
            export()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        Dim dok As Xml.Linq.XDocument = Xml.Linq.XDocument.Load(fil)
        Assert.Equal({eva, olle, kalle}.OrderBy(Function(i) i), dok.Root.Elements("residents").Select(Function(r) CLng(r.Element("id").Value)).OrderBy(Function(i) i))
        Dim avtal As Xml.Linq.XElement = dok.Root.Elements("contracts").Single(Function(c) CLng(c.Element("id").Value) = a.avt1)
        Assert.Equal({eva, kalle}, avtal.Elements("conresidents").Select(Function(r) CLng(r.Element("residentid").Value)).OrderBy(Function(i) i))
    End Sub

    ' A user logged out after 15 idle minutes; after 8 minutes (the program's minute timer ticked 8 times) a
    ' click on the toolbar starts the count again.
    <Fact>
    Public Sub Verktygsfältet_nollställer_utloggningsräkningen()
        StartHelper.GiltigLicens(2)
        Dim sökväg As String = StartHelper.ÖppnaNyDatabas(mapp)
        StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Test", "Orgnummer", "556000-0001")
        StartHelper.NyRad("Användare", "Användar-ID", "Namn", "Anna", "User", "anna", "Password", "hemligt", "utloggningstid", 1)
        DalrorioMDI.connobj.Close()
        SaveSetting("Dalrorio", "Databas", "databassökväg", sökväg)
        mdi = StartHelper.NyMDI()
        Using svar As New StartDialogsvar(StartDialogsvar.Logga("anna", "hemligt"))
            Assert.True(StartHelper.Starta(mdi))
        End Using
        For i As Integer = 1 To 8
            StartHelper.Anropa(mdi, "UserTimer_Tick", Nothing, EventArgs.Empty)
        Next
        Assert.True(DalrorioMDI.UserTimerCount >= 8)
        ' The mouse pressed and let go on the toolbar's Mina objekt button, as the window system delivers it.
        Dim verktyg As ToolStrip = M(Of ToolStrip)(mdi, "ToolStrip1")
        Dim knapp As Drawing.Rectangle = M(Of ToolStripButton)(mdi, "But_Minaobjekt").Bounds
        Dim punkt As IntPtr = New IntPtr((knapp.Y + knapp.Height \ 2) << 16 Or (knapp.X + knapp.Width \ 2))
        For Each meddelande As Integer In {&H200, &H201, &H202}
            Dim msg As Message = Message.Create(verktyg.Handle, meddelande, New IntPtr(If(meddelande = &H201, 1, 0)), punkt)
            GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(verktyg, New Object() {msg})
        Next
        Assert.Equal(0, DalrorioMDI.UserTimerCount)
    End Sub

    ' Three applicants, Eva's and Anna's applications ending within the reminder days, Cilla's ended yesterday
    ' (deleted by the start). Kom ihåg > Eva's node: the list shows Eva and Anna; their reminder, Avbryt on Eva's
    ' message, a message for Anna: only Anna gets mail.
    <Fact>
    Public Sub Förfallna_sökande_listas_inte_och_Avbryt_skickar_inget()
        Dim port As Integer = LedigPort()
        Dim utdata As New Text.StringBuilder
        Using sink As Process = Smtpsink(port, utdata)
            Try
                a.Starta()
                DalrorioMDI.connobj.Execute("UPDATE Settings SET glömejdgr = 30, epostval = 0, smtp = '127.0.0.1', smtp_port = " & port & ", smtp_useaut = 0, SSL = 0, smtp_default = 0")
                Dim anna As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Anna Sökande", "epost", "anna@sokande.test")
                Dim cilla As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Cilla Sökande", "epost", "cilla@sokande.test")
                Dim eva As Long = CLng(Värde("SELECT [Hyresgäst-ID] FROM Hyresgäster WHERE Namn = 'Eva Hyresgäst'"))
                StartHelper.NyRad("Sökande", "Sökande-ID", "Hyresgäst-ID", cilla, "Inlagd", Today.AddYears(-1).ToString("yyyy-MM-dd"), "Tom", Today.AddDays(-1).ToString("yyyy-MM-dd"), "Kategori-ID", 1)
                StartHelper.NyRad("Sökande", "Sökande-ID", "Hyresgäst-ID", eva, "Inlagd", Today.AddMonths(-11).ToString("yyyy-MM-dd"), "Tom", Today.AddDays(5).ToString("yyyy-MM-dd"), "Kategori-ID", 1)
                StartHelper.NyRad("Sökande", "Sökande-ID", "Hyresgäst-ID", anna, "Inlagd", Today.AddMonths(-10).ToString("yyyy-MM-dd"), "Tom", Today.AddDays(10).ToString("yyyy-MM-dd"), "Kategori-ID", 1)
                a.Omstart()
                Dim visade As New List(Of String)
                IDialog(Of cl_webintresse.frmHanterasökande)(a.KomihågNod("Eva Hyresgäst förfaller"),
                    Sub(f)
                        Dim lista As ListView = M(Of ListView)(f, "ListViewEx2")
                        Assert.Equal({"Eva Hyresgäst", "Anna Sökande"}, lista.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
                        For Each i As ListViewItem In lista.Items
                            i.Selected = True
                        Next
                        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Skicka påminnelse", "OK"),
                                                          Dialog(Of cl_webintresse.frmVäljÄgare)(Sub(v) M(Of ComboBox)(v, "ComboBoxEx1").SelectedIndex = 0, "Button_OK"),
                                                          Dialog(Of cl_skapa.frmpåmtext)(Sub(p)
                                                                                          End Sub, "Button2"),
                                                          Dialog(Of cl_skapa.frmpåmtext)(Sub(p) M(Of TextBox)(p, "MaxBox2").Text = "Förnya gärna er anmälan.", "Button1"),
                                                          StartDialogsvar.Meddelande("Skicka meddelande", "No"),
                                                          StartDialogsvar.Meddelande("Klart", "OK"))
                            Knapp(f, "ButtonX3").PerformClick()
                            visade.AddRange(svar.Visade)
                        End Using
                    End Sub)
                Vänta(Function() utdata.ToString.Contains("anna@sokande.test"))
                Assert.True(utdata.ToString.Contains("anna@sokande.test"), String.Join("; ", visade))
                Assert.DoesNotContain("eva@hyresgast.test", utdata.ToString)
                Assert.DoesNotContain("cilla@sokande.test", utdata.ToString)
            Finally
                sink.Kill()
            End Try
        End Using
    End Sub
End Class
