' Sends one notification e-mail per responsible party for a batch of fault reports. Mail settings
' are read first from the Settings table. Each report is then assigned to its external contact or,
' failing that, its internal user. Each distinct party gets a single message that lists all of its
' reports and carries their attachments, sent through either Outlook automation or an SMTP client.
' Failures are reported per recipient in message boxes, so the remaining recipients are still
' processed.
Imports ADODB

Partial Public Class Class1

    ''' <summary>
    ''' Works in four stages: load settings, collect distinct recipients, pick the transport from
    ''' epostval, then for each recipient filter felcoll again, build the subject and body, attach
    ''' files and send. Both transport branches handle external contacts before internal users and
    ''' compose the text the same way. Apart from the settings read, all errors are caught inside
    ''' the method and shown as message boxes, so callers get no exception or return value to say
    ''' which sends succeeded.
    ''' </summary>
    Public Sub SendFelViaEmail(ByVal felcoll As FelCollection)
        Dim EmailObject As System.Net.Mail.SmtpClient
        Dim MailBody As String = ""
        Dim mess As String = ""
        Dim ServerResponseMessage As String = ""
        Dim MailAttachment As System.Net.Mail.Attachment

        Dim MailAttachmentCollection As System.Net.Mail.MailAddressCollection
        Dim _sendmail As System.Net.Mail.MailMessage = New System.Net.Mail.MailMessage()
        Dim brytrad As String
        ' CrLf is used as the line break in every mail body and every message box text built
        ' below.
        brytrad = ControlChars.CrLf
        ' Stays 0 when Settings has no rows, which routes the send through the SMTP branch.
        Dim epostval As Integer = 0
        Dim extkontakts As cl_skapa.extkontaktColl
        Dim users As cl_skapa.userColl
        Dim found As Boolean = False

        'hämta meail settings
        Dim mysettingset As ADODB.Recordset
        Dim smtp_port As String = ""
        ' The -1 default means "use default credentials" when no settings row exists; -1 is the
        ' value VB and Access Yes/No fields use for True.
        Dim smtp_default As Integer = -1
        Dim smtp_useaut As Integer = 0
        Dim smtp_user As String = ""
        Dim smtp_passw As String = ""

        mysettingset = New Recordset
        ' Only the first row is read, so Settings is treated as a single-row table; a missing row
        ' leaves all the defaults above in place.
        mysettingset.Open("SELECT epostval, smtp_default, smtp_port, smtp_useaut, smtp_user, smtp_passw FROM Settings;", connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Try
            If mysettingset.EOF = False Then
                ' These columns must hold non-Null values. A failure in the conversion closes the
                ' recordset and then leaves the method before anything is sent.
                epostval = mysettingset.Fields("epostval").Value
                smtp_port = mysettingset.Fields("smtp_port").Value
                smtp_default = mysettingset.Fields("smtp_default").Value
                smtp_useaut = mysettingset.Fields("smtp_useaut").Value
                smtp_user = mysettingset.Fields("smtp_user").Value
                smtp_passw = mysettingset.Fields("smtp_passw").Value

            End If
        Finally
            ' Finally closes the recordset even when a field conversion throws; that exception
            ' still propagates to the caller because this Try has no Catch.
            mysettingset.Close()
        End Try
        mysettingset = Nothing

        ' These two lists end up holding each responsible party once, so that each party receives
        ' one combined message instead of one per report.
        extkontakts = New cl_skapa.extkontaktColl
        users = New cl_skapa.userColl

        ' Assignment rule: a report with an external contact goes only to that contact, even if an
        ' internal user is also set. Reports with neither set are skipped and never mailed.
        For Each fel As fel In felcoll
            If fel.Ansvarig_Extern Is Nothing = False Then
                found = False
                ' Duplicates are detected by ID with a linear scan, not by object reference.
                ' Example: three reports whose Ansvarig_Extern objects all have ID 7 add only the
                ' first such object.
                For Each exkont As cl_skapa.extkontakt In extkontakts
                    If exkont.ID = fel.Ansvarig_Extern.ID Then
                        found = True
                        Exit For
                    End If
                Next
                If found = False Then
                    extkontakts.Add(fel.Ansvarig_Extern)
                End If
            ElseIf fel.Ansvarig_User Is Nothing = False Then
                found = False
                For Each us As cl_skapa.user In users
                    If us.ID = fel.Ansvarig_User.ID Then
                        found = True
                        Exit For
                    End If
                Next
                If found = False Then
                    users.Add(fel.Ansvarig_User)
                End If
            End If


        Next
        ' Only the value 1 selects Outlook; every other value, including the default 0, uses SMTP
        ' with progsetting.smtp as host.
        If epostval = 1 Then 'outlook
            ' An exception outside the per-recipient Try, such as Outlook failing to start, ends
            ' the whole Outlook branch with an error message.
            Try
                Dim strUserEmail As String = ""
                ' A single Outlook application object is shared by every message created in both
                ' recipient loops below.
                Dim objOutlook As New Microsoft.Office.Interop.Outlook.Application()
                For Each exkont As cl_skapa.extkontakt In extkontakts
                    strUserEmail = exkont.Epost
                    ' Rebuilds this contact's subset of reports from the full batch, using the
                    ' same ID comparison as the deduplication above.
                    Dim fel_coll As FelCollection = New FelCollection
                    For Each fel As fel In felcoll
                        If fel.Ansvarig_Extern Is Nothing = False Then
                            If fel.Ansvarig_Extern.ID = exkont.ID Then
                                fel_coll.Add(fel)
                            End If
                        End If
                    Next
                    ' Always true for contacts collected above, since each contact came from at
                    ' least one report in felcoll.
                    If fel_coll.Count > 0 Then

                        Dim Msg As Microsoft.Office.Interop.Outlook.MailItem = objOutlook.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
                        ' Several reports give a counting subject, e.g. 3 reports give "Nya
                        ' felanmälningar 3 st"; a single report names its fastighet or hyresobjekt
                        ' instead.
                        If fel_coll.Count > 1 Then
                            Msg.Subject = "Nya felanmälningar " & fel_coll.Count & " st"
                        Else
                            If Not fel_coll(0).fast Is Nothing Then
                                Msg.Subject = "Ny felanmälan - avser fastighet " & fel_coll(0).fast.Namn
                            ElseIf Not fel_coll(0).hyresobjekt Is Nothing Then
                                ' The hyresobjekt subject also needs Adress to be set; a Nothing
                                ' Adress throws here, outside the per-report Try, and ends the
                                ' whole Outlook branch.
                                Msg.Subject = "Ny felanmälan - avser hyresobjekt " & fel_coll(0).hyresobjekt.Namn & ", " & fel_coll(0).hyresobjekt.Adress.Adress & " " & fel_coll(0).hyresobjekt.Adress.Ort
                            End If
                        End If

                        MailBody = ""
                        Dim bodytext As String = ""
                        Dim testtext As String = ""
                        ' The attachments collection is taken now but filled only after the body
                        ' text is final, because attachment positions depend on the body length.
                        Dim oAttachments As Microsoft.Office.Interop.Outlook.Attachments = Msg.Attachments
                        Dim oAttachment As Microsoft.Office.Interop.Outlook.Attachment
                        For Each fel As fel In fel_coll
                            ' An exception while reading one report's properties keeps whatever
                            ' text was already appended for it and continues with the next report,
                            ' so a body can contain partial entries.
                            Try
                                If Not fel.fast Is Nothing Then
                                    MailBody = MailBody & "Ny felanmälan - avser fastighet " & fel.fast.Namn & brytrad
                                    MailBody = MailBody & brytrad & fel.beskrivning & brytrad & brytrad
                                    MailBody = MailBody & "Anmäld " & fel.skapad & brytrad
                                    MailBody = MailBody & "Anmält av " & fel.namn & brytrad
                                    MailBody = MailBody & "Telefon " & fel.mobil & brytrad
                                    MailBody = MailBody & "E-post " & fel.epost & brytrad

                                    ' When the extra checkbox is enabled in settings, an empty
                                    ' extracheckboxtext prints NEJ and any non-empty text prints
                                    ' JA.
                                    If progsetting.webfel_extracheckbox = True Then
                                        If fel.extracheckboxtext = "" Then
                                            MailBody = MailBody & progsetting.webfel_extracheckboxtext & ": NEJ" & brytrad
                                        Else
                                            MailBody = MailBody & progsetting.webfel_extracheckboxtext & ": JA" & brytrad
                                        End If
                                    End If

                                ElseIf Not fel.hyresobjekt Is Nothing Then
                                    MailBody = MailBody & "Ny felanmälan - avser hyresobjekt " & fel.hyresobjekt.Namn & ", " & fel.hyresobjekt.Adress.Adress & " " & fel.hyresobjekt.Adress.Ort & brytrad
                                    MailBody = MailBody & brytrad & fel.beskrivning & brytrad & brytrad
                                    MailBody = MailBody & "Anmäld " & fel.skapad & brytrad
                                    MailBody = MailBody & "Anmält av " & fel.namn & brytrad
                                    MailBody = MailBody & "Telefon " & fel.mobil & brytrad
                                    MailBody = MailBody & "E-post " & fel.epost & brytrad
                                    ' The permission line about entering with a key is written
                                    ' only for hyresobjekt reports, not for fastighet reports.
                                    If fel.användnyckel = True Then
                                        MailBody = MailBody & "Tillåtelse att gå in med nyckel: JA" & brytrad
                                    Else
                                        MailBody = MailBody & "Tillåtelse att gå in med nyckel: NEJ" & brytrad
                                    End If
                                    If progsetting.webfel_extracheckbox = True Then
                                        If fel.extracheckboxtext = "" Then
                                            MailBody = MailBody & progsetting.webfel_extracheckboxtext & ": NEJ" & brytrad
                                        Else
                                            MailBody = MailBody & progsetting.webfel_extracheckboxtext & ": JA" & brytrad
                                        End If
                                    End If
                                End If

                            Catch ex As Exception

                            End Try
                            ' Two blank lines separate reports; a report with neither fastighet
                            ' nor hyresobjekt contributes only these.
                            MailBody = MailBody & brytrad & brytrad

                        Next
                        ' The composed body goes to cl_skapa.Class1.GetMeddelande under the title
                        ' "Redigera meddelande", with the current program settings assigned first.
                        Dim skick As cl_skapa.Class1 = New cl_skapa.Class1
                        Dim medd As String = MailBody
                        skick.progsetting = progsetting
                        medd = skick.GetMeddelande(MailBody, "Redigera meddelande", False, 0)
                        ' An empty result from GetMeddelande falls back to the composed body, so
                        ' the message is never sent with an empty body for that reason.
                        If medd = "" Then
                            medd = MailBody
                        End If
                        Try

                            Msg.Body = medd
                            ' Length is stored in a String and converted back by "+ 1". Example: a
                            ' 120-character body gives position 121, placing each attachment after
                            ' the last character.
                            Dim strLen As String = Msg.Body.Length
                            For Each fel As fel In fel_coll
                                If fel.attachment <> "" Then
                                    ' The file path is both the source and the display name; a
                                    ' missing file throws here and is handled by the Catch below,
                                    ' so this recipient gets nothing.
                                    oAttachment = oAttachments.Add(fel.attachment, , strLen + 1, fel.attachment)
                                End If
                            Next

                            Msg.To = strUserEmail
                            ' Send is reached only after the body and all attachments are set; any
                            ' error before it skips this recipient but the loop goes on.
                            Msg.Send()
                            ' Drops the references to this recipient's Outlook objects; the next
                            ' recipient creates a new MailItem.
                            Msg = Nothing
                            oAttachment = Nothing
                            oAttachments = Nothing
                            ' Appends a line such as "2 e-post meddelanden är skickat till Name."
                            ' for each successful send.
                            ServerResponseMessage = ServerResponseMessage & fel_coll.Count & " e-post meddelanden är skickat till " & exkont.Namn & "." & brytrad
                        Catch ex As Exception
                            ' The error names the recipient address and the exception text; the
                            ' loop then moves on to the next contact.
                            MsgBox("Kunde inte skicka e-post till: " & strUserEmail & brytrad & brytrad & ex.Message, MsgBoxStyle.Critical, "Fel")
                        End Try
                    End If
                Next
                ' Internal users receive only reports that had no external contact, because of the
                ' assignment rule applied when the lists were built.
                For Each user As cl_skapa.user In users
                    strUserEmail = user.epost
                    Dim fel_coll As FelCollection = New FelCollection
                    For Each fel As fel In felcoll
                        If fel.Ansvarig_User Is Nothing = False Then
                            If fel.Ansvarig_User.ID = user.ID Then
                                fel_coll.Add(fel)
                            End If
                        End If
                    Next
                    If fel_coll.Count > 0 Then

                        ' From here on the steps repeat the external-contact loop: subject, body,
                        ' editing through GetMeddelande, attachments, send.
                        Dim Msg As Microsoft.Office.Interop.Outlook.MailItem = objOutlook.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem)
                        If fel_coll.Count > 1 Then
                            Msg.Subject = "Nya felanmälningar " & fel_coll.Count & " st"
                        Else
                            If Not fel_coll(0).fast Is Nothing Then
                                Msg.Subject = "Ny felanmälan - avser fastighet " & fel_coll(0).fast.Namn
                            ElseIf Not fel_coll(0).hyresobjekt Is Nothing Then
                                Msg.Subject = "Ny felanmälan - avser hyresobjekt " & fel_coll(0).hyresobjekt.Namn & ", " & fel_coll(0).hyresobjekt.Adress.Adress & " " & fel_coll(0).hyresobjekt.Adress.Ort
                            End If
                        End If

                        MailBody = ""
                        Dim bodytext As String = ""
                        Dim testtext As String = ""
                        Dim oAttachments As Microsoft.Office.Interop.Outlook.Attachments = Msg.Attachments
                        Dim oAttachment As Microsoft.Office.Interop.Outlook.Attachment
                        For Each fel As fel In fel_coll
                            Try
                                If Not fel.fast Is Nothing Then
                                    MailBody = MailBody & "Ny felanmälan - avser fastighet " & fel.fast.Namn & brytrad
                                    MailBody = MailBody & brytrad & fel.beskrivning & brytrad & brytrad
                                    MailBody = MailBody & "Anmäld " & fel.skapad & brytrad
                                    MailBody = MailBody & "Anmält av " & fel.namn & brytrad
                                    MailBody = MailBody & "Telefon " & fel.mobil & brytrad
                                    MailBody = MailBody & "E-post " & fel.epost & brytrad
                                    If progsetting.webfel_extracheckbox = True Then
                                        If fel.extracheckboxtext = "" Then
                                            MailBody = MailBody & progsetting.webfel_extracheckboxtext & ": NEJ" & brytrad
                                        Else
                                            MailBody = MailBody & progsetting.webfel_extracheckboxtext & ": JA" & brytrad
                                        End If
                                    End If

                                ElseIf Not fel.hyresobjekt Is Nothing Then
                                    MailBody = MailBody & "Ny felanmälan - avser hyresobjekt " & fel.hyresobjekt.Namn & ", " & fel.hyresobjekt.Adress.Adress & " " & fel.hyresobjekt.Adress.Ort & brytrad
                                    MailBody = MailBody & brytrad & fel.beskrivning & brytrad & brytrad
                                    MailBody = MailBody & "Anmäld " & fel.skapad & brytrad
                                    MailBody = MailBody & "Anmält av " & fel.namn & brytrad
                                    MailBody = MailBody & "Telefon " & fel.mobil & brytrad
                                    MailBody = MailBody & "E-post " & fel.epost & brytrad
                                    If fel.användnyckel = True Then
                                        MailBody = MailBody & "Tillåtelse att gå in med nyckel JA" & brytrad
                                    Else
                                        MailBody = MailBody & "Tillåtelse att gå in med nyckel NEJ" & brytrad
                                    End If
                                    If progsetting.webfel_extracheckbox = True Then
                                        If fel.extracheckboxtext = "" Then
                                            MailBody = MailBody & progsetting.webfel_extracheckboxtext & ": NEJ" & brytrad
                                        Else
                                            MailBody = MailBody & progsetting.webfel_extracheckboxtext & ": JA" & brytrad
                                        End If
                                    End If
                                End If

                            Catch ex As Exception

                            End Try
                            MailBody = MailBody & brytrad & brytrad

                        Next
                        Dim skick As cl_skapa.Class1 = New cl_skapa.Class1
                        Dim medd As String = MailBody
                        skick.progsetting = progsetting
                        ' Same editing step as for external contacts; an empty result again falls
                        ' back to the composed body.
                        medd = skick.GetMeddelande(MailBody, "Redigera meddelande", False, 0)
                        If medd = "" Then
                            medd = MailBody
                        End If
                        Try
                            Msg.Body = medd
                            Dim strLen As String = Msg.Body.Length
                            For Each fel As fel In fel_coll
                                If fel.attachment <> "" Then
                                    oAttachment = oAttachments.Add(fel.attachment, , strLen + 1, fel.attachment)
                                End If
                            Next

                            Msg.To = strUserEmail
                            Msg.Send()
                            Msg = Nothing
                            oAttachment = Nothing
                            oAttachments = Nothing
                            ServerResponseMessage = ServerResponseMessage & fel_coll.Count & " e-post meddelanden är skickat till " & user.Namn & "." & brytrad
                        Catch ex As Exception
                            MsgBox("Kunde inte skicka e-post till: " & strUserEmail & brytrad & brytrad & ex.Message, MsgBoxStyle.Critical, "Fel")
                        End Try
                    End If
                Next
                ' Reached only if no exception escaped either loop; an error inside one
                ' recipient's Try does not prevent it.
                objOutlook = Nothing
            Catch ex As Exception
                ' Catches errors raised outside the per-recipient Try blocks, such as Outlook
                ' failing to start or a subject property throwing, and stops all remaining Outlook
                ' sends.
                MsgBox("Ett fel uppstod när e-post skulle skickas." & brytrad & brytrad & ex.Message, MsgBoxStyle.Critical, "Fel")
            End Try
        Else


            Try
                Dim strUserEmail As String = ""
                Dim strFastEmail As String = ""

                ' One SmtpClient serves all recipients, so port and credentials set for one send
                ' stay in effect for the later ones.
                EmailObject = New System.Net.Mail.SmtpClient
                EmailObject.Host = progsetting.smtp

                MailAttachmentCollection = New System.Net.Mail.MailAddressCollection

                For Each exkont As cl_skapa.extkontakt In extkontakts
                    strUserEmail = exkont.Epost

                    Dim fel_coll As FelCollection = New FelCollection
                    For Each fel As fel In felcoll
                        If fel.Ansvarig_Extern Is Nothing = False Then
                            If fel.Ansvarig_Extern.ID = exkont.ID Then
                                fel_coll.Add(fel)
                            End If
                        End If
                    Next
                    If fel_coll.Count > 0 Then
                        ' The sender address is the e-mail of the owner of the first report's
                        ' fastighet, or of the fastighet that owns its hyresobjekt, and is used
                        ' for the whole message.
                        If Not fel_coll(0).fast Is Nothing Then
                            strFastEmail = fel_coll(0).fast.Ägare.Epost
                        ElseIf Not fel_coll(0).hyresobjekt Is Nothing Then
                            strFastEmail = fel_coll(0).hyresobjekt.Fastighet.Ägare.Epost
                        End If
                        ' MailMessage rejects an empty or malformed sender or recipient address.
                        ' This call sits outside the inner Try, so such an address ends the whole
                        ' SMTP branch through the outer Catch, and later recipients are not
                        ' mailed.
                        _sendmail = New System.Net.Mail.MailMessage(strFastEmail, strUserEmail)
                        If fel_coll.Count > 1 Then
                            ' Same subject rule as the Outlook branch: a count for several
                            ' reports, otherwise the fastighet or hyresobjekt name.
                            _sendmail.Subject = "Nya felanmälaningar " & fel_coll.Count & " st"
                        Else
                            If Not fel_coll(0).fast Is Nothing Then
                                _sendmail.Subject = "Ny felanmälan - avser fastighet " & fel_coll(0).fast.Namn
                            ElseIf Not fel_coll(0).hyresobjekt Is Nothing Then
                                _sendmail.Subject = "Ny felanmälan - avser hyresobjekt " & fel_coll(0).hyresobjekt.Namn & ", " & fel_coll(0).hyresobjekt.Adress.Adress & " " & fel_coll(0).hyresobjekt.Adress.Ort
                            End If
                        End If

                        MailBody = ""

                        ' Same body layout as the Outlook text, except that the Telefon line reads
                        ' the telefon field here. The text goes straight into the message without
                        ' an editing step.
                        For Each fel As fel In fel_coll
                            Try
                                If Not fel.fast Is Nothing Then
                                    MailBody = MailBody & "Ny felanmälan - avser fastighet " & fel.fast.Namn & brytrad
                                    MailBody = MailBody & brytrad & fel.beskrivning & brytrad & brytrad
                                    MailBody = MailBody & "Anmäld " & fel.skapad & brytrad
                                    MailBody = MailBody & "Anmält av " & fel.namn & brytrad
                                    MailBody = MailBody & "Telefon " & fel.telefon & brytrad
                                    MailBody = MailBody & "E-post " & fel.epost & brytrad
                                    If progsetting.webfel_extracheckbox = True Then
                                        If fel.extracheckboxtext = "" Then
                                            MailBody = MailBody & progsetting.webfel_extracheckboxtext & ": NEJ" & brytrad
                                        Else
                                            MailBody = MailBody & progsetting.webfel_extracheckboxtext & ": JA" & brytrad
                                        End If
                                    End If

                                ElseIf Not fel.hyresobjekt Is Nothing Then
                                    MailBody = MailBody & "Ny felanmälan - avser hyresobjekt " & fel.hyresobjekt.Namn & ", " & fel.hyresobjekt.Adress.Adress & " " & fel.hyresobjekt.Adress.Ort & brytrad
                                    MailBody = MailBody & brytrad & fel.beskrivning & brytrad & brytrad
                                    MailBody = MailBody & "Anmäld " & fel.skapad & brytrad
                                    MailBody = MailBody & "Anmält av " & fel.namn & brytrad
                                    MailBody = MailBody & "Telefon " & fel.telefon & brytrad
                                    MailBody = MailBody & "E-post " & fel.epost & brytrad
                                    If fel.användnyckel = True Then
                                        MailBody = MailBody & "Tillåtelse att gå in med nyckel JA" & brytrad
                                    Else
                                        MailBody = MailBody & "Tillåtelse att gå in med nyckel NEJ" & brytrad
                                    End If
                                    If progsetting.webfel_extracheckbox = True Then
                                        If fel.extracheckboxtext = "" Then
                                            MailBody = MailBody & progsetting.webfel_extracheckboxtext & ": NEJ" & brytrad
                                        Else
                                            MailBody = MailBody & progsetting.webfel_extracheckboxtext & ": JA" & brytrad
                                        End If
                                    End If
                                End If
                            Catch ex As Exception

                            End Try
                            MailBody = MailBody & brytrad & brytrad

                        Next
                        Try
                            _sendmail.Body = MailBody
                            For Each fel As fel In fel_coll
                                If fel.attachment <> "" Then
                                    ' Each Attachment opens the file at the stored path; a missing
                                    ' or locked file throws, is caught below, and this recipient's
                                    ' message is not sent.
                                    MailAttachment = New System.Net.Mail.Attachment(fel.attachment)
                                    _sendmail.Attachments.Add(MailAttachment)
                                End If
                            Next
                            ' The port comes from the settings text, e.g. "587" becomes 587. A
                            ' non-numeric value throws here and fails only this recipient; an
                            ' empty value keeps the client's existing port.
                            If smtp_port <> "" Then
                                EmailObject.Port = CInt(smtp_port)
                            End If
                            ' smtp_default = -1 uses the current Windows credentials. Otherwise
                            ' smtp_useaut = -1 sets explicit user and password, and any other
                            ' value leaves the credentials as they already were.
                            If smtp_default = -1 Then
                                EmailObject.UseDefaultCredentials = True
                            Else

                                If smtp_useaut = -1 Then
                                    Dim smtpMailAuth As New System.Net.NetworkCredential(smtp_user, smtp_passw)
                                    EmailObject.UseDefaultCredentials = False
                                    EmailObject.Credentials = smtpMailAuth
                                End If
                            End If
                            ' Synchronous send; the summary line is appended only after it returns
                            ' without an exception.
                            EmailObject.Send(_sendmail)
                            ServerResponseMessage = ServerResponseMessage & fel_coll.Count & " e-post meddelanden är skickat till " & exkont.Namn & "." & brytrad
                        Catch ex As Exception
                            ' Per-recipient failure: the error is shown and the loop continues
                            ' with the next contact.
                            MsgBox("Kunde inte skicka e-post till: " & strUserEmail & brytrad & brytrad & ex.Message, MsgBoxStyle.Critical, "Fel")
                        Finally
                            ' Runs whether or not the send succeeded; disposing the MailMessage
                            ' also disposes its attachments, which releases the opened files.
                            _sendmail.Dispose()
                        End Try
                    End If
                Next
                ' Internal users are mailed through the same client after all external contacts,
                ' with the same grouping and sender rule.
                For Each user As cl_skapa.user In users
                    strUserEmail = user.epost

                    Dim fel_coll As FelCollection = New FelCollection
                    For Each fel As fel In felcoll
                        If fel.Ansvarig_User Is Nothing = False Then
                            If fel.Ansvarig_User.ID = user.ID Then
                                fel_coll.Add(fel)
                            End If
                        End If
                    Next
                    If fel_coll.Count > 0 Then
                        ' As for contacts, the sender is the owner of the first report's property,
                        ' and the whole message uses that single sender.
                        If Not fel_coll(0).fast Is Nothing Then
                            strFastEmail = fel_coll(0).fast.Ägare.Epost
                        ElseIf Not fel_coll(0).hyresobjekt Is Nothing Then
                            strFastEmail = fel_coll(0).hyresobjekt.Fastighet.Ägare.Epost
                        End If

                        ' Created outside the inner Try, so an invalid address here also ends the
                        ' remaining SMTP sends through the outer Catch.
                        _sendmail = New System.Net.Mail.MailMessage(strFastEmail, strUserEmail)
                        If fel_coll.Count > 1 Then
                            _sendmail.Subject = "Nya felanmälaningar " & fel_coll.Count & " st"
                        Else
                            If Not fel_coll(0).fast Is Nothing Then
                                _sendmail.Subject = "Ny felanmälan - avser fastighet " & fel_coll(0).fast.Namn
                            ElseIf Not fel_coll(0).hyresobjekt Is Nothing Then
                                _sendmail.Subject = "Ny felanmälan - avser hyresobjekt " & fel_coll(0).hyresobjekt.Namn & ", " & fel_coll(0).hyresobjekt.Adress.Adress & " " & fel_coll(0).hyresobjekt.Adress.Ort
                            End If
                        End If

                        MailBody = ""

                        ' Bodies for internal users contain the property line, description, date,
                        ' reporter, telephone and e-mail, plus the key-permission line for
                        ' hyresobjekt; no extra-checkbox line is written in this loop.
                        For Each fel As fel In fel_coll
                            Try
                                If Not fel.fast Is Nothing Then
                                    MailBody = MailBody & "Ny felanmälan - avser fastighet " & fel.fast.Namn & brytrad
                                    MailBody = MailBody & brytrad & fel.beskrivning & brytrad & brytrad
                                    MailBody = MailBody & "Anmäld " & fel.skapad & brytrad
                                    MailBody = MailBody & "Anmält av " & fel.namn & brytrad
                                    MailBody = MailBody & "Telefon " & fel.telefon & brytrad
                                    MailBody = MailBody & "E-post " & fel.epost & brytrad
                                ElseIf Not fel.hyresobjekt Is Nothing Then
                                    MailBody = MailBody & "Ny felanmälan - avser hyresobjekt " & fel.hyresobjekt.Namn & ", " & fel.hyresobjekt.Adress.Adress & " " & fel.hyresobjekt.Adress.Ort & brytrad
                                    MailBody = MailBody & brytrad & fel.beskrivning & brytrad & brytrad
                                    MailBody = MailBody & "Anmäld " & fel.skapad & brytrad
                                    MailBody = MailBody & "Anmält av " & fel.namn & brytrad
                                    MailBody = MailBody & "Telefon " & fel.telefon & brytrad
                                    MailBody = MailBody & "E-post " & fel.epost & brytrad
                                    If fel.användnyckel = True Then
                                        MailBody = MailBody & "Tillåtelse att gå in med nyckel JA" & brytrad
                                    Else
                                        MailBody = MailBody & "Tillåtelse att gå in med nyckel NEJ" & brytrad
                                    End If
                                End If
                            Catch ex As Exception

                            End Try
                            MailBody = MailBody & brytrad & brytrad

                        Next
                        Try
                            _sendmail.Body = MailBody
                            For Each fel As fel In fel_coll
                                If fel.attachment <> "" Then
                                    MailAttachment = New System.Net.Mail.Attachment(fel.attachment)
                                    _sendmail.Attachments.Add(MailAttachment)
                                End If
                            Next
                            ' Same port and credential rules as for external contacts, applied
                            ' again to the shared client before each send.
                            If smtp_port <> "" Then
                                EmailObject.Port = CInt(smtp_port)
                            End If
                            If smtp_default = -1 Then
                                EmailObject.UseDefaultCredentials = True
                            Else

                                If smtp_useaut = -1 Then
                                    Dim smtpMailAuth As New System.Net.NetworkCredential(smtp_user, smtp_passw)
                                    EmailObject.UseDefaultCredentials = False
                                    EmailObject.Credentials = smtpMailAuth
                                End If
                            End If
                            ' A successful send adds this user's summary line; a failure leaves it
                            ' out.
                            EmailObject.Send(_sendmail)

                            ServerResponseMessage = ServerResponseMessage & fel_coll.Count & " e-post meddelanden är skickat till " & user.Namn & "." & brytrad
                        Catch ex As Exception
                            MsgBox("Kunde inte skicka e-post till: " & strUserEmail & brytrad & brytrad & ex.Message, MsgBoxStyle.Critical, "Fel")
                        Finally
                            ' Disposes this message and its attachment streams before the next
                            ' user's message is created.
                            _sendmail.Dispose()
                        End Try
                    End If
                Next

                ' The summary is shown only when at least one send succeeded in this branch; each
                ' line names a recipient and the number of reports mailed to them.
                If ServerResponseMessage <> "" Then
                    MsgBox(ServerResponseMessage, MsgBoxStyle.Information, "Klart")
                End If
            Catch ex As Exception
                ' Reached for errors outside the per-recipient Try blocks, such as an invalid
                ' sender address or a property that throws while the subject is built; any summary
                ' collected so far is not shown.
                MsgBox("Ett fel uppstod när e-post skulle skickas." & brytrad & brytrad & ex.Message, MsgBoxStyle.Critical, "Fel")
            End Try
        End If

    End Sub
End Class
