' Runs the web fault-report side of the form. It downloads unhandled reports for the customer
' number into a list, fills a property tree whose checkboxes propagate to their child nodes, and
' walks the wizard panels back to the start panel while saving the web settings. It also assigns a
' responsible person to checked reports and e-mails them as PDF files. Two connections are in
' play: `conn` for local settings and reports, and `sqlconn` for the remote `dinafastighet`
' tables. `progsetting` and `currpanel` carry state between handlers, and each list row's Tag
' holds the `cl_teknik.fel` built for it.
Imports cl_skapa.Module1
Imports cl_skapa.Module1.Module3
Imports cl_webfel.Module1
Imports cl_teknik.Module1
Imports cl_teknik.cl_funktioner


Partial Public Class frmFel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads every report for the customer number in TextBoxX1 whose nedladdad flag is 0, oldest
    ''' first. It adds one list row per report and attaches a populated `fel` object to the row's
    ''' Tag. `counter` counts the rows for the closing message.
    ''' </summary>
    Private Sub ButtonX7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX7.Click
        Dim SQL As String = "", item As ListViewItem, avtal As cl_skapa.hyresobjekt, reader As SqlClient.SqlDataReader = Nothing, reader2 As SqlClient.SqlDataReader = Nothing
        Dim counter As Long = 0, kontakt As cl_teknik.fel = Nothing

        ' The list is rebuilt from scratch, so rows left from an earlier run never mix with the
        ' new download.
        ListViewEx1.Items.Clear()

        Me.Cursor = Cursors.WaitCursor
        ' `Val` turns non-numeric text into 0, so an empty customer box queries KundID 0 instead
        ' of throwing.
        SQL = "SELECT * FROM dinafastighet.Fel_Fel WHERE KundID = " & CLng(Val(TextBoxX1.Text.Trim)) & " AND nedladdad = 0 ORDER BY Datum;"
        reader = ÖppnaSQLTabell(sqlconn, SQL)
        Try
        Do While reader.Read

            ' `avtal` is Nothing when the HOID is not in the in-memory rental-object collection;
            ' the branch below handles that case.
            avtal = hocoll.GetObjektFromID(reader("HOID"))
            item = ListViewEx1.Items.Add(reader("Datum"))

            kontakt = New cl_teknik.fel
            kontakt.felid = reader("Fel-ID")


            If Not avtal Is Nothing Then
                item.SubItems.Add(avtal.Namn & ", " & avtal.Kategori.Namn & " " & avtal.Typ.Namn)
                item.SubItems.Add(reader("Beskrivning"))
                kontakt.hyresobjekt = avtal
            Else
                ' A report whose rental object is no longer known is shown in red. Its row in
                ' Fel_Objekt for this customer and HOID is deleted on the remote connection.
                item.ForeColor = Color.Red
                item.SubItems.Add("[Objekt saknas]")
                item.SubItems.Add(reader("Beskrivning"))

                kontakt.hyresobjekt = Nothing
                UtförSQLUttryck("DELETE dinafastighet.Fel_Objekt WHERE (KundID = " & CLng(Val(TextBoxX1.Text)) & " AND HOID = " & reader("HOID") & ")", sqlconn)
            End If

            ' Defaults are set first because the Try below stops at the first column that cannot
            ' be assigned. Later fields then keep these empty strings. `telefon` is not defaulted
            ' here, and both `mobil` and `telefon` come from the Telefon column.
            kontakt.namn = "" : kontakt.epost = "" : kontakt.mobil = ""
            Try
                kontakt.namn = reader("Namn")
                kontakt.epost = reader("Epost")
                kontakt.mobil = reader("Telefon")
                kontakt.telefon = reader("Telefon")
            Catch ex As Exception

            End Try
            item.SubItems.Add(kontakt.namn)
            item.SubItems.Add(kontakt.mobil)
            item.SubItems.Add(kontakt.epost)

            ' When a report concerns the whole property, the rental-object link is cleared. The
            ' property and the object are then stored in `fast` and `fastho`; both become Nothing
            ' if the object was not found.
            If reader("avserfastigheten") = 1 Then
                If avtal Is Nothing Then
                    kontakt.hyresobjekt = Nothing
                    kontakt.fast = Nothing
                    kontakt.fastho = Nothing
                Else
                    kontakt.hyresobjekt = Nothing
                    kontakt.fast = avtal.Fastighet
                    kontakt.fastho = avtal
                End If
            End If
            kontakt.beskrivning = reader("Beskrivning")
            ' Only the text before the first space is kept, which drops a time part. `CDate` then
            ' reformats it as a short date. If that conversion fails, the trimmed text is left as
            ' it is.
            If reader("Datum").ToString.IndexOf(" ") > 0 Then
                kontakt.skapad = (reader("Datum").ToString.Substring(0, reader("Datum").ToString.IndexOf(" ")))
            Else
                kontakt.skapad = reader("Datum")
            End If
            Try
                kontakt.skapad = CDate(kontakt.skapad).ToShortDateString
            Catch ex As Exception

            End Try
            item.Text = kontakt.skapad
            ' A value of 1 is replaced by True; any other value is stored unchanged.
            kontakt.användnyckel = reader("Tillåtelse")
            If CInt(kontakt.användnyckel) = 1 Then kontakt.användnyckel = True

            ' The tenant is the first tenant of the current contract. If there is no current
            ' contract, it is the first tenant of the first upcoming contract. If neither exists,
            ' no tenant is set.
            If Not avtal Is Nothing Then
                If Not avtal.nuvarandeavtal Is Nothing Then
                    kontakt.hyresgäst = avtal.nuvarandeavtal.Hyresgäster(0)
                ElseIf Not avtal.kommandeavtal Is Nothing Then
                    If avtal.kommandeavtal.Count > 0 Then
                        kontakt.hyresgäst = avtal.kommandeavtal(0).Hyresgäster(0)
                    End If
                End If
            End If
            kontakt.villhaepost = False
            If reader("Skickaepost") = 1 Then kontakt.villhaepost = True

            ' This column is compared as the text "1", unlike Skickaepost above, which is compared
            ' with the number 1.
            If reader("Extracheckbox") = "1" Then
                kontakt.extracheckbox = True
                kontakt.extracheckboxtext = progsetting.webfel_extracheckboxtext
            End If

            item.Tag = kontakt
            counter += 1
        Loop
        Finally
            reader.Close() : reader.Dispose()
            Me.Cursor = Cursors.Default
        End Try

        If counter > 0 Then
            MsgBox(counter & " nya felanmälningar lästes ner.", MsgBoxStyle.Information, "Klart")
        Else
            MsgBox("Det fanns inga nya felanmälningar.", MsgBoxStyle.Information, "Klart")
        End If
        Me.Cursor = Cursors.Default
        ' Nästa is enabled only when at least one row was downloaded. ListViewEx1_ItemChecked
        ' later narrows this to rows that are checked.
        Button_Nästa.Enabled = False
        If ListViewEx1.Items.Count > 0 Then Button_Nästa.Enabled = True

    End Sub

    ''' <summary>
    ''' Adds one child node per rental object of `fast` that is still running, under the property
    ''' node. New children get the parent's check state. The parent shows a loading suffix while the
    ''' loop runs.
    ''' </summary>
    Private Sub Visaunderobjekt(ByVal fast As cl_skapa.Fastighet, ByVal fastnod As DevComponents.AdvTree.Node)
        Dim query As String = "", rs As ADODB.Recordset = Nothing, avtal As cl_skapa.hyresobjekt = Nothing, idk As Long = 0
        Dim node As DevComponents.AdvTree.Node, aktavtal As cl_skapa.avtal = Nothing, temp3 As Long = 0
        Dim skap1 As New cl_skapa.Class1

        Me.Cursor = Cursors.WaitCursor
        ' The suffix " [Laddar...]" is exactly 12 characters, which is what the Substring below
        ' strips off again.
        fastnod.Text = fastnod.Text & " [Laddar...]"
        AdvTree1.Refresh()

        For Each avtal In fast.hocoll
            ' An object is kept when its end date lies after today or still holds the unfilled
            ' placeholder pattern.
            If avtal.tom > Now.ToShortDateString Or avtal.tom = "____-__-__" Then
                If Not idk = avtal.HyresobjektID Then
                    aktavtal = Nothing
                    node = New DevComponents.AdvTree.Node
                    node.Text = avtal.Namn & ", " & avtal.Kategori.Namn & ", " & avtal.Typ.Namn
                    ' The child Tag is the bare numeric ID. Property nodes carry an "F" prefix,
                    ' which AfterCheck relies on to tell the two apart.
                    node.Tag = avtal.HyresobjektID.ToString

                    node.CheckBoxVisible = True
                    node.Checked = fastnod.Checked
                    fastnod.Nodes.Add(node)
                End If
            End If
        Next

        Me.Cursor = Cursors.Default
        fastnod.Text = fastnod.Text.Substring(0, fastnod.Text.Length - 12)
        fastnod.Expand()
    End Sub

    ''' <summary>
    ''' Propagates a check change from a parent node to its children. The node tagged "Ä" checks or
    ''' unchecks all its children. A node tagged "F" plus a property ID loads its children on first
    ''' check when `snabbauppavisering` is on; otherwise it copies its check state to the existing
    ''' children.
    ''' </summary>
    Private Sub AdvTree1_AfterCheck(ByVal sender As Object, ByVal e As DevComponents.AdvTree.AdvTreeCellEventArgs) Handles AdvTree1.AfterCheck
        Dim node As DevComponents.AdvTree.Node, fast As cl_skapa.Fastighet

        If Not e.Cell.Parent.Tag Is Nothing Then
            If e.Cell.Parent.Tag = "Ä" Then
                If e.Cell.Parent.Checked Then
                    For Each node In e.Cell.Parent.Nodes
                        node.Checked = True
                    Next
                Else
                    For Each node In e.Cell.Parent.Nodes
                        node.Checked = False
                    Next
                End If
            ElseIf e.Cell.Parent.Tag.ToString.Substring(0, 1) = "F" Then
                ' The ID is everything after the leading "F"; for example, Tag "F42" looks up
                ' property 42.
                fast = fastcoll.GetObjektFromID(CType(e.Cell.Parent.Tag.ToString.Substring(1, e.Cell.Parent.Tag.ToString.Length - 1), Long))
                If e.Cell.Parent.Checked Then
                    ' Lazy loading happens only while the node has no children. Once they exist,
                    ' later checks just cascade.
                    If e.Cell.Parent.Nodes Is Nothing And progsetting.snabbauppavisering Then
                        Visaunderobjekt(fast, e.Cell.Parent)
                    ElseIf e.Cell.Parent.Nodes.Count = 0 And progsetting.snabbauppavisering Then
                        Visaunderobjekt(fast, e.Cell.Parent)
                    Else
                        For Each node In e.Cell.Parent.Nodes
                            node.Checked = True
                        Next
                    End If
                Else
                    For Each node In e.Cell.Parent.Nodes
                        node.Checked = False
                    Next
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns to the start panel PanelEx3 from whichever panel is current. The only exception is
    ''' PanelEx4, which steps back to Panel_Import. Leaving Panel_User also validates and saves the
    ''' web settings.
    ''' </summary>
    Private Sub Button_Tillbaka_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Tillbaka.Click

        Button_Nästa.Image = ImageList3.Images(0)
        Button_Nästa.Tooltip = "Nästa"

        If currpanel Is Panel_User Then
            ' The extra checkbox needs a label, so with an empty text the user stays on Panel_User
            ' and nothing is saved.
            If CheckBoxX4.Checked And TextBoxX7.Text.Trim = "" Then
                MsgBox("Ni måste ange en text för den extra checkboxen.", MsgBoxStyle.Exclamation, "Extra checkbox")
            Else

                Button_Nästa.Tooltip = "Nästa"
                PanelEx3.Visible = True
                Panel_export1.Visible = False
                Panel_Import.Visible = False
                Panel_User.Visible = False
                Panel_Texter.Visible = False


                currpanel = PanelEx3
                Button_Tillbaka.Enabled = False
                Button_Nästa.Enabled = False

                progsetting.webfel_kundnr = TextBoxX1.Text
                progsetting.webfel_password = TextBoxX2.Text
                progsetting.webfel_mailsvar = TextBoxX4.Text
                progsetting.webfel_villhapåepost = CheckBoxX3.Checked
                progsetting.webfel_villhapåepost_adress = TextBoxX6.Text.Trim
                progsetting.webfel_extracheckbox = CheckBoxX4.Checked
                progsetting.webfel_extracheckboxtext = TextBoxX7.Text.Trim
                ' Settings are saved locally first. The remote Fel_Kunder updates below run only
                ' when the server check and the login for this customer number both succeed.
                progsetting.Save(conn)

                If CheckServer() Then
                    If CheckUser(TextBoxX1.Text.Trim, TextBoxX2.Text.Trim) Then
                        If CheckBoxX3.Checked Then
                            ' True is written as -1 and false as 0. The two checkboxes map this
                            ' way to Epostutskick and Extracheckbox.
                            UtförSQLUttryck("UPDATE dinafastighet.Fel_Kunder SET [Epostutskick] = -1 WHERE (KundID = " & CLng(Val(TextBoxX1.Text.Trim)) & ")", sqlconn)
                        End If
                        If Not CheckBoxX3.Checked Then
                            UtförSQLUttryck("UPDATE dinafastighet.Fel_Kunder SET [Epostutskick] = 0 WHERE (KundID = " & CLng(Val(TextBoxX1.Text.Trim)) & ")", sqlconn)
                        End If

                        ' Single quotes are doubled so the text fits inside the SQL string
                        ' literal.
                        UtförSQLUttryck("UPDATE dinafastighet.Fel_Kunder SET [Epost] = '" & TextBoxX6.Text.Trim.Replace("'", "''") & "' WHERE (KundID = " & CLng(Val(TextBoxX1.Text.Trim)) & ")", sqlconn)

                        If CheckBoxX4.Checked Then
                            UtförSQLUttryck("UPDATE dinafastighet.Fel_Kunder SET [Extracheckbox] = -1 WHERE (KundID = " & CLng(Val(TextBoxX1.Text.Trim)) & ")", sqlconn)
                        End If
                        If Not CheckBoxX4.Checked Then
                            UtförSQLUttryck("UPDATE dinafastighet.Fel_Kunder SET [Extracheckbox] = 0 WHERE (KundID = " & CLng(Val(TextBoxX1.Text.Trim)) & ")", sqlconn)
                        End If
                        UtförSQLUttryck("UPDATE dinafastighet.Fel_Kunder SET [Extracheckboxtext] = '" & TextBoxX7.Text.Trim.Replace("'", "''") & "' WHERE (KundID = " & CLng(Val(TextBoxX1.Text.Trim)) & ")", sqlconn)
                    End If
                End If
                ' With both customer number and password stored, ButtonX5 is enabled. ButtonX4 is
                ' enabled as well unless `harmobilaenheter` is set; the same rule appears in
                ' frmFel_Load.
                If Not progsetting.webfel_kundnr = "" And Not progsetting.webfel_password = "" Then
                    ButtonX5.Enabled = True
                    If Not progsetting.harmobilaenheter Then
                        ButtonX4.Enabled = True
                    End If
                End If
            End If
        ElseIf currpanel Is Panel_export1 Then

            Button_Nästa.Tooltip = "Nästa"

            PanelEx3.Visible = True
            Panel_export1.Visible = False
            currpanel = PanelEx3
            Button_Tillbaka.Enabled = False
            Button_Nästa.Enabled = False
        ElseIf currpanel Is Panel_Import Then
            Button_Nästa.Tooltip = "Nästa"
            PanelEx3.Visible = True
            Panel_Import.Visible = False
            Button_Nästa.Enabled = False
            currpanel = PanelEx3
            Button_Tillbaka.Enabled = False
        ElseIf currpanel Is Panel_Texter Then
            Button_Nästa.Tooltip = "Nästa"
            Panel_Import.Visible = False
            PanelEx3.Visible = True
            Panel_Texter.Visible = False
            Button_Nästa.Enabled = False
            currpanel = PanelEx3
            Button_Tillbaka.Enabled = False
        ElseIf currpanel Is PanelEx4 Then
            Button_Nästa.Visible = True
            Button_Nästa.Tooltip = "Nästa"
            Panel_Import.Visible = True
            PanelEx4.Visible = False
            Panel_Texter.Visible = False
            currpanel = Panel_Import
            Button_Tillbaka.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Nästa follows the checked rows, not all rows, so it is disabled again as soon as nothing is
    ''' checked.
    ''' </summary>
    Private Sub ListViewEx1_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListViewEx1.ItemChecked
        Button_Nästa.Enabled = False
        If ListViewEx1.CheckedItems.Count > 0 Then Button_Nästa.Enabled = True
    End Sub

    ''' <summary>
    ''' Checks or unchecks every row. Each change goes through ListViewEx1_ItemChecked, which keeps
    ''' Nästa in step.
    ''' </summary>
    Private Sub CheckBoxX1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxX1.CheckedChanged
        Dim item As ListViewItem
        For Each item In ListViewEx1.Items
            item.Checked = CheckBoxX1.Checked
        Next
    End Sub

    ''' <summary>
    ''' Loads the stored web settings into the controls. Any empty text gets a Swedish default,
    ''' which is written to `progsetting` in memory only; it is saved when Button_Tillbaka leaves
    ''' Panel_User. Only the start panel is left visible.
    ''' </summary>
    Private Sub frmFel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBoxX1.Text = progsetting.webfel_kundnr
        TextBoxX2.Text = progsetting.webfel_password
        If progsetting.webfel_text = "" Then
            progsetting.webfel_text = "Välkomna till vår felanmälan via Internet." & nl
            progsetting.webfel_text &= "Skriv in för vilket hyresobjekt felanmälan görs genom att antingen fylla i hyresobjektnummer eller adress och lägenhetsnummer." & nl
            progsetting.webfel_text &= "Klicka sedan på Hämtaknappen och kontrollera att rätt objekt är valt."
        End If
        If progsetting.webfel_felsvar = "" Then progsetting.webfel_felsvar = "Din felanmälan är registrerad. Vi kommer nu att behandla ditt ärende så fort som möjligt."
        If progsetting.webfel_mailsvar = "" Then progsetting.webfel_mailsvar = "Vi har tagit emot din felanmälan och kommer åtgärda felet snarast."

        TextBoxX3.Text = progsetting.webfel_text
        TextBoxX5.Text = progsetting.webfel_felsvar
        TextBoxX4.Text = progsetting.webfel_mailsvar
        CheckBoxX3.Checked = progsetting.webfel_villhapåepost
        TextBoxX6.Text = progsetting.webfel_villhapåepost_adress

        CheckBoxX4.Checked = progsetting.webfel_extracheckbox
        TextBoxX7.Text = progsetting.webfel_extracheckboxtext


        Panel_export1.Visible = False
        Panel_Import.Visible = False
        Panel_Texter.Visible = False
        PanelEx4.Visible = False
        PanelEx3.Visible = True

        TabControl2.SelectedTab = TabControl2.Tabs(0)

        If Not progsetting.webfel_kundnr = "" And Not progsetting.webfel_password = "" Then
            ButtonX5.Enabled = True
            If Not progsetting.harmobilaenheter Then
                ButtonX4.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets all rows of ListViewEx2 to the checkbox state. The final count check enables ButtonX2
    ''' and ButtonX3 when something ended up checked. ButtonX8 is left to ListViewEx2_ItemChecked,
    ''' which the row changes trigger.
    ''' </summary>
    Private Sub CheckBoxX2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxX2.CheckedChanged
        ButtonX2.Enabled = False : ButtonX3.Enabled = False
        Dim item As ListViewItem
        For Each item In ListViewEx2.Items
            item.Checked = CheckBoxX2.Checked
        Next

        If ListViewEx2.CheckedItems.Count > 0 Then
            ButtonX2.Enabled = True
            ButtonX3.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The three action buttons for ListViewEx2 need at least one checked row.
    ''' </summary>
    Private Sub ListViewEx2_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListViewEx2.ItemChecked
        ButtonX2.Enabled = False : ButtonX3.Enabled = False : ButtonX8.Enabled = False
        If ListViewEx2.CheckedItems.Count > 0 Then
            ButtonX2.Enabled = True
            ButtonX3.Enabled = True
            ButtonX8.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Asks for a responsible person once and applies the choice to every checked report, saving
    ''' each one on `conn`. An external contact wins over a user when both are set. Nothing happens
    ''' when Hämtaansvarig returns Nothing.
    ''' </summary>
    Private Sub ButtonX2_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX2.Click
        Dim skapteknik As New cl_teknik.Class1, ansvarig As cl_skapa.ansvarig, item2 As ListViewItem, fel As cl_teknik.fel = Nothing
        skapteknik.progsetting = progsetting
        skapteknik.Conn = conn
        ansvarig = skapteknik.Hämtaansvarig(usercoll, externcoll)

        If Not ansvarig Is Nothing Then
            For Each item2 In ListViewEx2.CheckedItems
                fel = item2.Tag
                If Not fel Is Nothing Then
                    If Not ansvarig.extern Is Nothing Then
                        fel.Ansvarig_Extern = ansvarig.extern
                    ElseIf Not ansvarig.användare Is Nothing Then
                        fel.Ansvarig_User = ansvarig.användare
                    End If
                    fel.Save(conn)

                    If Not ansvarig.extern Is Nothing Then
                        ' Column 2 shows the responsible person's name. Column 3 is updated only
                        ' for external contacts, so a user choice leaves the old e-mail text
                        ' there.
                        item2.SubItems(2).Text = fel.Ansvarig_Extern.Namn
                        item2.SubItems(3).Text = fel.Ansvarig_Extern.Epost
                    ElseIf Not ansvarig.användare Is Nothing Then
                        item2.SubItems(2).Text = fel.Ansvarig_User.Namn
                    End If

                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Builds a PDF for each checked report that has a responsible person with both a name and an
    ''' e-mail address, saves it under the Dokument folder, and hands the collected reports to
    ''' SendFelViaEmail. Before that, unless the Settings value `epostval` is 1, it warns about
    ''' property owners without an e-mail address.
    ''' </summary>
    Private Sub ButtonX3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX3.Click
        Dim skapteknik As New cl_teknik.Class1, skickalista As ArrayList, fel As cl_teknik.fel
        Dim felcoll As cl_teknik.FelCollection, report4 As New cl_teknik.rpt_fel, expp As New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport, temp2 As Integer = 0
        Dim stymed As cl_skapa.styrelsemedlem = Nothing, AttachmentPath As String = "", counter As Integer = 0
        skapteknik.progsetting = progsetting
        skapteknik.Conn = conn

        skickalista = New ArrayList
        felcoll = New cl_teknik.FelCollection
        Me.Cursor = Cursors.WaitCursor

        Dim datareader As New ADODB.Recordset
        datareader.Open("SELECT epostval FROM Settings;", conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        ' `temp2` stays 0 when Settings has no row, so the owner check below still runs.
        If Not datareader.EOF Then temp2 = datareader.Fields("epostval").Value
        datareader.Close() : datareader = Nothing
        Dim item2 As ListViewItem
        Dim nl2 As String = ""
        If Not temp2 = 1 Then
            For Each item2 In ListViewEx2.CheckedItems
                fel = item2.Tag
                If Not fel.fast Is Nothing Then
                    If fel.fast.Ägare.Epost = "" Then
                        ' Wrapping both sides in `nl` makes this an exact-name match, so each
                        ' owner is listed once. A name that is only part of a longer listed name
                        ' is still added.
                        If (nl & nl2).IndexOf(nl & fel.fast.Ägare.Namn & nl) < 0 Then nl2 &= fel.fast.Ägare.Namn & nl

                    End If
                ElseIf Not fel.hyresobjekt Is Nothing Then
                    ' Reports without a property of their own fall back to the owner of their
                    ' rental object's property.
                    If fel.hyresobjekt.Fastighet.Ägare.Epost = "" Then
                        If (nl & nl2).IndexOf(nl & fel.hyresobjekt.Fastighet.Ägare.Namn & nl) < 0 Then nl2 &= fel.hyresobjekt.Fastighet.Ägare.Namn & nl
                    End If
                End If
            Next
            If Not nl2 = "" Then

                ' This drops the trailing separator, which the code treats as two characters long.
                ' The warning is informational only: the loop below still runs.
                nl2 = nl2.Substring(0, nl2.Length - 2)
                MsgBox("E-post adress saknas för:" & nl & nl & nl2 & nl & nl & "E-post kan inte skickas om en avsändaradress saknas på fastighetsägaren.", MsgBoxStyle.Critical, "Fel")
            End If
        End If
        Dim test2 As Boolean = False
        For Each item2 In ListViewEx2.CheckedItems
            fel = item2.Tag
            stymed = New cl_skapa.styrelsemedlem
            ' A report with no responsible person leaves both fields empty, so it falls into the
            ' Else branch below.
            Try
                If Not fel.Ansvarig_Extern Is Nothing Then
                    stymed.namn = fel.Ansvarig_Extern.Namn
                    stymed.epost = fel.Ansvarig_Extern.Epost
                ElseIf Not fel.Ansvarig_User Is Nothing Then
                    stymed.namn = fel.Ansvarig_User.Namn
                    stymed.epost = fel.Ansvarig_User.epost
                End If
            Catch ex As Exception

            End Try
            If stymed.epost <> "" And stymed.namn <> "" Then
                ' The report is added to the send list only after the PDF is produced, so it is
                ' left out of felcoll if the run or export fails.
                Try
                    expp = New GrapeCity.ActiveReports.Export.Pdf.Section.PdfExport
                    report4 = New cl_teknik.rpt_fel
                    report4.conn = conn
                    report4.myprog = progsetting
                    report4.fel = fel
                    report4.Run()
                    counter = 1
                    ' The first file is Felanmälan_<short date>.pdf. If that exists, the counter
                    ' appends _1, then _2 and so on until an unused name is found, so a day's
                    ' earlier exports are never overwritten.
                    AttachmentPath = "Felanmälan_" & Now.ToShortDateString & ".pdf"
                    Do While System.IO.File.Exists(progsetting.databaspath & "Dokument\" & AttachmentPath)
                        AttachmentPath = "Felanmälan_" & Now.ToShortDateString & "_" & counter & ".pdf"
                        counter += 1
                    Loop
                    ' The path is stored on the report before exporting, so SendFelViaEmail can
                    ' find the attachment.
                    fel.attachment = progsetting.databaspath & "Dokument\" & AttachmentPath
                    expp.Export(report4.Document, progsetting.databaspath & "Dokument\" & AttachmentPath)
                    felcoll.Add(fel)
                    skickalista.Add(stymed)
                Catch ex As Exception
                    ' The cursor is reset while the message box is open and set back to waiting
                    ' afterwards, so the remaining reports are still processed.
                    Me.Cursor = Cursors.Default
                    MsgBox("Det gick inte att skapa felanmälan som PDF, den skickas inte." & nl & nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                    Me.Cursor = Cursors.WaitCursor
                End Try

            Else
                ' `test2` makes this warning appear once per click, however many reports lack a
                ' responsible address.
                If test2 = False Then
                    test2 = True
                    MsgBox("Felanmälningar utan ansvarig med e-post kommer inte kunna skickas.", MsgBoxStyle.Critical, "Ansvarig med e-post saknas")
                End If
            End If
        Next

        Me.Cursor = Cursors.Default
        ' Only reports whose PDF was exported are sent. If none qualified, the user is told that
        ' there is nothing to e-mail.
        If felcoll.Count > 0 Then
            skapteknik.SendFelViaEmail(felcoll)
        Else
            MsgBox("Det finns inga att skicka e-post till.", MsgBoxStyle.Critical, "Fel")
        End If
    End Sub

End Class
