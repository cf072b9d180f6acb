' Defines a section report with page header, detail and page footer sections; the constructor
' builds its layout, and it holds connection, collection and settings fields plus a creation date.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.SectionReportModel
Imports GrapeCity.ActiveReports.Export.Pdf

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class rep_maklarbild
  Inherits SectionReport

  Private WithEvents PageHeader1 As GrapeCity.ActiveReports.SectionReportModel.PageHeader
  Private WithEvents Detail1 As GrapeCity.ActiveReports.SectionReportModel.Detail
  Private WithEvents PageFooter1 As GrapeCity.ActiveReports.SectionReportModel.PageFooter

  Dim connobj As ADODB.Connection
  Private nl As String = vbNewLine
  Private myversion As String = ""
  Private myAvtcol As cl_skapa.AvtalCollection
  Private myprog As cl_skapa.progsettings

  ''' <summary>
  ''' Evaluated once per instance at construction, so it holds the creation time.
  ''' </summary>
  Public datum As Date = Now

  Public Sub New()
    ' The base report is set up before its components are built.
    MyBase.New()
    InitializeComponent()
  End Sub

  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
    End If
    MyBase.Dispose(disposing)
  End Sub


End Class
