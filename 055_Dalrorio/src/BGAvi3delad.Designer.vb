Partial Public Class BGAvi3delad
    Inherits GrapeCity.ActiveReports.SectionReport

    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.Label4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Shape4 = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.bg_Shape20 = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.Shape1 = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.Aviadress3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Aviadress2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Aviadress1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_Shape21 = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.Avinummer2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label22 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label23 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label24 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.FF2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Avibelopp2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_Line69 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.BG2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_Label213 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_Label208 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_Label207 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_Label121_1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_Label206 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_Shape22 = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.bg_Label216 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_Label219 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_Label203_1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Belopp2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Mott2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_Label200 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_Label204_1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_Label209 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_Label212 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_Line70 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.bg_Image6 = New GrapeCity.ActiveReports.SectionReportModel.Picture()
        Me.bg_Label217 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_Line71 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.bg_Line72 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Label28 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.HO2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Period2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label31 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Shape = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.Avinummer1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label5 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label6 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label7 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.FF1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Avibelopp1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Line = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.BG1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label11 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label12 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Picture = New GrapeCity.ActiveReports.SectionReportModel.Picture()
        Me.Label13 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label14 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label15 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label16 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label17 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label32 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label37 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.HO1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label39 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Period1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Mott1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Belopp1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label47 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label33 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label34 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label35 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Shape2 = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.Line1 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line2 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line3 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Label36 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Shape3 = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.Line4 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line5 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line6 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line7 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Shape5 = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.Label41 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label42 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label43 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label44 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label48 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label49 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label50 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label51 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label52 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label53 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label54 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label55 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label56 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label57 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Avinummer3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.FF3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Avibelopp3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Period3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.HO3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label63 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Belopp3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.BG3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Mott3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label71 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label72 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Picture1 = New GrapeCity.ActiveReports.SectionReportModel.Picture()
        Me.Label = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.AGText1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.AGText2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.AGText3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.PageHeader = New GrapeCity.ActiveReports.SectionReportModel.PageHeader()
        Me.PageFooter = New GrapeCity.ActiveReports.SectionReportModel.PageFooter()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Aviadress3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Aviadress2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Aviadress1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Avinummer2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FF2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Avibelopp2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BG2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Label213, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Label208, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Label207, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Label121_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Label206, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Label216, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Label219, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Label203_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Belopp2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Mott2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Label200, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Label204_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Label209, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Label212, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Image6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Label217, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label28, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HO2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Period2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label31, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Avinummer1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FF1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Avibelopp1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BG1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label32, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label37, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HO1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label39, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Period1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Mott1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Belopp1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label47, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label33, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label34, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label35, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label36, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label41, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label42, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label43, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label44, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label48, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label49, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label50, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label51, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label52, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label53, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label54, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label55, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label56, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label57, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Avinummer3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FF3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Avibelopp3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Period3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HO3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label63, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Belopp3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BG3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Mott3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label71, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label72, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AGText1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AGText2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AGText3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.ColumnSpacing = 0.0!
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label4, Me.Label2, Me.Label1, Me.Shape4, Me.bg_Shape20, Me.Shape1, Me.Aviadress3, Me.Aviadress2, Me.Aviadress1, Me.bg_Shape21, Me.Avinummer2, Me.Label22, Me.Label23, Me.Label24, Me.FF2, Me.Avibelopp2, Me.bg_Line69, Me.BG2, Me.bg_Label213, Me.bg_Label208, Me.bg_Label207, Me.bg_Label121_1, Me.bg_Label206, Me.bg_Shape22, Me.bg_Label216, Me.bg_Label219, Me.bg_Label203_1, Me.Belopp2, Me.Mott2, Me.bg_Label200, Me.bg_Label204_1, Me.bg_Label209, Me.bg_Label212, Me.bg_Line70, Me.bg_Image6, Me.bg_Label217, Me.bg_Line71, Me.bg_Line72, Me.Label28, Me.HO2, Me.Period2, Me.Label31, Me.Shape, Me.Avinummer1, Me.Label5, Me.Label6, Me.Label7, Me.FF1, Me.Avibelopp1, Me.Line, Me.BG1, Me.Label11, Me.Label12, Me.Picture, Me.Label13, Me.Label14, Me.Label15, Me.Label16, Me.Label17, Me.Label32, Me.Label37, Me.HO1, Me.Label39, Me.Period1, Me.Mott1, Me.Belopp1, Me.Label47, Me.Label33, Me.Label34, Me.Label35, Me.Shape2, Me.Line1, Me.Line2, Me.Line3, Me.Label36, Me.Shape3, Me.Line4, Me.Line5, Me.Line6, Me.Line7, Me.Shape5, Me.Label41, Me.Label42, Me.Label43, Me.Label44, Me.Label48, Me.Label49, Me.Label50, Me.Label51, Me.Label52, Me.Label53, Me.Label54, Me.Label55, Me.Label56, Me.Label57, Me.Avinummer3, Me.FF3, Me.Avibelopp3, Me.Period3, Me.HO3, Me.Label63, Me.Belopp3, Me.BG3, Me.Mott3, Me.Label71, Me.Label72, Me.Picture1, Me.Label, Me.AGText1, Me.AGText2, Me.AGText3})
        Me.Detail.Height = 10.875!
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
        Me.Label4.Height = 2.302083!
        Me.Label4.HyperLink = Nothing
        Me.Label4.Left = 3.4375!
        Me.Label4.Name = "Label4"
        Me.Label4.Style = "color: Silver; font-size: 150pt; font-family: Verdana; "
        Me.Label4.Text = "3"
        Me.Label4.Top = 7.953861!
        Me.Label4.Visible = False
        Me.Label4.Width = 2.728346!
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
        Me.Label2.Height = 2.302083!
        Me.Label2.HyperLink = Nothing
        Me.Label2.Left = 3.427083!
        Me.Label2.Name = "Label2"
        Me.Label2.Style = "color: Silver; font-size: 150pt; font-family: Verdana; "
        Me.Label2.Text = "2"
        Me.Label2.Top = 4.031619!
        Me.Label2.Visible = False
        Me.Label2.Width = 2.728346!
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
        Me.Label1.Left = 3.072916!
        Me.Label1.Name = "Label1"
        Me.Label1.Style = "color: Silver; font-size: 150pt; font-family: Verdana; "
        Me.Label1.Text = "1"
        Me.Label1.Top = 0.2395833!
        Me.Label1.Visible = False
        Me.Label1.Width = 2.729166!
        '
        'Shape4
        '
        Me.Shape4.Border.BottomColor = System.Drawing.Color.Black
        Me.Shape4.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape4.Border.LeftColor = System.Drawing.Color.Black
        Me.Shape4.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape4.Border.RightColor = System.Drawing.Color.Black
        Me.Shape4.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape4.Border.TopColor = System.Drawing.Color.Black
        Me.Shape4.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape4.Height = 1.875!
        Me.Shape4.Left = 0.3124999!
        Me.Shape4.Name = "Shape4"
        Me.Shape4.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(New System.Nullable(Of Single)(CType(9.999999!, Single)))
        Me.Shape4.Top = 7.953861!
        Me.Shape4.Width = 7.5625!
        '
        'bg_Shape20
        '
        Me.bg_Shape20.Border.BottomColor = System.Drawing.Color.Black
        Me.bg_Shape20.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Shape20.Border.LeftColor = System.Drawing.Color.Black
        Me.bg_Shape20.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Shape20.Border.RightColor = System.Drawing.Color.Black
        Me.bg_Shape20.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Shape20.Border.TopColor = System.Drawing.Color.Black
        Me.bg_Shape20.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Shape20.Height = 1.875!
        Me.bg_Shape20.Left = 0.3124999!
        Me.bg_Shape20.Name = "bg_Shape20"
        Me.bg_Shape20.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(New System.Nullable(Of Single)(CType(9.999999!, Single)))
        Me.bg_Shape20.Top = 4.031619!
        Me.bg_Shape20.Width = 7.5625!
        '
        'Shape1
        '
        Me.Shape1.Border.BottomColor = System.Drawing.Color.Black
        Me.Shape1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape1.Border.LeftColor = System.Drawing.Color.Black
        Me.Shape1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape1.Border.RightColor = System.Drawing.Color.Black
        Me.Shape1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape1.Border.TopColor = System.Drawing.Color.Black
        Me.Shape1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape1.Height = 1.875!
        Me.Shape1.Left = 0.3124999!
        Me.Shape1.Name = "Shape1"
        Me.Shape1.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(New System.Nullable(Of Single)(CType(9.999999!, Single)))
        Me.Shape1.Top = 0.2187506!
        Me.Shape1.Width = 7.5625!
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
        Me.Aviadress3.Left = 0.46875!
        Me.Aviadress3.Name = "Aviadress3"
        Me.Aviadress3.Style = "font-size: 6.75pt; font-family: Verdana; "
        Me.Aviadress3.Text = ""
        Me.Aviadress3.Top = 9.125!
        Me.Aviadress3.Width = 3.510417!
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
        Me.Aviadress2.Left = 0.46875!
        Me.Aviadress2.Name = "Aviadress2"
        Me.Aviadress2.Style = "font-size: 6.75pt; font-family: Verdana; "
        Me.Aviadress2.Text = ""
        Me.Aviadress2.Top = 5.208333!
        Me.Aviadress2.Width = 3.510417!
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
        Me.Aviadress1.Left = 0.46875!
        Me.Aviadress1.Name = "Aviadress1"
        Me.Aviadress1.Style = "font-size: 6.75pt; font-family: Verdana; "
        Me.Aviadress1.Text = ""
        Me.Aviadress1.Top = 1.395833!
        Me.Aviadress1.Width = 3.510417!
        '
        'bg_Shape21
        '
        Me.bg_Shape21.Border.BottomColor = System.Drawing.Color.Black
        Me.bg_Shape21.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Shape21.Border.LeftColor = System.Drawing.Color.Black
        Me.bg_Shape21.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Shape21.Border.RightColor = System.Drawing.Color.Black
        Me.bg_Shape21.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Shape21.Border.TopColor = System.Drawing.Color.Black
        Me.bg_Shape21.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Shape21.Height = 0.5!
        Me.bg_Shape21.Left = 0.3124999!
        Me.bg_Shape21.Name = "bg_Shape21"
        Me.bg_Shape21.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(New System.Nullable(Of Single)(CType(9.999999!, Single)))
        Me.bg_Shape21.Top = 6.031619!
        Me.bg_Shape21.Width = 6.072917!
        '
        'Avinummer2
        '
        Me.Avinummer2.Border.BottomColor = System.Drawing.Color.Black
        Me.Avinummer2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avinummer2.Border.LeftColor = System.Drawing.Color.Black
        Me.Avinummer2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avinummer2.Border.RightColor = System.Drawing.Color.Black
        Me.Avinummer2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avinummer2.Border.TopColor = System.Drawing.Color.Black
        Me.Avinummer2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avinummer2.Height = 0.1666667!
        Me.Avinummer2.HyperLink = Nothing
        Me.Avinummer2.Left = 1.316109!
        Me.Avinummer2.Name = "Avinummer2"
        Me.Avinummer2.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.Avinummer2.Text = ""
        Me.Avinummer2.Top = 4.200579!
        Me.Avinummer2.Width = 0.9583333!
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
        Me.Label22.Left = 0.3823819!
        Me.Label22.Name = "Label22"
        Me.Label22.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.Label22.Text = "Avinummer"
        Me.Label22.Top = 4.200579!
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
        Me.Label23.Left = 0.3823819!
        Me.Label23.Name = "Label23"
        Me.Label23.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.Label23.Text = "Förfallodatum"
        Me.Label23.Top = 4.471413!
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
        Me.Label24.Left = 0.3823819!
        Me.Label24.Name = "Label24"
        Me.Label24.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.Label24.Text = "Avibelopp"
        Me.Label24.Top = 4.742244!
        Me.Label24.Width = 0.6666667!
        '
        'FF2
        '
        Me.FF2.Border.BottomColor = System.Drawing.Color.Black
        Me.FF2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.FF2.Border.LeftColor = System.Drawing.Color.Black
        Me.FF2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.FF2.Border.RightColor = System.Drawing.Color.Black
        Me.FF2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.FF2.Border.TopColor = System.Drawing.Color.Black
        Me.FF2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.FF2.Height = 0.1666667!
        Me.FF2.HyperLink = Nothing
        Me.FF2.Left = 1.316109!
        Me.FF2.Name = "FF2"
        Me.FF2.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.FF2.Text = ""
        Me.FF2.Top = 4.471413!
        Me.FF2.Width = 0.9583333!
        '
        'Avibelopp2
        '
        Me.Avibelopp2.Border.BottomColor = System.Drawing.Color.Black
        Me.Avibelopp2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avibelopp2.Border.LeftColor = System.Drawing.Color.Black
        Me.Avibelopp2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avibelopp2.Border.RightColor = System.Drawing.Color.Black
        Me.Avibelopp2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avibelopp2.Border.TopColor = System.Drawing.Color.Black
        Me.Avibelopp2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avibelopp2.Height = 0.1666667!
        Me.Avibelopp2.HyperLink = Nothing
        Me.Avibelopp2.Left = 1.316109!
        Me.Avibelopp2.Name = "Avibelopp2"
        Me.Avibelopp2.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.Avibelopp2.Text = ""
        Me.Avibelopp2.Top = 4.742244!
        Me.Avibelopp2.Width = 0.9583333!
        '
        'bg_Line69
        '
        Me.bg_Line69.Border.BottomColor = System.Drawing.Color.Black
        Me.bg_Line69.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Line69.Border.LeftColor = System.Drawing.Color.Black
        Me.bg_Line69.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Line69.Border.RightColor = System.Drawing.Color.Black
        Me.bg_Line69.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Line69.Border.TopColor = System.Drawing.Color.Black
        Me.bg_Line69.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Line69.Height = 0.0!
        Me.bg_Line69.Left = 0.3124999!
        Me.bg_Line69.LineWeight = 1.0!
        Me.bg_Line69.Name = "bg_Line69"
        Me.bg_Line69.Top = 5.042035!
        Me.bg_Line69.Width = 7.562993!
        Me.bg_Line69.X1 = 0.3124999!
        Me.bg_Line69.X2 = 7.875493!
        Me.bg_Line69.Y1 = 5.042035!
        Me.bg_Line69.Y2 = 5.042035!
        '
        'BG2
        '
        Me.BG2.Border.BottomColor = System.Drawing.Color.Black
        Me.BG2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.BG2.Border.LeftColor = System.Drawing.Color.Black
        Me.BG2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.BG2.Border.RightColor = System.Drawing.Color.Black
        Me.BG2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.BG2.Border.TopColor = System.Drawing.Color.Black
        Me.BG2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.BG2.Height = 0.1979167!
        Me.BG2.HyperLink = Nothing
        Me.BG2.Left = 4.46875!
        Me.BG2.Name = "BG2"
        Me.BG2.Style = "text-align: center; font-size: 12pt; "
        Me.BG2.Text = Nothing
        Me.BG2.Top = 6.208704!
        Me.BG2.Width = 1.84375!
        '
        'bg_Label213
        '
        Me.bg_Label213.Border.BottomColor = System.Drawing.Color.Black
        Me.bg_Label213.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label213.Border.LeftColor = System.Drawing.Color.Black
        Me.bg_Label213.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label213.Border.RightColor = System.Drawing.Color.Black
        Me.bg_Label213.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label213.Border.TopColor = System.Drawing.Color.Black
        Me.bg_Label213.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label213.Height = 0.1479167!
        Me.bg_Label213.HyperLink = Nothing
        Me.bg_Label213.Left = 4.386804!
        Me.bg_Label213.Name = "bg_Label213"
        Me.bg_Label213.Style = "font-size: 7pt; "
        Me.bg_Label213.Text = "Betalningsmottagare"
        Me.bg_Label213.Top = 5.051757!
        Me.bg_Label213.Width = 0.9354166!
        '
        'bg_Label208
        '
        Me.bg_Label208.Border.BottomColor = System.Drawing.Color.Black
        Me.bg_Label208.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label208.Border.LeftColor = System.Drawing.Color.Black
        Me.bg_Label208.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label208.Border.RightColor = System.Drawing.Color.Black
        Me.bg_Label208.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label208.Border.TopColor = System.Drawing.Color.Black
        Me.bg_Label208.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label208.Height = 0.1458333!
        Me.bg_Label208.HyperLink = Nothing
        Me.bg_Label208.Left = 0.3124999!
        Me.bg_Label208.Name = "bg_Label208"
        Me.bg_Label208.Style = "font-size: 7pt; "
        Me.bg_Label208.Text = "Betalningsavsändare"
        Me.bg_Label208.Top = 5.052451!
        Me.bg_Label208.Width = 2.083333!
        '
        'bg_Label207
        '
        Me.bg_Label207.Border.BottomColor = System.Drawing.Color.Black
        Me.bg_Label207.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label207.Border.LeftColor = System.Drawing.Color.Black
        Me.bg_Label207.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label207.Border.RightColor = System.Drawing.Color.Black
        Me.bg_Label207.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label207.Border.TopColor = System.Drawing.Color.Black
        Me.bg_Label207.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label207.Height = 0.1965278!
        Me.bg_Label207.HyperLink = Nothing
        Me.bg_Label207.Left = 4.388195!
        Me.bg_Label207.Name = "bg_Label207"
        Me.bg_Label207.Style = "font-size: 9pt; "
        Me.bg_Label207.Text = "INBETALNING/GIRERING    AVI"
        Me.bg_Label207.Top = 3.841342!
        Me.bg_Label207.Width = 2.115972!
        '
        'bg_Label121_1
        '
        Me.bg_Label121_1.Border.BottomColor = System.Drawing.Color.Black
        Me.bg_Label121_1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label121_1.Border.LeftColor = System.Drawing.Color.Black
        Me.bg_Label121_1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label121_1.Border.RightColor = System.Drawing.Color.Black
        Me.bg_Label121_1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label121_1.Border.TopColor = System.Drawing.Color.Black
        Me.bg_Label121_1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label121_1.Height = 0.21875!
        Me.bg_Label121_1.HyperLink = Nothing
        Me.bg_Label121_1.Left = 5.634025!
        Me.bg_Label121_1.Name = "bg_Label121_1"
        Me.bg_Label121_1.Style = "ddo-char-set: 2; text-align: right; font-size: 12pt; font-family: WorkOffice OCR" &
    "-B; "
        Me.bg_Label121_1.Text = "#44#"
        Me.bg_Label121_1.Top = 6.698286!
        Me.bg_Label121_1.Width = 2.239583!
        '
        'bg_Label206
        '
        Me.bg_Label206.Border.BottomColor = System.Drawing.Color.Black
        Me.bg_Label206.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label206.Border.LeftColor = System.Drawing.Color.Black
        Me.bg_Label206.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label206.Border.RightColor = System.Drawing.Color.Black
        Me.bg_Label206.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label206.Border.TopColor = System.Drawing.Color.Black
        Me.bg_Label206.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label206.Height = 0.2083333!
        Me.bg_Label206.HyperLink = Nothing
        Me.bg_Label206.Left = 0.4791667!
        Me.bg_Label206.Name = "bg_Label206"
        Me.bg_Label206.Style = "font-weight: bold; font-size: 11.5pt; font-family: 'Times New Roman'; "
        Me.bg_Label206.Text = "bankgirot"
        Me.bg_Label206.Top = 3.81287!
        Me.bg_Label206.Width = 1.229167!
        '
        'bg_Shape22
        '
        Me.bg_Shape22.Border.BottomColor = System.Drawing.Color.Black
        Me.bg_Shape22.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Shape22.Border.LeftColor = System.Drawing.Color.Black
        Me.bg_Shape22.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Shape22.Border.RightColor = System.Drawing.Color.Black
        Me.bg_Shape22.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Shape22.Border.TopColor = System.Drawing.Color.Black
        Me.bg_Shape22.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Shape22.Height = 0.2604167!
        Me.bg_Shape22.Left = 6.520833!
        Me.bg_Shape22.Name = "bg_Shape22"
        Me.bg_Shape22.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(New System.Nullable(Of Single)(CType(9.999999!, Single)))
        Me.bg_Shape22.Top = 5.646203!
        Me.bg_Shape22.Width = 1.358268!
        '
        'bg_Label216
        '
        Me.bg_Label216.Border.BottomColor = System.Drawing.Color.Black
        Me.bg_Label216.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label216.Border.LeftColor = System.Drawing.Color.Black
        Me.bg_Label216.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
    End Sub

End Class
