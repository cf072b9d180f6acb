' Lets the user edit an existing inspection (besiktning) in a modal frmBesiktning dialog and
' writes the result back to the database through ADODB recordsets. It uses the class's shared
' Conn, connobj, progsetting and lookup collections. When more than one user is configured, it
' first calls ÄrPostLåst and aborts if that returns True. Otherwise it fills the form, shows it,
' and on OK or Yes copies the form values into bes. It then updates the Besiktning row and
' rebuilds the child tables for rooms, room parts, equipment and pictures by deleting and
' re-inserting their rows. On cancel it only resets Låstav.
Imports cl_skapa.Change_note
Imports GrapeCity.ActiveReports.Export.Pdf.Section
Imports cl_skapa
Imports System.Data.OleDb

Imports System.Data.SqlClient

Imports DevComponents.DotNetBar
Imports GrapeCity.ActiveReports
Partial Public Class Class1
    ''' <summary>
    ''' Returns the same bes instance with its fields updated, or Nothing if the dialog is cancelled
    ''' or the ÄrPostLåst check stops the edit. skrivut is set to True only on Yes and is never
    ''' reset to False here, so the caller must initialise it.
    ''' </summary>
    Public Function Change_Besiktning(ByVal bes As besiktning, ByVal kc As KoderCollection, ByRef skrivut As Boolean) As besiktning
        Dim frm As New frmBesiktning
        Dim s2 As String = ""

        Dim reco As ADODB.Recordset
        Dim mylås As New cl_skapa.Class1
        mylås.Conn = Conn
        ' With a single configured user the ÄrPostLåst check is skipped entirely.
        If progsetting.antalanvändare > 1 Then
            If mylås.ÄrPostLåst("Besiktning", bes.id, progsetting.CurrentUser) Then Return Nothing
        End If

        frm.Conn = Conn
        frm.utrustning = utrustning
        frm.rumsdelar = rumsdelar


        frm.KoderColl = kc

        frm.myanvändare = myanvändare
        frm.myexterna = myexterna

        frm.Text = "Ändra besiktning"
        frm.progsetting = progsetting
        frm.Button10.Enabled = True
        ' The combo gets a header entry "[Användare]" whose användare and extern are both Nothing,
        ' followed by one ansvarig per user. The externals block below repeats this pattern, so
        ' header rows can be told apart by having neither reference set.
        If Not myanvändare Is Nothing Then
            If myanvändare.Count > 0 Then
                Dim person As New ansvarig
                person.användare = Nothing
                person.extern = Nothing
                person.namn = "[Användare]"
                frm.ComboBox7.Items.Add(person)
                For Each k As user In myanvändare
                    person = New ansvarig
                    person.användare = k
                    frm.ComboBox7.Items.Add(person)
                Next
            End If
        End If
        If Not myexterna Is Nothing Then
            If myexterna.Count > 0 Then
                Dim person As New ansvarig
                person.användare = Nothing
                person.extern = Nothing
                person.namn = "[Externa kontakter]"
                frm.ComboBox7.Items.Add(person)
                For Each k As extkontakt In myexterna
                    person = New ansvarig
                    person.extern = k
                    frm.ComboBox7.Items.Add(person)

                Next
            End If
        End If

        ' The form receives the bes object itself, which is why the responsible person is read
        ' back from frm.besiktning further down.
        frm.besiktning = bes
        Dim res As DialogResult = frm.ShowDialog

        ' Both OK and Yes save the changes; Yes additionally tells the caller to print.
        If res = Windows.Forms.DialogResult.OK Or res = Windows.Forms.DialogResult.Yes Then
            If res = Windows.Forms.DialogResult.Yes Then skrivut = True
            bes.datum = frm.DateTimePicker1.Value.ToShortDateString
            bes.möblerat = frm.CheckBox3.Checked
            bes.städat = frm.CheckBox4.Checked

            bes.hg1 = frm.MaxBox1.Text.Trim
            bes.hg1närvarande = frm.CheckBox1.Checked
            bes.hg2 = frm.MaxBox2.Text.Trim
            bes.hg2närvarande = frm.CheckBox2.Checked
            bes.Utförd = frm.CheckBox5.Checked

            bes.ansvarig_användare = frm.besiktning.ansvarig_användare
            bes.ansvarig_extern = frm.besiktning.ansvarig_extern
            ' CInt of a Boolean yields -1 for checked and 0 for unchecked in VB.
            bes.nycklaråterlämnade = CInt(frm.CheckBox7.Checked)
            ' If MaxBox3 holds text CInt cannot convert, such as "" or "abc", the catch overrides
            ' the checkbox: nycklaråterlämnade becomes False and antalnycklar 0.
            Try
                bes.antalnycklar = CInt(frm.MaxBox3.Text)
            Catch ex As Exception
                bes.nycklaråterlämnade = False
                bes.antalnycklar = 0
            End Try

            ' utfördnär holds the short date text only when the inspection is marked done,
            ' otherwise an empty string. This value is what gets written to the Utförd column.
            If bes.Utförd = True Then
                bes.utfördnär = frm.DateTimePicker2.Value.ToShortDateString
            Else
                bes.utfördnär = ""
            End If

            ' bes.id is concatenated into the SQL. The open uses cursor type 2 (adOpenDynamic) and
            ' lock type 3 (adLockOptimistic) so the row can be edited in place. If no row matches,
            ' nothing is updated and no error is raised.
            s2 = "SELECT * FROM Besiktning WHERE [Bes-ID] = " & bes.id & ";"
            reco = New ADODB.Recordset
            reco.Open(s2, Conn, 2, 3)
            If Not reco.EOF Then
                reco.Fields("Datum").Value = bes.datum
                reco.Fields("HG1").Value = bes.hg1
                reco.Fields("hg1närvarande").Value = bes.hg1närvarande
                reco.Fields("HG2").Value = bes.hg2
                reco.Fields("hg2närvarande").Value = bes.hg2närvarande
                reco.Fields("möblerat").Value = bes.möblerat
                reco.Fields("städat").Value = bes.städat
                reco.Fields("Utförd").Value = bes.utfördnär
                ' The save path always writes 0 to Låstav.
                reco.Fields("Låstav").Value = 0
                ' Both responsible columns are zeroed first and at most one is then set. If bes
                ' has both an external and a user, the external wins and the user column stays 0.
                reco.Fields("ansvarig_extern").Value = 0
                reco.Fields("ansvarig_användare").Value = 0
                If Not bes.ansvarig_extern Is Nothing Then
                    reco.Fields("ansvarig_extern").Value = bes.ansvarig_extern.ID
                ElseIf Not bes.ansvarig_användare Is Nothing Then
                    reco.Fields("ansvarig_användare").Value = bes.ansvarig_användare.ID
                End If

                reco.Update()
            End If

            reco.Close()
            reco = Nothing

            ' Every child row for this inspection is deleted before the list view is re-inserted,
            ' so the rewrite does not duplicate rows. An item left at nyttutlåtande -1 is not
            ' re-inserted and therefore disappears from the database.
            connobj.Execute("DELETE FROM Besiktningsrum WHERE [Bes-ID] = " & bes.id)
            connobj.Execute("DELETE FROM Besiktningsrumsdelar WHERE [Bes-ID] = " & bes.id)
            connobj.Execute("DELETE FROM Besiktningsutrustning WHERE [Bes-ID] = " & bes.id)
            ' Each item's Tag is assigned to all three types. A late-bound assignment of the wrong
            ' type throws and is caught as Nothing, so at most one of the three is set. Room is
            ' checked first, then room part, then equipment.
            For Each itm As ListViewItem In frm.ListView1.Items
                Dim businstans As besrum
                Try
                    businstans = itm.Tag
                Catch ex As Exception
                    businstans = Nothing
                End Try
                Dim businstansdel As besrumsdel
                Try
                    businstansdel = itm.Tag
                Catch ex As Exception
                    businstansdel = Nothing
                End Try
                Dim businstansutr As besutr
                Try
                    businstansutr = itm.Tag
                Catch ex As Exception
                    businstansutr = Nothing
                End Try
                If Not businstans Is Nothing Then
                    If businstans.nyttutlåtande <> -1 Then
                        ' The whole table is opened only to call AddNew, and a new recordset is
                        ' opened and closed for every item.
                        s2 = "SELECT * FROM Besiktningsrum;"
                        reco = New ADODB.Recordset
                        reco.Open(s2, Conn, 2, 3)
                        reco.AddNew()
                        reco.Fields("Bes-ID").Value = bes.id
                        reco.Fields("Rum-ID").Value = businstans.rum.id
                        reco.Fields("utlåtande").Value = businstans.nyttutlåtande
                        reco.Fields("notering").Value = businstans.notering
                        ' A SistaBesrum-ID of 0 marks a room verdict with no earlier verdict to
                        ' link to; the same convention is used for room parts and equipment below.
                        reco.Fields("SistaBesrum-ID").Value = 0

                        If Not businstans.sistautlåtande Is Nothing Then
                            reco.Fields("SistaBesrum-ID").Value = businstans.sistautlåtande.id
                        End If

                        reco.Update()
                        reco.Close()
                        reco = Nothing
                        ' The saved room is appended to the in-memory collection of bes; the list
                        ' is not cleared beforehand here.
                        bes.besrum.Add(businstans)
                    End If
                ElseIf Not businstansdel Is Nothing Then
                    If businstansdel.nyttutlåtande <> -1 Then
                        s2 = "SELECT * FROM Besiktningsrumsdelar;"
                        reco = New ADODB.Recordset
                        reco.Open(s2, Conn, 2, 3)
                        reco.AddNew()
                        reco.Fields("Bes-ID").Value = bes.id
                        reco.Fields("Rum-ID").Value = businstansdel.rum.id
                        reco.Fields("Rumsdel-ID").Value = businstansdel.rumsdel.id
                        reco.Fields("utlåtande").Value = businstansdel.nyttutlåtande
                        reco.Fields("notering").Value = businstansdel.notering
                        reco.Fields("SistaBesrumsdel-ID").Value = 0

                        If Not businstansdel.sistautlåtande Is Nothing Then
                            reco.Fields("SistaBesrumsdel-ID").Value = businstansdel.sistautlåtande.id
                        End If

                        reco.Update()
                        reco.Close()
                        reco = Nothing

                        bes.besrumsdelar.Add(businstansdel)
                    End If
                ElseIf Not businstansutr Is Nothing Then
                    If businstansutr.nyttutlåtande <> -1 Then
                        ' besid is stored on the equipment object in memory as well as in the
                        ' Bes-ID column.
                        businstansutr.besid = bes.id
                        s2 = "SELECT * FROM Besiktningsutrustning;"
                        reco = New ADODB.Recordset
                        reco.Open(s2, Conn, 2, 3)
                        reco.AddNew()
                        reco.Fields("Bes-ID").Value = bes.id
                        reco.Fields("Rum-ID").Value = businstansutr.rum.id
                        reco.Fields("Utrustning-ID").Value = businstansutr.utrustning.id
                        reco.Fields("utlåtande").Value = businstansutr.nyttutlåtande
                        reco.Fields("notering").Value = businstansutr.notering

                        reco.Fields("SistaBesutr-ID").Value = 0

                        If Not businstansutr.sistautlåtande Is Nothing Then
                            reco.Fields("SistaBesutr-ID").Value = businstansutr.sistautlåtande.id
                        End If

                        reco.Update()
                        reco.Close()
                        reco = Nothing

                        bes.besutrustning.Add(businstansutr)
                    End If

                End If

            Next

            ' Picture links follow the same delete-and-reinsert pattern, driven by bes.bilder
            ' rather than by the form.
            Conn.Execute("DELETE FROM Besbilder WHERE [Bes-ID] = " & bes.id)

            If bes.bilder.Count > 0 Then
                s2 = "SELECT * FROM Besbilder;"
                reco = New ADODB.Recordset
                reco.Open(s2, connobj, 2, 3)
                For Each bl As bild In bes.bilder
                    reco.AddNew()
                    reco.Fields("Bes-ID").Value = bes.id
                    ' A bild with id 0 has no Bilder row yet. It is inserted first so the link row
                    ' can reference a real id. Writing the new id back to bl.id means a later save
                    ' links it instead of inserting it again.
                    If bl.id = 0 Then

                        s2 = "SELECT * FROM Bilder;"
                        Dim blreco As New ADODB.Recordset
                        blreco.Open(s2, connobj, 2, 3)
                        blreco.AddNew()
                        blreco.Fields("Namn").Value = bl.namn
                        blreco.Fields("Beskrivning").Value = bl.Beskrivning
                        blreco.Fields("Bild").Value = bl.bildnamn

                        ' Skapad is stored as short date text and Skapadav as 0.
                        blreco.Fields("Skapad").Value = Date.Now.ToShortDateString
                        blreco.Fields("Skapadav").Value = 0

                        blreco.Update()
                        ' After Update the generated id is read from the same connection, so it
                        ' belongs to the row just inserted.
                        bl.id = CInt(connobj.Execute("SELECT @@IDENTITY").Fields(0).Value)
                        blreco.Close()
                        blreco = Nothing
                    End If
                    reco.Fields("Bild-ID").Value = bl.id
                    reco.Update()

                Next
                reco.Close()
                reco = Nothing



            End If


            ' The form is disposed only after every value has been read from its controls.
            frm.Dispose()
            Return bes
        Else
            ' On cancel with multiple users, Låstav is set back to 0, the same value the save path
            ' writes; in single-user mode nothing is written.
            If progsetting.antalanvändare > 1 Then
                s2 = "SELECT * FROM Besiktning WHERE [Bes-ID] = " & bes.id & ";"
                reco = New ADODB.Recordset
                reco.Open(s2, Conn, 2, 3)
                If Not reco.EOF Then
                    reco.Fields("Låstav").Value = 0
                    reco.Update()
                End If
                reco.Close()
                reco = Nothing
            End If
            frm.Dispose()
            Return Nothing
        End If
    End Function


End Class
