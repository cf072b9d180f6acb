Imports System.IO
Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' Issue 39.7, behind the licence check: Verktyg > Skriv ut avier (Avisera's Panel_Aviom … Panel_Aviom5) prints the
''' notices already made for the chosen objects and months again. One owner, one property, two rental objects, two
''' tenants, two agreements (bankgiro OCR 96 000 a year, plusgiro OCR 74 400 a year), noticed through the toolbar.
''' </summary>
<Collection("Dalrorio-start")>
Public Class AviseraOmutskriftTests
    Inherits MdiTest

    Private avt1, avt2 As Long

    ''' <summary>The database with the two agreements (rows as the program stores them), then the program started on it.</summary>
    Private Sub Starta()
        StartHelper.GiltigLicens(1)
        Dim sökväg As String = StartHelper.ÖppnaNyDatabas(mapp)
        Dim äg As Long = StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Test", "Orgnummer", "556000-0001", "Bankgiro", "5050-1055", "Plusgiro", "12345-6", "Adress", "Box 1", "Postnr", "111 11", "Ort", "Staden")
        Dim fa As Long = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", "1", "Fastighetsnamn", "Kvarnen 1", "Kst", "10")
        Dim adr As Long = StartHelper.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Storgatan 1", "Postnr", "111 22", "Ort", "Staden")
        Dim ho1 As Long = StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1001", "Kategori-ID", 1, "HyresobjektTyp-ID", 3)
        Dim ho2 As Long = StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 1002", "Kategori-ID", 1, "HyresobjektTyp-ID", 3)
        Dim hg1 As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Eva Hyresgäst", "Personnummer", "19700101-0000")
        Dim hg2 As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Olle Hyresgäst", "Personnummer", "19800101-0000")
        avt1 = StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho1, "Hyresgäst-ID", hg1, "Avtalsnr", "A-1", "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2026-01-01", "bgpg", "bgocr", "Månader", 12, "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1)
        StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt1, "Belopp", 96000, "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Textpåavi", "Hyra")
        avt2 = StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho2, "Hyresgäst-ID", hg2, "Avtalsnr", "A-2", "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2026-01-01", "bgpg", "pgocr", "Månader", 12, "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1)
        StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt2, "Belopp", 74400, "Fromdatum", "2026-01-01", "Tomdatum", "____-__-__", "Textpåavi", "Hyra")
        ' The settings row as the settings dialog saves it: no control question after printing.
        StartHelper.NyRad("Settings", "", "Journalval", 1, "skrivjournalerdirekt", 0, "KollaOCR", -1, "visakontrollfråga", 0)
        mdi = StartHelper.StartaPå(sökväg)
    End Sub

    ''' <summary>The print dialog answered: OK prints, otherwise it is cancelled.</summary>
    Private Shared Function Utskrift(ByVal ok As Boolean) As Func(Of Form, Boolean)
        Return Function(f As Form)
                   If f.Text <> "Print" Then Return False
                   If ok Then Return StartDialogsvar.Klicka(f, "OK")
                   f.DialogResult = DialogResult.Cancel
                   Return True
               End Function
    End Function

    ''' <summary>Avisera's month step (Panel_Avi2): the month (1-12) of next year ticked as the user ticks it.</summary>
    Private Shared Sub Månad(ByVal f As Avisera, ByVal nr As Integer)
        M(Of ComboBox)(f, "AviÅr").SelectedItem = CStr(Today.Year + 1)
        M(Of CheckBox)(f, "M" & nr).Checked = True
        f.GetType.GetMethod("M" & nr & "_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(f, New Object() {M(Of CheckBox)(f, "M" & nr), EventArgs.Empty})
        Knapp(f, "Button_Nästa").PerformClick()
    End Sub

    Private Shared Function PdfText(ByVal fil As String) As String
        Dim p As Process = Process.Start(New ProcessStartInfo("pdftotext", "-enc UTF-8 -layout """ & fil & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = System.Text.Encoding.UTF8})
        Dim utdata As String = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return System.Text.RegularExpressions.Regex.Replace(utdata.Replace(ChrW(160), " "), "[ ]+", " ")
    End Function

    ''' <summary>Toolbar Avisering: January next year for both agreements, saved (the print dialog cancelled).</summary>
    Private Sub Avisering()
        Dim visade As New List(Of String)
        IDialog(Of Avisera)(Sub() M(Of ToolStripButton)(mdi, "But_Avisering").PerformClick(),
            Sub(f)
                Using svar As New StartDialogsvar(Utskrift(False))
                    Knapp(f, "Button_Nästa").PerformClick()
                    Månad(f, 1)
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
                    visade.AddRange(svar.Visade)
                End Using
            End Sub)
        Assert.True(CInt(Värde("SELECT COUNT(*) FROM Avier")) = 2, String.Join("; ", visade))
    End Sub

    ''' <summary>
    ''' Verktyg > Skriv ut avier: the owner ticked (its property and objects with it), the month of next year, Nästa on
    ''' Panel_Aviom5 with the print dialog answered OK; the text of the print file (DALRORIO_PRINTDIR), "" when none.
    ''' The windows shown are added to visade.
    ''' </summary>
    Private Function SkrivUtAvier(ByVal nr As Integer, ByVal visade As List(Of String)) As String
        Dim utskrifter As String = Path.Combine(mapp, "print")
        Dim förra As String = Environment.GetEnvironmentVariable("DALRORIO_PRINTDIR")
        Environment.SetEnvironmentVariable("DALRORIO_PRINTDIR", utskrifter)
        Try
            IDialog(Of Avisera)(Sub() M(Of MenuItem)(mdi, "Menu_Skrivutavier").PerformClick(),
                Sub(f)
                    Using svar As New StartDialogsvar(Utskrift(True))
                        Knapp(f, "Button_Nästa").PerformClick()
                        Assert.Same(M(Of Panel)(f, "Panel_Aviom1"), f.CurrentPanel)
                        M(Of TreeView)(f, "TreeView3").Nodes(0).Checked = True
                        Knapp(f, "Button_Nästa").PerformClick()
                        Månad(f, nr)
                        Assert.Same(M(Of Panel)(f, "Panel_Aviom5"), f.CurrentPanel)
                        Knapp(f, "Button_Nästa").PerformClick()
                        visade.AddRange(svar.Visade)
                    End Using
                End Sub)
        Finally
            Environment.SetEnvironmentVariable("DALRORIO_PRINTDIR", förra)
        End Try
        Dim filer As String() = If(Directory.Exists(utskrifter), Directory.GetFiles(utskrifter, "*.pdf"), New String() {})
        Assert.True(filer.Length <= 1)
        Return If(filer.Length = 0, "", PdfText(filer(0)))
    End Function

    ' 39.7: both agreements noticed for January (toolbar Avisering); Verktyg > Skriv ut avier, the owner's objects and
    ' January: the two notices are printed again with their own numbers and amounts, and no notice is made.
    <Fact>
    Public Sub Skriv_ut_avier_skriver_periodens_avier_igen()
        Starta()
        Avisering()
        Dim visade As New List(Of String)
        Dim text As String = SkrivUtAvier(1, visade)
        Assert.True(text <> "", String.Join("; ", visade))
        Assert.Equal(2, CInt(Värde("SELECT COUNT(*) FROM Avier")))
        For Each avt As Long In {avt1, avt2}
            Assert.Contains("Avinummer: " & CStr(Värde("SELECT Avinummer FROM Avier WHERE [Avtals-ID] = " & avt)), text)
            Assert.Contains(CStr(Värde("SELECT OCR FROM Avier WHERE [Avtals-ID] = " & avt)), text)
        Next
        Assert.Contains("Att betala 8 000,00 kr", text)
        Assert.Contains("Att betala 6 200,00 kr", text)
    End Sub

    ' 39.7: both agreements noticed for January; the reprint of February finds no notice of the objects for that month:
    ' it says so and prints nothing.
    <Fact>
    Public Sub Skriv_ut_avier_skriver_inget_för_en_månad_utan_avier()
        Starta()
        Avisering()
        Dim visade As New List(Of String)
        Assert.Equal("", SkrivUtAvier(2, visade))
        Assert.Contains("oväntad MessageBoxForm:Skriv ut avier", visade)
    End Sub
End Class
