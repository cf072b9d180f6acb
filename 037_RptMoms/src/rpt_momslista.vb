' Holds what the moms report needs besides its data rows: the ADODB connection, the report range,
' the program settings and a version text. MomsReportProvider sets each through a plain property
' before it assigns the DataSet and calls Run.
Imports GrapeCity.ActiveReports.Graphics
Imports System.Data.SqlClient
Imports cl_skapa
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf
Imports GrapeCity.ActiveReports.Document

Public Class rpt_momslista
    Private intresultat As Integer = 0
    Public Delegate Sub CallbackDelegate(ByVal MsgId As Integer, ByVal MsgString As String)
    Public MyCallbackDelegateObject As CallbackDelegate 'Declares delegate object
    Public MyCallbackDelegateFunct As CallbackDelegate
    Public mydel As CallbackDelegate  'Declares delegate object
    Public Event ReportFinishedRendering(ByVal Sender As Object, ByVal e As EventArgs)
    Friend WithEvents MyReportClass As rpt_momslista
    Private connobj As ADODB.Connection
    Private myprog As cl_skapa.progsettings
    Private myversion As String
    ''' <summary>
    ''' Range set through datum; MomsReportProvider passes repdat, or the schedule's datumet, here.
    ''' </summary>
    Private datumet As Rapporter.Rapportdatum
    Private myreportfin As Boolean = False
    Private mydocu As GrapeCity.ActiveReports.Document.SectionDocument
    Private WithEvents arClass As GrapeCity.ActiveReports.IDocumentInfo

#Region " ActiveReport Designer generated code "

    Private Avidatum As GrapeCity.ActiveReports.SectionReportModel.GroupHeader

#End Region
    ''' <summary>
    ''' Both build paths in MomsReportProvider hand over the same connection they used to fill
    ''' Momsavier.
    ''' </summary>
    Public Property Conn() As ADODB.Connection
        Get
            Return connobj
        End Get
        Set(ByVal Value As ADODB.Connection)
            connobj = Value
        End Set
    End Property

    Public Property datum() As Rapporter.Rapportdatum
        Get
            Return datumet
        End Get
        Set(ByVal Value As Rapporter.Rapportdatum)
            datumet = Value
        End Set
    End Property
    Public Property progsetting() As cl_skapa.progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprog = Value
        End Set
    End Property

    ''' <summary>
    ''' Receives the provider's version value.
    ''' </summary>
    Public Property progversion() As String
        Get
            Return myversion
        End Get
        Set(ByVal Value As String)
            myversion = Value
        End Set
    End Property
End Class
