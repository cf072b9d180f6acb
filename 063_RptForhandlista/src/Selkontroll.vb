' Lets the user narrow a report to property owners or to properties, and to a category, over a
' single date. Populate must run first: it keeps the connection, resets the period to today, fills
' both check-box trees from the lists held in progsettings, loads categories and reapplies a
' selection decoded from the selektion string. Closing either tree's popup rebuilds the matching
' public collection from the ticked nodes and reloads the category box, which depends on
' egenkontoplan and the first selected entry. Callers then read fastcoll, ägcoll and period.
Imports cl_skapa
Imports Rapporter
Public Class SelKontroll
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Backing field for progsettings; it must be set before Populate, which reads ägcoll, fastcoll
    ''' and egenkontoplan from it.
    ''' </summary>
    Private myprog As progsettings
    ''' <summary>
    ''' Properties picked in ComboTree2; replaced, not appended to, on each popup close, and empty
    ''' after Populate until then.
    ''' </summary>
    Public fastcoll As FastCollection
    ''' <summary>
    ''' Owners picked in ComboTree1, rebuilt the same way as fastcoll.
    ''' </summary>
    Public ägcoll As ÄGCollection
    ''' <summary>
    ''' Stored by Populate and reused by both popup-close handlers for their category queries, so
    ''' Populate has to run before either popup closes.
    ''' </summary>
    Public myconn As ADODB.Connection
    ''' <summary>
    ''' This control only ever sets From and Tom to the same date, so the period is one day.
    ''' </summary>
    Public period As Rapportdatum
    Public Property progsettings() As progsettings
        Set(ByVal Value As progsettings)
            myprog = Value
        End Set
        Get
            Return myprog
        End Get
    End Property
    ''' <summary>
    ''' Rebuilds every list from scratch, so calling it again discards earlier ticks and
    ''' collections.
    ''' </summary>
    Public Sub Populate(ByVal conn As ADODB.Connection, ByVal selektion As String)
        Dim SqlStr As String = ""
        Dim Rs As ADODB.Recordset
        Dim fastägare As Fastägare
        Dim fastighet As Fastighet
        Dim rapdatum As New Rapportdatum

        Dim variables As New cl_skapa.Class1
        ' Defaults handed to GetValues; -2 means no stored choice and stays distinct from the -1
        ' ID that marks the [Alla] nodes.
        Dim markerad_ägare As Int64 = -2
        Dim markerad_fastighet As Int64 = -2
        Dim markerad_fastighetsgrupp As Int64 = -2
        Dim markerad_fastighetsägargrupp As Int64 = -2
        Dim markerad_datum As String = Now.ToShortDateString
        Dim markerad_sökord1 As String = ""
        Dim markerad_sökord2 As String = ""
        Dim statusdatumval As Integer = 1
        Dim markerad_verifikatlista As Int64 = -2
        variables.GetValues(selektion, markerad_ägare, markerad_fastighet, markerad_fastighetsgrupp, _
        markerad_fastighetsägargrupp, markerad_datum, markerad_sökord1, markerad_sökord2, statusdatumval, _
        0, markerad_verifikatlista, Nothing, Nothing, False, False)
        myconn = conn
        ' The period starts as today until DateTimePicker1 changes it.
        rapdatum.From = Now.ToShortDateString
        rapdatum.Tom = Now.ToShortDateString
        period = rapdatum
        fastcoll = New FastCollection
        ägcoll = New ÄGCollection
        Me.ComboTree1.Nodes.Clear()
        Me.ComboTree2.Nodes.Clear()
        Me.ComboBoxEx1.Items.Clear()
        ' Keeping the popup open lets the user tick several nodes; the PopupClose handler then
        ' reads all ticks at once.
        Me.ComboTree1.SelectionClosesPopup = False
        Me.ComboTree2.SelectionClosesPopup = False
        Dim node As DevComponents.AdvTree.Node
        node = New DevComponents.AdvTree.Node
        ' Node 0 is always the [Alla] entry with ID -1; the handlers treat it as select-all and
        ' skip index 0 when collecting.
        node.Text = "[Alla]"
        node.CheckBoxVisible = True
        node.Checked = False
        fastägare = New Fastägare(-1, "[Alla]")
        node.Tag = fastägare
        Me.ComboTree1.Nodes.Add(node)
        For Each fastägare In progsettings.ägcoll
            node = New DevComponents.AdvTree.Node
            node.Text = fastägare.Namn
            node.CheckBoxVisible = True
            node.Checked = False
            node.Tag = fastägare
            Me.ComboTree1.Nodes.Add(node)
        Next

        ' The constructor takes no ID here, so -1 is assigned afterwards to match the owner [Alla]
        ' node.
        fastighet = New Fastighet("[Alla]", "", Nothing)
        fastighet.ID = -1
        node = New DevComponents.AdvTree.Node
        node.Text = "[Alla]"
        node.CheckBoxVisible = True
        node.Checked = False
        node.Tag = fastighet
        Me.ComboTree2.Nodes.Add(node)

        For Each fastighet In progsettings.fastcoll
            node = New DevComponents.AdvTree.Node
            ' Shown as "Nr, Namn".
            node.Text = fastighet.Nr & ", " & fastighet.Namn
            node.CheckBoxVisible = True
            node.Checked = False
            node.Tag = fastighet
            Me.ComboTree2.Nodes.Add(node)
        Next


        Dim kategori As Kategori
        ' Without an own chart of accounts, all categories load once here; otherwise the box stays
        ' empty until a popup close picks an owner.
        If progsettings.egenkontoplan = False Then
            Me.ComboBoxEx1.Items.Clear()
            SqlStr = "SELECT * FROM Kategorier ORDER BY KategoriNamn;"
            Rs = New ADODB.Recordset
            Rs.Open(SqlStr, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' [Alla] is added only when at least one row exists, so an empty table leaves the box
            ' empty and not enabled.
            If Rs.EOF = False Then
                kategori = New Kategori("[Alla]", -1, "")
                Me.ComboBoxEx1.Items.Add(kategori)
            End If

            Do Until Rs.EOF
                kategori = New Kategori(Rs.Fields("KategoriNamn").Value, Rs.Fields("Kategori-ID").Value, Rs.Fields("konto").Value)
                Me.ComboBoxEx1.Items.Add(kategori)
                Rs.MoveNext()
            Loop
            Rs.Close()
            Rs = Nothing
            If Me.ComboBoxEx1.Items.Count > 0 Then
                Me.ComboBoxEx1.Enabled = True
            End If
        End If


        ' Only one preselection is applied, and an owner wins over a property. A stored ID of -1
        ' ticks [Alla], so the handler then collects every owner; an ID matching no node ticks
        ' nothing.
        If markerad_ägare > -2 Then
            For Each node In Me.ComboTree1.Nodes
                If CType(node.Tag, Fastägare).ID = markerad_ägare Then
                    node.Checked = True
                    Me.ComboTree1.SelectedNode = node
                    ' The handler is called directly so ägcoll and the category box match the
                    ' preselection as if the user had closed the popup.
                    ComboTree1_PopupClose(Me.ComboTree1, EventArgs.Empty)
                    Exit For
                End If
            Next
        ElseIf markerad_fastighet > -2 Then
            For Each node In Me.ComboTree2.Nodes
                If CType(node.Tag, Fastighet).ID = markerad_fastighet Then
                    node.Checked = True
                    Me.ComboTree2.SelectedNode = node
                    ComboTree2_PopupClose(Me.ComboTree2, EventArgs.Empty)
                    Exit For
                End If
            Next
        End If

    End Sub
    Private Sub Selkontroll_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Keeps both trees 30 pixels narrower than the group box.
        Me.ComboTree1.Width = Me.GroupBox1.Width - 30
        Me.ComboTree2.Width = Me.GroupBox1.Width - 30
    End Sub

    ''' <summary>
    ''' Rebuilds fastcoll from the tree. With [Alla] ticked, every property node is taken whatever
    ''' its own tick; otherwise only ticked ones. Example: [Alla] unticked, A ticked, B unticked
    ''' gives fastcoll = {A}.
    ''' </summary>
    Private Sub ComboTree2_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree2.PopupClose
        fastcoll = New FastCollection
        ' The box stays disabled unless the reload below yields at least one item.
        Me.ComboBoxEx1.Enabled = False
        If Me.ComboTree2.Nodes(0).Checked Then
            For Each alla As DevComponents.AdvTree.Node In Me.ComboTree2.Nodes
                If alla.Index > 0 Then
                    Me.fastcoll.Add(CType(alla.Tag, Fastighet))
                End If
            Next
        Else
            For Each alla2 As DevComponents.AdvTree.Node In Me.ComboTree2.Nodes
                If alla2.Checked And alla2.Index > 0 Then
                    Me.fastcoll.Add(CType(alla2.Tag, Fastighet))
                End If
            Next
        End If
        ' With an own chart of accounts, categories are filtered by the owner of the first
        ' selected property only; owners of the other selected properties are not considered.
        If Me.fastcoll.Count > 0 And Me.progsettings.egenkontoplan Then
            Me.ComboBoxEx1.Items.Clear()
            ' The owner ID is concatenated straight into the SQL text.
            Dim SqlStr As String = "SELECT * FROM Kategorier WHERE [Fastighetsägare-ID] = " & Me.fastcoll(0).Ägare.ID & " ORDER BY KategoriNamn;"
            Dim Rs As New ADODB.Recordset
            Rs.Open(SqlStr, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Rs.EOF = False Then
                Dim kategori As New Kategori("[Alla]", -1, "")
                Me.ComboBoxEx1.Items.Add(kategori)
            End If

            Do Until Rs.EOF
                Dim kategori As New Kategori(Rs.Fields("KategoriNamn").Value, Rs.Fields("Kategori-ID").Value, Rs.Fields("konto").Value)
                Me.ComboBoxEx1.Items.Add(kategori)
                Rs.MoveNext()
            Loop
            Rs.Close()
            Rs = Nothing
            If Me.ComboBoxEx1.Items.Count > 0 Then
                Me.ComboBoxEx1.Enabled = True
            End If
        Else
            ' With no own chart of accounts, or nothing selected, the whole Kategorier table is
            ' loaded as in Populate.
            Me.ComboBoxEx1.Items.Clear()
            Dim SqlStr As String = "SELECT * FROM Kategorier ORDER BY KategoriNamn;"
            Dim Rs As New ADODB.Recordset
            Rs.Open(SqlStr, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Rs.EOF = False Then
                Dim kategori As New Kategori("[Alla]", -1, "")
                Me.ComboBoxEx1.Items.Add(kategori)
            End If

            Do Until Rs.EOF
                Dim kategori As New Kategori(Rs.Fields("KategoriNamn").Value, Rs.Fields("Kategori-ID").Value, Rs.Fields("konto").Value)
                Me.ComboBoxEx1.Items.Add(kategori)
                Rs.MoveNext()
            Loop
            Rs.Close()
            Rs = Nothing
            If Me.ComboBoxEx1.Items.Count > 0 Then
                Me.ComboBoxEx1.Enabled = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Same pattern as ComboTree2_PopupClose, applied to owners and ägcoll.
    ''' </summary>
    Private Sub ComboTree1_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree1.PopupClose
        ägcoll = New ÄGCollection
        Me.ComboBoxEx1.Enabled = False
        If Me.ComboTree1.Nodes(0).Checked Then
            For Each alla As DevComponents.AdvTree.Node In Me.ComboTree1.Nodes
                If alla.Index > 0 Then
                    Me.ägcoll.Add(CType(alla.Tag, Fastägare))
                End If
            Next
        Else
            For Each alla2 As DevComponents.AdvTree.Node In Me.ComboTree1.Nodes
                If alla2.Checked And alla2.Index > 0 Then
                    Me.ägcoll.Add(CType(alla2.Tag, Fastägare))
                End If
            Next
        End If
        If Me.ägcoll.Count > 0 And Me.progsettings.egenkontoplan Then
            Me.ComboBoxEx1.Items.Clear()
            ' Uses the first owner in ägcoll, which with [Alla] ticked is the first owner in the
            ' tree after node 0.
            Dim SqlStr As String = "SELECT * FROM Kategorier WHERE [Fastighetsägare-ID] = " & Me.ägcoll(0).ID & " ORDER BY KategoriNamn;"
            Dim Rs As New ADODB.Recordset
            Rs.Open(SqlStr, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Rs.EOF = False Then
                Dim kategori As New Kategori("[Alla]", -1, "")
                Me.ComboBoxEx1.Items.Add(kategori)
            End If

            Do Until Rs.EOF
                Dim kategori As New Kategori(Rs.Fields("KategoriNamn").Value, Rs.Fields("Kategori-ID").Value, Rs.Fields("konto").Value)
                Me.ComboBoxEx1.Items.Add(kategori)
                Rs.MoveNext()
            Loop
            Rs.Close()
            Rs = Nothing
            If Me.ComboBoxEx1.Items.Count > 0 Then
                Me.ComboBoxEx1.Enabled = True
            End If
        Else
            Me.ComboBoxEx1.Items.Clear()
            Dim SqlStr As String = "SELECT * FROM Kategorier ORDER BY KategoriNamn;"
            Dim Rs As New ADODB.Recordset
            Rs.Open(SqlStr, myconn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Rs.EOF = False Then
                Dim kategori As New Kategori("[Alla]", -1, "")
                Me.ComboBoxEx1.Items.Add(kategori)
            End If

            Do Until Rs.EOF
                Dim kategori As New Kategori(Rs.Fields("KategoriNamn").Value, Rs.Fields("Kategori-ID").Value, Rs.Fields("konto").Value)
                Me.ComboBoxEx1.Items.Add(kategori)
                Rs.MoveNext()
            Loop
            Rs.Close()
            Rs = Nothing
            If Me.ComboBoxEx1.Items.Count > 0 Then
                Me.ComboBoxEx1.Enabled = True
            End If

        End If


    End Sub

    ''' <summary>
    ''' Either checkbox handler leaves exactly one tree enabled, so the owner and property filters
    ''' are offered one at a time.
    ''' </summary>
    Private Sub CheckBoxX1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxX1.CheckedChanged
        If Me.CheckBoxX1.Checked Then
            Me.ComboTree1.Enabled = True
            Me.ComboTree2.Enabled = False
        Else
            Me.ComboTree1.Enabled = False
            Me.ComboTree2.Enabled = True
        End If
    End Sub

    Private Sub CheckBoxX2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxX2.CheckedChanged
        ' Inverse of CheckBoxX1: ticked enables the property tree.
        If Me.CheckBoxX2.Checked Then
            Me.ComboTree1.Enabled = False
            Me.ComboTree2.Enabled = True
        Else
            Me.ComboTree1.Enabled = True
            Me.ComboTree2.Enabled = False
        End If
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub

    ''' <summary>
    ''' Both ends of the period get the picked date, so a report covers that one day.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        period.From = Me.DateTimePicker1.Value.ToShortDateString
        period.Tom = Me.DateTimePicker1.Value.ToShortDateString
    End Sub
End Class
