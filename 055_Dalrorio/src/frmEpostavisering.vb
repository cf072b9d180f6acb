' Lists queued e-mail notices (notices, reminders and demands) in a checkable two-level tree
' grouped per tenant, sends the ticked ones through Outlook or over SMTP, and deletes their queue
' rows. visaavier builds the tree from the EPostAvier join and stores an Avisering.Epostavier in
' each child node's Tag. The send and delete handlers read those tags back, remove the matching
' EPostAvier row by Avi-ID and type, and then call visaavier again to rebuild the list. The check
' handlers keep child ticks in step with their parent and enable the buttons while anything is
' ticked. Send settings are read from the Settings table on every click: epostval 1 selects
' Outlook, any other value the SMTP path.
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.net.mail

Public Class frmEpostavisering

    ''' <summary>
    ''' Keeps the tree filling the panel with a 16-pixel horizontal and 37-pixel vertical margin,
    ''' leaving a strip for the checkbox 31 pixels above the bottom; a 400x300 panel gives a 384x263
    ''' tree and a checkbox top of 269.
    ''' </summary>
    Private Sub Panel4_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel4.Resize
        TreeView1.Width = Panel4.Width - 16
        TreeView1.Height = Panel4.Height - 37

        CheckBox1.Top = Panel4.Height - 31
    End Sub

    Private Sub frmEpostavisering_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Centres the close button. With a form 600 wide and a button 100 wide, Left becomes 300 -
        ' 50 = 250; the Double result is rounded when assigned to the Integer property.
        Button2.Left = Me.Width / 2 - Button2.Width / 2
    End Sub

    ''' <summary>
    ''' Rebuilds the whole tree from the EPostAvier queue: one parent node per tenant, one child per
    ''' queued notice, each child tagged with its Epostavier. The send and delete handlers call it
    ''' again afterwards, so rows they removed disappear and rows that failed stay listed.
    ''' </summary>
    Sub visaavier()
        Dim str As String = ""
        Dim rs As ADODB.Recordset
        Dim nod, nod2 As TreeNode
        Dim avi As Avisering.avi
        Dim hyr As cl_skapa.hyresgäst
        Dim epost As Avisering.Epostavier
        Dim hyrID As Long = 0

        Me.Cursor = Cursors.WaitCursor
        ' Starting from an empty tree with both buttons off means no stale ticks survive a
        ' rebuild; Button1 is switched back on only once a notice has been added, and Button3
        ' waits for a tick or a selection.
        TreeView1.Nodes.Clear()
        Button1.Enabled = False
        Button3.Enabled = False

        ' The join runs from the queue through the notice and the agreement to the tenant;
        ' ordering by tenant name and then by the notice's From date puts each tenant's rows next
        ' to each other, which the tenant-change test below relies on to group them under one
        ' parent.
        str = "SELECT Hyresgäster.[Hyresgäst-ID], Hyresgäster.Namn, Hyresgäster.epost, EPostAvier.[Avi-ID], EPostAvier.fil, EPostAvier.Typ, Avier.[From]"
        str &= " FROM ((EPostAvier INNER JOIN Avier ON EPostAvier.[Avi-ID] = Avier.[Avi-ID]) INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
        str &= " ORDER BY Hyresgäster.Namn, Avier.[From];"

        rs = New ADODB.Recordset
        ' The dynamic cursor with optimistic locking matches the recordsets used for deletion
        ' elsewhere in this form.
        rs.Open(str, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Do While rs.EOF = False
            Try
                ' Loads the full notice object for the row. Rows whose lookup returns Nothing are
                ' skipped, and any exception while handling a row is swallowed by the Catch, so
                ' one bad row leaves the rest of the list intact.
                avi = API.API_Avier_GetObjektFromID(rs.Fields("Avi-ID").Value, True)
                If avi IsNot Nothing Then
                    epost = New Avisering.Epostavier

                    epost.avi = avi
                    epost.fil = rs.Fields("fil").Value
                    epost.typ = rs.Fields("Typ").Value

                    ' A new parent node starts whenever the tenant ID differs from the previous
                    ' row's; hyrID begins at 0, so the first row opens a parent unless its tenant
                    ' ID is 0. The parent label uses the agreement's first tenant and the rental
                    ' object's name and type.
                    If hyrID <> rs.Fields("Hyresgäst-ID").Value Then
                        nod2 = TreeView1.Nodes.Add(avi.avtal.Hyresgäster.Item(0).Namn & ", avser hyresobjekt " & avi.hyresobjekt.Namn & " " & avi.hyresobjekt.Typ.Namn)
                    End If

                    ' Remembered after the test so the next row compares against this tenant.
                    hyrID = rs.Fields("Hyresgäst-ID").Value

                    ' Typ A, P and K pick the label prefix "Avi", "Påminnelse" or "Krav".
                    ' TreeView1_AfterSelect matches the first three letters of these labels, so
                    ' changing the wording changes which nodes enable deletion. Format "##,##0"
                    ' rounds to whole units with thousands grouping, e.g. 12345.6 shows as 12,346
                    ' in a culture that groups with a comma.
                    If epost.typ = "A" Then
                        nod = nod2.Nodes.Add("Avi: " & avi.nr & ", belopp " & Format(avi.belopp, "##,##0"))
                    ElseIf epost.typ = "P" Then
                        nod = nod2.Nodes.Add("Påminnelse: avser avi " & avi.nr & ", belopp " & Format(avi.belopp, "##,##0"))
                    ElseIf epost.typ = "K" Then
                        nod = nod2.Nodes.Add("Krav: avser avi " & avi.nr & ", belopp " & Format(avi.belopp, "##,##0"))
                    End If
                    ' The tag is the only link from a tree node back to its notice, file and type;
                    ' Button1_Click and Button3_Click read it back from here.
                    nod.Tag = epost

                    Button1.Enabled = True

                    ' Kolla om det ska gå till alla hyresgäster:
                    If avi.avtal IsNot Nothing Then
                        If avi.avtal.Hyresgäster.Count > 1 Then
                            For Each hyr In avi.avtal.Hyresgäster
                                If hyr.Skickaavipåepost = True Then
                                    If hyr.HyresgästID <> avi.avtal.Hyresgäster.Item(0).HyresgästID Then

                                    End If
                                End If
                            Next

                        End If
                    End If

                End If
            Catch ex As Exception

            End Try

            ' Advancing outside the Try means a row that throws is still passed over instead of
            ' being read again forever.
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Ticking a parent copies the tick to each of its children. Each child change raises this
    ''' event again, but children have no children of their own, so those nested calls only
    ''' re-evaluate the buttons.
    ''' </summary>
    Private Sub TreeView1_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterCheck
        Button1.Enabled = False
        Button3.Enabled = False

        Dim nod As TreeNode
        Dim nod2 As TreeNode
        Dim nod3 As TreeNode

        For Each nod In e.Node.Nodes
            nod.Checked = e.Node.Checked
        Next

        ' Both buttons start off and are switched on if any parent or child in the tree is ticked,
        ' so they go dark once the last tick is removed.
        For Each nod2 In TreeView1.Nodes
            If nod2.Checked = True Then
                Button1.Enabled = True
                Button3.Enabled = True
            End If

            For Each nod3 In nod2.Nodes
                If nod3.Checked = True Then
                    Button1.Enabled = True
                    Button3.Enabled = True
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Deletion is offered only when the selected node's label starts with one of the notice
    ''' prefixes written by visaavier, which marks it as a child node rather than a tenant.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect
        Button3.Enabled = False

        If e.Node.Text.Substring(0, 3) = "Avi" Then
            Button3.Enabled = True
        ElseIf e.Node.Text.Substring(0, 3) = "Påm" Then
            Button3.Enabled = True
        ElseIf e.Node.Text.Substring(0, 3) = "Kra" Then
            Button3.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Sends the ticked notices as one message per tenant group, through Outlook when epostval is 1
    ''' and over SMTP otherwise. Queue rows are deleted only for groups whose send call returned
    ''' without an exception, then the tree is rebuilt.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim smtp As SmtpClient
        Dim tempto As String = ""
        Dim attachment As System.Net.Mail.Attachment
        Dim topar As System.Net.Mail.MailAddressCollection
        Dim objMapiSession As New MailMessage
        Dim nytbob As New cl_skapa.Class1
        Dim hyr As cl_skapa.hyresgäst

        Dim epost As Avisering.Epostavier
        Dim s As String = vbNewLine
        Dim val As Integer = 0
        Dim str As String = ""
        Dim rs As ADODB.Recordset
        Dim tempnamn As String = ""
        Dim tempport As String = ""
        Dim smtpdefault As Integer = -1
        Dim smtpkodning As Integer = 0
        Dim smtpuser As String = ""
        Dim smtppassw As String = ""
        Dim smtpssl As Integer = 0

        rs = New ADODB.Recordset
        ' Only the first Settings row is read; if the table is empty, the defaults above stay in
        ' place, so val 0 selects the SMTP path with an empty host.
        rs.Open("SELECT * FROM Settings;", DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If rs.EOF = False Then
            val = rs.Fields("epostval").Value
            tempnamn = rs.Fields("smtp").Value
            smtpdefault = rs.Fields("smtp_default").Value
            tempport = rs.Fields("smtp_port").Value
            smtpkodning = rs.Fields("smtp_useaut").Value
            smtpuser = rs.Fields("smtp_user").Value
            smtppassw = rs.Fields("smtp_passw").Value
            smtpssl = rs.Fields("SSL").Value
        End If
        rs.Close()
        rs = Nothing

        nytbob.Conn = DalrorioMDI.connobj
        nytbob.progsetting = DalrorioMDI.progsetting

        ' Stops only on the SMTP route when no host is configured, and tells the user where to
        ' enter it. The check reads the program-wide setting rather than the smtp value just
        ' loaded.
        If DalrorioMDI.progsetting.smtp.Trim = "" And val = 0 Then
            MsgBox("Ni har inte angivit någon utgående SMTP-adress." & s & "Detta krävs för att kunna skicka avier via e-post." & s & s & "SMTP-adressen lägger Ni in under Register-Inställningar-Generella inställningar" & s & "E-postavierna kan Ni sedan få fram under 'Kom ihåg'.", MsgBoxStyle.Exclamation, "Fel")
        Else

            Me.Cursor = Cursors.WaitCursor
            ' The SmtpClient exists only on the SMTP route; the Outlook route never touches it.
            If val = 0 Then
                smtp = New SmtpClient
                smtp.DeliveryMethod = SmtpDeliveryMethod.Network
                smtp.Host = tempnamn
            End If

            Dim objOUTAPP As Outlook.Application
            Dim objNS As Outlook.NameSpace
            Dim objOUTITM As Outlook.MailItem
            Dim objFLDS As Outlook.Attachments
            Dim addfil As Outlook.Attachment
            Dim temptext As String
            Dim tempfil As String

            ' Starts or attaches to Outlook through COM and points its active explorer at the
            ' Outbox. Any failure here aborts the whole send before a single message goes out or a
            ' queue row is removed.
            If val = 1 Then
                ' OUTLOOK
                Try
                    objOUTAPP = New Outlook.Application()
                    objNS = objOUTAPP.GetNamespace("MAPI")
                    objOUTAPP.ActiveExplorer.CurrentFolder = objNS.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderOutbox)
                Catch ex As System.Exception
                    MsgBox("Fel när sessionen av Outlook skulle skapas." & s & "Avierna gick ej skicka." & s & s & ex.Message.ToString, MsgBoxStyle.Critical, "Fel")
                    Exit Sub
                End Try
            End If

            ' GetNodeCount(True) counts all descendants, so every tenant with listed notices is
            ' visited; unticked children are filtered out inside, and a group with no ticked child
            ' ends with no recipients and is not sent.
            For Each nod2 As TreeNode In TreeView1.Nodes
                If nod2.GetNodeCount(True) > 0 Then


                    ' One Outlook mail item per tenant group collects the body text, recipients
                    ' and attachments of all its ticked notices.
                    If val = 1 Then

                        temptext = ""
                        tempfil = ""
                        tempto = ""
                        ' Microsoft Outlook
                        ' Körs i loop för alla hyresgäster.
                        objOUTITM = objOUTAPP.CreateItem(Outlook.OlItemType.olMailItem)
                        objFLDS = objOUTITM.Attachments

                        For Each nod3 As TreeNode In nod2.Nodes
                            If nod3.Checked = True Then
                                epost = nod3.Tag

                                ' The subject comes from the first ticked notice only. The brf
                                ' category picks the fee label over the rent label, Översätt
                                ' translates each word into the tenant's chosen language with the
                                ' Swedish fallback given, and any exception drops to a fixed
                                ' Swedish subject.
                                If objOUTITM.Subject = "" Then
                                    Try
                                        If epost.avi.hyresobjekt.Kategori.brf = True Then
                                            objOUTITM.Subject = nytbob.Översätt("Avisering", "Avgiftsavi", epost.avi.hyresgäst.valtspråk, "Avgiftsavi") & " " & nytbob.Översätt("Avisering", "Avser", epost.avi.hyresgäst.valtspråk, "Avser").ToLower & " " & nytbob.Översätt("Avisering", "Objekt", epost.avi.hyresgäst.valtspråk, "Objekt").ToLower & " " & epost.avi.avtal.Hyresobjekt.Namn
                                        Else
                                            objOUTITM.Subject = nytbob.Översätt("Avisering", "Hyresavi", epost.avi.hyresgäst.valtspråk, "Hyresavi") & " " & nytbob.Översätt("Avisering", "Avser", epost.avi.hyresgäst.valtspråk, "Avser").ToLower & " " & nytbob.Översätt("Avisering", "Objekt", epost.avi.hyresgäst.valtspråk, "Objekt").ToLower & " " & epost.avi.avtal.Hyresobjekt.Namn
                                        End If

                                    Catch ex As Exception
                                        objOUTITM.Subject = "Hyresavier avseende hyresobjekt " & epost.avi.avtal.Hyresobjekt.Namn
                                    End Try

                                End If

                                ' A notice whose tenant has a blank address adds nothing to this
                                ' mail: no recipient, no body text and no attachment.
                                If epost.avi.hyresgäst.epost.Trim <> "" Then
                                    ' Addresses are collected as a comma-prefixed list and repeats
                                    ' are skipped: a@x then b@x gives ",a@x,b@x", and the leading
                                    ' comma is stripped before sending.
                                    If tempto.IndexOf(epost.avi.hyresgäst.epost) = -1 Then
                                        tempto &= "," & epost.avi.hyresgäst.epost
                                    End If

                                    ' The translated block is built separately and appended only
                                    ' once it is complete, so an exception part-way leaves no
                                    ' half-translated section and the fixed Swedish block is
                                    ' written instead.
                                    Dim objTempText As String = ""
                                    Try
                                        If epost.avi.hyresobjekt.Kategori.brf = True Then
                                            objTempText &= nytbob.Översätt("Avisering", "Avgiftsavi", epost.avi.hyresgäst.valtspråk, "Avgiftsavi") & ":" & API.API_NL & API.API_NL
                                        Else
                                            objTempText &= nytbob.Översätt("Avisering", "Hyresavi", epost.avi.hyresgäst.valtspråk, "Hyresavi") & ":" & API.API_NL & API.API_NL

                                        End If

                                        objTempText &= nytbob.Översätt("Avisering", "Objekt", epost.avi.hyresgäst.valtspråk, "Objekt") & ": " & epost.avi.avtal.Hyresobjekt.Namn & ", " & epost.avi.avtal.Hyresobjekt.Typ.Namn & s
                                        objTempText &= nytbob.Översätt("Avisering", "Avser period", epost.avi.hyresgäst.valtspråk, "Avser period") & ": " & epost.avi.period & s
                                        ' Leaves out the amount when this notice is flagged as
                                        ' having jointly notified notices.
                                        If epost.avi.harsamaviseradavier = False Then
                                            objTempText &= nytbob.Översätt("Avisering", "Belopp", epost.avi.hyresgäst.valtspråk, "Belopp") & ": " & Format(epost.avi.belopp, "##,##0") & " kr" & s
                                        End If
                                        ' A deferral date, when present, is shown as the due date
                                        ' in place of the ordinary due date.
                                        If epost.avi.anståndsdatum <> "" Then
                                            objTempText &= nytbob.Översätt("Avisering", "Förfallodatum", epost.avi.hyresgäst.valtspråk, "Förfallodatum") & ": " & epost.avi.anståndsdatum & s & s  'Due-date: 
                                        Else
                                            objTempText &= nytbob.Översätt("Avisering", "Förfallodatum", epost.avi.hyresgäst.valtspråk, "Förfallodatum") & ": " & epost.avi.ffdatum & s & s  'Due-date: 
                                        End If

                                        temptext &= objTempText

                                    Catch
                                        temptext &= "Här kommer hyresavin avseende:" & s & s
                                        temptext &= "Hyresobjekt: " & epost.avi.avtal.Hyresobjekt.Namn & ", " & epost.avi.avtal.Hyresobjekt.Typ.Namn & s
                                        temptext &= "Period: " & epost.avi.period & s
                                        If epost.avi.harsamaviseradavier = False Then
                                            temptext &= "Belopp: " & Format(epost.avi.belopp, "##,##0") & " kr" & s
                                        End If
                                        If epost.avi.anståndsdatum <> "" Then
                                            temptext &= "Förfallodatum: " & epost.avi.anståndsdatum & s & s  'Due-date: 
                                        Else
                                            temptext &= "Förfallodatum: " & epost.avi.ffdatum & s & s  'Due-date:
                                        End If

                                    End Try

                                    ' The queued file path serves as both the attachment source
                                    ' and its display name; a failed attach is swallowed and the
                                    ' mail goes without that file.
                                    tempfil = epost.fil
                                    Dim itemfil As String
                                    itemfil = epost.fil

                                    Try
                                        addfil = objFLDS.Add(tempfil, , , itemfil)
                                    Catch ex As Exception
                                        ' Oops, det gick inte bifoga filen.
                                    End Try

                                End If
                            End If
                        Next
                        ' With no collected recipient the mail item is neither saved nor sent, and
                        ' the group's queue rows stay.
                        If tempto <> "" Then
                            objOUTITM.Body = temptext
                            If tempto.Substring(0, 1) = "," Then
                                tempto = tempto.Substring(1, tempto.Length - 1)
                            End If
                            objOUTITM.To = tempto

                            Try
                                ' Save comes before Send; Outlook may still hold the mail until it
                                ' next sends and receives, which the closing message tells the
                                ' user.
                                objOUTITM.Save()
                                objOUTITM.Send()

                                ' Runs only when Save and Send both returned, removing the queue
                                ' row of each ticked notice in this group.
                                For Each nod3 As TreeNode In nod2.Nodes
                                    If nod3.Checked = True Then
                                        epost = nod3.Tag
                                        ' This runs only after Send returned without an
                                        ' exception, so unsent groups stay queued.
                                        str = "SELECT * FROM EpostAvier WHERE [Avi-ID]=" & epost.avi.id & ";"
                                        rs = New ADODB.Recordset
                                        rs.Open(str, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                        ' A notice and its reminder share the Avi-ID: the row of this notice's type goes.
                                        Do While rs.EOF = False AndAlso rs.Fields("Typ").Value & "" <> epost.typ
                                            rs.MoveNext()
                                        Loop
                                        If rs.EOF = False Then
                                            rs.Delete()
                                        End If
                                        rs.Close()
                                        rs = Nothing
                                    End If
                                Next
                            Catch ex As Exception
                                ' Vi kunde inte skicka, det beror sannolikt på ogiltig e-postadress.
                                Me.Cursor = Cursors.Default
                                ' The wait cursor is dropped while the dialog is open and restored
                                ' afterwards, because the loop continues with the next tenant
                                ' group.
                                MsgBox("Kunde inte skicka e-post till: " & tempto & s & s & ex.Message & s & s & "Detta kan bero på att:" & s & "- Ni angivit fel utgående SMTP" & s & "- Hyresgästen har en felaktig e-postadress" & s & "- Fastighetsägaren har en felaktig/ingen e-postadress.", MsgBoxStyle.Critical, "Fel")
                                Me.Cursor = Cursors.WaitCursor
                            End Try

                        End If

                        ' References are cleared per group so each group starts with a fresh mail
                        ' item.
                        objOUTITM = Nothing
                        addfil = Nothing
                        objFLDS = Nothing


                    Else
                        ' Annars lite SMTP

                        epost = Nothing
                        ' The SMTP route builds a fresh MailMessage and recipient list for every
                        ' tenant group.
                        objMapiSession = Nothing
                        tempto = ""

                        If nod2.GetNodeCount(True) > 0 Then
                            objMapiSession = New Net.Mail.MailMessage
                            ' UTF-8 keeps the Swedish and translated letters in the body intact.
                            objMapiSession.BodyEncoding = System.Text.Encoding.UTF8

                            For Each nod3 As TreeNode In nod2.Nodes
                                If nod3.Checked = True Then
                                    epost = nod3.Tag

                                    ' The first ticked notice writes the opening line; later
                                    ' notices in the group only append their own blocks.
                                    If objMapiSession.Body = "" Then
                                        Try
                                            If epost.avi.avtal.Hyresobjekt.Kategori.brf = True Then
                                                objMapiSession.Body = nytbob.Översätt("Avisering", "Avgiftsavi", epost.avi.hyresgäst.valtspråk, "Avgiftsavi") & " " & nytbob.Översätt("Avisering", "Avser", epost.avi.hyresgäst.valtspråk, "Avser").ToLower & " " & nytbob.Översätt("Avisering", "Objekt", epost.avi.hyresgäst.valtspråk, "Objekt").ToLower & " " & epost.avi.avtal.Hyresobjekt.Namn
                                            Else
                                                objMapiSession.Body = nytbob.Översätt("Avisering", "Hyresavi", epost.avi.hyresgäst.valtspråk, "Hyresavi") & " " & nytbob.Översätt("Avisering", "Avser", epost.avi.hyresgäst.valtspråk, "Avser").ToLower & " " & nytbob.Översätt("Avisering", "Objekt", epost.avi.hyresgäst.valtspråk, "Objekt").ToLower & " " & epost.avi.avtal.Hyresobjekt.Namn
                                            End If
                                        Catch
                                            objMapiSession.Body = "Här kommer avier avseende:" & s & s
                                        End Try
                                    End If

                                    ' As on the Outlook route, a blank tenant address adds no
                                    ' recipient and no body block, though the file below is still
                                    ' attached.
                                    If epost.avi.hyresgäst.epost.Trim <> "" Then
                                        If tempto.IndexOf(epost.avi.hyresgäst.epost) = -1 Then
                                            tempto &= "," & epost.avi.hyresgäst.epost
                                        End If

                                        ' Built separately so that a failing translation falls
                                        ' back to the Swedish block without leaving a partial
                                        ' translated one.
                                        Dim tempStr As String = ""
                                        Try
                                            tempStr &= nytbob.Översätt("Avisering", "Objekt", epost.avi.hyresgäst.valtspråk, "Objekt") & ": " & epost.avi.avtal.Hyresobjekt.Namn & ", " & epost.avi.avtal.Hyresobjekt.Typ.Namn & s
                                            tempStr &= nytbob.Översätt("Avisering", "Avser period", epost.avi.hyresgäst.valtspråk, "Avser period") & ": " & epost.avi.period & s
                                            If epost.avi.anståndsdatum <> "" Then
                                                tempStr &= nytbob.Översätt("Avisering", "Förfallodatum", epost.avi.hyresgäst.valtspråk, "Förfallodatum") & ": " & epost.avi.anståndsdatum & s & s 'Due-date: 
                                            Else
                                                tempStr &= nytbob.Översätt("Avisering", "Förfallodatum", epost.avi.hyresgäst.valtspråk, "Förfallodatum") & ": " & epost.avi.ffdatum & s & s 'Due-date: 
                                            End If
                                            objMapiSession.Body += tempStr
                                        Catch
                                            objMapiSession.Body += "Objekt: " & epost.avi.avtal.Hyresobjekt.Namn & ", " & epost.avi.avtal.Hyresobjekt.Typ.Namn & s
                                            objMapiSession.Body += "Period: " & epost.avi.period & s
                                            If epost.avi.anståndsdatum <> "" Then
                                                objMapiSession.Body += "Förfallodatum: " & epost.avi.anståndsdatum & s & s 'Due-date: 
                                            Else
                                                objMapiSession.Body += "Förfallodatum: " & epost.avi.ffdatum & s & s 'Due-date: 
                                            End If
                                        End Try

                                    End If

                                    ' Bifoga avi.
                                    Try
                                        ' An attachment is created for every ticked notice from
                                        ' its queued file path.
                                        attachment = New Net.Mail.Attachment(epost.fil)
                                        objMapiSession.Attachments.Add(attachment)
                                    Catch ex As Exception
                                        MsgBox(ex.Message)
                                        ' Clearing the recipients skips the send for this group so
                                        ' its queue rows stay. Later ticked notices in the same
                                        ' group are not read, so no addresses are added back.
                                        tempto = ""
                                        Exit For
                                    End Try

                                End If
                            Next
                        End If
                        ' Sending happens only when at least one address was collected and no
                        ' attachment failed.
                        If tempto <> "" Then
                            If tempto.Substring(0, 1) = "," Then
                                tempto = tempto.Substring(1, tempto.Length - 1)
                            End If
                            Try
                                ' The subject uses whichever notice was processed last in the
                                ' group and always the rent label, whatever the category.
                                objMapiSession.Subject = nytbob.Översätt("Avisering", "Hyresavi", epost.avi.hyresgäst.valtspråk, "Hyresavi") & " " & nytbob.Översätt("Avisering", "Avser", epost.avi.hyresgäst.valtspråk, "Avser").ToLower & " " & nytbob.Översätt("Avisering", "Hyresobjekt", epost.avi.hyresgäst.valtspråk, "Hyresobjekt").ToLower & " " & epost.avi.avtal.Hyresobjekt.Namn
                            Catch
                                objMapiSession.Subject = "Hyresavier avseende hyresobjekt " & epost.avi.avtal.Hyresobjekt.Namn
                            End Try

                            ' Skickar hyresavi till alla hyresgäster:
                            If tempport <> "" Then
                                ' The port is stored as text and converted to a number on
                                ' assignment.
                                smtp.Port = tempport
                            End If

                            ' -1 is True as stored in the settings row; only then are the stored
                            ' user name and password sent.
                            If smtpkodning = -1 Then
                                Dim vi2 As New System.Net.NetworkCredential(smtpuser, smtppassw)
                                smtp.UseDefaultCredentials = False
                                smtp.Credentials = vi2
                            Else
                                ' No authentication: no credentials (Mono has no Windows default credentials to send).
                                smtp.Credentials = Nothing
                            End If
                            ' The stored SSL value is converted to a Boolean, so any non-zero
                            ' value turns encryption on.
                            smtp.EnableSsl = smtpssl

                            Try
                                ' Sender and reply address are both the property owner's; an
                                ' invalid address throws into the Catch below, so the group is not
                                ' sent and its queue rows stay.
                                objMapiSession.From = New Net.Mail.MailAddress(epost.avi.avtal.Hyresobjekt.Fastighet.Ägare.Epost)
                                objMapiSession.ReplyTo = New Net.Mail.MailAddress(epost.avi.avtal.Hyresobjekt.Fastighet.Ägare.Epost)
                                ' MailAddressCollection.Add accepts a comma-separated list, which
                                ' is why the recipients were built with commas.
                                objMapiSession.To.Add(tempto)

                                smtp.Send(objMapiSession)


                                ' Runs only after smtp.Send returned, removing the queue row of
                                ' each ticked notice in the group.
                                For Each nod3 As TreeNode In nod2.Nodes
                                    If nod3.Checked = True Then
                                        epost = nod3.Tag
                                        str = "SELECT * FROM EpostAvier WHERE [Avi-ID]=" & epost.avi.id & ";"
                                        rs = New ADODB.Recordset
                                        rs.Open(str, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                        ' A notice and its reminder share the Avi-ID: the row of this notice's type goes.
                                        Do While rs.EOF = False AndAlso rs.Fields("Typ").Value & "" <> epost.typ
                                            rs.MoveNext()
                                        Loop
                                        If rs.EOF = False Then
                                            rs.Delete()
                                        End If
                                        rs.Close()
                                        rs = Nothing
                                    End If
                                Next
                            Catch ex As Exception
                                ' Vi kunde inte skicka, det beror sannolikt på ogiltig e-postadress.
                                Me.Cursor = Cursors.Default
                                ' Lists the recipients with the exception text and three likely
                                ' causes, then the loop continues with the next group.
                                MsgBox("Kunde inte skicka e-post till: " & tempto & s & s & ex.Message & s & s & "Detta kan bero på att:" & s & "- Ni angivit fel utgående SMTP" & s & "- Hyresgästen har en felaktig e-postadress" & s & "- Fastighetsägaren har en felaktig/ingen e-postadress.", MsgBoxStyle.Critical, "Fel")
                                Me.Cursor = Cursors.WaitCursor
                            End Try
                        End If
                        ' Disposing the message also releases its attachments and the files they
                        ' opened.
                        If objMapiSession IsNot Nothing Then objMapiSession.Dispose()

                    End If
                End If
            Next
            objOUTAPP = Nothing
            Me.Cursor = Cursors.Default
            ' Rebuilds the list so sent notices vanish while failed ones remain for another try.
            visaavier()

            ' Outlook may leave mails unsent until the user sends and receives, so the user is
            ' told where to look.
            If val = 1 Then
                MsgBox("Då Ni använder Outlook som e-post leverantör, så kan mail hamna i Er Utkast katalog." & s & "Gå till Outlook och klicka på 'Skicka/Ta emot' så kommer mailen att skickas.", MsgBoxStyle.Information, "Klart")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the program's two configured colours: col1 to the outer panels, col2 to the tree
    ''' panel and buttons.
    ''' </summary>
    Private Sub frmEpostavisering_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Panel1.BackColor = DalrorioMDI.progsetting.col1
        Panel2.BackColor = DalrorioMDI.progsetting.col1
        Panel3.BackColor = DalrorioMDI.progsetting.col1
        Panel4.BackColor = DalrorioMDI.progsetting.col2
        Button1.BackColor = DalrorioMDI.progsetting.col2
        Button2.BackColor = DalrorioMDI.progsetting.col2
        Button3.BackColor = DalrorioMDI.progsetting.col2
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Deletes the queue rows of every ticked notice after a confirmation showing how many will go,
    ''' then rebuilds the list.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim nodes, nod As TreeNode
        Dim str As String = ""
        Dim rs As ADODB.Recordset
        Dim num As Integer = 0
        Dim epost As Avisering.Epostavier
        Dim s As String = vbNewLine

        ' Only child nodes are counted, since only they carry a notice; ticked parents add nothing
        ' to the count.
        For Each nodes In TreeView1.Nodes
            For Each nod In nodes.Nodes
                If nod.Checked = True Then
                    num += 1
                End If
            Next
        Next

        ' With nothing ticked the handler returns without asking.
        If num = 0 Then
            Exit Sub
        End If

        If MsgBox("Ni kommer nu TA BORT " & num & " epostavier." & s & s & "Ta bort avierna?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.No Then
            Exit Sub
        End If


        For Each nodes In TreeView1.Nodes
            For Each nod In nodes.Nodes
                If nod.Checked = True Then
                    ' Each deletion has its own Try, so a failure shows a message and the
                    ' remaining ticked notices are still deleted.
                    Try
                        epost = nod.Tag

                        str = "SELECT * FROM EpostAvier WHERE [Avi-ID]=" & epost.avi.id & ";"
                        rs = New ADODB.Recordset
                        rs.Open(str, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        ' A notice and its reminder share the Avi-ID: the row of this notice's type goes.
                        Do While rs.EOF = False AndAlso rs.Fields("Typ").Value & "" <> epost.typ
                            rs.MoveNext()
                        Loop
                        If rs.EOF = False Then
                            rs.Delete()
                        End If
                        rs.Close()
                        rs = Nothing

                    Catch ex As Exception
                        MsgBox("Det gick inte ta bort avin." & s & s & ex.Message, MsgBoxStyle.Critical, "Fel")
                    End Try

                End If
            Next
        Next

        ' Rebuilding clears all ticks and drops the deleted notices from the tree.
        visaavier()
    End Sub

    ''' <summary>
    ''' Only parents are set here; TreeView1_AfterCheck copies each parent's tick down to its
    ''' children.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        Dim nod As TreeNode
        For Each nod In TreeView1.Nodes
            nod.Checked = CheckBox1.Checked
        Next
    End Sub
End Class
