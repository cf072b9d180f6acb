' Fetches the actions and fault reports that were created or changed on the mobile side for the
' configured customer, turns each row into a cl_teknik object, and lists them in ListView12 so the
' user can pick among them before moving on with Button_Nästa. Control runs in one pass: open
' testconn to the mobildata database, confirm the customer row exists, read the action rows into
' åtgcoll, and read the fault report rows into a local felcoll. It then closes the connection and
' builds one checked list item per object. Rows flagged as made on the mobile side become new
' objects; other rows look up an existing object by its local ID and overwrite its fields, and
' rows whose local object is not found are dropped. Each object also gets a BildCollection filled
' by a nested query on the same connection, and the list item's Tag carries the object for later
' steps.
Imports ADODB
Imports System.Environment
Imports GrapeCity.ActiveReports.Export.Word.Section
Imports System.Net.Mail
Imports MaxTextBox.XMaxTextBox
Imports System.Data.SqlClient

Partial Public Class Skapa
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Runs again from the start on each click. It replaces åtgcoll and testconn, which live
    ''' outside this method, and clears the list, so nothing from an earlier fetch survives.
    ''' </summary>
    Private Sub Button35_Click(sender As Object, e As EventArgs) Handles Button35.Click
        'Hämta alla åtgärder och felanmälningar från mobilinfo-databasen
        Dim fast As cl_skapa.Fastighet = Nothing
        Dim hyreobj As cl_skapa.hyresobjekt = Nothing

        Dim antalÅtg As Integer = 0
        Dim antalFel As Integer = 0
        Dim åtg As cl_teknik.Åtg
        Dim anv As cl_skapa.user
        Dim fel As cl_teknik.fel
        Dim felcoll As cl_teknik.FelCollection
        Dim lwi As ListViewItem
        Dim sql As String = ""
        Dim rs As ADODB.Recordset = Nothing

        ' Button_Nästa is disabled here and re-enabled only on the last line. Every early Exit Sub
        ' below therefore leaves it disabled.
        Me.Cursor = Cursors.WaitCursor
        ListView12.Items.Clear()
        Button_Nästa.Enabled = False

        'hämta åtgärder
        åtgcoll = New cl_teknik.ÅtgColl

        'hämta alla nya åtgärder som man själv skapat på sin telefon
        Try
            ' MultipleActiveResultSets=True is what lets the picture readers run on testconn while
            ' rs2 is still open and mid-loop. Without it, the first nested ÖppnaSQLTabell call
            ' inside the While rs2.Read loops would fail.
            testconn = New SqlConnection
            testconn.ConnectionString = "Data Source=" & Mobilvärd() & ";MultipleActiveResultSets=True;Password=<password>;User ID=<user>;Initial Catalog=mobildata"
            testconn.Open()

            ' progsetting.mobilinfo_kundid is concatenated into the SQL as a bare numeric literal.
            ' The same value filters every later query on Kund-ID.
            sql = "SELECT * FROM Mobilinfo_Kunder WHERE KundID = " & progsetting.mobilinfo_kundid & ";"
            Dim rs3 As SqlDataReader = ÖppnaSQLTabell(testconn, sql)
            ' A missing customer row ends the whole handler, so neither actions nor fault reports
            ' are read.
            If rs3.HasRows = False Then
                Me.Cursor = Cursors.Default
                MsgBox("Ni har angivit fel kundnummer eller så finns Ni inte upplagda som kund till Exempelbolaget - Mobil ännu.", vbExclamation, "Fel")
                rs3.Close()
                rs3.Dispose()
                Exit Sub
            End If
            rs3.Close()
            rs3.Dispose()

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("Kommunikationen med servern för mobila enheter fungerade inte.", vbInformation, "Fel")
            Exit Sub
        End Try

        ' The flag columns hold -1 for true, matching VB's True. A row qualifies if it was created
        ' on the mobile side or updated there.
        sql = "SELECT * FROM Mobilinfo_Åtgärder WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid & " AND (SkapadFrånMobil = -1 OR UppdateradIMobil = -1);"

        ' This query runs outside any Try, so an exception from it propagates out of the click
        ' handler.
        Dim rs2 As SqlDataReader = ÖppnaSQLTabell(testconn, sql)
        Dim bcoll As cl_teknik.BildCollection
        Dim bild As cl_teknik.bild
        ' With no action rows, only a message is shown and execution continues into the fault
        ' reports. The cursor is set back to default here even though more reading follows.
        If rs2.HasRows = False Then
            Me.Cursor = Cursors.Default
            MsgBox("Det finns inga åtgärder att hämta.", vbExclamation, "Åtgärder")
            rs2.Close()
            rs2.Dispose()
        Else
            While rs2.Read
                ' Both lookups take the raw column value. The results may be Nothing, which the
                ' list-filling code later handles with its fallback names.
                hyreobj = Database_hocoll.GetObjektFromID(rs2.Item("Hyresobjekt-ID"))
                fast = Database_fastcoll.GetObjektFromID(rs2.Item("Fastighets-ID"))
                ' -1 in SkapadFrånMobil selects building a brand-new action. Any other value means
                ' the row refers to an action already held locally through Åtgärds-ID.
                If rs2.Item("SkapadFrånMobil") = -1 Then
                    'Skapa en ny åtgärd
                    'Felet har skapats via Mobilinfo online (webben)
                    åtg = New cl_teknik.Åtg
                    åtg.skapadimobil = True
                    åtg.frånmobilid = rs2.Item("Åtg-ID")
                    åtg.uppdateradimobil = rs2.Item("UppdateradIMobil")
                    åtg.id = 0
                    ' VB evaluates Is and = left to right at equal precedence, so this reads as
                    ' (value Is DBNull.Value) = False, meaning the column is not NULL. When it is
                    ' NULL, id stays 0.
                    If rs2.Item("Åtgärds-ID") Is DBNull.Value = False Then
                        åtg.id = rs2.Item("Åtgärds-ID")
                    End If
                    antalÅtg += 1
                    åtg.HO = hyreobj
                    åtg.FA = fast
                    åtg.kod = Nothing
                    ' The action code is resolved in up to three steps: by Kod-ID, then by the
                    ' code text in Åtgärdskod, then by inserting the text as a new code. Each step
                    ' runs only if the previous one left kod as Nothing.
                    If Not rs2.Item("Kod-ID") Is DBNull.Value Then
                        åtg.kod = Database_planåtgkodcoll.GetObjektFromID(rs2.Item("Kod-ID"))
                    End If
                    If åtg.kod Is Nothing Then
                        If Not rs2.Item("Åtgärdskod") Is DBNull.Value Then
                            åtg.kod = Database_planåtgkodcoll.GetObjektFromKod(rs2.Item("Åtgärdskod"))
                        End If
                    End If
                    ' And (not AndAlso) evaluates both sides, which is harmless here because
                    ' neither side throws. The insert path is reached only when both lookups
                    ' failed and code text exists.
                    If åtg.kod Is Nothing And rs2.Item("Åtgärdskod") Is DBNull.Value = False Then

                        ' SkapadAv gets the logged-in user's ID, or 0 when progsetting.CurrentUser
                        ' is Nothing.
                        Dim användarid As Long = 0
                        If Not progsetting.CurrentUser Is Nothing Then
                            användarid = progsetting.CurrentUser.ID
                        End If
                        ' An empty code text is skipped, so kod stays Nothing rather than creating
                        ' a nameless code.
                        If rs2.Item("Åtgärdskod") <> "" Then

                            ' Apostrophes in the code text are doubled before it is placed between
                            ' quotes, and SkapadNär is built from the local short date and time
                            ' formats. For example, code text Byt lås with no match inserts a row
                            ' named 'Byt lås'. LäsÅtgärdskoder then reloads the codes, and
                            ' GetObjektFromKod finds the new entry. If the insert reports failure,
                            ' kod remains Nothing.
                            If DalrorioMDI.UtförSQLUttryck("INSERT INTO Åtgärdskoder (Namn, Beskrivning, SkapadNär, SkapadAv) VALUES ('" & Replace(CStr(rs2.Item("Åtgärdskod")), "'", "''") & "', '', '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', " & användarid & ")") Then
                                LäsÅtgärdskoder()
                                åtg.kod = Database_planåtgkodcoll.GetObjektFromKod(rs2.Item("Åtgärdskod"))
                            End If
                        End If
                    End If
                    åtg.datum = rs2.Item("Datum")
                    åtg.beskrivning = ""
                    ' Beskrivning defaults to an empty string so the list column never receives
                    ' DBNull.
                    If rs2.Item("Beskrivning") Is DBNull.Value = False Then
                        åtg.beskrivning = rs2.Item("Beskrivning")
                    End If
                    åtg.utförd = rs2.Item("Utförd")

                    åtg.användare = Nothing
                    åtg.extern = Nothing

                    ' Ansvarig is a name, not an ID. It is matched against users first and then
                    ' against external contacts, and the first equal Namn wins. As a result, at
                    ' most one of användare and extern is set, and both stay Nothing when nothing
                    ' matches.
                    If rs2.Item("Ansvarig") Is DBNull.Value = False Then
                        If rs2.Item("Ansvarig") <> "" Then
                            'Vilken user är det?
                            For Each user As cl_skapa.user In Database_Usercol
                                If user.Namn = rs2.Item("Ansvarig") Then
                                    åtg.användare = user
                                    Exit For
                                End If
                            Next
                            If åtg.användare Is Nothing Then
                                'Vilken extern kontakt är det?
                                For Each kont As cl_skapa.extkontakt In Database_extkontcoll
                                    If kont.Namn = rs2.Item("Ansvarig") Then
                                        åtg.extern = kont
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If

                    'Hämta bilder
                    bcoll = New cl_teknik.BildCollection
                    ' Only pictures with nybild = -1 are fetched, keyed on the mobile Åtg-ID
                    ' rather than the local id. The empty Catch means a failing picture query
                    ' still adds the action, with whatever pictures were read before the failure.
                    Try
                        sql = "SELECT * FROM Mobilinfo_Bilder WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid & " AND [Åtg-ID]=" & åtg.frånmobilid & " AND nybild=-1;"
                        Dim rs3 As SqlDataReader = ÖppnaSQLTabell(testconn, sql)
                        While rs3.Read
                            bild = New cl_teknik.bild
                            ' bildnamn is stored both as the display name and as the mobile file
                            ' name, and Sökväg holds the mobile path. visaimobil starts as True
                            ' for each fetched picture.
                            bild.bildid_frånmobil = rs3.Item("Bild-ID")
                            bild.namn = rs3.Item("bildnamn")
                            bild.bildnamn_frånmobil = rs3.Item("bildnamn")
                            bild.bildpath_frånmobil = rs3.Item("Sökväg")
                            bild.visaimobil = True
                            bcoll.Add(bild)
                        End While
                        rs3.Close()
                        rs3.Dispose()
                    Catch ex As Exception

                    End Try
                    åtg.bilder = bcoll

                    åtgcoll.Add(åtg)
                Else
                    'Åtgärden har kommit ifrån Dalrorio och har sedan anpassats/uppdaterats i Mobilinfo. Försök att läsa in den.

                    åtg = Database_åtgärdscoll.GetObjektFromID(rs2.Item("Åtgärds-ID"))
                    ' When Database_åtgärdscoll has no action with this Åtgärds-ID, the row is
                    ' skipped silently and never appears in the list.
                    If Not åtg Is Nothing Then
                        'Vi har lokalt en skapad åtgärd. Eventuell uppdateringsinformation måste adderas.
                        antalFel += 1

                        åtg.skapadimobil = False
                        åtg.frånmobilid = rs2.Item("Åtg-ID")
                        åtg.uppdateradimobil = rs2.Item("UppdateradIMobil")
                        åtg.kod = Nothing
                        If Not rs2.Item("Kod-ID") Is DBNull.Value Then
                            åtg.kod = Database_planåtgkodcoll.GetObjektFromID(rs2.Item("Kod-ID"))
                        End If
                        If åtg.kod Is Nothing Then
                            If Not rs2.Item("Åtgärdskod") Is DBNull.Value Then
                                åtg.kod = Database_planåtgkodcoll.GetObjektFromKod(rs2.Item("Åtgärdskod"))
                            End If
                        End If
                        If åtg.kod Is Nothing And rs2.Item("Åtgärdskod") Is DBNull.Value = False Then
                            Dim användarid As Long = 0
                            If Not progsetting.CurrentUser Is Nothing Then
                                användarid = progsetting.CurrentUser.ID
                            End If

                            ' rs2("Åtgärdskod") uses the reader's default Item property, so it
                            ' reads the same value as rs2.Item("Åtgärdskod").
                            If rs2("Åtgärdskod") <> "" Then
                                If DalrorioMDI.UtförSQLUttryck("INSERT INTO Åtgärdskoder (Namn, Beskrivning, SkapadNär, SkapadAv) VALUES ('" & Replace(CStr(rs2.Item("Åtgärdskod")), "'", "''") & "', '', '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', " & användarid & ")") Then
                                    LäsÅtgärdskoder()
                                    åtg.kod = Database_planåtgkodcoll.GetObjektFromKod(rs2.Item("Åtgärdskod"))
                                End If
                            End If
                        End If

                        åtg.datum = rs2.Item("Datum")
                        åtg.beskrivning = ""
                        If rs2.Item("Beskrivning") Is DBNull.Value = False Then
                            åtg.beskrivning = rs2.Item("Beskrivning")
                        End If
                        åtg.utförd = rs2.Item("Utförd")

                        åtg.användare = Nothing
                        åtg.extern = Nothing

                        If rs2.Item("Ansvarig") Is DBNull.Value = False Then
                            If rs2.Item("Ansvarig") <> "" Then
                                'Vilken user är det?
                                For Each user As cl_skapa.user In Database_Usercol
                                    If user.Namn = rs2.Item("Ansvarig") Then
                                        åtg.användare = user
                                        Exit For
                                    End If
                                Next
                                If åtg.användare Is Nothing Then
                                    'Vilken extern kontakt är det?
                                    For Each kont As cl_skapa.extkontakt In Database_extkontcoll
                                        If kont.Namn = rs2.Item("Ansvarig") Then
                                            åtg.extern = kont
                                            Exit For
                                        End If
                                    Next
                                End If
                            End If
                        End If

                        'Hämta bilder
                        Dim bcoll2 As New cl_teknik.BildCollection
                        Dim bild2 As cl_teknik.bild
                        ' Unlike the new-action branch, this picture query has no Try. A failure
                        ' here propagates out of the click handler.
                        sql = "SELECT * FROM Mobilinfo_Bilder WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid & " AND [Åtg-ID]=" & åtg.frånmobilid & " AND nybild = -1;"
                        Dim rs3 As SqlDataReader = ÖppnaSQLTabell(testconn, sql)
                        While rs3.Read
                            bild2 = New cl_teknik.bild
                            bild2.bildid_frånmobil = rs3.Item("Bild-ID")
                            bild2.namn = rs3.Item("bildnamn")
                            bild2.bildnamn_frånmobil = rs3.Item("bildnamn")
                            bild2.bildpath_frånmobil = rs3.Item("Sökväg")
                            bild2.visaimobil = True
                            bcoll2.Add(bild2)
                        End While
                        rs3.Close()
                        rs3.Dispose()
                        åtg.bilder = bcoll2
                        åtgcoll.Add(åtg)
                    End If
                End If
            End While
        End If
        rs2.Close()
        rs2.Dispose()

        'Felanmälningar
        fel = Nothing
        ' felcoll is local to this method and lives only until the list is filled, unlike åtgcoll.
        felcoll = New cl_teknik.FelCollection
        Dim utförddatum As String = ""
        ' The fault-report table names its creation flag SkapadFrånMobilinfo, not SkapadFrånMobil.
        ' The same -1 convention applies.
        sql = "SELECT * FROM Mobilinfo_Felanmälningar WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid & " AND (SkapadFrånMobilinfo = -1 OR UppdateradIMobil = -1);"
        ' rs2 is reused for the fault-report reader after the action reader was closed above.
        rs2 = ÖppnaSQLTabell(testconn, sql)
        ' As with actions, an empty result only shows a message and the method goes on to fill the
        ' list.
        If rs2.HasRows = False Then
            Me.Cursor = Cursors.Default
            MsgBox("Det finns inga felanmälningar att hämta.", vbExclamation, "Felanmälningar")
            rs2.Close()
            rs2.Dispose()
        Else
            While rs2.Read
                hyreobj = Database_hocoll.GetObjektFromID(rs2.Item("Hyresobjekt-ID"))
                fast = Database_fastcoll.GetObjektFromID(rs2.Item("Fastighets-ID"))
                ' -1 selects building a new fault report. Other rows are matched to a local report
                ' through Felanmälan-ID.
                If rs2("SkapadFrånMobilinfo") = -1 Then
                    'Skapa en ny felanmälan
                    'Felet har skapats via Mobilinfo online (webben)
                    fel = New cl_teknik.fel
                    fel.skapadimobil = True
                    fel.frånmobilid = rs2.Item("Fel-ID")
                    fel.uppdateradimobil = rs2.Item("UppdateradIMobil")
                    fel.felid = 0
                    ' felid stays 0 when Felanmälan-ID is NULL.
                    If rs2.Item("Felanmälan-ID") Is DBNull.Value = False Then
                        fel.felid = rs2.Item("Felanmälan-ID")
                    End If
                    antalÅtg += 1
                    fel.hyresobjekt = hyreobj
                    fel.fast = fast
                    ' Contact fields start as empty strings and are overwritten only by non-NULL
                    ' columns. telefon has no column read for it, so it stays empty in both
                    ' branches.
                    fel.epost = ""
                    fel.namn = ""
                    fel.telefon = ""
                    fel.mobil = ""
                    fel.användnyckel = False
                    ' ExtraCheckbox is read directly without a DBNull check, unlike Huvudnyckel on
                    ' the next line.
                    fel.extracheckbox = rs2.Item("ExtraCheckbox")
                    If rs2.Item("Huvudnyckel") Is DBNull.Value = False Then fel.användnyckel = rs2.Item("Huvudnyckel")
                    If rs2.Item("Epost") Is DBNull.Value = False Then fel.epost = rs2.Item("Epost")
                    If rs2.Item("Namn") Is DBNull.Value = False Then fel.namn = rs2.Item("Namn")
                    If rs2.Item("Mobil") Is DBNull.Value = False Then fel.mobil = rs2.Item("Mobil")

                    fel.skapad = rs2.Item("Datum")
                    fel.beskrivning = ""
                    If rs2.Item("Beskrivning") Is DBNull.Value = False Then fel.beskrivning = rs2.Item("Beskrivning")
                    ' CDate turns UtfördNär into a date, which is then stored in the String
                    ' utförddatum. A NULL or unconvertible value throws and yields "", and an
                    ' empty utförd later shows as Nej in the list. For example, a NULL UtfördNär
                    ' causes CDate(DBNull) to throw, so utförd = "".
                    Try
                        utförddatum = CDate(rs2.Item("UtfördNär"))
                    Catch ex As Exception
                        utförddatum = ""
                    End Try
                    fel.utförd = utförddatum
                    fel.avslutad = False
                    ' avslutad defaults to False and takes the column value only when it is not
                    ' NULL.
                    If rs2.Item("Avslutad") Is DBNull.Value = False Then fel.avslutad = rs2.Item("Avslutad")
                    fel.Ansvarig_User = Nothing
                    fel.Ansvarig_Extern = Nothing
                    If rs2.Item("Ansvarig") Is DBNull.Value = False Then
                        If rs2.Item("Ansvarig") <> "" Then
                            'Vilken user är det?
                            For Each user As cl_skapa.user In Database_Usercol
                                If user.Namn = rs2.Item("Ansvarig") Then
                                    fel.Ansvarig_User = user
                                    Exit For
                                End If
                            Next
                            If fel.Ansvarig_User Is Nothing Then
                                'Vilken extern kontakt är det?
                                For Each kont As cl_skapa.extkontakt In Database_extkontcoll
                                    If kont.Namn = rs2.Item("Ansvarig") Then
                                        fel.Ansvarig_Extern = kont
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If

                    'Hämta bilder
                    bcoll = New cl_teknik.BildCollection
                    Try
                        ' Pictures for a fault report are keyed on Fel-ID, the mobile ID held in
                        ' frånmobilid. A failure is swallowed just as for actions.
                        sql = "SELECT * FROM Mobilinfo_Bilder WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid & " AND [Fel-ID]=" & fel.frånmobilid & " AND nybild=-1;"
                        Dim rs3 As SqlDataReader = ÖppnaSQLTabell(testconn, sql)
                        While rs3.Read
                            bild = New cl_teknik.bild
                            bild.bildid_frånmobil = rs3.Item("Bild-ID")
                            bild.namn = rs3.Item("bildnamn")
                            bild.bildnamn_frånmobil = rs3.Item("bildnamn")
                            bild.bildpath_frånmobil = rs3.Item("Sökväg")
                            bild.visaimobil = True
                            bcoll.Add(bild)
                        End While
                        rs3.Close()
                        rs3.Dispose()
                    Catch ex As Exception

                    End Try
                    fel.bilder = bcoll

                    felcoll.Add(fel)
                Else
                    'Felanmälan har kommit ifrån Dalrorio och har sedan anpassats/uppdaterats i Mobilinfo. Försök att läsa in den.
                    fel = Database_felcoll.GetObjektFromID(rs2.Item("Felanmälan-ID"))
                    ' A fault report missing from Database_felcoll is skipped and not listed.
                    If Not fel Is Nothing Then
                        'Vi har lokalt en skapad felanmälan. Eventuell uppdateringsinformation måste adderas.
                        antalFel += 1

                        ' hyresobjekt, fast and extracheckbox are not reassigned in this branch
                        ' and keep their local values.
                        fel.skapadimobil = False
                        fel.frånmobilid = rs2.Item("Fel-ID")

                        fel.uppdateradimobil = rs2.Item("UppdateradIMobil")
                        fel.skapad = rs2.Item("Datum")
                        fel.beskrivning = ""
                        fel.användnyckel = False
                        If rs2.Item("Huvudnyckel") Is DBNull.Value = False Then fel.användnyckel = rs2.Item("Huvudnyckel")
                        If rs2.Item("Beskrivning") Is DBNull.Value = False Then fel.beskrivning = rs2.Item("Beskrivning")
                        fel.namn = ""
                        fel.telefon = ""
                        fel.mobil = ""
                        fel.avslutad = False
                        If rs2.Item("Avslutad") Is DBNull.Value = False Then fel.avslutad = rs2.Item("Avslutad")
                        ' epost is not reset to "" before this line, unlike namn, telefon and
                        ' mobil. A NULL Epost therefore keeps the report's existing address.
                        If rs2.Item("Epost") Is DBNull.Value = False Then fel.epost = rs2.Item("Epost")
                        If rs2.Item("Namn") Is DBNull.Value = False Then fel.namn = rs2.Item("Namn")
                        If rs2.Item("Mobil") Is DBNull.Value = False Then fel.mobil = rs2.Item("Mobil")
                        Try
                            utförddatum = CDate(rs2.Item("UtfördNär"))
                        Catch ex As Exception
                            utförddatum = ""
                        End Try
                        fel.utförd = utförddatum

                        fel.Ansvarig_User = Nothing
                        fel.Ansvarig_Extern = Nothing

                        If rs2.Item("Ansvarig") Is DBNull.Value = False Then
                            If rs2("Ansvarig") <> "" Then
                                'Vilken user är det?
                                For Each user As cl_skapa.user In Database_Usercol
                                    If user.Namn = rs2.Item("Ansvarig") Then
                                        fel.Ansvarig_User = user
                                        Exit For
                                    End If
                                Next
                                If fel.Ansvarig_User Is Nothing Then
                                    'Vilken extern kontakt är det?
                                    For Each kont As cl_skapa.extkontakt In Database_extkontcoll
                                        If kont.Namn = rs2.Item("Ansvarig") Then
                                            fel.Ansvarig_Extern = kont
                                            Exit For
                                        End If
                                    Next
                                End If
                            End If
                        End If

                        'Hämta bilder
                        Dim bcoll2 As New cl_teknik.BildCollection
                        Dim bild2 As cl_teknik.bild
                        ' No Try surrounds this picture query, so its failure ends the handler.
                        sql = "SELECT * FROM Mobilinfo_Bilder WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid & " AND [Fel-ID]=" & fel.frånmobilid & " AND nybild = -1;"
                        Dim rs3 As SqlDataReader = ÖppnaSQLTabell(testconn, sql)
                        While rs3.Read
                            bild2 = New cl_teknik.bild
                            bild2.bildid_frånmobil = rs3.Item("Bild-ID")
                            bild2.namn = rs3.Item("bildnamn")
                            bild2.bildnamn_frånmobil = rs3.Item("bildnamn")
                            bild2.bildpath_frånmobil = rs3.Item("Sökväg")
                            bild2.visaimobil = True
                            bcoll2.Add(bild2)
                        End While
                        rs3.Close()
                        rs3.Dispose()
                        fel.bilder = bcoll2
                        felcoll.Add(fel)
                    End If
                End If
            End While
        End If

        rs2.Close()
        rs2.Dispose()

        ' All readers have been closed by this point, so the connection can be closed and released
        ' before the list is filled.
        testconn.Close()
        testconn = Nothing

        'Fyll listview
        Me.Cursor = Cursors.Default
        ' The first column shows the rental object's name, falls back to the property's name, and
        ' otherwise shows a red placeholder. The sub-items follow in a fixed order: description,
        ' responsible person, done, and picture count.
        For Each åtg In åtgcoll
            'Kund och Fastighet och ev. Hyresobjekt angivet? Kolla att allt finns
            If Not åtg.HO Is Nothing Then
                lwi = New ListViewItem(åtg.HO.Namn)
            Else
                If Not åtg.FA Is Nothing Then
                    lwi = New ListViewItem(åtg.FA.Namn)
                Else
                    lwi = New ListViewItem("[Saknas i databas]")
                    lwi.ForeColor = Color.Red
                End If
            End If
            lwi.SubItems.Add(åtg.beskrivning)
            ' The responsible column shows the user's name, then the external contact's name, then
            ' an empty string. This keeps the column count the same for every row.
            If Not åtg.användare Is Nothing Then
                lwi.SubItems.Add(åtg.användare.Namn)
            Else
                If Not åtg.extern Is Nothing Then
                    lwi.SubItems.Add(åtg.extern.Namn)
                Else
                    lwi.SubItems.Add("")
                End If
            End If

            ' utförd is a Boolean here, so exactly one of the two lines adds the done column.
            If åtg.utförd = True Then lwi.SubItems.Add("Ja")
            If åtg.utförd = False Then lwi.SubItems.Add("Nej")
            ' The count is shown with the unit st, for example 3 st for three fetched pictures.
            lwi.SubItems.Add(åtg.bilder.Count & " st")
            ' Every item starts checked. Tag holds the object itself, so later steps can work on
            ' the checked items directly.
            lwi.Checked = True
            lwi.Tag = åtg
            ' Items with a positive mobile ID go to group 0 and the rest to group 1. Fault reports
            ' use groups 2 and 3, so ListView12 must define at least four groups or Groups(n)
            ' throws.
            If åtg.frånmobilid > 0 Then
                lwi.Group = Me.ListView12.Groups(0)
            Else
                lwi.Group = Me.ListView12.Groups(1)
            End If

            ListView12.Items.Add(lwi)
        Next

        For Each fel In felcoll
            'Kund och Fastighet och ev. Hyresobjekt angivet? Kolla att allt finns
            If Not fel.hyresobjekt Is Nothing Then
                lwi = New ListViewItem(fel.hyresobjekt.Namn)
            Else
                If Not fel.fast Is Nothing Then
                    lwi = New ListViewItem(fel.fast.Namn)
                Else
                    ' Unlike the action list, a fault report with neither rental object nor
                    ' property gets the placeholder text but no red colour.
                    lwi = New ListViewItem("[Saknas i databas]")
                End If
            End If
            lwi.SubItems.Add(fel.beskrivning)
            If Not fel.Ansvarig_User Is Nothing Then
                lwi.SubItems.Add(fel.Ansvarig_User.Namn)
            Else
                If Not fel.Ansvarig_Extern Is Nothing Then
                    lwi.SubItems.Add(fel.Ansvarig_Extern.Namn)
                Else
                    lwi.SubItems.Add("")
                End If
            End If

            ' The done column for fault reports is derived from the utförd string: any non-empty
            ' value shows Ja, and an empty one shows Nej.
            If fel.utförd <> "" Then lwi.SubItems.Add("Ja") Else lwi.SubItems.Add("Nej")
            lwi.SubItems.Add(fel.bilder.Count & " st")
            lwi.Checked = True
            lwi.Tag = fel
            If fel.frånmobilid > 0 Then
                lwi.Group = Me.ListView12.Groups(2)
            Else
                lwi.Group = Me.ListView12.Groups(3)
            End If
            ListView12.Items.Add(lwi)
        Next
        ' Because every added item is checked, Nästa becomes enabled exactly when at least one
        ' action or fault report was listed.
        If ListView12.CheckedItems.Count > 0 Then Button_Nästa.Enabled = True
    End Sub

End Class
