Partial Public Class PGAvi3delad
    Inherits GrapeCity.ActiveReports.SectionReport

	Private Sub InitializeComponentPart5()
        Dim resources1 As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PGAvi3delad))
        Me.Label45.Top = 7.772639!
        Me.Label45.Width = 0.3645833!
        Me.Label46.Border.BottomColor = System.Drawing.Color.Black
        Me.Label46.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label46.Border.LeftColor = System.Drawing.Color.Black
        Me.Label46.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label46.Border.RightColor = System.Drawing.Color.Black
        Me.Label46.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label46.Border.TopColor = System.Drawing.Color.Black
        Me.Label46.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label46.Height = 0.1458333!
        Me.Label46.HyperLink = Nothing
        Me.Label46.Left = 5.886235!
        Me.Label46.Name = "Label46"
        Me.Label46.Style = "font-size: 7pt; "
        Me.Label46.Text = "Avgift"
        Me.Label46.Top = 7.945292!
        Me.Label46.Width = 0.3020833!
        Me.Label47.Border.BottomColor = System.Drawing.Color.Black
        Me.Label47.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label47.Border.LeftColor = System.Drawing.Color.Black
        Me.Label47.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label47.Border.RightColor = System.Drawing.Color.Black
        Me.Label47.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label47.Border.TopColor = System.Drawing.Color.Black
        Me.Label47.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label47.Height = 0.1458333!
        Me.Label47.HyperLink = Nothing
        Me.Label47.Left = 6.365405!
        Me.Label47.Name = "Label47"
        Me.Label47.Style = "font-size: 7pt; "
        Me.Label47.Text = "Kassastämpel"
        Me.Label47.Top = 7.945292!
        Me.Label47.Width = 0.6979167!
        Me.Label48.Border.BottomColor = System.Drawing.Color.Black
        Me.Label48.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label48.Border.LeftColor = System.Drawing.Color.Black
        Me.Label48.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label48.Border.RightColor = System.Drawing.Color.Black
        Me.Label48.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label48.Border.TopColor = System.Drawing.Color.Black
        Me.Label48.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label48.Height = 0.1458333!
        Me.Label48.HyperLink = Nothing
        Me.Label48.Left = 6.365405!
        Me.Label48.Name = "Label48"
        Me.Label48.Style = "font-size: 7pt; "
        Me.Label48.Text = "Kassastämpel"
        Me.Label48.Top = 4.011976!
        Me.Label48.Width = 0.6979167!
        '
        'PageHeader
        '
        Me.PageHeader.Height = 0!
        Me.PageHeader.Name = "PageHeader"

        '
        'PageFooter
        '
        Me.PageFooter.Height = 0!
        Me.PageFooter.Name = "PageFooter"
        '
        'PGAvi3delad
        '
        Me.MasterReport = False
        Me.PageSettings.DefaultPaperSize = False
        Me.PageSettings.Margins.Bottom = 0.1486111!
        Me.PageSettings.Margins.Left = 0!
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
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule(resources1.GetString("$this.StyleSheet"), "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: inherit; font-style: inherit; font-variant: inherit; font-weight: bol" &
                "d; font-size: 16pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-style: italic; font-variant: inherit; font-weight:" &
                " bold; font-size: 14pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: inherit; font-style: inherit; font-variant: inherit; font-weight: bol" &
                "d; font-size: 13pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading3", "Normal"))
        CType(Me.Label49, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label37, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Aviadress2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Aviadress3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Aviadress1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Avinummer1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.FF1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Avibelopp1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.HO1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Period1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label22, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label23, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label24, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PG1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pg_Label65_1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pg_Image4, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.OCR1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pg_Label64_1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Belopp1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Mott1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pg_FromPostgiro, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pg_Ore, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pg_Label59, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pg_Label28, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pg_Label34, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pg_Label47, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pg_Label48, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pg_Label49, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pg_Label50, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pg_Label66, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pg_Label67, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pg_Label68, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pg_Label69, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pg_Label72, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label31, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label28, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PG2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.OCR2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label5, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Belopp2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Mott2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label6, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label7, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label8, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label9, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label10, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label11, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label12, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label13, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Avinummer2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.FF2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Avibelopp2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.HO2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Period2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label16, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label17, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label25, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label26, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label27, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label29, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label30, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label32, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Avinummer3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.FF3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Avibelopp3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.HO3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Period3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label18, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label19, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label20, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label21, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label33, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label34, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label35, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label36, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PG3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Mott3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label38, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label14, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label15, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Belopp3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label39, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label40, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OCR3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label41, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label42, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label43, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label44, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label45, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label46, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label47, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label48, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
