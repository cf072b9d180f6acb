' Fills ListView8 with the utrustning and rumsdel entries of the rooms in
' Markerathyresobjekt.rumcoll, or in CurrentFast.rumcoll when Markerathyresobjekt is Nothing.
' ComboBox7 can narrow the rooms to one room type, and the optional arguments of
' Visarumochutrustning can narrow the rows to one utrustning or one rumsdel, which switches the
' other category off. By default only entries whose from/tom period covers today are listed. When
' a single item is asked for, its entries that start later or have already ended are appended with
' a Fr.o.m. or T.o.m. marker. The column set is rebuilt on every call, and each row must add
' exactly as many cells as that layout has columns.
Partial Public Class frm_minaobjekt
    Inherits System.Windows.Forms.Form

#Region "lägg till rum och utrustning"

    ''' <summary>
    ''' Rebuilds ListView8 from scratch. With no arguments, every utrustning and rumsdel entry that
    ''' is current today is listed. Passing utrustning limits the rows to entries with that
    ''' utrustning.id and hides all rumsdel rows; passing rumsdel does the reverse. If both are
    ''' passed, rumsdel is applied second and wins. Rows are grouped per room in rumcoll order:
    ''' current utrustning, then that item's later or ended entries, then current rumsdel, then
    ''' their later or ended entries.
    ''' </summary>
    Public Sub Visarumochutrustning(Optional utrustning As cl_teknik.utrustning = Nothing, Optional rumsdel As cl_teknik.rumsdel = Nothing)
        Dim lvwt As ListViewItem
        ' -1 means nothing is selected in ComboBox7. That selects the all-rooms layout with an
        ' extra column holding each room's type name.
        Dim rumstyp As Long = -1
        Dim ch As ColumnHeader
        ' Filter codes used by every loop below: -1 lists all entries of the category, a positive
        ' id lists only that item, and 0 suppresses the category entirely.
        Dim utrustningid As Long = -1, rumsdelid As Long = -1
        ' CType throws if the selected item is not a horum. Only its rumstyp.id is kept, so every
        ' room of that type is listed, not just the selected room.
        If ComboBox7.SelectedItem IsNot Nothing Then rumstyp = CType(ComboBox7.SelectedItem, cl_teknik.horum).rumstyp.id
        ' Asking for one utrustning sets rumsdelid to 0, so the rumsdel sections below are
        ' skipped.
        If utrustning IsNot Nothing Then
            utrustningid = utrustning.id
            rumsdelid = 0
        End If
        ' Runs after the utrustning check, so when both arguments are given, utrustningid is reset
        ' to 0 and only the rumsdel filter remains.
        If rumsdel IsNot Nothing Then
            rumsdelid = rumsdel.id
            utrustningid = 0
        End If
        ' Both items and columns are cleared, because the column set depends on whether a room
        ' type is selected and on the användrumsdelar setting.
        ListView8.Items.Clear()
        ListView8.Columns.Clear()
        ' All-rooms layout with seven columns. Rum/Utrymme is fourth and receives rm.rumstyp.Namn,
        ' so rows built in the rumstyp = -1 branches add seven cells in this same order. The
        ' unnamed column carries the Fr.o.m./T.o.m. validity text.
        If rumstyp = -1 Then
            ch = ListView8.Columns.Add("Utrustning", 135, HorizontalAlignment.Left)
            ch = ListView8.Columns.Add("Modell", 135, HorizontalAlignment.Left)
            ch = ListView8.Columns.Add("Installerad", 135, HorizontalAlignment.Left)
            ch = ListView8.Columns.Add("Rum/Utrymme", 135, HorizontalAlignment.Left)
            ch = ListView8.Columns.Add("Garanti förfaller", 135, HorizontalAlignment.Left)
            ch = ListView8.Columns.Add("", 135, HorizontalAlignment.Left)
            ch = ListView8.Columns.Add("Notering", 135, HorizontalAlignment.Left)
        Else
            ' Only the first two headers depend on användrumsdelar; the rows below add six cells
            ' in either case.
            If DalrorioMDI.progsetting.användrumsdelar Then
                ch = ListView8.Columns.Add("Rumsdel/utrustning", 135, HorizontalAlignment.Left)
                ch = ListView8.Columns.Add("Utförande/Modell", 135, HorizontalAlignment.Left)
            Else
                ch = ListView8.Columns.Add("Utrustning", 135, HorizontalAlignment.Left)
                ch = ListView8.Columns.Add("Modell", 135, HorizontalAlignment.Left)
            End If
            ' The single-type layout has six columns. Rows built in the rumstyp > 0 branches add
            ' name, model, installed date, warranty, validity text and note in this order.
            ch = ListView8.Columns.Add("Installerad", 135, HorizontalAlignment.Left)
            ch = ListView8.Columns.Add("Garanti förfaller", 135, HorizontalAlignment.Left)
            ch = ListView8.Columns.Add("", 135, HorizontalAlignment.Left)
            ch = ListView8.Columns.Add("Notering", 135, HorizontalAlignment.Left)
        End If
        ' Markerathyresobjekt takes precedence, and CurrentFast is used only when it is Nothing.
        ' When both are Nothing, the list keeps its headers but gets no rows.
        If Markerathyresobjekt IsNot Nothing Then
            ' Each room is visited once. Its utrustning rows are added before its rumsdel rows, so
            ' the two categories interleave room by room.
            For Each rm As cl_teknik.horum In Markerathyresobjekt.rumcoll
                ' A room is listed only if its rumstyp.id equals the selected type. A selected
                ' type whose id is 0 or below matches neither this test nor the rumstyp = -1
                ' branch, so no rows are added.
                If rumstyp > 0 And rumstyp = rm.rumstyp.id Then
                    ' utrustningid = 0 means a rumsdel was requested, so the utrustning rows of
                    ' this room are skipped.
                    If rm.utrustning IsNot Nothing And utrustningid <> 0 Then
                        If rm.utrustning.Count > 0 Then
                            For Each ut As cl_teknik.rumutrustning In rm.utrustning
                                ' With -1 every entry passes; otherwise only entries for the
                                ' requested utrustning pass.
                                If utrustningid = -1 Or utrustningid = ut.utrustning.id Then
                                    ' Current entries only: started on or before today, and either
                                    ' ending today or later or left open with the placeholder
                                    ' "____-__-__". The values are compared with the text of
                                    ' Now.ToShortDateString. The ordering therefore follows the
                                    ' calendar only when both sides use the same fixed-width
                                    ' year-month-day layout.
                                    If ut.from <= Now.ToShortDateString And (ut.tom >= Now.ToShortDateString Or ut.tom = "____-__-__") Then
                                        ' The first cell is the item's Namn. The remaining cells
                                        ' follow the six-column single-type header order.
                                        lvwt = ListView8.Items.Add(ut.utrustning.Namn)
                                        lvwt.SubItems.Add(ut.modell)
                                        lvwt.SubItems.Add(ut.installationsdatum)
                                        lvwt.SubItems.Add(ut.garantiförfaller)
                                        ' These two tests on tom together add exactly one validity
                                        ' cell. It holds "T.o.m. " plus the end value when an end
                                        ' is set, or is empty for the open-ended placeholder, so
                                        ' the note stays in the last column.
                                        If ut.tom <> "____-__-__" Then
                                            lvwt.SubItems.Add("T.o.m. " & ut.tom)
                                        End If
                                        If ut.tom = "____-__-__" Then
                                            lvwt.SubItems.Add("")
                                        End If
                                        lvwt.SubItems.Add(ut.notering)
                                    End If
                                End If
                            Next
                            ' Only when one specific utrustning is requested are its later and
                            ' ended entries appended after the current ones. With a specific item,
                            ' each entry falls into exactly one group: current, starting after
                            ' today, or ended before today. The item's full history is therefore
                            ' shown with each entry once.
                            If utrustningid > 0 Then
                                For Each ut As cl_teknik.rumutrustning In rm.utrustning
                                    If utrustningid = -1 Or utrustningid = ut.utrustning.id Then
                                        ' The entry starts after today, so the validity cell shows
                                        ' "Fr.o.m. " followed by the from value.
                                        If ut.from > Now.ToShortDateString Then
                                            lvwt = ListView8.Items.Add(ut.utrustning.Namn)
                                            lvwt.SubItems.Add(ut.modell)
                                            lvwt.SubItems.Add(ut.installationsdatum)
                                            lvwt.SubItems.Add(ut.garantiförfaller)
                                            lvwt.SubItems.Add("Fr.o.m. " & ut.from)
                                            lvwt.SubItems.Add(ut.notering)
                                        ElseIf ut.tom < Now.ToShortDateString And ut.tom <> "____-__-__" Then
                                            ' The entry ended before today. The placeholder is
                                            ' excluded by the test above because an open-ended
                                            ' entry that has started was already listed as
                                            ' current.
                                            lvwt = ListView8.Items.Add(ut.utrustning.Namn)
                                            lvwt.SubItems.Add(ut.modell)
                                            lvwt.SubItems.Add(ut.installationsdatum)
                                            lvwt.SubItems.Add(ut.garantiförfaller)
                                            lvwt.SubItems.Add("T.o.m. " & ut.tom)
                                            lvwt.SubItems.Add(ut.notering)
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If
                    ' rumsdel rows appear only when the användrumsdelar setting is on and no
                    ' single utrustning was requested.
                    If rm.rumsdelar IsNot Nothing And DalrorioMDI.progsetting.användrumsdelar And rumsdelid <> 0 Then
                        For Each rmdl As cl_teknik.rumrumsdel In rm.rumsdelar
                            If rumsdelid = -1 Or rumsdelid = rmdl.rumsdel.id Then
                                ' Same current-period test as for utrustning, applied to the
                                ' rumsdel entry's from and tom.
                                If rmdl.from <= Now.ToShortDateString And (rmdl.tom >= Now.ToShortDateString Or rmdl.tom = "____-__-__") Then
                                    lvwt = ListView8.Items.Add(rmdl.rumsdel.Namn)
                                    lvwt.SubItems.Add(rmdl.modell)
                                    lvwt.SubItems.Add(rmdl.installationsdatum)
                                    ' rumsdel entries fill no warranty value, so an empty cell
                                    ' keeps validity and note under their own headers.
                                    lvwt.SubItems.Add("")
                                    If rmdl.tom <> "____-__-__" Then
                                        lvwt.SubItems.Add("T.o.m. " & rmdl.tom)
                                    End If
                                    If rmdl.tom = "____-__-__" Then
                                        lvwt.SubItems.Add("")
                                    End If
                                    lvwt.SubItems.Add(rmdl.notering)
                                End If
                            End If
                        Next
                        ' As with utrustning, later and ended rumsdel entries are appended only
                        ' when one rumsdel id was requested.
                        If rumsdelid > 0 Then
                            For Each rmdl As cl_teknik.rumrumsdel In rm.rumsdelar
                                If rumsdelid = -1 Or rumsdelid = rmdl.rumsdel.id Then
                                    ' Later entries get "Fr.o.m. " with the start value; the
                                    ' branch below handles ended ones, and open-ended started
                                    ' entries fall through both.
                                    If rmdl.from > Now.ToShortDateString Then
                                        lvwt = ListView8.Items.Add(rmdl.rumsdel.Namn)
                                        lvwt.SubItems.Add(rmdl.modell)
                                        lvwt.SubItems.Add(rmdl.installationsdatum)
                                        lvwt.SubItems.Add("")
                                        lvwt.SubItems.Add("Fr.o.m. " & rmdl.from)
                                        lvwt.SubItems.Add(rmdl.notering)
                                    ElseIf rmdl.tom < Now.ToShortDateString And rmdl.tom <> "____-__-__" Then
                                        lvwt = ListView8.Items.Add(rmdl.rumsdel.Namn)
                                        lvwt.SubItems.Add(rmdl.modell)
                                        lvwt.SubItems.Add(rmdl.installationsdatum)
                                        lvwt.SubItems.Add("")
                                        lvwt.SubItems.Add("T.o.m. " & rmdl.tom)
                                        lvwt.SubItems.Add(rmdl.notering)
                                    End If
                                End If
                            Next
                        End If
                    End If
                ElseIf rumstyp = -1 Then
                    ' All-rooms branch: every room in rumcoll is included. Each row carries
                    ' rm.rumstyp.Namn in fourth place to match the Rum/Utrymme column.
                    If rm.utrustning IsNot Nothing Then
                        ' Here the utrustningid <> 0 test sits beside the Count test rather than
                        ' the Nothing test. The effect matches the typed branch: utrustning rows
                        ' are skipped when a rumsdel was requested.
                        If rm.utrustning.Count > 0 And utrustningid <> 0 Then
                            For Each ut As cl_teknik.rumutrustning In rm.utrustning
                                If utrustningid = -1 Or utrustningid = ut.utrustning.id Then
                                    If ut.from <= Now.ToShortDateString And (ut.tom >= Now.ToShortDateString Or ut.tom = "____-__-__") Then
                                        lvwt = ListView8.Items.Add(ut.utrustning.Namn)
                                        lvwt.SubItems.Add(ut.modell)
                                        lvwt.SubItems.Add(ut.installationsdatum)
                                        ' The room-type name goes between the installed date and
                                        ' the warranty, giving seven cells per row.
                                        lvwt.SubItems.Add(rm.rumstyp.Namn)
                                        lvwt.SubItems.Add(ut.garantiförfaller)
                                        If ut.tom <> "____-__-__" Then
                                            lvwt.SubItems.Add("T.o.m. " & ut.tom)
                                        End If
                                        If ut.tom = "____-__-__" Then
                                            lvwt.SubItems.Add("")
                                        End If
                                        lvwt.SubItems.Add(ut.notering)
                                    End If
                                End If
                            Next
                            ' Same later/ended pass as in the typed branch, with the room-type
                            ' cell inserted before the warranty.
                            If utrustningid > 0 Then
                                For Each ut As cl_teknik.rumutrustning In rm.utrustning
                                    If utrustningid = -1 Or utrustningid = ut.utrustning.id Then
                                        If ut.from > Now.ToShortDateString Then
                                            lvwt = ListView8.Items.Add(ut.utrustning.Namn)
                                            lvwt.SubItems.Add(ut.modell)
                                            lvwt.SubItems.Add(ut.installationsdatum)
                                            lvwt.SubItems.Add(rm.rumstyp.Namn)
                                            lvwt.SubItems.Add(ut.garantiförfaller)
                                            lvwt.SubItems.Add("Fr.o.m. " & ut.from)
                                            lvwt.SubItems.Add(ut.notering)
                                        ElseIf ut.tom < Now.ToShortDateString And ut.tom <> "____-__-__" Then
                                            lvwt = ListView8.Items.Add(ut.utrustning.Namn)
                                            lvwt.SubItems.Add(ut.modell)
                                            lvwt.SubItems.Add(ut.installationsdatum)
                                            lvwt.SubItems.Add(rm.rumstyp.Namn)
                                            lvwt.SubItems.Add(ut.garantiförfaller)
                                            lvwt.SubItems.Add("T.o.m. " & ut.tom)
                                            lvwt.SubItems.Add(ut.notering)
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If
                    ' rumsdel rows in the all-rooms layout follow the same användrumsdelar and
                    ' rumsdelid conditions as in the typed branch.
                    If rm.rumsdelar IsNot Nothing And DalrorioMDI.progsetting.användrumsdelar And rumsdelid <> 0 Then
                        For Each rmdl As cl_teknik.rumrumsdel In rm.rumsdelar
                            If rumsdelid = -1 Or rumsdelid = rmdl.rumsdel.id Then
                                If rmdl.from <= Now.ToShortDateString And (rmdl.tom >= Now.ToShortDateString Or rmdl.tom = "____-__-__") Then
                                    lvwt = ListView8.Items.Add(rmdl.rumsdel.Namn)
                                    lvwt.SubItems.Add(rmdl.modell)
                                    lvwt.SubItems.Add(rmdl.installationsdatum)
                                    ' The room-type name followed by an empty warranty cell gives
                                    ' rumsdel rows seven cells as well.
                                    lvwt.SubItems.Add(rm.rumstyp.Namn)
                                    lvwt.SubItems.Add("")
                                    If rmdl.tom <> "____-__-__" Then
                                        lvwt.SubItems.Add("T.o.m. " & rmdl.tom)
                                    End If
                                    If rmdl.tom = "____-__-__" Then
                                        lvwt.SubItems.Add("")
                                    End If
                                    lvwt.SubItems.Add(rmdl.notering)
                                End If
                            End If
                        Next
                        If rumsdelid > 0 Then
                            For Each rmdl As cl_teknik.rumrumsdel In rm.rumsdelar
                                If rumsdelid = -1 Or rumsdelid = rmdl.rumsdel.id Then
                                    ' Later and ended rumsdel entries for a single requested
                                    ' rumsdel, with the room-type cell still in fourth place.
                                    If rmdl.from > Now.ToShortDateString Then
                                        lvwt = ListView8.Items.Add(rmdl.rumsdel.Namn)
                                        lvwt.SubItems.Add(rmdl.modell)
                                        lvwt.SubItems.Add(rmdl.installationsdatum)
                                        lvwt.SubItems.Add(rm.rumstyp.Namn)
                                        lvwt.SubItems.Add("")
                                        lvwt.SubItems.Add("Fr.o.m. " & rmdl.from)
                                        lvwt.SubItems.Add(rmdl.notering)
                                    ElseIf rmdl.tom < Now.ToShortDateString And rmdl.tom <> "____-__-__" Then
                                        lvwt = ListView8.Items.Add(rmdl.rumsdel.Namn)
                                        lvwt.SubItems.Add(rmdl.modell)
                                        lvwt.SubItems.Add(rmdl.installationsdatum)
                                        lvwt.SubItems.Add(rm.rumstyp.Namn)
                                        lvwt.SubItems.Add("")
                                        lvwt.SubItems.Add("T.o.m. " & rmdl.tom)
                                        lvwt.SubItems.Add(rmdl.notering)
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If
            Next
        ElseIf CurrentFast IsNot Nothing Then
            ' The CurrentFast path repeats the Markerathyresobjekt logic cell for cell over
            ' CurrentFast.rumcoll. A change to columns or filters in one path has to be made in
            ' the other as well, or rows will no longer line up with the headers.
            For Each rm As cl_teknik.horum In CurrentFast.rumcoll
                ' Same room-type match as in the first path; rooms of other types contribute
                ' nothing here.
                If rumstyp > 0 And rumstyp = rm.rumstyp.id Then
                    If rm.utrustning IsNot Nothing And utrustningid <> 0 Then
                        If rm.utrustning.Count > 0 Then
                            For Each ut As cl_teknik.rumutrustning In rm.utrustning
                                If utrustningid = -1 Or utrustningid = ut.utrustning.id Then
                                    ' Current-period test: from on or before today and tom today
                                    ' or later, or the open-ended placeholder.
                                    If ut.from <= Now.ToShortDateString And (ut.tom >= Now.ToShortDateString Or ut.tom = "____-__-__") Then
                                        lvwt = ListView8.Items.Add(ut.utrustning.Namn)
                                        lvwt.SubItems.Add(ut.modell)
                                        lvwt.SubItems.Add(ut.installationsdatum)
                                        lvwt.SubItems.Add(ut.garantiförfaller)
                                        If ut.tom <> "____-__-__" Then
                                            lvwt.SubItems.Add("T.o.m. " & ut.tom)
                                        End If
                                        If ut.tom = "____-__-__" Then
                                            lvwt.SubItems.Add("")
                                        End If
                                        lvwt.SubItems.Add(ut.notering)
                                    End If
                                End If
                            Next
                        End If
                        ' This check sits inside the Nothing test but outside the Count test. An
                        ' empty collection simply yields no iterations, so the result matches the
                        ' first path.
                        If utrustningid > 0 Then
                            For Each ut As cl_teknik.rumutrustning In rm.utrustning
                                If utrustningid = -1 Or utrustningid = ut.utrustning.id Then
                                    If ut.from > Now.ToShortDateString Then
                                        lvwt = ListView8.Items.Add(ut.utrustning.Namn)
                                        lvwt.SubItems.Add(ut.modell)
                                        lvwt.SubItems.Add(ut.installationsdatum)
                                        lvwt.SubItems.Add(ut.garantiförfaller)
                                        lvwt.SubItems.Add("Fr.o.m. " & ut.from)
                                        lvwt.SubItems.Add(ut.notering)
                                    ElseIf ut.tom < Now.ToShortDateString And ut.tom <> "____-__-__" Then
                                        lvwt = ListView8.Items.Add(ut.utrustning.Namn)
                                        lvwt.SubItems.Add(ut.modell)
                                        lvwt.SubItems.Add(ut.installationsdatum)
                                        lvwt.SubItems.Add(ut.garantiförfaller)
                                        lvwt.SubItems.Add("T.o.m. " & ut.tom)
                                        lvwt.SubItems.Add(ut.notering)
                                    End If
                                End If
                            Next
                        End If
                    End If
                    ' rumsdel section for the selected type from CurrentFast. It is skipped when
                    ' användrumsdelar is off or an utrustning was requested.
                    If rm.rumsdelar IsNot Nothing And DalrorioMDI.progsetting.användrumsdelar And rumsdelid <> 0 Then
                        For Each rmdl As cl_teknik.rumrumsdel In rm.rumsdelar
                            If rumsdelid = -1 Or rumsdelid = rmdl.rumsdel.id Then
                                If rmdl.from <= Now.ToShortDateString And (rmdl.tom >= Now.ToShortDateString Or rmdl.tom = "____-__-__") Then
                                    lvwt = ListView8.Items.Add(rmdl.rumsdel.Namn)
                                    lvwt.SubItems.Add(rmdl.modell)
                                    lvwt.SubItems.Add(rmdl.installationsdatum)
                                    ' An empty warranty cell keeps the six-column alignment for
                                    ' rumsdel rows.
                                    lvwt.SubItems.Add("")
                                    If rmdl.tom <> "____-__-__" Then
                                        lvwt.SubItems.Add("T.o.m. " & rmdl.tom)
                                    End If
                                    If rmdl.tom = "____-__-__" Then
                                        lvwt.SubItems.Add("")
                                    End If
                                    lvwt.SubItems.Add(rmdl.notering)
                                End If
                            End If
                        Next
                        ' Later and ended rumsdel entries are added only for a single requested
                        ' rumsdel id.
                        If rumsdelid > 0 Then
                            For Each rmdl As cl_teknik.rumrumsdel In rm.rumsdelar
                                If rumsdelid = -1 Or rumsdelid = rmdl.rumsdel.id Then
                                    If rmdl.from > Now.ToShortDateString Then
                                        lvwt = ListView8.Items.Add(rmdl.rumsdel.Namn)
                                        lvwt.SubItems.Add(rmdl.modell)
                                        lvwt.SubItems.Add(rmdl.installationsdatum)
                                        lvwt.SubItems.Add("")
                                        lvwt.SubItems.Add("Fr.o.m. " & rmdl.from)
                                        lvwt.SubItems.Add(rmdl.notering)
                                    ElseIf rmdl.tom < Now.ToShortDateString And rmdl.tom <> "____-__-__" Then
                                        lvwt = ListView8.Items.Add(rmdl.rumsdel.Namn)
                                        lvwt.SubItems.Add(rmdl.modell)
                                        lvwt.SubItems.Add(rmdl.installationsdatum)
                                        lvwt.SubItems.Add("")
                                        lvwt.SubItems.Add("T.o.m. " & rmdl.tom)
                                        lvwt.SubItems.Add(rmdl.notering)
                                    End If
                                End If
                            Next
                        End If
                    End If
                ElseIf rumstyp = -1 Then
                    ' All-rooms utrustning rows for CurrentFast, seven cells each, with
                    ' rm.rumstyp.Namn after the installed date.
                    If rm.utrustning IsNot Nothing And utrustningid <> 0 Then
                        If rm.utrustning.Count > 0 Then
                            For Each ut As cl_teknik.rumutrustning In rm.utrustning
                                If utrustningid = -1 Or utrustningid = ut.utrustning.id Then
                                    ' Same current-period test; an open-ended placeholder in tom
                                    ' always passes once from is on or before today.
                                    If ut.from <= Now.ToShortDateString And (ut.tom >= Now.ToShortDateString Or ut.tom = "____-__-__") Then
                                        lvwt = ListView8.Items.Add(ut.utrustning.Namn)
                                        lvwt.SubItems.Add(ut.modell)
                                        lvwt.SubItems.Add(ut.installationsdatum)
                                        lvwt.SubItems.Add(rm.rumstyp.Namn)
                                        lvwt.SubItems.Add(ut.garantiförfaller)
                                        If ut.tom <> "____-__-__" Then
                                            lvwt.SubItems.Add("T.o.m. " & ut.tom)
                                        End If
                                        If ut.tom = "____-__-__" Then
                                            lvwt.SubItems.Add("")
                                        End If
                                        lvwt.SubItems.Add(ut.notering)
                                    End If
                                End If
                            Next
                            ' Later and ended entries are added only for a single requested
                            ' utrustning, after all of that room's current ones.
                            If utrustningid > 0 Then
                                For Each ut As cl_teknik.rumutrustning In rm.utrustning
                                    If utrustningid = -1 Or utrustningid = ut.utrustning.id Then
                                        If ut.from > Now.ToShortDateString Then
                                            lvwt = ListView8.Items.Add(ut.utrustning.Namn)
                                            lvwt.SubItems.Add(ut.modell)
                                            lvwt.SubItems.Add(ut.installationsdatum)
                                            lvwt.SubItems.Add(rm.rumstyp.Namn)
                                            lvwt.SubItems.Add(ut.garantiförfaller)
                                            lvwt.SubItems.Add("Fr.o.m. " & ut.from)
                                            lvwt.SubItems.Add(ut.notering)
                                        ElseIf ut.tom < Now.ToShortDateString And ut.tom <> "____-__-__" Then
                                            lvwt = ListView8.Items.Add(ut.utrustning.Namn)
                                            lvwt.SubItems.Add(ut.modell)
                                            lvwt.SubItems.Add(ut.installationsdatum)
                                            lvwt.SubItems.Add(rm.rumstyp.Namn)
                                            lvwt.SubItems.Add(ut.garantiförfaller)
                                            lvwt.SubItems.Add("T.o.m. " & ut.tom)
                                            lvwt.SubItems.Add(ut.notering)
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If
                    ' rumsdel rows for every room of CurrentFast, again seven cells each with an
                    ' empty warranty slot.
                    If rm.rumsdelar IsNot Nothing And DalrorioMDI.progsetting.användrumsdelar And rumsdelid <> 0 Then
                        For Each rmdl As cl_teknik.rumrumsdel In rm.rumsdelar
                            If rumsdelid = -1 Or rumsdelid = rmdl.rumsdel.id Then
                                ' Current rumsdel entries only; later and ended ones are left to
                                ' the pass below.
                                If rmdl.from <= Now.ToShortDateString And (rmdl.tom >= Now.ToShortDateString Or rmdl.tom = "____-__-__") Then
                                    lvwt = ListView8.Items.Add(rmdl.rumsdel.Namn)
                                    lvwt.SubItems.Add(rmdl.modell)
                                    lvwt.SubItems.Add(rmdl.installationsdatum)
                                    lvwt.SubItems.Add(rm.rumstyp.Namn)
                                    lvwt.SubItems.Add("")
                                    If rmdl.tom <> "____-__-__" Then
                                        lvwt.SubItems.Add("T.o.m. " & rmdl.tom)
                                    End If
                                    If rmdl.tom = "____-__-__" Then
                                        lvwt.SubItems.Add("")
                                    End If
                                    lvwt.SubItems.Add(rmdl.notering)
                                End If
                            End If
                        Next
                        ' Last pass: later and ended entries of a single requested rumsdel, placed
                        ' after the current ones of the same room.
                        If rumsdelid > 0 Then
                            For Each rmdl As cl_teknik.rumrumsdel In rm.rumsdelar
                                If rumsdelid = -1 Or rumsdelid = rmdl.rumsdel.id Then
                                    If rmdl.from > Now.ToShortDateString Then
                                        lvwt = ListView8.Items.Add(rmdl.rumsdel.Namn)
                                        lvwt.SubItems.Add(rmdl.modell)
                                        lvwt.SubItems.Add(rmdl.installationsdatum)
                                        lvwt.SubItems.Add(rm.rumstyp.Namn)
                                        lvwt.SubItems.Add("")
                                        lvwt.SubItems.Add("Fr.o.m. " & rmdl.from)
                                        lvwt.SubItems.Add(rmdl.notering)
                                    ElseIf rmdl.tom < Now.ToShortDateString And rmdl.tom <> "____-__-__" Then
                                        ' Ended entries show "T.o.m. " with the end value.
                                        ' Open-ended entries never reach here because they already
                                        ' passed the current test.
                                        lvwt = ListView8.Items.Add(rmdl.rumsdel.Namn)
                                        lvwt.SubItems.Add(rmdl.modell)
                                        lvwt.SubItems.Add(rmdl.installationsdatum)
                                        lvwt.SubItems.Add(rm.rumstyp.Namn)
                                        lvwt.SubItems.Add("")
                                        lvwt.SubItems.Add("T.o.m. " & rmdl.tom)
                                        lvwt.SubItems.Add(rmdl.notering)
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If
            Next
        End If
    End Sub

#End Region

End Class
