' "Mina betalningar": the unpaid notices in a grid (Grid1) under a bar with the file imports
' (Button1 drops their menu), manual payments (Button3, Avisera's payment steps) and Spara (Button2, SparaInb).
Partial Public Class frmBetalningar
    Inherits System.Windows.Forms.Form

    Friend WithEvents Grid1 As FlexCell.Grid
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Button1 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents OpenFileDialog1 As OpenFileDialog

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Grid1 = New FlexCell.Grid With {.Dock = DockStyle.Fill}
        Panel1 = New Panel With {.Dock = DockStyle.Top, .Height = 36}
        Button1 = New Button With {.Text = "Läs in fil ▼", .Left = 8, .Top = 6, .Width = 120}
        Button2 = New Button With {.Text = "Spara inbetalningar", .Left = 136, .Top = 6, .Width = 150}
        Button3 = New Button With {.Text = "Manuell inbetalning...", .Left = 294, .Top = 6, .Width = 160}
        Label1 = New Label With {.Left = 462, .Top = 11, .Width = 400}
        ContextMenuStrip1 = New ContextMenuStrip
        OpenFileDialog1 = New OpenFileDialog
        For Each filtyp As String In Filtyper
            ContextMenuStrip1.Items.Add(filtyp)
        Next
        Panel1.Controls.AddRange(New Control() {Button1, Button2, Button3, Label1})
        Controls.Add(Grid1)
        Controls.Add(Panel1)
        Text = "Mina betalningar"
        ClientSize = New Size(900, 500)
    End Sub
End Class
