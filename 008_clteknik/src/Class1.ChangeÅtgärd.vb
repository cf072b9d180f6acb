' Lets the user edit a stored action in the Åtgärd dialog and, on OK, writes it back to Åtgärder
' and rebuilds its picture links in Åtgbilder. Pictures not yet stored are added to Bilder along
' the way. If the action has just been marked done and the hartf setting is on, the action code's
' rule can then register new equipment or a new room part on the action's room, ending the
' matching earlier row on the day before. The method returns the updated action after OK, and
' Nothing after Cancel or when ka.ÄrPostLåst reports the record. The ByRef nyutr flag tells the
' caller whether such a row was created.
Option Strict Off
Option Explicit On

Imports ADODB


Imports System.Math
Imports Microsoft.VisualBasic

Imports System.IO.Path
Imports System.Drawing.Bitmap
Imports System.Drawing.Imaging

Partial Public Class Class1

    ''' <summary>
    ''' nyutr is set to True only when a rule dialog is confirmed and a new equipment or room-part
    ''' row is inserted. It is never reset here, so the caller should pass False.
    ''' </summary>
    Public Function Change_Åtgärd(ByVal åt As Åtg, ByRef nyutr As Boolean) As Åtg
        Dim åg As New Åtgärd
        Dim frmru As frmrumutrustning
        Dim ru As rumutrustning
        Dim utr As utrustning
        Dim ka As cl_skapa.Class1


        ' koder starts as an empty collection. Below, it is either filled from Tilläggskoder or
        ' replaced by progsetting.tilläggskoder, and then it fills ComboBox3.
        Dim koder As cl_skapa.KoderCollection = New cl_skapa.KoderCollection
        Dim sql As String = ""


        ' ka gets this class's Conn so that its record check runs on the same database.
        ka = New cl_skapa.Class1
        ka.Conn = Conn

        ' With stegversion 1 and no hartf, CheckBox3 is hidden and everything below it moves up 33
        ' pixels to close the gap. For example, a Button1.Top of 300 becomes 267, and the form
        ' shrinks by the same amount.
        If progsetting.stegversion = 1 And Not progsetting.hartf Then
            åg.CheckBox3.Visible = False
            åg.Height = åg.Height - 33
            åg.Button1.Top = åg.Button1.Top - 33
            åg.Button2.Top = åg.Button2.Top - 33
            åg.Button4.Top = åg.Button4.Top - 33
            åg.CheckBox2.Top = åg.CheckBox2.Top - 33
            åg.CheckBox4.Top = åg.CheckBox4.Top - 33

        End If

        Dim rs As ADODB.Recordset

        Dim user As cl_skapa.user
        Dim extkon As cl_skapa.extkontakt

        åg.utrustning = Me.utrustning
        åg.rumsdelar = Me.rumsdelar
        ' The check runs before any dialog is built. If it returns True for this action and the
        ' current user, nothing is shown or saved and Nothing is returned.
        If ka.ÄrPostLåst("Åtgärd", åt.ID, Me.progsetting.CurrentUser) = True Then
            Return Nothing
        End If
        ' The extra codes are read from the database only when the setting holds none. The loaded
        ' list is not stored back into progsetting here, so the table is read again on every call
        ' while the setting stays Nothing.
        If progsetting.tilläggskoder Is Nothing Then
            sql = "SELECT * FROM Tilläggskoder ORDER BY Namn;"
            rs = New ADODB.Recordset
            rs.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            While rs.EOF = False
                Dim ko As cl_skapa.Koder
                ' Each code is built from Namn and Konto, and its KodID comes from Kod-ID. That
                ' KodID is the value written to HGKod-ID when CheckBox3 is checked.
                ko = New cl_skapa.Koder(rs("Namn").Value, rs("Konto").Value)
                ko.KodID = rs("Kod-ID").Value
                koder.Add(ko)
                rs.MoveNext()
            End While
            rs.Close()
            rs = Nothing
        Else

            koder = progsetting.tilläggskoder

        End If

        åg.CheckBox4.Visible = False
        ' CheckBox4 appears only when mobile units are in use, and it starts out with the
        ' publiceraalltid setting. Its state later decides whether the action is published online.
        If progsetting.harmobilaenheter = True Then
            åg.CheckBox4.Visible = True
            åg.CheckBox4.Checked = progsetting.publiceraalltid
        End If


        ' ComboBox7 gets one heading entry per group, with both links left as Nothing and a
        ' bracketed name. Then one ansvarig follows for each user, and the same pattern repeats
        ' for external contacts. An empty or Nothing list adds no heading.
        Dim ans1 As ansvarig = Nothing
        If Not myanvändare Is Nothing Then
            If myanvändare.Count > 0 Then
                Dim tom1 As New ansvarig
                tom1.användare = Nothing
                tom1.extern = Nothing
                tom1.namn = "[Användare]"
                åg.ComboBox7.Items.Add(tom1)


                For Each user In myanvändare
                    ans1 = New ansvarig
                    ans1.användare = user
                    åg.ComboBox7.Items.Add(ans1)
                Next
            End If
        End If
        ' The external contacts form a second group after the users, built the same way but
        ' filling the extern link instead of användare.
        If Not myexterna Is Nothing Then
            If myexterna.Count > 0 Then
                Dim tom1 As New ansvarig
                tom1.användare = Nothing
                tom1.extern = Nothing
                tom1.namn = "[Externa kontakter]"
                åg.ComboBox7.Items.Add(tom1)

                For Each extkon In myexterna
                    ans1 = New ansvarig
                    ans1.extern = extkon
                    åg.ComboBox7.Items.Add(ans1)
                Next
            End If
        End If

        åg.Conn = Conn
        åg.progsetting = progsetting
        ' The codes from the database or from the setting become the items of ComboBox3. A Nothing
        ' collection leaves the list empty.
        If Not koder Is Nothing Then
            For Each kod As cl_skapa.Koder In koder
                åg.ComboBox3.Items.Add(kod)
            Next
        End If

        åg.åtg = åt
        åg.Visakoder(åt.kod)
        åg.MaxBox1.Text = åt.beskrivning
        åg.CheckBox3.Enabled = False
        ' hartf controls whether the follow-up controls are shown. CheckBox3 stays disabled either
        ' way, so the dialog itself has to enable it.
        If progsetting.hartf Then
            åg.Label9.Visible = True
            åg.ComboBox2.Visible = True
            åg.CheckBox3.Visible = True
        Else
            åg.Label9.Visible = False
            åg.ComboBox2.Visible = False
            åg.CheckBox3.Visible = False
        End If
        ' After OK, åt is replaced by the dialog's åtg, and all later writes use that object
        ' together with values read straight from the dialog's controls.
        If åg.ShowDialog() = DialogResult.OK Then
            Dim berkoll As Boolean
            berkoll = False
            åt = åg.åtg
            ' The action row is opened by its ID on connobj, an updatable cursor, and its fields
            ' are changed in place.
            sql = "SELECT * FROM Åtgärder WHERE [Åtg-ID] = " & åt.ID & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            rs.Fields("Beskrivning").Value = åg.MaxBox1.Text.Trim
            ' The date is stored as short-date text taken from the picker, not as a date value.
            rs.Fields("Datum").Value = åg.DateTimePicker1.Value.ToShortDateString.ToString
            ' berkoll is True only when the stored row was not done before this save and the
            ' edited action is done. For example, stored False and edited True gives True, while
            ' stored True and edited True gives False, so saving an already-done action again does
            ' not rerun the rules.
            If rs.Fields("Utförd").Value = False And åt.utförd Then
                berkoll = True
            End If
            ' Each link column is first set to 0 and then overwritten when the action has that
            ' object, so a removed room, room part or equipment is stored as 0.
            rs.Fields("Rum-ID").Value = 0
            If Not åt.rum Is Nothing Then
                rs.Fields("Rum-ID").Value = åt.rum.id
            End If
            rs.Fields("Rumsdel-ID").Value = 0
            If Not åt.rumsdel Is Nothing Then

                rs.Fields("Rumsdel-ID").Value = åt.rumsdel.id
            End If
            rs.Fields("Utrustning-ID").Value = 0
            If Not åt.utrustning Is Nothing Then
                rs.Fields("Utrustning-ID").Value = åt.utrustning.id
            End If
            ' The action code has to be set, because its id is read without a Nothing check.
            rs.Fields("Kod-ID").Value = åt.kod.id

            rs.Fields("Utförd").Value = åt.utförd
            rs.Fields("Arbetskostnad").Value = åg.ArbKost.Text
            rs.Fields("Materialkostnad").Value = åg.MatKost.Text
            rs.Fields("Resekostnad").Value = åg.ResKost.Text
            ' Both responsibility columns start at 0. A user wins over an external contact, and at
            ' most one of the two is written.
            rs.Fields("Ansvarig_Användare").Value = 0
            rs.Fields("Ansvarig_Extern").Value = 0
            ' When CheckBox3 is unchecked, HGkost and HGKod-ID are not touched, so whatever the
            ' row held before stays. When it is checked, ComboBox3 must have a selection or the
            ' cast gives Nothing.
            If åg.CheckBox3.Checked Then
                rs.Fields("HGkost").Value = åg.hgkost.Text.Trim

                rs.Fields("HGKod-ID").Value = CType(åg.ComboBox3.SelectedItem, cl_skapa.Koder).KodID
            End If
            If Not åt.användare Is Nothing Then
                rs.Fields("Ansvarig_Användare").Value = åt.användare.ID
            Else
                If Not åt.extern Is Nothing Then
                    rs.Fields("Ansvarig_Extern").Value = åt.extern.ID
                End If
            End If


            ' Låstav is cleared in the same update that saves the edit. The Cancel path below
            ' clears it as well.
            rs.Fields("Låstav").Value = 0
            rs.Update()
            rs.Close()
            rs = Nothing
            ' All picture links of the action are deleted and then rewritten from åt.bilder. An
            ' empty list therefore leaves the action with no pictures.
            connobj.Execute("DELETE FROM Åtgbilder WHERE [Åtg-ID] = " & åt.ID)
            If åt.bilder.Count > 0 Then
                sql = "SELECT * FROM Åtgbilder;"
                rs = New ADODB.Recordset
                ' The whole link table is opened only so that AddNew can append rows to it, and
                ' one row is added per picture.
                rs.Open(sql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                Dim bi As bild
                For Each bi In åt.bilder
                    rs.AddNew()
                    rs.Fields("Åtg-ID").Value = åt.ID
                    ' ID 0 marks a picture not yet in Bilder. It is inserted and its Bild-ID read
                    ' from the new row, which stays current after Update. Setting bi.ID lets the
                    ' link row below, and any later save of the same action, reuse the picture
                    ' instead of inserting it again.
                    If bi.ID = 0 Then
                        sql = "SELECT * FROM Bilder;"
                        Dim rs2a As ADODB.Recordset
                        rs2a = New ADODB.Recordset
                        rs2a.Open(sql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        rs2a.AddNew()
                        rs2a.Fields("Namn").Value = bi.namn
                        rs2a.Fields("Beskrivning").Value = bi.beskrivning
                        rs2a.Fields("Bild").Value = bi.bildnamn
                        rs2a.Fields("Skapad").Value = DateTime.Now.ToShortDateString()
                        rs2a.Fields("Skapadav").Value = 0
                        If Not progsetting.CurrentUser Is Nothing Then
                            rs2a.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                        End If
                        rs2a.Update()

                        bi.ID = rs2a.Fields("Bild-ID").Value
                        rs2a.Close()
                        rs2a = Nothing
                    End If
                    ' The link stores visaimobil as -1 for true and 0 for false, the numeric form
                    ' of a true Boolean in this database.
                    rs.Fields("visaimobil").Value = 0
                    If (bi.visaimobil) Then
                        rs.Fields("visaimobil").Value = -1

                    Else
                    End If
                    ' The link row gets date and time, while the Bilder row above gets only the
                    ' date. SkapadAv falls back to 0 when no user is logged in.
                    rs.Fields("Skapad").Value = Now.ToShortDateString() & " " & Now.ToShortTimeString()
                    rs.Fields("SkapadAv").Value = 0
                    If Not progsetting.CurrentUser Is Nothing Then
                        rs.Fields("SkapadAv").Value = progsetting.CurrentUser.ID
                    End If
                    ' This uses bi.ID after any insert above, so a new picture links to the Bilder
                    ' row that was just created.
                    rs.Fields("Bild-ID").Value = bi.ID

                    rs.Update()
                Next
                rs.Close()
                rs = Nothing
            End If
            ' Publishing needs both the setting and the checked box. The result of
            ' PubliceraÅtgärdOnline is not acted on, and the save has already happened either way.
            If progsetting.harmobilaenheter And åg.CheckBox4.Checked = True Then
                If Not PubliceraÅtgärdOnline(åt) Then

                End If
            End If

            ' Rules and the planning check run only on the done transition computed above and only
            ' when hartf is on.
            If berkoll And progsetting.hartf Then


                'åtgärdsregler
                If Not åt.kod.regel Is Nothing Then
                    ' Följregel decides whether the code's rule applies to this action. Only
                    ' whether it returns Nothing is used.
                    Dim regelpek As regelitem = Me.Följregel(åt)
                    If Not regelpek Is Nothing Then
                        ' A rule with an equipment id takes the equipment branch. The room-part
                        ' branch is reached only when utrustningid is not above 0 and rumsdelid
                        ' is.
                        If åt.kod.regel.utrustningid > 0 Then

                            frmru = New frmrumutrustning()
                            ru = New rumutrustning
                            utr = New utrustning

                            frmru.progsetting = Me.progsetting
                            frmru.Panel1.Height = 40
                            frmru.Height = 431
                            frmru.Label7.Visible = True
                            ' The equipment type comes from the item selected in the dialog's
                            ' ComboBox5, looked up again by id in this class's utrustning
                            ' collection. ComboBox5 must therefore have a selection.
                            ru.utrustning = Me.utrustning.GetObjektFromID(CType(åg.ComboBox5.SelectedItem, rumutrustning).utrustning.id)
                            ru.rum = åt.rum


                            ru.notering = ""
                            ' The masked placeholder text stands for a date not yet given, here
                            ' the warranty end and the open end of the new period.
                            ru.garantiförfaller = "____-__-__"
                            ru.installationsdatum = åt.datum
                            ru.leverantör = ""

                            ' The new row's period starts on the action date, the same day the
                            ' earlier row's period ends after being set to the day before.
                            ru.from = åt.datum

                            ru.tom = "____-__-__"


                            ru.skapadnär = Now.ToString
                            ru.skapadav = Me.progsetting.CurrentUser

                            ru.modell = ""
                            ' The room list holds only the action's room and is locked, so the new
                            ' equipment can be placed only there.
                            frmru.ComboBox1.Items.Add(åt.rum)
                            frmru.ComboBox1.SelectedIndex = 0
                            frmru.ComboBox1.Enabled = False
                            frmru.utr = ru


                            ' The equipment values typed in the form replace the defaults set
                            ' above, and the rows are written only after OK.
                            If frmru.ShowDialog = DialogResult.OK Then
                                Dim cc As horum
                                Dim vilrumutr As rumutrustning

                                cc = CType(åg.ComboBox2.SelectedItem, horum)
                                vilrumutr = CType(åg.ComboBox5.SelectedItem, rumutrustning)

                                nyutr = True

                                'skapa utrustning på aktuellt rum
                                ru.notering = frmru.MaxBox4.Text.Trim
                                ru.garantiförfaller = frmru.DateTimeInput2.Text.Trim
                                ru.installationsdatum = frmru.DateTimeInput1.Text.Trim
                                ru.leverantör = frmru.TextBoxX2.Text.Trim
                                ru.modell = frmru.TextBoxX1.Text.Trim

                                ' When an earlier equipment row was selected in ComboBox5, its
                                ' period is closed first. Its Tom becomes the day before the
                                ' action date, so for an action on day D the old row ends on D-1
                                ' and the new row starts on D.
                                If Not vilrumutr Is Nothing Then
                                    'låst: gammal upphör tekniskkontroll
                                    If Not åt.HO Is Nothing Then
                                        ' The old row is found by object, room, equipment, model
                                        ' and its current Tom text. Single quotes are doubled so
                                        ' that the text values stay inside the SQL literals.
                                        sql = "SELECT * FROM Hyresobjektsutrustning WHERE [Hyresobjekt-ID]=" & åt.HO.HyresobjektID & " AND [Rum-ID]=" & vilrumutr.rum.id & " AND [Utrustning-ID]=" & vilrumutr.utrustning.id & " AND Modell = '" & Replace(vilrumutr.modell, "'", "''") & "' AND [Tom] = '" & Replace(vilrumutr.tom, "'", "''") & "';"
                                    Else
                                        If Not åt.FA Is Nothing Then
                                            sql = "SELECT * FROM Fastighetutrustning WHERE [Fastighet-ID]=" & åt.FA.ID & " AND [Rum-ID]=" & vilrumutr.rum.id & " AND [Utrustning-ID]=" & vilrumutr.utrustning.id & " AND Modell = '" & Replace(vilrumutr.modell, "'", "''") & "' AND [Tom] = '" & Replace(vilrumutr.tom, "'", "''") & "';"
                                        End If

                                    End If

                                    rs = New ADODB.Recordset
                                    rs.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                    ' Only the first matching row is ended, and when nothing
                                    ' matches no row is changed.
                                    If rs.EOF = False Then
                                        rs.Fields("Tom").Value = CDate(åt.datum).AddDays(-1)
                                        rs.Update()
                                    End If
                                    rs.Close()
                                    rs = Nothing
                                End If

                                ' A rental object (HO) sends the new row to
                                ' Hyresobjektsutrustning. Otherwise it goes to Fastighetutrustning
                                ' under the property FA.
                                If Not åt.HO Is Nothing Then

                                    sql = "SELECT * FROM Hyresobjektsutrustning;"

                                    rs = New ADODB.Recordset
                                    rs.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                    rs.AddNew()
                                    rs.Fields("Hyresobjekt-ID").Value = åt.HO.HyresobjektID

                                    rs.Fields("Rum-ID").Value = åt.rum.id
                                    rs.Fields("Utrustning-ID").Value = ru.utrustning.id
                                    rs.Fields("Leverantör").Value = ru.leverantör
                                    rs.Fields("Modell").Value = ru.modell
                                    rs.Fields("Installerad").Value = ru.installationsdatum
                                    rs.Fields("Garantiförfaller").Value = ru.garantiförfaller
                                    rs.Fields("Notering").Value = ru.notering
                                    rs.Fields("From").Value = ru.from
                                    rs.Fields("Tom").Value = ru.tom
                                    rs.Fields("SkapadNär").Value = ru.skapadnär
                                    rs.Fields("SkapadAv").Value = 0
                                    If Not Me.progsetting.CurrentUser Is Nothing Then
                                        rs.Fields("SkapadAv").Value = Me.progsetting.CurrentUser.ID
                                    End If
                                    rs.Update()
                                    rs.Close()
                                    rs = Nothing

                                Else


                                    sql = "SELECT * FROM Fastighetutrustning;"

                                    rs = New ADODB.Recordset
                                    rs.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                    rs.AddNew()
                                    rs.Fields("Fastighet-ID").Value = åt.FA.ID

                                    rs.Fields("Rum-ID").Value = åt.rum.id
                                    rs.Fields("Utrustning-ID").Value = ru.utrustning.id
                                    rs.Fields("Leverantör").Value = ru.leverantör
                                    rs.Fields("Modell").Value = ru.modell
                                    rs.Fields("Installerad").Value = ru.installationsdatum
                                    rs.Fields("Garantiförfaller").Value = ru.garantiförfaller
                                    rs.Fields("Notering").Value = ru.notering
                                    rs.Fields("From").Value = ru.from
                                    rs.Fields("Tom").Value = ru.tom
                                    rs.Fields("SkapadNär").Value = ru.skapadnär
                                    rs.Fields("SkapadAv").Value = 0
                                    If Not Me.progsetting.CurrentUser Is Nothing Then
                                        rs.Fields("SkapadAv").Value = Me.progsetting.CurrentUser.ID
                                    End If
                                    rs.Update()
                                    rs.Close()
                                    rs = Nothing

                                End If
                            End If

                        ElseIf åt.kod.regel.rumsdelid > 0 Then

                            ' The room-part branch reuses the equipment form, relabels it and
                            ' hides the warranty field, because room-part rows have no warranty
                            ' column.
                            Dim frmru1 As frmrumutrustning
                            Dim ru1 As rumrumsdel
                            Dim utr1 As utrustning

                            frmru1 = New frmrumutrustning()
                            ru1 = New rumrumsdel
                            utr1 = New utrustning
                            frmru1.Text = "Rumsdel"
                            frmru1.progsetting = progsetting
                            frmru1.Label1.Text = "Rumsdel:"
                            frmru1.Label2.Text = "Utförande/Typ/Material:"
                            frmru1.Label8.Text = "I vilket rum finns rumsdelen:"
                            frmru1.Label5.Visible = False
                            frmru1.DateTimeInput2.Visible = False
                            frmru1.Panel1.Height = 40
                            frmru1.Height = 431
                            frmru1.Label7.Visible = True
                            frmru1.ComboBox1.Items.Add(åt.rum)
                            frmru1.ComboBox1.SelectedIndex = 0
                            frmru1.ComboBox1.Enabled = False
                            ' The room part comes from the dialog's ComboBox6 selection, looked up
                            ' again by id in rumsdelar, so ComboBox6 must have a selection.
                            ru1.rumsdel = Me.rumsdelar.GetObjektFromID(CType(åg.ComboBox6.SelectedItem, rumrumsdel).rumsdel.id)
                            ru1.rum = åt.rum


                            ru1.modell = ""
                            ru1.notering = ""
                            ru1.installationsdatum = åt.datum
                            ru1.leverantör = ""

                            ru1.from = åt.datum

                            ru1.tom = "____-__-__"


                            ru1.skapadnär = Now.ToString
                            ru1.skapadav = Me.progsetting.CurrentUser
                            frmru1.rumsdel = ru1


                            ' As in the equipment branch, the typed values replace the defaults,
                            ' and the database is changed only after OK.
                            If frmru1.ShowDialog = DialogResult.OK Then
                                Dim cc As horum
                                Dim vilrumutr As rumrumsdel

                                cc = CType(åg.ComboBox2.SelectedItem, horum)
                                vilrumutr = CType(åg.ComboBox6.SelectedItem, rumrumsdel)

                                nyutr = True

                                'skapa utrustning på aktuellt rum
                                ru1.notering = frmru1.MaxBox4.Text.Trim
                                ru1.installationsdatum = frmru1.DateTimeInput1.Text.Trim
                                ru1.leverantör = frmru1.TextBoxX2.Text.Trim
                                ru1.modell = frmru1.TextBoxX1.Text.Trim

                                ' The earlier room part from ComboBox6 is ended on the day before
                                ' the action date, using the same matching as for equipment but
                                ' with Rumsdel-ID.
                                If Not vilrumutr Is Nothing Then
                                    'låst: gammal upphör tekniskkontroll
                                    If Not åt.HO Is Nothing Then
                                        sql = "SELECT * FROM Hyresobjektrumsdelar WHERE [Hyresobjekt-ID]=" & åt.HO.HyresobjektID & " AND [Rum-ID]=" & vilrumutr.rum.id & " AND [Rumsdel-ID]=" & vilrumutr.rumsdel.id & " AND Modell = '" & Replace(vilrumutr.modell, "'", "''") & "' AND [Tom] = '" & Replace(vilrumutr.tom, "'", "''") & "';"
                                    Else
                                        If Not åt.FA Is Nothing Then
                                            sql = "SELECT * FROM Fastighetrumsdelar WHERE [Fastighet-ID]=" & åt.FA.ID & " AND [Rum-ID]=" & vilrumutr.rum.id & " AND [Rumsdel-ID]=" & vilrumutr.rumsdel.id & " AND Modell = '" & Replace(vilrumutr.modell, "'", "''") & "' AND [Tom] = '" & Replace(vilrumutr.tom, "'", "''") & "';"
                                        End If

                                    End If

                                    rs = New ADODB.Recordset
                                    rs.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                    If rs.EOF = False Then
                                        rs.Fields("Tom").Value = CDate(åt.datum).AddDays(-1)
                                        rs.Update()
                                    End If
                                    rs.Close()
                                    rs = Nothing
                                End If

                                ' The new room-part row goes to the rental-object table when HO is
                                ' set and to the property table otherwise, with the period
                                ' starting on the action date.
                                If Not åt.HO Is Nothing Then

                                    sql = "SELECT * FROM Hyresobjektrumsdelar;"

                                    rs = New ADODB.Recordset
                                    rs.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                    rs.AddNew()
                                    rs.Fields("Hyresobjekt-ID").Value = åt.HO.HyresobjektID

                                    rs.Fields("Rum-ID").Value = åt.rum.id
                                    rs.Fields("Rumsdel-ID").Value = ru1.rumsdel.id
                                    rs.Fields("Leverantör").Value = ru1.leverantör
                                    rs.Fields("Modell").Value = ru1.modell
                                    rs.Fields("Installerad").Value = ru1.installationsdatum
                                    rs.Fields("Notering").Value = ru1.notering
                                    rs.Fields("From").Value = ru1.from
                                    rs.Fields("Tom").Value = ru1.tom
                                    rs.Fields("SkapadNär").Value = ru1.skapadnär
                                    rs.Fields("SkapadAv").Value = 0
                                    If Not Me.progsetting.CurrentUser Is Nothing Then
                                        rs.Fields("SkapadAv").Value = Me.progsetting.CurrentUser.ID
                                    End If
                                    rs.Update()
                                    rs.Close()
                                    rs = Nothing

                                Else


                                    sql = "SELECT * FROM Fastighetrumsdelar;"

                                    rs = New ADODB.Recordset
                                    rs.Open(sql, Conn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                    rs.AddNew()
                                    rs.Fields("Fastighet-ID").Value = åt.FA.ID

                                    rs.Fields("Rum-ID").Value = åt.rum.id
                                    rs.Fields("Rumsdel-ID").Value = ru1.rumsdel.id
                                    rs.Fields("Leverantör").Value = ru1.leverantör
                                    rs.Fields("Modell").Value = ru1.modell
                                    rs.Fields("Installerad").Value = ru1.installationsdatum
                                    rs.Fields("Notering").Value = ru1.notering
                                    rs.Fields("From").Value = ru1.from
                                    rs.Fields("Tom").Value = ru1.tom
                                    rs.Fields("SkapadNär").Value = ru1.skapadnär
                                    rs.Fields("SkapadAv").Value = 0
                                    If Not Me.progsetting.CurrentUser Is Nothing Then
                                        rs.Fields("SkapadAv").Value = Me.progsetting.CurrentUser.ID
                                    End If
                                    rs.Update()
                                    rs.Close()
                                    rs = Nothing

                                End If
                            End If
                        End If

                    End If

                Else


                End If
                ' The action is checked against planned actions after any rule has run. The return
                ' value is not used to change the result.
                If Not KollaÅtgärdMotPlanerade(åt) Then

                Else


                End If


            End If
            ' After OK the updated action is returned, whether or not a rule or publishing step
            ' did anything.
            Return åt

        Else
            ' On Cancel the row is reread only to reset Låstav to 0. Nothing else is saved, and
            ' Nothing is returned so the caller can tell it was cancelled.
            sql = "SELECT Låstav FROM Åtgärder WHERE [Åtg-ID] = " & åt.ID & ";"
            rs = New ADODB.Recordset
            rs.Open(sql, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If rs.EOF = False Then
                rs.Fields("Låstav").Value = 0
                rs.Update()
            End If
            rs.Close()
            rs = Nothing
            Return Nothing
        End If
    End Function

End Class
