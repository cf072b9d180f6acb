' Event handlers for a form that works with registration records held in a remote SQL Server queue
' table, laid out against the local field definitions in fältarr. The portal customer number and
' password typed on the form are saved to progsetting, and CheckServer and CheckUser are called
' before panels are switched or queue rows deleted. LäsNerIntresse reads the queue rows for that
' customer, matches each semicolon-separated value by position to a field, and fills ListViewEx3
' along with intressearr for good rows and felintressearr for failed ones. ButtonX8 reports the
' counts, and both arrays feed rpt_fel reports; other handlers toggle field flags, rename group
' headings and keep layout and check states in step.
Imports cl_skapa
Imports ADODB
Imports System.Data.SqlClient

Partial Public Class frmFel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Pins four buttons 54 pixels from the panel's right edge, stretches both field lists to the
    ''' panel height minus 69, and keeps LabelX4 one pixel below ListViewEx1.
    ''' </summary>
    Private Sub frmFel_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ButtonX3.Left = Panel_Import.Width - 54
        ButtonX5.Left = Panel_Import.Width - 54
        ButtonX7.Left = Panel_Import.Width - 54
        ButtonX4.Left = Panel_Import.Width - 54
        ListViewEx1.Height = Panel_Import.Height - 69
        ListViewEx2.Height = Panel_Import.Height - 69
        LabelX4.Top = ListViewEx1.Top + ListViewEx1.Height + 1

        ' ListViewEx2 is left 380 pixels (319 + 61) narrower than the panel.
        ListViewEx2.Width = Panel_Import.Width - 319 - 61

        ' The form height is forced back to 629 on every resize, so only width changes stick.
        Me.Height = 629
    End Sub

    ''' <summary>
    ''' Flips krav for every selected row in ListViewEx2, updates the Ja/Nej column and writes the
    ''' new state to the Visa column of Intressefält.
    ''' </summary>
    Private Sub ButtonX3_Click(sender As Object, e As EventArgs) Handles ButtonX3.Click
        Dim intresse As intressefält
        If Not ListViewEx2.SelectedItems Is Nothing Then
            For Each item As ListViewItem In ListViewEx2.SelectedItems
                intresse = Nothing
                For Each fält As intressefält In fältarr
                    ' The tag is a one-character prefix followed by the numeric field id, so a tag
                    ' made of a prefix letter and "12" is compared as 12.
                    If fält.id = CDbl(item.Tag.ToString.Substring(1, item.Tag.ToString.Length - 1)) Then
                        intresse = fält
                        Exit For
                    End If
                Next
                ' A selected row whose id has no match in fältarr is left unchanged, and nothing
                ' is written for it.
                If Not intresse Is Nothing Then
                    If Not intresse.krav Then
                        intresse.krav = True
                        item.SubItems(1).Text = "Ja"
                    Else
                        intresse.krav = False
                        item.SubItems(1).Text = "Nej"
                    End If
                    ' krav True is stored as -1 and False as 0.
                    If intresse.krav Then
                        conn.Execute("UPDATE Intressefält SET Visa = -1 WHERE ([Fält-ID] = " & intresse.id & ")")
                    Else
                        conn.Execute("UPDATE Intressefält SET Visa = 0 WHERE ([Fält-ID] = " & intresse.id & ")")
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' progsetting is saved only when the customer number or password differ from what it already
    ''' holds; server and user are then checked before the export panel is shown.
    ''' </summary>
    Private Sub ButtonX9_Click(sender As Object, e As EventArgs) Handles ButtonX9.Click
        If progsetting.intresseportal_kundid <> TextBoxX8.Text Or progsetting.intresseportal_password <> TextBoxX6.Text Then
            progsetting.intresseportal_kundid = TextBoxX8.Text
            progsetting.intresseportal_password = TextBoxX6.Text
            progsetting.Save(conn)
        End If
        If CheckServer() Then
            If CheckUser(TextBoxX8.Text.Trim, TextBoxX6.Text.Trim, True) Then
                ' The field list is loaded only while it is empty, so a repeated login does not
                ' reload it.
                If ListViewEx1.Items.Count = 0 Then Visafält()
                PanelEx3.Visible = False
                Panel_export1.Visible = True
                PanelEx4.Visible = False
                Panel_Texter.Visible = False
                ' currpanel is set to the panel that was just made visible.
                currpanel = Panel_export1

                Button_Nästa.Image = ImageList1.Images(0)
                Button_Nästa.Tooltip = "Läs in markerade intresseanmälningar i databasen."

                Button_Nästa.Enabled = True
                Button_Tillbaka.Enabled = True
            End If
        End If

    End Sub

    ' The first bad row's reason, kept for Hämta's question.
    Private msg As String = ""

    ''' <summary>
    ''' Returns only the number of rows that parsed; failed rows are counted through felintressearr.
    ''' The list and both arrays are replaced on each call, so earlier results are dropped.
    ''' </summary>
    Private Function LäsNerIntresse() As Integer
        Dim SQL As String = ""
        Dim item As ListViewItem = Nothing
        Dim str As String = ""
        Dim anmälningarreader As SqlDataReader = Nothing
        Dim intresseportalreader As SqlDataReader = Nothing
        Dim nya As Long = 0
        Dim error_antal As Integer = 0
        Dim intresse As intresseanmälan = Nothing
        Dim vals() As String
        Dim intx As Integer = 0
        msg = ""
        Dim kundid As Long = 0

        ListViewEx3.Items.Clear()
        intressearr = New Collections.ArrayList
        felintressearr = New Collections.ArrayList
        ' If the customer number does not parse, kundid stays 0 and the query asks for KundID 0.
        Long.TryParse(TextBoxX8.Text.Trim, kundid)
        ' ORDER BY Datum lists the oldest queue rows first.
        SQL = "SELECT * FROM garlalio.Intresse_Kö WHERE KundID = " & kundid & " ORDER BY Datum;"
        anmälningarreader = ÖppnaSQLTabell(sqlconn, SQL)

        Try
        Do While anmälningarreader.Read()
            intresse = New intresseanmälan
            intresse.webid = anmälningarreader("KÖ-ID")
            intresse.regdatum = anmälningarreader("Datum")
            intresse.value = anmälningarreader("Allt")
            ' Values are matched to fields by position only, so the order in fältarr must follow
            ' the order of the values in Allt.
            vals = intresse.value.Split(";")
            intx = 0
            str = ""
            Try
                ' The list item is created before the values are parsed, so a row that fails can
                ' still be shown in red.
                item = New ListViewItem(anmälningarreader("Datum").ToString)
                item.Checked = True
                item.Tag = intresse

                ' Each field takes the value at its index. With three fields and "a;b", the third
                ' lookup throws, so the row goes to the catch block; extra values beyond the field
                ' count are left out of the labelled text.
                For Each intressefält As intressefält In fältarr
                    str &= intressefält.label & ":" & vals(intx) & ";"
                    intx = intx + 1
                Next

                ' Drops the trailing ";", e.g. "Namn:a;Ort:b;" becomes "Namn:a;Ort:b". If fältarr
                ' is empty, str is "" and Substring throws, so every row counts as failed.
                intresse.value = str.Substring(0, str.Length - 1)
                For Each val As String In vals
                    ' Every raw value becomes a sub-item, including any beyond the field count.
                    item.SubItems.Add(val)
                Next
                nya = nya + 1
                ListViewEx3.Items.Add(item)

                intressearr.Add(intresse)
            Catch ex As Exception
                ' A failed row keeps its raw Allt text in value, because the labelled string is
                ' never assigned to it.
                felintressearr.Add(intresse)
                If Not item Is Nothing Then
                    item.ForeColor = Color.Red
                    item.Checked = False
                    item.Tag = intresse
                    ListViewEx3.Items.Add(item)
                End If
                ' Only the first error message is kept; later failures just raise the count.
                If msg = "" Then msg = ex.Message
                error_antal = error_antal + 1
            End Try
        Loop
        Finally
        ' The reader is closed even when a column read outside the inner Try throws.
        anmälningarreader.Close()
        anmälningarreader.Dispose()
        End Try

        Return nya
    End Function

    Private Sub ButtonX8_Click(sender As Object, e As EventArgs) Handles ButtonX8.Click

        Dim sql As String = ""
        Dim item As ListViewItem = Nothing
        Dim str As String = ""
        Dim anmälningarreader As SqlDataReader = Nothing
        Dim intresseportalreader As SqlDataReader = Nothing
        Dim nya As Long = 0
        Dim error_antal As Integer = 0
        Dim intresse As intresseanmälan = Nothing
        Dim result As DialogResult = DialogResult.No
        Dim intx As Integer = 0
        Dim meddelande As String = ""


        nya = LäsNerIntresse()
        ' The error count comes from felintressearr because LäsNerIntresse returns only the
        ' good-row count.
        error_antal = felintressearr.Count
        meddelande = ""
        If nya > 0 Then
            meddelande = nya & " nya intresseanmälningar lästes ner."
        End If
        If error_antal > 0 Then
            meddelande = meddelande & nl & error_antal & " intresseanmälningar kunde inte läsas ner." & nl & "(" & msg & ")" & nl & nl & "Vill Ni skriva ut de felaktiga?"
        End If

        ' The Yes/No question is asked only when rows failed; otherwise result stays No and no
        ' report is shown.
        If nya > 0 Or error_antal > 0 Then
            If error_antal > 0 Then
                result = MsgBox(meddelande, MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Klart")
            Else
                MsgBox(meddelande, MsgBoxStyle.Exclamation, "Klart")
            End If
        Else
            MsgBox("Det fanns inga nya intresseanmälningar.", MsgBoxStyle.Information, "Klart")
        End If
        Button_Nästa.Enabled = False
        ' Next and the report button are enabled whenever the list has any row, failed rows
        ' included.
        If ListViewEx3.Items.Count > 0 Then
            Button_Nästa.Enabled = True
            ButtonX12.Enabled = True
        End If
        If result = Windows.Forms.DialogResult.Yes Then
            ' The report gets the failed rows together with fältarr so it can lay out their
            ' fields.
            Dim frm As New rpt_fel
            frm.DataSource = felintressearr
            frm.fältarr = fältarr
            frm.Run()
            Dim rv As New RepViewer
            rv.Text = "Felaktiga intresseanmälningar"
            rv.arvMain.Document = frm.Document
            rv.arvMain.ReportViewer.Zoom = -1
            rv.ShowDialog()
            rv.Dispose()
            rv = Nothing
            frm = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Sets every row in ListViewEx3 to the master check box's state.
    ''' </summary>
    Private Sub CheckBoxX1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxX1.CheckedChanged
        For Each item As ListViewItem In ListViewEx3.Items
            item.Checked = CheckBoxX1.Checked
        Next
    End Sub

    ''' <summary>
    ''' Sets every row in ListViewEx4 to the master check box's state.
    ''' </summary>
    Private Sub CheckBoxX2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxX2.CheckedChanged
        For Each item As ListViewItem In ListViewEx4.Items
            item.Checked = CheckBoxX2.Checked
        Next
    End Sub

    Private Sub Panel_Import_Click(sender As Object, e As EventArgs) Handles Panel_Import.Click

    End Sub

    Private Sub Panel_export1_Click(sender As Object, e As EventArgs) Handles Panel_export1.Click

    End Sub

    ''' <summary>
    ''' Credentials are checked again before each checked row is deleted from the remote queue by
    ''' its KÖ-ID and removed from the list.
    ''' </summary>
    Private Sub ButtonX10_Click(sender As Object, e As EventArgs) Handles ButtonX10.Click
        If CheckServer() Then
            If CheckUser(TextBoxX8.Text.Trim, TextBoxX6.Text.Trim, True) Then
                If MsgBox("Vill Ni verkligen ta bort de förkryssade (" & ListViewEx3.CheckedItems.Count & ") intresseanmälningarna?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then
                    Dim anm As intresseanmälan

                    For Each item As ListViewItem In ListViewEx3.CheckedItems
                        anm = item.Tag
                        UtförSQLUttryck("DELETE FROM garlalio.Intresse_Kö WHERE [KÖ-ID] = " & anm.webid & ";", sqlconn)
                        item.Remove()
                    Next
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' The delete button is enabled only while at least one row is checked.
    ''' </summary>
    Private Sub ListViewEx3_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles ListViewEx3.ItemChecked
        ButtonX10.Enabled = False
        If ListViewEx3.CheckedItems.Count > 0 Then
            ButtonX10.Enabled = True
        End If
    End Sub

    Private Sub ListViewEx3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListViewEx3.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Shows the user panel and sets Next to the field-selection image and tooltip before the
    ''' fields are loaded.
    ''' </summary>
    Private Sub ButtonX11_Click(sender As Object, e As EventArgs) Handles ButtonX11.Click
        PanelEx3.Visible = False
        Panel_Texter.Visible = False
        Panel_export1.Visible = False
        Panel_User.Visible = True

        currpanel = Panel_User
        Button_Tillbaka.Enabled = True
        Button_Nästa.Enabled = True
        Button_Nästa.Image = ImageList1.Images(1)
        Button_Nästa.Tooltip = "Välj fält som skall visas på 'Intresseanmälan via Internet'"
        Visafält()
    End Sub

    ''' <summary>
    ''' Renames the selected group heading, both in progsetting and in the remote customer row.
    ''' </summary>
    Private Sub ButtonX4_Click1(sender As Object, e As EventArgs) Handles ButtonX4.Click
        Dim item As ListViewItem
        Dim antal As Integer = 0
        Dim str As String = ""
        Dim current As ListViewItem = Nothing
        Dim hittad As Boolean = False
        Dim hittadfält As intressefält = Nothing
        Dim hittadplats As Integer = 0
        Dim gr As New cl_skapa.Class1
        Dim selectedrubrik As intressefält = Nothing
        Dim fältplats As Integer = 0
        Dim rubriker As Integer = 0
        Dim rubstr As String
        Dim rubriker_P As String()
        Dim Rubrik As String
        Dim kundid As Long = 0

        For Each item In ListViewEx2.Items
            If item.Tag.ToString.Substring(0, 1) = "G" Then rubriker = rubriker + 1
        Next

        ' Assumes a row is selected in ListViewEx2; its text is offered as the default heading.
        item = ListViewEx2.SelectedItems.Item(0)
        gr.progsetting = progsetting
        Rubrik = gr.GetMeddelande(item.Text, "Ange rubrik för gruppen", True, 100)

        ' GetMeddelande returning "-1" is treated as a cancelled edit, and nothing is saved.
        If Rubrik = "-1" Then
            MsgBox("Ändring av rubrik avbröts", MsgBoxStyle.Information, "Klar")
        Else
            rubstr = progsetting.intresseportal_rubriker
            rubriker_P = rubstr.Split(";")
            rubstr = ""
            hittadplats = 0
            ' Headings are stored as one semicolon-separated string, and every entry equal to the
            ' old text is replaced; renaming A to C in "A;B;A" gives "C;B;C".
            For Each rub In rubriker_P
                If rub = item.Text Then
                    rubstr = rubstr & Rubrik & ";"
                Else
                    rubstr = rubstr & rub & ";"
                End If
            Next
            ' Removes the trailing ";" that the loop always adds.
            If rubstr.Length > 1 Then
                rubstr = rubstr.Substring(0, rubstr.Length - 1)
            End If
            item.Text = Rubrik
            progsetting.intresseportal_rubriker = rubstr
            progsetting.Save(conn)
            ' The remote row is updated only when the customer number parses; single quotes in the
            ' headings are doubled for the SQL literal.
            If Long.TryParse(TextBoxX8.Text.Trim, kundid) Then
                UtförSQLUttryck("UPDATE garlalio.Intresse_Kunder SET [Rubriker] = '" & rubstr.Replace("'", "''") & "' WHERE (KundID = " & kundid & ")", sqlconn)
            End If
        End If

    End Sub

    Private Sub ButtonX6_Click(sender As Object, e As EventArgs) Handles ButtonX6.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Prints the successfully parsed rows, using the same report layout as the failed-row report.
    ''' </summary>
    Private Sub ButtonX12_Click(sender As Object, e As EventArgs) Handles ButtonX12.Click
        Dim frm As New rpt_fel
        frm.header = "Intresseanmälningar"
        frm.fältarr = fältarr
        frm.DataSource = intressearr
        frm.Run()
        Dim rv As New RepViewer
        rv.Text = "Intresseanmälningar"
        rv.arvMain.Document = frm.Document
        rv.arvMain.ReportViewer.Zoom = -1
        rv.ShowDialog()
        rv.Dispose()
        rv = Nothing
        frm = Nothing
    End Sub

    Private Sub Panel_Texter_Click(sender As Object, e As EventArgs) Handles Panel_Texter.Click

    End Sub

    ''' <summary>
    ''' The label and text box are usable only while CheckBoxX5 is checked.
    ''' </summary>
    Private Sub CheckBoxX5_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxX5.CheckedChanged
        LabelX13.Enabled = CheckBoxX5.Checked
        TextBoxX1.Enabled = CheckBoxX5.Checked
    End Sub

    Private Sub Panel_User_Click(sender As Object, e As EventArgs) Handles Panel_User.Click

    End Sub

End Class
