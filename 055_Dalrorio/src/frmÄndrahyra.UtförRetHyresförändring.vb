' Applies a retroactive rent change to every entry in hyrcoll once the user confirms, after a
' backup has been taken. For an entry with a lease-row ID, the lease row is either overwritten or
' split at the change date, the rental object's rent is optionally updated, and a supplement row
' can be added when there is a difference amount. All of these writes for one entry share one
' transaction on connobj, so a failing entry is rolled back and counted while the loop continues.
' An entry without a row ID but with a rental object only gets its object's rent set, with no
' transaction. Afterwards every committed lease is reloaded and the user is told how many entries
' failed.
Imports Dalrorio.DalrorioMDI

Partial Public Class frmÄndrahyra
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' If any entry has fördbelopp above zero, ComboBox1 must have a cl_skapa.Koder selected.
    ''' Otherwise the supplement step throws, and that entry is rolled back and counted as failed.
    ''' </summary>
    Public Sub UtförRetHyresförändring()
        Dim sqlStr As String = ""


        ' Carries the VAT rate from the lease row to the supplement row. If an entry's row is not
        ' found, the value left by the previous entry (or 0) is used.
        Dim momsprocent As Double = 0

        ' Lease IDs of committed entries, reloaded after the loop. A lease with several entries
        ' appears once per entry.
        Dim deblist As New ArrayList
        Dim antalFel As Integer = 0

        If MsgBox("Ni kommer nu utföra retroaktiv hyresförändring på " & hyrcoll.Count & " objekt/avtal." & NL & NL & _
               "Fortsätt?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Utför hyresförändring") = MsgBoxResult.Yes Then

            DalrorioMDI.Tabackup()

            Cursor = Cursors.WaitCursor

            For Each tp As cl_skapa.RetHyresförändring In hyrcoll
                ' A lease-row ID selects the transactional path. An entry with no row ID can still
                ' change its rental object below.
                If tp.debid > 0 Then
                    Try
                        Dim nyHyra As Boolean = False

                        ' Everything up to CommitTrans for this entry is undone together if any
                        ' step throws.
                        connobj.BeginTrans()     'transaktionsstart

                        sqlStr = "SELECT * FROM Avtalsrader " & _
                                                    "WHERE [Avtalsrad-ID] = " & tp.debid & ";"

                        Dim Avtalsrader As New ADODB.Recordset
                        Avtalsrader.Open(sqlStr, connobj, ADODB.CursorTypeEnum.adOpenDynamic, _
                        ADODB.LockTypeEnum.adLockOptimistic)

                        ' When the row is missing, the row edit and the object update are skipped,
                        ' but the supplement and the reload still happen.
                        If Avtalsrader.EOF = False Then


                            ' A change starting on the row's own start date replaces the amount in
                            ' place. Any other date splits the row, so the old amount stays valid
                            ' up to the day before the change.
                            If Avtalsrader.Fields("Fromdatum").Value = tp.from Then


                                'skriv över
                                Avtalsrader.Fields("Belopp").Value = tp.belopp
                                ' VAT is recalculated from the new amount, for example 1000 at
                                ' Momssats 25 gives 250.
                                Avtalsrader.Fields("Moms").Value = (tp.belopp * (Avtalsrader.Fields("Momssats").Value / 100))
                                momsprocent = Avtalsrader.Fields("Momssats").Value
                                ' Zero is written when no user is logged in, and replaced by the
                                ' user's ID when there is one.
                                Avtalsrader.Fields("SenastÄndradAv").Value = 0
                                If DalrorioMDI.progsetting.CurrentUser IsNot Nothing Then Avtalsrader.Fields("SenastÄndradAv").Value = progsetting.CurrentUser.ID
                                Avtalsrader.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                                Avtalsrader.Update()

                            Else

                                ' The whole table is opened only to append a row through AddNew.
                                sqlStr = "SELECT * FROM Avtalsrader;"

                                Dim Avtalsrader_del2 As New ADODB.Recordset
                                Avtalsrader_del2.Open(sqlStr, connobj, ADODB.CursorTypeEnum.adOpenDynamic, _
                               ADODB.LockTypeEnum.adLockOptimistic)

                                'ny avtalsrad
                                Avtalsrader_del2.AddNew()

                                'avtals-id
                                Avtalsrader_del2.Fields("Avtals-ID").Value = Avtalsrader.Fields("Avtals-ID").Value
                                ' The new row runs from the change date to the old row's end date
                                ' and copies its lease ID, VAT rate and notice text.
                                Avtalsrader_del2.Fields("Belopp").Value = tp.belopp
                                Avtalsrader_del2.Fields("Fromdatum").Value = tp.from
                                Avtalsrader_del2.Fields("Tomdatum").Value = Avtalsrader.Fields("Tomdatum").Value
                                Avtalsrader_del2.Fields("Moms").Value = ((tp.belopp) * (Avtalsrader.Fields("Momssats").Value / 100))
                                Avtalsrader_del2.Fields("Momssats").Value = Avtalsrader.Fields("Momssats").Value
                                Avtalsrader_del2.Fields("Textpåavi").Value = Avtalsrader.Fields("Textpåavi").Value
                                momsprocent = Avtalsrader.Fields("Momssats").Value

                                Avtalsrader_del2.Fields("SkapadAv").Value = 0
                                If DalrorioMDI.progsetting.CurrentUser IsNot Nothing Then Avtalsrader_del2.Fields("SkapadAv").Value = progsetting.CurrentUser.ID


                                Avtalsrader_del2.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                                Avtalsrader_del2.Fields("SenastÄndradAv").Value = 0
                                If DalrorioMDI.progsetting.CurrentUser IsNot Nothing Then Avtalsrader_del2.Fields("SenastÄndradAv").Value = progsetting.CurrentUser.ID

                                Avtalsrader_del2.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                                Avtalsrader_del2.Update()
                                ' Nytt-ID links the shortened row to the row that continues it, whose ID is
                                ' the connection's last identity.
                                Avtalsrader.Fields("Nytt-ID").Value = connobj.Execute("SELECT @@IDENTITY").Fields(0).Value
                                ' The old row now ends the day before the new row starts. For a
                                ' change taking effect on the 15th, the old row ends on the 14th.
                                Avtalsrader.Fields("Tomdatum").Value = CDate(tp.from).AddDays(-1)
                                Avtalsrader.Update()

                                'stäng och  töm
                                Avtalsrader_del2.Close()
                                Avtalsrader_del2 = Nothing

                            End If
                            ' Rent on the rental object is written only when CheckBox8 is ticked,
                            ' inside the same transaction.
                            If CheckBox8.Checked = True Then
                                'ändra hyresobjekt
                                sqlStr = "SELECT * FROM Hyresobjekt " & _
                                                           "WHERE [Hyresobjekt-ID] = " & tp.ho.HyresobjektID & ";"

                                Dim Hyresobjekt As New ADODB.Recordset
                                Hyresobjekt.Open(sqlStr, connobj, ADODB.CursorTypeEnum.adOpenDynamic, _
                            ADODB.LockTypeEnum.adLockOptimistic)

                                If Hyresobjekt.EOF = False Then
                                    Hyresobjekt.Fields("Hyra").Value = tp.belopp
                                    ' The in-memory object is changed too after the commit, so open
                                    ' views show the new rent without a reload.
                                    nyHyra = True
                                    Hyresobjekt.Update()
                                End If
                                Hyresobjekt.Close()
                                Hyresobjekt = Nothing


                            End If
                        End If
                        Avtalsrader.Close()
                        Avtalsrader = Nothing

                        ' A positive difference amount adds a supplement row covering the
                        ' retroactive period.
                        If tp.fördbelopp > 0 Then
                            'lägg till i förteckningen


                            'hitta senaste ordningstal
                            Dim ordtal As Integer = 0
                            ' Sorting descending puts the highest Ordningstal first. With no
                            ' existing supplements ordtal stays 0, so the new one gets 1.
                            sqlStr = "SELECT * FROM Tillägg " & _
                            "WHERE [Avtals-ID] = " & tp.avtal.ID & " ORDER BY Ordningstal DESC;"

                            Dim Tillägg As New ADODB.Recordset
                            Tillägg.Open(sqlStr, connobj, ADODB.CursorTypeEnum.adOpenDynamic, _
                            ADODB.LockTypeEnum.adLockOptimistic)
                            If Tillägg.EOF = False Then
                                ordtal = Tillägg.Fields("Ordningstal").Value
                            End If
                            Tillägg.Close()
                            Tillägg = Nothing

                            sqlStr = "SELECT * FROM Tillägg;"

                            Dim Tillägg1 As New ADODB.Recordset
                            Tillägg1.Open(sqlStr, connobj, ADODB.CursorTypeEnum.adOpenDynamic, _
                            ADODB.LockTypeEnum.adLockOptimistic)
                            Tillägg1.AddNew()

                            Tillägg1.Fields("Avtals-ID").Value = tp.avtal.ID
                            ' Code, text and account all come from the item selected in ComboBox1.
                            Tillägg1.Fields("Kod-ID").Value = DirectCast(ComboBox1.SelectedItem, cl_skapa.Koder).KodID

                            Tillägg1.Fields("Text").Value = DirectCast(ComboBox1.SelectedItem, cl_skapa.Koder).Namn
                            Tillägg1.Fields("Konto").Value = DirectCast(ComboBox1.SelectedItem, cl_skapa.Koder).konto
                            ' The amount is stored per year, so a monthly difference of 200 is
                            ' stored as 2400.
                            Tillägg1.Fields("Belopp").Value = tp.fördbelopp * 12
                            Tillägg1.Fields("Fromdatum").Value = tp.from
                            ' "____-__-__" marks a lease with no end date. The end date is the
                            ' earlier of the lease end and the start plus MaxBox3 months minus one
                            ' day. With MaxBox3 = 3 and a start on the 1st, the calculated end is
                            ' the last day of the third month. The comparison is made on the date
                            ' text.
                            If tp.avtal.Tom <> "____-__-__" Then
                                If tp.avtal.Tom < CDate(tp.from).AddMonths(MaxBox3.Text).AddDays(-1).ToShortDateString.ToString Then
                                    Tillägg1.Fields("Tomdatum").Value = tp.avtal.Tom
                                Else
                                    Tillägg1.Fields("Tomdatum").Value = CDate(tp.from).AddMonths(MaxBox3.Text).AddDays(-1)
                                End If
                            Else
                                Tillägg1.Fields("Tomdatum").Value = CDate(tp.from).AddMonths(MaxBox3.Text).AddDays(-1)
                            End If

                            ' The supplement uses the VAT rate read from this entry's lease row.
                            Tillägg1.Fields("Momssats").Value = momsprocent
                            Tillägg1.Fields("Ordningstal").Value = ordtal + 1
                            Tillägg1.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString.ToString
                            Tillägg1.Fields("SkapadAv").Value = 0
                            If DalrorioMDI.progsetting.CurrentUser IsNot Nothing Then Tillägg1.Fields("SkapadAv").Value = progsetting.CurrentUser.ID

                            ' Zero means no later row continues this supplement.
                            Tillägg1.Fields("Nytt-ID").Value = 0

                            Tillägg1.Fields("SenastÄndradAv").Value = 0
                            If DalrorioMDI.progsetting.CurrentUser IsNot Nothing Then Tillägg1.Fields("SenastÄndradAv").Value = progsetting.CurrentUser.ID

                            Tillägg1.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                            Tillägg1.Update()

                            Tillägg1.Close()
                            Tillägg1 = Nothing

                        End If

                        ' Reached only when every step before it succeeded, so failed entries are
                        ' not reloaded.
                        deblist.Add(tp.avtal.ID)

                        connobj.CommitTrans()     ' Transactionsslut
                        ' The cached object is changed only after the commit, so a rolled-back
                        ' entry leaves it at its old rent.
                        If nyHyra Then Database_hocoll.GetObjektFromID(tp.ho.HyresobjektID).Hyra = tp.belopp
                    Catch ex As Exception
                        ' Everything written for this lease is undone. The failure is counted, and
                        ' the loop carries on with the next entry.
                        connobj.RollbackTrans()     ' Transactionsslut
                        ' The failure is only counted here. The count is reported once the loop
                        ' has finished.
                        antalFel += 1
                    End Try
                ElseIf tp.ho IsNot Nothing Then
                    ' This path has no transaction and no Catch, so an error here ends the whole
                    ' method. The cached rent is set before the database update.
                    If CheckBox8.Checked = True Then
                        'ändra hyresobjekt
                        sqlStr = "SELECT * FROM Hyresobjekt " & _
                                "WHERE [Hyresobjekt-ID] = " & tp.ho.HyresobjektID & ";"

                        Dim Hyresobjekt As New ADODB.Recordset
                        Hyresobjekt.Open(sqlStr, connobj, ADODB.CursorTypeEnum.adOpenDynamic, _
                            ADODB.LockTypeEnum.adLockOptimistic)

                        If Hyresobjekt.EOF = False Then
                            Hyresobjekt.Fields("Hyra").Value = tp.belopp
                            Database_hocoll.GetObjektFromID(tp.ho.HyresobjektID).Hyra = tp.belopp
                            Hyresobjekt.Update()
                        End If
                        Hyresobjekt.Close()
                    End If
                End If
            Next

            ' Reloads each committed lease so that its in-memory copy matches the new rows.
            For Each tal As Long In deblist
                DalrorioMDI.LäsAvtal(tal)
            Next
            Cursor = Cursors.Default

            ' Either a failure count or a success message is shown, never both.
            If antalFel > 0 Then
                MsgBox("Hyresförändringen kunde inte utföras för " & antalFel & " objekt/avtal.", MsgBoxStyle.Exclamation, "Klar")
            Else
                MsgBox("Hyresförändringen är utförd", MsgBoxStyle.Information, "Klar")
            End If

            If DalrorioMDI.frmMinaObjekt IsNot Nothing Then

            End If

            ' The form closes only after a confirmed run. Answering No leaves it open.
            Me.Close()

        End If

    End Sub

End Class
