Imports cl_skapa

''' <summary>
''' Edits one BRF transaction (brft): date, share, price, fee and inheritance. The sellers on the
''' transaction date are listed in ComboBoxEx1 and move with the new date; with no recorded
''' seller, TextBoxX1 picks one. On OK brft holds the changes; the caller writes them.
''' </summary>
Public Class frmChTrans
    Public hgcoll As HGCollection
    Public progsetting As progsettings
    Public conn As ADODB.Connection
    Public brft As brftrans = Nothing

    Private Sub ButtonX1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX1.Click
        brft.datum = DateTimeInput1.Value.ToShortDateString
        brft.andel = DoubleInput3.Value
        brft.belopp = DoubleInput2.Value
        brft.avgift = DoubleInput1.Value
        brft.Arv = CheckBoxX1.Checked
        For Each säljare As brftrans In ComboBoxEx1.Items
            säljare.datum = brft.datum
        Next
        ' This button's DialogResult is OK, so a modal caller sees OK.
        Me.Close()
    End Sub

    Private Sub ButtonX2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX2.Click
        Me.Close()
    End Sub

    Private Sub TextBoxX1_ButtonCustomClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxX1.ButtonCustomClick
        Dim clfunc As New cl_skapa.Class1
        Dim lhg As HGCollection = Nothing

        clfunc.Conn = conn
        clfunc.progsetting = progsetting
        ' Only the first returned tenant is used; when nothing comes back, the seller stays as it was.
        lhg = clfunc.HämtaHyresgäst(hgcoll, False)
        If Not lhg Is Nothing Then
            brft.säljareid = lhg.Item(0).HyresgästID
            brft.säljare = lhg.Item(0)
            TextBoxX1.Text = lhg.Item(0).Namn
        End If
        ButtonX1.Enabled = Kolla()
    End Sub

    ''' <summary>
    ''' True when the date can be read and the share is above zero.
    ''' </summary>
    Function Kolla() As Boolean
        Dim tgf As DateTime
        Try
            tgf = DateTimeInput1.Value
        Catch tex As Exception
            Return False
        End Try
        Return DoubleInput3.Value > 0
    End Function

    Private Sub DateTimeInput1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimeInput1.ValueChanged
        ButtonX1.Enabled = Kolla()
    End Sub

    Private Sub DoubleInput3_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DoubleInput3.ValueChanged
        ButtonX1.Enabled = Kolla()
    End Sub
End Class
