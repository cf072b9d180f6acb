Imports System.IO
Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' Behind the licence check, on AviseraMdiTests' database and steps (one owner, Lgh 1001 let to Eva at
''' 8 000 kr a month, Lgh 1002 to Olle at 6 200, paper notices; the toolbar's notice wizard, Kom ihåg): the reversal
''' journal, a stored prepayment after a restart, the payment journal with no saved settings, Kom ihåg's e-invoice.
''' </summary>
<Collection("Dalrorio-start")>
Public Class AviseringJournalTests
    Inherits MdiTest

    Private ReadOnly a As New AviseraMdiTests

    Public Overrides Sub Dispose()
        a.Dispose()
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' The objects' dates, the agreements' address supplement and tenant rows (Medboende), the tenants' century digit
    ''' as the object, agreement and tenant screens save them (Mina objekt lists current objects and reads their tenants;
    ''' 002's builders read the supplement and the digit as numbers), then a restart.
    ''' </summary>
    Private Sub Objekt_och_omstart()
        DalrorioMDI.connobj.Execute("UPDATE Hyresobjekt SET [From] = '1900-01-01', Tom = '____-__-__'")
        DalrorioMDI.connobj.Execute("UPDATE Avtal SET adressförtillägg = 0")
        DalrorioMDI.connobj.Execute("UPDATE Hyresgäster SET bgcinvoice_sekelsiffra = 19")
        For Each avt As Long In {a.avt1, a.avt2}
            StartHelper.NyRad("Medboende", "", "Avtals-ID", avt, "Hyresgäst-ID", CLng(Värde("SELECT [Hyresgäst-ID] FROM Avtal WHERE [Avtals-ID] = " & avt)), "Huvudperson", 1, "Procent", 100, "PåAvi", 1)
        Next
        a.Omstart()
    End Sub

    ''' <summary>Mina objekt (Visa menu) on the agreement's object, at the tab named flik.</summary>
    Private Function MinaObjektPå(ByVal avt As Long, ByVal flik As String) As frm_minaobjekt
        CType(StartHelper.Medlem(a.mdi, "Menu_Visa_MO"), MenuItem).PerformClick()
        Application.DoEvents()
        Dim mo As frm_minaobjekt = DalrorioMDI.frmMinaObjekt
        mo.VisaObjekt(DalrorioMDI.Database_avtalcoll.GetObjektFromID(avt).Hyresobjekt)
        M(Of TabControl)(mo, "TabControl1").SelectedTab = M(Of TabPage)(mo, flik)
        Application.DoEvents()
        Return mo
    End Function

    ''' <summary>Mina objekt's notice list (ListView3, on its Avier tab) for the agreement's object.</summary>
    Private Function Avier(ByVal avt As Long) As ListView
        Return M(Of ListView)(MinaObjektPå(avt, "Avier"), "ListView3")
    End Function

    ''' <summary>
    ''' Journals written at once (the settings row), the objects as Mina objekt lists them, January noticed by the
    ''' wizard; the notice journals (AJ) in Journaler.
    ''' </summary>
    Private Function AviseratMedJournaler() As String()
        a.Starta(epost:=False)
        DalrorioMDI.connobj.Execute("UPDATE Settings SET skrivjournalerdirekt = -1")
        Objekt_och_omstart()
        a.Avisering(AviseraMdiTests.Januari, Sub(f) AviseraMdiTests.Spara(f), AviseraMdiTests.Utskrift(False))
        Return Directory.GetFiles(Path.Combine(DalrorioMDI.progsetting.databaspath, "Journaler"), "AJ*.pdf")
    End Function

    ''' <summary>
    ''' The one AJ journal written since före, under the journal number its rows carry, and that it lists
    ''' Lgh 1001's notice (8 000) reversed.
    ''' </summary>
    Private Shared Sub Backningsjournal(ByVal före As String())
        Dim nya As String() = Directory.GetFiles(Path.GetDirectoryName(före(0)), "AJ*.pdf").Except(före).ToArray
        Assert.Single(nya)
        Assert.Equal("AJ" & CLng(Värde("SELECT MAX(Journal) FROM Avirader")) & ".pdf", Path.GetFileName(nya(0)))
        Dim text As String = AviseraMdiTests.PdfText(nya(0))
        Assert.Contains("Backad", text)
        Assert.Contains("-8 000,00", text)
    End Sub

    ''' <summary>The prepayment as Mina objekt's Förskott stores it (forskott.Save); its id.</summary>
    Private Function Förskott(ByVal avt As Long, ByVal belopp As Double) As Long
        Return StartHelper.NyRad("Förskott", "Forskott-ID", "Avtals-ID", avt, "Ursprungsbelopp", belopp, "Belopp", belopp, "Datum", "2026-12-01", "Konto", "1920", "SkapadNär", "2026-12-01 10:00")
    End Function

    ' Journals written at once, January noticed; Backa on Lgh 1001's notice in Mina objekt writes the reversal
    ' journal (AJ) beside the notice journal.
    <Fact>
    Public Sub Backa_i_Mina_objekt_skriver_backningsjournalen()
        Dim före As String() = AviseratMedJournaler()
        Dim aviid As String = CStr(Värde("SELECT [Avi-ID] FROM Avier WHERE [Avtals-ID] = " & a.avt1))
        Avier(a.avt1).Items.Cast(Of ListViewItem).First(Function(i) CStr(i.Tag) = aviid).Selected = True
        Using svar As New StartDialogsvar(Dialog(Of Avisering.frmBackaavi)(Sub(d) M(Of Control)(d, "MaxBox1").Text = "Avflyttad", "Button1"), StartDialogsvar.Meddelande("Klart", "No"))
            Knapp(DalrorioMDI.frmMinaObjekt, "Button4").PerformClick()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        Backningsjournal(före)
    End Sub

    ' The same reversal from Mina objekt's Uppsägning on Lgh 1001's agreement, Se avier (BackaFleraAvier): the
    ' notice ticked and reversed there writes its reversal journal; February's notice run then writes its own.
    <Fact>
    Public Sub Backa_från_uppsägningens_Se_avier_skriver_backningsjournalen()
        Dim före As String() = AviseratMedJournaler()
        Dim mo As frm_minaobjekt = MinaObjektPå(a.avt1, "Avtal")
        Dim backa As Func(Of Form, Boolean) = Function(d As Form)
                                                  If Not TypeOf d Is Avisering.frmBackaFleraAvier OrElse Not d.Visible Then Return False
                                                  M(Of ListView)(d, "ListView1").Items(0).Checked = True
                                                  d.BeginInvoke(Sub() Knapp(d, "Button1").PerformClick())
                                                  Return True
                                              End Function
        IDialog(Of frmUppsägning)(Sub() Knapp(mo, "Butt_Uppsägning").PerformClick(),
            Sub(u)
                ' The welcome and contract steps, to the end-date step (Panel_Avt2) where Se avier stands.
                For Each steg As String In {"Panel_Avt", "Panel_Avt1"}
                    If u.CurrentPanel Is M(Of Panel)(u, steg) Then Knapp(u, "Button_Nästa").PerformClick()
                Next
                Assert.Same(M(Of Panel)(u, "Panel_Avt2"), u.CurrentPanel)
                Using svar As New StartDialogsvar(backa, Dialog(Of Avisering.frmBackaavi)(Sub(d) M(Of Control)(d, "MaxBox1").Text = "Avflyttad", "Button1"), StartDialogsvar.Meddelande("Klart", "No"))
                    Knapp(u, "Button2").PerformClick()
                    Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                End Using
            End Sub)
        Backningsjournal(före)
        före = Directory.GetFiles(Path.GetDirectoryName(före(0)), "AJ*.pdf")
        Dim nr As Long = CLng(Värde("SELECT MAX(Journal) FROM Avirader")) + 1
        a.Avisering(AviseraMdiTests.Januari.AddMonths(1), Sub(f)
                                                               Knapp(f, "Button_Nästa").PerformClick()
                                                               Vänta(Function() CInt(Värde("SELECT COUNT(*) FROM Avier")) >= 4)
                                                           End Sub, AviseraMdiTests.Utskrift(False))
        Assert.Equal({"AJ" & nr & ".pdf"}, Directory.GetFiles(Path.GetDirectoryName(före(0)), "AJ*.pdf").Except(före).Select(Function(f) Path.GetFileName(f)))
    End Sub

    ' The same reversal when the notice's inner-fund row (Inrefond) is already journaled: the 'Backad' row put
    ' beside it carries the amount negated, so the two cancel out.
    <Fact>
    Public Sub Backa_från_uppsägningens_Se_avier_motbokar_journalförd_inrefond()
        AviseratMedJournaler()
        Dim avi As Long = CLng(Värde("SELECT [Avi-ID] FROM Avier WHERE [Avtals-ID] = " & a.avt1))
        StartHelper.NyRad("Inrefond", "", "Avtals-ID", a.avt1, "Avi-ID", avi, "Hyresobjekt-ID", CLng(Värde("SELECT [Hyresobjekt-ID] FROM Avtal WHERE [Avtals-ID] = " & a.avt1)),
                          "Datum", "2026-12-01", "Belopp", 500, "debet", "1930", "kredit", "2090", "Beskrivning", "Inre fond", "Journal", 1,
                          "Fastighetsägare-ID", CLng(Värde("SELECT [Fastighetsägare-ID] FROM Fastighetsägare")))
        Dim mo As frm_minaobjekt = MinaObjektPå(a.avt1, "Avtal")
        Dim backa As Func(Of Form, Boolean) = Function(d As Form)
                                                  If Not TypeOf d Is Avisering.frmBackaFleraAvier OrElse Not d.Visible Then Return False
                                                  M(Of ListView)(d, "ListView1").Items(0).Checked = True
                                                  d.BeginInvoke(Sub() Knapp(d, "Button1").PerformClick())
                                                  Return True
                                              End Function
        IDialog(Of frmUppsägning)(Sub() Knapp(mo, "Butt_Uppsägning").PerformClick(),
            Sub(u)
                For Each steg As String In {"Panel_Avt", "Panel_Avt1"}
                    If u.CurrentPanel Is M(Of Panel)(u, steg) Then Knapp(u, "Button_Nästa").PerformClick()
                Next
                Using svar As New StartDialogsvar(backa, Dialog(Of Avisering.frmBackaavi)(Sub(d) M(Of Control)(d, "MaxBox1").Text = "Avflyttad", "Button1"), StartDialogsvar.Meddelande("Klart", "No"))
                    Knapp(u, "Button2").PerformClick()
                    Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                End Using
            End Sub)
        Assert.Equal(-500.0, CDbl(Värde("SELECT Belopp FROM Inrefond WHERE Beskrivning = 'Backad'")))
    End Sub

    ' A prepayment stored before a restart is listed in Kom ihåg > Förskottsinbetalningar, and its node opens
    ' Förskottsbetalningar on it.
    <Fact>
    Public Sub Lagrat_förskott_listas_i_Komihåg_efter_omstart()
        a.Starta(epost:=False)
        Dim id As Long = Förskott(a.avt2, 500)
        a.Omstart()
        Dim vald As String = ""
        a.Komihåg("500 kr på avtal gällande Lgh 1002", Sub(f)
                                                          Knapp(f, "Button_Nästa").PerformClick()
                                                          Assert.Same(M(Of Panel)(f, "Panel_För1"), f.CurrentPanel)
                                                          vald = CType(M(Of ListView)(f, "ListView9").SelectedItems(0).Tag, cl_skapa.forskott).ID.ToString
                                                      End Sub)
        Assert.Equal(id.ToString, vald)
    End Sub

    ' A prepayment stored before a restart is offered after the notice run (Förskottsbetalningar), opens
    ' with the prepayment's date chosen and settles Olle's notice on that date; Mina objekt still lists the notice.
    <Fact>
    Public Sub Lagrat_förskott_kvittas_efter_avisering_med_datum()
        a.Starta(epost:=False)
        Dim id As Long = Förskott(a.avt2, 10000)
        Objekt_och_omstart()
        Dim sett As New List(Of String)
        Dim kvitta As Func(Of Form, Boolean) = Function(d As Form)
                                                   If Not TypeOf d Is Avisera OrElse Not d.Visible OrElse d.Text <> "Förskottsbetalningar" Then Return False
                                                   Dim nästa As Button = Knapp(d, "Button_Nästa")
                                                   If CType(d, Avisera).CurrentPanel Is M(Of Panel)(d, "Panel_För") Then nästa.PerformClick()
                                                   M(Of ListView)(d, "ListView9").Items(0).Selected = True
                                                   nästa.PerformClick()
                                                   sett.Add("datum från förskottet: " & M(Of RadioButton)(d, "RadioButton1").Checked)
                                                   For Each i As ListViewItem In M(Of ListView)(d, "ListView10").Items
                                                       i.Checked = True
                                                   Next
                                                   Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Klart", "No"))
                                                       nästa.PerformClick()
                                                       sett.AddRange(svar.Visade)
                                                   End Using
                                                   d.Close()
                                                   Return True
                                               End Function
        a.Avisering(AviseraMdiTests.Januari, Sub(f) AviseraMdiTests.Spara(f), AviseraMdiTests.Utskrift(False), kvitta)
        Assert.True(sett.Contains("datum från förskottet: True"), String.Join("; ", sett))
        Dim aviid As Long = CLng(Värde("SELECT [Avi-ID] FROM Avier WHERE [Avtals-ID] = " & a.avt2))
        Assert.Equal(0.0, CDbl(Värde("SELECT Rest FROM Avier WHERE [Avi-ID] = " & aviid)))
        Assert.Equal("2026-12-01", CStr(Värde("SELECT Datum FROM Avirader WHERE betalning = 1 AND [Avi-ID] = " & aviid)))
        Assert.Equal(3800.0, CDbl(Värde("SELECT Belopp FROM Förskott WHERE [Forskott-ID] = " & id)))
        Assert.Contains(aviid.ToString, Avier(a.avt2).Items.Cast(Of ListViewItem).Select(Function(i) CStr(i.Tag)))
    End Sub

    ' January noticed, one payment (1920/1510, 8 000) as the payment screen stores it; in a database whose
    ' settings were never saved (no Settings row), Kom ihåg > EJ journalförd reskontra > Inbetalningsjournal writes the
    ' IJ journal and marks the payment.
    <Fact>
    Public Sub Inbetalningsjournal_skrivs_utan_sparade_inställningar()
        a.Starta(epost:=False)
        a.Avisering(AviseraMdiTests.Januari, Sub(f) AviseraMdiTests.Spara(f), AviseraMdiTests.Utskrift(False))
        Dim aviid As Long = CLng(Värde("SELECT [Avi-ID] FROM Avier WHERE [Avtals-ID] = " & a.avt1))
        StartHelper.NyRad("Avirader", "Avirad-ID", "Avi-ID", aviid, "Datum", Today.ToString("yyyy-MM-dd"), "Belopp1", 8000, "Belopp2", 8000, "Konto1", "1920", "Konto2", "1510", "betalning", 1, "Notering", DBNull.Value)
        DalrorioMDI.connobj.Execute("UPDATE Avier SET Rest = 0, Fullbetald = '" & Today.ToString("yyyy-MM-dd") & "' WHERE [Avi-ID] = " & aviid)
        DalrorioMDI.connobj.Execute("DELETE FROM Settings")
        a.Omstart()
        Dim visade As List(Of String) = a.Komihåg("EJ journalförd", Sub(f)
                                                                    Knapp(f, "Button_Nästa").PerformClick()
                                                                    Knapp(f, "Button3").PerformClick()
                                                                    Knapp(f, "Button_Nästa").PerformClick()
                                                                    Assert.Same(M(Of Panel)(f, "Panel_Jou5"), f.CurrentPanel)
                                                                    Knapp(f, "Button_Nästa").PerformClick()
                                                                End Sub, StartDialogsvar.Meddelande("Inbetalningsjournal", "OK"))
        Assert.True(CLng(Värde("SELECT Journal FROM Avirader WHERE betalning = 1")) > 0, String.Join("; ", visade))
        Dim text As String = AviseraMdiTests.PdfText(Directory.GetFiles(Path.Combine(DalrorioMDI.progsetting.databaspath, "Journaler"), "IJ*.pdf").Single())
        Assert.Contains("8 000,00", text)
    End Sub

    ' The owner with a BGC-Invoice agreement, Olle paying by e-invoice (as the owner and agreement screens save
    ' them), the e-invoice module on; January noticed (the wizard's own e-invoice step cancelled); Kom ihåg > E-fakturor,
    ' the owner ticked, Lägg till, OK: the file is written with Olle's notice.
    <Fact>
    Public Sub Efaktura_från_Komihåg_skriver_filen()
        a.Starta(epost:=False)
        DalrorioMDI.connobj.Execute("UPDATE Fastighetsägare SET bgcinvoice_avtalsbgnummer = '5050-1055', bgcinvoice_avtalsorgnummer = '556000-0001'")
        DalrorioMDI.connobj.Execute("UPDATE Avtal SET betalamedefaktura = -1 WHERE [Avtals-ID] = " & a.avt2)
        a.Omstart()
        ' Licence-derived, as a key with the e-invoice module sets it.
        DalrorioMDI.progsetting.efaktura = True
        a.Avisering(AviseraMdiTests.Januari, Sub(f) AviseraMdiTests.Spara(f), AviseraMdiTests.Utskrift(False))
        Dim nr As String = CStr(Värde("SELECT Avinummer FROM Avier WHERE [Avtals-ID] = " & a.avt2))
        Dim fil As String = Path.Combine(mapp, "ef.xml")
        Dim listat As New List(Of String)
        Using svar As New StartDialogsvar(AviseringsfilerTests.Ägarval("frmEfaktura", listat), AviseringsfilerTests.Filval(fil), StartDialogsvar.Meddelande("Klart", "OK"), StartDialogsvar.Meddelande("E-faktura", "OK"))
            a.KomihågNod("E-fakturor")()
            Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
        End Using
        Dim xml As String = File.ReadAllText(fil, Text.Encoding.GetEncoding("ISO-8859-15"))
        Assert.Contains("<bgnr>0050501055</bgnr>", xml)
        Assert.Contains("<document id=""" & nr & """", xml)
    End Sub
End Class
