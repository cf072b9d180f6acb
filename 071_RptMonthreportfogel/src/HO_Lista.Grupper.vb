' Fills a section report's group footers with thirteen per-group values held in äg_ fields and
' exposes a version string through the myversion field. Each footer formatting writes those values
' into its text boxes and then zeroes the fields, so the next footer starts again from zero.
Imports GrapeCity.ActiveReports.Export.Pdf.Section
Imports GrapeCity.ActiveReports.Drawing
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.SectionReportModel
Partial Public Class HO_Lista
    Inherits GrapeCity.ActiveReports.SectionReport


    ''' <summary>
    ''' Reads and writes myversion directly, with no checks, so any string, including Nothing, is
    ''' stored.
    ''' </summary>
    Public Property progversion() As String
        Get
            Return myversion
        End Get
        Set(ByVal Value As String)
            myversion = Value
        End Set
    End Property


    Private Sub GroupHeader1_Format(sender As Object, e As EventArgs) Handles GroupHeader1.Format

    End Sub

    ''' <summary>
    ''' Text boxes must be filled before the fields are zeroed, because reversing that order would
    ''' print zeros in every footer.
    ''' </summary>
    Private Sub GroupFooter1_Format(sender As Object, e As EventArgs) Handles GroupFooter1.Format
        TextBox7.Text = äg_hyra
        TextBox28.Text = äg_aviserat
        TextBox29.Text = äg_inbetalt
        TextBox23.Text = äg_förfallet
        TextBox27.Text = äg_förskott
        TextBox14.Text = äg_skillnad1
        TextBox15.Text = äg_outhyrt
        TextBox30.Text = äg_outhyrtproc
        TextBox25.Text = äg_inflyttat
        TextBox26.Text = äg_utflyttat
        TextBox16.Text = äg_skillnad2
        TextBox17.Text = äg_ao
        TextBox24.Text = äg_krav
        äg_hyra = 0
        äg_aviserat = 0
        äg_inbetalt = 0
        äg_förfallet = 0
        äg_förskott = 0
        äg_skillnad1 = 0
        äg_outhyrt = 0
        äg_outhyrtproc = 0
        äg_inflyttat = 0
        äg_utflyttat = 0
        äg_skillnad2 = 0
        äg_ao = 0
        äg_krav = 0


    End Sub

    Private Sub HO_Lista_ReportStart(sender As Object, e As EventArgs) Handles Me.ReportStart

    End Sub

End Class
