Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document.Section
Imports GrapeCity.ActiveReports.SectionReportModel

Partial Public Class PGAvi3delad
    Inherits GrapeCity.ActiveReports.SectionReport

    Private Sub InitializeComponentPart2()
        Me.Belopp1.Border.RightColor = System.Drawing.Color.Black
        Me.Belopp1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Belopp1.Border.TopColor = System.Drawing.Color.Black
        Me.Belopp1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Belopp1.Height = 0.21875!
        Me.Belopp1.HyperLink = Nothing
        Me.Belopp1.Left = 4.344569!
        Me.Belopp1.Name = "Belopp1"
        Me.Belopp1.Style = "text-align: right; font-size: 12pt; "
        Me.Belopp1.Text = Nothing
        Me.Belopp1.Top = 2.593749!
        Me.Belopp1.Width = 1.21875!
        '
        'Mott1
        '
        Me.Mott1.Border.BottomColor = System.Drawing.Color.Black
        Me.Mott1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Mott1.Border.LeftColor = System.Drawing.Color.Black
        Me.Mott1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Mott1.Border.RightColor = System.Drawing.Color.Black
        Me.Mott1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Mott1.Border.TopColor = System.Drawing.Color.Black
        Me.Mott1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Mott1.Height = 0.28125!
        Me.Mott1.HyperLink = Nothing
        Me.Mott1.Left = 4.365404!
        Me.Mott1.Name = "Mott1"
        Me.Mott1.Style = "font-size: 8.25pt; font-family: Verdana; "
        Me.Mott1.Text = Nothing
        Me.Mott1.Top = 0.854166!
        Me.Mott1.Width = 1.90625!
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
        Me.pg_FromPostgiro.Left = 4.354988!
        Me.pg_FromPostgiro.Name = "pg_FromPostgiro"
        Me.pg_FromPostgiro.Style = "font-size: 12pt; "
        Me.pg_FromPostgiro.Text = Nothing
        Me.pg_FromPostgiro.Top = 2.218749!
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
        Me.pg_Ore.Left = 5.667488!
        Me.pg_Ore.Name = "pg_Ore"
        Me.pg_Ore.Style = "font-size: 12pt; "
        Me.pg_Ore.Text = "00"
        Me.pg_Ore.Top = 2.593749!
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
        Me.pg_Label59.Left = 4.323738!
        Me.pg_Label59.Name = "pg_Label59"
        Me.pg_Label59.Style = "font-weight: bold; "
        Me.pg_Label59.Text = "INBETALNING/GIRERING  B"
        Me.pg_Label59.Top = 0.07291729!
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
        Me.pg_Label28.Left = 4.354988!
        Me.pg_Label28.Name = "pg_Label28"
        Me.pg_Label28.Style = "font-size: 7pt; "
        Me.pg_Label28.Text = "Eget postgiro vid girering"
        Me.pg_Label28.Top = 2.062501!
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
        Me.pg_Label34.Left = 4.354988!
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
        Me.pg_Line5.Height = 0.0!
        Me.pg_Line5.Left = 0.7598423!
        Me.pg_Line5.LineWeight = 1.0!
        Me.pg_Line5.Name = "pg_Line5"
        Me.pg_Line5.Top = 2.854167!
        Me.pg_Line5.Width = 7.015976!
        Me.pg_Line5.X1 = 0.7598423!
        Me.pg_Line5.X2 = 7.775819!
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
        Me.pg_Label47.Left = 4.354988!
        Me.pg_Label47.Name = "pg_Label47"
        Me.pg_Label47.Style = "font-size: 7pt; "
        Me.pg_Label47.Text = "Till PlusGirokonto"
        Me.pg_Label47.Top = 0.2812505!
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
        Me.pg_Label48.Left = 4.354988!
        Me.pg_Label48.Name = "pg_Label48"
        Me.pg_Label48.Style = "font-size: 7pt; "
        Me.pg_Label48.Text = "Betalningsmottagare (endast namn)"
        Me.pg_Label48.Top = 0.6874996!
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
        Me.pg_Label49.Left = 4.354988!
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
        Me.pg_Line14.Height = 0.0!
        Me.pg_Line14.Left = 4.31332!
        Me.pg_Line14.LineWeight = 1.0!
        Me.pg_Line14.Name = "pg_Line14"
        Me.pg_Line14.Top = 0.6666662!
        Me.pg_Line14.Width = 2.010417!
        Me.pg_Line14.X1 = 4.31332!
        Me.pg_Line14.X2 = 6.323737!
        Me.pg_Line14.Y1 = 0.6666662!
        Me.pg_Line14.Y2 = 0.6666662!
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
        Me.pg_Line15.Height = 0.0!
        Me.pg_Line15.Left = 4.31332!
        Me.pg_Line15.LineWeight = 1.0!
        Me.pg_Line15.Name = "pg_Line15"
        Me.pg_Line15.Top = 1.166666!
        Me.pg_Line15.Width = 3.010416!
        Me.pg_Line15.X1 = 4.31332!
        Me.pg_Line15.X2 = 7.323736!
        Me.pg_Line15.Y1 = 1.166666!
        Me.pg_Line15.Y2 = 1.166666!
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
        Me.pg_Label50.Left = 5.667488!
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
        Me.pg_Label66.Left = 6.375821!
        Me.pg_Label66.MultiLine = False
        Me.pg_Label66.Name = "pg_Label66"
        Me.pg_Label66.Style = "ddo-char-set: 1; font-size: 8pt; "
        Me.pg_Label66.Text = "Kod 1"
        Me.pg_Label66.Top = 0.07291729!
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
        Me.pg_Label67.Left = 5.886235!
        Me.pg_Label67.Name = "pg_Label67"
        Me.pg_Label67.Style = "font-size: 7pt; "
        Me.pg_Label67.Text = "Avgift"
        Me.pg_Label67.Top = 0.2812505!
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
        Me.pg_Line16.Height = 0.4270822!
        Me.pg_Line16.Left = 5.854985!
        Me.pg_Line16.LineWeight = 1.0!
        Me.pg_Line16.Name = "pg_Line16"
        Me.pg_Line16.Top = 0.239584!
        Me.pg_Line16.Width = 0.0!
        Me.pg_Line16.X1 = 5.854985!
        Me.pg_Line16.X2 = 5.854985!
        Me.pg_Line16.Y1 = 0.239584!
        Me.pg_Line16.Y2 = 0.6666662!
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
        Me.pg_Label68.Left = 6.365404!
        Me.pg_Label68.Name = "pg_Label68"
        Me.pg_Label68.Style = "font-size: 7pt; "
        Me.pg_Label68.Text = "Kassastämpel"
        Me.pg_Label68.Top = 0.2812505!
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
        Me.pg_Line18.Height = 0.0!
        Me.pg_Line18.Left = 4.31332!
        Me.pg_Line18.LineWeight = 1.0!
        Me.pg_Line18.Name = "pg_Line18"
        Me.pg_Line18.Top = 2.041667!
        Me.pg_Line18.Width = 3.010416!
        Me.pg_Line18.X1 = 4.31332!
        Me.pg_Line18.X2 = 7.323736!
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
        Me.pg_Line19.Height = 0.0!
        Me.pg_Line19.Left = 4.31332!
        Me.pg_Line19.LineWeight = 1.0!
        Me.pg_Line19.Name = "pg_Line19"
        Me.pg_Line19.Top = 2.458332!
        Me.pg_Line19.Width = 3.010416!
        Me.pg_Line19.X1 = 4.31332!
        Me.pg_Line19.X2 = 7.323736!
        Me.pg_Line19.Y1 = 2.458332!
        Me.pg_Line19.Y2 = 2.458332!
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
        Me.pg_Line20.Left = 5.604986!
        Me.pg_Line20.LineWeight = 1.0!
        Me.pg_Line20.Name = "pg_Line20"
        Me.pg_Line20.Top = 2.520833!
        Me.pg_Line20.Width = 0.0!
        Me.pg_Line20.X1 = 5.604986!
        Me.pg_Line20.X2 = 5.604986!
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
        Me.pg_Line21.Left = 6.084153!
        Me.pg_Line21.LineWeight = 1.0!
        Me.pg_Line21.Name = "pg_Line21"
        Me.pg_Line21.Top = 2.46875!
        Me.pg_Line21.Width = 0.0!
        Me.pg_Line21.X1 = 6.084153!
        Me.pg_Line21.X2 = 6.084153!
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
        Me.pg_Label69.Left = 0.7612368!
        Me.pg_Label69.Name = "pg_Label69"
        Me.pg_Label69.Style = "font-weight: bold; font-size: 7pt; "
        Me.pg_Label69.Text = "Meddelande till betalningsmottagaren"
        Me.pg_Label69.Top = 0.2812505!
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
        Me.pg_Label72.Left = 0.2091535!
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
        Me.pg_line1111.Left = 6.323737!
        Me.pg_line1111.LineWeight = 1.0!
        Me.pg_line1111.Name = "pg_line1111"
        Me.pg_line1111.Top = 0.08333326!
        Me.pg_line1111.Width = 0.0!
        Me.pg_line1111.X1 = 6.323737!
        Me.pg_line1111.X2 = 6.323737!
        Me.pg_line1111.Y1 = 0.08333326!
        Me.pg_line1111.Y2 = 1.166666!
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
        Me.pg_Line2.Height = 0.0!
        Me.pg_Line2.Left = 0.7598423!
        Me.pg_Line2.LineWeight = 1.0!
        Me.pg_Line2.Name = "pg_Line2"
        Me.pg_Line2.Top = 3.969328!
        Me.pg_Line2.Width = 6.563894!
        Me.pg_Line2.X1 = 7.323736!
        Me.pg_Line2.X2 = 0.7598423!
        Me.pg_Line2.Y1 = 3.969328!
        Me.pg_Line2.Y2 = 3.969328!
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
        Me.Label31.Left = 0.7612368!
        Me.Label31.Name = "Label31"
        Me.Label31.Style = "ddo-char-set: 0; text-align: left; font-size: 8.25pt; font-family: Verdana; "
        Me.Label31.Text = "Avser period"
        Me.Label31.Top = 1.411501!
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
        Me.Label28.Left = 0.7612368!
        Me.Label28.Name = "Label28"
        Me.Label28.Style = "ddo-char-set: 0; text-align: left; font-size: 8.25pt; font-family: Verdana; "
        Me.Label28.Text = "Hyresobjekt"
        Me.Label28.Top = 1.189879!
        Me.Label28.Width = 0.8854167!
        '
        'PG2
        '
        Me.PG2.Border.BottomColor = System.Drawing.Color.Black
        Me.PG2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.PG2.Border.LeftColor = System.Drawing.Color.Black
        Me.PG2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.PG2.Border.RightColor = System.Drawing.Color.Black
        Me.PG2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.PG2.Border.TopColor = System.Drawing.Color.Black
        Me.PG2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.PG2.Height = 0.2083333!
        Me.PG2.HyperLink = Nothing
        Me.PG2.Left = 4.354988!
        Me.PG2.Name = "PG2"
        Me.PG2.Style = "font-weight: bold; font-size: 9pt; "
        Me.PG2.Text = Nothing
        Me.PG2.Top = 4.156826!
        Me.PG2.Width = 1.416667!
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
        Me.Line.Height = 2.624996!
        Me.Line.Left = 4.31496!
        Me.Line.LineWeight = 1.0!
        Me.Line.Name = "Line"
        Me.Line.Top = 3.969326!
        Me.Line.Width = 0.0!
        Me.Line.X1 = 4.31496!
        Me.Line.X2 = 4.31496!
        Me.Line.Y1 = 3.969326!
        Me.Line.Y2 = 6.594322!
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
        Me.Label3.Height = 0.21875!
        Me.Label3.HyperLink = Nothing
        Me.Label3.Left = 2.990405!
        Me.Label3.Name = "Label3"
        Me.Label3.Style = "ddo-char-set: 2; text-align: right; font-size: 12pt; font-family: WorkOffice OCR-" &
    "B; "
        Me.Label3.Text = "#"
        Me.Label3.Top = 6.740154!
        Me.Label3.Width = 0.1666667!
        '
        'OCR2
        '
        Me.OCR2.Border.BottomColor = System.Drawing.Color.Black
        Me.OCR2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.OCR2.Border.LeftColor = System.Drawing.Color.Black
        Me.OCR2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.OCR2.Border.RightColor = System.Drawing.Color.Black
        Me.OCR2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.OCR2.Border.TopColor = System.Drawing.Color.Black
        Me.OCR2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.OCR2.Height = 0.21875!
        Me.OCR2.HyperLink = Nothing
        Me.OCR2.Left = 5.646654!
        Me.OCR2.Name = "OCR2"
        Me.OCR2.Style = "ddo-char-set: 2; text-align: right; font-size: 12pt; font-family: WorkOffice OCR-" &
    "B; "
        Me.OCR2.Text = "#02#"
        Me.OCR2.Top = 6.740154!
        Me.OCR2.Width = 2.114583!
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
        Me.Label5.Height = 0.21875!
        Me.Label5.HyperLink = Nothing
        Me.Label5.Left = 0.406004!
        Me.Label5.Name = "Label5"
        Me.Label5.Style = "ddo-char-set: 2; text-align: right; font-size: 12pt; font-family: WorkOffice OCR-" &
    "B; "
        Me.Label5.Text = "#"
        Me.Label5.Top = 6.740154!
        Me.Label5.Width = 0.1666667!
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
        Me.Belopp2.Height = 0.21875!
        Me.Belopp2.HyperLink = Nothing
        Me.Belopp2.Left = 4.354988!
        Me.Belopp2.Name = "Belopp2"
        Me.Belopp2.Style = "text-align: right; font-size: 12pt; "
        Me.Belopp2.Text = Nothing
        Me.Belopp2.Top = 6.333905!
        Me.Belopp2.Width = 1.21875!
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
        Me.Mott2.Height = 0.28125!
        Me.Mott2.HyperLink = Nothing
        Me.Mott2.Left = 4.354988!
        Me.Mott2.Name = "Mott2"
        Me.Mott2.Style = "font-size: 9pt; "
        Me.Mott2.Text = Nothing
        Me.Mott2.Top = 4.594325!
        Me.Mott2.Width = 1.90625!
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
        Me.Label6.Height = 0.1979167!
        Me.Label6.HyperLink = Nothing
        Me.Label6.Left = 4.354988!
        Me.Label6.Name = "Label6"
        Me.Label6.Style = "font-size: 12pt; "
        Me.Label6.Text = Nothing
        Me.Label6.Top = 5.958906!
        Me.Label6.Width = 1.84375!
        '
        'Line1
        '
        Me.Line1.Border.BottomColor = System.Drawing.Color.Black
        Me.Line1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line1.Border.LeftColor = System.Drawing.Color.Black
        Me.Line1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line1.Border.RightColor = System.Drawing.Color.Black
        Me.Line1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line1.Border.TopColor = System.Drawing.Color.Black
        Me.Line1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line1.Height = 0.0!
        Me.Line1.Left = 0.7612368!
        Me.Line1.LineWeight = 1.0!
        Me.Line1.Name = "Line1"
        Me.Line1.Top = 0.2283465!
        Me.Line1.Width = 6.5625!
        Me.Line1.X1 = 7.323736!
        Me.Line1.X2 = 0.7612368!
        Me.Line1.Y1 = 0.2283465!
        Me.Line1.Y2 = 0.2283465!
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
        Me.Label7.Height = 0.1458333!
        Me.Label7.HyperLink = Nothing
        Me.Label7.Left = 4.354988!
    End Sub
End Class
