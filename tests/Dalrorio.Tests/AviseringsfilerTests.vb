Imports System.IO
Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' Files made after notices, behind the licence check: an owner with an Autogiro customer number,
''' a BGC-Invoice agreement and a PellaTro copy folder; one agreement paid by Autogiro with a stored payer, one
''' by e-invoice; notices through the toolbar's Avisering wizard; a deposit notice from Mina objekt.
''' </summary>
<Collection("Dalrorio-start")>
Public Class AviseringsfilerTests
    Inherits MdiTest

    Private ReadOnly kopior As String = Path.Combine(mapp, "PellaTro")
    Private ägid, agavt, efavt, evaid As Long

    ''' <summary>
    ''' The database as the program stores it: the owner (Autogiro customer number, BGC-Invoice agreement,
    ''' PellaTro folder), Eva with an Autogiro mandate paying her agreement by Autogiro as its stored payer
    ''' (SOLRANIA), Per paying his by e-invoice; then the program started on it.
    ''' </summary>
    Private Sub Starta()
        StartHelper.GiltigLicens(1)
        ' Licence-derived, as a key with the e-invoice module for PellaTro AB would set them.
        DalrorioMDI.progsetting.company = "PellaTro AB"
        DalrorioMDI.progsetting.efaktura = True
        Dim sökväg As String = StartHelper.ÖppnaNyDatabas(mapp)
        Directory.CreateDirectory(kopior)
        ägid = StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Test", "Orgnummer", "556000-0001", "Bankgiro", "5050-1055", "Adress", "Box 1", "Postnr", "111 11", "Ort", "Staden",
                               "KundnrAG", "4711", "bgcinvoice_avtalsbgnummer", "5050-1055", "bgcinvoice_avtalsorgnummer", "556000-0001", "calberiokatalog", kopior)
        Dim fa As Long = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", ägid, "Fastighetsnummer", "1", "Fastighetsnamn", "Kvarnen 1", "Bankgiro", "5050-1055", "Kst", "10")
        Dim adr As Long = StartHelper.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan 1", "Postnr", "111 22", "Ort", "Staden")
        evaid = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Eva Hyresgäst", "Personnummer", "19700101-1234")
        ' Per's e-invoice intermediator and GLN, as the tenant dialog saves them.
        Dim inter As Long = StartHelper.NyRad("Intermediator", "Inter-ID", "Namn", "Banken", "Kod", "BANKSESS")
        Dim per As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Per Hyresgäst", "Personnummer", "19800202-5678", "Inter-ID", inter, "gln", "7350000000001")
        StartHelper.NyRad("Autogiro", "", "Hyresgäst-ID", evaid, "betnr", "1001", "clearing", "8327", "konto", "1234567", "sekel", "19", "Betaldag", 28, "Medgivandeskickat", "2026-01-01", "Makuleringskickat", "____-__-__")
        agavt = Avtal(fa, adr, "Lgh 1001", evaid, "A-1", "ag", 96000, "SOLRANIA", evaid)
        efavt = Avtal(fa, adr, "Lgh 1002", per, "A-2", "bgocr", 60000, "betalamedefaktura", -1)
        mdi = StartHelper.StartaPå(sökväg)
        DalrorioMDI.progsetting.visakontrollfråga = False
    End Sub

    Private Function Avtal(ByVal fa As Long, ByVal adr As Long, ByVal namn As String, ByVal hg As Long, ByVal nr As String, ByVal bgpg As String, ByVal årshyra As Double, ByVal fält As String, ByVal värde As Object) As Long
        Dim ho As Long = StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", namn, "Kategori-ID", 1, "HyresobjektTyp-ID", 3)
        Dim id As Long = StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho, "Hyresgäst-ID", hg, "Avtalsnr", nr, "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis",
                                           "Aviserafrom", "2026-01-01", "bgpg", bgpg, "Månader", 12, "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1, fält, värde)
        StartHelper.NyRad("Medboende", "", "Avtals-ID", id, "Hyresgäst-ID", hg, "Huvudperson", 1, "Procent", 100, "PåAvi", 1)
        StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", id, "Belopp", årshyra, "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Textpåavi", "Hyra")
        Return id
    End Function

    ''' <summary>A step for a file dialog (Mono's Save/Open form): the file name typed, then its Save/Open button.</summary>
    Friend Shared Function Filval(ByVal fil As String) As Func(Of Form, Boolean)
        Return Function(f As Form)
                   Dim alla As List(Of Control) = StartDialogsvar.Alla(f)
                   Dim knapp As Button = alla.OfType(Of Button).FirstOrDefault(Function(b) {"&Save", "Save", "&Spara", "Spara"}.Contains(b.Text))
                   Dim namn As ComboBox = alla.OfType(Of ComboBox).FirstOrDefault(Function(c) c.GetType Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
                   If knapp Is Nothing OrElse namn Is Nothing Then Return False
                   namn.Text = fil
                   f.BeginInvoke(Sub() knapp.PerformClick())
                   Return True
               End Function
    End Function

    ''' <summary>A step for the print dialog the slips are printed through: cancelled (the PDFs are kept).</summary>
    Private Shared Function Utskrift() As Func(Of Form, Boolean)
        Return Function(f As Form)
                   If f.Text <> "Print" Then Return False
                   f.DialogResult = DialogResult.Cancel
                   Return True
               End Function
    End Function

    ''' <summary>A step for the owner choice (frmAGMedg/frmEfaktura): the owner ticked, Lägg till, OK; the rows listed are kept.</summary>
    Friend Shared Function Ägarval(ByVal typnamn As String, ByVal listat As List(Of String)) As Func(Of Form, Boolean)
        Return Function(f As Form)
                   If f.GetType.Name <> typnamn Then Return False
                   Dim träd As DevComponents.DotNetBar.Controls.ComboTree = CType(StartHelper.Medlem(f, "ComboTree1"), DevComponents.DotNetBar.Controls.ComboTree)
                   träd.Nodes(0).Nodes(0).Checked = True
                   Knapp(f, "Button3").PerformClick()
                   For Each lvi As ListViewItem In CType(StartHelper.Medlem(f, "ListView1"), ListView).Items
                       listat.Add(CStr(lvi.Tag))
                   Next
                   Return StartDialogsvar.Klicka(f, "OK")
               End Function
    End Function

    ' The start reads the agreement's stored Autogiro payer (and the e-invoice flag the agreement screen saves).
    <Fact>
    Public Sub Start_med_lagrad_autogirobetalare()
        Starta()
        Dim ag As cl_skapa.avtal = DalrorioMDI.Database_avtalcoll.GetObjektFromID(agavt)
        Assert.Equal("Eva Hyresgäst", ag.solrania.Namn)
        Assert.Equal("8327", ag.solrania.autogiro.clearingnr)
        Assert.True(DalrorioMDI.Database_avtalcoll.GetObjektFromID(efavt).betalamedefaktura)
        Assert.Equal(kopior, DalrorioMDI.Database_ägarecoll.GetObjektFromID(ägid).calberiokatalog)
    End Sub

    ' Notices for January through the wizard; the Autogiro file, the e-invoice file and PellaTro's copies.
    <Fact>
    Public Sub Avisering_ger_autogirofil_efakturafil_och_kopior()
        Starta()
        Dim agfil As String = Path.Combine(mapp, "ag.txt")
        Dim effil As String = Path.Combine(mapp, "ef.xml")
        Dim aglista As New List(Of String), eflista As New List(Of String)
        Using svar As New StartDialogsvar(Utskrift(), StartDialogsvar.Meddelande("Klart", "OK"),
                                          Ägarval("frmAGMedg", aglista), StartDialogsvar.Meddelande("Skapa fil för autogiro", "Yes"), Filval(agfil), StartDialogsvar.Meddelande("Klart", "OK"),
                                          Ägarval("frmEfaktura", eflista), Filval(effil), StartDialogsvar.Meddelande("Klart", "OK"), StartDialogsvar.Meddelande("E-faktura", "OK"))
            Dim f As New Avisera
            f.Show()
            Application.DoEvents()
            Knapp(f, "Button_Nästa").PerformClick()
            CType(StartHelper.Medlem(f, "AviÅr"), ComboBox).SelectedItem = CStr(Today.Year + 1)
            CType(StartHelper.Medlem(f, "M1"), CheckBox).Checked = True
            f.GetType.GetMethod("M1_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public).Invoke(f, New Object() {StartHelper.Medlem(f, "M1"), EventArgs.Empty})
            Knapp(f, "Button_Nästa").PerformClick()
            Dim träd As DevComponents.AdvTree.AdvTree = CType(StartHelper.Medlem(f, "AdvTree1"), DevComponents.AdvTree.AdvTree)
            Dim bocka As Action(Of DevComponents.AdvTree.NodeCollection) = Nothing
            bocka = Sub(nc)
                        For Each n As DevComponents.AdvTree.Node In nc
                            If n.Nodes.Count = 0 Then n.Checked = True Else bocka(n.Nodes)
                        Next
                    End Sub
            bocka(träd.Nodes)
            Knapp(f, "Button_Nästa").PerformClick()
            Knapp(f, "Button_Nästa").PerformClick()
            CType(StartHelper.Medlem(f, "ComboBox1"), ComboBox).SelectedIndex = 0
            Knapp(f, "Button_Nästa").PerformClick()
            Dim lista As ListView = CType(StartHelper.Medlem(f, "ListView1"), ListView)
            Vänta(Function() lista.Items.Count > 0)
            Assert.True(lista.Items.Count = 2, lista.Items.Count & ": " & String.Join("; ", svar.Visade))
            Knapp(f, "Button_Nästa").PerformClick()
            Vänta(Function() svar.Kvar = 0)
            Assert.True(svar.Kvar = 0, svar.Kvar & ": " & String.Join("; ", svar.Visade))
        End Using
        Dim agavi As Long = CLng(Värde("SELECT [Avi-ID] FROM Avier WHERE [Avtals-ID] = " & agavt))
        Dim efavi As Long = CLng(Värde("SELECT [Avi-ID] FROM Avier WHERE [Avtals-ID] = " & efavt))
        ' The owner's choice lists the notices (by Avi-ID), which the file writers read.
        Assert.Equal({CStr(agavi)}, aglista.ToArray)
        Assert.Equal({CStr(efavi)}, eflista.ToArray)
        Dim agrader() As String = File.ReadAllLines(agfil)
        Assert.Equal("01" & Date.Today.ToString("yyyyMMdd") & "AUTOGIRO" & Space(44) & "004711" & "0050501055", agrader(0).TrimEnd)
        Dim nr As String = CStr(Värde("SELECT Avinummer FROM Avier WHERE [Avi-ID] = " & agavi))
        ' A payment record: the due day, the payer number, 8 000 kr, the bankgiro and the notice number.
        Assert.Matches("^82\d{8}0    0000000000001001000000800000" & "0050501055" & nr & " ", agrader(1))
        Assert.Null(Värde("SELECT [Avi-ID] FROM AutogiroAvier"))
        Dim ef As String = File.ReadAllText(effil)
        Assert.Contains("<bgnr>0050501055</bgnr>", ef)
        ' The tenant's intermediator and GLN, read at start, address the invoice.
        Assert.Contains("<addresseeIntermediator>BANKSESS</addresseeIntermediator>", ef)
        Assert.Contains("7350000000001", ef)
        Assert.Contains("document id=""" & CStr(Värde("SELECT Avinummer FROM Avier WHERE [Avi-ID] = " & efavi)) & """", ef)
        Assert.Equal(2, Directory.GetFiles(kopior, "Bostads AB Test_*.pdf").Length)
    End Sub

    ' Mina objekt > Förskott/deposition > deposition with "Skapa en avi": the deposit, its notice row and its slip.
    <Fact>
    Public Sub Deposition_med_avi_ger_avi_och_utskrift()
        Starta()
        ' The deposit account (Register > Bokföringskonton) and the deposit code (Inställningar) as the program stores them.
        Dim kod As Long = StartHelper.NyRad("Tilläggskoder", "Kod-ID", "Namn", "Deposition", "Konto", "2890")
        DalrorioMDI.connobj.Execute("UPDATE Bokföringskonton SET DP = '2890'")
        If CInt(Värde("SELECT COUNT(*) FROM Bokföringskonton")) = 0 Then StartHelper.NyRad("Bokföringskonton", "", "DP", "2890")
        If CInt(Värde("SELECT COUNT(*) FROM Settings")) = 0 Then StartHelper.NyRad("Settings", "")
        DalrorioMDI.connobj.Execute("UPDATE Settings SET depositionkod = " & kod & ", använddeposition = -1")
        DalrorioMDI.Läsinställningar()
        StartHelper.Anropa(mdi, "LäsBokföringskonton")
        CType(StartHelper.Medlem(mdi, "Menu_Visa_MO"), MenuItem).PerformClick()
        Application.DoEvents()
        Dim mo As frm_minaobjekt = DalrorioMDI.frmMinaObjekt
        ' The object listed, then its row clicked.
        Dim ho As cl_skapa.hyresobjekt = DalrorioMDI.Database_hocoll.Cast(Of cl_skapa.hyresobjekt).First(Function(h) h.Namn = "Lgh 1002")
        mo.VisaObjekt(ho)
        mo.VisaValtObjekt(ho)
        CType(StartHelper.Medlem(mo, "TabControl1"), TabControl).SelectedTab = CType(StartHelper.Medlem(mo, "Avtal"), TabPage)
        Application.DoEvents()
        Dim förskott As Button = CType(StartHelper.Medlem(mo, "Btn_forskott"), Button)
        förskott.Visible = True
        Using svar As New StartDialogsvar(Function(f As Form)
                                              If Not TypeOf f Is frmForDep Then Return False
                                              f.BeginInvoke(Sub() Knapp(f, "ButtonX2").PerformClick())
                                              Return True
                                          End Function,
                                          StartDialogsvar.Meddelande("Deposition", "Yes"),
                                          Function(f As Form)
                                              If f.GetType.Name <> "frmBetaladeposition" Then Return False
                                              CType(StartHelper.Medlem(f, "MaxBox2"), Control).Text = "5000"
                                              CType(StartHelper.Medlem(f, "CheckBox1"), CheckBox).Checked = True
                                              CType(StartHelper.Medlem(f, "MaxBox3"), Control).Text = "Deposition Lgh 1002"
                                              Return StartDialogsvar.Klicka(f, "Spara")
                                          End Function,
                                          Utskrift(), StartDialogsvar.Meddelande("Deposition", "OK"))
            förskott.PerformClick()
            Assert.True(svar.Kvar = 0, svar.Kvar & ": " & String.Join("; ", svar.Visade))
        End Using
        Dim aviid As Long = CLng(Värde("SELECT [Avi-ID] FROM Avier WHERE [Avtals-ID] = " & efavt))
        Assert.Equal(5000.0, CDbl(Värde("SELECT Belopp FROM Avier WHERE [Avi-ID] = " & aviid)))
        Assert.Equal(-1, CInt(Värde("SELECT depositionsavi FROM Avier WHERE [Avi-ID] = " & aviid)))
        Assert.Equal(aviid, CLng(Värde("SELECT [Avi-ID] FROM Deposition WHERE [Avtals-ID] = " & efavt)))
        Assert.Equal(CStr(Värde("SELECT Avinummer FROM Avier WHERE [Avi-ID] = " & aviid)), CStr(Värde("SELECT Avinummer FROM Deposition WHERE [Avtals-ID] = " & efavt)))
        Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", "-enc UTF-8 -layout """ & CStr(Värde("SELECT fil FROM Avier WHERE [Avi-ID] = " & aviid)).Replace("\", "/") & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = System.Text.Encoding.UTF8})
        Dim text As String = p.StandardOutput.ReadToEnd().Replace(ChrW(160), " ")
        p.WaitForExit()
        Assert.Contains("Deposition", text)
        Assert.Contains("Per Hyresgäst", text)
        Assert.Contains("5 000", text)
    End Sub
End Class
