''' <summary>
''' Crediting or zeroing a notice (KrediteraAvi, KrediteraAviEfterBetalning, NollaAvi): the amount,
''' its VAT part, the account, the date and a message. The account can be picked from the chart of
''' accounts (Get_Bokfkonto).
''' </summary>
Public Class frmKrediteraavi
    Inherits Form

    Public conn As ADODB.Connection
    Public avi As Notice
    Public bokf As cl_skapa.BokfKto
    Public progsetting As cl_skapa.progsettings
    ''' <summary>
    ''' The VAT share of an amount on this notice. At 0 or below, the VAT box is not filled in from
    ''' the amount.
    ''' </summary>
    Public momsfakt As Double
    Public ägcol As cl_skapa.ÄGCollection

    Public Label7 As New Label With {.Text = "Belopp:", .Location = New Point(12, 15), .AutoSize = True}
    Public WithEvents MaxBox1 As New MaxTextBox.MaxBox With {.Location = New Point(110, 12), .Width = 100}
    Public WithEvents ButtonX1 As New Button With {.Text = "Hela resten", .Location = New Point(220, 10), .Width = 90, .Visible = False}
    Public Label6 As New Label With {.Text = "Konto:", .Location = New Point(12, 43), .AutoSize = True}
    Public MaxBox2 As New MaxTextBox.MaxBox With {.Location = New Point(110, 40), .Width = 100}
    Public WithEvents Get_Bokfkonto As New Button With {.Text = "...", .Location = New Point(220, 38), .Width = 30}
    Public Label1 As New Label With {.Text = "Varav moms:", .Location = New Point(12, 71), .AutoSize = True}
    Public MaxBox4 As New MaxTextBox.MaxBox With {.Location = New Point(110, 68), .Width = 100}
    Public Label10 As New Label With {.Text = "Datum:", .Location = New Point(12, 99), .AutoSize = True}
    Public Krediteradatum As New DateTimePicker With {.Location = New Point(110, 96), .Width = 120, .Format = DateTimePickerFormat.Custom, .CustomFormat = "yyyy-MM-dd"}
    Public Label11 As New Label With {.Text = "Meddelande:", .Location = New Point(12, 127), .AutoSize = True}
    Public MaxBox3 As New MaxTextBox.MaxBox With {.Location = New Point(110, 124), .Width = 220}
    Public CheckBox1 As New CheckBox With {.Text = "Spara kreditavi", .Location = New Point(12, 152), .AutoSize = True}
    ''' <summary>
    ''' Hidden unless the caller makes it visible.
    ''' </summary>
    Public Label2 As New Label With {.Text = "Avin är lämnad till inkasso.", .Location = New Point(12, 176), .AutoSize = True, .ForeColor = Color.Red, .Visible = False}
    ''' <summary>
    ''' Button1 has no DialogResult of its own, so the dialog closes only when Button1_Click passes
    ''' every check.
    ''' </summary>
    Public WithEvents Button1 As New Button With {.Text = "Kreditera", .Location = New Point(12, 200)}
    Public Button2 As New Button With {.Text = "Avbryt", .Location = New Point(96, 200), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Kreditera avi"
        ClientSize = New Size(350, 236)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        Controls.AddRange({Label7, MaxBox1, ButtonX1, Label6, MaxBox2, Get_Bokfkonto, Label1, MaxBox4, Label10, Krediteradatum, Label11, MaxBox3, CheckBox1, Label2, Button1, Button2})
        CancelButton = Button2
    End Sub

    Private Sub Get_Bokfkonto_Click(sender As Object, e As EventArgs) Handles Get_Bokfkonto.Click
        Dim cls As New cl_skapa.Class1 With {.progsetting = progsetting, .bokf = bokf, .ägcol = ägcol}
        ' The owner of the notice's property is passed to the account lookup, or Nothing when no
        ' notice is set. An empty result keeps the account already typed.
        Dim kto As String = cls.HämtaKonto(conn, If(avi Is Nothing, Nothing, avi.hyresobjekt.Fastighet.Ägare))
        If kto <> "" Then MaxBox2.Text = kto
    End Sub

    Private Sub ButtonX1_Click(sender As Object, e As EventArgs) Handles ButtonX1.Click
        ' Setting the text raises MaxBox1_TextChanged, so the VAT part follows the rest as well.
        MaxBox1.Text = avi.rest
    End Sub

    ''' <summary>With VAT on the notice, the VAT part follows the amount at the notice's VAT share.</summary>
    Private Sub MaxBox1_TextChanged(sender As Object, e As EventArgs) Handles MaxBox1.TextChanged
        ' Fix of x + 0.5 rounds a positive amount half up to a whole number. With a share of 0.2,
        ' 1253 gives 250.6 + 0.5 = 251.1 and then 251, while 1252 gives 250.9 and then 250. A
        ' non-numeric amount leaves the VAT as it was.
        If momsfakt > 0 AndAlso MaxBox4.Visible AndAlso IsNumeric(MaxBox1.Text) Then MaxBox4.Text = Fix(CDbl(MaxBox1.Text) * momsfakt + 0.5)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The checks run in this order: amount, account, VAT. The first failure shows its message
        ' and keeps the dialog open.
        If Not IsNumeric(MaxBox1.Text) Then
            MsgBox("Ange beloppet med siffror.", MsgBoxStyle.Exclamation, Text)
        ElseIf MaxBox2.Text.Trim = "" Then
            MsgBox("Ange konto.", MsgBoxStyle.Exclamation, Text)
        ElseIf MaxBox4.Visible AndAlso MaxBox4.Text.Trim <> "" AndAlso Not IsNumeric(MaxBox4.Text) Then
            MsgBox("Ange momsen med siffror.", MsgBoxStyle.Exclamation, Text)
        Else
            ' Setting DialogResult closes the modal dialog with OK, and the caller then reads the
            ' fields.
            DialogResult = DialogResult.OK
        End If
    End Sub
End Class
