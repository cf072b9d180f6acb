' Routes a double-click in the reminder tree to the screen or job that the clicked row stands for.
' Child rows are dispatched on their parent header's text and carry their payload in Tag, while
' root rows are dispatched on their own text and usually recount and relabel themselves after the
' work. The branches share the main window's state through DalrorioMDI: its ADODB connection, its
' settings, the cached collections that its Läs methods reload, and its object list, which several
' branches steer to an object before closing this window. Each branch then rebuilds the tree
' through Visa, changes only the clicked node, or closes the window. The deposit branch is the
' longest path: it changes the deposit, may write a payout letter, books a ledger row, and can
' write and export a journal and stamp the new rows.
Imports System.IO
Imports System.Xml
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports ADODB

Partial Public Class frmGlömej
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles a double-click in the reminder tree. A child node is dispatched on its parent's text
    ''' and carries its payload in Tag, as an object, an id string or a prefixed id. A root node is
    ''' dispatched on its own text. IndexOf = 0 means "starts with" and &gt; -1 means "contains".
    ''' The first matching branch wins, and the tests are case-sensitive except for the e-invoice
    ''' one.
    ''' </summary>
    Private Sub TreeView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TreeView1.DoubleClick
        ' retur first takes the answer of Kollaåtgärder or WriteLetter. It is then reused as the
        ' loop variable over the letter files, so while the letters are being opened it holds a
        ' file path instead.
        Dim retur As String
        Dim rad As String
        ' rad is the newline used to break message box texts into lines, as in the journal error,
        ' the letter errors and the e-invoice messages further down.
        rad = vbNewLine
        ' Nothing happens when no node is selected, for example when the double-click lands on an
        ' empty part of the tree before any row was chosen.
        If TreeView1.SelectedNode IsNot Nothing Then
            ' Nodes without a parent are section headers and are handled in the Else part.
            If TreeView1.SelectedNode.Parent IsNot Nothing Then
                Dim a As cl_teknik.Åtg
                Dim p As cl_skapa.postitlapp
                Dim tmp As Boolean
                ' Both flags start False on every double-click. If neither CheckBox2 nor CheckBox3
                ' was on before a refilter, both are off afterwards, because CheckBox3 is cleared
                ' and neither flag is set to turn a box back on.
                Dim visas_i_datagrid As Boolean = False
                Dim val_i_rad As Boolean = False

                ' k and d share the main connection and settings and serve several branches below.
                Dim k As New cl_skapa.Class1

                ' d is used by the service agreement branch through ChangeServiceavtal and by the
                ' action branch through Change_Åtgärd. k is used by the note branch through
                ' Change_Postit. Both are created for every child double-click, even when the
                ' branch taken needs neither of them.
                Dim d As New cl_teknik.Class1
                Dim ho As cl_skapa.hyresobjekt
                k.Conn = DalrorioMDI.connobj
                k.progsetting = DalrorioMDI.progsetting
                d.Conn = DalrorioMDI.connobj
                d.progsetting = DalrorioMDI.progsetting

                ' Any exception in a branch below ends the handler without a message, because the
                ' matching Catch is empty. This includes a Tag that cannot be cast to the type a
                ' branch expects. In that case the tree is not refreshed either.
                Try
                    ' Tag is expected to hold a cl_skapa.borgen. When its contract is Nothing,
                    ' reading Hyresobjekt throws, the empty Catch ends the handler and this window
                    ' stays open. When the contract has no object, ho is Nothing, the navigation
                    ' block is skipped, and the window still closes.
                    If TreeView1.SelectedNode.Parent.Text.IndexOf("Borgen") = 0 Then
                        Dim b As cl_skapa.borgen
                        b = TreeView1.SelectedNode.Tag
                        ho = b.avtal.Hyresobjekt
                        ' Visaangivetobjekt returns False when the object is not in the current
                        ' list, and only then is the list refiltered. The checkbox state is saved
                        ' first because CheckBox3 is forced on for the refilter and cleared
                        ' afterwards. CheckBox2 takes precedence when both were on. The same
                        ' sequence recurs in the other navigation branches.
                        If Not DalrorioMDI.frmMinaObjekt Is Nothing And Not ho Is Nothing Then
                            If Not DalrorioMDI.frmMinaObjekt.Visaangivetobjekt(ho) Then
                                If DalrorioMDI.frmMinaObjekt.CheckBox2.Checked = True Then
                                    visas_i_datagrid = True
                                ElseIf DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = True Then
                                    val_i_rad = True
                                End If
                                ' Order matters: CheckBox3 is set before filtering on ho.Namn and
                                ' selecting, cleared afterwards, and only then is the saved state
                                ' restored.
                                DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = True
                                ' VisaObjekt is given only the object's name, with Nothing for its
                                ' other two arguments, so the list is refiltered on that name
                                ' before the object is selected in it.
                                DalrorioMDI.frmMinaObjekt.VisaObjekt(Nothing, ho.Namn, Nothing)
                                ' This second Visaangivetobjekt runs on the refiltered list and
                                ' its result is not checked. The saved checkbox state is therefore
                                ' restored and the window closes whether or not the object was
                                ' found.
                                DalrorioMDI.frmMinaObjekt.Visaangivetobjekt(ho)
                                DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = False
                                If visas_i_datagrid = True Then
                                    DalrorioMDI.frmMinaObjekt.CheckBox2.Checked = True
                                ElseIf val_i_rad = True Then
                                    DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = True
                                End If
                            End If
                        End If
                        ' This form closes after the main object list has moved to the object.
                        Me.Close()
                        ' Exit Sub after Close stops the handler here. The tree is not rebuilt on
                        ' this path, and no later code in the method runs.
                        Exit Sub
                    ElseIf TreeView1.SelectedNode.Parent.Text.IndexOf("Garantitider på utrustning förfaller") = 0 Then
                        'avsnitt för garantier
                        Dim ar() As String
                        Dim ho_id As Int64 = 0
                        Dim rd_id As Int64 = 0
                        ' The inner Try only covers reading the two ids, so a bad tag lands in
                        ' this local Catch rather than the outer empty one, and the branch goes on
                        ' to the id check below.
                        Try
                            ' Tag holds two ids separated by a comma; for example, "12,34" gives
                            ' ho_id 12 and rd_id 34. A non-string tag, a missing second part or a
                            ' non-numeric part sets both to 0, and the check below then skips the
                            ' dialog.
                            ar = CStr(TreeView1.SelectedNode.Tag).Split(","c)
                            ho_id = ar(0)
                            rd_id = ar(1)
                        Catch ex As Exception
                            ho_id = 0
                            rd_id = 0
                        End Try
                        ' Both ids must be above 0. A tag such as "12,0" therefore skips the
                        ' dialog in the same way as an unreadable one, and the branch ends at Exit
                        ' Sub.
                        If ho_id > 0 And rd_id > 0 Then
                            ' tk is a separate helper from d. It receives the connection and
                            ' settings only once the object has been found in the cache.
                            Dim tk As New cl_teknik.Class1
                            Dim ho2 As cl_skapa.hyresobjekt = Nothing
                            ' The object comes from the cached object collection. When the id is
                            ' not in it, ho2 stays Nothing and the branch ends at Exit Sub without
                            ' opening anything or refreshing the tree.
                            ho2 = DalrorioMDI.Database_hocoll.GetObjektFromID(ho_id)
                            If Not ho2 Is Nothing Then
                                tk.Conn = DalrorioMDI.connobj
                                tk.progsetting = DalrorioMDI.progsetting
                                ' ho2 is already known not to be Nothing here, so the rooms and
                                ' equipment of the object and of its property are read before the
                                ' dialog opens.
                                If Not ho2 Is Nothing Then
                                    'isåfall läser vi in alla rum och utrustningar för objektet...
                                    DalrorioMDI.LäsHORumUtr(ho2)
                                    DalrorioMDI.LäsFARumUtr(ho2.Fastighet)
                                End If
                                ' VisaRumOchUtr receives the object, Nothing, the cached room
                                ' types, equipment and room parts, and the letter "H". Only a True
                                ' result triggers the second read, while False leaves the caches
                                ' as they were loaded before the dialog.
                                If tk.VisaRumOchUtr(ho2, Nothing, DalrorioMDI.Database_rumstyper, DalrorioMDI.Database_Utrustning, DalrorioMDI.Database_rumsdelar, "H") = True Then
                                    'isåfall läser vi in alla rum och utrustningar för objektet...
                                    If Not ho2 Is Nothing Then
                                        DalrorioMDI.LäsHORumUtr(ho2)
                                        DalrorioMDI.LäsFARumUtr(ho2.Fastighet)
                                    End If
                                End If
                            End If
                        End If
                        ' The warranty branch ends here in every case. The tree keeps the row, and
                        ' neither Visa nor Close runs.
                        Exit Sub
                    ElseIf TreeView1.SelectedNode.Parent.Text.IndexOf("Serviceavtal som skall sägas upp/förlängas") = 0 Then
                        Dim svid As Int64
                        Dim saktkons As Boolean
                        ' The tag is one prefix character followed by the id, so "#123" gives 123.
                        ' A non-numeric rest throws into the empty Catch.
                        svid = TreeView1.SelectedNode.Tag.Substring(1, TreeView1.SelectedNode.Tag.Length - 1)
                        ' ChangeServiceavtal receives the id together with the cached owners,
                        ' properties, external contacts and the Database_upps and Database_förl
                        ' collections. Its Boolean result is kept in saktkons and decides the
                        ' rebuild below.
                        saktkons = d.ChangeServiceavtal(svid, DalrorioMDI.Database_ägarecoll, DalrorioMDI.Database_fastcoll, DalrorioMDI.Database_upps, DalrorioMDI.Database_förl, DalrorioMDI.Database_extkontcoll)
                        ' The tree is rebuilt only when ChangeServiceavtal reports a change.
                        If saktkons = True Then
                            Me.Visa()
                        End If
                    ElseIf TreeView1.SelectedNode.Parent.Text.IndexOf("Ej återbetalda depositioner på uppsagda avtal") = 0 Then
                        ' deposid is taken from the tag in the same way as the service agreement
                        ' id. It is then spliced as a number into each Deposition query in this
                        ' branch and into the ledger query that reads its earlier rows.
                        Dim deposid As Int64
                        Dim fragaprint As String = ""
                        Dim rs As ADODB.Recordset
                        Dim cmd As String = ""
                        Dim ändratäter As Boolean = False
                        ' kvar and båda start False and are only read after ÄndraDeposition, which
                        ' receives them together with ändratäter. Their values after that call
                        ' choose between the refund, offset and remaining paths.
                        Dim kvar, båda As Boolean
                        båda = False
                        kvar = False
                        Dim av As cl_skapa.avtal = Nothing
                        Dim pp As String = ""
                        Dim deprid As Int64 = 0
                        ' dprl gathers the Deprad-IDs of ledger rows written on the refund path,
                        ' so the journal stamping later in the branch knows which rows to update.
                        Dim dprl As New Collection
                        Dim kontonr As String = ""

                        ' Same tag layout as for service agreements: one prefix character, then
                        ' the deposit id.
                        deposid = TreeView1.SelectedNode.Tag.Substring(1, TreeView1.SelectedNode.Tag.Length - 1)
                        ' The deposit is read first, so a missing row is reported as already
                        ' refunded before any change dialog opens and before anything is written.
                        cmd = "SELECT * FROM Deposition WHERE [Deposition-ID] = " & deposid & ";"
                        rs = New ADODB.Recordset
                        ' rs stays open through most of the branch. It is reread on the refund and
                        ' offset paths and is closed at the end of the branch only if it is still
                        ' set.
                        rs.Open(cmd, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        ' When no deposit row matches the id, it is reported as already refunded.
                        If rs.EOF = False Then
                            ' The contract is looked up in the cached contract collection by the
                            ' deposit's Avtals-ID. If it is not cached, av is Nothing, and on the
                            ' refund path reading av.Hyresobjekt throws before the ledger row is
                            ' saved, ending the handler through the empty Catch.
                            av = DalrorioMDI.Database_avtalcoll.GetObjektFromID(rs.Fields("Avtals-ID").Value)
                            ' ta is configured with settings, chart of accounts, owners and
                            ' connection before ÄndraDeposition is called. The offset path reuses
                            ' this same instance for KvittaDeposition.
                            Dim ta As New Avisering.Class1
                            ta.progsetting = DalrorioMDI.progsetting
                            ta.kontoplan = DalrorioMDI.Database_kontoplan
                            ta.ägarcoll = DalrorioMDI.Database_ägarecoll
                            ta.conn = DalrorioMDI.connobj

                            ' After ÄndraDeposition the outcome is chosen by the flags in this
                            ' order: ändratäter (the refund path), båda (the offset path), then
                            ' kvar. If none is set, only a "changed" message appears and the tree
                            ' is not rebuilt.
                            If ta.ÄndraDeposition(deposid, ändratäter, kvar, båda) = True Then
                                ' A False result from ÄndraDeposition skips every path, so neither
                                ' a message nor a rebuild follows, and the branch only closes rs
                                ' at its end.
                                If ändratäter = True Then
                                    ' The deposit row is read again because ÄndraDeposition has
                                    ' just changed it. återbetaldnär and Belopp for the new ledger
                                    ' row come from this fresh read, not from the first one.
                                    cmd = "SELECT * FROM Deposition WHERE [Deposition-ID] = " & deposid & ";"
                                    ' rs is closed before the variable is pointed at a new
                                    ' Recordset for the fresh read, so only one Recordset on the
                                    ' deposit is open at a time.
                                    rs.Close()
                                    rs = New ADODB.Recordset
                                    rs.Open(cmd, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                    If rs.EOF = False Then
                                        'frågar om det vill skrivas ut brev
                                        If MsgBox("Vill Ni skriva ut brev för 'utbetalning av deposition'?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Skriv ut brev") = MsgBoxResult.Yes Then
                                            Dim frmdepstt As New frmDepÅter
                                            Dim valdmall As String = ""
                                            ' The dialog takes the program's colours: col2 for the
                                            ' background and col1 for the buttons. The same
                                            ' pairing is used for the news and e-invoice dialogs
                                            ' further down.
                                            frmdepstt.BackColor = DalrorioMDI.progsetting.col2
                                            frmdepstt.Button1.BackColor = DalrorioMDI.progsetting.col1
                                            frmdepstt.Button2.BackColor = DalrorioMDI.progsetting.col1

                                            ' Cancelling the account dialog skips the template
                                            ' choice and the letter. The refund is still booked
                                            ' below because the ledger code sits outside this If.
                                            If frmdepstt.ShowDialog = Windows.Forms.DialogResult.OK Then
                                                MsgBox("Ni får nu välja en mall för utskrift av 'utbetalning av deposition'.", MsgBoxStyle.Information, "Skriv ut kvitto")

                                                ' minahyresgäster is reused as a template picker.
                                                ' Before it is shown, its ShowButtons is turned off,
                                                ' Button5 is shown but disabled, and its list is
                                                ' filled with templates.
                                                Dim fraga_mallar As New minahyresgäster
                                                Dim depositionsgrejen As New cl_skapa.deposition
                                                ' The four text boxes of frmDepÅter map to the
                                                ' holder, bank, clearing number and account of the
                                                ' payout. These values travel with av into the
                                                ' letter through ReplaceText.
                                                depositionsgrejen.åter_innehavare = frmdepstt.TextBox5.Text
                                                depositionsgrejen.åter_bank = frmdepstt.TextBox2.Text
                                                depositionsgrejen.åter_clearing = frmdepstt.TextBox4.Text
                                                depositionsgrejen.åter_konto = frmdepstt.TextBox3.Text
                                                depositionsgrejen.åter_belopp = 0
                                                ' The amount is read only when CheckBox1 is checked.
                                                ' Text that cannot be parsed gives 0.
                                                If frmdepstt.CheckBox1.Checked = True Then
                                                    Try
                                                        depositionsgrejen.åter_belopp = CType(frmdepstt.TextBox1.Text, Double)
                                                    Catch ex As Exception
                                                        depositionsgrejen.åter_belopp = 0
                                                    End Try
                                                End If
                                                ' The refund details are attached to the contract
                                                ' object, which is what ReplaceText is given.
                                                av.deposition = depositionsgrejen

                                                'det vi måste göra då är att plocka fram mallen...
                                                fraga_mallar.Text = "Dokumentmallar"
                                                fraga_mallar.Label1.Text = "För att öppna en mall, dubbelklicka på raden."
                                                fraga_mallar.Panel2.Height = 52
                                                fraga_mallar.ShowButtons = False
                                                fraga_mallar.Button5.Enabled = False
                                                fraga_mallar.Button5.Visible = True
                                                ' Both buttons are placed around half the width of
                                                ' frmdepstt. With a width of 400 and Button5 75
                                                ' wide, Button5 sits at 117 and Button1 at 208.
                                                fraga_mallar.Button5.Left = (frmdepstt.Width / 2) - fraga_mallar.Button5.Width - 8
                                                fraga_mallar.Button1.Left = (frmdepstt.Width / 2) + 8
                                                fraga_mallar.visamallcol()
                                                fraga_mallar.visamallar("")

                                                If fraga_mallar.ShowDialog = Windows.Forms.DialogResult.OK Then
                                                    'kontraktförslag fixar koll på avtal, mallar och textersättningar
                                                    Dim kontraktsgrejer As New kontrakt.ContractDocumentFiller
                                                    Dim räknare As Integer = 0
                                                    ' Finds a free file name:
                                                    ' Depositionsutbetalning.doc, then
                                                    ' Depositionsutbetalning1.doc, 2 and so on, so
                                                    ' earlier letters are never overwritten.
                                                    valdmall = DalrorioMDI.progsetting.databaspath & "Dokument\Depositionsutbetalning.doc"
                                                    Do Until System.IO.File.Exists(valdmall) = False
                                                        räknare = räknare + 1
                                                        valdmall = DalrorioMDI.progsetting.databaspath & "Dokument\Depositionsutbetalning" & räknare & ".doc"
                                                    Loop
                                                    ' The chosen template is copied and only the copy is
                                                    ' filled in. SelectedItems(0) needs a selected row
                                                    ' when the dialog returns OK.
                                                    System.IO.File.Copy(fraga_mallar.ListView1.SelectedItems(0).Tag, valdmall)

                                                    ' The filler needs the connection and settings
                                                    ' before ReplaceText. That call receives the copied
                                                    ' file, the contract carrying the payout details,
                                                    ' four Nothing arguments and True.
                                                    kontraktsgrejer.Conn = DalrorioMDI.connobj
                                                    kontraktsgrejer.progsetting = DalrorioMDI.progsetting
                                                    ' The Dokument row is added only when text
                                                    ' replacement succeeded. Hyresgäst-ID comes from the
                                                    ' first tenant, so the contract needs at least one
                                                    ' tenant. visa -1 is the stored true value.
                                                    If kontraktsgrejer.ReplaceText(valdmall, av, Nothing, Nothing, Nothing, Nothing, True) = True Then
                                                        ' The row records the letter's description, its path
                                                        ' in both filnamn and filpath, and the contract and
                                                        ' first tenant it belongs to. It is appended through
                                                        ' AddNew and Update on a Recordset over the whole
                                                        ' table.
                                                        cmd = "SELECT * FROM Dokument;"
                                                        Dim rsdok As New ADODB.Recordset
                                                        rsdok.Open(cmd, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                                        rsdok.AddNew()
                                                        rsdok.Fields("Dokumenttyp-ID").Value = 1
                                                        rsdok.Fields("Beskrivning").Value = "Depositionsutbetalning"
                                                        rsdok.Fields("mallnamn").Value = ""
                                                        rsdok.Fields("filnamn").Value = valdmall
                                                        rsdok.Fields("filpath").Value = valdmall
                                                        rsdok.Fields("Avtals-ID").Value = av.ID
                                                        rsdok.Fields("Hyresgäst-ID").Value = av.Hyresgäster(0).HyresgästID
                                                        rsdok.Fields("Hyresobjekt-ID").Value = 0
                                                        rsdok.Fields("visa").Value = -1
                                                        rsdok.Fields("Låstav").Value = 0
                                                        rsdok.Update()
                                                        rsdok.Close()
                                                        rsdok = Nothing
                                                    End If
                                                End If
                                                fraga_mallar = Nothing
                                            End If
                                            frmdepstt = Nothing
                                        End If
                                        ' The contra account is Konto1 of the oldest ledger row of
                                        ' this deposit, the one with the lowest Deprad-ID. With no
                                        ' rows, kontonr stays empty.
                                        cmd = "SELECT * FROM Depositionsreskontra WHERE [Deposition-ID] = " & deposid & " ORDER BY [Deprad-ID];"
                                        Dim rs2 As New ADODB.Recordset
                                        rs2.Open(cmd, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                        ' Only the first row in Deprad-ID order is read. Its
                                        ' Konto1 becomes the contra account for the refund row
                                        ' written below.
                                        If rs2.EOF = False Then
                                            kontonr = rs2.Fields("Konto1").Value
                                        End If
                                        rs2.Close()
                                        rs2 = Nothing

                                        ' A second Recordset over the whole ledger table is opened
                                        ' for AddNew. The earlier one was closed after reading the
                                        ' contra account.
                                        cmd = "SELECT * FROM Depositionsreskontra;"
                                        rs2 = New ADODB.Recordset
                                        rs2.Open(cmd, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                        ' The refund row books Belopp on both sides. Konto1 is the
                                        ' deposit account DP, taken from the owner's own chart
                                        ' when egenkontoplan is on and from the common accounts
                                        ' otherwise. Konto2 is the contra account found above.
                                        rs2.AddNew()
                                        rs2.Fields("Deposition-ID").Value = deposid
                                        ' Datum comes from återbetaldnär on the fresh read, so the
                                        ' refund row is dated by what ÄndraDeposition stored
                                        ' there.
                                        rs2.Fields("Datum").Value = rs.Fields("återbetaldnär").Value
                                        ' Belopp goes to both Belopp1 and Belopp2. A deposit of
                                        ' 4500 gives 4500 on each side and a note showing 4500
                                        ' grouped with the culture's thousands separator, because
                                        ' the format rounds to whole kronor.
                                        rs2.Fields("Belopp1").Value = rs.Fields("Belopp").Value
                                        If DalrorioMDI.progsetting.egenkontoplan = True Then
                                            ' The owner's own chart is reached through contract,
                                            ' object, property and owner. Any missing link in that
                                            ' chain throws before the row is saved.
                                            rs2.Fields("Konto1").Value = av.Hyresobjekt.Fastighet.Ägare.bokföringskonton.DP
                                        Else
                                            rs2.Fields("Konto1").Value = DalrorioMDI.Database_bokfkonton.DP
                                        End If

                                        rs2.Fields("Kst1").Value = ""
                                        ' A cost centre is written only when cost centres are on
                                        ' and the account is marked kst in the chart that applies.
                                        ' Otherwise Kst stays empty. The account must exist in
                                        ' that chart for the lookup to return an entry.
                                        If DalrorioMDI.progsetting.kst = True Then
                                            If DalrorioMDI.progsetting.egenkontoplan = True Then
                                                ' The lookup result is read directly for its kst
                                                ' flag. When the account is not in the chart and the
                                                ' lookup returns Nothing, this line throws, and the
                                                ' empty Catch ends the handler before Update, so no
                                                ' refund row is saved.
                                                If av.Hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(rs2.Fields("Konto1").Value).kst = True Then
                                                    rs2.Fields("Kst1").Value = av.Hyresobjekt.Fastighet.Kst
                                                End If
                                            Else
                                                If DalrorioMDI.Database_kontoplan.GetObjektFromkonto(rs2.Fields("Konto1").Value).kst = True Then
                                                    rs2.Fields("Kst1").Value = av.Hyresobjekt.Fastighet.Kst
                                                End If
                                            End If
                                        End If
                                        ' Kostb1, and Kostb2 below, both take the owner's Kostb
                                        ' whatever the kst setting. Only the Kst columns depend on
                                        ' that setting.
                                        rs2.Fields("Kostb1").Value = av.Hyresobjekt.Fastighet.Ägare.Kostb
                                        rs2.Fields("Belopp2").Value = rs.Fields("Belopp").Value
                                        ' Konto2 takes kontonr as found above. A deposit without
                                        ' earlier ledger rows therefore books the refund against
                                        ' an empty account.
                                        rs2.Fields("Konto2").Value = kontonr
                                        rs2.Fields("Kst2").Value = ""
                                        If DalrorioMDI.progsetting.kst = True Then
                                            If DalrorioMDI.progsetting.egenkontoplan = True Then
                                                If av.Hyresobjekt.Fastighet.Ägare.kontoplan.GetObjektFromkonto(rs2.Fields("Konto2").Value).kst = True Then
                                                    rs2.Fields("Kst2").Value = av.Hyresobjekt.Fastighet.Kst
                                                End If
                                            Else
                                                If DalrorioMDI.Database_kontoplan.GetObjektFromkonto(rs2.Fields("Konto2").Value).kst = True Then
                                                    rs2.Fields("Kst2").Value = av.Hyresobjekt.Fastighet.Kst
                                                End If
                                            End If
                                        End If
                                        rs2.Fields("Kostb2").Value = av.Hyresobjekt.Fastighet.Ägare.Kostb
                                        ' Flags use -1 for true and 0 for false, so this row is
                                        ' marked as a refund only.
                                        rs2.Fields("inbetalning").Value = 0 'False
                                        rs2.Fields("återbetalning").Value = -1
                                        rs2.Fields("kvittning").Value = 0
                                        ' Stored as text: the short date and short time joined by
                                        ' a space.
                                        rs2.Fields("Skapadnär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                                        ' Stays 0 when no user is logged in.
                                        rs2.Fields("SkapadAv").Value = 0
                                        If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                                            rs2.Fields("SkapadAv").Value = DalrorioMDI.progsetting.CurrentUser.ID
                                        End If
                                        rs2.Fields("Notering").Value = "Deposition återbetald " & Format(rs.Fields("Belopp").Value, "##,##0") & " kr"
                                        ' Journal 0 leaves the row unjournaled. It therefore
                                        ' counts towards "EJ journalförd reskontra" until the
                                        ' stamping step sets a journal number.
                                        rs2.Fields("Journal").Value = 0
                                        rs2.Fields("Journalfil").Value = ""
                                        ' Update writes the refund row. The identity query that
                                        ' follows must run on the same connection before anything
                                        ' else inserts there, because @@IDENTITY returns that
                                        ' connection's most recent identity value.
                                        rs2.Update()
                                        ' The new Deprad-ID is read as the connection's last
                                        ' identity after Update. It is kept in dprl so the stamping
                                        ' step can find the row.
                                        deprid = DalrorioMDI.connobj.Execute("SELECT @@IDENTITY").Fields(0).Value
                                        ' The id is stored in dprl as an Int64, so the stamping
                                        ' loop can read each item back as Int64.
                                        dprl.Add(deprid)
                                        rs2.Close()
                                        rs2 = Nothing
                                        ' The avis are reloaded and the contract is shown so the
                                        ' main view matches the new row.
                                        DalrorioMDI.LäsAvier(av, Nothing)
                                        If Not DalrorioMDI.frmMinaObjekt Is Nothing Then DalrorioMDI.frmMinaObjekt.VisaAvtal(av.ID)

                                        ' dprl holds exactly the one new row here, so journaling
                                        ' runs whenever direct journaling is enabled.
                                        If dprl.Count > 0 And DalrorioMDI.progsetting.skrivjournalerdirekt = True Then
                                            ' ta2 is a second Avisering helper set up only for
                                            ' journaling. ta, which handled the deposit change, is
                                            ' not reused for it.
                                            Dim ta2 As New Avisering.Class1
                                            Dim retur4 As String = ""
                                            Dim fel As Boolean = False
                                            Dim newjourdepfil As String
                                            Dim autojournr As Int64 = 0
                                            newjourdepfil = ""
                                            Dim detskaskrivas As String = ""
                                            ta2.progsetting = DalrorioMDI.progsetting
                                            ta2.conn = DalrorioMDI.connobj
                                            ' progversion is the running assembly's version
                                            ' string. It is handed to the helper before the
                                            ' journal is written.
                                            ta2.progversion = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString
                                            ' The last deposit journal number is fetched before
                                            ' the journal is written. It names the journal, and
                                            ' with a "D" prefix it also names the SIE export.
                                            retur4 = ta2.LastDepjournalnr()
                                            ta2.mykoder = DalrorioMDI.Database_koder
                                            ta2.ägarcoll = DalrorioMDI.Database_ägarecoll
                                            ta2.kontoplan = DalrorioMDI.Database_kontoplan
                                            ' SkrivDepositionsjournal gets the journal number,
                                            ' newjourdepfil, the owner's id and False. When it
                                            ' returns False, nothing is exported or stamped, yet
                                            ' "Klart!" is still shown below.
                                            If ta2.SkrivDepositionsjournal(retur4, newjourdepfil, av.Hyresobjekt.Fastighet.Ägare.ID, False) = True Then
                                                'nu sparas filen i databasen med namn och path och ett depositionsjournalnummer skapas i filnamnet och return-talet!
                                                Try
                                                    'här görs då eventuell överföring :-)...
                                                    If DalrorioMDI.progsetting.koppling_vismaadministration = True Then
                                                        ' Only the first connection setting that is on is
                                                        ' used. On the first three paths a successful export
                                                        ' only opens the matching transfer view and leaves
                                                        ' fel False, so no rows are stamped. fel becomes
                                                        ' True when the generic SIE export succeeds, or when
                                                        ' none of the four conditions holds.
                                                        If ta2.SparaSIEData("D" & retur4, DalrorioMDI.progsetting.kst, DalrorioMDI.progsetting.kostb, Nothing, av.Hyresobjekt.Fastighet.Ägare.ID, "") = True Then
                                                            ta2.VisaVismaAdminData(DalrorioMDI.Database_ägarecoll, DalrorioMDI.Database_kontoplan, av.Hyresobjekt.Fastighet.Ägare.ID)
                                                        End If
                                                    ElseIf DalrorioMDI.progsetting.koppling_fortnox = True Then
                                                        If ta2.SparaSIEData("D" & retur4, DalrorioMDI.progsetting.kst, DalrorioMDI.progsetting.kostb, Nothing, av.Hyresobjekt.Fastighet.Ägare.ID, "") = True Then
                                                            ta2.VisaFortnoxData(DalrorioMDI.Database_ägarecoll, DalrorioMDI.Database_kontoplan, av.Hyresobjekt.Fastighet.Ägare.ID)
                                                        End If
                                                    ElseIf DalrorioMDI.progsetting.koppling_vismabusiness = True Then
                                                        If ta2.SparaSIEData("D" & retur4, DalrorioMDI.progsetting.kst, DalrorioMDI.progsetting.kostb, Nothing, av.Hyresobjekt.Fastighet.Ägare.ID, "") = True Then
                                                            ta2.VisaVismaData(DalrorioMDI.Database_ägarecoll, DalrorioMDI.Database_kontoplan, av.Hyresobjekt.Fastighet.Ägare.ID)
                                                        End If
                                                    ElseIf DalrorioMDI.progsetting.AnvändSIE = True And Not DalrorioMDI.progsetting.company = "Solneren AB" Then
                                                        If ta2.SparaSIEData("D" & retur4, DalrorioMDI.progsetting.kst, DalrorioMDI.progsetting.kostb, Nothing, av.Hyresobjekt.Fastighet.Ägare.ID, detskaskrivas) = True Then
                                                            fel = True
                                                        End If
                                                    Else
                                                        fel = True
                                                    End If
                                                Catch ex As Exception
                                                    ' Export errors are shown, but the flow goes on: the
                                                    ' avis are reloaded and "Klart!" still appears.
                                                    MsgBox("Fel efter depositionsjournalen." & rad & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Fel")
                                                End Try
                                                ' The avis are reloaded after the export attempt
                                                ' whether it succeeded, failed or threw.
                                                DalrorioMDI.LäsAvier(av, Nothing)
                                            End If
                                            MsgBox("Klart!", MsgBoxStyle.Information, "Depositionsjournal")
                                            ' Stamps every new row with the journal number and the
                                            ' journal file name. A failing update is ignored, so
                                            ' that row keeps Journal as it was.
                                            If fel = True Then
                                                For Each depprid As Int64 In dprl
                                                    Try
                                                        ' The two values go into separate UPDATE statements
                                                        ' as quoted text. If the second statement fails, the
                                                        ' row keeps the new journal number but its old
                                                        ' journalfil.
                                                        DalrorioMDI.connobj.Execute("UPDATE Depositionsreskontra SET journal = '" & retur4 & "' WHERE ([Deprad-ID] = " & depprid & ")")
                                                        DalrorioMDI.connobj.Execute("UPDATE Depositionsreskontra SET journalfil = '" & newjourdepfil & "' WHERE ([Deprad-ID] = " & depprid & ")")
                                                    Catch ex As Exception

                                                    End Try
                                                Next
                                            End If
                                        End If
                                        ' This message follows the refund whenever the fresh read
                                        ' found the deposit, whether or not journaling ran.
                                        MsgBox("Depositionen är nu återbetald.", MsgBoxStyle.Information, "Deposition")
                                    End If
                                    rs.Close()
                                    ' rs is set to Nothing here, so the close at the end of the
                                    ' branch is skipped on this path.
                                    rs = Nothing
                                    Me.Visa()
                                ElseIf båda = True Then
                                    ' KvittaDeposition returns the Deprad-IDs of the rows it
                                    ' created. Nothing or an empty collection skips both the date
                                    ' update and the journaling.
                                    Dim dpl As Collection = ta.KvittaDeposition(av, DalrorioMDI.Database_bokfkonton)
                                    'visning av depositionsreskontran som skapats...
                                    If Not dpl Is Nothing Then
                                        If dpl.Count > 0 Then

                                            'om avtalsdelen är klar med 0 i belopp skall återbetaldnär läggas in...
                                            cmd = "SELECT * FROM Deposition WHERE [Deposition-ID] = " & deposid & ";"
                                            ' rs is still open from the first read, so it is
                                            ' closed before the re-query that checks the remaining
                                            ' amount.
                                            rs.Close()
                                            rs = New ADODB.Recordset
                                            rs.Open(cmd, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                            If rs.EOF = False Then
                                                ' When offsetting leaves Belopp at 0, återbetaldnär
                                                ' is set to today's short date. Any remainder above
                                                ' 0 leaves the deposit open.
                                                If rs.Fields("Belopp").Value = 0 Then
                                                    ' The date is stored as text in the short date
                                                    ' format. The journal rows' Skapadnär uses the same
                                                    ' form for its date part.
                                                    rs.Fields("återbetaldnär").Value = Now.ToShortDateString
                                                    rs.Update()
                                                End If
                                            End If
                                            rs.Close()
                                            ' rs is cleared here. When dpl is Nothing or empty
                                            ' this block is skipped, rs stays open, and the close
                                            ' at the end of the branch handles it.
                                            rs = Nothing

                                            ' dpl.Count is already known to be positive here. This
                                            ' block repeats the refund-path journaling with dpl in
                                            ' place of dprl.
                                            If dpl.Count > 0 And DalrorioMDI.progsetting.skrivjournalerdirekt = True Then
                                                ' The journaling below mirrors the refund path step
                                                ' for step, with new local variables of the same
                                                ' names inside this block.
                                                Dim ta2 As New Avisering.Class1
                                                Dim retur4 As String = ""
                                                Dim fel As Boolean = False
                                                Dim newjourdepfil As String
                                                Dim autojournr As Int64 = 0
                                                newjourdepfil = ""
                                                Dim detskaskrivas As String = ""

                                                ta2.progsetting = DalrorioMDI.progsetting
                                                ta2.conn = DalrorioMDI.connobj
                                                ta2.progversion = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString
                                                retur4 = ta2.LastDepjournalnr()
                                                ta2.mykoder = DalrorioMDI.Database_koder
                                                ta2.ägarcoll = DalrorioMDI.Database_ägarecoll
                                                ta2.kontoplan = DalrorioMDI.Database_kontoplan

                                                If ta2.SkrivDepositionsjournal(retur4, newjourdepfil, av.Hyresobjekt.Fastighet.Ägare.ID, False) = True Then
                                                    'nu sparas filen i databasen med namn och path och ett depositionsjournalnummer skapas i filnamnet och return-talet!
                                                    Try
                                                        'här görs då eventuell överföring :-)...
                                                        If DalrorioMDI.progsetting.koppling_vismaadministration = True Then
                                                            If ta2.SparaSIEData("D" & retur4, DalrorioMDI.progsetting.kst, DalrorioMDI.progsetting.kostb, Nothing, av.Hyresobjekt.Fastighet.Ägare.ID, "") = True Then
                                                                ta2.VisaVismaAdminData(DalrorioMDI.Database_ägarecoll, DalrorioMDI.Database_kontoplan, av.Hyresobjekt.Fastighet.Ägare.ID)
                                                            End If
                                                        ElseIf DalrorioMDI.progsetting.koppling_fortnox = True Then
                                                            If ta2.SparaSIEData("D" & retur4, DalrorioMDI.progsetting.kst, DalrorioMDI.progsetting.kostb, Nothing, av.Hyresobjekt.Fastighet.Ägare.ID, "") = True Then
                                                                ta2.VisaFortnoxData(DalrorioMDI.Database_ägarecoll, DalrorioMDI.Database_kontoplan, av.Hyresobjekt.Fastighet.Ägare.ID)
                                                            End If
                                                        ElseIf DalrorioMDI.progsetting.koppling_vismabusiness = True Then
                                                            If ta2.SparaSIEData("D" & retur4, DalrorioMDI.progsetting.kst, DalrorioMDI.progsetting.kostb, Nothing, av.Hyresobjekt.Fastighet.Ägare.ID, "") = True Then
                                                                ta2.VisaVismaData(DalrorioMDI.Database_ägarecoll, DalrorioMDI.Database_kontoplan, av.Hyresobjekt.Fastighet.Ägare.ID)
                                                            End If
                                                        ElseIf DalrorioMDI.progsetting.AnvändSIE = True And Not DalrorioMDI.progsetting.company = "Solneren AB" Then
                                                            If ta2.SparaSIEData("D" & retur4, DalrorioMDI.progsetting.kst, DalrorioMDI.progsetting.kostb, Nothing, av.Hyresobjekt.Fastighet.Ägare.ID, detskaskrivas) = True Then
                                                                fel = True
                                                            End If
                                                        Else
                                                            fel = True
                                                        End If
                                                    Catch ex As Exception
                                                        MsgBox("Fel efter depositionsjournalen." & rad & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Fel")
                                                    End Try
                                                    DalrorioMDI.LäsAvier(av, Nothing)
                                                End If
                                                MsgBox("Klart!", MsgBoxStyle.Information, "Depositionsjournal")
                                                If fel = True Then
                                                    ' Each item in dpl is converted to Int64 and used as
                                                    ' a row id.
                                                    For Each depprid As Int64 In dpl
                                                        Try
                                                            DalrorioMDI.connobj.Execute("UPDATE Depositionsreskontra SET journal = '" & retur4 & "' WHERE ([Deprad-ID] = " & depprid & ")")
                                                            DalrorioMDI.connobj.Execute("UPDATE Depositionsreskontra SET journalfil = '" & newjourdepfil & "' WHERE ([Deprad-ID] = " & depprid & ")")
                                                        Catch ex As Exception

                                                        End Try
                                                    Next
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' The tree is rebuilt after the offset path whether or not any
                                    ' rows were created or journaled.
                                    Me.Visa()
                                ElseIf kvar = True Then
                                    ' When only kvar is set, the tree is rebuilt without any
                                    ' message.
                                    Me.Visa()
                                Else
                                    MsgBox("Depositionen är nu ändrad.", MsgBoxStyle.Information, "Deposition")
                                End If
                            End If
                        Else
                            MsgBox("Depositionen är redan återbetald", MsgBoxStyle.Information, "Deposition")
                        End If
                        ' On the refund path rs is already Nothing. On the other paths the
                        ' Recordset from the first read is still open and is closed here, unless
                        ' the offset path has already closed it.
                        If Not rs Is Nothing Then rs.Close()
                        rs = Nothing
                    Else
                        ' The header tests from here on run in order, and many of them use
                        ' contains (> -1). A header that contains both "Rondering" and a later
                        ' keyword therefore goes to the rounding branch.
                        If TreeView1.SelectedNode.Parent.Text.IndexOf("Nyheter") = 0 Then
                            ' frm is created before anything is checked. When no news exists it is
                            ' created but never shown, and the "no news" message appears instead.
                            Dim frm As New frmVisanyheter
                            Dim rs As ADODB.Recordset
                            Dim nyhet As cl_skapa.Nyhet
                            Dim cmd As String = ""
                            Dim nyhetid As Int64 = 0
                            Try
                                ' Tag is a five-character prefix followed by the news id, so
                                ' "?????42" gives 42. A shorter or non-numeric tag gives 0, which
                                ' selects the first news item.
                                nyhetid = TreeView1.SelectedNode.Tag.Substring(5, TreeView1.SelectedNode.Tag.Length - 5)
                            Catch ex As Exception
                                nyhetid = 0
                            End Try

                            ' The user filter and the Datum order match the root news branch
                            ' below, so both lists show the same items in the same order.
                            If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                                ' With a logged-in user, only that user's news is listed, oldest
                                ' first.
                                cmd = "SELECT * FROM Nyheter WHERE [Användar-ID] = " & DalrorioMDI.progsetting.CurrentUser.ID & " ORDER BY Datum;"
                            Else
                                cmd = "SELECT * FROM Nyheter ORDER BY Datum;"
                            End If
                            rs = New ADODB.Recordset
                            rs.Open(cmd, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            While rs.EOF = False
                                ' Each row becomes a cl_skapa.Nyhet built from its id, heading,
                                ' text, read flag and url, and the object itself is added to the
                                ' combo box.
                                nyhet = New cl_skapa.Nyhet(rs.Fields("Nyheter-ID").Value, rs.Fields("Rubrik").Value, rs.Fields("Text").Value, rs.Fields("Läst").Value, rs.Fields("url").Value)
                                frm.ComboBoxEx1.Items.Add(nyhet)
                                rs.MoveNext()
                            End While
                            rs.Close()
                            rs = Nothing
                            If frm.ComboBoxEx1.Items.Count > 0 Then
                                For Each nyhet In frm.ComboBoxEx1.Items
                                    ' Selects the matching news item. A non-zero id that matches
                                    ' nothing leaves no selection.
                                    If nyhet.ID = nyhetid Then
                                        frm.ComboBoxEx1.SelectedItem = nyhet
                                        Exit For
                                    End If
                                Next
                                ' A zero id comes from a tag that failed to parse or from a
                                ' literal 0. It selects the first item, which is the oldest by
                                ' Datum.
                                If nyhetid = 0 Then
                                    frm.ComboBoxEx1.SelectedIndex = 0
                                End If
                                frm.BackColor = DalrorioMDI.progsetting.col2
                                frm.Panel1.BackColor = DalrorioMDI.progsetting.col2
                                frm.ButtonX1.BackColor = DalrorioMDI.progsetting.col1
                                ' The dialog is modal and its result is ignored. This window stays
                                ' open and the tree is not rebuilt.
                                frm.ShowDialog()
                            Else
                                MsgBox("Det finns inga nyheter att visa.", MsgBoxStyle.Information, "Nyheter")
                            End If
                            frm = Nothing
                            Exit Sub
                        ElseIf TreeView1.SelectedNode.Parent.Text.IndexOf("Odisponibla objekt") > -1 Then
                            ' Tag holds the object itself.
                            ho = TreeView1.SelectedNode.Tag
                            If Not DalrorioMDI.frmMinaObjekt Is Nothing And Not ho Is Nothing Then
                                If Not DalrorioMDI.frmMinaObjekt.Visaangivetobjekt(ho) Then
                                    If DalrorioMDI.frmMinaObjekt.CheckBox2.Checked = True Then
                                        visas_i_datagrid = True
                                    ElseIf DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = True Then
                                        val_i_rad = True
                                    End If
                                    DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = True
                                    DalrorioMDI.frmMinaObjekt.VisaObjekt(Nothing, ho.Namn, Nothing)
                                    DalrorioMDI.frmMinaObjekt.Visaangivetobjekt(ho)
                                    DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = False
                                    If visas_i_datagrid = True Then
                                        DalrorioMDI.frmMinaObjekt.CheckBox2.Checked = True
                                    ElseIf val_i_rad = True Then
                                        DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = True
                                    End If
                                End If
                            End If
                            ' This window closes once the object list has been steered, as in the
                            ' guarantee branch.
                            Me.Close()
                            Exit Sub
                        ElseIf TreeView1.SelectedNode.Parent.Text.IndexOf("Rondering") > -1 Then
                            Dim rid As Int64
                            ' The tag is converted implicitly to Int64, so a tag holding text that
                            ' is not a number throws into the empty Catch.
                            rid = TreeView1.SelectedNode.Tag

                            ' The image index, not the tag, decides whether the id belongs to a
                            ' round event (11) or a round (12). Any other index does nothing.
                            If TreeView1.SelectedNode.ImageIndex = 11 Then
                                'planerad rondering!
                                Dim frm As New frmrondering
                                ' Caches are reloaded before the lookup so a newly created round
                                ' or event is found.
                                DalrorioMDI.Läsrondhändelsetyper()
                                DalrorioMDI.Läsrondering()
                                Dim rh As cl_teknik.rondhändelse
                                ' The event is looked up after the reload. If it is not found,
                                ' reading planerad throws and nothing opens.
                                rh = DalrorioMDI.Database_rondhändelsecoll.GetObjektFromID(rid)
                                ' The first eight characters of the "yyyy-MM-dd" text plus "01"
                                ' give the first of that month. Adding one month and subtracting
                                ' one day gives its last day, for example the 29th in a leap-year
                                ' February.
                                frm.MonthCalendar1.SelectionStart = CDate(rh.planerad.Substring(0, 8) & "01")
                                frm.MonthCalendar1.SelectionEnd = CDate(rh.planerad.Substring(0, 8) & "01").AddMonths(1).AddDays(-1)
                                ' After the calendar range is set, Visafastighet, visahändelser,
                                ' visaansvariga and Visa run in that order, and then the form is
                                ' shown modally.
                                frm.Visafastighet(rh.rondering.fastighet)
                                frm.visahändelser(Nothing)
                                frm.visaansvariga(Nothing)
                                frm.Visa()
                                frm.ShowDialog()
                                frm = Nothing
                            ElseIf TreeView1.SelectedNode.ImageIndex = 12 Then
                                Dim frm As New frmrondering
                                DalrorioMDI.Läsrondhändelsetyper()
                                DalrorioMDI.Läsrondering()
                                Dim ro As cl_teknik.rondering
                                ' The steps match the event path, but the round itself is looked
                                ' up by id, and its datum supplies the month for the calendar
                                ' range.
                                ro = DalrorioMDI.Database_ronderingcoll.GetObjektFromID(rid)
                                frm.MonthCalendar1.SelectionStart = CDate(ro.datum.Substring(0, 8) & "01")
                                frm.MonthCalendar1.SelectionEnd = CDate(ro.datum.Substring(0, 8) & "01").AddMonths(1).AddDays(-1)
                                frm.Visafastighet(ro.fastighet)
                                frm.visahändelser(Nothing)
                                frm.visaansvariga(Nothing)
                                frm.Visa()
                                frm.ShowDialog()
                                frm = Nothing
                            End If
                            ' Neither rounding path rebuilds the tree or closes this window, and
                            ' an image index other than 11 or 12 only reaches this Exit Sub.
                            Exit Sub
                        ElseIf TreeView1.SelectedNode.Parent.Text.IndexOf("procentuppräknas") > 0 Then
                            ' The test above uses > 0, which requires the text to appear after the
                            ' first character. A header that begins with "procentuppräknas" does
                            ' not match, unlike the contains tests that use > -1.
                            Dim frmproc As New frmÄndrahyra

                            ' visaguide chooses the guided panel, whose name ends in 1, or the
                            ' plain panel, and both CurrentPanel and StartPanel are set to that
                            ' panel. The same choice recurs in the other dialog branches.
                            If DalrorioMDI.progsetting.visaguide = True Then
                                frmproc.CurrentPanel = frmproc.Panel_proc1
                                frmproc.StartPanel = frmproc.Panel_proc1
                            Else
                                frmproc.CurrentPanel = frmproc.Panel_proc
                                frmproc.StartPanel = frmproc.Panel_proc
                            End If
                            frmproc.ShowDialog()
                            frmproc = Nothing
                            ' The tree is rebuilt after the dialog closes, whatever its result.
                            Visa()
                            Exit Sub
                        ElseIf TreeView1.SelectedNode.Parent.Text.IndexOf("Förskott") = 0 Then
                            Dim frma As New Avisera
                            Dim forr As cl_skapa.forskott
                            ' Tag holds the advance-payment record that is handed to the dialog.
                            forr = TreeView1.SelectedNode.Tag
                            ' The record from Tag is handed to the dialog as aktfors before any
                            ' panel is chosen.
                            frma.aktfors = forr
                            If DalrorioMDI.progsetting.visaguide = True Then
                                frma.CurrentPanel = frma.Panel_För1
                                frma.StartPanel = frma.Panel_För1
                            Else
                                frma.CurrentPanel = frma.Panel_För
                                frma.StartPanel = frma.Panel_För
                            End If
                            ' The main window's help file is attached to the dialog's HelpProvider
                            ' before the dialog is shown.
                            frma.HelpProvider1.HelpNamespace = DalrorioMDI.HelpFileName
                            frma.ShowDialog()
                            frma = Nothing
                            ' Unlike the rounding branch, the tree is rebuilt after the
                            ' advance-payment dialog closes, whatever its result.
                            Visa()
                            Exit Sub
                        ElseIf TreeView1.SelectedNode.Parent.Text.IndexOf("Bostadsr") = 0 Then
                            ' Only this sub-branch acts. Other parent texts starting with
                            ' "Bostadsr" do nothing, and no later branch is tried.
                            If TreeView1.SelectedNode.Parent.Text.IndexOf("Bostadsrätter under utmätning") = 0 Then
                                ' Tag holds the object itself, as in the unavailable-objects
                                ' branch, and the same checkbox save and restore steps follow.
                                ho = TreeView1.SelectedNode.Tag
                                If Not DalrorioMDI.frmMinaObjekt Is Nothing And Not ho Is Nothing Then
                                    If Not DalrorioMDI.frmMinaObjekt.Visaangivetobjekt(ho) Then
                                        If DalrorioMDI.frmMinaObjekt.CheckBox2.Checked = True Then
                                            visas_i_datagrid = True
                                        ElseIf DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = True Then
                                            val_i_rad = True
                                        End If
                                        DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = True
                                        DalrorioMDI.frmMinaObjekt.VisaObjekt(Nothing, ho.Namn, Nothing)
                                        DalrorioMDI.frmMinaObjekt.Visaangivetobjekt(ho)
                                        DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = False
                                        If visas_i_datagrid = True Then
                                            DalrorioMDI.frmMinaObjekt.CheckBox2.Checked = True
                                        ElseIf val_i_rad = True Then
                                            DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = True
                                        End If
                                    End If
                                End If
                                Me.Close()
                                Exit Sub
                            End If
                        ElseIf TreeView1.SelectedNode.Parent.Text.IndexOf("Åtgärder") = 0 Then
                            ' Rights are checked only when hartf is set and a user is logged in;
                            ' without a user, the edit proceeds. The inspection and fault branches
                            ' check AnvändaTF without the hartf condition.
                            If DalrorioMDI.progsetting.hartf = True Then
                                If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                                    If DalrorioMDI.progsetting.CurrentUser.rights.AnvändaTF = False Then
                                        Exit Sub
                                    End If
                                End If
                            End If

                            ' Tag holds the action, and Change_Åtgärd returns the edited one.
                            a = TreeView1.SelectedNode.Tag
                            ' Change_Åtgärd returns the edited action or Nothing. A Nothing result
                            ' leaves the node, its label and the caches untouched.
                            a = d.Change_Åtgärd(a, tmp)
                            If Not a Is Nothing Then
                                ' The label follows the edited description even when the action is
                                ' not done, and the node then stays in place.
                                TreeView1.SelectedNode.Text = a.beskrivning
                                ' Pictures and actions are reloaded before the count, so the main
                                ' window's caches include the edit before the node may be removed.
                                DalrorioMDI.Läsbilder()
                                DalrorioMDI.LäsÅtgärder()
                                If a.utförd = True Then
                                    Dim räknare As Integer = 0
                                    ' The count includes the selected node, which is removed next,
                                    ' so three children give "Åtgärder (2)". When it was the only
                                    ' child, the parent's label and icon are reset.
                                    For Each node As TreeNode In TreeView1.SelectedNode.Parent.Nodes
                                        räknare = räknare + 1
                                    Next
                                    If räknare = 1 Then
                                        TreeView1.SelectedNode.Parent.SelectedImageIndex = 0
                                        TreeView1.SelectedNode.Parent.Text = "Åtgärder"
                                    Else
                                        TreeView1.SelectedNode.Parent.Text = "Åtgärder (" & räknare - 1 & ")"
                                    End If
                                    TreeView1.SelectedNode.Remove()
                                End If
                            End If
                        ElseIf TreeView1.SelectedNode.Parent.Text.IndexOf("Planerade åtgärder") > -1 Then
                            If DalrorioMDI.progsetting.hartf = True Then
                                If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                                    If DalrorioMDI.progsetting.CurrentUser.rights.AnvändaTF = False Then
                                        Exit Sub
                                    End If
                                End If
                            End If

                            ' Tag holds a cl_skapa.planåtg that points at an object (ho) or a
                            ' property (fa). The object is tried first, and when both are Nothing
                            ' nothing opens.
                            Dim pl As cl_skapa.planåtg
                            pl = TreeView1.SelectedNode.Tag
                            If Not pl.ho Is Nothing Then
                                Dim d2 As New cl_teknik.Class1
                                Dim f2 As cl_skapa.Fastighet = Nothing
                                d2.progsetting = DalrorioMDI.progsetting
                                d2.Conn = DalrorioMDI.connobj
                                d2.intervallcoll = DalrorioMDI.Database_intervallcoll
                                ' Planned actions are loaded before the code and action
                                ' collections are handed to d2, and again after the dialog to pick
                                ' up edits.
                                DalrorioMDI.LäsPlaneradeÅtgärder()
                                d2.planåtgkodcoll = DalrorioMDI.Database_planåtgkodcoll
                                d2.planåtgcoll = DalrorioMDI.Database_planåtgcoll
                                ' f2 starts as Nothing, so the object's property is always used
                                ' here.
                                If f2 Is Nothing Then
                                    f2 = pl.ho.Fastighet
                                End If
                                ' The dialog gets the object, its property, the interval
                                ' collection and the planned-action codes.
                                d2.Visaplaneradeåtgärder(pl.ho, f2, DalrorioMDI.Database_intervallcoll, DalrorioMDI.Database_planåtgkodcoll)
                                ' After the dialog, pictures, action codes, actions and planned
                                ' actions are reloaded in that order.
                                DalrorioMDI.Läsbilder()
                                DalrorioMDI.LäsÅtgärdskoder()
                                DalrorioMDI.LäsÅtgärder()
                                DalrorioMDI.LäsPlaneradeÅtgärder()
                            ElseIf Not pl.fa Is Nothing Then
                                Dim d3 As New cl_teknik.Class1
                                Dim f3 As cl_skapa.Fastighet = pl.fa
                                d3.progsetting = DalrorioMDI.progsetting
                                d3.Conn = DalrorioMDI.connobj
                                d3.intervallcoll = DalrorioMDI.Database_intervallcoll
                                DalrorioMDI.LäsPlaneradeÅtgärder()
                                d3.planåtgkodcoll = DalrorioMDI.Database_planåtgkodcoll
                                d3.planåtgcoll = DalrorioMDI.Database_planåtgcoll
                                If f3 Is Nothing Then
                                    f3 = pl.ho.Fastighet
                                End If
                                ' In this path pl.ho is Nothing, so the planned actions are shown
                                ' for the property f3 alone.
                                d3.Visaplaneradeåtgärder(pl.ho, f3, DalrorioMDI.Database_intervallcoll, DalrorioMDI.Database_planåtgkodcoll)
                                DalrorioMDI.Läsbilder()
                                DalrorioMDI.LäsÅtgärdskoder()
                                DalrorioMDI.LäsÅtgärder()
                                DalrorioMDI.LäsPlaneradeÅtgärder()
                            End If
                            ' The planned-action branch ends without rebuilding the tree or
                            ' closing the window.
                            Exit Sub
                        ElseIf TreeView1.SelectedNode.Parent.Text.IndexOf("Kom ihåg!") = 0 Then
                            ' The note is edited and only the label is updated; the tree is not
                            ' rebuilt.
                            p = TreeView1.SelectedNode.Tag
                            ' If Change_Postit returns Nothing, reading beskrivning on the next
                            ' line throws, and the empty Catch leaves the label as it was.
                            p = k.Change_Postit(p)
                            TreeView1.SelectedNode.Text = p.beskrivning
                            Exit Sub
                        ElseIf TreeView1.SelectedNode.Parent.Text.IndexOf("Besiktningar") > -1 Then
                            If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                                If DalrorioMDI.progsetting.CurrentUser.rights.AnvändaTF = False Then
                                    Exit Sub
                                End If
                            End If

                            Dim d2 As New cl_teknik.Class1
                            ' besikt starts as a new object but is replaced by the result of
                            ' Change_Besiktning, which may be Nothing.
                            Dim besikt As New cl_teknik.besiktning
                            Dim slettE As Boolean = False
                            Dim nybes As cl_teknik.besiktning
                            nybes = TreeView1.SelectedNode.Tag
                            d2.Conn = DalrorioMDI.connobj
                            d2.progsetting = DalrorioMDI.progsetting
                            ' The node is removed only when the returned inspection is marked
                            ' Utförd. A Nothing result leaves the tree as it is.
                            besikt = d2.Change_Besiktning(nybes, DalrorioMDI.Database_koder, slettE)
                            If Not besikt Is Nothing Then
                                ' Caches are reloaded only when an inspection came back, unlike
                                ' the fault branch, which reloads in every case that reaches its
                                ' end.
                                DalrorioMDI.Läsbilder()
                                DalrorioMDI.LäsÅtgärder()
                                DalrorioMDI.Läsbesiktningar(0)
                                If besikt.Utförd = True Then
                                    TreeView1.Nodes.Remove(TreeView1.SelectedNode)
                                End If
                            End If
                        ElseIf TreeView1.SelectedNode.Parent.Text.IndexOf("Felanmälningar") > -1 Then
                            If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                                If DalrorioMDI.progsetting.CurrentUser.rights.AnvändaTF = False Then
                                    Exit Sub
                                End If
                            End If

                            Dim fe As New cl_teknik.Class1
                            Dim felan As New cl_teknik.fel
                            Dim slettE As Boolean = False
                            Dim slettKO As Boolean = False
                            Dim nyfel As cl_teknik.fel
                            Dim mainans As New ArrayList
                            ' Tag holds the fault report. fe also receives the cached equipment,
                            ' room parts, users and external contacts that it works with.
                            nyfel = TreeView1.SelectedNode.Tag
                            fe.Conn = DalrorioMDI.connobj
                            fe.progsetting = DalrorioMDI.progsetting
                            fe.utrustning = DalrorioMDI.Database_Utrustning
                            fe.rumsdelar = DalrorioMDI.Database_rumsdelar
                            fe.myanvändare = DalrorioMDI.Database_Usercol
                            fe.myexterna = DalrorioMDI.Database_extkontcoll
                            ' slettE after Change_Fel decides whether the report is mailed as a
                            ' PDF. It goes to the external responsible contact when that contact
                            ' has an address; otherwise mainans stays empty.
                            felan = fe.Change_Fel(nyfel, DalrorioMDI.Database_koder, slettE, slettKO, Nothing)
                            If Not felan Is Nothing Then
                                If slettE = True Then
                                    If Not felan.Ansvarig_Extern Is Nothing Then
                                        If Not felan.Ansvarig_Extern.Epost = "" Then
                                            ' A styrelsemedlem carries the recipient's name and
                                            ' address, so mainans holds at most this one external
                                            ' contact.
                                            Dim stm As New cl_skapa.styrelsemedlem
                                            stm.namn = felan.Ansvarig_Extern.Namn
                                            stm.epost = felan.Ansvarig_Extern.Epost
                                            mainans.Add(stm)
                                        End If
                                    End If

                                    Dim strPathAndQuery As String = ""
                                    Dim strUrl As String = ""
                                    Dim rpt As New cl_teknik.rpt_fel
                                    Dim msginnehall As String = ""
                                    Dim pdfContent As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                                    Dim newtask As New cl_skapa.Class1
                                    newtask.progsetting = DalrorioMDI.progsetting
                                    newtask.Conn = DalrorioMDI.connobj
                                    strPathAndQuery = DalrorioMDI.progsetting.databaspath & "Dokument\"
                                    ' The PDF is named after löpnr, for example felanmälan_57.pdf.
                                    ' An old file with that name is deleted before export, and the
                                    ' new one after sending.
                                    strUrl = strPathAndQuery & "felanmälan_" & felan.löpnr & ".pdf"
                                    If System.IO.File.Exists(strUrl) Then
                                        System.IO.File.Delete(strUrl)
                                    End If
                                    rpt.conn = DalrorioMDI.connobj
                                    rpt.fel = felan
                                    ' The report is run with the connection and the fault report
                                    ' first, and its rendered document is then exported to strUrl.
                                    rpt.Run()
                                    pdfContent.Export(rpt.Document, strUrl)

                                    If Not felan.hyresobjekt Is Nothing Then
                                        ' The object's address takes precedence. For a property
                                        ' the first address is used, so it needs at least one.
                                        ' With neither set, the message body stays empty.
                                        msginnehall = "Felanmälan avser objekt " & felan.hyresobjekt.Namn & ", " & felan.hyresobjekt.Typ.Namn & " på adress " & felan.hyresobjekt.Adress.Adress & ", " & felan.hyresobjekt.Adress.Ort & ". Mer kontaktinformation finns på felanmälan."
                                    ElseIf Not felan.fast Is Nothing Then
                                        msginnehall = "Felanmälan avser fastighet " & felan.fast.Namn & " på adress " & felan.fast.adresser(0).Adress & ", " & felan.fast.adresser(0).Ort & ". Mer kontaktinformation finns på felanmälan."
                                    End If
                                    ' SendAEmail gets the PDF path, the text "Felanmälan", the
                                    ' recipient list and the message body. The list and the body
                                    ' may both be empty at this point.
                                    newtask.SendAEmail(strUrl, "Felanmälan", mainans, msginnehall)
                                    rpt = Nothing
                                    k = Nothing
                                    ' The PDF is deleted after sending, so no copy stays in the
                                    ' document folder.
                                    If System.IO.File.Exists(strUrl) Then
                                        System.IO.File.Delete(strUrl)
                                    End If
                                End If

                                ' utförd is text, and any non-empty value counts as done.
                                If felan.utförd <> "" Then
                                    TreeView1.Nodes.Remove(TreeView1.SelectedNode)
                                End If
                            End If
                            ' Caches are reloaded even when nothing was changed in the dialog.
                            DalrorioMDI.Läsbilder()
                            DalrorioMDI.LäsÅtgärdskoder()
                            DalrorioMDI.LäsÅtgärder()
                            DalrorioMDI.Läsfelanmälningar()
                        Else
                            If TreeView1.SelectedNode.Parent.Text.IndexOf("Kontraktförslag") > -1 Then
                                ' Only the SkapaKontrakt right is checked, and only when a user is
                                ' logged in.
                                If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                                    If DalrorioMDI.progsetting.CurrentUser.rights.SkapaKontrakt = False Then
                                        Exit Sub
                                    End If
                                End If

                                Dim kc As New kontrakt.ContractDocumentFiller
                                kc.Conn = DalrorioMDI.connobj
                                kc.progsetting = DalrorioMDI.progsetting
                                Dim dok As cl_skapa.dokument
                                ' Tag holds a cl_skapa.dokument. Its xmlid and type id choose
                                ' between the two ways of opening it.
                                dok = TreeView1.SelectedNode.Tag
                                ' Documents with an xmlid and type id 200 open through
                                ' JalroNex. All others open with the shell association of
                                ' dok.path.
                                If dok.xmlid <> "" And dok.typ.id = 200 Then
                                    Dim fdc As New JalroNex.Class1
                                    Dim fdok_un As String
                                    Dim fdok_pw As String
                                    Dim svrId As Integer
                                    ' With one common chart, the global credentials are used. With
                                    ' per-owner charts, the owner is found through ägare, then the
                                    ' property, then the object, then the contract, and the first
                                    ' match wins.
                                    If DalrorioMDI.progsetting.egenkontoplan = False Then
                                        fdok_un = DalrorioMDI.progsetting.fädokument_username
                                        fdok_pw = DalrorioMDI.progsetting.fädokument_password
                                        svrId = DalrorioMDI.progsetting.fädokument_server
                                        ' Class2 receives the document's xmlid together with the
                                        ' credentials and server id chosen for it.
                                        fdc.Class2(dok.xmlid, fdok_un, fdok_pw, svrId)
                                    Else
                                        ' A link that is present but has no owner further down,
                                        ' such as a property without Ägare, throws into the empty
                                        ' Catch before Class2 is called.
                                        If Not dok.ägare Is Nothing Then
                                            fdok_un = dok.ägare.fädokument_username
                                            fdok_pw = dok.ägare.fädokument_password
                                            svrId = dok.ägare.fädokument_server
                                            fdc.Class2(dok.xmlid, fdok_un, fdok_pw, svrId)
                                        ElseIf Not dok.fa Is Nothing Then
                                            fdok_un = dok.fa.Ägare.fädokument_username
                                            fdok_pw = dok.fa.Ägare.fädokument_password
                                            svrId = dok.fa.Ägare.fädokument_server
                                            fdc.Class2(dok.xmlid, fdok_un, fdok_pw, svrId)
                                        ElseIf Not dok.ho Is Nothing Then
                                            fdok_un = dok.ho.Fastighet.Ägare.fädokument_username
                                            fdok_pw = dok.ho.Fastighet.Ägare.fädokument_password
                                            svrId = dok.ho.Fastighet.Ägare.fädokument_server
                                            fdc.Class2(dok.xmlid, fdok_un, fdok_pw, svrId)
                                        ElseIf Not dok.avtal Is Nothing Then
                                            fdok_un = dok.avtal.Hyresobjekt.Fastighet.Ägare.fädokument_username
                                            fdok_pw = dok.avtal.Hyresobjekt.Fastighet.Ägare.fädokument_password
                                            svrId = dok.avtal.Hyresobjekt.Fastighet.Ägare.fädokument_server
                                            fdc.Class2(dok.xmlid, fdok_un, fdok_pw, svrId)
                                        Else
                                            MsgBox("Kan inte öppna dokumentet då det inte finns en referens till vilken ägare dokumentet tillhör.", MsgBoxStyle.Exclamation, "Egna inställningar per fastighetsägare")
                                        End If
                                    End If
                                Else
                                    System.Diagnostics.Process.Start(dok.path)
                                End If
                                Exit Sub
                            ElseIf TreeView1.SelectedNode.Parent.Text.IndexOf("Avier på inkasso") > -1 Then
                                Dim xa As Avisering.avi
                                ' Tag holds an Avisering.avi. Its object is navigated to as in the
                                ' guarantee branch, and the Avier tab is selected afterwards.
                                xa = TreeView1.SelectedNode.Tag
                                ho = xa.hyresobjekt
                                If Not DalrorioMDI.frmMinaObjekt Is Nothing And Not ho Is Nothing Then
                                    If Not DalrorioMDI.frmMinaObjekt.Visaangivetobjekt(ho) Then
                                        If DalrorioMDI.frmMinaObjekt.CheckBox2.Checked = True Then
                                            visas_i_datagrid = True
                                        ElseIf DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = True Then
                                            val_i_rad = True
                                        End If
                                        DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = True
                                        DalrorioMDI.frmMinaObjekt.VisaObjekt(Nothing, ho.Namn, Nothing)
                                        DalrorioMDI.frmMinaObjekt.Visaangivetobjekt(ho)
                                        DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = False
                                        If visas_i_datagrid = True Then
                                            DalrorioMDI.frmMinaObjekt.CheckBox2.Checked = True
                                        ElseIf val_i_rad = True Then
                                            DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = True
                                        End If
                                    End If
                                    ' The tab is selected by its Name key, so the page must be
                                    ' named "Avier". The switch happens even when the object was
                                    ' already shown.
                                    DalrorioMDI.frmMinaObjekt.TabControl1.SelectedTab = DalrorioMDI.frmMinaObjekt.TabControl1.TabPages("Avier")

                                End If
                                Me.Close()
                                Exit Sub
                            ElseIf TreeView1.SelectedNode.Parent.Text.IndexOf("Avier med anstånd") > -1 Then
                                Dim xa As Avisering.avi
                                ' This branch follows the branch above step for step. Only the
                                ' header text that leads here differs.
                                xa = TreeView1.SelectedNode.Tag
                                ho = xa.hyresobjekt
                                If Not DalrorioMDI.frmMinaObjekt Is Nothing And Not ho Is Nothing Then
                                    If Not DalrorioMDI.frmMinaObjekt.Visaangivetobjekt(ho) Then
                                        If DalrorioMDI.frmMinaObjekt.CheckBox2.Checked = True Then
                                            visas_i_datagrid = True
                                        ElseIf DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = True Then
                                            val_i_rad = True
                                        End If
                                        DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = True
                                        DalrorioMDI.frmMinaObjekt.VisaObjekt(Nothing, ho.Namn, Nothing)
                                        DalrorioMDI.frmMinaObjekt.Visaangivetobjekt(ho)
                                        DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = False
                                        If visas_i_datagrid = True Then
                                            DalrorioMDI.frmMinaObjekt.CheckBox2.Checked = True
                                        ElseIf val_i_rad = True Then
                                            DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = True
                                        End If
                                    End If
                                    DalrorioMDI.frmMinaObjekt.TabControl1.SelectedTab = DalrorioMDI.frmMinaObjekt.TabControl1.TabPages("Avier")

                                End If
                                Me.Close()
                                Exit Sub
                            ElseIf TreeView1.SelectedNode.Parent.Text.IndexOf("Sökande vars intresseanmälan förfaller.") > -1 Then
                                ' ah gets settings, connection, applicants and owners, and then
                                ' VisaIntresse runs. The tree is rebuilt afterwards.
                                Dim ah As New cl_webintresse.Class1
                                ah.progsettings = DalrorioMDI.progsetting
                                ah.conn = DalrorioMDI.connobj
                                ah.sökande = DalrorioMDI.Database_Sökandecoll
                                ah.ägcoll = DalrorioMDI.Database_ägarecoll
                                ah.VisaIntresse()
                                ah = Nothing
                                Visa()
                            ElseIf TreeView1.SelectedNode.Parent.Text = "Dröjsmålsdebitering" Then
                                ' This header is matched by exact text, so a header with any extra
                                ' text, such as a count, does not reach this branch.
                                If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then 'kollar behörighet
                                    If DalrorioMDI.progsetting.CurrentUser.rights.UtföraAvisering = False Then
                                        Exit Sub
                                    End If
                                End If
                                ' VisaDröjsmålsdebitering runs on the main window, and this window
                                ' closes right after it returns.
                                DalrorioMDI.VisaDröjsmålsdebitering()
                                Me.Close()
                            ElseIf TreeView1.SelectedNode.Parent.Text.IndexOf("Andrahandsuthyrning") > -1 Then
                                Dim aah As cl_skapa.Andrahandsuthyrning
                                ' Tag holds a cl_skapa.Andrahandsuthyrning. Its contract's object
                                ' is navigated to as in the guarantee branch.
                                aah = TreeView1.SelectedNode.Tag
                                ho = aah.avtal.Hyresobjekt
                                If Not DalrorioMDI.frmMinaObjekt Is Nothing And Not ho Is Nothing Then
                                    If Not DalrorioMDI.frmMinaObjekt.Visaangivetobjekt(ho) Then
                                        If DalrorioMDI.frmMinaObjekt.CheckBox2.Checked = True Then
                                            visas_i_datagrid = True
                                        ElseIf DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = True Then
                                            val_i_rad = True
                                        End If
                                        DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = True
                                        DalrorioMDI.frmMinaObjekt.VisaObjekt(Nothing, ho.Namn, Nothing)
                                        DalrorioMDI.frmMinaObjekt.Visaangivetobjekt(ho)
                                        DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = False
                                        If visas_i_datagrid = True Then
                                            DalrorioMDI.frmMinaObjekt.CheckBox2.Checked = True
                                        ElseIf val_i_rad = True Then
                                            DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = True
                                        End If
                                    End If
                                End If
                                Me.Close()
                                Exit Sub
                            ElseIf CType(TreeView1.SelectedNode.Tag, String).Substring(0, 1) = "a" Then
                                ' This last test reads Tag as text for child rows under any other
                                ' header. A tag such as "a57" gives contract id 57. A tag that is
                                ' Nothing, empty or not a string throws into the empty Catch, and
                                ' a first character other than "a" does nothing.
                                Dim avi As Int64
                                avi = CType(TreeView1.SelectedNode.Tag, String).Substring(1, CType(TreeView1.SelectedNode.Tag, String).Length - 1)
                                ' The contract comes from the cached collection. An id that is not
                                ' found there throws on Hyresobjekt.
                                ho = DalrorioMDI.Database_avtalcoll.GetObjektFromID(avi).Hyresobjekt
                                If Not DalrorioMDI.frmMinaObjekt Is Nothing And Not ho Is Nothing Then
                                    If Not DalrorioMDI.frmMinaObjekt.Visaangivetobjekt(ho) Then
                                        If DalrorioMDI.frmMinaObjekt.CheckBox2.Checked = True Then
                                            visas_i_datagrid = True
                                        ElseIf DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = True Then
                                            val_i_rad = True
                                        End If
                                        DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = True
                                        DalrorioMDI.frmMinaObjekt.VisaObjekt(Nothing, ho.Namn, Nothing)
                                        DalrorioMDI.frmMinaObjekt.Visaangivetobjekt(ho)
                                        DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = False
                                        If visas_i_datagrid = True Then
                                            DalrorioMDI.frmMinaObjekt.CheckBox2.Checked = True
                                        ElseIf val_i_rad = True Then
                                            DalrorioMDI.frmMinaObjekt.CheckBox3.Checked = True
                                        End If
                                    End If
                                End If
                                Me.Close()
                                Exit Sub
                            End If
                        End If
                    End If
                Catch ex As Exception
                End Try
            Else
                ' Root nodes are dispatched on their own text. As above, any exception ends
                ' silently.
                Try
                    ' This test stands apart from the chain below, so the remaining tests still
                    ' run on the same text after the export.
                    If TreeView1.SelectedNode.Text.IndexOf("Skapa xml-fil för export") = 0 Then
                        DalrorioMDI.SkapaXMLtilBP()
                    End If
                    ' A root node starting with "Åtgärder" ends the handler here without opening
                    ' anything.
                    If TreeView1.SelectedNode.Text.IndexOf("Åtgärder") = 0 Then
                        Exit Sub
                    End If
                    ' After fetching, Kollaåtgärder is asked again. The node is removed only when
                    ' it no longer returns this exact sentence.
                    If TreeView1.SelectedNode.Text = "Det finns nya eller uppdaterade åtgärder som inte är hämtade." Then
                        ' The node text must equal, character for character, the sentence
                        ' Kollaåtgärder returns. After fetching, the pictures, action codes and
                        ' actions are reloaded. If the sentence is still returned, the node stays
                        ' and none of the later tests match this text, so nothing else happens.
                        Dim sf As New Skapa
                        sf.StartPanel = sf.Panel_mob
                        sf.CurrentPanel = sf.Panel_mob
                        sf.ShowDialog()
                        DalrorioMDI.Läsbilder()
                        DalrorioMDI.LäsÅtgärdskoder()
                        DalrorioMDI.LäsÅtgärder()
                        sf = Nothing

                        retur = Kollaåtgärder()
                        If retur <> "Det finns nya eller uppdaterade åtgärder som inte är hämtade." Then
                            TreeView1.Nodes.Remove(TreeView1.SelectedNode)
                            Exit Sub
                        End If
                    End If
                    ' Substring(0, n) throws when the node text is shorter than n characters, and
                    ' the empty Catch then ends the handler, so no later ElseIf is tried. Every
                    ' root text that must reach a later branch needs at least as many characters
                    ' as the longest prefix sliced before it. For example, "Inre fond" is only
                    ' reached by texts of 14 characters or more, because the "EJ journalförd" test
                    ' slices 14 first.
                    If TreeView1.SelectedNode.Text.Substring(0, 7) = "Nyheter" Then
                        ' The list is built the same way as in the child news branch. Only the
                        ' preselection differs, because here the first unread item is chosen.
                        Dim frm As New frmVisanyheter
                        Dim rs As ADODB.Recordset
                        Dim nyhet As cl_skapa.Nyhet
                        Dim cmd As String = ""
                        If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                            cmd = "SELECT * FROM Nyheter WHERE [Användar-ID] = " & DalrorioMDI.progsetting.CurrentUser.ID & " ORDER BY Datum;"
                        Else
                            cmd = "SELECT * FROM Nyheter ORDER BY Datum;"
                        End If

                        rs = New ADODB.Recordset
                        rs.Open(cmd, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        While rs.EOF = False
                            nyhet = New cl_skapa.Nyhet(rs.Fields("Nyheter-ID").Value, rs.Fields("Rubrik").Value, rs.Fields("Text").Value, rs.Fields("Läst").Value, rs.Fields("url").Value)
                            frm.ComboBoxEx1.Items.Add(nyhet)
                            rs.MoveNext()
                        End While
                        rs.Close()
                        rs = Nothing

                        If frm.ComboBoxEx1.Items.Count > 0 Then
                            'Kontrollerar om olästa finns
                            For Each nyhet In frm.ComboBoxEx1.Items
                                ' The first unread item is preselected. When all are read, the
                                ' first item is.
                                If nyhet.Läst = 0 Then
                                    frm.ComboBoxEx1.SelectedItem = nyhet
                                    Exit For
                                End If
                            Next
                            If frm.ComboBoxEx1.SelectedItem Is Nothing Then
                                frm.ComboBoxEx1.SelectedIndex = 0
                            End If
                            frm.BackColor = DalrorioMDI.progsetting.col2
                            frm.Panel1.BackColor = DalrorioMDI.progsetting.col2
                            frm.ButtonX1.BackColor = DalrorioMDI.progsetting.col1
                            frm.ShowDialog()
                        Else
                            MsgBox("Det finns inga nyheter att visa.", MsgBoxStyle.Information, "Nyheter")
                        End If
                        frm = Nothing
                        Exit Sub
                    ElseIf TreeView1.SelectedNode.Text.ToUpper.IndexOf("E-FAKTUROR") > -1 And TreeView1.SelectedNode.ImageIndex = 1 Then
                        ' Besides the case-insensitive text test, the row must carry icon 1, the
                        ' marked state. A plain e-invoice row therefore does nothing on
                        ' double-click.
                        Dim frm As New frmEfaktura
                        Dim headerlist As String = ""
                        Dim dat As cl_dat = Nothing
                        Dim rs As ADODB.Recordset = Nothing
                        Dim fnamn As String = ""
                        Dim l As New cl_skapa.Class1
                        Dim bgctext As String = ""
                        Dim bgctext1 As String = ""
                        'deklarationerna upp ovan...
                        Dim h As New BgcInvoice.InvoiceExporter

                        frm.BackColor = DalrorioMDI.progsetting.col2
                        frm.Panel1.BackColor = DalrorioMDI.progsetting.col2
                        frm.Panel2.BackColor = DalrorioMDI.progsetting.col2
                        frm.Panel3.BackColor = DalrorioMDI.progsetting.col2
                        frm.Button1.BackColor = DalrorioMDI.progsetting.col1
                        frm.Button2.BackColor = DalrorioMDI.progsetting.col1
                        frm.Button3.BackColor = DalrorioMDI.progsetting.col1
                        frm.Button4.BackColor = DalrorioMDI.progsetting.col1
                        frm.Text = "Skapa fil för BGC-Invoice"

                        ' The owner tree is shown, and the list's columns 1 and 2 are relabelled
                        ' for the amount, right-aligned, and for the payment day.
                        frm.ComboTree1.Visible = True
                        frm.ListView1.Columns(1).Text = "Belopp"
                        frm.ListView1.Columns(1).TextAlign = HorizontalAlignment.Right
                        frm.ListView1.Columns(2).Text = "Betalningsdag"

                        Dim tn As DevComponents.AdvTree.Node = Nothing
                        Dim tn2 As DevComponents.AdvTree.Node
                        Dim fnr As String = ""
                        Dim fo As cl_skapa.Fastägare
                        If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                            ' With a logged-in user, only owners that user may access (Åtkomst =
                            ' -1) and that have an agreement number are listed.
                            bgctext1 = "SELECT Fastighetsägare.bgcinvoice_avtalsbgnummer, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn"
                            bgctext1 = bgctext1 & " FROM Fastighetsägare INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                            bgctext1 = bgctext1 & " WHERE Fastighetsägare.bgcinvoice_avtalsbgnummer <> '' AND (AnvÅtkomst.[Användar-ID] = " & DalrorioMDI.progsetting.CurrentUser.ID & ") AND (AnvÅtkomst.Åtkomst = -1)"
                            bgctext1 = bgctext1 & " ORDER BY bgcinvoice_avtalsbgnummer, Namn"
                        Else
                            bgctext1 = "SELECT Fastighetsägare.bgcinvoice_avtalsbgnummer, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn FROM Fastighetsägare"
                            bgctext1 = bgctext1 & " WHERE bgcinvoice_avtalsbgnummer <> ''"
                            bgctext1 = bgctext1 & " ORDER BY bgcinvoice_avtalsbgnummer, Namn"
                        End If
                        rs = New ADODB.Recordset
                        rs.Open(bgctext1, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        While rs.EOF = False
                            ' Rows are grouped by agreement number into one parent node, with one
                            ' checkable child per owner. This relies on the ORDER BY keeping equal
                            ' numbers adjacent. fnr starts empty and the query excludes empty
                            ' numbers, so the first row always opens a group. The last group is
                            ' added after the loop.
                            If Not fnr = rs.Fields("bgcinvoice_avtalsbgnummer").Value Then
                                If Not tn Is Nothing Then
                                    frm.ComboTree1.Nodes.Add(tn)
                                End If
                                tn = New DevComponents.AdvTree.Node
                                tn.CheckBoxVisible = False
                                tn.Checked = False
                                ' Each group node shows and stores the agreement number and has no
                                ' checkbox, while owners sharing that number become checkable
                                ' children. Rows for numbers X, X, Y give group X with two owners
                                ' and group Y with one.
                                tn.Text = rs.Fields("bgcinvoice_avtalsbgnummer").Value
                                tn.Tag = rs.Fields("bgcinvoice_avtalsbgnummer").Value
                                tn2 = New DevComponents.AdvTree.Node
                                tn2.CheckBoxVisible = True
                                tn2.Checked = False
                                ' The owner comes from the cached collection. An id not found
                                ' there throws on Namn, and the dialog never opens.
                                fo = DalrorioMDI.Database_ägarecoll.GetObjektFromID(rs.Fields("Fastighetsägare-ID").Value)
                                tn2.Text = fo.Namn
                                tn2.Tag = fo
                                tn.Nodes.Add(tn2)
                            Else
                                tn2 = New DevComponents.AdvTree.Node
                                tn2.CheckBoxVisible = True
                                tn2.Checked = False
                                fo = DalrorioMDI.Database_ägarecoll.GetObjektFromID(rs.Fields("Fastighetsägare-ID").Value)
                                tn2.Text = fo.Namn
                                tn2.Tag = fo
                                tn.Nodes.Add(tn2)
                            End If
                            fnr = rs.Fields("bgcinvoice_avtalsbgnummer").Value
                            rs.MoveNext()
                        End While
                        rs.Close()
                        rs = Nothing
                        If Not tn Is Nothing Then
                            frm.ComboTree1.Nodes.Add(tn)
                        End If
                        frm.ComboTree1.Enabled = True
                        'här läses alltså inga objekt in...
                        Dim retur10 As Int64 = 0
                        Dim retur4 As Integer = 0
                        Dim where1 As String = "WHERE"
                        Dim hh As New Avisering.AviCollection
                        Dim hel As Boolean = False
                        Dim hel2 As String = ""
                        ' Only OK goes on. Any other result leaves the branch without a message.
                        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            Dim ao As New ArrayList
                            Dim a As ListViewItem
                            ' Each checked row's Tag is taken as an avi id.
                            For Each a In frm.ListView1.CheckedItems
                                retur10 = a.Tag
                                ao.Add(retur10)
                            Next
                            If ao.Count > 0 Then
                                ' The exporter h gets its connection, settings and notices only
                                ' after the dialog returns OK with at least one checked row.
                                h.connobj = DalrorioMDI.connobj
                                h.progsettings = DalrorioMDI.progsetting
                                ' The notices as the program holds them (the loaded owner with its BGC-Invoice agreement), as the notice wizard hands them over.
                                h.aviseradcoll = New Avisering.AviCollection
                                For Each retur10 In ao
                                    ' Each id is turned into its notice through
                                    ' API_Avier_GetObjektFromID and added in list order.
                                    h.aviseradcoll.Add(Global.Dalrorio.API.API_Avier_GetObjektFromID(retur10))
                                Next
                                ' The radio buttons pick the format letter. With none checked, an
                                ' empty string is passed.
                                If frm.RadioButton1.Checked = True Then
                                    hel2 = "C"
                                ElseIf frm.RadioButton2.Checked = True Then
                                    hel2 = "T"
                                ElseIf frm.RadioButton3.Checked = True Then
                                    hel2 = "P"
                                End If

                                ' SkapaEFfil returns -1 when every avi went through. A positive
                                ' value below ao.Count means some were skipped, and the message
                                ' reports hh.Count as the number of failures. 0 or ao.Count means
                                ' no file. For example, with 5 marked avis: -1 means all written,
                                ' 2 means partial, 5 or 0 means none.
                                retur4 = h.SkapaEFfil(hel2, DalrorioMDI.progsetting.efpath, hh, ao)
                                If retur4 = -1 Then
                                    'filen skapad utan fel...
                                    MsgBox("Filen/Filerna skapades utan fel.", MsgBoxStyle.Exclamation, "E-faktura")
                                ElseIf retur4 > 0 And retur4 < ao.Count Then
                                    'Det finns fel på några avier (returtalet anger första avin som "hoppades" över...)
                                    MsgBox("Filen/Filerna skapades men med " & hh.Count & " fel." & rad & "Dessa avier ligger kvar för överföring till E-faktura.", MsgBoxStyle.Exclamation, "E-faktura")
                                ElseIf retur4 > 0 And retur4 = ao.Count Or retur4 = 0 Then
                                    'alla avier har fel.
                                    MsgBox("Ingen fil skapades." & rad & "Alla avier ligger kvar för överföring till E-faktura.", MsgBoxStyle.Exclamation, "E-faktura")
                                End If

                            Else
                                MsgBox("Ni hade inte markerat några avier för att skapa en fil till E-faktura.", MsgBoxStyle.Exclamation, "E-faktura")
                            End If
                        End If

                    ElseIf TreeView1.SelectedNode.Text.IndexOf("Skapa brev till panthavare för bostadsrätter med flera obetalda avier") > -1 And TreeView1.SelectedNode.ImageIndex = 1 Then
                        '_____Denna rutin hittar bostadsrätter med flera obetalda avier som ej förfallit
                        '_____och som ej har pantbrevshänvisning. Alla returneras i hyresobjektcollectionen
                        Dim cll As New cl_coll.Class1
                        Dim obj As cl_skapa.hyresobjekt
                        Dim ocoll As New cl_skapa.HOCollection
                        Dim cmd As String
                        Dim rs As ADODB.Recordset

                        ' Lists objects in categories flagged Brf (-1) with more than one unpaid
                        ' avi whose due date has passed. Due dates are compared as text against
                        ' today's short date, so the comparison follows the stored text format.
                        cmd = "SELECT Hyresobjekt.[HyresObjekt-ID], Kategorier.Brf, Avtal.[Hyresgäst-ID], Count(Avier.[Avi-ID]) AS [AntalförAvi-ID]"
                        cmd = cmd & " FROM ((Hyresobjekt INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) INNER JOIN Avier ON Avtal.[Avtals-ID] = Avier.[Avtals-ID]"
                        cmd = cmd & " WHERE (((Avier.FFDatum)<'" & Now.ToShortDateString & "') AND ((Avier.Rest)>0))"
                        cmd = cmd & " GROUP BY Hyresobjekt.[HyresObjekt-ID], Kategorier.Brf, Avtal.[Hyresgäst-ID]"
                        cmd = cmd & " HAVING (((Kategorier.Brf)=-1) AND ((Count(Avier.[Avi-ID]))>1));"
                        rs = New ADODB.Recordset
                        rs.Open(cmd, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        While rs.EOF = False
                            obj = DalrorioMDI.Database_hocoll.GetObjektFromID(rs.Fields("Hyresobjekt-ID").Value)
                            ' The query also groups by tenant, so one object can come back on
                            ' several rows. Contains keeps it once.
                            If ocoll.Contains(obj) = False Then
                                ocoll.Add(obj)
                            End If
                            rs.MoveNext()
                        End While
                        rs.Close()
                        rs = Nothing

                        ' With no matching objects, nothing further happens and no message is
                        ' shown.
                        If ocoll.Count > 0 Then
                            MsgBox("Ni skall nu välja brevmall för brevet till panthavarna.", MsgBoxStyle.Information, "Skapa brev")
                            Dim br As String = System.Reflection.Assembly.GetExecutingAssembly.Location
                            ' A fixed 11 characters are trimmed from the assembly path before
                            ' "Mallar" is appended for the dialog's start folder.
                            br = br.Substring(0, br.Length - 11)
                            ' The dialog accepts a single existing .doc file and starts in the
                            ' Mallar folder next to the trimmed assembly path.
                            OpenFileDialog1.Title = "Välj brevmall"
                            OpenFileDialog1.Filter = "Brevmall *.doc|*.doc"
                            OpenFileDialog1.Multiselect = False
                            OpenFileDialog1.CheckFileExists = True
                            OpenFileDialog1.InitialDirectory = br & "Mallar"
                            If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                                '_____"instanserar" alla grejer
                                Dim ktr As New kontrakt.ContractDocumentFiller
                                Dim slutmeddelande As String = ""
                                Dim errcount As Integer = 0
                                ' errinfoall is an Object that starts as an empty string and
                                ' gathers the error texts by concatenation.
                                Dim errinfoall As Object = ""
                                Dim filuts As New Collection
                                Dim pantcoll As New Collection
                                Dim latt_uts As Boolean = False

                                ktr.Conn = DalrorioMDI.connobj
                                ktr.progsetting = DalrorioMDI.progsetting

                                ' For each object, its pledges valid today are read with their
                                ' lenders, and one pantskuld is kept per object and lender.
                                For Each obj In ocoll
                                    cmd = "SELECT Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtal.[Hyresgäst-ID], Pantbrev.[Långivare-ID], Pantbrev.[Pantbrev-ID], Pantbrev.nr, Externakontakter.Namn, Externakontakter.Adress, Externakontakter.Postnr, Externakontakter.Ort"
                                    cmd = cmd & " FROM ((Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) INNER JOIN Pantbrev ON Hyresobjekt.[HyresObjekt-ID] = Pantbrev.[Hyresobjekt-ID]) INNER JOIN Externakontakter ON Pantbrev.[Långivare-ID] = Externakontakter.[Kontakt-ID]"
                                    ' A pledge counts when From is on or before today and Tom is
                                    ' on or after today, or Tom is the blank mask '____-__-__'.
                                    cmd = cmd & " WHERE (((Hyresobjekt.[HyresObjekt-ID])=" & obj.HyresobjektID & ") AND ((Pantbrev.[From])<='" & Now.ToShortDateString & "') AND ((Pantbrev.Tom)>='" & Now.ToShortDateString & "' Or (Pantbrev.Tom)='____-__-__'));"
                                    rs = New ADODB.Recordset
                                    rs.Open(cmd, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                    While rs.EOF = False
                                        ' latt_uts is reset for each row before the duplicate
                                        ' check, so one earlier match cannot suppress later rows.
                                        latt_uts = False
                                        Dim pk As New cl_skapa.pantskuld
                                        pk.ho = obj
                                        ' nr may be NULL, in which case pantnr is left unset.
                                        If Not rs.Fields("nr").Value Is System.DBNull.Value Then
                                            pk.pantnr = rs.Fields("nr").Value
                                        End If
                                        ' The lender comes from the cached external contacts by
                                        ' Långivare-ID.
                                        pk.långivare = DalrorioMDI.Database_extkontcoll.GetObjektFromID(rs.Fields("Långivare-ID").Value)
                                        If Not obj.nuvarandeavtal Is Nothing Then
                                            pk.avt = obj.nuvarandeavtal
                                        End If
                                        ' Debt and period come from the current contract. Without
                                        ' a current contract they stay unset.
                                        If Not pk.avt Is Nothing Then
                                            pk.skuld = ktr.HämtaAvtaletsSkuld(pk.avt)
                                            pk.period = ktr.HämtaAvtaletsSkuldPeriod(pk.avt)
                                        End If

                                        ' The join repeats pledge rows for every contract on the
                                        ' object, and one lender may hold several pledges. Only
                                        ' one letter per object and lender is kept.
                                        For Each pkk As cl_skapa.pantskuld In pantcoll
                                            If pkk.ho.HyresobjektID = pk.ho.HyresobjektID And pkk.långivare.ID = pk.långivare.ID Then
                                                latt_uts = True
                                                Exit For
                                            End If
                                        Next
                                        If latt_uts = False Then
                                            pantcoll.Add(pk)
                                        End If
                                        rs.MoveNext()
                                    End While
                                    rs.Close()
                                    rs = Nothing
                                Next

                                'nu skrivs breven ut!!!
                                If pantcoll.Count = 0 Then
                                    ' With no pledges this message appears, and the write loop
                                    ' below then has nothing to iterate over.
                                    MsgBox("Det fanns inga pantbrev på några av dessa objekt." & rad & rad & "Inga brev kunde därför skapas.", MsgBoxStyle.Exclamation, "Skriv brev")
                                End If
                                For Each pk As cl_skapa.pantskuld In pantcoll
                                    ' WriteLetter gets the chosen template, a description, the
                                    ' object, its contract, False and the pledge record.
                                    retur = ktr.WriteLetter(OpenFileDialog1.FileName, "Brev till panthavare", pk.ho, pk.avt, False, pk)
                                    ' Skrivbrev returns "FEL-" plus a message on failure, and the
                                    ' four prefix characters are cut off here. On success it
                                    ' returns a file path, and otherwise an empty string.
                                    If retur.IndexOf("FEL-") > -1 Then
                                        errcount = errcount + 1
                                        ' Error texts pile up one per line for the message below.
                                        errinfoall = errinfoall & retur.Substring(4, retur.Length - 4) & rad
                                    ElseIf retur <> "" Then
                                        '_____sparar upp vad som ska skrivas ut
                                        filuts.Add(retur)
                                    End If
                                Next
                                ' Fewer than ten failures are listed one per line. From ten on, a
                                ' short message asks to check the template instead.
                                If errcount > 0 And errcount < 10 Then
                                    MsgBox("Fel uppstod när brev skulle skapas." & rad & rad & errinfoall, MsgBoxStyle.Exclamation, "Fel")
                                ElseIf errcount >= 10 Then
                                    MsgBox("Fel uppstod när breven skulle skapas." & rad & "Kontrollera mallen och försök igen.", MsgBoxStyle.Exclamation, "Fel")
                                End If
                                ' The question is asked when at least one letter file was
                                ' produced, even if writing other letters failed.
                                If filuts.Count > 0 Then
                                    Dim fraga As DialogResult = DialogResult.No
                                    ' MsgBoxResult and DialogResult share the value for Yes, so
                                    ' the comparison across the two enums holds.
                                    fraga = MsgBox("Vill Ni öppna och skriva ut breven?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Skapa brev")
                                    If fraga = Windows.Forms.DialogResult.Yes Then
                                        Dim appwd As Microsoft.Win32.RegistryKey
                                        ' Whether the Word.Application ProgID exists under
                                        ' HKEY_CLASSES_ROOT decides between COM automation and the
                                        ' shell file association.
                                        appwd = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey("word.application")
                                        If appwd Is Nothing Then
                                            If MsgBox("Microsoft Word verkar inte vara installerad på denna dator." & rad & "Breven går därför inte öppna." & rad & rad & "Skall programmet försök öppna breven med med annat program som är associerat med .doc filer?", MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, "Fel") = MsgBoxResult.Yes Then
                                                For Each retur In filuts
                                                    Try
                                                        System.Diagnostics.Process.Start(retur)
                                                    Catch ex As Exception
                                                        MsgBox("Det fanns inget program associerat med .doc filer.", MsgBoxStyle.Exclamation, "Fel")
                                                        Exit For
                                                    End Try
                                                Next
                                            End If
                                        Else
                                            Dim app As Object
                                            ' Late-bound automation. All letters are opened before
                                            ' the application is made visible.
                                            app = CreateObject("Word.Application")
                                            For Each retur In filuts
                                                ' Each letter is opened through the late-bound
                                                ' Documents.open call on the same application
                                                ' instance.
                                                app.Documents.open(retur)
                                            Next
                                            app.visible = True
                                            ' The registry key opened for the check is closed once
                                            ' the letters are shown.
                                            appwd.Close()
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    ElseIf TreeView1.SelectedNode.Text.IndexOf("Uppdaterade uppgifter från boende") > -1 And TreeView1.SelectedNode.ImageIndex = 0 Then
                        '_______________________Startar uppdateringen.
                        Dim frm As New frmVäljBoendeportaladmin
                        ' This row acts only with icon 0, the plain state, unlike the e-invoice
                        ' and pledge rows, which need icon 1.
                        Dim retur7 As String = ""
                        Dim db_bp As SqlConnection

                        ' The four columns are added before VisaUppdBoende fills the list. The
                        ' update below reads SubItems 2 to 5 for the same four values.
                        frm.ListView1.Columns.Add("telhem", "Tel.hem", 90)
                        frm.ListView1.Columns.Add("telarbete", "Tel.arb", 90)
                        frm.ListView1.Columns.Add("mobil", "Mobil.nr", 90)
                        frm.ListView1.Columns.Add("epost", "e-post", 120)
                        frm.Text = "Uppdatera från boendeportal"
                        frm.Label1.Text = "Kryssa för de Ni vill uppdatera:"
                        frm.VisaUppdBoende()
                        ' Only OK proceeds. Otherwise no connection to the portal is opened.
                        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            Dim rdr As System.Data.SqlClient.SqlDataReader = Nothing
                            Dim err As Boolean = False
                            Dim id As Int64 = 0
                            Dim cmd2 As System.Data.SqlClient.SqlCommand = Nothing
                            Dim retur_int As Integer = 0
                            Dim hgid As Int64 = 0
                            Dim intid As Int64 = 0
                            Dim ds10 As Integer = 0
                            Dim ds12 As Integer = 0
                            Try
                                ' db_bp is a fresh local, so a connection is opened on every run.
                                ' If opening fails, err stays True and the whole update block is
                                ' skipped.
                                If db_bp Is Nothing Then
                                    db_bp = New SqlConnection
                                    db_bp.ConnectionString = "server=" & Värd("DALRORIO_DATAHOST") & ";PersistSecurityInfo=True;MultipleActiveResultSets=True;uid=YOUR_DB_USER;pwd=YOUR_DB_PASSWORD;database=Boendeportal"
                                    db_bp.Open()
                                End If
                            Catch ex As Exception
                                ' The cursor is set back to the default before the error message
                                ' is shown.
                                Cursor = System.Windows.Forms.Cursors.Default
                                err = True
                                MsgBox("Kunde inte ansluta till boendeportalen." & rad & ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "Fel")
                            End Try
                            If err = False Then
                                For Each item As ListViewItem In frm.ListView1.Items
                                    ' err is set to True for each item, so unchecked rows and
                                    ' failed local updates never clear the portal flag. Only a
                                    ' successful local update does.
                                    err = True
                                    retur7 = item.Tag
                                    ' Tag holds two ids separated by a comma. For example,
                                    ' "15,902" updates Hyresgäst-ID 15 locally and clears HGID 902
                                    ' on the portal. A tag without a comma throws into the empty
                                    ' Catch and stops the loop.
                                    Dim commapos As Integer = retur7.IndexOf(",")
                                    'här läggs info upp om hyresgästid
                                    id = retur7.Substring(0, commapos)
                                    ' For "15,902", commapos is 2, so id takes "15" and hgid takes
                                    ' "902". Each is converted implicitly to Int64.
                                    hgid = retur7.Substring(commapos + 1, retur7.Length - (commapos + 1))
                                    If item.Checked = True Then
                                        Try
                                            ' Single quotes are doubled so each value stays inside
                                            ' its SQL literal. SubItems 2 to 5 supply the home
                                            ' phone, work phone, mobile and e-mail.
                                            DalrorioMDI.connobj.Execute("UPDATE Hyresgäster SET epost = '" & item.SubItems(5).Text.Replace("'", "''") & "', Telefon_hem = '" & item.SubItems(2).Text.Replace("'", "''") & "', Telefon_arbete = '" & item.SubItems(3).Text.Replace("'", "''") & "', Mobil = '" & item.SubItems(4).Text.Replace("'", "''") & "' WHERE [Hyresgäst-ID] = " & id)
                                            ' ds10 counts successful local updates. ds12 counts
                                            ' failed ones, and those keep their portal flag.
                                            ds10 = ds10 + 1
                                            err = False
                                        Catch ex As Exception
                                            err = True
                                            ds12 = ds12 + 1
                                        End Try
                                    End If
                                    If err = False Then
                                        'Här läggs informationen så att den inte kommer upp som uppdaterad på boendeportal
                                        cmd2 = db_bp.CreateCommand()
                                        ' Clearing UppdateradAvHG and its timestamp keeps the
                                        ' portal row from being listed as updated again.
                                        cmd2.CommandText = "UPDATE Boendeportal_Hyresgäster SET UppdateradAvHG = 0, UppdateradAvHGNär = '' WHERE HGID = " & hgid
                                        ' The portal update runs on db_bp, the portal connection,
                                        ' not on the main ADODB connection.
                                        retur_int = cmd2.ExecuteNonQuery()
                                        cmd2.Dispose()
                                    End If
                                Next
                                ' ds10 counts tenants updated locally and ds12 counts failed
                                ' updates.
                                If ds12 = 0 Then
                                    MsgBox("Informationen om de boende har uppdaterats. ( " & ds10 & " st)", MsgBoxStyle.Information, "Klart")
                                Else
                                    MsgBox("Informationen om de boende har uppdaterats. ( " & ds10 & " st)" & API.API_NL & ds12 & " kunde inte uppdateras. Dessa ligger kvar på boendeportalen som ej uppdaterade.", MsgBoxStyle.Information, "Klart")
                                End If
                            End If
                            ' The portal connection is disposed whenever it was created, whether
                            ' or not the update loop ran.
                            If Not db_bp Is Nothing Then db_bp.Dispose()
                        End If
                        frm = Nothing
                        'slut uppdateringsavsnitten
                    ElseIf TreeView1.SelectedNode.Text.IndexOf("Resultat Finans") > -1 Then
                        Dim av As New cl_coll.Class1

                        av.prog = DalrorioMDI.progsetting
                        av.conn = DalrorioMDI.connobj
                        av.ägcoll = DalrorioMDI.Database_ägarecoll
                        ' Visaavier runs here with an empty string. The next two branches pass a
                        ' fixed text instead and then recount in the same way.
                        av.Visaavier("")
                        ' The icon is reset, then set back to 1 only while avis flagged Inkasso =
                        ' 1 with an empty inkassoskickat remain.
                        TreeView1.SelectedNode.ImageIndex = 0
                        TreeView1.SelectedNode.SelectedImageIndex = 0
                        Dim rs As ADODB.Recordset
                        Dim cmd As String = "SELECT * FROM Avier WHERE Inkasso = 1 AND inkassoskickat = '';"
                        rs = New ADODB.Recordset
                        rs.Open(cmd, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If rs.EOF = False Then
                            TreeView1.SelectedNode.ImageIndex = 1
                            TreeView1.SelectedNode.SelectedImageIndex = 1
                        End If
                        rs.Close()
                        rs = Nothing

                    ElseIf TreeView1.SelectedNode.Text.IndexOf("Skapa inkassofil på obetalda avier") = 0 Then
                        Dim av As New cl_coll.Class1
                        av.prog = DalrorioMDI.progsetting
                        av.conn = DalrorioMDI.connobj
                        av.ägcoll = DalrorioMDI.Database_ägarecoll
                        av.Visaavier("Skapa inkassofil på obetalda avier")
                        TreeView1.SelectedNode.ImageIndex = 0
                        TreeView1.SelectedNode.SelectedImageIndex = 0
                        Dim rs As ADODB.Recordset
                        Dim cmd As String = "SELECT * FROM Avier WHERE Inkasso = 1 AND inkassoskickat = '';"
                        rs = New ADODB.Recordset
                        rs.Open(cmd, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If rs.EOF = False Then
                            TreeView1.SelectedNode.ImageIndex = 1
                            TreeView1.SelectedNode.SelectedImageIndex = 1
                        End If
                        rs.Close()
                        rs = Nothing

                    ElseIf TreeView1.SelectedNode.Text.IndexOf("Colligent") > -1 Then
                        Dim av As New cl_coll.Class1

                        av.prog = DalrorioMDI.progsetting
                        av.conn = DalrorioMDI.connobj
                        av.ägcoll = DalrorioMDI.Database_ägarecoll
                        av.Visaavier("Avier för inkasso - Skapa fil till Colligent")
                        TreeView1.SelectedNode.ImageIndex = 0
                        TreeView1.SelectedNode.SelectedImageIndex = 0
                        Dim rs As ADODB.Recordset
                        Dim cmd As String = "SELECT * FROM Avier WHERE Inkasso = 1 AND inkassoskickat = '';"
                        rs = New ADODB.Recordset
                        rs.Open(cmd, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If rs.EOF = False Then
                            TreeView1.SelectedNode.ImageIndex = 1
                            TreeView1.SelectedNode.SelectedImageIndex = 1
                        End If
                        rs.Close()
                        rs = Nothing

                    ElseIf TreeView1.SelectedNode.Text.IndexOf("Agresso") > -1 Then
                        ' The dialog opens on Panel_Norjsö. The row is not relabelled and the tree
                        ' is not rebuilt.
                        Dim po As New Avisera
                        po.CurrentPanel = po.Panel_Norjsö
                        po.ShowDialog()
                        Exit Sub
                    ElseIf TreeView1.SelectedNode.Text.Substring(0, 11) = "E-postavier" Then
                        Dim frm As New frmEpostavisering
                        Dim aviposter As Int64 = 0
                        Dim rs As ADODB.Recordset = Nothing
                        Dim cmd As String = ""
                        ' visaavier fills the dialog before it is shown. The dialog's result is
                        ' ignored, and the row is recounted either way.
                        frm.visaavier()
                        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then

                        End If
                        frm = Nothing
                        'räknar hur många obehandlade avier det finns
                        aviposter = 0
                        ' All EPostAvier rows are counted for the label. The icon stays 0 whatever
                        ' the count.
                        cmd = "SELECT * FROM EPostAvier;"
                        rs = New ADODB.Recordset
                        rs.Open(cmd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        While rs.EOF = False
                            aviposter += 1
                            rs.MoveNext()
                        End While
                        rs.Close()
                        rs = Nothing
                        ' For example, three rows give "E-postavier som EJ skickats (3)", and no
                        ' rows give the text without a count.
                        TreeView1.SelectedNode.Text = "E-postavier som EJ skickats"
                        TreeView1.SelectedNode.ImageIndex = 0
                        TreeView1.SelectedNode.SelectedImageIndex = 0
                        If aviposter > 0 Then
                            TreeView1.SelectedNode.ImageIndex = 0
                            TreeView1.SelectedNode.SelectedImageIndex = 0
                            TreeView1.SelectedNode.Text = "E-postavier som EJ skickats (" & aviposter & ")"
                        End If
                    ElseIf TreeView1.SelectedNode.Text.Substring(0, 12) = "Nya intresse" Then
                        ' wi receives the connection, the settings and the cached contract, owner,
                        ' property, object, tenant, category, type and area collections before
                        ' VisaFel runs.
                        Dim wi As New cl_webintresse.Class1
                        Dim returnvalue_fel As Boolean = False

                        wi.conn = DalrorioMDI.connobj
                        wi.progsettings = DalrorioMDI.progsetting
                        wi.avtcoll = DalrorioMDI.Database_avtalcoll
                        wi.ägcoll = DalrorioMDI.Database_ägarecoll
                        wi.fastcoll = DalrorioMDI.Database_fastcoll
                        wi.hocoll = DalrorioMDI.Database_hocoll
                        wi.hgcoll = DalrorioMDI.Database_hgcoll
                        wi.katcoll = DalrorioMDI.Database_kategorier
                        wi.typcoll = DalrorioMDI.Database_typer
                        wi.omrcoll = DalrorioMDI.Database_Områdescoll
                        ' VisaFel's result is kept until after the tenants and applicants are
                        ' reloaded and the label is recounted. Only then does it decide whether
                        ' the applicant queue opens.
                        returnvalue_fel = wi.VisaFel()

                        DalrorioMDI.LäsHyresgäster()
                        DalrorioMDI.LäsSökande()
                        If DalrorioMDI.progsetting.intresseportal = True Then 'kollar 
                            ' Checkforwebintresse returns -1 on a communication error, 0 when
                            ' nothing is waiting, and otherwise the number waiting. Only a
                            ' positive count sets icon 1.
                            Dim retur6 As Integer = Checkforwebintresse()
                            ' With four waiting registrations, the label reads "Nya
                            ' intresseanmälningar att hämta: 4 st" with icon 1. When
                            ' intresseportal is off, the label is left as it was.
                            TreeView1.SelectedNode.Text = "Nya intresseanmälningar att hämta: "
                            TreeView1.SelectedNode.ImageIndex = 0
                            TreeView1.SelectedNode.SelectedImageIndex = 0
                            If retur6 = -1 Then
                                TreeView1.SelectedNode.Text = TreeView1.SelectedNode.Text & "[Kommunikationsfel]"
                            ElseIf retur6 = 0 Then
                                TreeView1.SelectedNode.Text = TreeView1.SelectedNode.Text & "0 st"
                            Else
                                TreeView1.SelectedNode.Text = TreeView1.SelectedNode.Text & retur6 & " st"
                                TreeView1.SelectedNode.ImageIndex = 1
                                TreeView1.SelectedNode.SelectedImageIndex = 1
                            End If
                        End If
                        ' The applicant queue opens only when VisaFel returns True.
                        If returnvalue_fel = True Then
                            Dim sf As New Skapa
                            sf.CurrentPanel = sf.Panel_KÖ
                            sf.StartPanel = sf.Panel_KÖ
                            sf.Button_Nästa.Enabled = True
                            sf.VisaSökande(Nothing, "")
                            sf.ShowDialog()
                            sf = Nothing
                        End If

                    ElseIf TreeView1.SelectedNode.Text.Substring(0, 10) = "Nya webfel" Then
                        Dim wi As New cl_webfel.Class1

                        wi.conn = DalrorioMDI.connobj
                        wi.progsettings = DalrorioMDI.progsetting
                        wi.avtcoll = DalrorioMDI.Database_avtalcoll
                        wi.ägcoll = DalrorioMDI.Database_ägarecoll
                        wi.fastcoll = DalrorioMDI.Database_fastcoll
                        wi.hocoll = DalrorioMDI.Database_hocoll
                        wi.usercoll = DalrorioMDI.Database_Usercol
                        wi.externcoll = DalrorioMDI.Database_extkontcoll
                        ' VisaFel runs and fault reports are reloaded before the count, so the
                        ' label counts only what remains after that fetch.
                        wi.VisaFel()
                        DalrorioMDI.Läsfelanmälningar()

                        ' Same return values as for interest registrations: -1 on error, 0 when
                        ' none, otherwise the count.
                        Dim retur6 As Integer = Checkforwebfel()
                        ' Checkforwebfel counts the queue rows for the customer id in the mobile
                        ' database and returns -1 on any exception, so the label shows a
                        ' communication error instead of a count.
                        TreeView1.SelectedNode.Text = "Nya webfelanmälningar att hämta: "
                        TreeView1.SelectedNode.ImageIndex = 0
                        TreeView1.SelectedNode.SelectedImageIndex = 0
                        If retur6 = -1 Then
                            TreeView1.SelectedNode.Text = TreeView1.SelectedNode.Text & "[Kommunikationsfel]"
                        ElseIf retur6 = 0 Then
                            TreeView1.SelectedNode.Text = TreeView1.SelectedNode.Text & "0 st"
                        Else
                            TreeView1.SelectedNode.Text = TreeView1.SelectedNode.Text & retur6 & " st"
                            TreeView1.SelectedNode.ImageIndex = 1
                            TreeView1.SelectedNode.SelectedImageIndex = 1
                        End If
                    ElseIf TreeView1.SelectedNode.Text.Substring(0, 14) = "EJ journalförd" Then
                        Dim po As New Avisera
                        ' The wait cursor covers only setting up the dialog and is reset before
                        ' ShowDialog.
                        Me.Cursor = Cursors.WaitCursor
                        po.Text = "Ej journalförd reskontra"
                        If DalrorioMDI.progsetting.visaguide = True Then
                            po.StartPanel = po.Panel_Jou1
                            po.CurrentPanel = po.Panel_Jou1
                        Else
                            po.StartPanel = po.Panel_Jou
                            po.CurrentPanel = po.Panel_Jou
                        End If
                        Me.Cursor = Cursors.Default
                        ' The dialog's result is ignored, and the recount below runs in either
                        ' case.
                        If po.ShowDialog = Windows.Forms.DialogResult.OK Then
                        End If
                        po = Nothing
                        Dim retur6 As Int64 = 0
                        Dim cmd As String = ""
                        Dim rs As ADODB.Recordset
                        ' The counts stop at the first source that has rows: unbooked vacancy
                        ' periods, then unjournaled deposit rows, then AJ2, then avi rows. The
                        ' label only says Finns or Saknas, so a partial count is enough.
                        If DalrorioMDI.progsetting.bokaouthyrt = True Then
                            Dim ar As cl_skapa.Fastägare
                            For Each ar In DalrorioMDI.Database_ägarecoll
                                cmd = "SELECT * FROM Outhyrt WHERE Bokförd = 0;"
                                rs = New ADODB.Recordset
                                rs.Open(cmd, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                While rs.EOF = False
                                    retur6 = retur6 + 1
                                    rs.MoveNext()
                                End While
                                rs.Close()
                                rs = Nothing
                            Next
                        End If

                        If retur6 = 0 Then
                            cmd = "SELECT * FROM Depositionsreskontra WHERE Journal = 0;"
                            rs = New ADODB.Recordset
                            rs.Open(cmd, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            While rs.EOF = False
                                retur6 = retur6 + 1
                                rs.MoveNext()
                            End While
                            rs.Close()
                            rs = Nothing
                        End If
                        If retur6 = 0 Then
                            If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                                ' With a user, only avis on properties of owners the user may
                                ' access are counted.
                                cmd = "SELECT Count(AJ2.[Avi-ID]) AS Expr1"
                                cmd = cmd & " FROM AJ2 INNER JOIN ((((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]) ON AJ2.[Avi-ID] = Avier.[Avi-ID]"
                                cmd = cmd & " WHERE (((AJ2.Journal)=0) AND ((AnvÅtkomst.[Användar-ID])=" & DalrorioMDI.progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1));"

                            Else
                                cmd = "SELECT COUNT([Avi-ID]) AS Expr1 FROM AJ2 WHERE (Journal = 0);"
                            End If
                            rs = New ADODB.Recordset
                            rs.Open(cmd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            If rs.EOF = False Then
                                ' The single count row is read as Expr1. When the count is 0, the
                                ' next source is tried.
                                retur6 = rs.Fields("expr1").Value
                            End If
                            rs.Close()
                            rs = Nothing

                            If retur6 = 0 Then
                                If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                                    'här sätts personifieringo av datan in...
                                    cmd = "SELECT Count(Avirader.[Avirad-ID])  AS Expr1"
                                    cmd = cmd & " FROM (Avirader INNER JOIN (((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) ON Avirader.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
                                    cmd = cmd & " WHERE (((Avirader.betalning)=1) AND ((AnvÅtkomst.[Användar-ID])=" & DalrorioMDI.progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1) AND (Avirader.Journal = 0)) OR (((Avirader.kreditering)=1) AND ((AnvÅtkomst.[Användar-ID])=" & DalrorioMDI.progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1) AND (Avirader.Journal = 0)) OR (((Avirader.ångrad)=1) AND ((AnvÅtkomst.[Användar-ID])=" & DalrorioMDI.progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1) AND (Avirader.Journal = 0)) OR (((Avirader.återbetald)=1) AND ((AnvÅtkomst.[Användar-ID])=" & DalrorioMDI.progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1) AND (Avirader.Journal = 0));"
                                Else
                                    ' AND binds before OR, so each Journal = 0 test pairs with one
                                    ' of the four flags.
                                    cmd = "SELECT COUNT([Avi-ID]) AS Expr1 FROM Avirader WHERE (Journal = 0) AND (betalning = 1) OR (Journal = 0) AND (kreditering = 1) OR"
                                    cmd = cmd & " (ångrad = 1) AND (Journal = 0) OR (återbetald = 1) AND (Journal = 0);"
                                End If
                                rs = New ADODB.Recordset
                                rs.Open(cmd, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                If rs.EOF = False Then
                                    retur6 = rs.Fields("Expr1").Value
                                End If
                                rs.Close()
                                rs = Nothing
                            End If
                        End If

                        ' Any positive count from whichever source was reached sets icon 1 and
                        ' "(Finns)". Only when every source gave 0 does the row show "(Saknas)".
                        If retur6 > 0 Then
                            TreeView1.SelectedNode.ImageIndex = 1
                            TreeView1.SelectedNode.SelectedImageIndex = 1
                            TreeView1.SelectedNode.Text = "EJ journalförd reskontra (Finns)"
                        Else
                            TreeView1.SelectedNode.ImageIndex = 0
                            TreeView1.SelectedNode.SelectedImageIndex = 0
                            TreeView1.SelectedNode.Text = "EJ journalförd reskontra (Saknas)"
                        End If
                    ElseIf TreeView1.SelectedNode.Text.IndexOf("Bokför Ej uthyrt") > -1 Then
                        ' The same journal dialog opens as for the EJ journalförd row. Afterwards
                        ' this row is recounted from Outhyrt alone.
                        Dim po As New Avisera
                        Dim cmd As String = ""
                        Dim rs As ADODB.Recordset
                        Dim retur6 As Int64 = 0
                        Dim ar As cl_skapa.Fastägare
                        Me.Cursor = Cursors.WaitCursor
                        po.Text = "Ej journalförd reskontra"
                        If DalrorioMDI.progsetting.visaguide = True Then
                            po.StartPanel = po.Panel_Jou1
                            po.CurrentPanel = po.Panel_Jou1
                        Else
                            po.StartPanel = po.Panel_Jou
                            po.CurrentPanel = po.Panel_Jou
                        End If
                        Me.Cursor = Cursors.Default
                        If po.ShowDialog = Windows.Forms.DialogResult.OK Then
                        End If
                        po = Nothing

                        ' Label and icon are reset before the recount.
                        TreeView1.SelectedNode.Text = "Bokför Ej uthyrt"
                        TreeView1.SelectedNode.ImageIndex = 0
                        TreeView1.SelectedNode.SelectedImageIndex = 0

                        For Each ar In DalrorioMDI.Database_ägarecoll
                            cmd = "SELECT * FROM Outhyrt WHERE Bokförd = 0;"
                            rs = New ADODB.Recordset
                            rs.Open(cmd, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            If rs.EOF = False Then
                                While rs.EOF = False
                                    retur6 = retur6 + 1
                                    rs.MoveNext()
                                End While
                                If retur6 > 0 Then
                                    TreeView1.SelectedNode.ImageIndex = 1
                                    TreeView1.SelectedNode.SelectedImageIndex = 1
                                    ' Three unbooked periods give "Bokför Ej uthyrt (3 perioder)"
                                    ' with icon 1. With none, the reset label stays.
                                    TreeView1.SelectedNode.Text = TreeView1.SelectedNode.Text & " (" & retur6 & " perioder)"
                                End If
                            End If
                            rs.Close()
                            rs = Nothing
                            Exit For
                        Next
                    ElseIf TreeView1.SelectedNode.Text.Substring(0, 9) = "Inre fond" Then
                        ' The inner fund opens frmÖverlåtelse on its infj panels, and the tree is
                        ' rebuilt after the dialog closes.
                        Dim frm As New frmÖverlåtelse
                        frm.Label1.Text = "Skapa bokföringsunderlag"
                        frm.Text = "Skapa bokföringsunderlag"
                        If DalrorioMDI.progsetting.visaguide = True Then
                            frm.StartPanel = frm.Panel_infj1
                            frm.CurrentPanel = frm.Panel_infj1
                        Else
                            frm.StartPanel = frm.Panel_infj
                            frm.CurrentPanel = frm.Panel_infj
                        End If
                        frm.ShowDialog()
                        Me.Visa()
                        frm = Nothing
                    ElseIf TreeView1.SelectedNode.Text.Substring(0, 10) = "Yttre fond" Then
                        ' The outer fund follows the same steps on the ytfj panels, including the
                        ' rebuild afterwards.
                        Dim frm As New frmÖverlåtelse

                        frm.Label1.Text = "Skapa bokföringsunderlag"
                        frm.Text = "Skapa bokföringsunderlag"
                        If DalrorioMDI.progsetting.visaguide = True Then
                            frm.StartPanel = frm.Panel_ytfj1
                            frm.CurrentPanel = frm.Panel_ytfj1
                        Else
                            frm.StartPanel = frm.Panel_ytfj
                            frm.CurrentPanel = frm.Panel_ytfj
                        End If
                        frm.ShowDialog()
                        Me.Visa()
                        frm = Nothing
                    ElseIf TreeView1.SelectedNode.Text.Substring(0, 3) = "SIE" Then
                        'visa data in listview...
                        Dim av As New Avisering.Class1
                        ' The SIE view is opened for all owners by passing 0 as the owner
                        ' argument, in the same way as the transfer views of the next two rows.
                        ' Neither the row's label nor its icon changes.
                        av.conn = DalrorioMDI.connobj
                        av.progsetting = DalrorioMDI.progsetting
                        av.progversion = DalrorioMDI.progversion
                        av.VisaSIEData(DalrorioMDI.Database_ägarecoll, DalrorioMDI.Database_kontoplan, 0)
                        av = Nothing
                    ElseIf TreeView1.SelectedNode.Text = "Reskontraposter för överföring till Visma Administration" Then
                        'visa data in listview...
                        Dim av As New Avisering.Class1
                        av.conn = DalrorioMDI.connobj
                        av.progsetting = DalrorioMDI.progsetting
                        av.progversion = DalrorioMDI.progversion
                        av.VisaVismaAdminData(DalrorioMDI.Database_ägarecoll, DalrorioMDI.Database_kontoplan, 0)
                        av = Nothing
                    ElseIf TreeView1.SelectedNode.Text = "Reskontraposter för överföring till Fortnox" Then
                        'visa data in listview...
                        Dim av As New Avisering.Class1
                        av.conn = DalrorioMDI.connobj
                        av.progsetting = DalrorioMDI.progsetting
                        av.progversion = DalrorioMDI.progversion
                        av.VisaFortnoxData(DalrorioMDI.Database_ägarecoll, DalrorioMDI.Database_kontoplan, 0)
                        av = Nothing
                        ' The icon is reset first and is set back to 1 only when the recount below
                        ' finds rows.
                        TreeView1.SelectedNode.SelectedImageIndex = 0
                        TreeView1.SelectedNode.ImageIndex = 0
                        Dim cmd As String = ""
                        Dim rs As ADODB.Recordset = Nothing
                        ' Icon 1 stays while an owner with a non-empty token has SIE rows not yet
                        ' transferred.
                        cmd = "SELECT Fastighetsägare.fortnoxtoken, SIE.Överförd From SIE INNER Join Fastighetsägare ON SIE.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
                        cmd = cmd & " WHERE (Fastighetsägare.fortnoxtoken <> '') AND (SIE.Överförd = 0)"
                        rs = New ADODB.Recordset
                        rs.Open(cmd, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If rs.EOF = False Then
                            TreeView1.SelectedNode.SelectedImageIndex = 1
                            TreeView1.SelectedNode.ImageIndex = 1
                        End If
                        rs.Close()

                    ElseIf TreeView1.SelectedNode.Text.Substring(0, 18) = "Det finns OKOPPLAD" Then
                        ' Skapa opens on its tf panels, chosen by visaguide as elsewhere, and the
                        ' row itself is not relabelled afterwards.
                        Dim frm As New Skapa
                        If DalrorioMDI.progsetting.visaguide = True Then
                            frm.StartPanel = frm.Panel_tf1
                            frm.CurrentPanel = frm.Panel_tf1
                        Else
                            frm.StartPanel = frm.Panel_tf
                            frm.CurrentPanel = frm.Panel_tf
                        End If
                        frm.ShowDialog()
                        frm = Nothing
                        ' Rooms and equipment are reloaded after the dialog, passing Nothing
                        ' rather than a single object.
                        DalrorioMDI.LäsHORumUtr(Nothing)
                    End If
                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

End Class
