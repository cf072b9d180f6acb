' Edits the record selected in ListView7 through a Class1 editor that is loaded with the
' application-wide collections: row 0 is the property owner, row 1 the property and row 2 the
' rental object. Button10.Tag carries the object being edited, so it must hold an object whose
' type fits the selected row. After a successful edit the object is saved, ListView1 is refilled
' with its details and the matching ListView7 caption is rewritten. All reads and writes go
' through ADODB recordsets on connobj. For a rental object, a changed rent can also be carried
' into the contract row in force today, either by rewriting that row or by closing it and chaining
' a new row to it.
Imports Dalrorio.DalrorioMDI
Imports cl_skapa
Partial Public Class frm_minaobjekt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rental object currently marked in the form. The property branch passes it to
    ''' UppdateraObjektRad so that its row is redrawn after the property is saved.
    ''' </summary>
    Public Property Markerathyresobjekt() As hyresobjekt
        Get
            Return myMarkerathyresobjekt
        End Get
        Set(ByVal value As hyresobjekt)
            myMarkerathyresobjekt = value
        End Set
    End Property

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Dim sql As String = ""
        Dim rs As ADODB.Recordset
        ' Set in the owner branch to True when the owner was not a housing cooperative (brf)
        ' before editing. It is compared with the flag after the edit to detect a conversion.
        Dim valtans As Boolean = False

        ' The editor needs the shared collections and the connection before any of its edit
        ' methods run. The property and rental-object branches add or reassign further collections
        ' on top of these.
        Dim skapaobj As New Class1

        skapaobj.stegversion = DalrorioMDI.Stegversion
        skapaobj.progsetting = progsetting
        skapaobj.Conn = connobj
        skapaobj.ägcol = Database_ägarecoll
        skapaobj.kodercoll = Database_koder
        skapaobj.bokf = Database_bokfkonton
        skapaobj.externcoll = Database_extkontcoll
        skapaobj.avtcoll = Database_avtalcoll

        ' Requires an item to be selected in ListView7, because SelectedItems(0) throws when the
        ' selection is empty. The row index alone decides which kind of record is edited.
        If ListView7.SelectedItems(0).Index = 0 Then
            '################################################################################
            ' vald post = aktuell ägare ==================================================
            '################################################################################
            Dim curÄgare As Fastägare
            Dim brevhg As ArrayList

            ' The Tag assignment converts implicitly, so the Tag must really hold a Fastägare
            ' while row 0 is selected.
            curÄgare = Button10.Tag
            valtans = Not curÄgare.brf
            ' ÄndraÄG returns True when the change is accepted. brevhg is passed without a value,
            ' so it is non-Nothing later only if the call assigns it.
            If skapaobj.ÄndraÄG(curÄgare, progsetting, Database_hgcoll, brevhg) Then
                ' True only when the owner went from not-brf to brf in this edit. An owner that
                ' already was a brf, or that stops being one, skips the conversion dialog.
                If valtans = True And curÄgare.brf = True Then

                    Dim frmögt As New frmÖverlåtelse
                    frmögt.Text = "Konvertera fastighetsägare till bostadsrättsförening"
                    frmögt.Label1.Text = "Konvertera fastighetsägare"
                    frmögt.currägare = curÄgare
                    ' The guide setting chooses between the step-by-step start panel and the plain
                    ' panel. The same choice is made for the letter form further down.
                    If DalrorioMDI.progsetting.visaguide = True Then
                        frmögt.CurrentPanel = frmögt.Panel_nybrf1
                        frmögt.StartPanel = frmögt.Panel_nybrf1
                    Else
                        frmögt.CurrentPanel = frmögt.Panel_nybrf
                        frmögt.StartPanel = frmögt.Panel_nybrf
                    End If

                    frmögt.ShowDialog()
                    frmögt = Nothing
                    ' The conversion only takes effect after a restart, which this message asks
                    ' the user to do.
                    MsgBox("Ni måste nu starta om dinafastigheter för att konverteringen av fastighetsägaren skall börja gälla.", MsgBoxStyle.Information, "Starta om")

                End If

                '########## vid ändring läs om fastigheterna för ägaren ================================
                sql = "SELECT [Fastighets-ID], Bankgiro, Plusgiro FROM Fastigheter WHERE [Fastighetsägare-ID] =" & curÄgare.ID & ";"
                ' Cursor type 2 and lock type 3 are ADODB's dynamic cursor and optimistic locking.
                ' Every recordset in this method is opened this way so that rows can be updated in
                ' place.
                rs = New ADODB.Recordset
                rs.Open(sql, connobj, 2, 3)

                While Not rs.EOF
                    ' Copies the stored bankgiro and plusgiro of each of the owner's properties
                    ' into the in-memory property objects, so the cached collection matches the
                    ' database after the owner edit.
                    DalrorioMDI.Database_fastcoll.GetObjektFromID(rs.Fields("Fastighets-ID").Value).bankgiro = rs.Fields("Bankgiro").Value
                    DalrorioMDI.Database_fastcoll.GetObjektFromID(rs.Fields("Fastighets-ID").Value).plusgiro = rs.Fields("Plusgiro").Value
                    rs.MoveNext()
                End While
                rs.Close()
                rs = Nothing

                ' ListView1 and the ListView7 caption are refreshed only when the save succeeds. A
                ' failed save leaves the old display untouched.
                If curÄgare.Save(connobj) Then
                    ListView1.Items.Clear()
                    ListView1.Items.Add("Namn: " & curÄgare.Namn)
                    ListView1.Items.Add("Org.nr: " & curÄgare.Orgnummer)
                    ListView1.Items.Add("Adress: " & curÄgare.Adress)
                    ListView1.Items.Add("Postadress: " & curÄgare.Postnr & " " & curÄgare.Ort)
                    ListView1.Items.Add("Telefon: " & curÄgare.Telefon)
                    ListView1.Items.Add("Telefax: " & curÄgare.Telefax)
                    ListView1.Items.Add("e-post: " & curÄgare.Epost)
                    ListView1.Items.Add("Hemsida: " & curÄgare.www)
                    ListView1.Items.Add("Bankgiro: " & curÄgare.Bankgiro)
                    ListView1.Items.Add("Plusgiro: " & curÄgare.Plusgiro)
                    ListView1.Items.Add("Momsreg.: " & curÄgare.Momsreg)
                    ListView1.Items.Add("Kundnr Autogiro: " & curÄgare.kundnummerautogiro)
                    ListView7.Items(0).SubItems(1).Text = curÄgare.Namn
                    ' Unless the form shows all objects, the selection box is rebuilt so that an
                    ' entry listing the owner's name picks up the new values.
                    If progsetting.mo_visaalla = False Then
                        FyllSelekteringsBox(False)
                    End If
                End If
                ' Letters for the groups collected by ÄndraÄG are offered only in brf mode and
                ' only when such a list was returned.
                If Not brevhg Is Nothing And progsetting.brf = True Then
                    Dim frm As New Avisera
                    frm.brevhgcoll = brevhg
                    If progsetting.visaguide = True Then
                        frm.CurrentPanel = frm.Panel_Brev1
                        frm.StartPanel = frm.Panel_Brev1
                    Else
                        frm.CurrentPanel = frm.Panel_Brev
                        frm.StartPanel = frm.Panel_Brev
                    End If

                    frm.HelpProvider1.HelpNamespace = DalrorioMDI.HelpFileName
                    frm.ShowDialog()
                    frm = Nothing
                End If
            Else
                '########## vid ändring vara alla som ej bli kvitt lås =========================================================
                If progsetting.antalanvändare > 1 Then
                    ' When the edit is cancelled in a multi-user setup, the lock on the owner row
                    ' is cleared. The row is only touched if the current user holds that lock, so
                    ' other users' locks stay.
                    If Not progsetting.CurrentUser Is Nothing Then
                        sql = "SELECT * FROM Fastighetsägare WHERE [Fastighetsägare-ID] = " & curÄgare.ID & " AND" & _
                        " Låstav = " & progsetting.CurrentUser.ID & ";"
                        rs = New ADODB.Recordset
                        rs.Open(sql, connobj, 2, 3)

                        If Not rs.EOF Then
                            ' Zero in Låstav marks the row as unlocked.
                            rs.Fields("Låstav").Value = 0
                            rs.Update()
                        End If

                        rs.Close()
                    End If
                End If
            End If

        ElseIf ListView7.SelectedItems(0).Index = 1 Then
            '################################################################################
            ' vald post = aktuell fastighet
            '################################################################################

            skapaobj.ägcol = Database_ägarecoll
            skapaobj.usercoll = DalrorioMDI.Database_Usercol
            skapaobj.externcoll = Database_extkontcoll

            Dim lfntstyle As Font
            ' Keeps the list's own font as the base for the bold heading created below.
            lfntstyle = ListView1.Font

            Dim fasti As Fastighet
            ' As in the owner branch, the Tag must hold a Fastighet while row 1 is selected.
            fasti = Button10.Tag

            ' The owner ID is captured before editing so that a change of owner can be detected
            ' afterwards.
            Dim ägarid As Long = fasti.Ägare.ID

            ' ÄndraFastighet returns the edited property, or Nothing when nothing is to be saved,
            ' which skips the rest of this branch.
            fasti = skapaobj.ÄndraFastighet(fasti, connobj, progsetting.kst)

            If Not fasti Is Nothing Then
                If fasti.Save(connobj) Then
                    ListView7.Items(1).SubItems(1).Text = fasti.Nr & ", " & fasti.Namn
                    ' Clears the detail list before the property lines are added.
                    TömListView1()
                    ListView1.Items.Add("Nr: " & fasti.Nr)
                    ListView1.Items.Add("Beteckning: " & fasti.Namn)
                    Dim adrid As Integer
                    Dim adress As Fastighetsadress
                    ' Addresses are numbered from 1 because adrid starts at 0 and is incremented
                    ' before use. A property with two addresses gets Adress1/Postadress1 and
                    ' Adress2/Postadress2.
                    For Each adress In fasti.adresser
                        adrid += 1
                        ListView1.Items.Add("Adress" & adrid & ": " & adress.Adress)
                        ListView1.Items.Add("Postadress" & adrid & ": " & adress.Postnr & " " & adress.Ort)
                    Next

                    Dim ngt As ListViewItem = New ListViewItem("Ytor")
                    ' Derives a bold variant of the list font just for the "Ytor" heading, so the
                    ' area lines that follow keep the normal style.
                    lfntstyle = New Font(lfntstyle, FontStyle.Bold)
                    ngt.Font = lfntstyle
                    ListView1.Items.Add(ngt)

                    ' Sums rental-object sizes per category name for this property. The HAVING
                    ' clause restricts the grouped rows to this property's ID, and the result is
                    ' ordered by category name.
                    sql = "SELECT Hyresobjekt.[Fastighets-ID], Kategorier.KategoriNamn, Sum(Hyresobjekt.Storlek) AS SummaförStorlek"
                    sql &= " FROM Kategorier INNER JOIN Hyresobjekt ON Kategorier.[Kategori-ID] = Hyresobjekt.[Kategori-ID]"
                    sql &= " GROUP BY Hyresobjekt.[Fastighets-ID], Kategorier.KategoriNamn"
                    sql &= " HAVING (((Hyresobjekt.[Fastighets-ID])=" & fasti.ID & "))"
                    sql &= " ORDER BY Hyresobjekt.[Fastighets-ID], Kategorier.KategoriNamn;"
                    rs = New ADODB.Recordset
                    rs.Open(sql, connobj, 2, 3)

                    While Not rs.EOF
                        ' Two objects of one category measuring 50 and 70 give a single line with
                        ' that category name and "120 m²".
                        ListView1.Items.Add(rs.Fields("KategoriNamn").Value & ": " & rs.Fields("SummaförStorlek").Value & " m²")
                        rs.MoveNext()
                    End While
                    rs.Close()

                    If progsetting.mo_visaalla = False Then
                        FyllSelekteringsBox(False)
                        If Not ComboBoxEx1.SelectedItem Is Nothing Then
                            ' The selected combo entry supplies its fa value as the filter passed
                            ' to UppdateraObjektRad together with the marked rental object.
                            Dim ditem As cb_item = ComboBoxEx1.SelectedItem

                            ' Redraws the marked rental object's row. Neither outcome of the call
                            ' triggers further action here.
                            If UppdateraObjektRad(Markerathyresobjekt, ditem.fa) Then

                            Else

                            End If
                        End If
                    Else
                        ' With all objects shown, the row is redrawn without a filter.
                        If UppdateraObjektRad(Markerathyresobjekt, Nothing) Then

                        Else

                        End If
                    End If
                Else
                    MsgBox("Det gick inte spara fastigheten.", MsgBoxStyle.Exclamation, "Fel")
                End If

                '##############################################################################################################################
                ' har ägaren bytts??????
                '##############################################################################################################################

                If Not ägarid = fasti.Ägare.ID Then
                    ' This owner check runs whether or not the save succeeded, because it compares
                    ' the owner ID taken before the edit with the one now on the returned object.
                    MsgBox("Ni har bytt ägare på fastigheten." & nl & nl & "Var vänlig starta om dinafastigheter för att ändringen kan kontrolleras och läsas om.", MsgBoxStyle.Information, "Ägarförändring")
                End If
            End If

        ElseIf ListView7.SelectedItems(0).Index = 2 Then
            '################################################################################
            '  hyresobjekt
            '################################################################################
            Dim originalhyra As Double = 0
            ' The name and rent are captured before editing. The name decides whether a
            ' duplicate-name check is needed, and the rent decides whether the contract question
            ' is asked.
            Dim originalnamn As String = ""
            Dim curHO As hyresobjekt = Button10.Tag

            '############## kontrollerar att det inte finns en avtalsrad som är för detta hyresobjekt med hyran som ges.
            originalhyra = curHO.Hyra
            ' Categories come from the global collection unless the program uses per-owner charts
            ' of accounts, in which case the owner's own categories are offered.
            Dim kcoll As KategoriCollection = Database_kategorier

            If progsetting.egenkontoplan = True Then
                kcoll = curHO.Fastighet.Ägare.kategorier
            End If

            skapaobj.kodercoll = Database_koder
            skapaobj.avtcoll = DalrorioMDI.Database_avtalcoll

            originalnamn = curHO.Namn

            ' ÄndraHO returns the edited rental object, or Nothing when there is nothing to save.
            curHO = skapaobj.ÄndraHO(curHO, kcoll, Database_typer)

            If Not curHO Is Nothing Then

                '########## om ändring finns redan med samma namn ======================================================================
                If Not originalnamn = curHO.Namn Then
                    ' A renamed object is checked against every other rental object. Apostrophes
                    ' are doubled so the name stays a valid SQL string literal.
                    sql = "SELECT * FROM Hyresobjekt WHERE [Hyresobjekt-ID] <> " & curHO.HyresobjektID & " and Namn = '" & Replace(curHO.Namn, "'", "''") & "';"
                Else
                    ' With an unchanged name, a query that matches no row with this ID is used, so
                    ' the EOF test below leads to the save path.
                    sql = "SELECT * FROM Hyresobjekt WHERE [Hyresobjekt-ID] = -99;"
                End If

                rs = New ADODB.Recordset
                rs.Open(sql, connobj, 2, 3)

                ' A row here means another rental object already uses the new name. The edit is
                ' then abandoned instead of saved.
                If Not rs.EOF Then
                    rs.Close()
                    rs = New ADODB.Recordset
                    ' Before abandoning, the lock on this rental object's own row is released by
                    ' setting Låstav back to 0.
                    rs.Open("SELECT * FROM Hyresobjekt WHERE [Hyresobjekt-ID] = " & curHO.HyresobjektID & ";", connobj, 2, 3)
                    If Not rs.EOF Then
                        rs.Fields("Låstav").Value = 0
                        rs.Update()
                    End If
                    rs.Close()
                    rs = Nothing
                    MsgBox("Det finns ett hyresobjekt med detta namn." & nl & "Ni får välj ett annat." & nl & "Ingen ändring utfördes.", MsgBoxStyle.Critical, "Ändra hyresobjekt")
                    ' Reloads the object from the database, which discards the rejected in-memory
                    ' changes.
                    curHO.Refresh(connobj)
                Else
                    rs.Close()
                    rs = Nothing

                    ' Only after a successful save are the caption, the detail list and the
                    ' contract handling run.
                    If curHO.Save(connobj) Then
                        ListView7.Items(2).SubItems(1).Text = curHO.Namn & ", " & curHO.Typ.Namn
                        ListView1.Items.Clear()
                        ListView1.Items.Add("Namn: " & curHO.Namn)
                        ListView1.Items.Add("Kategori: " & curHO.Kategori.Namn)
                        ListView1.Items.Add("Typ: " & curHO.Typ.Namn)
                        ' The format shows whole numbers with digit grouping and no decimals. A
                        ' size of 1234.6 is shown rounded to 1235, with the culture's group
                        ' separator.
                        ListView1.Items.Add("Storlek: " & Format(curHO.Storlek, "##,##0") & " m²")
                        ListView1.Items.Add("Våning: " & curHO.Våning)
                        If curHO.harbalkong = True Then
                            ListView1.Items.Add("Balkong: Ja")
                        End If
                        If curHO.haraltan = True Then
                            ListView1.Items.Add("Altan: Ja")
                        End If
                        ListView1.Items.Add("Hyra: " & Format(curHO.Hyra, "##,##0") & " kr")
                        ListView1.Items.Add("Adress: " & curHO.Adress.Adress)
                        ListView1.Items.Add("Postadress: " & curHO.Adress.Postnr & " " & curHO.Adress.Ort)
                        ' "____-__-__" is the stored value for an open end date. A set end date is
                        ' shown, or else a start date that lies in the future.
                        If Not curHO.tom = "____-__-__" Then
                            ListView1.Items.Add("")
                            ListView1.Items.Add("Gäller t.o.m.: " & curHO.tom)
                        ElseIf curHO.From > DateTime.Now.ToShortDateString Then
                            ListView1.Items.Add("")
                            ListView1.Items.Add("Gäller fr.o.m.: " & curHO.From)
                        End If
                        ' For brf categories, only the share values whose period covers today are
                        ' listed. A share value with an open end date counts as still valid.
                        If curHO.Kategori.brf = True Then
                            For Each andelstal As brfandelstal In curHO.andelstalcoll
                                If andelstal.from <= Now.ToShortDateString And (andelstal.tom >= Now.ToShortDateString Or andelstal.tom = "____-__-__") Then
                                    ListView1.Items.Add("Andelstal: " & andelstal.tal)
                                End If
                            Next
                        End If
                        MsgBox("Hyresobjektets uppgifter är uppdaterade.", MsgBoxStyle.Information, "Klar")
                        Button10.Enabled = True  '### lägg för att hålla reda på vad som pågår i blocket uppe. 

                        If UppdateraObjektRad(curHO, Nothing) Then

                        Else

                        End If

                        ' The contract question is asked only if the rent differs from the value
                        ' captured before editing.
                        If Not originalhyra = curHO.Hyra Then
                            If MsgBox("Vill Ni att hyran på aktuellt avtal också skall ändras?" & nl & "Ändringen sker i så fall fr.o.m senast aviserade period.", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ändra avtal") = MsgBoxResult.Yes Then

                                ' id stays 0 when no contract is in force today. The row query
                                ' below then finds nothing, and the contract is left unchanged.
                                Dim id As Long = 0
                                Dim idrad As Long = 0

                                Dim avtdatums As New Avtalsdatum
                                Dim avtrad As Koder
                                Dim tille As tillägg
                                Dim ändraok As Boolean = True
                                Dim avtaltext As String = ""

                                ' Selects the contract for this object that covers today, either
                                ' with an end date on or after today or with an open end. Only the
                                ' first matching row is used.
                                sql = "SELECT Avtal.[Hyresobjekt-ID], Avtal.[Avtals-ID], Avtal.Fromdatum, Avtal.Tomdatum, Avtal.Text"
                                sql &= " FROM Avtal WHERE (((Avtal.[Hyresobjekt-ID]) = " & curHO.HyresobjektID & ") AND ((Avtal.Fromdatum)<='" & Now.ToShortDateString & "') AND ((Avtal.Tomdatum)>='" & Now.ToShortDateString & "'" & _
                                " Or (Avtal.Tomdatum)='____-__-__'));"
                                rs = New ADODB.Recordset
                                rs.Open(sql, connobj, 2, 3)

                                If Not rs.EOF Then
                                    id = rs.Fields("Avtals-ID").Value
                                    avtaltext = rs.Fields("text").Value
                                    ' The contract's dates come from the in-memory contract
                                    ' collection. AviFrom stays empty when LastAviDate returns an
                                    ' empty string, meaning no last-invoiced date is found.
                                    Dim aeah As cl_skapa.avtal = Database_avtalcoll.GetObjektFromID(id)

                                    avtdatums.AvtalFrom = aeah.From
                                    avtdatums.AvtalTom = aeah.Tom
                                    avtdatums.AviFrom = ""
                                    Dim df As New dffuncs
                                    ' The returned text is parsed into a Date and reformatted as a
                                    ' short date, so it compares in the same form as the row dates
                                    ' later on.
                                    Dim P As String = df.LastAviDate(id)
                                    If Not P = "" Then
                                        Dim oDate As Date = P
                                        avtdatums.AviFrom = oDate.ToShortDateString.ToString
                                    End If
                                End If
                                rs.Close()
                                rs = Nothing

                                ' Reads the contract row that is valid today. If several rows
                                ' match, only the first is used.
                                sql = "SELECT Avtalsrader.[Avtals-ID], Avtalsrader.Fromdatum, Avtalsrader.Tomdatum, Avtalsrader.[Avtalsrad-ID], Avtalsrader.Textpåavi, Avtalsrader.Belopp, Avtalsrader.Moms, Avtalsrader.Momssats, Avtalsrader.[Nytt-ID], Avtalsrader.[Avtalsrad-ID]"
                                sql &= " FROM Avtalsrader WHERE (((Avtalsrader.[Avtals-ID])=" & id & ") AND ((Avtalsrader.Fromdatum)<='" & Now.ToShortDateString & "') AND ((Avtalsrader.Tomdatum)>='" & Now.ToShortDateString & "' Or (Avtalsrader.Tomdatum)='____-__-__'));"
                                rs = New ADODB.Recordset
                                rs.Open(sql, connobj, 2, 3)
                                If Not rs.EOF Then
                                    idrad = rs.Fields("Avtalsrad-ID").Value
                                    ' A placeholder Koder with ID 0 and the contract text stands
                                    ' in as the code for the proposed row.
                                    avtrad = New Koder(avtaltext, "")
                                    avtrad.KodID = 0
                                    ' The row's VAT rate is carried over only when the row
                                    ' currently has VAT. Otherwise the proposed row gets rate 0.
                                    If rs.Fields("Moms").Value > 0 Then
                                        ' The proposal keeps the row's dates but uses the new rent
                                        ' as its amount.
                                        tille = New tillägg(avtrad, rs.Fields("Fromdatum").Value, rs.Fields("Tomdatum").Value, curHO.Hyra,
                                                            rs.Fields("Momssats").Value, "")
                                    Else
                                        tille = New tillägg(avtrad, rs.Fields("Fromdatum").Value, rs.Fields("Tomdatum").Value, curHO.Hyra,
                                                            0, "")
                                    End If
                                    tille.avitext = ""
                                    ' A NULL invoice text becomes an empty string instead of being
                                    ' assigned directly.
                                    If Not rs.Fields("Textpåavi").Value Is System.DBNull.Value Then
                                        tille.avitext = rs.Fields("Textpåavi").Value
                                    End If
                                    ' TillID and AvtalsID tie the proposal back to the stored row
                                    ' and contract, which the update queries below rely on.
                                    tille.TillID = idrad
                                    tille.AvtalsID = id

                                    ' A positive Nytt-ID means the row already has a follow-up
                                    ' row. An automatic rent change is then refused, because it
                                    ' would have to pick between the two rows.
                                    If Not rs.Fields("Nytt-ID").Value Is System.DBNull.Value Then
                                        If rs.Fields("Nytt-ID").Value > 0 Then
                                            MsgBox("Det finns både en aktuell avtalsrad och en ny avtalsrad och därför kan en hyresförändring inte ske automatiskt.", MsgBoxStyle.Exclamation, "Ändra hyra")
                                            ändraok = False
                                        End If
                                    End If
                                End If
                                rs.Close()
                                rs = Nothing

                                If ändraok = True Then
                                    If Not tille Is Nothing Then
                                        skapaobj.Conn = connobj
                                        skapaobj.progsetting = DalrorioMDI.progsetting
                                        ' Change_Debrad returns the edited row, or Nothing if the
                                        ' change is not to be applied, in which case neither the
                                        ' database nor the display is touched.
                                        Dim tille2 As tillägg = skapaobj.Change_Debrad(tille, avtdatums)
                                        If Not tille2 Is Nothing Then
                                            ' If nothing has been invoiced, or the last invoice
                                            ' date is not after the row's start, the existing row
                                            ' is simply rewritten with the new values.
                                            If avtdatums.AviFrom = "" Or avtdatums.AviFrom <= tille.From Then
                                                sql = "SELECT * FROM Avtalsrader WHERE [Avtalsrad-ID] = " & tille.TillID & ";"
                                                rs = New ADODB.Recordset
                                                rs.Open(sql, connobj, 2, 3)

                                                If Not rs.EOF Then
                                                    rs.Fields("Fromdatum").Value = tille2.From
                                                    rs.Fields("Tomdatum").Value = tille2.Tom
                                                    rs.Fields("Belopp").Value = tille2.Belopp
                                                    If tille2.Procent > 0 Then
                                                        ' VAT is rounded half up to whole units. At 25 %, an
                                                        ' amount of 8001 gives 2000.25 + 0.5, which
                                                        ' truncates to 2000, and 8002 gives 2000.5 + 0.5,
                                                        ' which is exactly 2001.
                                                        rs.Fields("Moms").Value = Fix((tille2.Procent / 100 * tille2.Belopp) + 0.5)
                                                    Else
                                                        rs.Fields("Moms").Value = 0
                                                    End If

                                                    rs.Fields("Textpåavi").Value = tille2.avitext
                                                    rs.Fields("Momssats").Value = tille2.Procent
                                                    ' The last-modified user defaults to 0 and becomes
                                                    ' the current user's ID when one is logged in.
                                                    rs.Fields("SenastÄndradAv").Value = 0
                                                    If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                                                        rs.Fields("SenastÄndradAv").Value = DalrorioMDI.progsetting.CurrentUser.ID
                                                    End If
                                                    rs.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                                                    rs.Update()
                                                End If
                                                rs.Close()
                                                rs = Nothing


                                            ElseIf avtdatums.AviFrom > tille.From Then
                                                ' Once invoicing has passed the row's start, the old
                                                ' row is kept for the invoiced period and closed,
                                                ' and the new values go into a new row.
                                                sql = "SELECT * FROM Avtalsrader WHERE [Avtalsrad-ID] = " & tille.TillID & ";"
                                                rs = New ADODB.Recordset
                                                rs.Open(sql, connobj, 2, 3)

                                                If Not rs.EOF Then
                                                    ' The old row ends the day before the new row
                                                    ' starts. A new start on the first of a month ends
                                                    ' the old row on the last day of the previous month.
                                                    Dim d3 As DateTime = CType(tille2.From, DateTime)
                                                    d3 = d3.AddDays(-1)
                                                    rs.Fields("Tomdatum").Value = d3.ToShortDateString.ToString
                                                    rs.Fields("SenastÄndradAv").Value = 0
                                                    If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                                                        rs.Fields("SenastÄndradAv").Value = DalrorioMDI.progsetting.CurrentUser.ID
                                                    End If
                                                    rs.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString

                                                    Dim rs2 As ADODB.Recordset
                                                    sql = "SELECT * FROM Avtalsrader;"
                                                    rs2 = New ADODB.Recordset
                                                    rs2.Open(sql, connobj, 2, 3)

                                                    ' The new row belongs to the same contract as the
                                                    ' old one and gets the dates, amount, VAT and text
                                                    ' from the edited proposal.
                                                    rs2.AddNew()
                                                    rs2.Fields("Avtals-ID").Value = rs.Fields("Avtals-ID").Value
                                                    rs2.Fields("Fromdatum").Value = tille2.From
                                                    rs2.Fields("Tomdatum").Value = tille2.Tom
                                                    rs2.Fields("Belopp").Value = tille2.Belopp
                                                    If tille2.Procent > 0 Then
                                                        rs2.Fields("Moms").Value = Fix((tille2.Procent / 100 * tille2.Belopp) + 0.5)
                                                    Else
                                                        rs2.Fields("Moms").Value = 0
                                                    End If

                                                    rs2.Fields("Textpåavi").Value = tille2.avitext
                                                    rs2.Fields("Momssats").Value = tille2.Procent
                                                    ' Nytt-ID 0 marks the new row as having no follow-up
                                                    ' yet, so a later rent change is not blocked by the
                                                    ' check above.
                                                    rs2.Fields("Nytt-ID").Value = 0
                                                    rs2.Fields("SkapadAv").Value = 0
                                                    If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                                                        rs2.Fields("SkapadAv").Value = DalrorioMDI.progsetting.CurrentUser.ID
                                                    End If
                                                    rs2.Fields("SkapadNär").Value = Now.ToString
                                                    rs2.Fields("SenastÄndradAv").Value = 0
                                                    If Not DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                                                        rs2.Fields("SenastÄndradAv").Value = DalrorioMDI.progsetting.CurrentUser.ID
                                                    End If
                                                    rs2.Fields("SenastÄndradNär").Value = Now.ToShortDateString & " " & Now.ToShortTimeString
                                                    rs2.Update()
                                                    ' The ID of the new row is read as the connection's last
                                                    ' identity after the update.
                                                    ' This links the old row to its follow-up. It is the
                                                    ' link that the Nytt-ID check above finds on a later
                                                    ' attempt.
                                                    rs.Fields("Nytt-ID").Value = connobj.Execute("SELECT @@IDENTITY").Fields(0).Value
                                                    ' The old row's end date and its Nytt-ID are written
                                                    ' together in this one update, after the new row
                                                    ' exists and has its identity.
                                                    rs.Update()

                                                    rs2.Close()
                                                    rs2 = Nothing

                                                End If
                                                rs.Close()
                                                rs = Nothing

                                            End If
                                            ' After either path, the contract is reloaded into
                                            ' memory and shown again, so the display reflects the
                                            ' rewritten or the split rows.
                                            DalrorioMDI.LäsAvtal(id)
                                            VisaAvtal(id)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' Releases the editor, whichever branch ran.
        skapaobj = Nothing
    End Sub
End Class
