' Downloads finished mobile inspections from a separate SQL Server inspection database and merges
' them into the local database reached through DalrorioMDI.connobj. HämtaMobilBesiktningar reads
' owners from the local Fastighetsägare table and checks each owner's mobile customer id and
' password against the remote Besiktningskunder table. For every remote inspection that is flagged
' as updated and done, it copies the key data, rooms, room parts or equipment with their rating
' and comment, and new pictures into the local tables. When a name is not yet known locally it
' first creates the lookup row in Rum, Utrustning, Rumsdelar or Bilder. Reads from the remote
' database go through the SqlConnection kon with nested readers, and all writes go through the
' ADODB connection. LiggerIMapp keeps picture file paths inside the local Bilder folder.
#Region " Imports "

Imports System.Data.SqlClient
Imports System.IO
Imports ADODB

#End Region ' Imports

Partial Public Class frm_inställningar
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Returns True once every selected owner has been walked, even if single owners or rows failed
    ''' on the way. Only a failed connection to the inspection database ends early, and the result
    ''' is then False because nothing is assigned. An ägid above 0 lets the user choose between that
    ''' owner and all owners. An ägid of 0 or less always means all owners.
    ''' </summary>
    Public Function HämtaMobilBesiktningar(ByVal ägid As Long) As Boolean

#Region "Variabler"

        ' SQL och datatable
        Dim kon As SqlConnection

        ' Övrigt
        Dim dr As SqlDataReader = Nothing

        ' Kontroller
        Dim ÄFel As Boolean = False
        ' Defaults to No, which the selection below treats as "all owners".
        Dim brSvar As DialogResult = Windows.Forms.DialogResult.No
        ' ID
        Dim rsid As Long = 0

        ' Databasen
        Dim rs As Recordset = Nothing
        Dim rsTemp As Recordset = Nothing
        Dim sSQL As String = ""
        Dim drÄ As SqlDataReader = Nothing ' Rum
        Dim sText As String = ""
        Dim drD As SqlDataReader = Nothing ' Rummets delar
        ' Counts remote inspections handled across all owners. It drives the closing message only
        ' and is not the return value.
        Dim nMängdHämtat As Integer = 0

#End Region ' Variabler


#Region "Dataanslutning till MobilBesiktningar"

        ' The connection is created fresh for each call and closed at the end of the method.
        Try

            ' kon is a local variable declared without a value, so this branch runs on every call.
            If kon Is Nothing Then
                kon = New SqlConnection()
                ' The host comes from Värd. MultipleActiveResultSets lets the inspection reader,
                ' the room reader, the part or picture reader and the final update command all be
                ' open on this one connection at the same time.
                kon.ConnectionString = "server=" & Värd("DALRORIO_BESIKTNINGHOST") & ";PersistSecurityInfo=True;MultipleActiveResultSets=True;uid=YOUR_USER;pwd=YOUR_PASSWORD;database=Besiktning"
                kon.Open()
            End If

        Catch ex As Exception

            ÄFel = True
            ' Exit Function leaves HämtaMobilBesiktningar at its default False, and no owner is
            ' processed.
            MsgBox("Kommunikationen fungerade inte.", MsgBoxStyle.Information, "Fel")
            Exit Function

        End Try

#End Region ' Dataanslutning till MobilBesiktningar

#Region "Allt klart - nu hämtas besiktningar"

        ' The question is only asked when a specific owner was passed in. Yes selects that owner
        ' and No selects all owners.
        If ägid > 0 Then
            brSvar = MsgBox("Skall besiktningar häntas för markerad förening/ägare eller för ALLA föreningar/ägare?" + API_NL + API_NL + _
                            "Svara 'Ja' för markerad förening/ägare och 'Nej' för ALLA.", _
                            MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Hämta besiktningar")
        Else
            ' With no owner given there is nothing to ask, so all owners are fetched.
            brSvar = Windows.Forms.DialogResult.No
        End If

        ' Loopa
        If brSvar = Windows.Forms.DialogResult.No Then

            ' Only owners that have a positive mobile customer id take part. Ordering by Namn
            ' fixes the order in which owners, and any error messages, come up.
            sSQL = "SELECT [Fastighetsägare-ID], mobilbesiktning_kundid, mobilbesiktning_lösenord, Namn"
            sSQL += " FROM Fastighetsägare WHERE mobilbesiktning_kundid > 0 ORDER BY Namn;"

        Else

            sSQL = "SELECT [Fastighetsägare-ID], mobilbesiktning_kundid, mobilbesiktning_lösenord, Namn"
            ' Same columns, but limited to the one owner. ägid is a Long, so it is concatenated as
            ' a plain number.
            sSQL += " FROM Fastighetsägare WHERE mobilbesiktning_kundid > 0 AND [Fastighetsägare-ID] = " & ägid & ";"

        End If

        rs = New Recordset()
        ' Owner rows are read from the local database through the shared ADODB connection.
        rs.Open(sSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

        ' ÄFel is reset for each owner, so a failed login for one owner does not skip the owners
        ' after it.
        Do While rs.EOF = False

            ÄFel = False

            ' The outer Try swallows anything the inner handler lets through, so rs.MoveNext below
            ' is still reached.
            Try

                Try

                    ' Checks that the customer id and password pair exists remotely. Single quotes
                    ' in the password are doubled so the value fits inside the SQL string literal,
                    ' for example O'Neil becomes O''Neil.
                    sSQL = "SELECT * FROM Besiktningskunder WHERE [Kund-ID] = " & rs.Fields("mobilbesiktning_kundid").Value & _
                           " AND Lösenord = '" & Replace(rs.Fields("mobilbesiktning_lösenord").Value.ToString(), "'", "''") & "';"
                    dr = DalrorioMDI.ÖppnaSQLTabell(kon, sSQL)
                    ' No matching customer only sets ÄFel. The owner is then skipped without a
                    ' message, and the message below appears only when an exception is thrown.
                    If dr.HasRows = False Then ÄFel = True
                    dr.Close()
                    dr.Dispose()

                    ' Inspections are only fetched after the customer check above has passed.
                    If ÄFel = False Then


                        ' Only inspections that the mobile side has changed and marked as done are
                        ' fetched. Once fetched, the final update clears UppdateradIMobil, so the
                        ' same inspection is not fetched again unless it changes.
                        sSQL = "SELECT * FROM Besiktningar WHERE [Kund-ID] = " & rs.Fields("mobilbesiktning_kundid").Value & _
                               " AND UppdateradIMobil <> 0 AND Utförd = 1;"
                        ' dr stays open for the whole inspection loop. The room and part readers
                        ' below are opened on the same connection while it is still open.
                        dr = DalrorioMDI.ÖppnaSQLTabell(kon, sSQL)
                        If dr.HasRows = True Then
                            ' Each remote row carries the local Bes-ID that it belongs to, and
                            ' every local write below is keyed on that Bes-ID.
                            Do While dr.Read = True

                                ' Uppdatera vissa uppgifter till besiktningen
                                DalrorioMDI.connobj.Execute("UPDATE Besiktning SET nycklaråterlämnade = " & dr.Item("nycklaråterlämnade") & ", antalnycklar = " & _
                                                dr.Item("antalnycklar") & " WHERE [Bes-ID] = " & dr.Item("Bes-ID"))

                                ' Är allt klart? Arkivera besiktningen då
                                If dr.Item("Bes-ID") > 0 Then

                                    ' The remote completion date is written into the local Utförd
                                    ' column, and Avslutad is set to -1 to archive the local
                                    ' inspection.
                                    If dr.Item("Utförd") = 1 Then

                                        DalrorioMDI.connobj.Execute("UPDATE Besiktning SET Avslutad = -1, Utförd = '" & dr.Item("UtfördDatum") & _
                                                        "' WHERE [Bes-ID] = " & dr.Item("Bes-ID"))

                                    End If

                                    If dr.Item("Utförd") = 0 Then
                                        DalrorioMDI.connobj.Execute("UPDATE Besiktning SET Avslutad = 0, Utförd = '' WHERE [Bes-ID] = " & dr.Item("Bes-ID"))
                                    End If


                                ElseIf dr.Item("Bes-ID") = 0 And dr.Item("UppdateradIMobil") <> 0 Then

                                End If
                                ' Holds the local Rum-ID of the room being processed. It is set in
                                ' the room block below and used by the room rating, the room parts
                                ' and the picture lookup.
                                Dim rumid As Long = 0


                                ' Counted per inspection, before its rooms are processed, so an
                                ' inspection whose rooms fail still counts.
                                nMängdHämtat += 1

                                ' Kolla rum (rum och rumsdelar)
                                ' Om de inte finns, ska de läggas till i Dalrorio

                                sSQL = "SELECT Besiktningsrum.[Kund-ID], Besiktningsrum.[Besiktningsrum-ID], Besiktningsrum.[Besiktnings-ID], Besiktningsrum.Rumsnamn, Besiktningsrum.[Besiktningsstatus-ID]" + _
                                       ", Besiktningsrum.Kommentar, Besiktningsrum.Utförd, Besiktningsrum.[Rum-ID], Besiktningsstatus.Status, Besiktningsstatus.Ordning"
                                ' A LEFT JOIN, so rooms without a rating are still returned, with
                                ' Status as NULL, and end up as utlåtande -1 below.
                                sSQL += " FROM Besiktningsrum LEFT JOIN Besiktningsstatus ON Besiktningsrum.[Besiktningsstatus-ID] = Besiktningsstatus.[Besiktningsstatus-ID]"
                                ' Both the customer id and the remote inspection id are needed to
                                ' pick out this inspection's rooms.
                                sSQL += " WHERE (Besiktningsrum.[Kund-ID] = " & rs.Fields("mobilbesiktning_kundid").Value & ") AND (Besiktningsrum.[Besiktnings-ID] = " & dr.Item("Besiktnings-ID") & ")"
                                ' Opened while dr is still open, which relies on
                                ' MultipleActiveResultSets.
                                drÄ = DalrorioMDI.ÖppnaSQLTabell(kon, sSQL)

                                Do While drÄ.Read = True

                                    ' Cleared first so that a comment from the previous room can
                                    ' never carry over.
                                    sText = ""
                                    Try
                                        ' A NULL comment cannot be converted to String, and the
                                        ' Catch below then turns it into an empty string.
                                        sText = drÄ.Item("Kommentar")
                                        If sText Is DBNull.Value Then sText = ""
                                    Catch ex As Exception
                                        sText = ""
                                    End Try
                                    ' Quotes are doubled because sText is placed inside SQL string
                                    ' literals in the updates below.
                                    sText = Replace(sText, "'", "''")


                                    ' Any error while linking the room is swallowed. Processing
                                    ' then goes on with whatever rumid holds at that point.
                                    Try
                                        ' A Rum-ID of 0 means the mobile room has no local room
                                        ' yet, so the room is matched by name in the Rum table.
                                        If drÄ.Item("Rum-ID") = 0 Then

                                            ' Rum existerar inte än, så det ska läggas till
                                            sSQL = "SELECT * FROM Rum WHERE Namn = '" & Replace(drÄ.Item("Rumsnamn").ToString(), "'", "''") & "';"
                                            rsTemp = New Recordset()
                                            ' Matching is by exact name. If several Rum rows share
                                            ' the name, the first row returned is used.
                                            rsTemp.Open(sSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                                            ' The name is unknown locally, so a Rum row is created
                                            ' with Låstav 0 and linked to the inspection.
                                            If rsTemp.EOF = True Then
                                                rsTemp.AddNew()
                                                rsTemp.Fields("Namn").Value = drÄ.Item("Rumsnamn")
                                                rsTemp.Fields("Låstav").Value = 0

                                                rsTemp.Update()
                                                ' MoveLast after Update positions on the new row, so
                                                ' that its Rum-ID can be read back.
                                                rsTemp.MoveLast()

                                                ' The new room is linked to the local inspection
                                                ' with rating 0 and an empty note. The rating is
                                                ' then set by the status update below.
                                                rumid = rsTemp.Fields("Rum-ID").Value
                                                DalrorioMDI.connobj.Execute("INSERT INTO Besiktningsrum ([Bes-ID], [Rum-ID], utlåtande, notering, [SistaBesrum-ID]) VALUES (" & _
                                                                dr.Item("Bes-ID") & ", " & rumid & ", 0, '', 0)")

                                            Else

                                                ' The name already exists, so its Rum-ID is reused.
                                                rumid = rsTemp.Fields("Rum-ID").Value
                                                rsTemp.Close()

                                                sSQL = "SELECT * FROM Besiktningsrum WHERE [Rum-ID] = " & rumid & " AND [Bes-ID] = " & dr.Item("Bes-ID") & ";"
                                                rsTemp = New Recordset()
                                                rsTemp.Open(sSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                                                ' A link row is only inserted when this room is not
                                                ' yet linked to the inspection. Fetching the same
                                                ' inspection again therefore does not create
                                                ' duplicate rooms.
                                                If rsTemp.EOF = True Then

                                                    DalrorioMDI.connobj.Execute("INSERT INTO Besiktningsrum ([Bes-ID], [Rum-ID], utlåtande, notering, [SistaBesrum-ID]) VALUES (" & _
                                                                    dr.Item("Bes-ID") & ", " & rumid & ", 0, '', 0)")


                                                End If
                                                rsTemp.Close()
                                                rsTemp = Nothing

                                            End If
                                            ' Only the branch that added a new room still has
                                            ' rsTemp open here. The other branch has already set
                                            ' it to Nothing.
                                            If rsTemp IsNot Nothing Then rsTemp.Close()
                                            rsTemp = Nothing

                                        Else

                                            ' The mobile side already knows the local room id, so
                                            ' only the link to the inspection needs checking.
                                            rumid = drÄ.Item("Rum-ID")

                                            sSQL = "SELECT * FROM Besiktningsrum WHERE [Rum-ID] = " & drÄ.Item("Rum-ID") & " AND [Bes-ID] = " & dr.Item("Bes-ID") & ";"
                                            rsTemp = New Recordset()
                                            rsTemp.Open(sSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                                            ' Inserts the link only if it is missing, the same way
                                            ' as the name-matched case.
                                            If rsTemp.EOF = True Then

                                                DalrorioMDI.connobj.Execute("INSERT INTO Besiktningsrum ([Bes-ID], [Rum-ID], utlåtande, notering, [SistaBesrum-ID]) VALUES (" & _
                                                                dr.Item("Bes-ID") & ", " & rumid & ", 0, '', 0)")

                                            End If
                                            rsTemp.Close()
                                            rsTemp = Nothing

                                        End If
                                    Catch ex As Exception
                                    End Try

                                    Try
                                        ' Maps the status text to a local rating: NULL gives -1,
                                        ' "Dåligt eller skadat skick" gives 2, "Godtagbart" gives
                                        ' 1 and "Gott" gives 0. For example, "Godtagbart" with the
                                        ' comment "fläck" sets utlåtande 1 and notering fläck. Any
                                        ' other text leaves the room row unchanged.
                                        If drÄ.Item("Status") Is DBNull.Value Then
                                            DalrorioMDI.connobj.Execute("UPDATE Besiktningsrum SET utlåtande = -1, notering = '" & sText & "' WHERE [Bes-ID] = " & dr.Item("Bes-ID") & " AND [Rum-ID] = " & rumid)

                                        Else

                                            If drÄ.Item("Status") = "Dåligt eller skadat skick" Then
                                                DalrorioMDI.connobj.Execute("UPDATE Besiktningsrum SET utlåtande = 2, notering = '" & sText & "' WHERE [Bes-ID] = " & dr.Item("Bes-ID") & " AND [Rum-ID] = " & rumid)
                                            End If
                                            If drÄ.Item("Status") = "Godtagbart" Then
                                                DalrorioMDI.connobj.Execute("UPDATE Besiktningsrum SET utlåtande = 1, notering = '" & sText & "' WHERE [Bes-ID] = " & dr.Item("Bes-ID") & " AND [Rum-ID] = " & rumid)
                                            End If
                                            If drÄ.Item("Status") = "Gott" Then
                                                DalrorioMDI.connobj.Execute("UPDATE Besiktningsrum SET utlåtande = 0, notering = '" & sText & "' WHERE [Bes-ID] = " & dr.Item("Bes-ID") & " AND [Rum-ID] = " & rumid)
                                            End If

                                        End If

                                    Catch ex As Exception

                                    End Try

                                    ' Hämta rumsdelarna
                                    sSQL = "SELECT Besiktningsrumsdelar.[Kund-ID], Besiktningsrumsdelar.[Besiktningsrum-ID], Besiktningsrumsdelar.[Besiktningsrumsdelar-ID], Besiktningsrumsdelar.Rumsdel" + _
                                           ", Besiktningsrumsdelar.Utrustning, Besiktningsrumsdelar.[Besiktningsstatus-ID], Besiktningsrumsdelar.Kommentar, Besiktningsrumsdelar.Utförd" & _
                                           ", Besiktningsrumsdelar.[Rumsdel-ID], Besiktningsstatus.Status, Besiktningsstatus.Ordning"
                                    ' Again a LEFT JOIN, so parts without a status still come
                                    ' through, with Status as NULL.
                                    sSQL += " FROM Besiktningsrumsdelar LEFT JOIN Besiktningsstatus ON Besiktningsrumsdelar.[Besiktningsstatus-ID] = Besiktningsstatus.[Besiktningsstatus-ID]"
                                    ' Parts are tied to the remote room through Besiktningsrum-ID,
                                    ' together with the customer id.
                                    sSQL += " WHERE (Besiktningsrumsdelar.[Kund-ID] = " & rs.Fields("mobilbesiktning_kundid").Value & ") AND (Besiktningsrumsdelar.[Besiktningsrum-ID] = " & drÄ.Item("Besiktningsrum-ID") & ")"
                                    ' A third reader on kon, opened while dr and drÄ are still
                                    ' open.
                                    drD = DalrorioMDI.ÖppnaSQLTabell(kon, sSQL)

                                    ' Each part is either equipment, when Utrustning = 1, or a
                                    ' room part. The two kinds are kept in the tables
                                    ' Besiktningsutrustning and Besiktningsrumsdelar.
                                    Do While drD.Read = True

                                        ' The comment handling is the same as for rooms: NULL or
                                        ' unreadable becomes empty, and quotes are doubled.
                                        sText = ""
                                        Try

                                            sText = drD.Item("Kommentar")
                                            If sText Is DBNull.Value Then sText = ""

                                        Catch ex As Exception

                                            sText = ""

                                        End Try
                                        sText = Replace(sText, "'", "''")

                                        ' rTyp ends up as either an Utrustning-ID or a Rumsdel-ID,
                                        ' depending on the kind of part.
                                        Dim rTyp As Long = 0
                                        ' -1 stays when there is no status or the text is unknown.
                                        ' For example, a NULL status stores utlåtande -1.
                                        Dim nUtlåtande As Integer = -1

                                        ' Uses the same text-to-number mapping as the room rating
                                        ' above.
                                        If drD.Item("Status") Is DBNull.Value = False Then

                                            If drD.Item("Status") = "Dåligt eller skadat skick" Then nUtlåtande = 2
                                            If drD.Item("Status") = "Godtagbart" Then nUtlåtande = 1
                                            If drD.Item("Status") = "Gott" Then nUtlåtande = 0

                                        End If

                                        Try

                                            ' A NULL Rumsdel-ID means the part must be matched by
                                            ' name.
                                            If drD.Item("Rumsdel-ID") Is DBNull.Value Then

                                                If drD.Item("Utrustning") = 1 Then

                                                    ' En utrustning
                                                    sSQL = "SELECT * FROM Utrustning WHERE Namn = '" & Replace(drD.Item("Rumsdel").ToString(), "'", "''") & "';"
                                                    rsTemp = New Recordset()
                                                    ' Equipment is matched by its exact name in the
                                                    ' Utrustning table.
                                                    rsTemp.Open(sSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                                                    ' The equipment name is unknown, so a row is created
                                                    ' with only Namn set, and its new Utrustning-ID is
                                                    ' read back after MoveLast.
                                                    If rsTemp.EOF = True Then

                                                        ' Utrustigen finns inte, och måste läggas till
                                                        rsTemp.AddNew()
                                                        rsTemp.Fields("Namn").Value = drD.Item("Rumsdel")
                                                        rsTemp.Update()

                                                        rsTemp.MoveLast()
                                                        rTyp = rsTemp.Fields("Utrustning-ID").Value
                                                    Else
                                                        rTyp = rsTemp.Fields("Utrustning-ID").Value
                                                    End If
                                                    rsTemp.Close()
                                                    rsTemp = Nothing

                                                    ' The link is keyed on inspection, equipment and
                                                    ' room together. The same equipment in two rooms
                                                    ' therefore gives two rows.
                                                    sSQL = "SELECT * FROM Besiktningsutrustning WHERE [Bes-ID] = " & dr.Item("Bes-ID") & _
                                                           " AND [Utrustning-ID] = " & rTyp & _
                                                           " AND [Rum-ID] = " & rumid & ";"
                                                    rsTemp = New Recordset()
                                                    rsTemp.Open(sSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                                                    ' Inserts the row when it is missing and updates it
                                                    ' otherwise, so a repeated fetch overwrites the
                                                    ' rating and note instead of adding rows.
                                                    If rsTemp.EOF = True Then

                                                        DalrorioMDI.connobj.Execute("INSERT INTO Besiktningsutrustning ([Bes-ID], [Utrustning-ID], [Rum-ID], utlåtande, notering, [SistaBesutr-ID]) VALUES (" & _
                                                                        dr.Item("Bes-ID") & ", " & rTyp & ", " & rumid & ", " & nUtlåtande & ", '" & sText & "', 0)")

                                                    Else

                                                        DalrorioMDI.connobj.Execute("UPDATE Besiktningsutrustning SET utlåtande = " & nUtlåtande & ", notering = '" & sText & "'" & _
                                                                        " WHERE  [Bes-ID] = " & dr.Item("Bes-ID") & " AND [Utrustning-ID] = " & rTyp & " AND [Rum-ID] = " & rumid)

                                                    End If
                                                    rsTemp.Close()
                                                    rsTemp = Nothing

                                                Else
                                                    ' En rumsdel
                                                    sSQL = "SELECT * FROM Rumsdelar WHERE Namn = '" & Replace(drD.Item("Rumsdel").ToString(), "'", "''") & "';"
                                                    rsTemp = New Recordset()
                                                    ' Room parts are matched by exact name in the
                                                    ' Rumsdelar table.
                                                    rsTemp.Open(sSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                                                    If rsTemp.EOF = True Then

                                                        ' Rumsdel finns inte, och måste läggas till
                                                        rsTemp.AddNew()
                                                        rsTemp.Fields("Namn").Value = drD.Item("Rumsdel")
                                                        ' The creation and change times are written as short
                                                        ' date plus short time text in the current culture.
                                                        ' SkapadAv and SenastÄndradAv are set to 0.
                                                        rsTemp.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                                                        rsTemp.Fields("SkapadAv").Value = 0
                                                        rsTemp.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                                                        rsTemp.Fields("SenastÄndradAv").Value = 0
                                                        rsTemp.Update()

                                                        rsTemp.MoveLast()
                                                        rTyp = rsTemp.Fields("Rumsdel-ID").Value
                                                    Else
                                                        rTyp = rsTemp.Fields("Rumsdel-ID").Value
                                                    End If
                                                    rsTemp.Close()
                                                    rsTemp = Nothing

                                                    ' The same insert-or-update as for equipment, keyed
                                                    ' on inspection, room part and room.
                                                    sSQL = "SELECT * FROM Besiktningsrumsdelar WHERE [Bes-ID] = " & dr.Item("Bes-ID") & _
                                                           " AND [Rumsdel-ID] = " & rTyp & " AND [Rum-ID] = " & rumid & ";"
                                                    rsTemp = New Recordset()
                                                    rsTemp.Open(sSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                                                    If rsTemp.EOF = True Then

                                                        DalrorioMDI.connobj.Execute("INSERT INTO Besiktningsrumsdelar ([Bes-ID], [Rumsdel-ID], [Rum-ID], utlåtande, notering, [SistaBesutr-ID]) VALUES (" & _
                                                                        dr.Item("Bes-ID") & ", " & rTyp & ", " & rumid & ", " & nUtlåtande & ", '" & sText & "', 0)")

                                                    Else

                                                        DalrorioMDI.connobj.Execute("UPDATE Besiktningsrumsdelar SET utlåtande = " & nUtlåtande & ", notering = '" & sText & "'" & _
                                                                        " WHERE  [Bes-ID] = " & dr.Item("Bes-ID") & " AND [Rumsdel-ID] = " & rTyp & " AND [Rum-ID] = " & rumid)

                                                    End If
                                                    rsTemp.Close()
                                                    rsTemp = Nothing

                                                End If
                                            Else
                                                ' En rumsdel som kan finnas

                                                If drD.Item("Rumsdel-ID") = 0 Then

                                                    ' A Rumsdel-ID of 0 is handled exactly like a NULL
                                                    ' Rumsdel-ID: the part is matched by name and
                                                    ' created if missing.
                                                    If drD.Item("Utrustning") = 1 Then

                                                        ' Kan finnas i utrustningar eller kan inte finnas (ska i så fall läggas till)
                                                        sSQL = "SELECT * FROM Utrustning WHERE Namn = '" & Replace(drD.Item("Rumsdel").ToString(), "'", "''") & "';"
                                                        rsTemp = New Recordset()
                                                        rsTemp.Open(sSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                                                        If rsTemp.EOF = True Then

                                                            ' Utrustningen finns inte, och måste läggas till
                                                            rsTemp.AddNew()
                                                            rsTemp.Fields("Namn").Value = drD.Item("Rumsdel")
                                                            rsTemp.Update()

                                                            rsTemp.MoveLast()
                                                            rTyp = rsTemp.Fields("Utrustning-ID").Value
                                                        Else
                                                            rTyp = rsTemp.Fields("Utrustning-ID").Value
                                                        End If
                                                        rsTemp.Close()
                                                        rsTemp = Nothing

                                                        ' The equipment link is inserted or updated, keyed
                                                        ' the same way as in the NULL case.
                                                        sSQL = "SELECT * FROM Besiktningsutrustning WHERE [Bes-ID] = " & dr.Item("Bes-ID") & _
                                                               " AND [Utrustning-ID] = " & rTyp & _
                                                               " AND [Rum-ID] = " & rumid & ";"
                                                        rsTemp = New Recordset()
                                                        rsTemp.Open(sSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                                                        If rsTemp.EOF = True Then

                                                            DalrorioMDI.connobj.Execute("INSERT INTO Besiktningsutrustning ([Bes-ID], [Utrustning-ID], [Rum-ID], utlåtande, notering, [SistaBesutr-ID]) VALUES (" & _
                                                                            dr.Item("Bes-ID") & ", " & rTyp & ", " & rumid & ", " & nUtlåtande & ", '" & sText & "', 0)")

                                                        Else

                                                            DalrorioMDI.connobj.Execute("UPDATE Besiktningsutrustning SET  utlåtande = " & nUtlåtande & ", notering = '" & sText & "'" & _
                                                                            " WHERE  [Bes-ID] = " & dr.Item("Bes-ID") & " AND [Utrustning-ID] = " & rTyp & " AND [Rum-ID] = " & rumid)

                                                        End If
                                                        rsTemp.Close()
                                                        rsTemp = Nothing

                                                    Else
                                                        sSQL = "SELECT * FROM Rumsdelar WHERE Namn = '" & Replace(drD.Item("Rumsdel").ToString(), "'", "''") & "';"
                                                        rsTemp = New Recordset()
                                                        rsTemp.Open(sSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                                                        If rsTemp.EOF = True Then

                                                            ' Rumsdel finns inte, och måste läggas till
                                                            rsTemp.AddNew()
                                                            rsTemp.Fields("Namn").Value = drD.Item("Rumsdel")
                                                            rsTemp.Fields("SkapadNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                                                            rsTemp.Fields("SkapadAv").Value = 0
                                                            rsTemp.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                                                            rsTemp.Fields("SenastÄndradAv").Value = 0
                                                            rsTemp.Update()

                                                            rsTemp.MoveLast()
                                                            rTyp = rsTemp.Fields("Rumsdel-ID").Value
                                                        Else
                                                            rTyp = rsTemp.Fields("Rumsdel-ID").Value
                                                        End If
                                                        rsTemp.Close()
                                                        rsTemp = Nothing

                                                        ' The room part link is inserted or updated, keyed
                                                        ' the same way as in the NULL case.
                                                        sSQL = "SELECT * FROM Besiktningsrumsdelar WHERE [Bes-ID] = " & dr.Item("Bes-ID") & _
                                                               " AND [Rumsdel-ID] = " & rTyp & " AND [Rum-ID] = " & rumid & ";"
                                                        rsTemp = New Recordset()
                                                        rsTemp.Open(sSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                                                        If rsTemp.EOF = True Then

                                                            DalrorioMDI.connobj.Execute("INSERT INTO Besiktningsrumsdelar ([Bes-ID], [Rumsdel-ID], [Rum-ID], utlåtande, notering, [SistaBesutr-ID]) VALUES (" & _
                                                                            dr.Item("Bes-ID") & ", " & rTyp & ", " & rumid & ", " & nUtlåtande & ", '" & sText & "', 0)")

                                                        Else

                                                            DalrorioMDI.connobj.Execute("UPDATE Besiktningsrumsdelar SET  utlåtande = " & nUtlåtande & ", notering = '" & sText & "'" & _
                                                                            " WHERE  [Bes-ID] = " & dr.Item("Bes-ID") & " AND [Rumsdel-ID] = " & rTyp & " AND [Rum-ID] = " & rumid)

                                                        End If
                                                        rsTemp.Close()
                                                        rsTemp = Nothing

                                                    End If
                                                Else

                                                    ' A nonzero id from the mobile side is used
                                                    ' directly, as an Utrustning-ID or a Rumsdel-ID,
                                                    ' with no name lookup.
                                                    rTyp = drD.Item("Rumsdel-ID")

                                                    If drD.Item("Utrustning") = 1 Then

                                                        sSQL = "SELECT * FROM Besiktningsutrustning WHERE [Bes-ID] = " & dr.Item("Bes-ID") & _
                                                               " AND [Utrustning-ID] = " & rTyp & _
                                                               " AND [Rum-ID] = " & rumid & ";"
                                                        rsTemp = New Recordset()
                                                        rsTemp.Open(sSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                                                        If rsTemp.EOF = True Then

                                                            ' In this branch a new equipment row is inserted
                                                            ' with utlåtande 0, while an existing row below is
                                                            ' updated with nUtlåtande.
                                                            DalrorioMDI.connobj.Execute("INSERT INTO Besiktningsutrustning ([Bes-ID], [Utrustning-ID], [Rum-ID], utlåtande, notering, [SistaBesutr-ID]) VALUES (" & _
                                                                            dr.Item("Bes-ID") & ", " & rTyp & ", " & rumid & ", 0, '" & sText & "', 0)")

                                                        Else

                                                            DalrorioMDI.connobj.Execute("UPDATE Besiktningsutrustning SET  utlåtande = " & nUtlåtande & ", notering = '" & sText & "'" & _
                                                                            " WHERE  [Bes-ID] = " & dr.Item("Bes-ID") & " AND [Utrustning-ID] = " & rTyp & " AND [Rum-ID] = " & rumid)

                                                        End If
                                                        rsTemp.Close()
                                                        rsTemp = Nothing

                                                    Else
                                                        ' The same insert-or-update for room parts, using
                                                        ' the given id directly.
                                                        sSQL = "SELECT * FROM Besiktningsrumsdelar WHERE [Bes-ID] = " & dr.Item("Bes-ID") & _
                                                               " AND [Rumsdel-ID] = " & rTyp & " AND [Rum-ID] = " & rumid & ";"
                                                        rsTemp = New Recordset()
                                                        rsTemp.Open(sSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                                                        If rsTemp.EOF = True Then

                                                            DalrorioMDI.connobj.Execute("INSERT INTO Besiktningsrumsdelar ([Bes-ID], [Rumsdel-ID], [Rum-ID], utlåtande, notering, [SistaBesutr-ID]) VALUES (" & _
                                                                            dr.Item("Bes-ID") & ", " & rTyp & ", " & rumid & ", " & nUtlåtande & ", '" & sText & "', 0)")

                                                        Else

                                                            DalrorioMDI.connobj.Execute("UPDATE Besiktningsrumsdelar SET  utlåtande = " & nUtlåtande & ", notering = '" & sText & "'" & _
                                                                            " WHERE  [Bes-ID] = " & dr.Item("Bes-ID") & " AND [Rumsdel-ID] = " & rTyp & " AND [Rum-ID] = " & rumid)

                                                        End If
                                                        rsTemp.Close()
                                                        rsTemp = Nothing

                                                    End If


                                                End If

                                            End If
                                        Catch ex As Exception
                                            ' Only this part is abandoned. The message shows the
                                            ' exception text, and the loop goes on with the next
                                            ' part.
                                            MsgBox("En rumsdel kunde inte sparas." + API_NL + API_NL + ex.Message, MsgBoxStyle.Information, "Fel")
                                        End Try

                                    Loop
                                    ' Must be closed before drD is reused below for the picture
                                    ' query.
                                    drD.Close()
                                    drD.Dispose()

                                    ' Kolla alla bilder vid rummet
                                    Dim benbildid As Long = 0 ' Bildens ID
                                    ' Stored as SkapadAv on the picture link. It stays 0 when no
                                    ' user is logged in.
                                    Dim benanvid As Long = 0 ' Inloggad användares ID
                                    ' The full local target path of the picture file, built from
                                    ' the database folder and the picture name.
                                    Dim bensökväg As String = "" ' Sökvägen (väljs då det ska läsas och skrivas)

                                    ' Pictures belong to the remote room, selected by customer id
                                    ' and Besiktningsrum-ID.
                                    sSQL = "SELECT * FROM Besiktningsbilder WHERE ([Kund-ID] = " & rs.Fields("mobilbesiktning_kundid").Value & ") AND ([Besiktningsrum-ID] = " & _
                                            drÄ.Item("Besiktningsrum-ID") & ")"
                                    drD = DalrorioMDI.ÖppnaSQLTabell(kon, sSQL)

                                    ' Each picture needs the local Besrum-ID of its room before it
                                    ' can be linked.
                                    Do While drD.Read = True

                                        ' Vilket rum tillhör bilden
                                        rsid = 0
                                        ' Looks up the link row created or found above for this
                                        ' inspection and room. If none exists, rsid stays 0 and
                                        ' the picture is skipped.
                                        sSQL = "SELECT [Besrum-ID] FROM Besiktningsrum WHERE [Bes-ID] = " & dr.Item("Bes-ID") & " AND [Rum-ID] = " & rumid & ";"
                                        rsTemp = New Recordset()
                                        rsTemp.Open(sSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                        ' Only pictures that have a local room link and are
                                        ' flagged as new (nybild = 1) are added.
                                        If rsTemp.EOF = False Then

                                            rsid = rsTemp.Fields("Besrum-ID").Value

                                        Else
                                            ' Rummet finns inte
                                        End If
                                        rsTemp.Close()
                                        rsTemp = Nothing

                                        ' Är bilden ny?
                                        If rsid > 0 And drD.Item("nybild") = 1 Then

                                            ' Skall bilden läggas till!

                                            Try


#Region "Allt klart - kör ingreppet med att hämta en bild (och lägga till bildobjektet)"

                                                ' Reset per picture, so the cleanup further down
                                                ' never acts on the id of an earlier picture.
                                                benbildid = 0
                                                sText = drD.Item("sökväg")
                                                ' The file name is appended to the local Bilder
                                                ' folder under the database path.
                                                bensökväg = DalrorioMDI.progsetting.databaspath + "\Bilder\" & drD.Item("bildnamn")
                                                ' Leaves the Try, and skips this picture, when the
                                                ' name resolves outside the Bilder folder, for
                                                ' example a name containing ..\.
                                                If Not LiggerIMapp(bensökväg, DalrorioMDI.progsetting.databaspath + "\Bilder") Then Exit Try

                                                ' Bygg upp namnet till lokal fil
                                                ' Läs in från sökvägen. Kopiera bildfilen till lokal fil i Dalrorio\Bilder
                                                ' Spara namnet på bilden i Bilder.Namn och Bilder.Bild
                                                ' Hitta fram namnet i tabellen
                                                ' Skriv in i BesiktningsrumBilder sedan i BesiktningsrumBilder, Besrum-ID, Bild-ID
                                                sSQL = "SELECT * FROM Bilder;"
                                                ' The table is opened only to add a row. No existing
                                                ' picture rows are read.
                                                rsTemp = New Recordset
                                                rsTemp.Open(sSQL, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                                                rsTemp.AddNew()

                                                rsTemp.Fields("Namn").Value = drD.Item("bildnamn")
                                                ' Both Namn and Bild are set to the file name.
                                                rsTemp.Fields("Bild").Value = drD.Item("bildnamn")

                                                rsTemp.Update()
                                                ' The new Bild-ID is read straight after Update,
                                                ' while the cursor is still on the added row.
                                                benbildid = rsTemp.Fields("Bild-ID").Value

                                                rsTemp.Close()
                                                rsTemp = Nothing

                                                ' The link row and the file download are only
                                                ' attempted when a Bild-ID came back.
                                                If benbildid > 0 Then

                                                    benanvid = 0
                                                    If Not (DalrorioMDI.progsetting.CurrentUser Is Nothing) Then
                                                        benanvid = DalrorioMDI.progsetting.CurrentUser.ID
                                                    End If

                                                    ' Bilden har lagts till - lägg till bildobjektet samt länkreferensen mellan rum och bild
                                                    DalrorioMDI.connobj.Execute("INSERT INTO BesiktningsrumBilder ([Besrum-ID], [Bild-ID], Skapad, SkapadAv) VALUES (" & rsid & ", " & benbildid & ", '" & _
                                                                    Now.ToShortDateString & "', " & benanvid.ToString & ")")

                                                    ' When Getfile returns False, both the link row and
                                                    ' the Bilder row just added are deleted. This keeps
                                                    ' the local database from pointing at a picture
                                                    ' whose file was never written.
                                                    Dim b As Boolean = Getfile(drD.Item("bildnamn"), rs.Fields("mobilbesiktning_kundid").Value, bensökväg)
                                                    If b = True Then
                                                    Else
                                                        DalrorioMDI.connobj.Execute("DELETE FROM BesiktningsrumBilder WHERE [Bild-ID] = " & benbildid)
                                                        DalrorioMDI.connobj.Execute("DELETE FROM Bilder WHERE [Bild-ID] = " & benbildid)
                                                    End If

                                                End If

#End Region ' Allt klart - kör ingreppet med att hämta en bild (och lägga till bildobjektet)

                                            Catch ex As Exception

                                            End Try

                                        End If

                                    Loop
                                    ' Closes the picture reader before the next room reuses drD.
                                    drD.Close()
                                    drD.Dispose()

                                Loop
                                ' Closes the room reader before the final update, which runs on
                                ' kon while dr is still open.
                                drÄ.Close()
                                drÄ.Dispose()

                                ' After all rooms of an inspection are processed, the remote row
                                ' is marked as fetched and its changed flag is cleared, so the
                                ' query above will not return it again.
                                Dim rskom As SqlCommand = kon.CreateCommand
                                rskom.CommandText = "UPDATE Besiktningar SET Hämtad = 1, UppdateradIMobil = 0 WHERE [Besiktnings-ID] = " & dr.Item("Besiktnings-ID")
                                Try
                                    ' A failure here is ignored. The flag then stays set, and the
                                    ' inspection is fetched and merged again on the next run.
                                    rskom.ExecuteNonQuery()
                                Catch ex As Exception
                                End Try

                            Loop

                        End If
                        ' Closed after the last inspection of this owner.
                        dr.Close()
                        dr.Dispose()

                    End If

                Catch ex As Exception

                    ÄFel = True
                    ' Shown for any exception in this owner's block, including exceptions from the
                    ' merge steps. The loop then moves on to the next owner.
                    MsgBox("Kundnumret/lösenordet fungerade inte." + API_NL + API_NL + _
                           "Detta kan bero på att Ni angivit fel kundnummer/lösenord eller att kundnumret inte är upplagt ännu.", MsgBoxStyle.Information, "Fel")

                End Try

            Catch ex As Exception

            End Try
            ' Sits outside both Try blocks, so the loop always advances, even after an owner
            ' fails.
            rs.MoveNext()
        Loop
        ' All owners are done, so both the local recordset and the remote connection are released.
        rs.Close()
        rs = Nothing
        ' Closing kon here also ends the remote connection opened at the start.
        kon.Close()
        kon.Dispose()

#End Region ' Allt klart - nu hämtas besiktningar

#Region "Avslutning"

        ' Finns antalet hämtat
        If nMängdHämtat > 0 Then
            ' Reports the number of inspections handled, counted across all owners.
            MsgBox(nMängdHämtat & " besiktningar fanns att laddades ner.", MsgBoxStyle.Information, "Klart")
        Else
            MsgBox("Inga besiktningar fanns att laddades ner.", MsgBoxStyle.Information, "Klart")
        End If

#End Region ' Avslutning

        ' Reached after every owner has been walked, whatever individual rows failed.
        HämtaMobilBesiktningar = True
        Exit Function

    End Function

    ''' <summary>
    ''' Both paths are normalized with GetFullPath, and exactly one separator is put after the
    ''' folder before the prefix test. Example: folder C:\Data\Bilder accepts C:\Data\Bilder\a.jpg
    ''' but rejects C:\Data\Bilder2\a.jpg and C:\Data\Bilder\..\x.jpg, which resolves to
    ''' C:\Data\x.jpg. The comparison ignores case. An invalid path makes GetFullPath throw, and at
    ''' the call site that exception lands in the surrounding Catch.
    ''' </summary>
    Private Shared Function LiggerIMapp(ByVal sökväg As String, ByVal mapp As String) As Boolean
        Dim basMapp As String = Path.GetFullPath(mapp).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        Return Path.GetFullPath(sökväg).StartsWith(basMapp, StringComparison.OrdinalIgnoreCase)
    End Function

End Class
