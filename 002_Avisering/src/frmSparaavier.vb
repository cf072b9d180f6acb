''' <summary>
''' The question after a payment that leaves a remainder or a surplus (BetalaAvi): OK takes the
''' offered action, Abort carries a surplus over to the next notice with the code chosen in
''' ComboBox1, Cancel does neither.
''' </summary>
Public Class frmSparaavier
    Inherits Form

    Public progsetting As cl_skapa.progsettings
    Public Label1 As New Label With {.Location = New Point(12, 12), .Size = New Size(360, 40)}
    Public ComboBox1 As New ComboBox With {.Location = New Point(12, 56), .Width = 200, .DropDownStyle = ComboBoxStyle.DropDownList}
    Public Button1 As New Button With {.Text = "Ja", .Location = New Point(12, 88), .DialogResult = DialogResult.OK}
    Public Button2 As New Button With {.Text = "Nej", .Location = New Point(96, 88), .DialogResult = DialogResult.Cancel}
    Public Button3 As New Button With {.Text = "Till nästa avi", .Location = New Point(180, 88), .Width = 100, .DialogResult = DialogResult.Abort}

    Public Sub New()
        Text = "Avin är underbetald"
        ClientSize = New Size(384, 124)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        Controls.AddRange({Label1, ComboBox1, Button1, Button2, Button3})
        AcceptButton = Button1
        CancelButton = Button2
    End Sub

    Private Sub frmSparaavier_Load(sender As Object, e As EventArgs) Handles Me.Load
        If progsetting IsNot Nothing Then BackColor = progsetting.col1
    End Sub
End Class
