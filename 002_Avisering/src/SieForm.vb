''' <summary>Shows the file a SIE or Visma export wrote (SkapaSIEfil, SkapaVismafil) for an owner.</summary>
Public Class SieForm
    Inherits Form

    ''' <summary>
    ''' Nothing in this form reads or sets this owner; only the code that shows the dialog uses it.
    ''' </summary>
    Public äg As cl_skapa.Fastägare
    Public Label1 As New Label With {.Text = "Följande fil skapades.", .Location = New Point(12, 12), .AutoSize = True}
    Public Label3 As New Label With {.Text = "Läs in filen i Ert ekonomiprogram.", .Location = New Point(12, 32), .AutoSize = True}
    ''' <summary>
    ''' Filled by the caller with the created file; at 60 pixels high only a few entries show at
    ''' once.
    ''' </summary>
    Public ListBox1 As New ListBox With {.Location = New Point(12, 54), .Size = New Size(420, 60)}
    Public Button1 As New Button With {.Text = "OK", .Location = New Point(12, 124), .DialogResult = DialogResult.OK}

    Public Sub New()
        Text = "Export av SIE-fil"
        ClientSize = New Size(446, 160)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        Controls.AddRange({Label1, Label3, ListBox1, Button1})
        ' With OK's DialogResult, Enter or a click closes the dialog and ShowDialog returns OK
        ' without a handler.
        AcceptButton = Button1
    End Sub
End Class
