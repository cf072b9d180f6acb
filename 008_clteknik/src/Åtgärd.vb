' Edits one action in a form whose choices are written back into åtg. Visakoder needs Conn to be
' set, and Load needs åtg. On load, a saved action's date, done flag, costs and responsible are
' copied into the controls. Picking a room refills the equipment and room part lists, and Button4
' adds a picture file to åtg.bilder. Button1 checks the required choices, copies the control
' values into åtg, and closes with OK, leaving åtg.bilder non-null.
Imports ADODB
''' <summary>
''' The action dialog. Visakoder lists the action codes (Åtgärdskoder, each with its rule from
''' Åtgärdsregler) in ComboBox4. A room picked in ComboBox2 lists its equipment (ComboBox5) and
''' room parts (ComboBox6). OK needs a code and writes the choices into åtg; the caller saves it.
''' </summary>
Public Class Åtgärd
    Public åtg As Åtg = Nothing
    Public progsetting As cl_skapa.progsettings = Nothing
    Public Conn As ADODB.Connection = Nothing
    Public ho As cl_skapa.hyresobjekt = Nothing
    Public fa As cl_skapa.Fastighet = Nothing
    Public ägare As cl_skapa.Fastägare = Nothing
    Public ägcol As cl_skapa.ÄGCollection = Nothing
    Public utrustning As UtrustningsColl = Nothing
    Public rumsdelar As rumsdelcollection = Nothing

    Public Sub New()
        InitializeComponent()
        ' This is set after InitializeComponent, so the description box is multi-line whatever the
        ' designer settings say.
        MaxBox1.Multiline = True
    End Sub

    ''' <summary>Lists the stored action codes and selects välj (by id) when given.</summary>
    Public Sub Visakoder(ByVal välj As cl_skapa.planåtgkod)
        Dim rs As New ADODB.Recordset
        Dim rs2 As ADODB.Recordset
        ComboBox4.Items.Clear()
        rs.Open("SELECT * FROM Åtgärdskoder ORDER BY Namn;", Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While Not rs.EOF
            Dim kod As New cl_skapa.planåtgkod(rs.Fields("Namn").Value & "", rs.Fields("Kod-ID").Value)
            kod.beskrivning = rs.Fields("Beskrivning").Value & ""
            kod.regel = Nothing
            ' Val of the field text turns a null Regel-ID into 0, so a code without a rule skips
            ' the second query and keeps regel as Nothing.
            If Val(rs.Fields("Regel-ID").Value & "") > 0 Then
                rs2 = New ADODB.Recordset
                rs2.Open("SELECT * FROM Åtgärdsregler WHERE [Regel-ID] = " & CLng(rs.Fields("Regel-ID").Value) & ";", Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If Not rs2.EOF Then
                    Dim regel As New cl_skapa.åtgregel
                    regel.id = rs2.Fields("Regel-ID").Value
                    regel.aktion = rs2.Fields("Aktion").Value
                    regel.utrustningid = rs2.Fields("Utrustning-ID").Value
                    regel.rumsdelid = rs2.Fields("Rumsdel-ID").Value
                    kod.regel = regel
                End If
                rs2.Close()
            End If
            ComboBox4.Items.Add(kod)
            ' Matching is by id, so välj can be a different object from the listed one; the
            ' matching entry becomes the selection.
            If Not välj Is Nothing AndAlso välj.id = kod.id Then ComboBox4.SelectedItem = kod
            rs.MoveNext()
        Loop
        rs.Close()
    End Sub

    Private Sub Åtgärd_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If åtg Is Nothing Then Exit Sub
        ' Only a saved action (id above 0) is copied into the controls. A new action keeps the
        ' form's defaults, and a date that cannot be parsed leaves the picker as it is.
        If åtg.id > 0 Then
            Dim d As Date
            If Date.TryParse(åtg.datum, d) Then DateTimePicker1.Value = d
            CheckBox2.Checked = åtg.utförd
            ArbKost.Text = CStr(åtg.Arbetskostnad)
            MatKost.Text = CStr(åtg.Materialkostnad)
            ResKost.Text = CStr(åtg.Resekostnad)
            ' Matches against the entries that ComboBox7 already holds at load, by user id or by
            ' contact id; if several match, the last one stays selected.
            For Each a As cl_skapa.ansvarig In ComboBox7.Items
                If Not åtg.användare Is Nothing AndAlso Not a.användare Is Nothing AndAlso a.användare.ID = åtg.användare.ID Then ComboBox7.SelectedItem = a
                If Not åtg.extern Is Nothing AndAlso Not a.extern Is Nothing AndAlso a.extern.ID = åtg.extern.ID Then ComboBox7.SelectedItem = a
            Next
        End If
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Index 0 is the rental unit, index 1 its property.
        If åtg Is Nothing Or ho Is Nothing Then Exit Sub
        ' Any index other than 1, including no selection, points the action at the rental unit.
        If ComboBox1.SelectedIndex = 1 Then
            åtg.HO = Nothing
            åtg.FA = ho.Fastighet
        Else
            åtg.HO = ho
            åtg.FA = Nothing
        End If
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        ' Both lists are cleared first, so choosing no room or a non-room item leaves them empty.
        ComboBox5.Items.Clear()
        ComboBox6.Items.Clear()
        Dim hr As horum = TryCast(ComboBox2.SelectedItem, horum)
        If hr Is Nothing Then Exit Sub
        If Not hr.utrustning Is Nothing Then
            For Each u As Object In hr.utrustning
                ComboBox5.Items.Add(u)
            Next
        End If
        If Not hr.rumsdelar Is Nothing Then
            For Each r As Object In hr.rumsdelar
                ComboBox6.Items.Add(r)
            Next
        End If
        ' The first equipment and the first room part are preselected, so OK stores them unless
        ' the user changes them.
        If ComboBox5.Items.Count > 0 Then ComboBox5.SelectedIndex = 0
        If ComboBox6.Items.Count > 0 Then ComboBox6.SelectedIndex = 0
    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim dlg As New OpenFileDialog
        dlg.Filter = "Bilder|*.jpg;*.jpeg;*.png;*.bmp;*.gif|Alla filer|*.*"
        If dlg.ShowDialog <> DialogResult.OK Then Exit Sub
        Dim b As New bild
        b.namn = System.IO.Path.GetFileNameWithoutExtension(dlg.FileName)
        b.bildnamn = System.IO.Path.GetFileName(dlg.FileName)
        ' path keeps a trailing separator: C:\Foto\a.jpg gives namn "a", bildnamn "a.jpg" and path
        ' "C:\Foto\".
        b.path = System.IO.Path.GetDirectoryName(dlg.FileName) & System.IO.Path.DirectorySeparatorChar
        b.visaimobil = CheckBox4.Checked
        If åtg.bilder Is Nothing Then åtg.bilder = New BildCollection
        åtg.bilder.Add(b)
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        If ComboBox4.SelectedItem Is Nothing Then
            MsgBox("Välj en åtgärdskod.", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        ' A tenant cost code is required only when CheckBox3 is ticked.
        If CheckBox3.Checked And ComboBox3.SelectedItem Is Nothing Then
            MsgBox("Välj en kod för hyresgästens kostnad.", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        åtg.kod = ComboBox4.SelectedItem
        åtg.beskrivning = MaxBox1.Text.Trim
        åtg.datum = DateTimePicker1.Value.ToShortDateString
        åtg.utförd = CheckBox2.Checked
        åtg.Arbetskostnad = Val(ArbKost.Text.Replace(",", "."))
        åtg.Materialkostnad = Val(MatKost.Text.Replace(",", "."))
        åtg.Resekostnad = Val(ResKost.Text.Replace(",", "."))
        ' Val already read a blank cost as 0, so these lines only show that 0 in the fields. After
        ' commas become points, Val reads up to the first non-numeric character, so "12,50" gives
        ' 12.5.
        If ArbKost.Text.Trim = "" Then ArbKost.Text = "0"
        If MatKost.Text.Trim = "" Then MatKost.Text = "0"
        If ResKost.Text.Trim = "" Then ResKost.Text = "0"
        åtg.rum = Nothing
        ' TryCast leaves the room, equipment and room part as Nothing when the matching list has
        ' no selection of the expected type.
        Dim hr As horum = TryCast(ComboBox2.SelectedItem, horum)
        If Not hr Is Nothing Then åtg.rum = hr.rumstyp
        Dim ru As rumutrustning = TryCast(ComboBox5.SelectedItem, rumutrustning)
        åtg.utrustning = Nothing
        If Not ru Is Nothing Then åtg.utrustning = ru.utrustning
        Dim rd As rumrumsdel = TryCast(ComboBox6.SelectedItem, rumrumsdel)
        åtg.rumsdel = Nothing
        If Not rd Is Nothing Then åtg.rumsdel = rd.rumsdel
        åtg.användare = Nothing
        åtg.extern = Nothing
        ' Both responsible fields were cleared above; here they take the chosen entry's user and
        ' contact as they are.
        Dim ans As cl_skapa.ansvarig = TryCast(ComboBox7.SelectedItem, cl_skapa.ansvarig)
        If Not ans Is Nothing Then
            åtg.användare = ans.användare
            åtg.extern = ans.extern
        End If
        ' Gives the caller a non-null picture collection even when no picture was added.
        If åtg.bilder Is Nothing Then åtg.bilder = New BildCollection
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
