' Shows the room-and-equipment dialog for a hyresobjekt and its Fastighet. If the user changed
' anything, it replaces the stored room, room-part and equipment rows with whatever the dialog's
' trees hold. VisaRumOchUtr hands the caller's collections, Conn and progsetting to frmRumOchUtr,
' colours the form and shows it modally, then reads frmRU.DidChange. On a change it first deletes
' the existing rows for the hyresobjekt and the Fastighet. It then walks AdvTree3 into the
' Hyresobjekt tables and AdvTree2 into the Fastighet tables, adding rows for room nodes, their
' room-part and equipment children, and room-less equipment under nodes tagged "OK". The two walks
' follow the same pattern, so a change to one usually needs the same change in the other.
Imports ADODB
Imports cl_skapa

Partial Public Class Class1

    ''' <summary>
    ''' Returns True only after DidChange was set and the tables were rewritten, and False when the
    ''' dialog closed without a change. vad picks the starting tab: "F" opens tab index 1, and any
    ''' other value, including the default "H", leaves the tab as the form sets it. ho may be
    ''' Nothing, in which case only the Fastighet tables are touched. fast may be Nothing only when
    ''' ho is given, because fast.ID is read on the save path.
    ''' </summary>
    Public Function VisaRumOchUtr(ho As cl_skapa.hyresobjekt, fast As cl_skapa.Fastighet, rc As RumsTypCollection, uc As UtrustningsColl, rdc As rumsdelcollection, Optional vad As String = "H") As Boolean
        Dim frmRU As New frmRumOchUtr
        Dim SQL As String = ""
        ' The form works on the caller's collection objects and on this class's Conn and
        ' progsetting, and Conn is also the connection the save code below writes through.
        frmRU.rumcoll = rc
        frmRU.utrcoll = uc
        frmRU.rumsdelcoll = rdc
        frmRU.Conn = Conn
        frmRU.progsetting = progsetting
        ' Colour scheme: progsetting.col1 goes on the panels, the tab control and its two tab
        ' pages, and col2 goes on the two trees and the listed buttons.
        frmRU.Panel1.BackColor = progsetting.col1
        frmRU.TabControl1.BackColor = progsetting.col1
        frmRU.TabControl1.TabPages(0).BackColor = progsetting.col1
        frmRU.TabControl1.TabPages(1).BackColor = progsetting.col1
        frmRU.Panel4.BackColor = progsetting.col1
        frmRU.AdvTree3.BackColor = progsetting.col2
        frmRU.AdvTree2.BackColor = progsetting.col2
        frmRU.Button1.BackColor = progsetting.col2
        frmRU.Button2.BackColor = progsetting.col2
        frmRU.Button3.BackColor = progsetting.col2
        frmRU.Add_Rum.BackColor = progsetting.col2
        ' The room-part button is hidden by default and shown only when
        ' progsetting.användrumsdelar is set.
        frmRU.Add_Rumsdel.Visible = False
        If progsetting.användrumsdelar Then frmRU.Add_Rumsdel.Visible = True
        frmRU.Add_Rumsdel.BackColor = progsetting.col2
        frmRU.Del_Rum.BackColor = progsetting.col2
        frmRU.Add_Utr.BackColor = progsetting.col2
        frmRU.Change_Utr.BackColor = progsetting.col2
        frmRU.Add_Utrymme.BackColor = progsetting.col2
        frmRU.Del_Utrymme.BackColor = progsetting.col2
        frmRU.Add_FAUtr.BackColor = progsetting.col2
        frmRU.Add_delutrymme.BackColor = progsetting.col2
        frmRU.Change_FAUtr.BackColor = progsetting.col2
        frmRU.ho = ho
        ' An explicit fast is used as given. Only when it is missing is ho.Fastighet taken, and it
        ' is kept in the local fast because the save path needs its ID. With both missing,
        ' frmRU.fast is never assigned.
        If fast Is Nothing And Not ho Is Nothing Then
            fast = ho.Fastighet
            frmRU.fast = fast
        Else
            If Not fast Is Nothing Then
                frmRU.fast = fast
            End If
        End If

        If vad = "F" Then
            frmRU.TabControl1.SelectedIndex = 1
        End If
        ' The timer is started before ShowDialog so it is already running when the form opens.
        ' ShowDialog blocks until the form closes, so everything below sees the final state of the
        ' trees.
        frmRU.Timer1.Enabled = True
        frmRU.ShowDialog()
        ' DidChange comes from the form. When it is False, nothing is written and execution falls
        ' through to the final Dispose and Return False.
        If frmRU.DidChange Then
            If Not (ho Is Nothing) Then

                ' Full replacement: every existing row for this hyresobjekt is deleted before the
                ' tree is written back. Rows removed in the dialog therefore disappear, and rows
                ' kept are not duplicated. The IDs are concatenated straight into the SQL text.
                SQL = "DELETE FROM Hyresobjektsrum" & " WHERE [Hyresobjekt-ID] = " & ho.HyresobjektID & ";"
                Conn.Execute(SQL)
                SQL = "DELETE FROM Hyresobjektrumsdelar" & " WHERE [Hyresobjekt-ID] = " & ho.HyresobjektID & ";"
                Conn.Execute(SQL)
                SQL = "DELETE FROM Hyresobjektsutrustning" & " WHERE [Hyresobjekt-ID] = " & ho.HyresobjektID & ";"
                Conn.Execute(SQL)
            End If
            ' The Fastighet rows are cleared the same way whether or not ho was given, so fast
            ' must be set here.
            SQL = "DELETE FROM Fastighetrum" & " WHERE [Fastighet-ID] = " & fast.ID & ";"
            Conn.Execute(SQL)
            SQL = "DELETE FROM Fastighetutrustning" & " WHERE [Fastighet-ID] = " & fast.ID & ";"
            Conn.Execute(SQL)
            SQL = "DELETE FROM Fastighetrumsdelar" & " WHERE [Fastighet-ID] = " & fast.ID & ";"
            Conn.Execute(SQL)

            ' These are shared by both tree walks. Each is reset by its own cast attempt on every
            ' node, so a value from an earlier node never carries over.
            Dim RRD As rumrumsdel = Nothing
            Dim RU As rumutrustning = Nothing
            Dim RM As rum = Nothing

            If Not (ho Is Nothing) Then
                ' Each table is opened in full with a dynamic, optimistic-lock cursor only so rows
                ' can be appended through AddNew and Update. The rows it returns are not examined.
                SQL = "SELECT * FROM Hyresobjektsrum;"
                Dim recHR As New ADODB.Recordset
                recHR.Open(SQL, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                SQL = "SELECT * FROM Hyresobjektsutrustning;"
                Dim recHU As New ADODB.Recordset
                recHU.Open(SQL, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                SQL = "SELECT * FROM Hyresobjektrumsdelar;"
                Dim recHRD As New ADODB.Recordset
                recHRD.Open(SQL, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                ' Top-level nodes whose Tag is a rum become room rows, and their children become
                ' room-part or equipment rows. Nodes whose Tag is the string "OK" carry equipment
                ' with no room and are handled further down.
                For Each N1 As DevComponents.AdvTree.Node In frmRU.AdvTree3.Nodes
                    Try
                        ' DirectCast throws InvalidCastException when the Tag is not a rum; the
                        ' Catch turns that into Nothing. A Tag of Nothing also gives Nothing
                        ' without an exception.
                        RM = DirectCast(N1.Tag, rum)

                    Catch ex As Exception
                        RM = Nothing
                    End Try
                    If Not RM Is Nothing Then
                        ' The room row is written before its children. Each Update stores one row.
                        recHR.AddNew()
                        recHR.Fields("Hyresobjekt-ID").Value = ho.HyresobjektID
                        recHR.Fields("Rum-ID").Value = RM.id
                        recHR.Update()
                        For Each N2 As DevComponents.AdvTree.Node In N1.Nodes
                            Try
                                ' Each child is tried as both types, and the rumrumsdel test below
                                ' comes first, so a node that passes it is never also stored as
                                ' equipment.
                                RRD = DirectCast(N2.Tag, rumrumsdel)
                            Catch ex As Exception
                                RRD = Nothing
                            End Try
                            Try
                                RU = DirectCast(N2.Tag, rumutrustning)
                            Catch ex As Exception
                                RU = Nothing
                            End Try
                            If Not RRD Is Nothing Then
                                RRD = DirectCast(N2.Tag, rumrumsdel)
                                ' A room part that fails to save is skipped. CancelUpdate discards
                                ' the half-filled new row so the recordset can take the next
                                ' AddNew.
                                Try
                                    recHRD.AddNew()
                                    recHRD.Fields("Hyresobjekt-ID").Value = ho.HyresobjektID
                                    recHRD.Fields("Rum-ID").Value = RM.id
                                    recHRD.Fields("Rumsdel-ID").Value = RRD.rumsdel.id
                                    recHRD.Fields("Leverantör").Value = RRD.leverantör
                                    recHRD.Fields("Modell").Value = RRD.modell
                                    recHRD.Fields("Installerad").Value = RRD.installationsdatum
                                    recHRD.Fields("Notering").Value = RRD.notering
                                    recHRD.Fields("From").Value = RRD.from
                                    recHRD.Fields("Tom").Value = RRD.tom
                                    recHRD.Fields("SkapadNär").Value = RRD.skapadnär
                                    ' SkapadAv defaults to 0 and is replaced by the creator's ID
                                    ' only when skapadav is set. The same rule is used for every
                                    ' row type below.
                                    recHRD.Fields("SkapadAv").Value = 0
                                    If Not RRD.skapadav Is Nothing Then
                                        recHRD.Fields("SkapadAv").Value = RRD.skapadav.ID
                                    End If
                                    recHRD.Update()
                                Catch ex As Exception
                                    If recHRD.EditMode <> EditModeEnum.adEditNone Then recHRD.CancelUpdate()
                                End Try
                            ElseIf Not RU Is Nothing Then
                                ' Equipment rows under a room have no Try here, so an exception
                                ' while filling or updating one is not caught and ends the whole
                                ' save.
                                recHU.AddNew()
                                recHU.Fields("Hyresobjekt-ID").Value = ho.HyresobjektID
                                recHU.Fields("Rum-ID").Value = RM.id
                                recHU.Fields("Utrustning-ID").Value = RU.utrustning.id
                                recHU.Fields("Leverantör").Value = RU.leverantör
                                recHU.Fields("Modell").Value = RU.modell
                                recHU.Fields("Installerad").Value = RU.installationsdatum
                                recHU.Fields("Notering").Value = RU.notering
                                ' Only equipment rows carry Garantiförfaller; the room-part rows
                                ' never write it.
                                recHU.Fields("Garantiförfaller").Value = RU.garantiförfaller
                                recHU.Fields("From").Value = RU.from
                                recHU.Fields("Tom").Value = RU.tom
                                recHU.Fields("SkapadNär").Value = RU.skapadnär
                                recHU.Fields("SkapadAv").Value = 0
                                If Not RU.skapadav Is Nothing Then
                                    recHU.Fields("SkapadAv").Value = RU.skapadav.ID
                                End If
                                recHU.Update()

                            End If
                        Next

                    End If

                    ' This Try also covers the comparison below. For a node whose Tag is a rum,
                    ' late-bound comparison with the string "OK" throws, and the empty Catch lets
                    ' the loop move to the next node. A Tag of Nothing compares as an empty string
                    ' and simply fails the test.
                    Try
                        ' Only rumutrustning children of an "OK" node are saved, and room-part
                        ' children there are ignored.
                        If N1.Tag = "OK" Then
                            For Each N2 As DevComponents.AdvTree.Node In N1.Nodes
                                Try
                                    RU = DirectCast(N2.Tag, rumutrustning)
                                Catch ex As Exception
                                    RU = Nothing
                                End Try
                                If Not RU Is Nothing Then
                                    ' An item that fails to save is skipped, and the remaining items
                                    ' are still written.
                                    Try
                                        recHU.AddNew()
                                        recHU.Fields("Hyresobjekt-ID").Value = ho.HyresobjektID
                                        ' Rum-ID 0 is how room-less equipment is stored, since an
                                        ' "OK" node has no rum whose ID could be used.
                                        recHU.Fields("Rum-ID").Value = 0
                                        recHU.Fields("Utrustning-ID").Value = RU.utrustning.id
                                        recHU.Fields("Leverantör").Value = RU.leverantör
                                        recHU.Fields("Modell").Value = RU.modell
                                        recHU.Fields("Installerad").Value = RU.installationsdatum
                                        recHU.Fields("Notering").Value = RU.notering
                                        recHU.Fields("Garantiförfaller").Value = RU.garantiförfaller
                                        recHU.Fields("From").Value = RU.from
                                        recHU.Fields("Tom").Value = RU.tom
                                        recHU.Fields("SkapadNär").Value = RU.skapadnär
                                        recHU.Fields("SkapadAv").Value = 0
                                        If Not RU.skapadav Is Nothing Then
                                            recHU.Fields("SkapadAv").Value = RU.skapadav.ID
                                        End If
                                        recHU.Update()
                                    Catch ex As Exception
                                        If recHU.EditMode <> EditModeEnum.adEditNone Then recHU.CancelUpdate()
                                    End Try

                                End If
                            Next
                        End If
                    Catch ex As Exception

                    End Try
                Next
                ' These recordsets exist only when ho was given, so they are closed inside the
                ' same block.
                recHR.Close()
                recHR = Nothing
                recHU.Close()
                recHU = Nothing
                recHRD.Close()
                recHRD = Nothing
            End If

            ' The Fastighet is saved the same way, from AdvTree2 into the three Fastighet tables,
            ' keyed by fast.ID.
            SQL = "SELECT * FROM Fastighetrum;"
            Dim recFR As New ADODB.Recordset
            recFR.Open(SQL, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            SQL = "SELECT * FROM Fastighetutrustning;"
            Dim recFU As New ADODB.Recordset
            recFU.Open(SQL, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            SQL = "SELECT * FROM Fastighetrumsdelar;"
            Dim recFRD As New ADODB.Recordset
            recFRD.Open(SQL, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            ' Example: a rum node with id 5 and two children, one rumrumsdel and one
            ' rumutrustning, plus an "OK" node with one rumutrustning. Together they write one
            ' Fastighetrum row with Rum-ID 5, one Fastighetrumsdelar row with Rum-ID 5, and two
            ' Fastighetutrustning rows with Rum-ID 5 and 0.
            For Each N1 As DevComponents.AdvTree.Node In frmRU.AdvTree2.Nodes
                Try
                    RM = DirectCast(N1.Tag, rum)

                Catch ex As Exception
                    RM = Nothing
                End Try
                ' The room row precedes its children here too.
                If Not RM Is Nothing Then
                    recFR.AddNew()
                    recFR.Fields("Fastighet-ID").Value = fast.ID
                    recFR.Fields("Rum-ID").Value = RM.id
                    recFR.Update()
                    For Each N2 As DevComponents.AdvTree.Node In N1.Nodes
                        Try
                            RRD = DirectCast(N2.Tag, rumrumsdel)
                        Catch ex As Exception
                            RRD = Nothing
                        End Try
                        Try
                            RU = DirectCast(N2.Tag, rumutrustning)
                        Catch ex As Exception
                            RU = Nothing
                        End Try
                        ' Unlike the hyresobjekt walk, room parts here are not wrapped in a Try,
                        ' so a failing room part ends the save instead of being skipped.
                        If Not RRD Is Nothing Then
                            recFRD.AddNew()
                            recFRD.Fields("Fastighet-ID").Value = fast.ID
                            recFRD.Fields("Rum-ID").Value = RM.id
                            recFRD.Fields("Rumsdel-ID").Value = RRD.rumsdel.id
                            recFRD.Fields("Leverantör").Value = RRD.leverantör
                            recFRD.Fields("Modell").Value = RRD.modell
                            recFRD.Fields("Installerad").Value = RRD.installationsdatum
                            recFRD.Fields("Notering").Value = RRD.notering
                            recFRD.Fields("From").Value = RRD.from
                            recFRD.Fields("Tom").Value = RRD.tom
                            recFRD.Fields("SkapadNär").Value = RRD.skapadnär
                            recFRD.Fields("SkapadAv").Value = 0
                            If Not RRD.skapadav Is Nothing Then
                                recFRD.Fields("SkapadAv").Value = RRD.skapadav.ID
                            End If
                            recFRD.Update()


                        ElseIf Not RU Is Nothing Then

                            ' Rum-ID is taken from the parent room node, which links the equipment
                            ' to that room.
                            recFU.AddNew()
                            recFU.Fields("Fastighet-ID").Value = fast.ID
                            recFU.Fields("Rum-ID").Value = RM.id
                            recFU.Fields("Utrustning-ID").Value = RU.utrustning.id
                            recFU.Fields("Leverantör").Value = RU.leverantör
                            recFU.Fields("Modell").Value = RU.modell
                            recFU.Fields("Installerad").Value = RU.installationsdatum
                            recFU.Fields("Notering").Value = RU.notering
                            recFU.Fields("Garantiförfaller").Value = RU.garantiförfaller
                            recFU.Fields("From").Value = RU.from
                            recFU.Fields("Tom").Value = RU.tom
                            recFU.Fields("SkapadNär").Value = RU.skapadnär
                            recFU.Fields("SkapadAv").Value = 0
                            If Not RU.skapadav Is Nothing Then
                                recFU.Fields("SkapadAv").Value = RU.skapadav.ID
                            End If
                            recFU.Update()


                        End If
                    Next

                End If
                Try
                    ' As in the first walk, the surrounding Try absorbs the failed comparison for
                    ' rum-tagged nodes.
                    If N1.Tag = "OK" Then
                        'fastighetsutrustning
                        For Each N2 As DevComponents.AdvTree.Node In N1.Nodes
                            Try
                                RU = DirectCast(N2.Tag, rumutrustning)
                            Catch ex As Exception
                                RU = Nothing
                            End Try

                            If Not RU Is Nothing Then

                                ' An item that fails to save is skipped, and the remaining items are
                                ' still written.
                                Try
                                    recFU.AddNew()
                                    recFU.Fields("Fastighet-ID").Value = fast.ID
                                    recFU.Fields("Rum-ID").Value = 0
                                    recFU.Fields("Utrustning-ID").Value = RU.utrustning.id
                                    recFU.Fields("Leverantör").Value = RU.leverantör
                                    recFU.Fields("Modell").Value = RU.modell
                                    recFU.Fields("Installerad").Value = RU.installationsdatum
                                    recFU.Fields("Notering").Value = RU.notering
                                    recFU.Fields("Garantiförfaller").Value = RU.garantiförfaller
                                    recFU.Fields("From").Value = RU.from
                                    recFU.Fields("Tom").Value = RU.tom
                                    recFU.Fields("SkapadNär").Value = RU.skapadnär
                                    recFU.Fields("SkapadAv").Value = 0
                                    If Not RU.skapadav Is Nothing Then
                                        recFU.Fields("SkapadAv").Value = RU.skapadav.ID
                                    End If
                                    recFU.Update()
                                Catch ex As Exception
                                    ' Skipping follows the same rule as above: the unfinished row
                                    ' is cancelled and the next equipment item is still written.
                                    If recFU.EditMode <> EditModeEnum.adEditNone Then recFU.CancelUpdate()
                                End Try


                            End If
                        Next
                    End If
                Catch ex As Exception

                End Try

            Next
            ' The recordsets are closed only after both the room nodes and the "OK" nodes of every
            ' top-level node have been written.
            recFR.Close()
            recFR = Nothing
            recFU.Close()
            recFU = Nothing
            recFRD.Close()
            recFRD = Nothing
            ' The form has to outlive the tree walks because the nodes are read from it; it is
            ' disposed on both return paths.
            frmRU.Dispose()
            Return True
        End If
        ' This is reached only when DidChange was False, with the database left untouched.
        frmRU.Dispose()
        Return False
    End Function

End Class
