' Publishes an action (åtg) or a fault report (fel) to the separate SQL Server database on the
' mobile server, and uploads the pictures marked for mobile to the FTP host through SendFile. Both
' publish functions follow the same order: return early when no customer id is set, open the
' shared field testconn, confirm the customer row, look up an existing row by the local id, stop
' if that row was changed on a mobile device, then update or insert the main row, read back its
' server-side id, delete its old picture rows, and upload each picture before writing a picture
' row for it. The customer reader tbl stays open until the end, and MultipleActiveResultSets in
' the connection string lets further readers run on the same connection meanwhile. Each function
' returns the Publicerad flag built up along the way.
Imports ADODB
Imports System.Data.SqlClient
Imports System.IO
Imports MaxTextBox
Imports cl_skapa

Partial Public Class Class1

    ' ***********************************************************************************************************************
    '** Ett nytt radbyte för logtexten = nl                                                  *************************************
    ' ***********************************************************************************************************************

    ''' <summary>
    ''' Publicerar en åtgärd i mobilinfo
    ''' </summary>
    ''' <param name="åtg">Den åtgärd som skall publiceras</param>
    Public Function PubliceraÅtgärdOnline(ByVal åtg As Åtg) As Boolean

        Dim StrSql As String = ""
        Dim Publicerad As Boolean = False
        Dim HyresobjektID As Long = 0
        Dim FastighetsID As Long = 0
        Dim utförd As Integer = 0
        ' True when Mobilinfo_Åtgärder already has a row for this customer and local action id; it
        ' chooses UPDATE over INSERT and decides whether picture rows are looked up before they
        ' are inserted.
        Dim åtgärdfinnsmedanat As Boolean = False
        Dim tbl As SqlDataReader = Nothing
        Dim tbl2 As SqlDataReader = Nothing
        Dim åtgärdid As Long = 0
        ' FastighetsID is still 0 here, so this flag starts False and only the lookup further down
        ' can set it.
        Dim åtgärdären_UppdateradIMobil As Boolean = FastighetsID <> 0

        ' With no customer id configured, control jumps to klar and returns the function's own
        ' name, which is still at its default False; no connection is opened.
        If progsetting.mobilinfo_kundid = Nothing Then
            GoTo klar
        End If

        ' The connection goes into the class field testconn, so each call replaces whatever
        ' connection that field held; Mobilserver supplies the server name.
        testconn = New SqlClient.SqlConnection
        testconn.ConnectionString = "server=" & Mobilserver() & ";PersistSecurityInfo=True;MultipleActiveResultSets=True;Password=DB_PASSWORD;User ID=DB_USER;Initial Catalog=garlalio"
        Try
            ' If the open fails, the user sees the exception text and the function returns False
            ' before any reader exists, so nothing needs closing.
            testconn.Open()
        Catch ex As Exception
            MsgBox("Det gick inte att skapa en koppling till databasen för Mobil info." & Me.nl & _
                   "Åtgärden blev ej publicerad" & Me.nl & Me.nl & ex.Message.ToString, vbCritical, "Fel")
            PubliceraÅtgärdOnline = False
            Exit Function
        End Try

        ' When åtg.HO is set, both the hyresobjekt id and the id of its Fastighet are taken from
        ' it; otherwise only the fastighet id comes from åtg.FA and HyresobjektID stays 0. For
        ' example, HyresobjektID 12 on fastighet 5 gives 12 and 5, while the åtg.FA case gives 0
        ' and the fastighet id.
        If åtg.HO IsNot Nothing Then
            HyresobjektID = åtg.HO.HyresobjektID
            FastighetsID = åtg.HO.Fastighet.ID
        Else
            FastighetsID = åtg.FA.ID

        End If

        'Kolla om kunden finns redan
        StrSql = "SELECT * FROM Mobilinfo_Kunder " & _
                            "WHERE KundID = " & progsetting.mobilinfo_kundid & ";"

        ' tbl is not read, only tested for rows, and it is kept open until the end; every exit
        ' after this point closes it.
        tbl = ÖppnaSQLTabell(testconn, StrSql)
        ' An unknown customer id ends the call here, closing the reader and the connection and
        ' returning False.
        If tbl.HasRows = False Then
            MsgBox("Ni har angivit fel kundnummer eller så finns Ni inte upplagda som kund till garlalioer - Mobil ännu.", MsgBoxStyle.Critical, "Fel")
            tbl.Close()
            testconn.Close()
            PubliceraÅtgärdOnline = False
            Exit Function
        End If

        'Kolla om åtgärden finns redan
        StrSql = "SELECT * FROM Mobilinfo_Åtgärder " & _
                           "WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid & " AND [Åtgärds-ID]=" & åtg.id & ";"

        ' The row is found by customer plus the local action id in [Åtgärds-ID]; its own key,
        ' [Åtg-ID], is what the UPDATE and the picture rows refer to.
        tbl2 = ÖppnaSQLTabell(testconn, StrSql)

        ' Only the first matching row is read.
        If tbl2.HasRows = True Then
            tbl2.Read()
            åtgärdid = tbl2.Item("Åtg-ID")
            åtgärdfinnsmedanat = True
            ' A value of -1 in UppdateradIMobil marks a row that was changed on a mobile device;
            ' the check below then stops publishing instead of overwriting that row.
            If tbl2.Item("UppdateradIMobil") = -1 Then åtgärdären_UppdateradIMobil = True
        End If
        tbl2.Close()
        tbl2.Dispose()

        If åtgärdären_UppdateradIMobil = True Then
            MsgBox("Åtgärden har blivit uppdaterad på en mobil enhet och kan därför inte publiceras.", MsgBoxStyle.Exclamation, "Åtgärd uppdaterad i Mobilinfo")
            tbl.Close()
            testconn.Close()
            PubliceraÅtgärdOnline = False
            Exit Function
        End If

        ' utförd is an Integer, so assigning True stores -1 by VB conversion; the Utförd column
        ' therefore receives -1 for a completed action and 0 otherwise.
        If åtg.utförd = True Then utförd = True
        ' The action code must exist for this customer before the action row points at it through
        ' [Kod-ID].
        StrSql = "SELECT * FROM Mobilinfo_Åtgärdskoder " & _
                             "WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid & " AND [Kod-ID]=" & åtg.kod.id & ";"

        tbl2 = ÖppnaSQLTabell(testconn, StrSql)

        ' A missing code is inserted with [ÖverKund-ID] 0. Single quotes in text are doubled so
        ' that a name such as O'Brien stays inside the SQL literal. Publicerad becomes True if the
        ' code already existed or the insert succeeded, and that flag picks the branch used below.
        If tbl2.HasRows = False Then
            StrSql = "INSERT INTO Mobilinfo_Åtgärdskoder ([Kund-ID], [Kod-ID], Namn, Beskrivning, [ÖverKund-ID]) " & _
                                "VALUES (" & progsetting.mobilinfo_kundid & ", " & åtg.kod.id & _
                                ", '" & Replace(åtg.kod.namn, "'", "''") & "', '" & Replace(åtg.kod.beskrivning, "'", "''") & "', 0)"
            If UtförSQLUttryck(StrSql) = True Then Publicerad = True
        Else
            Publicerad = True
        End If
        tbl2.Close()
        tbl2.Dispose()

        Dim ansvarig As String = ""
        ' Both branches build the same UPDATE on the server key åtgärdid. UtfördNär is set to an
        ' empty string, and the three costs are written from the action object.
        If åtgärdfinnsmedanat = True Then
            If Publicerad = True Then
                ' The person in charge is the user's name if there is one, otherwise the external
                ' party's name, otherwise an empty string.
                If åtg.användare IsNot Nothing Then
                    ansvarig = åtg.användare.Namn
                ElseIf åtg.extern IsNot Nothing Then
                    ansvarig = åtg.extern.Namn
                End If

                StrSql = "UPDATE Mobilinfo_Åtgärder SET [Fastighets-ID]=" & FastighetsID _
                & ", [Hyresobjekt-ID]=" & HyresobjektID _
                & ", Beskrivning='" & Replace(åtg.beskrivning, "'", "''") _
                & "', Utförd=" & utförd _
                & ", UtfördNär = '', Ansvarig = '" & Replace(ansvarig, "'", "''") & "', [Kod-ID]=" & åtg.kod.id _
                & ", Åtgärdskod='" & Replace(åtg.kod.namn, "'", "''") _
                & "', Arbetskostnad=" & åtg.Arbetskostnad _
                & ", Matrialkostnad=" & åtg.Materialkostnad _
                & ", Resekostnad=" & åtg.Resekostnad _
                    & " WHERE [Åtg-ID]=" & åtgärdid

                If UtförSQLUttryck(StrSql) Then Publicerad = True
            Else
                StrSql = "UPDATE Mobilinfo_Åtgärder SET [Fastighets-ID]=" & FastighetsID _
                    & ", [Hyresobjekt-ID]=" & HyresobjektID _
                    & ", Beskrivning='" & Replace(åtg.beskrivning, "'", "''") _
                    & "', Utförd=" & utförd _
                    & ", UtfördNär = '', Ansvarig = '" & Replace(ansvarig, "'", "''") & "', [Kod-ID]=" & åtg.kod.id _
                    & ", Åtgärdskod='" & Replace(åtg.kod.namn, "'", "''") _
                    & "', Arbetskostnad=" & åtg.Arbetskostnad _
                    & ", Matrialkostnad=" & åtg.Materialkostnad _
                    & ", Resekostnad=" & åtg.Resekostnad _
                        & " WHERE [Åtg-ID]=" & åtgärdid

                If UtförSQLUttryck(StrSql) Then Publicerad = True
            End If
        Else
            ' A new row is inserted with Datum from åtg.datum, the mobile flags and
            ' UppdateradIMobil at 0, and all three costs at 0. When the code row is in place,
            ' [Kod-ID] is åtg.kod.id and Ansvarig is filled in; otherwise the insert writes 0 as
            ' [Kod-ID] and an empty Ansvarig.
            If Publicerad = True Then
                If åtg.användare IsNot Nothing Then
                    ansvarig = åtg.användare.Namn
                ElseIf åtg.extern IsNot Nothing Then
                    ansvarig = åtg.extern.Namn
                End If
                StrSql = "INSERT INTO Mobilinfo_Åtgärder ([Kund-ID], [Fastighets-ID], [Hyresobjekt-ID], Datum, Beskrivning, SkapadFrånMobil, UtfördFrånMobil, [Åtgärds-ID], Utförd, UtfördNär, Ansvarig, Åtgärdskod, Arbetskostnad, Matrialkostnad, Resekostnad, [Kod-ID], UppdateradIMobil, [ÖverKund-ID]) " & _
                "VALUES (" & progsetting.mobilinfo_kundid & ", " & FastighetsID & ", " & HyresobjektID & _
                ", '" & Replace(åtg.datum, "'", "''") & "', '" & Replace(åtg.beskrivning, "'", "''") & "', 0, 0, " & _
                åtg.id & ", " & utförd & ", '', '" & Replace(ansvarig, "'", "''") & "', '" & Replace(åtg.kod.namn, "'", "''") & "'" & _
                ", 0, 0, 0, " & åtg.kod.id & ", 0, 0)"

                If UtförSQLUttryck(StrSql) Then Publicerad = True
            Else

                StrSql = "INSERT INTO Mobilinfo_Åtgärder ([Kund-ID], [Fastighets-ID], [Hyresobjekt-ID], Datum, Beskrivning, SkapadFrånMobil, UtfördFrånMobil, [Åtgärds-ID], Utförd, UtfördNär, Ansvarig, Åtgärdskod, Arbetskostnad, Matrialkostnad, Resekostnad, [Kod-ID], UppdateradIMobil, [ÖverKund-ID]) " & _
                 "VALUES (" & progsetting.mobilinfo_kundid & ", " & FastighetsID & ", " & HyresobjektID & _
                 ", '" & Replace(åtg.datum, "'", "''") & "', '" & Replace(åtg.beskrivning, "'", "''") & "', 0, 0, " & _
                 åtg.id & ", " & utförd & ", '', '" & Replace(ansvarig, "'", "''") & "', '" & Replace(åtg.kod.namn, "'", "''") & "'" & _
                 ", 0, 0, 0, 0, 0, 0)"

                If UtförSQLUttryck(StrSql) Then Publicerad = True
            End If

            'Kolla in åtgärdid och fel-id
            StrSql = "SELECT * FROM Mobilinfo_Åtgärder " & _
                              "WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid & " AND [Åtgärds-ID]=" & åtg.id & ";"

            ' The server assigns [Åtg-ID] on insert, so the row is read back to get it; if the
            ' insert failed, no row is found and åtgärdid stays 0.
            tbl2 = ÖppnaSQLTabell(testconn, StrSql)

            If tbl2.HasRows = True Then
                tbl2.Read()
                åtgärdid = tbl2.Item("Åtg-ID")
            End If
            tbl2.Close()
            tbl2.Dispose()

        End If

        'Ta bort alla gamla bilder först.
        If åtgärdid > 0 Then UtförSQLUttryck("DELETE FROM Mobilinfo_Bilder WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid & " AND [Åtg-ID]=" & åtgärdid)

        ' The owner comes from the Fastighet of åtg.HO or, failing that, from åtg.FA, and is
        ' passed on to SendFile. When åtgärdid was known, the line above has already deleted this
        ' action's picture rows for the customer.
        If åtg.bilder IsNot Nothing Then
            Dim äg As Fastägare = Nothing

            If åtg.HO IsNot Nothing Then
                äg = åtg.HO.Fastighet.Ägare
            ElseIf åtg.FA IsNot Nothing Then
                äg = åtg.FA.Ägare
            End If

            ' Only pictures with visaimobil set are sent, and a picture row is written only after
            ' its upload succeeds. Sökväg is stored as customer id, slash, file name; with
            ' customer 7 and file a.jpg that gives "7/a.jpg", the same folder and name SendFile
            ' uploads to.
            For Each bild As bild In åtg.bilder
                If bild.visaimobil = True Then
                    If SendFile(äg, bild, False) = True Then
                        ' For an action that already existed, a picture row is inserted only if no
                        ' row matches on both bildnamn and Sökväg; a new action gets its rows
                        ' without that check.
                        If åtgärdfinnsmedanat = True Then
                            'Kolla om bilden finns redan
                            StrSql = "SELECT * FROM Mobilinfo_Bilder " & _
                                         "WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid & " AND [Åtg-ID]=" & åtgärdid & " AND bildnamn = '" & Replace(bild.namn, "'", "''") & "' AND Sökväg = '" & progsetting.mobilinfo_kundid & "/" & Replace(bild.bildnamn, "'", "''") & "';"

                            tbl2 = ÖppnaSQLTabell(testconn, StrSql)
                            If tbl2.HasRows = False Then
                                ' [Fel-ID] and [Bes-ID] are written as 0 and [Åtg-ID] carries the
                                ' action, which ties the picture to this action only.
                                StrSql = "INSERT INTO Mobilinfo_Bilder ([Åtg-ID], [Kund-ID], bildnamn, [Fel-ID], [Bes-ID], Sökväg, Nybild) " & _
                                    "VALUES (" & åtgärdid & ", " & progsetting.mobilinfo_kundid & _
                                    ", '" & Replace(bild.bildnamn, "'", "''") & "', " & 0 & ", " & 0 & _
                                    ", '" & progsetting.mobilinfo_kundid & "/" & Replace(bild.bildnamn, "'", "''") & "', 0)"

                                If UtförSQLUttryck(StrSql) Then Publicerad = True
                            End If
                            tbl2.Close()
                            tbl2.Dispose()
                        Else

                            StrSql = "INSERT INTO Mobilinfo_Bilder ([Åtg-ID], [Kund-ID], bildnamn, [Fel-ID], [Bes-ID], Sökväg, Nybild) " & _
                                "VALUES (" & åtgärdid & ", " & progsetting.mobilinfo_kundid & _
                                ", '" & Replace(bild.bildnamn, "'", "''") & "', " & 0 & ", " & 0 & _
                                ", '" & progsetting.mobilinfo_kundid & "/" & Replace(bild.bildnamn, "'", "''") & "', 0)"

                            If UtförSQLUttryck(StrSql) Then Publicerad = True
                        End If
                    End If

                End If
            Next
        End If


        ' On a normal finish both the customer reader and the connection are closed, and the
        ' result is the accumulated Publicerad flag.
        tbl.Close()
        tbl.Dispose()
        testconn.Close()
        PubliceraÅtgärdOnline = Publicerad

' The only jump to this label comes from the missing customer id check, where the return value is
' still False.
klar:
        Return PubliceraÅtgärdOnline

    End Function

    ''' <summary>
    ''' Publicerar en felanmälan i mobilinfo
    ''' </summary>
    ''' <param name="fel">Det fel som skall publiceras</param>
    Public Function PubliceraFelOnline(ByVal fel As fel) As Boolean

        ''' Lokala variabler
        '''*****************************************************************
        Dim StrSql As String = ""
        Dim Publicerad As Boolean = False
        Dim HyresobjektID As Long = 0
        Dim FastighetsID As Long = 0
        Dim avslutad As Integer = 0
        ' True when Mobilinfo_Felanmälningar already has this report for the customer; it chooses
        ' UPDATE over INSERT and controls the picture lookup.
        Dim felanmälningfinnsmedanat As Boolean = False
        Dim tbl As SqlDataReader = Nothing
        Dim tbl2 As SqlDataReader = Nothing
        Dim felid As Long = 0
        Dim felärUppdateradIMobil As Boolean = False
        '''*****************************************************************


        If progsetting.mobilinfo_kundid = Nothing Then
            ' With no customer id the function returns False through klar without touching the
            ' database.
            GoTo klar
        End If

        ' As in the action publisher, the shared field testconn is replaced with a new connection
        ' to the mobile server.
        testconn = New SqlClient.SqlConnection
        testconn.ConnectionString = "server=" & Mobilserver() & ";PersistSecurityInfo=True;MultipleActiveResultSets=True;Password=DB_PASSWORD;User ID=DB_USER;Initial Catalog=garlalio"
        Try
            testconn.Open()
        Catch ex As Exception
            MsgBox("Det gick inte att skapa en koppling till databasen för Mobil info." & Me.nl & _
                   "Felanmälan blev ej publicerad" & Me.nl & Me.nl & ex.Message.ToString, vbCritical, "Fel")
            PubliceraFelOnline = False
            Exit Function
        End Try

        ' Uses fel.hyresobjekt and its Fastighet when present; otherwise only the fastighet id
        ' from fel.fast is used and HyresobjektID stays 0.
        If fel.hyresobjekt IsNot Nothing Then
            HyresobjektID = fel.hyresobjekt.HyresobjektID
            FastighetsID = fel.hyresobjekt.Fastighet.ID
        Else
            FastighetsID = fel.fast.ID

        End If

        'Kolla om kunden finns redan
        StrSql = "SELECT * FROM Mobilinfo_Kunder " & _
                              "WHERE KundID = " & progsetting.mobilinfo_kundid & ";"

        tbl = ÖppnaSQLTabell(testconn, StrSql)

        ' An unknown customer id stops here with a message, and both the reader and the connection
        ' are closed.
        If tbl.HasRows = False Then
            MsgBox("Ni har angivit fel kundnummer eller så finns Ni inte upplagda som kund till garlalioer - Mobil ännu.", MsgBoxStyle.Critical, "Fel")
            tbl.Close()
            testconn.Close()
            PubliceraFelOnline = False
            Exit Function
        End If

        'Kolla om felanmälan finns redan
        StrSql = "SELECT * FROM Mobilinfo_Felanmälningar " & _
                           "WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid & " AND [Felanmälan-ID]=" & fel.felid & ";"

        ' The report is matched on its local id in [Felanmälan-ID]; the server key [Fel-ID] is
        ' kept for the UPDATE and the picture rows.
        tbl2 = ÖppnaSQLTabell(testconn, StrSql)

        If tbl2.HasRows = True Then
            tbl2.Read()
            felid = tbl2.Item("Fel-ID")
            felanmälningfinnsmedanat = True
            ' -1 in UppdateradIMobil means the report was changed on a mobile device, and
            ' publishing stops so that change is kept.
            If tbl2.Item("UppdateradIMobil") = -1 Then felärUppdateradIMobil = True
        End If
        tbl2.Close()
        tbl2.Dispose()

        If felärUppdateradIMobil = True Then
            MsgBox("felanmälan har blivit uppdaterad på en mobil enhet och kan därför inte publiceras.", MsgBoxStyle.Exclamation, "Felanmälan uppdaterad i Mobilinfo")
            tbl.Close()
            testconn.Close()
            PubliceraFelOnline = False
            Exit Function
        End If

        ' fel.utförd is text, and any non-empty value marks the report closed (-1). An empty value
        ' is replaced with "0" on the caller's object, so UtfördNär is written as '0' and the
        ' caller sees "0" afterwards.
        If fel.utförd <> "" Then avslutad = True
        If fel.utförd = "" Then fel.utförd = "0"
        Dim ansvarig As String = ""

        ' Publicerad has not been set anywhere before this point, so the second branch of each
        ' pair is the one taken; the two branches of each pair build the same statement.
        If felanmälningfinnsmedanat = True Then
            If Publicerad = True Then
                If fel.Ansvarig_User IsNot Nothing Then
                    ansvarig = fel.Ansvarig_User.Namn
                ElseIf fel.Ansvarig_Extern IsNot Nothing Then
                    ansvarig = fel.Ansvarig_Extern.Namn
                End If

                ' The UPDATE rewrites location, description, closed state, UtfördNär and the
                ' person in charge on the server row felid.
                StrSql = "UPDATE Mobilinfo_Felanmälningar SET [Fastighets-ID]=" & FastighetsID _
                    & ", [Hyresobjekt-ID]=" & HyresobjektID _
                    & ", Beskrivning='" & Replace(fel.beskrivning, "'", "''") _
                    & "', Avslutad=" & avslutad _
                    & ", UtfördNär = '" & Replace(fel.utförd, "'", "''") _
                    & "', Ansvarig = '" & Replace(ansvarig, "'", "''") _
                        & "' WHERE [Fel-ID]=" & felid

                If UtförSQLUttryck(StrSql) Then Publicerad = True
            Else
                If fel.Ansvarig_User IsNot Nothing Then
                    ansvarig = fel.Ansvarig_User.Namn
                ElseIf fel.Ansvarig_Extern IsNot Nothing Then
                    ansvarig = fel.Ansvarig_Extern.Namn
                End If
                StrSql = "UPDATE Mobilinfo_Felanmälningar SET [Fastighets-ID]=" & FastighetsID _
                    & ", [Hyresobjekt-ID]=" & HyresobjektID _
                    & ", Beskrivning='" & Replace(fel.beskrivning, "'", "''") _
                    & "', Avslutad=" & avslutad _
                    & ", UtfördNär = '" & Replace(fel.utförd, "'", "''") _
                    & "', Ansvarig = '" & Replace(ansvarig, "'", "''") _
                        & "' WHERE [Fel-ID]=" & felid

                If UtförSQLUttryck(StrSql) Then Publicerad = True
            End If
        Else
            If Publicerad = True Then
                If fel.Ansvarig_User IsNot Nothing Then
                    ansvarig = fel.Ansvarig_User.Namn
                ElseIf fel.Ansvarig_Extern IsNot Nothing Then
                    ansvarig = fel.Ansvarig_Extern.Namn
                End If
                ' The INSERT takes Datum from fel.skapad, writes the mobile flags and
                ' UppdateradIMobil as 0, converts användnyckel and extracheckbox with CInt, and
                ' stores the reporter's name, mobile and e-mail.
                StrSql = "INSERT INTO Mobilinfo_Felanmälningar ([Kund-ID], [Fastighets-ID], [Hyresobjekt-ID], Datum, Beskrivning, SkapadFrånMobilInfo, UtfördFrånMobilInfo, [Felanmälan-ID], Avslutad, UtfördNär, Ansvarig, UppdateradIMobil, Huvudnyckel, ExtraCheckbox, Namn, Mobil, epost) " & _
                "VALUES (" & progsetting.mobilinfo_kundid & ", " & FastighetsID & ", " & HyresobjektID & _
                ", '" & Replace(fel.skapad, "'", "''") & "', '" & Replace(fel.beskrivning, "'", "''") & "', 0, 0, " & _
                fel.felid & ", " & avslutad & ", '" & Replace(fel.utförd, "'", "''") & "', '" & Replace(ansvarig, "'", "''") & "', 0" & _
                ", " & CInt(fel.användnyckel) & ", " & CInt(fel.extracheckbox) & _
                      ", '" & Replace(fel.namn, "'", "''") & "', '" & Replace(fel.mobil, "'", "''") & "', '" & Replace(fel.epost, "'", "''") & "')"

                If UtförSQLUttryck(StrSql) Then Publicerad = True
            Else
                If fel.Ansvarig_User IsNot Nothing Then
                    ansvarig = fel.Ansvarig_User.Namn
                ElseIf fel.Ansvarig_Extern IsNot Nothing Then
                    ansvarig = fel.Ansvarig_Extern.Namn
                End If
                StrSql = "INSERT INTO Mobilinfo_Felanmälningar ([Kund-ID], [Fastighets-ID], [Hyresobjekt-ID], Datum, Beskrivning, SkapadFrånMobilInfo, UtfördFrånMobilInfo, [Felanmälan-ID], Avslutad, UtfördNär, Ansvarig, UppdateradIMobil, Huvudnyckel, ExtraCheckbox, Namn, Mobil, epost) " & _
                  "VALUES (" & progsetting.mobilinfo_kundid & ", " & FastighetsID & ", " & HyresobjektID & _
                  ", '" & Replace(fel.skapad, "'", "''") & "', '" & Replace(fel.beskrivning, "'", "''") & "', 0, 0, " & _
                  fel.felid & ", " & avslutad & ", '" & Replace(fel.utförd, "'", "''") & "', '" & Replace(ansvarig, "'", "''") & "', 0" & _
                  ", " & CInt(fel.användnyckel) & ", " & CInt(fel.extracheckbox) & _
                      ", '" & Replace(fel.namn, "'", "''") & "', '" & Replace(fel.mobil, "'", "''") & "', '" & Replace(fel.epost, "'", "''") & "')"

                If UtförSQLUttryck(StrSql) Then Publicerad = True
            End If

            'Kolla in fel-id
            StrSql = "SELECT * FROM Mobilinfo_Felanmälningar " & _
                             "WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid & " AND [Felanmälan-ID]=" & fel.felid & ";"

            ' The row is read back to learn the server-assigned [Fel-ID]; if the insert failed,
            ' felid stays 0 and the picture step below is skipped.
            tbl2 = ÖppnaSQLTabell(testconn, StrSql)

            If tbl2.HasRows = True Then
                tbl2.Read()
                felid = tbl2.Item("Fel-ID")
            End If
            tbl2.Close()
            tbl2.Dispose()
        End If

        ' Old picture rows are deleted and pictures handled only when a server [Fel-ID] is known.
        If felid > 0 Then
            'Ta bort alla gamla bilder först.
            UtförSQLUttryck("DELETE FROM Mobilinfo_Bilder WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid & " AND [Fel-ID]=" & felid)

            If fel.bilder IsNot Nothing Then
                Dim äg As Fastägare = Nothing

                If fel.hyresobjekt IsNot Nothing Then
                    äg = fel.hyresobjekt.Fastighet.Ägare
                ElseIf fel.fast IsNot Nothing Then
                    äg = fel.fast.Ägare
                End If

                ' As for actions, only visaimobil pictures are uploaded, and each row is written
                ' only after SendFile reports success.
                For Each bild As bild In fel.bilder
                    If bild.visaimobil = True Then
                        If SendFile(äg, bild, False) = True Then
                            If felanmälningfinnsmedanat = True Then
                                'Kolla om bilden finns redan
                                StrSql = "SELECT * FROM Mobilinfo_Bilder " & _
                                             "WHERE [Kund-ID] = " & progsetting.mobilinfo_kundid & " AND [Fel-ID]=" & felid & " AND bildnamn = '" & Replace(bild.namn, "'", "''") & "' AND Sökväg = '" & progsetting.mobilinfo_kundid & "/" & Replace(bild.bildnamn, "'", "''") & "';"

                                tbl2 = ÖppnaSQLTabell(testconn, StrSql)
                                If tbl2.HasRows = False Then
                                    ' [Åtg-ID] and [Bes-ID] are 0 and [Fel-ID] carries felid, so
                                    ' the picture belongs to this fault report.
                                    StrSql = "INSERT INTO Mobilinfo_Bilder ([Åtg-ID], [Kund-ID], bildnamn, [Fel-ID], [Bes-ID], Sökväg, Nybild) " & _
                                        "VALUES (0, " & progsetting.mobilinfo_kundid & _
                                        ", '" & Replace(bild.bildnamn, "'", "''") & "', " & felid & ", " & 0 & _
                                        ", '" & progsetting.mobilinfo_kundid & "/" & Replace(bild.bildnamn, "'", "''") & "', 0)"

                                    If UtförSQLUttryck(StrSql) Then Publicerad = True
                                End If
                                tbl2.Close()
                                tbl2.Dispose()
                            Else
                                StrSql = "INSERT INTO Mobilinfo_Bilder ([Åtg-ID], [Kund-ID], bildnamn, [Fel-ID], [Bes-ID], Sökväg, Nybild) " & _
                                   "VALUES (0, " & progsetting.mobilinfo_kundid & _
                                   ", '" & Replace(bild.bildnamn, "'", "''") & "', " & felid & ", " & 0 & _
                                   ", '" & progsetting.mobilinfo_kundid & "/" & Replace(bild.bildnamn, "'", "''") & "', 0)"

                                If UtförSQLUttryck(StrSql) Then Publicerad = True
                            End If
                        End If
                    End If
                Next
            End If


        End If

        ' The normal exit closes the customer reader and the connection before returning the
        ' accumulated flag.
        tbl.Close()
        tbl.Dispose()
        testconn.Close()
        PubliceraFelOnline = Publicerad
klar:
        Return PubliceraFelOnline

    End Function

    ''' <summary>
    ''' Uploads one picture file from disk to the Mobilinfo/Bilder folder of the configured customer
    ''' on the FTP host, using an FTP STOR request. The file is copied into the request stream in 2
    ''' KB blocks. The function returns True once the copy completes and False on a WebException or
    ''' IOException; any other exception reaches the caller.
    ''' </summary>
    Public Function SendFile(ByVal äg As Fastägare, ByVal bild As bild, Optional ByVal showmess As Boolean = True) As Boolean
        Dim ftp As String

        Dim path As String
        path = ""
        ' The local path is bild.path and bild.bildnamn joined with no separator added, so
        ' bild.path must end with a backslash; for example "C:\bilder\" and "a.jpg" give
        ' "C:\bilder\a.jpg".
        path = bild.path & bild.bildnamn
        Dim filnamn() As String
        filnamn = path.Split("\")

        Dim fileInfo As New System.IO.FileInfo(path)

        ' The remote name is the same bildnamn under a folder named by the customer id, which
        ' matches the Sökväg value the publish functions store.
        ftp = "ftp://" & Mobilftp() & "/Mobilinfo/Bilder/" & progsetting.mobilinfo_kundid & "/" & bild.bildnamn

        ' Create the FTP Request object and specify its method of data transfer 
        ' and using which URI object it would be performed.
        Dim ftpRequest As System.Net.FtpWebRequest = DirectCast(System.Net.FtpWebRequest.Create(ftp), System.Net.FtpWebRequest)
        ' The request authenticates with fixed network credentials; STOR writes the request body
        ' as the remote file.
        ftpRequest.Credentials = New Net.NetworkCredential("FTP_USER", "FTP_PASSWORD")
        ' Specify the command to be executed.
        ftpRequest.Method = "STOR"

        Dim success As Boolean = False

        Dim SqlC As SqlClient.SqlConnection = Nothing
        Dim strSql As String = ""
        Dim crlf As String = vbCrLf

        Try
            ' Declare and initialize an object of type Byte to keep track of the 
            ' file contents going from the file stream to the request stream.
            ' Also keep a track on the no. of bytes uploaded from the file stream
            ' to the request stream and finally to the server using the program 
            ' buffer which is currently set to 2 KB. 
            Dim intFileContent As Integer = 2048
            Dim intReadBytes As Integer = 0

            ' Declare a new array of type Byte that specifies the conrtol file 
            ' content being bound to the file stream.
            Dim byteFileContent(intFileContent - 1) As Byte

            ' The local file is opened before the upload starts, so a missing or locked file
            ' fails here and nothing is sent.
            Using Fs As System.IO.FileStream = fileInfo.OpenRead()
                ' Opening the request stream starts the transfer; both streams are disposed in
                ' reverse order when the Using blocks end, even if an exception is thrown.
                Using readstream As System.IO.Stream = ftpRequest.GetRequestStream()
                    ' Read the control file content to the byte array through the file
                    ' stream until there are no more bytes to be read.. 
                    intReadBytes = Fs.Read(byteFileContent, 0, intFileContent)
                    ' Read returns 0 only at end of file, which ends the loop. A 5000-byte file is
                    ' sent as 2048, 2048 and 904 bytes, and the fourth read returns 0.
                    While intReadBytes <> 0
                        readstream.Write(byteFileContent, 0, intReadBytes)
                        intReadBytes = Fs.Read(byteFileContent, 0, intFileContent)
                    End While
                End Using
            End Using
            ' This is reached only when every block was written without an exception.
            success = True
        Catch wEx As System.Net.WebException
            success = False
            Return False
        Catch ioEx As System.IO.IOException
            success = False
            Return False
        End Try

        ' success can only be True here, because both catch blocks return directly.
        If success = True Then
            SendFile = True
        Else
            SendFile = False
        End If
    End Function


End Class
