Imports System.Windows.Forms
Imports Dalrorio
Imports Xunit

''' <summary>
''' Issue 62, behind the licence check: the residents' portal code Skapa > Hyresgäst gives a new tenant is shown
''' in Register > Hyresgäster > Ändra ("Registerkod boendeportal"), in the session and after a restart.
''' </summary>
<Collection("Dalrorio-start")>
Public Class PortalkodTests
    Inherits MdiTest

    Private sökväg As String

    ''' <summary>The program started on the database, with the residents' portal a key gives.</summary>
    Private Sub Starta()
        StartHelper.GiltigLicens(1)
        DalrorioMDI.progsetting.boendeportal = True
        mdi = StartHelper.StartaPå(sökväg)
    End Sub

    ''' <summary>Register > Hyresgäster, the tenant's row, Ändra: the code the tenant dialog shows.</summary>
    Private Shared Function VisadKod(ByVal namn As String) As String
        Dim kod As String = Nothing
        DalrorioRegisterTests.IRegister("Hyresgäster", Sub(f)
            Dim grid As DataGridView = M(Of DataGridView)(f, "DataGridViewX1")
            grid.ClearSelection()
            grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(1).Value) = namn).Selected = True
            IDialog(Of cl_skapa.HGinfo)(Sub() Klick(f, "Button3"), Sub(d) kod = M(Of Control)(d, "MaxBox9").Text)
        End Sub)
        Return kod
    End Function

    <Fact>
    Public Sub Skapad_hyresgästs_portalkod_visas_i_registret_före_och_efter_omstart()
        sökväg = StartHelper.ÖppnaNyDatabas(mapp)
        StartHelper.NyRad("Fastighetsägare", "Fastighetsägare-ID", "Namn", "Bostads AB Test", "Orgnummer", "556000-0001")
        Starta()
        DalrorioRegisterTests.IMeny(mdi, "Skapa_Hyresgäst", Sub(f As Skapa)
            K(Of Control)(f, "HG_Namn").Text = "Pia Portal"
            K(Of Control)(f, "HG_Persnr").Text = "19900101-0000"
            Using svar As New StartDialogsvar(StartDialogsvar.Meddelande("Personen sparad", "Cancel"))
                Klick(f, "Button7")
                Assert.True(svar.Kvar = 0, String.Join("; ", svar.Visade))
            End Using
        End Sub)
        Dim kod As String = CStr(Värde("SELECT hgportal_kod FROM Hyresgäster WHERE Namn = 'Pia Portal'"))
        Assert.Matches("^[1-9][0-9]{3}$", kod)
        Assert.Equal(kod, VisadKod("Pia Portal"))
        mdi.Dispose()
        DalrorioMDI.connobj.Close()
        DalrorioMDI.connobj = Nothing
        Starta()
        Assert.Equal(kod, VisadKod("Pia Portal"))
    End Sub
End Class
