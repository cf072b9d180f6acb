Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.SectionReportModel

''' <summary>
''' The attachment to the residential contract (InsertHOSHISHyreskontraktKon): landlord, tenant,
''' property and address, then one line per unit of the agreement and of the agreements billed
''' with it, in three columns (unit, annual rent, area). The filler sets the texts; the report
''' has no data source, so it makes one page.
''' </summary>
Public Class rpt_shisbilagabostad
    Inherits SectionReport

    Public ReadOnly TextBox1 As New TextBox With {.Left = 1.5!, .Top = 0.5!, .Width = 5.7!, .Height = 0.2!}
    Public ReadOnly TextBox2 As New TextBox With {.Left = 1.5!, .Top = 0.75!, .Width = 5.7!, .Height = 0.2!}
    Public ReadOnly TextBox3 As New TextBox With {.Left = 1.5!, .Top = 1.0!, .Width = 5.7!, .Height = 0.2!}
    Public ReadOnly TextBox4 As New TextBox With {.Left = 1.5!, .Top = 1.25!, .Width = 5.7!, .Height = 0.2!}
    Public ReadOnly TextBox7 As New TextBox With {.Left = 0, .Top = 1.9!, .Width = 3.5!, .Height = 3.0!}
    Public ReadOnly TextBox8 As New TextBox With {.Left = 3.5!, .Top = 1.9!, .Width = 1.5!, .Height = 3.0!, .Alignment = Drawing.StringAlignment.Far}
    Public ReadOnly TextBox9 As New TextBox With {.Left = 5.2!, .Top = 1.9!, .Width = 1.5!, .Height = 3.0!, .Alignment = Drawing.StringAlignment.Far}

    Public Sub New()
        PrintWidth = 7.2!
        Dim sida As New Detail With {.Height = 5.0!}
        sida.Controls.Add(New Label With {.Text = "Bilaga till hyreskontrakt", .Left = 0, .Top = 0, .Width = 7.2!, .Height = 0.3!, .Style = "font-size: 12pt; font-weight: bold; "})
        Dim rubriker As String() = {"Hyresvärd", "Hyresgäst", "Adress", "Fastighet"}
        For i As Integer = 0 To 3
            sida.Controls.Add(New Label With {.Text = rubriker(i), .Left = 0, .Top = 0.5! + i * 0.25!, .Width = 1.5!, .Height = 0.2!, .Style = "font-weight: bold; "})
        Next
        sida.Controls.Add(New Label With {.Text = "Hyresobjekt", .Left = 0, .Top = 1.65!, .Width = 3.5!, .Height = 0.2!, .Style = "font-weight: bold; "})
        sida.Controls.Add(New Label With {.Text = "Årshyra", .Left = 3.5!, .Top = 1.65!, .Width = 1.5!, .Height = 0.2!, .Style = "font-weight: bold; "})
        sida.Controls.Add(New Label With {.Text = "Yta (kvm)", .Left = 5.2!, .Top = 1.65!, .Width = 1.5!, .Height = 0.2!, .Style = "font-weight: bold; "})
        For Each tb As TextBox In {TextBox1, TextBox2, TextBox3, TextBox4, TextBox7, TextBox8, TextBox9}
            sida.Controls.Add(tb)
        Next
        Sections.Add(sida)
    End Sub
End Class
