' Loads inspections and fault reports from the database into the shared in-memory collections
' Database_Besiktningar and Database_felcoll. Läsbesiktningar reads every inspection room, room
' part and equipment row into temporary collections and links room and room-part rows to their
' earlier counterparts. It then reads the inspections themselves and gives each one its images,
' its actions and the rows whose Bes-ID matches its id. Läsfelanmälningar reads fault reports
' through ADODB, or hands off to LäsSQLfelanmälningar when progsetting.SQL is set, which reads the
' same query through SqlClient. Every reference is resolved through lookup collections such as
' Database_rumstyper, Database_hocoll, Database_bildcoll and Database_åtgärdscoll, so those must
' be filled before either loader runs.
Imports ADODB
Imports MaxTextBox
Imports System.Drawing.Text
Imports nsAvisering
Imports cl_skapa
Imports DevExpress.XtraLayout
Imports cl_teknik
Imports System.Net.Mail


Partial Public Class DalrorioMDI
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Shared SqlClient connection that LäsSQLfelanmälningar passes to ÖppnaSQLTabell for both the
    ''' fault report query and the per-report image queries.
    ''' </summary>
    Public Shared sqlconnobj As System.Data.SqlClient.SqlConnection

    ''' <summary>
    ''' Rebuilds Database_Besiktningar from scratch in two phases: first all child rows of every
    ''' inspection, then the inspections, each picking its children out of the preloaded collections
    ''' by Bes-ID.
    ''' </summary>
    Public Shared Sub Läsbesiktningar(Optional id As Long = 0)
        Dim tempbes As cl_teknik.besiktning
        Dim strsql As String = ""
        Dim objRst As ADODB.Recordset
        Dim tempbesrum As cl_teknik.besrum
        ' Holds room rows for all inspections at once, so that the second pass can resolve
        ' SistaBesrum-ID against any of them and each inspection can later select its own rows.
        Dim tempbesrummorötenrumCollection As cl_teknik.BesrumCollection = New cl_teknik.BesrumCollection
        strsql = "SELECT * FROM Besiktningsrum;"
        objRst = New ADODB.RecordsetClass
        objRst.Open(strsql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While Not objRst.EOF
            tempbesrum = New cl_teknik.besrum
            ' Rum-ID is resolved to an object through Database_rumstyper, so room types must
            ' already be loaded.
            tempbesrum.rum = Database_rumstyper.GetObjektFromID(objRst.Fields("Rum-ID").Value)
            tempbesrum.id = objRst.Fields("Besrum-ID").Value
            tempbesrum.besid = objRst.Fields("Bes-ID").Value
            tempbesrum.notering = objRst.Fields("Notering").Value
            tempbesrum.nyttutlåtande = objRst.Fields("utlåtande").Value
            ' Left empty here because the earlier row it points to may not have been read yet; the
            ' pass starting at the next query fills it in once every row exists.
            tempbesrum.sistautlåtande = Nothing
            tempbesrummorötenrumCollection.Add(tempbesrum)
            objRst.MoveNext()
        Loop
        objRst.Close()

        ' Linking pass: only rows that reference an earlier room judgment are read. For example, a
        ' row with Besrum-ID 12 and SistaBesrum-ID 5 gets the object built for row 5 as its
        ' sistautlåtande.
        strsql = "SELECT * FROM Besiktningsrum WHERE [SistaBesrum-ID] <> 0;"
        objRst = New ADODB.RecordsetClass
        objRst.Open(strsql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While Not objRst.EOF
            tempbesrum = tempbesrummorötenrumCollection.GetObjektFromID(objRst.Fields("Besrum-ID").Value)
            Dim temp As cl_teknik.besrum = tempbesrummorötenrumCollection.GetObjektFromID(objRst.Fields("SistaBesrum-ID").Value)
            ' Stores the whole earlier besrum object, so its notering and nyttutlåtande can be
            ' reached from the newer row.
            tempbesrum.sistautlåtande = temp
            objRst.MoveNext()
        Loop
        objRst.Close()
        objRst = Nothing
        Dim tempbesrumsdel As cl_teknik.besrumsdel
        Dim tempbesrumsdelcollection As cl_teknik.besrumsdelcollection = New cl_teknik.besrumsdelcollection
        strsql = "SELECT * FROM Besiktningsrumsdelar;"
        objRst = New ADODB.RecordsetClass
        objRst.Open(strsql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While Not objRst.EOF
            tempbesrumsdel = New cl_teknik.besrumsdel
            ' Room-part rows carry both the room type and the specific room part, resolved through
            ' Database_rumstyper and Database_rumsdelar.
            tempbesrumsdel.rum = Database_rumstyper.GetObjektFromID(objRst.Fields("Rum-ID").Value)
            tempbesrumsdel.rumsdel = Database_rumsdelar.GetObjektFromID(objRst.Fields("Rumsdel-ID").Value)
            tempbesrumsdel.id = objRst.Fields("Besrumsdel-ID").Value
            tempbesrumsdel.besid = objRst.Fields("Bes-ID").Value
            tempbesrumsdel.notering = objRst.Fields("Notering").Value
            tempbesrumsdel.nyttutlåtande = objRst.Fields("utlåtande").Value
            ' As with rooms, the previous judgment is attached only in the linking pass further
            ' down, after all room parts are in tempbesrumsdelcollection.
            tempbesrumsdel.sistautlåtande = Nothing
            tempbesrumsdelcollection.Add(tempbesrumsdel)
            objRst.MoveNext()
        Loop
        objRst.Close()
        objRst = Nothing

        Dim temp2 As cl_teknik.besrumsdel
        Dim tempbesutr As cl_teknik.besutr = Nothing
        ' Equipment rows are collected the same way, but this method has no linking pass for them,
        ' so their sistautlåtande remains Nothing.
        Dim tempbesutrcollection As cl_teknik.besutrcollection = New cl_teknik.besutrcollection
        strsql = "SELECT * FROM Besiktningsutrustning;"
        objRst = New ADODB.RecordsetClass
        objRst.Open(strsql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While Not objRst.EOF
            tempbesutr = New cl_teknik.besutr
            tempbesutr.rum = Database_rumstyper.GetObjektFromID(objRst.Fields("Rum-ID").Value)
            ' Equipment is resolved through Database_Utrustning, which must be loaded before this
            ' method runs.
            tempbesutr.utrustning = Database_Utrustning.GetObjektFromID(objRst.Fields("Utrustning-ID").Value)
            tempbesutr.id = objRst.Fields("Besutr-ID").Value
            tempbesutr.notering = objRst.Fields("Notering").Value
            tempbesutr.nyttutlåtande = objRst.Fields("utlåtande").Value
            tempbesutr.sistautlåtande = Nothing
            tempbesutr.besid = objRst.Fields("Bes-ID").Value

            tempbesutrcollection.Add(tempbesutr)
            objRst.MoveNext()
        Loop
        objRst.Close()
        objRst = Nothing

        ' Linking pass for room parts, mirroring the one for rooms: each row with a nonzero
        ' SistaBesrumsdel-ID points to the room-part object with that id.
        strsql = "SELECT * FROM Besiktningsrumsdelar WHERE [SistaBesrumsdel-ID] <> 0;"
        objRst = New ADODB.RecordsetClass
        objRst.Open(strsql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While Not objRst.EOF
            tempbesrumsdel = tempbesrumsdelcollection.GetObjektFromID(objRst.Fields("Besrumsdel-ID").Value)
            temp2 = tempbesrumsdelcollection.GetObjektFromID(objRst.Fields("SistaBesrumsdel-ID").Value)
            tempbesrumsdel.sistautlåtande = temp2
            objRst.MoveNext()
        Loop
        objRst.Close()
        objRst = Nothing


        ' The shared collection is replaced at once and then filled inspection by inspection, so
        ' code reading it during the load sees a partial list.
        Database_Besiktningar = New cl_teknik.BesiktningCollection
        Dim objRst2 As ADODB.Recordset
        Dim tempbild As cl_teknik.bild
        ' With a logged-in user, only inspections of rental objects are returned whose property
        ' owner has an AnvÅtkomst row for that user with Åtkomst = -1. The result is ordered by
        ' Datum, so the collection ends up in date order.
        If Not (progsetting.CurrentUser Is Nothing) Then
            strsql = "SELECT Besiktning.*, AnvÅtkomst.[Användar-ID], AnvÅtkomst.Åtkomst"
            strsql = strsql + " FROM ((Besiktning INNER JOIN Hyresobjekt ON Besiktning.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]) INNER JOIN AnvÅtkomst ON Fastigheter.[Fastighetsägare-ID] = AnvÅtkomst.[Fastighetsägare-ID]"
            strsql = strsql + " WHERE (((AnvÅtkomst.[Användar-ID])=" & progsetting.CurrentUser.ID & ") AND ((AnvÅtkomst.Åtkomst)=-1)) ORDER BY Datum;"
        Else
            ' Without a current user there is no access filter and every inspection is loaded.
            strsql = "SELECT * FROM Besiktning ORDER BY Datum;"
        End If
        objRst = New ADODB.RecordsetClass
        objRst.Open(strsql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While Not objRst.EOF
            tempbes = New cl_teknik.besiktning
            tempbes.id = objRst.Fields("Bes-ID").Value
            ' The rental object comes from Database_hocoll, which therefore has to be loaded
            ' first.
            tempbes.ho = Database_hocoll.GetObjektFromID(objRst.Fields("Hyresobjekt-ID").Value)
            tempbes.datum = objRst.Fields("Datum").Value
            tempbes.hg1 = objRst.Fields("HG1").Value
            tempbes.hg1närvarande = objRst.Fields("hg1närvarande").Value
            tempbes.hg2 = ""
            tempbes.hg2närvarande = False
            ' The second tenant is optional: when HG2 is null the defaults "" and False set above
            ' remain, and hg2närvarande is read only when HG2 has a value.
            If objRst.Fields("HG2").Value IsNot DBNull.Value Then
                tempbes.hg2 = objRst.Fields("HG2").Value
                tempbes.hg2närvarande = objRst.Fields("hg2närvarande").Value
            End If

            ' The Utförd column holds text; any non-empty value marks the inspection as done, and
            ' "" leaves Utförd False.
            tempbes.utfördnär = objRst.Fields("Utförd").Value
            tempbes.Utförd = False
            If Not (tempbes.utfördnär = "") Then tempbes.Utförd = True
            tempbes.möblerat = objRst.Fields("Möblerat").Value
            tempbes.städat = objRst.Fields("städat").Value
            tempbes.skapadav = objRst.Fields("Skapadav").Value
            tempbes.skapadnär = objRst.Fields("Skapad").Value
            tempbes.ansvarig_användare = Nothing
            ' Values of zero or below in ansvarig_användare mean that no responsible user is
            ' assigned, and the field stays Nothing; ansvarig_extern follows the same rule for
            ' external contacts.
            If objRst.Fields("ansvarig_användare").Value > 0 Then tempbes.ansvarig_användare = Database_Usercol.GetObjektFromID(objRst.Fields("ansvarig_användare").Value)
            tempbes.ansvarig_extern = Nothing
            If objRst.Fields("ansvarig_extern").Value > 0 Then tempbes.ansvarig_extern = Database_extkontcoll.GetObjektFromID(objRst.Fields("ansvarig_extern").Value)
            ' All four child collections start empty, so an inspection with no matching rows still
            ' has usable collections rather than Nothing.
            tempbes.besrum = New cl_teknik.BesrumCollection
            tempbes.besrumsdelar = New cl_teknik.besrumsdelcollection
            tempbes.besutrustning = New cl_teknik.besutrcollection
            tempbes.åtgärder = New cl_teknik.ÅtgColl


            Dim tempbildco As cl_teknik.BildCollection = New cl_teknik.BildCollection

            ' A separate image query runs for each inspection; image ids that Database_bildcoll
            ' cannot resolve are skipped at the check below.
            strsql = "SELECT * FROM Besbilder WHERE [Bes-ID] = " & tempbes.id & ";"
            objRst2 = New ADODB.RecordsetClass
            objRst2.Open(strsql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While Not objRst2.EOF
                tempbild = Database_bildcoll.GetObjektFromID(objRst2.Fields("Bild-ID").Value)
                If Not (tempbild Is Nothing) Then tempbildco.Add(tempbild)
                objRst2.MoveNext()
            Loop
            objRst2.Close()
            tempbes.bilder = tempbildco

            ' Actions are matched by scanning all of Database_åtgärdscoll for each inspection
            ' through åtg.besiktning, so the work grows with inspections times actions, and
            ' actions with no inspection are ignored.
            For Each åtg As cl_teknik.Åtg In Database_åtgärdscoll
                If Not (åtg.besiktning Is Nothing) Then
                    If åtg.besiktning.id = tempbes.id Then tempbes.åtgärder.Add(åtg)
                End If
            Next

            ' Rows are added by reference, so an inspection shares the same besrum objects that
            ' sistautlåtande links point to. Each row lands only in the inspection whose id equals
            ' its besid.
            For Each rum As cl_teknik.besrum In tempbesrummorötenrumCollection
                If rum.besid = tempbes.id Then
                    If tempbes.besrum Is Nothing Then tempbes.besrum = New cl_teknik.BesrumCollection
                    tempbes.besrum.Add(rum)
                End If
            Next

            ' Room parts are distributed by Bes-ID in the same way as rooms.
            For Each rumsdel As cl_teknik.besrumsdel In tempbesrumsdelcollection
                If rumsdel.besid = tempbes.id Then
                    If tempbes.besrumsdelar Is Nothing Then tempbes.besrumsdelar = New cl_teknik.besrumsdelcollection
                    tempbes.besrumsdelar.Add(rumsdel)
                End If
            Next

            ' Equipment rows are distributed by Bes-ID in the same way.
            For Each utr As cl_teknik.besutr In tempbesutrcollection
                If utr.besid = tempbes.id Then
                    If tempbes.besutrustning Is Nothing Then tempbes.besutrustning = New cl_teknik.besutrcollection
                    tempbes.besutrustning.Add(utr)
                End If
            Next

            Database_Besiktningar.Add(tempbes)
            objRst.MoveNext()
        Loop
        objRst.Close()
        objRst = Nothing
    End Sub
    ''' <summary>
    ''' SqlClient counterpart of the ADODB path in Läsfelanmälningar; it runs the same query and
    ''' builds the same fields, and it is reached from there when progsetting.SQL is set.
    ''' </summary>
    Public Shared Sub LäsSQLfelanmälningar()
        Dim sqlobj As System.Data.SqlClient.SqlDataReader
        Dim sqlobjbild As System.Data.SqlClient.SqlDataReader
        Dim strsql = ""
        Dim objrst2 As ADODB.Recordset
        Dim tempfel As cl_teknik.fel
        Dim felobjrst As ADODB.Recordset
        Dim bildcoll As cl_teknik.BildCollection
        Dim tempbild As cl_teknik.bild
        Dim felcollection As New cl_teknik.FelCollection
        Dim vbcrrlf As String = vbCrLf
        strsql = "SELECT Felanmälningar.*, Hyresobjekt.[HyresObjekt-ID] AS Hoid, Fastigheter.[Fastighets-ID] AS Faid"
        ' Left joins keep fault reports that have no rental object or property; Hoid and Faid then
        ' come back null and decide below whether the report is kept.
        strsql = strsql & " FROM (Felanmälningar LEFT JOIN Hyresobjekt ON Felanmälningar.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) LEFT JOIN Fastigheter ON Felanmälningar.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
        strsql = strsql & " ORDER BY Felanmälningar.Skapad DESC;"
        sqlobj = ÖppnaSQLTabell(sqlconnobj, strsql)
        ' Try/Finally closes and disposes the main reader even if a field conversion throws
        ' partway through the rows.
        Try
        Do While sqlobj.Read()
            tempfel = New cl_teknik.fel
            tempfel.felid = sqlobj("Fel-ID")
            tempfel.löpnr = sqlobj("Löpnr")
            tempfel.användnyckel = sqlobj("Användnyckel")
            tempfel.extracheckboxtext = ""
            ' Nullable text columns default to "" so that later code never receives DBNull in
            ' extracheckboxtext, epost or utförd.
            If Not sqlobj("Extracheckboxtext") Is DBNull.Value Then tempfel.extracheckboxtext = sqlobj("Extracheckboxtext")
            tempfel.beskrivning = sqlobj("Beskrivning")
            tempfel.epost = ""
            If Not sqlobj("epost") Is DBNull.Value Then tempfel.epost = sqlobj("epost")
            tempfel.villhaepost = sqlobj("villhaepost")
            tempfel.mobil = sqlobj("Mobil")
            tempfel.namn = sqlobj("Namn")
            tempfel.telefon = sqlobj("Telefon")
            tempfel.skapad = sqlobj("Skapad")
            tempfel.utförd = ""
            If Not sqlobj("Utförd") Is DBNull.Value Then tempfel.utförd = sqlobj("Utförd")
            tempfel.avslutad = sqlobj("Avslutad")
            tempfel.hyresobjekt = Nothing
            tempfel.fast = Nothing
            tempfel.Ansvarig_Extern = Nothing
            tempfel.Ansvarig_User = Nothing
            ' Responsible external contact and user are resolved only when the column is not null;
            ' otherwise both stay Nothing from the lines above.
            If Not sqlobj("Ansvarig_Extern") Is DBNull.Value Then tempfel.Ansvarig_Extern = Database_extkontcoll.GetObjektFromID(sqlobj("Ansvarig_Extern"))
            If Not sqlobj("Ansvarig_Användare") Is DBNull.Value Then tempfel.Ansvarig_User = Database_Usercol.GetObjektFromID(sqlobj("Ansvarig_Användare"))
            If Not sqlobj("Hoid") Is DBNull.Value Then tempfel.hyresobjekt = Database_hocoll.GetObjektFromID(sqlobj("Hoid"))
            If Not sqlobj("Faid") Is DBNull.Value Then tempfel.fast = Database_fastcoll.GetObjektFromID(sqlobj("Faid"))
            ' Only reports whose rental object or property resolves to an object are kept. For
            ' example, a report with both Hoid and Faid null is dropped, with no images or actions
            ' read for it.
            If ((Not (tempfel.hyresobjekt Is Nothing)) Or (Not (tempfel.fast Is Nothing))) Then
                bildcoll = New cl_teknik.BildCollection
                strsql = "SELECT * FROM Felbilder WHERE [Fel-ID] = " & tempfel.felid & ";"
                sqlobjbild = ÖppnaSQLTabell(sqlconnobj, strsql)
                ' The inner Try/Finally releases each image reader before the next report is read.
                Try
                Do While sqlobjbild.Read
                    tempbild = Database_bildcoll.GetObjektFromID(sqlobjbild("Bild-ID"))
                    If Not (tempbild Is Nothing) Then bildcoll.Add(tempbild)
                Loop
                Finally
                sqlobjbild.Close()
                sqlobjbild.Dispose()
                End Try
                tempfel.bilder = bildcoll
                tempfel.åtgärder = New cl_teknik.ÅtgColl
                ' Actions are linked by scanning the whole Database_åtgärdscoll for ones whose fel
                ' has this felid, so the action collection must already be loaded.
                For Each åtg As cl_teknik.Åtg In Database_åtgärdscoll
                    If Not (åtg.fel Is Nothing) Then
                        If åtg.fel.felid = tempfel.felid Then tempfel.åtgärder.Add(åtg)
                    End If
                Next
                felcollection.Add(tempfel)
            End If
        Loop
        Finally
        sqlobj.Close()
        sqlobj.Dispose()
        End Try
        ' Database_felcoll is replaced only after every row has been read; if an exception escapes
        ' the loop, the previous collection stays in place.
        Database_felcoll = felcollection
    End Sub
    ''' <summary>
    ''' Entry point for loading fault reports: it chooses the SqlClient path or the ADODB path
    ''' below, and either way ends by replacing Database_felcoll.
    ''' </summary>
    Public Shared Sub Läsfelanmälningar()
        Dim strsql = ""
        Dim objrst2 As ADODB.Recordset
        Dim tempfel As cl_teknik.fel
        Dim felobjrst As ADODB.Recordset
        Dim bildcoll As cl_teknik.BildCollection
        Dim tempbild As cl_teknik.bild
        Dim felcollection As New cl_teknik.FelCollection
        Dim vbcrrlf As String = vbCrLf
        ' When progsetting.SQL is set, the whole load is delegated and nothing below runs.
        If progsetting.SQL Then
            LäsSQLfelanmälningar()
            Exit Sub
        End If
        strsql = "SELECT Felanmälningar.*, Hyresobjekt.[HyresObjekt-ID] AS Hoid, Fastigheter.[Fastighets-ID] AS Faid"
        strsql = strsql & " FROM (Felanmälningar LEFT JOIN Hyresobjekt ON Felanmälningar.[Hyresobjekt-ID] = Hyresobjekt.[HyresObjekt-ID]) LEFT JOIN Fastigheter ON Felanmälningar.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
        strsql = strsql & " ORDER BY Felanmälningar.Skapad DESC;"
        felobjrst = New ADODB.RecordsetClass
        felobjrst.Open(strsql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        ' Field by field, this loop mirrors LäsSQLfelanmälningar, reading through Recordset.Fields
        ' instead of a data reader.
        Do While Not felobjrst.EOF
            tempfel = New cl_teknik.fel
            tempfel.felid = felobjrst.Fields("Fel-ID").Value
            tempfel.löpnr = felobjrst.Fields("Löpnr").Value
            tempfel.användnyckel = felobjrst.Fields("Användnyckel").Value
            tempfel.extracheckboxtext = ""
            If Not (felobjrst.Fields("Extracheckboxtext").Value Is DBNull.Value) Then tempfel.extracheckboxtext = felobjrst.Fields("Extracheckboxtext").Value
            tempfel.beskrivning = felobjrst.Fields("Beskrivning").Value
            tempfel.epost = ""
            If Not (felobjrst.Fields("epost").Value Is DBNull.Value) Then tempfel.epost = felobjrst.Fields("epost").Value
            tempfel.villhaepost = felobjrst.Fields("villhaepost").Value
            tempfel.mobil = felobjrst.Fields("Mobil").Value
            tempfel.namn = felobjrst.Fields("Namn").Value
            tempfel.telefon = felobjrst.Fields("Telefon").Value
            tempfel.skapad = felobjrst.Fields("Skapad").Value
            tempfel.utförd = ""
            If Not (felobjrst.Fields("Utförd").Value Is DBNull.Value) Then tempfel.utförd = felobjrst.Fields("Utförd").Value
            tempfel.avslutad = felobjrst.Fields("Avslutad").Value
            tempfel.hyresobjekt = Nothing
            tempfel.fast = Nothing
            tempfel.Ansvarig_Extern = Nothing
            tempfel.Ansvarig_User = Nothing
            If Not (felobjrst.Fields("Ansvarig_Extern").Value Is DBNull.Value) Then tempfel.Ansvarig_Extern = Database_extkontcoll.GetObjektFromID(felobjrst.Fields("Ansvarig_Extern").Value)
            If Not (felobjrst.Fields("Ansvarig_Användare").Value Is DBNull.Value) Then tempfel.Ansvarig_User = Database_Usercol.GetObjektFromID(felobjrst.Fields("Ansvarig_Användare").Value)
            If Not (felobjrst.Fields("Hoid").Value Is DBNull.Value) Then tempfel.hyresobjekt = Database_hocoll.GetObjektFromID(felobjrst.Fields("Hoid").Value)
            If Not (felobjrst.Fields("Faid").Value Is DBNull.Value) Then tempfel.fast = Database_fastcoll.GetObjektFromID(felobjrst.Fields("Faid").Value)
            ' Same filter as the SqlClient path: a report without a resolved rental object or
            ' property is not added to the collection.
            If ((Not (tempfel.hyresobjekt Is Nothing)) Or (Not (tempfel.fast Is Nothing))) Then
                bildcoll = New cl_teknik.BildCollection
                strsql = "SELECT * FROM Felbilder WHERE [Fel-ID] = " & tempfel.felid & ";"
                objrst2 = New ADODB.RecordsetClass
                ' One image query per kept report, on the shared ADODB connection connobj.
                objrst2.Open(strsql, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                Do While Not objrst2.EOF
                    tempbild = Database_bildcoll.GetObjektFromID(objrst2.Fields("Bild-ID").Value)
                    If Not (tempbild Is Nothing) Then bildcoll.Add(tempbild)
                    objrst2.MoveNext()
                Loop
                objrst2.Close()
                tempfel.bilder = bildcoll
                tempfel.åtgärder = New cl_teknik.ÅtgColl
                For Each åtg As cl_teknik.Åtg In Database_åtgärdscoll
                    If Not (åtg.fel Is Nothing) Then
                        If åtg.fel.felid = tempfel.felid Then tempfel.åtgärder.Add(åtg)
                    End If
                Next
                ' Only reports that passed the filter are added; their images and actions are
                ' already attached at this point.
                felcollection.Add(tempfel)
            End If
            ' MoveNext sits outside the If so that rows dropped by the filter still advance the
            ' cursor; without it the loop would never end.
            felobjrst.MoveNext()
        Loop
        felobjrst.Close()
        ' As in the SqlClient path, the shared collection is swapped in only once the full result
        ' set has been processed.
        Database_felcoll = felcollection
    End Sub
End Class
