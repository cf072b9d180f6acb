' Lets the user confirm or cancel a settings dialog and pick three program colours. The OK handler
' runs KollaDMD and closes with DialogResult.OK only when it returns True, so the caller can rely
' on valid text in MaxBox2–4 and a ComboBox3 selection. Each colour swatch (färg1–färg3) opens
' ColorDialog1 and writes the choice both to the shared DalrorioMDI.progsetting object and to VB's
' per-user saved settings as an "R,G,B" string. Button4 resets all three colours the same way.
' After any colour change, the form repaints itself with col2 as background and col1 on both
' panels and both buttons.
Partial Public Class frm_inställningar
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when validation is skipped or every field passes, and False after showing a
    ''' message for the first field that fails, so only one error is reported per OK click.
    ''' </summary>
    Private Function KollaDMD() As Boolean

        ' When stegversion is 1, nothing is checked at all, not even CheckBox8.
        If DalrorioMDI.progsetting.stegversion = 1 Then
            KollaDMD = True
            Exit Function
        End If

        Dim raf As Double
        Dim minbel As Double
        Dim tilläggs_text As String

        ' The fields are only required while CheckBox8 is ticked; otherwise their contents are
        ' ignored.
        If CheckBox8.Checked = False Then
            KollaDMD = True
            Exit Function
        End If

        ' A blank or all-space field is rejected here, before any conversion is attempted.
        If (MaxBox2.Text.Trim = "" Or MaxBox3.Text.Trim = "" Or (MaxBox4.Text.Trim = "")) Then
            MsgBox("Ni måste ange ett värde för inställningar av dröjsmålsränta.", MsgBoxStyle.Exclamation, "Fel")
            KollaDMD = False
            Exit Function
        End If

        Try
            ' The implicit String-to-Double conversion follows the current culture and throws on
            ' text such as "abc", which the Catch turns into the same message as a zero or
            ' negative value; "0" is rejected, "0.5" passes.
            raf = MaxBox2.Text
            If raf <= 0 Then
                MsgBox("Felaktigt värde för dröjsmålsränta.", MsgBoxStyle.Critical, "Fel")
                KollaDMD = False
                Exit Function
            End If
        Catch ex As Exception
            MsgBox("Felaktigt värde för dröjsmålsränta.", MsgBoxStyle.Critical, "Fel")
            KollaDMD = False
            Exit Function
        End Try

        Try
            ' Unlike the value above, zero is allowed here; only negatives or unparsable text
            ' fail.
            minbel = MaxBox3.Text
            If minbel < 0 Then
                MsgBox("Felaktigt värde för minbelopp (>= 0 kr).", MsgBoxStyle.Critical, "Dröjsmålsränta")
                KollaDMD = False
                Exit Function
            End If
        Catch ex As Exception
            MsgBox("Felaktigt värde för minbelopp (>= 0 kr).", MsgBoxStyle.Critical, "Dröjsmålsränta")
            KollaDMD = False
            Exit Function
        End Try

        Dim karens As Integer

        Try
            ' Converting to Integer rounds a decimal entry rather than rejecting it, so "2.7" is
            ' accepted as 3.
            karens = MaxBox4.Text
            If karens < 0 Then
                MsgBox("Felaktigt värde för karensdagar (>= 0 dagar).", MsgBoxStyle.Critical, "Dröjsmålsränta")
                KollaDMD = False
                Exit Function
            End If
        Catch ex As Exception
            MsgBox("Felaktigt värde för karensdagar (>= 0 dagar).", MsgBoxStyle.Critical, "Dröjsmålsränta")
            KollaDMD = False
            Exit Function
        End Try


        ' A selected item is required, even if the combo box shows typed text.
        If ComboBox3.SelectedItem Is Nothing Then
            MsgBox("Felaktigt värde för tilläggstext.", MsgBoxStyle.Critical, "Dröjsmålsränta")
            KollaDMD = False
            Exit Function
        End If

        KollaDMD = True

    End Function

    ''' <summary>
    ''' The dialog stays open when validation fails, so the user can correct the field that was
    ''' reported.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'OK
        '---------------------------------------------------------------------------------------


        If KollaDMD() = False Then Exit Sub

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub färg1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles färg1.Click
        ColorDialog1.Color = färg1.BackColor

        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

            färg1.BackColor = ColorDialog1.Color
            ' The global setting is updated at once, so the new colour is in effect even if the
            ' dialog is later cancelled.
            DalrorioMDI.progsetting.col1 = färg1.BackColor

            Dim rd As Integer = färg1.BackColor.R
            Dim gr As Integer = färg1.BackColor.G
            Dim bl As Integer = färg1.BackColor.B

            Dim kod As String

            ' Stored as decimal channels without alpha, e.g. 194, 184, 124 becomes "194,184,124";
            ' anything reading this key must split on commas.
            kod = rd.ToString.Trim & "," & gr.ToString.Trim & "," & bl.ToString.Trim
            SaveSetting("Dalrorio", "färger", "col1", kod)

            ' The same repaint block follows every colour change, so all handlers keep the form
            ' consistent with col1 and col2 no matter which swatch changed.
            Me.BackColor = DalrorioMDI.progsetting.col2

            Panel1.BackColor = DalrorioMDI.progsetting.col1 ' VB6
            Panel2.BackColor = DalrorioMDI.progsetting.col1
            Button1.BackColor = DalrorioMDI.progsetting.col1
            Button2.BackColor = DalrorioMDI.progsetting.col1

        End If
    End Sub

    ''' <summary>
    ''' Restores the three default colours, updates all three swatches, and overwrites all three
    ''' saved keys, so the reset persists across restarts.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        'återställ
        '----------------------------------------------------------------------------------------------------

        'jordfärg
        DalrorioMDI.progsetting.col1 = Color.FromArgb(194, 184, 124)
        'bakgrunden
        DalrorioMDI.progsetting.col2 = Color.FromArgb(224, 221, 188)
        'tabfärgen
        DalrorioMDI.progsetting.col3 = Color.FromArgb(221, 182, 81)

        ' The swatches are updated first because the saved strings below are built from their
        ' BackColor values, not from progsetting directly.
        färg1.BackColor = DalrorioMDI.progsetting.col1
        färg2.BackColor = DalrorioMDI.progsetting.col2
        färg3.BackColor = DalrorioMDI.progsetting.col3

        Dim rd As Integer
        Dim gr As Integer
        Dim bl As Integer
        Dim kod As String

        rd = färg1.BackColor.R
        gr = färg1.BackColor.G
        bl = färg1.BackColor.B
        kod = rd.ToString.Trim & "," & gr.ToString.Trim & "," & bl.ToString.Trim

        SaveSetting("Dalrorio", "färger", "col1", kod)

        rd = färg2.BackColor.R
        gr = färg2.BackColor.G
        bl = färg2.BackColor.B
        kod = rd.ToString.Trim & "," & gr.ToString.Trim & "," & bl.ToString.Trim

        SaveSetting("Dalrorio", "färger", "col2", kod)

        rd = färg3.BackColor.R
        gr = färg3.BackColor.G
        bl = färg3.BackColor.B
        kod = rd.ToString.Trim & "," & gr.ToString.Trim & "," & bl.ToString.Trim

        SaveSetting("Dalrorio", "färger", "col3", kod)

        Me.BackColor = DalrorioMDI.progsetting.col2

        Panel1.BackColor = DalrorioMDI.progsetting.col1 ' VB6 vill ha panel och inte tbpag
        Panel2.BackColor = DalrorioMDI.progsetting.col1
        Button1.BackColor = DalrorioMDI.progsetting.col1
        Button2.BackColor = DalrorioMDI.progsetting.col1

    End Sub

    ''' <summary>
    ''' col3 is saved and shown on its swatch, but the repaint below does not use it on this form.
    ''' </summary>
    Private Sub färg3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles färg3.Click
        ColorDialog1.Color = färg3.BackColor

        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

            färg3.BackColor = ColorDialog1.Color
            DalrorioMDI.progsetting.col3 = färg3.BackColor

            Dim rd As Integer = färg3.BackColor.R
            Dim gr As Integer = färg3.BackColor.G
            Dim bl As Integer = färg3.BackColor.B

            Dim kod As String

            kod = rd.ToString.Trim & "," & gr.ToString.Trim & "," & bl.ToString.Trim
            SaveSetting("Dalrorio", "färger", "col3", kod)

            Me.BackColor = DalrorioMDI.progsetting.col2

            Panel1.BackColor = DalrorioMDI.progsetting.col1 ' VB6 vill ha panel och inte tbpag
            Panel2.BackColor = DalrorioMDI.progsetting.col1
            Button1.BackColor = DalrorioMDI.progsetting.col1
            Button2.BackColor = DalrorioMDI.progsetting.col1

        End If
    End Sub

    ''' <summary>
    ''' Unlike the other two swatches, a change here is visible at once on the form itself, because
    ''' the form background is taken from col2.
    ''' </summary>
    Private Sub färg2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles färg2.Click
        ColorDialog1.Color = färg2.BackColor

        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

            färg2.BackColor = ColorDialog1.Color
            DalrorioMDI.progsetting.col2 = färg2.BackColor


            Dim rd As Integer = färg2.BackColor.R
            Dim gr As Integer = färg2.BackColor.G
            Dim bl As Integer = färg2.BackColor.B

            Dim kod As String

            kod = rd.ToString.Trim & "," & gr.ToString.Trim & "," & bl.ToString.Trim
            SaveSetting("Dalrorio", "färger", "col2", kod)


            Me.BackColor = DalrorioMDI.progsetting.col2

            Panel1.BackColor = DalrorioMDI.progsetting.col1 ' VB6 vill ha panel och inte tbpag
            Panel2.BackColor = DalrorioMDI.progsetting.col1
            Button1.BackColor = DalrorioMDI.progsetting.col1
            Button2.BackColor = DalrorioMDI.progsetting.col1

        End If

    End Sub

    ''' <summary>
    ''' Button5 becomes enabled once MaxBox1 holds non-blank text; clearing the box later leaves it
    ''' enabled.
    ''' </summary>
    Private Sub MaxBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxBox1.TextChanged

        If MaxBox1.Text.Trim <> "" Then
            Button5.Enabled = True
        End If


    End Sub
End Class
