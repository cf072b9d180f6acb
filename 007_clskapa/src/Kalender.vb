''' <summary>Date picker (Class1.HämtaDatum); GivenDate is the chosen date after OK, else "".</summary>
Partial Public Class Kalender

    Public GivenDate As String = ""

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        GivenDate = MonthCalendar1.SelectionStart.ToShortDateString
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        GivenDate = ""
    End Sub
End Class
