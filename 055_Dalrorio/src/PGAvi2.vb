' Declares the state and layout fields of a GrapeCity ActiveReports section report: a page header,
' a detail and a page footer section, plus the labels, text boxes, lines, shapes and pictures
' placed on them. The constructor only runs InitializeComponent, so the report's setup happens
' when an instance is created. Callers can set the public stödref and rubrik fields on an
' instance, while the private fields hold working state for that one instance and start at their
' type defaults.
Imports System.Data.SqlClient
Imports Avisering

Partial Public Class PGAvi2
    Inherits GrapeCity.ActiveReports.SectionReport
    ''' <summary>
    ''' Class-level Dim fields are Private. curravi, myprog and currpåm start as Nothing, so any
    ''' code that reads their members must first assign them.
    ''' </summary>
    Dim curravi As avi
    ''' <summary>
    ''' Starts as False until something in the class sets it.
    ''' </summary>
    Dim done As Boolean
    Dim myprog As cl_skapa.progsettings
    Dim currpåm As påmin
    ''' <summary>
    ''' bel and moms are Double and start at 0, so reading them before assignment gives zero rather
    ''' than an error.
    ''' </summary>
    Dim bel As Double
    Dim moms As Double
    ''' <summary>
    ''' Unlike the other private fields, mycl is created by its own initializer. VB runs field
    ''' initializers before the constructor body, so mycl already exists when InitializeComponent
    ''' runs.
    ''' </summary>
    Dim mycl As New cl_skapa.Class1
    ''' <summary>
    ''' Only this label and the three section fields are declared WithEvents, so they are the only
    ''' members here that a Handles clause can bind event handlers to.
    ''' </summary>
    Private WithEvents Label36 As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' Public and False by default, so a caller that never sets it gets the False case.
    ''' </summary>
    Public stödref As Boolean = False
    ''' <summary>
    ''' Defaults to an empty string rather than Nothing, so string operations on it do not throw a
    ''' null reference before a caller sets it.
    ''' </summary>
    Public rubrik As String = ""

    ''' <summary>
    ''' The section fields are set to Nothing explicitly and stay Nothing until assigned. Assigning
    ''' a new object to a WithEvents field detaches its Handles bindings from the old object and
    ''' attaches them to the new one.
    ''' </summary>
    Private WithEvents PageHeader As GrapeCity.ActiveReports.SectionReportModel.PageHeader = Nothing
    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail = Nothing
    Private WithEvents PageFooter As GrapeCity.ActiveReports.SectionReportModel.PageFooter = Nothing
    ''' <summary>
    ''' From here on, the controls are plain Private fields without WithEvents, so their events can
    ''' be wired only through AddHandler, not through Handles clauses.
    ''' </summary>
    Private aviadress As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private Shape As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private Label As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private datum As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label7 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label32 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private ffdatum As GrapeCity.ActiveReports.SectionReportModel.Label
    Private avinr As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label12 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private period As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label20 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label21 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Picture As GrapeCity.ActiveReports.SectionReportModel.Picture
    Private Label18 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label19 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Shape1 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private Label14 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label15 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private TextBox As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private Avitext As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private Avibelopp As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private Shape2 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private Label4 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label5 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label6 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label8 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label9 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label10 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label11 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label13 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label16 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label17 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label34 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private AGText As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private Label35 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label33 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label25 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label22 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label23 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label24 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label26 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label27 As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' The pg_-prefixed labels, lines and picture are grouped by name only. They share the same
    ''' SectionReportModel types as the other controls, and nothing in this class treats them
    ''' differently.
    ''' </summary>
    Private pg_Postgiro As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pg_Line11 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private pg_Label65_1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pg_Image4 As GrapeCity.ActiveReports.SectionReportModel.Picture
    Private pg_Label63_1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pg_Label64_1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pg_Belopp As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pg_Betalningsmottagare As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pg_FromPostgiro As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pg_Ore As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pg_Label59 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pg_Label28 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pg_Label34 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pg_Line5 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private pg_Label47 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pg_Label48 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pg_Label49 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pg_Line14 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private pg_Line15 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private pg_Label50 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pg_Label66 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pg_Label67 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pg_Line16 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private pg_Label68 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pg_Line18 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private pg_Line19 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private pg_Line20 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private pg_Line21 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private pg_Label69 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pg_Label72 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pg_line1111 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private pg_Line2 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Label31 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label28 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label29 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label30 As GrapeCity.ActiveReports.SectionReportModel.Label

    ''' <summary>
    ''' InitializeComponent is the only step here. Any setup added after it will see whatever
    ''' InitializeComponent has assigned to the fields above.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
