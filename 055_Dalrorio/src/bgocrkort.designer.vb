Partial Public Class bgocrkort
    Inherits GrapeCity.ActiveReports.SectionReport

    Friend WithEvents Label1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents bgocr_Image6 As GrapeCity.ActiveReports.SectionReportModel.Picture
    Private WithEvents Label2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents OCRnummer As GrapeCity.ActiveReports.SectionReportModel.Label
    Public conn As ADODB.Connection

    Public Sub New()
        MyBase.New()

        'This call is required by the ActiveReports Designer.
        InitializeComponent()

    End Sub
#Region "ActiveReports Designer generated code"
    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail
    Private BG41 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Makuleras As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bgocr_Label211 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bgocr_Shape8 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private Betalningsmottagare As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bgocr_Label190 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bgocr_Label198 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bgocr_Label199 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bgocr_Label196 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bgocr_Label194 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Avsändare As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private pgocr_Line11 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private pgocr_Label75 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Label200 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bgocr_Label191 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bgocr_Label192 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bgocr_Label193 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bgocr_Label195 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bgocr_Label197 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bgocr_Label200 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bgocr_Label201 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bgocr_Line68 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private bgocr_Label204 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bgocr_Label205 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bgocr_Label206 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bgocr_Label207 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bgocr_Line69 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private bgocr_Line70 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private bgocr_Line71 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private bgocr_Label210 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bgocr_Label212 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bgocr_Label213 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bgocr_Label214 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bgocr_Line72 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private bgocr_Line73 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private bgocr_Label216 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Bankgiro As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bgocr_Label223 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bgocr_Label224 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bgocr_Line74 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private bgocr_Line75 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private bgocr_Line76 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private bgocr_Line77 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private bgocr_Line78 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Avinummer As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Hyresobjektnamn As GrapeCity.ActiveReports.SectionReportModel.Label
    Private period As GrapeCity.ActiveReports.SectionReportModel.Label
    Private ffdatum As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bgocr_Label202 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(bgocrkort))
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.BG41 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Makuleras = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bgocr_Label211 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bgocr_Shape8 = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.Betalningsmottagare = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bgocr_Label190 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bgocr_Label198 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bgocr_Label199 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bgocr_Label196 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bgocr_Label194 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Avsändare = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.pgocr_Line11 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.pgocr_Label75 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_Label200 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bgocr_Label191 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bgocr_Label192 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bgocr_Label193 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bgocr_Label195 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bgocr_Label197 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bgocr_Label200 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bgocr_Label201 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bgocr_Line68 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.bgocr_Label204 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bgocr_Label205 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bgocr_Label206 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bgocr_Label207 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bgocr_Line69 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.bgocr_Line70 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.bgocr_Line71 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.bgocr_Label210 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bgocr_Label212 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bgocr_Label213 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bgocr_Label214 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bgocr_Line72 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.bgocr_Line73 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.bgocr_Label216 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Bankgiro = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bgocr_Label223 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bgocr_Label224 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bgocr_Image6 = New GrapeCity.ActiveReports.SectionReportModel.Picture()
        Me.bgocr_Line74 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.bgocr_Line75 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.bgocr_Line76 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.bgocr_Line77 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.bgocr_Line78 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Avinummer = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Hyresobjektnamn = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.period = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.ffdatum = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bgocr_Label202 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.OCRnummer = New GrapeCity.ActiveReports.SectionReportModel.Label()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BG41, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Makuleras, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bgocr_Label211, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Betalningsmottagare, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bgocr_Label190, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bgocr_Label198, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bgocr_Label199, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bgocr_Label196, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bgocr_Label194, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Avsändare, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pgocr_Label75, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Label200, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bgocr_Label191, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bgocr_Label192, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bgocr_Label193, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bgocr_Label195, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bgocr_Label197, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bgocr_Label200, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bgocr_Label201, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bgocr_Label204, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bgocr_Label205, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bgocr_Label206, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bgocr_Label207, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bgocr_Label210, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bgocr_Label212, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bgocr_Label213, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bgocr_Label214, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bgocr_Label216, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Bankgiro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bgocr_Label223, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bgocr_Label224, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bgocr_Image6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Avinummer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Hyresobjektnamn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.period, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ffdatum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bgocr_Label202, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OCRnummer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.ColumnSpacing = 0.0!
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label1, Me.BG41, Me.Makuleras, Me.bgocr_Label211, Me.bgocr_Shape8, Me.Betalningsmottagare, Me.bgocr_Label190, Me.bgocr_Label198, Me.bgocr_Label199, Me.bgocr_Label196, Me.bgocr_Label194, Me.Avsändare, Me.pgocr_Line11, Me.pgocr_Label75, Me.bg_Label200, Me.bgocr_Label191, Me.bgocr_Label192, Me.bgocr_Label193, Me.bgocr_Label195, Me.bgocr_Label197, Me.bgocr_Label200, Me.bgocr_Label201, Me.bgocr_Line68, Me.bgocr_Label204, Me.bgocr_Label205, Me.bgocr_Label206, Me.bgocr_Label207, Me.bgocr_Line69, Me.bgocr_Line70, Me.bgocr_Line71, Me.bgocr_Label210, Me.bgocr_Label212, Me.bgocr_Label213, Me.bgocr_Label214, Me.bgocr_Line72, Me.bgocr_Line73, Me.bgocr_Label216, Me.Bankgiro, Me.bgocr_Label223, Me.bgocr_Label224, Me.bgocr_Image6, Me.bgocr_Line74, Me.bgocr_Line75, Me.bgocr_Line76, Me.bgocr_Line77, Me.bgocr_Line78, Me.Avinummer, Me.Hyresobjektnamn, Me.period, Me.ffdatum, Me.bgocr_Label202, Me.Label2, Me.OCRnummer})
        Me.Detail.Height = 3.21875!
        Me.Detail.Name = "Detail"
        '
        'Label1
        '
        Me.Label1.Border.BottomColor = System.Drawing.Color.Black
        Me.Label1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label1.Border.LeftColor = System.Drawing.Color.Black
        Me.Label1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label1.Border.RightColor = System.Drawing.Color.Black
        Me.Label1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label1.Border.TopColor = System.Drawing.Color.Black
        Me.Label1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label1.Height = 2.302083!
        Me.Label1.HyperLink = Nothing
        Me.Label1.Left = 3.083333!
        Me.Label1.Name = "Label1"
        Me.Label1.Style = "color: Silver; font-size: 150pt; font-family: Verdana; "
        Me.Label1.Text = "1"
        Me.Label1.Top = 0.0!
        Me.Label1.Visible = False
        Me.Label1.Width = 2.989583!
        '
        'BG41
        '
        Me.BG41.Border.BottomColor = System.Drawing.Color.Black
        Me.BG41.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.BG41.Border.LeftColor = System.Drawing.Color.Black
        Me.BG41.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.BG41.Border.RightColor = System.Drawing.Color.Black
        Me.BG41.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.BG41.Border.TopColor = System.Drawing.Color.Black
        Me.BG41.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.BG41.Height = 0.21875!
        Me.BG41.HyperLink = Nothing
        Me.BG41.Left = 0.307292!
        Me.BG41.Name = "BG41"
        Me.BG41.Style = "ddo-char-set: 2; text-align: left; font-size: 12pt; font-family: WorkOffice OCR-" &
    "B; "
        Me.BG41.Text = "123#"
        Me.BG41.Top = 2.963542!
        Me.BG41.Width = 8.014999!
        '
        'Makuleras
        '
        Me.Makuleras.Border.BottomColor = System.Drawing.Color.Black
        Me.Makuleras.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Makuleras.Border.LeftColor = System.Drawing.Color.Black
        Me.Makuleras.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Makuleras.Border.RightColor = System.Drawing.Color.Black
        Me.Makuleras.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Makuleras.Border.TopColor = System.Drawing.Color.Black
        Me.Makuleras.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Makuleras.Height = 0.1875!
        Me.Makuleras.HyperLink = Nothing
        Me.Makuleras.Left = 3.020833!
        Me.Makuleras.Name = "Makuleras"
        Me.Makuleras.Style = "text-align: right; "
        Me.Makuleras.Text = "Makuleras"
        Me.Makuleras.Top = 2.963542!
        Me.Makuleras.Width = 0.9583333!
        '
        'bgocr_Label211
        '
        Me.bgocr_Label211.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Label211.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label211.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Label211.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label211.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Label211.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label211.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Label211.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label211.Height = 0.1458333!
        Me.bgocr_Label211.HyperLink = Nothing
        Me.bgocr_Label211.Left = 2.729167!
        Me.bgocr_Label211.Name = "bgocr_Label211"
        Me.bgocr_Label211.Style = "font-weight: bold; font-size: 8.5pt; "
        Me.bgocr_Label211.Text = "MEDDELANDEN KAN INTE LÄMNAS PÅ AVIN"
        Me.bgocr_Label211.Top = 2.5!
        Me.bgocr_Label211.Width = 2.645833!
        '
        'bgocr_Shape8
        '
        Me.bgocr_Shape8.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Shape8.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Shape8.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Shape8.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Shape8.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Shape8.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Shape8.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Shape8.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Shape8.Height = 0.34375!
        Me.bgocr_Shape8.Left = 4.916667!
        Me.bgocr_Shape8.Name = "bgocr_Shape8"
        Me.bgocr_Shape8.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(New System.Nullable(Of Single)(9.999999!))
        Me.bgocr_Shape8.Top = 0.1979168!
        Me.bgocr_Shape8.Width = 1.479167!
        '
        'Betalningsmottagare
        '
        Me.Betalningsmottagare.Border.BottomColor = System.Drawing.Color.Black
        Me.Betalningsmottagare.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Betalningsmottagare.Border.LeftColor = System.Drawing.Color.Black
        Me.Betalningsmottagare.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Betalningsmottagare.Border.RightColor = System.Drawing.Color.Black
        Me.Betalningsmottagare.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Betalningsmottagare.Border.TopColor = System.Drawing.Color.Black
        Me.Betalningsmottagare.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Betalningsmottagare.Height = 0.15625!
        Me.Betalningsmottagare.HyperLink = Nothing
        Me.Betalningsmottagare.Left = 5.46875!
        Me.Betalningsmottagare.Name = "Betalningsmottagare"
        Me.Betalningsmottagare.Style = "font-weight: normal; font-size: 8.25pt; font-family: Verdana; "
        Me.Betalningsmottagare.Text = Nothing
        Me.Betalningsmottagare.Top = 2.28125!
        Me.Betalningsmottagare.Width = 2.354167!
        '
        'bgocr_Label190
        '
        Me.bgocr_Label190.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Label190.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label190.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Label190.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label190.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Label190.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label190.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Label190.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label190.Height = 0.2083333!
        Me.bgocr_Label190.HyperLink = Nothing
        Me.bgocr_Label190.Left = 0.6770834!
        Me.bgocr_Label190.Name = "bgocr_Label190"
        Me.bgocr_Label190.Style = "font-weight: bold; font-size: 11.5pt; font-family: 'Times New Roman'; "
        Me.bgocr_Label190.Text = "bankgirot"
        Me.bgocr_Label190.Top = 0.01041675!
        Me.bgocr_Label190.Width = 0.8541667!
        '
        'bgocr_Label198
        '
        Me.bgocr_Label198.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Label198.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label198.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Label198.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label198.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Label198.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label198.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Label198.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label198.Height = 0.1458333!
        Me.bgocr_Label198.HyperLink = Nothing
        Me.bgocr_Label198.Left = 0.5520834!
        Me.bgocr_Label198.Name = "bgocr_Label198"
        Me.bgocr_Label198.Style = "font-size: 7pt; "
        Me.bgocr_Label198.Text = "Betalningsavsändare"
        Me.bgocr_Label198.Top = 1.28125!
        Me.bgocr_Label198.Width = 1.177083!
        '
        'bgocr_Label199
        '
        Me.bgocr_Label199.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Label199.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label199.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Label199.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label199.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Label199.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label199.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Label199.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label199.Height = 0.28125!
        Me.bgocr_Label199.HyperLink = Nothing
        Me.bgocr_Label199.Left = 0.5625!
        Me.bgocr_Label199.Name = "bgocr_Label199"
        Me.bgocr_Label199.Style = "font-size: 7pt; "
        Me.bgocr_Label199.Text = "Använder du Bankgirots Leverantörsbetalningsrutin (LB) ange nedanstående referen" &
    "snr."
        Me.bgocr_Label199.Top = 0.9375!
        Me.bgocr_Label199.Width = 2.458333!
        '
        'bgocr_Label196
        '
        Me.bgocr_Label196.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Label196.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label196.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Label196.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label196.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Label196.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label196.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Label196.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label196.Height = 0.1472222!
        Me.bgocr_Label196.HyperLink = Nothing
        Me.bgocr_Label196.Left = 1.551389!
        Me.bgocr_Label196.Name = "bgocr_Label196"
        Me.bgocr_Label196.Style = "ddo-char-set: 1; font-size: 8pt; "
        Me.bgocr_Label196.Text = "Personkonto"
        Me.bgocr_Label196.Top = 0.3701388!
        Me.bgocr_Label196.Width = 0.7875!
        '
        'bgocr_Label194
        '
        Me.bgocr_Label194.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Label194.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label194.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Label194.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label194.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Label194.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label194.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Label194.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label194.Height = 0.1479167!
        Me.bgocr_Label194.HyperLink = Nothing
        Me.bgocr_Label194.Left = 0.5673611!
        Me.bgocr_Label194.Name = "bgocr_Label194"
        Me.bgocr_Label194.Style = "ddo-char-set: 1; font-size: 8pt; "
        Me.bgocr_Label194.Text = "Privatgiro"
        Me.bgocr_Label194.Top = 0.5562501!
        Me.bgocr_Label194.Width = 0.7875!
        '
        'Avsändare
        '
        Me.Avsändare.Border.BottomColor = System.Drawing.Color.Black
        Me.Avsändare.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avsändare.Border.LeftColor = System.Drawing.Color.Black
        Me.Avsändare.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avsändare.Border.RightColor = System.Drawing.Color.Black
        Me.Avsändare.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avsändare.Border.TopColor = System.Drawing.Color.Black
        Me.Avsändare.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avsändare.Height = 0.7916667!
        Me.Avsändare.Left = 0.5729167!
        Me.Avsändare.Name = "Avsändare"
        Me.Avsändare.Style = "font-size: 6.75pt; font-family: Verdana; "
        Me.Avsändare.Text = Nothing
        Me.Avsändare.Top = 1.427083!
        Me.Avsändare.Width = 2.739583!
        '
        'pgocr_Line11
        '
        Me.pgocr_Line11.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Line11.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line11.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Line11.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line11.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Line11.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line11.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Line11.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line11.Height = 2.281!
        Me.pgocr_Line11.Left = 3.75!
        Me.pgocr_Line11.LineWeight = 1.0!
        Me.pgocr_Line11.Name = "pgocr_Line11"
        Me.pgocr_Line11.Top = 0.1978334!
        Me.pgocr_Line11.Visible = False
        Me.pgocr_Line11.Width = 0.0!
        Me.pgocr_Line11.X1 = 3.75!
        Me.pgocr_Line11.X2 = 3.75!
        Me.pgocr_Line11.Y1 = 0.1978334!
        Me.pgocr_Line11.Y2 = 2.478833!
        '
        'pgocr_Label75
        '
        Me.pgocr_Label75.Angle = 900
        Me.pgocr_Label75.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Label75.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label75.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Label75.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label75.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Label75.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label75.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Label75.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label75.Height = 1.604167!
        Me.pgocr_Label75.HyperLink = Nothing
        Me.pgocr_Label75.Left = 0.125!
        Me.pgocr_Label75.Name = "pgocr_Label75"
        Me.pgocr_Label75.Style = "ddo-char-set: 1; font-weight: normal; font-size: 7pt; "
        Me.pgocr_Label75.Text = "BG 130 OCR spec 31731 aug 07"
        Me.pgocr_Label75.Top = 0.9479167!
        Me.pgocr_Label75.Width = 0.1541667!
        '
        'bg_Label200
        '
        Me.bg_Label200.Border.BottomColor = System.Drawing.Color.Black
        Me.bg_Label200.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label200.Border.LeftColor = System.Drawing.Color.Black
        Me.bg_Label200.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label200.Border.RightColor = System.Drawing.Color.Black
        Me.bg_Label200.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label200.Border.TopColor = System.Drawing.Color.Black
        Me.bg_Label200.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label200.Height = 0.2083333!
        Me.bg_Label200.HyperLink = Nothing
        Me.bg_Label200.Left = 0.3958333!
        Me.bg_Label200.Name = "bg_Label200"
        Me.bg_Label200.Style = "font-size: 12pt; "
        Me.bg_Label200.Text = Nothing
        Me.bg_Label200.Top = 2.489583!
        Me.bg_Label200.Width = 1.604167!
        '
        'bgocr_Label191
        '
        Me.bgocr_Label191.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Label191.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label191.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Label191.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label191.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Label191.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label191.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Label191.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label191.Height = 0.1965278!
        Me.bgocr_Label191.HyperLink = Nothing
        Me.bgocr_Label191.Left = 3.815278!
        Me.bgocr_Label191.Name = "bgocr_Label191"
        Me.bgocr_Label191.Style = "font-size: 9pt; "
        Me.bgocr_Label191.Text = "INBETALNING/GIRERING    AVI"
        Me.bgocr_Label191.Top = 0.04930556!
        Me.bgocr_Label191.Width = 2.115972!
        '
        'bgocr_Label192
        '
        Me.bgocr_Label192.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Label192.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label192.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Label192.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label192.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Label192.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label192.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Label192.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label192.Height = 0.1458333!
        Me.bgocr_Label192.HyperLink = Nothing
        Me.bgocr_Label192.Left = 0.5625!
        Me.bgocr_Label192.Name = "bgocr_Label192"
        Me.bgocr_Label192.Style = "font-size: 7pt; "
        Me.bgocr_Label192.Text = "Med denna avi kan du betala på alla bankkontor eller via"
        Me.bgocr_Label192.Top = 0.21875!
        Me.bgocr_Label192.Width = 2.59375!
        '
        'bgocr_Label193
        '
        Me.bgocr_Label193.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Label193.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label193.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Label193.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label193.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Label193.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label193.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Label193.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label193.Height = 0.1472222!
        Me.bgocr_Label193.HyperLink = Nothing
        Me.bgocr_Label193.Left = 0.5673611!
        Me.bgocr_Label193.Name = "bgocr_Label193"
        Me.bgocr_Label193.Style = "ddo-char-set: 1; font-size: 8pt; "
        Me.bgocr_Label193.Text = "Bankgiro"
        Me.bgocr_Label193.Top = 0.3701388!
        Me.bgocr_Label193.Width = 0.7875!
        '
        'bgocr_Label195
        '
        Me.bgocr_Label195.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Label195.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label195.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Label195.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label195.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Label195.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label195.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Label195.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label195.Height = 0.1472222!
        Me.bgocr_Label195.HyperLink = Nothing
        Me.bgocr_Label195.Left = 0.5673611!
        Me.bgocr_Label195.Name = "bgocr_Label195"
        Me.bgocr_Label195.Style = "ddo-char-set: 1; font-size: 8pt; "
        Me.bgocr_Label195.Text = "Sparbanksgiro"
        Me.bgocr_Label195.Top = 0.7430556!
        Me.bgocr_Label195.Width = 0.7875!
        '
        'bgocr_Label197
        '
        Me.bgocr_Label197.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Label197.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label197.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Label197.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label197.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Label197.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label197.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Label197.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label197.Height = 0.1479167!
        Me.bgocr_Label197.HyperLink = Nothing
        Me.bgocr_Label197.Left = 1.551389!
        Me.bgocr_Label197.Name = "bgocr_Label197"
        Me.bgocr_Label197.Style = "ddo-char-set: 1; font-size: 8pt; "
        Me.bgocr_Label197.Text = "Balanskonto"
        Me.bgocr_Label197.Top = 0.5562501!
        Me.bgocr_Label197.Width = 0.7875!
        '
        'bgocr_Label200
        '
        Me.bgocr_Label200.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Label200.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label200.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Label200.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label200.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Label200.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label200.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Label200.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label200.Height = 0.1479167!
        Me.bgocr_Label200.HyperLink = Nothing
        Me.bgocr_Label200.Left = 0.5673611!
        Me.bgocr_Label200.Name = "bgocr_Label200"
        Me.bgocr_Label200.Style = "font-size: 7pt; "
        Me.bgocr_Label200.Text = "Från bankgironr (vid girering)"
        Me.bgocr_Label200.Top = 2.197222!
        Me.bgocr_Label200.Width = 1.466667!
        '
        'bgocr_Label201
        '
        Me.bgocr_Label201.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Label201.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label201.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Label201.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label201.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Label201.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label201.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Label201.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label201.Height = 0.1583333!
        Me.bgocr_Label201.HyperLink = Nothing
        Me.bgocr_Label201.Left = 4.992361!
        Me.bgocr_Label201.Name = "bgocr_Label201"
        Me.bgocr_Label201.Style = "font-size: 7pt; "
        Me.bgocr_Label201.Text = "Inbet avgift (ifylls av banken)"
        Me.bgocr_Label201.Top = 0.2430556!
        Me.bgocr_Label201.Width = 1.279861!
        '
        'bgocr_Line68
        '
        Me.bgocr_Line68.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Line68.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line68.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Line68.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line68.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Line68.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line68.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Line68.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line68.Height = 0.0!
        Me.bgocr_Line68.Left = 0.5520834!
        Me.bgocr_Line68.LineWeight = 1.0!
        Me.bgocr_Line68.Name = "bgocr_Line68"
        Me.bgocr_Line68.Top = 0.1979168!
        Me.bgocr_Line68.Width = 4.504167!
        Me.bgocr_Line68.X1 = 0.5520834!
        Me.bgocr_Line68.X2 = 5.05625!
        Me.bgocr_Line68.Y1 = 0.1979168!
        Me.bgocr_Line68.Y2 = 0.1979168!
        '
        'bgocr_Label204
        '
        Me.bgocr_Label204.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Label204.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label204.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Label204.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label204.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Label204.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label204.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Label204.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label204.Height = 0.2104167!
        Me.bgocr_Label204.HyperLink = Nothing
        Me.bgocr_Label204.Left = 4.308333!
        Me.bgocr_Label204.Name = "bgocr_Label204"
        Me.bgocr_Label204.Style = "font-weight: bold; font-size: 9pt; font-family: Verdana; "
        Me.bgocr_Label204.Text = "Avinummer:"
        Me.bgocr_Label204.Top = 1.313889!
        Me.bgocr_Label204.Width = 1.401389!
        '
        'bgocr_Label205
        '
        Me.bgocr_Label205.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Label205.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label205.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Label205.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label205.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Label205.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label205.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Label205.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label205.Height = 0.2104167!
        Me.bgocr_Label205.HyperLink = Nothing
        Me.bgocr_Label205.Left = 5.915278!
        Me.bgocr_Label205.Name = "bgocr_Label205"
        Me.bgocr_Label205.Style = "font-weight: bold; font-size: 9pt; font-family: Verdana; "
        Me.bgocr_Label205.Text = "Hyresobjektsnamn:"
        Me.bgocr_Label205.Top = 1.313889!
        Me.bgocr_Label205.Width = 1.427083!
        '
        'bgocr_Label206
        '
        Me.bgocr_Label206.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Label206.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label206.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Label206.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label206.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Label206.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label206.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Label206.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label206.Height = 0.1479167!
        Me.bgocr_Label206.HyperLink = Nothing
        Me.bgocr_Label206.Left = 4.323611!
        Me.bgocr_Label206.Name = "bgocr_Label206"
        Me.bgocr_Label206.Style = "font-size: 7pt; "
        Me.bgocr_Label206.Text = "Till bankgironr"
        Me.bgocr_Label206.Top = 2.145139!
        Me.bgocr_Label206.Width = 0.6888889!
        '
        'bgocr_Label207
        '
        Me.bgocr_Label207.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Label207.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label207.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Label207.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label207.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Label207.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label207.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Label207.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label207.Height = 0.1479167!
        Me.bgocr_Label207.HyperLink = Nothing
        Me.bgocr_Label207.Left = 5.501389!
        Me.bgocr_Label207.Name = "bgocr_Label207"
        Me.bgocr_Label207.Style = "font-size: 7pt; "
        Me.bgocr_Label207.Text = "Betalningsmottagare"
        Me.bgocr_Label207.Top = 2.145139!
        Me.bgocr_Label207.Width = 0.9354166!
        '
        'bgocr_Line69
        '
        Me.bgocr_Line69.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Line69.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line69.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Line69.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line69.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Line69.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line69.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Line69.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line69.Height = 0.147917!
        Me.bgocr_Line69.Left = 5.452778!
        Me.bgocr_Line69.LineWeight = 1.0!
        Me.bgocr_Line69.Name = "bgocr_Line69"
        Me.bgocr_Line69.Top = 2.145139!
        Me.bgocr_Line69.Width = 0.0!
        Me.bgocr_Line69.X1 = 5.452778!
        Me.bgocr_Line69.X2 = 5.452778!
        Me.bgocr_Line69.Y1 = 2.145139!
        Me.bgocr_Line69.Y2 = 2.293056!
        '
        'bgocr_Line70
        '
        Me.bgocr_Line70.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Line70.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line70.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Line70.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line70.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Line70.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line70.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Line70.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line70.Height = 0.0!
        Me.bgocr_Line70.Left = 0.5416667!
        Me.bgocr_Line70.LineWeight = 1.0!
        Me.bgocr_Line70.Name = "bgocr_Line70"
        Me.bgocr_Line70.Top = 2.479167!
        Me.bgocr_Line70.Width = 3.746528!
        Me.bgocr_Line70.X1 = 4.288195!
        Me.bgocr_Line70.X2 = 0.5416667!
        Me.bgocr_Line70.Y1 = 2.479167!
        Me.bgocr_Line70.Y2 = 2.479167!
        '
        'bgocr_Line71
        '
        Me.bgocr_Line71.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Line71.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line71.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Line71.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line71.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Line71.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line71.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Line71.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line71.Height = 0.0!
        Me.bgocr_Line71.Left = 0.5520834!
        Me.bgocr_Line71.LineWeight = 1.0!
        Me.bgocr_Line71.Name = "bgocr_Line71"
        Me.bgocr_Line71.Top = 2.65625!
        Me.bgocr_Line71.Width = 7.291667!
        Me.bgocr_Line71.X1 = 0.5520834!
        Me.bgocr_Line71.X2 = 7.84375!
        Me.bgocr_Line71.Y1 = 2.65625!
        Me.bgocr_Line71.Y2 = 2.65625!
        '
        'bgocr_Label210
        '
        Me.bgocr_Label210.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Label210.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label210.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Label210.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label210.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Label210.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label210.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Label210.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label210.Height = 0.1458333!
        Me.bgocr_Label210.HyperLink = Nothing
        Me.bgocr_Label210.Left = 0.5520834!
        Me.bgocr_Label210.Name = "bgocr_Label210"
        Me.bgocr_Label210.Style = "font-weight: bold; font-size: 8.5pt; "
        Me.bgocr_Label210.Text = "VAR GOD GÖR INGA ÄNDRINGAR"
        Me.bgocr_Label210.Top = 2.5!
        Me.bgocr_Label210.Width = 2.104167!
        '
        'bgocr_Label212
        '
        Me.bgocr_Label212.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Label212.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label212.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Label212.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label212.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Label212.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label212.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Label212.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label212.Height = 0.1458333!
        Me.bgocr_Label212.HyperLink = Nothing
        Me.bgocr_Label212.Left = 6.03125!
        Me.bgocr_Label212.Name = "bgocr_Label212"
        Me.bgocr_Label212.Style = "font-weight: bold; font-size: 8.5pt; "
        Me.bgocr_Label212.Text = "DEN AVLÄSES MASKINELLT"
        Me.bgocr_Label212.Top = 2.5!
        Me.bgocr_Label212.Width = 1.708333!
        '
        'bgocr_Label213
        '
        Me.bgocr_Label213.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Label213.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label213.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Label213.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label213.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Label213.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label213.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Label213.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label213.Height = 0.1145833!
        Me.bgocr_Label213.HyperLink = Nothing
        Me.bgocr_Label213.Left = 3.125!
        Me.bgocr_Label213.Name = "bgocr_Label213"
        Me.bgocr_Label213.Style = "font-size: 7pt; "
        Me.bgocr_Label213.Text = "Kronor"
        Me.bgocr_Label213.Top = 2.677083!
        Me.bgocr_Label213.Width = 0.375!
        '
        'bgocr_Label214
        '
        Me.bgocr_Label214.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Label214.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label214.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Label214.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label214.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Label214.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label214.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Label214.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label214.Height = 0.1145833!
        Me.bgocr_Label214.HyperLink = Nothing
        Me.bgocr_Label214.Left = 4.03125!
        Me.bgocr_Label214.Name = "bgocr_Label214"
        Me.bgocr_Label214.Style = "font-size: 7pt; "
        Me.bgocr_Label214.Text = "öre"
        Me.bgocr_Label214.Top = 2.677083!
        Me.bgocr_Label214.Width = 0.375!
        '
        'bgocr_Line72
        '
        Me.bgocr_Line72.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Line72.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line72.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Line72.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line72.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Line72.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line72.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Line72.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line72.Height = 0.114583!
        Me.bgocr_Line72.Left = 3.104167!
        Me.bgocr_Line72.LineWeight = 1.0!
        Me.bgocr_Line72.Name = "bgocr_Line72"
        Me.bgocr_Line72.Top = 2.65625!
        Me.bgocr_Line72.Width = 0.0!
        Me.bgocr_Line72.X1 = 3.104167!
        Me.bgocr_Line72.X2 = 3.104167!
        Me.bgocr_Line72.Y1 = 2.65625!
        Me.bgocr_Line72.Y2 = 2.770833!
        '
        'bgocr_Line73
        '
        Me.bgocr_Line73.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Line73.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line73.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Line73.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line73.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Line73.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line73.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Line73.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line73.Height = 0.114583!
        Me.bgocr_Line73.Left = 3.989583!
        Me.bgocr_Line73.LineWeight = 1.0!
        Me.bgocr_Line73.Name = "bgocr_Line73"
        Me.bgocr_Line73.Top = 2.65625!
        Me.bgocr_Line73.Width = 0.0!
        Me.bgocr_Line73.X1 = 3.989583!
        Me.bgocr_Line73.X2 = 3.989583!
        Me.bgocr_Line73.Y1 = 2.65625!
        Me.bgocr_Line73.Y2 = 2.770833!
        '
        'bgocr_Label216
        '
        Me.bgocr_Label216.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Label216.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label216.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Label216.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label216.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Label216.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label216.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Label216.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label216.Height = 0.1145833!
        Me.bgocr_Label216.HyperLink = Nothing
        Me.bgocr_Label216.Left = 0.84375!
        Me.bgocr_Label216.Name = "bgocr_Label216"
        Me.bgocr_Label216.Style = "font-size: 7pt; "
        Me.bgocr_Label216.Text = "Referensnr"
        Me.bgocr_Label216.Top = 2.6875!
        Me.bgocr_Label216.Width = 0.5104167!
        '
        'Bankgiro
        '
        Me.Bankgiro.Border.BottomColor = System.Drawing.Color.Black
        Me.Bankgiro.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Bankgiro.Border.LeftColor = System.Drawing.Color.Black
        Me.Bankgiro.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Bankgiro.Border.RightColor = System.Drawing.Color.Black
        Me.Bankgiro.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Bankgiro.Border.TopColor = System.Drawing.Color.Black
        Me.Bankgiro.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Bankgiro.Height = 0.1666667!
        Me.Bankgiro.HyperLink = Nothing
        Me.Bankgiro.Left = 4.34375!
        Me.Bankgiro.Name = "Bankgiro"
        Me.Bankgiro.Style = "ddo-char-set: 0; font-size: 8.25pt; font-family: Verdana; "
        Me.Bankgiro.Text = Nothing
        Me.Bankgiro.Top = 2.28125!
        Me.Bankgiro.Width = 1.09375!
        '
        'bgocr_Label223
        '
        Me.bgocr_Label223.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Label223.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label223.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Label223.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label223.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Label223.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label223.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Label223.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label223.Height = 0.2104167!
        Me.bgocr_Label223.HyperLink = Nothing
        Me.bgocr_Label223.Left = 4.308333!
        Me.bgocr_Label223.Name = "bgocr_Label223"
        Me.bgocr_Label223.Style = "font-weight: bold; font-size: 9pt; font-family: Verdana; "
        Me.bgocr_Label223.Text = "Förfallodatum:"
        Me.bgocr_Label223.Top = 0.9388889!
        Me.bgocr_Label223.Width = 1.476389!
        '
        'bgocr_Label224
        '
        Me.bgocr_Label224.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Label224.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label224.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Label224.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label224.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Label224.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label224.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Label224.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label224.Height = 0.2104167!
        Me.bgocr_Label224.HyperLink = Nothing
        Me.bgocr_Label224.Left = 5.915278!
        Me.bgocr_Label224.Name = "bgocr_Label224"
        Me.bgocr_Label224.Style = "font-weight: bold; font-size: 9pt; font-family: Verdana; "
        Me.bgocr_Label224.Text = "Avser period:"
        Me.bgocr_Label224.Top = 0.9388889!
        Me.bgocr_Label224.Width = 1.427083!
        '
        'bgocr_Image6
        '
        Me.bgocr_Image6.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Image6.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Image6.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Image6.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Image6.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Image6.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Image6.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Image6.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Image6.Height = 0.1875!
        Me.bgocr_Image6.HyperLink = Nothing
        Me.bgocr_Image6.Image = CType(resources.GetObject("bgocr_Image6.Image"), System.Drawing.Image)
        Me.bgocr_Image6.ImageData = CType(resources.GetObject("bgocr_Image6.ImageData"), System.IO.Stream)
        Me.bgocr_Image6.Left = 0.5625!
        Me.bgocr_Image6.LineColor = System.Drawing.Color.Black
        Me.bgocr_Image6.LineWeight = 1.0!
        Me.bgocr_Image6.Name = "bgocr_Image6"
        Me.bgocr_Image6.SizeMode = GrapeCity.ActiveReports.SectionReportModel.SizeModes.Zoom
        Me.bgocr_Image6.Top = 0.0!
        Me.bgocr_Image6.Width = 0.125!
        '
        'bgocr_Line74
        '
        Me.bgocr_Line74.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Line74.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line74.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Line74.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line74.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Line74.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line74.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Line74.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line74.Height = 0.34375!
        Me.bgocr_Line74.Left = 4.270833!
        Me.bgocr_Line74.LineWeight = 1.0!
        Me.bgocr_Line74.Name = "bgocr_Line74"
        Me.bgocr_Line74.Top = 2.145833!
        Me.bgocr_Line74.Width = 0.0!
        Me.bgocr_Line74.X1 = 4.270833!
        Me.bgocr_Line74.X2 = 4.270833!
        Me.bgocr_Line74.Y1 = 2.145833!
        Me.bgocr_Line74.Y2 = 2.489583!
        '
        'bgocr_Line75
        '
        Me.bgocr_Line75.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Line75.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line75.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Line75.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line75.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Line75.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line75.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Line75.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line75.Height = 0.0!
        Me.bgocr_Line75.Left = 4.270833!
        Me.bgocr_Line75.LineWeight = 1.0!
        Me.bgocr_Line75.Name = "bgocr_Line75"
        Me.bgocr_Line75.Top = 2.145833!
        Me.bgocr_Line75.Width = 3.572917!
        Me.bgocr_Line75.X1 = 4.270833!
        Me.bgocr_Line75.X2 = 7.84375!
        Me.bgocr_Line75.Y1 = 2.145833!
        Me.bgocr_Line75.Y2 = 2.145833!
        '
        'bgocr_Line76
        '
        Me.bgocr_Line76.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Line76.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line76.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Line76.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line76.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Line76.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line76.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Line76.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line76.Height = 0.0!
        Me.bgocr_Line76.Left = 4.270833!
        Me.bgocr_Line76.LineWeight = 1.0!
        Me.bgocr_Line76.Name = "bgocr_Line76"
        Me.bgocr_Line76.Top = 2.479167!
        Me.bgocr_Line76.Width = 3.572917!
        Me.bgocr_Line76.X1 = 4.270833!
        Me.bgocr_Line76.X2 = 7.84375!
        Me.bgocr_Line76.Y1 = 2.479167!
        Me.bgocr_Line76.Y2 = 2.479167!
        '
        'bgocr_Line77
        '
        Me.bgocr_Line77.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Line77.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line77.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Line77.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line77.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Line77.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line77.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Line77.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line77.Height = 0.0!
        Me.bgocr_Line77.Left = 6.395833!
        Me.bgocr_Line77.LineWeight = 1.0!
        Me.bgocr_Line77.Name = "bgocr_Line77"
        Me.bgocr_Line77.Top = 0.1979168!
        Me.bgocr_Line77.Width = 1.447917!
        Me.bgocr_Line77.X1 = 6.395833!
        Me.bgocr_Line77.X2 = 7.84375!
        Me.bgocr_Line77.Y1 = 0.1979168!
        Me.bgocr_Line77.Y2 = 0.1979168!
        '
        'bgocr_Line78
        '
        Me.bgocr_Line78.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Line78.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line78.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Line78.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line78.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Line78.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line78.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Line78.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Line78.Height = 0.0!
        Me.bgocr_Line78.Left = 6.395833!
        Me.bgocr_Line78.LineWeight = 1.0!
        Me.bgocr_Line78.Name = "bgocr_Line78"
        Me.bgocr_Line78.Top = 0.5468749!
        Me.bgocr_Line78.Width = 1.447917!
        Me.bgocr_Line78.X1 = 6.395833!
        Me.bgocr_Line78.X2 = 7.84375!
        Me.bgocr_Line78.Y1 = 0.5468749!
        Me.bgocr_Line78.Y2 = 0.5468749!
        '
        'Avinummer
        '
        Me.Avinummer.Border.BottomColor = System.Drawing.Color.Black
        Me.Avinummer.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avinummer.Border.LeftColor = System.Drawing.Color.Black
        Me.Avinummer.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avinummer.Border.RightColor = System.Drawing.Color.Black
        Me.Avinummer.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avinummer.Border.TopColor = System.Drawing.Color.Black
        Me.Avinummer.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avinummer.Height = 0.1770833!
        Me.Avinummer.HyperLink = Nothing
        Me.Avinummer.Left = 4.333333!
        Me.Avinummer.Name = "Avinummer"
        Me.Avinummer.Style = "font-size: 9pt; font-family: Verdana; "
        Me.Avinummer.Text = Nothing
        Me.Avinummer.Top = 1.489583!
        Me.Avinummer.Width = 1.479167!
        '
        'Hyresobjektnamn
        '
        Me.Hyresobjektnamn.Border.BottomColor = System.Drawing.Color.Black
        Me.Hyresobjektnamn.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Hyresobjektnamn.Border.LeftColor = System.Drawing.Color.Black
        Me.Hyresobjektnamn.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Hyresobjektnamn.Border.RightColor = System.Drawing.Color.Black
        Me.Hyresobjektnamn.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Hyresobjektnamn.Border.TopColor = System.Drawing.Color.Black
        Me.Hyresobjektnamn.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Hyresobjektnamn.Height = 0.1770833!
        Me.Hyresobjektnamn.HyperLink = Nothing
        Me.Hyresobjektnamn.Left = 5.9375!
        Me.Hyresobjektnamn.Name = "Hyresobjektnamn"
        Me.Hyresobjektnamn.Style = "ddo-char-set: 0; font-size: 9pt; font-family: Verdana; "
        Me.Hyresobjektnamn.Text = Nothing
        Me.Hyresobjektnamn.Top = 1.489583!
        Me.Hyresobjektnamn.Width = 1.520833!
        '
        'period
        '
        Me.period.Border.BottomColor = System.Drawing.Color.Black
        Me.period.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.period.Border.LeftColor = System.Drawing.Color.Black
        Me.period.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.period.Border.RightColor = System.Drawing.Color.Black
        Me.period.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.period.Border.TopColor = System.Drawing.Color.Black
        Me.period.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.period.Height = 0.1770833!
        Me.period.HyperLink = Nothing
        Me.period.Left = 5.9375!
        Me.period.Name = "period"
        Me.period.Style = "ddo-char-set: 0; font-size: 9pt; font-family: Verdana; "
        Me.period.Text = Nothing
        Me.period.Top = 1.098958!
        Me.period.Width = 1.9375!
        '
        'ffdatum
        '
        Me.ffdatum.Border.BottomColor = System.Drawing.Color.Black
        Me.ffdatum.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.ffdatum.Border.LeftColor = System.Drawing.Color.Black
        Me.ffdatum.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.ffdatum.Border.RightColor = System.Drawing.Color.Black
        Me.ffdatum.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.ffdatum.Border.TopColor = System.Drawing.Color.Black
        Me.ffdatum.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.ffdatum.Height = 0.1770833!
        Me.ffdatum.HyperLink = Nothing
        Me.ffdatum.Left = 4.333333!
        Me.ffdatum.Name = "ffdatum"
        Me.ffdatum.Style = "font-size: 9pt; font-family: Verdana; "
        Me.ffdatum.Text = Nothing
        Me.ffdatum.Top = 1.098958!
        Me.ffdatum.Width = 1.479167!
        '
        'bgocr_Label202
        '
        Me.bgocr_Label202.Border.BottomColor = System.Drawing.Color.Black
        Me.bgocr_Label202.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label202.Border.LeftColor = System.Drawing.Color.Black
        Me.bgocr_Label202.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label202.Border.RightColor = System.Drawing.Color.Black
        Me.bgocr_Label202.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label202.Border.TopColor = System.Drawing.Color.Black
        Me.bgocr_Label202.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bgocr_Label202.Height = 0.3861111!
        Me.bgocr_Label202.HyperLink = Nothing
        Me.bgocr_Label202.Left = 6.920139!
        Me.bgocr_Label202.Name = "bgocr_Label202"
        Me.bgocr_Label202.Style = "font-weight: bold; font-size: 24pt; vertical-align: bottom; "
        Me.bgocr_Label202.Text = "OCR"
        Me.bgocr_Label202.Top = 0.2041667!
        Me.bgocr_Label202.Width = 0.8368056!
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
        Me.Label2.Height = 0.2104167!
        Me.Label2.HyperLink = Nothing
        Me.Label2.Left = 4.308333!
        Me.Label2.Name = "Label2"
        Me.Label2.Style = "font-weight: bold; font-size: 9pt; font-family: Verdana; "
        Me.Label2.Text = "OCR-nummer:"
        Me.Label2.Top = 1.697916!
        Me.Label2.Width = 1.401389!
        '
        'OCRnummer
        '
        Me.OCRnummer.Border.BottomColor = System.Drawing.Color.Black
        Me.OCRnummer.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.OCRnummer.Border.LeftColor = System.Drawing.Color.Black
        Me.OCRnummer.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.OCRnummer.Border.RightColor = System.Drawing.Color.Black
        Me.OCRnummer.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.OCRnummer.Border.TopColor = System.Drawing.Color.Black
        Me.OCRnummer.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.OCRnummer.Height = 0.1770833!
        Me.OCRnummer.HyperLink = Nothing
        Me.OCRnummer.Left = 4.333333!
        Me.OCRnummer.Name = "OCRnummer"
        Me.OCRnummer.Style = "font-size: 9pt; font-family: Verdana; "
        Me.OCRnummer.Text = Nothing
        Me.OCRnummer.Top = 1.87361!
        Me.OCRnummer.Width = 1.479167!
        '
        'bgocrkort
        '
        Me.MasterReport = False
        Me.PageSettings.Margins.Bottom = 0.0!
        Me.PageSettings.Margins.Left = 0.0!
        Me.PageSettings.Margins.Right = 0.0!
        Me.PageSettings.Margins.Top = 0.0!
        Me.PageSettings.PaperHeight = 11.69!
        Me.PageSettings.PaperWidth = 8.27!
        Me.PrintWidth = 8.34375!
        Me.Sections.Add(Me.Detail)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule(resources.GetString("$this.StyleSheet"), "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: inherit; font-style: inherit; font-variant: inherit; font-weig" &
            "ht: bold; font-size: 16pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-style: italic; font-variant: inherit; fon" &
            "t-weight: bold; font-size: 14pt; font-size-adjust: inherit; font-stretch: inherit" &
            "; ", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: inherit; font-style: inherit; font-variant: inherit; font-weig" &
            "ht: bold; font-size: 13pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading3", "Normal"))
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BG41, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Makuleras, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bgocr_Label211, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Betalningsmottagare, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bgocr_Label190, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bgocr_Label198, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bgocr_Label199, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bgocr_Label196, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bgocr_Label194, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Avsändare, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pgocr_Label75, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Label200, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bgocr_Label191, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bgocr_Label192, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bgocr_Label193, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bgocr_Label195, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bgocr_Label197, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bgocr_Label200, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bgocr_Label201, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bgocr_Label204, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bgocr_Label205, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bgocr_Label206, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bgocr_Label207, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bgocr_Label210, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bgocr_Label212, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bgocr_Label213, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bgocr_Label214, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bgocr_Label216, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Bankgiro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bgocr_Label223, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bgocr_Label224, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bgocr_Image6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Avinummer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Hyresobjektnamn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.period, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ffdatum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bgocr_Label202, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OCRnummer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

#End Region
End Class
