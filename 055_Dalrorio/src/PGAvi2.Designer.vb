Partial Public Class PGAvi2
    Inherits GrapeCity.ActiveReports.SectionReport
    
    #Region "ActiveReport Designer generated code"
    
        Private Sub InitializeComponent()
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PGAvi2))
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
            Me.Shape = New GrapeCity.ActiveReports.SectionReportModel.Shape()
            Me.Label = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.datum = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.Label7 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.Label32 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.Label2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.Label3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.ffdatum = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.avinr = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.Label12 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.period = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.Label20 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.Label21 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.Picture = New GrapeCity.ActiveReports.SectionReportModel.Picture()
            Me.Label18 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.Label19 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.PageFooter = New GrapeCity.ActiveReports.SectionReportModel.PageFooter()
            Me.Label33 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.Label25 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.Label22 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.Label23 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.Label24 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.Label26 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.Label27 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.pg_Postgiro = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.pg_Line11 = New GrapeCity.ActiveReports.SectionReportModel.Line()
            Me.pg_Label65_1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.pg_Image4 = New GrapeCity.ActiveReports.SectionReportModel.Picture()
            Me.pg_Label63_1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.pg_Label64_1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.pg_Belopp = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.pg_Betalningsmottagare = New GrapeCity.ActiveReports.SectionReportModel.Label()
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
            Me.Label29 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            Me.Label30 = New GrapeCity.ActiveReports.SectionReportModel.Label()
            CType(Me.Label14, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label15, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.TextBox, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Avitext, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Avibelopp, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label4, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label5, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label6, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label8, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label9, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label10, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label11, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label13, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label16, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label17, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label34, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.AGText, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label35, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label36, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.aviadress, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.datum, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label7, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label32, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label2, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label3, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.ffdatum, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.avinr, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label12, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.period, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label20, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label21, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Picture, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label18, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label19, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label33, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label25, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label22, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label23, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label24, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label26, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label27, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.pg_Postgiro, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.pg_Label65_1, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.pg_Image4, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.pg_Label63_1, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.pg_Label64_1, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.pg_Belopp, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.pg_Betalningsmottagare, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.pg_FromPostgiro, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.pg_Ore, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.pg_Label59, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.pg_Label28, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.pg_Label34, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.pg_Label47, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.pg_Label48, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.pg_Label49, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.pg_Label50, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.pg_Label66, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.pg_Label67, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.pg_Label68, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.pg_Label69, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.pg_Label72, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label31, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label28, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label29, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me.Label30, System.ComponentModel.ISupportInitialize).BeginInit
            CType(Me, System.ComponentModel.ISupportInitialize).BeginInit
            '
            'Detail
            '
            Me.Detail.ColumnSpacing = 0!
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
            Me.Shape1.Left = 0.6510417!
            Me.Shape1.Name = "Shape1"
            Me.Shape1.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(CType(9.999999!,System.Nullable(Of Single)))
            Me.Shape1.Top = 0!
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
            Me.Label14.Left = 0.7552083!
            Me.Label14.Name = "Label14"
            Me.Label14.Style = "ddo-char-set: 1; font-weight: bold; font-size: 9pt; font-family: Verdana; "
            Me.Label14.Text = "Text:"
            Me.Label14.Top = 0!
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
            Me.Label15.Left = 6.102058!
            Me.Label15.Name = "Label15"
            Me.Label15.Style = "ddo-char-set: 1; text-align: right; font-weight: bold; font-size: 9pt; font-fami"& _ 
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
            Me.TextBox.CanGrow = false
            Me.TextBox.CanShrink = true
            Me.TextBox.Height = 1.114583!
            Me.TextBox.Left = 0.7552083!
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
            Me.Avitext.CanShrink = true
            Me.Avitext.Height = 0.1770833!
            Me.Avitext.Left = 0.7552083!
            Me.Avitext.Name = "Avitext"
            Me.Avitext.Style = "ddo-char-set: 1; font-size: 9pt; font-family: Verdana; "
            Me.Avitext.Text = Nothing
            Me.Avitext.Top = 0.2566437!
            Me.Avitext.Width = 5.21875!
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
            Me.Avibelopp.CanShrink = true
            Me.Avibelopp.Height = 0.1770833!
            Me.Avibelopp.Left = 6.002999!
            Me.Avibelopp.Name = "Avibelopp"
            Me.Avibelopp.Style = "ddo-char-set: 1; text-align: right; font-size: 9pt; font-family: Verdana; "
            Me.Avibelopp.Text = Nothing
            Me.Avibelopp.Top = 0.2566437!
            Me.Avibelopp.Width = 1.792!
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
            Me.Shape2.Left = 0.640625!
            Me.Shape2.Name = "Shape2"
            Me.Shape2.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(CType(9.999999!,System.Nullable(Of Single)))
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
            Me.Label4.Left = 0.7135417!
            Me.Label4.Name = "Label4"
            Me.Label4.Style = "ddo-char-set: 0; font-size: 8.25pt; font-family: Verdana; "
            Me.Label4.Text = ""
            Me.Label4.Top = 4.083333!
            Me.Label4.Width = 2.635417!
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
            Me.Label5.Left = 0.7135417!
            Me.Label5.Name = "Label5"
            Me.Label5.Style = "ddo-char-set: 0; font-size: 8.25pt; font-family: Verdana; "
            Me.Label5.Text = ""
            Me.Label5.Top = 4.273213!
            Me.Label5.Width = 2.635417!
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
            Me.Label6.Left = 0.7135417!
            Me.Label6.Name = "Label6"
            Me.Label6.Style = "ddo-char-set: 0; font-size: 8.25pt; font-family: Verdana; "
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
            Me.Label8.Left = 1.242577!
            Me.Label8.Name = "Label8"
            Me.Label8.Style = "ddo-char-set: 0; font-size: 8.25pt; font-family: Verdana; "
            Me.Label8.Text = ""
            Me.Label8.Top = 4.462272!
            Me.Label8.Width = 2.105808!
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
            Me.Label9.Left = 3.405717!
            Me.Label9.Name = "Label9"
            Me.Label9.Style = "ddo-char-set: 0; font-size: 8.25pt; font-family: Verdana; "
            Me.Label9.Text = ""
            Me.Label9.Top = 4.072917!
            Me.Label9.Width = 2.916667!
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
            Me.Label10.Left = 3.405717!
            Me.Label10.Name = "Label10"
            Me.Label10.Style = "ddo-char-set: 0; font-size: 8.25pt; font-family: Verdana; "
            Me.Label10.Text = ""
            Me.Label10.Top = 4.273213!
            Me.Label10.Width = 2.916667!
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
            Me.Label11.Left = 0.7135417!
            Me.Label11.Name = "Label11"
            Me.Label11.Style = "ddo-char-set: 0; font-size: 8.25pt; font-family: Verdana; "
            Me.Label11.Text = ""
            Me.Label11.Top = 4.634518!
            Me.Label11.Width = 2.635417!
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
            Me.Label13.Left = 6.389394!
            Me.Label13.Name = "Label13"
            Me.Label13.Style = "ddo-char-set: 0; font-size: 8.25pt; font-family: Verdana; "
            Me.Label13.Text = ""
            Me.Label13.Top = 4.083334!
            Me.Label13.Width = 1.401575!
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
            Me.Label16.Left = 6.389394!
            Me.Label16.Name = "Label16"
            Me.Label16.Style = "ddo-char-set: 0; font-size: 8.25pt; font-family: Verdana; "
            Me.Label16.Text = ""
            Me.Label16.Top = 4.273213!
            Me.Label16.Width = 1.401575!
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
            Me.Label17.Left = 6.389394!
            Me.Label17.Name = "Label17"
            Me.Label17.Style = "ddo-char-set: 0; font-size: 8.25pt; font-family: Verdana; "
            Me.Label17.Text = ""
            Me.Label17.Top = 4.463093!
            Me.Label17.Width = 1.401575!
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
            Me.Label34.Left = 6.389394!
            Me.Label34.Name = "Label34"
            Me.Label34.Style = "ddo-char-set: 0; font-size: 8.25pt; font-family: Verdana; "
            Me.Label34.Text = ""
            Me.Label34.Top = 4.634518!
            Me.Label34.Width = 1.401575!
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
            Me.AGText.CanGrow = false
            Me.AGText.CanShrink = true
            Me.AGText.Height = 0.3229167!
            Me.AGText.Left = 0.7552083!
            Me.AGText.Name = "AGText"
            Me.AGText.Style = "ddo-char-set: 0; font-size: 9pt; font-family: Verdana; vertical-align: top; "
            Me.AGText.Text = Nothing
            Me.AGText.Top = 2.479167!
            Me.AGText.Visible = false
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
            Me.Label35.Left = 3.405717!
            Me.Label35.Name = "Label35"
            Me.Label35.Style = "ddo-char-set: 0; font-size: 8.25pt; font-family: Verdana; "
            Me.Label35.Text = ""
            Me.Label35.Top = 4.634518!
            Me.Label35.Width = 2.916667!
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
            Me.Label36.Left = 3.405717!
            Me.Label36.Name = "Label36"
            Me.Label36.Style = "ddo-char-set: 0; font-size: 8.25pt; font-family: Verdana; "
            Me.Label36.Text = ""
            Me.Label36.Top = 4.462272!
            Me.Label36.Width = 2.916667!
            '
            'PageHeader
            '
            Me.PageHeader.CanGrow = false
            Me.PageHeader.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.aviadress, Me.Shape, Me.Label, Me.Label1, Me.datum, Me.Label7, Me.Label32, Me.Label2, Me.Label3, Me.ffdatum, Me.avinr, Me.Label12, Me.period, Me.Label20, Me.Label21, Me.Picture, Me.Label18, Me.Label19})
            Me.PageHeader.Height = 2.279861!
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
            Me.aviadress.CanGrow = false
            Me.aviadress.Height = 0.96875!
            Me.aviadress.Left = 5.021774!
            Me.aviadress.Name = "aviadress"
            Me.aviadress.Style = "font-size: 9pt; font-family: Verdana; "
            Me.aviadress.Text = Nothing
            Me.aviadress.Top = 1.168226!
            Me.aviadress.Visible = false
            Me.aviadress.Width = 2.822917!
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
            Me.Shape.Left = 4.914411!
            Me.Shape.Name = "Shape"
            Me.Shape.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(CType(9.999999!,System.Nullable(Of Single)))
            Me.Shape.Style = GrapeCity.ActiveReports.SectionReportModel.ShapeType.RoundRect
            Me.Shape.Top = 0.8641737!
            Me.Shape.Width = 2.947917!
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
            Me.Label.Left = 4.914411!
            Me.Label.Name = "Label"
            Me.Label.Style = "ddo-char-set: 1; text-align: left; font-weight: bold; font-size: 18pt; font-fami"& _ 
                "ly: Verdana; vertical-align: middle; "
            Me.Label.Text = "HYRESAVI"
            Me.Label.Top = 0.1648622!
            Me.Label.Width = 2.90625!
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
            Me.Label1.Left = 4.914411!
            Me.Label1.Name = "Label1"
            Me.Label1.Style = "ddo-char-set: 1; text-align: left; font-size: 10pt; font-family: Verdana; "
            Me.Label1.Text = "Datum:"
            Me.Label1.Top = 0.6434963!
            Me.Label1.Width = 0.6145832!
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
            Me.datum.Left = 5.447322!
            Me.datum.Name = "datum"
            Me.datum.Style = "ddo-char-set: 1; font-size: 10pt; font-family: Verdana; "
            Me.datum.Text = ""
            Me.datum.Top = 0.6434956!
            Me.datum.Width = 1.145833!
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
            Me.Label7.Left = 5.025546!
            Me.Label7.Name = "Label7"
            Me.Label7.Style = "ddo-char-set: 1; text-align: left; font-weight: bold; font-size: 10pt; font-fami"& _ 
                "ly: Verdana; "
            Me.Label7.Text = "Avimottagare:"
            Me.Label7.Top = 0.9470972!
            Me.Label7.Width = 1.145833!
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
            Me.Label32.Left = 0.671875!
            Me.Label32.Name = "Label32"
            Me.Label32.Style = "ddo-char-set: 1; text-align: left; font-size: 16pt; font-family: Verdana; vertica"& _ 
                "l-align: top; "
            Me.Label32.Text = ""
            Me.Label32.Top = 0.03125!
            Me.Label32.Width = 4.21875!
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
            Me.Label2.Left = 0.6770833!
            Me.Label2.Name = "Label2"
            Me.Label2.Style = "ddo-char-set: 0; text-align: left; font-size: 9pt; font-family: Verdana; "
            Me.Label2.Text = "Förfallodatum:"
            Me.Label2.Top = 1.259515!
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
            Me.Label3.Left = 0.6770833!
            Me.Label3.Name = "Label3"
            Me.Label3.Style = "ddo-char-set: 0; text-align: left; font-size: 9pt; font-family: Verdana; "
            Me.Label3.Text = "Avinummer:"
            Me.Label3.Top = 1.43426!
            Me.Label3.Width = 1.020833!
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
            Me.ffdatum.Left = 1.682292!
            Me.ffdatum.Name = "ffdatum"
            Me.ffdatum.Style = "ddo-char-set: 0; font-size: 9pt; font-family: Verdana; "
            Me.ffdatum.Text = ""
            Me.ffdatum.Top = 1.259515!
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
            Me.avinr.Left = 1.682292!
            Me.avinr.Name = "avinr"
            Me.avinr.Style = "ddo-char-set: 0; font-size: 9pt; font-family: Verdana; "
            Me.avinr.Text = ""
            Me.avinr.Top = 1.43426!
            Me.avinr.Width = 3.197917!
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
            Me.Label12.Left = 0.6770833!
            Me.Label12.Name = "Label12"
            Me.Label12.Style = "ddo-char-set: 0; text-align: left; font-size: 9pt; font-family: Verdana; "
            Me.Label12.Text = "Avser:"
            Me.Label12.Top = 1.61848!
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
            Me.period.Left = 1.682292!
            Me.period.Name = "period"
            Me.period.Style = "ddo-char-set: 0; font-size: 9pt; font-family: Verdana; "
            Me.period.Text = ""
            Me.period.Top = 1.61848!
            Me.period.Width = 3.197917!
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
            Me.Label20.Left = 0.6770833!
            Me.Label20.Name = "Label20"
            Me.Label20.Style = "ddo-char-set: 0; text-align: left; font-size: 8.25pt; font-family: Verdana; "
            Me.Label20.Text = "Hyresgäst:"
            Me.Label20.Top = 1.871351!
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
            Me.Label21.Left = 1.682292!
            Me.Label21.MultiLine = false
            Me.Label21.Name = "Label21"
            Me.Label21.Style = "ddo-char-set: 0; font-size: 8.25pt; font-family: Verdana; "
            Me.Label21.Text = ""
            Me.Label21.Top = 1.871351!
            Me.Label21.Width = 3.197917!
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
            Me.Picture.Left = 0.6770001!
            Me.Picture.LineColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer))
            Me.Picture.LineWeight = 0!
            Me.Picture.Name = "Picture"
            Me.Picture.PictureAlignment = GrapeCity.ActiveReports.SectionReportModel.PictureAlignment.TopLeft
            Me.Picture.SizeMode = GrapeCity.ActiveReports.SectionReportModel.SizeModes.Zoom
            Me.Picture.Top = 0!
            Me.Picture.Width = 4.134999!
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
            Me.Label18.Left = 0.6770833!
            Me.Label18.Name = "Label18"
            Me.Label18.Style = "ddo-char-set: 0; text-align: left; font-size: 8.25pt; font-family: Verdana; "
            Me.Label18.Text = "Er referens:"
            Me.Label18.Top = 2.07103!
            Me.Label18.Visible = false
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
            Me.Label19.Left = 1.682292!
            Me.Label19.MultiLine = false
            Me.Label19.Name = "Label19"
            Me.Label19.Style = "ddo-char-set: 0; font-size: 8.25pt; font-family: Verdana; "
            Me.Label19.Text = ""
            Me.Label19.Top = 2.07103!
            Me.Label19.Visible = false
            Me.Label19.Width = 3.197917!
            '
            'PageFooter
            '
            Me.PageFooter.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label33, Me.Label25, Me.Label22, Me.Label23, Me.Label24, Me.Label26, Me.Label27, Me.pg_Postgiro, Me.pg_Line11, Me.pg_Label65_1, Me.pg_Image4, Me.pg_Label63_1, Me.pg_Label64_1, Me.pg_Belopp, Me.pg_Betalningsmottagare, Me.pg_FromPostgiro, Me.pg_Ore, Me.pg_Label59, Me.pg_Label28, Me.pg_Label34, Me.pg_Line5, Me.pg_Label47, Me.pg_Label48, Me.pg_Label49, Me.pg_Line14, Me.pg_Line15, Me.pg_Label50, Me.pg_Label66, Me.pg_Label67, Me.pg_Line16, Me.pg_Label68, Me.pg_Line18, Me.pg_Line19, Me.pg_Line20, Me.pg_Line21, Me.pg_Label69, Me.pg_Label72, Me.pg_line1111, Me.pg_Line2, Me.Label31, Me.Label28, Me.Label29, Me.Label30})
            Me.PageFooter.Height = 3.228472!
            Me.PageFooter.Name = "PageFooter"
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
            Me.Label33.Height = 0.6979167!
            Me.Label33.HyperLink = Nothing
            Me.Label33.Left = 4.361181!
            Me.Label33.Name = "Label33"
            Me.Label33.Style = "ddo-char-set: 0; text-align: left; font-size: 6.75pt; font-family: Verdana; "
            Me.Label33.Text = "Namn"
            Me.Label33.Top = 1.333333!
            Me.Label33.Width = 2.96875!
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
            Me.Label25.Left = 1.258817!
            Me.Label25.Name = "Label25"
            Me.Label25.Style = "ddo-char-set: 1; text-align: left; font-size: 8pt; font-family: Verdana; "
            Me.Label25.Text = ""
            Me.Label25.Top = 0.4683404!
            Me.Label25.Width = 1.572917!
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
            Me.Label22.Left = 0.327961!
            Me.Label22.Name = "Label22"
            Me.Label22.Style = "ddo-char-set: 1; text-align: left; font-size: 8pt; font-family: Verdana; "
            Me.Label22.Text = "Avinummer:"
            Me.Label22.Top = 0.4683404!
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
            Me.Label23.Left = 0.327961!
            Me.Label23.Name = "Label23"
            Me.Label23.Style = "ddo-char-set: 1; text-align: left; font-size: 8pt; font-family: Verdana; "
            Me.Label23.Text = "Förfallodatum:"
            Me.Label23.Top = 0.7495903!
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
            Me.Label24.Left = 0.327961!
            Me.Label24.Name = "Label24"
            Me.Label24.Style = "ddo-char-set: 1; text-align: left; font-size: 8pt; font-family: Verdana; "
            Me.Label24.Text = "Avibelopp:"
            Me.Label24.Top = 1.010007!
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
            Me.Label26.Left = 1.258817!
            Me.Label26.Name = "Label26"
            Me.Label26.Style = "ddo-char-set: 1; text-align: left; font-size: 8pt; font-family: Verdana; "
            Me.Label26.Text = ""
            Me.Label26.Top = 0.7391737!
            Me.Label26.Width = 1.572917!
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
            Me.Label27.Left = 1.258817!
            Me.Label27.Name = "Label27"
            Me.Label27.Style = "ddo-char-set: 1; text-align: left; font-size: 8pt; font-family: Verdana; "
            Me.Label27.Text = ""
            Me.Label27.Top = 1.010007!
            Me.Label27.Width = 1.572917!
            '
            'pg_Postgiro
            '
            Me.pg_Postgiro.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_Postgiro.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Postgiro.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_Postgiro.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Postgiro.Border.RightColor = System.Drawing.Color.Black
            Me.pg_Postgiro.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Postgiro.Border.TopColor = System.Drawing.Color.Black
            Me.pg_Postgiro.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Postgiro.Height = 0.2083333!
            Me.pg_Postgiro.HyperLink = Nothing
            Me.pg_Postgiro.Left = 4.380208!
            Me.pg_Postgiro.Name = "pg_Postgiro"
            Me.pg_Postgiro.Style = "font-weight: bold; "
            Me.pg_Postgiro.Text = Nothing
            Me.pg_Postgiro.Top = 0.4166667!
            Me.pg_Postgiro.Width = 1.416667!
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
            Me.pg_Line11.Height = 2.625!
            Me.pg_Line11.Left = 4.307292!
            Me.pg_Line11.LineWeight = 1!
            Me.pg_Line11.Name = "pg_Line11"
            Me.pg_Line11.Top = 0.2291667!
            Me.pg_Line11.Width = 0!
            Me.pg_Line11.X1 = 4.307292!
            Me.pg_Line11.X2 = 4.307292!
            Me.pg_Line11.Y1 = 0.2291667!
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
            Me.pg_Label65_1.Left = 2.984376!
            Me.pg_Label65_1.Name = "pg_Label65_1"
            Me.pg_Label65_1.Style = "ddo-char-set: 2; text-align: right; font-size: 12pt; font-family: WorkOffice OCR-"& _ 
                "B; "
            Me.pg_Label65_1.Text = "#"
            Me.pg_Label65_1.Top = 3!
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
            Me.pg_Image4.Image = CType(resources.GetObject("pg_Image4.Image"),System.Drawing.Image)
            Me.pg_Image4.ImageData = CType(resources.GetObject("pg_Image4.ImageData"),System.IO.Stream)
            Me.pg_Image4.Left = 0.6927083!
            Me.pg_Image4.LineColor = System.Drawing.Color.Black
            Me.pg_Image4.LineWeight = 1!
            Me.pg_Image4.Name = "pg_Image4"
            Me.pg_Image4.SizeMode = GrapeCity.ActiveReports.SectionReportModel.SizeModes.Zoom
            Me.pg_Image4.Top = 0!
            Me.pg_Image4.Width = 1.091667!
            '
            'pg_Label63_1
            '
            Me.pg_Label63_1.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_Label63_1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label63_1.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_Label63_1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label63_1.Border.RightColor = System.Drawing.Color.Black
            Me.pg_Label63_1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label63_1.Border.TopColor = System.Drawing.Color.Black
            Me.pg_Label63_1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label63_1.Height = 0.21875!
            Me.pg_Label63_1.HyperLink = Nothing
            Me.pg_Label63_1.Left = 5.640625!
            Me.pg_Label63_1.Name = "pg_Label63_1"
            Me.pg_Label63_1.Style = "ddo-char-set: 2; text-align: right; font-size: 12pt; font-family: WorkOffice OCR-"& _ 
                "B; "
            Me.pg_Label63_1.Text = "#02#"
            Me.pg_Label63_1.Top = 3!
            Me.pg_Label63_1.Width = 2.114583!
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
            Me.pg_Label64_1.Left = 0.203125!
            Me.pg_Label64_1.Name = "pg_Label64_1"
            Me.pg_Label64_1.Style = "ddo-char-set: 2; text-align: right; font-size: 12pt; font-family: WorkOffice OCR-"& _ 
                "B; "
            Me.pg_Label64_1.Text = "#"
            Me.pg_Label64_1.Top = 3!
            Me.pg_Label64_1.Width = 0.1666667!
            '
            'pg_Belopp
            '
            Me.pg_Belopp.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_Belopp.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Belopp.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_Belopp.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Belopp.Border.RightColor = System.Drawing.Color.Black
            Me.pg_Belopp.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Belopp.Border.TopColor = System.Drawing.Color.Black
            Me.pg_Belopp.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Belopp.Height = 0.21875!
            Me.pg_Belopp.HyperLink = Nothing
            Me.pg_Belopp.Left = 4.338541!
            Me.pg_Belopp.Name = "pg_Belopp"
            Me.pg_Belopp.Style = "text-align: right; font-size: 12pt; "
            Me.pg_Belopp.Text = Nothing
            Me.pg_Belopp.Top = 2.59375!
            Me.pg_Belopp.Width = 1.21875!
            '
            'pg_Betalningsmottagare
            '
            Me.pg_Betalningsmottagare.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_Betalningsmottagare.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Betalningsmottagare.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_Betalningsmottagare.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Betalningsmottagare.Border.RightColor = System.Drawing.Color.Black
            Me.pg_Betalningsmottagare.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Betalningsmottagare.Border.TopColor = System.Drawing.Color.Black
            Me.pg_Betalningsmottagare.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Betalningsmottagare.Height = 0.28125!
            Me.pg_Betalningsmottagare.HyperLink = Nothing
            Me.pg_Betalningsmottagare.Left = 4.359375!
            Me.pg_Betalningsmottagare.Name = "pg_Betalningsmottagare"
            Me.pg_Betalningsmottagare.Style = "font-size: 9pt; "
            Me.pg_Betalningsmottagare.Text = Nothing
            Me.pg_Betalningsmottagare.Top = 0.8541667!
            Me.pg_Betalningsmottagare.Width = 1.90625!
            '
            'pg_FromPostgiro
            '
            Me.pg_FromPostgiro.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_FromPostgiro.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_FromPostgiro.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_FromPostgiro.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_FromPostgiro.Border.RightColor = System.Drawing.Color.Black
            Me.pg_FromPostgiro.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_FromPostgiro.Border.TopColor = System.Drawing.Color.Black
            Me.pg_FromPostgiro.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_FromPostgiro.Height = 0.1979167!
            Me.pg_FromPostgiro.HyperLink = Nothing
            Me.pg_FromPostgiro.Left = 4.348959!
            Me.pg_FromPostgiro.Name = "pg_FromPostgiro"
            Me.pg_FromPostgiro.Style = "font-size: 12pt; "
            Me.pg_FromPostgiro.Text = Nothing
            Me.pg_FromPostgiro.Top = 2.21875!
            Me.pg_FromPostgiro.Width = 1.84375!
            '
            'pg_Ore
            '
            Me.pg_Ore.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_Ore.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Ore.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_Ore.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Ore.Border.RightColor = System.Drawing.Color.Black
            Me.pg_Ore.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Ore.Border.TopColor = System.Drawing.Color.Black
            Me.pg_Ore.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Ore.Height = 0.21875!
            Me.pg_Ore.HyperLink = Nothing
            Me.pg_Ore.Left = 5.661459!
            Me.pg_Ore.Name = "pg_Ore"
            Me.pg_Ore.Style = "font-size: 12pt; "
            Me.pg_Ore.Text = "00"
            Me.pg_Ore.Top = 2.59375!
            Me.pg_Ore.Width = 0.2916667!
            '
            'pg_Label59
            '
            Me.pg_Label59.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_Label59.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label59.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_Label59.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label59.Border.RightColor = System.Drawing.Color.Black
            Me.pg_Label59.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label59.Border.TopColor = System.Drawing.Color.Black
            Me.pg_Label59.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label59.Height = 0.1979167!
            Me.pg_Label59.HyperLink = Nothing
            Me.pg_Label59.Left = 4.317709!
            Me.pg_Label59.Name = "pg_Label59"
            Me.pg_Label59.Style = "font-weight: bold; "
            Me.pg_Label59.Text = "INBETALNING/GIRERING  B"
            Me.pg_Label59.Top = 0.07291674!
            Me.pg_Label59.Width = 2.019931!
            '
            'pg_Label28
            '
            Me.pg_Label28.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_Label28.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label28.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_Label28.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label28.Border.RightColor = System.Drawing.Color.Black
            Me.pg_Label28.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label28.Border.TopColor = System.Drawing.Color.Black
            Me.pg_Label28.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label28.Height = 0.1458333!
            Me.pg_Label28.HyperLink = Nothing
            Me.pg_Label28.Left = 4.348959!
            Me.pg_Label28.Name = "pg_Label28"
            Me.pg_Label28.Style = "font-size: 7pt; "
            Me.pg_Label28.Text = "Eget postgiro vid girering"
            Me.pg_Label28.Top = 2.0625!
            Me.pg_Label28.Width = 1.791667!
            '
            'pg_Label34
            '
            Me.pg_Label34.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_Label34.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label34.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_Label34.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label34.Border.RightColor = System.Drawing.Color.Black
            Me.pg_Label34.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label34.Border.TopColor = System.Drawing.Color.Black
            Me.pg_Label34.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label34.Height = 0.1458333!
            Me.pg_Label34.HyperLink = Nothing
            Me.pg_Label34.Left = 4.348959!
            Me.pg_Label34.Name = "pg_Label34"
            Me.pg_Label34.Style = "font-size: 7pt; "
            Me.pg_Label34.Text = "Svenska kronor"
            Me.pg_Label34.Top = 2.46875!
            Me.pg_Label34.Width = 0.7854167!
            '
            'pg_Line5
            '
            Me.pg_Line5.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_Line5.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line5.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_Line5.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line5.Border.RightColor = System.Drawing.Color.Black
            Me.pg_Line5.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line5.Border.TopColor = System.Drawing.Color.Black
            Me.pg_Line5.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line5.Height = 0!
            Me.pg_Line5.Left = 0.203125!
            Me.pg_Line5.LineWeight = 1!
            Me.pg_Line5.Name = "pg_Line5"
            Me.pg_Line5.Top = 2.854167!
            Me.pg_Line5.Width = 7.566667!
            Me.pg_Line5.X1 = 0.203125!
            Me.pg_Line5.X2 = 7.769792!
            Me.pg_Line5.Y1 = 2.854167!
            Me.pg_Line5.Y2 = 2.854167!
            '
            'pg_Label47
            '
            Me.pg_Label47.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_Label47.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label47.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_Label47.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label47.Border.RightColor = System.Drawing.Color.Black
            Me.pg_Label47.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label47.Border.TopColor = System.Drawing.Color.Black
            Me.pg_Label47.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label47.Height = 0.1458333!
            Me.pg_Label47.HyperLink = Nothing
            Me.pg_Label47.Left = 4.348959!
            Me.pg_Label47.Name = "pg_Label47"
            Me.pg_Label47.Style = "font-size: 7pt; "
            Me.pg_Label47.Text = "Till PlusGirokonto"
            Me.pg_Label47.Top = 0.28125!
            Me.pg_Label47.Width = 1.208333!
            '
            'pg_Label48
            '
            Me.pg_Label48.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_Label48.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label48.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_Label48.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label48.Border.RightColor = System.Drawing.Color.Black
            Me.pg_Label48.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label48.Border.TopColor = System.Drawing.Color.Black
            Me.pg_Label48.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label48.Height = 0.1458333!
            Me.pg_Label48.HyperLink = Nothing
            Me.pg_Label48.Left = 4.348959!
            Me.pg_Label48.Name = "pg_Label48"
            Me.pg_Label48.Style = "font-size: 7pt; "
            Me.pg_Label48.Text = "Betalningsmottagare (endast namn)"
            Me.pg_Label48.Top = 0.6874995!
            Me.pg_Label48.Width = 1.583333!
            '
            'pg_Label49
            '
            Me.pg_Label49.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_Label49.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label49.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_Label49.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label49.Border.RightColor = System.Drawing.Color.Black
            Me.pg_Label49.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label49.Border.TopColor = System.Drawing.Color.Black
            Me.pg_Label49.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label49.Height = 0.1458333!
            Me.pg_Label49.HyperLink = Nothing
            Me.pg_Label49.Left = 4.348959!
            Me.pg_Label49.Name = "pg_Label49"
            Me.pg_Label49.Style = "font-size: 7pt; "
            Me.pg_Label49.Text = "Avsändare (namn och postadress)"
            Me.pg_Label49.Top = 1.187499!
            Me.pg_Label49.Width = 1.614583!
            '
            'pg_Line14
            '
            Me.pg_Line14.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_Line14.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line14.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_Line14.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line14.Border.RightColor = System.Drawing.Color.Black
            Me.pg_Line14.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line14.Border.TopColor = System.Drawing.Color.Black
            Me.pg_Line14.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line14.Height = 0!
            Me.pg_Line14.Left = 4.307292!
            Me.pg_Line14.LineWeight = 1!
            Me.pg_Line14.Name = "pg_Line14"
            Me.pg_Line14.Top = 0.6666667!
            Me.pg_Line14.Width = 2.010416!
            Me.pg_Line14.X1 = 4.307292!
            Me.pg_Line14.X2 = 6.317708!
            Me.pg_Line14.Y1 = 0.6666667!
            Me.pg_Line14.Y2 = 0.6666667!
            '
            'pg_Line15
            '
            Me.pg_Line15.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_Line15.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line15.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_Line15.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line15.Border.RightColor = System.Drawing.Color.Black
            Me.pg_Line15.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line15.Border.TopColor = System.Drawing.Color.Black
            Me.pg_Line15.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line15.Height = 0!
            Me.pg_Line15.Left = 4.307292!
            Me.pg_Line15.LineWeight = 1!
            Me.pg_Line15.Name = "pg_Line15"
            Me.pg_Line15.Top = 1.166667!
            Me.pg_Line15.Width = 3.010416!
            Me.pg_Line15.X1 = 4.307292!
            Me.pg_Line15.X2 = 7.317708!
            Me.pg_Line15.Y1 = 1.166667!
            Me.pg_Line15.Y2 = 1.166667!
            '
            'pg_Label50
            '
            Me.pg_Label50.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_Label50.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label50.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_Label50.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label50.Border.RightColor = System.Drawing.Color.Black
            Me.pg_Label50.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label50.Border.TopColor = System.Drawing.Color.Black
            Me.pg_Label50.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label50.Height = 0.1458333!
            Me.pg_Label50.HyperLink = Nothing
            Me.pg_Label50.Left = 5.661459!
            Me.pg_Label50.Name = "pg_Label50"
            Me.pg_Label50.Style = "font-size: 7pt; "
            Me.pg_Label50.Text = "öre"
            Me.pg_Label50.Top = 2.46875!
            Me.pg_Label50.Width = 0.28125!
            '
            'pg_Label66
            '
            Me.pg_Label66.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_Label66.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label66.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_Label66.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label66.Border.RightColor = System.Drawing.Color.Black
            Me.pg_Label66.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label66.Border.TopColor = System.Drawing.Color.Black
            Me.pg_Label66.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label66.Height = 0.125!
            Me.pg_Label66.HyperLink = Nothing
            Me.pg_Label66.Left = 6.369792!
            Me.pg_Label66.MultiLine = false
            Me.pg_Label66.Name = "pg_Label66"
            Me.pg_Label66.Style = "ddo-char-set: 1; font-size: 8pt; "
            Me.pg_Label66.Text = "Kod 1"
            Me.pg_Label66.Top = 0.07291674!
            Me.pg_Label66.Width = 0.3645833!
            '
            'pg_Label67
            '
            Me.pg_Label67.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_Label67.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label67.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_Label67.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label67.Border.RightColor = System.Drawing.Color.Black
            Me.pg_Label67.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label67.Border.TopColor = System.Drawing.Color.Black
            Me.pg_Label67.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label67.Height = 0.1458333!
            Me.pg_Label67.HyperLink = Nothing
            Me.pg_Label67.Left = 5.880208!
            Me.pg_Label67.Name = "pg_Label67"
            Me.pg_Label67.Style = "font-size: 7pt; "
            Me.pg_Label67.Text = "Avgift"
            Me.pg_Label67.Top = 0.28125!
            Me.pg_Label67.Width = 0.3020833!
            '
            'pg_Line16
            '
            Me.pg_Line16.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_Line16.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line16.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_Line16.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line16.Border.RightColor = System.Drawing.Color.Black
            Me.pg_Line16.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line16.Border.TopColor = System.Drawing.Color.Black
            Me.pg_Line16.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line16.Height = 0.4270832!
            Me.pg_Line16.Left = 5.848957!
            Me.pg_Line16.LineWeight = 1!
            Me.pg_Line16.Name = "pg_Line16"
            Me.pg_Line16.Top = 0.2395835!
            Me.pg_Line16.Width = 0!
            Me.pg_Line16.X1 = 5.848957!
            Me.pg_Line16.X2 = 5.848957!
            Me.pg_Line16.Y1 = 0.2395835!
            Me.pg_Line16.Y2 = 0.6666667!
            '
            'pg_Label68
            '
            Me.pg_Label68.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_Label68.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label68.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_Label68.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label68.Border.RightColor = System.Drawing.Color.Black
            Me.pg_Label68.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label68.Border.TopColor = System.Drawing.Color.Black
            Me.pg_Label68.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label68.Height = 0.1458333!
            Me.pg_Label68.HyperLink = Nothing
            Me.pg_Label68.Left = 6.359375!
            Me.pg_Label68.Name = "pg_Label68"
            Me.pg_Label68.Style = "font-size: 7pt; "
            Me.pg_Label68.Text = "Kassastämpel"
            Me.pg_Label68.Top = 0.28125!
            Me.pg_Label68.Width = 0.6979167!
            '
            'pg_Line18
            '
            Me.pg_Line18.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_Line18.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line18.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_Line18.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line18.Border.RightColor = System.Drawing.Color.Black
            Me.pg_Line18.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line18.Border.TopColor = System.Drawing.Color.Black
            Me.pg_Line18.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line18.Height = 0!
            Me.pg_Line18.Left = 4.307292!
            Me.pg_Line18.LineWeight = 1!
            Me.pg_Line18.Name = "pg_Line18"
            Me.pg_Line18.Top = 2.041667!
            Me.pg_Line18.Width = 3.010416!
            Me.pg_Line18.X1 = 4.307292!
            Me.pg_Line18.X2 = 7.317708!
            Me.pg_Line18.Y1 = 2.041667!
            Me.pg_Line18.Y2 = 2.041667!
            '
            'pg_Line19
            '
            Me.pg_Line19.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_Line19.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line19.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_Line19.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line19.Border.RightColor = System.Drawing.Color.Black
            Me.pg_Line19.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line19.Border.TopColor = System.Drawing.Color.Black
            Me.pg_Line19.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line19.Height = 0!
            Me.pg_Line19.Left = 4.307292!
            Me.pg_Line19.LineWeight = 1!
            Me.pg_Line19.Name = "pg_Line19"
            Me.pg_Line19.Top = 2.458333!
            Me.pg_Line19.Width = 3.010416!
            Me.pg_Line19.X1 = 4.307292!
            Me.pg_Line19.X2 = 7.317708!
            Me.pg_Line19.Y1 = 2.458333!
            Me.pg_Line19.Y2 = 2.458333!
            '
            'pg_Line20
            '
            Me.pg_Line20.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_Line20.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line20.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_Line20.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line20.Border.RightColor = System.Drawing.Color.Black
            Me.pg_Line20.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line20.Border.TopColor = System.Drawing.Color.Black
            Me.pg_Line20.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line20.Height = 0.333334!
            Me.pg_Line20.Left = 5.598958!
            Me.pg_Line20.LineWeight = 1!
            Me.pg_Line20.Name = "pg_Line20"
            Me.pg_Line20.Top = 2.520833!
            Me.pg_Line20.Width = 0!
            Me.pg_Line20.X1 = 5.598958!
            Me.pg_Line20.X2 = 5.598958!
            Me.pg_Line20.Y1 = 2.520833!
            Me.pg_Line20.Y2 = 2.854167!
            '
            'pg_Line21
            '
            Me.pg_Line21.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_Line21.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line21.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_Line21.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line21.Border.RightColor = System.Drawing.Color.Black
            Me.pg_Line21.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line21.Border.TopColor = System.Drawing.Color.Black
            Me.pg_Line21.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line21.Height = 0.385417!
            Me.pg_Line21.Left = 6.078125!
            Me.pg_Line21.LineWeight = 1!
            Me.pg_Line21.Name = "pg_Line21"
            Me.pg_Line21.Top = 2.46875!
            Me.pg_Line21.Width = 0!
            Me.pg_Line21.X1 = 6.078125!
            Me.pg_Line21.X2 = 6.078125!
            Me.pg_Line21.Y1 = 2.46875!
            Me.pg_Line21.Y2 = 2.854167!
            '
            'pg_Label69
            '
            Me.pg_Label69.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_Label69.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label69.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_Label69.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label69.Border.RightColor = System.Drawing.Color.Black
            Me.pg_Label69.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label69.Border.TopColor = System.Drawing.Color.Black
            Me.pg_Label69.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label69.Height = 0.1458333!
            Me.pg_Label69.HyperLink = Nothing
            Me.pg_Label69.Left = 0.7135417!
            Me.pg_Label69.Name = "pg_Label69"
            Me.pg_Label69.Style = "font-weight: bold; font-size: 7pt; "
            Me.pg_Label69.Text = "Meddelande till betalningsmottagaren"
            Me.pg_Label69.Top = 0.28125!
            Me.pg_Label69.Width = 2.072917!
            '
            'pg_Label72
            '
            Me.pg_Label72.Angle = 900
            Me.pg_Label72.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_Label72.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label72.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_Label72.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label72.Border.RightColor = System.Drawing.Color.Black
            Me.pg_Label72.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label72.Border.TopColor = System.Drawing.Color.Black
            Me.pg_Label72.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Label72.Height = 0.8041667!
            Me.pg_Label72.HyperLink = Nothing
            Me.pg_Label72.Left = 0.203125!
            Me.pg_Label72.Name = "pg_Label72"
            Me.pg_Label72.Style = "font-weight: bold; font-size: 7pt; "
            Me.pg_Label72.Text = "Bl 2021.04 SE"
            Me.pg_Label72.Top = 2.025508!
            Me.pg_Label72.Width = 0.1541667!
            '
            'pg_line1111
            '
            Me.pg_line1111.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_line1111.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_line1111.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_line1111.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_line1111.Border.RightColor = System.Drawing.Color.Black
            Me.pg_line1111.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_line1111.Border.TopColor = System.Drawing.Color.Black
            Me.pg_line1111.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_line1111.Height = 1.083333!
            Me.pg_line1111.Left = 6.317708!
            Me.pg_line1111.LineWeight = 1!
            Me.pg_line1111.Name = "pg_line1111"
            Me.pg_line1111.Top = 0.08333347!
            Me.pg_line1111.Width = 0!
            Me.pg_line1111.X1 = 6.317708!
            Me.pg_line1111.X2 = 6.317708!
            Me.pg_line1111.Y1 = 0.08333347!
            Me.pg_line1111.Y2 = 1.166667!
            '
            'pg_Line2
            '
            Me.pg_Line2.Border.BottomColor = System.Drawing.Color.Black
            Me.pg_Line2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line2.Border.LeftColor = System.Drawing.Color.Black
            Me.pg_Line2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line2.Border.RightColor = System.Drawing.Color.Black
            Me.pg_Line2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line2.Border.TopColor = System.Drawing.Color.Black
            Me.pg_Line2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
            Me.pg_Line2.Height = 0!
            Me.pg_Line2.Left = 0.203125!
            Me.pg_Line2.LineWeight = 1!
            Me.pg_Line2.Name = "pg_Line2"
            Me.pg_Line2.Top = 0.2291667!
            Me.pg_Line2.Width = 7.114583!
            Me.pg_Line2.X1 = 7.317708!
            Me.pg_Line2.X2 = 0.203125!
            Me.pg_Line2.Y1 = 0.2291667!
            Me.pg_Line2.Y2 = 0.2291667!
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
            Me.Label31.Left = 0.327961!
            Me.Label31.Name = "Label31"
            Me.Label31.Style = "ddo-char-set: 0; text-align: left; font-size: 8.25pt; font-family: Verdana; "
            Me.Label31.Text = "Avser period:"
            Me.Label31.Top = 1.559138!
            Me.Label31.Width = 0.9166667!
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
            Me.Label28.Left = 0.327961!
            Me.Label28.Name = "Label28"
            Me.Label28.Style = "ddo-char-set: 0; text-align: left; font-size: 8.25pt; font-family: Verdana; "
            Me.Label28.Text = "Hyresobjekt:"
            Me.Label28.Top = 1.288303!
            Me.Label28.Width = 0.8854167!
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
            Me.Label29.Left = 1.258982!
            Me.Label29.Name = "Label29"
            Me.Label29.Style = "ddo-char-set: 0; text-align: left; font-size: 8.25pt; font-family: Verdana; "
            Me.Label29.Text = ""
            Me.Label29.Top = 1.288303!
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
            Me.Label30.Left = 1.258982!
            Me.Label30.Name = "Label30"
            Me.Label30.Style = "ddo-char-set: 0; text-align: left; font-size: 8.25pt; font-family: Verdana; "
            Me.Label30.Text = ""
            Me.Label30.Top = 1.559138!
            Me.Label30.Width = 1.572917!
            '
            'PGAvi2
            '
            Me.MasterReport = false
            Me.PageSettings.DefaultPaperSize = false
            Me.PageSettings.Margins.Bottom = 0.6!
            Me.PageSettings.Margins.Left = 0!
            Me.PageSettings.Margins.Right = 0.2!
            Me.PageSettings.Margins.Top = 0.6!
            Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Portrait
            Me.PageSettings.PaperHeight = 11.69291!
            Me.PageSettings.PaperKind = System.Drawing.Printing.PaperKind.A4
            Me.PageSettings.PaperWidth = 8.268056!
            Me.PrintWidth = 7.906!
            Me.Sections.Add(Me.PageHeader)
            Me.Sections.Add(Me.Detail)
            Me.Sections.Add(Me.PageFooter)
            Me.StyleSheet.Add(New DDCssLib.StyleSheetRule(resources.GetString("$this.StyleSheet"), "Normal"))
            Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: inherit; font-style: inherit; font-variant: inherit; font-weight: bold; font"& _ 
                        "-size: 16pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading1", "Normal"))
            Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-style: italic; font-variant: inherit; font-weight: bol"& _ 
                        "d; font-size: 14pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading2", "Normal"))
            Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: inherit; font-style: inherit; font-variant: inherit; font-weight: bold; font"& _ 
                        "-size: 13pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading3", "Normal"))
            CType(Me.Label14, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label15, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.TextBox, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Avitext, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Avibelopp, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label4, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label5, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label6, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label8, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label9, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label10, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label11, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label13, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label16, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label17, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label34, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.AGText, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label35, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label36, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.aviadress, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.datum, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label7, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label32, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label3, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.ffdatum, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.avinr, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label12, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.period, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label20, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label21, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Picture, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label18, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label19, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label33, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label25, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label22, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label23, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label24, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label26, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label27, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.pg_Postgiro, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.pg_Label65_1, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.pg_Image4, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.pg_Label63_1, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.pg_Label64_1, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.pg_Belopp, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.pg_Betalningsmottagare, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.pg_FromPostgiro, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.pg_Ore, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.pg_Label59, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.pg_Label28, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.pg_Label34, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.pg_Label47, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.pg_Label48, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.pg_Label49, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.pg_Label50, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.pg_Label66, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.pg_Label67, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.pg_Label68, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.pg_Label69, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.pg_Label72, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label31, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label28, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label29, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me.Label30, System.ComponentModel.ISupportInitialize).EndInit
            CType(Me, System.ComponentModel.ISupportInitialize).EndInit
        End Sub
    
    #End Region
End Class
