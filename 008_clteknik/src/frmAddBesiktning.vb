''' <summary>
''' The second inspection dialog (Add_Besiktning1). AdvTree1 lists the unit's rooms (Tag horum)
''' with their room parts and equipment under them; cell 2 holds the verdict text ("1 - Bra",
''' "2 - Godkänt", "3 - Dåligt"), stepped by a double-click, and cell 3 the note. OK sets the
''' responsible (ComboBoxEx1) on besiktning; the caller reads the rest.
''' </summary>
Public Class frmAddBesiktning
    Public besiktning As besiktning = Nothing
    Public progsetting As cl_skapa.progsettings = Nothing
    Public Conn As ADODB.Connection = Nothing
    Public KoderColl As cl_skapa.KoderCollection = Nothing
    Public utrustning As UtrustningsColl = Nothing
    Public rumsdelar As rumsdelcollection = Nothing
    Public rc As RumsTypCollection = Nothing
    Public hgcoll As cl_skapa.HGCollection = Nothing
    ''' <summary>
    ''' Each text's index is its verdict number, and index 0 ("") stands for no verdict.
    ''' </summary>
    Private Shared ReadOnly utlåtanden() As String = {"", "1 - Bra", "2 - Godkänt", "3 - Dåligt"}

    Public Sub New()
        InitializeComponent()
        ' With no DialogResult on the button, the dialog returns OK only through Button1_Click,
        ' after the responsible has been copied.
        Button1.DialogResult = DialogResult.None
    End Sub

    Private Sub frmAddBesiktning_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If besiktning Is Nothing Then Exit Sub
        Dim d As Date
        ' If datum is empty or does not parse, the date picker keeps its current value.
        If Date.TryParse(besiktning.datum, d) Then DateTimeInput1.Value = d
        TextBoxX1.Text = besiktning.hg1
        TextBoxX2.Text = besiktning.hg2
        ' Without a unit or a room list, the names are still filled in but the tree stays empty.
        If besiktning.ho Is Nothing OrElse besiktning.ho.rumcoll Is Nothing Then Exit Sub
        For Each hr As horum In besiktning.ho.rumcoll
            Dim nod As New DevComponents.AdvTree.Node(hr.ToString)
            nod.Tag = hr
            Celler(nod)
            AdvTree1.Nodes.Add(nod)
            If Not hr.rumsdelar Is Nothing Then
                For Each rd As rumrumsdel In hr.rumsdelar
                    Dim n2 As New DevComponents.AdvTree.Node(rd.rumsdel.Namn)
                    n2.Tag = rd
                    Celler(n2)
                    ' Room parts and equipment go into AdvTree1.Nodes at the same level as the
                    ' rooms, so each room's items come right after it in the list.
                    AdvTree1.Nodes.Add(n2)
                Next
            End If
            If Not hr.utrustning Is Nothing Then
                For Each ru As rumutrustning In hr.utrustning
                    Dim n3 As New DevComponents.AdvTree.Node(ru.ToString)
                    n3.Tag = ru
                    Celler(n3)
                    AdvTree1.Nodes.Add(n3)
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Padding to four cells lets the double-click handler read Cells(2) on every node.
    ''' </summary>
    Private Shared Sub Celler(ByVal nod As DevComponents.AdvTree.Node)
        ' Cells(0) is the node's own text; 1 is spare, 2 the verdict and 3 the note.
        While nod.Cells.Count < 4
            nod.Cells.Add(New DevComponents.AdvTree.Cell(""))
        End While
    End Sub

    Private Sub AdvTree1_NodeDoubleClick(ByVal sender As Object, ByVal e As DevComponents.AdvTree.TreeNodeMouseEventArgs) Handles AdvTree1.NodeDoubleClick
        Dim nod As DevComponents.AdvTree.Node = AdvTree1.SelectedNode
        If nod Is Nothing Then Exit Sub
        ' An unknown text gives -1, which Math.Max turns into 0. The step then wraps: "" becomes
        ' "1 - Bra", and "3 - Dåligt" (index 3) gives (3+1) Mod 4 = 0, back to "".
        Dim i As Integer = Array.IndexOf(utlåtanden, nod.Cells(2).Text)
        nod.Cells(2).Text = utlåtanden((Math.Max(i, 0) + 1) Mod 4)
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        If besiktning Is Nothing Then besiktning = New besiktning
        ' Both are cleared first, so a responsible set earlier does not survive an empty
        ' selection.
        besiktning.ansvarig_användare = Nothing
        besiktning.ansvarig_extern = Nothing
        ' TryCast returns Nothing when nothing is selected or the item is not an ansvarig.
        Dim ans As cl_skapa.ansvarig = TryCast(ComboBoxEx1.SelectedItem, cl_skapa.ansvarig)
        If Not ans Is Nothing Then
            besiktning.ansvarig_användare = ans.användare
            besiktning.ansvarig_extern = ans.extern
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
