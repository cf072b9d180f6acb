' Opens a modal FaultReportExportForm in one of two start states, after handing it the connection,
' settings and collections this object holds. Callers must set these public fields first, because
' each method passes them on as they stand.
Option Explicit On

Imports System.Data.SqlClient
Imports ADODB
Imports System.collections.generic


Public Class Class1 ' joined: Dalrorio calls this launcher cl_export.Class1 (formerly ExportFormLauncher)
    Public progsettings As cl_skapa.progsettings
    Public conn As ADODB.Connection
    Public ägcoll As cl_skapa.ÄGCollection
    Public hocoll As cl_skapa.HOCollection
    Public fastcoll As cl_skapa.FastCollection
    Public avtcoll As cl_skapa.AvtalCollection
    Public usercoll As cl_skapa.userColl
    Public externcoll As cl_skapa.extkontaktColl

    ''' <summary>
    ''' Starts the form with PanelEx3 shown and Panel_Mark1 hidden, and calls Visafält only after
    ''' every shared field is set.
    ''' </summary>
    Public Sub VisaFel()

        Dim sg As New FaultReportExportForm

        sg.conn = conn
        sg.progsetting = progsettings
        sg.avtcoll = avtcoll
        sg.ägcoll = ägcoll
        sg.fastcoll = fastcoll
        sg.hocoll = hocoll
        sg.usercoll = usercoll
        sg.externcoll = Me.externcoll

        sg.Panel_Mark1.Visible = False
        sg.PanelEx3.Visible = True

        sg.Panel_export1.Visible = False
        sg.Panel_Import.Visible = False
        sg.Panel_Texter.Visible = False

        sg.Button_Nästa.Enabled = True
        sg.Visafält()

        ' ShowDialog blocks until the form closes, so this method returns only afterwards.
        sg.ShowDialog()
    End Sub

    Public Sub VisaMark()

        Dim sg As New FaultReportExportForm

        sg.conn = Me.conn
        sg.progsetting = Me.progsettings
        sg.avtcoll = Me.avtcoll
        sg.ägcoll = Me.ägcoll
        sg.fastcoll = Me.fastcoll
        sg.hocoll = Me.hocoll
        sg.usercoll = Me.usercoll
        sg.externcoll = Me.externcoll

        ' Unlike VisaFel, this leaves PanelEx3 as the form sets it and does not call Visafält.
        sg.Panel_Mark1.Visible = True

        sg.Panel_export1.Visible = False
        sg.Panel_Import.Visible = False
        sg.Panel_Texter.Visible = False

        ' Button_Tillbaka is disabled here, whereas VisaFel leaves it as the form sets it.
        sg.Button_Tillbaka.Enabled = False
        sg.Button_Nästa.Enabled = True

        sg.ShowDialog()


    End Sub
End Class
