' Reads the rooms, room parts and equipment stored for a rental unit and for its property into two
' trees, and lets the user edit those trees in memory only. No method here writes to the database.
' Läs reads rooms before parts and equipment, so that FinnRum can hang each child row under its
' room node. The add methods pick from the shared collections through Välj and use ValtRum to find
' the target room. Each add, change or remove sets DidChange, and Button2 clears it again.
Imports ADODB
''' <summary>
''' Rooms, room parts and equipment of a rental unit (AdvTree3, first tab) and of its property
''' (AdvTree2, second tab). The trees are read from the database on Timer1's first tick; a top node
''' is a room (Tag rum) and its children are room parts (Tag rumrumsdel) or equipment (Tag
''' rumutrustning). The buttons add, change and remove nodes and set DidChange; the caller
''' rewrites the stored rows from the trees after OK (Button1).
''' </summary>
Public Class frmRumOchUtr
    ''' <summary>
    ''' Looks up rooms by ID in Läs. When Nothing, no room nodes are made, so none of the parts or
    ''' equipment either.
    ''' </summary>
    Public rumcoll As RumsTypCollection = Nothing
    Public utrcoll As UtrustningsColl = Nothing
    ''' <summary>
    ''' When Nothing, every part row read by Läs keeps rd.rumsdel unset and is skipped, and Välj
    ''' returns Nothing so LäggTillRumsdel adds none.
    ''' </summary>
    Public rumsdelcoll As rumsdelcollection = Nothing
    Public Conn As ADODB.Connection = Nothing
    Public progsetting As cl_skapa.progsettings = Nothing
    Public ho As cl_skapa.hyresobjekt = Nothing
    Public fast As cl_skapa.Fastighet = Nothing
    ''' <summary>
    ''' Set by every add, change and remove. Reading the trees in Timer1_Tick leaves it False.
    ''' </summary>
    Public DidChange As Boolean = False

    Public Sub New()
        InitializeComponent()
        Button1.DialogResult = DialogResult.OK
        ' The public fields are only assigned after New returns, so the trees are read on a tick,
        ' 50 ms after the timer runs, rather than here.
        Timer1.Interval = 50
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Disabled first so the load runs once. A later tick would clear the trees and lose the
        ' edits.
        Timer1.Enabled = False
        AdvTree3.Nodes.Clear()
        AdvTree2.Nodes.Clear()
        If Not ho Is Nothing Then Läs(AdvTree3, "Hyresobjektsrum", "Hyresobjektrumsdelar", "Hyresobjektsutrustning", "Hyresobjekt-ID", ho.HyresobjektID)
        If Not fast Is Nothing Then Läs(AdvTree2, "Fastighetrum", "Fastighetrumsdelar", "Fastighetutrustning", "Fastighet-ID", fast.ID)
        ' Without a rental unit, AdvTree3 stays empty and its tab cannot be used.
        TabControl1.TabPages(0).Enabled = Not ho Is Nothing
    End Sub

    ''' <summary>
    ''' nyckel names the owner column and id its value, joined into each SQL text as a number. Rooms
    ''' must be read first, because part and equipment rows find their parent only among room nodes
    ''' already in träd.
    ''' </summary>
    Private Sub Läs(ByVal träd As DevComponents.AdvTree.AdvTree, ByVal rumtabell As String, ByVal deltabell As String, ByVal utrtabell As String, ByVal nyckel As String, ByVal id As Long)
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM " & rumtabell & " WHERE [" & nyckel & "] = " & id & ";", Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While Not rs.EOF
            Dim r As rum = Nothing
            ' A Rum-ID missing from rumcoll gives no node, and the parts and equipment of that
            ' room are then dropped as well.
            If Not rumcoll Is Nothing Then r = rumcoll.GetObjektFromID(rs.Fields("Rum-ID").Value)
            If Not r Is Nothing Then träd.Nodes.Add(RumNod(r))
            rs.MoveNext()
        Loop
        rs.Close()
        ' Any exception in this block ends room-part loading silently. Parts added before it stay,
        ' and equipment is still read.
        Try
            rs = New ADODB.Recordset
            rs.Open("SELECT * FROM " & deltabell & " WHERE [" & nyckel & "] = " & id & ";", Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While Not rs.EOF
                Dim rd As New rumrumsdel
                If Not rumsdelcoll Is Nothing Then rd.rumsdel = rumsdelcoll.GetObjektFromID(rs.Fields("Rumsdel-ID").Value)
                ' Concatenating with "" turns a DBNull field into an empty string.
                rd.modell = rs.Fields("Modell").Value & ""
                rd.leverantör = rs.Fields("Leverantör").Value & ""
                rd.installationsdatum = rs.Fields("Installerad").Value & ""
                rd.notering = rs.Fields("Notering").Value & ""
                rd.from = rs.Fields("From").Value & ""
                rd.tom = rs.Fields("Tom").Value & ""
                ' Only top-level nodes are searched, so a row is placed only if its room was
                ' loaded above.
                Dim rumnod As DevComponents.AdvTree.Node = FinnRum(träd, rs.Fields("Rum-ID").Value)
                ' Rows whose room or part is unknown are skipped. Both tests are evaluated, since
                ' And does not short-circuit.
                If Not rumnod Is Nothing And Not rd.rumsdel Is Nothing Then
                    rd.rum = rumnod.Tag
                    ' A part named Golv with model X shows as "Golv X". With no model it shows
                    ' "Golv " with a trailing space.
                    Dim n As New DevComponents.AdvTree.Node(rd.rumsdel.Namn & " " & rd.modell)
                    n.Tag = rd
                    rumnod.Nodes.Add(n)
                End If
                rs.MoveNext()
            Loop
            rs.Close()
        Catch ex As Exception
            ' Databases without room parts have no such table.
        End Try
        rs = New ADODB.Recordset
        rs.Open("SELECT * FROM " & utrtabell & " WHERE [" & nyckel & "] = " & id & ";", Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While Not rs.EOF
            Dim ru As New rumutrustning
            If Not utrcoll Is Nothing Then ru.utrustning = utrcoll.GetObjektFromID(rs.Fields("Utrustning-ID").Value)
            ru.modell = rs.Fields("Modell").Value & ""
            ru.leverantör = rs.Fields("Leverantör").Value & ""
            ru.installationsdatum = rs.Fields("Installerad").Value & ""
            ru.garantiförfaller = rs.Fields("Garantiförfaller").Value & ""
            ru.notering = rs.Fields("Notering").Value & ""
            ru.from = rs.Fields("From").Value & ""
            ru.tom = rs.Fields("Tom").Value & ""
            Dim rumnod As DevComponents.AdvTree.Node = FinnRum(träd, rs.Fields("Rum-ID").Value)
            If Not rumnod Is Nothing And Not ru.utrustning Is Nothing Then
                ru.rum = rumnod.Tag
                Dim n As New DevComponents.AdvTree.Node(ru.ToString)
                n.Tag = ru
                rumnod.Nodes.Add(n)
            End If
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    ''' <summary>
    ''' The Tag holds the room object itself. FinnRum, ValtRum and the add methods recognise room
    ''' nodes by that Tag type.
    ''' </summary>
    Private Shared Function RumNod(ByVal r As rum) As DevComponents.AdvTree.Node
        Dim n As New DevComponents.AdvTree.Node(r.Namn)
        n.Tag = r
        Return n
    End Function

    ''' <summary>
    ''' Returns the first top-level node whose room has this id, or Nothing. Child nodes are never
    ''' searched.
    ''' </summary>
    Private Shared Function FinnRum(ByVal träd As DevComponents.AdvTree.AdvTree, ByVal rumid As Long) As DevComponents.AdvTree.Node
        For Each n As DevComponents.AdvTree.Node In träd.Nodes
            If TypeOf n.Tag Is rum AndAlso CType(n.Tag, rum).id = rumid Then Return n
        Next
        Return Nothing
    End Function

    ''' <summary>The room node selected in the tree, or the room above a selected child.</summary>
    Private Shared Function ValtRum(ByVal träd As DevComponents.AdvTree.AdvTree) As DevComponents.AdvTree.Node
        Dim n As DevComponents.AdvTree.Node = träd.SelectedNode
        If n Is Nothing Then Return Nothing
        If TypeOf n.Tag Is rum Then Return n
        ' A selected child is only looked for one level down, which matches the two-level tree
        ' that Läs and the add methods build.
        For Each r As DevComponents.AdvTree.Node In träd.Nodes
            If r.Nodes.Contains(n) Then Return r
        Next
        Return Nothing
    End Function

    ''' <summary>A small picker: one of the items, or Nothing on cancel.</summary>
    Private Function Välj(ByVal rubrik As String, ByVal items As IEnumerable) As Object
        ' With no collection, no picker is shown and the caller gets Nothing.
        If items Is Nothing Then Return Nothing
        Dim f As New Form
        Dim cb As New ComboBox
        Dim ok As New Button
        Dim avbryt As New Button
        f.Text = rubrik
        f.FormBorderStyle = FormBorderStyle.FixedDialog
        f.StartPosition = FormStartPosition.CenterParent
        f.ClientSize = New Drawing.Size(300, 80)
        cb.DropDownStyle = ComboBoxStyle.DropDownList
        cb.SetBounds(12, 12, 276, 24)
        For Each o As Object In items
            cb.Items.Add(o)
        Next
        ' With an empty collection nothing is selected, so OK also returns Nothing.
        If cb.Items.Count > 0 Then cb.SelectedIndex = 0
        ok.Text = "OK"
        ok.DialogResult = DialogResult.OK
        ok.SetBounds(12, 44, 100, 26)
        avbryt.Text = "Avbryt"
        avbryt.DialogResult = DialogResult.Cancel
        avbryt.SetBounds(120, 44, 100, 26)
        f.Controls.AddRange(New Control() {cb, ok, avbryt})
        f.AcceptButton = ok
        f.CancelButton = avbryt
        ' The item comes back as Object, and callers convert it implicitly to the type they
        ' expect.
        If f.ShowDialog(Me) = DialogResult.OK Then Return cb.SelectedItem
        Return Nothing
    End Function

    Private Sub LäggTillRum(ByVal träd As DevComponents.AdvTree.AdvTree)
        Dim r As rum = Välj("Lägg till rum", rumcoll)
        If r Is Nothing Then Exit Sub
        ' A room already in this tree is not added twice, and DidChange stays as it was.
        If Not FinnRum(träd, r.id) Is Nothing Then Exit Sub
        träd.Nodes.Add(RumNod(r))
        DidChange = True
    End Sub

    Private Sub LäggTillRumsdel(ByVal träd As DevComponents.AdvTree.AdvTree)
        Dim rumnod As DevComponents.AdvTree.Node = ValtRum(träd)
        ' Needs a room or one of its children to be selected. Otherwise nothing happens.
        If rumnod Is Nothing Then Exit Sub
        Dim del As rumsdel = Välj("Lägg till rumsdel", rumsdelcoll)
        If del Is Nothing Then Exit Sub
        Dim rd As New rumrumsdel
        rd.rumsdel = del
        rd.rum = rumnod.Tag
        ' The start date is today's short date in the current culture's format.
        rd.from = Date.Today.ToShortDateString
        ' This is the same placeholder that frmRumperTyp and frmRumsdelperRum write into Tom for
        ' new link rows.
        rd.tom = "____-__-__"
        rd.skapadnär = Now.ToString
        If Not progsetting Is Nothing Then rd.skapadav = progsetting.CurrentUser
        ' Room parts are added without the editor, so modell stays unset and the node shows the
        ' name alone. Läs shows the name followed by the model.
        Dim n As New DevComponents.AdvTree.Node(del.Namn)
        n.Tag = rd
        rumnod.Nodes.Add(n)
        DidChange = True
    End Sub

    Private Sub LäggTillUtrustning(ByVal träd As DevComponents.AdvTree.AdvTree)
        Dim rumnod As DevComponents.AdvTree.Node = ValtRum(träd)
        If rumnod Is Nothing Then Exit Sub
        Dim u As utrustning = Välj("Lägg till utrustning", utrcoll)
        If u Is Nothing Then Exit Sub
        Dim ru As New rumutrustning
        ru.utrustning = u
        ru.rum = rumnod.Tag
        ru.from = Date.Today.ToShortDateString
        ru.tom = "____-__-__"
        ru.skapadnär = Now.ToString
        If Not progsetting Is Nothing Then ru.skapadav = progsetting.CurrentUser
        ' The node is added and DidChange set only after OK in the editor. On cancel the new
        ' object is dropped.
        If Ändra(ru) Then
            Dim n As New DevComponents.AdvTree.Node(ru.ToString)
            n.Tag = ru
            rumnod.Nodes.Add(n)
            DidChange = True
        End If
    End Sub

    ''' <summary>
    ''' Opens frmrumutrustning with the room as its only, locked choice, which passes that form's
    ''' room check on OK. Fields are copied back only on OK, so a cancel leaves ru unchanged.
    ''' </summary>
    Private Function Ändra(ByVal ru As rumutrustning) As Boolean
        Dim f As New frmrumutrustning
        f.progsetting = progsetting
        f.utr = ru
        f.ComboBox1.Items.Add(ru.rum)
        f.ComboBox1.SelectedIndex = 0
        f.ComboBox1.Enabled = False
        If f.ShowDialog(Me) <> DialogResult.OK Then Return False
        ru.modell = f.TextBoxX1.Text.Trim
        ru.leverantör = f.TextBoxX2.Text.Trim
        ' Dates are stored as the pickers' displayed text, which frmrumutrustning formats as
        ' yyyy-MM-dd.
        ru.installationsdatum = f.DateTimeInput1.Text
        ru.garantiförfaller = f.DateTimeInput2.Text
        ru.notering = f.MaxBox4.Text.Trim
        Return True
    End Function

    Private Sub ÄndraVald(ByVal träd As DevComponents.AdvTree.AdvTree)
        Dim n As DevComponents.AdvTree.Node = träd.SelectedNode
        ' Only equipment nodes can be edited. Rooms and room parts are ignored.
        If n Is Nothing OrElse Not TypeOf n.Tag Is rumutrustning Then Exit Sub
        If Ändra(n.Tag) Then
            ' The node text is rebuilt from the edited object.
            n.Text = n.Tag.ToString
            DidChange = True
        End If
    End Sub

    Private Sub TaBort(ByVal träd As DevComponents.AdvTree.AdvTree)
        Dim n As DevComponents.AdvTree.Node = träd.SelectedNode
        If n Is Nothing Then Exit Sub
        ' Removing a room node removes its parts and equipment with it. A child node is removed
        ' through the room that ValtRum finds above it.
        If träd.Nodes.Contains(n) Then
            träd.Nodes.Remove(n)
        Else
            Dim r As DevComponents.AdvTree.Node = ValtRum(träd)
            If Not r Is Nothing Then r.Nodes.Remove(n)
        End If
        DidChange = True
    End Sub

    Private Sub Add_Rum_Click(sender As Object, e As EventArgs) Handles Add_Rum.Click
        LäggTillRum(AdvTree3)
    End Sub
    Private Sub Add_Rumsdel_Click(sender As Object, e As EventArgs) Handles Add_Rumsdel.Click
        LäggTillRumsdel(AdvTree3)
    End Sub
    Private Sub Add_Utr_Click(sender As Object, e As EventArgs) Handles Add_Utr.Click
        LäggTillUtrustning(AdvTree3)
    End Sub
    Private Sub Change_Utr_Click(sender As Object, e As EventArgs) Handles Change_Utr.Click
        ÄndraVald(AdvTree3)
    End Sub
    Private Sub Del_Rum_Click(sender As Object, e As EventArgs) Handles Del_Rum.Click
        TaBort(AdvTree3)
    End Sub
    Private Sub Add_Utrymme_Click(sender As Object, e As EventArgs) Handles Add_Utrymme.Click
        LäggTillRum(AdvTree2)
    End Sub
    Private Sub Add_delutrymme_Click(sender As Object, e As EventArgs) Handles Add_delutrymme.Click
        LäggTillRumsdel(AdvTree2)
    End Sub
    Private Sub Add_FAUtr_Click(sender As Object, e As EventArgs) Handles Add_FAUtr.Click
        LäggTillUtrustning(AdvTree2)
    End Sub
    Private Sub Change_FAUtr_Click(sender As Object, e As EventArgs) Handles Change_FAUtr.Click
        ÄndraVald(AdvTree2)
    End Sub
    Private Sub Del_Utrymme_Click(sender As Object, e As EventArgs) Handles Del_Utrymme.Click
        TaBort(AdvTree2)
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Only the flag is cleared. The edits already made to the trees stay in place.
        DidChange = False
    End Sub
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        MsgBox("Markera ett rum och lägg till rumsdelar eller utrustning i det. Ändringarna sparas när ni trycker OK.", MsgBoxStyle.Information, Me.Text)
    End Sub
End Class
