''' <summary>
''' Dialog for entering an address, where OK closes the form with DialogResult.OK and Cancel closes
''' it with DialogResult.Cancel. The OK button is enabled only while Adress, Postnr and Ort each
''' hold non-blank text after trimming; the four TextChanged handlers repeat the same check, so
''' change them together.
''' </summary>
Public Class FA_Adress
    Dim MyCancelfrm As Boolean

#Region " Windows Form Designer generated code "


#End Region

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' A caller using ShowDialog reads this value to tell OK from Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub Adress_TextChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Adress.TextChanged
        ' Start enabled and let any blank required field switch it off, so the button's final
        ' state depends on all three fields together.
        Button1.Enabled = True
        If Trim(Adress.Text) = "" Then Button1.Enabled = False
        If Trim(Postnr.Text) = "" Then Button1.Enabled = False
        If Trim(Ort.Text) = "" Then Button1.Enabled = False

    End Sub
    ''' <summary>
    ''' Kommun's text is never tested, so a blank Kommun does not disable OK; its handler only
    ''' re-runs the check.
    ''' </summary>
    Private Sub Kommun_TextChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Kommun.TextChanged
        Button1.Enabled = True
        If Trim(Adress.Text) = "" Then Button1.Enabled = False
        If Trim(Postnr.Text) = "" Then Button1.Enabled = False
        If Trim(Ort.Text) = "" Then Button1.Enabled = False
    End Sub
    Private Sub Ort_TextChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Ort.TextChanged
        Button1.Enabled = True
        If Trim(Adress.Text) = "" Then Button1.Enabled = False
        If Trim(Postnr.Text) = "" Then Button1.Enabled = False
        If Trim(Ort.Text) = "" Then Button1.Enabled = False
    End Sub
    Private Sub Postnr_TextChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Postnr.TextChanged
        Button1.Enabled = True
        If Trim(Adress.Text) = "" Then Button1.Enabled = False
        If Trim(Postnr.Text) = "" Then Button1.Enabled = False
        If Trim(Ort.Text) = "" Then Button1.Enabled = False

    End Sub
End Class
