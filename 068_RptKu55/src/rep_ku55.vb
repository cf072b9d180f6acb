' Declares an ActiveReports section report class that keeps a database connection, a
' cl_skapa.AvtalCollection, an untyped list, a page counter and a publicly settable ku55 value as
' instance state, alongside its labels, text boxes and shapes.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Data
Imports GrapeCity.ActiveReports.Export.Pdf
Imports GrapeCity.ActiveReports.Document

Partial Public Class rep_ku55
    Inherits GrapeCity.ActiveReports.SectionReport

    Private connobj As ADODB.Connection
    Private myAvtcol As cl_skapa.AvtalCollection
    ''' <summary>
    ''' ArrayList stores items as Object, so anything read back from Arrlist must be cast to its
    ''' real type.
    ''' </summary>
    Private Arrlist As ArrayList
    ''' <summary>
    ''' Starts at 0, the Integer default, until the class assigns it.
    ''' </summary>
    Private CurrPage As Integer
    ''' <summary>
    ''' Public, so code outside the class can set it on a report instance.
    ''' </summary>
    Public ku As cl_skapa.ku55

    ''' <summary>
    ''' WithEvents lets handlers bind to these controls through Handles clauses, and Friend keeps
    ''' them visible throughout the assembly.
    ''' </summary>
    Friend WithEvents TextBox7 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents TextBox8 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Label52 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label53 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents TextBox10 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents TextBox11 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents TextBox12 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents TextBox9 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents TextBox13 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents TextBox14 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents TextBox15 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents Label63 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Shape32 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Friend WithEvents Shape33 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Friend WithEvents Label66 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Shape31 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Friend WithEvents Label62 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label64 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Shape9 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Friend WithEvents Label70 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Shape14 As GrapeCity.ActiveReports.SectionReportModel.Shape
    Friend WithEvents Label71 As GrapeCity.ActiveReports.SectionReportModel.Label

End Class
