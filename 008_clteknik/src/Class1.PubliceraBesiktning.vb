' Shows key and maintenance forms and publishes a local inspection to the separate mobile
' inspection database. The three Visa… methods only set up a modal form with the shared Conn and
' progsetting and then show it. PubliceraBesiktningOnline opens its own SqlClient connection into
' the shared testconn field and checks the owner's customer number and password. It then inserts
' or updates the remote inspection header. For a first publication it copies every room, room part
' and equipment item, read through ADODB on the local Conn. ÖppnaSQLTabell, UtförSQLUttryck and
' LäggTillTextparameter are the helpers those SqlClient steps use.
Imports cl_skapa.cl_skapa
Imports System.Data.SqlClient
Imports ADODB

Partial Public Class Class1

    ''' <summary>
    ''' Reuses the general Sök form as a key list: it hides the unused buttons, sets the nine key
    ''' columns and then fills the list through frm.VisaNycklar(""). The dialog result is not used;
    ''' the form is shown modally and closed afterwards.
    ''' </summary>
    Public Sub Visanycklar(ByVal nycoll As NyckelCollection)
        Dim frm As New Sök
        Dim hgcoll As New cl_skapa.HGCollection

        frm.Conn = Conn
        frm.Button1.Enabled = True
        frm.nyckelcoll = nycoll
        frm.Panel1.Height = 88
        frm.Width = 720
        frm.Label2.Visible = True
        frm.MaxBox1.Visible = True
        frm.progsetting = progsetting
        frm.Button3.Visible = False
        frm.Button4.Visible = False
        frm.Button5.Visible = False
        frm.Text = "Nycklar"
        frm.PictureBox1.Image = frm.ImageList1.Images(1)
        frm.Label1.Text = "Nycklar"

        ' Columns are cleared first because Sök is a shared search form whose designer columns do
        ' not match the key layout.
        frm.ListView1.Columns.Clear()
        frm.ListView1.MultiSelect = False

        frm.ListView1.Columns.Add("Typ", 115, HorizontalAlignment.Left)
        frm.ListView1.Columns.Add("Märkning 1", 75, HorizontalAlignment.Left)
        frm.ListView1.Columns.Add("Märkning 2", 75, HorizontalAlignment.Left)
        frm.ListView1.Columns.Add("Hyresobjekt", 120, HorizontalAlignment.Left)
        frm.ListView1.Columns.Add("Utlämnad", 80, HorizontalAlignment.Left)
        frm.ListView1.Columns.Add("Utlämnad till", 120, HorizontalAlignment.Left)
        frm.ListView1.Columns.Add("Utlämnad av", 120, HorizontalAlignment.Left)
        frm.ListView1.Columns.Add("Återlämnad", 80, HorizontalAlignment.Left)
        frm.ListView1.Columns.Add("Borttappad", 80, HorizontalAlignment.Left)

        frm.VisaNycklar("")

        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
        End If
        frm.Close()
        frm = Nothing
    End Sub

    ''' <summary>
    ''' Opens frmNycklar for one rental object, colouring it from progsetting and passing the key
    ''' types, external contacts, the class-level hocoll and the shared connection.
    ''' </summary>
    Public Sub VisaNycklarförHO(ByVal ho As cl_skapa.hyresobjekt, ByVal nyt As nyckeltypCollection, ByVal extcoll As cl_skapa.extkontaktColl)
        Dim frm As New frmNycklar

        frm.BackColor = progsetting.col1
        frm.Butt_åter.BackColor = progsetting.col2
        frm.Butt_utl.BackColor = progsetting.col2
        frm.Butt_stäng.BackColor = progsetting.col2
        frm.Butt_del.BackColor = progsetting.col2
        frm.Butt_cha.BackColor = progsetting.col2
        frm.Butt_add.BackColor = progsetting.col2
        ' The add button is disabled only when a current user exists and lacks AnvändaTF; with no
        ' current user it stays enabled.
        If Not progsetting.CurrentUser Is Nothing Then
            If Not progsetting.CurrentUser.rights.AnvändaTF Then
                frm.Butt_add.Enabled = False
            End If
        End If

        frm.progsetting = progsetting
        frm.extcoll = extcoll
        frm.typer = nyt
        frm.hyresobjekt = ho
        frm.hocoll = hocoll
        frm.Conn = Conn
        frm.ShowDialog()
        frm = Nothing
    End Sub

    ''' <summary>
    ''' Hands the planned-maintenance form its interval and action-code collections from the
    ''' arguments, but the planned actions themselves come from the class field planåtgcoll rather
    ''' than a parameter.
    ''' </summary>
    Public Sub Visaplaneradeåtgärder(ByVal ho As cl_skapa.hyresobjekt, ByVal fast As cl_skapa.Fastighet, ByVal itcol As cl_skapa.IntervallColl, ByVal pk As cl_skapa.planåtgkodColl)
        Dim frm As New frmPlaneratUnderhåll
        frm.progsetting = progsetting
        frm.Conn = Conn
        frm.intervallcoll = itcol
        frm.planåtgcoll = planåtgcoll
        frm.planåtgärderkodcoll = pk
        frm.ho = ho
        frm.fa = fast
        frm.ShowDialog()
        frm = Nothing
    End Sub

    ''' <summary>
    ''' A failed command throws its error on to the caller. The caller owns the returned
    ''' reader and must close it before the next reader on a connection without multiple active
    ''' result sets.
    ''' </summary>
    Function ÖppnaSQLTabell(ByVal conn As SqlConnection, ByVal fråga As String) As SqlDataReader
        Dim Cmd As SqlCommand
        Dim rs As SqlDataReader = Nothing

        Try
            Cmd = New SqlCommand(fråga, conn)
            rs = Cmd.ExecuteReader
        Catch ex As Exception
            Throw
        End Try

        ÖppnaSQLTabell = rs

    End Function

    ''' <summary>
    ''' Runs a statement on the shared testconn, which PubliceraBesiktningOnline opens, so it works
    ''' only after that connection is open. Any failure, including a bad statement, is swallowed and
    ''' reported only as False.
    ''' </summary>
    Public Function UtförSQLUttryck(ByVal uttryck As String) As Boolean
        Dim cmd As SqlCommand

        cmd = New SqlCommand(uttryck, testconn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Return False
        End Try
        cmd = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Returns True once the remote copy is written; it returns False after a message for a
    ''' connection, login or "updated on mobile" failure, and returns False silently when the owner
    ''' has no mobile customer number. Errors from the later inserts and updates are not caught and
    ''' reach the caller.
    ''' </summary>
    Public Function PubliceraBesiktningOnline(ByVal bes As besiktning) As Boolean
        Dim uttryck As String = ""
        Dim expfinns As Boolean = False
        Dim BesID, KundID As Long
        Dim rs As SqlDataReader = Nothing
        Dim rs2 As SqlDataReader = Nothing
        Dim newbesid As Long
        Dim funnes As Boolean = False

        KundID = 0
        BesID = 0
        newbesid = 0

        Dim uppdateradimobil As Boolean = False

        ' Exit Function leaves the Boolean result at its default, False, so owners without a
        ' positive mobile customer number are skipped with no message.
        If bes.ho.Fastighet.Ägare.mobilbesiktning_kundid <= 0 Then Exit Function

        'Kontrollera om kund-ID:et finns någonstans
        testconn = New SqlConnection
        ' Replaces the shared testconn on each call; MultipleActiveResultSets=True lets more than
        ' one SqlClient reader be open on it at the same time.
        testconn.ConnectionString = "server=" & Besiktningsserver() & ";PersistSecurityInfo=True;MultipleActiveResultSets=True;uid=<användare>;pwd=<lösenord>;database=Besiktning"

        Try
            testconn.Open()
        Catch ex As Exception
            MsgBox("Det gick inte att skapa en koppling till databasen för Mobil info." + nl + "Felanmälan blev ej publicerad" + nl + nl + ex.Message.ToString, MsgBoxStyle.Critical, "Fel")
            Return False
        End Try

        If Not bes.ho Is Nothing Then
            BesID = bes.ho.HyresobjektID
        End If

        ' The customer number is written into the SQL text while the password goes in as a
        ' parameter; a row comes back only when both match.
        uttryck = "SELECT * FROM Besiktningskunder WHERE [Kund-ID] = " & bes.ho.Fastighet.Ägare.mobilbesiktning_kundid & " AND Lösenord = @losen;"
        Dim kundcmd As New SqlCommand(uttryck, testconn)
        LäggTillTextparameter(kundcmd, "@losen", bes.ho.Fastighet.Ägare.mobilbesiktning_lösenord)
        Try
            rs = kundcmd.ExecuteReader
        Catch ex As Exception
            MsgBox("Det gick inte att kontrollera kundnumret." + nl + nl + ex.Message.ToString, MsgBoxStyle.Critical, "Fel")
            Return False
        End Try

        If rs.HasRows = False Then
            MsgBox("Kundnumret/lösenordet fungerade inte." + vbNewLine + vbNewLine + "Detta kan bero på att Ni angivit fel kundnummer/lösenord eller att kundnumret inte är upplagt ännu.", MsgBoxStyle.Information, "Fel")
            rs.Close()
            rs.Dispose()

            Return False
        End If

        rs.Close()
        rs.Dispose()

        uppdateradimobil = False
        funnes = False
        Dim HgID As Long = 0

        'kolla tidigare besiktningar, komma ihåg att avtal inte är hyresgäster här
        uttryck = "SELECT * FROM Besiktningar WHERE [Kund-ID] = " & bes.ho.Fastighet.Ägare.mobilbesiktning_kundid & " AND [Bes-ID]=" + bes.id.ToString + ";"
        ' Looks for an earlier publication of this inspection, identified by the customer number
        ' together with the local id bes.id stored in the remote [Bes-ID] column.
        rs2 = ÖppnaSQLTabell(testconn, uttryck)

        If rs2.HasRows Then
            rs2.Read()
            ' newbesid is the remote table's own Besiktnings-ID, which the room rows later use as
            ' their link to this inspection.
            newbesid = rs2("Besiktnings-ID")
            funnes = True

            ' UppdateradIMobil = -1 marks a remote copy that has been changed on a device;
            ' publishing stops there, and the message asks the user to fetch those changes first.
            If rs2("UppdateradIMobil") = -1 Then
                uppdateradimobil = True
            End If
        End If
        rs2.Close()
        rs2.Dispose()

        If uppdateradimobil = True Then
            MsgBox("Besiktningen är uppdaterad på en mobil enhet och kan inte publiceras igen." + vbNewLine + "Ni får hämta hem dem först.", MsgBoxStyle.Exclamation, "Fel")
            Return False
        End If

        Dim cmd As SqlCommand = Nothing
        Dim utfördnär As Integer = 0
        ' Assigning True to an Integer stores -1, the same true value the remote columns use, so a
        ' finished inspection gives Utförd = -1 and an unfinished one 0.
        If bes.Utförd = True Then utfördnär = True

        'Om bingan inte finns så måste man lägga till den!!
        If funnes = False Then
            ' The tenant text starts as hg1 and gets the first tenant's mobile number added, or
            ' the home phone if there is no mobile, e.g. hg1 "A" and mobile "M" give "A, M".
            Dim test10 As String = ""
            ' If the agreement has no tenant at index 0, the exception is swallowed and test10
            ' keeps what it had, at least hg1.
            Try
                test10 = bes.hg1

                If Not bes.ho.nuvarandeavtal Is Nothing Then
                    If bes.ho.nuvarandeavtal.Hyresgäster(0).Mobil <> "" Then
                        test10 = test10 + ", " + bes.ho.nuvarandeavtal.Hyresgäster(0).Mobil
                    ElseIf bes.ho.nuvarandeavtal.Hyresgäster(0).Hemtelefon <> "" Then
                        test10 = test10 + ", " + bes.ho.nuvarandeavtal.Hyresgäster(0).Hemtelefon
                    End If
                End If

            Catch ex As Exception
            End Try

            cmd = testconn.CreateCommand()
            ' Numbers and flags (customer id, Utförd, key counts, bes.id and the CInt presence
            ' flags) are written into the SQL text, while every free-text field goes through
            ' parameters. Ansvarig, UtfördAv and UppdateradIMobil always start at 0.
            cmd.CommandText = "INSERT INTO Besiktningar ([Kund-ID], " + _
                "HONamn, HOKategori, HOTyp, HGNamn, Adress, Postnr, Ort, Datum, Ansvarig, Utförd, UtfördDatum, UtfördAv, Kommentar, återlämnadenycklar, antalnycklar, [Bes-ID], UppdateradIMobil, Avflyttande_närvarande, Avflyttande_Namn, Avflyttande_epost, Inflyttande_närvarande, Inflyttande_Namn, Inflyttande_epost) VALUES (" & _
                            bes.ho.Fastighet.Ägare.mobilbesiktning_kundid & ", " + _
                            "@HONamn, " + _
                            "@HOKategori, " + _
                            "@HOTyp, " + _
                            "@HGNamn, " + _
                            "@Adress, " + _
                            "@Postnr, " + _
                            "@Ort, " + _
                            "@Datum, " + _
                            "0" + ", " + _
                            utfördnär.ToString + ", " + _
                            "@UtfordDatum, " + _
                            "0" + ", " + _
                            "@Kommentar, " + _
                            bes.nycklaråterlämnade.ToString + ", " + _
                            bes.antalnycklar.ToString + ", " + _
                            bes.id.ToString + ", 0, " & CInt(bes.hg1närvarande) & ", " + _
                            "@AvfNamn, " + _
                            "@AvfEpost, " & CInt(bes.hg2närvarande) & ", " + _
                            "@InfNamn, " + _
                            "@InfEpost)"
            LäggTillTextparameter(cmd, "@HONamn", bes.ho.Namn)
            LäggTillTextparameter(cmd, "@HOKategori", bes.ho.Kategori.Namn)
            LäggTillTextparameter(cmd, "@HOTyp", bes.ho.Typ.Namn)
            LäggTillTextparameter(cmd, "@HGNamn", test10)
            LäggTillTextparameter(cmd, "@Adress", bes.ho.Adress.Adress)
            LäggTillTextparameter(cmd, "@Postnr", bes.ho.Adress.Postnr)
            LäggTillTextparameter(cmd, "@Ort", bes.ho.Adress.Ort)
            LäggTillTextparameter(cmd, "@Datum", bes.datum)
            LäggTillTextparameter(cmd, "@UtfordDatum", bes.utfördnär)
            LäggTillTextparameter(cmd, "@Kommentar", bes.beskrivning)
            LäggTillTextparameter(cmd, "@AvfNamn", bes.hg1)
            LäggTillTextparameter(cmd, "@AvfEpost", bes.hg1epost)
            LäggTillTextparameter(cmd, "@InfNamn", bes.hg2)
            LäggTillTextparameter(cmd, "@InfEpost", bes.hg2epost)

            cmd.ExecuteNonQuery()

            'nu hämta bing-id:et
            uttryck = "SELECT * FROM Besiktningar WHERE [Kund-ID] = " & bes.ho.Fastighet.Ägare.mobilbesiktning_kundid & " AND [Bes-ID]=" + bes.id.ToString + ";"
            ' The insert returns no id, so the new row is read back by customer number and
            ' [Bes-ID] to get its generated Besiktnings-ID for the room rows.
            rs2 = ÖppnaSQLTabell(testconn, uttryck)

            If rs2.HasRows Then
                rs2.Read()
                newbesid = rs2("Besiktnings-ID")
                Try
                    ' The local inspection is marked publicerad = -1 through the ADODB connection
                    ' only when the read-back finds the row; a failure there is ignored, so
                    ' publishing still counts as done.
                    Conn.Execute("UPDATE Besiktning SET publicerad = -1 WHERE [Bes-ID] = " + CStr(bes.id))
                Catch ex As Exception
                End Try
            End If
            rs2.Close()
            rs2.Dispose()

        Else
            'Annars behöver man bara uppdatera det hela 
            cmd = testconn.CreateCommand()
            ' A republication rewrites only the date, completion, comment and key counts; the
            ' tenant, address and room rows sent the first time are left unchanged.
            cmd.CommandText = "UPDATE Besiktningar SET " + _
                "Datum = @Datum, " + _
                "Utförd = " + utfördnär.ToString + ", " + _
                "UtfördDatum = @UtfordDatum, " + _
                "Kommentar = @Kommentar, " + _
                "återlämnadenycklar = " + bes.nycklaråterlämnade.ToString + ", " + _
                "antalnycklar = " + bes.antalnycklar.ToString + " " + _
                "WHERE [Kund-ID] = " & bes.ho.Fastighet.Ägare.mobilbesiktning_kundid & " AND [Bes-ID] = " + bes.id.ToString
            LäggTillTextparameter(cmd, "@Datum", bes.datum)
            LäggTillTextparameter(cmd, "@UtfordDatum", bes.utfördnär)
            LäggTillTextparameter(cmd, "@Kommentar", bes.beskrivning)

            cmd.ExecuteNonQuery()
        End If

        'Vi skall inte ta bort rum och rumsdelar ur databasen, det kan vara viktigt att se flödet mm. snarare tvärt om.
        'Om man har rummet men det inte finns med i Besiktningsrum under aktuell besiktning, lägg till rummet. (dock inte i besiktningsrumsdel)
        'Om man har rumsdel som inte finnsmed i listan ovan under det aktuella rummet, lägg till den (och i så fall rummet också)
        If funnes = False Then
            Dim rs_rum As ADODB.Recordset = Nothing
            Dim rs_rumsdel As ADODB.Recordset = Nothing
            Dim txt As String = ""
            Dim stat As Integer = -1
            uttryck = "SELECT Besiktningsrum.[Bes-ID], Besiktningsrum.[Besrum-ID], Besiktningsrum.[Rum-ID], Besiktningsrum.utlåtande, Besiktningsrum.notering, Rum.Namn"
            uttryck = uttryck + " FROM Besiktningsrum INNER JOIN Rum ON Besiktningsrum.[Rum-ID] = Rum.[Rum-ID]"
            uttryck = uttryck + " WHERE (Besiktningsrum.[Bes-ID] = " + bes.id.ToString + ") ORDER BY Rum.Namn;"

            rs_rum = New ADODB.Recordset
            ' Rooms are read from the local database through ADODB on Conn, while every insert
            ' goes to the remote database on testconn, so two connections are in use at once.
            rs_rum.Open(uttryck, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            While rs_rum.EOF = False
                ' stat is reset for each room; it stays -1 when utlåtande is not 0, 1 or 2 or when
                ' this customer has no matching status row.
                stat = -1
                Try
                    ' A null note makes the assignment fail, and the catch turns it into an empty
                    ' comment.
                    txt = rs_rum.Fields("notering").Value
                Catch ex As Exception
                    txt = ""
                End Try
                ' Room assessments map 0 to 'Mycket bra', 1 to 'Bra' and 2 to 'Dåligt', and each
                ' is looked up by name in the customer's own Besiktningsstatus rows to get the
                ' remote status id.
                If rs_rum.Fields("utlåtande").Value = 0 Then
                    'satt i statusen
                    uttryck = "SELECT * FROM Besiktningsstatus WHERE KundID = " & bes.ho.Fastighet.Ägare.mobilbesiktning_kundid & " AND Status = 'Mycket bra'"
                ElseIf rs_rum.Fields("utlåtande").Value = 1 Then
                    'satt i statusen
                    uttryck = "SELECT * FROM Besiktningsstatus WHERE KundID = " & bes.ho.Fastighet.Ägare.mobilbesiktning_kundid & " AND Status = 'Bra'"
                ElseIf rs_rum.Fields("utlåtande").Value = 2 Then
                    'satt i statusen
                    uttryck = "SELECT * FROM Besiktningsstatus WHERE KundID = " & bes.ho.Fastighet.Ägare.mobilbesiktning_kundid & " AND Status = 'Dåligt'"
                Else
                    uttryck = ""
                End If
                If uttryck <> "" Then
                    rs = ÖppnaSQLTabell(testconn, uttryck)

                    If rs.HasRows Then
                        rs.Read()
                        stat = rs("Besiktningsstatus-ID")
                    End If
                    rs.Close()
                    rs.Dispose()
                End If

                'lägg till i den mobila databasen
                cmd = testconn.CreateCommand()
                ' Each room is linked to the remote inspection through newbesid and keeps its
                ' local Rum-ID, which the next query uses to find the row again.
                cmd.CommandText = "INSERT INTO Besiktningsrum ([Kund-ID], " + _
                    "Rumsnamn, [Besiktningsstatus-ID], Kommentar, Utförd, [Besiktnings-ID], [Rum-ID]) VALUES (" & _
                                 bes.ho.Fastighet.Ägare.mobilbesiktning_kundid & ", " + _
                                 "@Rumsnamn, " + _
                                 stat.ToString + ", " + _
                                 "@Kommentar, " + _
                                 "0" + _
                                 ", " & newbesid & _
                                 ", " & rs_rum.Fields("Rum-ID").Value & _
                                 ")"
                LäggTillTextparameter(cmd, "@Rumsnamn", rs_rum.Fields("Namn").Value)
                LäggTillTextparameter(cmd, "@Kommentar", txt)

                cmd.ExecuteNonQuery()

                ' Reads back the generated Besiktningsrum-ID into HgID so the part and equipment
                ' rows can point to their room; if nothing is found, HgID keeps its previous
                ' value, 0 for the first room.
                uttryck = "SELECT * FROM Besiktningsrum WHERE [Kund-ID] = " & bes.ho.Fastighet.Ägare.mobilbesiktning_kundid & " AND [Besiktnings-ID] = " + newbesid.ToString + " AND [Rum-ID] = " & rs_rum.Fields("Rum-ID").Value
                rs = ÖppnaSQLTabell(testconn, uttryck)

                If rs.HasRows Then
                    rs.Read()
                    HgID = rs("Besiktningsrum-ID")
                End If
                rs.Close()
                rs.Dispose()

                ' Room parts recorded for this inspection and this room, with their names from
                ' Rumsdelar, become child rows of the remote room.
                uttryck = "SELECT Besiktningsrumsdelar.[Bes-ID], Besiktningsrumsdelar.[Rum-ID], Besiktningsrumsdelar.[Rumsdel-ID], Besiktningsrumsdelar.utlåtande, Besiktningsrumsdelar.notering, Rumsdelar.Namn"
                uttryck = uttryck + " FROM Besiktningsrumsdelar INNER JOIN Rumsdelar ON Besiktningsrumsdelar.[Rumsdel-ID] = Rumsdelar.[Rumsdel-ID]"
                uttryck = uttryck + " WHERE (Besiktningsrumsdelar.[Bes-ID] = " + bes.id.ToString + ") AND (Besiktningsrumsdelar.[Rum-ID] = " & rs_rum.Fields("Rum-ID").Value & ") ORDER BY Rumsdelar.Namn;"

                rs_rumsdel = New ADODB.Recordset
                rs_rumsdel.Open(uttryck, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                While rs_rumsdel.EOF = False
                    stat = -1
                    Try
                        txt = rs_rumsdel.Fields("notering").Value
                    Catch ex As Exception
                        txt = ""
                    End Try
                    ' The status is chosen by utlåtande and looked up by name for this customer,
                    ' as for rooms; other values keep stat at -1.
                    If rs_rumsdel.Fields("utlåtande").Value = 0 Then
                        'satt i statusen
                        uttryck = "SELECT * FROM Besiktningsstatus WHERE KundID = " & bes.ho.Fastighet.Ägare.mobilbesiktning_kundid & " AND Status = 'Dåligt'"
                    ElseIf rs_rumsdel.Fields("utlåtande").Value = 1 Then
                        'satt i statusen
                        uttryck = "SELECT * FROM Besiktningsstatus WHERE KundID = " & bes.ho.Fastighet.Ägare.mobilbesiktning_kundid & " AND Status = 'Bra'"
                    ElseIf rs_rumsdel.Fields("utlåtande").Value = 2 Then
                        'satt i statusen
                        uttryck = "SELECT * FROM Besiktningsstatus WHERE KundID = " & bes.ho.Fastighet.Ägare.mobilbesiktning_kundid & " AND Status = 'Mycket bra'"
                    Else
                        uttryck = ""
                    End If
                    If uttryck <> "" Then
                        rs = ÖppnaSQLTabell(testconn, uttryck)

                        If rs.HasRows Then
                            rs.Read()
                            stat = rs("Besiktningsstatus-ID")
                        End If
                        rs.Close()
                        rs.Dispose()
                    End If

                    'lägg till i den mobila databasen (vanlig rumsdel)
                    cmd = testconn.CreateCommand()
                    ' Ordinary parts are written with Utrustning = 0, and their local Rumsdel-ID
                    ' goes into the remote [Rumsdel-ID] column.
                    cmd.CommandText = "INSERT INTO Besiktningsrumsdelar ([Kund-ID], " + "[Besiktningsrum-ID], Rumsdel, Utrustning, [Besiktningsstatus-ID], Kommentar, Utförd, [Rumsdel-ID]) VALUES (" & _
                                     bes.ho.Fastighet.Ägare.mobilbesiktning_kundid & ", " + HgID.ToString + ", " + _
                                     "@Rumsdel, " + _
                                     "0" + ", " + _
                                     stat.ToString + ", " + _
                                     "@Kommentar, " + _
                                     "0" + ", " & _
                                     rs_rumsdel.Fields("Rumsdel-ID").Value & _
                                     ")"
                    LäggTillTextparameter(cmd, "@Rumsdel", rs_rumsdel.Fields("Namn").Value)
                    LäggTillTextparameter(cmd, "@Kommentar", txt)
                    cmd.ExecuteNonQuery()

                    rs_rumsdel.MoveNext()
                End While

                ' The part recordset is closed before the same variable is reused for the
                ' equipment query.
                rs_rumsdel.Close()
                rs_rumsdel = Nothing

                'nu attt söka efter utrustningar
                uttryck = "SELECT Besiktningsutrustning.[Bes-ID], Besiktningsutrustning.[Rum-ID], Besiktningsutrustning.[Utrustning-ID], Besiktningsutrustning.utlåtande, Besiktningsutrustning.notering, Utrustning.Namn"
                uttryck = uttryck + " FROM Besiktningsutrustning INNER JOIN Utrustning ON Besiktningsutrustning.[Utrustning-ID] = Utrustning.[Utrustning-ID]"
                uttryck = uttryck + " WHERE (Besiktningsutrustning.[Bes-ID] = " + bes.id.ToString + ") AND (Besiktningsutrustning.[Rum-ID] = " & rs_rum.Fields("Rum-ID").Value & ") ORDER BY Utrustning.Namn;"

                rs_rumsdel = New ADODB.Recordset
                rs_rumsdel.Open(uttryck, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                While rs_rumsdel.EOF = False
                    stat = -1
                    Try
                        txt = rs_rumsdel.Fields("notering").Value
                    Catch ex As Exception
                        txt = ""
                    End Try
                    ' The equipment assessment maps 0, 1 and 2 to 'Mycket bra', 'Bra' and
                    ' 'Dåligt', the same names the room loop uses.
                    If rs_rumsdel.Fields("utlåtande").Value = 0 Then
                        'satt i statusen
                        uttryck = "SELECT * FROM Besiktningsstatus WHERE KundID = " & bes.ho.Fastighet.Ägare.mobilbesiktning_kundid & " AND Status = 'Mycket bra'"
                    ElseIf rs_rumsdel.Fields("utlåtande").Value = 1 Then
                        'satt i statusen
                        uttryck = "SELECT * FROM Besiktningsstatus WHERE KundID = " & bes.ho.Fastighet.Ägare.mobilbesiktning_kundid & " AND Status = 'Bra'"
                    ElseIf rs_rumsdel.Fields("utlåtande").Value = 2 Then
                        'satt i statusen
                        uttryck = "SELECT * FROM Besiktningsstatus WHERE KundID = " & bes.ho.Fastighet.Ägare.mobilbesiktning_kundid & " AND Status = 'Dåligt'"
                    Else
                        uttryck = ""
                    End If
                    If uttryck <> "" Then
                        rs = ÖppnaSQLTabell(testconn, uttryck)

                        If rs.HasRows Then
                            rs.Read()
                            stat = rs("Besiktningsstatus-ID")
                        End If
                        rs.Close()
                        rs.Dispose()
                    End If

                    'lägg till i den mobila databasen (utrustning)
                    cmd = testconn.CreateCommand()
                    ' Equipment rows are told apart from parts by Utrustning = 1, and the local
                    ' Utrustning-ID is stored in the [Rumsdel-ID] column.
                    cmd.CommandText = "INSERT INTO Besiktningsrumsdelar ([Kund-ID], " + "[Besiktningsrum-ID], Rumsdel, Utrustning, [Besiktningsstatus-ID], Kommentar, Utförd, [Rumsdel-ID]) VALUES (" & _
                                     bes.ho.Fastighet.Ägare.mobilbesiktning_kundid & ", " + HgID.ToString + ", " + _
                                     "@Rumsdel, " + _
                                     "1" + ", " + _
                                     stat.ToString + ", " + _
                                     "@Kommentar, " + _
                                     "0" + ", " & _
                                     rs_rumsdel.Fields("Utrustning-ID").Value & _
                                     ")"
                    LäggTillTextparameter(cmd, "@Rumsdel", rs_rumsdel.Fields("Namn").Value)
                    LäggTillTextparameter(cmd, "@Kommentar", txt)
                    cmd.ExecuteNonQuery()

                    rs_rumsdel.MoveNext()
                End While

                rs_rumsdel.Close()
                rs_rumsdel = Nothing

                ' The room cursor moves on only after all of the room's parts and equipment have
                ' been inserted, so every child row gets that room's HgID.
                rs_rum.MoveNext()
            End While

            rs_rum.Close()
            rs_rum = Nothing
        End If

        Return True

    End Function

    Private Sub LäggTillTextparameter(ByVal cmd As SqlCommand, ByVal namn As String, ByVal värde As Object)
        ' Concatenating with "" turns each value into text, Nothing becoming an empty string, so
        ' dates and numbers reach the server as strings for it to convert.
        cmd.Parameters.AddWithValue(namn, "" & värde)
    End Sub

End Class
