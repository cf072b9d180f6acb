' Turns a saved selection string into a one-month date range and a checkable list of owners, then
' keeps ägcoll in step with the checked owners. Populate needs progsettings set first, since it
' fills the tree from progsettings.ägcoll. It pre-checks the owner whose ID equals debID and then
' runs the PopupClose handler, which also rebuilds ägcoll each time the popup closes.
Imports ADODB
Imports cl_skapa
Imports DevComponents.AdvTree

Public Class Selkontroll

    Dim äg As Fastägare
    Dim sq As String = ""
    Dim rst As Recordset
    Private myprog As progsettings
    Public ägcoll As ÄGCollection

    Public Property progsettings() As progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As progsettings)
            myprog = Value
        End Set
    End Property


    Public Sub Populate(ByVal conn As Connection, ByVal selektion As String)

        Dim c As New Class1
        Dim lghetsID As Long = -2
        Dim innehID As Long = -2
        Dim fastID As Long = -2
        Dim ändrID As Long = -2
        Dim fromdatum As String = Now.ToShortDateString
        Dim infotext As String = ""
        Dim tilldatum As String = ""
        Dim period As Integer = 1
        Dim debID As Long = -2
        Dim rek, injust, psk As Boolean

        c.GetValues(selektion, lghetsID, innehID, fastID, ändrID, fromdatum, infotext, tilldatum, period, 0, debID, Nothing, Nothing, rek, injust)

        ' Takes the first eight characters of fromdatum as the year-month prefix and appends "01"
        ' to get the first day of that month.
        DateTimePicker1.Value = CDate(fromdatum.Substring(0, 8) & "01")
        ' Adds one month to the first day, then subtracts one day, so the end picker always lands
        ' on the month's last day.
        DateTimePicker2.Value = DateTimePicker1.Value.AddMonths(1).AddDays(-1)

        ägcoll = New ÄGCollection

        ComboTree1.Nodes.Clear()

        ComboTree1.SelectionClosesPopup = False


        Dim ItemX01 As New Node
        ItemX01.Text = "[Alla]"
        ItemX01.CheckBoxVisible = True
        ItemX01.Checked = False
        äg = New Fastägare(-1, "[Alla]")
        ItemX01.Tag = äg
        ComboTree1.Nodes.Add(ItemX01)

        For Each äg In progsettings.ägcoll


            ItemX01 = New Node
            ItemX01.Text = äg.Namn
            ItemX01.CheckBoxVisible = True
            ItemX01.Checked = False
            ItemX01.Tag = äg
            ComboTree1.Nodes.Add(ItemX01)

        Next
        ' A debID of -2 means GetValues supplied no owner. Otherwise only the first node with a
        ' matching ID is checked.
        If debID > -2 Then
            For Each nod As Node In ComboTree1.Nodes
                If CType(nod.Tag, Fastägare).ID = debID Then

                    nod.Checked = True
                    ComboTree1.SelectedNode = nod
                    Exit For

                End If
            Next
            ' Rebuilds ägcoll from the pre-checked node without the user opening the popup.
            ComboTree1_PopupClose(ComboTree1, EventArgs.Empty)
        End If


    End Sub

    Private Sub Selkontroll_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ComboTree1.Width = GroupBox1.Width - 30
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub ComboTree1_PopupClose(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboTree1.PopupClose

        ägcoll = New ÄGCollection


        ' When "[Alla]" is checked, every owner is added whatever its own box shows. Node 0 is
        ' never added, so ägcoll stays empty when nothing is checked.
        If ComboTree1.Nodes.Item(0).Checked Then
            For Each nod As Node In ComboTree1.Nodes
                If nod.Index > 0 Then
                    ägcoll.Add(nod.Tag)
                End If
            Next
        Else
            For Each nod As Node In ComboTree1.Nodes
                If nod.Checked And nod.Index > 0 Then
                    ägcoll.Add(nod.Tag)
                End If
            Next
        End If


    End Sub
End Class
