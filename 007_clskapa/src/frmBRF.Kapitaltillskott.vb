' Event handlers and one display routine that let the user view and edit record lists held on the
' shared ägare object: styrelsemedlem entries in ListView1, kt entries in ListView2, yf entries in
' ListView3, Andelstal rows in ListView4, and a few settings stored on ägare itself. Most lists
' follow the same cycle. A SelectedIndexChanged handler enables the edit and delete buttons and,
' for ListView2 and ListView3, copies the selected item's Tag onto them. A click handler opens a
' modal dialog prefilled from that object and writes the result back. It then calls Save or Delete
' with the shared ADODB connection conn, updates the matching ArrayList on ägare, and calls the
' matching Visa routine to rebuild the list. Dialogs take their colours from prog.col1 and
' prog.col2 before they are shown, and TabControl1 rebuilds a tab's list when that tab is opened.
Imports ADODB
Partial Public Class frmBRF
    Inherits System.Windows.Forms.Form

    ' ägare is the full property in frmBRF.VisaÄgare.vb (it fills the controls); built once there.

    Public Sub Visayttrefond()
        ' Rebuilds ListView3 from ägare.yttrefond and totals belopp as it goes. Clearing the items
        ' drops any selection, so the edit and delete buttons are disabled until a new row is
        ' picked.
        Dim IT, Itsum As ListViewItem
        Dim summa As Double = 0
        Me.ListView3.Items.Clear()
        Btn_tabortytt.Enabled = False
        Btn_ändraytt.Enabled = False
        If ägare.yttrefond IsNot Nothing Then
            For Each yt As yf In ägare.yttrefond
                ' Columns are datum, then belopp rounded to whole units with the culture's group
                ' separator and " kr" appended (1234.6 shows as "1,235 kr" under a comma-grouping
                ' culture), then beskrivning.
                IT = ListView3.Items.Add(yt.datum)
                IT.SubItems.Add(Format(yt.belopp, "##,##0") + " kr")
                IT.SubItems.Add(yt.beskrivning)
                summa = summa + yt.belopp

                ' The Tag keeps the entry itself, so ListView3_SelectedIndexChanged can hand the
                ' object to the edit and delete buttons without searching the list.
                IT.Tag = yt
            Next
        End If

        ' The blank spacer row and the sum row both have Tag Nothing, which
        ' ListView3_SelectedIndexChanged checks so that these rows never enable the buttons. An
        ' empty or missing list still gets both rows, with a total of "0 kr".
        IT = ListView3.Items.Add("")
        IT.SubItems.Add("")
        IT.Tag = Nothing
        Itsum = ListView3.Items.Add("Summa:")
        Itsum.SubItems.Add(Format(summa, "##,##0") + " kr")
        Itsum.Tag = Nothing
    End Sub

    ''' <summary>
    ''' Edits the styrelsemedlem in the first selected ListView1 row. It depends on
    ''' ListView1_SelectedIndexChanged enabling this button only while a row is selected.
    ''' </summary>
    Private Sub Btn_ändra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_ändrasty.Click
        Dim frmstymedlem As New frmaddstymedlem
        Dim styrelsemed As styrelsemedlem
        Dim hg As hyresgäst
        styrelsemed = ListView1.SelectedItems(0).Tag
        frmstymedlem.BackColor = prog.col2
        frmstymedlem.Button1.BackColor = prog.col1
        frmstymedlem.Button2.BackColor = prog.col1
        ' The combo box is filled from hgcol first, so that the SelectedItem assignment below can
        ' match against those items.
        For Each hg In hgcol
            frmstymedlem.ComboBox1.Items.Add(hg)
        Next

        ' RadioButton1 stands for a member linked to a hyresgäst, and RadioButton2 for a member
        ' entered by hand; the dialog opens in whichever mode the stored record has.
        If styrelsemed.ärhyresgäst IsNot Nothing Then
            frmstymedlem.RadioButton1.Checked = True
            frmstymedlem.ComboBox1.SelectedItem = styrelsemed.ärhyresgäst
        Else
            frmstymedlem.RadioButton2.Checked = True
            frmstymedlem.ComboBox1.SelectedItem = Nothing
        End If
        frmstymedlem.TextBox2.Text = styrelsemed.roll
        frmstymedlem.TextBox1.Text = styrelsemed.namn
        frmstymedlem.TextBox4.Text = styrelsemed.telefon
        frmstymedlem.TextBox3.Text = styrelsemed.epost
        frmstymedlem.TextBox5.Text = styrelsemed.adress
        frmstymedlem.TextBox6.Text = styrelsemed.postnr
        frmstymedlem.TextBox7.Text = styrelsemed.ort

        If frmstymedlem.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' For a linked member the name is copied from the chosen hyresgäst and the address
            ' fields are blanked. For a hand-entered member the trimmed name and address text is
            ' used and the link is cleared.
            If frmstymedlem.RadioButton1.Checked = True Then
                hg = frmstymedlem.ComboBox1.SelectedItem
                styrelsemed.ärhyresgäst = hg
                styrelsemed.namn = hg.Namn
                styrelsemed.adress = ""
                styrelsemed.postnr = ""
                styrelsemed.ort = ""
            Else
                styrelsemed.ärhyresgäst = Nothing
                styrelsemed.namn = frmstymedlem.TextBox1.Text.Trim
                styrelsemed.adress = frmstymedlem.TextBox5.Text.Trim
                styrelsemed.postnr = frmstymedlem.TextBox6.Text.Trim
                styrelsemed.ort = frmstymedlem.TextBox7.Text.Trim
            End If

            styrelsemed.roll = frmstymedlem.TextBox2.Text.Trim
            styrelsemed.telefon = frmstymedlem.TextBox4.Text.Trim
            styrelsemed.epost = frmstymedlem.TextBox3.Text.Trim
            ' ägareid is set again before Save so the record always points at the owner currently
            ' shown.
            styrelsemed.ägareid = ägare.ID
            styrelsemed.Save(conn, prog)
            Visastyrelse(styrelsemed)
        End If
        frmstymedlem = Nothing
    End Sub

    ''' <summary>
    ''' Creates a new styrelsemedlem from the same dialog, using the same linked or hand-entered
    ''' rules as editing.
    ''' </summary>
    Private Sub Btn_läggtillsty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_läggtillsty.Click
        Dim frmstymedlem As New frmaddstymedlem
        Dim styrelsemed As styrelsemedlem
        Dim hg As hyresgäst
        frmstymedlem.BackColor = prog.col2
        frmstymedlem.Button1.BackColor = prog.col1
        frmstymedlem.Button2.BackColor = prog.col1

        For Each hg In hgcol
            frmstymedlem.ComboBox1.Items.Add(hg)
        Next
        If frmstymedlem.ShowDialog = Windows.Forms.DialogResult.OK Then
            styrelsemed = New styrelsemedlem

            If frmstymedlem.RadioButton1.Checked = True Then
                hg = frmstymedlem.ComboBox1.SelectedItem
                styrelsemed.ärhyresgäst = hg
                styrelsemed.namn = hg.Namn
                styrelsemed.adress = ""
                styrelsemed.postnr = ""
                styrelsemed.ort = ""
            Else
                styrelsemed.ärhyresgäst = Nothing
                styrelsemed.namn = frmstymedlem.TextBox1.Text.Trim
                styrelsemed.adress = frmstymedlem.TextBox5.Text.Trim
                styrelsemed.postnr = frmstymedlem.TextBox6.Text.Trim
                styrelsemed.ort = frmstymedlem.TextBox7.Text.Trim
            End If

            styrelsemed.roll = frmstymedlem.TextBox2.Text.Trim
            styrelsemed.telefon = frmstymedlem.TextBox4.Text.Trim
            styrelsemed.epost = frmstymedlem.TextBox3.Text.Trim
            styrelsemed.ägareid = ägare.ID
            styrelsemed.id = 0
            styrelsemed.Save(conn, prog)

            ' The member is added to ägare.styrelse whatever Save returns, and the list is created
            ' on first use.
            If ägare.styrelse Is Nothing Then
                ägare.styrelse = New ArrayList
            End If
            ägare.styrelse.Add(styrelsemed)
            Visastyrelse(styrelsemed)
        End If
        frmstymedlem = Nothing
    End Sub

    ''' <summary>
    ''' Asks for confirmation and then deletes the member. It is removed from ägare.styrelse and the
    ''' list is redrawn only when Delete returns True.
    ''' </summary>
    Private Sub Btn_tabortsty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_tabortsty.Click
        Dim styrelsemed As styrelsemedlem
        styrelsemed = ListView1.SelectedItems(0).Tag
        If MsgBox("Skall verkligen " + styrelsemed.namn + " tas bort från styrelsen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Ta bort") = MsgBoxResult.No Then
            Exit Sub
        End If
        If styrelsemed.Delete(conn) = True Then
            ägare.styrelse.Remove(styrelsemed)
            Visastyrelse(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Adds a kt entry whose date cannot fall before the latest entry already stored.
    ''' </summary>
    Private Sub Btn_läggtillkap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_läggtillkap.Click
        Dim kapitaltillskott As kt
        Dim frmnykap As New frmNyttKapitaltillskott
        Dim senastedatum As String = ""
        Dim senastebelopp As Double = 0
        ' After the loop, the date and amount of the last element remain; this is the latest entry
        ' when the list is kept in date order.
        If ägare.kapitaltillskott IsNot Nothing Then
            For Each kapitaltillskott In ägare.kapitaltillskott
                senastedatum = kapitaltillskott.datum
                senastebelopp = kapitaltillskott.belopp
            Next
        End If
        frmnykap.DateTimePicker1.Value = Now
        If senastedatum <> "" Then
            ' MinDate blocks choosing a date before the last entry.
            frmnykap.DateTimePicker1.MinDate = CDate(senastedatum)
            ' The short date strings are compared as text. If the last entry's date sorts after
            ' today, the default becomes the day after that entry; otherwise it is today.
            If Now.ToShortDateString < senastedatum Then
                frmnykap.DateTimePicker1.Value = CDate(senastedatum).AddDays(1)
            Else
                frmnykap.DateTimePicker1.Value = Now
            End If
        End If
        frmnykap.BackColor = prog.col2
        frmnykap.Button1.BackColor = prog.col1
        frmnykap.Button2.BackColor = prog.col1
        If frmnykap.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim kapitaltillskott1 As New kt

            Dim yf As New yf
            kapitaltillskott1.ägid = ägare
            kapitaltillskott1.id = 0
            kapitaltillskott1.datum = frmnykap.DateTimePicker1.Value.ToShortDateString.ToString
            ' RadioButton1 treats MaxBox1 as an increase on the previous amount: a last belopp of
            ' 50000 plus 10000 entered stores 60000. RadioButton2 stores MaxBox2 as the new
            ' amount. The text is converted to Double implicitly, so non-numeric input throws
            ' here.
            If frmnykap.RadioButton1.Checked = True Then
                kapitaltillskott1.belopp = senastebelopp + frmnykap.MaxBox1.Text
            ElseIf frmnykap.RadioButton2.Checked = True Then
                kapitaltillskott1.belopp = frmnykap.MaxBox2.Text
            End If

            ' The entry is added to ägare.kapitaltillskott only after a successful Save, but the
            ' list is redrawn in every case.
            If kapitaltillskott1.Save(conn, prog) = True Then
                If ägare.kapitaltillskott Is Nothing Then
                    ägare.kapitaltillskott = New ArrayList
                End If
                ägare.kapitaltillskott.Add(kapitaltillskott1)
            End If

            Visakapitaltillskott()
        End If
        frmnykap = Nothing
    End Sub

    ''' <summary>
    ''' Adds a yf entry. Date defaults and limits follow the same rules as for kt, and the dialog
    ''' also receives conn and prog.
    ''' </summary>
    Private Sub Btn_läggtillytt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_läggtillytt.Click
        Dim yf As yf
        Dim frmyf As New frmYFUtIn
        Dim senastedatum As String = ""
        Dim senastebelopp As Double = 0
        If ägare.yttrefond IsNot Nothing Then
            For Each yf In ägare.yttrefond
                senastedatum = yf.datum
                senastebelopp = yf.belopp
            Next
        End If
        frmyf.DateTimePicker1.Value = Now
        If senastedatum <> "" Then
            frmyf.DateTimePicker1.MinDate = CDate(senastedatum)
            If Now.ToShortDateString < senastedatum Then
                frmyf.DateTimePicker1.Value = CDate(senastedatum).AddDays(1)
            Else
                frmyf.DateTimePicker1.Value = Now
            End If
        End If

        frmyf.BackColor = prog.col2
        frmyf.conn = conn
        frmyf.progsetting = prog
        frmyf.Button1.BackColor = prog.col1
        frmyf.Button2.BackColor = prog.col1
        frmyf.Button3.BackColor = prog.col1

        If frmyf.ShowDialog = Windows.Forms.DialogResult.OK Then

            Dim yf1 As New yf
            Dim class1 As New Class1
            ' One Try block covers both account lookup and Save. Any exception shows the message
            ' about the missing fund account, and the list is redrawn anyway.
            Try

                class1.Conn = conn
                yf1.ägid = ägare
                yf1.id = 0
                yf1.beskrivning = frmyf.MaxBox2.Text.Trim
                yf1.datum = frmyf.DateTimePicker1.Value.ToShortDateString.ToString
                yf1.belopp = frmyf.MaxBox1.Text
                ' With egenkontoplan set, the YJ account comes from ägare.bokföringskonton;
                ' otherwise it comes from Class1.GetBokföringskonto on the same connection.
                If prog.egenkontoplan = True Then
                    ' The sign of belopp decides which side holds the YJ account. For -5000, debet
                    ' is the YJ account and kredit is the account typed in TextBox3; for zero or
                    ' positive amounts the two are swapped.
                    If yf1.belopp < 0 Then
                        yf1.debet = ägare.bokföringskonton.YJ
                        yf1.kredit = frmyf.TextBox3.Text
                    Else
                        yf1.debet = frmyf.TextBox3.Text
                        yf1.kredit = ägare.bokföringskonton.YJ
                    End If

                Else
                    If yf1.belopp < 0 Then
                        yf1.debet = class1.GetBokföringskonto("YJ").f
                        yf1.kredit = frmyf.TextBox3.Text
                    Else
                        yf1.debet = frmyf.TextBox3.Text
                        yf1.kredit = class1.GetBokföringskonto("YJ").f
                    End If

                End If


                ' As with kt, the list on ägare gains the entry only when Save returns True.
                If yf1.Save(conn, prog) = True Then
                    If ägare.yttrefond Is Nothing Then
                        ägare.yttrefond = New ArrayList
                    End If
                    ägare.yttrefond.Add(yf1)
                End If
            Catch ex As Exception
                MsgBox("Ett fel uppstod. Kontrollera att Ni angivit konto för yttrefond." + nl + nl + "Bokföringskonton lägger Ni upp under Verktyg-Inställningar-Bokföringskonton.", MsgBoxStyle.Critical, "Fel")
            End Try


            Visayttrefond()
        End If
        frmyf = Nothing
    End Sub

    ''' <summary>
    ''' Edits the kt held in Btn_ändrakap.Tag, which ListView2_SelectedIndexChanged sets.
    ''' </summary>
    Private Sub Btn_ändrakap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_ändrakap.Click
        Dim kapitaltillskott As kt, yf As yf
        Dim frmendrakap As New frmNyttKapitaltillskott

        kapitaltillskott = Btn_ändrakap.Tag
        frmendrakap.RadioButton2.Text = "ändra kapitaltillskott till"
        frmendrakap.DateTimePicker1.Value = kapitaltillskott.datum
        ' The increase option is disabled and the absolute option is pre-checked, so only a
        ' replacement amount can be entered. The field holding the increase shows "0".
        frmendrakap.RadioButton1.Enabled = False
        frmendrakap.MaxBox1.Text = "0"
        frmendrakap.MaxBox1.Enabled = False
        frmendrakap.Label2.Enabled = False
        frmendrakap.RadioButton2.Checked = True
        frmendrakap.MaxBox2.Text = kapitaltillskott.belopp
        frmendrakap.BackColor = prog.col2
        frmendrakap.Button1.BackColor = prog.col1
        frmendrakap.Button2.BackColor = prog.col1

        If frmendrakap.ShowDialog = Windows.Forms.DialogResult.OK Then
            kapitaltillskott.datum = frmendrakap.DateTimePicker1.Value.ToShortDateString.ToString
            kapitaltillskott.belopp = frmendrakap.MaxBox2.Text

            ' The Tag object has already been updated. The loop copies the new values onto the
            ' ägare.kapitaltillskott element with the same id, so the list matches even if the two
            ' are different instances.
            If kapitaltillskott.Save(conn, prog) = True Then
                For Each kap As kt In ägare.kapitaltillskott
                    If kap.id = kapitaltillskott.id Then
                        kap.datum = kapitaltillskott.datum
                        kap.belopp = kapitaltillskott.belopp
                        Exit For
                    End If
                Next
            End If
            Visakapitaltillskott()
        End If
        frmendrakap = Nothing

    End Sub

    ''' <summary>
    ''' Edits the yf held in Btn_ändraytt.Tag, using the same dialog and account rules as adding
    ''' one.
    ''' </summary>
    Private Sub Btn_ändraytt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_ändraytt.Click
        Dim yf As yf, kapitaltillskott As kt
        Dim frmendrahyf As New frmYFUtIn


        yf = Btn_ändraytt.Tag
        ' A nonzero journal value blocks the edit before the dialog opens.
        If yf.journal <> 0 Then
            MsgBox("Ni kan inte ändra en post i yttrefond som är journalförd.", MsgBoxStyle.Exclamation, "Ändra")
            Exit Sub
        End If
        frmendrahyf.BackColor = prog.col2
        frmendrahyf.conn = conn
        frmendrahyf.progsetting = prog
        frmendrahyf.Button1.BackColor = prog.col1
        frmendrahyf.Button2.BackColor = prog.col1
        frmendrahyf.Button3.BackColor = prog.col1

        frmendrahyf.DateTimePicker1.Value = yf.datum
        frmendrahyf.MaxBox1.Text = yf.belopp
        frmendrahyf.MaxBox2.Text = yf.beskrivning
        ' TextBox3 is filled from the side that does not hold the YJ account, which mirrors the
        ' sign rule applied when saving.
        If yf.belopp < 0 Then
            frmendrahyf.TextBox3.Text = yf.kredit
        Else
            frmendrahyf.TextBox3.Text = yf.debet
        End If
        If frmendrahyf.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim class1 As New Class1
            Try
                class1.Conn = conn
                yf.datum = frmendrahyf.DateTimePicker1.Value.ToShortDateString.ToString
                yf.beskrivning = frmendrahyf.MaxBox2.Text.Trim
                yf.belopp = frmendrahyf.MaxBox1.Text

                If prog.egenkontoplan = True Then
                    If yf.belopp < 0 Then
                        yf.debet = ägare.bokföringskonton.YJ
                        yf.kredit = frmendrahyf.TextBox3.Text
                    Else
                        yf.debet = frmendrahyf.TextBox3.Text
                        yf.kredit = ägare.bokföringskonton.YJ
                    End If
                Else
                    If yf.belopp < 0 Then
                        yf.debet = class1.GetBokföringskonto("YJ").f
                        yf.kredit = frmendrahyf.TextBox3.Text
                    Else
                        yf.debet = frmendrahyf.TextBox3.Text
                        yf.kredit = class1.GetBokföringskonto("YJ").f
                    End If
                End If

                ' After a successful Save, the list element with the same id receives every edited
                ' field, including both account sides.
                If yf.Save(conn, prog) = True Then
                    For Each yf1 As yf In ägare.yttrefond
                        If yf1.id = yf.id Then
                            yf1.datum = yf.datum
                            yf1.beskrivning = yf.beskrivning
                            yf1.belopp = yf.belopp
                            yf1.debet = yf.debet
                            yf1.kredit = yf.kredit
                            Exit For
                        End If
                    Next
                End If
            Catch ex As Exception
                MsgBox("Ett fel uppstod. Kontrollera att Ni angivit konto för yttrefond." + nl + nl + "Bokföringskonton lägger Ni upp under Verktyg-Inställningar-Bokföringskonton.", MsgBoxStyle.Critical, "Fel")
            End Try


            Visayttrefond()
        End If
        frmendrahyf = Nothing
    End Sub

    ''' <summary>
    ''' Deletes the kt with the same id as the selected one after confirmation. It is removed from
    ''' the list only if Delete returns True.
    ''' </summary>
    Private Sub Btn_tabortkap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_tabortkap.Click
        Dim kapitaltillskott As kt, yf As yf
        kapitaltillskott = Btn_tabortkap.Tag
        If MsgBox("Skall raden tas bort?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Ta bort") = MsgBoxResult.Yes Then
            For Each kap As kt In ägare.kapitaltillskott
                If kap.id = kapitaltillskott.id Then
                    If kap.Delete(conn) = True Then
                        ägare.kapitaltillskott.Remove(kap)
                    End If
                    ' Leaving the loop straight after Remove stops the ArrayList enumerator from
                    ' advancing over a modified list, which would throw.
                    Exit For
                End If
            Next
            Visakapitaltillskott()
        End If
    End Sub

    Private Sub Btn_tabortytt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_tabortytt.Click
        Dim yf As yf, kapitaltillskott As kt
        yf = Btn_tabortytt.Tag
        If MsgBox("Skall raden tas bort?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Ta bort") = MsgBoxResult.Yes Then
            ' This uses the same id matching and leaves the loop right after Remove, as for kt.
            For Each yf1 As yf In ägare.yttrefond
                If yf1.id = yf.id Then
                    If yf1.Delete(conn) = True Then
                        ägare.yttrefond.Remove(yf1)
                    End If
                    Exit For
                End If
            Next
            Visayttrefond()
        End If
    End Sub

    ''' <summary>
    ''' Both buttons are enabled only while a row is selected, because their handlers read
    ''' SelectedItems(0) without checking.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        Btn_tabortsty.Enabled = False
        Btn_ändrasty.Enabled = False
        If Me.ListView1.SelectedItems.Count > 0 Then
            Dim IT As ListViewItem
            IT = ListView1.SelectedItems(0)
            Btn_tabortsty.Enabled = True
            Btn_ändrasty.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Clearing the Tags together with the enabled state means a stale object cannot reach the edit
    ''' or delete handler after the selection is lost.
    ''' </summary>
    Private Sub ListView2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView2.SelectedIndexChanged
        Btn_ändrakap.Enabled = False
        Btn_tabortkap.Enabled = False
        Btn_ändrakap.Tag = Nothing
        Btn_tabortkap.Tag = Nothing
        If Me.ListView2.SelectedItems.Count > 0 Then
            Dim kapitaltillskott As kt
            kapitaltillskott = ListView2.SelectedItems(0).Tag
            Btn_ändrakap.Tag = kapitaltillskott
            Btn_tabortkap.Tag = kapitaltillskott
            Btn_ändrakap.Enabled = True
            Btn_tabortkap.Enabled = True
        End If
    End Sub

    Private Sub ListView3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView3.SelectedIndexChanged
        Btn_ändraytt.Enabled = False
        Btn_tabortytt.Enabled = False
        Btn_ändraytt.Tag = Nothing
        Btn_tabortytt.Tag = Nothing
        ' The Tag check excludes the spacer and sum rows that Visayttrefond adds with no Tag.
        If Me.ListView3.SelectedItems.Count > 0 AndAlso ListView3.SelectedItems(0).Tag IsNot Nothing Then
            Dim yf As yf
            yf = ListView3.SelectedItems(0).Tag
            Btn_ändraytt.Tag = yf
            Btn_tabortytt.Tag = yf
            Btn_ändraytt.Enabled = True
            Btn_tabortytt.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Collects the Tag of every checked ListView1 row, not just the selected one, and passes the
    ''' list to Class1.SendAEmail. Nothing is sent when no row is checked.
    ''' </summary>
    Private Sub Btn_epost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_epost.Click
        Dim IT As ListViewItem
        Dim emaillista As ArrayList

        Dim styrelsemed As styrelsemedlem

        If ListView1.CheckedItems.Count = 0 Then
            MsgBox("Ni måste ange minst 1 mottagare för e-post.", MsgBoxStyle.Information, "E-post")
            Exit Sub
        End If
        Dim class1 As New Class1
        class1.progsetting = prog
        class1.Conn = conn
        emaillista = New ArrayList
        For Each IT In ListView1.CheckedItems
            styrelsemed = IT.Tag
            emaillista.Add(styrelsemed)

        Next
        class1.SendAEmail("", "", emaillista, "Här kommer rapporten.")

    End Sub
    ''' <summary>
    ''' Btn_brev_Click fills this just before it closes the form, so code that reads it afterwards
    ''' gets the checked rows' Tags.
    ''' </summary>
    Public Property brevhgcoll As ArrayList
        Set(ByVal value As ArrayList)
            mybrevhgcoll = value
        End Set
        Get
            Return mybrevhgcoll
        End Get

    End Property

    ''' <summary>
    ''' Gathers the checked rows' Tags and closes the form, leaving the rows in brevhgcoll for the
    ''' caller.
    ''' </summary>
    Private Sub Btn_brev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_brev.Click
        Dim IT As ListViewItem
        Dim brevhgcoll As ArrayList
        If ListView1.CheckedItems.Count = 0 Then
            MsgBox("Ni måste ange minst 1 mottagare för brev.", MsgBoxStyle.Information, "Brev")
            Exit Sub
        End If
        brevhgcoll = New ArrayList
        For Each IT In ListView1.CheckedItems
            brevhgcoll.Add(IT.Tag)
        Next
        ' The local variable has the same name as the property, so Me. is needed to store the list
        ' in the property rather than in the local.
        Me.brevhgcoll = brevhgcoll
        Me.Close()

    End Sub

    ''' <summary>
    ''' Dispatch goes by the tab page's Name string, so renaming a page in the designer stops its
    ''' list from being refreshed.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedTab.Name = "TabPage2" Then
            Visastyrelse(Nothing)
        ElseIf TabControl1.SelectedTab.Name = "TabPage8" Then
            Visamedlemmar(0)
        ElseIf TabControl1.SelectedTab.Name = "TabPage3" Then
            'visa KT
            Visakapitaltillskott()
        ElseIf TabControl1.SelectedTab.Name = "TabPage4" Then
            'visa YF
            Visayttrefond()
        ElseIf TabControl1.SelectedTab.Name = "TabPage5" Then
            'visa andelstal
            Visaandelstal(0)
        End If
    End Sub

    ''' <summary>
    ''' A row's Tag is a string of the form "hoid,atid"; for example "12,34" sets valt_hoid to 12
    ''' and valt_atid to 34. Rows without a Tag leave both values at -1, and both buttons stay
    ''' disabled.
    ''' </summary>
    Private Sub ListView4_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView4.SelectedIndexChanged
        Dim s1 As String = ""

        Me.valt_hoid = -1
        Me.valt_atid = -1
        btn_ändraandelstal.Enabled = False
        btn_ändraandelstal.Tag = Nothing
        Button10.Enabled = False
        Button10.Tag = Nothing
        If ListView4.SelectedItems.Count > 0 Then
            If ListView4.SelectedItems(0).Tag Is Nothing = False Then
                s1 = ListView4.SelectedItems(0).Tag
                Dim sar As String() = s1.Split(",")
                Me.valt_hoid = sar(0)
                Me.valt_atid = sar(1)
                btn_ändraandelstal.Enabled = True
                Button10.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' There are two paths. When valt_atid is positive, the existing Andelstal row is loaded and
    ''' its Värde updated in place. Otherwise, when only valt_hoid is positive, a new row is
    ''' inserted for that object.
    ''' </summary>
    Private Sub btn_ändraandelstal_Click(sender As Object, e As EventArgs) Handles btn_ändraandelstal.Click
        Dim modAndelstal As New Class1
        Dim vardet As Double
        Dim SQL As String = ""
        Dim rs As Recordset

        If Me.valt_atid > 0 Then
            SQL = "SELECT Värde FROM Andelstal WHERE [AT-ID]=" & Me.valt_atid & ";"
            rs = New Recordset
            ' The ADODB arguments 2 and 3 are adOpenDynamic and adLockOptimistic, an updatable
            ' cursor that the Update call below needs.
            rs.Open(SQL, conn, 2, 3)
            If Not rs.EOF Then
                vardet = rs("Värde").Value
                modAndelstal.progsetting = prog
                vardet = modAndelstal.Angeandelstal(-1, "Ange andelstal", "Andelstal:", vardet)
                ' A result of zero or less leaves the stored value untouched and falls through to
                ' close the recordset.
                If vardet > 0 Then
                    rs("Värde").Value = vardet
                    rs.Update()
                    rs.Close()
                    rs = Nothing
                    Visaandelstal(Me.valt_atid)
                    ' Setting Button1's DialogResult makes a later click on Button1 close the form
                    ' with OK.
                    Button1.DialogResult = Windows.Forms.DialogResult.OK
                    Exit Sub
                End If
            End If
            rs.Close()
            rs = Nothing
        ElseIf Me.valt_hoid > 0 Then
            vardet = 0
            modAndelstal.progsetting = prog
            vardet = modAndelstal.Angeandelstal(-1, "Ange andelstal", "Andelstal:", vardet)
            If vardet > 0 Then
                ' The whole table is opened, ordered by AT-ID, only to add a row. MoveLast after
                ' Update then reads the new row's AT-ID, which relies on the new row sorting last.
                SQL = "SELECT * FROM Andelstal ORDER BY [AT-ID];"
                rs = New Recordset
                rs.Open(SQL, conn, 2, 3)
                rs.AddNew()
                rs("Hyresobjekt-ID").Value = Me.valt_hoid
                rs("Värde").Value = vardet
                rs("Fromdatum").Value = "1900-01-01"
                rs("Tomdatum").Value = "____-__-__"
                rs("SkapadNär").Value = Now.ToString
                ' SkapadAv stays 0 when no user is logged in.
                rs("SkapadAv").Value = 0
                If prog.CurrentUser Is Nothing = False Then
                    rs("SkapadAv").Value = prog.CurrentUser.ID
                End If
                rs("LåstAv").Value = 0
                rs.Update()
                rs.MoveLast()
                Me.valt_atid = rs("AT-ID").Value
                rs.Close()
                rs = Nothing

                ' The list is redrawn with the new row's id, the same call used after an edit.
                Visaandelstal(valt_atid)

                Button1.DialogResult = Windows.Forms.DialogResult.OK
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the ComboBox6 index as the type. The amount is read from TextBox4 only for indexes
    ''' above 0, and text that cannot be converted stores 0.
    ''' </summary>
    Private Sub Button25_Click(sender As Object, e As EventArgs) Handles Button25.Click
        ägare.inrefondavstyp = ComboBox6.SelectedIndex
        ägare.inrefondavsvärde = 0
        If ägare.inrefondavstyp > 0 Then
            Try
                ägare.inrefondavsvärde = TextBox4.Text
            Catch ex As Exception
                ägare.inrefondavsvärde = 0
            End Try
        End If
        ägare.Savebrf(conn)
    End Sub

    ''' <summary>
    ''' Index 0 disables the amount field and forces it to "0". Indexes 1 to 3 enable it again and
    ''' change the unit text, to a percentage of the billed fee, a fixed amount per object, or an
    ''' amount spread by share value.
    ''' </summary>
    Private Sub ComboBox6_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox6.SelectedIndexChanged
        TextBox4.Enabled = True
        Label40.Enabled = True
        If ComboBox6.SelectedIndex = 0 Then
            TextBox4.Text = "0"
            TextBox4.Enabled = False
            Label40.Enabled = False
        ElseIf ComboBox6.SelectedIndex = 1 Then
            Label40.Text = "% på den aviserad avgiften."
        ElseIf ComboBox6.SelectedIndex = 2 Then
            Label40.Text = "kr skall avsättas på resp. objekt vid avisering."
        ElseIf ComboBox6.SelectedIndex = 3 Then
            Label40.Text = "kr fördelat på andelstal skall avsättas på resp. objekt vid avisering."
        End If
    End Sub

    ''' <summary>
    ''' Copies the description and creation date from the form onto ägare and saves it. It also
    ''' marks Button1 so that Button1 closes the form with OK.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        ägare.föreningbeskrivning = RichTextBox1.Text.Trim
        ägare.föreningskapad = DateTimePicker1.Value.ToShortDateString.ToString
        ägare.Save(conn, False, Nothing)
    End Sub
End Class
