''' <summary>
''' Paying one notice (BetalaAvi): payment method, amount, date and note. OK is enabled once a
''' method is chosen and the amount is a number (KollaAvibetalning).
''' </summary>
Public Class frmBetalaavi
    Inherits Form

    ''' <summary>
    ''' Set by the caller before showing; no code in this form reads it.
    ''' </summary>
    Public avin As Notice
    ''' <summary>
    ''' Hidden by default, and no code here changes Visible, so the caller must show it for a notice
    ''' in debt collection.
    ''' </summary>
    Public Label1 As New Label With {.Text = "Avin är lämnad till inkasso.", .Location = New Point(12, 8), .AutoSize = True, .ForeColor = Color.Red, .Visible = False}
    Public Label2 As New Label With {.Text = "Betalsätt:", .Location = New Point(12, 33), .AutoSize = True}
    ''' <summary>
    ''' DropDownList forbids typed text, so SelectedItem stays Nothing until an item is picked;
    ''' items are shown by their namn member.
    ''' </summary>
    Public WithEvents ComboBox1 As New ComboBox With {.Location = New Point(100, 30), .Width = 180, .DropDownStyle = ComboBoxStyle.DropDownList, .DisplayMember = "namn"}
    Public Label3 As New Label With {.Text = "Belopp:", .Location = New Point(12, 61), .AutoSize = True}
    Public WithEvents MaxBox2 As New MaxTextBox.MaxBox With {.Location = New Point(100, 58), .Width = 100}
    Public Label4 As New Label With {.Text = "Betaldatum:", .Location = New Point(12, 89), .AutoSize = True}
    Public Betaldatum As New DateTimePicker With {.Location = New Point(100, 86), .Width = 120, .Format = DateTimePickerFormat.Custom, .CustomFormat = "yyyy-MM-dd"}
    Public Label5 As New Label With {.Text = "Notering:", .Location = New Point(12, 117), .AutoSize = True}
    Public MaxBox1 As New MaxTextBox.MaxBox With {.Location = New Point(100, 114), .Width = 240}
    ''' <summary>
    ''' Enabled is changed only by KollaAvibetalning, so OK stays enabled with empty fields until a
    ''' caller runs that check or one of the two watched inputs changes.
    ''' </summary>
    Public Button1 As New Button With {.Text = "OK", .Location = New Point(12, 148), .DialogResult = DialogResult.OK}
    Public Button2 As New Button With {.Text = "Avbryt", .Location = New Point(96, 148), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Betala avi"
        ClientSize = New Size(360, 184)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        Controls.AddRange({Label1, Label2, ComboBox1, Label3, MaxBox2, Label4, Betaldatum, Label5, MaxBox1, Button1, Button2})
        AcceptButton = Button1
        CancelButton = Button2
    End Sub

    ''' <summary>Enables OK when a payment method is chosen and the amount is a number; with visafel it says what is missing.</summary>
    Public Sub KollaAvibetalning(visafel As Boolean)
        Dim fel As String = ""
        ' When both checks fail, the amount message overwrites this one, so only one problem is
        ' reported: with no method and amount "abc", the text is "Ange beloppet med siffror."
        If ComboBox1.SelectedItem Is Nothing Then fel = "Välj betalsätt."
        ' An empty box fails IsNumeric, so clearing the amount disables OK.
        If Not IsNumeric(MaxBox2.Text) Then fel = "Ange beloppet med siffror."
        Button1.Enabled = (fel = "")
        ' Only a caller passing True sees a message; the change handler passes False, so typing
        ' never opens one.
        If visafel And fel <> "" Then MsgBox(fel, MsgBoxStyle.Exclamation, Text)
    End Sub

    ''' <summary>
    ''' Both inputs share this handler, so each keystroke in the amount and each new selection
    ''' recomputes OK's state.
    ''' </summary>
    Private Sub Indata_Changed(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged, MaxBox2.TextChanged
        KollaAvibetalning(False)
    End Sub
End Class
