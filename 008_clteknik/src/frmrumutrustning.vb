''' <summary>
''' Model, supplier, dates and note of one piece of equipment (utr) or room part (rumsdel) in a
''' room (ComboBox1). Shows the values it is given; the caller reads the controls on OK.
''' </summary>
Public Class frmrumutrustning
    Public progsetting As cl_skapa.progsettings = Nothing
    ''' <summary>
    ''' Load checks utr first, so when both are set rumsdel is ignored.
    ''' </summary>
    Public utr As rumutrustning = Nothing
    Public rumsdel As rumrumsdel = Nothing

    Public Sub New()
        InitializeComponent()
        Label7.Visible = False
        DateTimeInput1.Format = DateTimePickerFormat.Custom
        DateTimeInput1.CustomFormat = "yyyy-MM-dd"
        DateTimeInput2.Format = DateTimePickerFormat.Custom
        DateTimeInput2.CustomFormat = "yyyy-MM-dd"
    End Sub

    Private Sub frmrumutrustning_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim d As Date
        If Not utr Is Nothing Then
            If Not utr.utrustning Is Nothing Then Label1.Text = "Utrustning: " & utr.utrustning.Namn
            TextBoxX1.Text = utr.modell
            TextBoxX2.Text = utr.leverantör
            MaxBox4.Text = utr.notering
            ' Empty or unparseable text leaves the picker at its current value. The parsing
            ' follows the current culture.
            If Date.TryParse(utr.installationsdatum, d) Then DateTimeInput1.Value = d
            If Date.TryParse(utr.garantiförfaller, d) Then DateTimeInput2.Value = d
        ElseIf Not rumsdel Is Nothing Then
            If Not rumsdel.rumsdel Is Nothing Then Label1.Text = "Rumsdel: " & rumsdel.rumsdel.Namn
            TextBoxX1.Text = rumsdel.modell
            TextBoxX2.Text = rumsdel.leverantör
            MaxBox4.Text = rumsdel.notering
            ' Room parts have no warranty date, so DateTimeInput2 keeps its value.
            If Date.TryParse(rumsdel.installationsdatum, d) Then DateTimeInput1.Value = d
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Ändra puts a single room in the list and selects it, so that path always passes this
        ' check.
        If ComboBox1.SelectedItem Is Nothing Then
            MsgBox("Välj ett rum.", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        ' The caller reads the controls after this OK result.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
