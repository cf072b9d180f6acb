' Loads interest-registration field definitions from the local Intressefält table into list views,
' lets the user drag visible fields between numbered groups, and writes the resulting group and
' sort numbers back through conn. On load the form gathers semicolon-joined option lists:
' priorities, areas with their sub-areas, categories and rental object types. If the portal login
' check passes, it writes these lists as DDVal both to the remote table through sqlconn and to the
' local table. Visafält fills ListViewEx1 and the shared fältarr, and VisaExportfält turns fältarr
' into ListViewEx2 rows tagged "G" or "I", which the drop handler parses again. A drop sets
' Ändradefält, and closing the form then calls UppdateraInternet once.
Option Strict Off
Option Explicit On

Imports System.data.SqlClient
Imports System.Net.Mail
Imports ADODB
Imports cl_skapa

Partial Public Class frmFel
    Inherits System.Windows.Forms.Form

#Region "Visa fält"
    ''' <summary>
    ''' Reads the table only while ListViewEx1 is still empty. On a later call fältarr is reset to
    ''' an empty list and not refilled, so the Count check below skips VisaExportfält.
    ''' </summary>
    Sub Visafält()
        Dim sqls As String = ""
        Dim lrs As ADODB.Recordset = Nothing
        Dim lvi As ListViewItem
        Dim lvini As ListViewItem = Nothing
        Dim strs() As String
        Dim fält As intressefält = Nothing

        ' showerr stays False while the lists are rebuilt and is set back to True once loading is
        ' done.
        fältarr = New ArrayList
        showerr = False

        If ListViewEx1.Items.Count = 0 Then

            ListViewEx1.Items.Clear()
            sqls = "SELECT * FROM Intressefält ORDER BY [Fält-ID];"

            lrs = New ADODB.Recordset
            ' Cursor type 2 and lock type 3 are the ADO dynamic cursor and optimistic locking. The
            ' same pair is used for every recordset in this form.
            lrs.Open(sqls, conn, 2, 3)

            Do While lrs.EOF <> True
                lvi = New ListViewItem
                lvi.Text = lrs.Fields("Label").Value
                ' The second column is added only when DDVal is neither Null nor empty, so rows
                ' without options have a single column.
                If Not lrs.Fields("DDVal").Value Is System.DBNull.Value Then
                    If lrs.Fields("DDVal").Value <> "" Then
                        lvi.SubItems.Add(lrs.Fields("DDVal").Value)
                    End If
                End If

                ' A locked row (Låst = -1, the database True) is always checked and shown in
                ' italics. Otherwise, and also when Låst is Null, the check mark follows Synlig =
                ' -1.
                If Not lrs.Fields("Låst").Value Is System.DBNull.Value Then
                    If lrs.Fields("Låst").Value = -1 Then
                        lvi.Checked = True
                        lvi.Font = New Font(ListViewEx2.Font, FontStyle.Italic)
                    Else
                        If Not lrs.Fields("Synlig").Value Is System.DBNull.Value Then
                            If lrs.Fields("Synlig").Value = -1 Then
                                lvi.Checked = True
                            End If
                        End If
                    End If
                Else
                    If Not lrs.Fields("Synlig").Value Is System.DBNull.Value Then
                        If lrs.Fields("Synlig").Value = -1 Then
                            lvi.Checked = True
                        End If
                    End If
                End If

                ' Every column of the row is copied into an intressefält object, and the object is
                ' stored in the item's Tag so the full record stays attached to the list row.
                fält = New intressefält
                fält.id = lrs.Fields("Fält-ID").Value
                fält.label = lrs.Fields("Label").Value
                fält.grupp = lrs.Fields("Gruppering").Value
                fält.sort = lrs.Fields("Sortering").Value
                fält.typ = lrs.Fields("Typ").Value
                fält.ddval = lrs.Fields("DDVal").Value
                fält.krav = lrs.Fields("Visa").Value
                fält.låst = lrs.Fields("Låst").Value
                fält.synlig = lrs.Fields("Synlig").Value
                lvi.Tag = fält

                ListViewEx1.Items.Add(lvi)
                lrs.MoveNext()
            Loop

            lrs.Close()
            lrs = Nothing

            ' Only visible fields are loaded into fältarr. Ordering by Gruppering and then
            ' Sortering matters, because VisaExportfält writes one heading each time the group
            ' number changes between consecutive entries.
            sqls = "SELECT * FROM Intressefält WHERE Synlig = -1 ORDER BY Gruppering, Sortering ;"
            lrs = New ADODB.Recordset
            lrs.Open(sqls, conn, 2, 3)

            Do While lrs.EOF <> True
                fält = New intressefält
                fält.id = lrs.Fields("Fält-ID").Value
                fält.label = lrs.Fields("Label").Value
                fält.grupp = lrs.Fields("Gruppering").Value
                fält.sort = lrs.Fields("Sortering").Value
                fält.typ = lrs.Fields("Typ").Value
                fält.ddval = lrs.Fields("DDVal").Value
                fält.krav = lrs.Fields("Visa").Value
                fält.låst = lrs.Fields("Låst").Value
                fält.synlig = lrs.Fields("Synlig").Value
                fältarr.Add(fält)

                lrs.MoveNext()
            Loop

            lrs.Close()
            lrs = Nothing
        End If

        ' showerr is restored whether or not the table was read above.
        showerr = True
        'Fältkontroll -----------------------------
        If fältarr.Count > 0 Then
            ' With no visible fields, ListViewEx2 and ListViewEx3 keep whatever they showed
            ' before.
            VisaExportfält()
        End If


    End Sub

    ''' <summary>
    ''' Rebuilds ListViewEx2 (headings and fields) and the column set of ListViewEx3 from fältarr,
    ''' and disables ButtonX7, ButtonX5 and ButtonX4 while doing so.
    ''' </summary>
    Private Sub VisaExportfält()
        Dim lvi As ListViewItem
        Dim grenare As Integer = 0
        Dim ch As ColumnHeader
        ' Group headings come from the settings as a semicolon-separated list. Group n uses entry
        ' n-1, so the first entry names group 1.
        Dim rubrikstr() As String = progsetting.intresseportal_rubriker.Split(";")

        ListViewEx2.Items.Clear()
        ListViewEx3.Columns.Clear()
        ButtonX7.Enabled = False
        ButtonX5.Enabled = False
        ButtonX4.Enabled = False
        ch = New ColumnHeader
        ch.Text = "Registrerad"
        ch.Width = 65
        ' ListViewEx3 always starts with a "Registrerad" column, followed by one 65-pixel column
        ' per visible field in fältarr order.
        ListViewEx3.Columns.Add(ch)

        For Each fält As intressefält In fältarr
            ch = New ColumnHeader
            ch.Text = fält.label
            ch.Width = 65
            ListViewEx3.Columns.Add(ch)
        Next

        For Each fält As intressefält In fältarr
            ' grenare starts at 0 and holds the previous field's group. Because fältarr is sorted
            ' by group, each distinct group gets one heading. Example: groups 1,1,2 give heading,
            ' field, field, heading, field.
            If fält.grupp <> grenare Then
                'Ny grupp---------------------------------------------------------------------
                lvi = New ListViewItem
                lvi.Font = New Font(ListViewEx2.Font, FontStyle.Bold)
                ' When the group number has no heading entry, the index is out of range and the
                ' catch uses a default name. Example: with two headings, group 3 reads
                ' rubrikstr(2), which throws, so the heading becomes "Grupp 3". Group 0 fails at
                ' index -1 in the same way.
                Try
                    lvi.Text = rubrikstr(fält.grupp - 1)
                Catch ex As Exception
                    lvi.Text = "Grupp " & fält.grupp
                End Try
                ' The first character of the tag marks the row kind: "G" plus group number for
                ' headings, "I" plus field id for fields. The drop handler depends on this format.
                lvi.Tag = "G" & fält.grupp
                ListViewEx2.Items.Add(lvi)
            End If
            grenare = fält.grupp
            'Detaljposter-----------------------------------------------------------------
            lvi = New ListViewItem
            lvi.Text = fält.label
            ' The Visa column, held in krav, is shown as "Ja" or "Nej" in the second column.
            If fält.krav = False Then
                lvi.SubItems.Add("Nej")
            Else
                lvi.SubItems.Add("Ja")
            End If

            lvi.Tag = "I" & fält.id
            ListViewEx2.Items.Add(lvi)

        Next 'matching group and detail

    End Sub
#End Region

    ''' <summary>
    ''' Sends the field changes only when a drop has set Ändradefält, and clears the flag so the
    ''' update is not repeated.
    ''' </summary>
    Private Sub frmFel_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Ändradefält = True Then
            UppdateraInternet()
            Ändradefält = False
        End If
    End Sub

    ''' <summary>
    ''' Builds the option lists, syncs them to the portal and the local table when the stored login
    ''' works, then fills the settings controls and opens the first wizard panel.
    ''' </summary>
    Private Sub frmFel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dbrs As ADODB.Recordset
        Dim sqls As String = ""
        Dim makrotyp As Integer
        Dim valda As String = ""
        Dim tempv As String = ""
        Dim temps As String = ""
        Dim tempr As String = ""
        Dim sqlrs As ADODB.Recordset
        Dim prioritering As String = ""

        'Hantera prioritering ------------------------------------------------------------
        sqls = "SELECT * FROM Intresseprioritering ORDER BY Prio;"

        dbrs = New ADODB.Recordset
        dbrs.Open(sqls, conn, 2, 3)

        ' Each name is added with a leading ";", which is stripped afterwards. Example: names A
        ' and B give ";A;B", which becomes "A;B". An empty table leaves the string empty.
        Do Until dbrs.EOF = True
            prioritering = prioritering & ";" & dbrs.Fields("Namn").Value
            dbrs.MoveNext()
        Loop

        dbrs.Close()
        dbrs = Nothing

        If prioritering.Length > 1 Then
            prioritering = prioritering.Substring(1, prioritering.Length - 1)
        End If

        'Hantera områden-----------------------------------------------------------------------
        valda = ""

        sqls = "SELECT * FROM Område WHERE tamedpåintresseanmälan = -1 ORDER BY Namn;"

        dbrs = New ADODB.Recordset
        dbrs.Open(sqls, conn, 2, 3)

        ' Only flagged areas that never appear as Område-ID2 in Områdestruktur, that is areas
        ' without a parent, are listed. Each one is followed by its flagged children, prefixed by
        ' "  - ". Example: Norr with child Centrum gives "Norr;  - Centrum".
        Do Until dbrs.EOF = True

            sqls = "SELECT * FROM Områdestruktur WHERE [Område-ID2] = " & dbrs.Fields("Område-ID").Value & ";"

            sqlrs = New ADODB.Recordset
            sqlrs.Open(sqls, conn, 2, 3)
            ' In this branch the parent check recordset is closed here and the children recordset
            ' is closed after End If. Otherwise the parent check recordset itself is closed there.
            If sqlrs.EOF Then
                valda = valda & ";" & dbrs.Fields("Namn").Value
                sqlrs.Close()
                sqlrs = Nothing

                'hämta även underområden 
                sqls = "SELECT Områdestruktur.[Område-ID1], Område_1.[Område-ID], Område_1.Namn, Område_1.tamedpåintresseanmälan"
                sqls = sqls & " FROM Områdestruktur LEFT JOIN Område AS Område_1 ON Områdestruktur.[Område-ID2] = Område_1.[Område-ID]"
                sqls = sqls & " WHERE (((Områdestruktur.[Område-ID1])=" & dbrs.Fields("Område-ID").Value & ") AND Område_1.tamedpåintresseanmälan = -1)"
                sqls = sqls & " ORDER BY Område_1.Namn;"

                sqlrs = New ADODB.Recordset
                sqlrs.Open(sqls, conn, 2, 3)

                Do Until sqlrs.EOF = True
                    valda = valda & ";  - " & sqlrs.Fields("Namn").Value
                    sqlrs.MoveNext()
                Loop
            End If
            sqlrs.Close()
            sqlrs = Nothing

            dbrs.MoveNext()
        Loop

        dbrs.Close()
        dbrs = Nothing

        If valda.Length > 1 Then
            valda = valda.Substring(1, valda.Length - 1)
        End If

        'Hantera kategorier ------------------------------------------------------------
        tempv = ""

        sqls = "SELECT * FROM Kategorier WHERE tamedpåintresseanmälan = -1 ORDER BY Kategorinamn;"

        dbrs = New ADODB.Recordset
        dbrs.Open(sqls, conn, 2, 3)

        Do Until dbrs.EOF = True
            ' Rows come sorted by name, so duplicates are adjacent. Comparing with the previous
            ' name (tempv) adds each distinct category once. The same pattern is used for object
            ' types below.
            If tempv <> dbrs.Fields("Kategorinamn").Value Then
                temps = temps & ";" & dbrs.Fields("Kategorinamn").Value
            End If
            tempv = dbrs.Fields("Kategorinamn").Value
            dbrs.MoveNext()
        Loop

        dbrs.Close()
        dbrs = Nothing

        If temps.Length > 1 Then
            temps = temps.Substring(1, temps.Length - 1)
        End If

        'Hantera hyresobjekttyper ------------------------------------------------------------
        tempv = ""

        sqls = "SELECT * FROM HyresobjektTyper WHERE tamedpåintresseanmälan = -1 ORDER BY TypNamn;"

        dbrs = New ADODB.Recordset
        dbrs.Open(sqls, conn, 2, 3)

        Do Until dbrs.EOF = True
            If tempv <> dbrs.Fields("TypNamn").Value Then
                tempr = tempr & ";" & dbrs.Fields("TypNamn").Value
            End If
            tempv = dbrs.Fields("TypNamn").Value
            dbrs.MoveNext()
        Loop

        dbrs.Close()
        dbrs = Nothing

        If tempr.Length > 1 Then
            tempr = tempr.Substring(1, tempr.Length - 1)
        End If

        TextBoxX8.Text = progsetting.intresseportal_kundid
        TextBoxX6.Text = progsetting.intresseportal_password
        ButtonX9.Enabled = False

        ' The option lists are pushed only when both credentials are filled in, the server answers
        ' and the user check passes. Passing the check also enables ButtonX9.
        If TextBoxX8.Text <> "" And TextBoxX6.Text <> "" Then
            If CheckServer() = True Then
                If CheckUser(TextBoxX8.Text.Trim, TextBoxX6.Text.Trim, False) = True Then
                    ButtonX9.Enabled = True
                    ' Single quotes are doubled so the lists can sit inside the quoted SQL
                    ' literals built below.
                    temps = temps.Replace("'", "''")
                    tempr = tempr.Replace("'", "''")
                    valda = valda.Replace("'", "''")
                    prioritering = prioritering.Replace("'", "''")
                    ' Remote rows are chosen by field label and by the portal customer id. Each
                    ' label receives one of the lists built above.
                    UtförSQLUttryck("UPDATE garlalio.Intresse_fält SET DDVal = '" & temps & "' WHERE ([Label] = 'Önskemål' AND KundID = " & progsetting.intresseportal_kundid & ")", sqlconn)
                    UtförSQLUttryck("UPDATE garlalio.Intresse_Fält SET DDVal = '" & tempr & "' WHERE ([Label] = 'Rum/Typ' AND KundID = " & progsetting.intresseportal_kundid & ")", sqlconn)
                    ' For one configured company name, the area list goes to the "Kö" field and
                    ' the priority list to "Prioritering". For every other company the area list
                    ' goes to "Område" and priorities are not sent.
                    If progsetting.company = "Exempelby Pastorat" Then
                        UtförSQLUttryck("UPDATE garlalio.Intresse_Fält SET DDVal = '" & valda & "' WHERE ([Label] = 'Kö' AND KundID = " & progsetting.intresseportal_kundid & ")", sqlconn)
                        UtförSQLUttryck("UPDATE garlalio.Intresse_Fält SET DDVal = '" & prioritering & "' WHERE ([Label] = 'Prioritering' AND KundID = " & progsetting.intresseportal_kundid & ")", sqlconn)
                    Else
                        UtförSQLUttryck("UPDATE garlalio.Intresse_Fält SET DDVal = '" & valda & "' WHERE ([Label] = 'Område' AND KundID = " & progsetting.intresseportal_kundid & ")", sqlconn)
                    End If

                    ' The same lists are written to the local field table, matched by label only,
                    ' so the DDVal shown by Visafält agrees with the portal.
                    conn.Execute("UPDATE Intressefält SET DDVal = '" & temps & "' WHERE ([Label] = 'Önskemål')")
                    conn.Execute("UPDATE Intressefält SET DDVal = '" & tempr & "' WHERE ([Label] = 'Rum/Typ')")
                    If progsetting.company = "Exempelby Pastorat" Then
                        conn.Execute("UPDATE Intressefält SET DDVal = '" & valda & "' WHERE ([Label] = 'Kö')")
                        conn.Execute("UPDATE Intressefält SET DDVal = '" & prioritering & "' WHERE ([Label] = 'Prioritering')")
                    Else
                        conn.Execute("UPDATE Intressefält SET DDVal = '" & valda & "' WHERE ([Label] = 'Område')")
                    End If
                End If
            End If
        End If

        rubriker = progsetting.intresseportal_rubriker

        ' Trailing semicolons are removed so splitting the headings gives no empty trailing
        ' entries. A string made only of semicolons shrinks to nothing; then Substring(-1, 1)
        ' throws and the catch leaves it empty. Example: ";;" becomes ";", then "", then "".
        If rubriker <> "" Then
            Try
                While rubriker.Substring(rubriker.Length - 1, 1) = ";"
                    rubriker = rubriker.Substring(0, rubriker.Length - 1)
                End While
            Catch ex As Exception
                rubriker = ""
            End Try
        End If

        ' The trimmed headings are written back to the settings, which VisaExportfält reads later.
        progsetting.intresseportal_rubriker = rubriker

        ' A stored value of 1 selects CheckBoxX3. Any other value selects CheckBoxX4.
        If progsetting.intresseportal_kolumner = 1 Then
            CheckBoxX3.Checked = True
        Else
            CheckBoxX4.Checked = True
        End If

        CheckBoxX5.Checked = progsetting.intresseportal_visapul

        TextBoxX1.Text = progsetting.intresseportal_pultext

        ' Empty welcome and reply texts are given default text, with lines joined by nl, and these
        ' defaults are stored in the settings before they are shown.
        If progsetting.intresseportal_text = "" Then
            progsetting.intresseportal_text = "Välkommen till vår sida för intresseanmälan." & nl
            progsetting.intresseportal_text = progsetting.intresseportal_text & "Ju mer information du fyller i, desto större är chansen att vi hittar en bostad åt dig." & nl
            progsetting.intresseportal_text = progsetting.intresseportal_text & "Är du osäker på hur du fyller i, kontakta oss på telefon xxx-xxxxxx." & nl
            progsetting.intresseportal_text = progsetting.intresseportal_text & "Obligatoriska uppgifter är markerade med *" & nl
            progsetting.intresseportal_text = progsetting.intresseportal_text & "Tänk på att du bara kan ha en aktiv intresseanmälan inlämnad åt gången och om du har skickat in en anmälan tidigare så kommer den att ersättas av den nya."
        End If
        If progsetting.intresseportal_svar = "" Then
            progsetting.intresseportal_svar = "Tack för att du har använt vår intresseanmälan. Vi kommer att kontakta dig så fort vi får ett ledigt objekt som passar dina önskemål." & nl
            progsetting.intresseportal_svar = progsetting.intresseportal_svar & "Dina uppgifter kommer att sparas i sex månader och om du då fortfarande vill stå kvar i kön måste du skicka en ny intresseanmälan."
        End If
        TextBoxX3.Text = progsetting.intresseportal_text
        TextBoxX5.Text = progsetting.intresseportal_svar

        ' The stored value is used directly as the list index. It must be -1 or a valid index for
        ' ComboBoxEx1, otherwise setting SelectedIndex throws.
        ComboBoxEx1.SelectedIndex = progsetting.intresseportal_tomgräns

        ' The wizard starts on PanelEx3 (fetch and settings), as the back path leaves it.
        Panel_Texter.Visible = False
        Panel_Import.Visible = False
        Panel_export1.Visible = False
        PanelEx3.Visible = True
        ' currpanel records which panel is visible for the rest of the form's panel navigation.
        currpanel = PanelEx3

    End Sub

#Region "Grupper och detaljposter"
    ''' <summary>
    ''' Moves the selected rows of ListViewEx2 to the drop position, then renumbers every field's
    ''' group and position from the new row order and saves them locally.
    ''' </summary>
    Private Sub ListViewEx2_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListViewEx2.DragDrop
        '---------------------------------------------------------------------------------
        ' ListView control received an OLE object drop
        '---------------------------------------------------------------------------------
        Dim pt As Point
        Dim objDragToItem As ListViewItem
        Dim i As Integer
        Dim intDragToIndex As Integer
        Dim arrDragFromItems() As ListViewItem
        Dim intDragStart As Integer
        Dim objDragFromItem As ListViewItem
        Dim intDragToInsert As Integer
        Dim objDragToItemMove As ListViewItem
        Dim fält As intressefält = Nothing
        Dim sqls As String
        Dim intPos As Integer
        Dim grupp As Integer = 0
        Dim item As ListViewItem
        Dim startitem As ListViewItem

        '---------------------------------------------------------------------------------

        '---------------------------------------------------------------------------------
        ' Can't move anything if no items are selected in the ListView
        '---------------------------------------------------------------------------------
        If ListViewEx2.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        '---------------------------------------------------------------------------------
        ' Find out the specific item that this item was dragged to
        '---------------------------------------------------------------------------------
        With e
            ' The drop coordinates arrive in screen coordinates and must be converted before
            ' hit-testing the list.
            pt = ListViewEx2.PointToClient(New Point(.X, .Y))
        End With

        objDragToItem = ListViewEx2.GetItemAt(pt.X, pt.Y)

        ' A drop on empty space, such as below the last row, changes nothing.
        If objDragToItem Is Nothing Then
            Exit Sub
        End If

        intDragToIndex = objDragToItem.Index

        '---------------------------------------------------------------------------------
        ' Find out which items were dragged from this ListView
        '---------------------------------------------------------------------------------
        ReDim arrDragFromItems(0 To ListViewEx2.SelectedItems.Count)
        ' The selected items are copied into an array first, because the Insert and Remove calls
        ' below change the list while the loop runs.
        For i = 0 To ListViewEx2.SelectedItems.Count - 1
            'Collection to Array
            arrDragFromItems(i) = ListViewEx2.SelectedItems(i)
        Next

        '---------------------------------------------------------------------------------
        ' Move all of the selected items from the old position to the new position
        '---------------------------------------------------------------------------------
        For i = 0 To ListViewEx2.SelectedItems.Count - 1
            'Index for the first moved item
            intDragStart = intDragToIndex
            'Item to move
            objDragFromItem = arrDragFromItems(i)

            ' Heading rows cannot be moved. Once items have been moved in this loop, leaving it
            ' still runs the renumbering below.
            If objDragFromItem.Tag.ToString.Substring(0, 1) = "G" Then
                ' A heading as the first selected item ends the drop with no change. If earlier
                ' items were already moved, leaving the loop still runs the renumbering below.
                MsgBox("Ni kan inte flytta en rubrik.", MsgBoxStyle.Exclamation, "Fel")
                If i = 0 Then Exit Sub
                Exit For
            End If

            'Position where the item was dropped
            intDragToInsert = intDragStart

            'Skip item if it was dropped on itself
            If intDragToInsert = objDragFromItem.Index Then
                ' Dropping the first item onto itself does nothing. A later item landing on its
                ' own position stops the loop, and the moves made so far are kept.
                If i = 0 Then Exit Sub
                Exit For
            End If

            'Calculate insertion point for the item
            intDragToInsert = intDragStart + i

            'Clone the item dragged from the old position
            objDragToItemMove = CType(objDragFromItem.Clone(), ListViewItem)

            'Insert the cloned item below the item dropped on
            ListViewEx2.Items.Insert(intDragToInsert, objDragToItemMove)

            'Remove the original item
            ListViewEx2.Items.Remove(objDragFromItem)
        Next

        Ändradefält = True

        ' The first dragged item is kept before the rows are renumbered.
        startitem = arrDragFromItems(0)

        ' Walks the whole list top to bottom. Each heading adds one to the group and resets the
        ' position; each field adds one to the position. Example: G, I5, I7, G, I3 gives field 5
        ' group 1 sort 1, field 7 group 1 sort 2, and field 3 group 2 sort 1.
        intPos = 0 'Den interna positionen inom en grupp
        grupp = 0 'Grupperingsfält

        For Each item In ListViewEx2.Items
            fält = Nothing
            If item.Tag.ToString.Substring(0, 1) = "I" Then
                intPos = intPos + 1
                For Each synligfält As intressefält In fältarr
                    ' The id after the leading "I" is compared with each entry in fältarr. Option
                    ' Strict Off lets the string be compared with the id implicitly.
                    If synligfält.id = item.Tag.ToString.Substring(1, item.Tag.ToString.Length - 1) Then
                        fält = synligfält
                        Exit For
                    End If
                Next
            ElseIf item.Tag.ToString.Substring(0, 1) = "G" Then
                grupp = grupp + 1
                intPos = 0
            End If
            ' Heading rows leave fält as Nothing. Matched fields are updated both in fältarr and
            ' in Intressefält, so the in-memory list and the table agree.
            If Not fält Is Nothing Then
                fält.grupp = grupp
                fält.sort = intPos
                conn.Execute("UPDATE Intressefält SET Sortering = " & fält.sort & " WHERE ([Fält-ID] = " & fält.id & ")")
                conn.Execute("UPDATE Intressefält SET Gruppering = " & fält.grupp & " WHERE ([Fält-ID] = " & fält.id & ")")
            End If
            If startitem.Text = item.Text Then

            End If
        Next

    End Sub

    ''' <summary>
    ''' Accepts the drag as a move only when the data contains ListView selected items. For any
    ''' other data the effect is not set here, and the list will not accept the drop.
    ''' </summary>
    Private Sub ListViewEx2_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListViewEx2.DragEnter
        '---------------------------------------------------------------------------------
        ' Drag/drop operation entered the client area of the ListView control
        '---------------------------------------------------------------------------------
        Dim i As Integer

        '---------------------------------------------------------------------------------
        ' Only accept drag/drop if ListView items are being dragged (versus column header)
        '---------------------------------------------------------------------------------
        For i = 0 To e.Data.GetFormats().Length - 1
            If e.Data.GetFormats()(i).Equals("System.Windows.Forms.ListView+SelectedListViewItemCollection") Then
                'the data is dropable 
                e.Effect = DragDropEffects.Move
            End If
        Next

    End Sub

    ''' <summary>
    ''' While dragging over ListViewEx2, sets up automatic scrolling near the edges and tracks which
    ''' row is under the pointer.
    ''' </summary>
    Private Sub ListViewEx2_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles ListViewEx2.DragOver
        '---------------------------------------------------------------------------------
        ' Drag/drop operation is over the client area of the ListView control
        '---------------------------------------------------------------------------------
        Dim objTargetPoint As Point

        '---------------------------------------------------------------------------------
        ' Initialize
        objTargetPoint = New Point(CInt(0), CInt(0))

        ' The pointer position is given in screen coordinates and is converted to list coordinates
        ' below.
        With e
            objTargetPoint.X = .X
            objTargetPoint.Y = .Y
        End With

        '---------------------------------------------------------------------------------
        ' Convert target point coordinates to a point within the ListView client control
        '---------------------------------------------------------------------------------
        objTargetPoint = ListViewEx2.PointToClient(objTargetPoint)

        '---------------------------------------------------------------------------------
        ' Try to find the item in the ListView that the icon is being dragged over
        '---------------------------------------------------------------------------------
        mobjHoverItem = ListViewEx2.GetItemAt(objTargetPoint.X, objTargetPoint.Y)

        '---------------------------------------------------------------------------------
        ' Check if we need to scroll up or down the ListView
        '---------------------------------------------------------------------------------

        ' Check if at top of control
        '---------------------------------------------------------------------------------
        If objTargetPoint.Y <= (ListViewEx2.Font.Height \ 2) Then
            'If scrolling up control is not already active, make active
            mintScrollDirection = 0
            ' The scroll zones are half a font height deep. Example: with a 13-pixel font, 13 \ 2
            ' = 6, so Y at or below 6 selects direction 0 (top) and enables Timer1.
            Timer1.Enabled = True
        ElseIf objTargetPoint.Y >= (ListViewEx2.ClientSize.Height - (ListViewEx2.Font.Height \ 2)) Then
            '---------------------------------------------------------------------------------
            ' Check if at bottom of control
            '---------------------------------------------------------------------------------
            'If scrolling down control is not already active, make active
            mintScrollDirection = 1
            ' The matching band at the bottom of the client area selects direction 1. Anywhere
            ' between the two bands Timer1 is disabled.
            Timer1.Enabled = True
        Else
            '---------------------------------------------------------------------------------
            ' User is dragging in control so disable scrolling
            '---------------------------------------------------------------------------------
            Timer1.Enabled = False
        End If

        '---------------------------------------------------------------------------------
        ' Show data being dragged as a moving icon
        '---------------------------------------------------------------------------------
        e.Effect = DragDropEffects.Move

        With e
            objTargetPoint.X = .X
            objTargetPoint.Y = .Y
        End With

        '---------------------------------------------------------------------------------
        ' Convert target point coordinates to a point within the ListView client control
        '---------------------------------------------------------------------------------
        objTargetPoint = ListViewEx2.PointToClient(objTargetPoint)

        '---------------------------------------------------------------------------------
        ' Try to find the item in the ListView that the icon is being dragged over
        '---------------------------------------------------------------------------------
        mobjHoverItem = ListViewEx2.GetItemAt(objTargetPoint.X, objTargetPoint.Y)

        '---------------------------------------------------------------------------------
        ' If there is no item under the icon, nothing to do so exit
        '---------------------------------------------------------------------------------
        If IsNothing(mobjHoverItem) = True Then
            ' Over empty space the stored hover index is left unchanged.
            Exit Sub
        End If

        '---------------------------------------------------------------------------------
        ' If the item is not highlighted, highlight it to indicate item dragged over
        '---------------------------------------------------------------------------------
        If mintSavedHoverIndex = mobjHoverItem.Index Then
            ' mintSavedHoverIndex skips the redraw while the pointer stays on the same row, so the
            ' clear runs only when the hovered row changes.
            Exit Sub
        End If

        '---------------------------------------------------------------------------------
        ' Remove other highlighted items with a BeginUpdate/EndUpdate pair
        '---------------------------------------------------------------------------------
        ListViewEx2.BeginUpdate()
        ' BeginUpdate and EndUpdate wrap the clear so the list repaints once instead of once per
        ' item.
        ClearLVHighlight(ListViewEx2)
        ListViewEx2.EndUpdate()

        mintSavedHoverIndex = mobjHoverItem.Index

    End Sub
#End Region

    ''' <summary>
    ''' Goes through every item of the given list by index.
    ''' </summary>
    Private Sub ClearLVHighlight(ByVal objLV As ListView)
        Dim i As Integer

        For i = 0 To objLV.Items.Count - 1
        Next

    End Sub

End Class
