' Lists applicants' interest registrations that are near or past their end date and lets the user
' delete them, extend them, or email the applicants a reminder. The caller must assign
' Sökandecoll, progsettings, conn and ägcoll before calling Visaintresseanmälningar, which fills
' ListViewEx2 and stores each sökande in its item's Tag. The delete and extend handlers change the
' matching Sökande row through an ADODB recordset and the in-memory collection together. Each
' handler, reminders included, then rebuilds the list.
Imports ADODB

Public Class frmHanterasökande
    ''' <summary>
    ''' Sökandecoll feeds the list and is kept in step with the database when a row is deleted or
    ''' extended.
    ''' </summary>
    Public Sökandecoll As cl_skapa.sökandecoll
    Public progsettings As cl_skapa.progsettings
    Public conn As ADODB.Connection
    ''' <summary>
    ''' Property owners offered as possible senders in the reminder dialog.
    ''' </summary>
    Public ägcoll As cl_skapa.ÄGCollection

    Private Sub ButtonX1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX1.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Rebuilds ListViewEx2 from Sökandecoll, keeping only registrations whose reminder threshold
    ''' (end date minus glömejdagar days) has been reached.
    ''' </summary>
    Public Sub Visaintresseanmälningar()
        Dim temp As String = ""
        ListViewEx2.Items.Clear()

        ' Clearing the items also clears the selection, so the buttons are disabled until the user
        ' selects again.
        ButtonX2.Enabled = False
        ButtonX3.Enabled = False
        ButtonX8.Enabled = False

        '  lägg in i listan
        For Each sökande As cl_skapa.sökande In Sökandecoll
            ' Any failure skips the entry without notice. The open-ended value "____-__-__" fails
            ' CDate, so indefinite registrations never appear; neither does an entry whose
            ' hyresgäst cannot be read.
            Try
                ' Example: with glömejdagar 30 and tom exactly 30 days ahead, the threshold is
                ' today and the entry is listed.
                temp = CDate(sökande.tom).AddDays(-1 * progsettings.glömejdagar).ToShortDateString().ToString()
                ' Compares the two short-date strings textually, not as Date values.
                If temp <= Now.ToShortDateString.ToString() Then
                    Dim lvitem As New System.Windows.Forms.ListViewItem
                    lvitem.Tag = sökande
                    lvitem.Text = sökande.hyresgäst.Namn
                    lvitem.SubItems.Add(sökande.tom)
                    lvitem.SubItems.Add(sökande.inlagd)
                    ListViewEx2.Items.Add(lvitem)
                End If

            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Deletes each selected registration after one confirmation, then refreshes the list.
    ''' </summary>
    Private Sub ButtonX2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX2.Click
        Dim sökande As cl_skapa.sökande = Nothing
        Dim strsql As String
        Dim rs As Recordset

        If ListViewEx2.SelectedItems.Count > 0 Then
            If MsgBox("Vill Ni verkligen ta bort markerade intresseanmälningar?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort " & ListViewEx2.SelectedItems.Count & " intresseanmälningar") = MsgBoxResult.Yes Then
                For Each item As System.Windows.Forms.ListViewItem In ListViewEx2.SelectedItems
                    sökande = item.Tag
                    strsql = "SELECT * FROM Sökande WHERE [Sökande-ID] = " & sökande.id & ";"
                    rs = New Recordset
                    ' Dynamic cursor with optimistic locking makes the recordset updatable, which
                    ' rs.Delete needs.
                    rs.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If rs.EOF = False Then
                        ' The entry leaves the collection only when its row still exists, so
                        ' memory and database stay aligned.
                        Sökandecoll.Remove(Sökandecoll.GetObjektFromID(sökande.id))
                        rs.Delete()
                    End If
                    rs.Close()
                    rs = Nothing
                Next

                Visaintresseanmälningar()

                MsgBox("Intresseanmälningarna är nu borttagna.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Klart")
            End If
        End If
    End Sub

    ''' <summary>
    ''' The three action buttons are enabled only while at least one item is selected.
    ''' </summary>
    Private Sub ListViewEx2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewEx2.SelectedIndexChanged
        ButtonX2.Enabled = False
        ButtonX3.Enabled = False
        ButtonX8.Enabled = False

        If ListViewEx2.SelectedItems.Count > 0 Then
            ButtonX2.Enabled = True
            ButtonX3.Enabled = True
            ButtonX8.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Extends the selected registrations according to progsettings.intresseportal_tomgräns: 0
    ''' makes them open-ended, and 1 to 8 add a fixed number of months to the stored end date.
    ''' </summary>
    Private Sub ButtonX8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX8.Click
        Dim sökande As cl_skapa.sökande = Nothing
        Dim strsql As String
        Dim rs As Recordset
        Dim månader As Integer = 0
        Dim månaderstr As String = ""

        ' Example: setting 4 gives 12 months and the text "1 år". A value outside 0 to 8 leaves
        ' månader at 0 and månaderstr empty, so the else branch adds nothing.
        If progsettings.intresseportal_tomgräns = 1 Then
            månader = 3
            månaderstr = "3 månader"
        ElseIf progsettings.intresseportal_tomgräns = 2 Then
            månader = 6
            månaderstr = "6 månader"
        ElseIf progsettings.intresseportal_tomgräns = 3 Then
            månader = 9
            månaderstr = "9 månader"
        ElseIf progsettings.intresseportal_tomgräns = 4 Then
            månader = 12
            månaderstr = "1 år"
        ElseIf progsettings.intresseportal_tomgräns = 5 Then
            månader = 24
            månaderstr = "2 år"
        ElseIf progsettings.intresseportal_tomgräns = 6 Then
            månader = 36
            månaderstr = "3 år"
        ElseIf progsettings.intresseportal_tomgräns = 7 Then
            månader = 48
            månaderstr = "4 år"
        ElseIf progsettings.intresseportal_tomgräns = 8 Then
            månader = 60
            månaderstr = "5 år"
        End If

        If ListViewEx2.SelectedItems.Count > 0 Then
            ' Setting 0 means registrations last until further notice, so no month count is used.
            If progsettings.intresseportal_tomgräns = 0 Then
                'ange tillsvidare
                If MsgBox("Enligt Era inställningar skall intresseanmälningar gälla tillsvidare." & vbCrLf & "Skall markerade intresseanmälningar ges tillsvidare datum?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Förläng " & ListViewEx2.SelectedItems.Count & " intresseanmälningar") = MsgBoxResult.Yes Then

                    For Each item As System.Windows.Forms.ListViewItem In ListViewEx2.SelectedItems
                        sökande = item.Tag
                        strsql = "SELECT * FROM Sökande WHERE [Sökande-ID] = " & sökande.id & ";"
                        rs = New Recordset
                        rs.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If rs.EOF = False Then
                            ' The same open-ended marker goes to the row and the cached object.
                            ' After the refresh these entries drop out of the list because the
                            ' marker cannot be parsed as a date.
                            rs.Fields("Tom").Value = "____-__-__"
                            Sökandecoll.GetObjektFromID(sökande.id).tom = "____-__-__"
                            rs.Update()
                        End If
                        rs.Close()
                        rs = Nothing
                    Next

                    Visaintresseanmälningar()

                    MsgBox("Intresseanmälningarna är nu förlängda.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Klart")
                End If
            Else
                'enligt inställningarna
                If MsgBox("Förläng förfallodatum på markerade intresseanmälningar med " & månaderstr & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Förläng " & ListViewEx2.SelectedItems.Count & " intresseanmälningar") = MsgBoxResult.Yes Then

                    For Each item As System.Windows.Forms.ListViewItem In ListViewEx2.SelectedItems
                        sökande = item.Tag
                        strsql = "SELECT * FROM Sökande WHERE [Sökande-ID] = " & sökande.id & ";"
                        rs = New Recordset
                        rs.Open(strsql, conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If rs.EOF = False Then
                            ' The new date is computed from the value stored in the database, not
                            ' from the cached object.
                            rs.Fields("Tom").Value = CDate(rs.Fields("Tom").Value).AddMonths(månader)
                            ' The cache gets the field's string form, so the text shown after the
                            ' refresh follows how the field value converts to a string.
                            Sökandecoll.GetObjektFromID(sökande.id).tom = CStr(rs.Fields("Tom").Value)
                            rs.Update()
                        End If
                        rs.Close()
                        rs = Nothing
                    Next

                    Visaintresseanmälningar()

                    MsgBox("Intresseanmälningarna är nu förlängda.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Klart")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Emails a reminder to each selected applicant, using a sender chosen from ägcoll in a dialog.
    ''' </summary>
    Private Sub ButtonX3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX3.Click
        Dim sökande As cl_skapa.sökande = Nothing
        Dim b As String = vbCrLf
        Dim f As cl_skapa.Fastägare
        Dim frm As frmVäljÄgare
        If ListViewEx2.SelectedItems.Count > 0 Then
            If MsgBox("Ni kommer nu skicka påminnelse om förfallen intresseanmälan till " & ListViewEx2.SelectedItems.Count & " sökande.", MsgBoxStyle.OkCancel, "Skicka påminnelse") = MsgBoxResult.Ok Then

                'välj ägare
                frm = New frmVäljÄgare

                ' The owner objects themselves are added, so the selected item can be cast back to
                ' Fastägare.
                For Each f In ägcoll
                    frm.ComboBoxEx1.Items.Add(f)
                Next

                ' frm is disposed after this block whether or not the dialog returned OK.
                If frm.ShowDialog() = DialogResult.OK Then
                    Try
                        f = DirectCast(frm.ComboBoxEx1.SelectedItem, cl_skapa.Fastägare)
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, "Fel på avsändare")
                        frm.Dispose()
                        Return
                    End Try

                    Dim test2 As New cl_skapa.Class1
                    Dim strmeddelande As String = ""
                    ' 0 means the user has not yet been asked whether to reuse the message, 1
                    ' means prompt for every applicant, 2 means send the last message to everyone
                    ' left.
                    Dim UseSameMessageForAll As Integer = 0
                    Dim sh As cl_skapa.styrelsemedlem = Nothing

                    For Each item As System.Windows.Forms.ListViewItem In ListViewEx2.SelectedItems
                        sökande = item.Tag
                        ' The mail helper gets the settings and connection before each send.
                        test2.progsetting = progsettings
                        test2.Conn = conn
                        Dim lsh As System.Collections.ArrayList = New System.Collections.ArrayList
                        sh = New cl_skapa.styrelsemedlem
                        ' Leaves name and address empty if the applicant's hyresgäst cannot be
                        ' read, which leads to the missing-address message below.
                        Try
                            sh.namn = sökande.hyresgäst.Namn
                            sh.epost = sökande.hyresgäst.epost
                        Catch ex As Exception

                        End Try

                        If sh.epost <> "" And sh.namn <> "" Then
                            If UseSameMessageForAll = 2 Then
                                test2.SendEmailDirect("", "Förnyelse av intresseanmälan", sh.epost, f.Namn, f.Epost, strmeddelande, True, -1)
                            Else
                                If UseSameMessageForAll <= 1 Then
                                    ' The previous text is passed back in, so after choosing
                                    ' per-applicant messages the user can edit the last one.
                                    strmeddelande = test2.GetMeddelande(strmeddelande, "Ange meddelande om förfallen intresseanmälan.", False, 500)
                                    ' "-1" is the cancel result; turning it into an empty string
                                    ' makes the check below skip the send.
                                    If strmeddelande = "-1" Then strmeddelande = ""
                                End If

                                ' An empty message (or Avbryt, "-1") skips this applicant and leaves
                                ' the state unchanged, so the next applicant is prompted again.
                                If strmeddelande <> "" Then

                                    test2.SendEmailDirect("", "Förnyelse av intresseanmälan", sh.epost, f.Namn, f.Epost, strmeddelande, True, -1)
                                    ' The reuse question is asked only after the first successful
                                    ' send, and a No answer fixes the state at 1 for the rest of
                                    ' the loop.
                                    If UseSameMessageForAll = 0 Then
                                        If MsgBox("Skall detta meddelande skickas till alla mottagare, eller vill Ni anpassa detta för varje anmälan." & b & b & "Skicka samma meddelande till alla?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Skicka meddelande") = MsgBoxResult.Yes Then
                                            UseSameMessageForAll = 2
                                        Else
                                            UseSameMessageForAll = 1
                                        End If
                                    Else
                                        UseSameMessageForAll = 1
                                    End If
                                End If

                            End If
                        Else
                            MsgBox("Det finns ingen e-post adress.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Fel")
                        End If
                    Next

                    ' Nothing in the data changed here; rebuilding the list clears the selection
                    ' and disables the buttons.
                    Visaintresseanmälningar()

                    MsgBox("E-post om påminnelse av förfallen intresseanmälan är nu skickad.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Klart")
                End If
                frm.Dispose()
                frm = Nothing
            End If
        End If
    End Sub
End Class
