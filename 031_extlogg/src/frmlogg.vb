''' <summary>
''' Shows rows of the Logg table in a FlexCell grid, filtered by user, date range and action, and
''' lets the user print the result. On load, the form sets up the grid through Sättfärg and fills
''' both filter combo boxes from the database and a fixed list. Button2 builds the query from the
''' filters and fills one grid row per record, calling GetNamn per row to turn a table name and ID
''' into readable text. The form width and column widths are stored under the "Dalrorio"/"Logg"
''' settings on close and restored by Sättfärg, and conn must be open before the form loads.
''' </summary>
Public Class frmlogg
    ''' <summary>
    ''' Every query on this form runs on this connection, including the user lookup in the Load
    ''' handler, so it must be assigned before the form is shown.
    ''' </summary>
    Public conn As ADODB.Connection
    Public prog As cl_skapa.progsettings

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The form width is stored under "GridCol" with no index and column widths under
        ' "GridCol1" to "GridCol6", and Sättfärg reads these same keys back.
        SaveSetting("Dalrorio", "Logg", "GridCol", Me.Width)
        For i = 1 To Me.Grid1.Cols - 1
            SaveSetting("Dalrorio", "Logg", "GridCol" & i, CInt(Me.Grid1.Column(i).Width))
        Next
        Me.Close()
    End Sub
    ''' <summary>
    ''' Resets the grid to a single header row with seven columns, hides column 0, then restores the
    ''' stored widths; the loop at the end relies on Cols already being 7 so that the keys match
    ''' those written on close.
    ''' </summary>
    Public Sub Sättfärg()
        Dim i As Integer

        Grid1.PageSetup.Landscape = False
        Grid1.PageSetup.CenterHorizontally = True
        Grid1.PageSetup.PrintGridLines = True
        Grid1.PageSetup.PrintFixedRow = True
        ' Redrawing stays off while headers and alignments are set, and is turned back on with a
        ' refresh below.
        Grid1.AutoRedraw = False
        Grid1.Rows = 1
        Grid1.Cols = 7
        Grid1.FixedRows = 1
        Grid1.Column(0).Visible = False

        Grid1.Cell(0, 1).Text = "Åtgärd"

        Grid1.Column(1).Alignment = CType(4, FlexCell.AlignmentEnum)
        Grid1.Cell(0, 2).Text = "Vad"
        Grid1.Cell(0, 3).Text = "Av vem"
        Grid1.Column(3).Alignment = CType(4, FlexCell.AlignmentEnum)
        Grid1.Cell(0, 4).Text = "När"
        Grid1.Column(4).Alignment = CType(4, FlexCell.AlignmentEnum)
        Grid1.Cell(0, 5).Text = "Tidigare värde"
        Grid1.Column(5).Alignment = CType(4, FlexCell.AlignmentEnum)
        Grid1.Cell(0, 6).Text = "Nytt värde"
        Grid1.Column(6).Alignment = CType(4, FlexCell.AlignmentEnum)
        Grid1.AutoRedraw = True
        Grid1.Refresh()
        ' Falls back to 650 when no width has been saved yet.
        Me.Width = GetSetting("Dalrorio", "Logg", "GridCol", 650)
        For i = 1 To Me.Grid1.Cols - 1
            ' Passing the current width as the default keeps the designer width for any column
            ' that has no saved value.
            Me.Grid1.Column(i).Width = GetSetting("Dalrorio", "Logg", "GridCol" & i, CInt(Me.Grid1.Column(i).Width))
        Next
    End Sub

    Private Sub frmlogg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Defaults the date range to the whole current year; the strings are converted to Date
        ' implicitly.
        Me.DateTimePicker1.Value = Now.Year & "-01-01"
        Me.DateTimePicker2.Value = Now.Year & "-12-31"

        Dim rs As ADODB.Recordset
        Dim sql As String = ""

        rs = Nothing
        Dim user As cl_skapa.user = Nothing

        ' The grid must have its header and column count before any search adds rows.
        Sättfärg()

        ' A sentinel entry with ID -1 is placed at index 0; Button2 treats ID -1 as no user
        ' filter.
        user = New cl_skapa.user
        user.Namn = "[ALLA]"
        user.ID = -1
        Me.ComboBox1.Items.Add(user)

        sql = "SELECT Användare.Namn, Användare.[Användar-ID] FROM Användare ORDER BY Användare.Namn;"
        rs = New ADODB.Recordset
        rs.Open(sql, Me.conn, 2, 3)
        While Not rs.EOF
            user = New cl_skapa.user
            user.Namn = rs.Fields("Namn").Value
            user.ID = rs.Fields("Användar-ID").Value
            Me.ComboBox1.Items.Add(user)
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing

        Me.ComboBox1.SelectedIndex = 0

        ' These texts are compared for equality with the aktion column in Button2, so they must
        ' match the stored values exactly; "[ALLA]" turns the filter off.
        ComboBox2.Items.Add("[ALLA]")
        ComboBox2.Items.Add("Skapade fastighetsägare")
        ComboBox2.Items.Add("Skapade hyresobjekt")
        ComboBox2.Items.Add("Skapade hyresgäst")
        ComboBox2.Items.Add("Ändrade bankgiro")
        ComboBox2.Items.Add("Ändrade plusgiro")
        ComboBox2.Items.Add("Räknade upp index")
        ComboBox2.Items.Add("Aviserade avtal")

        ComboBox2.SelectedIndex = 0
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim rs2 As ADODB.Recordset
        Dim rs As ADODB.Recordset
        Dim andra As String = ""
        Dim sql As String = ""
        Dim listi As System.Windows.Forms.ListViewItem
        Dim radnr As Integer = 0
        Dim user As cl_skapa.user = Me.ComboBox1.SelectedItem
        Dim tabell As String = ""
        Dim område As String = Me.ComboBox2.SelectedItem

        rs = Nothing
        rs2 = Nothing
        listi = Nothing

        ' Cutting back to one row drops the earlier results but keeps the header row.
        Me.Grid1.Rows = 1

        ' The LEFT JOIN keeps log rows whose avvem matches no user, and their Namn then comes back
        ' as DBNull, which is handled below.
        sql = "SELECT Logg.*, Användare.Namn FROM Logg LEFT JOIN Användare ON Logg.[avvem] = Användare.[Användar-ID]"

        If user.ID = -1 Then
            andra = ""
        Else
            andra = " WHERE avvem = " & user.ID
        End If

        ' Each filter begins with WHERE if none came before it, otherwise with AND. For example,
        ' user ID 5 with the checkbox ticked and action "Aviserade avtal" gives " WHERE avvem = 5
        ' AND aktion = 'Aviserade avtal'". A ticked CheckBox1 skips the date filter.
        If Not Me.CheckBox1.Checked Then
            If andra = "" Then
                ' The bounds are the picker dates written as yyyy-MM-dd, and the upper bound is
                ' the start of the day after the end date.
                andra = " WHERE (SkapadNär >= '" & Me.DateTimePicker1.Value.Date.ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture) & "' AND SkapadNär < '" & Me.DateTimePicker2.Value.Date.AddDays(1).ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture) & "')"
            Else
                andra = andra & " AND (SkapadNär >= '" & Me.DateTimePicker1.Value.Date.ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture) & "' AND SkapadNär < '" & Me.DateTimePicker2.Value.Date.AddDays(1).ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture) & "')"
            End If
        End If

        If område <> "[ALLA]" Then
            If andra = "" Then
                andra = " WHERE aktion = '" & område & "'"
            Else
                andra = andra & " AND aktion = '" & område & "'"
            End If
        End If

        sql = sql & andra

        rs = New ADODB.Recordset
        rs.Open(sql, Me.conn, 2, 3)
        While Not rs.EOF
            ' Runs one more query per log row to resolve the referenced record's name.
            tabell = GetNamn(rs.Fields("tabell").Value, rs.Fields("tabellid").Value)
            radnr = radnr + 1
            ' The grid grows by one row per record, and radnr follows the new row's index,
            ' starting at 1 just below the header.
            Me.Grid1.Rows = Me.Grid1.Rows + 1
            Me.Grid1.Cell(radnr, 1).Text = rs.Fields("aktion").Value
            If tabell <> "" Then
                Me.Grid1.Cell(radnr, 2).Text = tabell
            Else
                ' Falls back to the raw table name when GetNamn returns an empty string, which
                ' happens for unhandled table names or IDs with no match.
                Me.Grid1.Cell(radnr, 2).Text = rs.Fields("tabell").Value
            End If

            If rs.Fields("Namn").Value IsNot System.DBNull.Value Then
                Me.Grid1.Cell(radnr, 3).Text = rs.Fields("Namn").Value
            Else
                Me.Grid1.Cell(radnr, 3).Text = ""
            End If
            Me.Grid1.Cell(radnr, 4).Text = rs.Fields("SkapadNär").Value
            Me.Grid1.Cell(radnr, 5).Text = rs.Fields("frånvad").Value
            Me.Grid1.Cell(radnr, 6).Text = rs.Fields("tillvad").Value
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing
    End Sub
    ''' <summary>
    ''' Handles only the table names Fastighet, Fastighetsägare and Avtal, and returns an empty
    ''' string for any other name or when the lookup finds no row.
    ''' </summary>
    Private Function GetNamn(ByVal tb As String, ByVal id As Long) As String
        Dim sql As String = ""
        Dim rs As ADODB.Recordset = Nothing
        GetNamn = ""

        If tb = "Fastighet" Then
            sql = "SELECT Fastighetsnamn FROM Fastigheter WHERE [Fastighets-ID]=" & id & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, Me.conn, 2, 3)
            If Not rs.EOF Then
                GetNamn = "Fastighet: " & rs.Fields("Fastighetsnamn").Value
            End If
            rs.Close()
            rs = Nothing
        ElseIf tb = "Fastighetsägare" Then
            sql = "SELECT Namn FROM Fastighetsägare WHERE [Fastighetsägare-ID]=" & id & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, Me.conn, 2, 3)
            If Not rs.EOF Then
                GetNamn = "Fastighetsägare: " & rs.Fields("Namn").Value
            End If
            rs.Close()
            rs = Nothing
        ElseIf tb = "Avtal" Then
            sql = "SELECT Avtal.[Avtals-ID], Hyresobjekt.Namn, Kategorier.KategoriNamn, HyresobjektTyper.TypNamn"
            sql = sql & " FROM ((Avtal INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]"
            sql = sql & " WHERE (((Avtal.[Avtals-ID])=" & id & "));"
            rs = New ADODB.Recordset
            rs.Open(sql, Me.conn, 2, 3)
            If rs.EOF = False Then
                ' Avtal results get no prefix. Because the joins are INNER, a contract whose
                ' object, category or type is missing yields no row and so an empty result.
                GetNamn = rs.Fields("Namn").Value & ", " & rs.Fields("KategoriNamn").Value & ", " & rs.Fields("TypNamn").Value
            End If
            rs.Close()
            rs = Nothing
        End If
    End Function

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Clearing first stops titles from piling up when the preview is opened more than once.
        Me.Grid1.ReportTitles.Clear()
        Me.Grid1.ReportTitles.Add(New FlexCell.ReportTitle("Logg", New Font("Verdana", 14, FontStyle.Bold), HorizontalAlignment.Center, Color.Black, True, 0))

        Me.Grid1.PageSetup.LeftMargin = 0.0
        Me.Grid1.PageSetup.RightMargin = 0.0
        Me.Grid1.PageSetup.TopMargin = 1.0
        Me.Grid1.PageSetup.BottomMargin = 1.0
        Me.Grid1.PrintPreview(True, True, True, 100, 0, 0, 1024, 768)
    End Sub

    Private Sub Panel2_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel2.Resize

    End Sub

    Private Sub frmlogg_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Keeps the form at least 531 by 272.
        If Me.Width <= 531 Then Me.Width = 531
        If Me.Height <= 272 Then Me.Height = 272
        ' On each resize, Button1 is centred and Button3 is kept 24 pixels from the right edge.
        Me.Button1.Left = (Me.Width / 2) - (Me.Button1.Width / 2)
        Me.Button3.Left = Me.Width - Me.Button3.Width - 24
    End Sub

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub Panel1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.Resize

    End Sub
End Class
