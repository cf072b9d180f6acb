Partial Class rpt_htinfo
    Inherits GrapeCity.ActiveReports.SectionReport

    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    Private WithEvents Label11 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents SubReport4 As GrapeCity.ActiveReports.SectionReportModel.SubReport
    Private WithEvents Label16 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents PageHeader As GrapeCity.ActiveReports.SectionReportModel.PageHeader
    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail
    Private WithEvents PageFooter As GrapeCity.ActiveReports.SectionReportModel.PageFooter
    Private Label As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Line As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Label4 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label5 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label6 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private TextBox As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox1 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private Label7 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label8 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private SubReport As GrapeCity.ActiveReports.SectionReportModel.SubReport
    Private SubReport1 As GrapeCity.ActiveReports.SectionReportModel.SubReport
    Private Label9 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private SubReport2 As GrapeCity.ActiveReports.SectionReportModel.SubReport
    Private Line2 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private TextBox3 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox4 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox6 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox7 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox5 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private Label10 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private SubReport3 As GrapeCity.ActiveReports.SectionReportModel.SubReport
    Private TextBox8 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private Line1 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Label2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Sub InitializeComponent()
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(rpt_htinfo))
Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
Me.Label4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
Me.Label5 = New GrapeCity.ActiveReports.SectionReportModel.Label()
Me.Label6 = New GrapeCity.ActiveReports.SectionReportModel.Label()
Me.TextBox = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
Me.TextBox1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
Me.TextBox2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
Me.Label7 = New GrapeCity.ActiveReports.SectionReportModel.Label()
Me.Label8 = New GrapeCity.ActiveReports.SectionReportModel.Label()
Me.SubReport = New GrapeCity.ActiveReports.SectionReportModel.SubReport()
Me.SubReport1 = New GrapeCity.ActiveReports.SectionReportModel.SubReport()
Me.Label9 = New GrapeCity.ActiveReports.SectionReportModel.Label()
Me.SubReport2 = New GrapeCity.ActiveReports.SectionReportModel.SubReport()
Me.Line2 = New GrapeCity.ActiveReports.SectionReportModel.Line()
Me.TextBox3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
Me.TextBox4 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
Me.TextBox6 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
Me.TextBox7 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
Me.TextBox5 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
Me.Label10 = New GrapeCity.ActiveReports.SectionReportModel.Label()
Me.SubReport3 = New GrapeCity.ActiveReports.SectionReportModel.SubReport()
Me.TextBox8 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
Me.PageHeader = New GrapeCity.ActiveReports.SectionReportModel.PageHeader()
Me.Label = New GrapeCity.ActiveReports.SectionReportModel.Label()
Me.Line = New GrapeCity.ActiveReports.SectionReportModel.Line()
Me.PageFooter = New GrapeCity.ActiveReports.SectionReportModel.PageFooter()
Me.Line1 = New GrapeCity.ActiveReports.SectionReportModel.Line()
Me.Label2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
Me.Label3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
Me.Label11 = New GrapeCity.ActiveReports.SectionReportModel.Label()
Me.SubReport4 = New GrapeCity.ActiveReports.SectionReportModel.SubReport()
Me.Label16 = New GrapeCity.ActiveReports.SectionReportModel.Label()
CType(Me.Label4, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.Label5, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.Label6, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.TextBox, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.TextBox1, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.TextBox2, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.Label7, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.Label8, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.Label9, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.TextBox3, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.TextBox4, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.TextBox6, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.TextBox7, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.TextBox5, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.Label10, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.TextBox8, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.Label, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.Label2, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.Label3, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.Label11, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.Label16, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
'
'Detail
'
Me.Detail.ColumnSpacing = 0!
Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label4, Me.Label5, Me.Label6, Me.TextBox, Me.TextBox1, Me.TextBox2, Me.Label7, Me.Label8, Me.SubReport, Me.SubReport1, Me.Label9, Me.SubReport2, Me.Line2, Me.TextBox3, Me.TextBox4, Me.TextBox6, Me.TextBox7, Me.TextBox5, Me.Label10, Me.SubReport3, Me.TextBox8, Me.Label11, Me.SubReport4})
Me.Detail.Height = 2.416667!
Me.Detail.Name = "Detail"
'
'Label4
'
Me.Label4.Border.BottomColor = System.Drawing.Color.Black
Me.Label4.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label4.Border.LeftColor = System.Drawing.Color.Black
Me.Label4.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label4.Border.RightColor = System.Drawing.Color.Black
Me.Label4.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label4.Border.TopColor = System.Drawing.Color.Black
Me.Label4.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label4.Height = 0.21875!
Me.Label4.HyperLink = Nothing
Me.Label4.Left = 0!
Me.Label4.Name = "Label4"
Me.Label4.Style = "ddo-char-set: 1; font-weight: bold; font-size: 10pt; font-family: Verdana; "
Me.Label4.Text = "Hyresobjekt:"
Me.Label4.Top = 0.04166665!
Me.Label4.Width = 1.041667!
'
'Label5
'
Me.Label5.Border.BottomColor = System.Drawing.Color.Black
Me.Label5.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label5.Border.LeftColor = System.Drawing.Color.Black
Me.Label5.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label5.Border.RightColor = System.Drawing.Color.Black
Me.Label5.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label5.Border.TopColor = System.Drawing.Color.Black
Me.Label5.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label5.Height = 0.21875!
Me.Label5.HyperLink = Nothing
Me.Label5.Left = 0!
Me.Label5.Name = "Label5"
Me.Label5.Style = "ddo-char-set: 1; font-weight: bold; font-size: 10pt; font-family: Verdana; "
Me.Label5.Text = "Adress:"
Me.Label5.Top = 0.296875!
Me.Label5.Width = 0.8854167!
'
'Label6
'
Me.Label6.Border.BottomColor = System.Drawing.Color.Black
Me.Label6.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label6.Border.LeftColor = System.Drawing.Color.Black
Me.Label6.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label6.Border.RightColor = System.Drawing.Color.Black
Me.Label6.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label6.Border.TopColor = System.Drawing.Color.Black
Me.Label6.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label6.Height = 0.21875!
Me.Label6.HyperLink = Nothing
Me.Label6.Left = 0!
Me.Label6.Name = "Label6"
Me.Label6.Style = "ddo-char-set: 1; font-weight: bold; font-size: 10pt; font-family: Verdana; "
Me.Label6.Text = "Hyresgäst:"
Me.Label6.Top = 0.5677083!
Me.Label6.Width = 0.8854167!
'
'TextBox
'
Me.TextBox.Border.BottomColor = System.Drawing.Color.Black
Me.TextBox.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox.Border.LeftColor = System.Drawing.Color.Black
Me.TextBox.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox.Border.RightColor = System.Drawing.Color.Black
Me.TextBox.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox.Border.TopColor = System.Drawing.Color.Black
Me.TextBox.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox.DataField = "Namn"
Me.TextBox.Height = 0.21875!
Me.TextBox.Left = 1.052083!
Me.TextBox.Name = "TextBox"
Me.TextBox.Style = "ddo-char-set: 1; font-size: 10pt; font-family: Verdana; "
Me.TextBox.Text = Nothing
Me.TextBox.Top = 0.04166665!
Me.TextBox.Width = 6.09375!
'
'TextBox1
'
Me.TextBox1.Border.BottomColor = System.Drawing.Color.Black
Me.TextBox1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox1.Border.LeftColor = System.Drawing.Color.Black
Me.TextBox1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox1.Border.RightColor = System.Drawing.Color.Black
Me.TextBox1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox1.Border.TopColor = System.Drawing.Color.Black
Me.TextBox1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox1.DataField = "Gata"
Me.TextBox1.Height = 0.21875!
Me.TextBox1.Left = 1.052083!
Me.TextBox1.Name = "TextBox1"
Me.TextBox1.Style = "ddo-char-set: 1; font-size: 10pt; font-family: Verdana; "
Me.TextBox1.Text = Nothing
Me.TextBox1.Top = 0.296875!
Me.TextBox1.Width = 6.09375!
'
'TextBox2
'
Me.TextBox2.Border.BottomColor = System.Drawing.Color.Black
Me.TextBox2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox2.Border.LeftColor = System.Drawing.Color.Black
Me.TextBox2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox2.Border.RightColor = System.Drawing.Color.Black
Me.TextBox2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox2.Border.TopColor = System.Drawing.Color.Black
Me.TextBox2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox2.CanGrow = False
Me.TextBox2.Height = 0.21875!
Me.TextBox2.Left = 1.052083!
Me.TextBox2.Name = "TextBox2"
Me.TextBox2.Style = "ddo-char-set: 1; font-size: 10pt; font-family: Verdana; "
Me.TextBox2.Text = Nothing
Me.TextBox2.Top = 0.5677083!
Me.TextBox2.Width = 6.09375!
'
'Label7
'
Me.Label7.Border.BottomColor = System.Drawing.Color.Black
Me.Label7.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label7.Border.LeftColor = System.Drawing.Color.Black
Me.Label7.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label7.Border.RightColor = System.Drawing.Color.Black
Me.Label7.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label7.Border.TopColor = System.Drawing.Color.Black
Me.Label7.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label7.Height = 0.1458333!
Me.Label7.HyperLink = Nothing
Me.Label7.Left = 0!
Me.Label7.Name = "Label7"
Me.Label7.Style = "text-decoration: underline; font-weight: bold; font-size: 8.25pt; font-family: V" &
    "erdana; "
Me.Label7.Text = "Rum:"
Me.Label7.Top = 0.8854167!
Me.Label7.Width = 0.8854167!
'
'Label8
'
Me.Label8.Border.BottomColor = System.Drawing.Color.Black
Me.Label8.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label8.Border.LeftColor = System.Drawing.Color.Black
Me.Label8.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label8.Border.RightColor = System.Drawing.Color.Black
Me.Label8.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label8.Border.TopColor = System.Drawing.Color.Black
Me.Label8.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label8.Height = 0.1666667!
Me.Label8.HyperLink = Nothing
Me.Label8.Left = 0!
Me.Label8.Name = "Label8"
Me.Label8.Style = "text-decoration: underline; font-weight: bold; font-size: 8.25pt; font-family: V" &
    "erdana; "
Me.Label8.Text = "Utrustning:"
Me.Label8.Top = 1.135417!
Me.Label8.Width = 0.8854167!
'
'SubReport
'
Me.SubReport.Border.BottomColor = System.Drawing.Color.Black
Me.SubReport.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.SubReport.Border.LeftColor = System.Drawing.Color.Black
Me.SubReport.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.SubReport.Border.RightColor = System.Drawing.Color.Black
Me.SubReport.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.SubReport.Border.TopColor = System.Drawing.Color.Black
Me.SubReport.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.SubReport.CloseBorder = False
Me.SubReport.Height = 0.0625!
Me.SubReport.Left = 0!
Me.SubReport.Name = "SubReport"
Me.SubReport.Report = Nothing
Me.SubReport.Top = 1.03125!
Me.SubReport.Width = 7.125!
'
'SubReport1
'
Me.SubReport1.Border.BottomColor = System.Drawing.Color.Black
Me.SubReport1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.SubReport1.Border.LeftColor = System.Drawing.Color.Black
Me.SubReport1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.SubReport1.Border.RightColor = System.Drawing.Color.Black
Me.SubReport1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.SubReport1.Border.TopColor = System.Drawing.Color.Black
Me.SubReport1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.SubReport1.CloseBorder = False
Me.SubReport1.Height = 0.0625!
Me.SubReport1.Left = 0!
Me.SubReport1.Name = "SubReport1"
Me.SubReport1.Report = Nothing
Me.SubReport1.Top = 1.307292!
Me.SubReport1.Width = 7.125!
'
'Label9
'
Me.Label9.Border.BottomColor = System.Drawing.Color.Black
Me.Label9.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label9.Border.LeftColor = System.Drawing.Color.Black
Me.Label9.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label9.Border.RightColor = System.Drawing.Color.Black
Me.Label9.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label9.Border.TopColor = System.Drawing.Color.Black
Me.Label9.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label9.Height = 0.1458333!
Me.Label9.HyperLink = Nothing
Me.Label9.Left = 0!
Me.Label9.Name = "Label9"
Me.Label9.Style = "text-decoration: underline; font-weight: bold; font-size: 8.25pt; font-family: V" &
    "erdana; "
Me.Label9.Text = "Omdömme:"
Me.Label9.Top = 1.771654!
Me.Label9.Width = 1.53125!
'
'SubReport2
'
Me.SubReport2.Border.BottomColor = System.Drawing.Color.Black
Me.SubReport2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.SubReport2.Border.LeftColor = System.Drawing.Color.Black
Me.SubReport2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.SubReport2.Border.RightColor = System.Drawing.Color.Black
Me.SubReport2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.SubReport2.Border.TopColor = System.Drawing.Color.Black
Me.SubReport2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.SubReport2.CloseBorder = False
Me.SubReport2.Height = 0.0625!
Me.SubReport2.Left = 0!
Me.SubReport2.Name = "SubReport2"
Me.SubReport2.Report = Nothing
Me.SubReport2.Top = 1.929134!
Me.SubReport2.Width = 7.125!
'
'Line2
'
Me.Line2.Border.BottomColor = System.Drawing.Color.Black
Me.Line2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Line2.Border.LeftColor = System.Drawing.Color.Black
Me.Line2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Line2.Border.RightColor = System.Drawing.Color.Black
Me.Line2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Line2.Border.TopColor = System.Drawing.Color.Black
Me.Line2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Line2.Height = 0.0003278255!
Me.Line2.Left = 0!
Me.Line2.LineWeight = 1!
Me.Line2.Name = "Line2"
Me.Line2.Top = 0.84375!
Me.Line2.Width = 7.186!
Me.Line2.X1 = 0!
Me.Line2.X2 = 7.186!
Me.Line2.Y1 = 0.8440778!
Me.Line2.Y2 = 0.84375!
'
'TextBox3
'
Me.TextBox3.Border.BottomColor = System.Drawing.Color.Black
Me.TextBox3.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox3.Border.LeftColor = System.Drawing.Color.Black
Me.TextBox3.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox3.Border.RightColor = System.Drawing.Color.Black
Me.TextBox3.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox3.Border.TopColor = System.Drawing.Color.Black
Me.TextBox3.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox3.DataField = "KategoriNamn"
Me.TextBox3.Height = 0.125!
Me.TextBox3.Left = 2.260417!
Me.TextBox3.Name = "TextBox3"
Me.TextBox3.Style = ""
Me.TextBox3.Text = Nothing
Me.TextBox3.Top = 0.02083333!
Me.TextBox3.Visible = False
Me.TextBox3.Width = 0.2708333!
'
'TextBox4
'
Me.TextBox4.Border.BottomColor = System.Drawing.Color.Black
Me.TextBox4.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox4.Border.LeftColor = System.Drawing.Color.Black
Me.TextBox4.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox4.Border.RightColor = System.Drawing.Color.Black
Me.TextBox4.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox4.Border.TopColor = System.Drawing.Color.Black
Me.TextBox4.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox4.DataField = "TypNamn"
Me.TextBox4.Height = 0.1041667!
Me.TextBox4.Left = 2.760417!
Me.TextBox4.Name = "TextBox4"
Me.TextBox4.Style = ""
Me.TextBox4.Text = Nothing
Me.TextBox4.Top = 0.03125001!
Me.TextBox4.Visible = False
Me.TextBox4.Width = 0.2916667!
'
'TextBox6
'
Me.TextBox6.Border.BottomColor = System.Drawing.Color.Black
Me.TextBox6.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox6.Border.LeftColor = System.Drawing.Color.Black
Me.TextBox6.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox6.Border.RightColor = System.Drawing.Color.Black
Me.TextBox6.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox6.Border.TopColor = System.Drawing.Color.Black
Me.TextBox6.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox6.DataField = "Postnr"
Me.TextBox6.Height = 0.1041667!
Me.TextBox6.Left = 3.927083!
Me.TextBox6.Name = "TextBox6"
Me.TextBox6.Style = ""
Me.TextBox6.Text = Nothing
Me.TextBox6.Top = 0.34375!
Me.TextBox6.Visible = False
Me.TextBox6.Width = 0.2916667!
'
'TextBox7
'
Me.TextBox7.Border.BottomColor = System.Drawing.Color.Black
Me.TextBox7.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox7.Border.LeftColor = System.Drawing.Color.Black
Me.TextBox7.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox7.Border.RightColor = System.Drawing.Color.Black
Me.TextBox7.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox7.Border.TopColor = System.Drawing.Color.Black
Me.TextBox7.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox7.DataField = "Ort"
Me.TextBox7.Height = 0.1041667!
Me.TextBox7.Left = 4.395833!
Me.TextBox7.Name = "TextBox7"
Me.TextBox7.Style = ""
Me.TextBox7.Text = Nothing
Me.TextBox7.Top = 0.3854167!
Me.TextBox7.Visible = False
Me.TextBox7.Width = 0.2916667!
'
'TextBox5
'
Me.TextBox5.Border.BottomColor = System.Drawing.Color.Black
Me.TextBox5.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox5.Border.LeftColor = System.Drawing.Color.Black
Me.TextBox5.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox5.Border.RightColor = System.Drawing.Color.Black
Me.TextBox5.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox5.Border.TopColor = System.Drawing.Color.Black
Me.TextBox5.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox5.DataField = "Hyresobjekt-ID"
Me.TextBox5.Height = 0.125!
Me.TextBox5.Left = 1.770833!
Me.TextBox5.Name = "TextBox5"
Me.TextBox5.Style = ""
Me.TextBox5.Text = Nothing
Me.TextBox5.Top = 0.07291666!
Me.TextBox5.Visible = False
Me.TextBox5.Width = 0.2708333!
'
'Label10
'
Me.Label10.Border.BottomColor = System.Drawing.Color.Black
Me.Label10.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label10.Border.LeftColor = System.Drawing.Color.Black
Me.Label10.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label10.Border.RightColor = System.Drawing.Color.Black
Me.Label10.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label10.Border.TopColor = System.Drawing.Color.Black
Me.Label10.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label10.Height = 0.1458333!
Me.Label10.HyperLink = Nothing
Me.Label10.Left = 0!
Me.Label10.Name = "Label10"
Me.Label10.Style = "text-decoration: underline; font-weight: bold; font-size: 8.25pt; font-family: V" &
    "erdana; "
Me.Label10.Text = "Åtgärder:"
Me.Label10.Top = 2.047244!
Me.Label10.Width = 1.53125!
'
'SubReport3
'
Me.SubReport3.Border.BottomColor = System.Drawing.Color.Black
Me.SubReport3.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.SubReport3.Border.LeftColor = System.Drawing.Color.Black
Me.SubReport3.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.SubReport3.Border.RightColor = System.Drawing.Color.Black
Me.SubReport3.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.SubReport3.Border.TopColor = System.Drawing.Color.Black
Me.SubReport3.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.SubReport3.CloseBorder = False
Me.SubReport3.Height = 0.0625!
Me.SubReport3.Left = 0!
Me.SubReport3.Name = "SubReport3"
Me.SubReport3.Report = Nothing
Me.SubReport3.Top = 2.204725!
Me.SubReport3.Width = 7.125!
'
'TextBox8
'
Me.TextBox8.Border.BottomColor = System.Drawing.Color.Black
Me.TextBox8.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox8.Border.LeftColor = System.Drawing.Color.Black
Me.TextBox8.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox8.Border.RightColor = System.Drawing.Color.Black
Me.TextBox8.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox8.Border.TopColor = System.Drawing.Color.Black
Me.TextBox8.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.TextBox8.DataField = "Fastighets-ID"
Me.TextBox8.Height = 0.09375!
Me.TextBox8.Left = 3.333333!
Me.TextBox8.Name = "TextBox8"
Me.TextBox8.Style = ""
Me.TextBox8.Text = Nothing
Me.TextBox8.Top = 0.09375!
Me.TextBox8.Visible = False
Me.TextBox8.Width = 0.125!
'
'PageHeader
'
Me.PageHeader.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label, Me.Line})
Me.PageHeader.Height = 0.7291667!
Me.PageHeader.Name = "PageHeader"
'
'Label
'
Me.Label.Border.BottomColor = System.Drawing.Color.Black
Me.Label.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label.Border.LeftColor = System.Drawing.Color.Black
Me.Label.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label.Border.RightColor = System.Drawing.Color.Black
Me.Label.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label.Border.TopColor = System.Drawing.Color.Black
Me.Label.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label.Height = 0.3149606!
Me.Label.HyperLink = Nothing
Me.Label.Left = 0!
Me.Label.Name = "Label"
Me.Label.Style = "ddo-char-set: 1; background-color: #80FF80; font-size: 16pt; font-family: Verdan" &
    "a; "
Me.Label.Text = "Teknisk hyresobjektinformation"
Me.Label.Top = 0.1574803!
Me.Label.Width = 7.165354!
'
'Line
'
Me.Line.Border.BottomColor = System.Drawing.Color.Black
Me.Line.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Line.Border.LeftColor = System.Drawing.Color.Black
Me.Line.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Line.Border.RightColor = System.Drawing.Color.Black
Me.Line.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Line.Border.TopColor = System.Drawing.Color.Black
Me.Line.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Line.Height = 0.0003278255!
Me.Line.Left = 0!
Me.Line.LineWeight = 1!
Me.Line.Name = "Line"
Me.Line.Top = 0.706625!
Me.Line.Width = 7.186!
Me.Line.X1 = 0!
Me.Line.X2 = 7.186!
Me.Line.Y1 = 0.7069528!
Me.Line.Y2 = 0.706625!
'
'PageFooter
'
Me.PageFooter.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Line1, Me.Label2, Me.Label3, Me.Label16})
Me.PageFooter.Height = 0.25!
Me.PageFooter.Name = "PageFooter"
'
'Line1
'
Me.Line1.Border.BottomColor = System.Drawing.Color.Black
Me.Line1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Line1.Border.LeftColor = System.Drawing.Color.Black
Me.Line1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Line1.Border.RightColor = System.Drawing.Color.Black
Me.Line1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Line1.Border.TopColor = System.Drawing.Color.Black
Me.Line1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Line1.Height = 0.000327766!
Me.Line1.Left = 0!
Me.Line1.LineWeight = 1!
Me.Line1.Name = "Line1"
Me.Line1.Top = 0!
Me.Line1.Width = 7.186!
Me.Line1.X1 = 0!
Me.Line1.X2 = 7.186!
Me.Line1.Y1 = 0.000327766!
Me.Line1.Y2 = 0!
'
'Label2
'
Me.Label2.Border.BottomColor = System.Drawing.Color.Black
Me.Label2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label2.Border.LeftColor = System.Drawing.Color.Black
Me.Label2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label2.Border.RightColor = System.Drawing.Color.Black
Me.Label2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label2.Border.TopColor = System.Drawing.Color.Black
Me.Label2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label2.Height = 0.15625!
Me.Label2.HyperLink = Nothing
Me.Label2.Left = 4.084646!
Me.Label2.Name = "Label2"
Me.Label2.Style = "text-align: right; font-size: 6.75pt; font-family: Verdana; "
Me.Label2.Text = "Utskrivet från dinafastigheter ver 1.5"
Me.Label2.Top = 0.02083333!
Me.Label2.Width = 2.707021!
'
'Label3
'
Me.Label3.Border.BottomColor = System.Drawing.Color.Black
Me.Label3.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label3.Border.LeftColor = System.Drawing.Color.Black
Me.Label3.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label3.Border.RightColor = System.Drawing.Color.Black
Me.Label3.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label3.Border.TopColor = System.Drawing.Color.Black
Me.Label3.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label3.Height = 0.15625!
Me.Label3.HyperLink = Nothing
Me.Label3.Left = 3.208333!
Me.Label3.Name = "Label3"
Me.Label3.Style = "text-align: center; font-size: 8.25pt; font-family: Verdana; "
Me.Label3.Text = "Sid 1"
Me.Label3.Top = 0.03124999!
Me.Label3.Width = 0.5564306!
'
'Label11
'
Me.Label11.Border.BottomColor = System.Drawing.Color.Black
Me.Label11.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label11.Border.LeftColor = System.Drawing.Color.Black
Me.Label11.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label11.Border.RightColor = System.Drawing.Color.Black
Me.Label11.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label11.Border.TopColor = System.Drawing.Color.Black
Me.Label11.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label11.Height = 0.1666667!
Me.Label11.HyperLink = Nothing
Me.Label11.Left = 0!
Me.Label11.Name = "Label11"
Me.Label11.Style = "text-decoration: underline; font-weight: bold; font-size: 8.25pt; font-family: V" &
    "erdana; "
Me.Label11.Text = "Rumsdelar:"
Me.Label11.Top = 1.456693!
Me.Label11.Width = 0.8854167!
'
'SubReport4
'
Me.SubReport4.Border.BottomColor = System.Drawing.Color.Black
Me.SubReport4.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.SubReport4.Border.LeftColor = System.Drawing.Color.Black
Me.SubReport4.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.SubReport4.Border.RightColor = System.Drawing.Color.Black
Me.SubReport4.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.SubReport4.Border.TopColor = System.Drawing.Color.Black
Me.SubReport4.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.SubReport4.CloseBorder = False
Me.SubReport4.Height = 0.0625!
Me.SubReport4.Left = 0!
Me.SubReport4.Name = "SubReport4"
Me.SubReport4.Report = Nothing
Me.SubReport4.Top = 1.614173!
Me.SubReport4.Width = 7.125!
'
'Label16
'
Me.Label16.Border.BottomColor = System.Drawing.Color.Black
Me.Label16.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label16.Border.LeftColor = System.Drawing.Color.Black
Me.Label16.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label16.Border.RightColor = System.Drawing.Color.Black
Me.Label16.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label16.Border.TopColor = System.Drawing.Color.Black
Me.Label16.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
Me.Label16.Height = 0.15625!
Me.Label16.HyperLink = Nothing
Me.Label16.Left = 0!
Me.Label16.Name = "Label16"
Me.Label16.Style = "font-size: 6.75pt; "
Me.Label16.Text = "Label1"
Me.Label16.Top = 0.02083333!
Me.Label16.Width = 3.125!
'
'rpt_htinfo
'
Me.MasterReport = False
Me.PageSettings.DefaultPaperSize = False
Me.PageSettings.Margins.Bottom = 0.4!
Me.PageSettings.Margins.Left = 0.6!
Me.PageSettings.Margins.Right = 0.2!
Me.PageSettings.Margins.Top = 0.6!
Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Portrait
Me.PageSettings.PaperHeight = 11.69291!
Me.PageSettings.PaperKind = System.Drawing.Printing.PaperKind.A4
Me.PageSettings.PaperWidth = 8.267716!
Me.PrintWidth = 7.229167!
Me.Sections.Add(Me.PageHeader)
Me.Sections.Add(Me.Detail)
Me.Sections.Add(Me.PageFooter)
Me.StyleSheet.Add(New DDCssLib.StyleSheetRule(resources.GetString("$this.StyleSheet"), "Normal"))
Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: inherit; font-style: inherit; font-variant: inherit; font-weight: bold; " & _
            "font-size: 16pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading1", "Normal"))
Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-style: italic; font-variant: inherit; font-weight: b" & _
            "old; font-size: 14pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading2", "Normal"))
Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: inherit; font-style: inherit; font-variant: inherit; font-weight: bold; " & _
            "font-size: 13pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading3", "Normal"))
CType(Me.Label4, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.Label5, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.Label6, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.TextBox, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.TextBox1, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.TextBox2, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.Label7, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.Label8, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.Label9, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.TextBox3, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.TextBox4, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.TextBox6, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.TextBox7, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.TextBox5, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.Label10, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.TextBox8, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.Label, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.Label3, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.Label11, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.Label16, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

End Sub

End Class
