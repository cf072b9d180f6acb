' Builds a report of interest registrations with one column for each entry of fältarr, which must
' be set before the report runs. ReportStart adds a header label and a detail text box for each
' field, DataInitialize takes the ArrayList data source, FetchData steps through it into intresse,
' and Detail1_Format writes that record's fields into the matching "txt-" boxes.
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Document.Section

Public Class rpt_fel
    ''' <summary>
    ''' Zero-based index of the next felarr entry that FetchData will read.
    ''' </summary>
    Dim CurrPage As Int32
    Dim intresse As cl_skapa.intresseanmälan = Nothing
    Dim s() As String

    Public felarr As ArrayList = Nothing
    Public header As String = "Felaktiga intresseanmälningar"
    Public fältarr As ArrayList = Nothing

    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        ' Each entry of value must be "field:value" separated by ";"; an entry without ":" gives an
        ' empty value, and the value keeps any further ":".
        Dim arr() As String = intresse.value.Split(";")
        Dim arr2() As String

        TextBox1.Text = intresse.webid
        TextBox2.Text = intresse.regdatum

        ' Clearing first stops a field missing from this record from showing the previous record's
        ' value.
        For Each ctrl As SectionReportModel.TextBox In Detail1.Controls
            If ctrl.Name.StartsWith("txt-") Then
                ctrl.Text = ""
            End If
        Next

        For Each s As String In arr
            arr2 = s.Split(New Char() {":"c}, 2)

            For Each ctrl As SectionReportModel.TextBox In Detail1.Controls
                ' Entries whose field has no column are dropped, and with duplicate labels only
                ' the first box of that name is filled.
                If ctrl.Name = "txt-" & arr2(0) Then
                    ctrl.Text = If(arr2.Length > 1, arr2(1), "")
                    Exit For
                End If
            Next
        Next
    End Sub

    Private Sub rpt_fel_DataInitialize(sender As Object, e As EventArgs) Handles Me.DataInitialize
        felarr = DataSource
    End Sub

    Private Sub rpt_fel_FetchData(sender As Object, eArgs As FetchEventArgs) Handles Me.FetchData
        If eArgs.EOF Then
            Exit Sub
        End If

        ' Detail1_Format reads intresse, so this must run before each detail row is formatted.
        intresse = felarr(CurrPage)
        CurrPage += 1
    End Sub

    Private Sub PageHeader1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageHeader1.Format
        Label.Text = header
    End Sub

    Private Sub rpt_fel_ReportStart(sender As Object, e As EventArgs) Handles Me.ReportStart
        'dynamiskt genererar värdena från fälten
        Dim left As Double = 1.58
        Dim lbl As SectionReportModel.Label = Nothing

        For Each fält As cl_skapa.intressefält In fältarr

            lbl = New SectionReportModel.Label

            With lbl
                .Left = left
                .VerticalAlignment = GrapeCity.ActiveReports.Drawing.VerticalTextAlignment.Bottom
                .MultiLine = True
                .Font = Label1.Font
                .Name = "lbl-" & fält.label
                .Text = fält.label
                .Top = 0.438
                .Width = 0.9
                .Height = 0.252
            End With

            Me.PageHeader1.Controls.Add(lbl)


            Dim txt As New SectionReportModel.TextBox

            With txt
                .Font = TextBox1.Font
                .Left = left
                .Name = "txt-" & fält.label
                .Top = 0
                .Width = 0.9
                .Height = 0.15
                .CanGrow = False
                .CanShrink = True
                .MultiLine = True
            End With

            Me.Detail1.Controls.Add(txt)

            ' Columns step 0.93 from 1.58, giving 1.58, 2.51 and 3.44, each 0.9 wide with a 0.03
            ' gap, and each label shares its text box's left edge so they line up.
            left += 0.93
        Next
    End Sub
End Class
