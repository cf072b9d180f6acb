''' <summary>
''' A dialog with two separate input groups, each gating its own button: Button1 turns on only when
''' ComboBox1 and ComboBox2 both have a selection and TextBoxX1 holds non-blank text, and Button4
''' only when ComboBox4 has a selection and TextBoxX2 is non-blank. Each change to an input re-runs
''' its group's checks. Button1, Button2 and Button4 each just close the form.
''' </summary>
Public Class frmportal
    Public prog As cl_skapa.progsettings
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub frmportal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting index 0 raises SelectedIndexChanged, so the Button1 check runs once at load;
        ' this throws if ComboBox1 has no items.
        Me.ComboBox1.SelectedIndex = 0
    End Sub

    Private Sub TextBoxX1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxX1.TextChanged
        ' Start enabled and let any failing check turn it off, so the checks can run in any order;
        ' text of only spaces trims to "" and disables.
        Me.Button1.Enabled = True
        If Me.ComboBox1.SelectedItem Is Nothing Then Me.Button1.Enabled = False
        If Me.ComboBox2.SelectedItem Is Nothing Then Me.Button1.Enabled = False
        If Me.TextBoxX1.Text.Trim = "" Then Me.Button1.Enabled = False
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' This check is repeated in three handlers, so a change must be made to all three.
        Me.Button1.Enabled = True
        If Me.ComboBox1.SelectedItem Is Nothing Then Me.Button1.Enabled = False
        If Me.ComboBox2.SelectedItem Is Nothing Then Me.Button1.Enabled = False
        If Me.TextBoxX1.Text.Trim = "" Then Me.Button1.Enabled = False
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        Me.Button1.Enabled = True
        If Me.ComboBox1.SelectedItem Is Nothing Then Me.Button1.Enabled = False
        If Me.ComboBox2.SelectedItem Is Nothing Then Me.Button1.Enabled = False
        If Me.TextBoxX1.Text.Trim = "" Then Me.Button1.Enabled = False
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged
        ' The Button4 group uses its own check and ignores the Button1 inputs.
        Me.Button4.Enabled = True
        If Me.ComboBox4.SelectedItem Is Nothing Then Me.Button4.Enabled = False
        If Me.TextBoxX2.Text.Trim = "" Then Me.Button4.Enabled = False
    End Sub

    Private Sub TextBoxX2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxX2.TextChanged
        Me.Button4.Enabled = True
        If Me.ComboBox4.SelectedItem Is Nothing Then Me.Button4.Enabled = False
        If Me.TextBoxX2.Text.Trim = "" Then Me.Button4.Enabled = False
    End Sub
End Class
