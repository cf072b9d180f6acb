Imports cl_skapa
Imports Avisering

''' <summary>
''' The handlers of Mina objekt's buttons: the notice buttons of the Avier tab (on the notice
''' selected in ListView3), the object/contract buttons, the BRF buttons, the document buttons,
''' and the filters of the fault/inspection/action list (ListView9).
''' </summary>
Partial Public Class frm_minaobjekt
    Inherits System.Windows.Forms.Form

#Region "Avier"
    ''' <summary>The notice of the selected ListView3 row (its Tag is the Avi-ID); Nothing for total/blank rows.</summary>
    Private Function ValdAvi() As avi
        If ListView3.SelectedItems.Count = 0 OrElse ListView3.SelectedItems(0).Tag Is Nothing Then Return Nothing
        Return Global.Dalrorio.API.API_Avier_GetObjektFromID(CLng(ListView3.SelectedItems(0).Tag), True)
    End Function

    ''' <summary>A notice row selected: the notice buttons work on it (Kvittavi through its Tag).</summary>
    Private Sub ListView3_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListView3.SelectedIndexChanged
        Dim avin As avi = ValdAvi()
        Kvittavi.Tag = avin
        For Each b As Button In New Button() {BetalaAvi, Button2, Button3, Button4, Button11, Button17, Kvittavi, Btn_nollställ}
            b.Enabled = avin IsNot Nothing
        Next
    End Sub

    Private Function Aviseringen() As Avisering.Class1
        Dim av As New Avisering.Class1
        av.conn = connobj
        av.progversion = System.Reflection.Assembly.GetExecutingAssembly().GetName.Version.ToString
        av.kontoplan = Database_kontoplan
        av.ägarcoll = Database_ägarecoll
        av.progsetting = progsetting
        Return av
    End Function

    Private Sub VisaAviernaIgen(ByVal avin As avi)
        LäsAvier(Database_avtalcoll.GetObjektFromID(avin.avtal.ID), Nothing)
        VisaAvier(CurrentHOID, avin)
    End Sub

    ''' <summary>Inbetalning: the payment dialog for the selected notice.</summary>
    Private Sub BetalaAvi_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BetalaAvi.Click
        Dim avin As avi = ValdAvi()
        If avin Is Nothing Then Exit Sub
        If Aviseringen().BetalaAvi(avin, Database_bokfkonton) IsNot Nothing Then VisaAviernaIgen(avin)
    End Sub

    ''' <summary>Ångra/Återbetala avi: undoes or refunds the selected notice's latest payment row (002's Ångrabetalning).</summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        Dim avin As avi = ValdAvi()
        If avin Is Nothing Then Exit Sub
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = connobj
        cmd.CommandText = "SELECT [Avirad-ID] FROM Avirader WHERE [Avi-ID] = ? AND Betalning = 1 ORDER BY [Avirad-ID] DESC"
        cmd.Parameters.Append(cmd.CreateParameter("id", ADODB.DataTypeEnum.adInteger, , , avin.id))
        Dim rs As ADODB.Recordset = cmd.Execute()
        Dim aviradid As Long = If(rs.EOF, 0, CLng(rs.Fields("Avirad-ID").Value))
        rs.Close()
        Dim återbetald As Boolean = False
        If Aviseringen().Ångrabetalning(avin, aviradid, Database_bokfkonton, återbetald) IsNot Nothing Then VisaAviernaIgen(avin)
    End Sub

    ''' <summary>Nollställ avi (hidden, as the designer has it): zeroes the selected notice's rest through 002's NollaAvi.</summary>
    Private Sub Btn_nollställ_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_nollställ.Click
        Dim avin As avi = ValdAvi()
        If avin Is Nothing Then Exit Sub
        If Aviseringen().NollaAvi(avin, Database_bokfkonton) Then VisaAviernaIgen(avin)
    End Sub

    ''' <summary>Visa: opens the selected notice's file.</summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button3.Click
        Dim avin As avi = ValdAvi()
        If avin Is Nothing Then Exit Sub
        Try
            Process.Start(avin.fil)
        Catch ex As Exception
            MsgBox("Avin " & avin.nr & " kunde inte öppnas." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Visa avi")
        End Try
    End Sub

    ''' <summary>Backa: reverses the selected notice, then writes the reversal journal (AJ, under the journal number its rows carry).</summary>
    Private Sub Button4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button4.Click
        Dim avin As avi = ValdAvi()
        If avin Is Nothing Then Exit Sub
        Dim av As Avisering.Class1 = Aviseringen()
        Dim nr As String = av.LastAvijournalnr() 'the number BackaAvi stamps the rows with
        If av.BackaAvi(avin, connobj, Database_bokfkonton, Database_kontoplan) Then
            av.SkrivBackadAviseringsjournal(nr)
            VisaAviernaIgen(avin)
        End If
    End Sub

    ''' <summary>Kreditera: credits the selected notice.</summary>
    Private Sub Button11_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button11.Click
        Dim avin As avi = ValdAvi()
        If avin Is Nothing Then Exit Sub
        If Aviseringen().KrediteraAvi(avin, Database_bokfkonton) Then VisaAviernaIgen(avin)
    End Sub

    ''' <summary>Avijournal: the notice journal (Journaler\AJ&lt;nr&gt;.pdf) the selected notice was journalled in.</summary>
    Private Sub Button17_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button17.Click
        If ListView3.SelectedItems.Count = 0 OrElse ListView3.SelectedItems(0).Tag Is Nothing Then Exit Sub
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = connobj
        cmd.CommandText = "SELECT Journal FROM Avier WHERE [Avi-ID] = ?"
        cmd.Parameters.Append(cmd.CreateParameter("id", ADODB.DataTypeEnum.adInteger, , , CLng(ListView3.SelectedItems(0).Tag)))
        Dim rs As ADODB.Recordset = cmd.Execute()
        Dim fil As String = progsetting.databaspath & "Journaler\AJ" & rs.Fields("Journal").Value & ".pdf"
        rs.Close()
        Try
            Process.Start(fil)
        Catch ex As Exception
            MsgBox("Journalen " & fil & " kunde inte öppnas." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Avijournal")
        End Try
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        If CurrentHOID > 0 Then VisaAvier(CurrentHOID)
    End Sub

    ''' <summary>Påminnelse: the reminder run.</summary>
    Private Sub Button16_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button16.Click
        DalrorioMDI.VisaPåminnelse()
    End Sub

    ''' <summary>Tilläggsavisering: a supplement entered for the contract, noticed at once on a supplementary notice.</summary>
    Private Sub TillAvisering1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TillAvisering1.Click
        Dim avt As avtal = Database_avtalcoll.GetObjektFromID(CurrentAVTID)
        If avt Is Nothing Then Exit Sub
        Dim ad As New Avtalsdatum
        ad.avtal = avt
        ad.AviFrom = avt.From
        ' The periods offered are the noticed ones, as for the transfer's supplementary notice
        ' (frmÖverlåtelse.Sparaöverlåtelse.vb): from the first notice to the last that ended before this month.
        Dim rsa As New ADODB.Recordset
        rsa.Open("SELECT * FROM Avier WHERE [Avtals-ID] = " & avt.ID & " AND Backad = 0 ORDER BY Avier.[From];", connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rsa.EOF Then
            rsa.Close()
            MsgBox("Det finns inga avier för detta avtal. För att kunna tilläggsaviser ett avtal" & vbCrLf & "så måste det finns minst en aviserad period att tilläggsavisera.", MsgBoxStyle.Exclamation, "Tilläggs avisera")
            Exit Sub
        End If
        ad.AvtalFrom = rsa.Fields("From").Value
        ad.AvtalTom = ""
        Do Until rsa.EOF
            If rsa.Fields("Tom").Value > ad.AvtalTom And rsa.Fields("Tom").Value < Today.ToShortDateString.Substring(0, 8) & "01" Then ad.AvtalTom = rsa.Fields("Tom").Value
            rsa.MoveNext()
        Loop
        rsa.Close()
        Dim cl As cl_skapa.Class1 = Klass()
        cl.kodercoll = Database_koder
        cl.bokf = Database_bokfkonton
        Dim t As tillägg = cl.Add_Tillägg(Today.ToShortDateString, ad, 0, True, "", "", avt.Hyresobjekt.Fastighet.Ägare)
        If t Is Nothing Then Exit Sub
        Dim tc As New TilläggCollection
        tc.Add(t)
        If TilläggsaviserAvtal(avt, tc, True, "Tilläggsavi") <> -1 Then Exit Sub
        ' The supplement goes on the contract as the other supplementary notices put theirs
        ' (frm_minaobjekt.SkapaBesiktning.vb), tied to its notice (Tilläggsavi-ID -1) so the next notice leaves it out.
        t.engång = -1
        SparaTillägg(avt, t, -1)
        VisaAvier(CurrentHOID)
        VisaAvtal(avt.ID)
    End Sub

    ''' <summary>Ny tillägg (Ny_Rad): a supplement for the contract shown, from the day after its last notice
    ''' (or its start), written to Tillägg as Skapa writes a contract's supplements; the next notice takes it.</summary>
    Private Sub Ny_Rad_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Ny_Rad.Click
        Dim avt As avtal = Database_avtalcoll.GetObjektFromID(CurrentAVTID)
        If avt Is Nothing Then Exit Sub
        Dim ad As New Avtalsdatum
        ad.avtal = avt
        ad.AvtalFrom = avt.From
        ad.AvtalTom = If(avt.Tom = "____-__-__", "9998-12-31", avt.Tom)
        ad.AviFrom = avt.From
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT Tom FROM Avier WHERE [Avtals-ID] = " & avt.ID & " AND Backad = 0 ORDER BY Tom DESC;", connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Not rs.EOF AndAlso IsDate(rs.Fields("Tom").Value) Then ad.AviFrom = CDate(rs.Fields("Tom").Value).AddDays(1).ToShortDateString
        rs.Close()
        Dim cl As cl_skapa.Class1 = Klass()
        cl.kodercoll = Database_koder
        cl.bokf = Database_bokfkonton
        Dim t As tillägg = cl.Add_Tillägg(ad.AviFrom, ad, 0, False, "", "", avt.Hyresobjekt.Fastighet.Ägare)
        If t Is Nothing Then Exit Sub
        If t.Tom = "9998-12-31" Then t.Tom = "____-__-__"
        SparaTillägg(avt, t, 0)
        VisaAvtal(avt.ID)
    End Sub

    ''' <summary>A supplement of the contract as a new Tillägg row, last in its order (Tilläggsavi-ID: its supplementary notice, or 0),
    ''' and on the contract in memory with the row's ID, as the other supplement paths put theirs (minahyresgäster.Ny.vb).</summary>
    Private Sub SparaTillägg(ByVal avt As avtal, ByVal t As tillägg, ByVal tilläggsavi As Integer)
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * FROM Tillägg WHERE [Avtals-ID] = " & avt.ID & " ORDER BY Ordningstal DESC;", connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Dim ordning As Integer = If(rs.EOF, 0, CInt(rs.Fields("Ordningstal").Value)) + 1
        rs.Close()
        rs = New ADODB.Recordset
        rs.Open("SELECT * FROM Tillägg;", connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        rs.AddNew()
        rs.Fields("Avtals-ID").Value = avt.ID
        rs.Fields("Text").Value = t.Text
        rs.Fields("Textpåavi").Value = t.avitext
        rs.Fields("Kod-ID").Value = t.Kod.KodID
        rs.Fields("Konto").Value = t.Konto
        rs.Fields("Belopp").Value = t.Belopp
        rs.Fields("Fromdatum").Value = t.From
        rs.Fields("Tomdatum").Value = t.Tom
        rs.Fields("Momssats").Value = t.Procent
        rs.Fields("Period").Value = avt.månader
        rs.Fields("årmånad").Value = t.årmånad
        rs.Fields("Ordningstal").Value = ordning
        rs.Fields("Engångsbelopp").Value = t.engång
        rs.Fields("Tilläggsavi-ID").Value = tilläggsavi
        rs.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
        rs.Fields("SkapadAv").Value = If(progsetting.CurrentUser Is Nothing, 0, progsetting.CurrentUser.ID)
        rs.Update()
        t.TillID = connobj.Execute("SELECT @@IDENTITY").Fields(0).Value
        rs.Close()
        If avt.Tillägg Is Nothing Then avt.Tillägg = New TilläggCollection
        avt.Tillägg.Add(t)
    End Sub

    ''' <summary>Förskott/deposition for the contract shown (frmForDep).</summary>
    Private Sub Btn_forskott_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_forskott.Click
        Dim avt As avtal = Database_avtalcoll.GetObjektFromID(CurrentAVTID)
        If avt Is Nothing Then Exit Sub
        Dim f As New frmForDep
        f.myavtal = avt
        f.ShowDialog()
        f.Dispose()
        VisaAvier(CurrentHOID)
    End Sub
#End Region

#Region "Objekt, avtal"
    ''' <summary>Sök: the list filtered on the search text (or the owner/property picked).</summary>
    Private Sub Button18_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button18.Click
        If ComboBoxEx1.SelectedItem IsNot Nothing Then
            VisaObjekt(Nothing, "", CType(ComboBoxEx1.SelectedItem, cb_item))
        Else
            VisaObjekt(Nothing, MaxBox9.Text.Trim)
        End If
    End Sub

    ''' <summary>Inaktuella objekt: as CheckBox1 (vacant) and CheckBox7, one filter at a time.</summary>
    Private Sub CheckBox5_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox5.CheckedChanged
        If CheckBox5.Checked Then
            CheckBox1.Checked = False
            CheckBox7.Checked = False
            VisaObjekt(Nothing, "INAKTUELLA")
        ElseIf Not CheckBox1.Checked And Not CheckBox7.Checked Then
            Button18_Click(sender, e)
        End If
    End Sub

    ''' <summary>A contract row selected: Ta bort rad works on its Tag ("d"/"t" and the row's ID, "in"/"ik"/"pr" and the agreement's).</summary>
    Private Sub ListView2_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListView2.SelectedIndexChanged
        Dim tagg As String = ""
        If ListView2.SelectedItems.Count > 0 AndAlso TypeOf ListView2.SelectedItems(0).Tag Is String Then tagg = CStr(ListView2.SelectedItems(0).Tag)
        Tabort_Rad.Tag = tagg
        Tabort_Rad.Enabled = System.Text.RegularExpressions.Regex.IsMatch(tagg, "^(in|ik|pr|d|t)\d+$")
    End Sub

    ''' <summary>Uthyrda objekt: as CheckBox1 (vacant), the let objects.</summary>
    Private Sub CheckBox7_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox7.CheckedChanged
        If CheckBox7.Checked Then
            CheckBox1.Checked = False
            CheckBox5.Checked = False
            VisaObjekt(Nothing, "uthyrt", CType(ComboBoxEx1.SelectedItem, cb_item))
        ElseIf Not CheckBox1.Checked And Not CheckBox5.Checked Then
            Button18_Click(sender, e)
        End If
    End Sub

    ''' <summary>Ta bort: the owner, property or object selected in ListView7 (Button12.Tag), through cl_skapa's delete.</summary>
    Private Sub Button12_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button12.Click
        Dim cl As cl_skapa.Class1 = Klass()
        Dim borta As Boolean = False
        If TypeOf Button12.Tag Is Fastägare Then
            borta = cl.TabortÄG(CType(Button12.Tag, Fastägare))
        ElseIf TypeOf Button12.Tag Is Fastighet Then
            borta = cl.TabortFastighet(CType(Button12.Tag, Fastighet))
        ElseIf TypeOf Button12.Tag Is hyresobjekt Then
            borta = cl.TabortHO(CType(Button12.Tag, hyresobjekt))
        End If
        If Not borta Then Exit Sub
        DalrorioMDI.LäsBestånd()
        FyllSelekteringsBox(False)
        VisaObjekt(Nothing)
    End Sub

    ''' <summary>Aviseringsadress: another notice address for the contract.</summary>
    Private Sub Button13_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button13.Click
        Dim avt As avtal = Database_avtalcoll.GetObjektFromID(CurrentAVTID)
        If avt Is Nothing Then Exit Sub
        Dim cl As cl_skapa.Class1 = Klass()
        cl.AngeAviseringsadress(avt)
        avt.Save(connobj)   ' the dialog sets the address on the contract; the notices read it from its row
    End Sub

    ''' <summary>Skapa kontraktförslag: a proposal for the object from the contract plug-ins or the Mallar templates; the tenant is picked in the dialog.</summary>
    Private Sub Button31_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button31.Click
        Dim ho As hyresobjekt = CType(Button31.Tag, hyresobjekt)
        If ho Is Nothing Then Exit Sub
        Dim kf As New kontrakt.ContractDocumentFiller With {.progsetting = progsetting, .Conn = connobj}
        kf.SkrivKontraktförslag(IO.Path.Combine(Application.StartupPath, "Kontrakt"), progsetting.databaspath & "Mallar\", ho, Nothing, Database_hgcoll, Nothing)
        Visadokument(ho, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>Nyckelhantering: the chosen object's keys (hand-out and return), else the keys register.</summary>
    Private Sub Nyckelhantering_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Nyckelhantering.Click
        Dim tek As New cl_teknik.Class1
        tek.Conn = connobj
        tek.progsetting = progsetting
        tek.hocoll = Database_hocoll
        If Markerathyresobjekt IsNot Nothing Then
            tek.VisaNycklarförHO(Markerathyresobjekt, Database_nyckeltypcoll, Database_extkontcoll)
        Else
            tek.Visanycklar(Database_nyckelcoll)
        End If
        LäsNycklar()
    End Sub
#End Region

#Region "BRF"
    ''' <summary>The owner's association dialog (cl_skapa's frmBRF) at the page named flik.</summary>
    Private Sub VisaFörening(ByVal flik As Integer)
        If Markerathyresobjekt Is Nothing Then Exit Sub
        Dim cl As cl_skapa.Class1 = Klass()
        cl.kodercoll = Database_koder
        cl.ägcol = Database_ägarecoll
        Dim äg As Fastägare = Markerathyresobjekt.Fastighet.Ägare
        Dim brev As ArrayList = Nothing
        cl.ÄndraBRF(äg, progsetting, Database_hgcoll, brev, flik)
    End Sub

    ''' <summary>The page index of frmBRF's tabs once the dialog has removed TabPage9 (and TabPage8, but for one company).</summary>
    Private Shared Function Flik(ByVal namn As String) As Integer
        Dim sidor As New List(Of String) From {"Uppgifter", "Medlemmar", "Styrelse", "Inre fond", "Yttre fond", "Kapitaltillskott", "Andelstal", "Beskrivning"}
        If progsetting.company <> "Företaget AB" Then sidor.Remove("Medlemmar")
        Return sidor.IndexOf(namn)
    End Function

    Private Sub Button37_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button37.Click
        VisaFörening(Flik("Uppgifter"))
    End Sub

    Private Sub Btn_Inrefond_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_Inrefond.Click
        VisaFörening(Flik("Inre fond"))
    End Sub

    Private Sub Btn_Andelstal_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_Andelstal.Click
        VisaFörening(Flik("Andelstal"))
        If Markerathyresobjekt IsNot Nothing Then Markerathyresobjekt.läsandelstal(connobj)
    End Sub

    ''' <summary>Generella inställningar: the settings at their BRF page.</summary>
    Private Sub Button40_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button40.Click
        DalrorioMDI.Visainställningar("Bostadsrätt")
    End Sub

    ''' <summary>Pantsättning: the object's pledges in the register list.</summary>
    Private Sub Btn_Pantbrev_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_Pantbrev.Click
        If Markerathyresobjekt Is Nothing Then Exit Sub
        Dim vind As New minahyresgäster
        vind.Text = "Pantsättning"
        vind.progsettings = progsetting
        vind.pantho = Markerathyresobjekt
        vind.avtalsid = CurrentAVTID
        vind.ShowDialog()
        vind.Dispose()
    End Sub

    ''' <summary>Ägarfördelning: the owners' history of the association (cl_brf's history dialog); the current shares in ListView11.</summary>
    Private Sub Btn_Ägarfördelning_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_Ägarfördelning.Click
        VisaBRFHistorik()
        If CurrentHOID > 0 Then VisaÄgarfördelning(CurrentHOID)
    End Sub

    ''' <summary>Överlåtelse: the transfer wizard for the contract shown, as Butt_Uppsägning opens it for a BRF object.</summary>
    Private Sub Butt_Överlåtelse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Butt_Överlåtelse.Click
        Dim avt As avtal = Database_avtalcoll.GetObjektFromID(CurrentAVTID)
        If avt Is Nothing Then Exit Sub
        Dim frm As New frmÖverlåtelse
        frm.AktivtObjekt = avt.Hyresobjekt
        frm.AktivtAvtal = avt
        frm.conn = connobj
        If progsetting.visaguide Then
            frm.CurrentPanel = frm.Panel_brf1
            frm.StartPanel = frm.Panel_brf1
        Else
            frm.CurrentPanel = frm.Panel_brf
            frm.StartPanel = frm.Panel_brf
        End If
        frm.ShowDialog()
        frm.Dispose()
        If avt.Hyresobjekt IsNot Nothing Then VisaObjekt(avt.Hyresobjekt)
    End Sub
#End Region

#Region "Felanmälningar, besiktningar, åtgärder (ListView9)"
    ''' <summary>Sök and the type/room/text filters: the list again.</summary>
    Private Sub Button33_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button33.Click, ComboBox2.SelectedIndexChanged, ComboBox5.SelectedIndexChanged, MaxBox10.TextChanged
        If Markerathyresobjekt IsNot Nothing Or CurrentFast IsNot Nothing Then Visabesfelåtg(Markerathyresobjekt, CurrentFast)
    End Sub

    ''' <summary>The selected row ("F", "B" or "Å" and its id) goes to the edit, print and mail buttons; actions can be deleted.</summary>
    Private Sub ListView9_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListView9.SelectedIndexChanged
        Dim tag As Object = Nothing
        If ListView9.SelectedItems.Count > 0 Then tag = ListView9.SelectedItems(0).Tag
        Button26.Tag = tag
        Button28.Tag = tag
        Button26.Enabled = tag IsNot Nothing
        Button28.Enabled = tag IsNot Nothing
        Button22.Enabled = tag IsNot Nothing
        Button24.Enabled = tag IsNot Nothing AndAlso CStr(tag).StartsWith("Å")
    End Sub

    Private Sub Button26_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button26.Click
        ListView9_DoubleClick(sender, e)
    End Sub

    ''' <summary>Skapa ny: the menu of fault report, inspection and action.</summary>
    Private Sub Button25_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button25.Click
        ContextMenu1.Show(Button25, New Point(0, Button25.Height))
    End Sub

    ''' <summary>Ta bort: the selected action (cl_teknik asks first).</summary>
    Private Sub Button24_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button24.Click
        If Not CStr(Button26.Tag & "").StartsWith("Å") Then Exit Sub
        Dim åt As cl_teknik.Åtg = Database_åtgärdscoll.GetObjektFromID(CLng(CStr(Button26.Tag).Substring(1)))
        Dim tek As New cl_teknik.Class1
        tek.Conn = connobj
        tek.progsetting = progsetting
        If åt Is Nothing OrElse Not tek.Delete_Åtgärd(åt) Then Exit Sub
        Database_åtgärdscoll.Remove(åt)
        Visabesfelåtg(Markerathyresobjekt, CurrentFast)
    End Sub

    ''' <summary>Skapa > Åtgärd: a new action on the object (or property), through cl_teknik's dialog.</summary>
    Private Sub Skapa_Åtgärd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Skapa_Åtgärd.Click
        Dim tek As New cl_teknik.Class1
        tek.Conn = connobj
        tek.progsetting = progsetting
        tek.intervallcoll = Database_intervallcoll
        tek.planåtgkodcoll = Database_planåtgkodcoll
        tek.utrustning = Database_Utrustning
        tek.rumsdelar = Database_rumsdelar
        tek.myexterna = Database_extkontcoll
        tek.myanvändare = Database_Usercol
        Dim cf As Fastighet = CurrentFast
        If cf Is Nothing And Markerathyresobjekt IsNot Nothing Then cf = Markerathyresobjekt.Fastighet
        Dim nyutr As Boolean = False
        Dim åt As cl_teknik.Åtg = tek.Add_Åtgärd(Markerathyresobjekt, cf, Database_koder, nyutr)
        If åt Is Nothing Then Exit Sub
        Database_åtgärdscoll.Add(åt)
        Visabesfelåtg(Markerathyresobjekt, CurrentFast)
    End Sub

    ''' <summary>Rum & utrustning: the object's (or property's) rooms and equipment in cl_teknik's editor, read again and listed.</summary>
    Private Sub Button21_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button21.Click
        Dim cf As Fastighet = CurrentFast
        If cf Is Nothing And Markerathyresobjekt IsNot Nothing Then cf = Markerathyresobjekt.Fastighet
        If cf Is Nothing Then Exit Sub
        Dim tek As New cl_teknik.Class1
        tek.Conn = connobj
        tek.progsetting = progsetting
        tek.VisaRumOchUtr(Markerathyresobjekt, cf, Database_rumstyper, Database_Utrustning, Database_rumsdelar, If(Markerathyresobjekt Is Nothing, "F", "H"))
        LäsHORumUtr(Markerathyresobjekt)
        LäsFARumUtr(cf)
        VisaSelRum(Markerathyresobjekt, cf)
        Visarumochutrustning()
    End Sub

    ''' <summary>Visa planerade åtgärder of the object and its property.</summary>
    Private Sub Button32_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button32.Click
        Dim tek As New cl_teknik.Class1
        tek.Conn = connobj
        tek.progsetting = progsetting
        Dim cf As Fastighet = CurrentFast
        tek.planåtgcoll = Database_planåtgcoll
        tek.intervallcoll = Database_intervallcoll
        If cf Is Nothing And Markerathyresobjekt IsNot Nothing Then cf = Markerathyresobjekt.Fastighet
        tek.Visaplaneradeåtgärder(Markerathyresobjekt, cf, Database_intervallcoll, Database_planåtgkodcoll)
        LäsPlaneradeÅtgärder()
    End Sub
#End Region

#Region "Dokument"
    ''' <summary>The lists keep the designer's bottom margin as their tab grows (as Panel5_Resize does for the action tree); the buttons beside them stay.</summary>
    Private Sub Dok_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Dok.Resize
        ListView10.Height = Dok.Height - 82
    End Sub

    Private Sub Panel2_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Panel2.Resize
        ListView9.Height = Panel2.Height - 80
    End Sub

    ''' <summary>Öppna: the selected document's file with the program the system gives it.</summary>
    Private Sub Öppna_Dokument_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Öppna_Dokument.Click
        Dim dok As dokument = CType(Öppna_Dokument.Tag, dokument)
        If dok Is Nothing Then Exit Sub
        Try
            Process.Start(dok.path)
        Catch ex As Exception
            MsgBox("Dokumentet " & dok.path & " kunde inte öppnas." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Öppna dokument")
        End Try
    End Sub

    ''' <summary>Ta bort: the selected document's row, after a question; the list again.</summary>
    Private Sub Tabort_Dokument_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Tabort_Dokument.Click
        Dim dok As dokument = CType(Tabort_Dokument.Tag, dokument)
        If dok Is Nothing Then Exit Sub
        If MsgBox("Vill Ni ta bort dokumentet " & dok.fil & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort dokument") <> MsgBoxResult.Yes Then Exit Sub
        If Not dok.Delete(connobj) Then Exit Sub
        Visadokument(dok.ho, dok.avtal, dok.fa, dok.ägare)
        ListView10_SelectedIndexChanged(sender, e)
    End Sub
#End Region

End Class
