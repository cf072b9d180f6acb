''' <summary>
''' Builds a report selection panel. Populate fills a checkable tree with three queue choices and a
''' year list. Each tree node carries a Fastighet object in its Tag, with ID -1 for "[Båda]", 0 for
''' Själagården and 1 for Övrig kö. When the tree popup closes, fastcoll is rebuilt from the checked
''' nodes, and that collection is what the panel exposes as the chosen queues. CheckBox3 disables
''' the other inputs, and the progsettings and period properties only hold values handed in by the
''' caller.
''' </summary>
Public Class SelKontroll
    Dim mydate As String = ""
    Dim myfrom As String = ""
    Dim mytom As String = ""
    Dim myrepdat As Rapporter.Rapportdatum
    Dim myprog As cl_skapa.progsettings
    Public fastcoll As Collection

    Public ägcoll As cl_skapa.ÄGCollection
    Private myconn As ADODB.Connection
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Property progsettings() As cl_skapa.progsettings
        Get
            progsettings = myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property

    ''' <summary>
    ''' Populate must run before the popup can close, because ComboTree2_PopupClose reads Nodes(0).
    ''' Clearing the nodes and making a new fastcoll means a repeated call starts from an empty tree
    ''' and selection.
    ''' </summary>
    Public Sub Populate(ByVal conn As ADODB.Connection)
        Dim mykö As String = ""

        Dim frpers As cl_skapa.Fastighet
        Dim EnumCol As cl_skapa.Class1 = New cl_skapa.Class1
        Dim myid As Long = -2
        Dim myägarid As Long = -2
        Dim myägarpid As Long = -2
        Dim mykäll As Long = -2
        Dim kontouppdat As String = Now.ToShortDateString
        Dim fnamn As String = ""
        Dim flopnr As String = ""
        Dim sortseq As Integer = 1
        Dim avser As Long = -2
        Dim myhus As Boolean = False
        Dim mytomt As Boolean = False
        myconn = conn
        fastcoll = New Collection
        ComboTree2.Enabled = True
        ComboTree2.Nodes.Clear()
        ' Keeping the popup open on selection lets the user tick several boxes before PopupClose
        ' gathers them.
        ComboTree2.SelectionClosesPopup = False
        ' ID -1 marks the "both" node, which stands for every other node rather than for a queue
        ' of its own.
        frpers = New cl_skapa.Fastighet("[Båda]", "", Nothing)
        frpers.ID = -1
        Dim newnode As DevComponents.AdvTree.Node = New DevComponents.AdvTree.Node
        newnode.Text = "[Båda]"
        newnode.CheckBoxVisible = True
        newnode.Checked = False
        newnode.Tag = frpers
        ComboTree2.Nodes.Add(newnode)

        frpers = New cl_skapa.Fastighet("Själagården", "", Nothing)
        frpers.ID = 0
        newnode = New DevComponents.AdvTree.Node
        newnode.Text = "Själagården"
        newnode.CheckBoxVisible = True
        newnode.Checked = False
        newnode.Tag = frpers
        ComboTree2.Nodes.Add(newnode)

        frpers = New cl_skapa.Fastighet("Övrig kö", "", Nothing)
        frpers.ID = 1
        newnode = New DevComponents.AdvTree.Node
        newnode.Text = "Övrig kö"
        newnode.CheckBoxVisible = True
        newnode.Checked = False
        newnode.Tag = frpers
        ComboTree2.Nodes.Add(newnode)

        ' The list holds the previous, current and next year, so index 1 selects the current year.
        Dim start As Integer = Now.Year - 1
        Dim stop1 As Integer = Now.Year + 1
        For i As Integer = start To stop1
            ComboBoxEx1.Items.Add(i)
        Next
        ComboBoxEx1.SelectedIndex = 1
        If myägarid > -2 Then
            For Each newnode In ComboTree2.Nodes
                If CType(newnode.Tag, cl_skapa.Fastighet).ID = myägarid Then
                    newnode.Checked = True
                    ComboTree2.SelectedNode = newnode
                    Exit For
                End If
            Next
        End If

    End Sub

    Private Sub Selkontroll_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Both inputs stay 30 pixels narrower than the group box as the control resizes.
        ComboTree2.Width = GroupBox1.Width - 30
        ComboBoxEx1.Width = GroupBox1.Width - 30
    End Sub

    ''' <summary>
    ''' The value is stored and returned unchanged, with no checking.
    ''' </summary>
    Property period() As Rapporter.Rapportdatum
        Get
            period = myrepdat
        End Get
        Set(ByVal Value As Rapporter.Rapportdatum)
            myrepdat = Value

        End Set
    End Property

    Private Sub ComboTree2_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree2.PopupClose
        ' If "[Båda]" is checked, every other node is added whatever its own check state, so the
        ' result holds IDs 0 and 1. Index 0 is skipped in both branches, so the -1 entry never
        ' reaches fastcoll. If nothing is checked, fastcoll stays empty.
        fastcoll = New Collection
        If ComboTree2.Nodes(0).Checked Then
            For Each node As DevComponents.AdvTree.Node In ComboTree2.Nodes
                If node.Index > 0 Then
                    fastcoll.Add(node.Tag)
                End If
            Next
        Else
            For Each node As DevComponents.AdvTree.Node In ComboTree2.Nodes
                If node.Checked And (node.Index > 0) Then
                    fastcoll.Add(node.Tag)
                End If
            Next
        End If

    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub CheckBox3_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox3.CheckedChanged
        ' Ticking CheckBox3 locks the year, queue tree and the other two checkboxes, but fastcoll
        ' keeps its last contents.
        CheckBox1.Enabled = Not CheckBox3.Checked
        CheckBox2.Enabled = Not CheckBox3.Checked
        ComboBoxEx1.Enabled = Not CheckBox3.Checked
        ComboTree2.Enabled = Not CheckBox3.Checked
    End Sub
End Class
