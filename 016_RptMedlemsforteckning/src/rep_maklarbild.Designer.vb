<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class rep_maklarbild
    Inherits GrapeCity.ActiveReports.SectionReport

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    Private WithEvents PageHeader1 As GrapeCity.ActiveReports.SectionReportModel.PageHeader
    Private WithEvents Detail1 As GrapeCity.ActiveReports.SectionReportModel.Detail
    Private WithEvents PageFooter1 As GrapeCity.ActiveReports.SectionReportModel.PageFooter
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PageHeader1 = New GrapeCity.ActiveReports.SectionReportModel.PageHeader()
        Me.Label = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Line = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Label28 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox33 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label34 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label35 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label37 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label38 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Detail1 = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.TextBox1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox4 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox6 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox5 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox7 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox8 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.PageFooter1 = New GrapeCity.ActiveReports.SectionReportModel.PageFooter()
        Me.Label2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Line1 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.GroupHeader1 = New GrapeCity.ActiveReports.SectionReportModel.GroupHeader()
        Me.GroupFooter1 = New GrapeCity.ActiveReports.SectionReportModel.GroupFooter()
        Me.Label5 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label6 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label7 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label8 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.GroupHeader2 = New GrapeCity.ActiveReports.SectionReportModel.GroupHeader()
        Me.GroupFooter2 = New GrapeCity.ActiveReports.SectionReportModel.GroupFooter()
        CType(Me.Label, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label28, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox33, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label34, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label35, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label37, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label38, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader1
        '
        Me.PageHeader1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label, Me.Line, Me.Label28, Me.TextBox33, Me.Label4, Me.Label34, Me.Label35, Me.Label37, Me.Label38})
        Me.PageHeader1.Height = 1.108235!
        Me.PageHeader1.Name = "PageHeader1"
        '
        'Label
        '
        Me.Label.Height = 0.3149606!
        Me.Label.HyperLink = Nothing
        Me.Label.Left = 0.0!
        Me.Label.Name = "Label"
        Me.Label.Style = "background-color: #8080FF; font-family: Verdana; font-size: 16pt; ddo-char-set: 1"
        Me.Label.Text = "Medlemsförteckning"
        Me.Label.Top = 0.1968504!
        Me.Label.Width = 6.850394!
        '
        'Line
        '
        Me.Line.Height = 0.0!
        Me.Line.Left = 0.0!
        Me.Line.LineWeight = 1.0!
        Me.Line.Name = "Line"
        Me.Line.Top = 0.5499508!
        Me.Line.Width = 6.850394!
        Me.Line.X1 = 0.0!
        Me.Line.X2 = 6.850394!
        Me.Line.Y1 = 0.5499508!
        Me.Line.Y2 = 0.5499508!
        '
        'Label28
        '
        Me.Label28.Height = 0.1968504!
        Me.Label28.HyperLink = Nothing
        Me.Label28.Left = 2.45899!
        Me.Label28.Name = "Label28"
        Me.Label28.Style = "font-family: Verdana; font-size: 9.75pt; font-weight: bold; ddo-char-set: 0"
        Me.Label28.Text = "Label28"
        Me.Label28.Top = 0.2755906!
        Me.Label28.Width = 2.716536!
        '
        'TextBox33
        '
        Me.TextBox33.DataField = "Namn"
        Me.TextBox33.Height = 0.1968504!
        Me.TextBox33.Left = 0.0!
        Me.TextBox33.Name = "TextBox33"
        Me.TextBox33.Style = "font-family: Verdana; font-size: 12pt; font-weight: bold; ddo-char-set: 0"
        Me.TextBox33.Text = "BRF AABBCC"
        Me.TextBox33.Top = 0.5833333!
        Me.TextBox33.Width = 5.39854!
        '
        'Label4
        '
        Me.Label4.Height = 0.1968504!
        Me.Label4.HyperLink = Nothing
        Me.Label4.Left = 0.0!
        Me.Label4.Name = "Label4"
        Me.Label4.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; ddo-char-set: 0"
        Me.Label4.Text = "Objekt:"
        Me.Label4.Top = 0.90625!
        Me.Label4.Width = 0.6692913!
        '
        'Label34
        '
        Me.Label34.Height = 0.1968504!
        Me.Label34.HyperLink = Nothing
        Me.Label34.Left = 1.197917!
        Me.Label34.Name = "Label34"
        Me.Label34.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; ddo-char-set: 0"
        Me.Label34.Text = "Adress:"
        Me.Label34.Top = 0.9114339!
        Me.Label34.Width = 0.6692913!
        '
        'Label35
        '
        Me.Label35.Height = 0.1968504!
        Me.Label35.HyperLink = Nothing
        Me.Label35.Left = 2.916667!
        Me.Label35.Name = "Label35"
        Me.Label35.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; ddo-char-set: 0"
        Me.Label35.Text = "Ägare:"
        Me.Label35.Top = 0.9062009!
        Me.Label35.Width = 0.6692913!
        '
        'Label37
        '
        Me.Label37.Height = 0.1968504!
        Me.Label37.HyperLink = Nothing
        Me.Label37.Left = 5.447917!
        Me.Label37.Name = "Label37"
        Me.Label37.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; ddo-char-set: 0"
        Me.Label37.Text = "Senaste förvärvsdat:"
        Me.Label37.Top = 0.9113848!
        Me.Label37.Width = 1.408875!
        '
        'Label38
        '
        Me.Label38.Height = 0.1968504!
        Me.Label38.HyperLink = Nothing
        Me.Label38.Left = 4.802083!
        Me.Label38.Name = "Label38"
        Me.Label38.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; ddo-char-set: 0"
        Me.Label38.Text = "Andel:"
        Me.Label38.Top = 0.9113848!
        Me.Label38.Width = 0.5651247!
        '
        'Detail1
        '
        Me.Detail1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.TextBox1, Me.TextBox2, Me.TextBox3, Me.TextBox4, Me.TextBox6, Me.TextBox5, Me.TextBox7, Me.TextBox8})
        Me.Detail1.Height = 0.2604167!
        Me.Detail1.Name = "Detail1"
        '
        'TextBox1
        '
        Me.TextBox1.DataField = "HONamn"
        Me.TextBox1.Height = 0.1968504!
        Me.TextBox1.Left = 0.0!
        Me.TextBox1.MultiLine = False
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox1.Text = Nothing
        Me.TextBox1.Top = 0.03937008!
        Me.TextBox1.Width = 1.11729!
        '
        'TextBox2
        '
        Me.TextBox2.DataField = "Gata"
        Me.TextBox2.Height = 0.1968504!
        Me.TextBox2.Left = 1.197917!
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox2.Text = Nothing
        Me.TextBox2.Top = 0.04166667!
        Me.TextBox2.Width = 1.606874!
        '
        'TextBox3
        '
        Me.TextBox3.DataField = "HGNamn"
        Me.TextBox3.Height = 0.1968504!
        Me.TextBox3.Left = 2.916667!
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox3.Text = Nothing
        Me.TextBox3.Top = 0.04166666!
        Me.TextBox3.Width = 1.783957!
        '
        'TextBox4
        '
        Me.TextBox4.DataField = "Andel"
        Me.TextBox4.Height = 0.1968504!
        Me.TextBox4.Left = 4.802083!
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.OutputFormat = "#,##0.00"
        Me.TextBox4.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox4.Text = "100"
        Me.TextBox4.Top = 0.04166669!
        Me.TextBox4.Width = 0.5443738!
        '
        'TextBox6
        '
        Me.TextBox6.DataField = "Namn"
        Me.TextBox6.Height = 0.1968504!
        Me.TextBox6.Left = 5.447917!
        Me.TextBox6.MultiLine = False
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox6.Text = Nothing
        Me.TextBox6.Top = 0.04166669!
        Me.TextBox6.Width = 1.11729!
        '
        'TextBox5
        '
        Me.TextBox5.DataField = "Hyresobjekt-ID"
        Me.TextBox5.Height = 0.1968504!
        Me.TextBox5.Left = 0.9166667!
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox5.Text = Nothing
        Me.TextBox5.Top = 0.0!
        Me.TextBox5.Visible = False
        Me.TextBox5.Width = 0.5443738!
        '
        'TextBox7
        '
        Me.TextBox7.DataField = "Postnr"
        Me.TextBox7.Height = 0.1968504!
        Me.TextBox7.Left = 1.34375!
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox7.Text = Nothing
        Me.TextBox7.Top = 0.0!
        Me.TextBox7.Visible = False
        Me.TextBox7.Width = 0.5443738!
        '
        'TextBox8
        '
        Me.TextBox8.DataField = "Ort"
        Me.TextBox8.Height = 0.1968504!
        Me.TextBox8.Left = 1.84375!
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox8.Text = Nothing
        Me.TextBox8.Top = 0.0!
        Me.TextBox8.Visible = False
        Me.TextBox8.Width = 0.5443738!
        '
        'PageFooter1
        '
        Me.PageFooter1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label2, Me.Label3, Me.Label1, Me.Line1})
        Me.PageFooter1.Name = "PageFooter1"
        '
        'Label2
        '
        Me.Label2.Height = 0.15625!
        Me.Label2.HyperLink = Nothing
        Me.Label2.Left = 4.084646!
        Me.Label2.Name = "Label2"
        Me.Label2.Style = "font-family: Verdana; font-size: 6.75pt; text-align: right"
        Me.Label2.Text = "Utskrivet från dinafastigheter ver 1.5"
        Me.Label2.Top = 0.02083333!
        Me.Label2.Width = 2.707021!
        '
        'Label3
        '
        Me.Label3.Height = 0.15625!
        Me.Label3.HyperLink = Nothing
        Me.Label3.Left = 3.208333!
        Me.Label3.Name = "Label3"
        Me.Label3.Style = "font-family: Verdana; font-size: 8.25pt; text-align: center"
        Me.Label3.Text = "Sid 1"
        Me.Label3.Top = 0.03124999!
        Me.Label3.Width = 0.5564306!
        '
        'Label1
        '
        Me.Label1.Height = 0.15625!
        Me.Label1.HyperLink = Nothing
        Me.Label1.Left = 0.0!
        Me.Label1.Name = "Label1"
        Me.Label1.Style = "font-family: Verdana; font-size: 6.75pt; ddo-char-set: 0"
        Me.Label1.Text = "Label1"
        Me.Label1.Top = 0.02083333!
        Me.Label1.Width = 3.125!
        '
        'Line1
        '
        Me.Line1.Height = 0.000327766!
        Me.Line1.Left = 0.0!
        Me.Line1.LineWeight = 1.0!
        Me.Line1.Name = "Line1"
        Me.Line1.Top = 0.0!
        Me.Line1.Width = 6.850394!
        Me.Line1.X1 = 0.0!
        Me.Line1.X2 = 6.850394!
        Me.Line1.Y1 = 0.000327766!
        Me.Line1.Y2 = 0.0!
        '
        'GroupHeader1
        '
        Me.GroupHeader1.DataField = "Fastighetsägare-ID"
        Me.GroupHeader1.Height = 0.0!
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label5, Me.Label6, Me.Label7, Me.Label8})
        Me.GroupFooter1.Height = 0.3854167!
        Me.GroupFooter1.Name = "GroupFooter1"
        Me.GroupFooter1.NewPage = GrapeCity.ActiveReports.SectionReportModel.NewPage.After
        '
        'Label5
        '
        Me.Label5.Height = 0.1968504!
        Me.Label5.HyperLink = Nothing
        Me.Label5.Left = 0.0!
        Me.Label5.Name = "Label5"
        Me.Label5.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; text-align: right; dd" & _
            "o-char-set: 0"
        Me.Label5.Text = "Antal lägenheter:"
        Me.Label5.Top = 0.0!
        Me.Label5.Visible = False
        Me.Label5.Width = 1.408875!
        '
        'Label6
        '
        Me.Label6.Height = 0.1968504!
        Me.Label6.HyperLink = Nothing
        Me.Label6.Left = 0.0!
        Me.Label6.Name = "Label6"
        Me.Label6.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; text-align: right; dd" & _
            "o-char-set: 0"
        Me.Label6.Text = "Antal medlemmar:"
        Me.Label6.Top = 0.2031004!
        Me.Label6.Visible = False
        Me.Label6.Width = 1.408875!
        '
        'Label7
        '
        Me.Label7.Height = 0.1968504!
        Me.Label7.HyperLink = Nothing
        Me.Label7.Left = 1.479167!
        Me.Label7.Name = "Label7"
        Me.Label7.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; text-align: left; ddo" & _
            "-char-set: 0"
        Me.Label7.Text = "0"
        Me.Label7.Top = 0.0!
        Me.Label7.Visible = False
        Me.Label7.Width = 1.408875!
        '
        'Label8
        '
        Me.Label8.Height = 0.1968504!
        Me.Label8.HyperLink = Nothing
        Me.Label8.Left = 1.479167!
        Me.Label8.Name = "Label8"
        Me.Label8.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; text-align: left; ddo" & _
            "-char-set: 0"
        Me.Label8.Text = "0"
        Me.Label8.Top = 0.2030513!
        Me.Label8.Visible = False
        Me.Label8.Width = 1.408875!
        '
        'GroupHeader2
        '
        Me.GroupHeader2.DataField = "Hyresobjekt-ID"
        Me.GroupHeader2.Height = 0.01041667!
        Me.GroupHeader2.Name = "GroupHeader2"
        '
        'GroupFooter2
        '
        Me.GroupFooter2.Height = 0.0!
        Me.GroupFooter2.Name = "GroupFooter2"
        '
        'rep_maklarbild
        '
        Me.PageSettings.DefaultPaperSize = False
        Me.PageSettings.Margins.Bottom = 0.3937008!
        Me.PageSettings.Margins.Left = 0.7874016!
        Me.PageSettings.Margins.Right = 0.3937008!
        Me.PageSettings.Margins.Top = 0.3937008!
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Portrait
        Me.PageSettings.PaperHeight = 11.69291!
        Me.PageSettings.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.PageSettings.PaperWidth = 8.267716!
        Me.PrintWidth = 6.895833!
        Me.Sections.Add(Me.PageHeader1)
        Me.Sections.Add(Me.GroupHeader1)
        Me.Sections.Add(Me.GroupHeader2)
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.GroupFooter2)
        Me.Sections.Add(Me.GroupFooter1)
        Me.Sections.Add(Me.PageFooter1)
        CType(Me.Label, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox33, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label34, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label35, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label37, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label38, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Private WithEvents Label As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Line As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Label2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Line1 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents TextBox1 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Label28 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents TextBox33 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Label4 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label34 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label35 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label37 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label38 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents TextBox2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents TextBox3 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents TextBox4 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents TextBox6 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents GroupHeader1 As GrapeCity.ActiveReports.SectionReportModel.GroupHeader
    Friend WithEvents GroupFooter1 As GrapeCity.ActiveReports.SectionReportModel.GroupFooter
    Friend WithEvents TextBox5 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents GroupHeader2 As GrapeCity.ActiveReports.SectionReportModel.GroupHeader
    Friend WithEvents GroupFooter2 As GrapeCity.ActiveReports.SectionReportModel.GroupFooter
    Friend WithEvents TextBox7 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents TextBox8 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Label5 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label6 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label7 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label8 As GrapeCity.ActiveReports.SectionReportModel.Label
End Class
