' Shows the inspection dialog for a rental object and writes the result to the database through
' ADODB. A new inspection is prefilled with today's date and with tenant names from the current
' and the first upcoming agreement, and the dialog gets a combo list of users and external
' contacts to choose a responsible person from. On OK or Yes, the Besiktning row is inserted or
' updated. Then, in one transaction, its room, room-part, equipment and picture rows are deleted
' and rebuilt from the dialog. On any other result, an inspection that already has an id is
' deleted together with its child rows and actions.
Imports System.Windows.Forms
Imports cl_skapa
Imports ADODB

Partial Public Class Class1


#Region "Skapa Besiktning"
    ''' <summary>
    ''' Returns the saved inspection, or Nothing when the dialog is cancelled or saving throws.
    ''' skrivut is only ever set to True, on Yes, so the caller's own value stays when the result is
    ''' OK.
    ''' </summary>
    Function Add_Besiktning(ByVal ho As hyresobjekt, ByVal rc As RumsTypCollection, ByVal kc As KoderCollection, ByRef skrivut As Boolean) As cl_teknik.besiktning
        Dim RecordsAffected As Object
        Dim RS As Recordset
        Dim frm As New frmBesiktning
        Dim nybes As New besiktning
        ' The form works on this class's connection, lookup lists and settings, so anything it
        ' reads or writes goes through the same Conn.
        frm.Conn = Me.Conn
        frm.utrustning = Me.utrustning
        frm.rumsdelar = Me.rumsdelar
        frm.Text = "Skapa besiktning"
        frm.KoderColl = kc
        frm.progsetting = Me.progsetting
        nybes.ho = ho
        nybes.bilder = New BildCollection
        nybes.åtgärder = New ÅtgColl
        ' The date is kept as a short date string, so its format follows the current culture.
        nybes.datum = DateTime.Now.ToShortDateString
        nybes.utfördnär = ""
        nybes.Utförd = False
        ' hg1 is the first tenant of the current agreement and hg2 is the first tenant of the
        ' first upcoming agreement, so at a change of tenant both are prefilled.
        If Not ho.nuvarandeavtal Is Nothing Then
            nybes.hg1 = ho.nuvarandeavtal.Hyresgäster(0).Namn
            nybes.hg1epost = ho.nuvarandeavtal.Hyresgäster(0).epost
        End If
        If ho.kommandeavtal.Count > 0 Then
            nybes.hg2 = ho.kommandeavtal(0).Hyresgäster(0).Namn
            nybes.hg2epost = ho.kommandeavtal(0).Hyresgäster(0).epost
        End If
        nybes.besrum = New BesrumCollection()
        frm.rc = rc
        ' The form only gets the passed-in room types when the object has no rooms of its own.
        If ho.rumcoll.Count > 0 Then frm.rc = Nothing

        Dim ansvaria As ansvarig = Nothing
        frm.myanvändare = Me.myanvändare
        frm.myexterna = Me.myexterna
        If Not Me.myanvändare Is Nothing Then
            If Me.myanvändare.Count > 0 Then
                ' A heading item with no user and no contact and a bracketed name goes before the
                ' users, and each user then gets an item with only användare set.
                ansvaria = New ansvarig
                ansvaria.användare = Nothing
                ansvaria.extern = Nothing
                ansvaria.namn = "[Användare]"

                frm.ComboBox7.Items.Add(ansvaria)
                For Each usr As cl_skapa.user In Me.myanvändare
                    ansvaria = New ansvarig
                    ansvaria.användare = usr
                    frm.ComboBox7.Items.Add(ansvaria)
                Next
            End If
        End If
        If Not Me.myexterna Is Nothing Then
            If Me.myexterna.Count > 0 Then
                ' The same layout is used for external contacts: a heading item, then one item per
                ' contact with only extern set.
                ansvaria = New ansvarig
                ansvaria.användare = Nothing
                ansvaria.extern = Nothing
                ansvaria.namn = "[Externa kontakter]"

                frm.ComboBox7.Items.Add(ansvaria)
                For Each usr As cl_skapa.extkontakt In Me.myexterna
                    ansvaria = New ansvarig
                    ansvaria.extern = usr
                    frm.ComboBox7.Items.Add(ansvaria)
                Next
            End If
        End If
        frm.besiktning = nybes
        ' The publish checkbox starts hidden, and it is pre-checked only when mobile inspections
        ' are enabled and the property owner publishes them.
        frm.CheckBox6.Visible = False
        If progsetting.harmobilbesiktning Then
            If nybes.ho.Fastighet.Ägare.publicera_mobilbesiktning Then
                frm.CheckBox6.Checked = True
            End If
        End If
        Dim result As System.Windows.Forms.DialogResult = frm.ShowDialog

        ' OK and Yes both save. Yes additionally asks the caller to print.
        If result = Windows.Forms.DialogResult.OK Or result = Windows.Forms.DialogResult.Yes Then
            If result = Windows.Forms.DialogResult.Yes Then skrivut = True
            ' The form's besiktning object is taken back, including its id, which decides below
            ' between insert and update.
            nybes = frm.besiktning

            nybes.datum = frm.DateTimePicker1.Value.ToShortDateString
            nybes.möblerat = frm.CheckBox3.Checked
            nybes.städat = frm.CheckBox4.Checked
            nybes.hg1 = frm.MaxBox1.Text.Trim
            nybes.hg1närvarande = frm.CheckBox1.Checked
            nybes.hg2 = frm.MaxBox2.Text.Trim
            nybes.hg2närvarande = frm.CheckBox2.Checked
            nybes.Utförd = frm.CheckBox5.Checked
            nybes.utfördnär = ""
            nybes.nycklaråterlämnade = frm.CheckBox7.Checked
            ' CInt throws on empty or non-numeric text, for example "" or "abc", and then the key
            ' count becomes 0 and the returned-keys flag is cleared.
            Try
                nybes.antalnycklar = CInt(frm.MaxBox3.Text)
            Catch ex As Exception
                nybes.nycklaråterlämnade = 0 ' False
                nybes.antalnycklar = 0
            End Try
            ' The completion date is set only when the inspection is marked done, otherwise it
            ' stays "".
            If nybes.Utförd Then nybes.utfördnär = frm.DateTimePicker2.Value.ToShortDateString
            Dim rum As besrum = Nothing
            Dim delen As besrumsdel = Nothing
            Dim sSQL As String = ""
            Dim utr As besutr = Nothing
            ' An id of 0 means the inspection has no row yet.
            If nybes.id = 0 Then
                'spara den nya besiktningen på hyresobjketet
                sSQL = "SELECT * FROM Besiktning;"

                RS = New Recordset
                ' The whole table is opened only to get a dynamic, optimistically locked recordset
                ' that AddNew can append to.
                RS.Open(sSQL, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                RS.AddNew()
                RS.Fields("Hyresobjekt-ID").Value = nybes.ho.HyresobjektID
                RS.Fields("Datum").Value = nybes.datum
                RS.Fields("HG1").Value = nybes.hg1
                RS.Fields("hg1närvarande").Value = nybes.hg1närvarande
                RS.Fields("hg1epost").Value = nybes.hg1epost
                RS.Fields("HG2").Value = nybes.hg2
                RS.Fields("hg2närvarande").Value = nybes.hg2närvarande
                RS.Fields("hg2epost").Value = nybes.hg2epost
                RS.Fields("möblerat").Value = nybes.möblerat
                RS.Fields("städat").Value = nybes.städat
                ' The Utförd column receives the completion date string, which is empty when the
                ' inspection is not done.
                RS.Fields("Utförd").Value = nybes.utfördnär
                ' An external contact takes precedence, and at most one of the two responsible
                ' columns is written.
                If Not nybes.ansvarig_extern Is Nothing Then
                    RS.Fields("ansvarig_extern").Value = nybes.ansvarig_extern.ID
                ElseIf Not nybes.ansvarig_användare Is Nothing Then
                    RS.Fields("ansvarig_användare").Value = nybes.ansvarig_användare.ID
                End If
                RS.Fields("Skapad").Value = DateTime.Now.ToShortDateString
                If Not Me.progsetting.CurrentUser Is Nothing Then
                    ' When no current user is set, the creator is stored as 0.
                    RS.Fields("Skapadav").Value = Me.progsetting.CurrentUser.ID
                Else
                    RS.Fields("Skapadav").Value = 0
                End If
                RS.Update()
                ' The new identity is read as the last identity inserted on this connection.
                Dim RSid As Recordset = Conn.Execute("SELECT @@IDENTITY;", RecordsAffected)
                ' From here on nybes.id is nonzero, and all child rows and deletes below use it.
                nybes.id = RSid.Fields(0).Value
                RSid.Close()
                RS.Close()
                RS = Nothing
            Else
                'uppdatera befintlig besiktning
                sSQL = "SELECT * FROM Besiktning WHERE [Bes-ID]=" & nybes.id & ";"

                RS = New Recordset
                RS.Open(sSQL, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                ' If the row is gone, the update is skipped without error, and the child rows are
                ' still rewritten under this id.
                If Not RS.EOF Then
                    RS.Fields("Datum").Value = nybes.datum
                    RS.Fields("HG1").Value = nybes.hg1
                    RS.Fields("hg1närvarande").Value = nybes.hg1närvarande
                    RS.Fields("HG2").Value = nybes.hg2
                    RS.Fields("hg2närvarande").Value = nybes.hg2närvarande
                    RS.Fields("möblerat").Value = nybes.möblerat
                    RS.Fields("städat").Value = nybes.städat
                    RS.Fields("Utförd").Value = nybes.utfördnär
                    If Not nybes.ansvarig_extern Is Nothing Then
                        RS.Fields("ansvarig_extern").Value = nybes.ansvarig_extern.ID
                    ElseIf Not nybes.ansvarig_användare Is Nothing Then
                        RS.Fields("ansvarig_användare").Value = nybes.ansvarig_användare.ID
                    End If
                    RS.Update()
                End If
                RS.Close()
                RS = Nothing
            End If
            ' The transaction covers only the child rows and pictures. The Besiktning row written
            ' above is outside it, so a rollback leaves that row as saved.
            Me.Conn.BeginTrans()
            Try
                ' The in-memory collections are rebuilt together with the tables, so after saving
                ' they hold exactly the rows just inserted.
                nybes.besrum = New BesrumCollection
                nybes.besrumsdelar = New besrumsdelcollection
                nybes.besutrustning = New besutrcollection
                ' Each delete has its own empty Catch, so a failing delete does not stop the rows
                ' from being reinserted.
                Try
                    Me.Conn.Execute("DELETE FROM Besiktningsrum WHERE [Bes-ID] = " & nybes.id, RecordsAffected)
                Catch ex As Exception

                End Try
                Try
                    Me.Conn.Execute("DELETE FROM Besiktningsrumsdelar WHERE [Bes-ID] = " & nybes.id, RecordsAffected)
                Catch ex As Exception

                End Try
                Try
                    Me.Conn.Execute("DELETE FROM Besiktningsutrustning WHERE [Bes-ID] = " & nybes.id, RecordsAffected)
                Catch ex As Exception

                End Try

                ' Each list item's Tag holds one of three kinds of object. Every cast is tried
                ' separately and yields Nothing when it does not match, and the checks below run
                ' in the order room, room part, equipment. Items whose Tag is none of these are
                ' skipped.
                For Each itm As ListViewItem In frm.ListView1.Items
                    Try
                        rum = CType(itm.Tag, besrum)
                    Catch ex As Exception
                        rum = Nothing
                    End Try
                    Try
                        delen = CType(itm.Tag, besrumsdel)
                    Catch ex As Exception
                        delen = Nothing
                    End Try
                    Try
                        utr = CType(itm.Tag, besutr)
                    Catch ex As Exception
                        utr = Nothing
                    End Try
                    If Not rum Is Nothing Then
                        rum.besid = nybes.id
                        sSQL = "SELECT * FROM Besiktningsrum;"

                        RS = New Recordset
                        RS.Open(sSQL, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        RS.AddNew()
                        ' Each new room row points back to this inspection and to the room. Its
                        ' SistaBesrum-ID is always written as 0.
                        RS.Fields("Bes-ID").Value = nybes.id
                        RS.Fields("Rum-ID").Value = rum.rum.id
                        RS.Fields("utlåtande").Value = rum.nyttutlåtande
                        RS.Fields("notering").Value = rum.notering
                        RS.Fields("SistaBesrum-ID").Value = 0
                        RS.Update()
                        ' The new row's identity is read back into the object, so the returned
                        ' inspection carries database ids.
                        rum.id = Conn.Execute("SELECT @@IDENTITY;").Fields(0).Value
                        RS.Close()
                        RS = Nothing
                        nybes.besrum.Add(rum)
                    ElseIf Not delen Is Nothing Then
                        delen.besid = nybes.id
                        sSQL = "SELECT * FROM Besiktningsrumsdelar;"

                        RS = New Recordset
                        RS.Open(sSQL, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        RS.AddNew()
                        RS.Fields("Bes-ID").Value = nybes.id
                        RS.Fields("Rum-ID").Value = delen.rum.id
                        RS.Fields("Rumsdel-ID").Value = delen.rumsdel.id
                        RS.Fields("utlåtande").Value = delen.nyttutlåtande
                        RS.Fields("notering").Value = delen.notering
                        RS.Fields("SistaBesrumsdel-ID").Value = 0
                        RS.Update()
                        ' The room-part row gets its identity read back the same way as a room
                        ' row.
                        delen.id = Conn.Execute("SELECT @@IDENTITY;").Fields(0).Value
                        RS.Close()
                        RS = Nothing
                        nybes.besrumsdelar.Add(delen)
                    ElseIf Not utr Is Nothing Then
                        utr.besid = nybes.id
                        sSQL = "SELECT * FROM Besiktningsutrustning;"

                        RS = New Recordset
                        RS.Open(sSQL, Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        RS.AddNew()
                        RS.Fields("Bes-ID").Value = nybes.id
                        RS.Fields("Rum-ID").Value = utr.rum.id
                        RS.Fields("Utrustning-ID").Value = utr.utrustning.id
                        RS.Fields("utlåtande").Value = utr.nyttutlåtande
                        RS.Fields("notering").Value = utr.notering
                        RS.Fields("SistaBesutr-ID").Value = 0
                        RS.Update()
                        ' Equipment rows follow the same pattern, keyed by room and equipment id.
                        utr.id = Conn.Execute("SELECT @@IDENTITY;").Fields(0).Value
                        RS.Close()
                        RS = Nothing
                        nybes.besutrustning.Add(utr)
                    End If
                Next
                ' Picture links are always deleted and recreated. This delete has no own Try, so a
                ' failure here jumps to the outer Catch and rolls back.
                Me.Conn.Execute("DELETE FROM Besbilder WHERE [Bes-ID] = " & nybes.id & "", RecordsAffected)
                If nybes.bilder.Count > 0 Then
                    sSQL = "SELECT * FROM Besbilder;"
                    RS = New Recordset
                    RS.Open(sSQL, Me.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    ' A single recordset takes one link row for each picture.
                    For Each bild As bild In nybes.bilder
                        RS.AddNew()
                        RS.Fields("Bes-ID").Value = nybes.id
                        ' A picture with id 0 is first inserted into Bilder with creator 0, and
                        ' its new identity is then used for the link row.
                        If bild.id = 0 Then
                            'skapa bilden först
                            sSQL = "SELECT * FROM Bilder;"
                            Dim RS1 As New Recordset
                            RS1.Open(sSQL, Me.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                            RS1.AddNew()
                            RS1.Fields("Namn").Value = bild.namn
                            RS1.Fields("Beskrivning").Value = bild.Beskrivning
                            RS1.Fields("Bild").Value = bild.bildnamn
                            RS1.Fields("Skapad").Value = DateTime.Now.ToShortDateString
                            RS1.Fields("Skapadav").Value = 0
                            RS1.Update()
                            bild.id = Me.connobj.Execute("SELECT @@IDENTITY;", RecordsAffected).Fields(0).Value
                            RS1.Close()
                        End If
                        RS.Fields("Bild-ID").Value = bild.id
                        RS.Update()
                    Next
                    RS.Close()
                End If
                ' The commit happens before online publishing, so a publishing failure cannot undo
                ' the save. The publish result is not acted on.
                Me.Conn.CommitTrans()
                'publicera online
                If progsetting.harmobilbesiktning And frm.CheckBox6.Checked Then
                    If Not PubliceraBesiktningOnline(nybes) Then
                    End If
                End If

                frm.Dispose()
                Return nybes
            Catch ex As Exception
                ' After the message and the rollback, execution leaves this branch and the
                ' function returns Nothing.
                MsgBox("Ett fel upstod när besiktningen skulle sparas." & nl & ex.Message, MsgBoxStyle.Critical, "Fel")
                Me.Conn.RollbackTrans()
            End Try
        Else
            ' Any result other than OK or Yes discards the inspection.
            nybes = frm.besiktning
            Dim ssql As String = ""
            ' Deleting happens only when the inspection already has an id. These deletes run
            ' outside any transaction.
            If nybes.id > 0 Then
                Me.Conn.Execute("DELETE FROM Besiktning WHERE [Bes-ID] = " & nybes.id, RecordsAffected)
                Me.Conn.Execute("DELETE FROM Besiktningsrum WHERE [Bes-ID] = " & nybes.id, RecordsAffected)
                Me.Conn.Execute("DELETE FROM Besbilder WHERE [Bes-ID] = " & nybes.id, RecordsAffected)
                Me.Conn.Execute("DELETE FROM Besiktningsrumsdelar WHERE [Bes-ID] = " & nybes.id, RecordsAffected)
                Me.Conn.Execute("DELETE FROM Besiktningsutrustning WHERE [Bes-ID] = " & nybes.id, RecordsAffected)
                'TA bort eventuella brev o.s.v
                ssql = "SELECT * FROM Åtgärder WHERE [Bes-ID]=" & nybes.id & ";"
                Dim rsa As New Recordset
                rsa.Open(ssql, Me.Conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                Do While Not rsa.EOF
                    ' Each action's pictures are deleted while the action row still exists to
                    ' supply its id.
                    Me.Conn.Execute("DELETE FROM Åtgbilder WHERE [Åtg-ID] = " & rsa.Fields("Åtg-ID").Value & "", RecordsAffected)
                    rsa.MoveNext()
                Loop
                rsa.Close()
                rsa = Nothing
                ' The actions themselves are deleted only after the loop, because the loop needs
                ' their ids.
                Me.Conn.Execute("DELETE FROM Åtgärder WHERE [Bes-ID] = " & nybes.id, RecordsAffected)
            End If
            frm.Dispose()
            Return Nothing
        End If
        frm.Dispose()

    End Function

#End Region

  
End Class
