Partial Public Class PGAvi3delad

    Inherits GrapeCity.ActiveReports.SectionReport

    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PGAvi3delad))
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.Label49 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label37 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Aviadress2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Picture1 = New GrapeCity.ActiveReports.SectionReportModel.Picture()
        Me.Picture = New GrapeCity.ActiveReports.SectionReportModel.Picture()
        Me.Aviadress3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Aviadress1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Avinummer1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.FF1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Avibelopp1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.HO1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Period1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label22 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label23 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label24 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.PG1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pg_Line11 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.pg_Label65_1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pg_Image4 = New GrapeCity.ActiveReports.SectionReportModel.Picture()
        Me.OCR1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pg_Label64_1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Belopp1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Mott1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pg_FromPostgiro = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pg_Ore = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pg_Label59 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pg_Label28 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pg_Label34 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pg_Line5 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.pg_Label47 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pg_Label48 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pg_Label49 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pg_Line14 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.pg_Line15 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.pg_Label50 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pg_Label66 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pg_Label67 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pg_Line16 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.pg_Label68 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pg_Line18 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.pg_Line19 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.pg_Line20 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.pg_Line21 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.pg_Label69 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pg_Label72 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.pg_line1111 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.pg_Line2 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Label31 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label28 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.PG2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Line = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Label3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.OCR2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label5 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Belopp2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Mott2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label6 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Line1 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Label7 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label8 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label9 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label10 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label11 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label12 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label13 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Avinummer2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.FF2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Avibelopp2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.HO2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Period2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label16 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label17 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label25 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label26 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label27 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label29 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label30 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Line2 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line3 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line4 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line5 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line6 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line7 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line8 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line9 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Label32 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Line10 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line11 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line12 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line13 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line14 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line15 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line16 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line17 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line18 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line19 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line20 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line21 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Avinummer3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.FF3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Avibelopp3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.HO3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Period3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label18 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label19 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label20 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label21 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label33 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label34 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label35 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label36 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.PG3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Mott3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label38 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label14 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label15 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Belopp3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label39 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label40 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.OCR3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label41 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label42 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label43 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label44 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label45 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label46 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label47 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label48 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.PageHeader = New GrapeCity.ActiveReports.SectionReportModel.PageHeader()
        Me.PageFooter = New GrapeCity.ActiveReports.SectionReportModel.PageFooter()
        CType(Me.Label49, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label37, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Aviadress2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Aviadress3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Aviadress1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Avinummer1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FF1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Avibelopp1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HO1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Period1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PG1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pg_Label65_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pg_Image4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OCR1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pg_Label64_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Belopp1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Mott1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pg_FromPostgiro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pg_Ore, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pg_Label59, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pg_Label28, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pg_Label34, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pg_Label47, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pg_Label48, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pg_Label49, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pg_Label50, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pg_Label66, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pg_Label67, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pg_Label68, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pg_Label69, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pg_Label72, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label31, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label28, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PG2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OCR2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Belopp2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Mott2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Avinummer2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FF2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Avibelopp2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HO2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Period2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label26, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label27, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label29, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label30, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label32, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Avinummer3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FF3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Avibelopp3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HO3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Period3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label33, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label34, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label35, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label36, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PG3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Mott3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label38, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Belopp3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label39, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label40, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OCR3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label41, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label42, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label43, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label44, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label45, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label46, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label47, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label48, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.ColumnSpacing = 0.0!
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label49, Me.Label37, Me.Label4, Me.Aviadress2, Me.Picture1, Me.Picture, Me.Aviadress3, Me.Aviadress1, Me.Avinummer1, Me.FF1, Me.Avibelopp1, Me.HO1, Me.Period1, Me.Label22, Me.Label23, Me.Label24, Me.PG1, Me.pg_Line11, Me.pg_Label65_1, Me.pg_Image4, Me.OCR1, Me.pg_Label64_1, Me.Belopp1, Me.Mott1, Me.pg_FromPostgiro, Me.pg_Ore, Me.pg_Label59, Me.pg_Label28, Me.pg_Label34, Me.pg_Line5, Me.pg_Label47, Me.pg_Label48, Me.pg_Label49, Me.pg_Line14, Me.pg_Line15, Me.pg_Label50, Me.pg_Label66, Me.pg_Label67, Me.pg_Line16, Me.pg_Label68, Me.pg_Line18, Me.pg_Line19, Me.pg_Line20, Me.pg_Line21, Me.pg_Label69, Me.pg_Label72, Me.pg_line1111, Me.pg_Line2, Me.Label31, Me.Label28, Me.PG2, Me.Line, Me.Label3, Me.OCR2, Me.Label5, Me.Belopp2, Me.Mott2, Me.Label6, Me.Line1, Me.Label7, Me.Label8, Me.Label9, Me.Label10, Me.Label11, Me.Label12, Me.Label13, Me.Avinummer2, Me.FF2, Me.Avibelopp2, Me.HO2, Me.Period2, Me.Label16, Me.Label17, Me.Label25, Me.Label26, Me.Label27, Me.Label29, Me.Label30, Me.Line2, Me.Line3, Me.Line4, Me.Line5, Me.Line6, Me.Line7, Me.Line8, Me.Line9, Me.Label32, Me.Line10, Me.Line11, Me.Line12, Me.Line13, Me.Line14, Me.Line15, Me.Line16, Me.Line17, Me.Line18, Me.Line19, Me.Line20, Me.Line21, Me.Avinummer3, Me.FF3, Me.Avibelopp3, Me.HO3, Me.Period3, Me.Label18, Me.Label19, Me.Label20, Me.Label21, Me.Label33, Me.Label34, Me.Label35, Me.Label36, Me.PG3, Me.Label, Me.Mott3, Me.Label38, Me.Label2, Me.Label14, Me.Label15, Me.Belopp3, Me.Label39, Me.Label40, Me.Label1, Me.OCR3, Me.Label41, Me.Label42, Me.Label43, Me.Label44, Me.Label45, Me.Label46, Me.Label47, Me.Label48})
        Me.Detail.Height = 10.93109!
        Me.Detail.Name = "Detail"
        '
        'Label49
        '
        Me.Label49.Border.BottomColor = System.Drawing.Color.Black
        Me.Label49.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label49.Border.LeftColor = System.Drawing.Color.Black
        Me.Label49.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label49.Border.RightColor = System.Drawing.Color.Black
        Me.Label49.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label49.Border.TopColor = System.Drawing.Color.Black
        Me.Label49.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label49.Height = 2.302083!
        Me.Label49.HyperLink = Nothing
        Me.Label49.Left = 3.03125!
        Me.Label49.Name = "Label49"
        Me.Label49.Style = "color: Silver; font-size: 150pt; font-family: Verdana; "
        Me.Label49.Text = "3"
        Me.Label49.Top = 7.919451!
        Me.Label49.Visible = False
        Me.Label49.Width = 2.75!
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
        Me.Label37.Height = 2.302083!
        Me.Label37.HyperLink = Nothing
        Me.Label37.Left = 3.03125!
        Me.Label37.Name = "Label37"
        Me.Label37.Style = "color: Silver; font-size: 150pt; font-family: Verdana; "
        Me.Label37.Text = "2"
        Me.Label37.Top = 3.969328!
        Me.Label37.Visible = False
        Me.Label37.Width = 2.75!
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
        Me.Label4.Height = 2.302083!
        Me.Label4.HyperLink = Nothing
        Me.Label4.Left = 3.03125!
        Me.Label4.Name = "Label4"
        Me.Label4.Style = "color: Silver; font-size: 150pt; font-family: Verdana; "
        Me.Label4.Text = "1"
        Me.Label4.Top = 0.2291667!
        Me.Label4.Visible = False
        Me.Label4.Width = 2.75!
        '
        'Aviadress2
        '
        Me.Aviadress2.Border.BottomColor = System.Drawing.Color.Black
        Me.Aviadress2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Aviadress2.Border.LeftColor = System.Drawing.Color.Black
        Me.Aviadress2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Aviadress2.Border.RightColor = System.Drawing.Color.Black
        Me.Aviadress2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Aviadress2.Border.TopColor = System.Drawing.Color.Black
        Me.Aviadress2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Aviadress2.Height = 0.6979167!
        Me.Aviadress2.HyperLink = Nothing
        Me.Aviadress2.Left = 4.367208!
        Me.Aviadress2.Name = "Aviadress2"
        Me.Aviadress2.Style = "ddo-char-set: 0; text-align: left; font-size: 6.75pt; font-family: Verdana; "
        Me.Aviadress2.Text = ""
        Me.Aviadress2.Top = 5.073493!
        Me.Aviadress2.Width = 2.96875!
        '
        'Picture1
        '
        Me.Picture1.Border.BottomColor = System.Drawing.Color.Black
        Me.Picture1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Picture1.Border.LeftColor = System.Drawing.Color.Black
        Me.Picture1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Picture1.Border.RightColor = System.Drawing.Color.Black
        Me.Picture1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Picture1.Border.TopColor = System.Drawing.Color.Black
        Me.Picture1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Picture1.Height = 0.2416667!
        Me.Picture1.HyperLink = Nothing
        Me.Picture1.Image = CType(resources.GetObject("Picture1.Image"), System.Drawing.Image)
        Me.Picture1.ImageData = CType(resources.GetObject("Picture1.ImageData"), System.IO.Stream)
        Me.Picture1.Left = 0.6987368!
        Me.Picture1.LineColor = System.Drawing.Color.Black
        Me.Picture1.LineWeight = 1.0!
        Me.Picture1.Name = "Picture1"
        Me.Picture1.SizeMode = GrapeCity.ActiveReports.SectionReportModel.SizeModes.Zoom
        Me.Picture1.Top = 7.690285!
        Me.Picture1.Width = 1.091667!
        '
        'Picture
        '
        Me.Picture.Border.BottomColor = System.Drawing.Color.Black
        Me.Picture.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Picture.Border.LeftColor = System.Drawing.Color.Black
        Me.Picture.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Picture.Border.RightColor = System.Drawing.Color.Black
        Me.Picture.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Picture.Border.TopColor = System.Drawing.Color.Black
        Me.Picture.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Picture.Height = 0.2416667!
        Me.Picture.HyperLink = Nothing
        Me.Picture.Image = CType(resources.GetObject("Picture.Image"), System.Drawing.Image)
        Me.Picture.ImageData = CType(resources.GetObject("Picture.ImageData"), System.IO.Stream)
        Me.Picture.Left = 0.6987368!
        Me.Picture.LineColor = System.Drawing.Color.Black
        Me.Picture.LineWeight = 1.0!
        Me.Picture.Name = "Picture"
        Me.Picture.SizeMode = GrapeCity.ActiveReports.SectionReportModel.SizeModes.Zoom
        Me.Picture.Top = 3.74016!
        Me.Picture.Width = 1.091667!
        '
        'Aviadress3
        '
        Me.Aviadress3.Border.BottomColor = System.Drawing.Color.Black
        Me.Aviadress3.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Aviadress3.Border.LeftColor = System.Drawing.Color.Black
        Me.Aviadress3.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Aviadress3.Border.RightColor = System.Drawing.Color.Black
        Me.Aviadress3.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Aviadress3.Border.TopColor = System.Drawing.Color.Black
        Me.Aviadress3.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Aviadress3.Height = 0.6979167!
        Me.Aviadress3.HyperLink = Nothing
        Me.Aviadress3.Left = 4.367208!
        Me.Aviadress3.Name = "Aviadress3"
        Me.Aviadress3.Style = "ddo-char-set: 0; text-align: left; font-size: 6.75pt; font-family: Verdana; "
        Me.Aviadress3.Text = ""
        Me.Aviadress3.Top = 9.018132!
        Me.Aviadress3.Width = 2.96875!
        '
        'Aviadress1
        '
        Me.Aviadress1.Border.BottomColor = System.Drawing.Color.Black
        Me.Aviadress1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Aviadress1.Border.LeftColor = System.Drawing.Color.Black
        Me.Aviadress1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Aviadress1.Border.RightColor = System.Drawing.Color.Black
        Me.Aviadress1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Aviadress1.Border.TopColor = System.Drawing.Color.Black
        Me.Aviadress1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Aviadress1.Height = 0.6979167!
        Me.Aviadress1.HyperLink = Nothing
        Me.Aviadress1.Left = 4.367208!
        Me.Aviadress1.Name = "Aviadress1"
        Me.Aviadress1.Style = "ddo-char-set: 0; text-align: left; font-size: 6.75pt; font-family: Verdana; "
        Me.Aviadress1.Text = ""
        Me.Aviadress1.Top = 1.333333!
        Me.Aviadress1.Width = 2.96875!
        '
        'Avinummer1
        '
        Me.Avinummer1.Border.BottomColor = System.Drawing.Color.Black
        Me.Avinummer1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avinummer1.Border.LeftColor = System.Drawing.Color.Black
        Me.Avinummer1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avinummer1.Border.RightColor = System.Drawing.Color.Black
        Me.Avinummer1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avinummer1.Border.TopColor = System.Drawing.Color.Black
        Me.Avinummer1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avinummer1.Height = 0.1666667!
        Me.Avinummer1.HyperLink = Nothing
        Me.Avinummer1.Left = 1.690124!
        Me.Avinummer1.Name = "Avinummer1"
        Me.Avinummer1.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.Avinummer1.Text = ""
        Me.Avinummer1.Top = 0.5175532!
        Me.Avinummer1.Width = 0.9791667!
        '
        'FF1
        '
        Me.FF1.Border.BottomColor = System.Drawing.Color.Black
        Me.FF1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.FF1.Border.LeftColor = System.Drawing.Color.Black
        Me.FF1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.FF1.Border.RightColor = System.Drawing.Color.Black
        Me.FF1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.FF1.Border.TopColor = System.Drawing.Color.Black
        Me.FF1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.FF1.Height = 0.1666667!
        Me.FF1.HyperLink = Nothing
        Me.FF1.Left = 1.690124!
        Me.FF1.Name = "FF1"
        Me.FF1.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.FF1.Text = ""
        Me.FF1.Top = 0.7391743!
        Me.FF1.Width = 0.9583333!
        '
        'Avibelopp1
        '
        Me.Avibelopp1.Border.BottomColor = System.Drawing.Color.Black
        Me.Avibelopp1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avibelopp1.Border.LeftColor = System.Drawing.Color.Black
        Me.Avibelopp1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avibelopp1.Border.RightColor = System.Drawing.Color.Black
        Me.Avibelopp1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avibelopp1.Border.TopColor = System.Drawing.Color.Black
        Me.Avibelopp1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avibelopp1.Height = 0.1666667!
        Me.Avibelopp1.HyperLink = Nothing
        Me.Avibelopp1.Left = 1.690124!
        Me.Avibelopp1.Name = "Avibelopp1"
        Me.Avibelopp1.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.Avibelopp1.Text = ""
        Me.Avibelopp1.Top = 0.9607944!
        Me.Avibelopp1.Width = 0.96875!
        '
        'HO1
        '
        Me.HO1.Border.BottomColor = System.Drawing.Color.Black
        Me.HO1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.HO1.Border.LeftColor = System.Drawing.Color.Black
        Me.HO1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.HO1.Border.RightColor = System.Drawing.Color.Black
        Me.HO1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.HO1.Border.TopColor = System.Drawing.Color.Black
        Me.HO1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.HO1.Height = 0.1666667!
        Me.HO1.HyperLink = Nothing
        Me.HO1.Left = 1.690124!
        Me.HO1.Name = "HO1"
        Me.HO1.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.HO1.Text = ""
        Me.HO1.Top = 1.189879!
        Me.HO1.Width = 1.572917!
        '
        'Period1
        '
        Me.Period1.Border.BottomColor = System.Drawing.Color.Black
        Me.Period1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Period1.Border.LeftColor = System.Drawing.Color.Black
        Me.Period1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Period1.Border.RightColor = System.Drawing.Color.Black
        Me.Period1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Period1.Border.TopColor = System.Drawing.Color.Black
        Me.Period1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Period1.Height = 0.1666667!
        Me.Period1.HyperLink = Nothing
        Me.Period1.Left = 1.690124!
        Me.Period1.Name = "Period1"
        Me.Period1.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.Period1.Text = ""
        Me.Period1.Top = 1.411501!
        Me.Period1.Width = 1.572917!
        '
        'Label22
        '
        Me.Label22.Border.BottomColor = System.Drawing.Color.Black
        Me.Label22.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label22.Border.LeftColor = System.Drawing.Color.Black
        Me.Label22.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label22.Border.RightColor = System.Drawing.Color.Black
        Me.Label22.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label22.Border.TopColor = System.Drawing.Color.Black
        Me.Label22.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label22.Height = 0.1666667!
        Me.Label22.HyperLink = Nothing
        Me.Label22.Left = 0.7612368!
        Me.Label22.Name = "Label22"
        Me.Label22.Style = "ddo-char-set: 1; text-align: left; font-size: 8pt; font-family: Verdana; "
        Me.Label22.Text = "Avinummer"
        Me.Label22.Top = 0.5175532!
        Me.Label22.Width = 0.7708333!
        '
        'Label23
        '
        Me.Label23.Border.BottomColor = System.Drawing.Color.Black
        Me.Label23.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label23.Border.LeftColor = System.Drawing.Color.Black
        Me.Label23.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label23.Border.RightColor = System.Drawing.Color.Black
        Me.Label23.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label23.Border.TopColor = System.Drawing.Color.Black
        Me.Label23.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label23.Height = 0.1666667!
        Me.Label23.HyperLink = Nothing
        Me.Label23.Left = 0.7612368!
        Me.Label23.Name = "Label23"
        Me.Label23.Style = "ddo-char-set: 1; text-align: left; font-size: 8pt; font-family: Verdana; "
        Me.Label23.Text = "Förfallodatum"
        Me.Label23.Top = 0.7391743!
        Me.Label23.Width = 0.9166667!
        '
        'Label24
        '
        Me.Label24.Border.BottomColor = System.Drawing.Color.Black
        Me.Label24.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label24.Border.LeftColor = System.Drawing.Color.Black
        Me.Label24.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label24.Border.RightColor = System.Drawing.Color.Black
        Me.Label24.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label24.Border.TopColor = System.Drawing.Color.Black
        Me.Label24.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label24.Height = 0.1666667!
        Me.Label24.HyperLink = Nothing
        Me.Label24.Left = 0.7612368!
        Me.Label24.Name = "Label24"
        Me.Label24.Style = "ddo-char-set: 1; text-align: left; font-size: 8pt; font-family: Verdana; "
        Me.Label24.Text = "Avibelopp"
        Me.Label24.Top = 0.9607944!
        Me.Label24.Width = 0.6666667!
        '
        'PG1
        '
        Me.PG1.Border.BottomColor = System.Drawing.Color.Black
        Me.PG1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.PG1.Border.LeftColor = System.Drawing.Color.Black
        Me.PG1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.PG1.Border.RightColor = System.Drawing.Color.Black
        Me.PG1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.PG1.Border.TopColor = System.Drawing.Color.Black
        Me.PG1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.PG1.Height = 0.2083333!
        Me.PG1.HyperLink = Nothing
        Me.PG1.Left = 4.386236!
        Me.PG1.Name = "PG1"
        Me.PG1.Style = "font-weight: bold; font-size: 9pt; "
        Me.PG1.Text = Nothing
        Me.PG1.Top = 0.4166663!
        Me.PG1.Width = 1.416667!
        '
        'pg_Line11
        '
        Me.pg_Line11.Border.BottomColor = System.Drawing.Color.Black
        Me.pg_Line11.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pg_Line11.Border.LeftColor = System.Drawing.Color.Black
        Me.pg_Line11.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pg_Line11.Border.RightColor = System.Drawing.Color.Black
        Me.pg_Line11.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pg_Line11.Border.TopColor = System.Drawing.Color.Black
        Me.pg_Line11.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pg_Line11.Height = 2.624999!
        Me.pg_Line11.Left = 4.31332!
        Me.pg_Line11.LineWeight = 1.0!
        Me.pg_Line11.Name = "pg_Line11"
        Me.pg_Line11.Top = 0.2291678!
        Me.pg_Line11.Width = 0.0!
        Me.pg_Line11.X1 = 4.31332!
        Me.pg_Line11.X2 = 4.31332!
        Me.pg_Line11.Y1 = 0.2291678!
        Me.pg_Line11.Y2 = 2.854167!
        '
        'pg_Label65_1
        '
        Me.pg_Label65_1.Border.BottomColor = System.Drawing.Color.Black
        Me.pg_Label65_1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pg_Label65_1.Border.LeftColor = System.Drawing.Color.Black
        Me.pg_Label65_1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pg_Label65_1.Border.RightColor = System.Drawing.Color.Black
        Me.pg_Label65_1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pg_Label65_1.Border.TopColor = System.Drawing.Color.Black
        Me.pg_Label65_1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pg_Label65_1.Height = 0.21875!
        Me.pg_Label65_1.HyperLink = Nothing
        Me.pg_Label65_1.Left = 2.990405!
        Me.pg_Label65_1.Name = "pg_Label65_1"
        Me.pg_Label65_1.Style = "ddo-char-set: 2; text-align: right; font-size: 12pt; font-family: WorkOffice OCR" &
    "-B; "
        Me.pg_Label65_1.Text = "#"
        Me.pg_Label65_1.Top = 3.0!
        Me.pg_Label65_1.Width = 0.1666667!
        '
        'pg_Image4
        '
        Me.pg_Image4.Border.BottomColor = System.Drawing.Color.Black
        Me.pg_Image4.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pg_Image4.Border.LeftColor = System.Drawing.Color.Black
        Me.pg_Image4.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pg_Image4.Border.RightColor = System.Drawing.Color.Black
        Me.pg_Image4.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pg_Image4.Border.TopColor = System.Drawing.Color.Black
        Me.pg_Image4.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pg_Image4.Height = 0.2416667!
        Me.pg_Image4.HyperLink = Nothing
        Me.pg_Image4.Image = CType(resources.GetObject("pg_Image4.Image"), System.Drawing.Image)
        Me.pg_Image4.ImageData = CType(resources.GetObject("pg_Image4.ImageData"), System.IO.Stream)
        Me.pg_Image4.Left = 0.6987368!
        Me.pg_Image4.LineColor = System.Drawing.Color.Black
        Me.pg_Image4.LineWeight = 1.0!
        Me.pg_Image4.Name = "pg_Image4"
        Me.pg_Image4.SizeMode = GrapeCity.ActiveReports.SectionReportModel.SizeModes.Zoom
        Me.pg_Image4.Top = -2.34664E-08!
        Me.pg_Image4.Width = 1.091667!
        '
        'OCR1
        '
        Me.OCR1.Border.BottomColor = System.Drawing.Color.Black
        Me.OCR1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.OCR1.Border.LeftColor = System.Drawing.Color.Black
        Me.OCR1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.OCR1.Border.RightColor = System.Drawing.Color.Black
        Me.OCR1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.OCR1.Border.TopColor = System.Drawing.Color.Black
        Me.OCR1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.OCR1.Height = 0.21875!
        Me.OCR1.HyperLink = Nothing
        Me.OCR1.Left = 5.646654!
        Me.OCR1.Name = "OCR1"
        Me.OCR1.Style = "ddo-char-set: 2; text-align: right; font-size: 12pt; font-family: WorkOffice OCR" &
    "-B; "
        Me.OCR1.Text = "#02#"
        Me.OCR1.Top = 3.0!
        Me.OCR1.Width = 2.114583!
        '
        'pg_Label64_1
        '
        Me.pg_Label64_1.Border.BottomColor = System.Drawing.Color.Black
        Me.pg_Label64_1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pg_Label64_1.Border.LeftColor = System.Drawing.Color.Black
        Me.pg_Label64_1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pg_Label64_1.Border.RightColor = System.Drawing.Color.Black
        Me.pg_Label64_1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pg_Label64_1.Border.TopColor = System.Drawing.Color.Black
        Me.pg_Label64_1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.pg_Label64_1.Height = 0.21875!
        Me.pg_Label64_1.HyperLink = Nothing
        Me.pg_Label64_1.Left = 0.406004!
        Me.pg_Label64_1.Name = "pg_Label64_1"
        Me.pg_Label64_1.Style = "ddo-char-set: 2; text-align: right; font-size: 12pt; font-family: WorkOffice OCR" &
    "-B; "
        Me.pg_Label64_1.Text = "#"
        Me.pg_Label64_1.Top = 3.0!
        Me.pg_Label64_1.Width = 0.1666667!
        '
        'Belopp1
        '
        Me.Belopp1.Border.BottomColor = System.Drawing.Color.Black
        Me.Belopp1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Belopp1.Border.LeftColor = System.Drawing.Color.Black
        Me.Belopp1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
    End Sub
End Class
