' Builds a report selection panel where the user picks owners or properties, an optional
' supplement code and a date period, and exposes the choices through the public fields ägcoll,
' fastcoll and period. The progsettings property must be assigned before Populate runs, because
' Populate fills the two check-box trees from its owner and property collections. Populate also
' stores the connection that the popup-close handlers later use to reload supplement codes. When
' progsettings.egenkontoplan is set, supplement codes belong to one owner, so the code list stays
' disabled until an owner or property choice supplies an owner ID.
Imports System.Windows.Forms
Imports cl_skapa
Imports Rapporter
Imports DevComponents.AdvTree
Imports ADODB
Public Class SelKontroll
    ''' <summary>
    ''' Shared with Populate's For Each loops, which use these fields as loop variables, so after
    ''' filling the trees they hold the last owner and property added.
    ''' </summary>
    Dim äg As Fastägare
    Dim fast As Fastighet
    Dim sq As String = ""
    Dim rst As Recordset
    Dim myprog As progsettings
    Public conn As Connection
    Public fastcoll As FastCollection
    Public ägcoll As ÄGCollection
    Public period As Rapportdatum


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()


    End Sub
    Public Property progsettings() As progsettings
        Get
            Return myprog
        End Get
        Set(ByVal fprg As progsettings)
            myprog = fprg
        End Set
    End Property
    ''' <summary>
    ''' Fills the trees and the code list, then applies any preselection read from selektion. The -2
    ''' values mean "nothing to preselect" and stay in effect unless GetValues changes them. The
    ''' date strings default to today and today plus one month. For example, if nothing is changed,
    ''' the from picker shows today and tom shows the same day next month.
    ''' </summary>
    Public Sub Populate(ByVal conn As Connection, ByVal selektion As String)
        Dim cl As New cl_skapa.Class1
        Dim fastswe, ägarswe, tillåggswe, extraswe As Long
        Dim fran, tomx, tomt As String
        Dim kodswe As Integer
        Dim tilletkurs As Long
        Dim urval1 As Rapportdatum
        Dim nod As Node
        Dim kod As Koder

        ägarswe = -2
        fastswe = -2
        tillåggswe = -2
        extraswe = -2
        fran = Now.ToShortDateString
        tomx = Now.ToShortDateString
        tomt = (Now.AddMonths(1)).ToShortDateString
        kodswe = 1
        tilletkurs = -2
        cl.GetValues(selektion, ägarswe, fastswe, tillåggswe, extraswe, fran, tomx, tomt, kodswe, 0, tilletkurs, Nothing, Nothing, False, False)
        Me.conn = conn
        Me.from.Value = CDate(tomx)
        Me.tom.Value = CDate(tomt)
        urval1 = New Rapportdatum
        urval1.From = Me.from.Value.ToShortDateString
        urval1.Tom = Me.tom.Value.ToShortDateString
        period = urval1
        Me.ComboBox2.Items.Clear()
        Me.fastcoll = New FastCollection
        Me.ägcoll = New ÄGCollection
        ComboTree1.Nodes.Clear()
        ComboTree2.Nodes.Clear()
        ComboTree1.SelectionClosesPopup = False
        ComboTree2.SelectionClosesPopup = False
        ' Index 0 of each tree is an "[Alla]" node with ID -1. The popup-close handlers read its
        ' check state as "take every entry" and skip index 0 when collecting.
        nod = New Node
        nod.Text = "[Alla]"
        nod.CheckBoxVisible = True
        nod.Checked = False
        Me.äg = New Fastägare(-1, "[Alla]")
        nod.Tag = Me.äg
        ComboTree1.Nodes.Add(nod)
        For Each äg In progsettings.ägcoll
            nod = New Node
            nod.Text = Me.äg.Namn
            nod.CheckBoxVisible = True
            nod.Checked = False
            nod.Tag = Me.äg
            ComboTree1.Nodes.Add(nod)
        Next
        fast = New Fastighet("[Alla]", "", Nothing)
        fast.ID = -1
        nod = New Node
        nod.Text = "[Alla]"
        nod.CheckBoxVisible = True
        nod.Checked = False
        nod.Tag = Me.fast
        ComboTree2.Nodes.Add(nod)
        For Each fast In progsettings.fastcoll
            nod = New Node
            nod.Text = fast.Nr & ", " & fast.Namn
            nod.CheckBoxVisible = True
            nod.Checked = False
            nod.Tag = Me.fast
            ComboTree2.Nodes.Add(nod)
        Next
        ' Without a per-owner chart of accounts, every supplement code is loaded once here.
        ' Otherwise the list is disabled and is filled later by the popup-close handlers.
        If Not progsettings.egenkontoplan Then
            kod = New Koder("[Alla]", "")
            kod.KodID = -1
            Me.ComboBox2.Items.Add(kod)
            sq = "SELECT * FROM Tilläggskoder ORDER BY Namn;"
            rst = New Recordset
            rst.Open(sq, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            While Not rst.EOF
                kod = New Koder(rst.Fields("Namn").Value, rst.Fields("Konto").Value)
                kod.KodID = rst.Fields("Kod-ID").Value
                Me.ComboBox2.Items.Add(kod)
                rst.MoveNext()
            End While
            rst.Close()
            ' Count > 1 means at least one real code follows "[Alla]", and only then is "[Alla]"
            ' selected.
            If Me.ComboBox2.Items.Count > 1 Then
                Me.ComboBox2.SelectedIndex = 0
            End If
        Else
            ComboBox2.Enabled = False
        End If
        ' An owner preselection takes precedence over a property preselection; only one tree is
        ' ever set. An ID of -1 matches the "[Alla]" node itself.
        If ägarswe > -2 Then
            For Each nod In ComboTree1.Nodes
                If CType(nod.Tag, Fastägare).ID = ägarswe Then
                    nod.Checked = True
                    ComboTree1.SelectedNode = nod
                    Exit For
                End If
            Next
        ElseIf fastswe > -2 Then
            For Each nod In ComboTree2.Nodes
                If CType(nod.Tag, Fastighet).ID = fastswe Then
                    nod.Checked = True
                    ComboTree2.SelectedNode = nod
                    Exit For
                End If
            Next
        End If

        ' Runs after the code list is filled. When egenkontoplan is set the list is empty here, so
        ' no code is matched.
        If tilletkurs > -2 Then
            For Each kod In ComboBox2.Items
                If kod.KodID = tilletkurs Then
                    ComboBox2.SelectedItem = kod
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Keeps both trees 30 pixels narrower than the group box.
    ''' </summary>
    Private Sub Selkontroll_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ComboTree1.Width = GroupBox1.Width - 30
        ComboTree2.Width = GroupBox1.Width - 30
    End Sub

    ''' <summary>
    ''' Both radio handlers share the same logic, so whichever one fires, the tree for the checked
    ''' option is enabled and the other is disabled.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked Then
            ComboTree1.Enabled = True
            ComboTree2.Enabled = False
        ElseIf RadioButton2.Checked Then
            ComboTree1.Enabled = False
            ComboTree2.Enabled = True
        End If
        
    End Sub


    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton1.Checked Then
            ComboTree1.Enabled = True
            ComboTree2.Enabled = False
        ElseIf RadioButton2.Checked Then
            ComboTree1.Enabled = False
            ComboTree2.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds fastcoll from the checked property nodes each time the popup closes. When "[Alla]"
    ''' is checked, every property node is taken whatever its own check state.
    ''' </summary>
    Private Sub ComboTree2_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree2.PopupClose
        Dim nod As Node
        Dim kod As Koder
        fastcoll = New FastCollection
        If ComboTree2.Nodes(0).Checked Then
            For Each nod In ComboTree2.Nodes
                If nod.Index > 0 Then
                    fastcoll.Add(nod.Tag)
                End If
            Next

        Else
            For Each nod In ComboTree2.Nodes
                If nod.Checked And nod.Index > 0 Then
                    fastcoll.Add(nod.Tag)
                End If
            Next
        End If

        ' Under per-owner codes, the loop compares each property's owner with the previous
        ' property's owner and warns once per change. For example, owners 5, 7, 5 give two
        ' warnings. nyägarswē keeps the first nonzero owner ID, and only that owner's codes are
        ' loaded.
        If fastcoll.Count > 0 And progsettings.egenkontoplan Then
            Dim ägarswē, nyägarswē As Long
            ägarswē = 0
            nyägarswē = 0
            For Each fst As Fastighet In fastcoll
                If ägarswē <> 0 Then
                    If fst.Ägare.ID <> ägarswē Then
                        MsgBox("Ni har 'inställningar per fastighetsägare' vilket innebär att tilläggskoder gäller per fastighetsägare. För att garantera rapportens utfall Bör Ni bara välja fastigheter tillhörande en fastighetsägare åt gången.", MsgBoxStyle.Exclamation, "Skriv rapport")
                    End If
                End If
                ägarswē = fst.Ägare.ID
                If nyägarswē = 0 Then
                    nyägarswē = ägarswē
                End If

            Next
            ' If no positive owner ID was found, the code list is disabled and its previous items
            ' are left in place.
            If nyägarswē > 0 Then
                Me.ComboBox2.Items.Clear()
                kod = New Koder("[Alla]", "")
                kod.KodID = -1
                Me.ComboBox2.Items.Add(kod)
                sq = "SELECT * FROM Tilläggskoder WHERE [Fastighetsägare-ID] = " & nyägarswē & " ORDER BY Namn;"
                rst = New Recordset
                rst.Open(sq, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                While Not rst.EOF
                    kod = New Koder(rst.Fields("Namn").Value, rst.Fields("Konto").Value)
                    kod.KodID = rst.Fields("Kod-ID").Value
                    Me.ComboBox2.Items.Add(kod)
                    rst.MoveNext()
                End While
                rst.Close()
                rst = Nothing
                If Me.ComboBox2.Items.Count > 1 Then
                    Me.ComboBox2.SelectedIndex = 0
                End If
                Me.ComboBox2.Enabled = True
            Else
                ComboBox2.Enabled = False
            End If

        ElseIf fastcoll.Count = 0 And progsettings.egenkontoplan Then
            Me.ComboBox2.Items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds ägcoll from the checked owner nodes in the same way as the property tree. Checking
    ''' "[Alla]" adds every owner, so with two or more owners the per-owner warning appears.
    ''' </summary>
    Private Sub ComboTree1_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree1.PopupClose
        Dim nod As Node
        Dim kod As Koder
        ägcoll = New ÄGCollection
        If ComboTree1.Nodes(0).Checked Then
            For Each nod In ComboTree1.Nodes
                If nod.Index > 0 Then
                    ägcoll.Add(nod.Tag)
                End If
            Next
        Else
            For Each nod In ComboTree1.Nodes
                If nod.Checked And nod.Index > 0 Then
                    ägcoll.Add(nod.Tag)
                End If
            Next
        End If

        If ägcoll.Count > 1 And progsettings.egenkontoplan Then
            MsgBox("Ni har 'inställningar per fastighetsägare' vilket innebär att tilläggskoder gäller per fastighetsägare. För att garantera rapportens utfall Bör Ni bara välja en fastighetsägare i urvalet åt gången.", MsgBoxStyle.Exclamation, "Skriv rapport")
        End If
        ' Codes are loaded for ägcoll(0) only, the first collected owner in tree order, even when
        ' several owners are selected.
        If progsettings.egenkontoplan Then
            If ägcoll.Count > 0 Then
                Me.ComboBox2.Items.Clear()
                Dim ägswē As Long = ägcoll(0).ID

                kod = New Koder("[Alla]", "")
                kod.KodID = -1
                Me.ComboBox2.Items.Add(kod)
                sq = "SELECT * FROM Tilläggskoder WHERE [Fastighetsägare-ID] = " & ägswē & " ORDER BY Namn;"
                rst = New Recordset
                rst.Open(sq, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                While Not rst.EOF
                    kod = New Koder(rst.Fields("Namn").Value, rst.Fields("Konto").Value)
                    kod.KodID = rst.Fields("Kod-ID").Value
                    Me.ComboBox2.Items.Add(kod)
                    rst.MoveNext()
                End While
                rst.Close()
                rst = Nothing
                If Me.ComboBox2.Items.Count > 1 Then
                    Me.ComboBox2.SelectedIndex = 0
                End If
                Me.ComboBox2.Enabled = True
            Else
                Me.ComboBox2.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both date handlers rebuild period from the two pickers, so it always holds the current pair
    ''' whichever picker changed.
    ''' </summary>
    Private Sub from_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles from.ValueChanged
        Dim urval1 As New Rapportdatum
        urval1.From = Me.from.Value.ToShortDateString
        urval1.Tom = Me.tom.Value.ToShortDateString
        period = urval1
    End Sub

    Private Sub tom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tom.ValueChanged
        Dim urval1 As New Rapportdatum
        urval1.From = Me.from.Value.ToShortDateString
        urval1.Tom = Me.tom.Value.ToShortDateString
        period = urval1
    End Sub


    Private Sub GroupBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub
End Class
