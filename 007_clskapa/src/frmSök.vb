''' <summary>
''' Find-next dialog over caller's RichTextBox1, where laststop carries the next start position
''' between clicks so each search continues after the previous match; caller must be set first.
''' </summary>
Public Class frmSök
    Public caller As frmEditor
    Dim laststop As Integer = 0

    Private Sub frmSök_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Function getOptions() As System.Windows.Forms.RichTextBoxFinds
        Dim tmpFlags As New RichTextBoxFinds
        tmpFlags = RichTextBoxFinds.None
        If chkMatchCase.Checked Then tmpFlags = tmpFlags Or RichTextBoxFinds.MatchCase
        If chkWholeWord.Checked Then tmpFlags = tmpFlags Or RichTextBoxFinds.WholeWord
        Return tmpFlags
    End Function

    Private Sub btnFindNext_Click(sender As System.Object, e As System.EventArgs) Handles btnFindNext.Click
        ' Zero, negative or past-the-end positions restart the search at 0.
        If Not laststop > 0 OrElse laststop > caller.RichTextBox1.TextLength Then laststop = 0
        laststop = caller.RichTextBox1.Find(txtFindThis.Text, laststop, getOptions)
        ' A -1 result also makes the next click restart from the beginning.
        If laststop = -1 Then
            MsgBox("Sökningen är klar.", MsgBoxStyle.OkOnly, "Klar")
        Else
            ' A hit for "abc" at 10 makes the next search start at 13.
            laststop = laststop + txtFindThis.Text.Length
        End If
    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
