' Declares the fields of an ActiveReports section report: three section objects (page header,
' detail, page footer), many label, picture and line controls, and a few state fields. Many
' controls come in three parallel groups told apart by the suffixes 1, 2 and 3, for example
' Avinummer, FF, Avibelopp, HO, Period, PG, OCR, Belopp and Mott, so a change to one group usually
' needs the same change in the other two. The constructor's only step is calling
' InitializeComponent, and until something assigns them every control field holds Nothing. The
' state fields last as long as the report instance and start at their language defaults, except nl
' and mycl, which get values during construction.
Imports GrapeCity.ActiveReports

Partial Public Class PGAvi3delad
    Inherits SectionReport

    ''' <summary>
    ''' WithEvents lets methods of this class handle the section's events through Handles clauses,
    ''' and that binding follows the field, so assigning a different section object here moves those
    ''' handlers to it. The explicit = Nothing only repeats the default.
    ''' </summary>
    Private WithEvents PageHeader As GrapeCity.ActiveReports.SectionReportModel.PageHeader = Nothing
    ''' <summary>
    ''' In a SectionReport the detail section repeats once for each record of the data source, so
    ''' handlers bound through this field can run many times per report.
    ''' </summary>
    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail = Nothing
    ''' <summary>
    ''' Like the header field, this is WithEvents, so handlers declared with Handles PageFooter
    ''' attach to whatever section object is assigned here.
    ''' </summary>
    Private WithEvents PageFooter As GrapeCity.ActiveReports.SectionReportModel.PageFooter = Nothing
    ''' <summary>
    ''' Aviadress1, Aviadress2 and Aviadress3 are declared out of order. Field order has no effect
    ''' at run time; only the objects assigned to these fields and how they are set up matter.
    ''' </summary>
    Private Aviadress2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Picture1 As GrapeCity.ActiveReports.SectionReportModel.Picture
    ''' <summary>
    ''' This field is named Picture, the same as the control type. The class avoids a clash by
    ''' always writing the type fully qualified, so an unqualified Picture inside this class means
    ''' this field.
    ''' </summary>
    Private Picture As GrapeCity.ActiveReports.SectionReportModel.Picture
    Private Aviadress3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Aviadress1 As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' Starts the first group, Avinummer1, FF1, Avibelopp1, HO1 and Period1. The same five names
    ''' with suffixes 2 and 3 follow later in the same order.
    ''' </summary>
    Private Avinummer1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private FF1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Avibelopp1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private HO1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Period1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label22 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label23 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label24 As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' PG1 is paired with PG2 and PG3 further down, one in each suffix group.
    ''' </summary>
    Private PG1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pg_Line11 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private pg_Label65_1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pg_Image4 As GrapeCity.ActiveReports.SectionReportModel.Picture
    ''' <summary>
    ''' OCR1 matches OCR2 and OCR3. Keep the three in step when changing how one of them is filled
    ''' or placed.
    ''' </summary>
    Private OCR1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private pg_Label64_1 As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' Belopp1 and Mott1 have counterparts Belopp2, Mott2, Belopp3 and Mott3.
    ''' </summary>
    Private Belopp1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Mott1 As GrapeCity.ActiveReports.SectionReportModel.Label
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
    Private PG2 As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' Named Line, like the type. As with Picture, an unqualified Line inside this class resolves
    ''' to this field, not to the control type.
    ''' </summary>
    Private Line As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Label3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private OCR2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label5 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Belopp2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Mott2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label6 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Line1 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Label7 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label8 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label9 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label10 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label11 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label12 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label13 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Avinummer2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private FF2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Avibelopp2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private HO2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Period2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label16 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label17 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label25 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label26 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label27 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label29 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label30 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Line2 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Line3 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Line4 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Line5 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Line6 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Line7 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Line8 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Line9 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Label32 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Line10 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Line11 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Line12 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Line13 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Line14 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Line15 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Line16 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Line17 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Line18 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Line19 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Line20 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Line21 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Avinummer3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private FF3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Avibelopp3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private HO3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Period3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label18 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label19 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label20 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label21 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label33 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label34 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label35 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label36 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private PG3 As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' Named Label, like the control type, so it shadows the type name for unqualified use inside
    ''' the class.
    ''' </summary>
    Private Label As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Mott3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label38 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label14 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label15 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Belopp3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label39 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label40 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private OCR3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label41 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label42 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label43 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label44 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label45 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label46 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label47 As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' Label49, Label37 and Label4 are the only labels declared Friend WithEvents. Every other
    ''' label is Private and cannot take Handles clauses. These three can be reached by other code
    ''' in the same assembly and can have event handlers bound through Handles.
    ''' </summary>
    Friend WithEvents Label49 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label37 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label4 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label48 As GrapeCity.ActiveReports.SectionReportModel.Label

    ''' <summary>
    ''' Class-level Dim makes these fields Private. This one starts as Nothing, so code reading it
    ''' before assignment gets a null reference.
    ''' </summary>
    Dim curravi As Avisering.avi
    ''' <summary>
    ''' Starts as False for each new report instance.
    ''' </summary>
    Dim done As Boolean
    ''' <summary>
    ''' Starts as Nothing, like curravi, and keeps whatever is assigned for the life of this
    ''' instance.
    ''' </summary>
    Dim currbatch As Avisering.Avibatch
    ''' <summary>
    ''' Starts at 0. VB checks Integer arithmetic by default, so incrementing past 2,147,483,647
    ''' raises an OverflowException instead of wrapping.
    ''' </summary>
    Dim ant As Integer
    ''' <summary>
    ''' moms and bel start at 0.0. As binary Doubles they cannot hold most decimal fractions
    ''' exactly, so 0.1 + 0.2 gives 0.30000000000000004, which matters when such sums are compared
    ''' or printed.
    ''' </summary>
    Dim moms As Double
    Dim bel As Double
    ''' <summary>
    ''' Chr(13) &amp; Chr(10) is a carriage return followed by a line feed, the same two characters
    ''' as vbCrLf. It is built once per instance during construction.
    ''' </summary>
    Dim nl As String = Chr(13) & Chr(10)
    ''' <summary>
    ''' Declared without New, so it stays Nothing until some code assigns it.
    ''' </summary>
    Dim myprog As cl_skapa.progsettings
    ''' <summary>
    ''' The New in the initializer gives each report instance its own Class1 object. It is created
    ''' during construction, before the constructor body calls InitializeComponent.
    ''' </summary>
    Dim mycl As New cl_skapa.Class1

    ''' <summary>
    ''' By the time this body runs, the base SectionReport constructor and the field initializers
    ''' for nl and mycl have already executed. InitializeComponent is therefore called with those
    ''' fields set.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
