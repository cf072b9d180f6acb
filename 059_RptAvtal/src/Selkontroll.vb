' Lets the user choose what a report covers (owners, properties or one tenant) plus one report
' date, and exposes the choice through the public fields period, ägcoll and fastcoll. Populate
' must run after progsettings is set. It fills the two checkbox trees from the progsettings
' collections and the tenant list from the Hyresgäster table, then restores a saved choice that
' cl_skapa.Class1.GetValues reads from the selektion string. The radio buttons choose which of the
' three pickers is enabled. The date picker rewrites period, and closing a tree popup rebuilds the
' matching collection from the checked nodes.
Imports cl_skapa
Imports Rapporter
Public Class Selkontroll
    Inherits System.Windows.Forms.UserControl
    Private mydate As String = ""
    Private myfrom As String = ""
    Private mytom As String = ""
    Private myrepdat As Rapportdatum
    ''' <summary>
    ''' Callers read this and ägcoll as the current property and owner selection. Each PopupClose
    ''' assigns a new collection instead of clearing the old one, so a reference taken earlier keeps
    ''' the earlier selection.
    ''' </summary>
    Public fastcoll As FastCollection
    Public ägcoll As ÄGCollection
    Private myprog As progsettings
 

    ''' <summary>
    ''' Populate loops over this object's ägcoll and fastcoll, so it must be assigned before
    ''' Populate is called.
    ''' </summary>
    Property progsettings() As progsettings
        Get
            progsettings = myprog
        End Get
        Set(ByVal Value As progsettings)
            myprog = Value
        End Set
    End Property


    ''' <summary>
    ''' Every date change replaces this with a new Rapportdatum whose From and Tom are set to the
    ''' same date.
    ''' </summary>
    Public period As Rapportdatum
 
    Public Sub Populate(ByVal conn As ADODB.Connection, ByVal selektion As String)
        Dim sql As String = ""

        Dim rs As ADODB.Recordset
        Dim Fastägare As Fastägare
        Dim Fastighet As Fastighet
        Dim rapDat As New Rapportdatum

        Dim hres As hyresgäst
        Dim klass As New cl_skapa.Class1
        ' The IDs start at -2, so any ID that GetValues leaves at -2 skips its branch of the
        ' restore step below. The [Alla] nodes use ID -1, so a saved -1 re-checks [Alla].
        Dim ÄGID As Long = -2
        Dim fastid As Long = -2
        Dim avtalid As Long = -2
        Dim Hyresgästid As Long = -2
        ' Defaults to today's date. It is later parsed back into a Date for the picker, so a value
        ' that GetValues sets must parse under the current culture.
        Dim shedate As String = Now.ToShortDateString
        Dim selstring As String = ""

        Dim max As Integer = 0
        Dim Räknare As Long = 0
        klass.GetValues(selektion, ÄGID, fastid, avtalid, Hyresgästid, shedate, "", selstring, max, _
        0, Räknare, Nothing, Nothing, False, False)
        mydate = DateTimePicker1.Value.ToShortDateString().ToString
        myfrom = Now.ToShortDateString
        mytom = Now.ToShortDateString

        'rapporteringsdatum
        rapDat.From = myfrom
        rapDat.Tom = mytom
        period = rapDat
        ' Both collections start empty on each fill and stay empty until the user closes the
        ' matching popup or a saved choice is restored.
        fastcoll = New FastCollection
        ägcoll = New ÄGCollection

        ComboTree1.Nodes.Clear()
        ComboTree2.Nodes.Clear()

        ' Keeps the popup open while boxes are ticked so several can be checked. The collections
        ' are rebuilt when the popup closes.
        ComboTree1.SelectionClosesPopup = False
        ComboTree2.SelectionClosesPopup = False
        ''ÄGARE/////////////////////////////////////////////////////////////////////
        Dim itm As New DevComponents.AdvTree.Node
        itm.Text = "[Alla]"
        itm.CheckBoxVisible = True
        itm.Checked = False
        ' The [Alla] node always sits at index 0. Both PopupClose handlers depend on that
        ' position.
        Fastägare = New Fastägare(-1, "[Alla]")
        itm.Tag = Fastägare
        ComboTree1.Nodes.Add(itm)
        For Each Fastägare In Me.progsettings.ägcoll
            itm = New DevComponents.AdvTree.Node
            itm.Text = Fastägare.Namn
            itm.CheckBoxVisible = True
            itm.Checked = False
            itm.Tag = Fastägare
            ComboTree1.Nodes.Add(itm)
        Next
        'FASTIGHET
        Fastighet = New Fastighet("[Alla]", "", Nothing)
        Fastighet.ID = -1
        itm = New DevComponents.AdvTree.Node
        itm.Text = "[Alla]"
        itm.CheckBoxVisible = True
        itm.Checked = False
        itm.Tag = Fastighet
        ComboTree2.Nodes.Add(itm)
        For Each Fastighet In Me.progsettings.fastcoll
            itm = New DevComponents.AdvTree.Node
            ' Shows the number first, for example Nr "12" and Namn "X" give "12, X".
            itm.Text = Fastighet.Nr & ", " + Fastighet.Namn
            itm.CheckBoxVisible = True
            itm.Checked = False
            itm.Tag = Fastighet
            ComboTree2.Nodes.Add(itm)
        Next


        '////////////////////////////////////////////////////////////////////////////////////////
        'HYRESGÄST
        sql = "SELECT * FROM Hyresgäster ORDER BY Namn;"

        rs = New ADODB.Recordset
        rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, _
                        ADODB.LockTypeEnum.adLockOptimistic)
        ' Tenants arrive sorted by Namn, and each entry's name gets the Personnummer field
        ' appended in parentheses.
        Do While Not rs.EOF
            hres = New hyresgäst(CType(rs.Fields("Namn").Value, String))
            hres.Namn = hres.Namn + " (" & rs.Fields("Personnummer").Value & ")"
            hres.HyresgästID = rs.Fields("Hyresgäst-ID").Value
            ComboBox3.Items.Add(hres)
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

        ComboBox1.SelectedIndex = 0

        If ComboBox3.Items.Count > 0 Then ComboBox3.SelectedIndex = 0
        ' If this date differs from the picker's current value, ValueChanged fires and replaces
        ' the today-to-today period set above with the restored date.
        DateTimePicker1.Value = CType(shedate, Date)
        ' Only one choice is restored, checked in the order owner, property, tenant. Setting the
        ' check also fills ägcoll or fastcoll.
        If ÄGID > -2 Then
            For Each itm In ComboTree1.Nodes
                ' Every node in ComboTree1, including [Alla], carries a Fastägare tag, so the cast
                ' holds for each node.
                If CType(itm.Tag, Fastägare).ID = ÄGID Then
                    itm.Checked = True
                    ComboTree1.SelectedNode = itm
                    Exit For
                End If
            Next
            ' If no node matched ÄGID, nothing is checked and this call leaves ägcoll empty.
            ComboTree1_PopupClose(ComboTree1, EventArgs.Empty)

        ElseIf fastid > -2 Then
            ' Checking the radio button fires its CheckedChanged handler, which enables only
            ' ComboTree2. RadioButton3 below works the same way for the tenant list.
            RadioButton2.Checked = True
            For Each itm In ComboTree2.Nodes
                If CType(itm.Tag, cl_skapa.Fastighet).ID = fastid Then

                    itm.Checked = True
                    ComboTree2.SelectedNode = itm
                    Exit For

                End If
            Next
            ComboTree2_PopupClose(ComboTree2, EventArgs.Empty)

        ElseIf Hyresgästid > -2 Then
            RadioButton3.Checked = True
            For Each hres In ComboBox3.Items
                If hres.HyresgästID = Hyresgästid Then
                    ComboBox3.SelectedItem = hres
                    Exit For
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' All four pickers keep a 30-pixel margin inside GroupBox1 as the control resizes.
    ''' </summary>
    Private Sub Selkontroll_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ComboTree1.Width = GroupBox1.Width - 30
        ComboTree2.Width = GroupBox1.Width - 30

        ComboBox3.Width = GroupBox1.Width - 30
        DateTimePicker1.Width = GroupBox1.Width - 30

    End Sub

    ''' <summary>
    ''' CheckedChanged also fires when a button is unchecked, so only the newly checked button
    ''' changes which pickers are enabled. Exactly one of the three inputs ends up enabled.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked = True Then
            ComboTree1.Enabled = True
            ComboTree2.Enabled = False
            ComboBox3.Enabled = False
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked = True Then
            ComboTree1.Enabled = False
            ComboTree2.Enabled = True
            ComboBox3.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' The report period covers just the picked day, because From and Tom both receive the same
    ''' date.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        Dim nyttRepDat As New Rapportdatum
        mydate = DateTimePicker1.Value.ToShortDateString().ToString
        myfrom = DateTimePicker1.Value.ToShortDateString

        mytom = DateTimePicker1.Value.ToShortDateString
        nyttRepDat.From = myfrom
        nyttRepDat.Tom = mytom
        period = nyttRepDat
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged

        If RadioButton3.Checked = True Then
            ComboTree1.Enabled = False
            ComboTree2.Enabled = False
            ComboBox3.Enabled = True

        End If

    End Sub


    ''' <summary>
    ''' With [Alla] checked, every property is added whatever its own checkbox says. For example,
    ''' with three properties and only the second ticked, all three are added. Without [Alla],
    ''' ticking the first and third adds just those two.
    ''' </summary>
    Private Sub ComboTree2_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree2.PopupClose
        fastcoll = New FastCollection
        If ComboTree2.Nodes(0).Checked = True Then
            For Each cnode As DevComponents.AdvTree.Node In ComboTree2.Nodes
                ' Index 0 is the [Alla] placeholder with ID -1, so it never enters the collection.
                If cnode.Index > 0 Then
                    fastcoll.Add(cnode.Tag)
                End If
            Next
        Else
            For Each cnode As DevComponents.AdvTree.Node In ComboTree2.Nodes


                If cnode.Checked = True And cnode.Index > 0 Then
                    fastcoll.Add(cnode.Tag)
                End If

            Next
        End If
    End Sub
    ''' <summary>
    ''' Works the same way as ComboTree2_PopupClose but fills ägcoll with Fastägare tags. It is also
    ''' called directly by Populate to rebuild the collection after a restore.
    ''' </summary>
    Private Sub ComboTree1_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree1.PopupClose
        ägcoll = New ÄGCollection
        If ComboTree1.Nodes(0).Checked = True Then
            For Each cnode As DevComponents.AdvTree.Node In ComboTree1.Nodes
                If cnode.Index > 0 Then
                    ägcoll.Add(cnode.Tag)
                End If
            Next
        Else
            For Each cnode As DevComponents.AdvTree.Node In ComboTree1.Nodes


                If cnode.Checked = True And cnode.Index > 0 Then
                    ägcoll.Add(cnode.Tag)
                End If

            Next
        End If
    End Sub

End Class
