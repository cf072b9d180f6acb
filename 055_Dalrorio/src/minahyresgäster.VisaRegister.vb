' Builds a register window whose content is chosen by its caption. The Load handler matches
' Me.Text against the known register names, sets the ListView columns through Kol and calls a list
' builder. Each builder clears the list with Tom and adds one row per object through Rad, keeping
' the object, id, label or file path in the row's Tag. Rows come from in-memory collections (some
' loaded on first use), ADODB recordsets opened by Läs on connobj, or files under the database
' folder. Areas use the TreeView, tenants the grid and Serviceavtal the tab control instead of the
' list.
Imports ADODB
Imports cl_skapa

''' <summary>
''' The register list's body: its controls in the plainest layout (the list, the
''' tree and grid some registers use, the tabs of Serviceavtal, the button row), the start that picks
''' the register by the caption, and the list builders each caption calls (visakat, visatyper …).
''' </summary>
Partial Public Class minahyresgäster
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The bottom strip that holds the button row; InitializeComponent lays its controls out from
    ''' left to right in a fixed order.
    ''' </summary>
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Shown only for Serviceavtal, where it replaces ListView1; each of its two tabs hosts one
    ''' AdvTree inside its own panel.
    ''' </summary>
    Friend WithEvents TabControl1 As DevComponents.DotNetBar.TabControl
    Friend WithEvents TabItem1 As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabItem2 As DevComponents.DotNetBar.TabItem

    ''' <summary>
    ''' All controls exist once construction ends, so a caller can set the caption or build columns
    ''' before the form is shown and Load runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Panel2 = New Panel With {.Dock = DockStyle.Bottom, .Height = 40}
        Button1 = New Button With {.Text = "Stäng", .Name = "Button1"}
        Button2 = New Button With {.Text = "Ny", .Name = "Button2"}
        Button3 = New Button With {.Text = "Ändra", .Name = "Button3", .Enabled = False}
        Button4 = New Button With {.Text = "Ta bort", .Name = "Button4", .Enabled = False}
        Button5 = New Button With {.Text = "OK", .Name = "Button5", .DialogResult = DialogResult.OK, .Visible = False}
        Button6 = New Button With {.Text = "Hämta KPI", .Name = "Button6", .Visible = False}
        Button7 = New Button With {.Text = "E-post", .Name = "Button7", .Visible = False}
        Button8 = New Button With {.Text = "Visma", .Name = "Button8", .Visible = False}
        Label1 = New Label With {.Name = "Label1", .AutoSize = True, .Visible = False}
        CheckBoxX1 = New DevComponents.DotNetBar.Controls.CheckBoxX With {.Name = "CheckBoxX1", .Text = "Visa alla", .Visible = False}
        ComboBox1 = New ComboBox With {.Name = "ComboBox1", .DropDownStyle = ComboBoxStyle.DropDownList, .Width = 200, .Visible = False}
        Dim x As Integer = 8
        For Each b As Control In New Control() {Button2, Button3, Button4, Button6, Button7, Button8, CheckBoxX1, ComboBox1, Label1, Button5, Button1}
            b.Location = New Point(x, 8)
            Panel2.Controls.Add(b)
            x += If(TypeOf b Is Button, 85, b.Width + 8)
        Next
        ListView1 = New ListView With {.Name = "ListView1", .Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .HideSelection = False, .MultiSelect = False}
        DataGridViewX1 = New DevComponents.DotNetBar.Controls.DataGridViewX With {.Name = "DataGridViewX1", .Dock = DockStyle.Fill, .Visible = False, .ReadOnly = True,
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AllowUserToAddRows = False, .MultiSelect = False}
        TreeView1 = New TreeView With {.Name = "TreeView1", .Dock = DockStyle.Fill, .Visible = False, .HideSelection = False}
        AdvTree1 = New DevComponents.AdvTree.AdvTree With {.Name = "AdvTree1", .Dock = DockStyle.Fill}
        AdvTree2 = New DevComponents.AdvTree.AdvTree With {.Name = "AdvTree2", .Dock = DockStyle.Fill}
        TabControl1 = New DevComponents.DotNetBar.TabControl With {.Name = "TabControl1", .Dock = DockStyle.Fill, .Visible = False}
        TabItem1 = New DevComponents.DotNetBar.TabItem With {.Text = "Serviceavtal", .Name = "TabItem1"}
        TabItem2 = New DevComponents.DotNetBar.TabItem With {.Text = "Fastigheter", .Name = "TabItem2"}
        For Each par As Object() In New Object()() {New Object() {TabItem1, AdvTree1}, New Object() {TabItem2, AdvTree2}}
            Dim sida As New Panel With {.Dock = DockStyle.Fill}
            sida.Controls.Add(CType(par(1), Control))
            TabControl1.Controls.Add(sida)
            CType(par(0), DevComponents.DotNetBar.TabItem).AttachedControl = sida
            TabControl1.Tabs.Add(CType(par(0), DevComponents.DotNetBar.TabItem))
        Next
        Controls.AddRange(New Control() {ListView1, DataGridViewX1, TreeView1, TabControl1, Panel2})
        ClientSize = New Size(980, 480)
        StartPosition = FormStartPosition.CenterParent
        Name = "minahyresgäster"
    End Sub

    ''' <summary>The register the caption names: its columns and rows (callers that build the list themselves set Tag first).</summary>
    Private Sub minahyresgäster_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' A caller that already added columns, or showed the tabs, keeps its own content; without
        ' this exit Load would rebuild the list over it.
        If ListView1.Columns.Count > 0 Or TabControl1.Visible Then Exit Sub
        ' A caption not listed here falls through and leaves the list empty, with no columns.
        Select Case Me.Text
            Case "Fastighetsägare" : Kol("Namn", "Org.nr", "Momsreg.nr", "Adress", "Postnr", "Ort", "Telefon", "Telefax", "E-post", "Hemsida", "Bankgiro", "Plusgiro", "BGC-avtal") : visafastäg()
            Case "Fastigheter" : Kol("Nr", "Beteckning", "Ägare", "Kst") : visafast()
            Case "Fastighetsägare - mobil info" : Kol("Namn", "Org.nr", "Kund id", "Användarnamn") : visafastägmobil()
            Case "Lägenhetsregister" : Kol("Lghnr", "Hyresobjekt", "Typ", "Fastighet", "Adress", "Våning", "Storlek") : visalgh()
            ' Tenants are shown in the grid, which visahg sets up itself, so no Kol call is made
            ' here.
            Case "Hyresgäster" : Button7.Visible = True : visahg(Nothing)
            Case "Kategorier" : Kol("Namn", "Konto", "BRF") : visakat()
            Case "Typer" : Kol("Namn") : visatyper()
            ' With curräg set, the owner's own codes are listed; otherwise visakoder falls back to
            ' the shared codes.
            Case "Tilläggskoder" : Kol("Namn", "Konto") : visakoder(Nothing, curräg)
            Case "Kontoplan" : visakontocol() : Visakontoplan(Nothing)
            Case "Bokföringskonton" : Kol("Benämning", "Konto") : Visabokfkonto(curräg)
            Case "Bokföringsserier" : Kol("Serie", "Benämning") : Visabokfserie(curräg)
            Case "Konsumentprisindex" : Kol("År", "Jan", "Feb", "Mar", "Apr", "Maj", "Jun", "Jul", "Aug", "Sep", "Okt", "Nov", "Dec") : Button6.Visible = True : Visakpi(Nothing)
            Case "Område" : visaomr()
            Case "Stadsdelsförvaltningar" : Kol("Namn", "Adress", "Postnr", "Stad", "Telefon") : visastadsdel(0)
            Case "Verksamhetsinriktning" : Verksamhetcol() : visaVerksamhet(0)
            Case "Motpart" : Kol("Namn") : visamotpart()
            Case "Uppsägningstider" : Kol("Namn", "Månader") : visaupps()
            Case "Förlängningstider" : Kol("Namn", "Månader") : visaförl()
            Case "Nyckeltyper" : Kol("Namn") : visanyckeltyper(Nothing)
            Case "Utrustning" : visautrustningcol() : visautrustning(Nothing)
            Case "Rumstyper" : visarumstypercol() : visarumstyper(Nothing)
            Case "Avimeddelande", "Avimeddelande/Påminnelsetexter" : Kol("Rubrik", "Text") : visapåmtexter(Nothing)
            Case "E-faktura bank" : Kol("Namn", "Kod", "ID") : visaBanker()
            Case "Hyresomkostnader" : Kol("Fr.o.m.", "T.o.m.", "Belopp") : visaHyresomkostnader(0)
            Case "Gemensamma ytor" : Kol("Fr.o.m.", "T.o.m.", "Belopp", "Storlek") : visaGemensammaytor(0)
            Case "Dokumenttyper" : Kol("Namn") : Visadt(Nothing)
            Case "Prioriteringstyper" : Kol("Namn", "Prio") : Visaprioritering()
            Case "Kontakter" : VisaExternakontaktercol() : VisaExternakontakter()
            Case "Serviceavtal" : VisaServiceavtalcol() : VisaServiceavtal(Nothing)
            ' The pledges of pantho are read only the first time; after that the loaded list is
            ' reused.
            Case "Pantsättning"
                If pantho.pantbrev Is Nothing Then LäsPantbrev(pantho)
                Visapanter(pantho)
            Case "Dokumentmallar" : visamallcol() : visamallar("")
            ' All six journal captions share one builder, which turns the caption into a file-name
            ' prefix.
            Case "Avijournaler", "Inbetalningsjournaler", "Inrefond journaler", "Yttrefond journaler", "Depositionsjournaler", "Outhyrt journaler"
                Kol("Fil", "Ändrad") : Visajournaler()
        End Select
    End Sub

    ''' <summary>
    ''' Columns are replaced, not appended, so a builder can call this again safely. The first
    ''' column is 180 wide and the rest 110: Kol("Namn", "Konto") gives widths 180 and 110.
    ''' </summary>
    Private Sub Kol(ByVal ParamArray namn() As String)
        ListView1.Columns.Clear()
        For Each n As String In namn
            ListView1.Columns.Add(n, If(ListView1.Columns.Count = 0, 180, 110), HorizontalAlignment.Left)
        Next
    End Sub

    ''' <summary>One row per object: the texts, the object as Tag; sel is selected.</summary>
    Private Function Rad(ByVal obj As Object, ByVal sel As Object, ByVal ParamArray texter() As Object) As ListViewItem
        ' At least one text is required. Appending "" turns Nothing or a null field into an empty
        ' cell before CStr.
        Dim lvi As ListViewItem = ListView1.Items.Add(CStr(texter(0) & ""))
        For i As Integer = 1 To texter.Length - 1
            lvi.SubItems.Add(CStr(texter(i) & ""))
        Next
        lvi.Tag = obj
        ' Selection uses reference identity, so only that same instance is selected. Builders that
        ' match by id pass Nothing here and select the row themselves.
        If sel IsNot Nothing AndAlso sel Is obj Then lvi.Selected = True : lvi.EnsureVisible()
        Return lvi
    End Function

    ''' <summary>
    ''' After clearing, no row is selected, so edit and delete are switched off together with the
    ''' rows.
    ''' </summary>
    Private Sub Tom()
        ListView1.Items.Clear()
        Button3.Enabled = False
        Button4.Enabled = False
    End Sub

    Public Sub visakat()
        Tom()
        ' With an owner chosen in curräg, that owner's categories are listed; otherwise the
        ' database-wide ones.
        For Each k As Kategori In If(curräg Is Nothing, Database_kategorier, curräg.kategorier)
            ' The columns the edit (Button3) writes back: the interest flag with the interest portal, the vacancy accounts with bokaouthyrt.
            Dim texter As New List(Of Object) From {k.Namn, k.Konto, If(k.brf, "Ja", "Nej")}
            ' The row grows with the settings: 3 cells, 4 with the interest portal, 5 with vacancy
            ' booking and 6 with both.
            If progsetting.intresseportal Then texter.Add(If(k.tamedpåintresseanmälan, "Ja", "Nej"))
            If progsetting.bokaouthyrt Then texter.AddRange(New Object() {k.outhyrtkonto_debet, k.outhyrtkonto_kredit})
            Rad(k, Nothing, texter.ToArray)
        Next
    End Sub

    Public Sub visatyper()
        Tom()
        For Each t As Typ In Database_typer
            Rad(t, Nothing, t.Namn)
        Next
    End Sub

    Public Sub visakoder(ByVal sel As Koder, ByVal ägare As Fastägare)
        Tom()
        For Each k As Koder In If(ägare Is Nothing, Database_koder, ägare.tilläggskoder)
            Rad(k, sel, k.Namn, k.konto)
        Next
    End Sub

    Public Sub visakontocol()
        Kol("Konto", "Benämning", "Kst")
    End Sub

    Public Sub Visakontoplan(ByVal sel As konto)
        Tom()
        ' An owner without a chart of accounts gives an empty collection, so the list is simply
        ' empty.
        For Each k As konto In If(curräg Is Nothing, Database_kontoplan, If(curräg.kontoplan, New KontoColl))
            Dim lvi As ListViewItem = Rad(k, Nothing, k.konto, k.text, k.kst)
            ' Matches by id, so a different instance of the same account is still selected.
            If sel IsNot Nothing AndAlso sel.id = k.id Then lvi.Selected = True
        Next
    End Sub

    Public Sub visaVISMAKontoplan(ByVal vkont As Object)
        Tom()
        If vkont Is Nothing Then Exit Sub
        ' vkont is enumerated late-bound, and each element's ToString text fills the only cell.
        For Each k As Object In vkont
            Rad(k, Nothing, k.ToString)
        Next
    End Sub

    ''' <summary>The booking accounts (BokfKto), one row per account with its label first: the edit (ListView1_DoubleClick1) picks the account by that label, so only labelled accounts are listed.</summary>
    Public Sub Visabokfkonto(ByVal ägare As Fastägare)
        Tom()
        ' Nothing, from either source, leaves the list empty.
        Dim b As BokfKto = If(ägare Is Nothing, Database_bokfkonton, ägare.bokföringskonton)
        If b Is Nothing Then Exit Sub
        ' Fourteen pairs of label and account number; the label is both the first cell and the
        ' Tag.
        For Each s As String() In New String()() {New String() {b.HF_txt, b.HF}, New String() {b.DP_txt, b.DP}, New String() {b.IJ_txt, b.IJ}, New String() {b.YJ_txt, b.YJ}, New String() {b.MO_txt, b.MO},
                New String() {b.MOI_txt, b.MOI}, New String() {b.BG_txt, b.BG}, New String() {b.PG_txt, b.PG}, New String() {b.BGOCR_txt, b.bgocr}, New String() {b.PGOCR_txt, b.pgocr},
                New String() {b.KA_txt, b.KA}, New String() {b.FK_txt, b.FK}, New String() {b.PK_txt, b.PK}, New String() {b.SST_txt, b.SST}}
            ' A Nothing label also counts as "" in VB string comparison, so it is skipped too.
            If s(0) <> "" Then Rad(s(0), Nothing, s(0), s(1))
        Next
    End Sub

    Public Sub Visabokfserie(ByVal ägare As Fastägare)
        Tom()
        ' Without an owner argument, the first owner in the database collection is used; with no
        ' owners at all the list stays empty.
        Dim ä As Fastägare = If(ägare, If(Database_ägarecoll.Count > 0, Database_ägarecoll(0), Nothing))
        If ä Is Nothing Then Exit Sub
        ' Seven fixed series; the kind label, such as "Inbetalning", becomes the Tag and the
        ' second cell.
        For Each s As String() In New String()() {New String() {ä.aviseringserie, "Avisering"}, New String() {ä.inbetalningsserie, "Inbetalning"}, New String() {ä.depositionsserie, "Deposition"},
                New String() {ä.inrefondserie, "Inre fond"}, New String() {ä.yttrefondserie, "Yttre fond"}, New String() {ä.outhyrtserie, "Outhyrt"}, New String() {ä.ejuthyrtserie, "Ej uthyrt"}}
            Rad(s(1), Nothing, s(0), s(1))
        Next
    End Sub

    Public Sub Visakpi(ByVal sel As kpital)
        Tom()
        ' The index table is loaded on first use; one row per year with its twelve monthly values.
        If Database_Kpi Is Nothing Then LäsKPI()
        For Each k As kpital In Database_Kpi
            Dim lvi As ListViewItem = Rad(k, Nothing, k.år, k.index1, k.index2, k.index3, k.index4, k.index5, k.index6, k.index7, k.index8, k.index9, k.index10, k.index11, k.index12)
            ' Matches by year, so a freshly read kpital for the same year is selected.
            If sel IsNot Nothing AndAlso sel.år = k.år Then lvi.Selected = True
        Next
    End Sub

    ''' <summary>The areas as a tree (an area's parts below it).</summary>
    Public Sub visaomr()
        ' The list is hidden, not cleared, and the tree takes its place.
        ListView1.Visible = False
        TreeView1.Visible = True
        TreeView1.Nodes.Clear()
        If Database_Områdescoll Is Nothing Then LäsOmråde()
        For Each o As område In Database_Områdescoll
            ' Only areas that belong to no other area become roots; a part appears only under a
            ' parent that lists it in bestårav.
            If o.ingåri IsNot Nothing Then Continue For
            TreeView1.Nodes.Add(OmrådesNod(o))
        Next
        TreeView1.ExpandAll()
    End Sub

    ''' <summary>
    ''' Builds a node for the area and, recursively, nodes for its parts, each with its area as Tag.
    ''' </summary>
    Private Function OmrådesNod(ByVal o As område) As TreeNode
        Dim n As New TreeNode(o.Namn)
        n.Tag = o
        If o.bestårav IsNot Nothing Then
            For Each d As område In o.bestårav
                n.Nodes.Add(OmrådesNod(d))
            Next
        End If
        Return n
    End Function

    Public Sub visastadsdel(ByVal id As Long)
        Tom()
        ' Read fresh from the table on every call, in name order; nothing is cached.
        Dim rs As Recordset = Läs("SELECT * FROM Stadsdelar ORDER BY Namn")
        While Not rs.EOF
            Dim s As New stadsdel(CLng(rs.Fields("Stadsdel-ID").Value), rs.Fields("Namn").Value & "")
            s.adress = rs.Fields("Adress").Value & ""
            s.postnr = rs.Fields("Postnr").Value & ""
            s.ort = rs.Fields("Stad").Value & ""
            s.telefon = rs.Fields("Telefon").Value & ""
            Dim lvi As ListViewItem = Rad(s, Nothing, s.namn, s.adress, s.postnr, s.ort, s.telefon)
            ' Load passes 0, so a row is selected only if its id equals the argument exactly.
            If s.id = id Then lvi.Selected = True
            rs.MoveNext()
        End While
        ' The recordset is opened by Läs and closed here once all rows are read.
        rs.Close()
    End Sub

    Public Sub Verksamhetcol()
        Kol("Verksamhetsinriktning")
    End Sub

    Public Sub visaVerksamhet(ByVal id As Long)
        Tom()
        ' The selected row is found by comparing ids, as in visastadsdel.
        For Each v As verksamhet In database_verksamhetcoll
            Dim lvi As ListViewItem = Rad(v, Nothing, v.namn)
            If v.id = id Then lvi.Selected = True
        Next
    End Sub

    Public Sub visamotpart()
        Tom()
        For Each m As motpart In Database_motpartcoll
            Rad(m, Nothing, m.namn)
        Next
    End Sub

    Public Sub visaupps()
        Tom()
        For Each u As Upps In Database_upps
            Rad(u, Nothing, u.Namn, u.Månader)
        Next
    End Sub

    Public Sub visaförl()
        Tom()
        For Each f As Förl In Database_förl
            Rad(f, Nothing, f.Namn, f.Månader)
        Next
    End Sub

    Public Sub visanyckeltyper(ByVal sel As cl_teknik.nyckeltyp)
        Tom()
        For Each n As cl_teknik.nyckeltyp In Database_nyckeltypcoll
            Rad(n, sel, n.namn)
        Next
    End Sub

    Public Sub visautrustningcol()
        Kol("Typ", "Beteckning/Fritext")
    End Sub

    Public Sub visautrustning(ByVal sel As cl_teknik.utrustning)
        Tom()
        For Each u As cl_teknik.utrustning In Database_Utrustning
            ' The second cell is the object's own ToString text.
            Rad(u, sel, u.Namn, u.ToString)
        Next
    End Sub

    Public Sub visarumstypercol()
        Kol("Rumsnamn")
    End Sub

    Public Sub visarumstyper(ByVal sel As cl_teknik.rum)
        Tom()
        For Each r As cl_teknik.rum In Database_rumstyper
            Rad(r, sel, r.Namn)
        Next
    End Sub

    Public Sub visapåmtexter(ByVal sel As påmtext)
        Tom()
        ' The notice texts are loaded on first use, then kept.
        If Database_påmtexter Is Nothing Then Läspåmtexter()
        For Each p As påmtext In Database_påmtexter
            Rad(p, sel, p.rubrik, p.text)
        Next
    End Sub

    Public Sub visaBanker()
        Tom()
        ' Rows are built straight from the table; each efakturabank exists only as a row's Tag.
        Dim rs As Recordset = Läs("SELECT * FROM EBanker ORDER BY Namn")
        While Not rs.EOF
            Dim b As New efakturabank
            b.id = rs.Fields("Bank-ID").Value
            b.Namn = rs.Fields("Namn").Value & ""
            b.kod = rs.Fields("Kod").Value & ""
            b.identitet = rs.Fields("ID").Value & ""
            Rad(b, Nothing, b.Namn, b.kod, b.identitet)
            rs.MoveNext()
        End While
        rs.Close()
    End Sub

    Public Sub visaHyresomkostnader(ByVal id As Long)
        ' Dated rows ordered by start date; id 0 from Load selects no row unless a row has that
        ' id.
        VisaTabell("SELECT * FROM Hyresomkostnader ORDER BY Fromdatum", "Hyresomkostnad-ID", id, "Fromdatum", "Tomdatum", "Belopp")
    End Sub

    Public Sub visaGemensammaytor(ByVal id As Long)
        VisaTabell("SELECT * FROM Gemensammaytor ORDER BY Fromdatum", "Gemensammaytor-ID", id, "Fromdatum", "Tomdatum", "Belopp", "Storlek")
    End Sub

    ''' <summary>A register kept as dated table rows: the row's id as Tag, the named columns as texts.</summary>
    Private Sub VisaTabell(ByVal sql As String, ByVal idfält As String, ByVal id As Long, ByVal ParamArray fält() As String)
        ' Shared by the dated registers: the Tag is the raw id field, not an object.
        Tom()
        Dim rs As Recordset = Läs(sql)
        While Not rs.EOF
            Dim texter As New List(Of Object)
            For Each f As String In fält
                ' Field values are stored unconverted; Rad turns a null into an empty cell.
                texter.Add(rs.Fields(f).Value)
            Next
            Dim lvi As ListViewItem = Rad(rs.Fields(idfält).Value, Nothing, texter.ToArray)
            ' For example, visaGemensammaytor(5) selects the row whose Gemensammaytor-ID is 5.
            If CLng(rs.Fields(idfält).Value) = id Then lvi.Selected = True
            rs.MoveNext()
        End While
        rs.Close()
    End Sub

    ''' <summary>The pledges (pantbrev) of the object pantho.</summary>
    Public Sub Visapanter(ByVal ho As hyresobjekt)
        ' Sets its own columns so it also works when called outside Load; with no object or no
        ' pledges, only the headers remain.
        Kol("Pantbrev", "Belopp", "Datum")
        Tom()
        If ho Is Nothing OrElse ho.pantbrev Is Nothing Then Exit Sub
        For Each p As cl_brf.pantbrev In ho.pantbrev
            Rad(p, Nothing, p.nr, p.belopp, p.from)
        Next
    End Sub

    Public Sub Visadt(ByVal sel As dokumenttyp)
        Tom()
        For Each d As dokumenttyp In Database_Dokumenttypcoll
            Rad(d, sel, d.namn)
        Next
    End Sub

    Public Sub Visaprioritering()
        Tom()
        ' Ordered by priority; each kyrkan_prio lives only as its row's Tag.
        Dim rs As Recordset = Läs("SELECT * FROM Intresseprioritering ORDER BY Prio")
        While Not rs.EOF
            Dim p As New kyrkan_prio
            p.id = rs.Fields("Prio-ID").Value
            p.namn = rs.Fields("Namn").Value & ""
            p.prio = rs.Fields("Prio").Value
            Rad(p, Nothing, p.namn, p.prio)
            rs.MoveNext()
        End While
        rs.Close()
    End Sub

    Public Sub VisaServiceavtalcol()
        ' Swaps the list for the tab control; edit and delete start off, as after Tom.
        ListView1.Visible = False
        TabControl1.Visible = True
        Button3.Enabled = False
        Button4.Enabled = False
    End Sub

    Public Sub visamallcol()
        Kol("Mall", "Ändrad")
    End Sub

    ''' <summary>The templates in the database folder's Mallar, those whose name holds filter.</summary>
    Public Sub visamallar(ByVal filter As String)
        Tom()
        ' databaspath is joined directly, so it must end in a path separator.
        Dim mapp As String = progsetting.databaspath & "Mallar\"
        If Not IO.Directory.Exists(mapp) Then Exit Sub
        For Each f As String In IO.Directory.GetFiles(mapp)
            Dim fi As New IO.FileInfo(f)
            ' An empty filter lists every file; otherwise the match is a case-insensitive
            ' substring, so "avtal" matches "Hyresavtal.docx". The full path becomes the Tag.
            If filter = "" OrElse fi.Name.ToUpper.Contains(filter.ToUpper) Then Rad(fi.FullName, Nothing, fi.Name, fi.LastWriteTime.ToShortDateString)
        Next
    End Sub

    ''' <summary>The journal files of the kind the caption names, from the database folder's Journaler.</summary>
    Private Sub Visajournaler()
        Tom()
        Dim mapp As String = progsetting.databaspath & "Journaler\"
        If Not IO.Directory.Exists(mapp) Then Exit Sub
        ' The journals are written as AJ<nr>, IJ<nr>, INFJ<nr>, YTFJ<nr>, DJ<nr> and OU<nr>.pdf (002's NoticeService).
        Dim slag As String = New Dictionary(Of String, String) From {{"Avijournaler", "AJ"}, {"Inbetalningsjournaler", "IJ"}, {"Inrefond journaler", "INFJ"},
            {"Yttrefond journaler", "YTFJ"}, {"Depositionsjournaler", "DJ"}, {"Outhyrt journaler", "OU"}}(Me.Text)
        For Each f As String In IO.Directory.GetFiles(mapp)
            Dim fi As New IO.FileInfo(f)
            ' A case-insensitive prefix match: under Avijournaler, "AJ12.pdf" is listed.
            If fi.Name.ToUpper.StartsWith(slag) Then Rad(fi.FullName, Nothing, fi.Name, fi.LastWriteTime.ToShortDateString)
        Next
    End Sub

    ''' <summary>Opens a template or journal file with the program the system associates with it.</summary>
    Private Sub Visafil(ByVal fil As Object)
        Try
            ' The path is passed to the shell, which opens the file with its associated program.
            Process.Start(CStr(fil))
        Catch ex As Exception
            ' A failure is reported with the path and the exception text and not rethrown, so the
            ' window stays open.
            MsgBox("Filen " & CStr(fil) & " kunde inte öppnas." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, Me.Text)
        End Try
    End Sub

    Public Sub visaavicol()
        Kol("Avi", "Rest", "Hyresgäst", "Period")
        ' Shows OK, whose DialogResult closes a modal dialog with OK, so the list can serve as a
        ' picker.
        Button5.Visible = True
    End Sub

    Public Sub visafast()
        Tom()
        For Each f As Fastighet In Database_fastcoll
            Rad(f, Nothing, f.Nr, f.Namn, f.Ägare.Namn, f.Kst)
        Next
    End Sub

    ''' <summary>The apartment register: every rental object with its apartment number (Lghnr).</summary>
    Public Sub visalgh()
        Tom()
        For Each ho As hyresobjekt In Database_hocoll
            ' A missing type, property or address gives an empty cell instead of failing.
            Rad(ho, Nothing, ho.Lghnr, ho.Namn, If(ho.Typ Is Nothing, "", ho.Typ.Namn), If(ho.Fastighet Is Nothing, "", ho.Fastighet.Namn), If(ho.Adress Is Nothing, "", ho.Adress.Adress), ho.Våning, ho.Storlek)
        Next
    End Sub

    ''' <summary>The tenants in the grid (first column the id, which the edit and delete read).</summary>
    Public Sub visahg(ByVal sel As hyresgäst)
        ListView1.Visible = False
        DataGridViewX1.Visible = True
        ' Rows are rebuilt on each call, but the columns are created only once, on the first call.
        DataGridViewX1.Rows.Clear()
        If DataGridViewX1.Columns.Count = 0 Then
            For Each n As String In New String() {"ID", "Namn", "Personnummer", "Telefon", "Mobil", "E-post"}
                DataGridViewX1.Columns.Add(n, n)
            Next
            ' The hidden first column holds HyresgästID, which identifies the tenant for the row.
            DataGridViewX1.Columns(0).Visible = False
        End If
        For Each hg As hyresgäst In Database_hgcoll
            Dim r As Integer = DataGridViewX1.Rows.Add(hg.HyresgästID, hg.Namn, hg.Personnummer, hg.Hemtelefon, hg.Mobil, hg.epost)
            ' Matches by HyresgästID, so any instance of the same tenant selects its row.
            If sel IsNot Nothing AndAlso sel.HyresgästID = hg.HyresgästID Then DataGridViewX1.Rows(r).Selected = True
        Next
    End Sub

    Private Shared Function Läs(ByVal sql As String) As Recordset
        Dim rs As New Recordset
        ' Opens a static cursor with optimistic locking on the shared connection connobj; the
        ' caller must Close it.
        rs.Open(sql, connobj, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
        Return rs
    End Function
End Class
