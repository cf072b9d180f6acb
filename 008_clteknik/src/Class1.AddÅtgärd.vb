' Creates one new action (Åtg) for a rental object or a property through the Åtgärd dialog and
' saves it to the database. The dialog is first set up from progsetting and the given ho/fa. Its
' code, room and responsible-person lists are filled, and then it is shown modally. On OK the code
' inserts the Åtgärder row and then the Åtgbilder rows, adding Bilder rows for new pictures, and
' may publish the action online. For a finished action whose code carries a rule, a second dialog
' ends the previous equipment or room-part period and inserts a new one.
Option Strict Off
Option Explicit On
Imports ADODB
Imports ActiveReports
Imports adress
Imports GrapeCity.ActiveReports.Document.Section
Imports GrapeCity.ActiveReports
Imports System.Math
Imports System.Drawing.Drawing2D
Partial Public Class Class1
    ''' <summary>
    ''' At least one of ho and fa must be given. When fa is Nothing the property comes from
    ''' ho.Fastighet. With both set, the user picks the target in ComboBox1; with only one set, the
    ''' target is fixed on newåtg below. Returns the saved Åtg, or Nothing on Cancel. nyutr is only
    ''' ever set to True, and only when a rule adds an equipment or room-part row, so the caller
    ''' must reset it.
    ''' </summary>
    Function Add_Åtgärd(ByVal ho As cl_skapa.hyresobjekt, ByVal fa As cl_skapa.Fastighet, ByVal kc As cl_skapa.KoderCollection, ByRef nyutr As Boolean) As Åtg
        Dim frm As New Åtgärd
        frm.progsetting = progsetting
        ' The stepped edition without hartf never shows CheckBox3, because the hartf check further
        ' down keeps it hidden. So the form shrinks by 33 pixels and each control below CheckBox3
        ' moves up by the same 33 to close the gap.
        If progsetting.stegversion = 1 And Not progsetting.hartf Then
            frm.CheckBox3.Visible = False
            frm.Height = frm.Height - 33
            frm.Button1.Top = frm.Button1.Top - 33
            frm.Button2.Top = frm.Button2.Top - 33
            frm.Button4.Top = frm.Button4.Top - 33
            frm.CheckBox2.Top = frm.CheckBox2.Top - 33
            frm.CheckBox4.Top = frm.CheckBox4.Top - 33
        End If
        frm.DateTimePicker1.Enabled = True
        frm.CheckBox1.Visible = False
        ' The form gets the shared connection and lookup collections so that it can fill its own
        ' lists from them.
        frm.Conn = Me.Conn
        frm.ägcol = Me.ägcol
        frm.utrustning = Me.utrustning
        frm.rumsdelar = rumsdelar
        frm.ho = ho
        frm.ComboBox1.Visible = False
        ' When fa is Nothing, both the property and its owner come from ho, so ho must then be set
        ' or this throws.
        If Not fa Is Nothing Then
            frm.fa = fa
            frm.ägare = fa.Ägare
        Else
            frm.fa = ho.Fastighet
            frm.ägare = ho.Fastighet.Ägare
        End If
        ' The HG cost fields and the room list start disabled; only the branches below enable
        ' them, in the cases that allow them.
        frm.Label7.Enabled = False
        frm.hgkost.Enabled = False
        frm.Label9.Enabled = False
        frm.ComboBox2.Enabled = False
        ' newåtg is the object the dialog edits. It is handed to the form as frm.åtg only after
        ' all the lists are filled.
        Dim newåtg As New Åtg
        ' With both targets, the choice is left to the user, so newåtg.HO and newåtg.FA are not
        ' set here. The property entry is built from ho.Fastighet, not from fa.
        If Not (ho Is Nothing) And Not (fa Is Nothing) Then
            frm.ComboBox1.Items.Add("Hyresobjekt: " & ho.Namn & " " & ho.Kategori.Namn & ", " & ho.Typ.Namn)
            frm.ComboBox1.Items.Add("Fastighet: " & ho.Fastighet.Nr & ", " & ho.Fastighet.Namn)
            frm.ComboBox1.Visible = True
        ElseIf Not (ho Is Nothing) Then
            ' Only an action on a rental object can carry HG cost. CheckBox3 and hgkost are
            ' enabled here and disabled in the property branch.
            frm.CheckBox3.Enabled = True
            frm.Label3.Text = "Åtgärden avser hyresobjekt " & ho.Namn & ", " & ho.Kategori.Namn
            frm.Label7.Enabled = True
            frm.hgkost.Enabled = True
            newåtg.HO = ho
            newåtg.FA = Nothing
            frm.ComboBox2.Items.Clear()

            ' Rooms are offered only with hartf and only when the object has rooms. An empty
            ' rumcoll leaves ComboBox2 empty and disabled at this point.
            If progsetting.hartf Then
                If ho.rumcoll.Count > 0 Then
                    For Each hr As horum In ho.rumcoll
                        frm.ComboBox2.Items.Add(hr)
                    Next
                    frm.Label9.Enabled = True
                    frm.ComboBox2.Enabled = True
                End If

            End If

        ElseIf Not (fa Is Nothing) Then
            frm.CheckBox3.Enabled = False
            newåtg.FA = fa
            newåtg.HO = Nothing
            frm.Label3.Text = "Åtgärden avser fastighet " & fa.Nr & ", " & fa.Namn
            ' The room label is reworded for property spaces; the list is filled the same way as
            ' for a rental object.
            frm.Label9.Text = "i utrymme:"
            frm.ComboBox2.Items.Clear()
            If progsetting.hartf Then
                If fa.rumcoll.Count > 0 Then
                    For Each hr As horum In fa.rumcoll
                        frm.ComboBox2.Items.Add(hr)
                    Next
                    frm.Label9.Enabled = True
                    frm.ComboBox2.Enabled = True
                End If
            End If
        End If
        ' With egenkontoplan, the codes come from the owner's own tilläggskoder and kc is ignored.
        ' Otherwise kc is used, and a Nothing kc leaves ComboBox3 empty.
        If progsetting.egenkontoplan Then
            For Each k As cl_skapa.Koder In frm.ägare.tilläggskoder
                frm.ComboBox3.Items.Add(k)
            Next
        Else
            If Not kc Is Nothing Then
                For Each k As cl_skapa.Koder In kc
                    frm.ComboBox3.Items.Add(k)
                Next
            End If
        End If


        ' The action starts with an empty picture collection. Pictures the user adds in the dialog
        ' are stored after OK.
        newåtg.bilder = New BildCollection

        frm.CheckBox2.Visible = True
        frm.DateTimePicker1.Value = System.DateTime.Now
        frm.Visakoder(Nothing)
        frm.progsetting = progsetting
        ' This visibility step runs after the stegversion layout change and sets Label9, ComboBox2
        ' and CheckBox3 from hartf alone.
        If progsetting.hartf Then
            frm.Label9.Visible = True
            frm.ComboBox2.Visible = True
            frm.CheckBox3.Visible = True
        Else
            frm.Label9.Visible = False
            frm.ComboBox2.Visible = False
            frm.CheckBox3.Visible = False
        End If
        ' The publish box appears only when mobile units are in use, and it starts ticked
        ' according to publiceraalltid.
        frm.CheckBox4.Visible = False
        If progsetting.harmobilaenheter Then
            frm.CheckBox4.Visible = True
            frm.CheckBox4.Checked = progsetting.publiceraalltid
        End If
        ' ComboBox7 gets a header entry, with användare and extern both Nothing and only namn set,
        ' then one entry per user. The same pattern follows for external contacts. The
        ' preselection below never picks a header, because it only compares entries whose
        ' användare or extern is set.
        Dim an As ansvarig = Nothing
        If Not myanvändare Is Nothing Then
            If myanvändare.Count > 0 Then
                an = New ansvarig
                an.användare = Nothing
                an.extern = Nothing
                an.namn = "[Användare]"
                frm.ComboBox7.Items.Add(an)
                For Each ans As cl_skapa.user In myanvändare
                    an = New ansvarig
                    an.användare = ans
                    frm.ComboBox7.Items.Add(an)
                Next
            End If
        End If
        If Not myexterna Is Nothing Then
            If myexterna.Count > 0 Then
                an = New ansvarig
                an.användare = Nothing
                an.extern = Nothing
                an.namn = "[Externa kontakter]"
                frm.ComboBox7.Items.Add(an)
                For Each ans As cl_skapa.extkontakt In myexterna
                    an = New ansvarig
                    an.extern = ans
                    frm.ComboBox7.Items.Add(an)
                Next
            End If
        End If

        ' This enables ComboBox2 whatever the room checks above decided, so a target with no rooms
        ' shows an enabled, empty list.
        frm.ComboBox2.Enabled = True
        ' An empty responsible list is disabled. Otherwise the default responsible person comes
        ' from the property: from ho.Fastighet when only ho is given, and from fa whenever fa is
        ' given, even together with ho.
        If frm.ComboBox7.Items.Count = 0 Then
            frm.ComboBox7.Enabled = False
        Else
            If Not ho Is Nothing And fa Is Nothing Then
                ' An internal responsible (ansvarig > 0) wins over an external one. For example,
                ' ansvarig = 0 and ansvarigextern = 12 selects the external entry whose ID is 12.
                ' If no entry matches, nothing is selected.
                If ho.Fastighet.ansvarig > 0 Then
                    For Each a As ansvarig In frm.ComboBox7.Items
                        If Not a.användare Is Nothing Then
                            If a.användare.ID = ho.Fastighet.ansvarig Then
                                frm.ComboBox7.SelectedItem = a
                                Exit For
                            End If
                        End If
                    Next
                ElseIf ho.Fastighet.ansvarigextern > 0 Then
                    For Each a As ansvarig In frm.ComboBox7.Items
                        If Not a.extern Is Nothing Then
                            If a.extern.ID = ho.Fastighet.ansvarigextern Then
                                frm.ComboBox7.SelectedItem = a
                                Exit For
                            End If
                        End If
                    Next
                End If
            ElseIf Not fa Is Nothing Then
                If fa.ansvarig > 0 Then
                    For Each a As ansvarig In frm.ComboBox7.Items
                        If Not a.användare Is Nothing Then
                            If a.användare.ID = fa.ansvarig Then
                                frm.ComboBox7.SelectedItem = a
                                Exit For
                            End If
                        End If
                    Next
                ElseIf fa.ansvarigextern > 0 Then
                    For Each a As ansvarig In frm.ComboBox7.Items
                        If Not a.extern Is Nothing Then
                            If a.extern.ID = fa.ansvarigextern Then
                                frm.ComboBox7.SelectedItem = a
                                Exit For
                            End If
                        End If
                    Next
                End If
            End If
        End If


        frm.åtg = newåtg
        ' When both targets are given, the first entry, the rental object, is the default choice.
        If Not (ho Is Nothing) And Not (fa Is Nothing) Then
            frm.ComboBox1.SelectedIndex = 0
        End If

        Dim sql As String
        Dim rs1 As ADODB.Recordset
        ' Every database write below happens only after OK.
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then

            sql = ""
            sql = "SELECT * FROM Åtgärder;"
            rs1 = New ADODB.Recordset
            ' The whole Åtgärder table is opened with a dynamic cursor (2) and optimistic locking
            ' (3) only to append one row through AddNew.
            rs1.Open(sql, Conn, 2, 3)

            rs1.AddNew()
            ' Both target columns default to 0 and exactly one is filled: the rental object if HO
            ' is set, otherwise the property. An Åtg with neither set throws on FA.ID.
            rs1.Fields("ho").Value = 0
            rs1.Fields("fa").Value = 0
            If Not frm.åtg.HO Is Nothing Then
                rs1.Fields("ho").Value = frm.åtg.HO.HyresobjektID
            Else
                rs1.Fields("fa").Value = frm.åtg.FA.ID
            End If
            ' Room, room part and equipment each use 0 to mean none.
            rs1.Fields("Rum-ID").Value = 0
            If Not frm.åtg.rum Is Nothing Then
                rs1.Fields("Rum-ID").Value = frm.åtg.rum.id
            End If
            rs1.Fields("Rumsdel-ID").Value = 0
            If Not frm.åtg.rumsdel Is Nothing Then
                rs1.Fields("Rumsdel-ID").Value = frm.åtg.rumsdel.id
            End If
            rs1.Fields("Utrustning-ID").Value = 0
            If Not frm.åtg.utrustning Is Nothing Then
                rs1.Fields("Utrustning-ID").Value = frm.åtg.utrustning.id
            End If

            ' The action must have a code; a Nothing kod throws here.
            rs1.Fields("Kod-ID").Value = frm.åtg.kod.id

            rs1.Fields("Beskrivning").Value = frm.åtg.beskrivning
            ' The date is stored as short-date text in the current culture. The same text is later
            ' put on frm.åtg.datum.
            rs1.Fields("Datum").Value = frm.DateTimePicker1.Value.ToShortDateString.ToString
            rs1.Fields("SkapadNär").Value = Now
            If Not progsetting.CurrentUser Is Nothing Then
                rs1.Fields("Skapadav").Value = progsetting.CurrentUser.ID
            Else
                rs1.Fields("Skapadav").Value = 0
            End If

            ' A user wins over an external contact, so at most one of the two responsible columns
            ' is non-zero.
            rs1.Fields("Ansvarig_Användare").Value = 0
            rs1.Fields("Ansvarig_Extern").Value = 0
            If Not frm.åtg.användare Is Nothing Then
                rs1.Fields("Ansvarig_Användare").Value = frm.åtg.användare.ID
            ElseIf Not frm.åtg.extern Is Nothing Then
                rs1.Fields("Ansvarig_Extern").Value = frm.åtg.extern.ID
            End If

            rs1.Fields("Utförd").Value = frm.åtg.utförd
            rs1.Fields("Arbetskostnad").Value = frm.åtg.Arbetskostnad
            rs1.Fields("Materialkostnad").Value = frm.åtg.Materialkostnad
            rs1.Fields("Resekostnad").Value = frm.åtg.Resekostnad
            rs1.Fields("HGKod-ID").Value = 0
            ' HG cost is written only when CheckBox3 is ticked. It uses the trimmed hgkost text
            ' and the KodID of the code selected in ComboBox3, which must then have a selection.
            ' Otherwise HGKod-ID stays 0 and HGkost is not set.
            If frm.CheckBox3.Checked Then
                rs1.Fields("HGkost").Value = frm.hgkost.Text.Trim
                rs1.Fields("HGKod-ID").Value = CType(frm.ComboBox3.SelectedItem, cl_skapa.Koder).KodID
            End If
            rs1.Fields("LåstAv").Value = 0
            rs1.Update()

            ' The new Åtg-ID is read from the row just added, which stays current after Update.
            newåtg = frm.åtg
            frm.åtg.id = rs1.Fields("Åtg-ID").Value
            frm.åtg.kod = newåtg.kod
            frm.åtg.extern = newåtg.extern
            frm.åtg.användare = newåtg.användare
            frm.åtg.beskrivning = newåtg.beskrivning
            frm.åtg.datum = frm.DateTimePicker1.Value.ToShortDateString.ToString
            frm.åtg.utförd = newåtg.utförd
            frm.åtg.Arbetskostnad = newåtg.Arbetskostnad
            frm.åtg.Materialkostnad = newåtg.Materialkostnad
            frm.åtg.Resekostnad = newåtg.Resekostnad
            ' HG cost falls back to 0 with no code unless CheckBox3 is ticked, in step with the
            ' columns just saved.
            frm.åtg.hgkost = 0
            frm.åtg.hgkod = Nothing
            If frm.CheckBox3.Checked Then
                frm.åtg.hgkost = frm.hgkost.Text.Trim
                frm.åtg.hgkod = frm.ComboBox3.SelectedItem
            End If


            rs1.Close()
            rs1 = Nothing


            ' Pictures can only be linked once the action has its Åtg-ID. This block goes through
            ' connobj rather than Conn.
            If frm.åtg.bilder.Count > 0 Then
                sql = "SELECT * FROM Åtgbilder;"
                rs1 = New ADODB.Recordset
                rs1.Open(sql, connobj, 2, 3)
                For Each b As bild In frm.åtg.bilder
                    ' The Åtgbilder row is started first and finished only after any new picture
                    ' has been inserted into Bilder and its generated Bild-ID read back.
                    rs1.AddNew()
                    rs1.Fields("Åtg-ID").Value = frm.åtg.id
                    ' An id of 0 marks a picture not yet in Bilder. After the insert, b.id holds
                    ' the new Bild-ID, so this check skips it if the same bild is processed again.
                    If b.id = 0 Then
                        sql = "SELECT * FROM Bilder;"
                        Dim rs As ADODB.Recordset
                        rs = New ADODB.Recordset
                        rs.Open(sql, connobj, 2, 3)
                        rs.AddNew()
                        rs.Fields("Namn").Value = b.namn
                        rs.Fields("Beskrivning").Value = b.Beskrivning
                        rs.Fields("Bild").Value = b.bildnamn
                        rs.Fields("Skapad").Value = System.DateTime.Now.ToShortDateString
                        rs.Fields("Skapadav").Value = 0
                        rs.Update()
                        b.id = rs.Fields("Bild-ID").Value
                        rs.Close()
                        rs = Nothing
                    End If
                    rs1.Fields("Bild-ID").Value = b.id
                    ' visaimobil is stored as 0 or -1, the numeric forms of False and True.
                    rs1.Fields("visaimobil").Value = 0
                    If b.visaimobil Then
                        rs1.Fields("visaimobil").Value = -1
                    End If
                    rs1.Update()
                Next
                rs1.Close()
            End If

            ' Publishing is tried only with mobile units and CheckBox4 ticked. Its Boolean result
            ' does not change what happens next.
            If progsetting.harmobilaenheter And frm.CheckBox4.Checked Then
                If Not PubliceraÅtgärdOnline(frm.åtg) Then
                End If
            End If
            ' Rule handling runs only for an action marked done, with hartf on and a code that
            ' carries a rule. The plan check at the end also sits inside this rule block.
            If frm.åtg.utförd And progsetting.hartf Then

                If Not frm.åtg.kod.regel Is Nothing Then
                    ' A Nothing result from Följregel skips both the equipment and the room-part
                    ' dialogs.
                    Dim regel As regelitem = Följregel(frm.åtg)
                    If Not regel Is Nothing Then

                        Dim rs As ADODB.Recordset
                        ' The rule's utrustningid chooses the equipment path and rumsdelid the
                        ' room-part path. If both are positive, only the equipment path runs.
                        If frm.åtg.kod.regel.utrustningid > 0 Then
                            Dim rumut As New frmrumutrustning

                            Dim newu As New rumutrustning
                            Dim uu As New utrustning
                            rumut.progsetting = progsetting
                            rumut.Panel1.Height = 40
                            rumut.Height = 431
                            rumut.Label7.Visible = True
                            ' The equipment type is the one selected in the action form's
                            ' ComboBox5, looked up again by id in the shared utrustning
                            ' collection. ComboBox5 must have a selection.
                            newu.utrustning = utrustning.GetObjektFromID(CType(frm.ComboBox5.SelectedItem, rumutrustning).utrustning.id)
                            newu.rum = frm.åtg.rum
                            newu.notering = ""
                            ' Dates not yet known hold the blank date-mask text. Tom keeps it, so
                            ' the new row has no end date.
                            newu.garantiförfaller = "____-__-__"
                            newu.installationsdatum = frm.åtg.datum
                            newu.leverantör = ""
                            newu.from = frm.åtg.datum
                            newu.tom = "____-__-__"
                            newu.skapadnär = Now.ToString
                            newu.skapadav = progsetting.CurrentUser
                            newu.modell = ""
                            ' The room is fixed to the action's room and the list is locked, so
                            ' the installation cannot be placed in another room.
                            rumut.ComboBox1.Items.Add(frm.åtg.rum)
                            rumut.ComboBox1.SelectedIndex = 0
                            rumut.ComboBox1.Enabled = False
                            rumut.utr = newu

                            ' On OK, the dialog's values replace the defaults and nyutr tells the
                            ' caller that equipment was added. Cancel writes nothing.
                            If rumut.ShowDialog = Windows.Forms.DialogResult.OK Then
                                Dim hr As horum = frm.ComboBox2.SelectedItem
                                Dim utr As rumutrustning = frm.ComboBox5.SelectedItem
                                nyutr = True
                                newu.notering = rumut.MaxBox4.Text.Trim
                                newu.garantiförfaller = rumut.DateTimeInput2.Text
                                newu.installationsdatum = rumut.DateTimeInput1.Text
                                newu.leverantör = rumut.TextBoxX2.Text.Trim
                                newu.modell = rumut.TextBoxX1.Text.Trim
                                ' The previously selected equipment row is matched on owner, room,
                                ' equipment, model and Tom, with single quotes doubled for the SQL
                                ' literal. Its Tom is set to the day before the new installation
                                ' so the periods do not overlap: installing on day 10 of a month
                                ' ends the old row on day 9.
                                If Not utr Is Nothing Then
                                    If Not frm.åtg.HO Is Nothing Then
                                        sql = "SELECT * FROM Hyresobjektsutrustning WHERE [Hyresobjekt-ID]=" & frm.åtg.HO.HyresobjektID & " AND [Rum-ID]=" & utr.rum.id & " AND [Utrustning-ID]=" & utr.utrustning.id & " AND Modell = '" & Replace(utr.modell, "'", "''") & "' AND [Tom] = '" & Replace(utr.tom, "'", "''") & "';"
                                    ElseIf Not frm.åtg.FA Is Nothing Then
                                        sql = "SELECT * FROM Fastighetutrustning WHERE [Fastighet-ID]=" & frm.åtg.FA.ID & " AND [Rum-ID]=" & utr.rum.id & " AND [Utrustning-ID]=" & utr.utrustning.id & " AND Modell = '" & Replace(utr.modell, "'", "''") & "' AND [Tom] = '" & Replace(utr.tom, "'", "''") & "';"
                                    End If

                                    rs = New ADODB.Recordset
                                    rs.Open(sql, Conn, 2, 3)
                                    If Not rs.EOF Then
                                        ' installationsdatum must parse with CDate, or this line
                                        ' throws.
                                        rs.Fields("Tom").Value = CDate(newu.installationsdatum).AddDays(-1)
                                        rs.Update()
                                    End If
                                    rs.Close()
                                    rs = Nothing
                                End If

                                ' The new row starts (From) on the installation date and keeps the
                                ' open Tom. SkapadAv falls back to 0 when there is no current
                                ' user.
                                If Not frm.åtg.HO Is Nothing Then
                                    sql = "SELECT * FROM Hyresobjektsutrustning;"
                                    rs = New ADODB.Recordset
                                    rs.Open(sql, Conn, 2, 3)
                                    rs.AddNew()
                                    rs.Fields("Hyresobjekt-ID").Value = frm.åtg.HO.HyresobjektID
                                    rs.Fields("Rum-ID").Value = frm.åtg.rum.id
                                    rs.Fields("Utrustning-ID").Value = newu.utrustning.id
                                    rs.Fields("Leverantör").Value = newu.leverantör
                                    rs.Fields("Modell").Value = newu.modell
                                    rs.Fields("Installerad").Value = newu.installationsdatum
                                    rs.Fields("Garantiförfaller").Value = newu.garantiförfaller
                                    rs.Fields("Notering").Value = newu.notering
                                    rs.Fields("From").Value = newu.installationsdatum
                                    rs.Fields("Tom").Value = newu.tom
                                    rs.Fields("SkapadNär").Value = newu.skapadnär
                                    rs.Fields("SkapadAv").Value = 0
                                    If Not progsetting.CurrentUser Is Nothing Then
                                        rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                                    End If
                                    rs.Update()
                                    rs.Close()
                                    rs = Nothing
                                Else
                                    sql = "SELECT * FROM Fastighetutrustning;"
                                    rs = New ADODB.Recordset
                                    rs.Open(sql, Conn, 2, 3)
                                    rs.AddNew()
                                    rs.Fields("Fastighet-ID").Value = frm.åtg.FA.ID
                                    rs.Fields("Rum-ID").Value = frm.åtg.rum.id
                                    rs.Fields("Utrustning-ID").Value = newu.utrustning.id
                                    rs.Fields("Leverantör").Value = newu.leverantör
                                    rs.Fields("Modell").Value = newu.modell
                                    rs.Fields("Installerad").Value = newu.installationsdatum
                                    rs.Fields("Garantiförfaller").Value = newu.garantiförfaller
                                    rs.Fields("Notering").Value = newu.notering
                                    rs.Fields("From").Value = newu.installationsdatum
                                    rs.Fields("Tom").Value = newu.tom
                                    rs.Fields("SkapadNär").Value = newu.skapadnär
                                    rs.Fields("SkapadAv").Value = 0
                                    If Not progsetting.CurrentUser Is Nothing Then
                                        rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                                    End If
                                    rs.Update()
                                    rs.Close()
                                    rs = Nothing
                                End If
                            End If
                            rumut.Dispose()
                        ElseIf frm.åtg.kod.regel.rumsdelid > 0 Then
                            Dim rumut As New frmrumutrustning
                            Dim newu As New rumrumsdel
                            Dim uu As New utrustning
                            rumut.Text = "Rumsdel"
                            rumut.progsetting = progsetting
                            rumut.Label1.Text = "Rumsdel:"
                            rumut.Label2.Text = "Utförande/Typ/Material:"
                            rumut.Label8.Text = "I vilket rum finns rumsdelen:"
                            rumut.Label5.Visible = False
                            rumut.DateTimeInput2.Visible = False
                            rumut.Panel1.Height = 40
                            rumut.Height = 431
                            rumut.Label7.Visible = True
                            ' The room part comes from ComboBox6, which must have a selection, and
                            ' is looked up by id in rumsdelar.
                            newu.rumsdel = rumsdelar.GetObjektFromID(CType(frm.ComboBox6.SelectedItem, rumrumsdel).rumsdel.id)
                            newu.rum = frm.åtg.rum
                            newu.modell = ""
                            newu.notering = ""
                            newu.installationsdatum = frm.åtg.datum
                            newu.leverantör = ""
                            newu.from = frm.åtg.datum
                            newu.tom = "____-__-__"
                            newu.skapadnär = Now.ToString
                            newu.skapadav = progsetting.CurrentUser

                            rumut.ComboBox1.Items.Add(frm.åtg.rum)
                            rumut.ComboBox1.SelectedIndex = 0
                            rumut.ComboBox1.Enabled = False
                            rumut.rumsdel = newu

                            ' This follows the same flow as for equipment. On OK, nyutr is set,
                            ' the matching old room-part row ends the day before installation, and
                            ' a new open row is added for the rental object or the property.
                            If rumut.ShowDialog = Windows.Forms.DialogResult.OK Then
                                Dim hr As horum = frm.ComboBox2.SelectedItem
                                Dim rd As rumrumsdel = frm.ComboBox6.SelectedItem
                                nyutr = True
                                newu.notering = rumut.MaxBox4.Text.Trim
                                ' Here the installation date is trimmed before it is used, both
                                ' for the old row's Tom and for the new row's Installerad and
                                ' From.
                                newu.installationsdatum = rumut.DateTimeInput1.Text.Trim
                                newu.leverantör = rumut.TextBoxX2.Text.Trim
                                newu.modell = rumut.TextBoxX1.Text.Trim
                                If Not rd Is Nothing Then
                                    If Not frm.åtg.HO Is Nothing Then
                                        sql = "SELECT * FROM Hyresobjektrumsdelar WHERE [Hyresobjekt-ID]=" & frm.åtg.HO.HyresobjektID & " AND [Rum-ID]=" & rd.rum.id & " AND [Rumsdel-ID]=" & rd.rumsdel.id & " AND Modell = '" & Replace(rd.modell, "'", "''") & "' AND [Tom] = '" & Replace(rd.tom, "'", "''") & "';"
                                    ElseIf Not frm.åtg.FA Is Nothing Then
                                        sql = "SELECT * FROM Fastighetrumsdelar WHERE [Fastighet-ID]=" & frm.åtg.FA.ID & " AND [Rum-ID]=" & rd.rum.id & " AND [Rumsdel-ID]=" & rd.rumsdel.id & " AND Modell = '" & Replace(rd.modell, "'", "''") & "' AND [Tom] = '" & Replace(rd.tom, "'", "''") & "';"
                                    End If
                                    rs = New ADODB.Recordset
                                    rs.Open(sql, Conn, 2, 3)
                                    If Not rs.EOF Then
                                        rs.Fields("Tom").Value = CDate(newu.installationsdatum).AddDays(-1)
                                        rs.Update()
                                    End If
                                    rs.Close()
                                    rs = Nothing
                                End If

                                If Not frm.åtg.HO Is Nothing Then
                                    sql = "SELECT * FROM Hyresobjektrumsdelar;"
                                    rs = New ADODB.Recordset
                                    rs.Open(sql, Conn, 2, 3)
                                    rs.AddNew()
                                    rs.Fields("Hyresobjekt-ID").Value = frm.åtg.HO.HyresobjektID
                                    rs.Fields("Rum-ID").Value = frm.åtg.rum.id
                                    rs.Fields("Rumsdel-ID").Value = newu.rumsdel.id

                                    rs.Fields("Leverantör").Value = newu.leverantör
                                    rs.Fields("Modell").Value = newu.modell
                                    rs.Fields("Installerad").Value = newu.installationsdatum
                                    rs.Fields("Notering").Value = newu.notering
                                    rs.Fields("From").Value = newu.installationsdatum
                                    rs.Fields("Tom").Value = newu.tom
                                    rs.Fields("SkapadNär").Value = newu.skapadnär
                                    rs.Fields("SkapadAv").Value = 0
                                    If Not progsetting.CurrentUser Is Nothing Then
                                        rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                                    End If
                                    rs.Update()
                                    rs.Close()
                                    rs = Nothing
                                Else
                                    sql = "SELECT * FROM Fastighetrumsdelar;"
                                    rs = New ADODB.Recordset
                                    rs.Open(sql, Conn, 2, 3)
                                    rs.AddNew()
                                    rs.Fields("Fastighet-ID").Value = frm.åtg.FA.ID
                                    rs.Fields("Rum-ID").Value = frm.åtg.rum.id
                                    rs.Fields("Rumsdel-ID").Value = newu.rumsdel.id
                                    rs.Fields("Leverantör").Value = newu.leverantör
                                    rs.Fields("Modell").Value = newu.modell
                                    rs.Fields("Installerad").Value = newu.installationsdatum
                                    rs.Fields("Notering").Value = newu.notering
                                    rs.Fields("From").Value = newu.installationsdatum
                                    rs.Fields("Tom").Value = newu.tom
                                    rs.Fields("SkapadNär").Value = newu.skapadnär
                                    rs.Fields("SkapadAv").Value = 0
                                    If Not progsetting.CurrentUser Is Nothing Then
                                        rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                                    End If
                                    rs.Update()
                                    rs.Close()
                                    rs = Nothing
                                End If
                            End If
                            rumut.Dispose()
                        End If

                    End If
                    ' The saved action is checked against planned actions once any installation is
                    ' done, and the result is not used.
                    If Not KollaÅtgärdMotPlanerade(frm.åtg) Then
                    End If
                End If


            End If


            ' The form is disposed only after every value has been read from it.
            frm.Dispose()
            Return newåtg
        Else
            ' Cancel returns Nothing without writing anything, and nyutr keeps the value the
            ' caller passed in.
            frm.Dispose()
            Return Nothing
        End If

    End Function
End Class
