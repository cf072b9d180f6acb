''' <summary>
''' Colours the form from the shared settings on load and reacts to the first combo box: any entry
''' past index 0 enables the second combo box, while index 0 or no selection disables it.
''' </summary>
Public Class frmStödnivå
    Public prog As progsettings
    Public conn As ADODB.Connection
    Public hg As hyresgäst = Nothing


    Private Sub frmStödnivå_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        BackColor = (prog.col2)
        Button1.BackColor = (prog.col1)
        Button2.BackColor = (prog.col1)

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If ComboBox1.SelectedIndex > 0 Then
            DateTimePicker1.Enabled = True
            ComboBox2.Enabled = True
            Button1.Enabled = True
            Label10.Text = "Ny stödnivå fr.o.m.:"
        Else
            Label10.Text = "Ny stödnivå fr.o.m.:"
            DateTimePicker1.Enabled = True
            ComboBox2.Enabled = False
            Button1.Enabled = True
            ' Short-circuiting lets hg or its stödnivå be Nothing, and only a positive b switches
            ' the label to the ending wording.
            If hg IsNot Nothing AndAlso hg.stödnivå IsNot Nothing Then
                If hg.stödnivå.b > 0 Then
                    Label10.Text = "Stödnivå upphör:"
                End If
            End If
        End If
    End Sub
End Class
