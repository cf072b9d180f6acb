' Carries the toolbar and menu actions of the main MDI window. These open the list and creation
' dialogs, start the web-interest component, save the column setup of the object list, apply the
' list's filter checkboxes, and log the user out and back in. Log-out clears the user's logged-in
' flag in Användare. With a multi-user licence it also removes the user's ID from the lock lists
' in Settings and from every lock column that holds it. Handlers share progsetting.CurrentUser,
' Database_Usercol and the connections connobj and sqlconnobj. Several of them re-read the main
' lists after their modal dialog closes, so the window shows what the dialog saved.
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports ADODB
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf
Imports System.Net.Mail
Imports Aspose.Words


Partial Public Class DalrorioMDI
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Shared, so one value serves every instance of the form; this file only ever sets it back to
    ''' zero.
    ''' </summary>
    Public Shared UserTimerCount As Integer


    ''' <summary>
    ''' Any click on the toolbar while someone is logged in resets UserTimerCount, also for a
    ''' read-only user. The read-only early exit and the empty Else both end the handler with
    ''' nothing more done.
    ''' </summary>
    Private Sub ToolStrip1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStrip1.Click

        If Not progsetting.CurrentUser Is Nothing Then
            UserTimerCount = 0
            If progsetting.CurrentUser.baraläs Then
                Exit Sub
            Else


            End If
        End If
    End Sub


    ''' <summary>
    ''' The component gets the shared connection, settings and collections before VisaFel is read,
    ''' so it works on the same in-memory data as the main window. Both branches re-read tenants and
    ''' applicants, because the two lists share one tenant collection.
    ''' </summary>
    Private Sub Menu_Webintresse_Click(sender As Object, e As EventArgs) Handles Menu_Webintresse.Click
        Dim wf As New cl_webintresse.Class1
        wf.conn = DalrorioMDI.connobj
        wf.progsettings = progsetting
        wf.avtcoll = DalrorioMDI.Database_avtalcoll
        wf.ägcoll = DalrorioMDI.Database_ägarecoll
        wf.fastcoll = DalrorioMDI.Database_fastcoll
        wf.hocoll = Database_hocoll
        wf.hgcoll = Database_hgcoll
        wf.katcoll = Database_kategorier
        wf.typcoll = Database_typer
        wf.omrcoll = Database_Områdescoll
        If wf.VisaFel = True Then
            'uppdatera hyragästslistan och kökosnesslistan eftersom det är samma hyresgästlista
            LäsHyresgäster()
            LäsSökande()
            ' The wizard is built only after LäsSökande has run, so VisaSökande lists the freshly
            ' read applicants. CurrentPanel and StartPanel are both set to the queue panel, so the
            ' wizard opens there.
            Dim obj As New Skapa
            'med alla sökande för att kunna uppdatera hyresgästlista senare
            obj.CurrentPanel = obj.Panel_KÖ
            obj.StartPanel = obj.Panel_KÖ

            obj.Button_Nästa.Enabled = True
            obj.VisaSökande(Nothing, "")

            obj.ShowDialog()
            obj = Nothing
        Else
            LäsHyresgäster()
            LäsSökande()
        End If


    End Sub

    ''' <summary>
    ''' The columns are built by Verksamhetcol before visaVerksamhet fills the rows. LäsVerksamheter
    ''' runs after the modal dialog closes, so the main window's business-focus list picks up what
    ''' was edited.
    ''' </summary>
    Private Sub Menu_Verksamhet_Click(sender As Object, e As EventArgs) Handles Menu_Verksamhet.Click
        Dim vind As New minahyresgäster
        vind.progsettings = progsetting
        vind.Text = "Verksamhetsinriktning"
        vind.Verksamhetcol()

        vind.visaVerksamhet(0)
        vind.ShowDialog()
        LäsVerksamheter()
    End Sub

    Private Sub MO_ChangeÄG_Click(sender As Object, e As EventArgs) Handles MO_ChangeÄG.Click
    End Sub

    Private Sub Extprog_Click(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' The same list form is reused for service contracts, with buttons shown. Unlike the
    ''' business-focus dialog, nothing is re-read when it closes.
    ''' </summary>
    Private Sub Menu_serviceavtal_Click(sender As Object, e As EventArgs) Handles Menu_serviceavtal.Click
        Dim vind As New minahyresgäster
        vind.Text = "Serviceavtal"
        vind.progsettings = progsetting
        vind.ShowButtons = True
        vind.VisaServiceavtalcol()
        vind.VisaServiceavtal(Nothing)
        vind.ShowDialog()
    End Sub

    ''' <summary>
    ''' Both creation buttons go through VisaSkapa and differ only in the number they pass: 2 here,
    ''' 4 for the contract button.
    ''' </summary>
    Private Sub ButtonItem15_Click(sender As Object, e As EventArgs) Handles Button_Skapahyresobjekt.Click
        VisaSkapa(2)
    End Sub

    Private Sub ButtonItem17_Click(sender As Object, e As EventArgs) Handles Button_Skapaavtal.Click
        VisaSkapa(4)
    End Sub

    Private Sub ButtonItem20_Click(sender As Object, e As EventArgs) Handles ButtonItem20.Click
        Dim radbrytning As String = vbNewLine
        Dim uid As Long = 0

        If MsgBox("Att logga ut innebär att Ni låser dinafastigheter och inloggning krävs för att använda det igen. dinafastigheter kommer öppnas på samma plats som Ni var vid utloggning." & radbrytning & radbrytning & _
               "Logga ut?", vbQuestion + vbYesNo, "Logga ut") = vbYes Then

            Dim sqlstr As String = ""
            Dim r As Boolean = True
            Dim q As String

            ' uid keeps the ID because CurrentUser is set to Nothing before the log-in dialog, and
            ' the later re-login is matched against uid. When nobody was logged in, uid stays 0,
            ' so only a user with ID 0 could log back in.
            If Not progsetting.CurrentUser Is Nothing Then
                uid = progsetting.CurrentUser.ID
                r = False
                sqlstr = "SELECT * FROM Användare WHERE [Användar-ID] = " & progsetting.CurrentUser.ID & ";"
                Dim rs3 As New ADODB.Recordset
                rs3.Open(sqlstr, connobj, 2, 3)
                If rs3.EOF = False Then
                    rs3.Fields("inloggad").Value = 0
                    progsetting.CurrentUser.inloggad = False
                    ' The user list may have been read again since the log-in (Inställningar > Användare): its copy too.
                    If Database_Usercol.GetObjektFromID(uid) IsNot Nothing Then Database_Usercol.GetObjektFromID(uid).inloggad = False
                    rs3.Update()
                End If
                rs3.Close()
                rs3 = Nothing
            End If

            ' Locks are released only with a licence for more than one user. Records are locked by
            ' user ID only in that mode, so there is nothing to release otherwise.
            If progsetting.antalanvändare > 1 Then


                'ta bort alla uid låsningar här.


                If Not progsetting.CurrentUser Is Nothing Then

                    'lås upp alla låsta objekt av inloggad användare

                    sqlstr = "SELECT Avilåst, InbetalningLåst, HöjningLåst FROM Settings;"
                    Dim rs As New ADODB.Recordset
                    rs.Open(sqlstr, connobj, 2, 3)

                    ' Each lock field holds comma-separated user IDs. A field equal to the ID
                    ' becomes empty; otherwise entries whose trimmed text equals the ID are
                    ' dropped. For example, "4,12, 4" with ID 4 splits into "4", "12" and " 4" and
                    ' leaves "12".
                    q = rs.Fields("Avilåst").Value
                    ' Each list is rewritten in its own Try, so an exception on one field still
                    ' lets the next ones be processed. The single Update below writes whichever
                    ' fields were changed.
                    Try
                        If q = progsetting.CurrentUser.ID.ToString Then
                            q = ""
                        Else
                            q = String.Join(",", Array.FindAll(q.Split(","c), Function(s) s.Trim <> progsetting.CurrentUser.ID.ToString.Trim))
                        End If
                        rs.Fields("Avilåst").Value = q

                    Catch ex As Exception
                    End Try
                    Try
                        q = rs.Fields("InbetalningLåst").Value
                        If q = progsetting.CurrentUser.ID.ToString Then
                            q = ""
                        Else
                            q = String.Join(",", Array.FindAll(q.Split(","c), Function(s) s.Trim <> progsetting.CurrentUser.ID.ToString.Trim))
                        End If
                        rs.Fields("InbetalningLåst").Value = q
                    Catch ex As Exception

                    End Try
                    Try
                        q = rs.Fields("HöjningLåst").Value
                        If q = progsetting.CurrentUser.ID.ToString Then
                            q = ""
                        Else
                            q = String.Join(",", Array.FindAll(q.Split(","c), Function(s) s.Trim <> progsetting.CurrentUser.ID.ToString.Trim))
                        End If
                        rs.Fields("HöjningLåst").Value = q
                    Catch ex As Exception

                    End Try
                    rs.Update()
                    rs.Close()
                    rs = Nothing

                    'ta bort Uid på hyresobjekt som låst dom
                    connobj.Execute("UPDATE Hyresobjekt SET LåstAv = 0 WHERE (LåstAv = " & progsetting.CurrentUser.ID & ")")
                    ' Hyresobjekt has a second lock column for contracts, cleared the same way.
                    ' Each statement that follows resets LåstAv in one table, so a table is
                    ' released on log-out only if it has its own line here.
                    connobj.Execute("UPDATE Hyresobjekt SET LåstFörAvtal = 0 WHERE (LåstFörAvtal = " & progsetting.CurrentUser.ID & ")")
                    connobj.Execute("UPDATE Fastigheter SET LåstAv = 0 WHERE (LåstAv = " & progsetting.CurrentUser.ID & ")")
                    connobj.Execute("UPDATE Fastighetsägare SET LåstAv = 0 WHERE (LåstAv = " & progsetting.CurrentUser.ID & ")")
                    connobj.Execute("UPDATE Borgen SET LåstAv = 0 WHERE (LåstAv = " & progsetting.CurrentUser.ID & ")")
                    connobj.Execute("UPDATE Andrahand SET LåstAv = 0 WHERE (LåstAv = " & progsetting.CurrentUser.ID & ")")
                    connobj.Execute("UPDATE Dokument SET LåstAv = 0 WHERE (LåstAv = " & progsetting.CurrentUser.ID & ")")
                    connobj.Execute("UPDATE Hyresgäster SET LåstAv = 0 WHERE (LåstAv = " & progsetting.CurrentUser.ID & ")")
                    connobj.Execute("UPDATE HyresobjektTyper SET LåstAv = 0 WHERE (LåstAv = " & progsetting.CurrentUser.ID & ")")
                    connobj.Execute("UPDATE Kategorier SET LåstAv = 0 WHERE (LåstAv = " & progsetting.CurrentUser.ID & ")")

                    connobj.Execute("UPDATE Förlängning SET LåstAv = 0 WHERE (LåstAv = " & progsetting.CurrentUser.ID & ")")
                    connobj.Execute("UPDATE Uppsägning SET LåstAv = 0 WHERE (LåstAv = " & progsetting.CurrentUser.ID & ")")
                    connobj.Execute("UPDATE Tillägg SET LåstAv = 0 WHERE (LåstAv = " & progsetting.CurrentUser.ID & ")")
                    connobj.Execute("UPDATE Kontoplan SET LåstAv = 0 WHERE (LåstAv = " & progsetting.CurrentUser.ID & ")")
                    connobj.Execute("UPDATE Avtal SET LåstAv = 0 WHERE (LåstAv = " & progsetting.CurrentUser.ID & ")")

                    connobj.Execute("UPDATE Avtalsrader SET LåstAv = 0 WHERE (LåstAv = " & progsetting.CurrentUser.ID & ")")

                    connobj.Execute("UPDATE Aviseringssätt SET LåstAv = 0 WHERE (LåstAv = " & progsetting.CurrentUser.ID & ")")
                    connobj.Execute("UPDATE Besiktning SET LåstAv = 0 WHERE (LåstAv = " & progsetting.CurrentUser.ID & ")")

                    connobj.Execute("UPDATE Felanmälningar SET LåstAv = 0 WHERE (LåstAv = " & progsetting.CurrentUser.ID & ")")
                    connobj.Execute("UPDATE Åtgärder SET LåstAv = 0 WHERE (LåstAv = " & progsetting.CurrentUser.ID & ")")
                    connobj.Execute("UPDATE Åtgärdskoder SET LåstAv = 0 WHERE (LåstAv = " & progsetting.CurrentUser.ID & ")")


                End If
            End If
            ' CurrentUser is cleared and both windows are dimmed to 0.7 while the dialog is open.
            ' Full opacity comes back only on a successful re-login further down.
            Dim dinalogin As New frmLoggain

            Dim logga As Boolean = True

            progsetting.CurrentUser = Nothing
            Me.Opacity = 0.7
            frmMinaObjekt.Opacity = 0.7
            dinalogin.BackColor = progsetting.col1
            dinalogin.Button1.BackColor = progsetting.col2
            dinalogin.Button2.BackColor = progsetting.col2


            If dinalogin.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim userny As cl_skapa.user
                Dim antal As Integer
                ' The count uses the in-memory flags. Both copies of the current user's flag were
                ' set False above, so that user is not counted. When the count reaches the licence
                ' limit, the handler returns with CurrentUser still Nothing and the windows still
                ' dimmed.
                For Each userny In Database_Usercol
                    If userny.inloggad Then antal += 1
                Next
                If antal >= progsetting.antalanvändare Then
                    MsgBox("Det är redan " & antal & " användare inloggade." & radbrytning & _
                           "Er licens tillåter " & progsetting.antalanvändare & " samtidiga användare." & radbrytning & _
                           "Ni får vänta tills någon loggar ut.", MsgBoxStyle.Information, "Logga in")
                    dinalogin = Nothing
                    Exit Sub
                End If
                ' A match needs both the user name and the password to equal what was typed. If
                ' the matched user is flagged as logged in, the user may reset that flag. This
                ' goes through SqlCommand when sqlconnobj exists, otherwise through ADODB. Only
                ' the database flag is cleared: userny.inloggad stays True, and no one is logged
                ' in on this pass.
                For Each userny In Database_Usercol
                    If userny.Usernamn = dinalogin.MaxBox1.Text And userny.password = dinalogin.MaxBox2.Text Then
                        If userny.inloggad Then
                            MsgBox("Användaren Ni försöker logga in som är redan inloggad.", MsgBoxStyle.Information, "Logga in")
                            If MsgBox("Om Ni vet att INGEN annan är inloggad med detta namn, tryck på OK." & radbrytning & _
                                      "Då loggas användarkontot ut och NI kan logga in igen.", MsgBoxStyle.Information + MsgBoxStyle.OkCancel, _
                                      "Logga ut användare") = MsgBoxResult.Ok Then
                                If Not sqlconnobj Is Nothing Then
                                    Try
                                        Dim command1 As New SqlClient.SqlCommand("UPDATE Användare SET inloggad = 0 WHERE ([Användar-ID] = " & userny.ID & ")", sqlconnobj)
                                        command1.ExecuteNonQuery()
                                        command1 = Nothing
                                    Catch ex As Exception
                                        MsgBox("Användarkontot kunde inte loggas ut." & radbrytning & ex.Message, MsgBoxStyle.Exclamation, "Logga ut användare")
                                    End Try
                                Else
                                    sqlstr = "SELECT * FROM Användare WHERE [Användar-ID] = " & userny.ID & ";"
                                    Dim rs3 As New ADODB.Recordset
                                    rs3.Open(sqlstr, connobj, 2, 3)
                                    If rs3.EOF = False Then
                                        rs3.Fields("inloggad").Value = False
                                        rs3.Update()
                                    End If
                                    rs3.Close()
                                End If
                            End If
                        Else
                            ' Only the user who logged out can log back in here. Matching
                            ' credentials for another user fall through and leave CurrentUser as
                            ' Nothing. -1 is the value VB uses for True, stored in the inloggad
                            ' column. The database row, the list object and CurrentUser are all
                            ' marked, so the licence count above sees this user.
                            If userny.ID = uid Then
                                sqlstr = "SELECT * FROM Användare WHERE [Användar-ID] = " & userny.ID & ";"
                                Dim rs3 As New ADODB.Recordset
                                rs3.Open(sqlstr, connobj, 2, 3)
                                If rs3.EOF = False Then
                                    rs3.Fields("inloggad").Value = -1
                                    userny.inloggad = True
                                    rs3.Update()
                                End If
                                rs3.Close()
                                rs3 = Nothing

                                progsetting.CurrentUser = userny
                                progsetting.CurrentUser.inloggad = True
                                Me.Opacity = 1
                                frmMinaObjekt.Opacity = 1
                                Exit For
                            End If
                        End If
                    End If
                Next
                ' Reached when nobody was logged in, whether by wrong credentials, a different
                ' user or a user already flagged. The open connection is closed, connobj first and
                ' otherwise sqlconnobj. Then End stops the process at once, with no normal form
                ' closing. Answering No leaves the windows dimmed with no current user.
                If progsetting.CurrentUser Is Nothing Then
                    If MsgBox("Det är bara användaren som låste dinafastigheter som kan starta programmet igen." & radbrytning & _
                        "Vill Ni logga in som en annan användare måste Ni starta om dinafastigheter." & radbrytning & radbrytning & _
                        "Vill Ni avsluta dinafastigheter och logga in som en annan användare?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Avsluta dinafastigheter") = MsgBoxResult.Yes Then
                        If Not connobj Is Nothing Then
                            connobj.Close()
                            connobj = Nothing
                        ElseIf Not sqlconnobj Is Nothing Then
                            sqlconnobj.Close()
                            sqlconnobj.Dispose()
                        End If
                        End
                    End If
                End If
            Else
                ' Cancelling the log-in dialog offers to quit and closes the connection the same
                ' way. Declining leaves CurrentUser as Nothing.
                If MsgBox("Vill Ni avsluta dinafastigheter?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Stäng dinafastigheter") = MsgBoxResult.Yes Then
                    If Not connobj Is Nothing Then
                        connobj.Close()
                        connobj = Nothing
                    ElseIf Not sqlconnobj Is Nothing Then
                        sqlconnobj.Close()
                        sqlconnobj.Dispose()
                    End If
                    End
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each list item's Tag holds the Fält-ID of an MOfält row. The row's Sortering becomes the
    ''' item's position plus one, so the third item is stored as 3, and Visa takes its check state.
    ''' Angekolumner then rebuilds the object list's columns from the saved setup. Cancelling writes
    ''' nothing.
    ''' </summary>
    Private Sub ButtonItem6_Click(sender As Object, e As EventArgs) Handles ButtonItem6.Click
        Dim frm As New frmSortKolumner
        frm.BackColor = progsetting.col2
        frm.ButtonX2.BackColor = progsetting.col1
        frm.ButtonX3.BackColor = progsetting.col1
        frm.Visafält(0)
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim sqlstr As String
            For Each itm As ListViewItem In frm.ListViewEx1.Items
                sqlstr = "SELECT * FROM MOfält WHERE [Fält-ID] = " & itm.Tag & ";"
                Dim rs As New ADODB.Recordset
                rs.Open(sqlstr, connobj, 2, 3)
                If rs.EOF = False Then
                    rs.Fields("Sortering").Value = itm.Index + 1
                    rs.Fields("Visa").Value = itm.Checked
                    rs.Update()
                End If
                rs.Close()
                rs = Nothing
            Next
            frmMinaObjekt.Angekolumner()
        End If
        frm = Nothing

    End Sub




    ''' <summary>
    ''' CheckBoxItem10, 11 and 12 act as one exclusive group: checking one clears the other two.
    ''' Clearing them raises their CheckedChanged, but their else branches do nothing while this box
    ''' is checked, so VisaObjekt runs once. The search text comes from ComboBoxItem5 when it is
    ''' visible, otherwise from TextBoxItem4. A selected combo item is passed with an empty text
    ''' instead.
    ''' </summary>
    Private Sub CheckBoxItem10_CheckedChanged(sender As Object, e As DevComponents.DotNetBar.CheckBoxChangeEventArgs) Handles CheckBoxItem10.CheckedChanged
        Dim s2 As String
        If CheckBoxItem10.Checked Then
            CheckBoxItem11.Checked = False
            CheckBoxItem12.Checked = False
            TextBoxItem4.Enabled = True
            If ComboBoxItem5.Visible Then s2 = ComboBoxItem5.Text.ToString.Trim Else s2 = TextBoxItem4.Text.ToString.Trim
            If Not ComboBoxItem5.SelectedItem Is Nothing Then
                frmMinaObjekt.VisaObjekt(Nothing, "", ComboBoxItem5.SelectedItem)
            Else
                frmMinaObjekt.VisaObjekt(Nothing, s2, ComboBoxItem5.SelectedItem)
            End If
        ElseIf Not CheckBoxItem11.Checked And Not CheckBoxItem12.Checked Then
            'nu kan textboxen skrivas på igen men förbliver som den var
            ComboBoxItem5.Enabled = True

            If ComboBoxItem5.Visible Then s2 = ComboBoxItem5.Text.ToString.Trim Else s2 = TextBoxItem4.Text.ToString.Trim
            If Not ComboBoxItem5.SelectedItem Is Nothing Then
                frmMinaObjekt.VisaObjekt(Nothing, "", ComboBoxItem5.SelectedItem)
            Else
                frmMinaObjekt.VisaObjekt(Nothing, s2, ComboBoxItem5.SelectedItem)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as CheckBoxItem10: it clears the other two and passes either the selected combo
    ''' item or the trimmed search text. When it is unchecked, the list is redrawn only if neither
    ''' of the other boxes is checked.
    ''' </summary>
    Private Sub CheckBoxItem11_CheckedChanged(sender As Object, e As DevComponents.DotNetBar.CheckBoxChangeEventArgs) Handles CheckBoxItem11.CheckedChanged
        Dim s2 As String
        If CheckBoxItem11.Checked Then
            CheckBoxItem10.Checked = False
            CheckBoxItem12.Checked = False
            TextBoxItem4.Enabled = True
            If ComboBoxItem5.Visible Then s2 = ComboBoxItem5.Text.ToString.Trim Else s2 = TextBoxItem4.Text.ToString.Trim


            If Not ComboBoxItem5.SelectedItem Is Nothing Then
                frmMinaObjekt.VisaObjekt(Nothing, "", ComboBoxItem5.SelectedItem)
            Else
                frmMinaObjekt.VisaObjekt(Nothing, s2, ComboBoxItem5.SelectedItem)
            End If
        ElseIf Not CheckBoxItem10.Checked And Not CheckBoxItem12.Checked Then
            If ComboBoxItem5.Visible Then s2 = ComboBoxItem5.Text.ToString.Trim Else s2 = TextBoxItem4.Text.ToString.Trim


            If Not ComboBoxItem5.SelectedItem Is Nothing Then
                frmMinaObjekt.VisaObjekt(Nothing, "", ComboBoxItem5.SelectedItem)
            Else
                frmMinaObjekt.VisaObjekt(Nothing, s2, ComboBoxItem5.SelectedItem)
            End If
        End If
    End Sub
End Class
