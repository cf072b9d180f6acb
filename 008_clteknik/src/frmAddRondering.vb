''' <summary>
''' A round: event type (ComboBox1), property (ComboBox5), responsible (ComboBox3), description,
''' interval (NumericUpDown1 times the unit in ComboBox2) and reminder. CheckBox2 adds or keeps one
''' event with its date (DateTimePicker1), planned date (DateTimePicker2) and done flag
''' (CheckBox3). OK writes the choices into rond; the caller saves it.
''' </summary>
Public Class frmAddRondering
    Public prog As cl_skapa.progsettings = Nothing
    Public conn As ADODB.Connection = Nothing
    Public rond As rondering = Nothing
    Public rondhändelse As rondhändelse = Nothing

    Public Sub New()
        InitializeComponent()
        ComboBox2.Items.AddRange(New Object() {"Dag", "Vecka", "Månad", "År"})
    End Sub

    Private Sub frmAddRondering_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' With no rond the form fills nothing, not even the event part below, so CheckBox2 keeps
        ' its designed state.
        If rond Is Nothing Then Exit Sub
        ' Only a saved round (id above 0) is shown. The loops compare IDs against items that the
        ' caller must already have put in ComboBox1, ComboBox5 and ComboBox3 before the form
        ' loads.
        If rond.id > 0 Then
            For Each t As rondhändelsetyp In ComboBox1.Items
                If Not rond.händelse Is Nothing AndAlso t.ID = rond.händelse.ID Then ComboBox1.SelectedItem = t
            Next
            For Each f As cl_skapa.Fastighet In ComboBox5.Items
                If Not rond.fastighet Is Nothing AndAlso f.ID = rond.fastighet.ID Then ComboBox5.SelectedItem = f
            Next
            For Each a As cl_skapa.ansvarig In ComboBox3.Items
                If Not rond.ansvarig Is Nothing Then
                    ' A responsible matches on user ID or on external contact ID; if several items
                    ' match, the last one in the list stays selected.
                    If Not a.användare Is Nothing AndAlso Not rond.ansvarig.användare Is Nothing AndAlso a.användare.ID = rond.ansvarig.användare.ID Then ComboBox3.SelectedItem = a
                    If Not a.extern Is Nothing AndAlso Not rond.ansvarig.extern Is Nothing AndAlso a.extern.ID = rond.ansvarig.extern.ID Then ComboBox3.SelectedItem = a
                End If
            Next
            MaxBox1.Text = rond.beskrivning
            ' A negative stored interval is shown as 0.
            NumericUpDown1.Value = Math.Max(0, rond.intervall)
            ' intervalltyp indexes Dag, Vecka, Månad, År as added in the constructor, e.g. 2
            ' selects Månad; any value outside 0 to 3 leaves no unit chosen.
            If rond.intervalltyp >= 0 And rond.intervalltyp < ComboBox2.Items.Count Then ComboBox2.SelectedIndex = rond.intervalltyp
            CheckBox1.Checked = rond.visapåminnelse
        End If
        CheckBox2.Checked = Not rondhändelse Is Nothing
        If Not rondhändelse Is Nothing Then
            Dim d As Date
            ' A date text that does not parse leaves the picker at its current value.
            If Date.TryParse(rondhändelse.datum, d) Then DateTimePicker1.Value = d
            If Date.TryParse(rondhändelse.planerad, d) Then DateTimePicker2.Value = d
            CheckBox3.Checked = rondhändelse.utförd
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        If ComboBox1.SelectedItem Is Nothing Or ComboBox5.SelectedItem Is Nothing Then
            MsgBox("Välj händelse och fastighet.", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        rond.händelse = ComboBox1.SelectedItem
        rond.fastighet = ComboBox5.SelectedItem
        ' The responsible is optional and may be stored as Nothing.
        rond.ansvarig = ComboBox3.SelectedItem
        rond.beskrivning = MaxBox1.Text.Trim
        ' rond.datum takes the planned date from DateTimePicker2, as a short date string.
        rond.datum = DateTimePicker2.Value.ToShortDateString
        rond.intervall = CInt(NumericUpDown1.Value)
        ' With no unit chosen this stores -1.
        rond.intervalltyp = ComboBox2.SelectedIndex
        rond.visapåminnelse = CheckBox1.Checked
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
