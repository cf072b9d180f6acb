Imports cl_skapa

''' <summary>
''' Shows a contract's turnover rent: the rent for a given turnover (TextBox1) at a percentage
''' (TextBox2), never below the contract rent. Button1 calculates, Button2 closes.
''' </summary>
Public Class frmVisaOmsättning
    Public progsettings As progsettings
    Public conn As ADODB.Connection
    Public avt As avtal
    Public kanändra As Boolean = True

    Private Sub frmVisaOmsättning_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If avt IsNot Nothing Then Label1.Text = "Avtal " & avt.Nr & ", hyra " & avt.Hyra & " kr"
        TextBox1.Enabled = kanändra
        TextBox2.Enabled = kanändra
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Not IsNumeric(TextBox1.Text) Or Not IsNumeric(TextBox2.Text) Then
            Label4.Text = ""
            Exit Sub
        End If
        Dim hyra As Double = Fix(CDbl(TextBox1.Text) * CDbl(TextBox2.Text) / 100 + 0.5)
        If avt IsNot Nothing AndAlso hyra < avt.Hyra Then hyra = avt.Hyra
        Label4.Text = "Omsättningshyra: " & hyra & " kr"
    End Sub
End Class
