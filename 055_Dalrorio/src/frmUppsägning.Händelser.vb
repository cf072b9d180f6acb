' The wizard's start, Tillbaka, the contract list's choice and the tab order of a step.
Partial Public Class frmUppsägning
    Inherits System.Windows.Forms.Form

    ''' <summary>The steps shown before the current one, for Tillbaka.</summary>
    Private stegen As New List(Of Panel)

    Private Sub frmUppsägning_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If myconn Is Nothing Then myconn = DalrorioMDI.connobj
        If currpanel Is Nothing Then CurrentPanel = If(MyStartPanel, Panel_Avt)
    End Sub

    ''' <summary>True while Tillbaka goes back, so the step left is not remembered.</summary>
    Private tillbaka As Boolean

    Private Sub Button_Tillbaka_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Tillbaka.Click
        If stegen.Count = 0 Then Exit Sub
        Dim pan As Panel = stegen(stegen.Count - 1)
        stegen.RemoveAt(stegen.Count - 1)
        tillbaka = True
        CurrentPanel = pan
        tillbaka = False
    End Sub

    ''' <summary>The chosen row of the contract list becomes the object and contract to terminate.</summary>
    Private Sub ListView4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView4.SelectedIndexChanged
        If ListView4.SelectedItems.Count = 0 Then Exit Sub
        Dim valt As MittObjekt = CType(ListView4.SelectedItems(0).Tag, MittObjekt)
        AktivtObjekt = valt.HoID
        AktivtAvtal = valt.avtal
        oldtom = AktivtAvtal.Tom
        Button_Nästa.Enabled = True
    End Sub

    ''' <summary>Tab order of a step: its controls in the order they stand, then Nästa and Tillbaka.</summary>
    Private Sub SättTabIndex(ByVal pan As Panel)
        Dim i As Integer = 0
        For Each ctl As Control In pan.Controls
            ctl.TabIndex = i
            i += 1
        Next
        Button_Nästa.TabIndex = i
        Button_Tillbaka.TabIndex = i + 1
    End Sub

    ''' <summary>Dela upp ett objekt i flera andra (Button3) or slå samman flera objekt till ett (Button4): the rebuild step next.</summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click, Button4.Click
        uppdelning = sender Is Button3
        CurrentPanel = Panel_Lok11
    End Sub

    ''' <summary>
    ''' A new notice date moves the suggested end: the month end that many notice months after the
    ''' notice date's month, not before the picker's lower limit.
    ''' </summary>
    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        If AktivtAvtal Is Nothing OrElse AktivtAvtal.Upps Is Nothing Then Exit Sub
        Dim tidigast As Date = New Date(DateTimePicker1.Value.Year, DateTimePicker1.Value.Month, 1).AddMonths(AktivtAvtal.Upps.Månader + 1).AddDays(-1)
        If tidigast >= DateTimePicker2.MinDate Then DateTimePicker2.Value = tidigast
    End Sub

    ''' <summary>Se avier: the contract's notices, where later ones can be reversed to free the object earlier; the step is then worked out again.</summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim avisering As New Avisering.Class1
        avisering.conn = myconn
        avisering.progsetting = DalrorioMDI.progsetting
        avisering.BackaFleraAvier(AktivtAvtal, DalrorioMDI.Database_bokfkonton, DalrorioMDI.Database_kontoplan)
        CurrentPanel = Panel_Avt2
    End Sub

    ''' <summary>The letter is to be printed: its template can then be chosen.</summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Button1.Enabled = CheckBox1.Checked
    End Sub

    ''' <summary>Välj brevmall: the Word template (from the database's Mallar folder) the termination letter is made from.</summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        OpenFileDialog1.InitialDirectory = DalrorioMDI.progsetting.databaspath & "Mallar\"
        OpenFileDialog1.Filter = "Word-dokument (*.doc;*.docx)|*.doc;*.docx"
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then Label16.Text = OpenFileDialog1.FileName
    End Sub

    ''' <summary>Återbetala: the contract's deposit dialog, where the deposit is paid back; the summary is then shown again.</summary>
    Private Sub Button7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim frm As New frmForDep
        frm.myavtal = AktivtAvtal
        frm.ShowDialog()
        frm.Dispose()
        CurrentPanel = Panel_Avt3
    End Sub

    ''' <summary>Nyckelhantering: the keys register (as the menu opens it), so the keys can be marked returned; the summary is then shown again.</summary>
    Private Sub Button8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button8.Click
        Dim tek As New cl_teknik.Class1
        tek.Conn = DalrorioMDI.connobj
        tek.progsetting = DalrorioMDI.progsetting
        tek.Visanycklar(DalrorioMDI.Database_nyckelcoll)
        DalrorioMDI.LäsNycklar()
        CurrentPanel = Panel_Avt3
    End Sub
    ''' <summary>
    ''' The chosen property's objects that may be rebuilt (ListView1 for a split, ListView3 for a merge): those
    ''' still in force with no running contract (vacant, or its contract terminated) and none to come.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged, ComboBox2.SelectedIndexChanged
        Dim lista As ListView = If(sender Is ComboBox1, ListView1, ListView3)
        Dim fast As cl_skapa.Fastighet = CType(sender, ComboBox).SelectedItem
        lista.Items.Clear()
        Button_Nästa.Enabled = False
        If fast Is Nothing Then Exit Sub
        For Each ho As cl_skapa.hyresobjekt In DalrorioMDI.Database_hocoll
            If ho.Fastighet Is Nothing OrElse ho.Fastighet.ID <> fast.ID OrElse ho.tom <> "____-__-__" Then Continue For
            If ho.nuvarandeavtal IsNot Nothing AndAlso Not ho.nuvarandeavtal.Uppsagt Then Continue For
            If ho.kommandeavtal.Cast(Of cl_skapa.avtal).Any(Function(a) Not a.Uppsagt) Then Continue For
            Dim lvi As ListViewItem = lista.Items.Add(ho.Namn)
            lvi.SubItems.Add(If(ho.Typ Is Nothing, "", ho.Typ.Namn))
            lvi.SubItems.Add(If(ho.nuvarandeavtal Is Nothing OrElse ho.nuvarandeavtal.Hyresgäster.Count = 0, "", ho.nuvarandeavtal.Hyresgäster(0).Namn))
            lvi.Tag = ho
        Next
    End Sub

    ''' <summary>The object to split is chosen: Nästa opens.</summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Button_Nästa.Enabled = ListView1.SelectedItems.Count > 0
    End Sub

    ''' <summary>Two or more objects ticked to merge: Nästa opens.</summary>
    Private Sub ListView3_ItemChecked(ByVal sender As Object, ByVal e As ItemCheckedEventArgs) Handles ListView3.ItemChecked
        Button_Nästa.Enabled = ListView3.CheckedItems.Count >= 2
    End Sub

    ''' <summary>A new object made on the property in Skapa's object step (its rebuild mode); Nothing when none was saved.</summary>
    Private Function SkapaLokalobjekt(ByVal fast As cl_skapa.Fastighet) As cl_skapa.hyresobjekt
        Dim frm As New Skapa
        frm.LokalUppdelning = True
        frm.AktivFastighet = fast
        frm.StartPanel = frm.Panel_HO
        frm.CurrentPanel = frm.Panel_HO
        frm.ShowDialog()
        Dim ho As cl_skapa.hyresobjekt = frm.AktivtObjekt
        frm.Dispose()
        Return ho
    End Function

    ''' <summary>Skapa nytt objekt (Add_ho): an object to replace the one split, listed in ListView2.</summary>
    Private Sub Add_ho_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Add_ho.Click
        Dim ho As cl_skapa.hyresobjekt = SkapaLokalobjekt(Uppdelningsobjekt.Fastighet)
        If ho Is Nothing Then Exit Sub
        Lokaluppdhocoll.Add(ho)
        Dim lvi As ListViewItem = ListView2.Items.Add(ho.Namn)
        lvi.SubItems.Add(If(ho.Kategori Is Nothing, "", ho.Kategori.Namn))
        lvi.SubItems.Add(If(ho.Typ Is Nothing, "", ho.Typ.Namn))
        lvi.SubItems.Add(Format(ho.Storlek, "##,##0") & " m²")
        lvi.Tag = ho
        Button_Nästa.Enabled = True
    End Sub

    ''' <summary>Ta bort objekt (del_ho): the chosen new object is deleted again.</summary>
    Private Sub del_ho_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles del_ho.Click
        If ListView2.SelectedItems.Count = 0 Then Exit Sub
        Dim ho As cl_skapa.hyresobjekt = ListView2.SelectedItems(0).Tag
        If Not ho.Delete(DalrorioMDI.connobj) Then Exit Sub
        Lokaluppdhocoll.Remove(ho)
        ListView2.SelectedItems(0).Remove()
        Button_Nästa.Enabled = Lokaluppdhocoll.Count > 0
    End Sub

    ''' <summary>Skapa nytt objekt (Button6): the object the merged ones become; the step is then worked out again.</summary>
    Private Sub Button6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim ho As cl_skapa.hyresobjekt = SkapaLokalobjekt(CType(LokalSammanslagningsobjekt(0), cl_skapa.hyresobjekt).Fastighet)
        If ho Is Nothing Then Exit Sub
        Sammanslagningsobjekt = ho
        Label37.Text = ho.Namn
        CurrentPanel = Panel_Lok4
    End Sub
End Class
