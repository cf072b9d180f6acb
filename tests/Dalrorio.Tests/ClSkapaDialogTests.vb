' Tests the dialog-driven methods of cl_skapa.Class1 against a database file made just for that
' test. xUnit builds a new instance for each test, so the constructor creates a temp file, builds
' its tables, and wires a Class1 to that connection, settings and empty collections. Since each
' Class1 method blocks until its dialog closes, a test must call NärVisas first; the timer it
' starts fills the dialog once the dialog is visible. Afterwards the test checks the returned
' object, or reads rows back with Värde. Dispose closes and deletes the file, then fails the test
' if the watchdog had to close any dialog.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports Xunit

' cl_skapa.Class1's dialog jobs: each test calls the Class1 function, which creates
' and shows its dialog; the dialog is filled and closed with its OK button as a user would, from
' a WinForms timer that runs inside the dialog's modal loop. The database is a fresh one made by
' cl_sql.DatabaseCreator.Skapatabeller, through the ADODB stand-in (SQLite).
Public Class ClSkapaDialogTests
    Implements IDisposable

    ''' <summary>
    ''' A GUID in "N" form (32 hex digits, no hyphens) gives each test instance its own file name in
    ''' the temp folder.
    ''' </summary>
    Private ReadOnly file As String = Path.Combine(Path.GetTempPath(), "dalrorio_dialog_" & Guid.NewGuid().ToString("N") & ".mdb")
    Private ReadOnly conn As New ADODB.Connection
    Private ReadOnly prog As New cl_skapa.progsettings
    Private ReadOnly c As New cl_skapa.Class1

    Public Sub New()
        ' The connection must be open before Skapatabeller, which builds the tables through it.
        conn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & file & ";")
        Dim creator As New cl_sql.DatabaseCreator
        creator.Skapatabeller(conn)
        prog.stegversion = 1
        ' One user by default; the area-locking test raises this to 2 to reach the path that locks
        ' rows.
        prog.antalanvändare = 1
        prog.col1 = Drawing.Color.White
        prog.col2 = Drawing.Color.LightGray
        c.Conn = conn
        c.progsetting = prog
        ' Class1 is given empty collections, so its methods, and helpers such as NyFastighet, have
        ' lists to read and add to.
        c.ägcol = New cl_skapa.ÄGCollection
        c.bokf = New cl_skapa.BokfKto
        c.kodercoll = New cl_skapa.KoderCollection
        c.avtcoll = New cl_skapa.AvtalCollection
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        conn.Close()
        ' The list is Shared across test instances, so every read and write of it happens under
        ' this lock.
        SyncLock hängda
            Dim kvar As String = String.Join("; ", hängda)
            ' The list is emptied and the file deleted before the assert, so a failing test still
            ' leaves nothing behind for the next test.
            hängda.Clear()
            IO.File.Delete(file)
            Assert.True(kvar = "", "Dialogs left open: " & kvar)
        End SyncLock
    End Sub

    ' Dialogs the watchdog had to close, by title and texts: a test whose dialog didn't close
    ' reports them.
    Private Shared ReadOnly hängda As New List(Of String)

    ''' <summary>
    ''' When a form of type T is shown, fill runs on it (it fills the controls and presses OK).
    ''' Whatever is still open 15 s later is closed and noted, so a failing test ends instead of
    ''' hanging.
    ''' </summary>
    Private Shared Sub NärVisas(Of T As Form)(fill As Action(Of T))
        Dim start As DateTime = Now
        Dim fylld As Boolean = False
        ' A WinForms timer ticks on the thread that pumps messages; started before the Class1
        ' call, it ticks from inside that call's modal dialog loop, where the dialog's controls
        ' can be touched directly.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                ' fylld makes fill run once, on the first visible form of type T; later ticks only
                ' watch for all forms to close.
                If Not fylld Then
                    For Each f As Form In Application.OpenForms
                        If TypeOf f Is T AndAlso f.Visible Then
                            fylld = True
                            fill(DirectCast(f, T))
                            Exit For
                        End If
                    Next
                End If
                Dim öppna As List(Of Form) = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible).ToList()
                ' The timer stops only after fill has run and no visible form remains, so a
                ' message box opened by the OK click keeps it waiting.
                If öppna.Count = 0 AndAlso fylld Then
                    timer.Stop()
                ElseIf (Now - start).TotalSeconds > 15 Then
                    timer.Stop()
                    For Each f As Form In öppna
                        SyncLock hängda
                            hängda.Add(f.Text & ": " & String.Join(" | ", f.Controls.Cast(Of Control).Select(Function(x) x.Text)))
                        End SyncLock
                        f.Close()
                    Next
                End If
            End Sub
        timer.Start()
    End Sub

    ''' <summary>The control of that name on the dialog (the designer keeps its controls Friend).</summary>
    Private Shared Function Ctl(Of T As Control)(f As Form, namn As String) As T
        ' Find with True searches nested containers too; Single throws when no control, or more
        ' than one, has that name.
        Return DirectCast(f.Controls.Find(namn, True).Single(), T)
    End Function

    Private Function Värde(sql As String, fält As String) As Object
        Dim rs As New ADODB.Recordset
        rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        ' Reads the field of the first row the query returns, or Nothing when there is none.
        Dim v As Object = If(rs.EOF, Nothing, rs.Fields(fält).Value)
        rs.Close()
        Return v
    End Function

    <Fact>
    Public Sub Add_Ägare_SavesTheOwnerEnteredInTheDialog()
        ' Registered before Add_Ägare because that call does not return until the dialog is
        ' closed.
        NärVisas(Of cl_skapa.AddÄgare)(
            Sub(f)
                Ctl(Of TextBox)(f, "Namn").Text = "Brf Linden"
                Ctl(Of TextBox)(f, "Orgnummer").Text = "769600-1234"
                Ctl(Of TextBox)(f, "Adress").Text = "Storgatan 1"
                Ctl(Of TextBox)(f, "Postnr").Text = "11122"
                Ctl(Of TextBox)(f, "Ort").Text = "Stockholm"
                Ctl(Of TextBox)(f, "Epost").Text = "styrelsen@linden.example"
                Ctl(Of Button)(f, "Button1").PerformClick()
            End Sub)

        Dim äg As cl_skapa.Fastägare = c.Add_Ägare()

        Assert.NotNull(äg)
        Assert.Equal("Brf Linden", äg.Namn)
        Assert.Equal("769600-1234", Värde("SELECT * FROM Fastighetsägare", "Orgnummer"))
        Assert.Equal("styrelsen@linden.example", Värde("SELECT * FROM Fastighetsägare", "epost"))
        ' The ID on the returned owner must equal the key the database generated for the saved
        ' row.
        Assert.Equal(CLng(Värde("SELECT * FROM Fastighetsägare", "Fastighetsägare-ID")), äg.ID)
    End Sub

    ' The owner card (ÄGinfo) writes the edited fields back to the owner.
    <Fact>
    Public Sub ÄndraÄG_TakesTheOwnerCardsFields()
        Dim äg As New cl_skapa.Fastägare(0, "Gamla namnet")
        NärVisas(Of cl_skapa.ÄGinfo)(
            Sub(f)
                Ctl(Of TextBox)(f, "Owner_Namn").Text = "Nya namnet AB"
                Ctl(Of TextBox)(f, "Owner_Ort").Text = "Uppsala"
                Ctl(Of TextBox)(f, "Owner_Bankgiro").Text = "5050 1055"
                Ctl(Of Button)(f, "Button1").PerformClick()
            End Sub)

        Dim brev As ArrayList = Nothing
        c.ÄndraÄG(äg, prog, New cl_skapa.HGCollection, brev)

        Assert.Equal("Nya namnet AB", äg.Namn)
        Assert.Equal("Uppsala", äg.Ort)
        ' "5050 1055" typed with a space comes back as "50501055".
        Assert.Equal("50501055", äg.Bankgiro)
    End Sub

    ' An owner and a property as rows (this schema lacks some columns Fastägare.Save and
    ' Fastighet.Save write).
    Private Function NyFastighet() As cl_skapa.Fastighet
        ' The owner row goes in first, so its generated key can be used for the Fastägare object
        ' and for the property row's owner column.
        Dim äg As New cl_skapa.Fastägare(CLng(LäggTill("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Fastighets AB Eken")), "Fastighets AB Eken")
        c.ägcol.Add(äg)
        Dim fa As New cl_skapa.Fastighet("102", "Eken 2", äg)
        fa.ID = LäggTill("Fastigheter", "Fastighets-ID", "Fastighetsnummer", "102", "Fastighetsnamn", "Eken 2", "Fastighetsägare-ID", äg.ID)
        ' The card saves only a property with an address; the program's loader gives each its rental-object list.
        fa.adresser = New cl_skapa.FastAdrCollection
        fa.adresser.Add(New cl_skapa.Fastighetsadress("Ekvägen 2", "123 45", "Eksta"))
        fa.hocoll = New cl_skapa.HOCollection
        Return fa
    End Function

    ''' <summary>
    ''' värden holds name/value pairs: ("Namn", "Städning", "Konto", "3019") sets two fields. An odd
    ''' count overruns at i + 1. The key is read from the last row after MoveLast, taken to be the
    ''' row just added.
    ''' </summary>
    Private Function LäggTill(tabell As String, nyckel As String, ParamArray värden As Object()) As Long
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM " & tabell, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.AddNew()
        For i As Integer = 0 To värden.Length - 1 Step 2
            rs.Fields(värden(i)).Value = värden(i + 1)
        Next
        rs.Update()
        rs.MoveLast()
        Dim id As Long = rs.Fields(nyckel).Value
        rs.Close()
        Return id
    End Function

    <Fact>
    Public Sub ÄndraFastighet_ANewPropertyGetsTheCardsNumberAndName()
        Dim fa As cl_skapa.Fastighet = NyFastighet()
        NärVisas(Of cl_skapa.FAInfo)(
            Sub(f)
                Ctl(Of TextBox)(f, "MaxBox1").Text = "103"
                Ctl(Of TextBox)(f, "MaxBox2").Text = "Eken 3"
                Ctl(Of Button)(f, "Button1").PerformClick()
            End Sub)

        Dim res As cl_skapa.Fastighet = c.ÄndraFastighet(fa, conn, False)

        Assert.NotNull(res)
        Assert.Equal("103", res.Nr)
        Assert.Equal("Eken 3", res.Namn)
    End Sub

    <Fact>
    Public Sub ÄndraHO_ANewRentalObjectGetsTheCardsValues()
        Dim fa As cl_skapa.Fastighet = NyFastighet()
        ' The property's street address (this schema's FastighetsAdresser lacks the hiss column
        ' Fastighetsadress.Save writes, so the row is put in directly).
        Dim rs As New ADODB.Recordset
        ' Inserting the row directly yields a generated Adress-ID for the address object to carry.
        rs.Open("SELECT * FROM FastighetsAdresser", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.AddNew()
        rs.Fields("Fastighets-ID").Value = fa.ID
        rs.Fields("Gata").Value = "Storgatan 1"
        rs.Fields("Postnr").Value = "11122"
        rs.Fields("Ort").Value = "Stockholm"
        rs.Update()
        rs.MoveLast()
        Dim adr As New cl_skapa.Fastighetsadress("Storgatan 1", "11122", "Stockholm")
        adr.Fastighet = fa
        adr.AdressID = rs.Fields("Adress-ID").Value
        rs.Close()
        Dim katcol As New cl_skapa.KategoriCollection
        katcol.Add(New cl_skapa.Kategori("Bostad", 1, "3011"))
        katcol.Add(New cl_skapa.Kategori("Garage", 3, "3015"))
        Dim typcol As New cl_skapa.TypCollection
        typcol.Add(New cl_skapa.Typ("2 rok", 3))
        Dim ho As New cl_skapa.hyresobjekt("")
        ho.Fastighet = fa
        ' Index 1 is Garage; the dialog then selects index 0, so a result of "Bostad" shows the
        ' card's choice replaces the object's category.
        ho.Kategori = katcol(1)
        ho.Typ = typcol(0)
        ho.Adress = adr
        ho.tom = "____-__-__"   ' open-ended, as a new object starts
        NärVisas(Of cl_skapa.HOinfo)(
            Sub(f)
                Ctl(Of TextBox)(f, "MaxBox1").Text = "Lgh 1001"
                Ctl(Of TextBox)(f, "MaxBox2").Text = "1001"
                Ctl(Of TextBox)(f, "MaxBox3").Text = "72"
                Ctl(Of TextBox)(f, "MaxBox5").Text = "8500"
                Ctl(Of ComboBox)(f, "ComboBox1").SelectedIndex = 0   ' Bostad instead of Garage
                Ctl(Of Button)(f, "Button1").PerformClick()
            End Sub)

        Dim res As cl_skapa.hyresobjekt = c.ÄndraHO(ho, katcol, typcol)

        Assert.NotNull(res)
        Assert.Equal("Lgh 1001", res.Namn)
        Assert.Equal(8500.0, res.Hyra)
        Assert.Equal("1001", res.Lghnr)
        Assert.Equal("Bostad", res.Kategori.Namn)
        Assert.Equal("Storgatan 1", res.Adress.Adress)
    End Sub

    <Fact>
    Public Sub HämtaHyresgäst_ReturnsTheTenantPickedInTheSearchList()
        Dim hgcoll As New cl_skapa.HGCollection
        Dim anna As New cl_skapa.hyresgäst("Anna Berg") With {.HyresgästID = 11, .Personnummer = "800101-1234"}
        Dim olle As New cl_skapa.hyresgäst("Olle Ek") With {.HyresgästID = 12, .Personnummer = "790202-2345"}
        hgcoll.Add(anna)
        hgcoll.Add(olle)
        NärVisas(Of cl_skapa.Sök)(
            Sub(f)
                Ctl(Of TextBox)(f, "MaxBox1").Text = "ek"   ' the search box narrows the list to Olle Ek
                ' After the filter the first row is Olle Ek; Assert.Same below checks that the
                ' very same instance is returned, not a copy.
                Ctl(Of ListView)(f, "ListView1").Items(0).Selected = True
                Ctl(Of Button)(f, "Button1").PerformClick()
            End Sub)

        Dim valda As cl_skapa.HGCollection = c.HämtaHyresgäst(hgcoll, False)

        Assert.Equal(1, valda.Count)
        Assert.Same(olle, valda(0))
    End Sub

    ' With several users, changing an area locks that area while its dialog is open, not the type
    ' that has the same id; Cancel releases it.
    <Fact>
    Public Sub Change_Område_WithTwoUsersLocksTheAreaNotTheTypeWithItsId()
        prog.antalanvändare = 2
        ' With user ID 4, the lock column is expected to hold 4 while the dialog is open.
        prog.CurrentUser = New cl_skapa.user With {.ID = 4}
        conn.Execute("INSERT INTO Område (Namn) VALUES ('Norr')")
        Dim omr As New cl_skapa.område With {.Id = CLng(Värde("SELECT * FROM Område", "Område-ID")), .Namn = "Norr"}
        Dim områdetsLås As Object = Nothing
        NärVisas(Of cl_skapa.AddKategori)(
            Sub(f)
                ' The lock is read from inside the open dialog, before Button2 (Cancel) closes it,
                ' because that is the only time it is set.
                områdetsLås = Värde("SELECT * FROM Område", "LåstAv")
                Ctl(Of Button)(f, "Button2").PerformClick()
            End Sub)

        ' Cancelling returns Nothing.
        Assert.Null(c.Change_Område(omr))

        Assert.Equal(4L, CLng(områdetsLås))
        ' Once Change_Område returns, the area's lock is back at 0.
        Assert.Equal(0L, CLng(Värde("SELECT * FROM Område", "LåstAv")))
        Assert.Equal(0L, CLng(Värde("SELECT * FROM HyresobjektTyper WHERE [HyresobjektTyp-ID] = " & omr.Id, "LåstAv")))
    End Sub

    <Fact>
    Public Sub Add_Tillägg_BuildsTheChargeFromTheDialog()
        Dim rs As New ADODB.Recordset
        ' Exactly one charge code exists, so index 0 of the Kod list picks it.
        rs.Open("SELECT * FROM Tilläggskoder", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.AddNew()
        rs.Fields("Namn").Value = "Parkering"
        rs.Fields("Konto").Value = "3015"
        rs.Update()
        rs.Close()
        Dim avtdat As New cl_skapa.Avtalsdatum
        avtdat.AvtalFrom = "2026-01-01"
        avtdat.AvtalTom = "9998-12-31"
        avtdat.avtal = New cl_skapa.avtal
        NärVisas(Of cl_skapa.AddTillägg)(
            Sub(f)
                Ctl(Of ComboBox)(f, "Kod").SelectedIndex = 0
                Ctl(Of TextBox)(f, "Belopp").Text = "500"
                Ctl(Of ComboBox)(f, "ComboBox2").SelectedIndex = 1   ' per month
                Ctl(Of Button)(f, "Button1").PerformClick()
            End Sub)

        ' 500 entered per month comes back as 500 × 12 = 6000.
        Dim till As cl_skapa.tillägg = c.Add_Tillägg("", avtdat)

        Assert.NotNull(till)
        Assert.Equal("Parkering", till.Text)
        Assert.Equal("3015", till.Konto)
        Assert.Equal(6000.0, till.Belopp)    ' entered per month, stored per year
        Assert.Equal(1, till.årmånad)
    End Sub

    ' In notice mode the charge covers the month picked in the period list, first to last day.
    <Fact>
    Public Sub Add_Tillägg_InNoticeModeCoversThePickedMonth()
        ' The single code row makes index 0 of Kod pick "Städning".
        LäggTill("Tilläggskoder", "Kod-ID", "Namn", "Städning", "Konto", "3019")
        Dim avtdat As New cl_skapa.Avtalsdatum
        avtdat.AvtalFrom = "2026-01-01"
        avtdat.AvtalTom = "2026-12-31"
        avtdat.avtal = New cl_skapa.avtal
        NärVisas(Of cl_skapa.AddTillägg)(
            Sub(f)
                Ctl(Of ComboBox)(f, "Kod").SelectedIndex = 0
                Ctl(Of TextBox)(f, "Belopp").Text = "300"
                Ctl(Of ComboBox)(f, "ComboBox1").SelectedIndex = 1   ' the second month of the contract
                Ctl(Of Button)(f, "Button1").PerformClick()
            End Sub)

        ' The contract runs 2026-01-01 to 2026-12-31, so period index 1 is February; 2026 is not a
        ' leap year, so the charge runs 2026-02-01 to 2026-02-28, and the 300 is kept as entered
        ' rather than multiplied by 12.
        Dim till As cl_skapa.tillägg = c.Add_Tillägg("", avtdat, 0, True)

        Assert.NotNull(till)
        Assert.Equal("2026-02-01", till.From)
        Assert.Equal("2026-02-28", till.Tom)
        Assert.Equal(300.0, till.Belopp)
    End Sub

    <Fact>
    Public Sub SendEmailDirect_DeliversToTheSmtpServerOfTheSettings()
        Dim port As Integer = LedigPort()
        ' aiosmtpd runs as an SMTP sink that prints each message it receives: -n skips its setuid
        ' step, -l sets the listen address, and python3 -u keeps output unbuffered so lines arrive
        ' promptly.
        Dim psi As New ProcessStartInfo("/usr/bin/python3", "-u -m aiosmtpd -n -l 127.0.0.1:" & port) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Dim utdata As New Text.StringBuilder
        Using sink As Process = Process.Start(psi)
            AddHandler sink.OutputDataReceived,
                Sub(s, e)
                    ' Output lines arrive on another thread while the test thread reads the
                    ' builder, so both sides lock it.
                    SyncLock utdata
                        utdata.AppendLine(e.Data)
                    End SyncLock
                End Sub
            sink.BeginOutputReadLine()
            Try
                ' Wait until the sink listens.
                Dim klar As Boolean = False
                ' Polls the port the same way the web fixture does, up to about 10 s.
                For i As Integer = 1 To 100
                    Try
                        Using t As New TcpClient("127.0.0.1", port)
                            klar = True
                        End Using
                        Exit For
                    Catch ex As SocketException
                        Threading.Thread.Sleep(100)
                    End Try
                Next
                Assert.True(klar)
                Dim rs As New ADODB.Recordset
                rs.Open("SELECT * FROM Settings", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' Reuses the first Settings row if there is one, otherwise adds it;
                ' SendEmailDirect takes the port from here and the host from prog.smtp.
                If rs.EOF Then rs.AddNew()
                rs.Fields("epostval").Value = 0
                rs.Fields("smtp_port").Value = port
                rs.Fields("smtp_default").Value = 0
                rs.Fields("smtp_useaut").Value = 0
                rs.Fields("smtp_user").Value = ""
                rs.Fields("smtp_passw").Value = ""
                rs.Fields("SSL").Value = 0
                rs.Update()
                rs.Close()
                prog.smtp = "127.0.0.1"

                Dim res As String = c.SendEmailDirect("", "Hyresavi mars", "hyresgast@example.com", "Förvaltaren", "forvaltare@example.com", "Här kommer avin.")

                Assert.Contains("skickat till: hyresgast@example.com", res)
                Dim sent As String = ""
                ' The sink prints a message after the SMTP exchange ends, so the test waits up to
                ' about 5 s for its "END MESSAGE" marker.
                For i As Integer = 1 To 50
                    SyncLock utdata
                        sent = utdata.ToString()
                    End SyncLock
                    If sent.Contains("END MESSAGE") Then Exit For
                    Threading.Thread.Sleep(100)
                Next
                Assert.Contains("hyresgast@example.com", sent)
                Assert.Contains("forvaltare@example.com", sent)
            Finally
                ' Disposing a Process object does not stop the process, so the sink is killed
                ' explicitly before the Using block ends.
                If Not sink.HasExited Then sink.Kill()
            End Try
        End Using
    End Sub

    ' The text editor's Spara som to a place where no file can be made (/proc) tells the user that
    ' the text was not saved there.
    <Fact>
    Public Sub ÄndraRTFText_SaveAsThatCannotBeWrittenIsShown()
        MdiTest.IDialog(Of cl_skapa.frmEditor)(Sub() c.ÄndraRTFText("Hej"),
            Sub(f)
                Using svar As New StartDialogsvar(MinaObjektSkapaTests.VäljFil("/proc/dalrorio.rtf"), StartDialogsvar.Meddelande("Spara", "OK"))
                    MdiTest.M(Of ToolStripMenuItem)(f, "mnuSaveAs").PerformClick()
                    ' The failure message lists the texts in svar.Visade.
                    Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
                End Using
            End Sub)
    End Sub
End Class
