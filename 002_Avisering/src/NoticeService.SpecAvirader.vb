' Shows and saves the booking history of one rent notice, and finds the next journal number, by
' reading the Avirader table over DbConnection. GetLastInbJournalID returns one more than the
' highest Journal among payment, credit or undone rows. VisaSpecAvirader fills a frmSpecAvirader
' dialog from the notice and its rows, read in Avirad-ID order. ListView1 gets a readable event
' history, driven by the Avisering and Backad flags carried from row to row. ListView3 gets the
' raw account lines. After the dialog closes, the chosen deferral date is written back to the
' notice and saved.
Imports Adint.modDatum
Partial Public Class NoticeService
    Public Function GetLastInbJournalID() As Long
        Dim SQL As String = ""
        Dim RS As ADODB.Recordset
        Dim Id As Long = 1

        ' Only rows flagged betalning, kreditering or ångrad count, and the descending sort puts
        ' the highest Journal first, so only the first record is read.
        SQL = "SELECT * FROM Avirader WHERE betalning = 1 OR kreditering = 1 OR ångrad = 1 ORDER BY Journal DESC;"
        RS = New ADODB.Recordset
        RS.Open(SQL, DbConnection, 2, 3)

        If Not RS.EOF Then
            ' With a highest Journal of 41 the result is 42. With no matching rows Id keeps its
            ' start value of 1.
            Id = RS.Fields("Journal").Value + 1
        End If

        RS.Close()
        RS = Nothing
        GetLastInbJournalID = Id

    End Function

    ''' <summary>
    ''' avi is changed and saved here, because its anståndsdatum is set from the dialog after it
    ''' closes.
    ''' </summary>
    Public Sub VisaSpecAvirader(ByRef avi As Notice, ByVal conn1 As ADODB.Connection)
        Dim SQL As String = ""
        Dim rs As ADODB.Recordset
        Dim fcrLF As String = vbCrLf
        Dim F As New frmSpecAvirader
        Dim it As ListViewItem
        Dim Avisering As Boolean = False
        Dim Backad As Boolean = False
        ' A connection that is already set wins, and conn1 is only a fallback.
        If DbConnection Is Nothing Then DbConnection = conn1
        Try
            F.TenantValue.Text = avi.hyresgäst.Namn
            F.PropertyValue.Text = avi.hyresobjekt.Namn
            F.AVINO.Text = avi.nr
            F.FFDATUM.Text = avi.ffdatum

            ' The deferral controls are shown only when stegversion is above 1. The date picker
            ' stays disabled unless the notice already has an anståndsdatum that differs from
            ' ffdatum, in which case the checkbox starts checked.
            If progsetting.stegversion > 1 Then
                F.DateTimePicker1.Visible = True
                F.CheckBox1.Visible = True
                F.DateTimePicker1.Enabled = False
                If avi.anståndsdatum <> avi.ffdatum Then
                    F.CheckBox1.Checked = True
                    F.DateTimePicker1.Value = avi.anståndsdatum
                    F.DateTimePicker1.Enabled = True
                End If
            End If
            F.ListView3.Items.Clear()
            ' The form gets the notice through ListView3.Tag and the connection through conn, so
            ' its own handlers can work on the same notice.
            F.ListView3.Tag = avi
            F.conn = DbConnection
            ' backad holds -1 for true, the VB numeric form of True.
            If avi.backad = -1 Then
                F.Label5.Text = "Ja"
            End If
            SQL = "SELECT Avirader.*, Användare.Namn"
            SQL = SQL & " FROM Avirader LEFT JOIN Användare ON Avirader.SkapadAv = Användare.[Användar-ID]"
            SQL = SQL & " WHERE (((Avirader.[Avi-ID])=" & avi.id & ")) ORDER BY [Avirad-ID];"
            rs = New ADODB.Recordset
            ' The ADODB arguments 2 and 3 are a dynamic cursor with optimistic locking. The LEFT
            ' JOIN keeps rows with no matching user, which is why Namn can be DBNull below.
            rs.Open(SQL, DbConnection, 2, 3)
            ' Avisering and Backad persist across rows, so a row's label depends on the rows
            ' before it. For example, a first row with Konto1 = HF and no flags gives "Avisering".
            ' A next row with Konto2 = HF and betalning = 1 and Belopp1 = 1500 then gives
            ' "Betalning med 1 500 kr" (grouping follows the culture) and clears Avisering.
            Do While Not rs.EOF
                it = F.ListView1.Items.Add(rs.Fields("Skapad").Value)
                it.Tag = rs.Fields("Avirad-ID").Value
                Dim konto1Text As String = ""
                ' A null Konto1 is treated as an empty string, so the HF comparisons and the
                ' empty-account test at the Konto2 = HF branch work on it.
                If rs.Fields("Konto1").Value IsNot DBNull.Value Then konto1Text = rs.Fields("Konto1").Value
                If konto1Text = bokf.HF And rs.Fields("betalning").Value = 0 And rs.Fields("kreditering").Value = 0 And rs.Fields("ångrad").Value = 0 And rs.Fields("återbetald").Value = 0 Then
                    Avisering = True
                    it.SubItems.Add("Avisering")
                ElseIf rs.Fields("Konto2").Value = bokf.HF And Avisering Then
                    If rs.Fields("betalning").Value = 1 Or rs.Fields("kreditering").Value = 1 Then Backad = False
                    If rs.Fields("betalning").Value = 0 And rs.Fields("kreditering").Value = 0 And rs.Fields("ångrad").Value = 0 And rs.Fields("återbetald").Value = 0 Then
                        ' HF on the credit side with no flags marks the notice as backed. Later
                        ' rows read Backad until a payment or credit row changes the text.
                        Backad = True
                        Avisering = False
                        it.SubItems.Add("Backad")
                    ElseIf rs.Fields("betalning").Value = 0 And rs.Fields("kreditering").Value = 0 And rs.Fields("ångrad").Value = 0 And rs.Fields("återbetald").Value = 0 And Avisering Then
                        it.SubItems.Add("Avisering")
                    ElseIf Backad Then
                        it.SubItems.Add("Backad")
                    ElseIf rs.Fields("betalning").Value = 1 And rs.Fields("ångrad").Value = 1 Then
                        it.SubItems.Add("Betalning med " & Format(rs.Fields("Belopp1").Value, "##,##0") & " kr")
                        If rs.Fields("Namn").Value IsNot DBNull.Value Then
                            it.SubItems.Add(rs.Fields("Namn").Value)
                        Else
                            it.SubItems.Add("")
                        End If
                        it = F.ListView1.Items.Add(rs.Fields("Skapad").Value)
                        it.Tag = rs.Fields("Avirad-ID").Value
                        it.SubItems.Add("Ångrad betalning med " & Format(rs.Fields("Belopp1").Value, "##,##0") & " kr")
                        Avisering = False
                    ElseIf rs.Fields("betalning").Value = 1 And konto1Text = bokf.FK Then
                        it.SubItems.Add("Hyresförlust bokad med " & Format(rs.Fields("Belopp1").Value, "##,##0") & " kr")
                        Avisering = False
                    ElseIf rs.Fields("betalning").Value = 1 Then
                        it.SubItems.Add("Betalning med " & Format(rs.Fields("Belopp1").Value, "##,##0") & " kr")
                        Avisering = False
                    ElseIf rs.Fields("kreditering").Value = 1 Then
                        it.SubItems.Add("Kreditering med " & Format(rs.Fields("Belopp1").Value, "##,##0") & " kr")
                        Avisering = False
                    ElseIf rs.Fields("återbetald").Value = 1 Then
                        it.SubItems.Add("Återbetalning av " & Format(rs.Fields("Belopp1").Value, "##,##0") & " kr")
                        Avisering = False
                    End If
                ElseIf konto1Text <> bokf.HF And konto1Text <> "" Then
                    If rs.Fields("betalning").Value = 1 Or rs.Fields("kreditering").Value = 1 Then Backad = False
                    If rs.Fields("betalning").Value = 0 And rs.Fields("kreditering").Value = 0 And rs.Fields("ångrad").Value = 0 And rs.Fields("återbetald").Value = 0 And Avisering Then
                        it.SubItems.Add("Avisering")
                    ElseIf Backad Then
                        it.SubItems.Add("Backad")
                    ElseIf rs.Fields("betalning").Value = 1 And rs.Fields("ångrad").Value = 1 Then
                        it.SubItems.Add("Betalning med " & Format(rs.Fields("Belopp1").Value, "##,##0") & " kr")
                        If rs.Fields("Namn").Value IsNot DBNull.Value Then
                            it.SubItems.Add(rs.Fields("Namn").Value)
                        Else
                            it.SubItems.Add("")
                        End If
                        it = F.ListView1.Items.Add(rs.Fields("Skapad").Value)
                        it.Tag = rs.Fields("Avirad-ID").Value
                        it.SubItems.Add("Ångrad betalning med " & Format(rs.Fields("Belopp1").Value, "##,##0") & " kr")
                        Avisering = False
                    ElseIf rs.Fields("betalning").Value = 1 And rs.Fields("Konto1").Value = bokf.FK Then
                        it.SubItems.Add("Hyresförlust bokad med " & Format(rs.Fields("Belopp1").Value, "##,##0") & " kr")
                        Avisering = False
                    ElseIf rs.Fields("betalning").Value = 1 Then
                        it.SubItems.Add("Betalning med " & Format(rs.Fields("Belopp1").Value, "##,##0") & " kr")
                        Avisering = False
                    ElseIf rs.Fields("kreditering").Value = 1 Then
                        it.SubItems.Add("Kreditering med " & Format(rs.Fields("Belopp1").Value, "##,##0") & " kr")
                        Avisering = False
                    ElseIf rs.Fields("återbetald").Value = 1 Then
                        it.SubItems.Add("Återbetalning av " & Format(rs.Fields("Belopp1").Value, "##,##0") & " kr")
                        Avisering = False
                    End If
                ElseIf konto1Text = bokf.HF And rs.Fields("återbetald").Value = 1 Then
                    it.SubItems.Add("Återbetalning av " & Format(rs.Fields("Belopp1").Value, "##,##0") & " kr")
                    Avisering = False
                ElseIf rs.Fields("Konto2").Value = bokf.HF And konto1Text = "" Then
                    it.SubItems.Add("Backad")
                    Backad = True
                    Avisering = False
                Else
                    If Avisering Then
                        it.SubItems.Add("Avisering")
                    ElseIf Backad Then
                        it.SubItems.Add("Backad")
                    Else
                        ' A row that matches no case and has no carried state is dropped from the
                        ' history. It still gets a line in ListView3 below.
                        F.ListView1.Items.Remove(it)
                        it = Nothing
                    End If

                End If
                ' it is Nothing only after the removal above, so every remaining history item gets
                ' the user name or an empty column.
                If Not it Is Nothing Then
                    If rs.Fields("Namn").Value IsNot DBNull.Value Then
                        it.SubItems.Add(rs.Fields("Namn").Value)
                    Else
                        it.SubItems.Add("")
                    End If

                End If

                ' Eight empty subitems are added first, so the Konto1, Kst1, Kostb1, Belopp1 and
                ' Konto2, Kst2, Kostb2, Belopp2 columns sit at indexes 1 to 8 even when a side is
                ' blank. The note goes to index 9 and the journal to index 10.
                it = F.ListView3.Items.Add(rs.Fields("Datum").Value)
                it.Tag = rs.Fields("Avirad-ID").Value
                it.SubItems.Add("")
                it.SubItems.Add("")
                it.SubItems.Add("")
                it.SubItems.Add("")
                it.SubItems.Add("")
                it.SubItems.Add("")
                it.SubItems.Add("")
                it.SubItems.Add("")
                If rs.Fields("Konto1").Value IsNot DBNull.Value Then
                    If rs.Fields("Konto1").Value <> "" Then
                        it.SubItems(1).Text = rs.Fields("Konto1").Value
                        If rs.Fields("Kst1").Value IsNot DBNull.Value Then
                            it.SubItems(2).Text = rs.Fields("Kst1").Value
                        End If
                        If rs.Fields("Kostb1").Value IsNot DBNull.Value Then
                            it.SubItems(3).Text = rs.Fields("Kostb1").Value
                        End If
                        it.SubItems(4).Text = rs.Fields("Belopp1").Value
                    End If
                End If

                If rs.Fields("Konto2").Value IsNot DBNull.Value Then
                    If rs.Fields("Konto2").Value <> "" Then
                        it.SubItems(5).Text = rs.Fields("Konto2").Value
                        If rs.Fields("Kst2").Value IsNot DBNull.Value Then
                            it.SubItems(6).Text = rs.Fields("Kst2").Value
                        End If
                        If rs.Fields("Kostb2").Value IsNot DBNull.Value Then
                            it.SubItems(7).Text = rs.Fields("Kostb2").Value
                        End If
                        it.SubItems(8).Text = rs.Fields("Belopp2").Value
                    End If
                End If
                ' Refund rows show "Återbetalning" in place of their Notering.
                If rs.Fields("återbetald").Value = 1 Then
                    it.SubItems.Add("Återbetalning")
                Else
                    If rs.Fields("Notering").Value IsNot DBNull.Value Then
                        it.SubItems.Add(rs.Fields("Notering").Value)
                    Else
                        it.SubItems.Add("")
                    End If

                End If
                ' For a deposit notice the journal column is always blank. For other notices a
                ' null Journal adds no column at all.
                If avi.depositionsavi = False Then
                    If rs.Fields("Journal").Value IsNot DBNull.Value Then
                        it.SubItems.Add(rs.Fields("Journal").Value)
                    End If
                Else
                    it.SubItems.Add("")
                End If

                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing
        Catch ex As Exception
            ' rs can still be Nothing or closed if the failure came before or during Open. State 0
            ' is the closed state. The dialog is still shown afterwards with whatever rows were
            ' loaded.
            If rs IsNot Nothing AndAlso rs.State <> 0 Then rs.Close()
            rs = Nothing
            MsgBox("Ett fel uppstod när avin skulle visas." & fcrLF & fcrLF & ex.Message, MsgBoxStyle.Critical, "Fel")
        End Try

        If Not progsetting.CurrentUser Is Nothing Then
            ' Users without UtföraAvisering rights can see the deferral date but cannot change it.
            If progsetting.CurrentUser.rights.UtföraAvisering = False Then
                F.CheckBox1.Enabled = False
                F.DateTimePicker1.Enabled = False
            End If
        End If
        F.ShowDialog()
        ' The deferral is reset to ffdatum first, so an unchecked box clears any earlier deferral.
        ' Only a checked box with stegversion above 1 sets a new date, stored as a short date
        ' string.
        avi.anståndsdatum = avi.ffdatum
        If F.CheckBox1.Checked Then
            If progsetting.stegversion > 1 Then
                avi.anståndsdatum = F.DateTimePicker1.Value.ToShortDateString
            End If
        End If

        ' Save runs however the dialog was closed, so the reset above is always written.
        avi.Save(DbConnection)

        F = Nothing

    End Sub
    ''' <summary>
    ''' Setting the value also copies it to API.API_progsetting, so both hold the same settings
    ''' object.
    ''' </summary>
    Public Property progsetting() As cl_skapa.progsettings
        Get
            Return myprogsettings
        End Get
        Set(ByVal Value As cl_skapa.progsettings)
            myprogsettings = Value
            API.API_progsetting = Value
        End Set
    End Property
    ''' <summary>
    ''' Setting the version string also copies it to API.API_progversion.
    ''' </summary>
    Public Property progversion() As String
        Get
            Return myver
        End Get
        Set(ByVal Value As String)
            myver = Value
            API.API_progversion = Value
        End Set
    End Property
End Class
