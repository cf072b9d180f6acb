<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class rpt_sokande
    Private WithEvents lblTitel As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtPeriod As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblKol1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKol2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKol3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKol4 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKol5 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKol6 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKol7 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtKol1 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtKol2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtKol3 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtKol4 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtKol5 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtKol6 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtKol7 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtÖnskemål As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtVersion As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents PageHeader1 As GrapeCity.ActiveReports.SectionReportModel.PageHeader
    Private WithEvents Detail1 As GrapeCity.ActiveReports.SectionReportModel.Detail
    Private WithEvents PageFooter1 As GrapeCity.ActiveReports.SectionReportModel.PageFooter

    Private Sub InitializeComponent()
        Me.PageHeader1 = New GrapeCity.ActiveReports.SectionReportModel.PageHeader
        Me.Detail1 = New GrapeCity.ActiveReports.SectionReportModel.Detail
        Me.PageFooter1 = New GrapeCity.ActiveReports.SectionReportModel.PageFooter
        Me.lblTitel = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblTitel.Left = 0.00! : Me.lblTitel.Top = 0.00! : Me.lblTitel.Width = 7.00! : Me.lblTitel.Height = 0.30!
        Me.lblTitel.Text = "Sökande och önskemål"
        Me.lblTitel.Style = "font-size: 14pt; font-weight: bold"
        Me.txtPeriod = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtPeriod.Left = 0.00! : Me.txtPeriod.Top = 0.30! : Me.txtPeriod.Width = 7.00! : Me.txtPeriod.Height = 0.20!
        Me.txtPeriod.Text = ""
        Me.lblKol1 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblKol1.Left = 0.00! : Me.lblKol1.Top = 0.55! : Me.lblKol1.Width = 0.80! : Me.lblKol1.Height = 0.20!
        Me.lblKol1.Text = "Inlagd"
        Me.lblKol1.Style = "font-weight: bold"
        Me.lblKol2 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblKol2.Left = 0.80! : Me.lblKol2.Top = 0.55! : Me.lblKol2.Width = 1.50! : Me.lblKol2.Height = 0.20!
        Me.lblKol2.Text = "Sökande"
        Me.lblKol2.Style = "font-weight: bold"
        Me.lblKol3 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblKol3.Left = 2.30! : Me.lblKol3.Top = 0.55! : Me.lblKol3.Width = 1.30! : Me.lblKol3.Height = 0.20!
        Me.lblKol3.Text = "Medsökande"
        Me.lblKol3.Style = "font-weight: bold"
        Me.lblKol4 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblKol4.Left = 3.60! : Me.lblKol4.Top = 0.55! : Me.lblKol4.Width = 1.00! : Me.lblKol4.Height = 0.20!
        Me.lblKol4.Text = "Kategori"
        Me.lblKol4.Style = "font-weight: bold"
        Me.lblKol5 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblKol5.Left = 4.60! : Me.lblKol5.Top = 0.55! : Me.lblKol5.Width = 0.90! : Me.lblKol5.Height = 0.20!
        Me.lblKol5.Text = "Typer"
        Me.lblKol5.Style = "font-weight: bold"
        Me.lblKol6 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblKol6.Left = 5.50! : Me.lblKol6.Top = 0.55! : Me.lblKol6.Width = 0.80! : Me.lblKol6.Height = 0.20!
        Me.lblKol6.Text = "Max hyra"
        Me.lblKol6.Style = "font-weight: bold"
        Me.lblKol7 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblKol7.Left = 6.30! : Me.lblKol7.Top = 0.55! : Me.lblKol7.Width = 0.60! : Me.lblKol7.Height = 0.20!
        Me.lblKol7.Text = "Min m²"
        Me.lblKol7.Style = "font-weight: bold"
        Me.txtKol1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtKol1.Left = 0.00! : Me.txtKol1.Top = 0.00! : Me.txtKol1.Width = 0.80! : Me.txtKol1.Height = 0.20!
        Me.txtKol1.DataField = "Inlagd"
        Me.txtKol2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtKol2.Left = 0.80! : Me.txtKol2.Top = 0.00! : Me.txtKol2.Width = 1.50! : Me.txtKol2.Height = 0.20!
        Me.txtKol2.DataField = "HGNamn1"
        Me.txtKol3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtKol3.Left = 2.30! : Me.txtKol3.Top = 0.00! : Me.txtKol3.Width = 1.30! : Me.txtKol3.Height = 0.20!
        Me.txtKol3.DataField = "HGNamn2"
        Me.txtKol4 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtKol4.Left = 3.60! : Me.txtKol4.Top = 0.00! : Me.txtKol4.Width = 1.00! : Me.txtKol4.Height = 0.20!
        Me.txtKol4.DataField = "KategoriNamn"
        Me.txtKol5 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtKol5.Left = 4.60! : Me.txtKol5.Top = 0.00! : Me.txtKol5.Width = 0.90! : Me.txtKol5.Height = 0.20!
        Me.txtKol5.DataField = "Typer"
        Me.txtKol6 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtKol6.Left = 5.50! : Me.txtKol6.Top = 0.00! : Me.txtKol6.Width = 0.80! : Me.txtKol6.Height = 0.20!
        Me.txtKol6.DataField = "Maxhyra"
        Me.txtKol6.OutputFormat = "#,##0"
        Me.txtKol7 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtKol7.Left = 6.30! : Me.txtKol7.Top = 0.00! : Me.txtKol7.Width = 0.60! : Me.txtKol7.Height = 0.20!
        Me.txtKol7.DataField = "Minstorlek"
        Me.txtÖnskemål = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtÖnskemål.Left = 0.80! : Me.txtÖnskemål.Top = 0.20! : Me.txtÖnskemål.Width = 6.10! : Me.txtÖnskemål.Height = 0.20!
        Me.txtÖnskemål.Text = ""
        Me.txtVersion = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtVersion.Left = 0.00! : Me.txtVersion.Top = 0.00! : Me.txtVersion.Width = 3.00! : Me.txtVersion.Height = 0.20!
        Me.txtVersion.Text = ""
        Me.PageHeader1.Height = 0.80!
        Me.PageHeader1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.lblTitel, Me.txtPeriod, Me.lblKol1, Me.lblKol2, Me.lblKol3, Me.lblKol4, Me.lblKol5, Me.lblKol6, Me.lblKol7})
        Me.Detail1.Height = 0.40!
        Me.Detail1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.txtKol1, Me.txtKol2, Me.txtKol3, Me.txtKol4, Me.txtKol5, Me.txtKol6, Me.txtKol7, Me.txtÖnskemål})
        Me.PageFooter1.Height = 0.25!
        Me.PageFooter1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.txtVersion})
        Me.PrintWidth = 7.00!
        Me.Sections.Add(Me.PageHeader1)
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.PageFooter1)
    End Sub
End Class
