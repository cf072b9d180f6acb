' Serves as one pick dialog for many registers. Each Visa* method clears ListView1, gathers rows
' from a table, a collection or a loaded chart, filters them through Passar, and puts the row's
' object or key in Tag, recording in visar which list it built. The search box, OK and the add,
' change and remove buttons all work from that recorded list, reloading it through VisaIgen. The
' caller must set Conn, and where used progsetting, ägcol, bokf and the collections, before the
' first Visa* call, because every reload and each Class1 built by NyClass1 reads them from this
' form.
Imports ADODB

''' <summary>
''' The generic pick dialog. Class1's Sök*/Hämta* functions fill it through one of the Visa*
''' methods, each row keeping its object (or id) in Tag, and read ListView1.SelectedItems (or, for
''' the tenants, DataGridViewX1.SelectedRows with the tenant ID in the first cell) after OK.
''' Button3/4/5 add, change and remove entries of the register shown, through Class1.
''' </summary>
Partial Public Class Sök

    ''' <summary>
    ''' Used by Läs for every table read and passed on to each Class1 that NyClass1 builds.
    ''' </summary>
    Public Conn As ADODB.Connection
    ''' <summary>
    ''' Its egenkontoplan and kontoplan decide which chart Visakontoplan lists.
    ''' </summary>
    Public progsetting As progsettings
    ''' <summary>
    ''' When set, VisaHyresgäster lists only these tenants and does not read the Hyresgäster table.
    ''' </summary>
    Public hyresgästcoll As HGCollection
    ' The keys (008's NyckelCollection, which cl_skapa can't name: 008 builds on cl_skapa).
    Public nyckelcoll As IEnumerable
    ''' <summary>
    ''' Read only to be handed to Class1 in NyClass1.
    ''' </summary>
    Public ägcol As ÄGCollection
    ''' <summary>
    ''' Replaced by Visakontoplan only when it receives an owner, so a reload with the remembered
    ''' owner shows the same chart.
    ''' </summary>
    Public ägare As Fastägare
    ''' <summary>
    ''' Supplies the HF account when the owner gives none.
    ''' </summary>
    Public bokf As BokfKto

    ' Which Visa* method filled the list, so the search box and the register buttons repeat it.
    Private visar As String = ""
    ''' <summary>
    ''' Remembers the last ejhfkonto, so a reload from the search box still leaves the HF account
    ''' out.
    ''' </summary>
    Private ejhf As Boolean = False

    ''' <summary>
    ''' Reads the whole table, and the Visa* methods filter in code. The table name goes into the
    ''' SQL unbracketed, and the caller closes the recordset.
    ''' </summary>
    Private Function Läs(ByVal tabell As String) As ADODB.Recordset
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM " & tabell & ";", Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Return rs
    End Function

    Private Shared Function Tx(ByVal v As Object) As String
        If v Is Nothing OrElse v Is DBNull.Value Then Return ""
        Return CStr(v)
    End Function

    ''' <summary>True when the search text is empty or found (case-insensitive) in one of the values.</summary>
    Private Shared Function Passar(ByVal sökstr As String, ParamArray värden() As String) As Boolean
        ' A blank search matches everything. Only the search text is trimmed, so " 12 " still
        ' finds "Lgh 12".
        If sökstr Is Nothing OrElse sökstr.Trim = "" Then Return True
        For Each v As String In värden
            ' Nothing values are skipped, and one matching value is enough.
            If v IsNot Nothing AndAlso v.IndexOf(sökstr.Trim, StringComparison.CurrentCultureIgnoreCase) >= 0 Then Return True
        Next
        Return False
    End Function

    Public Sub VisaFastigheter(ByVal sökstr As String)
        visar = "fastigheter"
        ListView1.Items.Clear()
        Dim rs As ADODB.Recordset = Läs("Fastigheter")
        Do While rs.EOF = False
            Dim nr As String = Tx(rs.Fields("Fastighetsnummer").Value)
            Dim namn As String = Tx(rs.Fields("Fastighetsnamn").Value)
            ' Filtering comes before the object is built, so Refresh runs only for rows that will
            ' be shown.
            If Passar(sökstr, nr, namn) Then
                Dim fa As New Fastighet(nr, namn, Nothing)
                fa.ID = rs.Fields("Fastighets-ID").Value
                fa.Refresh(Conn)
                Dim it As ListViewItem = ListView1.Items.Add(nr)
                it.SubItems.Add(namn)
                it.Tag = fa
            End If
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    Public Sub VisaFastighetsägare(ByVal sökstr As String)
        visar = "ägare"
        ListView1.Items.Clear()
        Dim rs As ADODB.Recordset = Läs("Fastighetsägare")
        Do While rs.EOF = False
            Dim namn As String = Tx(rs.Fields("Namn").Value)
            Dim orgnr As String = Tx(rs.Fields("Orgnummer").Value)
            If Passar(sökstr, namn, orgnr) Then
                ' The owner is built from the table's key and name, then refreshed before being
                ' stored in Tag.
                Dim äg As New Fastägare(rs.Fields("Fastighetsägare-ID").Value, namn)
                äg.Refresh(Conn)
                Dim it As ListViewItem = ListView1.Items.Add(namn)
                it.SubItems.Add(orgnr)
                it.Tag = äg
            End If
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    ''' <summary>
    ''' Lists the tenants of hyresgästcoll (or, without it, of the Hyresgäster table). The hidden
    ''' grid holds the same rows with the tenant ID first, for callers that read the grid.
    ''' </summary>
    Public Sub VisaHyresgäster(ByVal sökstr As String)
        visar = "hyresgäster"
        ListView1.Items.Clear()
        Dim lista As New ArrayList
        ' With a collection, its members are shown in collection order and the table is not read.
        If hyresgästcoll IsNot Nothing Then
            For Each hg As hyresgäst In hyresgästcoll
                lista.Add(hg)
            Next
        Else
            Dim rs As ADODB.Recordset = Läs("Hyresgäster")
            Do While rs.EOF = False
                ' From the table, only the name, the key and Personnummer are filled in.
                Dim hg As New hyresgäst(Tx(rs.Fields("Namn").Value))
                hg.HyresgästID = rs.Fields("Hyresgäst-ID").Value
                hg.Personnummer = Tx(rs.Fields("Personnummer").Value)
                lista.Add(hg)
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        DataGridViewX1.Rows.Clear()
        ' Columns are added only on the first call, so a reload empties the rows without adding
        ' columns again.
        If DataGridViewX1.Columns.Count = 0 Then
            DataGridViewX1.Columns.Add("ID", "ID")
            DataGridViewX1.Columns.Add("Namn", "Namn")
        End If
        For Each hg As hyresgäst In lista
            If Passar(sökstr, hg.Namn, hg.Personnummer) Then
                Dim it As ListViewItem = ListView1.Items.Add(hg.Namn)
                it.SubItems.Add(hg.Personnummer)
                it.Tag = hg
                ' The grid gets a row only for tenants that pass the filter, so it holds the same
                ' tenants as the list, in the same order.
                DataGridViewX1.Rows.Add(hg.HyresgästID, hg.Namn)
            End If
        Next
    End Sub

    Public Sub VisaHyresobjekt(ByVal sökstr As String)
        visar = "hyresobjekt"
        ListView1.Items.Clear()
        Dim rs As ADODB.Recordset = Läs("Hyresobjekt")
        Do While rs.EOF = False
            Dim namn As String = Tx(rs.Fields("Namn").Value)
            Dim lghnr As String = Tx(rs.Fields("Lghnr").Value)
            ' Filters on name and Lghnr. The category and type columns come from Refresh and stay
            ' empty when these are unset.
            If Passar(sökstr, namn, lghnr) Then
                Dim ho As New hyresobjekt(namn)
                ho.HyresobjektID = rs.Fields("HyresObjekt-ID").Value
                ho.Refresh(Conn)
                Dim it As ListViewItem = ListView1.Items.Add(namn)
                it.SubItems.Add(lghnr)
                it.SubItems.Add(If(ho.Kategori Is Nothing, "", ho.Kategori.Namn))
                it.SubItems.Add(If(ho.Typ Is Nothing, "", ho.Typ.Namn))
                it.Tag = ho
            End If
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    ''' <summary>Document types; each row's Tag is the Dokumenttyp-ID.</summary>
    Public Sub Visadokumenttyp(ByVal välj As dokumenttyp)
        visar = "dokumenttyp"
        ListView1.Items.Clear()
        Dim rs As ADODB.Recordset = Läs("Dokumenttyp")
        Do While rs.EOF = False
            Dim namn As String = Tx(rs.Fields("Namn").Value)
            ' This list and the next two filter on MaxBox1.Text directly instead of a parameter,
            ' which is why VisaIgen can reload them with Nothing.
            If Passar(MaxBox1.Text, namn) Then
                Dim it As ListViewItem = ListView1.Items.Add(namn)
                ' Tag holds a Long key, not an object, and Button4 and Button5 read it that way.
                it.Tag = CLng(rs.Fields("Dokumenttyp-ID").Value)
                ' Preselects the row whose key equals välj.id. A reload passes Nothing, so a
                ' search loses this preselection.
                If välj IsNot Nothing AndAlso välj.id = it.Tag Then it.Selected = True
            End If
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    Public Sub Visaintervall(ByVal välj As intervall)
        visar = "intervall"
        ListView1.Items.Clear()
        Dim rs As ADODB.Recordset = Läs("Intervall")
        Do While rs.EOF = False
            ' The interval is built before filtering; månader is read as text.
            Dim it As New intervall(Tx(rs.Fields("Namn").Value), Tx(rs.Fields("månader").Value), rs.Fields("Intervall-ID").Value)
            If Passar(MaxBox1.Text, it.namn) Then
                Dim li As ListViewItem = ListView1.Items.Add(it.namn)
                li.SubItems.Add(it.månader)
                li.Tag = it
                If välj IsNot Nothing AndAlso välj.id = it.id Then li.Selected = True
            End If
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    Public Sub Visaåtgärdskoder(ByVal välj As planåtgkod)
        visar = "åtgärdskoder"
        ListView1.Items.Clear()
        Dim rs As ADODB.Recordset = Läs("Åtgärdskoder")
        Do While rs.EOF = False
            Dim åk As New planåtgkod(Tx(rs.Fields("Namn").Value), rs.Fields("Kod-ID").Value)
            If Passar(MaxBox1.Text, åk.namn) Then
                Dim li As ListViewItem = ListView1.Items.Add(åk.namn)
                li.Tag = åk
                If välj IsNot Nothing AndAlso välj.id = åk.id Then li.Selected = True
            End If
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    ''' <summary>
    ''' The chart of accounts: the owner's own chart when each owner keeps one, otherwise the
    ''' shared chart of progsetting, and the Kontoplan table when neither is loaded. ejhfkonto leaves
    ''' out the rent-receivable account (HF). The first column is the account number.
    ''' </summary>
    Public Sub Visakontoplan(ByVal välj As konto, ByVal äg As Fastägare, Optional ByVal ejhfkonto As Boolean = False)
        visar = "kontoplan"
        ejhf = ejhfkonto
        ' An owner passed in replaces the remembered one, while Nothing keeps it.
        If äg IsNot Nothing Then ägare = äg
        ListView1.Items.Clear()
        Dim konton As New ArrayList
        Dim hf As String = ""
        ' The owner's own chart is used only when the settings ask for one and an owner is known,
        ' either passed in now or remembered.
        Dim egen As Boolean = progsetting IsNot Nothing AndAlso progsetting.egenkontoplan AndAlso ägare IsNot Nothing
        If egen Then
            ' With egenkontoplan on but no chart loaded for the owner, konton stays empty and the
            ' table read below takes over.
            If ägare.kontoplan IsNot Nothing Then
                For Each k As konto In ägare.kontoplan : konton.Add(k) : Next
            End If
            ' The HF account comes from the owner only in own-chart mode; otherwise only bokf can
            ' supply it.
            If ägare.bokföringskonton IsNot Nothing Then hf = ägare.bokföringskonton.HF
        ElseIf progsetting IsNot Nothing AndAlso progsetting.kontoplan IsNot Nothing Then
            For Each k As konto In progsetting.kontoplan : konton.Add(k) : Next
        End If
        If hf = "" AndAlso bokf IsNot Nothing Then hf = bokf.HF
        ' The Kontoplan table is read whenever the chosen chart yields no accounts, not only when
        ' none is loaded.
        If konton.Count = 0 Then
            Dim rs As ADODB.Recordset = Läs("Kontoplan")
            Do While rs.EOF = False
                konton.Add(New konto(Tx(rs.Fields("Konto").Value), Tx(rs.Fields("Text").Value), rs.Fields("Konto-ID").Value, 0, False))
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        For Each k As konto In konton
            ' An account is left out only when ejhfkonto is set and an HF account is known; with
            ' hf "1234", only the account numbered "1234" is skipped.
            If ejhfkonto AndAlso hf <> "" AndAlso k.f = hf Then Continue For
            ' Searches both the account number and its text.
            If Not Passar(MaxBox1.Text, k.f, k.text) Then Continue For
            Dim li As ListViewItem = ListView1.Items.Add(k.f)
            li.SubItems.Add(k.text)
            li.Tag = k
            ' Preselection matches on the account number, not on the key.
            If välj IsNot Nothing AndAlso välj.f = k.f Then li.Selected = True
        Next
    End Sub

    ''' <summary>
    ''' The accounting program's chart (VismaKoppling1.Konto items, read late-bound: Kontonummer,
    ''' Benämning); the rows are ticked and the caller reads ListView1.CheckedItems.
    ''' </summary>
    Public Sub visaVISMAKontoplan(ByVal col As IEnumerable)
        ' VisaIgen has no case for "visma", so typing in the search box does not filter this list.
        visar = "visma"
        ListView1.Items.Clear()
        If col Is Nothing Then Return
        ' The members are read late-bound, so an item lacking Kontonummer or Benämning fails at
        ' run time.
        For Each k As Object In col
            Dim li As ListViewItem = ListView1.Items.Add(CStr(k.Kontonummer))
            li.SubItems.Add(CStr(k.Benämning))
            li.Tag = k
            ' New rows take the tick-all box's state, so ticking before the list is filled still
            ' takes effect.
            li.Checked = CheckBox1.Checked
        Next
    End Sub

    ''' <summary>Keys of nyckelcoll, one row each with the nine key columns.</summary>
    Public Sub VisaNycklar(ByVal sökstr As String)
        visar = "nycklar"
        ListView1.Items.Clear()
        If nyckelcoll Is Nothing Then Return
        For Each n As Object In nyckelcoll
            ' Only typ, hyresobjekt and utlämnadtill are tested for Nothing; the other fields go
            ' straight to CStr.
            Dim typnamn As String = If(n.typ Is Nothing, "", CStr(n.typ.ToString))
            Dim honamn As String = If(n.hyresobjekt Is Nothing, "", CStr(n.hyresobjekt.Namn))
            If Not Passar(sökstr, typnamn, CStr(n.märkning1), CStr(n.märkning2), honamn) Then Continue For
            Dim li As ListViewItem = ListView1.Items.Add(typnamn)
            li.SubItems.Add(CStr(n.märkning1))
            li.SubItems.Add(CStr(n.märkning2))
            li.SubItems.Add(honamn)
            li.SubItems.Add(CStr(n.utlämnad))
            ' The holder shown is the registered tenant's name when there is one, otherwise the
            ' free-text name.
            If n.utlämnadtill IsNot Nothing Then
                li.SubItems.Add(CStr(n.utlämnadtill.Namn))
            Else
                li.SubItems.Add(CStr(n.utlämnadannanpersonnamn))
            End If
            li.SubItems.Add(CStr(n.utlämnadav))
            li.SubItems.Add(CStr(n.återlämnad))
            li.SubItems.Add(If(CBool(n.borttappad), "Ja", "Nej"))
            li.Tag = n
        Next
    End Sub

    ''' <summary>Lists the register shown again, filtered on the search box.</summary>
    Private Sub VisaIgen()
        ' An empty visar or "visma" matches no case, so nothing is reloaded. The lists with a
        ' preselection are reloaded without it.
        Select Case visar
            Case "fastigheter" : VisaFastigheter(MaxBox1.Text)
            Case "ägare" : VisaFastighetsägare(MaxBox1.Text)
            Case "hyresgäster" : VisaHyresgäster(MaxBox1.Text)
            Case "hyresobjekt" : VisaHyresobjekt(MaxBox1.Text)
            Case "dokumenttyp" : Visadokumenttyp(Nothing)
            Case "intervall" : Visaintervall(Nothing)
            Case "åtgärdskoder" : Visaåtgärdskoder(Nothing)
            Case "kontoplan" : Visakontoplan(Nothing, ägare, ejhf)
            Case "nycklar" : VisaNycklar(MaxBox1.Text)
        End Select
    End Sub

    Private Sub MaxBox1_TextChanged(sender As Object, e As EventArgs) Handles MaxBox1.TextChanged
        ' Every keystroke reloads the list, which for table-backed lists means reading the table
        ' again.
        VisaIgen()
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        ' Ticks or unticks only the rows already in the list.
        For Each li As ListViewItem In ListView1.Items
            li.Checked = CheckBox1.Checked
        Next
    End Sub

    ''' <summary>OK needs a selected row, except in the ticked list where the ticks are the answer.</summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' In a ticked list, OK goes through without a selection, since the caller reads
        ' CheckedItems.
        If Not ListView1.CheckBoxes AndAlso ListView1.SelectedItems.Count = 0 Then
            MsgBox("Markera en rad i listan.", MsgBoxStyle.Information, Me.Text)
            Return
        End If
        ' The tenant callers read the grid: its selection follows the list's.
        For Each row As DataGridViewRow In DataGridViewX1.Rows
            ' All grid rows are cleared first, so a selection left from an earlier OK does not
            ' carry over.
            row.Selected = False
        Next
        For Each li As ListViewItem In ListView1.SelectedItems
            If TypeOf li.Tag Is hyresgäst Then
                For Each row As DataGridViewRow In DataGridViewX1.Rows
                    ' Matches on the tenant key in the first cell; a tenant appearing in more than
                    ' one row selects every matching row.
                    If CLng(row.Cells(0).Value) = CType(li.Tag, hyresgäst).HyresgästID Then row.Selected = True
                Next
            End If
        Next
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub ListView1_DoubleClick(sender As Object, e As EventArgs) Handles ListView1.DoubleClick
        ' Double-click acts as OK only when OK is enabled.
        If ListView1.SelectedItems.Count > 0 AndAlso Button1.Enabled Then Button1.PerformClick()
    End Sub

    ''' <summary>
    ''' Each button click gets a fresh Class1 that shares this form's connection and settings;
    ''' hyresgästcoll and ägare are not passed to it.
    ''' </summary>
    Private Function NyClass1() As Class1
        Dim c As New Class1
        c.Conn = Conn
        c.progsetting = progsetting
        c.ägcol = ägcol
        c.bokf = bokf
        Return c
    End Function

    ''' <summary>
    ''' Only the first selected row counts, even when several are selected.
    ''' </summary>
    Private Function Vald() As Object
        If ListView1.SelectedItems.Count = 0 Then Return Nothing
        Return ListView1.SelectedItems(0).Tag
    End Function

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim c As Class1 = NyClass1()
        Select Case visar
            Case "dokumenttyp" : c.Add_Dokumenttyp()
            Case "intervall" : c.Add_Intervall()
            Case "åtgärdskoder" : c.Add_Planåtgkod()
            Case "kontoplan"
                ' Add_Konto gives the account back unsaved (minahyresgäster writes it itself); the VISMA marker is no account.
                Dim k As konto = c.Add_Konto(ägare)
                ' The account is kept only when it is there, is not the VISMA marker, and saves
                ' successfully; otherwise the list is merely reloaded.
                If k IsNot Nothing AndAlso k.text <> "VISMA" AndAlso k.Save(Conn) Then
                    ' The owner's chart is read again from the database, so the new account shows
                    ' when the list is rebuilt from it.
                    If ägare IsNot Nothing AndAlso ägare.kontoplan IsNot Nothing Then ägare.kontoplan = ägare.kontoplan.Läsomkontoplan(Conn, ägare.ID)
                    ' The program's chart (progsetting.kontoplan, the whole Kontoplan table) holds it too.
                    If progsetting IsNot Nothing AndAlso progsetting.kontoplan IsNot Nothing Then progsetting.kontoplan.Add(k)
                End If
        End Select
        ' Reloads whichever list was shown; for the other registers the Class1 call has already
        ' written its change.
        VisaIgen()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim valt As Object = Vald()
        ' With nothing selected, the button does nothing.
        If valt Is Nothing Then Return
        Dim c As Class1 = NyClass1()
        Select Case visar
            ' The row holds only a key, so a dokumenttyp is rebuilt from the row's text and that
            ' key.
            Case "dokumenttyp" : c.Change_Dokumenttyp(New dokumenttyp(ListView1.SelectedItems(0).Text, CLng(valt)))
            Case "intervall" : c.Change_Intervall(valt)
            Case "åtgärdskoder" : c.Change_Planåtg(valt)
            Case "kontoplan" : c.Change_Konto(valt)
        End Select
        VisaIgen()
    End Sub

    ''' <summary>Removes the selected entry from its table after a question.</summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim valt As Object = Vald()
        If valt Is Nothing Then Return
        Dim tabell As String = "", nyckel As String = "", id As Long = 0
        Select Case visar
            ' Only these four registers can be removed from here. For any other list, the button
            ' returns before asking.
            Case "dokumenttyp" : tabell = "Dokumenttyp" : nyckel = "Dokumenttyp-ID" : id = CLng(valt)
            Case "intervall" : tabell = "Intervall" : nyckel = "Intervall-ID" : id = CType(valt, intervall).id
            Case "åtgärdskoder" : tabell = "Åtgärdskoder" : nyckel = "Kod-ID" : id = CType(valt, planåtgkod).id
            Case "kontoplan" : tabell = "Kontoplan" : nyckel = "Konto-ID" : id = CType(valt, konto).id
            Case Else : Return
        End Select
        ' The question names the first selected row, the same row whose key was taken.
        If MsgBox("Vill Ni ta bort " & ListView1.SelectedItems(0).Text & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") <> MsgBoxResult.Yes Then Return
        ' Scans the whole table and deletes the first row whose key equals id, then stops.
        Dim rs As ADODB.Recordset = Läs(tabell)
        Do While rs.EOF = False
            If CLng(rs.Fields(nyckel).Value) = id Then
                rs.Delete(AffectEnum.adAffectCurrent)
                Exit Do
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        ' Reloads the list so the removed row disappears.
        VisaIgen()
    End Sub
End Class
