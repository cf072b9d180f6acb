Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' Issue 39.8, behind the licence check: one owner (Bg and Pg), one property, two rental objects, two tenants, two
''' agreements (bankgiro OCR 96 000 a year, plusgiro OCR 74 400 a year), this month's notices made through the toolbar's
''' Avisering; then a payment registered by hand from the payments window and approved there.
''' </summary>
<Collection("Dalrorio-start")>
Public Class AviseraInbetalningTests
    Inherits MdiTest

    ' Visa > Inbetalningar, Manuell inbetalning: the owner's bankgiro and the notices' period, the bankgiro notice ticked
    ' with a date, Nästa twice; Spara in the payments window registers the payment on its notice.
    <Fact>
    Public Sub Manuell_inbetalning_registreras_på_avin()
        StartHelper.GiltigLicens(1)
        Dim sökväg As String = StartHelper.ÖppnaNyDatabas(mapp)
        Dim äg As Long = StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Test", "Orgnummer", "556000-0001", "Bankgiro", "5050-1055", "Plusgiro", "12345-6", "Adress", "Box 1", "Postnr", "111 11", "Ort", "Staden")
        Dim fa As Long = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", "1", "Fastighetsnamn", "Kvarnen 1", "Kst", "10")
        Dim adr As Long = StartHelper.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan 1", "Postnr", "111 22", "Ort", "Staden")
        Dim avtal As New List(Of Long)
        For Each a As String() In {New String() {"Lgh 1001", "Eva Hyresgäst", "19700101-0000", "bgocr", "96000"}, New String() {"Lgh 1002", "Olle Hyresgäst", "19800101-0000", "pgocr", "74400"}}
            Dim ho As Long = StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", a(0), "Kategori-ID", 1, "HyresobjektTyp-ID", 3)
            Dim hg As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", a(1), "Personnummer", a(2))
            avtal.Add(StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho, "Hyresgäst-ID", hg, "Avtalsnr", a(0), "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2026-01-01", "bgpg", a(3), "Månader", 12, "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1))
            StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avtal.Last, "Belopp", CDbl(a(4)), "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Textpåavi", "Hyra")
        Next
        StartHelper.NyRad("Settings", "", "Journalval", 1, "skrivjournalerdirekt", 0, "KollaOCR", -1, "visakomihåg", -1, "antalpåminnankrav", 2)
        mdi = StartHelper.StartaPå(sökväg)
        DalrorioMDI.progsetting.visakontrollfråga = False

        ' Toolbar Avisering: this month, both agreements, saved from the review list.
        IDialog(Of Avisera)(Sub() CType(StartHelper.Medlem(mdi, "But_Avisering"), ToolStripButton).PerformClick(),
            Sub(f)
                ' A print dialog is cancelled; message boxes are answered by StartDialogsvar.
                Using svar As New StartDialogsvar(Function(d As Form)
                                                      If d IsNot f AndAlso d.GetType.Name <> "MessageBoxForm" Then d.Close()
                                                      Return False
                                                  End Function)
                    Knapp(f, "Button_Nästa").PerformClick()
                    M(Of ComboBox)(f, "AviÅr").SelectedItem = CStr(Today.Year)
                    Dim månad As CheckBox = M(Of CheckBox)(f, "M" & Today.Month)
                    månad.Checked = True
                    f.GetType.GetMethod("M" & Today.Month & "_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, New Object() {månad, EventArgs.Empty})
                    Knapp(f, "Button_Nästa").PerformClick()
                    For Each ho As DevComponents.AdvTree.Node In M(Of DevComponents.AdvTree.AdvTree)(f, "AdvTree1").Nodes(0).Nodes
                        ho.Nodes(0).Checked = True
                    Next
                    Knapp(f, "Button_Nästa").PerformClick()
                    Knapp(f, "Button_Nästa").PerformClick()
                    M(Of ComboBox)(f, "ComboBox1").SelectedIndex = 0
                    Knapp(f, "Button_Nästa").PerformClick()
                    Vänta(Function() M(Of ListView)(f, "ListView1").Items.Count > 0)
                    Knapp(f, "Button_Nästa").PerformClick()
                    Vänta(Function() CInt(Värde("SELECT COUNT(*) FROM Avier")) >= 2)
                End Using
            End Sub)
        Dim nr As String = CStr(Värde("SELECT Avinummer FROM Avier WHERE [Avtals-ID] = " & avtal(0)))
        Dim från As String = CStr(Värde("SELECT [From] FROM Avier WHERE [Avtals-ID] = " & avtal(0)))

        CType(StartHelper.Medlem(mdi, "Menu_Visa_INB"), MenuItem).PerformClick()
        Application.DoEvents()
        Dim fönster As frmBetalningar = DalrorioMDI.frmMinaBet
        IDialog(Of Avisera)(Sub() Knapp(fönster, "Button3").PerformClick(),
            Sub(f)
                Assert.Same(StartHelper.Medlem(f, "Panel_Inb"), f.CurrentPanel)
                Dim konton As ComboBox = M(Of ComboBox)(f, "ComboBox2")
                konton.SelectedItem = konton.Items.Cast(Of cl_skapa.cl_inbet)().First(Function(k) k.typ = "B")
                Dim perioder As ComboBox = M(Of ComboBox)(f, "ComboBox3")
                perioder.SelectedItem = perioder.Items.Cast(Of cl_skapa.cl_inbetdat)().First(Function(p) p.from = från)
                Knapp(f, "Button_Nästa").PerformClick()
                ' The bankgiro agreement's unpaid notice of the period, not the plusgiro one.
                Assert.Same(StartHelper.Medlem(f, "Panel_Inb2"), f.CurrentPanel)
                Dim avier As ListView = M(Of ListView)(f, "ListView4")
                Assert.Equal({nr}, avier.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray())
                avier.Items(0).Checked = True
                M(Of DateTimePicker)(f, "DateTimePicker1").Value = Today
                Knapp(f, "Button_Nästa").PerformClick()
                Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Klart", "No"))
                    Knapp(f, "Button_Nästa").PerformClick()
                    Assert.Equal(0, svar.Kvar)
                End Using
            End Sub)

        ' Approved in the payments window (Spara): the payment row, the notice's rest 0 and its paid date.
        Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Inbetalningar", "Yes"))
            Knapp(fönster, "Button2").PerformClick()
            Assert.Equal(0, svar.Kvar)
        End Using
        Dim aviid As Long = CLng(Värde("SELECT [Avi-ID] FROM Avier WHERE [Avtals-ID] = " & avtal(0)))
        Assert.Equal(8000.0, CDbl(Värde("SELECT Belopp1 FROM Avirader WHERE betalning = 1 AND [Avi-ID] = " & aviid)))
        Assert.Equal(0.0, CDbl(Värde("SELECT Rest FROM Avier WHERE [Avi-ID] = " & aviid)))
        Assert.Equal(Today.ToString("yyyy-MM-dd"), CStr(Värde("SELECT Fullbetald FROM Avier WHERE [Avi-ID] = " & aviid)))
        Assert.Equal(6200.0, CDbl(Värde("SELECT Rest FROM Avier WHERE [Avtals-ID] = " & avtal(1))))
    End Sub
End Class
