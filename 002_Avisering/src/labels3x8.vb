' Prints text labels from a Collection of strings, one per Detail cell, in three columns filled
' across then down on A4 paper. DataInitialize takes the Collection from DataSource and resets the
' index; each FetchData copies the next entry into krad, and Detail_Format writes krad into the
' single TextBox, so text reaches a label only through that shared field and in that call order.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.SectionReportModel
Public Class labels3x8
    Inherits GrapeCity.ActiveReports.SectionReport

    Private arrlist As Collection
    Private currpage As Integer
    ''' <summary>
    ''' Text of the latest fetched entry, held until Detail_Format prints it.
    ''' </summary>
    Private krad As String
#Disable Warning BC42105 ' Funktionen avslutas utan att ett värde returneras
#Disable Warning BC42105 ' Funktionen avslutas utan att ett värde returneras
    ''' <summary>
    ''' Three fixed one-inch columns, filled across then down, keep every label row aligned on the
    ''' sheet.
    ''' </summary>
    Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail
    Private TextBox As GrapeCity.ActiveReports.SectionReportModel.TextBox
#Enable Warning BC42105 ' Funktionen avslutas utan att ett värde returneras
#Enable Warning BC42105 ' Funktionen avslutas utan att ett värde returneras

    Public Sub New()
        InitializeComponent()
    End Sub

    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(labels3x8))
        Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
        Me.TextBox = New GrapeCity.ActiveReports.SectionReportModel.TextBox()
        CType(Me.TextBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Detail
        '
        Me.Detail.CanGrow = False
        Me.Detail.ColumnCount = 3
        Me.Detail.ColumnDirection = GrapeCity.ActiveReports.SectionReportModel.ColumnDirection.AcrossDown
        Me.Detail.ColumnSpacing = CType(0.2!, Single)
        Me.Detail.Controls.AddRange(New GrapeCity.ActiveReports.SectionReportModel.ARControl() {Me.TextBox})
        Me.Detail.Height = 1.0!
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
        Me.TextBox.Height = 0.9583333!
        Me.TextBox.Left = 0.0!
        Me.TextBox.Name = "TextBox"
        Me.TextBox.Style = "font-size: 8.25pt; "
        Me.TextBox.Top = 0.02083333!
        Me.TextBox.Width = 2.520833!
        '
        'labels3x8
        '
        Me.MasterReport = False
        Me.PageSettings.DefaultPaperSize = False
        Me.PageSettings.Margins.Bottom = CType(0.1965278!, Single)
        Me.PageSettings.Margins.Left = CType(0.1784722!, Single)
        Me.PageSettings.Margins.Right = CType(0.07847222!, Single)
        Me.PageSettings.Margins.Top = CType(0.2125!, Single)
        Me.PageSettings.Orientation = GrapeCity.ActiveReports.Document.Section.PageOrientation.Portrait
        Me.PageSettings.PaperHeight = CType(11.69306!, Single)
        Me.PageSettings.PaperKind = System.Drawing.Printing.PaperKind.A4
        Me.PageSettings.PaperWidth = CType(8.268056!, Single)
        Me.PrintWidth = 8.0!
        Me.Sections.Add(Me.Detail)
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-style: normal; font-variant: inherit; font-weight: normal; font-size-adjust: inherit;" &
            " font-stretch: inherit; color: rgb(0,0,0); background-image: inherit; background-" &
            "repeat: inherit; background-attachment: inherit; opacity: inherit; word-spacing:" &
            " inherit; letter-spacing: inherit; text-decoration: none; vertical-align: inheri" &
            "t; text-transform: inherit; text-align: inherit; text-indent: inherit; unicode-b" &
            "idi: inherit; line-height: inherit; white-space: inherit; ddo-char-set: 0; font" &
            "-family: Verdana; font-size: 9pt; ", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: inherit; font-style: inherit; font-variant: inherit; font-weight: bold; font-" &
            "size: 16pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading1", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-style: italic; font-variant: inherit; font-weight: bold;" &
            " font-size: 14pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading2", "Normal"))
        Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: inherit; font-style: inherit; font-variant: inherit; font-weight: bold; font-" &
            "size: 13pt; font-size-adjust: inherit; font-stretch: inherit; ", "Heading3", "Normal"))
        CType(Me.TextBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    Private Sub Detail_Format(ByVal sender As Object, ByVal e As EventArgs) Handles Detail.Format
        TextBox.Text = krad

    End Sub

    Private Sub labels3x8_FetchData(ByVal sender As Object, ByVal eArgs As GrapeCity.ActiveReports.SectionReport.FetchEventArgs) Handles MyBase.FetchData


        ' At end of data no entry is read and currpage is left unchanged.
        If eArgs.EOF Then
            Exit Sub
        End If
        ' currpage indexes the next entry, not a page; each fetched record advances it by one.
        krad = CStr(arrlist(currpage))
        currpage = currpage + 1

    End Sub


    Private Sub labels3x8_DataInitialize(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.DataInitialize
        ' DataSource must be a Collection of entries that convert to String; Collection indexes
        ' start at 1.
        arrlist = DataSource
        currpage = 1
    End Sub
End Class
