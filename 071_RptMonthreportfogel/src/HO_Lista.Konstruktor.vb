' Part of a section report class: two sets of fields starting at zero, prefixed fast_ and äg_,
' plus a constructor that runs InitializeComponent.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document.Section
Imports GrapeCity.ActiveReports.SectionReportModel
Imports System.Drawing.Printing


Partial Public Class HO_Lista
    Inherits GrapeCity.ActiveReports.SectionReport


	''' <summary>
	''' The fast_ set keeps money-style values as Double and counts as Integer; fast_ao has no äg_
	''' counterpart.
	''' </summary>
	Dim fast_hyra As Double = 0
	Dim fast_aviserat As Double = 0
	Dim fast_inbetalt As Double = 0
	Dim fast_förfallet As Double = 0
	Dim fast_förskott As Double = 0
	Dim fast_skillnad1 As Double = 0
	Dim fast_outhyrt As Double = 0
	Dim fast_inflyttat As Integer = 0
	Dim fast_utflyttat As Integer = 0
	Dim fast_skillnad2 As Integer = 0
	Dim fast_ao As Integer = 0


	''' <summary>
	''' The äg_ set mirrors the fast_ set except for ao, with the same Double and Integer split.
	''' </summary>
	Dim äg_hyra As Double = 0
	Dim äg_aviserat As Double = 0
	Dim äg_inbetalt As Double = 0
	Dim äg_förfallet As Double = 0
	Dim äg_förskott As Double = 0
	Dim äg_skillnad1 As Double = 0
	Dim äg_outhyrt As Double = 0
	Dim äg_inflyttat As Integer = 0
	Dim äg_utflyttat As Integer = 0
	Dim äg_skillnad2 As Integer = 0

    ''' <summary>
    ''' Construction only runs InitializeComponent, so every field still holds zero when the report
    ''' is created.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
