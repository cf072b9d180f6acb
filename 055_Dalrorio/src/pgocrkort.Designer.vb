Partial Public Class pgocrkort
    Inherits GrapeCity.ActiveReports.SectionReport

    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail = Nothing
    Private PG14 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Makuleras As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pgocr_Label71 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Avinummer As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pgocr_Shape1 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private pgocr_Label33 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pgocr_Image4 As GrapeCity.ActiveReports.SectionReportModel.Picture
    Private Hyresobjektnamn As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pgocr_Label61 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pgocr_Label24 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private HG1 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private pgocr_Label32 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pgocr_Label34 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pgocr_Line5 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Postgiro As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Betalningsmottagare As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pgocr_FromPostgiro As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pgocr_Line11 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private pgocr_Label47 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pgocr_Label48 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pgocr_Label49 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pgocr_Line15 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private pgocr_Label53 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pgocr_Line16 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private pgocr_Label54 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pgocr_Label55 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pgocr_Label56 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pgocr_Line17 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private pgocr_Label57 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pgocr_Label58 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pgocr_Label59 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pgocr_Label60 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pgocr_Shape2 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private pgocr_Line18 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private pgocr_Line19 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private pgocr_Line20 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private pgocr_Label62 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pgocr_Line22 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private pgocr_Line23 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private pgocr_Label72 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private ffdatum As GrapeCity.ActiveReports.SectionReportModel.Label
    Private period As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pgocr_Label75 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pgocr_Line24 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private pgocr_Line123 As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents Label37 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pgocrkort))
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.Label37 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.PG14 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Makuleras = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pgocr_Label71 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Avinummer = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pgocr_Shape1 = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.pgocr_Label33 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pgocr_Image4 = New GrapeCity.ActiveReports.SectionReportModel.Picture()
        Me.Hyresobjektnamn = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pgocr_Label61 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pgocr_Label24 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.HG1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.pgocr_Label32 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pgocr_Label34 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pgocr_Line5 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Postgiro = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Betalningsmottagare = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pgocr_FromPostgiro = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pgocr_Line11 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.pgocr_Label47 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pgocr_Label48 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pgocr_Label49 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pgocr_Line15 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.pgocr_Label53 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pgocr_Line16 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.pgocr_Label54 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pgocr_Label55 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pgocr_Label56 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pgocr_Line17 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.pgocr_Label57 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pgocr_Label58 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pgocr_Label59 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pgocr_Label60 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pgocr_Shape2 = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.pgocr_Line18 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.pgocr_Line19 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.pgocr_Line20 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.pgocr_Label62 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pgocr_Line22 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.pgocr_Line23 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.pgocr_Label72 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.ffdatum = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.period = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pgocr_Label75 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pgocr_Line24 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.pgocr_Line123 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        CType(Me.Label37, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PG14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Makuleras, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pgocr_Label71, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Avinummer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pgocr_Label33, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pgocr_Image4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Hyresobjektnamn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pgocr_Label61, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pgocr_Label24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HG1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pgocr_Label32, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pgocr_Label34, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Postgiro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Betalningsmottagare, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pgocr_FromPostgiro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pgocr_Label47, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pgocr_Label48, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pgocr_Label49, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pgocr_Label53, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pgocr_Label54, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pgocr_Label55, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pgocr_Label56, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pgocr_Label57, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pgocr_Label58, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pgocr_Label59, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pgocr_Label60, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pgocr_Label62, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pgocr_Label72, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ffdatum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.period, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pgocr_Label75, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.ColumnSpacing = 0!
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label37, Me.PG14, Me.Makuleras, Me.pgocr_Label71, Me.Avinummer, Me.pgocr_Shape1, Me.pgocr_Label33, Me.pgocr_Image4, Me.Hyresobjektnamn, Me.pgocr_Label61, Me.pgocr_Label24, Me.HG1, Me.pgocr_Label32, Me.pgocr_Label34, Me.pgocr_Line5, Me.Postgiro, Me.Betalningsmottagare, Me.pgocr_FromPostgiro, Me.pgocr_Line11, Me.pgocr_Label47, Me.pgocr_Label48, Me.pgocr_Label49, Me.pgocr_Line15, Me.pgocr_Label53, Me.pgocr_Line16, Me.pgocr_Label54, Me.pgocr_Label55, Me.pgocr_Label56, Me.pgocr_Line17, Me.pgocr_Label57, Me.pgocr_Label58, Me.pgocr_Label59, Me.pgocr_Label60, Me.pgocr_Shape2, Me.pgocr_Line18, Me.pgocr_Line19, Me.pgocr_Line20, Me.pgocr_Label62, Me.pgocr_Line22, Me.pgocr_Line23, Me.pgocr_Label72, Me.ffdatum, Me.period, Me.pgocr_Label75, Me.pgocr_Line24, Me.pgocr_Line123})
        Me.Detail.Height = 3.176389!
        Me.Detail.Name = "Detail"
        '
        'Label37
        '
        Me.Label37.Border.BottomColor = System.Drawing.Color.Black
        Me.Label37.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label37.Border.LeftColor = System.Drawing.Color.Black
        Me.Label37.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label37.Border.RightColor = System.Drawing.Color.Black
        Me.Label37.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label37.Border.TopColor = System.Drawing.Color.Black
        Me.Label37.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label37.Height = 2.15625!
        Me.Label37.HyperLink = Nothing
        Me.Label37.Left = 2.885417!
        Me.Label37.Name = "Label37"
        Me.Label37.Style = "color: Silver; font-size: 150pt; font-family: Verdana; "
        Me.Label37.Text = "2"
        Me.Label37.Top = 0.05208333!
        Me.Label37.Visible = False
        Me.Label37.Width = 3.166666!
        '
        'PG14
        '
        Me.PG14.Border.BottomColor = System.Drawing.Color.Black
        Me.PG14.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.PG14.Border.LeftColor = System.Drawing.Color.Black
        Me.PG14.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.PG14.Border.RightColor = System.Drawing.Color.Black
        Me.PG14.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.PG14.Border.TopColor = System.Drawing.Color.Black
        Me.PG14.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.PG14.Height = 0.21875!
        Me.PG14.HyperLink = Nothing
        Me.PG14.Left = 0.307292!
        Me.PG14.MultiLine = False
        Me.PG14.Name = "PG14"
        Me.PG14.Style = "ddo-char-set: 2; text-align: left; font-size: 12pt; font-family: WorkOffice OCR-B" &
"; "
        Me.PG14.Text = ""
        Me.PG14.Top = 2.947917!
        Me.PG14.Width = 8.015083!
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
        Me.Makuleras.Height = 0.1770833!
        Me.Makuleras.HyperLink = Nothing
        Me.Makuleras.Left = 2.869792!
        Me.Makuleras.Name = "Makuleras"
        Me.Makuleras.Style = "text-align: right; "
        Me.Makuleras.Text = "Makuleras"
        Me.Makuleras.Top = 2.947917!
        Me.Makuleras.Visible = False
        Me.Makuleras.Width = 1.072917!
        '
        'pgocr_Label71
        '
        Me.pgocr_Label71.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Label71.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label71.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Label71.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label71.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Label71.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label71.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Label71.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label71.Height = 0.2416667!
        Me.pgocr_Label71.HyperLink = Nothing
        Me.pgocr_Label71.Left = 0.515625!
        Me.pgocr_Label71.Name = "pgocr_Label71"
        Me.pgocr_Label71.Style = "font-weight: bold; font-size: 9pt; font-family: Verdana; "
        Me.pgocr_Label71.Text = "Förfallodatum:"
        Me.pgocr_Label71.Top = 1.230556!
        Me.pgocr_Label71.Width = 2.063889!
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
        Me.Avinummer.Height = 0.1979167!
        Me.Avinummer.HyperLink = Nothing
        Me.Avinummer.Left = 0.515625!
        Me.Avinummer.Name = "Avinummer"
        Me.Avinummer.Style = "font-size: 9pt; font-family: Verdana; "
        Me.Avinummer.Text = Nothing
        Me.Avinummer.Top = 0.5260418!
        Me.Avinummer.Width = 2.291667!
        '
        'pgocr_Shape1
        '
        Me.pgocr_Shape1.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Shape1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Shape1.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Shape1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Shape1.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Shape1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Shape1.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Shape1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Shape1.Height = 0.4583333!
        Me.pgocr_Shape1.Left = 3.984375!
        Me.pgocr_Shape1.Name = "pgocr_Shape1"
        Me.pgocr_Shape1.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(9.999999!, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
        Me.pgocr_Shape1.Top = 0.21875!
        Me.pgocr_Shape1.Width = 2.25!
        '
        'pgocr_Label33
        '
        Me.pgocr_Label33.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Label33.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label33.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Label33.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label33.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Label33.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label33.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Label33.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label33.Height = 0.1895833!
        Me.pgocr_Label33.HyperLink = Nothing
        Me.pgocr_Label33.Left = 0.515625!
        Me.pgocr_Label33.Name = "pgocr_Label33"
        Me.pgocr_Label33.Style = "font-weight: bold; font-size: 9pt; font-family: Verdana; "
        Me.pgocr_Label33.Text = "Hyresobjektsnr:"
        Me.pgocr_Label33.Top = 0.7930555!
        Me.pgocr_Label33.Width = 1.427083!
        '
        'pgocr_Image4
        '
        Me.pgocr_Image4.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Image4.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Image4.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Image4.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Image4.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Image4.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Image4.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Image4.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Image4.Height = 0.2416667!
        Me.pgocr_Image4.HyperLink = Nothing
        Me.pgocr_Image4.Image = CType(resources.GetObject("pgocr_Image4.Image"), System.Drawing.Image)
        Me.pgocr_Image4.ImageData = CType(resources.GetObject("pgocr_Image4.ImageData"), System.IO.Stream)
        Me.pgocr_Image4.Left = 0.234375!
        Me.pgocr_Image4.LineColor = System.Drawing.Color.Black
        Me.pgocr_Image4.LineWeight = 1.0!
        Me.pgocr_Image4.Name = "pgocr_Image4"
        Me.pgocr_Image4.SizeMode = GrapeCity.ActiveReports.SectionReportModel.SizeModes.Zoom
        Me.pgocr_Image4.Top = 0.0!
        Me.pgocr_Image4.Width = 1.091667!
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
        Me.Hyresobjektnamn.Height = 0.2083333!
        Me.Hyresobjektnamn.HyperLink = Nothing
        Me.Hyresobjektnamn.Left = 0.515625!
        Me.Hyresobjektnamn.Name = "Hyresobjektnamn"
        Me.Hyresobjektnamn.Style = "font-size: 9pt; font-family: Verdana; "
        Me.Hyresobjektnamn.Text = Nothing
        Me.Hyresobjektnamn.Top = 0.953125!
        Me.Hyresobjektnamn.Width = 2.28125!
        '
        'pgocr_Label61
        '
        Me.pgocr_Label61.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Label61.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label61.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Label61.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label61.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Label61.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label61.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Label61.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label61.Height = 0.2604167!
        Me.pgocr_Label61.HyperLink = Nothing
        Me.pgocr_Label61.Left = 0.2552083!
        Me.pgocr_Label61.Name = "pgocr_Label61"
        Me.pgocr_Label61.Style = "font-weight: bold; font-size: 7pt; "
        Me.pgocr_Label61.Text = "I FÄLTET NEDAN FÅR ANTECKNINGAR INTE GÖRAS RESERVERAT FÖR PLUSGIROT"
        Me.pgocr_Label61.Top = 2.541667!
        Me.pgocr_Label61.Width = 2.40625!
        '
        'pgocr_Label24
        '
        Me.pgocr_Label24.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Label24.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label24.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Label24.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label24.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Label24.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label24.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Label24.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label24.Height = 0.1979167!
        Me.pgocr_Label24.HyperLink = Nothing
        Me.pgocr_Label24.Left = 4.005208!
        Me.pgocr_Label24.Name = "pgocr_Label24"
        Me.pgocr_Label24.Style = "font-weight: bold; font-size: 11.5pt; "
        Me.pgocr_Label24.Text = "INBETALNING/GIRERING   C"
        Me.pgocr_Label24.Top = 0.04166676!
        Me.pgocr_Label24.Width = 2.239583!
        '
        'HG1
        '
        Me.HG1.Border.BottomColor = System.Drawing.Color.Black
        Me.HG1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.HG1.Border.LeftColor = System.Drawing.Color.Black
        Me.HG1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.HG1.Border.RightColor = System.Drawing.Color.Black
        Me.HG1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.HG1.Border.TopColor = System.Drawing.Color.Black
        Me.HG1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.HG1.CanGrow = False
        Me.HG1.Height = 0.6458333!
        Me.HG1.Left = 4.026042!
        Me.HG1.Name = "HG1"
        Me.HG1.Style = "font-size: 6.75pt; font-family: Verdana; "
        Me.HG1.Text = Nothing
        Me.HG1.Top = 1.489583!
        Me.HG1.Width = 2.447917!
        '
        'pgocr_Label32
        '
        Me.pgocr_Label32.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Label32.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label32.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Label32.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label32.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Label32.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label32.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Label32.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label32.Height = 0.1791667!
        Me.pgocr_Label32.HyperLink = Nothing
        Me.pgocr_Label32.Left = 0.515625!
        Me.pgocr_Label32.Name = "pgocr_Label32"
        Me.pgocr_Label32.Style = "font-weight: bold; font-size: 9pt; font-family: Verdana; "
        Me.pgocr_Label32.Text = "Avinummer:"
        Me.pgocr_Label32.Top = 0.3659723!
        Me.pgocr_Label32.Width = 1.672222!
        '
        'pgocr_Label34
        '
        Me.pgocr_Label34.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Label34.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label34.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Label34.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label34.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Label34.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label34.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Label34.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label34.Height = 0.1458333!
        Me.pgocr_Label34.HyperLink = Nothing
        Me.pgocr_Label34.Left = 3.223958!
        Me.pgocr_Label34.Name = "pgocr_Label34"
        Me.pgocr_Label34.Style = "font-weight: bold; font-size: 7pt; "
        Me.pgocr_Label34.Text = "Svenska kronor"
        Me.pgocr_Label34.Top = 2.6875!
        Me.pgocr_Label34.Width = 0.7708333!
        '
        'pgocr_Line5
        '
        Me.pgocr_Line5.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Line5.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line5.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Line5.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line5.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Line5.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line5.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Line5.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line5.Height = 0.0!
        Me.pgocr_Line5.Left = 0.265625!
        Me.pgocr_Line5.LineWeight = 1.0!
        Me.pgocr_Line5.Name = "pgocr_Line5"
        Me.pgocr_Line5.Top = 2.510417!
        Me.pgocr_Line5.Width = 6.958333!
        Me.pgocr_Line5.X1 = 0.265625!
        Me.pgocr_Line5.X2 = 7.223958!
        Me.pgocr_Line5.Y1 = 2.510417!
        Me.pgocr_Line5.Y2 = 2.510417!
        '
        'Postgiro
        '
        Me.Postgiro.Border.BottomColor = System.Drawing.Color.Black
        Me.Postgiro.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Postgiro.Border.LeftColor = System.Drawing.Color.Black
        Me.Postgiro.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Postgiro.Border.RightColor = System.Drawing.Color.Black
        Me.Postgiro.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Postgiro.Border.TopColor = System.Drawing.Color.Black
        Me.Postgiro.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Postgiro.Height = 0.2083333!
        Me.Postgiro.HyperLink = Nothing
        Me.Postgiro.Left = 3.994792!
        Me.Postgiro.Name = "Postgiro"
        Me.Postgiro.Style = "font-weight: bold; font-size: 11.5pt; "
        Me.Postgiro.Text = Nothing
        Me.Postgiro.Top = 0.3958334!
        Me.Postgiro.Width = 1.21875!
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
        Me.Betalningsmottagare.Height = 0.3854167!
        Me.Betalningsmottagare.HyperLink = Nothing
        Me.Betalningsmottagare.Left = 4.026042!
        Me.Betalningsmottagare.Name = "Betalningsmottagare"
        Me.Betalningsmottagare.Style = "font-size: 8.25pt; font-family: Verdana; "
        Me.Betalningsmottagare.Text = Nothing
        Me.Betalningsmottagare.Top = 0.875!
        Me.Betalningsmottagare.Width = 2.114583!
        '
        'pgocr_FromPostgiro
        '
        Me.pgocr_FromPostgiro.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_FromPostgiro.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_FromPostgiro.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_FromPostgiro.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_FromPostgiro.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_FromPostgiro.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_FromPostgiro.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_FromPostgiro.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_FromPostgiro.Height = 0.21875!
        Me.pgocr_FromPostgiro.HyperLink = Nothing
        Me.pgocr_FromPostgiro.Left = 4.057292!
        Me.pgocr_FromPostgiro.Name = "pgocr_FromPostgiro"
        Me.pgocr_FromPostgiro.Style = "ddo-char-set: 1; font-size: 8pt; "
        Me.pgocr_FromPostgiro.Text = Nothing
        Me.pgocr_FromPostgiro.Top = 2.28125!
        Me.pgocr_FromPostgiro.Width = 1.84375!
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
        Me.pgocr_Line11.Height = 2.291667!
        Me.pgocr_Line11.Left = 3.984375!
        Me.pgocr_Line11.LineWeight = 1.0!
        Me.pgocr_Line11.Name = "pgocr_Line11"
        Me.pgocr_Line11.Top = 0.21875!
        Me.pgocr_Line11.Width = 0.0!
        Me.pgocr_Line11.X1 = 3.984375!
        Me.pgocr_Line11.X2 = 3.984375!
        Me.pgocr_Line11.Y1 = 0.21875!
        Me.pgocr_Line11.Y2 = 2.510417!
        '
        'pgocr_Label47
        '
        Me.pgocr_Label47.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Label47.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label47.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Label47.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label47.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Label47.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label47.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Label47.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label47.Height = 0.1458333!
        Me.pgocr_Label47.HyperLink = Nothing
        Me.pgocr_Label47.Left = 3.994792!
        Me.pgocr_Label47.Name = "pgocr_Label47"
        Me.pgocr_Label47.Style = "font-size: 7pt; "
        Me.pgocr_Label47.Text = "Till PlusGirokonto"
        Me.pgocr_Label47.Top = 0.2291668!
        Me.pgocr_Label47.Width = 1.208333!
        '
        'pgocr_Label48
        '
        Me.pgocr_Label48.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Label48.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label48.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Label48.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label48.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Label48.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label48.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Label48.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label48.Height = 0.1458333!
        Me.pgocr_Label48.HyperLink = Nothing
        Me.pgocr_Label48.Left = 4.026042!
        Me.pgocr_Label48.Name = "pgocr_Label48"
        Me.pgocr_Label48.Style = "font-size: 7pt; "
        Me.pgocr_Label48.Text = "Betalningsmottagare (endast namn)"
        Me.pgocr_Label48.Top = 0.71875!
        Me.pgocr_Label48.Width = 1.75!
        '
        'pgocr_Label49
        '
        Me.pgocr_Label49.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Label49.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label49.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Label49.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label49.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Label49.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label49.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Label49.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label49.Height = 0.1458333!
        Me.pgocr_Label49.HyperLink = Nothing
        Me.pgocr_Label49.Left = 4.026042!
        Me.pgocr_Label49.Name = "pgocr_Label49"
        Me.pgocr_Label49.Style = "font-size: 7pt; "
        Me.pgocr_Label49.Text = "Avsändare (namn och postadress)"
        Me.pgocr_Label49.Top = 1.333333!
        Me.pgocr_Label49.Width = 1.614583!
        '
        'pgocr_Line15
        '
        Me.pgocr_Line15.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Line15.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line15.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Line15.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line15.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Line15.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line15.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Line15.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line15.Height = 0.0!
        Me.pgocr_Line15.Left = 3.984375!
        Me.pgocr_Line15.LineWeight = 1.0!
        Me.pgocr_Line15.Name = "pgocr_Line15"
        Me.pgocr_Line15.Top = 1.291667!
        Me.pgocr_Line15.Width = 3.239583!
        Me.pgocr_Line15.X1 = 3.984375!
        Me.pgocr_Line15.X2 = 7.223958!
        Me.pgocr_Line15.Y1 = 1.291667!
        Me.pgocr_Line15.Y2 = 1.291667!
        '
        'pgocr_Label53
        '
        Me.pgocr_Label53.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Label53.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label53.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Label53.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label53.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Label53.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label53.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Label53.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label53.Height = 0.1458333!
        Me.pgocr_Label53.HyperLink = Nothing
        Me.pgocr_Label53.Left = 5.338542!
        Me.pgocr_Label53.Name = "pgocr_Label53"
        Me.pgocr_Label53.Style = "font-size: 7pt; "
        Me.pgocr_Label53.Text = "Avgift"
        Me.pgocr_Label53.Top = 0.2708334!
        Me.pgocr_Label53.Width = 0.3229167!
        '
        'pgocr_Line16
        '
        Me.pgocr_Line16.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Line16.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line16.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Line16.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line16.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Line16.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line16.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Line16.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line16.Height = 1.239584!
        Me.pgocr_Line16.Left = 6.234375!
        Me.pgocr_Line16.LineWeight = 1.0!
        Me.pgocr_Line16.Name = "pgocr_Line16"
        Me.pgocr_Line16.Top = 0.05208338!
        Me.pgocr_Line16.Width = 0.0!
        Me.pgocr_Line16.X1 = 6.234375!
        Me.pgocr_Line16.X2 = 6.234375!
        Me.pgocr_Line16.Y1 = 0.05208338!
        Me.pgocr_Line16.Y2 = 1.291667!
        '
        'pgocr_Label54
        '
        Me.pgocr_Label54.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Label54.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label54.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Label54.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label54.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Label54.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label54.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Label54.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label54.Height = 0.1458333!
        Me.pgocr_Label54.HyperLink = Nothing
        Me.pgocr_Label54.Left = 6.244792!
        Me.pgocr_Label54.Name = "pgocr_Label54"
        Me.pgocr_Label54.Style = "font-size: 7pt; "
        Me.pgocr_Label54.Text = "Kassastämpel"
        Me.pgocr_Label54.Top = 0.2708334!
        Me.pgocr_Label54.Width = 0.75!
        '
        'pgocr_Label55
        '
        Me.pgocr_Label55.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Label55.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label55.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Label55.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label55.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Label55.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label55.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Label55.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label55.Height = 0.1458333!
        Me.pgocr_Label55.HyperLink = Nothing
        Me.pgocr_Label55.Left = 6.244792!
        Me.pgocr_Label55.Name = "pgocr_Label55"
        Me.pgocr_Label55.Style = "font-size: 7pt; "
        Me.pgocr_Label55.Text = "Kod 1"
        Me.pgocr_Label55.Top = 0.09375!
        Me.pgocr_Label55.Width = 0.6354167!
        '
        'pgocr_Label56
        '
        Me.pgocr_Label56.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Label56.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label56.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Label56.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label56.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Label56.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label56.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Label56.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label56.Height = 0.9479167!
        Me.pgocr_Label56.HyperLink = Nothing
        Me.pgocr_Label56.Left = 6.463542!
        Me.pgocr_Label56.Name = "pgocr_Label56"
        Me.pgocr_Label56.Style = "color: rgb(64,64,64); font-weight: bold; font-size: 56.5pt; "
        Me.pgocr_Label56.Text = "C"
        Me.pgocr_Label56.Top = 1.1875!
        Me.pgocr_Label56.Width = 0.8020833!
        '
        'pgocr_Line17
        '
        Me.pgocr_Line17.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Line17.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line17.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Line17.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line17.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Line17.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line17.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Line17.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line17.Height = 0.0!
        Me.pgocr_Line17.Left = 0.265625!
        Me.pgocr_Line17.LineWeight = 1.0!
        Me.pgocr_Line17.Name = "pgocr_Line17"
        Me.pgocr_Line17.Top = 2.145833!
        Me.pgocr_Line17.Width = 6.958333!
        Me.pgocr_Line17.X1 = 0.265625!
        Me.pgocr_Line17.X2 = 7.223958!
        Me.pgocr_Line17.Y1 = 2.145833!
        Me.pgocr_Line17.Y2 = 2.145833!
        '
        'pgocr_Label57
        '
        Me.pgocr_Label57.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Label57.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label57.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Label57.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label57.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Label57.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label57.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Label57.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label57.Height = 0.1458333!
        Me.pgocr_Label57.HyperLink = Nothing
        Me.pgocr_Label57.Left = 4.036458!
        Me.pgocr_Label57.Name = "pgocr_Label57"
        Me.pgocr_Label57.Style = "font-size: 7pt; "
        Me.pgocr_Label57.Text = "Eget kontonr vid girering"
        Me.pgocr_Label57.Top = 2.15625!
        Me.pgocr_Label57.Width = 1.614583!
        '
        'pgocr_Label58
        '
        Me.pgocr_Label58.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Label58.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label58.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Label58.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label58.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Label58.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label58.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Label58.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label58.Height = 0.2604167!
        Me.pgocr_Label58.HyperLink = Nothing
        Me.pgocr_Label58.Left = 0.2552083!
        Me.pgocr_Label58.Name = "pgocr_Label58"
        Me.pgocr_Label58.Style = "font-weight: bold; font-size: 7pt; "
        Me.pgocr_Label58.Text = "Meddelanden till betalningsmottagaren kan inte lämnas på denna blankett"
        Me.pgocr_Label58.Top = 2.166667!
        Me.pgocr_Label58.Width = 1.96875!
        '
        'pgocr_Label59
        '
        Me.pgocr_Label59.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Label59.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label59.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Label59.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label59.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Label59.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label59.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Label59.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label59.Height = 0.1458333!
        Me.pgocr_Label59.HyperLink = Nothing
        Me.pgocr_Label59.Left = 3.255208!
        Me.pgocr_Label59.Name = "pgocr_Label59"
        Me.pgocr_Label59.Style = "font-weight: bold; font-size: 7pt; "
        Me.pgocr_Label59.Text = "Belopp (får inte ändras)"
        Me.pgocr_Label59.Top = 2.53125!
        Me.pgocr_Label59.Width = 1.166667!
        '
        'pgocr_Label60
        '
        Me.pgocr_Label60.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Label60.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label60.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Label60.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label60.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Label60.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label60.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Label60.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label60.Height = 0.1458333!
        Me.pgocr_Label60.HyperLink = Nothing
        Me.pgocr_Label60.Left = 4.098958!
        Me.pgocr_Label60.Name = "pgocr_Label60"
        Me.pgocr_Label60.Style = "font-weight: bold; font-size: 7pt; "
        Me.pgocr_Label60.Text = "öre"
        Me.pgocr_Label60.Top = 2.6875!
        Me.pgocr_Label60.Width = 0.375!
        '
        'pgocr_Shape2
        '
        Me.pgocr_Shape2.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Shape2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Shape2.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Shape2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Shape2.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Shape2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Shape2.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Shape2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Shape2.Height = 0.15625!
        Me.pgocr_Shape2.Left = 3.203125!
        Me.pgocr_Shape2.Name = "pgocr_Shape2"
        Me.pgocr_Shape2.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(9.999999!, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
        Me.pgocr_Shape2.Top = 2.510417!
        Me.pgocr_Shape2.Width = 1.177083!
        '
        'pgocr_Line18
        '
        Me.pgocr_Line18.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Line18.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line18.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Line18.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line18.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Line18.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line18.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Line18.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line18.Height = 0.145833!
        Me.pgocr_Line18.Left = 3.994792!
        Me.pgocr_Line18.LineWeight = 1.0!
        Me.pgocr_Line18.Name = "pgocr_Line18"
        Me.pgocr_Line18.Top = 2.671875!
        Me.pgocr_Line18.Width = 0.0!
        Me.pgocr_Line18.X1 = 3.994792!
        Me.pgocr_Line18.X2 = 3.994792!
        Me.pgocr_Line18.Y1 = 2.671875!
        Me.pgocr_Line18.Y2 = 2.817708!
        '
        'pgocr_Line19
        '
        Me.pgocr_Line19.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Line19.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line19.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Line19.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line19.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Line19.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line19.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Line19.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line19.Height = 0.135416!
        Me.pgocr_Line19.Left = 3.203!
        Me.pgocr_Line19.LineWeight = 1.0!
        Me.pgocr_Line19.Name = "pgocr_Line19"
        Me.pgocr_Line19.Top = 2.666667!
        Me.pgocr_Line19.Width = 0.0!
        Me.pgocr_Line19.X1 = 3.203!
        Me.pgocr_Line19.X2 = 3.203!
        Me.pgocr_Line19.Y1 = 2.666667!
        Me.pgocr_Line19.Y2 = 2.802083!
        '
        'pgocr_Line20
        '
        Me.pgocr_Line20.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Line20.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line20.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Line20.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line20.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Line20.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line20.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Line20.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line20.Height = 0.135416!
        Me.pgocr_Line20.Left = 4.385417!
        Me.pgocr_Line20.LineWeight = 1.0!
        Me.pgocr_Line20.Name = "pgocr_Line20"
        Me.pgocr_Line20.Top = 2.666667!
        Me.pgocr_Line20.Width = 0.0!
        Me.pgocr_Line20.X1 = 4.385417!
        Me.pgocr_Line20.X2 = 4.385417!
        Me.pgocr_Line20.Y1 = 2.666667!
        Me.pgocr_Line20.Y2 = 2.802083!
        '
        'pgocr_Label62
        '
        Me.pgocr_Label62.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Label62.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label62.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Label62.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label62.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Label62.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label62.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Label62.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label62.Height = 0.2604167!
        Me.pgocr_Label62.HyperLink = Nothing
        Me.pgocr_Label62.Left = 4.526042!
        Me.pgocr_Label62.Name = "pgocr_Label62"
        Me.pgocr_Label62.Style = "font-weight: bold; font-size: 7pt; "
        Me.pgocr_Label62.Text = "I FÄLTET NEDAN FÅR ANTECKNINGAR INTE GÖRAS RESERVERAT FÖR PLUSGIROT"
        Me.pgocr_Label62.Top = 2.541667!
        Me.pgocr_Label62.Width = 2.40625!
        '
        'pgocr_Line22
        '
        Me.pgocr_Line22.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Line22.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line22.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Line22.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line22.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Line22.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line22.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Line22.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line22.Height = 0.0!
        Me.pgocr_Line22.Left = 4.384999!
        Me.pgocr_Line22.LineWeight = 1.0!
        Me.pgocr_Line22.Name = "pgocr_Line22"
        Me.pgocr_Line22.Top = 2.807292!
        Me.pgocr_Line22.Width = 3.364585!
        Me.pgocr_Line22.X1 = 4.384999!
        Me.pgocr_Line22.X2 = 7.749584!
        Me.pgocr_Line22.Y1 = 2.807292!
        Me.pgocr_Line22.Y2 = 2.807292!
        '
        'pgocr_Line23
        '
        Me.pgocr_Line23.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Line23.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line23.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Line23.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line23.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Line23.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line23.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Line23.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line23.Height = 0.4583334!
        Me.pgocr_Line23.Left = 5.296875!
        Me.pgocr_Line23.LineWeight = 1.0!
        Me.pgocr_Line23.Name = "pgocr_Line23"
        Me.pgocr_Line23.Top = 0.21875!
        Me.pgocr_Line23.Width = 0.0!
        Me.pgocr_Line23.X1 = 5.296875!
        Me.pgocr_Line23.X2 = 5.296875!
        Me.pgocr_Line23.Y1 = 0.21875!
        Me.pgocr_Line23.Y2 = 0.6770834!
        '
        'pgocr_Label72
        '
        Me.pgocr_Label72.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Label72.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label72.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Label72.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label72.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Label72.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label72.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Label72.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Label72.Height = 0.2!
        Me.pgocr_Label72.HyperLink = Nothing
        Me.pgocr_Label72.Left = 0.515625!
        Me.pgocr_Label72.Name = "pgocr_Label72"
        Me.pgocr_Label72.Style = "font-weight: bold; font-size: 9pt; font-family: Verdana; "
        Me.pgocr_Label72.Text = "Avser period:"
        Me.pgocr_Label72.Top = 1.657639!
        Me.pgocr_Label72.Width = 1.622917!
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
        Me.ffdatum.Height = 0.1979167!
        Me.ffdatum.HyperLink = Nothing
        Me.ffdatum.Left = 0.515625!
        Me.ffdatum.Name = "ffdatum"
        Me.ffdatum.Style = "font-size: 9pt; font-family: Verdana; "
        Me.ffdatum.Text = Nothing
        Me.ffdatum.Top = 1.390625!
        Me.ffdatum.Width = 2.6875!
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
        Me.period.Height = 0.2083333!
        Me.period.HyperLink = Nothing
        Me.period.Left = 0.515625!
        Me.period.Name = "period"
        Me.period.Style = "font-size: 9pt; font-family: Verdana; "
        Me.period.Text = Nothing
        Me.period.Top = 1.817708!
        Me.period.Width = 2.791667!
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
        Me.pgocr_Label75.Height = 1.104167!
        Me.pgocr_Label75.HyperLink = Nothing
        Me.pgocr_Label75.Left = 0.234375!
        Me.pgocr_Label75.Name = "pgocr_Label75"
        Me.pgocr_Label75.Style = "font-weight: bold; font-size: 7pt; "
        Me.pgocr_Label75.Text = "Bl 2021.04 OSE"
        Me.pgocr_Label75.Top = 1.416667!
        Me.pgocr_Label75.Width = 0.1541667!
        '
        'pgocr_Line24
        '
        Me.pgocr_Line24.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Line24.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line24.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Line24.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line24.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Line24.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line24.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Line24.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line24.Height = 0.0!
        Me.pgocr_Line24.Left = 0.265625!
        Me.pgocr_Line24.LineWeight = 1.0!
        Me.pgocr_Line24.Name = "pgocr_Line24"
        Me.pgocr_Line24.Top = 0.21875!
        Me.pgocr_Line24.Width = 6.989583!
        Me.pgocr_Line24.X1 = 7.255208!
        Me.pgocr_Line24.X2 = 0.265625!
        Me.pgocr_Line24.Y1 = 0.21875!
        Me.pgocr_Line24.Y2 = 0.21875!
        '
        'pgocr_Line123
        '
        Me.pgocr_Line123.Border.BottomColor = System.Drawing.Color.Black
        Me.pgocr_Line123.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line123.Border.LeftColor = System.Drawing.Color.Black
        Me.pgocr_Line123.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line123.Border.RightColor = System.Drawing.Color.Black
        Me.pgocr_Line123.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line123.Border.TopColor = System.Drawing.Color.Black
        Me.pgocr_Line123.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pgocr_Line123.Height = 0.0!
        Me.pgocr_Line123.Left = 0.265625!
        Me.pgocr_Line123.LineWeight = 1.0!
        Me.pgocr_Line123.Name = "pgocr_Line123"
        Me.pgocr_Line123.Top = 2.807292!
        Me.pgocr_Line123.Width = 2.9375!
        Me.pgocr_Line123.X1 = 0.265625!
        Me.pgocr_Line123.X2 = 3.203125!
        Me.pgocr_Line123.Y1 = 2.807292!
        Me.pgocr_Line123.Y2 = 2.807292!
        '
        'pgocrkort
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
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: inherit; font-style: inherit; font-variant: inherit; font-weight: bold; fo" &
        "nt-size: 16pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-style: italic; font-variant: inherit; font-weight: bol" &
        "d; font-size: 14pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: inherit; font-style: inherit; font-variant: inherit; font-weight: bold; fo" &
        "nt-size: 13pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading3", "Normal"))
        CType(Me.Label37, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PG14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Makuleras, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pgocr_Label71, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Avinummer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pgocr_Label33, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pgocr_Image4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Hyresobjektnamn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pgocr_Label61, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pgocr_Label24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HG1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pgocr_Label32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pgocr_Label34, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Postgiro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Betalningsmottagare, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pgocr_FromPostgiro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pgocr_Label47, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pgocr_Label48, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pgocr_Label49, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pgocr_Label53, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pgocr_Label54, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pgocr_Label55, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pgocr_Label56, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pgocr_Label57, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pgocr_Label58, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pgocr_Label59, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pgocr_Label60, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pgocr_Label62, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pgocr_Label72, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ffdatum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.period, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pgocr_Label75, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
