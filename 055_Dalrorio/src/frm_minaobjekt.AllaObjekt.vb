' Fills Grid1 with one row for each rental unit of a property that is active today and passes the
' search, and returns the updated row count. Each unit in fast.hocoll first goes through a
' visibility test. When searchstr is one of eight keywords, a feature filter decides; otherwise a
' free-text match runs on contract dates, tenants, amounts and invoice references, gated by
' CheckBox2, CheckBox3 and CheckBox8. A visible unit then gets rent, VAT and supplement totals
' from Rep and cl_skapa.Class1, and its cells are written in the column order given by the current
' user's MOfält rows. Three row builders cover a unit with a current contract, a unit with only
' upcoming contracts, and a unit with neither, and all queries go through the shared ADODB
' connection connobj.
Imports cl_skapa
Imports ADODB

Partial Public Class frm_minaobjekt
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Adds one grid row per rental unit of fast that is active today and passes the search,
    ''' and returns the new row count. antalrader is ByVal and is the index of the last filled
    ''' row, so the caller learns about added rows only through the return value. Columns follow
    ''' the MOfält settings of the current user. Column 1 carries a Tag with the contract id
    ''' after "A", a comma, and the unit id after "H", such as "A512,H37". Rows with no contract
    ''' carry only "H37".
    ''' </summary>
    Public Function visaALLAobjekt(ByVal antalrader As Integer, ByVal searchstr As String, ByVal fast As Fastighet) As Integer
        ' visa carries the show-or-hide decision for one unit through several stages. The date
        ' test sets it first, the feature filter can only clear it, the free-text search restarts
        ' it at False and can only set it, and the row build at the end reads it.
        Dim visa As Boolean = False
        ' hid starts at 0, so the first visible unit gets a row unless its own HyresobjektID is
        ' also 0. Each visible unit's id is compared with hid before a row is added, and hid is
        ' then set to that id.
        Dim hid As Long = 0
        ' moms is the yearly VAT in kronor for the row being built. It adds up VAT on the rent
        ' row, VAT on the index and percentage supplements, and the supplement VAT from
        ' Summeratillägg, and it feeds the Moms/år and Moms/månad columns.
        Dim moms As Double = 0
        ' hyra is the yearly amount of the first contract row still in force today. It stays 0
        ' when no row qualifies, and with hyra at 0 the Hyra/år/m² column shows 0 kr whatever the
        ' supplements are.
        Dim hyra As Double = 0
        ' hg is declared once and reused as the loop variable of every tenant loop in the
        ' function, both for search matching and for building the tenant list of a row.
        Dim hg As hyresgäst
        ' indextillägg holds the result of Rep.Räknauttillägg for the contract's index clause. The
        ' code treats it as a yearly amount: it is added to the yearly rent in the rent columns
        ' and divided by månader for Index/månad.
        Dim indextillägg As Double = 0
        ' procentuelltillägg holds the result of Rep.Räknautprocenttillägg for a contract with a
        ' percentage clause. Like the index supplement, it is added to hyra in the rent columns
        ' and taxed at the VAT rate of the rent row in force.
        Dim procentuelltillägg As Double = 0
        ' tilläggtot is the return value of Summeratillägg. It is added to the rent only in the
        ' three Tot. columns, and it is divided by månader for Tillägg/månad.
        Dim tilläggtot As Double = 0
        ' Every query in the function shares sqlstr. Each one starts with a plain assignment,
        ' which discards the previous text, and the longer ones are then extended piece by piece
        ' with &.
        Dim sqlstr As String = ""
        ' rs serves two roles in turn: the short filter and invoice queries of the visibility
        ' test, then the column-settings recordset that drives the row build. Each filter query
        ' closes rs and sets it to Nothing before the row build opens it again.
        Dim rs As Recordset
        ' dataset2 holds the per-cell lookups in the current-contract builder and the inner
        ' settings pass in the other two builders. The Catch at the end of the row build closes it
        ' if it is still open.
        Dim dataset2 As Recordset
        ' dataset3 takes the per-cell lookups in builders where dataset2 is already walking the
        ' settings. A lookup therefore never replaces the recordset that an inner loop is stepping
        ' through.
        Dim dataset3 As Recordset
        ' Rep performs the index and percentage supplement calculations. One instance serves every
        ' unit in this call, so its connection and settings are assigned only once, just below.
        Dim Rep As New cyvovel.Class1
        ' Today's date is captured once as short-date text. It picks the contract row in force
        ' and limits overdue sums, so those use the same day for every unit in this run.
        Dim searchdate As String = Now.ToShortDateString
        ' nuvhyresgäst only carries the name being appended to the tenant list, and it is
        ' overwritten on every pass of that loop.
        Dim nuvhyresgäst As String = ""
        ' aviadress collects the text for the Stödboende and Referensboende columns. It is cleared
        ' before each lookup, so an address from an earlier row or column never carries over.
        Dim aviadress As String = ""
        ' makegridvisible is decided once, before the unit loop. It then selects the feature
        ' filter instead of the free-text search for every unit in this call.
        Dim makegridvisible As Boolean = False

        ' Rep needs the connection and program settings before the index and percentage calls
        ' below.
        Rep.conn = connobj
        ' The same progsetting object is read again below for CurrentUser, which picks the MOfält
        ' rows used as the column layout.
        Rep.progsettings = progsetting

        'sök igenom alla rader i databasen och visa de värden som stämmer med sökkriteriet
        If searchstr.ToUpper = "ANNAN AVIADRESS" Or searchstr.ToUpper = "BORGEN" Or searchstr.ToUpper = "DEPOSITION" Or searchstr.ToUpper = "INDEXAVTAL" Or searchstr.ToUpper = "AUTOGIRO" Or searchstr.ToUpper = "BANKGIRO" Or searchstr.ToUpper = "PLUSGIRO" Or searchstr.ToUpper = "ANDRAHAND" Then
            ' These eight keywords, in any case, switch the filter from free-text matching to
            ' a test of a single contract feature. Any other search text goes to the free-text
            ' branch.
            makegridvisible = True
        End If

        ' Units are processed in the order of fast.hocoll, and rows are appended in that
        ' order.
        For Each ho As hyresobjekt In fast.hocoll
            ' visa is reset per unit, so a match on one unit does not carry over to the next.
            visa = False

            ' A unit is a candidate only if its own period covers today: it has started and
            ' either has not ended or has the open-end marker ____-__-__. The dates are
            ' compared as text, which gives date order only with a fixed-width, year-first
            ' short-date format such as yyyy-MM-dd. With no search text, this test alone
            ' decides visibility.
            If (ho.tom >= Date.Now.ToShortDateString Or ho.tom = "____-__-__") And ho.From <= Date.Now.ToShortDateString Then
                ' A unit that starts today or ends today passes, because both comparisons include
                ' equality. The And applies to the whole parenthesised end test, so an open-ended
                ' unit must still have started.
                visa = True
            End If

            ' Units outside today's period are never shown, even when the search would match
            ' them. With an empty search every active unit is shown.
            If searchstr <> "" And visa = True Then
                'kolla om hyresobjektet skall visas
                '-------------------------------------
                If makegridvisible Then
                    ' The feature filter looks at the current contract when there is one.
                    ' Otherwise it looks at the first upcoming contract, and with neither the
                    ' unit is hidden. Earlier contracts are never considered here.
                    If ho.nuvarandeavtal IsNot Nothing Then
                        ' Borgen is tested by presence only. Any borgen object on the contract
                        ' passes, whatever it holds.
                        If searchstr.ToUpper = "BORGEN" And ho.nuvarandeavtal.borgen Is Nothing Then
                            ' The keyword is compared after upper-casing, so borgen, Borgen and
                            ' BORGEN all reach this test. A contract without a borgen object hides
                            ' the unit.
                            visa = False
                        ElseIf searchstr.ToUpper = "DEPOSITION" Then
                            ' For the current contract, any row in Deposition passes the
                            ' filter, including a row with a zero amount. The
                            ' upcoming-contract test further down also requires Belopp > 0.
                            sqlstr = "SELECT * FROM Deposition WHERE [Avtals-ID] = " & ho.nuvarandeavtal.ID & ";"
                            ' A new recordset is used for this single query. The contract ID is
                            ' concatenated into the SQL as a number.
                            rs = New ADODB.Recordset
                            ' In ADODB, 2 and 3 are adOpenDynamic and adLockOptimistic. The
                            ' recordset is only read for EOF, then closed at once.
                            rs.Open(sqlstr, connobj, 2, 3)
                            ' Any returned row leaves visa True, whatever its amount. Only an
                            ' empty result hides the unit.
                            If rs.EOF Then
                                visa = False
                            End If
                            ' The recordset is closed and released straight away, which leaves rs
                            ' free for later queries of this unit and for the settings query of
                            ' the row build.
                            rs.Close()
                            rs = Nothing
                        ElseIf searchstr.ToUpper = "ANNAN AVIADRESS" And ho.nuvarandeavtal.Aviadress = "" Then
                            ' In Visual Basic a Nothing string also compares equal to "", so a
                            ' contract with no Aviadress at all is hidden too. Any non-empty text,
                            ' even blanks, passes.
                            visa = False
                        ElseIf searchstr.ToUpper = "INDEXAVTAL" And ho.nuvarandeavtal.index Is Nothing Then
                            ' Only the presence of an index object counts. Its contents are not
                            ' examined by this filter.
                            visa = False
                        ElseIf searchstr.ToUpper = "AUTOGIRO" And ho.nuvarandeavtal.BETSÄTT.ToUpper <> "AG" Then
                            ' The payment code is upper-cased before the comparison, so ag and AG
                            ' both pass. Only the exact code counts: a longer code that starts
                            ' with AG hides the unit.
                            visa = False
                        ElseIf searchstr.ToUpper = "BANKGIRO" And (ho.nuvarandeavtal.BETSÄTT.ToUpper <> "BG" And ho.nuvarandeavtal.BETSÄTT.ToUpper <> "BGOCR") Then
                            ' Both BG and BGOCR count as bankgiro, so a BANKGIRO search shows
                            ' plain and OCR bankgiro contracts alike. Any other code, including an
                            ' empty one, hides the unit.
                            visa = False
                        ElseIf searchstr.ToUpper = "PLUSGIRO" And (ho.nuvarandeavtal.BETSÄTT.ToUpper <> "PG" And ho.nuvarandeavtal.BETSÄTT.ToUpper <> "PGOCR") Then
                            ' The plusgiro test mirrors the bankgiro test, with PG and PGOCR as
                            ' the two codes that pass.
                            visa = False
                        ElseIf searchstr.ToUpper = "ANDRAHAND" And ho.nuvarandeavtal.andrahand Is Nothing Then
                            ' Only the existence of an andrahand object counts. Its sublet tenant
                            ' is not checked here.
                            visa = False
                        End If
                    ElseIf ho.kommandeavtal IsNot Nothing Then
                        'kommande avtal
                        If ho.kommandeavtal.Count > 0 Then
                            ' Only Item(0), the first upcoming contract, is tested, so later
                            ' upcoming contracts never affect the filter. The checks below repeat
                            ' the current-contract rules one by one; only the deposit check
                            ' differs.
                            If searchstr.ToUpper = "BORGEN" And ho.kommandeavtal.Item(0).borgen Is Nothing Then
                                ' A first upcoming contract without a borgen object hides the
                                ' unit, just as a current contract would.
                                visa = False
                            ElseIf searchstr.ToUpper = "DEPOSITION" Then
                                ' Unlike the current-contract test, only deposits with a
                                ' positive Belopp count here, so a zero deposit on an upcoming
                                ' contract hides the unit.
                                sqlstr = "SELECT * FROM Deposition WHERE [Avtals-ID] = " & ho.kommandeavtal.Item(0).ID & " AND Belopp > 0;"
                                ' The pattern is the same as the current-contract deposit check:
                                ' open the recordset, test EOF, and close it at once.
                                rs = New ADODB.Recordset
                                rs.Open(sqlstr, connobj, 2, 3)
                                ' An empty result means there is no deposit with a positive
                                ' amount, so a deposit of 0 or a negative deposit counts as none.
                                If rs.EOF Then
                                    visa = False
                                End If
                                ' Closing the recordset right away frees rs again before the next
                                ' unit or the row build.
                                rs.Close()
                                rs = Nothing
                            ElseIf searchstr.ToUpper = "ANNAN AVIADRESS" And ho.kommandeavtal.Item(0).Aviadress = "" Then
                                ' An empty or Nothing Aviadress on the first upcoming contract
                                ' hides the unit, as it does for a current contract.
                                visa = False
                            ElseIf searchstr.ToUpper = "INDEXAVTAL" And ho.kommandeavtal.Item(0).index Is Nothing Then
                                ' This is a presence test only, as for the current contract.
                                visa = False
                            ElseIf searchstr.ToUpper = "AUTOGIRO" And ho.kommandeavtal.Item(0).BETSÄTT.ToUpper <> "AG" Then
                                ' After upper-casing, the code must be exactly AG.
                                visa = False
                            ElseIf searchstr.ToUpper = "BANKGIRO" And (ho.kommandeavtal.Item(0).BETSÄTT.ToUpper <> "BG" And ho.kommandeavtal.Item(0).BETSÄTT.ToUpper <> "BGOCR") Then
                                ' BG and BGOCR both pass, and every other code hides the unit.
                                visa = False
                            ElseIf searchstr.ToUpper = "PLUSGIRO" And (ho.kommandeavtal.Item(0).BETSÄTT.ToUpper <> "PG" And ho.kommandeavtal.Item(0).BETSÄTT.ToUpper <> "PGOCR") Then
                                ' PG and PGOCR both pass, and every other code hides the unit.
                                visa = False
                            ElseIf searchstr.ToUpper = "ANDRAHAND" And ho.kommandeavtal.Item(0).andrahand Is Nothing Then
                                ' Any andrahand object on the first upcoming contract passes,
                                ' whatever it holds.
                                visa = False
                            End If
                        Else
                            ' An upcoming-contract collection that exists but is empty hides
                            ' the unit under a feature filter.
                            visa = False
                        End If
                    Else
                        ' A unit with neither a current nor an upcoming contract never passes
                        ' a feature filter.
                        visa = False
                    End If

                Else
                    ' This is the free-text search. visa restarts at False, and every test
                    ' below can only switch it to True, never back. The unit is shown if any
                    ' one test matches.
                    visa = False
                    ' searchstr is ByVal, so upper-casing it changes only the local copy. It
                    ' stays upper case for all later units, and every IndexOf below compares
                    ' it with upper-cased text, which makes the match case-insensitive.
                    searchstr = searchstr.ToUpper
                    ' The Try wraps only the ShowHO call. An exception in the tests that follow is
                    ' not caught in this function, so it reaches the caller and leaves the rows
                    ' added so far in the grid.
                    Try
                        ' ShowHO gets the upper-cased search and the state of CheckBox2 and
                        ' CheckBox3. If it throws, visa stays False and the checks below still
                        ' run, so the unit can still match on dates, tenants or invoices.
                        visa = ShowHO(ho, searchstr, CheckBox2.Checked, CheckBox3.Checked)
                    Catch ex As Exception

                    End Try

                    ' Current-contract matching needs a contract. Without one, the search goes
                    ' straight to the invoice lookup, which works on the unit id alone.
                    If ho.nuvarandeavtal IsNot Nothing Then
                        ' The date tests run only when CheckBox2, CheckBox3 and CheckBox8 are
                        ' all unchecked. The tenant tests run when CheckBox3 and CheckBox8 are
                        ' unchecked. The invoice lookup runs when CheckBox2 and CheckBox3 are
                        ' unchecked, whatever the state of CheckBox8. The same gating repeats
                        ' for upcoming and earlier contracts.
                        If ho.nuvarandeavtal.From.IndexOf(searchstr) >= 0 And Not CheckBox2.Checked And Not CheckBox3.Checked And Not CheckBox8.Checked Then
                            ' From is compared as text, so any fragment of the start date, such as
                            ' a year written in full, matches. Checking any one of CheckBox2,
                            ' CheckBox3 or CheckBox8 turns date matching off.
                            visa = True
                        ElseIf ho.nuvarandeavtal.Tom.IndexOf(searchstr) >= 0 And Not CheckBox2.Checked And Not CheckBox3.Checked And Not CheckBox8.Checked Then
                            ' The end date is tried only when the start date did not match, and
                            ' the same three checkboxes can turn it off.
                            visa = True
                        End If
                        ' The visa = False condition skips the tenant loop once a date has
                        ' matched, so no name comparisons are spent on a unit that is already
                        ' shown.
                        If Not CheckBox3.Checked And Not CheckBox8.Checked And visa = False Then
                            ' Tenants are tested in list order, and the loop stops at the first
                            ' one that matches.
                            For Each hg In ho.nuvarandeavtal.Hyresgäster
                                ' Tenant names and personal numbers match as case-insensitive
                                ' substrings, so a search for 8012 finds any personal number
                                ' containing those digits.
                                If hg.Namn.ToUpper.IndexOf(searchstr) >= 0 Then
                                    ' The name is upper-cased here and searchstr was upper-cased
                                    ' earlier, so a tenant named Anna matches a search for ann.
                                    visa = True
                                ElseIf hg.Personnummer.ToUpper.IndexOf(searchstr) >= 0 Then
                                    ' The personal number is upper-cased too. That affects only
                                    ' any letters it contains; digits and dashes stay the same, so
                                    ' a search for 8012 matches a number that contains those
                                    ' digits.
                                    visa = True
                                End If
                                ' The sublet tenant's name is checked inside the tenant loop.
                                ' A contract with an empty tenant list is therefore never
                                ' matched on the sublet name.
                                If ho.nuvarandeavtal.andrahand IsNot Nothing Then
                                    ' The two Nothing checks guard the chained access, so a sublet
                                    ' record without a sublet tenant is simply passed over.
                                    If ho.nuvarandeavtal.andrahand.andrahandhyresgäst IsNot Nothing Then
                                        ' The sublet tenant's name is upper-cased and searched the
                                        ' same way as the main tenants' names.
                                        If ho.nuvarandeavtal.andrahand.andrahandhyresgäst.namn.ToUpper.IndexOf(searchstr) >= 0 Then
                                            visa = True
                                        End If

                                    End If
                                End If
                                ' The loop stops at the first tenant that matches, since one
                                ' match is enough to show the unit.
                                If visa Then
                                    ' Exit For leaves only the tenant loop. The amount test below
                                    ' still runs for this contract.
                                    Exit For
                                End If
                            Next
                        End If
                        ' This matches the search against the amount of the first contract row
                        ' written as text. A current contract with no rows skips this test.
                        ' The test runs even when visa is already True, which
                        ' cannot change the outcome.
                        If ho.nuvarandeavtal.Rader.Count > 0 AndAlso CStr(ho.nuvarandeavtal.Rader.Item(0).belopp).ToUpper.IndexOf(searchstr) >= 0 And Not CheckBox2.Checked And Not CheckBox3.Checked And Not CheckBox8.Checked Then
                            ' CStr of a Double uses the current culture, so a belopp of 8500
                            ' becomes the text 8500 and a search for 850 matches it. AndAlso stops
                            ' before Item(0) when Rader is empty; the And conditions that follow
                            ' are still evaluated.
                            visa = True
                        End If
                    End If

                    ' The invoice lookup sits outside the current-contract block, so a unit
                    ' without a current contract can still be found through an invoice on any of
                    ' its contracts. CheckBox8 does not gate this lookup.
                    If visa = False And Not CheckBox2.Checked And Not CheckBox3.Checked Then 'kolla om det finns en aktuell avi som matchar sökresultatet
                        ' LIKE '%' with the term matches invoice numbers or OCR references
                        ' that end with the search text. A search for 1234 finds 881234 but
                        ' not 123456. The join limits the search to invoices of any contract
                        ' on this unit, whatever their date. Only single quotes are doubled,
                        ' so a % or _ typed in the search acts as a LIKE wildcard.
                        sqlstr = "SELECT Avier.Avinummer, Avier.OCR, Avtal.[Hyresobjekt-ID] FROM Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID] WHERE (Avier.Avinummer Like '%" & searchstr.Replace("'", "''") & "' OR Avier.OCR Like '%" & searchstr.Replace("'", "''") & "') AND Avtal.[Hyresobjekt-ID] = " & ho.HyresobjektID & ";"
                        ' A new recordset opens for the lookup. Only whether any row comes back
                        ' matters; the selected columns are never read.
                        rs = New ADODB.Recordset
                        rs.Open(sqlstr, connobj, 2, 3)

                        ' One matching invoice is enough to show the unit. The number of rows
                        ' returned is not used.
                        If Not rs.EOF Then
                            visa = True

                        End If
                        ' The recordset is closed and released immediately, so rs can be reopened
                        ' by the later lookups of this unit.
                        rs.Close()
                        rs = Nothing
                    End If

                    ' Upcoming contracts are searched only when nothing has matched so far,
                    ' and only the first one, Item(0), is examined.
                    If Not ho.kommandeavtal Is Nothing And visa = False Then
                        ' An upcoming collection that exists but is empty is skipped without
                        ' error, because Item(0) is read only when Count is above zero.
                        If ho.kommandeavtal.Count > 0 Then

                            ' This is the same date matching as for the current contract, applied
                            ' only to the first upcoming contract. The same three checkboxes can
                            ' switch it off.
                            If ho.kommandeavtal.Item(0).From.IndexOf(searchstr) >= 0 And Not CheckBox2.Checked And Not CheckBox3.Checked And Not CheckBox8.Checked Then
                                visa = True
                            ElseIf ho.kommandeavtal.Item(0).Tom.IndexOf(searchstr) >= 0 And Not CheckBox2.Checked And Not CheckBox3.Checked And Not CheckBox8.Checked Then
                                ' The end date is tried only after the start date fails to match.
                                visa = True
                            End If

                            ' Tenant matching is skipped when a date has already matched, or when
                            ' CheckBox3 or CheckBox8 is checked.
                            If Not CheckBox3.Checked And Not CheckBox8.Checked And visa = False Then
                                ' The loop walks the tenants of the first upcoming contract in
                                ' list order.
                                For Each hg In ho.kommandeavtal.Item(0).Hyresgäster
                                    ' The name is matched as a case-insensitive substring, as for
                                    ' current tenants.
                                    If hg.Namn.ToUpper.IndexOf(searchstr) >= 0 Then
                                        visa = True
                                    ElseIf hg.Personnummer.ToUpper.IndexOf(searchstr) >= 0 Then
                                        ' A match on any part of the personal number also shows
                                        ' the unit.
                                        visa = True
                                    End If

                                    ' The sublet tenant of the upcoming contract is tested inside
                                    ' the tenant loop, with the same two Nothing guards as for the
                                    ' current contract.
                                    If ho.kommandeavtal.Item(0).andrahand IsNot Nothing Then
                                        If ho.kommandeavtal.Item(0).andrahand.andrahandhyresgäst IsNot Nothing Then
                                            If ho.kommandeavtal.Item(0).andrahand.andrahandhyresgäst.namn.ToUpper.IndexOf(searchstr) >= 0 Then
                                                visa = True
                                            End If
                                        End If
                                    End If

                                    If visa Then
                                        ' The tenant loop is left at the first match.
                                        Exit For
                                    End If
                                Next
                            End If

                        End If
                    End If

                    'sök också i de tidigare avtalen
                    If ho.tidigareavtal IsNot Nothing And visa = False Then
                        'kolla varje tidigare avtal
                        'först kolla om datan stämmer
                        For Each avt As avtal In ho.tidigareavtal
                            ' Earlier contracts are matched on dates and tenant names or
                            ' personal numbers only. Unlike the current and upcoming
                            ' contracts, they are not matched on sublet tenant or amount.
                            ' Every earlier contract is tried until one matches.
                            If avt.From.IndexOf(searchstr) >= 0 And Not CheckBox2.Checked And Not CheckBox3.Checked And Not CheckBox8.Checked Then
                                ' Each earlier contract's start date is searched as text.
                                ' CheckBox2, CheckBox3 or CheckBox8 turns this off.
                                visa = True
                            ElseIf avt.Tom.IndexOf(searchstr) >= 0 And Not CheckBox2.Checked And Not CheckBox3.Checked And Not CheckBox8.Checked Then
                                ' The end date is tried second, under the same checkbox rule.
                                visa = True
                            End If
                            ' Tenants of this earlier contract are searched only while nothing has
                            ' matched, including matches from earlier contracts already visited in
                            ' this loop.
                            If Not CheckBox3.Checked And Not CheckBox8.Checked And visa = False Then
                                ' hg is the same variable reused from the loops above.
                                For Each hg In avt.Hyresgäster
                                    If hg.Namn.ToUpper.IndexOf(searchstr) >= 0 Then
                                        ' A name match shows the unit, just as for current and
                                        ' upcoming tenants.
                                        visa = True
                                    ElseIf hg.Personnummer.ToUpper.IndexOf(searchstr) >= 0 Then
                                        ' So does a match on any part of the personal number.
                                        visa = True
                                    End If
                                    If visa Then
                                        ' This Exit For leaves only the tenant loop. The outer
                                        ' loop over earlier contracts has no exit, so it visits
                                        ' the rest, but nothing inside it can set visa back to
                                        ' False.
                                        Exit For
                                    End If
                                Next
                            End If
                        Next
                        ' This query and its checkbox gating are identical to the lookup above. It
                        ' runs only for a unit that has an earlier-contract collection and still
                        ' has no match.
                        If visa = False And Not CheckBox2.Checked And Not CheckBox3.Checked Then 'kolla om det finns en aktuell avi som matchar sökresultatet
                            sqlstr = "SELECT Avier.Avinummer, Avier.OCR, Avtal.[Hyresobjekt-ID] FROM Avier INNER JOIN Avtal ON Avier.[Avtals-ID] = Avtal.[Avtals-ID] WHERE (Avier.Avinummer Like '%" & searchstr.Replace("'", "''") & "' OR Avier.OCR Like '%" & searchstr.Replace("'", "''") & "') AND Avtal.[Hyresobjekt-ID] = " & ho.HyresobjektID & ";"
                            rs = New ADODB.Recordset
                            rs.Open(sqlstr, connobj, 2, 3)

                            ' Any returned row shows the unit.
                            If Not rs.EOF Then
                                visa = True

                            End If
                            ' The recordset is closed and released before the row build reuses rs.
                            rs.Close()
                            rs = Nothing
                        End If
                    End If

                End If
            End If

            'visa/dölj rad
            '------------------
            If visa Then
                'visa det som skall visas
                '---------------------------
                If Not hid = ho.HyresobjektID Then
                    ' hid holds the id of the last unit that was given a row, so a unit
                    ' appearing twice in a row in hocoll gets only one grid row. Only
                    ' neighbours are merged; the same id coming back after another visible
                    ' unit gets a second row.
                    Dim hyresgästlista As String = ""
                    ' visa is already True when this point is reached, so the body always runs for
                    ' a unit that gets here.
                    If visa Then
                        ' Any exception while building the row is swallowed. The row already
                        ' added to the grid stays in place, possibly only partly filled, and
                        ' still counts in antalrader. The settings recordset and dataset2 are
                        ' closed in the Catch if they are still open.
                        Try
                            ' Cells are written at row antalrader after the increment, so on
                            ' entry the caller's count must be one below Grid1.Rows, with one
                            ' row above the data. For example, with Grid1.Rows at 5 and
                            ' antalrader at 4, the grid grows to 6 rows and row 5, the new
                            ' last row, is filled.
                            antalrader = antalrader + 1
                            ' The grid row is added before any cell is written, so a row whose
                            ' build throws still stays in the grid.
                            Grid1.Rows = Grid1.Rows + 1

                            ' tempnr is the grid column for the next visible setting, and it
                            ' starts at 1 for each new row.
                            Dim tempnr As Integer = 1
                            ' These totals are declared for the whole function, so they must
                            ' be reset for every unit. Otherwise rent, VAT and supplements of
                            ' the previous unit would leak into this row.
                            moms = 0
                            indextillägg = 0
                            procentuelltillägg = 0
                            tilläggtot = 0
                            hyra = 0

                            'först kolla om det finns ett nuvarande avtal - räkna i så fall ut hyra, moms och tillägg
                            If Not ho.nuvarandeavtal Is Nothing Then
                                ' Räknauttillägg receives the index object and the current year as
                                ' text. Its result is then used by every rent, index and VAT
                                ' column of this row.
                                If Not ho.nuvarandeavtal.index Is Nothing Then
                                    ' indextillägg stays 0 when the contract has no index
                                    ' clause. The year is passed as text, such as the four
                                    ' digits of the current year.
                                    indextillägg = Rep.Räknauttillägg(ho.nuvarandeavtal.index, Now.Year.ToString)
                                End If

                                ' procuppr is only tested for presence. The whole contract is
                                ' passed to Rep together with today's date text.
                                If Not ho.nuvarandeavtal.procuppr Is Nothing Then
                                    ' procentuelltillägg stays 0 without a percentage clause.
                                    ' Otherwise it comes from Rep for today's short-date text.
                                    procentuelltillägg = Rep.Räknautprocenttillägg(ho.nuvarandeavtal, Now.ToShortDateString)
                                End If

                                ' The first row whose end date is today or later, or open,
                                ' gives hyra, and the loop stops there. With rows in date
                                ' order this is the row in force now. If no row qualifies,
                                ' hyra and moms stay 0.
                                For Each avr As avtalsrad In ho.nuvarandeavtal.Rader
                                    ' This is a text comparison against today's date string, so a
                                    ' row ending today still qualifies. The order of Rader decides
                                    ' which qualifying row wins.
                                    If avr.tom >= searchdate Or avr.tom = "____-__-__" Then
                                        ' Only the amount of the first qualifying row is used;
                                        ' amounts from later rows are not added to it.
                                        hyra = avr.belopp
                                        ' Momssats is a percentage, so a rate of 25 means a factor
                                        ' of 0.25. A rate of 0 or less adds no VAT, not even on
                                        ' the supplements.
                                        If avr.Momssats > 0 Then

                                            ' VAT on the row amount plus VAT at the same rate on
                                            ' the index and percentage supplements. For example,
                                            ' with belopp 120000, Momssats 25, index 3000 and
                                            ' percentage 2000, moms is 30000 + 750 + 500 =
                                            ' 31250. A row with a rate of 0 adds no VAT on the
                                            ' supplements either.
                                            moms = moms + (avr.belopp * (avr.Momssats / 100))
                                            'lägg till index o proc momsen
                                            If indextillägg > 0 Then
                                                ' Only a positive index supplement is taxed. A
                                                ' negative one, such as -1000, leaves moms unchanged
                                                ' while still lowering the rent totals by 1000.
                                                moms = moms + (indextillägg * (avr.Momssats / 100))
                                            End If
                                            If procentuelltillägg > 0 Then
                                                ' The percentage supplement follows the same
                                                ' positive-only rule, at the same rate as the rent
                                                ' row.
                                                moms = moms + (procentuelltillägg * (avr.Momssats / 100))
                                            End If
                                        End If

                                        ' The loop stops at the first qualifying row, so hyra and
                                        ' moms both describe one single row.
                                        Exit For
                                    End If
                                Next

                                ' A new cl_skapa.Class1 is created per row and given the
                                ' shared connection before Summeratillägg is called.
                                Dim test As New cl_skapa.Class1
                                Dim tilläggmoms As Double = 0
                                ' test gets the same connection as every other query in this
                                ' function before Summeratillägg runs.
                                test.Conn = connobj
                                ' tilläggmoms starts at 0 and whatever the call leaves in it
                                ' is added to moms. tilläggtot is the yearly supplement total
                                ' used by the supplement and total columns.
                                tilläggtot = test.Summeratillägg(ho.nuvarandeavtal.ID, Date.Now.ToShortDateString, True, tilläggmoms)
                                ' This addition comes after the row loop, so supplement VAT counts
                                ' even when no contract row is in force and hyra stays 0. For
                                ' example, a moms of 31250 plus a tilläggmoms of 1500 gives 32750.
                                moms = moms + tilläggmoms
                            End If

                            'kolla vilka fält som skall visas
                            '-------------------------------------------

                            If progsetting.CurrentUser Is Nothing Then
                                ' User id 0 holds the column layout used when nobody is logged
                                ' in. The settings are read in Sortering order, which becomes
                                ' the column order.
                                sqlstr = "SELECT * FROM MOfält WHERE [Användar-ID] = 0 ORDER BY Sortering;"
                            Else
                                ' Each logged-in user has their own set of MOfält rows, so
                                ' column choice and order are per user.
                                sqlstr = "SELECT * FROM MOfält WHERE [Användar-ID] = " & progsetting.CurrentUser.ID & " ORDER BY Sortering;"
                            End If

                            ' rs is reused for the settings. Every filter query above has already
                            ' closed it, so opening it here cuts no other recordset short.
                            rs = New ADODB.Recordset
                            rs.Open(sqlstr, connobj, 2, 3)

                            ' Each pass handles one MOfält row. Visible rows take consecutive
                            ' columns, and hidden rows are skipped without using a column.
                            Do While rs.EOF = False
                                ' Settings with Visa not True are skipped entirely and take no
                                ' column.
                                If rs.Fields("Visa").Value = True Then
                                    ' The builder is picked for each setting by the unit's
                                    ' contract state, which nothing in this loop changes, so every
                                    ' setting of one unit takes the same branch. With a current
                                    ' contract, each visible setting writes exactly one cell.
                                    If ho.nuvarandeavtal IsNot Nothing Then
                                        ' The two names Hyresobjekt and Hyresobjektsnamn both
                                        ' show the unit name.
                                        If rs.Fields("Namn").Value = "Hyresobjekt" Or rs.Fields("Namn").Value = "Hyresobjektsnamn" Then
                                            ' In this builder the unit name goes to the column of
                                            ' its own setting, tempnr, not to a fixed column.
                                            Grid1.Cell(antalrader, tempnr).Text = ho.Namn
                                            ' Every cell that is written is also set Locked, here
                                            ' and in the builders below.
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Nuv. hyresgäst" Then
                                            ' The list is cleared before the loop, so it starts
                                            ' empty even if the tenant column appears more than
                                            ' once in the settings.
                                            hyresgästlista = ""
                                            ' A missing tenant collection leaves the list empty,
                                            ' and the length test below keeps it empty.
                                            If ho.nuvarandeavtal.Hyresgäster IsNot Nothing Then
                                                ' Names are appended in the order of Hyresgäster.
                                                For Each hg In ho.nuvarandeavtal.Hyresgäster
                                                    ' The red mark for a protected identity is set on
                                                    ' the tenant column, tempnr.
                                                    If hg.skyddadidentitet = -1 Then Grid1.Cell(antalrader, tempnr).ForeColor = Drawing.Color.Red
                                                    ' namn and Namn are the same member, since Visual
                                                    ' Basic names are not case-sensitive.
                                                    nuvhyresgäst = hg.namn
                                                    ' With tenants A and B the list becomes "A, B, "
                                                    ' before the trailing separator is cut.
                                                    hyresgästlista = hyresgästlista + nuvhyresgäst + ", "
                                                Next
                                            Else
                                                hyresgästlista = ""
                                            End If

                                            ' This drops the trailing ", " left by the loop, so
                                            ' "A, B, " becomes "A, B". The length test keeps an
                                            ' empty list from failing in Substring.
                                            If hyresgästlista.Length > 2 Then
                                                hyresgästlista = hyresgästlista.Substring(0, hyresgästlista.Length - 2)
                                            End If
                                            ' The cell gets the trimmed list, or empty text when
                                            ' there are no tenants.
                                            Grid1.Cell(antalrader, tempnr).Text = hyresgästlista
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "e-faktura mottagare" Then
                                            ' efhg is only tested for Nothing. A recipient with an
                                            ' empty name also leaves the cell empty.
                                            If Not ho.nuvarandeavtal.efhg Is Nothing Then
                                                ' efhg is the tenant set as e-invoice recipient.
                                                ' Without one the cell is blank.
                                                Grid1.Cell(antalrader, tempnr).Text = ho.nuvarandeavtal.efhg.Namn
                                            Else
                                                Grid1.Cell(antalrader, tempnr).Text = ""
                                            End If
                                            ' The cell is locked whether or not a recipient
                                            ' exists.
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Telefon" Then
                                            ' Only a missing collection gives an empty cell.
                                            ' Otherwise the Hemtelefon of Item(0) is shown.
                                            If ho.nuvarandeavtal.Hyresgäster IsNot Nothing Then
                                                ' Phone, fax, mobile, personal number and e-mail all
                                                ' show the first tenant only, even when the contract
                                                ' lists several.
                                                Grid1.Cell(antalrader, tempnr).Text = ho.nuvarandeavtal.Hyresgäster.Item(0).Hemtelefon
                                            Else
                                                Grid1.Cell(antalrader, tempnr).Text = ""
                                            End If
                                            ' The cell is locked in both cases.
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Telefax" Then
                                            ' The fax of the first tenant is shown under the same
                                            ' guard.
                                            If ho.nuvarandeavtal.Hyresgäster IsNot Nothing Then
                                                Grid1.Cell(antalrader, tempnr).Text = ho.nuvarandeavtal.Hyresgäster.Item(0).fax
                                            Else
                                                Grid1.Cell(antalrader, tempnr).Text = ""
                                            End If
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Mobil" Then
                                            ' The mobile number of the first tenant is shown under
                                            ' the same guard.
                                            If ho.nuvarandeavtal.Hyresgäster IsNot Nothing Then
                                                Grid1.Cell(antalrader, tempnr).Text = ho.nuvarandeavtal.Hyresgäster.Item(0).mobil
                                            Else
                                                Grid1.Cell(antalrader, tempnr).Text = ""
                                            End If

                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Pers./Orgnr" Then
                                            ' The personal or organisation number of the first
                                            ' tenant is shown under the same guard.
                                            If ho.nuvarandeavtal.Hyresgäster IsNot Nothing Then
                                                Grid1.Cell(antalrader, tempnr).Text = ho.nuvarandeavtal.Hyresgäster.Item(0).Personnummer
                                            Else
                                                Grid1.Cell(antalrader, tempnr).Text = ""
                                            End If

                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "e-post" Then
                                            ' The e-mail address of the first tenant is shown
                                            ' under the same guard.
                                            If ho.nuvarandeavtal.Hyresgäster IsNot Nothing Then
                                                Grid1.Cell(antalrader, tempnr).Text = ho.nuvarandeavtal.Hyresgäster.Item(0).epost
                                            Else
                                                Grid1.Cell(antalrader, tempnr).Text = ""
                                            End If
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Lghnr" Then
                                            ' Lghnr comes from the unit itself and does not depend
                                            ' on the contract.
                                            Grid1.Cell(antalrader, tempnr).Text = ho.Lghnr
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Adress" Then
                                            ' The address columns read ho.Adress, the unit's
                                            ' address object, so they give the same values in
                                            ' every builder.
                                            Grid1.Cell(antalrader, tempnr).Text = ho.Adress.Adress
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Postnr" Then
                                            Grid1.Cell(antalrader, tempnr).Text = ho.Adress.Postnr
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Ort" Then
                                            ' Ort and Kommun come from the same address object as
                                            ' Adress and Postnr.
                                            Grid1.Cell(antalrader, tempnr).Text = ho.Adress.Ort
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Kommun" Then
                                            Grid1.Cell(antalrader, tempnr).Text = ho.Adress.Kommun
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Område" Then
                                            ' A property without an område gives an empty but
                                            ' locked cell.
                                            If ho.Fastighet.område IsNot Nothing Then
                                                ' The område name is reached through ho.Fastighet,
                                                ' the property the unit belongs to.
                                                Grid1.Cell(antalrader, tempnr).Text = ho.Fastighet.område.Namn
                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                            Else
                                                Grid1.Cell(antalrader, tempnr).Text = ""
                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                            End If

                                        ElseIf rs.Fields("Namn").Value = "Kategori" Then
                                            ' Kategori is read straight from the unit, the same
                                            ' way in all three builders.
                                            Grid1.Cell(antalrader, tempnr).Text = ho.Kategori.Namn
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Verksamhetsinriktning" Then
                                            ' The outer test has already ensured a current
                                            ' contract in this builder, so only verksamhet decides
                                            ' between its name and an empty cell.
                                            If Not ho.nuvarandeavtal Is Nothing Then
                                                If Not ho.nuvarandeavtal.verksamhet Is Nothing Then
                                                    Grid1.Cell(antalrader, tempnr).Text = ho.nuvarandeavtal.verksamhet.namn
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                Else
                                                    Grid1.Cell(antalrader, tempnr).Text = ""
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                End If
                                            Else
                                                Grid1.Cell(antalrader, tempnr).Text = ""
                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                            End If
                                        ElseIf rs.Fields("Namn").Value = "Hyresgäst bor kvar" Then
                                            ' The cell is first blanked and locked, then shows
                                            ' "Ja" only when the unit is locked because the
                                            ' tenant stays. There is no "Nej" value here.
                                            Grid1.Cell(antalrader, tempnr).Text = ""
                                            ' The cell is locked before the test, so it is locked
                                            ' even when it stays blank.
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                            ' låst_då_hg_bor_kvar is a flag on the unit, not on
                                            ' the contract.
                                            If ho.låst_då_hg_bor_kvar Then
                                                Grid1.Cell(antalrader, tempnr).Text = "Ja"
                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                            End If
                                        ElseIf rs.Fields("Namn").Value = "Stödboende adress" Then
                                            ' aviadress is cleared for each column, so a
                                            ' Stödboende address never leaks into another row.
                                            aviadress = ""
                                            ' Only the first Avtalaviadresser row named
                                            ' Stödboende is used. Referens, when not null, comes
                                            ' first and is followed by nl and then Adress. With
                                            ' no row the cell is empty.
                                            sqlstr = "SELECT Adress, Referens FROM Avtalaviadresser WHERE [Avtals-ID] = " & ho.nuvarandeavtal.ID & " AND Namn = 'Stödboende';"
                                            ' dataset2 is free in this builder, because the
                                            ' settings loop here runs on rs.
                                            dataset2 = New ADODB.Recordset
                                            dataset2.Open(sqlstr, connobj, 2, 3)
                                            If Not dataset2.EOF Then
                                                ' Referens and nl come first only when Referens is
                                                ' not null. A Referens of empty text, which is not
                                                ' null, still makes the cell start with a line
                                                ' break.
                                                If dataset2.Fields("Referens").Value IsNot DBNull.Value Then aviadress = CStr(dataset2.Fields("Referens").Value & nl)
                                                ' Adress is always appended after any reference.
                                                aviadress = CStr(aviadress & dataset2.Fields("Adress").Value)

                                            End If
                                            ' The recordset is closed at once, since a later
                                            ' setting may open dataset2 again.
                                            dataset2.Close()
                                            dataset2 = Nothing

                                            ' The cell gets empty text when no Stödboende row
                                            ' exists.
                                            Grid1.Cell(antalrader, tempnr).Text = aviadress
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Referensboende adress" Then
                                            aviadress = ""
                                            ' This works the same way as Stödboende, for the row
                                            ' named Referensboende.
                                            sqlstr = "SELECT Adress, Referens FROM Avtalaviadresser WHERE [Avtals-ID] = " & ho.nuvarandeavtal.ID & " AND Namn = 'Referensboende';"
                                            ' The same lookup runs with the Namn value
                                            ' Referensboende.
                                            dataset2 = New ADODB.Recordset
                                            dataset2.Open(sqlstr, connobj, 2, 3)
                                            If Not dataset2.EOF Then
                                                If dataset2.Fields("Referens").Value IsNot DBNull.Value Then aviadress = CStr(dataset2.Fields("Referens").Value & nl)
                                                aviadress = CStr(aviadress & dataset2.Fields("Adress").Value)

                                            End If
                                            ' The recordset is closed before the next setting.
                                            dataset2.Close()
                                            dataset2 = Nothing
                                            Grid1.Cell(antalrader, tempnr).Text = aviadress
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Typ" Then
                                            ' Typ.namn comes from the unit's type object.
                                            Grid1.Cell(antalrader, tempnr).Text = ho.Typ.namn
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Storlek" Then
                                            ' Storlek is assigned as a number through Visual
                                            ' Basic's default conversion, with no kr suffix or
                                            ' thousands grouping.
                                            Grid1.Cell(antalrader, tempnr).Text = ho.Storlek
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Andelstal" Then
                                            Try
                                                ' The query selects only Värde. The unit and date
                                                ' conditions are appended on the next line.
                                                sqlstr = "SELECT Värde FROM Andelstal"
                                                ' This takes the share value in force today:
                                                ' Fromdatum on or before today, and Tomdatum on or
                                                ' after today or the open marker. Dates are compared
                                                ' as text in the query, with the same format
                                                ' requirement as above. Only the first matching row
                                                ' is shown.
                                                sqlstr = sqlstr & " WHERE (((Andelstal.[Hyresobjekt-ID])=" & ho.HyresobjektID & ") AND ((Andelstal.[Fromdatum])<='" & Date.Now.ToShortDateString.ToString & "') AND ((Andelstal.Tomdatum)>='" & Date.Now.ToShortDateString.ToString & "' Or (Andelstal.Tomdatum)='____-__-__'))"
                                                sqlstr = sqlstr & ";"
                                                dataset2 = New ADODB.Recordset
                                                dataset2.Open(sqlstr, connobj, 2, 3)
                                                ' Only the first row is read, even if several share
                                                ' periods cover today.
                                                If Not dataset2.EOF Then
                                                    ' CStr uses the current culture, so a fractional
                                                    ' share shows with the culture's decimal separator.
                                                    Grid1.Cell(antalrader, tempnr).Text = CStr(dataset2.Fields("Värde").Value)
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                End If
                                                ' This is reached with or without a row. When no
                                                ' share period covers today, the cell is neither
                                                ' written nor locked.
                                                dataset2.Close()
                                                dataset2 = Nothing

                                            Catch ex As Exception
                                                ' The State test avoids closing a recordset that
                                                ' never opened, since ADO raises an error on Close
                                                ' of a closed recordset.
                                                If dataset2 IsNot Nothing AndAlso dataset2.State = ADODB.ObjectStateEnum.adStateOpen Then dataset2.Close()
                                                ' A failed share lookup leaves an empty, locked cell
                                                ' instead of stopping the row.
                                                Grid1.Cell(antalrader, tempnr).Text = ""
                                                Grid1.Cell(antalrader, tempnr).Locked = True

                                            End Try
                                        ElseIf rs.Fields("Namn").Value = "Våning" Then
                                            ' Våning comes from the unit and is assigned without
                                            ' formatting.
                                            Grid1.Cell(antalrader, tempnr).Text = ho.Våning
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Hiss" Then
                                            ' The lift flag is read from the address, so every
                                            ' unit at one address shows the same answer.
                                            If ho.Adress.harhiss Then
                                                Grid1.Cell(antalrader, tempnr).Text = "Ja"
                                            Else
                                                Grid1.Cell(antalrader, tempnr).Text = "Nej"
                                            End If

                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Balkong" Then
                                            ' Balcony and patio are flags on the unit itself,
                                            ' shown as Ja or Nej.
                                            If ho.harbalkong Then
                                                Grid1.Cell(antalrader, tempnr).Text = "Ja"
                                            Else
                                                Grid1.Cell(antalrader, tempnr).Text = "Nej"
                                            End If

                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Altan" Then
                                            If ho.haraltan Then
                                                Grid1.Cell(antalrader, tempnr).Text = "Ja"
                                            Else
                                                Grid1.Cell(antalrader, tempnr).Text = "Nej"
                                            End If

                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Bashyra" Then
                                            ' Bashyra is the unit's own rent field, assigned as a
                                            ' number without formatting, unlike the calculated
                                            ' rent columns that end in kr.
                                            Grid1.Cell(antalrader, tempnr).Text = ho.Hyra
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Hyra/år" Then
                                            ' "##,##0" rounds to whole kronor and groups
                                            ' thousands according to the current culture. For
                                            ' example, 120000 + 3000 + 2000 shows as 125 000 kr
                                            ' with Swedish settings.
                                            Grid1.Cell(antalrader, tempnr).Text = Format(hyra + indextillägg + procentuelltillägg, "##,##0") & " kr"
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Hyra/år/m²" Then
                                            ' And evaluates both sides. With size 80 and hyra 0,
                                            ' the else branch shows 0 kr even when the index and
                                            ' percentage supplements are not zero.
                                            If ho.Storlek > 0 And hyra > 0 Then
                                                ' Size and rent must both be positive, which avoids
                                                ' dividing by zero. Otherwise the cell shows 0 kr.
                                                ' For example, 125000 on 80 m² gives 1562.5, plus
                                                ' 0.5 is 1563, and Fix keeps 1563.
                                                Grid1.Cell(antalrader, tempnr).Text = Format(Fix(((hyra + indextillägg + procentuelltillägg) / ho.Storlek) + 0.5), "##,##0") & " kr"
                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                            Else
                                                ' Format(0, "##,##0") gives 0, so the cell reads 0
                                                ' kr.
                                                Grid1.Cell(antalrader, tempnr).Text = Format(0, "##,##0") & " kr"
                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                            End If
                                        ElseIf rs.Fields("Namn").Value = "Hyra/månad" Then
                                            ' The yearly amount is divided by the contract's
                                            ' månader. For example, 125000 / 12 is 10416.67;
                                            ' adding 0.5 and applying Fix gives 10417. Fix(x +
                                            ' 0.5) rounds half up only for positive values: -2.7
                                            ' becomes -2.
                                            Grid1.Cell(antalrader, tempnr).Text = Format(Fix(((hyra + indextillägg + procentuelltillägg) / ho.nuvarandeavtal.månader) + 0.5), "##,##0") & " kr"
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Tillägg/månad" Then
                                            ' Supplements per period follow the same rule. For
                                            ' example, a tilläggtot of 6000 with månader 12
                                            ' gives 500 kr.
                                            Grid1.Cell(antalrader, tempnr).Text = Format(Fix((tilläggtot / ho.nuvarandeavtal.månader) + 0.5), "##,##0") & " kr"
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Index/månad" Then
                                            ' For example, an index of 3000 with månader 12 gives
                                            ' 250; adding 0.5 gives 250.5, and Fix leaves 250.
                                            Grid1.Cell(antalrader, tempnr).Text = Format(Fix((indextillägg / ho.nuvarandeavtal.månader) + 0.5), "##,##0") & " kr"
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Index/år" Then
                                            ' There is no Fix here because the format pattern
                                            ' rounds by itself, so an index of 2999.6 shows as 3
                                            ' 000 kr with Swedish grouping.
                                            Grid1.Cell(antalrader, tempnr).Text = Format(indextillägg, "##,##0") & " kr"
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Moms/månad" Then
                                            ' Monthly VAT uses the same division. For example,
                                            ' 31250 / 12 is 2604.17, which shows as 2604 kr.
                                            Grid1.Cell(antalrader, tempnr).Text = Format(Fix((moms / ho.nuvarandeavtal.månader) + 0.5), "##,##0") & " kr"
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Moms/år" Then
                                            ' Yearly VAT is rounded with the same Fix(x + 0.5)
                                            ' rule before formatting.
                                            Grid1.Cell(antalrader, tempnr).Text = Format(Fix(moms + 0.5), "##,##0") & " kr"
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Tot. hyra år" Then
                                            ' The yearly total is rent, index, percentage and
                                            ' supplements. For example, 120000 + 3000 + 2000 +
                                            ' 6000 gives 131000 kr.
                                            Grid1.Cell(antalrader, tempnr).Text = Format(hyra + indextillägg + procentuelltillägg + tilläggtot, "##,##0") & " kr"
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Tot. hyra månad" Then
                                            ' The monthly total is the yearly total divided by
                                            ' månader. For example, 131000 / 12 is 10916.67,
                                            ' which shows as 10917 kr.
                                            Grid1.Cell(antalrader, tempnr).Text = Format(Fix(((hyra + indextillägg + procentuelltillägg + tilläggtot) / ho.nuvarandeavtal.månader) + 0.5), "##,##0") & " kr"
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Tot. hyra år/m²" Then
                                            ' Only the size is tested here. A zero-size unit
                                            ' shows 0 kr instead of dividing by zero.
                                            If ho.Storlek > 0 Then
                                                ' For example, 131000 on 80 m² is 1637.5; adding 0.5
                                                ' gives 1638, which Fix keeps.
                                                Grid1.Cell(antalrader, tempnr).Text = Format(Fix(((hyra + indextillägg + procentuelltillägg + tilläggtot) / ho.Storlek) + 0.5), "##,##0") & " kr"
                                            Else
                                                Grid1.Cell(antalrader, tempnr).Text = Format(0, "##,##0") & " kr"
                                            End If
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Fr.o.m." Then
                                            If Not ho.nuvarandeavtal Is Nothing Then
                                                ' The start date of the current contract is shown as
                                                ' stored text.
                                                Grid1.Cell(antalrader, tempnr).Text = ho.nuvarandeavtal.From
                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                            Else
                                                Grid1.Cell(antalrader, tempnr).Text = ""
                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                            End If

                                        ElseIf rs.Fields("Namn").Value = "T.o.m." Then
                                            If Not ho.nuvarandeavtal Is Nothing Then
                                                ' The end date is shown as stored text, with no
                                                ' conversion.
                                                Grid1.Cell(antalrader, tempnr).Text = ho.nuvarandeavtal.Tom
                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                            Else
                                                Grid1.Cell(antalrader, tempnr).Text = ""
                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                            End If
                                        ElseIf rs.Fields("Namn").Value = "Uppsägningstid" Then
                                            If Not ho.nuvarandeavtal Is Nothing Then
                                                ' Upps is the contract's notice-period object, shown
                                                ' by its name.
                                                Grid1.Cell(antalrader, tempnr).Text = ho.nuvarandeavtal.Upps.Namn
                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                            Else
                                                Grid1.Cell(antalrader, tempnr).Text = ""
                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                            End If
                                        ElseIf rs.Fields("Namn").Value = "Förlängningstid" Then
                                            If Not ho.nuvarandeavtal Is Nothing Then
                                                ' Förl is the contract's extension-period object,
                                                ' shown by its name.
                                                Grid1.Cell(antalrader, tempnr).Text = ho.nuvarandeavtal.Förl.Namn
                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                            Else
                                                Grid1.Cell(antalrader, tempnr).Text = ""
                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                            End If
                                        ElseIf rs.Fields("Namn").Value = "Betalningssätt" Then
                                            If Not ho.nuvarandeavtal Is Nothing Then
                                                ' These tests are case-sensitive on lower-case
                                                ' codes, unlike the filter above, which upper-cases.
                                                ' A code outside this list sets no text, and the
                                                ' cell keeps what it had.
                                                If ho.nuvarandeavtal.BETSÄTT = "bg" Then
                                                    Grid1.Cell(antalrader, tempnr).Text = "Bankgiro"
                                                ElseIf ho.nuvarandeavtal.BETSÄTT = "bgocr" Then
                                                    Grid1.Cell(antalrader, tempnr).Text = "Bankgiro OCR"
                                                ElseIf ho.nuvarandeavtal.BETSÄTT = "pg" Then
                                                    Grid1.Cell(antalrader, tempnr).Text = "Plusgiro"
                                                ElseIf ho.nuvarandeavtal.BETSÄTT = "pgocr" Then
                                                    Grid1.Cell(antalrader, tempnr).Text = "Plusgiro OCR"
                                                ElseIf ho.nuvarandeavtal.BETSÄTT = "ag" Then
                                                    Grid1.Cell(antalrader, tempnr).Text = "Autogiro"
                                                ElseIf ho.nuvarandeavtal.BETSÄTT = "ef" Then
                                                    ' The feature filter has no keyword for ef, so an
                                                    ' e-invoice contract can only be shown here, not
                                                    ' filtered on.
                                                    Grid1.Cell(antalrader, tempnr).Text = "E-faktura"
                                                End If
                                                ' The cell is locked even when no code matched and
                                                ' its text was left unchanged.
                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                            Else
                                                Grid1.Cell(antalrader, tempnr).Text = ""
                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                            End If
                                        ElseIf rs.Fields("Namn").Value = "E-post avis." Then
                                            If Not ho.nuvarandeavtal Is Nothing Then
                                                ' The e-mail invoice flag is read from the first
                                                ' tenant only.
                                                If ho.nuvarandeavtal.Hyresgäster(0).Skickaavipåepost = True Then
                                                    ' The cell shows Ja when the first tenant has e-mail
                                                    ' invoices set; otherwise it is blank, never Nej.
                                                    Grid1.Cell(antalrader, tempnr).Text = "Ja"
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                Else
                                                    Grid1.Cell(antalrader, tempnr).Text = ""
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                End If
                                            Else
                                                Grid1.Cell(antalrader, tempnr).Text = ""
                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                            End If

                                        ElseIf rs.Fields("Namn").Value = "Uppsagt" Then
                                            If ho.nuvarandeavtal IsNot Nothing Then
                                                ' Uppsagt is compared with True, so only a
                                                ' terminated current contract gets one of the JA
                                                ' labels.
                                                If ho.nuvarandeavtal.Uppsagt = True Then
                                                    ' A terminated contract shows "JA (Nytt avtal)" when
                                                    ' an upcoming contract exists, "JA (Omförh.)" when
                                                    ' it is marked for renegotiation, and plain "JA"
                                                    ' otherwise. The order of these tests decides which
                                                    ' label wins when both apply.
                                                    If ho.kommandeavtal.Count > 0 Then
                                                        Grid1.Cell(antalrader, tempnr).Text = "JA (Nytt avtal)"
                                                    ElseIf ho.nuvarandeavtal.föromförhandling Then
                                                        Grid1.Cell(antalrader, tempnr).Text = "JA (Omförh.)"

                                                    Else
                                                        Grid1.Cell(antalrader, tempnr).Text = "JA"
                                                    End If
                                                Else
                                                    ' A contract that is not terminated gives a blank
                                                    ' cell.
                                                    Grid1.Cell(antalrader, tempnr).Text = ""
                                                End If

                                            Else
                                                Grid1.Cell(antalrader, tempnr).Text = ""
                                            End If
                                            ' The cell is locked in every case.
                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                        ElseIf rs.Fields("Namn").Value = "Förfallna avier" Then
                                            Try

                                                If Not ho.nuvarandeavtal Is Nothing Then
                                                    ' The query is built in pieces: the sum column here,
                                                    ' then the filter on the grace date, then grouping
                                                    ' and the contract filter.
                                                    sqlstr = "SELECT Avier.[Avtals-ID], Sum(Avier.Rest) AS SummaförRest"
                                                    ' This sums the unpaid Rest of this contract's
                                                    ' invoices whose anståndsdatum is strictly before
                                                    ' today, so an invoice dated today is not yet
                                                    ' counted. HAVING keeps only this contract's group,
                                                    ' so at most one row comes back.
                                                    sqlstr = sqlstr & " FROM Avier WHERE (((Avier.anståndsdatum)<'" & searchdate & "'))"
                                                    sqlstr = sqlstr & " GROUP BY Avier.[Avtals-ID] HAVING (((Avier.[Avtals-ID])=" & ho.nuvarandeavtal.ID & "));"
                                                    dataset2 = New ADODB.Recordset
                                                    dataset2.Open(sqlstr, connobj, 2, 3)
                                                    ' EOF means that, after grouping, this contract has
                                                    ' no invoices dated before today.
                                                    If Not dataset2.EOF Then
                                                        ' The pattern rounds to whole kronor, so a sum of
                                                        ' 1250.4 shows as 1 250 kr.
                                                        Grid1.Cell(antalrader, tempnr).Text = Format((dataset2.Fields("SummaförRest").Value), "##,##0") & " kr"
                                                        ' A positive sum, meaning money owed, is shown in
                                                        ' red and a negative sum, meaning credit, in green.
                                                        ' Zero keeps the default colour of the new row.
                                                        If dataset2.Fields("SummaförRest").Value > 0 Then
                                                            Grid1.Cell(antalrader, tempnr).ForeColor = Drawing.Color.Red
                                                        ElseIf dataset2.Fields("SummaförRest").Value < 0 Then
                                                            Grid1.Cell(antalrader, tempnr).ForeColor = Drawing.Color.Green
                                                        End If
                                                    Else
                                                        ' A contract with no overdue invoices shows 0 kr,
                                                        ' not a blank cell.
                                                        Grid1.Cell(antalrader, tempnr).Text = Format(0, "##,##0") & " kr"
                                                    End If
                                                    ' The recordset is closed inside the Try. The Catch
                                                    ' opens its own recordset in the same variable.
                                                    dataset2.Close()
                                                    dataset2 = Nothing
                                                Else
                                                    Grid1.Cell(antalrader, tempnr).Text = Format(0, "##,##0") & " kr"
                                                End If
                                                ' The cell is locked after either outcome.
                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                            Catch ex As Exception
                                                ' If the first query throws, the same sum is taken
                                                ' on FFDatum instead of anståndsdatum. An exception
                                                ' in this retry is not caught here and ends the row
                                                ' build through the outer Catch.
                                                sqlstr = "SELECT Avier.[Avtals-ID], Sum(Avier.Rest) AS SummaförRest"
                                                ' FFDatum is compared with the same searchdate text
                                                ' as the first query used.
                                                sqlstr = sqlstr & " FROM Avier WHERE (((Avier.FFDatum)<'" & searchdate & "'))"
                                                sqlstr = sqlstr & " GROUP BY Avier.[Avtals-ID] HAVING (((Avier.[Avtals-ID])=" & ho.nuvarandeavtal.ID & "));"
                                                dataset2 = New ADODB.Recordset
                                                dataset2.Open(sqlstr, connobj, 2, 3)
                                                ' The display rules match the first attempt: a
                                                ' positive sum in red, a negative sum in green, and
                                                ' no rows as 0 kr.
                                                If Not dataset2.EOF Then
                                                    Grid1.Cell(antalrader, tempnr).Text = Format((dataset2.Fields("SummaförRest").Value), "##,##0") & " kr"
                                                    If dataset2.Fields("SummaförRest").Value > 0 Then
                                                        Grid1.Cell(antalrader, tempnr).ForeColor = Drawing.Color.Red
                                                    ElseIf dataset2.Fields("SummaförRest").Value < 0 Then
                                                        Grid1.Cell(antalrader, tempnr).ForeColor = Drawing.Color.Green
                                                    Else
                                                    End If
                                                Else
                                                    Grid1.Cell(antalrader, tempnr).Text = Format(0, "##,##0") & " kr"
                                                End If
                                                ' The recordset is closed before the next setting.
                                                dataset2.Close()
                                                dataset2 = Nothing
                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                            End Try
                                        ElseIf rs.Fields("Namn").Value = "Förfallna avier, tidigare avtal" Then
                                            Try
                                                If Not ho.nuvarandeavtal Is Nothing Then
                                                    ' Only the summed Rest is selected. With no grouping
                                                    ' column, the result is a single value.
                                                    sqlstr = "SELECT Sum(Avier.Rest) AS SummaförRest"
                                                    sqlstr = sqlstr & " FROM (Avtal INNER JOIN Avtal AS Avtal_1 ON Avtal.[Hyresobjekt-ID] = Avtal_1.[Hyresobjekt-ID]) INNER JOIN Avier ON Avtal_1.[Avtals-ID] = Avier.[Avtals-ID]"
                                                    ' The table joins to itself through the unit id.
                                                    ' Avtal is the current contract and Avtal_1 is every
                                                    ' contract on the same unit that ended before the
                                                    ' current one started. Only invoices of those
                                                    ' earlier contracts, dated before today, are summed.
                                                    sqlstr = sqlstr & " WHERE (((Avtal.[Avtals-ID])=" & ho.nuvarandeavtal.ID & ") AND ((Avtal_1.Tomdatum)<[Avtal].[Fromdatum]) AND ((Avier.anståndsdatum)<'" & searchdate & "'))"
                                                    ' With no GROUP BY, the sum covers all matching
                                                    ' invoices as a single value. HAVING drops it when
                                                    ' it is zero or there are no invoices, and the cell
                                                    ' then shows 0 kr.
                                                    sqlstr = sqlstr & " HAVING (((Sum(Avier.Rest))<>0));"
                                                    dataset2 = New ADODB.Recordset
                                                    dataset2.Open(sqlstr, connobj, 2, 3)
                                                    ' EOF here means there are no earlier-contract
                                                    ' invoices before today, or that their sum is
                                                    ' exactly zero.
                                                    If Not dataset2.EOF Then
                                                        ' The sum is rounded to whole kronor and coloured by
                                                        ' its sign, like the current-contract column.
                                                        Grid1.Cell(antalrader, tempnr).Text = Format((dataset2.Fields("SummaförRest").Value), "##,##0") & " kr"
                                                        If dataset2.Fields("SummaförRest").Value > 0 Then
                                                            Grid1.Cell(antalrader, tempnr).ForeColor = Drawing.Color.Red
                                                        ElseIf dataset2.Fields("SummaförRest").Value < 0 Then
                                                            Grid1.Cell(antalrader, tempnr).ForeColor = Drawing.Color.Green
                                                        End If
                                                    Else
                                                        Grid1.Cell(antalrader, tempnr).Text = Format(0, "##,##0") & " kr"
                                                    End If
                                                    ' The recordset is closed before the next setting.
                                                    dataset2.Close()
                                                    dataset2 = Nothing
                                                Else
                                                    Grid1.Cell(antalrader, tempnr).Text = Format(0, "##,##0") & " kr"
                                                End If
                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                            Catch ex As Exception
                                                'sql-kod för Access vy "avier för tidigare avtal i lgh"

                                                sqlstr = "SELECT Sum(Avier.Rest) AS SummaförRest"
                                                sqlstr = sqlstr & " FROM (Avtal INNER JOIN Avtal AS Avtal_1 ON Avtal.[Hyresobjekt-ID] = Avtal_1.[Hyresobjekt-ID]) INNER JOIN Avier ON Avtal_1.[Avtals-ID] = Avier.[Avtals-ID]"
                                                ' This retry uses FFDatum in place of anståndsdatum,
                                                ' as for the current contract's overdue sum.
                                                sqlstr = sqlstr & " WHERE (((Avtal.[Avtals-ID])=" & ho.nuvarandeavtal.ID & ") AND ((Avtal_1.Tomdatum)<[Avtal].[Fromdatum]) AND ((Avier.FFDatum)<'" & searchdate & "'))"
                                                ' HAVING again drops a sum of zero, which then shows
                                                ' as 0 kr.
                                                sqlstr = sqlstr & " HAVING (((Sum(Avier.Rest))<>0));"
                                                dataset2 = New ADODB.Recordset
                                                dataset2.Open(sqlstr, connobj, 2, 3)
                                                ' The display follows the same rules as the first
                                                ' attempt.
                                                If Not dataset2.EOF Then
                                                    Grid1.Cell(antalrader, tempnr).Text = Format((dataset2.Fields("SummaförRest").Value), "##,##0") & " kr"
                                                    If dataset2.Fields("SummaförRest").Value > 0 Then
                                                        Grid1.Cell(antalrader, tempnr).ForeColor = Drawing.Color.Red
                                                    ElseIf dataset2.Fields("SummaförRest").Value < 0 Then
                                                        Grid1.Cell(antalrader, tempnr).ForeColor = Drawing.Color.Green
                                                    Else
                                                    End If
                                                Else
                                                    Grid1.Cell(antalrader, tempnr).Text = Format(0, "##,##0") & " kr"
                                                End If
                                                ' The recordset is closed before the next setting.
                                                dataset2.Close()
                                                dataset2 = Nothing
                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                            End Try
                                        ElseIf rs.Fields("Namn").Value = "Komm. hyresgäst" Then
                                            ' With a current contract, the next tenant is the
                                            ' first tenant of the first upcoming contract. Count
                                            ' > 0 is enough here because Item(0) is not the
                                            ' row's own contract.
                                            If ho.kommandeavtal.Count > 0 Then
                                                ' Hyresgäster(0) is the first tenant of the first
                                                ' upcoming contract.
                                                Grid1.Cell(antalrader, tempnr).Text = ho.kommandeavtal.Item(0).Hyresgäster(0).Namn
                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                            Else
                                                Grid1.Cell(antalrader, tempnr).Text = ""
                                                Grid1.Cell(antalrader, tempnr).Locked = True

                                            End If
                                        ElseIf rs.Fields("Namn").Value = "Komm. inflyttning" Then
                                            ' The move-in date is the start date of the first
                                            ' upcoming contract, shown as stored text.
                                            If ho.kommandeavtal.Count > 0 Then
                                                Grid1.Cell(antalrader, tempnr).Text = ho.kommandeavtal.Item(0).From
                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                            Else
                                                Grid1.Cell(antalrader, tempnr).Text = ""
                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                            End If

                                        End If

                                        'sätt in taget
                                        'först avtalet, sedan hyresobjektet

                                        Grid1.Cell(antalrader, 1).Tag = "A" & ho.nuvarandeavtal.ID & ",H" & ho.HyresobjektID
                                    ElseIf Not ho.kommandeavtal Is Nothing Then
                                        ' Reset here and not only once per unit. This branch
                                        ' runs again for every visible setting of the outer
                                        ' loop, and moms is built by adding onto itself.
                                        ' Without the reset the second pass would double it,
                                        ' so a moms of 31250 would become 62500.
                                        moms = 0
                                        indextillägg = 0
                                        procentuelltillägg = 0
                                        tilläggtot = 0
                                        hyra = 0

                                        ' An empty upcoming collection goes to the else branch,
                                        ' which shows the unit as Outhyrt.
                                        If ho.kommandeavtal.Count > 0 Then
                                            ' The row is built from the first upcoming contract
                                            ' when the unit has no current one.
                                            If ho.kommandeavtal.Item(0) IsNot Nothing Then
                                                If Not ho.kommandeavtal.Item(0).index Is Nothing Then
                                                    ' This is the same call as for a current contract,
                                                    ' with the upcoming contract's index clause and the
                                                    ' current year as text.
                                                    indextillägg = Rep.Räknauttillägg(ho.kommandeavtal.Item(0).index, Now.Year.ToString)
                                                End If

                                                If Not ho.kommandeavtal.Item(0).procuppr Is Nothing Then
                                                    ' The whole upcoming contract is passed to Rep,
                                                    ' together with today's date text.
                                                    procentuelltillägg = Rep.Räknautprocenttillägg(ho.kommandeavtal.Item(0), Now.ToShortDateString)
                                                End If

                                                ' The rows of the upcoming contract are scanned in
                                                ' list order.
                                                For Each avr As avtalsrad In ho.kommandeavtal.Item(0).Rader
                                                    ' The row in force is still chosen against today,
                                                    ' not against the contract's start. The first row
                                                    ' not yet ended gives the rent, as for current
                                                    ' contracts.
                                                    If avr.tom >= searchdate Or avr.tom = "____-__-__" Then
                                                        ' Only the first qualifying row sets hyra.
                                                        hyra = avr.belopp
                                                        ' VAT is added only for a positive rate.
                                                        If avr.Momssats > 0 Then

                                                            ' This is the same VAT rule as for the current
                                                            ' contract: the row amount and both supplements are
                                                            ' taxed at the row's rate.
                                                            moms = moms + (avr.belopp * (avr.Momssats / 100))

                                                            'lägg till index o proc momsen
                                                            If indextillägg > 0 Then
                                                                ' Only a positive index supplement is taxed.
                                                                moms = moms + (indextillägg * (avr.Momssats / 100))
                                                            End If
                                                            If procentuelltillägg > 0 Then
                                                                ' Only a positive percentage supplement is taxed.
                                                                moms = moms + (procentuelltillägg * (avr.Momssats / 100))
                                                            End If

                                                        End If
                                                        ' The scan stops at the first qualifying row.
                                                        Exit For
                                                    End If

                                                Next

                                                ' This builder creates its own cl_skapa.Class1 and
                                                ' sets it up the same way.
                                                Dim test As New cl_skapa.Class1
                                                Dim tilläggmoms As Double = 0
                                                ' It gets the shared connection before
                                                ' Summeratillägg runs.
                                                test.Conn = connobj
                                                ' Supplements are summed for the upcoming contract's
                                                ' id as of today.
                                                tilläggtot = test.Summeratillägg(ho.kommandeavtal.Item(0).ID, Date.Now.ToShortDateString, True, tilläggmoms)
                                                ' Supplement VAT is added after the row scan, as for
                                                ' a current contract.
                                                moms = moms + tilläggmoms

                                            End If

                                            ' Each visible setting of the outer loop rebuilds
                                            ' the whole row from column 1 here, so with five
                                            ' visible settings every cell is written five times
                                            ' with the same values. tempnr must restart at 1 so
                                            ' that the inner loop lines up with the column
                                            ' order.
                                            tempnr = 1
                                            '-------------------------

                                            If progsetting.CurrentUser Is Nothing Then
                                                ' User id 0 is used when nobody is logged in, as in
                                                ' the outer query.
                                                sqlstr = "SELECT * FROM MOfält WHERE [Användar-ID] = 0 ORDER BY Sortering;"
                                            Else
                                                ' The logged-in user's layout: these are the same
                                                ' settings that rs is walking.
                                                sqlstr = "SELECT * FROM MOfält WHERE [Användar-ID] = " & progsetting.CurrentUser.ID & " ORDER BY Sortering;"
                                            End If

                                            ' dataset2 becomes the inner settings recordset. The
                                            ' per-cell lookups in this pass use dataset3, so
                                            ' dataset2 keeps its position.
                                            dataset2 = New ADODB.Recordset
                                            dataset2.Open(sqlstr, connobj, 2, 3)

                                            ' The pass walks every setting again in Sortering
                                            ' order and writes the whole row.
                                            Do While dataset2.EOF = False
                                                ' Hidden settings take no column here either, so the
                                                ' inner column numbers match the outer ones.
                                                If dataset2.Fields("Visa").Value = True Then
                                                    ' In this branch the unit name always goes to column
                                                    ' 1, whatever its Sortering position.
                                                    If dataset2.Fields("Namn").Value = "Hyresobjekt" Then
                                                        ' Only the name Hyresobjekt is handled here. A
                                                        ' Hyresobjektsnamn setting matches no case in this
                                                        ' builder, and its column is left unwritten.
                                                        Grid1.Cell(antalrader, 1).Text = ho.Namn
                                                        Grid1.Cell(antalrader, 1).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Nuv. hyresgäst" Then
                                                        ' The list is rebuilt from scratch on each pass.
                                                        hyresgästlista = ""
                                                        ' Under the Nuv. hyresgäst column this builder lists
                                                        ' the tenants of the first upcoming contract.
                                                        If ho.kommandeavtal.Item(0).Hyresgäster IsNot Nothing Then
                                                            For Each hg In ho.kommandeavtal.Item(0).Hyresgäster
                                                                ' Red marks a tenant with a protected identity, set
                                                                ' on the tenant column.
                                                                If hg.skyddadidentitet = -1 Then Grid1.Cell(antalrader, tempnr).ForeColor = Drawing.Color.Red
                                                                nuvhyresgäst = hg.namn
                                                                hyresgästlista = hyresgästlista + nuvhyresgäst + ", "
                                                            Next
                                                        Else
                                                            hyresgästlista = ""
                                                        End If

                                                        ' The trailing comma and space are cut, as in the
                                                        ' current-contract builder.
                                                        If hyresgästlista.Length > 2 Then
                                                            hyresgästlista = hyresgästlista.Substring(0, hyresgästlista.Length - 2)
                                                        End If
                                                        ' The cell gets empty text when there are no
                                                        ' tenants.
                                                        Grid1.Cell(antalrader, tempnr).Text = hyresgästlista
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Telefon" Then
                                                        If ho.kommandeavtal.Item(0).Hyresgäster IsNot Nothing Then
                                                            ' The first tenant's phone is shown, guarded only
                                                            ' against a missing collection.
                                                            Grid1.Cell(antalrader, tempnr).Text = ho.kommandeavtal.Item(0).Hyresgäster.Item(0).Hemtelefon
                                                        Else
                                                            Grid1.Cell(antalrader, tempnr).Text = ""
                                                        End If
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Telefax" Then
                                                        If ho.kommandeavtal.Item(0).Hyresgäster IsNot Nothing Then
                                                            ' The first tenant's fax is shown under the same
                                                            ' guard.
                                                            Grid1.Cell(antalrader, tempnr).Text = ho.kommandeavtal.Item(0).Hyresgäster.Item(0).fax
                                                        Else
                                                            Grid1.Cell(antalrader, tempnr).Text = ""
                                                        End If
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Mobil" Then
                                                        If ho.kommandeavtal.Item(0).Hyresgäster IsNot Nothing Then
                                                            ' The first tenant's mobile number is shown under
                                                            ' the same guard.
                                                            Grid1.Cell(antalrader, tempnr).Text = ho.kommandeavtal.Item(0).Hyresgäster.Item(0).mobil
                                                        Else
                                                            Grid1.Cell(antalrader, tempnr).Text = ""
                                                        End If

                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Pers./Orgnr" Then
                                                        If ho.kommandeavtal.Item(0).Hyresgäster IsNot Nothing Then
                                                            ' personnummer and Personnummer are the same member,
                                                            ' since Visual Basic names are not case-sensitive.
                                                            Grid1.Cell(antalrader, tempnr).Text = ho.kommandeavtal.Item(0).Hyresgäster.Item(0).personnummer
                                                        Else
                                                            Grid1.Cell(antalrader, tempnr).Text = ""
                                                        End If

                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "e-post" Then
                                                        If ho.kommandeavtal.Item(0).Hyresgäster IsNot Nothing Then
                                                            ' The first tenant's e-mail address is shown under
                                                            ' the same guard.
                                                            Grid1.Cell(antalrader, tempnr).Text = ho.kommandeavtal.Item(0).Hyresgäster.Item(0).epost
                                                        Else
                                                            Grid1.Cell(antalrader, tempnr).Text = ""
                                                        End If
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Lghnr" Then
                                                        ' Unit fields do not depend on the contract and
                                                        ' match the current-contract builder.
                                                        Grid1.Cell(antalrader, tempnr).Text = ho.Lghnr
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Adress" Then
                                                        ' The address fields come from ho.Adress.
                                                        Grid1.Cell(antalrader, tempnr).Text = ho.Adress.Adress
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Postnr" Then
                                                        Grid1.Cell(antalrader, tempnr).Text = ho.Adress.Postnr
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Ort" Then
                                                        Grid1.Cell(antalrader, tempnr).Text = ho.Adress.Ort
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Kommun" Then
                                                        Grid1.Cell(antalrader, tempnr).Text = ho.Adress.Kommun
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Område" Then
                                                        ' The cell stays empty when the property has no
                                                        ' område.
                                                        If ho.Fastighet.område IsNot Nothing Then
                                                            Grid1.Cell(antalrader, tempnr).Text = ho.Fastighet.område.Namn
                                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                                        Else
                                                            Grid1.Cell(antalrader, tempnr).Text = ""
                                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                                        End If

                                                    ElseIf dataset2.Fields("Namn").Value = "Kategori" Then
                                                        ' The category name comes from the unit.
                                                        Grid1.Cell(antalrader, tempnr).Text = ho.Kategori.Namn
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Verksamhetsinriktning" Then
                                                        ' kommandeavtal is known to exist here, so the
                                                        ' verksamhet of Item(0) alone decides the cell.
                                                        If Not ho.kommandeavtal Is Nothing Then
                                                            If Not ho.kommandeavtal.Item(0).verksamhet Is Nothing Then
                                                                Grid1.Cell(antalrader, tempnr).Text = ho.kommandeavtal.Item(0).verksamhet.namn
                                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                                            Else
                                                                Grid1.Cell(antalrader, tempnr).Text = ""
                                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                                            End If
                                                        Else
                                                            Grid1.Cell(antalrader, tempnr).Text = ""
                                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                                        End If
                                                    ElseIf dataset2.Fields("Namn").Value = "Stödboende adress" Then
                                                        ' aviadress is cleared on each pass.
                                                        aviadress = ""
                                                        sqlstr = "SELECT Adress, Referens FROM Avtalaviadresser WHERE [Avtals-ID] = " & ho.kommandeavtal.Item(0).ID & " AND Namn = 'Stödboende';"
                                                        ' dataset3 is used instead of dataset2, because
                                                        ' dataset2 is the recordset this loop is walking.
                                                        dataset3 = New ADODB.Recordset
                                                        dataset3.Open(sqlstr, connobj, 2, 3)
                                                        If Not dataset3.EOF Then
                                                            ' The reference and a line break come first when
                                                            ' Referens is not null.
                                                            If dataset3.Fields("Referens").Value IsNot DBNull.Value Then aviadress = CStr(dataset3.Fields("Referens").Value & nl)
                                                            aviadress = CStr(aviadress & dataset3.Fields("Adress").Value)

                                                        End If
                                                        ' The recordset is closed before the next setting.
                                                        dataset3.Close()
                                                        dataset3 = Nothing

                                                        Grid1.Cell(antalrader, tempnr).Text = aviadress
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Referensboende adress" Then
                                                        aviadress = ""
                                                        ' This looks up the Referensboende row of the
                                                        ' upcoming contract.
                                                        sqlstr = "SELECT Adress, Referens FROM Avtalaviadresser WHERE [Avtals-ID] = " & ho.kommandeavtal.Item(0).ID & " AND Namn = 'Referensboende';"
                                                        dataset3 = New ADODB.Recordset
                                                        dataset3.Open(sqlstr, connobj, 2, 3)
                                                        If Not dataset3.EOF Then
                                                            If dataset3.Fields("Referens").Value IsNot DBNull.Value Then aviadress = CStr(dataset3.Fields("Referens").Value & nl)
                                                            aviadress = CStr(aviadress & dataset3.Fields("Adress").Value)

                                                        End If
                                                        ' The recordset is closed before the next setting.
                                                        dataset3.Close()
                                                        dataset3 = Nothing

                                                        Grid1.Cell(antalrader, tempnr).Text = aviadress
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Typ" Then
                                                        ' Typ.namn comes from the unit's type object.
                                                        Grid1.Cell(antalrader, tempnr).Text = ho.Typ.namn
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Andelstal" Then
                                                        Try
                                                            sqlstr = "SELECT Värde FROM Andelstal"
                                                            ' This is the same share query as in the
                                                            ' current-contract builder: the value in force today
                                                            ' for this unit.
                                                            sqlstr = sqlstr & " WHERE (((Andelstal.[Hyresobjekt-ID])=" & ho.HyresobjektID & ") AND ((Andelstal.[Fromdatum])<='" & Date.Now.ToShortDateString.ToString & "') AND ((Andelstal.Tomdatum)>='" & Date.Now.ToShortDateString.ToString & "' Or (Andelstal.Tomdatum)='____-__-__'))"
                                                            sqlstr = sqlstr & ";"
                                                            ' dataset3 is used again, for the same reason as in
                                                            ' the address lookups.
                                                            dataset3 = New ADODB.Recordset
                                                            dataset3.Open(sqlstr, connobj, 2, 3)
                                                            If Not dataset3.EOF Then
                                                                ' Only the first row in force is shown.
                                                                Grid1.Cell(antalrader, tempnr).Text = CStr(dataset3.Fields("Värde").Value)
                                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                                            End If
                                                            ' With no row in force, the cell is neither written
                                                            ' nor locked.
                                                            dataset3.Close()
                                                            dataset3 = Nothing

                                                        Catch ex As Exception
                                                            ' dataset3 is closed only if it is open, and the
                                                            ' cell is then blanked.
                                                            If dataset3 IsNot Nothing AndAlso dataset3.State = ADODB.ObjectStateEnum.adStateOpen Then dataset3.Close()
                                                            Grid1.Cell(antalrader, tempnr).Text = ""
                                                            Grid1.Cell(antalrader, tempnr).Locked = True

                                                        End Try
                                                    ElseIf dataset2.Fields("Namn").Value = "Storlek" Then
                                                        ' Size is assigned as a number without formatting.
                                                        Grid1.Cell(antalrader, tempnr).Text = ho.Storlek
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Våning" Then
                                                        ' The floor comes from the unit.
                                                        Grid1.Cell(antalrader, tempnr).Text = ho.Våning
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Hiss" Then
                                                        ' The lift flag comes from the address.
                                                        If ho.Adress.harhiss Then
                                                            Grid1.Cell(antalrader, tempnr).Text = "Ja"
                                                        Else
                                                            Grid1.Cell(antalrader, tempnr).Text = "Nej"
                                                        End If

                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Balkong" Then
                                                        ' The balcony flag comes from the unit.
                                                        If ho.harbalkong Then
                                                            Grid1.Cell(antalrader, tempnr).Text = "Ja"
                                                        Else
                                                            Grid1.Cell(antalrader, tempnr).Text = "Nej"
                                                        End If

                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Altan" Then
                                                        ' The patio flag comes from the unit.
                                                        If ho.haraltan Then
                                                            Grid1.Cell(antalrader, tempnr).Text = "Ja"
                                                        Else
                                                            Grid1.Cell(antalrader, tempnr).Text = "Nej"
                                                        End If

                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Bashyra" Then
                                                        ' The unit's own rent field is shown unformatted.
                                                        Grid1.Cell(antalrader, tempnr).Text = ho.Hyra
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Hyra/år" Then
                                                        ' The yearly rent with both supplements is formatted
                                                        ' to whole kronor.
                                                        Grid1.Cell(antalrader, tempnr).Text = Format(hyra + indextillägg + procentuelltillägg, "##,##0") & " kr"
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Hyra/år/m²" Then
                                                        ' Size and rent must both be positive.
                                                        If ho.Storlek > 0 And hyra > 0 Then
                                                            Grid1.Cell(antalrader, tempnr).Text = Format(Fix(((hyra + indextillägg + procentuelltillägg) / ho.Storlek) + 0.5), "##,##0") & " kr"
                                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                                        Else
                                                            Grid1.Cell(antalrader, tempnr).Text = Format(0, "##,##0") & " kr"
                                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                                        End If
                                                    ElseIf dataset2.Fields("Namn").Value = "Hyra/månad" Then
                                                        ' Divisions use the upcoming contract's månader, the
                                                        ' same way the current-contract branch uses its own.
                                                        Grid1.Cell(antalrader, tempnr).Text = Format(Fix(((hyra + indextillägg + procentuelltillägg) / ho.kommandeavtal.Item(0).månader) + 0.5), "##,##0") & " kr"
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Tillägg/månad" Then
                                                        ' This is the supplement total per period of the
                                                        ' upcoming contract.
                                                        Grid1.Cell(antalrader, tempnr).Text = Format(Fix((tilläggtot / ho.kommandeavtal.Item(0).månader) + 0.5), "##,##0") & " kr"
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Index/månad" Then
                                                        ' This is the index supplement per period.
                                                        Grid1.Cell(antalrader, tempnr).Text = Format(Fix((indextillägg / ho.kommandeavtal.Item(0).månader) + 0.5), "##,##0") & " kr"
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Index/år" Then
                                                        Grid1.Cell(antalrader, tempnr).Text = Format(indextillägg, "##,##0") & " kr"
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Moms/månad" Then
                                                        ' This is the VAT per period, divided by the
                                                        ' upcoming contract's månader.
                                                        Grid1.Cell(antalrader, tempnr).Text = Format(Fix((moms / ho.kommandeavtal.Item(0).månader) + 0.5), "##,##0") & " kr"
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Moms/år" Then
                                                        ' Yearly VAT is rounded with Fix(x + 0.5).
                                                        Grid1.Cell(antalrader, tempnr).Text = Format(Fix(moms + 0.5), "##,##0") & " kr"
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Tot. hyra år" Then
                                                        ' The yearly total is rent, index, percentage and
                                                        ' supplements together.
                                                        Grid1.Cell(antalrader, tempnr).Text = Format(hyra + indextillägg + procentuelltillägg + tilläggtot, "##,##0") & " kr"
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Tot. hyra månad" Then
                                                        ' The yearly total is divided by the upcoming
                                                        ' contract's månader.
                                                        Grid1.Cell(antalrader, tempnr).Text = Format(Fix(((hyra + indextillägg + procentuelltillägg + tilläggtot) / ho.kommandeavtal.Item(0).månader) + 0.5), "##,##0") & " kr"
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Tot. hyra år/m²" Then
                                                        ' Here the total must also be positive, while the
                                                        ' current-contract builder tests only the size. With
                                                        ' size 80 and a total of 0, the cell shows 0 kr
                                                        ' directly.
                                                        If ho.Storlek > 0 And hyra + indextillägg + procentuelltillägg + tilläggtot > 0 Then
                                                            Grid1.Cell(antalrader, tempnr).Text = Format(Fix(((hyra + indextillägg + procentuelltillägg + tilläggtot) / ho.Storlek) + 0.5), "##,##0") & " kr"
                                                        Else
                                                            Grid1.Cell(antalrader, tempnr).Text = Format(0, "##,##0") & " kr"
                                                        End If
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Fr.o.m." Then
                                                        ' This guard matters because the column pass runs
                                                        ' even when Item(0) is Nothing.
                                                        If Not ho.kommandeavtal.Item(0) Is Nothing Then
                                                            Grid1.Cell(antalrader, tempnr).Text = ho.kommandeavtal.Item(0).From
                                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                                        Else
                                                            Grid1.Cell(antalrader, tempnr).Text = ""
                                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                                        End If

                                                    ElseIf dataset2.Fields("Namn").Value = "T.o.m." Then
                                                        ' The end date of the upcoming contract is shown as
                                                        ' stored text.
                                                        If Not ho.kommandeavtal.Item(0) Is Nothing Then
                                                            Grid1.Cell(antalrader, tempnr).Text = ho.kommandeavtal.Item(0).Tom
                                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                                        Else
                                                            Grid1.Cell(antalrader, tempnr).Text = ""
                                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                                        End If
                                                    ElseIf dataset2.Fields("Namn").Value = "Uppsägningstid" Then
                                                        If Not ho.kommandeavtal.Item(0) Is Nothing Then
                                                            ' The name of the notice-period object is shown.
                                                            Grid1.Cell(antalrader, tempnr).Text = ho.kommandeavtal.Item(0).Upps.namn
                                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                                        Else
                                                            Grid1.Cell(antalrader, tempnr).Text = ""
                                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                                        End If
                                                    ElseIf dataset2.Fields("Namn").Value = "Förlängningstid" Then
                                                        If Not ho.kommandeavtal.Item(0) Is Nothing Then
                                                            ' The name of the extension-period object is shown.
                                                            Grid1.Cell(antalrader, tempnr).Text = ho.kommandeavtal.Item(0).Förl.Namn
                                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                                        Else
                                                            Grid1.Cell(antalrader, tempnr).Text = ""
                                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                                        End If
                                                    ElseIf dataset2.Fields("Namn").Value = "Betalningssätt" Then
                                                        If Not ho.kommandeavtal.Item(0) Is Nothing Then
                                                            ' The codes are exact lower-case values, as in the
                                                            ' current-contract builder.
                                                            If ho.kommandeavtal.Item(0).BETSÄTT = "bg" Then
                                                                Grid1.Cell(antalrader, tempnr).Text = "Bankgiro"
                                                            ElseIf ho.kommandeavtal.Item(0).BETSÄTT = "bgocr" Then
                                                                Grid1.Cell(antalrader, tempnr).Text = "Bankgiro OCR"
                                                            ElseIf ho.kommandeavtal.Item(0).BETSÄTT = "pg" Then
                                                                Grid1.Cell(antalrader, tempnr).Text = "Plusgiro"
                                                            ElseIf ho.kommandeavtal.Item(0).BETSÄTT = "pgocr" Then
                                                                Grid1.Cell(antalrader, tempnr).Text = "Plusgiro OCR"
                                                            ElseIf ho.kommandeavtal.Item(0).BETSÄTT = "ag" Then
                                                                Grid1.Cell(antalrader, tempnr).Text = "Autogiro"
                                                            ElseIf ho.kommandeavtal.Item(0).BETSÄTT = "ef" Then
                                                                Grid1.Cell(antalrader, tempnr).Text = "E-faktura"
                                                            End If

                                                            ' The cell is locked even when no code matched.
                                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                                        Else
                                                            Grid1.Cell(antalrader, tempnr).Text = ""
                                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                                        End If
                                                    ElseIf dataset2.Fields("Namn").Value = "E-post avis." Then
                                                        If Not ho.kommandeavtal.Item(0) Is Nothing Then
                                                            ' The e-mail invoice flag is read from the first
                                                            ' tenant only.
                                                            If ho.kommandeavtal.Item(0).Hyresgäster(0).Skickaavipåepost = True Then
                                                                Grid1.Cell(antalrader, tempnr).Text = "Ja"
                                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                                            Else
                                                                Grid1.Cell(antalrader, tempnr).Text = ""
                                                                Grid1.Cell(antalrader, tempnr).Locked = True
                                                            End If
                                                        Else
                                                            Grid1.Cell(antalrader, tempnr).Text = ""
                                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                                        End If
                                                    ElseIf dataset2.Fields("Namn").Value = "Uppsagt" Then
                                                        If Not ho.kommandeavtal.Item(0) Is Nothing Then
                                                            ' Only a terminated upcoming contract gets a JA
                                                            ' label.
                                                            If ho.kommandeavtal.Item(0).Uppsagt = True Then
                                                                ' This tests Count > 1 rather than > 0 because
                                                                ' Item(0) is the contract this row already shows.
                                                                ' Only a second upcoming contract means a new
                                                                ' agreement follows it.
                                                                If ho.kommandeavtal.Count > 1 Then
                                                                    Grid1.Cell(antalrader, tempnr).Text = "JA (Nytt avtal)"
                                                                ElseIf ho.kommandeavtal.Item(0).föromförhandling Then
                                                                    Grid1.Cell(antalrader, tempnr).Text = "JA (Omförh.)"
                                                                Else
                                                                    Grid1.Cell(antalrader, tempnr).Text = "JA"
                                                                End If
                                                            Else
                                                                ' A contract that is not terminated gives a blank
                                                                ' cell.
                                                                Grid1.Cell(antalrader, tempnr).Text = ""
                                                            End If
                                                        Else
                                                            Grid1.Cell(antalrader, tempnr).Text = ""
                                                        End If
                                                        ' The cell is locked in every case.
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    ElseIf dataset2.Fields("Namn").Value = "Förfallna avier" Then
                                                        'kolla förfallna avier
                                                        Try
                                                            sqlstr = "SELECT Avier.[Avtals-ID], Sum(Avier.Rest) AS SummaförRest"
                                                            sqlstr = sqlstr & " FROM Avier WHERE (((Avier.anståndsdatum)<'" & searchdate & "'))"
                                                            ' The overdue sum is for the upcoming contract's own
                                                            ' invoices, with a FFDatum retry below if the query
                                                            ' throws.
                                                            sqlstr = sqlstr & " GROUP BY Avier.[Avtals-ID] HAVING (((Avier.[Avtals-ID])=" & ho.kommandeavtal.Item(0).ID & "));"
                                                            dataset3 = New ADODB.Recordset
                                                            ' A query that returns no group for this contract
                                                            ' leads to 0 kr below.
                                                            dataset3.Open(sqlstr, connobj, 2, 3)
                                                            If Not dataset3.EOF Then
                                                                ' The sum is formatted and coloured by its sign.
                                                                Grid1.Cell(antalrader, tempnr).Text = Format((dataset3.Fields("SummaförRest").Value), "##,##0") & " kr"
                                                                If dataset3.Fields("SummaförRest").Value > 0 Then
                                                                    Grid1.Cell(antalrader, tempnr).ForeColor = Drawing.Color.Red
                                                                ElseIf dataset3.Fields("SummaförRest").Value < 0 Then
                                                                    Grid1.Cell(antalrader, tempnr).ForeColor = Drawing.Color.Green
                                                                Else
                                                                End If
                                                            Else
                                                                Grid1.Cell(antalrader, tempnr).Text = Format(0, "##,##0") & " kr"
                                                            End If
                                                            ' The recordset is closed before the next setting.
                                                            dataset3.Close()
                                                            dataset3 = Nothing
                                                            Grid1.Cell(antalrader, tempnr).Locked = True

                                                        Catch ex As Exception
                                                            ' The retry filters on FFDatum instead of
                                                            ' anståndsdatum.
                                                            sqlstr = "SELECT Avier.[Avtals-ID], Sum(Avier.Rest) AS SummaförRest"
                                                            sqlstr = sqlstr & " FROM Avier WHERE (((Avier.FFDatum)<'" & searchdate & "'))"
                                                            sqlstr = sqlstr & " GROUP BY Avier.[Avtals-ID] HAVING (((Avier.[Avtals-ID])=" & ho.kommandeavtal.Item(0).ID & "));"
                                                            dataset3 = New ADODB.Recordset
                                                            dataset3.Open(sqlstr, connobj, 2, 3)
                                                            ' The display follows the same rules as the first
                                                            ' attempt.
                                                            If Not dataset3.EOF Then
                                                                Grid1.Cell(antalrader, tempnr).Text = Format((dataset3.Fields("SummaförRest").Value), "##,##0") & " kr"
                                                                If dataset3.Fields("SummaförRest").Value > 0 Then
                                                                    Grid1.Cell(antalrader, tempnr).ForeColor = Drawing.Color.Red
                                                                ElseIf dataset3.Fields("SummaförRest").Value < 0 Then
                                                                    Grid1.Cell(antalrader, tempnr).ForeColor = Drawing.Color.Green
                                                                Else
                                                                End If
                                                            Else
                                                                Grid1.Cell(antalrader, tempnr).Text = Format(0, "##,##0") & " kr"
                                                            End If
                                                            ' The recordset is closed before the next setting.
                                                            dataset3.Close()
                                                            dataset3 = Nothing
                                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                                        End Try
                                                    ElseIf dataset2.Fields("Namn").Value = "Förfallna avier, tidigare avtal" Then
                                                        'förfallna avier tidigare avtal på lgh
                                                        Try
                                                            ' The same self-join is anchored on the upcoming
                                                            ' contract, so earlier contracts are those ending
                                                            ' before it starts.
                                                            sqlstr = "SELECT Sum(Avier.Rest) AS SummaförRest"
                                                            sqlstr = sqlstr & " FROM (Avtal INNER JOIN Avtal AS Avtal_1 ON Avtal.[Hyresobjekt-ID] = Avtal_1.[Hyresobjekt-ID]) INNER JOIN Avier ON Avtal_1.[Avtals-ID] = Avier.[Avtals-ID]"
                                                            sqlstr = sqlstr & " WHERE (((Avtal.[Avtals-ID])=" & ho.kommandeavtal.Item(0).ID & ") AND ((Avtal_1.Tomdatum)<[Avtal].[Fromdatum]) AND ((Avier.anståndsdatum)<'" & searchdate & "'))"
                                                            ' A sum of zero is dropped and then shows as 0 kr.
                                                            sqlstr = sqlstr & " HAVING (((Sum(Avier.Rest))<>0));"
                                                            dataset3 = New ADODB.Recordset
                                                            dataset3.Open(sqlstr, connobj, 2, 3)
                                                            If Not dataset3.EOF Then
                                                                ' The sum is rounded to whole kronor and coloured by
                                                                ' its sign.
                                                                Grid1.Cell(antalrader, tempnr).Text = Format((dataset3.Fields("SummaförRest").Value), "##,##0") & " kr"
                                                                If dataset3.Fields("SummaförRest").Value > 0 Then
                                                                    Grid1.Cell(antalrader, tempnr).ForeColor = Drawing.Color.Red
                                                                ElseIf dataset3.Fields("SummaförRest").Value < 0 Then
                                                                    Grid1.Cell(antalrader, tempnr).ForeColor = Drawing.Color.Green
                                                                End If

                                                            Else
                                                                Grid1.Cell(antalrader, tempnr).Text = Format(0, "##,##0") & " kr"
                                                            End If
                                                            ' The recordset is closed before the next setting.
                                                            dataset3.Close()
                                                            dataset3 = Nothing
                                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                                        Catch ex As Exception

                                                            ' The retry repeats the self-join filtered on
                                                            ' FFDatum.
                                                            sqlstr = "SELECT Sum(Avier.Rest) AS SummaförRest"
                                                            sqlstr = sqlstr & " FROM (Avtal INNER JOIN Avtal AS Avtal_1 ON Avtal.[Hyresobjekt-ID] = Avtal_1.[Hyresobjekt-ID]) INNER JOIN Avier ON Avtal_1.[Avtals-ID] = Avier.[Avtals-ID]"
                                                            sqlstr = sqlstr & " WHERE (((Avtal.[Avtals-ID])=" & ho.kommandeavtal.Item(0).ID & ") AND ((Avtal_1.Tomdatum)<[Avtal].[Fromdatum]) AND ((Avier.FFDatum)<'" & searchdate & "'))"
                                                            sqlstr = sqlstr & " HAVING (((Sum(Avier.Rest))<>0));"
                                                            dataset3 = New ADODB.Recordset
                                                            dataset3.Open(sqlstr, connobj, 2, 3)
                                                            If Not dataset3.EOF Then
                                                                Grid1.Cell(antalrader, tempnr).Text = Format((dataset3.Fields("SummaförRest").Value), "##,##0") & " kr"
                                                                If dataset3.Fields("SummaförRest").Value > 0 Then
                                                                    Grid1.Cell(antalrader, tempnr).ForeColor = Drawing.Color.Red
                                                                ElseIf dataset3.Fields("SummaförRest").Value < 0 Then
                                                                    Grid1.Cell(antalrader, tempnr).ForeColor = Drawing.Color.Green
                                                                Else

                                                                End If
                                                            Else
                                                                Grid1.Cell(antalrader, tempnr).Text = Format(0, "##,##0") & " kr"
                                                            End If
                                                            ' The recordset is closed before the next setting.
                                                            dataset3.Close()
                                                            dataset3 = Nothing
                                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                                        End Try
                                                    ElseIf dataset2.Fields("Namn").Value = "Komm. hyresgäst" Then
                                                        ' Item(1) is used, not Item(0), because Item(0) is
                                                        ' the contract already displayed on this row. The
                                                        ' next tenant is therefore the first tenant of the
                                                        ' second upcoming contract. With a single upcoming
                                                        ' contract the cell stays empty.
                                                        If ho.kommandeavtal.Count > 1 Then
                                                            Grid1.Cell(antalrader, tempnr).Text = ho.kommandeavtal.Item(1).Hyresgäster(0).Namn
                                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                                        Else
                                                            ' The cell is cleared when there is no second
                                                            ' upcoming contract.
                                                            Grid1.Cell(antalrader, tempnr).Text = ""
                                                            Grid1.Cell(antalrader, tempnr).Locked = True

                                                        End If
                                                    ElseIf dataset2.Fields("Namn").Value = "Komm. inflyttning" Then
                                                        ' Item(1) is used for the same reason as the tenant
                                                        ' column above: Item(0) is this row's own contract,
                                                        ' so the move-in shown is that of the contract after
                                                        ' it.
                                                        If ho.kommandeavtal.Count > 1 Then
                                                            Grid1.Cell(antalrader, tempnr).Text = ho.kommandeavtal.Item(1).From
                                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                                        Else
                                                            ' The cell is cleared when there is no second
                                                            ' upcoming contract.
                                                            Grid1.Cell(antalrader, tempnr).Text = ""
                                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                                        End If

                                                    End If
                                                    'sätt in taget
                                                    Grid1.Cell(antalrader, 1).Tag = "H" & ho.HyresobjektID
                                                    ' tempnr moves on only for visible settings inside
                                                    ' this inner pass, so columns follow the same
                                                    ' numbering as the outer loop.
                                                    tempnr = tempnr + 1
                                                End If
                                                ' This moves to the next setting of the inner pass.
                                                dataset2.MoveNext()
                                            Loop
                                            ' The inner recordset is closed once the whole row is
                                            ' written. The next outer pass opens it again.
                                            dataset2.Close()
                                            dataset2 = Nothing

                                            'sätt in taget
                                            'först avtalet, sedan hyresobjektet

                                            Grid1.Cell(antalrader, 1).Tag = "A" & ho.kommandeavtal.Item(0).ID & ",H" & ho.HyresobjektID
                                        Else

                                            'kommande avtal finns inte här
                                            If rs.Fields("Visa").Value = True Then
                                                ' In this builder the unit name always goes to
                                                ' column 1.
                                                If rs.Fields("Namn").Value = "Hyresobjekt" Then
                                                    Grid1.Cell(antalrader, 1).Text = ho.Namn
                                                    Grid1.Cell(antalrader, 1).Locked = True
                                                ElseIf rs.Fields("Namn").Value = "Nuv. hyresgäst" Then
                                                    ' A unit with an upcoming-contract collection that
                                                    ' is empty is shown as Outhyrt. Here the column
                                                    ' comes from the outer setting, one per pass.
                                                    hyresgästlista = "Outhyrt"
                                                    Grid1.Cell(antalrader, tempnr).Text = hyresgästlista
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf rs.Fields("Namn").Value = "Lghnr" Then
                                                    ' Fields that belong to the unit alone are filled as
                                                    ' in the other builders.
                                                    Grid1.Cell(antalrader, tempnr).Text = ho.Lghnr
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf rs.Fields("Namn").Value = "Adress" Then
                                                    Grid1.Cell(antalrader, tempnr).Text = ho.Adress.Adress
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf rs.Fields("Namn").Value = "Postnr" Then
                                                    Grid1.Cell(antalrader, tempnr).Text = ho.Adress.Postnr
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf rs.Fields("Namn").Value = "Ort" Then
                                                    ' ort and Ort are the same member.
                                                    Grid1.Cell(antalrader, tempnr).Text = ho.Adress.ort
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf rs.Fields("Namn").Value = "Kategori" Then
                                                    Grid1.Cell(antalrader, tempnr).Text = ho.Kategori.Namn
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf rs.Fields("Namn").Value = "Typ" Then
                                                    Grid1.Cell(antalrader, tempnr).Text = ho.Typ.namn
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf rs.Fields("Namn").Value = "Andelstal" Then
                                                    Try
                                                        sqlstr = "SELECT Värde FROM Andelstal"
                                                        ' This reads the share value in force today, as
                                                        ' elsewhere.
                                                        sqlstr = sqlstr & " WHERE (((Andelstal.[Hyresobjekt-ID])=" & ho.HyresobjektID & ") AND ((Andelstal.[Fromdatum])<='" & Date.Now.ToShortDateString.ToString & "') AND ((Andelstal.Tomdatum)>='" & Date.Now.ToShortDateString.ToString & "' Or (Andelstal.Tomdatum)='____-__-__'))"
                                                        sqlstr = sqlstr & ";"
                                                        ' dataset2 is free here, because this builder walks
                                                        ' rs.
                                                        dataset2 = New ADODB.Recordset
                                                        dataset2.Open(sqlstr, connobj, 2, 3)
                                                        If Not dataset2.EOF Then
                                                            ' Only the first row in force is shown.
                                                            Grid1.Cell(antalrader, tempnr).Text = CStr(dataset2.Fields("Värde").Value)
                                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                                        End If
                                                        dataset2.Close()
                                                        dataset2 = Nothing

                                                    Catch ex As Exception
                                                        ' dataset2 is closed only if it is open.
                                                        If dataset2 IsNot Nothing AndAlso dataset2.State = ADODB.ObjectStateEnum.adStateOpen Then dataset2.Close()
                                                        Grid1.Cell(antalrader, tempnr).Text = ""
                                                        Grid1.Cell(antalrader, tempnr).Locked = True

                                                    End Try
                                                ElseIf rs.Fields("Namn").Value = "Storlek" Then
                                                    ' Size is shown unformatted.
                                                    Grid1.Cell(antalrader, tempnr).Text = ho.Storlek
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf rs.Fields("Namn").Value = "Hiss" Then
                                                    If ho.Adress.harhiss Then
                                                        Grid1.Cell(antalrader, tempnr).Text = "Ja"
                                                    Else
                                                        Grid1.Cell(antalrader, tempnr).Text = "Nej"
                                                    End If

                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf rs.Fields("Namn").Value = "Balkong" Then
                                                    If ho.harbalkong Then
                                                        Grid1.Cell(antalrader, tempnr).Text = "Ja"
                                                    Else
                                                        Grid1.Cell(antalrader, tempnr).Text = "Nej"
                                                    End If

                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf rs.Fields("Namn").Value = "Altan" Then
                                                    If ho.haraltan Then
                                                        Grid1.Cell(antalrader, tempnr).Text = "Ja"
                                                    Else
                                                        Grid1.Cell(antalrader, tempnr).Text = "Nej"
                                                    End If

                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf rs.Fields("Namn").Value = "Våning" Then
                                                    Grid1.Cell(antalrader, tempnr).Text = ho.Våning
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf rs.Fields("Namn").Value = "Bashyra" Then
                                                    ' The unit's own rent field is shown unformatted.
                                                    Grid1.Cell(antalrader, tempnr).Text = ho.Hyra
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf rs.Fields("Namn").Value = "Hyra/år" Then
                                                    ' In this branch hyra, index, supplements and moms
                                                    ' are still 0 from the reset above. The amount
                                                    ' columns therefore show only the unit's base rent,
                                                    ' ho.Hyra, and 0 for the others.
                                                    Grid1.Cell(antalrader, tempnr).Text = Format(ho.Hyra, "##,##0") & " kr"
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf rs.Fields("Namn").Value = "Hyra/år/m²" Then
                                                    If ho.Storlek > 0 And ho.Hyra > 0 Then
                                                        ' For example, 96000 on 80 m² is 1200; adding 0.5
                                                        ' gives 1200.5, and Fix leaves 1200.
                                                        Grid1.Cell(antalrader, tempnr).Text = Format(Fix(((ho.Hyra) / ho.Storlek) + 0.5), "##,##0") & " kr"
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    Else
                                                        Grid1.Cell(antalrader, tempnr).Text = Format(0, "##,##0") & " kr"
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    End If
                                                ElseIf rs.Fields("Namn").Value = "Hyra/månad" Then
                                                    ' With no contract there is no månader, so a fixed
                                                    ' 12 is used. For example, 96000 / 12 gives 8000 kr.
                                                    Grid1.Cell(antalrader, tempnr).Text = Format(Fix((ho.Hyra / 12) + 0.5), "##,##0") & " kr"
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf rs.Fields("Namn").Value = "Tillägg/månad" Then
                                                    ' tilläggtot is still 0 from the reset, so this
                                                    ' shows 0 kr.
                                                    Grid1.Cell(antalrader, tempnr).Text = Format(Fix((tilläggtot / 12) + 0.5), "##,##0") & " kr"
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf rs.Fields("Namn").Value = "Index/månad" Then
                                                    ' The index supplement is also still 0 here.
                                                    Grid1.Cell(antalrader, tempnr).Text = Format(Fix((indextillägg / 12) + 0.5), "##,##0") & " kr"
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf rs.Fields("Namn").Value = "Index/år" Then
                                                    ' This shows 0 kr for the same reason.
                                                    Grid1.Cell(antalrader, tempnr).Text = Format(indextillägg, "##,##0") & " kr"
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf rs.Fields("Namn").Value = "Moms/månad" Then
                                                    ' moms is 0 here, so the monthly VAT reads 0 kr.
                                                    Grid1.Cell(antalrader, tempnr).Text = Format(Fix((moms / 12) + 0.5), "##,##0") & " kr"
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf rs.Fields("Namn").Value = "Moms/år" Then
                                                    ' The yearly VAT also reads 0 kr.
                                                    Grid1.Cell(antalrader, tempnr).Text = Format(Fix(moms + 0.5), "##,##0") & " kr"
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf rs.Fields("Namn").Value = "Tot. hyra år" Then
                                                    ' With the index and supplements at 0, the yearly
                                                    ' total equals ho.Hyra.
                                                    Grid1.Cell(antalrader, tempnr).Text = Format((ho.Hyra + indextillägg + tilläggtot), "##,##0") & " kr"
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf rs.Fields("Namn").Value = "Tot. hyra månad" Then
                                                    ' For example, a base rent of 96000 divided by 12
                                                    ' gives 8000 kr.
                                                    Grid1.Cell(antalrader, tempnr).Text = Format(Fix(((ho.Hyra + indextillägg + tilläggtot) / 12) + 0.5), "##,##0") & " kr"
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf rs.Fields("Namn").Value = "Tot. hyra år/m²" Then
                                                    ' Size and total must both be positive.
                                                    If ho.Storlek > 0 And ho.Hyra + indextillägg + tilläggtot > 0 Then
                                                        Grid1.Cell(antalrader, tempnr).Text = Format(Fix(((ho.Hyra + indextillägg + tilläggtot) / ho.Storlek) + 0.5), "##,##0") & " kr"
                                                    Else
                                                        Grid1.Cell(antalrader, tempnr).Text = Format(0, "##,##0") & " kr"
                                                    End If
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf rs.Fields("Namn").Value = "Förfallna avier" Then
                                                    'kolla förfallna avier
                                                    Try
                                                        ' Without a contract there are no invoices to sum,
                                                        ' so the overdue column is set to 0 kr directly.
                                                        Grid1.Cell(antalrader, tempnr).Text = Format(0, "##,##0") & " kr"
                                                        ' The cell is locked after being set.
                                                        Grid1.Cell(antalrader, tempnr).Locked = True

                                                    Catch ex As Exception

                                                    End Try
                                                ElseIf rs.Fields("Namn").Value = "Förfallna avier, tidigare avtal" Then
                                                    'förfallna avier tidigare avtal på lgh
                                                    Try
                                                        ' Earlier-contract overdue invoices also show 0 kr
                                                        ' here.
                                                        Grid1.Cell(antalrader, tempnr).Text = Format(0, "##,##0") & " kr"
                                                        Grid1.Cell(antalrader, tempnr).Locked = True

                                                    Catch ex As Exception

                                                    End Try
                                                Else
                                                    ' Any column name not listed for a unit without a
                                                    ' contract gets an empty, locked cell, so no text
                                                    ' from another unit can show there.
                                                    Grid1.Cell(antalrader, tempnr).Text = ""
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                End If

                                                'sätt in taget
                                                Grid1.Cell(antalrader, 1).Tag = "H" & ho.HyresobjektID
                                            End If
                                        End If
                                    Else
                                        'varken nuvarande eller kommande avtal
                                        If progsetting.CurrentUser Is Nothing Then
                                            ' The same per-user layout is read again for a unit
                                            ' with neither a current nor an upcoming contract.
                                            ' User id 0 is used when nobody is logged in.
                                            sqlstr = "SELECT * FROM MOfält WHERE [Användar-ID] = 0 ORDER BY Sortering;"
                                        Else
                                            ' This reads the logged-in user's layout.
                                            sqlstr = "SELECT * FROM MOfält WHERE [Användar-ID] = " & progsetting.CurrentUser.ID & " ORDER BY Sortering;"
                                        End If

                                        dataset2 = New ADODB.Recordset
                                        ' dataset2 holds the inner settings pass. The share lookup
                                        ' below uses dataset3 so that this recordset keeps its
                                        ' position.
                                        dataset2.Open(sqlstr, connobj, 2, 3)

                                        ' tempnr restarts at column 1. The outer loop runs this
                                        ' pass for every visible setting, so the whole row is
                                        ' written again each time.
                                        tempnr = 1
                                        Do While dataset2.EOF = False
                                            ' Only visible settings take a column.
                                            If dataset2.Fields("Visa").Value = True Then
                                                If dataset2.Fields("Namn").Value = "Hyresobjekt" Then
                                                    ' The unit name goes to column 1.
                                                    Grid1.Cell(antalrader, 1).Text = ho.Namn
                                                    Grid1.Cell(antalrader, 1).Locked = True
                                                ElseIf dataset2.Fields("Namn").Value = "Nuv. hyresgäst" Then
                                                    ' Outhyrt marks a unit with no current and no
                                                    ' upcoming contract.
                                                    hyresgästlista = "Outhyrt"
                                                    Grid1.Cell(antalrader, tempnr).Text = hyresgästlista
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf dataset2.Fields("Namn").Value = "Lghnr" Then
                                                    ' The apartment number comes from the unit.
                                                    Grid1.Cell(antalrader, tempnr).Text = ho.Lghnr
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf dataset2.Fields("Namn").Value = "Adress" Then
                                                    Grid1.Cell(antalrader, tempnr).Text = ho.Adress.Adress
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf dataset2.Fields("Namn").Value = "Postnr" Then
                                                    Grid1.Cell(antalrader, tempnr).Text = ho.Adress.Postnr
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf dataset2.Fields("Namn").Value = "Ort" Then
                                                    ' ort is the same member as Ort.
                                                    Grid1.Cell(antalrader, tempnr).Text = ho.Adress.ort
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf dataset2.Fields("Namn").Value = "Kategori" Then
                                                    Grid1.Cell(antalrader, tempnr).Text = ho.Kategori.Namn
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf dataset2.Fields("Namn").Value = "Typ" Then
                                                    Grid1.Cell(antalrader, tempnr).Text = ho.Typ.namn
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf dataset2.Fields("Namn").Value = "Andelstal" Then
                                                    Try
                                                        sqlstr = "SELECT Värde FROM Andelstal"
                                                        ' This reads the share value in force today.
                                                        sqlstr = sqlstr & " WHERE (((Andelstal.[Hyresobjekt-ID])=" & ho.HyresobjektID & ") AND ((Andelstal.[Fromdatum])<='" & Date.Now.ToShortDateString.ToString & "') AND ((Andelstal.Tomdatum)>='" & Date.Now.ToShortDateString.ToString & "' Or (Andelstal.Tomdatum)='____-__-__'))"
                                                        sqlstr = sqlstr & ";"
                                                        ' dataset3 is used because dataset2 is being walked.
                                                        dataset3 = New ADODB.Recordset
                                                        dataset3.Open(sqlstr, connobj, 2, 3)
                                                        If Not dataset3.EOF Then
                                                            ' Only the first row in force is shown.
                                                            Grid1.Cell(antalrader, tempnr).Text = CStr(dataset3.Fields("Värde").Value)
                                                            Grid1.Cell(antalrader, tempnr).Locked = True
                                                        End If
                                                        ' The recordset is closed before the next setting.
                                                        dataset3.Close()
                                                        dataset3 = Nothing

                                                    Catch ex As Exception
                                                        ' dataset3 is closed only if open, and the cell is
                                                        ' blanked.
                                                        If dataset3 IsNot Nothing AndAlso dataset3.State = ADODB.ObjectStateEnum.adStateOpen Then dataset3.Close()
                                                        Grid1.Cell(antalrader, tempnr).Text = ""
                                                        Grid1.Cell(antalrader, tempnr).Locked = True

                                                    End Try
                                                ElseIf dataset2.Fields("Namn").Value = "Storlek" Then
                                                    Grid1.Cell(antalrader, tempnr).Text = ho.Storlek
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf dataset2.Fields("Namn").Value = "Hiss" Then
                                                    If ho.Adress.harhiss Then
                                                        Grid1.Cell(antalrader, tempnr).Text = "Ja"
                                                    Else
                                                        Grid1.Cell(antalrader, tempnr).Text = "Nej"
                                                    End If

                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf dataset2.Fields("Namn").Value = "Balkong" Then
                                                    If ho.harbalkong Then
                                                        Grid1.Cell(antalrader, tempnr).Text = "Ja"
                                                    Else
                                                        Grid1.Cell(antalrader, tempnr).Text = "Nej"
                                                    End If

                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf dataset2.Fields("Namn").Value = "Altan" Then
                                                    If ho.haraltan Then
                                                        Grid1.Cell(antalrader, tempnr).Text = "Ja"
                                                    Else
                                                        Grid1.Cell(antalrader, tempnr).Text = "Nej"
                                                    End If

                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf dataset2.Fields("Namn").Value = "Våning" Then
                                                    Grid1.Cell(antalrader, tempnr).Text = ho.Våning
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf dataset2.Fields("Namn").Value = "Bashyra" Then
                                                    ' The unit's own rent field is shown unformatted.
                                                    Grid1.Cell(antalrader, tempnr).Text = ho.Hyra
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf dataset2.Fields("Namn").Value = "Hyra/år" Then
                                                    ' These amounts use ho.Hyra only. Every calculated
                                                    ' total is still 0 from the per-row reset, because
                                                    ' no contract ran the calculations.
                                                    Grid1.Cell(antalrader, tempnr).Text = Format(ho.Hyra, "##,##0") & " kr"
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf dataset2.Fields("Namn").Value = "Hyra/år/m²" Then
                                                    If ho.Storlek > 0 And ho.Hyra > 0 Then
                                                        ' Both size and base rent must be positive.
                                                        Grid1.Cell(antalrader, tempnr).Text = Format(Fix(((ho.Hyra) / ho.Storlek) + 0.5), "##,##0") & " kr"
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    Else
                                                        Grid1.Cell(antalrader, tempnr).Text = Format(0, "##,##0") & " kr"
                                                        Grid1.Cell(antalrader, tempnr).Locked = True
                                                    End If
                                                ElseIf dataset2.Fields("Namn").Value = "Hyra/månad" Then
                                                    ' The divisor is again a fixed 12 because there is
                                                    ' no contract to supply månader.
                                                    Grid1.Cell(antalrader, tempnr).Text = Format(Fix((ho.Hyra / 12) + 0.5), "##,##0") & " kr"
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf dataset2.Fields("Namn").Value = "Tillägg/månad" Then
                                                    ' This shows 0 kr, since tilläggtot is 0.
                                                    Grid1.Cell(antalrader, tempnr).Text = Format(Fix((tilläggtot / 12) + 0.5), "##,##0") & " kr"
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf dataset2.Fields("Namn").Value = "Index/månad" Then
                                                    ' The index is 0, so this shows 0 kr.
                                                    Grid1.Cell(antalrader, tempnr).Text = Format(Fix((indextillägg / 12) + 0.5), "##,##0") & " kr"
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf dataset2.Fields("Namn").Value = "Index/år" Then
                                                    ' The index is 0, so this shows 0 kr.
                                                    Grid1.Cell(antalrader, tempnr).Text = Format(indextillägg, "##,##0") & " kr"
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf dataset2.Fields("Namn").Value = "Moms/månad" Then
                                                    ' moms is 0, so this shows 0 kr.
                                                    Grid1.Cell(antalrader, tempnr).Text = Format(Fix((moms / 12) + 0.5), "##,##0") & " kr"
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf dataset2.Fields("Namn").Value = "Moms/år" Then
                                                    ' moms is 0, so this shows 0 kr.
                                                    Grid1.Cell(antalrader, tempnr).Text = Format(Fix(moms + 0.5), "##,##0") & " kr"
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf dataset2.Fields("Namn").Value = "Tot. hyra år" Then
                                                    ' The total equals ho.Hyra here.
                                                    Grid1.Cell(antalrader, tempnr).Text = Format((ho.Hyra + indextillägg + tilläggtot), "##,##0") & " kr"
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf dataset2.Fields("Namn").Value = "Tot. hyra månad" Then
                                                    ' For example, 96000 divided by 12 shows as 8000 kr.
                                                    Grid1.Cell(antalrader, tempnr).Text = Format(Fix(((ho.Hyra + indextillägg + tilläggtot) / 12) + 0.5), "##,##0") & " kr"
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf dataset2.Fields("Namn").Value = "Tot. hyra år/m²" Then
                                                    ' Size and total must both be positive.
                                                    If ho.Storlek > 0 And ho.Hyra + indextillägg + tilläggtot > 0 Then
                                                        Grid1.Cell(antalrader, tempnr).Text = Format(Fix(((ho.Hyra + indextillägg + tilläggtot) / ho.Storlek) + 0.5), "##,##0") & " kr"
                                                    Else
                                                        Grid1.Cell(antalrader, tempnr).Text = Format(0, "##,##0") & " kr"
                                                    End If
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                ElseIf dataset2.Fields("Namn").Value = "Förfallna avier" Then
                                                    'kolla förfallna avier
                                                    Try
                                                        ' This shows 0 kr, since there is no contract whose
                                                        ' invoices could be summed.
                                                        Grid1.Cell(antalrader, tempnr).Text = Format(0, "##,##0") & " kr"
                                                        Grid1.Cell(antalrader, tempnr).Locked = True

                                                    Catch ex As Exception

                                                    End Try
                                                Else
                                                    ' This builder has no case for Förfallna avier,
                                                    ' tidigare avtal, so that column also ends up here
                                                    ' as an empty cell.
                                                    Grid1.Cell(antalrader, tempnr).Text = ""
                                                    Grid1.Cell(antalrader, tempnr).Locked = True
                                                End If

                                                'sätt in taget
                                                Grid1.Cell(antalrader, 1).Tag = "H" & ho.HyresobjektID
                                                ' This advances within the inner pass only.
                                                tempnr = tempnr + 1
                                            End If
                                            ' This moves to the next setting.
                                            dataset2.MoveNext()
                                        Loop
                                        ' The inner recordset is closed after the full row is
                                        ' written.
                                        dataset2.Close()
                                        dataset2 = Nothing
                                    End If
                                    ' tempnr moves on once per visible setting, so a column
                                    ' number is the position among visible settings only. With
                                    ' Hyresobjekt visible, Lghnr hidden and Adress visible,
                                    ' the name goes in column 1 and the address in column 2.
                                    tempnr = tempnr + 1
                                End If

                                ' This advances the outer settings loop. With a current contract
                                ' it moves to the next column; in the other builders it starts
                                ' another full pass.
                                rs.MoveNext()
                            Loop

                            ' The settings recordset is closed once all columns of this row
                            ' are done. The next unit reads it again.
                            rs.Close()
                            rs = Nothing

                            '----------------------------------

                        Catch ex As Exception
                            ' rs is closed only if still open, since the exception may come before
                            ' or after its Open.
                            If rs IsNot Nothing AndAlso rs.State = ObjectStateEnum.adStateOpen Then rs.Close()
                            ' dataset2 gets the same open-state test before Close.
                            If dataset2 IsNot Nothing AndAlso dataset2.State = ObjectStateEnum.adStateOpen Then dataset2.Close()
                        End Try

                    End If
                    ' hid is set only after a visible unit. A hidden unit in between leaves it
                    ' unchanged, so the sequence unit 37, hidden unit 37, unit 37 still yields
                    ' a single row.
                    hid = ho.HyresobjektID
                End If

            End If 'ta med posten
        Next ' nästa hyresobjekt


        ' This is the index of the last row written, which is also the caller's new row count.
        Return antalrader
    End Function


End Class
