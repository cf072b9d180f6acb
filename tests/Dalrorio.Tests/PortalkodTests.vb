Imports System.IO
Imports System.Windows.Forms
Imports Dalrorio
Imports DocumentFormat.OpenXml.Packaging
Imports W = DocumentFormat.OpenXml.Wordprocessing
Imports Xunit

''' <summary>
''' Behind the licence check: the residents' portal code Skapa > Hyresgäst gives a new tenant is shown
''' in Register > Hyresgäster > Ändra ("Registerkod boendeportal"), in the session and after a restart, and is
''' printed (_HGRegkod_) in the document Mina objekt's Skriv kontrakt writes for the tenant's contract.
''' </summary>
<Collection("Dalrorio-start")>
Public Class PortalkodTests
    Inherits MdiTest

    Private sökväg As String

    ''' <summary>The program started on the database, with the residents' portal a key gives.</summary>
    Private Sub Starta()
        StartHelper.GiltigLicens(1)
        DalrorioMDI.progsetting.boendeportal = True
        mdi = StartHelper.StartaPå(sökväg)
    End Sub

    ''' <summary>Register > Hyresgäster, the tenant's row, Ändra: the code the tenant dialog shows.</summary>
    Private Shared Function VisadKod(ByVal namn As String) As String
        Dim kod As String = Nothing
        DalrorioRegisterTests.IRegister("Hyresgäster", Sub(f)
            Dim grid As DataGridView = M(Of DataGridView)(f, "DataGridViewX1")
            grid.ClearSelection()
            grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(1).Value) = namn).Selected = True
            IDialog(Of cl_skapa.HGinfo)(Sub() Klick(f, "Button3"), Sub(d) kod = M(Of Control)(d, "MaxBox9").Text)
        End Sub)
        Return kod
    End Function

    <Fact>
    Public Sub Skapad_hyresgästs_portalkod_visas_i_registret_före_och_efter_omstart()
        sökväg = StartHelper.ÖppnaNyDatabas(mapp)
        StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Test", "Orgnummer", "556000-0001")
        Starta()
        DalrorioRegisterTests.IMeny(mdi, "Skapa_Hyresgäst", Sub(f As Skapa)
            K(Of Control)(f, "HG_Namn").Text = "Pia Portal"
            K(Of Control)(f, "HG_Persnr").Text = "19900101-0000"
            Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Personen sparad", "Cancel"))
                Klick(f, "Button7")
                Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
            End Using
        End Sub)
        Dim kod As String = CStr(Värde("SELECT hgportal_kod FROM Hyresgäster WHERE Namn = 'Pia Portal'"))
        Assert.Matches("^[1-9][0-9]{3}$", kod)
        Assert.Equal(kod, VisadKod("Pia Portal"))
        mdi.Dispose()
        DalrorioMDI.connobj.Close()
        DalrorioMDI.connobj = Nothing
        Starta()
        Assert.Equal(kod, VisadKod("Pia Portal"))
    End Sub

    <Fact>
    Public Sub Skapad_hyresgästs_portalkod_skrivs_i_kontraktets_brev()
        sökväg = StartHelper.ÖppnaNyDatabas(mapp)
        Dim äg As Long = StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Test", "Orgnummer", "556000-0001", "Bankgiro", "5050-1055")
        Dim fa As Long = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", "1", "Fastighetsnamn", "Kvarnen 1")
        Dim adr As Long = StartHelper.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan 1", "Postnr", "111 22", "Ort", "Staden")
        ' Lgh 2001: the object TekniskForvaltningTests.MinaObjekt shows.
        StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 2001", "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Hyra", 96000, "From", "1900-01-01", "Tom", "____-__-__")
        StartHelper.NyRad("Tilläggskoder", "Kod-ID", "Namn", "Parkering", "Konto", "3011")
        Starta()
        ' Skapa > Avtal on the object for a new tenant (its tenant step saves as Skapa > Hyresgäst does); the saved
        ' contract is read back through the start's loader.
        DalrorioRegisterTests.SkapaAvtal(mdi, "Lgh 2001", "Pia Portal", "19900101-0000")
        Dim kod As String = CStr(Värde("SELECT hgportal_kod FROM Hyresgäster WHERE Namn = 'Pia Portal'"))
        Assert.Matches("^[1-9][0-9]{3}$", kod)
        ' A letter template in the database's Mallar folder.
        Using paket = WordprocessingDocument.Create(Path.Combine(mapp, "Mallar", "Brev.doc"), DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
            paket.AddMainDocumentPart().Document = New W.Document(New W.Body(New W.Paragraph(New W.Run(New W.Text("Registerkod _HGRegkod_")))))
        End Using
        ' Mina objekt, Skriv kontrakt: another template (Annan mall...), the letter picked and made (Skapa), written as a letter, not opened.
        Dim mo As frm_minaobjekt = TekniskForvaltningTests.MinaObjekt(mdi, "Avtal")
        Using svar As New StartDialogsvar(Dialog(Of frmRapVal)(Sub(d) Application.DoEvents(), "ButtonX2"),
                                          Dialog(Of kontrakt.frmVäljKontrakt)(Sub(d) K(Of ListBox)(d, "ListBox1").SelectedIndex = 0, "Button2"),
                                          StartDialogsvar.Meddelande("Skriv brev", "Yes"), StartDialogsvar.Meddelande("Öppna", "No"))
            M(Of Button)(mo, "Skriv_Kontrakt").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        Using doc = WordprocessingDocument.Open(Directory.GetFiles(Path.Combine(mapp, "Kontrakt"), "Brev*").Single, False)
            Assert.Equal("Registerkod " & kod, doc.MainDocumentPart.Document.Body.InnerText)
        End Using
    End Sub
End Class
