''' <summary>
''' Lists new fault reports with a check box each; the caller reads the checked rows on OK.
''' </summary>
Public Class frmCheckNyafel
    Public Sub New()
        InitializeComponent()
        ListView1.CheckBoxes = True
        For Each rubrik As String In New String() {"Avser", "Objekt", "Skapad", "Beskrivning", "Namn", "Telefon", "Mobil", "E-post"}
            ListView1.Columns.Add(rubrik, 80, HorizontalAlignment.Left)
        Next
    End Sub
End Class
