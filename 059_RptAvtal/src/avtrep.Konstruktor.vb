' Declares the avtrep section report's state: its page, group and detail sections and extra
' controls, all held in WithEvents fields so Handles clauses can bind to their events, plus
' working fields (a version string, two Collections, avisätt and hgid). The constructor only calls
' InitializeComponent.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document.Section
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.SectionReportModel
Imports System.Drawing.Printing

Partial Public Class avtrep
    Inherits GrapeCity.ActiveReports.SectionReport
    Dim myversion As String = ""
    ''' <summary>
    ''' Both collections are created with the instance, so they are never Nothing unless reassigned;
    ''' Visual Basic Collection indexes from 1.
    ''' </summary>
    Dim debcoll As New Collection
    Dim debcolläg As New Collection
    ''' <summary>
    ''' Public and built with "Alla" and 0 at construction, so callers can read or replace it.
    ''' </summary>
    Public avisätt As New cl_skapa.Avisätt("Alla", 0)
    ''' <summary>
    ''' WithEvents lets methods declared with Handles on these controls receive their events.
    ''' </summary>
    Private WithEvents TextBox22 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox23 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Label16 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label17 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label18 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents TextBox24 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox25 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox26 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox27 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Line5 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line6 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents TextBox28 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox29 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox30 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Label19 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents TextBox31 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    ''' <summary>
    ''' Public and starting at -1; any code reading it sees whatever was last assigned.
    ''' </summary>
    Public hgid As Long = -1
    Private WithEvents PageHeader As GrapeCity.ActiveReports.SectionReportModel.PageHeader
    Private WithEvents GroupHeader1 As GrapeCity.ActiveReports.SectionReportModel.GroupHeader
    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail
    Private WithEvents GroupFooter1 As GrapeCity.ActiveReports.SectionReportModel.GroupFooter
    Private WithEvents PageFooter As GrapeCity.ActiveReports.SectionReportModel.PageFooter

    ''' <summary>
    ''' InitializeComponent runs first so the sections and controls exist before other members use
    ''' them.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub


End Class
