' Copies actions and fault reports collected on mobile devices into the Dalrorio tables, using the
' checked rows of ListView12 as input. Each checked row's Tag picks the path: an Åtg goes to the
' action path and anything else is treated as a fel, while skapadimobil chooses between inserting
' a new row and updating an existing one. On every path the main row is written first through an
' ADODB recordset, then the matching Mobilinfo row is marked as synchronised, then each picture is
' fetched by Getfile and registered in Bilder plus a link table, and finally one statement keeps
' the visaimobil flag on a single picture. Success or failure is shown by the row's colour, and
' green rows are removed at the end. Exceptions are caught per item, so one failing item does not
' stop the loop.
Imports ADODB
Imports System.Data.SqlClient
Imports System.Environment
Imports Adint
Imports System.Net.Mail
Imports MGet
Imports GrapeCity.ActiveReports
Imports Dalrorio.Rapporter
Imports GrapeCity.ActiveReports.Export.Pdf
Imports GrapeCity.ActiveReports.Export.Html
Imports GrapeCity.ActiveReports.Export.Excel
Imports GrapeCity.ActiveReports.Export.Word
Imports System.Windows.Forms

Partial Public Class Skapa
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Goes through every checked row in ListView12 and saves the action or fault report in its
    ''' Tag. Rows that are fully saved turn green and are removed from the list. Rows that fail turn
    ''' red and stay in the list, together with an error message.
    ''' </summary>
    Public Sub Sparamobilåtgärder()

        ' rs holds the main Åtgärder or Felanmälningar row and rs2 holds the picture rows. In
        ' VB.NET both names are typed as Recordset.
        Dim rs, rs2 As ADODB.Recordset
        ' sqlstr is rebuilt for each recordset that gets opened.
        Dim sqlstr As String = ""
        Dim åtg As cl_teknik.Åtg
        ' åtgid is the Åtg-ID generated by the database for a newly inserted action. It is needed
        ' for the Åtgbilder links and for the Mobilinfo back-reference.
        Dim åtgid As Long = 0
        ' bildid is the Bild-ID generated for the latest Bilder row. It links that picture to its
        ' action or fault report and is excluded from the visaimobil reset.
        Dim bildid As Long = 0
        ' fastägare is the owner that is passed to Getfile for each picture. It comes from the
        ' object's property when there is one, and otherwise from the property itself.
        Dim fastägare As cl_skapa.Fastägare = Nothing
        ' sqlstr2 holds the deferred statement that clears visaimobil on every other picture link.
        ' Only its last value for an item gets executed.
        Dim sqlstr2 As String = ""
        Dim fel As cl_teknik.fel
        ' felid is the Fel-ID generated for a newly inserted fault report. It is reused for Löpnr,
        ' the Felbilder links and Mobilinfo_Felanmälningar.
        Dim felid As Long = 0

        ' kollar alla checked objekt, innan alla kryssade aritklar behandlas, behandla åtgärder först och sedan fel: om en av dem skall tas bort
        For Each itm As ListViewItem In ListView12.CheckedItems

            ' The wait cursor is set again for every item because each Catch block below resets it
            ' to the default before showing its message box.
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            'kolla OM i åtgärd
            Try
                åtg = CType(itm.Tag, cl_teknik.Åtg)
            Catch ex As Exception
                åtg = Nothing
            End Try

            Try
                ' CType throws when the Tag holds some other type, and the Catch turns that into
                ' Nothing. A Tag that holds an Åtg therefore leaves fel as Nothing, and the If
                ' below sends the item to the action path.
                fel = CType(itm.Tag, cl_teknik.fel)
            Catch ex As Exception
                fel = Nothing
            End Try

            ' sqlstr2 is cleared for each item so that a previous item's visaimobil statement is
            ' not run again against this item's pictures.
            sqlstr2 = ""

            '-----------------------------
            'SPARA ÅTGÄRDER
            '-----------------------------
            If Not åtg Is Nothing Then


                '-----------------------------------
                'ÅTGÄRD SKALL SKAPAS I DALRORIO
                '-----------------------------------
                If åtg.skapadimobil = True Then

                    Try

                        ' Creating an action needs either an object (HO) or a property (FA) to
                        ' attach it to. Without either, the Else branch deletes the mobile row and
                        ' inserts nothing.
                        If Not åtg.HO Is Nothing Or Not åtg.FA Is Nothing Then

                            'lägg till åtgärden
                            sqlstr = "SELECT * FROM Åtgärder;"
                            rs = New ADODB.Recordset
                            ' Cursor type 2 and lock type 3 are the ADODB values adOpenDynamic and
                            ' adLockOptimistic, which give an updatable recordset. The whole table
                            ' is opened only so that AddNew can append a row to it.
                            rs.Open(sqlstr, connOBJ, 2, 3)

                            rs.AddNew()
                            ' Both link columns start at 0 and then exactly one of them is filled.
                            ' When both HO and FA are set, the object wins and fa stays 0.
                            rs.Fields("ho").Value = 0
                            rs.Fields("fa").Value = 0


                            If Not åtg.HO Is Nothing Then
                                rs.Fields("ho").Value = åtg.HO.HyresobjektID
                            ElseIf Not åtg.FA Is Nothing Then
                                rs.Fields("fa").Value = åtg.FA.ID
                            End If

                            ' Room, room part and equipment are always stored as 0 for
                            ' mobile-created actions. Kod-ID stays 0 when no code was chosen on
                            ' the device.
                            rs.Fields("Rum-ID").Value = 0
                            rs.Fields("Rumsdel-ID").Value = 0
                            rs.Fields("Utrustning-ID").Value = 0
                            rs.Fields("Kod-ID").Value = 0
                            If Not åtg.kod Is Nothing Then
                                rs.Fields("Kod-ID").Value = åtg.kod.id
                            End If

                            rs.Fields("Beskrivning").Value = åtg.beskrivning

                            rs.Fields("Datum").Value = åtg.datum


                            ' SkapadNär stores the full current DateTime. The picture tables
                            ' further down store Skapad as a culture-formatted date and time
                            ' string instead.
                            rs.Fields("SkapadNär").Value = Now
                            ' Skapadav falls back to 0 when no user is logged in. The same
                            ' fallback is used for every row written in this method.
                            If Not progsetting.CurrentUser Is Nothing Then
                                rs.Fields("Skapadav").Value = progsetting.CurrentUser.ID
                            Else
                                rs.Fields("Skapadav").Value = 0
                            End If

                            ' Utförd is copied as-is from the mobile action, and the three cost
                            ' columns are always set to 0 here.
                            rs.Fields("Utförd").Value = åtg.utförd
                            rs.Fields("Arbetskostnad").Value = 0
                            rs.Fields("Materialkostnad").Value = 0
                            rs.Fields("Resekostnad").Value = 0

                            rs.Update()
                            ' The new row's generated Åtg-ID is read from the row itself, which stays
                            ' current after Update. It is used to link the pictures and is written back
                            ' to Mobilinfo_Åtgärder.

                            åtgid = rs.Fields("Åtg-ID").Value
                            ' The recordset is closed and released before any further tables are
                            ' opened on the same connection.
                            rs.Close()
                            rs = Nothing

                            ' This clears the mobile flags and stores the Dalrorio action id in
                            ' Åtgärds-ID, which links the mobile row to the saved action. It runs
                            ' before the pictures, so a failing picture cannot bring the action
                            ' back as new on the next sync.
                            If UtförSQLUttryck("UPDATE Mobilinfo_Åtgärder " & _
                                        "SET UppdateradIMobil = 0, SkapadFrånMobil = 0, " & _
                                        "[Åtgärds-ID]=" & åtgid & " " & _
                                        "WHERE ([Åtg-ID] = " & åtg.frånmobilid & ")") Then
                            End If

                            'Lyckad synkronisering!
                            itm.ForeColor = Color.Green

                            'Transfer files in åtg!
                            Dim oneÅtgärdcolimages As cl_teknik.bild
                            '-------------------
                            'Transfer pictures of åtg
                            '-------------------

                            For Each oneÅtgärdcolimages In åtg.bilder

                                ' The owner is looked up inside the picture loop, by way of the
                                ' object's property when HO is set, and otherwise from the
                                ' property directly. Getfile receives it for each picture.
                                If Not åtg.HO Is Nothing Then
                                    fastägare = åtg.HO.Fastighet.Ägare
                                ElseIf Not åtg.FA Is Nothing Then
                                    fastägare = åtg.FA.Ägare
                                End If

                                ' The Bilder and Åtgbilder rows below are written only when Getfile
                                ' succeeds.
                                If Getfile(fastägare, oneÅtgärdcolimages, False) Then
                                Else
                                    'skrivande fel visas i getfile
                                    Continue For
                                End If

                                ' A Bilder row is inserted first because its generated Bild-ID is
                                ' needed for the link row that follows.
                                sqlstr = "SELECT * FROM Bilder;"
                                rs2 = New ADODB.Recordset
                                rs2.Open(sqlstr, connOBJ, 2, 3)

                                rs2.AddNew()
                                ' Namn takes the file name the picture had on the device, and Bild
                                ' takes the name held in namn, which is the one passed through
                                ' Getfile.
                                rs2.Fields("Namn").Value = oneÅtgärdcolimages.bildnamn_frånmobil
                                rs2.Fields("Beskrivning").Value = ""
                                rs2.Fields("Bild").Value = oneÅtgärdcolimages.namn
                                rs2.Fields("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                                rs2.Fields("Skapadav").Value = 0
                                If Not progsetting.CurrentUser Is Nothing Then
                                    rs2.Fields("Skapadav").Value = progsetting.CurrentUser.ID
                                End If

                                rs2.Update()
                                ' The generated Bild-ID is read back from the current row after
                                ' Update, in the same way as the action id above.
                                bildid = rs2.Fields("Bild-ID").Value
                                rs2.Close()
                                rs2 = Nothing

                                'registrera bild
                                sqlstr = "SELECT * FROM Åtgbilder;"
                                rs2 = New ADODB.Recordset
                                rs2.Open(sqlstr, connOBJ, 2, 3)

                                rs2.AddNew()
                                rs2.Fields("Bild-ID").Value = bildid
                                rs2.Fields("Åtg-ID").Value = åtgid


                                ' -1 is the integer value of VB's True. Only the latest picture
                                ' flagged visaimobil wins: with flagged pictures 10 and then 11,
                                ' sqlstr2 ends up excluding only 11, so link 10 is cleared after
                                ' the loop.
                                If oneÅtgärdcolimages.visaimobil = True Then
                                    rs2.Fields("visaimobil").Value = -1
                                    'sätt övriga visa i mobil som false
                                    sqlstr2 = "UPDATE Åtgbilder SET visaimobil = 0 WHERE ([Åtg-ID] = " & åtgid & " AND [Bild-ID] <> " & bildid & ");"
                                Else
                                    rs2.Fields("visaimobil").Value = 0
                                End If

                                rs2.Fields("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                                rs2.Fields("Skapadav").Value = 0
                                If Not progsetting.CurrentUser Is Nothing Then
                                    rs2.Fields("Skapadav").Value = progsetting.CurrentUser.ID
                                End If


                                rs2.Update()
                                rs2.Close()
                                rs2 = Nothing

                                ' This clears nybild on the device's picture row, keyed by the
                                ' picture's mobile id. Pictures skipped because Getfile failed
                                ' never reach this line, so their nybild is not cleared. The
                                ' Boolean result of UtförSQLUttryck is not acted on.
                                If UtförSQLUttryck("UPDATE Mobilinfo_Bilder " & _
                                        "SET nybild = 0 " & _
                                        "WHERE ([Bild-ID] = " & oneÅtgärdcolimages.bildid_frånmobil & ")") Then
                                Else
                                End If

                            Next

                            ' The visaimobil reset runs once, after every picture link exists, so
                            ' it also clears links that were inserted earlier in the same loop.
                            If sqlstr2 <> "" Then
                                connOBJ.Execute(sqlstr2)
                            End If

                        Else
                            ' This branch writes nothing to Åtgärder and does not colour the row
                            ' green, so the row stays in the list after the final cleanup loop.
                            MsgBox("Objekt eller fastighet saknades i databasen." & NL & "Åtgärden raderas från Mobilinfo.", MsgBoxStyle.Exclamation, "Fel")
                            If UtförSQLUttryck("DELETE Mobilinfo_Åtgärder " & _
                                "WHERE ([Åtg-ID] = " & åtg.frånmobilid & ")") Then



                            End If

                        End If

                    Catch ex As Exception
                        'Misslyckad synkronisering!
                        itm.ForeColor = Color.Red
                        ' The cursor is reset before MsgBox so the dialog is not shown with a wait
                        ' cursor. The loop then carries on with the next checked item.
                        Me.Cursor = System.Windows.Forms.Cursors.Default
                        MsgBox("Det gick inte att spara åtgärden." & NL & ex.Message.ToString, MsgBoxStyle.Critical, "Fel")
                    End Try

                Else
                    '-----------------------------------
                    'ÅTGÄRD SKALL UPPDATERAS I DALRORIO
                    '-----------------------------------

                    Try

                        ' In the update path åtg.id is the existing Dalrorio id. Columns not
                        ' written here, such as ho, fa, Rum-ID, SkapadNär and Skapadav, keep their
                        ' stored values, while the three cost columns are set to 0 on every
                        ' update.
                        sqlstr = "SELECT * FROM Åtgärder " & _
                                 "WHERE [Åtg-ID]=" & åtg.id & ";"

                        ' The recordset is opened on the single existing row. If no row matches,
                        ' assigning to its fields raises an error that the Catch turns into a red
                        ' row.
                        rs = New ADODB.Recordset
                        rs.Open(sqlstr, connOBJ, 2, 3)


                        ' Kod-ID is reset to 0 before the optional code is applied, so removing
                        ' the code on the device also removes it here.
                        rs.Fields("Kod-ID").Value = 0
                        If Not åtg.kod Is Nothing Then
                            rs.Fields("Kod-ID").Value = åtg.kod.id
                        End If

                        rs.Fields("Beskrivning").Value = åtg.beskrivning

                        rs.Fields("Datum").Value = åtg.datum

                        rs.Fields("Utförd").Value = åtg.utförd

                        rs.Fields("Arbetskostnad").Value = 0
                        rs.Fields("Materialkostnad").Value = 0
                        rs.Fields("Resekostnad").Value = 0

                        ' Only Kod-ID, Beskrivning, Datum, Utförd and the costs change. The
                        ' action's links and creation data stay as they were stored.
                        rs.Update()
                        rs.Close()
                        rs = Nothing

                        'Lyckad synkronisering!
                        itm.ForeColor = Color.Green

                        ' The mobile flags are cleared straight after the main update, before the
                        ' pictures. A later failure in the picture loop therefore still leaves
                        ' this action marked as synchronised.
                        If UtförSQLUttryck("UPDATE Mobilinfo_Åtgärder " & _
                                        "SET UppdateradIMobil = 0, SkapadFrånMobil = 0 " & _
                                        "WHERE ([Åtg-ID] = " & åtg.frånmobilid & ")") Then
                        End If

                        'OM inga bilder längre finns, sätt visaimobil = false för alla bildreg.
                        If åtg.bilder.Count = 0 Then
                            connOBJ.Execute("UPDATE Åtgbilder " & _
                                           "SET visaimobil = 0 " & _
                                           "WHERE ([Åtg-ID] = " & åtg.id & ")")
                        End If


                        Dim oneÅtgärdcolimages As cl_teknik.bild
                        '-------------------
                        'Transfer pictures of åtg
                        '-------------------

                        For Each oneÅtgärdcolimages In åtg.bilder

                            ' Unlike the create path, no HO or FA check happens before this point.
                            ' The owner is chosen the same way, with the object taking precedence.
                            If Not åtg.HO Is Nothing Then
                                fastägare = åtg.HO.Fastighet.Ägare
                            ElseIf Not åtg.FA Is Nothing Then
                                fastägare = åtg.FA.Ägare
                            End If

                            If Getfile(fastägare, oneÅtgärdcolimages, False) Then
                            Else
                                'skrivande fel visas i getfile
                                Continue For
                            End If

                            ' New pictures are added as extra Bilder and Åtgbilder rows. Existing
                            ' links for the action are left in place apart from the visaimobil
                            ' reset.
                            sqlstr = "SELECT * FROM Bilder;"
                            rs2 = New ADODB.Recordset
                            rs2.Open(sqlstr, connOBJ, 2, 3)

                            rs2.AddNew()
                            rs2.Fields("Namn").Value = oneÅtgärdcolimages.bildnamn_frånmobil
                            rs2.Fields("Beskrivning").Value = ""
                            rs2.Fields("Bild").Value = oneÅtgärdcolimages.namn
                            rs2.Fields("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                            rs2.Fields("Skapadav").Value = 0
                            If Not progsetting.CurrentUser Is Nothing Then
                                rs2.Fields("Skapadav").Value = progsetting.CurrentUser.ID
                            End If

                            rs2.Update()
                            bildid = rs2.Fields("Bild-ID").Value
                            rs2.Close()
                            rs2 = Nothing

                            'registrera bild
                            sqlstr = "SELECT * FROM Åtgbilder;"
                            rs2 = New ADODB.Recordset
                            rs2.Open(sqlstr, connOBJ, 2, 3)

                            rs2.AddNew()
                            rs2.Fields("Bild-ID").Value = bildid
                            ' The link uses åtg.id, the existing action id, because no new action
                            ' row was created in this path.
                            rs2.Fields("Åtg-ID").Value = åtg.id

                            ' As in the create path, the last flagged picture in the loop is the
                            ' one that keeps visaimobil after sqlstr2 runs.
                            If oneÅtgärdcolimages.visaimobil = True Then
                                rs2.Fields("visaimobil").Value = -1
                                'sätt övriga visa i mobil som false
                                sqlstr2 = "UPDATE Åtgbilder SET visaimobil = 0 WHERE ([Åtg-ID] = " & åtg.id & " AND [Bild-ID] <> " & bildid & ");"
                            Else
                                rs2.Fields("visaimobil").Value = 0
                            End If

                            rs2.Fields("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                            rs2.Fields("Skapadav").Value = 0
                            If Not progsetting.CurrentUser Is Nothing Then
                                rs2.Fields("Skapadav").Value = progsetting.CurrentUser.ID
                            End If

                            rs2.Update()
                            rs2.Close()
                            rs2 = Nothing

                            ' Clears nybild only for pictures whose file transfer succeeded, and
                            ' the result of the call is ignored.
                            If UtförSQLUttryck("UPDATE Mobilinfo_Bilder " & _
                                    "SET nybild = 0 " & _
                                    "WHERE ([Bild-ID] = " & oneÅtgärdcolimages.bildid_frånmobil & ")") Then
                            Else
                            End If


                        Next

                        ' Executed after the loop so that the newly inserted links are included in
                        ' the reset.
                        If sqlstr2 <> "" Then
                            connOBJ.Execute(sqlstr2)
                        End If

                        ' This second Mobilinfo update repeats the flag reset and also writes
                        ' åtg.id into Åtgärds-ID. It runs only if every earlier step for this item
                        ' completed without an exception.
                        If UtförSQLUttryck("UPDATE Mobilinfo_Åtgärder " & _
                                        "SET UppdateradIMobil = 0, SkapadFrånMobil = 0, " & _
                                        "[Åtgärds-ID]=" & åtg.id & " " & _
                                        "WHERE ([Åtg-ID] = " & åtg.frånmobilid & ")") Then
                        End If

                    Catch ex As Exception
                        'Misslyckad synkronisering!
                        itm.ForeColor = Color.Red
                        ' rs is passed to cl_skapa.StängRecordset in this Catch. At this point rs
                        ' may still be open from the failing update, or it may already be Nothing.
                        cl_skapa.StängRecordset(rs)
                        Me.Cursor = System.Windows.Forms.Cursors.Default
                        MsgBox("Det gick inte att spara åtgärden." & NL & NL & ex.Message.ToString, MsgBoxStyle.Critical, "Fel")
                    End Try

                End If

            Else
                '-----------------------------
                'SPARA FEL
                '-----------------------------

                '-----------------------------------
                'fel SKALL SKAPAS I DALRORIO
                '-----------------------------------
                If fel.skapadimobil = True Then

                    Try

                        ' A fault report needs an object or a property, just like an action.
                        ' Otherwise the mobile report is deleted in the Else branch.
                        If Not fel.hyresobjekt Is Nothing Or Not fel.fast Is Nothing Then

                            'lägg till fel
                            sqlstr = "SELECT * FROM Felanmälningar;"
                            rs = New ADODB.Recordset
                            rs.Open(sqlstr, connOBJ, 2, 3)

                            rs.AddNew()
                            ' Both link columns start at 0 and only one is filled, with the object
                            ' taking precedence over the property.
                            rs.Fields("Hyresobjekt-ID").Value = 0
                            rs.Fields("Fastighets-ID").Value = 0

                            If Not fel.hyresobjekt Is Nothing Then
                                rs.Fields("Hyresobjekt-ID").Value = fel.hyresobjekt.HyresobjektID
                            ElseIf Not fel.fast Is Nothing Then
                                rs.Fields("Fastighets-ID").Value = fel.fast.ID
                            End If

                            ' Reporter contact details and the Skapad time are copied from the
                            ' mobile report unchanged.
                            rs.Fields("Beskrivning").Value = fel.beskrivning
                            rs.Fields("Namn").Value = fel.namn
                            rs.Fields("Mobil").Value = fel.mobil
                            rs.Fields("epost").Value = fel.epost
                            rs.Fields("Telefon").Value = fel.telefon
                            rs.Fields("Skapad").Value = fel.skapad
                            ' A new report is stored unlocked, with Låstav set to 0.
                            rs.Fields("Låstav").Value = 0
                            rs.Fields("Användnyckel").Value = fel.användnyckel
                            rs.Fields("Avslutad").Value = fel.avslutad
                            ' Löpnr gets an empty placeholder here because its value is the
                            ' Fel-ID, which only exists after Update. It is filled in below.
                            rs.Fields("Löpnr").Value = ""

                            ' Extracheckbox is copied from the device, while its label text is
                            ' always stored empty.
                            rs.Fields("Extracheckbox").Value = fel.extracheckbox
                            rs.Fields("Extracheckboxtext").Value = ""


                            ' At most one responsible party is written, and an external party
                            ' takes precedence over a user. The other column is not assigned, so
                            ' it keeps the table's default.
                            If Not fel.Ansvarig_Extern Is Nothing Then
                                rs.Fields("Ansvarig_Extern").Value = fel.Ansvarig_Extern.ID
                            ElseIf Not fel.Ansvarig_User Is Nothing Then
                                rs.Fields("Ansvarig_Användare").Value = fel.Ansvarig_User.ID
                            End If

                            If Not progsetting.CurrentUser Is Nothing Then
                                rs.Fields("Skapadav").Value = progsetting.CurrentUser.ID
                            Else
                                rs.Fields("Skapadav").Value = 0
                            End If

                            ' CDate throws on an empty or non-date value, which stores an empty
                            ' string instead. A valid value is stored as a short date string in
                            ' the current culture.
                            Try
                                rs.Fields("Utförd").Value = CDate(fel.utförd).ToShortDateString
                            Catch ex As Exception
                                rs.Fields("Utförd").Value = ""
                            End Try


                            rs.Update()

                            ' The generated Fel-ID is read from the current row after Update. It
                            ' is used for Löpnr, the Felbilder links and the Mobilinfo
                            ' back-reference.
                            felid = rs.Fields("Fel-ID").Value
                            rs.Close()
                            rs = Nothing

                            'Lägg till löpnummer = felid
                            Try
                                ' Copies the new id into Löpnr as text, so Fel-ID 57 gets Löpnr
                                ' '57'. Errors are swallowed, which leaves Löpnr empty without
                                ' stopping the save.
                                connOBJ.Execute("UPDATE Felanmälningar " & _
                                "SET Löpnr = '" & felid & "' " & _
                                "WHERE ([Fel-ID] = " & felid & ")")

                            Catch ex As Exception
                            End Try

                            ' This clears the mobile flags and stores felid in Felanmälan-ID, which
                            ' links the mobile report to the Dalrorio report, before the pictures.
                            If UtförSQLUttryck("UPDATE Mobilinfo_Felanmälningar " & _
                                        "SET UppdateradIMobil = 0, SkapadFrånMobilinfo = 0, " & _
                                        "[Felanmälan-ID]=" & felid & " " & _
                                        "WHERE ([Fel-ID] = " & fel.frånmobilid & ")") Then
                            End If

                            'Lyckad synkronisering!
                            itm.ForeColor = Color.Green

                            ' The picture handling below mirrors the action path, with Felbilder
                            ' as the link table and Fel-ID as its key.
                            Dim onefelcolimages As cl_teknik.bild
                            '-------------------
                            'Transfer pictures of fel
                            '-------------------

                            For Each onefelcolimages In fel.bilder

                                ' The owner for Getfile comes from the object's property when an
                                ' object is set, and otherwise from the property.
                                If Not fel.hyresobjekt Is Nothing Then
                                    fastägare = fel.hyresobjekt.Fastighet.Ägare
                                ElseIf Not fel.fast Is Nothing Then
                                    fastägare = fel.fast.Ägare
                                End If


                                ' The picture rows below are written only when Getfile succeeds.
                                If Getfile(fastägare, onefelcolimages, False) Then
                                Else
                                    'skrivande fel visas i getfile
                                    Continue For
                                End If


                                ' The Bilder row comes first because its Bild-ID is needed for the
                                ' Felbilder link.
                                sqlstr = "SELECT * FROM Bilder;"
                                rs2 = New ADODB.Recordset
                                rs2.Open(sqlstr, connOBJ, 2, 3)

                                rs2.AddNew()
                                rs2.Fields("Namn").Value = onefelcolimages.bildnamn_frånmobil
                                rs2.Fields("Beskrivning").Value = ""
                                rs2.Fields("Bild").Value = onefelcolimages.namn
                                rs2.Fields("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                                rs2.Fields("Skapadav").Value = 0
                                If Not progsetting.CurrentUser Is Nothing Then
                                    rs2.Fields("Skapadav").Value = progsetting.CurrentUser.ID
                                End If

                                rs2.Update()
                                bildid = rs2.Fields("Bild-ID").Value
                                rs2.Close()
                                rs2 = Nothing

                                'registrera bild
                                sqlstr = "SELECT * FROM Felbilder;"
                                rs2 = New ADODB.Recordset
                                rs2.Open(sqlstr, connOBJ, 2, 3)

                                rs2.AddNew()
                                rs2.Fields("Bild-ID").Value = bildid
                                ' Links the picture to the newly created report by way of felid.
                                rs2.Fields("fel-ID").Value = felid

                                ' Only the last flagged picture keeps visaimobil once sqlstr2 runs
                                ' after the loop, and all other Felbilder links of the report are
                                ' cleared.
                                If onefelcolimages.visaimobil = True Then
                                    rs2.Fields("visaimobil").Value = -1
                                    'sätt övriga visa i mobil som false
                                    sqlstr2 = "UPDATE Felbilder SET visaimobil = 0 WHERE ([Fel-ID] = " & felid & " AND [Bild-ID] <> " & bildid & ");"
                                Else
                                    rs2.Fields("visaimobil").Value = 0
                                End If

                                rs2.Fields("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                                rs2.Fields("Skapadav").Value = 0
                                If Not progsetting.CurrentUser Is Nothing Then
                                    rs2.Fields("Skapadav").Value = progsetting.CurrentUser.ID
                                End If

                                rs2.Update()
                                rs2.Close()
                                rs2 = Nothing

                                ' Clears nybild on the device's picture row, but only for pictures
                                ' that Getfile transferred. The result is ignored.
                                If UtförSQLUttryck("UPDATE Mobilinfo_Bilder " & _
                                        "SET nybild = 0 " & _
                                        "WHERE ([Bild-ID] = " & onefelcolimages.bildid_frånmobil & ")") Then
                                Else
                                End If

                            Next

                            ' The deferred visaimobil reset runs after every Felbilder link for
                            ' the report has been inserted.
                            If sqlstr2 <> "" Then
                                connOBJ.Execute(sqlstr2)
                            End If

                        Else
                            ' The row is not coloured green in this branch, so it remains in the
                            ' list after the final cleanup.
                            MsgBox("Objekt eller fastighet saknades i databasen." & NL & "Felanmälan raderas från Mobilinfo.", MsgBoxStyle.Exclamation, "Fel")
                            If UtförSQLUttryck("DELETE Mobilinfo_Felanmälningar " & _
                                "WHERE ([Fel-ID] = " & fel.frånmobilid & ")") Then
                            End If
                        End If

                    Catch ex As Exception
                        'Misslyckad synkronisering!
                        itm.ForeColor = Color.Red
                        Me.Cursor = System.Windows.Forms.Cursors.Default
                        ' The same failure handling as the action path applies: red row, default
                        ' cursor, a message, and then the loop continues with the next item.
                        MsgBox("Det gick inte att spara åtgärden." & NL & ex.Message.ToString, MsgBoxStyle.Critical, "Fel")
                    End Try

                Else
                    '-----------------------------------
                    'felanmälan SKALL UPPDATERAS I DALRORIO
                    '-----------------------------------

                    Try

                        ' fel.felid is the existing Dalrorio id. Only Beskrivning, Avslutad and
                        ' Utförd are changed, and all other columns keep their values.
                        sqlstr = "SELECT * FROM Felanmälningar " & _
                                 "WHERE [Fel-ID]=" & fel.felid & ";"

                        ' Opens the existing report row. If no row matches, the field writes raise
                        ' an error and the row turns red.
                        rs = New ADODB.Recordset
                        rs.Open(sqlstr, connOBJ, 2, 3)


                        rs.Fields("Beskrivning").Value = fel.beskrivning
                        ' Avslutad and Utförd are the device's closing status. Utförd goes through
                        ' the same CDate fallback as in the create path.
                        rs.Fields("Avslutad").Value = fel.avslutad

                        Try
                            rs.Fields("Utförd").Value = CDate(fel.utförd).ToShortDateString
                        Catch ex As Exception
                            rs.Fields("Utförd").Value = ""
                        End Try


                        rs.Update()
                        rs.Close()
                        rs = Nothing

                        'Lyckad synkronisering!
                        itm.ForeColor = Color.Green

                        ' The mobile flags are cleared before the pictures are handled, so a
                        ' failure in the picture loop still leaves the report marked as
                        ' synchronised.
                        If UtförSQLUttryck("UPDATE Mobilinfo_Felanmälningar " & _
                                        "SET UppdateradIMobil = 0, SkapadFrånMobilinfo = 0 " & _
                                        "WHERE ([Fel-ID] = " & fel.frånmobilid & ")") Then
                        End If

                        'OM inga bilder längre finns, sätt visaimobil = false för alla bildreg.
                        If fel.bilder.Count = 0 Then
                            connOBJ.Execute("UPDATE Felbilder " & _
                                           "SET visaimobil = 0 " & _
                                           "WHERE ([Fel-ID] = " & fel.felid & ")")


                        End If


                        Dim onefelcolimages As cl_teknik.bild
                        '-------------------
                        'Transfer pictures of fel
                        '-------------------

                        For Each onefelcolimages In fel.bilder

                            ' No HO or FA check happens in the update path before the owner is
                            ' chosen for Getfile.
                            If Not fel.hyresobjekt Is Nothing Then
                                fastägare = fel.hyresobjekt.Fastighet.Ägare
                            ElseIf Not fel.fast Is Nothing Then
                                fastägare = fel.fast.Ägare
                            End If

                            If Getfile(fastägare, onefelcolimages, False) Then
                            Else
                                'skrivande fel visas i getfile
                                Continue For
                            End If

                            ' Each transferred picture adds new Bilder and Felbilder rows, and the
                            ' earlier links stay as they are.
                            sqlstr = "SELECT * FROM Bilder;"
                            rs2 = New ADODB.Recordset
                            rs2.Open(sqlstr, connOBJ, 2, 3)

                            rs2.AddNew()
                            rs2.Fields("Namn").Value = onefelcolimages.bildnamn_frånmobil
                            rs2.Fields("Beskrivning").Value = ""
                            rs2.Fields("Bild").Value = onefelcolimages.namn
                            rs2.Fields("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                            rs2.Fields("Skapadav").Value = 0
                            If Not progsetting.CurrentUser Is Nothing Then
                                rs2.Fields("Skapadav").Value = progsetting.CurrentUser.ID
                            End If

                            rs2.Update()
                            bildid = rs2.Fields("Bild-ID").Value
                            rs2.Close()
                            rs2 = Nothing

                            'registrera bild
                            sqlstr = "SELECT * FROM Felbilder;"
                            rs2 = New ADODB.Recordset
                            rs2.Open(sqlstr, connOBJ, 2, 3)

                            rs2.AddNew()
                            rs2.Fields("Bild-ID").Value = bildid
                            ' Links to the existing report id, because no new report row was
                            ' created in this path.
                            rs2.Fields("Fel-ID").Value = fel.felid

                            ' The last flagged picture in the loop is the only link of this report
                            ' that keeps visaimobil after sqlstr2 runs.
                            If onefelcolimages.visaimobil = True Then
                                rs2.Fields("visaimobil").Value = -1
                                'sätt övriga visa i mobil som false
                                sqlstr2 = "UPDATE Felbilder SET visaimobil = 0 WHERE ([Fel-ID] = " & fel.felid & " AND [Bild-ID] <> " & bildid & ");"
                            Else
                                rs2.Fields("visaimobil").Value = 0
                            End If

                            rs2.Fields("Skapad").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                            rs2.Fields("Skapadav").Value = 0
                            If Not progsetting.CurrentUser Is Nothing Then
                                rs2.Fields("Skapadav").Value = progsetting.CurrentUser.ID
                            End If

                            rs2.Update()
                            rs2.Close()
                            rs2 = Nothing

                            ' Only pictures that were transferred successfully have nybild
                            ' cleared, and the result is not checked.
                            If UtförSQLUttryck("UPDATE Mobilinfo_Bilder " & _
                                    "SET nybild = 0 " & _
                                    "WHERE ([Bild-ID] = " & onefelcolimages.bildid_frånmobil & ")") Then
                            Else
                            End If


                        Next

                        ' Runs once after the loop so the new links are covered by the reset.
                        If sqlstr2 <> "" Then
                            connOBJ.Execute(sqlstr2)
                        End If


                        ' Writes the existing report id into Felanmälan-ID along with the flag
                        ' reset. It is reached only when every earlier step for this item
                        ' succeeded.
                        If UtförSQLUttryck("UPDATE Mobilinfo_Felanmälningar " & _
                                        "SET UppdateradIMobil = 0, SkapadFrånMobilinfo = 0, " & _
                                        "[Felanmälan-ID]=" & fel.felid & " " & _
                                        "WHERE ([Fel-ID] = " & fel.frånmobilid & ")") Then
                        End If

                    Catch ex As Exception
                        'Misslyckad synkronisering!
                        itm.ForeColor = Color.Red
                        ' rs is handed to cl_skapa.StängRecordset, and it may be open or already
                        ' Nothing at this point.
                        cl_skapa.StängRecordset(rs)
                        Me.Cursor = System.Windows.Forms.Cursors.Default
                        MsgBox("Det gick inte att spara åtgärden." & NL & NL & ex.Message.ToString, MsgBoxStyle.Critical, "Fel")
                    End Try
                End If

            End If

        Next

        ' The cursor is restored once every checked item has been processed, whatever the outcome
        ' of the last item.
        Me.Cursor = System.Windows.Forms.Cursors.Default

        'avmarkera allt
        For Each itm As ListViewItem In ListView12.CheckedItems

            ' Only green rows are removed. Red rows, and rows whose mobile entry was deleted for
            ' lacking an object or property, stay in the list for another attempt or for
            ' inspection.
            If itm.ForeColor = Color.Green Then
                itm.Remove()
            End If
        Next

    End Sub

End Class
