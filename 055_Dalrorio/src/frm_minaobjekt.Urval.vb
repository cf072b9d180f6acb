' Drives the filters, help buttons, contact fields and e-signing action of the object list form.
' The filter checkboxes behave as a mutually exclusive group: checking one clears the others and
' calls VisaObjekt with a fixed keyword, and unchecking falls back to the combo box selection or
' to the text of whichever input is visible. The contact buttons write to the owner of the
' property of Markerathyresobjekt and save at once through connobj. Button29 reads the document
' held in its Tag and builds the parties from the owner and the tenants of the agreement given by
' CurrentAVTID. It then lets the user edit them in a dialog before sending.
Imports Dalrorio.DalrorioMDI
Imports cl_skapa
Partial Public Class frm_minaobjekt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds a current and a new value as strings; both start as "" so reading them before
    ''' assignment never yields Nothing.
    ''' </summary>
    Private Class ffdatumex
        Public ffdatum As String = ""
        Public nyttffdatum As String = ""

        Public Sub New()

        End Sub
    End Class
    ''' <summary>
    ''' Pairs two ids, both starting at 0 until set.
    ''' </summary>
    Private Class AviAvtHO
        Public hoid As Long = 0
        Public avtid As Long = 0
    End Class
    Private Sub Sökbarapåhyresobjekt_CheckedChanged(ByVal sender As Object, ByVal e As DevComponents.DotNetBar.CheckBoxChangeEventArgs) Handles Sökbarapåhyresobjekt.CheckedChanged
        ' Only the checked state clears the other search target; unchecking leaves
        ' Sökbarapåhyresgäst as it is.
        If Sökbarapåhyresobjekt.Checked = True Then
            Sökbarapåhyresgäst.Checked = False
        End If
    End Sub

    Private Sub Visauthyrda_CheckedChanged(ByVal sender As Object, ByVal e As DevComponents.DotNetBar.CheckBoxChangeEventArgs) Handles Visauthyrda.CheckedChanged
        Dim objektsökord As String
        If Visauthyrda.Checked = True Then
            objektsökord = "uthyrt"
            Visaouthyrda.Checked = False
            Visainaktuella.Checked = False
            MaxBox9.Enabled = True
            ' Only the keyword is passed, with no combo item, so the list is filtered purely by
            ' the "uthyrt" keyword.
            Call VisaObjekt(Nothing, objektsökord)
        Else
            Me.ComboBoxEx1.Enabled = True
            ' The free-text source depends on which input is visible: the combo box when shown,
            ' otherwise MaxBox9.
            If ComboBoxEx1.Visible = True Then
                objektsökord = ComboBoxEx1.Text.Trim
            Else
                objektsökord = MaxBox9.Text.Trim
            End If

            ' A selected combo item takes precedence and the keyword argument is omitted;
            ' otherwise SelectedItem is Nothing, so the text is passed with a Nothing item.
            If Me.ComboBoxEx1.SelectedItem Is Nothing = False Then
                Call VisaObjekt(Nothing, , DirectCast(ComboBoxEx1.SelectedItem, cl_skapa.cb_item))
            Else
                Call VisaObjekt(Nothing, objektsökord, DirectCast(ComboBoxEx1.SelectedItem, cl_skapa.cb_item))
            End If

        End If
    End Sub

    Private Sub Visauthyrda_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Visauthyrda.Click
    End Sub

    Private Sub Visaouthyrda_CheckedChanged(ByVal sender As Object, ByVal e As DevComponents.DotNetBar.CheckBoxChangeEventArgs) Handles Visaouthyrda.CheckedChanged
        Dim objektsökord As String
        If Visaouthyrda.Checked = True Then
            ' Same pattern as Visauthyrda but with the "outhyrt" keyword.
            objektsökord = "outhyrt"
            Visauthyrda.Checked = False
            Visainaktuella.Checked = False
            MaxBox9.Enabled = True
            Call VisaObjekt(Nothing, objektsökord)
        Else
            ComboBoxEx1.Enabled = True
            If ComboBoxEx1.Visible = True Then
                objektsökord = ComboBoxEx1.Text.Trim
            Else
                objektsökord = MaxBox9.Text.Trim
            End If
            ' A selected item wins over the typed text, as in the other filter handlers.
            If Me.ComboBoxEx1.SelectedItem Is Nothing = False Then
                Call VisaObjekt(Nothing, , DirectCast(ComboBoxEx1.SelectedItem, cl_skapa.cb_item))
            Else
                Call VisaObjekt(Nothing, objektsökord, DirectCast(ComboBoxEx1.SelectedItem, cl_skapa.cb_item))

            End If
        End If
    End Sub

    Private Sub Visainaktuella_CheckedChanged(ByVal sender As Object, ByVal e As DevComponents.DotNetBar.CheckBoxChangeEventArgs) Handles Visainaktuella.CheckedChanged
        Dim objektsökord As String
        If Visainaktuella.Checked = True Then
            objektsökord = "INAKTUELLA"

            Visaouthyrda.Checked = False
            Visauthyrda.Checked = False
            ' Both text inputs are disabled while this filter is on and are re-enabled in the Else
            ' branch below.
            ComboBoxEx1.Enabled = False
            MaxBox9.Enabled = False
            Call VisaObjekt(Nothing, objektsökord)
        Else
            ComboBoxEx1.Enabled = True
            MaxBox9.Enabled = True
            If ComboBoxEx1.Visible = True Then
                objektsökord = ComboBoxEx1.Text.Trim
            Else
                objektsökord = MaxBox9.Text.Trim
            End If
            If Me.ComboBoxEx1.SelectedItem Is Nothing = False Then
                Call VisaObjekt(Nothing, , DirectCast(ComboBoxEx1.SelectedItem, cl_skapa.cb_item))
            Else
                Call VisaObjekt(Nothing, objektsökord, DirectCast(ComboBoxEx1.SelectedItem, cl_skapa.cb_item))
            End If

        End If
    End Sub

    Private Sub ButtonX4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX4.Click
        ' Passing only the first argument lists objects with VisaObjekt's default keyword and
        ' item.
        Call VisaObjekt(Nothing)

    End Sub

    Private Sub ButtonX7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX7.Click
        Dim vis_hjälp As New cl_skapa.Class1
        ' A failure to open the help file is reported in a message box instead of propagating out
        ' of the click handler.
        Try
            vis_hjälp.ShowHelp("Hjälp\avtal.rtf")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när hjälp skulle visas")
        End Try
        vis_hjälp = Nothing
    End Sub

    Private Sub ButtonX5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX5.Click
        Dim vis_hjälp As New cl_skapa.Class1
        Try
            vis_hjälp.ShowHelp("Hjälp\avierreskontra.rtf")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel när hjälp skulle visas")
        End Try
        vis_hjälp = Nothing
    End Sub

    Private Sub TextBoxX1_ButtonCustom2Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxX1.ButtonCustom2Click
        TextBoxX1.Text = ""

        ' Clears the financial manager on the owner of the selected object's property and persists
        ' the change immediately.
        Markerathyresobjekt.Fastighet.Ägare.ekförvaltare = Nothing
        Markerathyresobjekt.Fastighet.Ägare.Savebrf(connobj)


    End Sub

    Private Sub TextBoxX1_ButtonCustomClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxX1.ButtonCustomClick
        Dim kt As cl_skapa.extkontakt
        kt = HämtaExternkontakt()
        ' A Nothing result from HämtaExternkontakt leaves both the text box and the owner
        ' unchanged.
        If kt Is Nothing = False Then
            TextBoxX1.Text = kt.Namn
            Markerathyresobjekt.Fastighet.Ägare.ekförvaltare = kt
            Markerathyresobjekt.Fastighet.Ägare.Savebrf(connobj)
        Else

        End If
    End Sub

    Private Sub TextBoxX1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxX1.TextChanged

    End Sub

    Private Sub TextBoxX2_ButtonCustom2Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxX2.ButtonCustom2Click
        TextBoxX2.Text = ""

        ' Mirrors the financial manager handler for the technical manager field.
        Markerathyresobjekt.Fastighet.Ägare.tekförvaltare = Nothing
        Markerathyresobjekt.Fastighet.Ägare.Savebrf(connobj)
    End Sub

    Private Sub TextBoxX2_ButtonCustomClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxX2.ButtonCustomClick
        Dim kt As cl_skapa.extkontakt
        kt = HämtaExternkontakt()
        ' Only a chosen contact is stored and saved; Nothing changes nothing.
        If kt Is Nothing = False Then
            TextBoxX2.Text = kt.Namn
            Markerathyresobjekt.Fastighet.Ägare.tekförvaltare = kt
            Markerathyresobjekt.Fastighet.Ägare.Savebrf(connobj)
        Else

        End If
    End Sub

    Private Sub Button29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button29.Click
        Dim dok As cl_skapa.dokument
        Dim ci As New cl_skapa.Class1
        Dim ägare As cl_skapa.Fastägare = Nothing
        Dim avtal As cl_skapa.avtal = Nothing
        Dim r As New Rapporter.reports
        Dim url As String = ""
        Dim lvi As ListViewItem = Nothing
        Dim eavtal As New eavt35.Class1
        Dim inst As New eavt35.Inställningar
        Dim attlist As New List(Of eavt35.Attachment)
        Dim att As eavt35.Attachment = Nothing
        Dim byteData As Byte()
        Dim base64String As String = ""
        Dim parties As eavt35.Parties
        Dim hyrg As eavt35.Hyresgäst = Nothing
        Dim company As eavt35.Company = Nothing
        Dim frmskeavt As New frmSkickaEagreement
        Dim namestr As String = ""
        ' The button's Tag must already hold the cl_skapa.dokument to send; its path is read
        ' directly.
        dok = Button29.Tag
        frmskeavt.TextBox5.Text = dok.path
        Dim temp() As String
        temp = dok.path.Split("\")
        ' The loop leaves the last path segment in namestr and TextBox6, e.g. "C:\docs\avtal.pdf"
        ' gives "avtal.pdf".
        For Each idelpath As String In temp
            frmskeavt.TextBox6.Text = idelpath
            namestr = idelpath
        Next

        ' The whole file is read into memory and base64-encoded for the single attachment; a read
        ' failure is not caught here.
        byteData = System.IO.File.ReadAllBytes(dok.path)

        base64String = Convert.ToBase64String(byteData)
        parties = New eavt35.Parties
        parties.companies = New List(Of eavt35.Company)

        ' The owner is resolved in order of precedence: the document's own owner, then fa's owner,
        ' then the owner of ho's property, then the owner of the agreement's object's property.
        If dok.ägare Is Nothing = False Then
            ägare = dok.ägare
        ElseIf dok.fa Is Nothing = False Then
            ägare = dok.fa.Ägare
        ElseIf dok.ho Is Nothing = False Then
            ägare = dok.ho.Fastighet.Ägare
        ElseIf dok.avtal Is Nothing = False Then
            ägare = dok.avtal.Hyresobjekt.Fastighet.Ägare
        End If
        ' When an owner is found it becomes the only company party; its first and last names are
        ' filled in only after the dialog closes with OK.
        If ägare Is Nothing = False Then
            company = New eavt35.Company
            company.email = ägare.Epost
            company.orgNo = ägare.Orgnummer
            parties.companies.Add(company)
            frmskeavt.TextBox1.Text = ägare.Namn
            frmskeavt.TextBox2.Text = ägare.Orgnummer
            frmskeavt.TextBox3.Text = ägare.Epost
        End If


        ' A lookup error is treated the same as having no agreement, so no tenant recipients are
        ' added.
        If CurrentAVTID > 0 Then
            Try
                avtal = Database_avtalcoll.GetObjektFromID(CurrentAVTID)
            Catch ex As Exception
                avtal = Nothing
            End Try
        End If

        parties.privates = New List(Of eavt35.Hyresgäst)
        'Om det finns ett avtal
        If avtal Is Nothing = False Then
            'Hyresgästerna är mottagare
            For Each hg As cl_skapa.hyresgäst In avtal.Hyresgäster
                ' Tenants without an email address are skipped and never become recipients.
                If hg.epost <> "" Then
                    hyrg = New eavt35.Hyresgäst
                    hyrg.email = hg.epost
                    ' The first word becomes firstName and the rest is joined into lastName, e.g.
                    ' "Anna Maria Berg" gives "Anna" and "Maria Berg"; VB treats Nothing = "" as
                    ' True, so the first test works before firstName is set.
                    temp = hg.Namn.Split(" ")
                    Try
                        For Each itemp As String In temp
                            If hyrg.firstName = "" Then
                                hyrg.firstName = itemp
                            Else
                                hyrg.lastName += itemp & " "
                            End If
                        Next
                        ' Any exception raised while splitting is swallowed, leaving the name
                        ' parts as far as they were set.
                        hyrg.lastName = hyrg.lastName.Trim
                    Catch ex As Exception

                    End Try
                    hyrg.personNo = hg.Personnummer
                    parties.privates.Add(hyrg)

                    'Skapa en lvi
                    lvi = New ListViewItem(hg.Namn)
                    ' The Hyresgäst object rides in the item's Tag so the final recipient list can
                    ' be read back from the dialog's ListView.
                    lvi.Tag = hyrg
                    lvi.SubItems.Add(hyrg.personNo)
                    lvi.SubItems.Add(hyrg.email)
                    frmskeavt.ListView1.Items.Add(lvi)


                End If

            Next

        End If
        ' The account credentials come from the program settings and are not editable in the
        ' dialog.
        inst.accessKey = progsetting.eavtal_accountkey
        inst.accountId = progsetting.eavtal_accountid
        ' These fields are read before the dialog is shown and read again after OK, so edits made
        ' in the dialog are used.
        inst.expireIn = frmskeavt.TextBox4.Text
        inst.name = frmskeavt.TextBox6.Text
        ' The signing instance uses one attachment carrying the document's file name and base64
        ' content.
        inst.type = "FREE_TEXT"
        att = New eavt35.Attachment
        att.name = namestr
        att.optType = "ATTACH"
        att.data = base64String
        attlist.Add(att)

        ' On any result other than OK nothing is sent, and the dialog is still disposed below.
        If frmskeavt.ShowDialog() = Windows.Forms.DialogResult.OK Then
            inst.expireIn = frmskeavt.TextBox4.Text
            inst.name = frmskeavt.TextBox6.Text
            If company Is Nothing = False Then
                company.firstName = frmskeavt.TextBox8.Text.Trim
                company.lastName = frmskeavt.TextBox7.Text.Trim
            End If
            ' Recipients are rebuilt from the dialog's list, so entries removed or added there
            ' decide who receives the document.
            parties.privates = New List(Of eavt35.Hyresgäst)
            For Each litem As ListViewItem In frmskeavt.ListView1.Items
                hyrg = litem.Tag
                parties.privates.Add(hyrg)
            Next

            'Måste finnas någon mottagare
            If parties.privates.Count > 0 Then
                url = eavtal.SkickaEavtal(attlist, parties, inst)
            Else
                MsgBox("Det finns inga mottagare.", MsgBoxStyle.Critical, "Fel")
            End If


            ' A non-empty value returned by SkickaEavtal is shown to the user.
            If url <> "" Then
                MsgBox(url, MsgBoxStyle.Exclamation, "meddelande")
            End If
        End If
        frmskeavt.Dispose()
        ' The cursor is reset whether or not the document was sent.
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub CheckBox8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox8.CheckedChanged
        If CheckBox8.Checked = True Then
            CheckBox2.Checked = False
            CheckBox3.Checked = False
        End If
    End Sub

    Private Sub AdvTree1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AdvTree1.Click


    End Sub

    Private Sub Panel5_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel5.Paint

    End Sub
    ''' <summary>
    ''' A value of 0 or less skips the agreement lookup in Button29_Click, leaving only the owner as
    ''' a party.
    ''' </summary>
    Public Property CurrentAVTID As Long
End Class
