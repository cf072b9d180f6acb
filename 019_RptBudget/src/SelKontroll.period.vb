''' <summary>
''' The budget's selection is 015_Rptouthyrt's SelKontroll (owners/properties and a date; its files
''' are linked into this project). The budget covers the twelve months from the chosen date.
''' </summary>
Partial Public Class SelKontroll
    Public ReadOnly Property period() As Rapporter.Rapportdatum
        Get
            Dim per As New Rapporter.Rapportdatum
            per.From = DateTimePicker1.Value.ToShortDateString
            per.Tom = DateTimePicker1.Value.AddYears(1).AddDays(-1).ToShortDateString
            Return per
        End Get
    End Property
End Class
