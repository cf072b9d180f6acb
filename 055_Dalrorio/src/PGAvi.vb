' Declares the fields of a GrapeCity ActiveReports section report. It holds a few working values
' whose types come from the cl_skapa and Avisering namespaces. It also holds the page header,
' detail and page footer sections and the labels, text boxes, shapes, lines and pictures they
' contain. The constructor's only step is to call InitializeComponent. Because the class is
' Partial, any other part of PGAvi can read and set these private fields directly.
Imports cl_skapa
Imports Avisering

Partial Public Class PGAvi
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' No avi instance is created here, so curravi stays Nothing until something assigns it.
    ''' </summary>
    Dim curravi As avi
    ''' <summary>
    ''' As a Boolean field with no initializer, done starts as False for each new report.
    ''' </summary>
    Dim done As Boolean
    ''' <summary>
    ''' mycl is the only working field built with New. In VB, field initializers run before the
    ''' constructor body, so this Class1 instance already exists before InitializeComponent is
    ''' called.
    ''' </summary>
    Dim mycl As New cl_skapa.Class1
    Dim currpåm As påmin
    ''' <summary>
    ''' bel and moms are Doubles with no initializer, so both start at 0.
    ''' </summary>
    Dim bel As Double
    Dim moms As Double
    ''' <summary>
    ''' The type is written fully qualified even though Avisering is imported, so the name stays
    ''' unambiguous if krav also exists in cl_skapa.
    ''' </summary>
    Dim currkrav As Avisering.krav
    ''' <summary>
    ''' myprog is declared without New and stays Nothing until it is assigned.
    ''' </summary>
    Dim myprog As cl_skapa.progsettings
    ''' <summary>
    ''' Label36 and Label35 are the only labels declared WithEvents, so they are the only ones whose
    ''' events can be bound with Handles clauses.
    ''' </summary>
    Private WithEvents Label36 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label35 As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' rubrik is Public so callers can set it on the report object before it runs. It starts as an
    ''' empty string rather than Nothing, so string operations on it do not fail with a null
    ''' reference.
    ''' </summary>
    Public rubrik As String = ""
    ''' <summary>
    ''' The three sections are WithEvents, which lets handlers declared with Handles attach once a
    ''' section object is assigned. The explicit = Nothing is the same as the default value.
    ''' </summary>
    Private WithEvents PageHeader As GrapeCity.ActiveReports.SectionReportModel.PageHeader = Nothing
    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail = Nothing
    Private WithEvents PageFooter As GrapeCity.ActiveReports.SectionReportModel.PageFooter = Nothing
    ''' <summary>
    ''' Controls declared without WithEvents, such as this one, cannot be the target of a Handles
    ''' clause. Until they are assigned they hold Nothing, so touching them before
    ''' InitializeComponent would throw.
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
    Private Label18 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label19 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Picture As GrapeCity.ActiveReports.SectionReportModel.Picture
    Private Label20 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label21 As GrapeCity.ActiveReports.SectionReportModel.Label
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
    Private Label33 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label25 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label22 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label23 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label24 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label26 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label27 As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' The pg_ prefixed labels, lines and picture form their own group of controls, separate from
    ''' the unprefixed Label fields.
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
    ''' <summary>
    ''' These last four labels have no WithEvents either, so their events cannot be handled through
    ''' Handles clauses.
    ''' </summary>
    Private Label31 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label28 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label29 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label30 As GrapeCity.ActiveReports.SectionReportModel.Label

    ''' <summary>
    ''' Creating a PGAvi runs this constructor, which calls InitializeComponent once, so the report
    ''' is built with no extra arguments.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
