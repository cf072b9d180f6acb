<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class subrep1
    Inherits GrapeCity.ActiveReports.SectionReport

    Private WithEvents ReportHeader1 As GrapeCity.ActiveReports.SectionReportModel.ReportHeader
    Private WithEvents Detail1 As GrapeCity.ActiveReports.SectionReportModel.Detail
    Private WithEvents ReportFooter1 As GrapeCity.ActiveReports.SectionReportModel.ReportFooter
    Private Label1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label4 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private TextBox1 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox3 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox4 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox5 As GrapeCity.ActiveReports.SectionReportModel.TextBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ReportHeader1 = New GrapeCity.ActiveReports.SectionReportModel.ReportHeader()
        Me.Detail1 = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.ReportFooter1 = New GrapeCity.ActiveReports.SectionReportModel.ReportFooter()
        Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox4 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox5 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        '
        'ReportHeader1
        '
        Me.ReportHeader1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label1, Me.Label2, Me.Label3, Me.Label4})
        Me.ReportHeader1.Height = 0.1979167!
        Me.ReportHeader1.Name = "ReportHeader1"
        Me.Label1.Left = 0.0! : Me.Label1.Top = 0.0! : Me.Label1.Width = 0.8! : Me.Label1.Height = 0.18!
        Me.Label1.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold"
        Me.Label1.Text = "Pantbrev nr:"
        Me.Label2.Left = 0.85! : Me.Label2.Top = 0.0! : Me.Label2.Width = 2.4! : Me.Label2.Height = 0.18!
        Me.Label2.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold"
        Me.Label2.Text = "Långivare:"
        Me.Label3.Left = 4.615075! : Me.Label3.Top = 0.0! : Me.Label3.Width = 0.8! : Me.Label3.Height = 0.18!
        Me.Label3.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold"
        Me.Label3.Text = "Från:"
        Me.Label4.Left = 5.417158! : Me.Label4.Top = 0.0! : Me.Label4.Width = 0.8! : Me.Label4.Height = 0.18!
        Me.Label4.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold"
        Me.Label4.Text = "Till:"
        '
        'Detail1
        '
        Me.Detail1.CanShrink = True
        Me.Detail1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.TextBox1, Me.TextBox2, Me.TextBox3, Me.TextBox4, Me.TextBox5})
        Me.Detail1.Height = 0.1979167!
        Me.Detail1.Name = "Detail1"
        Me.TextBox1.DataField = "nr"
        Me.TextBox1.Left = 0.0! : Me.TextBox1.Top = 0.0! : Me.TextBox1.Width = 0.8! : Me.TextBox1.Height = 0.1968504!
        Me.TextBox2.DataField = "Namn"
        Me.TextBox2.Left = 0.85! : Me.TextBox2.Top = 0.0! : Me.TextBox2.Width = 2.4! : Me.TextBox2.Height = 0.1968504!
        Me.TextBox3.DataField = "Orgnummer"
        Me.TextBox3.Left = 3.3! : Me.TextBox3.Top = 0.0! : Me.TextBox3.Width = 1.25! : Me.TextBox3.Height = 0.1968504!
        Me.TextBox4.DataField = "From"
        Me.TextBox4.Left = 4.615075! : Me.TextBox4.Top = 0.0! : Me.TextBox4.Width = 0.8! : Me.TextBox4.Height = 0.1968504!
        Me.TextBox5.DataField = "Tom"
        Me.TextBox5.Left = 5.417158! : Me.TextBox5.Top = 0.0! : Me.TextBox5.Width = 0.8! : Me.TextBox5.Height = 0.1968504!
        For Each t As GrapeCity.ActiveReports.SectionReportModel.TextBox In New GrapeCity.ActiveReports.SectionReportModel.TextBox() {Me.TextBox1, Me.TextBox2, Me.TextBox3, Me.TextBox4, Me.TextBox5}
            t.Style = "font-family: Verdana; font-size: 8.25pt"
        Next
        '
        'ReportFooter1
        '
        Me.ReportFooter1.Height = 0.0!
        Me.ReportFooter1.Name = "ReportFooter1"
        Me.MasterReport = False
        Me.PrintWidth = 6.3!
        Me.Sections.Add(Me.ReportHeader1)
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.ReportFooter1)
    End Sub
End Class
