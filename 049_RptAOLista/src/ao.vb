''' <summary>One work order row of the Arbetsorder lista, as WorkOrderListReport collects them before the table is built.</summary>
Public Class ao
    Public fäid As Long
    Public fänamn As String = ""
    Public faid As Long
    Public fanr As String = ""
    Public fanamn As String = ""
    Public registrerad As String = ""
    Public anmältav As String = ""
    Public anmältavtelefon As String = ""
    Public anmältavmobil As String = ""
    Public typ As String = ""
    Public avser As String = ""
    Public beskrivning As String = ""
    Public adress As String = ""
    Public ansvarig As String = ""
    Public ansvarig_epost As String = ""
    Public ansvarig_kontaktperson As String = ""
    Public ansvarig_mobil As String = ""
    Public ansvarig_telefon As String = ""
    Public ansvarig_telefonvx As String = ""
End Class
