' Runs cl_teknik.Class1's fault report, inspection, action, round, key and mobile-server flows end
' to end, through the program's own dialogs, on a per-test database from
' cl_sql.DatabaseCreator.Skapatabeller. The constructor wires conn, prog and empty user and
' external contact collections into teknik and seeds one owner, property and rental unit for the
' tests to build on. Each test queues the dialog steps it expects on a Dialoger, in order, then
' passes the call to Kör; a WinForms timer runs the steps while the call's modal dialogs pump
' messages on the test thread. Server processes a test starts are killed, and its environment
' variables cleared, in Finally.
Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Windows.Forms
Imports Xunit

' cl_teknik (008): fault reports, inspections, actions with rules, rounds, keys and mailing a fault
' report, through cl_teknik.Class1 and its dialogs, on a database made by the program's own
' cl_sql.DatabaseCreator.Skapatabeller (SQLite through the ADODB stand-in). The dialogs are
' filled and closed by a timer on the test thread, as a user would.
Public Class ClTeknikTests
    Implements IDisposable

    ''' <summary>
    ''' Holds the database file, the mailed PDF and the FTP root; Dispose removes the whole folder.
    ''' </summary>
    Private ReadOnly mapp As String = NewTempFolder()
    Private ReadOnly conn As New ADODB.Connection
    Private ReadOnly prog As New cl_skapa.progsettings
    Private ReadOnly teknik As New cl_teknik.Class1
    ''' <summary>
    ''' Made with ID 0; the constructor replaces that with the key of the owner row it inserts, so
    ''' object and row share an ID.
    ''' </summary>
    Private ReadOnly ägare As New cl_skapa.Fastägare(0, "Ägaren AB")
    Private fast As cl_skapa.Fastighet
    Private ho As cl_skapa.hyresobjekt

    ''' <summary>
    ''' The tables must exist before Rad writes the seed rows below, so opening and Skapatabeller
    ''' come first.
    ''' </summary>
    Public Sub New()
        conn.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(mapp, "teknik.mdb") & ";")
        Dim creator As New cl_sql.DatabaseCreator
        creator.Skapatabeller(conn)
        prog.databaspath = mapp & Path.DirectorySeparatorChar
        teknik.Conn = conn
        teknik.progsetting = prog
        teknik.myanvändare = New cl_skapa.userColl
        teknik.myexterna = New cl_skapa.extkontaktColl
        ägare.ID = CLng(Rad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Ägaren AB", "epost", "agaren@example.com"))
        ägare.Epost = "agaren@example.com"
        ' Each seed object is built in memory and then given the key of a matching row, so code
        ' reading the object and code querying by its ID see the same property and unit.
        fast = New cl_skapa.Fastighet("12", "Gården", ägare)
        fast.ID = CLng(Rad("Fastigheter", "Fastighets-ID", "Fastighetsnummer", "12", "Fastighetsnamn", "Gården", "Fastighetsägare-ID", ägare.ID))
        Rad("FastighetsAdresser", Nothing, "Fastighets-ID", fast.ID, "Gata", "Storgatan 1", "Postnr", "11122", "Ort", "Staden")
        ho = New cl_skapa.hyresobjekt("1001")
        ho.HyresobjektID = CLng(Rad("Hyresobjekt", "HyresObjekt-ID", "Namn", "1001", "Fastighets-ID", fast.ID))
        ho.Fastighet = fast
        ' ho gets a category, a type and an empty room collection; the action test adds its room
        ' to rumcoll.
        ho.Kategori = New cl_skapa.Kategori("Bostad", 1, "3010")
        ho.Typ = New cl_skapa.Typ("2 rok", 1)
        ho.rumcoll = New Collection
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        conn.Close()
        ' Deleting can fail with an IOException, e.g. while a file in the folder is still open;
        ' that is swallowed so Dispose doesn't fail the test, and the folder stays behind.
        Try
            Directory.Delete(mapp, True)
        Catch ex As IOException
        End Try
    End Sub

    ' Adds one row (column, value pairs) and returns the value of the key column.
    Private Function Rad(tabell As String, nyckel As String, ParamArray värden As Object()) As Object
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM " & tabell, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.AddNew()
        For i As Integer = 0 To värden.Length - 1 Step 2
            rs.Fields(värden(i)).Value = värden(i + 1)
        Next
        rs.Update()
        Dim id As Object = Nothing
        If nyckel IsNot Nothing Then
            ' The key is read after MoveLast, from the last record, which the tests take to be the
            ' row just added; a Nothing key skips this and returns Nothing.
            rs.MoveLast()
            id = rs.Fields(nyckel).Value
        End If
        rs.Close()
        Return id
    End Function

    ''' <summary>
    ''' Reads every row of the query into its own dictionary keyed by field name ignoring case, so
    ''' asserts can write felrad("Beskrivning") whatever case the column has; the recordset is
    ''' closed before the list is returned.
    ''' </summary>
    Private Function Läs(sql As String) As List(Of Dictionary(Of String, Object))
        Dim rader As New List(Of Dictionary(Of String, Object))
        Dim rs As New ADODB.Recordset
        rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While Not rs.EOF
            Dim r As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            For i As Integer = 0 To rs.Fields.Count - 1
                r(rs.Fields(i).Name) = rs.Fields(i).Value
            Next
            rader.Add(r)
            rs.MoveNext()
        Loop
        rs.Close()
        Return rader
    End Function

    ''' <summary>
    ''' Searches nested containers too; if no control has that name, indexing the empty result
    ''' throws, so a renamed control fails the test right there.
    ''' </summary>
    Private Shared Function Ctl(Of T As Control)(f As Form, namn As String) As T
        Return CType(f.Controls.Find(namn, True)(0), T)
    End Function

    <Fact>
    Public Sub Felanmälan_LäggsTillOchÄndras()
        Dim d As New Dialoger
        ' The step fills three boxes, the description last, and clicks Button1; the row checks
        ' below only pass if that click stored the report.
        d.Steg(Of cl_teknik.frmFel)(Sub(f)
                                        Ctl(Of TextBox)(f, "MaxBox1").Text = "Anna Andersson"
                                        Ctl(Of TextBox)(f, "MaxBox2").Text = "08-123456"
                                        Ctl(Of TextBox)(f, "MaxBox6").Text = "Droppande kran i tvättstugan"
                                        Ctl(Of Button)(f, "Button1").PerformClick()
                                    End Sub)
        Dim extmail As Boolean, skrivut As Boolean
        Dim fel As cl_teknik.fel = d.Kör(Function() teknik.Add_Fel(Nothing, fast, Nothing, extmail, Nothing, skrivut))

        Assert.NotNull(fel)
        Dim felrad = Läs("SELECT * FROM Felanmälningar").Single()
        Assert.Equal("Droppande kran i tvättstugan", felrad("Beskrivning"))
        Assert.Equal(fast.ID, CLng(felrad("Fastighets-ID")))
        ' Löpnr and felid are compared as strings, so the check holds whatever numeric type each
        ' side has.
        Assert.Equal(CStr(fel.felid), CStr(felrad("Löpnr")))

        d = New Dialoger
        ' The step first asserts that the reopened form shows the stored description; a failed
        ' assert inside a step is recorded, the form is closed, and Kör throws it afterwards.
        d.Steg(Of cl_teknik.frmFel)(Sub(f)
                                        Assert.Equal("Droppande kran i tvättstugan", Ctl(Of TextBox)(f, "MaxBox6").Text)
                                        Ctl(Of TextBox)(f, "MaxBox6").Text = "Droppande kran, packning bytt"
                                        Ctl(Of TextBox)(f, "MaxBox5").Text = "2024-05-02"
                                        Ctl(Of Button)(f, "Button1").PerformClick()
                                    End Sub)
        Dim ändrad As cl_teknik.fel = d.Kör(Function() teknik.Change_Fel(fel, Nothing, extmail, skrivut, Nothing))

        Assert.NotNull(ändrad)
        ' Single also proves the change updated the row instead of adding a second one.
        felrad = Läs("SELECT * FROM Felanmälningar").Single()
        Assert.Equal("Droppande kran, packning bytt", felrad("Beskrivning"))
        Assert.Equal("2024-05-02", felrad("Utförd"))
    End Sub

    ' The owner's numbers are ordered as numbers: after 9 comes 10, and after 10 comes 11 (not 10
    ' again, as when "9" sorted above "10" as text).
    <Fact>
    Public Sub GetLastFelNr_RäknarLöpnummerSomTal()
        ' The reports carry only Fastighets-ID; they belong to ägare only through the Fastigheter
        ' row the constructor links to ägare.ID.
        Rad("Felanmälningar", Nothing, "Fastighets-ID", fast.ID, "Löpnr", "9", "Beskrivning", "a")
        Assert.Equal(10L, teknik.GetLastFelNr(ägare.ID))
        Rad("Felanmälningar", Nothing, "Fastighets-ID", fast.ID, "Löpnr", "10", "Beskrivning", "b")
        Assert.Equal(11L, teknik.GetLastFelNr(ägare.ID))
    End Sub

    <Fact>
    Public Sub Besiktning_MedRumOchUtrustning_SparasOchLäsesTillbaka()
        ' Each room and equipment object gets the key of a row inserted just for it, so the ids
        ' the saved inspection refers to exist.
        Dim kök As New cl_teknik.rum With {.Namn = "Kök", .id = CLng(Rad("Rum", "Rum-ID", "Namn", "Kök"))}
        Dim spis As New cl_teknik.utrustning With {.Namn = "Spis", .id = CLng(Rad("Utrustning", "Utrustning-ID", "Namn", "Spis"))}
        Dim rc As New cl_teknik.RumsTypCollection
        rc.Add(kök)
        teknik.utrustning = New cl_teknik.UtrustningsColl
        teknik.utrustning.Add(spis)

        Dim d As New Dialoger
        d.Steg(Of cl_teknik.frmBesiktning)(Sub(f)
                                               Ctl(Of TextBox)(f, "MaxBox1").Text = "Anna Andersson"
                                               Ctl(Of CheckBox)(f, "CheckBox4").Checked = True
                                               Ctl(Of TextBox)(f, "MaxBox3").Text = "3"
                                               Dim val = Ctl(Of ComboBox)(f, "ComboBox8")
                                               ' Choosing the kitchen and clicking Button2, then
                                               ' the stove and Button2 again, puts the room at item
                                               ' 0 and the stove at item 1 of ListView1, the order
                                               ' the Tag casts below rely on.
                                               val.SelectedItem = kök
                                               Ctl(Of Button)(f, "Button2").PerformClick()
                                               val.SelectedItem = spis
                                               Ctl(Of Button)(f, "Button2").PerformClick()
                                               Dim lista = Ctl(Of ListView)(f, "ListView1")
                                               ' Verdicts and the note are set on the items' Tag
                                               ' objects directly, not through controls, before
                                               ' Button1 saves.
                                               CType(lista.Items(0).Tag, cl_teknik.besrum).nyttutlåtande = 1
                                               CType(lista.Items(0).Tag, cl_teknik.besrum).notering = "Nymålat"
                                               CType(lista.Items(1).Tag, cl_teknik.besutr).nyttutlåtande = 3
                                               Ctl(Of Button)(f, "Button1").PerformClick()
                                           End Sub)
        Dim skrivut As Boolean
        Dim bes As cl_teknik.besiktning = d.Kör(Function() teknik.Add_Besiktning(ho, rc, Nothing, skrivut))

        Assert.NotNull(bes)
        Dim b = Läs("SELECT * FROM Besiktning").Single()
        Assert.Equal(ho.HyresobjektID, CLng(b("Hyresobjekt-ID")))
        Assert.Equal("Anna Andersson", b("HG1"))
        ' Only non-zero is required, so a true value passes whether stored as -1 or 1.
        Assert.NotEqual(0L, CLng(b("städat")))
        Dim rum = Läs("SELECT * FROM Besiktningsrum WHERE [Bes-ID] = " & bes.id).Single()
        Assert.Equal(kök.id, CLng(rum("Rum-ID")))
        Assert.Equal(1L, CLng(rum("utlåtande")))
        Assert.Equal("Nymålat", rum("notering"))
        Dim utr = Läs("SELECT * FROM Besiktningsutrustning WHERE [Bes-ID] = " & bes.id).Single()
        Assert.Equal(spis.id, CLng(utr("Utrustning-ID")))
        ' The stove was added after the kitchen, and its saved row carries the kitchen's Rum-ID as
        ' well as its own Utrustning-ID.
        Assert.Equal(kök.id, CLng(utr("Rum-ID")))
        Assert.Equal(3L, CLng(utr("utlåtande")))
    End Sub

    ' A code whose rule says "install the equipment": the completed action closes the unit's
    ' current stove row the day before and adds the new one the rule asks for.
    <Fact>
    Public Sub Åtgärd_FrånKodMedRegel_InstallerarNyUtrustning()
        ' prog is the same object teknik holds as progsetting, so these values are in effect for
        ' the calls below.
        prog.hartf = True
        prog.stegversion = 2
        Dim kök As New cl_teknik.rum With {.Namn = "Kök", .id = CLng(Rad("Rum", "Rum-ID", "Namn", "Kök"))}
        Dim spis As New cl_teknik.utrustning With {.Namn = "Spis", .id = CLng(Rad("Utrustning", "Utrustning-ID", "Namn", "Spis"))}
        teknik.utrustning = New cl_teknik.UtrustningsColl
        teknik.utrustning.Add(spis)
        ' The current stove exists twice, as a Hyresobjektsutrustning row with Tom "____-__-__"
        ' and as a rumutrustning in the unit's room collection; the asserts at the end check what
        ' happens to that row.
        Rad("Hyresobjektsutrustning", Nothing, "Hyresobjekt-ID", ho.HyresobjektID, "Rum-ID", kök.id, "Utrustning-ID", spis.id, "Modell", "Gammal", "Tom", "____-__-__")
        Dim gammal As New cl_teknik.rumutrustning With {.utrustning = spis, .rum = kök, .modell = "Gammal", .tom = "____-__-__"}
        Dim hr As New cl_teknik.horum With {.hyresobjekt = ho, .rumstyp = kök, .utrustning = New Collection, .rumsdelar = New Collection}
        hr.utrustning.Add(gammal)
        ho.rumcoll.Add(hr)

        Dim d As New Dialoger
        ' Adding the code takes two dialogs: the code form (name, Button1, Button2) and then the
        ' rule form, where the first rule choice is picked.
        d.Steg(Of cl_teknik.frmAddÅtgKod)(Sub(f)
                                               Ctl(Of TextBox)(f, "MaxBox1").Text = "Byte av spis"
                                               Ctl(Of Button)(f, "Button1").PerformClick()
                                               Ctl(Of Button)(f, "Button2").PerformClick()
                                           End Sub)
        d.Steg(Of cl_teknik.frmÅtgregel)(Sub(f)
                                              Ctl(Of ComboBox)(f, "ComboBox1").SelectedIndex = 0
                                              Ctl(Of Button)(f, "Button1").PerformClick()
                                          End Sub)
        Dim kod As cl_skapa.planåtgkod = d.Kör(Function() teknik.Add_Åtgkod())
        Assert.NotNull(kod.regel)
        Dim regel = Läs("SELECT * FROM Åtgärdsregler").Single()
        ' The one code row must point at the one rule row, which ties the code's regel to what was
        ' stored.
        Assert.Equal(CLng(regel("Regel-ID")), CLng(Läs("SELECT * FROM Åtgärdskoder").Single()("Regel-ID")))

        d = New Dialoger
        ' The action form takes the first entries of ComboBox4 and ComboBox2, the date 2024-05-02
        ' and a ticked CheckBox2; frmföljregel is then confirmed and frmrumutrustning gets the new
        ' model's name.
        d.Steg(Of cl_teknik.Åtgärd)(Sub(f)
                                        Ctl(Of ComboBox)(f, "ComboBox4").SelectedIndex = 0
                                        Ctl(Of ComboBox)(f, "ComboBox2").SelectedIndex = 0
                                        Ctl(Of DateTimePicker)(f, "DateTimePicker1").Value = New Date(2024, 5, 2)
                                        Ctl(Of TextBox)(f, "MaxBox1").Text = "Ny spis installerad"
                                        Ctl(Of CheckBox)(f, "CheckBox2").Checked = True
                                        Ctl(Of Button)(f, "Button1").PerformClick()
                                    End Sub)
        d.Steg(Of cl_teknik.frmföljregel)(Sub(f) Ctl(Of Button)(f, "Button1").PerformClick())
        d.Steg(Of cl_teknik.frmrumutrustning)(Sub(f)
                                                   Ctl(Of TextBox)(f, "TextBoxX1").Text = "Induktion 60"
                                                   Ctl(Of Button)(f, "Button1").PerformClick()
                                               End Sub)
        Dim nyutr As Boolean = False
        ' nyutr goes in False and is checked afterwards, so the call has to set it to True.
        Dim åtg As cl_teknik.Åtg = d.Kör(Function() teknik.Add_Åtgärd(ho, Nothing, Nothing, nyutr))

        Assert.NotNull(åtg)
        Assert.True(nyutr)
        Dim åtgrad = Läs("SELECT * FROM Åtgärder").Single()
        Assert.Equal(kod.id, CLng(åtgrad("Kod-ID")))
        Assert.Equal(spis.id, CLng(åtgrad("Utrustning-ID")))
        ' Sorting by Modell puts "Gammal" before "Induktion 60", so index 0 is the old stove and
        ' index 1 the new one.
        Dim spisar = Läs("SELECT * FROM Hyresobjektsutrustning ORDER BY Modell")
        Assert.Equal(2, spisar.Count)
        Assert.Equal("Gammal", spisar(0)("Modell"))
        ' With the action dated 2024-05-02, the old row's Tom must be 2024-05-01; only the first
        ' ten characters are compared, so any text after the date is ignored.
        Assert.Equal("2024-05-01", CStr(spisar(0)("Tom")).Substring(0, 10))
        Assert.Equal("Induktion 60", spisar(1)("Modell"))
        Assert.Equal("____-__-__", spisar(1)("Tom"))
    End Sub

    <Fact>
    Public Sub Rondering_MedNotering()
        ' Each collection holds one entry, so picking index 0 in the round dialog's combo boxes
        ' can only yield this type and this property, as the asserts later check.
        Dim typ As New cl_teknik.rondhändelsetyp("Brandskydd", CLng(Rad("Rondhändelsetyper", "Rondhändelsetyp-ID", "Namn", "Brandskydd")))
        teknik.myrondhändcoll = New cl_teknik.rondhändelsetypcollection
        teknik.myrondhändcoll.Add(typ)
        teknik.fastcoll = New cl_skapa.FastCollection
        teknik.fastcoll.Add(fast)

        Dim d As New Dialoger
        d.Steg(Of cl_teknik.frmAddRondering)(Sub(f)
                                                  Ctl(Of ComboBox)(f, "ComboBox1").SelectedIndex = 0
                                                  Ctl(Of ComboBox)(f, "ComboBox5").SelectedIndex = 0
                                                  Ctl(Of TextBox)(f, "MaxBox1").Text = "Kontroll av brandsläckare"
                                                  Ctl(Of CheckBox)(f, "CheckBox2").Checked = True
                                                  Ctl(Of DateTimePicker)(f, "DateTimePicker2").Value = New Date(2024, 6, 1)
                                                  Ctl(Of Button)(f, "Button1").PerformClick()
                                              End Sub)
        Dim rond As cl_teknik.rondering = d.Kör(Function() teknik.Add_Rondering())
        ' Add_Rondering's result is saved here by the test, the round before its first event, so
        ' rond.id exists when the event row records it as Rondering-ID.
        Assert.True(rond.Save(conn))
        Dim händelse As cl_teknik.rondhändelse = rond.rondhändelser(0)
        Assert.True(händelse.Save(conn))

        d = New Dialoger
        d.Steg(Of cl_teknik.frmRondnotering)(Sub(f)
                                                  Ctl(Of TextBox)(f, "TextBox1").Text = "Släckaren i trapphus B är tom"
                                                  Ctl(Of Button)(f, "Button1").PerformClick()
                                              End Sub)
        Assert.True(d.Kör(Function() teknik.Add_Rondnotering(händelse, Nothing)))

        Dim r = Läs("SELECT * FROM Rondering").Single()
        Assert.Equal(typ.ID, CLng(r("Rondhändelsetyp-ID")))
        Assert.Equal(fast.ID, CLng(r("Fastighets-ID")))
        Dim h = Läs("SELECT * FROM Ronderingshändelse").Single()
        Assert.Equal(rond.id, CLng(h("Rondering-ID")))
        ' Planerad is compared with the current culture's short date string, so the date must be
        ' stored as that text.
        Assert.Equal(New Date(2024, 6, 1).ToShortDateString, h("Planerad"))
        Dim n = Läs("SELECT * FROM Ronderingsnoteringar").Single()
        ' The note row's Rondering-ID holds the event's id, not the round's.
        Assert.Equal(händelse.id, CLng(n("Rondering-ID")))
        Assert.Equal("Släckaren i trapphus B är tom", n("Notering"))
    End Sub

    <Fact>
    Public Sub Nyckel_LäggsTillPåHyresobjekt()
        Dim typer As New cl_teknik.nyckeltypCollection
        Dim typ As New cl_teknik.nyckeltyp
        typ.namn = "Lägenhetsnyckel"
        ' typ gets the key of its row so the stored Nycklar row can be checked against it.
        typ.id = CLng(Rad("Nyckeltyper", "Nyckeltyp-ID", "Namn", "Lägenhetsnyckel"))
        typer.Add(typ)

        Dim d As New Dialoger
        ' frmNycklar opens first; Butt_add opens frmAddNyckel over it, which becomes the topmost
        ' form the next step waits for.
        d.Steg(Of cl_teknik.frmNycklar)(Sub(f) Ctl(Of Button)(f, "Butt_add").PerformClick())
        d.Steg(Of cl_teknik.frmAddNyckel)(Sub(f)
                                               Ctl(Of ComboBox)(f, "ComboBox1").SelectedIndex = 0
                                               Ctl(Of TextBox)(f, "MaxBox1").Text = "A-17"
                                               Ctl(Of TextBox)(f, "MaxBox3").Text = "2"
                                               Ctl(Of Button)(f, "Button2").PerformClick()
                                           End Sub)
        ' After frmAddNyckel closes, the same frmNycklar instance is topmost again; it is already
        ' in Dialoger's handled set, so igen:=True is needed for this step to take it.
        d.Steg(Of cl_teknik.frmNycklar)(Sub(f)
                                            Assert.Equal(1, Ctl(Of ListView)(f, "ListView1").Items.Count)
                                            Ctl(Of Button)(f, "Butt_stäng").PerformClick()
                                        End Sub, igen:=True)
        ' The call's result is not used; the lambda returns True to give Kör a value.
        d.Kör(Function()
                  teknik.VisaNycklarförHO(ho, typer, New cl_skapa.extkontaktColl)
                  Return True
              End Function)

        Dim n = Läs("SELECT * FROM Nycklar").Single()
        Assert.Equal(ho.HyresobjektID, CLng(n("Hyresobjekt-ID")))
        Assert.Equal(typ.id, CLng(n("Nyckeltyp-ID")))
        Assert.Equal("A-17", n("Märkning1"))
        Assert.Equal(2L, CLng(n("antal")))
    End Sub

    ' The fault report is printed to PDF and mailed with it to the responsible contractor
    ' through the SMTP server the settings name (a local sink here).
    <Fact>
    Public Sub Felanmälan_MejlasTillAnsvarigMedPdf()
        ' The sink is started before anything is sent and killed in Finally even when an assert
        ' fails.
        Dim port As Integer = LedigPort()
        Dim sänka As Process = StartaSmtp(port)
        Try
            prog.smtp = "127.0.0.1"
            ' The host goes on prog and the port, with the other mail options, into a Settings
            ' row; the sink listens only on that port, so the mail reaches it only if both are
            ' used.
            Rad("Settings", Nothing, "epostval", 0, "smtp_port", port, "smtp_default", 0, "smtp_useaut", 0, "smtp_user", "", "smtp_passw", "")
            ' The fault report exists only in memory; löpnr 42 names the PDF, and the contractor's
            ' address is the one the message must be sent to.
            Dim fel As New cl_teknik.fel With {.fast = fast, .beskrivning = "Trasig ytterdörr", .namn = "Anna Andersson",
                .skapad = "2024-05-02", .löpnr = 42, .bilder = New cl_teknik.BildCollection,
                .Ansvarig_Extern = New cl_skapa.extkontakt(7, "Låssmeden AB")}
            fel.Ansvarig_Extern.Epost = "jour@lassmeden.example"

            Dim rpt As New cl_teknik.rpt_fel
            rpt.conn = conn
            rpt.myprog = prog
            rpt.fel = fel
            ' The report is run and exported before sending, and fel.attachment names that file,
            ' which the mail must carry unchanged.
            rpt.Run()
            fel.attachment = Path.Combine(mapp, "Felanmälan_42.pdf")
            Dim pdf As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
            pdf.Export(rpt.Document, fel.attachment)
            Dim felcoll As New cl_teknik.FelCollection
            felcoll.Add(fel)

            Dim d As New Dialoger
            ' Sending is expected to end with a message box captioned "Klart", whose first button
            ' the step clicks.
            d.Meddelande("Klart")
            d.Kör(Function()
                      teknik.SendFelViaEmail(felcoll)
                      Return True
                  End Function)

            ' Waits until the sink has printed the whole message or the time runs out; in the
            ' latter case the asserts see whatever was printed so far.
            Dim mejl As String = VäntaPåMejl()
            Assert.Contains("To: jour@lassmeden.example", mejl)
            Dim delar = MejlDelar(mejl)
            Assert.Contains("Trasig ytterdörr", Text.Encoding.UTF8.GetString(delar("text/plain")))
            ' The attachment decoded from the mail is compared byte for byte with the file on
            ' disk, and pdftotext checks that the PDF itself holds the description.
            Assert.Equal(File.ReadAllBytes(fel.attachment), delar("application/pdf"))
            Assert.Contains("Trasig ytterdörr", PdfText(fel.attachment))
        Finally
            If Not sänka.HasExited Then sänka.Kill()
        End Try
    End Sub

    ' An action's photos, then the action, on the mobile data server (DALRORIO_MOBILHOST, the SQL
    ' Server stand-in; the files on its FTP server, DALRORIO_MOBILFTP): they go, and each delete says so.
    <Fact>
    Public Sub ÅtgärdOchBilder_TasBortPåMobilservern()
        Dim sqlport As Integer = LedigPort(), ftpport As Integer = LedigPort()
        ' The FTP root gets Mobilinfo/Bilder/77, matching customer 77 and the picture row's sökväg
        ' '77/dorr.jpg'.
        Dim bilder As String = Path.Combine(mapp, "ftp", "Mobilinfo", "Bilder", "77")
        Directory.CreateDirectory(bilder)
        File.WriteAllText(Path.Combine(bilder, "dorr.jpg"), "bild")
        Dim sql As Process = TestHelpers.SqlServerStandIn(sqlport)
        Dim ftp As Process = FjarrvardarTests.Server("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p " & ftpport & " -w -d """ & Path.Combine(mapp, "ftp") & """ -u ""<FTP_USER>"" -P ""<FTP_PASSWORD>""", ftpport)
        Environment.SetEnvironmentVariable("DALRORIO_MOBILHOST", "127.0.0.1," & sqlport)
        Environment.SetEnvironmentVariable("DALRORIO_MOBILFTP", "127.0.0.1:" & ftpport)
        Try
            Dim mobil As String = "server=127.0.0.1," & sqlport & ";uid=test;pwd=test;database=mobilinfodb"
            ' The picture row is keyed by Åtg-ID 900, which only the action row (77, 5, 900) links
            ' to the test's action id 5, so the picture delete has to follow that link.
            FjarrvardarTests.Utför(mobil, "CREATE TABLE Mobilinfo_Kunder (KundID int)", "INSERT INTO Mobilinfo_Kunder VALUES (77)",
                                   "CREATE TABLE Mobilinfo_Åtgärder ([Kund-ID] int, [Åtgärds-ID] int, [Åtg-ID] int)", "INSERT INTO Mobilinfo_Åtgärder VALUES (77, 5, 900)",
                                   "CREATE TABLE Mobilinfo_Bilder ([Kund-ID] int, [Åtg-ID] int, bildnamn nvarchar(50), sökväg nvarchar(100))", "INSERT INTO Mobilinfo_Bilder VALUES (77, 900, 'dorr.jpg', '77/dorr.jpg')")
            prog.mobilinfo_kundid = 77
            Dim åt As New cl_teknik.Åtg With {.id = 5}
            ' Pictures go first, then the action; each call runs under Kör and must return True,
            ' and both tables must be empty afterwards.
            Assert.True(New Dialoger().Kör(Function() teknik.Delete_Åtgärdsbilder(åt)))
            Assert.False(File.Exists(Path.Combine(bilder, "dorr.jpg")))
            Assert.True(New Dialoger().Kör(Function() teknik.Delete_MobilÅtgärd(åt)))
            Using c As New SqlClient.SqlConnection(mobil)
                c.Open()
                Assert.Equal(0, CInt(New SqlClient.SqlCommand("SELECT COUNT(*) FROM Mobilinfo_Bilder", c).ExecuteScalar()))
                Assert.Equal(0, CInt(New SqlClient.SqlCommand("SELECT COUNT(*) FROM Mobilinfo_Åtgärder", c).ExecuteScalar()))
            End Using
        Finally
            ' The variables are cleared and the servers killed even after a failure, so later
            ' tests don't reach these servers.
            Environment.SetEnvironmentVariable("DALRORIO_MOBILHOST", Nothing)
            Environment.SetEnvironmentVariable("DALRORIO_MOBILFTP", Nothing)
            sql.Kill() : ftp.Kill()
        End Try
    End Sub

    ' An action changed on the mobile data server (the SQL Server stand-in): the row is updated, the call says so
    ' and the connection it opened is closed again.
    <Fact>
    Public Sub ÄndradÅtgärd_UppdaterasPåMobilservernOchKopplingenStängs()
        Dim sqlport As Integer = LedigPort()
        Dim sql As Process = TestHelpers.SqlServerStandIn(sqlport)
        Environment.SetEnvironmentVariable("DALRORIO_MOBILHOST", "127.0.0.1," & sqlport)
        Try
            Dim mobil As String = "server=127.0.0.1," & sqlport & ";uid=test;pwd=test;database=garlalio"
            FjarrvardarTests.Utför(mobil, "CREATE TABLE Mobilinfo_Kunder (KundID int)", "INSERT INTO Mobilinfo_Kunder VALUES (77)",
                                   "CREATE TABLE Mobilinfo_Åtgärdskoder ([Kund-ID] int, [Kod-ID] int, Namn nvarchar(50), Beskrivning nvarchar(100), [ÖverKund-ID] int)",
                                   "INSERT INTO Mobilinfo_Åtgärdskoder VALUES (77, 3, 'Målning', 'Måla', 0)",
                                   "CREATE TABLE Mobilinfo_Åtgärder ([Kund-ID] int, [Åtgärds-ID] int, [Fastighets-ID] int, [Hyresobjekt-ID] int, Beskrivning nvarchar(100), Utförd int, UtfördNär nvarchar(20), Ansvarig nvarchar(50), [Kod-ID] int, Åtgärdskod nvarchar(50), Arbetskostnad float, Matrialkostnad float, Resekostnad float)",
                                   "INSERT INTO Mobilinfo_Åtgärder ([Kund-ID], [Åtgärds-ID], Beskrivning) VALUES (77, 5, 'Gammal')")
            prog.mobilinfo_kundid = 77
            ' The seeded row has only Kund-ID, Åtgärds-ID and Beskrivning set; the call must find
            ' it by customer 77 and action id 5 and overwrite Beskrivning.
            Dim åt As New cl_teknik.Åtg With {.id = 5, .HO = ho, .beskrivning = "Måla om hallen", .kod = New cl_skapa.planåtgkod("Målning", 3) With {.beskrivning = "Måla"}}
            Assert.True(teknik.ÄndraÅtgärdOnline(åt))
            Using c As New SqlClient.SqlConnection(mobil)
                c.Open()
                Assert.Equal("Måla om hallen", CStr(New SqlClient.SqlCommand("SELECT Beskrivning FROM Mobilinfo_Åtgärder WHERE [Åtgärds-ID] = 5", c).ExecuteScalar()))
            End Using
            ' Reads Class1's non-public testconn field by reflection, so renaming that field
            ' breaks this test; it must be closed once the update returns.
            Dim koppling = CType(GetType(cl_teknik.Class1).GetField("testconn", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(teknik), SqlClient.SqlConnection)
            Assert.Equal(ConnectionState.Closed, koppling.State)
        Finally
            Environment.SetEnvironmentVariable("DALRORIO_MOBILHOST", Nothing)
            sql.Kill()
        End Try
    End Sub

    ' A query on the mobile data server that the server refuses (its action table not set up yet): the delete stops
    ' with the server's own error, not a null reference that hides it.
    <Fact>
    Public Sub MobilÅtgärd_FrågaSomServernVägrar_GerServernsFel()
        Dim sqlport As Integer = LedigPort()
        Dim sql As Process = TestHelpers.SqlServerStandIn(sqlport)
        Environment.SetEnvironmentVariable("DALRORIO_MOBILHOST", "127.0.0.1," & sqlport)
        Try
            ' Only Mobilinfo_Kunder exists, so any query on Mobilinfo_Åtgärder is refused by the
            ' server.
            FjarrvardarTests.Utför("server=127.0.0.1," & sqlport & ";uid=test;pwd=test;database=mobilinfodb", "CREATE TABLE Mobilinfo_Kunder (KundID int)", "INSERT INTO Mobilinfo_Kunder VALUES (77)")
            prog.mobilinfo_kundid = 77
            ' Called without a Dialoger, so no dialog may open; the SqlException has to reach the
            ' test carrying the server's message that names the missing table.
            Dim fel = Assert.Throws(Of SqlClient.SqlException)(Function() teknik.Delete_MobilÅtgärd(New cl_teknik.Åtg With {.id = 5}))
            Assert.Contains("Mobilinfo_Åtgärder", fel.Message)
        Finally
            Environment.SetEnvironmentVariable("DALRORIO_MOBILHOST", Nothing)
            sql.Kill()
        End Try
    End Sub

    ''' <summary>
    ''' Collects the sink's standard output; output events arrive on another thread, so every read
    ''' and write locks it.
    ''' </summary>
    Private ReadOnly utdata As New System.Text.StringBuilder

    Private Function StartaSmtp(port As Integer) As Process
        ' Python's -u switch turns off output buffering, so each line the sink prints reaches the
        ' event handler at once.
        Dim psi As New ProcessStartInfo("/usr/bin/python3", "-u -m aiosmtpd -n -l 127.0.0.1:" & port)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        Dim p As Process = Process.Start(psi)
        AddHandler p.OutputDataReceived, Sub(s, e)
                                             SyncLock utdata
                                                 If e.Data IsNot Nothing Then utdata.AppendLine(e.Data)
                                             End SyncLock
                                         End Sub
        ' Output is read asynchronously so the pipe keeps draining while the test runs.
        p.BeginOutputReadLine()
        ' Polls every 100 ms for up to ten seconds until a TCP connect succeeds, so nothing is
        ' sent before the sink listens; if the port never opens the process is returned anyway and
        ' the test fails later.
        Dim slut As Date = Date.Now.AddSeconds(10)
        Do
            Try
                Using c As New TcpClient("127.0.0.1", port)
                    Return p
                End Using
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Loop While Date.Now < slut
        Return p
    End Function

    ''' <summary>
    ''' Polls every 100 ms for up to 15 seconds until the output contains END MESSAGE, the line the
    ''' sink prints after a message.
    ''' </summary>
    Private Function VäntaPåMejl() As String
        Dim slut As Date = Date.Now.AddSeconds(15)
        Do While Date.Now < slut
            SyncLock utdata
                If utdata.ToString.Contains("END MESSAGE") Then Return utdata.ToString
            End SyncLock
            Threading.Thread.Sleep(100)
        Loop
        SyncLock utdata
            Return utdata.ToString
        End SyncLock
    End Function

    ' The parts of the one message the sink printed, by content type, decoded from base64.
    Private Shared Function MejlDelar(mejl As String) As Dictionary(Of String, Byte())
        Dim delar As New Dictionary(Of String, Byte())(StringComparer.OrdinalIgnoreCase)
        ' Carriage returns are dropped so lines split on line feed alone compare cleanly in
        ' StartsWith and in the empty-line test.
        Dim rader() As String = mejl.Replace(vbCr, "").Split(CChar(vbLf))
        Dim gräns As String = Nothing
        For Each r As String In rader
            Dim i As Integer = r.IndexOf("boundary=", StringComparison.OrdinalIgnoreCase)
            If i >= 0 Then
                ' "boundary=" is nine characters, so Substring(i + 9) starts at the value; e.g.
                ' boundary="abc" gives gräns "--abc", which both delimiter lines and the closing
                ' "--abc--" start with.
                gräns = "--" & r.Substring(i + 9).Trim(""""c)
                Exit For
            End If
        Next
        Assert.NotNull(gräns)
        Dim typ As String = Nothing
        Dim ihuvud As Boolean = False
        Dim kropp As New Text.StringBuilder
        For Each r As String In rader
            ' A delimiter or END MESSAGE line stores the part just read, decoded from base64,
            ' under its content type, and starts the next part's headers; lines before the first
            ' delimiter are never collected because ihuvud and typ start unset.
            If r.StartsWith(gräns) OrElse r.Contains("END MESSAGE") Then
                If typ IsNot Nothing Then delar(typ) = Convert.FromBase64String(kropp.ToString)
                typ = Nothing
                ihuvud = True
                kropp.Clear()
            ElseIf ihuvud Then
                ' "content-type:" is 13 characters; for "Content-Type: text/plain; charset=utf-8"
                ' the rest is cut at ";" and trimmed to "text/plain". An empty line ends the
                ' headers.
                If r.StartsWith("content-type:", StringComparison.OrdinalIgnoreCase) Then typ = r.Substring(13).Split(";"c)(0).Trim
                If r = "" Then ihuvud = False
            ElseIf typ IsNot Nothing Then
                ' Body lines are only kept for a part that has a type, trimmed so base64 decoding
                ' sees one unbroken string; a body that isn't base64 makes FromBase64String throw.
                kropp.Append(r.Trim)
            End If
        Next
        Return delar
    End Function

    Private Shared Function PdfText(fil As String) As String
        ' pdftotext writes to standard output when the output file is "-"; the output is read to
        ' the end before WaitForExit so a full pipe can't block the process.
        Dim psi As New ProcessStartInfo("pdftotext", "-enc UTF-8 """ & fil & """ -")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.StandardOutputEncoding = Text.Encoding.UTF8
        Using p As Process = Process.Start(psi)
            Dim s As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return s
        End Using
    End Function

    ''' <summary>
    ''' Fills and closes the program's dialogs as they open: each step waits for a shown form of its
    ''' type and runs on that form's message queue. Kör runs the call on this thread, whose modal
    ''' loops drive the timer; a dialog left open after 30 seconds is closed and the test fails.
    ''' </summary>
    Private Class Dialoger
        ''' <summary>
        ''' Pending steps in order: form type, action, and whether the step may take a form already
        ''' handled.
        ''' </summary>
        Private ReadOnly köade As New List(Of Tuple(Of Type, Action(Of Form), Boolean))
        ''' <summary>
        ''' Forms a step has already run on; a step without igen skips them, so a form still visible
        ''' after its step is not handled twice.
        ''' </summary>
        Private ReadOnly gjorda As New HashSet(Of Form)
        ''' <summary>
        ''' A Windows Forms timer ticks on the thread that created it and only while that thread
        ''' pumps messages, which happens inside the modal loops of the call Kör runs.
        ''' </summary>
        Private WithEvents klocka As New Timer With {.Interval = 100}
        ''' <summary>
        ''' First failure from a step or from the timeout; Kör rethrows it once the call returns.
        ''' </summary>
        Private fel As Exception
        Private start As Date

        Public Sub Steg(Of T As Form)(åtgärd As Action(Of T), Optional igen As Boolean = False)
            ' The typed action is wrapped in an Action(Of Form) that casts the form back to T when
            ' it runs.
            köade.Add(Tuple.Create(GetType(T), New Action(Of Form)(Sub(f) åtgärd(CType(f, T))), igen))
        End Sub

        ''' <summary>A message box with this caption: its (first) button is clicked.</summary>
        Public Sub Meddelande(rubrik As String)
            ' MessageBox's type only marks the step; the tick matches it against the class that
            ' declares the topmost form's type.
            köade.Add(Tuple.Create(GetType(MessageBox), New Action(Of Form)(Sub(f)
                                                                                 Assert.Equal(rubrik, f.Text)
                                                                                 f.Controls.OfType(Of Button)().First().PerformClick()
                                                                             End Sub), False))
        End Sub

        ''' <summary>
        ''' Every queued step must have been used by the time the call returns; the timer is stopped
        ''' in Finally even when the call throws.
        ''' </summary>
        Public Function Kör(Of R)(anrop As Func(Of R)) As R
            start = Date.Now
            klocka.Start()
            Try
                Dim svar As R = anrop()
                ' A step's failure is thrown before the leftover-step check, as the inner
                ' exception, so its cause is what gets reported.
                If fel IsNot Nothing Then Throw New Exception("Dialogsteg misslyckades", fel)
                Assert.True(köade.Count = 0, "Dialog visades aldrig: " & String.Join(", ", köade.Select(Function(s) s.Item1.Name)))
                Return svar
            Finally
                klocka.Stop()
            End Try
        End Function

        Private Sub klocka_Tick(sender As Object, e As EventArgs) Handles klocka.Tick
            ' After 30 seconds every open form is closed so the modal calls return, and fel makes
            ' Kör fail.
            If Date.Now - start > TimeSpan.FromSeconds(30) Then
                fel = New TimeoutException("En dialog stängdes aldrig")
                For Each öppen As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    öppen.Close()
                Next
                Return
            End If
            ' With no steps left the tick does nothing until Kör stops the timer.
            If köade.Count = 0 Then Return
            Dim nästa = köade(0)
            ' Only the topmost shown form (the one a user could work in) is taken.
            Dim överst As Form = Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible AndAlso x.IsHandleCreated).LastOrDefault()
            ' No shown form yet means the call hasn't opened its dialog, so the step waits for a
            ' later tick.
            If överst Is Nothing Then Return
            ' A message box's form is MessageBox's own nested form class.
            If nästa.Item1 Is GetType(MessageBox) Then
                If överst.GetType().DeclaringType IsNot GetType(MessageBox) Then Return
            ElseIf överst.GetType() IsNot nästa.Item1 Then
                Return
            End If
            ' Without igen, a form already handled is skipped, e.g. a dialog still closing after
            ' its step.
            If Not nästa.Item3 AndAlso gjorda.Contains(överst) Then Return
            ' The step is removed and the form recorded before the action runs, so the next tick
            ' can't start the same step again.
            köade.RemoveAt(0)
            gjorda.Add(överst)
            ' BeginInvoke queues the action on the form's message loop, so it runs after this tick
            ' handler returns.
            Dim åtgärd As Action(Of Form) = nästa.Item2
            överst.BeginInvoke(New Action(Sub()
                                              Try
                                                  åtgärd(överst)
                                              Catch ex As Exception
                                                  ' Only the first exception is kept; closing the form
                                                  ' lets the blocked modal call return so Kör can
                                                  ' rethrow it.
                                                  If fel Is Nothing Then fel = ex
                                                  överst.Close()
                                              End Try
                                          End Sub))
        End Sub
    End Class
End Class
