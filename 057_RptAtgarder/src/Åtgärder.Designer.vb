<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Åtgärder
    Private WithEvents lblTitel As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtPeriod As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblKol1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKol2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKol3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKol4 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKol5 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKol6 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents lblKol7 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtGrupp1_1 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtGrupp1_2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtGrupp1_3 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtKol1 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtKol2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtKol3 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtKol4 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtKol5 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtKol6 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtKol7 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents lblSumma As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents txtSumma1 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtSumma2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtSumma3 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents txtVersion As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents PageHeader1 As GrapeCity.ActiveReports.SectionReportModel.PageHeader
    Private WithEvents GroupHeader1 As GrapeCity.ActiveReports.SectionReportModel.GroupHeader
    Private WithEvents Detail1 As GrapeCity.ActiveReports.SectionReportModel.Detail
    Private WithEvents GroupFooter1 As GrapeCity.ActiveReports.SectionReportModel.GroupFooter
    Private WithEvents ReportFooter1 As GrapeCity.ActiveReports.SectionReportModel.ReportFooter
    Private WithEvents PageFooter1 As GrapeCity.ActiveReports.SectionReportModel.PageFooter

    Private Sub InitializeComponent()
        Me.PageHeader1 = New GrapeCity.ActiveReports.SectionReportModel.PageHeader
        Me.GroupHeader1 = New GrapeCity.ActiveReports.SectionReportModel.GroupHeader
        Me.Detail1 = New GrapeCity.ActiveReports.SectionReportModel.Detail
        Me.GroupFooter1 = New GrapeCity.ActiveReports.SectionReportModel.GroupFooter
        Me.ReportFooter1 = New GrapeCity.ActiveReports.SectionReportModel.ReportFooter
        Me.PageFooter1 = New GrapeCity.ActiveReports.SectionReportModel.PageFooter
        Me.lblTitel = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblTitel.Left = 0.00! : Me.lblTitel.Top = 0.00! : Me.lblTitel.Width = 7.00! : Me.lblTitel.Height = 0.30!
        Me.lblTitel.Text = "Åtgärder"
        Me.lblTitel.Style = "font-size: 14pt; font-weight: bold"
        Me.txtPeriod = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtPeriod.Left = 0.00! : Me.txtPeriod.Top = 0.30! : Me.txtPeriod.Width = 7.00! : Me.txtPeriod.Height = 0.20!
        Me.txtPeriod.Text = ""
        Me.lblKol1 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblKol1.Left = 0.00! : Me.lblKol1.Top = 0.55! : Me.lblKol1.Width = 1.20! : Me.lblKol1.Height = 0.20!
        Me.lblKol1.Text = "Objekt"
        Me.lblKol1.Style = "font-weight: bold"
        Me.lblKol2 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblKol2.Left = 1.20! : Me.lblKol2.Top = 0.55! : Me.lblKol2.Width = 0.80! : Me.lblKol2.Height = 0.20!
        Me.lblKol2.Text = "Datum"
        Me.lblKol2.Style = "font-weight: bold"
        Me.lblKol3 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblKol3.Left = 2.00! : Me.lblKol3.Top = 0.55! : Me.lblKol3.Width = 2.20! : Me.lblKol3.Height = 0.20!
        Me.lblKol3.Text = "Beskrivning"
        Me.lblKol3.Style = "font-weight: bold"
        Me.lblKol4 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblKol4.Left = 4.20! : Me.lblKol4.Top = 0.55! : Me.lblKol4.Width = 0.50! : Me.lblKol4.Height = 0.20!
        Me.lblKol4.Text = "Utförd"
        Me.lblKol4.Style = "font-weight: bold"
        Me.lblKol5 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblKol5.Left = 4.70! : Me.lblKol5.Top = 0.55! : Me.lblKol5.Width = 0.80! : Me.lblKol5.Height = 0.20!
        Me.lblKol5.Text = "Material"
        Me.lblKol5.Style = "font-weight: bold"
        Me.lblKol6 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblKol6.Left = 5.50! : Me.lblKol6.Top = 0.55! : Me.lblKol6.Width = 0.80! : Me.lblKol6.Height = 0.20!
        Me.lblKol6.Text = "Arbete"
        Me.lblKol6.Style = "font-weight: bold"
        Me.lblKol7 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblKol7.Left = 6.30! : Me.lblKol7.Top = 0.55! : Me.lblKol7.Width = 0.70! : Me.lblKol7.Height = 0.20!
        Me.lblKol7.Text = "Resa"
        Me.lblKol7.Style = "font-weight: bold"
        Me.txtGrupp1_1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtGrupp1_1.Left = 0.00! : Me.txtGrupp1_1.Top = 0.05! : Me.txtGrupp1_1.Width = 2.00! : Me.txtGrupp1_1.Height = 0.20!
        Me.txtGrupp1_1.DataField = "Namn"
        Me.txtGrupp1_1.Style = "font-weight: bold"
        Me.txtGrupp1_2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtGrupp1_2.Left = 2.00! : Me.txtGrupp1_2.Top = 0.05! : Me.txtGrupp1_2.Width = 1.50! : Me.txtGrupp1_2.Height = 0.20!
        Me.txtGrupp1_2.DataField = "Fastighetsnummer"
        Me.txtGrupp1_2.Style = "font-weight: bold"
        Me.txtGrupp1_3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtGrupp1_3.Left = 3.50! : Me.txtGrupp1_3.Top = 0.05! : Me.txtGrupp1_3.Width = 3.00! : Me.txtGrupp1_3.Height = 0.20!
        Me.txtGrupp1_3.DataField = "Fastighetsnamn"
        Me.txtGrupp1_3.Style = "font-weight: bold"
        Me.txtKol1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtKol1.Left = 0.00! : Me.txtKol1.Top = 0.00! : Me.txtKol1.Width = 1.20! : Me.txtKol1.Height = 0.20!
        Me.txtKol1.DataField = "HONamn"
        Me.txtKol2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtKol2.Left = 1.20! : Me.txtKol2.Top = 0.00! : Me.txtKol2.Width = 0.80! : Me.txtKol2.Height = 0.20!
        Me.txtKol2.DataField = "Datum"
        Me.txtKol3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtKol3.Left = 2.00! : Me.txtKol3.Top = 0.00! : Me.txtKol3.Width = 2.20! : Me.txtKol3.Height = 0.20!
        Me.txtKol3.DataField = "Beskrivning"
        Me.txtKol4 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtKol4.Left = 4.20! : Me.txtKol4.Top = 0.00! : Me.txtKol4.Width = 0.50! : Me.txtKol4.Height = 0.20!
        Me.txtKol4.DataField = "Utförd"
        Me.txtKol5 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtKol5.Left = 4.70! : Me.txtKol5.Top = 0.00! : Me.txtKol5.Width = 0.80! : Me.txtKol5.Height = 0.20!
        Me.txtKol5.DataField = "Materialkostnad"
        Me.txtKol5.OutputFormat = "#,##0.00"
        Me.txtKol6 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtKol6.Left = 5.50! : Me.txtKol6.Top = 0.00! : Me.txtKol6.Width = 0.80! : Me.txtKol6.Height = 0.20!
        Me.txtKol6.DataField = "Arbetskostnad"
        Me.txtKol6.OutputFormat = "#,##0.00"
        Me.txtKol7 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtKol7.Left = 6.30! : Me.txtKol7.Top = 0.00! : Me.txtKol7.Width = 0.70! : Me.txtKol7.Height = 0.20!
        Me.txtKol7.DataField = "Resekostnad"
        Me.txtKol7.OutputFormat = "#,##0.00"
        Me.lblSumma = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.lblSumma.Left = 0.00! : Me.lblSumma.Top = 0.05! : Me.lblSumma.Width = 1.00! : Me.lblSumma.Height = 0.20!
        Me.lblSumma.Text = "Summa"
        Me.lblSumma.Style = "font-weight: bold"
        Me.txtSumma1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtSumma1.Left = 4.70! : Me.txtSumma1.Top = 0.05! : Me.txtSumma1.Width = 0.80! : Me.txtSumma1.Height = 0.20!
        Me.txtSumma1.Text = ""
        Me.txtSumma1.Style = "font-weight: bold"
        Me.txtSumma2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtSumma2.Left = 5.50! : Me.txtSumma2.Top = 0.05! : Me.txtSumma2.Width = 0.80! : Me.txtSumma2.Height = 0.20!
        Me.txtSumma2.Text = ""
        Me.txtSumma2.Style = "font-weight: bold"
        Me.txtSumma3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtSumma3.Left = 6.30! : Me.txtSumma3.Top = 0.05! : Me.txtSumma3.Width = 0.70! : Me.txtSumma3.Height = 0.20!
        Me.txtSumma3.Text = ""
        Me.txtSumma3.Style = "font-weight: bold"
        Me.txtVersion = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.txtVersion.Left = 0.00! : Me.txtVersion.Top = 0.00! : Me.txtVersion.Width = 3.00! : Me.txtVersion.Height = 0.20!
        Me.txtVersion.Text = ""
        Me.GroupHeader1.DataField = "Fastighets-ID"
        Me.PageHeader1.Height = 0.80!
        Me.PageHeader1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.lblTitel, Me.txtPeriod, Me.lblKol1, Me.lblKol2, Me.lblKol3, Me.lblKol4, Me.lblKol5, Me.lblKol6, Me.lblKol7})
        Me.GroupHeader1.Height = 0.30!
        Me.GroupHeader1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.txtGrupp1_1, Me.txtGrupp1_2, Me.txtGrupp1_3})
        Me.Detail1.Height = 0.20!
        Me.Detail1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.txtKol1, Me.txtKol2, Me.txtKol3, Me.txtKol4, Me.txtKol5, Me.txtKol6, Me.txtKol7})
        Me.GroupFooter1.Height = 0.10!
        Me.ReportFooter1.Height = 0.30!
        Me.ReportFooter1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.lblSumma, Me.txtSumma1, Me.txtSumma2, Me.txtSumma3})
        Me.PageFooter1.Height = 0.25!
        Me.PageFooter1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.txtVersion})
        Me.PrintWidth = 7.00!
        Me.Sections.Add(Me.PageHeader1)
        Me.Sections.Add(Me.GroupHeader1)
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.GroupFooter1)
        Me.Sections.Add(Me.ReportFooter1)
        Me.Sections.Add(Me.PageFooter1)
    End Sub
End Class
