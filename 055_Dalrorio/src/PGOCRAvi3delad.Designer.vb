Partial Public Class PGOCRAvi3delad
    Inherits GrapeCity.ActiveReports.SectionReport
    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail
    Private SubReport As GrapeCity.ActiveReports.SectionReportModel.SubReport
    Private SubReport1 As GrapeCity.ActiveReports.SectionReportModel.SubReport
    Private SubReport2 As GrapeCity.ActiveReports.SectionReportModel.SubReport

    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(PGOCRAvi3delad))
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.SubReport = New GrapeCity.ActiveReports.SectionReportModel.SubReport()
        Me.SubReport1 = New GrapeCity.ActiveReports.SectionReportModel.SubReport()
        Me.SubReport2 = New GrapeCity.ActiveReports.SectionReportModel.SubReport()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.ColumnSpacing = 0!
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.SubReport, Me.SubReport1, Me.SubReport2})
        Me.Detail.Height = 10.875!
        Me.Detail.Name = "Detail"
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
        Me.SubReport.CanGrow = False
        Me.SubReport.CanShrink = False
        Me.SubReport.CloseBorder = False
        Me.SubReport.Height = 3.489833!
        Me.SubReport.Left = 0.03125!
        Me.SubReport.Name = "SubReport"
        Me.SubReport.Report = Nothing
        Me.SubReport.Top = 0!
        Me.SubReport.Width = 7.9!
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
        Me.SubReport1.CanGrow = False
        Me.SubReport1.CanShrink = False
        Me.SubReport1.CloseBorder = False
        Me.SubReport1.Height = 3.614833!
        Me.SubReport1.Left = 0.03125!
        Me.SubReport1.Name = "SubReport1"
        Me.SubReport1.Report = Nothing
        Me.SubReport1.Top = 3.797375!
        Me.SubReport1.Width = 7.9!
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
        Me.SubReport2.CanGrow = False
        Me.SubReport2.CanShrink = False
        Me.SubReport2.CloseBorder = False
        Me.SubReport2.Height = 3.219!
        Me.SubReport2.Left = 0.03125!
        Me.SubReport2.Name = "SubReport2"
        Me.SubReport2.Report = Nothing
        Me.SubReport2.Top = 7.671875!
        Me.SubReport2.Width = 7.9!
        '
        'PGOCRAvi3delad
        '
        Me.MasterReport = False
        Me.PageSettings.DefaultPaperSize = False
        Me.PageSettings.Margins.Bottom = 0.1!
        Me.PageSettings.Margins.Left = 0!
        Me.PageSettings.Margins.Right = 0.2!
        Me.PageSettings.Margins.Top = 0.2!
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Portrait
        Me.PageSettings.PaperHeight = 11.69306!
        Me.PageSettings.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.PageSettings.PaperWidth = 8.268056!
        Me.PrintWidth = 7.906!
        Me.Sections.Add(Me.Detail)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; font-variant: inherit; font-weight: norm" &
            "al; font-size: 10pt; font-size-adjust: inherit; font-stretch: inherit; color: rgb" &
            "(0,0,0); background-image: inherit; background-repeat: inherit; background-attach" &
            "ment: inherit; opacity: inherit; word-spacing: inherit; letter-spacing: inherit; " &
            "text-decoration: none; vertical-align: inherit; text-transform: inherit; text-ali" &
            "gn: inherit; text-indent: inherit; unicode-bidi: inherit; line-height: inherit; w" &
            "hite-space: inherit; ddo-char-set: 0; ", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: inherit; font-style: inherit; font-variant: inherit; font-weight: bold; " &
            "font-size: 16pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-style: italic; font-variant: inherit; font-weight: b" &
            "old; font-size: 14pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: inherit; font-style: inherit; font-variant: inherit; font-weight: bold; f" &
            "ont-size: 13pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading3", "Normal"))
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
  
End Class
