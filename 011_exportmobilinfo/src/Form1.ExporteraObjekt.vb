' Copies one customer's property data from the local database into the mobile-info tables on a
' separate SQL Server, in one long pass. It first checks over testconn that kundid, user and passw
' match a Mobilinfo_Kunder row. It then deletes the customer's earlier mobile rows, sets
' Senastuppdaterad to '-1' and rebuilds the data section by section: service contracts, action
' codes, actions and fault reports with their pictures, deposits, collection notices, seizures,
' and finally owners, properties and rental objects. Sections read from conn through ADODB
' recordsets and write through UtförSQLUttryck. Each section has its own Try, so a failing section
' does not stop the later ones.
Imports ADODB
Imports System.Data.SqlClient

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' förv decides how written rows are keyed. When it is set, ÖverKund-ID carries kundid and
    ''' Kund-ID usually carries the owning Fastighetsägare's mobilinfo_kundid. When it is not set,
    ''' Kund-ID carries kundid and ÖverKund-ID is 0 or kundid, depending on the table. The three
    ''' Exit Sub paths in the validation step return before anything is deleted and before Savelogg
    ''' runs. Every path after validation ends by saving the log and restoring the default cursor.
    ''' </summary>
    Private Sub Exporteraobjekttillmobil()
        'Objekttilltillhörande fastighet, ägare etc. skapas nu!
        Dim rs As ADODB.Recordset
        ' rs2 is a second recordset for per-row lookups, so rs can stay positioned on the outer
        ' query while rs2 opens and closes inside the loop.
        Dim rs2 As ADODB.Recordset
        ' sqllikhet is one query buffer shared by every section. It is overwritten inside loops
        ' for nested lookups, and each nested query is opened at once, so the outer recordset is
        ' not affected.
        Dim sqllikhet As String
        Dim hoid As Long
        Dim inf As Long
        ' avtid is the Kund-ID written into Mobilinfo_KIH rows. Each section recomputes it from
        ' förv before inserting: it is the owner's mobilinfo_kundid when förv is set, and kundid
        ' otherwise.
        Dim avtid As Long
        ' In the final section pers is reassigned only when a new owner ID appears. Rows of an
        ' already seen owner reuse whatever pers last held, which relies on that query's ORDER BY
        ' keeping each owner's rows together.
        Dim pers As cl_skapa.Fastägare
        ' fast follows the same rule as pers for properties. The final Catch also reads fast to
        ' name the property in its error message.
        Dim fast As cl_skapa.Fastighet
        ' ho is assigned in the seizure section and again per row in the final section. The final
        ' Catch names it if it is set.
        Dim ho As cl_skapa.hyresobjekt
        ' foundfast is reused twice per row in the final section: first for the owner scan over
        ' ägarna, then for the property scan over fastigheterna. It is reset before each scan.
        Dim foundfast As Boolean
        Dim dr As SqlDataReader
        ' counter numbers the Rad column of Mobilinfo_KIH. It is shared by the service-contract,
        ' deposit, collection and seizure sections, so numbering continues across them. It starts
        ' at 0, so the very first row gets Rad 1.
        Dim counter As Long
        Dim rad As ListViewItem
        Dim avtalsstatus As String

        counter = 0

        Cursor = Cursors.WaitCursor

        ' The start entry goes into logg, which Savelogg persists at the end. Early exits from
        ' validation skip Savelogg.
        logg.Add("Export startad  " & Now.ToShortDateString & " " & Now.ToShortTimeString)
        Cursor = Cursors.WaitCursor
        Dim vzSQLCmd As SqlClient.SqlCommand

        Dim smtp_port As String

        Try
            'Detta anger adressen dit objekten ska exporteras.
            Dim SQLuttryck As String
            Dim rst As Recordset

            SQLuttryck = "SELECT smtp_port FROM Settings;"
            rst = New Recordset
            rst.Open(SQLuttryck, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not rst.EOF = True Then
                smtp_port = rst("smtp_port").Value
            End If
            rst.Close()
            rst = Nothing

            ' A fresh SqlConnection is built on every run, with the host taken from Mobilserver().
            ' MultipleActiveResultSets in the string lets more than one reader be open on this
            ' connection at the same time.
            testconn = Nothing
            testconn = New SqlClient.SqlConnection

            testconn.ConnectionString = "server=" & Mobilserver() & ";PersistSecurityInfo=True;MultipleActiveResultSets=True;Password=<password>;User ID=garlalio;Initial Catalog=garlalio"

            ' If the mobile server cannot be reached, Open throws. The Catch below handles it, so
            ' nothing has been deleted at that point.
            testconn.Open()
            ' The first check uses kundid alone and tells whether the customer exists on the
            ' mobile side at all, before credentials are checked.
            SQLuttryck = "SELECT * FROM Mobilinfo_Kunder WHERE KundID = " & kundid & ";"
            dr = ÖppnaSQLTabell(testconn, SQLuttryck)
            ' With no matching row, the run is reported in both the list view and logg and the
            ' method returns. Because no delete has run yet, the previous mobile data stays in
            ' place.
            If dr.HasRows = False Then
                'Meddela att det inte funnits någon mobilsida till kundid
                Cursor = Cursors.Default
                logg.Add(Now.ToShortDateString & " " & Now.ToShortTimeString & " - " & "Ni har angivit fel kundnummer eller så finns Ni inte upplagda som kund till draleto - Mobil ännu.")
                rad = ListView1.Items.Insert(0, Now.ToShortDateString & " " & Now.ToShortTimeString)
                rad.SubItems.Add("Ni har angivit fel kundnummer eller så finns Ni inte upplagda som kund till draleto - Mobil ännu.")
                ' The reader is closed and disposed on both branches before the next command is
                ' run on testconn.
                dr.Close()
                dr.Dispose()
                Exit Sub
            Else
                dr.Close()
                dr.Dispose()
            End If
            ' The second check requires kundid, user name and password to match one row. It is
            ' parameterised, so user and passw are sent as values rather than spliced into the
            ' SQL.
            SQLuttryck = "SELECT * FROM Mobilinfo_Kunder WHERE KundID = @kundid AND Användare = @user AND Lösenord = @passw;"
            vzSQLCmd = New SqlClient.SqlCommand(SQLuttryck, testconn)
            vzSQLCmd.Parameters.AddWithValue("@kundid", kundid)
            ' Concatenating with "" turns a Nothing user or passw into an empty string, so
            ' AddWithValue always receives a String value.
            vzSQLCmd.Parameters.AddWithValue("@user", "" & user)
            vzSQLCmd.Parameters.AddWithValue("@passw", "" & passw)
            dr = vzSQLCmd.ExecuteReader()
            ' A wrong user name or password shows the same message as an unknown customer number,
            ' because both failures lead to the same text.
            If dr.HasRows = False Then
                'Meddela att det inte funnits någon mobilsida till kundid
                Cursor = Cursors.Default
                rad = ListView1.Items.Insert(0, Now.ToShortDateString & " " & Now.ToShortTimeString)
                rad.SubItems.Add("Ni har angivit fel kundnummer eller så finns Ni inte upplagda som kund till draleto - Mobil ännu.")
                dr.Close()
                dr.Dispose()
                Exit Sub
            Else
                dr.Close()
                dr.Dispose()
            End If

        Catch ex As Exception
            Cursor = Cursors.Default
            rad = ListView1.Items.Insert(0, Now.ToShortDateString & " " & Now.ToShortTimeString)
            rad.SubItems.Add("Kommunikationen med servern för mobila enheter fungerade inte.")
            rad = ListView1.Items.Insert(0, Now.ToShortDateString & " " & Now.ToShortTimeString)
            rad.SubItems.Add(ex.Message.ToString)
            logg.Add("Kommunikationen med servern för mobila enheter fungerade inte.")
            logg.Add(ex.Message.ToString)
            Exit Sub
        End Try

        ' Old rows are removed before any insert, so a rerun rebuilds the customer's data instead
        ' of appending to it. With förv set, deletion is by ÖverKund-ID, and Mobilinfo_KIH is also
        ' cleared by Kund-ID. Without förv, every table is cleared by Kund-ID only.
        If förv Then
            UtförSQLUttryck("DELETE FROM Mobilinfo_Hyresobjekt WHERE [ÖverKund-ID] = " & kundid)
            UtförSQLUttryck("DELETE FROM Mobilinfo_Fastighetinfo WHERE [ÖverKund-ID] = " & kundid)
            UtförSQLUttryck("DELETE FROM Mobilinfo_Ägarinfo WHERE [ÖverKund-ID] = " & kundid)
            UtförSQLUttryck("DELETE FROM Mobilinfo_Avtal WHERE [ÖverKund-ID] = " & kundid)
            UtförSQLUttryck("DELETE FROM Mobilinfo_Åtgärder WHERE [ÖverKund-ID] = " & kundid)
            UtförSQLUttryck("DELETE FROM Mobilinfo_Felanmälningar WHERE [ÖverKund-ID] = " & kundid)
            UtförSQLUttryck("DELETE FROM Mobilinfo_Bilder WHERE [ÖverKund-ID] = " & kundid)
            UtförSQLUttryck("DELETE FROM Mobilinfo_Åtgärdskoder WHERE [ÖverKund-ID] = " & kundid)
            UtförSQLUttryck("DELETE FROM Mobilinfo_KIH WHERE [ÖverKund-ID] = " & kundid)
            UtförSQLUttryck("DELETE FROM Mobilinfo_KIH WHERE [Kund-ID] = " & kundid)
        Else
            UtförSQLUttryck("DELETE FROM Mobilinfo_Hyresobjekt WHERE [Kund-ID] = " & kundid)
            UtförSQLUttryck("DELETE FROM Mobilinfo_Fastighetinfo WHERE [Kund-ID] = " & kundid)
            UtförSQLUttryck("DELETE FROM Mobilinfo_Ägarinfo WHERE [Kund-ID] = " & kundid)
            UtförSQLUttryck("DELETE FROM Mobilinfo_Avtal WHERE [Kund-ID] = " & kundid)
            UtförSQLUttryck("DELETE FROM Mobilinfo_KIH WHERE [Kund-ID] = " & kundid)
            UtförSQLUttryck("DELETE FROM Mobilinfo_Åtgärder WHERE [Kund-ID] = " & kundid)
            UtförSQLUttryck("DELETE FROM Mobilinfo_Felanmälningar WHERE [Kund-ID] = " & kundid)
            UtförSQLUttryck("DELETE FROM Mobilinfo_Bilder WHERE [Kund-ID] = " & kundid)
            UtförSQLUttryck("DELETE FROM Mobilinfo_Åtgärdskoder WHERE [Kund-ID] = " & kundid)
        End If
        ' Senastuppdaterad holds '-1' from here until the final section writes the current date
        ' and time, either after it finishes or in its Catch.
        UtförSQLUttryck("UPDATE Mobilinfo_Kunder SET Senastuppdaterad = '-1' WHERE (KundID = " & kundid & ")")
        rad = ListView1.Items.Insert(0, Now.ToShortDateString & " " & Now.ToShortTimeString)
        rad.SubItems.Add("Export startad...")
        ' Refresh repaints the list at once, so "Export startad..." is visible during the long
        ' work that follows.
        ListView1.Refresh()
        ' The cursor is set to wait again here and at the start of several later sections, because
        ' some Catch blocks reset it to the default.
        Cursor = Cursors.WaitCursor


        ' Service-contract section. Each contract whose reminder date has been reached produces up
        ' to eleven label/value rows in Mobilinfo_KIH. Every row has Sidrubrik 'Serviceavtal',
        ' Rubrik set to the contract's Avtalstyp, Hyresobjekt-ID 0 and Avtals-ID set to Savtal-ID.
        Try
            'Alla avtal på alla objekt som ska exporteras läggs i miobilinfo_kih-tabellen
            Dim datumen As Date
            Dim senuppdat As String
            Dim str As String
            Dim uttryck As String

            'Framtida och pågående avtal
            rs = New Recordset
            ' Externakontakter is LEFT JOINed, so a contract without a contact still comes
            ' through, with null contact columns.
            str = "SELECT Serviceavtal.*, Externakontakter.Namn, Externakontakter.kontaktperson, Externakontakter.Telefonvx, Externakontakter.Telefondirekt, Externakontakter.epost, Externakontakter.Mobil, Serviceavtal.Tomdatum"
            str = str & " FROM Serviceavtal LEFT JOIN Externakontakter ON Serviceavtal.[Kontakt-ID] = Externakontakter.[Kontakt-ID]"
            ' Contracts whose Tomdatum holds the mask '____-__-__' are left out. Only contracts
            ' with a filled end date can reach a reminder.
            str = str & " WHERE (((Serviceavtal.Tomdatum)<>'____-__-__'))"
            str = str & " ORDER BY Serviceavtal.Tomdatum;"
            rs.Open(str, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            Dim fastig() As String
            Dim fastigheten As String
            Dim fastid As String
            Dim fastbetid As Long

            While rs.EOF = False

                ' Only contracts whose Tomdatum is later than today's short-date text are looked
                ' at. Ended contracts are skipped but still advance the recordset.
                If rs("Tomdatum").Value > Date.Now.ToShortDateString Then
                    'Först gör vi kollar hur lång uppsägningstid som gäller och runt om är det dags att titta på avtalet.

                    datumen = rs("Tomdatum").Value
                    ' The reminder date is the end date minus GetUppsMånader months, then minus
                    ' glömejdagar days. For an end date E, with GetUppsMånader returning 3 and
                    ' glömejdagar set to 14, senuppdat becomes E minus three months minus 14 days.
                    datumen = datumen.AddMonths(-1 * GetUppsMånader(rs("Uppsägningstid-ID").Value))
                    datumen = datumen.AddDays(-1 * glömejdagar)
                    senuppdat = datumen.ToShortDateString.ToString


                    ' Both sides are short-date strings, so this is a string comparison. It
                    ' follows calendar order only when the short date format puts the year first,
                    ' as the '____-__-__' masks used in these queries do.
                    If senuppdat <= Date.Now.ToShortDateString.ToString Then

                        'Här kollar vi först vilket eller vilka hyresobjekt som avtalet gäller för

                        fastig = rs("Fastigheter").Value.ToString.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)

                        fastigheten = ""

                        ' avtid takes the owner's mobilinfo_kundid from the first listed property
                        ' whose lookup succeeds. A throwing lookup sets avtid to 0 and the next ID
                        ' is tried, and Exit For stops at the first success.
                        For Each fastid In fastig
                            ' The string-to-Long conversion sits outside the inner Try. A
                            ' non-numeric entry therefore throws to the outer Catch, which ends
                            ' the whole service-contract section with a "Serviceavtal:" log entry.
                            fastbetid = fastid
                            Try
                                avtid = MyFastCollection.GetObjektFromID(fastbetid).Ägare.mobilinfo_kundid
                                Exit For
                            Catch ex As Exception
                                avtid = 0
                            End Try

                        Next

                        If fastigheten.Length > 0 Then
                            fastigheten = fastigheten.Substring(0, fastigheten.Length - 2)
                        End If

                        ' Without förv, avtid is overwritten with kundid, so the property loop
                        ' above only affects the rows when förv is set.
                        If förv Then
                            inf = kundid
                        Else
                            inf = 0
                            avtid = kundid
                        End If

                        ' counter is incremented before each insert. For the first qualifying
                        ' contract in a run, the rows get Rad 1 to 11 and counter ends at 11. The
                        ' next contract continues at 12.
                        counter = counter + 1

                        ' Only Rad, Kolumntext1 (the label, here "Fr.o.m.:") and Kolumntext2 (the
                        ' value) differ between this contract's rows. Text values pass through
                        ' SqlText before being quoted.
                        UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & kundid & ", " & avtid & ", " & 0 & ", " & rs("Savtal-ID").Value & ", '" & "Serviceavtal" & "', '" & SqlText(rs("Avtalstyp").Value) & "', " & counter & ", '" & "Fr.o.m.:" & "', '" & SqlText(rs("Fromdatum").Value) & "', " & 0 & ")")
                        counter = counter + 1
                        UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & kundid & ", " & avtid & ", " & 0 & ", " & rs("Savtal-ID").Value & ", '" & "Serviceavtal" & "', '" & SqlText(rs("Avtalstyp").Value) & "', " & counter & ", '" & "T.o.m.:" & "', '" & SqlText(rs("Tomdatum").Value) & "', " & 0 & ")")
                        counter = counter + 1
                        ' GetUppsNamn and GetFörlNamn turn the stored Uppsägningstid-ID and
                        ' Förlängningstid-ID into display text for the mobile view.
                        UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & kundid & ", " & avtid & ", " & 0 & ", " & rs("Savtal-ID").Value & ", '" & "Serviceavtal" & "', '" & SqlText(rs("Avtalstyp").Value) & "', " & counter & ", '" & "Upps.tid:" & "', '" & SqlText(GetUppsNamn(rs("Uppsägningstid-ID").Value)) & "', " & 0 & ")")
                        counter = counter + 1
                        UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & kundid & ", " & avtid & ", " & 0 & ", " & rs("Savtal-ID").Value & ", '" & "Serviceavtal" & "', '" & SqlText(rs("Avtalstyp").Value) & "', " & counter & ", '" & "Förl.tid:" & "', '" & SqlText(GetFörlNamn(rs("Förlängningstid-ID").Value)) & "', " & 0 & ")")

                        counter = counter + 1
                        UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & kundid & ", " & avtid & ", " & 0 & ", " & rs("Savtal-ID").Value & ", '" & "Serviceavtal" & "', '" & SqlText(rs("Avtalstyp").Value) & "', " & counter & ", '" & "Företag:" & "', '" & SqlText(rs("Namn").Value) & "', " & 0 & ")")

                        ' The contact columns come from the LEFT JOIN and may be empty. Each of
                        ' these rows has its own Try, so a failure skips only that one row.
                        ' Because counter is incremented inside the Try before the statement is
                        ' built, a failed row still uses up its Rad number.
                        Try


                            counter = counter + 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & kundid & ", " & avtid & ", " & 0 & ", " & rs("Savtal-ID").Value & ", '" & "Serviceavtal" & "', '" & SqlText(rs("Avtalstyp").Value) & "', " & counter & ", '" & "Kontakt:" & "', '" & SqlText(rs("kontaktperson").Value) & "', " & 0 & ")")
                        Catch ex As Exception

                        End Try

                        Try
                            counter = counter + 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & kundid & ", " & avtid & ", " & 0 & ", " & rs("Savtal-ID").Value & ", '" & "Serviceavtal" & "', '" & SqlText(rs("Avtalstyp").Value) & "', " & counter & ", '" & "Tel.vx.:" & "', '" & SqlText(rs("Telefonvx").Value) & "', " & 0 & ")")
                        Catch ex As Exception

                        End Try

                        Try
                            counter = counter + 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & kundid & ", " & avtid & ", " & 0 & ", " & rs("Savtal-ID").Value & ", '" & "Serviceavtal" & "', '" & SqlText(rs("Avtalstyp").Value) & "', " & counter & ", '" & "Tel.direkt:" & "', '" & SqlText(rs("Telefondirekt").Value) & "', " & 0 & ")")
                        Catch ex As Exception

                        End Try

                        Try
                            counter = counter + 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & kundid & ", " & avtid & ", " & 0 & ", " & rs("Savtal-ID").Value & ", '" & "Serviceavtal" & "', '" & SqlText(rs("Avtalstyp").Value) & "', " & counter & ", '" & "epost:" & "', '" & SqlText(rs("epost").Value) & "', " & 0 & ")")
                        Catch ex As Exception

                        End Try

                        Try
                            counter = counter + 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & kundid & ", " & avtid & ", " & 0 & ", " & rs("Savtal-ID").Value & ", '" & "Serviceavtal" & "', '" & SqlText(rs("Avtalstyp").Value) & "', " & counter & ", '" & "Mobil:" & "', '" & SqlText(rs("Mobil").Value) & "', " & 0 & ")")
                        Catch ex As Exception

                        End Try

                        Try
                            ' A Uppsagt value of -1 shows "Ja". Otherwise the row shows the last
                            ' date the contract can still be terminated.
                            If rs("Uppsagt").Value = -1 Then
                                counter = counter + 1
                                UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & kundid & ", " & avtid & ", " & 0 & ", " & rs("Savtal-ID").Value & ", '" & "Serviceavtal" & "', '" & SqlText(rs("Avtalstyp").Value) & "', " & counter & ", '" & "Uppsagt:" & "', '" & "Ja" & "', " & 0 & ")")
                            Else
                                counter = counter + 1
                                ' The statement is built in two parts because the date has to be
                                ' computed in between.
                                uttryck = "INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & kundid & ", " & avtid & ", " & 0 & ", " & rs("Savtal-ID").Value & ", '" & "Serviceavtal" & "', '" & SqlText(rs("Avtalstyp").Value) & "', " & counter & ", '" & "Senaste upps.:" & "', '"

                                datumen = rs("Tomdatum").Value
                                ' Unlike the reminder date, this date subtracts only
                                ' GetUppsMånader months and not glömejdagar. For end date E and 3
                                ' months, the row shows E minus three months.
                                datumen = datumen.AddMonths(-1 * GetUppsMånader(rs("Uppsägningstid-ID").Value))

                                UtförSQLUttryck(uttryck & datumen.ToShortDateString.ToString & "', " & 0 & ")")
                            End If
                        Catch ex As Exception

                        End Try
                    End If
                End If
                rs.MoveNext()
            End While
            rs.Close()
            rs = Nothing
        Catch ex As Exception
            Cursor = Cursors.Default
            logg.Add("Serviceavtal: " & ex.Message.ToString)
        End Try


        Cursor = Cursors.WaitCursor

        ' All action codes are copied with both ÖverKund-ID and Kund-ID set to kundid, whatever
        ' förv is. Any failure here is ignored without a log entry.
        Try
            sqllikhet = "SELECT * FROM Åtgärdskoder;"
            rs = New Recordset

            rs.Open(sqllikhet, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            While rs.EOF = False

                UtförSQLUttryck("INSERT INTO Mobilinfo_Åtgärdskoder ([ÖverKund-ID], [Kund-ID], [Kod-ID], Namn, Beskrivning) VALUES (" & kundid & ", " & kundid & ", " & rs("Kod-ID").Value & ", '" & SqlText(rs("Namn").Value) & "', '" & SqlText(rs("Beskrivning").Value) & "')")
                rs.MoveNext()

            End While

            rs.Close()
            rs = Nothing
        Catch ex As Exception

        End Try

        ' Actions section. Each action belongs to no rental object or to one rental object. It is
        ' exported when it has no object, or when its object is flagged exporteratillmobilinfo.
        ' Its pictures marked for mobile are then copied as well.
        Try

            'Loopa igenom alla åtgärder
            Dim åtganstvar As String
            Dim assign As String
            Dim faid2 As Long
            Dim hoid2 As Long
            Dim åtgid As Long
            åtganstvar = ""
            assign = ""
            hoid2 = 0
            faid2 = 0
            åtgid = 0
            Dim vis As Boolean
            vis = False

            ' Every join is a LEFT JOIN, so actions without a code, responsible user, external
            ' contact or rental object still appear, with nulls in the joined columns.
            sqllikhet = "SELECT Åtgärder.[Åtg-ID], Åtgärder.Datum, Åtgärder.Beskrivning, Åtgärder.ho, Åtgärder.fa, Åtgärder.Utförd, Åtgärder.[Kod-ID], Användare.Namn AS Usernamn, Externakontakter.Namn AS Extnamn, Åtgärdskoder.Namn AS Åtgnamn, Åtgärder.Materialkostnad, Åtgärder.Arbetskostnad, Åtgärder.Resekostnad, Hyresobjekt.[Fastighets-ID]"
            sqllikhet = sqllikhet & " FROM (((Åtgärder LEFT JOIN Åtgärdskoder ON Åtgärder.[Kod-ID] = Åtgärdskoder.[Kod-ID]) LEFT JOIN Användare ON Åtgärder.Ansvarig_Användare = Användare.[Användar-ID]) LEFT JOIN Externakontakter ON Åtgärder.Ansvarig_Extern = Externakontakter.[Kontakt-ID]) LEFT JOIN Hyresobjekt ON Åtgärder.ho = Hyresobjekt.[Hyresobjekt-ID];"
            rs = New Recordset

            rs.Open(sqllikhet, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            While rs.EOF = False
                vis = False
                åtganstvar = ""
                assign = ""

                ' The responsible name prefers the internal user's name and falls back to the
                ' external contact's name. assign stays empty when both are null.
                If Not rs("Usernamn").Value Is System.DBNull.Value Then    'Kollar om den ska saknas
                    assign = rs("Usernamn").Value
                ElseIf Not rs("Extnamn").Value Is System.DBNull.Value Then
                    assign = rs("Extnamn").Value
                End If

                ' A null code name leaves åtganstvar empty rather than writing DBNull into the
                ' text.
                If rs("Åtgnamn").Value Is System.DBNull.Value Then    'Kollar om den ska saknas
                Else
                    åtganstvar = rs("Åtgnamn").Value
                End If

                'Kolla om åtgärden ska med. Den ska med om  1) den ej kopplas till ett objekt 2) den är kopplat till ett objekt som ska med.

                If rs("ho").Value = 0 Then
                    ' With ho 0 the action is tied only to a property, so the property ID is read
                    ' from the action's own fa column.
                    hoid2 = 0
                    faid2 = rs("fa").Value
                ElseIf rs("ho").Value <> 0 Then
                    hoid2 = rs("ho").Value
                    ' With an object, the property ID comes from the joined Hyresobjekt row. If
                    ' that row is missing, the null value fails to convert and faid2 falls back to
                    ' 0.
                    Try
                        faid2 = rs("Fastighets-ID").Value
                    Catch ex As Exception
                        faid2 = 0
                    End Try

                End If

                ' Looks up the export flag of the action's rental object in a separate recordset.
                ' If no such object exists, vis stays False and the action is skipped.
                If hoid2 > 0 Then
                    sqllikhet = "SELECT exporteratillmobilinfo FROM Hyresobjekt WHERE [Hyresobjekt-ID] = " & hoid2 & ";"
                    rs2 = New Recordset
                    rs2.Open(sqllikhet, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                    If rs2.EOF = False Then
                        If rs2("exporteratillmobilinfo").Value = -1 Then
                            'Objektet skulle exporteras
                            vis = True
                        End If
                    End If
                    rs2.Close()
                    rs2 = Nothing
                Else
                    ' Actions without a rental object are always exported.
                    vis = True
                End If

                'Sedan ska åtgärden exporteras om objektet skulle ha med.
                If vis = True Then
                    ' SkapadFrånMobil, UtfördFrånMobil and UppdateradIMobil start at 0 and
                    ' UtfördNär starts empty for every copied action. Pictures are copied only
                    ' when UtförSQLUttryck reports success.
                    If UtförSQLUttryck("INSERT INTO Mobilinfo_Åtgärder ([ÖverKund-ID], [Kund-ID], [Kod-ID], [Åtgärds-ID], [Hyresobjekt-ID], [Fastighets-ID], Datum, Beskrivning, SkapadFrånMobil, UtfördFrånMobil, UppdateradIMobil, Utförd, UtfördNär, Ansvarig, Åtgärdskod, Matrialkostnad, Arbetskostnad, Resekostnad) VALUES (" & kundid & ", " & kundid & ", " & rs("Kod-ID").Value & ", " & rs("Åtg-ID").Value & ", " & hoid2 & ", " & faid2 & ", '" & SqlText(rs("Datum").Value) & "', '" & SqlText(rs("Beskrivning").Value) & "', 0, 0, 0, " & rs("Utförd").Value & ", '', '" & SqlText(assign) & "', '" & SqlText(åtganstvar) & "', " & rs("Materialkostnad").Value & ", " & rs("Arbetskostnad").Value & ", " & rs("Resekostnad").Value & ")") Then
                        åtgid = 0
                        ' Reads back, over testconn, the mobile-side Åtg-ID of the row just
                        ' written, matched by source action ID and kundid. If nothing matches,
                        ' åtgid stays 0 and the pictures are written with Åtg-ID 0. If several
                        ' rows match, the first one read is used.
                        sqllikhet = "SELECT [Åtg-ID] FROM Mobilinfo_Åtgärder WHERE [Åtgärds-ID]=" & rs("Åtg-ID").Value & " AND [Kund-ID] = " & kundid & ";"
                        dr = ÖppnaSQLTabell(testconn, sqllikhet)
                        If dr.HasRows = True Then
                            dr.Read()
                            åtgid = dr("Åtg-ID")
                        End If
                        dr.Close()
                        dr.Dispose()

                        'Kopiera bilder i åtgärden
                        sqllikhet = "SELECT Åtgbilder.[Åtg-ID], Åtgbilder.visaimobil, Bilder.Namn, Bilder.Beskrivning, Bilder.Bild, Bilder.Bild"
                        sqllikhet = sqllikhet & " FROM Åtgbilder INNER JOIN Bilder ON Åtgbilder.[Bild-ID] = Bilder.[Bild-ID]"
                        sqllikhet = sqllikhet & " WHERE (((Åtgbilder.[Åtg-ID])=" & rs("Åtg-ID").Value & ") AND Åtgbilder.visaimobil = -1);"
                        rst2 = New Recordset

                        rst2.Open(sqllikhet, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        While rst2.EOF = False
                            ' Sökväg is kundid, a slash and the picture file name. With kundid 42
                            ' and Bild "a.jpg" it becomes '42/a.jpg'. Fel-ID and Bes-ID are 0
                            ' because the picture belongs to an action.
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Bilder ([Åtg-ID], [Kund-ID], [bildnamn], [Fel-ID], [Bes-ID], [Sökväg], Nybild) VALUES (" & åtgid & ", " & kundid & ", '" & SqlText(rst2("Bild").Value) & "', 0, 0, '" & kundid & "/" & SqlText(rst2("Bild").Value) & "', 0)")
                            rst2.MoveNext()
                        End While

                        rst2.Close()
                        rst2 = Nothing
                    End If
                End If

                rs.MoveNext()

            End While

            rs.Close()
            rs = Nothing
        Catch ex As Exception

        End Try

        ' Fault-report section. It follows the same pattern as the actions section, with its own
        ' variables, so the two sections share no state apart from the recordsets and the reader.
        Try
            'Loopa igenom alla felanmälningar
            Dim felgörare As String
            Dim kontakten As String
            Dim faid3 As Long
            Dim hoid3 As Long
            Dim felid As Long
            felgörare = ""
            kontakten = ""
            hoid3 = 0
            faid3 = 0
            felid = 0
            Dim fel As Boolean
            fel = False


            ' Hyresobjekt.[Fastighets-ID] is aliased faid, so it does not collide with the fault
            ' report's own Fastighets-ID column brought in by Felanmälningar.*.
            sqllikhet = "SELECT Felanmälningar.*, Användare.Namn AS Usernamn, Externakontakter.Namn AS Extnamn, Hyresobjekt.[Fastighets-ID] AS faid"
            sqllikhet = sqllikhet & " FROM ((Felanmälningar LEFT JOIN Användare ON Felanmälningar.Ansvarig_Användare = Användare.[Användar-ID]) LEFT JOIN Externakontakter ON Felanmälningar.Ansvarig_Extern = Externakontakter.[Kontakt-ID]) LEFT JOIN Hyresobjekt ON Felanmälningar.[Hyresobjekt-ID] = Hyresobjekt.[Hyresobjekt-ID];"
            rs = New Recordset

            rs.Open(sqllikhet, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            While rs.EOF = False
                fel = False
                felgörare = ""
                kontakten = ""

                ' The responsible person is chosen as for actions: the internal user's name first,
                ' then the external contact's name, otherwise empty.
                If Not rs("Usernamn").Value Is System.DBNull.Value Then    'Kollar om den ska saknas
                    kontakten = rs("Usernamn").Value
                ElseIf Not rs("Extnamn").Value Is System.DBNull.Value Then
                    kontakten = rs("Extnamn").Value
                End If

                ' With no rental object the property ID comes from the fault report itself.
                ' Otherwise it comes from the joined object through the faid alias, falling back
                ' to 0 when that value cannot be converted.
                If rs("Hyresobjekt-ID").Value = 0 Then
                    hoid3 = 0
                    faid3 = rs("Fastighets-ID").Value
                ElseIf rs("Hyresobjekt-ID").Value <> 0 Then
                    hoid3 = rs("Hyresobjekt-ID").Value
                    Try
                        faid3 = rs("faid").Value
                    Catch ex As Exception
                        faid3 = 0
                    End Try

                End If

                ' A fault report tied to an object is exported only when that object has
                ' exporteratillmobilinfo = -1. A report on an object that no longer exists is
                ' skipped.
                If hoid3 > 0 Then
                    sqllikhet = "SELECT exporteratillmobilinfo FROM Hyresobjekt WHERE [Hyresobjekt-ID] = " & hoid3 & ";"
                    rs2 = New Recordset
                    rs2.Open(sqllikhet, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                    If rs2.EOF = False Then
                        If rs2("exporteratillmobilinfo").Value = -1 Then
                            'Objektet skulle exporteras
                            fel = True
                        End If
                    End If
                    rs2.Close()
                    rs2 = Nothing
                Else
                    fel = True
                End If

                'Sedan ska felanmälan exporteras om objektet skulle ha med.
                If fel = True Then
                    ' Kund-ID is kundid here whatever förv is. Creation date, completion date and
                    ' contact fields are passed as quoted text through SqlText.
                    If UtförSQLUttryck("INSERT INTO Mobilinfo_Felanmälningar ([Kund-ID], [Fastighets-ID], [Hyresobjekt-ID], Datum, Beskrivning, SkapadFrånMobilInfo, UtfördFrånMobilInfo, [Felanmälan-ID], Avslutad, UtfördNär, Ansvarig, UppdateradIMobil, Huvudnyckel, ExtraCheckbox, Namn, Mobil, epost) VALUES (" & kundid & ", " & faid3 & ", " & hoid3 & ", '" & SqlText(rs("Skapad").Value) & "', '" & SqlText(rs("Beskrivning").Value) & "', 0, 0, " & rs("Fel-ID").Value & ", " & rs("Avslutad").Value & ", '" & SqlText(rs("Utförd").Value) & "', '" & SqlText(kontakten) & "', 0, " & rs("Användnyckel").Value & ", " & rs("Extracheckbox").Value & ", '" & SqlText(rs("Namn").Value) & "', '" & SqlText(rs("Mobil").Value) & "', '" & SqlText(rs("epost").Value) & "')") Then
                        felid = 0
                        ' The mobile-side Fel-ID is read back by source Fel-ID and kundid. It
                        ' stays 0 if no row matches, and the pictures then carry Fel-ID 0.
                        sqllikhet = "SELECT [Fel-ID] FROM Mobilinfo_Felanmälningar WHERE [Felanmälan-ID]=" & rs("Fel-ID").Value & " AND [Kund-ID] = " & kundid & ";"
                        dr = ÖppnaSQLTabell(testconn, sqllikhet)
                        If dr.HasRows = True Then
                            dr.Read()
                            felid = dr("Fel-ID")
                        End If
                        dr.Close()
                        dr.Dispose()


                        'Kopiera bilder i felanmälan
                        sqllikhet = "SELECT Felbilder.[Fel-ID], Felbilder.visaimobil, Bilder.Namn, Bilder.Beskrivning, Bilder.Bild, Bilder.Bild"
                        sqllikhet = sqllikhet & " FROM Felbilder INNER JOIN Bilder ON Felbilder.[Bild-ID] = Bilder.[Bild-ID]"
                        sqllikhet = sqllikhet & " WHERE (((Felbilder.[Fel-ID])=" & rs("Fel-ID").Value & ") AND Felbilder.visaimobil = -1);"
                        rst2 = New Recordset

                        rst2.Open(sqllikhet, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        While rst2.EOF = False
                            ' Same path scheme as action pictures, with Fel-ID filled and Åtg-ID
                            ' and Bes-ID set to 0.
                            UtförSQLUttryck("INSERT INTO Mobilinfo_Bilder ([Fel-ID], [Kund-ID], [bildnamn], [Åtg-ID], [Bes-ID], [Sökväg], Nybild) VALUES (" & felid & ", " & kundid & ", '" & SqlText(rst2("Bild").Value) & "', 0, 0, '" & kundid & "/" & SqlText(rst2("Bild").Value) & "', 0)")
                            rst2.MoveNext()
                        End While

                        rst2.Close()
                        rst2 = Nothing
                    End If
                End If

                rs.MoveNext()
            End While

            rs.Close()
            rs = Nothing
        Catch ex As Exception

        End Try

        ' Deposit section. It covers terminated contracts (Uppsagt = -1) whose deposit has no
        ' repayment date, which the data stores as the mask '    -  -'. Each one becomes two
        ' Mobilinfo_KIH rows under 'Ej återbet. dep. på uppsagda avtal'.
        Try


            sqllikhet = "SELECT Avtal.Uppsagt, Deposition.[Deposition-ID], Deposition.återbetaldnär, Avtal.UppsagtDatum, Hyresgäster.Namn, Deposition.OrgBelopp, Deposition.Belopp, Fastigheter.[Fastighetsägare-ID], Fastighetsägare.mobilinfo_kundid"
            ' All joins are INNER, so a deposit is left out if its contract, tenant, rental
            ' object, property or owner row is missing.
            sqllikhet = sqllikhet & " FROM ((((Avtal INNER JOIN Deposition ON Avtal.[Avtals-ID] = Deposition.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
            sqllikhet = sqllikhet & " WHERE (((Avtal.Uppsagt)=-1) AND ((Deposition.återbetaldnär)='    -  -'))"
            sqllikhet = sqllikhet & " ORDER BY Avtal.UppsagtDatum;"

            rs = New Recordset

            rs.Open(sqllikhet, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            While rs.EOF = False
                If förv Then
                    inf = kundid
                    ' With förv, Kund-ID is the owner's mobilinfo_kundid, read through Värde with
                    ' 0 as its fallback argument.
                    avtid = Värde(rs, "mobilinfo_kundid", 0)
                Else
                    inf = 0
                    avtid = kundid
                End If

                counter = counter + 1
                ' Avtals-ID carries the Deposition-ID and Rubrik the tenant's name. Format with
                ' "##,##0" groups thousands using the current culture's separator, so 12500
                ' becomes 12,500 or 12 500, followed by " kr".
                UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & kundid & ", " & avtid & ", " & 0 & ", " & rs("Deposition-ID").Value & ", '" & "Ej återbet. dep. på uppsagda avtal" & "', '" & SqlText(rs("Namn").Value) & "', " & counter & ", '" & "Deposition:" & "', '" & Format(rs("OrgBelopp").Value, "##,##0") & " kr" & "', " & 0 & ")")

                counter = counter + 1


                ' The remaining-deposit row is the only one in this section written with HJ -1.
                ' The original-amount row above gets HJ 0.
                UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & kundid & ", " & avtid & ", " & 0 & ", " & rs("Deposition-ID").Value & ", '" & "Ej återbet. dep. på uppsagda avtal" & "', '" & SqlText(rs("Namn").Value) & "', " & counter & ", '" & "Rest. dep.:" & "', '" & Format(rs("Belopp").Value, "##,##0") & " kr" & "', " & -1 & ")")
                rs.MoveNext()

            End While
            rs.Close()
            rs = Nothing
        Catch ex As Exception
            Cursor = Cursors.Default
            logg.Add("Depositioner: " & ex.Message.ToString)
        End Try

        ' Collection section. Every notice with Inkasso = 1 produces six rows under 'Avier på
        ' inkasso', ordered by rental object name. Avtals-ID holds the Avi-ID and Rubrik holds the
        ' tenant's name.
        Try
            Cursor = Cursors.WaitCursor
            'Sist ska avier på inkasso skickas med
            sqllikhet = "SELECT Avier.Inkasso, Avier.Avinummer, Avier.Belopp, Avier.Rest, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresgäster.Namn AS HGNamn, Hyresgäster.Telefon_hem, Hyresgäster.Mobil, Hyresgäster.epost, Avier.[Avi-ID]"
            sqllikhet = sqllikhet & " FROM ((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
            sqllikhet = sqllikhet & " WHERE(((Avier.Inkasso) = 1))"
            sqllikhet = sqllikhet & " ORDER BY Hyresobjekt.Namn;"

            rs = New Recordset

            rs.Open(sqllikhet, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            While rs.EOF = False
                If förv Then
                    inf = kundid
                    ' With förv, the owner's mobilinfo_kundid is reached through object, property
                    ' and owner objects in memory. If any link is missing, the exception ends the
                    ' section with an "Inkasso avier:" log entry, and the remaining notices are
                    ' not written.
                    avtid = MyHOCollection.GetObjektFromID(rs("HyresObjekt-ID").Value).Fastighet.Ägare.mobilinfo_kundid
                Else
                    inf = 0
                    avtid = kundid
                End If


                counter = counter + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & kundid & ", " & avtid & ", " & 0 & ", " & rs("Avi-ID").Value & ", '" & "Avier på inkasso" & "', '" & SqlText(rs("HGNamn").Value) & "', " & counter & ", '" & "Avinr:" & "', '" & SqlText(rs("Avinummer").Value) & "', " & 0 & ")")

                counter = counter + 1
                ' Belopp and Rest are written as plain text through SqlText. Unlike the deposit
                ' section they are not formatted.
                UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & kundid & ", " & avtid & ", " & 0 & ", " & rs("Avi-ID").Value & ", '" & "Avier på inkasso" & "', '" & SqlText(rs("HGNamn").Value) & "', " & counter & ", '" & "Belopp:" & "', '" & SqlText(rs("Belopp").Value) & "', " & 0 & ")")

                counter = counter + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & kundid & ", " & avtid & ", " & 0 & ", " & rs("Avi-ID").Value & ", '" & "Avier på inkasso" & "', '" & SqlText(rs("HGNamn").Value) & "', " & counter & ", '" & "Rest:" & "', '" & SqlText(rs("Rest").Value) & "', " & 0 & ")")

                counter = counter + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & kundid & ", " & avtid & ", " & 0 & ", " & rs("Avi-ID").Value & ", '" & "Avier på inkasso" & "', '" & SqlText(rs("HGNamn").Value) & "', " & counter & ", '" & "Telefon:" & "', '" & SqlText(rs("Telefon_hem").Value) & "', " & 0 & ")")

                counter = counter + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & kundid & ", " & avtid & ", " & 0 & ", " & rs("Avi-ID").Value & ", '" & "Avier på inkasso" & "', '" & SqlText(rs("HGNamn").Value) & "', " & counter & ", '" & "Mobil:" & "', '" & SqlText(rs("Mobil").Value) & "', " & 0 & ")")

                counter = counter + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & kundid & ", " & avtid & ", " & 0 & ", " & rs("Avi-ID").Value & ", '" & "Avier på inkasso" & "', '" & SqlText(rs("HGNamn").Value) & "', " & counter & ", '" & "epost:" & "', '" & SqlText(rs("epost").Value) & "', " & 0 & ")")
                rs.MoveNext()

            End While
            rs.Close()
            rs = Nothing
        Catch ex As Exception
            Cursor = Cursors.Default
            logg.Add("Inkasso avier: " & ex.Message.ToString)
        End Try

        Try
            Cursor = Cursors.WaitCursor

            ' Seizure rows are built only when progsetting.brf is set. Otherwise this section
            ' writes nothing.
            If progsetting.brf Then

                Dim enshyres As cl_skapa.hyresgäst
                enshyres = Nothing

                sqllikhet = "SELECT Hyresobjekt.[Hyresobjekt-ID]"
                ' Rental objects are selected by utmätning = -1, without regard to their export
                ' flag.
                sqllikhet = sqllikhet & " FROM Hyresobjekt WHERE Hyresobjekt.[utmätning] =-1;"

                rs = New Recordset

                rs.Open(sqllikhet, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                While rs.EOF = False
                    enshyres = Nothing

                    'Hitta första hyresgästen
                    ho = MyHOCollection.GetObjektFromID(rs("Hyresobjekt-ID").Value)
                    ' The first tenant on the object's current contract is used. An empty tenant
                    ' list makes Item(0) throw, which leaves enshyres as Nothing.
                    If Not ho.nuvarandeavtal Is Nothing Then
                        Try
                            enshyres = ho.nuvarandeavtal.Hyresgäster.Item(0)
                        Catch ex As Exception
                            enshyres = Nothing
                        End Try

                    End If

                    If förv Then
                        inf = kundid
                        ' With förv, the Kund-ID comes from the object's property owner.
                        avtid = ho.Fastighet.Ägare.mobilinfo_kundid
                    Else
                        inf = 0
                        avtid = kundid
                    End If

                    ' counter is incremented once before the branch. With a tenant, four rows use
                    ' counter and the next three numbers: if counter was 40 before, they get Rad
                    ' 41 to 44. Without a tenant, a single 'Boende:' row with an empty value gets
                    ' Rad 41.
                    counter = counter + 1

                    If Not enshyres Is Nothing Then
                        ' Hyresgästens Namn, Hemtelefon, Mobil, epost

                        UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & kundid & ", " & avtid & ", " & 0 & ", " & rs("Hyresobjekt-ID").Value & ", '" & "Bostadsrätter under utmätning" & "', '" & SqlText(ho.Namn) & ", " & SqlText(ho.Typ.Namn) & "', " & counter & ", '" & "Boende:" & "', '" & SqlText(enshyres.Namn) & "', " & 0 & ")")
                        counter = counter + 1
                        UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & kundid & ", " & avtid & ", " & 0 & ", " & rs("Hyresobjekt-ID").Value & ", '" & "Bostadsrätter under utmätning" & "', '" & SqlText(ho.Namn) & ", " & SqlText(ho.Typ.Namn) & "', " & counter & ", '" & "Telefon:" & "', '" & SqlText(enshyres.Hemtelefon) & "', " & 0 & ")")
                        counter = counter + 1
                        UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & kundid & ", " & avtid & ", " & 0 & ", " & rs("Hyresobjekt-ID").Value & ", '" & "Bostadsrätter under utmätning" & "', '" & SqlText(ho.Namn) & ", " & SqlText(ho.Typ.Namn) & "', " & counter & ", '" & "Mobil:" & "', '" & SqlText(enshyres.Mobil) & "', " & 0 & ")")
                        counter = counter + 1
                        UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & kundid & ", " & avtid & ", " & 0 & ", " & rs("Hyresobjekt-ID").Value & ", '" & "Bostadsrätter under utmätning" & "', '" & SqlText(ho.Namn) & ", " & SqlText(ho.Typ.Namn) & "', " & counter & ", '" & "epost:" & "', '" & SqlText(enshyres.epost) & "', " & 0 & ")")

                    Else
                        UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ) VALUES (" & kundid & ", " & avtid & ", " & 0 & ", " & rs("Hyresobjekt-ID").Value & ", '" & "Bostadsrätter under utmätning" & "', '" & SqlText(ho.Namn) & ", " & SqlText(ho.Typ.Namn) & "', " & counter & ", '" & "Boende:" & "', '" & "" & "', " & 0 & ")")
                    End If
                    rs.MoveNext()

                End While
                rs.Close()
                rs = Nothing
            End If

        Catch ex As Exception

            logg.Add("Utmätning: " & ex.Message.ToString)
        End Try


        ' fastigheterna and ägarna hold the owners and properties already written during this
        ' section. Each row checks them by ID, so every owner and property is sent once even
        ' though one row arrives per rental object.
        Dim fastigheterna As Collection
        Dim ägarna As Collection
        Dim bruverdet As Boolean
        Dim ägaren As cl_skapa.Fastägare
        Try
            Cursor = Cursors.WaitCursor
            bruverdet = False

            fastigheterna = New Collection
            ägarna = New Collection

            ' Only rental objects flagged for export and valid today are selected: From on or
            ' before today, and Tom on or after today or still masked as open. The ORDER BY groups
            ' rows by owner and then by property, which keeps pers and fast correct on rows that
            ' reuse them.
            sqllikhet = "SELECT Hyresobjekt.exporteratillmobilinfo, Fastighetsägare.[Fastighetsägare-ID], Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.[Fastighets-ID], Fastigheter.Fastighetsnamn, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn, Hyresobjekt.Tom"
            sqllikhet = sqllikhet & " FROM (Hyresobjekt INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
            sqllikhet = sqllikhet & " WHERE (((Hyresobjekt.exporteratillmobilinfo)=-1) AND (Hyresobjekt.[From])<='" & Date.Now.ToShortDateString & "' AND ((Hyresobjekt.Tom)>='" & Date.Now.ToShortDateString & "' Or (Hyresobjekt.Tom)='____-__-__'))"
            sqllikhet = sqllikhet & " ORDER BY Fastighetsägare.Namn, Fastigheter.Fastighetsnummer, Fastigheter.Fastighetsnamn, Hyresobjekt.Namn;"

            rs = New Recordset

            rs.Open(sqllikhet, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            While rs.EOF = False
                foundfast = False
                ' This is a linear scan comparing owner IDs against every owner already collected.
                For Each ägaren In ägarna
                    If ägaren.ID = rs("Fastighetsägare-ID").Value Then
                        foundfast = True
                        Exit For
                    End If
                Next

                If foundfast = False Then
                    'Lägger till fastighetsägaren i sammanställningen
                    pers = MyÄGCollection.GetObjektFromID(rs("Fastighetsägare-ID").Value)

                    If förv Then
                        ' With förv the owner row is keyed under kundid and the owner's own
                        ' mobilinfo_kundid. Without it, ÖverKund-ID is 0 and Kund-ID is kundid.
                        AddÄgInfo(kundid, pers.mobilinfo_kundid, pers.ID)
                    Else
                        AddÄgInfo(0, kundid, pers.ID)
                    End If

                    ägarna.Add(pers)
                End If

                foundfast = False
                For Each enfastighet As cl_skapa.Fastighet In fastigheterna
                    If enfastighet.ID = rs("Fastighets-ID").Value Then
                        foundfast = True
                        Exit For
                    End If
                Next

                If foundfast = False Then
                    'Lägger till fastigheten i sammanställningen
                    fast = MyFastCollection.GetObjektFromID(rs("Fastighets-ID").Value)

                    If förv Then
                        ' With förv, property info is written only when the current owner has a
                        ' complete mobile login: a non-zero mobilinfo_kundid and a non-empty user
                        ' name and password. The property is still added to fastigheterna either
                        ' way, so it is not checked again.
                        If Not pers.mobilinfo_kundid = 0 And Not pers.mobilinfo_användarnamn = "" And Not pers.mobilinfo_lösenord = "" Then
                            AddFastInfo(kundid, fast.Ägare.mobilinfo_kundid, fast.ID)
                        End If
                    Else
                        AddFastInfo(0, kundid, fast.ID)
                    End If

                    fastigheterna.Add(fast)
                End If


                ' Reset for each rental object. An object with no contracts is therefore written
                ' with an empty Avtalsstatus.
                avtalsstatus = ""

                bruverdet = False

                ' currho is set to the object being exported, alongside ho.
                ho = MyHOCollection.GetObjektFromID(rs("Hyresobjekt-ID").Value)
                currho = ho
                'Lägger till hyresobjektet i sammanställningen.

                'Hittar när nuvarande avtal är uppsagt eller ej.
                'Till sist läggs nedanstående hyresobjekt in i databasen.

                '##############################################
                'Lägger nu nuvarande hyresavtal ute på objektet.
                '##############################################

                'Checks whether there are any lease agreeements on the object.
                'If not it is still inserted and the column avtid is kept empty.

                sqllikhet = "SELECT Avtal.[Hyresobjekt-ID], Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum, Avtal.Uppsagt, Avtal.Omförhandling, Hyresgäster.Namn"
                ' Contracts that have not ended, or are open-ended, ordered by Fromdatum. Current
                ' contracts (started by today) therefore come before future ones, which the
                ' bruverdet flag relies on.
                sqllikhet = sqllikhet & " FROM Avtal INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
                sqllikhet = sqllikhet & " WHERE (((Avtal.[Hyresobjekt-ID])=" & ho.HyresobjektID & ") AND ((Avtal.Tomdatum)>='" & Date.Now.ToShortDateString & "' Or (Avtal.Tomdatum)='____-__-__'))"
                sqllikhet = sqllikhet & " ORDER BY Avtal.Fromdatum;"

                rs2 = New Recordset

                rs2.Open(sqllikhet, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                ' Three outcomes follow. A current contract gives a rented row with an empty
                ' Ledigt. A future contract after a current one gives a row with "Fr.o.m.
                ' <start>". A future contract with no current one first gives an 'Outhyrt' row
                ' with Ledigt 'Nu'.
                If rs2.EOF = False Then
                    bruverdet = False

                    While rs2.EOF = False

                        ' Fromdatum is compared with today's short-date text. When it is on or
                        ' before today the contract counts as current, and bruverdet records that
                        ' a current contract was seen for this object.
                        If rs2("Fromdatum").Value <= Date.Now.ToShortDateString Then  'Nuvarande avtal
                            bruverdet = True

                            avtalsstatus = GetAvtalsStatus(rs2("Avtals-ID").Value)
                            If förv Then
                                ' With förv, ÖverKund-ID is kundid and Kund-ID is the owner's
                                ' mobilinfo_kundid; otherwise ÖverKund-ID is 0 and Kund-ID is
                                ' kundid. Storlek has its decimal comma replaced by a dot, so a
                                ' size of 54,5 is sent as the numeric literal 54.5.
                                UtförSQLUttryck("INSERT INTO Mobilinfo_Hyresobjekt ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Ägar_namn, Ägar_telefon, Ägar_mobil, Ägar_epost, [Fastighets-ID], Fast_nr, Fast_namn, [Hyresobjekt-ID], Hyresgäst, [Avtals-ID], HO_namn, HO_kategori, HO_typ, HO_storlek, HO_adress, HO_postnr, HO_ort, HO_våning, Ledigt, Avtalsstatus) VALUES (" & kundid & ", " & pers.mobilinfo_kundid & ", " & pers.ID & ", '" & SqlText(pers.Namn) & "', '" & SqlText(pers.Telefon) & "', '" & SqlText(pers.Mobil) & "', '" & SqlText(pers.Epost) & "', " & fast.ID & ", '" & SqlText(fast.Nr) & "', '" & SqlText(fast.Namn) & "', " & ho.HyresobjektID & ", '" & SqlText(rs2("Namn").Value) & "', " & rs2("Avtals-ID").Value & ", '" & SqlText(ho.Namn) & "', '" & SqlText(ho.Kategori.Namn) & "', '" & SqlText(ho.Typ.Namn) & "', " & CStr(ho.Storlek).Replace(",", ".") & ", '" & SqlText(ho.Adress.Adress) & "', '" & SqlText(ho.Adress.Postnr) & "', '" & SqlText(ho.Adress.Ort) & "', '" & SqlText(ho.Våning) & "', '" & "" & "', '" & SqlText(avtalsstatus) & "')")
                            Else
                                UtförSQLUttryck("INSERT INTO Mobilinfo_Hyresobjekt ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Ägar_namn, Ägar_telefon, Ägar_mobil, Ägar_epost, [Fastighets-ID], Fast_nr, Fast_namn, [Hyresobjekt-ID], Hyresgäst, [Avtals-ID], HO_namn, HO_kategori, HO_typ, HO_storlek, HO_adress, HO_postnr, HO_ort, HO_våning, Ledigt, Avtalsstatus) VALUES (" & 0 & ", " & kundid & ", " & pers.ID & ", '" & SqlText(pers.Namn) & "', '" & SqlText(pers.Telefon) & "', '" & SqlText(pers.Mobil) & "', '" & SqlText(pers.Epost) & "', " & fast.ID & ", '" & SqlText(fast.Nr) & "', '" & SqlText(fast.Namn) & "', " & ho.HyresobjektID & ", '" & SqlText(rs2("Namn").Value) & "', " & rs2("Avtals-ID").Value & ", '" & SqlText(ho.Namn) & "', '" & SqlText(ho.Kategori.Namn) & "', '" & SqlText(ho.Typ.Namn) & "', " & CStr(ho.Storlek).Replace(",", ".") & ", '" & SqlText(ho.Adress.Adress) & "', '" & SqlText(ho.Adress.Postnr) & "', '" & SqlText(ho.Adress.Ort) & "', '" & SqlText(ho.Våning) & "', '" & "" & "', '" & SqlText(avtalsstatus) & "')")
                            End If
                            ' The Mobilinfo_Hyresobjekt row above is written whatever the owner's
                            ' login state. With förv, AddAvtInfo runs only when the owner's mobile
                            ' login is complete.
                            If förv Then
                                If Not pers.mobilinfo_kundid = 0 And Not pers.mobilinfo_användarnamn = "" And Not pers.mobilinfo_lösenord = "" Then
                                    AddAvtInfo(kundid, fast.Ägare.mobilinfo_kundid, ho.HyresobjektID, rs2("Avtals-ID").Value)
                                End If
                            Else
                                AddAvtInfo(0, kundid, ho.HyresobjektID, rs2("Avtals-ID").Value)
                            End If

                        Else  'Framtida avtal

                            If rs2("Fromdatum").Value > Date.Now.ToShortDateString Then
                                ' A future contract that follows a current one is written as a
                                ' second row for the same object, with Ledigt showing its start
                                ' date.
                                If bruverdet = True Then

                                    avtalsstatus = GetAvtalsStatus(rs2("Avtals-ID").Value)
                                    If förv Then
                                        If Not pers.mobilinfo_kundid = 0 And Not pers.mobilinfo_användarnamn = "" And Not pers.mobilinfo_lösenord = "" Then
                                            AddAvtInfo(kundid, fast.Ägare.mobilinfo_kundid, ho.HyresobjektID, rs2("Avtals-ID").Value)
                                        End If
                                    Else
                                        AddAvtInfo(0, kundid, ho.HyresobjektID, rs2("Avtals-ID").Value)
                                    End If
                                    If förv Then
                                        UtförSQLUttryck("INSERT INTO Mobilinfo_Hyresobjekt ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Ägar_namn, Ägar_telefon, Ägar_mobil, Ägar_epost, [Fastighets-ID], Fast_nr, Fast_namn, [Hyresobjekt-ID], Hyresgäst, [Avtals-ID], HO_namn, HO_kategori, HO_typ, HO_storlek, HO_adress, HO_postnr, HO_ort, HO_våning, Ledigt, Avtalsstatus) VALUES (" & kundid & ", " & pers.mobilinfo_kundid & ", " & pers.ID & ", '" & SqlText(pers.Namn) & "', '" & SqlText(pers.Telefon) & "', '" & SqlText(pers.Mobil) & "', '" & SqlText(pers.Epost) & "', " & fast.ID & ", '" & SqlText(fast.Nr) & "', '" & SqlText(fast.Namn) & "', " & ho.HyresobjektID & ", '" & SqlText(rs2("Namn").Value) & "', " & rs2("Avtals-ID").Value & ", '" & SqlText(ho.Namn) & "', '" & SqlText(ho.Kategori.Namn) & "', '" & SqlText(ho.Typ.Namn) & "', " & CStr(ho.Storlek).Replace(",", ".") & ", '" & SqlText(ho.Adress.Adress) & "', '" & SqlText(ho.Adress.Postnr) & "', '" & SqlText(ho.Adress.Ort) & "', '" & SqlText(ho.Våning) & "', '" & "Fr.o.m. " & SqlText(rs2("Fromdatum").Value) & "', '" & SqlText(avtalsstatus) & "')")
                                    Else
                                        UtförSQLUttryck("INSERT INTO Mobilinfo_Hyresobjekt ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Ägar_namn, Ägar_telefon, Ägar_mobil, Ägar_epost, [Fastighets-ID], Fast_nr, Fast_namn, [Hyresobjekt-ID], Hyresgäst, [Avtals-ID], HO_namn, HO_kategori, HO_typ, HO_storlek, HO_adress, HO_postnr, HO_ort, HO_våning, Ledigt, Avtalsstatus) VALUES (" & 0 & ", " & kundid & ", " & pers.ID & ", '" & SqlText(pers.Namn) & "', '" & SqlText(pers.Telefon) & "', '" & SqlText(pers.Mobil) & "', '" & SqlText(pers.Epost) & "', " & fast.ID & ", '" & SqlText(fast.Nr) & "', '" & SqlText(fast.Namn) & "', " & ho.HyresobjektID & ", '" & SqlText(rs2("Namn").Value) & "', " & rs2("Avtals-ID").Value & ", '" & SqlText(ho.Namn) & "', '" & SqlText(ho.Kategori.Namn) & "', '" & SqlText(ho.Typ.Namn) & "', " & CStr(ho.Storlek).Replace(",", ".") & ", '" & SqlText(ho.Adress.Adress) & "', '" & SqlText(ho.Adress.Postnr) & "', '" & SqlText(ho.Adress.Ort) & "', '" & SqlText(ho.Våning) & "', '" & "Fr.o.m. " & SqlText(rs2("Fromdatum").Value) & "', '" & SqlText(avtalsstatus) & "')")
                                    End If
                                Else
                                    ' The object has no current contract, so it is first written
                                    ' as 'Outhyrt' with Avtals-ID 0, Ledigt 'Nu' and an empty
                                    ' status. The future contract is written after it. For an
                                    ' object whose only contract is a future one, this yields two
                                    ' rows.
                                    avtalsstatus = ""
                                    If förv Then
                                        UtförSQLUttryck("INSERT INTO Mobilinfo_Hyresobjekt ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Ägar_namn, Ägar_telefon, Ägar_mobil, Ägar_epost, [Fastighets-ID], Fast_nr, Fast_namn, [Hyresobjekt-ID], Hyresgäst, [Avtals-ID], HO_namn, HO_kategori, HO_typ, HO_storlek, HO_adress, HO_postnr, HO_ort, HO_våning, Ledigt, Avtalsstatus) VALUES (" & kundid & ", " & pers.mobilinfo_kundid & ", " & pers.ID & ", '" & SqlText(pers.Namn) & "', '" & SqlText(pers.Telefon) & "', '" & SqlText(pers.Mobil) & "', '" & SqlText(pers.Epost) & "', " & fast.ID & ", '" & SqlText(fast.Nr) & "', '" & SqlText(fast.Namn) & "', " & ho.HyresobjektID & ", 'Outhyrt', " & 0 & ", '" & SqlText(ho.Namn) & "', '" & SqlText(ho.Kategori.Namn) & "', '" & SqlText(ho.Typ.Namn) & "', " & CStr(ho.Storlek).Replace(",", ".") & ", '" & SqlText(ho.Adress.Adress) & "', '" & SqlText(ho.Adress.Postnr) & "', '" & SqlText(ho.Adress.Ort) & "', '" & SqlText(ho.Våning) & "', '" & "Nu" & "', '" & SqlText(avtalsstatus) & "')")
                                    Else
                                        UtförSQLUttryck("INSERT INTO Mobilinfo_Hyresobjekt ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Ägar_namn, Ägar_telefon, Ägar_mobil, Ägar_epost, [Fastighets-ID], Fast_nr, Fast_namn, [Hyresobjekt-ID], Hyresgäst, [Avtals-ID], HO_namn, HO_kategori, HO_typ, HO_storlek, HO_adress, HO_postnr, HO_ort, HO_våning, Ledigt, Avtalsstatus) VALUES (" & 0 & ", " & kundid & ", " & pers.ID & ", '" & SqlText(pers.Namn) & "', '" & SqlText(pers.Telefon) & "', '" & SqlText(pers.Mobil) & "', '" & SqlText(pers.Epost) & "', " & fast.ID & ", '" & SqlText(fast.Nr) & "', '" & SqlText(fast.Namn) & "', " & ho.HyresobjektID & ", 'Outhyrt', " & 0 & ", '" & SqlText(ho.Namn) & "', '" & SqlText(ho.Kategori.Namn) & "', '" & SqlText(ho.Typ.Namn) & "', " & CStr(ho.Storlek).Replace(",", ".") & ", '" & SqlText(ho.Adress.Adress) & "', '" & SqlText(ho.Adress.Postnr) & "', '" & SqlText(ho.Adress.Ort) & "', '" & SqlText(ho.Våning) & "', '" & "Nu" & "', '" & SqlText(avtalsstatus) & "')")
                                    End If
                                    If förv Then
                                        If Not pers.mobilinfo_kundid = 0 And Not pers.mobilinfo_användarnamn = "" And Not pers.mobilinfo_lösenord = "" Then
                                            AddAvtInfo(kundid, fast.Ägare.mobilinfo_kundid, ho.HyresobjektID, 0)
                                        End If
                                    Else
                                        AddAvtInfo(0, kundid, ho.HyresobjektID, 0)
                                    End If

                                    ' The status is computed only after the 'Outhyrt' row has been
                                    ' written, so that row keeps the empty status.
                                    avtalsstatus = GetAvtalsStatus(rs2("Avtals-ID").Value)
                                    If förv Then
                                        UtförSQLUttryck("INSERT INTO Mobilinfo_Hyresobjekt ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Ägar_namn, Ägar_telefon, Ägar_mobil, Ägar_epost, [Fastighets-ID], Fast_nr, Fast_namn, [Hyresobjekt-ID], Hyresgäst, [Avtals-ID], HO_namn, HO_kategori, HO_typ, HO_storlek, HO_adress, HO_postnr, HO_ort, HO_våning, Ledigt, Avtalsstatus) VALUES (" & kundid & ", " & pers.mobilinfo_kundid & ", " & pers.ID & ", '" & SqlText(pers.Namn) & "', '" & SqlText(pers.Telefon) & "', '" & SqlText(pers.Mobil) & "', '" & SqlText(pers.Epost) & "', " & fast.ID & ", '" & SqlText(fast.Nr) & "', '" & SqlText(fast.Namn) & "', " & ho.HyresobjektID & ", '" & SqlText(rs2("Namn").Value) & "', " & rs2("Avtals-ID").Value & ", '" & SqlText(ho.Namn) & "', '" & SqlText(ho.Kategori.Namn) & "', '" & SqlText(ho.Typ.Namn) & "', " & CStr(ho.Storlek).Replace(",", ".") & ", '" & SqlText(ho.Adress.Adress) & "', '" & SqlText(ho.Adress.Postnr) & "', '" & SqlText(ho.Adress.Ort) & "', '" & SqlText(ho.Våning) & "', '" & "Fr.o.m. " & SqlText(rs2("Fromdatum").Value) & "', '" & SqlText(avtalsstatus) & "')")
                                    Else
                                        UtförSQLUttryck("INSERT INTO Mobilinfo_Hyresobjekt ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Ägar_namn, Ägar_telefon, Ägar_mobil, Ägar_epost, [Fastighets-ID], Fast_nr, Fast_namn, [Hyresobjekt-ID], Hyresgäst, [Avtals-ID], HO_namn, HO_kategori, HO_typ, HO_storlek, HO_adress, HO_postnr, HO_ort, HO_våning, Ledigt, Avtalsstatus) VALUES (" & 0 & ", " & kundid & ", " & pers.ID & ", '" & SqlText(pers.Namn) & "', '" & SqlText(pers.Telefon) & "', '" & SqlText(pers.Mobil) & "', '" & SqlText(pers.Epost) & "', " & fast.ID & ", '" & SqlText(fast.Nr) & "', '" & SqlText(fast.Namn) & "', " & ho.HyresobjektID & ", '" & SqlText(rs2("Namn").Value) & "', " & rs2("Avtals-ID").Value & ", '" & SqlText(ho.Namn) & "', '" & SqlText(ho.Kategori.Namn) & "', '" & SqlText(ho.Typ.Namn) & "', " & CStr(ho.Storlek).Replace(",", ".") & ", '" & SqlText(ho.Adress.Adress) & "', '" & SqlText(ho.Adress.Postnr) & "', '" & SqlText(ho.Adress.Ort) & "', '" & SqlText(ho.Våning) & "', '" & "Fr.o.m. " & SqlText(rs2("Fromdatum").Value) & "', '" & SqlText(avtalsstatus) & "')")
                                    End If
                                    If förv Then
                                        If Not pers.mobilinfo_kundid = 0 And Not pers.mobilinfo_användarnamn = "" And Not pers.mobilinfo_lösenord = "" Then
                                            AddAvtInfo(kundid, fast.Ägare.mobilinfo_kundid, ho.HyresobjektID, rs2("Avtals-ID").Value)
                                        End If
                                    Else
                                        AddAvtInfo(0, kundid, ho.HyresobjektID, rs2("Avtals-ID").Value)
                                    End If
                                End If
                            End If
                        End If
                        rs2.MoveNext()

                    End While

                Else

                    ' No unfinished contract at all: one 'Outhyrt' row with Avtals-ID 0 and Ledigt
                    ' 'Nu'. Its status is empty because avtalsstatus was reset for this object.
                    If förv Then
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Hyresobjekt ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Ägar_namn, Ägar_telefon, Ägar_mobil, Ägar_epost, [Fastighets-ID], Fast_nr, Fast_namn, [Hyresobjekt-ID], Hyresgäst, [Avtals-ID], HO_namn, HO_kategori, HO_typ, HO_storlek, HO_adress, HO_postnr, HO_ort, HO_våning, Ledigt, Avtalsstatus) VALUES (" & kundid & ", " & pers.mobilinfo_kundid & ", " & pers.ID & ", '" & SqlText(pers.Namn) & "', '" & SqlText(pers.Telefon) & "', '" & SqlText(pers.Mobil) & "', '" & SqlText(pers.Epost) & "', " & fast.ID & ", '" & SqlText(fast.Nr) & "', '" & SqlText(fast.Namn) & "', " & ho.HyresobjektID & ", 'Outhyrt', " & 0 & ", '" & SqlText(ho.Namn) & "', '" & SqlText(ho.Kategori.Namn) & "', '" & SqlText(ho.Typ.Namn) & "', " & CStr(ho.Storlek).Replace(",", ".") & ", '" & SqlText(ho.Adress.Adress) & "', '" & SqlText(ho.Adress.Postnr) & "', '" & SqlText(ho.Adress.Ort) & "', '" & SqlText(ho.Våning) & "', '" & "Nu" & "', '" & SqlText(avtalsstatus) & "')")
                    Else
                        UtförSQLUttryck("INSERT INTO Mobilinfo_Hyresobjekt ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Ägar_namn, Ägar_telefon, Ägar_mobil, Ägar_epost, [Fastighets-ID], Fast_nr, Fast_namn, [Hyresobjekt-ID], Hyresgäst, [Avtals-ID], HO_namn, HO_kategori, HO_typ, HO_storlek, HO_adress, HO_postnr, HO_ort, HO_våning, Ledigt, Avtalsstatus) VALUES (" & 0 & ", " & kundid & ", " & pers.ID & ", '" & SqlText(pers.Namn) & "', '" & SqlText(pers.Telefon) & "', '" & SqlText(pers.Mobil) & "', '" & SqlText(pers.Epost) & "', " & fast.ID & ", '" & SqlText(fast.Nr) & "', '" & SqlText(fast.Namn) & "', " & ho.HyresobjektID & ", 'Outhyrt', " & 0 & ", '" & SqlText(ho.Namn) & "', '" & SqlText(ho.Kategori.Namn) & "', '" & SqlText(ho.Typ.Namn) & "', " & CStr(ho.Storlek).Replace(",", ".") & ", '" & SqlText(ho.Adress.Adress) & "', '" & SqlText(ho.Adress.Postnr) & "', '" & SqlText(ho.Adress.Ort) & "', '" & SqlText(ho.Våning) & "', '" & "Nu" & "', '" & SqlText(avtalsstatus) & "')")
                    End If
                    If förv Then
                        If Not pers.mobilinfo_kundid = 0 And Not pers.mobilinfo_användarnamn = "" And Not pers.mobilinfo_lösenord = "" Then
                            AddAvtInfo(kundid, fast.Ägare.mobilinfo_kundid, ho.HyresobjektID, 0)
                        End If
                    Else
                        AddAvtInfo(0, kundid, ho.HyresobjektID, 0)
                    End If
                End If
                ' rs2 is closed on every path through the object before the next rental object is
                ' read.
                rs2.Close()
                rs2 = Nothing
                rs.MoveNext()
            End While
            rs.Close()
            rs = Nothing
            ' Replaces the '-1' set before the export with the current date and time, so the
            ' mobile side can tell the data is complete.
            UtförSQLUttryck("UPDATE Mobilinfo_Kunder SET Senastuppdaterad = '" & Date.Now.ToShortDateString & " " & Date.Now.ToShortTimeString & "' WHERE (KundID = " & kundid & ")")

            'Lägger till nästa exporttillfälle i databasen och uppdaterar huvitformen
            sqllikhet = "SELECT mobilinfo_lastupdate FROM Settings;"
            rs = New Recordset

            rs.Open(sqllikhet, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                ' The next export time is tomorrow's date followed by the time text from
                ' DateTimeInput1 and ":00". A text of "06:30" gives tomorrow's date and
                ' "06:30:00". The same text is kept in lasttime and shown in Label3 before the
                ' Settings row is updated.
                rs("mobilinfo_lastupdate").Value = Now.AddDays(1).ToShortDateString & " " & DateTimeInput1.Text & ":00"
                lasttime = Now.AddDays(1).ToShortDateString & " " & DateTimeInput1.Text & ":00"
                Label3.Text = lasttime
                rs.Update()
            End If
            rs.Close()
            rs = Nothing

            rad = ListView1.Items.Insert(0, Now.ToShortDateString & " " & Now.ToShortTimeString)
            rad.SubItems.Add("Export klar")
            ListView1.Refresh()

            logg.Add("Export klar  " & Now.ToShortDateString & " " & Now.ToShortTimeString)

        Catch ex As Exception
            Cursor = Cursors.Default
            ' Senastuppdaterad is written here as well, so a failure in this last section does not
            ' leave it at '-1'.
            UtförSQLUttryck("UPDATE Mobilinfo_Kunder SET Senastuppdaterad = '" & Date.Now.ToShortDateString & " " & Date.Now.ToShortTimeString & "' WHERE (KundID = " & kundid & ")")
            rad = ListView1.Items.Insert(0, Now.ToShortDateString & " " & Now.ToShortTimeString)

            ' The message names the property and rental object last assigned before the failure,
            ' when they are set, and falls back to a general text otherwise.
            If Not fast Is Nothing And Not ho Is Nothing Then
                logg.Add("Generellt: Fel när fastighet " & fast.Namn & " och objekt " & ho.Namn & " skulle exporteras. " & ex.Message.ToString)
                rad.SubItems.Add("Generellt: Fel när fastighet " & fast.Namn & " och objekt " & ho.Namn & " skulle exporteras. " & ex.Message.ToString)
            ElseIf Not fast Is Nothing Then
                logg.Add("Generellt: Fel när fastighet " & fast.Namn & " skulle exporteras. " & ex.Message.ToString)
                rad.SubItems.Add("Generellt: Fel när fastighet " & fast.Namn & " skulle exporteras. " & ex.Message.ToString)
            Else
                logg.Add("Generellt: Fel uppstod under exporteringen. " & ex.Message.ToString)
                rad.SubItems.Add("Generellt: Fel uppstod under exporteringen. " & ex.Message.ToString)
            End If

            ListView1.Refresh()

        End Try
        ' Reached after every section once validation has passed, so the whole run's log entries
        ' are saved together, including the failures recorded above.
        Savelogg()
        Cursor = Cursors.Default

    End Sub

End Class
