Partial Public Class frm_minaobjekt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the contract of the chosen agreement: frmRapVal offers the contract plug-ins (OK, the program's
    ''' Kontrakt folder) or another template from the database's Mallar folder (Avbryt).
    ''' </summary>
    Private Sub Skriv_Kontrakt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Skriv_Kontrakt.Click
        Dim avt As cl_skapa.avtal = DalrorioMDI.Database_avtalcoll.GetObjektFromID(CurrentAVTID)
        If avt Is Nothing Then Exit Sub
        Dim val As New frmRapVal
        Dim pt As String = ""
        If val.ShowDialog() = DialogResult.OK Then pt = IO.Path.Combine(Application.StartupPath, "Kontrakt")
        Dim kf As New kontrakt.ContractDocumentFiller With {.progsetting = DalrorioMDI.progsetting, .Conn = DalrorioMDI.connobj}
        kf.SkrivKontrakt(pt, If(pt = "", DalrorioMDI.progsetting.databaspath & "Mallar\", ""), avt, Nothing)
    End Sub
End Class
