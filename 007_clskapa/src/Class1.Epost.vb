' Sends reports by e-mail and edits the e-mail settings they depend on, alongside one dialog for
' editing an interval. Each sending path first reads the first row of the Settings table. Its
' epostval value selects Outlook automation when it is 1 and System.Net.Mail SMTP otherwise, while
' the smtp_* and SSL columns configure the SMTP client. Emailsettings is the only method here that
' writes that row, so both sending methods pick up its changes on their next call. SendEmailDirect
' sends without user interaction and returns a status text. SendAEmail lets the user pick
' recipients in frmSendmail, reports each outcome in a message box, and remembers the sender and
' recipient list in the per-user VB settings store.
Imports System.Data.OleDb
Imports ADODB
Imports System.IO
Imports Microsoft.Office.Interop
Imports DevComponents.AdvTree
Imports DevComponents.DotNetBar

Partial Public Class Class1
    ''' <summary>
    ''' Sends fil with subject rapportnamn and body meddelande to one or more semicolon-separated
    ''' addresses in tillepost. It returns a timestamped status string instead of showing UI. The
    ''' från and nomessage parameters are not read here, and forcedway only matters as being -1 or
    ''' not.
    ''' </summary>
    Public Function SendEmailDirect(fil As String, rapportnamn As String, tillepost As String, från As String, frånepost As String, meddelande As String, Optional nomessage As Boolean = False, Optional forcedway As Integer = -1) As String
        Dim res As String
        Dim Message As New System.Net.Mail.MailMessage()
        Dim enter As String = vbNewLine
        Dim vilken As Integer = 0
        Dim rs As ADODB.Recordset
        Dim port As String = ""
        Dim SSL As Boolean = False
        Dim defaultcred As Integer = -1
        Dim useauth As Integer = 0
        Dim user As String = ""
        Dim passw As String = ""
        rs = New ADODB.Recordset
        ' Only the first row is used. If the table is empty, the initial values stay in force:
        ' vilken 0 selects SMTP, defaultcred -1 selects default credentials, and an empty port
        ' keeps the SmtpClient default port.
        rs.Open("SELECT epostval, smtp_default, smtp_port, smtp_useaut, smtp_user, smtp_passw, SSL FROM Settings;", connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If rs.EOF = False Then
            ' Any forcedway other than -1 forces SMTP whatever epostval says; the actual value
            ' passed is otherwise ignored.
            If forcedway = -1 Then
                vilken = rs.Fields("epostval").Value
            Else
                vilken = 0
            End If
            port = rs.Fields("smtp_port").Value
            ' Comparisons of these fields against -1 below rely on CInt(True) being -1, so a
            ' stored Yes reads back as -1.
            defaultcred = rs.Fields("smtp_default").Value
            useauth = rs.Fields("smtp_useaut").Value
            user = rs.Fields("smtp_user").Value
            passw = rs.Fields("smtp_passw").Value
            SSL = rs.Fields("SSL").Value
        End If
        rs.Close()
        rs = Nothing
        If vilken = 1 Then 'Outlook
            Try
                Dim oApp As New Outlook.Application
                Dim oAttach As Outlook.Attachment
                Dim oAttachs As Outlook.Attachments
                Dim Msg As Outlook.MailItem = oApp.CreateItem(Outlook.OlItemType.olMailItem)
                Msg.Subject = rapportnamn
                Msg.BodyFormat = Microsoft.Office.Interop.Outlook.OlBodyFormat.olFormatPlain
                Msg.Body = meddelande
                Msg.To = tillepost

                Dim sDisplayName As String = fil
                Dim sPathName As String = fil
                ' The attachment position is one past the end of the plain-text body, which places
                ' it after the text; fil serves as both the display name and the source path.
                If fil <> "" Then
                    Dim iPosition As String = Msg.Body.Length
                    oAttachs = Msg.Attachments
                    oAttach = oAttachs.Add(sDisplayName, Reflection.Missing.Value, iPosition + 1, sPathName)
                End If
                Msg.Send()
                oApp = Nothing
                Msg = Nothing
                oAttach = Nothing
                oAttachs = Nothing
                res = Now.ToString & "E-post meddelandet är skickats till " & tillepost
            Catch ex As Exception
                res = Now.ToString & "FEL! & Kunde inte skicka e-post till: " & tillepost & enter & enter & ex.Message
            End Try
        Else 'SMTP
            Try
                Dim outlkmessage As New System.Net.Mail.SmtpClient
                ' The SMTP host comes from progsetting.smtp, not from the Settings row, whose
                ' query above does not select the smtp column.
                outlkmessage.Host = progsetting.smtp
                outlkmessage.EnableSsl = SSL

                Dim msTo As New System.Net.Mail.MailAddressCollection()
                ' Chr(59) is the semicolon. For example, "a@x;b@y" yields two addresses, and each
                ' one later gets its own message with a single To address.
                If tillepost.IndexOf(";") = -1 Then
                    msTo.Add(tillepost)
                Else
                    Dim emails() As String = tillepost.Split(Chr(59))
                    For Each email1 In emails
                        msTo.Add(email1)
                    Next
                End If
                Dim item As System.Net.Mail.MailAddress
                ' Each recipient gets a separate MailMessage and send attempt. Because res is
                ' overwritten on each pass, the returned text reports only the last recipient, and
                ' earlier results are not kept.
                For Each item In msTo
                    Message = New System.Net.Mail.MailMessage(New System.Net.Mail.MailAddress(frånepost), item)
                    Message.Subject = rapportnamn
                    Dim data As System.Net.Mail.Attachment
                    If fil <> "" Then
                        data = New System.Net.Mail.Attachment(fil)
                        Message.Attachments.Add(data)
                    End If
                    Message.BodyEncoding = System.Text.Encoding.UTF8
                    Message.Body = meddelande

                    Try
                        ' The port string is converted implicitly to Integer. A non-numeric value
                        ' throws inside this inner Try, so it counts as a failure for this
                        ' recipient only, and the loop moves on.
                        If port <> "" Then
                            outlkmessage.Port = port
                        End If
                        ' smtp_default = -1 takes precedence and uses default credentials.
                        ' Otherwise smtp_useaut = -1 supplies the stored user name and password.
                        ' If neither holds, the client's credential settings are left untouched.
                        If defaultcred = -1 Then
                            outlkmessage.UseDefaultCredentials = True
                        Else
                            If useauth = -1 Then
                                Dim auth As New System.Net.NetworkCredential(user, passw)
                                outlkmessage.UseDefaultCredentials = False
                                outlkmessage.Credentials = auth
                            End If
                        End If

                        outlkmessage.Send(Message)
                        res = Now.ToString & "E-post meddelandet är skickat till: " & item.Address
                    Catch ex As Exception
                        res = Now.ToString & "FEL! & Kunde inte skicka e-post till: " & item.Address & enter & enter & ex.Message
                    End Try
                    ' Closes the attached file, so a later run can write it again (the report agent's PDFs).
                    If data IsNot Nothing Then data.Dispose()
                    Message.Dispose()
                Next
                outlkmessage = Nothing
            Catch ex As Exception
                res = Now.ToString & " FEL! Kunde inte skapa e-post meddelande"
            End Try
        End If

        Return res
    End Function
    ''' <summary>
    ''' Shows frmsmtp filled from the Settings row and writes the edits back when the dialog returns
    ''' OK. Passing forced &gt; -1 opens a restricted mode that shows only the first tab and leaves
    ''' epostval unchanged.
    ''' </summary>
    Public Sub Emailsettings(Optional forced As Integer = -1)
        Dim frm As frmsmtp = New frmsmtp
        Dim port As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Dim vilkentab As Integer = 0
        frm.BackColor = progsetting.col2
        frm.TabControl1.TabPages(0).BackColor = progsetting.col2
        frm.TabControl1.TabPages(1).BackColor = progsetting.col2
        frm.Button1.BackColor = progsetting.col1
        frm.Button2.BackColor = progsetting.col1
        rs = New ADODB.Recordset
        rs.Open("SELECT epostval, smtp, smtp_port, smtp_default, smtp_useaut, smtp_user, smtp_passw, SSL FROM Settings;", connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If rs.EOF = False Then
            frm.smtp.Text = rs.Fields("smtp").Value
            frm.TextBox1.Text = rs.Fields("smtp_port").Value
            ' Only one of the two credential checkboxes is ticked on load, and default credentials
            ' win. On save, both values are still written independently.
            If rs.Fields("smtp_default").Value = -1 Then
                frm.CheckBox2.Checked = True
            ElseIf rs.Fields("smtp_useaut").Value = -1 Then
                frm.CheckBox1.Checked = True
            End If
            frm.CheckBox3.Checked = rs.Fields("SSL").Value
            frm.TextBox2.Text = rs.Fields("smtp_user").Value
            frm.TextBox3.Text = rs.Fields("smtp_passw").Value
            ' In forced mode TabPage2 is removed, leaving only the first tab. The stored choice is
            ' still captured in vilkentab, but the comparison that uses it runs only when forced
            ' is -1.
            If forced > -1 Then
                frm.TabControl1.SelectedIndex = 0
                frm.TabControl1.TabPages.Remove(frm.TabPage2)
                If rs.Fields("epostval").Value = 0 Then
                    vilkentab = 0
                Else
                    vilkentab = 1
                End If
            Else
                If rs.Fields("epostval").Value = 0 Then
                    frm.TabControl1.SelectedIndex = 0
                    vilkentab = 0
                Else
                    frm.TabControl1.SelectedIndex = 1
                    vilkentab = 1
                End If
            End If
        Else
            ' Without a settings row there is nothing to edit, so the dialog is never shown.
            MsgBox("Fel i databas.", MsgBoxStyle.Critical, "Fel")
            rs.Close()
            rs = Nothing
            frm = Nothing
            Exit Sub
        End If
        If frm.ShowDialog() = DialogResult.OK Then
            If forced = -1 Then
                ' When the user switches between the SMTP and Outlook tabs, a Yes/No prompt
                ' confirms it. Answering No discards every edit in the dialog, including the SMTP
                ' fields, not just the tab change.
                If vilkentab = 0 And frm.TabControl1.SelectedIndex = 1 Then
                    If MsgBox("Vill Ni byta från att använda SMTP till att använda Outlook?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ändra e-postalternativ") = MsgBoxResult.No Then
                        MsgBox("Inga ändringar utfördes.", MsgBoxStyle.Information, "e-post")
                        rs.Close()
                        rs = Nothing
                        frm = Nothing
                        Exit Sub
                    End If
                ElseIf vilkentab = 1 And frm.TabControl1.SelectedIndex = 0 Then
                    If MsgBox("Vill Ni byta från att använda Outlook till att använda SMTP?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ändra e-postalternativ") = MsgBoxResult.No Then
                        MsgBox("Inga ändringar utfördes.", MsgBoxStyle.Information, "e-post")
                        rs.Close()
                        rs = Nothing
                        frm = Nothing
                        Exit Sub
                    End If
                End If
            End If
            ' The checkbox Booleans are stored into the same fields that the sending code later
            ' compares against -1.
            rs.Fields("smtp").Value = frm.smtp.Text
            rs.Fields("smtp_port").Value = frm.TextBox1.Text
            rs.Fields("smtp_useaut").Value = frm.CheckBox1.Checked
            rs.Fields("smtp_default").Value = frm.CheckBox2.Checked
            rs.Fields("smtp_user").Value = frm.TextBox2.Text
            rs.Fields("smtp_passw").Value = frm.TextBox3.Text
            rs.Fields("SSL").Value = frm.CheckBox3.Checked
            ' In forced mode epostval keeps its stored value; only the SMTP fields are updated.
            If forced > -1 Then
            Else
                rs.Fields("epostval").Value = frm.TabControl1.SelectedIndex
            End If
            ' Commits the edited row through the dynamic, optimistically locked recordset opened
            ' above. Nothing is saved unless this line runs.
            rs.Update()
            MsgBox("Ändringar utfördes.", MsgBoxStyle.Information, "e-post")
        End If
        rs.Close()
        rs = Nothing
        frm = Nothing
    End Sub
    ''' <summary>
    ''' Lets the user review recipients, subject and message for a report file, then sends it
    ''' through Outlook or SMTP, depending on epostval. Recipients come from the remembered list in
    ''' the settings store plus the optional mottagare entries.
    ''' </summary>
    Public Sub SendAEmail(fil As String, rapportnamn As String, Optional mottagare As ArrayList = Nothing, Optional meddelande As String = "Här kommer rapporten.")
        Dim frm As New frmSendmail
        Dim used As Boolean = False
        Dim attach As System.Net.Mail.Attachment
        Dim collection As System.Net.Mail.MailAddressCollection = Nothing
        Dim Message As New System.Net.Mail.MailMessage()
        Dim enter As String = vbNewLine
        Dim rs As ADODB.Recordset
        Dim smtp As String = ""
        Dim SSL As Boolean = False
        Dim port As String = ""
        Dim defaultcred As Integer = -1
        Dim useauth As Integer = 0
        Dim user As String = ""
        Dim passw As String = ""
        Dim vilken As Integer = 0
        Dim person As String = ""
        Dim node As DevComponents.AdvTree.Node = Nothing
        Dim epost As String = ""
        frm.progsetting = progsetting
        frm.conn = Conn
        frm.BackColor = progsetting.col2
        frm.Button1.BackColor = progsetting.col2
        frm.Button2.BackColor = progsetting.col1
        frm.Button3.BackColor = progsetting.col1
        frm.Button4.BackColor = progsetting.col1
        frm.Button5.BackColor = progsetting.col1
        frm.Button6.BackColor = progsetting.col1
        ' GetSetting reads the per-user VB application settings under these application and
        ' section names. A missing key yields an empty string, which the length check below treats
        ' as no remembered recipients.
        frm.txtFrom.Text = GetSetting("Dalrorio", "Minaobjekt", "epost")
        frm.txtFromDisplayName.Text = GetSetting("Dalrorio", "Minaobjekt", "epostnamn")
        person = GetSetting("Dalrorio", "Minaobjekt", "epostmottagare")

        Dim item As String
        Dim amem As styrelsemedlem
        ' Remembered addresses appear unchecked. Each node's Tag holds a new styrelsemedlem that
        ' carries only the address, which the send loops read back from the Tag.
        If person.Length > 0 Then
            For Each item In person.Split(Chr(59))
                amem = New styrelsemedlem
                amem.epost = item
                If amem.epost <> "" Then
                    node = New DevComponents.AdvTree.Node(amem.epost)
                    node.CheckBoxVisible = True
                    node.Checked = False
                    node.Tag = amem
                    frm.ComboTree1.Nodes.Add(node)
                End If
            Next
        End If
        ' Each element of mottagare must be a styrelsemedlem, or the For Each cast throws.
        ' Matching uses exact node text. For example, a remembered "a@x" plus a passed-in "a@x"
        ' and "b@y" gives node "a@x" checked and a new checked node "b@y".
        If mottagare IsNot Nothing Then
            Dim keep As styrelsemedlem
            For Each keep In mottagare
                used = False
                If keep.epost IsNot Nothing Then
                    If keep.epost.Trim <> "" Then
                        For Each item_node As DevComponents.AdvTree.Node In frm.ComboTree1.Nodes
                            If item_node.Text = keep.epost Then
                                used = True
                                item_node.Checked = True
                                Exit For
                            End If
                        Next
                        If used = False Then
                            node = New DevComponents.AdvTree.Node(keep.epost)
                            node.CheckBoxVisible = True
                            node.Checked = True
                            node.Tag = keep
                            frm.ComboTree1.Nodes.Add(node)
                        End If
                    End If
                End If
            Next
        End If
        frm.txtSubject.Text = rapportnamn
        frm.txtMessage.Text = meddelande
        ' fil is listed even when it is empty; the empty check happens only at send time.
        frm.lstAttachment.Items.Add(fil)
        frm.Button1.Visible = False
        frm.Button2.Visible = False
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The remembered list is rebuilt from every node, checked or not. For example, nodes
            ' "a@x" and "b@y" give "a@x;b@y;", and the trailing semicolon is cut to store
            ' "a@x;b@y". An exception while reading nodes is swallowed, and whatever was collected
            ' so far is saved.
            person = ""
            Try
                For Each item_node As DevComponents.AdvTree.Node In frm.ComboTree1.Nodes
                    If item_node.Text <> "" Then
                        person &= item_node.Text & ";"
                    End If
                Next
            Catch ex As Exception

            End Try

            If person.Length > 0 Then
                person = person.Substring(0, person.Length - 1)
            End If
            SaveSetting("Dalrorio", "Minaobjekt", "epostmottagare", person)

            rs = New ADODB.Recordset
            ' This reads through Conn with SELECT *, whereas the other methods use connobj. The
            ' host comes from the row's smtp column, not from progsetting.
            rs.Open("SELECT * FROM Settings;", Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                vilken = rs.Fields("epostval").Value
                smtp = rs.Fields("smtp").Value
                defaultcred = rs.Fields("smtp_default").Value
                port = rs.Fields("smtp_port").Value
                useauth = rs.Fields("smtp_useaut").Value
                user = rs.Fields("smtp_user").Value
                passw = rs.Fields("smtp_passw").Value
                SSL = rs.Fields("SSL").Value
            End If
            rs.Close()
            rs = Nothing
            If vilken = 1 Then 'Outlook
                Try
                    Dim oApp As New Outlook.Application
                    Dim omem As styrelsemedlem = Nothing
                    Dim Msg As Outlook.MailItem = oApp.CreateItem(Outlook.OlItemType.olMailItem)
                    Msg.Subject = frm.txtSubject.Text
                    Msg.BodyFormat = Microsoft.Office.Interop.Outlook.OlBodyFormat.olFormatPlain
                    Msg.Body = frm.txtMessage.Text
                    For Each item_node As DevComponents.AdvTree.Node In frm.ComboTree1.Nodes
                        ' Each checked node's Tag is cast to styrelsemedlem, so every node added
                        ' to ComboTree1 needs such a Tag.
                        If item_node.Checked Then
                            omem = item_node.Tag
                            Msg.Recipients.Add(omem.epost)
                        End If
                    Next

                    ' Msg.To is read after the recipients are added so that the error message
                    ' below can name them.
                    epost = Msg.To
                    Dim sDisplayName As String = fil
                    Dim sPathName As String = fil
                    Dim iPosition As String = Msg.Body.Length
                    Dim oAttachs As Outlook.Attachments
                    Dim oAttach As Outlook.Attachment
                    If fil <> "" Then
                        ' Outlook attaches the file only if it exists; the SMTP branch below does
                        ' not check this.
                        If File.Exists(fil) = True Then
                            oAttachs = Msg.Attachments
                            oAttach = oAttachs.Add(sDisplayName, Reflection.Missing.Value, iPosition + 1, sPathName)
                        End If
                    End If
                    Msg.Send()
                    oApp = Nothing
                    Msg = Nothing
                    oAttach = Nothing
                    oAttachs = Nothing
                    MsgBox("E-post meddelandet är skickat.", MsgBoxStyle.Information, "Klart")
                Catch ex As Exception
                    MsgBox("Kunde inte skicka e-post till: " & epost & enter & enter & ex.Message, MsgBoxStyle.Critical, "Fel")
                End Try
            Else 'SMTP
                Dim omem As styrelsemedlem = Nothing
                collection = New System.Net.Mail.MailAddressCollection
                ' Only checked nodes with a non-empty address are collected, so unchecked
                ' remembered addresses receive nothing.
                For Each item_node As DevComponents.AdvTree.Node In frm.ComboTree1.Nodes
                    If item_node.Checked Then
                        omem = item_node.Tag
                        If omem.epost <> "" Then
                            collection.Add(omem.epost)
                        End If
                    End If
                Next
                Dim outlkmessage As New System.Net.Mail.SmtpClient
                outlkmessage.Host = smtp
                outlkmessage.EnableSsl = SSL
                ' One message per address means one success or error box per recipient. Port and
                ' credentials are reapplied to the shared client on each pass, following the same
                ' rules as SendEmailDirect.
                For Each adress As System.Net.Mail.MailAddress In collection
                    Message = New System.Net.Mail.MailMessage(New System.Net.Mail.MailAddress(frm.txtFrom.Text), adress)
                    Message.Subject = frm.txtSubject.Text
                    ' A new Attachment is created for every message, so the file is opened again
                    ' for each recipient.
                    If fil <> "" Then
                        attach = New System.Net.Mail.Attachment(fil)
                        Message.Attachments.Add(attach)
                    End If
                    Message.BodyEncoding = System.Text.Encoding.UTF8
                    Message.Body = frm.txtMessage.Text
                    Try
                        If port <> "" Then
                            outlkmessage.Port = port
                        End If
                        If defaultcred = -1 Then
                            outlkmessage.UseDefaultCredentials = True
                        Else
                            If useauth = -1 Then
                                Dim auth As New System.Net.NetworkCredential(user, passw)
                                outlkmessage.UseDefaultCredentials = False
                                outlkmessage.Credentials = auth
                            End If
                        End If

                        outlkmessage.Send(Message)
                        MsgBox("E-post meddelandet är skickat.", MsgBoxStyle.Information, "Klart")
                    Catch ex As Exception
                        MsgBox("Kunde inte skicka e-post till: " & adress.Address & enter & enter & ex.Message, MsgBoxStyle.Critical, "Fel")
                    End Try
                    Message.Dispose()
                Next
                outlkmessage = Nothing
            End If
        End If
        ' This runs whatever the dialog result, so an edited sender address and display name
        ' persist even when the user cancels.
        SaveSetting("Dalrorio", "Minaobjekt", "epost", frm.txtFrom.Text)
        SaveSetting("Dalrorio", "Minaobjekt", "epostnamn", frm.txtFromDisplayName.Text)
        frm = Nothing
    End Sub
    ''' <summary>
    ''' Opens FileName through the shell, so a document is opened with its associated program. The
    ''' method does not wait for that program, and Dispose releases only the Process object, not the
    ''' started application.
    ''' </summary>
    Private Function ExecuteFile(ByVal FileName As String) As Boolean
        Dim proc1 As New Process
        proc1.StartInfo.FileName = FileName
        proc1.StartInfo.UseShellExecute = True
        proc1.StartInfo.RedirectStandardOutput = False
        proc1.Start()
        proc1.Dispose()
    End Function
    ''' <summary>
    ''' Shows frmSendmail empty and modal; no recipients, subject, attachment or settings are passed
    ''' to it.
    ''' </summary>
    Public Sub CreateAEmail()
        Dim frm As New frmSendmail
        frm.BackColor = progsetting.col2
        frm.Button1.BackColor = progsetting.col1
        frm.Button2.BackColor = progsetting.col1
        frm.Button3.BackColor = progsetting.col1
        frm.Button4.BackColor = progsetting.col1
        frm.ShowDialog()
    End Sub
    ''' <summary>
    ''' Lets the user rename an interval and change its månader value, then saves both to the
    ''' Intervall table. It returns the updated it on success and Nothing on cancel, on a No answer,
    ''' or on any error.
    ''' </summary>
    Public Function Change_Intervall(it As intervall) As intervall
        Dim frm As AddUppsägning = New AddUppsägning
        Dim enter As String = vbNewLine
        Dim sql As String = ""
        Dim rs As ADODB.Recordset
        Dim res As MsgBoxResult
        Dim test As Boolean = False

        Try
            ' test records whether any row in PlaneradeÅtgärder refers to this interval ID; only
            ' then is a confirmation asked before saving.
            sql = "SELECT * FROM PlaneradeÅtgärder WHERE [Intervall-ID]=" & it.id & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                test = True
            End If
            rs.Close()
            rs = Nothing
            ' The AddUppsägning dialog is reconfigured for this use: ComboBox1 is hidden, and
            ' MaxBox2 is shown and holds it.månader.
            frm.Text = "Ändra intervall"
            frm.MaxBox2.Visible = True
            frm.ComboBox1.Visible = False
            frm.Label1.Text = "Namn:"
            frm.TextBox1.Text = it.namn
            frm.MaxBox2.Text = it.månader

            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                If test Then
                    ' When no planned row uses the interval, the prompt is skipped and the change
                    ' is treated as confirmed.
                    res = MsgBox("Om Ni ändrar intervallen så kommer de åtgärder med samma intervall också förändras." & enter & enter & "Vill Ni utföra ändringen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ändra")
                Else
                    res = MsgBoxResult.Yes
                End If

                If res = MsgBoxResult.Yes Then
                    ' CInt throws on non-numeric or empty input. The Catch then shows its message
                    ' and returns Nothing, and no database write happens.
                    it.månader = CInt(frm.MaxBox2.Text.Trim)
                    it.namn = frm.TextBox1.Text

                    sql = "SELECT * FROM Intervall WHERE [Intervall-ID] = " & it.id & ";"
                    rs = New ADODB.Recordset
                    ' This assumes the interval row exists. If it does not, the field assignment
                    ' on an empty recordset throws and ends in the Catch below.
                    rs.Open(sql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    rs.Fields("Namn").Value = frm.TextBox1.Text.Trim
                    rs.Fields("månader").Value = frm.MaxBox2.Text.Trim
                    rs.Update()
                    rs.Close()
                    rs = Nothing

                    ' The returned object carries the new values, so the caller can refresh its
                    ' display without reloading.
                    Return it
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MsgBox("Det gick inte att ändra/spara intervallet.", MsgBoxStyle.Exclamation, "Ändra")
            Return Nothing
        End Try

    End Function

End Class
