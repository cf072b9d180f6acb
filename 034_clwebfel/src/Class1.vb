''' <summary>
''' The entry Dalrorio calls (the "Nya webfelanmälningar" node): the caller sets the fields and VisaFel opens the
''' fault-report portal wizard (frmFel).
''' </summary>
Public Class Class1
    Public conn As ADODB.Connection
    Public progsettings As cl_skapa.progsettings
    Public avtcoll As cl_skapa.AvtalCollection
    Public ägcoll As cl_skapa.ÄGCollection
    Public fastcoll As cl_skapa.FastCollection
    Public hocoll As cl_skapa.HOCollection
    Public usercoll As cl_skapa.userColl
    Public externcoll As cl_skapa.extkontaktColl

    Public Sub VisaFel()
        Dim frm As New frmFel
        frm.conn = conn
        frm.progsetting = progsettings
        frm.avtcoll = avtcoll
        frm.ägcoll = ägcoll
        frm.fastcoll = fastcoll
        frm.hocoll = hocoll
        frm.usercoll = usercoll
        frm.externcoll = externcoll
        frm.ShowDialog()
    End Sub
End Class
