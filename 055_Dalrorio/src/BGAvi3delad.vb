' Declares the fields of an ActiveReports section report: its page header, detail and page footer
' sections, the shapes, lines, pictures, labels and text boxes placed on them, and a few values
' the report keeps while it runs. Many labels come in three numbered sets of the same kind:
' Aviadress, Avinummer, FF, Avibelopp, BG, Mott, Belopp, HO and Period, each with suffixes 1 to 3.
' The three sections are declared WithEvents, so Handles clauses in the class can attach to their
' events. The constructor's only step is InitializeComponent. It runs after the field
' initializers, so mycl and nl already hold values by then.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.Export.Pdf
Imports GrapeCity.ActiveReports.PageReportModel

Partial Public Class BGAvi3delad
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' WithEvents lets methods bind to these sections' events with Handles. The explicit Nothing is
    ''' also the language default, so each section is empty until something assigns it.
    ''' </summary>
    Private WithEvents PageHeader As GrapeCity.ActiveReports.SectionReportModel.PageHeader = Nothing
    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail = Nothing
    Private WithEvents PageFooter As GrapeCity.ActiveReports.SectionReportModel.PageFooter = Nothing
    ''' <summary>
    ''' Control fields from here on carry no initializer, so each one is Nothing until an instance
    ''' is assigned. Using one before that point throws a NullReferenceException.
    ''' </summary>
    Private Shape4 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private bg_Shape20 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private Shape1 As GrapeCity.ActiveReports.SectionReportModel.Shape
    ''' <summary>
    ''' Aviadress1, Aviadress2 and Aviadress3 are three separate labels of the same kind, one for
    ''' each numbered set. Each one is set on its own, not through a shared collection.
    ''' </summary>
    Private Aviadress3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Aviadress2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Aviadress1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Shape21 As GrapeCity.ActiveReports.SectionReportModel.Shape
    ''' <summary>
    ''' Start of the suffix-2 set: Avinummer2, FF2, Avibelopp2, BG2, Mott2, Belopp2, HO2 and
    ''' Period2. Sets 1 and 3 declare the same names, so a change to one set's fields has to be
    ''' repeated by name in the other two.
    ''' </summary>
    Private Avinummer2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label22 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label23 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label24 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private FF2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Avibelopp2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Line69 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private BG2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Label213 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Label208 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Label207 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Label121_1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Label206 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Shape22 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private bg_Label216 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Label219 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Label203_1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Belopp2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Mott2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Label200 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Label204_1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Label209 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Label212 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Line70 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private bg_Image6 As GrapeCity.ActiveReports.SectionReportModel.Picture
    Private bg_Label217 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private bg_Line71 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private bg_Line72 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Label28 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private HO2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Period2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label31 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Shape As GrapeCity.ActiveReports.SectionReportModel.Shape
    ''' <summary>
    ''' Start of the suffix-1 set, matching the suffix-2 names declared above. Ordinary labels such
    ''' as Label5 and Label11 are interleaved with it.
    ''' </summary>
    Private Avinummer1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label5 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label6 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label7 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private FF1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Avibelopp1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Line As GrapeCity.ActiveReports.SectionReportModel.Line
    Private BG1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label11 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label12 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Picture As GrapeCity.ActiveReports.SectionReportModel.Picture
    Private Label13 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label14 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label15 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label16 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label17 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label32 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label37 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private HO1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label39 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Period1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Mott1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Belopp1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label47 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label33 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label34 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label35 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Shape2 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private Line1 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Line2 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Line3 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Label36 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Shape3 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private Line4 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Line5 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Line6 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Line7 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Shape5 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Private Label41 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label42 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label43 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label44 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label48 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label49 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label50 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label51 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label52 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label53 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label54 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label55 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label56 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label57 As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' Suffix-3 set. Unlike sets 1 and 2, its members are declared together here, with Label63 as
    ''' the only ordinary label among them.
    ''' </summary>
    Private Avinummer3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private FF3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Avibelopp3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Period3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private HO3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label63 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Belopp3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private BG3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Mott3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label71 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label72 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Picture1 As GrapeCity.ActiveReports.SectionReportModel.Picture
    Private Label As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' AGText1 to AGText3 are TextBox controls, not Label controls like the numbered sets. AGText3
    ''' is declared further down, after the three Friend fields, and has the same type.
    ''' </summary>
    Private AGText1 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private AGText2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    ''' <summary>
    ''' Friend makes these three labels reachable from anywhere in the assembly, unlike the Private
    ''' controls above. WithEvents also lets Handles clauses bind to their events.
    ''' </summary>
    Friend WithEvents Label1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label4 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private AGText3 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    ''' <summary>
    ''' Dim at class level is Private in Visual Basic. curravi and currbatch start as Nothing, done
    ''' starts as False and ant starts as 0. The values last for the whole report instance, not a
    ''' single section pass.
    ''' </summary>
    Dim curravi As Avisering.avi
    Dim done As Boolean
    Dim currbatch As Avisering.Avibatch
    Dim ant As Integer
    ''' <summary>
    ''' moms and bel are Double and start at 0.0. Double arithmetic rounds in binary, so sums of
    ''' decimal amounts can differ slightly from exact decimal totals.
    ''' </summary>
    Dim moms As Double
    Dim bel As Double
    ''' <summary>
    ''' vbNewLine is the carriage return plus line feed pair. Keeping it in a field gives every
    ''' method of the instance the same line separator.
    ''' </summary>
    Dim nl As String = vbNewLine
    ''' <summary>
    ''' myprog has no initializer and stays Nothing until assigned. mycl, by contrast, gets a new
    ''' cl_skapa.Class1 each time a report object is created.
    ''' </summary>
    Private myprog As cl_skapa.progsettings
    Private mycl As New cl_skapa.Class1

    ''' <summary>
    ''' In Visual Basic, field initializers run after the base SectionReport constructor and before
    ''' this body. So by the time InitializeComponent runs, mycl is already created and nl already
    ''' holds vbNewLine.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
