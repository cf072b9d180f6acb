Imports GrapeCity.ActiveReports
Imports System.Data.OleDb

Partial Public Class BGAvi3delad
    Inherits GrapeCity.ActiveReports.SectionReport

    Private Sub InitializeComponentPart2()

		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BGAvi3delad))
		Me.bg_Label216.Border.RightColor = System.Drawing.Color.Black
		Me.bg_Label216.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.bg_Label216.Border.TopColor = System.Drawing.Color.Black
		Me.bg_Label216.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.bg_Label216.Height = 0.21875!
		Me.bg_Label216.HyperLink = Nothing
		Me.bg_Label216.Left = 6.541667!
		Me.bg_Label216.Name = "bg_Label216"
		Me.bg_Label216.Style = "ddo-char-set: 1; font-size: 7pt; font-family: Arial; "
		Me.bg_Label216.Text = "Inbetalningsavgift          (ifylls av banken)"
		Me.bg_Label216.Top = 5.656618!
		Me.bg_Label216.Width = 1.072917!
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
		Me.bg_Label219.Left = 0.1875!
		Me.bg_Label219.Name = "bg_Label219"
		Me.bg_Label219.Style = "ddo-char-set: 1; font-size: 6pt; "
		Me.bg_Label219.Text = "BG 130 spec 29836 feb02"
		Me.bg_Label219.Top = 4.875369!
		Me.bg_Label219.Width = 0.125!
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
		Me.bg_Label203_1.Left = 0.34375!
		Me.bg_Label203_1.Name = "bg_Label203_1"
		Me.bg_Label203_1.Style = "ddo-char-set: 2; font-size: 12pt; font-family: WorkOffice OCR-B; "
		Me.bg_Label203_1.Text = "#"
		Me.bg_Label203_1.Top = 6.698286!
		Me.bg_Label203_1.Width = 0.1666667!
		'
		'Belopp2
		'
		Me.Belopp2.Border.BottomColor = System.Drawing.Color.Black
		Me.Belopp2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.Belopp2.Border.LeftColor = System.Drawing.Color.Black
		Me.Belopp2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.Belopp2.Border.RightColor = System.Drawing.Color.Black
		Me.Belopp2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.Belopp2.Border.TopColor = System.Drawing.Color.Black
		Me.Belopp2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.Belopp2.Height = 0.2083333!
		Me.Belopp2.HyperLink = Nothing
		Me.Belopp2.Left = 2.479167!
		Me.Belopp2.Name = "Belopp2"
		Me.Belopp2.Style = "text-align: right; font-size: 12pt; "
		Me.Belopp2.Text = Nothing
		Me.Belopp2.Top = 6.208704!
		Me.Belopp2.Width = 1.375!
		'
		'Mott2
		'
		Me.Mott2.Border.BottomColor = System.Drawing.Color.Black
		Me.Mott2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.Mott2.Border.LeftColor = System.Drawing.Color.Black
		Me.Mott2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.Mott2.Border.RightColor = System.Drawing.Color.Black
		Me.Mott2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.Mott2.Border.TopColor = System.Drawing.Color.Black
		Me.Mott2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.Mott2.Height = 0.625!
		Me.Mott2.HyperLink = Nothing
		Me.Mott2.Left = 4.40625!
		Me.Mott2.Name = "Mott2"
		Me.Mott2.Style = "ddo-char-set: 1; font-size: 8pt; font-family: Verdana; "
		Me.Mott2.Text = Nothing
		Me.Mott2.Top = 5.219118!
		Me.Mott2.Width = 2.09375!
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
		Me.bg_Label200.Left = 0.4374999!
		Me.bg_Label200.Name = "bg_Label200"
		Me.bg_Label200.Style = "font-size: 12pt; "
		Me.bg_Label200.Text = Nothing
		Me.bg_Label200.Top = 6.208704!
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
		Me.bg_Label204_1.Left = 1.666667!
		Me.bg_Label204_1.Name = "bg_Label204_1"
		Me.bg_Label204_1.Style = "ddo-char-set: 2; font-size: 12pt; font-family: WorkOffice OCR-B; "
		Me.bg_Label204_1.Text = "#"
		Me.bg_Label204_1.Top = 6.698286!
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
		Me.bg_Label209.Left = 0.3277777!
		Me.bg_Label209.Name = "bg_Label209"
		Me.bg_Label209.Style = "font-size: 6pt; "
		Me.bg_Label209.Text = "Från bankgironr (vid girering)"
		Me.bg_Label209.Top = 5.918229!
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
		Me.bg_Label212.Left = 4.656247!
		Me.bg_Label212.Name = "bg_Label212"
		Me.bg_Label212.Style = "font-size: 6pt; "
		Me.bg_Label212.Text = "Till bankgironr (ifylls alltid)"
		Me.bg_Label212.Top = 5.918921!
		Me.bg_Label212.Width = 1.322917!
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
		Me.bg_Line70.Height = 0.8437529!
		Me.bg_Line70.Left = 4.354166!
		Me.bg_Line70.LineWeight = 1.0!
		Me.bg_Line70.Name = "bg_Line70"
		Me.bg_Line70.Top = 5.052451!
		Me.bg_Line70.Width = 0!
		Me.bg_Line70.X1 = 4.354166!
		Me.bg_Line70.X2 = 4.354166!
		Me.bg_Line70.Y1 = 5.052451!
		Me.bg_Line70.Y2 = 5.896204!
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
		Me.bg_Image6.Left = 0.3229166!
		Me.bg_Image6.LineColor = System.Drawing.Color.Black
		Me.bg_Image6.LineWeight = 1.0!
		Me.bg_Image6.Name = "bg_Image6"
		Me.bg_Image6.SizeMode = GrapeCity.ActiveReports.SectionReportModel.SizeModes.Zoom
		Me.bg_Image6.Top = 3.81287!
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
		Me.bg_Label217.Left = 2.34375!
		Me.bg_Label217.Name = "bg_Label217"
		Me.bg_Label217.Style = "font-size: 6pt; "
		Me.bg_Label217.Text = "Belopp - ange alltid kronor och öre"
		Me.bg_Label217.Top = 5.918921!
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
		Me.bg_Line71.Height = 0.4895849!
		Me.bg_Line71.Left = 4.40625!
		Me.bg_Line71.LineWeight = 1.0!
		Me.bg_Line71.Name = "bg_Line71"
		Me.bg_Line71.Top = 6.031619!
		Me.bg_Line71.Width = 0!
		Me.bg_Line71.X1 = 4.40625!
		Me.bg_Line71.X2 = 4.40625!
		Me.bg_Line71.Y1 = 6.031619!
		Me.bg_Line71.Y2 = 6.521204!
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
		Me.bg_Line72.Height = 0.4895849!
		Me.bg_Line72.Left = 2.218749!
		Me.bg_Line72.LineWeight = 1.0!
		Me.bg_Line72.Name = "bg_Line72"
		Me.bg_Line72.Top = 6.031619!
		Me.bg_Line72.Width = 0!
		Me.bg_Line72.X1 = 2.218749!
		Me.bg_Line72.X2 = 2.218749!
		Me.bg_Line72.Y1 = 6.031619!
		Me.bg_Line72.Y2 = 6.521204!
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
		Me.Label28.Left = 2.352362!
		Me.Label28.Name = "Label28"
		Me.Label28.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
		Me.Label28.Text = "Hyresobjekt"
		Me.Label28.Top = 4.208703!
		Me.Label28.Width = 0.7708333!
		'
		'HO2
		'
		Me.HO2.Border.BottomColor = System.Drawing.Color.Black
		Me.HO2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.HO2.Border.LeftColor = System.Drawing.Color.Black
		Me.HO2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.HO2.Border.RightColor = System.Drawing.Color.Black
		Me.HO2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.HO2.Border.TopColor = System.Drawing.Color.Black
		Me.HO2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.HO2.Height = 0.1666667!
		Me.HO2.HyperLink = Nothing
		Me.HO2.Left = 3.221703!
		Me.HO2.Name = "HO2"
		Me.HO2.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
		Me.HO2.Text = ""
		Me.HO2.Top = 4.208703!
		Me.HO2.Width = 1.572917!
		'
		'Period2
		'
		Me.Period2.Border.BottomColor = System.Drawing.Color.Black
		Me.Period2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.Period2.Border.LeftColor = System.Drawing.Color.Black
		Me.Period2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.Period2.Border.RightColor = System.Drawing.Color.Black
		Me.Period2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.Period2.Border.TopColor = System.Drawing.Color.Black
		Me.Period2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.Period2.Height = 0.1666667!
		Me.Period2.HyperLink = Nothing
		Me.Period2.Left = 3.221703!
		Me.Period2.Name = "Period2"
		Me.Period2.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
		Me.Period2.Text = ""
		Me.Period2.Top = 4.479537!
		Me.Period2.Width = 1.572917!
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
		Me.Label31.Left = 2.352362!
		Me.Label31.Name = "Label31"
		Me.Label31.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
		Me.Label31.Text = "Avser period"
		Me.Label31.Top = 4.479537!
		Me.Label31.Width = 0.84375!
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
		Me.Shape.Height = 0.5!
		Me.Shape.Left = 0.3124999!
		Me.Shape.Name = "Shape"
		Me.Shape.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(New Single?(9.999999!))
		Me.Shape.Top = 2.218751!
		Me.Shape.Width = 6.072917!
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
		Me.Avinummer1.Left = 1.316109!
		Me.Avinummer1.Name = "Avinummer1"
		Me.Avinummer1.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
		Me.Avinummer1.Text = ""
		Me.Avinummer1.Top = 0.3877104!
		Me.Avinummer1.Width = 0.9791667!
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
		Me.Label5.Height = 0.1666667!
		Me.Label5.HyperLink = Nothing
		Me.Label5.Left = 0.3823819!
		Me.Label5.Name = "Label5"
		Me.Label5.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
		Me.Label5.Text = "Avinummer"
		Me.Label5.Top = 0.3877104!
		Me.Label5.Width = 0.7708333!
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
		Me.Label6.Height = 0.1666667!
		Me.Label6.HyperLink = Nothing
		Me.Label6.Left = 0.3823819!
		Me.Label6.Name = "Label6"
		Me.Label6.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
		Me.Label6.Text = "Förfallodatum"
		Me.Label6.Top = 0.6585449!
		Me.Label6.Width = 0.9166667!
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
		Me.Label7.Height = 0.1666667!
		Me.Label7.HyperLink = Nothing
		Me.Label7.Left = 0.3823819!
		Me.Label7.Name = "Label7"
		Me.Label7.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
		Me.Label7.Text = "Avibelopp"
		Me.Label7.Top = 0.9293771!
		Me.Label7.Width = 0.6666667!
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
		Me.FF1.Left = 1.316109!
		Me.FF1.Name = "FF1"
		Me.FF1.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
		Me.FF1.Text = ""
		Me.FF1.Top = 0.6585449!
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
		Me.Avibelopp1.Left = 1.316109!
		Me.Avibelopp1.Name = "Avibelopp1"
		Me.Avibelopp1.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
		Me.Avibelopp1.Text = ""
		Me.Avibelopp1.Top = 0.9293771!
		Me.Avibelopp1.Width = 0.96875!
		'
		'Line
		'
		Me.Line.Border.BottomColor = System.Drawing.Color.Black
		Me.Line.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.Line.Border.LeftColor = System.Drawing.Color.Black
		Me.Line.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.Line.Border.RightColor = System.Drawing.Color.Black
		Me.Line.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.Line.Border.TopColor = System.Drawing.Color.Black
		Me.Line.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line.Height = 0.0!
        Me.Line.Left = 0.3124999!
		Me.Line.LineWeight = 1.0!
		Me.Line.Name = "Line"
		Me.Line.Top = 1.229167!
		Me.Line.Width = 7.562993!
		Me.Line.X1 = 0.3124999!
		Me.Line.X2 = 7.875493!
		Me.Line.Y1 = 1.229167!
		Me.Line.Y2 = 1.229167!
		'
		'BG1
		'
		Me.BG1.Border.BottomColor = System.Drawing.Color.Black
		Me.BG1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.BG1.Border.LeftColor = System.Drawing.Color.Black
		Me.BG1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.BG1.Border.RightColor = System.Drawing.Color.Black
		Me.BG1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.BG1.Border.TopColor = System.Drawing.Color.Black
		Me.BG1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.BG1.Height = 0.1979167!
		Me.BG1.HyperLink = Nothing
		Me.BG1.Left = 4.46875!
		Me.BG1.Name = "BG1"
		Me.BG1.Style = "text-align: center; font-size: 12pt; "
		Me.BG1.Text = Nothing
		Me.BG1.Top = 2.395833!
		Me.BG1.Width = 1.84375!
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
		Me.Label11.Height = 0.1965278!
		Me.Label11.HyperLink = Nothing
		Me.Label11.Left = 4.252779!
		Me.Label11.Name = "Label11"
		Me.Label11.Style = "font-size: 9pt; "
		Me.Label11.Text = "INBETALNING/GIRERING    AVI"
		Me.Label11.Top = 0.0284729!
		Me.Label11.Width = 2.115972!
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
		Me.Label12.Height = 0.2083333!
		Me.Label12.HyperLink = Nothing
		Me.Label12.Left = 0.4843751!
		Me.Label12.Name = "Label12"
		Me.Label12.Style = "font-weight: bold; font-size: 11.5pt; font-family: 'Times New Roman'; "
		Me.Label12.Text = "bankgirot"
		Me.Label12.Top = 0.0!
		Me.Label12.Width = 1.229167!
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
		Me.Picture.Height = 0.1875!
		Me.Picture.HyperLink = Nothing
		Me.Picture.Image = CType(resources.GetObject("Picture.Image"), System.Drawing.Image)
		Me.Picture.ImageData = CType(resources.GetObject("Picture.ImageData"), System.IO.Stream)
		Me.Picture.Left = 0.328125!
		Me.Picture.LineColor = System.Drawing.Color.Black
		Me.Picture.LineWeight = 1.0!
		Me.Picture.Name = "Picture"
		Me.Picture.SizeMode = GrapeCity.ActiveReports.SectionReportModel.SizeModes.Zoom
		Me.Picture.Top = 0.0!
		Me.Picture.Width = 0.125!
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
		Me.Label13.Height = 0.1458333!
		Me.Label13.HyperLink = Nothing
		Me.Label13.Left = 0.3124999!
		Me.Label13.Name = "Label13"
		Me.Label13.Style = "font-size: 7pt; "
		Me.Label13.Text = "Betalningsavsändare"
		Me.Label13.Top = 1.24286!
		Me.Label13.Width = 2.083333!
		'
		'Label14
		'
		Me.Label14.Angle = 900
		Me.Label14.Border.BottomColor = System.Drawing.Color.Black
		Me.Label14.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.Label14.Border.LeftColor = System.Drawing.Color.Black
		Me.Label14.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.Label14.Border.RightColor = System.Drawing.Color.Black
		Me.Label14.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.Label14.Border.TopColor = System.Drawing.Color.Black
		Me.Label14.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.Label14.Height = 1.010417!
		Me.Label14.HyperLink = Nothing
		Me.Label14.Left = 0.1875!
		Me.Label14.Name = "Label14"
		Me.Label14.Style = "ddo-char-set: 1; font-size: 6pt; "
		Me.Label14.Text = "BG 130 spec 29836 feb02"
		Me.Label14.Top = 1.065776!
		Me.Label14.Width = 0.125!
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
		Me.Label15.Height = 0.1479167!
		Me.Label15.HyperLink = Nothing
		Me.Label15.Left = 4.386804!
		Me.Label15.Name = "Label15"
		Me.Label15.Style = "font-size: 7pt; "
		Me.Label15.Text = "Betalningsmottagare"
		Me.Label15.Top = 1.242165!
		Me.Label15.Width = 0.9354166!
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
		Me.Label16.Height = 0.1458333!
		Me.Label16.HyperLink = Nothing
		Me.Label16.Left = 4.656247!
		Me.Label16.Name = "Label16"
		Me.Label16.Style = "font-size: 6pt; "
		Me.Label16.Text = "Till bankgironr (ifylls alltid)"
		Me.Label16.Top = 2.109329!
		Me.Label16.Width = 2.0!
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
		Me.Label17.Height = 0.1458333!
		Me.Label17.HyperLink = Nothing
		Me.Label17.Left = 2.34375!
		Me.Label17.Name = "Label17"
		Me.Label17.Style = "font-size: 6pt; "
		Me.Label17.Text = "Belopp - ange alltid kronor och öre"
		Me.Label17.Top = 2.109329!
		Me.Label17.Width = 1.802083!
		'
		'Label32
		'
		Me.Label32.Border.BottomColor = System.Drawing.Color.Black
		Me.Label32.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.Label32.Border.LeftColor = System.Drawing.Color.Black
		Me.Label32.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
		Me.Label32.Border.RightColor = System.Drawing.Color.Black
		Me.Label32.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
	End Sub
End Class
