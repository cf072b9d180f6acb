' The designer piece of this older generation of rep_maklarbild (069_RptLghfrteckning's is the one in use), missing in
' the repo: the layout of 069's designer for the controls both declare; the controls only this generation declares
' (no code here reads or binds them) are made and left hidden. Nothing creates this report (see README).
Partial Public Class rep_maklarbild

    Private Sub InitializeComponent()
        Me.PageHeader1 = New GrapeCity.ActiveReports.SectionReportModel.PageHeader()
        Me.Label = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Line = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Label28 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Detail1 = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.Label4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label5 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label6 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label8 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox4 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox5 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox6 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label7 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox7 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label9 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox8 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox9 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox10 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox11 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label10 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox12 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label12 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox14 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label13 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox15 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Line2 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.TextBox17 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label15 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label16 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label17 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox18 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox19 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Line3 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Label18 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label23 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox30 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label31 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox31 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label32 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label33 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox32 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label11 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox13 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label14 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox16 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label19 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox20 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox21 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox22 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.PageFooter1 = New GrapeCity.ActiveReports.SectionReportModel.PageFooter()
        Me.Label2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Line1 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        CType(Me.Label, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label28, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox30, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label31, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox31, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label32, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label33, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox32, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'PageHeader1
        '
        Me.PageHeader1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label, Me.Line, Me.Label28})
        Me.PageHeader1.Height = 0.5826772!
        Me.PageHeader1.Name = "PageHeader1"
        '
        'Label
        '
        Me.Label.Height = 0.3149606!
        Me.Label.HyperLink = Nothing
        Me.Label.Left = 0.0!
        Me.Label.Name = "Label"
        Me.Label.Style = "background-color: #8080FF; font-family: Verdana; font-size: 16pt; ddo-char-set: 1"
        Me.Label.Text = "Lägenhetsförteckning"
        Me.Label.Top = 0.1968504!
        Me.Label.Width = 6.850394!
        '
        'Line
        '
        Me.Line.Height = 0.0!
        Me.Line.Left = 0.0!
        Me.Line.LineWeight = 1.0!
        Me.Line.Name = "Line"
        Me.Line.Top = 0.5499508!
        Me.Line.Width = 6.850394!
        Me.Line.X1 = 0.0!
        Me.Line.X2 = 6.850394!
        Me.Line.Y1 = 0.5499508!
        Me.Line.Y2 = 0.5499508!
        '
        'Label28
        '
        Me.Label28.Height = 0.1968504!
        Me.Label28.HyperLink = Nothing
        Me.Label28.Left = 2.45899!
        Me.Label28.Name = "Label28"
        Me.Label28.Style = "font-size: 9.75pt; font-weight: bold"
        Me.Label28.Text = "Label28"
        Me.Label28.Top = 0.2755906!
        Me.Label28.Width = 2.716536!
        '
        'Detail1
        '
        Me.Detail1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label4, Me.Label5, Me.Label6, Me.Label8, Me.TextBox1, Me.TextBox2, Me.TextBox3, Me.TextBox4, Me.TextBox5, Me.TextBox6, Me.Label7, Me.TextBox7, Me.Label9, Me.TextBox8, Me.TextBox9, Me.TextBox10, Me.TextBox11, Me.Label10, Me.TextBox12, Me.Label12, Me.TextBox14, Me.Label13, Me.TextBox15, Me.Line2, Me.TextBox17, Me.Label15, Me.Label16, Me.Label17, Me.TextBox18, Me.TextBox19, Me.Line3, Me.Label18, Me.Label23, Me.TextBox30, Me.Label31, Me.TextBox31, Me.Label32, Me.Label33, Me.TextBox32, Me.Label11, Me.TextBox13, Me.Label14, Me.TextBox16, Me.Label19, Me.TextBox20, Me.TextBox21, Me.TextBox22})
        Me.Detail1.Height = 4.8125!
        Me.Detail1.Name = "Detail1"
        Me.Detail1.NewPage = GrapeCity.ActiveReports.SectionReportModel.NewPage.After
        '
        'Label4
        '
        Me.Label4.Height = 0.1968504!
        Me.Label4.HyperLink = Nothing
        Me.Label4.Left = 0.03937008!
        Me.Label4.Name = "Label4"
        Me.Label4.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; ddo-char-set: 0"
        Me.Label4.Text = "Förening:"
        Me.Label4.Top = 0.03937008!
        Me.Label4.Width = 0.6692913!
        '
        'Label5
        '
        Me.Label5.Height = 0.1968504!
        Me.Label5.HyperLink = Nothing
        Me.Label5.Left = 0.03937008!
        Me.Label5.Name = "Label5"
        Me.Label5.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; ddo-char-set: 0"
        Me.Label5.Text = "Fastighet:"
        Me.Label5.Top = 0.3901739!
        Me.Label5.Width = 0.7086614!
        '
        'Label6
        '
        Me.Label6.Height = 0.1968504!
        Me.Label6.HyperLink = Nothing
        Me.Label6.Left = 0.03937008!
        Me.Label6.Name = "Label6"
        Me.Label6.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; ddo-char-set: 0"
        Me.Label6.Text = "Lgh nr:"
        Me.Label6.Top = 0.6263943!
        Me.Label6.Width = 0.7086614!
        '
        'Label8
        '
        Me.Label8.Height = 0.1968504!
        Me.Label8.HyperLink = Nothing
        Me.Label8.Left = 4.069063!
        Me.Label8.Name = "Label8"
        Me.Label8.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; ddo-char-set: 0"
        Me.Label8.Text = "Bildades:"
        Me.Label8.Top = 0.03937008!
        Me.Label8.Width = 0.6299213!
        '
        'TextBox1
        '
        Me.TextBox1.DataField = "Namn"
        Me.TextBox1.Height = 0.1968504!
        Me.TextBox1.Left = 0.7480316!
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox1.Text = Nothing
        Me.TextBox1.Top = 0.03937008!
        Me.TextBox1.Width = 3.346457!
        '
        'TextBox2
        '
        Me.TextBox2.DataField = "Fastighetsnummer"
        Me.TextBox2.Height = 0.1968504!
        Me.TextBox2.Left = 0.7480316!
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox2.Text = Nothing
        Me.TextBox2.Top = 0.3901739!
        Me.TextBox2.Width = 3.346457!
        '
        'TextBox3
        '
        Me.TextBox3.DataField = "HONamn"
        Me.TextBox3.Height = 0.1968504!
        Me.TextBox3.Left = 0.7480316!
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox3.Text = Nothing
        Me.TextBox3.Top = 0.6263943!
        Me.TextBox3.Width = 1.220472!
        '
        'TextBox4
        '
        Me.TextBox4.DataField = "Fastighetsnamn"
        Me.TextBox4.Height = 0.1968504!
        Me.TextBox4.Left = 4.133858!
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox4.Text = Nothing
        Me.TextBox4.Top = 0.3901739!
        Me.TextBox4.Visible = False
        Me.TextBox4.Width = 0.1574803!
        '
        'TextBox5
        '
        Me.TextBox5.DataField = "Bildades"
        Me.TextBox5.Height = 0.1968504!
        Me.TextBox5.Left = 4.66314!
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox5.Text = Nothing
        Me.TextBox5.Top = 0.03937008!
        Me.TextBox5.Width = 0.9448819!
        '
        'TextBox6
        '
        Me.TextBox6.DataField = "TypNamn"
        Me.TextBox6.Height = 0.1968504!
        Me.TextBox6.Left = 2.086614!
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox6.Text = Nothing
        Me.TextBox6.Top = 0.6263943!
        Me.TextBox6.Visible = False
        Me.TextBox6.Width = 2.007874!
        '
        'Label7
        '
        Me.Label7.Height = 0.1968504!
        Me.Label7.HyperLink = Nothing
        Me.Label7.Left = 0.03937008!
        Me.Label7.Name = "Label7"
        Me.Label7.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; ddo-char-set: 0"
        Me.Label7.Text = "Storlek:"
        Me.Label7.Top = 1.359252!
        Me.Label7.Width = 0.6299213!
        '
        'TextBox7
        '
        Me.TextBox7.DataField = "Storlek"
        Me.TextBox7.Height = 0.1968504!
        Me.TextBox7.Left = 0.7480316!
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox7.Text = Nothing
        Me.TextBox7.Top = 1.359252!
        Me.TextBox7.Width = 0.5905512!
        '
        'Label9
        '
        Me.Label9.Height = 0.1968504!
        Me.Label9.HyperLink = Nothing
        Me.Label9.Left = 1.377953!
        Me.Label9.Name = "Label9"
        Me.Label9.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; ddo-char-set: 0"
        Me.Label9.Text = "Våning:"
        Me.Label9.Top = 1.359252!
        Me.Label9.Width = 0.6299213!
        '
        'TextBox8
        '
        Me.TextBox8.DataField = "Våning"
        Me.TextBox8.Height = 0.1968504!
        Me.TextBox8.Left = 2.086614!
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox8.Text = Nothing
        Me.TextBox8.Top = 1.359252!
        Me.TextBox8.Width = 0.6299212!
        '
        'TextBox9
        '
        Me.TextBox9.DataField = "Gata"
        Me.TextBox9.Height = 0.1968504!
        Me.TextBox9.Left = 0.7480316!
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox9.Text = Nothing
        Me.TextBox9.Top = 0.8232448!
        Me.TextBox9.Width = 3.346457!
        '
        'TextBox10
        '
        Me.TextBox10.DataField = "HOPostnr"
        Me.TextBox10.Height = 0.1968504!
        Me.TextBox10.Left = 4.173229!
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox10.Text = Nothing
        Me.TextBox10.Top = 0.7665684!
        Me.TextBox10.Visible = False
        Me.TextBox10.Width = 0.2755904!
        '
        'TextBox11
        '
        Me.TextBox11.DataField = "HOOrt"
        Me.TextBox11.Height = 0.1968504!
        Me.TextBox11.Left = 4.623442!
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox11.Text = Nothing
        Me.TextBox11.Top = 0.8765585!
        Me.TextBox11.Visible = False
        Me.TextBox11.Width = 0.3149607!
        '
        'Label10
        '
        Me.Label10.Height = 0.1968504!
        Me.Label10.HyperLink = Nothing
        Me.Label10.Left = 0.03937008!
        Me.Label10.Name = "Label10"
        Me.Label10.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; ddo-char-set: 0"
        Me.Label10.Text = "Andelstal:"
        Me.Label10.Top = 1.595472!
        Me.Label10.Width = 0.7086614!
        '
        'TextBox12
        '
        Me.TextBox12.DataField = "Andelstal"
        Me.TextBox12.Height = 0.1968504!
        Me.TextBox12.Left = 0.7480316!
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.OutputFormat = "#,##0.00000"
        Me.TextBox12.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox12.Text = Nothing
        Me.TextBox12.Top = 1.595472!
        Me.TextBox12.Width = 1.220472!
        '
        'Label12
        '
        Me.Label12.Height = 0.1968504!
        Me.Label12.HyperLink = Nothing
        Me.Label12.Left = 0!
        Me.Label12.Name = "Label12"
        Me.Label12.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; ddo-char-set: 0"
        Me.Label12.Text = "Ek. plan reg.:"
        Me.Label12.Top = 2.338091!
        Me.Label12.Width = 0.9245407!
        '
        'TextBox14
        '
        Me.TextBox14.DataField = "ekonomiskplan"
        Me.TextBox14.Height = 0.1968504!
        Me.TextBox14.Left = 0.9544792!
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox14.Text = Nothing
        Me.TextBox14.Top = 2.338091!
        Me.TextBox14.Width = 1.102362!
        '
        'Label13
        '
        Me.Label13.Height = 0.1968504!
        Me.Label13.HyperLink = Nothing
        Me.Label13.Left = 2.213008!
        Me.Label13.Name = "Label13"
        Me.Label13.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; ddo-char-set: 0"
        Me.Label13.Text = "Insats:"
        Me.Label13.Top = 2.338091!
        Me.Label13.Width = 0.5827597!
        '
        'TextBox15
        '
        Me.TextBox15.DataField = "insats"
        Me.TextBox15.Height = 0.1968504!
        Me.TextBox15.Left = 2.791175!
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.OutputFormat = "#,##0"
        Me.TextBox15.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox15.Text = Nothing
        Me.TextBox15.Top = 2.338091!
        Me.TextBox15.Width = 1.44275!
        '
        'Line2
        '
        Me.Line2.Height = 0.0!
        Me.Line2.Left = 0.0!
        Me.Line2.LineWeight = 1.0!
        Me.Line2.Name = "Line2"
        Me.Line2.Top = 2.962846!
        Me.Line2.Width = 6.850394!
        Me.Line2.X1 = 0.0!
        Me.Line2.X2 = 6.850394!
        Me.Line2.Y1 = 2.962846!
        Me.Line2.Y2 = 2.962846!
        '
        'TextBox17
        '
        Me.TextBox17.DataField = "Hyresobjekt-ID"
        Me.TextBox17.Height = 0.1979167!
        Me.TextBox17.Left = 5.4375!
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox17.Text = Nothing
        Me.TextBox17.Top = 1.0625!
        Me.TextBox17.Visible = False
        Me.TextBox17.Width = 1.0!
        '
        'Label15
        '
        Me.Label15.Height = 0.1968503!
        Me.Label15.HyperLink = Nothing
        Me.Label15.Left = 0.03937008!
        Me.Label15.Name = "Label15"
        Me.Label15.Style = "font-family: Verdana; font-size: 9.75pt; font-weight: bold; ddo-char-set: 0"
        Me.Label15.Text = "Förvärv/Överlåtelser:"
        Me.Label15.Top = 3.002215!
        Me.Label15.Width = 1.822343!
        '
        'Label16
        '
        Me.Label16.Height = 0.1968503!
        Me.Label16.HyperLink = Nothing
        Me.Label16.Left = 1.768537!
        Me.Label16.Name = "Label16"
        Me.Label16.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; ddo-char-set: 0"
        Me.Label16.Text = "Namn:"
        Me.Label16.Top = 3.199064!
        Me.Label16.Width = 1.062992!
        '
        'Label17
        '
        Me.Label17.Height = 0.1968503!
        Me.Label17.HyperLink = Nothing
        Me.Label17.Left = 4.097851!
        Me.Label17.Name = "Label17"
        Me.Label17.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; ddo-char-set: 0"
        Me.Label17.Text = "Andel:"
        Me.Label17.Top = 3.199064!
        Me.Label17.Width = 0.5421586!
        '
        'TextBox18
        '
        Me.TextBox18.Height = 0.1968504!
        Me.TextBox18.Left = 1.768537!
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox18.Text = Nothing
        Me.TextBox18.Top = 3.352542!
        Me.TextBox18.Width = 2.215142!
        '
        'TextBox19
        '
        Me.TextBox19.Height = 0.1968504!
        Me.TextBox19.Left = 3.983858!
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.OutputFormat = "#,##0.00"
        Me.TextBox19.Style = "font-family: Verdana; font-size: 8.25pt; text-align: right; ddo-char-set: 0"
        Me.TextBox19.Text = Nothing
        Me.TextBox19.Top = 3.356544!
        Me.TextBox19.Width = 0.7045434!
        '
        'Line3
        '
        Me.Line3.Height = 0.0!
        Me.Line3.Left = 0.0!
        Me.Line3.LineWeight = 1.0!
        Me.Line3.Name = "Line3"
        Me.Line3.Top = 3.634434!
        Me.Line3.Width = 6.850394!
        Me.Line3.X1 = 0.0!
        Me.Line3.X2 = 6.850394!
        Me.Line3.Y1 = 3.634434!
        Me.Line3.Y2 = 3.634434!
        '
        'Label18
        '
        Me.Label18.Height = 0.1968503!
        Me.Label18.HyperLink = Nothing
        Me.Label18.Left = 0.03937008!
        Me.Label18.Name = "Label18"
        Me.Label18.Style = "font-family: Verdana; font-size: 9.75pt; font-weight: bold; ddo-char-set: 0"
        Me.Label18.Text = "Pantsättning"
        Me.Label18.Top = 3.828985!
        Me.Label18.Width = 1.259843!
        '
        'Label23
        '
        Me.Label23.Height = 0.1968504!
        Me.Label23.HyperLink = Nothing
        Me.Label23.Left = 0.03937008!
        Me.Label23.Name = "Label23"
        Me.Label23.Style = "font-family: Verdana; font-size: 9.75pt; font-weight: bold; ddo-char-set: 0"
        Me.Label23.Text = "Andrahandsuthyrning:"
        Me.Label23.Top = 4.320127!
        Me.Label23.Width = 1.790026!
        '
        'TextBox30
        '
        Me.TextBox30.DataField = "Fastighetsägare-ID"
        Me.TextBox30.Height = 0.1979167!
        Me.TextBox30.Left = 5.4375!
        Me.TextBox30.Name = "TextBox30"
        Me.TextBox30.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox30.Text = Nothing
        Me.TextBox30.Top = 1.360416!
        Me.TextBox30.Visible = False
        Me.TextBox30.Width = 1.0!
        '
        'Label31
        '
        Me.Label31.Height = 0.1968503!
        Me.Label31.HyperLink = Nothing
        Me.Label31.Left = 0.8934548!
        Me.Label31.Name = "Label31"
        Me.Label31.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; ddo-char-set: 0"
        Me.Label31.Text = "Personnr:"
        Me.Label31.Top = 3.199064!
        Me.Label31.Width = 0.7400753!
        '
        'TextBox31
        '
        Me.TextBox31.Height = 0.1968505!
        Me.TextBox31.Left = 0.8934548!
        Me.TextBox31.Name = "TextBox31"
        Me.TextBox31.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox31.Text = Nothing
        Me.TextBox31.Top = 3.356544!
        Me.TextBox31.Width = 0.8454721!
        '
        'Label32
        '
        Me.Label32.Height = 0.1968504!
        Me.Label32.HyperLink = Nothing
        Me.Label32.Left = 0.03937008!
        Me.Label32.Name = "Label32"
        Me.Label32.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; ddo-char-set: 0"
        Me.Label32.Text = "Adress:"
        Me.Label32.Top = 0.8232448!
        Me.Label32.Width = 0.5905512!
        '
        'Label33
        '
        Me.Label33.Height = 0.1968504!
        Me.Label33.HyperLink = Nothing
        Me.Label33.Left = 0!
        Me.Label33.Name = "Label33"
        Me.Label33.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; ddo-char-set: 0"
        Me.Label33.Text = "Lantm. Lghnr:"
        Me.Label33.Top = 1.8125!
        Me.Label33.Width = 0.9945046!
        '
        'TextBox32
        '
        Me.TextBox32.DataField = "Lghnr"
        Me.TextBox32.Height = 0.1968504!
        Me.TextBox32.Left = 1.031578!
        Me.TextBox32.Name = "TextBox32"
        Me.TextBox32.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox32.Text = Nothing
        Me.TextBox32.Top = 1.8125!
        Me.TextBox32.Width = 0.6299212!
        '
        'Label11
        '
        Me.Label11.Height = 0.1968504!
        Me.Label11.HyperLink = Nothing
        Me.Label11.Left = 0.03937008!
        Me.Label11.Name = "Label11"
        Me.Label11.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; ddo-char-set: 0"
        Me.Label11.Text = "Lgh består av:"
        Me.Label11.Top = 1.120095!
        Me.Label11.Width = 0.9968012!
        '
        'TextBox13
        '
        Me.TextBox13.DataField = "TypNamn"
        Me.TextBox13.Height = 0.1968504!
        Me.TextBox13.Left = 1.081365!
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox13.Text = Nothing
        Me.TextBox13.Top = 1.120095!
        Me.TextBox13.Width = 4.033957!
        '
        'Label14
        '
        Me.Label14.Height = 0.1968503!
        Me.Label14.HyperLink = Nothing
        Me.Label14.Left = 4.764518!
        Me.Label14.Name = "Label14"
        Me.Label14.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; ddo-char-set: 0"
        Me.Label14.Text = "Köpeskilling:"
        Me.Label14.Top = 3.195061!
        Me.Label14.Width = 0.8754919!
        '
        'TextBox16
        '
        Me.TextBox16.Height = 0.1968504!
        Me.TextBox16.Left = 4.764518!
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox16.Text = Nothing
        Me.TextBox16.Top = 3.352542!
        Me.TextBox16.Width = 0.8754919!
        '
        'Label35
        '
        '
        'TextBox34
        '
        '
        'Label36
        '
        '
        'TextBox35
        '
        '
        'SubReport1
        '
        '
        'SubReport2
        '
        '
        'Label19
        '
        Me.Label19.Height = 0.1968504!
        Me.Label19.HyperLink = Nothing
        Me.Label19.Left = 0.0!
        Me.Label19.Name = "Label19"
        Me.Label19.Style = "font-family: Verdana; font-size: 8.25pt; font-weight: bold; ddo-char-set: 0"
        Me.Label19.Text = "Lghnr enl ek.plan:"
        Me.Label19.Top = 2.098933!
        Me.Label19.Visible = False
        Me.Label19.Width = 1.338255!
        '
        'TextBox20
        '
        Me.TextBox20.DataField = "Lghnr_ekplan"
        Me.TextBox20.Height = 0.1968504!
        Me.TextBox20.Left = 1.299213!
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox20.Text = Nothing
        Me.TextBox20.Top = 2.098819!
        Me.TextBox20.Visible = False
        Me.TextBox20.Width = 0.9528379!
        '
        'TextBox21
        '
        Me.TextBox21.DataField = "balkong"
        Me.TextBox21.Height = 0.1968504!
        Me.TextBox21.Left = 4.998442!
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox21.Text = Nothing
        Me.TextBox21.Top = 0.509941!
        Me.TextBox21.Visible = False
        Me.TextBox21.Width = 0.1574803!
        '
        'TextBox22
        '
        Me.TextBox22.DataField = "altan"
        Me.TextBox22.Height = 0.1968504!
        Me.TextBox22.Left = 4.998442!
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.Style = "font-family: Verdana; font-size: 8.25pt; ddo-char-set: 0"
        Me.TextBox22.Text = Nothing
        Me.TextBox22.Top = 0.8067915!
        Me.TextBox22.Visible = False
        Me.TextBox22.Width = 0.1574803!
        '
        'PageFooter1
        '
        Me.PageFooter1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label2, Me.Label3, Me.Label1, Me.Line1})
        Me.PageFooter1.Name = "PageFooter1"
        '
        'Label2
        '
        Me.Label2.Height = 0.15625!
        Me.Label2.HyperLink = Nothing
        Me.Label2.Left = 4.084646!
        Me.Label2.Name = "Label2"
        Me.Label2.Style = "font-family: Verdana; font-size: 6.75pt; text-align: right"
        Me.Label2.Text = "Utskrivet från dinafastigheter ver 1.5"
        Me.Label2.Top = 0.02083333!
        Me.Label2.Width = 2.707021!
        '
        'Label3
        '
        Me.Label3.Height = 0.15625!
        Me.Label3.HyperLink = Nothing
        Me.Label3.Left = 3.208333!
        Me.Label3.Name = "Label3"
        Me.Label3.Style = "font-family: Verdana; font-size: 8.25pt; text-align: center"
        Me.Label3.Text = "Sid 1"
        Me.Label3.Top = 0.03124999!
        Me.Label3.Width = 0.5564306!
        '
        'Label1
        '
        Me.Label1.Height = 0.15625!
        Me.Label1.HyperLink = Nothing
        Me.Label1.Left = 0.0!
        Me.Label1.Name = "Label1"
        Me.Label1.Style = "font-size: 6.75pt"
        Me.Label1.Text = "Label1"
        Me.Label1.Top = 0.02083333!
        Me.Label1.Width = 3.125!
        '
        'Line1
        '
        Me.Line1.Height = 0.000327766!
        Me.Line1.Left = 0.0!
        Me.Line1.LineWeight = 1.0!
        Me.Line1.Name = "Line1"
        Me.Line1.Top = 0.0!
        Me.Line1.Width = 6.850394!
        Me.Line1.X1 = 0.0!
        Me.Line1.X2 = 6.850394!
        Me.Line1.Y1 = 0.000327766!
        Me.Line1.Y2 = 0.0!
        '
        'rep_maklarbild
        '
        Me.PageSettings.DefaultPaperSize = False
        Me.PageSettings.Margins.Bottom = 0.3937008!
        Me.PageSettings.Margins.Left = 0.7874016!
        Me.PageSettings.Margins.Right = 0.3937008!
        Me.PageSettings.Margins.Top = 0.3937008!
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Portrait
        Me.PageSettings.PaperHeight = 11.69291!
        Me.PageSettings.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.PageSettings.PaperWidth = 8.267716!
        Me.PrintWidth = 7.020833!
        Me.CheckBox1 = New GrapeCity.ActiveReports.SectionReportModel.CheckBox()
        Me.Label20 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label21 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label22 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label24 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label25 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label26 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label27 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label29 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label30 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label34 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Line4 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line5 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.TextBox23 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox24 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox25 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox26 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox27 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox28 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox29 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox33 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.CheckBox1.Visible = False
        Me.Label20.Visible = False
        Me.Label21.Visible = False
        Me.Label22.Visible = False
        Me.Label24.Visible = False
        Me.Label25.Visible = False
        Me.Label26.Visible = False
        Me.Label27.Visible = False
        Me.Label29.Visible = False
        Me.Label30.Visible = False
        Me.Label34.Visible = False
        Me.Line4.Visible = False
        Me.Line5.Visible = False
        Me.TextBox23.Visible = False
        Me.TextBox24.Visible = False
        Me.TextBox25.Visible = False
        Me.TextBox26.Visible = False
        Me.TextBox27.Visible = False
        Me.TextBox28.Visible = False
        Me.TextBox29.Visible = False
        Me.TextBox33.Visible = False
        Me.Detail1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.CheckBox1, Me.Label20, Me.Label21, Me.Label22, Me.Label24, Me.Label25, Me.Label26, Me.Label27, Me.Label29, Me.Label30, Me.Label34, Me.Line4, Me.Line5, Me.TextBox23, Me.TextBox24, Me.TextBox25, Me.TextBox26, Me.TextBox27, Me.TextBox28, Me.TextBox29, Me.TextBox33})
        Me.Sections.Add(Me.PageHeader1)
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.PageFooter1)
        CType(Me.Label, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox30, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label31, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox31, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label33, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
End Class
