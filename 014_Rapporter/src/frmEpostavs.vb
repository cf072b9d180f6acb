''' <summary>
''' Offers autocomplete from the epostmott collection of "first:second" strings and appends the
''' typed pair when no entry matches it. Visa reads epostmott, so the collection has to be assigned
''' before it is called. The button that adds the pair is enabled only while both boxes hold
''' non-blank text.
''' </summary>
Public Class frmEpostavs

    Public epostmott As Collection
    Private Sub TextBoxDropDown1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxDropDown1.TextChanged
        Me.ButtonX1.Enabled = False
        ' Both handlers run the same test, so the button tracks both boxes whichever one changed.
        If TextBoxDropDown1.Text.Trim <> "" And TextBoxDropDown2.Text.Trim <> "" Then
            Me.ButtonX1.Enabled = True
        End If
    End Sub
    Private Sub TextBoxDropDown2_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxDropDown2.TextChanged
        Me.ButtonX1.Enabled = False
        If TextBoxDropDown1.Text.Trim <> "" And TextBoxDropDown2.Text.Trim <> "" Then
            Me.ButtonX1.Enabled = True
        End If
    End Sub
    Public Sub Visa()
        For Each txt As String In epostmott
            ' Only the first two colon-separated parts are used, e.g. "a:b:c" adds "a" and "b".
            Dim x() As String = txt.Split(":"c)
            TextBoxDropDown1.AutoCompleteCustomSource.Add(x(0))
            TextBoxDropDown2.AutoCompleteCustomSource.Add(x(1))
        Next
    End Sub

    Private Sub ButtonX1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonX1.Click
        Dim found As Boolean = False

        For Each txt As String In epostmott
            ' The match ignores case and trims the typed text but not the stored entry, e.g. typed
            ' " Ola " and "X" matches "ola:x".
            If txt.ToUpper = TextBoxDropDown1.Text.Trim.ToUpper & ":" & TextBoxDropDown2.Text.Trim.ToUpper Then
                found = True
                Exit For
            End If
        Next
        If Not found Then
            ' The pair keeps its typed casing and goes into the same collection object that
            ' epostmott refers to.
            epostmott.Add(TextBoxDropDown1.Text.Trim & ":" & TextBoxDropDown2.Text.Trim)

        End If
        Me.Close()
    End Sub

    Private Sub ButtonX2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX2.Click
        Me.Close()
    End Sub
End Class
