' Lists one chosen owner's booked rows from the SIE table as vouchers, one list item per date and
' journal, and sends the checked ones on by the route that the form's Text and Button1's Text
' select. Choosing an owner or toggling CheckBox1 rebuilds the list. Setting ägcoll selects the
' first owner, which rebuilds the list at once, so conn must be set before ägcoll. Button1 reads
' the rows again, builds newverifikation objects with their siepost rows for the checked items,
' and hands them to NoticeService, FN2 or VismaKoppling1. It then marks the rows transferred when
' a file was written and rebuilds the list.
Imports System.Globalization

''' <summary>
''' Transfer of an owner's booked rows (the SIE table) to the accounting system (VisaSIEData,
''' VisaVismaData, VisaVismaAdminData, VisaFortnoxData). The untransferred rows are listed as
''' vouchers, one per date and journal; Button1 sends the checked ones: a SIE 4 file (SkapaSIEfil),
''' a Visma Business file (SkapaVismafil, Button1 "Skapa fil"), or straight to Visma Administration
''' or Fortnox (Button1 "Överför"). Rows of a file written or a transfer made are marked Överförd.
''' </summary>
Public Class frmSIEÖverföring
    Inherits Form

    Public prog As cl_skapa.progsettings
    Public conn As ADODB.Connection
    Public ktocoll As cl_skapa.KontoColl
    Public progversion As String = ""
    ''' <summary>
    ''' Backing field of the ägcoll property.
    ''' </summary>
    Private myägcoll As cl_skapa.ÄGCollection

    Public Panel1 As New Panel With {.Dock = DockStyle.Top, .Height = 40}
    Public Label1 As New Label With {.Text = "Fastighetsägare:", .Location = New Point(12, 12), .AutoSize = True}
    Public WithEvents ComboBox1 As New ComboBox With {.Location = New Point(120, 9), .Width = 220, .DropDownStyle = ComboBoxStyle.DropDownList, .DisplayMember = "Namn"}
    Public WithEvents CheckBox1 As New CheckBox With {.Text = "Visa även överförda", .Location = New Point(356, 11), .AutoSize = True}
    Public ListView1 As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .CheckBoxes = True, .FullRowSelect = True}
    Public Panel2 As New Panel With {.Dock = DockStyle.Bottom, .Height = 40}
    Public WithEvents Button1 As New Button With {.Text = "Skapa SIE-fil", .Location = New Point(12, 8), .Width = 100}
    Public Button2 As New Button With {.Text = "Stäng", .Location = New Point(118, 8), .DialogResult = DialogResult.Cancel}
    Public WithEvents Button3 As New Button With {.Text = "Markera alla", .Location = New Point(224, 8), .Width = 90}
    Public WithEvents Button4 As New Button With {.Text = "Avmarkera alla", .Location = New Point(320, 8), .Width = 100}

    Public Sub New()
        Text = "Överföring av reskontra via SIE-fil"
        ClientSize = New Size(560, 360)
        StartPosition = FormStartPosition.CenterParent
        Panel1.Controls.AddRange({Label1, ComboBox1, CheckBox1})
        Panel2.Controls.AddRange({Button1, Button2, Button3, Button4})
        ListView1.Columns.Add("Datum", 100) : ListView1.Columns.Add("Journal", 100) : ListView1.Columns.Add("Debet", 110) : ListView1.Columns.Add("Kredit", 110) : ListView1.Columns.Add("Överförd", 90)
        Controls.AddRange({ListView1, Panel1, Panel2})
        CancelButton = Button2
    End Sub

    ''' <summary>The owners to choose from; the first is chosen.</summary>
    Public Property ägcoll As cl_skapa.ÄGCollection
        Get
            Return myägcoll
        End Get
        Set(value As cl_skapa.ÄGCollection)
            myägcoll = value
            ComboBox1.Items.Clear()
            For Each äg As cl_skapa.Fastägare In value
                ComboBox1.Items.Add(äg)
            Next
            ' Selecting index 0 raises SelectedIndexChanged and so runs VisaVerifikationer. An
            ' empty collection leaves no owner selected and the list empty.
            If ComboBox1.Items.Count > 0 Then ComboBox1.SelectedIndex = 0
        End Set
    End Property

    Public Sub Sättfärg()
        ' Uses prog, so prog must be set before this is called.
        BackColor = prog.col1
        ListView1.BackColor = Color.White
        For Each b In {Button1, Button2, Button3, Button4}
            b.BackColor = prog.col2
        Next
    End Sub

    Private ReadOnly Property Ägare As cl_skapa.Fastägare
        Get
            ' Nothing while no owner is selected, which Button1_Click and VisaVerifikationer check
            ' before use.
            Return CType(ComboBox1.SelectedItem, cl_skapa.Fastägare)
        End Get
    End Property

    ''' <summary>The owner's rows, untransferred only unless CheckBox1 is checked, in voucher order.</summary>
    Private Function LäsRader() As ADODB.Recordset
        Dim rs As New ADODB.Recordset
        ' Ordering by Datum and then Journal keeps each voucher's rows together, which the
        ' grouping in VisaVerifikationer and Verifikationer depends on. [SIE-ID] fixes the row
        ' order inside a voucher. Every read applies the same CheckBox1 filter.
        rs.Open("SELECT * FROM SIE WHERE [Fastighetsägare-ID] = " & Ägare.ID & If(CheckBox1.Checked, "", " AND Överförd = 0") & " ORDER BY Datum, Journal, [SIE-ID];", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Return rs
    End Function

    ''' <summary>Lists the vouchers: one item per date and journal with its debit and credit sums, checked when not yet transferred.</summary>
    Private Sub VisaVerifikationer() Handles ComboBox1.SelectedIndexChanged, CheckBox1.CheckedChanged
        ListView1.Items.Clear()
        ' Without an owner or a connection the list stays empty.
        If Ägare Is Nothing OrElse conn Is Nothing Then Return
        Dim rs = LäsRader()
        Dim itm As ListViewItem = Nothing
        Do While Not rs.EOF
            Dim datum As String = CStr(rs.Fields("Datum").Value), journal As String = CStr(rs.Fields("Journal").Value)
            ' A new item starts whenever the date or journal differs from the previous row. Rows
            ' (A, 1), (A, 1), (A, 2), (B, 1) give three items.
            If itm Is Nothing OrElse itm.Text <> datum OrElse itm.SubItems(1).Text <> journal Then
                itm = ListView1.Items.Add(datum)
                ' The sums start at "0". Only the group's first row sets the Överförd column ("Ja"
                ' when nonzero) and whether the item starts checked.
                itm.SubItems.AddRange({journal, "0", "0", If(rs.Fields("Överförd").Value <> 0, "Ja", "")})
                itm.Checked = (rs.Fields("Överförd").Value = 0)
            End If
            ' The sums are kept as text and parsed back on each row, so debits of 500 and 300 show
            ' "800".
            itm.SubItems(2).Text = CDbl(itm.SubItems(2).Text) + CDbl(rs.Fields("Debet").Value)
            itm.SubItems(3).Text = CDbl(itm.SubItems(3).Text) + CDbl(rs.Fields("Kredit").Value)
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click, Button4.Click
        For Each itm As ListViewItem In ListView1.Items
            ' Button3 checks every item and Button4 unchecks every item.
            itm.Checked = (sender Is Button3)
        Next
    End Sub

    ''' <summary>The checked vouchers with their rows (siepost), as the file writers take them.</summary>
    Private Function Verifikationer() As Collection
        Dim vercoll As New Collection
        Dim valda As New HashSet(Of String)
        For Each itm As ListViewItem In ListView1.CheckedItems
            ' The key date|journal identifies a checked voucher among the rows that are read again
            ' below.
            valda.Add(itm.Text & "|" & itm.SubItems(1).Text)
        Next
        Dim rs = LäsRader()
        Dim harSerie As Boolean = False
        ' The Serie column is optional and is looked for by name, so a table without it is read as
        ' well.
        For i = 0 To rs.Fields.Count - 1
            If rs.Fields(i).Name = "Serie" Then harSerie = True
        Next
        Dim ver As newverifikation = Nothing
        Do While Not rs.EOF
            Dim datum As String = CStr(rs.Fields("Datum").Value), journal As String = CStr(rs.Fields("Journal").Value)
            If valda.Contains(datum & "|" & journal) Then
                ' Uses the same grouping as the list. vertexten carries "Journal " plus the
                ' journal, and MarkeraÖverförda compares it the same way.
                If ver Is Nothing OrElse ver.verdatum <> datum OrElse ver.vertexten <> "Journal " & journal Then
                    ver = New newverifikation With {.verdatum = datum, .vertexten = "Journal " & journal, .kst = prog.kst, .ägid = Ägare.ID, .sierader = New siepostCollection}
                    ' Serie comes from the voucher's first row only, and only when that row's
                    ' value is not null.
                    If harSerie AndAlso Not IsDBNull(rs.Fields("Serie").Value) Then ver.serie = rs.Fields("Serie").Value
                    vercoll.Add(ver)
                End If
                Dim p As New siepost With {.datum = datum, .konto = CStr(rs.Fields("Konto").Value),
                    .kst = If(IsDBNull(rs.Fields("Kst").Value), "", CStr(rs.Fields("Kst").Value)),
                    .FN = If(IsDBNull(rs.Fields("FN").Value), "", CStr(rs.Fields("FN").Value)),
                    .debet = CDbl(rs.Fields("Debet").Value).ToString(CultureInfo.InvariantCulture),
                    .kredit = CDbl(rs.Fields("Kredit").Value).ToString(CultureInfo.InvariantCulture),
                    .notering = If(IsDBNull(rs.Fields("Notering").Value), "", CStr(rs.Fields("Notering").Value))}
                ver.sierader.Add(p)
                ' Running debit and credit totals of the voucher.
                ver.sadebet += CDbl(rs.Fields("Debet").Value)
                ver.sakredit += CDbl(rs.Fields("Kredit").Value)
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        For Each v As newverifikation In vercoll
            ' Called once per voucher, after all of its rows have been added.
            v.Fylltransrader()
        Next
        Return vercoll
    End Function

    ''' <summary>Marks the rows of the given vouchers as transferred now.</summary>
    Private Sub MarkeraÖverförda(vercoll As Collection)
        Dim rs = LäsRader()
        Do While Not rs.EOF
            ' Each row is marked by the first voucher with the same date and journal text. Rows of
            ' unchecked vouchers are left as they are.
            For Each v As newverifikation In vercoll
                If v.verdatum = CStr(rs.Fields("Datum").Value) AndAlso v.vertexten = "Journal " & CStr(rs.Fields("Journal").Value) Then
                    ' -1 is the numeric form of True in Visual Basic.
                    rs.Fields("Överförd").Value = -1
                    rs.Fields("ÖverfördNär").Value = Now.ToString("yyyy-MM-dd HH:mm:ss")
                    ' ÖverfördAv is filled only when a current user is set.
                    If prog.CurrentUser IsNot Nothing Then rs.Fields("ÖverfördAv").Value = prog.CurrentUser.ID
                    rs.Update()
                    Exit For
                End If
            Next
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If Ägare Is Nothing Then Return
        Dim vercoll = Verifikationer()
        If vercoll.Count = 0 Then
            MsgBox("Det finns inga markerade verifikationer att överföra.", MsgBoxStyle.Information, Text)
            Return
        End If
        Dim ns As New NoticeService With {.progsetting = prog, .DbConnection = conn, .progversion = progversion}
        ' klart stays False unless a file writer reports success, so only written files mark rows
        ' here.
        Dim klart As Boolean
        ' The route is chosen by the form's caption first and then by Button1's text, and the
        ' caller sets both.
        If Text.Contains("Fortnox") Then
            Dim fel As String = New FN2.VoucherExporter().ExportVouchers(CInt(Ägare.ID), Ägare.fortnoxtoken)
            ' A result of "0" is reported as all vouchers transferred; any other value is shown as
            ' the number that failed.
            MsgBox(If(fel = "0", "Verifikationerna är överförda till Fortnox.", fel & " verifikationer kunde inte överföras till Fortnox."), MsgBoxStyle.Information, Text)
        ElseIf Text.Contains("Visma Administration") Then
            MsgBox(New VismaKoppling1.VismaBridge().StartTransfer(CInt(Ägare.ID)), MsgBoxStyle.Information, Text)
        ElseIf Button1.Text = "Skapa fil" Then
            klart = ns.SkapaVismafil(vercoll, Ägare, ktocoll, prog.kst)
        Else
            klart = ns.SkapaSIEfil(vercoll, Ägare, ktocoll, prog.kst)
        End If
        ' The direct transfers mark their own rows; a file written marks the rows it holds.
        If klart Then MarkeraÖverförda(vercoll)
        ' Rebuilding the list makes marked rows drop out, unless CheckBox1 shows transferred rows
        ' too.
        VisaVerifikationer()
    End Sub
End Class
