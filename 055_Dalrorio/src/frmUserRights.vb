' Lets an administrator view and change a selected user's access rights, reading and writing
' database tables through ADODB recordsets on the shared DalrorioMDI.connobj connection. The
' layout depends on progsetting.company. For one company value, the owner rows of Fastighetsägare
' appear in AdvTree1 with their Fastigheter rows as checkable children, saved per row in
' AnvÅtkomstFastighet. Otherwise ListView1 lists Fastägare objects, saved per owner in AnvÅtkomst.
' ListView2 holds Område names whose rights live in AnvRights, and CheckBox1 mirrors the user's
' baraläs flag. visaägare and visausers must fill the controls first, because choosing a user in
' ComboBox1 runs visarights, which only sets checks on items already present; Button2 and Button3
' then write the checks back.
Imports ADODB
Imports cl_skapa
Public Class frmUserRights
    Inherits Form

    ''' <summary>
    ''' Line break used to split the two-line confirmation message shown after each save.
    ''' </summary>
    Dim nl As String = vbNewLine

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Keeps the lists and the tree a fixed margin inside the tab control and pins the save buttons
    ''' beside them. Example: a tab control of 700 by 500 gives width 639 for all three, height 448
    ''' for ListView1 and AdvTree1 and 416 for ListView2; Button2's bottom then lines up with
    ''' ListView1's bottom.
    ''' </summary>
    Private Sub frmUserRights_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ListView1.Width = TabControl1.Width - 61
        ListView2.Width = TabControl1.Width - 61
        AdvTree1.Width = TabControl1.Width - 61
        ListView1.Height = TabControl1.Height - 52
        ListView2.Height = TabControl1.Height - 84
        AdvTree1.Height = TabControl1.Height - 52

        Button2.Top = ListView1.Top + ListView1.Height - Button2.Height
        Button3.Top = ListView2.Top + ListView2.Height - Button3.Height
        Button2.Left = ListView1.Left + ListView1.Width + 6
        ' Button3 takes its Left from ListView1 rather than ListView2, but both lists get the same
        ' width, so the two buttons share one column 6 pixels right of the lists.
        Button3.Left = ListView1.Left + ListView1.Width + 6
    End Sub

    ''' <summary>
    ''' Rebuilds the user drop-down from DalrorioMDI.Database_Usercol, storing the user objects
    ''' themselves so the handlers can cast SelectedItem back to user.
    ''' </summary>
    Sub visausers(Optional ByVal use As user = Nothing)

        ComboBox1.Items.Clear()
        Dim usx As user
        For Each usx In DalrorioMDI.Database_Usercol
            ComboBox1.Items.Add(usx)
        Next
        ' Setting SelectedItem raises SelectedIndexChanged, which loads that user's rights
        ' straight away; with no argument the combo is left without a selection.
        If use IsNot Nothing Then ComboBox1.SelectedItem = use
    End Sub

    ''' <summary>
    ''' Fills the owner controls that visarights and Button2 walk later.
    ''' </summary>
    Sub visaägare()
        Dim sql As String = ""
        ' For this one company setting, owners and their properties go into AdvTree1; for any
        ' other setting a flat ListView1 is used.
        If DalrorioMDI.progsetting.company = "ObriMex" Then
            Dim ref2 As Recordset
            Dim ref3 As Recordset
            Dim nod As DevComponents.AdvTree.Node
            Dim nod2 As DevComponents.AdvTree.Node
            AdvTree1.Nodes.Clear()
            sql = "SELECT * FROM Fastighetsägare ORDER BY Namn;"
            ref2 = New Recordset
            ref2.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            While ref2.EOF = False
                nod = New DevComponents.AdvTree.Node
                nod.CheckBoxVisible = True
                nod.Text = ref2.Fields("Namn").Value
                ' The owner node's Tag holds the raw Fastighetsägare-ID, which Button2 converts
                ' with CType to Long when writing AnvÅtkomst.
                nod.Tag = ref2.Fields("Fastighetsägare-ID").Value
                sql = "SELECT Fastigheter.*, Fastigheter.[Fastighetsägare-ID], Område.Namn"
                ' One extra query per owner fetches its Fastigheter rows; the LEFT JOIN keeps
                ' properties that have no matching Område row.
                sql &= " FROM Fastigheter LEFT JOIN Område ON Fastigheter.[Område-ID] = Område.[Område-ID] WHERE Fastigheter.[Fastighetsägare-ID]=" & CLng(ref2.Fields("Fastighetsägare-ID").Value) & " ORDER BY Fastighetsnummer;"
                ref3 = New Recordset
                ref3.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                While ref3.EOF = False
                    nod2 = New DevComponents.AdvTree.Node
                    nod2.CheckBoxVisible = True
                    nod2.Text = ref3.Fields("Fastighetsnummer").Value & ", " & ref3.Fields("Fastighetsnamn").Value
                    ' The child's Tag holds Fastighets-ID, the key that visarights and Button2 use
                    ' against AnvÅtkomstFastighet.
                    nod2.Tag = ref3.Fields("Fastighets-ID").Value
                    Dim cel As New DevComponents.AdvTree.Cell
                    ' With the LEFT JOIN, an unmatched property returns a null Namn, so the area
                    ' cell gets an empty string instead.
                    If Not ref3.Fields("Namn").Value Is System.DBNull.Value Then
                        cel.Text = ref3.Fields("Namn").Value
                    Else
                        cel.Text = ""
                    End If
                    nod2.Cells.Add(cel)
                    nod.Nodes.Add(nod2)
                ref3.MoveNext()
                End While
                ref3.Close()
                ref3 = Nothing
                AdvTree1.Nodes.Add(nod)
                nod.Expand()
            ref2.MoveNext()
            End While
            ref2.Close()
            ref2 = Nothing
        Else
            Dim lvitm As ListViewItem
            Dim cli As cl_skapa.Fastägare
            Dim ref2 As Recordset
            ListView1.Items.Clear()
            ' Admins see every row of Fastighetsägare; other users see only the owners in
            ' DalrorioMDI.Database_ägarecoll.
            If DalrorioMDI.progsetting.CurrentUser.admin Then
                sql = "SELECT * FROM Fastighetsägare ORDER BY Namn;"
                ref2 = New Recordset
                ref2.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                While ref2.EOF = False
                    cli = New cl_skapa.Fastägare(ref2.Fields("Fastighetsägare-ID").Value, ref2.Fields("Namn").Value)
                    lvitm = ListView1.Items.Add(cli.Namn)
                    ' Tag must hold a Fastägare, since visarights and Button2 cast it back to read
                    ' ID.
                    lvitm.Tag = cli
                    ref2.MoveNext()
                End While
                ref2.Close()
                ref2 = Nothing
            Else
                For Each cli In DalrorioMDI.Database_ägarecoll
                    lvitm = ListView1.Items.Add(cli.Namn)
                    lvitm.Tag = cli
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the check marks for the given user from the stored rights, with one query per tree
    ''' child or list item. A missing row counts as unchecked, and only an Åtkomst of -1, the value
    ''' a true Boolean stores, counts as granted.
    ''' </summary>
    Sub visarights(ByVal us As user)
        Dim sql As String = ""
        Dim ref As Recordset

        If DalrorioMDI.progsetting.company = "ObriMex" Then
            Dim nod As DevComponents.AdvTree.Node
            Dim nod2 As DevComponents.AdvTree.Node
            ' Owner nodes are cleared before the child loop, so if the AfterCheck handler copies
            ' the cleared state down, the stored child values set afterwards still win.
            For Each nod In AdvTree1.Nodes
                nod.Checked = False
            Next
            For Each nod In AdvTree1.Nodes
                For Each nod2 In nod.Nodes
                    sql = "SELECT Åtkomst FROM AnvÅtkomstFastighet WHERE [Användar-ID]=" & us.ID & " AND [Fastighets-ID]=" & CLng(nod2.Tag) & ";"
                    ref = New Recordset
                    ref.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If ref.EOF = False Then
                        If ref.Fields("Åtkomst").Value = -1 Then
                            nod2.Checked = True
                        Else
                            nod2.Checked = False
                        End If
                    Else
                        nod2.Checked = False
                    End If
                    ref.Close()
                    ref = Nothing
                Next
            Next
            ' For a read-only user the AnvRights queries are skipped and only CheckBox1 is set.
            If us.baraläs = True Then
                CheckBox1.Checked = True
                AdvTree1.Enabled = True
            Else
                CheckBox1.Checked = False
                Dim litm As ListViewItem
                For Each litm In ListView2.Items
                    sql = "SELECT Åtkomst FROM AnvRights WHERE [Användar-ID]=" & us.ID & " AND [Område]='" & litm.Text & "';"
                    ref = New Recordset
                    ref.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If ref.EOF = False Then
                        ' An admin gets every area checked that has a stored row, whatever its
                        ' Åtkomst value; areas with no row stay unchecked even for admins.
                        If ref.Fields("Åtkomst").Value = -1 Or us.admin Then
                            litm.Checked = True
                        Else
                            litm.Checked = False
                        End If
                    Else
                        litm.Checked = False
                    End If
                    ref.Close()
                    ref = Nothing
                Next
            End If
        Else
            ' Both lists are unchecked first, so any item without a stored row ends up unchecked.
            For Each lit As ListViewItem In ListView1.Items
                lit.Checked = False
            Next
            For Each lit As ListViewItem In ListView2.Items
                lit.Checked = False
            Next
            For Each litm As ListViewItem In ListView1.Items
                sql = "SELECT Åtkomst FROM AnvÅtkomst WHERE [Användar-ID]=" & us.ID & " AND [Fastighetsägare-ID]=" & CType(litm.Tag, cl_skapa.Fastägare).ID & ";"
                ref = New Recordset
                ref.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If ref.EOF = False Then
                    If ref.Fields("Åtkomst").Value = -1 Then
                        litm.Checked = True
                    Else
                        litm.Checked = False
                    End If
                Else
                    litm.Checked = False
                End If
                ref.Close()
                ref = Nothing
            Next
            ' Read-only users get ListView2 disabled here, the same state CheckBox1_CheckedChanged
            ' sets; area rights are loaded only for users who can edit.
            If us.baraläs = True Then
                CheckBox1.Checked = True
                ListView2.Enabled = False
            Else
                CheckBox1.Checked = False
                Dim litm As ListViewItem
                For Each litm In ListView2.Items
                    sql = "SELECT Åtkomst FROM AnvRights WHERE [Användar-ID]=" & us.ID & " AND [Område]='" & litm.Text & "';"
                    ref = New Recordset
                    ref.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If ref.EOF = False Then
                        If ref.Fields("Åtkomst").Value = -1 Or us.admin Then
                            litm.Checked = True
                        Else
                            litm.Checked = False
                        End If
                    Else
                        litm.Checked = False
                    End If
                    ref.Close()
                    ref = Nothing
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each change of the selected user reloads the check marks from the database for that user.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        visarights(CType(ComboBox1.SelectedItem, user))
    End Sub

    ''' <summary>
    ''' Saves owner and property access for the selected user. Where no row exists, it adds one
    ''' through a recordset opened on the whole table; otherwise it updates the matching row.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim us As user
        Dim sql As String = ""
        Dim ref As Recordset
        Dim ref2 As Recordset

        us = CType(ComboBox1.SelectedItem, user)
        If us Is Nothing Then Exit Sub
        If DalrorioMDI.progsetting.company = "ObriMex" Then
            Dim nod As DevComponents.AdvTree.Node
            Dim nod2 As DevComponents.AdvTree.Node
            ' anmust records whether any child of the current owner is checked; it is reset for
            ' each owner.
            Dim anmust As Boolean = False
            For Each nod In AdvTree1.Nodes
                anmust = False
                For Each nod2 In nod.Nodes
                    If nod2.Checked = True Then anmust = True
                    sql = "SELECT Åtkomst FROM AnvÅtkomstFastighet WHERE [Användar-ID]=" & us.ID & " AND [Fastighets-ID]=" & nod2.Tag & ";"
                    ref = New Recordset
                    ref.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If ref.EOF = False Then
                        ' The Boolean check state is written directly into Åtkomst.
                        ref.Fields("Åtkomst").Value = nod2.Checked
                        ref.Update()
                    Else
                        sql = "SELECT * FROM AnvÅtkomstFastighet;"
                        ref2 = New Recordset
                        ref2.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        ref2.AddNew()
                        ref2.Fields("Användar-ID").Value = us.ID
                        ref2.Fields("Fastighets-ID").Value = nod2.Tag
                        ref2.Fields("Åtkomst").Value = nod2.Checked
                        ref2.Update()
                        ref2.Close()
                        ref2 = Nothing
                    End If
                    ref.Close()
                    ref = Nothing
                Next
                ' When at least one property of an owner is checked, the owner's AnvÅtkomst row is
                ' set or added as granted. If none is checked, the owner row is left as it was.
                If anmust = True Then
                    sql = "SELECT Åtkomst FROM AnvÅtkomst WHERE [Användar-ID]=" & us.ID & " AND [Fastighetsägare-ID]=" & CType(nod.Tag, Long) & ";"
                    ref = New Recordset
                    ref.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If ref.EOF = False Then
                        ref.Fields("Åtkomst").Value = True
                        ref.Update()
                    Else
                        sql = "SELECT * FROM AnvÅtkomst;"
                        ref2 = New Recordset
                        ref2.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        ref2.AddNew()
                        ref2.Fields("Användar-ID").Value = us.ID
                        ref2.Fields("Fastighetsägare-ID").Value = CType(nod.Tag, Long)
                        ref2.Fields("Åtkomst").Value = True
                        ref2.Update()
                        ref2.Close()
                        ref2 = Nothing
                    End If
                    ref.Close()
                    ref = Nothing
                End If
            Next
        Else
            Dim lit As ListViewItem
            ' Each owner in the list gets its AnvÅtkomst row updated or created, so after saving
            ' every listed owner has a row holding its current check state.
            For Each lit In ListView1.Items
                sql = "SELECT Åtkomst FROM AnvÅtkomst WHERE [Användar-ID]=" & us.ID & " AND [Fastighetsägare-ID]=" & CType(lit.Tag, cl_skapa.Fastägare).ID & ";"
                ref = New Recordset
                ref.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If ref.EOF = False Then
                    ' Writes 0 first and -1 only when checked, so an unchecked item stores 0.
                    ref.Fields("Åtkomst").Value = 0
                    If lit.Checked = True Then ref.Fields("Åtkomst").Value = -1
                    ref.Update()
                Else
                    sql = "SELECT * FROM AnvÅtkomst;"
                    ref2 = New Recordset
                    ref2.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    ref2.AddNew()
                    ref2.Fields("Användar-ID").Value = us.ID
                    ref2.Fields("Fastighetsägare-ID").Value = CType(lit.Tag, cl_skapa.Fastägare).ID
                    ref2.Fields("Åtkomst").Value = lit.Checked
                    ref2.Update()
                    ref2.Close()
                    ref2 = Nothing
                End If
                ref.Close()
                ref = Nothing
            Next
        End If
        MsgBox("Ändringarna för användaren är gjorda." & nl & _
                "De börjar fungera nästa gång användaren loggar in.", MsgBoxStyle.Information, "Klart")
    End Sub
    ''' <summary>
    ''' Saves area rights and the baraläs flag for the selected user, choosing the branch from
    ''' CheckBox1.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim us As user
        Dim sql As String = ""
        Dim ref As Recordset
        Dim ref2 As Recordset

        us = CType(ComboBox1.SelectedItem, user)
        If us Is Nothing Then Exit Sub
        ' Marking a user read-only sets Åtkomst to 0 on all of that user's AnvRights rows and sets
        ' baraläs to -1.
        If CheckBox1.Checked = True Then
            sql = "SELECT Åtkomst FROM AnvRights WHERE [Användar-ID]=" & us.ID & ";"
            ref = New Recordset
            ref.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            While ref.EOF = False
                ' ADO saves a pending edit when the cursor moves to another record, which is why
                ' no Update call appears inside this loop.
                ref.Fields("Åtkomst").Value = 0
                ref.MoveNext()
            End While
            ref.Close()
            ref = Nothing
            sql = "SELECT baraläs FROM Användare WHERE [Användar-ID]=" & us.ID & ";"
            ref = New Recordset
            ref.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If ref.EOF = False Then
                ref.Fields("baraläs").Value = -1
                ref.Update()
            End If
            ref.Close()
            ref = Nothing

        Else
            ' Clearing read-only first resets baraläs to 0, then writes each area in ListView2 as
            ' an existing or new AnvRights row.
            sql = "SELECT baraläs FROM Användare WHERE [Användar-ID]=" & us.ID & ";"
            ref = New Recordset
            ref.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If ref.EOF = False Then
                ref.Fields("baraläs").Value = 0
                ref.Update()
            End If
            ref.Close()
            ref = Nothing

            For Each lit As ListViewItem In ListView2.Items
                sql = "SELECT Åtkomst FROM AnvRights WHERE [Användar-ID]=" & us.ID & " AND Område ='" & lit.Text & "';"
                ref = New Recordset
                ref.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If ref.EOF = False Then
                    ref.Fields("Åtkomst").Value = 0
                    If lit.Checked = True Then ref.Fields("Åtkomst").Value = -1
                    ref.Update()
                Else
                    ' New rows are added through a recordset opened on the whole AnvRights table,
                    ' with Område set to the item text that visarights later matches on.
                    sql = "SELECT * FROM AnvRights;"
                    ref2 = New Recordset
                    ref2.Open(sql, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    ref2.AddNew()
                    ref2.Fields("Användar-ID").Value = us.ID
                    ref2.Fields("Område").Value = lit.Text
                    ref2.Fields("Åtkomst").Value = lit.Checked
                    ref2.Update()
                    ref2.Close()
                    ref2 = Nothing
                End If
                ref.Close()
                ref = Nothing
            Next
        End If
        MsgBox("Ändringarna för användaren är gjorda." & nl & _
                "De börjar fungera nästa gång användaren loggar in.", MsgBoxStyle.Information, "Klart")
    End Sub

    Private Sub frmUserRights_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If DalrorioMDI.progsetting.kontraktslösning Is Nothing Then
        End If
    End Sub

    ''' <summary>
    ''' Read-only disables area editing; unchecking enables it again.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            ListView2.Enabled = False
        Else
            ListView2.Enabled = True
        End If
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    ''' <summary>
    ''' Checking a node copies its state to the property nodes one level down. The copy follows
    ''' the node in the event args, not SelectedNode.
    ''' </summary>
    Private Sub AdvTree1_AfterCheck(ByVal sender As Object, ByVal e As DevComponents.AdvTree.AdvTreeCellEventArgs) Handles AdvTree1.AfterCheck
        ' A cell without a parent node is skipped; otherwise checking an owner in AdvTree1 checks
        ' or clears all of its properties in one step.
        If e.Cell.Parent IsNot Nothing Then
            Dim nod As DevComponents.AdvTree.Node
            For Each nod In e.Cell.Parent.Nodes
                nod.Checked = e.Cell.Parent.Checked
            Next
        End If
    End Sub

    Private Sub TabPage2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage2.Click

    End Sub
End Class
