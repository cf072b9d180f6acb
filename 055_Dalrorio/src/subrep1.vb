''' <summary>
''' Renders the event history of one invoice as a subreport: a grey header row holds three column
''' labels, and a detail section holds three text boxes that each receive a multi-line string. The
''' designer-generated InitializeComponent lays out the sections and controls, and all data work
''' happens when Detail1 formats. Detail1_Format reads the two account codes that classify rows,
''' then walks the invoice rows in order. It turns each row into a date, an event text and a user
''' name, and appends them as one line to each text box. The aviserad and backad flags are local to
''' that handler, so a row's text can depend on the rows before it.
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Public Class subrep1
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' Must be set by the caller before the report runs. Both queries in Detail1_Format filter or
    ''' connect through aviid and conn.
    ''' </summary>
    Public aviid As Long = 0
    Public conn As ADODB.Connection = Nothing

    ''' <summary>
    ''' InitializeComponent creates Detail1 and the text boxes that Detail1_Format writes to, so it
    ''' must run here before the report is run.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' WithEvents is required for the Handles Detail1.Format clause on Detail1_Format to bind.
    ''' </summary>
    Private WithEvents Detail1 As GrapeCity.ActiveReports.SectionReportModel.Detail

    '''<summary>
    '''Required method for Designer support - do not modify
    '''the contents of this method with the code editor.
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(subrep1))
        Me.Detail1 = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.ReportHeader1 = New GrapeCity.ActiveReports.SectionReportModel.ReportHeader()
        Me.ReportFooter1 = New GrapeCity.ActiveReports.SectionReportModel.ReportFooter()
        Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label8 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.TextBox1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail1
        '
        Me.Detail1.ColumnSpacing = 0!
        Me.Detail1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.TextBox1, Me.TextBox2, Me.TextBox3})
        Me.Detail1.Height = 0.15625!
        Me.Detail1.Name = "Detail1"
        '
        'ReportHeader1
        '
        Me.ReportHeader1.BackColor = System.Drawing.Color.LightGray
        Me.ReportHeader1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label1, Me.Label2, Me.Label8})
        Me.ReportHeader1.Height = 0.15625!
        Me.ReportHeader1.Name = "ReportHeader1"
        '
        'ReportFooter1
        '
        Me.ReportFooter1.Height = 0!
        Me.ReportFooter1.Name = "ReportFooter1"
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
        Me.Label1.Height = 0.125!
        Me.Label1.HyperLink = Nothing
        Me.Label1.Left = 0!
        Me.Label1.Name = "Label1"
        Me.Label1.Style = "font-weight: bold; font-size: 8.25pt; "
        Me.Label1.Text = "Datum:"
        Me.Label1.Top = 0!
        Me.Label1.Width = 0.472441!
        '
        'Label2
        '
        Me.Label2.Border.BottomColor = System.Drawing.Color.Black
        Me.Label2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label2.Border.LeftColor = System.Drawing.Color.Black
        Me.Label2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label2.Border.RightColor = System.Drawing.Color.Black
        Me.Label2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label2.Border.TopColor = System.Drawing.Color.Black
        Me.Label2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label2.Height = 0.125!
        Me.Label2.HyperLink = Nothing
        Me.Label2.Left = 1.377953!
        Me.Label2.Name = "Label2"
        Me.Label2.Style = "font-weight: bold; font-size: 8.25pt; "
        Me.Label2.Text = "Händelse:"
        Me.Label2.Top = 0!
        Me.Label2.Width = 0.8267717!
        '
        'Label8
        '
        Me.Label8.Border.BottomColor = System.Drawing.Color.Black
        Me.Label8.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label8.Border.LeftColor = System.Drawing.Color.Black
        Me.Label8.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label8.Border.RightColor = System.Drawing.Color.Black
        Me.Label8.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label8.Border.TopColor = System.Drawing.Color.Black
        Me.Label8.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label8.Height = 0.125!
        Me.Label8.HyperLink = Nothing
        Me.Label8.Left = 4.291338!
        Me.Label8.Name = "Label8"
        Me.Label8.Style = "font-weight: bold; font-size: 8.25pt; "
        Me.Label8.Text = "Av:"
        Me.Label8.Top = 0!
        Me.Label8.Width = 0.472441!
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
        Me.TextBox1.Height = 0.1574803!
        Me.TextBox1.Left = 0!
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Style = ""
        Me.TextBox1.Top = 0!
        Me.TextBox1.Width = 1.259843!
        '
        'TextBox2
        '
        Me.TextBox2.Border.BottomColor = System.Drawing.Color.Black
        Me.TextBox2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox2.Border.LeftColor = System.Drawing.Color.Black
        Me.TextBox2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox2.Border.RightColor = System.Drawing.Color.Black
        Me.TextBox2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox2.Border.TopColor = System.Drawing.Color.Black
        Me.TextBox2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox2.Height = 0.1574803!
        Me.TextBox2.Left = 1.377953!
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Style = ""
        Me.TextBox2.Top = 0!
        Me.TextBox2.Width = 2.834646!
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
        Me.TextBox3.Height = 0.1574803!
        Me.TextBox3.Left = 4.291338!
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Style = ""
        Me.TextBox3.Top = 0!
        Me.TextBox3.Width = 1.496063!
        '
        'subrep1
        '
        Me.MasterReport = False
        Me.PageSettings.Margins.Bottom = 0!
        Me.PageSettings.Margins.Left = 0!
        Me.PageSettings.Margins.Right = 0!
        Me.PageSettings.Margins.Top = 0!
        Me.PageSettings.PaperHeight = 11.69!
        Me.PageSettings.PaperWidth = 8.27!
        Me.PrintWidth = 5.834646!
        Me.Sections.Add(Me.ReportHeader1)
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.ReportFooter1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; color: Black; font-fami" &
                    "ly: ""Verdana""; ddo-char-set: 204; font-size: 8pt; ", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold; ", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-size: 14pt; font-weight: bold; font-style: italic; ", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold; ", "Heading3", "Normal"))
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Friend WithEvents ReportHeader1 As GrapeCity.ActiveReports.SectionReportModel.ReportHeader
    Friend WithEvents ReportFooter1 As GrapeCity.ActiveReports.SectionReportModel.ReportFooter
    Friend WithEvents Label1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents Label8 As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' The three text boxes use the same Left offsets as the header labels (0, 1.377953 and
    ''' 4.291338 inches), so each column of lines sits under its label.
    ''' </summary>
    Friend WithEvents TextBox1 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents TextBox2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents TextBox3 As GrapeCity.ActiveReports.SectionReportModel.TextBox

    ''' <summary>
    ''' Builds the whole event list in one pass. Each event appends one line to each of the three
    ''' text boxes, so date, event and user stay aligned line by line.
    ''' </summary>
    Private Sub Detail1_Format(sender As Object, e As EventArgs) Handles Detail1.Format
        Dim SQL As String

        Dim rs As ADODB.Recordset
        Dim aviserad As Boolean = False
        Dim backad As Boolean = False

        Dim hfkonto As String = ""
        Dim fkkonto As String = ""

        ' Becomes True after the first invoicing row, so a later invoicing row leaves the event
        ' text unchanged.
        Dim ejförsta As Boolean = False
        Dim finns As Boolean = False
        ' Every appended value ends with this separator, so each text box always ends with a
        ' trailing line break.
        Dim newline As String = vbNewLine

        Dim avidatum As String = ""
        Dim haendelse As String = ""
        Dim kontor As String = ""

        ' Only the first row is read. HF is the rent account and FK is the rent-loss account used
        ' to classify every row. If the table is empty or the read throws, both stay empty and no
        ' row will match them.
        SQL = "SELECT Bokföringskonton.HF, Bokföringskonton.FK FROM Bokföringskonton;"
        rs = New ADODB.Recordset
        ' The numeric arguments are ADO's adOpenDynamic cursor type and adLockOptimistic lock
        ' type, and conn must already be open.
        rs.Open(SQL, conn, 2, 3)
        If Not rs.EOF Then
            Try
                hfkonto = rs.Fields("HF").Value
                fkkonto = rs.Fields("FK").Value
            Catch ex As Exception

            End Try

        End If
        ' rs is reused for the second query, so this recordset is closed and released first.
        rs.Close()
        rs = Nothing

        SQL = "SELECT Avirader.*, Användare.Namn"
        SQL += " FROM Avirader LEFT JOIN Användare ON Avirader.SkapadAv = Användare.[Användar-ID]"
        ' Rows are read in Avirad-ID order because the aviserad and backad flags carry state from
        ' one row to the next.
        SQL += " WHERE (((Avirader.[Avi-ID])=" & aviid & ")) ORDER BY [Avirad-ID];"
        rs = New ADODB.Recordset
        rs.Open(SQL, conn, 2, 3)
        Do While Not rs.EOF

            finns = True

            ' Each row starts from its own Datum. Only a reversed payment replaces it, and only
            ' for the second of its two lines.
            avidatum = rs.Fields("Datum").Value

            ' A row posted to the rent account with every flag zero is the invoicing. Only the
            ' first such row sets the event text.
            If rs.Fields("Konto1").Value = hfkonto And rs.Fields("betalning").Value = 0 And rs.Fields("kreditering").Value = 0 And rs.Fields("ångrad").Value = 0 And rs.Fields("återbetald").Value = 0 Then  ' aviserad
                ' aviserad is required by the Konto2 branch below, so a row that credits the rent
                ' account is only treated as a backout or payment after an invoicing row.
                aviserad = True
                If Not ejförsta Then
                    haendelse = "Avisering"
                End If
                ejförsta = True
            ElseIf rs.Fields("Konto2").Value = hfkonto And aviserad Then
                ' backad
                If rs.Fields("betalning").Value = 0 And rs.Fields("kreditering").Value = 0 And rs.Fields("ångrad").Value = 0 And rs.Fields("återbetald").Value = 0 Then
                    ' Marks the invoice as backed out and cancels aviserad, so later rows report
                    ' "Backad" until a payment or credit row changes the text.
                    backad = True
                    aviserad = False
                    haendelse = "Backad"
                Else

                    ' A payment or credit ends the backed-out state, so the checks below fall
                    ' through to an amount text instead of repeating "Backad".
                    If rs.Fields("betalning").Value = 1 Or rs.Fields("kreditering").Value = 1 Then backad = False
                    If rs.Fields("betalning").Value = 0 And rs.Fields("kreditering").Value = 0 And rs.Fields("ångrad").Value = 0 And rs.Fields("återbetald").Value = 0 And aviserad Then
                        haendelse = "Avisering"
                    ElseIf backad Then
                        haendelse = "Backad"
                    ElseIf rs.Fields("betalning").Value = 1 And rs.Fields("ångrad").Value = 1 Then
                        ' "##,##0" rounds to whole kronor and groups digits by the current
                        ' culture. For example, 1234.6 becomes "1,235" under en-US.
                        haendelse = "Betalning med " & Format(rs.Fields("Belopp1").Value, "##,##0") & " kr"

                        ' A payment flagged ångrad produces two lines. The payment is written here
                        ' with the row's Datum, and the reversal is written by the common block
                        ' further down.
                        If rs.Fields("Namn").Value IsNot DBNull.Value Then
                            kontor = rs.Fields("Namn").Value
                        Else
                            kontor = ""
                        End If
                        Me.TextBox1.Text += avidatum & newline
                        Me.TextBox2.Text += haendelse & newline
                        Me.TextBox3.Text += kontor & newline

                        ' The second line shows the row's Skapad value instead of Datum. aviserad
                        ' is cleared so later unmatched rows do not fall back to "Avisering".
                        avidatum = rs.Fields("Skapad").Value
                        haendelse = "Ångrad betalning med " & Format(rs.Fields("Belopp1").Value, "##,##0") & " kr"
                        aviserad = False
                    ElseIf rs.Fields("betalning").Value = 1 And rs.Fields("Konto1").Value = fkkonto Then
                        ' Reached only for payments not flagged ångrad, because that case is
                        ' tested first. A payment whose Konto1 is the FK account is reported as
                        ' rent loss, not as a plain payment.
                        haendelse = "Hyresförlust bokad med " & Format(rs.Fields("Belopp1").Value, "##,##0") & " kr"
                        aviserad = False
                    ElseIf rs.Fields("betalning").Value = 1 Then
                        ' Every amount text formats Belopp1 the same way and cancels aviserad, so
                        ' a following unmatched row is skipped unless backad is set.
                        haendelse = "Betalning med " & Format(rs.Fields("Belopp1").Value, "##,##0") & " kr"
                        aviserad = False
                    ElseIf rs.Fields("kreditering").Value = 1 Then
                        haendelse = "Kreditering med " & Format(rs.Fields("Belopp1").Value, "##,##0") & " kr"
                        aviserad = False
                    ElseIf rs.Fields("återbetald").Value = 1 Then
                        haendelse = "Återbetalning av " & Format(rs.Fields("Belopp1").Value, "##,##0") & " kr"
                        aviserad = False
                    End If

                End If

            ElseIf rs.Fields("Konto1").Value <> hfkonto And rs.Fields("Konto1").Value <> "" Then

                ' A row posted to any other non-empty account is classified like the Konto2 branch
                ' above. An empty Konto1 skips this branch and goes on to the later tests.
                If rs.Fields("betalning").Value = 1 Or rs.Fields("kreditering").Value = 1 Then backad = False
                ' In this branch an all-zero row that follows an invoicing row still reads
                ' "Avisering", because aviserad is still set.
                If rs.Fields("betalning").Value = 0 And rs.Fields("kreditering").Value = 0 And rs.Fields("ångrad").Value = 0 And rs.Fields("återbetald").Value = 0 And aviserad Then
                    haendelse = "Avisering"
                ElseIf backad Then
                    haendelse = "Backad"
                ElseIf rs.Fields("betalning").Value = 1 And rs.Fields("ångrad").Value = 1 Then
                    haendelse = "Betalning med " & Format(rs.Fields("Belopp1").Value, "##,##0") & " kr"

                    ' As in the Konto2 branch, the payment line gets the user name now, because
                    ' the common block later writes only the reversal line.
                    If rs.Fields("Namn").Value IsNot DBNull.Value Then
                        kontor = rs.Fields("Namn").Value
                    Else
                        kontor = ""
                    End If
                    Me.TextBox1.Text += avidatum & newline
                    Me.TextBox2.Text += haendelse & newline
                    Me.TextBox3.Text += kontor & newline

                    avidatum = rs.Fields("Skapad").Value
                    haendelse = "Ångrad betalning med " & Format(rs.Fields("Belopp1").Value, "##,##0") & " kr"
                    aviserad = False
                ElseIf rs.Fields("betalning").Value = 1 And rs.Fields("Konto1").Value = fkkonto Then
                    haendelse = "Hyresförlust bokad med " & Format(rs.Fields("Belopp1").Value, "##,##0") & " kr"
                    aviserad = False
                ElseIf rs.Fields("betalning").Value = 1 Then
                    haendelse = "Betalning med " & Format(rs.Fields("Belopp1").Value, "##,##0") & " kr"
                    aviserad = False
                ElseIf rs.Fields("kreditering").Value = 1 Then
                    haendelse = "Kreditering med " & Format(rs.Fields("Belopp1").Value, "##,##0") & " kr"
                    aviserad = False
                ElseIf rs.Fields("återbetald").Value = 1 Then
                    haendelse = "Återbetalning av " & Format(rs.Fields("Belopp1").Value, "##,##0") & " kr"
                    aviserad = False
                End If
            ElseIf rs.Fields("Konto1").Value = hfkonto And rs.Fields("återbetald").Value = 1 Then
                ' A refund on the rent account fails the first test because återbetald is 1. It
                ' only lands here if the Konto2 branch did not take it, that is, if Konto2 is not
                ' the rent account or aviserad was already cleared.
                haendelse = "Återbetalning av " & Format(rs.Fields("Belopp1").Value, "##,##0") & " kr"
                aviserad = False

            Else
                ' The row matched no known event, so it repeats the current state. If there is
                ' none, finns is cleared and the row is skipped.
                If aviserad Then
                    ' An unmatched row repeats the current state. For example, after an invoicing
                    ' row and then an unrelated row, both lines read "Avisering".
                    haendelse = "Avisering"
                ElseIf backad Then
                    haendelse = "Backad"
                Else
                    finns = False
                    avidatum = ""
                    haendelse = ""
                    kontor = ""
                End If

            End If

            ' finns is set True at the start of every row. Only the fallback branch above clears
            ' it.
            If finns Then
                ' With the LEFT JOIN, a row whose SkapadAv matches no user gets DBNull here. The
                ' empty string still adds a line, so the three columns keep the same line count.
                If rs.Fields("Namn").Value IsNot DBNull.Value Then
                    kontor = rs.Fields("Namn").Value
                Else
                    kontor = ""
                End If
                Me.TextBox1.Text += avidatum & newline
                Me.TextBox2.Text += haendelse & newline
                Me.TextBox3.Text += kontor & newline
            End If

            ' The loop ends at EOF. If there are no rows for aviid, the text boxes keep their
            ' initial text.
            rs.MoveNext()
        Loop
        ' The recordset is closed before the handler returns, so no cursor on conn is left open.
        rs.Close()
        rs = Nothing

    End Sub

End Class
