' A user control that gathers report selections: owners or properties from two checkbox drop-down
' trees, a from/tom date period, and one of three display modes. Populate fills both trees from
' the collections in progsettings, so progsettings must be set before it is called. Each tree
' starts with an "[Alla]" node. Closing a tree's popup rebuilds the public fastcoll or ägcoll from
' its checked nodes. The date pickers keep period current, and the radio buttons keep visavad at
' 1, 2 or 3.
Imports System.Windows.Forms

Public Class SelKontroll
    Dim mydate As String = ""
    Dim myfrom As String = ""
    Dim mytom As String = ""
    ''' <summary>
    ''' Backing field for period, written only by the two date picker handlers through the period
    ''' setter.
    ''' </summary>
    Dim myrepdat As Rapporter.Rapportdatum
    Dim myprog As cl_skapa.progsettings
    ''' <summary>
    ''' Display mode 1, 2 or 3, set to 1 on Load and then by the RadioButton3 to RadioButton5
    ''' handlers.
    ''' </summary>
    Dim myvad As Integer

    Public Property progsettings() As cl_skapa.progsettings
        Get
            Return myprog
        End Get

        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property

    Public Property visavad() As Integer
        Get
            Return myvad
        End Get

        Set(ByVal Value As Integer)
            myvad = Value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds both trees from progsettings and empties both public collections, so the caller
    ''' sees no selection until a popup has been closed.
    ''' </summary>
    Public Sub Populate(ByVal conn As ADODB.Connection, ByVal selektion As String)

        'tillfälliga variabler, oförändrade
        Dim hdl As String = ""

        Dim selfast As cl_skapa.Fastighet
        Dim selägare As cl_skapa.Fastägare
        Dim p As cl_skapa.Class1 = New cl_skapa.Class1
        Dim ID1 As Long = -2
        Dim ID2 As Long = -2
        Dim ID3 As Long = -2
        Dim ID4 As Long = -2
        Dim datum As String = DateAndTime.Now.ToShortDateString
        Dim selektering As String = ""
        Dim ordername As String = ""
        Dim v1 As Integer = 1
        Dim max As Long = -2
        Dim ArrayvilkorF As Long = Nothing
        Dim Arrayord As Collection = Nothing
        Dim Arrayvilkor As Collection = Nothing
        Dim defined1 As Boolean = False
        Dim defined2 As Boolean = False
        p.GetValues(selektion, ID1, ID2, ID3, ID4, datum, selektering, ordername, v1, max, ArrayvilkorF, Arrayord, Arrayvilkor, defined1, defined2)

        fastcoll = New cl_skapa.FastCollection
        ägcoll = New cl_skapa.ÄGCollection

        ComboTree1.Nodes.Clear()
        ComboTree2.Nodes.Clear()

        ' Keeps the popup open while several boxes are ticked, since the selection is read only
        ' when the popup closes.
        ComboTree1.SelectionClosesPopup = False
        ComboTree2.SelectionClosesPopup = False

        Dim cnode2 As DevComponents.AdvTree.Node
        cnode2 = New DevComponents.AdvTree.Node

        cnode2.Text = "[Alla]"
        cnode2.CheckBoxVisible = True
        cnode2.Checked = False

        ' The header node has ID -1 and must stay at index 0, because both PopupClose handlers
        ' read node 0 as "[Alla]" and skip it when collecting.
        selägare = New cl_skapa.Fastägare(-1, "Alla")
        cnode2.Tag = selägare

        ComboTree1.Nodes.Add(cnode2)

        For Each selägare In progsettings.ägcoll
            cnode2 = New DevComponents.AdvTree.Node
            cnode2.Text = selägare.Namn
            cnode2.CheckBoxVisible = True
            cnode2.Checked = False
            cnode2.Tag = selägare
            ComboTree1.Nodes.Add(cnode2)

        Next


        ' The property header uses the same convention, with ID set to -1 after construction.
        selfast = New cl_skapa.Fastighet("Alla", "", Nothing)
        selfast.ID = -1
        cnode2 = New DevComponents.AdvTree.Node
        cnode2.Text = "[Alla]"
        cnode2.CheckBoxVisible = True
        cnode2.Checked = False
        cnode2.Tag = selfast
        ComboTree2.Nodes.Add(cnode2)

        For Each selfast In progsettings.fastcoll
            cnode2 = New DevComponents.AdvTree.Node
            ' Shows number and name, e.g. Nr "12" and Namn "Nord" give "12, Nord".
            cnode2.Text = selfast.Nr & ", " & selfast.Namn
            cnode2.CheckBoxVisible = True
            cnode2.Checked = False
            cnode2.Tag = selfast
            ComboTree2.Nodes.Add(cnode2)
        Next


        ' Puts tom one month after from, e.g. 15 Jan gives 15 Feb and 31 Jan gives the last day of
        ' February. A changed value raises tom_ValueChanged, which rebuilds period.
        tom.Value = from.Value.AddMonths(1)

    End Sub

    Private Sub Selkontroll_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps both trees 30 pixels narrower than the group box as it resizes.
        ComboTree1.Width = GroupBox1.Width - 30
        ComboTree2.Width = GroupBox1.Width - 30
    End Sub

    Public Property period() As Rapporter.Rapportdatum
        Get
            Return myrepdat
        End Get

        Set(ByVal Value As Rapporter.Rapportdatum)
            myrepdat = Value
        End Set
    End Property

    ''' <summary>
    ''' RadioButton1 and RadioButton2 each set both trees, so exactly one tree is enabled whichever
    ''' button raises the event.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked Then
            ComboTree1.Enabled = True
            ComboTree2.Enabled = False
        Else
            ComboTree1.Enabled = False
            ComboTree2.Enabled = True
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked Then
            ComboTree1.Enabled = False
            ComboTree2.Enabled = True
        Else
            ComboTree1.Enabled = True
            ComboTree2.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Both date handlers read both pickers, so period always holds the current from and tom as
    ''' short-date strings, whichever picker changed.
    ''' </summary>
    Private Sub from_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles from.ValueChanged
        Dim dp As New Rapporter.Rapportdatum
        mydate = from.Value.ToShortDateString.ToString
        myfrom = from.Value.ToShortDateString.ToString
        mytom = tom.Value.ToShortDateString.ToString
        dp.From = myfrom
        dp.Tom = mytom
        period = dp
    End Sub

    Private Sub tom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tom.ValueChanged
        Dim dp As New Rapporter.Rapportdatum
        mydate = from.Value.ToShortDateString.ToString
        myfrom = from.Value.ToShortDateString.ToString
        mytom = tom.Value.ToShortDateString.ToString
        dp.From = myfrom
        dp.Tom = mytom
        period = dp
    End Sub

    ''' <summary>
    ''' The three mode handlers share this logic. CheckedChanged fires for both the button being
    ''' cleared and the one being set, and each run reads all three buttons, so visavad ends up
    ''' matching the checked one. If none is checked it keeps its old value.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked Then
            visavad = 1
        ElseIf RadioButton4.Checked Then
            visavad = 2
        ElseIf RadioButton5.Checked Then
            visavad = 3
        End If

    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        If RadioButton3.Checked Then
            visavad = 1
        ElseIf RadioButton4.Checked Then
            visavad = 2
        ElseIf RadioButton5.Checked Then
            visavad = 3
        End If
    End Sub

    Private Sub RadioButton5_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        If RadioButton3.Checked Then
            visavad = 1
        ElseIf RadioButton4.Checked Then
            visavad = 2
        ElseIf RadioButton5.Checked Then
            visavad = 3
        End If
    End Sub

    Private Sub SelKontroll_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starts at mode 1 without reading the radio buttons.
        visavad = 1
    End Sub

    Private Sub ComboTree2_PopupClose(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboTree2.PopupClose
        ' Node 0 must exist, so Populate has to have run first. With "[Alla]" ticked, every
        ' property node is added whatever its own box shows. Otherwise only ticked nodes are
        ' added. For example, with [Alla] clear and two properties ticked, fastcoll gets exactly
        ' those two tags.
        fastcoll = New cl_skapa.FastCollection
        If ComboTree2.Nodes(0).Checked Then 'Alla är markerad
            For Each cnode As DevComponents.AdvTree.Node In ComboTree2.Nodes
                If cnode.Index > 0 Then
                    fastcoll.Add(cnode.Tag)
                End If

            Next
        Else
            For Each cnode As DevComponents.AdvTree.Node In ComboTree2.Nodes
                If cnode.Checked And cnode.Index > 0 Then
                    fastcoll.Add(cnode.Tag)
                End If
            Next
        End If
    End Sub

    Private Sub ComboTree1_PopupClose(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboTree1.PopupClose
        ägcoll = New cl_skapa.ÄGCollection
        If ComboTree1.Nodes(0).Checked Then 'Alla är markerad
            For Each cnode As DevComponents.AdvTree.Node In ComboTree1.Nodes
                If cnode.Index > 0 Then
                    ägcoll.Add(cnode.Tag)
                End If

            Next

        Else
            For Each cnode As DevComponents.AdvTree.Node In ComboTree1.Nodes
                If cnode.Checked And cnode.Index > 0 Then
                    ägcoll.Add(cnode.Tag)
                End If

            Next
        End If
    End Sub

    ''' <summary>
    ''' The selection results the caller reads. They are Nothing until Populate runs, then empty
    ''' until the matching popup is closed.
    ''' </summary>
    Public fastcoll As cl_skapa.FastCollection
    Public ägcoll As cl_skapa.ÄGCollection
End Class
