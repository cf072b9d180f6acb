' A report-selection control in which the user picks a date interval and a set of areas. Populate
' must be called first with an open ADODB connection. It sets the default period and builds a
' checkbox tree of areas from the Område and Områdestruktur tables. After that, any date change
' replaces the period property, and closing the tree popup rebuilds områdescoll from the checked
' nodes. Callers read the results through these two members.
Imports cl_skapa
Imports Rapporter
Imports DevComponents
Imports DevComponents.DotNetBar
Imports DevComponents.AdvTree
Imports ADODB
Imports System.Windows.Forms

Public Class Selkontroll
    Dim mydate As String = ""
    Dim myfrom As String = ""
    Dim mytom As String = ""
    Dim myrepdat As Rapportdatum
    ''' <summary>
    ''' Stays Nothing until the tree popup has closed at least once, and is replaced by a new
    ''' collection on every close.
    ''' </summary>
    Public områdescoll As cl_skapa.områdescoll
    Dim myprog As progsettings
    Public Property progsettings As progsettings
        Get
            Return myprog
        End Get
        Set(ByVal value As progsettings)
            myprog = value
        End Set
    End Property


    Public Sub Populate(ByVal conn As Connection, ByVal selektion As String)
        Dim strSQL As String = ""
        Dim rst As Recordset
        Dim uobj As cl_skapa.område
        Dim periods = New Rapportdatum, skapaobj As cl_skapa.Class1 = New cl_skapa.Class1
        Dim curid As Long = -2
        Dim curstation As Long = -2
        Dim curlast As Long = -2
        Dim cursync As Long = -2
        Dim curFilename As String = ""
        Dim curLastpath As String = ""
        Dim mydbversion As Integer = 0
        Dim rekcount As Long = 0
        Dim allaområden As cl_skapa.områdescoll

        DateTimePicker1.Value = Now.Year & "-01-01"
        DateTimePicker2.Value = DateTimePicker1.Value.AddYears(1).AddDays(-1)
        mydate = DateTimePicker1.Value.ToShortDateString
        myfrom = DateTimePicker1.Value.ToShortDateString
        mytom = DateTimePicker2.Value.ToShortDateString

        ' ValueChanged does not fire when a picker already holds the new value, so the period is
        ' set here explicitly.
        periods.From = myfrom
        periods.Tom = mytom
        period = periods

        ComboTree1.Nodes.Clear()
        ComboTree1.SelectionClosesPopup = False
        allaområden = New cl_skapa.områdescoll
        strSQL = "SELECT * FROM Område;"
        rst = New ADODB.Recordset
        ' First pass: every area is loaded with no parent, so the second pass can resolve child
        ' IDs against the complete collection.
        rst.Open(strSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        Do While Not rst.EOF
            uobj = New cl_skapa.område
            uobj.Id = rst.Fields.Item("Område-ID").Value
            uobj.Namn = rst.Fields.Item("Namn").Value
            uobj.ingåri = Nothing
            allaområden.Add(uobj)
            rst.MoveNext()
        Loop
        rst.Close()
        rst = Nothing

        ' Second pass: each Områdestruktur row makes Område-ID2 a child of Område-ID1. If an area
        ' is listed under several parents, ingåri ends up as the last parent processed.
        For Each uobj In allaområden
            uobj.bestårav = New cl_skapa.områdescoll
            strSQL = "SELECT * FROM Områdestruktur WHERE [Område-ID1]=" & uobj.Id & ";"
            rst = New ADODB.Recordset
            rst.Open(strSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            Do While Not rst.EOF
                uobj.bestårav.Add(allaområden.GetObjektFromID(rst.Fields.Item("Område-ID2").Value))
                allaområden.GetObjektFromID(rst.Fields.Item("Område-ID2").Value).ingåri = uobj
                rst.MoveNext()
            Loop

            rst.Close()
            rst = Nothing
        Next
        ' The "[Alla]" entry uses Id -1 and must stay at index 0, because ComboTree1_PopupClose
        ' treats node 0 as "select everything" and skips it by index.
        Dim rootnode As Node = New Node
        rootnode.Text = "[Alla]"
        rootnode.CheckBoxVisible = True
        rootnode.Checked = False
        Dim utest As New cl_skapa.område
        utest.Namn = "[Alla]"
        utest.Id = -1
        rootnode.Tag = utest
        ComboTree1.Nodes.Add(rootnode)


        ' Only areas without a parent become top-level nodes, and only their direct children are
        ' added. Deeper levels do not appear in the tree.
        For Each ob In allaområden
            If ob.ingåri Is Nothing Then
                Dim oNode As Node = New Node
                oNode.Text = ob.Namn
                oNode.CheckBoxVisible = True
                oNode.Checked = False
                oNode.Tag = ob
                ComboTree1.Nodes.Add(oNode)
                'Lägg till underområden
                If ob.bestårav Is Nothing = False Then
                    For Each ub As cl_skapa.område In ob.bestårav
                        Dim umynode As Node = New Node
                        umynode.Text = ub.Namn
                        umynode.CheckBoxVisible = True
                        umynode.Checked = False
                        umynode.Tag = ub
                        oNode.Nodes.Add(umynode)
                    Next
                End If
                oNode.Expand()
            End If
        Next
        If curid > -2 Then
            For Each oNode As Node In ComboTree1.Nodes


                If DirectCast(oNode.Tag, cl_skapa.område).Id = curid Then
                    oNode.Checked = True
                    ComboTree1.SelectedNode = oNode
                    Exit For
                End If
            Next
        End If

    End Sub
    Private Sub Selkontroll_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Keeps the tree 30 pixels narrower than its group box.
        ComboTree1.Width = GroupBox1.Width - 30
    End Sub

    Public Property period() As Rapportdatum
        Get
            Return myrepdat
        End Get
        Set(ByVal Value As Rapportdatum)
            myrepdat = Value
        End Set
    End Property


    ''' <summary>
    ''' A new Rapportdatum is assigned rather than the old one being changed, so an object a caller
    ''' got from period earlier keeps its values.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        Dim repdat As Rapportdatum = New Rapportdatum
        mydate = DateTimePicker1.Value.ToShortDateString.ToString
        myfrom = DateTimePicker1.Value.ToShortDateString
        mytom = DateTimePicker2.Value.ToShortDateString
        repdat.From = myfrom
        repdat.Tom = mytom
        period = repdat
    End Sub
    ''' <summary>
    ''' If "[Alla]" is checked, every top-level area and all its children are taken, whatever their
    ''' own checks. Otherwise a checked top-level node brings in all of its children, while a
    ''' checked child under an unchecked parent is ignored.
    ''' </summary>
    Private Sub ComboTree1_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree1.PopupClose
        områdescoll = New cl_skapa.områdescoll()
        If ComboTree1.Nodes.Item(0).Checked Then
            For Each nodes As Node In ComboTree1.Nodes
                ' Index 0 is the "[Alla]" node, whose Tag is not a real area.
                If nodes.Index > 0 Then
                    områdescoll.Add(nodes.Tag)
                    For Each locald As Node In nodes.Nodes
                        områdescoll.Add(locald.Tag)
                    Next
                End If
            Next
        Else
            For Each nodes As Node In ComboTree1.Nodes
                If nodes.Checked And nodes.Index > 0 Then
                    områdescoll.Add(nodes.Tag)
                    For Each locald As Node In nodes.Nodes
                        områdescoll.Add(locald.Tag)
                    Next
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Mirrors the start-date handler, so the period always pairs the current values of both
    ''' pickers.
    ''' </summary>
    Private Sub DateTimePicker2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker2.ValueChanged
        Dim repdat As Rapportdatum = New Rapportdatum
        mydate = DateTimePicker1.Value.ToShortDateString.ToString
        myfrom = DateTimePicker1.Value.ToShortDateString
        mytom = DateTimePicker2.Value.ToShortDateString
        repdat.From = myfrom
        repdat.Tom = mytom
        period = repdat
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs)
        ' If the start picker is enabled and shows today's date, it is reset to 1 January of this
        ' year before the period is rebuilt.
        If DateTimePicker1.Enabled Then
            If DateTimePicker1.Value.ToShortDateString = Now.ToShortDateString Then
                DateTimePicker1.Value = Now.Year & "-01-01"
            End If
        End If
        Dim repdat As Rapportdatum = New Rapportdatum
        mydate = DateTimePicker1.Value.ToShortDateString.ToString
        myfrom = DateTimePicker1.Value.ToShortDateString
        mytom = DateTimePicker2.Value.ToShortDateString
        repdat.From = myfrom
        repdat.Tom = mytom
        period = repdat
    End Sub
End Class
