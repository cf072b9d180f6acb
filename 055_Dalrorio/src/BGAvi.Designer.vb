Partial Public Class BGAvi
    Inherits GrapeCity.ActiveReports.SectionReport

    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BGAvi))
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.Shape1 = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.Label14 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label15 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Avitext = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Avibelopp = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Shape2 = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.Label4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label5 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label6 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label8 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label9 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label10 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label11 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label13 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label16 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label17 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label34 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.AGText = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label35 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label36 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.PageHeader = New GrapeCity.ActiveReports.SectionReportModel.PageHeader()
        Me.aviadress = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.datum = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.ffdatum = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.avinr = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label7 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label12 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.period = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label32 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label18 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label19 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Picture = New GrapeCity.ActiveReports.SectionReportModel.Picture()
        Me.Label20 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label21 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Shape = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.PageFooter = New GrapeCity.ActiveReports.SectionReportModel.PageFooter()
        Me.bg_Shape20 = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.bg_Label219 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label33 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_Shape21 = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.Label25 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label22 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label23 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label24 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label26 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label27 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_Line69 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.bg_Bankgiro = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_Label213 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_Label208 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_Label207 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_Label121_1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_Label206 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_Shape22 = New GrapeCity.ActiveReports.SectionReportModel.Shape()
        Me.bg_Label216 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_Label203_1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_belopp = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.bg_Betalningsmottagare = New GrapeCity.ActiveReports.SectionReportModel.Label()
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
        Me.Label29 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label30 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label31 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        CType(Me.Label14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Avitext, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Avibelopp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label34, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AGText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label35, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label36, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.aviadress, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.datum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ffdatum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.avinr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.period, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label32, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Label219, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label33, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label26, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label27, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Bankgiro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Label213, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Label208, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Label207, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Label121_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Label206, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Label216, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Label203_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_belopp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Betalningsmottagare, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Label200, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Label204_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Label209, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Label212, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Image6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bg_Label217, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label28, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label29, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label30, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label31, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.ColumnSpacing = 0.0!
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Shape1, Me.Label14, Me.Label15, Me.TextBox, Me.Avitext, Me.Avibelopp, Me.Shape2, Me.Label4, Me.Label5, Me.Label6, Me.Label8, Me.Label9, Me.Label10, Me.Label11, Me.Label13, Me.Label16, Me.Label17, Me.Label34, Me.AGText, Me.Label35, Me.Label36})
        Me.Detail.Height = 4.841667!
        Me.Detail.Name = "Detail"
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
        Me.Shape1.Height = 3.989583!
        Me.Shape1.Left = 0.6459152!
        Me.Shape1.Name = "Shape1"
        Me.Shape1.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(New Nullable(Of Single)(9.999999!))
        Me.Shape1.Top = 0.0!
        Me.Shape1.Width = 7.239583!
        '
        'Label14
        '
        Me.Label14.Border.BottomColor = System.Drawing.Color.Black
        Me.Label14.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label14.Border.LeftColor = System.Drawing.Color.Black
        Me.Label14.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label14.Border.RightColor = System.Drawing.Color.Black
        Me.Label14.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label14.Border.TopColor = System.Drawing.Color.Black
        Me.Label14.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label14.Height = 0.2291667!
        Me.Label14.HyperLink = Nothing
        Me.Label14.Left = 0.7604986!
        Me.Label14.Name = "Label14"
        Me.Label14.Style = "ddo-char-set: 1; font-weight: bold; font-size: 9pt; font-family: Verdana; "
        Me.Label14.Text = "Text:"
        Me.Label14.Top = 0.0!
        Me.Label14.Width = 0.4895834!
        '
        'Label15
        '
        Me.Label15.Border.BottomColor = System.Drawing.Color.Black
        Me.Label15.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label15.Border.LeftColor = System.Drawing.Color.Black
        Me.Label15.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label15.Border.RightColor = System.Drawing.Color.Black
        Me.Label15.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label15.Border.TopColor = System.Drawing.Color.Black
        Me.Label15.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label15.Height = 0.2291667!
        Me.Label15.HyperLink = Nothing
        Me.Label15.Left = 6.107348!
        Me.Label15.Name = "Label15"
        Me.Label15.Style = "ddo-char-set: 1; text-align: right; font-weight: bold; font-size: 9pt; font-fami" &
    "ly: Verdana; "
        Me.Label15.Text = "Belopp:"
        Me.Label15.Top = 7.450583E-09!
        Me.Label15.Width = 1.6875!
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
        Me.TextBox.CanGrow = False
        Me.TextBox.CanShrink = True
        Me.TextBox.Height = 1.114583!
        Me.TextBox.Left = 0.7604986!
        Me.TextBox.Name = "TextBox"
        Me.TextBox.Style = "ddo-char-set: 1; font-size: 9pt; font-family: Verdana; vertical-align: bottom; "
        Me.TextBox.Text = Nothing
        Me.TextBox.Top = 2.841373!
        Me.TextBox.Width = 7.031!
        '
        'Avitext
        '
        Me.Avitext.Border.BottomColor = System.Drawing.Color.Black
        Me.Avitext.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avitext.Border.LeftColor = System.Drawing.Color.Black
        Me.Avitext.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avitext.Border.RightColor = System.Drawing.Color.Black
        Me.Avitext.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avitext.Border.TopColor = System.Drawing.Color.Black
        Me.Avitext.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avitext.CanShrink = True
        Me.Avitext.Height = 0.1770833!
        Me.Avitext.Left = 0.7604986!
        Me.Avitext.Name = "Avitext"
        Me.Avitext.Style = "ddo-char-set: 1; font-size: 9pt; font-family: Verdana; "
        Me.Avitext.Text = Nothing
        Me.Avitext.Top = 0.2566437!
        Me.Avitext.Width = 5.197917!
        '
        'Avibelopp
        '
        Me.Avibelopp.Border.BottomColor = System.Drawing.Color.Black
        Me.Avibelopp.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avibelopp.Border.LeftColor = System.Drawing.Color.Black
        Me.Avibelopp.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avibelopp.Border.RightColor = System.Drawing.Color.Black
        Me.Avibelopp.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avibelopp.Border.TopColor = System.Drawing.Color.Black
        Me.Avibelopp.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avibelopp.CanShrink = True
        Me.Avibelopp.Height = 0.1770833!
        Me.Avibelopp.Left = 6.003181!
        Me.Avibelopp.Name = "Avibelopp"
        Me.Avibelopp.Style = "ddo-char-set: 1; text-align: right; font-size: 9pt; font-family: Verdana; "
        Me.Avibelopp.Text = Nothing
        Me.Avibelopp.Top = 0.2566437!
        Me.Avibelopp.Width = 1.791667!
        '
        'Shape2
        '
        Me.Shape2.Border.BottomColor = System.Drawing.Color.Black
        Me.Shape2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape2.Border.LeftColor = System.Drawing.Color.Black
        Me.Shape2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape2.Border.RightColor = System.Drawing.Color.Black
        Me.Shape2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape2.Border.TopColor = System.Drawing.Color.Black
        Me.Shape2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape2.Height = 0.78125!
        Me.Shape2.Left = 0.6459152!
        Me.Shape2.Name = "Shape2"
        Me.Shape2.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(New Nullable(Of Single)(9.999999!))
        Me.Shape2.Top = 4.020833!
        Me.Shape2.Width = 7.239583!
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
        Me.Label4.Height = 0.1535433!
        Me.Label4.HyperLink = Nothing
        Me.Label4.Left = 0.718832!
        Me.Label4.Name = "Label4"
        Me.Label4.Style = "ddo-char-set: 1; font-family: Verdana; "
        Me.Label4.Text = ""
        Me.Label4.Top = 4.083333!
        Me.Label4.Width = 2.677084!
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
        Me.Label5.Height = 0.1535433!
        Me.Label5.HyperLink = Nothing
        Me.Label5.Left = 0.718832!
        Me.Label5.Name = "Label5"
        Me.Label5.Style = "ddo-char-set: 1; font-family: Verdana; "
        Me.Label5.Text = ""
        Me.Label5.Top = 4.273213!
        Me.Label5.Width = 2.677084!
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
        Me.Label6.Height = 0.1535433!
        Me.Label6.HyperLink = Nothing
        Me.Label6.Left = 0.718832!
        Me.Label6.Name = "Label6"
        Me.Label6.Style = "ddo-char-set: 1; font-family: Verdana; "
        Me.Label6.Text = ""
        Me.Label6.Top = 4.463093!
        Me.Label6.Width = 0.5208333!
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
        Me.Label8.Height = 0.1535433!
        Me.Label8.HyperLink = Nothing
        Me.Label8.Left = 1.247867!
        Me.Label8.Name = "Label8"
        Me.Label8.Style = "ddo-char-set: 1; font-family: Verdana; "
        Me.Label8.Text = ""
        Me.Label8.Top = 4.462272!
        Me.Label8.Width = 2.126641!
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
        Me.Label9.Height = 0.1535433!
        Me.Label9.HyperLink = Nothing
        Me.Label9.Left = 3.463091!
        Me.Label9.Name = "Label9"
        Me.Label9.Style = "ddo-char-set: 1; font-family: Verdana; "
        Me.Label9.Text = ""
        Me.Label9.Top = 4.072917!
        Me.Label9.Width = 2.791667!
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
        Me.Label10.Height = 0.1535433!
        Me.Label10.HyperLink = Nothing
        Me.Label10.Left = 3.463091!
        Me.Label10.Name = "Label10"
        Me.Label10.Style = "ddo-char-set: 1; font-family: Verdana; "
        Me.Label10.Text = ""
        Me.Label10.Top = 4.273213!
        Me.Label10.Width = 2.791667!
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
        Me.Label11.Height = 0.1535433!
        Me.Label11.HyperLink = Nothing
        Me.Label11.Left = 0.718832!
        Me.Label11.Name = "Label11"
        Me.Label11.Style = "ddo-char-set: 1; font-family: Verdana; "
        Me.Label11.Text = ""
        Me.Label11.Top = 4.634518!
        Me.Label11.Width = 2.677084!
        '
        'Label13
        '
        Me.Label13.Border.BottomColor = System.Drawing.Color.Black
        Me.Label13.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label13.Border.LeftColor = System.Drawing.Color.Black
        Me.Label13.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label13.Border.RightColor = System.Drawing.Color.Black
        Me.Label13.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label13.Border.TopColor = System.Drawing.Color.Black
        Me.Label13.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label13.Height = 0.1535433!
        Me.Label13.HyperLink = Nothing
        Me.Label13.Left = 6.3426!
        Me.Label13.Name = "Label13"
        Me.Label13.Style = "ddo-char-set: 1; font-family: Verdana; "
        Me.Label13.Text = ""
        Me.Label13.Top = 4.083334!
        Me.Label13.Width = 1.400672!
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
        Me.Label16.Height = 0.1535433!
        Me.Label16.HyperLink = Nothing
        Me.Label16.Left = 6.3426!
        Me.Label16.Name = "Label16"
        Me.Label16.Style = "ddo-char-set: 1; font-family: Verdana; "
        Me.Label16.Text = ""
        Me.Label16.Top = 4.273213!
        Me.Label16.Width = 1.400672!
        '
        'Label17
        '
        Me.Label17.Border.BottomColor = System.Drawing.Color.Black
        Me.Label17.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label17.Border.LeftColor = System.Drawing.Color.Black
        Me.Label17.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label17.Border.RightColor = System.Drawing.Color.Black
        Me.Label17.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label17.Border.TopColor = System.Drawing.Color.Black
        Me.Label17.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label17.Height = 0.1535433!
        Me.Label17.HyperLink = Nothing
        Me.Label17.Left = 6.3426!
        Me.Label17.Name = "Label17"
        Me.Label17.Style = "ddo-char-set: 1; font-family: Verdana; "
        Me.Label17.Text = ""
        Me.Label17.Top = 4.463093!
        Me.Label17.Width = 1.400672!
        '
        'Label34
        '
        Me.Label34.Border.BottomColor = System.Drawing.Color.Black
        Me.Label34.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label34.Border.LeftColor = System.Drawing.Color.Black
        Me.Label34.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label34.Border.RightColor = System.Drawing.Color.Black
        Me.Label34.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label34.Border.TopColor = System.Drawing.Color.Black
        Me.Label34.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label34.Height = 0.1535433!
        Me.Label34.HyperLink = Nothing
        Me.Label34.Left = 6.3426!
        Me.Label34.Name = "Label34"
        Me.Label34.Style = "ddo-char-set: 1; font-family: Verdana; "
        Me.Label34.Text = ""
        Me.Label34.Top = 4.634518!
        Me.Label34.Width = 1.400672!
        '
        'AGText
        '
        Me.AGText.Border.BottomColor = System.Drawing.Color.Black
        Me.AGText.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.AGText.Border.LeftColor = System.Drawing.Color.Black
        Me.AGText.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.AGText.Border.RightColor = System.Drawing.Color.Black
        Me.AGText.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.AGText.Border.TopColor = System.Drawing.Color.Black
        Me.AGText.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.AGText.CanGrow = False
        Me.AGText.CanShrink = True
        Me.AGText.Height = 0.3229167!
        Me.AGText.Left = 0.7604986!
        Me.AGText.Name = "AGText"
        Me.AGText.Style = "ddo-char-set: 0; font-size: 9pt; font-family: Verdana; vertical-align: top; "
        Me.AGText.Text = Nothing
        Me.AGText.Top = 2.46875!
        Me.AGText.Visible = False
        Me.AGText.Width = 7.031!
        '
        'Label35
        '
        Me.Label35.Border.BottomColor = System.Drawing.Color.Black
        Me.Label35.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label35.Border.LeftColor = System.Drawing.Color.Black
        Me.Label35.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label35.Border.RightColor = System.Drawing.Color.Black
        Me.Label35.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label35.Border.TopColor = System.Drawing.Color.Black
        Me.Label35.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label35.Height = 0.1535433!
        Me.Label35.HyperLink = Nothing
        Me.Label35.Left = 3.463091!
        Me.Label35.Name = "Label35"
        Me.Label35.Style = "ddo-char-set: 1; font-family: Verdana; "
        Me.Label35.Text = ""
        Me.Label35.Top = 4.634518!
        Me.Label35.Width = 2.791667!
        '
        'Label36
        '
        Me.Label36.Border.BottomColor = System.Drawing.Color.Black
        Me.Label36.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label36.Border.LeftColor = System.Drawing.Color.Black
        Me.Label36.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label36.Border.RightColor = System.Drawing.Color.Black
        Me.Label36.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label36.Border.TopColor = System.Drawing.Color.Black
        Me.Label36.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label36.Height = 0.1535433!
        Me.Label36.HyperLink = Nothing
        Me.Label36.Left = 3.463091!
        Me.Label36.Name = "Label36"
        Me.Label36.Style = "ddo-char-set: 1; font-family: Verdana; "
        Me.Label36.Text = ""
        Me.Label36.Top = 4.462272!
        Me.Label36.Width = 2.791667!
        '
        'PageHeader
        '
        Me.PageHeader.CanGrow = False
        Me.PageHeader.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.aviadress, Me.Label, Me.Label1, Me.Label2, Me.Label3, Me.datum, Me.ffdatum, Me.avinr, Me.Label7, Me.Label12, Me.period, Me.Label32, Me.Label18, Me.Label19, Me.Picture, Me.Label20, Me.Label21, Me.Shape})
        Me.PageHeader.Height = 2.28125!
        Me.PageHeader.Name = "PageHeader"
        '
        'aviadress
        '
        Me.aviadress.Border.BottomColor = System.Drawing.Color.Black
        Me.aviadress.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.aviadress.Border.LeftColor = System.Drawing.Color.Black
        Me.aviadress.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.aviadress.Border.RightColor = System.Drawing.Color.Black
        Me.aviadress.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.aviadress.Border.TopColor = System.Drawing.Color.Black
        Me.aviadress.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.aviadress.CanGrow = False
        Me.aviadress.Height = 0.96875!
        Me.aviadress.Left = 5.03937!
        Me.aviadress.Name = "aviadress"
        Me.aviadress.Style = "font-size: 9pt; font-family: Verdana; "
        Me.aviadress.Text = Nothing
        Me.aviadress.Top = 1.181102!
        Me.aviadress.Visible = False
        Me.aviadress.Width = 2.822917!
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
        Me.Label.Height = 0.4583333!
        Me.Label.HyperLink = Nothing
        Me.Label.Left = 4.917323!
        Me.Label.Name = "Label"
        Me.Label.Style = "ddo-char-set: 1; text-align: left; font-weight: bold; font-size: 18pt; font-fami" &
    "ly: Verdana; vertical-align: middle; "
        Me.Label.Text = "HYRESAVI"
        Me.Label.Top = 0.1648622!
        Me.Label.Width = 2.875!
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
        Me.Label1.Height = 0.2083333!
        Me.Label1.HyperLink = Nothing
        Me.Label1.Left = 4.917323!
        Me.Label1.Name = "Label1"
        Me.Label1.Style = "ddo-char-set: 1; text-align: left; font-size: 10pt; font-family: Verdana; "
        Me.Label1.Text = "Datum:"
        Me.Label1.Top = 0.6434963!
        Me.Label1.Width = 0.6145832!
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
        Me.Label2.Height = 0.1770833!
        Me.Label2.HyperLink = Nothing
        Me.Label2.Left = 0.6747867!
        Me.Label2.Name = "Label2"
        Me.Label2.Style = "ddo-char-set: 0; text-align: left; font-size: 9pt; font-family: Verdana; "
        Me.Label2.Text = "Förfallodatum:"
        Me.Label2.Top = 1.260499!
        Me.Label2.Width = 1.020833!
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
        Me.Label3.Height = 0.1770833!
        Me.Label3.HyperLink = Nothing
        Me.Label3.Left = 0.6747867!
        Me.Label3.Name = "Label3"
        Me.Label3.Style = "ddo-char-set: 0; text-align: left; font-size: 9pt; font-family: Verdana; "
        Me.Label3.Text = "Avinummer:"
        Me.Label3.Top = 1.435244!
        Me.Label3.Width = 1.020833!
        '
        'datum
        '
        Me.datum.Border.BottomColor = System.Drawing.Color.Black
        Me.datum.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.datum.Border.LeftColor = System.Drawing.Color.Black
        Me.datum.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.datum.Border.RightColor = System.Drawing.Color.Black
        Me.datum.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.datum.Border.TopColor = System.Drawing.Color.Black
        Me.datum.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.datum.Height = 0.2083333!
        Me.datum.HyperLink = Nothing
        Me.datum.Left = 5.450233!
        Me.datum.Name = "datum"
        Me.datum.Style = "ddo-char-set: 1; font-size: 10pt; font-family: Verdana; "
        Me.datum.Text = ""
        Me.datum.Top = 0.6434956!
        Me.datum.Width = 1.145833!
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
        Me.ffdatum.Left = 1.679996!
        Me.ffdatum.Name = "ffdatum"
        Me.ffdatum.Style = "ddo-char-set: 0; font-size: 9pt; font-family: Verdana; "
        Me.ffdatum.Text = ""
        Me.ffdatum.Top = 1.260499!
        Me.ffdatum.Width = 3.197917!
        '
        'avinr
        '
        Me.avinr.Border.BottomColor = System.Drawing.Color.Black
        Me.avinr.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.avinr.Border.LeftColor = System.Drawing.Color.Black
        Me.avinr.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.avinr.Border.RightColor = System.Drawing.Color.Black
        Me.avinr.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.avinr.Border.TopColor = System.Drawing.Color.Black
        Me.avinr.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.avinr.Height = 0.1770833!
        Me.avinr.HyperLink = Nothing
        Me.avinr.Left = 1.679996!
        Me.avinr.Name = "avinr"
        Me.avinr.Style = "ddo-char-set: 0; font-size: 9pt; font-family: Verdana; "
        Me.avinr.Text = ""
        Me.avinr.Top = 1.435244!
        Me.avinr.Width = 3.197917!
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
        Me.Label7.Height = 0.2083333!
        Me.Label7.HyperLink = Nothing
        Me.Label7.Left = 5.028458!
        Me.Label7.Name = "Label7"
        Me.Label7.Style = "ddo-char-set: 1; text-align: left; font-weight: bold; font-size: 10pt; font-fami" &
    "ly: Verdana; "
        Me.Label7.Text = "Avimottagare:"
        Me.Label7.Top = 0.9470972!
        Me.Label7.Width = 1.145833!
        '
        'Label12
        '
        Me.Label12.Border.BottomColor = System.Drawing.Color.Black
        Me.Label12.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label12.Border.LeftColor = System.Drawing.Color.Black
        Me.Label12.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label12.Border.RightColor = System.Drawing.Color.Black
        Me.Label12.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label12.Border.TopColor = System.Drawing.Color.Black
        Me.Label12.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label12.Height = 0.1770833!
        Me.Label12.HyperLink = Nothing
        Me.Label12.Left = 0.6747867!
        Me.Label12.Name = "Label12"
        Me.Label12.Style = "ddo-char-set: 0; text-align: left; font-size: 9pt; font-family: Verdana; "
        Me.Label12.Text = "Avser:"
        Me.Label12.Top = 1.619464!
        Me.Label12.Width = 1.020833!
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
        Me.period.Left = 1.679996!
        Me.period.Name = "period"
        Me.period.Style = "ddo-char-set: 0; font-size: 9pt; font-family: Verdana; "
        Me.period.Text = ""
        Me.period.Top = 1.619464!
        Me.period.Width = 3.197917!
        '
        'Label32
        '
        Me.Label32.Border.BottomColor = System.Drawing.Color.Black
        Me.Label32.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label32.Border.LeftColor = System.Drawing.Color.Black
        Me.Label32.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label32.Border.RightColor = System.Drawing.Color.Black
        Me.Label32.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label32.Border.TopColor = System.Drawing.Color.Black
        Me.Label32.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label32.Height = 0.7604167!
        Me.Label32.HyperLink = Nothing
        Me.Label32.Left = 0.6747867!
        Me.Label32.Name = "Label32"
        Me.Label32.Style = "ddo-char-set: 1; text-align: left; font-size: 16pt; font-family: Verdana; vertic" &
    "al-align: top; "
        Me.Label32.Text = ""
        Me.Label32.Top = 0.03125!
        Me.Label32.Width = 4.21875!
        '
        'Label18
        '
        Me.Label18.Border.BottomColor = System.Drawing.Color.Black
        Me.Label18.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label18.Border.LeftColor = System.Drawing.Color.Black
        Me.Label18.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label18.Border.RightColor = System.Drawing.Color.Black
        Me.Label18.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label18.Border.TopColor = System.Drawing.Color.Black
        Me.Label18.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label18.Height = 0.1770833!
        Me.Label18.HyperLink = Nothing
        Me.Label18.Left = 0.6747867!
        Me.Label18.Name = "Label18"
        Me.Label18.Style = "ddo-char-set: 0; text-align: left; font-size: 8.25pt; font-family: Verdana; "
        Me.Label18.Text = "Hyresgäst:"
        Me.Label18.Top = 1.896941!
        Me.Label18.Width = 1.020833!
        '
        'Label19
        '
        Me.Label19.Border.BottomColor = System.Drawing.Color.Black
        Me.Label19.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label19.Border.LeftColor = System.Drawing.Color.Black
        Me.Label19.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label19.Border.RightColor = System.Drawing.Color.Black
        Me.Label19.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label19.Border.TopColor = System.Drawing.Color.Black
        Me.Label19.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label19.Height = 0.1770833!
        Me.Label19.HyperLink = Nothing
        Me.Label19.Left = 1.679996!
        Me.Label19.MultiLine = False
        Me.Label19.Name = "Label19"
        Me.Label19.Style = "ddo-char-set: 0; font-size: 8.25pt; font-family: Verdana; "
        Me.Label19.Text = ""
        Me.Label19.Top = 1.896941!
        Me.Label19.Width = 3.197917!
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
        Me.Picture.Height = 1.145833!
        Me.Picture.Image = Nothing
        Me.Picture.ImageData = Nothing
        Me.Picture.Left = 0.6770834!
        Me.Picture.LineColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Picture.LineWeight = 0.0!
        Me.Picture.Name = "Picture"
        Me.Picture.PictureAlignment = GrapeCity.ActiveReports.SectionReportModel.PictureAlignment.TopLeft
        Me.Picture.SizeMode = GrapeCity.ActiveReports.SectionReportModel.SizeModes.Zoom
        Me.Picture.Top = 0.0!
        Me.Picture.Width = 4.135417!
        '
        'Label20
        '
        Me.Label20.Border.BottomColor = System.Drawing.Color.Black
        Me.Label20.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label20.Border.LeftColor = System.Drawing.Color.Black
        Me.Label20.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label20.Border.RightColor = System.Drawing.Color.Black
        Me.Label20.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label20.Border.TopColor = System.Drawing.Color.Black
        Me.Label20.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label20.Height = 0.1770833!
        Me.Label20.HyperLink = Nothing
        Me.Label20.Left = 0.6747867!
        Me.Label20.Name = "Label20"
        Me.Label20.Style = "ddo-char-set: 0; text-align: left; font-size: 8.25pt; font-family: Verdana; "
        Me.Label20.Text = "Er referens:"
        Me.Label20.Top = 2.083333!
        Me.Label20.Visible = False
        Me.Label20.Width = 1.020833!
        '
        'Label21
        '
        Me.Label21.Border.BottomColor = System.Drawing.Color.Black
        Me.Label21.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label21.Border.LeftColor = System.Drawing.Color.Black
        Me.Label21.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label21.Border.RightColor = System.Drawing.Color.Black
        Me.Label21.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label21.Border.TopColor = System.Drawing.Color.Black
        Me.Label21.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label21.Height = 0.1770833!
        Me.Label21.HyperLink = Nothing
        Me.Label21.Left = 1.679996!
        Me.Label21.MultiLine = False
        Me.Label21.Name = "Label21"
        Me.Label21.Style = "ddo-char-set: 0; font-size: 8.25pt; font-family: Verdana; "
        Me.Label21.Text = ""
        Me.Label21.Top = 2.083333!
        Me.Label21.Visible = False
        Me.Label21.Width = 3.197917!
        '
        'Shape
        '
        Me.Shape.Border.BottomColor = System.Drawing.Color.Black
        Me.Shape.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape.Border.LeftColor = System.Drawing.Color.Black
        Me.Shape.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape.Border.RightColor = System.Drawing.Color.Black
        Me.Shape.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape.Border.TopColor = System.Drawing.Color.Black
        Me.Shape.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape.Height = 1.296!
        Me.Shape.Left = 4.917323!
        Me.Shape.Name = "Shape"
        Me.Shape.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(New Nullable(Of Single)(9.999999!))
        Me.Shape.Style = GrapeCity.ActiveReports.SectionReportModel.ShapeType.RoundRect
        Me.Shape.Top = 0.8641737!
        Me.Shape.Width = 2.947917!
        '
        'PageFooter
        '
        Me.PageFooter.CanGrow = False
        Me.PageFooter.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.bg_Shape20, Me.bg_Label219, Me.Label33, Me.bg_Shape21, Me.Label25, Me.Label22, Me.Label23, Me.Label24, Me.Label26, Me.Label27, Me.bg_Line69, Me.bg_Bankgiro, Me.bg_Label213, Me.bg_Label208, Me.bg_Label207, Me.bg_Label121_1, Me.bg_Label206, Me.bg_Shape22, Me.bg_Label216, Me.bg_Label203_1, Me.bg_belopp, Me.bg_Betalningsmottagare, Me.bg_Label200, Me.bg_Label204_1, Me.bg_Label209, Me.bg_Label212, Me.bg_Line70, Me.bg_Image6, Me.bg_Label217, Me.bg_Line71, Me.bg_Line72, Me.Label28, Me.Label29, Me.Label30, Me.Label31})
        Me.PageFooter.Height = 3.229167!
        Me.PageFooter.Name = "PageFooter"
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
        Me.bg_Shape20.Left = 0.3445701!
        Me.bg_Shape20.Name = "bg_Shape20"
        Me.bg_Shape20.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(New Nullable(Of Single)(9.999999!))
        Me.bg_Shape20.Top = 0.3171757!
        Me.bg_Shape20.Width = 7.541667!
        '
        'bg_Label219
        '
        Me.bg_Label219.Angle = 900
        Me.bg_Label219.Border.BottomColor = System.Drawing.Color.Black
        Me.bg_Label219.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label219.Border.LeftColor = System.Drawing.Color.Black
        Me.bg_Label219.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label219.Border.RightColor = System.Drawing.Color.Black
        Me.bg_Label219.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label219.Border.TopColor = System.Drawing.Color.Black
        Me.bg_Label219.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label219.Height = 1.010417!
        Me.bg_Label219.HyperLink = Nothing
        Me.bg_Label219.Left = 0.2091535!
        Me.bg_Label219.Name = "bg_Label219"
        Me.bg_Label219.Style = "ddo-char-set: 1; font-size: 6pt; "
        Me.bg_Label219.Text = "BG 130 spec 29836 feb02"
        Me.bg_Label219.Top = 1.160925!
        Me.bg_Label219.Width = 0.125!
        '
        'Label33
        '
        Me.Label33.Border.BottomColor = System.Drawing.Color.Black
        Me.Label33.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label33.Border.LeftColor = System.Drawing.Color.Black
        Me.Label33.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label33.Border.RightColor = System.Drawing.Color.Black
        Me.Label33.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label33.Border.TopColor = System.Drawing.Color.Black
        Me.Label33.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label33.Height = 0.6875!
        Me.Label33.HyperLink = Nothing
        Me.Label33.Left = 0.4270833!
        Me.Label33.Name = "Label33"
        Me.Label33.Style = "ddo-char-set: 0; text-align: left; font-size: 6.75pt; font-family: Verdana; "
        Me.Label33.Text = ""
        Me.Label33.Top = 1.479167!
        Me.Label33.Width = 3.322917!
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
        Me.bg_Shape21.Left = 0.3341535!
        Me.bg_Shape21.Name = "bg_Shape21"
        Me.bg_Shape21.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(New Nullable(Of Single)(9.999999!))
        Me.bg_Shape21.Top = 2.317176!
        Me.bg_Shape21.Width = 6.072917!
        '
        'Label25
        '
        Me.Label25.Border.BottomColor = System.Drawing.Color.Black
        Me.Label25.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label25.Border.LeftColor = System.Drawing.Color.Black
        Me.Label25.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label25.Border.RightColor = System.Drawing.Color.Black
        Me.Label25.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label25.Border.TopColor = System.Drawing.Color.Black
        Me.Label25.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label25.Height = 0.1666667!
        Me.Label25.HyperLink = Nothing
        Me.Label25.Left = 1.285679!
        Me.Label25.Name = "Label25"
        Me.Label25.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.Label25.Text = ""
        Me.Label25.Top = 0.4861356!
        Me.Label25.Width = 1.354167!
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
        Me.Label22.Left = 0.3860728!
        Me.Label22.Name = "Label22"
        Me.Label22.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.Label22.Text = "Avinummer:"
        Me.Label22.Top = 0.4861356!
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
        Me.Label23.Left = 0.3860728!
        Me.Label23.Name = "Label23"
        Me.Label23.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.Label23.Text = "Förfallodatum:"
        Me.Label23.Top = 0.7569701!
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
        Me.Label24.Left = 0.3860728!
        Me.Label24.Name = "Label24"
        Me.Label24.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.Label24.Text = "Avibelopp:"
        Me.Label24.Top = 1.027802!
        Me.Label24.Width = 0.6666667!
        '
        'Label26
        '
        Me.Label26.Border.BottomColor = System.Drawing.Color.Black
        Me.Label26.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label26.Border.LeftColor = System.Drawing.Color.Black
        Me.Label26.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label26.Border.RightColor = System.Drawing.Color.Black
        Me.Label26.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label26.Border.TopColor = System.Drawing.Color.Black
        Me.Label26.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label26.Height = 0.1666667!
        Me.Label26.HyperLink = Nothing
        Me.Label26.Left = 1.285679!
        Me.Label26.Name = "Label26"
        Me.Label26.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.Label26.Text = ""
        Me.Label26.Top = 0.7569701!
        Me.Label26.Width = 1.15625!
        '
        'Label27
        '
        Me.Label27.Border.BottomColor = System.Drawing.Color.Black
        Me.Label27.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label27.Border.LeftColor = System.Drawing.Color.Black
        Me.Label27.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label27.Border.RightColor = System.Drawing.Color.Black
        Me.Label27.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label27.Border.TopColor = System.Drawing.Color.Black
        Me.Label27.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label27.Height = 0.1666667!
        Me.Label27.HyperLink = Nothing
        Me.Label27.Left = 1.285679!
        Me.Label27.Name = "Label27"
        Me.Label27.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.Label27.Text = ""
        Me.Label27.Top = 1.027802!
        Me.Label27.Width = 1.166667!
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
        Me.bg_Line69.Left = 0.3341535!
        Me.bg_Line69.LineWeight = 1.0!
        Me.bg_Line69.Name = "bg_Line69"
        Me.bg_Line69.Top = 1.327592!
        Me.bg_Line69.Width = 7.562993!
        Me.bg_Line69.X1 = 0.3341535!
        Me.bg_Line69.X2 = 7.897146!
        Me.bg_Line69.Y1 = 1.327592!
        Me.bg_Line69.Y2 = 1.327592!
        '
        'bg_Bankgiro
        '
        Me.bg_Bankgiro.Border.BottomColor = System.Drawing.Color.Black
        Me.bg_Bankgiro.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Bankgiro.Border.LeftColor = System.Drawing.Color.Black
        Me.bg_Bankgiro.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Bankgiro.Border.RightColor = System.Drawing.Color.Black
        Me.bg_Bankgiro.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Bankgiro.Border.TopColor = System.Drawing.Color.Black
        Me.bg_Bankgiro.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Bankgiro.Height = 0.1979167!
        Me.bg_Bankgiro.HyperLink = Nothing
        Me.bg_Bankgiro.Left = 4.490404!
        Me.bg_Bankgiro.MultiLine = False
        Me.bg_Bankgiro.Name = "bg_Bankgiro"
        Me.bg_Bankgiro.Style = "text-align: center; font-size: 12pt; "
        Me.bg_Bankgiro.Text = Nothing
        Me.bg_Bankgiro.Top = 2.494259!
        Me.bg_Bankgiro.Width = 1.84375!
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
        Me.bg_Label213.Left = 4.408458!
        Me.bg_Label213.Name = "bg_Label213"
        Me.bg_Label213.Style = "font-size: 7pt; "
        Me.bg_Label213.Text = "Betalningsmottagare"
        Me.bg_Label213.Top = 1.337314!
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
        Me.bg_Label208.Left = 0.4122785!
        Me.bg_Label208.Name = "bg_Label208"
        Me.bg_Label208.Style = "font-size: 7pt; "
        Me.bg_Label208.Text = "Betalningsavsändare"
        Me.bg_Label208.Top = 1.338008!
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
        Me.bg_Label207.Left = 4.409849!
        Me.bg_Label207.Name = "bg_Label207"
        Me.bg_Label207.Style = "font-size: 9pt; "
        Me.bg_Label207.Text = "INBETALNING/GIRERING    AVI"
        Me.bg_Label207.Top = 0.1268983!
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
        Me.bg_Label121_1.Left = 5.640053!
        Me.bg_Label121_1.Name = "bg_Label121_1"
        Me.bg_Label121_1.Style = "ddo-char-set: 2; text-align: right; font-size: 12pt; font-family: WorkOffice OCR" &
    "-B; "
        Me.bg_Label121_1.Text = "#44#"
        Me.bg_Label121_1.Top = 2.983842!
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
        Me.bg_Label206.Left = 0.5008202!
        Me.bg_Label206.Name = "bg_Label206"
        Me.bg_Label206.Style = "font-weight: bold; font-size: 11.5pt; font-family: 'Times New Roman'; "
        Me.bg_Label206.Text = "bankgirot"
        Me.bg_Label206.Top = 0.09842521!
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
        Me.bg_Shape22.Left = 6.542486!
        Me.bg_Shape22.Name = "bg_Shape22"
        Me.bg_Shape22.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(New Nullable(Of Single)(9.999999!))
        Me.bg_Shape22.Top = 1.931759!
        Me.bg_Shape22.Width = 1.347851!
        '
        'bg_Label216
        '
        Me.bg_Label216.Border.BottomColor = System.Drawing.Color.Black
        Me.bg_Label216.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label216.Border.LeftColor = System.Drawing.Color.Black
        Me.bg_Label216.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label216.Border.RightColor = System.Drawing.Color.Black
        Me.bg_Label216.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label216.Border.TopColor = System.Drawing.Color.Black
        Me.bg_Label216.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label216.Height = 0.21875!
        Me.bg_Label216.HyperLink = Nothing
        Me.bg_Label216.Left = 6.563321!
        Me.bg_Label216.Name = "bg_Label216"
        Me.bg_Label216.Style = "ddo-char-set: 1; font-size: 7pt; font-family: Arial; "
        Me.bg_Label216.Text = "Inbetalningsavgift          (ifylls av banken)"
        Me.bg_Label216.Top = 1.942176!
        Me.bg_Label216.Width = 1.072917!
        '
        'bg_Label203_1
        '
        Me.bg_Label203_1.Border.BottomColor = System.Drawing.Color.Black
        Me.bg_Label203_1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label203_1.Border.LeftColor = System.Drawing.Color.Black
        Me.bg_Label203_1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label203_1.Border.RightColor = System.Drawing.Color.Black
        Me.bg_Label203_1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label203_1.Border.TopColor = System.Drawing.Color.Black
        Me.bg_Label203_1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label203_1.Height = 0.21875!
        Me.bg_Label203_1.HyperLink = Nothing
        Me.bg_Label203_1.Left = 0.3654035!
        Me.bg_Label203_1.Name = "bg_Label203_1"
        Me.bg_Label203_1.Style = "ddo-char-set: 2; font-size: 12pt; font-family: WorkOffice OCR-B; "
        Me.bg_Label203_1.Text = "#"
        Me.bg_Label203_1.Top = 2.983842!
        Me.bg_Label203_1.Width = 0.1666667!
        '
        'bg_belopp
        '
        Me.bg_belopp.Border.BottomColor = System.Drawing.Color.Black
        Me.bg_belopp.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_belopp.Border.LeftColor = System.Drawing.Color.Black
        Me.bg_belopp.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_belopp.Border.RightColor = System.Drawing.Color.Black
        Me.bg_belopp.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_belopp.Border.TopColor = System.Drawing.Color.Black
        Me.bg_belopp.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_belopp.Height = 0.2083333!
        Me.bg_belopp.HyperLink = Nothing
        Me.bg_belopp.Left = 2.519685!
        Me.bg_belopp.MultiLine = False
        Me.bg_belopp.Name = "bg_belopp"
        Me.bg_belopp.Style = "text-align: right; font-size: 12pt; "
        Me.bg_belopp.Text = ""
        Me.bg_belopp.Top = 2.480315!
        Me.bg_belopp.Width = 1.375!
        '
        'bg_Betalningsmottagare
        '
        Me.bg_Betalningsmottagare.Border.BottomColor = System.Drawing.Color.Black
        Me.bg_Betalningsmottagare.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Betalningsmottagare.Border.LeftColor = System.Drawing.Color.Black
        Me.bg_Betalningsmottagare.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Betalningsmottagare.Border.RightColor = System.Drawing.Color.Black
        Me.bg_Betalningsmottagare.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Betalningsmottagare.Border.TopColor = System.Drawing.Color.Black
        Me.bg_Betalningsmottagare.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Betalningsmottagare.Height = 0.625!
        Me.bg_Betalningsmottagare.HyperLink = Nothing
        Me.bg_Betalningsmottagare.Left = 4.427904!
        Me.bg_Betalningsmottagare.Name = "bg_Betalningsmottagare"
        Me.bg_Betalningsmottagare.Style = "ddo-char-set: 1; font-size: 8pt; font-family: Verdana; "
        Me.bg_Betalningsmottagare.Text = Nothing
        Me.bg_Betalningsmottagare.Top = 1.504674!
        Me.bg_Betalningsmottagare.Width = 2.09375!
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
        Me.bg_Label200.Left = 0.4591535!
        Me.bg_Label200.MultiLine = False
        Me.bg_Label200.Name = "bg_Label200"
        Me.bg_Label200.Style = "font-size: 12pt; "
        Me.bg_Label200.Text = Nothing
        Me.bg_Label200.Top = 2.494259!
        Me.bg_Label200.Width = 1.604167!
        '
        'bg_Label204_1
        '
        Me.bg_Label204_1.Border.BottomColor = System.Drawing.Color.Black
        Me.bg_Label204_1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label204_1.Border.LeftColor = System.Drawing.Color.Black
        Me.bg_Label204_1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label204_1.Border.RightColor = System.Drawing.Color.Black
        Me.bg_Label204_1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label204_1.Border.TopColor = System.Drawing.Color.Black
        Me.bg_Label204_1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label204_1.Height = 0.21875!
        Me.bg_Label204_1.HyperLink = Nothing
        Me.bg_Label204_1.Left = 1.68832!
        Me.bg_Label204_1.Name = "bg_Label204_1"
        Me.bg_Label204_1.Style = "ddo-char-set: 2; font-size: 12pt; font-family: WorkOffice OCR-B; "
        Me.bg_Label204_1.Text = "#"
        Me.bg_Label204_1.Top = 2.983842!
        Me.bg_Label204_1.Width = 0.1666667!
        '
        'bg_Label209
        '
        Me.bg_Label209.Border.BottomColor = System.Drawing.Color.Black
        Me.bg_Label209.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label209.Border.LeftColor = System.Drawing.Color.Black
        Me.bg_Label209.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label209.Border.RightColor = System.Drawing.Color.Black
        Me.bg_Label209.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label209.Border.TopColor = System.Drawing.Color.Black
        Me.bg_Label209.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label209.Height = 0.1479167!
        Me.bg_Label209.HyperLink = Nothing
        Me.bg_Label209.Left = 0.3494312!
        Me.bg_Label209.Name = "bg_Label209"
        Me.bg_Label209.Style = "font-size: 6pt; "
        Me.bg_Label209.Text = "Från bankgironr (vid girering)"
        Me.bg_Label209.Top = 2.203785!
        Me.bg_Label209.Width = 1.279167!
        '
        'bg_Label212
        '
        Me.bg_Label212.Border.BottomColor = System.Drawing.Color.Black
        Me.bg_Label212.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label212.Border.LeftColor = System.Drawing.Color.Black
        Me.bg_Label212.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label212.Border.RightColor = System.Drawing.Color.Black
        Me.bg_Label212.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label212.Border.TopColor = System.Drawing.Color.Black
        Me.bg_Label212.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label212.Height = 0.1458333!
        Me.bg_Label212.HyperLink = Nothing
        Me.bg_Label212.Left = 4.6779!
        Me.bg_Label212.Name = "bg_Label212"
        Me.bg_Label212.Style = "font-size: 6pt; "
        Me.bg_Label212.Text = "Till bankgironr (ifylls alltid)"
        Me.bg_Label212.Top = 2.204478!
        Me.bg_Label212.Width = 2.0!
        '
        'bg_Line70
        '
        Me.bg_Line70.Border.BottomColor = System.Drawing.Color.Black
        Me.bg_Line70.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Line70.Border.LeftColor = System.Drawing.Color.Black
        Me.bg_Line70.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Line70.Border.RightColor = System.Drawing.Color.Black
        Me.bg_Line70.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Line70.Border.TopColor = System.Drawing.Color.Black
        Me.bg_Line70.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Line70.Height = 0.8437511!
        Me.bg_Line70.Left = 4.37582!
        Me.bg_Line70.LineWeight = 1.0!
        Me.bg_Line70.Name = "bg_Line70"
        Me.bg_Line70.Top = 1.338008!
        Me.bg_Line70.Width = 0.0!
        Me.bg_Line70.X1 = 4.37582!
        Me.bg_Line70.X2 = 4.37582!
        Me.bg_Line70.Y1 = 1.338008!
        Me.bg_Line70.Y2 = 2.181759!
        '
        'bg_Image6
        '
        Me.bg_Image6.Border.BottomColor = System.Drawing.Color.Black
        Me.bg_Image6.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Image6.Border.LeftColor = System.Drawing.Color.Black
        Me.bg_Image6.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Image6.Border.RightColor = System.Drawing.Color.Black
        Me.bg_Image6.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Image6.Border.TopColor = System.Drawing.Color.Black
        Me.bg_Image6.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Image6.Height = 0.1875!
        Me.bg_Image6.HyperLink = Nothing
        Me.bg_Image6.Image = CType(resources.GetObject("bg_Image6.Image"), System.Drawing.Image)
        Me.bg_Image6.ImageData = CType(resources.GetObject("bg_Image6.ImageData"), System.IO.Stream)
        Me.bg_Image6.Left = 0.3445701!
        Me.bg_Image6.LineColor = System.Drawing.Color.Black
        Me.bg_Image6.LineWeight = 1.0!
        Me.bg_Image6.Name = "bg_Image6"
        Me.bg_Image6.SizeMode = GrapeCity.ActiveReports.SectionReportModel.SizeModes.Zoom
        Me.bg_Image6.Top = 0.09842521!
        Me.bg_Image6.Width = 0.125!
        '
        'bg_Label217
        '
        Me.bg_Label217.Border.BottomColor = System.Drawing.Color.Black
        Me.bg_Label217.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label217.Border.LeftColor = System.Drawing.Color.Black
        Me.bg_Label217.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label217.Border.RightColor = System.Drawing.Color.Black
        Me.bg_Label217.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label217.Border.TopColor = System.Drawing.Color.Black
        Me.bg_Label217.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Label217.Height = 0.1458333!
        Me.bg_Label217.HyperLink = Nothing
        Me.bg_Label217.Left = 2.365403!
        Me.bg_Label217.Name = "bg_Label217"
        Me.bg_Label217.Style = "font-size: 6pt; "
        Me.bg_Label217.Text = "Belopp - ange alltid kronor och öre"
        Me.bg_Label217.Top = 2.204478!
        Me.bg_Label217.Width = 1.802083!
        '
        'bg_Line71
        '
        Me.bg_Line71.Border.BottomColor = System.Drawing.Color.Black
        Me.bg_Line71.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Line71.Border.LeftColor = System.Drawing.Color.Black
        Me.bg_Line71.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Line71.Border.RightColor = System.Drawing.Color.Black
        Me.bg_Line71.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Line71.Border.TopColor = System.Drawing.Color.Black
        Me.bg_Line71.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Line71.Height = 0.489583!
        Me.bg_Line71.Left = 4.427904!
        Me.bg_Line71.LineWeight = 1.0!
        Me.bg_Line71.Name = "bg_Line71"
        Me.bg_Line71.Top = 2.317176!
        Me.bg_Line71.Width = 0.0!
        Me.bg_Line71.X1 = 4.427904!
        Me.bg_Line71.X2 = 4.427904!
        Me.bg_Line71.Y1 = 2.317176!
        Me.bg_Line71.Y2 = 2.806759!
        '
        'bg_Line72
        '
        Me.bg_Line72.Border.BottomColor = System.Drawing.Color.Black
        Me.bg_Line72.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Line72.Border.LeftColor = System.Drawing.Color.Black
        Me.bg_Line72.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Line72.Border.RightColor = System.Drawing.Color.Black
        Me.bg_Line72.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Line72.Border.TopColor = System.Drawing.Color.Black
        Me.bg_Line72.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bg_Line72.Height = 0.489583!
        Me.bg_Line72.Left = 2.240403!
        Me.bg_Line72.LineWeight = 1.0!
        Me.bg_Line72.Name = "bg_Line72"
        Me.bg_Line72.Top = 2.317176!
        Me.bg_Line72.Width = 0.0!
        Me.bg_Line72.X1 = 2.240403!
        Me.bg_Line72.X2 = 2.240403!
        Me.bg_Line72.Y1 = 2.317176!
        Me.bg_Line72.Y2 = 2.806759!
        '
        'Label28
        '
        Me.Label28.Border.BottomColor = System.Drawing.Color.Black
        Me.Label28.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label28.Border.LeftColor = System.Drawing.Color.Black
        Me.Label28.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label28.Border.RightColor = System.Drawing.Color.Black
        Me.Label28.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label28.Border.TopColor = System.Drawing.Color.Black
        Me.Label28.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label28.Height = 0.1666667!
        Me.Label28.HyperLink = Nothing
        Me.Label28.Left = 2.521653!
        Me.Label28.Name = "Label28"
        Me.Label28.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.Label28.Text = "Hyresobjekt:"
        Me.Label28.Top = 0.4942592!
        Me.Label28.Width = 0.7708333!
        '
        'Label29
        '
        Me.Label29.Border.BottomColor = System.Drawing.Color.Black
        Me.Label29.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label29.Border.LeftColor = System.Drawing.Color.Black
        Me.Label29.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label29.Border.RightColor = System.Drawing.Color.Black
        Me.Label29.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label29.Border.TopColor = System.Drawing.Color.Black
        Me.Label29.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label29.Height = 0.1666667!
        Me.Label29.HyperLink = Nothing
        Me.Label29.Left = 3.390994!
        Me.Label29.Name = "Label29"
        Me.Label29.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.Label29.Text = ""
        Me.Label29.Top = 0.4942592!
        Me.Label29.Width = 1.572917!
        '
        'Label30
        '
        Me.Label30.Border.BottomColor = System.Drawing.Color.Black
        Me.Label30.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label30.Border.LeftColor = System.Drawing.Color.Black
        Me.Label30.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label30.Border.RightColor = System.Drawing.Color.Black
        Me.Label30.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label30.Border.TopColor = System.Drawing.Color.Black
        Me.Label30.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label30.Height = 0.1666667!
        Me.Label30.HyperLink = Nothing
        Me.Label30.Left = 3.390994!
        Me.Label30.Name = "Label30"
        Me.Label30.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.Label30.Text = ""
        Me.Label30.Top = 0.7650937!
        Me.Label30.Width = 1.572917!
        '
        'Label31
        '
        Me.Label31.Border.BottomColor = System.Drawing.Color.Black
        Me.Label31.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label31.Border.LeftColor = System.Drawing.Color.Black
        Me.Label31.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label31.Border.RightColor = System.Drawing.Color.Black
        Me.Label31.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label31.Border.TopColor = System.Drawing.Color.Black
        Me.Label31.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label31.Height = 0.1666667!
        Me.Label31.HyperLink = Nothing
        Me.Label31.Left = 2.521653!
        Me.Label31.Name = "Label31"
        Me.Label31.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.Label31.Text = "Avser period:"
        Me.Label31.Top = 0.7650937!
        Me.Label31.Width = 0.84375!
        '
        'BGAvi
        '
        Me.MasterReport = False
        Me.PageSettings.DefaultPaperSize = False
        Me.PageSettings.Margins.Bottom = 0.60625!
        Me.PageSettings.Margins.Left = 0.0!
        Me.PageSettings.Margins.Right = 0.2131944!
        Me.PageSettings.Margins.Top = 0.60625!
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Portrait
        Me.PageSettings.PaperHeight = 11.69291!
        Me.PageSettings.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.PageSettings.PaperWidth = 8.268056!
        Me.PrintWidth = 7.906!
        Me.Sections.Add(Me.PageHeader)
        Me.Sections.Add(Me.Detail)
        Me.Sections.Add(Me.PageFooter)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule(resources.GetString("$this.StyleSheet"), "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: inherit; font-style: inherit; font-variant: inherit; font-weight: bold; " &
            "font-size: 16pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-style: italic; font-variant: inherit; font-weight: bold; " &
            "font-size: 14pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: inherit; font-style: inherit; font-variant: inherit; font-weight: bold; " &
            "font-size: 13pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading3", "Normal"))
        CType(Me.Label14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Avitext, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Avibelopp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label34, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AGText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label35, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label36, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.aviadress, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.datum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ffdatum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.avinr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.period, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Label219, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label33, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label27, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Bankgiro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Label213, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Label208, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Label207, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Label121_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Label206, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Label216, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Label203_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_belopp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Betalningsmottagare, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Label200, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Label204_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Label209, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Label212, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Image6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Label217, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label29, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label30, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label31, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
End Class
