' Lays out a room list in which each data row prints a room name bound to "Namn" under a bold
' header row, and the footer draws a rule line. Each row also carries hidden Hyresobjekt-ID and
' Rum-ID values. Detail_Format uses these to query the inspection tables through Conn and fills
' the unbound TextBox1 with the room's latest verdict and its date.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document
Imports GrapeCity.ActiveReports.Document.Section
Imports GrapeCity.ActiveReports.SectionReportModel
Imports System.Data.SqlClient
Imports System.Drawing.Printing

Public Class subrum
	Inherits GrapeCity.ActiveReports.SectionReport
	Dim NL As String = vbNewLine
	''' <summary>
	''' Backing field for Conn; every recordset in Detail_Format is opened on it.
	''' </summary>
	Dim connobj As ADODB.Connection
	Private WithEvents GroupHeader1 As GrapeCity.ActiveReports.SectionReportModel.GroupHeader = Nothing
	Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail = Nothing
	Private WithEvents GroupFooter1 As GrapeCity.ActiveReports.SectionReportModel.GroupFooter = Nothing
	Private TextBox As GrapeCity.ActiveReports.SectionReportModel.TextBox
	Private TextBox1 As GrapeCity.ActiveReports.SectionReportModel.TextBox
	Private TextBox3 As GrapeCity.ActiveReports.SectionReportModel.TextBox
	Private TextBox4 As GrapeCity.ActiveReports.SectionReportModel.TextBox
	Private Label As GrapeCity.ActiveReports.SectionReportModel.Label
	Private Label1 As GrapeCity.ActiveReports.SectionReportModel.Label
	Private Line As GrapeCity.ActiveReports.SectionReportModel.Line

	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

#Region "Active Report Designer generated code"
	Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(subrum))
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.TextBox = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox4 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.GroupHeader1 = New GrapeCity.ActiveReports.SectionReportModel.GroupHeader()
        Me.Label = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.GroupFooter1 = New GrapeCity.ActiveReports.SectionReportModel.GroupFooter()
        Me.Line = New GrapeCity.ActiveReports.SectionReportModel.Line()
        CType(Me.TextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.ColumnSpacing = 0.0!
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.TextBox, Me.TextBox1, Me.TextBox3, Me.TextBox4})
        Me.Detail.Height = 0.1763889!
        Me.Detail.Name = "Detail"
        '
        'TextBox
        '
        Me.TextBox.Border.BottomColor = System.Drawing.Color.Black
        Me.TextBox.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox.Border.LeftColor = System.Drawing.Color.Black
        Me.TextBox.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox.Border.RightColor = System.Drawing.Color.Black
        Me.TextBox.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox.Border.TopColor = System.Drawing.Color.Black
        Me.TextBox.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox.DataField = "Namn"
        Me.TextBox.Height = 0.1666667!
        Me.TextBox.Left = 0.0!
        Me.TextBox.Name = "TextBox"
        Me.TextBox.Style = "font-size: 8.25pt; font-family: Verdana; "
        Me.TextBox.Text = Nothing
        Me.TextBox.Top = 0.0!
        Me.TextBox.Width = 1.677083!
        '
        'TextBox1
        '
        Me.TextBox1.Border.BottomColor = System.Drawing.Color.Black
        Me.TextBox1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox1.Border.LeftColor = System.Drawing.Color.Black
        Me.TextBox1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox1.Border.RightColor = System.Drawing.Color.Black
        Me.TextBox1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox1.Border.TopColor = System.Drawing.Color.Black
        Me.TextBox1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox1.Height = 0.1666667!
        Me.TextBox1.Left = 1.729167!
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Style = "font-size: 8.25pt; font-family: Verdana; "
        Me.TextBox1.Text = Nothing
        Me.TextBox1.Top = 0.0!
        Me.TextBox1.Width = 1.979167!
        '
        'TextBox3
        '
        Me.TextBox3.Border.BottomColor = System.Drawing.Color.Black
        Me.TextBox3.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox3.Border.LeftColor = System.Drawing.Color.Black
        Me.TextBox3.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox3.Border.RightColor = System.Drawing.Color.Black
        Me.TextBox3.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox3.Border.TopColor = System.Drawing.Color.Black
        Me.TextBox3.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox3.DataField = "Hyresobjekt-ID"
        Me.TextBox3.Height = 0.125!
        Me.TextBox3.Left = 2.15625!
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Style = ""
        Me.TextBox3.Text = "TextBox3"
        Me.TextBox3.Top = 0.0!
        Me.TextBox3.Visible = False
        Me.TextBox3.Width = 0.2708333!
        '
        'TextBox4
        '
        Me.TextBox4.Border.BottomColor = System.Drawing.Color.Black
        Me.TextBox4.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox4.Border.LeftColor = System.Drawing.Color.Black
        Me.TextBox4.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox4.Border.RightColor = System.Drawing.Color.Black
        Me.TextBox4.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox4.Border.TopColor = System.Drawing.Color.Black
        Me.TextBox4.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox4.DataField = "Rum-ID"
        Me.TextBox4.Height = 0.1041667!
        Me.TextBox4.Left = 2.65625!
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Style = ""
        Me.TextBox4.Text = "TextBox4"
        Me.TextBox4.Top = 0.01041668!
        Me.TextBox4.Visible = False
        Me.TextBox4.Width = 0.2916667!
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label, Me.Label1})
        Me.GroupHeader1.Height = 0.1763889!
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'Label
        '
        Me.Label.Border.BottomColor = System.Drawing.Color.Black
        Me.Label.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label.Border.LeftColor = System.Drawing.Color.Black
        Me.Label.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label.Border.RightColor = System.Drawing.Color.Black
        Me.Label.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label.Border.TopColor = System.Drawing.Color.Black
        Me.Label.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label.Height = 0.1666667!
        Me.Label.HyperLink = Nothing
        Me.Label.Left = 0.0!
        Me.Label.Name = "Label"
        Me.Label.Style = "font-weight: bold; font-size: 8.25pt; font-family: Verdana; "
        Me.Label.Text = "Namn:"
        Me.Label.Top = 0.0!
        Me.Label.Width = 0.8645833!
        '
        'Label1
        '
        Me.Label1.Border.BottomColor = System.Drawing.Color.Black
        Me.Label1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label1.Border.LeftColor = System.Drawing.Color.Black
        Me.Label1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label1.Border.RightColor = System.Drawing.Color.Black
        Me.Label1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label1.Border.TopColor = System.Drawing.Color.Black
        Me.Label1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label1.Height = 0.1666667!
        Me.Label1.HyperLink = Nothing
        Me.Label1.Left = 1.729167!
        Me.Label1.Name = "Label1"
        Me.Label1.Style = "font-weight: bold; font-size: 8.25pt; font-family: Verdana; "
        Me.Label1.Text = "Senaste besiktningsutlåtande:"
        Me.Label1.Top = 0.0!
        Me.Label1.Width = 2.0625!
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Line})
        Me.GroupFooter1.Height = 0.03125!
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'Line
        '
        Me.Line.Border.BottomColor = System.Drawing.Color.Black
        Me.Line.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line.Border.LeftColor = System.Drawing.Color.Black
        Me.Line.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line.Border.RightColor = System.Drawing.Color.Black
        Me.Line.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line.Border.TopColor = System.Drawing.Color.Black
        Me.Line.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line.Height = 0.0!
        Me.Line.Left = 0.0!
        Me.Line.LineWeight = 1.0!
        Me.Line.Name = "Line"
        Me.Line.Top = 0.0!
        Me.Line.Width = 7.086615!
        Me.Line.X1 = 0.0!
        Me.Line.X2 = 7.086615!
        Me.Line.Y1 = 0.0!
        Me.Line.Y2 = 0.0!
        '
        'subrum
        '
        Me.MasterReport = False
        Me.PageSettings.PaperHeight = 11.69!
        Me.PageSettings.PaperWidth = 8.27!
        Me.PrintWidth = 7.114583!
        Me.Sections.Add(Me.GroupHeader1)
        Me.Sections.Add(Me.Detail)
        Me.Sections.Add(Me.GroupFooter1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule(resources.GetString("$this.StyleSheet"), "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: inherit; font-style: inherit; font-variant: inherit; font-weight: bold; font-si" &
            "ze: 16pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-style: italic; font-variant: inherit; font-weight: bold; f" &
            "ont-size: 14pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: inherit; font-style: inherit; font-variant: inherit; font-weight: bold; font-si" &
            "ze: 13pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading3", "Normal"))
        CType(Me.TextBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
#End Region

	''' <summary>
	''' Must be set before the report runs, because every detail row queries through it.
	''' </summary>
	Public Property Conn() As ADODB.Connection
		Get
			Return connobj
		End Get

		Set
			connobj = Value
		End Set
	End Property

	''' <summary>
	''' Runs as each detail row is formatted, when the bound fields already hold that row's values,
	''' so one query is issued per room.
	''' </summary>
	Private Sub Detail_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Detail.Format
		Dim Rum_ID As Long
		Dim Hyresobjekt_ID As Long
		Dim TempSQL As String

		Dim rs As ADODB.Recordset
		TempSQL = ""
		' Cleared first, so a room with no inspection prints blank instead
		' of the previous room's verdict.
		TextBox1.Text = ""
		Try
			' The hidden TextBox3 and TextBox4 carry this row's Hyresobjekt-ID and Rum-ID; their
			' text is converted to Long.
			Hyresobjekt_ID = TextBox3.Text
			Rum_ID = TextBox4.Text

			TempSQL = "SELECT Besiktning.[Hyresobjekt-ID], Besiktningsrum.[Rum-ID], Besiktning.Datum, Besiktningsrum.utlåtande"
			TempSQL = TempSQL & " FROM Besiktning INNER JOIN Besiktningsrum ON Besiktning.[Bes-ID] = Besiktningsrum.[Bes-ID]"
			' The Long IDs are concatenated into the SQL text, so Hyresobjekt-ID 12 and Rum-ID 3
			' give "=12" and "=3" in the filter.
			TempSQL = TempSQL & " WHERE (((Besiktning.[Hyresobjekt-ID])=" & Hyresobjekt_ID & ") AND ((Besiktningsrum.[Rum-ID])=" & Rum_ID & "))"
            ' The newest inspection sorts first, and only that first record is read.
            TempSQL = TempSQL & " ORDER BY Besiktning.Datum DESC;"


            rs = New ADODB.Recordset
			rs.Open(TempSQL, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
			' EOF is True at once when the room has no inspection, leaving TextBox1 empty.
			If rs.EOF = False Then
				If Not IsDBNull(rs.Fields("utlåtande").Value) Then
					' Only verdicts 1, 2 and 3 are printed; any other value leaves the field
					' blank.
					If rs.Fields("utlåtande").Value = 1 Then
						' The date is appended in parentheses in its default string form.
						TextBox1.Text = "1 - Bra (" & rs.Fields("Datum").Value & ")"
					End If
					If rs.Fields("utlåtande").Value = 2 Then
						TextBox1.Text = "2 - Godkänt (" & rs.Fields("Datum").Value & ")"
					End If
					If rs.Fields("utlåtande").Value = 3 Then
						TextBox1.Text = "3 - Dåligt (" & rs.Fields("Datum").Value & ")"
					End If
				End If
			End If
			' Closed on every row that reaches it, so each query's recordset is released before
			' the next row opens another.
			rs.Close()
			rs = Nothing

		Catch ex As Exception
			' Rethrows with the original stack, so a failed ID conversion or query reaches the
			' report engine.
			Throw
		End Try

	End Sub

End Class
