' A form that, on loading, sets its background colour to whatever Class1.Hämtafärg(1) returns.
Partial Public Class Avitext
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Avitext_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim c1 As New Class1
        BackColor = c1.Hämtafärg(1)
    End Sub
End Class
