' A Windows Forms user control for choosing the scope of a report: owners or properties, an event
' type and a date period. Populate fills two checkbox combo trees from the progsettings
' collections, each headed by an "[Alla]" node, fills ComboBox3 with event types read from the
' database, and reapplies the choice stored in selektion. The radio buttons decide which tree is
' enabled. Closing a tree's popup rebuilds ägcoll or fastcoll from the checked nodes, and the date
' pickers replace period on every change. progsettings must be set before Populate runs, because
' both tree loops read its collections.
Imports cl_skapa
Imports DevComponents.AdvTree
Public Class SelKontroll
    Inherits System.Windows.Forms.UserControl
    Dim mydate As String = ""
    Dim myfrom As String = ""
    Dim mytom As String = ""
    Dim myrepdat As Rapporter.Rapportdatum
    Dim äg As Fastägare
    Dim fast As Fastighet
    Dim ho As hyresobjekt
    Dim sq As String = ""
    Dim rst As ADODB.Recordset
    Dim åk As cl_teknik.rondhändelsetyp

    Private myprog As cl_skapa.progsettings
    Public fastcoll As cl_skapa.FastCollection
    Public ägcoll As cl_skapa.ÄGCollection

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Property progsettings() As cl_skapa.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds both trees and the event list from progsettings and the database, then restores the
    ''' saved choice in selektion. ägcoll and fastcoll are reset to empty here, and filled from a
    ''' restored check or when a popup closes.
    ''' </summary>
    Public Sub Populate(ByVal conn As ADODB.Connection, ByVal selektion As String)
        Dim enhet As cl_skapa.Class1 = New cl_skapa.Class1
        Dim theskadåtRecept, theato, theansvarig, theBesiktad As Long
        ' -2 marks "no choice". The restore steps below act only on values that are above -2 after
        ' GetValues, so -1, the ID of the "[Alla]" entries, still counts as a choice.
        theskadåtRecept = -2
        theato = -2
        theansvarig = -2
        theBesiktad = -2
        Dim visaklart As Boolean = False

        Dim status As Boolean = True
        Dim from_Renamed As String = System.DateTime.Now.ToShortDateString
        Dim tom_Renamed As String = ""
        Dim datumvalt As String = ""
        Dim visadatum As Integer = 1

        Dim objslut As Boolean = False
        Dim skadenr As Long = -2
        Dim skadenr_regent As String
        Dim tilluhh As Boolean = False
        Dim months As Integer
        Dim hyresrep As Boolean = False
        Dim treflista As Boolean = False

        Dim thePlanåtg As Long = -2


        enhet.GetValues(selektion, theskadåtRecept, theato, theansvarig, theBesiktad, from_Renamed, tom_Renamed, datumvalt, visadatum, 0, thePlanåtg, Nothing, Nothing, visaklart, False)

        ComboBox3.Items.Clear()

        fastcoll = New cl_skapa.FastCollection
        ägcoll = New cl_skapa.ÄGCollection

        ComboTree1.Nodes.Clear()
        ComboTree2.Nodes.Clear()

        ' With this off, clicking a node leaves the popup open, so several checkboxes can be
        ' ticked in one visit.
        ComboTree1.SelectionClosesPopup = False
        ComboTree2.SelectionClosesPopup = False
        Dim myomr As cl_skapa.område
        Dim myno As DevComponents.AdvTree.Node


        Dim myNode As DevComponents.AdvTree.Node
        myNode = New DevComponents.AdvTree.Node
        myNode.Text = "[Alla]"
        myNode.CheckBoxVisible = True
        myNode.Checked = False
        ' The first owner node carries a sentinel owner with ID -1. Both PopupClose handlers treat
        ' node index 0 as "select everything" and never add its tag to a collection. The field äg
        ' is then reused as the loop variable, so afterwards it holds the last owner.
        Me.äg = New cl_skapa.Fastägare(-1, "[Alla]")
        myNode.Tag = äg
        ComboTree1.Nodes.Add(myNode)

        For Each äg In progsettings.ägcoll
            myNode = New DevComponents.AdvTree.Node
            myNode.Text = äg.Namn
            myNode.CheckBoxVisible = True
            myNode.Checked = False
            myNode.Tag = äg
            ComboTree1.Nodes.Add(myNode)
        Next
        Me.fast = New Fastighet("[Alla]", "", Nothing)
        fast.ID = -1

        myNode = New DevComponents.AdvTree.Node
        myNode.Text = "[Alla]"
        myNode.CheckBoxVisible = True
        myNode.Checked = False
        myNode.Tag = fast
        ComboTree2.Nodes.Add(myNode)

        For Each fast In progsettings.fastcoll
            myNode = New DevComponents.AdvTree.Node
            myNode.Text = fast.Nr & ", " & fast.Namn
            myNode.CheckBoxVisible = True
            myNode.Checked = False
            myNode.Tag = fast
            ComboTree2.Nodes.Add(myNode)
        Next
        åk = New cl_teknik.rondhändelsetyp("[Alla]", 0)
        ComboBox3.Items.Add(åk)
        sq = "SELECT * FROM Rondhändelsetyper ORDER BY Namn;"

        rst = New ADODB.RecordsetClass
        ' Every row of Rondhändelsetyper, ordered by name, becomes one combo item built from its
        ' Namn and Rondhändelsetyp-ID.
        rst.Open(sq, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While Not rst.EOF
            åk = New cl_teknik.rondhändelsetyp(rst.Fields("Namn").Value, rst.Fields("Rondhändelsetyp-ID").Value)
            ComboBox3.Items.Add(åk)
            rst.MoveNext()
        Loop
        rst.Close()
        ComboBox3.SelectedIndex = 0
        ' At most one tree is restored, and an owner choice takes precedence over a property
        ' choice. The PopupClose handler is called directly so the collection is filled as if the
        ' user had closed the popup. For example, theskadåtRecept = -1 matches the "[Alla]" node,
        ' and the handler then adds every owner.
        If theskadåtRecept > -2 Then
            For Each myNode In ComboTree1.Nodes
                If CType(myNode.Tag, Fastägare).ID = theskadåtRecept Then
                    myNode.Checked = True
                    Me.ComboTree1.SelectedNode = myNode
                    Exit For
                End If
            Next
            ComboTree1_PopupClose(ComboTree1, EventArgs.Empty)
        ElseIf theato > -2 Then
            For Each myNode In ComboTree2.Nodes
                If CType(myNode.Tag, Fastighet).ID = theato Then
                    myNode.Checked = True
                    Me.ComboTree2.SelectedNode = myNode
                    Exit For
                End If
            Next
            ComboTree2_PopupClose(ComboTree2, EventArgs.Empty)
        End If
        Dim plåtg As cl_teknik.rondhändelsetyp
        If thePlanåtg > -2 Then
            ' The item is matched by id. If nothing matches, the selection stays on "[Alla]". A
            ' value of 0 selects "[Alla]" explicitly.
            For Each plåtg In ComboBox3.Items
                If plåtg.id = thePlanåtg Then
                    Me.ComboBox3.SelectedItem = plåtg
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub Selkontroll_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Both trees follow GroupBox1's width, leaving a 30-pixel margin.
        Me.ComboTree1.Width = Me.GroupBox1.Width - 30
        Me.ComboTree2.Width = Me.GroupBox1.Width - 30
    End Sub

    ''' <summary>
    ''' Both radio buttons run the same enable logic, so a change on either one leaves exactly the
    ''' tree for the checked option enabled.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If Me.RadioButton1.Checked Then
            Me.ComboTree1.Enabled = True
            Me.ComboTree2.Enabled = False


        ElseIf Me.RadioButton2.Checked Then
            Me.ComboTree1.Enabled = False
            Me.ComboTree2.Enabled = True

        End If
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.RadioButton1.Checked Then
            Me.ComboTree1.Enabled = True
            Me.ComboTree2.Enabled = False
        ElseIf Me.RadioButton2.Checked Then
            Me.ComboTree1.Enabled = False
            Me.ComboTree2.Enabled = True

        End If
    End Sub

    ''' <summary>
    ''' Holds the last period built by the date pickers' handlers. It is replaced, not modified, on
    ''' each change.
    ''' </summary>
    Public Property period() As Rapporter.Rapportdatum
        Get
            Return Me.myrepdat
        End Get
        Set(ByVal Value As Rapporter.Rapportdatum)
            Me.myrepdat = Value
        End Set
    End Property


    ''' <summary>
    ''' RadioButton1 selects filtering by owner (ComboTree1) and RadioButton2 selects filtering by
    ''' property (ComboTree2).
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If Me.RadioButton1.Checked Then
            Me.ComboTree1.Enabled = True
            Me.ComboTree2.Enabled = False


        ElseIf Me.RadioButton2.Checked Then
            Me.ComboTree1.Enabled = False
            Me.ComboTree2.Enabled = True

        End If
    End Sub

    Private Sub from_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles from.ValueChanged
        ' A fresh Rapportdatum is built from both pickers, so period always pairs the current from
        ' and tom as short date strings, whichever picker changed.
        Dim myrepdat As New Rapporter.Rapportdatum
        Me.mydate = Me.from.Value.ToShortDateString.ToString
        Me.myfrom = Me.from.Value.ToShortDateString.ToString
        mytom = Me.tom.Value.ToShortDateString.ToString
        myrepdat.From = myfrom
        myrepdat.Tom = mytom
        period = myrepdat

    End Sub

    Private Sub tom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tom.ValueChanged
        ' Same rebuild as in from_ValueChanged. mydate mirrors the from date.
        Dim myrepdat As New Rapporter.Rapportdatum
        Me.mydate = Me.from.Value.ToShortDateString.ToString
        Me.myfrom = Me.from.Value.ToShortDateString.ToString
        mytom = Me.tom.Value.ToShortDateString.ToString
        myrepdat.From = myfrom
        myrepdat.Tom = mytom
        period = myrepdat
    End Sub

    Private Sub SelKontroll_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Defaults the end date to one year after the start. This also fires tom_ValueChanged,
        ' which sets period.
        Me.tom.Value = Me.from.Value.AddYears(1)
    End Sub

    Private Sub ComboTree2_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree2.PopupClose
        ' The collection is rebuilt from scratch on each close, so unchecked properties disappear.
        ' If no node is checked, it stays empty.
        Me.fastcoll = New cl_skapa.FastCollection
        Dim myNode As DevComponents.AdvTree.Node
        ' When "[Alla]" is checked, every property after index 0 is added, whatever the individual
        ' checkboxes show.
        If Me.ComboTree2.Nodes.Item(0).Checked Then
            For Each myNode In Me.ComboTree2.Nodes
                If myNode.Index > 0 Then
                    Me.fastcoll.Add(myNode.Tag)
                End If
            Next
        Else
            For Each myNode In Me.ComboTree2.Nodes
                If myNode.Checked And myNode.Index > 0 Then
                    Me.fastcoll.Add(myNode.Tag)
                End If
            Next
        End If

    End Sub

    Private Sub ComboTree1_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree1.PopupClose
        ' Owner counterpart of ComboTree2_PopupClose. The collection is replaced on each close,
        ' and a checked "[Alla]" node at index 0 adds all owners. Example: with "[Alla]" unchecked
        ' and nodes 2 and 4 checked, ägcoll holds exactly those two owners.
        Me.ägcoll = New cl_skapa.ÄGCollection
        Dim myNode As DevComponents.AdvTree.Node
        If Me.ComboTree1.Nodes.Item(0).Checked Then
            For Each myNode In Me.ComboTree1.Nodes
                If myNode.Index > 0 Then
                    Me.ägcoll.Add(myNode.Tag)
                End If
            Next
        Else
            For Each myNode In Me.ComboTree1.Nodes
                If myNode.Checked And myNode.Index > 0 Then
                    Me.ägcoll.Add(myNode.Tag)
                End If
            Next
        End If
    End Sub
End Class
