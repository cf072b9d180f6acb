' Lays out the whole report in code. The constructor builds a page header (title, print stamp and
' column captions) and a detail band whose text boxes are bound to the data source's fields. Two
' Format handlers fill in the unbound parts as the engine formats each band. The caller sets
' progversion before the report runs, because the header reads it at format time.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.SectionReportModel

''' <summary>
''' The BgMax import report (frmBGMAX Button4): one row per payment read (ocrbetalning) with its
''' date, reference, amount, whether a notice was matched and whether that notice was already paid.
''' </summary>
Public Class ocrreport
    Inherits SectionReport

    Public progversion As String = ""
    Private WithEvents Sidhuvud As New PageHeader With {.Height = 0.75!}
    Private WithEvents Rad As New Detail With {.Height = 0.2!}
    Private ReadOnly Utskrift As New Label With {.Left = 5.2!, .Top = 0, .Width = 2, .Height = 0.2!, .Style = "font-size: 7pt; "}
    Private ReadOnly Funnen As New TextBox With {.Left = 5.2!, .Top = 0, .Width = 0.9!, .Height = 0.2!}
    Private ReadOnly Betald As New TextBox With {.Left = 6.1!, .Top = 0, .Width = 1.1!, .Height = 0.2!}

    Public Sub New()
        PrintWidth = 7.2!
        Sidhuvud.Controls.Add(New Label With {.Text = "Inläsning av inbetalningar", .Left = 0, .Top = 0, .Width = 5, .Height = 0.3!, .Style = "font-size: 12pt; font-weight: bold; "})
        Sidhuvud.Controls.Add(Utskrift)
        Dim vänster As Single = 0
        ' Each entry is a field name, a caption and a width in inches as text. Val reads "2.2"
        ' with a period in any culture. The widths 1 + 2.2 + 1 + 1 add up to 5.2, which is where
        ' the two JA/NEJ columns and the print stamp begin.
        For Each kol As String() In New String()() {New String() {"datum", "Datum", "1"}, New String() {"ocr", "Referens", "2.2"}, New String() {"inbetalt", "Inbetalt", "1"}, New String() {"betaltext", "Text", "1"}}
            Sidhuvud.Controls.Add(New Label With {.Text = kol(1), .Left = vänster, .Top = 0.45!, .Width = CSng(Val(kol(2))), .Height = 0.2!, .Style = "font-weight: bold; "})
            Rad.Controls.Add(New TextBox With {.DataField = kol(0), .Left = vänster, .Top = 0, .Width = CSng(Val(kol(2))), .Height = 0.2!})
            vänster += CSng(Val(kol(2)))
        Next
        Sidhuvud.Controls.Add(New Label With {.Text = "Avi funnen", .Left = 5.2!, .Top = 0.45!, .Width = 0.9!, .Height = 0.2!, .Style = "font-weight: bold; "})
        Sidhuvud.Controls.Add(New Label With {.Text = "Redan betald", .Left = 6.1!, .Top = 0.45!, .Width = 1.1!, .Height = 0.2!, .Style = "font-weight: bold; "})
        Rad.Controls.Add(Funnen)
        Rad.Controls.Add(Betald)
        Sections.Add(Sidhuvud)
        Sections.Add(Rad)
    End Sub

    Private Sub Sidhuvud_Format(ByVal sender As Object, ByVal e As EventArgs) Handles Sidhuvud.Format
        Utskrift.Text = Now.ToString("yyyy-MM-dd HH:mm") & "  " & progversion
    End Sub

    Private Sub Rad_Format(ByVal sender As Object, ByVal e As EventArgs) Handles Rad.Format
        ' Both fields go through CBool, so they must hold values CBool accepts. A false
        ' redanbetald prints blank rather than NEJ.
        Funnen.Text = If(CBool(Fields("avifunnen").Value), "JA", "NEJ")
        Betald.Text = If(CBool(Fields("redanbetald").Value), "JA", "")
    End Sub
End Class
