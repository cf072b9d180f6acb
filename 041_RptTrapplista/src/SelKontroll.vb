' Lets the user pick properties, room categories and a sort order for a report selection, and
' exposes the choices through public fields. Populate must run after myprog is set: it reads a
' saved selection string, fills the property tree with an "[Alla]" node first, sets the sort radio
' buttons and preselects a saved property. Closing the property popup rebuilds fastcoll and fills
' the category tree with the distinct category names of those properties' rental objects. Closing
' the category popup then fills kategoricoll, and the radio button handlers keep sorterapå and
' fallande in step with the buttons.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.SectionReportModel
Imports System.Data.SqlClient
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Rendering
Public Class SelKontroll

    ''' <summary>
    ''' Must be assigned before Populate, which lists the properties from myprog.fastcoll.
    ''' </summary>
    Public myprog As cl_skapa.progsettings
    Public sorterapå As String = "Våning"
    Public fallande As Boolean = False
    ''' <summary>
    ''' Properties chosen in ComboTree1, rebuilt each time that popup closes.
    ''' </summary>
    Public fastcoll As cl_skapa.FastCollection
    ''' <summary>
    ''' Category names chosen in ComboTree2; stays Nothing until that popup has closed once.
    ''' </summary>
    Public kategoricoll As Collection

    Public Sub Populate(ByVal conn As ADODB.Connection, ByVal selektion As String)
        Dim myfeestr As String = ""
        Dim fasti As cl_skapa.Fastighet
        Dim mycl As New cl_skapa.Class1
        Dim mylghnr As Long = -2
        Dim myfastid As Long = -2
        Dim myobjektid As Long = -2
        Dim myhyresgastid As Long = -2
        Dim mydatum As String = Now.ToShortDateString
        Dim mysokdatum As String = ""
        Dim myspecialisering As String = ""
        Dim maxnivå As Integer = 1
        Dim myafreskontro As Long = -2
        Dim sortfallande As Boolean = False
        Dim myhyresgästcoll As Collection = Nothing
        Dim myapplycoll As Collection = Nothing
        ' The selection string is handed to GetValues with these variables; the code below reads
        ' back only myfastid and sortfallande.
        mycl.GetValues(selektion, mylghnr, myfastid, myobjektid, myhyresgastid, mydatum, mysokdatum, myspecialisering, maxnivå, 0, myafreskontro, myhyresgästcoll, myapplycoll, sortfallande, False)

        ' Clears any earlier choice, so fastcoll is empty until ComboTree1_PopupClose fills it
        ' again.
        fastcoll = New cl_skapa.FastCollection

        ComboTree1.Nodes.Clear()
        ' Keeps the popup open while boxes are clicked, so several properties can be checked
        ' before PopupClose builds the lists.
        ComboTree1.SelectionClosesPopup = False
        ' The "[Alla]" node also carries a Fastighet, with ID -1, so every node's Tag can be cast
        ' to Fastighet in the loop below.
        fasti = New cl_skapa.Fastighet("[Alla]", "", Nothing)
        fasti.ID = -1
        Dim nod As New DevComponents.AdvTree.Node
        nod.Text = "[Alla]"
        nod.CheckBoxVisible = True
        nod.Checked = False
        nod.Tag = fasti
        ComboTree1.Nodes.Add(nod)
        For Each fasti In myprog.fastcoll
            nod = New DevComponents.AdvTree.Node
            nod.Text = fasti.Nr & ", " & fasti.Namn
            nod.CheckBoxVisible = True
            nod.Checked = False
            nod.Tag = fasti
            ComboTree1.Nodes.Add(nod)
        Next

        If sorterapå <> "" Then
            If sorterapå = "Våning" Then
                Me.RadioButton1.Checked = True
            ElseIf sorterapå = "Lghnr" Then
                Me.RadioButton2.Checked = True
            End If
        End If

        ' The two tests cover both values, so exactly one of RadioButton3 and RadioButton4 ends up
        ' checked and its handler sets fallande.
        If sortfallande Then
            Me.RadioButton4.Checked = True
        End If
        If Not sortfallande Then
            Me.RadioButton3.Checked = True
        End If

        ' Stays -2 unless GetValues set it. A value of -1 matches the "[Alla]" node, which selects
        ' every property once the popup handler runs.
        If myfastid > -2 Then
            Dim nodde As DevComponents.AdvTree.Node
            For Each nodde In ComboTree1.Nodes
                If CType(nodde.Tag, cl_skapa.Fastighet).ID = myfastid Then
                    nodde.Checked = True
                    ComboTree1.SelectedNode = nodde
                    ' Called directly so fastcoll and the category tree are filled for the
                    ' preselected property, as if the user had closed the popup.
                    ComboTree1_PopupClose(ComboTree1, EventArgs.Empty)
                    Exit For
                End If
            Next
        End If

        ' Always today's date; the date read from the selection is not applied here.
        Me.DateTimeInput1.Text = Now.ToShortDateString

    End Sub

    Private Sub SelKontroll_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.ComboTree1.Width = Me.Width - 17
        Me.ComboTree2.Width = Me.Width - 17
    End Sub

    ''' <summary>
    ''' RadioButton1 and RadioButton2 both raise CheckedChanged when either is switched, and both
    ''' handlers write the same value, so sorterapå ends up matching whichever one is checked.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked Then
            sorterapå = "Våning"
        Else
            sorterapå = "Lghnr"
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked Then
            sorterapå = "Lghnr"
        Else
            sorterapå = "Våning"
        End If
    End Sub

    ''' <summary>
    ''' Same pairing as the sort buttons: RadioButton3 means ascending and RadioButton4 descending.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked Then
            fallande = False
        Else
            fallande = True
        End If
    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        If RadioButton4.Checked Then
            fallande = True
        Else
            fallande = False
        End If
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub ComboTree1_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree1.PopupClose
        fastcoll = New cl_skapa.FastCollection
        ' A local list of distinct category names, separate from the kategoricoll field that
        ' ComboTree2_PopupClose fills.
        Dim kategoricoll As New Collection
        Dim finns As Boolean = False
        ' Node 0 is "[Alla]"; when it is checked, every property is taken whatever its own box
        ' shows.
        If Me.ComboTree1.Nodes(0).Checked Then
            Dim nod As DevComponents.AdvTree.Node
            For Each nod In Me.ComboTree1.Nodes
                If nod.Index > 0 Then
                    fastcoll.Add(CType(nod.Tag, cl_skapa.Fastighet))
                End If
            Next
        Else
            Dim nod As DevComponents.AdvTree.Node
            For Each nod In Me.ComboTree1.Nodes
                If nod.Checked And nod.Index > 0 Then
                    fastcoll.Add(CType(nod.Tag, cl_skapa.Fastighet))
                End If
            Next
        End If
        If fastcoll.Count > 0 Then
            Dim fasti As cl_skapa.Fastighet
            For Each fasti In fastcoll
                Dim hyreso As cl_skapa.hyresobjekt
                ' Linear search removes duplicates, e.g. objects in categories "Lokal", "Bostad",
                ' "Lokal" give two category nodes.
                For Each hyreso In fasti.hocoll
                    finns = False
                    Dim kategorin As String
                    For Each kategorin In kategoricoll
                        If kategorin = hyreso.Kategori.Namn Then
                            finns = True
                            Exit For
                        End If
                    Next
                    If Not finns Then
                        kategoricoll.Add(hyreso.Kategori.Namn)
                    End If
                Next
            Next
            Dim nod As DevComponents.AdvTree.Node
            ' Any earlier category checks are lost, because the tree is rebuilt each time the
            ' property popup closes.
            Me.ComboTree2.Nodes.Clear()
            nod = New DevComponents.AdvTree.Node
            nod.Text = "[Alla]"
            nod.CheckBoxVisible = True
            nod.Checked = False
            Me.ComboTree2.Nodes.Add(nod)
            For Each kategorin As String In kategoricoll
                nod = New DevComponents.AdvTree.Node
                nod.Text = kategorin
                nod.CheckBoxVisible = True
                nod.Checked = False
                Me.ComboTree2.Nodes.Add(nod)
            Next
            ' The "[Alla]" node makes the count at least one here, so the category tree is enabled
            ' whenever a property is selected.
            If Me.ComboTree2.Nodes.Count > 0 Then
                Me.ComboTree2.Enabled = True
            End If
        Else
            Me.ComboTree2.Nodes.Clear()
            Me.ComboTree2.Enabled = False
        End If

    End Sub

    Private Sub ComboTree2_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree2.PopupClose
        kategoricoll = New Collection
        ' As with properties, a checked "[Alla]" node at index 0 takes every category name and
        ' skips only itself.
        If Me.ComboTree2.Nodes(0).Checked Then
            Dim nod As DevComponents.AdvTree.Node
            For Each nod In Me.ComboTree2.Nodes
                If nod.Index > 0 Then
                    kategoricoll.Add(nod.Text)
                End If
            Next
        Else
            Dim nod As DevComponents.AdvTree.Node
            For Each nod In Me.ComboTree2.Nodes
                If nod.Checked And nod.Index > 0 Then
                    kategoricoll.Add(nod.Text)
                End If
            Next
        End If

    End Sub

    Private Sub ComboTree2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboTree2.TextChanged

    End Sub

End Class
