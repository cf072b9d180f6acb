' Refreshes the grid rows in Grid1 that show a given rental object or property after that data has
' changed. For a rental object, every row from row 2 on whose first-column tag names the object is
' rewritten. One fixed company setting rewrites a fixed set of columns. Any other setting fills
' the columns that the MOfält table lists for the current user, using rent, index, supplement and
' VAT amounts worked out from the object's current agreement, plus database lookups. A property
' updates the first row tagged with its ID, and the form cursor is then set back to the default
' before the result is returned.
Imports System.Windows.Forms.Application
Imports ADODB

Partial Public Class frm_minaobjekt
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Refreshes every grid row whose first-column tag refers to the given rental object, then the
    ''' row tagged for the given property. Either argument may be Nothing, and that part is skipped.
    ''' Returns True only when the fixed-layout branch or the property branch updated a row. The
    ''' user-chosen column branch never sets retval.
    ''' </summary>
    Function UppdateraObjektRad(ByVal ho As cl_skapa.hyresobjekt, ByVal fast As cl_skapa.Fastighet) As Boolean
        ' Starts False, so a call where both arguments are Nothing, or where no row matches,
        ' returns False.
        Dim retval As Boolean = False

        ' Assigned only in the fixed-layout branch for "A…,H…" tags, by looking up the agreement
        ' ID that sits between the leading letter and the comma.
        Dim avt As cl_skapa.avtal
        ' One row index serves both the rental-object scan and the property scan. The second loop
        ' sets it again from 2, so nothing carries over between the two parts.
        Dim i As Int32
        ' Set for each matching row from the first comma in its tag, before the layout branch is
        ' chosen.
        Dim pos As Int32
        Dim textstr As String
        ' Column counter for the configurable layout. It is set back to 1 for each matching row,
        ' so each row is filled from column 1 again.
        Dim n As Integer
        Dim rs As ADODB.Recordset
        ' Holds the Belopp of the agreement row chosen below. The "Hyra/år" column shows it plus
        ' the index as a yearly figure, and the monthly columns divide it by the agreement's
        ' månader.
        Dim hyra As Double

        ' Index amount from the index calculator. It is added to the rent in every rent column and
        ' to the VAT when positive.
        Dim indexbelopp As Double
        ' Supplement total returned by Summeratillägg. It appears in "Tillägg/månad" and in the
        ' three total columns.
        Dim göttillägg As Double
        ' VAT accumulator. Rent, index and supplement VAT are all added with +=, which is why it
        ' is set back to 0 for each matching row before any additions.
        Dim momsbelopp As Double
        Dim text As String
        ' Today's short date as text. It is used in the agreement-row test and in the
        ' overdue-invoice queries.
        Dim quest As String
        Dim hyr As cl_skapa.hyresgäst
        ' Tenant names are built up here as a comma-separated list.
        Dim hyresg As String
        ' Despite its name, this holds each tenant's Namn before it is appended to hyresg.
        Dim telnr As String
        ' Recordset for per-field lookups. Each field branch opens it, reads at most one row and
        ' closes it before the next field.
        Dim rs2 As ADODB.Recordset
        ' Result text for the two address fields. Each of those branches sets it to "" first, so
        ' an earlier field's value is never shown.
        Dim textstring As String

        Dim avid As Integer
        ' Created again for each matching row and given the shared connection before its sum
        ' method is called.
        Dim tillägg As cl_skapa.Class1
        ' Receives the supplement VAT through the Summeratillägg call.
        Dim tillaggsbelopp As Double

        ' The rental-object part runs first and the property part after it. A call may pass both
        ' arguments, and both parts then run.
        If ho IsNot Nothing Then
            ' Rows 0 and 1 are never examined. The search starts at row 2.
            For i = 2 To Grid1.Rows - 1
                ' For ID 12, this matches "H12" and "A57,H12" but not "H120" or "A57,H120", since
                ' ",H12" must be the whole end of the tag.
                If Grid1.Cell(i, 1).Tag = "H" & ho.HyresobjektID OrElse Grid1.Cell(i, 1).Tag.EndsWith(",H" & ho.HyresobjektID) Then
                    ' pos is -1 for a plain "H<id>" tag. It is used only in the branch where the
                    ' tag contains a comma.
                    pos = Grid1.Cell(i, 1).Tag.IndexOf(",")
                    ' Set back for each matching row. Only the fixed-layout agreement path reads
                    ' it.
                    textstr = ""
                    ' For this one company setting, the row keeps a fixed column layout and only
                    ' some columns are rewritten. Every other setting fills the columns chosen in
                    ' MOfält.
                    If DalrorioMDI.progsetting.company = "Exempelkund AB123" Then
                        ' A plain "H<id>" row gets the fixed columns 1, 3, 4, 6, 7 and 9. Column 5
                        ' is written only by the agreement path below.
                        If Grid1.Cell(i, 1).Tag = "H" & ho.HyresobjektID Then
                            Grid1.Cell(i, 1).Text = ho.Namn
                            ' Size is shown with two decimals. Elsewhere, the configurable
                            ' "Storlek" field shows it unformatted.
                            Grid1.Cell(i, 3).Text = Format(ho.Storlek, "##,##0.00")
                            Grid1.Cell(i, 4).Text = ho.Kategori.Namn
                            Grid1.Cell(i, 6).Text = ho.Typ.Namn
                            ' Column 7 is the unit's yearly rent divided by 12, and column 9 that
                            ' monthly amount per m². Fix(x + 0.5) rounds half up for positive
                            ' amounts, so 12 006 / 12 = 1 000.5 becomes 1 001.
                            Grid1.Cell(i, 7).Text = Format(Fix(ho.Hyra / 12 + 0.5), "##,##0.00") & " kr"
                            ' Column 9 divides the already rounded monthly figure from column 7 by
                            ' the size, so the value is rounded twice. A yearly rent of 120 000 on
                            ' 80 m² gives 10 000 per month and 125 per m².
                            Grid1.Cell(i, 9).Text = Format(Fix(Fix(ho.Hyra / 12 + 0.5) / ho.Storlek + 0.5), "##,##0.00") & " kr"
                            ' This is the first of the two places in the rental-object part that
                            ' set the return value.
                            retval = True
                            ' In the fixed layout, the scan stops at the first row that is
                            ' updated, so any later row with the same tag keeps its old text.
                            Exit For
                        Else
                            ' The ",H" part can never start at index 0 in an "A…" tag, so > 0 is
                            ' enough here.
                            If Grid1.Cell(i, 1).Tag.IndexOf(",H" & ho.HyresobjektID) > 0 Then
                                ' Takes everything after the first comma. For "A57,H12" that is
                                ' "H12", which the next test compares with the whole expected tag.
                                textstr = Grid1.Cell(i, 1).Tag.Substring(pos + 1, Grid1.Cell(i, 1).Tag.Length - (pos + 1))
                                ' An exact match on the part after the comma keeps "H12" from
                                ' being taken for "H1".
                                If textstr = "H" & ho.HyresobjektID Then
                                    ' Skips the leading "A" and stops before the comma. For
                                    ' "A57,H12", pos = 3, so Substring(1, 2) gives "57".
                                    avt = DalrorioMDI.Database_avtalcoll.GetObjektFromID(Grid1.Cell(i, 1).Tag.Substring(1, pos - 1))
                                    ' The agreement row gets the same fixed columns as a plain
                                    ' row, plus column 5 from the agreement found for the tag.
                                    Grid1.Cell(i, 1).Text = ho.Namn
                                    Grid1.Cell(i, 3).Text = Format(ho.Storlek, "##,##0.00")
                                    Grid1.Cell(i, 4).Text = ho.Kategori.Namn
                                    ' Column 5 is read from the agreement looked up through the
                                    ' tag, not from ho.nuvarandeavtal.
                                    Grid1.Cell(i, 5).Text = avt.verksamhet.namn
                                    ' Type name goes in column 6, as for plain rows.
                                    Grid1.Cell(i, 6).Text = ho.Typ.Namn
                                    ' Column 7 uses the same half-up monthly rounding as for plain
                                    ' rows.
                                    Grid1.Cell(i, 7).Text = Format(Fix(ho.Hyra / 12 + 0.5), "##,##0.00") & " kr"
                                    ' Column 9 is again derived from the rounded monthly value.
                                    Grid1.Cell(i, 9).Text = Format(Fix(Fix(ho.Hyra / 12 + 0.5) / ho.Storlek + 0.5), "##,##0.00") & " kr"
                                    ' Marks the row as updated, so the method returns True.
                                    retval = True
                                    ' Stops the scan after this agreement row, as the plain-row
                                    ' path does.
                                    Exit For
                                End If
                            End If
                        End If
                    Else
                        ' Grid columns are numbered from 1. Each visible field takes the next
                        ' column in Sortering order.
                        n = 1
                        ' The configurable branch has no Exit For, so every row whose tag matches
                        ' the object is refreshed, not just the first.
                        hyra = 0
                        ' A new index calculator is created for each matching row. It gets its
                        ' settings and connection a few lines below.
                        Dim cyvovel As New cyvovel.Class1
                        ' Also reused below to build each SQL string, so it never holds more than
                        ' the query being prepared.
                        text = ""
                        ' Today's short date is compared as text with the Tom dates and with
                        ' "____-__-__". This gives date order only when the short date format is
                        ' year first.
                        quest = Now.ToShortDateString()
                        avid = 0
                        textstring = ""

                        ' Amounts are set to zero before they are worked out again from the
                        ' current agreement for this row.
                        indexbelopp = 0
                        hyra = 0
                        göttillägg = 0
                        ' Must be zero before the += additions below. Otherwise VAT from an
                        ' earlier matching row would be counted twice.
                        momsbelopp = 0

                        ' The index calculator needs the settings and the connection before
                        ' Räknauttillägg is called.
                        cyvovel.progsettings = DalrorioMDI.progsetting
                        ' Both assignments must come before Räknauttillägg, which is only called
                        ' when an index exists.
                        cyvovel.conn = DalrorioMDI.connobj
                        ' With no current agreement, no amounts are computed. The rent, index and
                        ' VAT figures stay 0, and fields that need månader show an empty cell.
                        If ho.nuvarandeavtal IsNot Nothing Then
                            ' Räknauttillägg is called with the agreement's index and an empty
                            ' second argument.
                            If ho.nuvarandeavtal.index IsNot Nothing Then
                                ' Without an index on the current agreement, indexbelopp stays 0
                                ' and adds nothing to rent, VAT or totals.
                                indexbelopp = cyvovel.Räknauttillägg(ho.nuvarandeavtal.index, "")
                            End If
                            ' Loop variable for the agreement's rows.
                            Dim av As cl_skapa.avtalsrad

                            ' The first row that is still valid today, or has no end date, sets
                            ' the rent, and later rows are ignored. The order of Rader therefore
                            ' decides which amount is used. If no row qualifies, hyra stays 0 and
                            ' this loop adds no VAT.
                            For Each av In ho.nuvarandeavtal.Rader
                                ' Tom is compared with today as text. The "____-__-__" value
                                ' stands for a row with no end date, which always qualifies.
                                If av.Tom >= quest Or av.Tom = "____-__-__" Then
                                    hyra = av.Belopp
                                    ' A rate of zero or less adds no VAT for the rent or the
                                    ' index, but the rent itself is still used.
                                    If av.Momssats > 0 Then
                                        ' VAT is charged on both the rent and the index at the
                                        ' row's rate. At 25 %, a rent of 100 000 gives 25 000, and
                                        ' an index of 3 000 adds 750.
                                        momsbelopp += (av.Belopp * (av.Momssats / 100))
                                        ' A zero or negative index adds no VAT, though a negative
                                        ' index still lowers the rent columns and totals.
                                        If indexbelopp > 0 Then
                                            momsbelopp += (indexbelopp * (av.Momssats / 100))
                                        End If
                                    End If
                                    ' Leaving here means only the chosen row adds to momsbelopp.
                                    Exit For
                                End If
                            Next
                            ' The supplement sum is worked out only when a current agreement
                            ' exists, so göttillägg stays 0 otherwise.
                            tillägg = New cl_skapa.Class1
                            ' Starts at 0, so nothing is added to the VAT sum if Summeratillägg
                            ' leaves it unchanged.
                            tillaggsbelopp = 0
                            ' The connection is set before Summeratillägg, which is called right
                            ' after with the agreement ID and today's date.
                            tillägg.Conn = DalrorioMDI.connobj
                            ' The supplement total is taken for the current agreement as of today.
                            ' It is used by "Tillägg/månad" and by the total columns, while the
                            ' VAT part comes back through tillaggsbelopp.
                            göttillägg = tillägg.Summeratillägg(ho.nuvarandeavtal.ID, Now.ToShortDateString(), True, tillaggsbelopp)
                            ' Whatever Summeratillägg leaves in tillaggsbelopp counts as VAT. The
                            ' supplements themselves stay in göttillägg.
                            momsbelopp += tillaggsbelopp
                        End If


                        ' With no logged-in user, the column set stored under user ID 0 is used.
                        If DalrorioMDI.progsetting.CurrentUser Is Nothing Then
                            ' Sorting by Sortering sets the left-to-right column order, because n
                            ' advances in record order.
                            text = "SELECT * FROM MOfält WHERE" _
                            & " [Användar-ID] = 0" _
                            & " ORDER BY Sortering;"
                        Else
                            ' The logged-in user's ID is put straight into the SQL text, so each
                            ' user gets their own column set.
                            text = "SELECT * FROM MOfält WHERE" _
                            & " [Användar-ID] = " & DalrorioMDI.progsetting.CurrentUser.ID _
                            & " ORDER BY Sortering;"
                        End If


                        rs = New ADODB.Recordset
                        ' The Finally block below closes this recordset even if a field branch
                        ' throws. The exception still leaves the method, so the cursor reset and
                        ' Return at the end are then skipped.
                        rs.Open(text, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        ' Each MOfält record names one field. Names are matched as exact strings,
                        ' so a renamed field fills no column but still takes one when visible.
                        Try
                        ' Each configuration record is handled in turn, and n ties it to a grid
                        ' column.
                        Do While Not rs.EOF
                            ' Hidden records neither fill a cell nor use up a column.
                            If rs.Fields("Visa").Value = True Then
                                ' Either of the two names puts the object's name in the current
                                ' column.
                                If rs.Fields("Namn").Value = "Hyresobjekt" Or rs.Fields("Namn").Value = "Hyresobjektsnamn" Then
                                    Grid1.Cell(i, n).Text = ho.Namn
                                    Grid1.Cell(i, n).Locked = True
                                ElseIf rs.Fields("Namn").Value = "Nuv. hyresgäst" Then
                                    ' Starts empty, so with no agreement or no tenant list the
                                    ' cell is cleared.
                                    hyresg = ""
                                    If ho.nuvarandeavtal IsNot Nothing Then


                                        If ho.nuvarandeavtal.Hyresgäster IsNot Nothing Then


                                            ' Every tenant on the current agreement is added to
                                            ' the list in collection order.
                                            For Each hyr In ho.nuvarandeavtal.Hyresgäster
                                                ' Any tenant with skyddadidentitet = -1 turns the
                                                ' tenant cell red. This code never resets the colour.
                                                If hyr.skyddadidentitet = -1 Then
                                                    Grid1.Cell(i, n).ForeColor = Drawing.Color.Red
                                                End If

                                                ' Two tenants, Anna and Bo, build "Anna, Bo, ",
                                                ' which the trim below turns into "Anna, Bo".
                                                telnr = hyr.Namn
                                                hyresg = hyresg & telnr & ", "
                                            Next
                                        Else
                                            hyresg = ""
                                        End If
                                    End If
                                    ' The last two characters are removed only when the text is
                                    ' longer than that, so an empty list stays "".
                                    If hyresg.Length > 2 Then
                                        hyresg = hyresg.Substring(0, hyresg.Length - 2)
                                    End If
                                    ' The cell is written even when the list is empty, which
                                    ' clears any earlier tenant text.
                                    Grid1.Cell(i, n).Text = hyresg
                                    Grid1.Cell(i, n).Locked = True
                                ElseIf rs.Fields("Namn").Value = "Telefon" Then
                                    ' Any exception here blanks the cell, for example when there
                                    ' is no current agreement. Only the first tenant's number is
                                    ' shown.
                                    Try
                                        ' Reads the first tenant, so a list with several tenants
                                        ' shows only one number.
                                        If ho.nuvarandeavtal.Hyresgäster IsNot Nothing Then
                                            Grid1.Cell(i, n).Text = ho.nuvarandeavtal.Hyresgäster(0).Hemtelefon
                                        Else
                                            Grid1.Cell(i, n).Text = ""
                                        End If
                                    Catch ex As Exception
                                        Grid1.Cell(i, n).Text = ""
                                    End Try
                                    Grid1.Cell(i, n).Locked = True
                                ElseIf rs.Fields("Namn").Value = "Telefax" Then
                                    ' Same pattern as "Telefon", reading the first tenant's fax.
                                    ' Any exception leaves the cell empty.
                                    Try
                                        If ho.nuvarandeavtal.Hyresgäster IsNot Nothing Then
                                            Grid1.Cell(i, n).Text = ho.nuvarandeavtal.Hyresgäster(0).fax
                                        Else
                                            Grid1.Cell(i, n).Text = ""
                                        End If
                                    Catch ex As Exception
                                        Grid1.Cell(i, n).Text = ""
                                    End Try
                                    Grid1.Cell(i, n).Locked = True
                                ElseIf rs.Fields("Namn").Value = "Mobil" Then
                                    ' Same pattern as "Telefon", reading the first tenant's mobile
                                    ' number.
                                    Try
                                        If ho.nuvarandeavtal.Hyresgäster IsNot Nothing Then
                                            Grid1.Cell(i, n).Text = ho.nuvarandeavtal.Hyresgäster(0).Mobil
                                        Else
                                            Grid1.Cell(i, n).Text = ""
                                        End If
                                    Catch ex As Exception
                                        Grid1.Cell(i, n).Text = ""
                                    End Try
                                    Grid1.Cell(i, n).Locked = True
                                ElseIf rs.Fields("Namn").Value = "e-post" Then
                                    ' Unlike phone, fax and mobile, this field checks for Nothing
                                    ' explicitly and has no exception handler.
                                    If ho.nuvarandeavtal IsNot Nothing Then
                                        If ho.nuvarandeavtal.Hyresgäster IsNot Nothing Then
                                            Grid1.Cell(i, n).Text = ho.nuvarandeavtal.Hyresgäster(0).epost
                                        Else
                                            Grid1.Cell(i, n).Text = ""
                                        End If
                                    Else
                                        Grid1.Cell(i, n).Text = ""
                                    End If
                                    Grid1.Cell(i, n).Locked = True
                                ElseIf rs.Fields("Namn").Value = "Lghnr" Then
                                    ' Lghnr is copied as stored on the object.
                                    Grid1.Cell(i, n).Text = ho.Lghnr
                                    Grid1.Cell(i, n).Locked = True
                                ElseIf rs.Fields("Namn").Value = "Adress" Then
                                    ' Address, postal code, town and municipality all come from
                                    ' ho.Adress.
                                    Grid1.Cell(i, n).Text = ho.Adress.Adress
                                    Grid1.Cell(i, n).Locked = True
                                ElseIf rs.Fields("Namn").Value = "Postnr" Then
                                    Grid1.Cell(i, n).Text = ho.Adress.Postnr
                                    Grid1.Cell(i, n).Locked = True
                                ElseIf rs.Fields("Namn").Value = "Ort" Then
                                    Grid1.Cell(i, n).Text = ho.Adress.Ort
                                    Grid1.Cell(i, n).Locked = True
                                ElseIf rs.Fields("Namn").Value = "Kommun" Then
                                    Grid1.Cell(i, n).Text = ho.Adress.Kommun
                                    Grid1.Cell(i, n).Locked = True
                                ElseIf rs.Fields("Namn").Value = "Område" Then
                                    ' The area is reached through the object's property. A
                                    ' property without an area gives an empty, locked cell.
                                    If ho.Fastighet.område IsNot Nothing Then
                                        Grid1.Cell(i, n).Text = ho.Fastighet.område.Namn
                                        Grid1.Cell(i, n).Locked = True
                                    Else
                                        Grid1.Cell(i, n).Text = ""
                                        Grid1.Cell(i, n).Locked = True
                                    End If
                                ElseIf rs.Fields("Namn").Value = "Kategori" Then
                                    ' Category name, as in the fixed layout's column 4.
                                    Grid1.Cell(i, n).Text = ho.Kategori.Namn
                                    Grid1.Cell(i, n).Locked = True
                                ElseIf rs.Fields("Namn").Value = "Verksamhetsinriktning" Then
                                    ' Empty unless both the current agreement and its verksamhet
                                    ' exist.
                                    If ho.nuvarandeavtal IsNot Nothing Then
                                        If ho.nuvarandeavtal.verksamhet IsNot Nothing Then
                                            Grid1.Cell(i, n).Text = ho.nuvarandeavtal.verksamhet.namn
                                            Grid1.Cell(i, n).Locked = True
                                        Else
                                            Grid1.Cell(i, n).Text = ""
                                            Grid1.Cell(i, n).Locked = True
                                        End If
                                    Else
                                        Grid1.Cell(i, n).Text = ""
                                        Grid1.Cell(i, n).Locked = True
                                    End If
                                ElseIf rs.Fields("Namn").Value = "Stödboende adress" Then
                                    textstring = ""
                                    If ho.nuvarandeavtal IsNot Nothing Then
                                        ' Only the first matching address row is shown. A non-null
                                        ' Referens goes first, followed by nl, then the address.
                                        text = "SELECT Adress, Referens FROM Avtalaviadresser" _
                                        & " WHERE [Avtals-ID] = " & ho.nuvarandeavtal.ID _
                                        & " AND Namn = 'Stödboende';"
                                        ' Opened and closed within this field, and set to Nothing
                                        ' so the next field starts with a fresh recordset.
                                        rs2 = New ADODB.Recordset
                                        rs2.Open(text, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                        If Not rs2.EOF Then
                                            ' A null Referens is skipped so that only the address
                                            ' is shown.
                                            If rs2.Fields("Referens").Value Is System.DBNull.Value Then

                                            Else
                                                textstring = rs2.Fields("Referens").Value & nl
                                            End If
                                            textstring = textstring & rs2.Fields("Adress").Value
                                        End If
                                        rs2.Close()
                                        rs2 = Nothing
                                    End If
                                    Grid1.Cell(i, n).Text = textstring
                                    Grid1.Cell(i, n).Locked = True
                                ElseIf rs.Fields("Namn").Value = "Referensboende adress" Then
                                    textstring = ""
                                    If ho.nuvarandeavtal IsNot Nothing Then
                                        ' Same lookup as "Stödboende adress", with Namn
                                        ' 'Referensboende'.
                                        text = "SELECT Adress, Referens FROM Avtalaviadresser" _
                                        & " WHERE [Avtals-ID] = " & ho.nuvarandeavtal.ID _
                                        & " AND Namn = 'Referensboende';"
                                        rs2 = New ADODB.Recordset
                                        rs2.Open(text, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                        If Not rs2.EOF Then
                                            If rs2.Fields("Referens").Value Is System.DBNull.Value Then

                                            Else
                                                textstring = rs2.Fields("Referens").Value & nl
                                            End If
                                            textstring = textstring & rs2.Fields("Adress").Value
                                        End If
                                        rs2.Close()
                                        rs2 = Nothing
                                    End If
                                    Grid1.Cell(i, n).Text = textstring
                                    Grid1.Cell(i, n).Locked = True
                                ElseIf rs.Fields("Namn").Value = "Typ" Then
                                    ' Type name, as in the fixed layout's column 6.
                                    Grid1.Cell(i, n).Text = ho.Typ.Namn
                                    Grid1.Cell(i, n).Locked = True
                                ElseIf rs.Fields("Namn").Value = "Storlek" Then
                                    ' Size is written unformatted here, unlike the two-decimal
                                    ' fixed-layout column.
                                    Grid1.Cell(i, n).Text = ho.Storlek
                                    Grid1.Cell(i, n).Locked = True
                                ElseIf rs.Fields("Namn").Value = "Andelstal" Then
                                    Try
                                        ' Picks the share value that is valid today. Fromdatum
                                        ' must be on or before today, and Tomdatum on or after
                                        ' today or open-ended, all compared as date text.
                                        text = "SELECT Värde FROM Andelstal"
                                        text = text & " WHERE (((Andelstal.[Hyresobjekt-ID])=" & ho.HyresobjektID & ")" _
                                        & " AND ((Andelstal.[Fromdatum])<='" & Date.Now.ToShortDateString().ToString & "')" _
                                        & " AND ((Andelstal.Tomdatum)>='" & Date.Now.ToShortDateString().ToString & "' Or (Andelstal.Tomdatum)='____-__-__'))"

                                        text = text & ";"
                                        rs2 = New ADODB.Recordset
                                        ' Only the first returned row is read, so if several share
                                        ' rows are valid today, the result depends on the order
                                        ' the database returns them in.
                                        rs2.Open(text, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                        ' If no share row is valid today, the cell keeps its
                                        ' previous text and lock state. Only an exception blanks
                                        ' it.
                                        If Not rs2.EOF Then
                                            Grid1.Cell(i, n).Text = rs2.Fields("Värde").Value
                                            Grid1.Cell(i, n).Locked = True
                                        End If
                                        rs2.Close()
                                        rs2 = Nothing
                                    Catch ex As Exception
                                        ' The recordset is closed only if it was actually opened
                                        ' before the exception.
                                        If rs2 IsNot Nothing AndAlso rs2.State = ADODB.ObjectStateEnum.adStateOpen Then rs2.Close()
                                        Grid1.Cell(i, n).Text = ""
                                        Grid1.Cell(i, n).Locked = True
                                    End Try
                                ElseIf rs.Fields("Namn").Value = "Våning" Then
                                    ' Floor is copied as stored.
                                    Grid1.Cell(i, n).Text = ho.Våning
                                    Grid1.Cell(i, n).Locked = True
                                ElseIf rs.Fields("Namn").Value = "Hiss" Then
                                    ' Lift comes from the address, while balcony and patio below
                                    ' come from the object itself.
                                    If ho.Adress.harhiss Then
                                        Grid1.Cell(i, n).Text = "Ja"
                                    Else
                                        Grid1.Cell(i, n).Text = "Nej"
                                    End If
                                    Grid1.Cell(i, n).Locked = True
                                ElseIf rs.Fields("Namn").Value = "Balkong" Then
                                    If ho.harbalkong Then
                                        Grid1.Cell(i, n).Text = "Ja"
                                    Else
                                        Grid1.Cell(i, n).Text = "Nej"
                                    End If
                                    Grid1.Cell(i, n).Locked = True
                                ElseIf rs.Fields("Namn").Value = "Altan" Then
                                    If ho.haraltan Then
                                        Grid1.Cell(i, n).Text = "Ja"
                                    Else
                                        Grid1.Cell(i, n).Text = "Nej"
                                    End If
                                    Grid1.Cell(i, n).Locked = True
                                ElseIf rs.Fields("Namn").Value = "Bashyra" Then
                                    ' Shows the object's own Hyra unformatted. "Hyra/år" below
                                    ' uses the chosen agreement row plus the index instead.
                                    Grid1.Cell(i, n).Text = ho.Hyra
                                    Grid1.Cell(i, n).Locked = True
                                ElseIf rs.Fields("Namn").Value = "Hyra/år" Then
                                    ' Yearly rent is the chosen row amount plus index, so 96 000 +
                                    ' 2 400 shows "98 400 kr". Format does the rounding; Fix is
                                    ' not used here.
                                    Grid1.Cell(i, n).Text = Format(hyra + indexbelopp, "##,##0") & " kr"
                                    ' Locked, like every cell this branch writes, so the refreshed
                                    ' values can't be edited in the grid.
                                    Grid1.Cell(i, n).Locked = True
                                ElseIf rs.Fields("Namn").Value = "Hyra/år/m²" Then
                                    ' Shows 0 kr when either the size or the rent is not positive,
                                    ' so a missing rent row never yields a per-m² figure.
                                    If ho.Storlek > 0 And hyra > 0 Then
                                        ' The positivity test checks hyra alone, not hyra plus
                                        ' index. For example, 98 400 kr on 80 m² gives 1 230 kr.
                                        Grid1.Cell(i, n).Text = Format(Fix(((hyra + indexbelopp) / ho.Storlek) + 0.5), "##,##0") & " kr"
                                        Grid1.Cell(i, n).Locked = True
                                    Else
                                        Grid1.Cell(i, n).Text = Format(0, "##,##0") & " kr"
                                        Grid1.Cell(i, n).Locked = True
                                    End If
                                ElseIf rs.Fields("Namn").Value = "Hyra/månad" Then
                                    If ho.nuvarandeavtal IsNot Nothing Then
                                        ' Monthly figures divide the yearly amount by the
                                        ' agreement's månader. For example, 98 400 / 12 = 8 200.
                                        Grid1.Cell(i, n).Text = Format(Fix(((hyra + indexbelopp) / ho.nuvarandeavtal.månader) + 0.5), "##,##0") & " kr"
                                        Grid1.Cell(i, n).Locked = True
                                    Else
                                        Grid1.Cell(i, n).Text = ""
                                        Grid1.Cell(i, n).Locked = True
                                    End If
                                ElseIf rs.Fields("Namn").Value = "Tillägg/månad" Then
                                    If ho.nuvarandeavtal IsNot Nothing Then
                                        ' Supplements per month. For example, 6 000 over 12 months
                                        ' gives 500 kr.
                                        Grid1.Cell(i, n).Text = Format(Fix(((göttillägg) / ho.nuvarandeavtal.månader) + 0.5), "##,##0") & " kr"
                                        Grid1.Cell(i, n).Locked = True
                                    Else
                                        Grid1.Cell(i, n).Text = ""
                                        Grid1.Cell(i, n).Locked = True
                                    End If
                                ElseIf rs.Fields("Namn").Value = "Index/månad" Then
                                    If ho.nuvarandeavtal IsNot Nothing Then
                                        ' Index per month. For example, 2 400 over 12 months gives
                                        ' 200 kr.
                                        Grid1.Cell(i, n).Text = Format(Fix(((indexbelopp) / ho.nuvarandeavtal.månader) + 0.5), "##,##0") & " kr"
                                        Grid1.Cell(i, n).Locked = True
                                    Else
                                        Grid1.Cell(i, n).Text = ""
                                        Grid1.Cell(i, n).Locked = True
                                    End If
                                ElseIf rs.Fields("Namn").Value = "Index/år" Then
                                    ' The yearly index is left to Format to round, without Fix.
                                    Grid1.Cell(i, n).Text = Format(indexbelopp, "##,##0") & " kr"
                                    Grid1.Cell(i, n).Locked = True
                                ElseIf rs.Fields("Namn").Value = "Moms/månad" Then
                                    If ho.nuvarandeavtal IsNot Nothing Then
                                        ' Monthly VAT covers rent, index and supplement VAT
                                        ' together, divided the same way as the rent.
                                        Grid1.Cell(i, n).Text = Format(Fix(((momsbelopp) / ho.nuvarandeavtal.månader) + 0.5), "##,##0") & " kr"
                                        Grid1.Cell(i, n).Locked = True
                                    Else
                                        Grid1.Cell(i, n).Text = ""
                                        Grid1.Cell(i, n).Locked = True
                                    End If
                                ElseIf rs.Fields("Namn").Value = "Moms/år" Then
                                    ' Half up through Fix before formatting. For example, 26 100.4
                                    ' shows 26 100 kr.
                                    Grid1.Cell(i, n).Text = Format(Fix(momsbelopp + 0.5), "##,##0") & " kr"
                                    Grid1.Cell(i, n).Locked = True
                                ElseIf rs.Fields("Namn").Value = "Tot. hyra år" Then
                                    ' The yearly total adds rent, index, supplements and all VAT.
                                    ' For example, 96 000 + 2 400 + 6 000 + 26 100 = 130 500.
                                    Grid1.Cell(i, n).Text = Format(hyra + indexbelopp + göttillägg + momsbelopp, "##,##0") & " kr"
                                    Grid1.Cell(i, n).Locked = True
                                ElseIf rs.Fields("Namn").Value = "Tot. hyra månad" Then
                                    If ho.nuvarandeavtal IsNot Nothing Then
                                        ' Monthly total. For example, 130 500 over 12 months gives
                                        ' 10 875 kr.
                                        Grid1.Cell(i, n).Text = Format(Fix(((hyra + indexbelopp + göttillägg + momsbelopp) / ho.nuvarandeavtal.månader) + 0.5), "##,##0") & " kr"
                                        Grid1.Cell(i, n).Locked = True
                                    Else
                                        Grid1.Cell(i, n).Text = ""
                                        Grid1.Cell(i, n).Locked = True
                                    End If
                                ElseIf rs.Fields("Namn").Value = "Tot. hyra år/m²" Then
                                    If ho.Storlek > 0 Then
                                        ' Needs only a positive size, not a positive rent. For
                                        ' example, 130 500 over 80 m² gives 1 631.25, shown as 1
                                        ' 631 kr.
                                        Grid1.Cell(i, n).Text = Format(Fix(((hyra + indexbelopp + göttillägg + momsbelopp) / ho.Storlek) + 0.5), "##,##0") & " kr"
                                        Grid1.Cell(i, n).Locked = True
                                    Else
                                        Grid1.Cell(i, n).Text = Format(0, "##,##0") & " kr"
                                        Grid1.Cell(i, n).Locked = True
                                    End If
                                ElseIf rs.Fields("Namn").Value = "Fr.o.m." Then
                                    If ho.nuvarandeavtal IsNot Nothing Then
                                        ' Start and end dates are shown as the agreement stores
                                        ' them.
                                        Grid1.Cell(i, n).Text = ho.nuvarandeavtal.From
                                        Grid1.Cell(i, n).Locked = True
                                    Else
                                        Grid1.Cell(i, n).Text = ""
                                        Grid1.Cell(i, n).Locked = True
                                    End If
                                ElseIf rs.Fields("Namn").Value = "T.o.m." Then
                                    If ho.nuvarandeavtal IsNot Nothing Then
                                        Grid1.Cell(i, n).Text = ho.nuvarandeavtal.Tom
                                        Grid1.Cell(i, n).Locked = True
                                    Else
                                        Grid1.Cell(i, n).Text = ""
                                        Grid1.Cell(i, n).Locked = True
                                    End If

                                ElseIf rs.Fields("Namn").Value = "Uppsägningstid" Then
                                    If ho.nuvarandeavtal IsNot Nothing Then
                                        ' Shows the Namn of the agreement's notice-period object.
                                        Grid1.Cell(i, n).Text = ho.nuvarandeavtal.Upps.Namn
                                        Grid1.Cell(i, n).Locked = True
                                    Else
                                        Grid1.Cell(i, n).Text = ""
                                        Grid1.Cell(i, n).Locked = True
                                    End If
                                ElseIf rs.Fields("Namn").Value = "Förlängningstid" Then
                                    If ho.nuvarandeavtal IsNot Nothing Then
                                        ' Shows the Namn of the agreement's extension-period
                                        ' object.
                                        Grid1.Cell(i, n).Text = ho.nuvarandeavtal.Förl.Namn
                                        Grid1.Cell(i, n).Locked = True
                                    Else
                                        Grid1.Cell(i, n).Text = ""
                                        Grid1.Cell(i, n).Locked = True
                                    End If
                                ElseIf rs.Fields("Namn").Value = "Betalningssätt" Then
                                    If ho.nuvarandeavtal IsNot Nothing Then
                                        ' The payment codes map to display names. An unrecognised
                                        ' code leaves the cell text as it was before this refresh.
                                        If ho.nuvarandeavtal.Betsätt = "bg" Then
                                            Grid1.Cell(i, n).Text = "Bankgiro"
                                        ElseIf ho.nuvarandeavtal.Betsätt = "bgocr" Then
                                            Grid1.Cell(i, n).Text = "Bankgiro OCR"
                                        ElseIf ho.nuvarandeavtal.Betsätt = "pg" Then
                                            Grid1.Cell(i, n).Text = "Plusgiro"
                                        ElseIf ho.nuvarandeavtal.Betsätt = "pgocr" Then
                                            Grid1.Cell(i, n).Text = "Plusgiro OCR"
                                        ElseIf ho.nuvarandeavtal.Betsätt = "ag" Then
                                            Grid1.Cell(i, n).Text = "Autogiro"
                                        ElseIf ho.nuvarandeavtal.Betsätt = "ef" Then
                                            Grid1.Cell(i, n).Text = "E-faktura"
                                        End If
                                        ' Locked even when the code is not recognised.
                                        Grid1.Cell(i, n).Locked = True
                                    Else
                                        Grid1.Cell(i, n).Text = ""
                                        Grid1.Cell(i, n).Locked = True
                                    End If
                                ElseIf rs.Fields("Namn").Value = "E-post avis." Then
                                    If ho.nuvarandeavtal IsNot Nothing Then
                                        Try
                                            ' Only the first tenant's flag is read. A missing
                                            ' first tenant ends up in the Catch, which clears the
                                            ' cell.
                                            If ho.nuvarandeavtal.Hyresgäster(0).Skickaavipåepost Then
                                                Grid1.Cell(i, n).Text = "Ja"
                                                Grid1.Cell(i, n).Locked = True
                                            Else
                                                Grid1.Cell(i, n).Text = ""
                                                Grid1.Cell(i, n).Locked = True
                                            End If
                                        Catch ex As Exception
                                            Grid1.Cell(i, n).Text = ""
                                            Grid1.Cell(i, n).Locked = True
                                        End Try
                                    Else
                                        Grid1.Cell(i, n).Text = ""
                                        Grid1.Cell(i, n).Locked = True
                                    End If
                                ElseIf rs.Fields("Namn").Value = "Uppsagt" Then
                                    If ho.nuvarandeavtal IsNot Nothing Then
                                        ' A cell is non-empty only for a terminated current
                                        ' agreement. Otherwise it is cleared.
                                        If ho.nuvarandeavtal.Uppsagt Then
                                            ' An upcoming agreement takes precedence over the
                                            ' renegotiation flag when labelling a terminated
                                            ' agreement.
                                            If ho.kommandeavtal.Count > 0 Then
                                                Grid1.Cell(i, n).Text = "JA (Nytt avtal)"
                                            ElseIf ho.nuvarandeavtal.föromförhandling Then
                                                Grid1.Cell(i, n).Text = "JA (Omförh.)"
                                            Else
                                                Grid1.Cell(i, n).Text = "JA"
                                            End If

                                        Else
                                            Grid1.Cell(i, n).Text = ""
                                        End If
                                    Else
                                        Grid1.Cell(i, n).Text = ""
                                    End If
                                    Grid1.Cell(i, n).Locked = True
                                ElseIf rs.Fields("Namn").Value = "Förfallna avier" Then
                                    If ho.nuvarandeavtal IsNot Nothing Then

                                        ' Sums the unpaid rest on this agreement's invoices whose
                                        ' anståndsdatum is before today. If that query throws, the
                                        ' same sum is taken on FFDatum instead. An exception in
                                        ' the second query is not caught here.
                                        Try
                                            'Default: Summa avier
                                            text = "SELECT Avier.[Avtals-ID], Sum(Avier.Rest) AS SummaförRest"
                                            ' Only invoices whose anståndsdatum is before today,
                                            ' compared as text, count as overdue.
                                            text += " FROM Avier WHERE (((Avier.anståndsdatum)<'" & quest & "'))"
                                            ' HAVING keeps only this agreement's group, so at most
                                            ' one row comes back. No row shows "0 kr".
                                            text += " GROUP BY Avier.[Avtals-ID] HAVING (((Avier.[Avtals-ID])=" & ho.nuvarandeavtal.ID & "));"

                                            rs2 = New ADODB.Recordset
                                            rs2.Open(text, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                            ' The sum is formatted with thousands separators and
                                            ' no decimals.
                                            If Not rs2.EOF Then
                                                Grid1.Cell(i, n).Text = Format(rs2.Fields("SummaförRest").Value, "##,##0") & " kr"
                                                ' A positive rest is shown red and a negative one
                                                ' green. A zero sum leaves the cell colour as it
                                                ' was.
                                                If rs2.Fields("SummaförRest").Value > 0 Then
                                                    Grid1.Cell(i, n).ForeColor = Drawing.Color.Red
                                                ElseIf rs2.Fields("SummaförRest").Value < 0 Then
                                                    Grid1.Cell(i, n).ForeColor = Drawing.Color.Green
                                                End If
                                            Else
                                                Grid1.Cell(i, n).Text = Format(0, "##,##0") & " kr"
                                            End If
                                            rs2.Close()
                                            rs2 = Nothing

                                        Catch ex As Exception
                                            ' The fallback sums the same rest on FFDatum instead
                                            ' of anståndsdatum, with the same grouping and
                                            ' agreement filter.
                                            text = "SELECT Avier.[Avtals-ID], Sum(Avier.Rest) AS SummaförRest"
                                            text += " FROM Avier WHERE (((Avier.FFDatum)<'" & quest & "'))"
                                            text += " GROUP BY Avier.[Avtals-ID] HAVING (((Avier.[Avtals-ID])=" & ho.nuvarandeavtal.ID & "));"
                                            rs2 = New ADODB.Recordset
                                            rs2.Open(text, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                            ' Same display and colour rules as the first query.
                                            If Not rs2.EOF Then
                                                Grid1.Cell(i, n).Text = Format(rs2.Fields("SummaförRest").Value, "##,##0") & " kr"
                                                If rs2.Fields("SummaförRest").Value > 0 Then
                                                    Grid1.Cell(i, n).ForeColor = Drawing.Color.Red
                                                ElseIf rs2.Fields("SummaförRest").Value < 0 Then
                                                    Grid1.Cell(i, n).ForeColor = Drawing.Color.Green
                                                Else
                                                End If
                                            Else
                                                Grid1.Cell(i, n).Text = Format(0, "##,##0") & " kr"
                                            End If
                                            rs2.Close()
                                            rs2 = Nothing
                                        End Try
                                    Else
                                        ' With no current agreement the cell shows "0 kr" rather
                                        ' than staying empty.
                                        Grid1.Cell(i, n).Text = Format(0, "##,##0") & " kr"
                                    End If

                                    Grid1.Cell(i, n).Locked = True
                                ElseIf rs.Fields("Namn").Value = "Förfallna avier, tidigare avtal" Then
                                    If ho.nuvarandeavtal IsNot Nothing Then
                                        Try
                                            text = "SELECT Sum(Avier.Rest) AS SummaförRest"
                                            ' Avtal_1 covers every agreement on the same rental
                                            ' object. The WHERE keeps those that ended before the
                                            ' current agreement started, and the join brings in
                                            ' their invoices.
                                            text += " FROM (Avtal INNER JOIN Avtal AS Avtal_1 ON Avtal.[Hyresobjekt-ID] = Avtal_1.[Hyresobjekt-ID]) INNER JOIN Avier ON Avtal_1.[Avtals-ID] = Avier.[Avtals-ID]"
                                            ' Only invoices with anståndsdatum before today,
                                            ' compared as text, are summed.
                                            text += " WHERE (((Avtal.[Avtals-ID])=" & ho.nuvarandeavtal.ID & ") AND ((Avtal_1.Tomdatum)<[Avtal].[Fromdatum]) AND ((Avier.anståndsdatum)<'" & quest & "'))"
                                            ' A zero sum returns no row, so the cell shows "0 kr"
                                            ' rather than a summed zero.
                                            text += " HAVING (((Sum(Avier.Rest))<>0));"

                                            rs2 = New ADODB.Recordset
                                            ' Every row comes from one sum across all earlier
                                            ' agreements, so at most one row is returned.
                                            rs2.Open(text, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                            If Not rs2.EOF Then
                                                Grid1.Cell(i, n).Text = Format(rs2.Fields("SummaförRest").Value, "##,##0") & " kr"
                                                If rs2.Fields("SummaförRest").Value > 0 Then
                                                    Grid1.Cell(i, n).ForeColor = Drawing.Color.Red
                                                ElseIf rs2.Fields("SummaförRest").Value < 0 Then
                                                    Grid1.Cell(i, n).ForeColor = Drawing.Color.Green
                                                End If
                                            Else
                                                Grid1.Cell(i, n).Text = Format(0, "##,##0") & " kr"
                                            End If
                                            rs2.Close()
                                            rs2 = Nothing
                                            ' Locked inside the Try, so it is skipped if the first
                                            ' query throws. The Catch path locks the cell itself.
                                            Grid1.Cell(i, n).Locked = True
                                        Catch ex As Exception
                                            ' The fallback uses FFDatum in place of anståndsdatum,
                                            ' with the same join and filters.
                                            text = "SELECT Sum(Avier.Rest) AS SummaförRest"
                                            text += " FROM (Avtal INNER JOIN Avtal AS Avtal_1 ON Avtal.[Hyresobjekt-ID] = Avtal_1.[Hyresobjekt-ID]) INNER JOIN Avier ON Avtal_1.[Avtals-ID] = Avier.[Avtals-ID]"
                                            text += " WHERE (((Avtal.[Avtals-ID])=" & ho.nuvarandeavtal.ID & ") AND ((Avtal_1.Tomdatum)<[Avtal].[Fromdatum]) AND ((Avier.FFDatum)<'" & quest & "'))"
                                            text += " HAVING (((Sum(Avier.Rest))<>0));"

                                            rs2 = New ADODB.Recordset
                                            rs2.Open(text, DalrorioMDI.connobj, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                                            If Not rs2.EOF Then
                                                Grid1.Cell(i, n).Text = Format(rs2.Fields("SummaförRest").Value, "##,##0") & " kr"
                                                If rs2.Fields("SummaförRest").Value > 0 Then
                                                    Grid1.Cell(i, n).ForeColor = Drawing.Color.Red
                                                ElseIf rs2.Fields("SummaförRest").Value < 0 Then
                                                    Grid1.Cell(i, n).ForeColor = Drawing.Color.Green
                                                Else
                                                End If
                                            Else
                                                Grid1.Cell(i, n).Text = Format(0, "##,##0") & " kr"
                                            End If
                                            rs2.Close()
                                            rs2 = Nothing
                                            Grid1.Cell(i, n).Locked = True
                                        End Try
                                    Else
                                        ' With no current agreement the cell shows "0 kr" and is
                                        ' locked.
                                        Grid1.Cell(i, n).Text = Format(0, "##,##0") & " kr"
                                        Grid1.Cell(i, n).Locked = True
                                    End If


                                ElseIf rs.Fields("Namn").Value = "Komm. hyresgäst" Then
                                    ' Only the first upcoming agreement and its first tenant are
                                    ' shown.
                                    If ho.kommandeavtal.Count > 0 Then
                                        ' Uses the first tenant of the first upcoming agreement.
                                        Grid1.Cell(i, n).Text = ho.kommandeavtal(0).Hyresgäster(0).Namn
                                        Grid1.Cell(i, n).Locked = True
                                    Else
                                        Grid1.Cell(i, n).Text = ""
                                        Grid1.Cell(i, n).Locked = True
                                    End If
                                ElseIf rs.Fields("Namn").Value = "Komm. inflyttning" Then
                                    If ho.kommandeavtal.Count > 0 Then
                                        ' Upcoming move-in is the From value of the first upcoming
                                        ' agreement.
                                        Grid1.Cell(i, n).Text = ho.kommandeavtal(0).From
                                        Grid1.Cell(i, n).Locked = True
                                    Else
                                        Grid1.Cell(i, n).Text = ""
                                        Grid1.Cell(i, n).Locked = True
                                    End If
                                End If
                                ' The tag is rewritten on every visible field so that later
                                ' lookups match the current agreement. If no field is visible, the
                                ' tag keeps its old value.
                                If ho.nuvarandeavtal IsNot Nothing Then
                                    ' Once a current agreement exists, a row tagged "H<id>"
                                    ' becomes "A<agreement>,H<id>". The tag test at the top still
                                    ' matches it through the ",H<id>" ending on the next refresh.
                                    Grid1.Cell(i, 1).Tag = "A" & ho.nuvarandeavtal.ID & ",H" & ho.HyresobjektID
                                Else
                                    Grid1.Cell(i, 1).Tag = "H" & ho.HyresobjektID
                                End If

                                ' n advances only for visible fields, so hidden fields take no
                                ' grid column.
                                n = n + 1
                            End If
                            ' Moves to the next configuration record, whether or not this one was
                            ' visible.
                            rs.MoveNext()
                        Loop
                        Finally
                        ' Runs on both normal and failed loop exits, so the configuration
                        ' recordset is always closed and released here.
                        rs.Close()
                        rs = Nothing
                        End Try
                    End If


                End If
            Next
        End If
        ' The property part does not depend on ho and runs even when ho was Nothing.
        If fast IsNot Nothing Then
            ' The scan starts at row 2 again, like the rental-object part.
            For i = 2 To Grid1.Rows - 1
                ' Property rows carry the exact tag "F<property ID>" and show "Nr, Namn". Only the
                ' first matching row is updated.
                If Grid1.Cell(i, 1).Tag = "F" & fast.ID Then
                    ' For example, Nr 3 and Namn "Centrum" give "3, Centrum".
                    Grid1.Cell(i, 1).Text = fast.Nr & ", " & fast.Namn
                    ' This is the property branch's only write to the return value.
                    retval = True
                    Exit For
                End If
            Next
        End If

        ' Runs only when no exception has left the method earlier, for example from the
        ' configuration loop.
        Cursor = Cursors.Default
        ' True only if the fixed-layout branch or the property branch updated a row.
        Return retval
    End Function


End Class
