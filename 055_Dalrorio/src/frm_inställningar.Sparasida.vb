Partial Public Class frm_inställningar
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the pages DalrorioMDI.Visainställningar has no block of its own for (called there for each
    ''' shown page). Kontrakt keeps its template folder in the registry (Dalrorio\Kontrakt\mallpath, read at
    ''' the start); Inkasso and Bostadsrätt have no Settings column and are kept under Dalrorio\Inkasso and
    ''' Dalrorio\Bostadsrätt; the per-owner pages write Fastighetsägare.
    ''' </summary>
    Public Sub Sparasida(ByVal namn As String, ByVal Settings As ADODB.Recordset)
        Select Case namn
            Case "Kontrakt"
                SaveSetting("Dalrorio", "Kontrakt", "mallpath", TextBox1.Text.Trim)
                If progsetting.kontraktslösning IsNot Nothing Then progsetting.kontraktslösning.mallpath = TextBox1.Text.Trim
            Case "Inkasso"
                Registersida("Inkasso", True, ComboBox20, ComboBox21, CheckBox50, MaxBox15)
            Case "Bostadsrätt"
                Registersida("Bostadsrätt", True, CheckBox11, CheckBox12, TextBox4)
            Case "Integration Fortnox"
                For Each rad As ListViewItem In ListView2.Items
                    Ägarfält(CLng(rad.Tag), "fortnoxapinyckel", rad.SubItems(1).Text)
                    Database_ägarecoll.GetObjektFromID(CLng(rad.Tag)).fortnoxapinyckel = rad.SubItems(1).Text
                Next
            Case "Mobil besiktning"
                If ComboBox18.SelectedItem IsNot Nothing Then
                    Dim äg As cl_skapa.Fastägare = ComboBox18.SelectedItem
                    äg.mobilbesiktning_kundid = Val(TextBox5.Text)
                    äg.mobilbesiktning_lösenord = TextBox23.Text
                    Ägarfält(äg.ID, "mobilbesiktning_kundid", äg.mobilbesiktning_kundid)
                    Ägarfält(äg.ID, "mobilbesiktning_lösenord", äg.mobilbesiktning_lösenord)
                End If
            Case "Kopiera avier..."
                If ComboBox11.SelectedItem IsNot Nothing Then
                    CType(ComboBox11.SelectedItem, cl_skapa.Fastägare).calberiokatalog = TextBox18.Text.Trim
                    Ägarfält(CType(ComboBox11.SelectedItem, cl_skapa.Fastägare).ID, "calberiokatalog", TextBox18.Text.Trim)
                End If
        End Select
    End Sub

    ''' <summary>Writes (spara) or reads the page's controls under Dalrorio\sida\control name.</summary>
    Private Sub Registersida(ByVal sida As String, ByVal spara As Boolean, ByVal ParamArray ctls() As Control)
        For Each c As Control In ctls
            If TypeOf c Is CheckBox Then
                If spara Then SaveSetting("Dalrorio", sida, c.Name, CType(c, CheckBox).Checked) Else CType(c, CheckBox).Checked = (GetSetting("Dalrorio", sida, c.Name, "") = "True")
            Else
                If spara Then SaveSetting("Dalrorio", sida, c.Name, c.Text) Else c.Text = GetSetting("Dalrorio", sida, c.Name, c.Text)
            End If
        Next
    End Sub

    ''' <summary>The owner's row in Fastighetsägare.</summary>
    Private Function Ägarrad(ByVal ägid As Long) As ADODB.Recordset
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = connobj
        cmd.CommandText = "SELECT * FROM Fastighetsägare WHERE [Fastighetsägare-ID] = ?"
        cmd.Parameters.Append(cmd.CreateParameter("id", ADODB.DataTypeEnum.adInteger, , , ägid))
        Ägarrad = New ADODB.Recordset
        Ägarrad.Open(cmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
    End Function

    Private Sub Ägarfält(ByVal ägid As Long, ByVal fält As String, ByVal värde As Object)
        Dim rs As ADODB.Recordset = Ägarrad(ägid)
        If Not rs.EOF Then
            rs.Fields(fält).Value = värde
            rs.Update()
        End If
        rs.Close()
    End Sub

    Private Function Ägarvärde(ByVal ägid As Long, ByVal fält As String) As String
        Dim rs As ADODB.Recordset = Ägarrad(ägid)
        Ägarvärde = ""
        If Not rs.EOF AndAlso Not IsDBNull(rs.Fields(fält).Value) Then Ägarvärde = CStr(rs.Fields(fält).Value)
        rs.Close()
    End Function

    ''' <summary>The owners into an owner list (pages whose settings are per owner).</summary>
    Private Sub VisaÄgare(ByVal cmb As ComboBox)
        cmb.Items.Clear()
        For Each äg As cl_skapa.Fastägare In Database_ägarecoll
            cmb.Items.Add(äg)
        Next
        If cmb.Items.Count > 0 Then cmb.SelectedIndex = 0
    End Sub

    ''' <summary>Fills the pages Visadata has no case for; called from Visadata the first time they are shown.</summary>
    Private Sub Visadata2(ByVal namn As String)
        Select Case namn
            Case "Kontrakt"
                TextBox1.Text = GetSetting("Dalrorio", "Kontrakt", "mallpath", "")
            Case "Inkasso"
                Registersida("Inkasso", False, ComboBox20, ComboBox21, CheckBox50, MaxBox15)
            Case "Bostadsrätt"
                Registersida("Bostadsrätt", False, CheckBox11, CheckBox12, TextBox4)
            Case "Integration Fortnox"
                ListView2.Items.Clear()
                For Each äg As cl_skapa.Fastägare In Database_ägarecoll
                    Dim rad As ListViewItem = ListView2.Items.Add(äg.Namn)
                    rad.SubItems.Add(Ägarvärde(äg.ID, "fortnoxapinyckel"))
                    rad.Tag = äg.ID
                Next
            Case "Mobil besiktning"
                VisaÄgare(ComboBox18)
            Case "Kopiera avier..."
                VisaÄgare(ComboBox11)
            Case "Program utseende"
                färg1.BackColor = progsetting.col1
                färg2.BackColor = progsetting.col2
                färg3.BackColor = progsetting.col3
        End Select
    End Sub

    ' Generella: the deposit code and receipt apply only when deposits are used.
    Private Sub CheckBox37_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox37.CheckedChanged
        ComboBox9.Enabled = CheckBox37.Checked
        CheckBox39.Enabled = CheckBox37.Checked
    End Sub

    ' Inbetalningar: the surplus/deficit limits and the two deficit options (they exclude each other, as the save does).
    Private Sub CheckBox15_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox15.CheckedChanged
        TextBox11.Enabled = CheckBox15.Checked
    End Sub

    Private Sub CheckBox16_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox16.CheckedChanged
        TextBox12.Enabled = CheckBox16.Checked
        CheckBox18.Enabled = CheckBox16.Checked
        CheckBox19.Enabled = CheckBox16.Checked
        ComboBox6.Enabled = CheckBox16.Checked And CheckBox19.Checked
    End Sub

    Private Sub CheckBox18_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox18.CheckedChanged
        If CheckBox18.Checked Then CheckBox19.Checked = False
    End Sub

    Private Sub CheckBox19_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox19.CheckedChanged
        If CheckBox19.Checked Then CheckBox18.Checked = False
        ComboBox6.Enabled = CheckBox19.Checked
    End Sub

    ' Dröjsmålsdebitering: the rate, minimum, grace days and code are checked (KollaDMD) only when it is used.
    Private Sub CheckBox8_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox8.CheckedChanged
        For Each c As Control In New Control() {MaxBox2, MaxBox3, MaxBox4, ComboBox3, CheckBox38}
            c.Enabled = CheckBox8.Checked
        Next
    End Sub

    ' Ekonomi: journals written directly turn the notice periodisation off (the save writes it off).
    Private Sub CheckBox13_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox13.CheckedChanged
        For Each c As CheckBox In New CheckBox() {CheckBox21, CheckBox22, CheckBox23}
            c.Enabled = Not CheckBox13.Checked
            If CheckBox13.Checked Then c.Checked = False
        Next
    End Sub

    ' Förvaltarinställningar: deposits are set only with the shared chart of accounts (the save skips them per owner).
    Private Sub CheckBox34_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox34.CheckedChanged
        CheckBox37.Enabled = Not CheckBox34.Checked
    End Sub

    ' Ekonomi: the SIE folder is used only with SIE export.
    Private Sub CheckBox4_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox4.CheckedChanged
        TextBox2.Enabled = CheckBox4.Checked
    End Sub

    ' Teknisk förvaltning: the room-type buttons belong to the room parts.
    Private Sub CheckBox29_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox29.CheckedChanged
        Button11.Enabled = CheckBox29.Checked
        Button12.Enabled = CheckBox29.Checked
    End Sub

    ' Autogiro: with settings per owner, the chosen owner's autogiro settings (Button5 saves them to the owner).
    Private Sub ComboBox7_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox7.SelectedIndexChanged
        If ComboBox7.SelectedItem Is Nothing Or Not progsetting.egenkontoplan Then Exit Sub
        Dim äg As cl_skapa.Fastägare = ComboBox7.SelectedItem
        MaxBox1.Text = äg.AG_kundnummer
        CheckBox7.Checked = äg.visainteAGkonto <> 0
        CheckBox6.Checked = äg.visaAGmedd <> 0
        CheckBox5.Checked = äg.skrivejutAG <> 0
    End Sub

    ' Ekonomi: one journal series for all owners (Journalval 1) or one journal per owner (2), through the
    ' notice engine's journal dialog (ShowJournalMode, 0 on cancel); the save writes Button19.Tag.
    Private Sub Button19_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button19.Click
        Dim av As New Avisering.Class1
        av.conn = connobj
        av.progsetting = progsetting
        Dim val As Integer = av.ShowJournalMode()
        If val > 0 Then Button19.Tag = val
    End Sub

    ' Kontrakt: the folder of the contract templates.
    Private Sub Button16_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button16.Click
        FolderBrowserDialog1.SelectedPath = TextBox1.Text
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then TextBox1.Text = FolderBrowserDialog1.SelectedPath
    End Sub

    ' Integration Visma: the folders of Visma Byråstöd (own and shared).
    Private Sub TextBoxX_ButtonCustomClick(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxX2.ButtonCustomClick, TextBoxX3.ButtonCustomClick
        FolderBrowserDialog1.SelectedPath = CType(sender, Control).Text
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then CType(sender, Control).Text = FolderBrowserDialog1.SelectedPath
    End Sub

    ' Integration Fortnox: the owner's API key (double click or the button).
    Private Sub ListView2_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles ListView2.DoubleClick, Button67.Click
        If ListView2.SelectedItems.Count = 0 Then Exit Sub
        Dim rad As ListViewItem = ListView2.SelectedItems(0)
        Dim nyckel As String = InputBox("API-nyckel för " & rad.Text & ":", "Fortnox", rad.SubItems(1).Text)
        If nyckel <> "" Then rad.SubItems(1).Text = nyckel
    End Sub

    Private Sub ListView2_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListView2.SelectedIndexChanged
        Button67.Enabled = ListView2.SelectedItems.Count > 0
    End Sub

    ' Avier: the OCR slip margins.
    Private Sub Button46_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button46.Click
        Dim frm As New aviinst With {.bgocr1 = avimargbgocr1, .pgocr1 = avimargpgocr1, .bgocr3 = avimargbgocr3, .pgocr3 = avimargpgocr3}
        frm.ShowDialog()
        frm.Dispose()
        SparaAviinställningar()
    End Sub

    ' Avier: the colour of the grid lines (progsetting.färg_linjer, Dalrorio\färger\linjer like the program colours).
    Private Sub PictureBox2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PictureBox2.Click
        ColorDialog1.Color = progsetting.färg_linjer
        If ColorDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        PictureBox2.BackColor = ColorDialog1.Color
        progsetting.färg_linjer = ColorDialog1.Color
        SaveSetting("Dalrorio", "färger", "linjer", ColorDialog1.Color.R & "," & ColorDialog1.Color.G & "," & ColorDialog1.Color.B)
    End Sub

    ' Boendeportal: export the checked owners.
    Private Sub Button70_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button70.Click
        Exportertillboendeportal()
    End Sub

    ' Boendeportal: export needs a checked owner; the list can be read again and all owners checked.
    Private Sub ListView3_ItemChecked(ByVal sender As Object, ByVal e As ItemCheckedEventArgs) Handles ListView3.ItemChecked
        Button70.Enabled = ListView3.CheckedItems.Count > 0
    End Sub

    Private Sub Button71_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button71.Click
        VisaBoendeportalKunder()
    End Sub

    Private Sub Button72_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button72.Click
        For Each rad As ListViewItem In ListView3.Items
            rad.Checked = True
        Next
    End Sub

    ' Boendeportal: the right button's menu shows whether the owner's fault reports are on the portal.
    Private Sub ListView3_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles ListView3.MouseDown
        Dim rad As ListViewItem = ListView3.GetItemAt(e.X, e.Y)
        If e.Button <> MouseButtons.Right Or rad Is Nothing Then Exit Sub
        rad.Selected = True
        visarmeny = True
        ToolStripMenuItem1.Checked = (rad.SubItems(2).Text = "Ja")
        visarmeny = False
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem1.Click
        ToolStripMenuItem1.Checked = Not ToolStripMenuItem1.Checked
    End Sub

    Private visarmeny As Boolean

    Private Sub ToolStripMenuItem1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem1.CheckedChanged
        If visarmeny Or ListView3.SelectedItems.Count = 0 Then Exit Sub
        Dim val As Integer = IIf(ToolStripMenuItem1.Checked, 1, 0)
        Ägarfält(CLng(ListView3.SelectedItems(0).Tag), "boendeportal_visafelanmälan", -val)
        UppdateraÄgareBoendeportal(val)
        VisaBoendeportalKunder()
    End Sub

    ' Mobil besiktning: the chosen owner's customer number, password and inspectors.
    Private Sub ComboBox18_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox18.SelectedIndexChanged
        If ComboBox18.SelectedItem Is Nothing Then Exit Sub
        Dim äg As cl_skapa.Fastägare = ComboBox18.SelectedItem
        TextBox5.Text = Ägarvärde(äg.ID, "mobilbesiktning_kundid")
        TextBox23.Text = Ägarvärde(äg.ID, "mobilbesiktning_lösenord")
        Visamobilbesiktningsanvändare(äg.ID)
        ListView4_SelectedIndexChanged(Nothing, Nothing)
    End Sub

    Private Sub ListView4_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListView4.SelectedIndexChanged
        Button74.Enabled = ListView4.SelectedItems.Count > 0
        Button77.Enabled = ListView4.SelectedItems.Count > 0
    End Sub

    ' Mobil besiktning: add (Button73) or change (Button77) an inspector of the owner.
    Private Sub Button73_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button73.Click, Button77.Click
        If ComboBox18.SelectedItem Is Nothing Then Exit Sub
        Dim rad As ListViewItem = Nothing
        If sender Is Button77 Then
            If ListView4.SelectedItems.Count = 0 Then Exit Sub
            rad = ListView4.SelectedItems(0)
        End If
        Dim namn As String = InputBox("Namn:", "Besiktningsanvändare", If(rad Is Nothing, "", rad.Text))
        If namn = "" Then Exit Sub
        Dim anv As String = InputBox("Användarnamn:", "Besiktningsanvändare", If(rad Is Nothing, "", rad.SubItems(1).Text))
        Dim lösen As String = InputBox("Lösenord:", "Besiktningsanvändare", If(rad Is Nothing, "", rad.SubItems(2).Text))
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = connobj
        cmd.CommandText = "SELECT * FROM Besiktningsanvändare WHERE [Besiktningsanvändare-ID] = ?"
        cmd.Parameters.Append(cmd.CreateParameter("id", ADODB.DataTypeEnum.adInteger, , , If(rad Is Nothing, 0, CLng(rad.Tag))))
        Dim rs As New ADODB.Recordset
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rad Is Nothing Then rs.AddNew()
        rs.Fields("Fastighetsägare-ID").Value = CType(ComboBox18.SelectedItem, cl_skapa.Fastägare).ID
        rs.Fields("Namn").Value = namn
        rs.Fields("Anvnamn").Value = anv
        rs.Fields("Lösenord").Value = lösen
        rs.Update()
        rs.Close()
        Visamobilbesiktningsanvändare(CType(ComboBox18.SelectedItem, cl_skapa.Fastägare).ID)
    End Sub

    Private Sub Button74_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button74.Click
        If ListView4.SelectedItems.Count = 0 Then Exit Sub
        If MsgBox("Vill Ni verkligen ta bort användaren?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") <> MsgBoxResult.Yes Then Exit Sub
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = connobj
        cmd.CommandText = "DELETE FROM Besiktningsanvändare WHERE [Besiktningsanvändare-ID] = ?"
        cmd.Parameters.Append(cmd.CreateParameter("id", ADODB.DataTypeEnum.adInteger, , , CLng(ListView4.SelectedItems(0).Tag)))
        cmd.Execute()
        Visamobilbesiktningsanvändare(CType(ComboBox18.SelectedItem, cl_skapa.Fastägare).ID)
    End Sub

    ' Mobil besiktning: fetch the inspections done in the mobile (remote database).
    Private Sub Button75_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button75.Click
        If ComboBox18.SelectedItem Is Nothing Then HämtaMobilBesiktningar(0) Else HämtaMobilBesiktningar(CType(ComboBox18.SelectedItem, cl_skapa.Fastägare).ID)
    End Sub

    ' Kopiera avier: the chosen owner's folder the notices are copied to.
    Private Sub ComboBox11_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox11.SelectedIndexChanged
        If ComboBox11.SelectedItem Is Nothing Then Exit Sub
        TextBox18.Text = Ägarvärde(CType(ComboBox11.SelectedItem, cl_skapa.Fastägare).ID, "calberiokatalog")
    End Sub
End Class
