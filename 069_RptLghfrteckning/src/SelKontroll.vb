Public Class SelKontroll
    ''' <summary>
    ''' Holds the SQL text built by Populate and used to open the recordset of rental objects.
    ''' </summary>
    Private äg As cl_skapa.Fastägare
    Private sq As String = ""
    Private rst As ADODB.Recordset
    Private myprog As cl_skapa.progsettings
    Public fastcoll As cl_skapa.FastCollection
    Public ägcoll As cl_skapa.ÄGCollection

    ''' <summary>
    ''' Populate reads ägcoll, fastcoll and CurrentUser from this object, so it must be set before
    ''' Populate is called.
    ''' </summary>
    Public Property progsettings() As cl_skapa.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal value As cl_skapa.progsettings)
            myprog = value
        End Set
    End Property

    Public Sub Populate(ByVal conn As ADODB.Connection, ByVal selektion As String)
        Dim loader As New cl_skapa.Class1
        ' -2 is the "no value" marker for these IDs; after the GetValues call, only an owner or
        ' rental object ID above -2 triggers a preselection.
        Dim AgarID As Long = -2
        Dim FastID As Long = -2
        Dim UppsagningID As Long = -2
        Dim HyresobjektID As Long = -2
        Dim fromdatestring, fromdate, todate As String
        Dim Currentdate As Date = Now

        fromdatestring = Currentdate.ToShortDateString
        ' Both bounds come from the previous month: the first day of that month, and todate is
        ' that day plus one month minus one day, so a run in March gives the first and the last
        ' day of February.
        fromdate = CDate(CStr(System.DateTime.Now.AddMonths(-1).Year) & "-" & CStr(System.DateTime.Now.AddMonths(-1).Month) & "-01").ToShortDateString
        todate = CDate(CStr(System.DateTime.Now.AddMonths(-1).Year) & "-" & CStr(System.DateTime.Now.AddMonths(-1).Month) & "-01").AddMonths(1).AddDays(-1).ToShortDateString
        Dim displayOption As Integer = 1
        Dim ValID As Long = -2
        Dim Avtalsinfo As Boolean = False

        loader.GetValues(selektion, AgarID, FastID, UppsagningID, HyresobjektID, fromdatestring, fromdate, todate, displayOption, _
        0, ValID, Nothing, Nothing, Avtalsinfo, False)

        ComboBox3.Items.Clear()
        fastcoll = New cl_skapa.FastCollection
        ägcoll = New cl_skapa.ÄGCollection
        ComboTree1.Nodes.Clear()
        ' Keeping the popup open on selection lets the user tick several owners before it closes.
        ComboTree1.SelectionClosesPopup = False
        Dim node As New DevComponents.AdvTree.Node
        node.Text = "[Alla]"
        node.CheckBoxVisible = True
        node.Checked = False
        ' The "[Alla]" node is always node 0 and carries ID -1; ComboTree1_PopupClose relies on
        ' that position.
        Dim ägare As New cl_skapa.Fastägare(-1, "[Alla]")
        node.Tag = ägare
        ComboTree1.Nodes.Add(node)
        ' Only owners whose brf flag is set get a node; others in the settings collection are left
        ' out of the tree.
        For Each ägare In progsettings.ägcoll
            If ägare.brf Then
                node = New DevComponents.AdvTree.Node
                node.Text = ägare.Namn
                node.CheckBoxVisible = True
                node.Checked = False
                node.Tag = ägare
                ComboTree1.Nodes.Add(node)
            End If
        Next
        Dim avdstring As String
        If Not progsettings.CurrentUser Is Nothing Then
            '((Hyresobjekt.[Fastighets-ID])=35) OR ((Hyresobjekt.[Fastighets-ID])=36)
            avdstring = "("
            ' Each property ID is appended followed by " OR ", and the trailing " OR " (4
            ' characters) is cut afterwards; with IDs 35 and 36 the result is
            ' "(((Hyresobjekt.[Fastighets-ID])=35) OR ((Hyresobjekt.[Fastighets-ID])=36))".
            For Each obj As Object In progsettings.fastcoll
                avdstring = avdstring & "((Hyresobjekt.[Fastighets-ID])=" & obj.ID & ") OR "
            Next
            avdstring = avdstring.Substring(0, avdstring.Length - 4)
            avdstring &= ")"
            sq = "SELECT Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn, HyresobjektTyper.TypNamn, Kategorier.Brf"
            sq &= " FROM ((((Hyresobjekt INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) INNER JOIN AnvÅtkomst ON Fastighetsägare.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
            ' Brf and Åtkomst are compared with -1, the value Access stores for True; rows are
            ' limited to the listed properties and to owners the current user has access to.
            sq &= " WHERE (" & avdstring & " AND Kategorier.Brf = -1 AND ((AnvÅtkomst.[Användar-ID])=" & progsettings.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
            sq &= " ORDER BY Hyresobjekt.Namn;"
        Else
            ' Without a current user, every rental object in a Brf category is listed, with no
            ' property or access filter.
            sq = "SELECT Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn, HyresobjektTyper.TypNamn, Kategorier.Brf"
            sq &= " FROM (Hyresobjekt INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]"
            sq &= " WHERE Kategorier.Brf = -1"
            sq &= " ORDER BY Hyresobjekt.Namn;"
        End If
        rst = New ADODB.Recordset
        rst.Open(sq, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        While Not rst.EOF
            ' The display text is "Namn, TypNamn"; the ID is set separately so selection can later
            ' be matched by ID.
            Dim ho As New cl_skapa.hyresobjekt(rst.Fields.Item("Namn").Value & ", " & rst.Fields.Item("TypNamn").Value)
            ho.HyresobjektID = rst.Fields.Item("HyresObjekt-ID").Value
            ComboBox3.Items.Add(ho)
            rst.MoveNext()
        End While
        rst.Close()
        ' Setting SelectedIndex on an empty list would fail, so the first (alphabetically by Namn)
        ' object is selected only when rows came back.
        If ComboBox3.Items.Count > 0 Then
            ComboBox3.SelectedIndex = 0
        End If
        ' An owner preselection takes priority; the rental object ID is only used when no owner ID
        ' was given.
        If AgarID > -2 Then
            For Each node In ComboTree1.Nodes
                If CType(node.Tag, cl_skapa.Fastägare).ID = AgarID Then
                    node.Checked = True
                    ComboTree1.SelectedNode = node
                    Exit For
                End If
            Next
            ' Called directly so ägcoll is rebuilt from the just-checked node without waiting for
            ' the user to close the popup.
            ComboTree1_PopupClose(ComboTree1, EventArgs.Empty)
        ElseIf HyresobjektID > -2 Then
            For Each ho As cl_skapa.hyresobjekt In ComboBox3.Items
                If ho.HyresobjektID = HyresobjektID Then
                    ComboBox3.SelectedItem = ho
                    Exit For
                End If
            Next
        End If

        If fromdatestring <> "" Then
            DateTimePicker1.Value = fromdatestring
        End If

    End Sub

    Private Sub Selkontroll_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the tree 30 pixels narrower than its group box as the control resizes.
        ComboTree1.Width = GroupBox1.Width - 30
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        ' The two radio buttons make owner selection and rental object selection mutually
        ' exclusive; both handlers run the same test so either event leaves the controls
        ' consistent.
        If RadioButton1.Checked = True Then
            ComboTree1.Enabled = True
            ComboBox3.Enabled = False
        ElseIf RadioButton2.Checked = True Then
            ComboTree1.Enabled = False
            ComboBox3.Enabled = True
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton1.Checked = True Then
            ComboTree1.Enabled = True
            ComboBox3.Enabled = False
        ElseIf RadioButton2.Checked = True Then
            ComboTree1.Enabled = False
            ComboBox3.Enabled = True
        End If
    End Sub

    Private Sub ComboTree1_PopupClose(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboTree1.PopupClose
        ägcoll = New cl_skapa.ÄGCollection
        ' When "[Alla]" is checked every owner node is added regardless of its own check; node 0
        ' itself is never added since its index is 0.
        If ComboTree1.Nodes.Item(0).Checked Then
            For Each node As DevComponents.AdvTree.Node In ComboTree1.Nodes
                If node.Index > 0 Then
                    ägcoll.Add(node.Tag)
                End If
            Next
        Else
            For Each node As DevComponents.AdvTree.Node In ComboTree1.Nodes
                If node.Checked And node.Index > 0 Then
                    ägcoll.Add(node.Tag)
                End If
            Next
        End If
    End Sub

End Class
