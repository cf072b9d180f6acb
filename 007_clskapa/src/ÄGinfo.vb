''' <summary>
''' The owner card (Class1.ÄndraÄG fills the fields, reads them back after OK and saves the owner).
''' Button3 edits the owner's notice footer; Button4 exports the owner to the residents' portal.
''' </summary>
Partial Public Class ÄGinfo

    Public ägare As Fastägare
    Public conn As ADODB.Connection
    Public prog As progsettings

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If Owner_Namn.Text.Trim = "" Then
            MsgBox("Ange ett namn.", MsgBoxStyle.Information, Me.Text)
            Me.DialogResult = DialogResult.None
            Owner_Namn.Focus()
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        If ägare IsNot Nothing Then SidfotDialog.Ändra(ägare, conn)
    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        Button4.Enabled = CheckBox2.Checked
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        If ägare Is Nothing OrElse prog Is Nothing Then Return
        API.API_Conn = conn
        API.Exportertillboendeportal(ägare.ID, Val(prog.boendeportal_användarnamn), prog.boendeportal_lösenord)
    End Sub
End Class

''' <summary>Edits an owner's notice footer through frmSidfot (used by the owner card and frmBRF).</summary>
Friend Module SidfotDialog
    Public Sub Ändra(ByVal äg As Fastägare, ByVal conn As ADODB.Connection)
        Dim frm As New frmSidfot
        frm.ägare = äg
        frm.Button1.DialogResult = DialogResult.OK
        frm.Button2.DialogResult = DialogResult.Cancel
        If frm.ShowDialog() = DialogResult.OK Then
            If äg.sidfot Is Nothing Then äg.sidfot = New sidfot
            äg.sidfot.ägare = äg
            äg.sidfot.namn = frm.TextBox1.Text.Trim
            äg.sidfot.adress = frm.TextBox2.Text.Trim
            äg.sidfot.postnr = frm.TextBox4.Text.Trim
            äg.sidfot.ort = frm.TextBox3.Text.Trim
            ' frmSidfot's right column runs from ComboBox9 down to ComboBox6 (fields 6 to 9).
            äg.sidfot.fält_1 = frm.ComboBox1.Text
            äg.sidfot.fält_2 = frm.ComboBox2.Text
            äg.sidfot.fält_3 = frm.ComboBox3.Text
            äg.sidfot.fält_4 = frm.ComboBox4.Text
            äg.sidfot.fält_5 = frm.ComboBox5.Text
            äg.sidfot.fält_6 = frm.ComboBox9.Text
            äg.sidfot.fält_7 = frm.ComboBox8.Text
            äg.sidfot.fält_8 = frm.ComboBox7.Text
            äg.sidfot.fält_9 = frm.ComboBox6.Text
            äg.sidfot.Save(conn)
        End If
        frm.Dispose()
    End Sub
End Module
