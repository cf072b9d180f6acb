' Copies a selection of the local rental register into the tables that mobile units read: owners,
' properties and rental objects with their contract state, plus a set of reminder rows.
' Exporteraobjekttillmobil first checks the customer against Mobilinfo_Kunder over testconn. It
' then clears this customer's earlier rows and writes new ones, section by section. Source rows
' come from ADODB recordsets on connobj and from in-memory lookups. Every write is a concatenated
' SQL string run through UtförSQLUttryck, with text values passed through SQLText. The setting
' progsetting.mobilinfo_förvaltare decides which customer ids go into the [ÖverKund-ID] and
' [Kund-ID] columns throughout.
Imports cl_skapa

Partial Public Class Skapa
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The export runs in a fixed order. It checks the customer, asks for confirmation and deletes
    ''' earlier rows. Then come the reminder sections: service contracts, unreturned deposits,
    ''' invoices in collection, and distrained objects when brf is set. Last come the checked
    ''' objects in the tree. Each reminder section has its own Try, so a failure
    ''' ends only that section, and rows it already inserted stay in place.
    ''' </summary>
    Private Sub Exporteraobjekttillmobil()

        ' fast and objekt are declared at method scope so the tree export's Catch can name the
        ' property and object in use when an error occurred. They are only reassigned, never
        ' cleared, so they hold the last values set anywhere earlier in the method.
        Dim fast As Fastighet = Nothing
        Dim objekt As hyresobjekt = Nothing
        ' antalobjekt counts the checked objects visited under the current owner node and is set
        ' back to 0 for each owner.
        Dim antalfastigheter As Integer = 0
        Dim antalobjekt As Integer = 0
        ' ägarid is recomputed for every reminder record and written into [Kund-ID]. When
        ' progsetting.mobilinfo_förvaltare is off, every section overwrites it with
        ' progsetting.mobilinfo_kundid, so a per-owner value appears only when the setting is on.
        Dim ägarid As Long = 0
        Dim förvaltarid As Long = 0
        Dim fastägaren As Fastägare = Nothing
        Dim hg_id As Long = 0
        Dim ids As New Collection
        Dim copy As Boolean = False
        Dim avtalsstatus As String = ""
        Dim sql As String = ""
        Dim rs As ADODB.Recordset = Nothing
        Dim rs2 As ADODB.Recordset = Nothing
        Dim MySQLTabel As SqlClient.SqlDataReader
        ' poängnr fills the Rad column of every Mobilinfo_KIH row and is never reset, so numbering
        ' runs on across all four reminder sections. A service contract yields eleven rows, so
        ' with one exported contract its rows take 1 to 11 and the first deposit row gets 12. The
        ' counter is raised before each insert, including inside the Try blocks that swallow
        ' errors, so a failed row leaves a gap in the numbers.
        Dim poängnr As Long = 0
        ' exportfel is set only by the service-contract Catch and the tree-export Catch. The
        ' deposit, collection and distraint sections swallow their errors, so a failure there
        ' still ends with the success message.
        Dim exportfel As Boolean = False

        ' The wait cursor is set first, and every early exit below restores the default cursor
        ' before it shows its message.
        Me.Cursor = Cursors.WaitCursor

        Try
            ' The server name comes from Mobilvärd() and the rest of the connection string is
            ' fixed. MultipleActiveResultSets lets the connection run another command while a
            ' reader is still open. A failure to open, or in either customer lookup, goes to the
            ' Catch below and ends the method before anything is deleted.
            testconn.connectionstring = "server=" & Mobilvärd() & ";PersistSecurityInfo=True;MultipleActiveResultSets=True;Password=<password>;User ID=<user>;Initial Catalog=<database>"
            testconn.Open()

            ' First check: the customer id alone must exist in Mobilinfo_Kunder. Here the id is
            ' concatenated into the SQL text rather than passed as a parameter.
            sql = "SELECT * FROM Mobilinfo_Kunder WHERE KundID = " & progsetting.mobilinfo_kundid & ";"

            MySQLTabel = ÖppnaSQLTabell(testconn, sql)

            ' An empty result shows the same message as the credential check below, so the user
            ' cannot tell a wrong id from wrong credentials. The reader and testconn are closed
            ' before leaving.
            If MySQLTabel.HasRows = False Then
                Me.Cursor = Cursors.Default
                MsgBox("Ni har angivit fel kundnummer eller så finns Ni inte upplagda som kund till draleto - Mobil ännu.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Fel")
                MySQLTabel.Close()
                MySQLTabel.Dispose()
                testconn.Close()
                Exit Sub
            End If

            ' The first reader is closed before the credential query runs on the same connection.
            MySQLTabel.Close()
            MySQLTabel.Dispose()


            ' Second check: id, user name and password must all match one row, and these values go
            ' in as command parameters.
            sql = "SELECT * FROM Mobilinfo_Kunder WHERE KundID = @kundid AND Användare = @anvandare AND Lösenord = @losenord;"

            Dim kundcmd As New SqlClient.SqlCommand(sql, testconn)
            kundcmd.Parameters.AddWithValue("@kundid", progsetting.mobilinfo_kundid)
            ' If(x, "") turns a missing user name or password into an empty string, so each
            ' parameter always carries a value and an unset setting simply matches no row.
            kundcmd.Parameters.AddWithValue("@anvandare", If(progsetting.mobilinfo_användarnamn, ""))
            kundcmd.Parameters.AddWithValue("@losenord", If(progsetting.mobilinfo_lösenord, ""))
            MySQLTabel = kundcmd.ExecuteReader()

            If MySQLTabel.HasRows = False Then
                Me.Cursor = Cursors.Default
                MsgBox("Ni har angivit fel kundnummer eller så finns Ni inte upplagda som kund till draleto - Mobil ännu.", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Fel")
                MySQLTabel.Close()
                MySQLTabel.Dispose()
                testconn.Close()
                Exit Sub
            End If

            ' Closing this reader leaves testconn open. It stays open through all export sections
            ' and is closed near the end of the method.
            MySQLTabel.Close()
            MySQLTabel.Dispose()


        Catch ex As Exception
            ' Any exception from opening testconn or from either lookup ends the export with a
            ' communication message. At this point no rows have been deleted or written.
            Me.Cursor = Cursors.Default
            MsgBox("Kommunikationen med servern för mobila enheter fungerade inte.", MsgBoxStyle.Information + MsgBoxStyle.OKOnly, "Fel")
            Exit Sub
        End Try


        'Fråga om exporteringen ska genomföras
        If MsgBox("Ni kommer nu exportera markerade objekt till draleto - mobil info." & NL & NL & "Vill Ni fortsätta?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Exportera") = MsgBoxResult.No Then
            ' Answering No closes testconn and leaves before the delete step, so the mobile tables
            ' keep the previous export untouched.
            Me.Cursor = Cursors.Default
            testconn.Close()
            Exit Sub
        End If

        'Rensa tabellerna
        If progsetting.mobilinfo_förvaltare Then

            ' When progsetting.mobilinfo_förvaltare is set, earlier rows are found by
            ' [ÖverKund-ID], which the inserts below fill with this customer's id in that mode.
            ' Every KIH insert writes this customer's id into [ÖverKund-ID] in both modes. The
            ' second KIH delete also removes rows that carry this id in [Kund-ID].
            UtförSQLUttryck("DELETE FROM Mobilinfo_Hyresobjekt WHERE [ÖverKund-ID] = " & progsetting.mobilinfo_kundid)
            UtförSQLUttryck("DELETE FROM Mobilinfo_Fastighetinfo WHERE [ÖverKund-ID] = " & progsetting.mobilinfo_kundid)
            UtförSQLUttryck("DELETE FROM Mobilinfo_Ägarinfo WHERE [ÖverKund-ID] = " & progsetting.mobilinfo_kundid)
            UtförSQLUttryck("DELETE FROM Mobilinfo_Avtal WHERE [ÖverKund-ID] = " & progsetting.mobilinfo_kundid)
            UtförSQLUttryck("DELETE FROM Mobilinfo_KIH WHERE [ÖverKund-ID] = " & progsetting.mobilinfo_kundid)
            UtförSQLUttryck("DELETE FROM Mobilinfo_KIH WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid)

        Else

            ' When the setting is off, every row this customer writes carries its id in [Kund-ID],
            ' so that column is the delete key. The Hyresobjekt rows put 0 in [ÖverKund-ID], and
            ' KIH rows get ägarid set to this customer's id.
            UtförSQLUttryck("DELETE FROM Mobilinfo_Hyresobjekt WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid)
            UtförSQLUttryck("DELETE FROM Mobilinfo_Fastighetinfo WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid)
            UtförSQLUttryck("DELETE FROM Mobilinfo_Ägarinfo WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid)
            UtförSQLUttryck("DELETE FROM Mobilinfo_Avtal WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid)
            UtförSQLUttryck("DELETE FROM Mobilinfo_KIH WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid)

        End If

        'Uppdatera senast uppdaterad
        UtförSQLUttryck("UPDATE Mobilinfo_Kunder SET Senastuppdaterad = '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "' WHERE (KundID = " & progsetting.mobilinfo_kundid & ")")

        ''' EXPORTERA KIH
        Try

            ' Holds the property ids split from the Fastigheter field of the current service
            ' contract.
            Dim uppsägningsdatum() As String
            Dim uppsagttomdatum As Boolean = False
            Dim fastighetsnamn As String = ""
            Dim uppsägningsdatumstext As String = ""
            ' uppsägningsdatumvärde holds the computed reminder date as a Date.
            ' uppsägningsdatumstext holds its short-date text, which is used for the comparison
            ' with today.
            Dim uppsägningsdatumvärde As Date
            Dim avtalsid As Long = 0

            antalfastigheter = 0

            ' The LEFT JOIN keeps service contracts that have no external contact. For those, the
            ' contact columns come back as DBNull, which SQLText turns into empty text. Contracts
            ' whose Tomdatum equals the literal '____-__-__' are excluded, and the rest come
            ' sorted by end date.
            sql = "SELECT Serviceavtal.*, Externakontakter.Namn, Externakontakter.kontaktperson, Externakontakter.Telefonvx, Externakontakter.Telefondirekt, Externakontakter.epost, Externakontakter.Mobil, Serviceavtal.Tomdatum"
            sql = sql & " FROM Serviceavtal LEFT JOIN Externakontakter ON Serviceavtal.[Kontakt-ID] = Externakontakter.[Kontakt-ID]"
            sql = sql & " WHERE (((Serviceavtal.Tomdatum)<>'____-__-__'))"
            sql = sql & " ORDER BY Serviceavtal.Tomdatum;"

            rs = New ADODB.Recordset
            ' connobj, not testconn, supplies every source recordset in this method. The arguments
            ' 2 and 3 are ADO's dynamic cursor type and optimistic lock type. The loop only reads
            ' forward with MoveNext.
            rs.Open(sql, connobj, 2, 3)

            While rs.EOF = False

                ' Only contracts whose end date is still after today go on. The field value is
                ' compared with today's short-date text. When the field holds text this is a
                ' string comparison, which follows date order only if both sides use the same
                ' fixed-width, year-first form.
                If rs.Fields("Tomdatum").Value > Date.Now.ToShortDateString Then

                    ' Visa bara avtal vars sista uppsägningsdag, minus inställt antal påminnelsedagar, har passerats
                    uppsägningsdatumvärde = CDate(rs.Fields("Tomdatum").Value)
                    ' Example: with a three-month notice period from Database_upps and glömejdagar
                    ' of 14, the reminder date falls three months and 14 days before Tomdatum.
                    ' AddMonths keeps the day of month when it can and otherwise clamps it to the
                    ' last day of the target month. A DBNull Uppsägningstid-ID fails CLng here,
                    ' outside any inner Try, and ends the whole section.
                    uppsägningsdatumvärde = uppsägningsdatumvärde.AddMonths(-1 * Database_upps.getobjektfromid(CLng(rs.Fields("Uppsägningstid-ID").Value)).Månader)
                    uppsägningsdatumvärde = uppsägningsdatumvärde.AddDays(-1 * progsetting.glömejdagar)
                    uppsägningsdatumstext = uppsägningsdatumvärde.ToShortDateString.ToString
                    ' The reminder date is compared the same way, as short-date text against
                    ' today. A contract is therefore exported from the day its reminder date is
                    ' reached until Tomdatum is no longer after today.
                    If uppsägningsdatumstext <= Date.Now.ToShortDateString.ToString Then


                        ' Fastigheter holds property ids separated by commas, and the For Each
                        ' converts each element to Long. An empty field gives no element. A
                        ' non-numeric entry fails that conversion outside the inner Try. Control
                        ' then jumps to the section's outer Catch, and no further service
                        ' contracts are exported in this run.
                        uppsägningsdatum = rs.Fields("Fastigheter").Value.ToString.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)

                        fastighetsnamn = ""

                        ' Each id is tried in list order until an owner lookup succeeds. For
                        ' "12,7", if property 12 cannot be resolved or has no owner, the lookup
                        ' throws, ägarid becomes 0 and property 7 is tried. Exit For keeps the
                        ' first owner found.
                        For Each fastid As Long In uppsägningsdatum

                            Try
                                ägarid = Database_fastcoll.getobjektfromid(fastid).Ägare.mobilinfo_kundid
                                Exit For
                            Catch ex As Exception
                                ägarid = 0
                            End Try
                        Next

                        If fastighetsnamn.Length > 0 Then fastighetsnamn = fastighetsnamn.Substring(0, fastighetsnamn.Length - 2)

                        ' When progsetting.mobilinfo_förvaltare is off, the owner found above is
                        ' dropped and the row is filed under this customer's own id.
                        If progsetting.mobilinfo_förvaltare Then
                            förvaltarid = progsetting.mobilinfo_kundid
                        Else
                            förvaltarid = 0
                            ägarid = progsetting.mobilinfo_kundid
                        End If

                        ' Rad numbers follow insert order, so the rows of one contract get
                        ' consecutive numbers unless a row inside an inner Try fails.
                        poängnr = poängnr + 1
                        ' Every KIH row has the same shape. This customer goes in [ÖverKund-ID],
                        ' ägarid in [Kund-ID] and 0 in [Hyresobjekt-ID]. [Avtals-ID] takes the
                        ' record id of whatever the section exports, here Savtal-ID. Sidrubrik
                        ' takes a fixed heading and Rubrik a title shared by one record's rows,
                        ' here Avtalstyp. Rad takes poängnr, Kolumntext1 a label, Kolumntext2 the
                        ' value, and HJ gets 0.
                        UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ)" _
                                            & " VALUES (" & progsetting.mobilinfo_kundid & ", " & ägarid & ", " & 0 & ", " _
                                            & rs.Fields("Savtal-ID").Value & ", " _
                                            & "'" & "Serviceavtal" & "', " _
                                            & "'" & SQLText(rs.Fields("Avtalstyp").Value) & "', " _
                                            & poängnr & ", " _
                                            & "'" & "Fr.o.m.:" & "', " _
                                            & "'" & SQLText(rs.Fields("Fromdatum").Value) & "', " _
                                            & "0" & ")")


                        ' The first five rows sit outside any inner Try. A failure in any of them
                        ' ends the whole service-contract section through its outer Catch, and the
                        ' rows already written stay.
                        poängnr = poängnr + 1
                        UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ)" _
                                            & " VALUES (" & progsetting.mobilinfo_kundid & ", " & ägarid & ", " & 0 & ", " _
                                            & rs.Fields("Savtal-ID").Value & ", " _
                                            & "'" & "Serviceavtal" & "', " _
                                            & "'" & SQLText(rs.Fields("Avtalstyp").Value) & "', " _
                                            & poängnr & ", " _
                                            & "'" & "T.o.m.:" & "', " _
                                            & "'" & SQLText(rs.Fields("Tomdatum").Value) & "', " _
                                            & "0" & ")")

                        poängnr = poängnr + 1
                        ' The notice period's display name comes from the same Database_upps entry
                        ' whose Månader was used for the reminder date.
                        UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ)" _
                                            & " VALUES (" & progsetting.mobilinfo_kundid & ", " & ägarid & ", " & 0 & ", " _
                                            & rs.Fields("Savtal-ID").Value & ", " _
                                            & "'" & "Serviceavtal" & "', " _
                                            & "'" & SQLText(rs.Fields("Avtalstyp").Value) & "', " _
                                            & poängnr & ", " _
                                            & "'" & "Upps.tid:" & "', " _
                                            & "'" & SQLText(Database_upps.getobjektfromid(CLng(rs.Fields("Uppsägningstid-ID").Value)).namn) & "', " _
                                            & "0" & ")")

                        poängnr = poängnr + 1
                        ' The extension period is also looked up in Database_upps, keyed by
                        ' Förlängningstid-ID. A DBNull there fails CLng and ends the section as
                        ' well.
                        UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ)" _
                                            & " VALUES (" & progsetting.mobilinfo_kundid & ", " & ägarid & ", " & 0 & ", " _
                                            & rs.Fields("Savtal-ID").Value & ", " _
                                            & "'" & "Serviceavtal" & "', " _
                                            & "'" & SQLText(rs.Fields("Avtalstyp").Value) & "', " _
                                            & poängnr & ", " _
                                            & "'" & "Förl.tid:" & "', " _
                                            & "'" & SQLText(Database_upps.getobjektfromid(CLng(rs.Fields("Förlängningstid-ID").Value)).namn) & "', " _
                                            & "0" & ")")


                        poängnr = poängnr + 1
                        ' Namn comes from the joined Externakontakter row. For a contract without
                        ' a linked contact it is DBNull, so the row is still written with an empty
                        ' value.
                        UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ)" _
                                            & " VALUES (" & progsetting.mobilinfo_kundid & ", " & ägarid & ", " & 0 & ", " _
                                            & rs.Fields("Savtal-ID").Value & ", " _
                                            & "'" & "Serviceavtal" & "', " _
                                            & "'" & SQLText(rs.Fields("Avtalstyp").Value) & "', " _
                                            & poängnr & ", " _
                                            & "'" & "Företag:" & "', " _
                                            & "'" & SQLText(rs.Fields("Namn").Value) & "', " _
                                            & "0" & ")")


                        ' From here each row has its own empty Catch. A failing row is skipped and
                        ' the contract's remaining rows are still written, but its Rad number is
                        ' already used up.
                        Try
                            poängnr = poängnr + 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ)" _
                                                & " VALUES (" & progsetting.mobilinfo_kundid & ", " & ägarid & ", " & 0 & ", " _
                                                & rs.Fields("Savtal-ID").Value & ", " _
                                                & "'" & "Serviceavtal" & "', " _
                                                & "'" & SQLText(rs.Fields("Avtalstyp").Value) & "', " _
                                                & poängnr & ", " _
                                                & "'" & "Kontakt:" & "', " _
                                                & "'" & SQLText(rs.Fields("kontaktperson").Value) & "', " _
                                                & "0" & ")")
                        Catch ex As Exception
                        End Try

                        Try
                            poängnr = poängnr + 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ)" _
                                                & " VALUES (" & progsetting.mobilinfo_kundid & ", " & ägarid & ", " & 0 & ", " _
                                                & rs.Fields("Savtal-ID").Value & ", " _
                                                & "'" & "Serviceavtal" & "', " _
                                                & "'" & SQLText(rs.Fields("Avtalstyp").Value) & "', " _
                                                & poängnr & ", " _
                                                & "'" & "Tel.vx.:" & "', " _
                                                & "'" & SQLText(rs.Fields("Telefonvx").Value) & "', " _
                                                & "0" & ")")
                        Catch ex As Exception
                        End Try

                        Try
                            poängnr = poängnr + 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ)" _
                                                & " VALUES (" & progsetting.mobilinfo_kundid & ", " & ägarid & ", " & 0 & ", " _
                                                & rs.Fields("Savtal-ID").Value & ", " _
                                                & "'" & "Serviceavtal" & "', " _
                                                & "'" & SQLText(rs.Fields("Avtalstyp").Value) & "', " _
                                                & poängnr & ", " _
                                                & "'" & "Tel.direkt:" & "', " _
                                                & "'" & SQLText(rs.Fields("Telefondirekt").Value) & "', " _
                                                & "0" & ")")
                        Catch ex As Exception
                        End Try

                        Try
                            poängnr = poängnr + 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ)" _
                                                & " VALUES (" & progsetting.mobilinfo_kundid & ", " & ägarid & ", " & 0 & ", " _
                                                & rs.Fields("Savtal-ID").Value & ", " _
                                                & "'" & "Serviceavtal" & "', " _
                                                & "'" & SQLText(rs.Fields("Avtalstyp").Value) & "', " _
                                                & poängnr & ", " _
                                                & "'" & "epost:" & "', " _
                                                & "'" & SQLText(rs.Fields("epost").Value) & "', " _
                                                & "0" & ")")
                        Catch ex As Exception
                        End Try

                        ' The five contact rows differ only in label and source column. All of
                        ' them read the LEFT JOIN columns, so they are written with empty values
                        ' when no contact is linked.
                        Try
                            poängnr = poängnr + 1
                            UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ)" _
                                                & " VALUES (" & progsetting.mobilinfo_kundid & ", " & ägarid & ", " & 0 & ", " _
                                                & rs.Fields("Savtal-ID").Value & ", " _
                                                & "'" & "Serviceavtal" & "', " _
                                                & "'" & SQLText(rs.Fields("Avtalstyp").Value) & "', " _
                                                & poängnr & ", " _
                                                & "'" & "Mobil:" & "', " _
                                                & "'" & SQLText(rs.Fields("Mobil").Value) & "', " _
                                                & "0" & ")")
                        Catch ex As Exception
                        End Try


                        Try
                            ' A true Uppsagt compares equal to -1, the numeric value of True in
                            ' VB. Cancelled contracts get an "Uppsagt:" row with "Ja". The others
                            ' get a "Senaste upps.:" row instead.
                            If rs.Fields("Uppsagt").Value = -1 Then

                                poängnr = poängnr + 1
                                UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ)" _
                                                    & " VALUES (" & progsetting.mobilinfo_kundid & ", " & ägarid & ", " & 0 & ", " _
                                                    & rs.Fields("Savtal-ID").Value & ", " _
                                                    & "'" & "Serviceavtal" & "', " _
                                                    & "'" & SQLText(rs.Fields("Avtalstyp").Value) & "', " _
                                                    & poängnr & ", " _
                                                    & "'" & "Uppsagt:" & "', " _
                                                    & "'" & "Ja" & "', " _
                                                    & "0" & ")")
                            Else

                                poängnr = poängnr + 1
                                ' Unlike the reminder date, glömejdagar is not subtracted here.
                                ' With a three-month notice period, the row shows the date exactly
                                ' three months before Tomdatum, as short-date text in the current
                                ' culture.
                                uppsägningsdatumvärde = CDate(rs.Fields("Tomdatum").Value)
                                uppsägningsdatumvärde = uppsägningsdatumvärde.AddMonths(-1 * Database_upps.getobjektfromid(CLng(rs.Fields("Uppsägningstid-ID").Value)).Månader)
                                UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ)" _
                                                    & " VALUES (" & progsetting.mobilinfo_kundid & ", " & ägarid & ", " & 0 & ", " _
                                                    & rs.Fields("Savtal-ID").Value & ", " _
                                                    & "'" & "Serviceavtal" & "', " _
                                                    & "'" & SQLText(rs.Fields("Avtalstyp").Value) & "', " _
                                                    & poängnr & ", " _
                                                    & "'" & "Senaste upps.:" & "', " _
                                                    & "'" & uppsägningsdatumvärde.ToShortDateString.ToString & "', " _
                                                    & "0" & ")")
                            End If
                        Catch ex As Exception
                        End Try

                    End If

                End If

                ' Every path through the loop body reaches MoveNext, so a contract that fails
                ' either date test is skipped without output.
                rs.MoveNext()
            End While
            rs.Close()
            rs = Nothing

        Catch ex As Exception
            ' The recordset is closed only if the failure left it open. Setting exportfel stops
            ' the final success message, and the exception text is shown. The later sections still
            ' run.
            If rs IsNot Nothing AndAlso rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
            rs = Nothing
            exportfel = True
            MsgBox("Fel när serviceavtal skulle exporteras." & NL & NL & ex.Message, MsgBoxStyle.Critical, "fel")
        End Try

        ' Errors in this section go to an empty Catch: its remaining deposits are skipped without
        ' a message, and exportfel stays unchanged.
        Try

            ' The inner joins export a deposit only if its contract, tenant, rental object,
            ' property and property owner all exist. Only cancelled contracts (Uppsagt = -1) whose
            ' återbetaldnär equals the literal '    -  -' are selected, oldest cancellation first.
            sql = "SELECT Avtal.Uppsagt, Deposition.[Deposition-ID], Deposition.återbetaldnär, Avtal.UppsagtDatum, Hyresgäster.Namn, Deposition.OrgBelopp, Deposition.Belopp, Fastigheter.[Fastighetsägare-ID], Fastighetsägare.mobilinfo_kundid"
            sql = sql & " FROM ((((Avtal INNER JOIN Deposition ON Avtal.[Avtals-ID] = Deposition.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN Fastighetsägare ON Fastigheter.[Fastighetsägare-ID] = Fastighetsägare.[Fastighetsägare-ID]"
            sql = sql & " WHERE (((Avtal.Uppsagt)=-1) AND ((Deposition.återbetaldnär)='    -  -'))"
            sql = sql & " ORDER BY Avtal.UppsagtDatum;"

            rs = New ADODB.Recordset
            rs.Open(sql, connobj, 2, 3)

            While rs.EOF = False

                ägarid = If(IsDBNull(rs.Fields("mobilinfo_kundid").Value), 0, CLng(rs.Fields("mobilinfo_kundid").Value))

                If progsetting.mobilinfo_förvaltare Then
                    förvaltarid = progsetting.mobilinfo_kundid
                Else
                    förvaltarid = 0
                    ägarid = progsetting.mobilinfo_kundid
                End If

                poängnr = poängnr + 1
                ' Each deposit gives two rows keyed by Deposition-ID: the original amount and the
                ' remaining amount. Format with "##,##0" rounds to whole units and groups
                ' thousands with the current culture's separator. So 12345.6 becomes "12,346 kr"
                ' under a culture that groups with commas.
                UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ)" _
                                    & " VALUES (" & progsetting.mobilinfo_kundid & ", " & ägarid & ", " & 0 & ", " _
                                    & rs.Fields("Deposition-ID").Value & ", " _
                                    & "'" & "Ej återbet. dep. på uppsagda avtal" & "', " _
                                    & "'" & SQLText(rs.Fields("Namn").Value) & "', " _
                                    & poängnr & ", " _
                                    & "'" & "Deposition:" & "', " _
                                    & "'" & Format(rs.Fields("OrgBelopp").Value, "##,##0") & " kr" & "', " _
                                    & "0" & ")")

                ' Only this remaining-amount row sets HJ to -1. Every other KIH row in the method
                ' writes 0 there.
                poängnr = poängnr + 1
                UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ)" _
                                    & " VALUES (" & progsetting.mobilinfo_kundid & ", " & ägarid & ", " & 0 & ", " _
                                    & rs.Fields("Deposition-ID").Value & ", " _
                                    & "'" & "Ej återbet. dep. på uppsagda avtal" & "', " _
                                    & "'" & SQLText(rs.Fields("Namn").Value) & "', " _
                                    & poängnr & ", " _
                                    & "'" & "Rest. dep.:" & "', " _
                                    & "'" & Format(rs.Fields("Belopp").Value, "##,##0") & " kr" & "', " _
                                    & "-1" & ")")

                rs.MoveNext()
            End While
            rs.Close()
            rs = Nothing

        Catch ex As Exception
        End Try

        Dim avi As Avisering.avi

        Try

            ' Only Avier with Inkasso = 1 are read, joined through contract, tenant and rental
            ' object and sorted by object name. An empty Catch ends this section silently on any
            ' error.
            sql = "SELECT Avier.Inkasso, Avier.Avinummer, Avier.Belopp, Avier.Rest, Hyresobjekt.[HyresObjekt-ID], Hyresobjekt.Namn AS HONamn, Hyresgäster.Namn AS HGNamn, Hyresgäster.Telefon_hem, Hyresgäster.Mobil, Hyresgäster.epost, Avier.[Avi-ID]"
            sql = sql & " FROM ((Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID]) INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]) INNER JOIN Hyresobjekt ON Avtal.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]"
            sql = sql & " WHERE(((Avier.Inkasso) = 1))"
            sql = sql & " ORDER BY Hyresobjekt.Namn;"

            rs = New ADODB.Recordset
            rs.Open(sql, connobj, 2, 3)

            While rs.EOF = False

                ' Each recordset row is loaded as a full notice object. When
                ' API_Avier_GetObjektFromID returns Nothing, the row is skipped without output and
                ' without using a Rad number.
                avi = API_Avier_GetObjektFromID(CLng(rs.Fields("Avi-ID").Value), True)

                ' The owner id below goes through avi.hyresobjekt.Fastighet.Ägare. A Nothing
                ' anywhere in that chain throws and stops the whole section, not just this notice.
                If avi Is Nothing = False Then


                    ägarid = avi.hyresobjekt.Fastighet.Ägare.mobilinfo_kundid

                    If progsetting.mobilinfo_förvaltare Then
                        förvaltarid = progsetting.mobilinfo_kundid
                    Else
                        förvaltarid = 0
                        ägarid = progsetting.mobilinfo_kundid
                    End If

                    poängnr = poängnr + 1
                    ' Six rows per notice share Avi-ID as key and the tenant name as Rubrik.
                    ' Number, amount and rest come from the loaded object, and CStr inside SQLText
                    ' renders numeric amounts with the current culture's decimal separator.
                    ' Telephone, mobile and e-mail come straight from the recordset.
                    UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ)" _
                                        & " VALUES (" & progsetting.mobilinfo_kundid & ", " & ägarid & ", " & 0 & ", " _
                                        & rs.Fields("Avi-ID").Value & ", " _
                                        & "'" & "Avier på inkasso" & "', " _
                                        & "'" & SQLText(rs.Fields("HGNamn").Value) & "', " _
                                        & poängnr & ", " _
                                        & "'" & "Avinr:" & "', " _
                                        & "'" & SQLText(avi.nr) & "', " _
                                        & "0" & ")")

                    poängnr = poängnr + 1
                    UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ)" _
                                        & " VALUES (" & progsetting.mobilinfo_kundid & ", " & ägarid & ", " & 0 & ", " _
                                        & rs.Fields("Avi-ID").Value & ", " _
                                        & "'" & "Avier på inkasso" & "', " _
                                        & "'" & SQLText(rs.Fields("HGNamn").Value) & "', " _
                                        & poängnr & ", " _
                                        & "'" & "Belopp:" & "', " _
                                        & "'" & SQLText(avi.belopp) & "', " _
                                        & "0" & ")")

                    poängnr = poängnr + 1
                    UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ)" _
                                        & " VALUES (" & progsetting.mobilinfo_kundid & ", " & ägarid & ", " & 0 & ", " _
                                        & rs.Fields("Avi-ID").Value & ", " _
                                        & "'" & "Avier på inkasso" & "', " _
                                        & "'" & SQLText(rs.Fields("HGNamn").Value) & "', " _
                                        & poängnr & ", " _
                                        & "'" & "Rest:" & "', " _
                                        & "'" & SQLText(avi.rest) & "', " _
                                        & "0" & ")")

                    poängnr = poängnr + 1
                    UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ)" _
                                        & " VALUES (" & progsetting.mobilinfo_kundid & ", " & ägarid & ", " & 0 & ", " _
                                        & rs.Fields("Avi-ID").Value & ", " _
                                        & "'" & "Avier på inkasso" & "', " _
                                        & "'" & SQLText(rs.Fields("HGNamn").Value) & "', " _
                                        & poängnr & ", " _
                                        & "'" & "Telefon:" & "', " _
                                        & "'" & SQLText(rs.Fields("Telefon_hem").Value) & "', " _
                                        & "0" & ")")

                    poängnr = poängnr + 1
                    UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ)" _
                                        & " VALUES (" & progsetting.mobilinfo_kundid & ", " & ägarid & ", " & 0 & ", " _
                                        & rs.Fields("Avi-ID").Value & ", " _
                                        & "'" & "Avier på inkasso" & "', " _
                                        & "'" & SQLText(rs.Fields("HGNamn").Value) & "', " _
                                        & poängnr & ", " _
                                        & "'" & "Mobil:" & "', " _
                                        & "'" & SQLText(rs.Fields("Mobil").Value) & "', " _
                                        & "0" & ")")

                    poängnr = poängnr + 1
                    UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ)" _
                                        & " VALUES (" & progsetting.mobilinfo_kundid & ", " & ägarid & ", " & 0 & ", " _
                                        & rs.Fields("Avi-ID").Value & ", " _
                                        & "'" & "Avier på inkasso" & "', " _
                                        & "'" & SQLText(rs.Fields("HGNamn").Value) & "', " _
                                        & poängnr & ", " _
                                        & "'" & "epost:" & "', " _
                                        & "'" & SQLText(rs.Fields("epost").Value) & "', " _
                                        & "0" & ")")

                End If

                rs.MoveNext()
            End While
            rs.Close()
            rs = Nothing

        Catch ex As Exception
        End Try

        'Om BRF
        Try

            ' The distraint section runs only when progsetting.brf is True. Otherwise it writes no
            ' rows and uses no Rad numbers. Any error ends it silently through the empty Catch.
            If progsetting.brf = True Then

                Dim bostadsrätter As String = ""
                Dim hg As hyresgäst = Nothing

                sql = "SELECT Hyresobjekt.[Hyresobjekt-ID]"
                ' Objects are selected by utmätning = -1, the numeric True. Only their ids are
                ' read here; everything else comes from Database_hocoll.
                sql = sql & " FROM Hyresobjekt WHERE Hyresobjekt.[utmätning] =-1;"

                rs = New ADODB.Recordset
                rs.Open(sql, connobj, 2, 3)

                While rs.EOF = False

                    hg = Nothing
                    ' If Database_hocoll has no object for the id, the next line throws and the
                    ' rest of the section is skipped.
                    objekt = Database_hocoll.getobjektfromid(CLng(rs.Fields("Hyresobjekt-ID").Value))

                    ' A Nothing nuvarandeavtal means no current contract, and hg stays Nothing.
                    If objekt.nuvarandeavtal Is Nothing = False Then
                        ' The first tenant on the current contract is used as the resident. An
                        ' empty tenant list throws inside this Try and leaves hg as Nothing, which
                        ' sends the object to the single-row branch below.
                        Try
                            hg = objekt.nuvarandeavtal.Hyresgäster(0)
                        Catch ex As Exception
                            hg = Nothing
                        End Try

                    End If

                    ' Unlike the other sections, this one reads the owner id only in the branch
                    ' that uses it, from the object's property owner.
                    If progsetting.mobilinfo_förvaltare Then
                        förvaltarid = progsetting.mobilinfo_kundid
                        ägarid = objekt.Fastighet.Ägare.mobilinfo_kundid
                    Else
                        förvaltarid = 0
                        ägarid = progsetting.mobilinfo_kundid
                    End If

                    ' Rad is raised once before the branch, so both branches start the object on a
                    ' new number. With a resident the object takes four numbers; without one it
                    ' takes one.
                    poängnr = poängnr + 1
                    If hg Is Nothing = False Then


                        ' Rubrik joins object name and type name with ", " inside one quoted
                        ' literal, each part passed through SQLText separately. [Avtals-ID]
                        ' carries the Hyresobjekt-ID while [Hyresobjekt-ID] stays 0.
                        UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ)" _
                                        & " VALUES (" & progsetting.mobilinfo_kundid & ", " & ägarid & ", " & 0 & ", " _
                                        & rs.Fields("Hyresobjekt-ID").Value & ", " _
                                        & "'" & "Bostadsrätter under utmätning" & "', " _
                                        & "'" & SQLText(objekt.Namn) & ", " & SQLText(objekt.Typ.Namn) & "', " _
                                        & poängnr & ", " _
                                        & "'" & "Boende:" & "', " _
                                        & "'" & SQLText(hg.Namn) & "', " _
                                        & "0" & ")")

                        poängnr = poängnr + 1
                        UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ)" _
                                        & " VALUES (" & progsetting.mobilinfo_kundid & ", " & ägarid & ", " & 0 & ", " _
                                        & rs.Fields("Hyresobjekt-ID").Value & ", " _
                                        & "'" & "Bostadsrätter under utmätning" & "', " _
                                        & "'" & SQLText(objekt.Namn) & ", " & SQLText(objekt.Typ.Namn) & "', " _
                                        & poängnr & ", " _
                                        & "'" & "Telefon:" & "', " _
                                        & "'" & SQLText(hg.Hemtelefon) & "', " _
                                        & "0" & ")")

                        poängnr = poängnr + 1
                        UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ)" _
                                        & " VALUES (" & progsetting.mobilinfo_kundid & ", " & ägarid & ", " & 0 & ", " _
                                        & rs.Fields("Hyresobjekt-ID").Value & ", " _
                                        & "'" & "Bostadsrätter under utmätning" & "', " _
                                        & "'" & SQLText(objekt.Namn) & ", " & SQLText(objekt.Typ.Namn) & "', " _
                                        & poängnr & ", " _
                                        & "'" & "Mobil:" & "', " _
                                        & "'" & SQLText(hg.Mobil) & "', " _
                                        & "0" & ")")

                        poängnr = poängnr + 1
                        UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ)" _
                                        & " VALUES (" & progsetting.mobilinfo_kundid & ", " & ägarid & ", " & 0 & ", " _
                                        & rs.Fields("Hyresobjekt-ID").Value & ", " _
                                        & "'" & "Bostadsrätter under utmätning" & "', " _
                                        & "'" & SQLText(objekt.Namn) & ", " & SQLText(objekt.Typ.Namn) & "', " _
                                        & poängnr & ", " _
                                        & "'" & "epost:" & "', " _
                                        & "'" & SQLText(hg.epost) & "', " _
                                        & "0" & ")")
                    Else

                        ' Without a resident, a single "Boende:" row with an empty value still
                        ' lists the object.
                        UtförSQLUttryck("INSERT INTO Mobilinfo_KIH ([ÖverKund-ID], [Kund-ID], [Hyresobjekt-ID], [Avtals-ID], Sidrubrik, Rubrik, Rad, Kolumntext1, Kolumntext2, HJ)" _
                                        & " VALUES (" & progsetting.mobilinfo_kundid & ", " & ägarid & ", " & 0 & ", " _
                                        & rs.Fields("Hyresobjekt-ID").Value & ", " _
                                        & "'" & "Bostadsrätter under utmätning" & "', " _
                                        & "'" & SQLText(objekt.Namn) & ", " & SQLText(objekt.Typ.Namn) & "', " _
                                        & poängnr & ", " _
                                        & "'" & "Boende:" & "', " _
                                        & "''" & ", " _
                                        & "0" & ")")

                    End If

                    ' Each id read above yields at least one row, so every object with utmätning =
                    ' -1 appears once the lookups succeed.
                    rs.MoveNext()
                End While
                rs.Close()
                rs = Nothing

            End If


        Catch ex As Exception
        End Try

        'Export

        Dim HyrObjektFinnsEj As Boolean
        ' Kopierad2 records whether a current contract has already been written while one object's
        ' contracts are walked. It is reset for each checked object.
        Dim Kopierad2 As Boolean


        Try

            ' The export runs on the UI thread, so Refresh is called after each label change to
            ' repaint it at once instead of after the export ends.
            Label163.Text = "Exporterar information"
            Label163.Visible = True
            Label163.Refresh()

            HyrObjektFinnsEj = False
            antalfastigheter = 0
            Kopierad2 = False

            ' TreeView3 has three levels: owner nodes tagged with a Fastägare, property nodes
            ' tagged with a Fastighet, and object nodes tagged with a hyresobjekt. Owners and
            ' properties are written for every node, while only checked object nodes produce
            ' Hyresobjekt and contract rows. Any exception ends the whole tree export at that
            ' point.
            For Each xnode As TreeNode In TreeView3.Nodes

                antalobjekt = 0

                ' Tag is converted implicitly, so a node whose Tag is not a Fastägare throws here
                ' and stops the export.
                fastägaren = xnode.Tag

                'Skriv infon om ägaren in i databasen 
                If progsetting.mobilinfo_förvaltare Then
                    ' The two ids passed are the same pair that the Hyresobjekt inserts below put
                    ' into [ÖverKund-ID] and [Kund-ID] in the same mode.
                    AddÄgInfo(progsetting.mobilinfo_kundid, fastägaren.mobilinfo_kundid, fastägaren.ID)
                Else
                    'Om inte klienten är förvaltare så ska de sina fastigheter och objekt i fliken som heter fastigheter och objekt ska gälla. Fliken förvaltade fastigheter och objekt ska inte ha någon betydelse.
                    AddÄgInfo(0, progsetting.mobilinfo_kundid, fastägaren.ID)
                End If

                ' Every property node under the owner is visited, whether or not any of its
                ' objects are checked. fast changes here, so an error message names the property
                ' being walked.
                For Each fastigheter As TreeNode In xnode.Nodes
                    'Skriv infon om fastigheten in i databasen 

                    fast = fastigheter.Tag
                    If progsetting.mobilinfo_förvaltare Then
                        ' The tree's owner must have a customer id, user name and password before
                        ' its properties are sent. And evaluates all three operands, and in VB a
                        ' Nothing string compares equal to "", so an unset name or password counts
                        ' as empty. The id passed on is taken from fast.Ägare.
                        If fastägaren.mobilinfo_kundid <> 0 And fastägaren.mobilinfo_användarnamn <> "" And fastägaren.mobilinfo_lösenord <> "" Then
                            AddFastInfo(progsetting.mobilinfo_kundid, fast.Ägare.mobilinfo_kundid, fast.ID)
                        End If
                    Else
                        'Om inte klienten är förvaltare så ska de sina fastigheter och objekt i fliken som heter fastigheter och objekt ska gälla. Fliken förvaltade fastigheter och objekt ska inte ha någon betydelse.
                        AddFastInfo(0, progsetting.mobilinfo_kundid, fast.ID)
                    End If

                    copy = False

                    For Each ObjektNod As TreeNode In fastigheter.Nodes
                        ' Unchecked object nodes produce nothing and are not counted in
                        ' antalobjekt.
                        If ObjektNod.checked = True Then

                            avtalsstatus = ""

                            ' Reset per object so a current contract of the previous object cannot
                            ' make this object's future contracts look like follow-ups.
                            Kopierad2 = False

                            antalobjekt = antalobjekt + 1
                            objekt = ObjektNod.Tag
                            Label163.Text = "Exporterar information: " & objekt.Namn & ", " & objekt.Typ.Namn
                            Label163.Visible = True
                            Label163.Refresh()

                            ' Kolla avtal som är aktuella och framtida

                            sql = "SELECT Avtal.[Hyresobjekt-ID], Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum, Avtal.Uppsagt, Avtal.Omförhandling, Hyresgäster.Namn"
                            sql = sql & " FROM Avtal INNER JOIN Hyresgäster ON Avtal.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
                            ' The selection keeps contracts whose Tomdatum is today or later,
                            ' compared against today's short-date text, plus those whose Tomdatum
                            ' equals '____-__-__'. Sorting by Fromdatum puts a current contract
                            ' before any future one, which the Kopierad2 logic below relies on.
                            sql = sql & " WHERE (((Avtal.[Hyresobjekt-ID])=" & objekt.HyresobjektID & ") AND ((Avtal.Tomdatum)>='" & Now.ToShortDateString & "' Or (Avtal.Tomdatum)='____-__-__'))"
                            sql = sql & " ORDER BY Avtal.Fromdatum;"

                            ' rs2 is separate from rs and is opened once per checked object.
                            rs2 = New ADODB.Recordset
                            rs2.Open(sql, connobj, 2, 3)

                            ' Objects with at least one matching contract go through the loop. An
                            ' object with none goes to the Else branch and is written once as
                            ' vacant.
                            If rs2.EOF = False Then

                                While rs2.EOF = False
                                    ' A contract that has started by today is current. It is
                                    ' written with the tenant's name, an empty Ledigt and the
                                    ' status from GetAvtalsStatus, and Kopierad2 is set. Example:
                                    ' one current and one future contract give two rows, the
                                    ' second with "Fr.o.m. " and the future start date in Ledigt.
                                    If rs2.Fields("Fromdatum").Value <= Date.Now.ToShortDateString Then
                                        ' Aktuellt avtal

                                        Kopierad2 = True
                                        avtalsstatus = GetAvtalsStatus(rs2.Fields("Avtals-ID").Value)

                                        If progsetting.mobilinfo_förvaltare Then
                                            ' CStr(objekt.Storlek) is written unquoted. Under a
                                            ' culture with a decimal comma a size of 45,5 would
                                            ' become two values in the VALUES list, so the Replace
                                            ' turns it into 45.5.
                                            UtförSQLUttryck("INSERT INTO Mobilinfo_Hyresobjekt ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Ägar_namn, Ägar_telefon, Ägar_mobil, Ägar_epost, [Fastighets-ID], Fast_nr, Fast_namn, [Hyresobjekt-ID], Hyresgäst, [Avtals-ID], HO_namn, HO_kategori, HO_typ, HO_storlek, HO_adress, HO_postnr, HO_ort, HO_våning, Ledigt, Avtalsstatus)" _
                                                            & " VALUES (" & progsetting.mobilinfo_kundid & ", " & fastägaren.mobilinfo_kundid & ", " & fastägaren.ID & ", " _
                                                            & "'" & SQLText(fastägaren.Namn) & "', " _
                                                            & "'" & SQLText(fastägaren.Telefon) & "', " _
                                                            & "'" & SQLText(fastägaren.Mobil) & "', " _
                                                            & "'" & SQLText(fastägaren.Epost) & "', " _
                                                            & fast.ID & ", " _
                                                            & "'" & SQLText(fast.Nr) & "', " _
                                                            & "'" & SQLText(fast.Namn) & "', " _
                                                            & objekt.HyresobjektID & ", " _
                                                            & "'" & SQLText(rs2.Fields("Namn").Value) & "', " _
                                                            & rs2.Fields("Avtals-ID").Value & ", " _
                                                            & "'" & SQLText(objekt.Namn) & "', " _
                                                            & "'" & SQLText(objekt.Kategori.Namn) & "', " _
                                                            & "'" & SQLText(objekt.Typ.Namn) & "', " _
                                                            & CStr(objekt.Storlek).Replace(",", ".") & ", " _
                                                            & "'" & SQLText(objekt.Adress.Adress) & "', " _
                                                            & "'" & SQLText(objekt.Adress.Postnr) & "', " _
                                                            & "'" & SQLText(objekt.Adress.Ort) & "', " _
                                                            & "'" & SQLText(objekt.Våning) & "', " _
                                                            & "'" & "" & "', '" & SQLText(avtalsstatus) & "')")
                                        Else
                                            'Om inte klienten är förvaltare så ska de sina fastigheter och objekt i fliken som heter fastigheter och objekt ska gälla. Fliken förvaltade fastigheter och objekt ska inte ha någon betydelse.
                                            UtförSQLUttryck("INSERT INTO Mobilinfo_Hyresobjekt ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Ägar_namn, Ägar_telefon, Ägar_mobil, Ägar_epost, [Fastighets-ID], Fast_nr, Fast_namn, [Hyresobjekt-ID], Hyresgäst, [Avtals-ID], HO_namn, HO_kategori, HO_typ, HO_storlek, HO_adress, HO_postnr, HO_ort, HO_våning, Ledigt, Avtalsstatus)" _
                                                            & " VALUES (" & 0 & ", " & progsetting.mobilinfo_kundid & ", " & fastägaren.ID & ", " _
                                                            & "'" & SQLText(fastägaren.Namn) & "', " _
                                                            & "'" & SQLText(fastägaren.Telefon) & "', " _
                                                            & "'" & SQLText(fastägaren.Mobil) & "', " _
                                                            & "'" & SQLText(fastägaren.Epost) & "', " _
                                                            & fast.ID & ", " _
                                                            & "'" & SQLText(fast.Nr) & "', " _
                                                            & "'" & SQLText(fast.Namn) & "', " _
                                                            & objekt.HyresobjektID & ", " _
                                                            & "'" & SQLText(rs2.Fields("Namn").Value) & "', " _
                                                            & rs2.Fields("Avtals-ID").Value & ", " _
                                                            & "'" & SQLText(objekt.Namn) & "', " _
                                                            & "'" & SQLText(objekt.Kategori.Namn) & "', " _
                                                            & "'" & SQLText(objekt.Typ.Namn) & "', " _
                                                            & CStr(objekt.Storlek).Replace(",", ".") & ", " _
                                                            & "'" & SQLText(objekt.Adress.Adress) & "', " _
                                                            & "'" & SQLText(objekt.Adress.Postnr) & "', " _
                                                            & "'" & SQLText(objekt.Adress.Ort) & "', " _
                                                            & "'" & SQLText(objekt.Våning) & "', " _
                                                            & "'" & "" & "', '" & SQLText(avtalsstatus) & "')")


                                        End If

                                        ' Contract details go through AddAvtInfo. When
                                        ' progsetting.mobilinfo_förvaltare is set, this happens
                                        ' only for owners that pass the same id, user name and
                                        ' password check as the properties.
                                        If progsetting.mobilinfo_förvaltare Then
                                            If fastägaren.mobilinfo_kundid <> 0 And fastägaren.mobilinfo_användarnamn <> "" And fastägaren.mobilinfo_lösenord <> "" Then
                                                AddAvtInfo(progsetting.mobilinfo_kundid, fast.Ägare.mobilinfo_kundid, objekt.HyresobjektID, rs2.Fields("Avtals-ID").Value)
                                            End If
                                        Else
                                            'Om inte klienten är förvaltare så ska de sina fastigheter och objekt i fliken som heter fastigheter och objekt ska gälla. Fliken förvaltade fastigheter och objekt ska inte ha någon betydelse.
                                            AddAvtInfo(0, progsetting.mobilinfo_kundid, objekt.HyresobjektID, rs2.Fields("Avtals-ID").Value)
                                        End If

                                    Else

                                        ' A future contract. If a current contract was already
                                        ' written, it becomes its own row with the start date in
                                        ' Ledigt. If not, the object is shown as vacant up to the
                                        ' day before this contract starts.
                                        If rs2.Fields("Fromdatum").Value > Date.Now.ToShortDateString Then
                                            ' Befinner sig i framtiden
                                            If Kopierad2 = True Then

                                                ' GetAvtalsStatus is called again for the future
                                                ' contract, so each row carries its own contract's
                                                ' status.
                                                avtalsstatus = GetAvtalsStatus(rs2.Fields("Avtals-ID").Value)

                                                If progsetting.mobilinfo_förvaltare Then
                                                    If fastägaren.mobilinfo_kundid <> 0 And fastägaren.mobilinfo_användarnamn <> "" And fastägaren.mobilinfo_lösenord <> "" Then
                                                        AddAvtInfo(progsetting.mobilinfo_kundid, fast.Ägare.mobilinfo_kundid, objekt.HyresobjektID, rs2.Fields("Avtals-ID").Value)
                                                    End If

                                                Else
                                                    'Om inte klienten är förvaltare så ska de sina fastigheter och objekt i fliken som heter fastigheter och objekt ska gälla. Fliken förvaltade fastigheter och objekt ska inte ha någon betydelse.
                                                    AddAvtInfo(0, progsetting.mobilinfo_kundid, objekt.HyresobjektID, rs2.Fields("Avtals-ID").Value)
                                                End If


                                                If progsetting.mobilinfo_förvaltare Then
                                                    ' Ledigt holds "Fr.o.m. " followed by the start date
                                                    ' as SQLText renders it. Hyresgäst and [Avtals-ID]
                                                    ' come from the future contract.
                                                    UtförSQLUttryck("INSERT INTO Mobilinfo_Hyresobjekt ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Ägar_namn, Ägar_telefon, Ägar_mobil, Ägar_epost, [Fastighets-ID], Fast_nr, Fast_namn, [Hyresobjekt-ID], Hyresgäst, [Avtals-ID], HO_namn, HO_kategori, HO_typ, HO_storlek, HO_adress, HO_postnr, HO_ort, HO_våning, Ledigt, Avtalsstatus)" _
                                                                    & " VALUES (" & progsetting.mobilinfo_kundid & ", " & fastägaren.mobilinfo_kundid & ", " & fastägaren.ID & ", " _
                                                                    & "'" & SQLText(fastägaren.Namn) & "', " _
                                                                    & "'" & SQLText(fastägaren.Telefon) & "', " _
                                                                    & "'" & SQLText(fastägaren.Mobil) & "', " _
                                                                    & "'" & SQLText(fastägaren.Epost) & "', " _
                                                                    & fast.ID & ", " _
                                                                    & "'" & SQLText(fast.Nr) & "', " _
                                                                    & "'" & SQLText(fast.Namn) & "', " _
                                                                    & objekt.HyresobjektID & ", " _
                                                                    & "'" & SQLText(rs2.Fields("Namn").Value) & "', " _
                                                                    & rs2.Fields("Avtals-ID").Value & ", " _
                                                                    & "'" & SQLText(objekt.Namn) & "', " _
                                                                    & "'" & SQLText(objekt.Kategori.Namn) & "', " _
                                                                    & "'" & SQLText(objekt.Typ.Namn) & "', " _
                                                                    & CStr(objekt.Storlek).Replace(",", ".") & ", " _
                                                                    & "'" & SQLText(objekt.Adress.Adress) & "', " _
                                                                    & "'" & SQLText(objekt.Adress.Postnr) & "', " _
                                                                    & "'" & SQLText(objekt.Adress.Ort) & "', " _
                                                                    & "'" & SQLText(objekt.Våning) & "', " _
                                                                    & "'" & "Fr.o.m. " & SQLText(rs2.Fields("Fromdatum").Value) & "', '" & SQLText(avtalsstatus) & "')")
                                                Else
                                                    'Om inte klienten är förvaltare så ska de sina fastigheter och objekt i fliken som heter fastigheter och objekt ska gälla. Fliken förvaltade fastigheter och objekt ska inte ha någon betydelse.
                                                    UtförSQLUttryck("INSERT INTO Mobilinfo_Hyresobjekt ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Ägar_namn, Ägar_telefon, Ägar_mobil, Ägar_epost, [Fastighets-ID], Fast_nr, Fast_namn, [Hyresobjekt-ID], Hyresgäst, [Avtals-ID], HO_namn, HO_kategori, HO_typ, HO_storlek, HO_adress, HO_postnr, HO_ort, HO_våning, Ledigt, Avtalsstatus)" _
                                                                    & " VALUES (" & 0 & ", " & progsetting.mobilinfo_kundid & ", " & fastägaren.ID & ", " _
                                                                    & "'" & SQLText(fastägaren.Namn) & "', " _
                                                                    & "'" & SQLText(fastägaren.Telefon) & "', " _
                                                                    & "'" & SQLText(fastägaren.Mobil) & "', " _
                                                                    & "'" & SQLText(fastägaren.Epost) & "', " _
                                                                    & fast.ID & ", " _
                                                                    & "'" & SQLText(fast.Nr) & "', " _
                                                                    & "'" & SQLText(fast.Namn) & "', " _
                                                                    & objekt.HyresobjektID & ", " _
                                                                    & "'" & SQLText(rs2.Fields("Namn").Value) & "', " _
                                                                    & rs2.Fields("Avtals-ID").Value & ", " _
                                                                    & "'" & SQLText(objekt.Namn) & "', " _
                                                                    & "'" & SQLText(objekt.Kategori.Namn) & "', " _
                                                                    & "'" & SQLText(objekt.Typ.Namn) & "', " _
                                                                    & CStr(objekt.Storlek).Replace(",", ".") & ", " _
                                                                    & "'" & SQLText(objekt.Adress.Adress) & "', " _
                                                                    & "'" & SQLText(objekt.Adress.Postnr) & "', " _
                                                                    & "'" & SQLText(objekt.Adress.Ort) & "', " _
                                                                    & "'" & SQLText(objekt.Våning) & "', " _
                                                                    & "'" & "Fr.o.m. " & SQLText(rs2.Fields("Fromdatum").Value) & "', '" & SQLText(avtalsstatus) & "')")

                                                End If

                                            Else

                                                ' Inget aktuellt avtal, objektet är ledigt till dagen innan det framtida avtalet
                                                avtalsstatus = ""

                                                ' Kopierad2 stays False in this branch, so when
                                                ' there is no current contract every future contract
                                                ' produces its own "Outhyrt" row. Two future
                                                ' contracts give two rows, each ending the day
                                                ' before that contract starts.
                                                If progsetting.mobilinfo_förvaltare Then
                                                    ' The vacancy ends on Fromdatum minus one day,
                                                    ' parsed with CDate and written as short-date text.
                                                    ' A contract starting on the first of a month gives
                                                    ' "T.o.m. " with the last day of the month before.
                                                    UtförSQLUttryck("INSERT INTO Mobilinfo_Hyresobjekt ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Ägar_namn, Ägar_telefon, Ägar_mobil, Ägar_epost, [Fastighets-ID], Fast_nr, Fast_namn, [Hyresobjekt-ID], Hyresgäst, [Avtals-ID], HO_namn, HO_kategori, HO_typ, HO_storlek, HO_adress, HO_postnr, HO_ort, HO_våning, Ledigt, Avtalsstatus)" _
                                                                    & " VALUES (" & progsetting.mobilinfo_kundid & ", " & fastägaren.mobilinfo_kundid & ", " & fastägaren.ID & ", " _
                                                                    & "'" & SQLText(fastägaren.Namn) & "', " _
                                                                    & "'" & SQLText(fastägaren.Telefon) & "', " _
                                                                    & "'" & SQLText(fastägaren.Mobil) & "', " _
                                                                    & "'" & SQLText(fastägaren.Epost) & "', " _
                                                                    & fast.ID & ", " _
                                                                    & "'" & SQLText(fast.Nr) & "', " _
                                                                    & "'" & SQLText(fast.Namn) & "', " _
                                                                    & objekt.HyresobjektID & ", " _
                                                                    & "'" & "Outhyrt" & "', " _
                                                                    & 0 & ", " _
                                                                    & "'" & SQLText(objekt.Namn) & "', " _
                                                                    & "'" & SQLText(objekt.Kategori.Namn) & "', " _
                                                                    & "'" & SQLText(objekt.Typ.Namn) & "', " _
                                                                    & CStr(objekt.Storlek).Replace(",", ".") & ", " _
                                                                    & "'" & SQLText(objekt.Adress.Adress) & "', " _
                                                                    & "'" & SQLText(objekt.Adress.Postnr) & "', " _
                                                                    & "'" & SQLText(objekt.Adress.Ort) & "', " _
                                                                    & "'" & SQLText(objekt.Våning) & "', " _
                                                                    & "'" & "T.o.m. " & CDate(rs2.Fields("Fromdatum").Value).AddDays(-1).ToShortDateString & "', '" & SQLText(avtalsstatus) & "')")
                                                Else
                                                    'Om inte klienten är förvaltare så ska de sina fastigheter och objekt i fliken som heter fastigheter och objekt ska gälla. Fliken förvaltade fastigheter och objekt ska inte ha någon betydelse.
                                                    UtförSQLUttryck("INSERT INTO Mobilinfo_Hyresobjekt ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Ägar_namn, Ägar_telefon, Ägar_mobil, Ägar_epost, [Fastighets-ID], Fast_nr, Fast_namn, [Hyresobjekt-ID], Hyresgäst, [Avtals-ID], HO_namn, HO_kategori, HO_typ, HO_storlek, HO_adress, HO_postnr, HO_ort, HO_våning, Ledigt, Avtalsstatus)" _
                                                                    & " VALUES (" & 0 & ", " & progsetting.mobilinfo_kundid & ", " & fastägaren.ID & ", " _
                                                                    & "'" & SQLText(fastägaren.Namn) & "', " _
                                                                    & "'" & SQLText(fastägaren.Telefon) & "', " _
                                                                    & "'" & SQLText(fastägaren.Mobil) & "', " _
                                                                    & "'" & SQLText(fastägaren.Epost) & "', " _
                                                                    & fast.ID & ", " _
                                                                    & "'" & SQLText(fast.Nr) & "', " _
                                                                    & "'" & SQLText(fast.Namn) & "', " _
                                                                    & objekt.HyresobjektID & ", " _
                                                                    & "'" & "Outhyrt" & "', " _
                                                                    & 0 & ", " _
                                                                    & "'" & SQLText(objekt.Namn) & "', " _
                                                                    & "'" & SQLText(objekt.Kategori.Namn) & "', " _
                                                                    & "'" & SQLText(objekt.Typ.Namn) & "', " _
                                                                    & CStr(objekt.Storlek).Replace(",", ".") & ", " _
                                                                    & "'" & SQLText(objekt.Adress.Adress) & "', " _
                                                                    & "'" & SQLText(objekt.Adress.Postnr) & "', " _
                                                                    & "'" & SQLText(objekt.Adress.Ort) & "', " _
                                                                    & "'" & SQLText(objekt.Våning) & "', " _
                                                                    & "'" & "T.o.m. " & CDate(rs2.Fields("Fromdatum").Value).AddDays(-1).ToShortDateString & "', '" & SQLText(avtalsstatus) & "')")
                                                End If

                                                ' The vacancy is passed to AddAvtInfo with contract
                                                ' id 0, the same 0 written in [Avtals-ID] above.
                                                If progsetting.mobilinfo_förvaltare Then
                                                    If fastägaren.mobilinfo_kundid <> 0 And fastägaren.mobilinfo_användarnamn <> "" And fastägaren.mobilinfo_lösenord <> "" Then
                                                        AddAvtInfo(progsetting.mobilinfo_kundid, fast.Ägare.mobilinfo_kundid, objekt.HyresobjektID, 0)
                                                    End If
                                                Else
                                                    'Om inte klienten är förvaltare så ska de sina fastigheter och objekt i fliken som heter fastigheter och objekt ska gälla. Fliken förvaltade fastigheter och objekt ska inte ha någon betydelse.
                                                    AddAvtInfo(0, progsetting.mobilinfo_kundid, objekt.HyresobjektID, 0)
                                                End If

                                            End If

                                        End If

                                    End If

                                    rs2.MoveNext()
                                End While


                            Else

                                ' No contract ends today or later, so the object is vacant now. It
                                ' is written with "Outhyrt", [Avtals-ID] 0, "Nu" in Ledigt and the
                                ' empty status set for this object.
                                If progsetting.mobilinfo_förvaltare Then
                                    UtförSQLUttryck("INSERT INTO Mobilinfo_Hyresobjekt ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Ägar_namn, Ägar_telefon, Ägar_mobil, Ägar_epost, [Fastighets-ID], Fast_nr, Fast_namn, [Hyresobjekt-ID], Hyresgäst, [Avtals-ID], HO_namn, HO_kategori, HO_typ, HO_storlek, HO_adress, HO_postnr, HO_ort, HO_våning, Ledigt, Avtalsstatus)" _
                                                        & " VALUES (" & progsetting.mobilinfo_kundid & ", " & fastägaren.mobilinfo_kundid & ", " & fastägaren.ID & ", " _
                                                        & "'" & SQLText(fastägaren.Namn) & "', " _
                                                        & "'" & SQLText(fastägaren.Telefon) & "', " _
                                                        & "'" & SQLText(fastägaren.Mobil) & "', " _
                                                        & "'" & SQLText(fastägaren.Epost) & "', " _
                                                        & fast.ID & ", " _
                                                        & "'" & SQLText(fast.Nr) & "', " _
                                                        & "'" & SQLText(fast.Namn) & "', " _
                                                        & objekt.HyresobjektID & ", " _
                                                        & "'" & "Outhyrt" & "', " _
                                                        & 0 & ", " _
                                                        & "'" & SQLText(objekt.Namn) & "', " _
                                                        & "'" & SQLText(objekt.Kategori.Namn) & "', " _
                                                        & "'" & SQLText(objekt.Typ.Namn) & "', " _
                                                        & CStr(objekt.Storlek).Replace(",", ".") & ", " _
                                                        & "'" & SQLText(objekt.Adress.Adress) & "', " _
                                                        & "'" & SQLText(objekt.Adress.Postnr) & "', " _
                                                        & "'" & SQLText(objekt.Adress.Ort) & "', " _
                                                        & "'" & SQLText(objekt.Våning) & "', " _
                                                        & "'" & "Nu" & "', '" & SQLText(avtalsstatus) & "')")
                                Else
                                    'Om inte klienten är förvaltare så ska de sina fastigheter och objekt i fliken som heter fastigheter och objekt ska gälla. Fliken förvaltade fastigheter och objekt ska inte ha någon betydelse.
                                    UtförSQLUttryck("INSERT INTO Mobilinfo_Hyresobjekt ([ÖverKund-ID], [Kund-ID], [Fastighetsägare-ID], Ägar_namn, Ägar_telefon, Ägar_mobil, Ägar_epost, [Fastighets-ID], Fast_nr, Fast_namn, [Hyresobjekt-ID], Hyresgäst, [Avtals-ID], HO_namn, HO_kategori, HO_typ, HO_storlek, HO_adress, HO_postnr, HO_ort, HO_våning, Ledigt, Avtalsstatus)" _
                                                        & " VALUES (" & 0 & ", " & progsetting.mobilinfo_kundid & ", " & fastägaren.ID & ", " _
                                                        & "'" & SQLText(fastägaren.Namn) & "', " _
                                                        & "'" & SQLText(fastägaren.Telefon) & "', " _
                                                        & "'" & SQLText(fastägaren.Mobil) & "', " _
                                                        & "'" & SQLText(fastägaren.Epost) & "', " _
                                                        & fast.ID & ", " _
                                                        & "'" & SQLText(fast.Nr) & "', " _
                                                        & "'" & SQLText(fast.Namn) & "', " _
                                                        & objekt.HyresobjektID & ", " _
                                                        & "'" & "Outhyrt" & "', " _
                                                        & 0 & ", " _
                                                        & "'" & SQLText(objekt.Namn) & "', " _
                                                        & "'" & SQLText(objekt.Kategori.Namn) & "', " _
                                                        & "'" & SQLText(objekt.Typ.Namn) & "', " _
                                                        & CStr(objekt.Storlek).Replace(",", ".") & ", " _
                                                        & "'" & SQLText(objekt.Adress.Adress) & "', " _
                                                        & "'" & SQLText(objekt.Adress.Postnr) & "', " _
                                                        & "'" & SQLText(objekt.Adress.Ort) & "', " _
                                                        & "'" & SQLText(objekt.Våning) & "', " _
                                                        & "'" & "Nu" & "', '" & SQLText(avtalsstatus) & "')")
                                End If

                                ' As in the other vacancy cases, AddAvtInfo gets contract id 0 and
                                ' respects the owner credential check.
                                If progsetting.mobilinfo_förvaltare Then
                                    If fastägaren.mobilinfo_kundid <> 0 And fastägaren.mobilinfo_användarnamn <> "" And fastägaren.mobilinfo_lösenord <> "" Then
                                        AddAvtInfo(progsetting.mobilinfo_kundid, fast.Ägare.mobilinfo_kundid, objekt.HyresobjektID, 0)
                                    End If

                                Else
                                    'Om inte klienten är förvaltare så ska de sina fastigheter och objekt i fliken som heter fastigheter och objekt ska gälla. Fliken förvaltade fastigheter och objekt ska inte ha någon betydelse.
                                    AddAvtInfo(0, progsetting.mobilinfo_kundid, objekt.HyresobjektID, 0)

                                End If

                            End If

                            ' rs2 is closed once per checked object, after all its contracts. An
                            ' error before this point goes straight to the Catch below.
                            rs2.Close()
                            rs2 = Nothing

                        End If

                    Next
                Next

            Next

        Catch ex As Exception

            ' This Catch ends the tree export entirely. Owners, properties and objects after the
            ' failing one are not written, but rows already inserted stay.
            exportfel = True
            Me.Cursor = Cursors.Default

            ' fast is assigned for every property node, and objekt for every checked object node
            ' and also in the distraint section. The message names whichever of them are set,
            ' falling back to a general text.
            If fast Is Nothing = False And objekt Is Nothing = False Then

                MsgBox("Fel när fastighet " & fast.Namn & " och objekt " & objekt.Namn & " skulle exporteras." & NL & NL & ex.Message, MsgBoxStyle.Critical, "fel")

            ElseIf fast Is Nothing = False Then

                MsgBox("Fel när fastighet " & fast.Namn & " skulle exporteras." & NL & NL & ex.Message, MsgBoxStyle.Critical, "fel")

            Else

                MsgBox("Fel uppstod under exporteringen." & NL & NL & ex.Message, MsgBoxStyle.Critical, "fel")

            End If

        End Try


        Try
            ' testconn is closed and released whatever happened above. The empty Catch keeps a
            ' close failure from hiding the final message.
            testconn.Close()
            testconn = Nothing
        Catch ex As Exception
        End Try

        ' The label gets its base text back and is hidden, and the default cursor is restored
        ' after both the success and the error paths.
        Me.Cursor = Cursors.Default
        Label163.Text = "Exporterar information"
        Label163.Visible = False
        Label163.Refresh()

        ' This is also reached after the Catch above has shown an error, because that handler does
        ' not leave the method, so the message is shown only when no error was reported.
        If Not exportfel Then MsgBox("Urvalet av fastigheter och objekt finns nu tillgängligt för Era mobila enheter.", MsgBoxStyle.Information, "Klart")

        ' Label175 is cleared and hidden as the last step, whatever the outcome of the sections
        ' above.
        Label175.Text = ""
        Label175.Visible = False

    End Sub

    ''' <summary>
    ''' Nothing and DBNull become "". Anything else goes through CStr with each single quote
    ''' doubled, so "it's" becomes "it''s" and stays inside the quoted literal the callers put
    ''' around it. CStr renders dates and numbers in the current culture's format.
    ''' </summary>
    Private Function SQLText(ByVal värde As Object) As String
        If värde Is Nothing OrElse IsDBNull(värde) Then Return ""
        Return CStr(värde).Replace("'", "''")
    End Function

End Class
