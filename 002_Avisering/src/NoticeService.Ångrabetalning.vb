' Undoes or refunds a recorded payment row on a notice, working through ADODB recordsets on the
' shared DbConnection. It reads the chosen Avirader row, plus the row just before it when the
' row's Konto1 equals bokf.MO. It then shows the frmÅngrabetalning dialog with the summed amount
' and acts on the user's choice. A refund writes one new row with swapped accounts and the entered
' amount. An undo flags each original row as ångrad and writes a mirrored counter-row for it.
' Either way the notice's Rest in Avier is raised, the resident portal is updated when enabled,
' and ctrl_Betalning objects describing the reversal are returned.
Imports ADODB

Partial Public Class NoticeService
    ''' <summary>
    ''' Metoden hanterar funktionen Ångra betalning.
    ''' Den skriver in en rad som debet/kredit och de nödvändiga fält som behövs för att bokföra raden korrekt.
    ''' </summary>
    ''' <param name="avi">Avin som betalningen ska utföras för</param>
    ''' <param name="aviradid">Aviradens id som kollekterats som referens till vilken rad i avin som skall återbetalas.</param>
    ''' <param name="bokf">kontot som betalningen gäller. bankgiro eller är bokf för ett postkonto </param>
    ''' <returns>En kollektion med en ctrl_betalning vars värden anger inbetalningen.</returns>
    Function Ångrabetalning(ByVal avi As Notice, ByVal aviradid As Long, ByVal bokf As cl_skapa.BokfKto, ByRef återbetald As Boolean) As Collection
        Dim sqlsats As String = ""
        Dim Radset As Recordset
        Dim nl As String = vbCrLf
        Dim Meddtext As String = ""
        Dim seqRad As Recordset
        Dim åbelopp As Double = 0
        Dim BetalningsSätt As cl_skapa.betalningssätt = Nothing
        Dim frmÅngrabet As frmÅngrabetalning = New frmÅngrabetalning
        Dim Betkontrol As ctrl_Betalning
        Dim nycoll As Collection = New Collection
        Dim flerårmån As Boolean = False
        Dim åraviradid As Long = 0
        ' Defaults to today but is replaced by the first row's Datum when that row exists; the
        ' undo path dates every counter-row and ångraddatum with it, so reversals carry the
        ' original payment date.
        Dim datum As String = Date.Now.ToShortDateString.ToString
        sqlsats = "SELECT * FROM Avirader WHERE [Avirad-ID] = " & aviradid & ";"
        Radset = New ADODB.Recordset
        Radset.Open(sqlsats, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        If Radset.EOF = False Then
            ' A Konto1 equal to the MO account makes the payment span two rows, the partner being
            ' the row whose id is one lower. Example: aviradid 120 gives åraviradid 119.
            If Radset("Konto1").Value = bokf.MO Then
                flerårmån = True
                åraviradid = aviradid - 1
            End If
            åbelopp = Radset("Belopp1").Value
            datum = Radset("Datum").Value
        End If
        Radset.Close()
        Radset = Nothing
        ' For a depositionsavi the refund option is disabled, leaving only the undo choice.
        If avi.depositionsavi Then
            frmÅngrabet.RadioButton2.Enabled = False
        End If
        If flerårmån Then
            ' The partner row is read only to add its Belopp1 to the shown amount. Example: 300 on
            ' row 120 plus 200 on row 119 shows 500.
            sqlsats = "SELECT * FROM Avirader WHERE [Avirad-ID] = " & åraviradid & ";"
            Radset = New ADODB.Recordset
            Radset.Open(sqlsats, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If Radset.EOF = False Then
                åbelopp = åbelopp + Radset("Belopp1").Value
            End If
            Radset.Close()
            Radset = Nothing
        End If
        frmÅngrabet.progsetting = progsetting
        frmÅngrabet.Invoice = avi
        ' With stegversion above 1 the refund option and a disabled amount box are shown.
        ' Otherwise controls are moved up and the form shrinks by 26. MaxBox1.Tag keeps the
        ' original amount in both layouts.
        If progsetting.stegversion > 1 Then
            frmÅngrabet.RadioButton1.Text = "Jag vill ångra den senaste inbetalningen på " & Format(åbelopp, "##,##0") & " kr"
            frmÅngrabet.MaxBox1.Visible = True
            frmÅngrabet.Label1.Visible = True
            frmÅngrabet.RadioButton2.Visible = True
            frmÅngrabet.Label1.Enabled = False
            frmÅngrabet.MaxBox1.Enabled = False
            frmÅngrabet.MaxBox1.Text = åbelopp
            frmÅngrabet.MaxBox1.Tag = åbelopp
            frmÅngrabet.RadioButton1.TabIndex = 0
            frmÅngrabet.RadioButton2.TabIndex = 1
            frmÅngrabet.MaxBox3.TabIndex = 2
            frmÅngrabet.MaxBox1.TabIndex = 3
            frmÅngrabet.Button1.TabIndex = 4
            frmÅngrabet.Button2.TabIndex = 5
            frmÅngrabet.RadioButton1.Focus()
        Else
            frmÅngrabet.RadioButton1.Text = "Jag vill ångra den senaste inbetalningen på " & Format(åbelopp, "##,##0") & " kr"
            frmÅngrabet.Label11.Top = 52
            frmÅngrabet.MaxBox1.Text = åbelopp
            frmÅngrabet.MaxBox1.Tag = åbelopp
            frmÅngrabet.MaxBox3.Top = 68
            frmÅngrabet.Button1.Top = 158
            frmÅngrabet.Button2.Top = 158
            frmÅngrabet.Height = frmÅngrabet.Height - 26
        End If

        frmÅngrabet.ButtonX1.Visible = True
        ' Any result other than OK ends the method with Nothing and nothing written.
        If frmÅngrabet.ShowDialog = Windows.Forms.DialogResult.OK Then
            Try
                ' RadioButton2 selects the refund path, which returns on its own and never reaches
                ' the undo code below.
                If frmÅngrabet.RadioButton2.Checked Then
                    återbetald = True
                    ' detta block hanterar äterbetalning som sker som ren bokföringstransaktion
                    ' = positiv post debiterar bokföringskont och återbetalningskonto
                    åbelopp = CDbl(frmÅngrabet.MaxBox1.Text)
                    ' The original row is re-read only to copy its Avi-ID and its account,
                    ' cost-centre and Kostb fields into the new row.
                    sqlsats = "SELECT * FROM Avirader WHERE [Avirad-ID] = " & aviradid & ";"
                    Radset = New ADODB.Recordset
                    Radset.Open(sqlsats, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If Radset.EOF = False Then
                        ' Meddtext is filled before the writes so the Catch message can name the
                        ' notice and amount.
                        Meddtext = "Ett fel uppstod när betalningen skulle återbetalas." & nl & "Gäller avi " & avi.nr & " med belopp " & åbelopp & "."
                        sqlsats = "SELECT * FROM Avirader;"
                        seqRad = New ADODB.Recordset
                        seqRad.Open(sqlsats, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        ' Both amounts are the entered refund amount and each Konto/Kst/Kostb pair
                        ' is swapped, so the entry runs opposite to the payment. Unlike the undo
                        ' path it is dated today and flagged återbetald, and the original row is
                        ' not flagged ångrad.
                        seqRad.AddNew()
                        seqRad("Avi-ID").Value = Radset("Avi-ID").Value
                        seqRad("Datum").Value = Date.Now.ToShortDateString
                        seqRad("Belopp1").Value = åbelopp
                        seqRad("Konto1").Value = Radset("Konto2").Value
                        seqRad("Kst1").Value = Radset("Kst2").Value
                        seqRad("Kostb1").Value = Radset("Kostb2").Value
                        seqRad("Belopp2").Value = åbelopp
                        seqRad("Konto2").Value = Radset("Konto1").Value
                        seqRad("Kst2").Value = Radset("Kst1").Value
                        seqRad("Kostb2").Value = Radset("Kostb1").Value
                        seqRad("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                        ' SkapadAv stays 0 when no current user is set.
                        seqRad("SkapadAv").Value = 0
                        If Not (progsetting.CurrentUser Is Nothing) Then
                            seqRad("SkapadAv").Value = progsetting.CurrentUser.ID
                        End If
                        seqRad("Notering").Value = frmÅngrabet.MaxBox3.Text
                        seqRad("Journal").Value = 0
                        seqRad("ångrad").Value = 0
                        seqRad("återbetald").Value = 1
                        seqRad.Update()
                        seqRad.Close()
                        seqRad = Nothing

                        ' städa upp för att ängen centrala betalfunktioner skall ge fel
                        BetalningsSätt = New cl_skapa.betalningssätt
                        BetalningsSätt.namn = ""
                        ' The payment method name is the text of the first kontoplan account
                        ' matching the original Konto1, and stays empty when none matches.
                        For Each k As cl_skapa.konto In kontoplan
                            If k.konto = Radset("Konto1").Value Then
                                BetalningsSätt.namn = k.text
                                Exit For
                            End If
                        Next
                        BetalningsSätt.konto = Radset("Konto1").Value
                    End If
                    Radset.Close()
                    Radset = Nothing
                    ' minska avis rest och kolla om den är fullbetald
                    sqlsats = "SELECT * FROM Avier WHERE [Avi-ID] = " & avi.id & ";"
                    seqRad = New ADODB.Recordset
                    seqRad.Open(sqlsats, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If seqRad.EOF = False Then
                        ' Rest grows by the refunded amount, and Fullbetald is overwritten only
                        ' when the new Rest is above zero. Example: Rest 0 plus 500 gives 500, so
                        ' it is reset.
                        seqRad("Rest").Value = seqRad("Rest").Value + åbelopp
                        If seqRad("Rest").Value > 0 Then
                            seqRad("Fullbetald").Value = "____-__-__"
                        End If
                        ' Any exception from the portal update is caught and discarded, so the
                        ' Avier Update below still runs. Rest is formatted with the invariant
                        ' culture so the SQL text uses a dot decimal separator whatever the local
                        ' settings.
                        Try
                            If progsetting.boendeportal Then
                                If Not avi.avtal.Hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn = "" Then
                                    Dim boendeportalcl As cl_skapa.Class1 = New cl_skapa.Class1
                                    boendeportalcl.UppdateraBoendeportal("UPDATE Boendeportal_Avier SET Rest = " & Convert.ToString(seqRad.Fields("Rest").Value, System.Globalization.CultureInfo.InvariantCulture) & ", Fullbetald = '____-__-__' WHERE [Avi-ID] = " & avi.id & " AND [Kund-ID] = " & avi.avtal.Hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn, "")
                                End If
                            End If
                        Catch ex As Exception

                        End Try

                        seqRad.Update()
                    End If
                    seqRad.Close()
                    seqRad = Nothing
                    '------------------------
                    Betkontrol = New ctrl_Betalning
                    Betkontrol.Addbetsätt(BetalningsSätt)
                    Betkontrol.Setbetsätt(BetalningsSätt.namn)
                    Betkontrol.periodvisare = False
                    ' långperiod joins the period text with the year of avi.tom. CDate throws if
                    ' tom is not a date, which the outer Catch reports.
                    Betkontrol.långperiod = avi.period & ", " & CDate(avi.tom).Year.ToString
                    Betkontrol.avibelopp = avi.belopp
                    ' avi.rest is the in-memory value from before the refund, so the refunded
                    ' amount is added to match the Rest just written.
                    Betkontrol.avirest = avi.rest + åbelopp
                    Betkontrol.betalt = åbelopp
                    Betkontrol.avinr = avi.nr
                    Betkontrol.curravi = avi
                    Betkontrol.hyg = avi.hyresgäst
                    Betkontrol.hob = avi.hyresobjekt
                    Betkontrol.anteckning = frmÅngrabet.MaxBox3.Text.Trim
                    Betkontrol.ångrad = True
                    Betkontrol.samavier = New Collection
                    Betkontrol.ångraddatum = Date.Now.ToShortDateString.ToString
                    nycoll.Add(Betkontrol) '> returnbetalningarna
                    Return nycoll
                End If
                åbelopp = 0
                återbetald = False
                ' åraviradid is nonzero only when the MO check above set it, so both halves of a
                ' split payment are undone together.
                If åraviradid <> 0 Then
                    sqlsats = "SELECT * FROM Avirader WHERE [Avirad-ID] = " & aviradid & " OR [Avirad-ID] = " & åraviradid & ";"
                Else
                    sqlsats = "SELECT * FROM Avirader WHERE [Avirad-ID] = " & aviradid & ";"
                End If
                Radset = New ADODB.Recordset
                Radset.Open(sqlsats, DbConnection, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                ' The first pass checks every selected row for ångrad before any row is changed.
                While Radset.EOF = False
                    If Radset("ångrad").Value = 1 Then
                        MsgBox("Ni har redan ångrat den senaste betalningen för denna avi." & nl & "Ångra betalning går bara att utföra en gång.", MsgBoxStyle.Exclamation, "Ångra betalning")
                        Radset.Close()
                        Return Nothing
                    End If
                    Radset.MoveNext()
                End While
                ' The BOF test skips rewinding an empty set. With no rows, nothing is written,
                ' Rest gains 0 and an empty collection is returned.
                If Radset.BOF = False Then Radset.MoveFirst()
                While Radset.EOF = False
                    ' A row already flagged ångrad stops the whole undo with a message, and
                    ' Nothing is returned. All rows are checked above before any is changed.
                    If Radset("ångrad").Value = 1 Then
                        MsgBox("Ni har redan ångrat den senaste betalningen för denna avi." & nl & "Ångra betalning går bara att utföra en gång.", MsgBoxStyle.Exclamation, "Ångra betalning")
                        Radset.Close()
                        Return Nothing
                    End If
                    ' The original row is flagged and saved before its counter-row is inserted, so
                    ' a failed insert still leaves it marked ångrad.
                    Radset("sapåverkan").Value = 0
                    Radset("ångrad").Value = 1
                    Radset.Update()
                    åbelopp = åbelopp + Radset("Belopp1").Value
                    Meddtext = "Ett fel uppstod när betalningen skulle ångras." & nl & "Gäller avi " & avi.nr & " med belopp " & Radset("Belopp1").Value & "."
                    sqlsats = "SELECT * FROM Avirader;"
                    seqRad = New ADODB.Recordset
                    seqRad.Open(sqlsats, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    ' The counter-row mirrors the original: Belopp1 takes the original Belopp2 and
                    ' each account pair swaps. Example: Konto1 A, Konto2 B becomes Konto1 B,
                    ' Konto2 A. It is flagged ångrad too, so selecting it later hits the check
                    ' above.
                    seqRad.AddNew()
                    seqRad("Avi-ID").Value = Radset("Avi-ID").Value
                    seqRad("Datum").Value = datum
                    seqRad("Belopp1").Value = Radset("Belopp2").Value
                    seqRad("Konto1").Value = Radset("Konto2").Value
                    seqRad("Kst1").Value = Radset("Kst2").Value
                    seqRad("Kostb1").Value = Radset("Kostb2").Value
                    seqRad("Belopp2").Value = Radset("Belopp1").Value
                    seqRad("Konto2").Value = Radset("Konto1").Value
                    seqRad("Kst2").Value = Radset("Kst1").Value
                    seqRad("Kostb2").Value = Radset("Kostb1").Value
                    seqRad("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                    seqRad("SkapadAv").Value = 0
                    If Not (progsetting.CurrentUser Is Nothing) Then
                        seqRad("SkapadAv").Value = progsetting.CurrentUser.ID
                    End If
                    seqRad("Notering").Value = frmÅngrabet.MaxBox3.Text
                    seqRad("Journal").Value = 0
                    seqRad("ångrad").Value = 1
                    seqRad.Update()
                    seqRad.Close()

                    ' städa upp för att ängen centrala betalfunktioner skall ge fel
                    BetalningsSätt = New cl_skapa.betalningssätt
                    BetalningsSätt.namn = ""
                    For Each k As cl_skapa.konto In kontoplan
                        ' The same kontoplan lookup as in the refund path names the payment method
                        ' after this row's Konto1.
                        If k.konto = Radset("Konto1").Value Then
                            BetalningsSätt.namn = k.text
                            Exit For
                        End If
                    Next
                    BetalningsSätt.konto = Radset("Konto1").Value
                    Betkontrol = New ctrl_Betalning
                    Betkontrol.Addbetsätt(BetalningsSätt)
                    Betkontrol.Setbetsätt(BetalningsSätt.namn)
                    Betkontrol.periodvisare = False
                    Betkontrol.långperiod = avi.period & ", " & CDate(avi.tom).Year.ToString
                    Betkontrol.avibelopp = avi.belopp
                    ' avirest adds only this row's Belopp1, not a running total. Example: Rest 0
                    ' with rows of 300 and 200 gives controls showing 300 and 200, while Avier
                    ' Rest ends at 500.
                    Betkontrol.avirest = avi.rest + Radset("Belopp1").Value
                    Betkontrol.betalt = Radset("Belopp1").Value
                    Betkontrol.avinr = avi.nr
                    Betkontrol.curravi = avi
                    Betkontrol.hyg = avi.hyresgäst
                    Betkontrol.hob = avi.hyresobjekt
                    Betkontrol.anteckning = frmÅngrabet.MaxBox3.Text.Trim
                    Betkontrol.ångrad = True
                    Betkontrol.ångraddatum = datum
                    nycoll.Add(Betkontrol) '> returnbetalningarna
                    Radset.MoveNext()
                End While
                Radset.Close()
                Radset = Nothing
                sqlsats = "SELECT * FROM Avier WHERE [Avi-ID] = " & avi.id & ";"
                seqRad = New ADODB.Recordset
                seqRad.Open(sqlsats, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If seqRad.EOF = False Then
                    ' Rest grows by the sum of every undone Belopp1. Fullbetald is overwritten
                    ' whenever the result is nonzero, negative included, unlike the refund path.
                    ' Example: Rest -100 plus 50 gives -50, which resets it here.
                    seqRad("Rest").Value = seqRad("Rest").Value + åbelopp
                    If seqRad("Rest").Value <> 0 Then
                        seqRad("Fullbetald").Value = "____-__-__"
                    End If
                    Try
                        If progsetting.boendeportal Then
                            If Not avi.avtal.Hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn = "" Then
                                Dim boendeportalcl As cl_skapa.Class1 = New cl_skapa.Class1
                                ' Same portal update as in the refund path; its failures are
                                ' likewise ignored before the local Update.
                                boendeportalcl.UppdateraBoendeportal("UPDATE Boendeportal_Avier SET Rest = " & Convert.ToString(seqRad.Fields("Rest").Value, System.Globalization.CultureInfo.InvariantCulture) & ", Fullbetald = '____-__-__' WHERE [Avi-ID] = " & avi.id & " AND [Kund-ID] = " & avi.avtal.Hyresobjekt.Fastighet.Ägare.boendeportal_användarnamn, "")
                            End If
                        End If
                    Catch ex As Exception

                    End Try

                    seqRad.Update()
                End If
                seqRad.Close()
                seqRad = Nothing
                ' Returns one ctrl_Betalning per undone row, so a split payment yields two.
                Return nycoll
            Catch ex As Exception
                ' Meddtext is empty if the failure came before it was set. Rows already written by
                ' this call are not rolled back.
                MsgBox(Meddtext & nl & nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                Return Nothing
            End Try
        Else

            ' Cancelling the dialog returns Nothing without any database change.
            Return Nothing
        End If
    End Function
End Class
