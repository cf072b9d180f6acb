' The designer piece of HO_Lista (InitializeComponent, GroupHeader2), missing in the repo; written from what HO_Lista.vb
' fills in each section: one row per property (Fastighets-ID in TextBox22) with its counts, areas and rents by category,
' totals per owner in GroupFooter1. Plainest layout.
Partial Public Class HO_Lista
    ''' <summary>
    ''' Zero-height group on Fastighets-ID, nested inside the owner group by section order.
    ''' </summary>
    Private WithEvents GroupHeader2 As GrapeCity.ActiveReports.SectionReportModel.GroupHeader

    Private Sub InitializeComponent()
        Me.PageHeader = New GrapeCity.ActiveReports.SectionReportModel.PageHeader()
        Me.GroupHeader1 = New GrapeCity.ActiveReports.SectionReportModel.GroupHeader()
        Me.GroupHeader2 = New GrapeCity.ActiveReports.SectionReportModel.GroupHeader()
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.GroupFooter2 = New GrapeCity.ActiveReports.SectionReportModel.GroupFooter()
        Me.GroupFooter1 = New GrapeCity.ActiveReports.SectionReportModel.GroupFooter()
        Me.PageFooter = New GrapeCity.ActiveReports.SectionReportModel.PageFooter()
        Me.Label = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label18 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label19 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label12 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label20 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label21 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label22 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Line = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.TextBox7 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox22 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox11 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox4 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Line2 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.HO = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox10 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox13 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox8 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox5 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox20 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox19 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox18 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox21 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Kat = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox6 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox9 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox12 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox14 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox26 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox28 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox31 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox30 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox29 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox32 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox16 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox23 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox33 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox15 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox24 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox25 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox17 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox27 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label.Left = 0.00! : Me.Label.Top = 0! : Me.Label.Width = 5.00! : Me.Label.Height = 0.3!
        Me.Label.Text = "Fastighetsöversikt per kategori"
        Me.Label.Style = "font-size: 8pt; font-size: 14pt; font-weight: bold"
        Me.Label18.Left = 1.90! : Me.Label18.Top = 0.35! : Me.Label18.Width = 1.65! : Me.Label18.Height = 0.2!
        Me.Label18.Text = "Bostäder (st, m², hyra)"
        Me.Label18.Style = "font-size: 8pt; font-weight: bold"
        Me.Label19.Left = 3.60! : Me.Label19.Top = 0.35! : Me.Label19.Width = 1.65! : Me.Label19.Height = 0.2!
        Me.Label19.Text = "Lokal m moms"
        Me.Label19.Style = "font-size: 8pt; font-weight: bold"
        Me.Label12.Left = 5.30! : Me.Label12.Top = 0.35! : Me.Label12.Width = 1.65! : Me.Label12.Height = 0.2!
        Me.Label12.Text = "Lokal u moms"
        Me.Label12.Style = "font-size: 8pt; font-weight: bold"
        Me.Label20.Left = 1.90! : Me.Label20.Top = 0.55! : Me.Label20.Width = 2.20! : Me.Label20.Height = 0.2!
        Me.Label20.Text = "P-plats / garage (st, hyra)"
        Me.Label20.Style = "font-size: 8pt; font-weight: bold"
        Me.Label21.Left = 4.15! : Me.Label21.Top = 0.55! : Me.Label21.Width = 0.60! : Me.Label21.Height = 0.2!
        Me.Label21.Text = "Övrigt"
        Me.Label21.Style = "font-size: 8pt; font-weight: bold"
        Me.Label22.Left = 5.30! : Me.Label22.Top = 0.55! : Me.Label22.Width = 1.65! : Me.Label22.Height = 0.2!
        Me.Label22.Text = "Totalt (m², hyra)"
        Me.Label22.Style = "font-size: 8pt; font-weight: bold"
        Me.Line.X1 = 0! : Me.Line.Y1 = 0.74! : Me.Line.X2 = 7.00! : Me.Line.Y2 = 0.74!
        Me.TextBox7.Left = 0.00! : Me.TextBox7.Top = 0.05! : Me.TextBox7.Width = 1.90! : Me.TextBox7.Height = 0.2!
        Me.TextBox7.DataField = "Namn"
        Me.TextBox7.Style = "font-size: 8pt; font-weight: bold"
        Me.TextBox22.Left = 0.00! : Me.TextBox22.Top = 0! : Me.TextBox22.Width = 0.40! : Me.TextBox22.Height = 0.2!
        Me.TextBox22.DataField = "Fastighets-ID"
        Me.TextBox22.Style = "font-size: 8pt"
        Me.TextBox11.Left = 0.00! : Me.TextBox11.Top = 0! : Me.TextBox11.Width = 1.90! : Me.TextBox11.Height = 0.2!
        Me.TextBox11.DataField = "Fastighetsnummer"
        Me.TextBox11.Style = "font-size: 8pt"
        Me.TextBox4.Left = 0.00! : Me.TextBox4.Top = 0.2! : Me.TextBox4.Width = 1.90! : Me.TextBox4.Height = 0.2!
        Me.TextBox4.DataField = "Fastighetsnamn"
        Me.TextBox4.Style = "font-size: 8pt"
        Me.Line2.X1 = 0! : Me.Line2.Y1 = 0.44! : Me.Line2.X2 = 7.00! : Me.Line2.Y2 = 0.44!
        Me.HO.Left = 1.90! : Me.HO.Top = 0! : Me.HO.Width = 0.55! : Me.HO.Height = 0.2!
        Me.HO.Style = "font-size: 8pt; text-align: right"
        Me.TextBox10.Left = 2.45! : Me.TextBox10.Top = 0! : Me.TextBox10.Width = 0.55! : Me.TextBox10.Height = 0.2!
        Me.TextBox10.Style = "font-size: 8pt; text-align: right"
        Me.TextBox13.Left = 3.00! : Me.TextBox13.Top = 0! : Me.TextBox13.Width = 0.55! : Me.TextBox13.Height = 0.2!
        Me.TextBox13.Style = "font-size: 8pt; text-align: right"
        Me.TextBox8.Left = 3.60! : Me.TextBox8.Top = 0! : Me.TextBox8.Width = 0.55! : Me.TextBox8.Height = 0.2!
        Me.TextBox8.Style = "font-size: 8pt; text-align: right"
        Me.TextBox1.Left = 4.15! : Me.TextBox1.Top = 0! : Me.TextBox1.Width = 0.55! : Me.TextBox1.Height = 0.2!
        Me.TextBox1.Style = "font-size: 8pt; text-align: right"
        Me.TextBox5.Left = 4.70! : Me.TextBox5.Top = 0! : Me.TextBox5.Width = 0.55! : Me.TextBox5.Height = 0.2!
        Me.TextBox5.Style = "font-size: 8pt; text-align: right"
        Me.TextBox20.Left = 5.30! : Me.TextBox20.Top = 0! : Me.TextBox20.Width = 0.55! : Me.TextBox20.Height = 0.2!
        Me.TextBox20.Style = "font-size: 8pt; text-align: right"
        Me.TextBox19.Left = 5.85! : Me.TextBox19.Top = 0! : Me.TextBox19.Width = 0.55! : Me.TextBox19.Height = 0.2!
        Me.TextBox19.Style = "font-size: 8pt; text-align: right"
        Me.TextBox18.Left = 6.40! : Me.TextBox18.Top = 0! : Me.TextBox18.Width = 0.55! : Me.TextBox18.Height = 0.2!
        Me.TextBox18.Style = "font-size: 8pt; text-align: right"
        Me.TextBox21.Left = 1.90! : Me.TextBox21.Top = 0.2! : Me.TextBox21.Width = 0.55! : Me.TextBox21.Height = 0.2!
        Me.TextBox21.Style = "font-size: 8pt; text-align: right"
        Me.Kat.Left = 2.45! : Me.Kat.Top = 0.2! : Me.Kat.Width = 0.55! : Me.Kat.Height = 0.2!
        Me.Kat.Style = "font-size: 8pt; text-align: right"
        Me.TextBox6.Left = 3.00! : Me.TextBox6.Top = 0.2! : Me.TextBox6.Width = 0.55! : Me.TextBox6.Height = 0.2!
        Me.TextBox6.Style = "font-size: 8pt; text-align: right"
        Me.TextBox9.Left = 4.15! : Me.TextBox9.Top = 0.2! : Me.TextBox9.Width = 0.55! : Me.TextBox9.Height = 0.2!
        Me.TextBox9.Style = "font-size: 8pt; text-align: right"
        Me.TextBox2.Left = 5.30! : Me.TextBox2.Top = 0.2! : Me.TextBox2.Width = 0.55! : Me.TextBox2.Height = 0.2!
        Me.TextBox2.Style = "font-size: 8pt; text-align: right"
        Me.TextBox12.Left = 5.85! : Me.TextBox12.Top = 0.2! : Me.TextBox12.Width = 0.55! : Me.TextBox12.Height = 0.2!
        Me.TextBox12.Style = "font-size: 8pt; text-align: right"
        Me.TextBox14.Left = 1.90! : Me.TextBox14.Top = 0.05! : Me.TextBox14.Width = 0.55! : Me.TextBox14.Height = 0.2!
        Me.TextBox14.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.TextBox26.Left = 2.45! : Me.TextBox26.Top = 0.05! : Me.TextBox26.Width = 0.55! : Me.TextBox26.Height = 0.2!
        Me.TextBox26.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.TextBox28.Left = 3.00! : Me.TextBox28.Top = 0.05! : Me.TextBox28.Width = 0.55! : Me.TextBox28.Height = 0.2!
        Me.TextBox28.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.TextBox31.Left = 3.60! : Me.TextBox31.Top = 0.05! : Me.TextBox31.Width = 0.55! : Me.TextBox31.Height = 0.2!
        Me.TextBox31.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.TextBox30.Left = 4.15! : Me.TextBox30.Top = 0.05! : Me.TextBox30.Width = 0.55! : Me.TextBox30.Height = 0.2!
        Me.TextBox30.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.TextBox29.Left = 4.70! : Me.TextBox29.Top = 0.05! : Me.TextBox29.Width = 0.55! : Me.TextBox29.Height = 0.2!
        Me.TextBox29.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.TextBox32.Left = 5.30! : Me.TextBox32.Top = 0.05! : Me.TextBox32.Width = 0.55! : Me.TextBox32.Height = 0.2!
        Me.TextBox32.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.TextBox16.Left = 5.85! : Me.TextBox16.Top = 0.05! : Me.TextBox16.Width = 0.55! : Me.TextBox16.Height = 0.2!
        Me.TextBox16.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.TextBox23.Left = 6.40! : Me.TextBox23.Top = 0.05! : Me.TextBox23.Width = 0.55! : Me.TextBox23.Height = 0.2!
        Me.TextBox23.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.TextBox33.Left = 1.90! : Me.TextBox33.Top = 0.25! : Me.TextBox33.Width = 0.55! : Me.TextBox33.Height = 0.2!
        Me.TextBox33.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.TextBox15.Left = 2.45! : Me.TextBox15.Top = 0.25! : Me.TextBox15.Width = 0.55! : Me.TextBox15.Height = 0.2!
        Me.TextBox15.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.TextBox24.Left = 3.00! : Me.TextBox24.Top = 0.25! : Me.TextBox24.Width = 0.55! : Me.TextBox24.Height = 0.2!
        Me.TextBox24.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.TextBox25.Left = 4.15! : Me.TextBox25.Top = 0.25! : Me.TextBox25.Width = 0.55! : Me.TextBox25.Height = 0.2!
        Me.TextBox25.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.TextBox17.Left = 5.30! : Me.TextBox17.Top = 0.25! : Me.TextBox17.Width = 0.55! : Me.TextBox17.Height = 0.2!
        Me.TextBox17.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.TextBox27.Left = 5.85! : Me.TextBox27.Top = 0.25! : Me.TextBox27.Width = 0.55! : Me.TextBox27.Height = 0.2!
        Me.TextBox27.Style = "font-size: 8pt; text-align: right; font-weight: bold"
        Me.Label1.Left = 0.00! : Me.Label1.Top = 0! : Me.Label1.Width = 2.60! : Me.Label1.Height = 0.2!
        Me.Label1.Text = ""
        Me.Label1.Style = "font-size: 8pt; font-size: 7pt"
        Me.Label3.Left = 3.00! : Me.Label3.Top = 0! : Me.Label3.Width = 1.00! : Me.Label3.Height = 0.2!
        Me.Label3.Text = ""
        Me.Label3.Style = "font-size: 8pt; font-size: 7pt"
        Me.Label2.Left = 4.00! : Me.Label2.Top = 0! : Me.Label2.Width = 3.00! : Me.Label2.Height = 0.2!
        Me.Label2.Text = ""
        Me.Label2.Style = "font-size: 8pt; font-size: 7pt; text-align: right"
        Me.TextBox22.Visible = False
        Me.GroupHeader1.DataField = "Fastighetsägare-ID"
        Me.GroupHeader2.DataField = "Fastighets-ID"
        Me.PageHeader.Name = "PageHeader"
        Me.PageHeader.Height = 0.75!
        Me.PageHeader.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label, Me.Label18, Me.Label19, Me.Label12, Me.Label20, Me.Label21, Me.Label22, Me.Line})
        Me.GroupHeader1.Name = "GroupHeader1"
        Me.GroupHeader1.Height = 0.3!
        Me.GroupHeader2.Name = "GroupHeader2"
        Me.GroupHeader2.Height = 0!
        Me.Detail.Name = "Detail"
        Me.Detail.Height = 0.45!
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.TextBox22, Me.TextBox11, Me.TextBox4, Me.Line2, Me.HO, Me.TextBox10, Me.TextBox13, Me.TextBox8, Me.TextBox1, Me.TextBox5, Me.TextBox20, Me.TextBox19, Me.TextBox18, Me.TextBox21, Me.Kat, Me.TextBox6, Me.TextBox9, Me.TextBox2, Me.TextBox12})
        Me.GroupFooter2.Name = "GroupFooter2"
        Me.GroupFooter2.Height = 0!
        Me.GroupFooter1.Name = "GroupFooter1"
        Me.GroupFooter1.Height = 0.5!
        Me.GroupFooter1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.TextBox7, Me.TextBox14, Me.TextBox26, Me.TextBox28, Me.TextBox31, Me.TextBox30, Me.TextBox29, Me.TextBox32, Me.TextBox16, Me.TextBox23, Me.TextBox33, Me.TextBox15, Me.TextBox24, Me.TextBox25, Me.TextBox17, Me.TextBox27})
        Me.PageFooter.Name = "PageFooter"
        Me.PageFooter.Height = 0.25!
        Me.PageFooter.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label1, Me.Label3, Me.Label2})
        Me.PrintWidth = 7.0!
        Me.Sections.Add(Me.PageHeader)
        Me.Sections.Add(Me.GroupHeader1)
        Me.Sections.Add(Me.GroupHeader2)
        Me.Sections.Add(Me.Detail)
        Me.Sections.Add(Me.GroupFooter2)
        Me.Sections.Add(Me.GroupFooter1)
        Me.Sections.Add(Me.PageFooter)
    End Sub
End Class
