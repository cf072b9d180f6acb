Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document.Section
Imports GrapeCity.ActiveReports.SectionReportModel
Imports System.Drawing.Printing
Imports GrapeCity.ActiveReports.Export.Pdf

Partial Public Class rep_ku55
    Inherits GrapeCity.ActiveReports.SectionReport

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Me.Label59.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label59.Height = 0.3333333!
        Me.Label59.HyperLink = Nothing
        Me.Label59.Left = 0.03289032!
        Me.Label59.Name = "Label59"
        Me.Label59.Style = "font-size: 8.25pt; "
        Me.Label59.Text = "Denna kontroll- uppgift ska"
        Me.Label59.Top = 1.655937!
        Me.Label59.Width = 0.9166667!
        '
        'Label60
        '
        Me.Label60.Border.BottomColor = System.Drawing.Color.Black
        Me.Label60.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label60.Border.LeftColor = System.Drawing.Color.Black
        Me.Label60.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label60.Border.RightColor = System.Drawing.Color.Black
        Me.Label60.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label60.Border.TopColor = System.Drawing.Color.Black
        Me.Label60.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label60.Height = 0.1875!
        Me.Label60.HyperLink = Nothing
        Me.Label60.Left = 0.907644!
        Me.Label60.Name = "Label60"
        Me.Label60.Style = "font-weight: bold; font-size: 6.75pt; "
        Me.Label60.Text = "210"
        Me.Label60.Top = 1.583021!
        Me.Label60.Width = 0.2708333!
        '
        'Label61
        '
        Me.Label61.Border.BottomColor = System.Drawing.Color.Black
        Me.Label61.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label61.Border.LeftColor = System.Drawing.Color.Black
        Me.Label61.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label61.Border.RightColor = System.Drawing.Color.Black
        Me.Label61.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label61.Border.TopColor = System.Drawing.Color.Black
        Me.Label61.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label61.Height = 0.1875!
        Me.Label61.HyperLink = Nothing
        Me.Label61.Left = 2.168061!
        Me.Label61.Name = "Label61"
        Me.Label61.Style = "font-weight: bold; font-size: 6.75pt; "
        Me.Label61.Text = "205"
        Me.Label61.Top = 1.589271!
        Me.Label61.Width = 0.2708333!
        '
        'Label63
        '
        Me.Label63.Border.BottomColor = System.Drawing.Color.Black
        Me.Label63.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label63.Border.LeftColor = System.Drawing.Color.Black
        Me.Label63.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label63.Border.RightColor = System.Drawing.Color.Black
        Me.Label63.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label63.Border.TopColor = System.Drawing.Color.Black
        Me.Label63.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label63.Height = 0.1875!
        Me.Label63.HyperLink = Nothing
        Me.Label63.Left = 1.751394!
        Me.Label63.Name = "Label63"
        Me.Label63.Style = "font-size: 6.75pt; "
        Me.Label63.Text = "570"
        Me.Label63.Top = 1.212188!
        Me.Label63.Width = 0.2708333!
        '
        'Shape32
        '
        Me.Shape32.Border.BottomColor = System.Drawing.Color.Black
        Me.Shape32.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape32.Border.LeftColor = System.Drawing.Color.Black
        Me.Shape32.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape32.Border.RightColor = System.Drawing.Color.Black
        Me.Shape32.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape32.Border.TopColor = System.Drawing.Color.Black
        Me.Shape32.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape32.Height = 0.2083333!
        Me.Shape32.Left = 2.145833!
        Me.Shape32.Name = "Shape32"
        Me.Shape32.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(New System.Nullable(Of Single)(9.999999!))
        Me.Shape32.Top = 1.735416!
        Me.Shape32.Width = 0.2291667!
        '
        'Shape33
        '
        Me.Shape33.Border.BottomColor = System.Drawing.Color.Black
        Me.Shape33.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape33.Border.LeftColor = System.Drawing.Color.Black
        Me.Shape33.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape33.Border.RightColor = System.Drawing.Color.Black
        Me.Shape33.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape33.Border.TopColor = System.Drawing.Color.Black
        Me.Shape33.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape33.Height = 0.2083333!
        Me.Shape33.Left = 0.8854167!
        Me.Shape33.Name = "Shape33"
        Me.Shape33.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(New System.Nullable(Of Single)(9.999999!))
        Me.Shape33.Top = 1.739583!
        Me.Shape33.Width = 0.2291667!
        '
        'Label66
        '
        Me.Label66.Border.BottomColor = System.Drawing.Color.Black
        Me.Label66.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label66.Border.LeftColor = System.Drawing.Color.Black
        Me.Label66.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label66.Border.RightColor = System.Drawing.Color.Black
        Me.Label66.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label66.Border.TopColor = System.Drawing.Color.Black
        Me.Label66.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label66.Height = 0.3333333!
        Me.Label66.HyperLink = Nothing
        Me.Label66.Left = 1.15789!
        Me.Label66.Name = "Label66"
        Me.Label66.Style = "font-size: 6.75pt; "
        Me.Label66.Text = "rätta tidigare inlämnad kontrolluppgift"
        Me.Label66.Top = 1.714271!
        Me.Label66.Width = 0.9791667!
        '
        'Line17
        '
        Me.Line17.Border.BottomColor = System.Drawing.Color.Black
        Me.Line17.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line17.Border.LeftColor = System.Drawing.Color.Black
        Me.Line17.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line17.Border.RightColor = System.Drawing.Color.Black
        Me.Line17.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line17.Border.TopColor = System.Drawing.Color.Black
        Me.Line17.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line17.Height = 0.4162252!
        Me.Line17.Left = 1.941191!
        Me.Line17.LineWeight = 1.0!
        Me.Line17.Name = "Line17"
        Me.Line17.Top = 3.266682!
        Me.Line17.Width = 0.0!
        Me.Line17.X1 = 1.941191!
        Me.Line17.X2 = 1.941191!
        Me.Line17.Y1 = 3.266682!
        Me.Line17.Y2 = 3.682907!
        '
        'Label62
        '
        Me.Label62.Border.BottomColor = System.Drawing.Color.Black
        Me.Label62.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label62.Border.LeftColor = System.Drawing.Color.Black
        Me.Label62.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label62.Border.RightColor = System.Drawing.Color.Black
        Me.Label62.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label62.Border.TopColor = System.Drawing.Color.Black
        Me.Label62.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label62.Height = 0.1968504!
        Me.Label62.HyperLink = Nothing
        Me.Label62.Left = 0.96875!
        Me.Label62.Name = "Label62"
        Me.Label62.Style = ""
        Me.Label62.Text = "X"
        Me.Label62.Top = 1.75!
        Me.Label62.Visible = False
        Me.Label62.Width = 0.2362205!
        '
        'Label64
        '
        Me.Label64.Border.BottomColor = System.Drawing.Color.Black
        Me.Label64.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label64.Border.LeftColor = System.Drawing.Color.Black
        Me.Label64.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label64.Border.RightColor = System.Drawing.Color.Black
        Me.Label64.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label64.Border.TopColor = System.Drawing.Color.Black
        Me.Label64.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label64.Height = 0.1968504!
        Me.Label64.HyperLink = Nothing
        Me.Label64.Left = 2.21875!
        Me.Label64.Name = "Label64"
        Me.Label64.Style = ""
        Me.Label64.Text = "X"
        Me.Label64.Top = 1.765601!
        Me.Label64.Visible = False
        Me.Label64.Width = 0.2362205!
        '
        'Label65
        '
        Me.Label65.Border.BottomColor = System.Drawing.Color.Black
        Me.Label65.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label65.Border.LeftColor = System.Drawing.Color.Black
        Me.Label65.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label65.Border.RightColor = System.Drawing.Color.Black
        Me.Label65.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label65.Border.TopColor = System.Drawing.Color.Black
        Me.Label65.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label65.Height = 0.3333333!
        Me.Label65.HyperLink = Nothing
        Me.Label65.Left = 2.418307!
        Me.Label65.Name = "Label65"
        Me.Label65.Style = "font-size: 6.75pt; "
        Me.Label65.Text = "ta bort tidigare inlämnad kontrolluppgift"
        Me.Label65.Top = 1.710104!
        Me.Label65.Width = 1.020833!
        '
        'Label67
        '
        Me.Label67.Border.BottomColor = System.Drawing.Color.Black
        Me.Label67.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label67.Border.LeftColor = System.Drawing.Color.Black
        Me.Label67.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label67.Border.RightColor = System.Drawing.Color.Black
        Me.Label67.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label67.Border.TopColor = System.Drawing.Color.Black
        Me.Label67.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label67.Height = 0.25!
        Me.Label67.HyperLink = Nothing
        Me.Label67.Left = 0.01041667!
        Me.Label67.Name = "Label67"
        Me.Label67.Style = "text-align: left; font-weight: bold; font-size: 9.75pt; "
        Me.Label67.Text = "Bostadsrätten"
        Me.Label67.Top = 3.06875!
        Me.Label67.Width = 2.3125!
        '
        'Label68
        '
        Me.Label68.Border.BottomColor = System.Drawing.Color.Black
        Me.Label68.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label68.Border.LeftColor = System.Drawing.Color.Black
        Me.Label68.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label68.Border.RightColor = System.Drawing.Color.Black
        Me.Label68.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label68.Border.TopColor = System.Drawing.Color.Black
        Me.Label68.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label68.Height = 0.25!
        Me.Label68.HyperLink = Nothing
        Me.Label68.Left = 3.572917!
        Me.Label68.Name = "Label68"
        Me.Label68.Style = "text-align: left; font-weight: bold; font-size: 9.75pt; "
        Me.Label68.Text = "Bostadsföretaget oäkta"
        Me.Label68.Top = 3.897917!
        Me.Label68.Width = 2.3125!
        '
        'Label69
        '
        Me.Label69.Border.BottomColor = System.Drawing.Color.Black
        Me.Label69.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label69.Border.LeftColor = System.Drawing.Color.Black
        Me.Label69.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label69.Border.RightColor = System.Drawing.Color.Black
        Me.Label69.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label69.Border.TopColor = System.Drawing.Color.Black
        Me.Label69.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label69.Height = 0.25!
        Me.Label69.HyperLink = Nothing
        Me.Label69.Left = 0.01041667!
        Me.Label69.Name = "Label69"
        Me.Label69.Style = "text-align: left; font-weight: bold; font-size: 9.75pt; "
        Me.Label69.Text = "Individuella eller gemensamma uppgifter"
        Me.Label69.Top = 3.804167!
        Me.Label69.Width = 2.90625!
        '
        'Shape9
        '
        Me.Shape9.Border.BottomColor = System.Drawing.Color.Black
        Me.Shape9.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape9.Border.LeftColor = System.Drawing.Color.Black
        Me.Shape9.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape9.Border.RightColor = System.Drawing.Color.Black
        Me.Shape9.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape9.Border.TopColor = System.Drawing.Color.Black
        Me.Shape9.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape9.Height = 0.2083333!
        Me.Shape9.Left = 1.104167!
        Me.Shape9.Name = "Shape9"
        Me.Shape9.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(New System.Nullable(Of Single)(9.999999!))
        Me.Shape9.Top = 4.279953!
        Me.Shape9.Width = 0.2291667!
        '
        'Label70
        '
        Me.Label70.Border.BottomColor = System.Drawing.Color.Black
        Me.Label70.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label70.Border.LeftColor = System.Drawing.Color.Black
        Me.Label70.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label70.Border.RightColor = System.Drawing.Color.Black
        Me.Label70.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label70.Border.TopColor = System.Drawing.Color.Black
        Me.Label70.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label70.Height = 0.1968504!
        Me.Label70.HyperLink = Nothing
        Me.Label70.Left = 1.176427!
        Me.Label70.Name = "Label70"
        Me.Label70.Style = ""
        Me.Label70.Text = "X"
        Me.Label70.Top = 4.292224!
        Me.Label70.Visible = False
        Me.Label70.Width = 0.2362205!
        '
        'Shape14
        '
        Me.Shape14.Border.BottomColor = System.Drawing.Color.Black
        Me.Shape14.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape14.Border.LeftColor = System.Drawing.Color.Black
        Me.Shape14.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape14.Border.RightColor = System.Drawing.Color.Black
        Me.Shape14.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape14.Border.TopColor = System.Drawing.Color.Black
        Me.Shape14.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape14.Height = 0.2083333!
        Me.Shape14.Left = 2.520833!
        Me.Shape14.Name = "Shape14"
        Me.Shape14.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(New System.Nullable(Of Single)(9.999999!))
        Me.Shape14.Top = 4.276575!
        Me.Shape14.Width = 0.2291667!
        '
        'Label71
        '
        Me.Label71.Border.BottomColor = System.Drawing.Color.Black
        Me.Label71.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label71.Border.LeftColor = System.Drawing.Color.Black
        Me.Label71.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label71.Border.RightColor = System.Drawing.Color.Black
        Me.Label71.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label71.Border.TopColor = System.Drawing.Color.Black
        Me.Label71.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label71.Height = 0.1968504!
        Me.Label71.HyperLink = Nothing
        Me.Label71.Left = 2.593094!
        Me.Label71.Name = "Label71"
        Me.Label71.Style = ""
        Me.Label71.Text = "X"
        Me.Label71.Top = 4.288846!
        Me.Label71.Visible = False
        Me.Label71.Width = 0.2362205!
        '
        'Label72
        '
        Me.Label72.Border.BottomColor = System.Drawing.Color.Black
        Me.Label72.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label72.Border.LeftColor = System.Drawing.Color.Black
        Me.Label72.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label72.Border.RightColor = System.Drawing.Color.Black
        Me.Label72.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label72.Border.TopColor = System.Drawing.Color.Black
        Me.Label72.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label72.Height = 0.2916667!
        Me.Label72.HyperLink = Nothing
        Me.Label72.Left = 1.38148!
        Me.Label72.Name = "Label72"
        Me.Label72.Style = "font-size: 8.25pt; "
        Me.Label72.Text = "Gemensamma för flera delägare"
        Me.Label72.Top = 4.206627!
        Me.Label72.Width = 1.020833!
        '
        'Label73
        '
        Me.Label73.Border.BottomColor = System.Drawing.Color.Black
        Me.Label73.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label73.Border.LeftColor = System.Drawing.Color.Black
        Me.Label73.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label73.Border.RightColor = System.Drawing.Color.Black
        Me.Label73.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label73.Border.TopColor = System.Drawing.Color.Black
        Me.Label73.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label73.Height = 0.1666667!
        Me.Label73.HyperLink = Nothing
        Me.Label73.Left = 2.798146!
        Me.Label73.Name = "Label73"
        Me.Label73.Style = "font-size: 8.25pt; "
        Me.Label73.Text = "Individuella"
        Me.Label73.Top = 4.317043!
        Me.Label73.Width = 0.6562497!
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
        Me.Label25.Height = 0.125!
        Me.Label25.HyperLink = Nothing
        Me.Label25.Left = 4.532482!
        Me.Label25.Name = "Label25"
        Me.Label25.Style = "font-weight: bold; font-size: 6.75pt; "
        Me.Label25.Text = "252"
        Me.Label25.Top = 7.62961!
        Me.Label25.Width = 0.1875!
        '
        'Line6
        '
        Me.Line6.Border.BottomColor = System.Drawing.Color.Black
        Me.Line6.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line6.Border.LeftColor = System.Drawing.Color.Black
        Me.Line6.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line6.Border.RightColor = System.Drawing.Color.Black
        Me.Line6.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line6.Border.TopColor = System.Drawing.Color.Black
        Me.Line6.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line6.Height = 0.500001!
        Me.Line6.Left = 4.739748!
        Me.Line6.LineWeight = 1.0!
        Me.Line6.Name = "Line6"
        Me.Line6.Top = 7.614173!
        Me.Line6.Width = 0.0!
        Me.Line6.X1 = 4.739748!
        Me.Line6.X2 = 4.739748!
        Me.Line6.Y1 = 7.614173!
        Me.Line6.Y2 = 8.114174!
        '
        'rep_ku55
        '
        Me.MasterReport = False
        Me.PageSettings.DefaultPaperSize = False
        Me.PageSettings.Margins.Bottom = 0.3937008!
        Me.PageSettings.Margins.Left = 0.75!
        Me.PageSettings.Margins.Right = 0.1976378!
        Me.PageSettings.Margins.Top = 0.3937007!
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Portrait
        Me.PageSettings.PaperHeight = 11.69291!
        Me.PageSettings.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.PageSettings.PaperWidth = 8.267716!
        Me.PrintWidth = 7.073819!
        Me.Sections.Add(Me.Detail1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight: normal; fo" &
                    "nt-size: 10pt; color: Black; ddo-char-set: 204; ", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold; ", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-size: 14pt; font-weight: bold; font-style: italic; ", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold; ", "Heading3", "Normal"))
        CType(Me.Label7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label27, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label29, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label30, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label31, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label33, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label34, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label37, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label38, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label39, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label43, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label36, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label40, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label41, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label42, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label44, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label45, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label46, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label47, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label48, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label49, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label50, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label51, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uppglämnare, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Överlåtare, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Uppglämnare_pnummer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Brf_beteckning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Överlåtelse_tidpunkt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Överlåten_andel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Andelrepfondvidöverl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Kapitaltillskott, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Tillägg_köpeskilling, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Tidpunkt_förvärv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Förv_pris, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Andelrepfondvidförv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Brf_andeliförm1974, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.viaarv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label52, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label53, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label35, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label54, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label55, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label56, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label57, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label58, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label59, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label60, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label61, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label63, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label66, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label62, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label64, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label65, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label67, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label68, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label69, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label70, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label71, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label72, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label73, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
