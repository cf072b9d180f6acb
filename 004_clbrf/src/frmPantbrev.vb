' Fills the mortgage-deed form from pant and copies the edited values back into it. Load lists
' only the contacts marked as lenders and every code, then reselects pant's lender and fee code by
' ID. It loads a date only when the stored text parses as one, and ticks the open-end box when tom
' does not. Visaavgift ties the fee controls to CheckBox2. Button1 checks the entries, writes pant
' and returns OK. It writes the fee fields only while CheckBox2 is ticked, so unticking it leaves
' the earlier fee values in pant.
Imports cl_skapa

''' <summary>
''' A mortgage deed: lender (ComboBox1, the contacts marked as lenders), number, from and to dates
''' (CheckBox1 = until further notice), and an optional pledge fee on the notices (CheckBox2:
''' code, amount, notice text and first notice date). On OK pant holds the values; the caller
''' saves it.
''' </summary>
Public Class frmPantbrev
    Public pant As pantbrev
    Public extkontcoll As extkontaktColl
    Public koder As KoderCollection

    Private Sub frmPantbrev_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For Each k As extkontakt In extkontcoll
            If k.långivare Then ComboBox1.Items.Add(k)
        Next
        If Not koder Is Nothing Then
            For Each kod As Koder In koder
                ComboBox2.Items.Add(kod)
            Next
        End If
        If Not pant.långivare Is Nothing Then
            For Each k As extkontakt In ComboBox1.Items
                ' Matched by ID, not by reference. A lender no longer marked as a lender is not in
                ' the list, so nothing gets selected and OK will ask for one.
                If k.ID = pant.långivare.ID Then ComboBox1.SelectedItem = k
            Next
        End If
        TextBox1.Text = pant.nr
        If IsDate(pant.from) Then DateTimePicker1.Value = CDate(pant.from)
        CheckBox1.Checked = Not IsDate(pant.tom)
        If IsDate(pant.tom) Then DateTimePicker2.Value = CDate(pant.tom)
        ' The fee box is restored only while CheckBox2 is enabled.
        CheckBox2.Checked = pant.addavgift And CheckBox2.Enabled
        If Not pant.avgiftskod Is Nothing Then
            For Each kod As Koder In ComboBox2.Items
                If kod.KodID = pant.avgiftskod.KodID Then ComboBox2.SelectedItem = kod
            Next
        End If
        If pant.avgift <> 0 Then TextBox2.Text = pant.avgift.ToString
        TextBox3.Text = pant.avitext
        If IsDate(pant.avifrom) Then DateTimePicker3.Value = CDate(pant.avifrom)
        ' Called directly because CheckBox2_CheckedChanged fires only on a change. If the box
        ' stays unticked, the fee controls would otherwise keep their designer state.
        Visaavgift()
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        DateTimePicker2.Enabled = Not CheckBox1.Checked
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        Visaavgift()
    End Sub

    Private Sub Visaavgift()
        ComboBox2.Enabled = CheckBox2.Checked
        TextBox2.Enabled = CheckBox2.Checked
        TextBox3.Enabled = CheckBox2.Checked
        DateTimePicker3.Enabled = CheckBox2.Checked
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If ComboBox1.SelectedItem Is Nothing Or TextBox1.Text.Trim = "" Then
            MsgBox("Ange långivare och nummer.", MsgBoxStyle.Exclamation, "Pantsättning")
            Exit Sub
        End If
        ' Comparing .Date ignores the time of day. Equal start and end dates pass.
        If Not CheckBox1.Checked And DateTimePicker2.Value.Date < DateTimePicker1.Value.Date Then
            MsgBox("Slutdatumet ligger före startdatumet.", MsgBoxStyle.Exclamation, "Pantsättning")
            Exit Sub
        End If
        If CheckBox2.Checked And (ComboBox2.SelectedItem Is Nothing Or Not IsNumeric(TextBox2.Text)) Then
            MsgBox("Ange kod och belopp för pantsättningsavgiften.", MsgBoxStyle.Exclamation, "Pantsättning")
            Exit Sub
        End If
        pant.långivare = ComboBox1.SelectedItem
        pant.nr = TextBox1.Text.Trim
        pant.from = DateTimePicker1.Value.ToShortDateString
        pant.tom = If(CheckBox1.Checked, "____-__-__", DateTimePicker2.Value.ToShortDateString)
        pant.addavgift = CheckBox2.Checked
        If CheckBox2.Checked Then
            pant.avgiftskod = ComboBox2.SelectedItem
            pant.avgift = CDbl(TextBox2.Text)
            pant.avitext = TextBox3.Text
            pant.avifrom = DateTimePicker3.Value.ToShortDateString
        End If
        ' Setting DialogResult closes the modal form with OK.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
