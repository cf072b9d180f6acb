''' <summary>
''' Picks the owner a reminder is sent from (frmHanterasökande.ButtonX3): the caller fills ComboBoxEx1 with
''' the owners and reads the chosen one after OK.
''' </summary>
Public Class frmVäljÄgare
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxEx1 As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents Button_OK As System.Windows.Forms.Button
    Friend WithEvents Button_Avbryt As System.Windows.Forms.Button

    Public Sub New()
        Label1 = New System.Windows.Forms.Label
        ComboBoxEx1 = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Button_OK = New System.Windows.Forms.Button
        Button_Avbryt = New System.Windows.Forms.Button
        Label1.Text = "Välj avsändare:"
        Label1.Location = New Point(12, 12)
        Label1.Size = New Size(300, 16)
        ' DropDownList lets the user pick only a listed owner, so SelectedItem is either one of
        ' the caller's items or Nothing.
        ComboBoxEx1.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBoxEx1.Location = New Point(12, 32)
        ComboBoxEx1.Size = New Size(300, 21)
        Button_OK.Text = "OK"
        ' DialogResult on the two buttons closes the dialog with OK or Cancel without a Click
        ' handler, and AcceptButton and CancelButton below map Enter and Esc to the same results.
        Button_OK.DialogResult = DialogResult.OK
        Button_OK.Location = New Point(156, 68)
        Button_OK.Size = New Size(75, 24)
        Button_Avbryt.Text = "Avbryt"
        Button_Avbryt.DialogResult = DialogResult.Cancel
        Button_Avbryt.Location = New Point(237, 68)
        Button_Avbryt.Size = New Size(75, 24)
        Me.Controls.AddRange(New Control() {Label1, ComboBoxEx1, Button_OK, Button_Avbryt})
        Me.AcceptButton = Button_OK
        Me.CancelButton = Button_Avbryt
        ' The size leaves a 12-pixel margin: the buttons end at 68 + 24 = 92, and the combo box
        ' ends at 12 + 300 = 312.
        Me.ClientSize = New Size(324, 104)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Avsändare"
    End Sub

    ' OK only with an owner chosen.
    Private Sub ComboBoxEx1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxEx1.SelectedIndexChanged
        Button_OK.Enabled = ComboBoxEx1.SelectedItem IsNot Nothing
    End Sub

    Private Sub frmVäljÄgare_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load runs after the caller has filled the list, so the first owner is preselected unless
        ' the caller already chose one.
        If ComboBoxEx1.Items.Count > 0 And ComboBoxEx1.SelectedIndex < 0 Then ComboBoxEx1.SelectedIndex = 0
        ' Also set here, because an empty list raises no SelectedIndexChanged and OK would
        ' otherwise stay enabled.
        Button_OK.Enabled = ComboBoxEx1.SelectedItem IsNot Nothing
    End Sub
End Class
