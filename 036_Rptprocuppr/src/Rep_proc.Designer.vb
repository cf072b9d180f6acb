'''<summary>
'''Summary description for rep_proc.
'''</summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class rep_proc
    Inherits GrapeCity.ActiveReports.SectionReport

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
        End If
        MyBase.Dispose(disposing)
    End Sub

	'NOTE: The following procedure is required by the ActiveReports Designer
	'It can be modified using the ActiveReports Designer.
    Private WithEvents PageHeader1 As GrapeCity.ActiveReports.SectionReportModel.PageHeader
    Private WithEvents Detail1 As GrapeCity.ActiveReports.SectionReportModel.Detail
    Private WithEvents PageFooter1 As GrapeCity.ActiveReports.SectionReportModel.PageFooter
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(rep_proc))
        Me.PageHeader1 = New GrapeCity.ActiveReports.SectionReportModel.PageHeader
        Me.Label = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Line = New GrapeCity.ActiveReports.SectionReportModel.Line
        Me.Detail1 = New GrapeCity.ActiveReports.SectionReportModel.Detail
        Me.ho = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.typ = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.adress = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.postadress = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.hg = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.tom = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.from = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.uppssenast = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.uppstid = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.basår = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.indextill = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.bashyra = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.totalhyra = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.tillägg = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.TextBox1 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.TextBox8 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.Skillnad = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.TextBox9 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.TextBox10 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.Line3 = New GrapeCity.ActiveReports.SectionReportModel.Line
        Me.TextBox11 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.TextBox12 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.PageFooter1 = New GrapeCity.ActiveReports.SectionReportModel.PageFooter
        Me.Line1 = New GrapeCity.ActiveReports.SectionReportModel.Line
        Me.Label2 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label3 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label1 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.GroupHeader1 = New GrapeCity.ActiveReports.SectionReportModel.GroupHeader
        Me.GroupFooter1 = New GrapeCity.ActiveReports.SectionReportModel.GroupFooter
        Me.GroupHeader2 = New GrapeCity.ActiveReports.SectionReportModel.GroupHeader
        Me.GroupFooter2 = New GrapeCity.ActiveReports.SectionReportModel.GroupFooter
        Me.TextBox3 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.TextBox = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        Me.Label4 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label5 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label6 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label7 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label8 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label9 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label10 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label11 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label12 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label13 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label15 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label16 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label17 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Label18 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.storlek = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.Line2 = New GrapeCity.ActiveReports.SectionReportModel.Line
        Me.Label19 = New GrapeCity.ActiveReports.SectionReportModel.Label
        Me.TextBox2 = New GrapeCity.ActiveReports.SectionReportModel.TextBox
        CType(Me.Label,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.ho,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.typ,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.adress,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.postadress,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.hg,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.tom,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.from,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.uppssenast,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.uppstid,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.basår,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.indextill,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.bashyra,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.totalhyra,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.tillägg,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.TextBox1,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.TextBox8,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Skillnad,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.TextBox9,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.TextBox10,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.TextBox11,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.TextBox12,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Label2,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Label3,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Label1,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.TextBox3,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.TextBox,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Label4,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Label5,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Label6,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Label7,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Label8,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Label9,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Label10,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Label11,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Label12,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Label13,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Label15,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Label16,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Label17,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Label18,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.storlek,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.Label19,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.TextBox2,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me,System.ComponentModel.ISupportInitialize).BeginInit
        '
        'PageHeader1
        '
        Me.PageHeader1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Label, Me.Line})
        Me.PageHeader1.Height = 0.6259843!
        Me.PageHeader1.Name = "PageHeader1"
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
        Me.Label.Height = 0.3229167!
        Me.Label.HyperLink = Nothing
        Me.Label.Left = 0!
        Me.Label.Name = "Label"
        Me.Label.Style = "ddo-char-set: 1; background-color: #8080FF; font-size: 16pt; font-family: Verdana; "& _ 
            ""
        Me.Label.Text = "Avtal med procentuppräkning"
        Me.Label.Top = 0.1968504!
        Me.Label.Width = 10.76042!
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
        Me.Line.Height = 0!
        Me.Line.Left = 0!
        Me.Line.LineWeight = 1!
        Me.Line.Name = "Line"
        Me.Line.Top = 0.5905512!
        Me.Line.Width = 10.74803!
        Me.Line.X1 = 0!
        Me.Line.X2 = 10.74803!
        Me.Line.Y1 = 0.5905512!
        Me.Line.Y2 = 0.5905512!
        '
        'Detail1
        '
        Me.Detail1.ColumnSpacing = 0.0!
        Me.Detail1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.ho, Me.typ, Me.adress, Me.postadress, Me.hg, Me.tom, Me.from, Me.uppssenast, Me.uppstid, Me.basår, Me.indextill, Me.bashyra, Me.totalhyra, Me.tillägg, Me.TextBox1, Me.TextBox8, Me.Skillnad, Me.TextBox9, Me.TextBox10, Me.Line3, Me.TextBox11, Me.TextBox12})
        Me.Detail1.Height = 0.4479167!
        Me.Detail1.Name = "Detail1"
        '
        'ho
        '
        Me.ho.Border.BottomColor = System.Drawing.Color.Black
        Me.ho.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.ho.Border.LeftColor = System.Drawing.Color.Black
        Me.ho.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.ho.Border.RightColor = System.Drawing.Color.Black
        Me.ho.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.ho.Border.TopColor = System.Drawing.Color.Black
        Me.ho.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.ho.CanShrink = True
        Me.ho.DataField = "HONamn"
        Me.ho.Height = 0.1770833!
        Me.ho.Left = 0!
        Me.ho.Name = "ho"
        Me.ho.Style = "font-size: 8.25pt; font-family: Verdana; "
        Me.ho.Text = Nothing
        Me.ho.Top = 0.04166668!
        Me.ho.Width = 0.9270833!
        '
        'typ
        '
        Me.typ.Border.BottomColor = System.Drawing.Color.Black
        Me.typ.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.typ.Border.LeftColor = System.Drawing.Color.Black
        Me.typ.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.typ.Border.RightColor = System.Drawing.Color.Black
        Me.typ.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.typ.Border.TopColor = System.Drawing.Color.Black
        Me.typ.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.typ.CanShrink = True
        Me.typ.DataField = "TypNamn"
        Me.typ.Height = 0.1770833!
        Me.typ.Left = 0.9583333!
        Me.typ.Name = "typ"
        Me.typ.Style = "font-size: 8.25pt; font-family: Verdana; "
        Me.typ.Text = Nothing
        Me.typ.Top = 0.04166668!
        Me.typ.Width = 1.125!
        '
        'adress
        '
        Me.adress.Border.BottomColor = System.Drawing.Color.Black
        Me.adress.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.adress.Border.LeftColor = System.Drawing.Color.Black
        Me.adress.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.adress.Border.RightColor = System.Drawing.Color.Black
        Me.adress.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.adress.Border.TopColor = System.Drawing.Color.Black
        Me.adress.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.adress.CanShrink = True
        Me.adress.DataField = "Gata"
        Me.adress.Height = 0.1770833!
        Me.adress.Left = 2.098958!
        Me.adress.Name = "adress"
        Me.adress.Style = "font-size: 8.25pt; font-family: Verdana; "
        Me.adress.Text = Nothing
        Me.adress.Top = 0.04166668!
        Me.adress.Width = 1.71875!
        '
        'postadress
        '
        Me.postadress.Border.BottomColor = System.Drawing.Color.Black
        Me.postadress.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.postadress.Border.LeftColor = System.Drawing.Color.Black
        Me.postadress.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.postadress.Border.RightColor = System.Drawing.Color.Black
        Me.postadress.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.postadress.Border.TopColor = System.Drawing.Color.Black
        Me.postadress.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.postadress.CanShrink = True
        Me.postadress.DataField = "Postnr"
        Me.postadress.Height = 0.1770833!
        Me.postadress.Left = 2.098958!
        Me.postadress.Name = "postadress"
        Me.postadress.Style = "font-size: 8.25pt; font-family: Verdana; "
        Me.postadress.Text = Nothing
        Me.postadress.Top = 0.1875!
        Me.postadress.Width = 1.71875!
        '
        'hg
        '
        Me.hg.Border.BottomColor = System.Drawing.Color.Black
        Me.hg.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.hg.Border.LeftColor = System.Drawing.Color.Black
        Me.hg.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.hg.Border.RightColor = System.Drawing.Color.Black
        Me.hg.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.hg.Border.TopColor = System.Drawing.Color.Black
        Me.hg.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.hg.CanShrink = True
        Me.hg.DataField = "HGNamn"
        Me.hg.Height = 0.1770833!
        Me.hg.Left = 3.833333!
        Me.hg.Name = "hg"
        Me.hg.Style = "font-size: 8.25pt; font-family: Verdana; "
        Me.hg.Text = Nothing
        Me.hg.Top = 0.04166668!
        Me.hg.Width = 1.677083!
        '
        'tom
        '
        Me.tom.Border.BottomColor = System.Drawing.Color.Black
        Me.tom.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.tom.Border.LeftColor = System.Drawing.Color.Black
        Me.tom.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.tom.Border.RightColor = System.Drawing.Color.Black
        Me.tom.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.tom.Border.TopColor = System.Drawing.Color.Black
        Me.tom.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.tom.CanShrink = True
        Me.tom.DataField = "Tomdatum"
        Me.tom.Height = 0.1770833!
        Me.tom.Left = 5.53125!
        Me.tom.Name = "tom"
        Me.tom.Style = "font-size: 8.25pt; font-family: Verdana; "
        Me.tom.Text = Nothing
        Me.tom.Top = 0.1875!
        Me.tom.Width = 0.84375!
        '
        'from
        '
        Me.from.Border.BottomColor = System.Drawing.Color.Black
        Me.from.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.from.Border.LeftColor = System.Drawing.Color.Black
        Me.from.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.from.Border.RightColor = System.Drawing.Color.Black
        Me.from.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.from.Border.TopColor = System.Drawing.Color.Black
        Me.from.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.from.CanShrink = True
        Me.from.DataField = "Fromdatum"
        Me.from.Height = 0.1770833!
        Me.from.Left = 5.53125!
        Me.from.Name = "from"
        Me.from.Style = "font-size: 8.25pt; font-family: Verdana; "
        Me.from.Text = Nothing
        Me.from.Top = 0.04166668!
        Me.from.Width = 0.84375!
        '
        'uppssenast
        '
        Me.uppssenast.Border.BottomColor = System.Drawing.Color.Black
        Me.uppssenast.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.uppssenast.Border.LeftColor = System.Drawing.Color.Black
        Me.uppssenast.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.uppssenast.Border.RightColor = System.Drawing.Color.Black
        Me.uppssenast.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.uppssenast.Border.TopColor = System.Drawing.Color.Black
        Me.uppssenast.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.uppssenast.CanShrink = True
        Me.uppssenast.Height = 0.1770833!
        Me.uppssenast.Left = 6.46875!
        Me.uppssenast.Name = "uppssenast"
        Me.uppssenast.Style = "font-size: 8.25pt; font-family: Verdana; "
        Me.uppssenast.Text = Nothing
        Me.uppssenast.Top = 0.1875!
        Me.uppssenast.Width = 0.84375!
        '
        'uppstid
        '
        Me.uppstid.Border.BottomColor = System.Drawing.Color.Black
        Me.uppstid.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.uppstid.Border.LeftColor = System.Drawing.Color.Black
        Me.uppstid.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.uppstid.Border.RightColor = System.Drawing.Color.Black
        Me.uppstid.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.uppstid.Border.TopColor = System.Drawing.Color.Black
        Me.uppstid.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.uppstid.CanShrink = True
        Me.uppstid.DataField = "Uppsmånad"
        Me.uppstid.Height = 0.1770833!
        Me.uppstid.Left = 6.46875!
        Me.uppstid.Name = "uppstid"
        Me.uppstid.Style = "font-size: 8.25pt; font-family: Verdana; "
        Me.uppstid.Text = Nothing
        Me.uppstid.Top = 0.04166668!
        Me.uppstid.Width = 0.84375!
        '
        'basår
        '
        Me.basår.Border.BottomColor = System.Drawing.Color.Black
        Me.basår.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.basår.Border.LeftColor = System.Drawing.Color.Black
        Me.basår.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.basår.Border.RightColor = System.Drawing.Color.Black
        Me.basår.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.basår.Border.TopColor = System.Drawing.Color.Black
        Me.basår.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.basår.CanShrink = True
        Me.basår.DataField = "Basår"
        Me.basår.Height = 0.1770833!
        Me.basår.Left = 7.520833!
        Me.basår.Name = "basår"
        Me.basår.Style = "font-size: 8.25pt; font-family: Verdana; "
        Me.basår.Text = Nothing
        Me.basår.Top = 0.04166669!
        Me.basår.Width = 0.4895833!
        '
        'indextill
        '
        Me.indextill.Border.BottomColor = System.Drawing.Color.Black
        Me.indextill.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.indextill.Border.LeftColor = System.Drawing.Color.Black
        Me.indextill.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.indextill.Border.RightColor = System.Drawing.Color.Black
        Me.indextill.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.indextill.Border.TopColor = System.Drawing.Color.Black
        Me.indextill.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.indextill.CanShrink = True
        Me.indextill.Height = 0.1770833!
        Me.indextill.Left = 8.838542!
        Me.indextill.Name = "indextill"
        Me.indextill.Style = "text-align: right; font-size: 8.25pt; font-family: Verdana; "
        Me.indextill.Text = Nothing
        Me.indextill.Top = 0.1875!
        Me.indextill.Width = 0.84375!
        '
        'bashyra
        '
        Me.bashyra.Border.BottomColor = System.Drawing.Color.Black
        Me.bashyra.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bashyra.Border.LeftColor = System.Drawing.Color.Black
        Me.bashyra.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bashyra.Border.RightColor = System.Drawing.Color.Black
        Me.bashyra.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bashyra.Border.TopColor = System.Drawing.Color.Black
        Me.bashyra.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.bashyra.CanShrink = True
        Me.bashyra.DataField = "Bashyra"
        Me.bashyra.Height = 0.1770833!
        Me.bashyra.Left = 8.838542!
        Me.bashyra.Name = "bashyra"
        Me.bashyra.OutputFormat = resources.GetString("bashyra.OutputFormat")
        Me.bashyra.Style = "text-align: right; font-size: 8.25pt; font-family: Verdana; "
        Me.bashyra.Text = Nothing
        Me.bashyra.Top = 0.04166668!
        Me.bashyra.Width = 0.84375!
        '
        'totalhyra
        '
        Me.totalhyra.Border.BottomColor = System.Drawing.Color.Black
        Me.totalhyra.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.totalhyra.Border.LeftColor = System.Drawing.Color.Black
        Me.totalhyra.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.totalhyra.Border.RightColor = System.Drawing.Color.Black
        Me.totalhyra.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.totalhyra.Border.TopColor = System.Drawing.Color.Black
        Me.totalhyra.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.totalhyra.CanShrink = True
        Me.totalhyra.Height = 0.1770833!
        Me.totalhyra.Left = 9.828125!
        Me.totalhyra.Name = "totalhyra"
        Me.totalhyra.Style = "text-align: right; font-size: 8.25pt; font-family: Verdana; "
        Me.totalhyra.Text = Nothing
        Me.totalhyra.Top = 0.1875!
        Me.totalhyra.Width = 0.84375!
        '
        'tillägg
        '
        Me.tillägg.Border.BottomColor = System.Drawing.Color.Black
        Me.tillägg.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.tillägg.Border.LeftColor = System.Drawing.Color.Black
        Me.tillägg.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.tillägg.Border.RightColor = System.Drawing.Color.Black
        Me.tillägg.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.tillägg.Border.TopColor = System.Drawing.Color.Black
        Me.tillägg.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.tillägg.CanShrink = True
        Me.tillägg.Height = 0.1770833!
        Me.tillägg.Left = 9.828125!
        Me.tillägg.Name = "tillägg"
        Me.tillägg.Style = "text-align: right; font-size: 8.25pt; font-family: Verdana; "
        Me.tillägg.Text = Nothing
        Me.tillägg.Top = 0.04166668!
        Me.tillägg.Width = 0.84375!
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
        Me.TextBox1.CanShrink = True
        Me.TextBox1.DataField = "Storlek"
        Me.TextBox1.Height = 0.1770833!
        Me.TextBox1.Left = 0.9583333!
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Style = "font-size: 8.25pt; font-family: Verdana; "
        Me.TextBox1.Text = Nothing
        Me.TextBox1.Top = 0.1875!
        Me.TextBox1.Width = 1.125!
        '
        'TextBox8
        '
        Me.TextBox8.Border.BottomColor = System.Drawing.Color.Black
        Me.TextBox8.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox8.Border.LeftColor = System.Drawing.Color.Black
        Me.TextBox8.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox8.Border.RightColor = System.Drawing.Color.Black
        Me.TextBox8.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox8.Border.TopColor = System.Drawing.Color.Black
        Me.TextBox8.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox8.CanShrink = True
        Me.TextBox8.DataField = "Ort"
        Me.TextBox8.Height = 0.1770833!
        Me.TextBox8.Left = 3.552083!
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Style = "font-size: 8.25pt; font-family: Verdana; "
        Me.TextBox8.Text = Nothing
        Me.TextBox8.Top = 0.04166668!
        Me.TextBox8.Visible = False
        Me.TextBox8.Width = 0.2291667!
        '
        'Skillnad
        '
        Me.Skillnad.Border.BottomColor = System.Drawing.Color.Black
        Me.Skillnad.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Skillnad.Border.LeftColor = System.Drawing.Color.Black
        Me.Skillnad.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Skillnad.Border.RightColor = System.Drawing.Color.Black
        Me.Skillnad.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Skillnad.Border.TopColor = System.Drawing.Color.Black
        Me.Skillnad.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Skillnad.DataField = "Skillnad"
        Me.Skillnad.Height = 0.1145833!
        Me.Skillnad.Left = 8.010417!
        Me.Skillnad.Name = "Skillnad"
        Me.Skillnad.Style = ""
        Me.Skillnad.Text = Nothing
        Me.Skillnad.Top = 0.01041668!
        Me.Skillnad.Visible = False
        Me.Skillnad.Width = 0.15625!
        '
        'TextBox9
        '
        Me.TextBox9.Border.BottomColor = System.Drawing.Color.Black
        Me.TextBox9.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox9.Border.LeftColor = System.Drawing.Color.Black
        Me.TextBox9.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox9.Border.RightColor = System.Drawing.Color.Black
        Me.TextBox9.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox9.Border.TopColor = System.Drawing.Color.Black
        Me.TextBox9.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox9.CanShrink = True
        Me.TextBox9.DataField = "Uppsnamn"
        Me.TextBox9.Height = 0.1354167!
        Me.TextBox9.Left = 7.354167!
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Style = ""
        Me.TextBox9.Text = Nothing
        Me.TextBox9.Top = 0!
        Me.TextBox9.Visible = False
        Me.TextBox9.Width = 0.09375!
        '
        'TextBox10
        '
        Me.TextBox10.Border.BottomColor = System.Drawing.Color.Black
        Me.TextBox10.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox10.Border.LeftColor = System.Drawing.Color.Black
        Me.TextBox10.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox10.Border.RightColor = System.Drawing.Color.Black
        Me.TextBox10.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox10.Border.TopColor = System.Drawing.Color.Black
        Me.TextBox10.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox10.CanShrink = True
        Me.TextBox10.DataField = "Avtals-ID"
        Me.TextBox10.Height = 0.09375!
        Me.TextBox10.Left = 0.01041667!
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Style = ""
        Me.TextBox10.Text = Nothing
        Me.TextBox10.Top = 0.25!
        Me.TextBox10.Visible = False
        Me.TextBox10.Width = 0.1770833!
        '
        'Line3
        '
        Me.Line3.Border.BottomColor = System.Drawing.Color.Black
        Me.Line3.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line3.Border.LeftColor = System.Drawing.Color.Black
        Me.Line3.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line3.Border.RightColor = System.Drawing.Color.Black
        Me.Line3.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line3.Border.TopColor = System.Drawing.Color.Black
        Me.Line3.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line3.Height = 0!
        Me.Line3.Left = 0!
        Me.Line3.LineWeight = 1!
        Me.Line3.Name = "Line3"
        Me.Line3.Top = 0.3816667!
        Me.Line3.Width = 10.75237!
        Me.Line3.X1 = 0!
        Me.Line3.X2 = 10.75237!
        Me.Line3.Y1 = 0.3816667!
        Me.Line3.Y2 = 0.3816667!
        '
        'TextBox11
        '
        Me.TextBox11.Border.BottomColor = System.Drawing.Color.Black
        Me.TextBox11.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox11.Border.LeftColor = System.Drawing.Color.Black
        Me.TextBox11.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox11.Border.RightColor = System.Drawing.Color.Black
        Me.TextBox11.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox11.Border.TopColor = System.Drawing.Color.Black
        Me.TextBox11.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox11.CanShrink = True
        Me.TextBox11.DataField = "Procent"
        Me.TextBox11.Height = 0.1770833!
        Me.TextBox11.Left = 8.110236!
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Style = "text-align: right; font-size: 8.25pt; font-family: Verdana; "
        Me.TextBox11.Text = Nothing
        Me.TextBox11.Top = 0.1968504!
        Me.TextBox11.Width = 0.6041667!
        '
        'TextBox12
        '
        Me.TextBox12.Border.BottomColor = System.Drawing.Color.Black
        Me.TextBox12.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox12.Border.LeftColor = System.Drawing.Color.Black
        Me.TextBox12.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox12.Border.RightColor = System.Drawing.Color.Black
        Me.TextBox12.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox12.Border.TopColor = System.Drawing.Color.Black
        Me.TextBox12.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.TextBox12.CanShrink = True
        Me.TextBox12.DataField = "Procent"
        Me.TextBox12.Height = 0.1770833!
        Me.TextBox12.Left = 8.125!
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Style = "text-align: right; font-size: 8.25pt; font-family: Verdana; "
        Me.TextBox12.Text = Nothing
        Me.TextBox12.Top = 0.04166668!
        Me.TextBox12.Width = 0.6041667!
        '
        'PageFooter1
        '
        Me.PageFooter1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.Line1, Me.Label2, Me.Label3, Me.Label1})
        Me.PageFooter1.Height = 0.25!
        Me.PageFooter1.Name = "PageFooter1"
        '
        'Line1
        '
        Me.Line1.Border.BottomColor = System.Drawing.Color.Black
        Me.Line1.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line1.Border.LeftColor = System.Drawing.Color.Black
        Me.Line1.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line1.Border.RightColor = System.Drawing.Color.Black
        Me.Line1.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line1.Border.TopColor = System.Drawing.Color.Black
        Me.Line1.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line1.Height = 0.000327766!
        Me.Line1.Left = 0!
        Me.Line1.LineWeight = 1!
        Me.Line1.Name = "Line1"
        Me.Line1.Top = 0!
        Me.Line1.Width = 10.75237!
        Me.Line1.X1 = 0!
        Me.Line1.X2 = 10.75237!
        Me.Line1.Y1 = 0.000327766!
        Me.Line1.Y2 = 0!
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
        Me.Label3.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label3.Border.LeftColor = System.Drawing.Color.Black
        Me.Label3.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label3.Border.RightColor = System.Drawing.Color.Black
        Me.Label3.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label3.Border.TopColor = System.Drawing.Color.Black
        Me.Label3.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label3.Height = 0.15625!
        Me.Label3.HyperLink = Nothing
        Me.Label3.Left = 3.208333!
        Me.Label3.Name = "Label3"
        Me.Label3.Style = "text-align: center; font-size: 8.25pt; font-family: Verdana; "
        Me.Label3.Text = "Sid 1"
        Me.Label3.Top = 0.03124999!
        Me.Label3.Width = 0.5564306!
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
        Me.Label1.Height = 0.15625!
        Me.Label1.HyperLink = Nothing
        Me.Label1.Left = 0!
        Me.Label1.Name = "Label1"
        Me.Label1.Style = "font-size: 6.75pt; "
        Me.Label1.Text = "Label1"
        Me.Label1.Top = 0.02083333!
        Me.Label1.Width = 3.125!
        '
        'GroupHeader1
        '
        Me.GroupHeader1.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.TextBox2})
        Me.GroupHeader1.DataField = "Fastighetsägare-ID"
        Me.GroupHeader1.Height = 0.1770833!
        Me.GroupHeader1.Name = "GroupHeader1"
        '
        'GroupFooter1
        '
        Me.GroupFooter1.Height = 0!
        Me.GroupFooter1.Name = "GroupFooter1"
        Me.GroupFooter1.NewPage = GrapeCity.ActiveReports.SectionReportModel.NewPage.After
        '
        'GroupHeader2
        '
        Me.GroupHeader2.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.TextBox3, Me.TextBox, Me.Label4, Me.Label5, Me.Label6, Me.Label7, Me.Label8, Me.Label9, Me.Label10, Me.Label11, Me.Label12, Me.Label13, Me.Label15, Me.Label16, Me.Label17, Me.Label18, Me.storlek, Me.Line2, Me.Label19})
        Me.GroupHeader2.DataField = "Fastighets-ID"
        Me.GroupHeader2.Height = 0.5729166!
        Me.GroupHeader2.Name = "GroupHeader2"
        '
        'GroupFooter2
        '
        Me.GroupFooter2.Height = 0!
        Me.GroupFooter2.Name = "GroupFooter2"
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
        Me.TextBox3.DataField = "Fastighetsnamn"
        Me.TextBox3.Height = 0.09842521!
        Me.TextBox3.Left = 4.429134!
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Style = ""
        Me.TextBox3.Text = Nothing
        Me.TextBox3.Top = 0!
        Me.TextBox3.Visible = False
        Me.TextBox3.Width = 0.3690945!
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
        Me.TextBox.DataField = "Fastighetsnummer"
        Me.TextBox.Height = 0.1722441!
        Me.TextBox.Left = 0!
        Me.TextBox.Name = "TextBox"
        Me.TextBox.Style = "ddo-char-set: 0; font-weight: bold; font-style: italic; font-size: 9pt; font-famil"& _ 
            "y: Verdana; "
        Me.TextBox.Text = Nothing
        Me.TextBox.Top = 0!
        Me.TextBox.Width = 4.404528!
        '
        'Label4
        '
        Me.Label4.Border.BottomColor = System.Drawing.Color.Black
        Me.Label4.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label4.Border.LeftColor = System.Drawing.Color.Black
        Me.Label4.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label4.Border.RightColor = System.Drawing.Color.Black
        Me.Label4.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label4.Border.TopColor = System.Drawing.Color.Black
        Me.Label4.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label4.Height = 0.1770833!
        Me.Label4.HyperLink = Nothing
        Me.Label4.Left = 0!
        Me.Label4.Name = "Label4"
        Me.Label4.Style = "font-weight: bold; font-size: 8.25pt; font-family: Verdana; "
        Me.Label4.Text = "Hyresobjekt:"
        Me.Label4.Top = 0.2395833!
        Me.Label4.Width = 0.9166667!
        '
        'Label5
        '
        Me.Label5.Border.BottomColor = System.Drawing.Color.Black
        Me.Label5.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label5.Border.LeftColor = System.Drawing.Color.Black
        Me.Label5.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label5.Border.RightColor = System.Drawing.Color.Black
        Me.Label5.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label5.Border.TopColor = System.Drawing.Color.Black
        Me.Label5.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label5.Height = 0.1770833!
        Me.Label5.HyperLink = Nothing
        Me.Label5.Left = 0.9583333!
        Me.Label5.Name = "Label5"
        Me.Label5.Style = "font-weight: bold; font-size: 8.25pt; font-family: Verdana; "
        Me.Label5.Text = "Typ:"
        Me.Label5.Top = 0.2395833!
        Me.Label5.Width = 1.114583!
        '
        'Label6
        '
        Me.Label6.Border.BottomColor = System.Drawing.Color.Black
        Me.Label6.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label6.Border.LeftColor = System.Drawing.Color.Black
        Me.Label6.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label6.Border.RightColor = System.Drawing.Color.Black
        Me.Label6.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label6.Border.TopColor = System.Drawing.Color.Black
        Me.Label6.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label6.Height = 0.1770833!
        Me.Label6.HyperLink = Nothing
        Me.Label6.Left = 2.098958!
        Me.Label6.Name = "Label6"
        Me.Label6.Style = "font-weight: bold; font-size: 8.25pt; font-family: Verdana; "
        Me.Label6.Text = "Postadress:"
        Me.Label6.Top = 0.3958333!
        Me.Label6.Width = 0.8854167!
        '
        'Label7
        '
        Me.Label7.Border.BottomColor = System.Drawing.Color.Black
        Me.Label7.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label7.Border.LeftColor = System.Drawing.Color.Black
        Me.Label7.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label7.Border.RightColor = System.Drawing.Color.Black
        Me.Label7.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label7.Border.TopColor = System.Drawing.Color.Black
        Me.Label7.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label7.Height = 0.1770833!
        Me.Label7.HyperLink = Nothing
        Me.Label7.Left = 2.098958!
        Me.Label7.Name = "Label7"
        Me.Label7.Style = "font-weight: bold; font-size: 8.25pt; font-family: Verdana; "
        Me.Label7.Text = "Adress:"
        Me.Label7.Top = 0.2395833!
        Me.Label7.Width = 0.7291667!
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
        Me.Label8.Height = 0.1770833!
        Me.Label8.HyperLink = Nothing
        Me.Label8.Left = 5.53125!
        Me.Label8.Name = "Label8"
        Me.Label8.Style = "font-weight: bold; font-size: 8.25pt; font-family: Verdana; "
        Me.Label8.Text = "Avtal fr.o.m:"
        Me.Label8.Top = 0.2395833!
        Me.Label8.Width = 0.9166667!
        '
        'Label9
        '
        Me.Label9.Border.BottomColor = System.Drawing.Color.Black
        Me.Label9.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label9.Border.LeftColor = System.Drawing.Color.Black
        Me.Label9.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label9.Border.RightColor = System.Drawing.Color.Black
        Me.Label9.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label9.Border.TopColor = System.Drawing.Color.Black
        Me.Label9.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label9.Height = 0.1770833!
        Me.Label9.HyperLink = Nothing
        Me.Label9.Left = 3.833333!
        Me.Label9.Name = "Label9"
        Me.Label9.Style = "font-weight: bold; font-size: 8.25pt; font-family: Verdana; "
        Me.Label9.Text = "Hyresgäst:"
        Me.Label9.Top = 0.2395833!
        Me.Label9.Width = 0.8020833!
        '
        'Label10
        '
        Me.Label10.Border.BottomColor = System.Drawing.Color.Black
        Me.Label10.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label10.Border.LeftColor = System.Drawing.Color.Black
        Me.Label10.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label10.Border.RightColor = System.Drawing.Color.Black
        Me.Label10.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label10.Border.TopColor = System.Drawing.Color.Black
        Me.Label10.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label10.Height = 0.1770833!
        Me.Label10.HyperLink = Nothing
        Me.Label10.Left = 5.53125!
        Me.Label10.Name = "Label10"
        Me.Label10.Style = "font-weight: bold; font-size: 8.25pt; font-family: Verdana; "
        Me.Label10.Text = "Avtal t.o.m:"
        Me.Label10.Top = 0.3958333!
        Me.Label10.Width = 0.9166667!
        '
        'Label11
        '
        Me.Label11.Border.BottomColor = System.Drawing.Color.Black
        Me.Label11.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label11.Border.LeftColor = System.Drawing.Color.Black
        Me.Label11.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label11.Border.RightColor = System.Drawing.Color.Black
        Me.Label11.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label11.Border.TopColor = System.Drawing.Color.Black
        Me.Label11.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label11.Height = 0.1770833!
        Me.Label11.HyperLink = Nothing
        Me.Label11.Left = 6.46875!
        Me.Label11.Name = "Label11"
        Me.Label11.Style = "font-weight: bold; font-size: 8.25pt; font-family: Verdana; "
        Me.Label11.Text = "Upps. senast:"
        Me.Label11.Top = 0.3958333!
        Me.Label11.Width = 0.9166667!
        '
        'Label12
        '
        Me.Label12.Border.BottomColor = System.Drawing.Color.Black
        Me.Label12.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label12.Border.LeftColor = System.Drawing.Color.Black
        Me.Label12.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label12.Border.RightColor = System.Drawing.Color.Black
        Me.Label12.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label12.Border.TopColor = System.Drawing.Color.Black
        Me.Label12.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label12.Height = 0.1770833!
        Me.Label12.HyperLink = Nothing
        Me.Label12.Left = 6.46875!
        Me.Label12.Name = "Label12"
        Me.Label12.Style = "font-weight: bold; font-size: 8.25pt; font-family: Verdana; "
        Me.Label12.Text = "Upps.tid:"
        Me.Label12.Top = 0.2395833!
        Me.Label12.Width = 0.7395833!
        '
        'Label13
        '
        Me.Label13.Border.BottomColor = System.Drawing.Color.Black
        Me.Label13.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label13.Border.LeftColor = System.Drawing.Color.Black
        Me.Label13.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label13.Border.RightColor = System.Drawing.Color.Black
        Me.Label13.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label13.Border.TopColor = System.Drawing.Color.Black
        Me.Label13.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label13.Height = 0.1770833!
        Me.Label13.HyperLink = Nothing
        Me.Label13.Left = 7.520833!
        Me.Label13.Name = "Label13"
        Me.Label13.Style = "font-weight: bold; font-size: 8.25pt; font-family: Verdana; "
        Me.Label13.Text = "Basår:"
        Me.Label13.Top = 0.2395833!
        Me.Label13.Width = 0.5!
        '
        'Label15
        '
        Me.Label15.Border.BottomColor = System.Drawing.Color.Black
        Me.Label15.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label15.Border.LeftColor = System.Drawing.Color.Black
        Me.Label15.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label15.Border.RightColor = System.Drawing.Color.Black
        Me.Label15.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label15.Border.TopColor = System.Drawing.Color.Black
        Me.Label15.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label15.Height = 0.1770833!
        Me.Label15.HyperLink = Nothing
        Me.Label15.Left = 8.765625!
        Me.Label15.Name = "Label15"
        Me.Label15.Style = "text-align: right; font-weight: bold; font-size: 8.25pt; font-family: Verdana; "
        Me.Label15.Text = "Proc. tillägg:"
        Me.Label15.Top = 0.3958333!
        Me.Label15.Width = 0.9166667!
        '
        'Label16
        '
        Me.Label16.Border.BottomColor = System.Drawing.Color.Black
        Me.Label16.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label16.Border.LeftColor = System.Drawing.Color.Black
        Me.Label16.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label16.Border.RightColor = System.Drawing.Color.Black
        Me.Label16.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label16.Border.TopColor = System.Drawing.Color.Black
        Me.Label16.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label16.Height = 0.1770833!
        Me.Label16.HyperLink = Nothing
        Me.Label16.Left = 8.942708!
        Me.Label16.Name = "Label16"
        Me.Label16.Style = "text-align: right; font-weight: bold; font-size: 8.25pt; font-family: Verdana; "
        Me.Label16.Text = "Bashyra:"
        Me.Label16.Top = 0.2395833!
        Me.Label16.Width = 0.7395833!
        '
        'Label17
        '
        Me.Label17.Border.BottomColor = System.Drawing.Color.Black
        Me.Label17.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label17.Border.LeftColor = System.Drawing.Color.Black
        Me.Label17.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label17.Border.RightColor = System.Drawing.Color.Black
        Me.Label17.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label17.Border.TopColor = System.Drawing.Color.Black
        Me.Label17.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label17.Height = 0.1770833!
        Me.Label17.HyperLink = Nothing
        Me.Label17.Left = 9.755208!
        Me.Label17.Name = "Label17"
        Me.Label17.Style = "text-align: right; font-weight: bold; font-size: 8.25pt; font-family: Verdana; "
        Me.Label17.Text = "Totalhyra:"
        Me.Label17.Top = 0.3645833!
        Me.Label17.Width = 0.9166667!
        '
        'Label18
        '
        Me.Label18.Border.BottomColor = System.Drawing.Color.Black
        Me.Label18.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label18.Border.LeftColor = System.Drawing.Color.Black
        Me.Label18.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label18.Border.RightColor = System.Drawing.Color.Black
        Me.Label18.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label18.Border.TopColor = System.Drawing.Color.Black
        Me.Label18.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label18.Height = 0.1770833!
        Me.Label18.HyperLink = Nothing
        Me.Label18.Left = 9.932292!
        Me.Label18.Name = "Label18"
        Me.Label18.Style = "text-align: right; font-weight: bold; font-size: 8.25pt; font-family: Verdana; "
        Me.Label18.Text = "Tillägg:"
        Me.Label18.Top = 0.2083333!
        Me.Label18.Width = 0.7395833!
        '
        'storlek
        '
        Me.storlek.Border.BottomColor = System.Drawing.Color.Black
        Me.storlek.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.storlek.Border.LeftColor = System.Drawing.Color.Black
        Me.storlek.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.storlek.Border.RightColor = System.Drawing.Color.Black
        Me.storlek.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.storlek.Border.TopColor = System.Drawing.Color.Black
        Me.storlek.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.storlek.Height = 0.1770833!
        Me.storlek.HyperLink = Nothing
        Me.storlek.Left = 0.9583333!
        Me.storlek.Name = "storlek"
        Me.storlek.Style = "font-weight: bold; font-size: 8.25pt; font-family: Verdana; "
        Me.storlek.Text = "Storlek:"
        Me.storlek.Top = 0.3958333!
        Me.storlek.Width = 0.5833334!
        '
        'Line2
        '
        Me.Line2.Border.BottomColor = System.Drawing.Color.Black
        Me.Line2.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line2.Border.LeftColor = System.Drawing.Color.Black
        Me.Line2.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line2.Border.RightColor = System.Drawing.Color.Black
        Me.Line2.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line2.Border.TopColor = System.Drawing.Color.Black
        Me.Line2.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Line2.Height = 0.0001667142!
        Me.Line2.Left = 0!
        Me.Line2.LineWeight = 1!
        Me.Line2.Name = "Line2"
        Me.Line2.Top = 0.5625!
        Me.Line2.Width = 10.75237!
        Me.Line2.X1 = 0!
        Me.Line2.X2 = 10.75237!
        Me.Line2.Y1 = 0.5625!
        Me.Line2.Y2 = 0.5626667!
        '
        'Label19
        '
        Me.Label19.Border.BottomColor = System.Drawing.Color.Black
        Me.Label19.Border.BottomStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label19.Border.LeftColor = System.Drawing.Color.Black
        Me.Label19.Border.LeftStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label19.Border.RightColor = System.Drawing.Color.Black
        Me.Label19.Border.RightStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label19.Border.TopColor = System.Drawing.Color.Black
        Me.Label19.Border.TopStyle = GrapeCity.ActiveReports.BorderLineStyle.None
        Me.Label19.Height = 0.1770833!
        Me.Label19.HyperLink = Nothing
        Me.Label19.Left = 8.125!
        Me.Label19.Name = "Label19"
        Me.Label19.Style = "text-align: right; font-weight: bold; font-size: 8.25pt; font-family: Verdana; "
        Me.Label19.Text = "Procent:"
        Me.Label19.Top = 0.3958333!
        Me.Label19.Width = 0.6041667!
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
        Me.TextBox2.DataField = "Namn"
        Me.TextBox2.Height = 0.1574803!
        Me.TextBox2.Left = 0!
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Style = "ddo-char-set: 0; font-weight: bold; font-style: normal; font-size: 9.75pt; font-f"& _ 
            "amily: Verdana; "
        Me.TextBox2.Text = Nothing
        Me.TextBox2.Top = 0!
        Me.TextBox2.Width = 5.866142!
        '
        'rep_proc
        '
        Me.MasterReport = false
        Me.PageSettings.DefaultPaperSize = false
        Me.PageSettings.Margins.Bottom = 0.3937008!
        Me.PageSettings.Margins.Left = 0.3937008!
        Me.PageSettings.Margins.Right = 0.3937008!
        Me.PageSettings.Margins.Top = 0.511811!
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Landscape
        Me.PageSettings.PaperHeight = 11.69291!
        Me.PageSettings.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.PageSettings.PaperWidth = 8.267716!
        Me.PrintWidth = 10.80315!
        Me.Sections.Add(Me.PageHeader1)
        Me.Sections.Add(Me.GroupHeader1)
        Me.Sections.Add(Me.GroupHeader2)
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.GroupFooter2)
        Me.Sections.Add(Me.GroupFooter1)
        Me.Sections.Add(Me.PageFooter1)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-style: normal; text-decoration: none; font-weight: normal; font-size: 10pt; color: Bl"& _ 
                    "ack; font-family: ""Verdana""; ddo-char-set: 204; ", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold; ", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-size: 14pt; font-weight: bold; font-style: i"& _ 
                    "talic; ", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold; ", "Heading3", "Normal"))
        CType(Me.Label,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ho,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.typ,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.adress,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.postadress,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.hg,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.tom,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.from,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.uppssenast,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.uppstid,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.basår,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.indextill,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.bashyra,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.totalhyra,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.tillägg,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.TextBox1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.TextBox8,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Skillnad,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.TextBox9,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.TextBox10,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.TextBox11,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.TextBox12,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Label2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Label3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Label1,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.TextBox3,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.TextBox,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Label4,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Label5,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Label6,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Label7,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Label8,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Label9,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Label10,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Label11,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Label12,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Label13,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Label15,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Label16,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Label17,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Label18,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.storlek,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.Label19,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.TextBox2,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me,System.ComponentModel.ISupportInitialize).EndInit

    End Sub

    Private WithEvents Line1 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Label2 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label3 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label1 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Line As GrapeCity.ActiveReports.SectionReportModel.Line
    Friend WithEvents GroupHeader1 As GrapeCity.ActiveReports.SectionReportModel.GroupHeader
    Friend WithEvents GroupFooter1 As GrapeCity.ActiveReports.SectionReportModel.GroupFooter
    Private WithEvents ho As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents typ As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents adress As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents postadress As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents hg As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents tom As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents from As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents uppssenast As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents uppstid As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents basår As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents indextill As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents bashyra As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents totalhyra As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents tillägg As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox1 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox8 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Skillnad As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox9 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox10 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Line3 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents TextBox11 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox12 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Friend WithEvents GroupHeader2 As GrapeCity.ActiveReports.SectionReportModel.GroupHeader
    Private WithEvents TextBox3 As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents TextBox As GrapeCity.ActiveReports.SectionReportModel.TextBox
    Private WithEvents Label4 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label5 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label6 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label7 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label8 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label9 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label10 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label11 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label12 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label13 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label15 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label16 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label17 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Label18 As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents storlek As GrapeCity.ActiveReports.SectionReportModel.Label
    Private WithEvents Line2 As GrapeCity.ActiveReports.SectionReportModel.Line
    Private WithEvents Label19 As GrapeCity.ActiveReports.SectionReportModel.Label
    Friend WithEvents GroupFooter2 As GrapeCity.ActiveReports.SectionReportModel.GroupFooter
    Private WithEvents TextBox2 As GrapeCity.ActiveReports.SectionReportModel.TextBox
End Class
