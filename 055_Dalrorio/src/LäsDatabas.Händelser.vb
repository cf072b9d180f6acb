Imports System.IO

' The splash's handlers: Timer1 fills the field tables (MOfält, Intressefält, Exportfält) once the
' splash shows, then closes it; a licence that ends within 30 days is shown with a blinking note
' (Timer2) and waits for OK.
Partial Public Class LäsDatabas
    Inherits System.Windows.Forms.Form

    Private mylicensdatum As Date = CDate("9998-12-31")

    ''' <summary>The licence date the registration gave (9998-12-31 when it has none).</summary>
    Public Property Licensdatum() As Date
        Get
            Return mylicensdatum
        End Get
        Set(ByVal value As Date)
            mylicensdatum = value
        End Set
    End Property

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        Dim sql As Boolean = progsetting.SQL AndAlso sqlconnobj IsNot Nothing
        Try
            FylliMOfält(sql)
        Catch ex As Exception
        End Try
        Try
            Fyllintressefält(sql)
        Catch ex As Exception
        End Try
        Try
            FylliExportfält(sql)
        Catch ex As Exception
        End Try
        Me.Cursor = Cursors.Default
        Button1.Enabled = True
        Dim kvar As Long = DateDiff(DateInterval.Day, Now.Date, mylicensdatum)
        If kvar <= 30 Then
            Label8.Text = "Din licens upphör " & mylicensdatum.ToString("yyyy-MM-dd")
            Label8.Visible = True
            Label10.Visible = True
            Timer2.Enabled = True
        Else
            Label8.Visible = False
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub Timer2_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Label10.Visible = Not Label10.Visible
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Timer2.Enabled = False
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Label8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label8.Click
        If Button1.Enabled Then Button1_Click(Button1, e)
    End Sub

    Private Sub LäsDatabas_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Button1.Left = Me.ClientSize.Width - Button1.Width - 5
    End Sub
End Class
