' Builds a stair list grouped first by Fastighets-ID and then by Adress-ID, with one detail line
' per apartment record. Floor, number and category come straight from bound fields. The name
' column is filled for each record by querying the ADODB connection in conn for the names tied to
' the record's Avtals-ID, so conn must be set and open before the report runs. A group breaks
' wherever its field value changes, so the bound records must be sorted by property and then by
' address. The page footer stamps the print date, progversion and the page number.
Imports GrapeCity.ActiveReports.SectionReportModel

''' <summary>
''' Trapplista: per property and street address the apartments (floor, number, category) with the
''' names of the tenants of the agreement in force (the agreement's tenant and its co-residents in
''' Medboende). TrapplistaReport binds the data set before Run.
''' </summary>
Public Class rep_trappa
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' Each detail Format assigns this connection to a new command; it is never opened or closed
    ''' here.
    ''' </summary>
    Public Property conn As ADODB.Connection
    Public Property avtcoll As cl_skapa.AvtalCollection
    Public Property progsetting As cl_skapa.progsettings
    Public Property progversion As String = ""


    Private WithEvents PageHeader1 As New PageHeader With {.Height = 0.75!}
    ''' <summary>
    ''' Groups nest in the order they are added to Sections: property on the outside, address inside
    ''' it.
    ''' </summary>
    Private WithEvents GroupHeader1 As New GroupHeader With {.DataField = "Fastighets-ID", .Height = 0.28!}
    Private WithEvents GroupHeader2 As New GroupHeader With {.DataField = "Adress-ID", .Height = 0.28!}
    Private WithEvents Detail1 As New Detail With {.Height = 0.2!}
    ''' <summary>
    ''' The footers hold no controls; their small heights only add space after each address group
    ''' and each property group.
    ''' </summary>
    Private WithEvents GroupFooter2 As New GroupFooter With {.Height = 0.05!}
    Private WithEvents GroupFooter1 As New GroupFooter With {.Height = 0.05!}
    Private WithEvents ReportFooter1 As New ReportFooter With {.Height = 0.05!}
    Private WithEvents PageFooter1 As New PageFooter With {.Height = 0.3!}
    Private lblRubrik As New Label With {.Text = "Trapplista", .Left = 0, .Top = 0, .Width = 6, .Height = 0.3!, .Style = "font-size: 14pt; font-weight: bold"}
    Private lblKol1 As New Label With {.Text = "Våning", .Left = 0.00!, .Top = 0.52!, .Width = 0.70!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol2 As New Label With {.Text = "Lgh nr", .Left = 0.75!, .Top = 0.52!, .Width = 0.80!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol3 As New Label With {.Text = "Kategori", .Left = 1.60!, .Top = 0.52!, .Width = 1.20!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private lblKol4 As New Label With {.Text = "Namn", .Left = 2.85!, .Top = 0.52!, .Width = 3.40!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtG1_1 As New TextBox With {.DataField = "Fastighetsnummer", .Left = 0.00!, .Top = 0.04!, .Width = 1.00!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtG1_2 As New TextBox With {.DataField = "Fastighetsnamn", .Left = 1.05!, .Top = 0.04!, .Width = 3.00!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtG2_1 As New TextBox With {.DataField = "Gata", .Left = 0.15!, .Top = 0.04!, .Width = 4.00!, .Height = 0.2!, .Style = "font-weight: bold"}
    Private txtKol1 As New TextBox With {.DataField = "Våning", .Left = 0.00!, .Top = 0, .Width = 0.70!, .Height = 0.2!}
    Private txtKol2 As New TextBox With {.DataField = "Lghnr", .Left = 0.75!, .Top = 0, .Width = 0.80!, .Height = 0.2!}
    Private txtKol3 As New TextBox With {.DataField = "KategoriNamn", .Left = 1.60!, .Top = 0, .Width = 1.20!, .Height = 0.2!}
    ''' <summary>
    ''' No DataField: Detail1_Format writes the joined tenant names here.
    ''' </summary>
    Private txtKol4 As New TextBox With {.Left = 2.85!, .Top = 0, .Width = 3.40!, .Height = 0.2!}
    Private lblUtskrivet As New Label With {.Left = 0, .Top = 0.05!, .Width = 4, .Height = 0.2!}
    Private lblSida As New Label With {.Left = 5.5!, .Top = 0.05!, .Width = 1, .Height = 0.2!}

    Public Sub New()
        PageHeader1.Controls.AddRange(New ARControl() {lblRubrik, lblKol1, lblKol2, lblKol3, lblKol4})
        GroupHeader1.Controls.AddRange(New ARControl() {txtG1_1, txtG1_2})
        GroupHeader2.Controls.AddRange(New ARControl() {txtG2_1})
        Detail1.Controls.AddRange(New ARControl() {txtKol1, txtKol2, txtKol3, txtKol4})
        PageFooter1.Controls.AddRange(New ARControl() {lblUtskrivet, lblSida})
        ' Headers are added outer to inner and footers inner to outer, mirroring each other around
        ' the detail section.
        Me.Sections.Add(PageHeader1) : Me.Sections.Add(GroupHeader1) : Me.Sections.Add(GroupHeader2) : Me.Sections.Add(Detail1) : Me.Sections.Add(GroupFooter2) : Me.Sections.Add(GroupFooter1) : Me.Sections.Add(ReportFooter1) : Me.Sections.Add(PageFooter1)
    End Sub

    ''' <summary>
    ''' Runs once per apartment line, so it issues one query per line: a list of 200 apartments runs
    ''' 200 queries.
    ''' </summary>
    Private Sub Detail1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail1.Format
        Dim namn As String = ""
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = conn
        ' The first SELECT gives the agreement's own tenant. The second adds co-residents from
        ' Medboende for the same agreement, leaving out anyone who is already that agreement's
        ' tenant so the name is not listed twice. There is no ORDER BY, so names appear in the
        ' order the database returns them.
        cmd.CommandText = "SELECT Hyresgäster.Namn FROM Avtal INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID] WHERE Avtal.[Avtals-ID] = ?" &
            " UNION ALL SELECT Hyresgäster.Namn FROM Medboende INNER JOIN Hyresgäster ON Medboende.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID] WHERE Medboende.[Avtals-ID] = ? AND Medboende.[Hyresgäst-ID] NOT IN (SELECT [Hyresgäst-ID] FROM Avtal WHERE [Avtals-ID] = ?)"
        ' The three ? placeholders are positional and all take the same Avtals-ID, so the
        ' parameter is appended three times.
        For i As Integer = 1 To 3
            ' CLng throws on a null or non-numeric Avtals-ID.
            cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 0, CLng(Fields("Avtals-ID").Value)))
        Next
        Dim rs As New ADODB.Recordset
        rs.Open(cmd, , ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While rs.EOF = False
            ' Names are joined with a comma and a space: rows A and B give "A, B". With no rows
            ' the column stays empty.
            namn &= If(namn = "", "", ", ") & rs.Fields("Namn").Value
            rs.MoveNext()
        Loop
        rs.Close()
        txtKol4.Text = namn
    End Sub

    Private Sub PageFooter1_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter1.Format
        ' Now is read at each page footer, so every page shows the date it was formatted.
        lblUtskrivet.Text = "Utskrivet " & Now.ToShortDateString & " från Dalrorio ver " & progversion
        lblSida.Text = "Sida " & Me.PageNumber
    End Sub

End Class
