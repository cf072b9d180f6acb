''' <summary>
''' A floating tool window whose buttons each open a creation or processing view through shared
''' members of DalrorioMDI. It restores its position and a checkbox from saved settings under
''' "Dalrorio"/"Tools" on load. It writes them back on closing and then clears
''' DalrorioMDI.toolwindow.
''' </summary>
Public Class Tools
    Inherits System.Windows.Forms.Form

    Private Mymainfrm As DalrorioMDI

    Public Property mainfrm() As DalrorioMDI
        Get
            mainfrm = Mymainfrm
        End Get
        Set(ByVal Value As DalrorioMDI)
            Mymainfrm = Value
        End Set
    End Property

    Private Sub Skapa_Fastighet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Skapa_Fastighet.Click
        ' The integer picks the creation view: this form passes 0 for Ägare, 1 Fastighet, 2
        ' Hyresobjekt, 3 Hyresgäst and 4 Avtal.
        DalrorioMDI.VisaSkapa(1)
    End Sub

    Private Sub Skapa_Hyresobjekt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Skapa_Hyresobjekt.Click
        DalrorioMDI.VisaSkapa(2)
    End Sub

    Private Sub Skapa_Ägare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Skapa_Ägare.Click
        DalrorioMDI.VisaSkapa(0)
    End Sub

    Private Sub Tools_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = DalrorioMDI.progsetting.col2
        ' GetSetting returns a string, which is converted to Integer here; 110 and 145 apply when
        ' nothing is stored yet.
        Me.Left = GetSetting("Dalrorio", "Tools", "Left", 110)
        Me.Top = GetSetting("Dalrorio", "Tools", "Top", 145)
        ' The value was saved from a Boolean, so it reads back as "True" or "False"; the default 0
        ' converts to unchecked.
        CheckBox1.Checked = GetSetting("Dalrorio", "Tools", "Visa", 0)
        ' Both assignments sit on the If line, so a stored Left of -20 resets Left and Top
        ' together to 110 and 145.
        If Me.Left < 0 Or Me.Top < 0 Then Me.Left = 110 : Me.Top = 145
    End Sub

    Private Sub Tools_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        SaveSetting("Dalrorio", "Tools", "Left", Me.Left)
        SaveSetting("Dalrorio", "Tools", "Top", Me.Top)
        SaveSetting("Dalrorio", "Tools", "Visa", CheckBox1.Checked)
        ' Clears the shared reference after the settings are saved.
        DalrorioMDI.toolwindow = Nothing
    End Sub

    Private Sub Skapa_Hyresgäst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Skapa_Hyresgäst.Click
        DalrorioMDI.VisaSkapa(3)
    End Sub

    Private Sub Skapa_Avtal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Skapa_Avtal.Click
        DalrorioMDI.VisaSkapa(4)
    End Sub

    Private Sub Utföra_Avisering_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Utföra_Avisering.Click
        DalrorioMDI.VisaAvisering()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        DalrorioMDI.VisaHyresförändring()
    End Sub

    Private Sub Utför_Uppsägning_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Utför_Uppsägning.Click
        DalrorioMDI.VisaUppsägning()
    End Sub

    Private Sub Utför_Påminnelse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Utför_Påminnelse.Click
        DalrorioMDI.VisaPåminnelse()
    End Sub

End Class
