Imports System.IO
Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' Förvaltarportalen from the toolbar's Verktyg > Förvaltarportalen, behind the licence check, with two
''' owners, the portal's database on the SQL Server stand-in (DALRORIO_PORTALHOST; the news list's host
''' DALRORIO_MOBILHOST on the same) and its FTP server on a local pyftpdlib (DALRORIO_PORTALFTP).
''' </summary>
<Collection("Dalrorio-start")>
Public Class ForvaltarportalMdiTests
    Inherits MdiTest

    Private ReadOnly sökväg As String
    Private ReadOnly ek As Long
    Private ReadOnly ftprot As String = Path.Combine(mapp, "ftp")
    Private ReadOnly portal As String
    Private ReadOnly sql, ftp As Process
    Private stängdMedKnappen As Boolean

    Public Sub New()
        StartHelper.GiltigLicens(1)
        sökväg = StartHelper.ÖppnaNyDatabas(mapp)
        ek = StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Ek", "Orgnummer", "556000-0001")
        StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Fastighets AB Asp", "Orgnummer", "556000-0002")
        DalrorioMDI.connobj.Close()
        Dim stubs As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(stubs, "stubs", "SqlServerStandIn"))
            stubs = Path.GetDirectoryName(stubs.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Dim sqlport As Integer = LedigPort(), ftpport As Integer = LedigPort()
        ' The customer's folder on the portal's FTP server, as the portal's keeper sets it up.
        Directory.CreateDirectory(Path.Combine(ftprot, "Portal", "DALR"))
        sql = FjarrvardarTests.Server("python3", """" & Path.Combine(stubs, "stubs", "SqlServerStandIn", "server.py") & """ " & sqlport, sqlport)
        ftp = FjarrvardarTests.Server("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p " & ftpport & " -w -d """ & ftprot & """ -u ""<ftp-user>"" -P ""<ftp-password>""", ftpport)
        portal = "server=127.0.0.1," & sqlport & ";uid=test;pwd=test;database=portaldb"
        FjarrvardarTests.Utför(portal, "CREATE TABLE Portal_Användare (UserID int, KundID nvarchar(50), Användarnamn nvarchar(50), Lösenord nvarchar(50), Namn nvarchar(100), Förnamn nvarchar(50), Efternamn nvarchar(50), Upplagd nvarchar(25), tabortfiler int, tabortnyheter int, kanattestera int)",
                               "CREATE TABLE Portal_Filer (ID INTEGER PRIMARY KEY, KundID nvarchar(50), UserID int, Uppladdad nvarchar(25), Filnamn nvarchar(100), Sökväg nvarchar(255), Storlek int, Typ nvarchar(10), Mapp nvarchar(50))",
                               "CREATE TABLE Portal_Nyheter (ID INTEGER PRIMARY KEY, KundID nvarchar(50), UserID int, Skapad nvarchar(25), HeadLine nvarchar(100), Text nvarchar(255))",
                               "CREATE TABLE PropertyOwner (PropertyOwnerID int, AdministratorID nvarchar(50), LoginName nvarchar(50), Password nvarchar(50), ForeName nvarchar(50), SureName nvarchar(50), PropertyOwnerName nvarchar(100))",
                               "CREATE TABLE Folders (PropertyOwnerID int, FolderID int)")
        Environment.SetEnvironmentVariable("DALRORIO_PORTALHOST", "127.0.0.1," & sqlport)
        Environment.SetEnvironmentVariable("DALRORIO_MOBILHOST", "127.0.0.1," & sqlport)
        Environment.SetEnvironmentVariable("DALRORIO_PORTALFTP", "127.0.0.1:" & ftpport)
    End Sub

    Public Overrides Sub Dispose()
        MyBase.Dispose()
        For Each v As String In {"DALRORIO_PORTALHOST", "DALRORIO_MOBILHOST", "DALRORIO_PORTALFTP"}
            Environment.SetEnvironmentVariable(v, Nothing)
        Next
        sql.Kill() : ftp.Kill()
    End Sub

    ''' <summary>A row stored before the start, as the program stores it (the Settings row as Testa kommunikation saves it, a portal user as portalkund.Save writes it).</summary>
    Private Sub Lagrat(tabell As String, idfält As String, ParamArray värden() As Object)
        If DalrorioMDI.connobj Is Nothing OrElse DalrorioMDI.connobj.State <> 1 Then
            DalrorioMDI.connobj = New ADODB.Connection
            DalrorioMDI.connobj.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sökväg & ";")
        End If
        StartHelper.NyRad(tabell, idfält, värden)
    End Sub

    ''' <summary>The program (re)started on the database with the managers' portal of the licence.</summary>
    Private Sub Starta()
        If mdi IsNot Nothing Then StartHelper.Avsluta(mdi, gammalSökväg)
        StartHelper.GiltigLicens(1)
        DalrorioMDI.progsetting.harförvaltarportal = True
        mdi = StartHelper.StartaPå(sökväg)
    End Sub

    ''' <summary>Verktyg > Förvaltarportalen on the toolbar, the steps answering what it shows; the steps shown (Visade).</summary>
    Private Function Förvaltarportalen(ParamArray steg() As Func(Of Form, Boolean)) As List(Of String)
        Using svar As New StartDialogsvar(steg)
            CType(StartHelper.Medlem(mdi, "FörvaltarportalenToolStripMenuItem"), ToolStripMenuItem).PerformClick()
            Return svar.Visade
        End Using
    End Function

    ''' <summary>A step on the portal's window: gör runs on it.</summary>
    Private Shared Function Fönster(gör As Action(Of Form)) As Func(Of Form, Boolean)
        Return Function(w As Form)
                   If Not TypeOf w Is frmForvaltarportalen OrElse Not w.Visible Then Return False
                   gör(w)
                   Return True
               End Function
    End Function

    ''' <summary>The step, or, where what it waits for never comes up, the portal's window again (so shown in Visade).</summary>
    Private Shared Function Eller(steg As Func(Of Form, Boolean)) As Func(Of Form, Boolean)
        Return Function(w As Form) steg(w) OrElse TypeOf w Is frmForvaltarportalen
    End Function

    ''' <summary>The last step: Stäng (Button1); stängdMedKnappen tells whether it closed the window (else the test does).</summary>
    Private Function Stäng() As Func(Of Form, Boolean)
        Return Fönster(Sub(w)
                           Dim stängd As Boolean = False
                           AddHandler w.FormClosing, Sub() stängd = True
                           Knapp(w, "Button1").PerformClick()
                           stängdMedKnappen = stängd
                           If Not stängd Then w.Close()
                       End Sub)
    End Function

    ''' <summary>A button of the window pressed once the step has returned (what it opens is the next step's).</summary>
    Private Shared Sub Sedan(w As Form, knappnamn As String)
        w.BeginInvoke(New Action(Sub() Knapp(w, knappnamn).PerformClick()))
    End Sub

    ''' <summary>The rows of a query on the portal's database, columns joined by spaces.</summary>
    Private Function Portalrader(fråga As String) As String
        Dim rader As New List(Of String)
        Using c As New SqlClient.SqlConnection(portal)
            c.Open()
            Using r = New SqlClient.SqlCommand(fråga, c).ExecuteReader()
                While r.Read()
                    rader.Add(String.Join(" ", Enumerable.Range(0, r.FieldCount).Select(Function(i) Convert.ToString(r(i)))))
                End While
            End Using
        End Using
        Return String.Join("; ", rader)
    End Function

    Private Shared Function Listrader(lv As ListView) As String
        Return String.Join("; ", lv.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Take(3).Select(Function(s) s.Text))))
    End Function

    ' Era kunduppgifter: the customer number and folder typed, Testa kommunikation keeps them with the settings and
    ' finds the portal; after a restart a new link goes onto the portal under that number, and Ändra changes it.
    <Fact>
    Public Sub Kundnumret_sparas_och_används_när_en_länk_läggs_till_och_ändras()
        Starta()
        Dim visade As List(Of String) = Förvaltarportalen(
            Fönster(Sub(w)
                        Knapp(w, "Button2").PerformClick()
                        K(Of TextBox)(w, "TextBox1").Text = "4711"
                        K(Of TextBox)(w, "TextBox2").Text = "DALR"
                        Sedan(w, "Button9")
                    End Sub),
            Eller(StartDialogsvar.Meddelande("Klar", "OK")),
            Stäng())
        Assert.Equal({"frmForvaltarportalen:Förvaltarportalen", "MessageBoxForm:Klar", "frmForvaltarportalen:Förvaltarportalen"}, visade)

        Starta()
        Dim kundnummer As String = ""
        visade = Förvaltarportalen(
            Fönster(Sub(w)
                        kundnummer = K(Of TextBox)(w, "TextBox1").Text & " " & K(Of TextBox)(w, "TextBox2").Text
                        Knapp(w, "Button4").PerformClick()
                        Knapp(w, "Button19").PerformClick()
                        Sedan(w, "Button24")
                    End Sub),
            Eller(Dialog(Of frmAddportalNews)(Sub(d)
                                                  CType(d, frmAddportalNews).TextBox1.Text = "Hyresavier"
                                                  CType(d, frmAddportalNews).TextBox2.Text = "http://a.example"
                                                  CType(d, frmAddportalNews).CheckBox1.Checked = True
                                              End Sub, "Button1")),
            Fönster(Sub(w)
                        Dim lista As ListView = K(Of ListView)(w, "ListView3")
                        If lista.Items.Count > 0 Then lista.Items(0).Selected = True
                        Sedan(w, "Button23")
                    End Sub),
            Eller(Dialog(Of frmAddportalNews)(Sub(d) CType(d, frmAddportalNews).TextBox2.Text = "http://b.example", "Button1")),
            Stäng())
        Assert.Equal("4711 DALR", kundnummer)
        Assert.Equal({"frmForvaltarportalen:Förvaltarportalen", "frmAddportalNews:Lägg till länk", "frmForvaltarportalen:Förvaltarportalen", "frmAddportalNews:Ändra länk", "frmForvaltarportalen:Förvaltarportalen"}, visade)
        Assert.Equal("4711 0 Hyresavier http://b.example Länk", Portalrader("SELECT KundID, UserID, Filnamn, Sökväg, Typ FROM Portal_Filer"))
    End Sub

    ' Kunder, Ändra on an owner: a user allowed to delete documents (not news, not approve) shows Ja under
    ' "Ta bort dokument" and Nej under the two other rights.
    <Fact>
    Public Sub Användarens_rättigheter_visas_i_sina_kolumner()
        Starta()
        Dim rättigheter As String = ""
        Using svar As StartDialogsvar = FjarrvardarTests.Förvaltarportalen("Bostads AB Ek",
                Dialog(Of frmAddForvKund)(Sub(d)
                                              K(Of TextBox)(d, "TextBox2").Text = "ekförvaltare"
                                              K(Of TextBox)(d, "TextBox3").Text = "hemligt1"
                                              K(Of TextBox)(d, "TextBox6").Text = "Eva"
                                              K(Of CheckBox)(d, "CheckBox1").Checked = True
                                              Knapp(d, "Button3").PerformClick()
                                          End Sub, "Spara"),
                Fönster(Sub(w)
                            Dim träd = M(Of DevComponents.AdvTree.AdvTree)(w, "AdvTree1")
                            Dim rad As DevComponents.AdvTree.Node = träd.Nodes(0).Nodes(0)
                            rättigheter = String.Join("; ", Enumerable.Range(4, 3).Select(Function(i) träd.Columns(i).Text & " " & rad.Cells(i).Text))
                        End Sub))
            CType(StartHelper.Medlem(mdi, "FörvaltarportalenToolStripMenuItem"), ToolStripMenuItem).PerformClick()
            Assert.True(svar.Kvar = 0 AndAlso Not svar.Visade.Any(Function(v) v.StartsWith("oväntad")), String.Join("; ", svar.Visade))
        End Using
        Assert.Equal("Ta bort dokument Ja; Ta bort nyheter Nej; Kan attestera Nej", rättigheter)
    End Sub

    ' Lägg till/Redigera > Lägg till nyhet/meddelande: a news item for all customers is added under the customer
    ' number and listed, Ändra changes its text, Ta bort removes it from the portal and the list.
    <Fact>
    Public Sub Nyhet_läggs_till_ändras_och_tas_bort()
        Lagrat("Settings", "", "portalkundnummer", "4711", "portalkundkatalog", "DALR")
        Starta()
        Dim listor As New List(Of String)
        Dim vald = Sub(w As Form, knappnamn As String)
                       Dim lista As ListView = K(Of ListView)(w, "ListView2")
                       listor.Add(Listrader(lista) & " / " & Portalrader("SELECT KundID, UserID, HeadLine, Text FROM Portal_Nyheter"))
                       If lista.Items.Count > 0 Then lista.Items(0).Selected = True
                       If knappnamn <> "" Then Sedan(w, knappnamn)
                   End Sub
        Dim visade As List(Of String) = Förvaltarportalen(
            Fönster(Sub(w)
                        Knapp(w, "Button4").PerformClick()
                        Knapp(w, "Button20").PerformClick()
                        Sedan(w, "Add_Nyhet")
                    End Sub),
            Eller(Dialog(Of frmAddportalNews)(Sub(d)
                                                  CType(d, frmAddportalNews).TextBox1.Text = "Vattnet stängs av"
                                                  CType(d, frmAddportalNews).TextBox2.Text = "Tisdag 8-12"
                                                  CType(d, frmAddportalNews).CheckBox1.Checked = True
                                              End Sub, "Button1")),
            Fönster(Sub(w) vald(w, "Change_Nyhet")),
            Eller(Dialog(Of frmAddportalNews)(Sub(d) CType(d, frmAddportalNews).TextBox2.Text = "Onsdag 8-12", "Button1")),
            Fönster(Sub(w) vald(w, "Del_Nyhet")),
            Eller(StartDialogsvar.Meddelande("Ta bort", "Yes")),
            Fönster(Sub(w) vald(w, "")),
            Stäng())
        Assert.Equal({"frmForvaltarportalen:Förvaltarportalen", "frmAddportalNews:Lägg till nyhet", "frmForvaltarportalen:Förvaltarportalen", "frmAddportalNews:Ändra nyhet",
                      "frmForvaltarportalen:Förvaltarportalen", "MessageBoxForm:Ta bort", "frmForvaltarportalen:Förvaltarportalen", "frmForvaltarportalen:Förvaltarportalen"}, visade)
        Assert.Equal({"Vattnet stängs av|Tisdag 8-12|Alla / 4711 0 Vattnet stängs av Tisdag 8-12",
                      "Vattnet stängs av|Onsdag 8-12|Alla / 4711 0 Vattnet stängs av Onsdag 8-12",
                      " / "}, listor)
    End Sub

    ' Kunder, a stored user chosen, Ladda upp: the owner goes onto the portal (its PropertyOwner row under the customer
    ' number, its Folders row, the user's folder in the customer's folder on the FTP server) and the user is marked
    ' uploaded; Stäng then closes the window.
    <Fact>
    Public Sub Ladda_upp_skickar_ägaren_och_Stäng_stänger()
        Lagrat("Settings", "", "portalkundnummer", "4711", "portalkundkatalog", "DALR")
        Lagrat("Portalkunder", "Portalkund-ID", "Fastighetsägare-ID", ek, "Katalog", "1", "username", "ekförvaltare", "password", "hemligt1", "SkapadNär", "2026-12-01 10:00")
        Starta()
        Dim visade As List(Of String) = Förvaltarportalen(
            Fönster(Sub(w)
                        Knapp(w, "Button3").PerformClick()
                        Dim träd = M(Of DevComponents.AdvTree.AdvTree)(w, "AdvTree1")
                        w.GetType.GetMethod("AdvTree1_NodeMouseDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(w, New Object() {träd, New DevComponents.AdvTree.TreeNodeMouseEventArgs(träd.Nodes(0).Nodes(0), MouseButtons.Left, 1, 0, 0)})
                        Sedan(w, "Button12")
                    End Sub),
            Eller(StartDialogsvar.Meddelande("Klar", "OK")),
            Stäng())
        Assert.Equal({"frmForvaltarportalen:Förvaltarportalen", "MessageBoxForm:Klar", "frmForvaltarportalen:Förvaltarportalen"}, visade)
        Assert.True(stängdMedKnappen)
        Assert.Equal(ek & " 4711 ekförvaltare hemligt1 Bostads AB Ek", Portalrader("SELECT PropertyOwnerID, AdministratorID, LoginName, Password, PropertyOwnerName FROM PropertyOwner"))
        Assert.Equal(ek & " 1", Portalrader("SELECT PropertyOwnerID, FolderID FROM Folders"))
        Assert.True(Directory.Exists(Path.Combine(ftprot, "Portal", "DALR", "1")))
        Assert.Equal(-1, CInt(Värde("SELECT upplagd FROM Portalkunder")))
    End Sub
End Class
