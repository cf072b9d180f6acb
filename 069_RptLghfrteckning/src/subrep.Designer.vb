<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class subrep
    Inherits GrapeCity.ActiveReports.SectionReport

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
        End If
        MyBase.Dispose(disposing)
    End Sub
    Private WithEvents Detail1 As GrapeCity.ActiveReports.SectionReportModel.Detail
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Detail1 = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.TextBox1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.ångrad = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox5 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.ReportHeader1 = New GrapeCity.ActiveReports.SectionReportModel.ReportHeader()
        Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.ReportFooter1 = New GrapeCity.ActiveReports.SectionReportModel.ReportFooter()
        CType(Me.TextBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ångrad, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail1
        '
        Me.Detail1.BackColor = System.Drawing.Color.White
        Me.Detail1.CanShrink = True
        Me.Detail1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.TextBox1, Me.TextBox3, Me.ångrad, Me.TextBox5})
        Me.Detail1.Height = 0.1979167!
        Me.Detail1.Name = "Detail1"
        '
        'TextBox1
        '
        Me.TextBox1.DataField = "Namn"
        Me.TextBox1.Height = 0.1968504!
        Me.TextBox1.Left = 0.0!
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox1.Text = Nothing
        Me.TextBox1.Top = 0.0!
        Me.TextBox1.Width = 2.128691!
        '
        'TextBox3
        '
        Me.TextBox3.DataField = "from"
        Me.TextBox3.Height = 0.1968504!
        Me.TextBox3.Left = 4.615075!
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Style = "font-family: Verdana; font-size: 8.25pt; text-align: left; ddo-char-set: 0"
        Me.TextBox3.Tag = ""
        Me.TextBox3.Text = Nothing
        Me.TextBox3.Top = 0.0!
        Me.TextBox3.Width = 0.8036418!
        '
        'ångrad
        '
        Me.ångrad.DataField = "Kommentar"
        Me.ångrad.Height = 0.1968504!
        Me.ångrad.Left = 2.251395!
        Me.ångrad.Name = "ångrad"
        Me.ångrad.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.ångrad.Text = Nothing
        Me.ångrad.Top = 0.0!
        Me.ångrad.Visible = False
        Me.ångrad.Width = 2.201608!
        '
        'TextBox5
        '
        Me.TextBox5.DataField = "tom"
        Me.TextBox5.Height = 0.1968504!
        Me.TextBox5.Left = 5.417158!
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Style = "font-family: Verdana; font-size: 8.25pt; text-align: left; ddo-char-set: 0"
        Me.TextBox5.Tag = ""
        Me.TextBox5.Text = Nothing
        Me.TextBox5.Top = 0.0!
        Me.TextBox5.Width = 0.8036418!
        '
        'ReportHeader1
        '
        Me.ReportHeader1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label1, Me.Label2, Me.Label3, Me.Label4})
        Me.ReportHeader1.Height = 0.1979167!
        Me.ReportHeader1.Name = "ReportHeader1"
        '
        'Label1
        '
        Me.Label1.Height = 0.1794619!
        Me.Label1.HyperLink = Nothing
        Me.Label1.Left = 0.0!
        Me.Label1.Name = "Label1"
        Me.Label1.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; ddo-char-set: 0"
        Me.Label1.Text = "Andrahandshyresgäst:"
        Me.Label1.Top = 0.0!
        Me.Label1.Width = 1.649524!
        '
        'Label2
        '
        Me.Label2.Height = 0.1794619!
        Me.Label2.HyperLink = Nothing
        Me.Label2.Left = 2.251395!
        Me.Label2.Name = "Label2"
        Me.Label2.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; ddo-char-set: 0"
        Me.Label2.Text = "Kommentar:"
        Me.Label2.Top = 0.0!
        Me.Label2.Width = 1.034941!
        '
        'Label3
        '
        Me.Label3.Height = 0.1794619!
        Me.Label3.HyperLink = Nothing
        Me.Label3.Left = 5.417158!
        Me.Label3.Name = "Label3"
        Me.Label3.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; text-align: left; d" &
    "do-char-set: 0"
        Me.Label3.Text = "Tom:"
        Me.Label3.Top = 0.0!
        Me.Label3.Width = 0.8661418!
        '
        'Label4
        '
        Me.Label4.Height = 0.1794619!
        Me.Label4.HyperLink = Nothing
        Me.Label4.Left = 4.615075!
        Me.Label4.Name = "Label4"
        Me.Label4.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; ddo-char-set: 0"
        Me.Label4.Text = "Fr.o.m.:"
        Me.Label4.Top = 0.0!
        Me.Label4.Width = 0.8022473!
        '
        'ReportFooter1
        '
        Me.ReportFooter1.Height = 0.01041667!
        Me.ReportFooter1.Name = "ReportFooter1"
        '
        'subrep
        '
        Me.PageSettings.Margins.Bottom = 0.0!
        Me.PageSettings.Margins.Left = 0.0!
        Me.PageSettings.Margins.Right = 0.0!
        Me.PageSettings.Margins.Top = 0.0!
        Me.PageSettings.PaperHeight = 11.69!
        Me.PageSettings.PaperWidth = 8.27!
        Me.PrintWidth = 6.40625!
        Me.Sections.Add(Me.ReportHeader1)
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.ReportFooter1)
        CType(Me.TextBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ångrad, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents TextBox1 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents TextBox3 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents ångrad As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents ReportHeader1 As GrapeCity.ActiveReports.SectionReportModel.ReportHeader
    Friend WithEvents Label1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label4 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents ReportFooter1 As GrapeCity.ActiveReports.SectionReportModel.ReportFooter
    Friend WithEvents TextBox5 As GrapeCity.ActiveReports.SectionReportModel.TextBox
End Class
