' Lets the user choose which interest fields are visible and arrange the visible ones into titled
' groups on the frmFel form. ListViewEx1 holds one checkable row per field with an intressefält in
' its Tag. ListViewEx2 shows the layout as a flat list: a Tag of "G" plus a number marks a group
' header, and "I" plus a field id marks a field. Saving visibility writes Synlig, Gruppering and
' Sortering to the Intressefält table and reloads fältarr. Adding or removing a header edits the
' semicolon-separated title list in progsetting and the Intresse_Kunder row, then renumbers every
' group and position from the list's order, so title n stays paired with header Gn.
Imports System.Data.SqlClient
Imports ADODB
Imports cl_skapa
Imports GrapeCity.ActiveReports

Partial Public Class frmFel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Passes the whole SelectedItems collection as the drag data, so the drop target receives
    ''' every selected row, not only the one that was grabbed.
    ''' </summary>
    Private Sub ListViewEx2_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles ListViewEx2.ItemDrag
        ListViewEx2.DoDragDrop(ListViewEx2.SelectedItems, DragDropEffects.Move)
    End Sub


    Private Sub ListViewEx2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewEx2.SelectedIndexChanged
        Dim listitem As ListViewItem

        ' SelectedItems(0) throws when nothing is selected, and the handler returns before
        ' touching the buttons, so they keep whatever state they had.
        Try
            listitem = ListViewEx2.SelectedItems(0)
        Catch ex As Exception
            Return
        End Try

        ' All four buttons are cleared first so that exactly one pair ends up enabled: X7 and X4
        ' for a group header, X5 and X3 for any other row.
        ButtonX5.Enabled = False
        ButtonX3.Enabled = False
        ButtonX7.Enabled = False
        ButtonX4.Enabled = False

        If Not listitem Is Nothing Then
            If listitem.Tag.ToString.Substring(0, 1) = "G" Then
                ButtonX7.Enabled = True
                ButtonX4.Enabled = True
            Else
                ButtonX5.Enabled = True
                ButtonX3.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the check marks in ListViewEx1 as field visibility, appending newly shown fields to
    ''' the end of the last group, then reloads fältarr and redraws through VisaExportfält.
    ''' </summary>
    Private Sub ButtonX2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX2.Click

        Dim sql As String = ""
        Dim rs As ADODB.Recordset
        Dim lastgrupp As Integer = 1
        Dim lastsort As Integer = 0

        ' Unchecked fields are hidden first, so they no longer count when the last group and
        ' position are looked up below.
        For Each listitem As ListViewItem In ListViewEx1.Items
            If Not listitem.Checked Then
                conn.Execute("UPDATE Intressefält SET Synlig = 0 WHERE ([Fält-ID] = " & CType(listitem.Tag, intressefält).id & ")")
            End If
        Next

        ' Synlig uses -1 for shown and 0 for hidden. The highest group among shown fields becomes
        ' the target group, and it stays 1 when no field is shown or the value is null.
        sql = "SELECT Gruppering FROM Intressefält WHERE [Synlig] = -1 ORDER BY Gruppering DESC;"
        rs = New ADODB.Recordset
        rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rs.EOF Then
            If Not rs.Fields("Gruppering").Value Is DBNull.Value Then
                lastgrupp = rs.Fields("Gruppering").Value
            End If
        End If
        rs.Close()
        rs = Nothing
        ' Takes the highest position inside that group; it stays 0 for an empty group, so the
        ' first appended field gets position 1.
        sql = "SELECT Sortering FROM Intressefält WHERE [Synlig] = -1 AND Gruppering = " & lastgrupp & " ORDER BY Sortering DESC;"
        rs = New ADODB.Recordset
        rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rs.EOF Then
            If Not rs.Fields("Sortering").Value Is DBNull.Value Then
                lastsort = rs.Fields("Sortering").Value
            End If
        End If
        rs.Close()
        rs = Nothing


        For Each listitem As ListViewItem In ListViewEx1.CheckedItems
            sql = "SELECT * FROM Intressefält WHERE [Fält-ID] = " & CType(listitem.Tag, intressefält).id & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Not rs.EOF Then
                ' Only fields that were hidden get moved, so a checked field that is already shown
                ' keeps its group and position. For example, if the last group 3 ends at position
                ' 5, two newly checked fields become group 3, positions 6 and 7.
                If rs.Fields("Synlig").Value = 0 Then

                    lastsort += 1

                    rs.Fields("Synlig").Value = -1
                    rs.Fields("Gruppering").Value = lastgrupp
                    rs.Fields("Sortering").Value = lastsort
                    rs.Update()
                End If
            End If
            rs.Close()
            rs = Nothing

        Next
        Ändradefält = True
        ' The list is rebuilt from the database in group and position order, and the display is
        ' refreshed even when no field is visible.
        fältarr = New ArrayList
        sql = "SELECT * FROM Intressefält WHERE Synlig = -1 ORDER BY Gruppering, Sortering;"
        rs = New ADODB.Recordset
        rs.Open(sql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        While Not rs.EOF
            Dim f As intressefält = New intressefält
            f.id = rs.Fields("Fält-ID").Value
            f.label = rs.Fields("Label").Value
            f.grupp = rs.Fields("Gruppering").Value
            f.sort = rs.Fields("Sortering").Value
            f.typ = rs.Fields("Typ").Value
            f.ddval = rs.Fields("DDVal").Value
            f.krav = rs.Fields("Visa").Value
            fältarr.Add(f)
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing
        VisaExportfält()
    End Sub


    ''' <summary>
    ''' Inserts a new group header directly after the selected field, asking the user for its title,
    ''' and shifts the titles and numbers of every later header up by one.
    ''' </summary>
    Private Sub ButtonX5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX5.Click
        Dim listitem As ListViewItem
        Dim poser As Integer = 0
        Dim foretag As String = ""
        Dim sitem As ListViewItem = Nothing
        Dim sfält As intressefält = Nothing

        Dim clFunk As cl_skapa.Class1 = New cl_skapa.Class1
        Dim sorterafält As intressefält = Nothing
        Dim antalgrupper As Integer = 0
        Dim grupp As Integer = 0
        Dim rubrikerstring As String = ""
        Dim rubrikerarr() As String
        Dim bNyRubrik As Boolean


        If ListViewEx2.SelectedItems Is Nothing OrElse ListViewEx2.SelectedItems.Count = 0 Then
            MsgBox("Ni måste markera ett fält där rubriken skall infogas.", CType((MsgBoxStyle.Critical + MsgBoxStyle.OkOnly), MsgBoxStyle), "Fel")
        Else
            listitem = ListViewEx2.SelectedItems(0)
            clFunk.progsetting = progsetting

            'Så nu har vi index i listan. Sök efter vad det motsvarar
            If listitem.Index + 1 < ListViewEx2.Items.Count Then
                sitem = ListViewEx2.Items.Item(listitem.Index + 1)
                If sitem.Tag.ToString.Substring(0, 1) = "G" Then
                    MsgBox("Ni kan inte lägga en ny grupp direkt före en befintlig grupp.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Fel")
                    Exit Sub
                End If
            Else
                MsgBox("Ni kan inte lägga en ny grupp i slutet av listan.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Fel")
                Exit Sub
            End If

            'Få reda på hur många grupper vi har i listan mellan en grupp ovanför och mellnanlandningen
            For Each lvi As ListViewItem In ListViewEx2.Items
                ' Counts the headers above the selection, stopping at the selected row because
                ' items are visited in index order. That count is the index where the new title
                ' goes, and the count plus one is the new header's number.
                If lvi.Index < listitem.Index Then
                    If lvi.Tag.ToString.Substring(0, 1) = "G" Then
                        antalgrupper = antalgrupper + 1
                    End If
                Else
                    Exit For
                End If
            Next

            rubrikerstring = progsetting.intresseportal_rubriker
            bNyRubrik = False
            If Not listitem Is Nothing Then
                If listitem.Tag.ToString.Substring(0, 1) = "I" Then
                    ' GetMeddelande returns "-1" when the user cancels, which leaves everything
                    ' unchanged.
                    Dim gruppnamn As String = clFunk.GetMeddelande("", "Ange rubrik för den nya gruppen", True, 100)

                    If gruppnamn <> "-1" Then
                        Ändradefält = True
                        rubrikerarr = rubrikerstring.Split(";")
                        grupp = 0
                        rubrikerstring = ""
                        ' Rebuilds the title list with the new name placed before the title at
                        ' index antalgrupper. For example, titles "A;B;C" with one header above
                        ' the selection give "A;Name;B;C"; if no title sits at that index, the
                        ' name is appended at the end.
                        For Each rubrik As String In rubrikerarr
                            If grupp = antalgrupper Then 'Hela tiden indexet -1
                                bNyRubrik = True
                                rubrikerstring += gruppnamn & ";"
                                rubrikerstring += rubrik & ";"
                            Else
                                rubrikerstring += rubrik & ";"
                            End If
                            grupp = grupp + 1
                        Next
                        If Not bNyRubrik Then
                            rubrikerstring += gruppnamn & ";"
                        End If
                        ' Drops the semicolon added after the last title.
                        rubrikerstring = rubrikerstring.Substring(0, rubrikerstring.Length - 1)
                        progsetting.intresseportal_rubriker = rubrikerstring
                        progsetting.Save(conn)
                        ' Quotes are doubled because both values are concatenated into the SQL
                        ' text; the row is chosen by the customer id typed in TextBoxX8.
                        UtförSQLUttryck("UPDATE garlalio.Intresse_Kunder SET [Rubriker] = '" & rubrikerstring.Replace("'", "''") & "' WHERE (KundID = '" & TextBoxX8.Text.Trim.Replace("'", "''") & "')", sqlconn)

                        sitem = New ListViewItem
                        sitem.Font = New Font(ListViewEx2.Font, FontStyle.Bold)
                        sitem.Text = gruppnamn
                        sitem.Tag = "G" & antalgrupper + 1
                        ' Inserted after the selected row, so the selected field stays last in the
                        ' previous group and the rows below it open the new group.
                        ListViewEx2.Items.Insert(listitem.Index + 1, sitem)

                        'Låt den stå på den position där aktuell rad står så att vi hela tiden hakar rad efter rad efter raden vi startade med
                        poser = 0
                        grupp = 0
                        ' Renumbers from scratch in display order. Each header gets the next G
                        ' number and resets the position counter. Each field gets the current
                        ' group and a running position from 1, both in fältarr and in
                        ' Intressefält. Fields above the first header get group 0.
                        For Each lvi As ListViewItem In ListViewEx2.Items
                            sorterafält = Nothing
                            If lvi.Tag.ToString.Substring(0, 1) = "I" Then
                                poser += 1
                                For Each sf As intressefält In fältarr
                                    ' The text after the leading "I" is compared with sf.id; a row
                                    ' whose id is not in fältarr is skipped and not written.
                                    If sf.id = lvi.Tag.ToString.Substring(1, lvi.Tag.ToString.Length - 1) Then
                                        sorterafält = sf
                                        Exit For
                                    End If
                                Next
                            ElseIf lvi.Tag.ToString.Substring(0, 1) = "G" Then
                                grupp += 1
                                lvi.Tag = "G" & grupp
                                poser = 0
                            End If
                            If Not sorterafält Is Nothing Then
                                sorterafält.grupp = grupp
                                sorterafält.sort = poser
                                conn.Execute("UPDATE Intressefält SET Sortering = " & sorterafält.sort & " WHERE ([Fält-ID] = " & sorterafält.id & ")")
                                conn.Execute("UPDATE Intressefält SET Gruppering = " & sorterafält.grupp & " WHERE ([Fält-ID] = " & sorterafält.id & ")")
                            End If

                            If listitem.Text = lvi.Text Then
                            End If
                        Next
                    Else
                        Exit Sub
                    End If
                Else
                    MsgBox("Ni måste stå på ett fält för att kunna lägga in en ny grupp.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Fel")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected group header and its title, merges its fields into the group above,
    ''' then renumbers the whole list.
    ''' </summary>
    Private Sub ButtonX7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonX7.Click
        Dim listitem As ListViewItem = If(ListViewEx2.SelectedItems.Count > 0, ListViewEx2.SelectedItems(0), Nothing)
        Dim poser As Integer = 0
        Dim foretag As String = ""
        Dim sitem As ListViewItem = Nothing
        Dim bUttagning As Boolean = False
        Dim sfält As intressefält = Nothing
        Dim j As Integer = 0
        Dim rubrikerstring As String
        Dim rubrikerarr() As String
        Dim ngruppering As Integer
        Dim bexportinte As Boolean
        Dim rubrikerstringny As String
        Dim rs As ADODB.Recordset
        Dim sorterafält As intressefält = Nothing

        If Not listitem Is Nothing Then
            If listitem.Tag.ToString.Substring(0, 1) = "G" Then
                Ändradefält = True
                'Hämta rubrikerna och markera aktuell rubrik för borttagning så att vi kan göra en ny sträng och spara 
                rubrikerstringny = ""
                ' Header number n pairs with the title at index n - 1 in the semicolon list.
                ngruppering = listitem.Tag.ToString.Substring(1, listitem.Tag.ToString.Length - 1)
                bexportinte = True

                rubrikerarr = progsetting.intresseportal_rubriker.Split(";")
                ' With only one title, the new list stays empty. For example, titles "A;B;C" with
                ' header G2 selected become "A;C".
                If rubrikerarr.Count() > 1 Then
                    j = 0
                    For Each rubrik As String In rubrikerarr
                        If j + 1 <> ngruppering Then
                            rubrikerstringny += rubrik & ";"
                        End If
                        j += 1
                    Next
                End If
                ' Drops the semicolon added after the last kept title.
                If rubrikerstringny.Length > 1 Then
                    rubrikerstringny = rubrikerstringny.Substring(0, rubrikerstringny.Length - 1)
                End If
                progsetting.intresseportal_rubriker = rubrikerstringny
                progsetting.Save(conn)
                ' Here the title list and the customer id are passed as SQL parameters instead of
                ' being concatenated.
                UtförSQLUttryck("UPDATE garlalio.Intresse_Kunder SET [Rubriker] = @rubriker WHERE (KundID = @kundid)", sqlconn, New SqlParameter("@rubriker", rubrikerstringny), New SqlParameter("@kundid", TextBoxX8.Text.Trim))
                listitem.Remove()

                poser = 0
                ngruppering = 0
                ' Uses the same renumbering as ButtonX5_Click. For example, if group 1 has three
                ' fields and the removed group 2 had two, all five end up in group 1 at positions
                ' 1 to 5, and every later header moves down by one number.
                For Each lvi As ListViewItem In ListViewEx2.Items
                    sorterafält = Nothing
                    If lvi.Tag.ToString.Substring(0, 1) = "I" Then
                        poser += 1
                        For Each sf As intressefält In fältarr
                            If sf.id = lvi.Tag.ToString.Substring(1, lvi.Tag.ToString.Length - 1) Then
                                sorterafält = sf
                                Exit For
                            End If
                        Next
                    ElseIf lvi.Tag.ToString.Substring(0, 1) = "G" Then
                        ngruppering += 1
                        lvi.Tag = "G" & ngruppering
                        poser = 0
                    End If
                    If Not sorterafält Is Nothing Then
                        sorterafält.grupp = ngruppering
                        sorterafält.sort = poser
                        conn.Execute("UPDATE Intressefält SET Sortering = " & sorterafält.sort & " WHERE ([Fält-ID] = " & sorterafält.id & ")")
                        conn.Execute("UPDATE Intressefält SET Gruppering = " & sorterafält.grupp & " WHERE ([Fält-ID] = " & sorterafält.id & ")")
                    End If
                Next
            Else
                MsgBox("Ni måste stå på ett fält för att kunna lägga in en ny grupp.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Fel")
            End If
        End If
    End Sub

End Class
