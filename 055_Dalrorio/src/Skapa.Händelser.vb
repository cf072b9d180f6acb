Imports ADODB
Imports cl_skapa

''' <summary>
''' The wizard's events that nothing joined: the letter-field menu of the offer e-mail, the queue's
''' applicant and wish buttons, the offer's next steps, the owner search, the contract's index, the
''' tenant's required fields, the BRF grant's buyers, the mobile and equipment steps and Help.
''' </summary>
Partial Public Class Skapa
    Inherits System.Windows.Forms.Form

#Region "Brevfält"
    ''' <summary>
    ''' The field menu of the offer text (RichTextBox1): each item carries the tag that kontrakt's
    ''' ReplaceTextStycke fills, spelled as it spells them.
    ''' </summary>
    Private Sub Fältmeny()
        Dim fält As New Dictionary(Of MenuItem, String) From {
            {Ägare_namn, "_ÄGNamn_"}, {Ägare_orgnummer, "_ÄGOrgnr_"}, {Ägare_adress, "_ÄGAdress_"}, {Ägare_postnr, "_ÄGPostnr_"},
            {Ägare_ort, "_ÄGOrt_"}, {Ägare_telefon, "_ÄGTelefon_"}, {Ägare_telefax, "_ÄGTelefax_"}, {Ägare_Mobil, "_ÄGMobil_"},
            {Ägare_epost, "_ÄGEpost_"}, {Ägare_Www, "_ÄGWww_"}, {Ägare_Pg, "_ÄGPg_"}, {Ägare_Bg, "_ÄGBg_"},
            {Fast_nr, "_FastNr_"}, {Fast_beteckning, "_FastNamn_"}, {Fast_Kst, "_FastKst_"}, {Fast_Bg, "_FastBg_"},
            {Fast_Pg, "_FastPg_"}, {Fast_Anteckning, "_FastAnteckning_"},
            {HO_namn, "_HONamn_"}, {HO_storlek, "_HOArea_"}, {HO_kategori, "_HOKategori_"}, {HO_typ, "_HOTyp_"},
            {HO_våning, "_HOVåning_"}, {HO_Lghnr, "_HOLghnr_"}, {HO_Anteckning, "_HOAnteckning_"}, {HO_Gata, "_HOGata_"},
            {HO_Postnr, "_HOPostnr_"}, {HO_Ort, "_HOOrt_"},
            {Avt_hyresgäst, "_AvtHGnamn_"}, {Avt_Aviadress1, "_AvtAviadress1_"}, {Avt_Aviadress2, "_AvtAviadress2_"},
            {Avt_Aviadress3, "_AvtAviadress3_"}, {Avt_Aviadress4, "_AvtAviadress4_"}, {Avt_Aviadress5, "_AvtAviadress5_"},
            {Avt_upps, "_AvtUppstid_"}, {Avt_förl, "_AvtFörltid_"}, {Avt_Uppsagt, "_Avt_Uppsagt_"},
            {Sty_namn, "_Sty_namn_"}, {Sty_uppgift, "_Sty_uppgift_"}, {Sty_adress, "_Sty_adress_"}, {Sty_postnr, "_Sty_postnr_"},
            {Sty_ort, "_Sty_ort_"}, {Sty_telefon, "_Sty_telefon_"}, {Sty_epost, "_Sty_epost_"},
            {Brf_bildades, "_Brf_bildades_"}, {Brf_ekplan, "_Brf_ekplan_"},
            {Brf_ekförvnamn, "_Brf_ekförvnamn_"}, {Brf_ekförvorgnr, "_Brf_ekförvorgnr_"}, {Brf_ekförvadress, "_Brf_ekförvadress_"},
            {Brf_ekförvpostnr, "_Brf_ekförvpostnr_"}, {Brf_ekförvort, "_Brf_ekförvort_"}, {Brf_ekförvtelefonvx, "_Brf_ekförvtelefonvx_"},
            {Brf_ekförvdirekt, "_Brf_ekförvtelefondirekt_"}, {Brf_ekförvfax, "_Brf_ekförvfaxt_"}, {Brf_ekförvepost, "_Brf_ekförvepost_"},
            {Brf_tekförvnamn, "_Brf_tekförvnamn_"}, {Brf_tekförvorgnr, "_Brf_tekförvorgnr_"}, {Brf_tekförvadress, "_Brf_tekförvadress_"},
            {Brf_tekförvpostnr, "_Brf_tekförvpostnr_"}, {Brf_tekförvort, "_Brf_tekförvort_"}, {Brf_tekförvtelefonvx, "_Brf_tekförvtelefonvx_"},
            {Brf_tekförvtelefondirekt, "_Brf_tekförvtelefondirekt_"}, {Brf_tekförvfax, "_Brf_tekförvfaxt_"}, {Brf_tekförvepost, "_Brf_tekförvepost_"}}
        For Each kv As KeyValuePair(Of MenuItem, String) In fält
            kv.Key.Text = kv.Value
            kv.Key.Tag = kv.Value
        Next
        Ägare.Text = "Fastighetsägare"
        Fast.Text = "Fastighet"
        HO.Text = "Hyresobjekt"
        Avt.Text = "Avtal"
        Avt_Aviadress.Text = "Aviadress"
        Brf_ekförv.Text = "Ekonomisk förvaltare"
        Brf_tekförv.Text = "Teknisk förvaltare"
        For Each m As MenuItem In New MenuItem() {MenuItem1, MenuItem2, MenuItem3, MenuItem4, MenuItem5, MenuItem6, MenuItem10}
            m.Text = "-"
        Next
        RichTextBox1.ContextMenu = ContextMenu1
    End Sub

    ''' <summary>Puts the item's field tag in the offer text where the cursor stands.</summary>
    Private Sub Fält_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Ägare_namn.Click, Ägare_orgnummer.Click, Ägare_adress.Click, Ägare_postnr.Click, Ägare_ort.Click, Ägare_telefon.Click, Ägare_telefax.Click, Ägare_Mobil.Click, Ägare_epost.Click, Ägare_Www.Click, Ägare_Pg.Click, Ägare_Bg.Click, Fast_nr.Click, Fast_beteckning.Click, Fast_Kst.Click, Fast_Bg.Click, Fast_Pg.Click, Fast_Anteckning.Click, HO_namn.Click, HO_storlek.Click, HO_kategori.Click, HO_typ.Click, HO_våning.Click, HO_Lghnr.Click, HO_Anteckning.Click, HO_Gata.Click, HO_Postnr.Click, HO_Ort.Click, Avt_hyresgäst.Click, Avt_Aviadress1.Click, Avt_Aviadress2.Click, Avt_Aviadress3.Click, Avt_Aviadress4.Click, Avt_Aviadress5.Click, Avt_upps.Click, Avt_förl.Click, Avt_Uppsagt.Click, Sty_namn.Click, Sty_uppgift.Click, Sty_adress.Click, Sty_postnr.Click, Sty_ort.Click, Sty_telefon.Click, Sty_epost.Click, Brf_bildades.Click, Brf_ekplan.Click, Brf_ekförvnamn.Click, Brf_ekförvorgnr.Click, Brf_ekförvadress.Click, Brf_ekförvpostnr.Click, Brf_ekförvort.Click, Brf_ekförvtelefonvx.Click, Brf_ekförvdirekt.Click, Brf_ekförvfax.Click, Brf_ekförvepost.Click, Brf_tekförvnamn.Click, Brf_tekförvorgnr.Click, Brf_tekförvadress.Click, Brf_tekförvpostnr.Click, Brf_tekförvort.Click, Brf_tekförvtelefonvx.Click, Brf_tekförvtelefondirekt.Click, Brf_tekförvfax.Click, Brf_tekförvepost.Click
        RichTextBox1.SelectedText = CStr(CType(sender, MenuItem).Tag)
        RichTextBox1.Focus()
    End Sub
#End Region

#Region "Kö och lediga objekt"
    ''' <summary>A new applicant: the tenant step, from which Button7 goes on to the applicant's wishes (Panel_KÖ1).</summary>
    Private Sub Button18_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button18.Click
        oldpanel = CurrentPanel
        Button1.Visible = True
        CurrentPanel = Panel_HG
    End Sub

    ''' <summary>The chosen applicant's wishes (Panel_KÖ1).</summary>
    Private Sub Button25_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button25.Click
        If sökande.SelectedItems.Count = 0 Then Exit Sub
        sökho = sökande.SelectedItems(0).Tag
        önskemålhgster = New Collection
        önskemålhgster.Add(sökho)
        CurrentPanel = Panel_KÖ1
    End Sub

    ''' <summary>Takes the chosen applicants, with all their wishes, out of the queue.</summary>
    Private Sub Button19_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button19.Click
        If sökande.SelectedItems.Count = 0 Then Exit Sub
        If MsgBox("Ta bort markerade sökande ur kön?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Ta bort sökande") <> MsgBoxResult.Yes Then Exit Sub
        For Each lvi As ListViewItem In sökande.SelectedItems
            Dim cmd As New ADODB.Command
            cmd.ActiveConnection = connobj
            cmd.CommandText = "DELETE FROM Sökande WHERE [Hyresgäst-ID] = ?"
            cmd.Parameters.Append(cmd.CreateParameter("hg", DataTypeEnum.adInteger, , , CType(lvi.Tag, cl_skapa.sökande).hyresgäst.HyresgästID))
            cmd.Execute()
        Next
        LäsSökande()
        VisaSökande(Nothing, MaxBox3.Text.Trim)
        sökande_SelectedIndexChanged(sökande, EventArgs.Empty)
    End Sub

    ''' <summary>A double-click on an applicant does what Next does: shows the objects that fit.</summary>
    Private Sub sökande_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles sökande.DoubleClick
        If Button_Nästa.Enabled Then Button_Nästa.PerformClick()
    End Sub

    Private Sub ListView6_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListView6.SelectedIndexChanged, ListView16.SelectedIndexChanged
        Dim lv As ListView = CType(sender, ListView)
        Panel_KÖ_Ändraönskemål.Enabled = lv.SelectedItems.Count > 0
        Panel_KÖ_Tabortönskemål.Enabled = lv.SelectedItems.Count > 0
    End Sub

    ''' <summary>A further wish for the applicant through cl_skapa's wish dialog (the web form where the interest portal is used).</summary>
    Private Sub Panel_KÖ_Läggtillönskemål_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Panel_KÖ_Läggtillönskemål.Click
        Dim t As cl_skapa.Class1 = Klass()
        t.typcoll = Database_typer
        t.omrcoll = Database_Områdescoll
        Dim s As cl_skapa.sökande
        If progsetting.intresseportal Then
            s = t.LäggtillWebÖnskemål(önskemålhg)
        Else
            s = t.LäggtillÖnskemål(önskemålhg, Database_typer, Database_kategorier, Database_Områdescoll)
        End If
        If s Is Nothing Then Exit Sub
        If önskemålhgster Is Nothing OrElse önskemålhgster.Count = 0 Then
            önskemålhgster = New Collection
            önskemålhgster.Add(s)
        End If
        Visaönskemålen(önskemålhgster, "")
        VisaSökande(Nothing, MaxBox3.Text.Trim)
        Panel_KÖ_Läggtillönskemål.Enabled = True
        Button_Nästa.Enabled = True
    End Sub

    ''' <summary>Changes the chosen wish through cl_skapa's wish dialog (its web-wish dialog where the interest portal is used).</summary>
    Private Sub Panel_KÖ_Ändraönskemål_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Panel_KÖ_Ändraönskemål.Click
        Dim lv As ListView = If(ListView16.Visible, ListView16, ListView6)
        If lv.SelectedItems.Count = 0 Then Exit Sub
        Dim t As cl_skapa.Class1 = Klass()
        t.typcoll = Database_typer
        t.omrcoll = Database_Områdescoll
        Dim s As cl_skapa.sökande
        If lv Is ListView16 Then s = t.ÄndraWebÖnskemål(lv.SelectedItems(0).Tag) Else s = t.ÄndraÖnskemål(lv.SelectedItems(0).Tag, Database_typer, Database_kategorier, Database_Områdescoll)
        If s IsNot Nothing Then Visaönskemålen(önskemålhgster, "")
        Panel_KÖ_Läggtillönskemål.Enabled = True
    End Sub

    ''' <summary>Deletes the chosen wish; the applicant's list is shown again without it.</summary>
    Private Sub Panel_KÖ_Tabortönskemål_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Panel_KÖ_Tabortönskemål.Click
        Dim lv As ListView = If(ListView16.Visible, ListView16, ListView6)
        If lv.SelectedItems.Count = 0 Then Exit Sub
        If MsgBox("Ta bort markerat önskemål?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Ta bort önskemål") <> MsgBoxResult.Yes Then Exit Sub
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = connobj
        cmd.CommandText = "DELETE FROM Sökande WHERE [Sökande-ID] = ?"
        cmd.Parameters.Append(cmd.CreateParameter("id", DataTypeEnum.adInteger, , , CType(lv.SelectedItems(0).Tag, cl_skapa.sökande).id))
        cmd.Execute()
        Visaönskemålen(önskemålhgster, "DEL")
        VisaSökande(Nothing, MaxBox3.Text.Trim)
        Panel_KÖ_Läggtillönskemål.Enabled = True
    End Sub

    ''' <summary>The offered object's contract with the chosen applicant(s) (Panel_LO2 Button22, Panel_KÖ3 Button21).</summary>
    Private Sub Button22_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button22.Click, Button21.Click
        AktivtObjekt = loho
        avt_hg = New HGCollection
        For Each hg As hyresgäst In lohg
            avt_hg.Add(hg)
        Next
        CurrentPanel = Panel_Avt1
    End Sub

    ''' <summary>A letter to the applicant(s) about the offered object from the chosen templates (Panel_Brev).</summary>
    Private Sub Button23_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button23.Click, Button17.Click
        frånkö = sender Is Button17
        CurrentPanel = Panel_Brev
    End Sub

    ''' <summary>The offer by e-mail to the applicant(s) (Panel_Brev1).</summary>
    Private Sub Button24_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button24.Click
        frånkö = False
        CurrentPanel = Panel_Brev1
    End Sub
#End Region

#Region "Ägare, hyresgäst, avtal"
    ''' <summary>Finds an existing owner by the name typed; the chosen owner goes on to the property step.</summary>
    Private Sub Sök_Ägare_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Sök_Ägare.Click
        Dim c As cl_skapa.Class1 = Klass()
        Dim ä As Fastägare = c.SökÄgare(Owner_Namn.Text.Trim)
        If ä Is Nothing Then Exit Sub
        VisaFastighetsÄgare(ä)
        Button6.Enabled = False
        Button_Nästa.Enabled = True
    End Sub

    ''' <summary>The area register (beside the property's area choice); the areas are read again and shown.</summary>
    Private Sub Button27_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button27.Click
        VisaRegister("Område")
        LäsOmråde()
        visaområden1(If(ComboTree1.SelectedNode Is Nothing, Nothing, CType(ComboTree1.SelectedNode.Tag, område)))
    End Sub

    ''' <summary>A BRF owner's board choice follows the BRF box.</summary>
    Private Sub CheckBox8_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox8.CheckedChanged
        CheckBox18.Enabled = CheckBox8.Checked
    End Sub

    ''' <summary>A tenant needs a name and a person/organisation number before Button7 creates it.</summary>
    Private Sub HG_Namn_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles HG_Namn.TextChanged, HG_Persnr.TextChanged
        Button7.Enabled = HG_Namn.Text.Trim <> "" And HG_Persnr.Text.Trim <> ""
    End Sub

    Private Sub CheckBox5_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox5.CheckedChanged
        Button11.Enabled = CheckBox5.Checked
    End Sub

    ''' <summary>
    ''' The new tenant's autogiro through cl_skapa's autogiro dialog: it writes the mandate row, which
    ''' Button7 links to the tenant it creates by clearing and account number; Button11 keeps it.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button11.Click
        Dim c As cl_skapa.Class1 = Klass()
        Dim hg As New hyresgäst(HG_Namn.Text.Trim)
        hg.Företag = If(HG_Företag.Checked, 1, 0)
        hg.autogiro = Button11.Tag
        If c.VisaAGInfo(hg) Then Button11.Tag = hg.autogiro
    End Sub

    ''' <summary>Index (1), percentage (2) or, where the step lists it, turnover rent (3): Button10 gives it.</summary>
    Private Sub ComboBox8_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox8.SelectedIndexChanged
        Button10.Enabled = ComboBox8.SelectedIndex >= 1
    End Sub

    ''' <summary>
    ''' The contract's increase: cl_skapa's index dialog (new or change), or cyvovel's percentage
    ''' dialog (AngeProcent); Button10 holds it, as the step reads it, and the contract takes it.
    ''' Button28 (supplement step) changes the index.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button10.Click, Button28.Click
        Dim c As cl_skapa.Class1 = Klass()
        Dim hyra As Double = If(IsNumeric(Avt_Hyra.Text), CDbl(Avt_Hyra.Text), 0), skillnad As Double = 0, proc As Double = 0
        If sender Is Button28 Or ComboBox8.SelectedIndex = 1 Then
            Dim i As indexuppräkning
            If AktivtAvtal.index IsNot Nothing Then i = c.ÄndraIndex(AktivtAvtal.index) Else i = c.AngeIndex(1, hyra, skillnad, proc)
            If i Is Nothing Then Exit Sub
            i.avtal = AktivtAvtal
            AktivtAvtal.index = i
            AktivtAvtal.procuppr = Nothing
            Button10.Tag = i
            ComboBox8.SelectedIndex = 1
        ElseIf ComboBox8.SelectedIndex = 2 Then
            Dim idx As New cyvovel.Class1
            idx.conn = connobj
            idx.progsettings = progsetting
            Dim pu As procuppräkning = idx.AngeProcent(AktivtAvtal)
            If pu Is Nothing Then Exit Sub
            pu.avtal = AktivtAvtal
            AktivtAvtal.procuppr = pu
            AktivtAvtal.index = Nothing
            Button10.Tag = pu
        ElseIf ComboBox8.SelectedIndex = 3 Then
            ' Omsättningshyra: cyvovel's turnover-rent window for the contract.
            Dim idx As New cyvovel.Class1
            idx.conn = connobj
            idx.progsettings = progsetting
            idx.VisaOmsättning(AktivtAvtal)
        End If
        If sender Is Button28 Then CurrentPanel = Panel_Avt4
    End Sub

    ''' <summary>Help on the current step: the help file named as the step's heading (e.g. "Skapa Avtal.rtf").</summary>
    Private Sub ButtonX5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonX5.Click
        Dim vis_hjälp As New cl_skapa.Class1
        Try
            vis_hjälp.ShowHelp("Hjälp\" & Label1.Text & ".rtf")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när hjälp skulle visas")
        End Try
    End Sub
#End Region

#Region "Upplåtelse"
    ''' <summary>Buyers of the BRF share: fetch existing tenants (Button30), remove (Button31), change share (Button32), create new (Button33).</summary>
    Private Sub Button30_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button30.Click
        Dim c As cl_skapa.Class1 = Klass()
        Dim hgc As HGCollection = c.HämtaHyresgäst(Database_hgcoll, True)
        If hgc Is Nothing Then Exit Sub
        For Each hg As hyresgäst In hgc
            Dim k As New cl_brf.köpare
            k.hg = hg
            brfköpare.Add(k)
        Next
        Köparebyte()
    End Sub

    Private Sub Button31_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button31.Click
        For Each lvi As ListViewItem In ListView13.SelectedItems
            brfköpare.Remove(lvi.Tag)
        Next
        Köparebyte()
    End Sub

    Private Sub Button32_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button32.Click
        If ListView13.SelectedItems.Count = 0 Then Exit Sub
        Dim k As cl_brf.köpare = ListView13.SelectedItems(0).Tag
        Dim c As cl_skapa.Class1 = Klass()
        k.köperandel = c.Angeandelstal(100, "Ange andel", "Andel %:", k.köperandel)
        Köparebyte()
    End Sub

    Private Sub Button33_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button33.Click
        oldpanel = CurrentPanel
        Button1.Visible = True
        CurrentPanel = Panel_HG
    End Sub

    Private Sub Köparebyte()
        Visaköpare(Nothing)
        Button_Nästa.Enabled = KollaUpplåtelse()
    End Sub

    Private Sub ListView13_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListView13.SelectedIndexChanged
        Button31.Enabled = ListView13.SelectedItems.Count > 0
        Button32.Enabled = ListView13.SelectedItems.Count > 0
    End Sub
#End Region

#Region "Webbfelanmälan, mobil, utrustning"
    ''' <summary>Checking a property checks its objects; Next needs a checked property (as the step's loader counts).</summary>
    Private Sub TreeView1_AfterCheck(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TreeView1.AfterCheck, TreeView3.AfterCheck
        If e.Action = TreeViewAction.Unknown Then Exit Sub
        Dim tv As TreeView = CType(sender, TreeView)
        Barnen(e.Node)
        If tv Is TreeView1 Then
            Button_Nästa.Enabled = False
            For Each n As TreeNode In TreeView1.Nodes
                If n.Checked Then Button_Nästa.Enabled = True
            Next
        End If
    End Sub

    Private Shared Sub Barnen(ByVal n As TreeNode)
        For Each b As TreeNode In n.Nodes
            b.Checked = n.Checked
            Barnen(b)
        Next
    End Sub

    ''' <summary>The export file can be sent only with a web database named (as the step's loader decides).</summary>
    Private Sub TextBox9_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox9.TextChanged
        If CurrentPanel Is Panel_Exp2 Then Button_Nästa.Enabled = TextBox9.Text.Trim <> ""
    End Sub

    Private Sub TextBox10_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox10.TextChanged
        If CurrentPanel Is Panel_Imp1 Then
            Button_Nästa.Enabled = TextBox10.Text.Trim <> ""
            Button14.Enabled = TextBox10.Text.Trim <> ""
        End If
    End Sub

    ''' <summary>The mobile export (Button29) and fetch (Button34) steps.</summary>
    Private Sub Button29_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button29.Click
        Visamobilträd()
        CurrentPanel = Panel_mob2
    End Sub

    Private Sub Button34_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button34.Click
        CurrentPanel = Panel_mob3
    End Sub

    ''' <summary>The mobile settings are saved with Next, which reads the customer number as a number.</summary>
    Private Sub TextBox18_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox18.TextChanged, TextBox19.TextChanged
        If CurrentPanel Is Panel_mob4 Then Button_Nästa.Enabled = IsNumeric(TextBox18.Text.Trim) And TextBox19.Text.Trim <> ""
    End Sub

    ''' <summary>A manager's mobile customer number and password per owner, through cl_skapa's dialog.</summary>
    Private Sub Button42_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button42.Click
        Dim c As cl_skapa.Class1 = Klass()
        Dim ä As Fastägare = c.SökÄgare("")
        If ä Is Nothing Then Exit Sub
        c.AngeMobinfouppgifter(ä)
        ä.Save(connobj, False, Nothing)
    End Sub

    ''' <summary>Saving the fetched actions needs at least one checked.</summary>
    Private Sub ListView12_ItemChecked(ByVal sender As Object, ByVal e As ItemCheckedEventArgs) Handles ListView12.ItemChecked
        If CurrentPanel Is Panel_mob3 Then Button_Nästa.Enabled = ListView12.CheckedItems.Count > 0
    End Sub

    Private Sub ListView14_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListView14.SelectedIndexChanged
        kollatf()
    End Sub

    ''' <summary>Links the checked unlinked equipment, in every object, to the chosen room.</summary>
    Private Sub Button38_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button38.Click
        If ListView15.SelectedItems.Count = 0 Then Exit Sub
        Dim rum As cl_teknik.rum = ListView15.SelectedItems(0).Tag
        For Each lvi As ListViewItem In ListView14.CheckedItems
            Dim cmd As New ADODB.Command
            cmd.ActiveConnection = connobj
            cmd.CommandText = "UPDATE Hyresobjektsutrustning SET [Rum-ID] = ? WHERE [Utrustning-ID] = ? AND [Rum-ID] = 0"
            cmd.Parameters.Append(cmd.CreateParameter("rum", DataTypeEnum.adInteger, , , rum.id))
            cmd.Parameters.Append(cmd.CreateParameter("utr", DataTypeEnum.adInteger, , , CType(lvi.Tag, cl_teknik.utrustning).ID))
            cmd.Execute()
            lvi.Remove()
        Next
        kollatf()
    End Sub

    Private Sub ListView17_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListView17.SelectedIndexChanged
        Button39.Enabled = ListView17.SelectedItems.Count > 0
        If ListView17.SelectedItems.Count > 0 Then tfho = ListView17.SelectedItems(0).Tag
    End Sub

    ''' <summary>The chosen object's rooms and equipment through cl_teknik's dialog, to link its equipment there.</summary>
    Private Sub Button39_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button39.Click
        If tfho Is Nothing Then Exit Sub
        Dim tk As New cl_teknik.Class1
        tk.Conn = connobj
        tk.progsetting = progsetting
        LäsHORumUtr(tfho)
        LäsFARumUtr(tfho.Fastighet)
        tk.VisaRumOchUtr(tfho, Nothing, Database_rumstyper, Database_Utrustning, Database_rumsdelar, "H")
    End Sub

    ''' <summary>The two ways of linking (Panel_tf1, whose Next does nothing): all objects to one room (Panel_tf2), one object at a time (Panel_tf3).</summary>
    Private Sub Button36_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button36.Click, Button37.Click
        CurrentPanel = If(sender Is Button36, Panel_tf2, Panel_tf3)
    End Sub
#End Region

#Region "Visma Administration"
    ''' <summary>Links the chosen owner (ListViewEx1) to the chosen Visma company (ListViewEx2): the owner's VismaadministrationFöretag.</summary>
    Private Sub ButtonX3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonX3.Click
        If ListViewEx1.SelectedItems.Count = 0 Or ListViewEx2.SelectedItems.Count = 0 Then Exit Sub
        Dim ä As Fastägare = ListViewEx1.SelectedItems(0).Tag
        ä.VismaadministrationFöretag = CType(ListViewEx2.SelectedItems(0).Tag, VismaKoppling1.Foretag).Namn
        ä.Save(connobj, progsetting.loggfunktion, progsetting.CurrentUser)
    End Sub

    Private Sub ListViewEx1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListViewEx1.SelectedIndexChanged, ListViewEx2.SelectedIndexChanged
        ButtonX3.Enabled = ListViewEx1.SelectedItems.Count > 0 And ListViewEx2.SelectedItems.Count > 0
    End Sub
#End Region
End Class
