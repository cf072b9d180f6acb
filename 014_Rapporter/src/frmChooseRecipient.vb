''' <summary>
''' A recipient picker that keeps a checkable list and two centred buttons laid out on resize, and
''' enables ButtonX1 only while at least one item is checked.
''' </summary>
Public Class frmChooseRecipient

    Private Sub frmChooseRecipient_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' The list keeps fixed margins of 41 and 162 pixels. Both buttons sit 23 pixels below it with
    ''' a 20-pixel gap around the centre line, so a 400-wide form puts ButtonX1's right edge at 190
    ''' and ButtonX2 at 210.
    ''' </summary>
    Private Sub frmChooseRecipient_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ListViewEx1.Width = Me.Width - 41
        ListViewEx1.Height = Me.Height - 162

        ButtonX1.Top = ListViewEx1.Top + ListViewEx1.Height + 23
        ButtonX2.Top = ListViewEx1.Top + ListViewEx1.Height + 23

        ButtonX1.Left = (Me.Width / 2) - 10 - ButtonX1.Width
        ButtonX2.Left = (Me.Width / 2) + 10
    End Sub

    ''' <summary>
    ''' Every check change rescans the whole list and stops at the first checked item, so unchecking
    ''' the last one disables ButtonX1 again.
    ''' </summary>
    Private Sub ListViewEx1_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListViewEx1.ItemChecked
        ButtonX1.Enabled = False
        For Each itm As ListViewItem In ListViewEx1.Items
            If itm.Checked Then
                ButtonX1.Enabled = True
                Exit For
            End If
        Next
    End Sub

    Private Sub ListViewEx1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewEx1.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Both buttons only close the form.
    ''' </summary>
    Private Sub ButtonX1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX1.Click
        Me.Close()
    End Sub

    Private Sub ButtonX2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX2.Click
        Me.Close()
    End Sub
End Class
