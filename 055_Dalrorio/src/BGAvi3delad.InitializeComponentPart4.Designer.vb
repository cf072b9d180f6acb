Partial Public Class BGAvi3delad
    Inherits GrapeCity.ActiveReports.SectionReport


    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BGAvi3delad))
        Me.FF3.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.FF3.Border.RightColor = System.Drawing.Color.Black
        Me.FF3.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.FF3.Border.TopColor = System.Drawing.Color.Black
        Me.FF3.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.FF3.Height = 0.1666667!
        Me.FF3.HyperLink = Nothing
        Me.FF3.Left = 1.316109!
        Me.FF3.Name = "FF3"
        Me.FF3.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.FF3.Text = ""
        Me.FF3.Top = 8.398861!
        Me.FF3.Width = 0.9583333!
        Me.Avibelopp3.Border.BottomColor = System.Drawing.Color.Black
        Me.Avibelopp3.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avibelopp3.Border.LeftColor = System.Drawing.Color.Black
        Me.Avibelopp3.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avibelopp3.Border.RightColor = System.Drawing.Color.Black
        Me.Avibelopp3.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avibelopp3.Border.TopColor = System.Drawing.Color.Black
        Me.Avibelopp3.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Avibelopp3.Height = 0.1666667!
        Me.Avibelopp3.HyperLink = Nothing
        Me.Avibelopp3.Left = 1.316109!
        Me.Avibelopp3.Name = "Avibelopp3"
        Me.Avibelopp3.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.Avibelopp3.Text = ""
        Me.Avibelopp3.Top = 8.669695!
        Me.Avibelopp3.Width = 0.9583333!
        Me.Period3.Border.BottomColor = System.Drawing.Color.Black
        Me.Period3.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Period3.Border.LeftColor = System.Drawing.Color.Black
        Me.Period3.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Period3.Border.RightColor = System.Drawing.Color.Black
        Me.Period3.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Period3.Border.TopColor = System.Drawing.Color.Black
        Me.Period3.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Period3.Height = 0.1666667!
        Me.Period3.HyperLink = Nothing
        Me.Period3.Left = 3.221703!
        Me.Period3.Name = "Period3"
        Me.Period3.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.Period3.Text = ""
        Me.Period3.Top = 8.406986!
        Me.Period3.Width = 1.572917!
        Me.HO3.Border.BottomColor = System.Drawing.Color.Black
        Me.HO3.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.HO3.Border.LeftColor = System.Drawing.Color.Black
        Me.HO3.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.HO3.Border.RightColor = System.Drawing.Color.Black
        Me.HO3.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.HO3.Border.TopColor = System.Drawing.Color.Black
        Me.HO3.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.HO3.Height = 0.1666667!
        Me.HO3.HyperLink = Nothing
        Me.HO3.Left = 3.221703!
        Me.HO3.Name = "HO3"
        Me.HO3.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.HO3.Text = ""
        Me.HO3.Top = 8.136152!
        Me.HO3.Width = 1.572917!
        Me.Label63.Border.BottomColor = System.Drawing.Color.Black
        Me.Label63.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label63.Border.LeftColor = System.Drawing.Color.Black
        Me.Label63.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label63.Border.RightColor = System.Drawing.Color.Black
        Me.Label63.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label63.Border.TopColor = System.Drawing.Color.Black
        Me.Label63.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label63.Height = 0.2083333!
        Me.Label63.HyperLink = Nothing
        Me.Label63.Left = 0.4374999!
        Me.Label63.Name = "Label63"
        Me.Label63.Style = "font-size: 12pt; "
        Me.Label63.Text = Nothing
        Me.Label63.Top = 10.08928!
        Me.Label63.Width = 1.604167!
        Me.Belopp3.Border.BottomColor = System.Drawing.Color.Black
        Me.Belopp3.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Belopp3.Border.LeftColor = System.Drawing.Color.Black
        Me.Belopp3.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Belopp3.Border.RightColor = System.Drawing.Color.Black
        Me.Belopp3.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Belopp3.Border.TopColor = System.Drawing.Color.Black
        Me.Belopp3.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Belopp3.Height = 0.2083333!
        Me.Belopp3.HyperLink = Nothing
        Me.Belopp3.Left = 2.479167!
        Me.Belopp3.Name = "Belopp3"
        Me.Belopp3.Style = "text-align: right; font-size: 12pt; "
        Me.Belopp3.Text = Nothing
        Me.Belopp3.Top = 10.08928!
        Me.Belopp3.Width = 1.375!
        Me.BG3.Border.BottomColor = System.Drawing.Color.Black
        Me.BG3.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.BG3.Border.LeftColor = System.Drawing.Color.Black
        Me.BG3.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.BG3.Border.RightColor = System.Drawing.Color.Black
        Me.BG3.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.BG3.Border.TopColor = System.Drawing.Color.Black
        Me.BG3.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.BG3.Height = 0.1979167!
        Me.BG3.HyperLink = Nothing
        Me.BG3.Left = 4.46875!
        Me.BG3.Name = "BG3"
        Me.BG3.Style = "text-align: center; font-size: 12pt; "
        Me.BG3.Text = Nothing
        Me.BG3.Top = 10.08899!
        Me.BG3.Width = 1.84375!
        Me.Mott3.Border.BottomColor = System.Drawing.Color.Black
        Me.Mott3.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Mott3.Border.LeftColor = System.Drawing.Color.Black
        Me.Mott3.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Mott3.Border.RightColor = System.Drawing.Color.Black
        Me.Mott3.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Mott3.Border.TopColor = System.Drawing.Color.Black
        Me.Mott3.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Mott3.Height = 0.625!
        Me.Mott3.HyperLink = Nothing
        Me.Mott3.Left = 4.40625!
        Me.Mott3.Name = "Mott3"
        Me.Mott3.Style = "ddo-char-set: 1; font-size: 8pt; font-family: Verdana; "
        Me.Mott3.Text = Nothing
        Me.Mott3.Top = 9.174987!
        Me.Mott3.Width = 2.09375!
        Me.Label71.Border.BottomColor = System.Drawing.Color.Black
        Me.Label71.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label71.Border.LeftColor = System.Drawing.Color.Black
        Me.Label71.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label71.Border.RightColor = System.Drawing.Color.Black
        Me.Label71.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label71.Border.TopColor = System.Drawing.Color.Black
        Me.Label71.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label71.Height = 0.1965278!
        Me.Label71.HyperLink = Nothing
        Me.Label71.Left = 4.388195!
        Me.Label71.Name = "Label71"
        Me.Label71.Style = "font-size: 9pt; "
        Me.Label71.Text = "INBETALNING/GIRERING    AVI"
        Me.Label71.Top = 7.754216!
        Me.Label71.Width = 2.115972!
        Me.Label72.Border.BottomColor = System.Drawing.Color.Black
        Me.Label72.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label72.Border.LeftColor = System.Drawing.Color.Black
        Me.Label72.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label72.Border.RightColor = System.Drawing.Color.Black
        Me.Label72.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label72.Border.TopColor = System.Drawing.Color.Black
        Me.Label72.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label72.Height = 0.2083333!
        Me.Label72.HyperLink = Nothing
        Me.Label72.Left = 0.4791667!
        Me.Label72.Name = "Label72"
        Me.Label72.Style = "font-weight: bold; font-size: 11.5pt; font-family: 'Times New Roman'; "
        Me.Label72.Text = "bankgirot"
        Me.Label72.Top = 7.725736!
        Me.Label72.Width = 1.229167!
        Me.Picture1.Border.BottomColor = System.Drawing.Color.Black
        Me.Picture1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Picture1.Border.LeftColor = System.Drawing.Color.Black
        Me.Picture1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Picture1.Border.RightColor = System.Drawing.Color.Black
        Me.Picture1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Picture1.Border.TopColor = System.Drawing.Color.Black
        Me.Picture1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Picture1.Height = 0.1875!
        Me.Picture1.HyperLink = Nothing
        Me.Picture1.Image = CType(resources.GetObject("Picture1.Image"), System.Drawing.Image)
        Me.Picture1.ImageData = CType(resources.GetObject("Picture1.ImageData"), System.IO.Stream)
        Me.Picture1.Left = 0.3229166!
        Me.Picture1.LineColor = System.Drawing.Color.Black
        Me.Picture1.LineWeight = 1.0!
        Me.Picture1.Name = "Picture1"
        Me.Picture1.SizeMode = GrapeCity.ActiveReports.SectionReportModel.SizeModes.Zoom
        Me.Picture1.Top = 7.725736!
        Me.Picture1.Width = 0.125!
        Me.Label.Angle = 900
        Me.Label.Border.BottomColor = System.Drawing.Color.Black
        Me.Label.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label.Border.LeftColor = System.Drawing.Color.Black
        Me.Label.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label.Border.RightColor = System.Drawing.Color.Black
        Me.Label.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label.Border.TopColor = System.Drawing.Color.Black
        Me.Label.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label.Height = 1.010417!
        Me.Label.HyperLink = Nothing
        Me.Label.Left = 0.1875!
        Me.Label.Name = "Label"
        Me.Label.Style = "ddo-char-set: 1; font-size: 6pt; "
        Me.Label.Text = "BG 130 spec 29836 feb02"
        Me.Label.Top = 8.823652!
        Me.Label.Width = 0.125!
        Me.AGText1.Border.BottomColor = System.Drawing.Color.Black
        Me.AGText1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.AGText1.Border.LeftColor = System.Drawing.Color.Black
        Me.AGText1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.AGText1.Border.RightColor = System.Drawing.Color.Black
        Me.AGText1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.AGText1.Border.TopColor = System.Drawing.Color.Black
        Me.AGText1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.AGText1.CanGrow = False
        Me.AGText1.Height = 0.7604167!
        Me.AGText1.Left = 4.864583!
        Me.AGText1.Name = "AGText1"
        Me.AGText1.Style = "ddo-char-set: 1; font-family: Verdana; "
        Me.AGText1.Text = Nothing
        Me.AGText1.Top = 0.3802094!
        Me.AGText1.Width = 2.979167!
        Me.AGText2.Border.BottomColor = System.Drawing.Color.Black
        Me.AGText2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.AGText2.Border.LeftColor = System.Drawing.Color.Black
        Me.AGText2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.AGText2.Border.RightColor = System.Drawing.Color.Black
        Me.AGText2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.AGText2.Border.TopColor = System.Drawing.Color.Black
        Me.AGText2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.AGText2.CanGrow = False
        Me.AGText2.Height = 0.7604167!
        Me.AGText2.Left = 4.864583!
        Me.AGText2.Name = "AGText2"
        Me.AGText2.Style = "ddo-char-set: 1; font-family: Verdana; "
        Me.AGText2.Text = Nothing
        Me.AGText2.Top = 4.208703!
        Me.AGText2.Width = 2.979167!
        Me.AGText3.Border.BottomColor = System.Drawing.Color.Black
        Me.AGText3.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.AGText3.Border.LeftColor = System.Drawing.Color.Black
        Me.AGText3.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.AGText3.Border.RightColor = System.Drawing.Color.Black
        Me.AGText3.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.AGText3.Border.TopColor = System.Drawing.Color.Black
        Me.AGText3.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.AGText3.CanGrow = False
        Me.AGText3.Height = 0.7604167!
        Me.AGText3.Left = 4.864583!
        Me.AGText3.Name = "AGText3"
        Me.AGText3.Style = "ddo-char-set: 1; font-family: Verdana; "
        Me.AGText3.Text = Nothing
        Me.AGText3.Top = 8.136152!
        Me.AGText3.Width = 2.979167!
        Me.PageHeader.Height = 0.0!
        Me.PageHeader.Name = "PageHeader"
        Me.PageFooter.Height = 0.0!
        Me.PageFooter.Name = "PageFooter"
        Me.MasterReport = False
        Me.PageSettings.DefaultPaperSize = False
        Me.PageSettings.Margins.Bottom = 0.1486111!
        Me.PageSettings.Margins.Left = 0.0!
        Me.PageSettings.Margins.Right = 0.2131944!
        Me.PageSettings.Margins.Top = 0.1486111!
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Portrait
        Me.PageSettings.PaperHeight = 11.69291!
        Me.PageSettings.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.PageSettings.PaperWidth = 8.268056!
        Me.PrintWidth = 7.90625!
        Me.Sections.Add(Me.PageHeader)
        Me.Sections.Add(Me.Detail)
        Me.Sections.Add(Me.PageFooter)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule(resources.GetString("$this.StyleSheet"), "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: inherit; font-style: inherit; font-variant: inherit; font-weight: bol" &
                    "d; font-size: 16pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-style: italic; font-variant: inherit; font-weight" &
                    ": bold; font-size: 14pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: inherit; font-style: inherit; font-variant: inherit; font-weight: bol" &
                    "d; font-size: 13pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading3", "Normal"))
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Aviadress3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Aviadress2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Aviadress1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Avinummer2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FF2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Avibelopp2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BG2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Label213, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Label208, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Label207, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Label121_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Label206, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Label216, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Label219, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Label203_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Belopp2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Mott2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Label200, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Label204_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Label209, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Label212, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Image6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bg_Label217, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HO2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Period2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label31, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Avinummer1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FF1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Avibelopp1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BG1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label37, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HO1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label39, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Period1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Mott1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Belopp1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label47, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label33, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label34, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label35, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label36, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label41, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label42, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label43, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label44, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label48, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label49, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label50, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label51, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label52, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label53, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label54, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label55, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label56, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label57, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Avinummer3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FF3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Avibelopp3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Period3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HO3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label63, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Belopp3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BG3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Mott3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label71, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label72, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AGText1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AGText2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AGText3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
    End Sub

End Class
