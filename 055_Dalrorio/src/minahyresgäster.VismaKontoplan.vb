' Lets the tenant form double as a picker for importing a Visma chart of accounts. One handler
' fetches the Visma accounts for an owner and opens a second instance of this form as a dialog
' with checkable items. It then saves each checked account whose number is not yet in the relevant
' local chart, and reloads that chart. The other handlers keep the buttons in step with the
' selection: tree nodes tag Button3 and Button4, grid rows enable buttons by user rights, and a
' select-all box toggles the list.
Imports cl_skapa
Imports ADODB
Imports Aspose.Words
Imports System.Math
Imports DDE_Excel
Imports ActiveReports
Imports System.Windows.Forms
Imports VismaKoppling1
Imports VismaKoppling.Skapa
Partial Public Class minahyresgäster
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Select-all box, made visible only in the import dialog.
    ''' </summary>
    Friend WithEvents CheckBoxX1 As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents Label1 As System.Windows.Forms.Label

    ''' <summary>
    ''' The grid selection handler reads CurrentUser from these settings, so they must be assigned
    ''' before rows are selected.
    ''' </summary>
    Public Property progsettings As cl_skapa.progsettings
    Public Property ShowButtons As Boolean
    ''' <summary>
    ''' Buttons 3 and 4 are disabled and their tags reset to 0 first. They are re-enabled only when
    ''' the node's tag converts to a positive ID and its parent's tag is a Fastighet. A tag that
    ''' fails to convert gives ID 0. Example: node tag 12 under a property with ID 5 tags both
    ''' buttons "12,5".
    ''' </summary>
    Private Sub AdvTree2_NodeMouseDown(sender As Object, e As DevComponents.AdvTree.TreeNodeMouseEventArgs) Handles AdvTree2.NodeMouseDown
        Dim AT2CN As DevComponents.AdvTree.Node = Nothing
        Me.Button3.Enabled = False
        Me.Button4.Enabled = False
        Me.Button3.Tag = 0
        Me.Button4.Tag = 0

        Try
            AT2CN = e.Node
        Catch ex As Exception
            AT2CN = Nothing
        End Try
        Dim ID As Long
        Try
            ID = AT2CN.Tag
        Catch ex As Exception
            ID = 0
        End Try
        Dim Fört As cl_skapa.Fastighet
        If ID > 0 Then
            ' A top-level node leaves Fört as Nothing, so it never enables the buttons.
            If AT2CN.Parent IsNot Nothing Then
                Try
                    Fört = AT2CN.Parent.Tag
                Catch ex As Exception
                    Fört = Nothing
                End Try
            End If
            If Fört IsNot Nothing Then
                Me.Button3.Enabled = True
                Me.Button4.Enabled = True
                Me.Button3.Tag = ID & "," & Fört.ID
                Me.Button4.Tag = ID & "," & Fört.ID
            End If
        End If
    End Sub

    Private Sub AdvTree2_Click(sender As Object, e As EventArgs) Handles AdvTree2.Click

    End Sub

    Private Sub AdvTree1_Click(sender As Object, e As EventArgs) Handles AdvTree1.Click

    End Sub

    ''' <summary>
    ''' With the combo hidden, the chart comes from the first owner in the database collection, and
    ''' fid stays 0 for the saved accounts.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim avt As New VismaKoppling1.Class1
        Dim knto As VismaKoppling1.Konto
        Dim fid As Long = 0
        Dim vkont As New Collections.ObjectModel.Collection(Of VismaKoppling1.Konto)
        If ComboBox1.Visible = True Then
            vkont = avt.hämtakontoplan(CType(ComboBox1.SelectedItem, cl_skapa.Fastägare).ID)
            fid = CType(ComboBox1.SelectedItem, cl_skapa.Fastägare).ID
        Else
            vkont = avt.hämtakontoplan(DalrorioMDI.Database_ägarecoll(0).ID)
            fid = 0
        End If
        If vkont IsNot Nothing Then
            ' The two buttons sit either side of the centre with a 16-pixel gap. For example,
            ' width 600 puts Button1 at 308 and the right edge of Button5 at 292.
            Dim vfr As New minahyresgäster
            Dim i As Integer = 0
            vfr.Text = "Visma Administration - Kontoplan"
            vfr.progsettings = DalrorioMDI.progsetting
            vfr.Label1.Text = "Kryssa för de konton Ni vill importera."
            vfr.Button5.Visible = True

            vfr.Button1.Left = vfr.Width / 2 + 8
            vfr.Button5.Left = vfr.Width / 2 - vfr.Button5.Width - 8
            vfr.ShowButtons = False
            vfr.ListView1.CheckBoxes = True
            vfr.CheckBoxX1.Visible = True
            vfr.CheckBoxX1.Checked = True
            vfr.visakontocol()
            vfr.visaVISMAKontoplan(vkont)
            If vfr.ShowDialog = DialogResult.OK Then
                Dim knt As cl_skapa.konto = Nothing
                Dim finns As Boolean = False
                Dim gjort As Boolean = False
                For Each lvi As ListViewItem In vfr.ListView1.CheckedItems
                    knto = lvi.Tag
                    ' Each account is saved only if its number is absent, so re-importing skips
                    ' duplicates.
                    knt = New cl_skapa.konto(knto.Kontonummer, knto.Benämning, 0, fid, True)
                    ' With per-owner charts, duplicates are checked against the selected owner's
                    ' chart, treated as empty when that is Nothing. Otherwise they are checked
                    ' against the shared chart.
                    If DalrorioMDI.progsetting.egenkontoplan = True Then
                        finns = False
                        For Each fst As cl_skapa.konto In If(CType(ComboBox1.SelectedItem, cl_skapa.Fastägare).kontoplan, New KontoColl)
                            If fst.konto = knto.Kontonummer Then
                                finns = True
                                Exit For
                            End If
                        Next
                        If finns = False Then
                            gjort = True
                            knt.Save(DalrorioMDI.connobj)
                        End If
                    Else
                        finns = False
                        For Each fst As cl_skapa.konto In DalrorioMDI.Database_kontoplan
                            If fst.konto = knto.Kontonummer Then
                                finns = True
                                Exit For
                            End If
                        Next
                        If finns = False Then
                            gjort = True
                            knt.Save(DalrorioMDI.connobj)
                        End If
                    End If
                Next
                ' Reloads the in-memory chart with the same owner ID the saves used, so later
                ' lookups include the imported accounts.
                If DalrorioMDI.progsetting.egenkontoplan = True Then
                    DalrorioMDI.Database_kontoplan.Läsomkontoplan(DalrorioMDI.connobj, fid)
                Else
                    DalrorioMDI.Database_kontoplan.Läsomkontoplan(DalrorioMDI.connobj, 0)
                End If
            End If
            vfr.Dispose()
        End If

    End Sub
    Private Sub Panel1_Paint(sender As Object, e As PaintEventArgs)

    End Sub

    ''' <summary>
    ''' Copies the box state to every list item, showing a wait cursor meanwhile.
    ''' </summary>
    Private Sub CheckBoxX1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxX1.CheckedChanged
        Me.Cursor = Cursors.WaitCursor
        For Each lvi As ListViewItem In Me.ListView1.Items
            lvi.Checked = Me.CheckBoxX1.Checked
        Next
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' With a row selected, Buttons 5 and 7 are enabled. Buttons 3 and 4 follow the ChangeHG right,
    ''' or are enabled outright when no current user is set.
    ''' </summary>
    Private Sub DataGridViewX1_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridViewX1.SelectionChanged
        Me.Button3.Enabled = False
        Me.Button4.Enabled = False
        Me.Button5.Enabled = False
        Me.Button7.Enabled = False
        If DataGridViewX1.SelectedRows.Count > 0 Then
            Me.Button7.Enabled = True
            If progsettings.CurrentUser IsNot Nothing Then
                Me.Button3.Enabled = progsettings.CurrentUser.rights.ChangeHG
                Me.Button4.Enabled = progsettings.CurrentUser.rights.ChangeHG
            Else
                Me.Button3.Enabled = True
                Me.Button4.Enabled = True
            End If
            Me.Button5.Enabled = True
        End If
    End Sub
End Class
