' Reverses a billed notice, and optionally the notices co-billed with it, by adding mirrored rows
' rather than editing the original ones, after the user confirms a reversal date and a note in a
' dialog. With tabortbackadeavier set and skrivjournalerdirekt off, a notice that still has rows
' with no payment, refund, undo, credit or journal mark is deleted instead, together with its
' journal and e-mail rows, and the function returns False. Otherwise each notice in AVIcoll gets
' swapped Avirader rows and either reversing AJ2 lines plus one negated AJ1 row, or negated copies
' of its existing AJ1 and AJ2 rows when periodization applies. It is then marked reversed with
' Rest 0, and its contract's Aviserafrom moves back for 6- and 12-month intervals. Writes made
' after the autogiro cleanup run in an ADO transaction unless progsetting.SQL is set, and True is
' returned only after that commit point.
Imports ADODB
Imports GrapeCity.ActiveReports
Imports GrapeCity.ActiveReports.Export.Pdf
Imports GrapeCity.ActiveReports.Document.Section
Imports GrapeCity.ActiveReports.Document

Partial Public Class NoticeService


    '***********************************************
    'rutin som backar aviseringen som angivits
    '***********************************************
    Function BackaAvi(ByRef avin As Notice, ByVal conn1 As ADODB.Connection, ByVal bokf1 As cl_skapa.BokfKto, kontoplan As cl_skapa.KontoColl) As Boolean

        ' SummaHyra and SummaMoms are reset for each notice in the loop. They collect the reversed
        ' HF and MO amounts that feed the single negated AJ1 row of the non-periodized path. In
        ' the periodized path no AJ2 branch runs, so they stay 0.
        Dim SummaHyra As Double, SummaMoms As Double
        Dim strSQL As String = ""
        Dim rs As ADODB.Recordset
        ' cr is a carriage return plus line feed, used only to break lines in the message boxes.
        Dim cr As String = Chr(13) & Chr(10)
        ' found records whether the delete-instead query removed any row, and so decides between
        ' deleting the notice outright and falling through to the reversal.
        Dim found As Boolean = False
        Dim AVIcoll As AviCollection
        Dim rs2 As ADODB.Recordset
        ' tf2 starts True and is cleared after the first reversal row is written. Because it lives
        ' outside the notice loop, only one Avirader row in the whole call, co-billed notices
        ' included, carries the user's note.
        Dim tf2 As Boolean = True
        Dim rs3 As ADODB.Recordset
        Dim aviTmp As Notice = Nothing
        ' The dialog supplies the reversal date and the note. It is disposed on both the OK path,
        ' after its values are copied, and the cancel path.
        Dim frmbacka As New frmBackaavi
        Dim b As backning
        ' LastAJnr is the journal number written to every new journal row when
        ' skrivjournalerdirekt is set and AJIJval is not 2. It is filled only when AJIJval is at
        ' most 1; otherwise it keeps its empty start value.
        Dim LastAJnr As String = "", Concatsubs As Boolean = False
        ' brufbacka selects the periodized reversal, which copies and negates the notice's
        ' existing AJ1 and AJ2 rows instead of building new AJ2 lines from Avirader. It is decided
        ' once from the main notice and then applies to co-billed notices too.
        Dim brufbacka As Boolean = False
        Dim bokf As cl_skapa.BokfKto
        ' i counts AJ2 rows in the periodized path. It is declared here, once per call, and is
        ' only ever increased.
        Dim i As Integer = 0
        ' Skomplettering stays No unless the co-billed question is asked and answered Yes. Its
        ' value decides both the cleanup of co-billed notices in the delete-instead path and
        ' whether they are added to AVIcoll for reversal.
        Dim Skomplettering As DialogResult = DialogResult.No
        ' transStartad lets the Catch block roll back only when BeginTrans actually ran. An error
        ' before that point has no transaction to undo.
        Dim transStartad As Boolean = False

        'bestäm vilket bokföringskontoobjekt som ska användas vid backningstransaktionen
        If progsetting.AJIJval <= 1 Then
            ' The number is read once, before any write, so every journal row of this call that
            ' uses LastAJnr gets the same value.
            LastAJnr = LastAvijournalnr() 'hämtar alltid det högsta AJ-nr:t i databasen.
        End If
        ' With egenkontoplan set, the accounts of the property owner decide which rows count as HF
        ' and MO; otherwise the passed-in bokf1 is used. The choice affects only the Ordning
        ' values and the two sums.
        If progsetting.egenkontoplan Then
            'egen kontoplan enlig bas-kontoplan
            bokf = avin.hyresobjekt.Fastighet.Ägare.bokföringskonton
        Else
            'programmets kontoplan
            bokf = bokf1
        End If


        ' The reversal date defaults to the notice's from value. CDate raises an error here if
        ' that value cannot be read as a date, and this line is outside the Try block.
        frmbacka.Backadatum.Value = CDate(avin.from)

        frmbacka.BackColor = progsetting.col2
        frmbacka.Button1.BackColor = progsetting.col1
        frmbacka.Button2.BackColor = progsetting.col1

        'läggg till avin i AVI-Collection
        AVIcoll = New AviCollection

        ' Everything below runs only when the user confirms with OK. On cancel the form is
        ' disposed and the function ends without a Return, so it yields False, the Boolean
        ' default.
        If frmbacka.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The main notice is always the first entry of AVIcoll, and co-billed notices are
            ' appended later. The loop therefore reverses the main notice first, and if it has
            ' rows the note lands on one of them.
            AVIcoll.Add(avin)

            'skapa backningsobjekt för avin
            b = New backning
            b.avi = avin
            ' b.datum is text in the current culture's short date format. That same text is
            ' written to every Datum column and to Fullbetald, and is passed to GörOmDatum for the
            ' period.
            b.datum = frmbacka.Backadatum.Value.ToShortDateString.ToString
            ' MaxBox1 is cast to TextBox so its text can be read. The trimmed note is later
            ' written to the first reversal row only.
            b.notering = CType(frmbacka.MaxBox1, System.Windows.Forms.TextBox).Text.Trim
            ' The values are copied out before the form is disposed, so nothing below may touch
            ' frmbacka again.
            frmbacka.Dispose()

            'kontrollera om avin har samaviserade avier och om denne ska backas med
            If avin.harsamaviseradavier And progsetting.stegversion > 1 Then
                ' Asked only when the notice has co-billed notices and stegversion is above 1;
                ' otherwise Skomplettering stays No. On Yes the co-billed notices are deleted with
                ' the notice in the delete-instead branch, or else reversed with it.
                Skomplettering = MsgBox("Avin har samaviserade avier." & cr & cr & "Vill Ni backa de samaviserade avierna också?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Backa samaviserade avier")
            End If

            ' classnew1 is used only for GörOmDatum, which turns a date into the ÅÅÅÅMM period
            ' text stored on AJ1 rows.
            Dim classnew1 As New cl_skapa.Class1
            ' The contract's interval in months is matched against the periodize setting for that
            ' interval. For example, a 12-month contract with periodiseraårsavier set takes the
            ' periodized path, while a 12-month contract without that setting, or any 1-month
            ' contract, takes the ordinary one.
            If b.avi.avtal.Avisätt.Månader = 6 And progsetting.periodiserahalvårsavier Then
                brufbacka = True 'sätter en flagga om vi använder halvååsperiodisering
            ElseIf b.avi.avtal.Avisätt.Månader = 12 And progsetting.periodiseraårsavier Then
                brufbacka = True 'sätter en flagga om vi använder året om periodisering
            ElseIf b.avi.avtal.Avisätt.Månader = 3 And progsetting.periodiserakvartalsavier Then
                brufbacka = True 'sätter en flagga om vi använder kvartalsperiodisering
            End If
            ' The Try covers all database work. On any exception the Catch shows the error, rolls
            ' back only if a transaction was begun, and returns False.
            Try
                'skapa transaktion
                If DbConnection Is Nothing Then
                    DbConnection = conn1
                End If
                ''''''''''''''''''''''''''''''''''
                If progsetting.skrivjournalerdirekt Then
                    '' NOLL stället AJ-posterna. :-)
                    strSQL = "SELECT * FROM AJ1"
                    ' With skrivjournalerdirekt set, every row of AJ1 and AJ2 is deleted, not only
                    ' this notice's rows. The delete-instead check is also skipped, so the notice
                    ' always goes on to the reversal.
                    rs2 = New ADODB.Recordset
                    ' The dynamic cursor with optimistic locking allows deletes through the
                    ' recordset. Delete removes the current row and MoveNext steps past it; every
                    ' delete loop in this method follows this pattern.
                    rs2.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    While Not rs2.EOF
                        rs2.Delete(AffectEnum.adAffectCurrent)
                        rs2.MoveNext()
                    End While
                    ' Each recordset is closed and released before the variable is reused for the
                    ' next table.
                    rs2.Close()
                    rs2 = Nothing
                    ' AJ2
                    strSQL = "SELECT * FROM AJ2"
                    rs2 = New ADODB.Recordset
                    rs2.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    While Not rs2.EOF
                        rs2.Delete(AffectEnum.adAffectCurrent)
                        rs2.MoveNext()
                    End While
                    rs2.Close()
                    rs2 = Nothing
                Else
                    ''''''''''''''''''''''''''''''''''
                    'Istället hanterar vi en tom avi, varvid den tas bort, istället för backas.
                    If progsetting.tabortbackadeavier Then
                        found = False
                        ' Only rows with no payment, refund, undo, credit or journal mark match,
                        ' and they are deleted in the same pass that finds them. If at least one
                        ' existed, found becomes True and the notice is removed instead of
                        ' reversed. A notice with none falls through to the reversal untouched.
                        strSQL = "SELECT * FROM Avirader WHERE [Avi-ID] = " & b.avi.id & " AND Betalning = 0 AND återbetald = 0 AND Ångrad = 0 And Kreditering = 0 AND Journal = 0 ORDER BY [Avirad-ID];"

                        rs = New ADODB.Recordset
                        rs.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        While Not rs.EOF
                            found = True
                            rs.Delete()
                            rs.MoveNext()
                        End While
                        rs.Close()
                        rs = Nothing
                        If found = True Then

                            ' The notice row, its e-mail rows and its AJ2 and AJ1 rows are deleted
                            ' only when open rows were found. These deletes run before BeginTrans,
                            ' so the rollback in the Catch does not restore them.
                            strSQL = "SELECT * FROM Avier WHERE [Avi-ID] = " & b.avi.id & ";"
                            rs = New ADODB.Recordset
                            rs.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            While Not rs.EOF
                                rs.Delete()
                                rs.MoveNext()
                            End While
                            rs.Close()
                            rs = Nothing

                            If True Then
                                ' All EpostAvier rows of the notice are removed here, whereas the
                                ' reversal path removes only the first one.
                                strSQL = "SELECT * FROM EpostAvier WHERE [Avi-ID] = " & b.avi.id & ";"
                                rs = New ADODB.Recordset
                                rs.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                While Not rs.EOF
                                    rs.Delete()
                                    rs.MoveNext()
                                End While
                                rs.Close()
                                rs = Nothing

                            End If


                            ' AJ2 rows are deleted before AJ1 rows. Both are matched only by
                            ' Avi-ID, so journal rows of the notice go whatever their other
                            ' columns hold.
                            strSQL = "SELECT * FROM AJ2 WHERE [Avi-ID] = " & b.avi.id & ";"
                            rs = New ADODB.Recordset
                            rs.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            While Not rs.EOF
                                rs.Delete()
                                rs.MoveNext()
                            End While
                            rs.Close()
                            rs = Nothing

                            strSQL = "SELECT * FROM AJ1 WHERE [Avi-ID] = " & b.avi.id & ";"
                            rs = New ADODB.Recordset
                            rs.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            While Not rs.EOF
                                rs.Delete()
                                rs.MoveNext()
                            End While
                            rs.Close()
                            rs = Nothing

                            ''''''''''''''''''''''''''''''''
                            'reglera aviseringsdatumet - backa månadsaviseringen ett snäpp.
                            ''''''''''''''''''''''''''''''''
                            If avin.avtal.Avisätt.Månader = 12 Or avin.avtal.Avisätt.Månader = 6 Then
                                ' Only 6- and 12-month contracts have Aviserafrom moved back, by
                                ' exactly one interval. A 12-month contract moves back one year,
                                ' while 1- and 3-month contracts are left as they are.
                                strSQL = "SELECT * FROM Avtal WHERE [Avtals-ID] = " & avin.avtal.ID & ";"
                                rs = New ADODB.Recordset
                                rs.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                If Not rs.EOF Then

                                    ' A value that cannot be converted to a date, or a failing
                                    ' Update, is swallowed here and does not stop the deletion.
                                    ' The in-memory contract date is set before Update is called.
                                    Try
                                        rs.Fields("Aviserafrom").Value = CDate(rs.Fields("Aviserafrom").Value).AddMonths(-1 * avin.avtal.Avisätt.Månader)
                                        avin.avtal.Aviserafrom = rs.Fields("Aviserafrom").Value
                                        rs.Update()
                                    Catch ex As Exception
                                    End Try
                                End If
                                rs.Close()
                                rs = Nothing
                            End If


                            'backa eventuella samaviserade avier samt ta bort felkreditering.
                            If Skomplettering = DialogResult.Yes Then
                                ' quid and tid hold the current co-billed notice's ID and contract
                                ' ID for the nested queries.
                                Dim quid As Int64 = 0
                                Dim tid As Int64 = 0
                                ' Co-billed notices point to the main notice through
                                ' Samaviseradmed. Each is added to the collection and put through
                                ' the same deletion rule, decided per notice by found. Their
                                ' autogiro rows are deleted as well, and their contract date moves
                                ' back by the main notice's interval. This branch always returns
                                ' before the reversal loop.
                                strSQL = "SELECT Avier.[Avi-ID], Avier.[Avtals-ID], Avier.Samaviseradmed FROM Avier WHERE (((Avier.Samaviseradmed)=" & avin.id & "));"
                                ' rs walks the co-billed notices while rs2 does all the nested
                                ' work, so the position of the outer cursor is never disturbed.
                                rs = New ADODB.Recordset
                                rs.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                While Not rs.EOF

                                    AVIcoll.Add(API.API_Avier_GetObjektFromID(CLng(rs.Fields("Avi-ID").Value)))

                                    ' found is reset for each co-billed notice, so the main
                                    ' notice's result does not carry over. A co-billed notice
                                    ' without open rows is left entirely in place.
                                    found = False
                                    quid = rs.Fields("Avi-ID").Value
                                    tid = rs.Fields("Avtals-ID").Value

                                    strSQL = "SELECT * FROM Avirader WHERE [Avi-ID] = " & quid & " AND Betalning = 0 AND återbetald = 0 AND Ångrad = 0 And Kreditering = 0 AND Journal = 0 ORDER BY [Avirad-ID];"
                                    rs2 = New ADODB.Recordset
                                    rs2.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                    While Not rs2.EOF
                                        found = True
                                        rs2.Delete()
                                        rs2.MoveNext()
                                    End While
                                    rs2.Close()
                                    rs2 = Nothing
                                    If found = True Then

                                        strSQL = "SELECT * FROM Avier WHERE [Avi-ID] = " & quid & ";"
                                        rs2 = New ADODB.Recordset
                                        rs2.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                        While Not rs2.EOF
                                            rs2.Delete()
                                            rs2.MoveNext()
                                        End While
                                        rs2.Close()
                                        rs2 = Nothing

                                        strSQL = "SELECT * FROM EpostAvier WHERE [Avi-ID] = " & quid & ";"
                                        rs2 = New ADODB.Recordset
                                        rs2.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                        While Not rs2.EOF
                                            rs2.Delete()
                                            rs2.MoveNext()
                                        End While
                                        rs2.Close()
                                        rs2 = Nothing


                                        strSQL = "SELECT * FROM AJ2 WHERE [Avi-ID] = " & quid & ";"
                                        rs2 = New ADODB.Recordset
                                        rs2.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                        While Not rs2.EOF
                                            rs2.Delete()
                                            rs2.MoveNext()
                                        End While
                                        rs2.Close()
                                        rs2 = Nothing

                                        strSQL = "SELECT * FROM AJ1 WHERE [Avi-ID] = " & quid & ";"
                                        rs2 = New ADODB.Recordset
                                        rs2.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                        While Not rs2.EOF
                                            rs2.Delete()
                                            rs2.MoveNext()
                                        End While
                                        rs2.Close()
                                        rs2 = Nothing

                                        strSQL = "SELECT * FROM Autogiroavier WHERE [Avi-ID] = " & quid & ";"
                                        rs2 = New ADODB.Recordset
                                        rs2.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                        While Not rs2.EOF
                                            rs2.Delete()
                                            rs2.MoveNext()
                                        End While
                                        rs2.Close()
                                        rs2 = Nothing


                                        If avin.avtal.Avisätt.Månader = 12 Or avin.avtal.Avisätt.Månader = 6 Then
                                            strSQL = "SELECT * FROM Avtal WHERE [Avtals-ID] = " & tid & ";"
                                            rs2 = New ADODB.Recordset
                                            rs2.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                            If Not rs2.EOF Then
                                                Try
                                                    rs2.Fields("Aviserafrom").Value = CDate(rs2.Fields("Aviserafrom").Value).AddMonths(-1 * avin.avtal.Avisätt.Månader)
                                                    ' tid is compared with avin's contract ID so that
                                                    ' avin's in-memory Aviserafrom changes only when the
                                                    ' co-billed notice shares its contract. Other
                                                    ' contracts change only in the database.
                                                    If tid = avin.avtal.ID Then
                                                        avin.avtal.Aviserafrom = rs2.Fields("Aviserafrom").Value
                                                    End If
                                                    rs2.Update()
                                                Catch ex As Exception
                                                End Try
                                            End If
                                            rs2.Close()
                                            rs2 = Nothing
                                        End If
                                    End If

                                    ' The outer cursor moves on only after all nested work for the
                                    ' current co-billed notice has finished.
                                    rs.MoveNext()
                                End While
                                rs.Close()
                                rs = Nothing
                            End If

                            ' The wording depends only on the user's answer, not on how many
                            ' co-billed notices were actually deleted.
                            If Skomplettering = DialogResult.Yes Then
                                MsgBox("Klart!" & cr & cr & "Enligt inställningar togs avierna bort istället för backades, då de ej var journalförd.", MsgBoxStyle.Information, "Backa avier")
                            Else
                                MsgBox("Klart!" & cr & cr & "Enligt inställningar togs avin bort istället för backades, då den ej var journalförd.", MsgBoxStyle.Information, "Backa avi")
                            End If
                            ' False is returned even though the removal succeeded, so callers see
                            ' the same result as for a cancel or an error. The in-memory avin
                            ' object is not cleared.
                            Return False 'GÅ TILL SLUTKOD BORTSETT FRÅN ETT RET i funktionen.
                        End If
                    End If
                End If

                'backa eventuella samaviserade avier med avin
                If Skomplettering = DialogResult.Yes Then
                    ' The parameterized command finds co-billed notices through their
                    ' Samaviseradmed link to avin.id. This step runs whenever the delete-instead
                    ' path was not taken: its setting is off, skrivjournalerdirekt is on, or the
                    ' notice had no open rows.
                    Dim cmd As New ADODB.Command
                    cmd.ActiveConnection = DbConnection
                    cmd.CommandText = "SELECT [Avi-ID] FROM Avier WHERE Samaviseradmed = ?;"
                    cmd.Parameters.Append(cmd.CreateParameter("id", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, , avin.id))
                    rs = New ADODB.Recordset
                    rs.Open(cmd, , CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    While Not rs.EOF
                        ' Each co-billed notice is loaded by ID and appended after the main
                        ' notice, in the order the query returns them.
                        AVIcoll.Add(API.API_Avier_GetObjektFromID(CLng(rs.Fields("Avi-ID").Value)))
                        rs.MoveNext()
                    End While
                    rs.Close()
                    rs = Nothing
                End If

                ''''''''''''''''''''''''''''''''''''
                'backning av själva avi-objektet
                ''''''''''''''''''''''''''''''''''
                'ta bort alla skickade autogiroaviseringar
                strSQL = "SELECT * FROM Autogiroavier WHERE [Avi-ID] = " & b.avi.id & ";"
                ' The main notice's autogiro rows are deleted before the transaction begins, so a
                ' rollback does not bring them back. On this path co-billed notices keep their
                ' autogiro rows.
                rs = New ADODB.Recordset
                rs.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                While Not rs.EOF
                    rs.Delete()
                    rs.MoveNext()
                End While
                rs.Close()
                rs = Nothing
                '''''''''''''''''''''''''''''''''''
                'transaktionen'
                '''''''''''''''''''''''''''''''''''
                If progsetting.SQL = False Then
                    ' With progsetting.SQL False, the connection transaction covers every write
                    ' from here to CommitTrans. With it True, no transaction is started and each
                    ' write is final as soon as it is made.
                    DbConnection.BeginTrans()
                    transStartad = True
                End If

                For Each avix As Notice In AVIcoll 'likformade, men förekommer flera ggr. med originalavi och dess samaviserade avier.
                    ' The sums start at zero for each notice, so each AJ1 row holds only its own
                    ' notice's amounts, while brufbacka, the interval and the note flag still come
                    ' from the main notice.
                    SummaHyra = 0
                    SummaMoms = 0

                    'Om en Samaviserad avi läggs till 
                    If progsetting.stegversion > 1 Then
                        Try
                            ' With stegversion above 1, deposits linked to the notice are unlinked
                            ' by setting their Avi-ID to 0. An error here is swallowed and does
                            ' not abort the reversal.
                            DbConnection.Execute("UPDATE Deposition SET [Avi-ID] = 0 WHERE ([Avi-ID] = " & avix.id & ")")
                        Catch ex As Exception
                        End Try
                    End If


                    '''''''''''''''''''''''''''''''''''
                    ''''''''BEGIN AVIRADEN''''''''''''
                    '''''''''''''''''''''''''''''''''''
                    'öppna en recordset för ajf:en med all ingående info
                    strSQL = "SELECT * FROM AJ2"
                    ' rs3 is opened on the whole AJ2 table only to append reversing lines, and is
                    ' closed after the row loop.
                    rs3 = New ADODB.Recordset
                    rs3.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                    Dim maxavirad As Long = 0
                    '''''''''''''''raderna i konteringsraderna'''''''''''
                    'läs upp den sista raden för aktuell avi

                    strSQL = "SELECT * FROM Avirader WHERE [Avi-ID] = " & avix.id & " AND Betalning = 0 AND återbetald = 0 AND Ångrad = 0 And Kreditering = 0 And återbetald = 0 ORDER BY [Avirad-ID] DESC;"
                    ' Reading the highest matching Avirad-ID first bounds the later query, so
                    ' reversal rows appended to Avirader through rs2 cannot reach the dynamic
                    ' cursor and be reversed again. If no row matches, maxavirad stays 0 and
                    ' nothing is reversed for this notice. Unlike the delete-instead filter,
                    ' journalled rows are included.
                    rs = New ADODB.Recordset
                    rs.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If Not rs.EOF Then
                        maxavirad = rs.Fields("Avirad-ID").Value 'h.a.v. det högsta AR-id-nr
                    End If
                    rs.Close()
                    rs = Nothing

                    'hämta aktuella avins konteringsrader
                    strSQL = "SELECT * FROM Avirader WHERE [Avi-ID] = " & avix.id & " AND [Avirad-ID] <= " & maxavirad & " AND återbetald = 0 AND Betalning = 0 AND Ångrad = 0 And Kreditering = 0 And återbetald = 0 ORDER BY [Avirad-ID];"
                    ' The rows are walked in ascending ID order, with the same filter as above
                    ' plus the ID cap.
                    rs = New ADODB.Recordset
                    rs.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                    'spara backade konteringsrader
                    'öppna en recordset för avin' konteringsrader och transaktionraden (för backningen)
                    strSQL = "SELECT * FROM Avirader;"
                    ' rs2 is opened on the full Avirader table only to append the reversal rows.
                    rs2 = New ADODB.Recordset
                    rs2.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    'här vänder vi alla värden för alla avins rader
                    While Not rs.EOF
                        'lägg till ny rad för backningsraden på avin
                        rs2.AddNew()
                        'tilldela värden
                        'kopiera allt som finns i backningsraden
                        rs2.Fields("Avi-ID").Value = rs.Fields("Avi-ID").Value
                        rs2.Fields("Datum").Value = b.datum
                        'vänd belopps- och momsvärden
                        rs2.Fields("Belopp1").Value = rs.Fields("Belopp2").Value
                        rs2.Fields("Konto1").Value = rs.Fields("Konto2").Value
                        rs2.Fields("Kst1").Value = rs.Fields("Kst2").Value
                        rs2.Fields("Kostb1").Value = rs.Fields("Kostb2").Value
                        rs2.Fields("Belopp2").Value = rs.Fields("Belopp1").Value
                        rs2.Fields("Konto2").Value = rs.Fields("Konto1").Value
                        rs2.Fields("Kst2").Value = rs.Fields("Kst1").Value
                        rs2.Fields("Kostb2").Value = rs.Fields("Kostb1").Value
                        ' Skapad records the moment of creation as short date and short time text,
                        ' independent of the chosen reversal date.
                        rs2.Fields("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                        If tf2 Then
                            rs2.Fields("Notering").Value = b.notering
                            tf2 = False
                        Else
                            rs2.Fields("Notering").Value = ""
                        End If
                        ' Every journal row written in this method follows the same rule. Journal
                        ' is 0 unless skrivjournalerdirekt is set; then it is the owner's counter
                        ' plus one for AJIJval 2, and LastAJnr for any other value.
                        rs2.Fields("Journal").Value = 0
                        If progsetting.skrivjournalerdirekt Then
                            If progsetting.AJIJval = 2 Then
                                ' GetLastAvijournalnr is called again for each row, while the
                                ' owner's AJ column is written only after the notice loop.
                                rs2.Fields("Journal").Value = GetLastAvijournalnr(b.avi.hyresobjekt.Fastighet.Ägare.ID) + 1
                            Else
                                rs2.Fields("Journal").Value = LastAJnr
                            End If
                        End If

                        ' The AJ2 branch is chosen from the original row in rs, never from the new
                        ' reversal row. A positive Belopp1 wins, so a row with both sides positive
                        ' gets only the side-1 line. With brufbacka set none of the four branches
                        ' runs and no AJ2 line is written here.
                        rs2.Update()

                        'kontrollera första och sista raderna för transaktionerna mot aj2.
                        If rs.Fields("Belopp1").Value > 0 And brufbacka = False Then

                            'hyresdel
                            '''''''''''''''''''''''''''''''''''''''
                            'debetkonto1' normalt kundfordrankontot
                            '''''''''''''''''''''''''''''''''''''''
                            'lägg till ny rad för backningsraden på avin
                            rs3.AddNew()
                            'tilldela värden
                            'kopiera allt som finns i backningsraden
                            rs3.Fields("Avi-ID").Value = rs.Fields("Avi-ID").Value
                            rs3.Fields("Datum").Value = b.datum
                            rs3.Fields("Konto").Value = rs.Fields("Konto1").Value
                            rs3.Fields("Kst").Value = rs.Fields("Kst1").Value
                            rs3.Fields("Kostb").Value = ""
                            rs3.Fields("Text").Value = kontoplan.GetObjektFromkonto(rs.Fields("Konto1").Value).text
                            rs3.Fields("Debet").Value = 0
                            ' Side 1 is the debit side, so its amount is posted as Kredit and the
                            ' reversing line cancels the original debit.
                            rs3.Fields("Kredit").Value = rs.Fields("Belopp1").Value
                            'sätt ovanstående argument.
                            If rs.Fields("Konto1").Value = bokf.HF Then
                                ' Ordning is 1 for the HF account, 3 for the MO account and 2 for
                                ' anything else, and only an HF line adds to SummaHyra. For
                                ' example, HF 1000 on side 1 and MO 250 on side 2 give SummaHyra
                                ' 1000 and SummaMoms 250, and later an AJ1 row with Belopp -1000
                                ' and Moms -250.
                                rs3.Fields("Ordning").Value = 1
                                SummaHyra += rs.Fields("Belopp1").Value
                            ElseIf rs.Fields("Konto1").Value = bokf.MO Then
                                rs3.Fields("Ordning").Value = 3
                            Else
                                rs3.Fields("Ordning").Value = 2
                            End If

                            rs3.Fields("Journal").Value = 0
                            If progsetting.skrivjournalerdirekt Then
                                If progsetting.AJIJval = 2 Then
                                    rs3.Fields("Journal").Value = GetLastAvijournalnr(b.avi.hyresobjekt.Fastighet.Ägare.ID) + 1
                                Else
                                    rs3.Fields("Journal").Value = LastAJnr
                                End If
                            End If

                            rs3.Update()

                        ElseIf rs.Fields("Belopp2").Value > 0 And brufbacka = False Then
                            '''''''''''''''''''''''''''''''''''''''
                            'kreditkonto2'
                            '''''''''''''''''''''''''''''''''''''''
                            'lägg till ny rad för backningsraden på avin
                            rs3.AddNew()
                            'tilldela värden
                            rs3.Fields("Avi-ID").Value = rs.Fields("Avi-ID").Value
                            rs3.Fields("Datum").Value = b.datum
                            rs3.Fields("Konto").Value = rs.Fields("Konto2").Value
                            rs3.Fields("Kst").Value = rs.Fields("Kst2").Value
                            rs3.Fields("Kostb").Value = ""
                            rs3.Fields("Text").Value = kontoplan.GetObjektFromkonto(rs.Fields("Konto2").Value).text
                            ' Side 2 is the credit side, so its amount is posted as Debet. On this
                            ' side only an MO line adds to SummaMoms.
                            rs3.Fields("Debet").Value = rs.Fields("Belopp2").Value
                            rs3.Fields("Kredit").Value = 0
                            'sätt ovanstående argument.
                            If rs.Fields("Konto2").Value = bokf.HF Then 'hyreskontot i brytningsdelarna.
                                rs3.Fields("Ordning").Value = 1
                            ElseIf rs.Fields("Konto2").Value = bokf.MO Then
                                rs3.Fields("Ordning").Value = 3
                                SummaMoms += rs.Fields("Belopp2").Value
                            Else
                                rs3.Fields("Ordning").Value = 2
                            End If
                            rs3.Fields("Journal").Value = 0
                            If progsetting.skrivjournalerdirekt Then
                                If progsetting.AJIJval = 2 Then
                                    rs3.Fields("Journal").Value = GetLastAvijournalnr(b.avi.hyresobjekt.Fastighet.Ägare.ID) + 1
                                Else
                                    rs3.Fields("Journal").Value = LastAJnr
                                End If
                            End If

                            rs3.Update()
                        ElseIf rs.Fields("Belopp1").Value = 0 And rs.Fields("Konto1").Value <> "" And brufbacka = False Then
                            '''''''''''''''''''''''''''''''''''''''
                            'debetkonto1' normalt kundfordrankontot
                            '''''''''''''''''''''''''''''''''''''''
                            'lägg till ny rad för backningsraden på avin
                            rs3.AddNew()
                            'tilldela värden
                            'kopiera allt som finns i backningsraden
                            rs3.Fields("Avi-ID").Value = rs.Fields("Avi-ID").Value
                            ' A side-1 row with a zero amount but a non-empty account still gets
                            ' an AJ2 line with Debet and Kredit 0, so the account keeps its place
                            ' in the journal. A blank Konto1 skips this case.
                            rs3.Fields("Datum").Value = b.datum
                            rs3.Fields("Konto").Value = rs.Fields("Konto1").Value
                            rs3.Fields("Kst").Value = rs.Fields("Kst1").Value
                            rs3.Fields("Kostb").Value = ""
                            rs3.Fields("Text").Value = kontoplan.GetObjektFromkonto(rs.Fields("Konto1").Value).text
                            rs3.Fields("Debet").Value = 0
                            rs3.Fields("Kredit").Value = 0
                            'sätt ovanstående argument.
                            If rs.Fields("Konto1").Value = bokf.HF Then
                                rs3.Fields("Ordning").Value = 1
                            ElseIf rs.Fields("Konto1").Value = bokf.MO Then
                                rs3.Fields("Ordning").Value = 3
                            Else
                                rs3.Fields("Ordning").Value = 2
                            End If
                            rs3.Fields("Journal").Value = 0
                            If progsetting.skrivjournalerdirekt Then
                                If progsetting.AJIJval = 2 Then
                                    rs3.Fields("Journal").Value = GetLastAvijournalnr(b.avi.hyresobjekt.Fastighet.Ägare.ID) + 1
                                Else
                                    rs3.Fields("Journal").Value = LastAJnr
                                End If
                            End If

                            rs3.Update()
                        ElseIf rs.Fields("Belopp2").Value = 0 And rs.Fields("Konto2").Value <> "" And brufbacka = False Then
                            '''''''''''''''''''''''''''''''''''''''
                            'kreditkonto2'
                            '''''''''''''''''''''''''''''''''''''''
                            'lägg till ny rad för backningsraden på avin
                            rs3.AddNew()
                            'tilldela värden
                            rs3.Fields("Avi-ID").Value = rs.Fields("Avi-ID").Value
                            ' This zero-amount case for side 2 is reached only when Belopp1 is
                            ' negative, or is zero with a blank Konto1, and Belopp2 is zero with a
                            ' non-empty Konto2.
                            rs3.Fields("Datum").Value = b.datum
                            rs3.Fields("Konto").Value = rs.Fields("Konto2").Value
                            rs3.Fields("Kst").Value = rs.Fields("Kst2").Value
                            rs3.Fields("Kostb").Value = ""
                            rs3.Fields("Text").Value = kontoplan.GetObjektFromkonto(rs.Fields("Konto2").Value).text
                            rs3.Fields("Debet").Value = 0
                            rs3.Fields("Kredit").Value = 0
                            'sätt ovanstående argument.
                            If rs.Fields("Konto2").Value = bokf.HF Then 'hyreskontot i brytningsdelarna.
                                rs3.Fields("Ordning").Value = 1
                            ElseIf rs.Fields("Konto2").Value = bokf.MO Then
                                rs3.Fields("Ordning").Value = 3
                                SummaMoms += rs.Fields("Belopp2").Value
                            Else
                                rs3.Fields("Ordning").Value = 2
                            End If
                            rs3.Fields("Journal").Value = 0
                            If progsetting.skrivjournalerdirekt Then
                                If progsetting.AJIJval = 2 Then
                                    rs3.Fields("Journal").Value = GetLastAvijournalnr(b.avi.hyresobjekt.Fastighet.Ägare.ID) + 1
                                Else
                                    rs3.Fields("Journal").Value = LastAJnr
                                End If
                            End If

                            rs3.Update()
                        End If

                        'gå till nästa rad
                        rs.MoveNext()
                    End While
                    ' All three recordsets are closed after the row loop; rs3 and rs2 are reopened
                    ' below for AJ1 or AJ2 in either path.
                    rs2.Close()
                    rs3.Close()
                    rs.Close()

                    ''''''''''''''''''''''''''''''''''''''''''''''
                    'om periodisera halvårs- och månadsavier är 
                    'var 3e månad -> periodiserakvartalsavier .valt
                    ''''''''''''''''''''''''''''''''''''''''''''''
                    If brufbacka Then
                        Dim runs As Integer = 0
                        Dim actdat As String = ""
                        Dim runs2 As Integer = 1
                        ' actdat starts at the notice's from value and is compared with its tom
                        ' value. Because the body ends with Exit While, it runs at most once, and
                        ' not at all when the comparison finds from greater than tom.
                        actdat = b.avi.from
                        While actdat <= b.avi.tom
                            ' Each AJ1 row of the notice with a non-negative Belopp is copied as a
                            ' negated row. The copy keeps the source row's date and derives Period
                            ' from it, so the reversal lands in the same periods as the rows it
                            ' cancels. Rows with a negative Belopp are not copied.
                            strSQL = "SELECT * FROM AJ1 WHERE [Avi-ID]=" & avix.id & " AND Belopp >= 0;"
                            rs3 = New ADODB.Recordset
                            rs3.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            strSQL = "SELECT * FROM AJ1"
                            rs2 = New ADODB.Recordset
                            rs2.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            While Not rs3.EOF
                                'Lägg till nya värden i AJ1
                                rs2.AddNew()

                                rs2.Fields("Hyresobjekt-ID").Value = avix.hyresobjekt.HyresobjektID
                                rs2.Fields("Hyresgäst-ID").Value = avix.hyresgäst.HyresgästID
                                rs2.Fields("Avi-ID").Value = avix.id
                                rs2.Fields("Datum").Value = rs3.Fields("Datum").Value
                                ' For example, a source row with Belopp 500 and Moms 125 yields a
                                ' copy with Belopp -500 and Moms -125, marked as not journalled.
                                rs2.Fields("Moms").Value = (-1) * (rs3.Fields("Moms").Value)
                                rs2.Fields("Belopp").Value = (-1) * (rs3.Fields("Belopp").Value)
                                rs2.Fields("Notering").Value = "Backad"
                                rs2.Fields("Journal").Value = 0
                                rs2.Fields("Journalförd").Value = 0
                                rs2.Fields("Period").Value = classnew1.GörOmDatum(rs3.Fields("Datum").Value, cl_skapa.Class1.Datumformat.ÅÅÅÅMM)
                                If progsetting.skrivjournalerdirekt Then
                                    If progsetting.AJIJval = 2 Then
                                        rs2.Fields("Journal").Value = GetLastAvijournalnr(b.avi.hyresobjekt.Fastighet.Ägare.ID) + 1
                                    Else
                                        rs2.Fields("Journal").Value = LastAJnr
                                    End If
                                End If

                                rs2.Update()
                                rs3.MoveNext()
                            End While
                            rs2.Close()
                            rs2 = Nothing
                            rs3.Close()
                            rs3 = Nothing

                            ' AJ2 rows are counted into i first, because rows appended through rs2
                            ' carry the same Avi-ID and could show up in the dynamic cursor. The
                            ' copy loop stops once Keepi reaches i, or at EOF.
                            strSQL = "SELECT * FROM AJ2 WHERE [Avi-ID]=" & avix.id & ";"
                            rs3 = New ADODB.Recordset
                            rs3.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            While Not rs3.EOF
                                i += 1
                                rs3.MoveNext()
                            End While
                            If i > 0 Then
                                ' MoveFirst is called only when a row was counted, because ADO
                                ' raises an error for MoveFirst on an empty recordset.
                                rs3.MoveFirst()
                            End If
                            Dim Keepi As Integer = 0

                            strSQL = "SELECT * FROM AJ2"
                            rs2 = New ADODB.Recordset

                            rs2.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            While Not rs3.EOF
                                'L;gg till nya värden i AJ2
                                rs2.AddNew()

                                'kopiera allt som finns i aj2-backningsraden
                                rs2.Fields("Avi-ID").Value = rs3.Fields("Avi-ID").Value
                                rs2.Fields("Datum").Value = rs3.Fields("Datum").Value
                                rs2.Fields("Konto").Value = rs3.Fields("Konto").Value
                                rs2.Fields("Kst").Value = rs3.Fields("Kst").Value
                                rs2.Fields("Kostb").Value = rs3.Fields("Kostb").Value
                                rs2.Fields("Text").Value = rs3.Fields("Text").Value
                                ' Debet and Kredit are swapped while date, account, Kst, Kostb,
                                ' Text and Ordning are kept, so each copy cancels its source; for
                                ' example, Debet 1000 becomes Kredit 1000.
                                rs2.Fields("Debet").Value = rs3.Fields("Kredit").Value
                                rs2.Fields("Kredit").Value = rs3.Fields("Debet").Value
                                rs2.Fields("Ordning").Value = rs3.Fields("Ordning").Value
                                rs2.Fields("Journal").Value = 0
                                rs2.Fields("Journalförd").Value = 0

                                If progsetting.skrivjournalerdirekt Then
                                    If progsetting.AJIJval = 2 Then
                                        rs2.Fields("Journal").Value = GetLastAvijournalnr(b.avi.hyresobjekt.Fastighet.Ägare.ID) + 1
                                    Else
                                        rs2.Fields("Journal").Value = LastAJnr
                                    End If
                                End If

                                rs2.Update()

                                Keepi = Keepi + 1
                                ' The loop exits early only on an exact match with i; otherwise it
                                ' ends when rs3 reaches EOF.
                                If Keepi = i Then
                                    Exit While
                                End If

                                rs3.MoveNext()
                            End While
                            rs2.Close()
                            rs2 = Nothing
                            rs3.Close()
                            rs3 = Nothing
                            runs += 1
                            Exit While

                        End While
                        ' The notice row is marked reversed with Rest 0, Fullbetald set to the
                        ' reversal date and Backad -1. Fields are written without an EOF check, so
                        ' the notice row must exist.
                        strSQL = "SELECT * FROM Avier WHERE [Avi-ID] = " & avix.id & ";"
                        rs = New ADODB.Recordset
                        rs.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        rs.Fields("Rest").Value = 0 'nollställer kvarstående värde på den backade aviserade masterposten
                        rs.Fields("Fullbetald").Value = b.datum
                        ' Fullbetald is set on the in-memory main notice even when avix is a
                        ' co-billed notice; the co-billed Notice objects are not updated.
                        avin.fullbetald = b.datum
                        rs.Fields("Backad").Value = -1
                        rs.Update()
                        rs.Close()
                        rs = Nothing


                        If avin.avtal.Avisätt.Månader = 12 Or avin.avtal.Avisätt.Månader = 6 Then
                            ' The contract of avix moves back by the main notice's interval, and
                            ' the new value is also stored on avin's contract object. A conversion
                            ' or update error is ignored and the stored date stays unchanged.
                            strSQL = "SELECT * FROM Avtal WHERE [Avtals-ID] = " & avix.avtal.ID & ";"
                            rs = New ADODB.Recordset
                            rs.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            If Not rs.EOF Then
                                Try
                                    rs.Fields("Aviserafrom").Value = CDate(rs.Fields("Aviserafrom").Value).AddMonths(-1 * avin.avtal.Avisätt.Månader)
                                    avin.avtal.Aviserafrom = rs.Fields("Aviserafrom").Value
                                    rs.Update()
                                Catch ex As Exception
                                End Try
                            End If
                            rs.Close()
                            rs = Nothing
                        End If

                        strSQL = "SELECT * FROM EPostAvier WHERE [Avi-ID] = " & avix.id & ";"
                        rs = New ADODB.Recordset
                        rs.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        ' Only the first e-mail row of the notice is deleted, unlike the
                        ' delete-instead path, which removes all of them.
                        If Not rs.EOF Then
                            rs.Delete()
                        End If
                        rs.Close()
                        rs = Nothing

                        If progsetting.brf Then
                            'ta bort rader i inrefond
                            strSQL = "SELECT * FROM Inrefond WHERE [Avi-ID] = " & avix.id & ";"
                            ' In brf setups only the first Inrefond row of the notice is handled.
                            ' A row with Journal 0 is deleted; a journalled row stays and gets a
                            ' counter row dated with the reversal date.
                            rs = New ADODB.Recordset
                            rs.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            If Not rs.EOF Then
                                If rs.Fields("Journal").Value = 0 Then
                                    rs.Delete()
                                Else
                                    'alt. lägg upp en motposterad rad i inrefond
                                    strSQL = "SELECT * FROM Inrefond;"
                                    rs2 = New ADODB.Recordset
                                    rs2.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                    rs2.AddNew()
                                    rs2.Fields("Avi-ID").Value = rs.Fields("Avi-ID").Value
                                    rs2.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                                    rs2.Fields("Avtals-ID").Value = rs.Fields("Avtals-ID").Value
                                    rs2.Fields("Datum").Value = b.datum
                                    ' The counter row negates Belopp and swaps Debet and Kredit.
                                    ' For example, a row with Belopp 300 and Debet 300 gets a
                                    ' counter row with Belopp -300 and Kredit 300.
                                    rs2.Fields("Belopp").Value = (rs.Fields("Belopp").Value * -1)
                                    rs2.Fields("Beskrivning").Value = rs.Fields("Beskrivning").Value
                                    rs2.Fields("Journal").Value = 0
                                    If progsetting.skrivjournalerdirekt Then
                                        ' The counter row gets Journal -1 only when
                                        ' skrivjournalerdirekt is set and the owner's brfjournaler
                                        ' is 0; otherwise it stays 0.
                                        If b.avi.avtal.Hyresobjekt.Fastighet.Ägare.brfjournaler = 0 Then
                                            rs2.Fields("Journal").Value = -1
                                        End If
                                    End If
                                    rs2.Fields("SkapadAv").Value = 0
                                    rs2.Fields("Debet").Value = rs.Fields("Kredit").Value 'de två debet- och kreditraderna vänds i detta fall.
                                    rs2.Fields("Kredit").Value = rs.Fields("Debet").Value  'de två debet- och kreditraderna vänds i detta fall.
                                    ' SkapadAv stays 0 when progsetting.CurrentUser is Nothing.
                                    If progsetting.CurrentUser IsNot Nothing Then
                                        rs2.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                                    End If
                                    rs2.Fields("Hyresobjekt-ID").Value = rs.Fields("Hyresobjekt-ID").Value
                                    rs2.Fields("SkapadNär").Value = Now.ToString
                                    rs2.Fields("LåstAv").Value = 0
                                    rs2.Update()
                                    rs2.Close()
                                    rs2 = Nothing
                                End If
                            End If
                            rs.Close()
                            rs = Nothing
                        End If
                    Else
                        '''''''''''''vanlig hantering.''''''''''''''

                        'öppna en recordset för ajf:en med all ingående info
                        strSQL = "SELECT * FROM AJ1"
                        ' The non-periodized path writes one AJ1 row per notice, carrying the
                        ' negated sums from the AJ2 pass. A notice with no HF or MO lines gets a
                        ' row with Belopp and Moms 0.
                        rs3 = New ADODB.Recordset
                        rs3.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        'lägg till ny rad för backningsraden på avin
                        rs3.AddNew()

                        'kopiera allt som finns i aj1-backningsraden
                        rs3.Fields("Hyresobjekt-ID").Value = avix.hyresobjekt.HyresobjektID
                        rs3.Fields("Hyresgäst-ID").Value = avix.hyresgäst.HyresgästID
                        rs3.Fields("Avi-ID").Value = avix.id
                        rs3.Fields("Datum").Value = b.datum
                        rs3.Fields("Moms").Value = (-1) * SummaMoms
                        rs3.Fields("Belopp").Value = (-1) * SummaHyra
                        rs3.Fields("Notering").Value = "Backad"
                        rs3.Fields("Journal").Value = 0
                        ' Period here comes from the reversal date, unlike the periodized path,
                        ' where each copy takes the period of its source row.
                        rs3.Fields("Period").Value = classnew1.GörOmDatum(b.datum, cl_skapa.Class1.Datumformat.ÅÅÅÅMM)
                        If progsetting.skrivjournalerdirekt Then
                            If progsetting.AJIJval = 2 Then
                                rs3.Fields("Journal").Value = GetLastAvijournalnr(b.avi.hyresobjekt.Fastighet.Ägare.ID) + 1
                            Else
                                rs3.Fields("Journal").Value = LastAJnr
                            End If
                        End If
                        rs3.Update()
                        rs3.Close()

                        ' From here the steps repeat those of the periodized path: mark the notice
                        ' reversed, move the contract date back for 6- and 12-month intervals,
                        ' delete the first e-mail row and handle Inrefond.
                        strSQL = "SELECT * FROM Avier WHERE [Avi-ID] = " & avix.id & ";"
                        rs = New ADODB.Recordset
                        rs.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        rs.Fields("Rest").Value = 0 'nollställer kvarstående värde på den backade aviserade masterposten
                        rs.Fields("Fullbetald").Value = b.datum
                        avin.fullbetald = b.datum
                        rs.Fields("Backad").Value = -1
                        rs.Update()
                        rs.Close()
                        rs = Nothing

                        ''''''''''''''''''''''''''''''''
                        'reglera aviseringsdatumet - backa månadsaviseringen ett snäpp.
                        ''''''''''''''''''''''''''''''''
                        If avin.avtal.Avisätt.Månader = 12 Or avin.avtal.Avisätt.Månader = 6 Then
                            strSQL = "SELECT * FROM Avtal WHERE [Avtals-ID] = " & avix.avtal.ID & ";"
                            rs = New ADODB.Recordset
                            rs.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            If Not rs.EOF Then
                                Try
                                    rs.Fields("Aviserafrom").Value = CDate(rs.Fields("Aviserafrom").Value).AddMonths(-1 * avin.avtal.Avisätt.Månader)
                                    avin.avtal.Aviserafrom = rs.Fields("Aviserafrom").Value
                                    rs.Update()
                                Catch ex As Exception
                                End Try
                            End If
                            rs.Close()
                            rs = Nothing
                        End If


                        strSQL = "SELECT * FROM EPostAvier WHERE [Avi-ID] = " & avix.id & ";"
                        rs = New ADODB.Recordset
                        rs.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If Not rs.EOF Then
                            rs.Delete()
                        End If
                        rs.Close()
                        rs = Nothing

                        If progsetting.brf Then
                            'ta bort rader i inrefond
                            strSQL = "SELECT * FROM Inrefond WHERE [Avi-ID] = " & avix.id & ";"
                            rs = New ADODB.Recordset
                            rs.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            If Not rs.EOF Then
                                If rs.Fields("Journal").Value = 0 Then
                                    rs.Delete()
                                Else
                                    'alt. lägg upp en motposterad rad i inrefond
                                    strSQL = "SELECT * FROM Inrefond;"
                                    rs2 = New ADODB.Recordset
                                    rs2.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                    rs2.AddNew()
                                    rs2.Fields("Avi-ID").Value = rs.Fields("Avi-ID").Value
                                    rs2.Fields("Fastighetsägare-ID").Value = rs.Fields("Fastighetsägare-ID").Value
                                    rs2.Fields("Avtals-ID").Value = rs.Fields("Avtals-ID").Value
                                    rs2.Fields("Datum").Value = b.datum
                                    ' As in the periodized path, a journalled Inrefond row is kept
                                    ' and offset by a row with negated Belopp and swapped Debet
                                    ' and Kredit, rather than being deleted.
                                    rs2.Fields("Belopp").Value = (rs.Fields("Belopp").Value * -1)
                                    rs2.Fields("Beskrivning").Value = rs.Fields("Beskrivning").Value
                                    rs2.Fields("Journal").Value = 0
                                    If progsetting.skrivjournalerdirekt Then
                                        If b.avi.avtal.Hyresobjekt.Fastighet.Ägare.brfjournaler = 0 Then
                                            rs2.Fields("Journal").Value = -1
                                        End If
                                    End If
                                    rs2.Fields("SkapadAv").Value = 0
                                    rs2.Fields("Debet").Value = rs.Fields("Kredit").Value 'de två debet- och kreditraderna vänds i detta fall.
                                    rs2.Fields("Kredit").Value = rs.Fields("Debet").Value  'de två debet- och kreditraderna vänds i detta fall.
                                    If progsetting.CurrentUser IsNot Nothing Then
                                        rs2.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                                    End If
                                    rs2.Fields("Hyresobjekt-ID").Value = rs.Fields("Hyresobjekt-ID").Value
                                    rs2.Fields("SkapadNär").Value = Now.ToString
                                    rs2.Fields("LåstAv").Value = 0
                                    rs2.Update()
                                    rs2.Close()
                                    rs2 = Nothing
                                End If
                            End If
                            rs.Close()
                            rs = Nothing
                        End If

                    End If

                Next

                Dim AJnr As Int64 = 0  'LastAvijournalnr
                ' The owner's AJ counter is advanced only for AJIJval 2 with skrivjournalerdirekt
                ' set, and only after every row of this call has been written. With other settings
                ' no counter is stored here.
                If progsetting.AJIJval = 2 And progsetting.skrivjournalerdirekt Then
                    strSQL = "SELECT [Fastighetsägare-ID], AJ FROM Fastighetsägare WHERE [Fastighetsägare-ID] = " & b.avi.hyresobjekt.Fastighet.Ägare.ID & ";"
                    rs = New ADODB.Recordset
                    rs.Open(strSQL, DbConnection, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If Not rs.EOF Then
                        ' The new value is GetLastAvijournalnr for the owner plus one, the same
                        ' expression used for the journal rows above.
                        rs.Fields("AJ").Value = GetLastAvijournalnr(b.avi.hyresobjekt.Fastighet.Ägare.ID) + 1
                        rs.Update()
                    End If
                    rs.Close()
                    rs = Nothing
                End If


                '''''''''''''''''''''''''' 
                'slut på transaktionen'
                ''''''''''''''''''''''''''
                If progsetting.SQL = False Then
                    ' The commit follows the same condition as BeginTrans, and True is returned
                    ' whether or not a transaction was used.
                    DbConnection.CommitTrans()
                End If
                Return True
            Catch ex As Exception
                ' RollbackTrans is called only when a transaction was begun. Deletions made before
                ' BeginTrans, and every write when progsetting.SQL is True, remain in place.
                If progsetting.SQL = False AndAlso transStartad Then
                    DbConnection.RollbackTrans()
                End If
                ' The exception message is shown to the user and the function returns False, the
                ' same value as the delete-instead path.
                MsgBox("Ett fel uppstod när avin skulle backas." & cr & cr & ex.Message, MsgBoxStyle.Critical, "Fel")
                Return False
            End Try

        Else
            ' On cancel the form is disposed and nothing is written to the database.
            frmbacka.Dispose()
        End If


    End Function
End Class
