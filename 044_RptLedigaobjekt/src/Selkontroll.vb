''' <summary>
''' Builds a report selection panel where the user picks property owners or properties in two
''' checkable drop-down trees, plus a rental-object type and a category from two combo boxes.
''' Populate must run after progsettings is set. It fills the trees from the settings' collections,
''' loads types and categories from the database, and applies any preset IDs that end above the -2
''' defaults once the selection string has gone to GetValues. When a tree's popup closes, the
''' checked nodes are copied into the public ägcoll or fastcoll. With egenkontoplan set, categories
''' belong to an owner, so the category list is then reloaded for a single owner. Two radio buttons
''' decide which tree is enabled.
''' </summary>
Public Class Selkontroll
    ''' <summary>
    ''' Scratch variables: Populate uses them for the "[Alla]" entries and as loop variables over
    ''' the settings' collections.
    ''' </summary>
    Dim äg As cl_skapa.Fastägare
    Dim fast As cl_skapa.Fastighet
    ''' <summary>
    ''' The query text and recordset are shared by the loads in Populate; the PopupClose handlers
    ''' use their own locals.
    ''' </summary>
    Dim sq As String = ""
    Dim rst As ADODB.Recordset
    Private myprog As cl_skapa.progsettings
    Public Property progsettings() As cl_skapa.progsettings
        Get
            Return myprog
        End Get
        Set(value As cl_skapa.progsettings)
            myprog = value
        End Set
    End Property
    ''' <summary>
    ''' These hold the current owner and property choices. Populate resets them to empty, and each
    ''' tree's PopupClose rebuilds its own collection, so they are filled only after the user closes
    ''' a popup.
    ''' </summary>
    Public fastcoll As cl_skapa.FastCollection
    Public ägcoll As cl_skapa.ÄGCollection
    ''' <summary>
    ''' Populate stores this, and the PopupClose handlers use it to reload categories, so those
    ''' handlers depend on Populate having run first.
    ''' </summary>
    Public conn As ADODB.Connection

    Public Sub Populate(ByVal conn As ADODB.Connection, ByVal selektion As String)
        Dim cAH As New cl_skapa.Class1()
        ' -2 means no preset. -1 is the ID given to the "[Alla]" entries, so a preset of -1 checks
        ' that entry.
        Dim ägID As Long = -2, fastID As Long = -2, objektID As Long = -2, kategoriID As Long = -2
        Dim StartDat As String, StoppDat As String, SlutDat As String
            Dim år As Integer
            Dim typID As Long
            Dim räkning As Boolean
            Dim node As DevComponents.AdvTree.Node
            Dim Kategori As cl_skapa.Kategori

        ' StartDat is today.
        StartDat = Now.ToShortDateString
        ' StoppDat is the first day of the previous month. Year and month both come from the same
        ' shifted date, so in January it falls in December of the prior year.
        StoppDat = CDate(Now.AddMonths(-1).Year & "-" & Now.AddMonths(-1).Month & "-" & "01").ToShortDateString
        ' Adding one month to that first day and stepping back one day gives the last day of the
        ' previous month: 30 when that month is April, and 28 or 29 for February.
        SlutDat = CDate(Now.AddMonths(-1).Year & "-" & Now.AddMonths(-1).Month & "-" & "01").AddMonths(1).AddDays(-1).ToShortDateString
        år = 1 : typID = -2 : räkning = False
            ' These defaults go in with the selection string. Presets below are applied only where
            ' the values end above -2.
            cAH.GetValues(selektion, ägID, fastID, objektID, kategoriID, StartDat, StoppDat, SlutDat, år, 0, typID, Nothing, Nothing, räkning, False)
            ComboBox4.Items.Clear() : ComboBox3.Items.Clear()
            Me.conn = conn
            fastcoll = New cl_skapa.FastCollection : ägcoll = New cl_skapa.ÄGCollection
        ComboTree1.Nodes.Clear() : ComboTree2.Nodes.Clear()
        ' Keeping the popup open lets several nodes be checked in one visit; PopupClose then
        ' collects them.
        ComboTree1.SelectionClosesPopup = False : ComboTree2.SelectionClosesPopup = False
        node = New DevComponents.AdvTree.Node
        node.Text = "[Alla]"
        node.CheckBoxVisible = True
        node.Checked = False
        äg = New cl_skapa.Fastägare(-1, "[Alla]")
        node.Tag = äg
        ComboTree1.Nodes.Add(node)
        For Each äg In progsettings.ägcoll
            node = New DevComponents.AdvTree.Node
            node.Text = äg.Namn
            node.CheckBoxVisible = True
            node.Checked = False
            node.Tag = äg
            ComboTree1.Nodes.Add(node)
        Next
        fast = New cl_skapa.Fastighet("[Alla]", "", Nothing)
        fast.ID = -1
        node = New DevComponents.AdvTree.Node
        node.Text = "[Alla]"
        node.CheckBoxVisible = True
        node.Checked = False
        node.Tag = fast
        ComboTree2.Nodes.Add(node)
        For Each fast In progsettings.fastcoll
            node = New DevComponents.AdvTree.Node
            node.Text = fast.Nr & ", " & fast.Namn
            node.CheckBoxVisible = True
            node.Checked = False
            node.Tag = fast
            ComboTree2.Nodes.Add(node)
        Next
            ' Only one tree gets a preset, and a property preset is ignored when an owner preset
            ' exists. Checking a node here does not fill ägcoll or fastcoll; that waits for the
            ' popup to close.
            If ägID > -2 Then
                For Each node In ComboTree1.Nodes
                    If CType(node.Tag, cl_skapa.Fastägare).ID = ägID Then
                        node.Checked = True
                        ComboTree1.SelectedNode = node
                        Exit For
                    End If
                Next
            ElseIf fastID > -2 Then
                For Each node In ComboTree2.Nodes
                    If CType(node.Tag, cl_skapa.Fastighet).ID = fastID Then
                        node.Checked = True
                        ComboTree2.SelectedNode = node
                        Exit For
                    End If
                Next
            End If
            ' Without egenkontoplan, categories are shared and loaded once here. With it, the box
            ' stays disabled until owners or properties are picked.
            If Not progsettings.egenkontoplan Then
                ' "[Alla]" with ID 0 goes first, so SelectedIndex 0 selects it, and a preset
                ' kategoriID of 0 picks it.
                Kategori = New cl_skapa.Kategori("[Alla]", 0, "")
                ComboBox4.Items.Add(Kategori)
                sq = "SELECT * FROM Kategorier ORDER BY KategoriNamn;"
                rst = New ADODB.Recordset
                rst.Open(sq, conn, 2, 3)
                Do While rst.EOF = False
                    Kategori = New cl_skapa.Kategori(rst.Fields("KategoriNamn").Value, rst.Fields("Kategori-ID").Value, rst.Fields("Konto").Value)
                    ComboBox4.Items.Add(Kategori)
                    rst.MoveNext()
                Loop
                rst.Close()
                ComboBox4.SelectedIndex = 0
            Else
                ComboBox4.Enabled = False
            End If
            Dim Hyresobjekttyp As cl_skapa.Typ
            ' "[Alla]" with ID 0 comes first here too, so a preset typID of 0 selects it.
            Hyresobjekttyp = New cl_skapa.Typ("[Alla]", 0)
            ComboBox3.Items.Add(Hyresobjekttyp)
            sq = "SELECT * FROM HyresobjektTyper ORDER BY TypNamn;"
            rst = New ADODB.Recordset
            rst.Open(sq, conn, 2, 3)
            Do While rst.EOF = False
                Hyresobjekttyp = New cl_skapa.Typ(rst.Fields("TypNamn").Value, rst.Fields("HyresobjektTyp-ID").Value)
                ComboBox3.Items.Add(Hyresobjekttyp)
                rst.MoveNext()
            Loop
            rst.Close()
            ComboBox3.SelectedIndex = 0
        ' A saved type and a saved category are restored independently. With a
        ' per-owner plan ComboBox4 is empty here, so no category can match.
        If typID > -2 Then
            For Each Hyresobjekttyp In ComboBox3.Items
                If Hyresobjekttyp.TypID = typID Then
                    ComboBox3.SelectedItem = Hyresobjekttyp
                    Exit For
                End If
            Next
        End If
        If kategoriID > -2 Then
            For Each Kategori In ComboBox4.Items
                If Kategori.KategoriID = kategoriID Then
                    ComboBox4.SelectedItem = Kategori
                    Exit For
                End If
            Next
            End If

    End Sub
    Private Sub Selkontroll_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps both trees 30 pixels narrower than the group box as it resizes.
        ComboTree1.Width = GroupBox1.Width - 30
        ComboTree2.Width = GroupBox1.Width - 30
    End Sub
    ''' <summary>
    ''' Both radio handlers run the same test: RadioButton1 enables the owner tree and RadioButton2
    ''' the property tree, and the other tree is disabled.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton1.Checked Then
            ComboTree1.Enabled = True : ComboTree2.Enabled = False
        ElseIf RadioButton2.Checked Then
            ComboTree1.Enabled = False : ComboTree2.Enabled = True
        End If
    End Sub
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked Then
            ComboTree1.Enabled = True : ComboTree2.Enabled = False
        ElseIf RadioButton2.Checked Then
            ComboTree1.Enabled = False : ComboTree2.Enabled = True
        End If
    End Sub
    Private Sub ComboTree2_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree2.PopupClose
            Dim node As DevComponents.AdvTree.Node
            fastcoll = New cl_skapa.FastCollection
            ' When index 0 is checked, every other node is taken whatever its own check state.
            ' Otherwise only checked nodes past index 0 are taken.
            If ComboTree2.Nodes.Item(0).Checked Then
                For Each node In ComboTree2.Nodes
                    If node.Index > 0 Then fastcoll.Add(node.Tag)
                Next
            Else
                For Each node In ComboTree2.Nodes
                    If node.Checked And node.Index > 0 Then fastcoll.Add(node.Tag)
                Next
            End If
            If fastcoll.Count > 0 And progsettings.egenkontoplan Then
                Dim fast As cl_skapa.Fastighet
                Dim ägarid As Long = 0
                Dim giltigägarid As Long = 0
                ' Each property's owner is compared with the previous property's owner, so one
                ' warning appears per change; owners A, B, A give two warnings. giltigägarid keeps
                ' the first property's owner, whose categories are loaded.
                For Each fast In fastcoll
                    If ägarid <> 0 Then
                        If fast.Ägare.ID <> ägarid Then
                            MsgBox("Ni har 'inställningar per fastighetsägare' vilket innebär att tilläggskoder gäller per fastighetsägare. För att garantera rapportens utfall Bör Ni bara välja fastigheter tillhörande en fastighetsägare åt gången.", MsgBoxStyle.Exclamation, "Skriv rapport")
                        End If
                    End If
                    ägarid = fast.Ägare.ID
                    If giltigägarid = 0 Then giltigägarid = ägarid
                Next
                ' If the first property's owner ID is not above zero, the category box is disabled
                ' and keeps its old items.
                If giltigägarid > 0 Then
                    ComboBox4.Items.Clear()
                    Dim sqk As String
                    If progsettings.egenkontoplan Then
                        sqk = "SELECT * FROM Kategorier WHERE [Fastighetsägare-ID] = " & giltigägarid & " ORDER BY KategoriNamn;"
                    Else
                        sqk = "SELECT * FROM Kategorier ORDER BY KategoriNamn;"
                    End If
                    Dim Kategori As cl_skapa.Kategori
                    Kategori = New cl_skapa.Kategori("[Alla]", 0, "")
                    ComboBox4.Items.Add(Kategori)
                    Dim rstx As New ADODB.Recordset
                    rstx.Open(sqk, conn, 2, 3)
                    Do While rstx.EOF = False
                        Kategori = New cl_skapa.Kategori(rstx.Fields("KategoriNamn").Value, rstx.Fields("Kategori-ID").Value, rstx.Fields("Konto").Value)
                        ComboBox4.Items.Add(Kategori)
                        rstx.MoveNext()
                    Loop
                    rstx.Close()
                    ComboBox4.SelectedIndex = 0
                    ComboBox4.Enabled = True
                Else
                    ComboBox4.Enabled = False
                End If
            ElseIf fastcoll.Count = 0 And progsettings.egenkontoplan Then
                ComboBox4.Items.Clear()
            End If

    End Sub
    Private Sub ComboTree1_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree1.PopupClose
            ägcoll = New cl_skapa.ÄGCollection
            Dim node As DevComponents.AdvTree.Node
            ' Same rule as the property tree: a checked "[Alla]" takes all owners, otherwise only
            ' the checked ones.
            If ComboTree1.Nodes.Item(0).Checked Then
                For Each node In ComboTree1.Nodes
                    If node.Index > 0 Then ägcoll.Add(node.Tag)
                Next
            Else
                For Each node In ComboTree1.Nodes
                    If node.Checked And node.Index > 0 Then ägcoll.Add(node.Tag)
                Next
            End If
            ' Checking "[Alla]" also triggers this warning whenever the settings hold more than
            ' one owner.
            If ägcoll.Count > 1 And progsettings.egenkontoplan Then
                MsgBox("Ni har 'inställningar per fastighetsägare' vilket innebär att kategorier gäller per fastighetsägare. För att garantera rapportens utfall Bör Ni bara välja en fastighetsägare i urvalet åt gången.", MsgBoxStyle.Exclamation, "Skriv rapport")
            End If
            If progsettings.egenkontoplan Then
                ComboBox4.Items.Clear()
                If ägcoll.Count > 0 Then
                    ' Categories come from the first owner in ägcoll, which follows tree order and
                    ' so progsettings.ägcoll order.
                    Dim ägarid As Long = ägcoll.Item(0).ID
                    Dim sqk As String
                    If progsettings.egenkontoplan Then
                        sqk = "SELECT * FROM Kategorier WHERE [Fastighetsägare-ID] = " & ägarid & " ORDER BY KategoriNamn;"
                    Else
                        sqk = "SELECT * FROM Kategorier ORDER BY KategoriNamn;"
                    End If
                    Dim Kategori As cl_skapa.Kategori
                    Kategori = New cl_skapa.Kategori("[Alla]", 0, "")
                    ComboBox4.Items.Add(Kategori)
                    Dim rstx As New ADODB.Recordset
                    rstx.Open(sqk, conn, 2, 3)
                    Do While rstx.EOF = False
                        Kategori = New cl_skapa.Kategori(rstx.Fields("KategoriNamn").Value, rstx.Fields("Kategori-ID").Value, rstx.Fields("Konto").Value)
                        ComboBox4.Items.Add(Kategori)
                        rstx.MoveNext()
                    Loop
                    rstx.Close()
                    ComboBox4.SelectedIndex = 0
                    ComboBox4.Enabled = True
                Else
                    ' With no owner chosen, the category list stays empty and the box is disabled.
                    ComboBox4.Enabled = False
                End If
            End If
    End Sub

    Private Sub GroupBox1_Enter(sender As Object, e As EventArgs) Handles GroupBox1.Enter

    End Sub
End Class
