' Drives a wizard for reminders and demands on overdue notices, with one panel per step. Assigning
' CurrentPanel is how a step is entered: the setter calls VisaPanel, which shows that panel alone,
' sets the Back and Next buttons and the header texts, and reloads the notice list on the two
' selection steps. The load handler fills the owner and text lists, then enters StartPanel, which
' defaults to the choice panel Panel_PK. From there Button1 and Button2 open the reminder or
' demand path. Button_Nästa then moves forward one step once that step's input passes its check.
Imports cl_skapa

' The reminder/demand wizard's steps: the panel state, the loader of each step and its buttons.
Partial Public Class frmPåminnelse
    ''' <summary>
    ''' Backing field of CurrentPanel; write through the property so that VisaPanel runs.
    ''' </summary>
    Private mycurrentpanel As Panel
    Private mystartpanel As Panel

    ''' <summary>The form's connection: the program's.</summary>
    Private ReadOnly Property conn As ADODB.Connection
        Get
            Return connobj
        End Get
    End Property

    Public Property CurrentPanel() As Panel
        Get
            Return mycurrentpanel
        End Get
        Set(ByVal value As Panel)
            mycurrentpanel = value
            VisaPanel(value)
        End Set
    End Property

    ''' <summary>
    ''' Used only to decide when Back is disabled; if no panel is set before loading, Load picks
    ''' Panel_PK.
    ''' </summary>
    Public Property StartPanel() As Panel
        Get
            Return mystartpanel
        End Get
        Set(ByVal value As Panel)
            mystartpanel = value
        End Set
    End Property

    ''' <summary>Shows the step pan, loads what it lists and sets the buttons.</summary>
    Private Sub VisaPanel(ByVal pan As Panel)
        ' When pan is one of these nine panels, exactly one stays visible.
        For Each p As Panel In New Panel() {Panel_PK, Panel_Avt, Panel_Avt1, Panel_Avt2, Panel_Avt3, Panel_Kra, Panel_Kra1, Panel_Kra2, Panel_Kra3}
            p.Visible = p Is pan
        Next
        Button_Tillbaka.Enabled = Not pan Is StartPanel
        ' The first panel has no Next: its path is chosen with Button1 or Button2.
        Button_Nästa.Enabled = Not pan Is Panel_PK
        Button_Nästa.Text = If(pan Is Panel_Avt3 Or pan Is Panel_Kra3, "Skapa", "Nästa >")
        ' The selection steps reload their lists each time they are entered, including when they
        ' are reached again.
        If pan Is Panel_PK Then
            Label1.Text = "Påminnelser och krav"
            Label33.Text = "Välj om Ni vill skicka påminnelser eller krav."
        ElseIf pan Is Panel_Avt Or pan Is Panel_Kra Then
            Label1.Text = If(pan Is Panel_Avt, "Påminnelser", "Krav")
            Label33.Text = "Välkommen"
        ElseIf pan Is Panel_Avt1 Then
            Label33.Text = "Markera de förfallna avier som skall påminnas."
            VisaAvier()
        ElseIf pan Is Panel_Kra1 Then
            Label33.Text = "Markera de förfallna avier som skall kravas."
            VisaKravavier()
        ElseIf pan Is Panel_Avt2 Or pan Is Panel_Kra2 Then
            Label33.Text = "Ange kod, avgift och meddelande."
        Else
            Label33.Text = "Klicka på Skapa för att skapa och skriva ut."
        End If
    End Sub

    ''' <summary>The demand list: the same overdue notices as the reminder list.</summary>
    Private Sub VisaKravavier()
        ' VisaAvier fills ListView4. Its rows are cloned because a ListViewItem can belong to only
        ' one ListView, so both lists show the same notices with separate check states.
        VisaAvier()
        ListView1.Items.Clear()
        For Each lvi As ListViewItem In ListView4.Items
            ListView1.Items.Add(CType(lvi.Clone(), ListViewItem))
        Next
    End Sub

    Private Sub frmPåminnelse_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        VisaKoder(Nothing)
        ComboBox3.Items.Clear()
        ComboBox3.Items.Add(New cb_item(Nothing, Nothing))
        ' Item 0 carries no owner and is followed by one item per owner.
        For Each äg As Fastägare In Database_ägarecoll
            ComboBox3.Items.Add(New cb_item(Nothing, äg))
        Next
        ' This raises ComboBox3_SelectedIndexChanged, which loads nothing yet because CurrentPanel
        ' is still unset.
        ComboBox3.SelectedIndex = 0
        ' Reminder texts are read once and kept in the shared collection.
        If Database_påmtexter Is Nothing Then Läspåmtexter()
        For Each p As påmtext In Database_påmtexter
            ComboBox2.Items.Add(p)
        Next
        ' Default fees of "0" pass IsNumeric, so the fee steps can proceed without typing.
        If MaxBox1.Text.Trim = "" Then MaxBox1.Text = "0"
        If MaxBox4.Text.Trim = "" Then MaxBox4.Text = "0"
        If StartPanel Is Nothing Then StartPanel = Panel_PK
        ' Entering the start panel last means the lists above are filled before any step is shown.
        CurrentPanel = StartPanel
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        CurrentPanel = Panel_Avt
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        CurrentPanel = Panel_Kra
    End Sub

    Private Sub Button8_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button8.Click
        ' The search passes the trimmed text to VisaAvier; the other calls use no argument.
        VisaAvier(TextBox1.Text.Trim)
    End Sub

    Private Sub Button_Stäng_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Stäng.Click
        Close()
    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox3.SelectedIndexChanged
        ' A change of owner reloads the list only while the reminder selection step is showing.
        If CurrentPanel Is Panel_Avt1 Then VisaAvier()
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox2.CheckedChanged
        For Each lvi As ListViewItem In ListView4.Items
            lvi.Checked = CheckBox2.Checked
        Next
    End Sub

    Private Sub CheckBox3_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox3.CheckedChanged
        For Each lvi As ListViewItem In ListView1.Items
            lvi.Checked = CheckBox3.Checked
        Next
    End Sub

    Private Sub Avgift_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MaxBox1.TextChanged, MaxBox2.TextChanged, MaxBox4.TextChanged, ComboBox1.SelectedIndexChanged
        ' The reminder step needs a numeric fee and a code. The demand step checks only its fee
        ' here, while its Next click also requires a ComboBox6 code.
        If CurrentPanel Is Panel_Avt2 Then Button_Nästa.Enabled = IsNumeric(MaxBox1.Text) And ComboBox1.SelectedItem IsNot Nothing
        If CurrentPanel Is Panel_Kra2 Then Button_Nästa.Enabled = IsNumeric(MaxBox4.Text)
    End Sub

    ''' <summary>A chosen reminder text (Påminnelsetexter) becomes the demand's message.</summary>
    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        If ComboBox2.SelectedItem IsNot Nothing Then MaxBox3.Text = CType(ComboBox2.SelectedItem, påmtext).text
    End Sub

    ''' <summary>
    ''' Each click advances one step, and a failed check shows a message and keeps the current
    ''' panel. Demands mirror reminders, using ListView1, ComboBox6 and MaxBox4.
    ''' </summary>
    Private Sub Button_Nästa_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_Nästa.Click
        If CurrentPanel Is Panel_Avt Then
            CurrentPanel = Panel_Avt1
        ElseIf CurrentPanel Is Panel_Avt1 Then
            If ListView4.CheckedItems.Count = 0 Then
                MsgBox("Ni måste markera minst en avi att påminna om.", MsgBoxStyle.Exclamation, "Påminnelser")
            Else
                CurrentPanel = Panel_Avt2
            End If
        ElseIf CurrentPanel Is Panel_Avt2 Then
            If ComboBox1.SelectedItem Is Nothing Or Not IsNumeric(MaxBox1.Text) Then
                MsgBox("Ni måste ange kod och avgift.", MsgBoxStyle.Exclamation, "Påminnelser")
            Else
                CurrentPanel = Panel_Avt3
            End If
        ElseIf CurrentPanel Is Panel_Avt3 Then
            Utförpåminnelse()
        ElseIf CurrentPanel Is Panel_Kra Then
            CurrentPanel = Panel_Kra1
        ElseIf CurrentPanel Is Panel_Kra1 Then
            If ListView1.CheckedItems.Count = 0 Then
                MsgBox("Ni måste markera minst en avi att skicka krav på.", MsgBoxStyle.Exclamation, "Krav")
            Else
                CurrentPanel = Panel_Kra2
            End If
        ElseIf CurrentPanel Is Panel_Kra2 Then
            If ComboBox6.SelectedItem Is Nothing Or Not IsNumeric(MaxBox4.Text) Then
                MsgBox("Ni måste ange kod och avgift.", MsgBoxStyle.Exclamation, "Krav")
            Else
                CurrentPanel = Panel_Kra3
            End If
        ElseIf CurrentPanel Is Panel_Kra3 Then
            Utförkrav()
        End If
    End Sub
End Class
