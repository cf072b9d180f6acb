' Turns a meter file into billable readings and carries them through the wizard. Load reads the
' surcharge codes into both code lists. Läsinfil parses the chosen file into ListView3, and each
' readable line whose object exists gets a cl_skapa.forbrukning in its Tag and is checked. Button5
' then puts the chosen code, VAT flag and text on the readings in forbcoll, which the report and
' Sparatillägg read. UppdaterFörbrukningboendeportal later resends each saved contract's rows over
' its own SQL Server connection. forbcoll and avtarr are created in Load, so Load must run before
' Button5, Button4 or Sparatillägg.
Imports ADODB

' The pieces of frmÖverlåtelse that the other files use but nothing held: the controls InitializeComponent
' creates (frmÖverlåtelse.Designer.vb), the form's Load, the file-reading step of Panel_inl1 (it fills ListView3 with
' one cl_skapa.forbrukning per checked row, the entries Button_Nästa and Sparatillägg go on with), the
' handlers of the wizard's buttons and UppdaterFörbrukningboendeportal.
Partial Public Class frmÖverlåtelse
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader13 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader16 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader17 As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' Läsinfil shows the path of the file it read here.
    ''' </summary>
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox

    Private Sub frmÖverlåtelse_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim rs As ADODB.Recordset
        Dim kod As cl_skapa.Koder
        ' Both lists start empty on every load; Button5 iterates forbcoll and Sparatillägg appends
        ' to avtarr, so neither may run before this.
        forbcoll = New ArrayList
        avtarr = New ArrayList
        ' Both code lists hold the surcharge codes (Tilläggskoder): the consumption's and the fixed fee's.
        rs = New ADODB.Recordset
        rs.Open("SELECT * FROM Tilläggskoder ORDER BY Namn;", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        While Not rs.EOF
            ' Appending "" turns a DBNull Namn or Konto into an empty string before CStr, which
            ' would otherwise throw; Kod-ID has no such guard.
            kod = New cl_skapa.Koder(CStr(rs.Fields("Namn").Value & ""), CStr(rs.Fields("Konto").Value & ""))
            kod.KodID = rs.Fields("Kod-ID").Value
            ComboBox1.Items.Add(kod)
            ComboBox2.Items.Add(kod)
            rs.MoveNext()
        End While
        rs.Close()
        rs = Nothing
        ' The heading comes from the registry key Avirubrik, and "Tilläggsavi" is used when the
        ' key is missing.
        TextBox2.Text = GetSetting("Dalrorio", "Tilläggsavisering", "Avirubrik", "Tilläggsavi")
        ' The wizard starts on Panel_inl, which is also where Button_Tillbaka stops going back.
        StartPanel = Panel_inl
        CurrentPanel = Panel_inl
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' Clearing the name keeps the previous pick out of the dialog's name box.
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "Textfiler (*.txt;*.csv;*.skv)|*.txt;*.csv;*.skv|Alla filer (*.*)|*.*"
        ' Cancelling the dialog leaves ListView3 as it was; errors from reading the file are not
        ' caught here.
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then Läsinfil(OpenFileDialog1.FileName)
    End Sub

    ''' <summary>
    ''' Reads a consumption file into ListView3. One reading per line, fields separated by ";" (or tab):
    ''' object name; start date; start value; end date; end value; price per unit [; unit].
    ''' Consumption is end value minus start value and the price is consumption times the unit price.
    ''' A line whose object is not found, or that cannot be read, is listed unchecked with a remark and
    ''' carries no entry, so Nästa passes it by.
    ''' </summary>
    Public Sub Läsinfil(ByVal filnamn As String)
        Dim rader() As String, fält() As String, item As ListViewItem, forb As cl_skapa.forbrukning
        Dim anm As String, rs As ADODB.Recordset, cmd As ADODB.Command
        TextBox4.Text = filnamn
        ' Every read starts from an empty list, so the rows and Tags of an earlier file are
        ' dropped.
        ListView3.Items.Clear()
        Dim bytes() As Byte = IO.File.ReadAllBytes(filnamn)
        ' Meter files come as UTF-8 or as Windows' Latin-1: a file that is not valid UTF-8 is read as the latter.
        Try
            ' The second argument makes invalid bytes throw DecoderFallbackException, which
            ' selects the fallback below. A leading BOM character is trimmed. CRLF is listed
            ' before LF so no line keeps a stray CR, and a trailing newline yields an empty last
            ' line that the blank check skips.
            rader = New System.Text.UTF8Encoding(False, True).GetString(bytes).TrimStart(ChrW(&HFEFF)).Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)
        Catch ex As System.Text.DecoderFallbackException
            rader = System.Text.Encoding.GetEncoding(1252).GetString(bytes).Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)
        End Try
        For Each rad As String In rader
            If rad.Trim = "" Then Continue For
            ' Semicolon and tab both separate fields, so a value containing either is cut in two.
            fält = rad.Split(New Char() {";"c, vbTab})
            For i As Integer = 0 To fält.Length - 1
                ' Spaces, then surrounding double quotes, then spaces again are removed, so  "A 1"
                ' with its padding becomes A 1.
                fält(i) = fält(i).Trim.Trim(""""c).Trim
            Next
            forb = Nothing
            anm = ""
            ' The row is added before validation so every non-blank line appears, readable or not.
            item = ListView3.Items.Add(fält(0))
            ' OrElse stops at the length test, so fält(5) is never indexed on a short line. IsDate
            ' and IsNumeric use the current culture, as do CDate and CDbl below.
            If fält.Length < 6 OrElse Not IsDate(fält(1)) OrElse Not IsDate(fält(3)) OrElse Not IsNumeric(fält(2)) OrElse Not IsNumeric(fält(4)) OrElse Not IsNumeric(fält(5)) Then
                anm = "Raden kunde inte läsas"
            Else
                forb = New cl_skapa.forbrukning
                forb.honamn = fält(0)
                ' Both dates are stored as fixed-width yyyy-MM-dd text, so the string comparison
                ' at the end-date check orders them as dates.
                forb.start = CDate(fält(1)).ToString("yyyy-MM-dd")
                forb.startvärde = CDbl(fält(2))
                forb.slut = CDate(fält(3)).ToString("yyyy-MM-dd")
                forb.slutvärde = CDbl(fält(4))
                forb.apris = CDbl(fält(5))
                If fält.Length > 6 Then forb.enhet = fält(6)
                ' Consumption is end minus start: start 100, end 150, unit price 2.5 gives 50
                ' units and a price of 125.00.
                forb.a = forb.slutvärde - forb.startvärde
                ' Math.Round without a mode rounds midpoints to the even digit.
                forb.pris = Math.Round(forb.a * forb.apris, 2)
                ' A reading that fails these checks still has its numbers shown, but its remark
                ' keeps it unchecked and without a Tag.
                If forb.slutvärde < forb.startvärde Then
                    anm = "Slutvärdet är lägre än startvärdet"
                ElseIf forb.slut < forb.start Then
                    anm = "Slutdatum är före startdatum"
                Else
                    ' The object is looked up by its name, with its property and owner (the own chart of
                    ' accounts finds codes per owner).
                    cmd = New ADODB.Command
                    cmd.ActiveConnection = conn
                    cmd.CommandText = "SELECT Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn AS Ägarnamn" &
                        " FROM (Hyresobjekt INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]" &
                        " WHERE Hyresobjekt.Namn = ?;"
                    ' The name travels as a parameter, so quotes in an object name need no
                    ' escaping.
                    cmd.Parameters.Append(cmd.CreateParameter("Namn", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, forb.honamn))
                    rs = New ADODB.Recordset
                    rs.Open(cmd, , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    ' If several objects share the name, only the first returned row is used, and
                    ' with no ORDER BY which one that is is not fixed.
                    If rs.EOF Then
                        anm = "Objektet finns inte"
                    Else
                        forb.ho = New cl_skapa.hyresobjekt(CStr(rs.Fields("Namn").Value))
                        forb.ho.HyresobjektID = rs.Fields("HyresObjekt-ID").Value
                        ' The owner ID and name from the join go into the Fastighet so the owner's
                        ' own codes can be found later.
                        forb.ho.Fastighet = New cl_skapa.Fastighet(CStr(rs.Fields("Fastighetsnummer").Value & ""), CStr(rs.Fields("Fastighetsnamn").Value & ""), New cl_skapa.Fastägare(rs.Fields("Fastighetsägare-ID").Value, CStr(rs.Fields("Ägarnamn").Value & "")))
                        forb.ho.Fastighet.ID = rs.Fields("Fastighets-ID").Value
                    End If
                    rs.Close()
                    rs = Nothing
                End If
                ' A readable row gets seven columns after its name, which brings SubItems.Count to
                ' 8.
                item.SubItems.Add(forb.start)
                item.SubItems.Add(Format(forb.startvärde, "0.00"))
                item.SubItems.Add(forb.slut)
                item.SubItems.Add(Format(forb.slutvärde, "0.00"))
                item.SubItems.Add(Format(forb.a, "0.00"))
                item.SubItems.Add(Format(forb.apris, "0.00"))
                item.SubItems.Add(Format(forb.pris, "0.00"))
            End If
            ' Unreadable rows have only the name, so seven blanks are added; the remark then
            ' always lands at index 8.
            While item.SubItems.Count < 8
                item.SubItems.Add("")
            End While
            item.SubItems.Add(anm)
            ' Only rows without a remark carry an entry, and only those start checked.
            If anm = "" Then
                item.Tag = forb
                item.Checked = True
            End If
        Next
    End Sub

    Private Sub CheckBox6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox6.CheckedChanged
        For Each item As ListViewItem In ListView3.Items
            ' Rows without a Tag are never touched, so the select-all box cannot check a reading
            ' that has no entry.
            If item.Tag IsNot Nothing Then item.Checked = CheckBox6.Checked
        Next
    End Sub

    ' Panel_inl2: Nästa waits for a surcharge code when the consumption is saved as a surcharge.
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged, RadioButton1.CheckedChanged, CheckBox4.CheckedChanged
        ' The three events also fire while other panels are showing; they are ignored there.
        If CurrentPanel IsNot Panel_inl2 Then Exit Sub
        ' Nästa is blocked only when RadioButton1 is chosen and no code is selected; with
        ' RadioButton2 it stays enabled without a code.
        Button_Nästa.Enabled = Not (ComboBox1.SelectedItem Is Nothing And RadioButton1.Checked = True)
        Button5.Enabled = ComboBox1.SelectedItem IsNot Nothing
        ' With CheckBox4 off, the text is the code's name; with it on, the stored template under
        ' förbrukning\text is shown, empty when none is stored. With no code selected, TextBox3 is
        ' left unchanged.
        If ComboBox1.SelectedItem IsNot Nothing And CheckBox4.Checked = False Then
            TextBox3.Text = CType(ComboBox1.SelectedItem, cl_skapa.Koder).Namn
        ElseIf ComboBox1.SelectedItem IsNot Nothing And CheckBox4.Checked = True Then
            TextBox3.Text = GetSetting("Dalrorio", "förbrukning", "text", "")
        End If
    End Sub

    ' Several units: the chosen code, VAT and text go on the readings of the unit picked in ComboBox3.
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim sekol As New cl_skapa.Class1
        ' Both a code and a unit are needed; Or evaluates both tests.
        If ComboBox1.SelectedItem Is Nothing Or ComboBox3.SelectedItem Is Nothing Then Exit Sub
        For Each forb As cl_skapa.forbrukning In forbcoll
            ' Index 0 applies to every reading whatever its unit; any other entry applies only to
            ' readings whose enhet equals its text. Repeated clicks can therefore give each unit
            ' its own code.
            If ComboBox3.SelectedIndex = 0 Or forb.enhet = CStr(ComboBox3.SelectedItem) Then
                forb.kod = CType(ComboBox1.SelectedItem, cl_skapa.Koder)
                forb.moms = CheckBox5.Checked
                ' The code's name is the default text; a non-blank template with CheckBox4 on
                ' replaces it with Tolkaförbrukningstext's result for that reading.
                forb.tilläggstext = forb.kod.Namn
                If CheckBox4.Checked = True And TextBox3.Text.Trim <> "" Then forb.tilläggstext = sekol.Tolkaförbrukningstext(TextBox3.Text.Trim, forb)
            End If
        Next
    End Sub

    ' "..." beside the code list: a new surcharge code (cl_skapa's dialog), offered in both lists and chosen.
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim sekol As New cl_skapa.Class1
        ' The dialog needs the connection and settings before Add_Kod runs.
        sekol.Conn = conn
        sekol.progsetting = progsettings
        Dim kod As cl_skapa.Koder = sekol.Add_Kod()
        ' Nothing means no code was made, and both lists stay as they were.
        If kod Is Nothing Then Exit Sub
        ComboBox1.Items.Add(kod)
        ComboBox2.Items.Add(kod)
        ' Selecting the new code raises ComboBox1's SelectedIndexChanged, so the Panel_inl2
        ' buttons and TextBox3 update at once.
        ComboBox1.SelectedItem = kod
    End Sub

    ' Panel_inl3: Nästa waits for a code and an amount when a fixed cost is added.
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, ComboBox2.SelectedIndexChanged, TextBox1.TextChanged
        ' The panel's state is recomputed on every change of these three controls, but only while
        ' Panel_inl3 is current.
        If CurrentPanel Is Panel_inl3 Then LoadPanelProperties(Panel_inl3)
    End Sub

    Private Sub Button_Tillbaka_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Tillbaka.Click
        ' Each click steps back one panel; on Panel_inl or any other panel nothing changes.
        If CurrentPanel Is Panel_inl4 Then
            CurrentPanel = Panel_inl3
        ElseIf CurrentPanel Is Panel_inl3 Then
            CurrentPanel = Panel_inl2
        ElseIf CurrentPanel Is Panel_inl2 Then
            CurrentPanel = Panel_inl1
        ElseIf CurrentPanel Is Panel_inl1 Then
            CurrentPanel = Panel_inl
        End If
    End Sub

    Private Sub Button_Stäng_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Stäng.Click
        Me.Close()
    End Sub

    ' Prints the list of Panel_inl4 (rpt_inlasning over the readings).
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim rpt As New rpt_inlasning
        rpt.progsettings = progsettings
        ' The report is fed forbcoll, the readings themselves, not the surcharges created from
        ' them.
        rpt.DataSource = forbcoll
        ' Run must finish before its Document is handed to the viewer.
        rpt.Run()
        Dim vy As New cl_skapa.Repviewer
        vy.Text = "Inläsning av förbrukning"
        vy.WindowState = FormWindowState.Maximized
        vy.arvMain.Document = rpt.Document
        ' The viewer is modal, so the form waits until it is closed.
        vy.ShowDialog()
    End Sub

    ''' <summary>
    ''' Sends the saved readings of these contracts to the residents' portal (Boendeportal_Förbrukning), as the
    ''' settings' portal export does. The portal is the SQL Server the setting Dalrorio\Databas\SQLconnstrBoendeportal
    ''' names; an owner is a portal customer under its boendeportal_användarnamn. Without a setting or a
    ''' portal customer nothing is sent; a failure is shown and the saved surcharges stay.
    ''' </summary>
    Private Sub UppdaterFörbrukningboendeportal(ByVal avtalsid As ArrayList)
        Dim connstr As String = GetSetting("Dalrorio", "Databas", "SQLconnstrBoendeportal", "")
        Dim rs As ADODB.Recordset
        ' With no connection string stored, the method returns before any connection is opened.
        If connstr = "" Then Exit Sub
        Try
            ' One portal connection serves all contracts, and Using closes it even when an
            ' exception leaves the loop.
            Using portal As New System.Data.SqlClient.SqlConnection(connstr)
                portal.Open()
                For Each id As Long In avtalsid
                    rs = New ADODB.Recordset
                    ' Rows are read in Fromdatum order, so they are inserted into the portal in
                    ' that order.
                    rs.Open("SELECT Förbrukning.*, Hyresobjekt.Namn AS HONamn, Fastighetsägare.boendeportal_användarnamn" &
                        " FROM ((((Förbrukning INNER JOIN Avtal ON Förbrukning.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID])" &
                        " INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID])" &
                        " WHERE Förbrukning.[Avtals-ID] = " & id & " ORDER BY Förbrukning.Fromdatum;", conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    ' The flag makes the delete of this contract's existing portal rows run once,
                    ' before the first insert, so a resend replaces rows instead of duplicating
                    ' them. A contract with no local rows sends nothing, not even the delete.
                    Dim först As Boolean = True
                    While Not rs.EOF
                        ' Val reads the leading number: "123" gives 123, while empty or
                        ' non-numeric text gives 0, which stops this contract at once.
                        Dim kund As Long = CLng(Val(rs.Fields("boendeportal_användarnamn").Value & ""))
                        If kund = 0 Then Exit While
                        Dim cmd As System.Data.SqlClient.SqlCommand = portal.CreateCommand
                        If först Then
                            cmd.CommandText = "DELETE FROM Boendeportal_Förbrukning WHERE [Kund-ID] = @kund AND [Avtals-ID] = @avtal;"
                            cmd.Parameters.AddWithValue("@kund", kund)
                            cmd.Parameters.AddWithValue("@avtal", id)
                            cmd.ExecuteNonQuery()
                            ' A fresh command keeps @kund and @avtal from the delete from being
                            ' added a second time to the insert.
                            cmd = portal.CreateCommand
                            först = False
                        End If
                        cmd.CommandText = "INSERT INTO Boendeportal_Förbrukning ([Kund-ID], [Avtals-ID], HONamn, fromdatum, tomdatum, fromvärde, tomvärde, förbrukning, apris, Pris, enhet, [Hyresobjekt-ID]) VALUES (@kund, @avtal, @honamn, @from, @tom, @fromv, @tomv, @forb, @apris, @pris, @enhet, @ho);"
                        cmd.Parameters.AddWithValue("@kund", kund)
                        cmd.Parameters.AddWithValue("@avtal", id)
                        cmd.Parameters.AddWithValue("@honamn", rs.Fields("HONamn").Value & "")
                        ' Dates are sent as text, and a null date becomes an empty string.
                        cmd.Parameters.AddWithValue("@from", rs.Fields("Fromdatum").Value & "")
                        cmd.Parameters.AddWithValue("@tom", rs.Fields("Tomdatum").Value & "")
                        cmd.Parameters.AddWithValue("@fromv", CDbl(rs.Fields("fromvärde").Value))
                        cmd.Parameters.AddWithValue("@tomv", CDbl(rs.Fields("tomvärde").Value))
                        ' Consumption is recomputed from the two stored values rather than read; a
                        ' null value makes CDbl throw into the Catch below.
                        cmd.Parameters.AddWithValue("@forb", CDbl(rs.Fields("tomvärde").Value) - CDbl(rs.Fields("fromvärde").Value))
                        cmd.Parameters.AddWithValue("@apris", CDbl(rs.Fields("apris").Value))
                        cmd.Parameters.AddWithValue("@pris", CDbl(rs.Fields("Pris").Value))
                        cmd.Parameters.AddWithValue("@enhet", rs.Fields("enhet").Value & "")
                        cmd.Parameters.AddWithValue("@ho", CLng(rs.Fields("Hyresobjekt-ID").Value))
                        cmd.ExecuteNonQuery()
                        rs.MoveNext()
                    End While
                    rs.Close()
                    rs = Nothing
                Next
            End Using
        Catch ex As Exception
            ' One message covers any failure; portal rows already sent for earlier contracts stay,
            ' as do the surcharges committed before this call.
            MsgBox("Förbrukningen kunde inte skickas till boendeportalen." & nl & ex.Message, MsgBoxStyle.Exclamation, "Boendeportal")
        End Try
    End Sub
End Class
