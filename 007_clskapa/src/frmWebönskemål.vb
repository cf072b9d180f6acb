' Builds an input form from the visible rows of the Intressefält table, turns what the user enters
' into one "label:value;" string, and can load such a string back into the controls. It also lists
' and records yearly fee payments for the two queues named in GroupBox1 and GroupBox2. The caller
' sets progsetting, conn, hg, typcoll and omrcoll, then calls Sättfärg, which loads fältarr and
' has Visafält add the controls to Panel3. Each control is tagged with its intressefält and named
' by kind ("Textbox", "Checkbox", "Combobox", "Listview"). FylliFält and Button1_Click find
' controls by that name and tag, so both need Sättfärg to have run first. Visaår fills the two fee
' lists, and Button3_Click and Button4_Click write to SK_årsavgifter and then call Visaår again.
Imports ADODB
Imports FlexCell
Public Class frmWebönskemål

    ''' <summary>
    ''' Settings object: its colours col1 and col2, heading list intresseportal_rubriker and column
    ''' count intresseportal_kolumner drive Sättfärg and Visafält, so it must be set before Sättfärg
    ''' runs.
    ''' </summary>
    Public progsetting As progsettings
    ''' <summary>
    ''' Open ADODB connection used for the field definitions, the fee queries and the fee inserts
    ''' and updates; nothing in this form opens or closes it.
    ''' </summary>
    Public conn As Connection
    ''' <summary>
    ''' Supplies HyresgästID for the fee SQL, and the Namn, Personnummer, phone and epost values
    ''' that FylliFält copies into an empty form.
    ''' </summary>
    Public hg As hyresgäst
    ''' <summary>
    ''' Result the caller reads after the form closes. It holds the joined "label:value" string on
    ''' success. It is "" after cancel, after a failed required-field check, or when no field was
    ''' collected.
    ''' </summary>
    Public webönskemål As String = ""
    ''' <summary>
    ''' Source of the items for list-view fields labelled "Rum/Typ"; when Nothing, that list view
    ''' stays empty.
    ''' </summary>
    Public typcoll As TypCollection
    ''' <summary>
    ''' Source of the items for list-view fields labelled "Område" and for those labelled "Kö"; both
    ''' are filled from this same collection, and Nothing leaves them empty.
    ''' </summary>
    Public omrcoll As områdescoll

    ''' <summary>
    ''' Shared For Each variable: Sättfärg, Visafält, Button1_Click and FylliFält all loop with it.
    ''' After any of them it holds whatever entry that loop stopped on, so its value means nothing
    ''' between calls.
    ''' </summary>
    Dim ifält As intressefält
    ''' <summary>
    ''' Field definitions in Gruppering, Sortering order, rebuilt by Sättfärg. Visafält lays out
    ''' controls in this order, and Button1_Click uses it to turn a control's tag id back into a
    ''' label. It is Nothing until Sättfärg has run.
    ''' </summary>
    Dim fältarr As ArrayList
    Dim nl As String = vbCrLf

    ''' <summary>
    ''' Cancel: webönskemål is cleared before closing, so the caller reads "" and keeps nothing from
    ''' this form.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        webönskemål = ""
        Me.Close()
    End Sub


    ''' <summary>
    ''' Collects every tagged input control in Panel3 into label:value pairs joined by ';', in
    ''' Panel3.Controls order, which is the order Visafält added them. Checkboxes give -1 or 0, list
    ''' views give their checked item texts joined by ',', and all other controls give their Text.
    ''' Example: a text box "Postort" holding "Lund", an unchecked checkbox "X" and a list view
    ''' "Område" with A and B checked give "Postort:Lund;X:0;Område:A,B".
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim tagfält As intressefält
        Dim ctrl As System.Windows.Forms.Control
        Dim str As String = ""
        Dim s As String
        ' Set when any field with krav has empty trimmed text or no checked items. It is tested
        ' only after the loop, so every control is still visited and serialised.
        Dim svit As Boolean = False
        For Each ctrl In Panel3.Controls
            ' Reset for each control. Labels added by Visafält match none of the names below, so
            ' without this reset they would reuse the previous control's tag and be written a
            ' second time.
            tagfält = Nothing
            ' Name is the kind marker Visafält gives to every control of that kind, not a unique
            ' name. The four branches do the same thing, so any control with one of these names
            ' and a Tag is taken.
            If ctrl.Name = "Textbox" Then
                If ctrl.Tag IsNot Nothing Then
                    tagfält = ctrl.Tag

                End If

            ElseIf ctrl.Name = "Checkbox" Then
                If ctrl.Tag IsNot Nothing Then
                    tagfält = ctrl.Tag

                End If
            ElseIf ctrl.Name = "Combobox" Then
                If ctrl.Tag IsNot Nothing Then
                    tagfält = ctrl.Tag

                End If
            ElseIf ctrl.Name = "Listview" Then
                If ctrl.Tag IsNot Nothing Then
                    tagfält = ctrl.Tag

                End If

            End If
            If tagfält IsNot Nothing Then
                ' The tag is matched to fältarr by id, not by reference, and the label written
                ' comes from the fältarr entry. A control whose id has no entry in fältarr is
                ' skipped.
                For Each ifält In fältarr
                    If tagfält.id = ifält.id Then
                        If ctrl.Name = "Checkbox" Then
                            ' "-1" and "0" are strings that CBool turns back into True and False
                            ' when FylliFält restores the value.
                            If CType(ctrl, Windows.Forms.CheckBox).Checked Then
                                str &= ifält.label & ":-1;"
                            Else
                                str &= ifält.label & ":0;"
                            End If

                        ElseIf ctrl.Name = "Listview" Then
                            s = ""
                            ' A required list view counts as empty only when nothing is checked;
                            ' the checked texts are not validated.
                            If tagfält.krav And CType(ctrl, ListView).CheckedItems.Count = 0 Then
                                svit = True
                            End If


                            For Each itm As ListViewItem In CType(ctrl, Windows.Forms.ListView).CheckedItems
                                s &= itm.Text & ","
                            Next
                            ' Drops the trailing ',' so "A,B" is written rather than "A,B,". With
                            ' nothing checked, s stays "" and the entry is written as "label:".
                            If s.Length > 0 Then s = s.Substring(0, s.Length - 1)
                            str &= ifält.label & ":" & s & ";"
                        Else
                            ' Text boxes, text areas and drop-down lists land here. A DropDownList
                            ' combobox has Text "" while nothing is selected, so an unselected
                            ' required drop-down also fails. The required test trims the text, but
                            ' the stored value is the untrimmed Text.
                            If tagfält.krav And ctrl.Text.Trim = "" Then
                                svit = True
                            End If
                            str &= ifält.label & ":" & ctrl.Text & ";"
                        End If

                        ' Stops at the first fältarr entry with this id, so ids from the Fält-ID
                        ' column are treated as unique.
                        Exit For

                    End If
                Next
            End If
        Next


        ' When a required field is missing, the form stays open with webönskemål cleared, so the
        ' user can complete the field and press again.
        If svit Then
            MsgBox("Ni har inte angett värden i fält som är kravfyllda." & nl & nl & "Intresseanmälan är inte sparad.", MsgBoxStyle.Exclamation, "Fel")
            webönskemål = ""
        Else
            Try
                ' Removes the final ';'. When no control was collected, str is "" and Substring(0,
                ' -1) throws ArgumentOutOfRangeException; the Catch turns that into an empty
                ' result and the message below.
                str = str.Substring(0, str.Length - 1)
                webönskemål = str
                Button1.DialogResult = System.Windows.Forms.DialogResult.OK
            Catch ex As Exception
                webönskemål = ""
            End Try
            If webönskemål = "" Then
                MsgBox("Inga fält kunde registreras." & nl & "Inget önskemål sparades.", MsgBoxStyle.Critical, "Fel")
            End If
            ' Closes after a successful save and also after the nothing-registered message; only
            ' the required-field branch keeps the form open.
            Me.Close()
        End If



    End Sub

    ''' <summary>
    ''' Prepares the form: sizes Panel3, applies progsetting's two colours, reloads fältarr from the
    ''' visible Intressefält rows, then builds the controls through Visafält. progsetting and conn
    ''' must be set first. Visafält only adds to Panel3, so a second call adds a second set of
    ''' controls beside the first.
    ''' </summary>
    Sub Sättfärg()
        Dim sql As String = ""
        Dim rs As Recordset = Nothing
        Dim i As Integer = 0
        ' Leaves room for the scroll bar. Visafält derives the column positions and control widths
        ' from Panel3.Width, so this must come before it.
        Panel3.Width = Panel1.Width - VScrollBar1.Width
        Button1.BackColor = progsetting.col1
        Button2.BackColor = progsetting.col1
        Panel1.BackColor = progsetting.col2
        Panel2.BackColor = progsetting.col2
        Panel3.BackColor = progsetting.col1
        fältarr = New ArrayList
        ' Synlig = -1 selects rows stored as true. The ordering matters because Visafält starts a
        ' new heading whenever grupp differs from the previous entry, so unsorted rows would
        ' repeat headings.
        sql = "SELECT * FROM Intressefält WHERE Synlig = -1 ORDER BY Gruppering, Sortering;"
        rs = New Recordset
        rs.Open(sql, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        While rs.EOF = False
            ' A fresh object for each row. fältarr keeps references, and control tags later point
            ' at these same objects.
            ifält = New intressefält
            ifält.id = rs.Fields("Fält-ID").Value
            ifält.label = rs.Fields("Label").Value
            ifält.grupp = rs.Fields("Gruppering").Value
            ifält.sort = rs.Fields("Sortering").Value
            ifält.typ = rs.Fields("Typ").Value
            ifält.ddval = rs.Fields("DDVal").Value
            ' krav marks a field as required in Visafält and Button1_Click; here it is filled from
            ' the Visa column.
            ifält.krav = rs.Fields("Visa").Value
            fältarr.Add(ifält)
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing

        Visafält()

    End Sub

    ''' <summary>
    ''' Builds one label plus one input control for each fältarr entry inside Panel3, with a bold
    ''' heading before each group, then sizes Panel3 and sets up VScrollBar1. ystart is the running
    ''' top position. A finished row moves it down 42; a group change adds another 42 plus 20 for
    ''' the heading. With intresseportal_kolumner other than 1, fields fill two columns, left at
    ''' xstart and right at xstart2. With 1, every field goes in the left column.
    ''' </summary>
    Private Sub Visafält()

        Dim strings() As String
        Dim xstart As Integer = 12
        ' Right-column x position: with a 600-pixel panel it is 600 / 2 + 12 = 312.
        Dim xstart2 As Integer = Panel3.Width / 2 + 12
        Dim ystart As Integer = 14
        Dim index As Integer = 0
        Dim first As Boolean = True
        Dim lbl As Windows.Forms.Label
        Dim txt As Windows.Forms.TextBox
        Dim cmb As Windows.Forms.ComboBox
        Dim chk As Windows.Forms.CheckBox
        Dim actgrupp As Integer = 1
        Dim grp As GroupBox = Nothing
        Dim ctrl As Control = Nothing
        Dim ll As ListView
        ' Group headings come from this ';'-separated setting, and group n uses entry n - 1. With
        ' "A;B", group 1 gets "A" and group 2 gets "B". Group 3 falls out of range, the error is
        ' caught, and the heading becomes "Rubrik 3".
        Dim l As String = progsetting.intresseportal_rubriker
        If l <> "" Then
            strings = l.Split(";")
        End If

        ' The first heading is drawn for group 1 before the loop, because actgrupp starts at 1. If
        ' the first field has another grupp, the group-change branch below also draws that group's
        ' heading.
        lbl = New Windows.Forms.Label
        lbl.AutoSize = True
        lbl.Font = New Drawing.Font(Label1.Font, FontStyle.Bold)
        If l <> "" Then
            Try
                lbl.Text = strings(0)
            Catch ex As Exception
                lbl.Text = "Rubrik " & actgrupp
            End Try
        Else
            lbl.Text = "Rubrik " & actgrupp
        End If
        lbl.Left = xstart - 3
        lbl.Top = ystart
        Panel3.Controls.Add(lbl)
        ystart += 20
        For Each ifält In fältarr
            ' Left-column branch. It is taken at the start of a group, after a right-column field
            ' (first is True again), and for every field in single-column mode. Trace with two
            ' columns and fields A, B, C in group 1: A goes left at 34, B right at 34 and ystart
            ' becomes 76, C left at 76. A field D in group 2 then moves ystart to 118, its heading
            ' sits there, and D goes at 138.
            If first = True Or Not actgrupp = ifält.grupp Or progsetting.intresseportal_kolumner = 1 Then
                If Not actgrupp = ifält.grupp Then
                    ' A group change adds a 42-pixel gap and a 20-pixel heading before the field,
                    ' and resets first so this field starts the left column.
                    ystart += 42
                    first = True
                    lbl = New Windows.Forms.Label
                    lbl.AutoSize = True
                    lbl.Font = New Drawing.Font(Label1.Font, FontStyle.Bold)
                    If l <> "" Then
                        Try
                            lbl.Text = strings(ifält.grupp - 1)
                        Catch ex As Exception
                            lbl.Text = "Rubrik " & ifält.grupp
                        End Try
                    Else
                        lbl.Text = "Rubrik " & ifält.grupp
                    End If

                    lbl.Left = xstart - 3
                    lbl.Top = ystart
                    Panel3.Controls.Add(lbl)
                    ystart += 20
                Else
                    ' Single-column mode: the first field of a group sits directly under its
                    ' heading, and each later field moves down one 42-pixel row. In two-column
                    ' mode neither case applies, because the right-column branch already advanced
                    ' the row.
                    If progsetting.intresseportal_kolumner = 1 And actgrupp = ifält.grupp And first = True Then
                    ElseIf (progsetting.intresseportal_kolumner = 1) And (actgrupp = ifält.grupp) And (first = False) Then
                        ystart += 42
                    End If

                End If
                ' The label sits at ystart and the control 18 pixels below it. The Tag carries the
                ' intressefält and the Name carries the kind marker that Button1_Click and
                ' FylliFält look for. Required fields get ": *" on their label.
                If ifält.typ = "Textbox" Then
                    lbl = New Windows.Forms.Label
                    lbl.AutoSize = True
                    lbl.Text = ifält.label
                    If ifält.krav = True Then
                        lbl.Text = lbl.Text & ": *"
                    End If
                    lbl.Left = xstart - 3
                    lbl.Top = ystart
                    txt = New Windows.Forms.TextBox
                    txt.Name = "Textbox"
                    txt.Top = lbl.Top + 18
                    ' With a 600-pixel panel each control is 276 wide, so a left control spans 12
                    ' to 288 and the right column starts at 312.
                    txt.Width = Panel3.Width / 2 - 24
                    txt.Left = xstart
                    txt.Tag = ifält
                    ' Only text boxes and text areas get TabIndex from index, the field's position
                    ' in fältarr; drop-downs, checkboxes and list views keep their default order.
                    txt.TabIndex = index
                    ' Remembers the first field's control so it can be focused at the end. Index 0
                    ' always lands in this left branch, because first starts True. A list view as
                    ' the first field is never recorded, so then nothing is focused.
                    If index = 0 Then ctrl = txt
                    txt.BringToFront()
                    Panel3.Controls.Add(lbl)
                    Panel3.Controls.Add(txt)
                ElseIf ifält.typ = "Radiobutton" Then
                    lbl = New Windows.Forms.Label
                    lbl.AutoSize = True
                    lbl.Text = ifält.label
                    If ifält.krav = True Then
                        lbl.Text = lbl.Text & ": *"
                    End If
                    lbl.Left = xstart - 3
                    lbl.Top = ystart
                    cmb = New Windows.Forms.ComboBox
                    cmb.Name = "Combobox"
                    cmb.Tag = ifält
                    cmb.Width = Panel3.Width / 2 - 24
                    cmb.Left = xstart
                    cmb.Top = lbl.Top + 18
                    ' DropDownList limits Text to one of the options, so Button1_Click stores an
                    ' option string and FylliFält can reselect it through SelectedItem.
                    cmb.DropDownStyle = ComboBoxStyle.DropDownList
                    Dim sitems() As String = ifält.ddval.Split(";")
                    For Each itm As String In sitems
                        cmb.Items.Add(itm)
                    Next
                    cmb.BringToFront()
                    If index = 0 Then ctrl = cmb
                    Panel3.Controls.Add(lbl)
                    Panel3.Controls.Add(cmb)

                ElseIf ifält.typ = "Checkbox" And ifält.ddval = "" Then
                    ' A Checkbox field with empty ddval is a single checkbox whose own text is the
                    ' label. It has no separate Label control and sits 16 pixels down, in line
                    ' with controls that are placed under labels.
                    chk = New Windows.Forms.CheckBox
                    chk.Name = "Checkbox"
                    chk.Tag = ifält
                    chk.Left = xstart
                    chk.Top = ystart + 16
                    chk.Width = Panel3.Width / 2 - 24
                    chk.Text = ifält.label
                    If ifält.krav = True Then
                        chk.Text = chk.Text & " *"
                    End If
                    If index = 0 Then ctrl = chk
                    Panel3.Controls.Add(chk)

                ElseIf ifält.typ = "Checkbox" And ifält.ddval <> "" Then
                    Dim col As New Collection

                    ' A Checkbox field with non-empty ddval becomes a checkable list view. The
                    ' ddval text only selects this branch. The items come from omrcoll or typcoll,
                    ' chosen by the label, and any other label gives an empty list.
                    lbl = New Windows.Forms.Label
                    lbl.AutoSize = True
                    lbl.Text = ifält.label
                    If ifält.krav = True Then
                        lbl.Text = lbl.Text & ": *"
                    End If
                    lbl.Left = xstart - 3
                    lbl.Top = ystart
                    Panel3.Controls.Add(lbl)

                    ll = New ListView
                    ll.Name = "Listview"
                    ll.CheckBoxes = True
                    ll.GridLines = True
                    ll.FullRowSelect = True
                    ll.View = View.List
                    ' "Område" and "Kö" both list o.Namn for every item in omrcoll.
                    If ifält.label = "Område" Then
                        If omrcoll IsNot Nothing Then
                            For Each o As område In omrcoll
                                ll.Items.Add(o.Namn)
                            Next
                        End If
                    ElseIf ifält.label = "Kö" Then
                        If omrcoll IsNot Nothing Then
                            For Each o As område In omrcoll
                                ll.Items.Add(o.Namn)
                            Next
                        End If
                    ElseIf ifält.label = "Rum/Typ" Then
                        If typcoll IsNot Nothing Then
                            For Each t As Typ In typcoll
                                ll.Items.Add(t.Namn)
                            Next
                        End If
                    End If
                    ll.Tag = ifält
                    ll.Left = xstart
                    ll.Top = ystart + 16
                    ' The list view is 46 pixels high, taller than the other controls, so ystart
                    ' moves 24 extra. Every later row shifts down by that much, including a
                    ' right-column partner placed after it in the same row.
                    ystart += 24
                    ll.Height = 46
                    ll.Width = Panel3.Width / 2 - 24
                    ll.BringToFront()
                    Panel3.Controls.Add(ll)

                ElseIf ifält.typ = "Dropdown" Then
                    lbl = New Windows.Forms.Label
                    lbl.AutoSize = True
                    lbl.Text = ifält.label
                    If ifält.krav = True Then
                        lbl.Text = lbl.Text & ": *"
                    End If
                    lbl.Left = xstart - 3
                    lbl.Top = ystart
                    cmb = New Windows.Forms.ComboBox
                    cmb.Name = "Combobox"
                    cmb.Tag = ifält
                    cmb.Width = Panel3.Width / 2 - 24
                    cmb.Top = lbl.Top + 18
                    cmb.Left = xstart
                    cmb.DropDownStyle = ComboBoxStyle.DropDownList
                    cmb.BringToFront()
                    Dim sitems() As String = ifält.ddval.Split(";")
                    For Each itm As String In sitems
                        cmb.Items.Add(itm)
                    Next
                    If index = 0 Then ctrl = cmb

                    Panel3.Controls.Add(lbl)
                    Panel3.Controls.Add(cmb)
                ElseIf ifält.typ = "Textarea" Then
                    lbl = New Windows.Forms.Label
                    lbl.AutoSize = True
                    lbl.Text = ifält.label
                    If ifält.krav = True Then
                        lbl.Text = lbl.Text & ": *"
                    End If
                    lbl.Left = xstart - 3
                    lbl.Top = ystart
                    txt = New Windows.Forms.TextBox
                    txt.Name = "Textbox"
                    txt.Tag = ifält
                    txt.Multiline = True
                    txt.Width = Panel3.Width / 2 - 24
                    txt.Top = lbl.Top + 18
                    txt.Left = xstart
                    txt.TabIndex = index
                    txt.BringToFront()
                    If index = 0 Then ctrl = txt
                    Panel3.Controls.Add(lbl)
                    Panel3.Controls.Add(txt)
                End If
                ' With two columns, the next field of the same group goes to the right column.
                first = False
            Else
                If Not actgrupp = ifält.grupp Then ystart += 20
                ' Right-column branch, reached only in two-column mode, for the second field of a
                ' row in the same group. The controls are built as on the left but at xstart2, and
                ' none of them is recorded for initial focus.
                If ifält.typ = "Textbox" Then
                    lbl = New Windows.Forms.Label
                    lbl.AutoSize = True
                    lbl.Text = ifält.label
                    If ifält.krav = True Then
                        lbl.Text = lbl.Text & ": *"
                    End If
                    lbl.Left = xstart2 - 3
                    lbl.Top = ystart
                    txt = New Windows.Forms.TextBox
                    txt.Name = "Textbox"
                    txt.Tag = ifält
                    txt.Top = lbl.Top + 18
                    txt.Width = Panel3.Width / 2 - 24
                    txt.Left = xstart2
                    txt.TabIndex = index
                    txt.BringToFront()
                    Panel3.Controls.Add(lbl)
                    Panel3.Controls.Add(txt)
                ElseIf ifält.typ = "Radiobutton" Then
                    lbl = New Windows.Forms.Label
                    lbl.AutoSize = True
                    lbl.Text = ifält.label
                    If ifält.krav = True Then
                        lbl.Text = lbl.Text & ": *"
                    End If
                    lbl.Left = xstart2 - 3
                    lbl.Top = ystart
                    cmb = New Windows.Forms.ComboBox
                    cmb.Name = "Combobox"
                    cmb.Tag = ifält
                    cmb.Top = lbl.Top + 18
                    cmb.Width = Panel3.Width / 2 - 24
                    cmb.Left = xstart2
                    cmb.DropDownStyle = ComboBoxStyle.DropDownList
                    cmb.BringToFront()
                    Dim sitems() As String = ifält.ddval.Split(";")
                    For Each itm As String In sitems
                        cmb.Items.Add(itm)
                    Next
                    Panel3.Controls.Add(lbl)
                    Panel3.Controls.Add(cmb)
                ElseIf ifält.typ = "Checkbox" And ifält.ddval = "" Then
                    chk = New Windows.Forms.CheckBox
                    chk.Name = "Checkbox"
                    chk.Tag = ifält
                    chk.Top = ystart + 16
                    chk.Text = ifält.label
                    If ifält.krav = True Then
                        chk.Text = chk.Text & " *"
                    End If
                    chk.Width = Panel3.Width / 2 - 24
                    chk.Left = xstart2
                    Panel3.Controls.Add(chk)

                ElseIf ifält.typ = "Checkbox" And ifält.ddval <> "" Then
                    Dim col As New Collection

                    lbl = New Windows.Forms.Label
                    lbl.AutoSize = True
                    lbl.Text = ifält.label
                    If ifält.krav = True Then
                        lbl.Text = lbl.Text & ": *"
                    End If
                    lbl.Left = xstart2 - 3
                    lbl.Top = ystart
                    Panel3.Controls.Add(lbl)

                    ll = New ListView
                    ll.Name = "Listview"
                    ll.CheckBoxes = True
                    ll.GridLines = True
                    ll.FullRowSelect = True
                    ll.View = View.List
                    If ifält.label = "Område" Then
                        If omrcoll IsNot Nothing Then
                            For Each o As område In omrcoll
                                ll.Items.Add(o.Namn)
                            Next
                        End If
                    ElseIf ifält.label = "Kö" Then
                        If omrcoll IsNot Nothing Then
                            For Each o As område In omrcoll
                                ll.Items.Add(o.Namn)
                            Next
                        End If
                    ElseIf ifält.label = "Rum/Typ" Then
                        If typcoll IsNot Nothing Then
                            For Each t As Typ In typcoll
                                ll.Items.Add(t.Namn)
                            Next
                        End If
                    End If
                    ll.Tag = ifält
                    ll.Left = xstart2
                    ll.Top = ystart + 16
                    ystart += 24
                    ll.Height = 46
                    ll.Width = Panel3.Width / 2 - 24
                    ll.BringToFront()
                    Panel3.Controls.Add(ll)

                ElseIf ifält.typ = "Dropdown" Then
                    lbl = New Windows.Forms.Label
                    lbl.AutoSize = True
                    lbl.Text = ifält.label
                    If ifält.krav = True Then
                        lbl.Text = lbl.Text & ": *"
                    End If
                    lbl.Left = xstart2 - 3
                    lbl.Top = ystart
                    cmb = New Windows.Forms.ComboBox
                    cmb.Name = "Combobox"
                    cmb.Tag = ifält
                    cmb.Width = Panel3.Width / 2 - 24
                    cmb.Top = lbl.Top + 18
                    cmb.Left = xstart2
                    cmb.DropDownStyle = ComboBoxStyle.DropDownList
                    cmb.BringToFront()
                    Dim sitems() As String = ifält.ddval.Split(";")
                    For Each itm As String In sitems
                        cmb.Items.Add(itm)
                    Next

                    Panel3.Controls.Add(lbl)
                    Panel3.Controls.Add(cmb)
                ElseIf ifält.typ = "Textarea" Then
                    lbl = New Windows.Forms.Label
                    lbl.AutoSize = True
                    lbl.Text = ifält.label
                    If ifält.krav = True Then
                        lbl.Text = lbl.Text & ": *"
                    End If
                    lbl.Left = xstart2 - 3
                    lbl.Top = ystart
                    txt = New Windows.Forms.TextBox
                    txt.Name = "Textbox"
                    txt.Tag = ifält
                    txt.Multiline = True
                    txt.Width = Panel3.Width / 2 - 24
                    txt.Top = lbl.Top + 18
                    txt.Left = xstart2
                    txt.TabIndex = index
                    txt.BringToFront()
                    Panel3.Controls.Add(lbl)
                    Panel3.Controls.Add(txt)
                End If
                ' Completes the row: the next field starts in the left column, one 42-pixel row
                ' lower.
                first = True
                ystart += 42
            End If
            ' index counts every field placed, so after the loop it equals fältarr.Count and
            ' becomes the buttons' TabIndex.
            index += 1
            ' The previous field's group, compared on the next pass to detect a group change.
            actgrupp = ifält.grupp
        Next
        ' Scrolling is turned on when the content plus one row of margin is taller than the scroll
        ' bar. Maximum = ystart + 80 - bar height, so with ystart 600 and a 400-pixel bar it is
        ' 280. A WinForms scroll bar stops at Maximum - LargeChange + 1, so the user can scroll to
        ' 271.
        If ystart + 42 > VScrollBar1.Height Then
            Panel3.Height = VScrollBar1.Height * 2
            VScrollBar1.Enabled = True
            VScrollBar1.Minimum = 0
            VScrollBar1.Maximum = ystart + 80 - VScrollBar1.Height
            VScrollBar1.SmallChange = 2
            VScrollBar1.LargeChange = 10
        Else
            Panel3.Height = VScrollBar1.Height * 2
            VScrollBar1.Enabled = False
        End If
        ' Panel3's final height is the content bottom plus 40. VScrollBar1_Scroll moves this whole
        ' panel rather than scrolling inside it.
        Panel3.Height = ystart + 40
        ' The save and cancel buttons follow all the fields in tab order.
        Button1.TabIndex = index
        index += 1
        Button2.TabIndex = index


        ' Focus goes to the first field's control when that control is a text box, text area,
        ' drop-down or checkbox.
        If ctrl IsNot Nothing Then ctrl.Focus()
        Button1.Enabled = True

    End Sub

    ''' <summary>
    ''' Variant of Visafält aimed at the FlexCell grid Grid1. It adds a grid row for each field and
    ''' writes the label text, with ": *" for required fields, through Grid1.Cell(xcell, 1). Column
    ''' 2 is left empty or made a checkbox cell. List-view, drop-down and text-area fields on the
    ''' left, and every right-column field, are still built as Panel3 controls with Visafält's
    ''' coordinates and ystart steps. The scroll bar, tab order and focus are then set the same way.
    ''' </summary>
    Private Sub VisaGridfält()
        Dim strings() As String
        Dim xstart As Integer = 12
        Dim xstart2 As Integer = Panel3.Width / 2 + 12
        Dim ystart As Integer = 14
        Dim index As Integer = 0
        Dim first As Boolean = True
        Dim lbl As Windows.Forms.Label
        Dim txt As Windows.Forms.TextBox
        Dim cmb As Windows.Forms.ComboBox
        Dim chk As Windows.Forms.CheckBox
        Dim actgrupp As Integer = 1
        Dim grp As GroupBox = Nothing
        Dim ctrl As Control = Nothing
        Dim ll As ListView
        Dim l As String = progsetting.intresseportal_rubriker
        Dim ycell As Integer = 1
        Dim xcell As Integer = 1

        ' Grid1 starts with two rows and gains one for each field, so n fields end with n + 2
        ' rows.
        Grid1.Rows = 2
        If l <> "" Then
            strings = l.Split(";")

        End If
        Grid1.Cell(xcell, 1).FontSize = 12
        Grid1.Cell(xcell, 1).Text = strings(0)

        For Each ifält In fältarr
            Grid1.Rows += 1
            If first = True Or Not actgrupp = ifält.grupp Or progsetting.intresseportal_kolumner = 1 Then
                If Not actgrupp = ifält.grupp Then
                    Grid1.Cell(xcell, 1).FontSize = 12
                    Grid1.Cell(xcell, 1).Text = strings(ifält.grupp - 1)
                Else
                    If progsetting.intresseportal_kolumner = 1 And actgrupp = ifält.grupp And first = True Then
                    ElseIf (progsetting.intresseportal_kolumner = 1) And (actgrupp = ifält.grupp) And (first = False) Then
                        ystart += 42
                    End If

                End If
                If ifält.typ = "Textbox" Then
                    Grid1.Cell(xcell, 1).Text = ifält.label
                    If ifält.krav = True Then
                        Grid1.Cell(xcell, 1).Text = Grid1.Cell(xcell, 1).Text & ": *"
                    End If
                    Grid1.Cell(xcell, 2).Text = ""
                ElseIf ifält.typ = "Radiobutton" Then
                    Dim sitems() As String = ifält.ddval.Split(";")
                    Grid1.Cell(xcell, 1).Text = ifält.label
                    If ifält.krav = True Then
                        Grid1.Cell(xcell, 1).Text = Grid1.Cell(xcell, 1).Text & ": *"
                    End If
                    Grid1.Cell(xcell, 2).Text = ""

                ElseIf ifält.typ = "Checkbox" And ifält.ddval = "" Then
                    Grid1.Cell(xcell, 1).Text = ifält.label
                    If ifält.krav = True Then
                        Grid1.Cell(xcell, 1).Text = Grid1.Cell(xcell, 1).Text & ": *"
                    End If
                    ' CellTypeEnum.CheckBox makes the value cell a FlexCell checkbox instead of a
                    ' text cell.
                    Grid1.Cell(xcell, 2).CellType = CellTypeEnum.CheckBox

                ElseIf ifält.typ = "Checkbox" And ifält.ddval <> "" Then
                    Dim col As New Collection

                    lbl = New Windows.Forms.Label
                    lbl.AutoSize = True
                    lbl.Text = ifält.label
                    If ifält.krav = True Then
                        lbl.Text = lbl.Text & ": *"
                    End If
                    lbl.Left = xstart - 3
                    lbl.Top = ystart
                    Panel3.Controls.Add(lbl)

                    ll = New ListView
                    ll.Name = "Listview"
                    ll.CheckBoxes = True
                    ll.GridLines = True
                    ll.FullRowSelect = True
                    ll.View = View.List
                    If ifält.label = "Område" Then
                        If omrcoll IsNot Nothing Then
                            For Each o As område In omrcoll
                                ll.Items.Add(o.Namn)
                            Next
                        End If
                    ElseIf ifält.label = "Kö" Then
                        If omrcoll IsNot Nothing Then
                            For Each o As område In omrcoll
                                ll.Items.Add(o.Namn)
                            Next
                        End If
                    ElseIf ifält.label = "Rum/Typ" Then
                        If typcoll IsNot Nothing Then
                            For Each t As Typ In typcoll
                                ll.Items.Add(t.Namn)
                            Next
                        End If
                    End If
                    ll.Tag = ifält
                    ll.Left = xstart
                    ll.Top = ystart + 16
                    ystart += 24
                    ll.Height = 46
                    ll.Width = Panel3.Width / 2 - 24
                    ll.BringToFront()
                    Panel3.Controls.Add(ll)

                ElseIf ifält.typ = "Dropdown" Then
                    lbl = New Windows.Forms.Label
                    lbl.AutoSize = True
                    lbl.Text = ifält.label
                    If ifält.krav = True Then
                        lbl.Text = lbl.Text & ": *"
                    End If
                    lbl.Left = xstart - 3
                    lbl.Top = ystart
                    cmb = New Windows.Forms.ComboBox
                    cmb.Name = "Combobox"
                    cmb.Tag = ifält
                    cmb.Width = Panel3.Width / 2 - 24
                    cmb.Top = lbl.Top + 18
                    cmb.Left = xstart
                    cmb.DropDownStyle = ComboBoxStyle.DropDownList
                    cmb.BringToFront()
                    Dim sitems() As String = ifält.ddval.Split(";")
                    For Each itm As String In sitems
                        cmb.Items.Add(itm)
                    Next
                    If index = 0 Then ctrl = cmb

                    Panel3.Controls.Add(lbl)
                    Panel3.Controls.Add(cmb)
                ElseIf ifält.typ = "Textarea" Then
                    lbl = New Windows.Forms.Label
                    lbl.AutoSize = True
                    lbl.Text = ifält.label
                    If ifält.krav = True Then
                        lbl.Text = lbl.Text & ": *"
                    End If
                    lbl.Left = xstart - 3
                    lbl.Top = ystart
                    txt = New Windows.Forms.TextBox
                    txt.Name = "Textbox"
                    txt.Tag = ifält
                    txt.Multiline = True
                    txt.Width = Panel3.Width / 2 - 24
                    txt.Top = lbl.Top + 18
                    txt.Left = xstart
                    txt.TabIndex = index
                    txt.BringToFront()
                    If index = 0 Then ctrl = txt
                    Panel3.Controls.Add(lbl)
                    Panel3.Controls.Add(txt)
                End If
                first = False
            Else
                If Not actgrupp = ifält.grupp Then ystart += 20
                If ifält.typ = "Textbox" Then
                    lbl = New Windows.Forms.Label
                    lbl.AutoSize = True
                    lbl.Text = ifält.label
                    If ifält.krav = True Then
                        lbl.Text = lbl.Text & ": *"
                    End If
                    lbl.Left = xstart2 - 3
                    lbl.Top = ystart
                    txt = New Windows.Forms.TextBox
                    txt.Name = "Textbox"
                    txt.Tag = ifält
                    txt.Top = lbl.Top + 18
                    txt.Width = Panel3.Width / 2 - 24
                    txt.Left = xstart2
                    txt.TabIndex = index
                    txt.BringToFront()
                    Panel3.Controls.Add(lbl)
                    Panel3.Controls.Add(txt)
                ElseIf ifält.typ = "Radiobutton" Then
                    lbl = New Windows.Forms.Label
                    lbl.AutoSize = True
                    lbl.Text = ifält.label
                    If ifält.krav = True Then
                        lbl.Text = lbl.Text & ": *"
                    End If
                    lbl.Left = xstart2 - 3
                    lbl.Top = ystart
                    cmb = New Windows.Forms.ComboBox
                    cmb.Name = "Combobox"
                    cmb.Tag = ifält
                    cmb.Top = lbl.Top + 18
                    cmb.Width = Panel3.Width / 2 - 24
                    cmb.Left = xstart2
                    cmb.DropDownStyle = ComboBoxStyle.DropDownList
                    cmb.BringToFront()
                    Dim sitems() As String = ifält.ddval.Split(";")
                    For Each itm As String In sitems
                        cmb.Items.Add(itm)
                    Next
                    Panel3.Controls.Add(lbl)
                    Panel3.Controls.Add(cmb)
                ElseIf ifält.typ = "Checkbox" And ifält.ddval = "" Then
                    chk = New Windows.Forms.CheckBox
                    chk.Name = "Checkbox"
                    chk.Tag = ifält
                    chk.Top = ystart + 16
                    chk.Text = ifält.label
                    If ifält.krav = True Then
                        lbl.Text = lbl.Text & " *"
                    End If
                    chk.Width = Panel3.Width / 2 - 24
                    chk.Left = xstart2
                    Panel3.Controls.Add(chk)

                ElseIf ifält.typ = "Checkbox" And ifält.ddval <> "" Then
                    Dim col As New Collection

                    lbl = New Windows.Forms.Label
                    lbl.AutoSize = True
                    lbl.Text = ifält.label
                    If ifält.krav = True Then
                        lbl.Text = lbl.Text & ": *"
                    End If
                    lbl.Left = xstart2 - 3
                    lbl.Top = ystart
                    Panel3.Controls.Add(lbl)

                    ll = New ListView
                    ll.Name = "Listview"
                    ll.CheckBoxes = True
                    ll.GridLines = True
                    ll.FullRowSelect = True
                    ll.View = View.List
                    If ifält.label = "Område" Then
                        For Each o As område In omrcoll
                            ll.Items.Add(o.Namn)
                        Next
                    ElseIf ifält.label = "Kö" Then
                        If omrcoll IsNot Nothing Then
                            For Each o As område In omrcoll
                                ll.Items.Add(o.Namn)
                            Next
                        End If
                    ElseIf ifält.label = "Rum/Typ" Then
                        For Each t As Typ In typcoll
                            ll.Items.Add(t.Namn)
                        Next
                    End If
                    ll.Tag = ifält
                    ll.Left = xstart2
                    ll.Top = ystart + 16
                    ystart += 24
                    ll.Height = 46
                    ll.Width = Panel3.Width / 2 - 24
                    ll.BringToFront()
                    Panel3.Controls.Add(ll)

                ElseIf ifält.typ = "Dropdown" Then
                    lbl = New Windows.Forms.Label
                    lbl.AutoSize = True
                    lbl.Text = ifält.label
                    If ifält.krav = True Then
                        lbl.Text = lbl.Text & ": *"
                    End If
                    lbl.Left = xstart2 - 3
                    lbl.Top = ystart
                    cmb = New Windows.Forms.ComboBox
                    cmb.Name = "Combobox"
                    cmb.Tag = ifält
                    cmb.Width = Panel3.Width / 2 - 24
                    cmb.Top = lbl.Top + 18
                    cmb.Left = xstart2
                    cmb.DropDownStyle = ComboBoxStyle.DropDownList
                    cmb.BringToFront()
                    Dim sitems() As String = ifält.ddval.Split(";")
                    For Each itm As String In sitems
                        cmb.Items.Add(itm)
                    Next

                    Panel3.Controls.Add(lbl)
                    Panel3.Controls.Add(cmb)
                ElseIf ifält.typ = "Textarea" Then
                    lbl = New Windows.Forms.Label
                    lbl.AutoSize = True
                    lbl.Text = ifält.label
                    If ifält.krav = True Then
                        lbl.Text = lbl.Text & ": *"
                    End If
                    lbl.Left = xstart2 - 3
                    lbl.Top = ystart
                    txt = New Windows.Forms.TextBox
                    txt.Name = "Textbox"
                    txt.Tag = ifält
                    txt.Multiline = True
                    txt.Width = Panel3.Width / 2 - 24
                    txt.Top = lbl.Top + 18
                    txt.Left = xstart2
                    txt.TabIndex = index
                    txt.BringToFront()
                    Panel3.Controls.Add(lbl)
                    Panel3.Controls.Add(txt)
                End If
                first = True
                ystart += 42
            End If
            index += 1
            actgrupp = ifält.grupp
        Next
        If ystart + 42 > VScrollBar1.Height Then
            Panel3.Height = VScrollBar1.Height * 2
            VScrollBar1.Enabled = True
            VScrollBar1.Minimum = 0
            VScrollBar1.Maximum = ystart + 80 - VScrollBar1.Height
            VScrollBar1.SmallChange = 2
            VScrollBar1.LargeChange = 10
        Else
            Panel3.Height = VScrollBar1.Height * 2
            VScrollBar1.Enabled = False
        End If
        Panel3.Height = ystart + 40
        Button1.TabIndex = index
        index += 1
        Button2.TabIndex = index


        If ctrl IsNot Nothing Then ctrl.Focus()
        Button1.Enabled = True
    End Sub

    ''' <summary>
    ''' Fills the controls Visafält built. With txtval = "" it copies values from hg into text boxes
    ''' whose tag label is one of a fixed set of names. Otherwise it parses the label:value pairs
    ''' written by Button1_Click and sets each matching control according to its kind. Matching is
    ''' by label text, so a label renamed in Intressefält no longer picks up saved values. It must
    ''' run after Sättfärg, which fills fältarr and Panel3.
    ''' </summary>
    Public Sub FylliFält(ByVal txtval As String)
        Dim str() As String
        Dim str2() As String
        If txtval = "" Then
            ' Only fields present in fältarr are prefilled, and only when their control is a text
            ' box; fields of other kinds with these labels stay as built.
            For Each ifält In fältarr
                If ifält.label = "Sökande förnamn" Then
                    ' hg.Namn is split on single spaces, and the first word goes to the first-name
                    ' box: "X Y" gives X.
                    str2 = hg.Namn.Split(" ")
                    For Each ctrl As Windows.Forms.Control In Panel3.Controls
                        If ctrl.Name = "Textbox" Then
                            If ctrl.Tag IsNot Nothing Then
                                Dim intsf As intressefält = ctrl.Tag
                                If intsf.label = ifält.label Then
                                    CType(ctrl, Windows.Forms.TextBox).Text = str2(0)
                                    ' Exit For leaves only the control loop; the outer loop
                                    ' carries on with the next field.
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                ElseIf ifält.label = "Sökande efternamn" Then
                    str2 = hg.Namn.Split(" ")
                    For Each ctrl As Windows.Forms.Control In Panel3.Controls
                        If ctrl.Name = "Textbox" Then
                            If ctrl.Tag IsNot Nothing Then
                                Dim intsf As intressefält = ctrl.Tag
                                If intsf.label = ifält.label Then
                                    ' The last-name box gets only the second word: "X Y Z" gives Y
                                    ' and drops Z. With a one-word name, the box is left as it is.
                                    If str2.Length > 1 Then CType(ctrl, Windows.Forms.TextBox).Text = str2(1)
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                ElseIf ifält.label = "Sökande personnummer" Then
                    For Each ctrl As Windows.Forms.Control In Panel3.Controls
                        If ctrl.Name = "Textbox" Then
                            If ctrl.Tag IsNot Nothing Then
                                Dim intsf As intressefält = ctrl.Tag
                                If intsf.label = ifält.label Then
                                    CType(ctrl, Windows.Forms.TextBox).Text = hg.Personnummer
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                ElseIf ifält.label = "Telefon hem" Then
                    For Each ctrl As Windows.Forms.Control In Panel3.Controls
                        If ctrl.Name = "Textbox" Then
                            If ctrl.Tag IsNot Nothing Then
                                Dim intsf As intressefält = ctrl.Tag
                                If intsf.label = ifält.label Then
                                    CType(ctrl, Windows.Forms.TextBox).Text = hg.Hemtelefon
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                ElseIf ifält.label = "Mobiltelefon" Then
                    For Each ctrl As Windows.Forms.Control In Panel3.Controls
                        If ctrl.Name = "Textbox" Then
                            If ctrl.Tag IsNot Nothing Then
                                Dim intsf As intressefält = ctrl.Tag
                                If intsf.label = ifält.label Then
                                    CType(ctrl, Windows.Forms.TextBox).Text = hg.Mobil
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                ElseIf ifält.label = "Telefon arbete" Then
                    For Each ctrl As Windows.Forms.Control In Panel3.Controls
                        If ctrl.Name = "Textbox" Then
                            If ctrl.Tag IsNot Nothing Then
                                Dim intsf As intressefält = ctrl.Tag
                                If intsf.label = ifält.label Then
                                    CType(ctrl, Windows.Forms.TextBox).Text = hg.Arbetstelefon
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                ElseIf ifält.label = "e-post" Then
                    For Each ctrl As Windows.Forms.Control In Panel3.Controls
                        If ctrl.Name = "Textbox" Then
                            If ctrl.Tag IsNot Nothing Then
                                Dim intsf As intressefält = ctrl.Tag
                                If intsf.label = ifält.label Then
                                    CType(ctrl, Windows.Forms.TextBox).Text = hg.epost
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                ElseIf ifält.label = "Nuvarande adress" Then
                    For Each ctrl As Windows.Forms.Control In Panel3.Controls
                        If ctrl.Name = "Textbox" Then
                            If ctrl.Tag IsNot Nothing Then
                                Dim intsf As intressefält = ctrl.Tag
                                If intsf.label = ifält.label Then
                                    ' The "Nuvarande adress", "Postnr" and "Postort" boxes are
                                    ' cleared to "" rather than filled from hg.
                                    CType(ctrl, Windows.Forms.TextBox).Text = ""
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                ElseIf ifält.label = "Postnr" Then
                    For Each ctrl As Windows.Forms.Control In Panel3.Controls
                        If ctrl.Name = "Textbox" Then
                            If ctrl.Tag IsNot Nothing Then
                                Dim intsf As intressefält = ctrl.Tag
                                If intsf.label = ifält.label Then
                                    CType(ctrl, Windows.Forms.TextBox).Text = ""
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                ElseIf ifält.label = "Postort" Then
                    For Each ctrl As Windows.Forms.Control In Panel3.Controls
                        If ctrl.Name = "Textbox" Then
                            If ctrl.Tag IsNot Nothing Then
                                Dim intsf As intressefält = ctrl.Tag
                                If intsf.label = ifält.label Then
                                    CType(ctrl, Windows.Forms.TextBox).Text = ""
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If
            Next
        Else
            ' Each ';'-separated entry is matched against every tagged control's label. The first
            ' control with that label and one of the four kind names receives the value.
            str = txtval.Split(";")
            For Each s As String In str
                ' Each entry is split at its first ':' only, so a saved value that itself holds a
                ' ':' comes back whole, and "Note:at 10:30" restores as "at 10:30". Button1_Click
                ' escapes neither ';' nor ':', so a ';' in user input changes how the string reads back.
                str2 = s.Split(New Char() {":"c}, 2)
                For Each ctrl As Windows.Forms.Control In Panel3.Controls
                    If ctrl.Name = "Textbox" Then
                        If ctrl.Tag IsNot Nothing Then
                            Dim intsf As intressefält = ctrl.Tag
                            If intsf.label = str2(0) Then
                                CType(ctrl, Windows.Forms.TextBox).Text = str2(1)
                                Exit For
                            End If
                        End If
                    ElseIf ctrl.Name = "Checkbox" Then
                        If ctrl.Tag IsNot Nothing Then
                            Dim intsf As intressefält = ctrl.Tag
                            If intsf.label = str2(0) Then
                                ' A checkbox value accepts "Nej" or "Ja", as well as anything
                                ' CBool reads, such as the -1 and 0 that Button1_Click writes or
                                ' "True"/"False". Any other text makes CBool throw
                                ' InvalidCastException.
                                If str2(1) = "Nej" Then
                                    CType(ctrl, CheckBox).Checked = False
                                ElseIf str2(1) = "Ja" Then
                                    CType(ctrl, CheckBox).Checked = True
                                Else
                                    CType(ctrl, CheckBox).Checked = CBool(str2(1))
                                End If

                                Exit For
                            End If
                        End If
                    ElseIf ctrl.Name = "Listview" Then
                        If ctrl.Tag IsNot Nothing Then
                            Dim intsf As intressefält = ctrl.Tag
                            If intsf.label = str2(0) Then
                                ' List values are split on ',' and each matching item is checked.
                                ' Texts with no matching item are ignored, and items already
                                ' checked stay checked.
                                Dim stv() As String = str2(1).Split(",")
                                For Each sx As String In stv
                                    ' A value longer than four characters that starts with two
                                    ' spaces, a dash and a space loses that prefix before
                                    ' matching, so "  - A" checks item "A".
                                    If sx.Length > 4 Then
                                        If sx.Substring(0, 4) = "  - " Then sx = sx.Substring(4, sx.Length - 4)
                                    End If

                                    For Each item As ListViewItem In CType(ctrl, ListView).Items
                                        If item.Text = sx Then
                                            item.Checked = True
                                            Exit For
                                        End If
                                    Next
                                Next
                                Exit For
                            End If
                        End If
                    ElseIf ctrl.Name = "Combobox" Then
                        If ctrl.Tag IsNot Nothing Then
                            Dim intsf As intressefält = ctrl.Tag
                            If intsf.label = str2(0) Then
                                ' The saved option string is matched against the ddval options by
                                ' string equality.
                                CType(ctrl, ComboBox).SelectedItem = str2(1)
                                Exit For
                            End If
                        End If
                    End If
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Keeps Panel3 beside the scroll bar and centres the two buttons 24 pixels apart around the
    ''' form's middle. Controls already in Panel3 keep the positions and widths worked out when they
    ''' were built.
    ''' </summary>
    Private Sub frmWebönskemål_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Panel3.Width = Panel1.Width - VScrollBar1.Width
        Button1.Left = Me.Width / 2 - 12 - Button1.Width
        Button2.Left = Me.Width / 2 + 12
    End Sub

    ''' <summary>
    ''' Moves the whole panel up by Value, below the Panel2 strip: with Value 100 and Panel2.Height
    ''' 60, Top becomes -40.
    ''' </summary>
    Private Sub VScrollBar1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar1.Scroll
        Panel3.Top = -1 * (VScrollBar1.Value) + Panel2.Height
    End Sub

    ''' <summary>
    ''' Inverse logic: DateTimePicker1 is enabled while CheckBox1 is unchecked. CheckBox2 and
    ''' CheckBox3 work the other way, enabling their pickers when checked.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        DateTimePicker1.Enabled = Not CheckBox1.Checked
    End Sub

    Private Sub Panel2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint

    End Sub

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        DateTimePicker3.Enabled = CheckBox2.Checked
    End Sub

    ''' <summary>
    ''' Sets up Button3 for the fee year chosen in ComboBox1. Button3 and DateTimePicker4 are
    ''' disabled first, so both stay off when nothing is selected. An entry whose inbetald is the
    ''' "____-__-__" marker is unpaid: the button reads "Betala" and the date picker is enabled. Any
    ''' other inbetald counts as paid, and the button reads "Ångra". Button3_Click decides what to
    ''' do from this button text.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim aa As Class1.Avgiftsår
        Try
            ' CType on an item of another type throws InvalidCastException, which is caught here
            ' so aa becomes Nothing. An empty selection also leaves aa Nothing.
            aa = CType(ComboBox1.SelectedItem, Class1.Avgiftsår)
        Catch ex As Exception
            aa = Nothing
        End Try
        Button3.Enabled = False
        DateTimePicker4.Enabled = False
        If aa IsNot Nothing Then
            If aa.inbetald = "____-__-__" Then
                Button3.Text = "Betala"
                Button3.Enabled = True
                DateTimePicker4.Enabled = True
                Me.ToolTip1.SetToolTip(Button3, "Betala årsavgift för " & aa.år)
            Else
                Button3.Text = "Ångra"
                Button3.Enabled = True
                Me.ToolTip1.SetToolTip(Button3, "Ångra betalning av årsavgift för " & aa.år)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same logic as ComboBox1_SelectedIndexChanged for the second queue: ComboBox2 drives Button4,
    ''' whose text Button4_Click reads, and DateTimePicker6.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        Dim aa As Class1.Avgiftsår
        Try
            aa = CType(ComboBox2.SelectedItem, Class1.Avgiftsår)
        Catch ex As Exception
            aa = Nothing
        End Try
        Button4.Enabled = False
        DateTimePicker6.Enabled = False
        If aa IsNot Nothing Then
            If aa.inbetald = "____-__-__" Then
                Button4.Text = "Betala"
                Button4.Enabled = True
                DateTimePicker6.Enabled = True
                Me.ToolTip1.SetToolTip(Button4, "Betala årsavgift för " & aa.år)
            Else
                Button4.Text = "Ångra"
                Button4.Enabled = True
                Me.ToolTip1.SetToolTip(Button4, "Ångra betalning av årsavgift för " & aa.år)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads both fee lists. For each of GroupBox1 and GroupBox2 with non-empty text, that text
    ''' is used as Könamn together with hg.HyresgästID to read SK_årsavgifter rows. The combo box
    ''' then offers exactly three years, each being either a stored row or a new unpaid entry with
    ''' id 0. Rows for other years are read but not listed. A non-empty valtår selects that year;
    ''' otherwise the last paid row's year is selected.
    ''' </summary>
    Public Sub Visaår(ByVal valtår As String)
        Dim maxyr As String = ""
        Dim aa As Class1.Avgiftsår
        Dim maxaa As Class1.Avgiftsår = Nothing
        Dim sql2 As String
        Dim rs2 As ADODB.Recordset = Nothing
        Dim coll As New Collection
        Dim funnen As Boolean = False

        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()
        ' Empty GroupBox1 text skips the first list entirely, leaving ComboBox1 empty after the
        ' Clear above.
        If GroupBox1.Text <> "" Then
            ' Single quotes in the queue name are doubled for the SQL literal; HyresgästID goes in
            ' as a bare number.
            sql2 = "SELECT * FROM SK_årsavgifter WHERE Könamn = '" & Replace(GroupBox1.Text, "'", "''") & "' AND [Hyresgäst-ID] = " & hg.HyresgästID & " ORDER BY Avserår;"

            rs2 = New ADODB.Recordset
            rs2.Open(sql2, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            While rs2.EOF = False
                If rs2.Fields("Avserår").Value > maxyr Then maxyr = rs2.Fields("Avserår").Value
                aa = New Class1.Avgiftsår
                aa.kö = GroupBox1.Text
                aa.år = rs2.Fields("avserår").Value
                aa.id = rs2.Fields("Avgift-ID").Value
                ' Only the exact marker text means unpaid, and every other value is kept as a paid
                ' date and becomes maxaa. Rows arrive in Avserår order, so maxaa ends as the last
                ' paid row in that order.
                If rs2.Fields("Inbetald").Value <> "____-__-__" Then
                    aa.inbetald = rs2.Fields("Inbetald").Value
                    maxaa = aa
                Else
                    aa.inbetald = "____-__-__"
                End If
                coll.Add(aa)

                rs2.MoveNext()
            End While
            rs2.Close()
            rs2 = Nothing
            ' Window from the previous year to the next by the system clock: with current year Y,
            ' the entries are Y - 1, Y and Y + 1. a.år is compared with CStr(i) as strings, so a
            ' stored year must read exactly like CStr(i) to be found.
            For i As Integer = Now.Year - 1 To Now.Year + 1
                funnen = False
                For Each a As Class1.Avgiftsår In coll
                    If a.år = CStr(i) Then
                        ComboBox1.Items.Add(a)
                        funnen = True
                        Exit For
                    End If
                Next
                If funnen = False Then
                    ' Placeholder for a year with no row; its id of 0 tells Button3_Click to
                    ' insert rather than update.
                    aa = New Class1.Avgiftsår
                    aa.kö = GroupBox1.Text
                    aa.år = i.ToString
                    aa.id = 0
                    aa.inbetald = "____-__-__"
                    ComboBox1.Items.Add(aa)
                End If
            Next

            ' Button3_Click and Button4_Click pass valtår so the year just changed stays selected
            ' after the reload; a year outside the window selects nothing.
            If valtår <> "" Then
                For Each a As Class1.Avgiftsår In ComboBox1.Items
                    If a.år = valtår Then
                        ComboBox1.SelectedItem = a
                        Exit For
                    End If
                Next
            Else
                ' Without valtår, the last paid year is preselected. If none is paid, or that year
                ' lies outside the window, nothing is selected.
                If maxaa IsNot Nothing Then
                    For Each a As Class1.Avgiftsår In ComboBox1.Items
                        If a.år = maxaa.år Then
                            ComboBox1.SelectedItem = a
                            Exit For
                        End If
                    Next
                End If
            End If
        End If

        ' The second queue repeats the same steps with GroupBox2 and ComboBox2. maxaa and coll are
        ' reset first, so nothing from the first queue carries over.
        maxyr = ""
        maxaa = Nothing
        coll = New Collection
        If GroupBox2.Text <> "" Then
            sql2 = "SELECT * FROM SK_årsavgifter WHERE Könamn = '" & Replace(GroupBox2.Text, "'", "''") & "' AND [Hyresgäst-ID] = " & hg.HyresgästID & " ORDER BY Avserår;"

            rs2 = New ADODB.Recordset
            rs2.Open(sql2, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            While rs2.EOF = False
                If rs2.Fields("Avserår").Value > maxyr Then maxyr = rs2.Fields("Avserår").Value
                aa = New Class1.Avgiftsår
                aa.kö = GroupBox2.Text
                aa.år = rs2.Fields("avserår").Value
                aa.id = rs2.Fields("Avgift-ID").Value
                If rs2.Fields("Inbetald").Value <> "____-__-__" Then
                    aa.inbetald = rs2.Fields("Inbetald").Value
                    maxaa = aa
                Else
                    aa.inbetald = "____-__-__"
                End If
                coll.Add(aa)

                rs2.MoveNext()
            End While
            rs2.Close()
            rs2 = Nothing
            For i As Integer = Now.Year - 1 To Now.Year + 1
                funnen = False
                For Each a As Class1.Avgiftsår In coll
                    If a.år = CStr(i) Then
                        ComboBox2.Items.Add(a)
                        funnen = True
                        Exit For
                    End If
                Next
                If funnen = False Then
                    aa = New Class1.Avgiftsår
                    aa.kö = GroupBox2.Text
                    aa.år = i.ToString
                    aa.id = 0
                    aa.inbetald = "____-__-__"
                    ComboBox2.Items.Add(aa)
                End If
            Next
            If valtår <> "" Then
                For Each a As Class1.Avgiftsår In ComboBox2.Items
                    If a.år = valtår Then
                        ComboBox2.SelectedItem = a
                        Exit For
                    End If
                Next
            Else
                If maxaa IsNot Nothing Then
                    For Each a As Class1.Avgiftsår In ComboBox2.Items
                        If a.år = maxaa.år Then
                            ComboBox2.SelectedItem = a
                            Exit For
                        End If
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Records or undoes the payment for the year selected in ComboBox1, under the queue named by
    ''' GroupBox1. Paying stores DateTimePicker4's date in Inbetald as a culture-dependent short
    ''' date string. A stored row gets an UPDATE; a placeholder with id 0 gets an INSERT of a new
    ''' row with Avgift 0. Undoing writes the marker back and does nothing for a placeholder. Visaår
    ''' then reloads both lists and reselects the same year.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim aa As Class1.Avgiftsår
        Dim sql As String
        Dim rs As ADODB.Recordset = Nothing
        Try
            aa = CType(ComboBox1.SelectedItem, Class1.Avgiftsår)
        Catch ex As Exception
            aa = Nothing
        End Try
        If aa IsNot Nothing Then
            ' The button text set by ComboBox1_SelectedIndexChanged decides between paying and
            ' undoing.
            If Button3.Text <> "Ångra" Then
                If aa.id > 0 Then
                    conn.Execute("UPDATE SK_årsavgifter SET Inbetald = '" & DateTimePicker4.Value.ToShortDateString & "' WHERE ([Avgift-ID] = " & aa.id & ")")
                Else
                    ' The new row takes Avserår from the placeholder's year text. After Visaår
                    ' reloads, that year appears as a stored, paid row with its own id.
                    conn.Execute("INSERT INTO SK_årsavgifter ([Hyresgäst-ID], [Könamn], [Avserår], Avgift, [Inbetald]) VALUES (" & hg.HyresgästID & ", '" & Replace(GroupBox1.Text, "'", "''") & "', '" & Replace(aa.år, "'", "''") & "', 0, '" & DateTimePicker4.Value.ToShortDateString & "')")
                End If
            Else
                If aa.id > 0 Then
                    ' Undo writes the marker back instead of deleting the row, so the year keeps
                    ' its id and the next payment becomes an UPDATE.
                    conn.Execute("UPDATE SK_årsavgifter SET Inbetald = '____-__-__' WHERE ([Avgift-ID] = " & aa.id & ")")
                End If
            End If
            Visaår(aa.år)
        End If

    End Sub

    ''' <summary>
    ''' Same as Button3_Click for the second queue, using ComboBox2, GroupBox2's queue name,
    ''' DateTimePicker6 and Button4's text.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim aa As Class1.Avgiftsår
        Dim sql As String
        Dim rs As ADODB.Recordset = Nothing
        Try
            aa = CType(ComboBox2.SelectedItem, Class1.Avgiftsår)
        Catch ex As Exception
            aa = Nothing
        End Try
        If aa IsNot Nothing Then
            If Button4.Text <> "Ångra" Then
                If aa.id > 0 Then
                    conn.Execute("UPDATE SK_årsavgifter SET Inbetald = '" & DateTimePicker6.Value.ToShortDateString & "' WHERE ([Avgift-ID] = " & aa.id & ")")
                Else
                    conn.Execute("INSERT INTO SK_årsavgifter ([Hyresgäst-ID], [Könamn], [Avserår], Avgift, [Inbetald]) VALUES (" & hg.HyresgästID & ", '" & Replace(GroupBox2.Text, "'", "''") & "', '" & Replace(aa.år, "'", "''") & "', 0, '" & DateTimePicker6.Value.ToShortDateString & "')")
                End If
            Else
                If aa.id > 0 Then
                    conn.Execute("UPDATE SK_årsavgifter SET Inbetald = '____-__-__' WHERE ([Avgift-ID] = " & aa.id & ")")
                End If
            End If
            Visaår(aa.år)
        End If
    End Sub

    ''' <summary>
    ''' DateTimePicker5 can be used only while CheckBox3 is checked.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        DateTimePicker5.Enabled = CheckBox3.Checked
    End Sub
End Class
