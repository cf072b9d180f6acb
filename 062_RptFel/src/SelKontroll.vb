''' <summary>
''' Lets the user pick a report scope (owners, properties or a single rental object), a responsible
''' person and a from/to period, and keeps the picks in public fields and properties. Populate must
''' run after progsettings is set: it fills the owner and property check trees from progsettings,
''' loads rental objects and responsible people from the database through ADODB, then restores an
''' earlier choice read from a selection string. The PopupClose handlers turn the ticked tree nodes
''' into fastcoll and ägcoll, and the date pickers rebuild period whenever either date changes. The
''' three radio buttons decide which of the three pickers is enabled.
''' </summary>
Public Class SelKontroll
    Private mydate As String = ""
    Private myfrom As String = ""
    Private mytom As String = ""
    ''' <summary>
    ''' Backing field for period; it is replaced by a fresh Rapportdatum on load and whenever either
    ''' date picker changes.
    ''' </summary>
    Private myrepdat As Rapporter.Rapportdatum
    Private äg As cl_skapa.Fastägare
    Private fast As cl_skapa.Fastighet
    ''' <summary>
    ''' Scratch holder for the rental object being built in the Populate loop.
    ''' </summary>
    Private ho As cl_skapa.hyresobjekt
    ''' <summary>
    ''' sq and rst are scratch state shared by the queries in Populate; each query overwrites them.
    ''' </summary>
    Private sq As String = ""
    Private rst As ADODB.Recordset
    Private myprog As cl_skapa.progsettings

    ''' <summary>
    ''' Must be assigned before Populate, which reads its ägcoll, fastcoll and CurrentUser without
    ''' null checks.
    ''' </summary>
    Public Property progsettings() As cl_skapa.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal value As cl_skapa.progsettings)
            myprog = value
        End Set
    End Property

    ''' <summary>
    ''' Hold the owners and properties picked in the trees. Populate resets them to empty and only
    ''' the PopupClose handlers fill them, so they stay empty until a popup closes or a saved choice
    ''' is restored.
    ''' </summary>
    Public fastcoll As cl_skapa.FastCollection
    Public ägcoll As cl_skapa.ÄGCollection
    Public Sub Populate(conn As ADODB.Connection, selektion As String)
        Dim selObj As New cl_skapa.Class1
        Dim fast As cl_skapa.Fastighet
        Dim äg As cl_skapa.Fastägare
        ' -2 means nothing to restore. The restore step below only acts on values above -2, so -1,
        ' the ID of the [Alla] entries, can still be restored.
        Dim haid As Long = -2
        Dim fid As Long = -2
        Dim hoid As Long = -2
        Dim äid As Long = -2
        Dim datum As String = Now.ToShortDateString
        Dim fr As String = ""
        Dim t As String = ""
        Dim stat As Integer = 0
        Dim kontrollid As Long = 0
        Dim col As Collection = Nothing
        Dim status As Collection = Nothing
        Dim vis As Boolean = False
        ' Populate reads haid, fid, hoid and vis after this call, so the restore below depends on
        ' GetValues replacing these defaults from the selektion string.
        selObj.GetValues(selektion, haid, fid, hoid, äid, datum, fr, t, stat, 0, kontrollid, col, status, vis, False)
        ComboBox3.Items.Clear()
        fastcoll = New cl_skapa.FastCollection
        ägcoll = New cl_skapa.ÄGCollection
        ComboTree1.Nodes.Clear()
        ComboTree2.Nodes.Clear()
        ' The popup stays open so several boxes can be ticked in one go. fastcoll and ägcoll are
        ' rebuilt when the popup closes or a saved choice is restored.
        ComboTree1.SelectionClosesPopup = False
        ComboTree2.SelectionClosesPopup = False

        Dim n As New DevComponents.AdvTree.Node
        ' The first node of each tree is an [Alla] entry tagged with ID -1; the PopupClose
        ' handlers rely on it being at index 0.
        n.Text = "[Alla]"
        n.CheckBoxVisible = True
        n.Checked = False
        äg = New cl_skapa.Fastägare(-1, "[Alla]")
        n.Tag = äg
        ComboTree1.Nodes.Add(n)
        For Each äg In progsettings.ägcoll
            n = New DevComponents.AdvTree.Node
            n.Text = äg.Namn
            n.CheckBoxVisible = True
            n.Checked = False
            n.Tag = äg
            ComboTree1.Nodes.Add(n)
        Next

        fast = New cl_skapa.Fastighet("[Alla]", "", Nothing)
        fast.ID = -1
        n = New DevComponents.AdvTree.Node
        n.Text = "[Alla]"
        n.CheckBoxVisible = True
        n.Checked = False
        n.Tag = fast
        ComboTree2.Nodes.Add(n)
        For Each fast In progsettings.fastcoll
            n = New DevComponents.AdvTree.Node
            ' Property nodes show number then name, so a property with Nr 12 and Namn Ekan appears
            ' as "12, Ekan".
            n.Text = fast.Nr & ", " & fast.Namn
            n.CheckBoxVisible = True
            n.Checked = False
            n.Tag = fast
            ComboTree2.Nodes.Add(n)

        Next

        ' With a logged-in user, only rental objects on properties whose owner has an AnvÅtkomst
        ' row for that user with Åtkomst = -1 are listed; without a user every rental object is
        ' listed.
        If Not progsettings.CurrentUser Is Nothing Then
            sq = "SELECT Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn, HyresobjektTyper.TypNamn, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
            sq = sq & " FROM ((Hyresobjekt INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
            sq = sq & " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsettings.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1))"
            sq = sq & " ORDER BY Hyresobjekt.Namn;"
        Else
            sq = "SELECT Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn, HyresobjektTyper.TypNamn"
            sq = sq & " FROM Hyresobjekt INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]"
            sq = sq & " ORDER BY Hyresobjekt.Namn;"
        End If
        rst = New ADODB.Recordset
        ' 2 and 3 are the ADO values adOpenDynamic and adLockOptimistic; the same pair is used for
        ' every query here.
        rst.Open(sq, conn, 2, 3)

        Do While Not rst.EOF
            ' Each item's text is "Namn, TypNamn", and the ID is kept on the object so a saved
            ' hoid can be matched below.
            ho = New cl_skapa.hyresobjekt(
                rst.Fields("Namn").Value & ", " & rst.Fields("TypNamn").Value)
            ho.HyresobjektID = rst.Fields("HyresObjekt-ID").Value
            ComboBox3.Items.Add(ho)
            rst.MoveNext()
        Loop
        rst.Close()
        ' Defaults to the first rental object whenever rows exist; a restored hoid below overrides
        ' it.
        If ComboBox3.Items.Count > 0 Then ComboBox3.SelectedIndex = 0

        ' Only one saved scope is restored, checked in the order owner, property, rental object,
        ' so a set haid makes fid and hoid ignored. PopupClose is called directly because the
        ' collections are only rebuilt there. Example: haid = -1 matches the [Alla] node, and the
        ' close handler then puts every owner into ägcoll.
        If haid > -2 Then
            For Each n In ComboTree1.Nodes
                If DirectCast(n.Tag, cl_skapa.Fastägare).ID = haid Then
                    n.Checked = True
                    ComboTree1.SelectedNode = n
                    ComboTree1_PopupClose(ComboTree1, EventArgs.Empty)
                    Exit For
                End If
            Next
        ElseIf fid > -2 Then
            ' Checking the radio button fires the CheckedChanged handlers, which leave only
            ' ComboTree2 enabled.
            RadioButton2.Checked = True
            For Each n In ComboTree2.Nodes
                If DirectCast(n.Tag, cl_skapa.Fastighet).ID = fid Then
                    n.Checked = True
                    ComboTree2.SelectedNode = n
                    ComboTree2_PopupClose(ComboTree2, EventArgs.Empty)
                    Exit For
                End If
            Next
        ElseIf hoid > -2 Then
            RadioButton3.Checked = True
            For Each h As cl_skapa.hyresobjekt In ComboBox3.Items
                If h.HyresobjektID = hoid Then
                    ComboBox3.SelectedItem = h
                    Exit For
                End If
            Next
        End If

        Dim usr As cl_skapa.user = Nothing
        Dim extk As cl_skapa.extkontakt = Nothing
        Dim ans As cl_skapa.ansvarig = Nothing

        ' The first entry is an [Alla] responsible with neither a user nor an external contact
        ' set. Users are only offered when someone is logged in, while external contacts are
        ' always loaded.
        ans = New cl_skapa.ansvarig

        ans.användare = Nothing
        ans.extern = Nothing
        ans.namn = "[Alla]"
        ComboBoxEx1.Items.Add(ans)
        If Not progsettings.CurrentUser Is Nothing Then
            sq = "SELECT * FROM Användare ORDER BY Namn;"
            rst = New ADODB.Recordset
            rst.Open(sq, conn, 2, 3)

            Do While Not rst.EOF
                usr = New cl_skapa.user
                usr.Namn = rst.Fields("Namn").Value
                usr.ID = rst.Fields("Användar-ID").Value
                ans = New cl_skapa.ansvarig
                ans.användare = usr
                ans.extern = Nothing
                ComboBoxEx1.Items.Add(ans)
                rst.MoveNext()
            Loop
            rst.Close()
        End If
        sq = "SELECT * FROM Externakontakter ORDER BY Namn;"
        rst = New ADODB.Recordset
        rst.Open(sq, conn, 2, 3)

        Do While Not rst.EOF
            extk = New cl_skapa.extkontakt(rst.Fields("Kontakt-ID").Value, rst.Fields("Namn").Value)
            ans = New cl_skapa.ansvarig
            ans.användare = Nothing
            ans.extern = extk
            ComboBoxEx1.Items.Add(ans)

            rst.MoveNext()
        Loop
        rst.Close()
        rst = Nothing

        If ComboBoxEx1.Items.Count > 0 Then
            ComboBoxEx1.SelectedIndex = 0
        Else
            ComboBoxEx1.Enabled = False
        End If

        ' Relies on ComboBoxEx2 already holding items from the designer; an empty list would make
        ' this throw.
        ComboBoxEx2.SelectedIndex = 0

        ' vis from the selection string drives CheckBox1.
        CheckBox1.Checked = vis

    End Sub

    ''' <summary>
    ''' Keeps the three pickers 30 pixels narrower than GroupBox1 as the control resizes.
    ''' </summary>
    Private Sub Selkontroll_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ComboTree1.Width = GroupBox1.Width - 30
        ComboTree2.Width = GroupBox1.Width - 30
        ComboBox3.Width = GroupBox1.Width - 30
    End Sub

    Public Property period() As Rapporter.Rapportdatum
        Get
            Return myrepdat
        End Get
        Set(ByVal value As Rapporter.Rapportdatum)
            myrepdat = value
        End Set
    End Property

    ''' <summary>
    ''' The three radio handlers share one rule: only the picker of the checked button is enabled.
    ''' CheckedChanged fires on a button both when it is checked and when it is unchecked, so
    ''' reading all three buttons gives the same result from any handler. This one also brings the
    ''' active tree to the front.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton1.Checked Then
            ComboTree1.Enabled = True
            ComboTree1.BringToFront()
            ComboTree2.Enabled = False
            ComboBox3.Enabled = False
        ElseIf RadioButton2.Checked Then
            ComboTree1.Enabled = False
            ComboTree2.Enabled = True
            ComboTree2.BringToFront()
            ComboBox3.Enabled = False
        ElseIf RadioButton3.Checked Then
            ComboTree1.Enabled = False
            ComboTree2.Enabled = False
            ComboBox3.Enabled = True
        End If
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton1.Checked Then
            ComboTree1.Enabled = True
            ComboTree2.Enabled = False
            ComboBox3.Enabled = False
        ElseIf RadioButton2.Checked Then
            ComboTree1.Enabled = False
            ComboTree2.Enabled = True
            ComboBox3.Enabled = False
        ElseIf RadioButton3.Checked Then
            ComboTree1.Enabled = False
            ComboTree2.Enabled = False
            ComboBox3.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds period from both pickers as short date strings, so From and Tom always change
    ''' together; tom_ValueChanged and the Load handler do the same.
    ''' </summary>
    Private Sub from_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles from.ValueChanged

        Dim repdat As New Rapporter.Rapportdatum
        mydate = from.Value.ToShortDateString.ToString
        myfrom = from.Value.ToShortDateString.ToString
        mytom = tom.Value.ToShortDateString.ToString
        repdat.From = myfrom
        repdat.Tom = mytom
        period = repdat
    End Sub

    Private Sub tom_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tom.ValueChanged
        Dim repdat As New Rapporter.Rapportdatum

        mydate = from.Value.ToShortDateString.ToString
        myfrom = from.Value.ToShortDateString.ToString
        mytom = tom.Value.ToShortDateString.ToString
        repdat.From = myfrom
        repdat.Tom = mytom
        period = repdat
    End Sub

    ''' <summary>
    ''' Same enabling rule as RadioButton2_CheckedChanged1, without the BringToFront calls.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked Then
            ComboTree1.Enabled = True
            ComboTree2.Enabled = False
            ComboBox3.Enabled = False
        ElseIf RadioButton2.Checked Then
            ComboTree1.Enabled = False
            ComboTree2.Enabled = True
            ComboBox3.Enabled = False
        ElseIf RadioButton3.Checked Then
            ComboTree1.Enabled = False
            ComboTree2.Enabled = False
            ComboBox3.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Sets period at load so it is filled even if neither date is ever changed.
    ''' </summary>
    Private Sub Selkontroll_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim repdat As New Rapporter.Rapportdatum
        mydate = from.Value.ToShortDateString.ToString
        myfrom = from.Value.ToShortDateString.ToString
        mytom = tom.Value.ToShortDateString.ToString
        repdat.From = myfrom
        repdat.Tom = mytom
        period = repdat
    End Sub

    ''' <summary>
    ''' Rebuilds fastcoll from scratch on every close. If the [Alla] node at index 0 is ticked,
    ''' every property node is added whatever its own tick; otherwise only ticked ones are. The
    ''' [Alla] node itself is never added, and with nothing ticked fastcoll ends up empty. Example:
    ''' ticking [Alla] plus one property adds every property once.
    ''' </summary>
    Private Sub ComboTree2_PopupClose(sender As Object, e As EventArgs) Handles ComboTree2.PopupClose
        fastcoll = New cl_skapa.FastCollection
        If ComboTree2.Nodes.Item(0).Checked Then
            For Each n As DevComponents.AdvTree.Node In ComboTree2.Nodes

                If n.Index > 0 Then
                    fastcoll.Add(DirectCast(n.Tag, cl_skapa.Fastighet))
                End If
            Next

        Else
            For Each n As DevComponents.AdvTree.Node In ComboTree2.Nodes

                If n.Checked And n.Index > 0 Then
                    fastcoll.Add(DirectCast(n.Tag, cl_skapa.Fastighet))
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Same rule as ComboTree2_PopupClose, applied to owners and ägcoll. Nodes.Item(0) must exist,
    ''' which holds after Populate because it always adds the [Alla] node first.
    ''' </summary>
    Private Sub ComboTree1_PopupClose(sender As Object, e As EventArgs) Handles ComboTree1.PopupClose
        ägcoll = New cl_skapa.ÄGCollection
        If ComboTree1.Nodes.Item(0).Checked Then
            For Each n As DevComponents.AdvTree.Node In ComboTree1.Nodes

                If n.Index > 0 Then
                    ägcoll.Add(DirectCast(n.Tag, cl_skapa.Fastägare))
                End If
            Next

        Else
            For Each n As DevComponents.AdvTree.Node In ComboTree1.Nodes

                If n.Checked And n.Index > 0 Then
                    ägcoll.Add(DirectCast(n.Tag, cl_skapa.Fastägare))
                End If
            Next
        End If
    End Sub

    Private Sub GroupBox1_Enter(sender As Object, e As EventArgs) Handles GroupBox1.Enter

    End Sub
End Class
