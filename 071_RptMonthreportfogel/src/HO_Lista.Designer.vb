' The designer piece of HO_Lista (InitializeComponent), missing in the repo; written from what HO_Lista.SidhuvudSidfot/.DetailFormat/.Grupper fill in each
' section: one row per property (Fastighets-ID in TextBox22) with the month's figures, the owner's totals in GroupFooter1.
' Plainest layout, landscape for its thirteen columns.
Partial Public Class HO_Lista

    Private Sub InitializeComponent()
        Me.PageHeader = New GrapeCity.ActiveReports.SectionReportModel.PageHeader()
        Me.GroupHeader1 = New GrapeCity.ActiveReports.SectionReportModel.GroupHeader()
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.GroupFooter1 = New GrapeCity.ActiveReports.SectionReportModel.GroupFooter()
        Me.PageFooter = New GrapeCity.ActiveReports.SectionReportModel.PageFooter()
        Me.Label = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label23 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label19 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label22 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Line = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.TextBox3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox22 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox11 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox35 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox4 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox31 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Line1 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Line2 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox8 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox7 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label5 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox20 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox28 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label6 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox21 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox29 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label8 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox10 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox23 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label9 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox19 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox27 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label10 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox14 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label11 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox15 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label12 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox6 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox30 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label13 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox13 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox25 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label14 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox18 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox26 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label15 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox5 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox16 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label16 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox9 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox17 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label17 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox12 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox24 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label.Left = 0.00! : Me.Label.Top = 0! : Me.Label.Width = 6.00! : Me.Label.Height = 0.3!
        Me.Label.Text = "Månadsrapport"
        Me.Label.Style = "font-size: 8pt; font-size: 14pt; font-weight: bold"
        Me.Label23.Left = 0.00! : Me.Label23.Top = 0.3! : Me.Label23.Width = 6.00! : Me.Label23.Height = 0.2!
        Me.Label23.Text = ""
        Me.Label23.Style = "font-size: 8pt"
        Me.Label19.Left = 0.00! : Me.Label19.Top = 0.65! : Me.Label19.Width = 1.60! : Me.Label19.Height = 0.2!
        Me.Label19.Text = "Fastighet"
        Me.Label19.Style = "font-size: 8pt; font-weight: bold"
        Me.Label22.Left = 6.20! : Me.Label22.Top = 0.3! : Me.Label22.Width = 3.00! : Me.Label22.Height = 0.2!
        Me.Label22.Text = ""
        Me.Label22.Style = "font-size: 8pt"
        Me.Line.X1 = 0! : Me.Line.Y1 = 0.92! : Me.Line.X2 = 9.40! : Me.Line.Y2 = 0.92!
        Me.TextBox3.Left = 0.00! : Me.TextBox3.Top = 0.05! : Me.TextBox3.Width = 5.00! : Me.TextBox3.Height = 0.2!
        Me.TextBox3.DataField = "Namn"
        Me.TextBox3.Style = "font-size: 8pt; font-weight: bold"
        Me.TextBox22.Left = 0.00! : Me.TextBox22.Top = 0! : Me.TextBox22.Width = 0.40! : Me.TextBox22.Height = 0.2!
        Me.TextBox22.DataField = "Fastighets-ID"
        Me.TextBox22.Style = "font-size: 8pt"
        Me.TextBox11.Left = 0.00! : Me.TextBox11.Top = 0! : Me.TextBox11.Width = 1.60! : Me.TextBox11.Height = 0.2!
        Me.TextBox11.DataField = "Fastighetsnummer"
        Me.TextBox11.Style = "font-size: 8pt"
        Me.TextBox35.Left = 0.00! : Me.TextBox35.Top = 0.2! : Me.TextBox35.Width = 1.60! : Me.TextBox35.Height = 0.2!
        Me.TextBox35.DataField = "Fastighetsnamn"
        Me.TextBox35.Style = "font-size: 8pt"
        Me.TextBox4.Left = 0.00! : Me.TextBox4.Top = 0! : Me.TextBox4.Width = 0.10! : Me.TextBox4.Height = 0.2!
        Me.TextBox4.Style = "font-size: 8pt"
        Me.TextBox31.Left = 0.00! : Me.TextBox31.Top = 0.05! : Me.TextBox31.Width = 1.60! : Me.TextBox31.Height = 0.2!
        Me.TextBox31.Text = "Totalt"
        Me.TextBox31.Style = "font-size: 8pt; font-weight: bold"
        Me.Line1.X1 = 0! : Me.Line1.Y1 = 0.02! : Me.Line1.X2 = 9.40! : Me.Line1.Y2 = 0.02!
        Me.Line2.X1 = 0! : Me.Line2.Y1 = 0.39! : Me.Line2.X2 = 9.40! : Me.Line2.Y2 = 0.39!
        Me.Label1.Left = 0.00! : Me.Label1.Top = 0! : Me.Label1.Width = 3.50! : Me.Label1.Height = 0.2!
        Me.Label1.Text = ""
        Me.Label1.Style = "font-size: 8pt; font-size: 7pt"
        Me.Label3.Left = 4.20! : Me.Label3.Top = 0! : Me.Label3.Width = 1.00! : Me.Label3.Height = 0.2!
        Me.Label3.Text = ""
        Me.Label3.Style = "font-size: 8pt; font-size: 7pt"
        Me.Label2.Left = 6.00! : Me.Label2.Top = 0! : Me.Label2.Width = 3.40! : Me.Label2.Height = 0.2!
        Me.Label2.Text = ""
        Me.Label2.Style = "font-size: 8pt; font-size: 7pt; text-align: right"
        Me.Label4.Left = 1.60! : Me.Label4.Top = 0.65! : Me.Label4.Width = 0.60! : Me.Label4.Height = 0.2!
        Me.Label4.Text = "Hyra"
        Me.Label4.Style = "font-size: 8pt; font-weight: bold; text-align: right; font-size: 7pt"
        Me.TextBox8.Left = 1.60! : Me.TextBox8.Top = 0! : Me.TextBox8.Width = 0.60! : Me.TextBox8.Height = 0.2!
        Me.TextBox8.Style = "font-size: 8pt; text-align: right"
        Me.TextBox7.Left = 1.60! : Me.TextBox7.Top = 0.05! : Me.TextBox7.Width = 0.60! : Me.TextBox7.Height = 0.2!
        Me.TextBox7.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.Label5.Left = 2.20! : Me.Label5.Top = 0.65! : Me.Label5.Width = 0.60! : Me.Label5.Height = 0.2!
        Me.Label5.Text = "Aviserat"
        Me.Label5.Style = "font-size: 8pt; font-weight: bold; text-align: right; font-size: 7pt"
        Me.TextBox20.Left = 2.20! : Me.TextBox20.Top = 0! : Me.TextBox20.Width = 0.60! : Me.TextBox20.Height = 0.2!
        Me.TextBox20.Style = "font-size: 8pt; text-align: right"
        Me.TextBox28.Left = 2.20! : Me.TextBox28.Top = 0.05! : Me.TextBox28.Width = 0.60! : Me.TextBox28.Height = 0.2!
        Me.TextBox28.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.Label6.Left = 2.80! : Me.Label6.Top = 0.65! : Me.Label6.Width = 0.60! : Me.Label6.Height = 0.2!
        Me.Label6.Text = "Inbetalt"
        Me.Label6.Style = "font-size: 8pt; font-weight: bold; text-align: right; font-size: 7pt"
        Me.TextBox21.Left = 2.80! : Me.TextBox21.Top = 0! : Me.TextBox21.Width = 0.60! : Me.TextBox21.Height = 0.2!
        Me.TextBox21.Style = "font-size: 8pt; text-align: right"
        Me.TextBox29.Left = 2.80! : Me.TextBox29.Top = 0.05! : Me.TextBox29.Width = 0.60! : Me.TextBox29.Height = 0.2!
        Me.TextBox29.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.Label8.Left = 3.40! : Me.Label8.Top = 0.65! : Me.Label8.Width = 0.60! : Me.Label8.Height = 0.2!
        Me.Label8.Text = "Förfallet"
        Me.Label8.Style = "font-size: 8pt; font-weight: bold; text-align: right; font-size: 7pt"
        Me.TextBox10.Left = 3.40! : Me.TextBox10.Top = 0! : Me.TextBox10.Width = 0.60! : Me.TextBox10.Height = 0.2!
        Me.TextBox10.Style = "font-size: 8pt; text-align: right"
        Me.TextBox23.Left = 3.40! : Me.TextBox23.Top = 0.05! : Me.TextBox23.Width = 0.60! : Me.TextBox23.Height = 0.2!
        Me.TextBox23.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.Label9.Left = 4.00! : Me.Label9.Top = 0.65! : Me.Label9.Width = 0.60! : Me.Label9.Height = 0.2!
        Me.Label9.Text = "Förskott"
        Me.Label9.Style = "font-size: 8pt; font-weight: bold; text-align: right; font-size: 7pt"
        Me.TextBox19.Left = 4.00! : Me.TextBox19.Top = 0! : Me.TextBox19.Width = 0.60! : Me.TextBox19.Height = 0.2!
        Me.TextBox19.Style = "font-size: 8pt; text-align: right"
        Me.TextBox27.Left = 4.00! : Me.TextBox27.Top = 0.05! : Me.TextBox27.Width = 0.60! : Me.TextBox27.Height = 0.2!
        Me.TextBox27.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.Label10.Left = 4.60! : Me.Label10.Top = 0.65! : Me.Label10.Width = 0.60! : Me.Label10.Height = 0.2!
        Me.Label10.Text = "Skillnad"
        Me.Label10.Style = "font-size: 8pt; font-weight: bold; text-align: right; font-size: 7pt"
        Me.TextBox1.Left = 4.60! : Me.TextBox1.Top = 0! : Me.TextBox1.Width = 0.60! : Me.TextBox1.Height = 0.2!
        Me.TextBox1.Style = "font-size: 8pt; text-align: right"
        Me.TextBox14.Left = 4.60! : Me.TextBox14.Top = 0.05! : Me.TextBox14.Width = 0.60! : Me.TextBox14.Height = 0.2!
        Me.TextBox14.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.Label11.Left = 5.20! : Me.Label11.Top = 0.65! : Me.Label11.Width = 0.60! : Me.Label11.Height = 0.2!
        Me.Label11.Text = "Outhyrt"
        Me.Label11.Style = "font-size: 8pt; font-weight: bold; text-align: right; font-size: 7pt"
        Me.TextBox2.Left = 5.20! : Me.TextBox2.Top = 0! : Me.TextBox2.Width = 0.60! : Me.TextBox2.Height = 0.2!
        Me.TextBox2.Style = "font-size: 8pt; text-align: right"
        Me.TextBox15.Left = 5.20! : Me.TextBox15.Top = 0.05! : Me.TextBox15.Width = 0.60! : Me.TextBox15.Height = 0.2!
        Me.TextBox15.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.Label12.Left = 5.80! : Me.Label12.Top = 0.65! : Me.Label12.Width = 0.60! : Me.Label12.Height = 0.2!
        Me.Label12.Text = "Outhyrt %"
        Me.Label12.Style = "font-size: 8pt; font-weight: bold; text-align: right; font-size: 7pt"
        Me.TextBox6.Left = 5.80! : Me.TextBox6.Top = 0! : Me.TextBox6.Width = 0.60! : Me.TextBox6.Height = 0.2!
        Me.TextBox6.Style = "font-size: 8pt; text-align: right"
        Me.TextBox30.Left = 5.80! : Me.TextBox30.Top = 0.05! : Me.TextBox30.Width = 0.60! : Me.TextBox30.Height = 0.2!
        Me.TextBox30.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.Label13.Left = 6.40! : Me.Label13.Top = 0.65! : Me.Label13.Width = 0.60! : Me.Label13.Height = 0.2!
        Me.Label13.Text = "Inflyttade"
        Me.Label13.Style = "font-size: 8pt; font-weight: bold; text-align: right; font-size: 7pt"
        Me.TextBox13.Left = 6.40! : Me.TextBox13.Top = 0! : Me.TextBox13.Width = 0.60! : Me.TextBox13.Height = 0.2!
        Me.TextBox13.Style = "font-size: 8pt; text-align: right"
        Me.TextBox25.Left = 6.40! : Me.TextBox25.Top = 0.05! : Me.TextBox25.Width = 0.60! : Me.TextBox25.Height = 0.2!
        Me.TextBox25.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.Label14.Left = 7.00! : Me.Label14.Top = 0.65! : Me.Label14.Width = 0.60! : Me.Label14.Height = 0.2!
        Me.Label14.Text = "Utflyttade"
        Me.Label14.Style = "font-size: 8pt; font-weight: bold; text-align: right; font-size: 7pt"
        Me.TextBox18.Left = 7.00! : Me.TextBox18.Top = 0! : Me.TextBox18.Width = 0.60! : Me.TextBox18.Height = 0.2!
        Me.TextBox18.Style = "font-size: 8pt; text-align: right"
        Me.TextBox26.Left = 7.00! : Me.TextBox26.Top = 0.05! : Me.TextBox26.Width = 0.60! : Me.TextBox26.Height = 0.2!
        Me.TextBox26.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.Label15.Left = 7.60! : Me.Label15.Top = 0.65! : Me.Label15.Width = 0.60! : Me.Label15.Height = 0.2!
        Me.Label15.Text = "Skillnad"
        Me.Label15.Style = "font-size: 8pt; font-weight: bold; text-align: right; font-size: 7pt"
        Me.TextBox5.Left = 7.60! : Me.TextBox5.Top = 0! : Me.TextBox5.Width = 0.60! : Me.TextBox5.Height = 0.2!
        Me.TextBox5.Style = "font-size: 8pt; text-align: right"
        Me.TextBox16.Left = 7.60! : Me.TextBox16.Top = 0.05! : Me.TextBox16.Width = 0.60! : Me.TextBox16.Height = 0.2!
        Me.TextBox16.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.Label16.Left = 8.20! : Me.Label16.Top = 0.65! : Me.Label16.Width = 0.60! : Me.Label16.Height = 0.2!
        Me.Label16.Text = "AO"
        Me.Label16.Style = "font-size: 8pt; font-weight: bold; text-align: right; font-size: 7pt"
        Me.TextBox9.Left = 8.20! : Me.TextBox9.Top = 0! : Me.TextBox9.Width = 0.60! : Me.TextBox9.Height = 0.2!
        Me.TextBox9.Style = "font-size: 8pt; text-align: right"
        Me.TextBox17.Left = 8.20! : Me.TextBox17.Top = 0.05! : Me.TextBox17.Width = 0.60! : Me.TextBox17.Height = 0.2!
        Me.TextBox17.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.Label17.Left = 8.80! : Me.Label17.Top = 0.65! : Me.Label17.Width = 0.60! : Me.Label17.Height = 0.2!
        Me.Label17.Text = "Krav"
        Me.Label17.Style = "font-size: 8pt; font-weight: bold; text-align: right; font-size: 7pt"
        Me.TextBox12.Left = 8.80! : Me.TextBox12.Top = 0! : Me.TextBox12.Width = 0.60! : Me.TextBox12.Height = 0.2!
        Me.TextBox12.Style = "font-size: 8pt; text-align: right"
        Me.TextBox24.Left = 8.80! : Me.TextBox24.Top = 0.05! : Me.TextBox24.Width = 0.60! : Me.TextBox24.Height = 0.2!
        Me.TextBox24.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.TextBox22.Visible = False
        Me.TextBox4.Visible = False
        Me.GroupHeader1.DataField = "Fastighetsägare-ID"
        Me.PageHeader.Name = "PageHeader"
        Me.PageHeader.Height = 0.95!
        Me.PageHeader.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label, Me.Label23, Me.Label19, Me.Label22, Me.Line, Me.Label4, Me.Label5, Me.Label6, Me.Label8, Me.Label9, Me.Label10, Me.Label11, Me.Label12, Me.Label13, Me.Label14, Me.Label15, Me.Label16, Me.Label17})
        Me.GroupHeader1.Name = "GroupHeader1"
        Me.GroupHeader1.Height = 0.3!
        Me.GroupHeader1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.TextBox3})
        Me.Detail.Name = "Detail"
        Me.Detail.Height = 0.4!
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.TextBox22, Me.TextBox11, Me.TextBox35, Me.TextBox4, Me.Line2, Me.TextBox8, Me.TextBox20, Me.TextBox21, Me.TextBox10, Me.TextBox19, Me.TextBox1, Me.TextBox2, Me.TextBox6, Me.TextBox13, Me.TextBox18, Me.TextBox5, Me.TextBox9, Me.TextBox12})
        Me.GroupFooter1.Name = "GroupFooter1"
        Me.GroupFooter1.Height = 0.35!
        Me.GroupFooter1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.TextBox31, Me.Line1, Me.TextBox7, Me.TextBox28, Me.TextBox29, Me.TextBox23, Me.TextBox27, Me.TextBox14, Me.TextBox15, Me.TextBox30, Me.TextBox25, Me.TextBox26, Me.TextBox16, Me.TextBox17, Me.TextBox24})
        Me.PageFooter.Name = "PageFooter"
        Me.PageFooter.Height = 0.25!
        Me.PageFooter.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label1, Me.Label3, Me.Label2})
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Landscape
        Me.PrintWidth = 9.4!
        Me.Sections.Add(Me.PageHeader)
        Me.Sections.Add(Me.GroupHeader1)
        Me.Sections.Add(Me.Detail)
        Me.Sections.Add(Me.GroupFooter1)
        Me.Sections.Add(Me.PageFooter)
    End Sub
End Class
