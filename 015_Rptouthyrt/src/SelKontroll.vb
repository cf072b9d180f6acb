' Populate fills two checkbox drop-down trees, one of Fastägare and one of Fastighet items, from
' the progsettings collections, each headed by an "[Alla]" node whose ID is -1. It then sets the
' date picker and checks one node preselected from values parsed out of the selection string. Two
' radio buttons enable one tree at a time. Whenever a tree's popup closes, its public collection
' (ägcoll or fastcoll) is rebuilt from the checked nodes. progsettings must be assigned before
' Populate runs, because Populate reads its collections.
Option Strict Off
Option Explicit On 
Public Class SelKontroll
    Inherits System.Windows.Forms.UserControl
    Dim myprog As cl_skapa.progsettings
    Public fastcoll As cl_skapa.FastCollection
    Public ägcoll As cl_skapa.ÄGCollection

    Public Property progsettings() As cl_skapa.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property


    Public Sub Populate(ByVal conn As ADODB.Connection, ByVal selektion As String)
        Dim rs As ADODB.Recordset
        Dim tempstr As String = ""

        Dim ÄG As cl_skapa.Fastägare
        Dim Fast As cl_skapa.Fastighet

        Dim rapdat As Rapporter.Rapportdatum = New Rapporter.Rapportdatum
        Dim ett As cl_skapa.Class1 = New cl_skapa.Class1

        ' -2 marks "no id given" for the checks below, and -1 is kept for the "[Alla]" nodes, so
        ' an id of -1 preselects "[Alla]".
        Dim frånägid As Long = -2
        Dim tillägid As Long = -2
        Dim frånfastid As Long = -2
        Dim tillfastid As Long = -2
        Dim datum As String = Now.ToShortDateString
        Dim frånnamn As String = ""
        Dim tillnamn As String = ""
        Dim utdatatyp As Integer = 1
        Dim kundid As Long = -2

        ' Of the values handed to GetValues, only frånägid, frånfastid and datum are read later in
        ' this method.
        ett.GetValues(selektion, frånägid, tillägid, frånfastid, tillfastid, _
                      datum, frånnamn, tillnamn, utdatatyp, 0, kundid, Nothing, Nothing, False, False)


        ' These are filled from the checked nodes at the end of Populate and again whenever a
        ' list's popup closes.
        fastcoll = New cl_skapa.FastCollection
        ägcoll = New cl_skapa.ÄGCollection

        ComboTree1.Nodes.Clear()
        ComboTree2.Nodes.Clear()
        ' Keeping the popup open after a selection lets the user tick several boxes before closing
        ' it.
        ComboTree1.SelectionClosesPopup = False
        ComboTree2.SelectionClosesPopup = False

        Dim citem As DevComponents.AdvTree.Node
        citem = New DevComponents.AdvTree.Node
        citem.Text = "[Alla]"
        citem.CheckBoxVisible = True
        citem.Checked = False
        ÄG = New cl_skapa.Fastägare(-1, "[Alla]")
        citem.Tag = ÄG
        ComboTree1.Nodes.Add(citem)

        For Each ÄG In progsettings.ägcoll
            citem = New DevComponents.AdvTree.Node
            citem.Text = ÄG.Namn
            citem.CheckBoxVisible = True
            citem.Checked = False
            citem.Tag = ÄG
            ComboTree1.Nodes.Add(citem)
        Next

        ' The ID is set to -1 after construction, so the matching loop can compare this node like
        ' any other Fastighet.
        Fast = New cl_skapa.Fastighet("[Alla]", "", Nothing)
        Fast.ID = -1

        citem = New DevComponents.AdvTree.Node
        citem.Text = "[Alla]"
        citem.CheckBoxVisible = True
        citem.Checked = False
        citem.Tag = Fast
        ComboTree2.Nodes.Add(citem)

        For Each Fast In progsettings.fastcoll
            citem = New DevComponents.AdvTree.Node
            citem.Text = Fast.Nr & ", " & Fast.Namn
            citem.CheckBoxVisible = True
            citem.Checked = False
            citem.Tag = Fast
            ComboTree2.Nodes.Add(citem)
        Next

        ' datum defaults to today's short date, and CDate reads it with the current culture.
        DateTimePicker1.Value = CDate(datum)

        Dim citem1 As DevComponents.AdvTree.Node
        ' An owner id takes precedence: if frånägid is 5, the owner node whose Tag ID is 5 is
        ' checked and frånfastid is ignored. Only the property branch switches the radio button.
        If frånägid > -2 Then
            For Each citem1 In ComboTree1.Nodes
                If CType(citem1.Tag, cl_skapa.Fastägare).ID = frånägid Then
                    citem1.Checked = True
                    ComboTree1.SelectedNode = citem1
                    Exit For
                End If
            Next
        ElseIf frånfastid > -2 Then
            RadioButton2.Checked = True
            For Each citem1 In ComboTree2.Nodes
                If CType(citem1.Tag, cl_skapa.Fastighet).ID = frånfastid Then
                    citem1.Checked = True
                    ComboTree2.SelectedNode = citem1
                    Exit For
                End If
            Next
        End If

        ' The handlers are called directly so that ägcoll and fastcoll reflect the preselection
        ' even if neither popup is ever opened.
        ComboTree1_PopupClose(Me, EventArgs.Empty)
        ComboTree2_PopupClose(Me, EventArgs.Empty)

    End Sub

    ''' <summary>
    ''' This acts only when the button becomes checked. Together with the RadioButton1 handler, it
    ''' leaves exactly one tree enabled.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked Then
            ComboTree1.Enabled = False
            ComboTree2.Enabled = True
        End If

    End Sub


    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked Then
            ComboTree1.Enabled = True
            ComboTree2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Item(0) is the "[Alla]" node, so Populate must have run first. Index 0 is always skipped, so
    ''' the -1 entry never reaches fastcoll. With "[Alla]" unchecked and nodes 2 and 4 checked,
    ''' fastcoll holds those two in tree order.
    ''' </summary>
    Private Sub ComboTree2_PopupClose(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboTree2.PopupClose
        fastcoll = New cl_skapa.FastCollection
        If ComboTree2.Nodes.Item(0).Checked Then
            For Each item As DevComponents.AdvTree.Node In ComboTree2.Nodes
                If item.Index > 0 Then
                    fastcoll.Add(CType(item.Tag, cl_skapa.Fastighet))
                End If
            Next
        Else
            For Each item As DevComponents.AdvTree.Node In ComboTree2.Nodes
                If item.Checked And item.Index > 0 Then
                    fastcoll.Add(CType(item.Tag, cl_skapa.Fastighet))
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the property handler: a checked "[Alla]" adds every owner node regardless of its own
    ''' checkbox.
    ''' </summary>
    Private Sub ComboTree1_PopupClose(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboTree1.PopupClose
        ägcoll = New cl_skapa.ÄGCollection
        If ComboTree1.Nodes.Item(0).Checked Then
            For Each item As DevComponents.AdvTree.Node In ComboTree1.Nodes
                If item.Index > 0 Then
                    ägcoll.Add(CType(item.Tag, cl_skapa.Fastägare))
                End If
            Next
        Else
            For Each item As DevComponents.AdvTree.Node In ComboTree1.Nodes
                If item.Checked And item.Index > 0 Then
                    ägcoll.Add(CType(item.Tag, cl_skapa.Fastägare))
                End If
            Next
        End If
    End Sub
    

End Class
