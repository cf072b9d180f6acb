Partial Public Class rep_ku55
    Inherits GrapeCity.ActiveReports.SectionReport


    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()


        Me.Label38.Height = 0.125!
        Me.Label38.HyperLink = Nothing
        Me.Label38.Left = 5.157481!
        Me.Label38.Name = "Label38"
        Me.Label38.Style = "font-weight: bold; font-size: 6.75pt; "
        Me.Label38.Text = "645"
        Me.Label38.Top = 6.519193!
        Me.Label38.Width = 0.1875!
        '
        'Line9
        '
        Me.Line9.Border.BottomColor = System.Drawing.Color.Black
        Me.Line9.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line9.Border.LeftColor = System.Drawing.Color.Black
        Me.Line9.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line9.Border.RightColor = System.Drawing.Color.Black
        Me.Line9.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line9.Border.TopColor = System.Drawing.Color.Black
        Me.Line9.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line9.Height = 0.5118108!
        Me.Line9.Left = 5.354331!
        Me.Line9.LineWeight = 1.0!
        Me.Line9.Name = "Line9"
        Me.Line9.Top = 6.519193!
        Me.Line9.Width = 0.0!
        Me.Line9.X1 = 5.354331!
        Me.Line9.X2 = 5.354331!
        Me.Line9.Y1 = 6.519193!
        Me.Line9.Y2 = 7.031004!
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
        Me.Label39.Height = 0.4375!
        Me.Label39.HyperLink = Nothing
        Me.Label39.Left = 3.582677!
        Me.Label39.Name = "Label39"
        Me.Label39.Style = "font-size: 6.75pt; "
        Me.Label39.Text = "Bostadsrättens andel av innestående medel på inre reparationsfond vid förvärvet"
        Me.Label39.Top = 6.125492!
        Me.Label39.Width = 1.5!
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
        Me.Label43.Left = 5.157481!
        Me.Label43.Name = "Label43"
        Me.Label43.Style = "font-weight: bold; font-size: 6.75pt; "
        Me.Label43.Text = "644"
        Me.Label43.Top = 6.046751!
        Me.Label43.Width = 0.1875!
        '
        'Shape24
        '
        Me.Shape24.Border.BottomColor = System.Drawing.Color.Black
        Me.Shape24.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape24.Border.LeftColor = System.Drawing.Color.Black
        Me.Shape24.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape24.Border.RightColor = System.Drawing.Color.Black
        Me.Shape24.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape24.Border.TopColor = System.Drawing.Color.Black
        Me.Shape24.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape24.Height = 0.3543307!
        Me.Shape24.Left = 0.0!
        Me.Shape24.Name = "Shape24"
        Me.Shape24.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(9.999999!)
        Me.Shape24.Top = 6.0406!
        Me.Shape24.Width = 3.464567!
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
        Me.Label36.Height = 0.1875!
        Me.Label36.HyperLink = Nothing
        Me.Label36.Left = 0.0738189!
        Me.Label36.Name = "Label36"
        Me.Label36.Style = "font-size: 8.25pt; "
        Me.Label36.Text = "Överlåtelsepris (bruttobelopp)"
        Me.Label36.Top = 6.222195!
        Me.Label36.Width = 1.6875!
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
        Me.Label40.Height = 0.125!
        Me.Label40.HyperLink = Nothing
        Me.Label40.Left = 1.624016!
        Me.Label40.Name = "Label40"
        Me.Label40.Style = "font-weight: bold; font-size: 6.75pt; "
        Me.Label40.Text = "634"
        Me.Label40.Top = 6.058563!
        Me.Label40.Width = 0.1875!
        '
        'Line10
        '
        Me.Line10.Border.BottomColor = System.Drawing.Color.Black
        Me.Line10.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line10.Border.LeftColor = System.Drawing.Color.Black
        Me.Line10.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line10.Border.RightColor = System.Drawing.Color.Black
        Me.Line10.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line10.Border.TopColor = System.Drawing.Color.Black
        Me.Line10.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line10.Height = 0.3526092!
        Me.Line10.Left = 1.820866!
        Me.Line10.LineWeight = 1.0!
        Me.Line10.Name = "Line10"
        Me.Line10.Top = 6.0406!
        Me.Line10.Width = 0.0!
        Me.Line10.X1 = 1.820866!
        Me.Line10.X2 = 1.820866!
        Me.Line10.Y1 = 6.0406!
        Me.Line10.Y2 = 6.393209!
        '
        'Shape25
        '
        Me.Shape25.Border.BottomColor = System.Drawing.Color.Black
        Me.Shape25.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape25.Border.LeftColor = System.Drawing.Color.Black
        Me.Shape25.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape25.Border.RightColor = System.Drawing.Color.Black
        Me.Shape25.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape25.Border.TopColor = System.Drawing.Color.Black
        Me.Shape25.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape25.Height = 0.5!
        Me.Shape25.Left = 0.0!
        Me.Shape25.Name = "Shape25"
        Me.Shape25.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(9.999999!)
        Me.Shape25.Top = 6.397308!
        Me.Shape25.Width = 3.464567!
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
        Me.Label41.Height = 0.4375!
        Me.Label41.HyperLink = Nothing
        Me.Label41.Left = 0.07874016!
        Me.Label41.Name = "Label41"
        Me.Label41.Style = "font-size: 6.75pt; "
        Me.Label41.Text = "Bostadsrättens andel av innestående medel på inre reparationsfond vid överlåtelsen"
        Me.Label41.Top = 6.513699!
        Me.Label41.Width = 1.6875!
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
        Me.Label42.Height = 0.125!
        Me.Label42.HyperLink = Nothing
        Me.Label42.Left = 1.624016!
        Me.Label42.Name = "Label42"
        Me.Label42.Style = "font-weight: bold; font-size: 6.75pt; "
        Me.Label42.Text = "635"
        Me.Label42.Top = 6.421917!
        Me.Label42.Width = 0.1875!
        '
        'Line11
        '
        Me.Line11.Border.BottomColor = System.Drawing.Color.Black
        Me.Line11.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line11.Border.LeftColor = System.Drawing.Color.Black
        Me.Line11.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line11.Border.RightColor = System.Drawing.Color.Black
        Me.Line11.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line11.Border.TopColor = System.Drawing.Color.Black
        Me.Line11.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line11.Height = 0.5167341!
        Me.Line11.Left = 1.820866!
        Me.Line11.LineWeight = 1.0!
        Me.Line11.Name = "Line11"
        Me.Line11.Top = 6.397308!
        Me.Line11.Width = 0.0!
        Me.Line11.X1 = 1.820866!
        Me.Line11.X2 = 1.820866!
        Me.Line11.Y1 = 6.397308!
        Me.Line11.Y2 = 6.914042!
        '
        'Shape27
        '
        Me.Shape27.Border.BottomColor = System.Drawing.Color.Black
        Me.Shape27.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape27.Border.LeftColor = System.Drawing.Color.Black
        Me.Shape27.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape27.Border.RightColor = System.Drawing.Color.Black
        Me.Shape27.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape27.Border.TopColor = System.Drawing.Color.Black
        Me.Shape27.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape27.Height = 0.3543307!
        Me.Shape27.Left = 0.0!
        Me.Shape27.Name = "Shape27"
        Me.Shape27.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(9.999999!)
        Me.Shape27.Top = 6.893209!
        Me.Shape27.Width = 3.464567!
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
        Me.Label44.Height = 0.1875!
        Me.Label44.HyperLink = Nothing
        Me.Label44.Left = 0.07381889!
        Me.Label44.Name = "Label44"
        Me.Label44.Style = "font-size: 8.25pt; "
        Me.Label44.Text = "Kapitaltillskott"
        Me.Label44.Top = 7.071768!
        Me.Label44.Width = 1.625!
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
        Me.Label45.Left = 1.624016!
        Me.Label45.Name = "Label45"
        Me.Label45.Style = "font-weight: bold; font-size: 6.75pt; "
        Me.Label45.Text = "636"
        Me.Label45.Top = 6.921587!
        Me.Label45.Width = 0.1875!
        '
        'Line12
        '
        Me.Line12.Border.BottomColor = System.Drawing.Color.Black
        Me.Line12.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line12.Border.LeftColor = System.Drawing.Color.Black
        Me.Line12.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line12.Border.RightColor = System.Drawing.Color.Black
        Me.Line12.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line12.Border.TopColor = System.Drawing.Color.Black
        Me.Line12.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line12.Height = 0.354166!
        Me.Line12.Left = 1.820866!
        Me.Line12.LineWeight = 1.0!
        Me.Line12.Name = "Line12"
        Me.Line12.Top = 6.893209!
        Me.Line12.Width = 0.0!
        Me.Line12.X1 = 1.820866!
        Me.Line12.X2 = 1.820866!
        Me.Line12.Y1 = 6.893209!
        Me.Line12.Y2 = 7.247375!
        '
        'Shape28
        '
        Me.Shape28.Border.BottomColor = System.Drawing.Color.Black
        Me.Shape28.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape28.Border.LeftColor = System.Drawing.Color.Black
        Me.Shape28.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape28.Border.RightColor = System.Drawing.Color.Black
        Me.Shape28.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape28.Border.TopColor = System.Drawing.Color.Black
        Me.Shape28.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape28.Height = 0.3543307!
        Me.Shape28.Left = 0.0!
        Me.Shape28.Name = "Shape28"
        Me.Shape28.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(9.999999!)
        Me.Shape28.Top = 7.249918!
        Me.Shape28.Width = 3.464567!
        '
        'Label46
        '
        Me.Label46.Border.BottomColor = System.Drawing.Color.Black
        Me.Label46.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label46.Border.LeftColor = System.Drawing.Color.Black
        Me.Label46.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label46.Border.RightColor = System.Drawing.Color.Black
        Me.Label46.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label46.Border.TopColor = System.Drawing.Color.Black
        Me.Label46.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label46.Height = 0.1875!
        Me.Label46.HyperLink = Nothing
        Me.Label46.Left = 0.0738189!
        Me.Label46.Name = "Label46"
        Me.Label46.Style = "font-size: 8.25pt; "
        Me.Label46.Text = "Tilläggsköpeskilling"
        Me.Label46.Top = 7.423967!
        Me.Label46.Width = 1.625!
        '
        'Label47
        '
        Me.Label47.Border.BottomColor = System.Drawing.Color.Black
        Me.Label47.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label47.Border.LeftColor = System.Drawing.Color.Black
        Me.Label47.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label47.Border.RightColor = System.Drawing.Color.Black
        Me.Label47.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label47.Border.TopColor = System.Drawing.Color.Black
        Me.Label47.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label47.Height = 0.125!
        Me.Label47.HyperLink = Nothing
        Me.Label47.Left = 1.624016!
        Me.Label47.Name = "Label47"
        Me.Label47.Style = "font-weight: bold; font-size: 6.75pt; "
        Me.Label47.Text = "639"
        Me.Label47.Top = 7.26788!
        Me.Label47.Width = 0.1875!
        '
        'Line13
        '
        Me.Line13.Border.BottomColor = System.Drawing.Color.Black
        Me.Line13.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line13.Border.LeftColor = System.Drawing.Color.Black
        Me.Line13.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line13.Border.RightColor = System.Drawing.Color.Black
        Me.Line13.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line13.Border.TopColor = System.Drawing.Color.Black
        Me.Line13.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line13.Height = 0.3555608!
        Me.Line13.Left = 1.820866!
        Me.Line13.LineWeight = 1.0!
        Me.Line13.Name = "Line13"
        Me.Line13.Top = 7.249918!
        Me.Line13.Width = 0.0!
        Me.Line13.X1 = 1.820866!
        Me.Line13.X2 = 1.820866!
        Me.Line13.Y1 = 7.249918!
        Me.Line13.Y2 = 7.605479!
        '
        'Label48
        '
        Me.Label48.Border.BottomColor = System.Drawing.Color.Black
        Me.Label48.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label48.Border.LeftColor = System.Drawing.Color.Black
        Me.Label48.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label48.Border.RightColor = System.Drawing.Color.Black
        Me.Label48.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label48.Border.TopColor = System.Drawing.Color.Black
        Me.Label48.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label48.Height = 0.1875!
        Me.Label48.HyperLink = Nothing
        Me.Label48.Left = 3.552985!
        Me.Label48.Name = "Label48"
        Me.Label48.Style = "text-align: left; font-weight: bold; font-size: 9.75pt; "
        Me.Label48.Text = "Fylls endast i för begränsat skatteskyldiga"
        Me.Label48.Top = 7.408548!
        Me.Label48.Width = 3.104167!
        '
        'Shape29
        '
        Me.Shape29.Border.BottomColor = System.Drawing.Color.Black
        Me.Shape29.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape29.Border.LeftColor = System.Drawing.Color.Black
        Me.Shape29.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape29.Border.RightColor = System.Drawing.Color.Black
        Me.Shape29.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape29.Border.TopColor = System.Drawing.Color.Black
        Me.Shape29.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Shape29.Height = 0.5!
        Me.Shape29.Left = 3.541667!
        Me.Shape29.Name = "Shape29"
        Me.Shape29.RoundingRadius = New GrapeCity.ActiveReports.Controls.CornersRadius(9.999999!)
        Me.Shape29.Top = 7.614091!
        Me.Shape29.Width = 3.464567!
        '
        'Label49
        '
        Me.Label49.Border.BottomColor = System.Drawing.Color.Black
        Me.Label49.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label49.Border.LeftColor = System.Drawing.Color.Black
        Me.Label49.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label49.Border.RightColor = System.Drawing.Color.Black
        Me.Label49.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label49.Border.TopColor = System.Drawing.Color.Black
        Me.Label49.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label49.Height = 0.375!
        Me.Label49.HyperLink = Nothing
        Me.Label49.Left = 3.57874!
        Me.Label49.Name = "Label49"
        Me.Label49.Style = "font-size: 6.75pt; "
        Me.Label49.Text = "Utländskt skatteregistrerings- nummer (TIN)"
        Me.Label49.Top = 7.757628!
        Me.Label49.Width = 0.9166667!
        '
        'Label50
        '
        Me.Label50.Border.BottomColor = System.Drawing.Color.Black
        Me.Label50.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label50.Border.LeftColor = System.Drawing.Color.Black
        Me.Label50.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label50.Border.RightColor = System.Drawing.Color.Black
        Me.Label50.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label50.Border.TopColor = System.Drawing.Color.Black
        Me.Label50.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label50.Height = 0.125!
        Me.Label50.HyperLink = Nothing
        Me.Label50.Left = 6.816437!
        Me.Label50.Name = "Label50"
        Me.Label50.Style = "font-weight: bold; font-size: 6.75pt; "
        Me.Label50.Text = "076"
        Me.Label50.Top = 7.647966!
        Me.Label50.Width = 0.1875!
        '
        'Line14
        '
        Me.Line14.Border.BottomColor = System.Drawing.Color.Black
        Me.Line14.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line14.Border.LeftColor = System.Drawing.Color.Black
        Me.Line14.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line14.Border.RightColor = System.Drawing.Color.Black
        Me.Line14.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line14.Border.TopColor = System.Drawing.Color.Black
        Me.Line14.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line14.Height = 0.492126!
        Me.Line14.Left = 6.319308!
        Me.Line14.LineWeight = 1.0!
        Me.Line14.Name = "Line14"
        Me.Line14.Top = 7.62336!
        Me.Line14.Width = 0.0!
        Me.Line14.X1 = 6.319308!
        Me.Line14.X2 = 6.319308!
        Me.Line14.Y1 = 7.62336!
        Me.Line14.Y2 = 8.115486!
        '
        'Label51
        '
        Me.Label51.Border.BottomColor = System.Drawing.Color.Black
        Me.Label51.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label51.Border.LeftColor = System.Drawing.Color.Black
        Me.Label51.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label51.Border.RightColor = System.Drawing.Color.Black
        Me.Label51.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label51.Border.TopColor = System.Drawing.Color.Black
        Me.Label51.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label51.Height = 0.1875!
        Me.Label51.HyperLink = Nothing
        Me.Label51.Left = 6.353264!
        Me.Label51.Name = "Label51"
        Me.Label51.Style = "font-size: 6.75pt; "
        Me.Label51.Text = "Landskod"
        Me.Label51.Top = 7.644193!
        Me.Label51.Width = 0.4583333!
        '
        'Uppglämnare
        '
        Me.Uppglämnare.Border.BottomColor = System.Drawing.Color.Black
        Me.Uppglämnare.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Uppglämnare.Border.LeftColor = System.Drawing.Color.Black
        Me.Uppglämnare.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Uppglämnare.Border.RightColor = System.Drawing.Color.Black
        Me.Uppglämnare.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Uppglämnare.Border.TopColor = System.Drawing.Color.Black
        Me.Uppglämnare.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Uppglämnare.DataField = "Uppglämnare"
        Me.Uppglämnare.Height = 0.1765914!
        Me.Uppglämnare.Left = 0.0492126!
        Me.Uppglämnare.Name = "Uppglämnare"
        Me.Uppglämnare.Style = "font-size: 9pt; "
        Me.Uppglämnare.Text = "BRF"
        Me.Uppglämnare.Top = 2.784203!
        Me.Uppglämnare.Width = 3.346457!
        '
        'Överlåtare
        '
        Me.Överlåtare.Border.BottomColor = System.Drawing.Color.Black
        Me.Överlåtare.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Överlåtare.Border.LeftColor = System.Drawing.Color.Black
        Me.Överlåtare.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Överlåtare.Border.RightColor = System.Drawing.Color.Black
        Me.Överlåtare.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Överlåtare.Border.TopColor = System.Drawing.Color.Black
        Me.Överlåtare.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Överlåtare.DataField = "Säljare"
        Me.Överlåtare.Height = 0.1771654!
        Me.Överlåtare.Left = 3.661417!
        Me.Överlåtare.Name = "Överlåtare"
        Me.Överlåtare.Style = "font-size: 9pt; "
        Me.Överlåtare.Text = Nothing
        Me.Överlåtare.Top = 1.367536!
        Me.Överlåtare.Width = 3.198819!
        '
        'Uppglämnare_pnummer
        '
        Me.Uppglämnare_pnummer.Border.BottomColor = System.Drawing.Color.Black
        Me.Uppglämnare_pnummer.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Uppglämnare_pnummer.Border.LeftColor = System.Drawing.Color.Black
        Me.Uppglämnare_pnummer.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Uppglämnare_pnummer.Border.RightColor = System.Drawing.Color.Black
        Me.Uppglämnare_pnummer.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Uppglämnare_pnummer.Border.TopColor = System.Drawing.Color.Black
        Me.Uppglämnare_pnummer.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Uppglämnare_pnummer.DataField = "Orgnummer"
        Me.Uppglämnare_pnummer.Height = 0.1968505!
        Me.Uppglämnare_pnummer.Left = 1.980561!
        Me.Uppglämnare_pnummer.Name = "Uppglämnare_pnummer"
        Me.Uppglämnare_pnummer.Style = "font-size: 9pt; "
        Me.Uppglämnare_pnummer.Text = Nothing
        Me.Uppglämnare_pnummer.Top = 2.455791!
        Me.Uppglämnare_pnummer.Width = 1.413796!
        '
        'Brf_beteckning
        '
        Me.Brf_beteckning.Border.BottomColor = System.Drawing.Color.Black
        Me.Brf_beteckning.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Brf_beteckning.Border.LeftColor = System.Drawing.Color.Black
        Me.Brf_beteckning.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Brf_beteckning.Border.RightColor = System.Drawing.Color.Black
        Me.Brf_beteckning.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Brf_beteckning.Border.TopColor = System.Drawing.Color.Black
        Me.Brf_beteckning.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Brf_beteckning.DataField = "HONamn"
        Me.Brf_beteckning.Height = 0.1968503!
        Me.Brf_beteckning.Left = 1.980561!
        Me.Brf_beteckning.Name = "Brf_beteckning"
        Me.Brf_beteckning.Style = "font-size: 9pt; "
        Me.Brf_beteckning.Text = Nothing
        Me.Brf_beteckning.Top = 3.44398!
        Me.Brf_beteckning.Width = 1.434711!
        '
        'Överlåtelse_tidpunkt
        '
        Me.Överlåtelse_tidpunkt.Border.BottomColor = System.Drawing.Color.Black
        Me.Överlåtelse_tidpunkt.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Överlåtelse_tidpunkt.Border.LeftColor = System.Drawing.Color.Black
        Me.Överlåtelse_tidpunkt.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Överlåtelse_tidpunkt.Border.RightColor = System.Drawing.Color.Black
        Me.Överlåtelse_tidpunkt.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Överlåtelse_tidpunkt.Border.TopColor = System.Drawing.Color.Black
        Me.Överlåtelse_tidpunkt.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Överlåtelse_tidpunkt.DataField = "Datum"
        Me.Överlåtelse_tidpunkt.Height = 0.1968503!
        Me.Överlåtelse_tidpunkt.Left = 1.894685!
        Me.Överlåtelse_tidpunkt.Name = "Överlåtelse_tidpunkt"
        Me.Överlåtelse_tidpunkt.Style = "font-size: 9pt; "
        Me.Överlåtelse_tidpunkt.Text = Nothing
        Me.Överlåtelse_tidpunkt.Top = 5.095964!
        Me.Överlåtelse_tidpunkt.Width = 1.476378!
        '
        'Överlåten_andel
        '
        Me.Överlåten_andel.Border.BottomColor = System.Drawing.Color.Black
        Me.Överlåten_andel.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Överlåten_andel.Border.LeftColor = System.Drawing.Color.Black
        Me.Överlåten_andel.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Överlåten_andel.Border.RightColor = System.Drawing.Color.Black
        Me.Överlåten_andel.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Överlåten_andel.Border.TopColor = System.Drawing.Color.Black
        Me.Överlåten_andel.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Överlåten_andel.DataField = "Andel"
        Me.Överlåten_andel.Height = 0.1968503!
        Me.Överlåten_andel.Left = 1.894685!
        Me.Överlåten_andel.Name = "Överlåten_andel"
        Me.Överlåten_andel.Style = "font-size: 9pt; "
        Me.Överlåten_andel.Text = Nothing
        Me.Överlåten_andel.Top = 5.504756!
        Me.Överlåten_andel.Width = 1.476378!
        '
        'TextBox2
        '
        Me.TextBox2.Border.BottomColor = System.Drawing.Color.Black
        Me.TextBox2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox2.Border.LeftColor = System.Drawing.Color.Black
        Me.TextBox2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox2.Border.RightColor = System.Drawing.Color.Black
        Me.TextBox2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox2.Border.TopColor = System.Drawing.Color.Black
        Me.TextBox2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox2.Height = 0.1968503!
        Me.TextBox2.Left = 1.889764!
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Style = "font-size: 9pt; "
        Me.TextBox2.Text = Nothing
        Me.TextBox2.Top = 6.143126!
        Me.TextBox2.Width = 1.476378!
        '
        'Andelrepfondvidöverl
        '
        Me.Andelrepfondvidöverl.Border.BottomColor = System.Drawing.Color.Black
        Me.Andelrepfondvidöverl.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Andelrepfondvidöverl.Border.LeftColor = System.Drawing.Color.Black
        Me.Andelrepfondvidöverl.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Andelrepfondvidöverl.Border.RightColor = System.Drawing.Color.Black
        Me.Andelrepfondvidöverl.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Andelrepfondvidöverl.Border.TopColor = System.Drawing.Color.Black
        Me.Andelrepfondvidöverl.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Andelrepfondvidöverl.Height = 0.1968503!
        Me.Andelrepfondvidöverl.Left = 1.894685!
        Me.Andelrepfondvidöverl.Name = "Andelrepfondvidöverl"
        Me.Andelrepfondvidöverl.Style = "font-size: 9pt; "
        Me.Andelrepfondvidöverl.Text = Nothing
        Me.Andelrepfondvidöverl.Top = 6.562911!
        Me.Andelrepfondvidöverl.Width = 1.476378!
        '
        'Kapitaltillskott
        '
        Me.Kapitaltillskott.Border.BottomColor = System.Drawing.Color.Black
        Me.Kapitaltillskott.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Kapitaltillskott.Border.LeftColor = System.Drawing.Color.Black
        Me.Kapitaltillskott.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Kapitaltillskott.Border.RightColor = System.Drawing.Color.Black
        Me.Kapitaltillskott.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Kapitaltillskott.Border.TopColor = System.Drawing.Color.Black
        Me.Kapitaltillskott.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Kapitaltillskott.Height = 0.1968503!
        Me.Kapitaltillskott.Left = 1.894685!
        Me.Kapitaltillskott.Name = "Kapitaltillskott"
        Me.Kapitaltillskott.Style = "font-size: 9pt; "
        Me.Kapitaltillskott.Text = Nothing
        Me.Kapitaltillskott.Top = 7.002953!
        Me.Kapitaltillskott.Width = 1.476378!
        '
        'Tillägg_köpeskilling
        '
        Me.Tillägg_köpeskilling.Border.BottomColor = System.Drawing.Color.Black
        Me.Tillägg_köpeskilling.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Tillägg_köpeskilling.Border.LeftColor = System.Drawing.Color.Black
        Me.Tillägg_köpeskilling.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Tillägg_köpeskilling.Border.RightColor = System.Drawing.Color.Black
        Me.Tillägg_köpeskilling.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Tillägg_köpeskilling.Border.TopColor = System.Drawing.Color.Black
        Me.Tillägg_köpeskilling.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Tillägg_köpeskilling.Height = 0.1968503!
        Me.Tillägg_köpeskilling.Left = 1.894685!
        Me.Tillägg_köpeskilling.Name = "Tillägg_köpeskilling"
        Me.Tillägg_köpeskilling.Style = "font-size: 9pt; "
        Me.Tillägg_köpeskilling.Text = Nothing
        Me.Tillägg_köpeskilling.Top = 7.349246!
        Me.Tillägg_köpeskilling.Width = 1.476378!
        '
        'Tidpunkt_förvärv
        '
        Me.Tidpunkt_förvärv.Border.BottomColor = System.Drawing.Color.Black
        Me.Tidpunkt_förvärv.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Tidpunkt_förvärv.Border.LeftColor = System.Drawing.Color.Black
        Me.Tidpunkt_förvärv.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Tidpunkt_förvärv.Border.RightColor = System.Drawing.Color.Black
        Me.Tidpunkt_förvärv.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
    End Sub


End Class
