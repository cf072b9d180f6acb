''' <summary>
''' The entry Dalrorio calls (menu Webintresse, the "Nya intresseanmälningar" and "Sökande vars intresseanmälan
''' förfaller" nodes): the caller sets the fields, VisaFel opens the interest-application wizard (frmFel) and
''' VisaIntresse the list of expiring applications (frmHanterasökande).
''' </summary>
Public Class Class1
    Public conn As ADODB.Connection
    Public progsettings As cl_skapa.progsettings
    Public avtcoll As cl_skapa.AvtalCollection
    Public ägcoll As cl_skapa.ÄGCollection
    Public fastcoll As cl_skapa.FastCollection
    Public hocoll As cl_skapa.HOCollection
    Public hgcoll As cl_skapa.HGCollection
    Public katcoll As cl_skapa.KategoriCollection
    Public typcoll As cl_skapa.TypCollection
    Public omrcoll As cl_skapa.områdescoll
    Public sökande As cl_skapa.sökandecoll

    ''' <summary>True when applications were imported (new tenants and Sökande rows), so the caller reloads them.</summary>
    Public Function VisaFel() As Boolean
        Dim frm As New frmFel
        frm.conn = conn
        frm.progsetting = progsettings
        frm.avtcoll = avtcoll
        frm.ägcoll = ägcoll
        frm.fastcoll = fastcoll
        frm.hocoll = hocoll
        frm.hgcoll = hgcoll
        frm.katcoll = katcoll
        frm.typcoll = typcoll
        frm.omrcoll = omrcoll
        frm.sökande = sökande
        frm.ShowDialog()
        Return frm.importerade > 0
    End Function

    Public Sub VisaIntresse()
        Dim frm As New frmHanterasökande
        frm.Sökandecoll = sökande
        frm.progsettings = progsettings
        frm.conn = conn
        frm.ägcoll = ägcoll
        frm.Visaintresseanmälningar()
        frm.ShowDialog()
    End Sub
End Class
