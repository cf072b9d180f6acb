Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.SectionReportModel

''' <summary>
''' The plain layout the journal reports share: a page header with the journal's title, number and
''' date and the column headings, one detail row per data row with the columns each report names,
''' and a report footer with the sums of the columns marked to be summed. The rows come from the
''' report's DataSource (a DataSet table read through OleDb, or a collection of row objects).
''' </summary>
Public MustInherit Class Journalrapport
    Inherits SectionReport

    Public nr As String = ""
    Public journal As Long
    Public conn As ADODB.Connection
    Public progsetting As cl_skapa.progsettings
    Public progversion As String = ""

    Private WithEvents Sidhuvud As New PageHeader With {.Height = 0.75!}
    Private WithEvents Rad As New Detail With {.Height = 0.2!}
    Private WithEvents Summa As New ReportFooter With {.Height = 0.3!}
    Private ReadOnly Rubrik As New Label With {.Left = 0, .Top = 0, .Width = 5.5!, .Height = 0.3!, .Style = "font-size: 12pt; font-weight: bold; "}
    Private ReadOnly Utskrift As New Label With {.Left = 5.5!, .Top = 0, .Width = 1.7!, .Height = 0.2!, .Style = "font-size: 7pt; "}
    Private ReadOnly titel As String
    Private ReadOnly summor As New Dictionary(Of String, Double)
    Private ReadOnly summarutor As New Dictionary(Of String, TextBox)
    Private vänster As Single = 0

    Protected Sub New(titel As String)
        Me.titel = titel
        PageSettings.Margins.Left = 0.5!
        PageSettings.Margins.Right = 0.5!
        PageSettings.Margins.Top = 0.5!
        PageSettings.Margins.Bottom = 0.5!
        PrintWidth = 7.2!
        Sidhuvud.Controls.Add(Rubrik)
        Sidhuvud.Controls.Add(Utskrift)
        Summa.Controls.Add(New Label With {.Text = "Summa", .Left = 0, .Top = 0.05!, .Width = 1, .Height = 0.2!, .Style = "font-weight: bold; "})
        Sections.Add(Sidhuvud)
        Sections.Add(Rad)
        Sections.Add(Summa)
    End Sub

    ''' <summary>One column: its heading, the field (column or property name) it shows, its width in inches, and whether the footer sums it.</summary>
    Protected Sub Kolumn(fält As String, rubriktext As String, bredd As Single, Optional summera As Boolean = False)
        Sidhuvud.Controls.Add(New Label With {.Text = rubriktext, .Left = vänster, .Top = 0.45!, .Width = bredd, .Height = 0.2!, .Style = "font-weight: bold; "})
        Dim tb As New TextBox With {.DataField = fält, .Left = vänster, .Top = 0, .Width = bredd, .Height = 0.2!}
        If summera Then
            tb.OutputFormat = "#,##0.00"
            tb.Alignment = Drawing.StringAlignment.Far
            Dim s As New TextBox With {.Left = vänster, .Top = 0.05!, .Width = bredd, .Height = 0.2!, .Alignment = Drawing.StringAlignment.Far, .Style = "font-weight: bold; "}
            Summa.Controls.Add(s)
            summarutor(fält) = s
        End If
        Rad.Controls.Add(tb)
        vänster += bredd
    End Sub

    ''' <summary>The journal number shown in the title: the journal property where it is set, otherwise nr.</summary>
    Protected Overridable Function Rubriktext() As String
        Return titel & " " & If(journal <> 0, CStr(journal), nr)
    End Function

    Private Sub Journalrapport_ReportStart(sender As Object, e As EventArgs) Handles Me.ReportStart
        summor.Clear()
        For Each f In summarutor.Keys
            summor(f) = 0
        Next
    End Sub

    Private Sub Sidhuvud_Format(sender As Object, e As EventArgs) Handles Sidhuvud.Format
        Rubrik.Text = Rubriktext()
        Utskrift.Text = Now.ToString("yyyy-MM-dd HH:mm") & "  Sida " & PageNumber
    End Sub

    Private Sub Rad_Format(sender As Object, e As EventArgs) Handles Rad.Format
        For Each f In summarutor.Keys
            Dim v = Fields(f).Value
            If v IsNot Nothing AndAlso Not IsDBNull(v) AndAlso IsNumeric(v) Then summor(f) += CDbl(v)
        Next
    End Sub

    Private Sub Summa_Format(sender As Object, e As EventArgs) Handles Summa.Format
        For Each f In summarutor.Keys
            summarutor(f).Text = Format(summor(f), "#,##0.00")
        Next
    End Sub
End Class
