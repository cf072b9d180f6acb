' Lets the user pick a report month, a set of categories and either property owners or properties,
' and exposes the picks as the public period, katcoll, ägcoll and fastcoll fields. Populate must
' run after progsettings is set. It defaults the period to the current month, fills three combo
' trees from the Kategorier table and from the owner and property lists in progsettings, and
' applies any owner or property preselected in the selection string. Each tree starts with an
' [Alla] node at index 0, and its collection is rebuilt from scratch when its popup closes.
Imports ADODB
Imports cl_skapa
Imports Rapporter

Public Class Selkontroll
    ''' <summary>
    ''' Supplies the owner and property lists that Populate copies into the trees; Populate reads it
    ''' without a check, so it must be assigned first.
    ''' </summary>
    Private myprog As progsettings
    ''' <summary>
    ''' Report date range; Populate replaces it with an object set to the current month, and the two
    ''' date inputs overwrite From and Tom as their text changes.
    ''' </summary>
    Public period As Rapporter.Rapportdatum
    ''' <summary>
    ''' Populate reads from its own conn parameter, not from this field.
    ''' </summary>
    Public conn As ADODB.Connection = Nothing
    ''' <summary>
    ''' Current selections read by callers; each popup close replaces its collection with a new one
    ''' rather than clearing it in place.
    ''' </summary>
    Public fastcoll As FastCollection
    Public ägcoll As ÄGCollection
    Public katcoll As KategoriCollection

    Public Property progsettings() As progsettings
        Get
            Return Me.myprog
        End Get
        Set(ByVal Value As progsettings)
            Me.myprog = Value
        End Set
    End Property


    Public Sub Populate(ByVal conn As ADODB.Connection, ByVal selektion As String)


        Dim sqlstr As String = ""
        Dim rs As Recordset
        Dim fast As Fastägare
        Dim fastighet As Fastighet
        Dim myval As New Class1
        ' -2 marks no preselection: after the trees are built, only a value above -2 is searched
        ' for among the nodes.
        Dim fastägarID As Int64 = -2
        Dim fastighetID As Int64 = -2 ' default alla fastigheter
        Dim fastnyckel As Int64 = -2
        Dim ärMallyta As Int64 = -2
        Dim frandatum, tomdatum As String
        Dim urvaltext As String
        Dim tecken As Int32
        Dim kundnyckel As Int64
        Dim period As Rapportdatum
        Dim node1 As DevComponents.AdvTree.Node


        Dim kategori As Kategori


        frandatum = Now.ToShortDateString
        tomdatum = ""
        urvaltext = ""
        tecken = 0
        kundnyckel = 0


        myval.GetValues(selektion, fastägarID, fastighetID, ärMallyta, fastnyckel, frandatum, tomdatum, urvaltext, tecken, Nothing, kundnyckel, Nothing, Nothing, False, False)


        period = New Rapportdatum
        With period
            ' Appends 01 to the first eight characters of the short date, which assumes a pattern
            ' such as yyyy-MM-dd where those characters hold year, month and separators.
            .From = Now.ToShortDateString.Substring(0, 8) & "01"
            ' Last day of the month: the first plus one month minus one day, so a 31-day month
            ' ends on day 31 and February on 28 or 29.
            .Tom = CDate(Now.ToShortDateString.Substring(0, 8) & "01").AddMonths(1).AddDays(-1).ToShortDateString
        End With
        ' Setting these texts fires the TextChanged handlers, which write into the period field
        ' before it is replaced with this object.
        DateTimeInput1.Text = period.From
        DateTimeInput2.Text = period.Tom
        Me.period = period

        kategori = Nothing
        ' fastcoll starts empty here. It is filled from the property list once its nodes are
        ' built, and again when that popup closes.
        fastcoll = New FastCollection
        ägcoll = New ÄGCollection

        ' Clearing all three trees lets Populate run again without duplicating nodes.
        ComboTree1.Nodes.Clear()
        ComboTree2.Nodes.Clear()
        ComboTree3.Nodes.Clear() ' kat

        ' The popup stays open after a click so several boxes can be ticked before PopupClose
        ' rebuilds the collection.
        ComboTree1.SelectionClosesPopup = False
        ComboTree2.SelectionClosesPopup = False
        ComboTree3.SelectionClosesPopup = False

        ' Skapa nod 1 (kategori) Alla-noden
        node1 = New DevComponents.AdvTree.Node()
        node1.Text = "[Alla]"
        node1.CheckBoxVisible = True
        ' [Alla] starts checked, so by default every category is selected.
        node1.Checked = True
        kategori = New Kategori("[Alla]", 0, "")
        node1.Tag = kategori
        ComboTree3.Nodes.Add(node1)
        sqlstr = "Select Kategorier.KategoriNamn"

        ' Grouping on the name alone returns each category name once, sorted alphabetically.
        sqlstr = sqlstr & " From Kategorier GROUP BY Kategorier.KategoriNamn ORDER BY Kategorier.KategoriNamn;"

        rs = New Recordset
        rs.Open(sqlstr, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        While Not rs.EOF
            kategori = New Kategori(rs.Fields("KategoriNamn").Value, 0, "")
            node1 = New DevComponents.AdvTree.Node()
            node1.Text = kategori.Namn
            node1.CheckBoxVisible = True
            node1.Checked = False
            node1.Tag = kategori
            ComboTree3.Nodes.Add(node1)
            rs.MoveNext()
        End While

        rs.Close()
        rs = Nothing

        ComboTree3.SelectedIndex = 0
        katcoll = New KategoriCollection
        Dim noden As DevComponents.AdvTree.Node
        ' Built directly instead of through ComboTree3_PopupClose; with [Alla] checked the result
        ' is the same, every category after index 0.
        For Each noden In ComboTree3.Nodes
            If noden.Index > 0 Then
                katcoll.Add(CType(noden.Tag, Kategori))
            End If
        Next


        ' Skapa nod 1 (ägare)
        node1 = New DevComponents.AdvTree.Node()
        node1.Text = "[Alla]"
        node1.CheckBoxVisible = True


        ' Unlike the other trees, the owner [Alla] node starts unchecked, so without a preselected
        ' owner ägcoll is empty when Populate finishes.
        node1.Checked = False

        fast = New Fastägare(-1, "[Alla]")
        node1.Tag = fast
        ComboTree1.Nodes.Add(node1)
        For Each fast In myprog.ägcoll
            node1 = New DevComponents.AdvTree.Node()
            node1.Text = fast.Namn
            node1.CheckBoxVisible = True
            node1.Checked = False
            node1.Tag = fast

            ComboTree1.Nodes.Add(node1)

        Next

        ' Skapa nod 2 (Fastighet)
        fastighet = New Fastighet("[Alla]", "", Nothing)
        ' ID -1 keeps this node apart from real properties in the preselection search, while a
        ' fastighetID of -1 selects it.
        fastighet.ID = -1
        node1 = New DevComponents.AdvTree.Node()
        node1.Text = "[Alla]"
        node1.CheckBoxVisible = True
        node1.Checked = True
        node1.Tag = fastighet
        ComboTree2.Nodes.Add(node1)
        For Each fastighet In myprog.fastcoll
            node1 = New DevComponents.AdvTree.Node()
            ' A property numbered 12 named A shows as "12, A".
            node1.Text = fastighet.Nr & ", " & fastighet.Namn
            node1.CheckBoxVisible = True
            node1.Checked = False
            node1.Tag = fastighet
            ComboTree2.Nodes.Add(node1)
        Next

        ' An owner preselection wins; a property is only preselected when no owner was given.
        If fastägarID > -2 Then
            For Each node1 In ComboTree1.Nodes
                If CType(node1.Tag, Fastägare).ID = fastägarID Then
                    node1.Checked = True
                    ComboTree1.SelectedNode = node1
                    Exit For
                End If
            Next
        ElseIf fastighetID > -2 Then
            ' Unchecking [Alla] makes ComboTree2_PopupClose below narrow fastcoll to the one
            ' matched property.
            ComboTree2.Nodes(0).Checked = False
            For Each node1 In ComboTree2.Nodes
                If CType(node1.Tag, Fastighet).ID = fastighetID Then
                    node1.Checked = True
                    ComboTree2.SelectedNode = node1
                    Exit For
                End If

            Next
        End If
        ' Calling the popup handlers directly turns the initial check states into ägcoll and
        ' fastcoll.
        ComboTree1_PopupClose(Nothing, System.EventArgs.Empty)
        ComboTree2_PopupClose(Nothing, System.EventArgs.Empty)
        ComboTree3.SelectedIndex = 0
    End Sub


    Private Sub Selkontroll_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the three trees 30 pixels narrower than the group box.
        ComboTree1.Width = GroupBox1.Width - 30
        ComboTree2.Width = GroupBox1.Width - 30
        ComboTree3.Width = GroupBox1.Width - 30
    End Sub


    ''' <summary>
    ''' Only one of the owner and property trees is enabled at a time, depending on which radio
    ''' button is checked.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked Then
            ComboTree1.Enabled = True
            ComboTree2.Enabled = False
        Else
            ComboTree1.Enabled = False
            ComboTree2.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Mirrors RadioButton1's handler, so the outcome is the same whichever button raises the
    ''' event.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked Then
            ComboTree1.Enabled = False
            ComboTree2.Enabled = True
        Else
            ComboTree1.Enabled = True
            ComboTree2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Index 0 is [Alla] and is never added; while it is checked every property is taken regardless
    ''' of its own box, so two unticked properties are still included.
    ''' </summary>
    Private Sub ComboTree2_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree2.PopupClose
        fastcoll = New FastCollection
        If ComboTree2.Nodes(0).Checked Then
            Dim noden As DevComponents.AdvTree.Node
            For Each noden In ComboTree2.Nodes
                If noden.Index > 0 Then
                    fastcoll.Add(CType(noden.Tag, Fastighet))
                End If
            Next
        Else
            Dim noden As DevComponents.AdvTree.Node
            For Each noden In ComboTree2.Nodes
                If noden.Checked And noden.Index > 0 Then
                    fastcoll.Add(CType(noden.Tag, Fastighet))
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' Same rule as for properties: [Alla] checked gives every owner, otherwise only ticked ones,
    ''' and nothing ticked gives an empty ägcoll.
    ''' </summary>
    Private Sub ComboTree1_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree1.PopupClose
        ägcoll = New ÄGCollection
        If ComboTree1.Nodes(0).Checked Then
            Dim noden As DevComponents.AdvTree.Node
            For Each noden In ComboTree1.Nodes
                If noden.Index > 0 Then
                    ägcoll.Add(CType(noden.Tag, Fastägare))
                End If
            Next
        Else
            Dim noden As DevComponents.AdvTree.Node
            For Each noden In ComboTree1.Nodes
                If noden.Checked And noden.Index > 0 Then
                    ägcoll.Add(CType(noden.Tag, Fastägare))
                End If
            Next

        End If
    End Sub


    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub DateTimeInput1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimeInput1.TextChanged
        ' Any exception from the assignment is swallowed without a report.
        Try
            period.From = DateTimeInput1.Text
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DateTimeInput2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimeInput2.TextChanged
        Try
            period.Tom = DateTimeInput2.Text
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same rule as the other trees; until this popup first closes, katcoll holds the full list
    ''' built in Populate.
    ''' </summary>
    Private Sub ComboTree3_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree3.PopupClose
        katcoll = New KategoriCollection
        If ComboTree3.Nodes(0).Checked Then
            Dim noden As DevComponents.AdvTree.Node
            For Each noden In ComboTree3.Nodes
                If noden.Index > 0 Then
                    katcoll.Add(CType(noden.Tag, Kategori))
                End If
            Next
        Else
            Dim noden As DevComponents.AdvTree.Node
            For Each noden In ComboTree3.Nodes
                If noden.Checked And noden.Index > 0 Then
                    katcoll.Add(CType(noden.Tag, Kategori))
                End If
            Next
        End If
    End Sub

End Class
