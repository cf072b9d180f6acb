' Opens an inspection dialog for a rental object, saves what the user entered through ADODB, and
' returns the saved inspection or Nothing. A new besiktning is built with defaults, and the
' dialog's responsible-person combo is filled with users and external contacts. If the dialog
' returns OK or Yes, the form's values are copied into the object and the Besiktning row is
' inserted or updated. Then, inside a transaction, the room, room-part, equipment and picture-link
' rows are deleted and rewritten from the form's tree and picture list. Any other dialog result
' deletes whatever rows already exist under the inspection's id. The method relies on Conn,
' connobj, progsetting and the lookup collections held on Class1.
Imports ADODB
Imports cl_skapa

Partial Public Class Class1

    ''' <summary>
    ''' Returns the saved inspection, or Nothing on cancel or when saving fails. skrivut is only
    ''' ever set to True here, on a Yes result, and is never reset to False, so the caller's prior
    ''' value otherwise survives.
    ''' </summary>
    Public Function Add_Besiktning1(ByVal ho As cl_skapa.hyresobjekt, ByVal rc As RumsTypCollection, ByVal kc As KoderCollection, ByRef skrivut As Boolean) As besiktning
        Dim frm As New frmAddBesiktning
        Dim bes As New besiktning
        frm.Conn = Conn
        frm.utrustning = utrustning
        frm.rumsdelar = rumsdelar
        frm.Text = "Skapa besiktning"
        frm.KoderColl = kc
        frm.hgcoll = hgcoll
        frm.progsetting = progsetting
        ' Defaults for a fresh inspection: no pictures, no actions, today's date as a short date
        ' string in the current culture's format, and not yet performed.
        bes.ho = ho
        bes.bilder = New BildCollection
        bes.åtgärder = New ÅtgColl
        bes.datum = Date.Now.ToShortDateString
        bes.utfördnär = ""
        bes.Utförd = False
        ' Prefills the first tenant name from the current contract's first Hyresgäster entry,
        ' taken at index 0.
        If ho.nuvarandeavtal IsNot Nothing Then
            bes.hg1 = ho.nuvarandeavtal.Hyresgäster(0).Namn
        End If
        bes.besrum = New BesrumCollection
        frm.rc = rc
        ' The form receives the room-type collection only when the object has no rooms of its own;
        ' when rumcoll has any entry, frm.rc is set to Nothing.
        If ho.rumcoll.Count > 0 Then
            frm.rc = Nothing
        End If
        ' Each group in the combo starts with a header entry whose användare and extern are both
        ' Nothing and whose namn is a bracketed label. A group and its header are added only when
        ' its list is non-empty.
        Dim ans As ansvarig = Nothing
        If myanvändare IsNot Nothing Then
            If myanvändare.Count > 0 Then
                ans = New ansvarig
                ans.användare = Nothing
                ans.extern = Nothing
                ans.namn = "[Användare]"
                frm.ComboBoxEx1.Items.Add(ans)
                For Each anv As cl_skapa.user In myanvändare
                    ans = New ansvarig
                    ans.användare = anv
                    frm.ComboBoxEx1.Items.Add(ans)

                Next
            End If
        End If

        ' External contacts form a second group after the users. Each entry sets only extern, so
        ' användare stays at its default.
        If myexterna IsNot Nothing Then
            If myexterna.Count > 0 Then
                ans = New ansvarig
                ans.användare = Nothing
                ans.extern = Nothing
                ans.namn = "[Externa kontakter]"
                frm.ComboBoxEx1.Items.Add(ans)
                For Each anv As cl_skapa.extkontakt In myexterna
                    ans = New ansvarig
                    ans.extern = anv
                    frm.ComboBoxEx1.Items.Add(ans)

                Next
            End If
        End If
        ' The form works on this object and may replace it, which is why it is read back from
        ' frm.besiktning after the dialog closes.
        frm.besiktning = bes
        frm.SuperTabControl1.SelectedTab = frm.SuperTabItem1
        Dim res As DialogResult
        res = frm.ShowDialog
        ' OK saves the inspection. Yes saves it and also flags printing through skrivut. Any other
        ' result takes the Else branch below.
        If res = DialogResult.OK Or res = Windows.Forms.DialogResult.Yes Then
            If res = Windows.Forms.DialogResult.Yes Then skrivut = True
            bes = frm.besiktning
            bes.datum = frm.DateTimeInput1.Value.ToShortDateString
            bes.möblerat = frm.CheckBoxX4.Checked
            bes.städat = frm.CheckBoxX3.Checked
            bes.hg1 = frm.TextBoxX1.Text.Trim
            bes.hg1närvarande = frm.CheckBoxX1.Checked
            bes.hg2 = frm.TextBoxX2.Text.Trim
            bes.hg2närvarande = frm.CheckBoxX2.Checked
            bes.Utförd = frm.CheckBoxX5.Checked
            ' The performed date stays an empty string unless the Utförd box is checked. That
            ' string, not the Boolean, is what goes into the Utförd column.
            bes.utfördnär = ""
            If bes.Utförd = True Then bes.utfördnär = frm.DateTimeInput2.Value.ToShortDateString
            Dim rum As horum
            Dim rumdel As rumrumsdel
            Dim utr As rumutrustning
            rum = Nothing
            rumdel = Nothing
            utr = Nothing
            Dim sqlstr As String = ""
            ' An id of 0 means no Besiktning row exists yet, so one is appended. Otherwise the
            ' existing row is updated, and nothing is written if no row has that Bes-ID.
            If bes.id = 0 Then
                sqlstr = "SELECT * FROM Besiktning;"
                Dim rs As New ADODB.Recordset
                rs.Open(sqlstr, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                rs.AddNew()
                rs.Fields("Hyresobjekt-ID").Value = bes.ho.HyresobjektID
                rs.Fields("Datum").Value = bes.datum
                rs.Fields("HG1").Value = bes.hg1
                rs.Fields("hg1närvarande").Value = bes.hg1närvarande
                rs.Fields("HG2").Value = bes.hg2
                rs.Fields("hg2närvarande").Value = bes.hg2närvarande
                rs.Fields("möblerat").Value = bes.möblerat
                rs.Fields("städat").Value = bes.städat
                rs.Fields("Utförd").Value = bes.utfördnär
                ' Only one responsible party is written, and an external contact takes precedence
                ' over a user when both are set.
                If bes.ansvarig_extern IsNot Nothing Then
                    rs.Fields("ansvarig_extern").Value = bes.ansvarig_extern.ID
                ElseIf bes.ansvarig_användare IsNot Nothing Then
                    rs.Fields("ansvarig_användare").Value = bes.ansvarig_användare.ID
                End If
                ' Skapad and Skapadav are written only on insert. Skapadav is 0 when no current
                ' user is set.
                rs.Fields("Skapad").Value = Date.Now.ToShortDateString
                If progsetting.CurrentUser IsNot Nothing Then
                    rs.Fields("Skapadav").Value = progsetting.CurrentUser.ID
                Else
                    rs.Fields("Skapadav").Value = 0
                End If

                rs.Update()
                ' The new row's Bes-ID is read as the last identity added on this connection, and
                ' every child table below is keyed by it.
                bes.id = Conn.Execute("SELECT @@IDENTITY;").Fields(0).Value
                rs.Close()
                rs = Nothing
            Else
                sqlstr = "SELECT * FROM Besiktning WHERE [Bes-ID]=" & bes.id & ";"
                Dim rs As New Recordset
                rs.Open(sqlstr, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If Not rs.EOF Then
                    rs.Fields("Datum").Value = bes.datum
                    rs.Fields("HG1").Value = bes.hg1
                    rs.Fields("hg1närvarande").Value = bes.hg1närvarande
                    rs.Fields("HG2").Value = bes.hg2
                    rs.Fields("hg2närvarande").Value = bes.hg2närvarande
                    rs.Fields("möblerat").Value = bes.möblerat
                    rs.Fields("städat").Value = bes.städat

                    rs.Fields("Utförd").Value = bes.utfördnär
                    If bes.ansvarig_extern IsNot Nothing Then
                        rs.Fields("ansvarig_extern").Value = bes.ansvarig_extern.ID
                    ElseIf bes.ansvarig_användare IsNot Nothing Then
                        rs.Fields("ansvarig_användare").Value = bes.ansvarig_användare.ID
                    End If
                    rs.Update()
                End If
                rs.Close()
                rs = Nothing
            End If
            ' The transaction covers only the child rows. The Besiktning row above was already
            ' written before it began.
            Conn.BeginTrans()
            Try


                ' The collections are recreated and the stored rows deleted, so afterwards both
                ' mirror exactly what the tree holds now.
                bes.besrum = New BesrumCollection
                bes.besrumsdelar = New besrumsdelcollection
                bes.besutrustning = New besutrcollection
                'Rum, rumsdelar och utrustning kommer att sparas separat.
                Conn.Execute("DELETE FROM Besiktningsrum WHERE [Bes-ID] = " & bes.id & ";")
                Conn.Execute("DELETE FROM Besiktningsrumsdelar WHERE [Bes-ID] = " & bes.id & ";")
                Conn.Execute("DELETE FROM Besiktningsutrustning WHERE [Bes-ID] = " & bes.id & ";")

                Dim besrum As besrum
                Dim besrumsdel As besrumsdel
                Dim besutr As besutr
                besrum = Nothing
                besrumsdel = Nothing
                besutr = Nothing

                ' Each node's Tag is tested against the three item types in turn. A failed CType
                ' throws, which is caught and leaves that variable Nothing.
                For Each nod As DevComponents.AdvTree.Node In frm.AdvTree1.Nodes
                    ' For example, a node tagged with a rumutrustning leaves rum and rumdel
                    ' Nothing, and so it reaches the third branch. A room tag is checked first
                    ' because of the ElseIf order.
                    Try
                        rum = CType(nod.Tag, horum)
                    Catch ex As Exception
                        rum = Nothing
                    End Try
                    Try
                        rumdel = CType(nod.Tag, rumrumsdel)
                    Catch ex As Exception
                        rumdel = Nothing
                    End Try
                    Try
                        utr = CType(nod.Tag, rumutrustning)
                    Catch ex As Exception
                        utr = Nothing
                    End Try
                    If rum IsNot Nothing Then
                        besrum = New besrum
                        sqlstr = "SELECT * FROM Besiktningsrum;"
                        Dim rs As New Recordset
                        rs.Open(sqlstr, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        Try
                            rs.AddNew()
                            rs.Fields("Bes-ID").Value = bes.id
                            rs.Fields("Rum-ID").Value = rum.rumstyp.id
                            ' Only these three exact cell texts map to ratings 1 to 3. Any other
                            ' text leaves utlåtande at whatever the new row holds, and that value
                            ' is what nyttutlåtande reads back below.
                            If nod.Cells(2).Text = "1 - Bra" Then rs.Fields("utlåtande").Value = 1
                            If nod.Cells(2).Text = "2 - Godkänt" Then rs.Fields("utlåtande").Value = 2
                            If nod.Cells(2).Text = "3 - Dåligt" Then rs.Fields("utlåtande").Value = 3

                            besrum.besid = bes.id
                            besrum.rum = rum.rumstyp
                            besrum.sistautlåtande = Nothing
                            besrum.nyttutlåtande = rs.Fields("utlåtande").Value
                            besrum.notering = nod.Cells(3).Text
                            rs.Fields("notering").Value = nod.Cells(3).Text
                            ' The link to a previous room row is always written as 0 here, and
                            ' sistautlåtande is left Nothing.
                            rs.Fields("SistaBesrum-ID").Value = 0
                            rs.Update()
                            ' The identity is read right after Update, so it belongs to this
                            ' Besiktningsrum row.
                            besrum.id = Conn.Execute("SELECT @@IDENTITY;").Fields(0).Value
                        Finally
                            ' If anything threw between AddNew and Update, the pending edit is
                            ' cancelled so Close succeeds. The exception still reaches the outer
                            ' Catch, which rolls back.
                            If rs.EditMode <> EditModeEnum.adEditNone Then rs.CancelUpdate()
                            rs.Close()
                        End Try
                        rs = Nothing
                        bes.besrum.Add(besrum)

                    ElseIf rumdel IsNot Nothing Then
                        ' Room-part rows are written the same way, keyed by both the room id and
                        ' the room-part id from the node's tag.
                        besrumsdel = New besrumsdel
                        sqlstr = "SELECT * FROM Besiktningsrumsdelar;"
                        Dim rs As New Recordset
                        rs.Open(sqlstr, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        rs.AddNew()
                        rs.Fields("Bes-ID").Value = bes.id
                        rs.Fields("Rum-ID").Value = rumdel.rum.id
                        rs.Fields("Rumsdel-ID").Value = rumdel.rumsdel.id
                        If nod.Cells(2).Text = "1 - Bra" Then rs.Fields("utlåtande").Value = 1
                        If nod.Cells(2).Text = "2 - Godkänt" Then rs.Fields("utlåtande").Value = 2
                        If nod.Cells(2).Text = "3 - Dåligt" Then rs.Fields("utlåtande").Value = 3

                        besrumsdel.besid = bes.id
                        besrumsdel.rum = rumdel.rum
                        besrumsdel.sistautlåtande = Nothing
                        besrumsdel.nyttutlåtande = rs.Fields("utlåtande").Value
                        besrumsdel.notering = nod.Cells(3).Text
                        rs.Fields("notering").Value = nod.Cells(3).Text
                        rs.Fields("SistaBesrumsdel-ID").Value = 0
                        rs.Update()
                        besrumsdel.id = Conn.Execute("SELECT @@IDENTITY;").Fields(0).Value
                        rs.Close()
                        rs = Nothing
                        bes.besrumsdelar.Add(besrumsdel)
                    ElseIf utr IsNot Nothing Then
                        ' Equipment rows follow the same pattern, keyed by room id and equipment
                        ' id.
                        besutr = New besutr
                        sqlstr = "SELECT * FROM Besiktningsutrustning;"
                        Dim rs As New Recordset
                        rs.Open(sqlstr, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        rs.AddNew()
                        rs.Fields("Bes-ID").Value = bes.id
                        rs.Fields("Rum-ID").Value = utr.rum.id
                        rs.Fields("Utrustning-ID").Value = utr.utrustning.id
                        If nod.Cells(2).Text = "1 - Bra" Then rs.Fields("utlåtande").Value = 1
                        If nod.Cells(2).Text = "2 - Godkänt" Then rs.Fields("utlåtande").Value = 2
                        If nod.Cells(2).Text = "3 - Dåligt" Then rs.Fields("utlåtande").Value = 3

                        besutr.besid = bes.id
                        besutr.rum = utr.rum
                        besutr.sistautlåtande = Nothing
                        besutr.nyttutlåtande = rs.Fields("utlåtande").Value
                        besutr.notering = nod.Cells(3).Text
                        rs.Fields("notering").Value = nod.Cells(3).Text
                        rs.Fields("SistaBesutr-ID").Value = 0
                        rs.Update()
                        besutr.id = Conn.Execute("SELECT @@IDENTITY;").Fields(0).Value
                        rs.Close()
                        rs = Nothing
                        bes.besutrustning.Add(besutr)
                    End If
                Next
                'Besiktningsbilder
                Conn.Execute("DELETE FROM Besbilder WHERE [Bes-ID] = " & bes.id & ";")

                ' bes.bilder is the list on the object read back from the form, not the empty
                ' collection created at the start.
                If bes.bilder.Count > 0 Then
                    sqlstr = "SELECT * FROM Besbilder;"
                    Dim rs As New Recordset
                    rs.Open(sqlstr, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    For Each bild As bild In bes.bilder
                        rs.AddNew()
                        rs.Fields("Bes-ID").Value = bes.id
                        ' A picture with id 0 has no Bilder row yet, so one is inserted first. Its
                        ' identity is then stored on the bild object and used for the link row.
                        If bild.id = 0 Then
                            sqlstr = "SELECT * FROM Bilder;"
                            Dim rs1 As New Recordset
                            rs1.Open(sqlstr, connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            rs1.AddNew()
                            rs1.Fields("Namn").Value = bild.namn
                            rs1.Fields("Beskrivning").Value = bild.Beskrivning
                            rs1.Fields("Bild").Value = bild.bildnamn
                            rs1.Fields("Skapad").Value = Date.Now.ToShortDateString
                            ' New picture rows always record Skapadav as 0, whatever the current
                            ' user is.
                            rs1.Fields("Skapadav").Value = 0
                            rs1.Update()
                            bild.id = connobj.Execute("SELECT @@IDENTITY;").Fields(0).Value
                            rs1.Close()
                        End If
                        rs.Fields("Bild-ID").Value = bild.id
                        rs.Update()
                    Next
                    rs.Close()
                End If
                ' After a successful commit the form is disposed and the saved inspection
                ' returned.
                Conn.CommitTrans()
                frm.Dispose()
                Return bes
            Catch ex As Exception
                ' After the message and rollback, execution falls through to the Dispose at the
                ' end. The function then returns Nothing, the default for a reference type.
                MsgBox("Ett fel upstod när besiktningen skulle sparas." & nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                Conn.RollbackTrans()
            End Try


        Else
            ' The form may already have saved the inspection, so a positive id leads to removing
            ' every row stored under it. These deletes run outside any transaction.
            bes = frm.besiktning
            Dim sqlstr As String = ""
            If bes.id > 0 Then
                Conn.Execute("DELETE FROM Besiktning WHERE [Bes-ID]=" & bes.id & ";")
                Conn.Execute("DELETE FROM Besiktningsrum WHERE [Bes-ID]=" & bes.id & ";")
                Conn.Execute("DELETE FROM Besbilder WHERE [Bes-ID]=" & bes.id & ";")
                Conn.Execute("DELETE FROM Besiktningsrumsdelar WHERE [Bes-ID]=" & bes.id & ";")
                Conn.Execute("DELETE FROM Besiktningsutrustning WHERE [Bes-ID]=" & bes.id & ";")

                ' Each action row first has its pictures in Åtgbilder deleted by Åtg-ID. The
                ' action row itself is then deleted through the recordset before moving on to the
                ' next one.
                sqlstr = "SELECT * FROM Åtgärder WHERE [Bes-ID]=" & bes.id & ";"
                Dim rs As New Recordset
                rs.Open(sqlstr, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                While Not rs.EOF
                    Conn.Execute("DELETE FROM Åtgbilder WHERE [Åtg-ID]=" & rs.Fields("Åtg-ID").Value & ";")
                    rs.Delete()
                    rs.MoveNext()
                End While
                rs.Close()
                rs = Nothing
            End If
            frm.Dispose()
            Return Nothing
        End If
        ' Reached only after a failed save, because the success and cancel paths both return
        ' earlier.
        frm.Dispose()
    End Function
End Class
