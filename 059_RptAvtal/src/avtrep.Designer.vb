' The designer piece of avtrep (InitializeComponent), missing in the repo; written from what avtrep.Formatering.vb/.GroupFooter2.vb
' fill in each section (and the provider's SQL columns). Plainest layout, one section each as the handlers use them.
Partial Public Class avtrep

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PageHeader = New GrapeCity.ActiveReports.SectionReportModel.PageHeader()
        Me.GroupHeader1 = New GrapeCity.ActiveReports.SectionReportModel.GroupHeader()
        Me.GroupHeader2 = New GrapeCity.ActiveReports.SectionReportModel.GroupHeader()
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.GroupFooter2 = New GrapeCity.ActiveReports.SectionReportModel.GroupFooter()
        Me.GroupFooter1 = New GrapeCity.ActiveReports.SectionReportModel.GroupFooter()
        Me.PageFooter = New GrapeCity.ActiveReports.SectionReportModel.PageFooter()
        Me.Label = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label13 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label5 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label6 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label7 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label8 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label9 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label10 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label11 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label14 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label15 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Line = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.TextBox21 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label12 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Line1 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.TextBox4 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox14 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox6 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox8 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox5 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox31 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox7 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox9 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox11 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Line2 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Label16 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label17 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label18 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox18 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox15 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox16 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox17 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Line3 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.TextBox10 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox19 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox20 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox13 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox12 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Line4 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Label19 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox27 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox24 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox25 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox26 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Line5 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.TextBox28 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox29 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox30 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox23 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox22 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Line6 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label.Left = 0! : Me.Label.Top = 0! : Me.Label.Width = 5! : Me.Label.Height = 0.3!
        Me.Label.Text = "Avtal- och debiteringslista"
        Me.Label.Style = "font-size: 8pt; font-size: 14pt; font-weight: bold"
        Me.Label13.Left = 5! : Me.Label13.Top = 0.05! : Me.Label13.Width = 2.2! : Me.Label13.Height = 0.25!
        Me.Label13.Text = ""
        Me.Label13.Style = "font-size: 8pt"
        Me.Label4.Left = 0! : Me.Label4.Top = 0.4! : Me.Label4.Width = 1.0! : Me.Label4.Height = 0.2!
        Me.Label4.Text = "Objekt"
        Me.Label4.Style = "font-size: 8pt; font-weight: bold"
        Me.Label5.Left = 1.0! : Me.Label5.Top = 0.4! : Me.Label5.Width = 1.5! : Me.Label5.Height = 0.2!
        Me.Label5.Text = "Hyresgäst / adress"
        Me.Label5.Style = "font-size: 8pt; font-weight: bold"
        Me.Label6.Left = 2.5! : Me.Label6.Top = 0.4! : Me.Label6.Width = 1.5! : Me.Label6.Height = 0.2!
        Me.Label6.Text = "Period / storlek"
        Me.Label6.Style = "font-size: 8pt; font-weight: bold"
        Me.Label7.Left = 4.0! : Me.Label7.Top = 0.4! : Me.Label7.Width = 1.0! : Me.Label7.Height = 0.2!
        Me.Label7.Text = "Avisering"
        Me.Label7.Style = "font-size: 8pt; font-weight: bold"
        Me.Label8.Left = 5.0! : Me.Label8.Top = 0.4! : Me.Label8.Width = 1.3! : Me.Label8.Height = 0.2!
        Me.Label8.Text = "Debitering"
        Me.Label8.Style = "font-size: 8pt; font-weight: bold"
        Me.Label9.Left = 6.3! : Me.Label9.Top = 0.4! : Me.Label9.Width = 0.9! : Me.Label9.Height = 0.2!
        Me.Label9.Text = "Belopp"
        Me.Label9.Style = "font-size: 8pt; font-weight: bold; text-align: right"
        Me.Label10.Left = 0! : Me.Label10.Top = 0.6! : Me.Label10.Width = 0.1! : Me.Label10.Height = 0.01!
        Me.Label10.Text = ""
        Me.Label10.Style = "font-size: 8pt"
        Me.Label11.Left = 0.1! : Me.Label11.Top = 0.6! : Me.Label11.Width = 0.1! : Me.Label11.Height = 0.01!
        Me.Label11.Text = ""
        Me.Label11.Style = "font-size: 8pt"
        Me.Label14.Left = 0.2! : Me.Label14.Top = 0.6! : Me.Label14.Width = 0.1! : Me.Label14.Height = 0.01!
        Me.Label14.Text = ""
        Me.Label14.Style = "font-size: 8pt"
        Me.Label15.Left = 0.3! : Me.Label15.Top = 0.6! : Me.Label15.Width = 0.1! : Me.Label15.Height = 0.01!
        Me.Label15.Text = ""
        Me.Label15.Style = "font-size: 8pt"
        Me.Line.X1 = 0! : Me.Line.Y1 = 0.65! : Me.Line.X2 = 7.20! : Me.Line.Y2 = 0.65!
        Me.Line.Left = 0! : Me.Line.Top = 0.65! : Me.Line.Width = 7.2! : Me.Line.Height = 0!
        Me.TextBox21.Left = 0! : Me.TextBox21.Top = 0.05! : Me.TextBox21.Width = 5! : Me.TextBox21.Height = 0.2!
        Me.TextBox21.DataField = "ÄGNamn"
        Me.TextBox21.Style = "font-size: 8pt; font-weight: bold; font-size: 11pt"
        Me.TextBox1.Left = 0! : Me.TextBox1.Top = 0.05! : Me.TextBox1.Width = 5! : Me.TextBox1.Height = 0.2!
        Me.TextBox1.DataField = "Fastighetsnummer"
        Me.TextBox1.Style = "font-size: 8pt; font-weight: bold"
        Me.TextBox2.Left = 5! : Me.TextBox2.Top = 0.05! : Me.TextBox2.Width = 0.1! : Me.TextBox2.Height = 0.2!
        Me.TextBox2.DataField = "Fastighetsnamn"
        Me.TextBox2.Style = "font-size: 8pt"
        Me.Label12.Left = 4.0! : Me.Label12.Top = 0.05! : Me.Label12.Width = 1.0! : Me.Label12.Height = 0.2!
        Me.Label12.Text = "Avireferens"
        Me.Label12.Style = "font-size: 8pt; font-weight: bold"
        Me.Line1.X1 = 0! : Me.Line1.Y1 = 0.28! : Me.Line1.X2 = 7.20! : Me.Line1.Y2 = 0.28!
        Me.Line1.Left = 0! : Me.Line1.Top = 0.28! : Me.Line1.Width = 7.2! : Me.Line1.Height = 0!
        Me.TextBox4.Left = 0! : Me.TextBox4.Top = 0! : Me.TextBox4.Width = 1.0! : Me.TextBox4.Height = 0.2!
        Me.TextBox4.DataField = "HONamn"
        Me.TextBox4.Style = "font-size: 8pt"
        Me.TextBox.Left = 0! : Me.TextBox.Top = 0.2! : Me.TextBox.Width = 1.0! : Me.TextBox.Height = 0.2!
        Me.TextBox.DataField = "TypNamn"
        Me.TextBox.Style = "font-size: 8pt"
        Me.TextBox14.Left = 0! : Me.TextBox14.Top = 0.4! : Me.TextBox14.Width = 0.5! : Me.TextBox14.Height = 0.2!
        Me.TextBox14.DataField = "HyresObjekt-ID"
        Me.TextBox14.Style = "font-size: 8pt"
        Me.TextBox3.Left = 1.0! : Me.TextBox3.Top = 0! : Me.TextBox3.Width = 1.5! : Me.TextBox3.Height = 0.2!
        Me.TextBox3.Style = "font-size: 8pt"
        Me.TextBox6.Left = 1.0! : Me.TextBox6.Top = 0.2! : Me.TextBox6.Width = 1.5! : Me.TextBox6.Height = 0.2!
        Me.TextBox6.Style = "font-size: 8pt"
        Me.TextBox8.Left = 2.5! : Me.TextBox8.Top = 0! : Me.TextBox8.Width = 1.5! : Me.TextBox8.Height = 0.2!
        Me.TextBox8.Style = "font-size: 8pt"
        Me.TextBox5.Left = 2.5! : Me.TextBox5.Top = 0.2! : Me.TextBox5.Width = 1.5! : Me.TextBox5.Height = 0.2!
        Me.TextBox5.Style = "font-size: 8pt"
        Me.TextBox31.Left = 4.0! : Me.TextBox31.Top = 0! : Me.TextBox31.Width = 1.0! : Me.TextBox31.Height = 0.2!
        Me.TextBox31.Style = "font-size: 8pt"
        Me.TextBox7.Left = 4.0! : Me.TextBox7.Top = 0.2! : Me.TextBox7.Width = 1.0! : Me.TextBox7.Height = 0.2!
        Me.TextBox7.Style = "font-size: 8pt"
        Me.TextBox9.Left = 5.0! : Me.TextBox9.Top = 0! : Me.TextBox9.Width = 1.3! : Me.TextBox9.Height = 0.2!
        Me.TextBox9.Style = "font-size: 8pt"
        Me.TextBox11.Left = 6.3! : Me.TextBox11.Top = 0! : Me.TextBox11.Width = 0.9! : Me.TextBox11.Height = 0.2!
        Me.TextBox11.Style = "font-size: 8pt; text-align: right"
        Me.Line2.X1 = 0! : Me.Line2.Y1 = 0.44! : Me.Line2.X2 = 7.20! : Me.Line2.Y2 = 0.44!
        Me.Line2.Left = 0! : Me.Line2.Top = 0.44! : Me.Line2.Width = 7.2! : Me.Line2.Height = 0!
        Me.Label16.Left = 3.6! : Me.Label16.Top = 0.05! : Me.Label16.Width = 0.9! : Me.Label16.Height = 0.2!
        Me.Label16.Text = "Belopp"
        Me.Label16.Style = "font-size: 8pt; font-weight: bold; text-align: right"
        Me.Label17.Left = 4.5! : Me.Label17.Top = 0.05! : Me.Label17.Width = 0.9! : Me.Label17.Height = 0.2!
        Me.Label17.Text = "Moms"
        Me.Label17.Style = "font-size: 8pt; font-weight: bold; text-align: right"
        Me.Label18.Left = 5.4! : Me.Label18.Top = 0.05! : Me.Label18.Width = 0.9! : Me.Label18.Height = 0.2!
        Me.Label18.Text = "Outhyrt"
        Me.Label18.Style = "font-size: 8pt; font-weight: bold; text-align: right"
        Me.TextBox18.Left = 2.0! : Me.TextBox18.Top = 0.25! : Me.TextBox18.Width = 1.6! : Me.TextBox18.Height = 0.2!
        Me.TextBox18.Style = "font-size: 8pt"
        Me.TextBox15.Left = 3.6! : Me.TextBox15.Top = 0.25! : Me.TextBox15.Width = 0.9! : Me.TextBox15.Height = 0.2!
        Me.TextBox15.Style = "font-size: 8pt; text-align: right"
        Me.TextBox16.Left = 4.5! : Me.TextBox16.Top = 0.25! : Me.TextBox16.Width = 0.9! : Me.TextBox16.Height = 0.2!
        Me.TextBox16.Style = "font-size: 8pt; text-align: right"
        Me.TextBox17.Left = 5.4! : Me.TextBox17.Top = 0.25! : Me.TextBox17.Width = 0.9! : Me.TextBox17.Height = 0.2!
        Me.TextBox17.Style = "font-size: 8pt; text-align: right"
        Me.Line3.X1 = 2.0! : Me.Line3.Y1 = 0.47! : Me.Line3.X2 = 6.30! : Me.Line3.Y2 = 0.47!
        Me.Line3.Left = 2.0! : Me.Line3.Top = 0.47! : Me.Line3.Width = 4.3! : Me.Line3.Height = 0!
        Me.TextBox10.Left = 3.6! : Me.TextBox10.Top = 0.5! : Me.TextBox10.Width = 0.9! : Me.TextBox10.Height = 0.2!
        Me.TextBox10.Style = "font-size: 8pt; text-align: right"
        Me.TextBox19.Left = 4.5! : Me.TextBox19.Top = 0.5! : Me.TextBox19.Width = 0.9! : Me.TextBox19.Height = 0.2!
        Me.TextBox19.Style = "font-size: 8pt; text-align: right"
        Me.TextBox20.Left = 5.4! : Me.TextBox20.Top = 0.5! : Me.TextBox20.Width = 0.9! : Me.TextBox20.Height = 0.2!
        Me.TextBox20.Style = "font-size: 8pt; text-align: right"
        Me.TextBox13.Left = 0! : Me.TextBox13.Top = 0.25! : Me.TextBox13.Width = 2.0! : Me.TextBox13.Height = 0.2!
        Me.TextBox13.Style = "font-size: 8pt; font-weight: bold"
        Me.TextBox12.Left = 6.3! : Me.TextBox12.Top = 0.25! : Me.TextBox12.Width = 0.9! : Me.TextBox12.Height = 0.2!
        Me.TextBox12.Style = "font-size: 8pt; font-weight: bold; text-align: right"
        Me.Line4.X1 = 0! : Me.Line4.Y1 = 0.75! : Me.Line4.X2 = 7.20! : Me.Line4.Y2 = 0.75!
        Me.Line4.Left = 0! : Me.Line4.Top = 0.75! : Me.Line4.Width = 7.2! : Me.Line4.Height = 0!
        Me.Label19.Left = 3.6! : Me.Label19.Top = 0.05! : Me.Label19.Width = 2.7! : Me.Label19.Height = 0.2!
        Me.Label19.Text = "Belopp / Moms / Outhyrt"
        Me.Label19.Style = "font-size: 8pt; font-weight: bold"
        Me.TextBox27.Left = 2.0! : Me.TextBox27.Top = 0.25! : Me.TextBox27.Width = 1.6! : Me.TextBox27.Height = 0.2!
        Me.TextBox27.Style = "font-size: 8pt"
        Me.TextBox24.Left = 3.6! : Me.TextBox24.Top = 0.25! : Me.TextBox24.Width = 0.9! : Me.TextBox24.Height = 0.2!
        Me.TextBox24.Style = "font-size: 8pt; text-align: right"
        Me.TextBox25.Left = 4.5! : Me.TextBox25.Top = 0.25! : Me.TextBox25.Width = 0.9! : Me.TextBox25.Height = 0.2!
        Me.TextBox25.Style = "font-size: 8pt; text-align: right"
        Me.TextBox26.Left = 5.4! : Me.TextBox26.Top = 0.25! : Me.TextBox26.Width = 0.9! : Me.TextBox26.Height = 0.2!
        Me.TextBox26.Style = "font-size: 8pt; text-align: right"
        Me.Line5.X1 = 2.0! : Me.Line5.Y1 = 0.47! : Me.Line5.X2 = 6.30! : Me.Line5.Y2 = 0.47!
        Me.Line5.Left = 2.0! : Me.Line5.Top = 0.47! : Me.Line5.Width = 4.3! : Me.Line5.Height = 0!
        Me.TextBox28.Left = 3.6! : Me.TextBox28.Top = 0.5! : Me.TextBox28.Width = 0.9! : Me.TextBox28.Height = 0.2!
        Me.TextBox28.Style = "font-size: 8pt; text-align: right"
        Me.TextBox29.Left = 4.5! : Me.TextBox29.Top = 0.5! : Me.TextBox29.Width = 0.9! : Me.TextBox29.Height = 0.2!
        Me.TextBox29.Style = "font-size: 8pt; text-align: right"
        Me.TextBox30.Left = 5.4! : Me.TextBox30.Top = 0.5! : Me.TextBox30.Width = 0.9! : Me.TextBox30.Height = 0.2!
        Me.TextBox30.Style = "font-size: 8pt; text-align: right"
        Me.TextBox23.Left = 0! : Me.TextBox23.Top = 0.25! : Me.TextBox23.Width = 2.0! : Me.TextBox23.Height = 0.2!
        Me.TextBox23.Style = "font-size: 8pt; font-weight: bold"
        Me.TextBox22.Left = 6.3! : Me.TextBox22.Top = 0.25! : Me.TextBox22.Width = 0.9! : Me.TextBox22.Height = 0.2!
        Me.TextBox22.Style = "font-size: 8pt; font-weight: bold; text-align: right"
        Me.Line6.X1 = 0! : Me.Line6.Y1 = 0.7! : Me.Line6.X2 = 7.20! : Me.Line6.Y2 = 0.7!
        Me.Line6.Left = 0! : Me.Line6.Top = 0.7! : Me.Line6.Width = 7.2! : Me.Line6.Height = 0!
        Me.Label1.Left = 0! : Me.Label1.Top = 0! : Me.Label1.Width = 2.6! : Me.Label1.Height = 0.2!
        Me.Label1.Text = ""
        Me.Label1.Style = "font-size: 8pt; font-size: 7pt"
        Me.Label3.Left = 3.0! : Me.Label3.Top = 0! : Me.Label3.Width = 1.0! : Me.Label3.Height = 0.2!
        Me.Label3.Text = ""
        Me.Label3.Style = "font-size: 8pt; font-size: 7pt"
        Me.Label2.Left = 4.2! : Me.Label2.Top = 0! : Me.Label2.Width = 3.0! : Me.Label2.Height = 0.2!
        Me.Label2.Text = ""
        Me.Label2.Style = "font-size: 8pt; font-size: 7pt; text-align: right"
        Me.TextBox2.Visible = False
        Me.TextBox14.Visible = False
        Me.GroupHeader1.DataField = "Fastighetsägare-ID"
        Me.GroupHeader2.DataField = "Fastighets-ID"
        Me.PageHeader.Name = "PageHeader"
        Me.PageHeader.Height = 0.75!
        Me.PageHeader.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label, Me.Label13, Me.Label4, Me.Label5, Me.Label6, Me.Label7, Me.Label8, Me.Label9, Me.Label10, Me.Label11, Me.Label14, Me.Label15, Me.Line})
        Me.GroupHeader1.Name = "GroupHeader1"
        Me.GroupHeader1.Height = 0.3!
        Me.GroupHeader1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.TextBox21})
        Me.GroupHeader2.Name = "GroupHeader2"
        Me.GroupHeader2.Height = 0.3!
        Me.GroupHeader2.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.TextBox1, Me.TextBox2, Me.Label12, Me.Line1})
        Me.Detail.Name = "Detail"
        Me.Detail.Height = 0.45!
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.TextBox4, Me.TextBox, Me.TextBox14, Me.TextBox3, Me.TextBox6, Me.TextBox8, Me.TextBox5, Me.TextBox31, Me.TextBox7, Me.TextBox9, Me.TextBox11, Me.Line2})
        Me.GroupFooter2.Name = "GroupFooter2"
        Me.GroupFooter2.Height = 0.6!
        Me.GroupFooter2.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label16, Me.Label17, Me.Label18, Me.TextBox18, Me.TextBox15, Me.TextBox16, Me.TextBox17, Me.Line3, Me.TextBox10, Me.TextBox19, Me.TextBox20, Me.TextBox13, Me.TextBox12, Me.Line4})
        Me.GroupFooter1.Name = "GroupFooter1"
        Me.GroupFooter1.Height = 0.7!
        Me.GroupFooter1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label19, Me.TextBox27, Me.TextBox24, Me.TextBox25, Me.TextBox26, Me.Line5, Me.TextBox28, Me.TextBox29, Me.TextBox30, Me.TextBox23, Me.TextBox22, Me.Line6})
        Me.PageFooter.Name = "PageFooter"
        Me.PageFooter.Height = 0.25!
        Me.PageFooter.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label1, Me.Label3, Me.Label2})
        Me.PrintWidth = 7.2!
        Me.PageSettings.Margins.Left = 0.6!
        Me.PageSettings.Margins.Right = 0.5!
        Me.Sections.Add(Me.PageHeader)
        Me.Sections.Add(Me.GroupHeader1)
        Me.Sections.Add(Me.GroupHeader2)
        Me.Sections.Add(Me.Detail)
        Me.Sections.Add(Me.GroupFooter2)
        Me.Sections.Add(Me.GroupFooter1)
        Me.Sections.Add(Me.PageFooter)
    End Sub
End Class
