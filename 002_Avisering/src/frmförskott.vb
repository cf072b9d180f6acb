''' <summary>
''' An agreement's advance payment (Visaförskott): when and how much was paid, what is left, and the
''' notices paid from it. Abort ("Avsluta förskott") ends the advance.
''' </summary>
Public Class frmförskott
    Inherits Form

    Public forsk As cl_skapa.forskott
    Public conn As ADODB.Connection
    Public progsetting As cl_skapa.progsettings
    Public bokf As cl_skapa.BokfKto

    Public Panel1 As New Panel With {.Location = New Point(0, 0), .Size = New Size(460, 110)}
    ''' <summary>
    ''' Caption and value labels come in pairs on one row, with the caption at x 12 and the value at
    ''' x 140. Label5 holds the date, Label7 the account, Label4 the amount paid, Label3 what is
    ''' left and Label9 who created the advance.
    ''' </summary>
    Public Label1 As New Label With {.Text = "Datum:", .Location = New Point(12, 10), .AutoSize = True}
    Public Label5 As New Label With {.Location = New Point(140, 10), .AutoSize = True}
    Public Label6 As New Label With {.Text = "Konto:", .Location = New Point(12, 30), .AutoSize = True}
    Public Label7 As New Label With {.Location = New Point(140, 30), .AutoSize = True}
    Public Label2 As New Label With {.Text = "Inbetalt förskott:", .Location = New Point(12, 50), .AutoSize = True}
    Public Label4 As New Label With {.Location = New Point(140, 50), .AutoSize = True}
    Public Label8 As New Label With {.Text = "Kvar:", .Location = New Point(12, 70), .AutoSize = True}
    Public Label3 As New Label With {.Location = New Point(140, 70), .AutoSize = True}
    Public Label10 As New Label With {.Text = "Skapat av:", .Location = New Point(12, 90), .AutoSize = True}
    Public Label9 As New Label With {.Location = New Point(140, 90), .AutoSize = True}
    ''' <summary>
    ''' Read-only list without check boxes. Its columns are notice number, amount, rest and the part
    ''' paid from the advance.
    ''' </summary>
    Public ListView1 As New ListView With {.Location = New Point(12, 116), .Size = New Size(436, 150), .View = View.Details, .FullRowSelect = True}
    Public Panel2 As New Panel With {.Location = New Point(0, 272), .Size = New Size(460, 40)}
    Public Button1 As New Button With {.Text = "OK", .Location = New Point(12, 8), .DialogResult = DialogResult.OK}
    ''' <summary>
    ''' Button2 has no DialogResult, so its click handler decides the result: only a Yes to the
    ''' question closes the dialog with Abort.
    ''' </summary>
    Public WithEvents Button2 As New Button With {.Text = "Avsluta förskott", .Location = New Point(96, 8), .Width = 110}
    Public Button3 As New Button With {.Text = "Stäng", .Location = New Point(212, 8), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Förskott"
        ClientSize = New Size(460, 312)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        Panel1.Controls.AddRange({Label1, Label5, Label6, Label7, Label2, Label4, Label8, Label3, Label10, Label9})
        Panel2.Controls.AddRange({Button1, Button2, Button3})
        ListView1.Columns.Add("Avinr", 90) : ListView1.Columns.Add("Belopp", 100) : ListView1.Columns.Add("Rest", 100) : ListView1.Columns.Add("Från förskott", 120)
        Controls.AddRange({Panel1, ListView1, Panel2})
        ' Esc closes the dialog with Cancel, the same as Stäng.
        CancelButton = Button3
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Answering No leaves the dialog open with nothing changed.
        If MsgBox("Skall förskottet avslutas?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Text) = MsgBoxResult.Yes Then DialogResult = DialogResult.Abort
    End Sub
End Class
