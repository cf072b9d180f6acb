' Loads one user's MOfält rows into a checkable list in Sortering order and lets the selected row
' be moved up or down with Upp and Ned, closing with OK or Avbryt through the buttons' dialog
' results. Visafält fills the list, and Flytta changes only the order of the list items. Neither
' reordering nor ticking writes to the database in this form, so the list's item order and check
' marks are the result to read back.
Imports ADODB

''' <summary>
''' Chooses the columns of Mina objekt: one checked row per MOfält field in its sort order.
''' Upp/Ned move the selected field; the caller saves the order (Sortering) and the ticks (Visa).
''' </summary>
Public Class frmSortKolumner
    Inherits System.Windows.Forms.Form

    Friend WithEvents ListViewEx1 As New DevComponents.DotNetBar.Controls.ListViewEx
    Friend WithEvents ButtonX1 As New DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX2 As New DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX3 As New DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX4 As New DevComponents.DotNetBar.ButtonX
    Friend WithEvents PanelEx1 As New DevComponents.DotNetBar.PanelEx

    Public Sub New()
        Text = "Kolumner i Mina objekt"
        ClientSize = New Size(330, 400)
        FormBorderStyle = FormBorderStyle.FixedDialog
        ListViewEx1.SetBounds(8, 8, 230, 384)
        ListViewEx1.View = View.Details
        ListViewEx1.CheckBoxes = True
        ListViewEx1.FullRowSelect = True
        ' Keeps the moved row highlighted while focus is on the Upp or Ned button, so repeated
        ' clicks visibly follow the same row.
        ListViewEx1.HideSelection = False
        ListViewEx1.Columns.Add("Kolumn", 200)
        ButtonX1.SetBounds(246, 8, 76, 25) : ButtonX1.Text = "Upp"
        ButtonX4.SetBounds(246, 38, 76, 25) : ButtonX4.Text = "Ned"
        ButtonX2.SetBounds(246, 336, 76, 25) : ButtonX2.Text = "OK" : ButtonX2.DialogResult = DialogResult.OK
        ButtonX3.SetBounds(246, 367, 76, 25) : ButtonX3.Text = "Avbryt" : ButtonX3.DialogResult = DialogResult.Cancel
        PanelEx1.SetBounds(246, 70, 76, 100)
        Controls.AddRange(New Control() {ListViewEx1, ButtonX1, ButtonX4, ButtonX2, ButtonX3, PanelEx1})
        AcceptButton = ButtonX2 : CancelButton = ButtonX3
    End Sub

    ''' <summary>Lists the MOfält fields of the logged-in user (user 0 when none) in their sort order.</summary>
    Public Sub Visafält(ByVal markerad As Integer)
        Dim rs As New Recordset
        Dim uid As Long = 0
        If DalrorioMDI.progsetting.CurrentUser IsNot Nothing Then uid = DalrorioMDI.progsetting.CurrentUser.ID
        ListViewEx1.Items.Clear()
        ' The initial item index equals the field's rank in Sortering, e.g. the third row returned
        ' becomes item 2.
        rs.Open("SELECT * FROM MOfält WHERE [Användar-ID] = " & uid & " ORDER BY Sortering;", DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do Until rs.EOF
            Dim itm As ListViewItem = ListViewEx1.Items.Add(CStr(rs.Fields("Namn").Value))
            ' The Fält-ID identifies each row after it has been moved, since its position no
            ' longer matches its stored Sortering.
            itm.Tag = rs.Fields("Fält-ID").Value
            ' Any nonzero Visa value counts as shown, not only 1.
            itm.Checked = rs.Fields("Visa").Value <> 0
            rs.MoveNext()
        Loop
        rs.Close()
        ' An out-of-range index such as -1 leaves nothing selected instead of raising an error.
        If markerad >= 0 And markerad < ListViewEx1.Items.Count Then ListViewEx1.Items(markerad).Selected = True
    End Sub

    ''' <summary>
    ''' Moves the first selected item by steg positions; with nothing selected, or when the target
    ''' falls outside the list (index 0 with steg -1 gives -1), the list is left unchanged.
    ''' </summary>
    Private Sub Flytta(ByVal steg As Integer)
        If ListViewEx1.SelectedItems.Count = 0 Then Exit Sub
        Dim itm As ListViewItem = ListViewEx1.SelectedItems(0)
        Dim ny As Integer = itm.Index + steg
        If ny < 0 Or ny >= ListViewEx1.Items.Count Then Exit Sub
        ListViewEx1.Items.Remove(itm)
        ' Inserting at ny after the removal still lands on the target, e.g. index 2 with steg 1
        ' becomes index 3.
        ListViewEx1.Items.Insert(ny, itm)
        itm.Selected = True
    End Sub

    Private Sub ButtonX1_Click(sender As Object, e As EventArgs) Handles ButtonX1.Click
        Flytta(-1)
    End Sub

    Private Sub ButtonX4_Click(sender As Object, e As EventArgs) Handles ButtonX4.Click
        Flytta(1)
    End Sub
End Class
