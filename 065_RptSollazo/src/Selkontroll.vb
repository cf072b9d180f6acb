' Lets the user choose property owners or properties, plus a category, as a report selection,
' using an ADODB connection and the shared progsettings. Populate must run first: it stores the
' connection, fills ComboTree1 with owners and ComboTree2 with properties from progsettings, each
' headed by an "[Alla]" node, loads the category combo and ticks a node named by the saved
' selection string. When a tree's popup closes, its handler rebuilds ägcoll or fastcoll from the
' ticked nodes. When progsettings.egenkontoplan is set, that handler also reloads ComboBoxEx1 with
' the categories of the chosen owner. The two radio buttons decide which tree is enabled.
Imports System.Windows.Forms

Public Class Selkontroll
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Must be assigned before Populate or either popup handler runs, since they read its owner and
    ''' property collections and its egenkontoplan flag.
    ''' </summary>
    Private myprog As cl_skapa.progsettings
    ''' <summary>
    ''' Replaced by a new, empty collection on every Populate and every ComboTree2 popup close; it
    ''' holds the Tag objects of chosen property nodes and never the "[Alla]" entry.
    ''' </summary>
    Public fastcoll As cl_skapa.FastCollection
    ''' <summary>
    ''' Same as fastcoll but for owners, rebuilt when ComboTree1's popup closes.
    ''' </summary>
    Public ägcoll As cl_skapa.ÄGCollection
    ''' <summary>
    ''' Kept from Populate so the popup handlers can run their category queries on it.
    ''' </summary>
    Public conn As ADODB.Connection

    Property progsettings() As cl_skapa.progsettings
        Get
            progsettings = myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property

    Public Sub Populate(ByVal conn As ADODB.Connection, ByVal selektion As String)
        Dim strsql As String = ""
        Dim rst As ADODB.Recordset
        Dim Fastägare As cl_skapa.Fastägare
        Dim Fastighet As cl_skapa.Fastighet
        Dim km As New cl_skapa.Class1
        ' -2 marks "not given"; these start values go into GetValues, and only FastId and ÄgId are
        ' read afterwards, for the preselection at the end.
        Dim FastId As Long = -2
        Dim ÄgId As Long = -2
        Dim LagfartsdatumFrån As Long = -2
        Dim LagfartsDatumTill As Long = -2
        Dim Senastdatum As String = Now.ToShortDateString
        Dim Uttagskriterier As String = ""
        Dim KategoriSträng As String = ""
        Dim SenaDatum As Integer = 0
        Dim Budget As Long = 0

        km.GetValues(selektion, FastId, ÄgId, LagfartsdatumFrån, LagfartsDatumTill, Senastdatum, Uttagskriterier, KategoriSträng, SenaDatum, 0, Budget, Nothing, Nothing, False, False)


        Me.conn = conn
        fastcoll = New cl_skapa.FastCollection
        ägcoll = New cl_skapa.ÄGCollection
        ' Clearing first stops repeated Populate calls from duplicating nodes.
        ComboTree1.Nodes.Clear()
        ComboTree2.Nodes.Clear()
        ' Keeping the popup open lets several boxes be ticked before PopupClose fires and the
        ' collections are rebuilt.
        ComboTree1.SelectionClosesPopup = False
        ComboTree2.SelectionClosesPopup = False
        Dim thisnode As DevComponents.AdvTree.Node
        thisnode = New DevComponents.AdvTree.Node
        thisnode.Text = "[Alla]"
        thisnode.CheckBoxVisible = True
        thisnode.Checked = False
        ' The "[Alla]" node always sits at index 0 with ID -1; both popup handlers treat index 0
        ' as this node and never add it to a collection.
        Fastägare = New cl_skapa.Fastägare(-1, "[Alla]")
        thisnode.Tag = Fastägare
        ComboTree1.Nodes.Add(thisnode)
        For Each Fastägare In progsettings.ägcoll
            thisnode = New DevComponents.AdvTree.Node
            thisnode.Text = Fastägare.Namn
            thisnode.CheckBoxVisible = True
            thisnode.Checked = False
            thisnode.Tag = Fastägare
            ComboTree1.Nodes.Add(thisnode)
        Next

        Fastighet = New cl_skapa.Fastighet("[Alla]", "", Nothing)
        Fastighet.ID = -1
        thisnode = New DevComponents.AdvTree.Node
        thisnode.Text = "[Alla]"
        thisnode.CheckBoxVisible = True
        thisnode.Checked = False
        thisnode.Tag = Fastighet
        ComboTree2.Nodes.Add(thisnode)
        For Each Fastighet In progsettings.fastcoll
            thisnode = New DevComponents.AdvTree.Node
            thisnode.Text = Fastighet.Nr & ", " & Fastighet.Namn
            thisnode.CheckBoxVisible = True
            thisnode.Checked = False
            thisnode.Tag = Fastighet
            ComboTree2.Nodes.Add(thisnode)
        Next


        ' Without per-owner settings every category is loaded once here. With them, the combo
        ' stays disabled until a popup handler knows which owner's categories to load.
        If progsettings.egenkontoplan = False Then
            ComboBoxEx1.Items.Clear()
            Dim Kategori As New cl_skapa.Kategori("[Alla]", 0, "")
            ComboBoxEx1.Items.Add(Kategori)
            If progsettings.egenkontoplan = True Then
                strsql = "SELECT * FROM Kategorier WHERE [Fastighetsägare-ID] = 0 ORDER BY KategoriNamn;"
            Else
                strsql = "SELECT * FROM Kategorier ORDER BY KategoriNamn;"
            End If

            rst = New ADODB.Recordset
            rst.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            With rst
                Do While .EOF <> True
                    Kategori = New cl_skapa.Kategori(.Fields("KategoriNamn").Value, .Fields("Kategori-ID").Value, .Fields("Konto").Value)
                    ComboBoxEx1.Items.Add(Kategori)
                    .MoveNext()
                Loop
                .Close()
            End With
            rst = Nothing
            ' Index 0 is the "[Alla]" category with ID 0 and an empty account.
            ComboBoxEx1.SelectedIndex = 0
        Else
            ComboBoxEx1.Enabled = False

        End If
        ' FastId is compared with owner IDs in ComboTree1 and ÄgId with property IDs in
        ' ComboTree2, and FastId wins when both are above -2. A value of -1 matches the "[Alla]"
        ' node. Only the node is ticked and selected, so fastcoll and ägcoll stay empty until a
        ' popup closes.
        If FastId > -2 Then
            For Each thisnode In ComboTree1.Nodes
                ' The cast holds because Populate tags every ComboTree1 node with a Fastägare.
                If CType(thisnode.Tag, cl_skapa.Fastägare).ID = FastId Then
                    thisnode.Checked = True
                    ComboTree1.SelectedNode = thisnode
                    Exit For
                End If
            Next
        ElseIf ÄgId > -2 Then
            For Each thisnode In ComboTree2.Nodes
                If CType(thisnode.Tag, cl_skapa.Fastighet).ID = ÄgId Then
                    thisnode.Checked = True
                    ComboTree2.SelectedNode = thisnode
                    Exit For
                End If
            Next
        End If


    End Sub

    Private Sub Selkontroll_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Both trees keep a 30-pixel margin inside GroupBox1 as the control resizes.
        ComboTree1.Width = GroupBox1.Width - 30
        ComboTree2.Width = GroupBox1.Width - 30
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ' A ticked RadioButton1 enables only the owner tree, and an unticked one enables only the
        ' property tree; RadioButton2's handler applies the mirror rule.
        If RadioButton1.Checked = True Then
            ComboTree1.Enabled = True
            ComboTree2.Enabled = False
        Else
            ComboTree1.Enabled = False
            ComboTree2.Enabled = True
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked = True Then
            ComboTree1.Enabled = False
            ComboTree2.Enabled = True
        Else
            ComboTree1.Enabled = True
            ComboTree2.Enabled = False
        End If
    End Sub

    Private Sub ComboTree2_PopupClose(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboTree2.PopupClose
        fastcoll = New cl_skapa.FastCollection
        ' A ticked "[Alla]" adds every property whatever its own box shows.
        If ComboTree2.Nodes(0).Checked = True Then
            For Each Fast As DevComponents.AdvTree.Node In ComboTree2.Nodes
                If Fast.Index > 0 Then
                    fastcoll.Add(Fast.Tag)
                End If
            Next
        Else
            For Each Fast As DevComponents.AdvTree.Node In ComboTree2.Nodes
                If Fast.Checked = True And Fast.Index > 0 Then
                    fastcoll.Add(Fast.Tag)
                End If
            Next
        End If


        'Kontrollera att samtliga fastigheter har samma fastighetsägare
        'Och om så är fallet fyll kategorilistan
        If fastcoll.Count > 0 And progsettings.egenkontoplan = True Then
            Dim ÄgId As Long = 0
            Dim SparaÄgId As Long = 0
            ' Each property's owner is compared with the previous one, and the warning appears at
            ' every change. Owners 5, 5, 7 warn once; 5, 7, 5 warn twice. An owner ID of 0 skips
            ' the comparison for the next property.
            For Each Fastighet As cl_skapa.Fastighet In fastcoll
                If ÄgId <> 0 Then
                    If Fastighet.Ägare.ID <> ÄgId Then
                        MsgBox("Ni har 'inställningar per fastighetsägare' vilket innebär att tilläggskoder gäller per fastighetsägare. För att garantera rapportens utfall Bör Ni bara välja fastigheter tillhörande en fastighetsägare åt gången.", CType(MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, MsgBoxStyle), "Skriv rapport")
                    End If
                End If
                ÄgId = Fastighet.Ägare.ID
                ' SparaÄgId keeps the first nonzero owner ID, and the categories are loaded for
                ' that owner even when a mix of owners was chosen.
                If SparaÄgId = 0 Then
                    SparaÄgId = ÄgId
                End If
            Next
            ' If every chosen property's owner ID is 0, no owner is known and the combo is
            ' disabled.
            If SparaÄgId > 0 Then
                ComboBoxEx1.Items.Clear()
                Dim strsql As String
                Dim Kategori As cl_skapa.Kategori = New cl_skapa.Kategori("[Alla]", 0, "")
                ComboBoxEx1.Items.Add(Kategori)
                If progsettings.egenkontoplan = True Then
                    strsql = "SELECT * FROM Kategorier WHERE [Fastighetsägare-ID] = " & SparaÄgId & " ORDER BY KategoriNamn;"
                Else
                    strsql = "SELECT * FROM Kategorier ORDER BY KategoriNamn;"
                End If

                Dim rst As ADODB.Recordset = New ADODB.Recordset
                rst.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                With rst
                    Do While .EOF <> True
                        Kategori = New cl_skapa.Kategori(.Fields("KategoriNamn").Value, .Fields("Kategori-ID").Value, .Fields("Konto").Value)
                        ComboBoxEx1.Items.Add(Kategori)
                        .MoveNext()
                    Loop
                    .Close()
                End With
                rst = Nothing
                ComboBoxEx1.SelectedIndex = 0
                ComboBoxEx1.Enabled = True
            Else
                ComboBoxEx1.Enabled = False
            End If


        ElseIf fastcoll.Count = 0 And progsettings.egenkontoplan = True Then
            ' With no property chosen the category list is emptied, but its enabled state is left
            ' as it was.
            ComboBoxEx1.Items.Clear()

        End If
    End Sub

    Private Sub ComboTree1_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree1.PopupClose
        ägcoll = New cl_skapa.ÄGCollection
        If ComboTree1.Nodes(0).Checked = True Then
            For Each ägare As DevComponents.AdvTree.Node In ComboTree1.Nodes
                If ägare.Index > 0 Then
                    ägcoll.Add(ägare.Tag)
                End If
            Next
        Else
            For Each ägare As DevComponents.AdvTree.Node In ComboTree1.Nodes
                If ägare.Checked = True And ägare.Index > 0 Then
                    ägcoll.Add(ägare.Tag)
                End If
            Next

        End If
        ' The warning does not change the selection; the categories still come from the first
        ' owner only.
        If ägcoll.Count > 1 And progsettings.egenkontoplan = True Then
            MsgBox("Ni har 'inställningar per fastighetsägare' vilket innebär att kategorier gäller per fastighetsägare. För att garantera rapportens utfall Bör Ni bara välja en fastighetsägare i urvalet åt gången.", CType(MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, MsgBoxStyle), "Skriv rapport")
        End If


        If progsettings.egenkontoplan = True Then
            If ägcoll.Count > 0 Then
                ' ägcoll keeps tree order, so with "[Alla]" ticked this is the first owner listed
                ' under it.
                Dim ÄgId As Long = ägcoll(0).ID
                ComboBoxEx1.Items.Clear()
                Dim strsql As String
                Dim Kategori As cl_skapa.Kategori = New cl_skapa.Kategori("[Alla]", 0, "")
                ComboBoxEx1.Items.Add(Kategori)
                If progsettings.egenkontoplan = True Then
                    strsql = "SELECT * FROM Kategorier WHERE [Fastighetsägare-ID] = " & ÄgId & " ORDER BY KategoriNamn;"
                Else
                    strsql = "SELECT * FROM Kategorier ORDER BY KategoriNamn;"
                End If

                Dim rst As ADODB.Recordset = New ADODB.Recordset
                rst.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                With rst
                    Do While .EOF <> True
                        Kategori = New cl_skapa.Kategori(.Fields("KategoriNamn").Value, .Fields("Kategori-ID").Value, .Fields("Konto").Value)
                        ComboBoxEx1.Items.Add(Kategori)
                        .MoveNext()
                    Loop
                    .Close()
                End With
                rst = Nothing
                ComboBoxEx1.SelectedIndex = 0
                ComboBoxEx1.Enabled = True
            Else
                ' With no owner chosen the combo is disabled, and its previous items stay in
                ' place.
                ComboBoxEx1.Enabled = False
            End If
        End If
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub
End Class
