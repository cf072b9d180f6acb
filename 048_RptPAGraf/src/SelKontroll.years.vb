''' <summary>
''' The chart's selection is 015_Rptouthyrt's SelKontroll (owners/properties; its files are linked into
''' this project) with ComboBox3 for the number of years in place of its date: index 0 is three years.
''' </summary>
Partial Public Class SelKontroll
    Friend WithEvents ComboBox3 As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 120}

    Public Sub New()
        InitializeComponent()
        For år As Integer = 3 To 12
            ComboBox3.Items.Add(år & " år")
        Next
        ComboBox3.SelectedIndex = 0
        ComboBox3.Location = DateTimePicker1.Location
        DateTimePicker1.Visible = False
        Me.Controls.Add(ComboBox3)
    End Sub
End Class
