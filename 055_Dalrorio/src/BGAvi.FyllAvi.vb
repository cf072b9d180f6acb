Imports cl_skapa

' The notice, reminder and demand this slip shows, and the formatting of its body and bankgiro slip.
Partial Public Class BGAvi
    Public Property avi() As Avisering.avi
        Get
            Return curravi
        End Get
        Set(ByVal value As Avisering.avi)
            curravi = value
        End Set
    End Property

    Public Property påm() As Avisering.påmin
        Get
            Return currpåm
        End Get
        Set(ByVal value As Avisering.påmin)
            currpåm = value
        End Set
    End Property

    Public Property krav() As Avisering.krav
        Get
            Return currkrav
        End Get
        Set(ByVal value As Avisering.krav)
            currkrav = value
        End Set
    End Property

    Private Sub BGAvi_ReportStart(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ReportStart
        done = False
    End Sub

    ' Called at the end of PageHeader_Format: the header's values are set before it prints, the body's and slip's with them.
    Private Sub FyllAvi()
        bel = AviSlip.Fyll(curravi, currpåm, currkrav, Label, aviadress, datum, ffdatum, avinr, period, Avitext, Avibelopp, TextBox, Label33,
                           Label25, Label26, Label27, Label29, Label30, New GrapeCity.ActiveReports.SectionReportModel.Label() {Label4, Label5, Label6, Label8, Label9, Label10, Label11, Label13, Label16, Label17, Label34}, Label19)
    End Sub

    Private Sub PageFooter_Format(ByVal sender As Object, ByVal e As EventArgs) Handles PageFooter.Format
        Dim äg As Fastägare = curravi.hyresobjekt.Fastighet.Ägare
        bg_Betalningsmottagare.Text = äg.Namn
        bg_Bankgiro.Text = äg.Bankgiro
        bg_belopp.Text = Format(bel, "0.00")
    End Sub
End Class
