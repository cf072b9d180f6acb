' Handles a double-click on the form's list by opening an edit dialog for the selected row. The
' form's window title decides which register the row belongs to. Each branch checks a right of the
' logged-in user when there is one. It then passes the row's Tag object to an edit method of
' cl_skapa.Class1 or cl_teknik.Class1, which is given the shared connection, settings and cached
' collections. When the edit succeeds, the result is copied back into those caches and the list.
' Account-number changes cascade through categories, codes and Tillägg rows in one transaction,
' using ÖppnaMedKonto to open parameterized, updatable recordsets.
Imports cl_skapa

Partial Public Class minahyresgäster
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Acts only on the first selected item, and only when Me.Text equals one of the branch titles
    ''' exactly; any other title makes the double-click do nothing. Every rights check is wrapped in
    ''' a test of progsettings.CurrentUser, so with no logged-in user each branch runs unchecked.
    ''' </summary>
    Private Sub ListView1_DoubleClick1(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        Dim cl_CLASS As New cl_skapa.Class1
        Dim sel As String = ""
        ' These four assignments give every cl_CLASS dialog its settings, connection, owner
        ' collection and account set. Some branches add kodercoll, externcoll or usercoll before
        ' their own call, and those assignments must stay ahead of that call.
        cl_CLASS.progsetting = progsetting
        cl_CLASS.Conn = connobj
        cl_CLASS.ägcol = Database_ägarecoll
        cl_CLASS.bokf = Database_bokfkonton
        Dim conn As ADODB.Recordset
        Dim currhg As cl_skapa.hyresgäst
        Dim currfast As Fastighetsadress
        Dim currkat As Kategori
        Dim currfastg As Fastägare
        Dim curruppstid As Upps
        Dim CurrFörltid As Förl
        Dim currkyrkaprio As kyrkan_prio
        ' Exits before SelectedItems(0) is indexed, because indexing an empty selection would
        ' throw.
        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        If Not ListView1.SelectedItems(0) Is Nothing Then
            If Me.Text = "Hyresgäster" Then
                If progsettings.CurrentUser IsNot Nothing Then
                    ' Hyresgäster needs the ChangeHG right. Without it the double-click is ignored
                    ' silently, with no message.
                    If Not progsettings.CurrentUser.rights.ChangeHG Then
                        Exit Sub
                    End If
                End If
                currhg = ListView1.SelectedItems(0).Tag
                ' ÄndraHG gets the tenant object from the row's Tag together with the agreement
                ' collection and reports success as a Boolean. Only on True is the list redrawn by
                ' visahg, which receives the same tenant.
                If cl_CLASS.ÄndraHG(currhg, Nothing, Database_avtalcoll) Then
                    visahg(currhg)
                End If

            ElseIf Me.Text = "Prioriteringstyper" Then
                If progsettings.CurrentUser IsNot Nothing Then
                    If Not progsettings.CurrentUser.rights.ChangeRegister Then
                        Exit Sub
                    End If
                End If
                currkyrkaprio = ListView1.SelectedItems(0).Tag
                ' Change_Prio returns Nothing when nothing was saved. Any other result redraws the
                ' whole priority list rather than patching the single row.
                If cl_CLASS.Change_Prio(currkyrkaprio) IsNot Nothing Then
                    Visaprioritering()
                End If

            ElseIf Me.Text = "Fastighetsägare - mobil info" Then
                ' No rights check guards this branch. The owner object is handed to
                ' AngeMobinfouppgifter, and its two mobilinfo fields are read back afterwards.
                ' Whatever the method set on the object therefore appears in columns 2 and 3
                ' without reloading the list.
                currfastg = ListView1.SelectedItems(0).Tag
                If Not currfastg Is Nothing Then
                    cl_CLASS.AngeMobinfouppgifter(currfastg)
                    ListView1.SelectedItems(0).SubItems(2).Text = currfastg.mobilinfo_kundid
                    ListView1.SelectedItems(0).SubItems(3).Text = currfastg.mobilinfo_användarnamn
                End If
            ElseIf Me.Text = "Bokföringsserier" Then

                ' Column 0 holds the series and column 1 the journal kind. Both go to Change_Serie
                ' together with the current owner, which may be Nothing.
                Dim serie As String = ListView1.SelectedItems(0).SubItems(0).Text
                Dim yers As String = ""
                yers = cl_CLASS.Change_Serie(serie, ListView1.SelectedItems(0).SubItems(1).Text, curräg)
                ' "-1" is the value treated as no change; any other string is stored as the new
                ' series. Example: a result of "-1" skips every save and also skips the redraw
                ' below.
                If yers <> "-1" Then
                    ' The column 1 text picks one of five series fields. With an owner selected in
                    ' curräg, the value is set on that owner and saved with its record; otherwise
                    ' it goes to the global progsetting and is saved there. A kind matching none
                    ' of the five texts still redraws the list but saves nothing.
                    If ListView1.SelectedItems(0).SubItems(1).Text = "Aviseringsjournaler" Then
                        If curräg IsNot Nothing Then
                            curräg.aviseringserie = yers
                            curräg.Save(connobj, False, Nothing)
                        Else
                            progsetting.aviseringserie = yers
                            progsetting.Save(connobj)
                        End If
                    ElseIf ListView1.SelectedItems(0).SubItems(1).Text = "Inbetalningsjournaler" Then
                        If curräg IsNot Nothing Then
                            curräg.inbetalningsserie = yers
                            curräg.Save(connobj, False, Nothing)
                        Else
                            progsetting.inbetalningsserie = yers
                            progsetting.Save(connobj)
                        End If
                    ElseIf ListView1.SelectedItems(0).SubItems(1).Text = "Inrefondjournaler" Then
                        If curräg IsNot Nothing Then
                            curräg.inrefondserie = yers
                            curräg.Save(connobj, False, Nothing)
                        Else
                            progsetting.inrefondserie = yers
                            progsetting.Save(connobj)
                        End If
                    ElseIf ListView1.SelectedItems(0).SubItems(1).Text = "Yttrefondjournaler" Then
                        If curräg IsNot Nothing Then
                            curräg.yttrefondserie = yers
                            curräg.Save(connobj, False, Nothing)
                        Else
                            progsetting.yttrefondserie = yers
                            progsetting.Save(connobj)
                        End If
                    ElseIf ListView1.SelectedItems(0).SubItems(1).Text = "Outhyrtjournaler" Then
                        If curräg IsNot Nothing Then
                            curräg.ejuthyrtserie = yers
                            curräg.Save(connobj, False, Nothing)
                        Else
                            progsetting.ejuthyrtserie = yers
                            progsetting.Save(connobj)
                        End If
                    End If
                    ' Redraws the series list for the same owner, or for the global settings when
                    ' curräg is Nothing.
                    Visabokfserie(curräg)
                End If
            ElseIf Me.Text = "Hyresomkostnader" Then
                Dim senastId As Long = 0
                Dim föregId As Long = 0
                Dim senasttom As String = ""
                ' Row Tags hold the cost row's ID, and the start date is taken from the row just
                ' above, so the list's display order matters. Example: double-clicking the item at
                ' index 3 reads the ID from item 2's Tag. At index 0, föregId stays 0.
                senastId = CType(ListView1.SelectedItems(0).Tag, Long)
                If ListView1.SelectedItems(0).Index > 0 Then
                    föregId = CType(ListView1.Items(ListView1.SelectedItems(0).Index - 1).Tag, Long)
                End If
                ' When no row has föregId, the recordset is at EOF and senasttom stays an empty
                ' string, which is what Change_Hyresomkostnad then receives.
                sel = "SELECT * FROM Hyresomkostnader WHERE [Hyresomkostnad-ID]=" & föregId & ";"
                conn = New ADODB.Recordset
                conn.Open(sel, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If conn.EOF = False Then
                    ' Tomdatum is read as text and parsed with the current culture. One day is
                    ' added, and the result is turned back into the local short-date text. The
                    ' value passed on is therefore the day after the previous row's Tomdatum.
                    senasttom = conn.Fields("Tomdatum").Value
                    Dim senasttom2 As Date = CType(senasttom, DateTime)
                    senasttom2 = senasttom2.AddDays(1)
                    senasttom = senasttom2.ToShortDateString
                End If
                ' The recordset is closed before the edit dialog is opened, so no recordset stays
                ' open while the dialog is shown.
                conn.Close()
                conn = Nothing

                ' Only a True result redraws the cost list.
                If cl_CLASS.Change_Hyresomkostnad(senastId, senasttom) Then
                    visaHyresomkostnader(0)
                End If

            ElseIf Me.Text = "Gemensamma ytor" Then
                Dim senastId As Long = 0
                Dim föregId As Long = 0
                Dim senasttom As String = ""
                ' Follows the same steps as the Hyresomkostnader branch against the Gemensammaytor
                ' table. The selected row's ID and the day after the previous row's Tomdatum go to
                ' Change_Gemensammaytor.
                senastId = CType(ListView1.SelectedItems(0).Tag, Long)
                If ListView1.SelectedItems(0).Index > 0 Then
                    föregId = CType(ListView1.Items(ListView1.SelectedItems(0).Index - 1).Tag, Long)
                End If
                sel = "SELECT * FROM Gemensammaytor WHERE [Gemensammaytor-ID]=" & föregId & ";"
                conn = New ADODB.Recordset
                conn.Open(sel, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                If conn.EOF = False Then
                    senasttom = conn.Fields("Tomdatum").Value
                    Dim senasttom2 As Date = CType(senasttom, DateTime)
                    senasttom2 = senasttom2.AddDays(1)
                    senasttom = senasttom2.ToShortDateString
                End If
                conn.Close()
                conn = Nothing

                If cl_CLASS.Change_Gemensammaytor(senastId, senasttom) Then
                    visaGemensammaytor(0)
                End If

            ElseIf Me.Text = "Fastighetsägare" Then
                If progsettings.CurrentUser IsNot Nothing Then
                    ' Editing an owner needs the ChangeHOFAOW right.
                    If Not progsettings.CurrentUser.rights.ChangeHOFAOW Then
                        Exit Sub
                    End If
                End If
                Dim hglist As New ArrayList
                currfastg = ListView1.SelectedItems(0).Tag
                ' ärbrf is True exactly when the owner's brf flag is False before the edit.
                ' Combined with currfastg.brf after the edit, it detects a switch from False to
                ' True. Example: False before and True after gives True And True, so the
                ' conversion dialog opens. True before gives ärbrf False, and no dialog opens
                ' whatever the flag becomes.
                Dim ärbrf As Boolean = If(currfastg.brf = False, True, False)
                ' ÄndraÄG needs the code and external-account collections besides the owner
                ' collection, so they are set just before the call.
                cl_CLASS.ägcol = Database_ägarecoll
                cl_CLASS.kodercoll = Database_koder
                cl_CLASS.externcoll = Database_extkontcoll
                If cl_CLASS.ÄndraÄG(currfastg, progsetting, Database_hgcoll, hglist) Then
                    If ärbrf And currfastg.brf Then
                        ' The conversion dialog starts on Panel_nybrf1 when progsetting.visaguide
                        ' is True and on Panel_nybrf otherwise; CurrentPanel and StartPanel are
                        ' always set to the same panel. A message asking for a restart follows
                        ' once the dialog closes.
                        Dim nybrf As New frmÖverlåtelse
                        nybrf.Text = "Konvertera fastighetsägare till bostadsrättsförening"
                        nybrf.Label1.Text = "Konvertera fastighetsägare"
                        nybrf.currägare = currfastg
                        If progsetting.visaguide = True Then
                            nybrf.CurrentPanel = nybrf.Panel_nybrf1
                            nybrf.StartPanel = nybrf.Panel_nybrf1
                        Else
                            nybrf.CurrentPanel = nybrf.Panel_nybrf
                            nybrf.StartPanel = nybrf.Panel_nybrf
                        End If
                        nybrf.ShowDialog()
                        nybrf = Nothing
                        MsgBox("Ni måste nu starta om dinafastigheter för att konverteringen av fastighetsägaren skall börja gälla.", MsgBoxStyle.Information, "Starta om")

                    End If

                    ' Bankgiro and Plusgiro are re-read for every property of this owner from the
                    ' Fastigheter table into the cached Fastighet objects, so the cache matches
                    ' the stored values after the edit. Each property is looked up in
                    ' Database_fastcoll by ID once per field.
                    sel = "SELECT [Fastighets-ID], Bankgiro, Plusgiro FROM Fastigheter WHERE [Fastighetsägare-ID] =" & currfastg.ID & ";"
                    conn = New ADODB.Recordset
                    conn.Open(sel, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    Do Until conn.EOF = True
                        Database_fastcoll.GetObjektFromID(conn.Fields("Fastighets-ID").Value).bankgiro = conn.Fields("Bankgiro").Value
                        Database_fastcoll.GetObjektFromID(conn.Fields("Fastighets-ID").Value).plusgiro = conn.Fields("Plusgiro").Value
                        conn.MoveNext()
                    Loop
                    conn.Close()
                    conn = Nothing

                    If currfastg.Save(connobj, False, Nothing) Then


                    End If
                    ' The owner, its shares and properties are read again and the list shows the change.
                    currfastg.Refresh(connobj)
                    LäsAndelstal(currfastg.ID)
                    ' When stegversion is above 1, every cached property whose Ägare has this
                    ' owner's ID is also refreshed from the database. At step level 1, only the
                    ' owner and its shares are re-read.
                    If progsetting.stegversion > 1 Then
                        For Each ägfast As cl_skapa.Fastighet In Database_fastcoll
                            If ägfast.Ägare.ID = currfastg.ID Then ägfast.Refresh(connobj)
                        Next
                    End If
                    ' The owner list is redrawn only after all the refreshes, so it shows the
                    ' re-read values.
                    visafastäg()
                End If
                ' Settings are re-read whether or not ÄndraÄG returned True.
                DalrorioMDI.Läsinställningar()

                ' hglist is passed to ÄndraÄG and then handed to the letter wizard as its
                ' recipient list. The wizard runs only in cooperative mode. The board dialog's Brev
                ' closes it with No (ÄndraÄG returns False) and its ticked members in hglist, so the
                ' letters start whatever the dialog returned.
                If Not hglist Is Nothing And progsetting.brf Then
                    ' The letter wizard receives the recipient list in brevhgcoll. It opens on
                    ' Panel_Brev1 with the guide enabled and on Panel_Brev without it, and the
                    ' help file is attached before the modal dialog is shown.
                    Dim sklapp As New Avisera
                    sklapp.brevhgcoll = hglist
                    If progsetting.visaguide = True Then
                        sklapp.CurrentPanel = sklapp.Panel_Brev1
                        sklapp.StartPanel = sklapp.Panel_Brev1
                    Else
                        sklapp.CurrentPanel = sklapp.Panel_Brev
                        sklapp.StartPanel = sklapp.Panel_Brev
                    End If
                    sklapp.HelpProvider1.HelpNamespace = HelpFileName
                    sklapp.ShowDialog()
                    sklapp = Nothing
                End If

            ElseIf Me.Text = "Område" Then
                ' Areas need the ChangeRegister right.
                If progsettings.CurrentUser IsNot Nothing Then
                    If Not progsettings.CurrentUser.rights.ChangeRegister Then
                        Exit Sub
                    End If
                End If
                Dim currområde As område = ListView1.SelectedItems(0).Tag
                ' A non-Nothing result means the edit was saved. Only the name column is updated,
                ' read from the Tag object that the dialog edited.
                If cl_CLASS.Change_Område(currområde) IsNot Nothing Then
                    ListView1.SelectedItems(0).SubItems(0).Text = currområde.Namn
                End If
            ElseIf Me.Text = "Utrustning" Then
                If progsettings.CurrentUser IsNot Nothing Then
                    ' Equipment and room types need the AnvändaTF right, and they are edited
                    ' through cl_teknik.Class1 rather than cl_skapa.
                    If Not progsettings.CurrentUser.rights.AnvändaTF Then
                        Exit Sub
                    End If
                End If
                Dim cl_CLASS2 As New cl_teknik.Class1
                Dim currutrustning As cl_teknik.utrustning = ListView1.SelectedItems(0).Tag
                cl_CLASS2.Conn = connobj
                cl_CLASS2.progsetting = progsetting
                ' The returned object replaces the one from the Tag, and Nothing means nothing was
                ' saved. Läsutrustning reloads the collection before visautrustning redraws with
                ' the edited item.
                currutrustning = cl_CLASS2.Change_Utrustning(currutrustning)
                If currutrustning IsNot Nothing Then
                    Läsutrustning()
                    visautrustning(currutrustning)
                End If
            ElseIf Me.Text = "Rumstyper" Then
                If progsettings.CurrentUser IsNot Nothing Then
                    If Not progsettings.CurrentUser.rights.AnvändaTF Then
                        Exit Sub
                    End If
                End If
                Dim cl_CLASS2 As New cl_teknik.Class1
                Dim currrum As cl_teknik.rum = ListView1.SelectedItems(0).Tag
                cl_CLASS2.Conn = connobj
                ' Unlike the equipment branch, this cl_teknik instance gets only the connection,
                ' not progsetting. Läsrumstyper reloads before visarumstyper redraws.
                currrum = cl_CLASS2.Change_Rum(currrum)
                If currrum IsNot Nothing Then
                    Läsrumstyper()
                    visarumstyper(currrum)
                End If
            ElseIf Me.Text = "Dokumentmallar" Then
                ' Template and journal lists keep in each row's Tag whatever Visafil opens. These
                ' branches need no right and change nothing in the register.
                Visafil(ListView1.SelectedItems(0).Tag)
            ElseIf Me.Text = "Avijournaler" Then
                Visafil(ListView1.SelectedItems(0).Tag)
            ElseIf Me.Text = "Inbetalningsjournaler" Then
                Visafil(ListView1.SelectedItems(0).Tag)
            ElseIf Me.Text = "Inrefond journaler" Then
                Visafil(ListView1.SelectedItems(0).Tag)
            ElseIf Me.Text = "Yttrefond journaler" Then
                Visafil(ListView1.SelectedItems(0).Tag)
            ElseIf Me.Text = "Depositionsjournaler" Then
                Visafil(ListView1.SelectedItems(0).Tag)
            ElseIf Me.Text = "Outhyrt journaler" Then
                Visafil(ListView1.SelectedItems(0).Tag)
            ElseIf Me.Text = "Uppsägningstider" Then
                If progsettings.CurrentUser IsNot Nothing Then
                    If Not progsettings.CurrentUser.rights.ChangeRegister Then
                        Exit Sub
                    End If
                End If
                curruppstid = ListView1.SelectedItems(0).Tag
                ' After a save, the edited ID, months and name are copied onto the cached entry
                ' with the same ID, so other views using Database_upps see them. The row's text
                ' and Tag are updated in place.
                If cl_CLASS.ChangeUppstid(curruppstid) IsNot Nothing Then
                    Database_upps.GetObjektFromID(curruppstid.ID).ID = curruppstid.ID
                    Database_upps.GetObjektFromID(curruppstid.ID).Månader = curruppstid.Månader
                    Database_upps.GetObjektFromID(curruppstid.ID).Namn = curruppstid.Namn
                    ListView1.SelectedItems(0).SubItems(0).Text = curruppstid.Namn
                    ListView1.SelectedItems(0).Tag = curruppstid
                Else
                    ' Runs when the dialog returned Nothing and more than one user is configured.
                    ' The Uppsägning row is looked up by ID and by Låstav equal to the current
                    ' user's ID, and Låstav is set to 0. A row held by another user matches
                    ' nothing and is left untouched.
                    If progsetting.antalanvändare > 1 Then ' Klarmarkera transaktionen
                        If progsetting.CurrentUser IsNot Nothing Then
                            sel = "SELECT * FROM Uppsägning WHERE [Upsägnings-ID] = " & curruppstid.ID & " AND Låstav = " & progsetting.CurrentUser.ID & ";"
                            conn = New ADODB.Recordset
                            conn.Open(sel, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            If conn.EOF = False Then
                                conn.Fields("Låstav").Value = 0
                                conn.Update()
                            End If
                            conn.Close()
                        End If
                    End If
                End If
            ElseIf Me.Text = "Förlängningstider" Then
                If progsettings.CurrentUser IsNot Nothing Then
                    If Not progsettings.CurrentUser.rights.ChangeRegister Then
                        Exit Sub
                    End If
                End If
                CurrFörltid = ListView1.SelectedItems(0).Tag
                ' Follows the same pattern as Uppsägningstider for the Förlängning table and the
                ' Database_förl cache, including clearing Låstav when the edit returns Nothing.
                If cl_CLASS.ChangeFörltid(CurrFörltid) IsNot Nothing Then
                    Database_förl.GetObjektFromID(CurrFörltid.ID).ID = CurrFörltid.ID
                    Database_förl.GetObjektFromID(CurrFörltid.ID).Månader = CurrFörltid.Månader
                    Database_förl.GetObjektFromID(CurrFörltid.ID).Namn = CurrFörltid.Namn
                    ListView1.SelectedItems(0).SubItems(0).Text = CurrFörltid.Namn
                    ListView1.SelectedItems(0).Tag = CurrFörltid
                Else
                    If progsetting.antalanvändare > 1 Then ' Klarmarkera transaktionen
                        If progsetting.CurrentUser IsNot Nothing Then
                            sel = "SELECT * FROM Förlängning WHERE [Förlängnings-ID] = " & CurrFörltid.ID & " AND Låstav = " & progsetting.CurrentUser.ID & ";"
                            conn = New ADODB.Recordset
                            conn.Open(sel, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            If conn.EOF = False Then
                                conn.Fields("Låstav").Value = 0
                                conn.Update()
                            End If
                            conn.Close()
                        End If
                    End If
                End If
            ElseIf Me.Text = "Kategorier" Then
                If progsettings.CurrentUser IsNot Nothing Then
                    If Not progsettings.CurrentUser.rights.ChangeRegister Then
                        Exit Sub
                    End If
                End If
                currkat = ListView1.SelectedItems(0).Tag
                ' Change_Kategori receives the current owner, which may be Nothing. The row's
                ' name, account and brf columns are then refreshed from the edited category.
                If cl_CLASS.Change_Kategori(currkat, curräg) IsNot Nothing Then
                    ListView1.SelectedItems(0).SubItems(0).Text = currkat.Namn
                    ListView1.SelectedItems(0).SubItems(1).Text = currkat.Konto
                    If currkat.brf Then
                        ListView1.SelectedItems(0).SubItems(2).Text = "Ja"
                    Else
                        ListView1.SelectedItems(0).SubItems(2).Text = "Nej"
                    End If
                    ' Column positions depend on two settings. With intresseportal on, column 3 is
                    ' the interest flag and columns 4 and 5 hold the outhyrt debit and credit
                    ' accounts. With intresseportal off, those two accounts move to columns 3 and
                    ' 4. They are shown only when bokaouthyrt is on.
                    If progsetting.intresseportal Then
                        If currkat.tamedpåintresseanmälan Then
                            ListView1.SelectedItems(0).SubItems(3).Text = "Ja"
                        Else
                            ListView1.SelectedItems(0).SubItems(3).Text = "Nej"
                        End If
                        If progsetting.bokaouthyrt Then
                            ListView1.SelectedItems(0).SubItems(4).Text = currkat.outhyrtkonto_debet
                            ListView1.SelectedItems(0).SubItems(5).Text = currkat.outhyrtkonto_kredit
                        End If
                    Else
                        If progsetting.bokaouthyrt Then
                            ListView1.SelectedItems(0).SubItems(3).Text = currkat.outhyrtkonto_debet
                            ListView1.SelectedItems(0).SubItems(4).Text = currkat.outhyrtkonto_kredit
                        End If
                    End If
                End If
            ElseIf Me.Text = "Typer" Then
                If progsettings.CurrentUser IsNot Nothing Then
                    If Not progsettings.CurrentUser.rights.ChangeRegister Then
                        Exit Sub
                    End If
                End If
                Dim currhyrestyp As Typ = ListView1.SelectedItems(0).Tag
                ' After a save, the new name is copied to the cached type found by TypID and to
                ' the row's main text.
                If cl_CLASS.Change_Typ(currhyrestyp) IsNot Nothing Then
                    Database_typer.GetObjektFromID(currhyrestyp.TypID).Namn = currhyrestyp.Namn
                    ListView1.SelectedItems(0).Text = currhyrestyp.Namn
                End If
            ElseIf Me.Text = "Fastighetsägare" Then
                Dim hglist As ArrayList = Nothing
                Dim ärbrf As Boolean = False
                If progsettings.CurrentUser IsNot Nothing Then
                    If Not progsettings.CurrentUser.rights.ChangeHOFAOW Then
                        Exit Sub
                    End If
                End If
                currfastg = ListView1.SelectedItems(0).Tag
                ärbrf = If(currfastg.brf = False, True, False)
                cl_CLASS.ägcol = Database_ägarecoll
                cl_CLASS.kodercoll = Database_koder
                If cl_CLASS.ÄndraÄG(currfastg, progsetting, Database_hgcoll, hglist) Then
                    If ärbrf And currfastg.brf Then
                        Dim nybrf As New frmÖverlåtelse
                        nybrf.Text = "Konvertera fastighetsägare till bostadsrättsförening"
                        nybrf.Label1.Text = "Konvertera fastighetsägare"
                        nybrf.currägare = currfastg
                        If progsetting.visaguide = True Then
                            nybrf.CurrentPanel = nybrf.Panel_nybrf1
                            nybrf.StartPanel = nybrf.Panel_nybrf1
                        Else
                            nybrf.CurrentPanel = nybrf.Panel_nybrf
                            nybrf.StartPanel = nybrf.Panel_nybrf
                        End If
                        nybrf.ShowDialog()
                        nybrf = Nothing
                        MsgBox("Ni måste nu starta om dinafastigheter för att konverteringen av fastighetsägaren skall börja gälla.", MsgBoxStyle.Information, "Starta om")

                    End If
                    currfastg.Refresh(connobj)
                    LäsAndelstal(currfastg.ID)
                    If progsetting.stegversion > 1 Then
                        For Each ägfast As cl_skapa.Fastighet In Database_fastcoll
                            If ägfast.Ägare.ID = currfastg.ID Then
                                ägfast.Refresh(connobj)
                            End If
                        Next
                    End If

                    visafastäg()

                End If
                DalrorioMDI.Läsinställningar()
                If Not hglist Is Nothing And progsetting.brf Then
                    Dim sklapp As New Avisera
                    sklapp.brevhgcoll = hglist
                    sklapp.currägare = currfastg
                    If progsetting.visaguide = True Then
                        sklapp.CurrentPanel = sklapp.Panel_Brev1
                        sklapp.StartPanel = sklapp.Panel_Brev1
                    Else
                        sklapp.CurrentPanel = sklapp.Panel_Brev
                        sklapp.StartPanel = sklapp.Panel_Brev
                    End If
                    sklapp.HelpProvider1.HelpNamespace = HelpFileName
                    sklapp.ShowDialog()
                    sklapp = Nothing
                End If

            ElseIf Me.Text = "Fastigheter" Then
                If progsettings.CurrentUser IsNot Nothing Then
                    If Not progsettings.CurrentUser.rights.ChangeHOFAOW Then
                        Exit Sub
                    End If
                End If
                ' Here the row's Tag holds a Fastighetsadress, and its Fastighet is what gets
                ' edited. ÄndraFastighet returns the edited property, or Nothing.
                currfast = ListView1.SelectedItems(0).Tag
                cl_CLASS.ägcol = Database_ägarecoll
                cl_CLASS.usercoll = Database_Usercol
                cl_CLASS.externcoll = Database_extkontcoll
                Dim currfastighet As Fastighet = cl_CLASS.ÄndraFastighet(currfast.Fastighet, connobj, progsetting.kst)
                ' Areas are re-read whether or not the property edit was saved.
                LäsOmråde()
                If Not currfastighet Is Nothing Then
                    ' The edited property's addresses are merged into the address cache. An ID
                    ' missing from the cache is added as the object itself, and an existing entry
                    ' has its four address fields overwritten.
                    For Each fa As Fastighetsadress In currfastighet.adresser
                        If Database_fastadrcoll.GetObjektFromID(fa.AdressID) Is Nothing Then
                            Database_fastadrcoll.Add(fa)
                        Else
                            Database_fastadrcoll.GetObjektFromID(fa.AdressID).Adress = fa.Adress
                            Database_fastadrcoll.GetObjektFromID(fa.AdressID).Postnr = fa.Postnr
                            Database_fastadrcoll.GetObjektFromID(fa.AdressID).Ort = fa.Ort
                            Database_fastadrcoll.GetObjektFromID(fa.AdressID).Kommun = fa.Kommun
                        End If
                    Next
                    visafast()
                    ' The selection box on frmMinaObjekt is refilled only when that form exists
                    ' and its box is visible.
                    If frmMinaObjekt IsNot Nothing Then
                        If frmMinaObjekt.ComboBoxEx1.Visible = True Then
                            frmMinaObjekt.FyllSelekteringsBox(False)
                        End If
                    End If
                End If
            ElseIf Me.Text = "Bokföringskonton" Then
                If progsettings.CurrentUser IsNot Nothing Then
                    If Not progsettings.CurrentUser.rights.ChangeRegister Then
                        ' This is the only rights check in the method that tells the user why
                        ' nothing happens.
                        MsgBox("Du har inte rättigheter att ändra konton.", MsgBoxStyle.Exclamation, "Rättigheter saknas")
                        Exit Sub
                    End If
                End If
                Dim cl_CLASS2 As New Avisering.Class1
                Dim radtext As String = ListView1.SelectedItems(0).Text
                ' HämtaKonto returns the chosen account number, with an empty string meaning
                ' nothing was chosen. In that case no table or cache is touched.
                Dim res As String = cl_CLASS.HämtaKonto(connobj, curräg, False)
                If res <> "" Then
                    ' Without an owner, the query returns every Bokföringskonton row, and only the
                    ' first row returned is written. With an owner, the query is limited to that
                    ' owner's rows.
                    If curräg Is Nothing Then
                        sel = "SELECT * FROM Bokföringskonton;"
                    Else
                        sel = "SELECT * FROM Bokföringskonton WHERE [Fastighetsägare-ID] = " & curräg.ID & ";"
                    End If
                    conn = New ADODB.Recordset
                    conn.Open(sel, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                    If conn.EOF = False Then
                        If curräg Is Nothing Then
                            ' The row's text is compared with each *_txt label in turn, and the
                            ' first match picks both the database column and the cached field to
                            ' set. Example: a row showing the BG label writes res to column BG and
                            ' to Database_bokfkonton.BG. Text matching no label calls Update with
                            ' no field changed.
                            If radtext = Database_bokfkonton.HF_txt Then
                                conn.Fields("HF").Value = res
                                Database_bokfkonton.HF = res
                            ElseIf radtext = Database_bokfkonton.DP_txt Then
                                conn.Fields("DP").Value = res
                                Database_bokfkonton.DP = res
                            ElseIf radtext = Database_bokfkonton.IJ_txt Then
                                conn.Fields("IJ").Value = res
                                Database_bokfkonton.IJ = res
                            ElseIf radtext = Database_bokfkonton.YJ_txt Then
                                conn.Fields("YJ").Value = res
                                Database_bokfkonton.YJ = res
                            ElseIf radtext = Database_bokfkonton.MO_txt Then
                                conn.Fields("MO").Value = res
                                Database_bokfkonton.MO = res
                            ElseIf radtext = Database_bokfkonton.MOI_txt Then
                                conn.Fields("MOI").Value = res
                                Database_bokfkonton.MOI = res
                            ElseIf radtext = Database_bokfkonton.BG_txt Then
                                conn.Fields("BG").Value = res
                                Database_bokfkonton.BG = res
                            ElseIf radtext = Database_bokfkonton.PG_txt Then
                                conn.Fields("PG").Value = res
                                Database_bokfkonton.PG = res
                            ElseIf radtext = Database_bokfkonton.BGOCR_txt Then
                                conn.Fields("BGOCR").Value = res
                                Database_bokfkonton.bgocr = res
                            ElseIf radtext = Database_bokfkonton.PGOCR_txt Then
                                conn.Fields("PGOCR").Value = res
                                Database_bokfkonton.pgocr = res
                            ElseIf radtext = Database_bokfkonton.KA_txt Then
                                conn.Fields("KA").Value = res
                                Database_bokfkonton.KA = res
                            ElseIf radtext = Database_bokfkonton.FK_txt Then
                                conn.Fields("FK").Value = res
                                Database_bokfkonton.FK = res
                            ElseIf radtext = Database_bokfkonton.PK_txt Then
                                conn.Fields("PK").Value = res
                                Database_bokfkonton.PK = res
                            ElseIf radtext = Database_bokfkonton.SST_txt Then
                                conn.Fields("SST").Value = res
                                Database_bokfkonton.SST = res
                            End If
                        Else
                            ' Same label-to-column mapping as above, applied to the owner's own
                            ' account set instead of the global one.
                            If radtext = curräg.bokföringskonton.HF_txt Then
                                conn.Fields("HF").Value = res
                                curräg.bokföringskonton.HF = res
                            ElseIf radtext = curräg.bokföringskonton.DP_txt Then
                                conn.Fields("DP").Value = res
                                curräg.bokföringskonton.DP = res
                            ElseIf radtext = curräg.bokföringskonton.IJ_txt Then
                                conn.Fields("IJ").Value = res
                                curräg.bokföringskonton.IJ = res
                            ElseIf radtext = curräg.bokföringskonton.YJ_txt Then
                                conn.Fields("YJ").Value = res
                                curräg.bokföringskonton.YJ = res
                            ElseIf radtext = curräg.bokföringskonton.MO_txt Then
                                conn.Fields("MO").Value = res
                                curräg.bokföringskonton.MO = res
                            ElseIf radtext = curräg.bokföringskonton.MOI_txt Then
                                conn.Fields("MOI").Value = res
                                curräg.bokföringskonton.MOI = res
                            ElseIf radtext = curräg.bokföringskonton.BG_txt Then
                                conn.Fields("BG").Value = res
                                curräg.bokföringskonton.BG = res
                            ElseIf radtext = curräg.bokföringskonton.PG_txt Then
                                conn.Fields("PG").Value = res
                                curräg.bokföringskonton.PG = res
                            ElseIf radtext = curräg.bokföringskonton.BGOCR_txt Then
                                conn.Fields("BGOCR").Value = res
                                curräg.bokföringskonton.bgocr = res
                            ElseIf radtext = curräg.bokföringskonton.PGOCR_txt Then
                                conn.Fields("PGOCR").Value = res
                                curräg.bokföringskonton.pgocr = res
                            ElseIf radtext = curräg.bokföringskonton.KA_txt Then
                                conn.Fields("KA").Value = res
                                curräg.bokföringskonton.KA = res
                            ElseIf radtext = curräg.bokföringskonton.FK_txt Then
                                conn.Fields("FK").Value = res
                                curräg.bokföringskonton.FK = res
                            ElseIf radtext = curräg.bokföringskonton.PK_txt Then
                                conn.Fields("PK").Value = res
                                curräg.bokföringskonton.PK = res
                            ElseIf radtext = curräg.bokföringskonton.SST_txt Then
                                conn.Fields("SST").Value = res
                                curräg.bokföringskonton.SST = res
                            End If
                        End If
                        conn.Update()
                    End If
                    conn.Close()
                    ' The account plan and codes are reloaded after the update and before the list
                    ' is redrawn for the same owner.
                    LäsKontoplan()
                    Läskoder()

                    Visabokfkonto(curräg)
                End If
            ElseIf Me.Text = "Kontoplan" Then
                ' Editing the account plan needs the ChangeRegister right.
                If progsettings.CurrentUser IsNot Nothing Then
                    If Not progsettings.CurrentUser.rights.ChangeRegister Then
                        Exit Sub
                    End If
                End If

                Dim finns As Boolean = False
                Dim rch As String = vbCrLf
                Dim currkonto As cl_skapa.konto
                Dim oldkonto As cl_skapa.konto = ListView1.SelectedItems(0).Tag
                ' Change_Konto edits a copy, so oldkonto keeps the old number and ID. The
                ' duplicate check, the cascade queries and the final Kontoplan update all rely on
                ' that old number and ID.
                currkonto = New cl_skapa.konto(oldkonto.konto, oldkonto.text, oldkonto.id, oldkonto.ägid, oldkonto.kst)
                Dim currid As Long = oldkonto.id
                currkonto = cl_CLASS.Change_Konto(currkonto)
                If Not currkonto Is Nothing Then
                    If Not curräg Is Nothing Then
                        ' With an owner selected, the duplicate check and the cascade run only
                        ' when the number changed. A change to text or kst alone goes straight to
                        ' the Kontoplan update.
                        If oldkonto.konto <> currkonto.konto Then
                            For Each kto As cl_skapa.konto In curräg.kontoplan
                                ' Another account with the same number but a different ID blocks
                                ' the change. Example: renumbering ID 7 to a number held by ID 9
                                ' stops here. A number that matches only ID 7 itself passes.
                                If kto.konto = currkonto.konto And currid <> kto.id Then
                                    MsgBox("Det finns redan ett konto med detta nummer.", MsgBoxStyle.Exclamation, "Lägg till konto")
                                    Exit Sub
                                End If
                            Next

                            ' finns becomes True if any category uses the old number. The codes
                            ' are searched only when no category did.
                            For Each kat As cl_skapa.Kategori In curräg.kategorier
                                If kat.Konto = oldkonto.konto Then
                                    finns = True
                                End If
                            Next

                            If finns = False Then
                                For Each mk As cl_skapa.Koder In curräg.tilläggskoder
                                    If mk.konto = oldkonto.konto Then
                                        finns = True
                                    End If
                                Next
                            End If
                            If finns Then
                                ' The OK/Cancel question appears only when categories or codes use
                                ' the old number. Without such users, the cascade still runs on
                                ' Tillägg, but without asking.
                                If MsgBox("Det finns kategorier och/eller tilläggskoder som använder kontot " & oldkonto.konto & "." & rch & "Ändrar Ni kontot så ändras även kontot för dessa." & rch & rch & "Ändra konto?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel, "Ändra konto på kategori/tilläggskoder") = MsgBoxResult.Cancel Then
                                    Exit Sub
                                End If
                            End If
                            ' The cascade runs in one transaction. An error in any table undoes
                            ' the rows already renamed, is shown, and leaves the account row as it
                            ' was.
                            connobj.BeginTrans()
                            Try
                                ' The old number is bound to the ? placeholder through
                                ' ÖppnaMedKonto, and the owner ID limits the update to this
                                ' owner's categories. Each matching row gets the new number.
                                sel = "SELECT * FROM Kategorier WHERE [Konto] = ? AND [Fastighetsägare-ID] = " & curräg.ID & ";"
                                conn = ÖppnaMedKonto(sel, oldkonto.konto)
                                Do Until conn.EOF
                                    conn.Fields("Konto").Value = currkonto.konto
                                    conn.Update()
                                    conn.MoveNext()
                                Loop
                                conn.Close()
                                conn = Nothing
                            Catch ex As Exception
                                connobj.RollbackTrans()
                                MsgBox("Ett fel uppstod när kontot skulle ändras. Inget ändrades." & rch & rch & ex.Message, MsgBoxStyle.Critical, "Fel")
                                Exit Sub
                            End Try

                            Try
                                sel = "SELECT * FROM Tilläggskoder WHERE [Konto] = ? AND [Fastighetsägare-ID] = " & curräg.ID & ";"
                                conn = ÖppnaMedKonto(sel, oldkonto.konto)

                                Do Until conn.EOF
                                    conn.Fields("Konto").Value = currkonto.konto
                                    conn.Update()
                                    conn.MoveNext()
                                Loop
                                conn.Close()
                                conn = Nothing
                            Catch ex As Exception
                                connobj.RollbackTrans()
                                MsgBox("Ett fel uppstod när kontot skulle ändras. Inget ändrades." & rch & rch & ex.Message, MsgBoxStyle.Critical, "Fel")
                                Exit Sub
                            End Try

                            Try
                                ' Tillägg has no owner column in this query, so it is reached
                                ' through the joins from owner to property, rental object and
                                ' agreement. Rows are kept when their account equals the old
                                ' number and Tomdatum compares at or after today's short-date
                                ' text, or equals the literal '____-__-__'.
                                sel = "SELECT Fastighetsägare.[Fastighetsägare-ID], Tillägg.Konto, Tillägg.[Tilläggs-ID], Tillägg.Fromdatum, Tillägg.Tomdatum"
                                sel &= " FROM (((Fastighetsägare INNER JOIN Fastigheter ON Fastighetsägare.[Fastighetsägare-ID] = Fastigheter.[Fastighetsägare-ID]) INNER JOIN Hyresobjekt ON Fastigheter.[Fastighets-ID] = Hyresobjekt.[Fastighets-ID]) INNER JOIN Avtal ON Hyresobjekt.[HyresObjekt-ID] = Avtal.[Hyresobjekt-ID]) INNER JOIN Tillägg ON Avtal.[Avtals-ID] = Tillägg.[Avtals-ID]"
                                sel &= " WHERE (((Fastighetsägare.[Fastighetsägare-ID])=" & curräg.ID & ") AND ((Tillägg.Konto)='" & Replace(oldkonto.konto, "'", "''") & "') AND ((Tillägg.Tomdatum)>='" & Now.ToShortDateString & "' Or (Tillägg.Tomdatum)='____-__-__'));"

                                Dim rs As ADODB.Recordset = New ADODB.Recordset
                                rs.Open(sel, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                Do Until rs.EOF
                                    ' Each match found through the join is reopened by its
                                    ' Tilläggs-ID and updated on its own, instead of being edited
                                    ' through the joined recordset.
                                    sel = "SELECT * FROM Tillägg WHERE [Tilläggs-ID] = " & rs.Fields("Tilläggs-ID").Value & ";"
                                    conn = New ADODB.Recordset
                                    conn.Open(sel, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                    If conn.EOF = False Then
                                        conn.Fields("Konto").Value = currkonto.konto
                                        conn.Update()
                                    End If
                                    conn.Close()
                                    conn = Nothing
                                    rs.MoveNext()
                                Loop
                                rs.Close()
                                rs = Nothing

                            Catch ex As Exception
                                connobj.RollbackTrans()
                                MsgBox("Ett fel uppstod när kontot skulle ändras. Inget ändrades." & rch & rch & ex.Message, MsgBoxStyle.Critical, "Fel")
                                Exit Sub
                            End Try
                            ' The transaction is committed only after all three tables succeeded,
                            ' and every Catch above rolls back and leaves the method first.
                            connobj.CommitTrans()
                        End If
                        ' The account row is updated after the commit, outside the transaction,
                        ' and also when only text or kst changed. The owner's account plan is then
                        ' rebuilt from the database.
                        sel = "SELECT * FROM Kontoplan WHERE [Konto-ID] = " & oldkonto.id & ";"
                        conn = New ADODB.Recordset
                        conn.Open(sel, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If conn.EOF = False Then
                            conn.Fields("kst").Value = currkonto.kst
                            conn.Fields("Konto").Value = currkonto.konto
                            conn.Fields("Text").Value = currkonto.text
                            conn.Update()
                        End If
                        conn.Close()
                        conn = Nothing
                        curräg.kontoplan = curräg.kontoplan.Läsomkontoplan(connobj, curräg.ID)
                    Else
                        ' Without an owner, the duplicate check runs against the global plan on
                        ' every edit, even when the number is unchanged; the account's own ID is
                        ' excluded.
                        For Each kto As cl_skapa.konto In Database_kontoplan
                            If kto.konto = currkonto.konto And currid <> kto.id Then
                                MsgBox("Det finns redan ett konto med detta nummer.", MsgBoxStyle.Exclamation, "Lägg till konto")
                                Exit Sub
                            End If
                        Next

                        ' finns is reset before the global search, which otherwise mirrors the
                        ' owner branch.
                        finns = False
                        If oldkonto.konto <> currkonto.konto Then
                            For Each kat As cl_skapa.Kategori In Database_kategorier
                                If kat.Konto = oldkonto.konto Then
                                    finns = True
                                End If
                            Next

                            If finns = False Then
                                For Each mk As cl_skapa.Koder In Database_koder
                                    If mk.konto = oldkonto.konto Then
                                        finns = True
                                    End If
                                Next
                            End If
                            If finns Then
                                If MsgBox("Det finns kategorier och/eller tilläggskoder som använder kontot " & oldkonto.konto & "." & rch & "Ändrar Ni kontot så ändras även kontot för dessa." & rch & rch & "Ändra konto?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel, "Ändra konto på kategori/tilläggskoder") = MsgBoxResult.Cancel Then
                                    Exit Sub
                                End If
                            End If
                            ' As in the owner case, the cascade runs in one transaction.
                            connobj.BeginTrans()
                            Try
                                ' Without an owner, categories and codes are updated by account
                                ' number alone, with no owner filter.
                                sel = "SELECT * FROM Kategorier WHERE [Konto] = ?;"
                                conn = ÖppnaMedKonto(sel, oldkonto.konto)
                                Do Until conn.EOF
                                    conn.Fields("Konto").Value = currkonto.konto
                                    conn.Update()
                                    conn.MoveNext()
                                Loop
                                conn.Close()
                                conn = Nothing
                            Catch ex As Exception
                                connobj.RollbackTrans()
                                MsgBox("Ett fel uppstod när kontot skulle ändras. Inget ändrades." & rch & rch & ex.Message, MsgBoxStyle.Critical, "Fel")
                                Exit Sub
                            End Try

                            Try
                                sel = "SELECT * FROM Tilläggskoder WHERE [Konto] = ?;"
                                conn = ÖppnaMedKonto(sel, oldkonto.konto)
                                Do Until conn.EOF
                                    conn.Fields("Konto").Value = currkonto.konto
                                    conn.Update()
                                    conn.MoveNext()
                                Loop
                                conn.Close()
                                conn = Nothing
                            Catch ex As Exception
                                connobj.RollbackTrans()
                                MsgBox("Ett fel uppstod när kontot skulle ändras. Inget ändrades." & rch & rch & ex.Message, MsgBoxStyle.Critical, "Fel")
                                Exit Sub
                            End Try

                            Try
                                ' In the global case, every Tillägg row with the old number is
                                ' changed, whatever its date.
                                sel = "SELECT * FROM Tillägg WHERE [Konto] = '" & Replace(oldkonto.konto, "'", "''") & "';"
                                conn = New ADODB.Recordset
                                conn.Open(sel, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                Do Until conn.EOF
                                    conn.Fields("Konto").Value = currkonto.konto
                                    conn.Update()
                                    conn.MoveNext()
                                Loop
                                conn.Close()
                                conn = Nothing
                            Catch ex As Exception
                                connobj.RollbackTrans()
                                MsgBox("Ett fel uppstod när kontot skulle ändras. Inget ändrades." & rch & rch & ex.Message, MsgBoxStyle.Critical, "Fel")
                                Exit Sub
                            End Try
                            connobj.CommitTrans()
                            ' The cached categories and codes are renamed only after the whole
                            ' cascade is committed. If a step throws, the cache keeps the old
                            ' account.
                            For Each kat As cl_skapa.Kategori In Database_kategorier
                                If kat.Konto = oldkonto.konto Then
                                    kat.Konto = currkonto.konto
                                End If
                            Next
                            For Each mk As cl_skapa.Koder In Database_koder
                                If mk.konto = oldkonto.konto Then
                                    mk.konto = currkonto.konto
                                End If
                            Next
                        End If

                        ' The account row is written after the cascade, and LäsKontoplan reloads
                        ' the global plan from the database.
                        sel = "SELECT * FROM Kontoplan WHERE [Konto-ID] = " & oldkonto.id & ";"
                        conn = New ADODB.Recordset
                        conn.Open(sel, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                        If conn.EOF = False Then
                            conn.Fields("kst").Value = currkonto.kst
                            conn.Fields("Konto").Value = currkonto.konto
                            conn.Fields("Text").Value = currkonto.text
                            conn.Update()
                        End If
                        conn.Close()
                        LäsKontoplan()
                    End If
                    ' The list is redrawn for both the owner and global cases, using the edited
                    ' account.
                    Visakontoplan(currkonto)
                Else
                    ' When the edit returns Nothing in a multi-user setup, the Kontoplan row found
                    ' by its ID and the current user's Låstav value gets Låstav reset to 0.
                    If progsetting.antalanvändare > 1 Then ' Klarmarkera transaktionen
                        If progsetting.CurrentUser IsNot Nothing Then
                            sel = "SELECT * FROM Kontoplan WHERE [Konto-ID] = " & currid & " AND Låstav = " & progsetting.CurrentUser.ID & ";"
                            conn = New ADODB.Recordset
                            conn.Open(sel, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                            If conn.EOF = False Then
                                conn.Fields("Låstav").Value = 0
                                conn.Update()
                            End If
                            conn.Close()
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens an editable recordset for a query with exactly one ? placeholder, bound to konto as a
    ''' Unicode string parameter. Math.Max keeps the parameter size at least 1: an empty konto gets
    ''' size 1, and a four-character konto gets size 4. The caller owns the returned recordset and
    ''' closes it.
    ''' </summary>
    Private Function ÖppnaMedKonto(ByVal sql As String, ByVal konto As String) As ADODB.Recordset
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = connobj
        cmd.CommandText = sql
        cmd.Parameters.Append(cmd.CreateParameter("Konto", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(konto)), konto))
        Dim rs As New ADODB.Recordset
        ' The command supplies the connection, so Type.Missing is passed for it. The dynamic
        ' cursor with optimistic locking lets callers change fields and call Update row by row.
        rs.Open(cmd, Type.Missing, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        Return rs
    End Function
End Class
