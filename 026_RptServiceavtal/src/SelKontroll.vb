Imports GrapeCity.ActiveReports
''' <summary>
''' Selection control for a report: the user picks either properties in a checkbox tree or one
''' service agreement type in a combo box, and the period property holds the report date range.
''' </summary>
Public Class SelKontroll
    Private mydate As String = ""
    Private myfrom As String = ""
    Private mytom As String = ""
    Private myrepdat As Rapporter.Rapportdatum


    Property progsettings() As cl_skapa.progsettings
        Get
            progsettings = myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property


    Public Sub Populate(ByVal conn As ADODB.Connection, ByVal selektion As String)
        Dim SQLStrang As String = ""
        Dim myrecord As ADODB.Recordset
        Dim myagare As cl_skapa.Fastägare
        Dim newgrp As cl_skapa.Fastighet
        Dim klass1 As New cl_skapa.Class1

        ' The value -2 means no preselection; only values above -2 after GetValues lead to a node
        ' or item being chosen below, so -1 preselects the "[Alla]" entry.
        Dim avt_id As Long = -2
        Dim fast_id As Long = -2
        Dim sat_id As Long = -2
        Dim bilst_id As Long = -2
        Dim mydate As String = Now.ToShortDateString

        Dim myagarnamn As String = ""
        Dim mynummer As String = ""
        Dim myenhet As Integer = 0
        Dim myagar As Long = 0
        klass1.GetValues(selektion, avt_id, _
        fast_id, sat_id, bilst_id, mydate, myagarnamn, mynummer, myenhet, 0, myagar, Nothing, Nothing, False, False)
        ' Both collections are replaced on every call. fastcoll stays empty until the tree popup
        ' has been closed once or a node is preselected below.
        fastcoll = New cl_skapa.FastCollection
        ägcoll = New cl_skapa.ÄGCollection

        Me.ComboTree1.Nodes.Clear()
        Me.ComboBoxEx1.Items.Clear()
        ' Keeps the popup open while several nodes are checked; fastcoll is rebuilt only when the
        ' popup closes.
        Me.ComboTree1.SelectionClosesPopup = False

        ' The "[Alla]" node must be node 0 with ID -1, because ComboTree1_PopupClose treats index
        ' 0 as "select everything" and skips it when collecting properties.
        newgrp = New cl_skapa.Fastighet("[Alla]", "", Nothing)
        newgrp.ID = -1
        Dim newnode As New DevComponents.AdvTree.Node
        newnode.Text = "[Alla]"
        newnode.CheckBoxVisible = True
        newnode.Checked = False
        newnode.Tag = newgrp
        Me.ComboTree1.Nodes.Add(newnode)

        For Each newgrp In progsettings.fastcoll
            newnode = New DevComponents.AdvTree.Node
            newnode.Text = newgrp.Nr & ", " & newgrp.Namn
            newnode.CheckBoxVisible = True
            newnode.Checked = False
            newnode.Tag = newgrp
            Me.ComboTree1.Nodes.Add(newnode)

        Next

        ' The "[Alla]" item with id -1 goes first, and the agreement rows follow it sorted by
        ' Avtalstyp.
        Dim newserva As New cl_skapa.serviceavtal
        newserva.id = -1
        newserva.namn = "[Alla]"
        Me.ComboBoxEx1.Items.Add(newserva)


        SQLStrang = "SELECT Serviceavtal.[Savtal-ID], Serviceavtal.Avtalstyp"
        SQLStrang = SQLStrang & " From Serviceavtal ORDER BY Serviceavtal.Avtalstyp;"
        myrecord = New ADODB.Recordset
        myrecord.Open(SQLStrang, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While Not myrecord.EOF
            newserva = New cl_skapa.serviceavtal
            newserva.id = myrecord.Fields("Savtal-ID").Value
            newserva.namn = myrecord.Fields("Avtalstyp").Value
            Me.ComboBoxEx1.Items.Add(newserva)
            myrecord.MoveNext()
        Loop
        myrecord.Close()
        myrecord = Nothing
        If avt_id > -2 Then
            ' Picks the first item whose id equals avt_id; if none matches, the selection is left
            ' unchanged.
            For Each myavt As cl_skapa.serviceavtal In Me.ComboBoxEx1.Items
                If myavt.id = avt_id Then
                    Me.ComboBoxEx1.SelectedItem = myavt
                    Exit For
                End If
            Next
        End If

        ' Först väljer vi fastighet
        Dim mynod As DevComponents.AdvTree.Node
        If fast_id > -2 Then
            For Each mynod In Me.ComboTree1.Nodes()
                ' Every node's Tag is a Fastighet, including the "[Alla]" node, so the cast holds
                ' for all nodes added above.
                If CType(mynod.Tag, cl_skapa.Fastighet).ID = fast_id Then
                    mynod.Checked = True
                    Me.ComboTree1.SelectedNode = mynod
                    ' Calling the handler directly fills fastcoll from the preselected node
                    ' without the user opening the popup; with fast_id -1 the "[Alla]" node is
                    ' checked and every property is collected.
                    ComboTree1_PopupClose(Me.ComboTree1, EventArgs.Empty)
                    Exit For
                End If
            Next
        End If
    End Sub
    Private Sub Selkontroll_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Both selectors are kept 30 pixels narrower than the group box on every resize.
        Me.ComboTree1.Width = Me.GroupBox1.Width - 30
        Me.ComboBoxEx1.Width = Me.GroupBox1.Width - 30
    End Sub
    Property period() As Rapporter.Rapportdatum
        Get
            period = myrepdat
        End Get
        Set(value As Rapporter.Rapportdatum)
            myrepdat = Value
        End Set
    End Property


    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ' Only the newly checked button acts, because the handler of the other button returns
        ' without changes when it becomes unchecked.
        If Me.RadioButton1.Checked Then
            Me.ComboTree1.Enabled = True
            Me.ComboBoxEx1.Enabled = False
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If Me.RadioButton2.Checked Then
            Me.ComboBoxEx1.Enabled = True
            Me.ComboTree1.Enabled = False
        End If
    End Sub

    Private Sub ComboTree1_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree1.PopupClose
        fastcoll = New cl_skapa.FastCollection
        ' When node 0 ("[Alla]") is checked, every other node is added whatever its own check
        ' state. Otherwise only checked nodes are added. With nodes [Alla], A, B, C and only B
        ' checked, fastcoll becomes {B}.
        If Me.ComboTree1.Nodes.Item(0).Checked Then
            For Each myx As DevComponents.AdvTree.Node In Me.ComboTree1.Nodes
                If (myx.Index > 0) Then
                    fastcoll.Add(myx.Tag)
                End If
            Next

        Else
            For Each myx As DevComponents.AdvTree.Node In Me.ComboTree1.Nodes
                If myx.Checked And myx.Index > 0 Then fastcoll.Add(myx.Tag)

            Next
        End If

    End Sub


End Class
