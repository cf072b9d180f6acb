' Edits one rental contract in a dialog whose controls are created and placed in code. VisaAvtal
' loads the contract into avtal and fills each list from it and from the program's shared
' collections. It must run before the increase and notice-address buttons are clicked, since both
' use avtal. Edits to the fields re-enable OK, and the caller learns the outcome from the button's
' DialogResult.
Imports cl_skapa

''' <summary>
''' Contract information (Mina objekt > Avtal > Ändra): number, main tenant, dates, notice and
''' payment ways, extension and termination periods, months and indexation of one contract. The
''' caller fills it with VisaAvtal and reads the controls back when it returns OK.
''' </summary>
Public Class frmKontInfo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Nothing until VisaAvtal runs.
    ''' </summary>
    Public avtal As avtal
    Friend WithEvents Label1 As New Label With {.Text = "Avtalsnummer:", .AutoSize = True}
    Friend WithEvents TextBox1 As New TextBox With {.Width = 160}
    Friend WithEvents Label3 As New Label With {.Text = "Hyresgäst:", .AutoSize = True}
    Friend WithEvents ComboBox2 As New ComboBox With {.Width = 240, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents Label4 As New Label With {.Text = "Fr.o.m.:", .AutoSize = True}
    Friend WithEvents AvtFromDat As New DateTimePicker With {.Format = DateTimePickerFormat.Short, .Width = 110, .Enabled = False}
    Friend WithEvents Label5 As New Label With {.Text = "T.o.m.:", .AutoSize = True}
    Friend WithEvents AvtTomDat As New DateTimePicker With {.Format = DateTimePickerFormat.Short, .Width = 110}
    Friend WithEvents Tillsvidare As New CheckBox With {.Text = "Tills vidare", .AutoSize = True}
    Friend WithEvents Label6 As New Label With {.Text = "Förlängning:", .AutoSize = True}
    Friend WithEvents ListaFörl As New ListBox With {.Width = 160, .Height = 60}
    Friend WithEvents Label7 As New Label With {.Text = "Uppsägning:", .AutoSize = True}
    Friend WithEvents ListaUpps As New ListBox With {.Width = 160, .Height = 60}
    Friend WithEvents Label8 As New Label With {.Text = "Avisering:", .AutoSize = True}
    Friend WithEvents Avt_Avisätt As New ComboBox With {.Width = 160, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents Label9 As New Label With {.Text = "Betalning:", .AutoSize = True}
    Friend WithEvents Avt_Betsätt As New ComboBox With {.Width = 240, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents Label10 As New Label With {.Text = "Månader:", .AutoSize = True}
    ''' <summary>
    ''' Item i reads "12 − i månader", so index 0 is 12 months and index 12 is 0 months.
    ''' </summary>
    Friend WithEvents ComboBox6 As New ComboBox With {.Width = 160, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents ComboBox8 As New ComboBox With {.Width = 160, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents Button10 As New Button With {.Text = "Uppräkning...", .AutoSize = True}
    Friend WithEvents Label2 As New Label With {.Text = "Verksamhet:", .AutoSize = True, .Visible = False}
    Friend WithEvents ComboBox1 As New ComboBox With {.Width = 240, .DropDownStyle = ComboBoxStyle.DropDownList, .Visible = False}
    Friend WithEvents Button3 As New Button With {.Text = "Aviadress...", .AutoSize = True}
    Friend WithEvents Button1 As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .AutoSize = True}
    Friend WithEvents Button2 As New Button With {.Text = "Avbryt", .DialogResult = DialogResult.Cancel, .AutoSize = True}
    ' Mina objekt deletes the contract when the dialog returns Ignore.
    Friend WithEvents Button4 As New Button With {.Text = "Ta bort avtal", .DialogResult = DialogResult.Ignore, .AutoSize = True}

    ''' <summary>
    ''' The layout stacks rows from y = 10. Labels start at x, and other controls at x or column
    ''' 110, whichever is further right. If Label5 ends at 60, AvtTomDat goes to 110 and Tillsvidare
    ''' to 110 + 110 + 8 = 228. Each row adds the height of its tallest control plus 6.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Text = "Avtalsinformation"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(440, 420)
        Dim y As Integer = 10
        For Each rad As Control() In New Control()() {New Control() {Label1, TextBox1}, New Control() {Label3, ComboBox2}, New Control() {Label4, AvtFromDat},
                New Control() {Label5, AvtTomDat, Tillsvidare}, New Control() {Label6, ListaFörl}, New Control() {Label7, ListaUpps}, New Control() {Label8, Avt_Avisätt},
                New Control() {Label9, Avt_Betsätt}, New Control() {Label10, ComboBox6}, New Control() {ComboBox8, Button10}, New Control() {Label2, ComboBox1}}
            Dim x As Integer = 10
            Dim h As Integer = 0
            For Each c As Control In rad
                c.Location = New Point(If(TypeOf c Is Label, x, Math.Max(x, 110)), y)
                Controls.Add(c)
                x = c.Right + 8
                h = Math.Max(h, c.Height)
            Next
            y += h + 6
        Next
        Button3.Location = New Point(10, y + 4)
        Button1.Location = New Point(260, y + 4)
        Button2.Location = New Point(345, y + 4)
        Button4.Location = New Point(130, y + 4)
        Controls.AddRange(New Control() {Button3, Button4, Button1, Button2})
        AcceptButton = Button1
        CancelButton = Button2
        ComboBox8.Items.AddRange(New Object() {"Ingen uppräkning", "Indexuppräkning", "Procentuppräkning"})
        For i As Integer = 0 To 12
            ComboBox6.Items.Add(CStr(12 - i) & " månader")
        Next
    End Sub

    ''' <summary>Fills the dialog from contract avtid (hgbox is Mina objekt's tenant box, not read).</summary>
    Public Sub VisaAvtal(ByVal avtid As Long, ByVal hgbox As ComboBox)
        avtal = DalrorioMDI.Database_avtalcoll.GetObjektFromID(avtid)
        TextBox1.Text = avtal.Nr
        ComboBox2.Items.Clear()
        For Each hg As hyresgäst In avtal.Hyresgäster
            ComboBox2.Items.Add(hg)
        Next
        ' Only the first tenant is preselected; with no tenants nothing is.
        If ComboBox2.Items.Count > 0 Then ComboBox2.SelectedIndex = 0
        If IsDate(avtal.From) Then AvtFromDat.Value = CDate(avtal.From)
        ' A To date that IsDate rejects means open-ended: the box is ticked and the picker keeps
        ' its old value.
        Tillsvidare.Checked = Not IsDate(avtal.Tom)
        If IsDate(avtal.Tom) Then AvtTomDat.Value = CDate(avtal.Tom)
        AvtTomDat.Enabled = Not Tillsvidare.Checked
        ListaFörl.Items.Clear()
        For Each f As Förl In DalrorioMDI.Database_förl
            ListaFörl.Items.Add(f)
            ' Matched by month count rather than by object, so the contract's period finds its
            ' list entry; if several entries share the count, the last one stays selected.
            If avtal.Förl IsNot Nothing AndAlso f.Månader = avtal.Förl.Månader Then ListaFörl.SelectedItem = f
        Next
        ListaUpps.Items.Clear()
        For Each u As Upps In DalrorioMDI.Database_upps
            ListaUpps.Items.Add(u)
            If avtal.Upps IsNot Nothing AndAlso u.Månader = avtal.Upps.Månader Then ListaUpps.SelectedItem = u
        Next
        Avt_Avisätt.Items.Clear()
        ' Built anew on each call and matched by name.
        For Each a As Avisätt In New Avisätt() {New Avisätt("Månadsvis", 1), New Avisätt("Kvartalsvis", 3), New Avisätt("Halvårsvis", 6), New Avisätt("Årsvis", 12)}
            Avt_Avisätt.Items.Add(a)
            If avtal.Avisätt IsNot Nothing AndAlso a.Namn = avtal.Avisätt.Namn Then Avt_Avisätt.SelectedItem = a
        Next
        Avt_Betsätt.Items.Clear()
        Dim äg As Fastägare = avtal.Hyresobjekt.Fastighet.Ägare
        For Each b As String In New String() {"Bankgiro (" & äg.Bankgiro & ")", "Bankgiro OCR (" & äg.Bankgiro & ")", "Plusgiro (" & äg.Plusgiro & ")", "Plusgiro OCR (" & äg.Plusgiro & ")", "Autogiro (" & äg.Bankgiro & ")"}
            Avt_Betsätt.Items.Add(b)
        Next
        Dim betnamn As String = ""
        ' The code becomes a label prefix. The "(" in "Bankgiro (" keeps bg off "Bankgiro OCR
        ' (…)", so bg selects only the first item and bgocr only the second. An unknown code
        ' leaves betnamn empty and selects nothing.
        Select Case avtal.Betsätt
            Case "bg" : betnamn = "Bankgiro ("
            Case "bgocr" : betnamn = "Bankgiro OCR"
            Case "pg" : betnamn = "Plusgiro ("
            Case "pgocr" : betnamn = "Plusgiro OCR"
            Case "ag" : betnamn = "Autogiro"
        End Select
        For Each b As String In Avt_Betsätt.Items
            If betnamn <> "" AndAlso b.StartsWith(betnamn) Then Avt_Betsätt.SelectedItem = b
        Next
        ' The index is 12 − månader, clamped to 0..12. For example, 3 months gives index 9, "3
        ' månader". 15 gives −3, clamped to 0, "12 månader". −2 gives 14, clamped to 12, "0
        ' månader".
        ComboBox6.SelectedIndex = Math.Max(0, Math.Min(12, 12 - avtal.månader))
    End Sub

    ''' <summary>
    ''' Filling the controls in VisaAvtal raises these events as well.
    ''' </summary>
    Private Sub Ändrat(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox1.TextChanged, ComboBox2.SelectedIndexChanged, AvtFromDat.ValueChanged, AvtTomDat.ValueChanged,
            ListaFörl.SelectedIndexChanged, ListaUpps.SelectedIndexChanged, Avt_Avisätt.SelectedIndexChanged, Avt_Betsätt.SelectedIndexChanged, ComboBox6.SelectedIndexChanged, ComboBox1.SelectedIndexChanged
        Button1.Enabled = True
    End Sub

    ''' <summary>
    ''' Ticking Tills vidare only locks the picker; its date stays in the control.
    ''' </summary>
    Private Sub Tillsvidare_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Tillsvidare.CheckedChanged
        AvtTomDat.Enabled = Not Tillsvidare.Checked
        Button1.Enabled = True
    End Sub

    ''' <summary>
    ''' The increase can be edited only for the second choice, Indexuppräkning.
    ''' </summary>
    Private Sub ComboBox8_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox8.SelectedIndexChanged
        Button10.Enabled = ComboBox8.SelectedIndex = 1
    End Sub

    ''' <summary>The contract's index increase through cl_skapa's index dialogs; the result rides in Button10.Tag.</summary>
    Private Sub Button10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button10.Click
        Dim c As New cl_skapa.Class1
        c.Conn = DalrorioMDI.connobj
        c.progsetting = DalrorioMDI.progsetting
        Dim hyra As Double = avtal.Hyra, skillnad As Double = 0, proc As Double = 0
        Dim i As indexuppräkning
        ' A stored increase is reopened; otherwise a new one starts from the contract's rent with
        ' zero difference and percentage. When a dialog returns Nothing, Tag and OK are left as
        ' they were.
        If TypeOf Button10.Tag Is indexuppräkning Then i = c.ÄndraIndex(Button10.Tag) Else i = c.AngeIndex(1, hyra, skillnad, proc)
        If i IsNot Nothing Then
            Button10.Tag = i
            Button1.Enabled = True
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button3.Click
        Dim c As New cl_skapa.Class1
        ' The address goes straight into avtal as "Adress, Postnr Ort", not into a control.
        Dim a As Aviadress = c.Add_AviAdress()
        If a IsNot Nothing Then
            avtal.Aviadress = a.Adress & ", " & a.Postnr & " " & a.Ort
            Button1.Enabled = True
        End If
    End Sub
End Class
