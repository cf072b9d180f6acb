' Declares the state and layout controls of an ActiveReports section report: private data objects
' and numbers, two public settings a caller can fill in before running it, and the page header,
' detail and page footer sections with their labels, text boxes, shapes, lines and pictures. Each
' construction first runs the field initializers, which gives the report its own cl_skapa.Class1
' object, and then calls InitializeComponent. The Imports line lets members of the Avisering
' namespace be named here without qualification.
Imports Avisering

Partial Public Class BGAvi
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' Private, so only code inside this class can set it; the same holds for currpåm and currkrav
    ''' below.
    ''' </summary>
    Private curravi As avi
    ''' <summary>
    ''' A Boolean field starts as False until code in this class sets it.
    ''' </summary>
    Private done As Boolean
    Private currpåm As påmin
    ''' <summary>
    ''' bel and moms are Double fields, so both start at 0.0 and can hold fractional values.
    ''' </summary>
    Private bel As Double
    Private moms As Double

    Private currkrav As krav
    ''' <summary>
    ''' Has no initializer, so unlike mycl it keeps its type's default until something assigns it.
    ''' </summary>
    Private myprog As cl_skapa.progsettings
    ''' <summary>
    ''' The New initializer runs on every construction, after the base SectionReport constructor and
    ''' before InitializeComponent in Sub New, so each report instance gets a separate Class1
    ''' object.
    ''' </summary>
    Private mycl As New cl_skapa.Class1
    ''' <summary>
    ''' WithEvents lets methods with a Handles clause subscribe to this control's events, and
    ''' assigning a new object to the field moves those handlers to it.
    ''' </summary>
    Private WithEvents Label36 As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' Public with a default of False, so a caller can change it between constructing the report
    ''' and running it.
    ''' </summary>
    Public stödref As Boolean = False
    ''' <summary>
    ''' Public and writable, so the calling code can replace the starting value before the report
    ''' runs.
    ''' </summary>
    Public rubrik As String = ""
    ''' <summary>
    ''' The three sections are WithEvents fields, so their events can also be bound by Handles
    ''' clauses.
    ''' </summary>
    Private WithEvents PageHeader As GrapeCity.ActiveReports.SectionReportModel.PageHeader
    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail
    Private WithEvents PageFooter As GrapeCity.ActiveReports.SectionReportModel.PageFooter

    ''' <summary>
    ''' From here on the controls are plain private fields without WithEvents, so a Handles clause
    ''' cannot bind to their events; code reaches them only through these fields.
    ''' </summary>
    Private aviadress As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private Shape As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private Label As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private datum As GrapeCity.ActiveReports.SectionReportModel.Label
    Private ffdatum As GrapeCity.ActiveReports.SectionReportModel.Label
    Private avinr As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label7 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label12 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private period As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label32 As GrapeCity.ActiveReports.SectionReportModel.Label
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
    Private AGText As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private Label35 As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' The fields with the bg_ prefix are declared in one group, with a few plain labels placed
    ''' among them.
    ''' </summary>
    Private bg_Shape20 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private bg_Label219 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label33 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Shape21 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private Label25 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label22 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label23 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label24 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label26 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label27 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Line69 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private bg_Bankgiro As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Label213 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Label208 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Label207 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Label121_1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Label206 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Shape22 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private bg_Label216 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Label203_1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_belopp As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Betalningsmottagare As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Label200 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Label204_1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Label209 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Label212 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Line70 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private bg_Image6 As GrapeCity.ActiveReports.SectionReportModel.Picture
    Private bg_Label217 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Line71 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private bg_Line72 As GrapeCity.ActiveReports.SectionReportModel.Line
    ''' <summary>
    ''' Label28 to Label31 close the list of controls and follow the same pattern as the labels
    ''' above.
    ''' </summary>
    Private Label28 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label29 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label30 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label31 As GrapeCity.ActiveReports.SectionReportModel.Label

    ''' <summary>
    ''' Sub New has no explicit MyBase.New call, so VB calls the parameterless SectionReport
    ''' constructor first, then runs the field initializers, and only then calls
    ''' InitializeComponent.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
