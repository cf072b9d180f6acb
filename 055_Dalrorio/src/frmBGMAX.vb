' Shows the payments read from a BG Max file, matches each one to an invoice (avi) and lets the
' user correct the matches before they are used. The caller sets bgmaxcoll and then calls
' visabgmax. That method first offers, through the frmOldOcrAvi dialog, to move payments to older
' unpaid invoices on the same agreement. It then moves already-paid payments to another unpaid
' invoice and fills ListView1 with one row per payment, with the payment object in the row's Tag.
' Selecting a row sets selectedbgmax, which enables Button2 so the user can pick an invoice by
' hand, and Button4 prints a report of the whole collection.
Imports Rapporter

Public Class frmBGMAX
    '***** Anropar en inläsning filbestämmelser för BG-Max inläsning
    Private mycoll As ArrayList
    ''' <summary>
    ''' The payment behind the selected row, set only through selectedbgmax so that Button2's
    ''' enabled state follows it.
    ''' </summary>
    Dim mybgmax As Avisering.bgmaxbetalning
    ''' <summary>
    ''' Carriage return plus line feed, used to split the summary MsgBox text into lines.
    ''' </summary>
    Dim nl As String = Chr(13) & Chr(10)

    Public Property bgmaxcoll() As ArrayList
        Get
            Return mycoll
        End Get
        Set(ByVal Value As ArrayList)
            mycoll = Value
        End Set
    End Property
    Public Property selectedbgmax() As Avisering.bgmaxbetalning
        Get
            Return mybgmax
        End Get
        Set(ByVal Value As Avisering.bgmaxbetalning)
            mybgmax = Value
            ' Button2 is enabled only while a payment is selected; clearing the selection with
            ' Nothing disables it.
            Button2.Enabled = False
            If Not mybgmax Is Nothing Then Button2.Enabled = True
        End Set
    End Property
    ''' <summary>
    ''' Runs in two passes over bgmaxcoll. dubbletter counts candidate rows offered in the dialog,
    ''' and borderlinechanges counts every payment moved to another invoice in either pass, which
    ''' decides whether the closing message appears.
    ''' </summary>
    Public Sub visabgmax()
        Dim i As ListViewItem
        Dim dubbletter As Integer = 0
        Dim borderlinechanges As Integer = 0
        Dim avcoll As Avisering.AviCollection
        Dim sql As String
        Dim rs As ADODB.Recordset
        Dim nyavi As Avisering.avi
        Dim orgavi As Avisering.avi
        Dim validatedisputepayment As Boolean = False
        Dim avita As String = ""
        Dim totalinbetalt As Double = 0
        ' Created up front and disposed at the end whether or not it was shown.
        Dim oldocraviform As New frmOldOcrAvi

        For Each bg As Avisering.bgmaxbetalning In bgmaxcoll
            'leta efter äldre avier som kan vara betalda med bel
            If DalrorioMDI.progsetting.KollaOCR = True Then
                If bg.avifunnen = True And bg.inbetalt <> 0 Then
                    ' Looks for other invoices on the same agreement that start earlier and still
                    ' owe at least this invoice's amount (belopp, not the amount paid), oldest
                    ' first; only the first row is used. The amount is written with the invariant
                    ' culture so the SQL gets a point as decimal separator, e.g. 4500.5 rather
                    ' than 4500,5.
                    sql = "SELECT * FROM Avier WHERE [Avi-ID] <> " & bg.avi.id & " AND [Avtals-ID]=" & bg.avi.avtal.ID & " AND Avier.[From] < '" & bg.avi.from & "' AND Rest >= " & bg.avi.belopp.ToString(System.Globalization.CultureInfo.InvariantCulture) & " ORDER BY Avier.[From];"
                    rs = New ADODB.Recordset
                    rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If rs.EOF = False Then
                        orgavi = API_Avier_GetObjektFromID(rs.Fields("Avi-ID").Value, True)
                        validatedisputepayment = False
                        If Not orgavi Is Nothing Then
                            'kolla om denna avi redan är förekommande i bgmaxcoll
                            For Each bg2 As Avisering.bgmaxbetalning In bgmaxcoll
                                If Not bg2.avi Is Nothing Then
                                    If bg2.avi.id = orgavi.id Then
                                        validatedisputepayment = True
                                        Exit For
                                    End If
                                End If
                            Next

                            If validatedisputepayment = False Then
                                If oldocraviform Is Nothing Then
                                    oldocraviform = New frmOldOcrAvi
                                End If
                                ' Each row pairs the matched invoice (number, tenant plus sender
                                ' address, period, amount paid) with the older invoice (number,
                                ' tenant, period, remaining amount). The Tag "newId,oldId" is
                                ' split again after the dialog closes.
                                i = oldocraviform.ListView1.Items.Add(bg.avi.nr)
                                avita = bg.avi.avtal.Hyresgäster(0).Namn
                                ' Errors while reading the sender address are swallowed, so the
                                ' row still shows the tenant name alone.
                                Try
                                    If bg.betalningsavsändare.Adress1 <> "" Then
                                        avita = avita & ", " & bg.betalningsavsändare.Adress1
                                    End If
                                    If bg.betalningsavsändare.Adress2 <> "" Then
                                        avita = avita & ", " & bg.betalningsavsändare.Adress2
                                    End If
                                Catch ex As Exception

                                End Try

                                i.SubItems.Add(avita)
                                i.SubItems.Add(bg.avi.period)
                                i.SubItems.Add(Format(bg.inbetalt, "##,##0"))
                                i.SubItems.Add(orgavi.nr)
                                i.SubItems.Add(orgavi.avtal.Hyresgäster(0).Namn)
                                i.SubItems.Add(orgavi.period)
                                i.SubItems.Add(Format(orgavi.rest, "##,##0"))
                                i.Tag = bg.avi.id & "," & orgavi.id
                                ' Rows start unchecked, so a payment is moved only if the user
                                ' ticks it.
                                i.Checked = False
                                dubbletter += 1
                            End If
                        End If

                    End If
                    rs.Close()
                    rs = Nothing
                End If
            End If
        Next
        ' The dialog is shown only when at least one candidate was found.
        If dubbletter > 0 Then
            oldocraviform.BackColor = DalrorioMDI.progsetting.col2
            oldocraviform.Button1.BackColor = DalrorioMDI.progsetting.col1
            oldocraviform.Button2.BackColor = DalrorioMDI.progsetting.col1
            If oldocraviform.ShowDialog() = DialogResult.OK Then
                ' For each ticked row, both invoices are reloaded by the ids in the Tag. The first
                ' payment whose invoice is the newer one is pointed at the older invoice, and its
                ' note gets the older invoice's number.
                For Each i In oldocraviform.ListView1.CheckedItems
                    Dim arr() As String = CStr(i.Tag).Split(",")
                    orgavi = API_Avier_GetObjektFromID(CLng(arr(1)), True)
                    nyavi = API_Avier_GetObjektFromID(CLng(arr(0)), True)
                    For Each bg As Avisering.bgmaxbetalning In bgmaxcoll
                        If Not bg.avi Is Nothing Then
                            If bg.avi.id = nyavi.id Then
                                bg.avi = orgavi
                                bg.notering = orgavi.nr
                                borderlinechanges += 1
                                Exit For
                            End If
                        End If
                    Next
                Next
            End If
            oldocraviform.Dispose()
            oldocraviform = Nothing
        End If
        ' Disposes the dialog in the case where it was never shown.
        If Not oldocraviform Is Nothing Then oldocraviform.Dispose()

        ' Second pass: redirects already-paid payments and builds one list row per payment.
        For Each bg As Avisering.bgmaxbetalning In bgmaxcoll
            ' Keeps the invoice as matched on input, before any redirection below replaces bg.avi.
            bg.orgavi = bg.avi 'denna skickas med från itkändabet if-at kontroll
            'nedanstående kontrollerar att en avi innan vi lade in kollen för ocr som en extra kontroll av inbetalning föredrog
            If bg.redanbetald = True Then
                'kolla om det finns en annan obetald avi som är lika med eller större än detta beloppet
                sql = "SELECT * FROM Avier WHERE [Avi-ID] <> " & bg.avi.id & " AND [Avtals-ID]=" & bg.avi.avtal.ID & " AND Avier.[From] <> '" & bg.avi.from & "' AND Rest >= " & bg.avi.belopp.ToString(System.Globalization.CultureInfo.InvariantCulture) & " ORDER BY Avier.[From];"
                ' Unlike the first query, this one accepts invoices with any other start date,
                ' earlier or later, and still orders them oldest first. The loop walks the rows
                ' until it finds one that no payment in the file already points to.
                rs = New ADODB.Recordset
                rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                Do While rs.EOF = False
                    nyavi = API_Avier_GetObjektFromID(rs.Fields("Avi-ID").Value, True)
                    validatedisputepayment = False
                    For Each bg2 As Avisering.bgmaxbetalning In bgmaxcoll
                        If Not bg2.avi Is Nothing Then
                            If bg2.avi.id = nyavi.id Then
                                validatedisputepayment = True
                                Exit For
                            End If
                        End If
                    Next
                    ' On the first free candidate, the payment moves to that invoice and
                    ' ersattmedavi records the replacement. redanbetald is cleared, so the row
                    ' later shows "JA" instead of "Redan betald". If no candidate is free, the
                    ' payment stays unchanged.
                    If validatedisputepayment = False Then
                        bg.notering = nyavi.nr
                        bg.avi = nyavi
                        bg.ersattmedavi = nyavi
                        bg.redanbetald = False
                        borderlinechanges += 1
                        Exit Do
                    Else
                        rs.MoveNext()
                    End If
                Loop
                rs.Close()
                rs = Nothing
            End If

            dubbletter = 0

            ' First column: sender name with organisation number in parentheses, or a placeholder
            ' when the name is blank.
            If bg.betalningsavsändare.Namn.Trim <> "" Then
                i = ListView1.Items.Add(bg.betalningsavsändare.Namn & ", (" & bg.betalningsavsändare.Orgnummer & ")")
            Else
                i = ListView1.Items.Add("Namn saknas")
            End If
            ' Amount column; the running total feeds the optional sum row at the end.
            i.SubItems.Add(bg.inbetalt)
            totalinbetalt += bg.inbetalt
            ' With no reference, the channel code text is written into bg.ref itself, so the
            ' matching step below treats that text as a reference. A code outside 1 to 4 leaves
            ' ref empty and adds an empty cell.
            If bg.ref = "" Then 'Gör vi enligt VAX så länge
                If bg.kanalkod <> "" Then
                    If bg.kanalkod = "1" Then bg.ref = "Elektronisk betalning från bank."
                    If bg.kanalkod = "2" Then bg.ref = "Elektronisk betalning från LB."
                    If bg.kanalkod = "3" Then bg.ref = "Blankettinbetalning."
                    If bg.kanalkod = "4" Then bg.ref = "Autogiroinbetalning."
                    i.SubItems.Add(bg.ref)
                Else
                    i.SubItems.Add("Referens saknas")
                End If

            Else
                ' With a reference, the numbers of the invoices in totalinavicoll are appended,
                ' e.g. ref "123" with invoices 10 and 11 shows "123, 10, 11".
                If Not bg.totalinavicoll Is Nothing Then
                    Dim bginfo As String = bg.ref
                    If bg.totalinavicoll.Count > 0 Then
                        For Each avi1 As Avisering.avi In bg.totalinavicoll
                            bginfo &= ", " & avi1.nr
                        Next
                        i.SubItems.Add(bginfo)
                    Else
                        i.SubItems.Add(bg.ref)
                    End If
                Else
                    i.SubItems.Add(bg.ref)
                End If
            End If

            ' An unmatched payment with a reference is looked up by invoice number first and by
            ' OCR number only if that finds nothing. An invoice with a nonzero backad value is not
            ' accepted, so avcoll ends up holding zero or one invoice.
            If bg.ref.Trim <> "" And bg.avifunnen = False Then
                avcoll = New Avisering.AviCollection
                Dim avi As Avisering.avi = Nothing

                avi = API_Avier_GetObjektFromNr(bg.ref)
                If Not avi Is Nothing Then
                    If avi.backad = 0 Then
                        avcoll.Add(avi)
                    End If
                Else
                    avi = API_Avier_GetObjektFromOCRNr(bg.ref)
                    If Not avi Is Nothing Then
                        If avi.backad = 0 Then
                            avcoll.Add(avi)
                        End If
                    End If
                End If
                ' The candidate list is stored on the payment, where Button2 reads its count to
                ' decide how to let the user choose.
                bg.avicoll = avcoll
                If avcoll.Count > 1 Then
                    i.SubItems.Add("Finns flera!")
                    i.ForeColor = Color.Red
                ElseIf avcoll.Count = 1 Then
                    ' A single match becomes the payment's invoice, and Button1 is enabled once
                    ' any row has a match.
                    bg.avi = avcoll(0)
                    i.SubItems.Add("JA")
                    Button1.Enabled = True
                ElseIf avcoll.Count = 0 Then
                    i.SubItems.Add("NEJ")
                    i.ForeColor = Color.Red
                End If
            ElseIf bg.ref.Trim <> "" And bg.avifunnen = True Then
                ' "Redan betald" stays only when the redirection above found no free unpaid
                ' invoice.
                If bg.redanbetald Then
                    i.SubItems.Add("Redan betald")
                Else
                    i.SubItems.Add("JA")
                End If
                Button1.Enabled = True
            Else
                ' No reference at all: the row is marked as unmatched in red.
                i.SubItems.Add("NEJ")
                i.ForeColor = Color.Red
            End If
            i.SubItems.Add(bg.notering)
            ' The payment object in the Tag is what selection and Button2 read back.
            i.Tag = bg
        Next
        ' The spacer and total rows are added only for one configured company name. They carry no
        ' Tag, so selecting them clears selectedbgmax.
        If DalrorioMDI.progsetting.company = "Företaget AB" Then
            'Företaget vill ha summa inbetalt av OCR fil '110622
            i = ListView1.Items.Add("")
            i = ListView1.Items.Add("Summa inbetalt:")
            ' The total is formatted with thousand separators and no decimals, e.g. 12345.6 shows
            ' as 12,346.
            i.SubItems.Add(Format(totalinbetalt, "##,##0"))
        End If
        ' One message covers all redirections, however many there were.
        If borderlinechanges > 0 Then
            MsgBox("En eller flera betalningar i filen avsåg avier som redan är betalda." & nl & "Betalningen flyttades till en annan obetald avi med lika eller större restbelopp." & nl & "Ni ser vilken avi i kolumnen till höger.", MsgBoxStyle.Information, "Inläsning fil")
        End If
    End Sub
    ''' <summary>
    ''' Reuses the minahyresgäster form as an invoice picker for the selected payment and writes the
    ''' choice back into that payment and its row.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim frmsök As New minahyresgäster
        Dim nl As String = Chr(13) & Chr(10)
        Dim valdbgmax As Avisering.bgmaxbetalning
        Dim i As ListViewItem
        Dim avi As Avisering.avi
        valdbgmax = selectedbgmax
        ' This guard matters when the handler is reached with no selection; normally Button2 is
        ' disabled then.
        If valdbgmax Is Nothing Then
            MsgBox("Ni måste markera en avi.", MsgBoxStyle.Critical, "Fel")
            frmsök.Dispose()
            Exit Sub
        End If
        '<* Revizion 040701
        frmsök.Button2.Visible = False
        frmsök.Button3.Visible = False
        frmsök.Button4.Visible = False
        frmsök.Button6.Visible = False
        frmsök.Label1.Visible = True
        frmsök.Button5.Visible = True
        '*>
        If valdbgmax.avicoll.Count > 1 Then
            frmsök.Text = "Välj avi som betalningen avser"
            frmsök.Label1.Text = "Välj den avi som betalningen avser."
            frmsök.visaavicol()
            For Each avi In valdbgmax.avicoll
                i = frmsök.ListView1.Items.Add(avi.nr)
                i.SubItems.Add(avi.rest)
                i.SubItems.Add(avi.hyresgäst.Namn)
                i.SubItems.Add(avi.period)
                i.Tag = avi
            Next
            If frmsök.ShowDialog = DialogResult.OK Then
                If frmsök.ListView1.SelectedItems.Count > 0 Then
                    ' The chosen invoice replaces the payment's match, and column index 3 (the
                    ' match column built in visabgmax) is set to "JA" in black.
                    avi = frmsök.ListView1.SelectedItems(0).Tag
                    valdbgmax.avi = avi
                    ListView1.SelectedItems(0).Tag = valdbgmax
                    ListView1.SelectedItems(0).SubItems(3).Text = "JA"
                    ListView1.SelectedItems(0).ForeColor = Color.Black
                End If
            End If
            frmsök.Dispose()
            frmsök = Nothing
        ElseIf valdbgmax.avicoll.Count = 0 Then
            frmsök.Text = "Välj avi som betalningen avser"
            frmsök.visaavicol()
            Dim sql As String = ""
            Dim rs As ADODB.Recordset = Nothing
            If valdbgmax.ref.Trim <> "" Then
                frmsök.Label1.Text = "Sökning har skett på avi-referens '" & valdbgmax.ref & "'."
                ' Single quotes in the reference are doubled so they stay inside the SQL string
                ' literal.
                sql = "SELECT Avier.[Avi-ID], Avier.Rest, Avier.Avinummer FROM Avier WHERE (Avier.Rest >0 AND ((Avier.Avinummer) Like '%" & valdbgmax.ref.Replace("'", "''") & "%'));"
                rs = New ADODB.Recordset
                rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                Do While rs.EOF = False
                    avi = API_Avier_GetObjektFromID(rs.Fields("Avi-ID").Value, True)
                    If Not avi Is Nothing Then
                        i = frmsök.ListView1.Items.Add(avi.nr)
                        i.SubItems.Add(avi.rest)
                        i.SubItems.Add(avi.hyresgäst.Namn)
                        i.SubItems.Add(avi.period)
                        i.Tag = avi
                    End If
                    rs.MoveNext()
                Loop
                rs.Close()
                rs = Nothing

            ElseIf valdbgmax.betalningsavsändare.Namn.Trim <> "" Then
                Dim arr() As String = valdbgmax.betalningsavsändare.Namn.Split(" ")
                frmsök.Label1.Text = "Sökning har skett på '" & valdbgmax.betalningsavsändare.Namn & "'."
                sql = "SELECT Avier.[Avi-ID], Avier.Rest, Avier.Avinummer, Hyresgäster.Namn"
                sql = sql & " FROM (Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
                ' The whole sender name is matched against tenant names with quotes doubled, and
                ' this search does not filter on the remaining amount.
                sql = sql & " WHERE (((Hyresgäster.Namn) Like '%" & valdbgmax.betalningsavsändare.Namn.Replace("'", "''") & "%'));"
                rs = New ADODB.Recordset
                rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                Do While rs.EOF = False
                    avi = API_Avier_GetObjektFromID(rs.Fields("Avi-ID").Value, True)
                    If Not avi Is Nothing Then
                        i = frmsök.ListView1.Items.Add(avi.nr)
                        i.SubItems.Add(avi.rest)
                        i.SubItems.Add(avi.hyresgäst.Namn)
                        i.SubItems.Add(avi.period)
                        i.Tag = avi
                    End If
                    rs.MoveNext()
                Loop
                rs.Close()
                rs = Nothing
            ElseIf valdbgmax.inbetalt > 0 Then
                frmsök.Label1.Text = "Sökning har skett på avibeloppet " & valdbgmax.inbetalt & "."
                ' Exact match on the remaining amount, written with the invariant culture so the
                ' decimal separator is a point.
                sql = "SELECT Avier.[Avi-ID], Avier.Rest, Avier.Avinummer FROM Avier WHERE (Avier.Rest = " & valdbgmax.inbetalt.ToString(System.Globalization.CultureInfo.InvariantCulture) & ");"
                rs = New ADODB.Recordset
                rs.Open(sql, DalrorioMDI.connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                Do While rs.EOF = False
                    avi = API_Avier_GetObjektFromID(rs.Fields("Avi-ID").Value, True)
                    If Not avi Is Nothing Then
                        i = frmsök.ListView1.Items.Add(avi.nr)
                        i.SubItems.Add(avi.rest)
                        i.SubItems.Add(avi.hyresgäst.Namn)
                        i.SubItems.Add(avi.period)
                        i.Tag = avi
                    End If
                    rs.MoveNext()
                Loop
                rs.Close()
                rs = Nothing
            End If
            If frmsök.ShowDialog = DialogResult.OK Then
                If frmsök.ListView1.SelectedItems.Count > 0 Then
                    avi = frmsök.ListView1.SelectedItems(0).Tag
                    valdbgmax.avi = avi
                    ListView1.SelectedItems(0).Tag = valdbgmax
                    ListView1.SelectedItems(0).SubItems(3).Text = "JA"
                    ListView1.SelectedItems(0).ForeColor = Color.Black
                End If
            End If
            frmsök.Dispose()
            frmsök = Nothing
        End If
        ' When the payment had exactly one candidate, neither branch runs, no dialog is shown and
        ' the form is only disposed here.
        If Not frmsök Is Nothing Then frmsök.Dispose()
    End Sub
    Private Sub frmBGMAX_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Places Button1 and Button3 on either side of the form's centre with a 40 pixel gap
        ' between them.
        Button1.Left = Me.Width / 2 - 20 - Button1.Width
        Button3.Left = Me.Width / 2 + 20
        ' Keeps the list inside Panel3 with fixed margins; the same sizing runs when Panel3 itself
        ' resizes.
        ListView1.Width = Panel3.Width - 16
        ListView1.Height = Panel3.Height - 30
    End Sub

    Private Sub Panel3_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel3.Resize
        ListView1.Width = Panel3.Width - 16
        ListView1.Height = Panel3.Height - 30
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        selectedbgmax = Nothing
        ' Tag can be Nothing for the summary rows, which leaves nothing selected and Button2
        ' disabled.
        If ListView1.SelectedItems.Count > 0 Then selectedbgmax = ListView1.SelectedItems(0).Tag
    End Sub

    ''' <summary>
    ''' Copies each payment into an ocrbetalning for the report. avifunnen is recomputed from
    ''' whether an invoice is set now, so matches made by hand count, and ref is reported as the OCR
    ''' value.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim rep As New ocrreport
        Dim myocrbetalning As Avisering.ocrbetalning
        Dim myocrbetalningCollection As New Avisering.ocrbetalningCollection
        For Each mybg As Avisering.bgmaxbetalning In bgmaxcoll
            myocrbetalning = New Avisering.ocrbetalning
            myocrbetalning.avi = mybg.avi
            myocrbetalning.betalningsavsändare = mybg.betalningsavsändare
            myocrbetalning.avifunnen = False
            If Not myocrbetalning.avi Is Nothing Then
                myocrbetalning.avifunnen = True
            End If
            myocrbetalning.betaltext = mybg.betaltext
            myocrbetalning.bg = mybg.bg
            myocrbetalning.datum = mybg.datum
            myocrbetalning.inbetalt = mybg.inbetalt
            myocrbetalning.ocr = mybg.ref
            myocrbetalning.redanbetald = mybg.redanbetald
            myocrbetalningCollection.Add(myocrbetalning)
        Next

        rep.DataSource = myocrbetalningCollection
        ' The running assembly's version is passed to the report.
        rep.progversion = System.Reflection.Assembly.GetExecutingAssembly().GetName.Version.ToString
        rep.Run()
        Dim rp As New reports
        ' The finished report is handed to reports.SkrivRapport under the title "BGMAX-inläsning".
        rp.SkrivRapport(rep, "BGMAX-inläsning", 0)
        rep = Nothing
    End Sub

End Class
