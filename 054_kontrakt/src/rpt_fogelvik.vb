Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.SectionReportModel

''' <summary>
''' The list that goes with the notices to the social services of Vald-vik (055 frmPåminnelse prints it
''' before SkrivAldatroValdExcel fills the letter per notice): one line per reminder in avicol (tenant,
''' personal number, address, notice number, due date, amount left).
''' </summary>
Public Class rpt_fogelvikVald
    Inherits SectionReport

    Public avicol As Avisering.KravCollection
    Private ReadOnly Rubrik As New Label With {.Left = 0, .Top = 0, .Width = 7.2!, .Height = 0.3!, .Style = "font-size: 12pt; font-weight: bold; "}

    Public Sub New()
        Me.New("Meddelande till socialtjänsten, Vald-vik")
    End Sub

    Protected Sub New(titel As String)
        PrintWidth = 7.2!
        Rubrik.Text = titel
        Dim huvud As New PageHeader With {.Height = 0.6!}
        Dim rad As New Detail With {.Height = 0.2!}
        huvud.Controls.Add(Rubrik)
        Dim vänster As Single = 0
        For Each k In {New With {.f = "Namn", .r = "Hyresgäst", .b = 1.8!}, New With {.f = "Personnummer", .r = "Personnummer", .b = 1.1!},
                       New With {.f = "Adress", .r = "Adress", .b = 1.6!}, New With {.f = "Avinr", .r = "Avinr", .b = 0.8!},
                       New With {.f = "Förfaller", .r = "Förfaller", .b = 0.9!}, New With {.f = "Belopp", .r = "Belopp", .b = 1.0!}}
            huvud.Controls.Add(New Label With {.Text = k.r, .Left = vänster, .Top = 0.4!, .Width = k.b, .Height = 0.2!, .Style = "font-weight: bold; "})
            rad.Controls.Add(New TextBox With {.DataField = k.f, .Left = vänster, .Top = 0, .Width = k.b, .Height = 0.2!})
            vänster += k.b
        Next
        Sections.Add(huvud)
        Sections.Add(rad)
    End Sub

    Private Sub Rader(sender As Object, e As EventArgs) Handles Me.ReportStart
        Dim lista As New List(Of Dictionary(Of String, Object))
        For Each k As Avisering.krav In avicol
            lista.Add(New Dictionary(Of String, Object) From {{"Namn", k.kravavi.hyresgäst.Namn}, {"Personnummer", k.kravavi.hyresgäst.Personnummer},
                {"Adress", k.kravavi.hyresobjekt.Adress.Adress}, {"Avinr", k.kravavi.nr}, {"Förfaller", k.kravavi.ffdatum}, {"Belopp", Format(k.kravavi.rest, "#,##0.00")}})
        Next
        DataSource = lista
    End Sub
End Class

''' <summary>The same list for the social services of Västervik (before SkrivAldatroVästExcel).</summary>
Public Class rpt_fogelvikVäst
    Inherits rpt_fogelvikVald

    Public Sub New()
        MyBase.New("Meddelande till socialtjänsten, Västervik")
    End Sub
End Class
