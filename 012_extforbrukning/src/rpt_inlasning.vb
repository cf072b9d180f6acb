' Prints forbrukning entries from an ArrayList passed as the report's DataSource. DataInitialize
' keeps that list, each FetchData sets fb to the entry at CurrPage and advances it, and
' Detail_Format copies fb's fields into the detail text boxes.
Imports cl_skapa
Public Class rpt_inlasning
    Dim myversion As String = ""

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Property progsettings() As progsettings
        Get
            Return myprog
        End Get
        Set(ByVal Value As progsettings)
            myprog = Value
        End Set
    End Property
    Public Property progversion() As String
        Get
            Return myversion
        End Get
        Set(ByVal Value As String)
            myversion = Value
        End Set
    End Property
    Private myprog As progsettings

    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format


        TextBox1.Text = fb.honamn

        TextBox2.Text = fb.tilläggstext
        ' Both amounts round to whole numbers with group separators, e.g. 12345.6 prints as 12,346
        ' under an English culture.
        TextBox3.Text = Format(fb.pris, "#,##0")
        TextBox4.Text = Format(fb.fastkostnad, "#,##0")

        TextBox5.Text = "Nej"
        If fb.moms = True Then TextBox5.Text = "Ja"

    End Sub
    Dim fb As forbrukning
    Private Sub rpt_inlasning_FetchData(ByVal sender As Object, ByVal eArgs As GrapeCity.ActiveReports.SectionReport.FetchEventArgs) Handles Me.FetchData
        If eArgs.EOF Then Exit Sub
        ' CurrPage works as a zero-based row index into the list, not a page count.
        fb = Arrlist(CurrPage)
        CurrPage = CurrPage + 1

    End Sub
    Dim Arrlist As ArrayList
    Private Sub rpt_inlasning_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DataInitialize
        Arrlist = Me.DataSource
    End Sub
    Dim CurrPage As Integer
    Private Sub PageFooter_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageFooter.Format
        Label7.Text = "Utskrivet " + Now.ToShortDateString + " " + Now.ToShortTimeString
        ' progsettings must be set before printing; the name is added only when CurrentUser is
        ' set.
        If progsettings.CurrentUser IsNot Nothing Then
            Label7.Text = Label7.Text + " av " + progsettings.CurrentUser.Namn
        End If
        Label8.Text = "Sida " & PageNumber
        ' Centers the label, e.g. print width 6.5 and label width 1 give Left 2.75.
        Label8.Left = Me.PrintWidth / 2 - Label8.Width / 2
        Label9.Text = "Utskrivet från dinafastigheter ver " & progversion
        Label9.Left = Me.PrintWidth - Label9.Width
    End Sub
End Class
