' Guides the user through a four-step wizard that turns an already chosen report into scheduled
' rows in the AutoGenRapporter table, which the report agent handles later. The report's
' selection, SQL and any date or date range come in through prog, and the rows are written over
' conn. Next and Back hide all four panels and then show the one that currentpanel moves to; Load
' does not set currentpanel, so both buttons act on whatever the caller put there. Panel_2 appears
' only when the report carries a date or a date range. Panel_4 picks the delivery: portal owners,
' e-mail recipients or a printer. The last Next validates the inputs and inserts one row per
' recipient, or a single row for the printer.
Imports System.String
Imports DevComponents.DotNetBar


Public Class frmautoRapport
    Public irapportdata As RapportData.IRapportData = Nothing
    ''' <summary>
    ''' Holds the wizard step now shown. Next and Back compare it by reference with Panel_1 to
    ''' Panel_4, so any other value matches no branch and leaves every panel hidden.
    ''' </summary>
    Public currentpanel As PanelEx
    ''' <summary>
    ''' Shared settings object. Its genereraautorapport_* fields describe the report being scheduled
    ''' and are copied into every saved row. Its portalförvaltar_* fields hold the e-mail sender.
    ''' </summary>
    Public prog As cl_skapa.progsettings
    ''' <summary>
    ''' Connection the final step opens AutoGenRapporter on; it must be open before the last Next.
    ''' </summary>
    Public conn As ADODB.Connection
    Private Sub frmautoRapport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Defaults the run time to now and the first run date to one day ahead. Both controls'
        ' Text is later stored as Tid and Datum.
        DateTimeInput1.Value = Now()
        DateTimeInput2.Value = Now().AddDays(1)
        ' Builds the monthly day list as 33 items: index 0 "Första", index 1 "Sista", then indexes
        ' 2 to 32 holding "1" to "31". The save code relies on this order when it turns
        ' SelectedIndex into "Dag=".
        ComboBoxEx2.Items.Clear()
        ComboBoxEx2.Items.Add("Första")
        ComboBoxEx2.Items.Add("Sista")
        For i As Integer = 1 To 31
            ComboBoxEx2.Items.Add(CStr(i))
        Next
        ' Setting index 0 needs at least one item already in ComboBoxEx3. Its selection is written
        ' to the mapp column on every saved row.
        ComboBoxEx3.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' This loads the semicolon-separated recipient list from the user's VB settings, lets the user
    ''' edit it, and saves it back on OK with the sender given, kept where the report agent reads it
    ''' (Minaobjekt\epostnamn, epost). On Cancel, both outputs are "-". Empty entries are left out.
    ''' </summary>
    Private Sub Hämtaavsändare(ByRef namn As String, ByRef epost As String)
        ' Fills the dialog's collection from the stored string. For example, "a@x;;b@y" becomes
        ' the two entries a@x and b@y, because RemoveEmptyEntries drops the blank between the
        ' separators.
        Dim f As frmEpostavs = New frmEpostavs
        Dim s, s2 As String
        s = GetSetting("Dalrorio", "Rapporter", "epostmottagare", "")
        Dim words As String() = s.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
        f.epostmott = New Collection
        For Each word As String In words
            f.epostmott.Add(word)
        Next
        ' Visa is called on the dialog before ShowDialog, so the dialog has the collection
        ' assigned above when it is shown.
        f.Visa()
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            s = ""
            ' Rejoins the edited collection. For example, entries a@x and b@y give "a@x;b@y;"
            ' before the final character is trimmed.
            For Each s2 In f.epostmott
                s = s & s2 & ";"
            Next
            ' This drops the trailing ";".
            If s.Length > 1 Then s = s.Substring(0, s.Length - 1)
            SaveSetting("Dalrorio", "Rapporter", "epostmottagare", s)
            ' Updating prog as well as the settings store means the sender check in
            ' Button_Nästa_Click sees the new values in the same session.
            prog.portalförvaltar_namn = f.TextBoxDropDown1.Text.Trim
            prog.portalförvaltar_epost = f.TextBoxDropDown2.Text.Trim
            namn = prog.portalförvaltar_namn
            epost = prog.portalförvaltar_epost
            SaveSetting("Dalrorio", "Minaobjekt", "epostnamn", namn)
            SaveSetting("Dalrorio", "Minaobjekt", "epost", epost)
        Else
            ' A cancel leaves prog and the stored settings untouched; only the two outputs get
            ' "-".
            namn = "-"
            epost = "-"
        End If
        f = Nothing
    End Sub

    Private Sub ButtonX1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Drives the wizard forward. Every panel is hidden first, then exactly one is shown for the
    ''' new step. On Panel_4 this handler also validates and saves instead of advancing.
    ''' </summary>
    Private Sub Button_Nästa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Nästa.Click
        Dim crlf As String = vbCrLf
        Panel_1.Visible = False
        Panel_2.Visible = False
        Panel_3.Visible = False
        Panel_4.Visible = False
        ' From the first step the route depends on the report. With a single date or a full date
        ' range it goes to Panel_2 to set how that date moves. With neither it skips straight to
        ' Panel_3.
        If currentpanel Is Panel_1 Then
            'Generera rapport baserat på vald rapport på datum.

            If prog.genereraautorapport_dat <> "" Then
                'generera rapport baserat på vald rapport på datum X
                currentpanel = Panel_2
                currentpanel.Visible = True
                ' Date mode: the range options (CheckBoxX1, X2, X5 and IntegerInput2) are locked.
                ' Only CheckBoxX3/X4 and IntegerInput1 stay usable, and IntegerInput1 is usable
                ' only while CheckBoxX4 is checked.
                CheckBoxX1.Enabled = False
                CheckBoxX2.Enabled = False
                CheckBoxX5.Enabled = False
                IntegerInput2.Enabled = False

                CheckBoxX3.Enabled = True
                CheckBoxX4.Enabled = True
                IntegerInput1.Enabled = CheckBoxX4.Checked

                GroupPanel1.Enabled = False
                GroupPanel2.Enabled = True
                GroupPanel2.Text = "Er rapport innehåller ett datum (" & prog.genereraautorapport_dat & ")"
            ElseIf prog.genereraautorapport_from <> "" And prog.genereraautorapport_tom <> "" Then
                currentpanel = Panel_2
                ' Mirror of the date case: the range options are usable, and IntegerInput2 follows
                ' CheckBoxX5. The single-date options are locked.
                CheckBoxX1.Enabled = True
                currentpanel.Visible = True
                CheckBoxX2.Enabled = True
                CheckBoxX5.Enabled = True
                IntegerInput2.Enabled = CheckBoxX5.Checked

                CheckBoxX3.Enabled = False
                CheckBoxX4.Enabled = False
                IntegerInput1.Enabled = False

                GroupPanel1.Enabled = True
                GroupPanel2.Enabled = False
                GroupPanel1.Text = "Er rapport innehåller ett datumintervall (" & prog.genereraautorapport_from & " till " & prog.genereraautorapport_tom & ")"
            Else
                currentpanel = Panel_3
                currentpanel.Visible = True
            End If
        ElseIf currentpanel Is Panel_2 Then
            'Ställ in tidpunkt
            currentpanel = Panel_3
            currentpanel.Visible = True
            ' Both buttons are re-enabled here because Panel_4 or the name box may have disabled
            ' Next earlier.
            Button_Tillbaka.Enabled = True
            Button_Nästa.Enabled = True
        ElseIf currentpanel Is Panel_3 Then
            'Skicka/spara rapporten.
            currentpanel = Panel_4
            currentpanel.Visible = True
            Button_Tillbaka.Enabled = True
            Button_Nästa.Enabled = True
            ' Image 0 marks Next as the final save action. Back restores image 1.
            Button_Nästa.Image = ImageList1.Images(0)
            ' E-mail is the default delivery. When the program has an owner portal, portal becomes
            ' the default instead, and Next stays disabled until at least one owner in ListViewEx1
            ' is checked.
            CheckBoxX10.Enabled = False
            CheckBoxX11.Checked = True
            If prog.harförvaltarportal Then
                CheckBoxX10.Enabled = True
                CheckBoxX10.Checked = True
                Button_Nästa.Enabled = False
                If ListViewEx1.CheckedItems.Count > 0 Then Button_Nästa.Enabled = True
            End If
        ElseIf currentpanel Is Panel_4 Then
            ' Stays on Panel_4 so the step is visible again when a validation below exits early;
            ' all panels were hidden at the top.
            currentpanel = Panel_4
            currentpanel.Visible = True

            ' Checks run in order and stop at the first failure. A printer must have been picked
            ' (the placeholder text is what ButtonX3_Click writes when reading the name fails). A
            ' weekly schedule needs a day, and a monthly schedule needs a day of the month.
            If CheckBoxX12.Checked And TextBoxX1.Text = "[Ingen skrivare vald]" Then
                MsgBox("Ingen skrivare är angiven.", MsgBoxStyle.Critical, "Fel")
                Exit Sub
            ElseIf CheckBoxX8.Checked And ComboBoxEx1.SelectedItem Is Nothing Then
                MsgBox("Ni måste ange en dag då rapporten skall tas ut.", MsgBoxStyle.Critical, "Fel")
                Exit Sub
            ElseIf CheckBoxX9.Checked And ComboBoxEx2.SelectedItem Is Nothing Then
                MsgBox("Ni måste ange ett datum då rapporten skall tas ut.", MsgBoxStyle.Critical, "Fel")
                Exit Sub
            End If
            Dim d As DateTime
            ' Reads the time and date values inside Try so that a failing read shows a message
            ' instead of aborting the save.
            Try
                d = DateTimeInput1.Value
            Catch ex As Exception
                MsgBox("Ni måste ange en korrekt tidpunkt då rapporten skall tas ut.", MsgBoxStyle.Critical, "Fel")
                Exit Sub
            End Try

            Dim d2 As DateTime
            Try
                d2 = DateTimeInput2.Value
            Catch ex As Exception
                MsgBox("Ni måste ange ett korrekt datum då rapporten skall tas ut första gången.", MsgBoxStyle.Critical, "Fel")
                Exit Sub
            End Try
            Dim rs As ADODB.Recordset
            rs = Nothing
            Dim qry As String
            qry = "SELECT * FROM AutoGenRapporter;"
            ' Opened dynamic with optimistic locking so AddNew and Update can insert rows; the
            ' existing rows are not read.
            rs = New ADODB.Recordset
            rs.Open(qry, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            Dim chk As Boolean = False
            ' Only one delivery branch runs, checked in this order: portal with checked owners,
            ' then e-mail, then printer.
            If CheckBoxX10.Checked And ListViewEx1.CheckedItems.Count > 0 Then
                'Förvaltarportal och byggnad.
                For Each q As ListViewItem In ListViewEx1.CheckedItems
                    ' The first pass only looks for a checked owner not drawn in red. If every
                    ' checked owner is red, nothing is written and the form closes after the
                    ' message.
                    If q.ForeColor <> Color.Red Then
                        chk = True
                        Exit For
                    End If
                Next
                If chk = True Then
                    ' One row per usable owner; red items are skipped again here. Each row's
                    ' mottagare is the owner's ID, and only this branch sets ersätt.
                    For Each q As ListViewItem In ListViewEx1.CheckedItems
                        If q.ForeColor <> Color.Red Then
                            Dim rr As cl_skapa.Fastägare = q.Tag
                            rs.AddNew()
                            rs.Fields("Rapport").Value = LabelX4.Text
                            rs.Fields("ersätt").Value = CheckBoxX13.Checked
                            rs.Fields("visningsnamn").Value = TextBoxX2.Text.Trim
                            rs.Fields("Datum").Value = DateTimeInput2.Text
                            rs.Fields("Tid").Value = DateTimeInput1.Text
                            ' Schedule encoding, first checked box wins. Daily gives "Dagligen".
                            ' Every n days gives "Var=" plus the number, e.g. 5 → "Var=5". Weekly
                            ' gives "Vecka=" plus index+1, e.g. index 0 → "Vecka=1". Monthly maps
                            ' "Första" to "Dag=-1", "Sista" to "Dag=0", and index 4 (item "3") to
                            ' "Dag=3".
                            If CheckBoxX6.Checked Then 'Daglig
                                rs.Fields("intervall").Value = "Dagligen"
                            ElseIf CheckBoxX7.Checked Then 'Var n:e dag
                                rs.Fields("intervall").Value = "Var=" & IntegerInput3.Value
                            ElseIf CheckBoxX8.Checked Then 'Vecka
                                rs.Fields("intervall").Value = "Vecka=" & (ComboBoxEx1.SelectedIndex + 1)
                            ElseIf CheckBoxX9.Checked Then 'Månad
                                If ComboBoxEx2.SelectedIndex = 0 Then
                                    rs.Fields("intervall").Value = "Dag=-1"
                                ElseIf ComboBoxEx2.SelectedIndex = 1 Then
                                    rs.Fields("intervall").Value = "Dag=0"
                                Else
                                    rs.Fields("intervall").Value = "Dag=" & (ComboBoxEx2.SelectedIndex - 1)
                                End If
                            End If
                            rs.Fields("parametrar").Value = prog.genereraautorapport_selektion
                            rs.Fields("rappdatum").Value = prog.genereraautorapport_dat
                            rs.Fields("rappfrom").Value = prog.genereraautorapport_from
                            rs.Fields("rapptom").Value = prog.genereraautorapport_tom
                            rs.Fields("rappsql").Value = prog.genereraautorapport_sql
                            ' dagar and månader start at 0 and are only overwritten for reports
                            ' that carry a date or range. SkapadAv stays 0 when no user is logged
                            ' in.
                            rs.Fields("dagar").Value = 0
                            rs.Fields("månader").Value = 0
                            rs.Fields("SkapadAv").Value = 0
                            If Not prog.CurrentUser Is Nothing Then
                                rs.Fields("SkapadAv").Value = prog.CurrentUser.ID
                            End If

                            ' Single-date reports store IntegerInput1 in dagar only while
                            ' CheckBoxX4 is checked. Range reports store -900, -800 or -700 in
                            ' månader, depending on which of CheckBoxX1, X2 or X5 is checked
                            ' first.
                            If prog.genereraautorapport_dat <> "" Then
                                'generera rapport baserat på vald rapport på datum X
                                If CheckBoxX4.Checked Then
                                    rs.Fields("dagar").Value = IntegerInput1.Value
                                End If

                                IntegerInput1.Enabled = True
                            ElseIf prog.genereraautorapport_from <> "" And prog.genereraautorapport_tom <> "" Then
                                If CheckBoxX1.Checked Then
                                    rs.Fields("månader").Value = -900
                                ElseIf CheckBoxX2.Checked Then
                                    rs.Fields("månader").Value = -800
                                ElseIf CheckBoxX5.Checked Then
                                    rs.Fields("månader").Value = -700
                                End If

                            Else
                                currentpanel = Panel_3
                                currentpanel.Visible = True
                            End If
                            rs.Fields("Media").Value = "porta"
                            rs.Fields("mottagare").Value = rr.ID
                            rs.Fields("mapp").Value = ComboBoxEx3.SelectedItem
                            rs.Update()
                        End If
                    Next
                Else
                    MsgBox("Markerade mottagare saknar uppgifter för att kunna få rapporter exporterade till sig." & crlf & _
                           "Ange uppgifter och försök igen.", MsgBoxStyle.Critical, "Fel")
                    rs.Close()
                    rs = Nothing
                    Me.Close()
                    Exit Sub
                End If
            ElseIf CheckBoxX11.Checked Then
                'E-post mottagare.
                Dim ep As cl_skapa.epostmottagare = Nothing
                ' This message does not stop the save; the sender is asked for (Hämtaavsändare), then the recipient loop.
                If prog.portalförvaltar_epost = "" Or prog.portalförvaltar_namn = "" Then
                    MsgBox("För att kunna generera rapporter automatiskt och leverera dem via e-post," & crlf & _
                           "så krävs det att Ni angivit en avsändare." & crlf & _
                           "Ni gör detta under")
                    Hämtaavsändare("", "")
                End If
                chk = False
                ' A Tag holds either an owner or a recipient from the add button. Converting it to
                ' the other type throws, and the catch turns that into Nothing, so exactly the
                ' matching variable is set. This first pass stops at the first item with a
                ' non-empty address.
                For Each q As ListViewItem In ListViewEx2.CheckedItems
                    Dim rr As cl_skapa.Fastägare
                    Try
                        rr = q.Tag
                    Catch ex As Exception
                        rr = Nothing
                    End Try
                    Try
                        ep = q.Tag
                    Catch ex As Exception

                        ep = Nothing
                    End Try

                    If Not rr Is Nothing Then
                        If rr.Epost <> "" Then
                            chk = True
                            Exit For
                        End If
                    ElseIf Not ep Is Nothing Then
                        If ep.epost <> "" Then
                            chk = True
                            Exit For
                        End If
                    End If
                Next
                If chk = True Then
                    ' Once one address exists, every checked item gets its own row, not only those
                    ' with an address.
                    For Each q As ListViewItem In ListViewEx2.CheckedItems
                        Dim rr As cl_skapa.Fastägare
                        Try
                            rr = q.Tag
                        Catch ex As Exception
                            rr = Nothing
                        End Try
                        Try
                            ep = q.Tag
                        Catch ex As Exception

                            ep = Nothing
                        End Try

                        rs.AddNew()
                        rs.Fields("Rapport").Value = LabelX4.Text
                        rs.Fields("visningsnamn").Value = TextBoxX2.Text.Trim
                        rs.Fields("Datum").Value = DateTimeInput2.Text
                        rs.Fields("Tid").Value = DateTimeInput1.Text
                        If CheckBoxX6.Checked Then 'Daglig
                            rs.Fields("intervall").Value = "Dagligen"
                        ElseIf CheckBoxX7.Checked Then 'Var n:e dag
                            rs.Fields("intervall").Value = "Var=" & IntegerInput3.Value
                        ElseIf CheckBoxX8.Checked Then 'Vecka
                            rs.Fields("intervall").Value = "Vecka=" & (ComboBoxEx1.SelectedIndex + 1)
                        ElseIf CheckBoxX9.Checked Then 'Månad
                            If ComboBoxEx2.SelectedIndex = 0 Then
                                rs.Fields("intervall").Value = "Dag=-1"
                            ElseIf ComboBoxEx2.SelectedIndex = 1 Then
                                rs.Fields("intervall").Value = "Dag=0"
                            Else
                                rs.Fields("intervall").Value = "Dag=" & (ComboBoxEx2.SelectedIndex - 1)
                            End If
                        End If
                        rs.Fields("parametrar").Value = prog.genereraautorapport_selektion
                        rs.Fields("rappdatum").Value = prog.genereraautorapport_dat
                        rs.Fields("rappfrom").Value = prog.genereraautorapport_from
                        rs.Fields("rapptom").Value = prog.genereraautorapport_tom
                        rs.Fields("rappsql").Value = prog.genereraautorapport_sql
                        rs.Fields("dagar").Value = 0
                        rs.Fields("månader").Value = 0
                        rs.Fields("SkapadAv").Value = 0
                        If Not prog.CurrentUser Is Nothing Then
                            rs.Fields("SkapadAv").Value = prog.CurrentUser.ID
                        End If

                        If prog.genereraautorapport_dat <> "" Then
                            'generera rapport baserat på vald rapport på datum X
                            If CheckBoxX4.Checked Then
                                rs.Fields("dagar").Value = IntegerInput1.Value
                            End If

                            IntegerInput1.Enabled = True
                        ElseIf prog.genereraautorapport_from <> "" And prog.genereraautorapport_tom <> "" Then
                            If CheckBoxX1.Checked Then
                                rs.Fields("månader").Value = -900
                            ElseIf CheckBoxX2.Checked Then
                                rs.Fields("månader").Value = -800
                            ElseIf CheckBoxX5.Checked Then
                                rs.Fields("månader").Value = -700
                            End If
                        Else
                            currentpanel = Panel_3
                            currentpanel.Visible = True
                        End If

                        rs.Fields("Media").Value = "epost"
                        ' The address comes from whichever Tag type matched. If the Tag is neither
                        ' type, mottagare is left unset on that row.
                        If Not rr Is Nothing Then
                            rs.Fields("mottagare").Value = rr.Epost
                        ElseIf Not ep Is Nothing Then
                            rs.Fields("mottagare").Value = ep.epost
                        End If
                        rs.Fields("mapp").Value = ComboBoxEx3.SelectedItem
                        rs.Update()

                    Next
                Else
                    ' Unlike the portal case, the form stays open so the user can add addresses
                    ' and press Next again.
                    MsgBox("Markerade mottagare saknar e-postadress." & crlf & _
                           "Ange uppgifter och försök igen.", MsgBoxStyle.Critical, "Fel")
                    rs.Close()
                    rs = Nothing
                    Exit Sub
                End If

            ElseIf CheckBoxX12.Checked Then
                ' Printer delivery writes a single row whose mottagare is the printer name from
                ' TextBoxX1.
                rs.AddNew()
                rs.Fields("Rapport").Value = LabelX4.Text
                rs.Fields("visningsnamn").Value = TextBoxX2.Text.Trim
                rs.Fields("Datum").Value = DateTimeInput2.Text
                rs.Fields("Tid").Value = DateTimeInput1.Text
                If CheckBoxX6.Checked Then 'Daglig
                    rs.Fields("intervall").Value = "Dagligen"
                ElseIf CheckBoxX7.Checked Then 'Var n:e dag
                    rs.Fields("intervall").Value = "Var=" & IntegerInput3.Value
                ElseIf CheckBoxX8.Checked Then 'Vecka
                    rs.Fields("intervall").Value = "Vecka=" & (ComboBoxEx1.SelectedIndex + 1)
                ElseIf CheckBoxX9.Checked Then 'Månad
                    If ComboBoxEx2.SelectedIndex = 0 Then
                        rs.Fields("intervall").Value = "Dag=-1"
                    ElseIf ComboBoxEx2.SelectedIndex = 1 Then
                        rs.Fields("intervall").Value = "Dag=0"
                    Else
                        rs.Fields("intervall").Value = "Dag=" & (ComboBoxEx2.SelectedIndex - 1)
                    End If
                End If
                rs.Fields("parametrar").Value = prog.genereraautorapport_selektion
                rs.Fields("rappdatum").Value = prog.genereraautorapport_dat
                rs.Fields("rappfrom").Value = prog.genereraautorapport_from
                rs.Fields("rapptom").Value = prog.genereraautorapport_tom
                rs.Fields("rappsql").Value = prog.genereraautorapport_sql
                rs.Fields("dagar").Value = 0
                rs.Fields("månader").Value = 0
                rs.Fields("SkapadAv").Value = 0
                If Not prog.CurrentUser Is Nothing Then
                    rs.Fields("SkapadAv").Value = prog.CurrentUser.ID
                End If

                If prog.genereraautorapport_dat <> "" Then
                    'generera rapport baserat på vald rapport på datum X
                    If CheckBoxX4.Checked Then
                        rs.Fields("dagar").Value = IntegerInput1.Value
                    End If

                    IntegerInput1.Enabled = True
                ElseIf prog.genereraautorapport_from <> "" And prog.genereraautorapport_tom <> "" Then
                    If CheckBoxX1.Checked Then
                        rs.Fields("månader").Value = -900
                    ElseIf CheckBoxX2.Checked Then
                        rs.Fields("månader").Value = -800
                    ElseIf CheckBoxX5.Checked Then
                        rs.Fields("månader").Value = -700
                    End If
                Else
                    currentpanel = Panel_3
                    currentpanel.Visible = True
                End If
                rs.Fields("Media").Value = "skriv"
                rs.Fields("mottagare").Value = TextBoxX1.Text
                rs.Fields("mapp").Value = ComboBoxEx3.SelectedItem
                rs.Update()
            End If
            ' Reached after any branch that did not exit early. The recordset is closed before the
            ' form closes.
            rs.Close()
            rs = Nothing
            MsgBox("Rapporten är sparad och kommer hanteras av rapportagenten om den är i gång.", _
                   MsgBoxStyle.Information, "Klart")
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Walks back one step: Panel_4 to Panel_3, Panel_3 to Panel_2, Panel_2 to Panel_1. Back from
    ''' Panel_3 always shows Panel_2, even when Next skipped Panel_2 for a report without dates.
    ''' </summary>
    Private Sub Button_Tillbaka_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Tillbaka.Click
        Panel_1.Visible = False
        Panel_2.Visible = False
        Panel_3.Visible = False
        Panel_4.Visible = False

        If currentpanel Is Panel_4 Then
            'Ställ in tidpunkt
            currentpanel = Panel_3
            currentpanel.Visible = True
            Button_Tillbaka.Enabled = True
            Button_Nästa.Enabled = True
            ' Image 1 restores Next's normal look after Panel_4 had switched it to the save image.
            Button_Nästa.Image = ImageList1.Images(1)
        ElseIf currentpanel Is Panel_3 Then
            currentpanel = Panel_2
            currentpanel.Visible = True
            Button_Tillbaka.Enabled = True
            Button_Nästa.Enabled = True
            Button_Nästa.Image = ImageList1.Images(1)
        ElseIf currentpanel Is Panel_2 Then
            Panel_1.Visible = True
            Panel_2.Visible = False
            Panel_3.Visible = False
            currentpanel = Panel_1
            Button_Tillbaka.Enabled = False
            Button_Nästa.Enabled = True
        End If
    End Sub

    Private Sub CheckBoxX8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxX8.CheckedChanged
        ' Switching to weekly picks the first day when none is chosen. That keeps the missing-day
        ' check in Next from firing unless the list is empty.
        ComboBoxEx1.Enabled = CheckBoxX8.Checked
        If ComboBoxEx1.SelectedItem Is Nothing Then
            ComboBoxEx1.SelectedIndex = 0
        End If
    End Sub
    Private Sub CheckBoxX9_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxX9.CheckedChanged
        ' Same default for monthly: index 0 is "Första", which is saved as "Dag=-1".
        ComboBoxEx2.Enabled = CheckBoxX9.Checked
        If ComboBoxEx2.SelectedItem Is Nothing Then
            ComboBoxEx2.SelectedIndex = 0
        End If
    End Sub

    Private Sub CheckBoxX7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxX7.CheckedChanged
        IntegerInput3.Enabled = CheckBoxX7.Checked
    End Sub

    Private Sub PanelEx1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PanelEx1.Click

    End Sub

    Private Sub ButtonX2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If PrintDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

        End If

    End Sub


    ''' <summary>
    ''' Adds a recipient returned by Class1.AddEmailReciever as a checked item with name and
    ''' address. Its Tag is the epostmottagare object, which the e-mail save branch reads.
    ''' </summary>
    Private Sub ButtonX2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX2.Click
        Dim cl As New cl_skapa.Class1
        Dim ep As cl_skapa.epostmottagare = Nothing
        ep = cl.AddEmailReciever
        If Not ep Is Nothing Then
            Dim q As ListViewItem = ListViewEx2.Items.Add(ep.namn)
            q.SubItems.Add(ep.epost)
            q.Tag = ep
            q.Checked = True
        End If
    End Sub

    Private Sub Panel_2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel_2.Click

    End Sub

    Private Sub CheckBoxX4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxX4.CheckedChanged
        IntegerInput1.Enabled = CheckBoxX4.Checked
    End Sub

    Private Sub CheckBoxX3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxX3.CheckedChanged
        ' Like CheckBoxX4's handler, this follows CheckBoxX4, so IntegerInput1 is usable only
        ' while CheckBoxX4 is checked.
        IntegerInput1.Enabled = CheckBoxX4.Checked
    End Sub

    Private Sub CheckBoxX5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxX5.CheckedChanged
        IntegerInput2.Enabled = CheckBoxX5.Checked
    End Sub

    Private Sub CheckBoxX1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxX1.CheckedChanged
        ' Both range option handlers keep IntegerInput2 tied to CheckBoxX5 alone.
        IntegerInput2.Enabled = CheckBoxX5.Checked
    End Sub

    Private Sub CheckBoxX2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxX2.CheckedChanged
        IntegerInput2.Enabled = CheckBoxX5.Checked
    End Sub

    ''' <summary>
    ''' The three recipient handlers share the same block; each enables Next when its own choice
    ''' has what it needs (e-mail: a checked recipient, print: a printer name, portal: a checked
    ''' owner). Each radio switch fires two of them, so the last handler to run decides whether
    ''' Next is enabled.
    ''' </summary>
    Private Sub CheckBoxX11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxX11.CheckedChanged
        ButtonX2.Enabled = CheckBoxX11.Checked 'E-postknapp
        TextBoxX1.Enabled = CheckBoxX12.Checked 'Skrivare namn
        ButtonX3.Enabled = CheckBoxX12.Checked 'Väljaruta
        ListViewEx1.Enabled = CheckBoxX10.Checked 'Byggnadslista
        ListViewEx2.Enabled = CheckBoxX11.Checked 'epostlista
        ComboBoxEx3.Enabled = CheckBoxX10.Checked 'Typ av handling. byggnad
        If ListViewEx2.CheckedItems.Count > 0 Then
            Button_Nästa.Enabled = True
        End If
    End Sub

    Private Sub CheckBoxX10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxX10.CheckedChanged
        ButtonX2.Enabled = CheckBoxX11.Checked 'E-postknapp
        TextBoxX1.Enabled = CheckBoxX12.Checked 'Skrivare namn
        ButtonX3.Enabled = CheckBoxX12.Checked 'Väljaruta
        ListViewEx1.Enabled = CheckBoxX10.Checked 'Byggnadslista
        ListViewEx2.Enabled = CheckBoxX11.Checked 'epostlista
        ComboBoxEx3.Enabled = CheckBoxX10.Checked 'Typ av handling. byggnad

        ' Portal delivery starts with Next disabled and re-enables it only when at least one owner
        ' is checked.
        Button_Nästa.Enabled = False
        If ListViewEx1.CheckedItems.Count > 0 Then
            Button_Nästa.Enabled = True
        End If
    End Sub

    Private Sub CheckBoxX12_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxX12.CheckedChanged
        ButtonX2.Enabled = CheckBoxX11.Checked 'E-postknapp
        TextBoxX1.Enabled = CheckBoxX12.Checked 'Skrivare namn
        ButtonX3.Enabled = CheckBoxX12.Checked 'Väljaruta
        ListViewEx1.Enabled = CheckBoxX10.Checked 'Byggnadslista
        ListViewEx2.Enabled = CheckBoxX11.Checked 'epostlista
        ComboBoxEx3.Enabled = CheckBoxX10.Checked 'Typ av handling. byggnad
        ' Printer delivery enables Next whenever TextBoxX1 has any text, including the
        ' placeholder. The Panel_4 check in Next catches the placeholder.
        If TextBoxX1.Text <> "" Then
            Button_Nästa.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Shows the help file only on Panel_2 to Panel_4. On Panel_1 the button is hidden and no help
    ''' opens. Any error from the viewer is shown in a message box.
    ''' </summary>
    Private Sub ButtonX5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX5.Click
        Dim z As New cl_skapa.Class1
        Try
            ButtonX5.Visible = False
            If Panel_2.Visible Then
                ButtonX5.Visible = True
                z.ShowHelp("Hjälp\Skapa autorapporter1.rtf")
            ElseIf Panel_3.Visible Then
                ButtonX5.Visible = True
                z.ShowHelp("Hjälp\Skapa autorapporter1.rtf")
            ElseIf Panel_4.Visible Then
                ButtonX5.Visible = True
                z.ShowHelp("Hjälp\Skapa autorapporter1.rtf")
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när hjälp skulle visas")
        End Try
        z = Nothing
    End Sub

    ''' <summary>
    ''' Next follows whether any owner is checked, both when a check changes and when the selection
    ''' changes.
    ''' </summary>
    Private Sub ListViewEx1_ItemChecked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListViewEx1.ItemChecked
        Button_Nästa.Enabled = False
        If ListViewEx1.CheckedItems.Count > 0 Then
            Button_Nästa.Enabled = True
        End If
    End Sub

    Private Sub ListViewEx1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewEx1.SelectedIndexChanged

        Button_Nästa.Enabled = False
        If ListViewEx1.CheckedItems.Count > 0 Then
            Button_Nästa.Enabled = True
        End If
    End Sub

    Private Sub Panel_4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel_4.Click

    End Sub


    Private Sub ButtonX3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX3.Click

        ' A dialog cancel keeps the current printer text. A failed read of the name writes the
        ' placeholder that blocks saving.
        If PrintDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                TextBoxX1.Text = PrintDialog1.PrinterSettings.PrinterName
            Catch ex As Exception

                TextBoxX1.Text = "[Ingen skrivare vald]"
            End Try
        End If

    End Sub

    ''' <summary>
    ''' The display name, saved as visningsnamn, must be non-blank for Next to be enabled. This
    ''' handler overrides whatever the delivery handlers decided last.
    ''' </summary>
    Private Sub TextBoxX2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxX2.TextChanged
        If TextBoxX2.Text.Trim = "" Then
            Button_Nästa.Enabled = False
        Else
            Button_Nästa.Enabled = True
        End If
    End Sub
End Class
