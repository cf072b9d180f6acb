Imports cl_skapa

' The settings, notice, reminder and demand this plusgiro slip shows, and the formatting of its sections.
Partial Public Class PGAvi
    Public Property progsetting() As cl_skapa.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal value As cl_skapa.progsettings)
            myprog = value
        End Set
    End Property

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

    Private Sub PageHeader_Format(ByVal sender As Object, ByVal e As EventArgs) Handles PageHeader.Format
        ' Header 1 shows the owner's name; the heading set by the caller replaces the title.
        Label32.Visible = DalrorioMDI.progsetting.header = 1
        Label32.Text = curravi.hyresobjekt.Fastighet.Ägare.Namn
        If rubrik <> "" Then Label.Text = rubrik
        ' The header's values (date, recipient, due date, number) are filled before the header prints.
        bel = AviSlip.Fyll(curravi, currpåm, currkrav, Label, aviadress, datum, ffdatum, avinr, period, Avitext, Avibelopp, TextBox, Label33,
                           Label25, Label26, Label27, Label29, Label30, New GrapeCity.ActiveReports.SectionReportModel.Label() {Label4, Label5, Label6, Label8, Label9, Label10, Label11, Label13, Label16, Label17, Label34}, Label19)
    End Sub

    Private Sub PageFooter_Format(ByVal sender As Object, ByVal e As EventArgs) Handles PageFooter.Format
        Dim äg As Fastägare = curravi.hyresobjekt.Fastighet.Ägare
        pg_Betalningsmottagare.Text = äg.Namn
        pg_Postgiro.Text = äg.Plusgiro
        pg_Belopp.Text = Format(Fix(bel), "0")
        pg_Ore.Text = Format(Math.Round((bel - Fix(bel)) * 100), "00")
    End Sub
End Class
