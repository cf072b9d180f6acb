' Lists the contracts that Samaviserat pairs with avt, each row holding its avtal object, and on
' OK gives every checked one avt's end date, marks it terminated and saves it. avt must be set
' before Visaavtal or the OK click run, since both read it. Sättfärg only applies the program's
' two setting colours.
Imports ADODB
Imports cl_skapa

''' <summary>
''' A terminated contract's co-noticed contracts (Samaviserat): the checked ones are terminated with
''' it (the same end date), the others go on alone.
''' </summary>
Public Class frmSägUppFleraAvtal
    Inherits System.Windows.Forms.Form

    Public avt As avtal
    Friend WithEvents Label1 As New Label With {.Text = "Avtalet är samaviserat med dessa avtal. Markera de som skall sägas upp samtidigt:", .AutoSize = True, .Location = New Point(10, 10)}
    Friend WithEvents ListView1 As New ListView With {.View = View.Details, .CheckBoxes = True, .FullRowSelect = True}
    Friend WithEvents Button1 As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Friend WithEvents Button2 As New Button With {.Text = "Avbryt", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Säg upp samaviserade avtal"
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(480, 300)
        ListView1.Columns.Add("Hyresobjekt", 150)
        ListView1.Columns.Add("Hyresgäst", 180)
        ListView1.Columns.Add("T.o.m.", 100)
        ListView1.SetBounds(10, 35, 460, 220)
        Button1.SetBounds(300, 265, 80, 25)
        Button2.SetBounds(390, 265, 80, 25)
        Controls.AddRange(New Control() {Label1, ListView1, Button1, Button2})
        AcceptButton = Button1
        CancelButton = Button2
    End Sub

    Public Sub Sättfärg()
        BackColor = DalrorioMDI.progsetting.col2
        Button1.BackColor = DalrorioMDI.progsetting.col1
        Button2.BackColor = DalrorioMDI.progsetting.col1
    End Sub

    Public Sub Visaavtal()
        ListView1.Items.Clear()
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = DalrorioMDI.connobj
        cmd.CommandText = "SELECT * FROM Samaviserat WHERE [Avtals-ID1] = ?"
        ' The ID is bound to the ? placeholder. Only rows where avt appears as Avtals-ID1 are
        ' found.
        cmd.Parameters.Append(cmd.CreateParameter("avt", DataTypeEnum.adInteger, , , avt.ID))
        Dim rs As Recordset = cmd.Execute()
        While Not rs.EOF
            ' IDs missing from the loaded contract collection return Nothing and are skipped, so
            ' they never appear in the list.
            Dim a As avtal = DalrorioMDI.Database_avtalcoll.GetObjektFromID(CLng(rs.Fields("Avtals-ID2").Value))
            If a IsNot Nothing Then
                Dim lvi As ListViewItem = ListView1.Items.Add(a.Hyresobjekt.Namn)
                ' The first tenant's name is shown, or an empty cell when the contract has none.
                lvi.SubItems.Add(If(a.Hyresgäster.Count > 0, a.Hyresgäster(0).Namn, ""))
                lvi.SubItems.Add(a.Tom)
                ' Keeping the object in Tag lets the OK handler update it directly without a
                ' second lookup.
                lvi.Tag = a
            End If
            rs.MoveNext()
        End While
        rs.Close()
    End Sub

    ''' <summary>
    ''' Runs before the dialog closes with OK. Unchecked contracts are left untouched, and avt
    ''' itself is not saved here.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        For Each lvi As ListViewItem In ListView1.CheckedItems
            Dim a As avtal = lvi.Tag
            a.Tom = avt.Tom
            a.Uppsagt = True
            a.Save(DalrorioMDI.connobj)
        Next
    End Sub
End Class
