' Shows and edits, per object, the dated history of BRFTransaktioner rows and BRFÄgare ownership
' periods, working through ADODB on the shared conn. Choosing an owner in ComboBoxEx1 fills the
' object list in ComboBoxEx2. Choosing an object makes VisaBrfInfo gather every transaction date
' and ownership From date into datcoll and size Slider1 to match. Each slider position then has
' VisaTransaktioner load that date's transactions into ListViewEx1 and its ownership rows into
' ListViewEx2. Each list row's Tag keeps the values it was loaded with in old* fields, so later
' updates can find the stored row after the shown values change. conn must be set before ho,
' because assigning ho starts the whole load chain.
Imports ADODB
Public Class frmBRFHistorik

    ''' <summary>
    ''' Backing field for ho. It is public, so assigning it directly stores the object without
    ''' running Visa or selecting anything; only the ho setter starts the load.
    ''' </summary>
    Public ho1 As cl_skapa.hyresobjekt = Nothing
    Public prog As cl_skapa.progsettings = Nothing
    ''' <summary>
    ''' Every query, update, insert and delete in this form runs on this connection, and it is
    ''' handed on to the edit dialogs. It must be open before ho is assigned.
    ''' </summary>
    Public conn As ADODB.Connection = Nothing
    ''' <summary>
    ''' Used to turn Hyresgäst-ID values into tenant objects and names, and passed to the edit
    ''' dialogs and to HämtaHyresgäst. A lookup for an ID that is not in it is not guarded here.
    ''' </summary>
    Public hgcoll As cl_skapa.HGCollection

    ''' <summary>
    ''' Sorted list of distinct date strings for the selected object. Slider position n shows the
    ''' date at datcoll(n - 1), and datcoll(n) is the next date. Handlers that reload replace it
    ''' with a new empty list before calling VisaBrfInfo.
    ''' </summary>
    Private datcoll As ArrayList
    ''' <summary>
    ''' When True, each handler that changes the view or closes the form first offers to write every
    ''' ListViewEx1 row back to BRFTransaktioner. Each of them resets it to False whether or not the
    ''' user agrees.
    ''' </summary>
    Private transändrade As Boolean = False
    ''' <summary>
    ''' Counterpart of transändrade for the ListViewEx2 ownership rows, which are written back to
    ''' BRFÄgare. It is reset in the same places.
    ''' </summary>
    Private ägarfördelningändrade As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Doubles each single quote so that a value can sit inside a '...' SQL literal; for example
    ''' O'Neil becomes O''Neil. Numeric values are concatenated without it, so only string columns
    ''' pass through here.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' Setting this starts a cascade. Visa refills the owner list, and selecting the matching owner
    ''' raises ComboBoxEx1_SelectedIndexChanged, which fills ComboBoxEx2. Selecting the matching
    ''' object then raises ComboBoxEx2_SelectedIndexChanged, which ends in VisaBrfInfo and
    ''' VisaTransaktioner.
    ''' </summary>
    Public Property ho() As cl_skapa.hyresobjekt
        Get
            ho = ho1
        End Get
        Set(ByVal Value As cl_skapa.hyresobjekt)
            Dim ägare As cl_skapa.fastägare

            ho1 = Value

            ' Assigning Nothing only clears ho1; the lists and combos keep whatever they showed
            ' before.
            If Not ho1 Is Nothing Then
                Visa()
                ' Owners are matched by ID, not by reference, because Visa builds new fastägare
                ' objects for each load. If no owner matches, nothing is selected and ComboBoxEx2
                ' stays empty.
                For Each ägare In ComboBoxEx1.Items
                    If ägare.ID = ho.Fastighet.Ägare.ID Then
                        ComboBoxEx1.SelectedItem = ägare
                        Exit For
                    End If
                Next

                ' This check runs after the owner selection above, so ComboBoxEx2 has already been
                ' refilled by that owner's handler. The object is again matched by HyresobjektID,
                ' because the combo holds objects built from the query.
                If ComboBoxEx2.Items.Count > 0 Then
                    For Each h As cl_skapa.hyresobjekt In ComboBoxEx2.Items
                        If h.HyresobjektID = ho1.HyresobjektID Then
                            ComboBoxEx2.SelectedItem = h
                            Exit For
                        End If
                    Next
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the owner list from Fastighetsägare rows whose Brf column is -1, ordered by Namn.
    ''' It also clears and disables both lists and the slider. ComboBoxEx2 is not touched here; it
    ''' is refilled when an owner is selected.
    ''' </summary>
    Public Sub Visa()
        Dim sSQL As String
        Dim rs As Recordset = Nothing

        Dim ägare As cl_skapa.fastägare = Nothing

        ComboBoxEx1.Items.Clear()
        ListViewEx1.Items.Clear()
        ListViewEx2.Items.Clear()
        ListViewEx1.Enabled = False
        ListViewEx2.Enabled = False
        Slider1.Enabled = False
        
        sSQL = "SELECT * FROM Fastighetsägare WHERE Brf=-1 ORDER BY Namn;"
        rs = New ADODB.Recordset
        ' Each row becomes a fastägare made from its ID and Namn. The rows are only read here,
        ' even though the cursor is opened dynamic and optimistic.
        rs.Open(sSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        Do While Not rs.EOF
            ägare = New cl_skapa.fastägare(rs("Fastighetsägare-ID").Value, rs("Namn").Value)
            ComboBoxEx1.Items.Add(ägare)
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        ' The combo is disabled when no owner matches, so no selection event can follow from an
        ' empty list.
        ComboBoxEx1.Enabled = False
        If ComboBoxEx1.Items.Count > 0 Then
            ComboBoxEx1.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' When a different owner is chosen, pending edits are first offered for saving, because the
    ''' lists about to be cleared are the only record of them. The objects of the new owner are then
    ''' loaded.
    ''' </summary>
    Private Sub ComboBoxEx1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxEx1.SelectedIndexChanged
        Dim ägare As cl_skapa.fastägare = Nothing
        Dim objekt As cl_skapa.hyresobjekt = Nothing
        Dim sSQL As String
        Dim rs As Recordset = Nothing

        ' The save writes every ListViewEx1 row, not only changed ones. Each row is found by its
        ' loaded key (oldköpareid, olddatum, hyresobjektid), so the new date and amounts can
        ' replace the old ones. Declining still drops the edits, because the flag is cleared after
        ' the If.
        If transändrade = True Then
            If MsgBox("Ni har ändrat uppgifter för transaktioner, skall dessa sparas?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Spara ändringar") = MsgBoxResult.Yes Then
                For Each item As ListViewItem In ListViewEx1.Items
                    Dim transaktion As brftrans = DirectCast(item.Tag, brftrans)
                    ' Errors are reported per row, so one failing row does not stop the others.
                    Try
                        ' This updates the buyer's row. Arv, Belopp, Andel and avgift are spliced
                        ' in as their string forms, so they reach SQL as written by the current
                        ' conversion rules.
                        conn.Execute("UPDATE BRFTransaktioner SET [Datum] = '" & SqlText(transaktion.datum) & "', [Arv] = " & transaktion.Arv & ", [Belopp] = " & _
                        transaktion.belopp & ", [Andel] = " & transaktion.andel & ", [UpplAvgift] = " & transaktion.avgift & " WHERE ([Köpare-ID] = " & _
                        transaktion.oldköpareid & " AND [Datum] = '" & SqlText(transaktion.olddatum) & "' AND [Hyresobjekt-ID] = " & transaktion.hyresobjektid & ")")

                        ' Rows on the same object and old date with Köpare-ID 0 are then given the
                        ' same Datum, Arv, Belopp and UpplAvgift. This keeps them on the date the
                        ' buyer row moved to. This runs after the UPDATE above, so its WHERE still
                        ' matches the old date.
                        Dim str As String = "SELECT Datum, Arv, Belopp, UpplAvgift FROM BRFTransaktioner WHERE [Hyresobjekt-ID] = " & transaktion.hyresobjektid & _
                        " AND Datum = '" & SqlText(transaktion.olddatum) & "' AND [Köpare-ID] = 0;"
                        Dim rs2 As Recordset = New ADODB.Recordset
                        rs2.Open(str, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        Try
                            Do Until rs2.EOF = True
                                rs2.Fields("Datum").Value = transaktion.datum
                                rs2.Fields("Arv").Value = transaktion.Arv
                                rs2.Fields("Belopp").Value = transaktion.belopp
                                rs2.Fields("UpplAvgift").Value = transaktion.avgift
                                rs2.Update()
                                rs2.MoveNext()
                            Loop
                        Finally
                            ' If Update threw part way through, the recordset is still in edit
                            ' mode. The pending change is cancelled before Close so the recordset
                            ' can close, and the exception then reaches the per-row Catch and is
                            ' shown in a message box.
                            If rs2.EditMode <> ADODB.EditModeEnum.adEditNone Then rs2.CancelUpdate()
                            rs2.Close()
                        End Try
                        rs2 = Nothing

                    Catch ex As Exception
                        MsgBox("Ändringen kunde inte sparas." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Spara ändringar")
                    End Try
                Next
            End If
            transändrade = False
            ButtonX4.Enabled = False
        End If

        ' The ownership save writes every ListViewEx2 row. Any exception in a row is caught with
        ' no message, and the loop goes on to the next row.
        If ägarfördelningändrade = True Then
            If MsgBox("Ni har ändrat uppgifter för ägarförhållande, skall dessa sparas?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Spara ändringar") = MsgBoxResult.Yes Then
                For Each item As ListViewItem In ListViewEx2.Items
                    Dim brf As brfägare = DirectCast(item.Tag, brfägare)
                    Try
                        ' 9998-12-31 is the value ButtonX3 puts in the date picker when Tom is not
                        ' a date. It is turned back into the placeholder string here, so the table
                        ' keeps its original text.
                        If brf.tom = "9998-12-31" Then
                            brf.tom = "____-__-__"
                        End If
                        ' The WHERE uses all five loaded values (owner, From, Tom, object, Andel).
                        ' If another process changed any of them, no row matches and the update
                        ' has no effect.
                        conn.Execute("UPDATE BRFÄgare SET [Hyresgäst-ID] = " & brf.ägareid & ", [Tom] = '" & SqlText(brf.tom) & "', [From] = '" & SqlText(brf.from) & "', [Andel] = " & _
                        brf.andel & " WHERE ([Hyresgäst-ID] = " & brf.oldägareid & " AND [From] = '" & SqlText(brf.oldfrom) & "' AND [Tom] = '" & SqlText(brf.oldtom) & "' AND [Hyresobjekt-ID] = " & _
                        brf.hyresobjektid & " AND [Andel] = " & brf.oldandel & ")")
                        ' Any period on the object that ended the day before the old From is moved
                        ' to end the day before the new From, so the two periods stay adjoining.
                        ' Example: From changed from 2011-01-01 to 2011-02-01 moves Tom 2010-12-31
                        ' to 2011-01-31, written in the current culture's short date format. CDate
                        ' throws if either From is not a date, which skips the row.
                        conn.Execute("UPDATE BRFÄgare SET [Tom] = '" & CDate(brf.from).AddDays(-1).ToShortDateString & "' WHERE ([Tom] = '" & CDate(brf.oldfrom).AddDays(-1).ToShortDateString & _
                        "' AND [Hyresobjekt-ID] = " & brf.hyresobjektid & ")")
                    Catch ex As Exception
                    End Try
                Next
            End If
            ägarfördelningändrade = False
            ButtonX5.Enabled = False

        End If
        
        ' A SelectedItem of Nothing casts to Nothing without an exception; the Catch only covers
        ' an item of another type.
        Try
            ägare = DirectCast(ComboBoxEx1.SelectedItem, cl_skapa.fastägare)

        Catch ex As Exception
            ägare = Nothing

        End Try

        ' The object combo and both lists are cleared before the new owner's objects are loaded,
        ' so nothing from the old owner stays selectable.
        ComboBoxEx2.Items.Clear()
        ComboBoxEx2.Enabled = False
        ListViewEx1.Items.Clear()
        ListViewEx2.Items.Clear()
        ListViewEx1.Enabled = False
        ListViewEx2.Enabled = False
        Slider1.Enabled = False


        If Not ägare Is Nothing Then
            ' The query keeps only objects of the chosen owner whose category has Brf = -1. It
            ' returns the object name, category name and type name used for the display text.
            sSQL = "SELECT Hyresobjekt.Namn, Hyresobjekt.[HyresObjekt-ID], Kategorier.KategoriNamn, Kategorier.Brf, HyresobjektTyper.TypNamn, Fastigheter.[Fastighetsägare-ID]"
            sSQL = sSQL & " FROM ((Hyresobjekt INNER JOIN Kategorier ON Hyresobjekt.[Kategori-ID] = Kategorier.[Kategori-ID]) INNER JOIN HyresobjektTyper ON Hyresobjekt.[HyresobjektTyp-ID] = HyresobjektTyper.[HyresobjektTyp-ID]) INNER JOIN Fastigheter ON Hyresobjekt.[Fastighets-ID] = Fastigheter.[Fastighets-ID]"
            sSQL = sSQL & " WHERE (((Fastigheter.[Fastighetsägare-ID])=" & ägare.ID & ") AND ((Kategorier.Brf)=-1))"
            sSQL = sSQL & " ORDER BY Hyresobjekt.Namn;"
            rs = New ADODB.Recordset
            rs.Open(sSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While Not rs.EOF
                ' The display text is built as "Namn, KategoriNamn, TypNamn"; for example "A12,
                ' Lägenhet, 3 rok". Only HyresobjektID is copied onto the object, and the rest of
                ' the code uses just that ID.
                objekt = New cl_skapa.hyresobjekt(rs("Namn").Value & ", " & rs("KategoriNamn").Value & ", " & rs("TypNamn").Value)
                objekt.HyresobjektID = rs("HyresObjekt-ID").Value
                ComboBoxEx2.Items.Add(objekt)
                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing
        End If
        ' The combo stays disabled when the owner has no matching objects.
        If ComboBoxEx2.Items.Count > 0 Then
            ComboBoxEx2.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Builds datcoll for the selected object and sets up Slider1. Setting Slider1.Value is what
    ''' loads the lists, through Slider1_ValueChanged and VisaTransaktioner. When datum is given and
    ''' found in datcoll, the slider lands on it; otherwise it lands on position 1. The handlers
    ''' that reload after an edit pass the edited date so the view stays on it.
    ''' </summary>
    Private Sub VisaBrfInfo(Optional ByVal datum As String = "")
        Dim sSQL As String = ""
        Dim rs As Recordset = Nothing

        Dim objekt As cl_skapa.hyresobjekt = DirectCast(ComboBoxEx2.SelectedItem, cl_skapa.hyresobjekt)
        Dim datstr As String = ""
        Dim antal As Integer = 0
        Dim found As Boolean = False

        ' A new list is made each time, so dates of a previously selected object never remain.
        datcoll = New ArrayList()
        'leta fram trans
        '***
        sSQL = "SELECT BRFTransaktioner.[Hyresobjekt-ID], BRFTransaktioner.Datum"
        sSQL = sSQL & " FROM (BRFTransaktioner LEFT JOIN Hyresgäster ON BRFTransaktioner.[Köpare-ID] = Hyresgäster.[Hyresgäst-ID]) LEFT JOIN"
        sSQL = sSQL & " Hyresgäster AS Hyresgäster_1 ON BRFTransaktioner.[Säljare-ID] = Hyresgäster_1.[Hyresgäst-ID]"
        ' Grouping by object and Datum gives one row per distinct transaction date, however many
        ' buyers and sellers share it. The LEFT JOINs remove no rows.
        sSQL = sSQL & " GROUP BY BRFTransaktioner.[Hyresobjekt-ID], BRFTransaktioner.Datum"
        sSQL = sSQL & " HAVING ((BRFTransaktioner.[Hyresobjekt-ID]) = " & objekt.HyresobjektID & ")"
        sSQL = sSQL & " ORDER BY BRFTransaktioner.[Hyresobjekt-ID], BRFTransaktioner.Datum;"
        rs = New ADODB.Recordset
        rs.Open(sSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        ' antal counts the dates collected so far and becomes the slider maximum.
        Do While Not rs.EOF
            antal += 1
            datstr = rs("Datum").Value
            datcoll.Add(datstr)
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing

        'leta andra fördelningsändringar
        '***
        sSQL = "SELECT COUNT([Hyresobjekt-ID]) AS Expr1, [From], [Hyresobjekt-ID]"
        sSQL = sSQL & " FROM BRFÄgare"
        ' The second query gives one row per distinct From date in BRFÄgare for the object. The
        ' count column is returned but not read.
        sSQL = sSQL & " GROUP BY [From], [Hyresobjekt-ID] HAVING ([Hyresobjekt-ID] = " & objekt.HyresobjektID & ");"
        rs = New ADODB.Recordset
        rs.Open(sSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        ' A From date is added only if no transaction date equals it, so datcoll holds each date
        ' once. The comparison is between the stored string and the field value, so two spellings
        ' of the same day count as different dates.
        Do While Not rs.EOF
            'kontrollera om datum fins med
            '*** 
            found = False
            For Each datstr In datcoll
                If datstr = rs("From").Value Then
                    found = True
                    Exit For
                End If
            Next
            If found = False Then
                'nytt datum ska in
                '***
                antal += 1
                datstr = rs("From").Value
                datcoll.Add(datstr)
            End If
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
        ' The sort is an ordinal string sort. Example: transactions on 2012-03-15 and 2010-05-01
        ' plus a From date 2011-01-01 give [2010-05-01, 2011-01-01, 2012-03-15] and antal = 3. The
        ' order is chronological only when the strings are written year first.
        datcoll.Sort()

        ' The range is opened to 0 before the slider is set back to 0 (a previous apartment left its
        ' minimum at 1), so that setting the position below always shows the new apartment's lists.
        Slider1.Minimum = 0
        Slider1.Value = 0
        Slider1.Maximum = antal
        Slider1.Minimum = 1

        ' With a single date there is nothing to move between, so the slider is disabled but still
        ' shows position 1.
        If antal = 1 Then
            Slider1.Enabled = False
        Else
            Slider1.Enabled = True
        End If

        ' Adding an owner needs a loaded object, so ButtonX6 is enabled only once an object has
        ' been loaded.
        ButtonX6.Enabled = True

        ' antal is reused as a 1-based position. Example: with the list above and datum
        ' "2011-01-01", the loop stops at antal = 2 and sets Slider1.Value to 2. A date that is
        ' not in the list falls through to position 1.
        If datum <> "" Then
            antal = 0
            For Each datstr In datcoll
                antal += 1
                If datstr = datum Then
                    Slider1.Value = antal
                    Exit Sub
                End If
            Next
            Slider1.Value = 1
        Else
            Slider1.Value = 1
        End If

    End Sub

    ''' <summary>
    ''' Changing the object offers the same save as an owner change, before the selection is read.
    ''' Pending rows are therefore written with the keys of the object still on screen, and then the
    ''' new object is loaded.
    ''' </summary>
    Private Sub ComboBoxEx2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxEx2.SelectedIndexChanged
        Dim objekt As cl_skapa.hyresobjekt
        Dim sSQL As String = ""
        Dim rs As Recordset
        Dim datstr As String = ""
        Dim antal As Integer = 0
        Dim found As Boolean = False

        If transändrade = True Then
            If MsgBox("Ni har ändrat uppgifter för transaktioner, skall dessa sparas?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Spara ändringar") = MsgBoxResult.Yes Then
                For Each item As ListViewItem In ListViewEx1.Items
                    Dim transaktion As brftrans = DirectCast(item.Tag, brftrans)
                    Try
                        conn.Execute("UPDATE BRFTransaktioner SET [Datum] = '" & SqlText(transaktion.datum) & "', [Arv] = " & transaktion.Arv & ", [Belopp] = " & _
                        transaktion.belopp & ", [Andel] = " & transaktion.andel & ", [UpplAvgift] = " & transaktion.avgift & " WHERE ([Köpare-ID] = " & _
                        transaktion.oldköpareid & " AND [Datum] = '" & SqlText(transaktion.olddatum) & "' AND [Hyresobjekt-ID] = " & transaktion.hyresobjektid & ")")

                        Dim str As String = "SELECT Datum, Arv, Belopp, UpplAvgift FROM BRFTransaktioner WHERE [Hyresobjekt-ID] = " & transaktion.hyresobjektid & _
                        " AND Datum = '" & SqlText(transaktion.olddatum) & "' AND [Köpare-ID] = 0;"
                        Dim rs2 As Recordset = New ADODB.Recordset
                        rs2.Open(str, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        Try
                        Do Until rs2.EOF = True
                            rs2.Fields("Datum").Value = transaktion.datum
                            rs2.Fields("Arv").Value = transaktion.Arv
                            rs2.Fields("Belopp").Value = transaktion.belopp
                            rs2.Fields("UpplAvgift").Value = transaktion.avgift
                            rs2.Update()
                            rs2.MoveNext()
                        Loop
                        Finally
                            If rs2.EditMode <> ADODB.EditModeEnum.adEditNone Then rs2.CancelUpdate()
                            rs2.Close()
                        End Try
                        rs2 = Nothing

                    Catch ex As Exception
                        MsgBox("Ändringen kunde inte sparas." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Spara ändringar")
                    End Try
                Next
            End If
            transändrade = False
            ButtonX4.Enabled = False
        End If


        If ägarfördelningändrade = True Then
            If MsgBox("Ni har ändrat uppgifter för ägarförhållande, skall dessa sparas?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Spara ändringar") = MsgBoxResult.Yes Then
                For Each item As ListViewItem In ListViewEx2.Items
                    Dim brf As brfägare = DirectCast(item.Tag, brfägare)
                    Try
                        If brf.tom = "9998-12-31" Then
                            brf.tom = "____-__-__"
                        End If
                        conn.Execute("UPDATE BRFÄgare SET [Hyresgäst-ID] = " & brf.ägareid & ", [Tom] = '" & SqlText(brf.tom) & "', [From] = '" & SqlText(brf.from) & "', [Andel] = " & _
                        brf.andel & " WHERE ([Hyresgäst-ID] = " & brf.oldägareid & " AND [From] = '" & SqlText(brf.oldfrom) & "' AND [Tom] = '" & SqlText(brf.oldtom) & "' AND [Hyresobjekt-ID] = " & _
                        brf.hyresobjektid & " AND [Andel] = " & brf.oldandel & ")")
                        conn.Execute("UPDATE BRFÄgare SET [Tom] = '" & CDate(brf.from).AddDays(-1).ToShortDateString & "' WHERE ([Tom] = '" & CDate(brf.oldfrom).AddDays(-1).ToShortDateString & _
                        "' AND [Hyresobjekt-ID] = " & brf.hyresobjektid & ")")
                    Catch ex As Exception
                    End Try
                Next
            End If
            ägarfördelningändrade = False
            ButtonX5.Enabled = False

        End If

        ' As in the owner handler, only an item of the wrong type reaches the Catch; no selection
        ' gives Nothing.
        Try
            objekt = DirectCast(ComboBoxEx2.SelectedItem, cl_skapa.hyresobjekt)

        Catch ex As Exception
            objekt = Nothing

        End Try

        ' Clearing datcoll here means that an object with no selection leaves an empty history
        ' rather than the previous object's dates.
        datcoll = New ArrayList()
        ListViewEx1.Items.Clear()
        ListViewEx2.Items.Clear()
        ListViewEx1.Enabled = False
        ListViewEx2.Enabled = False
        Slider1.Enabled = False

        ' VisaBrfInfo reads ComboBoxEx2.SelectedItem itself, so it is called only when an object
        ' is selected.
        If Not objekt Is Nothing Then
            VisaBrfInfo()
        End If
    End Sub

    
    ''' <summary>
    ''' Loads the lists for the date at the current slider position. Each ListViewEx1 row gets a
    ''' brftrans Tag and each ListViewEx2 row a brfägare Tag. Each Tag holds both the current values
    ''' and the old* copies that the save code later uses as the WHERE key. It is reached through
    ''' Slider1_ValueChanged and directly after owners are added.
    ''' </summary>
    Private Sub VisaTransaktioner()
        Dim sSQL As String = ""
        Dim rs As Recordset = Nothing
        Dim rs2 As Recordset = Nothing
        Dim sMsg As String = ""

        Dim sale As New Collection
        Dim objekt As cl_skapa.hyresobjekt = DirectCast(ComboBoxEx2.SelectedItem, cl_skapa.hyresobjekt)
        Dim nr As Integer = Slider1.Value
        Dim datum As String
        Try
            ' An out-of-range position, such as an empty datcoll, gives the date "?". The queries
            ' below then match no rows, so both lists stay empty.
            datum = datcoll(nr - 1)
        Catch ex As Exception
            datum = "?"
        End Try

        LabelX3.Text = "Transaktionsdatum: " & datum
        ListViewEx1.Items.Clear()
        ListViewEx2.Items.Clear()
        ListViewEx1.Enabled = False
        ListViewEx2.Enabled = False

        ' objekt comes from the combo selection and is Nothing when no object is chosen; in that
        ' case the lists stay cleared.
        If datum <> "" And Not objekt Is Nothing Then
            sMsg = ""

            ' Skapa collection för säljare som ej har träffats
            ' Detta eftersom en försäljning kan gå i slumpade kedjor
            ' Kedjan kan gå via t.ex. 2 säljare
            ' *** 
            sale = New Collection

            ' sale is made new for each load, so a seller can be given to a buyer row only once
            ' per date shown.
            Dim brft As brftrans
            Dim item As ListViewItem = Nothing

            'berörda köp
            '*** 
            sSQL = "SELECT BRFTransaktioner.[Hyresobjekt-ID], BRFTransaktioner.[Köpare-ID], BRFTransaktioner.[Säljare-ID], BRFTransaktioner.Datum, "
            ' The INNER JOIN on Köpare-ID keeps only transactions whose buyer is in Hyresgäster.
            ' Rows with Köpare-ID 0 are therefore not listed here. The seller join is outer, so a
            ' missing seller still gives a row.
            sSQL = sSQL & " BRFTransaktioner.Arv, BRFTransaktioner.Andel, BRFTransaktioner.Belopp, BRFTransaktioner.Upplavgift, Hyresgäster_1.Namn AS SäljNamn, "
            sSQL = sSQL & " Hyresgäster.Namn AS KöpNamn FROM (BRFTransaktioner INNER JOIN Hyresgäster ON BRFTransaktioner.[Köpare-ID] = Hyresgäster.[Hyresgäst-ID]) LEFT OUTER JOIN"
            sSQL = sSQL & " Hyresgäster AS Hyresgäster_1 ON BRFTransaktioner.[Säljare-ID] = Hyresgäster_1.[Hyresgäst-ID]"
            sSQL = sSQL & " WHERE (BRFTransaktioner.[Hyresobjekt-ID] = " & objekt.HyresobjektID & ") AND (BRFTransaktioner.Datum = '" & SqlText(datum) & "')"
            sSQL = sSQL & " ORDER BY BRFTransaktioner.[Hyresobjekt-ID], BRFTransaktioner.Datum;"
            rs = New ADODB.Recordset
            rs.Open(sSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While Not rs.EOF
                brft = New brftrans
                brft.hyresobjektid = objekt.HyresobjektID
                brft.säljareid = rs("Säljare-ID").Value
                sMsg = ""

                ' A buyer row without a seller at a later position is paired with the first seller
                ' row on the same date whose ID is not yet in sale. Example: two such buyers and
                ' seller rows 17 and 23 give the first buyer 17 and the second 23. A third buyer
                ' finds none and shows no seller name. At position 1 the row is shown without any
                ' lookup.
                If brft.säljareid = 0 And nr > 1 Then
                    'köp av just denna ägare men det finns (nr < slidervärde) tidigare sälj så försök leta upp säljaren
                    '*** 
                    sSQL = "SELECT BRFTransaktioner.[Hyresobjekt-ID], BRFTransaktioner.[Köpare-ID], BRFTransaktioner.[Säljare-ID], BRFTransaktioner.Datum, "
                    sSQL = sSQL & " BRFTransaktioner.Arv, BRFTransaktioner.Andel, BRFTransaktioner.Belopp, BRFTransaktioner.Upplavgift, Hyresgäster_1.Namn AS SäljNamn, "
                    sSQL = sSQL & " Hyresgäster.Namn AS KöpNamn FROM (BRFTransaktioner LEFT OUTER JOIN Hyresgäster ON BRFTransaktioner.[Köpare-ID] = Hyresgäster.[Hyresgäst-ID]) LEFT OUTER JOIN"
                    sSQL = sSQL & " Hyresgäster AS Hyresgäster_1 ON BRFTransaktioner.[Säljare-ID] = Hyresgäster_1.[Hyresgäst-ID]"
                    sSQL = sSQL & " WHERE (BRFTransaktioner.[Säljare-ID] > 0) AND (BRFTransaktioner.[Hyresobjekt-ID] = " & objekt.HyresobjektID & ") AND (BRFTransaktioner.Datum = '" & SqlText(datum) & "')"
                    sSQL = sSQL & " ORDER BY BRFTransaktioner.[Hyresobjekt-ID], BRFTransaktioner.Datum;"
                    rs2 = New ADODB.Recordset
                    rs2.Open(sSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If Not rs2.EOF Then
                        'det finns 1 eller flera tidigare säljare (och köpare)
                        While Not rs2.EOF
                            ' Collection keys are strings, so the numeric ID is converted to a
                            ' string both when it is tested and when it is added as its own key.
                            If sale.Contains(rs2("Säljare-ID").Value) = False Then
                                sMsg = rs2("SäljNamn").Value
                                brft.säljareid = rs2("Säljare-ID").Value
                                sale.Add(rs2("Säljare-ID").Value, rs2("Säljare-ID").Value)
                                Exit While
                            End If
                            rs2.MoveNext()
                        End While
                    End If
                    rs2.Close()
                    rs2 = Nothing
                Else
                    'det finns inget tidigare köp av den försöjda andelen, antingen är det köpet nr 1 eller så har det tidigare troligen gjorts försäljare samt köp 
                    'ovan har den sökta säljaren troligen redan hittats och påträffats eller saknar helt
                    'om så ej hittats blir sMsg tomt
                    If rs("SäljNamn").Value IsNot System.DBNull.Value Then
                        sMsg = rs("SäljNamn").Value
                    End If
                End If

                ' The old* copies are taken from the row as loaded. The save code locates the
                ' stored row by these even after the user changes datum, köpareid or amounts.
                brft.köpareid = rs("Köpare-ID").Value

                brft.datum = rs("Datum").Value
                brft.oldhyresobjektid = objekt.HyresobjektID
                ' oldsäljareid keeps the stored seller, 0 for a paired buyer row, while säljareid
                ' may hold the seller found above. ButtonX8 deletes by oldsäljareid, so it matches
                ' the stored row.
                brft.oldsäljareid = rs("Säljare-ID").Value
                brft.oldköpareid = rs("Köpare-ID").Value
                brft.olddatum = rs("Datum").Value
                brft.belopp = rs("Belopp").Value
                brft.andel = rs("Andel").Value
                brft.Arv = rs("arv").Value
                brft.avgift = rs("Upplavgift").Value

                ' The column order is seller name, buyer name, date, Andel, Belopp, an inheritance
                ' mark and Upplavgift. ButtonX3 relies on the same kind of fixed positions for
                ' ListViewEx2.
                item = New ListViewItem()
                If sMsg <> "" Then
                    item.Text = sMsg
                Else
                    item.Text = ""
                End If

                If rs("KöpNamn").Value IsNot System.DBNull.Value Then
                    item.SubItems.Add(rs("KöpNamn").Value)
                Else
                    item.SubItems.Add("")
                End If
                item.SubItems.Add(brft.datum)
                item.SubItems.Add(brft.andel)
                item.SubItems.Add(brft.belopp)
                ' Arv is tested against -1, and only that value shows "Ja"; any other value leaves
                ' the column blank.
                If rs("Arv").Value = -1 Then
                    item.SubItems.Add("Ja")
                Else
                    item.SubItems.Add("")
                End If

                ' A null fee is shown as "0". brft.avgift above takes the raw field value either
                ' way.
                If rs("Upplavgift").Value IsNot System.DBNull.Value Then
                    item.SubItems.Add(rs("Upplavgift").Value)
                Else
                    item.SubItems.Add("0")
                End If
                ' The Tag is what every later edit, save and delete reads, so the row text is only
                ' for display.
                item.Tag = brft
                ListViewEx1.Items.Add(item)
                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing

            'ägarfördelningen
            '***
            sSQL = "SELECT BRFÄgare.[Hyresobjekt-ID], BRFÄgare.[Hyresgäst-ID], Hyresgäster.Namn, BRFÄgare.Andel, BRFÄgare.[From], BRFÄgare.Tom"
            ' Ownership rows are those whose From equals the shown date, so each period is listed
            ' only at the position where it starts. The INNER JOIN drops rows whose Hyresgäst-ID
            ' is not in Hyresgäster.
            sSQL = sSQL & " FROM BRFÄgare INNER JOIN Hyresgäster ON BRFÄgare.[Hyresgäst-ID] = Hyresgäster.[Hyresgäst-ID]"
            sSQL = sSQL & " WHERE (BRFÄgare.[From] = '" & SqlText(datum) & "') AND (BRFÄgare.[Hyresobjekt-ID] = " & objekt.HyresobjektID & ");"
            rs = New ADODB.Recordset
            rs.Open(sSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Dim brf As brfägare
            While Not rs.EOF
                brf = New brfägare
                brf.hyresobjektid = objekt.HyresobjektID
                brf.ägareid = rs("Hyresgäst-ID").Value
                brf.andel = rs("Andel").Value
                brf.from = rs("From").Value
                brf.tom = rs("Tom").Value

                ' As for transactions, the old* copies form the five-value key that the ownership
                ' UPDATE matches on.
                brf.oldhyresobjektid = objekt.HyresobjektID
                brf.oldägareid = rs("Hyresgäst-ID").Value
                brf.oldandel = rs("Andel").Value
                brf.oldfrom = rs("From").Value
                brf.oldtom = rs("Tom").Value

                item = New ListViewItem()
                item.Text = rs("Namn").Value
                item.SubItems.Add(brf.from)
                item.SubItems.Add(brf.tom)
                item.SubItems.Add(brf.andel)
                item.Tag = brf
                ListViewEx2.Items.Add(item)
                rs.MoveNext()
            End While
            rs.Close()
            rs = Nothing

            ' A list stays disabled when it has no rows, so its selection handler, and with it the
            ' edit and delete buttons, cannot be reached.
            If ListViewEx1.Items.Count > 0 Then
                ListViewEx1.Enabled = True
            End If

            If ListViewEx2.Items.Count > 0 Then
                ListViewEx2.Enabled = True
            End If
        End If


    End Sub

    ''' <summary>
    ''' Runs each time the slider position changes, including when VisaBrfInfo sets it. Pending
    ''' edits of the rows still shown are offered for saving first, and then the lists are reloaded
    ''' for the new position.
    ''' </summary>
    Private Sub Slider1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Slider1.ValueChanged

        If transändrade = True Then
            If MsgBox("Ni har ändrat uppgifter för transaktioner, skall dessa sparas?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Spara ändringar") = MsgBoxResult.Yes Then
                For Each item As ListViewItem In ListViewEx1.Items
                    Dim transaktion As brftrans = DirectCast(item.Tag, brftrans)
                    Try
                        conn.Execute("UPDATE BRFTransaktioner SET [Datum] = '" & SqlText(transaktion.datum) & "', [Arv] = " & transaktion.Arv & ", [Belopp] = " & _
                        transaktion.belopp & ", [Andel] = " & transaktion.andel & ", [UpplAvgift] = " & transaktion.avgift & " WHERE ([Köpare-ID] = " & _
                        transaktion.oldköpareid & " AND [Datum] = '" & SqlText(transaktion.olddatum) & "' AND [Hyresobjekt-ID] = " & transaktion.hyresobjektid & ")")

                        Dim str As String = ""
                        str = "SELECT Datum, Arv, Belopp, UpplAvgift FROM BRFTransaktioner WHERE [Hyresobjekt-ID] = " & transaktion.hyresobjektid & _
                        " AND Datum = '" & SqlText(transaktion.olddatum) & "' AND [Köpare-ID] = 0;"
                        Dim rs2 As Recordset = Nothing
                        rs2 = New ADODB.Recordset
                        rs2.Open(str, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        Try
                        Do Until rs2.EOF = True
                            rs2.Fields("Datum").Value = transaktion.datum
                            rs2.Fields("Arv").Value = transaktion.Arv
                            rs2.Fields("Belopp").Value = transaktion.belopp
                            rs2.Fields("UpplAvgift").Value = transaktion.avgift
                            rs2.Update()
                            rs2.MoveNext()
                        Loop
                        Finally
                            If rs2.EditMode <> ADODB.EditModeEnum.adEditNone Then rs2.CancelUpdate()
                            rs2.Close()
                        End Try
                        rs2 = Nothing

                    Catch ex As Exception
                        MsgBox("Ändringen kunde inte sparas." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Spara ändringar")
                    End Try
                Next
            End If
            transändrade = False
            ButtonX4.Enabled = False
        End If

        If ägarfördelningändrade = True Then
            If MsgBox("Ni har ändrat uppgifter för ägarförhållande, skall dessa sparas?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Spara ändringar") = MsgBoxResult.Yes Then
                For Each item As ListViewItem In ListViewEx2.Items
                    Dim brf As brfägare = DirectCast(item.Tag, brfägare)
                    Try
                        If brf.tom = "9998-12-31" Then
                            brf.tom = "____-__-__"
                        End If
                        conn.Execute("UPDATE BRFÄgare SET [Hyresgäst-ID] = " & brf.ägareid & ", [Tom] = '" & SqlText(brf.tom) & "', [From] = '" & SqlText(brf.from) & "', [Andel] = " & _
                        brf.andel & " WHERE ([Hyresgäst-ID] = " & brf.oldägareid & " AND [From] = '" & SqlText(brf.oldfrom) & "' AND [Tom] = '" & SqlText(brf.oldtom) & "' AND [Hyresobjekt-ID] = " & _
                        brf.hyresobjektid & " AND [Andel] = " & brf.oldandel & ")")
                        conn.Execute("UPDATE BRFÄgare SET [Tom] = '" & CDate(brf.from).AddDays(-1).ToShortDateString & "' WHERE ([Tom] = '" & CDate(brf.oldfrom).AddDays(-1).ToShortDateString & _
                        "' AND [Hyresobjekt-ID] = " & brf.hyresobjektid & ")")
                    Catch ex As Exception
                    End Try
                Next
            End If
            ägarfördelningändrade = False
            ButtonX5.Enabled = False

        End If
        ' VisaTransaktioner always runs, whatever the answer to the save prompts, so unsaved edits
        ' are replaced by the stored rows.
        VisaTransaktioner()
    End Sub

    ''' <summary>
    ''' Edit (ButtonX3) and delete (ButtonX7) for ownership rows are enabled only while a row is
    ''' selected. With no selection, SelectedItems(0) throws and the Catch turns that into Nothing.
    ''' </summary>
    Private Sub ListViewEx2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewEx2.SelectedIndexChanged
        Dim brf As brfägare = Nothing
        Try
            brf = DirectCast(ListViewEx2.SelectedItems(0).Tag, brfägare)
        Catch ex As Exception
            brf = Nothing
        End Try

        ButtonX3.Enabled = False
        ButtonX7.Enabled = False

        If Not brf Is Nothing Then
            ButtonX3.Enabled = True
            ButtonX7.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' The same rule as for ownership rows: edit (ButtonX2) and delete (ButtonX8) are enabled only
    ''' while a transaction row is selected.
    ''' </summary>
    Private Sub ListViewEx1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewEx1.SelectedIndexChanged
        Dim brft As brftrans = Nothing
        Try
            brft = DirectCast(ListViewEx1.SelectedItems(0).Tag, brftrans)
        Catch ex As Exception
            brft = Nothing
        End Try

        ButtonX2.Enabled = False
        ButtonX8.Enabled = False

        If Not brft Is Nothing Then
            ButtonX2.Enabled = True
            ButtonX8.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Edits the selected transaction in frmChTrans. On OK it writes the buyer row, the buyer's
    ''' ownership period, and either the seller rows or the row without a seller straight to the
    ''' database. Reloading the history at the new date follows. Every lookup uses the olddatum the
    ''' row was loaded with, so all the linked rows must still carry that date when this runs.
    ''' </summary>
    Private Sub ButtonX2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX2.Click
        Dim brft As brftrans = Nothing
        Dim newbrft As brftrans = Nothing
        Dim sSQL As String = ""
        Dim rs As Recordset = Nothing
        Dim rs2 As Recordset = Nothing
        Dim sMsg As String = ""

        Try
            brft = DirectCast(ListViewEx1.SelectedItems(0).Tag, brftrans)
        Catch ex As Exception
            brft = Nothing
        End Try

        ' No selection gives Nothing, and the handler then does nothing.
        If Not brft Is Nothing Then
            Dim frm As New frmChTrans()
            Dim hid As Long = brft.hyresobjektid
            Dim säljareid As Long = brft.säljareid
            Dim köpareid As Long = brft.köpareid
            Dim datum As String = brft.datum
            Dim säljare As cl_skapa.hyresgäst = Nothing

            ' The dialog gets the same brftrans instance and reads the shared conn, prog and
            ' hgcoll. After OK, frm.brft is taken back as the edited values.
            frm.brft = brft
            frm.conn = conn
            frm.progsetting = prog
            frm.hgcoll = hgcoll

            'leta upp sälj och säljare
            If brft.säljareid > 0 Then  'bestäm om direkt eller slumpat sälj, direkt sälj bör antingen hittas - gratis - eller finnas i listan
                'säljaren döljs fast allt ska gå bra
            Else
            End If
            'bestäm om hela eller enbart del av andel, hel andel kan enbart finnas hos 1 säljare och även köpare
            'kan köpare och säljare skiljas åt?

            sSQL = "SELECT BRFTransaktioner.[Hyresobjekt-ID], BRFTransaktioner.[Köpare-ID], BRFTransaktioner.[Säljare-ID], BRFTransaktioner.Datum, "
            ' Seller rows are those on the same object and date with Säljare-ID above 0. Each
            ' becomes a brftrans in the dialog's combo, carrying the seller's share and amount, so
            ' the dialog can show who sold.
            sSQL = sSQL & " BRFTransaktioner.Arv, BRFTransaktioner.Andel, BRFTransaktioner.Belopp, BRFTransaktioner.Upplavgift, Hyresgäster_1.Namn AS SäljNamn, "
            sSQL = sSQL & " Hyresgäster.Namn AS KöpNamn FROM (BRFTransaktioner LEFT OUTER JOIN Hyresgäster ON BRFTransaktioner.[Köpare-ID] = Hyresgäster.[Hyresgäst-ID]) LEFT OUTER JOIN"
            sSQL = sSQL & " Hyresgäster AS Hyresgäster_1 ON BRFTransaktioner.[Säljare-ID] = Hyresgäster_1.[Hyresgäst-ID]"
            sSQL = sSQL & " WHERE (BRFTransaktioner.[Säljare-ID] > 0) AND (BRFTransaktioner.[Hyresobjekt-ID] = " & brft.hyresobjektid & ") AND (BRFTransaktioner.Datum = '" & SqlText(brft.datum) & "')"
            sSQL = sSQL & " ORDER BY BRFTransaktioner.[Hyresobjekt-ID], BRFTransaktioner.Datum;"
            rs = New ADODB.Recordset
            rs.Open(sSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While Not rs.EOF
                newbrft = New brftrans
                ' The seller is looked up in hgcoll by ID. An ID not found there passes on
                ' whatever GetObjektFromID returns.
                säljare = hgcoll.GetObjektFromID(rs("Säljare-ID").Value)
                newbrft.säljareid = rs("Säljare-ID").Value
                newbrft.säljare = säljare
                newbrft.datum = brft.datum
                newbrft.andel = rs("Andel").Value
                newbrft.belopp = rs("Belopp").Value
                frm.ComboBoxEx1.Items.Add(newbrft)
                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing
            ' With no seller rows, the combo is hidden and TextBoxX1 is shown in its place.
            If frm.ComboBoxEx1.Items.Count = 0 Then
                frm.TextBoxX1.Visible = True
                frm.ComboBoxEx1.Visible = False
            End If

            ' The buyer name comes from hgcoll, which is expected to hold an entry for
            ' brft.köpareid.
            frm.TextBoxX2.Text = (hgcoll.GetObjektFromID(brft.köpareid)).Namn

            Try
                ' A date string that CDate cannot parse leaves the picker at its default, with no
                ' message.
                frm.DateTimeInput1.Value = CDate(brft.datum)
            Catch ex As Exception

            End Try

            frm.DoubleInput3.Value = brft.andel
            frm.DoubleInput2.Value = brft.belopp
            frm.DoubleInput1.Value = brft.avgift

            frm.CheckBoxX1.Checked = brft.Arv

            ' Kolla decides from the values just filled in whether the dialog's OK button starts
            ' enabled.
            frm.ButtonX1.Enabled = frm.Kolla()

            If frm.ComboBoxEx1.Items.Count > 0 Then
                frm.ComboBoxEx1.SelectedIndex = 0
            End If

            ' All writes below happen only on OK; cancel leaves both the database and the list row
            ' as they were.
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim tempsäljandel As String

                tempsäljandel = brft.andel

                ' The updated Tag replaces the selected row's Tag, and ButtonX4 is enabled so the
                ' rows can be written once more.
                ButtonX4.Enabled = True
                brft = frm.brft
                ListViewEx1.SelectedItems(0).Tag = brft

                ' The buyer row is found by its loaded buyer, date and object, so changing
                ' köpareid or datum in the dialog still reaches the stored row. Only the first
                ' match is updated.
                sSQL = "SELECT * FROM BRFTransaktioner WHERE ([Köpare-ID] = " & brft.oldköpareid & " AND [Datum] = '" & SqlText(brft.olddatum) & "' AND [Hyresobjekt-ID] = " & brft.hyresobjektid & ")"
                rs = New ADODB.Recordset
                rs.Open(sSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If Not rs.EOF Then
                    rs("Köpare-ID").Value = brft.köpareid
                    rs("Datum").Value = brft.datum
                    rs("Arv").Value = brft.Arv
                    rs("Belopp").Value = brft.belopp
                    rs("Andel").Value = brft.andel
                    rs("UpplAvgift").Value = brft.avgift
                    rs.Update()
                End If
                rs.Close()
                rs = Nothing

                'ägarfördelningen
                'jo då datumen är tillräckligt viktiga
                '***

                If brft.olddatum <> brft.datum Then
                    ' The buyer's ownership period that began on the old date is moved to the new
                    ' date and given the new share. This keeps the period starting on the same day
                    ' as the purchase. The lookup uses the edited köpareid, so it finds the row
                    ' only if the period is stored under that buyer.
                    sSQL = "SELECT * FROM BRFÄgare WHERE ([From] = '" & SqlText(brft.olddatum) & "' AND [Hyresobjekt-ID] = " & brft.hyresobjektid & " AND [Hyresgäst-ID] = " & brft.köpareid & ")"
                    rs = New ADODB.Recordset
                    rs.Open(sSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If Not rs.EOF Then
                        rs("From").Value = brft.datum
                        rs("Andel").Value = brft.andel
                        rs.Update()
                    End If
                    rs.Close()
                    rs = Nothing
                End If

                ' The dialog's combo entries stand for the seller rows loaded above. Each is
                ' written back with its own date, share and amount and with the buyer's Arv,
                ' matched by seller, old date and object.
                If frm.ComboBoxEx1.Items.Count > 0 Then
                    For Each obj As brftrans In frm.ComboBoxEx1.Items
                        'uppdatera andelen för vardera säljare
                        'datum???
                        '***
                        sSQL = "SELECT * FROM BRFTransaktioner WHERE ([Säljare-ID] = " & obj.säljareid & " AND [Datum] = '" & SqlText(brft.olddatum) & "' AND [Hyresobjekt-ID] = " & brft.hyresobjektid & ")"
                        ' Only the first seller row that matches is updated, because the code
                        ' checks EOF once instead of looping.
                        rs = New ADODB.Recordset
                        rs.Open(sSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If Not rs.EOF Then
                            rs("Datum").Value = obj.datum
                            rs("Arv").Value = brft.Arv
                            rs("Belopp").Value = obj.belopp
                            rs("Andel").Value = obj.andel
                            rs.Update()
                        End If
                        rs.Close()
                        rs = Nothing

                        'annars ska tom ändras på ägarperioden för säljaren
                        '***
                        sSQL = "SELECT * FROM BRFÄgare WHERE ([Hyresgäst-ID] = " & obj.säljareid & " AND [Tom] = '" & CDate(brft.olddatum).AddDays(-1).ToShortDateString & "' AND [Hyresobjekt-ID] = " & brft.hyresobjektid & ")"
                        ' The seller's period that ended the day before the old date is moved to
                        ' end the day before the new date. Example: 2012-03-15 changed to
                        ' 2012-04-01 moves Tom from 2012-03-14 to 2012-03-31, in the current
                        ' culture's short date form.
                        rs = New ADODB.Recordset
                        rs.Open(sSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                        If Not rs.EOF Then
                            rs("Tom").Value = CDate(brft.datum).AddDays(-1).ToShortDateString
                            rs.Update()
                        End If
                        rs.Close()
                        rs = Nothing

                        'köp och sälj har kollats, det finns ingen ägarperiod som sträcker sig över timespanen
                    Next
                Else
                    'kolla försäljningen
                    sSQL = "SELECT * FROM BRFTransaktioner WHERE ([Säljare-ID] = 0 AND [Datum] = '" & SqlText(brft.olddatum) & "' AND [Hyresobjekt-ID] = " & brft.hyresobjektid & ")"
                    ' With no seller rows listed, the row on the old date with Säljare-ID 0 gets
                    ' the seller, date, Arv, amount and share from the edited buyer row.
                    rs = New ADODB.Recordset
                    rs.Open(sSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If Not rs.EOF Then
                        rs("Säljare-ID").Value = brft.säljareid
                        rs("Datum").Value = brft.datum
                        rs("Arv").Value = brft.Arv
                        rs("Belopp").Value = brft.belopp
                        rs("Andel").Value = brft.andel
                        rs.Update()
                    End If
                    rs.Close()
                    rs = Nothing
                End If

                ' Rebuilding from the new date keeps the slider on the edited transaction, even
                ' when the date moved to another position.
                VisaBrfInfo(brft.datum)
            End If
            frm = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Closes the form after offering both saves. Unlike the navigation handlers, this handler
    ''' clears each flag and disables its save button separately in both the Yes and the No branch.
    ''' </summary>
    Private Sub ButtonX1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonX1.Click
        Dim sSQL As String = ""
        Dim rs As Recordset = Nothing

        'kolla om ändringar gjorts
        '***
        If transändrade = True Then
            If MsgBox("Ni har ändrat uppgifter för transaktioner, skall dessa sparas?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Spara ändringar") = MsgBoxResult.Yes Then
                For Each item As ListViewItem In ListViewEx1.Items
                    Dim transaktion As brftrans = DirectCast(item.Tag, brftrans)
                    Try
                        conn.Execute("UPDATE BRFTransaktioner SET [Datum] = '" & SqlText(transaktion.datum) & "', [Arv] = " & transaktion.Arv & ", [Belopp] = " & _
                        transaktion.belopp & ", [Andel] = " & transaktion.andel & ", [UpplAvgift] = " & transaktion.avgift & " WHERE ([Köpare-ID] = " & _
                        transaktion.oldköpareid & " AND [Datum] = '" & SqlText(transaktion.olddatum) & "' AND [Hyresobjekt-ID] = " & transaktion.hyresobjektid & ")")

                        Dim str As String = ""
                        str = "SELECT Datum, Arv, Belopp, UpplAvgift FROM BRFTransaktioner WHERE [Hyresobjekt-ID] = " & transaktion.hyresobjektid & _
                        " AND Datum = '" & SqlText(transaktion.olddatum) & "' AND [Köpare-ID] = 0;"
                        Dim rs2 As Recordset = Nothing
                        rs2 = New ADODB.Recordset
                        rs2.Open(str, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        Try
                        Do Until rs2.EOF = True
                            rs2.Fields("Datum").Value = transaktion.datum
                            rs2.Fields("Arv").Value = transaktion.Arv
                            rs2.Fields("Belopp").Value = transaktion.belopp
                            rs2.Fields("UpplAvgift").Value = transaktion.avgift
                            rs2.Update()
                            rs2.MoveNext()
                        Loop
                        Finally
                            If rs2.EditMode <> ADODB.EditModeEnum.adEditNone Then rs2.CancelUpdate()
                            rs2.Close()
                        End Try
                        rs2 = Nothing

                    Catch ex As Exception
                        MsgBox("Ändringen kunde inte sparas." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Spara ändringar")
                    End Try
                Next
                transändrade = False
                ButtonX4.Enabled = False
            Else
                transändrade = False
                ButtonX4.Enabled = False
            End If
        End If

        ' The ownership prompt follows the transaction prompt, so transaction rows are written
        ' first. A failure in an ownership row is skipped with no message, and the form still
        ' closes.
        If ägarfördelningändrade = True Then
            If MsgBox("Ni har ändrat uppgifter för ägarförhållande, skall dessa sparas?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Spara ändringar") = MsgBoxResult.Yes Then
                For Each item As ListViewItem In ListViewEx2.Items
                    Dim brf As brfägare = DirectCast(item.Tag, brfägare)
                    Try
                        If brf.tom = "9998-12-31" Then
                            brf.tom = "____-__-__"
                        End If
                        conn.Execute("UPDATE BRFÄgare SET [Hyresgäst-ID] = " & brf.ägareid & ", [Tom] = '" & SqlText(brf.tom) & "', [From] = '" & SqlText(brf.from) & "', [Andel] = " & _
                        brf.andel & " WHERE ([Hyresgäst-ID] = " & brf.oldägareid & " AND [From] = '" & SqlText(brf.oldfrom) & "' AND [Tom] = '" & SqlText(brf.oldtom) & "' AND [Hyresobjekt-ID] = " & _
                        brf.hyresobjektid & " AND [Andel] = " & brf.oldandel & ")")
                        conn.Execute("UPDATE BRFÄgare SET [Tom] = '" & CDate(brf.from).AddDays(-1).ToShortDateString & "' WHERE ([Tom] = '" & CDate(brf.oldfrom).AddDays(-1).ToShortDateString & _
                        "' AND [Hyresobjekt-ID] = " & brf.hyresobjektid & ")")
                    Catch ex As Exception
                    End Try
                Next
                ägarfördelningändrade = False
                ButtonX5.Enabled = False
            Else
                ägarfördelningändrade = False
                ButtonX5.Enabled = False
            End If

        End If

        'stänga
        '***
        Me.Close()

    End Sub

    ''' <summary>
    ''' Writes every ListViewEx1 row back from its Tag. This is the same two-step update the save
    ''' prompts run: the buyer row by its old key, then the rows with Köpare-ID 0 on the old date.
    ''' The history is then reloaded.
    ''' </summary>
    Private Sub ButtonX4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonX4.Click
        Dim transaktion As brftrans
        Dim sSQL As String = ""
        Dim rs As Recordset = Nothing
        Dim sDate As String = ""

        For Each item As ListViewItem In ListViewEx1.Items
            transaktion = DirectCast(item.Tag, brftrans)
            Try
                ' sDate ends up holding the date of the last row in the list. That date is where
                ' the slider is placed after the reload.
                sDate = transaktion.datum
                conn.Execute("UPDATE BRFTransaktioner SET [Datum] = '" & SqlText(transaktion.datum) & "', [Arv] = " & transaktion.Arv & ", [Belopp] = " & _
                transaktion.belopp & ", [Andel] = " & transaktion.andel & ", [UpplAvgift] = " & transaktion.avgift & " WHERE ([Köpare-ID] = " & _
                transaktion.oldköpareid & " AND [Datum] = '" & SqlText(transaktion.olddatum) & "' AND [Hyresobjekt-ID] = " & transaktion.hyresobjektid & ")")

                Dim str As String = ""
                Dim rs2 As Recordset = Nothing

                str = "SELECT Datum, Arv, Belopp, UpplAvgift FROM BRFTransaktioner WHERE [Hyresobjekt-ID] = " & transaktion.hyresobjektid & _
                        " AND Datum = '" & SqlText(transaktion.olddatum) & "' AND [Köpare-ID] = 0;"
                rs2 = New ADODB.Recordset
                rs2.Open(str, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                Try
                Do Until rs2.EOF = True
                    rs2.Fields("Datum").Value = transaktion.datum
                    rs2.Fields("Arv").Value = transaktion.Arv
                    rs2.Fields("Belopp").Value = transaktion.belopp
                    rs2.Fields("UpplAvgift").Value = transaktion.avgift
                    rs2.Update()
                    rs2.MoveNext()
                Loop
                Finally
                    If rs2.EditMode <> ADODB.EditModeEnum.adEditNone Then rs2.CancelUpdate()
                    rs2.Close()
                End Try
                rs2 = Nothing

            Catch ex As Exception
                MsgBox("Ändringen kunde inte sparas." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Spara ändringar")
            End Try
        Next

        ' datcoll and both lists are cleared before the reload, so the rows shown come from the
        ' database and not from the Tags just written.
        datcoll = New ArrayList()
        ListViewEx1.Items.Clear()
        ListViewEx2.Items.Clear()
        ListViewEx1.Enabled = False
        ListViewEx2.Enabled = False
        Slider1.Enabled = False

        transändrade = False
        ButtonX4.Enabled = False
        ' The reload depends on ho; with ho unset, the view stays cleared until another selection
        ' reloads it.
        If Not ho Is Nothing Then
            VisaBrfInfo(sDate)
        End If
    End Sub

    ''' <summary>
    ''' Edits the selected ownership period in frmChÄgare. On OK it writes the row at once by owner,
    ''' old From and object. Any other row on the object starting on the old From then gets the same
    ''' From and Tom, and the history is reloaded at the new From.
    ''' </summary>
    Private Sub ButtonX3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX3.Click
        Dim brf As brfägare = Nothing
        Dim newbrf As brfägare = Nothing
        Dim sMsg As String = ""
        Dim sSQL As String = ""
        Dim rs As Recordset = Nothing
        Dim antal As Integer = 0

        Try
            brf = DirectCast(ListViewEx2.SelectedItems(0).Tag, brfägare)
        Catch ex As Exception
            brf = Nothing
        End Try

        If Not brf Is Nothing Then
            Dim frm As New frmChÄgare()
            Dim hid As Long = brf.hyresobjektid

            frm.brft = brf
            frm.conn = conn
            frm.progsetting = prog
            frm.hgcoll = hgcoll

            'leta upp ägare
            If brf.ägareid > 0 Then
                ' An owner ID of 0 or less shows the text FEL instead of a name, so hgcoll is
                ' never asked for it.
                frm.TextBoxX1.Text = (hgcoll.GetObjektFromID(brf.ägareid)).Namn
            Else
                frm.TextBoxX1.Text = "FEL"
            End If

            Try
                frm.DateTimeInput1.Value = CDate(brf.from)
            Catch ex As Exception

            End Try

            ' A Tom that is not a date, such as the placeholder string, puts 9998-12-31 in the
            ' picker. The placeholder is restored after OK.
            Try
                frm.DateTimeInput2.Value = CDate(brf.tom)
            Catch ex As Exception
                frm.DateTimeInput2.Value = CDate("9998-12-31")

            End Try

            frm.DoubleInput3.Value = brf.andel

            ' As in ButtonX2, Kolla decides from the filled-in values whether OK starts enabled.
            frm.ButtonX1.Enabled = frm.Kolla()

            ' ButtonX5 is enabled so that all shown ownership rows can be written again, besides
            ' the direct update below.
            If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ButtonX5.Enabled = True

                brf = frm.brft

                ' This undoes the 9998-12-31 substitution made before the dialog opened, so the
                ' placeholder string reaches both the list and the table.
                If brf.tom = "9998-12-31" Then
                    brf.tom = "____-__-__"
                End If

                ' Sub-items 1, 2 and 3 are From, Tom and Andel, in the order VisaTransaktioner
                ' added them.
                ListViewEx2.SelectedItems(0).Tag = brf
                ListViewEx2.SelectedItems(0).SubItems(1).Text = brf.from
                ListViewEx2.SelectedItems(0).SubItems(2).Text = brf.tom
                ListViewEx2.SelectedItems(0).SubItems(3).Text = brf.andel

                ' The stored row is found by its loaded owner and From, without Tom or Andel. Only
                ' the first match is changed.
                sSQL = "SELECT * FROM BRFÄgare WHERE ([Hyresgäst-ID] = " & brf.oldägareid & " AND [From] = '" & SqlText(brf.oldfrom) & "' AND [Hyresobjekt-ID] = " & brf.hyresobjektid & ")"
                rs = New ADODB.Recordset
                rs.Open(sSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If Not rs.EOF Then
                    rs("Hyresgäst-ID").Value = brf.ägareid
                    rs("From").Value = brf.from
                    rs("Tom").Value = brf.tom
                    rs("Andel").Value = brf.andel
                    rs.Update()
                End If
                rs.Close()
                rs = Nothing

                'var det den första perioden, sätt from
                '***
                sSQL = "SELECT * FROM BRFÄgare WHERE ([From] = '" & SqlText(brf.oldfrom) & "' AND [Hyresobjekt-ID] = " & brf.hyresobjektid & ")"
                ' Runs after the update above, so the edited row no longer matches here unless
                ' From was left unchanged. The first other owner starting on the old From is moved
                ' to the same From and Tom, keeping co-owners on one date.
                rs = New ADODB.Recordset
                rs.Open(sSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If Not rs.EOF Then
                    rs("From").Value = brf.from
                    rs("Tom").Value = brf.tom
                    rs.Update()
                End If
                rs.Close()
                rs = Nothing
                ' Exit Sub returns right after the reload, so frm = Nothing below runs only when
                ' the dialog is cancelled.
                VisaBrfInfo(brf.from)
                Exit Sub
            End If
            frm = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Writes every ListViewEx2 row back from its Tag, using the same two updates as the save
    ''' prompts. It then reloads at the From of the last row in the list.
    ''' </summary>
    Private Sub ButtonX5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX5.Click
        Dim brf As brfägare
        Dim sSQL As String = ""
        Dim rs As Recordset = Nothing
        Dim sDate As String = ""

        For Each item As ListViewItem In ListViewEx2.Items
            brf = DirectCast(item.Tag, brfägare)
            Try
                ' The date is saved before the placeholder mapping and the updates, so a row that
                ' throws still moves the reload target.
                sDate = brf.from
                If brf.tom = "9998-12-31" Then
                    brf.tom = "____-__-__"
                End If
                conn.Execute("UPDATE BRFÄgare SET [Hyresgäst-ID] = " & brf.ägareid & ", [Tom] = '" & SqlText(brf.tom) & "', [From] = '" & SqlText(brf.from) & "', [Andel] = " & _
                brf.andel & " WHERE ([Hyresgäst-ID] = " & brf.oldägareid & " AND [From] = '" & SqlText(brf.oldfrom) & "' AND [Tom] = '" & SqlText(brf.oldtom) & "' AND [Hyresobjekt-ID] = " & _
                brf.hyresobjektid & " AND [Andel] = " & brf.oldandel & ")")
                conn.Execute("UPDATE BRFÄgare SET [Tom] = '" & CDate(brf.from).AddDays(-1).ToShortDateString & "' WHERE ([Tom] = '" & CDate(brf.oldfrom).AddDays(-1).ToShortDateString & _
                "' AND [Hyresobjekt-ID] = " & brf.hyresobjektid & ")")
            Catch ex As Exception
            End Try
        Next

        ägarfördelningändrade = False
        ButtonX5.Enabled = False

        ' As in ButtonX4, clearing first means the reload shows stored rows only, and nothing
        ' reloads when ho is unset.
        datcoll = New ArrayList()
        ListViewEx1.Items.Clear()
        ListViewEx2.Items.Clear()
        ListViewEx1.Enabled = False
        ListViewEx2.Enabled = False
        Slider1.Enabled = False

        If Not ho Is Nothing Then
            VisaBrfInfo(sDate)
        End If

    End Sub

    Private Sub PanelEx1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PanelEx1.Click

    End Sub

    Private Sub GroupPanel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupPanel2.Click

    End Sub

    ''' <summary>
    ''' Adds chosen tenants as owners of the selected object from an asked-for date. For each one it
    ''' inserts an ownership row and a transaction row with that tenant as buyer and Säljare-ID 0.
    ''' VisaTransaktioner can later pair such a row with a seller on the same date.
    ''' </summary>
    Private Sub ButtonX6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX6.Click
        Dim osname As New cl_skapa.Class1
        Dim hypl As cl_skapa.HGCollection
        Dim hyresgäst As cl_skapa.hyresgäst = Nothing
        Dim userid As Long = 0
        Dim ldatum As String = "____-__-__"
        Dim pdatum As String
        Dim nr As Integer
        Dim str As String = ""
        Dim rs As Recordset = Nothing
        Dim rs2 As Recordset = Nothing

        Dim objekt As cl_skapa.hyresobjekt = DirectCast(ComboBoxEx2.SelectedItem, cl_skapa.hyresobjekt)
        nr = Slider1.Value
        Try
            ' pdatum starts as the date at the slider position, or "?" when there is none.
            pdatum = datcoll(nr - 1)
        Catch ex As Exception
            pdatum = "?"
        End Try

        Try
            ' ldatum is the day before the next date in datcoll. Example: at position 2 of
            ' [2010-05-01, 2011-01-01, 2012-03-15], pdatum is 2011-01-01 and ldatum is 2012-03-14.
            ' At the last position the index is past the end, and ldatum keeps the placeholder
            ' string.
            ldatum = datcoll(nr)
            ldatum = CDate(ldatum).AddDays(-1).ToShortDateString
        Catch ex As Exception
            ldatum = "____-__-__"
        End Try


        osname.progsetting = prog
        osname.Conn = conn
        ' prog must be set, since CurrentUser is read from it. With no current user, SkapadAv is
        ' written as 0.
        If Not prog.CurrentUser Is Nothing Then
            userid = prog.CurrentUser.ID
        End If

        ' When there is no slider date, today's date in short form is offered instead.
        If pdatum = "?" Then
            pdatum = Now.ToShortDateString
        End If

        ' The date returned by HämtaDatum is used as it comes, both in the confirmation text and
        ' in the inserts. ldatum was worked out from the slider and is not recomputed from it.
        pdatum = osname.HämtaDatum(pdatum, "Ange datum.")

        ' A result of Nothing or an empty collection ends the handler with nothing written.
        hypl = osname.HämtaHyresgäst(hgcoll, False)

        If hypl Is Nothing Then
            Exit Sub
        End If

        If hypl.Count = 0 Then
            Exit Sub
        End If

        ' Each tenant is confirmed separately, and No skips only that tenant. A failing insert is
        ' reported and the loop goes on.
        For Each hyresgäst In hypl
            If MsgBox("Vill Ni lägga till " & hyresgäst.Namn & " som delägare fr.o.m. " & pdatum, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Lägg till ägare/köpare") = MsgBoxResult.No Then
                Continue For
            End If

            Try
                ' The new owner starts with Andel 0, and the share has to be set afterwards with
                ' ButtonX3. SkapadNär is written as a short date plus short time in the current
                ' culture.
                conn.Execute("INSERT INTO BrfÄgare ([Hyresobjekt-ID], [Hyresgäst-ID], Andel, [From], Tom, SkapadNär, SkapadAv, LåstAv) VALUES (" & objekt.HyresobjektID & ", " & _
hyresgäst.HyresgästID & ", 0, '" & SqlText(pdatum) & "', '" & SqlText(ldatum) & "', '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', " & userid & ", 0)")
                'kolla om det röra sig om en försäljning
                '*** 
                str = "SELECT * FROM BRFTransaktioner WHERE [Köpare-ID] > 0 AND [Datum] = '" & SqlText(pdatum) & "' AND [Hyresobjekt-ID] = " & objekt.HyresobjektID & ";"
                ' A transaction with a buyer on the same date and object means the new owner joins
                ' a sale that already exists. The new row then copies Arv and the two fee flags
                ' from the first such row.
                rs = New Recordset()
                rs.Open(str, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                ' With no such transaction, the buyer row is inserted with every amount and flag
                ' at 0.
                If Not rs.EOF Then
                    'gammal transaktion finns, lägg till en med köpare 0 (kommer att försöka parkopplas senare, bortse från rena donationer) och info från gammal transaktion
                    '*** 
                    conn.Execute("INSERT INTO BrfTransaktioner ([Hyresobjekt-ID], [Säljare-ID], [Köpare-ID], Datum, Arv, Andel, Belopp, Upplavgift, SkapadNär, SkapadAv, LåstAv, avgift_debiteras_köparen, avgift_debiteras_säljaren) VALUES (" & objekt.HyresobjektID & ", 0, " & _
                    hyresgäst.HyresgästID & ", '" & SqlText(pdatum) & "', " & rs.Fields("Arv").Value & ", 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', " & userid & ", 0, " & _
                    rs.Fields("avgift_debiteras_köparen").Value & ", " & rs.Fields("avgift_debiteras_säljaren").Value & ")")
                Else
                    'gammal transaktion finns inte, lägg till en med tomdata och köpare 0 (röra sig om donation eller framflyttad ägandeperiod)
                    '*** 
                    conn.Execute("INSERT INTO BrfTransaktioner ([Hyresobjekt-ID], [Säljare-ID], [Köpare-ID], Datum, Arv, Andel, Belopp, Upplavgift, SkapadNär, SkapadAv, LåstAv, avgift_debiteras_köparen, avgift_debiteras_säljaren) VALUES (" & objekt.HyresobjektID & ", 0, " & _
                    hyresgäst.HyresgästID & ", '" & SqlText(pdatum) & "', 0, 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', " & userid & ", 0, 0, 0)")
                End If
                rs.Close()
                rs = Nothing
            Catch ex As Exception
                MsgBox(hyresgäst.Namn & " kunde inte läggas till." & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, "Lägg till ägare/köpare")
            End Try
        Next

        ' Only the lists for the current slider position are refreshed; datcoll is not rebuilt
        ' here.
        VisaTransaktioner()
    End Sub

    ''' <summary>
    ''' Adds chosen tenants as buyers from the slider's date, with no date prompt. It inserts an
    ''' ownership row for each confirmed tenant. A transaction row is inserted only when a
    ''' transaction with a buyer already exists on that date, and any failure for a tenant is passed
    ''' over with no message.
    ''' </summary>
    Private Sub ButtonX7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim osname As New cl_skapa.Class1
        Dim hypl As cl_skapa.HGCollection
        Dim hyresgäst As cl_skapa.hyresgäst = Nothing
        Dim userid As Long = 0
        Dim ldatum As String = "____-__-__"
        Dim pdatum As String
        Dim nr As Integer
        Dim str As String = ""
        Dim rs As Recordset = Nothing
        Dim rs2 As Recordset = Nothing

        Dim objekt As cl_skapa.hyresobjekt = DirectCast(ComboBoxEx2.SelectedItem, cl_skapa.hyresobjekt)
        nr = Slider1.Value
        Try
            pdatum = datcoll(nr - 1)
        Catch ex As Exception
            pdatum = "?"
        End Try

        Try
            ldatum = datcoll(nr)
            ldatum = CDate(ldatum).AddDays(-1).ToShortDateString
        Catch ex As Exception
            ldatum = "____-__-__"
        End Try

        osname.progsetting = prog
        osname.Conn = conn
        If Not prog.CurrentUser Is Nothing Then
            userid = prog.CurrentUser.ID
        End If

        hypl = osname.HämtaHyresgäst(hgcoll, False)

        If hypl Is Nothing Then
            Exit Sub
        End If

        If hypl.Count = 0 Then
            Exit Sub
        End If

        For Each hyresgäst In hypl
            If MsgBox("Vill Ni lägga till " & hyresgäst.Namn & " som köpare fr.o.m. " & pdatum, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Lägg till ägare/köpare") = MsgBoxResult.No Then
                Continue For
            End If

            Try
                conn.Execute("INSERT INTO BrfÄgare ([Hyresobjekt-ID], [Hyresgäst-ID], Andel, [From], Tom, SkapadNär, SkapadAv, LåstAv) VALUES (" & objekt.HyresobjektID & ", " & _
hyresgäst.HyresgästID & ", 0, '" & SqlText(pdatum) & "', '" & SqlText(ldatum) & "', '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', " & userid & ", 0)")
                'kolla om det röra sig om en försäljning
                '*** 
                str = "SELECT * FROM BRFTransaktioner WHERE [Köpare-ID] > 0 AND [Datum] = '" & SqlText(pdatum) & "' AND [Hyresobjekt-ID] = " & objekt.HyresobjektID & ";"
                rs = New Recordset()
                rs.Open(str, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                ' Without a matching buyer transaction, only the ownership row is added for this
                ' tenant.
                If Not rs.EOF Then
                    'gammal transaktion finns, lägg till en med köpare 0 (kommer att försöka parkopplas senare, bortse från rena donationer) och info från gammal transaktion
                    '*** 
                    conn.Execute("INSERT INTO BrfTransaktioner ([Hyresobjekt-ID], [Säljare-ID], [Köpare-ID], Datum, Arv, Andel, Belopp, Upplavgift, SkapadNär, SkapadAv, LåstAv, avgift_debiteras_köparen, avgift_debiteras_säljaren) VALUES (" & objekt.HyresobjektID & ", 0, " & _
                    hyresgäst.HyresgästID & ", '" & SqlText(pdatum) & "', " & rs.Fields("Arv").Value & ", 0, 0, 0, '" & Now.ToShortDateString & " " & Now.ToShortTimeString & "', " & userid & ", 0, " & _
                    rs.Fields("avgift_debiteras_köparen").Value & ", " & rs.Fields("avgift_debiteras_säljaren").Value & ")")
                End If
                rs.Close()
                rs = Nothing
            Catch ex As Exception

            End Try
        Next

        VisaTransaktioner()
    End Sub

    ''' <summary>
    ''' Deletes the selected ownership row after confirmation, finding it by its loaded owner, From
    ''' and object. Only the first matching row is removed.
    ''' </summary>
    Private Sub ButtonX7_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX7.Click
        Dim brf As brfägare = Nothing
        Dim newbrf As brfägare = Nothing
        Dim sMsg As String = ""
        Dim sSQL As String = ""
        Dim rs As Recordset = Nothing
        Dim antal As Integer = 0

        Try
            brf = DirectCast(ListViewEx2.SelectedItems(0).Tag, brfägare)
        Catch ex As Exception
            brf = Nothing
        End Try

        If Not brf Is Nothing Then
            If MsgBox("Skall " & hgcoll.GetObjektFromID(brf.ägareid).Namn & " tas bort?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.Yes Then
                ' The stored row is matched on oldägareid and oldfrom, so a row edited but not yet
                ' saved is still found under its stored values.
                sSQL = "SELECT * FROM BRFÄgare WHERE ([Hyresgäst-ID] = " & brf.oldägareid & " AND [From] = '" & SqlText(brf.oldfrom) & "' AND [Hyresobjekt-ID] = " & brf.hyresobjektid & ")"
                rs = New ADODB.Recordset
                rs.Open(sSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If Not rs.EOF Then
                    rs.Delete(ADODB.AffectEnum.adAffectCurrent)
                End If
                rs.Close()
                rs = Nothing
                ButtonX7.Enabled = False
            End If

            ' The reload runs whether or not the user confirmed, and it positions the slider at
            ' the row's From date.
            VisaBrfInfo(brf.from)
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected transaction after confirmation, then reloads at its date.
    ''' </summary>
    Private Sub ButtonX8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX8.Click
        Dim brft As brftrans = Nothing
        Dim newbrft As brftrans = Nothing
        Dim sSQL As String = ""
        Dim rs As Recordset = Nothing


        Try
            brft = DirectCast(ListViewEx1.SelectedItems(0).Tag, brftrans)
        Catch ex As Exception
            brft = Nothing
        End Try

        If Not brft Is Nothing Then
            If MsgBox("Vill Ni ta bort transaktionen gjord " & brft.datum & "?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Ta bort") = MsgBoxResult.No Then
                Exit Sub
            End If
            ' All rows with the same object, stored seller, buyer and date are deleted. For a
            ' buyer row paired with a seller in VisaTransaktioner, oldsäljareid is 0, so the
            ' seller's own row is kept.
            sSQL = "SELECT * FROM BRFTransaktioner WHERE (BRFTransaktioner.[Hyresobjekt-ID] = " & brft.hyresobjektid & ") AND (BRFTransaktioner.[Säljare-ID] = " & brft.oldsäljareid & ") AND (BRFTransaktioner.[Köpare-ID] = " & brft.köpareid & ") AND (BRFTransaktioner.Datum = '" & SqlText(brft.datum) & "');"
            rs = New ADODB.Recordset
            rs.Open(sSQL, conn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            Do While Not rs.EOF
                rs.Delete(ADODB.AffectEnum.adAffectCurrent)
                rs.MoveNext()
            Loop
            rs.Close()
            rs = Nothing

            ' If that was the last row on the date, VisaBrfInfo no longer finds the date and the
            ' slider falls back to position 1.
            VisaBrfInfo(brft.datum)
        End If

    End Sub

End Class
