<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class rpt_inlasning
    Inherits GrapeCity.ActiveReports.SectionReport

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private WithEvents PageHeader As GrapeCity.ActiveReports.SectionReportModel.PageHeader
    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail
    Private WithEvents PageFooter As GrapeCity.ActiveReports.SectionReportModel.PageFooter

#Region "ActiveReport Designer generated code"

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(rpt_inlasning))
        Me.PageHeader = New GrapeCity.ActiveReports.SectionReportModel.PageHeader()
        Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Line1 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Label2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label5 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label6 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.TextBox1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox4 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox5 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.PageFooter = New GrapeCity.ActiveReports.SectionReportModel.PageFooter()
        Me.Label7 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label8 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label9 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label1, Me.Line1, Me.Label2, Me.Label3, Me.Label4, Me.Label5, Me.Label6})
        Me.PageHeader.Height = 0.677231!
        Me.PageHeader.Name = "PageHeader"
        '
        'Label1
        '
        Me.Label1.Height = 0.2916667!
        Me.Label1.HyperLink = Nothing
        Me.Label1.Left = 0!
        Me.Label1.Name = "Label1"
        Me.Label1.Style = "background-color: #8080FF; font-family: Verdana; font-size: 15.75pt; font-weight:" & _
            " normal"
        Me.Label1.Text = "Inläsning förbrukning"
        Me.Label1.Top = 0!
        Me.Label1.Width = 7.383464!
        '
        'Line1
        '
        Me.Line1.Height = 0!
        Me.Line1.Left = -7.450581E-09!
        Me.Line1.LineWeight = 1.0!
        Me.Line1.Name = "Line1"
        Me.Line1.Top = 0.3437008!
        Me.Line1.Width = 7.383464!
        Me.Line1.X1 = -7.450581E-09!
        Me.Line1.X2 = 7.383464!
        Me.Line1.Y1 = 0.3437008!
        Me.Line1.Y2 = 0.3437008!
        '
        'Label2
        '
        Me.Label2.Height = 0.1562992!
        Me.Label2.HyperLink = Nothing
        Me.Label2.Left = 0!
        Me.Label2.Name = "Label2"
        Me.Label2.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold"
        Me.Label2.Text = "Objekt:"
        Me.Label2.Top = 0.4897638!
        Me.Label2.Width = 0.8334646!
        '
        'Label3
        '
        Me.Label3.Height = 0.1666667!
        Me.Label3.HyperLink = Nothing
        Me.Label3.Left = 1.270833!
        Me.Label3.Name = "Label3"
        Me.Label3.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold"
        Me.Label3.Text = "Tillägg:"
        Me.Label3.Top = 0.4897638!
        Me.Label3.Width = 0.8541667!
        '
        'Label4
        '
        Me.Label4.Height = 0.1770833!
        Me.Label4.HyperLink = Nothing
        Me.Label4.Left = 4.131065!
        Me.Label4.Name = "Label4"
        Me.Label4.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; text-align: right"
        Me.Label4.Text = "Belopp:"
        Me.Label4.Top = 0.4897638!
        Me.Label4.Width = 0.8854167!
        '
        'Label5
        '
        Me.Label5.Height = 0.1770833!
        Me.Label5.HyperLink = Nothing
        Me.Label5.Left = 5.016535!
        Me.Label5.Name = "Label5"
        Me.Label5.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; text-align: right"
        Me.Label5.Text = "Fast. kostnad:"
        Me.Label5.Top = 0.4897638!
        Me.Label5.Width = 1.039797!
        '
        'Label6
        '
        Me.Label6.Height = 0.1666667!
        Me.Label6.HyperLink = Nothing
        Me.Label6.Left = 6.091732!
        Me.Label6.Name = "Label6"
        Me.Label6.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold"
        Me.Label6.Text = "Moms tillkommer:"
        Me.Label6.Top = 0.4897638!
        Me.Label6.Width = 1.291781!
        '
        'Detail
        '
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.TextBox1, Me.TextBox2, Me.TextBox3, Me.TextBox4, Me.TextBox5})
        Me.Detail.Height = 0.1979166!
        Me.Detail.Name = "Detail"
        '
        'TextBox1
        '
        Me.TextBox1.Height = 0.1665354!
        Me.TextBox1.Left = 4.921854E-05!
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Style = "font-family: Verdana; font-size: 8.25pt"
        Me.TextBox1.Text = "TextBox1"
        Me.TextBox1.Top = 0!
        Me.TextBox1.Width = 1.114583!
        '
        'TextBox2
        '
        Me.TextBox2.Height = 0.1665354!
        Me.TextBox2.Left = 1.270883!
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Style = "font-family: Verdana; font-size: 8.25pt"
        Me.TextBox2.Text = "TextBox2"
        Me.TextBox2.Top = 0!
        Me.TextBox2.Width = 2.708251!
        '
        'TextBox3
        '
        Me.TextBox3.Height = 0.1665354!
        Me.TextBox3.Left = 4.068504!
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Style = "font-family: Verdana; font-size: 8.25pt; text-align: right"
        Me.TextBox3.Text = "TextBox3"
        Me.TextBox3.Top = 0!
        Me.TextBox3.Width = 0.9480319!
        '
        'TextBox4
        '
        Me.TextBox4.Height = 0.1665354!
        Me.TextBox4.Left = 5.081496!
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Style = "font-family: Verdana; font-size: 8.25pt; text-align: right"
        Me.TextBox4.Text = "TextBox4"
        Me.TextBox4.Top = 0.0001476407!
        Me.TextBox4.Width = 0.9748845!
        '
        'TextBox5
        '
        Me.TextBox5.Height = 0.1665354!
        Me.TextBox5.Left = 6.091781!
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Style = "font-family: Verdana; font-size: 8.25pt"
        Me.TextBox5.Text = "TextBox5"
        Me.TextBox5.Top = 0!
        Me.TextBox5.Width = 1.197917!
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label7, Me.Label8, Me.Label9})
        Me.PageFooter.Height = 0.2604167!
        Me.PageFooter.Name = "PageFooter"
        '
        'Label7
        '
        Me.Label7.Height = 0.1979167!
        Me.Label7.HyperLink = Nothing
        Me.Label7.Left = 0!
        Me.Label7.Name = "Label7"
        Me.Label7.Style = "font-family: Verdana; font-size: 6.75pt"
        Me.Label7.Text = "Label7"
        Me.Label7.Top = 0!
        Me.Label7.Width = 1.812598!
        '
        'Label8
        '
        Me.Label8.Height = 0.1979167!
        Me.Label8.HyperLink = Nothing
        Me.Label8.Left = 3.338976!
        Me.Label8.Name = "Label8"
        Me.Label8.Style = "font-family: Verdana; font-size: 8.25pt"
        Me.Label8.Text = "Label8"
        Me.Label8.Top = 0!
        Me.Label8.Width = 0.729347!
        '
        'Label9
        '
        Me.Label9.Height = 0.1979167!
        Me.Label9.HyperLink = Nothing
        Me.Label9.Left = 5.081496!
        Me.Label9.Name = "Label9"
        Me.Label9.Style = "font-family: Verdana; font-size: 6.75pt"
        Me.Label9.Text = "Label9"
        Me.Label9.Top = 3.72529E-09!
        Me.Label9.Width = 2.301968!
        '
        'rpt_inlasning
        '
        Me.MasterReport = False
        Me.PageSettings.PaperHeight = 11.0!
        Me.PageSettings.PaperWidth = 8.5!
        Me.PrintWidth = 7.383464!
        Me.Sections.Add(Me.PageHeader)
        Me.Sections.Add(Me.Detail)
        Me.Sections.Add(Me.PageFooter)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight: norm" & _
                    "al; font-size: 10pt; color: Black; ddo-char-set: 204", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-size: 14pt; font-weight: bold; font-style: ita" & _
                    "lic", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold", "Heading3", "Normal"))
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Private WithEvents Label1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Line1 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Label2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label4 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label5 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label6 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents TextBox1 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox3 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox4 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox5 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Label7 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label8 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label9 As GrapeCity.ActiveReports.SectionReportModel.Label

#End Region
End Class
