''' <summary>
''' Rent-free months of an agreement (Visahyresfriamånader): the months, free or reduced rent, and
''' whether they come back every year. OK saves the months, Retry ("Endast i år") saves them once,
''' Abort ends the rent-free months.
''' </summary>
Public Class frmHyresfri
    Inherits Form

    ''' <summary>
    ''' While True, Val_Changed returns at once, so the caller can preset the radio buttons and
    ''' CheckBox1 without Button3 and the amount being recomputed on each change.
    ''' </summary>
    Public notyet As Boolean
    Public avt As cl_skapa.avtal
    Public conn As ADODB.Connection
    ''' <summary>
    ''' BeräknaSA shows this in Label5 ("Från"); the default empty string leaves that label blank.
    ''' </summary>
    Public datum As String = ""
    Public hfcoll As Collection

    ''' <summary>
    ''' Filled by the constructor's loop. M1 carries the current culture's first abbreviated month
    ''' name and M12 the twelfth.
    ''' </summary>
    Public M1, M2, M3, M4, M5, M6, M7, M8, M9, M10, M11, M12 As CheckBox
    Public WithEvents RadioButton1 As New RadioButton With {.Text = "Hyresfritt", .Location = New Point(12, 76), .AutoSize = True}
    Public WithEvents RadioButton2 As New RadioButton With {.Text = "Nedsatt hyra", .Location = New Point(140, 76), .AutoSize = True}
    Public Label1 As New Label With {.Text = "Hyresfria månader:", .Location = New Point(12, 8), .AutoSize = True}
    Public Label2 As New Label With {.Text = "Belopp per månad:", .Location = New Point(12, 104), .AutoSize = True}
    Public Label4 As New Label With {.Location = New Point(140, 104), .AutoSize = True}
    Public Label3 As New Label With {.Text = "Från:", .Location = New Point(12, 128), .AutoSize = True}
    Public Label5 As New Label With {.Location = New Point(140, 128), .AutoSize = True}
    Public WithEvents CheckBox1 As New CheckBox With {.Text = "Återkommande varje år", .Location = New Point(12, 152), .AutoSize = True}
    Public Button1 As New Button With {.Text = "OK", .Location = New Point(12, 184), .DialogResult = DialogResult.OK}
    Public Button2 As New Button With {.Text = "Avbryt", .Location = New Point(96, 184), .DialogResult = DialogResult.Cancel}
    Public Button3 As New Button With {.Text = "Endast i år", .Location = New Point(180, 184), .Width = 90, .DialogResult = DialogResult.Retry}
    Public Button4 As New Button With {.Text = "Avsluta", .Location = New Point(276, 184), .DialogResult = DialogResult.Abort}

    Public Sub New()
        Text = "Hyresfria månader"
        ClientSize = New Size(370, 220)
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ' The array takes the fields' current values, which are all Nothing here, so the boxes
        ' created into it must be copied back into the fields after the loop or M1 to M12 would
        ' stay Nothing.
        Dim månader = {M1, M2, M3, M4, M5, M6, M7, M8, M9, M10, M11, M12}
        For i = 0 To 11
            ' Six boxes per row, 58 pixels apart: index i goes to column i Mod 6 and row i \ 6, so
            ' i = 7 lands at x 70, y 50.
            månader(i) = New CheckBox With {.Text = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.AbbreviatedMonthNames(i), .Location = New Point(12 + (i Mod 6) * 58, 28 + (i \ 6) * 22), .Width = 56}
            Controls.Add(månader(i))
        Next
        M1 = månader(0) : M2 = månader(1) : M3 = månader(2) : M4 = månader(3) : M5 = månader(4) : M6 = månader(5)
        M7 = månader(6) : M8 = månader(7) : M9 = månader(8) : M10 = månader(9) : M11 = månader(10) : M12 = månader(11)
        Controls.AddRange({RadioButton1, RadioButton2, Label1, Label2, Label4, Label3, Label5, CheckBox1, Button1, Button2, Button3, Button4})
        AcceptButton = Button1
        CancelButton = Button2
    End Sub

    ''' <summary>The amount per rent-free month: the agreement's monthly rent when the rent is free; a reduced rent is entered on the notice.</summary>
    Public Sub BeräknaSA()
        Dim belopp As Double = 0
        ' Only the rent-free choice gives an amount; reduced rent leaves 0. With Hyra 120000 the
        ' amount is 10000, and Math.Round's default rounds a half to even, so 12006 gives 1000.5
        ' and then 1000.
        If avt IsNot Nothing AndAlso RadioButton1.Checked Then belopp = Math.Round(avt.Hyra / 12, 0)
        ' The Tag keeps the number for the caller; the Text holds only its formatted form with
        ' grouped thousands.
        Label4.Tag = belopp
        Label4.Text = Format(belopp, "##,##0") & " kr"
        Label5.Text = datum
        For Each l In {Label2, Label3, Label4, Label5}
            ' The amount and date labels stay disabled until one of the two radio buttons is
            ' chosen.
            l.Enabled = RadioButton2.Checked OrElse RadioButton1.Checked
        Next
    End Sub

    Private Sub Val_Changed(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged, CheckBox1.CheckedChanged
        If notyet Then Return
        ' "Endast i år" can only be pressed while the months recur every year.
        Button3.Enabled = CheckBox1.Checked
        BeräknaSA()
    End Sub
End Class
