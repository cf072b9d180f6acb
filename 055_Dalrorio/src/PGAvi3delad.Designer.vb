Partial Public Class PGAvi3delad
    Inherits GrapeCity.ActiveReports.SectionReport

#Region "ActiveReport Designer generated code"
    Private Sub InitializeComponentPart4()
        Me.FF3.Border.BottomColor = System.Drawing.Color.Black
        Me.FF3.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.FF3.Border.LeftColor = System.Drawing.Color.Black
        Me.FF3.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.FF3.Border.RightColor = System.Drawing.Color.Black
        Me.FF3.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.FF3.Border.TopColor = System.Drawing.Color.Black
        Me.FF3.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.FF3.Height = 0.1666667!
        Me.FF3.HyperLink = Nothing
        Me.FF3.Left = 1.690124!
        Me.FF3.Name = "FF3"
        Me.FF3.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.FF3.Text = ""
        Me.FF3.Top = 8.432604!
        Me.FF3.Width = 0.9583333!
        '
        'Avibelopp3
        '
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
        Me.Avibelopp3.Left = 1.690124!
        Me.Avibelopp3.Name = "Avibelopp3"
        Me.Avibelopp3.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.Avibelopp3.Text = ""
        Me.Avibelopp3.Top = 8.654229!
        Me.Avibelopp3.Width = 0.96875!
        '
        'HO3
        '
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
        Me.HO3.Left = 1.690124!
        Me.HO3.Name = "HO3"
        Me.HO3.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.HO3.Text = ""
        Me.HO3.Top = 8.883312!
        Me.HO3.Width = 1.572917!
        '
        'Period3
        '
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
        Me.Period3.Left = 1.690124!
        Me.Period3.Name = "Period3"
        Me.Period3.Style = "ddo-char-set: 1; text-align: left; font-family: Verdana; "
        Me.Period3.Text = ""
        Me.Period3.Top = 9.10493!
        Me.Period3.Width = 1.572917!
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
        Me.Label18.Height = 0.1666667!
        Me.Label18.HyperLink = Nothing
        Me.Label18.Left = 0.7612368!
        Me.Label18.Name = "Label18"
        Me.Label18.Style = "ddo-char-set: 1; text-align: left; font-size: 8pt; font-family: Verdana; "
        Me.Label18.Text = "Avinummer"
        Me.Label18.Top = 8.210986!
        Me.Label18.Width = 0.7708333!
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
        Me.Label19.Height = 0.1666667!
        Me.Label19.HyperLink = Nothing
        Me.Label19.Left = 0.7612368!
        Me.Label19.Name = "Label19"
        Me.Label19.Style = "ddo-char-set: 1; text-align: left; font-size: 8pt; font-family: Verdana; "
        Me.Label19.Text = "Förfallodatum"
        Me.Label19.Top = 8.432604!
        Me.Label19.Width = 0.9166667!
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
        Me.Label20.Height = 0.1666667!
        Me.Label20.HyperLink = Nothing
        Me.Label20.Left = 0.7612368!
        Me.Label20.Name = "Label20"
        Me.Label20.Style = "ddo-char-set: 1; text-align: left; font-size: 8pt; font-family: Verdana; "
        Me.Label20.Text = "Avibelopp"
        Me.Label20.Top = 8.654229!
        Me.Label20.Width = 0.6666667!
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
        Me.Label21.Height = 0.1666667!
        Me.Label21.HyperLink = Nothing
        Me.Label21.Left = 0.7612368!
        Me.Label21.Name = "Label21"
        Me.Label21.Style = "ddo-char-set: 0; text-align: left; font-size: 8.25pt; font-family: Verdana; "
        Me.Label21.Text = "Avser period"
        Me.Label21.Top = 9.10493!
        Me.Label21.Width = 0.9166667!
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
        Me.Label33.Height = 0.1666667!
        Me.Label33.HyperLink = Nothing
        Me.Label33.Left = 0.7612368!
        Me.Label33.Name = "Label33"
        Me.Label33.Style = "ddo-char-set: 0; text-align: left; font-size: 8.25pt; font-family: Verdana; "
        Me.Label33.Text = "Hyresobjekt"
        Me.Label33.Top = 8.883312!
        Me.Label33.Width = 0.8854167!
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
        Me.Label34.Height = 0.1458333!
        Me.Label34.HyperLink = Nothing
        Me.Label34.Left = 0.7612368!
        Me.Label34.Name = "Label34"
        Me.Label34.Style = "font-weight: bold; font-size: 7pt; "
        Me.Label34.Text = "Meddelande till betalningsmottagaren"
        Me.Label34.Top = 7.97468!
        Me.Label34.Width = 2.072917!
        '
        'Label35
        '
        Me.Label35.Angle = 900
        Me.Label35.Border.BottomColor = System.Drawing.Color.Black
        Me.Label35.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label35.Border.LeftColor = System.Drawing.Color.Black
        Me.Label35.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label35.Border.RightColor = System.Drawing.Color.Black
        Me.Label35.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label35.Border.TopColor = System.Drawing.Color.Black
        Me.Label35.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label35.Height = 0.8041667!
        Me.Label35.HyperLink = Nothing
        Me.Label35.Left = 0.2091535!
        Me.Label35.Name = "Label35"
        Me.Label35.Style = "font-weight: bold; font-size: 7pt; "
        Me.Label35.Text = "Bl 2021.04 SE"
        Me.Label35.Top = 9.712785!
        Me.Label35.Width = 0.1541667!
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
        Me.Label36.Height = 0.1458333!
        Me.Label36.HyperLink = Nothing
        Me.Label36.Left = 4.354988!
        Me.Label36.Name = "Label36"
        Me.Label36.Style = "font-size: 7pt; "
        Me.Label36.Text = "Till PlusGirokonto"
        Me.Label36.Top = 7.96259!
        Me.Label36.Width = 1.208333!
        '
        'PG3
        '
        Me.PG3.Border.BottomColor = System.Drawing.Color.Black
        Me.PG3.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.PG3.Border.LeftColor = System.Drawing.Color.Black
        Me.PG3.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.PG3.Border.RightColor = System.Drawing.Color.Black
        Me.PG3.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.PG3.Border.TopColor = System.Drawing.Color.Black
        Me.PG3.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.PG3.Height = 0.2083333!
        Me.PG3.HyperLink = Nothing
        Me.PG3.Left = 4.354988!
        Me.PG3.Name = "PG3"
        Me.PG3.Style = "font-weight: bold; font-size: 9pt; "
        Me.PG3.Text = Nothing
        Me.PG3.Top = 8.107444!
        Me.PG3.Width = 1.416667!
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
        Me.Label.Height = 0.1458333!
        Me.Label.HyperLink = Nothing
        Me.Label.Left = 4.354988!
        Me.Label.Name = "Label"
        Me.Label.Style = "font-size: 7pt; "
        Me.Label.Text = "Betalningsmottagare (endast namn)"
        Me.Label.Top = 8.337597!
        Me.Label.Width = 1.583333!
        '
        'Mott3
        '
        Me.Mott3.Border.BottomColor = System.Drawing.Color.Black
        Me.Mott3.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Mott3.Border.LeftColor = System.Drawing.Color.Black
        Me.Mott3.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Mott3.Border.RightColor = System.Drawing.Color.Black
        Me.Mott3.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Mott3.Border.TopColor = System.Drawing.Color.Black
        Me.Mott3.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Mott3.Height = 0.28125!
        Me.Mott3.HyperLink = Nothing
        Me.Mott3.Left = 4.354988!
        Me.Mott3.Name = "Mott3"
        Me.Mott3.Style = "font-size: 9pt; "
        Me.Mott3.Text = Nothing
        Me.Mott3.Top = 8.513694!
        Me.Mott3.Width = 1.90625!
        '
        'Label38
        '
        Me.Label38.Border.BottomColor = System.Drawing.Color.Black
        Me.Label38.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label38.Border.LeftColor = System.Drawing.Color.Black
        Me.Label38.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label38.Border.RightColor = System.Drawing.Color.Black
        Me.Label38.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label38.Border.TopColor = System.Drawing.Color.Black
        Me.Label38.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label38.Height = 0.1458333!
        Me.Label38.HyperLink = Nothing
        Me.Label38.Left = 4.354988!
        Me.Label38.Name = "Label38"
        Me.Label38.Style = "font-size: 7pt; "
        Me.Label38.Text = "Avsändare (namn och postadress)"
        Me.Label38.Top = 8.862861!
        Me.Label38.Width = 1.614583!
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
        Me.Label2.Height = 0.1458333!
        Me.Label2.HyperLink = Nothing
        Me.Label2.Left = 4.354988!
        Me.Label2.Name = "Label2"
        Me.Label2.Style = "font-size: 7pt; "
        Me.Label2.Text = "Eget postgiro vid girering"
        Me.Label2.Top = 9.721695!
        Me.Label2.Width = 1.791667!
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
        Me.Label14.Height = 0.1979167!
        Me.Label14.HyperLink = Nothing
        Me.Label14.Left = 4.354988!
        Me.Label14.Name = "Label14"
        Me.Label14.Style = "font-size: 12pt; "
        Me.Label14.Text = Nothing
        Me.Label14.Top = 9.887382!
        Me.Label14.Width = 1.84375!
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
        Me.Label15.Height = 0.1458333!
        Me.Label15.HyperLink = Nothing
        Me.Label15.Left = 4.354988!
        Me.Label15.Name = "Label15"
        Me.Label15.Style = "font-size: 7pt; "
        Me.Label15.Text = "Svenska kronor"
        Me.Label15.Top = 10.13385!
        Me.Label15.Width = 0.7854167!
        '
        'Belopp3
        '
        Me.Belopp3.Border.BottomColor = System.Drawing.Color.Black
        Me.Belopp3.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Belopp3.Border.LeftColor = System.Drawing.Color.Black
        Me.Belopp3.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Belopp3.Border.RightColor = System.Drawing.Color.Black
        Me.Belopp3.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Belopp3.Border.TopColor = System.Drawing.Color.Black
        Me.Belopp3.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Belopp3.Height = 0.21875!
        Me.Belopp3.HyperLink = Nothing
        Me.Belopp3.Left = 4.354988!
        Me.Belopp3.Name = "Belopp3"
        Me.Belopp3.Style = "text-align: right; font-size: 12pt; "
        Me.Belopp3.Text = Nothing
        Me.Belopp3.Top = 10.26828!
        Me.Belopp3.Width = 1.21875!
        '
        'Label39
        '
        Me.Label39.Border.BottomColor = System.Drawing.Color.Black
        Me.Label39.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label39.Border.LeftColor = System.Drawing.Color.Black
        Me.Label39.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label39.Border.RightColor = System.Drawing.Color.Black
        Me.Label39.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label39.Border.TopColor = System.Drawing.Color.Black
        Me.Label39.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label39.Height = 0.21875!
        Me.Label39.HyperLink = Nothing
        Me.Label39.Left = 5.667488!
        Me.Label39.Name = "Label39"
        Me.Label39.Style = "font-size: 12pt; "
        Me.Label39.Text = "00"
        Me.Label39.Top = 10.26828!
        Me.Label39.Width = 0.2916667!
        '
        'Label40
        '
        Me.Label40.Border.BottomColor = System.Drawing.Color.Black
        Me.Label40.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label40.Border.LeftColor = System.Drawing.Color.Black
        Me.Label40.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label40.Border.RightColor = System.Drawing.Color.Black
        Me.Label40.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label40.Border.TopColor = System.Drawing.Color.Black
        Me.Label40.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label40.Height = 0.1458333!
        Me.Label40.HyperLink = Nothing
        Me.Label40.Left = 5.667488!
        Me.Label40.Name = "Label40"
        Me.Label40.Style = "font-size: 7pt; "
        Me.Label40.Text = "öre"
        Me.Label40.Top = 10.13385!
        Me.Label40.Width = 0.28125!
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
        Me.Label1.Height = 0.21875!
        Me.Label1.HyperLink = Nothing
        Me.Label1.Left = 2.990405!
        Me.Label1.Name = "Label1"
        Me.Label1.Style = "ddo-char-set: 2; text-align: right; font-size: 12pt; font-family: WorkOffice OCR" &
    "-B; "
        Me.Label1.Text = "#"
        Me.Label1.Top = 10.71234!
        Me.Label1.Width = 0.1666667!
        '
        'OCR3
        '
        Me.OCR3.Border.BottomColor = System.Drawing.Color.Black
        Me.OCR3.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.OCR3.Border.LeftColor = System.Drawing.Color.Black
        Me.OCR3.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.OCR3.Border.RightColor = System.Drawing.Color.Black
        Me.OCR3.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.OCR3.Border.TopColor = System.Drawing.Color.Black
        Me.OCR3.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.OCR3.Height = 0.21875!
        Me.OCR3.HyperLink = Nothing
        Me.OCR3.Left = 5.646654!
        Me.OCR3.Name = "OCR3"
        Me.OCR3.Style = "ddo-char-set: 2; text-align: right; font-size: 12pt; font-family: WorkOffice OCR" &
    "-B; "
        Me.OCR3.Text = "#02#"
        Me.OCR3.Top = 10.71234!
        Me.OCR3.Width = 2.114583!
        '
        'Label41
        '
        Me.Label41.Border.BottomColor = System.Drawing.Color.Black
        Me.Label41.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label41.Border.LeftColor = System.Drawing.Color.Black
        Me.Label41.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label41.Border.RightColor = System.Drawing.Color.Black
        Me.Label41.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label41.Border.TopColor = System.Drawing.Color.Black
        Me.Label41.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label41.Height = 0.21875!
        Me.Label41.HyperLink = Nothing
        Me.Label41.Left = 0.406004!
        Me.Label41.Name = "Label41"
        Me.Label41.Style = "ddo-char-set: 2; text-align: right; font-size: 12pt; font-family: WorkOffice OCR" &
    "-B; "
        Me.Label41.Text = "#"
        Me.Label41.Top = 10.71234!
        Me.Label41.Width = 0.1666667!
        '
        'Label42
        '
        Me.Label42.Border.BottomColor = System.Drawing.Color.Black
        Me.Label42.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label42.Border.LeftColor = System.Drawing.Color.Black
        Me.Label42.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label42.Border.RightColor = System.Drawing.Color.Black
        Me.Label42.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label42.Border.TopColor = System.Drawing.Color.Black
        Me.Label42.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label42.Height = 0.1979167!
        Me.Label42.HyperLink = Nothing
        Me.Label42.Left = 4.323738!
        Me.Label42.Name = "Label42"
        Me.Label42.Style = "font-weight: bold; "
        Me.Label42.Text = "INBETALNING/GIRERING  B"
        Me.Label42.Top = 3.827431!
        Me.Label42.Width = 2.019931!
        '
        'Label43
        '
        Me.Label43.Border.BottomColor = System.Drawing.Color.Black
        Me.Label43.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label43.Border.LeftColor = System.Drawing.Color.Black
        Me.Label43.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label43.Border.RightColor = System.Drawing.Color.Black
        Me.Label43.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label43.Border.TopColor = System.Drawing.Color.Black
        Me.Label43.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label43.Height = 0.125!
        Me.Label43.HyperLink = Nothing
        Me.Label43.Left = 6.375821!
        Me.Label43.MultiLine = False
        Me.Label43.Name = "Label43"
        Me.Label43.Style = "ddo-char-set: 1; font-size: 8pt; "
        Me.Label43.Text = "Kod 1"
        Me.Label43.Top = 3.827431!
        Me.Label43.Width = 0.3645833!
        '
        'Label44
        '
        Me.Label44.Border.BottomColor = System.Drawing.Color.Black
        Me.Label44.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label44.Border.LeftColor = System.Drawing.Color.Black
        Me.Label44.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label44.Border.RightColor = System.Drawing.Color.Black
        Me.Label44.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label44.Border.TopColor = System.Drawing.Color.Black
        Me.Label44.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label44.Height = 0.1979167!
        Me.Label44.HyperLink = Nothing
        Me.Label44.Left = 4.323738!
        Me.Label44.Name = "Label44"
        Me.Label44.Style = "font-weight: bold; "
        Me.Label44.Text = "INBETALNING/GIRERING  B"
        Me.Label44.Top = 7.772639!
        Me.Label44.Width = 2.019931!
        '
        'Label45
        '
        Me.Label45.Border.BottomColor = System.Drawing.Color.Black
        Me.Label45.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label45.Border.LeftColor = System.Drawing.Color.Black
        Me.Label45.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label45.Border.RightColor = System.Drawing.Color.Black
        Me.Label45.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label45.Border.TopColor = System.Drawing.Color.Black
        Me.Label45.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label45.Height = 0.125!
        Me.Label45.HyperLink = Nothing
        Me.Label45.Left = 6.375821!
        Me.Label45.MultiLine = False
        Me.Label45.Name = "Label45"
        Me.Label45.Style = "ddo-char-set: 1; font-size: 8pt; "
        Me.Label45.Text = "Kod 1"

    End Sub
#End Region
End Class
