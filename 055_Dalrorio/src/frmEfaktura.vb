Imports cl_skapa

''' <summary>
''' Choice of the owners (under their BGC-Invoice agreement number in ComboTree1) whose notices go into the
''' e-invoice file, and the kind of file (RadioButton1-3: C, T, P). "Lägg till" lists the checked owners in
''' ListView1 (Tag = owner ID) with the sum of their notices in avicoll; OK returns the checked rows.
''' </summary>
Public Class frmEfaktura
    Inherits frmAGMedg

    Public avicoll As Avisering.AviCollection
    Public RadioButton1 As New RadioButton With {.Text = "C", .Location = New Point(290, 10), .Width = 40, .Checked = True}
    Public RadioButton2 As New RadioButton With {.Text = "T", .Location = New Point(335, 10), .Width = 40}
    Public RadioButton3 As New RadioButton With {.Text = "P", .Location = New Point(380, 10), .Width = 40}

    Public Sub New()
        ComboBoxEx1.Visible = False
        Panel3.Controls.AddRange(New Control() {RadioButton1, RadioButton2, RadioButton3})
    End Sub

    Private Sub frmEfaktura_Summera(ByVal sender As Object, ByVal e As EventArgs) Handles Button3.Click
        If avicoll Is Nothing Then Exit Sub
        For Each lvi As ListViewItem In ListView1.Items
            Dim sum As Double = 0
            For Each a As Avisering.avi In avicoll
                If a.hyresobjekt IsNot Nothing AndAlso a.hyresobjekt.Fastighet.Ägare.ID = CLng(lvi.Tag) Then sum += a.belopp
            Next
            lvi.SubItems(1).Text = Format(sum, "0.00")
        Next
    End Sub
End Class
