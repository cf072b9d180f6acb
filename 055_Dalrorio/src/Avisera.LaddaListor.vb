' Drives a multi-step notice wizard on one form: CurrentPanel holds the step shown, and its setter
' hands each new panel to LoadPanelProperties, while StartPanel marks the step the wizard opened
' on. The Load handler fills the year and format choices and opens on Panel_Avi unless a step was
' already chosen. Loader methods read connobj through ADODB recordsets, or read the shared
' Database_ collections, into list views, combo boxes and the agreement tree that the steps show.
' Button handlers move between steps only by assigning CurrentPanel. MyAviBatch, nollaavier and
' valdmall carry the batch, the left-out notices and the chosen template from one step to the
' next.
Imports ADODB
Imports Avisering
Imports cl_skapa

' The notice wizard's state and the list loaders its panels call (their bodies were missing).
Partial Public Class Avisera
    ''' <summary>
    ''' Backing field of CurrentPanel; writing it directly would skip LoadPanelProperties.
    ''' </summary>
    Private mycurrentpanel As Panel
    Private mystartpanel As Panel
    Public AVIBGReportsList As Avisering.AvireportColl
    Public AVIPGReportsList As Avisering.AvireportColl
    Public AVIBGOCRReportsList As Avisering.AvireportColl
    Public AVIPGOCRReportsList As Avisering.AvireportColl
    Public aviavt As AvtalCollection
    Public brevhgcoll As ArrayList
    Public valdmall As brevmall
    Public myepostaviercoll As ArrayList
    Public MyAviBatchBatch As ArrayList
    ''' <summary>
    ''' ListaAvier lists these after MyAviBatch.avier, in red; Nothing is allowed and is skipped
    ''' there.
    ''' </summary>
    Public nollaavier As AviCollection

    ''' <summary>The panel shown; setting it shows that step.</summary>
    Public Property CurrentPanel() As Panel
        Get
            Return mycurrentpanel
        End Get
        Set(ByVal value As Panel)
            ' The field is set before LoadPanelProperties runs, so CurrentPanel already returns
            ' the new step while that method works.
            mycurrentpanel = value
            LoadPanelProperties(value)
        End Set
    End Property

    ''' <summary>The step the wizard was opened on (Back stops there).</summary>
    Public Property StartPanel() As Panel
        Get
            Return mystartpanel
        End Get
        Set(ByVal value As Panel)
            mystartpanel = value
        End Set
    End Property

    Private Sub Avisera_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Three years: last, current and next. Index 1 selects the current year, e.g. in 2025 the
        ' list is 2024, 2025, 2026 with 2025 chosen. Selecting raises AviÅr_SelectedIndexChanged,
        ' which records the year in myÅrAttAvisera and clears the month boxes.
        If AviÅr.Items.Count = 0 Then
            For år As Integer = Today.Year - 1 To Today.Year + 1
                AviÅr.Items.Add(CStr(år))
            Next
            AviÅr.SelectedIndex = 1
        End If
        If ComboBox4.Items.Count = 0 Then ComboBox4.Items.AddRange(New Object() {"Alla avier", "Avier med leverans", "Avier med aviadress", "Leverans och aviadress"})
        ' The item order must follow dffuncs.Aviformat, because ComboBox1_SelectedIndexChanged
        ' casts the index straight to that enum.
        If ComboBox1.Items.Count = 0 Then ComboBox1.Items.AddRange(New Object() {"Sida med ett inbetalningskort", "Sida med tre inbetalningskort", "Sida med tre inbetalningskort och försättsblad"})
        ' A step set by the caller before Load is kept and becomes StartPanel unless one was set
        ' too; otherwise the wizard starts at Panel_Avi.
        If CurrentPanel Is Nothing Then
            StartPanel = Panel_Avi
            CurrentPanel = Panel_Avi
        ElseIf StartPanel Is Nothing Then
            StartPanel = CurrentPanel
        End If
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' An index of -1 (no selection) leaves Aviseringsformat as it was.
        If ComboBox1.SelectedIndex >= 0 Then Aviseringsformat = CType(ComboBox1.SelectedIndex, dffuncs.Aviformat)
        ' Nästa is gated on a format only on the Panel_Avi4 step.
        If CurrentPanel Is Panel_Avi4 Then Button_Nästa.Enabled = ComboBox1.SelectedIndex >= 0
    End Sub

    ' The journal kinds of Panel_Jou1.
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        CurrentPanel = Panel_Jou2
    End Sub
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button3.Click
        CurrentPanel = Panel_Jou4
    End Sub
    Private Sub Button4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button4.Click
        CurrentPanel = Panel_dep1
    End Sub
    Private Sub Button17_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button17.Click
        CurrentPanel = Panel_Out1
    End Sub

    ''' <summary>Lists the unbooked notice-journal rows (AJ1) and the unbooked payments for the journal steps.</summary>
    Private Sub Visaantal()
        Dim rs As Recordset
        ListView11.Items.Clear()
        ListView12.Items.Clear()
        rs = New Recordset
        rs.Open("SELECT AJ1.[Avi-ID], AJ1.Period, AJ1.Belopp, AJ1.Moms FROM AJ1 WHERE AJ1.Journalförd = 0;", connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While Not rs.EOF
            Dim lvi As ListViewItem = ListView11.Items.Add(CStr(rs.Fields("Avi-ID").Value))
            ' Concatenating "" turns a DBNull field into an empty string before CStr.
            lvi.SubItems.Add(CStr(rs.Fields("Period").Value & ""))
            lvi.SubItems.Add(CStr(rs.Fields("Belopp").Value & ""))
            rs.MoveNext()
        Loop
        rs.Close()
        rs = New Recordset
        ' Payment rows not yet journalled that are a payment, credit, undo or refund.
        rs.Open("SELECT [Avi-ID], Belopp1 FROM Avirader WHERE Journal = 0 AND (betalning = 1 OR kreditering = 1 OR ångrad = 1 OR återbetald = 1);", connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While Not rs.EOF
            ' Items.Add returns the new item, so its amount subitem is added in the same
            ' statement.
            ListView12.Items.Add(CStr(rs.Fields("Avi-ID").Value)).SubItems.Add(CStr(rs.Fields("Belopp1").Value & ""))
            rs.MoveNext()
        Loop
        rs.Close()
        ' The unbooked deposit rows, which the deposit journal (Panel_dep1, Panel_dep2) books.
        ListView16.Items.Clear()
        rs = New Recordset
        rs.Open("SELECT Datum, Belopp1 FROM Depositionsreskontra WHERE journal = 0;", connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While Not rs.EOF
            ListView16.Items.Add(CStr(rs.Fields("Datum").Value & "")).SubItems.Add(CStr(rs.Fields("Belopp1").Value & ""))
            rs.MoveNext()
        Loop
        rs.Close()
        ' The period choice is reset to the single entry [Alla perioder], which is then selected.
        ComboBox7.Items.Clear()
        Dim alla As New cmddatum
        alla.text = "[Alla perioder]"
        ComboBox7.Items.Add(alla)
        ComboBox7.SelectedIndex = 0
    End Sub

    ''' <summary>Fills the owner choices of the journal steps; id selects that owner (0: the first).</summary>
    Private Sub Visaägare(ByVal id As Long)
        ' Each of these three combos gets every owner; the owner whose ID equals id is selected.
        ' When none matches, e.g. id 0, the first owner is. With duplicate IDs the last match
        ' wins.
        For Each cb As ComboBox In New ComboBox() {ComboBox5, ComboBox6, ComboBox8}
            cb.Items.Clear()
            For Each äg As Fastägare In Database_ägarecoll
                cb.Items.Add(äg)
                If äg.ID = id Then cb.SelectedItem = äg
            Next
            If cb.SelectedIndex < 0 And cb.Items.Count > 0 Then cb.SelectedIndex = 0
        Next
        ' ComboBoxEx1 ignores id and always starts on the first owner.
        ComboBoxEx1.Items.Clear()
        For Each äg As Fastägare In Database_ägarecoll
            ComboBoxEx1.Items.Add(äg)
        Next
        If ComboBoxEx1.Items.Count > 0 Then ComboBoxEx1.SelectedIndex = 0
        For Each cb As ComboBox In New ComboBox() {ComboBoxEx2, ComboBoxEx3}
            cb.Items.Clear()
            ' Thirteen month starts, from a year back up to this month. On 2025-03-17 the list
            ' runs from 2024-03-01 to 2025-03-01, and the last (this month) is selected.
            For i As Integer = -12 To 0
                Dim d As New datitem
                d.datum = New Date(Today.Year, Today.Month, 1).AddMonths(i)
                cb.Items.Add(d)
            Next
            cb.SelectedIndex = cb.Items.Count - 1
        Next
    End Sub

    ''' <summary>
    ''' The Agresso export: Nästa stays off, as no step after this one writes the file (nothing in the code tells
    ''' Agresso's file format; the README says so).
    ''' </summary>
    Private Sub VisaNorsjödata()
        Button_Nästa.Enabled = False
    End Sub

    ''' <summary>
    ''' Fills the agreement tree of Panel_Avi11: owner, rental object, agreement (Tag = avtal). Agreements
    ''' ended before the chosen months are left out.
    ''' </summary>
    Private Sub Visarumnew()
        ' The tree is rebuilt from scratch on every call.
        AdvTree1.Nodes.Clear()
        Dim ägnoder As New Hashtable, honoder As New Hashtable
        ' först becomes the earliest ffdatum of the batch months. It is compared as text, so it
        ' only comes out right when the strings share a sortable format such as yyyy-mm-dd.
        Dim först As String = ""
        If Not MyAviBatch Is Nothing AndAlso Not MyAviBatch.månader Is Nothing Then
            For Each m As avimånad In MyAviBatch.månader
                If först = "" OrElse m.ffdatum < först Then först = m.ffdatum
            Next
        End If
        For Each avt As avtal In Database_avtalcoll
            If avt.Hyresobjekt Is Nothing Then Continue For
            ' Open-ended agreements ('____-__-__') are always kept, and with no batch months
            ' (först empty) nothing is filtered. An agreement ending 2024-12-31 is dropped when
            ' först is 2025-01-31.
            If avt.Tom <> "____-__-__" And först <> "" And avt.Tom < först Then Continue For
            Dim ägare As Fastägare = avt.Hyresobjekt.Fastighet.Ägare
            ' The hashtables give one node per owner ID and per object ID however many agreements
            ' share them. The indexer returns Nothing for a missing key, which is what triggers
            ' creation.
            Dim ägnod As DevComponents.AdvTree.Node = ägnoder(ägare.ID)
            If ägnod Is Nothing Then
                ägnod = New DevComponents.AdvTree.Node(ägare.Namn)
                ägnod.CheckBoxVisible = True
                ägnod.Tag = ägare
                AdvTree1.Nodes.Add(ägnod)
                ägnoder(ägare.ID) = ägnod
            End If
            ' An object node is keyed by object ID alone, so it stays under the owner node where
            ' it was first created.
            Dim honod As DevComponents.AdvTree.Node = honoder(avt.Hyresobjekt.HyresobjektID)
            If honod Is Nothing Then
                honod = New DevComponents.AdvTree.Node(avt.Hyresobjekt.Namn)
                honod.CheckBoxVisible = True
                honod.Tag = avt.Hyresobjekt
                ägnod.Nodes.Add(honod)
                honoder(avt.Hyresobjekt.HyresobjektID) = honod
            End If
            Dim hgnamn As String = ""
            ' The label uses the first tenant, or nothing, e.g. "Name (2024-01-01 - ____-__-__)".
            If avt.Hyresgäster IsNot Nothing AndAlso avt.Hyresgäster.Count > 0 Then hgnamn = avt.Hyresgäster(0).Namn
            Dim avtnod As New DevComponents.AdvTree.Node(hgnamn & " (" & avt.From & " - " & avt.Tom & ")")
            avtnod.CheckBoxVisible = True
            avtnod.Tag = avt
            honod.Nodes.Add(avtnod)
        Next
    End Sub

    ''' <summary>Lists the letter templates (Brevmallar) in ListView6; sel is selected when given.</summary>
    Private Sub Visabrevmallar(ByVal sel As brevmall)
        ListView6.Items.Clear()
        Dim rs As New Recordset
        rs.Open("SELECT * FROM Brevmallar ORDER BY Beskrivning;", connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While Not rs.EOF
            Dim m As New brevmall
            m.id = rs.Fields("Mall-ID").Value
            m.beskrivning = CStr(rs.Fields("Beskrivning").Value & "")
            m.filnamn = CStr(rs.Fields("filnamn").Value & "")
            ' The path is joined without adding a separator, so databaspath has to end with one.
            m.path = progsetting.databaspath & "Mallar\" & m.filnamn
            Dim lvi As ListViewItem = ListView6.Items.Add(m.beskrivning)
            lvi.SubItems.Add(m.filnamn)
            lvi.Tag = m
            ' Selecting raises SelectedIndexChanged, which enables Nästa when the template step is
            ' shown.
            If sel IsNot Nothing AndAlso sel.id = m.id Then lvi.Selected = True
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    Private Sub ListView6_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListView6.SelectedIndexChanged
        ' On the template list, Nästa needs a selected template.
        If CurrentPanel Is Panel_Brev1 Then Button_Nästa.Enabled = ListView6.SelectedItems.Count > 0
    End Sub

    ''' <summary>Tab order of a step: its controls in the order they stand.</summary>
    Private Sub SättTabIndex(ByVal pan As Panel)
        Dim i As Integer = 0
        ' Tab order follows the panel's Controls collection, then Nästa, then Tillbaka last.
        For Each ctl As Control In pan.Controls
            ctl.TabIndex = i
            i += 1
        Next
        Button_Nästa.TabIndex = i
        Button_Tillbaka.TabIndex = i + 1
    End Sub

    ''' <summary>Lists the calculated notices of the batch (and the negative ones left out) in ListView1.</summary>
    Private Sub ListaAvier()
        ListView1.Items.Clear()
        ' The columns are added only once; later calls just clear the rows.
        If ListView1.Columns.Count = 0 Then
            For Each c As String In New String() {"Hyresgäst", "Objekt", "Period", "Belopp"}
                ListView1.Columns.Add(c, 130)
            Next
        End If
        ' MyAviBatch must be set here, though either collection may be Nothing.
        For Each coll As AviCollection In New AviCollection() {MyAviBatch.avier, nollaavier}
            If coll Is Nothing Then Continue For
            For Each a As avi In coll
                Dim lvi As ListViewItem = ListView1.Items.Add(If(a.hyresgäst Is Nothing, "", a.hyresgäst.Namn))
                lvi.SubItems.Add(If(a.hyresobjekt Is Nothing, "", a.hyresobjekt.Namn))
                lvi.SubItems.Add(a.from & " - " & a.tom)
                ' The notice's amount as it is saved (its rows with VAT): a.belopp is not set before saving.
                Dim summa As Double = 0
                For Each r As avirad In a.avirader
                    ' Rows of 1000 + 250 VAT and 200 + 0 show as 1450.00.
                    summa += r.belopp + r.moms
                Next
                lvi.SubItems.Add(Format(summa, "0.00"))
                lvi.Tag = a
                If coll Is nollaavier Then lvi.ForeColor = System.Drawing.Color.Red
            Next
        Next
    End Sub

    ''' <summary>The template's field menu: puts the item's field tag (as kontrakt's ReplaceText fills it) at the cursor.</summary>
    Private Sub Fält_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Ägare_namn.Click, Ägare_orgnummer.Click, Ägare_adress.Click, Ägare_postnr.Click, Ägare_ort.Click, Ägare_telefon.Click, Ägare_telefax.Click, Ägare_Mobil.Click, Ägare_epost.Click, Ägare_Www.Click, Ägare_Pg.Click, Ägare_Bg.Click, Fast_nr.Click, Fast_beteckning.Click, Fast_Kst.Click, Fast_Bg.Click, Fast_Pg.Click, Fast_Anteckning.Click, HO_namn.Click, HO_Lghnr.Click, HO_Gata.Click, HO_Postnr.Click, HO_Ort.Click, HO_storlek.Click, HO_kategori.Click, HO_typ.Click, HO_våning.Click, HO_Anteckning.Click, Avt_from.Click, Avt_tom.Click, Avt_upps.Click, Avt_förl.Click, Avt_Uppsagt.Click, Avt_hyresgäst.Click, Avt_avisätt.Click, Avt_betsätt.Click, Avt_Aviadress1.Click, Avt_Aviadress2.Click, Avt_Aviadress3.Click, Avt_Aviadress4.Click, Avt_Aviadress5.Click
        ' The dictionary is rebuilt on every click. Each item in the Handles list needs an entry
        ' here, or the lookup below throws KeyNotFoundException.
        Dim fält As New Dictionary(Of MenuItem, String) From {{Ägare_namn, "_ÄGNamn_"}, {Ägare_orgnummer, "_ÄGOrgnr_"}, {Ägare_adress, "_ÄGAdress_"}, {Ägare_postnr, "_ÄGPostnr_"},
            {Ägare_ort, "_ÄGOrt_"}, {Ägare_telefon, "_ÄGTelefon_"}, {Ägare_telefax, "_ÄGTelefax_"}, {Ägare_Mobil, "_ÄGMobil_"}, {Ägare_epost, "_ÄGEpost_"}, {Ägare_Www, "_ÄGWww_"},
            {Ägare_Pg, "_ÄGPg_"}, {Ägare_Bg, "_ÄGBg_"}, {Fast_nr, "_FastNr_"}, {Fast_beteckning, "_FastNamn_"}, {Fast_Kst, "_FastKst_"}, {Fast_Bg, "_FastBg_"}, {Fast_Pg, "_FastPg_"},
            {Fast_Anteckning, "_FastAnteckning_"}, {HO_namn, "_HONamn_"}, {HO_Lghnr, "_HOLghnr_"}, {HO_Gata, "_HOGata_"}, {HO_Postnr, "_HOPostnr_"}, {HO_Ort, "_HOOrt_"},
            {HO_storlek, "_HOArea_"}, {HO_kategori, "_HOKategori_"}, {HO_typ, "_HOTyp_"}, {HO_våning, "_HOVåning_"}, {HO_Anteckning, "_HOAnteckning_"}, {Avt_from, "_AvtFrom_"},
            {Avt_tom, "_AvtTom_"}, {Avt_upps, "_AvtUppstid_"}, {Avt_förl, "_AvtFörltid_"}, {Avt_Uppsagt, "_Avt_Uppsagt_"}, {Avt_hyresgäst, "_AvtHGnamn_"}, {Avt_avisätt, "_AvtAvisätt_"},
            {Avt_betsätt, "_AvtBetsätt_"}, {Avt_Aviadress1, "_AvtAviadress1_"}, {Avt_Aviadress2, "_AvtAviadress2_"}, {Avt_Aviadress3, "_AvtAviadress3_"}, {Avt_Aviadress4, "_AvtAviadress4_"},
            {Avt_Aviadress5, "_AvtAviadress5_"}}
        ' SelectedText replaces any selected text, or inserts at the caret when nothing is
        ' selected.
        RichTextBox1.SelectedText = fält(CType(sender, MenuItem))
    End Sub

    ''' <summary>Ändra mall: the chosen template in the editor step (Panel_Brev2, whose Next saves it).</summary>
    Private Sub Button10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button10.Click
        If ListView6.SelectedItems.Count = 0 Then Exit Sub
        ' The Tag holds the brevmall that Visabrevmallar built, including its full path.
        valdmall = ListView6.SelectedItems(0).Tag
        ' RichTextBox.LoadFile with only a path expects an RTF file and throws for other content.
        RichTextBox1.LoadFile(valdmall.path)
        ' The step changes only after the file is loaded, so the editor opens with the template's
        ' text.
        CurrentPanel = Panel_Brev2
    End Sub

    ''' <summary>Ticking an owner or a property ticks (or clears) everything under it.</summary>
    Private Sub TreeView2_AfterCheck(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TreeView2.AfterCheck
        ' Setting Checked in code raises AfterCheck again for each child, so the change cascades
        ' through the whole subtree.
        For Each nod As TreeNode In e.Node.Nodes
            nod.Checked = e.Node.Checked
        Next
    End Sub
End Class
