''' <summary>
''' Shows a price with shipping for a chosen package count and enables Button1 only once the contact
''' fields, TextBox1 and a count are all filled in. The combo-box handler and every TextChanged
''' handler call Kolla, which re-checks every requirement from scratch. Because each call starts
''' from scratch, the button state never depends on the order of edits. On load, TextBox1 is
''' prefilled from the program's smtp setting. Button1 and Button2 both simply close the form.
''' </summary>
Public Class frmBeställavier
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The label and button are reset first so that a cleared selection (-1) exits with the prompt
    ''' shown and the button off. Kolla is skipped on that path. For example, index 2 shows the
    ''' price for 1500 copies, 743 kr. Any index above 5 keeps the prompt text but still runs Kolla.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Me.Label10.Text = "Välj antal förpackningar."
        Me.Button1.Enabled = False
        If Me.ComboBox1.SelectedIndex < 0 Then Exit Sub
        If Me.ComboBox1.SelectedIndex = 0 Then
            Me.Label10.Text = "Ert pris för 500 ex är 420 kr inkl frakt."
        ElseIf Me.ComboBox1.SelectedIndex = 1 Then
            Me.Label10.Text = "Ert pris för 1000 ex är 600 kr inkl frakt."
        ElseIf Me.ComboBox1.SelectedIndex = 2 Then
            Me.Label10.Text = "Ert pris för 1500 ex är 743 kr inkl frakt."
        ElseIf Me.ComboBox1.SelectedIndex = 3 Then
            Me.Label10.Text = "Ert pris för 2000 ex är 932 kr inkl frakt."
        ElseIf Me.ComboBox1.SelectedIndex = 4 Then
            Me.Label10.Text = "Ert pris för 2500 ex är 1 075 kr inkl frakt."
        ElseIf Me.ComboBox1.SelectedIndex = 5 Then
            Me.Label10.Text = "Ert pris för 3000 ex är 1 275 kr inkl frakt."
        End If
        Kolla()
    End Sub

    ''' <summary>
    ''' Button1 is switched off first, so any failed check below leaves it disabled. It is enabled
    ''' only if every check passes.
    ''' </summary>
    Sub Kolla()
        Button1.Enabled = False
        If Ord_Adress.Text.Trim = "" Then Exit Sub
        If Ord_epost.Text.Trim = "" Then Exit Sub

        ' Either name or company is enough. Exit happens only when both are blank, e.g. a blank
        ' name with company "X" passes.
        If Ord_Namn.Text.Trim = "" And Ord_Företag.Text.Trim = "" Then Exit Sub
        If Ord_Postadress.Text.Trim = "" Then Exit Sub
        If Ord_Tel.Text.Trim = "" Then Exit Sub
        If TextBox1.Text.Trim = "" Then Exit Sub
        If ComboBox1.SelectedIndex < 0 Then Exit Sub
        Button1.Enabled = True

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Setting the text raises TextChanged when the value actually changes, which reruns Kolla.
    ''' </summary>
    Private Sub frmBeställavier_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.TextBox1.Text = DalrorioMDI.progsetting.smtp
    End Sub

    ''' <summary>
    ''' These handlers only rerun Kolla, so Button1 follows each keystroke in the required fields.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        Kolla()
    End Sub

    Private Sub Ord_Namn_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ord_Namn.TextChanged
        Kolla()
    End Sub

    Private Sub Ord_Adress_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ord_Adress.TextChanged
        Kolla()
    End Sub

    Private Sub Ord_epost_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ord_epost.TextChanged
        Kolla()
    End Sub

    Private Sub Ord_Företag_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ord_Företag.TextChanged
        Kolla()
    End Sub

    Private Sub Ord_Postadress_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ord_Postadress.TextChanged
        Kolla()
    End Sub

    Private Sub Ord_Tel_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ord_Tel.TextChanged
        Kolla()
    End Sub
End Class
