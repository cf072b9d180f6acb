' Lets the user edit the owner, share and date range of the brfägare object passed in through
' brft. The owner lookup writes to brft at once, while OK copies the share and dates into brft and
' closes the form. Callers must set brft, conn, progsetting and hgcoll before showing the form,
' because the handlers use them without checking.
Imports cl_skapa

Public Class frmChÄgare
    Public hgcoll As HGCollection
    Public progsetting As progsettings
    Public conn As ADODB.Connection
    Public brft As brfägare = Nothing



    ''' <summary>
    ''' The dates are stored as short-date strings, so their format follows the current culture. A
    ''' checked CheckBoxX1 means there is no end date, so a fixed placeholder pattern is stored
    ''' instead of a date.
    ''' </summary>
    Private Sub ButtonX1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX1.Click
        brft.andel = DoubleInput3.Value
        brft.from = DateTimeInput1.Value.ToShortDateString
        If CheckBoxX1.Checked Then
            brft.tom = "____-__-__"
        Else
            brft.tom = DateTimeInput2.Value.ToShortDateString
        End If
        Me.Close()
    End Sub

    Private Sub ButtonX2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX2.Click
        Me.Close()
    End Sub

    Private Sub TextBoxX1_ButtonCustomClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxX1.ButtonCustomClick
        Dim clfunc As New cl_skapa.Class1
        Dim lhg As HGCollection = Nothing

        ' The lookup helper reuses this form's connection and settings rather than opening its
        ' own.
        clfunc.Conn = conn
        clfunc.progsetting = progsetting

            ' Only the first hyresgäst in the returned collection is used. A Nothing result leaves
            ' brft and the textbox unchanged.
            lhg = clfunc.HämtaHyresgäst(hgcoll, False)
            If Not lhg Is Nothing Then
                brft.ägareid = lhg.Item(0).HyresgästID
                brft.ägare = lhg.Item(0)
                TextBoxX1.Text = lhg.Item(0).Namn
            End If
        ButtonX1.Enabled = Kolla()

    End Sub
    ''' <summary>
    ''' Returns False if reading the date value throws, otherwise True.
    ''' </summary>
    Function Kolla() As Boolean
        Dim tgf As DateTime
        Try
            tgf = DateTimeInput1.Value
        Catch tex As Exception
            Return False
        End Try
        Try
            tgf = DateTimeInput1.Value
        Catch tex As Exception
            Return False
        End Try

        Return True
    End Function

    Private Sub DateTimeInput1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimeInput1.ValueChanged
        Try
            Dim f As Date = DateTimeInput1.Value
            ButtonX1.Enabled = Kolla()
        Catch ex As Exception
            ButtonX1.Enabled = False
        End Try

    End Sub

    Private Sub DateTimeInput2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimeInput2.ValueChanged
        Try
            Dim f As Date = DateTimeInput2.Value
            ButtonX1.Enabled = Kolla()
        Catch ex As Exception
            ButtonX1.Enabled = False
        End Try
    End Sub


    Private Sub CheckBoxX1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxX1.CheckedChanged
        ' The end-date picker is enabled only while CheckBoxX1 is unchecked, which matches OK
        ' ignoring that picker when the box is checked.
        DateTimeInput2.Enabled = CheckBoxX1.Checked = False
    End Sub

    Private Sub TextBoxX1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxX1.TextChanged

    End Sub
End Class
