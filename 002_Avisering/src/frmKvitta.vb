''' <summary>
''' Offsetting an overpaid notice or a deposit against the agreement's unpaid notices (KvittaAvi,
''' KvittaAviEfterbetalning, KvittaDeposition). VisaAvier lists the notices; checking one gives it
''' as much of the amount in Label5.Tag as is left, up to its rest (column 2, "n kr").
''' </summary>
Public Class frmKvitta
    Inherits Form

    Public CurrentAgreement As cl_skapa.avtal
    Public progsetting As cl_skapa.progsettings
    ''' <summary>
    ''' VisaAvier queries through this connection, so it must be set before that call.
    ''' </summary>
    Public DbConnection As ADODB.Connection

    Public GroupBox1 As New GroupBox With {.Text = "Överbetald avi", .Location = New Point(12, 8), .Size = New Size(420, 96)}
    Public Label1 As New Label With {.Text = "Avi:", .Location = New Point(8, 20), .AutoSize = True}
    Public Label2 As New Label With {.Location = New Point(90, 20), .AutoSize = True}
    Public Label3 As New Label With {.Location = New Point(200, 20), .AutoSize = True}
    Public Label4 As New Label With {.Text = "Att kvitta:", .Location = New Point(8, 42), .AutoSize = True}
    Public Label5 As New Label With {.Location = New Point(90, 42), .AutoSize = True}
    Public Label9 As New Label With {.Location = New Point(8, 66), .AutoSize = True}
    Public DateTimePicker1 As New DateTimePicker With {.Location = New Point(290, 62), .Width = 120, .Format = DateTimePickerFormat.Custom, .CustomFormat = "yyyy-MM-dd"}
    Public GroupBox2 As New GroupBox With {.Text = "Deposition", .Location = New Point(12, 8), .Size = New Size(420, 96), .Visible = False}
    Public Label11 As New Label With {.Text = "Depositionsbelopp:", .Location = New Point(8, 20), .AutoSize = True}
    Public Label12 As New Label With {.Location = New Point(130, 20), .AutoSize = True}
    ''' <summary>
    ''' Checking an item raises ItemChecked, which shares the amount out again unless a fill is
    ''' under way.
    ''' </summary>
    Public WithEvents ListView1 As New ListView With {.Location = New Point(12, 112), .Size = New Size(420, 160), .View = View.Details, .CheckBoxes = True, .FullRowSelect = True}
    ''' <summary>
    ''' Hidden unless the caller makes it visible.
    ''' </summary>
    Public WithEvents ButtonX1 As New Button With {.Text = "Markera alla", .Location = New Point(260, 282), .Width = 90, .Visible = False}
    Public Button1 As New Button With {.Text = "Kvitta", .Location = New Point(12, 282), .DialogResult = DialogResult.OK}
    Public Button2 As New Button With {.Text = "Avbryt", .Location = New Point(96, 282), .DialogResult = DialogResult.Cancel}
    ''' <summary>
    ''' True while the list is filled or checked in bulk, so ItemChecked does not share the amount
    ''' out once per item.
    ''' </summary>
    Private fyller As Boolean

    Public Sub New()
        Text = "Kvitta"
        ClientSize = New Size(444, 318)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        GroupBox1.Controls.AddRange({Label1, Label2, Label3, Label4, Label5, Label9, DateTimePicker1})
        GroupBox2.Controls.AddRange({Label11, Label12})
        ' Fördela reads the rest from column index 3 and writes each share into column index 2.
        ListView1.Columns.Add("Avinr", 80) : ListView1.Columns.Add("Period", 120) : ListView1.Columns.Add("Kvittas", 100) : ListView1.Columns.Add("Rest", 100)
        Controls.AddRange({GroupBox1, GroupBox2, ListView1, ButtonX1, Button1, Button2})
        CancelButton = Button2
    End Sub

    ''' <summary>Lists the agreement's unpaid notices, oldest first, none offset yet.</summary>
    Public Sub VisaAvier(avt As cl_skapa.avtal)
        fyller = True
        ListView1.Items.Clear()
        Dim rs As New ADODB.Recordset
        ' Only notices with Rest > 0 and Backad = 0 are listed. They come in FFDatum order, so the
        ' earliest checked notices take the amount first.
        rs.Open("SELECT [Avi-ID], Avinummer, Period, Rest FROM Avier WHERE [Avtals-ID] = " & avt.ID & " AND Rest > 0 AND Backad = 0 ORDER BY FFDatum;", DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While Not rs.EOF
            Dim itm = ListView1.Items.Add(CStr(rs.Fields("Avinummer").Value))
            ' The Tag keeps the Avi-ID so the caller can find the notice behind each item.
            itm.Tag = rs.Fields("Avi-ID").Value
            itm.SubItems.Add(CStr(rs.Fields("Period").Value))
            itm.SubItems.Add("0 kr")
            ' The rest is kept as text in the current culture, and Fördela parses it back with
            ' CDbl in the same culture.
            itm.SubItems.Add(CStr(rs.Fields("Rest").Value))
            rs.MoveNext()
        Loop
        rs.Close()
        fyller = False
    End Sub

    ''' <summary>Shares the amount out over the checked notices in list order.</summary>
    Private Sub Fördela()
        ' The pool to share comes from Label5.Tag, which the caller sets before showing the form.
        Dim kvar As Double = Val(Label5.Tag)
        For Each itm As ListViewItem In ListView1.Items
            Dim del As Double = 0
            ' Each checked notice takes the smaller of what is left and its rest. With 1500 to
            ' share and rests of 1000, 800 and 600 all checked, the shares are 1000, 500 and 0.
            ' Unchecked notices get 0 and use nothing, and Math.Max keeps a share from going below
            ' 0.
            If itm.Checked Then del = Math.Max(0, Math.Min(kvar, CDbl(itm.SubItems(3).Text)))
            kvar -= del
            ' Every item is rewritten on each pass, so unchecking one moves its share on to the
            ' later checked notices.
            itm.SubItems(2).Text = del & " kr"
        Next
    End Sub

    Private Sub ListView1_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles ListView1.ItemChecked
        If Not fyller Then Fördela()
    End Sub

    Private Sub ButtonX1_Click(sender As Object, e As EventArgs) Handles ButtonX1.Click
        ' Checking each item would otherwise share the amount out once per item. The flag holds
        ' that off, and a single Fördela runs at the end.
        fyller = True
        For Each itm As ListViewItem In ListView1.Items
            itm.Checked = True
        Next
        fyller = False
        Fördela()
    End Sub
End Class
