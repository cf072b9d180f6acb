' Builds a debit list as an ActiveReports section report. The bound rows are grouped by property,
' and for each rental-object row Detail_Format finds the contract in AvtColl by its hidden
' Avtals-ID and works out rent, supplements and VAT for datum's period. It gets those amounts in
' one of two ways: by pro-rating the contract's own rows, indexes and supplements, or, when
' visapåförsta is set, from the notice rows that Aviseratom builds. Aviseratom walks its range in
' one-month windows, queries contract rows and supplements over Conn through ÖppnaPoster, and
' merges them into one aviradColl. It calls Beräknadebiteringförperiod to price rent-free periods
' that are not free. Each row's sums feed per-property fields, which GroupHeader1_Format zeroes
' and GroupFooter1_Format prints.
Imports GrapeCity.ActiveReports

''' <summary>
''' Section report for the debit list. It has one group per property and one detail line per rental
''' object, showing rent, supplements, VAT and total. Conn, datum, AvtColl, progsettings and
''' progversion must be set before it runs.
''' </summary>
Public Class DebitListReport
    Inherits GrapeCity.ActiveReports.SectionReport
    ''' <summary>
    ''' Backing field of Conn. Detail_Format, Aviseratom and Beräknadebiteringförperiod all reach
    ''' the connection through the Conn property, not through this field, so both routes always see
    ''' the same object.
    ''' </summary>
    Dim connobj As ADODB.Connection
    Dim myver As String = ""
    ''' <summary>
    ''' Backing field of progversion. It stays Nothing until the caller assigns it, and
    ''' PageFooter_Format then appends an empty suffix to the version label, because concatenating
    ''' Nothing with &amp; yields an empty string.
    ''' </summary>
    Dim myversion As String
    ''' <summary>
    ''' Per-property totals, zeroed in GroupHeader1_Format and printed in GroupFooter1_Format.
    ''' </summary>
    Dim fabelopp As Double
    Dim famoms As Double
    Dim fatill As Double
    Dim fatotalt As Double
    ''' <summary>
    ''' Backing field of AvtColl. Detail_Format calls GetObjektFromID on this field directly. If it
    ''' was never set, that call throws inside the Try and the row keeps its cleared values, showing
    ''' a zero total and adding nothing to the property sums.
    ''' </summary>
    Private myavtcol As cl_skapa.AvtalCollection
    ''' <summary>
    ''' Backing field of datum. The page header, Detail_Format and the percentage branch of
    ''' Aviseratom all read From and Tom from it, so it must be assigned before the first page is
    ''' formatted.
    ''' </summary>
    Private myrepdat As Rapporter.Rapportdatum
    ''' <summary>
    ''' Per-row totals, zeroed at the start of every Detail_Format.
    ''' </summary>
    Dim avtbel As Double
    Dim avtmoms As Double
    Dim avttill As Double
    ''' <summary>
    ''' moms is a field, so the index VAT checks after each loop read the value left by that loop's
    ''' last row.
    ''' </summary>
    Dim moms As Double
    ''' <summary>
    ''' Scratch amount for the contract row or supplement being priced in Detail_Format. It is reset
    ''' at the top of the row and again at the top of each loop iteration, so an iteration that
    ''' matches no overlap case leaves it at zero and adds nothing.
    ''' </summary>
    Dim hyra As Double
    ''' <summary>
    ''' Backing field of visapåförsta. As a Boolean it starts False, so unless the caller sets the
    ''' property, every detail row takes the pro-rating path rather than the Aviseratom path.
    ''' </summary>
    Dim myvisapåförsta As Boolean
    ''' <summary>
    ''' Label1 sits in the page footer. PageHeader_Format writes a date text into it, but
    ''' PageFooter_Format builds its whole text again from scratch, adding the user name when there
    ''' is one. The footer's version is therefore the text that ends up on the page.
    ''' </summary>
    Private WithEvents Label1 As GrapeCity.ActiveReports.SectionReportModel.Label

    ''' <summary>
    ''' Public field rather than a property. PageFooter_Format dereferences it on every page without
    ''' a Nothing check, so a report run without it fails in the footer's Format event.
    ''' </summary>
    Public progsettings As cl_skapa.progsettings
    ''' <summary>
    ''' The five WithEvents sections are what the Handles clauses below attach to.
    ''' InitializeComponent adds them to Sections in print order: page header, group header, detail,
    ''' group footer, page footer.
    ''' </summary>
    Private WithEvents PageHeader As GrapeCity.ActiveReports.SectionReportModel.PageHeader
    Private WithEvents GroupHeader1 As GrapeCity.ActiveReports.SectionReportModel.GroupHeader
    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail
    Private WithEvents GroupFooter1 As GrapeCity.ActiveReports.SectionReportModel.GroupFooter
    Private WithEvents PageFooter As GrapeCity.ActiveReports.SectionReportModel.PageFooter
    ''' <summary>
    ''' Title label in the page header. PageHeader_Format replaces its designer text on every page
    ''' with the period text built from datum.From and datum.Tom.
    ''' </summary>
    Private Label As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Line As GrapeCity.ActiveReports.SectionReportModel.Line
    ''' <summary>
    ''' Bound to Fastighetsnummer in the group header. GroupHeader1_Format appends the hidden
    ''' TextBox3 value to it, so the printed heading reads number, comma, name.
    ''' </summary>
    Private TextBox As GrapeCity.ActiveReports.SectionReportModel.TextBox
    ''' <summary>
    ''' Hidden and bound to Fastighetsnamn. Its only role is to supply the property name that
    ''' GroupHeader1_Format joins onto the number in TextBox.
    ''' </summary>
    Private TextBox3 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private Label4 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label5 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label6 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label7 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label8 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label9 As GrapeCity.ActiveReports.SectionReportModel.Label
    ''' <summary>
    ''' TextBox1 and TextBox2 are bound to HONamn and HGNamn. TextBox4 to TextBox7 have no DataField
    ''' and are filled in code by Detail_Format, and TextBox8 is hidden and bound to Avtals-ID.
    ''' </summary>
    Private TextBox1 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox4 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox5 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox6 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox7 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox8 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    ''' <summary>
    ''' TextBox9 to TextBox12 in the group footer sit at the same Left and Width as TextBox4 to
    ''' TextBox7, so the property sums line up under the row columns for rent, supplements, VAT and
    ''' total.
    ''' </summary>
    Private TextBox9 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox10 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox11 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private TextBox12 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private Label10 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Line1 As GrapeCity.ActiveReports.SectionReportModel.Line
    ''' <summary>
    ''' Label2 and Label3 are page-footer labels. PageFooter_Format rewrites their text and
    ''' recomputes their Left on every page, so only their Width from the designer matters for
    ''' placement.
    ''' </summary>
    Private Label2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private Label3 As GrapeCity.ActiveReports.SectionReportModel.Label

    Public Sub New()
        ' The base SectionReport constructor runs before InitializeComponent, so the report exists
        ' before sections, page settings and the style sheet are attached to it. No data input is
        ' set here: Conn, datum, AvtColl and progsettings stay Nothing until assigned.
        MyBase.New()
        InitializeComponent()
    End Sub

    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DebitListReport))
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.TextBox1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox4 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox5 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox6 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox7 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox8 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.PageHeader = New GrapeCity.ActiveReports.SectionReportModel.PageHeader()
        Me.Label = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Line = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.PageFooter = New GrapeCity.ActiveReports.SectionReportModel.PageFooter()
        Me.Line1 = New GrapeCity.ActiveReports.SectionReportModel.Line()
        Me.Label2 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label3 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.GroupHeader1 = New GrapeCity.ActiveReports.SectionReportModel.GroupHeader()
        Me.TextBox = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label4 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label5 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label6 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label7 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label8 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label9 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.GroupFooter1 = New GrapeCity.ActiveReports.SectionReportModel.GroupFooter()
        Me.TextBox9 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox10 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox11 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.TextBox12 = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        Me.Label10 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label()
        CType(Me.TextBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TextBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.ColumnSpacing = 0.0!
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.TextBox1, Me.TextBox2, Me.TextBox4, Me.TextBox5, Me.TextBox6, Me.TextBox7, Me.TextBox8})
        Me.Detail.Height = 0.1875!
        Me.Detail.Name = "Detail"
        '
        'TextBox1
        '
        Me.TextBox1.Border.BottomColor = System.Drawing.Color.Black
        Me.TextBox1.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox1.Border.LeftColor = System.Drawing.Color.Black
        Me.TextBox1.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox1.Border.RightColor = System.Drawing.Color.Black
        Me.TextBox1.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox1.Border.TopColor = System.Drawing.Color.Black
        Me.TextBox1.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox1.DataField = "HONamn"
        Me.TextBox1.Height = 0.1770833!
        Me.TextBox1.Left = 0.0!
        Me.TextBox1.MultiLine = False
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Style = ""
        Me.TextBox1.Text = Nothing
        Me.TextBox1.Top = 0.0!
        Me.TextBox1.Width = 1.145833!
        '
        'TextBox2
        '
        Me.TextBox2.Border.BottomColor = System.Drawing.Color.Black
        Me.TextBox2.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox2.Border.LeftColor = System.Drawing.Color.Black
        Me.TextBox2.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox2.Border.RightColor = System.Drawing.Color.Black
        Me.TextBox2.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox2.Border.TopColor = System.Drawing.Color.Black
        Me.TextBox2.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox2.DataField = "HGNamn"
        Me.TextBox2.Height = 0.1770833!
        Me.TextBox2.Left = 1.230314!
        Me.TextBox2.MultiLine = False
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Style = ""
        Me.TextBox2.Text = Nothing
        Me.TextBox2.Top = 0.0!
        Me.TextBox2.Width = 1.739583!
        '
        'TextBox4
        '
        Me.TextBox4.Border.BottomColor = System.Drawing.Color.Black
        Me.TextBox4.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox4.Border.LeftColor = System.Drawing.Color.Black
        Me.TextBox4.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox4.Border.RightColor = System.Drawing.Color.Black
        Me.TextBox4.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox4.Border.TopColor = System.Drawing.Color.Black
        Me.TextBox4.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox4.Height = 0.1770833!
        Me.TextBox4.Left = 2.992619!
        Me.TextBox4.MultiLine = False
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Style = "text-align: right; "
        Me.TextBox4.Text = Nothing
        Me.TextBox4.Top = 0.0!
        Me.TextBox4.Width = 0.9479167!
        '
        'TextBox5
        '
        Me.TextBox5.Border.BottomColor = System.Drawing.Color.Black
        Me.TextBox5.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox5.Border.LeftColor = System.Drawing.Color.Black
        Me.TextBox5.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox5.Border.RightColor = System.Drawing.Color.Black
        Me.TextBox5.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox5.Border.TopColor = System.Drawing.Color.Black
        Me.TextBox5.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox5.Height = 0.1770833!
        Me.TextBox5.Left = 3.984989!
        Me.TextBox5.MultiLine = False
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Style = "text-align: right; "
        Me.TextBox5.Text = Nothing
        Me.TextBox5.Top = 0.0!
        Me.TextBox5.Width = 0.8854167!
        '
        'TextBox6
        '
        Me.TextBox6.Border.BottomColor = System.Drawing.Color.Black
        Me.TextBox6.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox6.Border.LeftColor = System.Drawing.Color.Black
        Me.TextBox6.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox6.Border.RightColor = System.Drawing.Color.Black
        Me.TextBox6.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox6.Border.TopColor = System.Drawing.Color.Black
        Me.TextBox6.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox6.Height = 0.1770833!
        Me.TextBox6.Left = 4.893288!
        Me.TextBox6.MultiLine = False
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Style = "text-align: right; "
        Me.TextBox6.Text = Nothing
        Me.TextBox6.Top = 0.0!
        Me.TextBox6.Width = 0.8645833!
        '
        'TextBox7
        '
        Me.TextBox7.Border.BottomColor = System.Drawing.Color.Black
        Me.TextBox7.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox7.Border.LeftColor = System.Drawing.Color.Black
        Me.TextBox7.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox7.Border.RightColor = System.Drawing.Color.Black
        Me.TextBox7.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox7.Border.TopColor = System.Drawing.Color.Black
        Me.TextBox7.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox7.Height = 0.1770833!
        Me.TextBox7.Left = 5.806015!
        Me.TextBox7.MultiLine = False
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Style = "text-align: right; "
        Me.TextBox7.Text = Nothing
        Me.TextBox7.Top = 0.0!
        Me.TextBox7.Width = 0.9791667!
        '
        'TextBox8
        '
        Me.TextBox8.Border.BottomColor = System.Drawing.Color.Black
        Me.TextBox8.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox8.Border.LeftColor = System.Drawing.Color.Black
        Me.TextBox8.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox8.Border.RightColor = System.Drawing.Color.Black
        Me.TextBox8.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox8.Border.TopColor = System.Drawing.Color.Black
        Me.TextBox8.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox8.DataField = "Avtals-ID"
        Me.TextBox8.Height = 0.09375!
        Me.TextBox8.Left = 1.052083!
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Style = ""
        Me.TextBox8.Text = "TextBox8"
        Me.TextBox8.Top = 0.02083333!
        Me.TextBox8.Visible = False
        Me.TextBox8.Width = 0.1875!
        '
        'PageHeader
        '
        Me.PageHeader.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label, Me.Line})
        Me.PageHeader.Height = 0.5729167!
        Me.PageHeader.Name = "PageHeader"
        '
        'Label
        '
        Me.Label.Border.BottomColor = System.Drawing.Color.Black
        Me.Label.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label.Border.LeftColor = System.Drawing.Color.Black
        Me.Label.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label.Border.RightColor = System.Drawing.Color.Black
        Me.Label.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label.Border.TopColor = System.Drawing.Color.Black
        Me.Label.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label.Height = 0.3229167!
        Me.Label.HyperLink = Nothing
        Me.Label.Left = 0.0!
        Me.Label.Name = "Label"
        Me.Label.Style = "ddo-char-set: 1; background-color: #8080FF; font-size: 16pt; font-family: Verdana" &
    "; "
        Me.Label.Text = "Debiteringslista"
        Me.Label.Top = 0.1417323!
        Me.Label.Width = 6.854167!
        '
        'Line
        '
        Me.Line.Border.BottomColor = System.Drawing.Color.Black
        Me.Line.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line.Border.LeftColor = System.Drawing.Color.Black
        Me.Line.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line.Border.RightColor = System.Drawing.Color.Black
        Me.Line.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line.Border.TopColor = System.Drawing.Color.Black
        Me.Line.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line.Height = 0.0!
        Me.Line.Left = 0.0!
        Me.Line.LineWeight = 1.0!
        Me.Line.Name = "Line"
        Me.Line.Top = 0.5511811!
        Me.Line.Width = 6.850394!
        Me.Line.X1 = 0.0!
        Me.Line.X2 = 6.850394!
        Me.Line.Y1 = 0.5511811!
        Me.Line.Y2 = 0.5511811!
        '
        'PageFooter
        '
        Me.PageFooter.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Line1, Me.Label2, Me.Label3, Me.Label1})
        Me.PageFooter.Height = 0.25!
        Me.PageFooter.Name = "PageFooter"
        '
        'Line1
        '
        Me.Line1.Border.BottomColor = System.Drawing.Color.Black
        Me.Line1.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line1.Border.LeftColor = System.Drawing.Color.Black
        Me.Line1.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line1.Border.RightColor = System.Drawing.Color.Black
        Me.Line1.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line1.Border.TopColor = System.Drawing.Color.Black
        Me.Line1.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line1.Height = 0.000327766!
        Me.Line1.Left = 0.0!
        Me.Line1.LineWeight = 1.0!
        Me.Line1.Name = "Line1"
        Me.Line1.Top = 0.0!
        Me.Line1.Width = 6.864583!
        Me.Line1.X1 = 0.0!
        Me.Line1.X2 = 6.864583!
        Me.Line1.Y1 = 0.000327766!
        Me.Line1.Y2 = 0.0!
        '
        'Label2
        '
        Me.Label2.Border.BottomColor = System.Drawing.Color.Black
        Me.Label2.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label2.Border.LeftColor = System.Drawing.Color.Black
        Me.Label2.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label2.Border.RightColor = System.Drawing.Color.Black
        Me.Label2.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label2.Border.TopColor = System.Drawing.Color.Black
        Me.Label2.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label2.Height = 0.15625!
        Me.Label2.HyperLink = Nothing
        Me.Label2.Left = 4.084646!
        Me.Label2.Name = "Label2"
        Me.Label2.Style = "text-align: right; font-size: 6.75pt; font-family: Verdana; "
        Me.Label2.Text = "Utskrivet från dinafastigheter ver 1.5"
        Me.Label2.Top = 0.02083333!
        Me.Label2.Width = 2.707021!
        '
        'Label3
        '
        Me.Label3.Border.BottomColor = System.Drawing.Color.Black
        Me.Label3.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label3.Border.LeftColor = System.Drawing.Color.Black
        Me.Label3.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label3.Border.RightColor = System.Drawing.Color.Black
        Me.Label3.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label3.Border.TopColor = System.Drawing.Color.Black
        Me.Label3.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label3.Height = 0.15625!
        Me.Label3.HyperLink = Nothing
        Me.Label3.Left = 3.208333!
        Me.Label3.Name = "Label3"
        Me.Label3.Style = "text-align: center; font-size: 8.25pt; font-family: Verdana; "
        Me.Label3.Text = "Sid 1"
        Me.Label3.Top = 0.03124999!
        Me.Label3.Width = 0.5564306!
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.TextBox, Me.TextBox3, Me.Label4, Me.Label5, Me.Label6, Me.Label7, Me.Label8, Me.Label9})
        Me.GroupHeader1.DataField = "Fastighets-ID"
        Me.GroupHeader1.Height = 0.3645833!
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'TextBox
        '
        Me.TextBox.Border.BottomColor = System.Drawing.Color.Black
        Me.TextBox.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox.Border.LeftColor = System.Drawing.Color.Black
        Me.TextBox.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox.Border.RightColor = System.Drawing.Color.Black
        Me.TextBox.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox.Border.TopColor = System.Drawing.Color.Black
        Me.TextBox.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox.DataField = "Fastighetsnummer"
        Me.TextBox.Height = 0.1722441!
        Me.TextBox.Left = 0.0!
        Me.TextBox.Name = "TextBox"
        Me.TextBox.Style = "ddo-char-set: 1; font-weight: bold; font-style: italic; font-size: 9pt; "
        Me.TextBox.Text = Nothing
        Me.TextBox.Top = 0.0!
        Me.TextBox.Width = 6.842028!
        '
        'TextBox3
        '
        Me.TextBox3.Border.BottomColor = System.Drawing.Color.Black
        Me.TextBox3.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox3.Border.LeftColor = System.Drawing.Color.Black
        Me.TextBox3.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox3.Border.RightColor = System.Drawing.Color.Black
        Me.TextBox3.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox3.Border.TopColor = System.Drawing.Color.Black
        Me.TextBox3.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox3.DataField = "Fastighetsnamn"
        Me.TextBox3.Height = 0.09842521!
        Me.TextBox3.Left = 4.429134!
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Style = ""
        Me.TextBox3.Text = Nothing
        Me.TextBox3.Top = 0.0!
        Me.TextBox3.Visible = False
        Me.TextBox3.Width = 0.3690945!
        '
        'Label4
        '
        Me.Label4.Border.BottomColor = System.Drawing.Color.Black
        Me.Label4.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label4.Border.LeftColor = System.Drawing.Color.Black
        Me.Label4.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label4.Border.RightColor = System.Drawing.Color.Black
        Me.Label4.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label4.Border.TopColor = System.Drawing.Color.Black
        Me.Label4.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label4.Height = 0.1476378!
        Me.Label4.HyperLink = Nothing
        Me.Label4.Left = 0.0!
        Me.Label4.Name = "Label4"
        Me.Label4.Style = "ddo-char-set: 1; font-weight: bold; "
        Me.Label4.Text = "Hyresobjekt:"
        Me.Label4.Top = 0.207349!
        Me.Label4.Width = 0.8858271!
        '
        'Label5
        '
        Me.Label5.Border.BottomColor = System.Drawing.Color.Black
        Me.Label5.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label5.Border.LeftColor = System.Drawing.Color.Black
        Me.Label5.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label5.Border.RightColor = System.Drawing.Color.Black
        Me.Label5.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label5.Border.TopColor = System.Drawing.Color.Black
        Me.Label5.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label5.Height = 0.1476378!
        Me.Label5.HyperLink = Nothing
        Me.Label5.Left = 1.230314!
        Me.Label5.Name = "Label5"
        Me.Label5.Style = "ddo-char-set: 1; font-weight: bold; "
        Me.Label5.Text = "Hyresgäst:"
        Me.Label5.Top = 0.207349!
        Me.Label5.Width = 0.8858271!
        '
        'Label6
        '
        Me.Label6.Border.BottomColor = System.Drawing.Color.Black
        Me.Label6.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label6.Border.LeftColor = System.Drawing.Color.Black
        Me.Label6.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label6.Border.RightColor = System.Drawing.Color.Black
        Me.Label6.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label6.Border.TopColor = System.Drawing.Color.Black
        Me.Label6.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label6.Height = 0.1476378!
        Me.Label6.HyperLink = Nothing
        Me.Label6.Left = 3.011811!
        Me.Label6.Name = "Label6"
        Me.Label6.Style = "ddo-char-set: 1; text-align: right; font-weight: bold; "
        Me.Label6.Text = "Hyra:"
        Me.Label6.Top = 0.207349!
        Me.Label6.Width = 0.9287243!
        '
        'Label7
        '
        Me.Label7.Border.BottomColor = System.Drawing.Color.Black
        Me.Label7.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label7.Border.LeftColor = System.Drawing.Color.Black
        Me.Label7.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label7.Border.RightColor = System.Drawing.Color.Black
        Me.Label7.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label7.Border.TopColor = System.Drawing.Color.Black
        Me.Label7.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label7.Height = 0.1476378!
        Me.Label7.HyperLink = Nothing
        Me.Label7.Left = 3.961613!
        Me.Label7.Name = "Label7"
        Me.Label7.Style = "ddo-char-set: 1; text-align: right; font-weight: bold; "
        Me.Label7.Text = "Tillägg:"
        Me.Label7.Top = 0.207349!
        Me.Label7.Width = 0.908793!
        '
        'Label8
        '
        Me.Label8.Border.BottomColor = System.Drawing.Color.Black
        Me.Label8.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label8.Border.LeftColor = System.Drawing.Color.Black
        Me.Label8.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label8.Border.RightColor = System.Drawing.Color.Black
        Me.Label8.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label8.Border.TopColor = System.Drawing.Color.Black
        Me.Label8.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label8.Height = 0.1476378!
        Me.Label8.HyperLink = Nothing
        Me.Label8.Left = 4.936351!
        Me.Label8.Name = "Label8"
        Me.Label8.Style = "ddo-char-set: 1; text-align: right; font-weight: bold; "
        Me.Label8.Text = "Moms:"
        Me.Label8.Top = 0.207349!
        Me.Label8.Width = 0.8215222!
        '
        'Label9
        '
        Me.Label9.Border.BottomColor = System.Drawing.Color.Black
        Me.Label9.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label9.Border.LeftColor = System.Drawing.Color.Black
        Me.Label9.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label9.Border.RightColor = System.Drawing.Color.Black
        Me.Label9.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label9.Border.TopColor = System.Drawing.Color.Black
        Me.Label9.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label9.Height = 0.1476378!
        Me.Label9.HyperLink = Nothing
        Me.Label9.Left = 5.796994!
        Me.Label9.Name = "Label9"
        Me.Label9.Style = "ddo-char-set: 1; text-align: right; font-weight: bold; "
        Me.Label9.Text = "Totalt:"
        Me.Label9.Top = 0.207349!
        Me.Label9.Width = 0.9881889!
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.TextBox9, Me.TextBox10, Me.TextBox11, Me.TextBox12, Me.Label10})
        Me.GroupFooter1.Height = 0.21875!
        Me.GroupFooter1.Name = "GroupFooter1"
        '
        'TextBox9
        '
        Me.TextBox9.Border.BottomColor = System.Drawing.Color.Black
        Me.TextBox9.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox9.Border.LeftColor = System.Drawing.Color.Black
        Me.TextBox9.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox9.Border.RightColor = System.Drawing.Color.Black
        Me.TextBox9.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox9.Border.TopColor = System.Drawing.Color.Black
        Me.TextBox9.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox9.Height = 0.1770833!
        Me.TextBox9.Left = 2.992619!
        Me.TextBox9.MultiLine = False
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Style = "text-align: right; "
        Me.TextBox9.Text = Nothing
        Me.TextBox9.Top = 0.0!
        Me.TextBox9.Width = 0.9479167!
        '
        'TextBox10
        '
        Me.TextBox10.Border.BottomColor = System.Drawing.Color.Black
        Me.TextBox10.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox10.Border.LeftColor = System.Drawing.Color.Black
        Me.TextBox10.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox10.Border.RightColor = System.Drawing.Color.Black
        Me.TextBox10.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox10.Border.TopColor = System.Drawing.Color.Black
        Me.TextBox10.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox10.Height = 0.1770833!
        Me.TextBox10.Left = 3.984989!
        Me.TextBox10.MultiLine = False
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Style = "text-align: right; "
        Me.TextBox10.Text = Nothing
        Me.TextBox10.Top = 0.0!
        Me.TextBox10.Width = 0.8854167!
        '
        'TextBox11
        '
        Me.TextBox11.Border.BottomColor = System.Drawing.Color.Black
        Me.TextBox11.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox11.Border.LeftColor = System.Drawing.Color.Black
        Me.TextBox11.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox11.Border.RightColor = System.Drawing.Color.Black
        Me.TextBox11.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox11.Border.TopColor = System.Drawing.Color.Black
        Me.TextBox11.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox11.Height = 0.1770833!
        Me.TextBox11.Left = 4.893288!
        Me.TextBox11.MultiLine = False
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Style = "text-align: right; "
        Me.TextBox11.Text = Nothing
        Me.TextBox11.Top = 0.0!
        Me.TextBox11.Width = 0.8645833!
        '
        'TextBox12
        '
        Me.TextBox12.Border.BottomColor = System.Drawing.Color.Black
        Me.TextBox12.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox12.Border.LeftColor = System.Drawing.Color.Black
        Me.TextBox12.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox12.Border.RightColor = System.Drawing.Color.Black
        Me.TextBox12.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox12.Border.TopColor = System.Drawing.Color.Black
        Me.TextBox12.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox12.Height = 0.1770833!
        Me.TextBox12.Left = 5.806015!
        Me.TextBox12.MultiLine = False
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Style = "text-align: right; "
        Me.TextBox12.Text = Nothing
        Me.TextBox12.Top = 0.0!
        Me.TextBox12.Width = 0.9791667!
        '
        'Label10
        '
        Me.Label10.Border.BottomColor = System.Drawing.Color.Black
        Me.Label10.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label10.Border.LeftColor = System.Drawing.Color.Black
        Me.Label10.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label10.Border.RightColor = System.Drawing.Color.Black
        Me.Label10.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label10.Border.TopColor = System.Drawing.Color.Black
        Me.Label10.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label10.Height = 0.1476378!
        Me.Label10.HyperLink = Nothing
        Me.Label10.Left = 1.1875!
        Me.Label10.Name = "Label10"
        Me.Label10.Style = "ddo-char-set: 0; text-align: right; font-weight: bold; font-style: italic; font-s" &
    "ize: 8.25pt; "
        Me.Label10.Text = "Summa fastighet:"
        Me.Label10.Top = 0.0!
        Me.Label10.Width = 1.739994!
        '
        'Label1
        '
        Me.Label1.Border.BottomColor = System.Drawing.Color.Black
        Me.Label1.Border.BottomStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label1.Border.LeftColor = System.Drawing.Color.Black
        Me.Label1.Border.LeftStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label1.Border.RightColor = System.Drawing.Color.Black
        Me.Label1.Border.RightStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label1.Border.TopColor = System.Drawing.Color.Black
        Me.Label1.Border.TopStyle = Global.GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label1.Height = 0.15625!
        Me.Label1.HyperLink = Nothing
        Me.Label1.Left = 0.0!
        Me.Label1.Name = "Label1"
        Me.Label1.Style = "font-size: 6.75pt; font-family: Verdana; "
        Me.Label1.Text = "Label1"
        Me.Label1.Top = 0.03124999!
        Me.Label1.Width = 3.125!
        '
        'DebitListReport
        '
        Me.MasterReport = False
        Me.PageSettings.DefaultPaperSize = False
        Me.PageSettings.Margins.Bottom = 0.39375!
        Me.PageSettings.Margins.Right = 0.1965278!
        Me.PageSettings.Margins.Top = 0.4097222!
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Portrait
        Me.PageSettings.PaperHeight = 11.69291!
        Me.PageSettings.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.PageSettings.PaperWidth = 8.268056!
        Me.PrintWidth = 6.874015!
        Me.Sections.Add(Me.PageHeader)
        Me.Sections.Add(Me.GroupHeader1)
        Me.Sections.Add(Me.Detail)
        Me.Sections.Add(Me.GroupFooter1)
        Me.Sections.Add(Me.PageFooter)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule((resources.GetString("$this.StyleSheet")), "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: inherit; font-style: inherit; font-variant: inherit; font-weight: bold; font" &
            "-size: 16pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-style: italic; font-variant: inherit; font-weight: bold; " &
            "font-size: 14pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: inherit; font-style: inherit; font-variant: inherit; font-weight: bold; font" &
            "-size: 13pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading3", "Normal"))
        CType(Me.TextBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TextBox12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    ''' <summary>
    ''' Contracts are looked up here by the hidden Avtals-ID of each detail row.
    ''' </summary>
    Public Property AvtColl() As cl_skapa.AvtalCollection
        Get
            AvtColl = myavtcol
        End Get
        Set(ByVal Value As cl_skapa.AvtalCollection)
            ' Only the reference is stored. The collection is searched once per detail row, so any
            ' Avtals-ID in the data source that it does not contain produces a row of zeroes
            ' rather than an error.
            myavtcol = Value
        End Set
    End Property
    ''' <summary>
    ''' Chooses between notice-period amounts from Aviseratom and pro-rating to the report period in
    ''' Detail_Format.
    ''' </summary>
    Public Property visapåförsta() As Boolean
        Get
            visapåförsta = myvisapåförsta
        End Get
        Set(ByVal Value As Boolean)
            myvisapåförsta = Value
        End Set
    End Property
    ''' <summary>
    ''' From and Tom are compared as strings, sliced with Substring(0, 4) for the year and
    ''' Substring(8, 2) for the day, and also parsed with CDate. The whole report therefore depends
    ''' on both being yyyy-MM-dd text that the current culture can parse.
    ''' </summary>
    Public Property datum() As Rapporter.Rapportdatum
        Get
            datum = myrepdat
        End Get
        Set(ByVal Value As Rapporter.Rapportdatum)
            myrepdat = Value
        End Set
    End Property
    ''' <summary>
    ''' This connection is used for the ADO queries and is handed to every index calculator.
    ''' </summary>
    Public Property Conn() As ADODB.Connection
        Get
            Conn = connobj
        End Get
        Set(ByVal Value As ADODB.Connection)
            ' Nothing in this class opens or closes the connection. It has to be open before the
            ' first detail row formats, because Detail_Format's calculators and the queries in
            ' Aviseratom and Beräknadebiteringförperiod run on it immediately.
            connobj = Value
        End Set
    End Property
    Public Property progversion() As String
        Get
            progversion = myversion
        End Get
        Set(ByVal Value As String)
            ' Stored as given and printed after the fixed prefix in Label2 on every page.
            myversion = Value
        End Set
    End Property

    ''' <summary>
    ''' datum must be set before the report runs; From and Tom are printed as stored.
    ''' </summary>
    Private Sub PageHeader_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader.Format
        ' Label1 belongs to the page footer, and PageFooter_Format assigns its whole text again.
        ' The date text written here is therefore replaced before the footer prints.
        Label1.Text = "Utskrivet " & DateTime.Now.ToShortDateString & " " & Date.Now.ToShortTimeString
        ' Concatenating datum.From and datum.Tom directly means the header shows them in their
        ' stored yyyy-MM-dd form, without any date formatting.
        Label.Text = "Debiteringlista för perioden " & datum.From & " till " & datum.Tom

    End Sub

    ''' <summary>
    ''' progsettings must be set before the report runs; only its CurrentUser may be Nothing.
    ''' </summary>
    Private Sub PageFooter_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter.Format
        ' The clock is read again for every page, so on a long run different pages can show
        ' different printing times.
        Label1.Text = "Utskrivet " & DateTime.Now.ToShortDateString & " " & System.DateTime.Now.ToShortTimeString
        If Not progsettings.CurrentUser Is Nothing Then
            Label1.Text = Label1.Text & " av " & progsettings.CurrentUser.Namn
        End If
        ' PageNumber is the base report's current page number, so each page prints its own number
        ' instead of the designer's fixed text.
        Label3.Text = "Sida " & PageNumber
        ' Centres the page number on the print width: 6.874 / 2 - 0.556 / 2 puts Left at about
        ' 3.159.
        Label3.Left = Me.PrintWidth / 2 - Label3.Width / 2
        ' The version text can grow, but Label2's Width stays as designed. Only Left is recomputed
        ' below, so the right edge of the label stays fixed at the printable edge.
        Label2.Text = "Utskrivet från dinafastigheter ver " & progversion
        ' Right-aligns the version text to the printable edge: 6.874 - 2.707 puts Left at about
        ' 4.167.
        Label2.Left = Me.PrintWidth - Label2.Width
    End Sub

    ''' <summary>
    ''' GroupHeader1 breaks on Fastighets-ID, so this runs once per property, and the rows must
    ''' arrive sorted by it or one property splits into several groups. TextBox3 is hidden and only
    ''' supplies the name appended after the number. The totals are zeroed here so the footer shows
    ''' this property alone.
    ''' </summary>
    Private Sub GroupHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupHeader1.Format
        ' Both text boxes are bound, so by this Format event they hold the group's first-row
        ' values. If the name is empty, the heading still ends with a comma and a space after the
        ' number.
        TextBox.Text = TextBox.Text & ", " & TextBox3.Text
        fabelopp = 0
        famoms = 0
        fatill = 0
        fatotalt = 0
    End Sub

    ''' <summary>
    ''' Runs once per data row after the bound fields are filled. It finds the row's contract and
    ''' computes rent into avtbel, supplements into avttill and VAT into avtmoms. It then writes
    ''' those three and their sum to TextBox4 to TextBox7 and adds them to the fields that
    ''' GroupFooter1_Format prints for the current property.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        Dim avt As cl_skapa.avtal
        ' Inclusive day count of the overlap between a contract row and the report period.
        ' DateDiff gives the difference, and the +1 counts both end days.
        Dim hyresdagar As Integer
        ' Created empty rather than left Nothing, so the For Each over it is valid when none of
        ' the frequency branches assigns it.
        Dim raknvardena As New Avisering.aviradColl
        ' The same controls and per-row totals serve every detail row, so they are cleared first.
        ' Without this, a row with no contract would show the previous row's figures.
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        ' Only the total column shows an explicit zero on rows without a matching contract. Rent,
        ' supplements and VAT are left blank.
        TextBox7.Text = "0,00 kr"
        hyra = 0
        moms = 0
        avtbel = 0
        avtmoms = 0
        avttill = 0
        ' Any exception while computing the row is swallowed. The property totals are updated only
        ' after all four amount texts have been written.
        Try
            ' TextBox8 is a hidden field bound to Avtals-ID. An empty value, or an ID with no
            ' match in myavtcol, leaves the row at the cleared values and adds nothing to the
            ' property totals.
            If TextBox8.Text <> "" Then
                ' The ID is passed as the text box's string. A failing lookup throws inside the
                ' Try, the row keeps its cleared values, and the property sums are left untouched.
                avt = myavtcol.GetObjektFromID(TextBox8.Text)


                If Not avt Is Nothing Then
                    ' With visapåförsta set, the amounts come from Aviseratom over the contract's
                    ' whole notice period starting at datum.From, instead of being pro-rated to
                    ' the report period. Monthly contracts are always billed. Quarterly ones are
                    ' billed only when From falls in month 1, 4, 7 or 10. Half-year and yearly
                    ' ones are billed only when Aviserafrom equals datum.From. In any other case
                    ' raknvardena stays empty and the row shows zero.
                    If visapåförsta Then
                        'Avisera objektet för hela perioden
                        'Kolla så att avtalet verkligen skall aviseras på denna dag
                        If avt.Avisätt.Månader = 1 Then
                            ' The end is From plus the period's months minus one day, turned back
                            ' into short-date text. A start on the 1st therefore ends on the last
                            ' day of the last month of the period.
                            raknvardena = Aviseratom(avt, datum.From, CDate(datum.From).AddMonths(1).AddDays(-1).ToShortDateString.ToString, 1)
                        ElseIf avt.Avisätt.Månader = 3 And _
                        (CDate(datum.From).Month = 1 Or CDate(datum.From).Month = 4 Or CDate(datum.From).Month = 7 Or CDate(datum.From).Month = 10) Then
                            ' Quarterly contracts get a three-month range from From. For example,
                            ' a From on the 1st of month 4 ends on the last day of month 6,
                            ' because AddMonths(3) reaches the 1st of month 7 and AddDays(-1)
                            ' steps back one day.
                            raknvardena = Aviseratom(avt, datum.From, CDate(datum.From).AddMonths(3).AddDays(-1).ToShortDateString.ToString, 1)
                        ElseIf avt.Avisätt.Månader = 6 And avt.Aviserafrom = datum.From Then
                            raknvardena = Aviseratom(avt, datum.From, CDate(datum.From).AddMonths(6).AddDays(-1).ToShortDateString.ToString, 1)
                        ElseIf avt.Avisätt.Månader = 12 And avt.Aviserafrom = datum.From Then
                            raknvardena = Aviseratom(avt, datum.From, CDate(datum.From).AddMonths(12).AddDays(-1).ToShortDateString.ToString, 1)
                        End If
                        ' If Aviseratom failed it returns Nothing. This loop then throws, and the
                        ' Try catches it before any total is updated.
                        For Each rknvarde As Avisering.avirad In raknvardena
                            ' Rows with tillid -1 (rent) and tillid 0 (index, percentage increase,
                            ' rent-free compensation) count as rent. Positive values are
                            ' Tilläggs-IDs and count as supplements. VAT from both kinds goes into
                            ' one column.
                            If rknvarde.tillid <= 0 Then
                                avtbel = avtbel + rknvarde.belopp
                                avtmoms = avtmoms + rknvarde.moms
                            Else
                                avttill = avttill + rknvarde.belopp
                                avtmoms = avtmoms + rknvarde.moms
                            End If
                        Next
                    Else
                        ' Each contract row is placed in one of four overlap cases against datum's
                        ' period: wholly inside, starting inside, ending inside, or spanning it.
                        ' String comparisons stand in for date comparisons because yyyy-MM-dd text
                        ' sorts in date order. Open ends are checked against the "____-__-__"
                        ' marker explicitly.
                        For Each rad As cl_skapa.avtalsrad In avt.Rader
                            ' Resetting both per row matters because moms is a field. A row that
                            ' matches no case must not carry the previous row's VAT into the index
                            ' check after the loop.
                            hyra = 0
                            moms = 0
                            'hela utanför
                            If rad.From >= datum.From And rad.From <= datum.Tom And rad.Tom >= datum.From And rad.Tom <= datum.Tom And rad.Tom <> "____-__-__" Then
                                ' Wholly inside the period: the days run from the row's own start
                                ' to its own end. A row from the 10th to the 24th counts 15 days.
                                hyresdagar = DateDiff(DateInterval.Day, CDate(rad.From), CDate(rad.Tom)) + 1
                                ' The pro-rating divisor is the day-of-month of datum.Tom, read
                                ' from characters 8-9 of its yyyy-MM-dd text. It equals the length
                                ' of the month only when Tom is a month end. Example: Belopp 6000,
                                ' avt.månader 3, 15 rent days and Tom on the 30th give (6000 / 3)
                                ' * (15 / 30) = 1000.
                                hyra = (rad.Belopp / avt.månader) * (hyresdagar / Val(datum.Tom.Substring(8, 2)))
                                'Början utanför
                            ElseIf rad.From > datum.From And rad.From < datum.Tom And (rad.Tom >= datum.Tom Or rad.Tom = "____-__-__") Then
                                ' Starts after From and runs to Tom or beyond, or is open-ended:
                                ' days from the row's start to Tom. Starting on the 16th with Tom
                                ' on the 30th gives 15 days.
                                hyresdagar = DateDiff(DateInterval.Day, CDate(rad.From), CDate(datum.Tom)) + 1
                                hyra = (rad.Belopp / avt.månader) * (hyresdagar / Val(datum.Tom.Substring(8, 2)))
                                'Slut utanför
                            ElseIf rad.Tom > datum.From And rad.Tom < datum.Tom And rad.Tom <> "____-__-__" And rad.From <= datum.From Then
                                ' Began on or before From and ends before Tom: days from From to
                                ' the row's end. From the 1st to an end on the 10th gives 10 days.
                                hyresdagar = DateDiff(DateInterval.Day, CDate(datum.From), CDate(rad.Tom)) + 1
                                hyra = (rad.Belopp / avt.månader) * (hyresdagar / Val(datum.Tom.Substring(8, 2)))
                                'Hela inom
                            ElseIf (rad.Tom >= datum.Tom Or rad.Tom = "____-__-__") And rad.From <= datum.From Then
                                ' Spans the whole period: a full period share without a day ratio.
                                ' Belopp 6000 with avt.månader 3 gives 2000.
                                hyra = rad.Belopp / avt.månader
                            End If
                            ' A row that matched no case, or priced to exactly zero, adds neither
                            ' rent nor VAT. Negative amounts still pass through this check and are
                            ' summed.
                            If hyra = 0 Then
                            Else
                                If rad.Momssats > 0 Then
                                    ' Momssats is a percentage, so 2000 at 25 gives 500. A rate of
                                    ' 0 or below leaves moms at 0, which also decides the index
                                    ' VAT check after the loop.
                                    moms = hyra * (rad.Momssats / 100)
                                End If
                                ' Fix(x + 0.5) rounds halves up for non-negative amounts, so each
                                ' row is rounded to whole kronor before it is summed: 333.5
                                ' becomes 334 and 333.49 becomes 333.
                                avtbel = avtbel + Fix(hyra + 0.5)
                                avtmoms = avtmoms + Fix(moms + 0.5)
                            End If
                        Next
                        ' Only one of index or percentage increase is applied. Either way the
                        ' yearly result is split by avt.månader and rounded half up before it is
                        ' added to rent.
                        If Not avt.index Is Nothing Then
                            Dim myclassindex As New cyvovel.IndexCalculator
                            Dim ut As Double
                            Dim månad As String
                            ' This year text is set again at the start of the type 1 branch and
                            ' replaced in the other branch, so each branch builds its own key.
                            månad = datum.From.Substring(0, 4)
                            ' The calculator reads through the report's connection, so the
                            ' connection is assigned before Räknauttillägg is called.
                            myclassindex.conn = Conn
                            ' For index type 1, the key passed to Räknauttillägg is a year plus a
                            ' quarter code taken from datum.From. Months 1-3 use the previous year
                            ' followed by "X". Months 4-6 use the same year followed by "1",
                            ' months 7-9 "4" and months 10-12 "7". Other types pass the previous
                            ' year alone. Example: a From in month 5 of year Y gives "Y1".
                            If avt.index.Typ = 1 Then
                                månad = datum.From.Substring(0, 4)
                                If CDate(datum.From).Month < 4 Then
                                    ' The Integer year becomes a String on assignment, so the
                                    ' suffix is appended to its digits.
                                    månad = CDate(datum.From).Year - 1
                                    månad = månad & "X"
                                ElseIf CDate(datum.From).Month < 7 Then
                                    månad = månad & "1"
                                ElseIf CDate(datum.From).Month < 10 Then
                                    månad = månad & "4"
                                ElseIf CDate(datum.From).Month < 13 Then
                                    månad = månad & "7"

                                End If

                            Else
                                månad = CDate(datum.From).Year - 1
                            End If


                            ut = myclassindex.Räknauttillägg(avt.index, månad)
                            ' Example: ut 1200 with avt.månader 3 adds Fix(400 + 0.5) = 400 to
                            ' rent, while ut 1201.5 adds Fix(400.5 + 0.5) = 401.
                            avtbel = avtbel + Fix((ut / avt.månader) + 0.5)
                            ' moms still holds the value left by the last rent row of the loop
                            ' above. Index VAT is therefore added only if that row carried VAT,
                            ' and then at a fixed 0.25 of the index amount per avt.månader.
                            If moms > 0 Then
                                avtmoms = avtmoms + Fix((ut / avt.månader) * 0.25 + 0.5)
                            End If

                        ElseIf Not avt.procuppr Is Nothing Then
                            ' The percentage increase is applied only when the contract has no
                            ' index, so the two never add together for the same contract here.
                            Dim myclassuppr As New cyvovel.IndexCalculator
                            Dim ut As Double
                            myclassuppr.conn = Conn
                            ' The whole contract and datum.From go to the calculator, which
                            ' returns one amount. That amount is then split and rounded exactly as
                            ' the index amount is.
                            ut = myclassuppr.Räknautprocenttillägg(avt, datum.From)
                            avtbel = avtbel + Fix((ut / avt.månader) + 0.5)
                            If moms > 0 Then
                                avtmoms = avtmoms + Fix((ut / avt.månader) * 0.25 + 0.5)
                            End If

                        End If
                        ' Supplements use the same four overlap cases and day divisor as the
                        ' contract rows. Their amounts go to avttill, their VAT rate comes from
                        ' Procent, and each may carry its own index.
                        For Each rad As cl_skapa.tillägg In avt.Tillägg
                            hyra = 0
                            moms = 0
                            'hela utanför
                            If rad.From >= datum.From And rad.From <= datum.Tom And rad.Tom >= datum.From And rad.Tom <= datum.Tom And rad.Tom <> "____-__-__" Then
                                hyresdagar = DateDiff(DateInterval.Day, CDate(rad.From), CDate(rad.Tom)) + 1
                                hyra = (rad.Belopp / avt.månader) * (hyresdagar / Val(datum.Tom.Substring(8, 2)))
                                'Början utanför
                            ElseIf rad.From > datum.From And rad.From < datum.Tom And (rad.Tom >= datum.Tom Or rad.Tom = "____-__-__") Then
                                hyresdagar = DateDiff(DateInterval.Day, CDate(rad.From), CDate(datum.Tom)) + 1
                                hyra = (rad.Belopp / avt.månader) * (hyresdagar / Val(datum.Tom.Substring(8, 2)))
                                'Slut utanför
                            ElseIf rad.Tom > datum.From And rad.Tom < datum.Tom And rad.Tom <> "____-__-__" And rad.From <= datum.From Then
                                hyresdagar = DateDiff(DateInterval.Day, CDate(datum.From), CDate(rad.Tom)) + 1

                                hyra = (rad.Belopp / avt.månader) * (hyresdagar / Val(datum.Tom.Substring(8, 2)))
                                'Hela inom
                            ElseIf (rad.Tom >= datum.Tom Or rad.Tom = "____-__-__") And rad.From <= datum.From Then
                                ' Spans the whole period: Belopp divided by avt.månader, the same
                                ' share a rent row would get.
                                hyra = rad.Belopp / avt.månader
                            End If
                            If hyra = 0 Then
                            Else
                                'Här har jag ett lite stort problem, vi kan ha negativ avi när det gäller tilläggsrader
                                If rad.engång = -1 Then
                                    ' A one-off supplement (engång = -1) is charged at its full
                                    ' Belopp instead of the pro-rated amount. This happens only in
                                    ' a period where the overlap cases produced a non-zero amount.
                                    hyra = rad.Belopp
                                End If
                                ' Supplements can be negative. Positive amounts round half up and
                                ' negative ones round half away from zero, so 2.5 becomes 3 and
                                ' -2.5 becomes -3. VAT is taken from the already rounded amount
                                ' and keeps its sign.
                                If hyra >= 0 Then
                                    hyra = Fix(hyra + 0.5)
                                    If rad.Procent > 0 Then
                                        ' moms was reset to 0 for this supplement, so this is the
                                        ' supplement's own VAT, rounded half up. For example, 400
                                        ' at 25 percent gives Fix(100 + 0.5) = 100.
                                        moms = moms + Fix(hyra * (rad.Procent / 100) + 0.5)
                                    End If
                                Else
                                    hyra = Fix(hyra - 0.5)
                                    If rad.Procent > 0 Then
                                        ' Negative supplements round their VAT half away from zero
                                        ' and keep the sign. For example, -400 at 25 percent gives
                                        ' Fix(-100 - 0.5) = -100, so a credit lowers the VAT
                                        ' column.
                                        moms = moms + Fix(hyra * (rad.Procent / 100) - 0.5)
                                    End If
                                End If

                                ' The rounded supplement, positive or negative, goes into avttill,
                                ' so a credit reduces both the supplements column and the row
                                ' total.
                                avttill = avttill + hyra
                                avtmoms = avtmoms + moms

                            End If
                            ' A supplement's own index is added to supplements, not to rent. It
                            ' uses the same key rules as the contract index and is split by the
                            ' contract's avt.månader.
                            If rad.index Is Nothing Then
                            Else
                                Dim myclassindex As New cyvovel.IndexCalculator
                                Dim ut As Double
                                Dim månad As String
                                månad = datum.From.Substring(0, 4)
                                myclassindex.conn = Conn
                                If rad.index.Typ = 1 Then
                                    månad = datum.From.Substring(0, 4)
                                    If CDate(datum.From).Month < 4 Then
                                        månad = CDate(datum.From).Year - 1
                                        månad = månad & "X"
                                    ElseIf CDate(datum.From).Month < 7 Then
                                        månad = månad & "1"
                                    ElseIf CDate(datum.From).Month < 10 Then
                                        månad = månad & "4"
                                    ElseIf CDate(datum.From).Month < 13 Then
                                        månad = månad & "7"

                                    End If

                                Else
                                    månad = CDate(datum.From).Year - 1
                                End If


                                ut = myclassindex.Räknauttillägg(rad.index, månad)
                                ' As with the contract index, ut is divided by avt.månader and
                                ' rounded half up. For example, 600 over 3 adds 200 to
                                ' supplements.
                                avttill = avttill + Fix((ut / avt.månader) + 0.5)
                                ' Here moms is this supplement row's own VAT, so the index VAT
                                ' follows whether the supplement it belongs to had VAT.
                                If moms > 0 Then
                                    avtmoms = avtmoms + Fix((ut / avt.månader) * 0.25 + 0.5)
                                End If

                            End If
                        Next
                    End If

                    ' Format with "##,##0" rounds to a whole number and groups thousands with the
                    ' current culture's separator. For example, 1234.6 shows as 1,235 under a
                    ' comma-grouping culture.
                    TextBox4.Text = Format(avtbel, "##,##0") & " kr"
                    TextBox5.Text = Format(avttill, "##,##0") & " kr"
                    TextBox6.Text = Format(avtmoms, "##,##0") & " kr"
                    ' The total formats the sum of the three unrounded values. On the Aviseratom
                    ' path, where the amounts carry decimals, it can differ by one from adding the
                    ' three printed figures.
                    TextBox7.Text = Format(avtbel + avttill + avtmoms, "##,##0") & " kr"
                    ' These per-property sums are printed by GroupFooter1_Format and zeroed by
                    ' GroupHeader1_Format.
                    fabelopp = fabelopp + avtbel
                    fatill = fatill + avttill
                    famoms = famoms + avtmoms
                    fatotalt = fatotalt + avtbel + avttill + avtmoms
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Binds each value, in order, to the next "?" in sql as Unicode text, so values must follow
    ''' the placeholder order. The size is at least 1 so that an empty string still gets a valid
    ''' variable-length parameter. The caller closes the returned recordset.
    ''' </summary>
    Private Function ÖppnaPoster(ByVal sql As String, ByVal anslutning As ADODB.Connection, ByVal ParamArray värden() As String) As ADODB.Recordset
        Dim kommando As New ADODB.Command
        kommando.ActiveConnection = anslutning
        kommando.CommandText = sql
        ' Values are appended in the order given. The number of values has to match the number of
        ' "?" placeholders in sql, or the command fails when the recordset opens.
        For Each värde As String In värden
            kommando.Parameters.Append(kommando.CreateParameter(, ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(Len(värde), 1), värde))
        Next
        Dim poster As New ADODB.Recordset
        ' The command becomes the recordset's source with a dynamic, optimistic-locked cursor.
        ' Callers in this class only move forward with MoveNext and then close it.
        poster.Open(kommando, , ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Return poster
    End Function

    ''' <summary>
    ''' Returns what the contract bills for from..tom as a whole number of kronor. It covers rent
    ''' rows and supplements pro-rated by day, plus the index or the coming index. Both dates are
    ''' yyyy-MM-dd text. Aviseratom uses it to price rent-free periods that are not free.
    ''' </summary>
    Public Function Beräknadebiteringförperiod(ByVal avt As cl_skapa.avtal, ByVal dgr() As String, ByVal from As String, ByVal tom As String) As Double
        Dim dina As String = ""
        Dim MyRec As ADODB.Recordset
        Dim myACount As Double
        Dim hittat As Boolean
        Dim mystartdate As String
        Dim myslutdate As String = ""
        Dim hyrahela As Boolean
        Dim daggrej As Double
        Dim avi As Double
        Dim totalavi As Double = 0
        Dim hyresdagar As Integer
        Dim ut As Double
        ' tom also supplies the day divisor for every case below, through Substring(8, 2). A range
        ' ending on the 31st divides day counts by 31.
        mystartdate = from
        myslutdate = tom
        ' The contract and rental object IDs are joined into the SQL text as numbers, and only the
        ' four dates go in as parameters through ÖppnaPoster.
        dina = "SELECT Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtal.Aviadress, Avtal.Avisätt, Avtal.[Hyresgäst-ID], Avtalsrader.Fromdatum, Avtalsrader.Tomdatum, Avtalsrader.Belopp, " & _
            "Avtalsrader.Moms, Avtalsrader.Momssats, Avtal.bgpg, Hyresgäster.Namn, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort, Fastigheter.Kst, " & _
            "Fastighetsägare.Bolag"
        ' Fastigheter, Fastighetsägare, Kategorier and Avtalsrader are joined with INNER JOIN. A
        ' contract missing any of those links returns no rows here and contributes no rent to the
        ' result.
        dina = dina & " FROM ((((((Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) LEFT JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) LEFT JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN Avtalsrader ON Avtal.[Avtals-ID] = Avtalsrader.[Avtals-ID]"
        dina = dina & " WHERE (((Hyresobjekt.[HyresObjekt-ID])=" & avt.Hyresobjekt.HyresobjektID & ") " & _
                "AND ((Avtal.[Avtals-ID])=" & avt.ID & ") " & _
                "AND ((Avtalsrader.Fromdatum)<=?) " & _
                "AND ((Avtalsrader.Tomdatum)>=? " & _
                "Or (Avtalsrader.Tomdatum)='____-__-__') " & _
                "AND ((Avtal.Fromdatum)<=?) " & _
                "AND ((Avtal.Tomdatum)>=? " & _
                "Or (Avtal.Tomdatum)='____-__-__'))"
        dina = dina & " ORDER BY Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtalsrader.Fromdatum;"
        ' The placeholders are filled in order: row Fromdatum <= tom, row Tomdatum >= from,
        ' contract Fromdatum <= tom, contract Tomdatum >= from. Only rows and contracts that
        ' overlap the range are read.
        MyRec = ÖppnaPoster(dina, Conn, tom, from, tom, from)
        ' Each returned row is pro-rated in one of four cases and summed into totalavi without
        ' rounding. Rounding happens once, at the end of the function.
        Do While MyRec.EOF = False
            'Detta batch behandlas A
            hittat = False
            ' hittat is never set to True in this function, so every row is processed.
            If hittat = False Then
                hyrahela = False
                ' daggrej is reset for each row, so a row that falls through to hyrahela
                ' contributes nothing even though daggrej is shared with the index step below.
                daggrej = 0

                'Behandla Baraposter

                If MyRec.Fields("Fromdatum").Value > mystartdate And MyRec.Fields("Fromdatum").Value < myslutdate And MyRec.Fields("Tomdatum").Value > mystartdate And MyRec.Fields("Tomdatum").Value <= myslutdate And MyRec.Fields("Tomdatum").Value <> "____-__-__" Then 'hela utanför
                    ' Here the row must start strictly after from and end on or before tom. A row
                    ' from the 10th to the 19th counts 10 days inclusive.
                    hyresdagar = DateDiff(DateInterval.Day, CDate(MyRec.Fields("Fromdatum").Value), CDate(MyRec.Fields("Tomdatum").Value)) + 1
                    ' Rent Belopp is divided by 12 here, not by avt.månader as in Detail_Format.
                    ' Example: 12000 / 12 * (10 / 31) gives about 322.58.
                    daggrej = (MyRec.Fields("Belopp").Value / 12) * (hyresdagar / Val(myslutdate.Substring(8, 2)))
                ElseIf MyRec.Fields("Fromdatum").Value > mystartdate And MyRec.Fields("Fromdatum").Value <= myslutdate And (MyRec.Fields("Tomdatum").Value >= myslutdate Or MyRec.Fields("Tomdatum").Value = "____-__-__") Then 'Början utanför
                    ' Starts after from and on or before tom, and runs to tom or beyond or is
                    ' open-ended: days from the row's start to tom.
                    hyresdagar = DateDiff(DateInterval.Day, CDate(MyRec.Fields("Fromdatum").Value), CDate(myslutdate)) + 1
                    daggrej = (MyRec.Fields("Belopp").Value / 12) * (hyresdagar / Val(myslutdate.Substring(8, 2)))
                ElseIf MyRec.Fields("Tomdatum").Value > mystartdate And MyRec.Fields("Tomdatum").Value <= myslutdate And MyRec.Fields("Tomdatum").Value <> "____-__-__" And MyRec.Fields("Fromdatum").Value <= mystartdate Then 'Slut utanför
                    ' Started on or before from and ends after from but not after tom: days from
                    ' from to the row's end. From the 1st to the 10th gives 10 days.
                    hyresdagar = DateDiff(DateInterval.Day, CDate(mystartdate), CDate(MyRec.Fields("Tomdatum").Value)) + 1
                    daggrej = (MyRec.Fields("Belopp").Value / 12) * (hyresdagar / Val(myslutdate.Substring(8, 2)))
                ElseIf (MyRec.Fields("Tomdatum").Value >= myslutdate Or MyRec.Fields("Tomdatum").Value = "____-__-__") And MyRec.Fields("Fromdatum").Value <= mystartdate Then 'Hela inom
                    ' Covers the whole range: a flat twelfth of Belopp, whatever the length of the
                    ' range. 12000 gives 1000.
                    daggrej = MyRec.Fields("belopp").Value / 12
                Else
                    ' A row matching none of the four cases is only flagged, so it is skipped in
                    ' the sum below.
                    hyrahela = True
                End If

                'Behandla bara denna
                If hyrahela = False Then
                    totalavi = totalavi + daggrej
                End If
            End If
            MyRec.MoveNext()
        Loop
        ' Closed here because MyRec is reused for the supplement query further down.
        MyRec.Close()
        MyRec = Nothing
        If avt.index Is Nothing Then
        Else
            Dim myclassindex As New cyvovel.IndexCalculator
            myclassindex.conn = Conn
            ' LäsKPI is called before Räknauttillägg in this function. The result ut is treated as
            ' a yearly amount, and a twelfth of it is scaled by days below.
            myclassindex.LäsKPI()
            ut = myclassindex.Räknauttillägg(avt.index, "")
            hyrahela = False
            ' These are the same four overlap cases as for rows, tested on the index's own from
            ' and tom. Example: an index covering the whole range with ut 1200 adds 100.
            If avt.index.from > mystartdate.ToString And avt.index.from < myslutdate.ToString And (avt.index.tom > mystartdate.ToString And avt.index.tom <= myslutdate.ToString And avt.index.tom <> "____-__-__") Then ' hela innan
                hyresdagar = DateDiff(DateInterval.Day, CDate(avt.index.from), CDate(avt.index.tom)) + 1
                daggrej = (ut / 12) * (hyresdagar / Val(myslutdate.ToString.Substring(8, 2)))
            ElseIf avt.index.from > mystartdate.ToString And avt.index.from < myslutdate.ToString And (avt.index.tom > myslutdate.ToString Or avt.index.tom = "____-__-__") Then 'börjar igenom
                hyresdagar = DateDiff(DateInterval.Day, CDate(avt.index.from), CDate(myslutdate)) + 1
                daggrej = (ut / 12) * (hyresdagar / Val(myslutdate.ToString.Substring(8, 2)))
            ElseIf avt.index.tom > mystartdate.ToString And avt.index.tom <= myslutdate.ToString And avt.index.tom <> "____-__-__" And avt.index.from <= mystartdate.ToString Then 'slutar igenom
                hyresdagar = DateDiff(DateInterval.Day, CDate(mystartdate), CDate(avt.index.tom)) + 1
                daggrej = (ut / 12) * (hyresdagar / Val(myslutdate.ToString.Substring(8, 2)))
            ElseIf (avt.index.tom > myslutdate.ToString Or avt.index.tom = "____-__-__") And avt.index.from <= mystartdate.ToString Then 'pågår alltig
                daggrej = ut / 12
            Else
                ' When the current index does not overlap the range, kommandeindex is tried with
                ' the same four cases. With neither, nothing is added.
                hyrahela = False
                If avt.kommandeindex Is Nothing Then
                    hyrahela = True
                Else
                    ut = myclassindex.Räknauttillägg(avt.kommandeindex, "")
                    If avt.kommandeindex.from > mystartdate.ToString And avt.kommandeindex.from < myslutdate.ToString And (avt.kommandeindex.tom > mystartdate.ToString And avt.kommandeindex.tom <= myslutdate.ToString And avt.kommandeindex.tom <> "____-__-__") Then
                        hyresdagar = DateDiff(DateInterval.Day, CDate(avt.kommandeindex.from), CDate(avt.kommandeindex.tom)) + 1
                        daggrej = (ut / 12) * (hyresdagar / Val(myslutdate.ToString.Substring(8, 2)))
                    ElseIf avt.kommandeindex.from > mystartdate.ToString And avt.kommandeindex.from < myslutdate.ToString And (avt.kommandeindex.tom > myslutdate.ToString Or avt.kommandeindex.tom = "____-__-__") Then
                        hyresdagar = DateDiff(DateInterval.Day, CDate(avt.kommandeindex.from), CDate(myslutdate)) + 1
                        daggrej = (ut / 12) * (hyresdagar / Val(myslutdate.ToString.Substring(8, 2)))
                    ElseIf avt.kommandeindex.tom > mystartdate.ToString And avt.kommandeindex.tom <= myslutdate.ToString And avt.kommandeindex.tom <> "____-__-__" And avt.kommandeindex.from <= mystartdate.ToString Then
                        hyresdagar = DateDiff(DateInterval.Day, CDate(mystartdate), CDate(avt.kommandeindex.tom)) + 1
                        daggrej = (ut / 12) * (hyresdagar / Val(myslutdate.ToString.Substring(8, 2)))
                    ElseIf (avt.kommandeindex.tom > myslutdate.ToString Or avt.kommandeindex.tom = "____-__-__") And avt.kommandeindex.from <= mystartdate.ToString Then
                        daggrej = (ut / 12)
                    Else
                        hyrahela = True
                    End If
                End If
            End If
            ' The index share, current or coming, is added once per call, after all rent rows have
            ' been summed.
            If hyrahela = False Then
                totalavi = totalavi + daggrej
            End If
        End If
        'Behandla Tilläggsposter
        dina = "SELECT Avtal.[Avtals-ID], Tillägg.[Tilläggs-ID], Tillägg.Fromdatum AS TillFrom, Tillägg.Tomdatum AS TillTom, Tillägg.Belopp AS Tillbelopp, " & _
                "Tillägg.Momssats AS TillMomssats, Tillägg.Text, Tillägg.Konto AS TillKonto, Tillägg.Ordningstal, Tillägg.Engångsbelopp, Tillägg.period"
        dina = dina & " FROM Avtal LEFT JOIN Tillägg ON Avtal.[Avtals-ID] = Tillägg.[Avtals-ID]"
        dina = dina & " WHERE (((Avtal.[Avtals-ID])=" & avt.ID & ") " & _
                     "AND ((Tillägg.Fromdatum)<=?) " & _
                     "AND ((Tillägg.Tomdatum)>=? " & _
                     "Or (Tillägg.Tomdatum)='____-__-__'))"
        dina = dina & " ORDER BY Avtal.[Avtals-ID], Tillägg.Fromdatum, Tillägg.Ordningstal;"

        ' The placeholders are filled in order: Fromdatum <= tom, Tomdatum >= from. The conditions
        ' on Tillägg columns drop contracts without supplements despite the LEFT JOIN.
        MyRec = ÖppnaPoster(dina, Conn, tom, from)
        Do While MyRec.EOF = False
            If hittat = False Then
                'Detta batch behandlas A
                ut = 0
                ' ut, which held the index result above, is reused here as the per-row supplement
                ' share and reset for each row.
                hyrahela = False
                ' Unlike the rent rows above, this first case uses inclusive bounds on both ends.
                ' A supplement covering exactly the 1st to the 31st of a range ending on the 31st
                ' gives 31 / 31, the full period share.
                If MyRec.Fields("TillFrom").Value >= mystartdate And MyRec.Fields("TillFrom").Value <= myslutdate And MyRec.Fields("TillTom").Value >= mystartdate And MyRec.Fields("TillTom").Value <= myslutdate And MyRec.Fields("TillTom").Value <> "____-__-__" Then 'hela utanför
                    hyresdagar = DateDiff(DateInterval.Day, CDate(MyRec.Fields("TillFrom").Value), CDate(MyRec.Fields("TillTom").Value)) + 1
                    ' Supplement Belopp is divided by the row's own period column rather than by
                    ' 12.
                    ut = (MyRec.Fields("TillBelopp").Value / MyRec.Fields("period").Value) * (hyresdagar / Val(myslutdate.Substring(8, 2)))
                ElseIf MyRec.Fields("TillFrom").Value > mystartdate And MyRec.Fields("TillFrom").Value < myslutdate And (MyRec.Fields("TillTom").Value > myslutdate Or MyRec.Fields("TillTom").Value = "____-__-__") Then 'Början utanför
                    hyresdagar = DateDiff(DateInterval.Day, CDate(MyRec.Fields("TillFrom").Value), CDate(myslutdate)) + 1
                    ut = (MyRec.Fields("TillBelopp").Value / MyRec.Fields("period").Value) * (hyresdagar / Val(myslutdate.Substring(8, 2)))
                ElseIf MyRec.Fields("TillTom").Value > mystartdate And MyRec.Fields("TillTom").Value <= myslutdate And MyRec.Fields("TillTom").Value <> "____-__-__" And MyRec.Fields("TillFrom").Value <= mystartdate Then 'Slut utanför
                    hyresdagar = DateDiff(DateInterval.Day, CDate(mystartdate), CDate(MyRec.Fields("TillTom").Value)) + 1
                    ut = (MyRec.Fields("TillBelopp").Value / MyRec.Fields("period").Value) * (hyresdagar / Val(myslutdate.Substring(8, 2)))
                ElseIf (MyRec.Fields("TillTom").Value > myslutdate Or MyRec.Fields("TillTom").Value = "____-__-__") And MyRec.Fields("TillFrom").Value <= mystartdate Then 'Hela inom
                    ' Spans the whole range: Belopp divided by the supplement's own period column,
                    ' with no day ratio.
                    ut = MyRec.Fields("TillBelopp").Value / MyRec.Fields("period").Value
                Else
                    hyrahela = True
                End If
                ' A one-off supplement replaces the pro-rated share with its full Belopp.
                If MyRec.Fields("Engångsbelopp").Value = -1 And hyrahela = False Then
                    ut = MyRec.Fields("TillBelopp").Value
                End If
                If hyrahela = False Then
                    ' Supplement shares are added unrounded, together with the rent and index
                    ' shares.
                    totalavi = totalavi + ut
                End If
            End If

            MyRec.MoveNext()
        Loop
        MyRec.Close()
        MyRec = Nothing
        ' Parts are summed unrounded and rounded half up once: 322.58 + 177.5 = 500.08 gives 500.
        totalavi = Fix(totalavi + 0.5)
        Return totalavi
    End Function
    ''' <summary>
    ''' Builds the notice rows for one contract from from to tom, one month window at a time. Rent
    ''' rows merge per rental object and supplements per Tilläggs-ID. Index, percentage and
    ''' compensation rows merge by their fixed text into a single row; index and percentage
    ''' amounts sum across windows. from and tom must be yyyy-MM-dd text.
    ''' </summary>
    Public Function Aviseratom(ByVal avt As cl_skapa.avtal, ByVal from As String, ByVal tom As String, ByVal para As Integer) As Avisering.aviradColl
        Dim myhyresobjekt As cl_skapa.hyresobjekt
        Dim dina As String = ""
        Dim conno As ADODB.Connection
        Dim MyRec As ADODB.Recordset
        ' The result collection. Each row built in any window is added once, and later windows
        ' only update rows already in it.
        Dim myackumulerad As New Avisering.aviradColl
        ' Stays Nothing until the first row is built. After that it keeps pointing at the latest
        ' row across windows, which the index block relies on.
        Dim avirad As Avisering.avirad = Nothing
        Dim myACount As Integer
        Dim mybeloppöre As Double
        Dim raknvardet As Double
        Dim hittat As Boolean
        ' Used only to format the månad label that every new row carries for the whole from..tom
        ' range.
        Dim classdatum As New cl_skapa.Class1
        Dim mystartdate As String = ""
        Dim myslutdate As String
        Dim tillgone As Boolean = False
        Dim hyrahela As Boolean = False
        Dim daggrej As Double
        Dim hyresdagar As Integer
        Dim hyresfriadagar As Integer = 0
        Dim hyreskompensation As Double = 0
        Dim mydgr() As String
        myhyresobjekt = avt.Hyresobjekt
        ' The same connection object as Conn. Both per-window queries use it.
        conno = Conn
        Try

            ' The range is walked one window at a time. Each window starts the day after the
            ' previous one ended and ends one month later minus one day. A start on the 1st gives
            ' calendar months. A start on the 15th gives windows from the 15th to the 14th, and 14
            ' then becomes the day divisor in the pro-rating below.
            mystartdate = from
            ' myslutdate is a String, so this Date is turned into text in the current culture's
            ' short date format. The comparisons and the Substring(8, 2) calls below assume that
            ' text reads yyyy-MM-dd, the same form as the database columns and the "____-__-__"
            ' open-end marker.
            myslutdate = CDate(from).AddMonths(1).AddDays(-1)
            'Detta görs en gång per varje 30 dagarsperiod
            While mystartdate <= tom
                'Kontrollerar om det finns hyresfria perioder
                tillgone = False
                ' Reset for each window; the amount is the same in every window and is set once on
                ' the merged compensation row further down.
                hyreskompensation = 0
                hyresfriadagar = 0
                ' A free period (gratis) that starts exactly on the window's first day sets
                ' tillgone and skips the whole window, rent and supplements alike. A free period
                ' that starts mid-window does not skip it. Periods that are not free are priced
                ' with Beräknadebiteringförperiod and added as compensation.
                If avt.hyresfri Is Nothing Then
                Else
                    tillgone = False
                    ' Each entry is tested for the window's calendar year and for a free start on
                    ' the window's first day. Non-free entries are also priced, so one entry can
                    ' affect both the skip and the compensation.
                    For Each hyrf As Avisering.hyresfri In avt.hyresfri
                        ' With from and tom as yyyy-MM-dd text, an entry lying wholly between
                        ' Y-01-01 and Y-12-31 counts for a window that starts in year Y.
                        If hyrf.from >= CDate(mystartdate).Year & "-01-01" And hyrf.tom <= CDate(mystartdate).Year & "-12-31" Then
                            hyresfriadagar = hyresfriadagar + 1
                        ElseIf hyrf.återkommande = True And (CDate(hyrf.from).AddYears(1).ToShortDateString.ToString >= CDate(mystartdate).Year & "-01-01" And CDate(hyrf.tom).AddYears(1).ToShortDateString.ToString <= CDate(mystartdate).Year & "-12-31") Then
                            hyresfriadagar = hyresfriadagar + 1
                        End If
                        ' Both sides go through CDate and ToShortDateString, so the dates are
                        ' compared in the same culture format even if the stored text differs.
                        If CDate(mystartdate).ToShortDateString = CDate(hyrf.from).ToShortDateString And hyrf.gratis = True Then
                            tillgone = True

                        End If
                        If hyrf.gratis = False Then
                            ' The whole non-free period is priced on every pass through the window
                            ' loop; the merged compensation row is set to it rather than added to.
                            hyreskompensation = hyreskompensation + Beräknadebiteringförperiod(avt, mydgr, hyrf.from, hyrf.tom)
                        End If
                    Next
                End If
                'Detta görs för varje batch som avtalet har
                If tillgone = False Then
                    ' This is the same rent-row query as in Beräknadebiteringförperiod, but it is
                    ' bounded by the current window instead of the whole range, so each window
                    ' reads only the rows overlapping it.
                    dina = "SELECT Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtal.Aviadress, Avtal.Avisätt, Avtal.[Hyresgäst-ID], Avtalsrader.Fromdatum, Avtalsrader.Tomdatum, Avtalsrader.Belopp, " & _
                    "Avtalsrader.Moms, Avtalsrader.Momssats, Avtal.bgpg, Hyresgäster.Namn, FastighetsAdresser.Gata, FastighetsAdresser.Postnr, FastighetsAdresser.Ort, Fastigheter.Kst, " & _
                    "Fastighetsägare.Bolag"
                    dina = dina & " FROM ((((((Hyresobjekt INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) LEFT JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]) LEFT JOIN FastighetsAdresser ON Hyresobjekt.[Adress-ID] = FastighetsAdresser.[Adress-ID]) INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN Avtalsrader ON Avtal.[Avtals-ID] = Avtalsrader.[Avtals-ID]"
                    dina = dina & " WHERE (((Hyresobjekt.[HyresObjekt-ID])=" & myhyresobjekt.HyresobjektID & ") " & _
                            "AND ((Avtal.[Avtals-ID])=" & avt.ID & ") " & _
                            "AND ((Avtalsrader.Fromdatum)<=?) " & _
                            "AND ((Avtalsrader.Tomdatum)>=? " & _
                            "Or (Avtalsrader.Tomdatum)='____-__-__') " & _
                            "AND ((Avtal.Fromdatum)<=?) " & _
                            "AND ((Avtal.Tomdatum)>=? " & _
                            "Or (Avtal.Tomdatum)='____-__-__'))"
                    dina = dina & " ORDER BY Hyresobjekt.[HyresObjekt-ID], Avtal.[Avtals-ID], Avtalsrader.Fromdatum;"
                    ' The placeholders are filled in order: row Fromdatum <= window end, row
                    ' Tomdatum >= window start, contract Fromdatum <= end, contract Tomdatum >=
                    ' start.
                    MyRec = ÖppnaPoster(dina, conno, myslutdate, mystartdate, myslutdate, mystartdate)
                    Do While MyRec.EOF = False
                        'Detta batch behandlas
                        hittat = False

                        For Each avista As Avisering.avirad In myackumulerad
                            ' Rent rows are merged by rental object ID. The first row for an
                            ' object creates its avirad; later rows and later windows add to its
                            ' belopp and move its tom to that row's Tomdatum.
                            If avista.hoid = MyRec.Fields("Hyresobjekt-ID").Value Then

                                hittat = True
                                raknvardet = 0
                                hyrahela = False
                                'Behandla Baraposter
                                If MyRec.Fields("Fromdatum").Value > mystartdate And MyRec.Fields("Fromdatum").Value < myslutdate And MyRec.Fields("Tomdatum").Value > mystartdate And MyRec.Fields("Tomdatum").Value <= myslutdate And MyRec.Fields("Tomdatum").Value <> "____-__-__" Then 'hela utanför
                                    hyresdagar = DateDiff(DateInterval.Day, CDate(MyRec.Fields("Fromdatum").Value), CDate(MyRec.Fields("Tomdatum").Value)) + 1
                                    raknvardet = (MyRec.Fields("Belopp").Value / 12) * (hyresdagar / Val(myslutdate.Substring(8, 2)))
                                ElseIf MyRec.Fields("Fromdatum").Value > mystartdate And MyRec.Fields("Fromdatum").Value < myslutdate And (MyRec.Fields("Tomdatum").Value > myslutdate Or MyRec.Fields("Tomdatum").Value = "____-__-__") Then 'Början utanför
                                    hyresdagar = DateDiff(DateInterval.Day, CDate(MyRec.Fields("Fromdatum").Value), CDate(myslutdate)) + 1
                                    raknvardet = (MyRec.Fields("Belopp").Value / 12) * (hyresdagar / Val(myslutdate.Substring(8, 2)))
                                ElseIf MyRec.Fields("Tomdatum").Value > mystartdate And MyRec.Fields("Tomdatum").Value < myslutdate And MyRec.Fields("Tomdatum").Value <> "____-__-__" And MyRec.Fields("Fromdatum").Value <= mystartdate Then 'Slut utanför
                                    hyresdagar = DateDiff(DateInterval.Day, CDate(mystartdate), CDate(MyRec.Fields("Tomdatum").Value)) + 1
                                    raknvardet = (MyRec.Fields("Belopp").Value / 12) * (hyresdagar / Val(myslutdate.Substring(8, 2)))
                                ElseIf (MyRec.Fields("Tomdatum").Value >= myslutdate Or MyRec.Fields("Tomdatum").Value = "____-__-__") And MyRec.Fields("Fromdatum").Value <= mystartdate Then 'Hela inom
                                    ' A row spanning the window adds a flat twelfth of Belopp.
                                    ' 12000 adds 1000 per window, so three whole windows
                                    ' accumulate 3000 on the same row.
                                    raknvardet = MyRec.Fields("Belopp").Value / 12
                                Else
                                    hyrahela = True
                                End If

                                If Not hyrahela Then
                                    If raknvardet > 0 Then
                                        avista.belopp = avista.belopp + raknvardet
                                    Else
                                        avista.belopp = avista.belopp + raknvardet
                                    End If
                                    ' tom follows the latest merged row, so after all windows it
                                    ' holds the end date of the last contract row seen for that
                                    ' object.
                                    avista.tom = CStr(MyRec.Fields("Tomdatum").Value)
                                End If

                                ' Stops at the first row with this hoid. Each rental object
                                ' therefore has exactly one rent row, however many contract rows
                                ' or windows feed it.
                                Exit For
                            End If

                        Next
                        ' The first contract row for a rental object in any window creates its
                        ' rent row, priced with the same four cases.
                        If hittat = False Then
                            hyrahela = False
                            mybeloppöre = 0
                            ' avirad gets a new object, so the earlier row stays in myackumulerad
                            ' while this variable now tracks the newest one.
                            avirad = New Avisering.avirad
                            avirad.aviid = 0
                            avirad.ordning = 0
                            avirad.hoid = MyRec.Fields("Hyresobjekt-ID").Value
                            ' tillid -1 marks a rent row, which Detail_Format counts as rent
                            ' (tillid <= 0). Supplement rows carry their positive Tilläggs-ID
                            ' instead.
                            avirad.tillid = -1
                            ' The text joins the category name and the object name, and the
                            ' account comes from the category. Neither depends on the contract
                            ' row.
                            avirad.text = myhyresobjekt.Kategori.Namn & " " & myhyresobjekt.Namn
                            avirad.konto = myhyresobjekt.Kategori.Konto
                            avirad.from = MyRec.Fields("Fromdatum").Value
                            avirad.tom = MyRec.Fields("Tomdatum").Value
                            ' This label covers the whole from..tom range. The GörOmDatum format
                            ' code is 3 when the range stays within one year and 1 when it does
                            ' not.
                            If CDate(from).Year = CDate(tom).Year Then
                                avirad.månad = classdatum.GörOmDatum(from, 3) & " - " & classdatum.GörOmDatum(tom, 3)
                            Else
                                avirad.månad = classdatum.GörOmDatum(from, 1) & " - " & classdatum.GörOmDatum(tom, 1)
                            End If
                            If MyRec.Fields("Fromdatum").Value > mystartdate And MyRec.Fields("Fromdatum").Value < myslutdate And MyRec.Fields("Tomdatum").Value > mystartdate And MyRec.Fields("Tomdatum").Value <= myslutdate And MyRec.Fields("Tomdatum").Value <> "____-__-__" Then 'hela utanför
                                hyresdagar = DateDiff(DateInterval.Day, CDate(MyRec.Fields("Fromdatum").Value), CDate(MyRec.Fields("Tomdatum").Value)) + 1
                                mybeloppöre = (MyRec.Fields("Belopp").Value / 12) * (hyresdagar / Val(myslutdate.Substring(8, 2)))
                            ElseIf MyRec.Fields("Fromdatum").Value > mystartdate And MyRec.Fields("Fromdatum").Value < myslutdate And (MyRec.Fields("Tomdatum").Value > myslutdate Or MyRec.Fields("Tomdatum").Value = "____-__-__") Then 'Början utanför
                                hyresdagar = DateDiff(DateInterval.Day, CDate(MyRec.Fields("Fromdatum").Value), CDate(myslutdate)) + 1
                                mybeloppöre = (MyRec.Fields("Belopp").Value / 12) * (hyresdagar / Val(myslutdate.Substring(8, 2)))
                            ElseIf MyRec.Fields("Tomdatum").Value > mystartdate And MyRec.Fields("Tomdatum").Value < myslutdate And MyRec.Fields("Tomdatum").Value <> "____-__-__" And MyRec.Fields("Fromdatum").Value <= mystartdate Then 'Slut utanför
                                hyresdagar = DateDiff(DateInterval.Day, CDate(mystartdate), CDate(MyRec.Fields("Tomdatum").Value)) + 1
                                mybeloppöre = (MyRec.Fields("Belopp").Value / 12) * (hyresdagar / Val(myslutdate.Substring(8, 2)))
                            ElseIf (MyRec.Fields("Tomdatum").Value >= myslutdate Or MyRec.Fields("Tomdatum").Value = "____-__-__") And MyRec.Fields("Fromdatum").Value <= mystartdate Then 'Hela inom
                                mybeloppöre = MyRec.Fields("belopp").Value / 12
                            Else
                                hyrahela = True
                            End If
                            ' A row outside every case is not added. A later window whose row
                            ' matches a case then creates the object's rent row there instead.
                            If Not hyrahela Then
                                raknvardet = mybeloppöre
                                ' Only the rate is stored here. moms is filled in after the window
                                ' loop from the summed belopp.
                                avirad.momssats = 0
                                ' momssats stays 0 when the field is 0 or less, so the final VAT
                                ' pass skips this row and its moms stays at its default.
                                If MyRec.Fields("Momssats").Value > 0 Then
                                    avirad.momssats = MyRec.Fields("Momssats").Value
                                    avirad.moms = 0
                                End If
                                avirad.belopp = raknvardet
                                avirad.tom = MyRec.Fields("Tomdatum").Value
                                myackumulerad.Add(avirad)
                            End If

                        End If
                        MyRec.MoveNext()
                    Loop
                    MyRec.Close()
                    MyRec = Nothing
                    ' Index, percentage and compensation rows are added only once some row has
                    ' been created in this or an earlier window. avirad2 is the last row created,
                    ' whatever its kind, and supplies the VAT rate and account for them.
                    If avirad Is Nothing Then
                    Else
                        Dim avirad2 As Avisering.avirad = avirad

                        'Kontrollera avtalet om indexreglering finns
                        If Not avt.index Is Nothing Then
                            ' The index row carries tillid 0 and the contract's rental object, so
                            ' Detail_Format counts it as rent. hoid does not match rent rows from
                            ' another object.
                            avirad = New Avisering.avirad
                            avirad.aviid = 0
                            avirad.ordning = 0
                            avirad.tillid = 0
                            avirad.hoid = avt.Hyresobjekt.HyresobjektID
                            Dim myclassindex As New cyvovel.IndexCalculator
                            Dim ut As Double
                            myclassindex.conn = Conn
                            ' ut is treated as a yearly figure. Each window takes a twelfth of it,
                            ' scaled by days when the index starts or ends inside the window.
                            ut = myclassindex.Räknauttillägg(avt.index, "")
                            If avt.index.from > mystartdate.ToString And avt.index.from < myslutdate.ToString And (avt.index.tom > mystartdate.ToString And avt.index.tom <= myslutdate.ToString And avt.index.tom <> "____-__-__") Then ' hela innan
                                hyresdagar = DateDiff(DateInterval.Day, CDate(avt.index.from), CDate(avt.index.tom)) + 1
                                mybeloppöre = (ut / 12) * (hyresdagar / Val(myslutdate.ToString.Substring(8, 2)))
                            ElseIf avt.index.from > mystartdate.ToString And avt.index.from < myslutdate.ToString And (avt.index.tom > myslutdate.ToString Or avt.index.tom = "____-__-__") Then 'börjar igenom
                                hyresdagar = DateDiff(DateInterval.Day, CDate(avt.index.from), CDate(myslutdate)) + 1
                                mybeloppöre = (ut / 12) * (hyresdagar / Val(myslutdate.ToString.Substring(8, 2)))
                            ElseIf avt.index.tom > mystartdate.ToString And avt.index.tom < myslutdate.ToString And avt.index.tom <> "____-__-__" And avt.index.from <= mystartdate.ToString Then 'slutar igenom
                                hyresdagar = DateDiff(DateInterval.Day, CDate(mystartdate), CDate(avt.index.tom)) + 1
                                mybeloppöre = (ut / 12) * (hyresdagar / Val(myslutdate.ToString.Substring(8, 2)))
                            ElseIf (avt.index.tom >= myslutdate.ToString Or avt.index.tom = "____-__-__") And avt.index.from <= mystartdate.ToString Then 'pågår alltig
                                mybeloppöre = ut / 12
                            Else
                                hyrahela = False
                                If avt.kommandeindex Is Nothing Then
                                    hyrahela = True
                                Else
                                    ut = myclassindex.Räknauttillägg(avt.kommandeindex, "")
                                    If avt.kommandeindex.from > mystartdate.ToString And avt.kommandeindex.from < myslutdate.ToString And (avt.kommandeindex.tom > mystartdate.ToString And avt.kommandeindex.tom <= myslutdate.ToString And avt.kommandeindex.tom <> "____-__-__") Then
                                        hyresdagar = DateDiff(DateInterval.Day, CDate(avt.kommandeindex.from), CDate(avt.kommandeindex.tom)) + 1
                                        mybeloppöre = (ut / 12) * (hyresdagar / Val(myslutdate.ToString.Substring(8, 2)))
                                    ElseIf avt.kommandeindex.from > mystartdate.ToString And avt.kommandeindex.from < myslutdate.ToString And (avt.kommandeindex.tom > myslutdate.ToString Or avt.kommandeindex.tom = "____-__-__") Then
                                        hyresdagar = DateDiff(DateInterval.Day, CDate(avt.kommandeindex.from), CDate(myslutdate)) + 1
                                        mybeloppöre = (ut / 12) * (hyresdagar / Val(myslutdate.ToString.Substring(8, 2)))
                                    ElseIf avt.kommandeindex.tom > mystartdate.ToString And avt.kommandeindex.tom <= myslutdate.ToString And avt.kommandeindex.tom <> "____-__-__" And avt.kommandeindex.from <= mystartdate.ToString Then
                                        hyresdagar = DateDiff(DateInterval.Day, CDate(mystartdate), CDate(avt.kommandeindex.tom)) + 1
                                        mybeloppöre = (ut / 12) * (hyresdagar / Val(myslutdate.ToString.Substring(8, 2)))
                                    ElseIf (avt.kommandeindex.tom > myslutdate.ToString Or avt.kommandeindex.tom = "____-__-__") And avt.kommandeindex.from <= mystartdate.ToString Then
                                        mybeloppöre = ut / 12
                                    Else
                                        hyrahela = True
                                    End If
                                End If
                            End If
                            If Not hyrahela Then
                                raknvardet = mybeloppöre
                                hittat = False
                                For Each avista As Avisering.avirad In myackumulerad
                                    ' The index row is found again by tillid 0 and the exact text
                                    ' "Index tillägg". The same text is written below, and if the
                                    ' two differ the windows stop merging into one row.
                                    If avista.tillid = 0 And avista.text = "Index tillägg" Then
                                        hittat = True
                                        ' Later windows add to the first index row. Three whole
                                        ' windows with ut 1200 add 100 each, for 300 in total.
                                        avista.belopp = avista.belopp + raknvardet
                                        Exit For
                                    End If
                                Next
                                If hittat = False Then
                                    avirad.belopp = raknvardet
                                    avirad.momssats = avirad2.momssats
                                    If avirad.momssats > 0 Then
                                        avirad.moms = 0
                                    End If
                                    avirad.text = "Index tillägg"
                                    avirad.konto = avirad2.konto
                                    ' The row records the contract start and the index end, not
                                    ' the window in which it was created.
                                    avirad.from = avt.From
                                    avirad.tom = avt.index.tom
                                    If CDate(from).Year = CDate(tom).Year Then
                                        avirad.månad = classdatum.GörOmDatum(from, 3) & " - " & classdatum.GörOmDatum(tom, 3)
                                    Else
                                        avirad.månad = classdatum.GörOmDatum(from, 1) & " - " & classdatum.GörOmDatum(tom, 1)
                                    End If
                                    myackumulerad.Add(avirad)
                                End If
                            End If

                        ElseIf Not avt.procuppr Is Nothing Then
                            avirad = New Avisering.avirad
                            avirad.aviid = 0
                            avirad.ordning = 0
                            avirad.tillid = 0
                            avirad.hoid = avt.Hyresobjekt.HyresobjektID
                            Dim myclassindex As New cyvovel.IndexCalculator
                            Dim ut As Double
                            hyrahela = False
                            mybeloppöre = 0
                            myclassindex.conn = Conn
                            ' The percentage increase is calculated from the report's datum.From,
                            ' not from the from argument.
                            ut = myclassindex.Räknautprocenttillägg(avt, datum.From)
                            ' The increase start is basdatum followed by "-" and characters 5-9 of
                            ' höjdatum, its "MM-dd" part. Example: basdatum Y and a höjdatum in
                            ' month 04 on day 01 give "Y-04-01". That string is then compared as
                            ' yyyy-MM-dd text.
                            If avt.procuppr.basdatum & "-" & avt.procuppr.höjdatum.Substring(5, 5) > mystartdate.ToString And avt.procuppr.basdatum & "-" & avt.procuppr.höjdatum.Substring(5, 5) < myslutdate.ToString And (avt.procuppr.tom > mystartdate.ToString And avt.procuppr.tom <= myslutdate.ToString And avt.procuppr.tom <> "____-__-__") Then ' hela innan
                                hyresdagar = DateDiff(DateInterval.Day, CDate(avt.procuppr.basdatum), CDate(avt.procuppr.tom)) + 1
                                mybeloppöre = (ut / 12) * (hyresdagar / Val(myslutdate.ToString.Substring(8, 2)))
                            ElseIf avt.procuppr.basdatum & "-" & avt.procuppr.höjdatum.Substring(5, 5) > mystartdate.ToString And avt.procuppr.basdatum & "-" & avt.procuppr.höjdatum.Substring(5, 5) < myslutdate.ToString And (avt.procuppr.tom > myslutdate.ToString Or avt.procuppr.tom = "____-__-__") Then 'börjar igenom
                                hyresdagar = DateDiff(DateInterval.Day, CDate(avt.procuppr.basdatum & "-" & avt.procuppr.höjdatum.Substring(5, 5)), CDate(myslutdate)) + 1
                                mybeloppöre = (ut / 12) * (hyresdagar / Val(myslutdate.ToString.Substring(8, 2)))
                            ElseIf avt.procuppr.tom > mystartdate.ToString And avt.procuppr.tom < myslutdate.ToString And avt.procuppr.tom <> "____-__-__" And avt.procuppr.basdatum & "-" & avt.procuppr.höjdatum.Substring(5, 5) <= mystartdate.ToString Then 'slutar igenom
                                hyresdagar = DateDiff(DateInterval.Day, CDate(mystartdate), CDate(avt.procuppr.tom)) + 1
                                mybeloppöre = (ut / 12) * (hyresdagar / Val(myslutdate.ToString.Substring(8, 2)))
                            ElseIf (avt.procuppr.tom >= myslutdate.ToString Or avt.procuppr.tom = "____-__-__") And avt.procuppr.basdatum & "-" & avt.procuppr.höjdatum.Substring(5, 5) <= mystartdate.ToString Then 'pågår alltig
                                mybeloppöre = (ut / 12)
                            Else
                                hyrahela = True
                            End If
                            If Not hyrahela Then
                                raknvardet = mybeloppöre
                                hittat = False
                                For Each avista As Avisering.avirad In myackumulerad
                                    ' The row is matched by tillid 0 and the text "Procentuell
                                    ' uppräkning", which must equal the text written below.
                                    If avista.tillid = 0 And avista.text = "Procentuell uppräkning" Then
                                        hittat = True
                                        avista.belopp = avista.belopp + raknvardet
                                        Exit For
                                    End If
                                Next
                                If hittat = False Then
                                    avirad.belopp = raknvardet
                                    avirad.momssats = avirad2.momssats
                                    If avirad.momssats > 0 Then
                                        avirad.moms = 0
                                    End If
                                    avirad.text = "Procentuell uppräkning"
                                    avirad.konto = avirad2.konto
                                    avirad.from = avt.From
                                    ' The row records the contract start and the end of the
                                    ' percentage increase, like the index row does.
                                    avirad.tom = avt.procuppr.tom
                                    If CDate(from).Year = CDate(tom).Year Then
                                        avirad.månad = classdatum.GörOmDatum(from, 3) & " - " & classdatum.GörOmDatum(tom, 3)
                                    Else
                                        avirad.månad = classdatum.GörOmDatum(from, 1) & " - " & classdatum.GörOmDatum(tom, 1)
                                    End If
                                    myackumulerad.Add(avirad)
                                End If
                            End If
                            If moms > 0 Then
                            End If

                        End If
                        'har vi hyresfria perioder skapar vi en aviseringspost för hyskompensation
                        If hyreskompensation > 0 Then
                            'Vi har hyresfria perioder och skapar en kompensationsrad på tilläggskontot
                            raknvardet = hyreskompensation
                            hittat = False
                            For Each avista As Avisering.avirad In myackumulerad
                                ' The row is matched by tillid 0 and the text "Tillägg hyresfria
                                ' månader", which must equal the text written below.
                                If avista.tillid = 0 And avista.text = "Tillägg hyresfria månader" Then
                                    hittat = True
                                    avista.belopp = raknvardet
                                    Exit For
                                End If
                            Next
                            If hittat = False Then
                                avirad = New Avisering.avirad
                                avirad.aviid = 0
                                avirad.ordning = 0
                                avirad.tillid = 0
                                avirad.hoid = avt.Hyresobjekt.HyresobjektID
                                avirad.belopp = raknvardet
                                avirad.momssats = avirad2.momssats
                                If avirad.momssats > 0 Then
                                    ' This moms is overwritten by the final VAT pass after the
                                    ' window loop.
                                    avirad.moms = raknvardet * (avirad.momssats / 100)
                                End If
                                avirad.text = "Tillägg hyresfria månader"
                                avirad.konto = avirad2.konto


                                ' from and tom record the window in which the compensation row was
                                ' first created, even when later windows update it.
                                avirad.from = mystartdate
                                avirad.tom = myslutdate
                                If CDate(from).Year = CDate(tom).Year Then
                                    avirad.månad = classdatum.GörOmDatum(from, 3) & " - " & classdatum.GörOmDatum(tom, 3)
                                Else
                                    avirad.månad = classdatum.GörOmDatum(from, 1) & " - " & classdatum.GörOmDatum(tom, 1)
                                End If
                                myackumulerad.Add(avirad)
                            End If
                        End If
                    End If

                    'Behandla tillägg
                    dina = "SELECT Avtal.[Avtals-ID], Tillägg.[Tilläggs-ID], Tillägg.Fromdatum AS TillFrom, Tillägg.Tomdatum AS TillTom, Tillägg.Belopp AS Tillbelopp, " & _
                        "Tillägg.Momssats AS TillMomssats, Tillägg.Text, Tillägg.Konto AS TillKonto, Tillägg.Ordningstal, Tillägg.Engångsbelopp, Tillägg.period"
                    dina = dina & " FROM Avtal LEFT JOIN Tillägg ON Avtal.[Avtals-ID] = Tillägg.[Avtals-ID]"
                    dina = dina & " WHERE (((Avtal.[Avtals-ID])=" & avt.ID & ") " & _
                                 "AND ((Tillägg.Fromdatum)<=?) " & _
                                 "AND ((Tillägg.Tomdatum)>=? " & _
                                 "Or (Tillägg.Tomdatum)='____-__-__'))"
                    dina = dina & " ORDER BY Avtal.[Avtals-ID], Tillägg.Fromdatum, Tillägg.Ordningstal;"
                    ' The placeholders are filled in order: Fromdatum <= window end, then Tomdatum
                    ' >= window start. Only supplements overlapping this window are read.
                    MyRec = ÖppnaPoster(dina, conno, myslutdate, mystartdate)
                    Do While MyRec.EOF = False
                        'Detta batch behandlas
                        hittat = False

                        For Each avista As Avisering.avirad In myackumulerad
                            ' Supplement rows merge across windows by Tilläggs-ID.
                            If avista.tillid = MyRec.Fields("Tilläggs-ID").Value Then

                                hittat = True
                                raknvardet = 0
                                hyrahela = False
                                If MyRec.Fields("TillFrom").Value > mystartdate And MyRec.Fields("TillFrom").Value < myslutdate And MyRec.Fields("TillTom").Value > mystartdate And MyRec.Fields("TillTom").Value <= myslutdate And MyRec.Fields("TillTom").Value <> "____-__-__" Then 'hela utanför
                                    hyresdagar = DateDiff(DateInterval.Day, CDate(MyRec.Fields("TillFrom").Value), CDate(MyRec.Fields("TillTom").Value)) + 1
                                    raknvardet = (MyRec.Fields("TillBelopp").Value / MyRec.Fields("period").Value) * (hyresdagar / Val(myslutdate.Substring(8, 2)))
                                ElseIf MyRec.Fields("TillFrom").Value > mystartdate And MyRec.Fields("TillFrom").Value < myslutdate And (MyRec.Fields("TillTom").Value > myslutdate Or MyRec.Fields("TillTom").Value = "____-__-__") Then 'Början utanför
                                    hyresdagar = DateDiff(DateInterval.Day, CDate(MyRec.Fields("TillFrom").Value), CDate(myslutdate)) + 1
                                    raknvardet = (MyRec.Fields("TillBelopp").Value / MyRec.Fields("period").Value) * (hyresdagar / Val(myslutdate.Substring(8, 2)))
                                ElseIf MyRec.Fields("TillTom").Value > mystartdate And MyRec.Fields("TillTom").Value < myslutdate And MyRec.Fields("TillTom").Value <> "____-__-__" And MyRec.Fields("TillFrom").Value <= mystartdate Then 'Slut utanför
                                    hyresdagar = DateDiff(DateInterval.Day, CDate(mystartdate), CDate(MyRec.Fields("TillTom").Value)) + 1
                                    raknvardet = (MyRec.Fields("TillBelopp").Value / MyRec.Fields("period").Value) * (hyresdagar / Val(myslutdate.Substring(8, 2)))
                                ElseIf (MyRec.Fields("TillTom").Value >= myslutdate Or MyRec.Fields("TillTom").Value = "____-__-__") And MyRec.Fields("TillFrom").Value <= mystartdate Then 'Hela inom
                                    raknvardet = MyRec.Fields("TillBelopp").Value / MyRec.Fields("period").Value
                                Else
                                    hyrahela = True
                                End If
                                ' A one-off supplement takes its full Belopp in place of the
                                ' pro-rated share.
                                If MyRec.Fields("Engångsbelopp").Value = -1 And hyrahela = False Then
                                    raknvardet = MyRec.Fields("TillBelopp").Value
                                End If
                                ' When no case matched, raknvardet is 0, so the addition changes
                                ' nothing and the search continues to later rows with the same
                                ' Tilläggs-ID.
                                avista.belopp = avista.belopp + raknvardet
                                If hyrahela Then
                                Else
                                    Exit For
                                End If

                            End If
                        Next
                        ' A supplement seen for the first time is priced with the same cases. It
                        ' is added only if a case matched, so one outside the window waits for a
                        ' later window.
                        If hittat = False Then
                            raknvardet = 0
                            hyrahela = False
                            If MyRec.Fields("TillFrom").Value > mystartdate And MyRec.Fields("TillFrom").Value < myslutdate And MyRec.Fields("TillTom").Value > mystartdate And MyRec.Fields("TillTom").Value <= myslutdate And MyRec.Fields("TillTom").Value <> "____-__-__" Then 'hela utanför
                                hyresdagar = DateDiff(DateInterval.Day, CDate(MyRec.Fields("TillFrom").Value), CDate(MyRec.Fields("TillTom").Value)) + 1
                                raknvardet = (MyRec.Fields("TillBelopp").Value / MyRec.Fields("period").Value) * (hyresdagar / Val(myslutdate.Substring(8, 2)))
                            ElseIf MyRec.Fields("TillFrom").Value > mystartdate And MyRec.Fields("TillFrom").Value < myslutdate And (MyRec.Fields("TillTom").Value > myslutdate Or MyRec.Fields("TillTom").Value = "____-__-__") Then 'Början utanför
                                hyresdagar = DateDiff(DateInterval.Day, CDate(MyRec.Fields("TillFrom").Value), CDate(myslutdate)) + 1
                                raknvardet = (MyRec.Fields("TillBelopp").Value / MyRec.Fields("period").Value) * (hyresdagar / Val(myslutdate.Substring(8, 2)))
                            ElseIf MyRec.Fields("TillTom").Value > mystartdate And MyRec.Fields("TillTom").Value < myslutdate And MyRec.Fields("TillTom").Value <> "____-__-__" And MyRec.Fields("TillFrom").Value <= mystartdate Then 'Slut utanför
                                hyresdagar = DateDiff(DateInterval.Day, CDate(mystartdate), CDate(MyRec.Fields("TillTom").Value)) + 1
                                raknvardet = (MyRec.Fields("TillBelopp").Value / MyRec.Fields("period").Value) * (hyresdagar / Val(myslutdate.Substring(8, 2)))
                            ElseIf (MyRec.Fields("TillTom").Value >= myslutdate Or MyRec.Fields("TillTom").Value = "____-__-__") And MyRec.Fields("TillFrom").Value <= mystartdate Then 'Hela inom
                                raknvardet = MyRec.Fields("TillBelopp").Value / MyRec.Fields("period").Value
                            Else
                                hyrahela = True
                            End If
                            If MyRec.Fields("Engångsbelopp").Value = -1 And hyrahela = False Then
                                raknvardet = MyRec.Fields("TillBelopp").Value
                            End If
                            If Not hyrahela Then
                                avirad = New Avisering.avirad
                                avirad.aviid = 0
                                avirad.ordning = 0
                                avirad.tillid = MyRec.Fields("Tilläggs-ID").Value
                                ' hoid -1 keeps supplement rows out of the rent-row match on
                                ' Hyresobjekt-ID above.
                                avirad.hoid = -1
                                If raknvardet > 0 Then
                                    avirad.belopp = raknvardet
                                Else
                                    avirad.belopp = raknvardet
                                End If
                                avirad.momssats = 0
                                If MyRec.Fields("TillMomssats").Value > 0 Then
                                    avirad.momssats = MyRec.Fields("TillMomssats").Value
                                    avirad.moms = 0
                                End If
                                ' Text and account come from the supplement row itself, unlike the
                                ' index, percentage and compensation rows, which borrow the
                                ' account and VAT rate from avirad2.
                                avirad.text = MyRec.Fields("Text").Value
                                avirad.konto = MyRec.Fields("TillKonto").Value
                                avirad.from = MyRec.Fields("TillFrom").Value
                                avirad.tom = MyRec.Fields("TillTom").Value
                                If CDate(from).Year = CDate(tom).Year Then
                                    avirad.månad = classdatum.GörOmDatum(from, 3) & " - " & classdatum.GörOmDatum(tom, 3)
                                Else
                                    avirad.månad = classdatum.GörOmDatum(from, 1) & " - " & classdatum.GörOmDatum(tom, 1)
                                End If
                                myackumulerad.Add(avirad)
                            End If

                        End If
                        MyRec.MoveNext()
                    Loop
                    MyRec.Close()
                    MyRec = Nothing
                End If


                ' The next window starts the day after this one ended. A window from the 15th to
                ' the 14th is followed by one starting on the 15th, and the loop stops once the
                ' start, compared as text, passes tom.
                mystartdate = CDate(myslutdate).AddDays(1)
                myslutdate = CDate(mystartdate).AddMonths(1).AddDays(-1)
            End While
            ' VAT is taken once from the total accumulated over all windows, unrounded. Example:
            ' belopp 3000.40 at 25 percent gives moms 750.10. Rows with rate 0 keep the moms they
            ' were created with.
            For Each aviseringsrad As Avisering.avirad In myackumulerad
                If aviseringsrad.momssats > 0 Then
                    aviseringsrad.moms = aviseringsrad.belopp * aviseringsrad.momssats / 100
                End If
            Next
            ' Reached only when every query and calculation succeeded. Assigning to the function
            ' name sets the value that the function returns.
            Aviseratom = myackumulerad
        Catch ex As Exception
            ' The recordset of the failing window may still be open, so it is closed before the
            ' message box is shown.
            If Not MyRec Is Nothing AndAlso MyRec.State <> ADODB.ObjectStateEnum.adStateClosed Then MyRec.Close()
            Dim dasvar As String = vbCrLf
            ' On failure the error is shown and the function returns Nothing, so callers that loop
            ' over the result will throw.
            MsgBox("Fel vid beräkning av avier." & dasvar & dasvar & ex.Message, MsgBoxStyle.Critical, "Fel")
        End Try

    End Function

    ''' <summary>
    ''' Prints what Detail_Format accumulated since the last GroupHeader1_Format.
    ''' </summary>
    Private Sub GroupFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupFooter1.Format
        ' The sums come from the per-row values before formatting. On the Aviseratom path they can
        ' therefore differ by one from adding the rounded figures printed on the detail rows.
        TextBox9.Text = Format(fabelopp, "##,##0") & " kr"
        TextBox10.Text = Format(fatill, "##,##0") & " kr"
        TextBox11.Text = Format(famoms, "##,##0") & " kr"
        TextBox12.Text = Format(fatotalt, "##,##0") & " kr"
    End Sub
End Class
