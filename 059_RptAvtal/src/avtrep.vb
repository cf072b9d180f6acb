' Declares a report class that inherits GrapeCity's SectionReport, so the ActiveReports engine
' renders it section by section. It holds an ADODB connection, objects of the cl_skapa and
' Rapporter types, a Long and a set of Double fields for sums. It also declares the layout
' controls: labels, text boxes, lines, and the GroupHeader2 and GroupFooter2 group sections. The
' PDF export namespace is imported so its types can be named without qualification.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf
Partial Public Class avtrep
    Inherits GrapeCity.ActiveReports.SectionReport
    ''' <summary>
    ''' Declared with Dim at class level, so it is Private to avtrep and starts as Nothing until a
    ''' value is assigned.
    ''' </summary>
    Dim connobj As ADODB.Connection
    Dim myavtcol As cl_skapa.AvtalCollection
    Dim myrepdat As Rapporter.Rapportdatum
    ''' <summary>
    ''' Each Double field starts at 0.0 for every new report instance. Sums added into them begin
    ''' from zero once per instance, and reusing an instance would carry values over from an earlier
    ''' run.
    ''' </summary>
    Dim förfsa As Double
    Dim försksa As Double
    ''' <summary>
    ''' A 64-bit Long that starts at 0.
    ''' </summary>
    Dim aviid As Long
    Dim fastsum As Double
    Dim fastmoms As Double
    Dim outhyrtsum As Double
    Dim ägsum As Double
    Dim ägmoms As Double
    Dim ägoutsum As Double
    Dim fastoutsum As Double
    ''' <summary>
    ''' Reference fields such as this one are Nothing until assigned. Any member reached through
    ''' them before assignment throws a NullReferenceException.
    ''' </summary>
    Dim myprogsettings As cl_skapa.progsettings
#Region " ActiveReports Designer generated code "

#Region "ActiveReports Designer generated code(Protected)"

    ''' <summary>
    ''' WithEvents lets methods bind to this control's events with a Handles clause.
    ''' </summary>
    Private WithEvents Label1 As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' Friend rather than Private, so code elsewhere in the same assembly can reach these group
    ''' sections.
    ''' </summary>
    Friend WithEvents GroupHeader2 As GrapeCity.ActiveReports.SectionReportModel.GroupHeader
    Friend WithEvents GroupFooter2 As GrapeCity.ActiveReports.SectionReportModel.GroupFooter
    Private WithEvents TextBox21 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox1 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Line As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Label7 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label8 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label9 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label10 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label11 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label14 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label15 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label12 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents TextBox12 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox13 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Label4 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label5 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label6 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents TextBox15 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox16 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox17 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox18 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Line2 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Line4 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents TextBox10 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox19 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox20 As GrapeCity.ActiveReports.SectionReportModel.TextBox
#End Region
    ''' <summary>
    ''' These controls lack WithEvents, so they cannot appear in a Handles clause. Any event wiring
    ''' for them has to use AddHandler.
    ''' </summary>
    Private Label As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label13 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private TextBox As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox3 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox4 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox5 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox6 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox8 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox9 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox11 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox14 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private Line3 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private TextBox7 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private Line1 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private Label2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label3 As GrapeCity.ActiveReports.SectionReportModel.Label

#End Region


End Class
