' Fills three list views on the Skapa form: rental objects that fit a searcher's wishes
' (ListView7), every object that is free or becoming free (ListView8), and the stored wishes of
' chosen tenants (ListView16 or ListView6). The first two walk Database_hocoll and work out each
' object's availability text from its current and coming contracts in nearly the same way, while
' the third walks Database_Sökandecoll. progsetting.intresseportal picks where wishes come from:
' either a web string of ";"-separated "label:value" pairs or the typed fields of a sökande
' object. Visaresultat and VisaLO enable Button_Nästa only when their list ends with a match or a
' selection.
Imports cl_skapa

Partial Public Class Skapa
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds ListView7 from Database_hocoll, keeping objects that are free or becoming free and
    ''' that fit the wishes held in the form's sökho. At the end it shows a message if nothing
    ''' matched, or enables Button_Nästa if something did.
    ''' </summary>
    Public Sub Visaresultat(ByVal sökhg As hyresgäst)
        Dim intressefält As intressefält
        Dim temp() As String
        Dim str As String = Date.Now.ToShortDateString

        Dim lista As New ArrayList
        Dim passar As Boolean

        Dim conn As ADODB.Connection = connobj

        Dim lastavtal As avtal
        Dim t As New Class1

        Dim item As ListViewItem
        ListView7.Items.Clear()
        Button_Nästa.Enabled = False

        ' In portal mode the wish string of sökho is split at ";" into intressefält entries. For
        ' example, "Min storlek:40;Rum/Typ:1 rok" gives two entries, and each is split into label
        ' and value in the loop below.
        If progsetting.intresseportal Then
            Dim söknd As sökande = sökho
            Dim str4 As String() = söknd.webönskemål.Split(";"c)
            For Each temp1 As String In str4
                intressefält = New intressefält
                intressefält.label = temp1
                lista.Add(intressefält)
            Next
        End If

        ' Each object is handled inside its own Try with an empty Catch. Any exception while
        ' building or filtering one object drops only that object, and the loop goes on with the
        ' next.
        For Each loho As hyresobjekt In Database_hocoll
            lastavtal = Nothing
            Try

                ' The portal branch is taken only when sökho has a wish string. With an empty
                ' string, the typed fields of sökho are used even in portal mode.
                If progsetting.intresseportal And sökho.webönskemål <> "" Then
                    item = New ListViewItem(loho.Namn)
                    item.SubItems.Add(loho.Typ.Namn)
                    item.Tag = loho

                    ' An object with a current contract is listed only when that contract has a
                    ' real end date (not the "____-__-__" placeholder), is terminated, and has no
                    ' coming contract after it. The text then gives the day after Tom, and the
                    ' next column gives the contract's first tenant.
                    If loho.nuvarandeavtal IsNot Nothing Then
                        lastavtal = loho.nuvarandeavtal
                        If lastavtal.Tom <> "____-__-__" Then
                            If lastavtal.Uppsagt Then
                                If loho.kommandeavtal.Count = 0 Then
                                    item.SubItems.Add("Ledigt fr.o.m. " & DateAdd("d", 1, lastavtal.Tom))
                                    item.SubItems.Add(lastavtal.Hyresgäster(0).Namn)
                                Else
                                    item = Nothing
                                End If
                            Else
                                item = Nothing
                            End If
                        Else
                            item = Nothing
                        End If
                    ElseIf loho.kommandeavtal.Count > 0 Then
                        lastavtal = loho.kommandeavtal(0)
                        item.SubItems.Add("Ledigt t.o.m. " & DateAdd("d", -1, lastavtal.From))
                        item.SubItems.Add(lastavtal.Hyresgäster(0).Namn)
                    Else
                        ' With no contract at all, the row says plain "Ledigt" and gets no tenant
                        ' column.
                        item.SubItems.Add("Ledigt")
                    End If

                    ' A Nothing item means the object is occupied. Otherwise every wish must pass:
                    ' a failing wish sets passar to False and leaves the loop, except Garage and
                    ' P-plats, which clear passar without leaving.
                    If item IsNot Nothing Then
                        passar = True
                        For Each intressefält In lista
                            ' Each wish is a "label:value" pair, split at its first ":" only, so a
                            ' value that itself contains ":" is kept whole.
                            temp = intressefält.label.Split(New Char() {":"c}, 2)
                            ' Önskemål names a category. A name that GetObjektFromNamn does not
                            ' resolve filters nothing.
                            If temp(0) = "Önskemål" Then
                                Dim kat1 As Kategori = DalrorioMDI.Database_kategorier.GetObjektFromNamn(temp(1))
                                If kat1 IsNot Nothing Then
                                    If loho.Kategori.KategoriID <> kat1.KategoriID Then
                                        passar = False
                                        Exit For
                                    End If
                                End If
                            ElseIf temp(0) = "Min storlek" Then
                                ' A minimum of zero or less disables the test. A value CDbl cannot
                                ' convert throws, and the empty Catch lets the object pass this
                                ' test.
                                Try
                                    If (loho.Storlek < CDbl(temp(1)) And CDbl(temp(1)) > 0) Then
                                        passar = False
                                        Exit For
                                    End If
                                Catch ex As Exception

                                End Try
                            ElseIf temp(0) = "Max månadshyra" Then
                                Try
                                    ' Hyra is compared with the monthly maximum times 12, so a
                                    ' maximum of 5000 rejects objects whose Hyra is above 60000.
                                    ' Zero or less disables the test, and a value that cannot be
                                    ' converted is ignored.
                                    If (loho.Hyra > (CDbl(temp(1)) * 12) And CDbl(temp(1)) > 0) Then
                                        passar = False
                                        Exit For
                                    End If
                                Catch ex As Exception

                                End Try
                            ElseIf temp(0) = "Rum/Typ" Then
                                ' The value is a comma list of type names that must contain
                                ' loho.Typ.Namn exactly, with case counting. Parts are not
                                ' trimmed, so a space after a comma becomes part of the next name.
                                ' An empty value filters nothing.
                                Dim tstr As String() = temp(1).Split(","c)
                                If temp(1) <> "" Then
                                    Dim ok As Boolean = False
                                    For Each s As String In tstr
                                        If s = loho.Typ.Namn Then
                                            ok = True
                                            Exit For
                                        End If
                                    Next
                                    If ok = False Then
                                        passar = False
                                        Exit For
                                    End If
                                End If
                            ElseIf temp(0) = "Område" Or temp(0) = "Kö" Then
                                'se om hyresobjektets område_id ligger rätt
                                Dim str2 As String = ""
                                Dim rs2 As ADODB.Recordset
                                Dim områdesnamn As String = ""
                                Dim områdeok As Boolean = False

                                ' Objects whose property has no area, and wishes with an empty
                                ' value, pass this test unchanged.
                                If temp(1) <> "" And loho.Fastighet.område IsNot Nothing Then
                                    områdesnamn = loho.Fastighet.område.Namn
                                    Dim tstr As String() = temp(1).Split(","c)
                                    If tstr.Length > 0 Then
                                        områdeok = False
                                        ' Each wanted name is first compared exactly with the
                                        ' object's own area name. It is then compared, ignoring
                                        ' case, with each parent area found by climbing the
                                        ' hierarchy in the database.
                                        For Each s As String In tstr
                                            områdesnamn = loho.Fastighet.område.Namn
                                            If s = områdesnamn Then
                                                områdeok = True
                                                Exit For
                                            End If
                                            ' Each pass looks up the current area name in Område
                                            ' and finds its parent through Områdestruktur, where
                                            ' Område-ID2 is the child and Område-ID1 the parent.
                                            ' The climb stops when no row or no parent is found.
                                            ' For example, if the object lies in A under B under
                                            ' C, the wish "c" matches on the second pass.
                                            Do
                                                'ta reda på vilket det får ligga under
                                                str2 = "SELECT Område.[Område-ID], Område.Namn, Områdestruktur.[Område-ID1], Område_1.Namn AS Omrnamn"
                                                str2 = str2 & " FROM (Område LEFT JOIN Områdestruktur ON Område.[Område-ID] = Områdestruktur.[Område-ID2]) LEFT JOIN Område AS Område_1 ON Områdestruktur.[Område-ID1] = Område_1.[Område-ID]"
                                                ' Apostrophes in the name are doubled so the name
                                                ' stays inside the SQL string literal.
                                                str2 = str2 & " WHERE (((Område.Namn)='" & Replace(områdesnamn, "'", "''") & "'));"
                                                rs2 = New ADODB.Recordset
                                                rs2.Open(str2, connobj, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                                                If Not rs2.EOF Then
                                                    If rs2.Fields("Område-ID1").Value IsNot DBNull.Value Then
                                                        områdesnamn = CStr(rs2.Fields("Omrnamn").Value)
                                                        If s.ToUpper = områdesnamn.ToUpper Then
                                                            rs2.Close()
                                                            rs2 = Nothing
                                                            områdeok = True
                                                            ' This Exit For leaves the loop over wanted names,
                                                            ' not only the Do loop, after closing the recordset.
                                                            Exit For
                                                        End If
                                                    Else
                                                        rs2.Close()
                                                        rs2 = Nothing
                                                        Exit Do
                                                    End If
                                                Else
                                                    rs2.Close()
                                                    rs2 = Nothing
                                                    Exit Do
                                                End If
                                                ' The recordset of this step is closed before the
                                                ' loop climbs on with the parent's name.
                                                rs2.Close()
                                                rs2 = Nothing
                                            Loop
                                        Next
                                        ' Neither the object's area nor any of its ancestors
                                        ' matched a wanted name.
                                        If områdeok = False Then
                                            passar = False
                                            Exit For
                                        End If
                                    End If

                                End If
                            End If

                            ' These wishes apply only to objects whose category has exactly that
                            ' name. A value of "0", "Nej" or "False" rejects the object, and any
                            ' other value leaves passar unchanged.
                            If temp(0) = "Garage" And loho.Kategori.Namn = "Garage" Then
                                If temp(1) = "0" Or temp(1) = "Nej" Or temp(1) = "False" Then
                                    passar = False
                                End If
                            ElseIf temp(0) = "P-plats" And loho.Kategori.Namn = "P-plats" Then
                                If temp(1) = "0" Or temp(1) = "Nej" Or temp(1) = "False" Then
                                    passar = False
                                End If
                            End If

                        Next

                        ' An item is added only if passar survived every wish in the list.
                        If passar Then ListView7.Items.Add(item)

                    End If


                Else
                    'bara visa de som passar
                    item = New ListViewItem(loho.Namn)
                    item.SubItems.Add(loho.Typ.Namn)
                    item.Tag = loho

                    ' The availability rules are the same as in the portal branch above.
                    If loho.nuvarandeavtal IsNot Nothing Then
                        lastavtal = loho.nuvarandeavtal
                        If lastavtal.Tom <> "____-__-__" Then
                            If lastavtal.Uppsagt Then
                                If loho.kommandeavtal.Count = 0 Then
                                    item.SubItems.Add("Ledigt fr.o.m. " & DateAdd("d", 1, lastavtal.Tom))
                                    item.SubItems.Add(lastavtal.Hyresgäster(0).Namn)
                                Else
                                    item = Nothing
                                End If
                            Else
                                item = Nothing
                            End If
                        Else
                            item = Nothing
                        End If
                    ElseIf loho.kommandeavtal.Count > 0 Then
                        lastavtal = loho.kommandeavtal(0)
                        item.SubItems.Add("Ledigt t.o.m. " & DateAdd("d", -1, lastavtal.From))
                        item.SubItems.Add(lastavtal.Hyresgäster(0).Namn)
                    Else
                        item.SubItems.Add("Ledigt")
                    End If

                    If item IsNot Nothing Then

                        passar = True

                        ' In typed-wish matching, the category must match by id. Maximum rent and
                        ' minimum size follow the same rules as the portal branch: rent is
                        ' compared with the monthly maximum times 12, and zero disables a test.
                        If loho.Kategori.KategoriID <> sökho.kategori.KategoriID Then
                            passar = False
                        ElseIf (loho.Hyra > (sökho.maxhyra * 12) And sökho.maxhyra > 0) Then
                            passar = False
                        ElseIf (loho.Storlek < sökho.minstorlek And sökho.minstorlek > 0) Then
                            passar = False
                        End If
                        If passar Then
                            'få se om typen stämmer
                            passar = False
                            ' The object's type must appear in sökho.typcoll, so an empty typcoll
                            ' rejects every object.
                            For Each ty As Typ In sökho.typcoll
                                If ty.TypID = loho.Typ.TypID Then
                                    passar = True
                                    Exit For
                                End If
                            Next
                        End If
                        If passar Then
                            'få se om områdesid stämmer
                            If sökho.område IsNot Nothing Then
                                If sökho.område.Id > 0 Then
                                    'hämta hyresobjektets område
                                    If loho.Fastighet.område IsNot Nothing Then
                                        passar = False
                                        If loho.Fastighet.område.Id = sökho.område.Id Then
                                            passar = True
                                        Else
                                            'se om underområde finns 
                                            For Each o As område In sökho.område.bestårav

                                                If o.Id = loho.Fastighet.område.Id Then
                                                    passar = True
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        If passar Then
                            ListView7.Items.Add(item)
                        End If
                    End If

                End If

            Catch ex As Exception

            End Try

        Next

        ' A message box reports an empty result. Otherwise Button_Nästa is enabled so the user can
        ' go on with the listed objects.
        If ListView7.Items.Count = 0 Then
            MsgBox("Hittade inga matchande objekt på det önskemålet.", MsgBoxStyle.Exclamation, "Sökning misslyckades")
        Else
            Button_Nästa.Enabled = True
        End If


    End Sub


    ''' <summary>
    ''' Lists every free or becoming-free object in ListView8 without any wish filter, then
    ''' reselects AktivtObjekt. There is no Try here, so an exception from one object leaves the
    ''' whole method.
    ''' </summary>
    Public Sub VisaLO()
        Dim str As String = Date.Now.ToShortDateString

        Dim conn As ADODB.Connection = connobj

        Dim lastavtal As avtal
        Dim t As New Class1
        Dim item As ListViewItem

        ' The four headers match the columns rows can fill: name, type, availability text and
        ' tenant. A plain "Ledigt" or "Börjar gälla" row fills only the first three.
        Kolumner(ListView8, "Hyresobjekt", "Typ", "Ledigt", "Hyresgäst")
        ListView8.Items.Clear()

        For Each loho As hyresobjekt In Database_hocoll
            lastavtal = Nothing
            item = New ListViewItem(loho.Namn)
            item.SubItems.Add(loho.Typ.Namn)
            item.Tag = loho

            If loho.nuvarandeavtal IsNot Nothing Then
                lastavtal = loho.nuvarandeavtal
                If lastavtal.Tom <> "____-__-__" Then
                    If lastavtal.Uppsagt Then
                        If loho.kommandeavtal.Count = 0 Then
                            ' Unlike Visaresultat, if the object itself has an end date in
                            ' loho.tom, the row states when the object ceases instead of when it
                            ' becomes free.
                            If loho.tom <> "____-__-__" Then
                                item.SubItems.Add("Upphör gälla t.o.m. " & loho.tom)
                            Else
                                item.SubItems.Add("Ledigt fr.o.m. " & DateAdd("d", 1, lastavtal.Tom))
                            End If

                            item.SubItems.Add(lastavtal.Hyresgäster(0).Namn)
                        Else
                            item = Nothing
                        End If
                    Else
                        item = Nothing
                    End If
                Else
                    item = Nothing
                End If
            ElseIf loho.kommandeavtal.Count > 0 Then
                lastavtal = loho.kommandeavtal(0)
                item.SubItems.Add("Ledigt t.o.m. " & DateAdd("d", -1, lastavtal.From))
                item.SubItems.Add(lastavtal.Hyresgäster(0).Namn)
            Else
                ' With no contracts, loho.From is compared with today's date written as a
                ' short-date string. A later start shows "Börjar gälla" with that date.
                If loho.From > (DateTime.Now.ToShortDateString.ToString) Then
                    'vilket datum börjar gälla?
                    item.SubItems.Add("Börjar gälla " & loho.From)
                Else
                    item.SubItems.Add("Ledigt")
                End If

            End If

            If item IsNot Nothing Then
                ListView8.Items.Add(item)
            End If
        Next

        ' This loho is the form-level member, not the loop variable. It is cleared, then set to
        ' the reselected object, so it stays Nothing when AktivtObjekt is not in the list.
        loho = Nothing
        Button_Nästa.Enabled = False

        'markera det hyresobjekt som är valt
        If AktivtObjekt IsNot Nothing Then
            ' Rows are matched by HyresobjektID rather than by reference. The first match is
            ' selected and scrolled into view, and it enables Button_Nästa.
            For Each item In ListView8.Items
                If CType(item.Tag, hyresobjekt).HyresobjektID = AktivtObjekt.HyresobjektID Then
                    item.Selected = True
                    item.EnsureVisible()
                    loho = CType(item.Tag, hyresobjekt)
                    Button_Nästa.Enabled = True
                    Exit For
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Shows the wishes of each sökande in Database_Sökandecoll whose tenant id matches an entry in
    ''' sökcoll. Portal mode fills ListView16 from the web string, and typed mode fills ListView6.
    ''' When no row results, a new wish may be created through Class1 and the lists redrawn. The
    ''' three wish panels are disabled at the start.
    ''' </summary>
    Public Sub Visaönskemålen(ByVal sökcoll As Collection, Optional ByVal aktion As String = "")
        Dim item As ListViewItem
        Dim intressestr As String()
        Dim str As String()
        Dim fælt As Integer = 0
        Dim hittat As Boolean = False

        ListView6.Items.Clear()
        ListView16.Items.Clear()

        Panel_KÖ_Läggtillönskemål.Enabled = False
        Panel_KÖ_Ändraönskemål.Enabled = False
        Panel_KÖ_Tabortönskemål.Enabled = False
        If progsetting.intresseportal Then
            Me.Cursor = Cursors.WaitCursor
            LäsSökande()
            Me.Cursor = Cursors.Default

            For Each sökande2 As sökande In Database_Sökandecoll
                ' The loops are nested, so a stored sökande whose tenant matches two entries in
                ' sökcoll gets two rows.
                For Each sökande As sökande In sökcoll
                    If sökande2.hyresgäst.HyresgästID = sökande.hyresgäst.HyresgästID Then
                        item = ListView16.Items.Add(sökande2.inlagd)
                        ' A blank subitem is added for every column after the first, so
                        ' SubItems(fælt) exists for any column index found below.
                        For i As Integer = 1 To ListView16.Columns.Count - 1
                            item.SubItems.Add("")
                        Next
                        item.Tag = sökande2
                        If sökande2.webönskemål <> "" Then
                            intressestr = sökande2.webönskemål.Split(";"c)
                            For Each str2 As String In intressestr
                                ' Each pair is split at its first ":" only, as in Visaresultat.
                                str = str2.Split(New Char() {":"c}, 2)
                                fælt = 0
                                hittat = False
                                ' fælt ends as the index of the column whose header equals the
                                ' label, ignoring case. For example, a match on the third column
                                ' gives fælt 2. Labels with no matching column are skipped.
                                For Each column As ColumnHeader In ListView16.Columns
                                    If column.Text.ToUpper = str(0).ToUpper Then
                                        hittat = True
                                        Exit For
                                    End If
                                    fælt = fælt + 1
                                Next
                                If hittat Then
                                    ' A pair without ":" has no str(1). The resulting exception is
                                    ' swallowed, and the cell stays blank.
                                    Try
                                        ' For these yes/no fields, "0" and "Nej" show Nej, while
                                        ' "-1" (Visual Basic's numeric True) and "Ja" show Ja. Any
                                        ' other value leaves the cell blank.
                                        If str(0) = "Hiss" Or str(0) = "Altan" Or str(0) = "Balkong" Or str(0) = "Husdjur" Or str(0) = "Rökare" Then
                                            If str(1) = "0" Then
                                                item.SubItems(fælt).Text = "Nej"
                                            ElseIf str(1) = "-1" Then
                                                item.SubItems(fælt).Text = "Ja"
                                            ElseIf str(1) = "Ja" Then
                                                item.SubItems(fælt).Text = "Ja"
                                            ElseIf str(1) = "Nej" Then
                                                item.SubItems(fælt).Text = "Nej"
                                            End If
                                        Else
                                            item.SubItems(fælt).Text = str(1)
                                        End If


                                    Catch ex As Exception

                                    End Try
                                End If
                            Next

                        End If

                    End If
                Next
            Next
            ' When no row was found and önskemålhg is set, Class1 receives the settings,
            ' connection, type and area collections before LäggtillWebÖnskemål is called. A
            ' non-Nothing result is appended to önskemålhgster (created on first use), this method
            ' runs again with that collection, and VisaSökande refreshes using the MaxBox3 text.
            If ListView16.Items.Count = 0 And önskemålhg IsNot Nothing Then
                'hyresgästen existerar inte - lägg till förfrågan
                Dim t As New Class1
                t.progsetting = progsetting
                t.Conn = connobj
                t.typcoll = DalrorioMDI.Database_typer
                t.omrcoll = Database_Områdescoll
                Dim söknd As sökande = t.LäggtillWebÖnskemål(önskemålhg)
                If söknd IsNot Nothing Then
                    If önskemålhgster Is Nothing Then önskemålhgster = New Collection
                    önskemålhgster.Add(söknd)
                    Visaönskemålen(önskemålhgster, "")
                    VisaSökande(Nothing, MaxBox3.Text.Trim)
                End If
                t = Nothing
            End If

            Button_Tillbaka.Enabled = True
            ' Columns are resized only after every cell is filled, so widths fit the final
            ' content.
            ListView16.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        Else
            'gå igenom databasen. Visa det som finns
            LäsSökande()


            ' In typed mode, each row shows the category name, maxhyra, minstorlek and the joined
            ' type names of a matching sökande.
            For Each sökande2 As sökande In Database_Sökandecoll
                For Each sökande As sökande In sökcoll
                    If sökande2.hyresgäst.HyresgästID = sökande.hyresgäst.HyresgästID Then
                        item = ListView6.Items.Add(sökande2.kategori.Namn)
                        item.Tag = sökande2
                        item.SubItems.Add(CStr(sökande2.maxhyra))
                        item.SubItems.Add(CStr(sökande2.minstorlek))

                        Dim typstr As String = ""
                        For Each typ As Typ In sökande2.typcoll
                            typstr = typstr & typ.Namn & ", "
                        Next
                        ' The trailing ", " is removed: types A and B build "A, B, " and end as
                        ' "A, B". A sökande with no types gets an empty cell.
                        If typstr.Length > 0 Then typstr = typstr.Substring(0, typstr.Length - 2)
                        item.SubItems.Add(typstr)
                    End If
                Next
            Next

            ' With no rows, a new wish is requested unless aktion is "DEL". A returned sökande is
            ' shown through Visaönskemål for önskemålhg after rereading. Otherwise Button_Nästa is
            ' turned off and Button_Tillbaka on.
            If ListView6.Items.Count = 0 Then
                If aktion <> "DEL" Then
                    Dim t As New Class1
                    t.progsetting = progsetting
                    t.Conn = connobj
                    Dim söknd As sökande = t.LäggtillÖnskemål(önskemålhg, DalrorioMDI.Database_typer, DalrorioMDI.Database_kategorier, Database_Områdescoll)
                    If söknd IsNot Nothing Then
                        LäsSökande()
                        Visaönskemål(önskemålhg, "")
                        VisaSökande(Nothing, MaxBox3.Text.Trim)
                    Else
                        If ListView6.Items.Count = 0 Then
                            Button_Nästa.Enabled = False
                            Button_Tillbaka.Enabled = True
                        End If
                    End If
                    t = Nothing
                Else
                    Button_Nästa.Enabled = False
                    Button_Tillbaka.Enabled = True
                End If
            Else
                Button_Tillbaka.Enabled = True
            End If
        End If


    End Sub


End Class
