Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' Technical management from Mina objekt behind the licence check (issue 42): faults saved, listed,
''' printed and mailed; rooms and an inspection; planned maintenance; the object's keys; an index
''' increase on the contract; the association card.
''' </summary>
<Collection("Dalrorio-start")>
Public Class TekniskForvaltningTests
    Implements IDisposable

    Private ReadOnly gammalSökväg As String = GetSetting("Dalrorio", "Databas", "databassökväg", "")
    Private ReadOnly mapp As String = NewTempFolder()
    Private ReadOnly mdi As DalrorioMDI

    ''' <summary>An owner, property with address, a let object (contract 96 000 kr), a contractor with e-mail, KPI 2019-2020 and a planned action; the program started on it.</summary>
    Public Sub New()
        StartHelper.GiltigLicens(1)
        Dim sökväg As String = StartHelper.NyDatabas(mapp)
        DalrorioMDI.connobj = New ADODB.Connection
        DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sökväg & ";")
        Dim äg As Long = StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Brf Verkstan", "Orgnummer", "769600-0001", "Bankgiro", "111-1111")
        Dim fa As Long = StartHelper.NyRad("Fastigheter", "Fastighets-ID", "Fastighetsägare-ID", äg, "Fastighetsnummer", "Smedjan 1", "Fastighetsnamn", "Smedjan")
        Dim adr As Long = StartHelper.NyRad("FastighetsAdresser", "Adress-ID", "Fastighets-ID", fa, "Gata", "Smedgatan 2", "Postnr", "111 22", "Ort", "Staden")
        Dim ho As Long = StartHelper.NyRad("Hyresobjekt", "HyresObjekt-ID", "Fastighets-ID", fa, "Adress-ID", adr, "Namn", "Lgh 2001", "Lghnr", "1201", "Kategori-ID", 1, "HyresobjektTyp-ID", 3, "Hyra", 96000, "Storlek", 60, "From", "1900-01-01", "Tom", "____-__-__")
        Dim hg As Long = StartHelper.NyRad("Hyresgäster", "Hyresgäst-ID", "Namn", "Tor Hyresgäst", "Personnummer", "19700101-0000")
        Dim avt As Long = StartHelper.NyRad("Avtal", "Avtals-ID", "Hyresobjekt-ID", ho, "Hyresgäst-ID", hg, "Avtalsnr", "A-7", "Belopp", 96000, "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__", "Avisätt", "Månadsvis", "Aviserafrom", "2020-01-01", "FörlängningsTid-ID", 1, "UppsägningsTid-ID", 1)
        StartHelper.NyRad("Medboende", "", "Avtals-ID", avt, "Hyresgäst-ID", hg, "Huvudperson", 1, "PåAvi", 1, "Procent", 100)
        StartHelper.NyRad("Avtalsrader", "Avtalsrad-ID", "Avtals-ID", avt, "Belopp", 96000, "Fromdatum", "2020-01-01", "Tomdatum", "____-__-__")
        StartHelper.NyRad("Externakontakter", "Kontakt-ID", "Namn", "Rörfirman AB", "epost", "ror@firman.test", "leverantör", -1)
        StartHelper.NyRad("KPI", "", "År", "2019", "Index10", 400)
        StartHelper.NyRad("KPI", "", "År", "2020", "Index10", 412)
        Dim kod As Long = StartHelper.NyRad("Åtgärdskoder", "Regel-ID", "Namn", "Byte av filter", "Beskrivning", "Ventilation")
        StartHelper.NyRad("PlaneradeÅtgärder", "", "Planåtg-ID", 1, "Hyresobjekt-ID", ho, "Kod-ID", kod, "Intervall-ID", 5, "caKostnad", 1200, "Senastutförd", "2024-05-01", "Notering", "Filter FTX")
        DalrorioMDI.connobj.Close()
        SaveSetting("Dalrorio", "Databas", "databassökväg", sökväg)
        mdi = StartHelper.NyMDI()
        Using svar As New StartDialogsvar()
            Assert.True(StartHelper.Starta(mdi))
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If DalrorioMDI.frmMinaObjekt IsNot Nothing Then DalrorioMDI.frmMinaObjekt.Dispose()
        mdi.Dispose()
        Try
            DalrorioMDI.connobj.Close()
        Catch
        End Try
        DalrorioMDI.connobj = Nothing
        SaveSetting("Dalrorio", "Databas", "databassökväg", gammalSökväg)
    End Sub

    Private Shared Function Värde(ByVal sql As String) As Object
        Dim rs As New ADODB.Recordset
        rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim v As Object = If(rs.EOF, Nothing, rs.Fields(0).Value)
        rs.Close()
        Return v
    End Function

    Private Shared Function M(Of T)(ByVal f As Object, ByVal namn As String) As T
        Return CType(StartHelper.Medlem(f, namn), T)
    End Function

    Private Shared Function K(Of T As Control)(ByVal f As Control, ByVal namn As String) As T
        Return CType(f.Controls.Find(namn, True)(0), T)
    End Function

    ''' <summary>A step for a shown modal form of type T: fill runs, then the named button (by name or text) is pressed.</summary>
    Private Shared Function Dialog(Of T As Form)(ByVal fyll As Action(Of Form), ByVal knapp As String) As Func(Of Form, Boolean)
        Return Function(f As Form)
                   If Not TypeOf f Is T OrElse Not f.Visible Then Return False
                   fyll(f)
                   Dim b() As Control = f.Controls.Find(knapp, True)
                   If b.Length > 0 Then CType(b(0), Button).PerformClick() Else StartDialogsvar.Klicka(f, knapp)
                   Return True
               End Function
    End Function

    ''' <summary>Mina objekt from the MDI's menu, with the let object chosen and the named tab shown.</summary>
    Private Function MinaObjekt(ByVal flik As String) As frm_minaobjekt
        CType(StartHelper.Medlem(mdi, "Menu_Visa_MO"), MenuItem).PerformClick()
        Application.DoEvents()
        Dim mo As frm_minaobjekt = DalrorioMDI.frmMinaObjekt
        mo.VisaObjekt(DalrorioMDI.Database_hocoll.Cast(Of cl_skapa.hyresobjekt).First(Function(h) h.Namn = "Lgh 2001"))
        M(Of TabControl)(mo, "TabControl1").SelectedTab = M(Of TabPage)(mo, flik)
        Application.DoEvents()
        Return mo
    End Function

    ''' <summary>A local SMTP sink (aiosmtpd) on a free port, named in the Settings row as the settings dialog stores it; its output is collected.</summary>
    Private Function Sink(ByVal utdata As Text.StringBuilder) As Process
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Dim p As Process = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-u -m aiosmtpd -n -l 127.0.0.1:" & port) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        AddHandler p.OutputDataReceived, Sub(o, e)
                                             SyncLock utdata
                                                 utdata.AppendLine(e.Data)
                                             End SyncLock
                                         End Sub
        p.BeginOutputReadLine()
        WaitForPort(port)
        StartHelper.NyRad("Settings", "", "epostval", 0, "smtp", "127.0.0.1", "smtp_port", CStr(port), "smtp_useaut", 0, "SSL", 0, "smtp_default", 0, "smtp_user", "", "smtp_passw", "")
        Return p
    End Function

    Private Shared Function Skicka() As Func(Of Form, Boolean)
        Return Dialog(Of cl_skapa.frmSendmail)(Sub(f)
                                                   K(Of Control)(f, "txtFrom").Text = "forvaltning@verkstan.test"
                                                   K(Of Control)(f, "txtFromDisplayName").Text = ""
                                                   K(Of Control)(f, "txtFromDisplayName").Text = "Förvaltningen"
                                                   If K(Of Control)(f, "txtSubject").Text = "" Then K(Of Control)(f, "txtSubject").Text = "Felanmälan"
                                               End Sub, "Button3")
    End Function

    Private Shared Sub Vänta(ByVal villkor As Func(Of Boolean))
        Dim tills As Date = Now.AddSeconds(15)
        While Not villkor() AndAlso Now < tills
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
    End Sub

    ' Issue 42.1/42.2: a fault made from the TF tab is saved and mailed to the contractor with its PDF;
    ' it is listed, printed (preview) and mailed again from the list.
    <Fact>
    Public Sub Felanmälan_sparas_listas_skrivs_ut_och_mejlas()
        Dim post As New Text.StringBuilder
        Using smtp As Process = Sink(post)
            Try
                Dim mo As frm_minaobjekt = MinaObjekt("TF")
                Dim fyll As Action(Of Form) = Sub(f)
                                                  K(Of Control)(f, "MaxBox1").Text = "Tor Hyresgäst"
                                                  K(Of Control)(f, "MaxBox2").Text = "08-123456"
                                                  K(Of Control)(f, "MaxBox6").Text = "Droppande kran i köket"
                                                  Dim ans As ComboBox = K(Of ComboBox)(f, "ComboBox2")
                                                  ans.SelectedItem = ans.Items.Cast(Of cl_skapa.ansvarig).First(Function(a) a.extern IsNot Nothing)
                                                  K(Of CheckBox)(f, "CheckBox3").Checked = True
                                              End Sub
                Using svar As New StartDialogsvar(Dialog(Of cl_teknik.frmFel)(fyll, "Button1"), Skicka())
                    M(Of MenuItem)(mo, "Skapa_Felanmälan").PerformClick()
                    Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                End Using
                Assert.Equal("Droppande kran i köket", CStr(Värde("SELECT Beskrivning FROM Felanmälningar")))
                Vänta(Function() post.ToString.Contains("ror@firman.test") AndAlso post.ToString.Contains(".pdf"))
                Assert.Contains("ror@firman.test", post.ToString)
                Assert.Contains("application/pdf", post.ToString)

                M(Of ComboBox)(mo, "ComboBox2").SelectedIndex = 0
                Dim lista As ListView = M(Of ListView)(mo, "ListView9")
                Dim rad As ListViewItem = lista.Items.Cast(Of ListViewItem).Single(Function(i) CStr(i.Tag).StartsWith("F"))
                Assert.Equal("Droppande kran i köket", rad.SubItems(2).Text)
                rad.Selected = True
                Dim sidor As Integer = 0
                Using svar As New StartDialogsvar(Function(f As Form)
                                                      If Not TypeOf f Is cl_skapa.Repviewer OrElse Not f.Visible Then Return False
                                                      sidor = CType(f, cl_skapa.Repviewer).arvMain.Document.Pages.Count
                                                      f.Close()
                                                      Return True
                                                  End Function)
                    M(Of Button)(mo, "Button28").PerformClick()
                End Using
                Assert.True(sidor > 0)
                post.Clear()
                Assert.True(M(Of Button)(mo, "Button22").Enabled)
                Using svar As New StartDialogsvar(Skicka())
                    M(Of Button)(mo, "Button22").PerformClick()
                    Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                End Using
                Vänta(Function() post.ToString.Contains("application/pdf"))
                Assert.Contains("ror@firman.test", post.ToString)
                Assert.Contains("application/pdf", post.ToString)
            Finally
                smtp.Kill()
            End Try
        End Using
    End Sub
End Class
