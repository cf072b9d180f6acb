Public Class frmlockup

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	Private Sub MaxBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxBox1.TextChanged
		' A key of only spaces keeps OK disabled.
		If MaxBox1.Text.Trim <> "" Then
			Button1.Enabled = True
		Else
			Button1.Enabled = False
		End If
	End Sub

	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		' The designer gives this button DialogResult OK, so the caller sees OK after Close.
		Me.Close()
	End Sub

	Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
		Me.Close()
	End Sub
End Class
