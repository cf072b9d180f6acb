''' <summary>
''' An applicant's wishes (Class1.LäggtillÖnskemål/ÄndraÖnskemål): category, area, object types,
''' highest rent, smallest size and the last date. Setting sök shows its values.
''' </summary>
Partial Public Class frmönskemål

    Private mysök As sökande

    Public Property sök As sökande
        Get
            Return mysök
        End Get
        Set(value As sökande)
            ' The value is stored before the Nothing check, so setting Nothing clears sök but
            ' leaves the controls showing whatever they held before.
            mysök = value
            If value Is Nothing Then Return
            MaxBox1.Text = value.maxhyra
            MaxBox2.Text = value.minstorlek
            ' The date picker is changed only when tom parses as a date; otherwise it keeps its
            ' current value.
            If IsDate(value.tom) Then DateTimePicker1.Value = CDate(value.tom)
            If value.kategori IsNot Nothing Then
                ' The category is matched by KategoriID, not by reference, so the combo's own
                ' instance gets selected; without Exit For, the last match wins.
                For Each k As Kategori In ComboBox1.Items
                    If k.KategoriID = value.kategori.KategoriID Then ComboBox1.SelectedItem = k
                Next
            End If
            For Each o As område In ComboBox2.Items
                ' An area with an Id below zero stands for "no area" and is selected when the
                ' applicant has none.
                If (value.område Is Nothing AndAlso o.Id < 0) OrElse (value.område IsNot Nothing AndAlso o.Id = value.område.Id) Then
                    ComboBox2.SelectedItem = o
                    Exit For
                End If
            Next
            ' Each item is unchecked first and then checked again if any wanted type has the TypID
            ' of its Typ tag.
            For Each it As ListViewItem In ListView1.Items
                it.Checked = False
                If value.typcoll IsNot Nothing Then
                    For Each t As Typ In value.typcoll
                        If t.TypID = CType(it.Tag, Typ).TypID Then it.Checked = True
                    Next
                End If
            Next
        End Set
    End Property

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim fel As String = ""
        If ComboBox1.SelectedItem Is Nothing Then
            fel = "Välj en kategori."
        ElseIf Not IsNumeric(MaxBox1.Text.Trim) OrElse Not IsNumeric(MaxBox2.Text.Trim) Then
            fel = "Ange max hyra och min storlek med siffror."
        End If
        ' Setting DialogResult back to None keeps the dialog open so the user can correct the
        ' input.
        If fel <> "" Then
            MsgBox(fel, MsgBoxStyle.Information, Me.Text)
            Me.DialogResult = DialogResult.None
        End If
    End Sub
End Class
